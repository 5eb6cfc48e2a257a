''' <summary>
''' Fragt den Update-Server nach der neuesten Versionsnummer (Werte aus Updatecheck) und zeigt
''' eine neuere Version mit ihrem Änderungstext oder dass das Programm aktuell ist.
''' </summary>
Public Class FrmCheckforUpdates

    Private Sub FrmCheckforUpdates_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim Neueste As Integer = 0

        ' Refresh paints the form before the downloads below, which run synchronously on the UI
        ' thread and would otherwise leave it blank while waiting.
        Me.Refresh()
        Try
            Using Client As New System.Net.WebClient
                Client.Encoding = System.Text.Encoding.UTF8
                ' Val reads only the leading number of the reply, and a reply without one gives 0.
                ' Math.Max keeps the higher of full and beta, e.g. 121 and 125 give 125.
                If Updatecheck.CheckforFull Then Neueste = Math.Max(Neueste, CInt(Val(Client.DownloadString(Updatecheck.URL_PHP_FULL))))
                If Updatecheck.CheckforBeta Then Neueste = Math.Max(Neueste, CInt(Val(Client.DownloadString(Updatecheck.URL_PHP_BETA))))
                If Neueste > Updatecheck.CurrentFullVersion Then
                    lblMeldung.Text = "Eine neue Version ist verfügbar: " & Neueste & " (installiert: " & Updatecheck.CurrentFullVersion & ")."
                    ' CRLF is first reduced to LF and then every LF becomes CRLF, so Unix or mixed
                    ' line endings show as line breaks in the TextBox.
                    txtAenderungen.Text = Client.DownloadString(Updatecheck.ChangeURLPath).Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
                    ' Leaving here skips the Silent close below, so a found update is always
                    ' shown.
                    Exit Sub
                End If
            End Using
        Catch ex As Exception
            Meldung = "Der Update-Server ist nicht erreichbar: " & ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            If Not Updatecheck.Silent Then MessageBox.Show(Meldung, "Auf Updates prüfen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.Close()
            Exit Sub
        End Try

        If Updatecheck.Silent Then
            Me.Close()
        Else
            lblMeldung.Text = "Das Programm ist auf dem neuesten Stand (Version " & Updatecheck.CurrentFullVersion & ")."
        End If
    End Sub

End Class
