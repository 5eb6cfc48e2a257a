''' <summary>
''' Rückmeldung der Hintergrundprozesse an das Formular (ReportProgress UserState).
''' </summary>
Public Enum BGWProgressArt
    FORTSCHRITTSANZEIGE
    FEHLER
    MELDUNG
End Enum

Public Class BGWProgress
    Public Art As BGWProgressArt
    Public Counter As Integer
    Public Rekordanzahl As Integer
End Class
