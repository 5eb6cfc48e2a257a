''' <summary>
''' Shows an about dialog. On load it fills the labels with the product name, contact details, data
''' folder and program version, then reads and decrypts the licence file into the description box.
''' On close it shuts Einstform and gives the main form its menu and status back.
''' </summary>
Public Class frmInfo



  Private Sub frmInfo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    Try
      ' Any exception from closing Einstform is swallowed, so the main form's menu and status
      ' below are still restored.
      Einstform.Close()
    Catch ex As Exception
    End Try
    frmHauptform.MenueDarstellung(True)
    frmHauptform.Status_Eintragen()
  End Sub

  Private Sub frmInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Me.Text = "Info über CS SHK Kombinierer"

    lblProductname.Text = "CS SHK Kombinierer"
    lblProductname.Text &= vbNewLine
    lblProductname.Text &= "Musterfirma GmbH" & vbNewLine
    lblProductname.Text &= "Musterstr. 1" & vbNewLine
    lblProductname.Text &= "12345 Musterstadt" & vbNewLine
    lblProductname.Text &= "Tel. +49 000 00000-0" & vbNewLine
    lblProductname.Text &= "Fax +49 000 00000-100" & vbNewLine
    lblProductname.Text &= "http://www.musterfirma.example" & vbNewLine
    lblProductname.Text &= "Datenverzeichnis: " & vbNewLine
    lblProductname.Text &= CommonAppDataFolder

    lblVersion.Text = GetProgrammversion(False)
    Dim lizenzinhalt As String = ""
    Dim lizenzdatei As String = ""

    ' The licence file lies in the Lizenz subfolder of the common data folder. If it is missing,
    ' the box shows a fixed note instead of decrypted text.
    lizenzdatei = CommonAppDataFolder & "\Lizenz\" & "PRILAVEL" & ".CS"
    If System.IO.File.Exists(lizenzdatei) Then
      lizenzinhalt = My.Computer.FileSystem.ReadAllText(lizenzdatei)
      lizenzinhalt = Text_Entschluesseln("LIZENZ_SCHLUESSEL_PLATZHALTER", lizenzinhalt, True)
    Else
      lizenzinhalt = "Keine Lizenzdatei gefunden."
    End If


    Meldung = "CS SHK Kombinierer" & vbCrLf & vbCrLf
    Meldung = Meldung & "Informationen aus der Lizenzdatei: " & vbCrLf & lizenzinhalt

    txtBoxDescription.Text = Meldung

  End Sub

  Private Sub cmdSchliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSchliessen.Click
    Me.Close()
  End Sub

End Class
