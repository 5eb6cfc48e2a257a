Imports System
Imports FirebirdSql.Data.FirebirdClient.FbConnection

Partial Module mdlFBDatenbank

    Public FB_Tabellen As FirebirdSql.Data.FirebirdClient.FbConnection

    Public FBcsb As FirebirdSql.Data.FirebirdClient.FbConnectionStringBuilder
    Public Const FBPROTECTIONKEY As String = "<PROTECTION_KEY>"
    Public FBserver As String = ""
    Public FBServerType As FirebirdSql.Data.FirebirdClient.FbServerType = FirebirdSql.Data.FirebirdClient.FbServerType.Default
    ''' <summary>
    ''' Busy flag shared by every database call in this module. Each call waits up to 5 s for it to
    ''' clear, then sets it, and clears it again when done.
    ''' </summary>
    Public FB_EXECUTE As Boolean = False

    Public FBDataset As DataSet = New DataSet()
    ''' <summary>
    ''' Adapter slots ("Kanäle") are indexed 0 to 1200, which is 1201 entries. Each slot keeps the
    ''' adapter of the last FBFillDataset call made with that number.
    ''' </summary>
    Public FBDataAdapter(1200) As FirebirdSql.Data.FirebirdClient.FbDataAdapter
    Public FBFILLDATASET_Execute As Boolean = False
    Public FBEQWP As FBExecuteQueryWithParameterResult = Nothing
    Public FBDataAdapter_PROGRAMPARAMETER As Integer = 31111

    Public FBMultipleFieldNames_HASH As New Hashtable
    Public FBHashProgrammParameter As New Hashtable

    Public FBExistsField_List As New List(Of String) 'Liste mit den Feldnamen für die FBExistsField Funktion


    ''' <summary>
    ''' Erstellt eine Datenbank aus der durch CSTRING vorgegebenen Verbindungszeichenfolge.
    ''' </summary>
    ''' <param name="CSTRING">Die Verbindungszeichenfolge, so wie sie durch die Anwendung erstellt wurde.</param>
    ''' <returns>Ein Boolean, der angibt, ob die Datenbankerstellung erfolgreich war.</returns>
    Public Function FBCreateDatabase(ByVal CSTRING As String) As Boolean
        Dim Fehlerfrei As Boolean = True
        ' The page size is given in bytes: 8192 bytes = 8 KB.
        Dim PageSize As Integer = 8192 ' 8Kb - Erzeugt eine Datenbank mit bestmöglichen Geschwindigkeitsparametern
        Dim Overwrite As Boolean = True
        Dim CreatedByThis As Boolean = True
        Dim Counter As Integer = 0
        'Bis zu 5000 ms warten
        Counter = 0
        ' Waits at most 500 × 10 ms = 5 s for another database call to finish, then continues
        ' regardless.
        While FB_EXECUTE = True And Counter < 500
            System.Threading.Thread.Sleep(10)
            Counter += 1
        End While
        FB_EXECUTE = True
        Counter = 0
        Try
            ' Any failure is logged and reported as False. Nothing is thrown to the caller.
            FirebirdSql.Data.FirebirdClient.FbConnection.CreateDatabase(CSTRING, PageSize, Overwrite, CreatedByThis)
            FB_EXECUTE = False
        Catch ex As Exception
            Fehlerfrei = False
            FB_EXECUTE = False
            Meldung = GetCallingProcedure() & " - " & ex.Message
            Try
                Protokoll.WriteEntry("FBCreateDatabase: " & Meldung, 999)
            Catch ex2 As Exception
            End Try
        End Try
        FBCreateDatabase = Fehlerfrei
    End Function

    ''' <summary>
    ''' Füllt FBcsb für die programmeigene Datenbank aus den Einstellungen (app.config).
    ''' </summary>
    Public Sub FB_Database_Connectionstring()
        FBserver = My.Settings.FBServer
        FBServerType = CType([Enum].Parse(GetType(FirebirdSql.Data.FirebirdClient.FbServerType), My.Settings.FBServerTyp), FirebirdSql.Data.FirebirdClient.FbServerType)
        FBcsb = New FirebirdSql.Data.FirebirdClient.FbConnectionStringBuilder()
        FBcsb.DataSource = FBserver
        FBcsb.Port = My.Settings.FBPort
        FBcsb.Database = My.Settings.FBDatenbank
        FBcsb.UserID = My.Settings.FBBenutzer
        FBcsb.Password = My.Settings.FBKennwort
        FBcsb.Charset = My.Settings.FBZeichensatz
        FBcsb.ServerType = FBServerType
    End Sub

    ''' <summary>
    ''' Öffnet die Verbindung zur Fb Datenbank, wenn sie noch nicht existiert.
    ''' </summary>
    ''' <param name="CString">Der ConnectionString mit allen Einstellungen.</param>
    ''' <returns>Gibt ein Boolean zurück, das aussagt, ob die Datenbankverbindung erfolgreich aufgebaut bzw. verwendet werden kann.</returns>
    Public Function FBConnectToDatabase(ByVal CString As String) As Boolean
        ' Any existing connection object counts as usable, and its open state is not checked here.
        ' Only the first successful call keeps the connection; a failed one is dropped again.
        If IsNothing(FB_Tabellen) = False Then Return True
        Try

            FB_Tabellen = New FirebirdSql.Data.FirebirdClient.FbConnection(CString)
            FB_Tabellen.Open()
            FBConnectToDatabase = True
        Catch ex As SystemException
            Meldung = "Beim Versuch, eine Verbindung zur programmeigenen Datenbank herzustellen, ist ein Fehler aufgetreten: " & vbNewLine
            ' When the provider message contains this error code, the hints about a file in use
            ' and the server service are added to the message.
            If InStr(ex.Message, "335544344") > 0 Then
                Meldung = Meldung & vbNewLine & "IO Fehler - Evtl. ist die Datei gerade von einem anderen Programm in Benutzung..."
                Meldung = Meldung & vbNewLine & "Beim Einsatz eines Firebird Servers prüfen Sie bitte, ob der Serverdienst gestartet ist."
            End If
            Meldung = Meldung & vbNewLine & ex.Message & vbNewLine & GetCallingProcedure()
            FB_Tabellen = Nothing
            Try
                Protokoll.WriteErrorEntry("FBConnectToDatabase: " & Meldung)
            Catch ex2 As Exception
            End Try
            FBConnectToDatabase = False
        End Try
    End Function



    ''' <summary>
    ''' Abruf eines Tabelleninhaltes in ein Dataset.
    ''' </summary>
    ''' <param name="Tabellenname">Der Name der Tabelle, deren Inhalt in das Dataset eingelesen werden soll.</param>
    ''' <param name="DataAdapterNummer">Der Kanal, der für diese Bearbeitung verwendet werden soll.</param>
    ''' <param name="WhereKlausel">Ein zusätzlicher Auswahlparameter. Muss mit "Where " beginnen.</param>
    ''' <param name="SQL_Ausdruck">Ein beliebiger SQL-Ausdruck, der entweder eine 1:1 Kopie der Tabelle oder eine definierte Untermenge erstellt</param>
    ''' <param name="DatasetTablename">Der Name der Tabelle im Dataset, sofern ein anderer Bezug gewünscht wird.</param>
    ''' <returns>Gibt ein Boolean zurück, das aussagt, ob das Dataset erfolgreich gefüllt wurde.</returns>
    Public Function FBFillDataset(ByVal Tabellenname As String, ByVal DataAdapterNummer As Integer, Optional ByVal WhereKlausel As String = "", Optional ByVal SQL_Ausdruck As String = "", Optional ByVal DatasetTablename As String = "", Optional FBCON As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing, Optional ByVal DatasetBezeichnung As DataSet = Nothing) As Boolean
        'Eine Tabelle vom Server in das Dataset laden
        Dim Abfrage As FirebirdSql.Data.FirebirdClient.FbCommand 'Ersatz für Cmd
        Dim SQLSTRING As String
        Dim Ziel As Integer = 0
        Dim I As Integer = 0
        If IsNothing(FBCON) Then FBCON = FB_Tabellen
        If IsNothing(DatasetBezeichnung) Then DatasetBezeichnung = FBDataset
        ' A complete SQL_Ausdruck takes precedence, and WhereKlausel is then ignored. Tabellenname
        ' is still needed, because it names the DataTable unless DatasetTablename is given.
        If SQL_Ausdruck = "" Then
            SQLSTRING = "Select * From " & Tabellenname
            If WhereKlausel <> "" Then SQLSTRING &= " " & WhereKlausel
        Else 'Es wird ein fertiger SQL-Ausdruck verwendet
            SQLSTRING = SQL_Ausdruck
        End If
        ' A terminating semicolon is appended unless one is already present. For example, "Select
        ' * From KUNDEN Where ID=3" becomes "Select * From KUNDEN Where ID=3;".
        If Right(SQLSTRING, 1) <> ";" Then SQLSTRING &= ";"
        'Ein Command erzeugen
        Abfrage = New FirebirdSql.Data.FirebirdClient.FbCommand(SQLSTRING, FBCON)
        'Kanal DataAdapterNummer zuweisen
        If Not IsNothing(FBDataAdapter(DataAdapterNummer)) Then FBDataAdapter(DataAdapterNummer).SelectCommand.Dispose() : FBDataAdapter(DataAdapterNummer).Dispose()
        FBDataAdapter(DataAdapterNummer) = New FirebirdSql.Data.FirebirdClient.FbDataAdapter(Abfrage)

        ' AddWithKey also loads the primary key into the DataTable. FBDatasetSaveChanges needs
        ' that key so its command builder can generate the update and delete commands.
        FBDataAdapter(DataAdapterNummer).MissingSchemaAction = MissingSchemaAction.AddWithKey
        Try
            ' The existing table is dropped before filling. Otherwise Fill would merge the new
            ' rows into the old rows and schema instead of replacing them.
            If DatasetTablename <> "" Then
                If DatasetBezeichnung.Tables.Contains(DatasetTablename) Then
                    DatasetBezeichnung.Tables.Remove(DatasetTablename)
                End If
            Else
                If DatasetBezeichnung.Tables.Contains(Tabellenname) Then
                    DatasetBezeichnung.Tables.Remove(Tabellenname)
                End If
            End If
        Catch ex As Exception
            Meldung = "Fehler bei FBFillDataset: Remove: " & vbNewLine & ex.Message & vbNewLine & GetCallingProcedure()
            Try
                Protokoll.WriteErrorEntry("FBFILLDATASET: " & Meldung)
            Catch ex2 As Exception
            End Try
            MsgBox(Meldung)
            Return False
        End Try

Retry:
        Ziel = 0
        ' Busy-wait on the shared FB_EXECUTE flag for at most 500 × 10 ms = 5 s. After that the
        ' fill proceeds anyway and takes the flag itself. Each jump back to Retry waits again.
        While FB_EXECUTE = True And Ziel < 500
            System.Threading.Thread.Sleep(10)
            Ziel += 1
        End While
        FB_EXECUTE = True

        Try
            If DatasetTablename <> "" Then
                FBDataAdapter(DataAdapterNummer).Fill(DatasetBezeichnung, DatasetTablename)
            Else
                FBDataAdapter(DataAdapterNummer).Fill(DatasetBezeichnung, Tabellenname)
            End If
            FB_EXECUTE = False
        Catch ex As Exception
            FB_EXECUTE = False
            If ex.Message.ToLower.Contains("datareader") Then
                Meldung = "Datareader blockiert - Neuversuch Nummer: " & I.ToString
                Protokoll.WriteEntry(Meldung, 10)
                I = I + 1
                If I < 100 Then
                    GoTo Retry
                End If
            End If
            ' This matches the German wording of a null-reference message. The connection is
            ' checked first, then the fill is retried under the same 100-attempt limit.
            If ex.Message.ToLower.Contains("objektverweis") Then
                FBCheckFBConnection("APPPARAMETER", Nothing)
                I = I + 1
                If I < 100 Then
                    GoTo Retry
                End If
            End If
            Meldung = "Fehler bei FillFBDataset: Fill: " & vbNewLine & ex.Message & vbNewLine & GetCallingProcedure()
            Meldung = Meldung & vbNewLine & "Wahrscheinlich treten nun im Verlauf des Programmes erneute Fehler auf. Bitte Programm beenden und nochmals starten." & vbNewLine & "Wenn das nicht funktioniert kontaktieren Sie bitte Allerex GmbH."
            Try
                Protokoll.WriteErrorEntry("FBFILLDATASET: " & Meldung)
            Catch ex2 As Exception

            End Try
            Try
                Protokoll.WriteEntry(SQLSTRING, 999)
            Catch ex2 As Exception

            End Try
            MsgBox(Meldung)
            Return False
        End Try
        Try
            Dim x As Integer
            If DatasetTablename <> "" Then Tabellenname = DatasetTablename
            Dim maxx As Integer = DatasetBezeichnung.Tables(Tabellenname).Columns.Count - 1
            ' Int16 columns are given False as their default, so new rows start with 0 instead of
            ' DBNull. Errors in this loop are ignored, because the fill itself has already
            ' succeeded.
            For x = 0 To maxx
                If DatasetBezeichnung.Tables(Tabellenname).Columns(x).DataType.ToString = "System.Int16" Then
                    If DatasetBezeichnung.Tables(Tabellenname).Columns(x).DefaultValue Is DBNull.Value Then
                        DatasetBezeichnung.Tables(Tabellenname).Columns(x).DefaultValue = False
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
        Abfrage = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Updates auf die Tabelle ausführen
    ''' </summary>
    ''' <param name="Tabellenname">Der Name der Tabelle, in die die Daten zurück geschrieben werden sollen.</param>
    ''' <param name="FBDataNummer">Kanal, auf die der Vorgang laufen soll</param>
    Public Sub FBDatasetSaveChanges(ByVal Tabellenname As String, ByVal FBDataNummer As Integer)
        Dim DBSAVe As FirebirdSql.Data.FirebirdClient.FbCommandBuilder 'Ersatz für cbSave
        Dim Anz As Integer
        Dim Ziel As Integer = 0
        FBDataset.GetChanges()
        ' HasChanges looks at every table in FBDataset. A pending change in any table lets the
        ' save run, and if nothing changed anywhere, the method returns without touching the flag.
        If FBDataset.HasChanges = False Then Exit Sub
        DBSAVe = New FirebirdSql.Data.FirebirdClient.FbCommandBuilder(FBDataAdapter(FBDataNummer))
        Ziel = 0
        While FB_EXECUTE = True And Ziel < 500
            System.Threading.Thread.Sleep(10)
            Ziel += 1
        End While
        FB_EXECUTE = True
        Ziel = 0
        Anz = 0
        Try
            ' The commands are generated from the adapter's select command, so that select must
            ' cover a single table with its key columns.
            FBDataAdapter(FBDataNummer).UpdateCommand = DBSAVe.GetUpdateCommand()
            FBDataAdapter(FBDataNummer).InsertCommand = DBSAVe.GetInsertCommand()
            FBDataAdapter(FBDataNummer).DeleteCommand = DBSAVe.GetDeleteCommand()
            ' Only tables in the module-wide FBDataset are saved, never a DataSet passed to
            ' FBFillDataset. The table is looked up under the upper-cased name.
            Anz = FBDataAdapter(FBDataNummer).Update(FBDataset, UCase(Tabellenname))
            FB_EXECUTE = False
        Catch ex As SystemException
            FB_EXECUTE = False
            Meldung = "Fehler bei FBDatasetSaveChanges  " & ex.Message & vbNewLine & GetCallingProcedure()
            Try
                Protokoll.WriteEntry("FBDatasetSaveChanges: " & Meldung, 999)
            Catch ex2 As Exception
            End Try
            MessageBox.Show(Meldung)
        End Try
        ' The builder is disposed after the update. The commands it generated stay assigned to the
        ' adapter.
        DBSAVe.Dispose()

    End Sub

    ''' <summary>
    ''' Ermittelt die höchste genutzte Nummer in einer Tabelle
    ''' </summary>
    ''' <param name="Tabellenname">Die Tabelle, aus der die Nummer ermittelt werden soll.</param>
    ''' <param name="Tabellenfeld">Das Feld, in dem die Nummer abgelegt ist.</param>
    ''' <returns>Ein Long, das angibt, welches die höchste belegte Datenbanknummer ist.</returns>
    Public Function FBGetMaxNummer(ByVal Tabellenname As String, ByVal Tabellenfeld As String, Optional ByVal FBCON As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As Long
        Dim CMD As String
        Dim Abfrage As FirebirdSql.Data.FirebirdClient.FbCommand 'Ersatz für Cmd2
        Dim GibtZurueck As Long
        Dim Ziel As Integer = 0
        If IsNothing(FBCON) Then FBCON = FB_Tabellen
        CMD = "select max(" & UCase(Tabellenname) & "." & UCase(Tabellenfeld) & ") from " & UCase(Tabellenname) & ";"
        Abfrage = New FirebirdSql.Data.FirebirdClient.FbCommand(CMD, FBCON)
        Ziel = 0
        While FB_EXECUTE = True And Ziel < 500
            System.Threading.Thread.Sleep(10)
            Ziel += 1
        End While
        FB_EXECUTE = True
        Try
            ' On an empty table MAX returns NULL, which yields 0. So for stored numbers 3 and 7
            ' the result is 7, for no rows it is 0, and for a failed query it is 1.
            GibtZurueck = IntegerNotDBNull(Abfrage.ExecuteScalar, 0)
        Catch ex As Exception
            GibtZurueck = 1
            Meldung = ex.Message & vbNewLine & GetCallingProcedure()
            Try
                Protokoll.WriteEntry("FBGetMaxNummer: " & Meldung, 999)
            Catch ex2 As Exception
            End Try
        End Try
        ' Disposal errors are ignored so that the flag below is always released.
        Try
            Abfrage.Dispose()
        Catch ex As Exception
        End Try
        FB_EXECUTE = False
        Return GibtZurueck
    End Function

    ''' <summary>
    ''' Gibt zu einer SQL-Abfrage einen Textstring zurück.
    ''' </summary>
    ''' <param name="Abfrage">Ein beliebiger SQL-Ausdruck mit 1 zurückgehbaren Zahlenwert.</param>
    ''' <param name="Fehlerwert">Der Wert, der zurückgegeben wird, falls ein Fehler eintritt.</param>
    ''' <param name="FB_Connection">Existiert eine andere Verbindung als die Standard-Verbindung?</param>
    ''' <returns>Die zurückgehbare Zahl.</returns>
    Public Function FBGetOneStringValue(ByVal Abfrage As String, Optional ByVal Fehlerwert As String = "FEHLERFEHLERFEHLER", Optional ByVal FB_Connection As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As String
        Dim ABFRAGE_FB As FirebirdSql.Data.FirebirdClient.FbCommand
        Dim Ziel As Integer = 0
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        ABFRAGE_FB = New FirebirdSql.Data.FirebirdClient.FbCommand(Abfrage, FB_Connection)
        ' When the connection is not open, Fehlerwert is returned and the query is not run. A
        ' query result of NULL also yields Fehlerwert, so the caller cannot tell these cases
        ' apart.
        If FB_Connection.State <> ConnectionState.Open Then
            FBGetOneStringValue = Fehlerwert
            Meldung = "Die Verbindung zur Firebird Datenbanktabelle ist nicht geöffnet!"
            Try
                Protokoll.WriteErrorEntry(Meldung)
            Catch ex As Exception
            End Try
        Else
            Ziel = 0
            While FB_EXECUTE = True And Ziel < 500
                System.Threading.Thread.Sleep(10)
                Ziel += 1
            End While
            FB_EXECUTE = True
            Try
                FBGetOneStringValue = StringNOTDBNull(ABFRAGE_FB.ExecuteScalar, Fehlerwert)
            Catch ex As Exception
                Meldung = ex.Message & vbNewLine & GetCallingProcedure()
                Try
                    Protokoll.WriteEntry("FBGetOneStringValue: " & Meldung, 999)
                Catch ex2 As Exception
                End Try
                FBGetOneStringValue = Fehlerwert
            End Try
        End If
        ' Disposal errors are ignored so that the busy flag is always released.
        Try
            ABFRAGE_FB.Dispose()
        Catch ex As Exception
            'nix
        End Try
        ' The busy flag is cleared on every path, including the branch where the connection is
        ' closed.
        FB_EXECUTE = False
    End Function


    ''' <summary>
    ''' Gibt zu einer SQL-Abfrage einen Integer-Wert zurück.
    ''' </summary>
    ''' <param name="Abfrage">Ein beliebiger SQL-Ausdruck mit 1 zurückgehbaren Zahlenwert.</param>
    ''' <param name="Fehlerwert">Der Wert, der zurückgegeben wird, falls ein Fehler eintritt.</param>
    ''' <param name="FB_Connection">Welche Datenbankverbindung soll verwendet werden?</param>
    ''' <returns>Die zurückgehbare Zahl.</returns>
    Public Function FBGetOneIntegerValue(ByVal Abfrage As String, Optional ByVal Fehlerwert As Integer = 0, Optional ByVal FB_Connection As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As Integer
        Dim ABFRAGE_FB As FirebirdSql.Data.FirebirdClient.FbCommand
        Dim Ziel As Integer = 0
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        ABFRAGE_FB = New FirebirdSql.Data.FirebirdClient.FbCommand(Abfrage, FB_Connection)
        ' When the connection is not open, the query is not executed and Fehlerwert is returned.
        If FB_Connection.State <> ConnectionState.Open Then
            FBGetOneIntegerValue = Fehlerwert
            Meldung = "Die Verbindung zur Firebird Datenbanktabelle ist nicht geöffnet!"
            Try
                Protokoll.WriteErrorEntry(Meldung)
            Catch ex As Exception
            End Try
        Else
            Ziel = 0
            While FB_EXECUTE = True And Ziel < 500
                System.Threading.Thread.Sleep(10)
                Ziel += 1
            End While
            FB_EXECUTE = True
            Try
                ' A NULL result is turned into Fehlerwert, the same value that is returned on
                ' error.
                FBGetOneIntegerValue = IntegerNotDBNull(ABFRAGE_FB.ExecuteScalar, Fehlerwert)
            Catch ex As Exception
                Meldung = ex.Message & vbNewLine & GetCallingProcedure()
                Try
                    Protokoll.WriteEntry("FBGetOneIntegerValue: " & Meldung, 999)
                Catch ex2 As Exception
                End Try
                FBGetOneIntegerValue = Fehlerwert
            End Try
        End If
        Try
            ABFRAGE_FB.Dispose()
        Catch ex As Exception
            'nix
        End Try
        FB_EXECUTE = False
    End Function

    ''' <summary>
    ''' Gibt zu einer SQL-Abfrage einen Double-Wert zurück.
    ''' </summary>
    ''' <param name="Abfrage">Ein beliebiger SQL-Ausdruck mit 1 zurückgehbaren Zahlenwert.</param>
    ''' <param name="Fehlerwert">Der Wert, der zurückgegeben wird, falls ein Fehler eintritt.</param>
    ''' <param name="FB_Connection">Welche Datenbankverbindung soll verwendet werden?</param>
    ''' <returns>Die zurückgehbare Zahl.</returns>
    Public Function FBGetOneDoubleValue(ByVal Abfrage As String, Optional ByVal Fehlerwert As Integer = 0, Optional ByVal FB_Connection As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As Double
        Dim ABFRAGE_FB As FirebirdSql.Data.FirebirdClient.FbCommand
        Dim Ziel As Integer = 0
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        ABFRAGE_FB = New FirebirdSql.Data.FirebirdClient.FbCommand(Abfrage, FB_Connection)
        If FB_Connection.State <> ConnectionState.Open Then
            FBGetOneDoubleValue = Fehlerwert
            Meldung = "Die Verbindung zur Firebird Datenbanktabelle ist nicht geöffnet!"
            Try
                Protokoll.WriteErrorEntry(Meldung)
            Catch ex As Exception
            End Try
        Else
            Ziel = 0
            While FB_EXECUTE = True And Ziel < 500
                System.Threading.Thread.Sleep(10)
                Ziel += 1
            End While
            FB_EXECUTE = True
            Try
                ' A NULL result is turned into Fehlerwert, the same value that is returned on
                ' error.
                FBGetOneDoubleValue = DoubleNOTDBNull(ABFRAGE_FB.ExecuteScalar, Fehlerwert)
            Catch ex As Exception
                Meldung = ex.Message & vbNewLine & GetCallingProcedure()
                Try
                    Protokoll.WriteEntry("FBGetOneIntegerValue: " & Meldung, 999)
                Catch ex2 As Exception
                End Try
                FBGetOneDoubleValue = Fehlerwert
            End Try
        End If
        Try
            ABFRAGE_FB.Dispose()
        Catch ex As Exception
            'nix
        End Try
        FB_EXECUTE = False
    End Function


    ''' <summary>
    ''' Gibt zu einer SQL-Abfrage einen Datums-Wert zurück.
    ''' </summary>
    ''' <param name="Abfrage">Ein beliebiger SQL-Ausdruck mit 1 zurückgehbaren Datumswert.</param>
    ''' <param name="Fehlerwert">Der Wert, der zurückgegeben wird, falls ein Fehler eintritt.</param>
    ''' <param name="FB_Connection">Welche Datenbankverbindung soll verwendet werden?</param>
    ''' <returns>Die zurückgehbare Zahl.</returns>
    Public Function FBGetOneDateValue(ByVal Abfrage As String,
     Optional ByVal Fehlerwert As Date = #1/1/1900#,
     Optional ByVal FB_Connection As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As Date
        Dim ABFRAGE_FB As FirebirdSql.Data.FirebirdClient.FbCommand
        Dim Ziel As Integer = 0
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        ABFRAGE_FB = New FirebirdSql.Data.FirebirdClient.FbCommand(Abfrage, FB_Connection)
        Ziel = 0
        While FB_EXECUTE = True And Ziel < 500
            System.Threading.Thread.Sleep(10)
            Ziel += 1
        End While
        FB_EXECUTE = True
        Try
            ' This method does not check the connection state first, so a closed connection
            ' surfaces as an exception and Fehlerwert is returned. NULL also yields Fehlerwert,
            ' which by default is 1 January 1900.
            FBGetOneDateValue = DateNOTDBNull(ABFRAGE_FB.ExecuteScalar, Fehlerwert)
        Catch ex As Exception
            Meldung = ex.Message & vbNewLine & GetCallingProcedure()
            Try
                Protokoll.WriteEntry("FBGetOneStringValue: " & Meldung, 999)
            Catch ex2 As Exception
            End Try
            FBGetOneDateValue = Fehlerwert
        End Try
        Try
            ABFRAGE_FB.Dispose()
        Catch ex As Exception
            'nix
        End Try
        FB_EXECUTE = False
    End Function

    ''' <summary>
    ''' Gibt eine ID zurück, die nach einem Delete Statement noch vorhanden ist.
    ''' </summary>
    Public Function FBGetIDVALUE(ByVal Abfrage As String, Optional ByVal FB_Connection As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As Long
        Dim ABFRAGE_FB As FirebirdSql.Data.FirebirdClient.FbCommand
        Dim Ziel As Integer = 0
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        ABFRAGE_FB = New FirebirdSql.Data.FirebirdClient.FbCommand(Abfrage, FB_Connection)
        Ziel = 0
        While FB_EXECUTE = True And Ziel < 500
            System.Threading.Thread.Sleep(10)
            Ziel += 1
        End While
        FB_EXECUTE = True
        Try
            ' NULL and failure both return 0, so 0 also means "no ID found".
            FBGetIDVALUE = LongNotDBnull(ABFRAGE_FB.ExecuteScalar, 0)
        Catch ex As Exception
            FBGetIDVALUE = 0
            Meldung = ex.Message & vbNewLine & GetCallingProcedure()
            Try
                Protokoll.WriteEntry("FBGetIDVALUE: " & Meldung, 999)
            Catch ex2 As Exception
            End Try
        End Try
        Try
            ABFRAGE_FB.Dispose()
        Catch ex As Exception
            'nix
        End Try
        FB_EXECUTE = False
    End Function

    Public Function FBGetLongVALUE(ByVal Abfrage As String, Optional ByVal FB_Connection As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As Long
        Dim ABFRAGE_FB As FirebirdSql.Data.FirebirdClient.FbCommand
        Dim Ziel As Integer = 0
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        Dim GIBTZURUECK As Long = 0
        ABFRAGE_FB = New FirebirdSql.Data.FirebirdClient.FbCommand(Abfrage, FB_Connection)
        Ziel = 0
        While FB_EXECUTE = True And Ziel < 500
            System.Threading.Thread.Sleep(10)
            Ziel += 1
        End While
        FB_EXECUTE = True
        Try
            ' NULL and failure both return 0, so a stored value of 0 cannot be told apart from an
            ' error.
            GIBTZURUECK = LongNotDBnull(ABFRAGE_FB.ExecuteScalar, 0)
        Catch ex As Exception
            GIBTZURUECK = 0
            Meldung = ex.Message & vbNewLine & GetCallingProcedure()
            Try
                Protokoll.WriteEntry("FBGetLongValue: " & Meldung, 999)
            Catch ex2 As Exception
            End Try
        End Try
        Try
            ABFRAGE_FB.Dispose()
        Catch ex As Exception
            'nix
        End Try
        FB_EXECUTE = False
        Return GIBTZURUECK
    End Function
End Module
