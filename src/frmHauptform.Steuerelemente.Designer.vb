Partial Class frmHauptform
    Inherits System.Windows.Forms.Form


    Friend WithEvents Menuleiste As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItem_Beenden As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFragezeichen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdDiag As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem_FernwartungStarten As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHilfedateiAufrufen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_ProtokollordnerÖffnen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_Info As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus_CSMProgrammversion As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblStatus_Lizenzbis As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CMDToolStripDropDownShopOeffnen As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItemLizenzordnerÖffnen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DGV_Hersteller As PureComponents.EntrySet.Lists.LightGrid
    Friend WithEvents cmdSpeichern As PureComponents.EntrySet.Controls.Button
    Friend WithEvents lblHstKuerzel As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtHSTKuerzel As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblHSTName As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtHstName As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents cmdLoeschen As PureComponents.EntrySet.Controls.Button
    Friend WithEvents cmdNeu As PureComponents.EntrySet.Controls.Button
    Friend WithEvents lblHstId As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtHstId As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents grpBoxCSV As PureComponents.EntrySet.Controls.GroupBox
    Friend WithEvents lblWeb_CSV_LTZDownload As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblWeb_CSV As PureComponents.EntrySet.Controls.Label
    Friend WithEvents chkMitPreise As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents cmdMagicWeb_CSV As PureComponents.EntrySet.Controls.Button
    Friend WithEvents txtWeb_CSV As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents cmdLokal_CSV As PureComponents.EntrySet.Controls.Button
    Friend WithEvents txtLokal_CSV As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblLokal_CSV As PureComponents.EntrySet.Controls.Label
    Friend WithEvents cmdCSV_Load As PureComponents.EntrySet.Controls.Button
    Friend WithEvents lblID As PureComponents.EntrySet.Controls.Label
    Friend WithEvents grpboxBild As PureComponents.EntrySet.Controls.GroupBox
    Friend WithEvents cmdBild_Load As PureComponents.EntrySet.Controls.Button
    Friend WithEvents cmdLOKAL_BILD As PureComponents.EntrySet.Controls.Button
    Friend WithEvents txtLOKAL_BILD As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblLOKAL_BILD As PureComponents.EntrySet.Controls.Label
    Friend WithEvents cmdMagicWeb_Bild As PureComponents.EntrySet.Controls.Button
    Friend WithEvents txtWeb_Bild As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblWeb_Bild As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblWeb_Bild_LTZDownload As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblBildzuordnung As PureComponents.EntrySet.Controls.Label
    Friend WithEvents cmdMagicWeb_Bild_ZO As PureComponents.EntrySet.Controls.Button
    Friend WithEvents txtWeb_Bild_ZO As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblWeb_Bild_ZO As PureComponents.EntrySet.Controls.Label
    Friend WithEvents cmdLokal_Bild_ZO_load As PureComponents.EntrySet.Controls.Button
    Friend WithEvents cmdLokal_Bild_ZO As PureComponents.EntrySet.Controls.Button
    Friend WithEvents txtLokal_Bild_ZO As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblLokal_BILD_ZO As PureComponents.EntrySet.Controls.Label
End Class
