Public Class BPNextTests
    Implements IDisposable

    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "prilavel-bpnext-" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Ordner)
        Protokoll = New Protokolldatei(Path.Combine(Ordner, "protokoll.txt"))
        ' A new client: the datasets of earlier tests belong to the old one.
        BPapp = New BpNT.Application()
        BPTabelleInitialisiert.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        BPTransactionStarted = False
        Directory.Delete(Ordner, True)
    End Sub

    ''' <summary>Appends one record with the given field name / value pairs.</summary>
    Private Shared Sub Anlegen(ByVal Tabelle As BpNT.AutoDataSet, ParamArray Werte() As Object)
        Tabelle.Append()
        For i = 0 To Werte.Length - 1 Step 2
            Tabelle.Fields(CStr(Werte(i))).Value = Werte(i + 1)
        Next
        Tabelle.Post()
    End Sub

    ' A failed write on the article suppliers drops the pending change, whether the client opened a
    ' transaction or not (the stand-in opens none; the second round stands for a client that does).
    <Fact>
    Public Sub BPAppendDataError_Artikellieferanten_VerwirftAenderung()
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
