' Maintains a Firebird database. It creates triggers from script lines, drops tables, triggers,
' sequences, columns or rows, and counts records. It backs up, restores or compacts a database
' through gbak.exe or the FbBackup service, and sets row locks through per-table stored
' procedures. When no connection is passed, methods fall back to the module-wide FB_Tabellen
' connection. Readers coordinate through the shared FB_EXECUTE flag: they wait for it to clear,
' hold it while their command runs, then reset it. FBCompact chains FBBackup and FBRestore and
' relies on the "-----" separator both return between standard output and standard error.
Imports FirebirdSql.Data.FirebirdClient
Imports FirebirdSql.Data.Services
Imports PureComponents.EntrySet
Imports FirebirdSql.Data.Isql
Imports System.IO
Partial Module mdlFBDatenbank

	''' <summary>
	''' Returns True without running anything when a trigger with this exact name already exists on
	''' the table, so calling it repeatedly is harmless. Otherwise the lines in SL are run as one
	''' Firebird script on the chosen connection, and the result is True only if the batch executed.
	''' </summary>
	Public Function FBCreateTriggerStringList(Tabellenname As String, TRIGGERNAME As String, SL As List(Of String), Optional FB_Connection As FbConnection = Nothing) As Boolean
		Dim SQL_Tabelle As String
		Dim Triggervorhanden As String
		Dim i As Integer
		Dim fs As FileStream
		Dim sw As StreamWriter
		Dim Verbindung As FbConnection
		Dim myScript As FbScript
		Dim fbbe As FbBatchExecution
		'
		Triggervorhanden = ""
		SQL_Tabelle = ""
		i = 0

		SQL_Tabelle = "SELECT first 1 (RDB$TRIGGER_NAME) FROM RDB$TRIGGERS "
		' Single quotes are doubled so that names such as O'BRIEN stay inside the SQL literals.
		' The comparison is exact, so the names must be passed as stored in the system table,
		' normally upper case.
		SQL_Tabelle = SQL_Tabelle & "where RDB$Relation_Name = '" & Replace(Tabellenname, "'", "''") & "' and RDB$TRIGGER_NAME='" & Replace(TRIGGERNAME, "'", "''") & "';"
		Triggervorhanden = FBGetOneStringValue(SQL_Tabelle, "", FB_Connection)
		' An empty result from the lookup is taken to mean that no such trigger exists.
		If Triggervorhanden <> "" Then Return True

		If IsNothing(FB_Connection) Then
			Verbindung = FB_Tabellen
		Else
			Verbindung = FB_Connection
		End If
		' The script goes through a fixed file name in the common application data folder, so a
		' leftover copy is removed first and the file is deleted again at the end.
		If File.Exists(CommonAppDataFolder & "\FBSCRIPT.TXT") Then File.Delete(CommonAppDataFolder & "\FBSCRIPT.TXT")

		fs = New FileStream(CommonAppDataFolder & "\FBSCRIPT.TXT", FileMode.OpenOrCreate, FileAccess.Write, FileShare.Read)
		sw = New StreamWriter(fs)
		sw.AutoFlush = True

		For i = 0 To SL.Count - 1
			sw.WriteLine(SL(i))
		Next
		' The writer and stream are closed before FbScript reads the file, so every line is
		' flushed and the file is released.
		If sw IsNot Nothing Then sw.Close()
		If fs IsNot Nothing Then fs.Close()

		myScript = FbScript.LoadFromFile(CommonAppDataFolder & "\FBSCRIPT.TXT")
		' Parse splits the text into separate statements, which is what lets trigger bodies
		' containing semicolons survive as one statement.
		myScript.Parse()
		fbbe = New FbBatchExecution(Verbindung)
		fbbe.AppendSqlStatements(myScript)
		Try
			fbbe.Execute()
			FBCreateTriggerStringList = True
		Catch ex As Exception
			Meldung = "Beim Erstellen des Triggers ist ein Fehler aufgetreten." + Chr(13) + Chr(10) + ex.Message
			Meldung = Meldung & Chr(13) & Chr(10) & GetCallingProcedure()
			Try
				' A failure while logging is swallowed so the user still sees the message box.
				Protokoll.WriteEntry("FBCreateTriggerStringList: " & Meldung, 999)
			Catch ex2 As Exception

			End Try
			MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
			FBCreateTriggerStringList = False
		End Try
		If File.Exists(CommonAppDataFolder & "\FBSCRIPT.TXT") Then File.Delete(CommonAppDataFolder & "\FBSCRIPT.TXT")
	End Function

    Public Function FBDeleteTable(Tabellenname As String, Optional FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        Dim SQL_Tabelle As String
        ' The name is upper-cased and wrapped in double quotes, with embedded quotes doubled. For
        ' example, artikel becomes DROP TABLE "ARTIKEL";, which matches a table created with an
        ' unquoted name.
        SQL_Tabelle = "DROP TABLE """ & Replace(UCase(Tabellenname), """", """""") & """;"
        If FBExecuteSQLNonQuery(SQL_Tabelle, FB_Connection) = True Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Feldname "ALLE" drops every user trigger of the table whose name contains TG_ plus the table
    ''' name. Any other value drops only the first trigger matching
    ''' TG_&lt;TABLE&gt;_&lt;Feldname&gt;, or whose name equals Feldname ignoring case.
    ''' </summary>
    Public Function FBDeleteTrigger(Tabellenname As String, Optional Feldname As String = "ALLE", Optional FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        Dim SQL_Tabelle As String
        Dim myCommand1 As FbCommand
        Dim LoadOK As Boolean
        Dim tempstr As String
        Dim zaehler As Integer

        SQL_Tabelle = "SELECT * FROM RDB$TRIGGERS WHERE RDB$SYSTEM_FLAG IS NULL OR RDB$SYSTEM_FLAG = 0"
        tempstr = ""
        zaehler = 0
        myCommand1 = New FbCommand(SQL_Tabelle, FB_Connection)
        LoadOK = False
        Dim Myreader As FbDataReader = Nothing
        zaehler = 0

        ' Busy-waits while another call holds FB_EXECUTE, for at most 500 × 10 ms, about five
        ' seconds, then proceeds anyway and takes the flag.
        While FB_EXECUTE And zaehler < 500
            System.Threading.Thread.Sleep(10)
            zaehler += 1
        End While

        FB_EXECUTE = True
        Try
            ' A failing query leaves Myreader as Nothing, which skips the loop and makes the
            ' function return False.
            Myreader = myCommand1.ExecuteReader
        Catch ex As Exception

        End Try

        If Not IsNothing(Myreader) Then
            While Myreader.Read
                tempstr = Trim(CStr(Myreader("RDB$TRIGGER_NAME")))
                If Feldname = "ALLE" Then
                    ' InStr with Binary is a case-sensitive substring match. The trigger must also
                    ' belong to the table, so "TG_ART" does not drop "TG_ARTIKEL" of table ARTIKEL.
                    If InStr(tempstr, "TG_" & UCase(Tabellenname), CompareMethod.Binary) > 0 And Trim(StringNOTDBNull(Myreader("RDB$RELATION_NAME"), "")) = UCase(Tabellenname) Then
                        SQL_Tabelle = "DROP TRIGGER " & tempstr
                        FBExecuteSQLNonQuery(SQL_Tabelle, FB_Connection)
                    End If
                Else
                    ' Feldname is not upper-cased for the pattern test, and Binary comparison is
                    ' case-sensitive, so only an upper-case field name matches by pattern. The
                    ' second test matches the full trigger name in any case.
                    If InStr(tempstr, "TG_" & UCase(Tabellenname) & "_" & Feldname, CompareMethod.Binary) > 0 Or tempstr.ToUpper = Feldname.ToUpper Then
                        SQL_Tabelle = "DROP TRIGGER " & tempstr
                        FBExecuteSQLNonQuery(SQL_Tabelle, FB_Connection)
                        ' Only one trigger is dropped in the single-field case.
                        Exit While
                    End If
                End If
            End While
        End If

        Try
            Myreader.Close()
        Catch ex As Exception

        End Try
        myCommand1.Dispose()
		FB_EXECUTE = False
		LoadOK = Not IsNothing(Myreader)
		' False when the trigger list could not be read; True even when a drop failed.
		Return LoadOK
    End Function

    ''' <summary>
    ''' Drops sequences whose names contain G plus the upper-cased short name plus an underscore.
    ''' For example, kurzname "art" matches GART_ID. With Feldname given, the pattern becomes
    ''' GART_&lt;FIELD&gt;. The match is a substring test, so the pattern may appear anywhere in the
    ''' name.
    ''' </summary>
    Public Function FBDeleteGenerator(Tabellenname As String, kurzname As String, Optional Feldname As String = "ALLE", Optional FB_Connection As FbConnection = Nothing) As Boolean
		Dim SQL_Tabelle As String
		Dim myCommand1 As FbCommand
		Dim LoadOK As Boolean
		Dim tempstr As String
		Dim zaehler As Integer

        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        SQL_Tabelle = "SELECT RDB$GENERATOR_NAME   FROM RDB$GENERATORS WHERE RDB$SYSTEM_FLAG=0;"
		tempstr = ""
		zaehler = 0
        myCommand1 = New FbCommand(SQL_Tabelle, FB_Connection)
        LoadOK = False
        Dim Myreader As FbDataReader = Nothing
        zaehler = 0

        While FB_EXECUTE And zaehler < 500
            System.Threading.Thread.Sleep(10)
            zaehler += 1
        End While

        FB_EXECUTE = True
        Try
            Myreader = myCommand1.ExecuteReader
        Catch ex As Exception

        End Try

        If Not IsNothing(Myreader) Then
            While Myreader.Read
                tempstr = Trim(CStr(Myreader("RDB$GENERATOR_NAME")))
                If Feldname = "ALLE" Then
                    If InStr(tempstr, "G" & UCase(kurzname) & "_", CompareMethod.Binary) > 0 Then
                        SQL_Tabelle = "DROP SEQUENCE " & tempstr
                        ' Each DROP SEQUENCE runs on its own command, and its failure is ignored
                        ' so the remaining sequences are still processed.
                        Try
                            myCommand1 = New FbCommand(SQL_Tabelle, FB_Connection)
                            myCommand1.ExecuteNonQuery()
                            myCommand1.Dispose()
                        Catch ex As Exception

                        End Try
                    End If
                Else
                    If InStr(tempstr, "G" & UCase(kurzname) & "_" & UCase(Feldname), CompareMethod.Binary) > 0 Then
                        SQL_Tabelle = "DROP SEQUENCE " & tempstr
                        Try
                            myCommand1 = New FbCommand(SQL_Tabelle, FB_Connection)
                            myCommand1.ExecuteNonQuery()
                            myCommand1.Dispose()
                        Catch ex As Exception

                        End Try
                    End If
                End If
            End While
            ' True means the sequence list could be read, not that every drop succeeded.
            LoadOK = True
        End If

		Try
			Myreader.Close()
		Catch ex As Exception

		End Try
		myCommand1.Dispose()
		FB_EXECUTE = False

		Return LoadOK
	End Function

    Public Function FBDeleteTableContent(Tabellenname As String, Optional FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        Dim SQL_Tabelle As String

        ' A missing table yields False without issuing the DELETE.
        If FBCheckIfTableExists(Tabellenname, FB_Connection) = False Then Return False

        ' Removes every row but keeps the table. The name is quoted and upper-cased in the same
        ' way as in FBDeleteTable.
        SQL_Tabelle = "DELETE FROM """ & Replace(UCase(Tabellenname), """", """""") & """;"
        If FBExecuteSQLNonQuery(SQL_Tabelle, FB_Connection) = True Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function FBDeleteTableField(Tabellenname As String, Tabellenfeld As String, Optional FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        Dim SQL_Tabelle As String
        ' An index named <FIELD>_INDEX is dropped first so it does not block dropping the column.
        ' Its result is ignored, so a field without such an index is fine.
        SQL_Tabelle = "DROP INDEX """ & UCase(Tabellenfeld) & "_INDEX"" ;"
        FBExecuteSQLNonQuery(SQL_Tabelle, FB_Connection)
        If FBExistsField(Tabellenname, Tabellenfeld, FB_Connection, True) = True Then
            SQL_Tabelle = "ALTER TABLE " & UCase(Tabellenname) & " DROP " & UCase(Tabellenfeld) & ";"
            FBExecuteSQLNonQuery(SQL_Tabelle, FB_Connection)
        End If
        ' The list is cleared whether or not the column existed, and the function returns True in
        ' every case.
        FBExistsField_List.Clear()

        Return True
    End Function

    ''' <summary>
    ''' Runs gbak -B and returns the program's standard output and standard error joined by "-----".
    ''' Precondition failures return a plain German message instead, which never equals "-----"
    ''' alone.
    ''' </summary>
    Public Function FBBackup(Quelldatei As String, Zieldatei As String) As String
		Dim FBG_EXE As String = Application.StartupPath & "\gbak.exe"
		Dim Params As String
		Dim LogParams As String
		Dim ERR_Text As String
		Dim StdOut As String
		Dim StdErr As String
		Dim myprocess As Process
		'
		Meldung = "Quelldatei: " & Quelldatei & " - Zieldatei: " & Zieldatei
        Try
            Protokoll.WriteEntry("FBBackup: " & Meldung, 999)
        Catch ex As Exception

        End Try

		ERR_Text = ""
		If File.Exists(FBG_EXE) = False Then
			Return Application.StartupPath & "\gbak.exe nicht gefunden"
		End If
        If Quelldatei = Zieldatei Then
            Return "Quelldatei und Zieldatei dürfen nicht identisch sein!"
        End If
        ' An existing target file is deleted first. If that fails, its message is returned and
        ' gbak is never started.
        If File.Exists(Zieldatei) = True Then
            Try
                File.Delete(Zieldatei)
            Catch ex As Exception
                ERR_Text = "Die Zieldatei: " & Zieldatei & " kann nicht gelöscht werden."
                Return ERR_Text
            End Try
        End If
        ' Inside the development environment, paths on drive H: are rebased under C:\kunden. For
        ' example, H:\Daten\x.fdb becomes C:\kunden\Daten\x.fdb, because Mid from position 3 keeps
        ' the leading backslash.
        If IsIde() Then
            If FBG_EXE.StartsWith("H:\") Then
                FBG_EXE = Mid(FBG_EXE, 3)
                FBG_EXE = "C:\kunden" & FBG_EXE
            End If
            If Zieldatei.StartsWith("H:\") Then
                Zieldatei = Mid(Zieldatei, 3)
                Zieldatei = "C:\kunden" & Zieldatei
            End If
            If Quelldatei.StartsWith("H:\") Then
                Quelldatei = Mid(Quelldatei, 3)
                Quelldatei = "C:\kunden" & Quelldatei
            End If
        End If
        Params = ""
        StdErr = ""
        StdOut = ""
        myprocess = New Process()

        ' With no connection settings, or with an embedded server, gbak runs as SYSDBA without a
        ' password. Otherwise the user and password come from FBcsb.
        If IsNothing(FBcsb) Then
			Params = "-B "
			Params = Params & """" & Quelldatei & """" & " """ & Zieldatei & """" & " -user SYSDBA"
		Else
            If FBcsb.ServerType = FbServerType.Embedded Then
                Params = "-B "
                Params = Params & """" & Quelldatei & """" & " """ & Zieldatei & """" & " -user SYSDBA"
            Else
                Params = "-B "
                Params = Params & """" & Quelldatei & """" & " """ & Zieldatei & """" & " -user " & FBcsb.UserID & " -pass " & FBcsb.Password
            End If
        End If
        LogParams = Params
        ' Only the logged copy hides the password, so " -pass secret" is written as " -pass ****"
        ' while gbak still receives the real value.
        If Not IsNothing(FBcsb) AndAlso Not String.IsNullOrEmpty(FBcsb.Password) Then LogParams = Replace(Params, " -pass " & FBcsb.Password, " -pass ****")
        Try
            Protokoll.WriteEntry(FBG_EXE & " " & LogParams, 999)
        Catch ex As Exception

        End Try

        myprocess.StartInfo.FileName = FBG_EXE & " "
		myprocess.StartInfo.Arguments = Params
		myprocess.StartInfo.UseShellExecute = False
		myprocess.StartInfo.CreateNoWindow = True
		myprocess.StartInfo.RedirectStandardOutput = True
		myprocess.StartInfo.RedirectStandardError = True
		myprocess.Start()
		' Both streams are read to the end before waiting, so the returned text holds everything
		' gbak wrote.
		StdOut = myprocess.StandardOutput.ReadToEnd()
		StdErr = myprocess.StandardError.ReadToEnd()
		myprocess.WaitForExit()
		Return StdOut & "-----" & StdErr
	End Function

	''' <summary>
	''' Backs up through the Firebird services API instead of gbak.exe. With an embedded server it
	''' does nothing and reports success.
	''' </summary>
	Public Function FBBackup_NET() As Boolean
		Dim successful As Boolean = True
		Dim BKFBFile As String = ""

        If FBcsb.ServerType = FbServerType.Embedded Then
            Return True
        End If

        Dim backup As FbBackup = New FbBackup()
        ' The backup lies next to the database with an .FBK extension. For example,
        ' D:\Data\Shop.fdb produces D:\Data\Shop.FBK, and any older file of that name is replaced.
        BKFBFile = Path.GetDirectoryName(FBcsb.Database) & "\" & Path.GetFileNameWithoutExtension(FBcsb.Database) & ".FBK"
		If File.Exists(BKFBFile) Then File.Delete(BKFBFile)
		backup.ConnectionString = FBcsb.ToString
        backup.BackupFiles.Add(New FbBackupFile(BKFBFile, 2048))
        backup.Verbose = True
        successful = True
        Try
            backup.Execute()
        Catch ex As Exception
            ' Any failure of the service call is reported only as False.
            successful = False
        End Try
        Return successful
    End Function

    ''' <summary>
    ''' Mirrors FBBackup but runs gbak -REP, which restores the backup in Quelldatei over the
    ''' database file Zieldatei, replacing it if it exists.
    ''' </summary>
    Public Function FBRestore(Quelldatei As String, Zieldatei As String) As String
		Dim FBG_EXE As String = Application.StartupPath & "\gbak.exe"
		Dim Params As String
		Dim LogParams As String
		Dim StdOut As String
		Dim StdErr As String
		Dim myprocess As Process

		If File.Exists(FBG_EXE) = False Then
			Return Application.StartupPath & "\gbak.exe nicht gefunden"
		End If
		If IsIde() Then
			If FBG_EXE.StartsWith("H:\") Then
				FBG_EXE = Mid(FBG_EXE, 3)
				FBG_EXE = "C:\kunden" & FBG_EXE
			End If
			If Zieldatei.StartsWith("H:\") Then
				Zieldatei = Mid(Zieldatei, 3)
				Zieldatei = "C:\kunden" & Zieldatei
			End If
			If Quelldatei.StartsWith("H:\") Then
				Quelldatei = Mid(Quelldatei, 3)
				Quelldatei = "C:\kunden" & Quelldatei
			End If
		End If
		Params = ""
		StdErr = ""
		StdOut = ""
		myprocess = New Process()

		If IsNothing(FBcsb) Then
			Params = "-REP "
			Params = Params & """" & Quelldatei & """" & " """ & Zieldatei & """" & " -user SYSDBA"
		Else
            If FBcsb.ServerType = FbServerType.Embedded Then
                Params = "-REP "
                Params = Params & """" & Quelldatei & """" & " """ & Zieldatei & """" & " -user SYSDBA"
            Else
                Params = "-REP "
                Params = Params & """" & Quelldatei & """" & " """ & Zieldatei & """" & " -user " & FBcsb.UserID & " -pass " & FBcsb.Password
            End If
        End If

        LogParams = Params
        If Not IsNothing(FBcsb) AndAlso Not String.IsNullOrEmpty(FBcsb.Password) Then LogParams = Replace(Params, " -pass " & FBcsb.Password, " -pass ****")
        Try
            Protokoll.WriteEntry(FBG_EXE & " " & LogParams, 999)
        Catch ex As Exception

        End Try

        myprocess.StartInfo.FileName = FBG_EXE & " "
        myprocess.StartInfo.Arguments = Params
        myprocess.StartInfo.UseShellExecute = False
        myprocess.StartInfo.CreateNoWindow = True
        myprocess.StartInfo.RedirectStandardOutput = True
        myprocess.StartInfo.RedirectStandardError = True
        myprocess.Start()
        StdOut = myprocess.StandardOutput.ReadToEnd()
        StdErr = myprocess.StandardError.ReadToEnd()
        myprocess.WaitForExit()
        Return StdOut & "-----" & StdErr
    End Function

    ''' <summary>
    ''' Compacts a database by backing it up and restoring it over itself. When both names are
    ''' equal, the backup goes to the same name with .FBK appended, for example Shop.fdb to
    ''' Shop.fdb.FBK.
    ''' </summary>
    Public Function FBCompact(Quelldatei As String, Zieldatei As String) As String
        Dim ERR_Text As String

        ERR_Text = ""
        If Quelldatei = Zieldatei Then
            Zieldatei = Zieldatei & ".FBK"
        End If

        Meldung = "Quelldatei: " & Quelldatei & " - Zieldatei: " & Zieldatei
        Try
            Protokoll.WriteEntry("FBCompact: " & Meldung, 999)
        Catch ex As Exception

        End Try

        ERR_Text = FBBackup(Quelldatei, Zieldatei)
        ' The restore runs only when gbak wrote nothing to either stream, which is when FBBackup
        ' returns exactly "-----". Any output, including FBBackup's own messages, counts as
        ' failure.
        If ERR_Text <> "-----" Then
            Return "Fehler bei der Datenkomprimierung." & vbNewLine & ERR_Text
        End If
        ' The arguments are swapped: the backup file is now the source and the original database
        ' is replaced.
        ERR_Text = FBRestore(Zieldatei, Quelldatei)
        Return ERR_Text
    End Function

    Public Function FBDeleteRelations(myDataSet As DataSet) As DataSet
        Dim myDataRelationCollection As DataRelationCollection
        Dim i As Integer
        Dim imax As Integer
        Dim dr As DataRelation
        myDataRelationCollection = myDataSet.Relations
        imax = myDataRelationCollection.Count - 1
        i = 0
        ' Relations are removed from the last index down, so removing one does not shift the
        ' positions still to be visited. The same DataSet instance comes back with no relations.
        For i = imax To 0 Step -1
            dr = myDataRelationCollection(i)
            myDataRelationCollection.Remove(dr)
        Next
        Return myDataSet
    End Function

    ''' <summary>
    ''' Counts rows either of the whole table or of the result of SQL_Ausdruck. Any error that is
    ''' not retried yields 0, the same value as an empty result.
    ''' </summary>
    Public Function FBGetRecordcount(Tabellenname As String, Optional SQL_Ausdruck As String = "", Optional fbcon As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As Integer
        Dim zaehler As Integer
        Dim anzreal As Integer
        Dim myCommand As FbCommand
        Dim SQLAbfrage As String
        Dim i As Integer

        If IsNothing(fbcon) Then
            fbcon = FB_Tabellen
        End If

        zaehler = 0
        i = 0
        If SQL_Ausdruck <> "" Then
            SQLAbfrage = Trim(SQL_Ausdruck)
            ' A trailing semicolon is cut because the query becomes a derived table. For example,
            ' "SELECT ID FROM A;" turns into SELECT COUNT(*) AS ANZ FROM ( SELECT ID FROM A );.
            If Right(SQLAbfrage, 1) = ";" Then
                SQLAbfrage = Left(SQLAbfrage, Len(SQLAbfrage) - 1)
            End If
            SQLAbfrage = "SELECT COUNT(*) AS ANZ FROM ( " & SQLAbfrage & " );"
        Else
            SQLAbfrage = "SELECT COUNT(*) AS ANZ FROM ( SELECT * FROM " & Tabellenname & " );"
        End If

        Do
            zaehler = 0
            While FB_EXECUTE And zaehler < 500
                System.Threading.Thread.Sleep(10)
                zaehler += 1
            End While

            FB_EXECUTE = True
            myCommand = New FbCommand(SQLAbfrage, fbcon)

            Try
                anzreal = IntegerNotDBNull(myCommand.ExecuteScalar(), 0)
            Catch ex As Exception
                anzreal = 0
                ' A busy-reader error and a null-reference error share one retry counter. After
                ' 100 attempts of either kind together, the code falls through to logging and
                ' returns 0.
                If ex.Message.ToLower.Contains("datareader") Then
                    Meldung = "Datareader blockiert - Neuversuch Nummer: " & i.ToString
                    Protokoll.WriteEntry(Meldung, 10)
                    i += 1
                    If i < 100 Then
                        Try
                            myCommand.Dispose()
                        Catch ex2 As Exception

                        End Try
                        ' The flag is released before Continue Do so the next pass can acquire it
                        ' again after its wait.
                        FB_EXECUTE = False
                        Continue Do
                    End If
                End If
                If ex.Message.ToLower.Contains("objektverweis") Then
                    ' The connection check runs before retrying an error whose message contains
                    ' the German word for object reference.
                    FBCheckFBConnection("APPPARAMETER", Nothing)
                    i += 1
                    If i < 100 Then
                        Try
                            myCommand.Dispose()
                        Catch ex2 As Exception

                        End Try
                        FB_EXECUTE = False
                        Continue Do
                    End If
                End If


                Meldung = ex.Message & vbNewLine & GetCallingProcedure()
                Replacestr(Meldung, """", "'")
                Try
                    Protokoll.WriteEntry("FBGetRecordcount:" & Meldung, 999)
                Catch ex2 As Exception

                End Try

            End Try
            Exit Do
        Loop

        Try
            myCommand.Dispose()
        Catch ex As Exception

        End Try
        FB_EXECUTE = False

        Return anzreal

    End Function

    ''' <summary>
    ''' Calls the stored procedure &lt;Tabellenname&gt;_LOCK_SETZEN for the row ID. A positive
    ''' ROWCOUNT means this process got the lock, and the result is "". Otherwise the result is the
    ''' current holder as "LOCKDATETIME|LOCKINFO".
    ''' </summary>
    Public Function FBLock_Setzen(Tabellenname As String, IDVALUE As Long) As String
        Dim myCMD As FbCommand
        Dim SQLAbfrage As String
        Dim TL As String
        Dim Myreader As FbDataReader

        SQLAbfrage = ""
        TL = ""

        myCMD = New FbCommand(Tabellenname & "_LOCK_SETZEN", FB_Tabellen)
        myCMD.CommandType = CommandType.StoredProcedure

        Dim param1 As FbParameter = myCMD.Parameters.Add("ID", FbDbType.BigInt)
        param1.Direction = ParameterDirection.Input

        Dim param2 As FbParameter = myCMD.Parameters.Add("LOCKINFO", FbDbType.VarChar)
        param2.Direction = ParameterDirection.Input

        Dim param3 As FbParameter = myCMD.Parameters.Add("ROWCOUNT", FbDbType.Integer)
        param3.Direction = ParameterDirection.Output

        param1.Value = IDVALUE
        param2.Value = My.User.Name & "|" & My.Computer.Name & "|" & Process.GetCurrentProcess.Id.ToString

        Try
            myCMD.ExecuteNonQuery()
        Catch
            myCMD.Dispose()
            ' Errors from the procedure are rethrown to the caller after the command is disposed,
            ' unlike most other methods here.
            Throw
        End Try
        myCMD.Dispose()
        If CInt(param3.Value) > 0 Then
            Return ""
        End If
        SQLAbfrage = "SELECT  LOCKDATETIME,LOCKINFO,ID  FROM " & Tabellenname & " Where ID = " & IDVALUE & ";"
        myCMD = New FbCommand(SQLAbfrage, FB_Tabellen)
        Myreader = Nothing

        Myreader = myCMD.ExecuteReader

        If IsNothing(Myreader) Then
            Return TL
        End If

        ' If no row has this ID, the loop never runs and "" is returned, the same value as a
        ' successful lock.
        While Myreader.Read
            TL = CStr(Myreader("LOCKDATETIME")) & "|" & CStr(Myreader("LOCKINFO"))
        End While
        Myreader.Close()
        myCMD.Dispose()

        Return TL
    End Function

End Module
