''' <summary>
''' Splash form whose Load handler runs every startup check in a fixed order before the main window
''' opens. It blocks a second instance, builds the shared data folder path, opens the log through
''' StartParameterCheck, then checks the client install, the license and the client version. Next it
''' connects to the database, compares and writes the stored program version, trims old log files
''' and logs system details. Later steps rely on earlier ones: the log path needs
''' CommonAppDataFolder, and the database calls need the connection. When every check has passed,
''' Starttimer fires once and shows frmHauptform.
''' </summary>
Public NotInheritable Class frmSplashScreen

    ''' <summary>
    ''' The runtime license key is assigned before InitializeComponent so that it is in place before
    ''' the designer code creates the form's controls.
    ''' </summary>
    Public Sub New()
        PureComponents.EntrySet.Licensing.RunTimeLicenseKey = "YOUR-ENTRYSET-RUNTIME-LICENSE-KEY"
        InitializeComponent()
    End Sub

#Region "Instanzenschutz"
    Private Sub frmSplashScreen_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub
#End Region

    ''' <summary>
    ''' Each failed check calls Programm_beenden. The only check that can be overridden is the
    ''' client version warning, where the user may choose to continue; the database-newer warning
    ''' and the demo notice just inform the user.
    ''' </summary>
    Private Sub SplashScreen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim BPMeldung As String = ""
        Dim BPVResult As DialogResult
        Dim Inst As String = ""                                 'BüroPlusRegistryStartInstanz
        Dim Wert As String = ""                                 'BüroPlusRegistryStartWert
        Dim Datenbankversion As Integer = 0                     'in Systemparameter
        Dim loeschtage As Integer = 90                          'in Systemparameter
        Dim myprogname As String = ""
        Dim result As DialogResult

        ' The process name is the executable's file name without extension. GetProcessesByName
        ' includes this process, so a count above 1 means another copy with the same name is
        ' running.
        myprogname = IO.Path.GetFileNameWithoutExtension(Application.ExecutablePath)

        'Wenn das Programm bereits gestartet ist
        If Process.GetProcessesByName(myprogname).Length > 1 Then
            'Mehrfachstart verhindern
            Meldung = "Das Programm ist bereits gestartet. Es kann nur einmal gestartet sein."
            MessageBox.Show(Meldung, "PrilaVel läuft bereits.", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Programm_beenden()
        End If

        ' Pixels of the form that are exactly white are drawn transparent, so only the non-white
        ' parts of the splash image show.
        Me.TransparencyKey = Color.White
        ' The resulting path is CommonApplicationData, then a fixed company folder, then a
        ' per-install folder. License, log and hint files all live below it.
        CommonAppDataFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        CommonAppDataFolder = System.IO.Path.Combine(CommonAppDataFolder, "Allerex")
        Dim programmname As String = ""                                             'Programmname, ohne Pfad, respektive ohne Standardpfad der appdata
        ' This is the last folder of the executable's directory. For example,
        ' ...\Kunde1\PrilaVel.exe gives "Kunde1", so each install folder gets its own data folder.
        programmname = Mid(IO.Path.GetDirectoryName(Application.ExecutablePath), InStrRev(IO.Path.GetDirectoryName(Application.ExecutablePath), IO.Path.DirectorySeparatorChar) + 1)
        Dim administratorpfad As String = System.IO.Path.GetDirectoryName(Application.StartupPath)

        ' Under the IDE the data folder is fixed to "PrilaVel" instead of following the build folder
        ' name.
        If IsIde() Then
            CommonAppDataFolder = System.IO.Path.Combine(CommonAppDataFolder, "PrilaVel")    'Common AppData/Allerex/Programmname \PrilaVel
        Else
            CommonAppDataFolder = System.IO.Path.Combine(CommonAppDataFolder, programmname)           'Common AppData/Allerex/Programmname \ProgrammName
        End If

        '******************************KLICKVERSIONSNUMMER*******************************
        Me.Version.Text = GetProgrammversion(False)
        '******************************KLICKVERSIONSNUMMER*******************************

        Me.Copyright.Text = My.Application.Info.Copyright
        Me.Refresh()

        '*************************************KLICKS/BÜROPLUS*************************************
        StartParameterCheck()

        '1. Klick/BüroPlus informationen
        If Not BPgetKundendaten() Then
            MessageBox.Show("büro+ Client nicht gefunden. Bitte installieren Sie zunächst den Client der Anwendung.", "Kein büro+ gefunden!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Programm_beenden()
        End If

        '**************************************************************************************************
        '****************************************LIZENZ FALSE*************************************************
        '**************************************************************************************************

        If Not Lizenzcheck() Then Lizenz = False

        ' Lizenz is only forced to False here when Lizenzcheck fails; otherwise its value is kept.
        If Not Lizenz Then
            Meldung = "Entweder ist das Lizenzdatum überschritten oder es wurde keine gültige Lizenzdatei gefunden." + vbCrLf
            Meldung = Meldung + vbCrLf
            Meldung = Meldung + vbCrLf + "Bitte setzen Sie sich mit der Firma Allerex Hard- & Software GmbH in Verbindung." + vbCrLf
            Meldung = Meldung + vbCrLf + "Die Lizenzdatei muss in folgenden Ordner kopiert werden: "
            Meldung = Meldung + vbCrLf + CommonAppDataFolder + "\Lizenz"
            Meldung = Meldung + vbCrLf + vbCrLf
            Meldung = Meldung + "Eine kostenlose DEMO Lizenz für bis zu 50 Datensäte kann bei Allerex angefordert werden." + vbCrLf
            Meldung = Meldung + "Ein Abgleich der Preisdateien ist nur mit einer Lizenz möglich." + vbCrLf + vbCrLf

            Dim startinfo As New ProcessStartInfo()
            ' The license folder path is held in startinfo.FileName, so it can both be created and
            ' then opened with the same value.
            startinfo.FileName = CommonAppDataFolder + "\Lizenz"

            'wenn kein Lizenzverzeichnis da ist
            IO.Directory.CreateDirectory(startinfo.FileName)
            ' CreateDirectory does nothing when the folder already exists. The empty text file's
            ' name tells the user what to copy into this folder.
            If Not IO.File.Exists(startinfo.FileName + "\In diesen Ordner kopieren Sie die PRILAVEL Lizenzdatei.txt") Then My.Computer.FileSystem.WriteAllText(startinfo.FileName + "\In diesen Ordner kopieren Sie die PrilaVel Lizenzdatei.txt", String.Empty, False)

            startinfo.WindowStyle = ProcessWindowStyle.Normal
            Try
                ' Starting a folder path opens it in the Windows shell, so the user sees where the
                ' license file belongs. A failure is only logged, and the message box still
                ' follows.
                Process.Start(startinfo)
            Catch ex As Exception
                Protokoll.WriteErrorEntry("Der Lizenzordner konnte nicht geöffnet werden: " & ex.Message)
            End Try
            Protokoll.WriteEntry(Meldung, 999)
            result = MessageBox.Show(Meldung, "Ungültige Lizenz", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Programm_beenden()
        ElseIf PELTENEXLizenz.IST_DEMOVERSION Then
            Meldung = "Das Programm läuft als DEMO Version - der Abgleich funktioniert nur für max. 50 Datensätze."
            Protokoll.WriteEntry("DEMO VERSION", 999)
            MessageBox.Show(Meldung)
        End If
        '*************************************KLICKS/BÜROPLUS*************************************
        BPMeldung = BPVersion_Registry()
        Protokoll.WriteEntry("büro+ Version Registry: *" + BPMeldung + "*", 999)
        ' BPMeldung is split on "|": Wert takes the text before the first bar and Inst the text
        ' after the last one. For example, "X|Y|5" gives Wert "X" and Inst "5".
        Wert = Microsoft.VisualBasic.Left(BPMeldung, InStr(BPMeldung, "|") - 1)
        Protokoll.WriteEntry("büro+ Version Text: *" + Wert + "*", 999)
        Inst = Mid(BPMeldung, InStrRev(BPMeldung, "|") + 1)
        Protokoll.WriteEntry("büro+ Wert: *" + Inst + "*", 999)
        Protokoll.WriteEntry("büro+ Mindestversion: *" + BPMindestversion + "*", 999)

        ' Val reads leading digits and stops at the first non-numeric character, so the comparison
        ' is numeric and not textual. An empty or non-numeric Inst gives 0, which is below any
        ' positive minimum and so shows the warning.
        If Val(Inst) < Val(BPMindestversion) Then
            Meldung = "ACHTUNG - Ihre Version vom " + Wert + " ist zu alt." + vbCrLf
            Meldung = Meldung + "Ihr Versionsstand: " + Inst + vbCrLf
            Meldung = Meldung + "Mindestversionsstand: " + BPMindestversion + vbCrLf
            Meldung = Meldung + "Wenn Sie das Programm fortsetzen, dann kann es zu Störungen kommen." + vbCrLf
            Meldung = Meldung + "Hinweis: " + BPProgrammversion + " muss OHNE Fehlermeldungen / Hinweismeldungen starten." + vbCrLf
            Meldung = Meldung + "kommt beispielsweise die Meldung 'Simple Mapi fehlt' ö.ä. muss erst dafür die Lösung gefunden werden." + vbCrLf
            Meldung = Meldung + "Jetzt fortsetzen?"
            Protokoll.WriteErrorEntry("SplashScreen LOAD: " + Meldung)
            ' The default button is No, so pressing Enter ends the program rather than continuing
            ' with an old client.
            BPVResult = MessageBox.Show(Meldung, "Programmversion zu alt!", MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2)
            If BPVResult = DialogResult.No Then Programm_beenden()
        End If
        '*************************************KLICKS/BÜROPLUS*************************************

        '***********************************Firebirdverbindung******************************************

        'PrilaVel Datenbank
        FB_Database_Connectionstring()

        ' FB_Database_Connectionstring fills FBcsb just before this call. The connection stays
        ' open for all the parameter reads and writes that follow.
        If Not FBConnectToDatabase(FBcsb.ToString()) Then
            Meldung = "Fehler beim Versuch die Datenbank zu initialisieren."
            Try
                ' DataSource and Port are each read in their own Try, so a failure reading either
                ' one still leaves the rest of the message to be built.
                Meldung = Meldung + FBcsb.DataSource + vbCrLf
            Catch ex As Exception

            End Try
            Try
                Meldung = Meldung + CStr(FBcsb.Port) + vbCrLf
            Catch ex As Exception

            End Try
            Meldung = Meldung + FBcsb.Database + vbCrLf
            ' The splash is moved to the left edge and shown before the message box, so it stays
            ' visible while the error is displayed.
            Me.Left = 2
            Me.Show()
            Me.Refresh()
            Protokoll.WriteEntryProcedure(Meldung, 999)
            MsgBox(Meldung, MsgBoxStyle.Information, "FEHLER!")
            Programm_beenden()
        End If

        If FBCheckComputerName() = False Then Programm_beenden()
        ' PROGRAMMVERSION holds the internal version number of the last program build that started
        ' against this database.
        Datenbankversion = CInt(FBGetProgrammParameter("PROGRAMMVERSION", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing))

        ' A stored 0 means no version has been recorded yet. This build's own number is used
        ' instead, so the newer-database warning cannot appear.
        If Datenbankversion = 0 Then Datenbankversion = InterneProgrammVersionNummerLang  'in den Systemparameter, bei 0 auf die normale Version schreiben

        If Datenbankversion > InterneProgrammVersionNummerLang Then        'wenn die Datenbank weiter ist, als Programm, dann Warnung
            Meldung = "Laut Datenbank wurde diese Software zuletzt mit der Version: " + Datenbankversion.ToString + " gestartet." + vbCrLf
            Meldung = Meldung + "Ihre Programmversion hier ist aber die veraltete Version: " + InterneProgrammVersionNummerLang.ToString + vbCrLf
            Meldung = Meldung + "Sie müssen auch die PrilaVel Version auf diesem Rechner aktualisieren - ansonsten kann es zu Fehlern kommen!" + vbCrLf
            Protokoll.WriteErrorEntry(Meldung)
            MessageBox.Show(Meldung)
        End If

        ' The stored value is set to this build's number whether it was lower, equal or higher.
        ' The next start therefore compares against the build that ran last.
        FBSetProgrammParameter("PROGRAMMVERSION", FBProgramParameterType.INTEGER, InterneProgrammVersionNummerLang, "APPPARAMETER", Nothing)    'aktuellen Programmversion updaten

        Datenbank_auf_updates_pruefen()

        'Löschparameter aus der Datenbank einlesen
        'Protokolldateien_Loeschen_Tage
        loeschtage = CInt(FBGetProgrammParameter("Protokolldateien_Loeschen_Tage", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing))
        If loeschtage = 0 Then  'wenn in der Datanbank nichts steht, mit 30 vorbelegen
            loeschtage = 30
            FBSetProgrammParameter("Protokolldateien_Loeschen_Tage", FBProgramParameterType.DOUBLE, 30, "APPPARAMETER", Nothing)
        End If

        '*******************************************Protokolldateien löschen*******************************************************
        DeleteFilesAfterXDays(CommonAppDataFolder + "\Protokoll", loeschtage, "TXT")
        '*******************************************Protokolldateien löschen*******************************************************

        'Trennzeichen checken.
        Dezimaltrennerzeichen_Pruefen()


        'wenn im Main Programm True
        Gerade_gestartet = True

        '**************************************************************************************************
        '****************************************SYSINFOS PROTOKOLLIEREN*************************************************
        '**************************************************************************************************
        SysInfo_in_Protokoll()

        ' Load only arms the timer; the main form opens from Starttimer_Tick once Load has
        ' returned and the splash has been shown. Under the IDE the delay is 1 ms instead of 1 s.
        Me.Starttimer.Enabled = True

        If IsIde() Then
            Me.Starttimer.Interval = 1
        Else
            Me.Starttimer.Interval = 1000
        End If

        'zum Protokollieren der Programmroutine im Debug Modus
        If IsIde() Then
            ' Under the IDE the log level is raised to 100 for the rest of the run.
            Protokoll_Protokollierstufe = 100
        End If

    End Sub

    ''' <summary>
    ''' The timer is disabled first, so the tick runs once and frmHauptform is shown a single time.
    ''' </summary>
    Private Sub Starttimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Starttimer.Tick
        '**************************************************************************************************
        Me.Starttimer.Enabled = False

        frmHauptform.Show()

    End Sub

    ''' <summary>
    ''' Reads the command line and opens this start's log file. It must run before anything writes
    ''' to Protokoll, and after CommonAppDataFolder is set.
    ''' </summary>
    Public Sub StartParameterCheck()
        Dim arg As String
        Dim hilfeAnzeigen As Boolean = False

        Dim argumentRegex = New System.Text.RegularExpressions.Regex("^/(?<name>\w+)(?:\:(?<value>.+)$|\:$|$)", System.Text.RegularExpressions.RegexOptions.Compiled)

        ' The value is reset to empty, so only a /noauto argument in this start turns the
        ' automatic features off.
        ProgrammStartParameter = ""

        Dim argument As String
        Dim separatorIndex As Integer
        Dim argumentName, argumentValue As String
        ' GetCommandLineArgs also returns the executable path as its first element. That element
        ' does not start with "/" and is skipped.
        Dim parameters() As String = Environment.GetCommandLineArgs()

        For Each argument In parameters

            If argument.StartsWith("/") Then
                'extract option name and value
                separatorIndex = argument.IndexOf(":"c)
                ' The name is the text between "/" and the first ":", and the value is everything
                ' after it. For example, "/NoAuto:x" gives the name "NoAuto" and the value "x".
                If separatorIndex <> -1 Then
                    argumentName = argument.Substring(1, separatorIndex - 1)
                    argumentValue = argument.Substring(separatorIndex + 1)
                Else
                    argumentName = argument.Substring(1)
                    argumentValue = String.Empty
                End If

                ' Names are matched in lower case, so "/NOAUTO" and "/noauto" act alike. Unknown
                ' names are ignored and no value is used.
                Select Case argumentName.ToLower()
                    Case "?"
                        hilfeAnzeigen = True

                    Case "noauto"
                        ProgrammStartParameter = "noauto"

                End Select

            End If

        Next

        ' "/?" shows the help and then ends the program, even when other parameters were given.
        If hilfeAnzeigen Then
            Meldung = "Folgende Parameter sind möglich:" + vbCrLf
            Meldung = Meldung + "/noAuto  deaktiviert alle Automatiken im Programm." + vbCrLf
            Meldung = Meldung + vbCrLf + "Der Aufruf des Programmes sieht dann beispielsweise so aus:" + vbCrLf
            Meldung = Meldung + """" + Application.ExecutablePath + """ /DBSync"
            MessageBox.Show(Meldung, "Mögliche Startparameter", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

            Programm_beenden()
        End If

        Dim protname As String = "\Protokoll"
        ' Now.ToString contains ':' in the time part, which Windows file names do not allow, and
        ' may contain '/' in the date, a path separator: both are replaced by '-'. Each start gets
        ' a new file, unique to the second.
        protname = protname + " " + Now.ToString + ".txt"
        protname = Replacestr(protname, ":", "-")
        protname = Replacestr(protname, "/", "-")

        'wenn im Common AppData allgemein_Config.CommonAppDataFolder + "\Protokoll" kein Verzeichnis Protokoll existiert, dann anlegen
        If Not System.IO.Directory.Exists(CommonAppDataFolder + "\Protokoll") Then
            System.IO.Directory.CreateDirectory(CommonAppDataFolder + "\Protokoll")
        End If

        'Protokolldatei öffnen
        Protokoll = New Protokolldatei(CommonAppDataFolder + "\Protokoll" + protname)
        ' Setting Protokollfunktion marks the log as open for use.
        Protokollfunktion = True

        Meldung = "Das Programm wurde gestartet." + vbCrLf
        Meldung = Meldung + "Die Startparameter waren: " + vbCrLf
        Meldung = Meldung + Environment.CommandLine
        Protokoll.WriteEntry(Meldung, 999)

        Protokoll.WriteEntry("Programmversion: " + GetProgrammversion(True) + " (" + InterneProgrammVersionNummerLang.ToString + ")", 999)

    End Sub

    ''' <summary>
    ''' Increases the progress bar by one step. When Value already equals Maximum, Maximum is raised
    ''' first, so Value never passes it. For example, with a maximum of 10 and a value of 10, both
    ''' become 11.
    ''' </summary>
    Public Sub PBarPlus()
        '**************************************************************************************************
        'ProgressBar + 1.
        '***************************************************************************************************

        If Me.PBarFortschritt.Value = Me.PBarFortschritt.Maximum Then Me.PBarFortschritt.Maximum += 1
        Me.PBarFortschritt.Value += 1

    End Sub


    ''' <summary>
    ''' Called from Load after the connection is open and PROGRAMMVERSION has been written. It reads
    ''' the stored schema version DBVERSION from the APPPARAMETER parameters.
    ''' </summary>
    Public Sub Datenbank_auf_updates_pruefen()
        '*****************************|Datenbankversion Prüfen und ggf. Updates durchführen|****************************************
        '**************************************************************************************************************************************
        'FirebirdConnect muss laufen
        '**************************************************************************************************************************************
        'Datanbankversion laden und checken
        Dim Datenbankversion As Integer = 0
        Dim Queryzeichenkette As String = ""
        Dim Anzahl As Integer = 0

        Datenbankversion = CInt(FBGetProgrammParameter("DBVERSION", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing))

        If Datenbankversion = 1 Then
        End If

        If Datenbankversion = 2 Then
        End If

    End Sub

End Class
