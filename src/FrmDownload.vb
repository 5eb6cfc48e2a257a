''' <summary>
''' Lädt die Datei aus lblQuelldatei mit der Anmeldung aus lblBenutzername/lblKennwort nach lblZieldatei.
''' Ergebnis: OK, wenn die Datei angekommen ist, Abort bei einem Fehler (im Protokoll), Ignore beim Abbrechen.
''' </summary>
Public Class FrmDownload

    ''' <summary>
    ''' WithEvents wires the async events to the handlers below.
    ''' </summary>
    Private WithEvents Client As New System.Net.WebClient
    ''' <summary>
    ''' Kept from the start of the download so the completion handler deletes exactly that file,
    ''' whatever the label shows later.
    ''' </summary>
    Private Zieldatei As String = ""

    ''' <summary>Lädt das Fernwartungsprogramm von der Adresse in den Einstellungen in den Datenordner und startet es.</summary>
    Public Shared Sub Fernwartung_starten()
        Dim Quelle As String = My.Settings.FernwartungURL
        ' The file name is the last segment of the URL path, e.g. a URL ending in /tools/hilfe.exe
        ' gives CommonAppDataFolder\hilfe.exe.
        Dim Ziel As String = IO.Path.Combine(CommonAppDataFolder, IO.Path.GetFileName(New Uri(Quelle).LocalPath))
        Dim Ergebnis As DialogResult

        Using Download As New FrmDownload()
            Download.lblQuelldatei.Text = Quelle
            Download.lblZieldatei.Text = Ziel
            ' Autostart makes Shown begin the download without a click.
            Download.chkAutostartDownload.Checked = True
            Ergebnis = Download.ShowDialog()
        End Using
        If Ergebnis = DialogResult.Abort Then
            MessageBox.Show("Die Fernwartung konnte nicht heruntergeladen werden - Siehe Protokoll.", "Fernwartung", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        ' Only OK reaches Process.Start; every other result ends here.
        If Ergebnis <> DialogResult.OK Then Exit Sub

        Try
            Process.Start(Ziel)
        Catch ex As Exception
            Meldung = "Die Fernwartung " & Ziel & " konnte nicht gestartet werden: " & ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            MessageBox.Show(Meldung, "Fernwartung", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub FrmDownload_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If chkAutostartDownload.Checked Then Download_starten()
    End Sub

    Private Sub cmdDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDownload.Click
        Download_starten()
    End Sub

    Private Sub Download_starten()
        ' Disabled so a second start cannot reach the client while it is busy.
        cmdDownload.Enabled = False
        Zieldatei = lblZieldatei.Text
        Try
            Dim Ordner As String = IO.Path.GetDirectoryName(Zieldatei)
            ' A bare file name gives an empty folder, so creation is skipped.
            If Ordner <> "" Then IO.Directory.CreateDirectory(Ordner)
            ' Credentials are set only when a user name is given.
            If lblBenutzername.Text <> "" Then Client.Credentials = New System.Net.NetworkCredential(lblBenutzername.Text, lblKennwort.Text)
            lblFortschritt.Text = "Verbinde ..."
            Client.DownloadFileAsync(New Uri(lblQuelldatei.Text), Zieldatei)
        Catch ex As Exception
            Fehler(ex)
        End Try
    End Sub

    Private Sub Client_DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles Client.DownloadProgressChanged
        ' Clamped because Value throws outside 0 to 100.
        ProgressBarDownload.Value = Math.Max(0, Math.Min(100, e.ProgressPercentage))
        ' An unknown total arrives as -1 and is shown as 0, e.g. 2,500,000 bytes read with no
        ' total give "2441 von 0 KB".
        lblFortschritt.Text = (e.BytesReceived \ 1024) & " von " & (Math.Max(e.TotalBytesToReceive, 0) \ 1024) & " KB"
    End Sub

    Private Sub Client_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles Client.DownloadFileCompleted
        If e.Error Is Nothing AndAlso Not e.Cancelled Then
            ProgressBarDownload.Value = 100
            ' Setting DialogResult closes the modal form and hands OK to the caller.
            Me.DialogResult = DialogResult.OK
            Exit Sub
        End If
        ' A broken or cancelled download leaves no partial file behind.
        Try
            IO.File.Delete(Zieldatei)
        Catch
        End Try
        ' A cancelled download is deleted but not logged.
        If Not e.Cancelled Then Fehler(e.Error)
    End Sub

    Private Sub Fehler(ByVal ex As Exception)
        Meldung = "Der Download von " & lblQuelldatei.Text & " nach " & Zieldatei & " ist fehlgeschlagen: " & ex.Message
        Protokoll.WriteErrorEntry(Meldung)
        ' Abort closes the dialog, and Fernwartung_starten then shows its error message.
        Me.DialogResult = DialogResult.Abort
    End Sub

    Private Sub FrmDownload_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Cancelling makes DownloadFileCompleted arrive with Cancelled set, which deletes the
        ' partial file.
        If Client.IsBusy Then Client.CancelAsync()
    End Sub

End Class
