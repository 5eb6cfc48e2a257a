' Builds and inspects the structure of a Firebird database: tables, columns, indexes, sequences
' and insert triggers. It also reads single integer values and draws key numbers from a sequence.
' When no connection is passed, every method falls back to the module connection FB_Tabellen.
' Methods that run their own FbCommand share the module flag FB_EXECUTE as a busy marker: they
' wait while it is set, set it, run the command and clear it again. Creation goes table, then
' sequence, then trigger. Existence checks against the system tables come first, so repeated calls
' do not fail on objects that already exist.
Imports System
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms
Imports FirebirdSql
Imports FirebirdSql.Data.FirebirdClient


Partial Module mdlFBDatenbank
    '1 Aufbau und Abfragen der Tabellen in der Datenbank
    'FBCreateTable
    'FBCreateTableField
    'FBCreateGenerator
    'FBCreateTrigger
    'FBCheckIfTableExists
    'FBExistsTable / FBExistsIndex
    'FBGetAutoInc
    'FBGetIntegerValue


#Region "Datenbankstruktur erstellen"
    'Prüfen Funktionsfähigkeit
    '
    Public Function FBGetIntegerVALUE(Abfrage As String, Optional FB_Connection As FbConnection = Nothing) As Integer
        'Rückgabewert
        Dim idx As Integer = 0
        'Liefert einen Ganzzahlwert aus einer Datenbank zurück
        'mit einer beliebigen SQL-Anweisung
        Dim cmd As FbCommand
        ' Stays 0 when the query fails, so a caller cannot tell an error from a real result of 0.
        Dim ergebnis As Integer = 0

        ' Verbindung aufbauen
        ' prüfen ob eine Datenbankverbindung besteht
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        ' Command und Reader
        cmd = New FbCommand(Abfrage, FB_Connection)
        ' Polls the shared busy flag every 10 ms, at most 500 times (about 5 seconds). After that
        ' it goes ahead anyway and takes the flag itself.
        idx = 0
        While FB_EXECUTE And idx < 500
            System.Threading.Thread.Sleep(10)
            idx = idx + 1
        End While
        ' Marks the connection busy for other callers running the same wait loop. Every path below
        ' reaches the reset at the end, because exceptions are caught.
        FB_EXECUTE = True
        Try
            ergebnis = IntegerNotDBNull(cmd.ExecuteScalar(), 0)
        Catch ex As System.Exception
            ergebnis = 0
            ' Meldung is a module-level text that keeps the last error message. The log entry uses
            ' event id 999.
            Meldung = ex.Message & vbNewLine & GetCallingProcedure()
            Try
                Protokoll.WriteEntry("FBGetLongValue: " & Meldung, 999)
            Catch ex_2 As System.Exception
            End Try
        End Try

        ' Errors while disposing are swallowed so that the busy flag is always released.
        Try
            cmd.Dispose()
        Catch ex As System.Exception
        End Try
        FB_EXECUTE = False
        Return ergebnis
    End Function
    '========================================================================================================

    Public Function FBGetAutoInc(ByVal Tabellenname As String, ByVal Tabellenfeld As String _
    , ByVal Generatorname As String, Optional ByVal FBCON As FbConnection = Nothing) As Long

        If IsNothing(FBCON) Then FBCON = FB_Tabellen
        Dim tbonr As Long
        Dim zaehler As Integer

        ' Reads the highest stored value before the sequence is advanced. Names are upper-cased
        ' because Firebird stores unquoted identifiers in upper case.
        Dim maxnr As Long = FBGetMaxNummer(UCase(Tabellenname), UCase(Tabellenfeld), FBCON)
        zaehler = 0
        ' RDB$DATABASE always has exactly one row, so gen_id runs once: it advances the sequence
        ' by 1 and returns the new value.
        Dim sqlTCMD As String = "SELECT gen_id(" & Generatorname & ", 1) AS id FROM Rdb$database"

        Dim Cmd As New FbCommand(sqlTCMD, FBCON)
        zaehler = 0
        While FB_EXECUTE And zaehler < 500
            System.Threading.Thread.Sleep(10)
            zaehler = zaehler + 1
        End While
        FB_EXECUTE = True
        Try
            ' A failed gen_id gives -1, which also keeps the correction step below from running.
            tbonr = LongNotDBnull(Cmd.ExecuteScalar(), 0)
        Catch ex As Exception
            tbonr = -1
        End Try
        Try
            Cmd.Dispose()
        Catch ex As Exception
        End Try

        ' The flag is released between the two statements and taken again before SET GENERATOR.
        FB_EXECUTE = False
        ' gen_id has already advanced the generator. If stored numbers are as high or higher, for
        ' example from rows inserted with explicit values, the generator is pushed past the table
        ' maximum. With maxnr 120 and a generator at 118 or 120, this sets the generator to 122 and
        ' returns 122. A -1 from a failed gen_id skips this step.
        If tbonr <= maxnr And tbonr >= 0 Then
            ' The sequence is set to maxnr + 2, and that same number is returned as the new key.
            ' The next call's gen_id then yields maxnr + 3, which is above the table maximum, so
            ' no further reset happens.
            sqlTCMD = "SET GENERATOR " & Generatorname & " TO " & CStr(maxnr + 2) & ";"

            Cmd = New FbCommand(sqlTCMD, FBCON)
            zaehler = 0
            While FB_EXECUTE And zaehler < 500
                System.Threading.Thread.Sleep(10)
                zaehler = zaehler + 1
            End While
            FB_EXECUTE = True
            Try
                Cmd.ExecuteNonQuery()
                ' Assigned only when SET GENERATOR succeeded. On failure the caller gets the
                ' gen_id value, which is not above the stored maximum.
                tbonr = maxnr + 2
            Catch ex As Exception
                Meldung = ex.Message & vbNewLine & GetCallingProcedure()
                Try
                    Protokoll.WriteEntry("FBGETAUTOINC: " & Meldung, 999)
                Catch ex_2 As Exception
                End Try
            End Try
        End If
        ' Cmd is the SET GENERATOR command if the correction ran. Otherwise it is still the first
        ' command, which is disposed here a second time inside the Try.
        Try
            Cmd.Dispose()
        Catch ex As Exception
        End Try

        FB_EXECUTE = False
        Return tbonr


    End Function
    '========================================================================================================
    Public Function FBFeldgroesse(ByVal Tabellenname As String _
                                     , ByVal Tabellenfeld As String, Optional ByVal FBCON As FbConnection = Nothing) As Integer
        ' liefert die Länge des gesuchten Textfeldes
        Dim cmd As FbCommand = Nothing
        Dim zaehler As Integer = 0
        Dim fr As FbDataReader = Nothing
        Dim sqlstr As String = ""
        Dim laenge As Integer = 0
        ' Verbindung aufbauen
        ' prüfen ob eine Datenbankverbindung besteht
        If IsNothing(FBCON) Then
            Tabellenname = UCase(Tabellenname)
            Tabellenfeld = UCase(Tabellenfeld)

            FBCON = FB_Tabellen
            ' Only the result schema is read later; no row of the column is fetched.
            sqlstr = "Select " & Tabellenfeld & " from " & Tabellenname

        Else
            sqlstr = "SELECT """ & Tabellenfeld & """ FROM """ & Tabellenname & """"

        End If

        ' If the command cannot be built, control jumps to the cleanup label with length 0. The
        ' reader is still Nothing there, and its Close fails silently.
        Try
            cmd = New FbCommand(sqlstr, FBCON)

        Catch ex As System.Exception
            Meldung = "Ein Fehler ist aufgetreten beim Versuch die Feldlänge zu bestimmen: " & ex.Message & vbNewLine
            Meldung = Meldung & "Tabellenname: " & Tabellenname & " - Feldname: " & Tabellenfeld
            Try
                Protokoll.WriteErrorEntry(Meldung)
            Catch ex_2 As System.Exception
            End Try
            laenge = 0
            GoTo Aufraeumen
        End Try
        zaehler = 0
        While FB_EXECUTE And zaehler < 500
            System.Threading.Thread.Sleep(10)
            zaehler = zaehler + 1
        End While
        FB_EXECUTE = True
        Try
            fr = cmd.ExecuteReader()
        Catch ex As System.Exception
            Meldung = "Ein Fehler ist aufgetreten beim Versuch die Feldlänge zu bestimmen: " & ex.Message & vbNewLine
            Meldung = Meldung & "Tabellenname: " & Tabellenname & " - Feldname: " & Tabellenfeld
            Try
                Protokoll.WriteErrorEntry(Meldung)
            Catch ex_2 As System.Exception
            End Try
            laenge = 0
            GoTo Aufraeumen
        End Try

        Try
            ' The schema table has one row per result column, with the column name in its first
            ' item.
            Dim dataTable As DataTable = fr.GetSchemaTable()
            For Each row As DataRow In dataTable.Rows
                ' Compared without regard to case, so either naming path from above finds the
                ' column.
                If LCase(CStr(row.Item(0))) = Tabellenfeld.ToLower() Then
                    ' Non-text columns give 0. For example, a VARCHAR(40) column yields 40 and an
                    ' INTEGER column yields 0.
                    If row("DataType").ToString <> "System.String" Then Exit For
                    laenge = CInt(row("ColumnSize"))
                    Exit For
                End If
            Next row

        Catch ex As System.Exception

        End Try

' Reached from both error jumps and from the normal path. From the first jump the flag was never
' set, but it is cleared here all the same.
Aufraeumen:
        Try
            fr.Close()
        Catch ex As System.Exception
        End Try
        FB_EXECUTE = False

        Try
            cmd.Dispose()
        Catch ex As System.Exception
        End Try

        Return laenge
    End Function
    Public Function FBFeldgroesse_Aendern(Tabellenname As String, Tabellenfeld As String, Neue_Groesse As Integer) As Boolean
        ' Changes the column to VARCHAR with the new size. Nothing is passed as the connection, so
        ' the choice of connection is left to FBExecuteSQLNonQuery, whose Boolean is returned.
        Dim sqlstring As String = ("ALTER TABLE " & Tabellenname & "  ALTER COLUMN " &
                                   Tabellenfeld & " TYPE VARCHAR(" & Neue_Groesse & ");")
        Return FBExecuteSQLNonQuery(sqlstring, Nothing)

    End Function
    Public Function FBInitField(ByVal Tabellenname As String, ByVal Tabellenfeld As String,
                                ByVal Feldtyp As FBFeldtypen, ByVal wert As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        ' Diese Funktion trägt nur dann Feldinhalt ein wenn das Feld leer ist (IST NULL)
        ' sie kann verwendet werden um lediglich Voreinstellungen zu bestimmen ohne vorhandene 
        ' informationen zu überschreiben.
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        Dim SQL_STRING As String
        Dim returnwert As Boolean = True
        ' An empty table gets one new row holding only this field. Otherwise only rows where the
        ' field is NULL are filled, so existing values are never overwritten.
        If FBGetRecordcount(Tabellenname, "", FB_Connection) = 0 Then
            SQL_STRING = "INSERT into " & Tabellenname & "(" & Tabellenfeld & " ) "
            ' Text, memo, date and time values are quoted, with single quotes doubled, so O'Brien
            ' becomes 'O''Brien'. Every other type is inserted as raw text and must already be a
            ' valid SQL literal, such as 0 or 1.5.
            If Feldtyp = FBFeldtypen.MEMO Or Feldtyp = FBFeldtypen.TEXT _
                   Or Feldtyp = FBFeldtypen.DATE Or Feldtyp = FBFeldtypen.TIME _
                   Or Feldtyp = FBFeldtypen.TIMESTAMP Then
                SQL_STRING = SQL_STRING & " values ('" & Replace(wert, "'", "''") & "');"
            Else
                SQL_STRING = SQL_STRING & " values (" & wert & ");"
            End If
        Else
            If Feldtyp = FBFeldtypen.MEMO Or Feldtyp = FBFeldtypen.TEXT _
                   Or Feldtyp = FBFeldtypen.DATE Or Feldtyp = FBFeldtypen.TIME _
                   Or Feldtyp = FBFeldtypen.TIMESTAMP Then
                SQL_STRING = "UPDATE " & Tabellenname & " SET " & Tabellenfeld & " = '" & Replace(wert, "'", "''") & "' where " _
                 & Tabellenfeld & " IS NULL;"

            Else

                SQL_STRING = "UPDATE " & Tabellenname & " SET " & Tabellenfeld & " = " & wert & " where " _
                 & Tabellenfeld & " IS NULL;"
            End If
        End If
        ' The outcome of the statement is not checked; the function returns True in every case.
        FBExecuteSQLNonQuery(SQL_STRING, FB_Connection)
        Return returnwert

    End Function
    Public Function FBCreateTableField(ByVal Tabellenname As String, ByVal Tabellenfeld As String, ByVal Feldtyp As FBFeldtypen, ByVal Null_erlaubt As Boolean, ByVal Feldgroesse As Integer, ByVal Unique As Boolean, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        Dim SQL_STRING As String = ""
        Dim feldvorhanden As String = ""
        ' RDB$RELATION_FIELDS holds one row per column. If the column already exists, True is
        ' returned at once and its type, size and nullability are left unchanged.
        SQL_STRING = " SELECT first 1 (RDB$FIELD_NAME) FROM RDB$RELATION_FIELDS "
        SQL_STRING = SQL_STRING & " WHERE RDB$FIELD_NAME = '" & UCase(Tabellenfeld) & "'"
        SQL_STRING = SQL_STRING & " and RDB$Relation_Name = '" & UCase(Tabellenname) & "';"
        feldvorhanden = FBGetOneStringValue(SQL_STRING, "", FB_Connection)
        If feldvorhanden <> "" Then Return True
        ' Table and column names are quoted in upper case, matching how unquoted names are stored,
        ' so later unquoted access still finds them.
        SQL_STRING = "ALTER TABLE """ & UCase(Tabellenname) & """ ADD """ & UCase(Tabellenfeld) & """ "
        Select Case Feldtyp
            Case FBFeldtypen.TEXT
                ' The size argument is used only for TEXT; every other type ignores it.
                SQL_STRING = SQL_STRING & "VARCHAR(" & CStr(Feldgroesse) & ")"
            Case FBFeldtypen.BIGINT
                SQL_STRING = SQL_STRING & "BIGINT"
            Case FBFeldtypen.SMALLINT
                SQL_STRING = SQL_STRING & "SMALLINT"
            Case FBFeldtypen.BOOLEAN
                ' BOOLEAN is stored as SMALLINT, so callers write and read numbers for it.
                SQL_STRING = SQL_STRING & "SMALLINT"
            Case FBFeldtypen.INTEGER
                SQL_STRING = SQL_STRING & "INTEGER"
            Case FBFeldtypen.FLOAT
                SQL_STRING = SQL_STRING & "FLOAT"
            Case FBFeldtypen.DOUBLE
                SQL_STRING = SQL_STRING & "DOUBLE PRECISION"
            Case FBFeldtypen.DECIMAL
                SQL_STRING = SQL_STRING & "DECIMAL"
            Case FBFeldtypen.TIME
                SQL_STRING = SQL_STRING & "TIME"
            Case FBFeldtypen.DATE
                SQL_STRING = SQL_STRING & "DATE"
            Case FBFeldtypen.TIMESTAMP
                SQL_STRING = SQL_STRING & "TIMESTAMP"

            Case FBFeldtypen.BYTE
                ' Firebird has no BYTE type; SMALLINT holds 0 to 255.
                SQL_STRING = SQL_STRING & "SMALLINT"
            Case FBFeldtypen.MEMO
                ' MEMO becomes a text BLOB and, through the check below, never gets NOT NULL.
                SQL_STRING = SQL_STRING & "BLOB SUB_TYPE TEXT SEGMENT SIZE 20;"
        End Select

        SQL_STRING = SQL_STRING & " "
        If Null_erlaubt = True Then
        Else
            If Feldtyp <> FBFeldtypen.MEMO Then SQL_STRING = SQL_STRING & "NOT NULL"
        End If
        If Unique Then SQL_STRING = SQL_STRING & " UNIQUE"


        FBCreateTableField = False
        ' The result is True only when the ALTER TABLE statement reports success.
        If FBExecuteSQLNonQuery(SQL_STRING, FB_Connection) Then
            FBCreateTableField = True
        End If
    End Function
    Public Function FBCreateTableFieldIndex(ByVal Tabellenname As String, ByVal Tabellenfeld As String, ByVal Indexbezeichnung As String, ByVal unique As Boolean, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        Dim Indexvorhanden As String = ""
        Dim SQL_STRING As String
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        ' Spaces are removed so that a column list such as "A, B" becomes "A,B" inside the index
        ' definition.
        Tabellenfeld = Replacestr(Tabellenfeld, " ", "")
        Indexbezeichnung = UCase(Indexbezeichnung)
        SQL_STRING = " SELECT first 1 (RDB$INDEX_NAME) FROM RDB$INDICES "
        SQL_STRING = SQL_STRING & " WHERE RDB$INDEX_NAME = '" & Indexbezeichnung & "'"
        ' The relation name is compared upper-cased on both sides, while the index name is
        ' compared in the upper case set just above.
        SQL_STRING = SQL_STRING & " and upper(RDB$Relation_Name) = '" & UCase(Tabellenname) & "';"
        Indexvorhanden = FBGetOneStringValue(SQL_STRING, "", FB_Connection)
        ' Returns False when an index with that name already exists on the table. Otherwise it
        ' returns True even if CREATE INDEX fails, because that result is ignored.
        If Indexvorhanden <> "" Then Return False
        If unique Then
            SQL_STRING = "CREATE UNIQUE INDEX " & Indexbezeichnung & " ON " & UCase(Tabellenname) & " (" & UCase(Tabellenfeld) & ");"
        Else
            SQL_STRING = "CREATE INDEX " & Indexbezeichnung & " ON " & UCase(Tabellenname) & " (" & UCase(Tabellenfeld) & ");"
        End If

        FBExecuteSQLNonQuery(SQL_STRING, FB_Connection)
        Return True
    End Function
    Public Function FBCheckIfTableExists(ByVal Tabellenname As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        ' Unlike FBExistsTable, this check reads all user table names and compares them in the
        ' client. Views and system relations never match here.
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        ' User relations have a NULL or 0 system flag; views (with view BLR) are left out.
        Dim sqlstring As String _
          = "select rdb$relation_name from rdb$relations where (rdb$system_flag is null or rdb$system_flag = 0) and rdb$view_blr is null "
        Dim zaehler As Integer = 0
        Dim sqlcommand As New FbCommand(sqlstring, FB_Connection)
        Dim ergebnis As Boolean = False
        zaehler = 0
        While FB_EXECUTE And zaehler < 500
            System.Threading.Thread.Sleep(10)
            zaehler = zaehler + 1
        End While
        FB_EXECUTE = True
        Dim FBreader As FbDataReader = Nothing
        Try
            FBreader = sqlcommand.ExecuteReader()
        Catch ex As System.Exception
        End Try
        If IsNothing(FBreader) Then
        Else
            Try
                While FBreader.Read()
                    ' RDB$RELATION_NAME is a fixed-length CHAR padded with blanks, so it is
                    ' trimmed before the comparison with the upper-cased name.
                    If Trim(CStr(FBreader("RDB$RELATION_NAME"))) = UCase(Tabellenname) Then
                        ergebnis = True
                        Exit While
                    End If
                End While
            Catch ex As System.Exception

            End Try
        End If
        ' If the query failed, FBreader is Nothing and the result stays False. The failing Close
        ' is swallowed.
        Try
            FBreader.Close()
        Catch ex As System.Exception
        End Try

        sqlcommand.Dispose()
        FB_EXECUTE = False
        Return ergebnis
    End Function
    Public Function FBExistsTable(ByVal Tabellenname As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        Dim SQL_STRING As String = ""
        Dim feldvorhanden As String = ""
        ' Matches any relation, including views and system tables. Firebird ignores trailing
        ' blanks when comparing CHAR values, so the padded stored name still equals the
        ' upper-cased argument.
        SQL_STRING = "SELECT RDB$RELATION_NAME FROM RDB$RELATIONS "
        SQL_STRING = SQL_STRING & " WHERE RDB$RELATION_NAME = '" & UCase(Tabellenname) & "' ;"
        feldvorhanden = FBGetOneStringValue(SQL_STRING, "", FB_Connection)
        If feldvorhanden = "" Then
            FBExistsTable = False
        Else
            FBExistsTable = True

        End If
    End Function
    Public Function FBExistsIndex(ByVal Tabellenname As String, ByVal Indexname As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        Dim Indexvorhanden As String = ""
        Dim SQL_STRING As String = ""
        FBExistsIndex = False
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        SQL_STRING = " SELECT first 1 (RDB$INDEX_NAME) FROM RDB$INDICES "
        ' Index and table names are used as given, not upper-cased, so callers must pass them in
        ' their stored case. No match leaves the False set above.
        SQL_STRING = SQL_STRING & " WHERE RDB$INDEX_NAME = '" & Indexname & "'"
        SQL_STRING = SQL_STRING & " and RDB$Relation_Name = '" & Tabellenname & "';"
        Indexvorhanden = FBGetOneStringValue(SQL_STRING, "", FB_Connection)
        If Indexvorhanden <> "" Then Return True
    End Function
    Public Function FBDeleteIndex(Tabellenname As String, indexname As String, Optional FB_Connection As FbConnection = Nothing) As Boolean

    End Function
    Public Function FBExistsTRIGGER(ByVal Tabellenname As String, ByVal Triggername As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        Dim Idvorhanden As String = ""
        Dim SQL_STRING As String = ""
        FBExistsTRIGGER = False
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        SQL_STRING = " SELECT first 1 (RDB$TRIGGER_NAME) FROM RDB$TRIGGERS "
        ' Names are used as given, as in FBExistsIndex, so a trigger created by FBCreateTrigger
        ' must be asked for as TG plus the upper-cased parts.
        SQL_STRING = SQL_STRING & " WHERE RDB$TRIGGER_NAME = '" & Triggername & "'"
        SQL_STRING = SQL_STRING & " and RDB$Relation_Name = '" & Tabellenname & "';"
        Idvorhanden = FBGetOneStringValue(SQL_STRING, "", FB_Connection)
        If Idvorhanden <> "" Then Return True
    End Function
    Public Function FBCreateTable(ByVal Tabellenname As String,
   ByVal Kurzname As String,
 ByVal autoincfieldname As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        Dim retwert As Boolean
        Dim SQL_STRING As String = ""
        Dim feldvorhanden As String = ""
        SQL_STRING = "SELECT RDB$RELATION_NAME FROM RDB$RELATIONS "
        SQL_STRING = SQL_STRING & " WHERE RDB$RELATION_NAME = '" & UCase(Tabellenname) & "' ;"
        feldvorhanden = FBGetOneStringValue(SQL_STRING, "", FB_Connection)
        ' An existing table returns False, and no sequence or trigger is created for it.
        If feldvorhanden <> "" Then Return False
        ' The new table has only its BIGINT primary-key column; further columns come from
        ' FBCreateTableField. For example, table "kunden" with short name "kd" and field "id"
        ' gives table KUNDEN, sequence GKD_ID and trigger TGKD_ID.
        SQL_STRING = "CREATE TABLE """ & UCase(Tabellenname) & """"
        SQL_STRING = SQL_STRING & " ( " & UCase(autoincfieldname) & " BIGINT NOT NULL PRIMARY KEY );"


        retwert = FBExecuteSQLNonQuery(SQL_STRING, FB_Connection)
        If retwert = True Then
            Dim tmpwert As Boolean = False
            ' The trigger is only created when this call newly created the sequence.
            tmpwert = FBCreateGenerator(UCase(Tabellenname), autoincfieldname, Kurzname, FB_Connection)

            ' wenn ein Generator angelegt wurde dn kann dieser in einen TRIGGER eingebaut werden
            If tmpwert = True Then
                FBCreateTrigger(UCase(Tabellenname), autoincfieldname, Kurzname, FB_Connection)
            End If
        End If
        Return retwert
    End Function
    Public Function FBCreateGenerator(ByVal Tabellenname As String, ByVal Feldname As String,
   ByVal Kurzname As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        Dim SQL_STRING As String = ""
        Dim feldvorhanden As String = ""

        FBCreateGenerator = False
        SQL_STRING = "SELECT RDB$GENERATOR_NAME FROM RDB$GENERATORS "
        ' The sequence name is G, then the short name, an underscore and the field name, all
        ' upper-cased. FBCreateTrigger and FBGetAutoInc callers must build the same name.
        SQL_STRING = SQL_STRING & " WHERE RDB$GENERATOR_NAME = 'G" & UCase(Kurzname) & "_" & UCase(Feldname) & " ' ;"
        feldvorhanden = FBGetOneStringValue(SQL_STRING, "", FB_Connection)

        If feldvorhanden = "" Then
            ' The results of both statements are ignored, so True is returned whenever the
            ' sequence was not found beforehand.
            SQL_STRING = "CREATE SEQUENCE G" & UCase(Kurzname) & "_" & UCase(Feldname) & ";"
            FBExecuteSQLNonQuery(SQL_STRING, FB_Connection)
            SQL_STRING = "ALTER SEQUENCE G" & UCase(Kurzname) & "_" & UCase(Feldname) & " RESTART WITH 1;"
            FBExecuteSQLNonQuery(SQL_STRING, FB_Connection)
            FBCreateGenerator = True
        End If
    End Function

    Public Function FBCreateTrigger(ByVal Tabellenname As String, ByVal Feldname As String,
   ByVal Kurzname As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        Dim SQL_STRING As String = ""
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        ' Existence is not checked here; FBExistsTRIGGER is the separate test. The return value is
        ' True whatever the statement did.
        SQL_STRING = "CREATE TRIGGER TG" & UCase(Kurzname) & "_" & UCase(Feldname) & " FOR " &
                      """" & UCase(Tabellenname) & """"
        SQL_STRING = SQL_STRING & " ACTIVE BEFORE INSERT POSITION 0 "
        SQL_STRING = SQL_STRING & " AS BEGIN " & vbNewLine
        ' A key is drawn from the sequence only when the insert leaves the field NULL. Explicitly
        ' supplied keys are kept, which is why FBGetAutoInc moves the sequence past the table
        ' maximum.
        SQL_STRING = SQL_STRING & " IF (NEW." & UCase(Feldname) & " IS NULL) THEN "
        SQL_STRING = SQL_STRING & " NEW." & UCase(Feldname) & " = GEN_ID"
        SQL_STRING = SQL_STRING & "(G" & UCase(Kurzname) & "_" & UCase(Feldname) & ",1);" & vbNewLine
        SQL_STRING = SQL_STRING & "  END;"
        FBExecuteSQLNonQuery(SQL_STRING, FB_Connection)
        Return True
    End Function

#End Region


End Module
