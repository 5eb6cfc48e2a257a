' Opens the nested STS table of BPMandant and binds four of its columns to shared field variables.
' Opening the table and binding fields are recorded under separate keys in BPTabelleInitialisiert,
' so each happens at most once.
Imports BpNT
Imports PureComponents


Module mdlBPKonstMandant_STS

    Public BPMandant_Sts As AutoDataSet

    Public BPMandant_STS_Bez As AutoField = Nothing
    Public BPMandant_STS_VonAdrNr As AutoField = Nothing
    Public BPMandant_STS_BisAdrNr As AutoField = Nothing
    Public BPMandant_Sts_KredDebKz As AutoField = Nothing

    Public Sub BPKonstMandant_STS_init()
        '//try-workaround
        On Error Resume Next

        BPMandant_STS_Bez = BPMandant_Sts.Fields("BEZ")
        BPMandant_STS_VonAdrNr = BPMandant_Sts.Fields("VonAdrNr")
        BPMandant_STS_BisAdrNr = BPMandant_Sts.Fields("BisAdrNr")
        BPMandant_Sts_KredDebKz = BPMandant_Sts.Fields("KredDebKz")

    End Sub

    ''' <summary>
    ''' The empty Then branch skips the fetch when the table is already open. A call with MitInit
    ''' False only opens it, and a later call with True still binds the fields once.
    ''' </summary>
    Public Function BPMandant_STS_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If BPTabelleInitialisiert.Contains("MANDANT_STS") Then
        Else
            Try
                BPMandant_Sts = BPMandant.NestedDataSets("STS")
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle STS (Status - Mandant) zu initialisieren." & vbCrLf
                Meldung += ex.Message
                Protokoll.WriteEntry("BPMandant_STS_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try

            BPTabelleInitialisiert.Add("MANDANT_STS")

            BPMandant_Sts.First()
        End If

        If MitInit And Not BPTabelleInitialisiert.Contains("MANDANT_STS_INIT") Then
            BPKonstMandant_STS_init()
            BPTabelleInitialisiert.Add("MANDANT_STS_INIT")
        End If

        Return True
    End Function

End Module
