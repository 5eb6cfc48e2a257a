' Fills form controls from Firebird tables and writes them back, choosing the column or parameter
' name and the value kind from each control's name prefix (txt, chk, Combo, nud, dtp). Controls
' come from AllControls, and any whose Tag contains "indirekt" are left out of both loading and
' saving. Loading either issues one query per control or registers every field in the shared
' FBMultipleFieldNames_HASH, runs one FBGetMultipleDataSQL call and then reads the values back
' from that dictionary. Saving builds one UPDATE for a whole table row, or one UPDATE per control
' for a name/value parameter table. LightGrid helpers handle mouse-wheel row selection, a text
' format for column layouts, cell colouring, and a recursive control walk that looks into tab
' pages.
Imports FB = FirebirdSql.Data.FirebirdClient
Imports PureComponents.EntrySet.Lists


Module mdlPureComponents

  ''' <summary>
  ''' Loads one table row into the form with a separate FBGetDataSQL* call for each control, so a
  ''' form with twenty fields issues twenty reads. The column is the control name without its
  ''' prefix, and the function returns True whenever it finishes without an exception.
  ''' </summary>
  Public Function Datenbindung_Herstellen_Pure(ByVal frm As Form, _
                               Optional ByVal Tabellenname As String = "BPPARAMETER", _
                               Optional ByVal Tabellenid As Long = 1, _
                               Optional ByVal FBCon As FB.FbConnection = Nothing) As Boolean
    '************************************************************
    'Beschreibung:
    'Die Felder im Fom werden testweise gefüllt
    '************************************************************

    If IsNothing(FBCon) Then
      ' With no connection argument, the module-level FB_Tabellen connection is used for every
      ' read.
      FBCon = FB_Tabellen
    End If

    ' For BPPARAMETER, in any case, the passed Tabellenid is replaced by BPParameter_ID, so the
    ' default id of 1 only takes effect for other tables.
    If Tabellenname.ToUpper = "BPPARAMETER" Then
      Tabellenid = BPParameter_ID
    End If

    For Each ctl In mdlAllgemein.AllControls(frm)
      ' StringNotNothing turns a Nothing Tag into an empty string, and the lower-casing lets
      ' "Indirekt" or "INDIREKT" anywhere in the Tag skip the control.
      If InStr(StringNotNothing(ctl.Tag, "").ToLower, "indirekt") <= 0 Then
        If ctl.Name.StartsWith("txt", StringComparison.CurrentCultureIgnoreCase) = True Then
          ' Only this branch compares the upper-cased type name; the chk, Combo and nud branches
          ' below compare the exact-case full name.
          Select Case ctl.GetType.ToString.ToUpper
            Case "PURECOMPONENTS.ENTRYSET.CONTROLS.EDITBOX"
              ' Mid is 1-based, so Mid("txtStrasse", 4) gives "Strasse": the three-letter prefix
              ' is cut off and the rest must match the column name.
              CType(ctl, PureComponents.EntrySet.Controls.EditBox).Text = FBGetDataSQLString(Mid(ctl.Name, 4), Tabellenname, Tabellenid, FBCon)
            Case "PURECOMPONENTS.ENTRYSET.CONTROLS.RICHEDITBOX"
              ' RichEditBox is filled through TextFormatted, so the stored string is taken as
              ' formatted content rather than plain text; the save functions read the same
              ' property back.
              CType(ctl, PureComponents.EntrySet.Controls.RichEditBox).TextFormatted = FBGetDataSQLString(Mid(ctl.Name, 4), Tabellenname, Tabellenid, FBCon)
            Case Else
              ' Any txt control that is not one of the two PureComponents edit types is handled as
              ' a WinForms TextBox.
              CType(ctl, TextBox).Text = FBGetDataSQLString(Mid(ctl.Name, 4), Tabellenname, Tabellenid, FBCon)
          End Select
        ElseIf ctl.Name.StartsWith("chk", StringComparison.CurrentCultureIgnoreCase) = True Then
          Select Case ctl.GetType.ToString
            Case "PureComponents.EntrySet.Controls.CheckBox"
              CType(ctl, PureComponents.EntrySet.Controls.CheckBox).Checked = FBGetDataSQLBoolean(Mid(ctl.Name, 4), Tabellenname, Tabellenid, FBCon)
            Case Else
              CType(ctl, CheckBox).Checked = FBGetDataSQLBoolean(Mid(ctl.Name, 4), Tabellenname, Tabellenid, FBCon)
          End Select
        ElseIf ctl.Name.StartsWith("Combo", StringComparison.CurrentCultureIgnoreCase) = True Then
          Select Case ctl.GetType.ToString
            Case "PureComponents.EntrySet.Controls.ComboBox"
              ' The "Combo" prefix has five letters, so the column name starts at character 6,
              ' e.g. "ComboLand" reads column "Land".
              CType(ctl, PureComponents.EntrySet.Controls.ComboBox).Text = FBGetDataSQLString(Mid(ctl.Name, 6), Tabellenname, Tabellenid, FBCon)
            Case Else
              CType(ctl, ComboBox).Text = FBGetDataSQLString(Mid(ctl.Name, 6), Tabellenname, Tabellenid, FBCon)
          End Select
        ElseIf ctl.Name.StartsWith("nud", StringComparison.CurrentCultureIgnoreCase) = True Then
          Select Case ctl.GetType.ToString
            Case "PureComponents.EntrySet.Controls.SpinEditBox"
              ' Integer columns feed both the SpinEditBox and the NumericUpDown Value, so the
              ' value has to lie within the control's own range.
              CType(ctl, PureComponents.EntrySet.Controls.SpinEditBox).Value = FBGetDataSQLInteger(Mid(ctl.Name, 4), Tabellenname, Tabellenid, FBCon)
            Case Else
              CType(ctl, NumericUpDown).Value = FBGetDataSQLInteger(Mid(ctl.Name, 4), Tabellenname, Tabellenid, FBCon)
          End Select
        End If
      End If
    Next
    Return True
  End Function

  ''' <summary>
  ''' Loads the same kinds of controls as Datenbindung_Herstellen_Pure with one database call
  ''' instead of one per field. The first pass records every field name and its kind in
  ''' FBMultipleFieldNames_HASH and prunes the control list, FBGetMultipleDataSQL then runs, and the
  ''' second pass assigns what the dictionary holds under each name.
  ''' </summary>
  Public Function Datenbindung_Herstellen_PureMULTI(ByVal frm As Form, _
                                            Optional ByVal Tabellenname As String = "BPPARAMETER", _
                                            Optional ByVal Tabellenid As Long = 1, _
                                            Optional ByVal FBCon As FB.FbConnection = Nothing) As Boolean
    '************************************************************
    'Beschreibung:
    'Diese Funktion belegt die Felder im Form

    'Die Felder im Fom werden mit Werten aus der Datenbank gefüllt
    '************************************************************
    Dim i As Integer = 0
    Dim STR_Eintrag As String = "" 'Der Name des Eintrages
    Dim STRSpalte As String = ""   'Der Name der Spalte
    Dim Arr_Ctl As ArrayList

    If IsNothing(FBCon) Then
      ' As in the single-query variant, a missing connection falls back to FB_Tabellen.
      FBCon = FB_Tabellen
    End If

    If Tabellenname.ToUpper = "BPPARAMETER" Then
      ' For BPPARAMETER the id always comes from BPParameter_ID, whatever the caller passed.
      Tabellenid = BPParameter_ID
    End If

    'Dictionary löschen
    FBMultipleFieldNames_HASH.Clear()
    ' The dictionary is module state and is cleared first, so entries from an earlier form cannot
    ' leak into this load.
    Arr_Ctl = AllControls(frm)
    'Von rückwärts, um auch irgendwelche Datumsfelder (die oftmals doppelt vorhanden sind) zu löschen
    For i = Arr_Ctl.Count - 1 To 0 Step -1
      ' The list is walked from the end so that RemoveAt(i) only shifts elements that have already
      ' been visited.
      STR_Eintrag = StringNotNothing(CType(Arr_Ctl(i), Control).Tag, "")
      STRSpalte = CType(Arr_Ctl(i), Control).Name
      If InStr(STR_Eintrag.ToLower, "indirekt") > 0 Then  'indirekt bedeutet, die Werte stehen nicht direkt in der Datenbank
        ' Indirect controls are taken out of the list here, so the second loop never sees them.
        Arr_Ctl.RemoveAt(i)
      ElseIf STRSpalte.StartsWith("txt", StringComparison.CurrentCultureIgnoreCase) = True Then
        ' The key is the bare column name and the entry holds the requested kind, e.g. "txtName"
        ' gives key "Name" with FBMultipeFieldsType.STRING.
        FBMultipleFieldNames_HASH.Add(Mid(STRSpalte, 4), FBMultipeFieldsType.STRING)
      ElseIf STRSpalte.StartsWith("chk", StringComparison.CurrentCultureIgnoreCase) = True Then
        FBMultipleFieldNames_HASH.Add(Mid(STRSpalte, 4), FBMultipeFieldsType.BOOLEAN)
      ElseIf STRSpalte.StartsWith("Combo", StringComparison.CurrentCultureIgnoreCase) = True Then
        ' Combo names lose five characters, so "ComboLand" registers key "Land".
        FBMultipleFieldNames_HASH.Add(Mid(STRSpalte, 6), FBMultipeFieldsType.STRING)
      ElseIf STRSpalte.StartsWith("nud", StringComparison.CurrentCultureIgnoreCase) = True Then
        FBMultipleFieldNames_HASH.Add(Mid(STRSpalte, 4), FBMultipeFieldsType.INTEGER)
      Else
        ' Controls with none of the four prefixes are removed as well, so the second loop only
        ' holds controls that have a key in the dictionary.
        Arr_Ctl.RemoveAt(i)
      End If
    Next i

    ' No field list is passed, so the fields come only through the dictionary filled above; this
    ' call has to come after the first loop and before the assignments below.
    FBGetMultipleDataSQL(Tabellenname, Tabellenid, FBCon)
    For Each ctl In Arr_Ctl
      If InStr(StringNotNothing(CType(ctl, Control).Tag, "").ToLower, "indirekt") <= 0 Then
        If CType(ctl, Control).Name.StartsWith("txt", StringComparison.CurrentCultureIgnoreCase) = True Then
          Select Case CType(ctl, Control).GetType.ToString.ToUpper
            Case "PURECOMPONENTS.ENTRYSET.CONTROLS.EDITBOX"
              ' Each control reads the dictionary entry under the same key it registered, as left
              ' by the FBGetMultipleDataSQL call.
              CType(ctl, PureComponents.EntrySet.Controls.EditBox).Text = FBMultipleFieldNames_HASH(Mid(CType(ctl, Control).Name, 4))
            Case "PURECOMPONENTS.ENTRYSET.CONTROLS.RICHEDITBOX"
              CType(ctl, PureComponents.EntrySet.Controls.RichEditBox).TextFormatted = FBMultipleFieldNames_HASH(Mid(CType(ctl, Control).Name, 4))
            Case Else
              CType(ctl, TextBox).Text = FBMultipleFieldNames_HASH(Mid(CType(ctl, Control).Name, 4))
          End Select
        ElseIf CType(ctl, Control).Name.StartsWith("chk", StringComparison.CurrentCultureIgnoreCase) = True Then
          ' Here every type comparison is made on the upper-cased type name, unlike the chk, Combo
          ' and nud branches of the single-query variant.
          Select Case CType(ctl, Control).GetType.ToString.ToUpper
            Case "PURECOMPONENTS.ENTRYSET.CONTROLS.CHECKBOX"
              CType(ctl, PureComponents.EntrySet.Controls.CheckBox).Checked = FBMultipleFieldNames_HASH(Mid(CType(ctl, Control).Name, 4))
            Case Else
              CType(ctl, CheckBox).Checked = FBMultipleFieldNames_HASH(Mid(CType(ctl, Control).Name, 4))
          End Select
        ElseIf CType(ctl, Control).Name.StartsWith("Combo", StringComparison.CurrentCultureIgnoreCase) = True Then
          Select Case CType(ctl, Control).GetType.ToString.ToUpper
            Case "PURECOMPONENTS.ENTRYSET.CONTROLS.COMBOBOX"
              CType(ctl, PureComponents.EntrySet.Controls.ComboBox).Text = FBMultipleFieldNames_HASH(Mid(CType(ctl, Control).Name, 6))
            Case Else
              CType(ctl, ComboBox).Text = FBMultipleFieldNames_HASH(Mid(CType(ctl, Control).Name, 6))
          End Select
        ElseIf CType(ctl, Control).Name.StartsWith("nud", StringComparison.CurrentCultureIgnoreCase) = True Then
          Select Case CType(ctl, Control).GetType.ToString.ToUpper
            Case "PURECOMPONENTS.ENTRYSET.CONTROLS.SPINEDITBOX"
              CType(ctl, PureComponents.EntrySet.Controls.SpinEditBox).Value = FBMultipleFieldNames_HASH(Mid(CType(ctl, Control).Name, 4))
            Case Else
              CType(ctl, NumericUpDown).Value = FBMultipleFieldNames_HASH(Mid(CType(ctl, Control).Name, 4))
          End Select
        End If
      End If
    Next
    Return True
  End Function

  ''' <summary>
  ''' Saves all bound controls in a single UPDATE on the table named by BSource.DataMember, with
  ''' each column qualified by that name. For example, DataMember "KUNDE" with ComboLand = "DE" and
  ''' txtName = "O'Neil" builds "Update KUNDE SET KUNDE.Land = 'DE',KUNDE.Name = 'O''Neil'", and the
  ''' WHERE part is added after the loop. The statement runs through FBExecuteSQLNonQuery without a
  ''' connection argument, and its result is returned.
  ''' </summary>
  Public Function FBFormulardatenSavePure_Bindsource(ByVal FRM As Form, _
                                                     ByVal BSource As BindingSource) As Boolean
    '************************************************************
    'Beschreibung:
    'In dieser Funktion werden die Felder eines Forms gespeichert
    'Ich gehe von einem Bindingsource aus, die Datenmember-Eigenschaft gibt die DB-Table an
    'ACHTUNG nur für Pure-Components angepasst

    '************************************************************
    Dim IntValue As Integer
    Dim STR_Sql As String = "" 'Das Sql-Statement
    Dim strAuswahl As String 'Der zu speichernde Wert
    'Die Felder im Fom werden gespeichert

    STR_Sql = "Update " & BSource.DataMember & " SET "

    strAuswahl = ""
    IntValue = 0

    ' The SET list follows the order that AllControls returns, and each control adds exactly one
    ' assignment ending in a comma.
    For Each ctl In AllControls(FRM)
      If IsNothing(CType(ctl, Control).DataBindings) = True Then
        Continue For
      End If
      ' Indirect controls are left out of the UPDATE, so their columns keep their stored values.
      If InStr(StringNotNothing(CType(ctl, Control).Tag, "").ToLower, "indirekt") > 0 Then
        Continue For
      End If
      If CType(ctl, Control).Name.StartsWith("combo", StringComparison.CurrentCultureIgnoreCase) = True Then
        If CType(ctl, Control).GetType.ToString = "PureComponents.EntrySet.Controls.ComboBox" Then
          ' Single quotes are doubled so the text stays inside its quoted SQL literal, e.g. O'Neil
          ' becomes 'O''Neil'.
          strAuswahl = Replacestr(CType(ctl, PureComponents.EntrySet.Controls.ComboBox).Text, "'", "''") 'Für Insert
        Else
          strAuswahl = Replacestr(CType(ctl, ComboBox).Text, "'", "''") 'Für Insert
        End If
        STR_Sql = STR_Sql & BSource.DataMember & "." & Mid(CType(ctl, Control).Name, 6) & " = '" & strAuswahl & "',"
      ElseIf CType(ctl, Control).Name.StartsWith("txt", StringComparison.CurrentCultureIgnoreCase) = True Then  'falls alle txt-Elemente mit dem Namen txt beginnen
        If CType(ctl, Control).GetType.ToString = "PureComponents.EntrySet.Controls.EditBox" Then
          strAuswahl = Replacestr(CType(ctl, PureComponents.EntrySet.Controls.EditBox).Text, "'", "''") 'Für Insert
        ElseIf CType(ctl, Control).GetType.ToString = "PureComponents.EntrySet.Controls.RichEditBox" Then
          ' RichEditBox content is saved as TextFormatted, the same property the loaders fill.
          strAuswahl = Replacestr(CType(ctl, PureComponents.EntrySet.Controls.RichEditBox).TextFormatted, "'", "''") 'Für Insert
        Else
          strAuswahl = Replacestr(CType(ctl, TextBox).Text, "'", "''") 'Für Insert
        End If
        STR_Sql = STR_Sql & BSource.DataMember & "." & Mid(CType(ctl, Control).Name, 4) & " = '" & strAuswahl & "',"
      ElseIf CType(ctl, Control).Name.StartsWith("nud", StringComparison.CurrentCultureIgnoreCase) = True Then
        If CType(ctl, Control).GetType.ToString = "PureComponents.EntrySet.Controls.SpinEditBox" Then
          ' InvariantCulture gives a point as the decimal separator whatever the UI culture is,
          ' e.g. 2.5 and not 2,5.
          strAuswahl = CType(ctl, PureComponents.EntrySet.Controls.SpinEditBox).Value.ToString(Globalization.CultureInfo.InvariantCulture) 'Für Insert
        Else
          strAuswahl = CType(ctl, NumericUpDown).Value.ToString(Globalization.CultureInfo.InvariantCulture) 'Für Insert
        End If
        ' The spin value is written as quoted text from Value, with a point as decimal separator.
        STR_Sql = STR_Sql & BSource.DataMember & "." & Mid(CType(ctl, Control).Name, 4) & " = '" & strAuswahl & "',"
      ElseIf CType(ctl, Control).Name.StartsWith("chk", StringComparison.CurrentCultureIgnoreCase) = True Then
        ' Names starting with chkListbox are left out of the UPDATE entirely.
        If CType(ctl, Control).Name.StartsWith("chkListbox", StringComparison.CurrentCultureIgnoreCase) = False Then
          ' A checkbox is written as an unquoted 1 or 0 rather than as text.
          If (CType(ctl, PureComponents.EntrySet.Controls.CheckBox).Checked = True) Then
            IntValue = 1
          Else
            IntValue = 0
          End If
          STR_Sql = STR_Sql & BSource.DataMember & "." & Mid(CType(ctl, Control).Name, 4) & " = " & IntValue & ","
        End If
      End If
    Next

    ' Drops the last character, which after at least one assignment is the trailing comma; with no
    ' assignments it is the space after "SET".
    STR_Sql = Microsoft.VisualBasic.Left(STR_Sql, Len(STR_Sql) - 1) ' Letztes Komma entfernen
    ' The DataMember "bpparameter2" uses BPParameter2_ID and "bpparameter" BPParameter_ID; every
    ' other table is updated in the row with the ID of the BindingSource's current record.
    If BSource.DataMember.ToLower = "bpparameter2" Then
      STR_Sql = STR_Sql & " Where bpparameter2.id = " & BPParameter2_ID & ";"
    ElseIf BSource.DataMember.ToLower = "bpparameter" Then
      STR_Sql = STR_Sql & " Where bpparameter.id = " & BPParameter_ID & ";"
    Else
      ' For any other table the id comes from the "ID" field of the BindingSource's current
      ' record, converted with CLng.
      STR_Sql = STR_Sql & " Where " & BSource.DataMember & ".id = " & CLng(BSource.Current("ID")) & ";"
    End If

    Return FBExecuteSQLNonQuery(STR_Sql)
  End Function

  ''' <summary>
  ''' Same as FBFormulardatenSavePure_Bindsource, but the table and id
  ''' come from the parameters. Columns are not qualified, and RichEditBox content is saved as its
  ''' formatted text.
  ''' </summary>
  Public Function FBFormulardatenSavePure_Tabname(ByVal FRM As Form, _
                                                     Optional ByVal Tabellenname As String = "BPPARAMETER", _
                                                     Optional ByVal Tabellenid As Long = 1, _
                                                     Optional ByVal FBCON As FB.FbConnection = Nothing) As Boolean
    '************************************************************
    'Beschreibung:
    'In dieser Funktion werden die Felder eines Forms gespeichert
    'Die DB-Table wird über den Tabellennamen angegeben
    'ACHTUNG nur für Pure-Components angepasst

    '************************************************************
    Dim IntValue As Integer
    ' Example: Tabellenname "ADRESSE", Tabellenid 42, txtOrt = "Köln" and a checked chkAktiv give
    ' "Update ADRESSE SET Ort = 'Köln',Aktiv = 1 Where ADRESSE.id = 42;".
    Dim STR_Sql As String = "" 'Das Sql-Statement
    Dim strAuswahl As String 'Der zu speichernde Wert
    'Die Felder im Fom werden gespeichert

    If IsNothing(FBCON) Then
      ' A missing connection falls back to FB_Tabellen, and that connection is passed on to the
      ' final execute.
      FBCON = FB_Tabellen
    End If

    If Tabellenname.ToUpper = "BPPARAMETER" Then
      ' For BPPARAMETER the WHERE id is always BPParameter_ID, so the Tabellenid argument only
      ' counts for other tables.
      Tabellenid = BPParameter_ID
    End If

    ' Unlike the Bindsource variant, the columns in the SET list are not prefixed with the table
    ' name.
    STR_Sql = "Update " & Tabellenname & " SET "

    strAuswahl = ""
    IntValue = 0

    For Each ctl In AllControls(FRM)
      If IsNothing(CType(ctl, Control).DataBindings) = True Then
        Continue For
      End If
      If InStr(StringNotNothing(CType(ctl, Control).Tag, "").ToLower, "indirekt") > 0 Then
        Continue For
      End If
      If CType(ctl, Control).Name.StartsWith("combo", StringComparison.CurrentCultureIgnoreCase) = True Then
        If CType(ctl, Control).GetType.ToString = "PureComponents.EntrySet.Controls.ComboBox" Then
          strAuswahl = Replacestr(CType(ctl, PureComponents.EntrySet.Controls.ComboBox).Text, "'", "''") 'Für Insert
        Else
          strAuswahl = Replacestr(CType(ctl, ComboBox).Text, "'", "''") 'Für Insert
        End If
        STR_Sql = STR_Sql & Mid(CType(ctl, Control).Name, 6) & " = '" & strAuswahl & "',"
      ElseIf CType(ctl, Control).Name.StartsWith("txt", StringComparison.CurrentCultureIgnoreCase) = True Then  'falls alle txt-Elemente mit dem Namen txt beginnen
        Select Case CType(ctl, Control).GetType.ToString
          Case "PureComponents.EntrySet.Controls.EditBox"
            strAuswahl = Replacestr(CType(ctl, PureComponents.EntrySet.Controls.EditBox).Text, "'", "''") 'Für Insert
          Case "PureComponents.EntrySet.Controls.RichEditBox"
            strAuswahl = Replacestr(CType(ctl, PureComponents.EntrySet.Controls.RichEditBox).TextFormatted, "'", "''") 'Für Insert
          Case Else
            strAuswahl = Replacestr(CType(ctl, TextBox).Text, "'", "''") 'Für Insert
        End Select

        STR_Sql = STR_Sql & Mid(CType(ctl, Control).Name, 4) & " = '" & strAuswahl & "',"
      ElseIf CType(ctl, Control).Name.StartsWith("nud", StringComparison.CurrentCultureIgnoreCase) = True Then
        If CType(ctl, Control).GetType.ToString = "PureComponents.EntrySet.Controls.SpinEditBox" Then
          strAuswahl = CType(ctl, PureComponents.EntrySet.Controls.SpinEditBox).Value.ToString(Globalization.CultureInfo.InvariantCulture) 'Für Insert
        Else
          strAuswahl = CType(ctl, NumericUpDown).Value.ToString(Globalization.CultureInfo.InvariantCulture) 'Für Insert
        End If
        ' Numbers are written in invariant culture but inside quotes, as in the Bindsource
        ' variant.
        STR_Sql = STR_Sql & Mid(CType(ctl, Control).Name, 4) & " = '" & strAuswahl & "',"
      ElseIf CType(ctl, Control).Name.StartsWith("chk", StringComparison.CurrentCultureIgnoreCase) = True Then
        ' chkListbox controls add nothing; any other chk control is written as 1 or 0.
        If CType(ctl, Control).Name.StartsWith("chkListbox", StringComparison.CurrentCultureIgnoreCase) = False Then
          If (CType(ctl, PureComponents.EntrySet.Controls.CheckBox).Checked = True) Then
            IntValue = 1
          Else
            IntValue = 0
          End If
          STR_Sql = STR_Sql & Mid(CType(ctl, Control).Name, 4) & " = " & IntValue & ","
        End If
      End If
    Next

    ' Cuts the trailing comma of the last assignment before the WHERE clause is added.
    STR_Sql = Microsoft.VisualBasic.Left(STR_Sql, Len(STR_Sql) - 1) ' Letztes Komma entfernen
    STR_Sql = STR_Sql & " Where " & Tabellenname & ".id = " & Tabellenid & ";"

    ' Returns the result of FBExecuteSQLNonQuery for the one statement built from the whole form.
    Return FBExecuteSQLNonQuery(STR_Sql, FBCON)

  End Function

  ''' <summary>
  ''' Writes each control into its own row of a name/value parameter table. The row is chosen by
  ''' paraname, which is the control name without its prefix, upper-cased, and the value column
  ''' depends on the prefix: STRINGVALUE for txt and Combo, DBLVALUE for nud, BOOLVALUE for chk,
  ''' DATEVALUE for dtp. Example: txtServer holding "a'b" runs "Update APPPARAMETER set STRINGVALUE
  ''' = 'a''b' where paraname = 'SERVER';". Only UPDATEs are issued, so a paraname with no row
  ''' changes nothing. The execute results are ignored and the function returns True.
  ''' </summary>
  Public Function Pure_Formularfelder_Schreiben(ByVal FRM As Form, _
                               Optional ByVal Tabellenname As String = "APPPARAMETER", _
                               Optional ByVal FBCON As FB.FbConnection = Nothing) As Boolean
    '************************************************************
    'Beschreibung:
    'Variante in der alle Fomularfelder in die Tabelle Appparmeter geschrieben werden
    '************************************************************
    Dim ALLSQLFields As String = ""    'Das SQL-Statement
    Dim Feldname As String = ""        'Die Spalte in der DB
    Dim Feldwert As String = ""        'Der zugehörige Wert
    Dim DATUMFeld As Date              'Für Datumsfeld
    Dim FeldnameInProgrammParamTabelle As String = ""

    If IsNothing(FBCON) Then
      FBCON = FB_Tabellen
    End If

    'Die Formularfelder werden gespeichert
    For Each ctl In AllControls(FRM)
      If IsNothing(CType(ctl, Control).DataBindings) = True Then
        Continue For
      End If
      If InStr(StringNotNothing(CType(ctl, Control).Tag, "").ToLower, "indirekt") > 0 Then
        Continue For
      End If

      ' The statement is started anew for every control, so each control is saved by its own
      ' UPDATE.
      ALLSQLFields = "Update " & Tabellenname & " set "

      If CType(ctl, Control).Name.StartsWith("txt", StringComparison.CurrentCultureIgnoreCase) = True Then

        Feldname = "STRINGVALUE"

        Select Case CType(ctl, Control).GetType.ToString
          Case "PureComponents.EntrySet.Controls.EditBox"
            Feldwert = Replacestr(CType(ctl, PureComponents.EntrySet.Controls.EditBox).Text, "'", "''") 'Hochkommas verdoppeln
            ' PasswordChar is a Char, so Asc returns 0 when no mask is set; a masked EditBox is
            ' encrypted with Text_Verschluesseln, and the quote doubling happens first, so the
            ' doubled quotes are part of the encrypted text.
            If Asc(CType(ctl, PureComponents.EntrySet.Controls.EditBox).PasswordChar) <> 0 Then
              Feldwert = Text_Verschluesseln("ENCRYPTION_KEY_PLACEHOLDER", Feldwert)
            End If
          Case "PureComponents.EntrySet.Controls.RichEditBox"
            Feldwert = Replacestr(CType(ctl, PureComponents.EntrySet.Controls.RichEditBox).TextFormatted, "'", "''") 'Hochkommas verdoppeln
          Case Else
            Feldwert = Replacestr(CType(ctl, TextBox).Text, "'", "''") 'Hochkommas verdoppeln
        End Select

        ALLSQLFields = ALLSQLFields & Feldname & " = '" & Feldwert & "'"

        ' Upper-casing means "txtServer" and "txtSERVER" both update paraname 'SERVER'.
        FeldnameInProgrammParamTabelle = Mid(CType(ctl, Control).Name, 4).ToUpper


        ALLSQLFields = ALLSQLFields & " where paraname = '" & FeldnameInProgrammParamTabelle & "';"

        FBExecuteSQLNonQuery(ALLSQLFields, FBCON)
      ElseIf CType(ctl, Control).Name.StartsWith("combo", StringComparison.CurrentCultureIgnoreCase) = True Then
        Feldname = "STRINGVALUE"
        If CType(ctl, Control).GetType.ToString = "PureComponents.EntrySet.Controls.ComboBox" Then
          Feldwert = Replacestr(CType(ctl, PureComponents.EntrySet.Controls.ComboBox).Text, "'", "''") 'Hochkommas verdoppeln
        Else
          Feldwert = Replacestr(CType(ctl, ComboBox).Text, "'", "''") 'Hochkommas verdoppeln
        End If

        ALLSQLFields = ALLSQLFields & Feldname & " = '" & Feldwert & "'"
        FeldnameInProgrammParamTabelle = Mid(CType(ctl, Control).Name, 6).ToUpper
        ALLSQLFields = ALLSQLFields & " where paraname = '" & FeldnameInProgrammParamTabelle & "';"
        FBExecuteSQLNonQuery(ALLSQLFields, FBCON)
      ElseIf CType(ctl, Control).Name.StartsWith("nud", StringComparison.CurrentCultureIgnoreCase) = True Then
        ' Numeric values go to DBLVALUE, the column used for nud controls.
        Feldname = "DBLVALUE"
        If CType(ctl, Control).GetType.ToString = "PureComponents.EntrySet.Controls.SpinEditBox" Then
          Feldwert = CType(ctl, PureComponents.EntrySet.Controls.SpinEditBox).Value.ToString(Globalization.CultureInfo.InvariantCulture)
        Else
          Feldwert = CType(ctl, NumericUpDown).Value.ToString(Globalization.CultureInfo.InvariantCulture)
        End If
        ' The numeric value is written unquoted from the control's Value, with a point as decimal
        ' separator.
        ALLSQLFields = ALLSQLFields & Feldname & " = " & Feldwert
        FeldnameInProgrammParamTabelle = Mid(CType(ctl, Control).Name, 4).ToUpper
        ALLSQLFields = ALLSQLFields & " where paraname = '" & FeldnameInProgrammParamTabelle & "';"
        FBExecuteSQLNonQuery(ALLSQLFields, FBCON)

      ElseIf CType(ctl, Control).Name.StartsWith("chk", StringComparison.CurrentCultureIgnoreCase) = True Then
        Feldname = "BOOLVALUE"
        If CType(ctl, Control).Name.StartsWith("chkListbox", StringComparison.CurrentCultureIgnoreCase) = False Then
          If (CType(ctl, PureComponents.EntrySet.Controls.CheckBox).Checked = True) Then
            ' Feldwert is a String, so the assignment stores "1" or "0", which is then written
            ' unquoted.
            Feldwert = 1 'Checked = True
          Else
            Feldwert = 0 'Checked = False
          End If
          ALLSQLFields = ALLSQLFields & Feldname & " = " & Feldwert
          FeldnameInProgrammParamTabelle = Mid(CType(ctl, Control).Name, 4).ToUpper
          ALLSQLFields = ALLSQLFields & " where paraname = '" & FeldnameInProgrammParamTabelle & "';"
          FBExecuteSQLNonQuery(ALLSQLFields, FBCON)
        End If
      ElseIf CType(ctl, Control).Name.StartsWith("dtp", StringComparison.CurrentCultureIgnoreCase) = True Then
        Feldname = "DATEVALUE"
        ' Only a WinForms DateTimePicker sets DATUMFeld; because DATUMFeld is declared outside the
        ' loop, any other dtp control writes the previous date, or the default Date if none came
        ' before.
        If CType(ctl, Control).GetType.ToString = "System.Windows.Forms.DateTimePicker" Then
          DATUMFeld = CType(ctl, DateTimePicker).Value
        End If
        ' The Date is joined to the string with VB's default conversion, so its text form follows
        ' the current culture.
        ALLSQLFields = ALLSQLFields & Feldname & " = '" & DATUMFeld & "'"

        FeldnameInProgrammParamTabelle = Mid(CType(ctl, Control).Name, 4).ToUpper

        ALLSQLFields = ALLSQLFields & " where paraname = '" & FeldnameInProgrammParamTabelle & "';"
        FBExecuteSQLNonQuery(ALLSQLFields, FBCON)
      End If
    Next

    Return True

  End Function

  ''' <summary>
  ''' Reads each control from the parameter table through FBGetProgrammParameter, passing the
  ''' control name without its prefix and a kind for the value, e.g. nudTimeout asks for "Timeout"
  ''' as DOUBLE and converts the result with CDec. Unlike the write function, the name is not
  ''' upper-cased before it is passed.
  ''' </summary>
  Public Function Pure_Formularfelder_Laden(ByVal frm As Form, _
                              Optional ByVal Tabellenname As String = "APPPARAMETER", _
                              Optional ByVal FBCon As FB.FbConnection = Nothing) As Boolean
    '************************************************************
    'Beschreibung:
    'Variante in der alle Fomularfelder aus der Tabelle Appparmeter gelesen werden
    '************************************************************
    Dim FeldNameDB As String = ""
    Dim Feldwert As String = ""
    Dim ex As Exception
    'Die Felder im Fom werden geladen

    If IsNothing(FBCon) Then
      ' A missing connection falls back to FB_Tabellen for all reads.
      FBCon = FB_Tabellen
    End If

    ' The first error ends the loop and is logged. The controls after it stay unloaded, and the
    ' function returns False.
    Try
      For Each ctl In AllControls(frm)
        If InStr(StringNotNothing(CType(ctl, Control).Tag, "").ToLower, "indirekt") > 0 Then
          Continue For
        End If
        If CType(ctl, Control).Name.StartsWith("txt", StringComparison.CurrentCultureIgnoreCase) = True Then
          FeldNameDB = Mid(CType(ctl, Control).Name, 4)
          Select Case CType(ctl, Control).GetType.ToString.ToUpper
            Case "PURECOMPONENTS.ENTRYSET.CONTROLS.EDITBOX"
              If Asc(CType(ctl, PureComponents.EntrySet.Controls.EditBox).PasswordChar) <> 0 Then
                ' Masked EditBoxes are read with the PASSWORD kind, matching the encrypted write
                ' in Pure_Formularfelder_Schreiben.
                CType(ctl, PureComponents.EntrySet.Controls.EditBox).Text = FBGetProgrammParameter(FeldNameDB, FBProgramParameterType.PASSWORD, Tabellenname, FBCon)
              Else
                CType(ctl, PureComponents.EntrySet.Controls.EditBox).Text = FBGetProgrammParameter(FeldNameDB, FBProgramParameterType.STRING, Tabellenname, FBCon)
              End If
            Case "PURECOMPONENTS.ENTRYSET.CONTROLS.RICHEDITBOX"
              CType(ctl, PureComponents.EntrySet.Controls.RichEditBox).TextFormatted = FBGetProgrammParameter(FeldNameDB, FBProgramParameterType.STRING, Tabellenname, FBCon)
            Case Else
              CType(ctl, TextBox).Text = FBGetProgrammParameter(FeldNameDB, FBProgramParameterType.STRING, Tabellenname, FBCon)
          End Select
        ElseIf CType(ctl, Control).Name.StartsWith("chk", StringComparison.CurrentCultureIgnoreCase) = True Then
          FeldNameDB = Mid(CType(ctl, Control).Name, 4)
          Select Case CType(ctl, Control).GetType.ToString
            Case "PureComponents.EntrySet.Controls.CheckBox"
              ' CBool converts whatever FBGetProgrammParameter returns; a value it cannot convert
              ' throws and ends the load through the outer Catch.
              CType(ctl, PureComponents.EntrySet.Controls.CheckBox).Checked = CBool(FBGetProgrammParameter(FeldNameDB, FBProgramParameterType.BOOLEAN, Tabellenname, FBCon))
            Case Else
              CType(ctl, CheckBox).Checked = CBool(FBGetProgrammParameter(FeldNameDB, FBProgramParameterType.BOOLEAN, Tabellenname, FBCon))
          End Select
        ElseIf CType(ctl, Control).Name.StartsWith("Combo", StringComparison.CurrentCultureIgnoreCase) = True Then
          FeldNameDB = Mid(CType(ctl, Control).Name, 6)
          Select Case CType(ctl, Control).GetType.ToString
            Case "PureComponents.EntrySet.Controls.ComboBox"
              CType(ctl, PureComponents.EntrySet.Controls.ComboBox).Text = FBGetProgrammParameter(FeldNameDB, FBProgramParameterType.STRING, Tabellenname, FBCon)
            Case Else
              CType(ctl, ComboBox).Text = FBGetProgrammParameter(FeldNameDB, FBProgramParameterType.STRING, Tabellenname, FBCon)
          End Select
        ElseIf CType(ctl, Control).Name.StartsWith("nud", StringComparison.CurrentCultureIgnoreCase) = True Then
          FeldNameDB = Mid(CType(ctl, Control).Name, 4)
          Select Case CType(ctl, Control).GetType.ToString
            Case "PureComponents.EntrySet.Controls.SpinEditBox"
              ' The SpinEditBox has no inner Try, so an out-of-range value there also ends the
              ' whole load.
              CType(ctl, PureComponents.EntrySet.Controls.SpinEditBox).Value = CDec(FBGetProgrammParameter(FeldNameDB, FBProgramParameterType.DOUBLE, Tabellenname, FBCon))
            Case Else
              Try
                CType(ctl, NumericUpDown).Value = CDec(FBGetProgrammParameter(FeldNameDB, FBProgramParameterType.DOUBLE, Tabellenname, FBCon))
              Catch ex
                ' Only a value outside the control's range resets the control to its Minimum. Any
                ' other exception goes on to the outer Catch.
                If TypeOf ex Is ArgumentOutOfRangeException Then
                  CType(ctl, NumericUpDown).Value = Convert.ToInt32(CType(ctl, NumericUpDown).Minimum)
                Else
                  Throw
                End If
              End Try
          End Select
        ElseIf CType(ctl, Control).Name.StartsWith("dtp", StringComparison.CurrentCultureIgnoreCase) = True Then
          FeldNameDB = Mid(CType(ctl, Control).Name, 4)
          Select Case CType(ctl, Control).GetType.ToString
            Case "System.Windows.Forms.DateTimePicker"
              ' Only WinForms DateTimePickers are filled; other dtp types fall through the Select
              ' without a value.
              CType(ctl, DateTimePicker).Value = DateNOTDBNull(FBGetProgrammParameter(FeldNameDB, FBProgramParameterType.DATE, Tabellenname, FBCon))
          End Select

        End If

      Next

    Catch ex
      ' Only the message is logged, with a fixed German prefix.
      Protokoll.WriteErrorEntry("Ein Fehler ist im Modul: Formularfelder_Laden aufgetreten: " & ex.Message)
      Return False
    End Try
    Return True
  End Function


  ''' <summary>
  ''' Moves the LightGrid selection one row per wheel event and scrolls so the selected row stays
  ''' about half a page below the top. The return value is the new selected index, 0 when the grid
  ''' shows too few rows, or -5 when the selection is already at the first or last row.
  ''' </summary>
  Public Function PureLightGridMouseScroll(ByVal e As MouseEventArgs, ByVal PureLightgrid As Control) As Integer
    '************************************************************
    'Beschreibung:
    'Über das Mausrad kann gescrollt werden, als Return-Value kommt ein Integerwert
    '************************************************************
    Dim selIndex As Integer = 0 'Aktueller Index in der Rows-Auflistung
    Dim Drawedrows As Integer
    Dim NewSelIndex As Integer = 0

    ' The division gives a Double, and assigning it to an Integer rounds to the nearest even
    ' number, e.g. 15 drawn rows give 7.5, which becomes 8, and 13 give 6.5, which becomes 6.
    Drawedrows = CType(PureLightgrid, PureComponents.EntrySet.Lists.LightGrid).DrawedRows.Length / 2 'Halbierung der Zeilen, die auf einer Seite dargestellt werden

    ' Up to two drawn rows (1 or 0 after rounding) give 0 without selecting or scrolling.
    If Drawedrows < 2 Then
      Return 0
    End If

    Try
      ' If reading the first selected index fails, selIndex stays 0, so that case is handled as a
      ' selection on the top row.
      selIndex = CType(PureLightgrid, PureComponents.EntrySet.Lists.LightGrid).Rows.SelectedIndicies(0) 'letzter Index
    Catch ex As Exception
    End Try


    ' A negative Delta moves the selection down one row.
    If (e.Delta < 0) Then
      'Minus-Delta
      If selIndex = CType(PureLightgrid, PureComponents.EntrySet.Lists.LightGrid).Rows.Count - 1 Then
        CType(PureLightgrid, PureComponents.EntrySet.Lists.LightGrid).ScrollToRow(CType(PureLightgrid, PureComponents.EntrySet.Lists.LightGrid).Rows.Count - 1) 'Weiterblättern
        ' On the last row the grid is scrolled to the end and -5 is returned without changing the
        ' selection.
        Return -5
      End If
      NewSelIndex = selIndex + 1
      ' Scrolling happens only when the new index is more than Drawedrows away from both ends.
      ' Example: 100 rows, Drawedrows 8, selIndex 20 gives 21, and since 21 < 92 and 21 > 8 the
      ' grid scrolls to row 13.
      If NewSelIndex < CType(PureLightgrid, PureComponents.EntrySet.Lists.LightGrid).Rows.Count - Drawedrows And NewSelIndex > Drawedrows Then
        CType(PureLightgrid, PureComponents.EntrySet.Lists.LightGrid).ScrollToRow(NewSelIndex - Drawedrows) 'Weiterblättern
      End If
    ElseIf (e.Delta > 0) Then
      'Plus-Delta
      'Weiterschalten
      If selIndex = 0 Then
        CType(PureLightgrid, PureComponents.EntrySet.Lists.LightGrid).ScrollToRow(0)
        ' On the first row the grid is scrolled to the top and -5 is returned.
        Return -5
      End If

      NewSelIndex = selIndex - 1
      ' Example: Drawedrows 8 and selIndex 20 give 19, and the grid scrolls to row 11; at index 8
      ' or less the grid is not scrolled.
      If NewSelIndex > Drawedrows Then
        CType(PureLightgrid, PureComponents.EntrySet.Lists.LightGrid).ScrollToRow(NewSelIndex - Drawedrows)
      End If
    End If
    ' With a Delta of 0 NewSelIndex stays 0, so row 0 is selected. The selection is set on the
    ' cell with index 1, so the grid needs at least two columns.
    CType(PureLightgrid, PureComponents.EntrySet.Lists.LightGrid).Rows(NewSelIndex).Cells(1).Selected = True
    Return NewSelIndex

  End Function

  Public Function LightGrid_SaveColumnLayoutOrder(ByVal LG As LightGrid) As String
    '************************************************************
    'Beschreibung:
    'Gibt die Einstellungen aller Spalten als String aus, eine Zeile je Spalte
    '************************************************************
    Dim Temps As String
    Dim i As Integer
    Temps = ""

    For i = 0 To LG.Columns.Count - 1
          ' The column Text is written as it is and later serves as the lookup key for the line.
          Temps = Temps & "Text:" & LG.Columns(i).Text & "@@@"
          Temps = Temps & "Width:" & LG.Columns(i).Width.ToString & "@@@"
          Temps = Temps & "BandVerticalIndex:" & LG.Columns(i).BandVerticalIndex.ToString & "@@@"
          Temps = Temps & "BandHorizontalIndex:" & LG.Columns(i).BandHorizontalIndex.ToString & "@@@"
          Temps = Temps & "Expanded:" & LG.Columns(i).Expanded.ToString & "@@@"
          Temps = Temps & "IsSorted:" & LG.Columns(i).IsSorted.ToString & "@@@"
          Temps = Temps & "LastSortState:" & LG.Columns(i).LastSortState.ToString & "@@@"
          Temps = Temps & "BandName:" & LG.Columns(i).BandName.ToString & "@@@"
          ' The last field ends with CrLf instead of "@@@", so the whole string ends in CrLf and
          ' splitting it leaves an empty last entry.
          Temps = Temps & "Visible:" & LG.Columns(i).Visible.ToString & vbCrLf
    Next

    Return Temps
  End Function

  ''' <summary>
  ''' Applies a string from LightGrid_SaveColumnLayoutOrder to the grid. For each column it searches
  ''' the lines for one starting with "TEXT:" plus the column text plus "@@@", ignoring case, and
  ''' assigns fields 1 to 8 by position without checking their keys. Columns without a matching line
  ''' keep their settings, and the function always returns an empty string.
  ''' </summary>
  Public Function LightGrid_LoadColumnLayoutOrder(ByVal lg As LightGrid, ByVal Eingabestring As String) As String
    '************************************************************
    'Beschreibung:
    'Bereitet den Eingabestring so auf, dass damit jeder Spalte die gewünschten Attribute zugewiesen werden:
    '************************************************************
    Dim Temps As String '----------------------Temporär
    Dim TempString As String = ""
    Dim TempArray() As String
    Dim FeldArray() As String 'Die Attribute einer Spalte
    Dim IndexDatensatz As Integer
    Dim IndexSpalte As Integer

    ' Lines are split on CrLf, the separator the save function writes.
    TempArray = Split(Eingabestring, vbCrLf)

    For IndexSpalte = 0 To lg.Columns.Count - 1
      For IndexDatensatz = 0 To TempArray.Length - 1
        Temps = TempArray(IndexDatensatz)
        'Datensatz prüfen der Temp entspricht
        If Temps.ToUpper.StartsWith("TEXT:" & lg.Columns(IndexSpalte).Text.ToUpper & "@@@") = True Then
          FeldArray = Split(Temps, "@@@")

          'Länge der Spalte
          TempString = Mid(FeldArray(1), InStr(FeldArray(1), ":") + 1)
          ' CType throws on a non-numeric width, and nothing here catches it, so columns before
          ' that line have already been changed when the error reaches the caller.
          lg.Columns(IndexSpalte).Width = CType(TempString, Integer)

          'FeldArray(2) = "BandVerticalIndex:..."
          TempString = Mid(FeldArray(2), InStr(FeldArray(2), ":") + 1)
          lg.Columns(IndexSpalte).BandVerticalIndex = CType(TempString, Integer)

          'FeldArray(3) = "BandHorizontalIndex:..."
          TempString = Mid(FeldArray(3), InStr(FeldArray(3), ":") + 1)
          lg.Columns(IndexSpalte).BandHorizontalIndex = CType(TempString, Integer)

          'FeldArray(4) = "Expanded:False"
          TempString = Mid(FeldArray(4), InStr(FeldArray(4), ":") + 1)
          ' Only "TRUE" in any case expands the column; any other text collapses it.
          Select Case TempString.ToUpper
            Case "TRUE"
              lg.Columns(IndexSpalte).Expanded = True
            Case Else
              lg.Columns(IndexSpalte).Expanded = False
          End Select

          'FeldArray(5) = "IsSorted:False"
          TempString = Mid(FeldArray(5), InStr(FeldArray(5), ":") + 1)
          Select Case TempString.ToUpper
            Case "TRUE"
              Dim TempStringSortState As String
              lg.Columns(IndexSpalte).IsSorted = True
              'FeldArray(6) = "LastSortState:NotSorted"
              TempStringSortState = Mid(FeldArray(6), InStr(FeldArray(6), ":") + 1)
              ' The sort direction is read only when IsSorted is TRUE, and every value except
              ' "DESCENDING" becomes Ascending.
              Select Case TempStringSortState.ToUpper
                Case "DESCENDING"
                  lg.Columns(IndexSpalte).LastSortState = PureComponents.EntrySet.Lists.SortDirection.Descending
                Case Else
                  lg.Columns(IndexSpalte).LastSortState = PureComponents.EntrySet.Lists.SortDirection.Ascending
              End Select
            Case Else
              lg.Columns(IndexSpalte).IsSorted = False
          End Select

          'FeldArray(7) = "BandName:"
          TempString = Mid(FeldArray(7), InStr(FeldArray(7), ":") + 1)
          ' Because only the first colon separates key and value, a band name that itself contains
          ' a colon is kept whole.
          lg.Columns(IndexSpalte).BandName = TempString

          'FeldArray(8) = "Visible:False"
          TempString = Mid(FeldArray(8), InStr(FeldArray(8), ":") + 1)
          Select Case TempString.ToUpper
            Case "TRUE"
              lg.Columns(IndexSpalte).Visible = True
            Case Else
              lg.Columns(IndexSpalte).Visible = False
          End Select
          ' Leaves only the inner loop, so with two columns of the same text each of them takes
          ' the first matching line.
          Exit For
        End If
      Next
    Next

    Return ""
  End Function

  ''' <summary>
  ''' Colours every cell of Vorgabe_Spalte orange where it differs from the same row's
  ''' Feldzuweisung_Spalte and transparent where it matches. With CaseSensitiv False both texts are
  ''' upper-cased and trimmed, so "Abc " and "ABC" count as equal; with True they differ. Any
  ''' exception, such as a column index outside the row, is swallowed and leaves the rows before it
  ''' coloured.
  ''' </summary>
  Public Sub LightGrid_Unterschiede_einfaerben(ByVal LG As LightGrid, ByVal Feldzuweisung_Spalte As Integer, ByVal Vorgabe_Spalte As Integer, Optional ByVal CaseSensitiv As Boolean = True)
    '************************************************************
    'Unterschiede einer LightGird farbig markieren (read-only)

    'Vorgabe_Spalte: Spalte wo die Daten beim Einlesen rein kopiert wurden 
    '************************************************************
    Dim i As Integer

    Try
      For i = 0 To LG.Rows.Count - 1
        LG.Rows(i).Cells(Vorgabe_Spalte).UseLocalStyle = True
        If CaseSensitiv = True Then
          If LG.Rows(i).Cells(Feldzuweisung_Spalte).Text <> LG.Rows(i).Cells(Vorgabe_Spalte).Text Then
            LG.Rows(i).Cells(Vorgabe_Spalte).Style.BackColor = Color.Orange
          Else
            LG.Rows(i).Cells(Vorgabe_Spalte).Style.BackColor = Color.Transparent
          End If
        Else
          If LG.Rows(i).Cells(Feldzuweisung_Spalte).Text.ToUpper.Trim <> LG.Rows(i).Cells(Vorgabe_Spalte).Text.ToUpper.Trim Then
            LG.Rows(i).Cells(Vorgabe_Spalte).Style.BackColor = Color.Orange
          Else
            LG.Rows(i).Cells(Vorgabe_Spalte).Style.BackColor = Color.Transparent
          End If
        End If
      Next
    Catch ex As Exception
    End Try

  End Sub

  ''' <summary>
  ''' Colours the Feldname_Spalte cell of each row light grey when the GESPERRT_Spalte text, trimmed
  ''' and in any case, equals "TRUE", e.g. " true " turns grey but "1" does not; other rows become
  ''' transparent. Exceptions are swallowed like in LightGrid_Unterschiede_einfaerben.
  ''' </summary>
  Public Sub LightGrid_Gesperrt_einfaerben(ByVal LG As LightGrid, ByVal GESPERRT_Spalte As Integer, ByVal Feldname_Spalte As Integer)
    '************************************************************
    'Die Sperrung gelesener Daten farbig markieren (read-only)

    'GESPERRT_Spalte: Spalte wo das Feld GESPERRT gespeichert ist.
    'Feldname_Spalte: Spalte, die eingefärbt wird
    '************************************************************
    Dim i As Integer

    Try
      For i = 0 To LG.Rows.Count - 1
        LG.Rows(i).Cells(Feldname_Spalte).UseLocalStyle = True
        If LG.Rows(i).Cells(GESPERRT_Spalte).Text.ToUpper.Trim = "TRUE" Then
          LG.Rows(i).Cells(Feldname_Spalte).Style.BackColor = Color.LightGray
        Else
          LG.Rows(i).Cells(Feldname_Spalte).Style.BackColor = Color.Transparent
        End If
      Next
    Catch ex As Exception
    End Try

  End Sub



  ''' <summary>
  ''' Collects the controls of a form into a new list, depth first, with each control placed before
  ''' its own children.
  ''' </summary>
  Public Function PureAllControls(ByVal frm As Form) As ArrayList
    '************************************************************
    'Beschreibung:
    'Funktion ruft die Funktion PureAddContainerControls auf, die alle Controls aus tabPAges und Gropbox esw einliest
    '************************************************************
    Dim Temp As New ArrayList

    PureAddContainerControls(frm, Temp)

    Return (Temp)
  End Function

  ''' <summary>
  ''' Adds every control below ctlContainer to colControls and recurses into each one. For a
  ''' PureComponents or WinForms TabControl, neither the tab control nor its pages are added; only
  ''' the controls on the pages and their descendants are. Any other control is added itself and
  ''' then searched for children.
  ''' </summary>
  Public Sub PureAddContainerControls(ByVal ctlContainer As Control, ByVal colControls As ArrayList)
    '************************************************************
    'Beschreibung:
    'Liest alle Controls aus tabPAges und Gropbox esw einliest
    'Anmerkung:
    'Die Steuerelemente im Formular in einer ArrayList ablegen

    '************************************************************
    For Each ctl As Control In ctlContainer.Controls
      If TypeOf ctl Is PureComponents.EntrySet.Controls.TabControl Then
        For Each ctlTabPage As PureComponents.EntrySet.Controls.TabPage In CType(ctl, PureComponents.EntrySet.Controls.TabControl).Pages
          For Each ctlOnTabPage As Control In ctlTabPage.Controls
            colControls.Add(ctlOnTabPage)
            ' The recursion uses the control's Controls collection, so a tab control placed on a
            ' page is added itself and searched through Controls instead of its Pages.
            PureAddContainerControls(ctlOnTabPage, colControls)
          Next
        Next
      ElseIf TypeOf ctl Is TabControl Then
        For Each ctlTabPage As TabPage In CType(ctl, TabControl).TabPages
          For Each ctlOnTabPage As Control In ctlTabPage.Controls
            colControls.Add(ctlOnTabPage)
            PureAddContainerControls(ctlOnTabPage, colControls)
          Next
        Next
      Else
        colControls.Add(ctl)
        PureAddContainerControls(ctl, colControls)
      End If
    Next
  End Sub
End Module
