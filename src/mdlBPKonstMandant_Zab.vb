''' <summary>
''' Opens the ZaB dataset nested under BPMandant and binds its seven columns to public field
''' variables. BPMandant_ZaB_Initialisieren tracks two separate keys in the shared
''' BPTabelleInitialisiert collection: MANDANT_ZAB for opening the dataset and MANDANT_ZAB_INIT for
''' binding the fields. Because of this, a caller can open the dataset without binding and have the
''' binding happen on a later call.
''' </summary>
Module mdlBPKonstMandant_Zab

    '------------------------------------------------------------------------------------'
    '                              Datensatzvariablen
    '------------------------------------------------------------------------------------'
    '*************************************************************'
    '*************  Datensatz-Klassen-Variable
    '*************************************************************'
    Public BPMandant_Zab As BpNT.AutoDataSet

    '*************************************************************'
    '*************  Datenfeld-Klassen-Variable
    '*************************************************************'
    Public BPMandant_Zab_Bez As BpNT.AutoField = Nothing 'Zahlungsbedingung - Bezeichnung
    Public BPMandant_Zab_ValutaTg As BpNT.AutoField = Nothing 'Zahlungsbedingung - Valutatage
    Public BPMandant_Zab_SktoTg1 As BpNT.AutoField = Nothing 'Zahlungsbedingung - 1. Skontotag
    Public BPMandant_Zab_SktoSz1 As BpNT.AutoField = Nothing 'Zahlungsbedingung - 1. Skontohöhe
    Public BPMandant_Zab_SktoTg2 As BpNT.AutoField = Nothing 'Zahlungsbedingung - 2. Skontotag
    Public BPMandant_Zab_SktoSz2 As BpNT.AutoField = Nothing 'Zahlungsbedingung - 2. Skontohöhe
    Public BPMandant_Zab_NettoTg As BpNT.AutoField = Nothing 'Zahlungsbedingung - Nettotage

    '******************************************************************************
    'BPMandant_ZAB_init: Initialisierung aller Datenfeld-Variablen
    'Die Datenfeld-Variablen müssen für jeden Zugriff neu festgelegt werden.
    '******************************************************************************
    Public Sub BPKonstMandant_ZAB_init()
        ' Lookup errors are ignored. A column that is not found leaves its variable unchanged,
        ' which is Nothing on first use, and the other columns are still bound.
        On Error Resume Next
        BPMandant_Zab_Bez = BPMandant_Zab.Fields("BEZ")
        BPMandant_Zab_ValutaTg = BPMandant_Zab.Fields("ValutaTg")
        BPMandant_Zab_SktoTg1 = BPMandant_Zab.Fields("SktoTg1")
        BPMandant_Zab_SktoSz1 = BPMandant_Zab.Fields("SktoSz1")
        BPMandant_Zab_SktoTg2 = BPMandant_Zab.Fields("SktoTg2")
        BPMandant_Zab_SktoSz2 = BPMandant_Zab.Fields("SktoSz2")
        BPMandant_Zab_NettoTg = BPMandant_Zab.Fields("NettoTg")

    End Sub
    '***************************************************************************************************** '
    ' Datensätze für Zahlungsbedingungen	
    '***************************************************************************************************** '
    Public Function BPMandant_ZaB_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        ' The Then branch is empty: an opened table is not fetched again or repositioned, but the
        ' binding step below still runs.
        If BPTabelleInitialisiert.Contains("MANDANT_ZAB") Then
        Else
            '-------------------------------------------------------'
            ' DataSet initialisieren
            '-------------------------------------------------------'
            Try
                BPMandant_Zab = BPMandant.NestedDataSets.Item("ZaB")
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Zahlungsbedingungen zu initialisieren." & vbCrLf
                Meldung &= ex.Message
                Protokoll.WriteEntry("BPMandant_ZaB_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, _
                     "Fehler beim Zugriff auf " & BPProgrammversion)
                ' Neither key is added on failure, so a later call retries both the opening and
                ' the binding.
                Return False
            End Try

            BPTabelleInitialisiert.Add("MANDANT_ZAB")
            BPMandant_Zab.First()
        End If
        ' And evaluates both operands. The field binding runs at most once per run, whichever call
        ' first passes MitInit as True.
        If MitInit And (Not BPTabelleInitialisiert.Contains("MANDANT_ZAB_INIT")) Then
            BPKonstMandant_ZAB_init()
            BPTabelleInitialisiert.Add("MANDANT_ZAB_INIT")
        End If
        Return True
    End Function


End Module
