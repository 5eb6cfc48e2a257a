''' <summary>
''' Drives catalogue unpacking and combining through the main window the way a user would, in a
''' temporary folder that is unique to each instance. The CSV files go into ABC_CSV\ABC_CSV through
''' Schreiben, and the log and data folder also sit under that folder. Kombinieren fills in the path
''' and the abbreviation, clicks Kombinieren while Meldungen counts the dialogs, and reads the
''' exported ABC_UL_ARTIKEL.CSV back with the program's own reader. Entpacken clicks both unpack
''' buttons in the same way. The tests cover merging, the demo limit, cancelling, a second click, a
''' worker error, a missing side file and an empty path.
''' </summary>
Public Class KatalogTests
    Implements IDisposable

    ''' <summary>
    ''' A new GUID gives every test its own folder, and Dispose deletes that folder with everything
    ''' inside it.
    ''' </summary>
    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "prilavel-katalog-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly Logdatei As String = Path.Combine(Ordner, "protokoll.log")
    ''' <summary>
    ''' No zip is written for the combine tests: they only place CSV files in the folder named like
    ''' the archive, ABC_CSV\ABC_CSV.zip, which Kombinieren enters as the path.
    ''' </summary>
    Private ReadOnly Katalog As String = Path.Combine(Ordner, "ABC_CSV", "ABC_CSV")
    Private ReadOnly Export As String = Path.Combine(Ordner, "ABC_CSV", "ABC_UL_ARTIKEL.CSV")

    Public Sub New()
        ' CreateDirectory builds the whole chain, so Ordner and ABC_CSV exist afterwards as well.
        Directory.CreateDirectory(Katalog)
        Protokoll = New Protokolldatei(Logdatei)
        ' A separate subfolder "daten" keeps the program's data apart from the catalogue files and
        ' the export.
        CommonAppDataFolder = Path.Combine(Ordner, "daten")
    End Sub

    ' Disposed, not closed: closing would store the window's layout in APPPARAMETER.
    Public Sub Dispose() Implements IDisposable.Dispose
        If Haupt IsNot Nothing Then Haupt.Dispose()
        Directory.Delete(Ordner, True)
    End Sub

    ''' <summary>
    ''' Holds the window opened by the last Fenster call, so Dispose can release it; it stays
    ''' Nothing in a test that never opens one.
    ''' </summary>
    Private Haupt As frmHauptform

    ' The main window without a loaded manufacturer, so that Hersteller_speichern (called by cmdKombinieren) changes none.
    Private Function Fenster() As frmHauptform
        Haupt = Oeffnen()
        Haupt.Felder_Leeren_hersteller()
        Return Haupt
    End Function

    Private Sub Schreiben(ByVal Datei As String, ByVal ParamArray Zeilen As String())
        ' Writes <Datei>.csv into the catalogue folder, one array element per line, so the first
        ' argument after the name is the header row.
        File.WriteAllLines(Path.Combine(Katalog, Datei & ".csv"), Zeilen)
    End Sub

    ' Wie ein Benutzer: gewählte Datei <Ordner>\ABC_CSV\ABC_CSV.zip, Kürzel ABC, Klick auf Kombinieren. Gibt den mit dem
    ' Leser des Programms zurückgelesenen Export, ohne Export Nothing. Mit angegebenem Pfad wird eine Meldung erwartet (leerer Pfad, Fehler).
    Private Function Kombinieren(Optional ByVal Waehrenddessen As Action(Of frmHauptform) = Nothing, Optional ByVal Pfad As String = Nothing) As DataTable
        Dim F As frmHauptform = Fenster()
        ' If(Pfad, ...) replaces only Nothing, so Pfad:="" stays an empty path and reaches the
        ' program's check for a missing file name.
        F.txtLokal_CSV.Text = If(Pfad, Path.Combine(Ordner, "ABC_CSV", "ABC_CSV.zip"))
        F.txtHSTKuerzel.Text = "ABC"
        If Waehrenddessen IsNot Nothing Then Waehrenddessen(F)
        Using Dialoge As New Meldungen()
            F.cmdKombinieren.PerformClick()
            ' Without a given path no dialog may appear; with one, exactly one dialog is expected,
            ' either the empty-path message or the worker's error.
            Assert.Equal(If(Pfad Is Nothing, 0, 1), Dialoge.Anzahl)
        End Using
        ' A run that was cancelled or failed leaves no export file, and the tests check for this
        ' Nothing.
        If Not File.Exists(Export) Then Return Nothing
        Dim Gelesen As New DataSet()
        ' The export is read with ';' as the separator, a header row and VARIANTE2 into a table
        ' named EXPORT; Assert.True requires the reader to report success.
        Assert.True(Dateieinlesen(New CSVImportDateiParams With {.Quelldateiname = Export, .Dateityp = "CSV", .TRENNER = ";"c, .HasHeader = True,
                                  .Zieldataset = Gelesen, .ZielTabellenname = "EXPORT", .ImportVariante = CSVImportVariante.VARIANTE2}))
        Return Gelesen.Tables("EXPORT")
    End Function

    Private Sub Artikel(ByVal Anzahl As Integer)
        ' Writes the header plus Anzahl rows "A<i>;Teil <i>"; for example, Artikel(2) writes three
        ' lines: the header, "A1;Teil 1" and "A2;Teil 2".
        Schreiben("artikel", {"Werksartikelnummer;Kurztext"}.Concat(Enumerable.Range(1, Anzahl).Select(Function(i) "A" & i & ";Teil " & i)).ToArray())
    End Sub

    ' Both unpack buttons are hidden in the window (cmdLokal_CSV_Unzip and grpboxBild not Visible): shown here to be clicked.
    Private Sub Entpacken(ByVal Katalogarchiv As String, ByVal Bildarchiv As String)
        Dim F As frmHauptform = Fenster()
        F.cmdLokal_CSV_Unzip.Visible = True
        F.grpboxBild.Visible = True
        F.txtLokal_CSV.Text = Katalogarchiv
        F.txtLOKAL_BILD.Text = Bildarchiv
        Using Dialoge As New Meldungen()
            F.cmdLokal_CSV_Unzip.PerformClick()
            F.cmdLokal_BILD_Unzip.PerformClick()
            ' Both clicks happen inside one Meldungen scope, so the count of 2 means one dialog
            ' per button.
            Assert.Equal(2, Dialoge.Anzahl)
        End Using
    End Sub

    <Fact>
    Public Sub Entpacken_InOrdnerNebenDemArchiv()
        Dim Archive = {Path.Combine(Ordner, "ABC_CSV.zip"), Path.Combine(Ordner, "ABC_BILD.zip")}
        For Each Archiv In Archive
            Using Zip As New Ionic.Zip.ZipFile()
                ' The entry lies in a subfolder "unter/", so the assertions also check that paths
                ' inside the archive are kept when unpacking.
                Zip.AddEntry("unter/" & Path.GetFileNameWithoutExtension(Archiv) & ".txt", "Inhalt")
                Zip.Save(Archiv)
            End Using
        Next
        Entpacken(Archive(0), Archive(1))
        ' Each archive is unpacked into a folder named after it without the extension, next to it:
        ' ABC_CSV.zip goes to Ordner\ABC_CSV.
        Assert.Equal("Inhalt", File.ReadAllText(Path.Combine(Ordner, "ABC_CSV", "unter", "ABC_CSV.txt")))
        Assert.Equal("Inhalt", File.ReadAllText(Path.Combine(Ordner, "ABC_BILD", "unter", "ABC_BILD.txt")))
        Assert.Equal("Alle Daten wurden entpackt.", Meldung)
    End Sub

    <Fact>
    Public Sub Entpacken_FehlendesArchiv_WirdGemeldet()
        ' Cleared beforehand, so the empty value asserted below cannot come from an earlier test's
        ' message.
        Meldung = ""
        Entpacken(Path.Combine(Ordner, "FEHLT.zip"), Path.Combine(Ordner, "FEHLT.zip"))
        Assert.Equal("", Meldung)
        ' A missing archive must not leave an empty target folder behind.
        Assert.False(Directory.Exists(Path.Combine(Ordner, "FEHLT")))
    End Sub

    <Fact>
    Public Sub Kombinieren_FuehrtKatalogZusammen()
        ' Read without a quote character, the quoted value holds a separator: A9 has one field too many and is skipped.
        Schreiben("artikel", "Werksartikelnummer;Kurztext;WARENGRUPPEN_ID;PRODUKTGRUPPEN_ID;RABATTGRUPPEN_ID;BONUSGRUPPEN_ID;LANGTEXTNUMMER",
                  "A1;Rohr 1/2"";W1;P1;R1;B1;L1",
                  "A9;""Muffe; verzinkt"";;;;;",
                  "A2;Spülkasten weiß;W1;;;;")
        Schreiben("artikelmasse", "Werksartikelnummer;Massangabe;Masswert;Masseinheit", "A1;Laenge;100;mm", "A1;DN;15;")
        Schreiben("gruppen", "GRUPPENART;GRUPPENNUMMER;GRUPPENBEZEICHNUNG", "WG;W1;Rohre", "PG;P1;Stahl", "RG;R1;Rabatt A", "BG;B1;Bonus 1")
        Schreiben("langtexte", "Langtextnummer;LANGTEXTZEILENNUMMER;Langtextzeile", "L1;1;Erste Zeile", "L1;2;Zweite Zeile")
        Schreiben("artikeldokumentenzuordnungen", "Werksartikelnummer;Dokument;Dokumententyp;Bild_Verwendung;Stellvertreterkennzeichen;Dokument_Bezeichnung;Dokument_Sortierreihenfolge",
                  "A2;Datenblatt.pdf;PDF;;0;Datenblatt;1")
        ' The folder name holds a semicolon, the CSV separator. The assignment row names
        ' Datenblatt.pdf while the file on disk is datenblatt.pdf, and DOK_PDF is expected to hold
        ' the path of the file on disk.
        Dim Dokument As String = Path.Combine(Ordner, "ABC_CSV", "Dokumente; Bilder", "datenblatt.pdf")
        Directory.CreateDirectory(Path.GetDirectoryName(Dokument))
        File.WriteAllText(Dokument, "%PDF")

        Dim Zeilen = Kombinieren().Rows.Cast(Of DataRow).ToArray()

        Assert.Equal({"A1", "A2"}, Zeilen.Select(Function(z) CStr(z("Werksartikelnummer"))))
        ' Each Massangabe value becomes three columns with the value as their suffix, so Laenge
        ' gives MASSANGABE_Laenge, MASSWERT_Laenge and MASSEINHEIT_Laenge. The row "A1;DN;15;" has
        ' no unit, which leaves MASSEINHEIT_DN empty. Group numbers are resolved to names through
        ' GRUPPENART, long text lines become LANGTEXTZEILE_<number>, and A1 has no document, so
        ' DOK_PDF is empty.
        Assert.Equal({"Rohr 1/2""", "W1", "L1", "Laenge", "100", "mm", "DN", "15", "", "Rohre", "Stahl", "Rabatt A", "Bonus 1", "Erste Zeile", "Zweite Zeile", ""},
                     {"Kurztext", "WARENGRUPPEN_ID", "LANGTEXTNUMMER", "MASSANGABE_Laenge", "MASSWERT_Laenge", "MASSEINHEIT_Laenge", "MASSANGABE_DN", "MASSWERT_DN", "MASSEINHEIT_DN",
                      "WARENGRUPPEN_BEZ", "PRODUKTGRUPPEN_BEZ", "RABATTGRUPPEN_BEZ", "BONUSGRUPPEN_BEZ", "LANGTEXTZEILE_1", "LANGTEXTZEILE_2", "DOK_PDF"}.Select(Function(s) CStr(Zeilen(0)(s))))
        ' A2 has only a goods group, so its product group and long text stay empty strings. Its
        ' single PDF row adds DOK_PDF plus the _STELLVERTRETER, _BEZ and _SORTIERUNG columns taken
        ' from the assignment row.
        Assert.Equal({"Spülkasten weiß", "Rohre", "", "", Dokument, "0", "Datenblatt", "1"},
                     {"Kurztext", "WARENGRUPPEN_BEZ", "PRODUKTGRUPPEN_BEZ", "LANGTEXTZEILE_1", "DOK_PDF", "DOK_PDF_STELLVERTRETER", "DOK_PDF_BEZ", "DOK_PDF_SORTIERUNG"}.Select(Function(s) CStr(Zeilen(1)(s))))
    End Sub

    <Fact>
    Public Sub Kombinieren_Demoversion_Behaelt50Artikel()
        Artikel(55)
        ' The flag is shared, so Finally resets it even when the assertion fails, and later tests
        ' run as the full version.
        PELTENEXLizenz.IST_DEMOVERSION = True
        Try
            ' 55 articles are written, and only A1 to A50 remain, in file order.
            Assert.Equal(Enumerable.Range(1, 50).Select(Function(i) "A" & i), Kombinieren().Rows.Cast(Of DataRow).Select(Function(z) CStr(z("Werksartikelnummer"))))
        Finally
            PELTENEXLizenz.IST_DEMOVERSION = False
        End Try
    End Sub

    <Fact>
    Public Sub Abbrechen_StopptWorkerUndFolgendeSchritte()
        Artikel(3)
        Schreiben("artikelmasse", "Werksartikelnummer;Massangabe;Masswert;Masseinheit", "A1;DN;15;mm")
        Schreiben("gruppen", "GRUPPENART;GRUPPENNUMMER;GRUPPENBEZEICHNUNG", "WG;W1;Rohre")
        Dim Status As String = ""
        ' The first progress report of the dimensions worker comes while it runs: then the user clicks Abbrechen.
        Assert.Null(Kombinieren(Sub(f) AddHandler f.lblPBarFortschritt.TextChanged,
                                    Sub()
                                        ' The empty-Status check makes the cancel click happen
                                        ' once, even though later progress texts raise TextChanged
                                        ' again. The status text is captured right after the
                                        ' click.
                                        If f.lblPBarFortschritt.Text.StartsWith("Artikelmasse") AndAlso Status = "" Then f.cmdAbbruch.PerformClick() : Status = f.txtStatus.Text
                                    End Sub))
        Assert.StartsWith("Abbruch bei Artikelmasse geklickt.", Status)
        ' The groups step, which would add WARENGRUPPEN_BEZ to the program's shared dataset, never
        ' ran after the cancel.
        Assert.False(SHKDataset.Tables("ARTIKEL").Columns.Contains("WARENGRUPPEN_BEZ"))
    End Sub

    ' A second click while a worker runs starts no second run.
    <Fact>
    Public Sub ZweiterKlick_WaehrendDesLaufs_StartetNichtNeu()
        Artikel(3)
        Schreiben("artikelmasse", "Werksartikelnummer;Massangabe;Masswert;Masseinheit", "A1;DN;15;mm")
        Dim Geklickt As Boolean = False
        Dim Ergebnis = Kombinieren(Sub(f) AddHandler f.lblPBarFortschritt.TextChanged,
                                       Sub()
                                           ' Geklickt is set before the click, so a TextChanged
                                           ' raised during the nested click cannot click again.
                                           If f.lblPBarFortschritt.Text.StartsWith("Artikelmasse") AndAlso Not Geklickt Then Geklickt = True : f.cmdKombinieren.PerformClick()
                                       End Sub)
        Assert.True(Geklickt)
        ' Exactly one export line in the log shows that the second click started no second run,
        ' and the next line shows that the first run still completed.
        Assert.Single(File.ReadAllLines(Logdatei).Where(Function(z) z.Contains("Tabelle Artikel wird nun exportiert.")))
        Assert.Equal("15", CStr(Ergebnis.Rows(0)("MASSWERT_DN")))
    End Sub

    ' The dimensions worker fails (the file has no unit column): its error is shown, and nothing is combined further or exported.
    <Fact>
    Public Sub FehlerImWorker_StopptFolgendeSchritteUndExport()
        Artikel(2)
        Schreiben("artikelmasse", "Werksartikelnummer;Massangabe;Masswert", "A1;DN;15")
        Schreiben("gruppen", "GRUPPENART;GRUPPENNUMMER;GRUPPENBEZEICHNUNG", "WG;W1;Rohre")
        ' With a path given, Kombinieren awaits one dialog: here the worker's error.
        Assert.Null(Kombinieren(Pfad:=Path.Combine(Ordner, "ABC_CSV", "ABC_CSV.zip")))
        Assert.StartsWith("Ein Fehler ist bei BGWArtikelmasse aufgetreten.", Meldung)
        Assert.False(SHKDataset.Tables("ARTIKEL").Columns.Contains("WARENGRUPPEN_BEZ"))
    End Sub

    <Fact>
    Public Sub Kombinieren_FehlendeNebendatei_WirdNurProtokolliert()
        Artikel(2)
        Schreiben("gruppen", "GRUPPENART;GRUPPENNUMMER;GRUPPENBEZEICHNUNG", "WG;W1;Rohre")
        ' First run with the groups file, so WARENGRUPPEN_BEZ exists before the file is deleted.
        Assert.True(Kombinieren().Columns.Contains("WARENGRUPPEN_BEZ"))
        ' Combined again without the groups file: nothing of the earlier groups may be left.
        File.Delete(Path.Combine(Katalog, "gruppen.csv"))
        ' Pfad is Nothing here, so Kombinieren also asserts that the missing file raised no
        ' dialog.
        Dim Ohne = Kombinieren()
        Assert.Equal({"Werksartikelnummer", "Kurztext"}, Ohne.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        Assert.Equal(2, Ohne.Rows.Count)
        ' The missing side file shows up only as this log entry.
        Assert.Contains("gruppen.csv existiert nicht.", File.ReadAllText(Logdatei))
    End Sub

    <Fact>
    Public Sub Kombinieren_OhneCsvPfad_MeldetUndEndet()
        Artikel(2)
        ' The empty string passes the If in Kombinieren unchanged; one dialog is expected, and no
        ' export file appears.
        Assert.Null(Kombinieren(Pfad:=""))
        Assert.Equal("Kein CSV Dateiname angegeben - so kann nichts eingelesen werden.", Meldung)
    End Sub

End Class
