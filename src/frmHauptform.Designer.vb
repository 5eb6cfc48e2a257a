Partial Class frmHauptform
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHauptform))
        Dim LightGridImageResources1 As PureComponents.EntrySet.Lists.LightGridImageResources = New PureComponents.EntrySet.Lists.LightGridImageResources()
        Dim LightGridLocalization1 As PureComponents.EntrySet.Lists.LightGridLocalization = New PureComponents.EntrySet.Lists.LightGridLocalization()
        Dim LightGridLocalizationEditorValidation1 As PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation = New PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation()
        Dim LightGridLocalizationFilterMenu1 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu()
        Dim LightGridLocalizationFilterRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow()
        Dim LightGridLocalizationListNavigatorRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow = New PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow()
        Dim LightGridLocalizationTotalRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow = New PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow()
        Dim LightGridStyle1 As PureComponents.EntrySet.Lists.LightGridStyle = New PureComponents.EntrySet.Lists.LightGridStyle()
        Dim LightGridBackgroundStyle1 As PureComponents.EntrySet.Lists.LightGridBackgroundStyle = New PureComponents.EntrySet.Lists.LightGridBackgroundStyle()
        Dim LightGridBandStyle1 As PureComponents.EntrySet.Lists.LightGridBandStyle = New PureComponents.EntrySet.Lists.LightGridBandStyle()
        Dim LightGridColumnHeaderStyle1 As PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle = New PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle()
        Dim LightGridFilterStyle1 As PureComponents.EntrySet.Lists.LightGridFilterStyle = New PureComponents.EntrySet.Lists.LightGridFilterStyle()
        Dim LightGridFxRowStyle1 As PureComponents.EntrySet.Lists.LightGridFxRowStyle = New PureComponents.EntrySet.Lists.LightGridFxRowStyle()
        Dim LightGridHeaderStyle1 As PureComponents.EntrySet.Lists.LightGridHeaderStyle = New PureComponents.EntrySet.Lists.LightGridHeaderStyle()
        Dim LightGridInsertStyle1 As PureComponents.EntrySet.Lists.LightGridInsertStyle = New PureComponents.EntrySet.Lists.LightGridInsertStyle()
        Dim LightGridListNavigatorStyle1 As PureComponents.EntrySet.Lists.LightGridListNavigatorStyle = New PureComponents.EntrySet.Lists.LightGridListNavigatorStyle()
        Dim LightGridListStyle1 As PureComponents.EntrySet.Lists.LightGridListStyle = New PureComponents.EntrySet.Lists.LightGridListStyle()
        Dim LightGridRowHeaderStyle1 As PureComponents.EntrySet.Lists.LightGridRowHeaderStyle = New PureComponents.EntrySet.Lists.LightGridRowHeaderStyle()
        Dim LightGridStatusRowStyle1 As PureComponents.EntrySet.Lists.LightGridStatusRowStyle = New PureComponents.EntrySet.Lists.LightGridStatusRowStyle()
        Dim LightGridTotalRowStyle1 As PureComponents.EntrySet.Lists.LightGridTotalRowStyle = New PureComponents.EntrySet.Lists.LightGridTotalRowStyle()
        Dim LabelStyle257 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim MarkStyle168 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle169 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip18 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel18 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle277 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle259 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle258 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim MarkStyle170 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle171 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip19 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel19 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle278 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle260 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle259 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim MarkStyle172 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle173 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip20 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel20 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle279 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle261 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim GroupBoxStyle5 As PureComponents.EntrySet.Controls.GroupBoxStyle = New PureComponents.EntrySet.Controls.GroupBoxStyle()
        Dim GroupBoxHeaderStyle243 As PureComponents.EntrySet.Controls.GroupBoxHeaderStyle = New PureComponents.EntrySet.Controls.GroupBoxHeaderStyle()
        Dim ButtonStyle154 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim MarkStyle174 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle175 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip21 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel21 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle280 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle262 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle260 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim ButtonStyle155 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim ButtonStyle156 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim MarkStyle176 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle177 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip22 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel22 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle281 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle263 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle261 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle262 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim CheckBoxStyle2 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle2 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle2 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim LabelStyle263 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim GroupBoxStyle6 As PureComponents.EntrySet.Controls.GroupBoxStyle = New PureComponents.EntrySet.Controls.GroupBoxStyle()
        Dim GroupBoxHeaderStyle244 As PureComponents.EntrySet.Controls.GroupBoxHeaderStyle = New PureComponents.EntrySet.Controls.GroupBoxHeaderStyle()
        Dim ButtonStyle157 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim ButtonStyle158 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim MarkStyle178 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle179 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip23 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel23 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle282 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle264 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle264 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle265 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim ButtonStyle159 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim MarkStyle180 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle181 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip24 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel24 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle283 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle265 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle266 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle267 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim MarkStyle182 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle183 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip25 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel25 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle284 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle266 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle268 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim ButtonStyle160 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim ButtonStyle161 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim MarkStyle184 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle185 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip26 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel26 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle285 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle267 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle269 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle270 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim GroupBoxStyle7 As PureComponents.EntrySet.Controls.GroupBoxStyle = New PureComponents.EntrySet.Controls.GroupBoxStyle()
        Dim GroupBoxHeaderStyle245 As PureComponents.EntrySet.Controls.GroupBoxHeaderStyle = New PureComponents.EntrySet.Controls.GroupBoxHeaderStyle()
        Dim LabelStyle271 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim DividerStyle4 As PureComponents.EntrySet.Controls.DividerStyle = New PureComponents.EntrySet.Controls.DividerStyle()
        Dim ButtonStyle162 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim MarkStyle186 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle187 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip27 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel27 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle286 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle268 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle272 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim ButtonStyle163 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim MarkStyle188 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle189 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip28 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel28 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle287 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle269 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle273 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle274 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim MarkStyle190 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle191 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip29 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel29 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle288 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle270 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle275 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim ButtonStyle164 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim ButtonStyle165 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim MarkStyle192 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle193 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip30 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel30 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle289 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle271 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle276 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle277 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle278 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle279 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim MarkStyle194 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle195 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip31 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel31 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle290 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle272 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim MarkStyle196 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle197 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip32 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel32 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle291 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle273 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim GroupBoxStyle8 As PureComponents.EntrySet.Controls.GroupBoxStyle = New PureComponents.EntrySet.Controls.GroupBoxStyle()
        Dim GroupBoxHeaderStyle246 As PureComponents.EntrySet.Controls.GroupBoxHeaderStyle = New PureComponents.EntrySet.Controls.GroupBoxHeaderStyle()
        Dim ButtonStyle166 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim ButtonStyle167 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim ButtonStyle168 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim ButtonStyle169 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim ButtonStyle170 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim LabelStyle280 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim MarkStyle198 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle199 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip33 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel33 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle292 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle274 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim ButtonStyle171 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim ButtonStyle172 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim ButtonStyle173 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim ButtonStyle174 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim ButtonStyle175 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim LabelStyle281 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Me.Menuleiste = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItem_Beenden = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemFragezeichen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemHilfedateiAufrufen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_FernwartungStarten = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_ProtokollordnerÖffnen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_Info = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemLizenzordnerÖffnen = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckUpdates_Toolstrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdDiag = New System.Windows.Forms.Button()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.lblStatus_CSMProgrammversion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblStatus_Lizenzbis = New System.Windows.Forms.ToolStripStatusLabel()
        Me.CMDToolStripDropDownShopOeffnen = New System.Windows.Forms.ToolStripDropDownButton()
        Me.DGV_Hersteller = New PureComponents.EntrySet.Lists.LightGrid()
        Me.lblHstKuerzel = New PureComponents.EntrySet.Controls.Label()
        Me.txtHSTKuerzel = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblHSTName = New PureComponents.EntrySet.Controls.Label()
        Me.txtHstName = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblHstId = New PureComponents.EntrySet.Controls.Label()
        Me.txtHstId = New PureComponents.EntrySet.Controls.EditBox()
        Me.grpBoxCSV = New PureComponents.EntrySet.Controls.GroupBox()
        Me.cmdLokal_CSV = New PureComponents.EntrySet.Controls.Button()
        Me.txtLokal_CSV = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblLokal_CSV = New PureComponents.EntrySet.Controls.Label()
        Me.cmdLokal_CSV_Unzip = New PureComponents.EntrySet.Controls.Button()
        Me.cmdCSV_Load = New PureComponents.EntrySet.Controls.Button()
        Me.txtWeb_CSV = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblWeb_CSV = New PureComponents.EntrySet.Controls.Label()
        Me.lblWeb_CSV_LTZDownload = New PureComponents.EntrySet.Controls.Label()
        Me.chkMitPreise = New PureComponents.EntrySet.Controls.CheckBox()
        Me.lblID = New PureComponents.EntrySet.Controls.Label()
        Me.grpboxBild = New PureComponents.EntrySet.Controls.GroupBox()
        Me.cmdLokal_BILD_Unzip = New PureComponents.EntrySet.Controls.Button()
        Me.cmdLOKAL_BILD = New PureComponents.EntrySet.Controls.Button()
        Me.txtLOKAL_BILD = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblLOKAL_BILD = New PureComponents.EntrySet.Controls.Label()
        Me.lblBildzuordnung = New PureComponents.EntrySet.Controls.Label()
        Me.cmdLokal_Bild_ZO = New PureComponents.EntrySet.Controls.Button()
        Me.txtLokal_Bild_ZO = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblLokal_BILD_ZO = New PureComponents.EntrySet.Controls.Label()
        Me.lblWeb_Bild_ZO_LtzDownload = New PureComponents.EntrySet.Controls.Label()
        Me.txtWeb_Bild_ZO = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblWeb_Bild_ZO = New PureComponents.EntrySet.Controls.Label()
        Me.cmdLokal_Bild_ZO_load = New PureComponents.EntrySet.Controls.Button()
        Me.cmdBild_Load = New PureComponents.EntrySet.Controls.Button()
        Me.txtWeb_Bild = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblWeb_Bild = New PureComponents.EntrySet.Controls.Label()
        Me.lblWeb_Bild_LTZDownload = New PureComponents.EntrySet.Controls.Label()
        Me.grpBoxDok = New PureComponents.EntrySet.Controls.GroupBox()
        Me.lblDokumentzuordnung = New PureComponents.EntrySet.Controls.Label()
        Me.Divider2 = New PureComponents.EntrySet.Controls.Divider()
        Me.cmdLokal_Dok_ZO = New PureComponents.EntrySet.Controls.Button()
        Me.txtLokal_Dok_ZO = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblLokal_Dok_ZO = New PureComponents.EntrySet.Controls.Label()
        Me.cmdLOKAL_Dok = New PureComponents.EntrySet.Controls.Button()
        Me.txtLOKAL_Dok = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblLOKAL_Dok = New PureComponents.EntrySet.Controls.Label()
        Me.lblWeb_Dok_ZO_LTZDownload = New PureComponents.EntrySet.Controls.Label()
        Me.txtWeb_Dok_ZO = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblWeb_Dok_ZO = New PureComponents.EntrySet.Controls.Label()
        Me.cmdLokal_Dok_ZO_load = New PureComponents.EntrySet.Controls.Button()
        Me.cmdBilder_Dok = New PureComponents.EntrySet.Controls.Button()
        Me.txtWeb_Dok = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblWeb_Dok = New PureComponents.EntrySet.Controls.Label()
        Me.lblWeb_Dok_LTZDownload = New PureComponents.EntrySet.Controls.Label()
        Me.lblSHKBenutzername = New PureComponents.EntrySet.Controls.Label()
        Me.SHKKennwort = New PureComponents.EntrySet.Controls.Label()
        Me.txtSHKBenutzername = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtSHKKennwort = New PureComponents.EntrySet.Controls.EditBox()
        Me.grpBoxDownload = New PureComponents.EntrySet.Controls.GroupBox()
        Me.cmdMagicWeb_Dok_ZO = New PureComponents.EntrySet.Controls.Button()
        Me.cmdMagicWeb_Bild_ZO = New PureComponents.EntrySet.Controls.Button()
        Me.cmdMagicWeb_CSV = New PureComponents.EntrySet.Controls.Button()
        Me.cmdMagicWeb_Bild = New PureComponents.EntrySet.Controls.Button()
        Me.cmdMagicWeb_Dok = New PureComponents.EntrySet.Controls.Button()
        Me.PBarFortschritt = New System.Windows.Forms.ProgressBar()
        Me.BGWArtikelmasse = New System.ComponentModel.BackgroundWorker()
        Me.lblPBarFortschritt = New PureComponents.EntrySet.Controls.Label()
        Me.txtStatus = New PureComponents.EntrySet.Controls.EditBox()
        Me.BGWGruppen = New System.ComponentModel.BackgroundWorker()
        Me.BGWLangtexte = New System.ComponentModel.BackgroundWorker()
        Me.BGWDokumente = New System.ComponentModel.BackgroundWorker()
        Me.cmdAbbruch = New PureComponents.EntrySet.Controls.Button()
        Me.cmdKombinieren = New PureComponents.EntrySet.Controls.Button()
        Me.cmdSpeichern = New PureComponents.EntrySet.Controls.Button()
        Me.cmdLoeschen = New PureComponents.EntrySet.Controls.Button()
        Me.cmdNeu = New PureComponents.EntrySet.Controls.Button()
        Me.lblHinweis = New PureComponents.EntrySet.Controls.Label()
        Me.Menuleiste.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        CType(Me.DGV_Hersteller, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblHstKuerzel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHSTKuerzel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblHSTName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHstName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblHstId, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHstId, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBoxCSV.SuspendLayout()
        CType(Me.cmdLokal_CSV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLokal_CSV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblLokal_CSV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdLokal_CSV_Unzip, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdCSV_Load, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWeb_CSV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblWeb_CSV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblWeb_CSV_LTZDownload, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblID, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpboxBild.SuspendLayout()
        CType(Me.cmdLokal_BILD_Unzip, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdLOKAL_BILD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLOKAL_BILD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblLOKAL_BILD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBildzuordnung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdLokal_Bild_ZO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLokal_Bild_ZO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblLokal_BILD_ZO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblWeb_Bild_ZO_LtzDownload, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWeb_Bild_ZO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblWeb_Bild_ZO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdLokal_Bild_ZO_load, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdBild_Load, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWeb_Bild, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblWeb_Bild, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblWeb_Bild_LTZDownload, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBoxDok.SuspendLayout()
        CType(Me.lblDokumentzuordnung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdLokal_Dok_ZO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLokal_Dok_ZO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblLokal_Dok_ZO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdLOKAL_Dok, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLOKAL_Dok, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblLOKAL_Dok, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblWeb_Dok_ZO_LTZDownload, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWeb_Dok_ZO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblWeb_Dok_ZO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdLokal_Dok_ZO_load, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdBilder_Dok, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWeb_Dok, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblWeb_Dok, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblWeb_Dok_LTZDownload, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSHKBenutzername, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SHKKennwort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSHKBenutzername, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSHKKennwort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBoxDownload.SuspendLayout()
        CType(Me.cmdMagicWeb_Dok_ZO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdMagicWeb_Bild_ZO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdMagicWeb_CSV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdMagicWeb_Bild, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdMagicWeb_Dok, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPBarFortschritt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdAbbruch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdKombinieren, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdSpeichern, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdLoeschen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdNeu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblHinweis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Menuleiste
        '
        Me.Menuleiste.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_Beenden, Me.ToolStripMenuItemFragezeichen})
        Me.Menuleiste.Location = New System.Drawing.Point(0, 0)
        Me.Menuleiste.Name = "Menuleiste"
        Me.Menuleiste.Size = New System.Drawing.Size(1044, 24)
        Me.Menuleiste.TabIndex = 1
        Me.Menuleiste.Text = "MenuStrip"
        '
        'ToolStripMenuItem_Beenden
        '
        Me.ToolStripMenuItem_Beenden.Image = My.Resources.Resources.door_out
        Me.ToolStripMenuItem_Beenden.Name = "ToolStripMenuItem_Beenden"
        Me.ToolStripMenuItem_Beenden.Size = New System.Drawing.Size(81, 20)
        Me.ToolStripMenuItem_Beenden.Text = "&Beenden"
        '
        'ToolStripMenuItemFragezeichen
        '
        Me.ToolStripMenuItemFragezeichen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemHilfedateiAufrufen, Me.ToolStripMenuItem_FernwartungStarten, Me.ToolStripMenuItem_ProtokollordnerÖffnen, Me.ToolStripMenuItem_Info, Me.ToolStripMenuItemLizenzordnerÖffnen, Me.CheckUpdates_Toolstrip})
        Me.ToolStripMenuItemFragezeichen.Name = "ToolStripMenuItemFragezeichen"
        Me.ToolStripMenuItemFragezeichen.Size = New System.Drawing.Size(24, 20)
        Me.ToolStripMenuItemFragezeichen.Text = "?"
        '
        'ToolStripMenuItemHilfedateiAufrufen
        '
        Me.ToolStripMenuItemHilfedateiAufrufen.Image = CType(resources.GetObject("ToolStripMenuItemHilfedateiAufrufen.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemHilfedateiAufrufen.Name = "ToolStripMenuItemHilfedateiAufrufen"
        Me.ToolStripMenuItemHilfedateiAufrufen.Size = New System.Drawing.Size(195, 22)
        Me.ToolStripMenuItemHilfedateiAufrufen.Text = "&Hilfedatei aufrufen"
        '
        'ToolStripMenuItem_FernwartungStarten
        '
        Me.ToolStripMenuItem_FernwartungStarten.Image = CType(resources.GetObject("ToolStripMenuItem_FernwartungStarten.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem_FernwartungStarten.Name = "ToolStripMenuItem_FernwartungStarten"
        Me.ToolStripMenuItem_FernwartungStarten.Size = New System.Drawing.Size(195, 22)
        Me.ToolStripMenuItem_FernwartungStarten.Text = "&Fernwartung starten"
        '
        'ToolStripMenuItem_ProtokollordnerÖffnen
        '
        Me.ToolStripMenuItem_ProtokollordnerÖffnen.Image = My.Resources.Resources.folder_table
        Me.ToolStripMenuItem_ProtokollordnerÖffnen.Name = "ToolStripMenuItem_ProtokollordnerÖffnen"
        Me.ToolStripMenuItem_ProtokollordnerÖffnen.Size = New System.Drawing.Size(195, 22)
        Me.ToolStripMenuItem_ProtokollordnerÖffnen.Text = "&Protokollordner öffnen"
        '
        'ToolStripMenuItem_Info
        '
        Me.ToolStripMenuItem_Info.Image = My.Resources.Resources.info
        Me.ToolStripMenuItem_Info.Name = "ToolStripMenuItem_Info"
        Me.ToolStripMenuItem_Info.Size = New System.Drawing.Size(195, 22)
        Me.ToolStripMenuItem_Info.Text = "&Info"
        '
        'ToolStripMenuItemLizenzordnerÖffnen
        '
        Me.ToolStripMenuItemLizenzordnerÖffnen.Image = My.Resources.Resources.calendar
        Me.ToolStripMenuItemLizenzordnerÖffnen.Name = "ToolStripMenuItemLizenzordnerÖffnen"
        Me.ToolStripMenuItemLizenzordnerÖffnen.Size = New System.Drawing.Size(195, 22)
        Me.ToolStripMenuItemLizenzordnerÖffnen.Text = "&Lizenzordner öffnen"
        '
        'CheckUpdates_Toolstrip
        '
        Me.CheckUpdates_Toolstrip.Image = My.Resources.Resources.downarrow
        Me.CheckUpdates_Toolstrip.Name = "CheckUpdates_Toolstrip"
        Me.CheckUpdates_Toolstrip.Size = New System.Drawing.Size(195, 22)
        Me.CheckUpdates_Toolstrip.Text = "auf Updates prüfen"
        '
        'cmdDiag
        '
        Me.cmdDiag.Location = New System.Drawing.Point(697, 102)
        Me.cmdDiag.Name = "cmdDiag"
        Me.cmdDiag.Size = New System.Drawing.Size(72, 22)
        Me.cmdDiag.TabIndex = 3
        Me.cmdDiag.Text = "Diagnose"
        Me.cmdDiag.UseVisualStyleBackColor = True
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus_CSMProgrammversion, Me.lblStatus_Lizenzbis, Me.CMDToolStripDropDownShopOeffnen})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 407)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(1044, 24)
        Me.StatusStrip.TabIndex = 5
        Me.StatusStrip.Text = "StatusStrip"
        '
        'lblStatus_CSMProgrammversion
        '
        Me.lblStatus_CSMProgrammversion.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.lblStatus_CSMProgrammversion.Name = "lblStatus_CSMProgrammversion"
        Me.lblStatus_CSMProgrammversion.Size = New System.Drawing.Size(172, 19)
        Me.lblStatus_CSMProgrammversion.Text = "Version: 1.0.0.0 vom 02.06.2017"
        '
        'lblStatus_Lizenzbis
        '
        Me.lblStatus_Lizenzbis.Name = "lblStatus_Lizenzbis"
        Me.lblStatus_Lizenzbis.Size = New System.Drawing.Size(60, 19)
        Me.lblStatus_Lizenzbis.Text = "Lizenz bis:"
        '
        'CMDToolStripDropDownShopOeffnen
        '
        Me.CMDToolStripDropDownShopOeffnen.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.CMDToolStripDropDownShopOeffnen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CMDToolStripDropDownShopOeffnen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CMDToolStripDropDownShopOeffnen.Name = "CMDToolStripDropDownShopOeffnen"
        Me.CMDToolStripDropDownShopOeffnen.ShowDropDownArrow = False
        Me.CMDToolStripDropDownShopOeffnen.Size = New System.Drawing.Size(4, 22)
        Me.CMDToolStripDropDownShopOeffnen.Text = "Shop öffnen"
        '
        'DGV_Hersteller
        '
        Me.DGV_Hersteller.AllowDeleting = False
        Me.DGV_Hersteller.AllowEditing = False
        Me.DGV_Hersteller.AllowFixedColumnChange = False
        Me.DGV_Hersteller.AllowRowHeightChange = False
        Me.DGV_Hersteller.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGV_Hersteller.HeaderText = "Hersteller"
        Me.DGV_Hersteller.ImageResources = LightGridImageResources1
        LightGridLocalization1.EditorValidation = LightGridLocalizationEditorValidation1
        LightGridLocalizationFilterMenu1.FxRow = "Fx Row"
        LightGridLocalization1.FilterMenu = LightGridLocalizationFilterMenu1
        LightGridLocalization1.FilterRow = LightGridLocalizationFilterRow1
        LightGridLocalization1.ListNavigatorRow = LightGridLocalizationListNavigatorRow1
        LightGridLocalization1.TotalRow = LightGridLocalizationTotalRow1
        Me.DGV_Hersteller.Localization = LightGridLocalization1
        Me.DGV_Hersteller.Location = New System.Drawing.Point(0, 24)
        Me.DGV_Hersteller.Name = "DGV_Hersteller"
        Me.DGV_Hersteller.ShowInsertRow = False
        Me.DGV_Hersteller.ShowListNavigator = False
        Me.DGV_Hersteller.ShowRowHeader = False
        Me.DGV_Hersteller.ShowStatusRow = False
        Me.DGV_Hersteller.ShowTotalRow = False
        Me.DGV_Hersteller.Size = New System.Drawing.Size(349, 383)
        Me.DGV_Hersteller.StatusRowText = "PureComponents LightGrid Status Row"
        LightGridStyle1.BackgroundStyle = LightGridBackgroundStyle1
        LightGridStyle1.BandStyle = LightGridBandStyle1
        LightGridStyle1.ColumnHeaderStyle = LightGridColumnHeaderStyle1
        LightGridStyle1.FilterStyle = LightGridFilterStyle1
        LightGridFxRowStyle1.FxForeColor = System.Drawing.Color.LightSlateGray
        LightGridStyle1.FxRowStyle = LightGridFxRowStyle1
        LightGridStyle1.GridHeaderStyle = LightGridHeaderStyle1
        LightGridInsertStyle1.LineColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        LightGridStyle1.InsertStyle = LightGridInsertStyle1
        LightGridStyle1.ListNavigatorStyle = LightGridListNavigatorStyle1
        LightGridStyle1.ListStyle = LightGridListStyle1
        LightGridStyle1.RowHeaderStyle = LightGridRowHeaderStyle1
        LightGridStyle1.StatusRowStyle = LightGridStatusRowStyle1
        LightGridTotalRowStyle1.Width = 90
        LightGridStyle1.TotalRowStyle = LightGridTotalRowStyle1
        Me.DGV_Hersteller.Style = LightGridStyle1
        Me.DGV_Hersteller.TabIndex = 6
        '
        'lblHstKuerzel
        '
        Me.lblHstKuerzel.BackColor = System.Drawing.Color.Transparent
        Me.lblHstKuerzel.ForeColor = System.Drawing.Color.Black
        Me.lblHstKuerzel.Location = New System.Drawing.Point(355, 109)
        Me.lblHstKuerzel.Name = "lblHstKuerzel"
        Me.lblHstKuerzel.Size = New System.Drawing.Size(46, 15)
        LabelStyle257.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHstKuerzel.Style = LabelStyle257
        Me.lblHstKuerzel.TabIndex = 21
        Me.lblHstKuerzel.TabStop = False
        Me.lblHstKuerzel.Text = "Kürzel"
        '
        'txtHSTKuerzel
        '
        Me.txtHSTKuerzel.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtHSTKuerzel.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtHSTKuerzel.Description = Nothing
        Me.txtHSTKuerzel.HintText = ""
        Me.txtHSTKuerzel.LeftMark.Style = MarkStyle168
        Me.txtHSTKuerzel.Location = New System.Drawing.Point(407, 106)
        Me.txtHSTKuerzel.Name = "txtHSTKuerzel"
        Me.txtHSTKuerzel.RightMark.Style = MarkStyle169
        ScreenTip18.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip18.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip18.FadeColor = System.Drawing.Color.White
        ScreenTip18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip18.ForeColor = System.Drawing.Color.Black
        Me.txtHSTKuerzel.ScreenTip = ScreenTip18
        Me.txtHSTKuerzel.Size = New System.Drawing.Size(41, 20)
        Me.txtHSTKuerzel.StickyLabel = StickyLabel18
        EditBoxStyle277.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle259.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle259.FadeColor = System.Drawing.Color.White
        EditBoxStyle277.ProgressStyle = ControlProgressStyle259
        Me.txtHSTKuerzel.Style = EditBoxStyle277
        Me.txtHSTKuerzel.TabIndex = 19
        '
        'lblHSTName
        '
        Me.lblHSTName.BackColor = System.Drawing.Color.Transparent
        Me.lblHSTName.ForeColor = System.Drawing.Color.Black
        Me.lblHSTName.Location = New System.Drawing.Point(355, 78)
        Me.lblHSTName.Name = "lblHSTName"
        Me.lblHSTName.Size = New System.Drawing.Size(46, 15)
        LabelStyle258.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHSTName.Style = LabelStyle258
        Me.lblHSTName.TabIndex = 20
        Me.lblHSTName.TabStop = False
        Me.lblHSTName.Text = "Name"
        '
        'txtHstName
        '
        Me.txtHstName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtHstName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtHstName.Description = Nothing
        Me.txtHstName.HintText = ""
        Me.txtHstName.LeftMark.Style = MarkStyle170
        Me.txtHstName.Location = New System.Drawing.Point(407, 66)
        Me.txtHstName.Name = "txtHstName"
        Me.txtHstName.RightMark.Style = MarkStyle171
        ScreenTip19.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip19.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip19.FadeColor = System.Drawing.Color.White
        ScreenTip19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip19.ForeColor = System.Drawing.Color.Black
        Me.txtHstName.ScreenTip = ScreenTip19
        Me.txtHstName.Size = New System.Drawing.Size(239, 38)
        Me.txtHstName.StickyLabel = StickyLabel19
        EditBoxStyle278.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle260.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle260.FadeColor = System.Drawing.Color.White
        EditBoxStyle278.ProgressStyle = ControlProgressStyle260
        Me.txtHstName.Style = EditBoxStyle278
        Me.txtHstName.TabIndex = 18
        '
        'lblHstId
        '
        Me.lblHstId.BackColor = System.Drawing.Color.Transparent
        Me.lblHstId.ForeColor = System.Drawing.Color.Black
        Me.lblHstId.Location = New System.Drawing.Point(454, 109)
        Me.lblHstId.Name = "lblHstId"
        Me.lblHstId.Size = New System.Drawing.Size(48, 15)
        LabelStyle259.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHstId.Style = LabelStyle259
        Me.lblHstId.TabIndex = 23
        Me.lblHstId.TabStop = False
        Me.lblHstId.Text = "Web ID"
        Me.lblHstId.Visible = False
        '
        'txtHstId
        '
        Me.txtHstId.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtHstId.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtHstId.Description = Nothing
        Me.txtHstId.HintText = ""
        Me.txtHstId.LeftMark.Style = MarkStyle172
        Me.txtHstId.Location = New System.Drawing.Point(508, 107)
        Me.txtHstId.Name = "txtHstId"
        Me.txtHstId.RightMark.Style = MarkStyle173
        ScreenTip20.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip20.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip20.FadeColor = System.Drawing.Color.White
        ScreenTip20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip20.ForeColor = System.Drawing.Color.Black
        Me.txtHstId.ScreenTip = ScreenTip20
        Me.txtHstId.Size = New System.Drawing.Size(46, 20)
        Me.txtHstId.StickyLabel = StickyLabel20
        EditBoxStyle279.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle261.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle261.FadeColor = System.Drawing.Color.White
        EditBoxStyle279.ProgressStyle = ControlProgressStyle261
        Me.txtHstId.Style = EditBoxStyle279
        Me.txtHstId.TabIndex = 22
        Me.txtHstId.Visible = False
        '
        'grpBoxCSV
        '
        Me.grpBoxCSV.Controls.Add(Me.cmdLokal_CSV)
        Me.grpBoxCSV.Controls.Add(Me.txtLokal_CSV)
        Me.grpBoxCSV.Controls.Add(Me.lblLokal_CSV)
        Me.grpBoxCSV.Controls.Add(Me.cmdLokal_CSV_Unzip)
        Me.grpBoxCSV.Location = New System.Drawing.Point(355, 132)
        Me.grpBoxCSV.Name = "grpBoxCSV"
        Me.grpBoxCSV.Size = New System.Drawing.Size(673, 54)
        GroupBoxStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        GroupBoxStyle5.HeaderStyle = GroupBoxHeaderStyle243
        Me.grpBoxCSV.Style = GroupBoxStyle5
        Me.grpBoxCSV.TabIndex = 24
        Me.grpBoxCSV.Text = "geladene Dateien - hier die xx_11_CSV_GESAMT_xx.zip angeben"
        '
        'cmdLokal_CSV
        '
        Me.cmdLokal_CSV.Description = Nothing
        Me.cmdLokal_CSV.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdLokal_CSV.Location = New System.Drawing.Point(644, 21)
        Me.cmdLokal_CSV.Name = "cmdLokal_CSV"
        Me.cmdLokal_CSV.Size = New System.Drawing.Size(20, 20)
        ButtonStyle154.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLokal_CSV.Style = ButtonStyle154
        Me.cmdLokal_CSV.TabIndex = 31
        Me.cmdLokal_CSV.Text = "..."
        '
        'txtLokal_CSV
        '
        Me.txtLokal_CSV.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtLokal_CSV.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtLokal_CSV.Description = Nothing
        Me.txtLokal_CSV.HintText = ""
        Me.txtLokal_CSV.LeftMark.Style = MarkStyle174
        Me.txtLokal_CSV.Location = New System.Drawing.Point(78, 21)
        Me.txtLokal_CSV.Name = "txtLokal_CSV"
        Me.txtLokal_CSV.RightMark.Style = MarkStyle175
        ScreenTip21.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip21.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip21.FadeColor = System.Drawing.Color.White
        ScreenTip21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip21.ForeColor = System.Drawing.Color.Black
        Me.txtLokal_CSV.ScreenTip = ScreenTip21
        Me.txtLokal_CSV.Size = New System.Drawing.Size(560, 20)
        Me.txtLokal_CSV.StickyLabel = StickyLabel21
        EditBoxStyle280.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle262.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle262.FadeColor = System.Drawing.Color.White
        EditBoxStyle280.ProgressStyle = ControlProgressStyle262
        Me.txtLokal_CSV.Style = EditBoxStyle280
        Me.txtLokal_CSV.TabIndex = 30
        '
        'lblLokal_CSV
        '
        Me.lblLokal_CSV.BackColor = System.Drawing.Color.Transparent
        Me.lblLokal_CSV.ForeColor = System.Drawing.Color.Black
        Me.lblLokal_CSV.Location = New System.Drawing.Point(10, 21)
        Me.lblLokal_CSV.Name = "lblLokal_CSV"
        Me.lblLokal_CSV.Size = New System.Drawing.Size(62, 20)
        LabelStyle260.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLokal_CSV.Style = LabelStyle260
        Me.lblLokal_CSV.TabIndex = 29
        Me.lblLokal_CSV.TabStop = False
        Me.lblLokal_CSV.Text = "Lokal Pfad"
        '
        'cmdLokal_CSV_Unzip
        '
        Me.cmdLokal_CSV_Unzip.Description = Nothing
        Me.cmdLokal_CSV_Unzip.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdLokal_CSV_Unzip.Image = My.Resources.Resources.compress
        Me.cmdLokal_CSV_Unzip.Location = New System.Drawing.Point(650, 11)
        Me.cmdLokal_CSV_Unzip.Name = "cmdLokal_CSV_Unzip"
        Me.cmdLokal_CSV_Unzip.Size = New System.Drawing.Size(20, 20)
        ButtonStyle155.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLokal_CSV_Unzip.Style = ButtonStyle155
        Me.cmdLokal_CSV_Unzip.TabIndex = 41
        Me.cmdLokal_CSV_Unzip.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdLokal_CSV_Unzip.Visible = False
        '
        'cmdCSV_Load
        '
        Me.cmdCSV_Load.Description = Nothing
        Me.cmdCSV_Load.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdCSV_Load.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdCSV_Load.Location = New System.Drawing.Point(153, 65)
        Me.cmdCSV_Load.Name = "cmdCSV_Load"
        Me.cmdCSV_Load.Size = New System.Drawing.Size(28, 20)
        ButtonStyle156.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCSV_Load.Style = ButtonStyle156
        Me.cmdCSV_Load.TabIndex = 32
        Me.cmdCSV_Load.Text = "DL"
        '
        'txtWeb_CSV
        '
        Me.txtWeb_CSV.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtWeb_CSV.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtWeb_CSV.Description = Nothing
        Me.txtWeb_CSV.HintText = ""
        Me.txtWeb_CSV.LeftMark.Style = MarkStyle176
        Me.txtWeb_CSV.Location = New System.Drawing.Point(97, 39)
        Me.txtWeb_CSV.Name = "txtWeb_CSV"
        Me.txtWeb_CSV.RightMark.Style = MarkStyle177
        ScreenTip22.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip22.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip22.FadeColor = System.Drawing.Color.White
        ScreenTip22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip22.ForeColor = System.Drawing.Color.Black
        Me.txtWeb_CSV.ScreenTip = ScreenTip22
        Me.txtWeb_CSV.Size = New System.Drawing.Size(50, 20)
        Me.txtWeb_CSV.StickyLabel = StickyLabel22
        EditBoxStyle281.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle263.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle263.FadeColor = System.Drawing.Color.White
        EditBoxStyle281.ProgressStyle = ControlProgressStyle263
        Me.txtWeb_CSV.Style = EditBoxStyle281
        Me.txtWeb_CSV.TabIndex = 27
        '
        'lblWeb_CSV
        '
        Me.lblWeb_CSV.BackColor = System.Drawing.Color.Transparent
        Me.lblWeb_CSV.ForeColor = System.Drawing.Color.Black
        Me.lblWeb_CSV.Location = New System.Drawing.Point(29, 40)
        Me.lblWeb_CSV.Name = "lblWeb_CSV"
        Me.lblWeb_CSV.Size = New System.Drawing.Size(62, 20)
        LabelStyle261.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWeb_CSV.Style = LabelStyle261
        Me.lblWeb_CSV.TabIndex = 26
        Me.lblWeb_CSV.TabStop = False
        Me.lblWeb_CSV.Text = "WEB Pfad"
        '
        'lblWeb_CSV_LTZDownload
        '
        Me.lblWeb_CSV_LTZDownload.BackColor = System.Drawing.Color.Transparent
        Me.lblWeb_CSV_LTZDownload.ForeColor = System.Drawing.Color.Black
        Me.lblWeb_CSV_LTZDownload.Location = New System.Drawing.Point(44, 13)
        Me.lblWeb_CSV_LTZDownload.Name = "lblWeb_CSV_LTZDownload"
        Me.lblWeb_CSV_LTZDownload.Size = New System.Drawing.Size(150, 20)
        LabelStyle262.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        LabelStyle262.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWeb_CSV_LTZDownload.Style = LabelStyle262
        Me.lblWeb_CSV_LTZDownload.TabIndex = 25
        Me.lblWeb_CSV_LTZDownload.TabStop = False
        Me.lblWeb_CSV_LTZDownload.Text = "WEB_CSV_LtzDownload"
        Me.lblWeb_CSV_LTZDownload.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkMitPreise
        '
        Me.chkMitPreise.Description = Nothing
        Me.chkMitPreise.Location = New System.Drawing.Point(560, 110)
        Me.chkMitPreise.Name = "chkMitPreise"
        Me.chkMitPreise.Size = New System.Drawing.Size(86, 19)
        CheckBoxStyle2.CheckStyle = CheckSignStyle2
        CheckBoxStyle2.LabelStyle = CheckBoxLabelStyle2
        Me.chkMitPreise.Style = CheckBoxStyle2
        Me.chkMitPreise.TabIndex = 25
        Me.chkMitPreise.Text = "mit Preise?"
        Me.chkMitPreise.Visible = False
        '
        'lblID
        '
        Me.lblID.BackColor = System.Drawing.Color.Transparent
        Me.lblID.ForeColor = System.Drawing.Color.Black
        Me.lblID.Location = New System.Drawing.Point(652, 110)
        Me.lblID.Name = "lblID"
        Me.lblID.Size = New System.Drawing.Size(39, 17)
        LabelStyle263.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblID.Style = LabelStyle263
        Me.lblID.TabIndex = 26
        Me.lblID.TabStop = False
        Me.lblID.Text = "ID"
        '
        'grpboxBild
        '
        Me.grpboxBild.Controls.Add(Me.cmdLokal_BILD_Unzip)
        Me.grpboxBild.Controls.Add(Me.cmdLOKAL_BILD)
        Me.grpboxBild.Controls.Add(Me.txtLOKAL_BILD)
        Me.grpboxBild.Controls.Add(Me.lblLOKAL_BILD)
        Me.grpboxBild.Location = New System.Drawing.Point(921, 32)
        Me.grpboxBild.Name = "grpboxBild"
        Me.grpboxBild.Size = New System.Drawing.Size(46, 55)
        GroupBoxStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        GroupBoxStyle6.HeaderStyle = GroupBoxHeaderStyle244
        Me.grpboxBild.Style = GroupBoxStyle6
        Me.grpboxBild.TabIndex = 34
        Me.grpboxBild.Text = "Bilddaten"
        Me.grpboxBild.Visible = False
        '
        'cmdLokal_BILD_Unzip
        '
        Me.cmdLokal_BILD_Unzip.Description = Nothing
        Me.cmdLokal_BILD_Unzip.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdLokal_BILD_Unzip.Image = My.Resources.Resources.compress
        Me.cmdLokal_BILD_Unzip.Location = New System.Drawing.Point(642, 26)
        Me.cmdLokal_BILD_Unzip.Name = "cmdLokal_BILD_Unzip"
        Me.cmdLokal_BILD_Unzip.Size = New System.Drawing.Size(20, 20)
        ButtonStyle157.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLokal_BILD_Unzip.Style = ButtonStyle157
        Me.cmdLokal_BILD_Unzip.TabIndex = 42
        Me.cmdLokal_BILD_Unzip.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdLOKAL_BILD
        '
        Me.cmdLOKAL_BILD.Description = Nothing
        Me.cmdLOKAL_BILD.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdLOKAL_BILD.Location = New System.Drawing.Point(616, 26)
        Me.cmdLOKAL_BILD.Name = "cmdLOKAL_BILD"
        Me.cmdLOKAL_BILD.Size = New System.Drawing.Size(20, 20)
        ButtonStyle158.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLOKAL_BILD.Style = ButtonStyle158
        Me.cmdLOKAL_BILD.TabIndex = 31
        Me.cmdLOKAL_BILD.Text = "..."
        '
        'txtLOKAL_BILD
        '
        Me.txtLOKAL_BILD.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtLOKAL_BILD.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtLOKAL_BILD.Description = Nothing
        Me.txtLOKAL_BILD.HintText = ""
        Me.txtLOKAL_BILD.LeftMark.Style = MarkStyle178
        Me.txtLOKAL_BILD.Location = New System.Drawing.Point(78, 26)
        Me.txtLOKAL_BILD.Name = "txtLOKAL_BILD"
        Me.txtLOKAL_BILD.RightMark.Style = MarkStyle179
        ScreenTip23.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip23.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip23.FadeColor = System.Drawing.Color.White
        ScreenTip23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip23.ForeColor = System.Drawing.Color.Black
        Me.txtLOKAL_BILD.ScreenTip = ScreenTip23
        Me.txtLOKAL_BILD.Size = New System.Drawing.Size(532, 20)
        Me.txtLOKAL_BILD.StickyLabel = StickyLabel23
        EditBoxStyle282.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle264.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle264.FadeColor = System.Drawing.Color.White
        EditBoxStyle282.ProgressStyle = ControlProgressStyle264
        Me.txtLOKAL_BILD.Style = EditBoxStyle282
        Me.txtLOKAL_BILD.TabIndex = 30
        '
        'lblLOKAL_BILD
        '
        Me.lblLOKAL_BILD.BackColor = System.Drawing.Color.Transparent
        Me.lblLOKAL_BILD.ForeColor = System.Drawing.Color.Black
        Me.lblLOKAL_BILD.Location = New System.Drawing.Point(10, 26)
        Me.lblLOKAL_BILD.Name = "lblLOKAL_BILD"
        Me.lblLOKAL_BILD.Size = New System.Drawing.Size(62, 20)
        LabelStyle264.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLOKAL_BILD.Style = LabelStyle264
        Me.lblLOKAL_BILD.TabIndex = 29
        Me.lblLOKAL_BILD.TabStop = False
        Me.lblLOKAL_BILD.Text = "Lokal Pfad"
        '
        'lblBildzuordnung
        '
        Me.lblBildzuordnung.BackColor = System.Drawing.Color.Transparent
        Me.lblBildzuordnung.ForeColor = System.Drawing.Color.Black
        Me.lblBildzuordnung.Location = New System.Drawing.Point(810, 86)
        Me.lblBildzuordnung.Name = "lblBildzuordnung"
        Me.lblBildzuordnung.Size = New System.Drawing.Size(103, 18)
        LabelStyle265.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBildzuordnung.Style = LabelStyle265
        Me.lblBildzuordnung.TabIndex = 42
        Me.lblBildzuordnung.TabStop = False
        Me.lblBildzuordnung.Text = "Bilderzuordnung"
        Me.lblBildzuordnung.Visible = False
        '
        'cmdLokal_Bild_ZO
        '
        Me.cmdLokal_Bild_ZO.Description = Nothing
        Me.cmdLokal_Bild_ZO.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdLokal_Bild_ZO.Location = New System.Drawing.Point(919, 110)
        Me.cmdLokal_Bild_ZO.Name = "cmdLokal_Bild_ZO"
        Me.cmdLokal_Bild_ZO.Size = New System.Drawing.Size(20, 20)
        ButtonStyle159.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLokal_Bild_ZO.Style = ButtonStyle159
        Me.cmdLokal_Bild_ZO.TabIndex = 36
        Me.cmdLokal_Bild_ZO.Text = "..."
        Me.cmdLokal_Bild_ZO.Visible = False
        '
        'txtLokal_Bild_ZO
        '
        Me.txtLokal_Bild_ZO.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtLokal_Bild_ZO.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtLokal_Bild_ZO.Description = Nothing
        Me.txtLokal_Bild_ZO.HintText = ""
        Me.txtLokal_Bild_ZO.LeftMark.Style = MarkStyle180
        Me.txtLokal_Bild_ZO.Location = New System.Drawing.Point(878, 110)
        Me.txtLokal_Bild_ZO.Name = "txtLokal_Bild_ZO"
        Me.txtLokal_Bild_ZO.RightMark.Style = MarkStyle181
        ScreenTip24.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip24.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip24.FadeColor = System.Drawing.Color.White
        ScreenTip24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip24.ForeColor = System.Drawing.Color.Black
        Me.txtLokal_Bild_ZO.ScreenTip = ScreenTip24
        Me.txtLokal_Bild_ZO.Size = New System.Drawing.Size(35, 20)
        Me.txtLokal_Bild_ZO.StickyLabel = StickyLabel24
        EditBoxStyle283.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle265.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle265.FadeColor = System.Drawing.Color.White
        EditBoxStyle283.ProgressStyle = ControlProgressStyle265
        Me.txtLokal_Bild_ZO.Style = EditBoxStyle283
        Me.txtLokal_Bild_ZO.TabIndex = 35
        Me.txtLokal_Bild_ZO.Visible = False
        '
        'lblLokal_BILD_ZO
        '
        Me.lblLokal_BILD_ZO.BackColor = System.Drawing.Color.Transparent
        Me.lblLokal_BILD_ZO.ForeColor = System.Drawing.Color.Black
        Me.lblLokal_BILD_ZO.Location = New System.Drawing.Point(810, 110)
        Me.lblLokal_BILD_ZO.Name = "lblLokal_BILD_ZO"
        Me.lblLokal_BILD_ZO.Size = New System.Drawing.Size(62, 20)
        LabelStyle266.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLokal_BILD_ZO.Style = LabelStyle266
        Me.lblLokal_BILD_ZO.TabIndex = 34
        Me.lblLokal_BILD_ZO.TabStop = False
        Me.lblLokal_BILD_ZO.Text = "Lokal Pfad"
        Me.lblLokal_BILD_ZO.Visible = False
        '
        'lblWeb_Bild_ZO_LtzDownload
        '
        Me.lblWeb_Bild_ZO_LtzDownload.BackColor = System.Drawing.Color.Transparent
        Me.lblWeb_Bild_ZO_LtzDownload.ForeColor = System.Drawing.Color.Black
        Me.lblWeb_Bild_ZO_LtzDownload.Location = New System.Drawing.Point(31, 168)
        Me.lblWeb_Bild_ZO_LtzDownload.Name = "lblWeb_Bild_ZO_LtzDownload"
        Me.lblWeb_Bild_ZO_LtzDownload.Size = New System.Drawing.Size(150, 20)
        LabelStyle267.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        LabelStyle267.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWeb_Bild_ZO_LtzDownload.Style = LabelStyle267
        Me.lblWeb_Bild_ZO_LtzDownload.TabIndex = 43
        Me.lblWeb_Bild_ZO_LtzDownload.TabStop = False
        Me.lblWeb_Bild_ZO_LtzDownload.Text = "WEB_Bild_ZO_LtzDownload"
        Me.lblWeb_Bild_ZO_LtzDownload.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtWeb_Bild_ZO
        '
        Me.txtWeb_Bild_ZO.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtWeb_Bild_ZO.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtWeb_Bild_ZO.Description = Nothing
        Me.txtWeb_Bild_ZO.HintText = ""
        Me.txtWeb_Bild_ZO.LeftMark.Style = MarkStyle182
        Me.txtWeb_Bild_ZO.Location = New System.Drawing.Point(97, 196)
        Me.txtWeb_Bild_ZO.Name = "txtWeb_Bild_ZO"
        Me.txtWeb_Bild_ZO.RightMark.Style = MarkStyle183
        ScreenTip25.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip25.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip25.FadeColor = System.Drawing.Color.White
        ScreenTip25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip25.ForeColor = System.Drawing.Color.Black
        Me.txtWeb_Bild_ZO.ScreenTip = ScreenTip25
        Me.txtWeb_Bild_ZO.Size = New System.Drawing.Size(50, 20)
        Me.txtWeb_Bild_ZO.StickyLabel = StickyLabel25
        EditBoxStyle284.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle266.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle266.FadeColor = System.Drawing.Color.White
        EditBoxStyle284.ProgressStyle = ControlProgressStyle266
        Me.txtWeb_Bild_ZO.Style = EditBoxStyle284
        Me.txtWeb_Bild_ZO.TabIndex = 39
        '
        'lblWeb_Bild_ZO
        '
        Me.lblWeb_Bild_ZO.BackColor = System.Drawing.Color.Transparent
        Me.lblWeb_Bild_ZO.ForeColor = System.Drawing.Color.Black
        Me.lblWeb_Bild_ZO.Location = New System.Drawing.Point(29, 196)
        Me.lblWeb_Bild_ZO.Name = "lblWeb_Bild_ZO"
        Me.lblWeb_Bild_ZO.Size = New System.Drawing.Size(62, 20)
        LabelStyle268.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWeb_Bild_ZO.Style = LabelStyle268
        Me.lblWeb_Bild_ZO.TabIndex = 38
        Me.lblWeb_Bild_ZO.TabStop = False
        Me.lblWeb_Bild_ZO.Text = "WEB Pfad"
        '
        'cmdLokal_Bild_ZO_load
        '
        Me.cmdLokal_Bild_ZO_load.Description = Nothing
        Me.cmdLokal_Bild_ZO_load.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdLokal_Bild_ZO_load.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdLokal_Bild_ZO_load.Location = New System.Drawing.Point(153, 220)
        Me.cmdLokal_Bild_ZO_load.Name = "cmdLokal_Bild_ZO_load"
        Me.cmdLokal_Bild_ZO_load.Size = New System.Drawing.Size(28, 20)
        ButtonStyle160.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLokal_Bild_ZO_load.Style = ButtonStyle160
        Me.cmdLokal_Bild_ZO_load.TabIndex = 37
        Me.cmdLokal_Bild_ZO_load.Text = "DL"
        '
        'cmdBild_Load
        '
        Me.cmdBild_Load.Description = Nothing
        Me.cmdBild_Load.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdBild_Load.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdBild_Load.Location = New System.Drawing.Point(153, 142)
        Me.cmdBild_Load.Name = "cmdBild_Load"
        Me.cmdBild_Load.Size = New System.Drawing.Size(28, 20)
        ButtonStyle161.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBild_Load.Style = ButtonStyle161
        Me.cmdBild_Load.TabIndex = 32
        Me.cmdBild_Load.Text = "DL"
        '
        'txtWeb_Bild
        '
        Me.txtWeb_Bild.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtWeb_Bild.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtWeb_Bild.Description = Nothing
        Me.txtWeb_Bild.HintText = ""
        Me.txtWeb_Bild.LeftMark.Style = MarkStyle184
        Me.txtWeb_Bild.Location = New System.Drawing.Point(97, 120)
        Me.txtWeb_Bild.Name = "txtWeb_Bild"
        Me.txtWeb_Bild.RightMark.Style = MarkStyle185
        ScreenTip26.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip26.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip26.FadeColor = System.Drawing.Color.White
        ScreenTip26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip26.ForeColor = System.Drawing.Color.Black
        Me.txtWeb_Bild.ScreenTip = ScreenTip26
        Me.txtWeb_Bild.Size = New System.Drawing.Size(50, 20)
        Me.txtWeb_Bild.StickyLabel = StickyLabel26
        EditBoxStyle285.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle267.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle267.FadeColor = System.Drawing.Color.White
        EditBoxStyle285.ProgressStyle = ControlProgressStyle267
        Me.txtWeb_Bild.Style = EditBoxStyle285
        Me.txtWeb_Bild.TabIndex = 27
        '
        'lblWeb_Bild
        '
        Me.lblWeb_Bild.BackColor = System.Drawing.Color.Transparent
        Me.lblWeb_Bild.ForeColor = System.Drawing.Color.Black
        Me.lblWeb_Bild.Location = New System.Drawing.Point(29, 120)
        Me.lblWeb_Bild.Name = "lblWeb_Bild"
        Me.lblWeb_Bild.Size = New System.Drawing.Size(62, 20)
        LabelStyle269.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWeb_Bild.Style = LabelStyle269
        Me.lblWeb_Bild.TabIndex = 26
        Me.lblWeb_Bild.TabStop = False
        Me.lblWeb_Bild.Text = "WEB Pfad"
        '
        'lblWeb_Bild_LTZDownload
        '
        Me.lblWeb_Bild_LTZDownload.BackColor = System.Drawing.Color.Transparent
        Me.lblWeb_Bild_LTZDownload.ForeColor = System.Drawing.Color.Black
        Me.lblWeb_Bild_LTZDownload.Location = New System.Drawing.Point(41, 91)
        Me.lblWeb_Bild_LTZDownload.Name = "lblWeb_Bild_LTZDownload"
        Me.lblWeb_Bild_LTZDownload.Size = New System.Drawing.Size(150, 20)
        LabelStyle270.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        LabelStyle270.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWeb_Bild_LTZDownload.Style = LabelStyle270
        Me.lblWeb_Bild_LTZDownload.TabIndex = 25
        Me.lblWeb_Bild_LTZDownload.TabStop = False
        Me.lblWeb_Bild_LTZDownload.Text = "WEB_Bild_LtzDownload"
        Me.lblWeb_Bild_LTZDownload.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpBoxDok
        '
        Me.grpBoxDok.Controls.Add(Me.lblDokumentzuordnung)
        Me.grpBoxDok.Controls.Add(Me.Divider2)
        Me.grpBoxDok.Controls.Add(Me.cmdLokal_Dok_ZO)
        Me.grpBoxDok.Controls.Add(Me.txtLokal_Dok_ZO)
        Me.grpBoxDok.Controls.Add(Me.lblLokal_Dok_ZO)
        Me.grpBoxDok.Controls.Add(Me.cmdLOKAL_Dok)
        Me.grpBoxDok.Controls.Add(Me.txtLOKAL_Dok)
        Me.grpBoxDok.Controls.Add(Me.lblLOKAL_Dok)
        Me.grpBoxDok.Location = New System.Drawing.Point(963, 25)
        Me.grpBoxDok.Name = "grpBoxDok"
        Me.grpBoxDok.Size = New System.Drawing.Size(62, 48)
        GroupBoxStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        GroupBoxStyle7.HeaderStyle = GroupBoxHeaderStyle245
        Me.grpBoxDok.Style = GroupBoxStyle7
        Me.grpBoxDok.TabIndex = 35
        Me.grpBoxDok.Text = "Dokumentdaten"
        Me.grpBoxDok.Visible = False
        '
        'lblDokumentzuordnung
        '
        Me.lblDokumentzuordnung.BackColor = System.Drawing.Color.Transparent
        Me.lblDokumentzuordnung.ForeColor = System.Drawing.Color.Black
        Me.lblDokumentzuordnung.Location = New System.Drawing.Point(10, 61)
        Me.lblDokumentzuordnung.Name = "lblDokumentzuordnung"
        Me.lblDokumentzuordnung.Size = New System.Drawing.Size(118, 18)
        LabelStyle271.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDokumentzuordnung.Style = LabelStyle271
        Me.lblDokumentzuordnung.TabIndex = 42
        Me.lblDokumentzuordnung.TabStop = False
        Me.lblDokumentzuordnung.Text = "Dokumentzuordnung"
        '
        'Divider2
        '
        Me.Divider2.Location = New System.Drawing.Point(78, 61)
        Me.Divider2.Name = "Divider2"
        Me.Divider2.Size = New System.Drawing.Size(532, 8)
        Me.Divider2.Style = DividerStyle4
        Me.Divider2.TabIndex = 41
        Me.Divider2.TabStop = False
        '
        'cmdLokal_Dok_ZO
        '
        Me.cmdLokal_Dok_ZO.Description = Nothing
        Me.cmdLokal_Dok_ZO.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdLokal_Dok_ZO.Location = New System.Drawing.Point(616, 86)
        Me.cmdLokal_Dok_ZO.Name = "cmdLokal_Dok_ZO"
        Me.cmdLokal_Dok_ZO.Size = New System.Drawing.Size(20, 20)
        ButtonStyle162.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLokal_Dok_ZO.Style = ButtonStyle162
        Me.cmdLokal_Dok_ZO.TabIndex = 36
        Me.cmdLokal_Dok_ZO.Text = "..."
        '
        'txtLokal_Dok_ZO
        '
        Me.txtLokal_Dok_ZO.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtLokal_Dok_ZO.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtLokal_Dok_ZO.Description = Nothing
        Me.txtLokal_Dok_ZO.HintText = ""
        Me.txtLokal_Dok_ZO.LeftMark.Style = MarkStyle186
        Me.txtLokal_Dok_ZO.Location = New System.Drawing.Point(78, 86)
        Me.txtLokal_Dok_ZO.Name = "txtLokal_Dok_ZO"
        Me.txtLokal_Dok_ZO.RightMark.Style = MarkStyle187
        ScreenTip27.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip27.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip27.FadeColor = System.Drawing.Color.White
        ScreenTip27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip27.ForeColor = System.Drawing.Color.Black
        Me.txtLokal_Dok_ZO.ScreenTip = ScreenTip27
        Me.txtLokal_Dok_ZO.Size = New System.Drawing.Size(532, 20)
        Me.txtLokal_Dok_ZO.StickyLabel = StickyLabel27
        EditBoxStyle286.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle268.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle268.FadeColor = System.Drawing.Color.White
        EditBoxStyle286.ProgressStyle = ControlProgressStyle268
        Me.txtLokal_Dok_ZO.Style = EditBoxStyle286
        Me.txtLokal_Dok_ZO.TabIndex = 35
        '
        'lblLokal_Dok_ZO
        '
        Me.lblLokal_Dok_ZO.BackColor = System.Drawing.Color.Transparent
        Me.lblLokal_Dok_ZO.ForeColor = System.Drawing.Color.Black
        Me.lblLokal_Dok_ZO.Location = New System.Drawing.Point(10, 86)
        Me.lblLokal_Dok_ZO.Name = "lblLokal_Dok_ZO"
        Me.lblLokal_Dok_ZO.Size = New System.Drawing.Size(62, 20)
        LabelStyle272.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLokal_Dok_ZO.Style = LabelStyle272
        Me.lblLokal_Dok_ZO.TabIndex = 34
        Me.lblLokal_Dok_ZO.TabStop = False
        Me.lblLokal_Dok_ZO.Text = "Lokal Pfad"
        '
        'cmdLOKAL_Dok
        '
        Me.cmdLOKAL_Dok.Description = Nothing
        Me.cmdLOKAL_Dok.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdLOKAL_Dok.Location = New System.Drawing.Point(616, 35)
        Me.cmdLOKAL_Dok.Name = "cmdLOKAL_Dok"
        Me.cmdLOKAL_Dok.Size = New System.Drawing.Size(20, 20)
        ButtonStyle163.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLOKAL_Dok.Style = ButtonStyle163
        Me.cmdLOKAL_Dok.TabIndex = 31
        Me.cmdLOKAL_Dok.Text = "..."
        '
        'txtLOKAL_Dok
        '
        Me.txtLOKAL_Dok.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtLOKAL_Dok.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtLOKAL_Dok.Description = Nothing
        Me.txtLOKAL_Dok.HintText = ""
        Me.txtLOKAL_Dok.LeftMark.Style = MarkStyle188
        Me.txtLOKAL_Dok.Location = New System.Drawing.Point(78, 35)
        Me.txtLOKAL_Dok.Name = "txtLOKAL_Dok"
        Me.txtLOKAL_Dok.RightMark.Style = MarkStyle189
        ScreenTip28.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip28.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip28.FadeColor = System.Drawing.Color.White
        ScreenTip28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip28.ForeColor = System.Drawing.Color.Black
        Me.txtLOKAL_Dok.ScreenTip = ScreenTip28
        Me.txtLOKAL_Dok.Size = New System.Drawing.Size(532, 20)
        Me.txtLOKAL_Dok.StickyLabel = StickyLabel28
        EditBoxStyle287.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle269.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle269.FadeColor = System.Drawing.Color.White
        EditBoxStyle287.ProgressStyle = ControlProgressStyle269
        Me.txtLOKAL_Dok.Style = EditBoxStyle287
        Me.txtLOKAL_Dok.TabIndex = 30
        '
        'lblLOKAL_Dok
        '
        Me.lblLOKAL_Dok.BackColor = System.Drawing.Color.Transparent
        Me.lblLOKAL_Dok.ForeColor = System.Drawing.Color.Black
        Me.lblLOKAL_Dok.Location = New System.Drawing.Point(10, 35)
        Me.lblLOKAL_Dok.Name = "lblLOKAL_Dok"
        Me.lblLOKAL_Dok.Size = New System.Drawing.Size(62, 20)
        LabelStyle273.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLOKAL_Dok.Style = LabelStyle273
        Me.lblLOKAL_Dok.TabIndex = 29
        Me.lblLOKAL_Dok.TabStop = False
        Me.lblLOKAL_Dok.Text = "Lokal Pfad"
        '
        'lblWeb_Dok_ZO_LTZDownload
        '
        Me.lblWeb_Dok_ZO_LTZDownload.BackColor = System.Drawing.Color.Transparent
        Me.lblWeb_Dok_ZO_LTZDownload.ForeColor = System.Drawing.Color.Black
        Me.lblWeb_Dok_ZO_LTZDownload.Location = New System.Drawing.Point(31, 324)
        Me.lblWeb_Dok_ZO_LTZDownload.Name = "lblWeb_Dok_ZO_LTZDownload"
        Me.lblWeb_Dok_ZO_LTZDownload.Size = New System.Drawing.Size(150, 20)
        LabelStyle274.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        LabelStyle274.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWeb_Dok_ZO_LTZDownload.Style = LabelStyle274
        Me.lblWeb_Dok_ZO_LTZDownload.TabIndex = 44
        Me.lblWeb_Dok_ZO_LTZDownload.TabStop = False
        Me.lblWeb_Dok_ZO_LTZDownload.Text = "WEB_DOK_ZO_LtzDown"
        Me.lblWeb_Dok_ZO_LTZDownload.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtWeb_Dok_ZO
        '
        Me.txtWeb_Dok_ZO.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtWeb_Dok_ZO.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtWeb_Dok_ZO.Description = Nothing
        Me.txtWeb_Dok_ZO.HintText = ""
        Me.txtWeb_Dok_ZO.LeftMark.Style = MarkStyle190
        Me.txtWeb_Dok_ZO.Location = New System.Drawing.Point(97, 353)
        Me.txtWeb_Dok_ZO.Name = "txtWeb_Dok_ZO"
        Me.txtWeb_Dok_ZO.RightMark.Style = MarkStyle191
        ScreenTip29.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip29.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip29.FadeColor = System.Drawing.Color.White
        ScreenTip29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip29.ForeColor = System.Drawing.Color.Black
        Me.txtWeb_Dok_ZO.ScreenTip = ScreenTip29
        Me.txtWeb_Dok_ZO.Size = New System.Drawing.Size(50, 20)
        Me.txtWeb_Dok_ZO.StickyLabel = StickyLabel29
        EditBoxStyle288.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle270.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle270.FadeColor = System.Drawing.Color.White
        EditBoxStyle288.ProgressStyle = ControlProgressStyle270
        Me.txtWeb_Dok_ZO.Style = EditBoxStyle288
        Me.txtWeb_Dok_ZO.TabIndex = 39
        '
        'lblWeb_Dok_ZO
        '
        Me.lblWeb_Dok_ZO.BackColor = System.Drawing.Color.Transparent
        Me.lblWeb_Dok_ZO.ForeColor = System.Drawing.Color.Black
        Me.lblWeb_Dok_ZO.Location = New System.Drawing.Point(29, 353)
        Me.lblWeb_Dok_ZO.Name = "lblWeb_Dok_ZO"
        Me.lblWeb_Dok_ZO.Size = New System.Drawing.Size(62, 20)
        LabelStyle275.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWeb_Dok_ZO.Style = LabelStyle275
        Me.lblWeb_Dok_ZO.TabIndex = 38
        Me.lblWeb_Dok_ZO.TabStop = False
        Me.lblWeb_Dok_ZO.Text = "WEB Pfad"
        '
        'cmdLokal_Dok_ZO_load
        '
        Me.cmdLokal_Dok_ZO_load.Description = Nothing
        Me.cmdLokal_Dok_ZO_load.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdLokal_Dok_ZO_load.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdLokal_Dok_ZO_load.Location = New System.Drawing.Point(153, 376)
        Me.cmdLokal_Dok_ZO_load.Name = "cmdLokal_Dok_ZO_load"
        Me.cmdLokal_Dok_ZO_load.Size = New System.Drawing.Size(28, 20)
        ButtonStyle164.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLokal_Dok_ZO_load.Style = ButtonStyle164
        Me.cmdLokal_Dok_ZO_load.TabIndex = 37
        Me.cmdLokal_Dok_ZO_load.Text = "DL"
        '
        'cmdBilder_Dok
        '
        Me.cmdBilder_Dok.Description = Nothing
        Me.cmdBilder_Dok.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdBilder_Dok.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdBilder_Dok.Location = New System.Drawing.Point(153, 298)
        Me.cmdBilder_Dok.Name = "cmdBilder_Dok"
        Me.cmdBilder_Dok.Size = New System.Drawing.Size(28, 20)
        ButtonStyle165.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBilder_Dok.Style = ButtonStyle165
        Me.cmdBilder_Dok.TabIndex = 32
        Me.cmdBilder_Dok.Text = "DL"
        '
        'txtWeb_Dok
        '
        Me.txtWeb_Dok.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtWeb_Dok.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtWeb_Dok.Description = Nothing
        Me.txtWeb_Dok.HintText = ""
        Me.txtWeb_Dok.LeftMark.Style = MarkStyle192
        Me.txtWeb_Dok.Location = New System.Drawing.Point(99, 272)
        Me.txtWeb_Dok.Name = "txtWeb_Dok"
        Me.txtWeb_Dok.RightMark.Style = MarkStyle193
        ScreenTip30.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip30.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip30.FadeColor = System.Drawing.Color.White
        ScreenTip30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip30.ForeColor = System.Drawing.Color.Black
        Me.txtWeb_Dok.ScreenTip = ScreenTip30
        Me.txtWeb_Dok.Size = New System.Drawing.Size(50, 20)
        Me.txtWeb_Dok.StickyLabel = StickyLabel30
        EditBoxStyle289.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle271.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle271.FadeColor = System.Drawing.Color.White
        EditBoxStyle289.ProgressStyle = ControlProgressStyle271
        Me.txtWeb_Dok.Style = EditBoxStyle289
        Me.txtWeb_Dok.TabIndex = 27
        '
        'lblWeb_Dok
        '
        Me.lblWeb_Dok.BackColor = System.Drawing.Color.Transparent
        Me.lblWeb_Dok.ForeColor = System.Drawing.Color.Black
        Me.lblWeb_Dok.Location = New System.Drawing.Point(31, 272)
        Me.lblWeb_Dok.Name = "lblWeb_Dok"
        Me.lblWeb_Dok.Size = New System.Drawing.Size(62, 20)
        LabelStyle276.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWeb_Dok.Style = LabelStyle276
        Me.lblWeb_Dok.TabIndex = 26
        Me.lblWeb_Dok.TabStop = False
        Me.lblWeb_Dok.Text = "WEB Pfad"
        '
        'lblWeb_Dok_LTZDownload
        '
        Me.lblWeb_Dok_LTZDownload.BackColor = System.Drawing.Color.Transparent
        Me.lblWeb_Dok_LTZDownload.ForeColor = System.Drawing.Color.Black
        Me.lblWeb_Dok_LTZDownload.Location = New System.Drawing.Point(31, 246)
        Me.lblWeb_Dok_LTZDownload.Name = "lblWeb_Dok_LTZDownload"
        Me.lblWeb_Dok_LTZDownload.Size = New System.Drawing.Size(150, 20)
        LabelStyle277.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        LabelStyle277.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWeb_Dok_LTZDownload.Style = LabelStyle277
        Me.lblWeb_Dok_LTZDownload.TabIndex = 25
        Me.lblWeb_Dok_LTZDownload.TabStop = False
        Me.lblWeb_Dok_LTZDownload.Text = "Web_Dok_LTZDownload"
        Me.lblWeb_Dok_LTZDownload.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSHKBenutzername
        '
        Me.lblSHKBenutzername.BackColor = System.Drawing.Color.Transparent
        Me.lblSHKBenutzername.ForeColor = System.Drawing.Color.Black
        Me.lblSHKBenutzername.Location = New System.Drawing.Point(652, 31)
        Me.lblSHKBenutzername.Name = "lblSHKBenutzername"
        Me.lblSHKBenutzername.Size = New System.Drawing.Size(121, 20)
        LabelStyle278.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSHKBenutzername.Style = LabelStyle278
        Me.lblSHKBenutzername.TabIndex = 36
        Me.lblSHKBenutzername.TabStop = False
        Me.lblSHKBenutzername.Text = "SHK Benutzername"
        Me.lblSHKBenutzername.Visible = False
        '
        'SHKKennwort
        '
        Me.SHKKennwort.BackColor = System.Drawing.Color.Transparent
        Me.SHKKennwort.ForeColor = System.Drawing.Color.Black
        Me.SHKKennwort.Location = New System.Drawing.Point(652, 57)
        Me.SHKKennwort.Name = "SHKKennwort"
        Me.SHKKennwort.Size = New System.Drawing.Size(121, 19)
        LabelStyle279.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SHKKennwort.Style = LabelStyle279
        Me.SHKKennwort.TabIndex = 37
        Me.SHKKennwort.TabStop = False
        Me.SHKKennwort.Text = "SHK Kennwort"
        Me.SHKKennwort.Visible = False
        '
        'txtSHKBenutzername
        '
        Me.txtSHKBenutzername.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtSHKBenutzername.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtSHKBenutzername.Description = Nothing
        Me.txtSHKBenutzername.HintText = ""
        Me.txtSHKBenutzername.LeftMark.Style = MarkStyle194
        Me.txtSHKBenutzername.Location = New System.Drawing.Point(779, 30)
        Me.txtSHKBenutzername.Name = "txtSHKBenutzername"
        Me.txtSHKBenutzername.RightMark.Style = MarkStyle195
        ScreenTip31.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip31.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip31.FadeColor = System.Drawing.Color.White
        ScreenTip31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip31.ForeColor = System.Drawing.Color.Black
        Me.txtSHKBenutzername.ScreenTip = ScreenTip31
        Me.txtSHKBenutzername.Size = New System.Drawing.Size(124, 20)
        Me.txtSHKBenutzername.StickyLabel = StickyLabel31
        EditBoxStyle290.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle272.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle272.FadeColor = System.Drawing.Color.White
        EditBoxStyle290.ProgressStyle = ControlProgressStyle272
        Me.txtSHKBenutzername.Style = EditBoxStyle290
        Me.txtSHKBenutzername.TabIndex = 38
        Me.txtSHKBenutzername.Visible = False
        '
        'txtSHKKennwort
        '
        Me.txtSHKKennwort.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtSHKKennwort.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtSHKKennwort.Description = Nothing
        Me.txtSHKKennwort.HintText = ""
        Me.txtSHKKennwort.LeftMark.Style = MarkStyle196
        Me.txtSHKKennwort.Location = New System.Drawing.Point(779, 56)
        Me.txtSHKKennwort.Name = "txtSHKKennwort"
        Me.txtSHKKennwort.RightMark.Style = MarkStyle197
        ScreenTip32.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip32.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip32.FadeColor = System.Drawing.Color.White
        ScreenTip32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip32.ForeColor = System.Drawing.Color.Black
        Me.txtSHKKennwort.ScreenTip = ScreenTip32
        Me.txtSHKKennwort.Size = New System.Drawing.Size(124, 20)
        Me.txtSHKKennwort.StickyLabel = StickyLabel32
        EditBoxStyle291.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle273.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle273.FadeColor = System.Drawing.Color.White
        EditBoxStyle291.ProgressStyle = ControlProgressStyle273
        Me.txtSHKKennwort.Style = EditBoxStyle291
        Me.txtSHKKennwort.TabIndex = 39
        Me.txtSHKKennwort.Visible = False
        '
        'grpBoxDownload
        '
        Me.grpBoxDownload.Controls.Add(Me.lblWeb_Dok_ZO_LTZDownload)
        Me.grpBoxDownload.Controls.Add(Me.lblWeb_Bild_ZO_LtzDownload)
        Me.grpBoxDownload.Controls.Add(Me.cmdLokal_Dok_ZO_load)
        Me.grpBoxDownload.Controls.Add(Me.txtWeb_Dok_ZO)
        Me.grpBoxDownload.Controls.Add(Me.lblWeb_Dok_ZO)
        Me.grpBoxDownload.Controls.Add(Me.cmdMagicWeb_Dok_ZO)
        Me.grpBoxDownload.Controls.Add(Me.cmdCSV_Load)
        Me.grpBoxDownload.Controls.Add(Me.txtWeb_Bild_ZO)
        Me.grpBoxDownload.Controls.Add(Me.lblWeb_Bild_ZO)
        Me.grpBoxDownload.Controls.Add(Me.cmdMagicWeb_Bild_ZO)
        Me.grpBoxDownload.Controls.Add(Me.lblWeb_CSV_LTZDownload)
        Me.grpBoxDownload.Controls.Add(Me.cmdLokal_Bild_ZO_load)
        Me.grpBoxDownload.Controls.Add(Me.cmdMagicWeb_CSV)
        Me.grpBoxDownload.Controls.Add(Me.txtWeb_CSV)
        Me.grpBoxDownload.Controls.Add(Me.lblWeb_CSV)
        Me.grpBoxDownload.Controls.Add(Me.cmdBilder_Dok)
        Me.grpBoxDownload.Controls.Add(Me.lblWeb_Bild_LTZDownload)
        Me.grpBoxDownload.Controls.Add(Me.cmdMagicWeb_Bild)
        Me.grpBoxDownload.Controls.Add(Me.txtWeb_Dok)
        Me.grpBoxDownload.Controls.Add(Me.cmdBild_Load)
        Me.grpBoxDownload.Controls.Add(Me.lblWeb_Dok)
        Me.grpBoxDownload.Controls.Add(Me.txtWeb_Bild)
        Me.grpBoxDownload.Controls.Add(Me.cmdMagicWeb_Dok)
        Me.grpBoxDownload.Controls.Add(Me.lblWeb_Bild)
        Me.grpBoxDownload.Controls.Add(Me.lblWeb_Dok_LTZDownload)
        Me.grpBoxDownload.Location = New System.Drawing.Point(940, 78)
        Me.grpBoxDownload.Name = "grpBoxDownload"
        Me.grpBoxDownload.Size = New System.Drawing.Size(85, 56)
        GroupBoxStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        GroupBoxStyle8.HeaderStyle = GroupBoxHeaderStyle246
        Me.grpBoxDownload.Style = GroupBoxStyle8
        Me.grpBoxDownload.TabIndex = 40
        Me.grpBoxDownload.Text = "mitDownload"
        Me.grpBoxDownload.Visible = False
        '
        'cmdMagicWeb_Dok_ZO
        '
        Me.cmdMagicWeb_Dok_ZO.Description = Nothing
        Me.cmdMagicWeb_Dok_ZO.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdMagicWeb_Dok_ZO.Image = My.Resources.Resources.wizard
        Me.cmdMagicWeb_Dok_ZO.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdMagicWeb_Dok_ZO.Location = New System.Drawing.Point(153, 350)
        Me.cmdMagicWeb_Dok_ZO.Name = "cmdMagicWeb_Dok_ZO"
        Me.cmdMagicWeb_Dok_ZO.Size = New System.Drawing.Size(28, 20)
        ButtonStyle166.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMagicWeb_Dok_ZO.Style = ButtonStyle166
        Me.cmdMagicWeb_Dok_ZO.TabIndex = 40
        '
        'cmdMagicWeb_Bild_ZO
        '
        Me.cmdMagicWeb_Bild_ZO.Description = Nothing
        Me.cmdMagicWeb_Bild_ZO.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdMagicWeb_Bild_ZO.Image = My.Resources.Resources.wizard
        Me.cmdMagicWeb_Bild_ZO.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdMagicWeb_Bild_ZO.Location = New System.Drawing.Point(153, 194)
        Me.cmdMagicWeb_Bild_ZO.Name = "cmdMagicWeb_Bild_ZO"
        Me.cmdMagicWeb_Bild_ZO.Size = New System.Drawing.Size(28, 20)
        ButtonStyle167.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMagicWeb_Bild_ZO.Style = ButtonStyle167
        Me.cmdMagicWeb_Bild_ZO.TabIndex = 40
        '
        'cmdMagicWeb_CSV
        '
        Me.cmdMagicWeb_CSV.Description = Nothing
        Me.cmdMagicWeb_CSV.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdMagicWeb_CSV.Image = My.Resources.Resources.wizard
        Me.cmdMagicWeb_CSV.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdMagicWeb_CSV.Location = New System.Drawing.Point(153, 39)
        Me.cmdMagicWeb_CSV.Name = "cmdMagicWeb_CSV"
        Me.cmdMagicWeb_CSV.Size = New System.Drawing.Size(28, 20)
        ButtonStyle168.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMagicWeb_CSV.Style = ButtonStyle168
        Me.cmdMagicWeb_CSV.TabIndex = 28
        '
        'cmdMagicWeb_Bild
        '
        Me.cmdMagicWeb_Bild.Description = Nothing
        Me.cmdMagicWeb_Bild.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdMagicWeb_Bild.Image = My.Resources.Resources.wizard
        Me.cmdMagicWeb_Bild.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdMagicWeb_Bild.Location = New System.Drawing.Point(153, 117)
        Me.cmdMagicWeb_Bild.Name = "cmdMagicWeb_Bild"
        Me.cmdMagicWeb_Bild.Size = New System.Drawing.Size(28, 20)
        ButtonStyle169.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMagicWeb_Bild.Style = ButtonStyle169
        Me.cmdMagicWeb_Bild.TabIndex = 28
        '
        'cmdMagicWeb_Dok
        '
        Me.cmdMagicWeb_Dok.Description = Nothing
        Me.cmdMagicWeb_Dok.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdMagicWeb_Dok.Image = My.Resources.Resources.wizard
        Me.cmdMagicWeb_Dok.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdMagicWeb_Dok.Location = New System.Drawing.Point(153, 272)
        Me.cmdMagicWeb_Dok.Name = "cmdMagicWeb_Dok"
        Me.cmdMagicWeb_Dok.Size = New System.Drawing.Size(28, 20)
        ButtonStyle170.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMagicWeb_Dok.Style = ButtonStyle170
        Me.cmdMagicWeb_Dok.TabIndex = 28
        '
        'PBarFortschritt
        '
        Me.PBarFortschritt.Location = New System.Drawing.Point(567, 319)
        Me.PBarFortschritt.Name = "PBarFortschritt"
        Me.PBarFortschritt.Size = New System.Drawing.Size(461, 24)
        Me.PBarFortschritt.TabIndex = 43
        Me.PBarFortschritt.Visible = False
        '
        'BGWArtikelmasse
        '
        Me.BGWArtikelmasse.WorkerReportsProgress = True
        Me.BGWArtikelmasse.WorkerSupportsCancellation = True
        '
        'lblPBarFortschritt
        '
        Me.lblPBarFortschritt.BackColor = System.Drawing.Color.Transparent
        Me.lblPBarFortschritt.ForeColor = System.Drawing.Color.Black
        Me.lblPBarFortschritt.Location = New System.Drawing.Point(355, 319)
        Me.lblPBarFortschritt.Name = "lblPBarFortschritt"
        Me.lblPBarFortschritt.Size = New System.Drawing.Size(199, 20)
        LabelStyle280.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPBarFortschritt.Style = LabelStyle280
        Me.lblPBarFortschritt.TabIndex = 44
        Me.lblPBarFortschritt.TabStop = False
        Me.lblPBarFortschritt.Text = "Fortschritt"
        Me.lblPBarFortschritt.Visible = False
        '
        'txtStatus
        '
        Me.txtStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtStatus.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtStatus.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtStatus.Description = Nothing
        Me.txtStatus.HintText = ""
        Me.txtStatus.LeftMark.Style = MarkStyle198
        Me.txtStatus.Location = New System.Drawing.Point(355, 361)
        Me.txtStatus.Multiline = True
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.ReadOnly = True
        Me.txtStatus.RightMark.Style = MarkStyle199
        ScreenTip33.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip33.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip33.FadeColor = System.Drawing.Color.White
        ScreenTip33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip33.ForeColor = System.Drawing.Color.Black
        Me.txtStatus.ScreenTip = ScreenTip33
        Me.txtStatus.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtStatus.Size = New System.Drawing.Size(673, 43)
        Me.txtStatus.StickyLabel = StickyLabel33
        EditBoxStyle292.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle274.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle274.FadeColor = System.Drawing.Color.White
        EditBoxStyle292.ProgressStyle = ControlProgressStyle274
        Me.txtStatus.Style = EditBoxStyle292
        Me.txtStatus.TabIndex = 46
        Me.txtStatus.Visible = False
        '
        'BGWGruppen
        '
        Me.BGWGruppen.WorkerReportsProgress = True
        Me.BGWGruppen.WorkerSupportsCancellation = True
        '
        'BGWLangtexte
        '
        Me.BGWLangtexte.WorkerReportsProgress = True
        Me.BGWLangtexte.WorkerSupportsCancellation = True
        '
        'BGWDokumente
        '
        Me.BGWDokumente.WorkerReportsProgress = True
        Me.BGWDokumente.WorkerSupportsCancellation = True
        '
        'cmdAbbruch
        '
        Me.cmdAbbruch.Description = Nothing
        Me.cmdAbbruch.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdAbbruch.Image = My.Resources.Resources.Abbruch
        Me.cmdAbbruch.Location = New System.Drawing.Point(940, 266)
        Me.cmdAbbruch.Name = "cmdAbbruch"
        Me.cmdAbbruch.Size = New System.Drawing.Size(88, 42)
        ButtonStyle171.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAbbruch.Style = ButtonStyle171
        Me.cmdAbbruch.TabIndex = 45
        Me.cmdAbbruch.Text = "Abbruch"
        '
        'cmdKombinieren
        '
        Me.cmdKombinieren.Description = Nothing
        Me.cmdKombinieren.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdKombinieren.Image = My.Resources.Resources.chart_line
        Me.cmdKombinieren.Location = New System.Drawing.Point(355, 272)
        Me.cmdKombinieren.Name = "cmdKombinieren"
        Me.cmdKombinieren.Size = New System.Drawing.Size(219, 41)
        ButtonStyle172.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKombinieren.Style = ButtonStyle172
        Me.cmdKombinieren.TabIndex = 42
        Me.cmdKombinieren.Text = "entpackte Dateien für UL kombinieren"
        Me.cmdKombinieren.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdSpeichern
        '
        Me.cmdSpeichern.Description = Nothing
        Me.cmdSpeichern.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdSpeichern.Image = My.Resources.Resources.save_all
        Me.cmdSpeichern.Location = New System.Drawing.Point(433, 27)
        Me.cmdSpeichern.Name = "cmdSpeichern"
        Me.cmdSpeichern.Size = New System.Drawing.Size(80, 33)
        ButtonStyle173.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSpeichern.Style = ButtonStyle173
        Me.cmdSpeichern.TabIndex = 16
        Me.cmdSpeichern.Text = "speichern"
        Me.cmdSpeichern.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdLoeschen
        '
        Me.cmdLoeschen.Description = Nothing
        Me.cmdLoeschen.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdLoeschen.Image = My.Resources.Resources.trashcan_full
        Me.cmdLoeschen.Location = New System.Drawing.Point(574, 24)
        Me.cmdLoeschen.Name = "cmdLoeschen"
        Me.cmdLoeschen.Size = New System.Drawing.Size(72, 33)
        ButtonStyle174.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLoeschen.Style = ButtonStyle174
        Me.cmdLoeschen.TabIndex = 17
        Me.cmdLoeschen.Text = "löschen"
        Me.cmdLoeschen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdNeu
        '
        Me.cmdNeu.Description = Nothing
        Me.cmdNeu.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdNeu.Image = My.Resources.Resources.bookmark
        Me.cmdNeu.Location = New System.Drawing.Point(355, 27)
        Me.cmdNeu.Name = "cmdNeu"
        Me.cmdNeu.Size = New System.Drawing.Size(72, 33)
        ButtonStyle175.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNeu.Style = ButtonStyle175
        Me.cmdNeu.TabIndex = 15
        Me.cmdNeu.Text = "neu    ."
        Me.cmdNeu.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHinweis
        '
        Me.lblHinweis.BackColor = System.Drawing.Color.Transparent
        Me.lblHinweis.ForeColor = System.Drawing.Color.Black
        Me.lblHinweis.Location = New System.Drawing.Point(355, 195)
        Me.lblHinweis.Name = "lblHinweis"
        Me.lblHinweis.Size = New System.Drawing.Size(676, 52)
        LabelStyle281.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        LabelStyle281.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHinweis.Style = LabelStyle281
        Me.lblHinweis.TabIndex = 47
        Me.lblHinweis.TabStop = False
        Me.lblHinweis.Text = "Alle Dateien, die geladen wurden müssen im entsprechenden Ordner entpackt sein. Al" & _
    "le Dateien müssen in dem gleichen Hauptordner abgelegt sein. Mehr Informationen " & _
    "dazu in der Anleitung."
        '
        'frmHauptform
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(1044, 431)
        Me.Controls.Add(Me.lblHinweis)
        Me.Controls.Add(Me.lblBildzuordnung)
        Me.Controls.Add(Me.cmdLokal_Bild_ZO)
        Me.Controls.Add(Me.txtStatus)
        Me.Controls.Add(Me.txtLokal_Bild_ZO)
        Me.Controls.Add(Me.cmdAbbruch)
        Me.Controls.Add(Me.lblLokal_BILD_ZO)
        Me.Controls.Add(Me.lblPBarFortschritt)
        Me.Controls.Add(Me.PBarFortschritt)
        Me.Controls.Add(Me.cmdKombinieren)
        Me.Controls.Add(Me.grpBoxDownload)
        Me.Controls.Add(Me.txtSHKKennwort)
        Me.Controls.Add(Me.txtSHKBenutzername)
        Me.Controls.Add(Me.SHKKennwort)
        Me.Controls.Add(Me.lblSHKBenutzername)
        Me.Controls.Add(Me.grpBoxDok)
        Me.Controls.Add(Me.grpboxBild)
        Me.Controls.Add(Me.lblID)
        Me.Controls.Add(Me.chkMitPreise)
        Me.Controls.Add(Me.grpBoxCSV)
        Me.Controls.Add(Me.lblHstId)
        Me.Controls.Add(Me.txtHstId)
        Me.Controls.Add(Me.cmdSpeichern)
        Me.Controls.Add(Me.lblHstKuerzel)
        Me.Controls.Add(Me.txtHSTKuerzel)
        Me.Controls.Add(Me.lblHSTName)
        Me.Controls.Add(Me.txtHstName)
        Me.Controls.Add(Me.cmdLoeschen)
        Me.Controls.Add(Me.cmdNeu)
        Me.Controls.Add(Me.DGV_Hersteller)
        Me.Controls.Add(Me.Menuleiste)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.cmdDiag)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.Menuleiste
        Me.MinimumSize = New System.Drawing.Size(1060, 470)
        Me.Name = "frmHauptform"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CS SHK Kombinierer"
        Me.Menuleiste.ResumeLayout(False)
        Me.Menuleiste.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        CType(Me.DGV_Hersteller, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblHstKuerzel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHSTKuerzel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblHSTName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHstName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblHstId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHstId, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBoxCSV.ResumeLayout(False)
        CType(Me.cmdLokal_CSV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLokal_CSV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblLokal_CSV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdLokal_CSV_Unzip, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdCSV_Load, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWeb_CSV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblWeb_CSV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblWeb_CSV_LTZDownload, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblID, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpboxBild.ResumeLayout(False)
        CType(Me.cmdLokal_BILD_Unzip, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdLOKAL_BILD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLOKAL_BILD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblLOKAL_BILD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBildzuordnung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdLokal_Bild_ZO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLokal_Bild_ZO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblLokal_BILD_ZO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblWeb_Bild_ZO_LtzDownload, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWeb_Bild_ZO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblWeb_Bild_ZO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdLokal_Bild_ZO_load, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdBild_Load, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWeb_Bild, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblWeb_Bild, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblWeb_Bild_LTZDownload, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBoxDok.ResumeLayout(False)
        CType(Me.lblDokumentzuordnung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdLokal_Dok_ZO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLokal_Dok_ZO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblLokal_Dok_ZO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdLOKAL_Dok, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLOKAL_Dok, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblLOKAL_Dok, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblWeb_Dok_ZO_LTZDownload, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWeb_Dok_ZO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblWeb_Dok_ZO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdLokal_Dok_ZO_load, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdBilder_Dok, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWeb_Dok, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblWeb_Dok, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblWeb_Dok_LTZDownload, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSHKBenutzername, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SHKKennwort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSHKBenutzername, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSHKKennwort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBoxDownload.ResumeLayout(False)
        CType(Me.cmdMagicWeb_Dok_ZO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdMagicWeb_Bild_ZO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdMagicWeb_CSV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdMagicWeb_Bild, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdMagicWeb_Dok, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPBarFortschritt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdAbbruch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdKombinieren, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdSpeichern, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdLoeschen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdNeu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblHinweis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
