Imports BpNT
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports FirebirdSql.Data.FirebirdClient

Partial Module mdlBPNext

    Public Function BPAdrSuchbegriffKorrektur(ByVal BPSuchbegriffVorgabe As BPSuchbegriffBildung) As String
        '' wandelt einen Adresssuchbegriff auf zulässige Zeichen um, Sonderzeichen werden in '-' gewandelt.
        '' es gibt die Möglichkeit einen Suchbegriff aus einem Text zu bilden
        '' Groß- und Kleinschreibung dürfte nicht die Eindeutigkeit verlieren

        Dim intPrmTemp As Byte
        Dim PrmWerte As Array
        Dim ValidC As String = BPAdressen_Suchbeg.FieldInfo.ValidChars
        Dim HString As String
        Dim i As Integer
        Dim HStringChar As String

        If (BPSuchbegriffVorgabe.Bildungaus = BPSuchbegriffBildungEnum.EIGEN) Then
            '' ansonsten nimm Firma's aus Adressen bzw. ersten und zweiten Namen aus Adressen
            If StringNOTDBNull(BPSuchbegriffVorgabe.Company, "") <> "" Then
                HString = BPSuchbegriffVorgabe.Company
            Else
                HString = BPSuchbegriffVorgabe.Lastname & BPSuchbegriffVorgabe.Firstname
            End If
            HString = UCase(StripHTML(HString))
            HString = HString.Replace(" ", "")

        Else
            ''hole Mandant_AdrP(1).MdtPRM.VPRMIX
            BPMandant.First()
            ' Prm is always read from the first record of Mandant_AdrP.
            BPMandant_AdrP.First()
            PrmWerte = BPMandant_AdrP.Fields.Item("Prm").Value
            ' Only the element at index 1 of the Prm array is read, and its bits select how the
            ' search key is built.
            intPrmTemp = CByte(PrmWerte.GetValue(1))
            If (intPrmTemp And 4) = 4 Then '' Parameter 4 ist gesetzt
                ''wenn ja, nimm Firma-Kurz
                If StringNOTDBNull(BPSuchbegriffVorgabe.Company, "") <> "" Then
                    HString = BPSuchbegriffVorgabe.Company
                    HString = UCase(StripHTML(HString))
                    ' These Replace calls remove the letters anywhere in the text, not only whole
                    ' words: "SCHNEIDER UND SOHN" becomes "SCHNEI  SOHN".
                    HString = HString.Replace("WO", "")
                    HString = HString.Replace("DER", "")
                    HString = HString.Replace("DIE", "")
                    HString = HString.Replace("DAS", "")
                    HString = HString.Replace("UND", "")
                Else
                    HString = BPSuchbegriffVorgabe.Lastname & BPSuchbegriffVorgabe.Firstname
                    HString = UCase(StripHTML(HString))
                    ''letzten Begriff bei Leerzeichen herausholen
                    HString = Mid(HString, InStrRev(HString, " ") + 1)
                End If

                ' The city is appended after the cut, so it counts toward the 25-character limit.
                If (intPrmTemp And 16) = 16 Then '' Parameter 16 ist gesetzt
                    ''wenn ja, Ort anhängen
                    HString = HString & ", " & StripHTML(BPSuchbegriffVorgabe.City)
                End If

            Else
                If StringNOTDBNull(BPSuchbegriffVorgabe.Company, "") <> "" Then
                    HString = BPSuchbegriffVorgabe.Company
                Else
                    HString = BPSuchbegriffVorgabe.Lastname & BPSuchbegriffVorgabe.Firstname
                End If
                HString = UCase(StripHTML(HString))
                HString = HString.Replace(" ", "")
            End If

        End If

        ' Len is read once, but each Replace swaps one character for one "-", so the length stays
        ' the same and the bound stays valid; Replace also changes every occurrence of that
        ' character at once.
        For i = 1 To Len(HString)
            HStringChar = Mid(HString, i, 1)
            If InStr(ValidC, HStringChar) = 0 Then
                HString = HString.Replace(HStringChar, "-")
            End If
        Next i
        HString = Replacestr(HString, "-", "")    '' doppelte "-" löschen

        ' This returns at most 25 characters, and shorter keys are unchanged.
        Return Left(HString, 25)

    End Function

    Public Function BPBuchungskonto_Anlegen(ByVal BPAdrNr As String, ByVal Suchbeg As String, Optional ByVal ReNa2 As String = "", Optional ByVal ReNa3 As String = "", Optional ByVal BktoNr As String = "") As String
        '' finde einen Kontenplan über BPKontenplan.KtoNr. Bei Neuanlage wird BPKontenplan.Bez mit ReNa2 und ReNa3, Kürzel mit Suchbeg belegt. 
        '' Steuerschlüssel wird mit 254 belegt, Sammelkonto wird nicht gekennzeichnet, ebenso wird keine Kennzeichnung
        '' für Eröffnungsbuchung gesetzt. Der Sachkonto wird für KZ05 OP's und KZ06 Zahlungen als Kategorie gekennzeichnet.
        '' Fehlen Suchbeg oder ReNa2 / ReNa3 werden diese aus vorhandenen Werten ergänzt 
        '' Falls Buchungskonto bereits ohne Suchbegriff existiert wird dieser ergänzt und Bezeichnung gefüllt

        Dim BPBuchungskonto_BRef As String

        ' With no account number given, the account number is the address number.
        If (BktoNr.Trim() = "") Then
            BktoNr = BPAdrNr
        End If

        ' The search key is cut to the field size so that the assignment fits.
        Suchbeg = Left(Suchbeg.Trim(), BPKontenplan.Fields.Item("Suchbeg").FieldInfo.Size)
        ReNa2 = Trim(ReNa2)
        ReNa3 = Trim(ReNa3)
        '' wenn ReNa2 und ReNa3 belegt sind fasse diese zusammen
        If ReNa2 <> "" AndAlso ReNa3 <> "" Then
            ReNa2 = ReNa2 + " " + ReNa3
        End If
        '' wenn ReNa2 nicht gefüllt ist, dann verwende Suchbeg als Alternative
        If ReNa2 = "" Then
            ReNa2 = Suchbeg
        End If

        ' If the field size cannot be read, the description stays empty rather than aborting.
        Try
            BPBuchungskonto_BRef = Left(ReNa2, BPKontenplan.Fields.Item("Bez").FieldInfo.Size)
        Catch ex As Exception
            BPBuchungskonto_BRef = ""
        End Try


        ' The lookup runs in a fixed order: select the "Nr" index, enter key mode, set KtoNr, then
        ' GotoKey.
        BPKontenplan.First()
        BPKontenplan.Indices.Item("Nr").Select()
        BPKontenplan.SetKey()
        BPKontenplan.Fields.Item("KtoNr").AsString = BktoNr
        ' An existing account only gets empty Suchbeg and Bez filled in, and existing values stay
        ' as they are. The account number is returned even if these edits fail, because such
        ' errors are only logged and the edit is cancelled.
        If BPKontenplan.GotoKey Then

            Try
                If StringNOTDBNull(BPKontenplan.Fields.Item("Suchbeg").Text, "") = "" Then
                    BPKontenplan.Edit()
                    BPKontenplan.Fields.Item("Suchbeg").Text = Suchbeg
                    BPKontenplan.Post()
                End If
            Catch ex As Exception
                Protokoll.WriteErrorEntry("BPKontenplan Suchbeg editieren: " & ex.Message)
                BPKontenplan.Cancel()
            End Try

            Try
                If StringNOTDBNull(BPKontenplan.Fields.Item("Bez").Text, "") = "" Then
                    ReNa2 = Trim(ReNa2)
                    BPKontenplan.Edit()
                    BPKontenplan.Fields.Item("Bez").Text = BPBuchungskonto_BRef
                    BPKontenplan.Post()
                End If
            Catch ex As Exception
                Protokoll.WriteErrorEntry("BPKontenplan Bez editieren: " & ex.Message)
                BPKontenplan.Cancel()
            End Try

            Return (BktoNr)
        End If

        ' On failure the caller gets the text "FEHLER" in place of an account number, so callers
        ' must check for it.
        If (BPKontenplan_Append() <> "") Then
            Return ("FEHLER")
        End If

        BPKontenplan.AutoSetSatzDatum = True
        BPKontenplan.Fields.Item("KtoNr").Text = BktoNr
        BPKontenplan.Fields.Item("Suchbeg").Text = Suchbeg
        BPKontenplan.Fields.Item("Bez").Text = BPBuchungskonto_BRef
        BPKontenplan.Fields.Item("Stschl").Value = 254
        BPKontenplan.Fields.Item("Sammelkz").AsBoolean = False
        BPKontenplan.Fields.Item("EBBuchKz").AsBoolean = True '' es gibt keine Eröffnungsbuchung für diesen Kontenplan
        BPKontenplan.Fields.Item("KeineOpKz").AsBoolean = False
        BPKontenplan.Fields.Item("Kategorie").AsInteger = 134218240

        Try
            BPKontenplan.Post()
            Protokoll.WriteEntryProcedure("Ein Kontenplan wurde mit der Kontonummer: " & BktoNr & " angelegt.", 999)
            Return (BktoNr)
        Catch ex As Exception
            Meldung = "Es gab einen Fehler beim Versuch einen Kontenplan anzulegen für AdrNr: " & BktoNr & _
                vbNewLine & ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            ' Cancel drops the unposted new record so the dataset does not stay in insert mode.
            BPKontenplan.Cancel()

            Return ("FEHLER")
        End Try

    End Function

    Public Sub BPFelder2Protokoll(ByVal Tabname As BPTabellenname_Auswahl)
        Dim TabZugriff As String
        Dim NeuField As AutoField
        Dim BPTabelleD As AutoDataSet
        Dim TabSelect As String = ""

        Protokoll.WriteEntry("-------------------------------------------------", 999)
        Select Case Tabname
            Case BPTabellenname_Auswahl.ARTIKEL
                TabSelect = "Artikel"
            Case BPTabellenname_Auswahl.ADRESSEN
                TabSelect = "Adressen"
            Case BPTabellenname_Auswahl.ANSCHRIFTEN
                TabSelect = "Anschriften"
            Case BPTabellenname_Auswahl.ANSPRECHPARTNER
                TabSelect = "Ansprechpartner"
            Case BPTabellenname_Auswahl.ARTIKELKATEGORIEN
                TabSelect = "Artikelkategorien"
            Case BPTabellenname_Auswahl.ARTIKELLIEFERANTEN
                TabSelect = "Artikellieferanten"
            Case BPTabellenname_Auswahl.ARTIKELSTUECKLISTE
                TabSelect = "ARTIKELSTUECKLISTE"
            Case BPTabellenname_Auswahl.ARTIKELZUSAETZE
                TabSelect = "ARTIKELZUSAETZE"
            Case BPTabellenname_Auswahl.DOKUMENTE
                TabSelect = "DOKUMENTE"
            Case BPTabellenname_Auswahl.LAGER
                TabSelect = "LAGER"
            Case BPTabellenname_Auswahl.LAGERBESTAND
                TabSelect = "LAGERBESTAND"
            Case BPTabellenname_Auswahl.MANDANT
                TabSelect = "MANDANT"
            Case BPTabellenname_Auswahl.VORGANG
                TabSelect = "VORGANG"
            Case BPTabellenname_Auswahl.VORGANGPOSITION
                TabSelect = "VORGANGPOSITION"
        End Select

        Try
            BPTabelleD = BPapp.DataSetInfos.Item(TabSelect).CreateDataSetEx()
        Catch ex As Exception
            Meldung = "Die Tabelle: " & TabSelect & " kann nicht initialisiert werden: " & ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            Exit Sub
        End Try

        ' The name is recorded only after CreateDataSetEx succeeded, and it is stored in upper
        ' case. BPTabelleInitialisiert must already exist, and repeated calls add duplicate
        ' entries.
        BPTabelleInitialisiert.Add(TabSelect.ToUpper())

        Protokoll.WriteEntry("", 999)
        Protokoll.WriteEntry("DATENFELDER TABELLE " & TabSelect.ToUpper(), 999)
        Protokoll.WriteEntry("", 999)
        Protokoll.WriteEntry("-------------------------------------------------", 999)
        For Each NeuField In BPTabelleD.Fields
            If NeuField.CanAccess Then
                ' In the log, "+" marks a field that can be accessed and "/" marks one that
                ' cannot.
                TabZugriff = " +"
            Else
                TabZugriff = " /"
            End If
            Protokoll.WriteEntry("  " & NeuField.Name & " - " & NeuField.Info & " (" & NeuField.FieldType & ")" & TabZugriff, 999)

        Next

    End Sub

End Module
