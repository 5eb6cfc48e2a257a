' Stores and reads typed program parameters as rows keyed by PARANAME in a Firebird table
' (APPPARAMETER by default), with one value column per type, and fills form controls from them.
' FBGetProgrammParameter selects the column for the requested type, creates a missing row with a
' default value, and converts the result to that type. FBSetProgrammParameter writes a value with
' a single parameterized upsert, and FBHashGetProgrammParameter caches read values by name in
' FBHashProgrammParameter. When no connection is passed, all of them use the module connection
' FB_Tabellen, and the read path waits on the shared FB_EXECUTE flag before each command step.
' PASSWORD values are encrypted with FBPROTECTIONKEY on write and decrypted on read;
' FB_Formularfelder_Laden derives parameter names from control names and loads each control
' through the read path.
Partial Module mdlFBDatenbank


    ''' <summary>
    ''' Returns the stored value converted to Datentyp, a typed default for a missing row or a
    ''' Nothing name, or Nothing when no open connection is available. Names are upper-cased before
    ''' the lookup, matching how FBSetProgrammParameter stores them.
    ''' </summary>
    Public Function FBGetProgrammParameter(ByVal Parametername As String, ByVal Datentyp As FBProgramParameterType, Optional ByVal Tablename As String = "APPPARAMETER", Optional fbcon As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As Object
        'dreht sich um eine Variable aus der Tabelle:
        'Paramname als String Parametername übergeben
        'Paramwert kommt zurück.
        '
        '        PRIMARY KEY (Paraname)
        Dim FBQuery1 As String = ""
        Dim _Antwort As Object = Nothing
        Dim rst As New FirebirdSql.Data.FirebirdClient.FbCommand
        Dim wartezaehler As Integer = 0
        Dim SQL As String = ""
        ' A caller-supplied connection takes precedence; otherwise the module-wide FB_Tabellen is
        ' used.
        If IsNothing(fbcon) Then
            fbcon = FB_Tabellen
        End If

        If IsNothing(fbcon) Then
            Meldung = "FBGetProgrammParameter (1): Ein Kritischer Fehler ist aufgetreten - die Verbindung zur Firebird Datenbanktabelle wurde getrennt."
            Try
                Protokoll.WriteErrorEntry(Meldung)
            Catch ex As Exception

            End Try
            Return Nothing
        End If
        ' Both connection checks return Nothing rather than a typed default, so callers converting
        ' the result get no value of the requested type from these paths.
        If fbcon.State <> ConnectionState.Open Then
            Meldung = "FBGetProgrammParameter (2): Ein Kritischer Fehler ist aufgetreten - die Verbindung zur Firebird Datenbanktabelle ist nicht geöffnet."
            Try
                Protokoll.WriteErrorEntry(Meldung)
            Catch ex As Exception

            End Try


            Return Nothing
        End If

        If IsNothing(Parametername) Then
            Meldung = "FBGetProgrammParameter wurde ohne einen gültigen Parameter aufgerufen!"
            Try
                Protokoll.WriteErrorEntry(Meldung)
            Catch ex As Exception

            End Try
            ' A Nothing name yields a default without touching the database. For DATE that default
            ' is the string "01.01.1900", whereas the other paths return a Date value. Types not
            ' listed leave the result Nothing.
            Select Case Datentyp
                Case FBProgramParameterType.STRING
                    _Antwort = ""
                Case FBProgramParameterType.INTEGER
                    _Antwort = 0

                Case FBProgramParameterType.DOUBLE
                    _Antwort = 0
                Case FBProgramParameterType.BOOLEAN
                    _Antwort = False
                Case FBProgramParameterType.DATE
                    _Antwort = "01.01.1900"
                Case FBProgramParameterType.LONG
                    _Antwort = 0
                Case FBProgramParameterType.PASSWORD
                    _Antwort = ""
                Case Else

            End Select

        Else
            If IsNothing(Datentyp) Then
                Meldung = "FBGetProgrammParameter wurde ohne einen gültigen Datentyp aufgerufen!"
                Try
                    Protokoll.WriteErrorEntry(Meldung)
                Catch ex As Exception

                End Try
                _Antwort = ""
            Else

                ' FBSetProgrammParameter also upper-cases names, so a lookup for "server" finds
                ' the row written as "SERVER".
                Parametername = UCase(Parametername)
                Tablename = UCase(Tablename)

                FBQuery1 = "Select "
                ' PASSWORD shares the STRINGVALUE column with STRING; only the decryption at the
                ' end distinguishes them.
                Select Case Datentyp
                    Case FBProgramParameterType.STRING
                        FBQuery1 &= "STRINGVALUE "

                    Case FBProgramParameterType.INTEGER
                        FBQuery1 &= "INTVALUE "

                    Case FBProgramParameterType.DOUBLE
                        FBQuery1 &= "DBLVALUE "

                    Case FBProgramParameterType.BOOLEAN
                        FBQuery1 &= "BOOLVALUE "

                    Case FBProgramParameterType.DATE
                        FBQuery1 &= "DATEVALUE "

                    Case FBProgramParameterType.LONG
                        FBQuery1 &= "LONGVALUE "
                    Case FBProgramParameterType.PASSWORD
                        FBQuery1 &= "STRINGVALUE "
                End Select
                ' Single quotes in the name are doubled so that it stays one SQL literal, e.g.
                ' O'NEIL becomes 'O''NEIL'.
                FBQuery1 &= "FROM " & Tablename &
                            " where PARANAME = '" & Replace(Parametername, "'", "''") & "';"
                wartezaehler = 0
                ' Polls FB_EXECUTE every 10 ms for at most 500 rounds, about 5 seconds. After that
                ' it proceeds anyway and claims the flag itself.
                While FB_EXECUTE And wartezaehler < 500
                    System.Threading.Thread.Sleep(10)
                    wartezaehler += 1
                End While

                FB_EXECUTE = True
                Try
                    ' This step only builds the command, so the flag is released right away.
                    ' Execution is guarded separately below.
                    rst = New FirebirdSql.Data.FirebirdClient.FbCommand(FBQuery1, fbcon)

                    FB_EXECUTE = False
                Catch ex As Exception
                    FB_EXECUTE = False
                    Meldung = "Es gab einen Fehler beim Versuch den SQL Befehl: " & vbNewLine
                    Meldung &= FBQuery1 & vbNewLine
                    Meldung &= "zu setzen - der Fehler lautet: " & ex.Message

                    Try
                        Protokoll.WriteErrorEntry(Meldung)
                    Catch ex1 As Exception

                    End Try
                    ' A failure to build the command returns an empty string whatever the
                    ' requested type.
                    _Antwort = ""
                    Return _Antwort
                End Try
                wartezaehler = 0
                While FB_EXECUTE And wartezaehler < 500
                    System.Threading.Thread.Sleep(10)
                    wartezaehler += 1
                End While

                FB_EXECUTE = True
                Try
                    ' ExecuteScalar gives Nothing when no row matches, which triggers the insert
                    ' branch below. It gives DBNull when the row exists but the column is null,
                    ' and the type conversion at the end handles that case.
                    _Antwort = rst.ExecuteScalar

                Catch ex As Exception
                    ' The test searches the whole query text, so any parameter whose name contains
                    ' one of these strings gets the 1900-01-01 date and a normal log entry instead
                    ' of an error entry.
                    If InStr(FBQuery1.ToUpper, "SYNCZEIT_BESTELLUNGEN_LTZERFOLG") > 0 Then
                        _Antwort = CDate("01.01.1900")
                        Meldung = "Kann den Wert des letzten Bestellungen-Sync nicht laden."
                        Try
                            Protokoll.WriteEntry(Meldung, 999)
                        Catch ex1 As Exception

                        End Try

                    ElseIf InStr(FBQuery1.ToUpper, "SYNCZEIT_ARTIK_LTZERFOLG") > 0 Then
                        _Antwort = CDate("01.01.1900")
                        Meldung = "Kann den Wert des letzten Artikel-Sync nicht laden."
                        Try
                            Protokoll.WriteEntry(Meldung, 999)
                        Catch ex1 As Exception

                        End Try

                    Else
                        ' In this branch the result stays Nothing, so the insert-with-default
                        ' branch below runs even though the read itself failed.
                        Meldung = "ExecuteScalar: " & vbNewLine & FBQuery1 & vbNewLine & ex.Message & vbNewLine & GetCallingProcedure()
                        Try
                            Protokoll.WriteErrorEntry(Meldung)
                        Catch ex1 As Exception

                        End Try
                    End If

                End Try
                Try
                    rst.Dispose()

                Catch ex As Exception

                End Try
                ' The flag is cleared only after disposal, so it covers both execution and
                ' cleanup.
                FB_EXECUTE = False
                ' A missing row is created with the type's default value, and that default is
                ' returned without reading the row again.
                If IsNothing(_Antwort) Then

                    Meldung = "Den gewünschten Parameter gibt es nicht - er wird angelegt." & vbNewLine
                    Meldung &= FBQuery1
                    Try
                        Protokoll.WriteEntryProcedure(Meldung, 999)
                    Catch ex As Exception

                    End Try
                    ' The popup appears only when running inside the IDE; otherwise only the log
                    ' entry is written.
                    If IsIde() = True Then
                        Windows.Forms.MessageBox.Show(Parametername & " gibt es nicht !")
                    End If
                    FBQuery1 = "Insert into " & Tablename & " (Paraname,"
                    Select Case Datentyp
                        Case FBProgramParameterType.STRING
                            FBQuery1 &= "STRINGVALUE "

                        Case FBProgramParameterType.INTEGER
                            FBQuery1 &= "INTVALUE "

                        Case FBProgramParameterType.DOUBLE
                            FBQuery1 &= "DBLVALUE "

                        Case FBProgramParameterType.BOOLEAN
                            FBQuery1 &= "BOOLVALUE "

                        Case FBProgramParameterType.DATE
                            FBQuery1 &= "DATEVALUE "

                        Case FBProgramParameterType.LONG
                            FBQuery1 &= "LONGVALUE "
                        Case FBProgramParameterType.PASSWORD
                            FBQuery1 &= "STRINGVALUE "
                    End Select
                    FBQuery1 &= ") values ('" & Replace(Parametername, "'", "''") & "',"
                    ' BOOLEAN is stored as 0 and returned as the integer 0, which BooleanNotDBnull
                    ' below turns into a Boolean. DATE is stored from the literal '01.01.1900' and
                    ' returned as the Date 1900-01-01.
                    Select Case Datentyp
                        Case FBProgramParameterType.STRING
                            FBQuery1 &= "''"
                            _Antwort = ""
                        Case FBProgramParameterType.INTEGER
                            FBQuery1 &= "0"
                            _Antwort = 0

                        Case FBProgramParameterType.DOUBLE
                            FBQuery1 &= "0"
                            _Antwort = 0
                        Case FBProgramParameterType.BOOLEAN
                            FBQuery1 &= "0"
                            _Antwort = 0
                        Case FBProgramParameterType.DATE
                            FBQuery1 &= "'01.01.1900'"
                            _Antwort = CDate("01.01.1900")
                        Case FBProgramParameterType.LONG
                            FBQuery1 &= "0"
                            _Antwort = 0
                        Case FBProgramParameterType.PASSWORD
                            FBQuery1 &= "''"
                            _Antwort = ""
                    End Select

                    FBQuery1 &= ");"

                    ' The insert's outcome is not checked; the default set above is returned
                    ' either way.
                    FBExecuteSQLNonQuery(FBQuery1, fbcon)

                End If
                ' Each type's value passes through its NotDBNull helper with the same defaults
                ' used elsewhere in this method, so a DBNull from a null column comes back as "",
                ' 0, False or 1900-01-01.
                Select Case Datentyp
                    Case FBProgramParameterType.STRING
                        _Antwort = StringNOTDBNull(_Antwort, "")
                    Case FBProgramParameterType.INTEGER
                        _Antwort = IntegerNotDBNull(_Antwort, 0)
                    Case FBProgramParameterType.DOUBLE
                        _Antwort = DoubleNOTDBNull(_Antwort, 0.0)
                    Case FBProgramParameterType.BOOLEAN
                        _Antwort = BooleanNotDBnull(_Antwort, False)
                    Case FBProgramParameterType.DATE
                        _Antwort = DateNOTDBNull(_Antwort, #1/1/1900#)
                    Case FBProgramParameterType.LONG

                        _Antwort = LongNotDBnull(_Antwort, 0L)
                    Case FBProgramParameterType.PASSWORD
                        _Antwort = StringNOTDBNull(_Antwort, "")
                        ' FBSetProgrammParameter stores a PASSWORD value encrypted with
                        ' FBPROTECTIONKEY. An empty stored string is passed through this call too.
                        _Antwort = Text_Entschluesseln(FBPROTECTIONKEY, CStr(_Antwort), True)
                    Case Else

                End Select
            End If
        End If

        Return _Antwort
    End Function
    ''' <summary>
    ''' Firebird's UPDATE OR INSERT ... MATCHING (Paraname) updates an existing row or creates one
    ''' in a single statement. The method returns False only when FBExecuteQueryWithParameter
    ''' reports a failed Result.
    ''' </summary>
    Public Function FBSetProgrammParameter(ByVal Parametername As String, ByVal Datentyp As FBProgramParameterType, ByVal Parameterwert As Object, Optional ByVal Tablename As String = "APPPARAMETER", Optional fbcon As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As Boolean

        'Paramname als String Parametername übergeben
        '
        '        PRIMARY KEY (Paraname)
        Dim SQL As String = ""

        Dim cmd As FirebirdSql.Data.FirebirdClient.FbCommand



        If IsNothing(fbcon) Then
            fbcon = FB_Tabellen
        End If

        ' Upper-casing here keeps stored names in the form that FBGetProgrammParameter looks up.
        Parametername = UCase(Parametername)
        'Parameterwert wird schon übergeben, brauchen wir hier nicht uppercasen

        Tablename = UCase(Tablename)
        SQL = "UPDATE or insert into " & Tablename & " (Paraname,"
        Select Case Datentyp
            Case FBProgramParameterType.STRING
                SQL &= "STRINGVALUE"

            Case FBProgramParameterType.INTEGER
                SQL &= "INTVALUE"

            Case FBProgramParameterType.DOUBLE
                SQL &= "DBLVALUE"

            Case FBProgramParameterType.BOOLEAN
                SQL &= "BOOLVALUE"

            Case FBProgramParameterType.DATE
                SQL &= "DATEVALUE"

            Case FBProgramParameterType.LONG
                SQL &= "LONGVALUE"
            Case FBProgramParameterType.PASSWORD
                SQL &= "STRINGVALUE"
        End Select
        ' Name and value are bound as parameters, so they need no quoting. Only the table and
        ' column names are concatenated into the text.
        SQL &= ") values (@Paraname,@Parameterwert) Matching (Paraname);"

        ' Encryption happens before binding, so STRINGVALUE holds the encrypted text that
        ' Text_Entschluesseln reverses on read.
        If Datentyp = FBProgramParameterType.PASSWORD Then Parameterwert = Text_Verschluesseln(FBPROTECTIONKEY, CStr(Parameterwert))
        cmd = New FirebirdSql.Data.FirebirdClient.FbCommand(SQL, fbcon)
        cmd.Parameters.AddWithValue("@Paraname", Parametername)
        cmd.Parameters.AddWithValue("@Parameterwert", Parameterwert)

        ' Unlike the read path, this does not wait on or set FB_EXECUTE. The command is disposed
        ' on both return paths.
        If FBExecuteQueryWithParameter(cmd).Result = False Then
            cmd.Dispose()
            Return False
        End If
        cmd.Dispose()
        Return True
    End Function
    ''' <summary>
    ''' Reads always use the default table and connection. The cache key is Parametername exactly as
    ''' passed, so "abc" and "ABC" get separate entries for the same row. Writes through
    ''' FBSetProgrammParameter do not touch FBHashProgrammParameter, so a cached value stays as it
    ''' was first read.
    ''' </summary>
    Public Function FBHashGetProgrammParameter(ByVal Parametername As String, ByVal Datentyp As FBProgramParameterType) As Object
        'anders als bei der SQL Version, wird bei der FB Version nur einmalig die Parameter-Datenbank durchsucht
        'bei jedem weiteren Mal wird der Variablen-Wert aus der Hashtable gelesen, da GetPragrammParemeter 
        '            relativ lange zum Ausführen benötigt, und damit zu lange Wartezeiten beim Starten des Programms verursacht
        ' liefert nur Parameter-Einträge die zumindest einmal aufgerufen wurden

        '
        If FBHashProgrammParameter.ContainsKey(Parametername) = False Then

            Dim OBJ As Object = FBGetProgrammParameter(Parametername, Datentyp)
            Try
                ' If Add fails, the exception is swallowed and the freshly read value is still
                ' returned, but it is not cached.
                FBHashProgrammParameter.Add(Parametername, OBJ)
            Catch ex As Exception

            End Try
            Return OBJ

        Else
            Return FBHashProgrammParameter.Item(Parametername)

        End If

    End Function
    Public Function FBAddImage(ByVal photoFilePath As String) As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Lists the column names of Zieltabelle in their defined position order. On any failure it
    ''' returns an empty or partial list. The name is compared exactly against RDB$RELATION_NAME,
    ''' where Firebird stores unquoted identifiers in upper case.
    ''' </summary>
    Public Function FBGetFieldnames(ByVal Zieltabelle As String, Optional ByVal FBCon As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As List(Of String)
        If IsNothing(FBCon) Then
            FBCon = FB_Tabellen
        End If
        Dim RETURNVALUE As New List(Of String)

        Dim SQL As String = ""

        RETURNVALUE.Clear()
        Try

            ' The query also maps the numeric type codes to names through the CASE, and returns
            ' length and character set, but only field_name is read below.
            SQL = " SELECT R.RDB$FIELD_NAME AS field_name,"
            SQL &= " CASE F.RDB$FIELD_TYPE"
            SQL &= "  WHEN 7 THEN 'SMALLINT'"
            SQL &= "  WHEN 8 THEN 'INTEGER'"
            SQL &= "  WHEN 9 THEN 'QUAD'"
            SQL &= "  WHEN 10 THEN 'FLOAT'"
            SQL &= "  WHEN 11 THEN 'D_FLOAT'"
            SQL &= "  WHEN 12 THEN 'DATE'"
            SQL &= "  WHEN 13 THEN 'TIME'     "
            SQL &= "  WHEN 14 THEN 'CHAR'"
            SQL &= " WHEN 16 THEN"
            SQL &= "  CASE F.RDB$FIELD_SUB_TYPE"
            SQL &= "    WHEN 0 THEN 'BIGINT'"
            SQL &= "    WHEN 1 THEN 'NUMERIC'"
            SQL &= "    WHEN 2 THEN 'DECIMAL'"
            SQL &= "  End"
            SQL &= "  WHEN 27 THEN 'DOUBLE'"
            SQL &= "  WHEN 35 THEN 'TIMESTAMP'"
            SQL &= "  WHEN 37 THEN 'VARCHAR'"
            SQL &= "  WHEN 40 THEN 'CSTRING'"
            SQL &= "  WHEN 261 THEN 'BLOB'"
            SQL &= "  ELSE 'UNKNOWN'"
            SQL &= " END AS field_type,"
            SQL &= " F.RDB$FIELD_LENGTH AS field_length,"
            SQL &= " CSET.RDB$CHARACTER_SET_NAME AS field_charset"
            SQL &= " FROM RDB$RELATION_FIELDS R"
            SQL &= " LEFT JOIN RDB$FIELDS F ON R.RDB$FIELD_SOURCE = F.RDB$FIELD_NAME"
            SQL &= " LEFT JOIN RDB$CHARACTER_SETS CSET ON F.RDB$CHARACTER_SET_ID = CSET.RDB$CHARACTER_SET_ID"
            SQL &= " WHERE R.RDB$RELATION_NAME= '" & Replace(Zieltabelle, "'", "''") & "'"
            SQL &= " ORDER BY R.RDB$FIELD_POSITION"

            ' The rows are loaded into the shared FBDataset under the table name ALLEFELDER. A
            ' load failure is logged and shown to the user, and the empty list is returned.
            If FBFillDataset("ALLEFELDER", 998, "", SQL, "", FBCon, Nothing) = False Then
                Meldung = "Konnte keine Feldliste für Tabelle: " & Zieltabelle & " einlesen. Bitte prüfen Sie das Protokoll."
                Try
                    Protokoll.WriteEntry(Meldung, 999)
                Catch ex As Exception

                End Try
                MessageBox.Show(Meldung)
                Return RETURNVALUE
            End If


            For Each DR As DataRow In FBDataset.Tables("ALLEFELDER").Rows


                ' Trim removes the blank padding that system-table name columns carry.
                RETURNVALUE.Add(DR.Item("field_name").ToString.Trim)

            Next

        Catch ex As Exception
            ' Exceptions are only logged; names added before the failure remain in the returned
            ' list.
            Try
                Protokoll.WriteErrorEntry("Ein Fehler ist aufgetreten im Modul: FBGetFieldnames: " & ex.Message)
            Catch ex2 As Exception

            End Try

        End Try


        Return RETURNVALUE
    End Function
    ''' <summary>
    ''' Walks every control of frm through AllControls, using the shared mdlAllgemein.ctl as the
    ''' loop variable. The text after each control's prefix becomes the parameter name, e.g.
    ''' txtServer reads SERVER. Controls whose Tag contains "indirekt" in any case are skipped. The
    ''' function always returns True.
    ''' </summary>
    Public Function FB_Formularfelder_Laden(ByVal frm As System.Windows.Forms.Form, Optional ByVal Tabellenname As String = "APPPARAMETER", Optional ByVal FBCon As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As Boolean
        'zum Laden der Einstellungen eines Formulars
        'übernimmt Alle TextBox, CheckBox
        If IsNothing(FBCon) Then
            FBCon = FB_Tabellen
        End If
        Dim pname As String = ""
        Dim IntValue As Integer

        For Each mdlAllgemein.ctl In mdlAllgemein.AllControls(frm)
            If InStr(StringNotNothing(mdlAllgemein.ctl.Tag, "").ToLower, "indirekt") > 0 Then
                Continue For
            End If
            ' Prefixes match case-insensitively. A control with one of these prefixes must be of
            ' the matching type, because DirectCast throws otherwise.
            If mdlAllgemein.ctl.Name.StartsWith("txt", StringComparison.CurrentCultureIgnoreCase) Then
                pname = Mid(mdlAllgemein.ctl.Name, 4)
                ' A text box with a non-zero PasswordChar is read as PASSWORD, so it receives the
                ' decrypted text.
                If Asc(DirectCast(mdlAllgemein.ctl, TextBox).PasswordChar) <> 0 Then
                    DirectCast(mdlAllgemein.ctl, TextBox).Text = CStr(FBGetProgrammParameter(pname, FBProgramParameterType.PASSWORD, Tabellenname, FBCon))
                Else
                    DirectCast(mdlAllgemein.ctl, TextBox).Text = CStr(FBGetProgrammParameter(pname, FBProgramParameterType.STRING, Tabellenname, FBCon))
                End If
            ElseIf mdlAllgemein.ctl.Name.StartsWith("chk", StringComparison.CurrentCultureIgnoreCase) Then
                pname = Mid(mdlAllgemein.ctl.Name, 4)
                DirectCast(mdlAllgemein.ctl, CheckBox).Checked = CBool(FBGetProgrammParameter(pname, FBProgramParameterType.BOOLEAN, Tabellenname, FBCon))
            ElseIf mdlAllgemein.ctl.Name.StartsWith("Combo", StringComparison.CurrentCultureIgnoreCase) Then
                ' "Combo" has five letters, so the name starts at the sixth character: ComboLand
                ' reads LAND.
                pname = Mid(mdlAllgemein.ctl.Name, 6)
                DirectCast(mdlAllgemein.ctl, ComboBox).Text = CStr(FBGetProgrammParameter(pname, FBProgramParameterType.STRING, Tabellenname, FBCon))
            ElseIf mdlAllgemein.ctl.Name.StartsWith("nud", StringComparison.CurrentCultureIgnoreCase) Then
                pname = Mid(mdlAllgemein.ctl.Name, 4)
                Try
                    ' The stored DBLVALUE is converted to Decimal for the control.
                    DirectCast(mdlAllgemein.ctl, NumericUpDown).Value = CDec(FBGetProgrammParameter(pname, FBProgramParameterType.DOUBLE, Tabellenname, FBCon))
                Catch ex As Exception
                    ' A value outside the control's range resets the control to its Minimum. Any
                    ' other failure leaves the control's value as it was.
                    If TypeOf ex Is ArgumentOutOfRangeException Then
                        IntValue = CInt(DirectCast(mdlAllgemein.ctl, NumericUpDown).Minimum)
                        DirectCast(mdlAllgemein.ctl, NumericUpDown).Value = IntValue
                    End If
                End Try


            ElseIf mdlAllgemein.ctl.Name.StartsWith("dtp", StringComparison.CurrentCultureIgnoreCase) Then
                pname = Mid(mdlAllgemein.ctl.Name, 4)
                ' The exact type name is compared, so controls derived from DateTimePicker with a
                ' dtp prefix are left unchanged.
                If mdlAllgemein.ctl.GetType.ToString = "System.Windows.Forms.DateTimePicker" Then

                    DirectCast(mdlAllgemein.ctl, DateTimePicker).Value = DateNOTDBNull(FBGetProgrammParameter(pname, FBProgramParameterType.DATE, Tabellenname, FBCon), #1/1/1900#)
                End If
            End If
        Next


        Return True
    End Function



End Module
