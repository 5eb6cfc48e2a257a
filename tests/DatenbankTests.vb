Imports FirebirdSql.Data.FirebirdClient

''' <summary>
''' Die programmeigene Datenbank, wie der Start sie nach der Lizenzprüfung verbindet.
''' </summary>
Friend Module Datenbank

    ''' <summary>Verbindet wie der Start (FB_Database_Connectionstring, FBConnectToDatabase), falls keine Verbindung offen ist.</summary>
    Public Sub Verbinden()
        ' An open shared connection is reused, so tests can call Verbinden as often as they like;
        ' a closed or missing one falls through and is rebuilt.
        If FB_Tabellen IsNot Nothing AndAlso FB_Tabellen.State = ConnectionState.Open Then Return
        ' Drops any closed connection left by an earlier test, so the connect below builds a new
        ' one instead of keeping the stale object.
        FB_Tabellen = Nothing
        ' Fills FBcsb from the current settings; it has to run before the next line reads FBcsb.
        FB_Database_Connectionstring()
        ' Meldung is the assertion message, so a failed connect shows the program's own error text
        ' in the test output.
        Assert.True(FBConnectToDatabase(FBcsb.ToString()), Meldung)
    End Sub

    ''' <summary>Der erste Wert einer Abfrage; Werte gehen als @p0, @p1 … hinein.</summary>
    Public Function Abfrage(ByVal SQL As String, ByVal ParamArray Werte As Object()) As Object
        Verbinden()
        Using Befehl As New FbCommand(SQL, FB_Tabellen)
            For i As Integer = 0 To Werte.Length - 1
                ' Parameter names come from position: Werte(0) becomes @p0 and Werte(1) becomes
                ' @p1, so the SQL has to use exactly those names.
                Befehl.Parameters.AddWithValue("@p" & i, Werte(i))
            Next
            ' ExecuteScalar returns the first column of the first row, or Nothing when no row
            ' comes back; callers that insert or delete ignore the result.
            Return Befehl.ExecuteScalar()
        End Using
    End Function
End Module

''' <summary>
''' Each test gets its own temp folder and a random name prefix, so the APPPARAMETER rows it creates
''' can be removed in Dispose without touching the program's real parameters.
''' </summary>
Public Class DatenbankTests
    Implements IDisposable

    ''' <summary>
    ''' A new GUID per instance keeps parallel or repeated runs from sharing a folder; Dispose
    ''' deletes it recursively.
    ''' </summary>
    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "prilavel-db-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly Logdatei As String
    ''' <summary>
    ''' "TEST_" plus 12 upper-case hex digits plus "_", e.g. "TEST_3F2A9C0B1D4E_"; every parameter
    ''' name a test creates starts with it.
    ''' </summary>
    Private ReadOnly Praefix As String = "TEST_" & Guid.NewGuid.ToString("N").Substring(0, 12).ToUpper & "_"

    Public Sub New()
        Directory.CreateDirectory(Ordner)
        Logdatei = Path.Combine(Ordner, "protokoll.txt")
        ' Replaces the global log, so assertions on the log read Logdatei and never the program's
        ' real log.
        Protokoll = New Protokolldatei(Logdatei)
        ' Redirects the program's data folder into the temp folder; Start_Datenbankschritte builds
        ' its log folder from this value.
        CommonAppDataFolder = Ordner
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Firebird's "starting with" is a prefix match, so only rows whose names begin with this
        ' instance's prefix are deleted; Abfrage reconnects first if a test left the connection
        ' closed.
        Abfrage("delete from APPPARAMETER where PARANAME starting with @p0", Praefix)
        Directory.Delete(Ordner, True)
        ' Zweite is set only by tests that called ZweiteDatenbank.
        If Zweite IsNot Nothing Then
            Zweite.Close()
            ' Pooling was turned off when Zweite was built, so Close really ends the attachment
            ' before the drop.
            FbConnection.DropDatabase(Zweite.ConnectionString)
        End If
    End Sub

    ' A database of the case's own (dropped in Dispose), for a connection other than FB_Tabellen and tables of its own.
    Private Zweite As FbConnection

    ''' <summary>
    ''' Creates an empty database file in the temp folder on the same server and with the same login
    ''' as FBcsb, opens Zweite on it, runs the given statements and returns the open connection.
    ''' </summary>
    Private Function ZweiteDatenbank(ByVal ParamArray Befehle As String()) As FbConnection
        ' FBcsb has to be filled before it can be copied below.
        Verbinden()
        Dim Csb As New FbConnectionStringBuilder(FBcsb.ToString) With {.Pooling = False, .Database = Path.Combine(Path.GetTempPath(), "prilavel-" & Guid.NewGuid.ToString("N") & ".fdb")}
        ' FbConnection.CreateDatabase sends no role, so isql creates it with the admin role, as setup.sh does.
        Using Isql As Process = Process.Start(New ProcessStartInfo("isql-fb", "-q") With {.UseShellExecute = False, .RedirectStandardInput = True})
            ' Builds the connect string in the form host/port:file and creates the database with
            ' role RDB$ADMIN and UTF8 as the default character set.
            Isql.StandardInput.WriteLine("create database '" & Csb.DataSource & "/" & Csb.Port & ":" & Csb.Database & "' user '" & Csb.UserID & "' password '" & Csb.Password & "' role 'RDB$ADMIN' default character set UTF8;")
            ' Closing standard input ends isql's script, so it exits after this one statement;
            ' WaitForExit makes sure the file exists before Open below.
            Isql.StandardInput.Close()
            Isql.WaitForExit()
        End Using
        Zweite = New FbConnection(Csb.ToString)
        Zweite.Open()
        ' Statements run one by one in the given order, so a later one can use a table or sequence
        ' an earlier one created.
        For Each Befehl In Befehle
            Using Cmd As New FbCommand(Befehl, Zweite)
                Cmd.ExecuteNonQuery()
            End Using
        Next
        Return Zweite
    End Function

    ''' <summary>
    ''' Runs a scalar query on Zweite; it needs ZweiteDatenbank to have been called first.
    ''' </summary>
    Private Function Zweite_Wert(ByVal SQL As String) As Object
        Using Cmd As New FbCommand(SQL, Zweite)
            Return Cmd.ExecuteScalar()
        End Using
    End Function

    ' The splash's steps after the licence check, up to its timer.
    <Fact>
    Public Sub Start_Datenbankschritte()
        FB_Tabellen = Nothing
        FB_Database_Connectionstring()
        Assert.True(FBConnectToDatabase(FBcsb.ToString()))
        ' Its effect is checked below: COMPUTERNAME must equal the upper-cased machine name.
        Assert.True(FBCheckComputerName())
        FBSetProgrammParameter("PROGRAMMVERSION", FBProgramParameterType.INTEGER, 1002001, "APPPARAMETER", Nothing)
        ' A missing parameter reads as 0, so the first run stores 30 days; a value that is already
        ' stored is kept.
        If CInt(FBGetProgrammParameter("Protokolldateien_Loeschen_Tage", FBProgramParameterType.DOUBLE)) = 0 Then FBSetProgrammParameter("Protokolldateien_Loeschen_Tage", FBProgramParameterType.DOUBLE, 30)
        Dim Tage As Integer = CInt(FBGetProgrammParameter("Protokolldateien_Loeschen_Tage", FBProgramParameterType.DOUBLE))
        Dim Protokollordner As String = CommonAppDataFolder + "\Protokoll"
        Dim Alt As String = Path.Combine(Ordner, "Protokoll", "alt.txt"), Neu As String = Path.Combine(Ordner, "Protokoll", "neu.txt")
        Directory.CreateDirectory(Path.GetDirectoryName(Alt))
        File.WriteAllText(Alt, "") : File.WriteAllText(Neu, "")
        ' With Tage = 30, Alt was last written 31 days ago and Neu 29 days ago, so only Alt is
        ' past the limit.
        File.SetLastWriteTime(Alt, Now.AddDays(-Tage - 1)) : File.SetLastWriteTime(Neu, Now.AddDays(-Tage + 1))
        ' Only files of type TXT in the log folder are considered.
        DeleteFilesAfterXDays(Protokollordner, Tage, "TXT")
        ' Writes the system information to the log; the last assertion checks its line for the
        ' computer name.
        SysInfo_in_Protokoll()

        Assert.Equal(My.Computer.Name.ToUpper, Abfrage("select STRINGVALUE from APPPARAMETER where PARANAME = 'COMPUTERNAME'"))
        Assert.Equal(1002001, Abfrage("select INTVALUE from APPPARAMETER where PARANAME = 'PROGRAMMVERSION'"))
        Assert.False(File.Exists(Alt))
        Assert.True(File.Exists(Neu))
        Assert.Contains("SysInfo: Rechnername: " & Environment.MachineName, File.ReadAllText(Logdatei))
    End Sub

    <Fact>
    Public Sub FalschesKennwort_KeineVerbindung_MitMeldung_DannVerbindet()
        ' Keeps the current connection and the real password so the Finally block can restore
        ' both.
        Dim Verbindung As FbConnection = FB_Tabellen, Kennwort As String = Global.PrilaVel.My.MySettings.Default.FBKennwort
        Try
            ' The new password takes effect only after FB_Database_Connectionstring rebuilds
            ' FBcsb, which the next steps do.
            Global.PrilaVel.My.MySettings.Default("FBKennwort") = "falsch"
            FB_Tabellen = Nothing
            FB_Database_Connectionstring()
            Assert.False(FBConnectToDatabase(FBcsb.ToString()))
            Assert.StartsWith("Beim Versuch, eine Verbindung zur programmeigenen Datenbank herzustellen", Meldung)
            ' The failure is also logged, prefixed with the method name and then the same text as
            ' Meldung.
            Assert.Contains("FBConnectToDatabase: " & Meldung, File.ReadAllText(Logdatei))
            ' The failed attempt keeps no connection: with the right password the next one connects.
            Global.PrilaVel.My.MySettings.Default("FBKennwort") = Kennwort
            FB_Database_Connectionstring()
            Assert.True(FBConnectToDatabase(FBcsb.ToString()))
            Assert.Equal(ConnectionState.Open, FB_Tabellen.State)
        Finally
            Global.PrilaVel.My.MySettings.Default("FBKennwort") = Kennwort
            FB_Database_Connectionstring()
            ' Closes only a connection this test opened; the one saved at the start is left alone
            ' and put back on the next line, even if it was Nothing.
            If FB_Tabellen IsNot Verbindung AndAlso FB_Tabellen IsNot Nothing Then FB_Tabellen.Close()
            FB_Tabellen = Verbindung
        End Try
    End Sub

    ' A missing parameter is created with its type's default; a stored value reads back as stored.
    <Fact>
    Public Sub Programmparameter_JederTyp_HinUndZurueck()
        Verbinden()
        ' Index 0 is the value a missing parameter must read as; index 1 is the value to store and
        ' read back; the STRING value holds an umlaut and both kinds of quote.
        Dim Werte As New Dictionary(Of FBProgramParameterType, Object()) From {
            {FBProgramParameterType.STRING, {"", "Größe ""x"" 'y'"}},
            {FBProgramParameterType.PASSWORD, {"", "geheim"}},
            {FBProgramParameterType.INTEGER, {0, 123456}},
            {FBProgramParameterType.DOUBLE, {0.0, 12.5}},
            {FBProgramParameterType.BOOLEAN, {False, True}},
            {FBProgramParameterType.DATE, {#1/1/1900#, #3/4/2024 5:06:07 AM#}},
            {FBProgramParameterType.LONG, {0L, 9876543210L}}}
        ' Any window from outside the program that opens during the round trips is closed and
        ' counted, and the count must stay 0.
        Using Dialoge As New Meldungen()
            For Each Typ In Werte.Keys
                ' For example "TEST_…_INTEGER": one new name per type, so the first read always
                ' finds the parameter missing.
                Dim Name As String = Praefix & Typ.ToString
                Assert.Equal(Werte(Typ)(0), FBGetProgrammParameter(Name, Typ))
                Assert.True(FBSetProgrammParameter(Name, Typ, Werte(Typ)(1)))
                Assert.Equal(Werte(Typ)(1), FBGetProgrammParameter(Name, Typ))
            Next
            Assert.Equal(0, Dialoge.Anzahl)
        End Using
        ' The stored text for the PASSWORD parameter must not be the plain value.
        Assert.NotEqual("geheim", Abfrage("select STRINGVALUE from APPPARAMETER where PARANAME = @p0", Praefix & "PASSWORD"))
    End Sub

    ' Form fields are written to the parameter rows that loading them created.
    <Fact>
    Public Sub Formularfelder_ZahlMitNachkommastellen_Gespeichert()
        Verbinden()
        FBSetProgrammParameter(Praefix & "ZAHL", FBProgramParameterType.DOUBLE, 0)
        ' The control's name is "nud" followed by the parameter name, which ties the field to the
        ' row created on the line above.
        Using Formular As New Form, Feld As New NumericUpDown With {.Name = "nud" & Praefix & "ZAHL", .DecimalPlaces = 2, .Maximum = 100000, .Value = 1234.5D}
            Formular.Controls.Add(Feld)
            FB_Formularfelder_Schreiben(Formular)
        End Using
        ' 1234.5 shown with two decimal places must come back as the Double 1234.5.
        Assert.Equal(1234.5, FBGetProgrammParameter(Praefix & "ZAHL", FBProgramParameterType.DOUBLE))
    End Sub

    <Fact>
    Public Sub Formularfelder_DatumBeiEnglischerKultur_Gespeichert()
        Verbinden()
        FBSetProgrammParameter(Praefix & "DATUM", FBProgramParameterType.DATE, #1/1/1900#)
        Dim Kultur As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Using Formular As New Form, Feld As New DateTimePicker With {.Name = "dtp" & Praefix & "DATUM", .Value = #3/4/2024 5:06:07 PM#}
            Formular.Controls.Add(Feld)
            Try
                ' Under en-US the month comes before the day, so a date written through
                ' culture-dependent text would read back as a different date than the 4 March 2024
                ' checked below.
                Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
                FB_Formularfelder_Schreiben(Formular)
            Finally
                Threading.Thread.CurrentThread.CurrentCulture = Kultur
            End Try
        End Using
        Assert.Equal(#3/4/2024 5:06:07 PM#, FBGetProgrammParameter(Praefix & "DATUM", FBProgramParameterType.DATE))
    End Sub

    ' A generator at or below the table's highest number is pushed past it, and the number returned is fresh.
    <Fact>
    Public Sub AutoInc_GeneratorUnterOderGleichMaximum_NeueNummer()
        Dim Db As FbConnection = ZweiteDatenbank("create table NR (ID bigint not null primary key)", "create sequence GNR_ID", "insert into NR values (5)")
        ' The table already holds 5 and a new sequence starts below it, so the number returned
        ' must be above 5.
        Assert.True(FBGetAutoInc("NR", "ID", "GNR_ID", Db) > 5)
        ' The generator's current value plus one is inserted into the table, which leaves the
        ' generator below the table's highest number again.
        Dim Naechste As Long = CLng(Zweite_Wert("select gen_id(GNR_ID, 0) from RDB$DATABASE")) + 1
        Zweite_Wert("insert into NR values (" & Naechste & ")")
        Assert.True(FBGetAutoInc("NR", "ID", "GNR_ID", Db) > Naechste)
    End Sub

    <Fact>
    Public Sub Feld_TypByte_Angelegt()
        Dim Db As FbConnection = ZweiteDatenbank("create table T (ID bigint not null primary key)")
        Assert.True(FBCreateTableField("T", "WERT", FBFeldtypen.BYTE, True, 0, False, Db))
        Assert.True(FBCheckIfFieldExists("T", "WERT", Db))
    End Sub

    <Fact>
    Public Sub TriggerLoeschen_Alle_LaesstTabelleMitLaengeremNamen()
        ' TG_ART_ID and TG_ARTIKEL_ID share the leading text TG_ART, so removing all of ART's
        ' triggers must not catch ARTIKEL's.
        Dim Db As FbConnection = ZweiteDatenbank("create table ART (ID bigint)", "create table ARTIKEL (ID bigint)",
            "create trigger TG_ART_ID for ART before insert as begin new.ID = 1; end",
            "create trigger TG_ARTIKEL_ID for ARTIKEL before insert as begin new.ID = 1; end")
        Assert.True(FBDeleteTrigger("ART", "ALLE", Db))
        Assert.Equal(0, Zweite_Wert("select count(*) from RDB$TRIGGERS where RDB$TRIGGER_NAME = 'TG_ART_ID'"))
        Assert.Equal(1, Zweite_Wert("select count(*) from RDB$TRIGGERS where RDB$TRIGGER_NAME = 'TG_ARTIKEL_ID'"))
    End Sub

    <Fact>
    Public Sub GeneratorenLoeschen_AufGegebenerVerbindung()
        Dim Db As FbConnection = ZweiteDatenbank("create sequence G" & Praefix & "ID")
        ' TrimEnd removes the prefix's trailing "_"; the result is checked on Db rather than on
        ' the program's own connection.
        Assert.True(FBDeleteGenerator("X", Praefix.TrimEnd("_"c), "ALLE", Db))
        Assert.Equal(0, Zweite_Wert("select count(*) from RDB$GENERATORS where RDB$GENERATOR_NAME = 'G" & Praefix & "ID'"))
    End Sub

    <Fact>
    Public Sub Locks_AlleLoesen_FehlerAufFruehererTabelle_False()
        ' OHNE has no LOCKINFO or LOCKDATETIME columns, while SPERREN holds a row for the same
        ' owner; the call must report False because of the table without those columns.
        Dim Db As FbConnection = ZweiteDatenbank("create table OHNE (ID bigint)", "create table SPERREN (ID bigint, LOCKINFO varchar(100), LOCKDATETIME timestamp)",
            "insert into SPERREN values (1, 'anwender|pc|42', '2024-03-04 05:06:07')")
        Assert.False(FBLOCK_ALLE_LOESEN("anwender|pc|42", Db))
    End Sub

End Class
