' Stand-in for the PureComponents EntrySet control suite (not available here): the visual extender of the info window, settings only, no drawing.
Namespace PureComponents.EntrySet.Extenders.VisualExtender

  Public Enum StyleSource
    Custom
    Text
  End Enum

  Public Enum TitleStripAlignment
    Left
    Right
  End Enum

  Public Class VisualExtender
    Inherits System.ComponentModel.Component
    Implements System.ComponentModel.ISupportInitialize

    Public Sub New(container As System.ComponentModel.IContainer)
      container.Add(Me)
    End Sub

    Public Property Backgrounds As Backgrounds
    Public Property Captions As Captions
    Public Property HostingForm As Form
    Public Property Hyperlinks As Hyperlinks
    Public Property RequiredSigns As RequiredSigns
    Public Property [Shadows] As Shadow
    Public Property Theme As Theme
    Public Property Titles As Titles

    ''' <summary>
    ''' This and every other Set method here has an empty body, so the value is dropped and the
    ''' control looks as before, whereas the library's extender keeps the setting per control and
    ''' draws it.
    ''' </summary>
    Public Sub SetBackground(ctl As Control, value As Background)
    End Sub
    Public Sub SetCaption(ctl As Control, value As Caption)
    End Sub
    Public Sub SetFlag(ctl As Control, value As Flag)
    End Sub
    Public Sub SetHyperlink(ctl As Control, value As Hyperlink)
    End Sub
    Public Sub SetRequiredSign(ctl As Control, value As RequiredSign)
    End Sub
    Public Sub SetShadow(ctl As Control, value As Shadow)
    End Sub
    Public Sub SetStyleSource(ctl As Control, value As StyleSource)
    End Sub
    Public Sub SetTitle(ctl As Control, value As Title)
    End Sub
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub
    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub
  End Class

  Public Class Background
    Public Property Style As BackgroundStyle
    Public Property Visible As Boolean
  End Class

  Public Class Backgrounds
    Public Property Style As BackgroundStyle
    Public Property Visible As Boolean
  End Class

  Public Class BackgroundStyle
    Public Property BackColor As Color
    Public Property BorderColor As Color
    Public Property FadeColor As Color
    Public Property ImageStyle As ImageStyle
    Public Property WatermarkStyle As WatermarkStyle
  End Class

  Public Class ImageStyle
  End Class

  Public Class WatermarkStyle
    Public Property Font As Font
  End Class

  Public Class Caption
    Public Property Description As String
    Public Property Style As CaptionStyle
    Public Property Text As String
    Public Property Underline As Boolean
    Public Property VisibleCaption As Boolean
    Public Property VisibleShape As Boolean
  End Class

  Public Class Captions
    Public Property Style As CaptionStyle
    Public Property VisibleCaption As Boolean
    Public Property VisibleShape As Boolean
  End Class

  Public Class CaptionStyle
    Public Property DefaultStyle As CaptionControlStyle
    Public Property DisabledStyle As CaptionControlStyle
    Public Property FocusStyle As CaptionControlStyle
    Public Property HoverStyle As CaptionControlStyle
  End Class

  Public Class CaptionControlStyle
  End Class

  Public Class Flag
    Public Property Visible As Boolean
  End Class

  Public Class Shadow
    Public Property Visible As Boolean
  End Class

  Public Class Hyperlink
    Public Property Style As HyperlinkStyle
    Public Property Visible As Boolean
  End Class

  Public Class Hyperlinks
    Public Property Style As HyperlinkStyle
    Public Property Visible As Boolean
  End Class

  Public Class HyperlinkStyle
  End Class

  Public Class RequiredSign
    Public Property Style As RequiredSignStyle
    Public Property Visible As Boolean
  End Class

  Public Class RequiredSigns
    Public Property Style As RequiredSignStyle
    Public Property Visible As Boolean
  End Class

  Public Class RequiredSignStyle
  End Class

  Public Class Theme
    Public Property BackColor As Color
    Public Property Brightness As Integer
    Public Property ForeColor As Color
    Public Property SelectionColor As Color
  End Class

  Public Class Title
    Public Property Image As Image
    Public Property Style As TitleStyle
    Public Property SubtitleText As String
    Public Property TitleText As String
    Public Property VisibleTitleStrip As Boolean
  End Class

  Public Class Titles
    Public Property Style As TitleStyle
    Public Property Visible As Boolean
  End Class

  Public Class TitleStyle
    Public Property Alignment As ContentAlignment
    Public Property BackColor As Color
    Public Property FadeColor As Color
    Public Property FillStyle As FillStyle
    Public Property Indent As Indent
    Public Property SubtitleColor As Color
    Public Property TitleColor As Color
    Public Property TitleStrip As TitleStrip
  End Class

  Public Class TitleStrip
    Public Property Alignment As TitleStripAlignment
    Public Property BackColor As Color
    Public Property FadeColor As Color
    Public Property FillStyle As FillStyle
    Public Property Size As Integer
  End Class

End Namespace
