' Handles document import progress and completion, keeps the manufacturer grid's first row
' selected, unzips a local image archive, deletes a manufacturer and opens the update check. The
' document background worker sends BGWProgress objects in UserState to the progress handler, which
' drives the shared progress bar and label. The completion handler hides them again, then sorts
' the outcome into error, cancel or result code. A result of 100 means success, and 50 means
' success with the demo notice. Any other code is logged, the log folder is opened and an error
' box is shown.
Imports PureComponents
Imports PureComponents.EntrySet.Lists
Imports PureComponents.EntrySet.Containers
Imports PureComponents.EntrySet.Controls
Imports System.ComponentModel
Imports System.IO
Imports PrilaVel.mdlAllgemein
Imports FirebirdSql.Data.FirebirdClient

Partial Public Class frmHauptform
    Inherits System.Windows.Forms.Form

#Region "Backgroundworker"

    Private Sub BGWDokumente_ProgressChanged(
              ByVal sender As Object,
              ByVal e As ProgressChangedEventArgs
              ) Handles BGWDokumente.ProgressChanged

        ' UserState must be a BGWProgress, or the cast throws.
        Dim A_BGW_Argument As BGWProgress = CType(e.UserState, BGWProgress)

        If A_BGW_Argument.Art = BGWProgressArt.FORTSCHRITTSANZEIGE Then 'Info für FortschrittsAnzeige erhalten

            ' The bar and label are made visible only on the first report, and the form is
            ' refreshed so they appear at once.
            If Not lblPBarFortschritt.Visible Then 'Progressbar einschalten
                lblPBarFortschritt.Visible = True
                PBarFortschritt.Visible = True
                PBarFortschritt.Maximum = 101
                Me.Refresh()
            End If

            ' The maximum is set again on each report in case it was changed since the bar was
            ' shown. The label shows the counter and the total, for example 5 of 20 gives
            ' "Dokumente - 5/20".
            If PBarFortschritt.Maximum <> 101 Then PBarFortschritt.Maximum = 101
            lblPBarFortschritt.Text = "Dokumente - " & A_BGW_Argument.Counter.ToString & "/" & A_BGW_Argument.Rekordanzahl.ToString
            PBarFortschritt.Value = e.ProgressPercentage

        ElseIf A_BGW_Argument.Art = BGWProgressArt.FEHLER Then 'Info für Fehleranzeige erhalten

        ElseIf A_BGW_Argument.Art = BGWProgressArt.MELDUNG Then  'Info für Meldungsanzeige erhalten


        End If

    End Sub

    Private Sub BGWDokumente_RunWorkerCompleted(
              ByVal sender As Object,
              ByVal e As RunWorkerCompletedEventArgs
              ) Handles BGWDokumente.RunWorkerCompleted

        ' The bar and label are hidden and the cursor reset before any outcome is checked, so this
        ' happens for errors and cancels as well.
        PBarFortschritt.Visible = False
        lblPBarFortschritt.Visible = False
        Cursor.Current = Cursors.Default

        ' Error and cancel are checked first and both exit, because reading e.Result after either
        ' would raise an exception.
        If Not e.Error Is Nothing Then 'Fehler bei der Verarbeitung

            Meldung = "Ein Fehler ist bei BGWDokumente aufgetreten. Bitte mailen Sie das Protokoll zur Überprüfung an Allerex."
            Meldung &= vbCrLf
            Meldung = Meldung & "Message: " & e.Error.Message & vbCrLf
            Meldung = Meldung & "Stacktrace: " & e.Error.StackTrace.ToString & vbCrLf
            Meldung = Meldung & "Source: " & e.Error.Source & vbCrLf
            If Not IsNothing(e.Error.InnerException) Then
                Meldung = Meldung & "InnerException: " & e.Error.InnerException.ToString & vbCrLf
            End If


            Protokoll.WriteErrorEntry("BGWDokumente_RunWorkerCompleted: " & Meldung)
            ' Setting Abbruch_angefordert signals other code in the form that processing should
            ' stop.
            Abbruch_angefordert = True
            Protokollordneröffnen()

            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
            Exit Sub

        ElseIf e.Cancelled Then 'wurde der BGW abgebrochen?
            Meldung = "Abbruch beim Dokumente"
            Protokoll.WriteEntryProcedure(Meldung, 999)
            Exit Sub

        ElseIf CInt(e.Result) = 100 Or CInt(e.Result) = 50 Then 'alle Dokumente konvertiert?


            Meldung = "Alle Dokumente wurden übernommen."
            Protokoll.WriteEntryProcedure(Meldung, 999)

        End If

        ' Here 100 falls through silently, 50 shows the demo limit notice, and any other code is
        ' treated as a failure and reported.
        If CInt(e.Result) <> 100 Then
            If CInt(e.Result) = 50 Then
                MessageBox.Show("In der DEMO Version sind nur 300 Artikel je Quelltabelle zugelassen.")
            Else
                Meldung = "Ein Fehler ist bei BGWDokumente aufgetreten. Bitte mailen Sie das Protokoll zur Überprüfung an Allerex."
                Meldung &= vbCrLf
                Meldung = Meldung & "Result: " & CInt(e.Result).ToString & vbCrLf

                Protokoll.WriteErrorEntry("BGWDokumente_RunWorkerCompleted: " & Meldung)
                Protokollordneröffnen()

                MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
                Exit Sub
            End If
        End If

    End Sub


#End Region

#Region "DGV_Hersteller"

    Private Sub DGV_Hersteller_RowBinding(ByVal sender As Object, ByVal e As PureComponents.EntrySet.Lists.LightGrid.RowBindingEventArgs) Handles DGV_Hersteller.RowBinding
        Try
            ' This runs only when the last row of the HERSTELLER table is bound and the grid has
            ' more than one row. A grid with exactly one row is never auto-selected here.
            If e.Row.Index = FBDataset.Tables("HERSTELLER").Rows.Count - 1 And DGV_Hersteller.Rows.Count > 1 Then

                Try
                    ' If the first cell is already selected, the routine returns, so rebinding
                    ' does not fire the click handler again.
                    If DGV_Hersteller.Rows.Item(0).Cells(0).Selected Then Exit Sub
                    DGV_Hersteller.Rows.Item(0).Cells(0).Selected = True

                    ' The cell click handler is called directly so the rest of the form follows
                    ' the first manufacturer, as if the user had clicked it.
                    DGV_Hersteller_CellClick(DGV_Hersteller, New PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs(DGV_Hersteller.Rows(0).Cells(0)))
                Catch ex As Exception

                End Try

            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Weitere Buttons"

    Private Sub cmdLokal_BILD_Unzip_Click(sender As Object, e As EventArgs) Handles cmdLokal_BILD_Unzip.Click

        Dim MyFileList As New List(Of String)
        Dim Dateiname As String

        Dim aPath As String = ""
        Dim aNewname As String = ""
        Dim aNewPath As String = ""
        Dim okay As Boolean = True

        MyFileList.Clear()

        ' The list holds at most the one file from the text box. An empty box leaves the list
        ' empty, so the loop is skipped, okay stays True and the success message is shown.
        If Not (txtLOKAL_BILD.Text.Trim = "") Then
            If Not File.Exists(txtLOKAL_BILD.Text) Then
                MessageBox.Show("Die Bild Datei fehlt.")
                Exit Sub
            Else
                MyFileList.Add(txtLOKAL_BILD.Text)
            End If
        End If

        Cursor.Current = Cursors.WaitCursor

        For Each Dateiname In MyFileList

            aPath = Path.GetDirectoryName(Dateiname)
            aNewname = Path.GetFileNameWithoutExtension(Dateiname)

            ' The target folder sits next to the archive and is named after it without the
            ' extension, for example C:\Bilder\fotos.zip unpacks into C:\Bilder\fotos.
            aNewPath = aPath & "\" & aNewname

            If Not Directory.Exists(aNewPath) Then Directory.CreateDirectory(aNewPath)

            ' okay keeps only the result of the last unzip, which with one file is that file's
            ' result.
            okay = UnzipFile(Dateiname, aNewPath)

        Next

        Cursor.Current = Cursors.Default

        If okay = False Then
            Meldung = "Fehler beim Entpacken - bitte prüfen."
            MessageBox.Show(Meldung)
            Protokoll.WriteErrorEntry(Meldung)
        Else

            Meldung = "Alle Daten wurden entpackt."
            MessageBox.Show(Meldung)
            Protokoll.WriteEntry(Meldung, 999)

        End If

    End Sub

    Private Sub cmdLoeschen_Click(sender As Object, e As EventArgs) Handles cmdLoeschen.Click

        Dim dr As DialogResult
        Dim nHerstellerID As Long

        ' Button2, the "No" button, is the default, so pressing Enter does not delete.
        dr = MessageBox.Show("Wollen Sie den aktuellen Hersteller: " & txtHstName.Text & " wirklich löschen?", "Löschen?", MessageBoxButtons.YesNo,
                      MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, 0, False)

        If dr = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        ' The ID comes from lblID. If it is not a whole number, nothing is deleted and the grid is
        ' not refilled.
        If Not Long.TryParse(lblID.Text, nHerstellerID) Then Exit Sub

        FBExecuteSQLNonQuery("delete from Hersteller where ID=" & nHerstellerID.ToString & ";", Nothing)

        ' The grid is refilled so the deleted manufacturer disappears from the list.
        DGVHerstellerFuellen()

    End Sub

#End Region

#Region "Update Funktionen"

    Private Sub CheckUpdates_Toolstrip_Click(sender As Object, e As EventArgs) Handles CheckUpdates_Toolstrip.Click
        ' The shared Updatecheck settings are filled in before the dialog opens. Beta checking is
        ' off and only the full version is compared against InterneProgrammVersionNummerKurz.
        Updatecheck.CheckforBeta = False
        Updatecheck.CheckforFull = True
        Updatecheck.URL_PHP_BETA = ""
        Updatecheck.URL_PHP_FULL = My.Settings.UpdateURL & "PrilaVelVersion.php"
        Updatecheck.CurrentFullVersion = InterneProgrammVersionNummerKurz
        Updatecheck.ChangeURLPath = My.Settings.UpdateURL & "PrilaVelChange.txt"
        Updatecheck.Silent = False
        Dim AFrmCheckforUpdates As New FrmCheckforUpdates


        AFrmCheckforUpdates.WindowState = FormWindowState.Normal

        AFrmCheckforUpdates.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
        ' explicitly.
        AFrmCheckforUpdates.Dispose()

    End Sub


#End Region

End Class
