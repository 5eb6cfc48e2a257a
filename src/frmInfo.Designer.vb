Imports PureComponents.EntrySet.Extenders.VisualExtender
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfo
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Caption6 As PureComponents.EntrySet.Extenders.VisualExtender.Caption = New PureComponents.EntrySet.Extenders.VisualExtender.Caption
        Dim Flag6 As PureComponents.EntrySet.Extenders.VisualExtender.Flag = New PureComponents.EntrySet.Extenders.VisualExtender.Flag
        Dim Hyperlink6 As PureComponents.EntrySet.Extenders.VisualExtender.Hyperlink = New PureComponents.EntrySet.Extenders.VisualExtender.Hyperlink
        Dim RequiredSign6 As PureComponents.EntrySet.Extenders.VisualExtender.RequiredSign = New PureComponents.EntrySet.Extenders.VisualExtender.RequiredSign
        Dim Shadow7 As PureComponents.EntrySet.Extenders.VisualExtender.Shadow = New PureComponents.EntrySet.Extenders.VisualExtender.Shadow
        Dim Caption4 As PureComponents.EntrySet.Extenders.VisualExtender.Caption = New PureComponents.EntrySet.Extenders.VisualExtender.Caption
        Dim Flag3 As PureComponents.EntrySet.Extenders.VisualExtender.Flag = New PureComponents.EntrySet.Extenders.VisualExtender.Flag
        Dim Hyperlink3 As PureComponents.EntrySet.Extenders.VisualExtender.Hyperlink = New PureComponents.EntrySet.Extenders.VisualExtender.Hyperlink
        Dim RequiredSign3 As PureComponents.EntrySet.Extenders.VisualExtender.RequiredSign = New PureComponents.EntrySet.Extenders.VisualExtender.RequiredSign
        Dim Shadow3 As PureComponents.EntrySet.Extenders.VisualExtender.Shadow = New PureComponents.EntrySet.Extenders.VisualExtender.Shadow
        Dim Backgrounds1 As PureComponents.EntrySet.Extenders.VisualExtender.Backgrounds = New PureComponents.EntrySet.Extenders.VisualExtender.Backgrounds
        Dim BackgroundStyle1 As PureComponents.EntrySet.Extenders.VisualExtender.BackgroundStyle = New PureComponents.EntrySet.Extenders.VisualExtender.BackgroundStyle
        Dim ImageStyle1 As PureComponents.EntrySet.Extenders.VisualExtender.ImageStyle = New PureComponents.EntrySet.Extenders.VisualExtender.ImageStyle
        Dim WatermarkStyle1 As PureComponents.EntrySet.Extenders.VisualExtender.WatermarkStyle = New PureComponents.EntrySet.Extenders.VisualExtender.WatermarkStyle
        Dim Captions1 As PureComponents.EntrySet.Extenders.VisualExtender.Captions = New PureComponents.EntrySet.Extenders.VisualExtender.Captions
        Dim CaptionStyle1 As PureComponents.EntrySet.Extenders.VisualExtender.CaptionStyle = New PureComponents.EntrySet.Extenders.VisualExtender.CaptionStyle
        Dim CaptionControlStyle1 As PureComponents.EntrySet.Extenders.VisualExtender.CaptionControlStyle = New PureComponents.EntrySet.Extenders.VisualExtender.CaptionControlStyle
        Dim CaptionControlStyle2 As PureComponents.EntrySet.Extenders.VisualExtender.CaptionControlStyle = New PureComponents.EntrySet.Extenders.VisualExtender.CaptionControlStyle
        Dim CaptionControlStyle3 As PureComponents.EntrySet.Extenders.VisualExtender.CaptionControlStyle = New PureComponents.EntrySet.Extenders.VisualExtender.CaptionControlStyle
        Dim CaptionControlStyle4 As PureComponents.EntrySet.Extenders.VisualExtender.CaptionControlStyle = New PureComponents.EntrySet.Extenders.VisualExtender.CaptionControlStyle
        Dim Hyperlinks1 As PureComponents.EntrySet.Extenders.VisualExtender.Hyperlinks = New PureComponents.EntrySet.Extenders.VisualExtender.Hyperlinks
        Dim HyperlinkStyle2 As PureComponents.EntrySet.Extenders.VisualExtender.HyperlinkStyle = New PureComponents.EntrySet.Extenders.VisualExtender.HyperlinkStyle
        Dim RequiredSigns1 As PureComponents.EntrySet.Extenders.VisualExtender.RequiredSigns = New PureComponents.EntrySet.Extenders.VisualExtender.RequiredSigns
        Dim RequiredSignStyle2 As PureComponents.EntrySet.Extenders.VisualExtender.RequiredSignStyle = New PureComponents.EntrySet.Extenders.VisualExtender.RequiredSignStyle
        Dim Shadow6 As PureComponents.EntrySet.Extenders.VisualExtender.Shadow = New PureComponents.EntrySet.Extenders.VisualExtender.Shadow
        Dim Theme1 As PureComponents.EntrySet.Extenders.VisualExtender.Theme = New PureComponents.EntrySet.Extenders.VisualExtender.Theme
        Dim Titles1 As PureComponents.EntrySet.Extenders.VisualExtender.Titles = New PureComponents.EntrySet.Extenders.VisualExtender.Titles
        Dim TitleStyle2 As PureComponents.EntrySet.Extenders.VisualExtender.TitleStyle = New PureComponents.EntrySet.Extenders.VisualExtender.TitleStyle
        Dim TitleStrip2 As PureComponents.EntrySet.Extenders.VisualExtender.TitleStrip = New PureComponents.EntrySet.Extenders.VisualExtender.TitleStrip
        Dim Caption3 As PureComponents.EntrySet.Extenders.VisualExtender.Caption = New PureComponents.EntrySet.Extenders.VisualExtender.Caption
        Dim Flag2 As PureComponents.EntrySet.Extenders.VisualExtender.Flag = New PureComponents.EntrySet.Extenders.VisualExtender.Flag
        Dim Hyperlink2 As PureComponents.EntrySet.Extenders.VisualExtender.Hyperlink = New PureComponents.EntrySet.Extenders.VisualExtender.Hyperlink
        Dim MarkStyle1 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim RequiredSign2 As PureComponents.EntrySet.Extenders.VisualExtender.RequiredSign = New PureComponents.EntrySet.Extenders.VisualExtender.RequiredSign
        Dim MarkStyle2 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim ScreenTip1 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip
        Dim Shadow2 As PureComponents.EntrySet.Extenders.VisualExtender.Shadow = New PureComponents.EntrySet.Extenders.VisualExtender.Shadow
        Dim StickyLabel1 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel
        Dim EditBoxStyle1 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle
        Dim ControlProgressStyle1 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle
        Dim Caption5 As PureComponents.EntrySet.Extenders.VisualExtender.Caption = New PureComponents.EntrySet.Extenders.VisualExtender.Caption
        Dim Flag4 As PureComponents.EntrySet.Extenders.VisualExtender.Flag = New PureComponents.EntrySet.Extenders.VisualExtender.Flag
        Dim Hyperlink4 As PureComponents.EntrySet.Extenders.VisualExtender.Hyperlink = New PureComponents.EntrySet.Extenders.VisualExtender.Hyperlink
        Dim RequiredSign4 As PureComponents.EntrySet.Extenders.VisualExtender.RequiredSign = New PureComponents.EntrySet.Extenders.VisualExtender.RequiredSign
        Dim Shadow4 As PureComponents.EntrySet.Extenders.VisualExtender.Shadow = New PureComponents.EntrySet.Extenders.VisualExtender.Shadow
        Dim Caption1 As PureComponents.EntrySet.Extenders.VisualExtender.Caption = New PureComponents.EntrySet.Extenders.VisualExtender.Caption
        Dim Flag1 As PureComponents.EntrySet.Extenders.VisualExtender.Flag = New PureComponents.EntrySet.Extenders.VisualExtender.Flag
        Dim Hyperlink1 As PureComponents.EntrySet.Extenders.VisualExtender.Hyperlink = New PureComponents.EntrySet.Extenders.VisualExtender.Hyperlink
        Dim RequiredSign1 As PureComponents.EntrySet.Extenders.VisualExtender.RequiredSign = New PureComponents.EntrySet.Extenders.VisualExtender.RequiredSign
        Dim Shadow1 As PureComponents.EntrySet.Extenders.VisualExtender.Shadow = New PureComponents.EntrySet.Extenders.VisualExtender.Shadow
        Dim ButtonStyle1 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle
        Dim Background1 As PureComponents.EntrySet.Extenders.VisualExtender.Background = New PureComponents.EntrySet.Extenders.VisualExtender.Background
        Dim BackgroundStyle2 As PureComponents.EntrySet.Extenders.VisualExtender.BackgroundStyle = New PureComponents.EntrySet.Extenders.VisualExtender.BackgroundStyle
        Dim ImageStyle2 As PureComponents.EntrySet.Extenders.VisualExtender.ImageStyle = New PureComponents.EntrySet.Extenders.VisualExtender.ImageStyle
        Dim WatermarkStyle2 As PureComponents.EntrySet.Extenders.VisualExtender.WatermarkStyle = New PureComponents.EntrySet.Extenders.VisualExtender.WatermarkStyle
        Dim Caption2 As PureComponents.EntrySet.Extenders.VisualExtender.Caption = New PureComponents.EntrySet.Extenders.VisualExtender.Caption
        Dim CaptionStyle2 As PureComponents.EntrySet.Extenders.VisualExtender.CaptionStyle = New PureComponents.EntrySet.Extenders.VisualExtender.CaptionStyle
        Dim CaptionControlStyle5 As PureComponents.EntrySet.Extenders.VisualExtender.CaptionControlStyle = New PureComponents.EntrySet.Extenders.VisualExtender.CaptionControlStyle
        Dim CaptionControlStyle6 As PureComponents.EntrySet.Extenders.VisualExtender.CaptionControlStyle = New PureComponents.EntrySet.Extenders.VisualExtender.CaptionControlStyle
        Dim CaptionControlStyle7 As PureComponents.EntrySet.Extenders.VisualExtender.CaptionControlStyle = New PureComponents.EntrySet.Extenders.VisualExtender.CaptionControlStyle
        Dim CaptionControlStyle8 As PureComponents.EntrySet.Extenders.VisualExtender.CaptionControlStyle = New PureComponents.EntrySet.Extenders.VisualExtender.CaptionControlStyle
        Dim Flag5 As PureComponents.EntrySet.Extenders.VisualExtender.Flag = New PureComponents.EntrySet.Extenders.VisualExtender.Flag
        Dim Hyperlink5 As PureComponents.EntrySet.Extenders.VisualExtender.Hyperlink = New PureComponents.EntrySet.Extenders.VisualExtender.Hyperlink
        Dim HyperlinkStyle1 As PureComponents.EntrySet.Extenders.VisualExtender.HyperlinkStyle = New PureComponents.EntrySet.Extenders.VisualExtender.HyperlinkStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfo))
        Dim RequiredSign5 As PureComponents.EntrySet.Extenders.VisualExtender.RequiredSign = New PureComponents.EntrySet.Extenders.VisualExtender.RequiredSign
        Dim RequiredSignStyle1 As PureComponents.EntrySet.Extenders.VisualExtender.RequiredSignStyle = New PureComponents.EntrySet.Extenders.VisualExtender.RequiredSignStyle
        Dim Shadow5 As PureComponents.EntrySet.Extenders.VisualExtender.Shadow = New PureComponents.EntrySet.Extenders.VisualExtender.Shadow
        Dim Title1 As PureComponents.EntrySet.Extenders.VisualExtender.Title = New PureComponents.EntrySet.Extenders.VisualExtender.Title
        Dim TitleStyle1 As PureComponents.EntrySet.Extenders.VisualExtender.TitleStyle = New PureComponents.EntrySet.Extenders.VisualExtender.TitleStyle
        Dim Indent1 As PureComponents.EntrySet.Indent = New PureComponents.EntrySet.Indent
        Dim TitleStrip1 As PureComponents.EntrySet.Extenders.VisualExtender.TitleStrip = New PureComponents.EntrySet.Extenders.VisualExtender.TitleStrip
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblProductname = New System.Windows.Forms.Label
        Me.VisualExtender = New PureComponents.EntrySet.Extenders.VisualExtender.VisualExtender(Me.components)
        Me.txtBoxDescription = New PureComponents.EntrySet.Controls.EditBox
        Me.PBoxLogo = New System.Windows.Forms.PictureBox
        Me.cmdSchliessen = New PureComponents.EntrySet.Controls.Button
        CType(Me.VisualExtender, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBoxDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBoxLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdSchliessen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblVersion
        '
        Me.lblVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Caption6.Description = ""
        Caption6.Text = "Caption"
        Caption6.Underline = False
        Caption6.VisibleCaption = False
        Caption6.VisibleShape = False
        Me.VisualExtender.SetCaption(Me.lblVersion, Caption6)
        Flag6.Visible = False
        Me.VisualExtender.SetFlag(Me.lblVersion, Flag6)
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Hyperlink6.Visible = False
        Me.VisualExtender.SetHyperlink(Me.lblVersion, Hyperlink6)
        Me.lblVersion.Location = New System.Drawing.Point(345, 20)
        Me.lblVersion.Name = "lblVersion"
        RequiredSign6.Visible = False
        Me.VisualExtender.SetRequiredSign(Me.lblVersion, RequiredSign6)
        Shadow7.Visible = False
        Me.VisualExtender.SetShadow(Me.lblVersion, Shadow7)
        Me.lblVersion.Size = New System.Drawing.Size(255, 33)
        Me.VisualExtender.SetStyleSource(Me.lblVersion, PureComponents.EntrySet.Extenders.VisualExtender.StyleSource.Custom)
        Me.lblVersion.TabIndex = 1
        Me.lblVersion.Text = "Version"
        '
        'lblProductname
        '
        Me.lblProductname.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProductname.BackColor = System.Drawing.Color.Transparent
        Me.lblProductname.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Caption4.Description = ""
        Caption4.Text = "Caption"
        Caption4.Underline = False
        Caption4.VisibleCaption = False
        Caption4.VisibleShape = False
        Me.VisualExtender.SetCaption(Me.lblProductname, Caption4)
        Flag3.Visible = False
        Me.VisualExtender.SetFlag(Me.lblProductname, Flag3)
        Me.lblProductname.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Hyperlink3.Visible = False
        Me.VisualExtender.SetHyperlink(Me.lblProductname, Hyperlink3)
        Me.lblProductname.Location = New System.Drawing.Point(345, 62)
        Me.lblProductname.Name = "lblProductname"
        RequiredSign3.Visible = False
        Me.VisualExtender.SetRequiredSign(Me.lblProductname, RequiredSign3)
        Shadow3.Visible = False
        Me.VisualExtender.SetShadow(Me.lblProductname, Shadow3)
        Me.lblProductname.Size = New System.Drawing.Size(387, 224)
        Me.VisualExtender.SetStyleSource(Me.lblProductname, PureComponents.EntrySet.Extenders.VisualExtender.StyleSource.Custom)
        Me.lblProductname.TabIndex = 2
        Me.lblProductname.Text = "Productname"
        Me.lblProductname.UseMnemonic = False
        '
        'VisualExtender
        '
        BackgroundStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(251, Byte), Integer))
        BackgroundStyle1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(160, Byte), Integer))
        BackgroundStyle1.FadeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(240, Byte), Integer))
        BackgroundStyle1.ImageStyle = ImageStyle1
        WatermarkStyle1.Font = New System.Drawing.Font("Wingdings", 8.25!)
        BackgroundStyle1.WatermarkStyle = WatermarkStyle1
        Backgrounds1.Style = BackgroundStyle1
        Backgrounds1.Visible = True
        Me.VisualExtender.Backgrounds = Backgrounds1
        CaptionStyle1.DefaultStyle = CaptionControlStyle1
        CaptionStyle1.DisabledStyle = CaptionControlStyle2
        CaptionStyle1.FocusStyle = CaptionControlStyle3
        CaptionStyle1.HoverStyle = CaptionControlStyle4
        Captions1.Style = CaptionStyle1
        Captions1.VisibleCaption = True
        Captions1.VisibleShape = True
        Me.VisualExtender.Captions = Captions1
        Me.VisualExtender.HostingForm = Me
        Hyperlinks1.Style = HyperlinkStyle2
        Hyperlinks1.Visible = True
        Me.VisualExtender.Hyperlinks = Hyperlinks1
        RequiredSigns1.Style = RequiredSignStyle2
        RequiredSigns1.Visible = True
        Me.VisualExtender.RequiredSigns = RequiredSigns1
        Shadow6.Visible = True
        Me.VisualExtender.Shadows = Shadow6
        Theme1.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(237, Byte), Integer))
        Theme1.Brightness = 0
        Theme1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Theme1.SelectionColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(111, Byte), Integer))
        Me.VisualExtender.Theme = Theme1
        TitleStyle2.Alignment = System.Drawing.ContentAlignment.TopLeft
        TitleStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(145, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(242, Byte), Integer))
        TitleStyle2.FadeColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(226, Byte), Integer))
        TitleStyle2.FillStyle = PureComponents.EntrySet.FillStyle.BackwardDiagonal
        TitleStyle2.SubtitleColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        TitleStyle2.TitleColor = System.Drawing.Color.White
        TitleStrip2.Alignment = PureComponents.EntrySet.Extenders.VisualExtender.TitleStripAlignment.Left
        TitleStrip2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        TitleStrip2.FadeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        TitleStrip2.FillStyle = PureComponents.EntrySet.FillStyle.BackwardDiagonal
        TitleStrip2.Size = 5
        TitleStyle2.TitleStrip = TitleStrip2
        Titles1.Style = TitleStyle2
        Titles1.Visible = True
        Me.VisualExtender.Titles = Titles1
        '
        'txtBoxDescription
        '
        Me.txtBoxDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBoxDescription.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtBoxDescription.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Caption3.Description = ""
        Caption3.Text = "Caption"
        Caption3.Underline = False
        Caption3.VisibleCaption = False
        Caption3.VisibleShape = False
        Me.VisualExtender.SetCaption(Me.txtBoxDescription, Caption3)
        Me.txtBoxDescription.Description = Nothing
        Flag2.Visible = False
        Me.VisualExtender.SetFlag(Me.txtBoxDescription, Flag2)
        Me.txtBoxDescription.HintText = ""
        Hyperlink2.Visible = False
        Me.VisualExtender.SetHyperlink(Me.txtBoxDescription, Hyperlink2)
        Me.txtBoxDescription.LeftMark.Style = MarkStyle1
        Me.txtBoxDescription.Location = New System.Drawing.Point(348, 289)
        Me.txtBoxDescription.Multiline = True
        Me.txtBoxDescription.Name = "txtBoxDescription"
        Me.txtBoxDescription.ReadOnly = True
        RequiredSign2.Visible = False
        Me.VisualExtender.SetRequiredSign(Me.txtBoxDescription, RequiredSign2)
        Me.txtBoxDescription.RightMark.Style = MarkStyle2
        ScreenTip1.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip1.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip1.FadeColor = System.Drawing.Color.White
        ScreenTip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip1.ForeColor = System.Drawing.Color.Black
        Me.txtBoxDescription.ScreenTip = ScreenTip1
        Me.txtBoxDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Shadow2.Visible = False
        Me.VisualExtender.SetShadow(Me.txtBoxDescription, Shadow2)
        Me.txtBoxDescription.Size = New System.Drawing.Size(384, 150)
        Me.txtBoxDescription.StickyLabel = StickyLabel1
        EditBoxStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle1.FadeColor = System.Drawing.Color.White
        EditBoxStyle1.ProgressStyle = ControlProgressStyle1
        Me.txtBoxDescription.Style = EditBoxStyle1
        Me.VisualExtender.SetStyleSource(Me.txtBoxDescription, PureComponents.EntrySet.Extenders.VisualExtender.StyleSource.Custom)
        Me.txtBoxDescription.TabIndex = 16
        '
        'PBoxLogo
        '
        Me.PBoxLogo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBoxLogo.BackColor = System.Drawing.Color.Transparent
        Caption5.Description = ""
        Caption5.Text = "Caption"
        Caption5.Underline = False
        Caption5.VisibleCaption = False
        Caption5.VisibleShape = False
        Me.VisualExtender.SetCaption(Me.PBoxLogo, Caption5)
        Flag4.Visible = False
        Me.VisualExtender.SetFlag(Me.PBoxLogo, Flag4)
        Hyperlink4.Visible = False
        Me.VisualExtender.SetHyperlink(Me.PBoxLogo, Hyperlink4)
        Me.PBoxLogo.Image = My.Resources.Resources.PrilaVel
        Me.PBoxLogo.Location = New System.Drawing.Point(11, 62)
        Me.PBoxLogo.Name = "PBoxLogo"
        RequiredSign4.Visible = False
        Me.VisualExtender.SetRequiredSign(Me.PBoxLogo, RequiredSign4)
        Shadow4.Visible = False
        Me.VisualExtender.SetShadow(Me.PBoxLogo, Shadow4)
        Me.PBoxLogo.Size = New System.Drawing.Size(328, 377)
        Me.PBoxLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.VisualExtender.SetStyleSource(Me.PBoxLogo, PureComponents.EntrySet.Extenders.VisualExtender.StyleSource.Custom)
        Me.PBoxLogo.TabIndex = 0
        Me.PBoxLogo.TabStop = False
        '
        'cmdSchliessen
        '
        Caption1.Description = ""
        Caption1.Text = "Caption"
        Caption1.Underline = False
        Caption1.VisibleCaption = False
        Caption1.VisibleShape = False
        Me.VisualExtender.SetCaption(Me.cmdSchliessen, Caption1)
        Me.cmdSchliessen.Description = Nothing
        Me.cmdSchliessen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Flag1.Visible = False
        Me.VisualExtender.SetFlag(Me.cmdSchliessen, Flag1)
        Hyperlink1.Visible = False
        Me.VisualExtender.SetHyperlink(Me.cmdSchliessen, Hyperlink1)
        Me.cmdSchliessen.Image = My.Resources.Resources.door_out
        Me.cmdSchliessen.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdSchliessen.Location = New System.Drawing.Point(12, 12)
        Me.cmdSchliessen.Name = "cmdSchliessen"
        RequiredSign1.Visible = False
        Me.VisualExtender.SetRequiredSign(Me.cmdSchliessen, RequiredSign1)
        Shadow1.Visible = False
        Me.VisualExtender.SetShadow(Me.cmdSchliessen, Shadow1)
        Me.cmdSchliessen.Size = New System.Drawing.Size(41, 41)
        ButtonStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSchliessen.Style = ButtonStyle1
        Me.VisualExtender.SetStyleSource(Me.cmdSchliessen, PureComponents.EntrySet.Extenders.VisualExtender.StyleSource.Custom)
        Me.cmdSchliessen.TabIndex = 19
        '
        'frmInfo
        '
        Me.AcceptButton = Me.cmdSchliessen
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        BackgroundStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(251, Byte), Integer))
        BackgroundStyle2.BorderColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(160, Byte), Integer))
        BackgroundStyle2.FadeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(240, Byte), Integer))
        BackgroundStyle2.ImageStyle = ImageStyle2
        WatermarkStyle2.Font = New System.Drawing.Font("Wingdings", 8.25!)
        BackgroundStyle2.WatermarkStyle = WatermarkStyle2
        Background1.Style = BackgroundStyle2
        Background1.Visible = True
        Me.VisualExtender.SetBackground(Me, Background1)
        Me.CancelButton = Me.cmdSchliessen
        Caption2.Description = ""
        CaptionStyle2.DefaultStyle = CaptionControlStyle5
        CaptionStyle2.DisabledStyle = CaptionControlStyle6
        CaptionStyle2.FocusStyle = CaptionControlStyle7
        CaptionStyle2.HoverStyle = CaptionControlStyle8
        Caption2.Style = CaptionStyle2
        Caption2.Text = "Caption"
        Caption2.Underline = False
        Caption2.VisibleCaption = False
        Caption2.VisibleShape = False
        Me.VisualExtender.SetCaption(Me, Caption2)
        Me.ClientSize = New System.Drawing.Size(744, 451)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdSchliessen)
        Me.Controls.Add(Me.txtBoxDescription)
        Me.Controls.Add(Me.lblProductname)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.PBoxLogo)
        Flag5.Visible = False
        Me.VisualExtender.SetFlag(Me, Flag5)
        Hyperlink5.Style = HyperlinkStyle1
        Hyperlink5.Visible = False
        Me.VisualExtender.SetHyperlink(Me, Hyperlink5)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInfo"
        RequiredSign5.Style = RequiredSignStyle1
        RequiredSign5.Visible = False
        Me.VisualExtender.SetRequiredSign(Me, RequiredSign5)
        Shadow5.Visible = False
        Me.VisualExtender.SetShadow(Me, Shadow5)
        Me.VisualExtender.SetStyleSource(Me, PureComponents.EntrySet.Extenders.VisualExtender.StyleSource.Text)
        Me.Text = "Info"
        Title1.Image = CType(resources.GetObject("Title1.Image"), System.Drawing.Image)
        TitleStyle1.Alignment = System.Drawing.ContentAlignment.TopLeft
        TitleStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(145, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(242, Byte), Integer))
        TitleStyle1.FadeColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(226, Byte), Integer))
        TitleStyle1.FillStyle = PureComponents.EntrySet.FillStyle.BackwardDiagonal
        Indent1.X = 0
        Indent1.Y = 28
        TitleStyle1.Indent = Indent1
        TitleStyle1.SubtitleColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        TitleStyle1.TitleColor = System.Drawing.Color.White
        TitleStrip1.Alignment = PureComponents.EntrySet.Extenders.VisualExtender.TitleStripAlignment.Right
        TitleStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        TitleStrip1.FadeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        TitleStrip1.FillStyle = PureComponents.EntrySet.FillStyle.BackwardDiagonal
        TitleStrip1.Size = 5
        TitleStyle1.TitleStrip = TitleStrip1
        Title1.Style = TitleStyle1
        Title1.SubtitleText = "   "
        Title1.TitleText = "Info"
        Title1.VisibleTitleStrip = False
        Me.VisualExtender.SetTitle(Me, Title1)
        CType(Me.VisualExtender, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBoxDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBoxLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdSchliessen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PBoxLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblProductname As System.Windows.Forms.Label
    Friend WithEvents VisualExtender As PureComponents.EntrySet.Extenders.VisualExtender.VisualExtender
    Friend WithEvents txtBoxDescription As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents cmdSchliessen As PureComponents.EntrySet.Controls.Button

End Class
