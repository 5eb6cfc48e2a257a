''' <summary>
''' Werte für FrmCheckforUpdates: welche Versionen geprüft werden, wo der Server sie nennt und die eigene Version.
''' </summary>
Public Class Updatecheck
    Public Shared CheckforBeta As Boolean = False
    Public Shared CheckforFull As Boolean = True
    Public Shared URL_PHP_BETA As String = ""
    Public Shared URL_PHP_FULL As String = ""
    Public Shared CurrentFullVersion As Integer = 0
    Public Shared ChangeURLPath As String = ""
    ''' <summary>Meldet nichts, wenn das Programm aktuell ist oder der Server nicht antwortet.</summary>
    Public Shared Silent As Boolean = False
End Class
