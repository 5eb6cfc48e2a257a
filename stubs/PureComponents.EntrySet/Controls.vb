' Stand-in for the PureComponents EntrySet control suite (not available here): its controls, built on the Windows Forms controls.
Namespace PureComponents.EntrySet.Controls

  Public Class Button
    Inherits System.Windows.Forms.Button
    Implements System.ComponentModel.ISupportInitialize
    Public Property Description As String
    Public Property Style As ButtonStyle
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub
    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub
  End Class

  Public Class Label
    Inherits System.Windows.Forms.Label
    Implements System.ComponentModel.ISupportInitialize
    Public Property Style As LabelStyle
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub
    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub
  End Class

  Public Class EditBox
    Inherits System.Windows.Forms.TextBox
    Implements System.ComponentModel.ISupportInitialize
    Public Property Description As String
    ''' <summary>
    ''' HintText is only stored here, so an empty box shows no hint, whereas the EntrySet edit box
    ''' shows this text while it is empty.
    ''' </summary>
    Public Property HintText As String
    Public ReadOnly Property LeftMark As New Mark
    Public ReadOnly Property RightMark As New Mark
    Public Property ScreenTip As ScreenTip
    Public Property StickyLabel As StickyLabel
    Public Property Style As EditBoxStyle
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub
    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub
  End Class

  Public Class RichEditBox
    Inherits System.Windows.Forms.RichTextBox
    ''' <summary>The content as RTF; plain text is taken as it is.</summary>
    Public Property TextFormatted As String
      Get
        Return Rtf
      End Get
      Set(value As String)
        If value IsNot Nothing AndAlso value.StartsWith("{\rtf") Then Rtf = value Else Text = value
      End Set
    End Property
  End Class

  Public Class CheckBox
    Inherits System.Windows.Forms.CheckBox
    Public Property Description As String
    Public Property Style As CheckBoxStyle
    ''' <summary>The checked state as a value (0/False or True).</summary>
    Public Property Value As Boolean
      Get
        Return Checked
      End Get
      Set(value As Boolean)
        Checked = value
      End Set
    End Property
  End Class

  Public Class ComboBox
    Inherits System.Windows.Forms.ComboBox
  End Class

  Public Class SpinEditBox
    Inherits System.Windows.Forms.NumericUpDown
  End Class

  Public Class GroupBox
    Inherits System.Windows.Forms.GroupBox
    Public Property Style As GroupBoxStyle
  End Class

  ''' <summary>A horizontal dividing line.</summary>
  Public Class Divider
    Inherits Control
    Public Property Style As DividerStyle
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
      MyBase.OnPaint(e)
      Dim y = Height \ 2
      e.Graphics.DrawLine(SystemPens.ControlDark, 0, y, Width, y)
      e.Graphics.DrawLine(SystemPens.ControlLightLight, 0, y + 1, Width, y + 1)
    End Sub
  End Class

  Public Class TabControl
    Inherits System.Windows.Forms.TabControl
    Public ReadOnly Property Pages As TabPageCollection
      Get
        Return TabPages
      End Get
    End Property
  End Class

  Public Class TabPage
    Inherits System.Windows.Forms.TabPage
  End Class

  ' Style objects: the designer only sets them; they draw nothing.
  Public Class LabelStyle
    Public Property BackColor As Color
    Public Property Font As Font
  End Class

  Public Class ButtonStyle
    Public Property Font As Font
  End Class

  Public Class EditBoxStyle
    Public Property Font As Font
    Public Property ProgressStyle As ControlProgressStyle
  End Class

  Public Class ControlProgressStyle
    Public Property BackColor As Color
    Public Property FadeColor As Color
  End Class

  Public Class ScreenTip
    Public Property BackColor As Color
    Public Property BorderColor As Color
    Public Property FadeColor As Color
    Public Property Font As Font
    Public Property ForeColor As Color
  End Class

  Public Class StickyLabel
  End Class

  Public Class CheckBoxStyle
    Public Property CheckStyle As CheckSignStyle
    Public Property LabelStyle As CheckBoxLabelStyle
  End Class

  Public Class CheckSignStyle
  End Class

  Public Class CheckBoxLabelStyle
  End Class

  Public Class GroupBoxStyle
    Public Property Font As Font
    Public Property HeaderStyle As GroupBoxHeaderStyle
  End Class

  Public Class GroupBoxHeaderStyle
  End Class

  Public Class DividerStyle
  End Class

End Namespace
