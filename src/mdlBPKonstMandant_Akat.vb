' Binds the nested AKAT dataset of the Mandant record and its Nr, Bez and Kubez columns to shared
' variables. BPMandant_AKAT_Initialisieren needs BPMandant created; only fetching the nested set
' can make it return False, because moving to the first record and binding the fields are allowed
' to fail silently.
Imports BpNT
Module mdlBPKonstMandant_Akat

    Public BPMandant_AKAT As AutoDataSet '  nested
    Public BPMandant_Akat_nr As AutoField = Nothing
    Public BPMandant_Akat_Bez As AutoField = Nothing
    Public BPMandant_Akat_Kubez As AutoField = Nothing
#Region "Konstanten 'Mandant_Akat"
    Public Sub BPKonstMandant_Akat_init()
        ' Meldung is shared, so resetting it here discards earlier text; each field failure then
        ' appends its own message, and all of them are logged as one entry.
        Meldung = ""
        Try
            BPMandant_Akat_nr = BPMandant_AKAT.Fields("Nr")
        Catch ex As Exception
            Meldung &= "BPMandant_Akat_nr kann nicht initialisiert werden: " & ex.Message
        End Try
        Try
            BPMandant_Akat_Bez = BPMandant_AKAT.Fields("Bez")
        Catch ex As Exception
            Meldung &= "BPMandant_Akat_Bez kann nicht initialisiert werden: " & ex.Message
        End Try
        Try
            BPMandant_Akat_Kubez = BPMandant_AKAT.Fields("Kubez")
        Catch ex As Exception
            Meldung &= "BPMandant_Akat_Kubez kann nicht initialisiert werden: " & ex.Message
        End Try
        If Meldung <> "" Then
            Protokoll.WriteEntry("BPMandant_AKAT_Initialisieren: " & Meldung, ProtokollEventID.BPSpezifisch)
        End If
    End Sub

    Public Function BPMandant_AKAT_Initialisieren() As Boolean
        If Not BPTabelleInitialisiert.Contains("MANDANT_AKAT") Then
            Try
                BPMandant_AKAT = BPMandant.NestedDataSets("AKAT")
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Kataloge zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPMandant_AKAT_Initialisieren: " & Meldung, ProtokollEventID.BPSpezifisch)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            Try
                BPMandant_AKAT.First()
            Catch ex As Exception
            End Try
            Try
                BPKonstMandant_Akat_init()
            Catch ex As Exception
            End Try
            ' The flag is set even if First or field binding failed, so later calls do not retry
            ' those steps.
            BPTabelleInitialisiert.Add("MANDANT_AKAT")
        End If
        Return True
    End Function
#End Region
End Module
