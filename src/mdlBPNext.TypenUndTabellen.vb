Imports LumenWorks

Partial Module mdlBPNext


    Structure BPFeldInfo
        Dim BPFeldTyp As String
        Dim BPFeldBeschreibung As String

    End Structure

    Structure BPSuchbegriffBildung

        Dim Firstname As String
        Dim Lastname As String
        Dim Company As String
        Dim City As String
        ''' <summary>
        ''' Selects between the EIGEN and BP values of BPSuchbegriffBildungEnum; the name parts
        ''' above are held alongside it.
        ''' </summary>
        Dim Bildungaus As BPSuchbegriffBildungEnum


    End Structure

    Enum BPSuchbegriffBildungEnum
        EIGEN
        BP


    End Enum
    ''' <summary>
    ''' Gibt zurück, ob bei einem Artikel das System-Bitmuster bei den VarFlags gesetzt ist und setzt, wenn nicht.
    ''' </summary>
    ''' <param name="BPArtNr">Bestimmung des betreffenden Artikels.</param>
    ''' <returns>True, wenn Flags nicht gesetzt, oder False, wenn Flags gesetzt oder Artikelnr. nicht gefunden worden ist.</returns>
    Public Function BPCheckVarFlags_IndivSelektionen(BPArtNr As String) As Boolean

        ' The field reference is fetched again on every call, so it always belongs to the
        ' current BPArtikel2 data set.
        BPArtikel2_VarFlags = BPArtikel2.Fields("VarFlags")

        Dim Einstellung_Flags As Integer
        Dim Ltzaend As Date
        BPCheckVarFlags_IndivSelektionen = False
        ' With no enabled article variants, the function returns False at once and touches no
        ' record, even when the article exists and its bit is clear.
        If BPAnzahl_freigeschalteter_Artikelvarianten > 0 Then
            ' The key value must be written between SetKey and GotoKey on the "Nr" index. If
            ' no article has that number, GotoKey fails and the result stays False.
            BPArtikel2.Indices("Nr").Select()
            BPArtikel2.SetKey()
            BPArtikel2_ArtNr.AsString = BPArtNr
            If BPArtikel2.GotoKey() Then
                ' A null VarFlags counts as 0, so such an article gets exactly 64 written.
                Einstellung_Flags = IntegerNotDBNull(BPArtikel2_VarFlags.Value, 0)
                If Not IsBitSet(Einstellung_Flags, 6) Then
                    ' The last-change date is read before Edit, so the value handed to
                    ' SetupLtzAendDat is the one stored before this change.
                    Ltzaend = CDate(BPArtikel2.Fields("LtzAend").Value)
                    ' Edit, the field write and Post must stay in this order on the record
                    ' that GotoKey positioned. True is returned only after Post has run.
                    BPArtikel2.Edit()
                    BPArtikel2.SetupLtzAendDat(Ltzaend)
                    BPArtikel2_VarFlags.Value = Einstellung_Flags + 64
                    BPArtikel2.Post()
                    BPCheckVarFlags_IndivSelektionen = True
                End If

            End If
        End If
    End Function
    ''' <summary>
    ''' Adaption der Funktion DoubleNOTDBNull(Obg)  aus der Notes-Datei dev11mdlBPKonstanteUndFunktionen.
    ''' Die Funktion fügt noch die Abfrage hinzu, daß bei Strings ohne Inhalt ein Wert 0 zurückgegeben wird
    ''' und wertet Felder aus einem AutoDataSet auch darauf hin aus, ob sie leer sind.
    ''' </summary>
    Public Function BPDoubleNOTDBNull(obj As Object, Optional StandardwertWennNull As Double = 0) As Double
        Try

            ' Nothing and DBNull both return the default without any conversion.
            If (IsDBNull(obj) Or IsNothing(obj)) Then
                Return StandardwertWennNull
            Else


                If TypeOf obj Is String Then
                    ' An empty string returns the default. A string of blanks or any other
                    ' non-numeric text reaches CDbl, throws, and also ends at the default
                    ' through the Catch.
                    If CStr(obj) = "" Then
                        Return StandardwertWennNull
                    Else
                        ' CDbl parses with the current culture, so under a German culture
                        ' "1,5" gives 1.5.
                        Return CDbl(obj)
                    End If
                Else
                    ' For an AutoField its Value is converted. A DBNull value makes CDbl
                    ' throw, and the Catch turns that into the default.
                    If TypeOf obj Is BpNT.AutoField Then
                        Return CDbl(CType(obj, BpNT.AutoField).Value)
                    Else
                        Return CDbl(obj)
                    End If
                End If
            End If
        Catch ex As Exception
            ' Every conversion failure is swallowed here, so the caller cannot tell invalid
            ' input apart from a real value equal to the default.
            Return StandardwertWennNull
        End Try
    End Function

    ''' <summary>
    ''' Sucht in einem AutoDataSet nach dem Feldnamen. Ab der Version 7 hat
    ''' der entsprechende Zugriff auf das Feld-Array über eine Exeption.
    ''' Die Exeption soll hier aufgefangen werden, damit es auf Grund von
    ''' verschiedenen Datenbankversionen während  der Entwicklung nicht zu Fehlern kommt.
    ''' </summary>
    ''' <param name="BPTabelle">Der Tabellenname als String</param>
    ''' <param name="Feldname">Den Feldname als String</param>
    ''' <returns>Gibt zurück, ob ein eindeutiges Feld gefunden worden ist oder nicht.</returns>

    Public Function BPFieldExists(BPTabelle As BPTabellenname_Auswahl, Feldname As String) As Boolean
        Dim Feldverweis As String
        Try
            Select Case BPTabelle
                Case BPTabellenname_Auswahl.ABWARTIKELDATEN
                    ' Feldverweis is never used afterwards. Reading .Text is only there to
                    ' make the field lookup run, and to throw if the name is unknown.
                    Feldverweis = BPAbwArtikelDaten.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ADRESSEN
                    Feldverweis = BPAdressen.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ADRESSEN_BNKVB
                    Feldverweis = BPAdressen_BnkVb.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ADRESSEN_UMS
                    Feldverweis = BPAdressen_Ums.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ANSCHRIFTEN
                    Feldverweis = BPAnschriften.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ANSCHRIFTEN2
                    Feldverweis = BPAnschriften2.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ANSPRECHPARTNER
                    Feldverweis = BPAnsprechpartner.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ANSPRECHPARTNER2
                    Feldverweis = BPAnsprechpartner2.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ARTIKEL
                    Feldverweis = BPArtikel.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ARTIKEL2
                    Feldverweis = BPArtikel2.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ARTIKELKATEGORIEN
                    Feldverweis = BPArtikelkategorien.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ARTIKELKATEGORIEN2
                    Feldverweis = BPArtikelkategorien2.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ARTIKELKATEGORIENZO
                    Feldverweis = BPArtikelkategorienZO.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ARTIKELLIEFERANTEN
                    Feldverweis = BPArtikelLieferanten.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ARTIKELSTUECKLISTE
                    Feldverweis = BPArtikelStueckliste.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ARTIKELZUSAETZE
                    Feldverweis = BPArtikelZusaetze.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.BENUTZER
                    Feldverweis = BPBenutzer.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.BESTELLEINGANG
                    Feldverweis = BPBestelleingang.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.BILDER
                    Feldverweis = BPBilder.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.DOKUMENTE
                    Feldverweis = BPDokumente.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.FREIETABELLE
                    ' For the free table only the data set at index 1 is checked.
                    Feldverweis = BPFreieTabelle(1).Fields(Feldname).Text
                Case BPTabellenname_Auswahl.GLOBALDATA
                    Feldverweis = BPGlobaldata.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.GLOBALDATA_LAE
                    Feldverweis = BPGlobalData_Lae.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.KONTAKTEARCHIV
                    Feldverweis = BPKontakteArchiv.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.KONTENPLAN
                    Feldverweis = BPKontenplan.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.LAGER
                    Feldverweis = BPLager.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.LAGER2
                    Feldverweis = BPLager2.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.LAGERBESTAND
                    Feldverweis = BPLagerbestand.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.MANDANT
                    Feldverweis = BPMandant.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.MANDANT_ADRVTL
                    Feldverweis = BPMandant_AdrVtl.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.MANDANT_ARTAP
                    Feldverweis = BPMandant_ArtAP.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.MANDANT_EINH
                    Feldverweis = BPMandant_Einh.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.MANDANT_FRW
                    Feldverweis = BPMandant_FRW.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.MANDANT_LAGS
                    Feldverweis = BPMandant_Lags.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.MANDANT_STS
                    Feldverweis = BPMandant_Sts.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.MANDANT_UST
                    Feldverweis = BPMandant_Ust.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.MANDANT_ZAB
                    Feldverweis = BPMandant_Zab.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.SEPAMANDATE
                    Feldverweis = BPSepaMandate.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.VORGANG
                    Feldverweis = BPVorgang.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.VORGANGARCHIV
                    Feldverweis = BPVorgangarchiv.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.VORGANGPOSITION
                    Feldverweis = BPVorgangPosition.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.VORGANGPOSITIONARCHIV
                    Feldverweis = BPVorgangpositionArchiv.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.VERSAND
                    Feldverweis = BPVersand.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.VERSANDARCHIV
                    Feldverweis = BPVersandArchiv.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.VERSANDARTEN
                    Feldverweis = BPVersandarten.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.VORGANGARTEN
                    Feldverweis = BPVorgangarten.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.WARENGRUPPEN
                    Feldverweis = BPWarengruppen.Fields(Feldname).Text

            End Select
            Return True
        Catch ex As Exception
            ' Only an exception whose message contains this German text counts as "field
            ' missing". This depends on the wording and language of the data-layer message, so
            ' a differently worded error does not give False.
            If ex.Message.Contains("konnte nicht gefunden werden") Then
                Return False
            Else
                ' If building the detailed message fails, the shorter message without the
                ' table name is logged instead, so the original error text is never lost.
                Try
                    Meldung = "Beim Versuch herauszufinden, ob das Feld " &
                                    Feldname & " aus der Tabelle " & BPGetTabellenname(BPTabelle) & " existiert ist ein Fehler aufgetreten." & vbNewLine _
                                                        & ex.Message
                Catch exeption As Exception
                    Meldung = "Beim Versuch herauszufinden, ob ein Feld existiert ist ein Fehler aufgetreten: " & ex.Message
                End Try
                Protokoll.WriteErrorEntry(Meldung)
            End If
        End Try
        ' Every other exception is logged and the function still returns True, so a result of
        ' True alone does not prove the field could be read.
        Return True
    End Function

    ''' <summary>
    ''' Gibt den Namen der ausgewählten Tabelle zurück.
    ''' </summary>
    ''' <param name="BPTabelle">Tabellenname als Argument (kann ausgelesen werden.)</param>
    ''' <returns>Der Tabellenname oder ein leerer String.</returns>
    Public Function BPGetTabellenname(BPTabelle As BPTabellenname_Auswahl) As String
        ' Any member without a case below returns the empty string; VORGANGPOSITIONARCHIV is
        ' such a member.
        BPGetTabellenname = ""
        Select Case BPTabelle
            Case BPTabellenname_Auswahl.ABWARTIKELDATEN
                BPGetTabellenname = "AbwArtikeldaten"
            Case BPTabellenname_Auswahl.ADRESSEN
                BPGetTabellenname = "Adressen"
            Case BPTabellenname_Auswahl.ADRESSEN_BNKVB
                BPGetTabellenname = "Adressen_BnkVB"
            Case BPTabellenname_Auswahl.ADRESSEN_UMS
                BPGetTabellenname = "Adressen_Ums"
            ' Both members map to the same table name, so the returned name does not say which
            ' of the two data sets was meant.
            Case BPTabellenname_Auswahl.ANSCHRIFTEN, BPTabellenname_Auswahl.ANSCHRIFTEN2
                BPGetTabellenname = "Anschriften"
            Case BPTabellenname_Auswahl.ANSPRECHPARTNER, BPTabellenname_Auswahl.ANSPRECHPARTNER2
                BPGetTabellenname = "Ansprechpartner"
            Case BPTabellenname_Auswahl.ARTIKEL, BPTabellenname_Auswahl.ARTIKEL2
                BPGetTabellenname = "Artikel"
            Case BPTabellenname_Auswahl.ARTIKELKATEGORIEN, BPTabellenname_Auswahl.ARTIKELKATEGORIEN2
                BPGetTabellenname = "Artikelkategorien"
            Case BPTabellenname_Auswahl.ARTIKELKATEGORIENZO
                BPGetTabellenname = "ArtikelkategorienZO"
            Case BPTabellenname_Auswahl.ARTIKELLIEFERANTEN
                BPGetTabellenname = "Artikellieferanten"
            Case BPTabellenname_Auswahl.ARTIKELSTUECKLISTE
                BPGetTabellenname = "Artikelstückliste"
            Case BPTabellenname_Auswahl.ARTIKELZUSAETZE
                BPGetTabellenname = "Artikelzusätze"
            Case BPTabellenname_Auswahl.BENUTZER
                BPGetTabellenname = "Benutzer"
            Case BPTabellenname_Auswahl.BESTELLEINGANG
                BPGetTabellenname = "Bestelleingang"
            Case BPTabellenname_Auswahl.BILDER
                BPGetTabellenname = "Bilder"
            Case BPTabellenname_Auswahl.DOKUMENTE
                BPGetTabellenname = "Dokumente"
            Case BPTabellenname_Auswahl.FREIETABELLE
                BPGetTabellenname = "FreieTabelle"
            Case BPTabellenname_Auswahl.GLOBALDATA
                BPGetTabellenname = "Globaldata"
            Case BPTabellenname_Auswahl.GLOBALDATA_LAE
                BPGetTabellenname = "Globaldata_Lae"
            Case BPTabellenname_Auswahl.KONTAKTEARCHIV
                BPGetTabellenname = "Kontaktearchiv"
            Case BPTabellenname_Auswahl.KONTENPLAN
                BPGetTabellenname = "Kontenplan"
            Case BPTabellenname_Auswahl.LAGER, BPTabellenname_Auswahl.LAGER2
                BPGetTabellenname = "Lager"
            Case BPTabellenname_Auswahl.LAGERBESTAND
                BPGetTabellenname = "Lagerbestand"
            Case BPTabellenname_Auswahl.MANDANT
                BPGetTabellenname = "Mandant"
            Case BPTabellenname_Auswahl.MANDANT_ADRVTL
                BPGetTabellenname = "Mandant_AdrVtl"
            Case BPTabellenname_Auswahl.MANDANT_ARTAP
                BPGetTabellenname = "Mandant_ArtAp"
            Case BPTabellenname_Auswahl.MANDANT_EINH
                BPGetTabellenname = "Mandant_Einh"
            Case BPTabellenname_Auswahl.MANDANT_FRW
                BPGetTabellenname = "Mandant_Frw"
            Case BPTabellenname_Auswahl.MANDANT_LAGS
                BPGetTabellenname = "Mandant_Lags"
            Case BPTabellenname_Auswahl.MANDANT_STS
                BPGetTabellenname = "Mandant_STS"
            Case BPTabellenname_Auswahl.MANDANT_UST
                BPGetTabellenname = "Mandant_Ust"
            Case BPTabellenname_Auswahl.MANDANT_ZAB
                BPGetTabellenname = "Mandant_ZAB"
            Case BPTabellenname_Auswahl.SEPAMANDATE
                BPGetTabellenname = "SEPAMandate"
            Case BPTabellenname_Auswahl.VERSAND
                BPGetTabellenname = "Versand"
            Case BPTabellenname_Auswahl.VERSANDARCHIV
                BPGetTabellenname = "Versandarchiv"
            Case BPTabellenname_Auswahl.VERSANDARTEN
                BPGetTabellenname = "Versandarten"
            Case BPTabellenname_Auswahl.VORGANG
                BPGetTabellenname = "Vorgang"
            Case BPTabellenname_Auswahl.VORGANGARCHIV
                BPGetTabellenname = "Vorgangarchiv"
            Case BPTabellenname_Auswahl.VORGANGARTEN
                BPGetTabellenname = "Vorgangarten"
            Case BPTabellenname_Auswahl.VORGANGPOSITION
                BPGetTabellenname = "Vorgangposition"
            Case BPTabellenname_Auswahl.WARENGRUPPEN
                BPGetTabellenname = "Warengruppen"
        End Select


    End Function

    ''' <summary>
    ''' Bezeichnet die Tabellen der Datenbank.
    ''' </summary>
    Public Enum BPTabellenname_Auswahl
        ''' <summary>
        ''' Members are numbered by position starting at 0, so inserting one renumbers all that
        ''' follow. A new member needs its own case in BPFieldExists and in BPGetTabellenname,
        ''' or it is reported as existing without a lookup and gets no name.
        ''' </summary>
        ABWARTIKELDATEN
        ADRESSEN
        ADRESSEN_BNKVB
        ADRESSEN_UMS
        ANSCHRIFTEN
        ANSCHRIFTEN2
        ANSPRECHPARTNER
        ANSPRECHPARTNER2
        ARTIKEL
        ARTIKEL2
        ARTIKELKATEGORIEN
        ARTIKELKATEGORIEN2
        ARTIKELKATEGORIENZO
        ARTIKELLIEFERANTEN
        ARTIKELSTUECKLISTE
        ARTIKELZUSAETZE
        BENUTZER
        BESTELLEINGANG
        BILDER
        DOKUMENTE
        FREIETABELLE
        GLOBALDATA
        GLOBALDATA_LAE
        KONTAKTEARCHIV
        KONTENPLAN
        LAGER
        LAGER2
        LAGERBESTAND
        MANDANT
        MANDANT_ADRVTL
        MANDANT_ARTAP
        MANDANT_EINH
        MANDANT_FRW
        MANDANT_LAGS
        MANDANT_STS
        MANDANT_UST
        MANDANT_ZAB
        SEPAMANDATE
        VERSAND
        VERSANDARCHIV
        VERSANDARTEN
        VORGANG
        VORGANGARCHIV
        VORGANGARTEN
        VORGANGPOSITION
        VORGANGPOSITIONARCHIV
        WARENGRUPPEN
    End Enum

    ''' <summary>
    ''' Selektionsfeldstruktur für Massenupdates und Selektionslisten
    ''' </summary>
    Structure BPSelFeldStruct
        ''' <summary>
        ''' All three members are strings, so a selection number is kept as text and is not
        ''' checked as a number here.
        ''' </summary>
        Dim SelNumber As String
        Dim Fieldinfo As String
        Dim Fieldtype As String
    End Structure


    ''' <summary>
    ''' Abwicklung aller Vorgänge um den Umgang mit Bildern. Der Umgang mit Bildern ist vielschichtig und muss jeden Fall individuell betracht werden. 
    ''' </summary>
    Public Structure BPBildstruktur
        ''' <summary>
        ''' In welchem Datensatz bzw. zu welchem Datensatz
        ''' </summary>
        Dim SET_Tabellenname As BPTabellenname_Auswahl
        ''' <summary>
        ''' Feldnummer des zu lesenden ID-Felds. (Mandant, Artikel, Lieferanten usw)
        ''' </summary>
        Dim SET_IDFeld As String
        ''' <summary>
        ''' Setzt den Speicherort. Kann auch nur ein Pfad sein, ein Autoren ist dann nicht nötig. Auch Anhängseln eines Buchstabens (a-z) sind möglich.
        ''' Desweiteren kann auch eine Bild aus der internen Datenbank geholt werden, wenn z.B. angenommen wird, dass das Bild in Bilder.DateName liegt
        ''' besteht die Möglichkeit festzustellen, daß der Name mit Pfad als [B]C:\Bilder\0.jpg übermittelt wird.
        ''' </summary>
        Dim SET_Speicherort_mit_Name_ohne_Endung As String
        ''' <summary>
        ''' Setzt die Bildnummer, wenn nicht besondere Pfade vorliegen. Der Name des Bildes ist dann für die Anzeige direkt vorhanden.
        ''' </summary>
        Dim SET_Bildnummer As Integer
        ''' <summary>
        ''' Parameter, um nach einem Autoload im Mandanten nach einer Anpassung automatisch neue Einträge in die FTPQueue zu legen.
        ''' </summary>
        Dim SET_FTPQUEUE As Boolean
        ''' <summary>
        ''' Wird er auf true gesetzt, wird in der Datenbank wieder an die Stelle gegangen, wo man es am Ende verlassen hatte. Dies ist wichtig für Datentypen wie Artikel, Adressen usw, weil die Indexierung
        ''' in der Datenanbindungsschicht gehalten wird. Leider gibt es kein Feld, welches in der Struktur verfügbar ist und danach suchen könnte.
        ''' </summary>
        Dim SET_MitGotoKeySuche As Boolean
        ''' <summary>
        ''' The GET_ members hold results and the SET_ members above hold the settings passed
        ''' in; a new instance starts with every GET_ string as Nothing.
        ''' </summary>
        Dim GET_Bildname_ohne_Endung As String
        Dim GET_Bildname_mit_Endung As String
        Dim GET_Bildtyp As BPBildType
        Dim GET_Endung As String
        Dim GET_Fehlermeldung As String
        Dim GET_Integration As BPBildintegration
        Dim GET_Linkpfad As String
    End Structure


    Public Enum BPBildType
        JPG
        BMP
        PNG
        EMPTY
        ICON
        LINK
        METAFILE
        UNKNOWN
    End Enum

    Public Enum BPBildintegration
        IN_DB_EINGEBUNDEN       'Bilder sind in die Bilder.DateName eingebunden.
        IN_BILDERDB_EINGEBUNDEN       'Bilder sind in die Bilderdb.DateName eingebunden.
        AUF_PLATTE_VERLINKT     'Bilder sind nicht in der Datenbank enthalten und werden von der Platte geholt.
        KEIN_BILD_VORHANDEN     'Bildintegration konnte nicht ermittelt werden bzw. wird nicht genutzt, weil kein Bild integriert ist.
    End Enum


    ''' <summary>
    ''' kompakte Datenstruktur zur Kompatibilitätsprüfung
    ''' </summary>
    Structure BPKundendatenStruktur
        ''' <summary>
        ''' Declared As Object so that DBNull or Nothing read from a field can be held as they
        ''' are, which a String or Integer could not.
        ''' </summary>
        Dim Kundennummer As Object
        Dim Firmenname As Object
        Dim Postleitzahl As Object
        Dim Version As String
    End Structure

End Module
