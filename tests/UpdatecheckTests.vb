Public Class UpdatecheckTests
    Implements IDisposable

    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "prilavel-update-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly Logdatei As String = Path.Combine(Ordner, "protokoll.log")
    Private ReadOnly Server As PortalServer
    Private Anzahl As Integer = 0

    Public Sub New()
        Server = New PortalServer(Ordner)
        Directory.CreateDirectory(Ordner)
        File.WriteAllText(Path.Combine(Ordner, "PrilaVelChange.txt"), "Version 1003:" & vbLf & "- Neue Hersteller")
        Protokoll = New Protokolldatei(Logdatei)
        CommonAppDataFolder = Ordner
        ' As CheckUpdates_Toolstrip_Click, with the stand-in in place of the update server.
        Updatecheck.CheckforBeta = False
        Updatecheck.CheckforFull = True
        Updatecheck.URL_PHP_BETA = ""
        Updatecheck.URL_PHP_FULL = Server.Url & "PrilaVelVersion.php"
        Updatecheck.CurrentFullVersion = 1002
        Updatecheck.ChangeURLPath = Server.Url & "PrilaVelChange.txt"
        Updatecheck.Silent = False
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Dispose()
        Directory.Delete(Ordner, True)
    End Sub

    ' Opens the form as the handler does and returns what it shows once it is up.
    Private Function Zeigen() As String
        Dim Inhalt As String = ""
        Using Fenster As New FrmCheckforUpdates, Dialoge As New Meldungen()
            AddHandler Fenster.Shown, Sub()
                                          Inhalt = Fenster.lblMeldung.Text & vbLf & Fenster.txtAenderungen.Text
                                          Fenster.Close()
                                      End Sub
            Fenster.WindowState = FormWindowState.Normal
            Fenster.ShowDialog()
            Anzahl = Dialoge.Anzahl
        End Using
        Return Inhalt
    End Function

    <Fact>
    Public Sub NeuereVersion_ZeigtSieMitAenderungstext()
        File.WriteAllText(Path.Combine(Ordner, "PrilaVelVersion.php"), "1003")
        Dim Inhalt As String = Zeigen()
        Assert.Contains("neue Version ist verfügbar: 1003", Inhalt)
        Assert.Contains("- Neue Hersteller", Inhalt)
        Assert.Equal(0, Anzahl)
    End Sub

    <Fact>
    Public Sub GleicheVersion_IstAktuell()
        File.WriteAllText(Path.Combine(Ordner, "PrilaVelVersion.php"), "1002")
        Assert.Contains("auf dem neuesten Stand", Zeigen())
        Assert.Equal(0, Anzahl)
    End Sub

    <Fact>
    Public Sub KeinServer_MeldetEsOhneAusnahme()
        Updatecheck.URL_PHP_FULL = "http://127.0.0.1:" & PortalServer.FreierPort() & "/PrilaVelVersion.php"
        Zeigen()
        Assert.Equal(1, Anzahl)
        Assert.Contains("nicht erreichbar", Meldung)
        Assert.Contains("FEHLER Der Update-Server ist nicht erreichbar", File.ReadAllText(Logdatei))
    End Sub

End Class
