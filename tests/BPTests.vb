Public Class BPTests
    Implements IDisposable

    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "prilavel-bp-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly Logdatei As String = Path.Combine(Ordner, "protokoll.txt")

    Public Sub New()
        Directory.CreateDirectory(Ordner)
        Protokoll = New Protokolldatei(Logdatei)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        BPTransactionStarted = False
        Directory.Delete(Ordner, True)
    End Sub

    ' The start's client check reads the stand-in's data file; without the client it fails.
    <Fact>
    Public Sub BPgetKundendaten_AusDatendatei_GeaenderteUndFehlendeDatei()
        Dim Datei As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BpNT-Daten.xml")
        Dim Original As String = File.ReadAllText(Datei)
        Try
            Assert.True(BPgetKundendaten())
            Assert.Equal({"10001", "Musterfirma GmbH", "12345", "10.0.6012"}, {CStr(BPKundendaten.Kundennummer), CStr(BPKundendaten.Firmenname), CStr(BPKundendaten.Postleitzahl), CStr(BPKundendaten.Version)})
            File.WriteAllText(Datei, Original.Replace("Musterfirma GmbH", "Andere Firma KG").Replace("""12345""", """54321"""))
            Assert.True(BPgetKundendaten())
            Assert.Equal({"Andere Firma KG", "54321"}, {CStr(BPKundendaten.Firmenname), CStr(BPKundendaten.Postleitzahl)})
            File.Delete(Datei)
            Assert.False(BPgetKundendaten())
            Assert.Contains("FEHLER BPgetKundendaten: ", File.ReadAllText(Logdatei))
        Finally
            File.WriteAllText(Datei, Original)
            BPgetKundendaten()
        End Try
    End Sub

    ' Without the values the number is empty, which the start takes as too old.
    <Fact>
    Public Sub BPVersion_Registry_MitUndOhneWerte()
        Const Pfad As String = "Software\BpNT\Client"
        Dim Vorher As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Pfad)
        Dim Werte = {"VersionText", "VersionNr"}.ToDictionary(Function(n) n, Function(n) Vorher?.GetValue(n))
        Dim Angelegt As String = {"Software\BpNT", Pfad}.FirstOrDefault(Function(k) Microsoft.Win32.Registry.CurrentUser.OpenSubKey(k) Is Nothing)
        Dim Schluessel As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Pfad)
        Try
            Schluessel.SetValue("VersionText", "10.0") : Schluessel.SetValue("VersionNr", 6012)
            Assert.Equal("10.0|6012", BPVersion_Registry())
            Schluessel.DeleteValue("VersionText") : Schluessel.DeleteValue("VersionNr")
            Assert.Equal("|", BPVersion_Registry())
        Finally
            For Each Wert In Werte.Where(Function(w) w.Value IsNot Nothing)
                Schluessel.SetValue(Wert.Key, Wert.Value)
            Next
            Schluessel.Close()
            Vorher?.Close()
            If Angelegt IsNot Nothing Then Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(Angelegt)
        End Try
    End Sub

    ' A new client from the data file, with no table opened yet.
    Private Shared Sub NeuerClient()
        BPGetMandantList()
        BPTabelleInitialisiert.Clear()
    End Sub

    ' Appends one record from pairs of field name and value.
    Private Shared Sub Anlegen(Daten As BpNT.AutoDataSet, ParamArray FeldWerte() As Object)
        Daten.Append()
        For i = 0 To FeldWerte.Length - 1 Step 2
            Daten.Fields(CStr(FeldWerte(i))).Value = FeldWerte(i + 1)
        Next
        Daten.Post()
    End Sub

    ' The second address dataset reads KontDurch of its own record.
    <Fact>
    Public Sub BPAdressen2_KontDurch_AusEigenemDatensatz()
        NeuerClient()
        BPAdressen_Initialisieren()
        Anlegen(BPAdressen, "AdrNr", "100", "KontDurch", "Meier")
        Anlegen(BPAdressen, "AdrNr", "101", "KontDurch", "Schulz")
        BPAdressen2_Initialisieren()
        BPAdressen.First()
        BPAdressen2.Last()
        Assert.Equal("Schulz", BPAdressen2_KontDurch.Text)
    End Sub

    ' The range of a search is lifted afterwards, empty bounds search the whole table, and a full
    ' first range with nothing above von2 yet gives von2.
    <Fact>
    Public Sub BPgetNewLastAdrNr_Bereiche()
        NeuerClient()
        BPAdressen2_Initialisieren()
        For Each Nr In {100, 101, 5001}
            Anlegen(BPAdressen2, "AdrNr", Nr)
        Next
        Assert.Equal(102, BPgetNewLastAdrNr("100", "199", "5000"))
        Assert.Equal(5002, BPgetNewLastAdrNr("", "", ""))
        Assert.Equal(6000, BPgetNewLastAdrNr("100", "101", "6000"))
    End Sub

    ' An address without addresses gets the first number; a later search for another address sees
    ' that address's records.
    <Fact>
    Public Sub BPAnschriften2_NeueAnsNr()
        NeuerClient()
        BPAnschriften2_Initialisieren()
        Anlegen(BPAnschriften2, "AdrNr", "100", "AnsNr", 0)
        Anlegen(BPAnschriften2, "AdrNr", "100", "AnsNr", 1)
        Anlegen(BPAnschriften2, "AdrNr", "200", "AnsNr", 0)
        Assert.Equal(1, BPgetNewLastAnsNr("300"))
        Assert.Equal(2, BPgetNewLastAnsNr("100"))
        Assert.Equal(1, BPGetNewAnsNr("200"))
    End Sub

    ' With main categories only, the list ends at the last record.
    <Fact>
    Public Sub BPGetHauptKategorien_NurHauptkategorien()
        NeuerClient()
        BPArtikelKategorien_Initialisieren()
        Anlegen(BPArtikelkategorien, "Nr", 1, "ParentNr", 0)
        Anlegen(BPArtikelkategorien, "Nr", 2, "ParentNr", 0)
        Dim Liste = Threading.Tasks.Task.Run(Function() BPGetHauptKategorien())
        Assert.True(Liste.Wait(5000))
        Assert.Equal({1, 2}, Liste.Result.Cast(Of Integer))
    End Sub

    <Fact>
    Public Sub BPFreieTabelle_Edit_GewaehlteTabelle()
        NeuerClient()
        BPFreieTabelle_Initialisieren()
        Anlegen(BPFreieTabelle(3), "Nr", 1, "Bez", "alt")
        Assert.Equal("", BPFreieTabelle_Edit(3))
        BPFreieTabelle(3).Fields("Bez").Value = "neu"
        BPFreieTabelle(3).Post()
        Assert.Equal("neu", BPFreieTabelle(3).Fields("Bez").Text)
    End Sub

    ' Bank data of an existing connection update that connection.
    <Fact>
    Public Sub BPBankdaten_Eintragen_VorhandeneVerbindung()
        NeuerClient()
        BPAdressen_Initialisieren()
        Anlegen(BPAdressen, "AdrNr", "100")
        BPAdressen_BnkVb_Initialisieren()
        Anlegen(BPAdressen_BnkVb, "BLZ", "12345678", "KNr", "4711", "BkKuBez", "Sparkasse", "Inhab", "Alt")
        BPBankdaten = New BPBankdatenStruktur With {.BLZ = "12345678", .KNr = "4711", .Inhab = "Neu", .Zahlart = 1}
        BPBankdaten_Eintragen()
        Assert.Equal({"1", "Neu", "Sparkasse"}, {CStr(BPAdressen_BnkVb.RecordCount), BPAdressen_BnkVb.Fields("Inhab").Text, BPBankdaten.BkKuBez})
    End Sub

    ' Prices already at two decimals stay as they are when rounding up or down to two decimals.
    <Fact>
    Public Sub BPrunden_ZweiNachkommastellen_GenauerPreis()
        NeuerClient()
        BPMandant_Initialisieren()
        BPMandant_RDG_Initialisieren()
        Anlegen(BPMandant_Rdg, "Nr", 1, "RStelle", 18, "Runden", 2)
        Anlegen(BPMandant_Rdg, "Nr", 2, "RStelle", 18, "Runden", 0)
        BPMandant_Rundungsgruppe_einlesen()
        Assert.Equal(1.1, BPrunden(1, 1.1))
        Assert.Equal(0.29, BPrunden(2, 0.29))
    End Sub

    ' The archive's info sheets open beside the order's and read the archive's rows.
    <Fact>
    Public Sub BPVorgangArchiv_VIBL_NebenVorgang()
        NeuerClient()
        BPVorgang_Initialisieren()
        BPVorgang_VIBL_Initialisieren()
        BPVorgangArchiv_Initialisieren()
        Anlegen(BPVorgangarchiv, "BelegNr", "AR-1")
        Anlegen(BPVorgangarchiv.NestedDataSets("vibls"), "KUBEZ", "Lieferung")
        Assert.True(BPVorgangArchiv_VIBL_Initialisieren())
        Assert.Equal("Lieferung", BPVorgangArchiv_VIBL_KUBEZ.Text)
    End Sub

    ' A second initialisation keeps the dataset.
    <Fact>
    Public Sub BPSepaMandate_Initialisieren_Zweimal()
        NeuerClient()
        Assert.True(BPSepaMandate_Initialisieren())
        Dim Erste = BPSepaMandate
        Assert.True(BPSepaMandate_Initialisieren())
        Assert.Same(Erste, BPSepaMandate)
    End Sub

    ' A failed write on the article suppliers drops the pending change, whether the client opened a
    ' transaction or not (the stand-in opens none; the second round stands for a client that does).
    <Fact>
    Public Sub BPAppendDataError_Artikellieferanten_VerwirftAenderung()
        NeuerClient()
        BPArtikelLieferanten_Initialisieren()
        Anlegen(BPArtikelLieferanten, "ArtNr", "A1", "AdrNr", "L1", "StdPreis", 10.0)
        For Each Offen In {False, True}
            Assert.True(BPStartTransaction(BPTabellenname_Auswahl.ARTIKELLIEFERANTEN))
            BPTransactionStarted = Offen
            BPArtikelLieferanten.First()
            BPArtikelLieferanten.Edit()
            BPArtikelLieferanten_StdPreis.Value = 99.0
            Using New Antwort("Yes")
                Assert.True(BPAppendDataError(BPTabellenname_Auswahl.ARTIKELLIEFERANTEN, "Schreibfehler"))
            End Using
            BPArtikelLieferanten.First()
            Assert.Equal(10.0, CDbl(BPArtikelLieferanten_StdPreis.Value))
        Next
    End Sub

    ' A text line among the article lines is renumbered with them, so no number occurs twice.
    <Fact>
    Public Sub BPSortVorgangPositionen_TextzeileWirdMitNummeriert()
        NeuerClient()
        BPArtikel_Initialisieren()
        BPVorgangPosition_Initialisieren()
        Anlegen(BPArtikel, "ArtNr", "A1", "Gewicht", "10")
        Anlegen(BPArtikel, "ArtNr", "A2", "Gewicht", "5")
        Anlegen(BPVorgangPosition, "BelegNr", "R1", "ZeilenNr", 1, "PosNr", 1, "ArtNr", "A1")
        Anlegen(BPVorgangPosition, "BelegNr", "R1", "ZeilenNr", 2, "PosNr", 2, "ArtNr", "")
        Anlegen(BPVorgangPosition, "BelegNr", "R1", "ZeilenNr", 3, "PosNr", 3, "ArtNr", "A2")
        BPSortVorgangPositionen("R1", "Gewicht")
        Dim Zeilen As New List(Of String)
        BPVorgangPosition.First()
        While Not BPVorgangPosition.Eof
            Zeilen.Add(BPVorgangposition_ArtNr.Text & ":" & BPVorgangPosition.Fields("ZeilenNr").Text & "/" & BPVorgangPosition.Fields("PosNr").Text)
            BPVorgangPosition.Next()
        End While
        Assert.Equal({":1/1", "A1:3/3", "A2:2/2"}, Zeilen.OrderBy(Function(z) z).ToArray())
    End Sub

End Class
