' Binds the nested ArtAP data set of BPMandant and, optionally, four of its fields to module
' globals. Two separate keys in BPTabelleInitialisiert track the data set lookup and the field
' binding. A caller can therefore load the set with MitInit False and bind the fields in a later
' call.
Imports BpNT

Module mdlBPKonstMandant_ArtAP
	
	Public BPMandant_ArtAP As AutoDataSet
	Public BPMandant_ArtAP_nr As AutoField = Nothing
	Public BPMandant_ArtAP_Bez As AutoField = Nothing
	Public BPMandant_ArtAP_Kubez As AutoField = Nothing
	Public BPMandant_ArtAP_Info As AutoField = Nothing

	Public Sub BPKonstMandant_ArtAP_init()
		On Error Resume Next
		
		BPMandant_ArtAP_nr = BPMandant_ArtAP.Fields.ItemByName("Nr")
		BPMandant_ArtAP_Bez = BPMandant_ArtAP.Fields.ItemByName("Bez")
		BPMandant_ArtAP_Kubez = BPMandant_ArtAP.Fields.ItemByName("Kubez")
		BPMandant_ArtAP_Info = BPMandant_ArtAP.Fields.ItemByName("Info")
	End Sub

	Public Function BPMandant_ArtAP_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
		' When the set is already loaded, the lookup is skipped, but field binding may still be
		' pending.
		If BPTabelleInitialisiert.Contains("MANDANT_ARTAP") Then GoTo init
		Try
			BPMandant_ArtAP = BPMandant.NestedDataSets.Item("ArtAP")
		Catch ex As Exception
			Meldung = "Fehler beim Versuch die Tabelle ArtAP (Parameter - Artikelausprägungen) zu initialisieren." & vbCrLf
			Meldung = Meldung & ex.Message
			Protokoll.WriteEntry("BPMandant_ArtAP_Initialisieren: " & Meldung, 999)
			MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
			Return False
		End Try
		BPTabelleInitialisiert.Add("MANDANT_ARTAP")
		BPMandant_ArtAP.First()
init:
		If MitInit = True Then
			If BPTabelleInitialisiert.Contains("MANDANT_ARTAP_INIT") Then Return True
			BPKonstMandant_ArtAP_init()
			BPTabelleInitialisiert.Add("MANDANT_ARTAP_INIT")
		End If
		Return True
	End Function

End Module
