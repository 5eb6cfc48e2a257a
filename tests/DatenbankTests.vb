Imports FirebirdSql.Data.FirebirdClient

''' <summary>
''' Die programmeigene Datenbank, wie der Start sie nach der Lizenzprüfung verbindet.
''' </summary>
Friend Module Datenbank

    ''' <summary>Verbindet wie der Start (FB_Database_Connectionstring, FBConnectToDatabase), falls keine Verbindung offen ist.</summary>
    Public Sub Verbinden()
        If FB_Tabellen IsNot Nothing AndAlso FB_Tabellen.State = ConnectionState.Open Then Return
        FB_Tabellen = Nothing
        FB_Database_Connectionstring()
        Assert.True(FBConnectToDatabase(FBcsb.ToString()), Meldung)
    End Sub

    ''' <summary>Der erste Wert einer Abfrage; Werte gehen als @p0, @p1 … hinein.</summary>
    Public Function Abfrage(ByVal SQL As String, ByVal ParamArray Werte As Object()) As Object
        Verbinden()
        Using Befehl As New FbCommand(SQL, FB_Tabellen)
            For i As Integer = 0 To Werte.Length - 1
                Befehl.Parameters.AddWithValue("@p" & i, Werte(i))
            Next
            Return Befehl.ExecuteScalar()
        End Using
    End Function
End Module

Public Class DatenbankTests
    Implements IDisposable

    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "prilavel-db-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly Logdatei As String
    Private ReadOnly Praefix As String = "TEST_" & Guid.NewGuid.ToString("N").Substring(0, 12).ToUpper & "_"

    Public Sub New()
        Directory.CreateDirectory(Ordner)
        Logdatei = Path.Combine(Ordner, "protokoll.txt")
        Protokoll = New Protokolldatei(Logdatei)
        CommonAppDataFolder = Ordner
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Abfrage("delete from APPPARAMETER where PARANAME starting with @p0", Praefix)
        Directory.Delete(Ordner, True)
    End Sub

    ' The splash's steps after the licence check, up to its timer.
    <Fact>
    Public Sub Start_Datenbankschritte()
        FB_Tabellen = Nothing
        FB_Database_Connectionstring()
        Assert.True(FBConnectToDatabase(FBcsb.ToString()))
        Assert.True(FBCheckComputerName())
        FBSetProgrammParameter("PROGRAMMVERSION", FBProgramParameterType.INTEGER, 1002001, "APPPARAMETER", Nothing)
        If CInt(FBGetProgrammParameter("Protokolldateien_Loeschen_Tage", FBProgramParameterType.DOUBLE)) = 0 Then FBSetProgrammParameter("Protokolldateien_Loeschen_Tage", FBProgramParameterType.DOUBLE, 30)
        Dim Tage As Integer = CInt(FBGetProgrammParameter("Protokolldateien_Loeschen_Tage", FBProgramParameterType.DOUBLE))
        Dim Protokollordner As String = CommonAppDataFolder + "\Protokoll"
        Dim Alt As String = Path.Combine(Ordner, "Protokoll", "alt.txt"), Neu As String = Path.Combine(Ordner, "Protokoll", "neu.txt")
        Directory.CreateDirectory(Path.GetDirectoryName(Alt))
        File.WriteAllText(Alt, "") : File.WriteAllText(Neu, "")
        File.SetLastWriteTime(Alt, Now.AddDays(-Tage - 1)) : File.SetLastWriteTime(Neu, Now.AddDays(-Tage + 1))
        DeleteFilesAfterXDays(Protokollordner, Tage, "TXT")
        SysInfo_in_Protokoll()

        Assert.Equal(My.Computer.Name.ToUpper, Abfrage("select STRINGVALUE from APPPARAMETER where PARANAME = 'COMPUTERNAME'"))
        Assert.Equal(1002001, Abfrage("select INTVALUE from APPPARAMETER where PARANAME = 'PROGRAMMVERSION'"))
        Assert.False(File.Exists(Alt))
        Assert.True(File.Exists(Neu))
        Assert.Contains("SysInfo: Rechnername: " & Environment.MachineName, File.ReadAllText(Logdatei))
    End Sub

    <Fact>
    Public Sub FalschesKennwort_KeineVerbindung_MitMeldung()
        Dim Verbindung As FbConnection = FB_Tabellen, Kennwort As String = Global.PrilaVel.My.MySettings.Default.FBKennwort
        Try
            Global.PrilaVel.My.MySettings.Default("FBKennwort") = "falsch"
            FB_Tabellen = Nothing
            FB_Database_Connectionstring()
            Assert.False(FBConnectToDatabase(FBcsb.ToString()))
            Assert.StartsWith("Beim Versuch, eine Verbindung zur programmeigenen Datenbank herzustellen", Meldung)
            Assert.Contains("FBConnectToDatabase: " & Meldung, File.ReadAllText(Logdatei))
        Finally
            Global.PrilaVel.My.MySettings.Default("FBKennwort") = Kennwort
            FB_Database_Connectionstring()
            FB_Tabellen = Verbindung
        End Try
    End Sub

    ' A missing parameter is created with its type's default; a stored value reads back as stored.
    <Fact>
    Public Sub Programmparameter_JederTyp_HinUndZurueck()
        Verbinden()
        Dim Werte As New Dictionary(Of FBProgramParameterType, Object()) From {
            {FBProgramParameterType.STRING, {"", "Größe ""x"" 'y'"}},
            {FBProgramParameterType.PASSWORD, {"", "geheim"}},
            {FBProgramParameterType.INTEGER, {0, 123456}},
            {FBProgramParameterType.DOUBLE, {0.0, 12.5}},
            {FBProgramParameterType.BOOLEAN, {False, True}},
            {FBProgramParameterType.DATE, {#1/1/1900#, #3/4/2024 5:06:07 AM#}},
            {FBProgramParameterType.LONG, {0L, 9876543210L}}}
        Using Dialoge As New Meldungen()
            For Each Typ In Werte.Keys
                Dim Name As String = Praefix & Typ.ToString
                Assert.Equal(Werte(Typ)(0), FBGetProgrammParameter(Name, Typ))
                Assert.True(FBSetProgrammParameter(Name, Typ, Werte(Typ)(1)))
                Assert.Equal(Werte(Typ)(1), FBGetProgrammParameter(Name, Typ))
            Next
            Assert.Equal(0, Dialoge.Anzahl)
        End Using
        Assert.NotEqual("geheim", Abfrage("select STRINGVALUE from APPPARAMETER where PARANAME = @p0", Praefix & "PASSWORD"))
    End Sub

End Class
