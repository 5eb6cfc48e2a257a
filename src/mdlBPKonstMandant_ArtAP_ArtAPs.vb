' Reaches the ArtAPs data set nested two levels down, inside ArtAP under BPMandant, and binds its
' Nr and Bez fields to module globals. The MANDANT_ARTAP_ARTAPS key makes repeated calls return
' True without another lookup.
Imports BpNT

Module mdlBPKonstMandant_ArtAP_ArtAPs

	Public BPMandant_ArtAP_ArtAPs As AutoDataSet
	Public BPMandant_ArtAP_ArtAPs_nr As AutoField = Nothing
	Public BPMandant_ArtAP_ArtAPs_Bez As AutoField = Nothing

	Public Sub BPKonstMandant_ArtAP_ArtAPs_init()
		On Error Resume Next
		
		BPMandant_ArtAP_ArtAPs_nr = BPMandant_ArtAP_ArtAPs.Fields.ItemByName("Nr")
		BPMandant_ArtAP_ArtAPs_Bez = BPMandant_ArtAP_ArtAPs.Fields.ItemByName("Bez")
	End Sub

	Public Function BPMandant_ArtAP_ArtAPs_Initialisieren() As Boolean
		If BPTabelleInitialisiert.Contains("MANDANT_ARTAP_ARTAPS") Then Return True

		Try
			' If either level is absent, the call throws and is reported through the same message,
			' log entry and dialog.
			BPMandant_ArtAP_ArtAPs = BPMandant.NestedDataSets.Item("ArtAP").NestedDataSets.Item("ArtAPs")
		Catch ex As Exception
			Meldung = "Fehler beim Versuch die Tabelle ArtAPs (Parameter - Artikelausprägungen - Ausprägungen) zu initialisieren." & vbCrLf
			Meldung = Meldung & ex.Message
			Protokoll.WriteEntry("BPMandant_ArtAP_ArtAPs_Initialisieren: " & Meldung, 999)
			MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
			Return False
		End Try
		BPTabelleInitialisiert.Add("MANDANT_ARTAP_ARTAPS")
		BPMandant_ArtAP_ArtAPs.First()
		BPKonstMandant_ArtAP_ArtAPs_init()
		Return True
	End Function

End Module
