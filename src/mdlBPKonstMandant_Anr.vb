' Binds the nested ANR data set of BPMandant and four of its fields to module globals, then looks
' up a salutation text in it. BPMandant_Anr_Initialisieren must succeed before either of the other
' routines is used, because both read BPMandant_Anr. The MANDANT_ANR key in BPTabelleInitialisiert
' makes later calls return at once.
Imports BpNT

Module mdlBPKonstMandant_Anr
	
	Public BPMandant_Anr As AutoDataSet
	Public BPMandant_Anr_bez As AutoField = Nothing
	Public BPMandant_Anr_AnrSb As AutoField = Nothing
	Public BPMandant_Anr_StdKz As AutoField = Nothing
	Public BPMandant_Anr_STDAnsKz As AutoField = Nothing

	Public Sub BPKonstMandant_Anr_init()
		' A field that ItemByName cannot supply is skipped, so its global keeps its previous
		' value, which is Nothing on the first run.
		On Error Resume Next
		
		BPMandant_Anr_bez = BPMandant_Anr.Fields.ItemByName("BEZ")
		BPMandant_Anr_AnrSb = BPMandant_Anr.Fields.ItemByName("AnrSB")
		BPMandant_Anr_StdKz = BPMandant_Anr.Fields.ItemByName("STDKz")
		BPMandant_Anr_STDAnsKz = BPMandant_Anr.Fields.ItemByName("STDAnsKz")
	End Sub

	Public Function BPMandant_Anr_Initialisieren() As Boolean
		If BPTabelleInitialisiert.Contains("MANDANT_ANR") Then Return True

		Try
			BPMandant_Anr = BPMandant.NestedDataSets.Item("ANR")
		Catch ex As Exception
			Meldung = "Fehler beim Versuch die Tabelle Anreden (Mandant) zu initialisieren." & vbCrLf
			Meldung = Meldung & ex.Message
			Protokoll.WriteEntry("BPMandant_Anr_Initialisieren: " & Meldung, 999)
			MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
			Return False
		End Try
		BPMandant_Anr.First()
		BPKonstMandant_Anr_init()
		' The key is recorded only after the lookup succeeded and the fields were bound, so a
		' failed lookup is tried again on the next call.
		BPTabelleInitialisiert.Add("MANDANT_ANR")
		Return True
	End Function

	Public Function BPGetMandant_Anr_Std_AnrSB(Optional ByVal Bezeichnung As String = "") As String

		Dim Std_AnrSB As String = ""
		Dim S_AnrSB As String = ""

		' Walks every ANR row. If several rows have StdKz set, or several Bez values match
		' Bezeichnung, the last one read wins. Bez is compared case-insensitively, so 'herr'
		' matches 'Herr'. The cursor is left at Eof.
		BPMandant.First()
		BPMandant_Anr.First()
		Do Until BPMandant_Anr.Eof
			If BooleanNotDBnull(BPMandant_Anr.Fields.Item("StdKz").Value, False) Then
				Std_AnrSB = StringNOTDBNull(BPMandant_Anr.Fields.Item("AnrSb").Text, "")
			End If
			If Not Bezeichnung = "" Then
				If StringNOTDBNull(BPMandant_Anr.Fields.Item("Bez").Text, "").ToLower = Bezeichnung.ToLower Then
					S_AnrSB = StringNOTDBNull(BPMandant_Anr.Fields.Item("AnrSb").Text, "")
				End If
			End If
			BPMandant_Anr.Next()
		Loop
		If Bezeichnung = "" Then
			If Std_AnrSB = "" Then
				Protokoll.WriteEntry("GetMandant_Anr_Std_AnrSB: Keine Standardanrede gefunden.", 999)
			End If
			Return Std_AnrSB
		Else
			' A non-empty Bezeichnung with no matching row falls back to the standard salutation,
			' which may itself be empty.
			If Not Bezeichnung = "" And S_AnrSB = "" Then
				Protokoll.WriteEntry("GetMandant_Anr_Std_AnrSB: Keine passende Serienbriefanrede gefunden zu: " & Bezeichnung & " - Standard-Anrede wird verwendet.", 999)
				If Std_AnrSB = "" Then
					Protokoll.WriteEntry("GetMandant_Anr_Std_AnrSB: Keine Standardanrede gefunden.", 999)
				End If
				Return Std_AnrSB
			End If
			Return S_AnrSB
		End If

	End Function

End Module
