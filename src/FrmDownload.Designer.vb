<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDownload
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
        Me.lblBenutzernameText = New System.Windows.Forms.Label()
        Me.lblBenutzername = New System.Windows.Forms.Label()
        Me.lblKennwort = New System.Windows.Forms.Label()
        Me.lblQuelldateiText = New System.Windows.Forms.Label()
        Me.lblQuelldatei = New System.Windows.Forms.Label()
        Me.lblZieldateiText = New System.Windows.Forms.Label()
        Me.lblZieldatei = New System.Windows.Forms.Label()
        Me.chkDownload_ist_Bilddatei = New System.Windows.Forms.CheckBox()
        Me.chkAutostartDownload = New System.Windows.Forms.CheckBox()
        Me.ProgressBarDownload = New System.Windows.Forms.ProgressBar()
        Me.lblFortschritt = New System.Windows.Forms.Label()
        Me.cmdDownload = New System.Windows.Forms.Button()
        Me.cmdAbbrechen = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblBenutzernameText
        '
        Me.lblBenutzernameText.AutoSize = True
        Me.lblBenutzernameText.Location = New System.Drawing.Point(12, 15)
        Me.lblBenutzernameText.Name = "lblBenutzernameText"
        Me.lblBenutzernameText.Size = New System.Drawing.Size(78, 13)
        Me.lblBenutzernameText.TabIndex = 0
        Me.lblBenutzernameText.Text = "Benutzername:"
        '
        'lblBenutzername
        '
        Me.lblBenutzername.Location = New System.Drawing.Point(100, 15)
        Me.lblBenutzername.Name = "lblBenutzername"
        Me.lblBenutzername.Size = New System.Drawing.Size(370, 13)
        Me.lblBenutzername.TabIndex = 1
        '
        'lblKennwort
        '
        Me.lblKennwort.Location = New System.Drawing.Point(100, 15)
        Me.lblKennwort.Name = "lblKennwort"
        Me.lblKennwort.Size = New System.Drawing.Size(100, 13)
        Me.lblKennwort.TabIndex = 2
        Me.lblKennwort.Visible = False
        '
        'lblQuelldateiText
        '
        Me.lblQuelldateiText.AutoSize = True
        Me.lblQuelldateiText.Location = New System.Drawing.Point(12, 40)
        Me.lblQuelldateiText.Name = "lblQuelldateiText"
        Me.lblQuelldateiText.Size = New System.Drawing.Size(60, 13)
        Me.lblQuelldateiText.TabIndex = 3
        Me.lblQuelldateiText.Text = "Quelldatei:"
        '
        'lblQuelldatei
        '
        Me.lblQuelldatei.AutoEllipsis = True
        Me.lblQuelldatei.Location = New System.Drawing.Point(100, 40)
        Me.lblQuelldatei.Name = "lblQuelldatei"
        Me.lblQuelldatei.Size = New System.Drawing.Size(370, 13)
        Me.lblQuelldatei.TabIndex = 4
        '
        'lblZieldateiText
        '
        Me.lblZieldateiText.AutoSize = True
        Me.lblZieldateiText.Location = New System.Drawing.Point(12, 65)
        Me.lblZieldateiText.Name = "lblZieldateiText"
        Me.lblZieldateiText.Size = New System.Drawing.Size(52, 13)
        Me.lblZieldateiText.TabIndex = 5
        Me.lblZieldateiText.Text = "Zieldatei:"
        '
        'lblZieldatei
        '
        Me.lblZieldatei.AutoEllipsis = True
        Me.lblZieldatei.Location = New System.Drawing.Point(100, 65)
        Me.lblZieldatei.Name = "lblZieldatei"
        Me.lblZieldatei.Size = New System.Drawing.Size(370, 13)
        Me.lblZieldatei.TabIndex = 6
        '
        'chkDownload_ist_Bilddatei
        '
        Me.chkDownload_ist_Bilddatei.AutoSize = True
        Me.chkDownload_ist_Bilddatei.Enabled = False
        Me.chkDownload_ist_Bilddatei.Location = New System.Drawing.Point(15, 90)
        Me.chkDownload_ist_Bilddatei.Name = "chkDownload_ist_Bilddatei"
        Me.chkDownload_ist_Bilddatei.Size = New System.Drawing.Size(70, 17)
        Me.chkDownload_ist_Bilddatei.TabIndex = 7
        Me.chkDownload_ist_Bilddatei.Text = "Bilddatei"
        Me.chkDownload_ist_Bilddatei.UseVisualStyleBackColor = True
        '
        'chkAutostartDownload
        '
        Me.chkAutostartDownload.AutoSize = True
        Me.chkAutostartDownload.Enabled = False
        Me.chkAutostartDownload.Location = New System.Drawing.Point(150, 90)
        Me.chkAutostartDownload.Name = "chkAutostartDownload"
        Me.chkAutostartDownload.Size = New System.Drawing.Size(140, 17)
        Me.chkAutostartDownload.TabIndex = 8
        Me.chkAutostartDownload.Text = "Download sofort starten"
        Me.chkAutostartDownload.UseVisualStyleBackColor = True
        '
        'ProgressBarDownload
        '
        Me.ProgressBarDownload.Location = New System.Drawing.Point(15, 118)
        Me.ProgressBarDownload.Name = "ProgressBarDownload"
        Me.ProgressBarDownload.Size = New System.Drawing.Size(455, 23)
        Me.ProgressBarDownload.TabIndex = 9
        '
        'lblFortschritt
        '
        Me.lblFortschritt.Location = New System.Drawing.Point(12, 150)
        Me.lblFortschritt.Name = "lblFortschritt"
        Me.lblFortschritt.Size = New System.Drawing.Size(240, 13)
        Me.lblFortschritt.TabIndex = 10
        '
        'cmdDownload
        '
        Me.cmdDownload.Location = New System.Drawing.Point(264, 172)
        Me.cmdDownload.Name = "cmdDownload"
        Me.cmdDownload.Size = New System.Drawing.Size(100, 28)
        Me.cmdDownload.TabIndex = 11
        Me.cmdDownload.Text = "&Download starten"
        Me.cmdDownload.UseVisualStyleBackColor = True
        '
        'cmdAbbrechen
        '
        Me.cmdAbbrechen.DialogResult = System.Windows.Forms.DialogResult.Ignore
        Me.cmdAbbrechen.Location = New System.Drawing.Point(370, 172)
        Me.cmdAbbrechen.Name = "cmdAbbrechen"
        Me.cmdAbbrechen.Size = New System.Drawing.Size(100, 28)
        Me.cmdAbbrechen.TabIndex = 12
        Me.cmdAbbrechen.Text = "&Abbrechen"
        Me.cmdAbbrechen.UseVisualStyleBackColor = True
        '
        'FrmDownload
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdAbbrechen
        Me.ClientSize = New System.Drawing.Size(484, 212)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdAbbrechen)
        Me.Controls.Add(Me.cmdDownload)
        Me.Controls.Add(Me.lblFortschritt)
        Me.Controls.Add(Me.ProgressBarDownload)
        Me.Controls.Add(Me.chkAutostartDownload)
        Me.Controls.Add(Me.chkDownload_ist_Bilddatei)
        Me.Controls.Add(Me.lblZieldatei)
        Me.Controls.Add(Me.lblZieldateiText)
        Me.Controls.Add(Me.lblQuelldatei)
        Me.Controls.Add(Me.lblQuelldateiText)
        Me.Controls.Add(Me.lblKennwort)
        Me.Controls.Add(Me.lblBenutzername)
        Me.Controls.Add(Me.lblBenutzernameText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDownload"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Download"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblBenutzernameText As System.Windows.Forms.Label
    Friend WithEvents lblBenutzername As System.Windows.Forms.Label
    Friend WithEvents lblKennwort As System.Windows.Forms.Label
    Friend WithEvents lblQuelldateiText As System.Windows.Forms.Label
    Friend WithEvents lblQuelldatei As System.Windows.Forms.Label
    Friend WithEvents lblZieldateiText As System.Windows.Forms.Label
    Friend WithEvents lblZieldatei As System.Windows.Forms.Label
    Friend WithEvents chkDownload_ist_Bilddatei As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutostartDownload As System.Windows.Forms.CheckBox
    Friend WithEvents ProgressBarDownload As System.Windows.Forms.ProgressBar
    Friend WithEvents lblFortschritt As System.Windows.Forms.Label
    Friend WithEvents cmdDownload As System.Windows.Forms.Button
    Friend WithEvents cmdAbbrechen As System.Windows.Forms.Button
End Class
