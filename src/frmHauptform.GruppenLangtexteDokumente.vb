' Three BackgroundWorker handlers enrich the ARTIKEL table of SHKDataset in place by adding string
' columns and filling them from related tables. Group descriptions come from GRUPPEN, long-text
' lines from LANGTEXTE, and document paths and attributes from ARTIKELDOKUMENTENZUORDNUNGEN,
' matched against the files below Hersteller_Hauptordner. Each DoWork loop walks its source rows,
' reports progress through one reused BGWProgress object tagged FORTSCHRITTSANZEIGE, checks for
' cancellation after every row and sets e.Result to 100 when it finishes. The ProgressChanged
' handlers run on the UI thread and drive the shared progress bar and label. The
' RunWorkerCompleted handlers hide the bar and label, reset the cursor and log the outcome through
' Protokoll.
Imports PrilaVel.My.Resources
Imports PureComponents.EntrySet
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Data.SqlClient
Imports FirebirdSql.Data.FirebirdClient


Partial Public Class frmHauptform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Looks up four group descriptions for every article and writes them into four description
    ''' columns. An article row is written only when at least one of the four lookups succeeds.
    ''' </summary>
    Private Sub BGWGruppen_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGWGruppen.DoWork
        Dim BGWsender As BackgroundWorker = CType(sender, BackgroundWorker)
        Dim Progress As BGWProgress = New BGWProgress
        Dim Counter As Integer = 0
        Dim Rekordanzahl As Integer = 0
        Dim rowArtikel As DataRow
        Dim WarengruppenID As String = ""
        Dim ProduktgruppenID As String = ""
        Dim RabattgruppenID As String = ""
        Dim BonusgruppenID As String = ""
        Dim htGruppen As New Hashtable
        Dim strGruppenKey As String = ""
        Dim strWGBez As String = ""
        Dim strPGBez As String = ""
        Dim strRGBez As String = ""
        Dim strBGBez As String = ""


        ' The total is the row count plus one, so the in-loop test Counter = Rekordanzahl cannot
        ' match and reports fire on row 1 and every 500th row. Example: 1000 articles give 1001,
        ' and rows 1, 500 and 1000 report 100/1001, 50000/1001 and 100000/1001 percent, which
        ' implicit conversion rounds to 0, 50 and 100.
        Rekordanzahl = SHKDataset.Tables("ARTIKEL").Rows.Count + 1
        Counter = 0

        ' Columns are added only when missing, so a second run on the same dataset reuses them
        ' instead of throwing on a duplicate column name.
        If SHKDataset.Tables("ARTIKEL").Columns.Contains("WARENGRUPPEN_BEZ") = False Then
            SHKDataset.Tables("ARTIKEL").Columns.Add("WARENGRUPPEN_BEZ", GetType(String))
        End If

        If SHKDataset.Tables("ARTIKEL").Columns.Contains("PRODUKTGRUPPEN_BEZ") = False Then
            SHKDataset.Tables("ARTIKEL").Columns.Add("PRODUKTGRUPPEN_BEZ", GetType(String))
        End If

        If SHKDataset.Tables("ARTIKEL").Columns.Contains("RABATTGRUPPEN_BEZ") = False Then
            SHKDataset.Tables("ARTIKEL").Columns.Add("RABATTGRUPPEN_BEZ", GetType(String))
        End If

        If SHKDataset.Tables("ARTIKEL").Columns.Contains("BONUSGRUPPEN_BEZ") = False Then
            SHKDataset.Tables("ARTIKEL").Columns.Add("BONUSGRUPPEN_BEZ", GetType(String))
        End If


        '''' Hashtable für Gruppenbezeichnungen anlegen
        For Each rowGruppe As DataRow In SHKDataset.Tables("GRUPPEN").Rows
            ' The key joins the trimmed group kind and group number, e.g. kind WG with number 12
            ' gives WG_12. The article loop builds the same shape with the WG_, PG_, RG_ and BG_
            ' prefixes. When GRUPPEN holds the same key twice, the first description wins.
            strGruppenKey = rowGruppe("GRUPPENART").ToString.Trim & "_" & rowGruppe("GRUPPENNUMMER").ToString.Trim
            If htGruppen.ContainsKey(strGruppenKey) = False Then
                htGruppen.Add(strGruppenKey, rowGruppe("GRUPPENBEZEICHNUNG").ToString)
            End If
        Next


        For Each rowArtikel In SHKDataset.Tables("ARTIKEL").Rows

            strWGBez = ""
            WarengruppenID = ""
            ' A DBNull value makes CStr throw, and so does a missing column. The catch turns
            ' either case into an empty ID, so the article gets no description for this group.
            Try
                WarengruppenID = CStr(rowArtikel("WARENGRUPPEN_ID")).Trim
            Catch ex As Exception
                WarengruppenID = ""
            End Try
            ' The ID is trimmed like the group number in the key, so blanks around it do not stop
            ' the lookup.
            If WarengruppenID.Length > 0 Then
                strGruppenKey = "WG_" & WarengruppenID
                If htGruppen.ContainsKey(strGruppenKey) Then
                    strWGBez = htGruppen(strGruppenKey)
                End If
            End If

            ' The same read, trim and look-up pattern repeats for the other three group kinds.
            ' Each description variable is reset first so that a value from the previous article
            ' cannot carry over.
            strPGBez = ""
            ProduktgruppenID = ""
            Try
                ProduktgruppenID = CStr(rowArtikel("PRODUKTGRUPPEN_ID")).Trim
            Catch ex As Exception
                ProduktgruppenID = ""
            End Try
            If ProduktgruppenID.Length > 0 Then
                strGruppenKey = "PG_" & ProduktgruppenID
                If htGruppen.ContainsKey(strGruppenKey) Then
                    strPGBez = htGruppen(strGruppenKey)
                End If
            End If

            strRGBez = ""
            RabattgruppenID = ""
            Try
                RabattgruppenID = CStr(rowArtikel("RABATTGRUPPEN_ID")).Trim
            Catch ex As Exception
                RabattgruppenID = ""
            End Try
            If RabattgruppenID.Length > 0 Then
                strGruppenKey = "RG_" & RabattgruppenID
                If htGruppen.ContainsKey(strGruppenKey) Then
                    strRGBez = htGruppen(strGruppenKey)
                End If
            End If

            strBGBez = ""
            BonusgruppenID = ""
            Try
                BonusgruppenID = CStr(rowArtikel("BONUSGRUPPEN_ID")).Trim
            Catch ex As Exception
                BonusgruppenID = ""
            End Try
            If BonusgruppenID.Length > 0 Then
                strGruppenKey = "BG_" & BonusgruppenID
                If htGruppen.ContainsKey(strGruppenKey) Then
                    strBGBez = htGruppen(strGruppenKey)
                End If
            End If

            ' If none of the lookups succeeds, the row keeps whatever the columns already held,
            ' which is DBNull for freshly added columns. If any lookup succeeds, all four columns
            ' are overwritten, with empty strings for the misses.
            If strWGBez <> "" Or strPGBez <> "" Or strRGBez <> "" Or strBGBez <> "" Then
                rowArtikel.BeginEdit()
                rowArtikel.Item("WARENGRUPPEN_BEZ") = strWGBez
                rowArtikel.Item("PRODUKTGRUPPEN_BEZ") = strPGBez
                rowArtikel.Item("RABATTGRUPPEN_BEZ") = strRGBez
                rowArtikel.Item("BONUSGRUPPEN_BEZ") = strBGBez
                rowArtikel.EndEdit()
            End If

            Counter = Counter + 1
            ' Reporting on the first row and then every 500th row limits cross-thread UI updates.
            ' ReportProgress takes an Integer, so the Double quotient from / is rounded by
            ' implicit conversion.
            If Counter = 1 Or Counter Mod 500 = 0 Or Counter = Rekordanzahl Then
                Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                Progress.Counter = Counter
                Progress.Rekordanzahl = Rekordanzahl
                BGWsender.ReportProgress(Counter * 100 / Rekordanzahl, Progress)
            End If

            ' Cancellation is checked after the row is written, so rows processed so far keep
            ' their new values. e.Result stays unset, and the completed handler takes its
            ' Cancelled branch.
            If BGWsender.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If
        Next

        ' The final report pins the bar to 100 regardless of rounding. A Result of 100 is what
        ' RunWorkerCompleted treats as a full run.
        Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
        Progress.Counter = Rekordanzahl
        Progress.Rekordanzahl = Rekordanzahl
        BGWsender.ReportProgress(100, Progress)
        e.Result = 100

    End Sub

    ''' <summary>
    ''' Runs on the UI thread. Counter and Rekordanzahl are read when this handler runs, from the
    ''' BGWProgress object the worker keeps updating.
    ''' </summary>
    Private Sub BGWGruppen_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BGWGruppen.ProgressChanged
        Dim Progress As BGWProgress = CType(e.UserState, BGWProgress)

        If Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE Then
            ' The first report makes the bar and label visible and sets Maximum to 101, so a value
            ' of 100 is always in range. Refresh then repaints the form at once.
            If lblPBarFortschritt.Visible = False Then
                lblPBarFortschritt.Visible = True
                PBarFortschritt.Visible = True
                PBarFortschritt.Maximum = 101
                Me.Refresh()
            End If
            ' Maximum is enforced on every report, not only on first show, so a different maximum
            ' on the visible bar is corrected before Value is assigned.
            If Not PBarFortschritt.Maximum = 101 Then
                PBarFortschritt.Maximum = 101
            End If
            ' A Value outside 0 to Maximum makes the ProgressBar throw
            ' ArgumentOutOfRangeException. The empty catch drops such an update instead of
            ' breaking the UI thread. The label reads, for example, Gruppen - 500/1001.
            Try
                lblPBarFortschritt.Text = "Gruppen - " & Progress.Counter.ToString & "/" & Progress.Rekordanzahl.ToString
                PBarFortschritt.Value = e.ProgressPercentage
            Catch ex As Exception

            End Try
        ElseIf Progress.Art = BGWProgressArt.FEHLER Then
        ElseIf Progress.Art = BGWProgressArt.MELDUNG Then
        End If
    End Sub


    ''' <summary>
    ''' After hiding the progress controls, the handler branches in a fixed order: Error, then
    ''' Cancelled, then Result. The order matters because reading e.Result after a failed or
    ''' cancelled run throws InvalidOperationException.
    ''' </summary>
    Private Sub BGWGruppen_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWGruppen.RunWorkerCompleted
        PBarFortschritt.Visible = False
        lblPBarFortschritt.Visible = False
        Cursor.Current = Cursors.Default

        ' An exception thrown inside DoWork arrives here. Its message, stack trace, source and
        ' inner exception are written to the log, Abbruch_angefordert is set to True, the log
        ' folder is opened and the same text is shown.
        If Not e.Error Is Nothing Then
            Meldung = "Ein Fehler ist bei BGWGruppen aufgetreten. Bitte mailen Sie das Protokoll zur Überprüfung an Allerex."
            Meldung = Meldung & vbNewLine
            Meldung = Meldung & "Message: " & e.Error.Message & vbNewLine
            Meldung = Meldung & "Stacktrace: " & e.Error.StackTrace.ToString() & vbNewLine
            Meldung = Meldung & "Source: " & e.Error.Source & vbNewLine
            If Not IsNothing(e.Error.InnerException) Then
                Meldung = Meldung & "InnerException: " & e.Error.InnerException.ToString() & vbNewLine
            End If
            Protokoll.WriteErrorEntry("BGWGruppen_RunWorkerCompleted: " & Meldung)
            Abbruch_angefordert = True
            Protokollordneröffnen()
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
        ElseIf e.Cancelled Then
            Meldung = "Abbruch bei Gruppen"
            Protokoll.WriteEntryProcedure(Meldung, 999)
        Else
            ' Results 100 and 50 both count as complete and are logged as such. A result of 50
            ' additionally shows the demo-limit notice.
            If CInt(e.Result) = 100 Or CInt(e.Result) = 50 Then
                Meldung = "Alle Gruppen wurden übernommen."
                Protokoll.WriteEntryProcedure(Meldung, 999)
            End If
            ' Any result other than 100 or 50 is reported like an error: it is logged, the log
            ' folder is opened and a message box is shown.
            If CInt(e.Result) <> 100 Then
                If CInt(e.Result) = 50 Then
                    MessageBox.Show("In der DEMO Version sind nur 300 Artikel je Quelltabelle zugelassen.")
                Else
                    Meldung = "Ein Fehler ist bei BGWGruppen aufgetreten. Bitte mailen Sie das Protokoll zur Überprüfung an Allerex."
                    Meldung = Meldung & vbNewLine
                    Meldung = Meldung & "Message: " & e.Error.Message & vbNewLine
                    Meldung = Meldung & "Stacktrace: " & e.Error.StackTrace.ToString() & vbNewLine
                    Meldung = Meldung & "Source: " & e.Error.Source & vbNewLine
                    If Not IsNothing(e.Error.InnerException) Then
                        Meldung = Meldung & "InnerException: " & e.Error.InnerException.ToString() & vbNewLine
                    End If
                    Protokoll.WriteErrorEntry("BGWGruppen_RunWorkerCompleted: " & Meldung)
                    Protokollordneröffnen()
                    MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' For each article with a long-text number, collects its lines from LANGTEXTE and spreads them
    ''' into one column per line number (LANGTEXTZEILE_1, LANGTEXTZEILE_2 and so on). Each column is
    ''' created the first time its line number appears.
    ''' </summary>
    Private Sub BGWLangtexte_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGWLangtexte.DoWork
        Dim BGWsender As BackgroundWorker = CType(sender, BackgroundWorker)
        Dim Progress As BGWProgress = New BGWProgress
        Dim strLangtextzeile As String = ""
        Dim htLangtextzeile As New Hashtable
        Dim Counter As Integer = 0
        Dim Rekordanzahl As Integer = 0
        Dim rowArtikel As DataRow
        Dim Langtextnummer As String = ""
        Dim Langtextzeilen_Nummern As New List(Of Integer)
        Dim Langtextzeile_Nummer As Integer = 0
        Dim Langtextzeile_Text As String = ""

        Langtextzeilen_Nummern.Clear()


        ' Uses the same total and reporting scheme as the group step: the ARTIKEL row count plus
        ' one.
        Rekordanzahl = SHKDataset.Tables("ARTIKEL").Rows.Count + 1
        Counter = 0

        For Each rowArtikel In SHKDataset.Tables("ARTIKEL").Rows
            Dim rowLangtexte As DataRow

            ' Any exception while reading the long-text number, such as a missing column, leaves
            ' the article without long texts.
            Try
                Langtextnummer = StringNOTDBNull(rowArtikel("LANGTEXTNUMMER"), "")
            Catch ex As Exception
                Langtextnummer = ""
            End Try

            If Langtextnummer <> "" Then
                ' The per-article table is cleared so that lines from the previous article are not
                ' written into this one.
                htLangtextzeile.Clear()

                Dim rowsLangtextArtikel() As DataRow

                ' Single quotes are doubled for the DataTable.Select filter, so a number like 12'A
                ' becomes 12''A and cannot end the string literal early. Select scans LANGTEXTE
                ' once per article.
                rowsLangtextArtikel = SHKDataset.Tables("LANGTEXTE").Select("Langtextnummer='" & Langtextnummer.Replace("'", "''") & "'")
                If rowsLangtextArtikel.Length > 0 Then
                    For Each rowLangtexte In rowsLangtextArtikel
                        ' Val reads the leading number of the value, e.g. "3" gives 3 and a
                        ' non-numeric text gives 0. The result is narrowed to Integer, and the
                        ' column name is built from it.
                        Langtextzeile_Nummer = Val(rowLangtexte("LANGTEXTZEILENNUMMER"))
                        Langtextzeile_Text = StringNOTDBNull(rowLangtexte("Langtextzeile"), "").Trim
                        ' Langtextzeilen_Nummern remembers the numbers whose column this run
                        ' created, which spares the Columns lookup for them. Numbers whose column
                        ' already existed are checked against Columns every time.
                        If Not Langtextzeilen_Nummern.Contains(Langtextzeile_Nummer) Then
                            If SHKDataset.Tables("ARTIKEL").Columns.Contains("LANGTEXTZEILE_" & Langtextzeile_Nummer.ToString) = False Then
                                SHKDataset.Tables("ARTIKEL").Columns.Add("LANGTEXTZEILE_" & Langtextzeile_Nummer.ToString, GetType(String))
                                Langtextzeilen_Nummern.Add(Langtextzeile_Nummer)
                            End If
                        End If
                        ' Hashtable.Add requires each line number to occur only once per long-text
                        ' number. A repeated line number throws ArgumentException, which ends the
                        ' worker and reaches the completed handler as e.Error.
                        htLangtextzeile.Add(Langtextzeile_Nummer, Langtextzeile_Text)
                    Next
                End If

                ' Only line numbers present for this article are written, and columns for other
                ' line numbers keep their previous value. Enumeration order does not matter, since
                ' each entry goes to its own column.
                If htLangtextzeile.Count <> 0 Then
                    rowArtikel.BeginEdit()
                    For Each entry As DictionaryEntry In htLangtextzeile
                        rowArtikel.Item("LANGTEXTZEILE_" & entry.Key.ToString) = entry.Value.ToString
                    Next
                    rowArtikel.EndEdit()
                End If
            End If

            ' Progress is throttled to the first row and every 500th row, as in the group step.
            Counter = Counter + 1
            If Counter = 1 Or Counter Mod 500 = 0 Or Counter = Rekordanzahl Then
                Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                Progress.Counter = Counter
                Progress.Rekordanzahl = Rekordanzahl
                BGWsender.ReportProgress(Counter * 100 / Rekordanzahl, Progress)
            End If

            ' Articles written before cancellation keep their long-text columns, and e.Result
            ' stays unset.
            If BGWsender.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If
        Next

        Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
        Progress.Counter = Rekordanzahl
        Progress.Rekordanzahl = Rekordanzahl
        BGWsender.ReportProgress(100, Progress)
        e.Result = 100

    End Sub

    ''' <summary>
    ''' Behaves like the group progress handler, but the label reads Langtexte followed by the count
    ''' and the total.
    ''' </summary>
    Private Sub BGWLangtexte_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BGWLangtexte.ProgressChanged
        Dim Progress As BGWProgress = CType(e.UserState, BGWProgress)

        If Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE Then
            If lblPBarFortschritt.Visible = False Then
                lblPBarFortschritt.Visible = True
                PBarFortschritt.Visible = True
                PBarFortschritt.Maximum = 101
                Me.Refresh()
            End If
            If Not PBarFortschritt.Maximum = 101 Then
                PBarFortschritt.Maximum = 101
            End If
            Try
                lblPBarFortschritt.Text = "Langtexte - " & Progress.Counter.ToString & "/" & Progress.Rekordanzahl.ToString
                PBarFortschritt.Value = e.ProgressPercentage
            Catch ex As Exception

            End Try
        ElseIf Progress.Art = BGWProgressArt.FEHLER Then
        ElseIf Progress.Art = BGWProgressArt.MELDUNG Then
        End If
    End Sub


    ''' <summary>
    ''' Mirrors the group completion handler, including the Error, Cancelled, Result order that
    ''' keeps e.Result from being read after a failure or cancellation.
    ''' </summary>
    Private Sub BGWLangtexte_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWLangtexte.RunWorkerCompleted
        PBarFortschritt.Visible = False
        lblPBarFortschritt.Visible = False
        Cursor.Current = Cursors.Default

        If Not e.Error Is Nothing Then
            Meldung = "Ein Fehler ist bei BGWLangtexte aufgetreten. Bitte mailen Sie das Protokoll zur Überprüfung an Allerex."
            Meldung = Meldung & vbNewLine
            Meldung = Meldung & "Message: " & e.Error.Message & vbNewLine
            Meldung = Meldung & "Stacktrace: " & e.Error.StackTrace.ToString() & vbNewLine
            Meldung = Meldung & "Source: " & e.Error.Source & vbNewLine
            If Not IsNothing(e.Error.InnerException) Then
                Meldung = Meldung & "InnerException: " & e.Error.InnerException.ToString() & vbNewLine
            End If
            Protokoll.WriteErrorEntry("BGWLangtexte_RunWorkerCompleted: " & Meldung)
            Abbruch_angefordert = True
            Protokollordneröffnen()
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
        ElseIf e.Cancelled Then
            Meldung = "Abbruch bei Langtexte"
            Protokoll.WriteEntryProcedure(Meldung, 999)
        Else
            ' Results 100 and 50 are logged as complete, and 50 also shows the demo-limit notice.
            If CInt(e.Result) = 100 Or CInt(e.Result) = 50 Then
                Meldung = "Alle Langtexte wurden übernommen."
                Protokoll.WriteEntryProcedure(Meldung, 999)
            End If
            ' Any other result value takes the error-report path, with logging, the log folder
            ' opened and a message box.
            If CInt(e.Result) <> 100 Then
                If CInt(e.Result) = 50 Then
                    MessageBox.Show("In der DEMO Version sind nur 300 Artikel je Quelltabelle zugelassen.")
                Else
                    Meldung = "Ein Fehler ist bei BGWLangtexte aufgetreten. Bitte mailen Sie das Protokoll zur Überprüfung an Allerex."
                    Meldung = Meldung & vbNewLine
                    Meldung = Meldung & "Message: " & e.Error.Message & vbNewLine
                    Meldung = Meldung & "Stacktrace: " & e.Error.StackTrace.ToString() & vbNewLine
                    Meldung = Meldung & "Source: " & e.Error.Source & vbNewLine
                    If Not IsNothing(e.Error.InnerException) Then
                        Meldung = Meldung & "InnerException: " & e.Error.InnerException.ToString() & vbNewLine
                    End If
                    Protokoll.WriteErrorEntry("BGWLangtexte_RunWorkerCompleted: " & Meldung)
                    Protokollordneröffnen()
                    MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    '''  Die Dokumenten ohne Verknüpfung zur Hauptebene suchen.
    ''' </summary>

    Private Sub BGWDokumente_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGWDokumente.DoWork
        ' Resolves each article-document assignment to a file below Hersteller_Hauptordner. Its
        ' path, substitute flag, description and sort order are stored in ARTIKEL columns named
        ' after the document type and usage.
        Dim BGWsender As BackgroundWorker = CType(sender, BackgroundWorker)
        Dim Progress As BGWProgress = New BGWProgress
        Dim WerksartikelnummerArtikel = ""
        Dim listSpaltennamen As New List(Of String)
        Dim strDokumentenname As String = ""
        Dim strDokumenttyp As String = ""
        Dim strVerwendung As String = ""
        Dim strStellvertreter As String = ""
        Dim strBezeichnung As String = ""
        Dim strSortierfolge As String = ""
        Dim Dateipfad As String
        Dim Dateipfade As ReadOnlyCollection(Of String)
        Dim htDatei_Datei As New Hashtable
        Dim strDateiname As String = ""
        Dim lngRekordanzahl As Integer = 0
        Dim lngCounter As Integer = 0
        Dim strDokumenteneigenschaft As String = ""
        Dim rowArtikel As DataRow

        listSpaltennamen.Clear()

        ' Progress counts assignment rows rather than articles, plus one, as in the other steps.
        lngRekordanzahl = SHKDataset.Tables("ARTIKELDOKUMENTENZUORDNUNGEN").Rows.Count + 1
        lngCounter = 0


        ' Zunächst das gesamte Verzeichnisbaum einlesen (Hersteller_Hauptordner) 
        ' in eine Hashtable Dateiname - Pfad\Dateiname

        Dateipfade = My.Computer.FileSystem.GetFiles(Hersteller_Hauptordner, FileIO.SearchOption.SearchAllSubDirectories, "*.*")

        ' Keys are lower-cased file names without their folder, so the lookup ignores case. When
        ' the same name exists in several subfolders, only the first path returned by GetFiles is
        ' kept. GetFiles throws if the folder does not exist, before any row is processed.
        For Each Dateipfad In Dateipfade
            strDateiname = System.IO.Path.GetFileName(Dateipfad)
            If htDatei_Datei.ContainsKey(strDateiname.ToLower) = False Then
                htDatei_Datei.Add(strDateiname.ToLower, Dateipfad)
            End If
        Next

        For Each rowDokumente As DataRow In SHKDataset.Tables("ARTIKELDOKUMENTENZUORDNUNGEN").Rows
            ' The article number and document name are trimmed. Rows with an empty document name
            ' are skipped but still counted for progress.
            WerksartikelnummerArtikel = StringNOTDBNull(rowDokumente("Werksartikelnummer"), "").Trim
            strDokumentenname = StringNOTDBNull(rowDokumente("Dokument"), "").Trim
            If strDokumentenname <> "" Then

                ' Nun den Dateinamen suchen
                If htDatei_Datei.ContainsKey(strDokumentenname.ToLower) Then
                    ' When the file is found, its full path replaces the bare name; otherwise the
                    ' name from the table is stored unchanged.
                    strDokumentenname = htDatei_Datei(strDokumentenname.ToLower)
                End If

                strDokumenttyp = StringNOTDBNull(rowDokumente("Dokumententyp"), "").Trim
                strVerwendung = StringNOTDBNull(rowDokumente("Bild_Verwendung"), "").Trim
                strStellvertreter = StringNOTDBNull(rowDokumente("Stellvertreterkennzeichen"), "").Trim
                strBezeichnung = StringNOTDBNull(rowDokumente("Dokument_Bezeichnung"), "").Trim
                strSortierfolge = StringNOTDBNull(rowDokumente("Dokument_Sortierreihenfolge"), "").Trim

                ' The article number must be a key of Werksartikelnummer_RowNumber_Hashtable,
                ' whose value serves as the row index into ARTIKEL. Unknown numbers are logged and
                ' their row is skipped.
                If Werksartikelnummer_RowNumber_Hashtable.ContainsKey(WerksartikelnummerArtikel) = False Then
                    Protokoll.WriteEntry("Die Werksartikelnummer: " & WerksartikelnummerArtikel & " ist in der Dokumententabelle vorhanden - nicht aber in der Artikeltabelle. Datensatz wird übersprungen.", 999)
                Else
                    rowArtikel = SHKDataset.Tables("ARTIKEL").Rows(Werksartikelnummer_RowNumber_Hashtable(WerksartikelnummerArtikel))

                    ' The column name joins document type and usage directly, e.g. type PDF with
                    ' an empty usage gives DOK_PDF, DOK_PDF_STELLVERTRETER, DOK_PDF_BEZ and
                    ' DOK_PDF_SORTIERUNG. When one article has several rows with the same type and
                    ' usage, the later row overwrites the earlier one.
                    strDokumenteneigenschaft = "DOK_" & strDokumenttyp & strVerwendung
                    ' listSpaltennamen holds the names already handled in this run, so
                    ' Columns.Contains is checked only once per name.
                    If listSpaltennamen.Contains(strDokumenteneigenschaft) = False Then
                        ' Neue Spalte anlegen mit Dokumentennamen und Stellvertreter
                        If SHKDataset.Tables("ARTIKEL").Columns.Contains(strDokumenteneigenschaft) = False Then
                            SHKDataset.Tables("ARTIKEL").Columns.Add(strDokumenteneigenschaft, GetType(String))
                        End If
                        listSpaltennamen.Add(strDokumenteneigenschaft)
                    End If
                    ' BeginEdit here and EndEdit after the sort order keep all four values of one
                    ' assignment within a single row edit.
                    rowArtikel.BeginEdit()
                    rowArtikel.Item(strDokumenteneigenschaft) = strDokumentenname

                    strDokumenteneigenschaft = "DOK_" & strDokumenttyp & strVerwendung & "_STELLVERTRETER"
                    If listSpaltennamen.Contains(strDokumenteneigenschaft) = False Then
                        ' Neue Spalte anlegen mit Dokumentennamen und Stellvertreter
                        If SHKDataset.Tables("ARTIKEL").Columns.Contains(strDokumenteneigenschaft) = False Then
                            SHKDataset.Tables("ARTIKEL").Columns.Add(strDokumenteneigenschaft, GetType(String))
                        End If
                        listSpaltennamen.Add(strDokumenteneigenschaft)
                    End If
                    rowArtikel.Item(strDokumenteneigenschaft) = strStellvertreter

                    strDokumenteneigenschaft = "DOK_" & strDokumenttyp & strVerwendung & "_BEZ"
                    If listSpaltennamen.Contains(strDokumenteneigenschaft) = False Then
                        If SHKDataset.Tables("ARTIKEL").Columns.Contains(strDokumenteneigenschaft) = False Then
                            SHKDataset.Tables("ARTIKEL").Columns.Add(strDokumenteneigenschaft, GetType(String))
                        End If
                        listSpaltennamen.Add(strDokumenteneigenschaft)
                    End If
                    rowArtikel.Item(strDokumenteneigenschaft) = strBezeichnung

                    strDokumenteneigenschaft = "DOK_" & strDokumenttyp & strVerwendung & "_SORTIERUNG"
                    If listSpaltennamen.Contains(strDokumenteneigenschaft) = False Then
                        If SHKDataset.Tables("ARTIKEL").Columns.Contains(strDokumenteneigenschaft) = False Then
                            SHKDataset.Tables("ARTIKEL").Columns.Add(strDokumenteneigenschaft, GetType(String))
                        End If
                        listSpaltennamen.Add(strDokumenteneigenschaft)
                    End If
                    rowArtikel.Item(strDokumenteneigenschaft) = strSortierfolge
                    rowArtikel.EndEdit()
                End If
            End If

            ' Progress and cancellation work as in the other workers, and skipped rows are counted
            ' too.
            lngCounter = lngCounter + 1
            If lngCounter = 1 Or lngCounter Mod 500 = 0 Or lngCounter = lngRekordanzahl Then
                Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                Progress.Counter = lngCounter
                Progress.Rekordanzahl = lngRekordanzahl
                BGWsender.ReportProgress(lngCounter * 100 / lngRekordanzahl, Progress)
            End If

            If BGWsender.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If
        Next

        Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
        Progress.Counter = lngRekordanzahl
        Progress.Rekordanzahl = lngRekordanzahl
        BGWsender.ReportProgress(100, Progress)
        ' The final report pins the bar to 100, and a Result of 100 marks a run that reached the
        ' end of all assignment rows.
        e.Result = 100
    End Sub

End Class
