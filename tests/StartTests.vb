''' <summary>
''' Das gebaute Programm als eigener Prozess, gestartet wie im README, aus einer Kopie seines Ausgabeordners
''' unter eigenem Namen: so hat es einen eigenen Datenordner und, durch die gleichnamige Kopie der Mono-Laufzeit,
''' einen eigenen Prozessnamen. Seine Fenster beantwortet xdotool.
''' </summary>
Friend NotInheritable Class Programmlauf
    Implements IDisposable

    Public ReadOnly Name As String = "PrilaVelStart" & Guid.NewGuid.ToString("N").Substring(0, 8)
    Public ReadOnly Datenordner As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Allerex", Name)
    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), Name)
    Private ReadOnly Prozesse As New List(Of Process)

    Public Sub New()
        Directory.CreateDirectory(Ordner)
        For Each Datei In Directory.GetFiles(Path.GetDirectoryName(GetType(frmSplashScreen).Assembly.Location))
            File.Copy(Datei, Path.Combine(Ordner, Path.GetFileName(Datei).Replace("PrilaVel.exe", Name & ".exe")))
        Next
        File.Copy(Process.GetCurrentProcess().MainModule.FileName, Path.Combine(Ordner, Name))
    End Sub

    Public Function Starten(ByVal Argumente As String) As Process
        Dim Info As New ProcessStartInfo(Path.Combine(Ordner, Name), """" & Path.Combine(Ordner, Name & ".exe") & """ " & Argumente) With {.UseShellExecute = False}
        Info.EnvironmentVariables("LANG") = "de_DE.UTF-8"
        Info.EnvironmentVariables("MONO_IOMAP") = "all"
        Starten = Process.Start(Info)
        Prozesse.Add(Starten)
    End Function

    ''' <summary>Wartet höchstens eine Minute, bis ein Fenster mit passendem Titel offen ist.</summary>
    Public Sub WartenAufFenster(ByVal Muster As String)
        Dim Ende As Date = Now.AddMinutes(1)
        Do While Xdotool("search --name """ & Muster & """").Trim() = ""
            Assert.True(Now < Ende, "Kein Fenster " & Muster)
            Threading.Thread.Sleep(300)
        Loop
    End Sub

    ''' <summary>Startet das Programm und wartet höchstens eine Minute auf sein Ende; drückt dabei Enter in jedem Fenster,
    ''' dessen Titel auf das Muster passt (xdotool sucht Umlaute im Titel nicht, daher ".+"). Gibt die Titel der
    ''' beantworteten Fenster in ihrer Reihenfolge zurück.</summary>
    Public Function BisZumEnde(ByVal Argumente As String, ByVal Muster As String) As List(Of String)
        Dim Prozess As Process = Starten(Argumente)
        Dim Fenster As New Dictionary(Of String, String), Ende As Date = Now.AddMinutes(1)
        Do Until Prozess.WaitForExit(300)
            Assert.True(Now < Ende, "Das Programm endet nicht; beantwortet: " & String.Join(", ", Fenster.Values))
            For Each Id In Xdotool("search --name """ & Muster & """").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
                If Not Fenster.ContainsKey(Id) Then Fenster(Id) = Xdotool("getwindowname " & Id).Trim()
                Xdotool("key --window " & Id & " Return")
            Next
        Loop
        Return Fenster.Values.ToList()
    End Function

    Private Shared Function Xdotool(ByVal Argumente As String) As String
        Using P = Process.Start(New ProcessStartInfo("xdotool", Argumente) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .StandardOutputEncoding = Text.Encoding.UTF8})
            P.StandardError.ReadToEndAsync()
            Xdotool = P.StandardOutput.ReadToEnd()
            P.WaitForExit()
        End Using
    End Function

    Public Function Protokolltext() As String
        Return String.Concat(Directory.GetFiles(Path.Combine(Datenordner, "Protokoll")).Select(AddressOf File.ReadAllText))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Prozess In Prozesse.Where(Function(p) Not p.HasExited)
            Prozess.Kill()
            Prozess.WaitForExit()
        Next
        Directory.Delete(Ordner, True)
        If Directory.Exists(Datenordner) Then Directory.Delete(Datenordner, True)
    End Sub
End Class

Public Class StartTests

    ' A plain-text licence file is no valid one: its decryption error is shown first, then it is refused like a missing one.
    <Theory, InlineData(Nothing), InlineData("Dies ist keine Lizenzdatei.")>
    Public Sub OhneGueltigeLizenzdatei_MeldetLegtHinweisAbUndEndet(ByVal Lizenzinhalt As String)
        Using Lauf As New Programmlauf()
            Dim Lizenzordner As String = Path.Combine(Lauf.Datenordner, "Lizenz")
            If Lizenzinhalt IsNot Nothing Then
                Directory.CreateDirectory(Lizenzordner)
                File.WriteAllText(Path.Combine(Lizenzordner, "PRILAVEL.CS"), Lizenzinhalt)
            End If
            Assert.Equal("Ungültige Lizenz", Lauf.BisZumEnde("", "^(PrilaVel|Ung.+ltige Lizenz)$").Last())
            Dim Text As String = Lauf.Protokolltext()
            Assert.Contains("999 Entweder ist das Lizenzdatum überschritten oder es wurde keine gültige Lizenzdatei gefunden.", Text)
            Assert.Contains("Das Programm wurde beendet.", Text)
            Assert.True(File.Exists(Path.Combine(Lizenzordner, "In diesen Ordner kopieren Sie die PrilaVel Lizenzdatei.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub ZweiterStart_MeldetLaeuftBereits_UndEndet()
        Using Lauf As New Programmlauf()
            Dim Erster As Process = Lauf.Starten("")
            Lauf.WartenAufFenster("^Ung.+ltige Lizenz$")
            Assert.Equal({"PrilaVel läuft bereits."}, Lauf.BisZumEnde("", "^PrilaVel l.+uft bereits\.$"))
            Assert.False(Erster.HasExited)
        End Using
    End Sub

    ' The help ends the start before the log is opened, so the data folder stays untouched.
    <Fact>
    Public Sub Fragezeichen_ZeigtHilfe_UndEndet()
        Using Lauf As New Programmlauf()
            Assert.Equal({"Mögliche Startparameter"}, Lauf.BisZumEnde("/?", "^(M.+gliche Startparameter|Ung.+ltige Lizenz)$"))
            Assert.False(Directory.Exists(Lauf.Datenordner))
        End Using
    End Sub

End Class
