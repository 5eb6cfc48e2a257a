' Keeps application settings in a Firebird table with one row per named parameter and typed value
' columns. FBCreateAppParameter builds that table with its index, triggers and ID generator.
' FB_Formularfelder_Schreiben takes a form's controls and writes each value into the matching
' parameter row. The checks below use the table to test the connection and to warn when the
' program is marked as running on another computer. The structures and enums give the shared types
' used by the module's read and write helpers.
Imports FirebirdSql.Data.FirebirdClient
Imports PrilaVel.mdlLogging
Imports PrilaVel.mdlAllgemein
Imports PrilaVel.mdlVerschlüsselung

Partial Module mdlFBDatenbank


#Region "Data definition und Data Manipulation "

#Region "Data Definition - Erstellen, Löschen, Ändern von Tabellen"


#End Region
#Region "Update Formularfelder"

    ''' <summary>
    ''' Sends one UPDATE per supported control, matching rows by PARANAME, so a parameter row must
    ''' already exist. The control's name prefix picks both the value column and how much of the
    ''' name is dropped to get the parameter name. Names with no known prefix are passed over.
    ''' </summary>
    Public Function FB_Formularfelder_Schreiben(ByVal FRM As Form, Optional ByVal Tabellenname As String = "APPPARAMETER", Optional ByVal FBCON As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As Boolean

        ' With no connection given, the module's FB_Tabellen connection is used.
        If IsNothing(FBCON) Then
            FBCON = FB_Tabellen
        End If

        Dim Update_SQL As String = ""
        Dim feldname As String = ""
        Dim Feldwert As String = ""

        Dim Datum As DateTime = Nothing

        Dim pname As String = ""

        For Each ctl In AllControls(FRM)

            ' A Tag containing "indirekt", in any letter case, marks a control that is stored some
            ' other way, so no UPDATE is built for it.
            If InStr(StringNotNothing(ctl.Tag, "").ToLower, "indirekt") > 0 Then
                'Nichts tun
            Else
                Update_SQL = "Update " & Tabellenname & " set "
                If ctl.Name.StartsWith("txt", StringComparison.CurrentCultureIgnoreCase) = True Then

                    feldname = "STRINGVALUE"

                    ' PasswordChar is Chr(0) unless the box masks its input, so a nonzero code
                    ' marks a password field, which is encrypted with FBPROTECTIONKEY before it is
                    ' stored.
                    If Asc(CType(ctl, TextBox).PasswordChar) <> 0 Then 'PassworChar
                        Feldwert = CType(ctl, TextBox).Text
                        'Läuft über eine Textverschlüsselung
                        Feldwert = Text_Verschluesseln(FBPROTECTIONKEY, Feldwert)
                    Else
                        ' Doubling single quotes keeps the text inside the SQL string literal.
                        Feldwert = Replacestr(CType(ctl, TextBox).Text, "'", "''")
                    End If

                    Update_SQL &= feldname & " = '" & Feldwert & "'"

                    ' Mid is 1-based, so starting at 4 drops the three-letter prefix:
                    ' "txtMailServer" becomes "MAILSERVER".
                    pname = Mid(ctl.Name, 4).ToUpper
                    Update_SQL &= " where paraname = '" & pname & "';"
                    FBExecuteSQLNonQuery(Update_SQL, FBCON)

                ElseIf ctl.Name.StartsWith("combo", StringComparison.CurrentCultureIgnoreCase) Then

                    feldname = "STRINGVALUE"
                    Feldwert = Replacestr(CType(ctl, ComboBox).Text, "'", "''")

                    Update_SQL &= feldname & " = '" & Feldwert & "'"

                    ' "combo" has five letters, so "comboLand" becomes "LAND".
                    pname = Mid(ctl.Name, 6).ToUpper
                    Update_SQL &= " where paraname = '" & pname & "';"
                    FBExecuteSQLNonQuery(Update_SQL, FBCON)

                ElseIf ctl.Name.StartsWith("nud", StringComparison.CurrentCultureIgnoreCase) Then

                    feldname = "DBLVALUE"
                    Feldwert = CType(ctl, NumericUpDown).Value.ToString(Globalization.CultureInfo.InvariantCulture)

                    ' The numeric value goes into the SQL unquoted, with a dot as decimal separator.
                    Update_SQL &= feldname & " = " & Feldwert

                    pname = Mid(ctl.Name, 4).ToUpper
                    Update_SQL &= " where paraname = '" & pname & "';"
                    FBExecuteSQLNonQuery(Update_SQL, FBCON)

                ElseIf ctl.Name.StartsWith("chk", StringComparison.CurrentCultureIgnoreCase) Then

                    feldname = "BOOLVALUE"

                    'Prüfen, ob ListBox gemeint
                    If Not ctl.Name.StartsWith("chkListbox", StringComparison.CurrentCultureIgnoreCase) Then

                        If CType(ctl, CheckBox).Checked Then
                            ' The checkbox is stored as 1 or 0 in the SMALLINT column BOOLVALUE.
                            Feldwert = 1
                        Else
                            Feldwert = 0
                        End If

                        Update_SQL &= feldname & " = " & Feldwert

                        pname = Mid(ctl.Name, 4).ToUpper

                        Update_SQL &= " where paraname = '" & pname & "';"
                        FBExecuteSQLNonQuery(Update_SQL, FBCON)
                    End If


                ElseIf ctl.Name.StartsWith("dtp", StringComparison.CurrentCultureIgnoreCase) Then

                    feldname = "DATEVALUE"

                    ' The exact type name is compared, so only a plain DateTimePicker sets Datum.
                    ' Otherwise Datum keeps the value it already holds.
                    If ctl.GetType().ToString = "System.Windows.Forms.DateTimePicker" Then

                        Datum = CType(ctl, DateTimePicker).Value
                    End If

                    ' The date is turned into text in the form Firebird reads in any culture.
                    Update_SQL &= feldname & " = '" & Datum.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'"

                    pname = Mid(ctl.Name, 4).ToUpper
                    Update_SQL &= " where paraname = '" & pname & "';"
                    FBExecuteSQLNonQuery(Update_SQL, FBCON)

                End If
            End If

        Next

        ' The result is True whatever the UPDATE statements did.
        Return True

    End Function
#End Region
#End Region

#Region "Data Control Language DCL"
    ''' <summary>
    ''' The table is created only when it is missing. The index, both triggers and the generator are
    ''' requested on every call, and the result is always True.
    ''' </summary>
    Public Function FBCreateAppParameter() As Boolean

        Dim SQL As String = ""

        If FBExistsTable("Appparameter", Nothing) = False Then

            SQL = "CREATE TABLE APPPARAMETER ("
            SQL &= "  ID           BIGINT NOT NULL,"
            SQL &= "  PARANAME     VARCHAR(255),"
            SQL &= "  STRINGVALUE  BLOB SUB_TYPE TEXT SEGMENT SIZE 20,"
            SQL &= "  INTVALUE     INTEGER,"
            SQL &= "  DBLVALUE     DOUBLE PRECISION,"
            SQL &= "BOOLVALUE    SMALLINT,"
            SQL &= "LONGVALUE    BIGINT,"
            SQL &= "DATEVALUE    TIMESTAMP,"
            SQL &= "CHANGETIME   TIMESTAMP,"
            SQL &= " /* Keys */ "
            SQL &= " PRIMARY KEY(ID)"
            SQL &= ");"

            FBExecuteSQLNonQuery(SQL, Nothing)

        End If

        SQL = "CREATE INDEX APPPARAMETER_PARANAME ON APPPARAMETER  (PARANAME);"
        FBExecuteSQLNonQuery(SQL, Nothing)

        ' Sets CHANGETIME to the server time on every insert and update, so callers never write
        ' that column.
        SQL = "CREATE TRIGGER TGAPCT_CHANGETIME FOR APPPARAMETER "
        SQL &= " ACTIVE BEFORE INSERT OR UPDATE POSITION 0 "
        SQL &= " AS BEGIN " & vbCrLf
        SQL &= " new.changetime = current_timestamp;" & vbCrLf
        SQL &= "  END;"

        FBExecuteSQLNonQuery(SQL, Nothing)

        FBCreateGenerator("APPPARAMETER", "ID", "GEN_ID", Nothing)

        ' Fills ID from the generator only when an insert supplies none, so explicit IDs are kept.
        SQL = "CREATE TRIGGER APPPARAMETER_APPPARAMETER_TG FOR APPPARAMETER "
        SQL &= " ACTIVE BEFORE INSERT POSITION 0 "
        SQL &= " AS BEGIN " & vbCrLf
        SQL &= " IF (NEW.ID IS NULL) THEN "
        SQL &= " NEW.ID = GEN_ID(GGEN_ID_ID,1);" & vbCrLf
        SQL &= "  END;"

        FBExecuteSQLNonQuery(SQL, Nothing)

        Return True

    End Function

#End Region


#Region "FIREBIRD Program Parameter aus Tabelle appParameter lesen und schreiben"

    ''' <summary>
    ''' Counts the rows of the table with no filter. A thrown error and an empty table both give
    ''' False, so False can also mean that the connection works but the table holds no rows.
    ''' </summary>
    Public Function FBCheckFBConnection(Optional ByVal Tabelle As String = "APPPARAMETER", Optional ByVal FB_Connection As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As Boolean

        Dim ExistCount As Integer = 0

        Try
            ExistCount = FBGetRecordcount(Tabelle, "", FB_Connection)
        Catch ex As Exception
            ExistCount = 0
        End Try

        If ExistCount = 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Prüft, ob Anwendung bereits auf anderem Rechner gestartet ist
    ''' </summary>
    ''' <returns>False, wenn der Anwender den Start abbricht, sonst True</returns>
    Public Function FBCheckComputerName() As Boolean

        Dim CompINI As String = ""
        Dim ComputerName As String = ""

        ' A missing or DBNull ComputerName is read as an empty string, which means no computer is
        ' recorded.
        ComputerName = StringNOTDBNull(FBGetProgrammParameter("ComputerName", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")

        CompINI = My.Computer.Name.ToUpper

        'Prüfen, ob in Datenbank beim Rechner die Anwendung als gestartet gekennzeichnet
        If ComputerName <> "" And ComputerName.ToUpper <> CompINI Then
            '09.11.2011 - Hinweis bei Rechner
            Meldung = "Laut Datenbankeinstellung ist das Programm bereits auf dem Rechner mit den Namen: " & ComputerName & " gestartet." & vbCrLf
            Meldung &= "Diese Anwendung darf nicht zeitgleich auf unterschiedlichen Rechnern laufen!" & vbCrLf
            Meldung &= "Wurde die Anwendung auf dem anderen Rechner nicht korrekt beendet, ist jetzt aber nicht gestartet klicken Sie auf 'OK'" & vbCrLf
            Meldung &= "Klicken Sie OK, wenn Sie die Software startet wollen oder klicken Sie abbrechen, wenn die Software nicht gestartet werden soll." & vbCrLf
            ' The second button, Cancel, is the default, so pressing Enter stops the start.
            Dim MessageResult As DialogResult = MessageBox.Show(Meldung, "ACHTUNG - darf nicht auf mehreren PC gleichzeitig gestartet sein!", MessageBoxButtons.OKCancel, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2, 0, False)
            If MessageResult = DialogResult.Cancel Then
                ' Returning here skips the write below, so the other computer's name stays
                ' recorded.
                Return False
            End If
        Else
            'nichts, da Computername schon in Datenbank
        End If

        'Rechnernamen in Datenbank hinterlegen
        FBSetProgrammParameter("ComputerName", FBProgramParameterType.STRING, CompINI, "APPPARAMETER", Nothing)

        Return True

    End Function




#End Region

    Public Structure FBDasiScriptStruct
        Public ProgrammName As String
        Public Datenbankdateiname As String
    End Structure

    ''' <summary>
    ''' Pairs a success flag with a message text so that a query call can report both.
    ''' </summary>
    Public Structure FBExecuteQueryWithParameterResult
        Public Result As Boolean
        Public Message As String
    End Structure

    ''' <summary>
    ''' Numbers the field types from 0 to 13, so the integer value identifies the type.
    ''' </summary>
    Public Enum FBFeldtypen As Integer
        TEXT = 0
        SMALLINT = 1
        [INTEGER] = 2
        BIGINT = 3
        FLOAT = 4
        [DOUBLE] = 5
        [DECIMAL] = 6
        [DATE] = 7
        TIME = 8
        TIMESTAMP = 9
        [BYTE] = 10
        MEMO = 11
        [BOOLEAN] = 12
        HTML = 13
    End Enum

    Public Enum FBMultipeFieldsType As Integer
        [STRING] = 0
        [INTEGER] = 1
        [DOUBLE] = 2
        [BOOLEAN] = 3
        [DATE] = 4
    End Enum

    ''' <summary>
    ''' The type passed to FBGetProgrammParameter and FBSetProgrammParameter. FBCheckComputerName
    ''' uses STRING for the computer name.
    ''' </summary>
    Public Enum FBProgramParameterType As Integer
        [STRING] = 0
        PASSWORD = 1
        [INTEGER] = 2
        [DOUBLE] = 3
        [BOOLEAN] = 4
        [DATE] = 5
        [LONG] = 6
    End Enum

End Module
