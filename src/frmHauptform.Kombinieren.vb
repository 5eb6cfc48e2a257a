' Builds one flat article table from a set of CSV exports and writes it back out as a single
' semicolon-separated CSV. The click handler loads artikel.csv and indexes each article row by its
' article number. It then loads the optional side tables and hands each one to its own
' BackgroundWorker, waiting for each to finish before starting the next. The workers share the
' form's dataset, the index table and the cancel flag, and the handler reads that flag before each
' later step and before the export.
Imports System.IO

Imports PrilaVel.mdlAllgemein
Imports PrilaVel.mdlGlobal
Imports PrilaVel.mdlCSVLumenworksImport

Partial Public Class frmHauptform
    Inherits System.Windows.Forms.Form

#Region "cmdKombinieren"

    ''' <summary>
    ''' Runs every step on the UI thread in a fixed order: load the article table, build the row
    ''' index, load the side files, merge each side table by worker, trim in demo mode, export, then
    ''' open the folder. Every early exit jumps to Buttonende so the cursor and the button are
    ''' restored.
    ''' </summary>
    Private Sub cmdKombinieren_Click(sender As System.Object, e As System.EventArgs) Handles cmdKombinieren.Click
        '-------------------------------------------------------------
        ' Zweck   : Eigentliche Umwandlungsfunktion
        '
        ' Datum  : 02.08.2013        Uhrzeit: 17:16
        '-------------------------------------------------------------

        'sämtliche Deklarationen
        Dim Importordner As String = ""
        Dim Quelldatei As String = ""
        Dim HSTOrdner As String = ""
        Dim Dateiname As String = ""
        Dim Fehlertext As String = ""
        ' One parameter object is reused for all reads. Only the file name and the target table
        ' change between them, but the remaining fields are set again before each read anyway.
        Dim DateiParameter As CSVImportDateiParams = New CSVImportDateiParams()
        Dim Ergebnis As Boolean = False
        Dim Dateiliste As New List(Of String)
        Dim _stopwatch As New Stopwatch()
        Dim _Gesamtzeit As New Stopwatch()
        Dim Index As Integer = 0

        '------------- Dataset aufbauen ------------------------------------
        PBarFortschritt.Value = 0
        lblPBarFortschritt.Visible = False
        PBarFortschritt.Visible = False

        'Herstellerinfos:
        Call Hersteller_speichern()

        ' The chosen CSV file is used only for its location: its folder receives the export, and a
        ' subfolder named after it holds the files that are read.
        Quelldatei = txtLokal_CSV.Text
        If Quelldatei = "" Then
            Meldung = "Kein CSV Dateiname angegeben - so kann nichts eingelesen werden."
            Protokoll.WriteErrorEntry(Meldung)
            MessageBox.Show(Meldung)
            GoTo Buttonende
        End If
        '============================== Ordnerdaten holen // Dateinamen splitten

        HSTOrdner = Path.GetDirectoryName(Quelldatei) 'ohne Dateinamen
        Dateiname = Path.GetFileNameWithoutExtension(Quelldatei) 'Dateiname alleine
        ' Example: for D:\Import\Lieferung.csv the folder is D:\Import and the import folder is
        ' D:\Import\Lieferung, so the article table comes from D:\Import\Lieferung\artikel.csv.
        Hersteller_Hauptordner = HSTOrdner
        Importordner = HSTOrdner & "\" & Dateiname

        lblPBarFortschritt.Text = "CSV Datei wird eingelesen..."
        lblPBarFortschritt.Visible = True
        ' Refresh repaints the label now, since the read below blocks the UI thread until it
        ' returns.
        Me.Refresh()
        DateiParameter.TRENNER = CChar(";")
        DateiParameter.Dateityp = "CSV"
        DateiParameter.HasHeader = True
        DateiParameter.Quelldateiname = Importordner & "\" & "artikel" & ".csv"
        DateiParameter.Zieldataset = SHKDataset
        DateiParameter.ZielTabellenname = "ARTIKEL"
        txtStatus.Text = "Artikeltabelle wird eingelesen..." & vbNewLine & txtStatus.Text & vbNewLine
        _Gesamtzeit.Reset()
        _Gesamtzeit.Start()

        ' Without the article table nothing can be combined, so a failed read ends the run here.
        Ergebnis = Dateieinlesen(DateiParameter)
        If Ergebnis = False Then
            Meldung = "Fehler beim Einlesen der CSV Datei..."
            GoTo Buttonende
        Else
            txtStatus.Text = _Gesamtzeit.ElapsedMilliseconds.ToString() & " ms zum Einlesen der Artikeltabelle" _
                             & vbNewLine & txtStatus.Text & vbNewLine
        End If

        'Werksartikelnummern hashen zum schnelleren finden
        Index = 0
        Abbruch_angefordert = False
        ' The key is the article number and the value is the row's position in ARTIKEL, so the
        ' workers look rows up through it instead of scanning the table. Those positions stay
        ' correct only while no rows are inserted or removed before the workers finish, which is
        ' why the demo trimming comes after them. The table is cleared first so positions from a
        ' previous run are not mixed in.
        Werksartikelnummer_RowNumber_Hashtable.Clear()
        _stopwatch.Reset()
        _stopwatch.Start()
        For Each row As DataRow In SHKDataset.Tables("ARTIKEL").Rows
            'Es besteht die Möglichkeit der direkten Bearbeitung der Row.
            'Nach deren Bearbeitung muss aber der Datensatz mittels 
            'Acceptchanges bestätigt werden!!!
            Werksartikelnummer_RowNumber_Hashtable.Add(row("Werksartikelnummer"), Index)
            ' Index counts rows as the loop walks them in order, so the first row gets 0 and the
            ' second 1, matching Rows(Index) in the workers.
            Index += 1
        Next
        Protokoll.WriteEntry("Zeit zum Einlesen der Werksartikelnummer in eine Hashtabelle: " & _stopwatch.ElapsedMilliseconds.ToString() & " ms", 999)

        ' Off until Buttonende: the wait loops below handle clicks, and a second run would clear the
        ' index table and replace the workers while they still write to the dataset.
        cmdKombinieren.Enabled = False

        'Dateiendungen, um aus dem Hauptordner die entsprechende Datei laden zu können:
        Dateiliste.Clear()
        ' Each name is used both as a file name (the name plus ".csv" in the import folder) and as
        ' the dataset table name for that file.
        Dateiliste.Add("artikeldokumentenzuordnungen") 'zuerst die Zuordnungstabelle und dann erst die Dokumente
        Dateiliste.Add("artikelmasse")
        Dateiliste.Add("gruppen")
        Dateiliste.Add("langtexte")

        '------------------------ alle CVS-Dateien der Reihe nach einlesen -------------------

        PBarFortschritt.Visible = True
        PBarFortschritt.Minimum = 0
        ' Example: four files give a maximum of 5, and each file adds one, so the bar ends at 4 of
        ' 5 after the loop.
        PBarFortschritt.Maximum = Dateiliste.Count + 1  'eins mehr, da die Langtexte etwas länger dauern.
        PBarFortschritt.Value = 0
        txtStatus.Visible = True
        txtStatus.Text = "----------  " & Now.ToString & "  ----------" & vbNewLine & txtStatus.Text

        _stopwatch.Reset()
        _stopwatch.Start()
        For Each Datei As String In Dateiliste
            DateiParameter.Quelldateiname = Importordner & "\" & Datei & ".csv"
            If Not System.IO.File.Exists(DateiParameter.Quelldateiname) Then
                Meldung = "Die Datei: " & DateiParameter.Quelldateiname & " existiert nicht."
                Protokoll.WriteEntry(Meldung, 999)
                ' A missing file is only logged. Dropping a table of that name left over from an
                ' earlier run makes the matching merge step below see it as absent and skip it.
                If SHKDataset.Tables.Contains(Datei) Then SHKDataset.Tables.Remove(Datei)
            Else

                'sämtliche Daten einlesen:
                Call _Gesamtzeit.Reset()
                Call _Gesamtzeit.Start()

                txtStatus.Text = Datei.ToUpper & " wird eingelesen..." & vbNewLine & txtStatus.Text & vbNewLine
                DateiParameter.TRENNER = CChar(";")
                DateiParameter.Dateityp = "CSV"
                DateiParameter.HasHeader = True
                DateiParameter.Zieldataset = SHKDataset
                DateiParameter.ZielTabellenname = Datei

                ' Unlike a missing file, a file that exists but fails to read ends the whole run
                ' before any merge step.
                Ergebnis = Dateieinlesen(DateiParameter)
                If Ergebnis = False Then
                    Meldung = "Fehler beim Einlesen der CSV Datei: " & Datei
                    GoTo Buttonende
                Else
                    txtStatus.Text = Datei.ToUpper & " - " & _Gesamtzeit.ElapsedMilliseconds.ToString() & " ms zum Einlesen benötigt." _
                    & vbNewLine & txtStatus.Text & vbNewLine
                End If
            End If

            Index += 1
            ' Missing files count as well, so the bar advances once per list entry.
            PBarFortschritt.Value += 1
        Next

        Protokoll.WriteEntry("Zeit zum Einlesen aller CSV Dateien: " & _stopwatch.ElapsedMilliseconds.ToString(), 999)

        ' The bar is reset because the workers' progress handlers reuse it with a range of 0 to
        ' 101.
        PBarFortschritt.Value = 0

        '--------------------------- Artikelmasse kombinieren -------------------

        If Not SHKDataset.Tables.Contains("ARTIKELMASSE") Then
            Protokoll.WriteEntryProcedure("Tabelle 'Artikelmasse' existiert nicht.", 999)

        Else
            txtStatus.Text = CStr(SHKDataset.Tables("ARTIKELMASSE").Rows.Count) & " Artikelmasse werden geprüft..." & vbNewLine & txtStatus.Text
            _stopwatch.Reset()
            _stopwatch.Start()
            ' Set by the cancel button or a worker's error and checked before each step, so a cancel
            ' or an error during one worker also stops the later steps and the export.
            If Abbruch_angefordert Then GoTo Buttonende

            ' A fresh worker is created for each run. Its DoWork, ProgressChanged and
            ' RunWorkerCompleted handlers are bound through Handles on this form field, so
            ' assigning the field wires them up.
            BGWArtikelmasse = New System.ComponentModel.BackgroundWorker
            BGWArtikelmasse.WorkerReportsProgress = True
            BGWArtikelmasse.WorkerSupportsCancellation = True

            BGWArtikelmasse.RunWorkerAsync()
            ' DoEvents keeps pumping messages while the worker runs, so its progress and
            ' completion events, which are raised on this thread, get handled. The next step
            ' starts only after the completion handler has run.
            Do While BGWArtikelmasse.IsBusy
                Application.DoEvents()
            Loop

            Protokoll.WriteEntry("Zeit zum kombinieren der Artikelmasse: " & _stopwatch.ElapsedMilliseconds.ToString(), 999)

        End If

        '--------------------------- Warengruppen, Rabattgruppen etc kombinieren -------------------

        If Not SHKDataset.Tables.Contains("GRUPPEN") Then
            Protokoll.WriteEntryProcedure("Tabelle 'Gruppen' existiert nicht.", 999)

        Else
            'Artikelliste durchgehen.
            txtStatus.Text = CStr(SHKDataset.Tables("Artikel").Rows.Count) & " werden bzgl. Gruppenzugehörigkeit geprüft..." & vbNewLine & txtStatus.Text
            _stopwatch.Reset()
            _stopwatch.Start()
            If Abbruch_angefordert Then GoTo Buttonende

            ' Same start-and-wait pattern as the dimensions step; the group merge itself is done
            ' by this worker's DoWork handler.
            BGWGruppen = New System.ComponentModel.BackgroundWorker
            BGWGruppen.WorkerReportsProgress = True
            BGWGruppen.WorkerSupportsCancellation = True

            BGWGruppen.RunWorkerAsync()
            Do While BGWGruppen.IsBusy
                Application.DoEvents()
            Loop
            Protokoll.WriteEntry("Zeit zum kombinieren der Gruppen (Waren, Rabattgruppen etc): " & _stopwatch.ElapsedMilliseconds.ToString(), 999)

        End If

        '----------------------------------- Langtexte übertragen-------------------
        If Not SHKDataset.Tables.Contains("LANGTEXTE") Then
            Protokoll.WriteEntryProcedure("Tabelle 'Langtexte' existiert nicht.", 999)

        Else
            'Artikelliste durchgehen.
            txtStatus.Text = CStr(SHKDataset.Tables("Artikel").Rows.Count) & " werden bzgl. Langtexten geprüft..." & vbNewLine & txtStatus.Text
            _stopwatch.Reset()
            _stopwatch.Start()
            If Abbruch_angefordert Then GoTo Buttonende

            ' Same pattern for long texts, started only if the long-text table was loaded.
            BGWLangtexte = New System.ComponentModel.BackgroundWorker
            BGWLangtexte.WorkerReportsProgress = True
            BGWLangtexte.WorkerSupportsCancellation = True

            BGWLangtexte.RunWorkerAsync()
            Do While BGWLangtexte.IsBusy
                Application.DoEvents()
            Loop
            Protokoll.WriteEntry("Zeit zum kombinieren der Langtexte: " & _stopwatch.ElapsedMilliseconds.ToString(), 999)

        End If

        '--------------------------------- Dokumente prüfen 


        If Not SHKDataset.Tables.Contains("ARTIKELDOKUMENTENZUORDNUNGEN") Then
            Protokoll.WriteEntryProcedure("Tabelle 'Artikeldokumentenzuordnungen' existiert nicht.", 999)

        Else
            'Artikelliste durchgehen.
            txtStatus.Text = CStr(SHKDataset.Tables("ARTIKELDOKUMENTENZUORDNUNGEN").Rows.Count) & " werden bzgl. Dokumenten geprüft..." & vbNewLine & txtStatus.Text
            _stopwatch.Reset()
            _stopwatch.Start()
            If Abbruch_angefordert Then GoTo Buttonende

            ' The document mapping table drives this step, so its row count is what the status
            ' line shows.
            BGWDokumente = New System.ComponentModel.BackgroundWorker
            BGWDokumente.WorkerReportsProgress = True
            BGWDokumente.WorkerSupportsCancellation = True

            BGWDokumente.RunWorkerAsync()
            Do While BGWDokumente.IsBusy
                Application.DoEvents()
            Loop
            Protokoll.WriteEntry("Zeit zum kombinieren der Dokumente und Bilder: " & _stopwatch.ElapsedMilliseconds.ToString(), 999)

        End If


        '------------ Daten Exportieren, sofern DEMO -----

        If PELTENEXLizenz.IST_DEMOVERSION AndAlso SHKDataset.Tables("ARTIKEL").Rows.Count > 50 Then
            ' Example: with 80 rows the loop deletes positions 79 down to 50, keeping rows 0 to
            ' 49. Walking from the end keeps the lower positions valid even if a delete removes
            ' its row at once.
            For Index = SHKDataset.Tables("ARTIKEL").Rows.Count - 1 To 50 Step -1
                SHKDataset.Tables("ARTIKEL").Rows(Index).Delete()

            Next
            ' AcceptChanges takes rows marked as deleted out of the table, so the export sees only
            ' the 50 kept rows.
            SHKDataset.Tables("ARTIKEL").AcceptChanges()

            Protokoll.WriteEntry("DEMO Version - nur 50 Datensätze werden übernommen!", 999)
            txtStatus.Text = "DEMO Version - nur 50 Datensätze werden übernommen." & vbNewLine & txtStatus.Text


        End If

        'jetzt ALLES Exportieren!!!!!!!
        _stopwatch.Reset()
        _stopwatch.Start()
        If Abbruch_angefordert Then GoTo Buttonende

        Protokoll.WriteEntry("Tabelle Artikel wird nun exportiert.", 999)
        txtStatus.Text = "Unilukas Tabelle wird nun exportiert." & vbNewLine & txtStatus.Text
        Application.DoEvents()
        Me.Refresh()

        _Gesamtzeit.Reset()
        _Gesamtzeit.Start()

        ' Writes the whole ARTIKEL table to <abbreviation>_UL_ARTIKEL.CSV in the folder of the
        ' chosen file, with ";" as the separator. This includes every column the workers added.
        Call ExportDataSet2CSV(SHKDataset, "ARTIKEL", ";", HSTOrdner & "\" & txtHSTKuerzel.Text & "_UL_ARTIKEL.CSV", True)

        txtStatus.Text = "Zeit zum Export der Daten in eine UL lesbare Datei: " & _Gesamtzeit.ElapsedMilliseconds.ToString() _
            & vbNewLine & "Dateiname: " & txtHSTKuerzel.Text & "_UL_ARTIKEL.CSV" & vbNewLine & txtStatus.Text

        Protokoll.WriteEntry("Tabelle Artikel wurde hierhin exportiert: " & HSTOrdner & "\" & txtHSTKuerzel.Text & "_UL_ARTIKEL.CSV", 999)

        txtStatus.Text = txtHstName.Text.Trim & " - alles abgearbeitet - der Ordner, in dem die Datei liegt wurde geöffnet." _
        & vbNewLine & "Dateiname: " & txtHSTKuerzel.Text & "_UL_ARTIKEL.CSV" & vbNewLine & txtStatus.Text
        txtStatus.Text = "----------  " & Now.ToString & "  ----------" & vbNewLine & txtStatus.Text

        Protokoll.WriteEntry("Zeit zum Exportieren der fertigen Datei für UniLukas: " & _stopwatch.ElapsedMilliseconds.ToString(), 999)


        '------------------------- Das war es
        Dim startInfo As System.Diagnostics.ProcessStartInfo = New System.Diagnostics.ProcessStartInfo()
        ' When given a folder as the file name, Process.Start opens the folder in the shell. A
        ' failure is logged and does not affect the finished export.
        startInfo.FileName = HSTOrdner
        startInfo.WindowStyle = ProcessWindowStyle.Normal
        Try
            System.Diagnostics.Process.Start(startInfo)
        Catch ex As Exception
            Protokoll.WriteErrorEntry("Der Ordner " & HSTOrdner & " konnte nicht geöffnet werden: " & ex.Message)
        End Try

' Reached both after success and by every GoTo. It re-enables the button that was disabled before
' the workers started.
Buttonende:
        System.Windows.Forms.Cursor.Current = Cursors.Default
        cmdKombinieren.Enabled = True
    End Sub

#End Region

#Region "BGWArtikelmasse"


#Region "BGWArtikelmasse_DoWork"
    ''' <summary>
    ''' Runs on a worker thread. For each ARTIKELMASSE row it finds the article by number through
    ''' the row index and writes the measure name, value and unit into three columns named after the
    ''' measure, adding those columns to ARTIKEL when first seen. Rows whose article number is not
    ''' in the index are skipped, and cancellation is checked after each row.
    ''' </summary>
    Private Sub BGWArtikelmasse_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) _
        Handles BGWArtikelmasse.DoWork
        '----------------------------------------------------------------------------
        'Beschreibung : Hauptroutine, die die Übernahme der Artikelmasse 
        '               (bei allen Herstellern sind die Daten anders ausgezeichnet, die alle,
        '               bei allen Herstellern gleichen Spalten anzugleichen, passiert vor  
        '               der Übernahme ins SHKDataset.
        '               Außerdem sind nicht immer alle Felder belegt!!
        'Ergebnis     : Sub only
        '
        'Erstellt am : 09.01.2013
        'Letzte Änderung am:   02.01.2015 

        Dim worker As System.ComponentModel.BackgroundWorker = _
                CType(sender, System.ComponentModel.BackgroundWorker)
        Dim Datenreihe As DataRow
        Dim BGWoutput As BGWProgress
        Dim Index As Integer
        Dim Maximum As Integer
        Dim Werksartikelnummer As String
        Dim Massangabe As String
        Dim Masswert As String
        Dim Masseinheit As String

        BGWoutput = New BGWProgress()
        Werksartikelnummer = ""
        Massangabe = ""
        Masswert = ""
        Masseinheit = ""
        Index = 0
        Maximum = 0

        ' One more than the row count; this is sent as the total in every progress report.
        Maximum = SHKDataset.Tables("ARTIKELMASSE").Rows.Count + 1
        Index = 0

        '------- zuerst  die massetabelle durtchlaufen und alle Masseinträge  
        '          (= MASSANGABE, MASSWERT, MASSEINHEIT) nach ARTIKEL übertragen --------
        '           Überprüfung erfolgt per Hashtable Werksartikelnummer_RowNumber_Hashtable
        '           In der Loopschleife muss nur der Datensatz in der Artikeltabelle geändert werden.    

        For Each row As DataRow In SHKDataset.Tables("ARTIKELMASSE").Rows
            ' CStr needs a value in the article number column. The other three fields go through
            ' StringNOTDBNull, so an empty field becomes "" before trimming.
            Werksartikelnummer = CStr(row("Werksartikelnummer"))
            Massangabe = StringNOTDBNull(row("Massangabe"), "").Trim
            Masswert = StringNOTDBNull(row("Masswert"), "").Trim
            Masseinheit = StringNOTDBNull(row("Masseinheit"), "").Trim

            ' Example: a row with measure "Breite", value "120" and unit "mm" ensures the columns
            ' MASSANGABE_Breite, MASSWERT_Breite and MASSEINHEIT_Breite exist and fills them for
            ' that article. A later row with the same article and measure overwrites the earlier
            ' one, and an empty measure name maps to columns ending in "_".
            If Not SHKDataset.Tables("ARTIKEL").Columns.Contains("MASSANGABE_" & Massangabe) Then
                SHKDataset.Tables("ARTIKEL").Columns.Add("MASSANGABE_" & Massangabe, GetType(String))
            End If
            If Not SHKDataset.Tables("ARTIKEL").Columns.Contains("MASSWERT_" & Massangabe) Then
                SHKDataset.Tables("ARTIKEL").Columns.Add("MASSWERT_" & Massangabe, GetType(String))
            End If
            If Not SHKDataset.Tables("ARTIKEL").Columns.Contains("MASSEINHEIT_" & Massangabe) Then
                SHKDataset.Tables("ARTIKEL").Columns.Add("MASSEINHEIT_" & Massangabe, GetType(String))
            End If


            'jetzt ist gewährleistet, dass die Spalten vorhanden sind
            'dann Anfügen
            If Werksartikelnummer_RowNumber_Hashtable.ContainsKey(Werksartikelnummer) Then
                ' The stored value is the row position recorded by the click handler while it
                ' built the index.
                Datenreihe = SHKDataset.Tables("ARTIKEL").Rows(CInt(Werksartikelnummer_RowNumber_Hashtable.Item(Werksartikelnummer)))
                Datenreihe.BeginEdit()
                Datenreihe("MASSANGABE_" & Massangabe) = Massangabe
                Datenreihe("MASSWERT_" & Massangabe) = Masswert
                Datenreihe("MASSEINHEIT_" & Massangabe) = Masseinheit
                Datenreihe.EndEdit()
            End If

            'Reportprogress bringen
            Index += 1
            ' Reports on the first row and on every 500th row, which limits the cross-thread
            ' calls. Example: with 1200 rows Maximum is 1201, so the report at row 500 sends
            ' 500*100/1201 = 41.6, which CInt rounds to 42.
            If Index = 1 Or Index Mod 500 = 0 Or Index = Maximum Then
                BGWoutput.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                BGWoutput.Counter = Index
                BGWoutput.Rekordanzahl = Maximum
                worker.ReportProgress(CInt(((Index * 100) / Maximum)), BGWoutput)
            End If

            'Testen ob abgebrochen wurde
            If worker.CancellationPending Then
                'Erfolgsrückgabewert für Cancel eintragen
                e.Cancel = True
                'Ausstieg
                Exit Sub
            End If

        Next

        'Reportprogress auf 100 setzen
        BGWoutput.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
        ' After the loop a final report at 100 fills the bar, and the result 100 set afterwards is
        ' what the completion handler treats as success.
        BGWoutput.Counter = Maximum
        BGWoutput.Rekordanzahl = Maximum
        worker.ReportProgress(100, BGWoutput)

        'Result definieren
        e.Result = 100

    End Sub
#End Region

#Region "BGWArtikelmasse_ProgressChanged"
    ''' <summary>
    ''' Runs on the UI thread. Only progress reports update the bar and the label; error and message
    ''' reports are accepted but do nothing.
    ''' </summary>
    Private Sub BGWArtikelmasse_ProgressChanged(ByVal sender As Object, _
                ByVal e As System.ComponentModel.ProgressChangedEventArgs) _
                Handles BGWArtikelmasse.ProgressChanged
        '----------------------------------------------------------------------------
        'Beschreibung : Progress-Routine BGWArtikelmasse
        'Ergebnis     : Sub only
        '
        'Erstellt am : 09.01.2013
        'Letzte Änderung am: 06.01.2015

        Dim output As BGWProgress = CType(e.UserState, BGWProgress)

        '---------- Fortschrittsanzeige:
        If output.Art = BGWProgressArt.FORTSCHRITTSANZEIGE Then
            If Not lblPBarFortschritt.Visible Then
                lblPBarFortschritt.Visible = True
                PBarFortschritt.Visible = True
                Me.Refresh()
            End If
            ' The range 0 to 101 holds the percentages 0 to 100 that the worker sends, replacing
            ' the per-file range the click handler used.
            If Not PBarFortschritt.Maximum = 101 Then PBarFortschritt.Maximum = 101
            lblPBarFortschritt.Text = "Artikelmasse - " & output.Counter.ToString & "/" & output.Rekordanzahl.ToString
            PBarFortschritt.Value = e.ProgressPercentage

            '------------ Fehleranzeige
        ElseIf output.Art = BGWProgressArt.FEHLER Then
            '------------ Fortschritt und Textanzeige
        ElseIf output.Art = BGWProgressArt.MELDUNG Then

        End If
    End Sub
#End Region

#Region "BGWArtikelmasse_RunWorkerCompleted"
    ''' <summary>
    ''' Runs on the UI thread once DoWork ends, whether it finished, was cancelled or threw. The
    ''' order of checks matters: reading e.Result after an error or a cancel throws, so the result
    ''' is examined only in the last branch.
    ''' </summary>
    Private Sub BGWArtikelmasse_RunWorkerCompleted(ByVal sender As Object, _
          ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) _
          Handles BGWArtikelmasse.RunWorkerCompleted
        '----------------------------------------------------------------------------
        'Beschreibung : Completed-Routine BGWArtikelmasse
        'Ergebnis     : Sub only
        '
        'Erstellt am : 09.01.2013

        PBarFortschritt.Visible = False
        lblPBarFortschritt.Visible = False

        System.Windows.Forms.Cursor.Current = Cursors.Default

        ' An exception thrown in DoWork arrives here in e.Error. Its message, stack trace, source
        ' and inner exception go to the log and to a message box.
        If (Not (e.Error Is Nothing)) Then
            Meldung = "Ein Fehler ist bei BGWArtikelmasse aufgetreten. Bitte mailen Sie das Protokoll zur Überprüfung an Allerex."

            Meldung += vbNewLine
            Meldung = Meldung & "Message: " & e.Error.Message & vbNewLine
            Meldung = Meldung & "Stacktrace: " & e.Error.StackTrace.ToString & vbNewLine
            Meldung = Meldung & "Source: " & e.Error.Source & vbNewLine
            If Not IsNothing(e.Error.InnerException) Then _
                Meldung = Meldung & "InnerException: " & e.Error.InnerException.ToString & vbNewLine
            Protokoll.WriteErrorEntry("BGWArtikelmasse_RunWorkerCompleted: " & Meldung)
            ' The flag stays set after this handler returns, and the click handler reads it once
            ' its wait loop ends.
            Abbruch_angefordert = True

            'Fenster "Protokoll" als Ordner öffnen 
            Call Protokollordneröffnen()
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, _
                            MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
            Exit Sub

        ElseIf e.Cancelled = True Then
            Meldung = "Abbruch beim Artikelmasse"
            Protokoll.WriteEntryProcedure(Meldung, 999)
        Else
            ' 100 is the value the DoWork handler above sets on completion. 50 is also treated as
            ' finished and leads to the demo notice.
            If CInt(e.Result) = 100 Or CInt(e.Result) = 50 Then
                Meldung = "Alle Artikelmasse wurden übernommen."
                Protokoll.WriteEntryProcedure(Meldung, 999)
            End If
            If Not CInt(e.Result) = 100 Then
                If CInt(e.Result) = 50 Then
                    MessageBox.Show("In der DEMO Version sind nur 300 Artikel je Quelltabelle zugelassen.")
                Else
                    Meldung = "Ein Fehler ist bei BGWArtikelmasse aufgetreten. Bitte mailen Sie das Protokoll zur Überprüfung an Allerex."

                    Meldung += vbNewLine
                    Meldung = Meldung & "Message: " & e.Error.Message & vbNewLine
                    Meldung = Meldung & "Stacktrace: " & e.Error.StackTrace.ToString & vbNewLine
                    Meldung = Meldung & "Source: " & e.Error.Source & vbNewLine
                    If Not IsNothing(e.Error.InnerException) Then _
                        Meldung = Meldung & "InnerException: " & e.Error.InnerException.ToString & vbNewLine
                    Protokoll.WriteErrorEntry("BGWArtikelmasse_RunWorkerCompleted: " & Meldung)

                    'Fenster "Protokoll" als Ordner öffnen 
                    Call Protokollordneröffnen()
                    MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, _
                                    MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
                    Exit Sub

                End If
            End If
        End If

    End Sub

#End Region

#End Region

#Region "cmdAbbruch"


    ''' <summary>
    ''' Requests cancellation of whichever merge worker is running and sets the shared flag. The
    ''' flag stays set until the next run clears it before building the index, so a click after the
    ''' last worker has finished still stops the export.
    ''' </summary>
    Private Sub cmdAbbruch_Click(sender As System.Object, e As System.EventArgs) Handles cmdAbbruch.Click

        'Alle BGWs abarbeiten und dann raus
        If BGWArtikelmasse.IsBusy Then
            txtStatus.Text = "Abbruch bei Artikelmasse geklickt." & vbNewLine & txtStatus.Text
            ' CancelAsync only raises CancellationPending. The worker stops at its next per-row
            ' check, and its completion handler then sees Cancelled.
            BGWArtikelmasse.CancelAsync()
        End If
        If BGWDokumente.IsBusy Then
            txtStatus.Text = "Abbruch bei Dokumente geklickt." & vbNewLine & txtStatus.Text
            BGWDokumente.CancelAsync()
        End If

        If BGWGruppen.IsBusy Then
            txtStatus.Text = "Abbruch bei Artikelgruppen geklickt." & vbNewLine & txtStatus.Text
            BGWGruppen.CancelAsync()
        End If
        If BGWLangtexte.IsBusy Then
            txtStatus.Text = "Abbruch bei Artikellangtexte geklickt." & vbNewLine & txtStatus.Text
            BGWLangtexte.CancelAsync()
        End If
        Abbruch_angefordert = True

    End Sub

#End Region

End Class
