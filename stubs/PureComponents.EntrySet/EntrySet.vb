' Stand-in for the PureComponents EntrySet control suite (not available here): licensing and the shared style types.
Namespace PureComponents.EntrySet

  Public NotInheritable Class Licensing
    Public Shared Property RunTimeLicenseKey As String
  End Class

  Public Enum FillStyle
    BackwardDiagonal
  End Enum

  Public Class Indent
    Public Property X As Integer
    Public Property Y As Integer
  End Class

  Public Class MarkStyle
  End Class

  ''' <summary>Left or right mark of an edit box; only its style is set.</summary>
  Public Class Mark
    Public Property Style As New MarkStyle
  End Class

End Namespace
