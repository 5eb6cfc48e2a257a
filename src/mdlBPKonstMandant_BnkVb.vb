' Binds the mandant's bank-connection data set and writes one bank connection from the shared
' BPBankdaten structure into BPAdressen_BnkVb. A caller fills Zahlart, BLZ, KNr and Inhab, then
' calls BPBankdaten_Eintragen, which writes BLZNR and BkKuBez back into the structure. An existing
' row with the same BLZ and KNr is updated. Otherwise every existing row loses its standard flag
' and a new standard row is appended, with bank details looked up in BPBanken by BLZ.
Imports BpNT

Module mdlBPKonstMandant_BnkVb
	
	Public BPMandant_BnkVb As AutoDataSet
	Public BPMandant_BnkVb_Nr As AutoField = Nothing
	Public BPMandant_BnkVb_BnkVb As AutoField = Nothing
	''' <summary>
	''' Shared input and output record for BPBankdaten_Eintragen; its values persist between calls.
	''' </summary>
	Public BPBankdaten As BPBankdatenStruktur

	Public Structure BPBankdatenStruktur
		Dim Zahlart As Integer
		Dim BLZ As String
		Dim KNr As String
		Dim Inhab As String
		Dim BkKuBez As String
		Dim BLZNR As Integer
	End Structure

	Public Sub BPKonstMandant_BnkVb_init()
		On Error Resume Next
		
		BPMandant_BnkVb_Nr = BPMandant_BnkVb.Fields.ItemByName("Nr")
		BPMandant_BnkVb_BnkVb = BPMandant_BnkVb.Fields.ItemByName("BnkVb")
	End Sub
	Public Function BPMandant_BnkVb_Initialisieren() As Boolean
		If BPTabelleInitialisiert.Contains("MANDANT_BNKVB") Then Return True

		Try
			BPMandant_BnkVb = BPMandant.NestedDataSets.Item("BnkVb")
		Catch ex As Exception
			Meldung = "Fehler beim Versuch die Tabelle BnkVb (Bankverbindung bei Mandant) zu initialisieren." & vbCrLf
			Meldung = Meldung & ex.Message
			Protokoll.WriteEntry("BPMandant_BnkVb_Initialisieren: " & Meldung, 999)
			MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
			Return False
		End Try
		BPTabelleInitialisiert.Add("MANDANT_BNKVB")
		BPMandant_BnkVb.First()
		BPKonstMandant_BnkVb_init()
		Return True
	End Function

	Public Function BPMandant_BnkVb_Append() As String

		Try
			BPMandant_BnkVb.Append()
		Catch ex As Exception
			' The failed append is cancelled, then retried once after a 5000 ms pause. An empty
			' return means success; otherwise the combined message of both attempts, prefixed with
			' the caller, is logged and returned.
			BPMandant_BnkVb.Cancel()
			Meldung = "(1) Es gab einen Fehler beim Versuch einen Datensatz an die Tabelle Bankverbindung zu hängen." & vbCrLf
			Meldung = Meldung & ex.Message
			Threading.Thread.Sleep(5000)
			Try
				BPMandant_BnkVb.Append()
			Catch ex2 As Exception
				BPMandant_BnkVb.Cancel()
				Meldung = Meldung & vbCrLf
				Meldung = Meldung & "(2) Es gab auch beim zweiten Versuch einen Fehler einen Datensatz an die Tabelle Bankverbindung zu hängen." & vbCrLf
				Meldung = Meldung & ex2.Message
				Meldung = GetCallingProcedure() & vbCrLf & Meldung
				Protokoll.WriteErrorEntry("BPMandant_BnkVb_Append: " & Meldung)
				Return Meldung
			End Try
		End Try

		Return ""

	End Function

	Public Sub BPBankdaten_Eintragen()
		Protokoll.WriteEntry("Bankdaten_Eintragen: BLZ: " & BPBankdaten.BLZ & " - KNr: " & BPBankdaten.KNr, 999)
		' A null or empty BLZ or KNr stops the routine before any data set is touched.
		If StringNOTDBNull(BPBankdaten.BLZ, "") = "" Or StringNOTDBNull(BPBankdaten.KNr, "") = "" Then
			Meldung = "Bei den Bankdaten stimmt was nicht. BLZ und/oder KNR sind leer. Es werden keine Daten übernommen."
			Protokoll.WriteEntry("Bankdaten_Eintragen: " & Meldung, 999)
			Exit Sub
		End If

		BPAdressen_BnkVb.Indices.Item("BlzKtoNr").Select()
		BPAdressen_BnkVb.First()
		' The BLZ and KNr values set after SetKey act as the search key on the BlzKtoNr index for
		' GotoKey.
		BPAdressen_BnkVb.SetKey()
		BPAdressen_BnkVb.Fields.Item("BLZ").AsString = BPBankdaten.BLZ
		BPAdressen_BnkVb.Fields.Item("KNr").AsString = BPBankdaten.KNr
		If BPAdressen_BnkVb.GotoKey Then
			Try
				BPBankdaten.BLZNR = IntegerNotDBNull(BPAdressen_BnkVb.Fields.Item("Blznr").Value, 0)
				BPBankdaten.BkKuBez = BPAdressen_BnkVb.Fields.Item("BkKuBez").Text
				' Inhab, Zahlart and StdKz of the found row are overwritten; the row is posted at
				' the end of the routine.
				BPAdressen_BnkVb.Edit()
				BPAdressen_BnkVb.AutoSetSatzDatum = True
				BPAdressen_BnkVb.Fields.Item("Inhab").Text = BPBankdaten.Inhab
				BPAdressen_BnkVb.Fields.Item("Zahlart").AsInteger = BPBankdaten.Zahlart
				BPAdressen_BnkVb.Fields.Item("StdKz").Value = True
				Protokoll.WriteEntry("Bankdaten_Eintragen: Bankdaten wurden eingetragen.", 999)
			Catch ex As Exception
				Meldung = "Ein Fehler ist aufgetreten beim Versuch eine neue Bankverbindung anzulegen."
				Protokoll.WriteErrorEntry("Bankdaten_Eintragen: " & Meldung & " " & ex.Message)
			End Try
		Else
			Try
				BPAdressen_BnkVb.First()
				' Each row is edited and posted on its own, and errors are logged per row so the
				' loop goes on to the next one.
				Do Until BPAdressen_BnkVb.Eof = True
					Try
						BPAdressen_BnkVb.Edit()
						BPAdressen_BnkVb.AutoSetSatzDatum = True
						BPAdressen_BnkVb.Fields.Item("StdKz").Value = False
					Catch ex As Exception
						Meldung = "Ein Fehler ist aufgetreten: " & ex.Message
						Protokoll.WriteErrorEntry("mdlShopConnect: " & Meldung)
					End Try
					Try
						BPAdressen_BnkVb.Post()
					Catch ex As Exception
						Meldung = "Ein Fehler ist aufgetreten: " & ex.Message
						Protokoll.WriteErrorEntry("mdlShopConnect: " & Meldung)
					End Try

					BPAdressen_BnkVb.PostNestedDataSet()
					BPAdressen_BnkVb.Next()
				Loop
				Protokoll.WriteEntry("Bankdaten_Eintragen: bei vorhandenen Banken wurde der Standardhaken entfernt.", 999)
			Catch ex As Exception
				Meldung = "Ein Fehler ist aufgetreten bei vorhandenen Bankdaten das Standardkennzeichen zu entfernen."
				Protokoll.WriteErrorEntry("Bankdaten_Eintragen: " & Meldung & " " & ex.Message)
			End Try
			Try
				' An empty string from the append call is taken as success; otherwise no fields
				' are set, and the final Post below still runs.
				If BPAdressen_BnkVb_Append() = "" Then
					BPAdressen_BnkVb.AutoSetSatzDatum = True
					BPAdressen_BnkVb.Fields.Item("Zahlart").AsInteger = BPBankdaten.Zahlart
					BPAdressen_BnkVb.Fields.Item("StdKz").Value = True
					BPAdressen_BnkVb.Fields.Item("BLZ").Text = BPBankdaten.BLZ
					BPAdressen_BnkVb.Fields.Item("KNr").Text = BPBankdaten.KNr
					BPAdressen_BnkVb.Fields.Item("Inhab").Text = BPBankdaten.Inhab
					BPBanken.Indices.Item("BLZ").Select()
					BPBanken.First()
					BPBanken.SetKey()
					' Only the first index field, BLZ, is used for the search.
					BPBanken.KeyFieldCount = 1
					BPBanken.Fields.Item("BLZ").AsString = BPBankdaten.BLZ
					If BPBanken.GotoKey Then
						BPAdressen_BnkVb.Fields.Item("BLZNr").Value = BPBanken.Fields.Item("LfdNr").Value
						BPBankdaten.BLZNR = IntegerNotDBNull(BPBanken.Fields.Item("LfdNr").Value, 0)
						BPAdressen_BnkVb.Fields.Item("BkKuBez").Text = BPBanken.Fields.Item("KuBez").Text

						BPBankdaten.BkKuBez = BPBanken.Fields.Item("KuBez").Text
					Else
						' An unknown BLZ still gets a row, with BLZNr 0 and an empty short name.
						BPAdressen_BnkVb.Fields.Item("BLZNr").Value = 0
						BPBankdaten.BLZNR = 0
						BPBankdaten.BkKuBez = ""
					End If
					BPAdressen_BnkVb.Fields.Item("KartArt").Value = 0
					BPAdressen_BnkVb.Fields.Item("KartArtBild").Value = 0
				End If
			Catch ex As Exception
				Meldung = "Ein Fehler ist aufgetreten bei Bankdaten besorgen"
				Protokoll.WriteErrorEntry("Bankdaten_Eintragen: " & Meldung & " " & ex.Message)
			End Try
		End If
		' Both branches end here, so the edited or appended row is posted once, followed by
		' PostNestedDataSet.
		Try
			BPAdressen_BnkVb.Post()
			BPAdressen_BnkVb.PostNestedDataSet()
		Catch ex As Exception
			Meldung = "Ein Fehler ist aufgetreten bei Bankdaten - POST"
			Protokoll.WriteErrorEntry("Bankdaten_Eintragen: " & Meldung & " " & ex.Message)
		End Try
	End Sub
End Module
