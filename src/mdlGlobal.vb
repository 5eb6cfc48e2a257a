''' <summary>
''' Holds program-wide state shared across forms: version constants, license data, database adapter
''' indices, datasets, a background worker and watermark settings. Lizenz stays False and
''' PELTENEXLizenz holds default values until Lizenzcheck runs. Lizenzcheck first sets the program
''' name and minimum date, then runs CSProgrammLizenzcheck, and finally copies the CSProgrammLizenz
''' fields into these globals.
''' </summary>
Module mdlGlobal
    Public Structure PELTENEXLizenzInformation
        Dim KDNr As String
        Dim KDName As String
        Dim KDOrt As String
        Dim KDPLZ As String
        Dim ProgrammName As String
        Dim LizenzEndeDatum As Date
        Dim IST_DEMOVERSION As Boolean
        Dim Keine_Lizenzdatei_gefunden As Boolean
    End Structure
    Public ProgrammStartParameter As String
    ''' <summary>
    ''' The short number is the long one integer-divided by 1000 (1002001 \ 1000 = 1002), so change
    ''' both together.
    ''' </summary>
    Public Const InterneProgrammVersionNummerLang As Integer = 1002001
    Public Const InterneProgrammVersionNummerKurz As Integer = 1002
    Public DBVersion As Integer = 1
    Public PELTENEXLizenz As PELTENEXLizenzInformation
    Public Lizenz As Boolean = False
    ''' <summary>
    ''' Lizenzcheck turns this string into a date with CDate, which uses the current culture, so
    ''' whether this day-first text parses as intended depends on the locale.
    ''' </summary>
    Public Const MindestDatum As String = "13.09.2019"
    Public Const ProgrammPräfix As String = "PELTENEX:"
    Public Einstform As System.Windows.Forms.Form
    Public AnzeigeFormular As System.Windows.Forms.Form
    Public SHKDataset As New DataSet
    Public Const FBDataAdapter_ShowTables As Integer = 12
    Public FBDataBaseConnection_for_Reorg As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing
    Public Const FBDataAdapter_Hersteller As Integer = 50
    Public Werksartikelnummer_RowNumber_Hashtable As New Hashtable
    Public Gerade_gestartet As Boolean = False

    Public WithEvents BGWArtikelmasse As New System.ComponentModel.BackgroundWorker

    Dim bgwrueckmeldung As BGWProgress

    Public Const FBDataAdapter_BPParameter As Integer = 10
    Public BPParameter_ID As Long

    Public BPParameter2_ID As Long
    Public Const FBDataAdapter_FELDZUWEISUNGEN_Einzel = 21
    Public DGVStatusDataset As New DataSet

    ''' <summary>
    ''' Prüft die Lizenzdatei des Programms (CSProgrammLizenzcheck) und übernimmt das Ergebnis in
    ''' PELTENEXLizenz und Lizenz.
    ''' </summary>
    Public Function Lizenzcheck() As Boolean
        ' Must be set before the check runs, because it is also used below to build the license
        ' file path.
        CSProgrammName = "PRILAVEL"
        CSProgrammLizenz.LizenzMindestDatum = CDate(MindestDatum)
        CSProgrammLizenzcheck()

        PELTENEXLizenz.KDNr = CSProgrammLizenz.KDNr
        PELTENEXLizenz.KDName = CSProgrammLizenz.KDName
        PELTENEXLizenz.KDOrt = CSProgrammLizenz.KDOrt
        PELTENEXLizenz.KDPLZ = CSProgrammLizenz.KDPLZ
        PELTENEXLizenz.ProgrammName = CSProgrammLizenz.ProgrammName
        PELTENEXLizenz.LizenzEndeDatum = CSProgrammLizenz.LizenzEndeDatum
        PELTENEXLizenz.IST_DEMOVERSION = CSProgrammLizenz.IST_DEMOVERSION
        ' Comes from whether the license file exists on disk, independently of what the check
        ' reported.
        PELTENEXLizenz.Keine_Lizenzdatei_gefunden = Not IO.File.Exists(CommonAppDataFolder & "\Lizenz\" & CSProgrammName & ".CS")
        Lizenz = CSProgrammLizenz.LizenzIstGueltig
        Return Lizenz
    End Function

#Region "Wasserzeichen"
    Structure Wasserzeichen_Felder
        Dim Originalbild As Bitmap
        Dim LOGOBILD As Bitmap

        Dim GRAPHIC_AUTOTRANSPARENCY As Boolean
        Dim GRAPHIC_CONVERT2GREY As Boolean
        Dim GRAPHIC_POSITION As String
        Dim GRAPHIC_SCALE As Integer
        Dim GRAPHIC_TRANSPARENCY As String
        Dim GRAPHIC_TRANSPARENCY_COLOR As Color
        Dim USE_GRAPHIC As Boolean

        ''' <summary>
        ''' Holds a reference to an edit control rather than a plain string, so reading the text
        ''' goes through that control.
        ''' </summary>
        Dim WATERMARK_TEXT As PureComponents.EntrySet.Controls.EditBox

        Dim TEXT_POSITION As String
        Dim TEXT_TRANSPARENCY As String
        Dim USE_TEXT As Boolean
    End Structure
    ''' <summary>
    ''' Because this is a structure, a copy assigned to a local variable does not write changes back
    ''' to this shared value.
    ''' </summary>
    Public Wasserzeichen As Wasserzeichen_Felder
#End Region
End Module
