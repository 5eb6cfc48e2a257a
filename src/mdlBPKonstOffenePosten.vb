''' <summary>
''' Creates the OffenePosten dataset by name from the BPapp.DataSetInfos catalogue instead of taking
''' a nested table of BPMandant, and binds its Auftrnr column to a public field variable.
''' BPOffenePosten_Initialisieren is the entry point. It uses the OFFENEPOSTEN key in the shared
''' BPTabelleInitialisiert collection so that the dataset is created only once per run.
''' </summary>
Module mdlBPKonstOffenePosten

    '------------------------------------------------------------------------------------'
    '                              Datensatzvariablen
    '------------------------------------------------------------------------------------'
    '*************************************************************'
    '*************  Datensatz-Klassen-Variable
    '*************************************************************'
    Public BPOffenePosten As BpNT.AutoDataSet

    '*************************************************************'
    '*************  Datenfeld-Klassen-Variable
    '*************************************************************'
    Public BPOffenePosten_AuftrNr As BpNT.AutoField = Nothing

    '******************************************************************************'
    ' BPOffenePosten_init: Initialisierung aller Datenfeld-Variablen
    ' Die Datenfeld-Variablen müssen für jeden Zugriff neu festgelegt werden.
    '******************************************************************************'
    Public Sub BPKonstOffenePosten_init()
        ' Lookup errors are ignored. If the column is missing, BPOffenePosten_AuftrNr keeps its
        ' previous value, which is Nothing on first use.
        On Error Resume Next
        BPOffenePosten_AuftrNr = BPOffenePosten.Fields("Auftrnr")

    End Sub
    '------------------------------------------------------------------------------------------------------'
    ' Datensätze für Offene Posten	
    '------------------------------------------------------------------------------------------------------'
    Public Function BPOffenePosten_Initialisieren() As Boolean
        ' A registered table returns True at once, without creating a new dataset or moving the
        ' cursor.
        If BPTabelleInitialisiert.Contains("OFFENEPOSTEN") Then
        Else
            '-------------------------------------------------------'
            ' DataSet initialisieren
            '-------------------------------------------------------'
            Try
                ' A missing catalogue entry or a failed creation both land in the Catch below.
                BPOffenePosten = BPapp.DataSetInfos.Item("OffenePosten").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle OffenePosten zu initialisieren." & vbCrLf
                Meldung &= ex.Message
                Protokoll.WriteEntry("BPOffenePosten_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, _
                     "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try


            BPOffenePosten.First()
            BPKonstOffenePosten_init()
            ' The key is added only after positioning and binding. When creation fails, the table
            ' stays unregistered and the next call tries again.
            BPTabelleInitialisiert.Add("OFFENEPOSTEN")
        End If
        Return True
    End Function
End Module
