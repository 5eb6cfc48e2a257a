''' <summary>
''' Checks the update check from the main window's menu against a local PortalServer built on the
''' test folder. The constructor writes a change text there, points the log and data folder at it
''' and sets UpdateURL to the server's address. Each test writes PrilaVelVersion.php with the
''' version to report. Zeigen clicks the menu entry, takes the update window's text through a timer
''' and keeps the dialog count in Anzahl. Dispose releases the window, the server and the folder.
''' </summary>
Public Class UpdatecheckTests
    Implements IDisposable

    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "prilavel-update-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly Logdatei As String = Path.Combine(Ordner, "protokoll.log")
    Private ReadOnly Server As PortalServer
    Private Anzahl As Integer = 0

    Public Sub New()
        Server = New PortalServer(Ordner)
        Directory.CreateDirectory(Ordner)
        ' The change text starts at "Version 1003:", the version written by the newer-version
        ' test, whose assertion expects its line "- Neue Hersteller".
        File.WriteAllText(Path.Combine(Ordner, "PrilaVelChange.txt"), "Version 1003:" & vbLf & "- Neue Hersteller")
        Protokoll = New Protokolldatei(Logdatei)
        CommonAppDataFolder = Ordner
        Global.PrilaVel.My.MySettings.Default("UpdateURL") = Server.Url
    End Sub

    Private Haupt As frmHauptform

    ' Disposed, not closed: closing would store the window's layout in APPPARAMETER.
    Public Sub Dispose() Implements IDisposable.Dispose
        If Haupt IsNot Nothing Then Haupt.Dispose()
        Server.Dispose()
        Directory.Delete(Ordner, True)
    End Sub

    ' "? > auf Updates prüfen" in the main window; returns what the update window shows once it has asked the server.
    Private Function Zeigen() As String
        Dim Inhalt As String = ""
        Haupt = Oeffnen()
        Using Uhr As New Windows.Forms.Timer With {.Interval = 200, .Enabled = True}, Dialoge As New Meldungen()
            AddHandler Uhr.Tick, Sub()
                                     ' Every 200 ms, only update windows whose label has left the
                                     ' searching text are read and closed. ToList copies them
                                     ' first, because closing a form changes OpenForms.
                                     For Each Fenster In Application.OpenForms.OfType(Of FrmCheckforUpdates).Where(Function(f) f.lblMeldung.Text <> "Suche nach Updates ...").ToList()
                                         Inhalt = Fenster.lblMeldung.Text & vbLf & Fenster.txtAenderungen.Text
                                         Fenster.Close()
                                     Next
                                 End Sub
            Haupt.CheckUpdates_Toolstrip.PerformClick()
            ' Read inside the Using, before Meldungen is disposed.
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
        ' The URL uses a port from FreierPort, where this test starts no server, so the request
        ' fails; one dialog and an error line in the log are expected.
        Global.PrilaVel.My.MySettings.Default("UpdateURL") = "http://127.0.0.1:" & PortalServer.FreierPort() & "/"
        Zeigen()
        Assert.Equal(1, Anzahl)
        Assert.Contains("nicht erreichbar", Meldung)
        Assert.Contains("FEHLER Der Update-Server ist nicht erreichbar", File.ReadAllText(Logdatei))
    End Sub

End Class
