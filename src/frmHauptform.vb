Imports System.ComponentModel


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmHauptform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets handlers elsewhere in the partial class attach to these controls through
    ''' Handles clauses, and assigning a new instance to one of these fields moves its handlers to
    ''' the new object.
    ''' </summary>
    Friend WithEvents grpBoxDok As PureComponents.EntrySet.Controls.GroupBox
    Friend WithEvents lblDokumentzuordnung As PureComponents.EntrySet.Controls.Label
    Friend WithEvents Divider2 As PureComponents.EntrySet.Controls.Divider
    Friend WithEvents cmdMagicWeb_Dok_ZO As PureComponents.EntrySet.Controls.Button
    Friend WithEvents txtWeb_Dok_ZO As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblWeb_Dok_ZO As PureComponents.EntrySet.Controls.Label
    Friend WithEvents cmdLokal_Dok_ZO_load As PureComponents.EntrySet.Controls.Button
    Friend WithEvents cmdLokal_Dok_ZO As PureComponents.EntrySet.Controls.Button
    Friend WithEvents txtLokal_Dok_ZO As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblLokal_Dok_ZO As PureComponents.EntrySet.Controls.Label
    Friend WithEvents cmdBilder_Dok As PureComponents.EntrySet.Controls.Button
    Friend WithEvents cmdLOKAL_Dok As PureComponents.EntrySet.Controls.Button
    Friend WithEvents txtLOKAL_Dok As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblLOKAL_Dok As PureComponents.EntrySet.Controls.Label
    Friend WithEvents cmdMagicWeb_Dok As PureComponents.EntrySet.Controls.Button
    Friend WithEvents txtWeb_Dok As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblWeb_Dok As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblWeb_Dok_LTZDownload As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblSHKBenutzername As PureComponents.EntrySet.Controls.Label
    Friend WithEvents SHKKennwort As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtSHKBenutzername As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtSHKKennwort As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblWeb_Bild_ZO_LtzDownload As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblWeb_Dok_ZO_LTZDownload As PureComponents.EntrySet.Controls.Label
    Friend WithEvents grpBoxDownload As PureComponents.EntrySet.Controls.GroupBox
    Friend WithEvents cmdLokal_CSV_Unzip As PureComponents.EntrySet.Controls.Button
    Friend WithEvents cmdKombinieren As PureComponents.EntrySet.Controls.Button
    Friend WithEvents PBarFortschritt As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' A BackgroundWorker's DoWork runs on a thread-pool thread, so code there must not touch the
    ''' form's controls directly; ProgressChanged and RunWorkerCompleted come back on the UI thread
    ''' when the worker was started from it.
    ''' </summary>
    Friend WithEvents BGWArtikelmasse As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblPBarFortschritt As PureComponents.EntrySet.Controls.Label
    Friend WithEvents cmdAbbruch As PureComponents.EntrySet.Controls.Button
    Friend WithEvents txtStatus As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents BGWGruppen As System.ComponentModel.BackgroundWorker
    Friend WithEvents BGWLangtexte As System.ComponentModel.BackgroundWorker
    Friend WithEvents BGWDokumente As System.ComponentModel.BackgroundWorker
    Friend WithEvents cmdLokal_BILD_Unzip As PureComponents.EntrySet.Controls.Button
    Friend WithEvents lblHinweis As PureComponents.EntrySet.Controls.Label
    Friend WithEvents CheckUpdates_Toolstrip As System.Windows.Forms.ToolStripMenuItem

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These initialisers run for each new instance before the constructor body, so the values are
    ''' already set when InitializeComponent is called.
    ''' </summary>
    Dim HID_aktuell As String = ""
    ''' <summary>
    ''' Starts False for every new form instance.
    ''' </summary>
    Dim Abbruch_angefordert As Boolean = False
    Dim Hersteller_Hauptordner As String = ""

    ''' <summary>
    ''' Field initialisers have already run when this body starts, so the controls created in
    ''' InitializeComponent can rely on the form-level values above.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Formüberschreibungen bereinigen die Komponentenliste.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the container throws.
        Try
            ' The container is disposed only on an explicit Dispose call, where disposing is True,
            ' and not during finalisation. The Nothing check lets the method run when no container
            ' was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
