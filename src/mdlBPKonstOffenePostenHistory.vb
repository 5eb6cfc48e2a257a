''' <summary>
''' Creates the OffenePostenHistory dataset by name from the BPapp.DataSetInfos catalogue and binds
''' its Auftrnr and BezBet columns to public field variables. BPOffenePostenHistory_Initialisieren
''' does the creation only once per run, guarded by the OFFENEPOSTENHISTORY key in the shared
''' BPTabelleInitialisiert collection, and then calls BPKonstOffenePostenHistory_init. Creation
''' errors are logged and shown in a message box, and the function returns False.
''' </summary>
Module mdlBPKonstOffenePostenHistory

    '------------------------------------------------------------------------------------'
    '                              Datensatzvariablen
    '------------------------------------------------------------------------------------'
    '*************************************************************'
    '*************  Datensatz-Klassen-Variable
    '*************************************************************'
    Public BPOffenePostenHistory As BpNT.AutoDataSet

    '*************************************************************'
    '*************  Datenfeld-Klassen-Variable
    '*************************************************************'
    Public BPOffenePostenHistory_AuftrNr As BpNT.AutoField = Nothing
    Public BPOffenePostenHistory_BezBet As BpNT.AutoField = Nothing

    '******************************************************************************'
    ' BPOffenePostenHistory_init: Initialisierung aller Datenfeld-Variablen
    ' Die Datenfeld-Variablen müssen für jeden Zugriff neu festgelegt werden.
    '******************************************************************************'
    Public Sub BPKonstOffenePostenHistory_init()
        ' Lookup errors are ignored, so each column binds independently. A missing one leaves its
        ' variable unchanged, which is Nothing on first use.
        On Error Resume Next
        BPOffenePostenHistory_AuftrNr = BPOffenePostenHistory.Fields("Auftrnr")
        BPOffenePostenHistory_BezBet = BPOffenePostenHistory.Fields("BezBet")


    End Sub
    '------------------------------------------------------------------------------------------------------'
    ' Datensätze für die Historie der Offenen Posten	
    '------------------------------------------------------------------------------------------------------'
    Public Function BPOffenePostenHistory_Initialisieren() As Boolean
        ' A registered table returns True at once, without creating a new dataset or resetting the
        ' cursor.
        If BPTabelleInitialisiert.Contains("OFFENEPOSTENHISTORY") Then
        Else
            '-------------------------------------------------------'
            ' DataSet initialisieren
            '-------------------------------------------------------'
            Try
                ' A missing catalogue entry or a failed creation ends in the Catch below.
                BPOffenePostenHistory = BPapp.DataSetInfos.Item("OffenePostenHistory").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle OffenePostenHistory zu initialisieren." & vbCrLf
                Meldung &= ex.Message
                Protokoll.WriteEntry("BPOffenePostenHistory_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, _
                     "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try


            BPOffenePostenHistory.First()
            BPKonstOffenePostenHistory_init()
            ' Registered last, after the cursor is positioned and the fields are bound. A failure
            ' during creation therefore leaves the key absent, and a later call retries.
            BPTabelleInitialisiert.Add("OFFENEPOSTENHISTORY")
        End If
        Return True
    End Function
End Module
