''' <summary>
''' Binds the foreign-currency table nested under the mandant dataset to module-level field handles.
''' BPMandant_FRW_Initialisieren fetches the nested "FRW" dataset once, positions it on its first
''' record and, when MitInit is True, resolves the field handles once. Both steps are remembered
''' through separate markers in BPTabelleInitialisiert, so repeated calls do no further work.
''' </summary>
Module mdlBPKonstMandant_Frw
    '#################### Tabelle Mandant_FRW#################
    Public BPMandant_FRW As BpNT.AutoDataSet

    Public BPMandant_Frw_ISOBEZ As BpNT.AutoField = Nothing
    Public BPMandant_Frw_LTZDAT As BpNT.AutoField = Nothing
    Public BPMandant_Frw_FRwFAK As BpNT.AutoField = Nothing
    Public BPMandant_Frw_LW1KZ As BpNT.AutoField = Nothing
    Public BPMandant_Frw_LW2KZ As BpNT.AutoField = Nothing

    Public BPMandant_FRW_Bez As BpNT.AutoField = Nothing
    Public BPMandant_FRW_BaWFak As BpNT.AutoField = Nothing
    Public BPMandant_FRW_Kubez As BpNT.AutoField = Nothing

    ''' <summary>
    ''' Runs under On Error Resume Next, so a column that cannot be resolved leaves its handle at
    ''' Nothing and the other lookups still run.
    ''' </summary>
    Public Sub BPKonstMandant_Frw_init()

        On Error Resume Next

        BPMandant_Frw_ISOBEZ = BPMandant_FRW.Fields("ISOBEZ")
        BPMandant_Frw_LTZDAT = BPMandant_FRW.Fields("LTZDAT")
        BPMandant_Frw_FRwFAK = BPMandant_FRW.Fields("FRwFAK")
        BPMandant_Frw_LW1KZ = BPMandant_FRW.Fields("LW1KZ")
        BPMandant_Frw_LW2KZ = BPMandant_FRW.Fields("LW2KZ")

        BPMandant_FRW_Bez = BPMandant_FRW.Fields("Bez")
        BPMandant_FRW_BaWFak = BPMandant_FRW.Fields("BaWFak")
        BPMandant_FRW_Kubez = BPMandant_FRW.Fields("KuBez")

    End Sub

    Public Function BPMandant_FRW_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean


        If BPTabelleInitialisiert.Contains("MANDANT_FRW") Then
            '  Bereits initialisiert
        Else
            Try
                BPMandant_FRW = BPMandant.NestedDataSets("FRW")
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle FRW (Fremdwährung bei Mandant) zu initialisieren." + vbNewLine
                Meldung += ex.Message
                Protokoll.WriteEntry("BPMandant_FRW_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                ' The error is logged and shown, and no marker is added, so a later call retries
                ' the fetch.
                Return False
            End Try

            BPTabelleInitialisiert.Add("MANDANT_FRW")

            BPMandant_FRW.First()

        End If

        ' This marker is separate from the fetch marker. A call with MitInit False skips binding,
        ' and a later call with True still binds exactly once.
        If MitInit = True And Not (BPTabelleInitialisiert.Contains("MANDANT_FRW_INIT")) Then
            BPKonstMandant_Frw_init()
            BPTabelleInitialisiert.Add("MANDANT_FRW_INIT")
        End If


        Return True

    End Function
End Module
