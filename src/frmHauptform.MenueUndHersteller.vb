' Menu actions, manufacturer editing and package handling for the main form. Manufacturers are
' loaded into the shared dataset table "Hersteller" and shown in DGV_Hersteller. A grid click
' first saves the manufacturer currently open through Hersteller_speichern, then loads the clicked
' record into the edit fields and sets HID_aktuell. HID_aktuell and lblID together decide whether
' a save runs at all. The button handlers build download paths and local ZIP paths from the
' manufacturer id and short code, start downloads through FrmDownload, and unpack the CSV package
' next to the ZIP file.
Imports PureComponents.EntrySet
Imports PureComponents.EntrySet.Lists
Imports PureComponents.EntrySet.TextBox
Imports FirebirdSql.Data.FirebirdClient
Imports System.IO

Partial Public Class frmHauptform
    Inherits System.Windows.Forms.Form

    Private Sub ToolStripMenuItemHilfedateiAufrufen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemHilfedateiAufrufen.Click
        ' The manual is expected beside the executable; if it is missing, the method logs with
        ' entry code 999, shows the same text to the user and returns before trying to open
        ' anything.
        Dim Handbuch As String = Application.StartupPath & "\PrilaVel Anleitung.pdf"
        'Datei-existenz prüfen
        If Not File.Exists(Handbuch) Then
            Meldung = "Kann Hilfedatei: " & Handbuch & " nicht finden."
            Protokoll.WriteEntry("ToolStripMenuItemHilfedateiAufrufen: " & Meldung, 999)
            MsgBox(Meldung)
            Exit Sub
        End If

        ' Process.Start opens the file with the program the shell associates with PDF files; any
        ' failure here is swallowed without a message.
        Try
            Process.Start(Handbuch)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ToolStripMenuItem_ProtokollordnerÖffnen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_ProtokollordnerÖffnen.Click
        Protokollordneröffnen()
    End Sub
    Private Sub ToolStripMenuItem_Info_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_Info.Click
        frmInfo.Show()
    End Sub
    Private Sub frmHauptform_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ResizeFormular()
    End Sub
    ''' <summary>
    ''' Places AnzeigeFormular directly below the menu bar and sizes it from the form's outer Height
    ''' and Width minus the menu height; any exception is ignored and the previous bounds stay.
    ''' </summary>
    Public Sub ResizeFormular()
        Try
            AnzeigeFormular.Left = 0
            AnzeigeFormular.Top = Menuleiste.Height
            AnzeigeFormular.Height = Me.Height - Menuleiste.Height
            AnzeigeFormular.Width = Me.Width
            AnzeigeFormular.Refresh()
        Catch ex As Exception

        End Try
    End Sub
    Public Sub MenueDarstellung(ByVal wirdDargestellt As Boolean)

    End Sub
    ''' <summary>
    ''' Starting a process on a folder path makes the shell open that folder; errors are ignored
    ''' silently.
    ''' </summary>
    Private Sub ToolStripMenuItemLizenzordnerÖffnen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemLizenzordnerÖffnen.Click
        Dim ProcessInfo As New System.Diagnostics.ProcessStartInfo

        Try
            ProcessInfo.FileName = CommonAppDataFolder & "\Lizenz"
            ProcessInfo.WindowStyle = ProcessWindowStyle.Normal
            System.Diagnostics.Process.Start(ProcessInfo)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reloads only ID, HSTNAME and KUERZEL, ordered by name, into the shared FBDataset table
    ''' "Hersteller" and binds the grid to it; the column captions and visibility are set later in
    ''' DGV_Hersteller_ColumnBound.
    ''' </summary>
    Public Sub DGVHerstellerFuellen()
        Dim SQL As String = ""

        SQL = "Select ID,HSTNAME,Kuerzel from HErsteller order by hstname;"
        FBFillDataset("Hersteller", FBDataAdapter_Hersteller, "", SQL, "", Nothing, Nothing)
        DGV_Hersteller.DataSource = FBDataset.Tables("Hersteller")
        DGV_Hersteller.AutoBinding = True
        DGV_Hersteller.SelectionMode = LightGridSelectionMode.FullRowSelect
        DGV_Hersteller.ShowFilterRow = False
    End Sub
    ''' <summary>
    ''' Saves the manufacturer that is currently open, clears the edit fields and inserts a
    ''' placeholder row that the user then selects and edits.
    ''' </summary>
    Private Sub cmdNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNeu.Click
        Dim myCommand As FbCommand
        Dim SQL As String = ""

        Hersteller_speichern()
        ' Clearing lblID means later calls to Hersteller_speichern skip the update until a grid
        ' row is clicked again, so the placeholder cannot overwrite the previously open record.
        Felder_Leeren_hersteller()

        SQL = "Insert into Hersteller ("
        SQL = SQL & "HSTNAME,KUERZEL) values "
        SQL = SQL & "(@HSTNAME,@KUERZEL);"

        myCommand = New FbCommand(SQL, FB_Tabellen)

        'Parameter übergeben
        myCommand.Parameters.AddWithValue("@HSTNAME", "NEUER_HERSTELLER")
        myCommand.Parameters.AddWithValue("@KUERZEL", "?????")

        FBEQWP = FBExecuteQueryWithParameter(myCommand)
        Cursor.Current = Cursors.Default
        If FBEQWP.Result = False Then
            Meldung = "Fehler beim Versuch einen neuen Hersteller zu erstellen."
            MessageBox.Show(Meldung)
        Else
            MessageBox.Show("Hersteller wurde erstellt")
        End If

        myCommand.Dispose()
        ' Reloading the grid makes the new row visible; it is not selected automatically and the
        ' edit fields stay empty.
        DGVHerstellerFuellen()
    End Sub
    ''' <summary>
    ''' Writes the edit fields back to the row whose ID is in HID_aktuell, then mirrors name and
    ''' short code into the in-memory grid table so the list shows the change without a reload.
    ''' </summary>
    Public Sub Hersteller_speichern()
        Dim myCommand As FbCommand
        Dim SQL As String = ""

        ' Both the remembered ID and the shown ID must be non-empty; either empty (for example
        ' after Felder_Leeren_hersteller) makes this a no-op.
        If Not HID_aktuell = "" And Not lblID.Text.Trim = "" Then
            SQL = "update Hersteller set HSTNAME=@HSTNAME,Kuerzel=@Kuerzel,MitPreise=@MitPreise,HSTID=@HSTID"
            SQL = SQL & ",LOKAL_CSV=@LOKAL_CSV"
            SQL = SQL & ",WEB_CSV=@WEB_CSV"
            SQL = SQL & ",LOKAL_BILD=@LOKAL_BILD"
            SQL = SQL & ",WEB_BILD=@WEB_BILD"
            SQL = SQL & ",LOKAL_BILD_ZO=@LOKAL_BILD_ZO"
            SQL = SQL & ",WEB_BILD_ZO=@WEB_BILD_ZO"
            SQL = SQL & ",LOKAL_DOK=@LOKAL_DOK"
            SQL = SQL & ",WEB_DOK=@WEB_DOK"
            SQL = SQL & ",LOKAL_DOK_ZO=@LOKAL_DOK_ZO"
            SQL = SQL & ",WEB_DOK_ZO=@WEB_DOK_ZO"
            SQL = SQL & " where ID=@ID;"

            myCommand = New FbCommand(SQL, FB_Tabellen)

            'Parameter übergeben
            myCommand.Parameters.AddWithValue("@HSTNAME", txtHstName.Text)
            myCommand.Parameters.AddWithValue("@KUERZEL", txtHSTKuerzel.Text)
            ' The checkbox is stored as 1 or 0.
            myCommand.Parameters.AddWithValue("@MITPREISE", IIf(chkMitPreise.Checked = True, 1, 0))
            ' Val reads leading digits only: "12a" becomes 12, and a non-numeric text such as
            ' "abc" becomes 0.
            myCommand.Parameters.AddWithValue("@HSTID", Val(txtHstId.Text))
            myCommand.Parameters.AddWithValue("@LOKAL_CSV", txtLokal_CSV.Text)
            myCommand.Parameters.AddWithValue("@WEB_CSV", txtWeb_CSV.Text)
            myCommand.Parameters.AddWithValue("@LOKAL_BILD", txtLOKAL_BILD.Text)
            myCommand.Parameters.AddWithValue("@WEB_BILD", txtWeb_Bild.Text)
            myCommand.Parameters.AddWithValue("@LOKAL_BILD_ZO", txtLokal_Bild_ZO.Text)
            myCommand.Parameters.AddWithValue("@WEB_BILD_ZO", txtWeb_Bild_ZO.Text)
            myCommand.Parameters.AddWithValue("@LOKAL_DOK", txtLOKAL_Dok.Text)
            myCommand.Parameters.AddWithValue("@WEB_DOK", txtWeb_Dok.Text)
            myCommand.Parameters.AddWithValue("@LOKAL_DOK_ZO", txtLokal_Dok_ZO.Text)
            myCommand.Parameters.AddWithValue("@WEB_DOK_ZO", txtWeb_Dok_ZO.Text)
            ' HID_aktuell is the ID captured in DGVClick_Hersteller, not lblID, so the row that
            ' was loaded is the row that gets updated.
            myCommand.Parameters.AddWithValue("@ID", HID_aktuell)

            FBEQWP = FBExecuteQueryWithParameter(myCommand)
            Cursor.Current = Cursors.Default
            If FBEQWP.Result = False Then
                Meldung = "Fehler beim Versuch Herstellerdaten zu aktualisieren."
                MessageBox.Show(Meldung)
            End If
            myCommand.Dispose()
            Dim DRTabelle As DataRow = Nothing

            ' Rows.Find needs a primary key on the DataTable; if it throws, the catch leaves
            ' DRTabelle as Nothing and the grid keeps its old text although the database was
            ' updated.
            Try
                DRTabelle = FBDataset.Tables("Hersteller").Rows.Find(HID_aktuell)
            Catch ex As Exception

            End Try
            ' Only HSTNAME and KUERZEL are copied because the grid table was filled with just
            ' those columns plus ID.
            If Not IsNothing(DRTabelle) Then
                DRTabelle.BeginEdit()

                DRTabelle("HSTNAME") = txtHstName.Text
                DRTabelle("KUERZEL") = txtHSTKuerzel.Text

                DRTabelle.EndEdit()

                Me.Refresh()
                Application.DoEvents()
            End If

        End If

    End Sub
    ''' <summary>
    ''' Resets the fields that the new-manufacturer flow clears; emptying lblID is what blocks
    ''' further saves until a row is selected.
    ''' </summary>
    Public Sub Felder_Leeren_hersteller()
        txtHSTKuerzel.Text = ""
        txtHstName.Text = ""
        chkMitPreise.Value = 0
        lblID.Text = ""

        txtLokal_CSV.Text = ""
        txtWeb_CSV.Text = ""
        lblWeb_CSV_LTZDownload.Text = ""
    End Sub
    Private Sub frmHauptform_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        DGVHerstellerFuellen()
    End Sub
    Private Sub DGV_Hersteller_CellClick(ByVal source As Object, ByVal e As LightGrid.CellClickEventArgs) Handles DGV_Hersteller.CellClick
        ' A negative row index means the click was not on a data row.
        If e.Cell.Row.Index < 0 Then Exit Sub
        DGVClick_Hersteller(e)
    End Sub
    ''' <summary>
    ''' Saves the currently open manufacturer first, so pending edits are written before the fields
    ''' are overwritten with the clicked record.
    ''' </summary>
    Public Sub DGVClick_Hersteller(ByVal Zelle As LightGrid.CellClickEventArgs)
        Dim ID As String = ""
        Dim SQL As String = ""
        Dim myReader As FbDataReader = Nothing
        Dim myCommand As FbCommand
        Hersteller_speichern()

        Try
            ' Column 0 is the ID column from the grid query; if reading it fails, ID stays empty
            ' and the method returns after the save.
            ID = DGV_Hersteller.Rows(Zelle.Cell.Row.Index).Cells(0).Text.Trim
        Catch ex As Exception

        End Try

        If ID.Trim = "" Then Exit Sub

        ' HID_aktuell is set before the read, so a later save targets this ID even if the query
        ' returns no row; in that case the fields keep the previous record's values.
        HID_aktuell = ID
        SQL = "Select * from Hersteller where id=@ID;"
        myCommand = New FbCommand(SQL, FB_Tabellen)
        myCommand.Parameters.AddWithValue("@ID", ID)
        myReader = myCommand.ExecuteReader()
        If Not IsNothing(myReader) Then
            ' The ID is expected to match at most one row; with several rows the last one read
            ' would fill the fields.
            Do While myReader.Read()
                lblID.Text = StringNOTDBNull(myReader("ID"), "")
                txtHstName.Text = StringNOTDBNull(myReader("HSTNAME"), "")
                txtHSTKuerzel.Text = StringNOTDBNull(myReader("KUERZEL"), "")
                txtHstId.Text = StringNOTDBNull(myReader("HSTID"), "")

                chkMitPreise.Value = BooleanNotDBnull(myReader("MITPREISE"), False)

                txtLokal_CSV.Text = StringNOTDBNull(myReader("LOKAL_CSV"), "")
                txtWeb_CSV.Text = StringNOTDBNull(myReader("WEB_CSV"), "")
                lblWeb_CSV_LTZDownload.Text = StringNOTDBNull(myReader("WEB_CSV_LTZDOWNLOAD").ToString, "")

                txtLOKAL_BILD.Text = StringNOTDBNull(myReader("LOKAL_BILD").ToString, "")
                txtLokal_Bild_ZO.Text = StringNOTDBNull(myReader("LOKAL_BILD_ZO").ToString, "")
                txtWeb_Bild.Text = StringNOTDBNull(myReader("WEB_BILD").ToString, "")
                txtWeb_Bild_ZO.Text = StringNOTDBNull(myReader("WEB_BILD_ZO").ToString, "")

                lblWeb_Bild_LTZDownload.Text = StringNOTDBNull(myReader("WEB_BILD_LTZDOWNLOAD").ToString, "")
                lblWeb_Bild_ZO_LtzDownload.Text = StringNOTDBNull(myReader("WEB_BILD_ZO_LTZDOWNLOAD").ToString, "")

                txtLOKAL_Dok.Text = StringNOTDBNull(myReader("LOKAL_DOK").ToString, "")
                txtLokal_Dok_ZO.Text = StringNOTDBNull(myReader("LOKAL_DOK_ZO").ToString, "")

                txtWeb_Dok.Text = StringNOTDBNull(myReader("WEB_DOK").ToString, "")
                txtWeb_Dok_ZO.Text = StringNOTDBNull(myReader("WEB_DOK_ZO").ToString, "")

                lblWeb_Dok_LTZDownload.Text = StringNOTDBNull(myReader("WEB_DOK_LTZDOWNLOAD").ToString, "")
                lblWeb_Dok_ZO_LTZDownload.Text = StringNOTDBNull(myReader("WEB_DOK_ZO_LTZDOWNLOAD").ToString, "")
            Loop

            myReader.Close()
        End If
        myCommand.Dispose()
    End Sub
    ''' <summary>
    ''' Runs for each bound column but acts only when the last column of the dataset table is bound,
    ''' for example index 2 for the three columns ID, HSTNAME, KUERZEL, so every grid column exists
    ''' at that point.
    ''' </summary>
    Private Sub DGV_Hersteller_ColumnBound(ByVal sender As Object, ByVal e As LightGrid.ColumnBoundEventArgs) Handles DGV_Hersteller.ColumnBound
        Dim Spaltenanzahl As Integer = 0
        Dim AllgeWert As String = ""
        Dim i As Integer = 0
        AllgeWert = FBGetProgrammParameter("LAYOUT_HERSTELLER", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
        If e.Column.Index = (FBDataset.Tables("Hersteller").Columns.Count - 1) Then
            Spaltenanzahl = DGV_Hersteller.Columns.Count - 1
            ' Renames the name and short-code columns to German captions; every other column,
            ' including ID, is hidden but stays available, which DGVClick_Hersteller relies on
            ' when it reads Cells(0).
            For i = 0 To Spaltenanzahl
                Select Case UCase(DGV_Hersteller.Columns(i).Text)
                    Case "HSTNAME"
                        DGV_Hersteller.Columns(i).Text = "Hersteller"
                    Case "KUERZEL"
                        DGV_Hersteller.Columns(i).Text = "Kürzel"
                    Case Else
                        DGV_Hersteller.Columns(i).Visible = False
                End Select
            Next
            ' The layout is stored under the captions, so it is applied after they are set, and only
            ' when the program parameter is not empty.
            If Not AllgeWert = "" Then LightGrid_LoadColumnLayoutOrder(DGV_Hersteller, AllgeWert)
        End If
    End Sub
    ''' <summary>
    ''' Composes the remote CSV package path from the trimmed manufacturer id and the untrimmed
    ''' short code; for id " 123 ", code "ABC" and prices checked, the tail is
    ''' "123/DE/ABC_STANDARD/ABC_11_CSV_GESAMT_MP.zip".
    ''' </summary>
    Private Sub cmdMagicWeb_CSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMagicWeb_CSV.Click
        Dim Web_CSV As String = ""

        Web_CSV = "http://www.shk-branchenportal.de/download/catalog/" & _
            txtHstId.Text.Trim & "/DE/" & _
            txtHSTKuerzel.Text & "_STANDARD/" & _
            txtHSTKuerzel.Text & "_11_CSV_GESAMT_"
        ' MP is chosen when prices are included, OP otherwise; the local dialog in
        ' cmdLokal_CSV_Click uses the same suffix rule.
        If chkMitPreise.Checked = True Then
            Web_CSV = Web_CSV & "MP.zip"
        Else
            Web_CSV = Web_CSV & "OP.zip"
        End If

        txtWeb_CSV.Text = Web_CSV
    End Sub
    ''' <summary>
    ''' Lets the user choose where the CSV ZIP is stored, suggesting the file name derived from
    ''' short code and price option.
    ''' </summary>
    Private Sub cmdLokal_CSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLokal_CSV.Click
        Dim oDialog As OpenFileDialog = New OpenFileDialog
        Dim Datei As String = ""

        oDialog.DefaultExt = "zip"
        Datei = txtHSTKuerzel.Text & "_11_CSV_GESAMT_"
        If chkMitPreise.Checked = True Then
            Datei = Datei & "MP.zip"
        Else
            Datei = Datei & "OP.zip"
        End If

        oDialog.FileName = Datei

        ' Starting folder: the folder of an existing file, C:\ when the box is empty, otherwise
        ' the text up to its last backslash, so "D:\Daten\neu.zip" gives "D:\Daten\"; text with no
        ' backslash gives an empty string, because InStrRev returns 0.
        If System.IO.File.Exists(txtLokal_CSV.Text) = True Then
            oDialog.InitialDirectory = System.IO.Path.GetDirectoryName(txtLokal_CSV.Text)
        Else
            If txtLokal_CSV.Text.Trim = "" Then
                oDialog.InitialDirectory = "C:\"
            Else
                Try
                    oDialog.InitialDirectory = Strings.Left(txtLokal_CSV.Text, InStrRev(txtLokal_CSV.Text, "\"))
                Catch ex As Exception
                    oDialog.InitialDirectory = "C:\"
                End Try
            End If
        End If

        ' Existence checks are off because the chosen path is a download target that usually does
        ' not exist yet.
        oDialog.CheckFileExists = False
        oDialog.CheckPathExists = False
        oDialog.Filter = "ZIP Dateien (*.zip)|*.zip"
        oDialog.Multiselect = False

        If (oDialog.ShowDialog = DialogResult.OK) Then
            txtLokal_CSV.Text = oDialog.FileName
        End If
    End Sub
    ''' <summary>
    ''' Builds the picture package path from id and short code, with no price variant.
    ''' </summary>
    Private Sub cmdMagicWeb_Bild_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMagicWeb_Bild.Click
        txtWeb_Bild.Text = "http://www.shk-branchenportal.de/download/images/" & _
            txtHstId.Text.Trim & "/DE/" & _
            txtHSTKuerzel.Text & "_BILDER_WEB_B.zip"
    End Sub
    ''' <summary>
    ''' Same pattern as the picture package, with the _BILDZ_WEB_GESAMT name.
    ''' </summary>
    Private Sub cmdMagicWeb_Bild_ZO_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMagicWeb_Bild_ZO.Click
        txtWeb_Bild_ZO.Text = "http://www.shk-branchenportal.de/download/images/" & _
            txtHstId.Text.Trim & "/DE/" & _
            txtHSTKuerzel.Text & "_BILDZ_WEB_GESAMT.zip"
    End Sub
    ''' <summary>
    ''' Same starting-folder rules as cmdLokal_CSV_Click, with the suggested picture package name.
    ''' </summary>
    Private Sub cmdLOKAL_BILD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLOKAL_BILD.Click
        Dim oDialog As OpenFileDialog = New OpenFileDialog()

        oDialog.DefaultExt = "zip"
        oDialog.FileName = txtHSTKuerzel.Text & "_BILDER_WEB_B.zip"

        If System.IO.File.Exists(txtLOKAL_BILD.Text) = True Then
            oDialog.InitialDirectory = System.IO.Path.GetDirectoryName(txtLOKAL_BILD.Text)
        Else
            If txtLOKAL_BILD.Text.Trim = "" Then
                oDialog.InitialDirectory = "C:\"
            Else
                Try
                    oDialog.InitialDirectory = Strings.Left(txtLOKAL_BILD.Text, InStrRev(txtLOKAL_BILD.Text, "\"))
                Catch ex As Exception
                    oDialog.InitialDirectory = "C:\"
                End Try
            End If
        End If

        oDialog.CheckFileExists = False
        oDialog.CheckPathExists = False
        oDialog.Filter = "ZIP Dateien (*.zip)|*.zip"
        oDialog.Multiselect = False

        If (oDialog.ShowDialog = DialogResult.OK) Then
            txtLOKAL_BILD.Text = oDialog.FileName
        End If

    End Sub
    ''' <summary>
    ''' Same starting-folder rules as cmdLokal_CSV_Click, with the suggested _BILDZ_WEB_GESAMT name.
    ''' </summary>
    Private Sub cmdLokal_Bild_ZO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLokal_Bild_ZO.Click
        Dim oDialog As OpenFileDialog = New OpenFileDialog()

        oDialog.DefaultExt = "zip"
        oDialog.FileName = txtHSTKuerzel.Text & "_BILDZ_WEB_GESAMT.zip"

        If System.IO.File.Exists(txtLokal_Bild_ZO.Text) = True Then
            oDialog.InitialDirectory = System.IO.Path.GetDirectoryName(txtLokal_Bild_ZO.Text)
        Else
            If txtLokal_Bild_ZO.Text.Trim = "" Then
                oDialog.InitialDirectory = "C:\"
            Else
                Try
                    oDialog.InitialDirectory = Strings.Left(txtLokal_Bild_ZO.Text, InStrRev(txtLokal_Bild_ZO.Text, "\"))
                Catch ex As Exception
                    oDialog.InitialDirectory = "C:\"
                End Try
            End If
        End If

        oDialog.CheckFileExists = False
        oDialog.CheckPathExists = False
        oDialog.Filter = "ZIP Dateien (*.zip)|*.zip"
        oDialog.Multiselect = False

        If (oDialog.ShowDialog = DialogResult.OK) Then
            txtLokal_Bild_ZO.Text = oDialog.FileName
        End If
    End Sub
    ''' <summary>
    ''' Passes the portal credentials, remote path and local target to the download dialog, marks it
    ''' as a non-picture download and lets it start by itself.
    ''' </summary>
    Private Sub cmdCSV_Load_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCSV_Load.Click
        Dim result As DialogResult
        Dim myDownload As New FrmDownload()

        myDownload.lblBenutzername.Text = txtSHKBenutzername.Text
        myDownload.lblKennwort.Text = txtSHKKennwort.Text
        myDownload.lblQuelldatei.Text = txtWeb_CSV.Text
        myDownload.lblZieldatei.Text = txtLokal_CSV.Text
        myDownload.chkDownload_ist_Bilddatei.Checked = False
        myDownload.chkAutostartDownload.Checked = True
        myDownload.BringToFront()
        result = myDownload.ShowDialog()
        ' Ignore leads to no action; Abort is logged and reported; any other result, including OK,
        ' is not handled here.
        If result = DialogResult.Ignore Then

        ElseIf result = DialogResult.Abort Then
            'Althergebrachten Protokolleintrag schreiben
            Protokoll.WriteErrorEntry("Der Download der Datei: " & txtWeb_CSV.Text & " hat nicht geklappt.")
            MessageBox.Show("Der Download der Datei hat nicht funktioniert - Siehe Protokoll.")
        End If

        ' A form shown with ShowDialog is not disposed on close, so it is released here
        ' explicitly.
        myDownload.Dispose()
    End Sub
    ''' <summary>
    ''' Document package path uses the _STANDARD subfolder like the CSV path, but under the images
    ''' download path.
    ''' </summary>
    Private Sub cmdMagicWeb_Dok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMagicWeb_Dok.Click
        txtWeb_Dok.Text = "http://www.shk-branchenportal.de/download/images/" & _
            txtHstId.Text.Trim & "/DE/" & _
            txtHSTKuerzel.Text & "_STANDARD/" & _
            txtHSTKuerzel.Text & "_DOKUMENTE.zip"
    End Sub
    ''' <summary>
    ''' Same pattern as cmdMagicWeb_Dok_Click, with the _DOKZ_GESAMT name.
    ''' </summary>
    Private Sub cmdMagicWeb_Dok_ZO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMagicWeb_Dok_ZO.Click
        txtWeb_Dok_ZO.Text = "http://www.shk-branchenportal.de/download/images/" & _
            txtHstId.Text.Trim & "/DE/" & _
            txtHSTKuerzel.Text & "_STANDARD/" & _
            txtHSTKuerzel.Text & "_DOKZ_GESAMT.zip"
    End Sub
    ''' <summary>
    ''' Same starting-folder rules as cmdLokal_CSV_Click, with the suggested _DOKZ_GESAMT name.
    ''' </summary>
    Private Sub cmdLokal_Dok_ZO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLokal_Dok_ZO.Click
        Dim oDialog As OpenFileDialog = New OpenFileDialog()

        oDialog.DefaultExt = "zip"
        oDialog.FileName = txtHSTKuerzel.Text & "_DOKZ_GESAMT.zip"

        If System.IO.File.Exists(txtLokal_Dok_ZO.Text) = True Then
            oDialog.InitialDirectory = System.IO.Path.GetDirectoryName(txtLokal_Dok_ZO.Text)
        Else
            If txtLokal_Dok_ZO.Text.Trim = "" Then
                oDialog.InitialDirectory = "C:\"
            Else
                Try
                    oDialog.InitialDirectory = Strings.Left(txtLokal_Dok_ZO.Text, InStrRev(txtLokal_Dok_ZO.Text, "\"))
                Catch ex As Exception
                    oDialog.InitialDirectory = "C:\"
                End Try
            End If
        End If

        oDialog.CheckFileExists = False
        oDialog.CheckPathExists = False
        oDialog.Filter = "ZIP Dateien (*.zip)|*.zip"
        oDialog.Multiselect = False

        If (oDialog.ShowDialog = DialogResult.OK) Then
            txtLokal_Dok_ZO.Text = oDialog.FileName
        End If
    End Sub
    ''' <summary>
    ''' Same starting-folder rules as cmdLokal_CSV_Click, with the suggested _DOKUMENTE name.
    ''' </summary>
    Private Sub cmdLOKAL_Dok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLOKAL_Dok.Click
        Dim oDialog As OpenFileDialog = New OpenFileDialog()

        oDialog.DefaultExt = "zip"
        oDialog.FileName = txtHSTKuerzel.Text & "_DOKUMENTE.zip"

        If System.IO.File.Exists(txtLOKAL_Dok.Text) = True Then
            oDialog.InitialDirectory = System.IO.Path.GetDirectoryName(txtLOKAL_Dok.Text)
        Else
            If txtLOKAL_Dok.Text.Trim = "" Then
                oDialog.InitialDirectory = "C:\"
            Else
                Try
                    oDialog.InitialDirectory = Strings.Left(txtLOKAL_Dok.Text, InStrRev(txtLOKAL_Dok.Text, "\"))
                Catch ex As Exception
                    oDialog.InitialDirectory = "C:\"
                End Try
            End If
        End If

        oDialog.CheckFileExists = False
        oDialog.CheckPathExists = False
        oDialog.Filter = "ZIP Dateien (*.zip)|*.zip"
        oDialog.Multiselect = False

        If (oDialog.ShowDialog = DialogResult.OK) Then
            txtLOKAL_Dok.Text = oDialog.FileName
        End If
    End Sub
    ''' <summary>
    ''' Manual save; it follows the same HID_aktuell and lblID guard as the automatic saves.
    ''' </summary>
    Private Sub cmdSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSpeichern.Click
        Hersteller_speichern()
    End Sub
    ''' <summary>
    ''' Unpacks the local CSV ZIP into a folder named after it and reports the outcome to the user
    ''' and the log.
    ''' </summary>
    Private Sub cmdLokal_CSV_Unzip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLokal_CSV_Unzip.Click
        Dim Zips As New List(Of String)
        Dim Verzeichnis As String = ""
        Dim Dateiname As String = ""
        Dim Entpackordner As String = ""
        Dim ErfolgreichesEntpacken As Boolean = True

        Zips.Clear()

        ' An empty path adds nothing to the list; a non-empty path that does not exist stops the
        ' method with a message.
        If Not txtLokal_CSV.Text.Trim = "" Then
            If Not File.Exists(txtLokal_CSV.Text) Then
                MessageBox.Show("Die CSV Datei fehlt.")
                Exit Sub
            End If
            Zips.Add(txtLokal_CSV.Text)
        End If

        Cursor.Current = Cursors.WaitCursor
        ' The list holds at most one entry here, so the flag after the loop is the result of that
        ' single UnzipFile call.
        For Each Stueck As String In Zips
            Verzeichnis = System.IO.Path.GetDirectoryName(Stueck)
            Dateiname = System.IO.Path.GetFileNameWithoutExtension(Stueck)
            ' The target folder sits beside the ZIP file: "D:\Daten\ABC_11_CSV_GESAMT_MP.zip"
            ' unpacks into "D:\Daten\ABC_11_CSV_GESAMT_MP".
            Entpackordner = Verzeichnis & "\" & Dateiname
            If Not Directory.Exists(Entpackordner) Then
                Directory.CreateDirectory(Entpackordner)
            End If
            'Vorgarbe: Überschreiben oder Überspringen
            ErfolgreichesEntpacken = UnzipFile(Stueck, Entpackordner)
        Next
        Cursor.Current = Cursors.Default
        ' With an empty path the loop never runs and the flag keeps its initial True, so the
        ' success message appears even though nothing was unpacked.
        If ErfolgreichesEntpacken = False Then
            Meldung = "Fehler beim Entpacken - bitte prüfen."
            MessageBox.Show(Meldung)
            Protokoll.WriteErrorEntry("Fehler beim Entpacken - bitte prüfen.")
        Else
            Meldung = "Alle Daten wurden entpackt."
            MessageBox.Show(Meldung)
            Protokoll.WriteEntry(Meldung, 999)
        End If
    End Sub
End Class
