''' <summary>
''' Der Ersatz-Server aus stubs/Portal als Kindprozess auf einem freien Port von 127.0.0.1.
''' </summary>
Friend NotInheritable Class PortalServer
    Implements IDisposable

    Public ReadOnly Url As String
    Private ReadOnly Prozess As Process

    ''' <summary>
    ''' Picks a free port and starts Portal.exe under mono with the exe, the port, the served folder
    ''' and any login strings as arguments.
    ''' </summary>
    Public Sub New(ByVal Ordner As String, ByVal ParamArray Anmeldung As String())
        Dim Port As Integer = FreierPort()
        Dim Exe As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/Portal/bin/Debug/net48/Portal.exe"))
        ' Each argument is wrapped in double quotes, so a path containing spaces still reaches the
        ' server as one argument.
        Dim Argumente = New String() {Exe, Port.ToString, Ordner}.Concat(Anmeldung).Select(Function(a) """" & a & """")
        Url = "http://127.0.0.1:" & Port & "/"
        Prozess = Process.Start(New ProcessStartInfo("mono", String.Join(" ", Argumente)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Blocks until the server prints its first line, so no request is sent before it is
        ' listening.
        Assert.StartsWith("listening", Prozess.StandardOutput.ReadLine())
    End Sub

    Public Shared Function FreierPort() As Integer
        ' Port 0 lets the system pick an unused loopback port; the listener is stopped again so
        ' the child process can bind that port.
        Dim Listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Listener.Start()
        FreierPort = CType(Listener.LocalEndpoint, Net.IPEndPoint).Port
        Listener.Stop()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The server does not exit by itself, so it is killed and waited for before the handle is
        ' released.
        Prozess.Kill()
        Prozess.WaitForExit()
        Prozess.Dispose()
    End Sub
End Class

''' <summary>
''' Schließt jedes offene Fenster, das nicht zum Programm gehört (Meldungen), und zählt sie.
''' </summary>
Friend NotInheritable Class Meldungen
    Implements IDisposable

    Public Anzahl As Integer = 0
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread and only while a message loop runs, for example
    ''' during ShowDialog or a modal message.
    ''' </summary>
    Private WithEvents Uhr As New Windows.Forms.Timer With {.Interval = 200, .Enabled = True}

    Private Sub Uhr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Uhr.Tick
        ' ToList takes a snapshot, because Close changes OpenForms while the loop is running.
        For Each Fenster As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Fenster.GetType.Assembly IsNot GetType(FrmDownload).Assembly Then
                Anzahl += 1
                Fenster.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Uhr.Dispose()
    End Sub
End Class

Public Class DownloadTests
    Implements IDisposable

    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "prilavel-download-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly Web As String = Path.Combine(Ordner, "web")
    Private ReadOnly Logdatei As String = Path.Combine(Ordner, "protokoll.log")
    Private ReadOnly Ziel As String = Path.Combine(Ordner, "lokal", "ABC_CSV.zip")

    Public Sub New()
        Directory.CreateDirectory(Web)
        ' 300000 bytes following the pattern 0, 1, …, 250, 0, 1, …, so a partial or corrupted
        ' download fails the byte-by-byte comparison.
        File.WriteAllBytes(Path.Combine(Web, "ABC_CSV.zip"), Enumerable.Range(0, 300000).Select(Function(i) CByte(i Mod 251)).ToArray())
        Protokoll = New Protokolldatei(Logdatei)
        CommonAppDataFolder = Path.Combine(Ordner, "daten")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Ordner, True)
    End Sub

    ' As cmdCSV_Load_Click: the portal login, the archive's URL and the local file go in through the labels.
    Private Function Laden(ByVal Kennwort As String, ByVal Datei As String) As DialogResult
        ' The server accepts only kunde/geheim; Using disposes the form and stops the server after
        ' the dialog returns.
        Using Server As New PortalServer(Web, "kunde", "geheim"), Download As New FrmDownload()
            Download.lblBenutzername.Text = "kunde"
            Download.lblKennwort.Text = Kennwort
            Download.lblQuelldatei.Text = Server.Url & Datei
            Download.lblZieldatei.Text = Ziel
            Download.chkDownload_ist_Bilddatei.Checked = False
            ' Autostart begins the download without a click, so ShowDialog returns once the
            ' download has finished or failed.
            Download.chkAutostartDownload.Checked = True
            Return Download.ShowDialog()
        End Using
    End Function

    <Fact>
    Public Sub RichtigeAnmeldung_SchreibtDatei_EndetMitOK()
        Assert.Equal(DialogResult.OK, Laden("geheim", "ABC_CSV.zip"))
        Assert.Equal(File.ReadAllBytes(Path.Combine(Web, "ABC_CSV.zip")), File.ReadAllBytes(Ziel))
        ' A successful download writes nothing to the log, so the file must not exist.
        Assert.False(File.Exists(Logdatei))
    End Sub

    <Fact>
    Public Sub FalschesKennwort_EndetMitAbort_UndProtokoll()
        Assert.Equal(DialogResult.Abort, Laden("falsch", "ABC_CSV.zip"))
        Assert.False(File.Exists(Ziel))
        Assert.Contains("FEHLER Der Download von", File.ReadAllText(Logdatei))
        Assert.Contains("401", File.ReadAllText(Logdatei))
    End Sub

    <Fact>
    Public Sub FehlendeDatei_EndetMitAbort_UndProtokoll()
        Assert.Equal(DialogResult.Abort, Laden("geheim", "FEHLT.zip"))
        Assert.False(File.Exists(Ziel))
        Assert.Contains("404", File.ReadAllText(Logdatei))
    End Sub

    <Fact>
    Public Sub Fernwartung_starten_HoltSeinProgramm()
        ' The served program is the Portal stand-in itself: started without arguments it ends at once, with an error on the console.
        Dim Programm As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/Portal/bin/Debug/net48/Portal.exe"))
        File.Copy(Programm, Path.Combine(Web, "Fernwartung.exe"))
        Using Server As New PortalServer(Web), Dialoge As New Meldungen()
            Global.PrilaVel.My.MySettings.Default("FernwartungURL") = Server.Url & "Fernwartung.exe"
            FrmDownload.Fernwartung_starten()
            Assert.Equal(0, Dialoge.Anzahl)
        End Using
        ' The downloaded program must land in CommonAppDataFolder and match the served file byte
        ' for byte.
        Assert.Equal(File.ReadAllBytes(Programm), File.ReadAllBytes(Path.Combine(CommonAppDataFolder, "Fernwartung.exe")))
        Assert.False(File.Exists(Logdatei))
    End Sub

End Class
