<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCheckforUpdates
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
        Me.lblMeldung = New System.Windows.Forms.Label()
        Me.txtAenderungen = New System.Windows.Forms.TextBox()
        Me.cmdSchliessen = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMeldung
        '
        Me.lblMeldung.Location = New System.Drawing.Point(12, 12)
        Me.lblMeldung.Name = "lblMeldung"
        Me.lblMeldung.Size = New System.Drawing.Size(460, 30)
        Me.lblMeldung.TabIndex = 0
        Me.lblMeldung.Text = "Suche nach Updates ..."
        '
        'txtAenderungen
        '
        Me.txtAenderungen.Location = New System.Drawing.Point(12, 48)
        Me.txtAenderungen.Multiline = True
        Me.txtAenderungen.Name = "txtAenderungen"
        Me.txtAenderungen.ReadOnly = True
        Me.txtAenderungen.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAenderungen.Size = New System.Drawing.Size(460, 200)
        Me.txtAenderungen.TabIndex = 1
        '
        'cmdSchliessen
        '
        Me.cmdSchliessen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdSchliessen.Location = New System.Drawing.Point(372, 258)
        Me.cmdSchliessen.Name = "cmdSchliessen"
        Me.cmdSchliessen.Size = New System.Drawing.Size(100, 28)
        Me.cmdSchliessen.TabIndex = 2
        Me.cmdSchliessen.Text = "&Schließen"
        Me.cmdSchliessen.UseVisualStyleBackColor = True
        '
        'FrmCheckforUpdates
        '
        Me.AcceptButton = Me.cmdSchliessen
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdSchliessen
        Me.ClientSize = New System.Drawing.Size(484, 298)
        Me.Controls.Add(Me.cmdSchliessen)
        Me.Controls.Add(Me.txtAenderungen)
        Me.Controls.Add(Me.lblMeldung)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCheckforUpdates"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Auf Updates prüfen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMeldung As System.Windows.Forms.Label
    Friend WithEvents txtAenderungen As System.Windows.Forms.TextBox
    Friend WithEvents cmdSchliessen As System.Windows.Forms.Button
End Class
