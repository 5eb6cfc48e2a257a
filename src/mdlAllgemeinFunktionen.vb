''' <summary>
''' Allgemeine Hilfsfunktionen und gemeinsame Werte des Programms.
''' </summary>
Module mdlAllgemein

    ''' <summary>
    ''' Shared message text. Each routine in these modules that reports an error overwrites it
    ''' before logging and showing it, so it only holds the latest message.
    ''' </summary>
    Public Meldung As String = ""
    ''' <summary>
    ''' Must be assigned before Protokollordneröffnen, DeleteFilesAfterXDays or
    ''' Dezimaltrennerzeichen_Pruefen run, since they call it directly. Only Programm_beenden and
    ''' Programm_Abbruch test it for Nothing.
    ''' </summary>
    Public Protokoll As Protokolldatei
    ''' <summary>
    ''' Base folder; Protokollordneröffnen opens its "\Protokoll" subfolder.
    ''' </summary>
    Public CommonAppDataFolder As String = ""
    Public ctl As Control

#Region "Werte prüfen"
    ''' <summary>
    ''' Nothing and DBNull both give Vorgabe; any other value goes through CStr, so 5 gives "5".
    ''' </summary>
    Public Function StringNOTDBNull(ByVal Wert As Object, ByVal Vorgabe As String) As String
        If Wert Is Nothing OrElse IsDBNull(Wert) Then Return Vorgabe
        Return CStr(Wert)
    End Function

    Public Function StringNotNothing(ByVal Wert As Object, ByVal Vorgabe As String) As String
        Return StringNOTDBNull(Wert, Vorgabe)
    End Function

    ''' <summary>
    ''' CInt rounds halves to even, so 2.5 gives 2 and 3.5 gives 4; values outside the Integer range
    ''' throw.
    ''' </summary>
    Public Function IntegerNotDBNull(ByVal Wert As Object, ByVal Vorgabe As Integer) As Integer
        If Wert Is Nothing OrElse IsDBNull(Wert) Then Return Vorgabe
        Return CInt(Wert)
    End Function

    Public Function LongNotDBnull(ByVal Wert As Object, ByVal Vorgabe As Long) As Long
        If Wert Is Nothing OrElse IsDBNull(Wert) Then Return Vorgabe
        Return CLng(Wert)
    End Function

    Public Function DoubleNOTDBNull(ByVal Wert As Object, ByVal Vorgabe As Double) As Double
        If Wert Is Nothing OrElse IsDBNull(Wert) Then Return Vorgabe
        Return CDbl(Wert)
    End Function

    ''' <summary>
    ''' Without a Vorgabe, a missing value gives 1 January 1900.
    ''' </summary>
    Public Function DateNOTDBNull(ByVal Wert As Object, Optional ByVal Vorgabe As Date = #1/1/1900#) As Date
        If Wert Is Nothing OrElse IsDBNull(Wert) Then Return Vorgabe
        Return CDate(Wert)
    End Function

    ''' <summary>
    ''' CBool turns any nonzero number into True and accepts the strings "True" and "False".
    ''' </summary>
    Public Function BooleanNotDBnull(ByVal Wert As Object, ByVal Vorgabe As Boolean) As Boolean
        If Wert Is Nothing OrElse IsDBNull(Wert) Then Return Vorgabe
        Return CBool(Wert)
    End Function
#End Region

#Region "Texte"
    ''' <summary>
    ''' One pass without overlaps, so replacing "__" with "_" in "a___b" gives "a__b".
    ''' </summary>
    Public Function Replacestr(ByVal Text As String, ByVal Suchen As String, ByVal Ersetzen As String) As String
        Return Replace(Text, Suchen, Ersetzen)
    End Function

    ''' <summary>Text in der DOS-Codepage 850, für Batchdateien.</summary>
    Public Function ANSI_To_DOS(ByVal Text As String) As String
        ' Encodes the text as code page 850 bytes and reads those bytes back as code page 1252.
        ' Writing the result with 1252 therefore produces the 850 bytes.
        Return System.Text.Encoding.GetEncoding(1252).GetString(System.Text.Encoding.GetEncoding(850).GetBytes(Text))
    End Function

    Public Function StripHTML(ByVal Text As String) As String
        ' Removes everything from a "<" to the next ">", so "<b>fett</b>" gives "fett". A "<"
        ' without a closing ">" stays.
        Return System.Text.RegularExpressions.Regex.Replace(Text, "<[^>]*>", "")
    End Function

    Public Function CleanFilename(ByVal Dateiname As String, ByVal Ersatz As String) As String
        For Each Zeichen As Char In IO.Path.GetInvalidFileNameChars()
            Dateiname = Dateiname.Replace(Zeichen, Ersatz)
        Next
        Return Dateiname
    End Function

    ''' <summary>
    ''' Bit 0 is the lowest bit: IsBitSet(5, 2) tests 5 And 4 = 4 and gives True.
    ''' </summary>
    Public Function IsBitSet(ByVal Wert As Integer, ByVal Bit As Integer) As Boolean
        Return (Wert And (1 << Bit)) <> 0
    End Function

    ''' <summary>
    ''' 90061 seconds give "1 Tage 01:01:01".
    ''' </summary>
    Public Function SekundenInZeit(ByVal Sekunden As Long) As String
        Dim Zeit As TimeSpan = TimeSpan.FromSeconds(Sekunden)
        Return String.Format("{0} Tage {1:00}:{2:00}:{3:00}", Zeit.Days, Zeit.Hours, Zeit.Minutes, Zeit.Seconds)
    End Function

    Public Function BytesToMegabytes(ByVal Bytes As Double) As Double
        ' 1572864 bytes give 1.5; Math.Round rounds halves to even.
        Return Math.Round(Bytes / 1024 / 1024, 2)
    End Function
#End Region

#Region "Programm"
    ''' <summary>Name der Routine, die GetCallingProcedure aufruft.</summary>
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Function GetCallingProcedure() As String
        ' NoInlining keeps this method as its own stack frame, so frame 1 is its caller.
        Dim Methode As Reflection.MethodBase = New StackFrame(1).GetMethod()
        Return Methode.DeclaringType.Name & "." & Methode.Name
    End Function

    Public Function IsIde() As Boolean
        Return Debugger.IsAttached
    End Function

    ''' <summary>Alle Steuerelemente des Formulars, auch die in Containern.</summary>
    Public Function AllControls(ByVal frm As Form) As ArrayList
        Return PureAllControls(frm)
    End Function

    Public Function FormIsLoaded(ByVal Formularname As String) As Boolean
        ' Compares the Name property of each open form, case-sensitive.
        For Each frm As Form In Application.OpenForms
            If frm.Name = Formularname Then Return True
        Next
        Return False
    End Function

    Public Sub Programm_beenden()
        If Protokoll IsNot Nothing Then Protokoll.WriteEntry("Das Programm wurde beendet.", 999)
        Protokollfunktion = False
        End
    End Sub

    Public Sub Programm_Abbruch()
        If Protokoll IsNot Nothing Then Protokoll.WriteErrorEntry("Das Programm wurde wegen eines Fehlers abgebrochen.")
        ' The error entry is written first, then the normal end entry.
        Programm_beenden()
    End Sub

    Public Sub Protokollordneröffnen()
        Try
            ' Logs instead of throwing when the folder cannot be opened.
            Process.Start(CommonAppDataFolder & "\Protokoll")
        Catch ex As Exception
            Protokoll.WriteErrorEntry("Der Protokollordner konnte nicht geöffnet werden: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Endung is given without a dot and compared case-insensitively, so "log" matches "a.LOG".
    ''' Only the top folder is searched. A file that cannot be deleted throws out of the loop,
    ''' leaving later files untouched.
    ''' </summary>
    Public Sub DeleteFilesAfterXDays(ByVal Ordner As String, ByVal Tage As Integer, ByVal Endung As String)
        If Not IO.Directory.Exists(Ordner) Then Exit Sub
        For Each Datei As String In IO.Directory.GetFiles(Ordner)
            ' With Tage = 30, a file qualifies when its last write lies more than 30 days before
            ' now.
            If IO.Path.GetExtension(Datei).ToUpper = "." & Endung.ToUpper AndAlso IO.File.GetLastWriteTime(Datei) < Now.AddDays(-Tage) Then
                IO.File.Delete(Datei)
                Protokoll.WriteEntry("Protokolldatei gelöscht: " & Datei, 999)
            End If
        Next
    End Sub

    Public Sub Dezimaltrennerzeichen_Pruefen()
        ' Reads the separator of the current thread's culture.
        Dim Trenner As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        ' Only warns and logs; the program keeps running.
        If Trenner <> "," Then
            Meldung = "Das Dezimaltrennzeichen ist """ & Trenner & """ statt "","". Bitte stellen Sie in der Systemsteuerung das deutsche Zahlenformat ein."
            Protokoll.WriteErrorEntry(Meldung)
            MessageBox.Show(Meldung, "Dezimaltrennzeichen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub
#End Region

End Module
