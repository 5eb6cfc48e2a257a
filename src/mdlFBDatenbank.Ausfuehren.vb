' Runs SQL against Firebird connections, writes batch scripts for backup and restore, checks
' whether a column exists through the RDB$RELATION_FIELDS system table, and loads one table row
' into a shared hashtable. Every database call first waits for the module flag FB_EXECUTE to clear
' (up to 500 × 10 ms), sets it, runs, and clears it again, so this flag is the only coordination
' between callers. When no connection is passed, the shared FB_Tabellen connection is used. Errors
' are written to Protokoll, and a null-reference message is treated as fatal: the user sees a
' message box and Programm_Abbruch is called.
Partial Module mdlFBDatenbank

    ''' <summary>
    ''' Returns True when ExecuteNonQuery succeeds and False on any exception; the exception is
    ''' never rethrown, so callers must check the result to notice failures.
    ''' </summary>
    Public Function FBExecuteSQLNonQuery(ByVal SQLAbfrage As String, Optional ByVal FBCON As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As Boolean '06.04.09 Rev <01>
        If IsNothing(FBCON) Then FBCON = FB_Tabellen
        Dim FBKOMMANDO As New FirebirdSql.Data.FirebirdClient.FbCommand
        Dim WartenAufSchleife As Integer = 0
        FBKOMMANDO = New FirebirdSql.Data.FirebirdClient.FbCommand(SQLAbfrage, FBCON)
        WartenAufSchleife = 0
        ' Waits at most 500 rounds of 10 ms, about 5 seconds, for another statement in this module
        ' to finish; after that it carries on and sets the flag even if the flag is still held.
        Do While FB_EXECUTE And WartenAufSchleife < 500
            System.Threading.Thread.Sleep(10) 'Verhindern von Threading Problemen
            WartenAufSchleife += 1 'Verhindern von Threading Problemen
        Loop
        ' The flag is set before executing and cleared in both the success and the Catch branch,
        ' so a failed statement does not leave later callers waiting.
        FB_EXECUTE = True
        Try
            FBKOMMANDO.ExecuteNonQuery()
            FB_EXECUTE = False 'Verhindern von Threading Problemen

            FBExecuteSQLNonQuery = True
        Catch ex As Exception
            FB_EXECUTE = False 'Verhindern von Threading Problemen
            FBExecuteSQLNonQuery = False
            ' Failures whose text contains "unsuccessful metadata update" are not logged here, so
            ' failed schema statements stay out of the protocol unless the check below matches.
            If InStr(ex.Message.ToLower, "unsuccessful metadata update") = 0 Then
                Try
                    Protokoll.WriteErrorEntry("FBExecuteSQLNonQuery: " & SQLAbfrage & " - " & GetCallingProcedure() & " - " & ex.Message)
                Catch
                End Try
            End If
            ' This check is independent of the one above, so a message matching both conditions is
            ' written to the protocol twice.
            If InStr(ex.Message.ToLower, "name longer than database column size") > 0 Then
                Try
                    Protokoll.WriteErrorEntry("FBExecuteSQLNonQuery: " & SQLAbfrage & " - " & GetCallingProcedure() & " - " & ex.Message)
                Catch
                End Try
            End If

            ' Meldung is a module-level variable, so this overwrites whatever text another routine
            ' left in it.
            Meldung = ex.Message & vbNewLine & GetCallingProcedure()
            ' The upper-cased search for OBJEKTVERWEIS matches the German text of the .NET
            ' null-reference message; only this kind of error ends the program.
            If InStr(Meldung.ToUpper, "OBJEKTVERWEIS") > 0 Then
                Try
                    Protokoll.WriteErrorEntry("FBExecuteSQLNonQuery: " & Meldung)
                Catch
                End Try
                Try

                    ' Diagnostic entry with the connection state and connection string; any
                    ' failure while building it, such as FBCON being unusable, is swallowed.
                    Meldung = "FBCON State:" & FBCON.State.ToString & vbNewLine
                    Dim FBCON_Builder As New FirebirdSql.Data.FirebirdClient.FbConnectionStringBuilder(FBCON.ConnectionString)
                    ' The password is masked in the builder copy before the connection string goes
                    ' into the log.
                    FBCON_Builder.Password = "***"
                    Meldung = Meldung & "FBCON ConnectionString: " & FBCON_Builder.ToString()
                    Protokoll.WriteErrorEntry("FBExecuteSQLNonQuery: " & Meldung)
                Catch
                End Try
                Meldung = "Es ist ein Fehler beim Zugriff die eigene Datenbankdatei aufgetreten." & vbNewLine
                Meldung += "Das Programm muss beendet werden." & vbNewLine
                Meldung += "Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex." & vbNewLine
                ' MessageBox.Show is modal, so Programm_Abbruch below runs only after the user
                ' confirms the dialog.
                MessageBox.Show(Meldung, "Schwerwiegender Fehler!",
                                                MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1,
                                                CType(0, MessageBoxOptions), False)
                'Programmabbruch anweisen
                Try
                    Protokoll.WriteErrorEntry("FBExecuteSQLNonQuery: " & Meldung)
                Catch
                End Try
                Programm_Abbruch()
            End If
        End Try
        FBKOMMANDO.Dispose()
    End Function


    ''' <summary>
    ''' Executes a command the caller has already built and filled with parameters, and returns
    ''' Result plus Message; Message stays empty on success and holds the exception text on failure.
    ''' </summary>
    Public Function FBExecuteQueryWithParameter(ByVal FBKommando As FirebirdSql.Data.FirebirdClient.FbCommand) As FBExecuteQueryWithParameterResult
        ' A command without a connection is given the shared FB_Tabellen connection before it
        ' runs.
        If IsNothing(FBKommando.Connection) Then FBKommando.Connection = FB_Tabellen
        Dim WartenAufSchleife As Integer = 0
        FBExecuteQueryWithParameter.Result = True
        FBExecuteQueryWithParameter.Message = ""
        WartenAufSchleife = 0
        ' Same wait-and-claim of FB_EXECUTE as in FBExecuteSQLNonQuery, capped at about 5 seconds.
        Do While FB_EXECUTE And WartenAufSchleife < 500
            System.Threading.Thread.Sleep(10) 'Verhindern von Threading Problemen
            WartenAufSchleife += 1 'Verhindern von Threading Problemen
        Loop
        FB_EXECUTE = True
        Try
            FBKommando.ExecuteNonQuery()
            FB_EXECUTE = False 'Verhindern von Threading Problemen
            FBExecuteQueryWithParameter.Result = True
        Catch ex As Exception
            FB_EXECUTE = False 'Verhindern von Threading Problemen
            FBExecuteQueryWithParameter.Result = False
            FBExecuteQueryWithParameter.Message = ex.Message
            ' The log entry lists the command text, the caller and one line per parameter; for
            ' example, parameters ID = 5 and NAME = X add "ID: 5;" and "NAME: X;".
            Meldung = "FBExecuteQueryWithParameter: " & vbNewLine & FBKommando.CommandText & vbNewLine & GetCallingProcedure() & vbNewLine & ex.Message & vbNewLine & " PARAMETER: " & vbNewLine
            For Index As Integer = 0 To FBKommando.Parameters.Count - 1
                Meldung += FBKommando.Parameters(Index).ParameterName & ": " & StringNOTDBNull(FBKommando.Parameters(Index).Value, "") & ";" & vbNewLine
            Next
            ' On failure the command is disposed here, before logging; the final Dispose below
            ' runs on both paths and sits in a Try.
            FBKommando.Dispose()
            Try
                Protokoll.WriteErrorEntry(Meldung)
            Catch
            End Try
            Meldung = ex.Message & vbNewLine & GetCallingProcedure()
            ' Unlike FBExecuteSQLNonQuery, this looks for the full German null-reference sentence
            ' with case-sensitive InStr, so only that exact wording is fatal.
            If InStr(Meldung, "Der Objektverweis wurde nicht auf eine Objektinstanz festgelegt") > 0 Then 'Kritischer Fehler! -> Programmabbruch!
                Try
                    Protokoll.WriteErrorEntry("FBExecuteQueryWithParameter: " & Meldung)
                Catch
                End Try
                Meldung = "Es ist ein Fehler beim Zugriff die eigene Datenbankdatei aufgetreten."
                Meldung += "Das Programm muss beendet werden."
                Meldung += "Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex." & vbNewLine
                MessageBox.Show(Meldung, "Schwerwiegender Fehler!",
                                                MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1,
                                                CType(0, MessageBoxOptions), False)
                'Programmabbruch anweisen
                Programm_Abbruch()
            End If
        End Try
        Try
            FBKommando.Dispose()
        Catch
        End Try
    End Function



    ''' <summary>
    ''' Writes DBBackup.bat and DBRESTORE.bat into CommonAppDataFolder\Datenbank, filling in the
    ''' program name and database file name from FBDasiDaten. It returns True whenever it completes;
    ''' exceptions from creating or writing the files are not caught here.
    ''' </summary>
    Function FBDaSiScript_erstellen(ByVal FBDasiDaten As FBDasiScriptStruct) As Boolean
        'erstellen der Datenbackup.bat für Datensicherung
        Dim Satz As String = ""
        Dim Datei As System.IO.FileStream = Nothing
        Dim datWriter As System.IO.StreamWriter = Nothing
        Dim Pfad As String = ""
        Pfad = CommonAppDataFolder & "\Datenbank\DBBackup.bat"
        ' Existing scripts are deleted so they are rebuilt with the current names; if the delete
        ' fails, the File.Exists check below skips writing and the old script stays in place.
        If System.IO.File.Exists(Pfad) Then
            Try
                System.IO.File.Delete(Pfad)
            Catch ex As Exception
                Try
                    Protokoll.WriteErrorEntry("FBDaSiScript_erstellen: " & Pfad & " konnte nicht gelöscht werden: " & ex.Message)
                Catch
                End Try
            End Try
        End If

        ' A missing folder is only logged; the folder is not created and no script is written.
        If System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(Pfad)) = False Then
            Try
                Protokoll.WriteErrorEntry("Der Ordner für DBBackup kann nicht gefunden werden: " & System.IO.Path.GetDirectoryName(Pfad))
            Catch
            End Try
        Else
            If System.IO.File.Exists(Pfad) = False Then ' Test ob Datei existiert. Nur dann neu erstellen
                ' The file was just confirmed absent, so OpenOrCreate always creates a new, empty
                ' file here.
                Datei = New System.IO.FileStream(Pfad, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Write, System.IO.FileShare.Read)
                datWriter = New System.IO.StreamWriter(Datei)
                ' AutoFlush writes each line to disk right away, so the lines already written
                ' survive even if a later write throws.
                datWriter.AutoFlush = True
                ' Every script line is passed through ANSI_To_DOS before it is written.
                Satz = "@ECHO *******************************************" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@ECHO **                                       **" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@ECHO **  DATENSICHERUNG STARTEN               **" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@ECHO **                                       **" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@ECHO *******************************************" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                ' The script tells the user to close the program and then pauses, so the database
                ' file is not in use when gbak runs.
                Satz = "@ECHO Die Datenbank wird nun gepackt - dazu muss " & FBDasiDaten.ProgrammName & " beendet sein!" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@PAUSE" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                ' gbak is taken from the program's startup folder and quoted; -b backs up NAME.fdb
                ' into NAME.fbk, e.g. Datenbankdateiname "D:\Daten\Kasse" gives -b
                ' D:\Daten\Kasse.fdb D:\Daten\Kasse.fbk.
                Satz = "@" & Chr(34) & Application.StartupPath & "\gbak.exe" & Chr(34) & " -user SYSDBA -b " & FBDasiDaten.Datenbankdateiname & ".fdb " & FBDasiDaten.Datenbankdateiname & ".fbk" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@ECHO ." : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@ECHO *******************************************" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@ECHO **                                       **" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@ECHO **  FERTIG - BITTE MELDUNGEN BEACHTEN    **" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@ECHO **                                       **" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@ECHO *******************************************" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@ECHO ." : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@PAUSE" : datWriter.WriteLine(ANSI_To_DOS(Satz))
            End If
            ' Writer and stream are closed before the same variables are reused for the restore
            ' script.
            If Not datWriter Is Nothing Then datWriter.Close()
            If Not Datei Is Nothing Then Datei.Close()
        End If

        'erstellen der DBRESTORE.bat für Datenrücksicherung
        Pfad = CommonAppDataFolder & "\Datenbank\DBRESTORE.bat"
        ' Same delete-then-recreate rule as for the backup script.
        If System.IO.File.Exists(Pfad) Then
            Try
                System.IO.File.Delete(Pfad)
            Catch ex As Exception
                Try
                    Protokoll.WriteErrorEntry("FBDaSiScript_erstellen: " & Pfad & " konnte nicht gelöscht werden: " & ex.Message)
                Catch
                End Try
            End Try
        End If
        ' As for the backup script, a missing folder is only logged.
        If System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(Pfad)) = False Then
            Try
                Protokoll.WriteErrorEntry("Der Ordner für DBRestore kann nicht gefunden werden: " & System.IO.Path.GetDirectoryName(Pfad))
            Catch
            End Try
        Else
            If System.IO.File.Exists(Pfad) = False Then ' Test ob Datei existiert. Nur dann neu erstellen
                Datei = New System.IO.FileStream(Pfad, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Write, System.IO.FileShare.Read)
                datWriter = New System.IO.StreamWriter(Datei)
                datWriter.AutoFlush = True
                Satz = "@ECHO *******************************************" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@ECHO **                                       **" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@ECHO **  DATENRUECKSICHERUNG STARTEN          **" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@ECHO **                                       **" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@ECHO *******************************************" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@ECHO Die Datenbank wird nun zurueckgesichert - dazu muss " & FBDasiDaten.ProgrammName & " beendet sein!" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@PAUSE" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                ' Before restoring, any old .cpy is deleted and the current .fdb is renamed to
                ' .cpy, which keeps a copy of the database being replaced.
                Satz = "@ECHO Die original Datenbank wird zunaechst als .cpy gesichert." : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "del " & FBDasiDaten.Datenbankdateiname & ".cpy" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@Ren " & FBDasiDaten.Datenbankdateiname & ".fdb " & FBDasiDaten.Datenbankdateiname & ".cpy" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@ECHO ." : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@ECHO Fertig mit der Sicherungskopie - nun wird zurueckgesichert." : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@PAUSE" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                ' -rep restores NAME.fbk into NAME.fdb and replaces that file; after the rename
                ' above, no .fdb is normally left at that point.
                Satz = "@" & Chr(34) & Application.StartupPath & "\gbak.exe" & Chr(34) & " -rep  " & FBDasiDaten.Datenbankdateiname & ".fbk " & FBDasiDaten.Datenbankdateiname & ".fdb  -user SYSDBA" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@ECHO ." : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@ECHO *******************************************" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@ECHO **                                       **" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@ECHO **  FERTIG - BITTE MELDUNGEN BEACHTEN    **" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@ECHO **                                       **" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@ECHO *******************************************" : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@ECHO ." : datWriter.WriteLine(ANSI_To_DOS(Satz))
                Satz = "@PAUSE" : datWriter.WriteLine(ANSI_To_DOS(Satz))
            End If
            ' These also close the objects left from the backup script when no restore script was
            ' written; Close on an already closed writer or stream does nothing more.
            If Not datWriter Is Nothing Then datWriter.Close()
            If Not Datei Is Nothing Then Datei.Close()
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns True when RDB$RELATION_FIELDS has a row for this table and column; otherwise the
    ''' function ends without a Return and gives the default False. Unlike FBExistsField, nothing is
    ''' cached.
    ''' </summary>
    Public Function FBCheckIfFieldExists(ByVal Tabellenname As String, ByVal Tabellenfeld As String, Optional ByVal FB_Connection As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As Boolean
        Dim SQLQuery As String = ""
        Dim ErgebnisString As String = ""
        If FB_Connection Is Nothing Then
            FB_Connection = FB_Tabellen
        End If
        SQLQuery = " SELECT first 1 (RDB$FIELD_NAME) FROM RDB$RELATION_FIELDS "   'Abfrage-String zusammensetzen
        ' Both names are upper-cased, which matches unquoted identifiers as Firebird stores them,
        ' and single quotes are doubled so a name cannot end the SQL string literal.
        SQLQuery = SQLQuery & " WHERE RDB$FIELD_NAME = '" & Replace(UCase(Tabellenfeld), "'", "''") & "'"
        SQLQuery = SQLQuery & " and RDB$Relation_Name = '" & Replace(UCase(Tabellenname), "'", "''") & "';"
        ' An empty string is the fallback for "no row", so only a non-empty result means the
        ' column exists.
        ErgebnisString = FBGetOneStringValue(SQLQuery, "", FB_Connection)
        If Not ErgebnisString = "" Then
            'Tabellenfeld existiert
            Return True
        End If

    End Function

    ''' <summary>
    ''' Cached variant of FBCheckIfFieldExists; with MitUpperCase = False the names are compared
    ''' exactly as given, which is needed for quoted mixed-case identifiers.
    ''' </summary>
    Public Function FBExistsField(ByVal Tabellenname As String, ByVal Tabellenfeld As String, Optional ByVal FB_Connection As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing, Optional ByVal MitUpperCase As Boolean = True) As Boolean
        FBExistsField = False
        Dim SQLQuery As String = ""
        Dim ErgebnisString As String = ""
        If FB_Connection Is Nothing Then FB_Connection = FB_Tabellen
        ' The cache key is the unchanged table and field name joined by "@@@", so "kunde"/"name"
        ' and "KUNDE"/"NAME" are separate entries. Only positive results are cached, so a missing
        ' column is queried again on every call and is found once it has been added.
        If FBExistsField_List.Contains(Tabellenname & "@@@" & Tabellenfeld) Then Return True
        SQLQuery = " SELECT first 1 (RDB$FIELD_NAME) FROM RDB$RELATION_FIELDS "   'Abfrage-String zusammensetzen
        If MitUpperCase Then
            SQLQuery = SQLQuery & " WHERE RDB$FIELD_NAME = '" & Replace(UCase(Tabellenfeld), "'", "''") & "'"
            SQLQuery = SQLQuery & " and RDB$Relation_Name = '" & Replace(UCase(Tabellenname), "'", "''") & "';"
        Else
            SQLQuery = SQLQuery & " WHERE RDB$FIELD_NAME = '" & Replace(Tabellenfeld, "'", "''") & "'"
            SQLQuery = SQLQuery & " and RDB$Relation_Name = '" & Replace(Tabellenname, "'", "''") & "';"
        End If
        ErgebnisString = FBGetOneStringValue(SQLQuery, "", FB_Connection)
        If Not ErgebnisString = "" Then
            'Tabellenfeld existiert
            If Not FBExistsField_List.Contains(Tabellenname & "@@@" & Tabellenfeld) Then FBExistsField_List.Add(Tabellenname & "@@@" & Tabellenfeld)
            Return True
        End If

    End Function


    ''' <summary>
    ''' Reads one row of Tablename and writes the converted column values into
    ''' FBMultipleFieldNames_HASH, whose keys name the columns and whose values give a type code. It
    ''' returns "TRUE" in every case; read errors are only logged.
    ''' </summary>
    Public Function FBGetMultipleDataSQL(Optional ByVal Tablename As String = "BPPARAMETER", Optional ByVal ID As Long = 0, Optional ByVal fbcon As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As String
        If IsNothing(fbcon) Then fbcon = FB_Tabellen
        Dim Entry As DictionaryEntry
        Tablename = UCase(Tablename)
        Dim SQLSTring As String = ""
        Dim FBRead_MulipleStringData_CMD As FirebirdSql.Data.FirebirdClient.FbCommand
        Dim WartenAufSchleife As Integer = 0
        ' ID 0 means "choose a row": for BPPARAMETER the stored BPParameter_ID is used when it is
        ' set, otherwise the lowest ID of the table.
        If ID = 0 Then 'Wenn keine ID übergeben wird Wird erste vorhandene verwendet
            If Tablename = "BPPARAMETER" And Not BPParameter_ID = 0 Then
                ID = BPParameter_ID
            Else
                SQLSTring = "SELECT Min(" & Tablename & ".ID) AS Min_ID FROM " & Tablename & ";"
                FBRead_MulipleStringData_CMD = New FirebirdSql.Data.FirebirdClient.FbCommand(SQLSTring, fbcon)
                WartenAufSchleife = 0
                Do While FB_EXECUTE And WartenAufSchleife < 500
                    System.Threading.Thread.Sleep(10) 'Verhindern von Threading Problemen
                    WartenAufSchleife += 1 'Verhindern von Threading Problemen
                Loop
                FB_EXECUTE = True 'Verhindern von Threading Problemen
                Try
                    ' If the Min query fails, the exception is ignored and ID stays 0, so the main
                    ' query below looks for id = 0.
                    ID = IntegerNotDBNull(FBRead_MulipleStringData_CMD.ExecuteScalar, 0)
                Catch ex As Exception
                End Try
                Try
                    FBRead_MulipleStringData_CMD.Dispose()
                Catch ex As Exception
                End Try
                ' The flag is released after the Min query and claimed again below, so another
                ' caller may run in between the two queries.
                FB_EXECUTE = False 'Verhindern von Threading Problemen
            End If
        End If

        SQLSTring = "Select "
        ' Builds the column list from the hashtable keys; their order does not matter because
        ' values are later read by column name.
        For Each Entry In FBMultipleFieldNames_HASH
            SQLSTring = SQLSTring & " " & Entry.Key.ToString.ToUpper & ","
        Next
        ' Left removes the trailing comma; keys A and B give "Select  A, B from BPPARAMETER where
        ' id = 7;". With an empty hashtable the statement has no columns, ExecuteReader fails, and
        ' the error is only logged.
        SQLSTring = Left(SQLSTring, SQLSTring.Length - 1)
        SQLSTring = SQLSTring & " from " & Tablename & " where id = " & ID & ";"

        WartenAufSchleife = 0
        Do While FB_EXECUTE And WartenAufSchleife < 500
            System.Threading.Thread.Sleep(10) 'Verhindern von Threading Problemen
            WartenAufSchleife += 1 'Verhindern von Threading Problemen
        Loop
        FB_EXECUTE = True 'Verhindern von Threading Problemen

        FBRead_MulipleStringData_CMD = New FirebirdSql.Data.FirebirdClient.FbCommand(SQLSTring, fbcon)
        Dim FBRead_MulipleStringData_READER As FirebirdSql.Data.FirebirdClient.FbDataReader = Nothing
        Dim FBMultipleFieldNames_HASH_lokal As New Hashtable
        ' The loop below writes into FBMultipleFieldNames_HASH, and changing a Hashtable while
        ' enumerating it throws, so the loop runs over this copy, which still holds the type
        ' codes.
        FBMultipleFieldNames_HASH_lokal = CType(FBMultipleFieldNames_HASH.Clone, Hashtable)
        Try
            FBRead_MulipleStringData_READER = FBRead_MulipleStringData_CMD.ExecuteReader
            ' Every matching row is read in turn, so if more than one row has this id, the values
            ' of the last row remain in the hashtable.
            While FBRead_MulipleStringData_READER.Read
                For Each Entry In FBMultipleFieldNames_HASH_lokal
                    ' The type code picks the converter and its fallback (0, False, a fixed
                    ' default date, 0 or an empty string); an unknown code is read as a string.
                    Select Case CType(Entry.Value, Integer)
                        Case FBMultipeFieldsType.INTEGER
                            FBMultipleFieldNames_HASH(Entry.Key) = IntegerNotDBNull(FBRead_MulipleStringData_READER(Entry.Key.ToString()), 0)
                        Case FBMultipeFieldsType.BOOLEAN
                            FBMultipleFieldNames_HASH(Entry.Key) = BooleanNotDBnull(FBRead_MulipleStringData_READER(Entry.Key.ToString()), False)
                        Case FBMultipeFieldsType.DATE
                            FBMultipleFieldNames_HASH(Entry.Key) = DateNOTDBNull(FBRead_MulipleStringData_READER(Entry.Key.ToString()), #1/1/1900#)
                        Case FBMultipeFieldsType.DOUBLE
                            FBMultipleFieldNames_HASH(Entry.Key) = DoubleNOTDBNull(FBRead_MulipleStringData_READER(Entry.Key.ToString()), 0)
                        Case FBMultipeFieldsType.STRING
                            FBMultipleFieldNames_HASH(Entry.Key) = StringNOTDBNull(FBRead_MulipleStringData_READER(Entry.Key.ToString()), "")
                        Case Else
                            FBMultipleFieldNames_HASH(Entry.Key) = StringNOTDBNull(FBRead_MulipleStringData_READER(Entry.Key.ToString()), "")
                    End Select
                Next
            End While
        Catch ex As Exception
            Meldung = ex.Message & vbNewLine & GetCallingProcedure()
            Meldung += " Fehler beim Versuch Daten aus der Firebird Datenbank zu lesen."
            Try
                Protokoll.WriteErrorEntry("FBGETMultipleDataSQL: " & Meldung)
            Catch
            End Try
        End Try
        Try
            ' The reader is still Nothing when ExecuteReader threw, so the Close call is inside a
            ' Try.
            FBRead_MulipleStringData_READER.Close()
        Catch
        End Try
        FBMultipleFieldNames_HASH_lokal.Clear()
        FBRead_MulipleStringData_CMD.Dispose()
        ' The flag is cleared only after the reader has been closed and the command disposed.
        FB_EXECUTE = False 'Verhindern von Threading Problemen
        Return "TRUE"

    End Function
End Module
