' Persists the main window's geometry and the SHK user name and password as program parameters in
' the APPPARAMETER group. The Load handler reads them back and the FormClosing handler writes
' them, so the key names in both places must match. Loading also fills the status bar with the
' version and licence state, fills the manufacturer grid and hides the splash screen. Closing also
' stores the manufacturer grid's column layout and closes an open info dialog. The exit menu ends
' the program only when no info dialog is open.
Partial Public Class frmHauptform
    Inherits System.Windows.Forms.Form


#Region "FORM OPTIONEN"

    Private Sub ToolStripMenuItem_Beenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_Beenden.Click
        ' Set when the info dialog was open. In that case this click only closes the dialogs and
        ' the program keeps running, so a second click is needed to quit.
        Dim bolKeinBEenden As Boolean = False

        ' nur schließen, wenn der Info-Dialog nicht offen ist!
        If FormIsLoaded("frmInfo") Then ' prüft, ob Formular geöffnet ist
            frmInfo.Close()
            ' den anderen Dialogtypen haben Methoden zum Beenden!
            Try
                ' Wrapped in Try so that an exception while closing the display form still lets
                ' the click return without quitting.
                AnzeigeFormular.Close()
            Catch ex As Exception

            End Try

            bolKeinBEenden = True
        End If

        If bolKeinBEenden Then
            Exit Sub
        End If
        Programm_beenden()

    End Sub

#End Region

#Region "FORM LOAD"
    Private Sub frmHauptform_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Dim intHeight As Integer = 0

        ' sideparameter auslesen:
        ' zuerst die Form-Parameter:
        intHeight = FBGetProgrammParameter("frmHauptform_height", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing)
        ' A stored value of 0, for example when the key has never been written, falls back to 300
        ' pixels.
        If intHeight = 0 Then
            intHeight = 300
        End If
        Me.Height = intHeight

        ' The same variable is reused for the width, and 0 again becomes 300.
        intHeight = FBGetProgrammParameter("frmHauptform_width", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing)
        If intHeight = 0 Then
            intHeight = 300
        End If
        Me.Width = intHeight

        ' A manual start position keeps the stored Top and Left instead of letting Windows place
        ' the form. These two values have no fallback, so 0 puts the window at the top-left corner
        ' of the screen.
        Me.StartPosition = FormStartPosition.Manual
        Me.Top = FBGetProgrammParameter("frmHauptform_top", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing)
        Me.Left = FBGetProgrammParameter("frmHauptform_left", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing)

        txtSHKBenutzername.Text = FBGetProgrammParameter("SHKBENUTZERNAME", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
        txtSHKKennwort.Text = FBGetProgrammParameter("SHKKENNWORT", FBProgramParameterType.PASSWORD, "APPPARAMETER", Nothing)

        Status_Eintragen()

        DGVHerstellerFuellen()

        cmdDiag.Visible = False
        ' A zero size keeps the label on the form but makes it invisible.
        lblID.Size = New System.Drawing.Size(0, 0)

        ' The splash screen is hidden only after the grid is filled, so it stays visible while
        ' loading runs.
        frmSplashScreen.Hide()

    End Sub

#End Region

#Region "STATUSMITTEILUNGEN & STATUSUPDATE"

    Public Sub Status_Eintragen()
        ' Status eintragen
        lblStatus_CSMProgrammversion.Text = "CS SHK Kombinierer " + GetProgrammversion(False)

        ' Both branches show the licence end date. Only the prefix tells the demo limit of 50
        ' target records apart from the full version.
        If PELTENEXLizenz.IST_DEMOVERSION Then
            lblStatus_Lizenzbis.Text = "DEMOVERSION - nur 50 Datensätze in der Zieldatei - Lizenz bis: " + Trim(PELTENEXLizenz.LizenzEndeDatum.ToShortDateString)
        Else
            lblStatus_Lizenzbis.Text = "Vollversion freigeschaltet - Lizenz bis: " + Trim(PELTENEXLizenz.LizenzEndeDatum.ToShortDateString)
        End If

    End Sub

#End Region

#Region "FORM CLOSING"

    Private Sub frmHauptform_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Programmeinstellungen in die Datenbank:

        ' Hauptfensterformat in die Datenbank schreiben:
        FBSetProgrammParameter("frmHauptform_left", FBProgramParameterType.INTEGER, Me.Left, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("frmHauptform_top", FBProgramParameterType.INTEGER, Me.Top, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("frmHauptform_height", FBProgramParameterType.INTEGER, Me.Height, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("frmHauptform_width", FBProgramParameterType.INTEGER, Me.Width, "APPPARAMETER", Nothing)

        ' Layout der Hersteller in die Datenbank
        FBSetProgrammParameter("LAYOUT_HERSTELLER", FBProgramParameterType.STRING, LightGrid_SaveColumnLayoutOrder(DGV_Hersteller), "APPPARAMETER", Nothing)

        ' Benutzernamen/Passwort
        FBSetProgrammParameter("SHKBENUTZERNAME", FBProgramParameterType.STRING, txtSHKBenutzername.Text, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("SHKKENNWORT", FBProgramParameterType.PASSWORD, txtSHKKennwort.Text, "APPPARAMETER", Nothing)

        ' Info-Formular, falls offen, schließen:
        Cursor.Current = Cursors.WaitCursor
        ' The wait cursor set above covers the one-second pause after the info dialog is closed.
        If FormIsLoaded("frmInfo") Then ' prüft, ob Formular geöffnet ist
            frmInfo.Close()
            ' kurz warten
            System.Threading.Thread.Sleep(1000)
        End If
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub ToolStripMenuItem_Programmeinstellungen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

#End Region

    Public Sub HauptformMenueDarstellung(ByVal Darstellen As Boolean)

        ' Only the exit menu item is toggled, and Refresh repaints the form at once.
        ToolStripMenuItem_Beenden.Enabled = Darstellen
        Me.Refresh()

    End Sub



#Region "DIAG / TEST"
    Private Sub cmdDiag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDiag.Click

    End Sub
#End Region


    Private Sub ToolStripMenuItem_FernwartungStarten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_FernwartungStarten.Click

        ' Remote maintenance is started entirely by FrmDownload.
        FrmDownload.Fernwartung_starten()

    End Sub
End Class
