''' <summary>
''' Opens the VIBL dataset nested under BPMandant once per run and binds its Bez and KUBEZ columns
''' to public field variables that other code reads. BPMandant_VIBL_Initialisieren is the entry
''' point. It records the key MANDANT_VIBL in the shared BPTabelleInitialisiert collection so that
''' repeat calls return at once, and then calls BPKonstMandant_VIBL_init to bind the fields. If
''' BPMandant cannot supply the nested dataset, the failure is logged, shown in a message box, and
''' the function returns False.
''' </summary>
Module mdlBPKonstMandant_VIBl

    '------------------------------------------------------------------------------------'
    '                              Datensatzvariablen
    '------------------------------------------------------------------------------------'
    '*************************************************************'
    '*************  Datensatz-Klassen-Variable
    '*************************************************************'
    Public BPMandant_VIBl As BpNT.AutoDataSet

    '*************************************************************'
    '*************  Datenfeld-Klassen-Variable
    '*************************************************************'
    ' Parameter - Mandant - Vorgnginfobl
    Public BPMandant_VIBl_Bez As BpNT.AutoField = Nothing
    Public BPMandant_VIBL_KUBEZ As BpNT.AutoField = Nothing
    '******************************************************************************
    'BPMandant_VIBL_init: Initialisierung aller Datenfeld-Variablen
    'Die Datenfeld-Variablen müssen für jeden Zugriff neu festgelegt werden.
    '******************************************************************************
    Public Sub BPKonstMandant_VIBL_init()
        ' Clears the shared Meldung so that it collects only the failures of this run. Each field
        ' is bound in its own Try, so a missing Bez column does not stop KUBEZ from binding.
        Meldung = ""

        Try
            BPMandant_VIBl_Bez = BPMandant_VIBl.Fields("Bez")
        Catch exp As Exception
            Meldung = Meldung & "BPMandant_VIBL_bez kann nicht initialisiert werden: " & exp.Message
        End Try

        Try
            BPMandant_VIBL_KUBEZ = BPMandant_VIBl.Fields("KUBEZ")
        Catch exp As Exception
            Meldung = Meldung & "BPMandant_VIBL_KUBEZ kann nicht initialisiert werden: " & exp.Message
        End Try

        ' All binding errors go to the log as one entry and nothing is shown to the user. A field
        ' that failed keeps its previous value, which is Nothing on first use.
        If Meldung <> "" Then
            Protokoll.WriteEntry("BPKonstMandant_VIBL_init: " & Meldung, 999)
        End If
    End Sub

    ''************************************************************************************'
    '' Initialisiert die Tabelle "MANDANT.VIBL"
    ''   Nummer  Eindeutige Nummer
    ''   Bez     Bezeichnung
    ''   KuBez   Kunden Bezeichnung
    ''************************************************************************************'
    Public Function BPMandant_VIBL_Initialisieren() As Boolean
        ' Once the key is in the registry, the dataset is neither fetched again nor moved back to
        ' its first record.
        If BPTabelleInitialisiert.Contains("MANDANT_VIBL") Then
            Return True
        Else
            '-------------------------------------------------------'
            ' DataSet initialisieren
            '-------------------------------------------------------'
            Try
                BPMandant_VIBl = BPMandant.NestedDataSets.Item("VIBL")
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle VorgangInfoblattbezeichnung zu initialisieren." & vbCrLf
                Meldung &= ex.Message
                Protokoll.WriteEntry("BPMandant_VIBL_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, _
                     "Fehler beim Zugriff auf " & BPProgrammversion)
                ' Returns before the key is added, so the next call tries to open the table again.
                Return False
            End Try
            ' The key is registered before the cursor is positioned and the fields are bound.
            BPTabelleInitialisiert.Add("MANDANT_VIBL")
            BPMandant_VIBl.First()
            BPKonstMandant_VIBL_init()
        End If
        Return True
    End Function
End Module
