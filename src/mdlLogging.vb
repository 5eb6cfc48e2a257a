''' <summary>
''' Die Protokolldatei des Programms: jede Zeile mit Datum und Uhrzeit.
''' </summary>
Module mdlLogging

    Public Enum ProtokollEventID
        BPSpezifisch = 500
    End Enum

    ''' <summary>True, sobald die Protokolldatei geöffnet ist.</summary>
    Public Protokollfunktion As Boolean = False

    ''' <summary>Ab 100 schreibt WriteEntryProcedure auch die aufrufende Routine mit.</summary>
    Public Protokoll_Protokollierstufe As Integer = 0

    ''' <summary>
    ''' Each instance writes to one file path; its own lock serializes its writes, so separate
    ''' instances on the same path do not share that lock.
    ''' </summary>
    Public Class Protokolldatei
        Private ReadOnly Dateiname As String
        Private ReadOnly Sperre As New Object

        Public Sub New(ByVal Dateiname As String)
            Me.Dateiname = Dateiname
        End Sub

        Public Sub WriteEntry(ByVal Text As String, ByVal EventID As Integer)
            ' Example: WriteEntry("Start", 999) appends "<timestamp> 999 Start".
            Schreiben(EventID.ToString & " " & Text)
        End Sub

        Public Sub WriteEntry(ByVal Text As String, ByVal Art As EventLogEntryType, ByVal EventID As Integer)
            ' Error entries lose the EventID and get the FEHLER prefix; for every other type the
            ' type itself is dropped and only the EventID is written.
            If Art = EventLogEntryType.Error Then WriteErrorEntry(Text) Else WriteEntry(Text, EventID)
        End Sub

        Public Sub WriteErrorEntry(ByVal Text As String)
            Schreiben("FEHLER " & Text)
        End Sub

        Public Sub WriteEntryProcedure(ByVal Text As String, ByVal EventID As Integer)
            ' StackFrame(1) is the method that called WriteEntryProcedure, so that caller's name
            ' is prefixed.
            If Protokoll_Protokollierstufe >= 100 Then Text = New StackFrame(1).GetMethod().Name & ": " & Text
            WriteEntry(Text, EventID)
        End Sub

        Private Sub Schreiben(ByVal Text As String)
            SyncLock Sperre
                ' AppendAllText creates the file if needed and closes it again after each line.
                IO.File.AppendAllText(Dateiname, Now.ToString("dd.MM.yyyy HH:mm:ss") & " " & Text & vbCrLf)
            End SyncLock
        End Sub
    End Class

End Module
