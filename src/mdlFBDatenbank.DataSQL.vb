' Reads one field of one row from a Firebird table and returns it as a Date, Integer, Boolean,
' Double or String; further helpers delete or blank duplicate values and reconnect to reload the
' parameter dataset. Each getter follows the same path. It falls back to the FB_Tabellen
' connection, upper-cases the names and picks a row ID when none is given. That ID is a cached one
' for the parameter tables, otherwise the smallest ID in the table. It then runs one SELECT by ID
' through ExecuteScalar and converts the result with a NotDBNull helper. The module-wide
' FB_EXECUTE flag is shared by all getters: each waits while it is set, sets it around its own
' command and clears it after disposing. Errors yield a type default, and a null-reference error
' ends the program after a message box.
Imports FirebirdSql.Data.FirebirdClient

Partial Module mdlFBDatenbank

    ''' <summary>
    ''' Returns the date in column Feldname of the chosen row, with 1 January 1900 for NULL or any
    ''' query error. Unlike the other getters, it also resolves ID 0 for BPPARAMETER2 from
    ''' BPParameter2_ID.
    ''' </summary>
    Public Function FBGetDataSQLDate(ByVal Feldname As String, Optional ByVal Tablename As String = "BPPARAMETER", Optional ByVal ID As Long = 0, Optional ByVal FBCON As FbConnection = Nothing) As Date
        ' A Nothing connection falls back to the shared FB_Tabellen connection, so callers may
        ' pass only the field name.
        If IsNothing(FBCON) Then
            FBCON = FB_Tabellen
        End If
        ' Upper-casing lets the table-name comparisons below match however the caller spelled the
        ' names.
        Feldname = UCase(Feldname)
        Tablename = UCase(Tablename)
        Dim SQL As String = ""
        Dim dbCommand As FbCommand
        Dim zaehler As Integer = 0
        ' ID 0 means no row was named. A cached nonzero ID is used for the parameter tables, and
        ' any other table gets its smallest ID: IDs 4, 7 and 9 give row 4.
        If ID = 0 Then
            If Tablename = "BPPARAMETER" And Not BPParameter_ID = 0 Then
                ID = BPParameter_ID
            ElseIf Tablename = "BPPARAMETER2" And Not BPParameter2_ID = 0 Then
                ID = BPParameter2_ID
            Else
                SQL = "SELECT Min(" & Tablename & ".ID) AS Min_ID FROM " & Tablename & ";"
                dbCommand = New FbCommand(SQL, FBCON)
                zaehler = 0
                ' Waits while another getter has FB_EXECUTE set, for at most 500 sleeps of 10 ms
                ' (about 5 seconds), and then proceeds whatever the flag says.
                While FB_EXECUTE And zaehler < 500
                    Threading.Thread.Sleep(10)
                    zaehler += 1
                End While
                ' Marks a command in progress; the flag is cleared only after the command has been
                ' disposed.
                FB_EXECUTE = True
                Try
                    ' On an empty table MIN returns NULL, which the helper turns into the default
                    ' 0.
                    ID = IntegerNotDBNull(dbCommand.ExecuteScalar, 0)
                Catch ex As Exception
                    ' If the MIN query fails, this getter falls back to row 1, while the Integer,
                    ' Boolean and Double getters fall back to 0.
                    ID = 1
                End Try
                Try
                    dbCommand.Dispose()
                Catch ex As Exception
                End Try

                FB_EXECUTE = False
            End If
        End If

        ' The ID is appended as a number, while Feldname and Tablename are inserted as given, so
        ' they must be valid column and table identifiers.
        SQL = "Select " & Feldname & " from " & Tablename & " where id = " & ID & ";"
        dbCommand = New FbCommand(SQL, FBCON)
        zaehler = 0
        While FB_EXECUTE And zaehler < 500
            Threading.Thread.Sleep(10)
            zaehler += 1
        End While
        FB_EXECUTE = True
        Dim Wert As Date
        Try
            ' The 1900 date is both the NULL default and the error value, so callers cannot tell
            ' the two apart from the result alone.
            Wert = DateNOTDBNull(dbCommand.ExecuteScalar, #1/1/1900#)
        Catch ex As Exception
            Wert = CDate("1.1.1900")
            ' The log text holds the calling procedure and the field, table and resolved ID
            ' actually used in the query, not the ID the caller passed.
            Meldung = ex.Message & vbCrLf & GetCallingProcedure()
            Meldung = Meldung & " Feldname: " & Feldname & " - Tablename: " & Tablename & " - ID: " & ID.ToString
            Try
                Protokoll.WriteEntry("FBGETDATASQLDate: " & Meldung, 999)
            Catch ex1 As Exception
            End Try
            ' The German text searched for is the .NET null-reference exception message. Only that
            ' case is treated as fatal and ends the program after a message box; other errors just
            ' return the default.
            If InStr(Meldung, "Der Objektverweis wurde nicht auf eine Objektinstanz festgelegt") > 0 Then
                Meldung = "Es ist ein Fehler beim Zugriff die eigene Datenbankdatei aufgetreten."
                Meldung += "Das Programm muss beendet werden."
                Meldung += "Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex." & vbCrLf
                MessageBox.Show(Meldung, "Schwerwiegender Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Programm_Abbruch()
            End If
        End Try
        Try
            dbCommand.Dispose()
        Catch ex As Exception
        End Try
        ' Reached after errors as well, because the catch swallows the exception, so later getters
        ' are not left waiting on the flag.
        FB_EXECUTE = False
        Return Wert
    End Function

    ''' <summary>
    ''' Returns column Feldname as an Integer, 0 for NULL or on error. Only BPPARAMETER uses a
    ''' cached ID here; BPPARAMETER2 is resolved by its smallest ID like any other table.
    ''' </summary>
    Public Function FBGetDataSQLInteger(ByVal Feldname As String,
                                        Optional ByVal Tablename As String = "BPPARAMETER",
                                        Optional ByVal ID As Long = 0,
                                        Optional ByVal FBCON As FbConnection = Nothing) As Integer
        Dim Wert As Integer
        Dim zaehler As Integer
        If IsNothing(FBCON) Then
            FBCON = FB_Tabellen
        End If
        Feldname = UCase(Feldname)
        Tablename = UCase(Tablename)
        Dim SQL As String = ""
        Dim dbCommand As FbCommand
        zaehler = 0
        If ID = 0 Then
            If Tablename = "BPPARAMETER" And Not BPParameter_ID = 0 Then
                ID = BPParameter_ID
            Else
                SQL = "SELECT Min(" & Tablename & ".ID) AS Min_ID FROM " & Tablename & ";"
                dbCommand = New FbCommand(SQL, FBCON)
                zaehler = 0
                While FB_EXECUTE And zaehler < 500
                    Threading.Thread.Sleep(10)
                    zaehler += 1
                End While
                FB_EXECUTE = True
                Try
                    ID = IntegerNotDBNull(dbCommand.ExecuteScalar, 0)
                Catch ex As Exception
                    ' If the MIN query fails, ID stays 0, so the following SELECT asks for row 0.
                    ID = 0
                End Try
                Try
                    dbCommand.Dispose()
                Catch ex As Exception
                End Try
                FB_EXECUTE = False
            End If
        End If
        SQL = "Select " & Feldname & " from " & Tablename & " where id = " & ID & ";"
        zaehler = 0
        While FB_EXECUTE And zaehler < 500
            Threading.Thread.Sleep(10)
            zaehler += 1
        End While
        FB_EXECUTE = True
        ' Unlike the Date getter, the command is built after the wait loop and after the flag is
        ' set; building it does not run the query.
        dbCommand = New FbCommand(SQL, FBCON)
        Try
            Wert = IntegerNotDBNull(dbCommand.ExecuteScalar, 0)
        Catch ex As Exception
            Wert = 0
            Meldung = ex.Message & vbCrLf & GetCallingProcedure()
            Meldung = Meldung & " Feldname: " & Feldname & " - Tablename: " & Tablename & " - ID: " & ID.ToString
            Try
                Protokoll.WriteEntry("FBGETDATASQLInteger: " & Meldung, 999)
            Catch ex1 As Exception
            End Try
            If InStr(Meldung, "Der Objektverweis wurde nicht auf eine Objektinstanz festgelegt") > 0 Then
                Meldung = "Es ist ein Fehler beim Zugriff die eigene Datenbankdatei aufgetreten."
                Meldung += "Das Programm muss beendet werden."
                Meldung += "Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex." & vbCrLf
                MessageBox.Show(Meldung, "Schwerwiegender Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Programm_Abbruch()
            End If
            ' Sets the result to 0 again after the fatal-error branch, so every error path that
            ' returns gives 0.
            Wert = 0
        End Try
        Try
            dbCommand.Dispose()
        Catch ex As Exception
        End Try
        FB_EXECUTE = False
        Return Wert
    End Function

    ''' <summary>
    ''' Reads the column through the integer converter and maps it to a Boolean, treating any
    ''' nonzero value as True.
    ''' </summary>
    Public Function FBGetDataSQLBoolean(ByVal Feldname As String, Optional ByVal Tablename As String = "BPPARAMETER", Optional ByVal ID As Long = 0, Optional ByVal FBCon As FbConnection = Nothing) As Boolean
        If IsNothing(FBCon) Then
            FBCon = FB_Tabellen
        End If
        Feldname = UCase(Feldname)
        Tablename = UCase(Tablename)
        Dim SQL As String = ""
        Dim dbCommand As FbCommand
        Dim zaehler As Integer = 0
        Dim Zahl As Integer
        ' ID resolution matches the Integer getter: a cached ID only for BPPARAMETER, otherwise
        ' the smallest ID, with 0 if that query fails.
        If ID = 0 Then
            If Tablename = "BPPARAMETER" And Not BPParameter_ID = 0 Then
                ID = BPParameter_ID
            Else
                SQL = "SELECT Min(" & Tablename & ".ID) AS Min_ID FROM " & Tablename & ";"
                dbCommand = New FbCommand(SQL, FBCon)
                zaehler = 0
                While FB_EXECUTE And zaehler < 500
                    Threading.Thread.Sleep(10)
                    zaehler += 1
                End While
                FB_EXECUTE = True
                Try
                    ID = IntegerNotDBNull(dbCommand.ExecuteScalar, 0)
                Catch ex As Exception
                    ID = 0
                End Try
                Try
                    dbCommand.Dispose()
                Catch ex As Exception
                End Try
                FB_EXECUTE = False
            End If
        End If
        SQL = "Select " & Feldname & " from " & Tablename & " where id = " & ID & ";"
        zaehler = 0
        While FB_EXECUTE And zaehler < 500
            Threading.Thread.Sleep(10)
            zaehler += 1
        End While
        FB_EXECUTE = True
        dbCommand = New FbCommand(SQL, FBCon)
        Try
            Zahl = IntegerNotDBNull(dbCommand.ExecuteScalar, 0)
        Catch ex As Exception
            Zahl = 0
            Meldung = ex.Message & vbCrLf & GetCallingProcedure()
            Meldung = Meldung & " Feldname: " & Feldname & " - Tablename: " & Tablename & " - ID: " & ID.ToString
            Try
                Protokoll.WriteEntry("FBGetDATASQLBoolean: " & Meldung, 999)
            Catch ex1 As Exception
            End Try
            If InStr(Meldung, "Der Objektverweis wurde nicht auf eine Objektinstanz festgelegt") > 0 Then
                Meldung = "Es ist ein Fehler beim Zugriff die eigene Datenbankdatei aufgetreten."
                Meldung += "Das Programm muss beendet werden."
                Meldung += "Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex." & vbCrLf
                MessageBox.Show(Meldung, "Schwerwiegender Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Programm_Abbruch()
            End If
        End Try
        Dim Wert As Boolean
        ' Worked cases: a stored 1 or -1 gives Zahl nonzero and so True; NULL becomes 0 and gives
        ' False, as does any error.
        If Not Zahl = 0 Then Wert = True Else Wert = False
        Try
            dbCommand.Dispose()
        Catch ex As Exception
        End Try
        FB_EXECUTE = False
        Return Wert
    End Function

    ''' <summary>
    ''' Returns column Feldname as a Double, 0 for NULL or on error; ID resolution and flag handling
    ''' follow the Integer getter.
    ''' </summary>
    Public Function FBGetDataSQLDouble(ByVal Feldname As String,
                                       Optional ByVal Tablename As String = "BPPARAMETER",
                                       Optional ByVal ID As Long = 0,
                                       Optional ByVal FBCon As FbConnection = Nothing) As Double
        If IsNothing(FBCon) Then
            FBCon = FB_Tabellen
        End If
        Feldname = UCase(Feldname)
        Tablename = UCase(Tablename)
        Dim SQL As String = ""
        Dim dbCommand As FbCommand
        Dim zaehler As Integer = 0
        Dim Wert As Double
        If ID = 0 Then
            If Tablename = "BPPARAMETER" And Not BPParameter_ID = 0 Then
                ID = BPParameter_ID
            Else
                SQL = "SELECT Min(" & Tablename & ".ID) AS Min_ID FROM " & Tablename & ";"
                dbCommand = New FbCommand(SQL, FBCon)
                zaehler = 0
                While FB_EXECUTE And zaehler < 500
                    Threading.Thread.Sleep(10)
                    zaehler += 1
                End While
                FB_EXECUTE = True
                Try
                    ID = IntegerNotDBNull(dbCommand.ExecuteScalar, 0)
                Catch ex As Exception
                    ID = 0
                End Try
                Try
                    dbCommand.Dispose()
                Catch ex As Exception
                End Try
                FB_EXECUTE = False
            End If
        End If
        SQL = "Select " & Feldname & " from " & Tablename & " where id = " & ID & ";"
        zaehler = 0
        While FB_EXECUTE And zaehler < 500
            Threading.Thread.Sleep(10)
            zaehler += 1
        End While
        FB_EXECUTE = True
        dbCommand = New FbCommand(SQL, FBCon)
        Try
            ' The default 0 passed to the converter is the NULL result, so a stored 0 and a NULL
            ' both return 0.
            Wert = DoubleNOTDBNull(dbCommand.ExecuteScalar, 0)
        Catch ex As Exception
            Wert = 0
            Meldung = ex.Message & vbCrLf & GetCallingProcedure()
            Meldung = Meldung & " Feldname: " & Feldname & " - Tablename: " & Tablename & " - ID: " & ID.ToString
            Try
                Protokoll.WriteEntry("FBGetDATASQLDouble: " & Meldung, 999)
            Catch ex1 As Exception
            End Try
            If InStr(Meldung, "Der Objektverweis wurde nicht auf eine Objektinstanz festgelegt") > 0 Then
                Meldung = "Es ist ein Fehler beim Zugriff die eigene Datenbankdatei aufgetreten."
                Meldung += "Das Programm muss beendet werden."
                Meldung += "Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex." & vbCrLf
                MessageBox.Show(Meldung, "Schwerwiegender Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Programm_Abbruch()
            End If
        End Try
        ' The result is set through the function name rather than Return, so the dispose and flag
        ' reset below still run before the function exits.
        FBGetDataSQLDouble = Wert
        Try
            dbCommand.Dispose()
        Catch ex As Exception
        End Try
        FB_EXECUTE = False
    End Function

    ''' <summary>
    ''' Returns column Feldname as text, an empty string for NULL or on error. Errors here are only
    ''' kept in Meldung and not written to Protokoll.
    ''' </summary>
    Public Function FBGetDataSQLString(ByVal Feldname As String,
                                       Optional ByVal Tablename As String = "BPPARAMETER",
                                       Optional ByVal ID As Long = 0,
                                       Optional ByVal fbcon As FbConnection = Nothing) As String
        If IsNothing(fbcon) Then
            fbcon = FB_Tabellen
        End If
        Feldname = UCase(Feldname)
        Tablename = UCase(Tablename)
        Dim SQL As String = ""
        Dim dbCommand As FbCommand
        Dim wert As String
        Dim zaehler As Integer = 0
        If ID = 0 Then
            If Tablename = "BPPARAMETER" And Not BPParameter_ID = 0 Then
                ID = BPParameter_ID
            Else
                SQL = "SELECT Min(" & Tablename & ".ID) AS Min_ID FROM " & Tablename & ";"
                dbCommand = New FbCommand(SQL, fbcon)
                zaehler = 0
                While FB_EXECUTE And zaehler < 500
                    Threading.Thread.Sleep(10)
                    zaehler += 1
                End While
                FB_EXECUTE = True
                Try
                    ' A failed MIN query is swallowed, leaving ID at 0 for the SELECT below.
                    ID = IntegerNotDBNull(dbCommand.ExecuteScalar, 0)
                Catch ex As Exception
                End Try
                Try
                    dbCommand.Dispose()
                Catch ex As Exception
                End Try
                FB_EXECUTE = False
            End If
        End If
        SQL = "Select " & Feldname & " from " & Tablename & " where id = " & ID & ";"
        zaehler = 0
        While FB_EXECUTE And zaehler < 500
            Threading.Thread.Sleep(10)
            zaehler += 1
        End While
        FB_EXECUTE = True
        dbCommand = New FbCommand(SQL, fbcon)
        Try
            wert = StringNOTDBNull(dbCommand.ExecuteScalar, "")
        Catch ex As Exception
            ' Meldung carries the method name itself because, unlike the other getters, no
            ' Protokoll entry adds it.
            Meldung = "FbGetDataSQLString: " & ex.Message & vbCrLf & GetCallingProcedure()
            Meldung = Meldung & " Feldname: " & Feldname & " - Tablename: " & Tablename & " - ID: " & ID.ToString
            If InStr(Meldung, "Der Objektverweis wurde nicht auf eine Objektinstanz festgelegt") > 0 Then
                Meldung = "Es ist ein Fehler beim Zugriff die eigene Datenbankdatei aufgetreten."
                Meldung += "Das Programm muss beendet werden."
                Meldung += "Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex." & vbCrLf
                MessageBox.Show(Meldung, "Schwerwiegender Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Programm_Abbruch()
            End If
            wert = ""
        End Try
        Try
            dbCommand.Dispose()
        Catch ex As Exception
        End Try
        FB_EXECUTE = False
        Return wert
    End Function

    ''' <summary>
    ''' Keeps, for each value of tablefield, only the row with the highest RDB$DB_KEY, Firebird's
    ''' internal row locator. Three rows holding 'A' shrink to the one with the largest key. NULL
    ''' values never compare equal, so rows with NULL are never deleted.
    ''' </summary>
    Public Function FBDeleteDuplicateRow(ByVal tablename As String, tablefield As String) As Boolean
        Dim SQL As String
        SQL =
"DELETE FROM " + tablename + " t1 WHERE EXISTS (SELECT 1 FROM " + tablename + " t2 WHERE t1." + tablefield + " = t2." + tablefield + " AND t1.RDB$DB_KEY < t2.RDB$DB_KEY);"
        ' Returns whatever FBExecuteSQLNonQuery reports for the statement, with Nothing as its
        ' second argument.
        Return FBExecuteSQLNonQuery(SQL, Nothing)
    End Function

    ''' <summary>
    ''' Sets tablefield to an empty string in every row whose value occurs more than once, the first
    ''' occurrence included: two rows holding 'X' both become ''. Rows holding NULL are not matched
    ''' by IN and stay unchanged.
    ''' </summary>
    Public Function FBRemoveDuplicateValue_FirstValue_is_ok(ByVal tablename As String, tablefield As String) As Boolean
        Dim SQL As String
        SQL =
       "UPDATE " + tablename + " SET " + tablefield + "='' WHERE (" + tablefield + ") IN (SELECT " + tablefield + " from " + tablename + " GROUP BY " + tablefield + " HAVING count(*) > 1);"
        ' The result of FBExecuteSQLNonQuery is passed through unchanged as True or False.
        If FBExecuteSQLNonQuery(SQL, Nothing) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Reconnects using the connection string built from FBcsb and, for the parameter table,
    ''' refills its dataset. Returns False only when the connection attempt fails.
    ''' </summary>
    Public Function FBDataset_Neu_initialisieren(Optional ByVal tablename As String = "BPPARAMETER") As Boolean
        If Not FBConnectToDatabase(FBcsb.ToString) Then
            Meldung = "Fehler beim Versuch die Datenbank zu initialisieren." & vbCrLf & "Datenrücksicherung wäre möglich." & vbCrLf
            ' DataSource and Port are each read in their own Try, so a failure on one still leaves
            ' the rest of the message; Database is read without a guard.
            Try
                Meldung = Meldung & FBcsb.DataSource & vbCrLf
            Catch ex As Exception
            End Try
            Try
                Meldung = Meldung & FBcsb.Port & vbCrLf
            Catch ex As Exception
            End Try
            Meldung = Meldung & FBcsb.Database & vbCrLf
            Try
                ' A failing log write is ignored so that the message box below is still shown.
                Protokoll.WriteEntry("FBDataset_Neu_initialisieren: " & Meldung, 999)
            Catch ex As Exception
            End Try
            MsgBox(Meldung, MsgBoxStyle.Information, "FEHLER!")
            Return False
        End If
        ' The name is compared as given, without the upper-casing the getters use, so only the
        ' exact spelling BPPARAMETER triggers the reload. Any other name returns True without
        ' refilling anything.
        If tablename = "BPPARAMETER" Then
            FBFillDataset("BPParameter", FBDataAdapter_BPParameter, "", "", "", Nothing, Nothing)
        End If
        Return True
    End Function

End Module
