''' <summary>
''' Das Hauptfenster, wie der Timer des Starts es öffnet.
''' </summary>
Friend Module Hauptfenster

    ''' <summary>Verbindet die Datenbank und zeigt frmHauptform (Standardinstanz); Meldungen beim Laden werden geschlossen.</summary>
    Public Function Oeffnen() As frmHauptform
        ' Connects before Show, because the form's loading reads from the database.
        Datenbank.Verbinden()
        Using New Meldungen()
            ' The default instance is created again when it is read after the form was closed,
            ' which the reopen test relies on.
            Global.PrilaVel.My.MyProject.Forms.frmHauptform.Show()
            ' Lets pending messages run while the Meldungen timer is still active, so windows
            ' raised during loading are closed.
            Application.DoEvents()
        End Using
        Return Global.PrilaVel.My.MyProject.Forms.frmHauptform
    End Function

    ''' <summary>Ein Klick in die Zeile des Herstellers mit dieser ID im Raster.</summary>
    Public Sub Klicken(ByVal F As frmHauptform, ByVal ID As String)
        ' First throws if no row has this ID in column 0.
        Dim Zeile = F.DGV_Hersteller.Rows.First(Function(z) z.Cells(0).Text = ID)
        ' Simulates a click on the name cell (column 1) of that row.
        F.DGVClick_Hersteller(New PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs(Zeile.Cells(1)))
    End Sub
End Module

''' <summary>
''' Beantwortet jedes Fenster, das nicht zum Programm gehört (Meldung, Dateiauswahl): trägt die Eingabe
''' in sein editierbares Kombinationsfeld ein (vorher steht dort der Vorschlag) und klickt die genannte Schaltfläche.
''' </summary>
Friend NotInheritable Class Antwort
    Implements IDisposable

    Public Anzahl As Integer = 0
    Public Vorschlag As String
    Private ReadOnly Schaltflaeche As String, Eingabe As String
    Private WithEvents Uhr As New Windows.Forms.Timer With {.Interval = 200, .Enabled = True}

    Public Sub New(ByVal Schaltflaeche As String, Optional ByVal Eingabe As String = Nothing)
        Me.Schaltflaeche = Schaltflaeche
        Me.Eingabe = Eingabe
    End Sub

    Private Sub Uhr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Uhr.Tick
        For Each Fenster As Form In Application.OpenForms.Cast(Of Form).ToList()
            ' Forms from the program's own assembly are skipped; every other form is answered.
            If Fenster.GetType.Assembly Is GetType(frmHauptform).Assembly Then Continue For
            Dim Elemente = AllControls(Fenster).Cast(Of Control)()
            If Eingabe IsNot Nothing Then
                ' Takes the first editable drop-down combo box, such as a file dialog's name box;
                ' what it held before is kept in Vorschlag.
                Dim Feld = Elemente.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                Vorschlag = Feld.Text
                Feld.Text = Eingabe
            End If
            Anzahl += 1
            ' Clicks the first button with exactly this text; First throws if the window has none.
            Elemente.OfType(Of Button).First(Function(b) b.Text = Schaltflaeche).PerformClick()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Uhr.Dispose()
    End Sub
End Class

''' <summary>
''' Drives the default instance of frmHauptform against the program's database; manufacturer rows
''' start with a random prefix and are removed in Dispose.
''' </summary>
Public Class HauptformTests
    Implements IDisposable

    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "prilavel-haupt-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly Praefix As String = "TEST_" & Guid.NewGuid.ToString("N").Substring(0, 12).ToUpper

    Public Sub New()
        Directory.CreateDirectory(Ordner)
        Protokoll = New Protokolldatei(Path.Combine(Ordner, "protokoll.txt"))
        CommonAppDataFolder = Ordner
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing the form saves its layout and lets the next test's Oeffnen build a new instance.
        Global.PrilaVel.My.MyProject.Forms.frmHauptform.Close()
        ' Also removes the test's renamed manufacturer rows, which begin with the prefix.
        Abfrage("delete from HERSTELLER where HSTNAME starting with @p0", Praefix)
        Directory.Delete(Ordner, True)
    End Sub

    <Fact>
    Public Sub Schliessen_Oeffnen_StelltFensterRasterAnmeldungWiederHer_LaedtErstenHersteller()
        ' Two rows ensure the grid has a first row to load.
        Abfrage("insert into HERSTELLER (HSTNAME) values (@p0)", Praefix & "A")
        Abfrage("insert into HERSTELLER (HSTNAME) values (@p0)", Praefix & "B")
        Dim F As frmHauptform = Oeffnen()
        F.Bounds = New Drawing.Rectangle(37, 41, 900, 700)
        F.DGV_Hersteller.Columns.First(Function(c) c.Text = "Hersteller").Width = 123
        F.txtSHKBenutzername.Text = "kunde"
        F.txtSHKKennwort.Text = "geheim"
        ' Closing stores bounds, column layout and login; the asserts below read these back from
        ' APPPARAMETER.
        F.Close()
        Dim Gespeichert As String = Abfrage("select STRINGVALUE from APPPARAMETER where PARANAME = 'SHKKENNWORT'")
        Assert.NotEqual("geheim", Gespeichert)
        Assert.NotEmpty(Gespeichert)
        Assert.Contains("Text:Hersteller@@@Width:123@@@", Abfrage("select STRINGVALUE from APPPARAMETER where PARANAME = 'LAYOUT_HERSTELLER'"))

        ' A new instance has to restore everything that was stored when the last one closed.
        F = Oeffnen()
        Assert.Equal(New Drawing.Rectangle(37, 41, 900, 700), F.Bounds)
        Assert.Equal(123, F.DGV_Hersteller.Columns.First(Function(c) c.Text = "Hersteller").Width)
        Assert.Equal({"kunde", "geheim"}, {F.txtSHKBenutzername.Text, F.txtSHKKennwort.Text})
        Assert.StartsWith("CS SHK Kombinierer V:", F.lblStatus_CSMProgrammversion.Text)
        Assert.StartsWith("Vollversion freigeschaltet - Lizenz bis: ", F.lblStatus_Lizenzbis.Text)
        Assert.Equal(CInt(Abfrage("select count(*) from HERSTELLER")), F.DGV_Hersteller.Rows.Count)
        ' After loading, the first manufacturer in the grid is the one shown.
        Assert.Equal(F.DGV_Hersteller.Rows(0).Cells(0).Text, F.lblID.Text)
    End Sub

    <Fact>
    Public Sub Hersteller_Neu_Auswaehlen_Speichern_Loeschen()
        Dim F As frmHauptform = Oeffnen()
        Dim Vorher As Object = Abfrage("select coalesce(max(ID), 0) from HERSTELLER")
        Using Meldung As New Antwort("OK")
            F.cmdNeu.PerformClick()
            Assert.Equal(1, Meldung.Anzahl)
        End Using
        ' The smallest matching ID above the previous maximum is the row this click created, not
        ' one left over from earlier.
        Dim ID As String = Abfrage("select min(ID) from HERSTELLER where HSTNAME = 'NEUER_HERSTELLER' and ID > @p0", Vorher).ToString
        Klicken(F, ID)
        Assert.Equal({ID, "NEUER_HERSTELLER", "?????"}, {F.lblID.Text, F.txtHstName.Text, F.txtHSTKuerzel.Text})

        ' A click saves the shown manufacturer before it loads the clicked one.
        F.txtHstName.Text = Praefix
        F.txtHSTKuerzel.Text = "TST"
        F.txtHstId.Text = "4711"
        F.chkMitPreise.Checked = True
        ' Clicking the row that is already shown saves it and loads it again, so the edited values
        ' must survive the round trip.
        Klicken(F, ID)
        Assert.Equal({Praefix, "TST", "4711", "True"}, {F.txtHstName.Text, F.txtHSTKuerzel.Text, F.txtHstId.Text, F.chkMitPreise.Checked.ToString})
        Dim Zeile = F.DGV_Hersteller.Rows.First(Function(z) z.Cells(0).Text = ID)
        Assert.Equal({Praefix, "TST"}, {Zeile.Cells(1).Text, Zeile.Cells(2).Text})

        F.txtLokal_CSV.Text = "/daten/TST.zip"
        F.txtWeb_Dok_ZO.Text = "http://portal/TST_DOKZ_GESAMT.zip"
        F.txtHstName.Text = Praefix & " Musterwerke"
        F.txtHSTKuerzel.Text = "MUS"
        F.cmdSpeichern.PerformClick()
        Assert.Equal({Praefix & " Musterwerke", "MUS"}, {Zeile.Cells(1).Text, Zeile.Cells(2).Text})
        Assert.Equal("/daten/TST.zip", Abfrage("select LOKAL_CSV from HERSTELLER where ID = @p0", ID))
        Assert.Equal("http://portal/TST_DOKZ_GESAMT.zip", Abfrage("select WEB_DOK_ZO from HERSTELLER where ID = @p0", ID))

        ' Answering No keeps the row; only Yes deletes it.
        Using Meldung As New Antwort("No")
            F.cmdLoeschen.PerformClick()
        End Using
        Assert.Equal(1, CInt(Abfrage("select count(*) from HERSTELLER where ID = @p0", ID)))
        Using Meldung As New Antwort("Yes")
            F.cmdLoeschen.PerformClick()
            Assert.Equal(1, Meldung.Anzahl)
        End Using
        Assert.Equal(0, CInt(Abfrage("select count(*) from HERSTELLER where ID = @p0", ID)))
        Assert.DoesNotContain(ID, F.DGV_Hersteller.Rows.Select(Function(z) z.Cells(0).Text))
    End Sub

    <Fact>
    Public Sub Assistenten_FuellenPortalURLs_AusHerstellerIDUndKuerzel()
        Dim F As frmHauptform = Oeffnen()
        F.grpBoxDownload.Visible = True ' hidden in the window's layout; shown so its buttons take clicks
        F.Felder_Leeren_hersteller()
        ' The padding is dropped: the URLs below contain "123".
        F.txtHstId.Text = " 123 "
        F.txtHSTKuerzel.Text = "ABC"
        F.chkMitPreise.Checked = True
        For Each Knopf In {F.cmdMagicWeb_CSV, F.cmdMagicWeb_Bild, F.cmdMagicWeb_Bild_ZO, F.cmdMagicWeb_Dok, F.cmdMagicWeb_Dok_ZO}
            Knopf.PerformClick()
        Next
        Const Portal As String = "http://www.shk-branchenportal.de/download/"
        ' With prices the CSV archive ends in _MP, without prices (checked below) in _OP.
        Assert.Equal(Portal & "catalog/123/DE/ABC_STANDARD/ABC_11_CSV_GESAMT_MP.zip", F.txtWeb_CSV.Text)
        Assert.Equal(Portal & "images/123/DE/ABC_BILDER_WEB_B.zip", F.txtWeb_Bild.Text)
        Assert.Equal(Portal & "images/123/DE/ABC_BILDZ_WEB_GESAMT.zip", F.txtWeb_Bild_ZO.Text)
        Assert.Equal(Portal & "images/123/DE/ABC_STANDARD/ABC_DOKUMENTE.zip", F.txtWeb_Dok.Text)
        Assert.Equal(Portal & "images/123/DE/ABC_STANDARD/ABC_DOKZ_GESAMT.zip", F.txtWeb_Dok_ZO.Text)
        F.chkMitPreise.Checked = False
        F.cmdMagicWeb_CSV.PerformClick()
        Assert.Equal(Portal & "catalog/123/DE/ABC_STANDARD/ABC_11_CSV_GESAMT_OP.zip", F.txtWeb_CSV.Text)
    End Sub

    ' Each "…" button offers the archive's file name and takes the chosen file.
    <Fact>
    Public Sub DreiPunkte_WaehlenLokaleArchive()
        Dim F As frmHauptform = Oeffnen()
        For Each Teil As Control In {F.grpboxBild, F.grpBoxDok, F.cmdLokal_Bild_ZO} ' hidden in the window's layout
            Teil.Visible = True
        Next
        F.Felder_Leeren_hersteller()
        F.txtHSTKuerzel.Text = "ABC"
        F.chkMitPreise.Checked = False
        Dim Knoepfe As New Dictionary(Of Button, TextBox) From {
            {F.cmdLokal_CSV, F.txtLokal_CSV}, {F.cmdLOKAL_BILD, F.txtLOKAL_BILD}, {F.cmdLokal_Bild_ZO, F.txtLokal_Bild_ZO},
            {F.cmdLOKAL_Dok, F.txtLOKAL_Dok}, {F.cmdLokal_Dok_ZO, F.txtLokal_Dok_ZO}}
        Dim Vorschlaege As New List(Of String)
        For Each Knopf In Knoepfe.Keys
            Dim Datei As String = Path.Combine(Ordner, Knopf.Name & ".zip")
            ' The file dialog's name box shows the suggestion, which is kept, and is then filled
            ' with Datei before Open is clicked.
            Using Dialog As New Antwort("Open", Datei)
                Knopf.PerformClick()
                Vorschlaege.Add(Dialog.Vorschlag)
            End Using
            Assert.Equal(Datei, Knoepfe(Knopf).Text)
        Next
        Assert.Equal({"ABC_11_CSV_GESAMT_OP.zip", "ABC_BILDER_WEB_B.zip", "ABC_BILDZ_WEB_GESAMT.zip", "ABC_DOKUMENTE.zip", "ABC_DOKZ_GESAMT.zip"}, Vorschlaege)
    End Sub

    ' The display area starts below the menu and ends with the window.
    <Fact>
    Public Sub Groessenaenderung_AnzeigeReichtBisZumFensterende()
        Dim F As frmHauptform = Oeffnen()
        ' A child form set as the display area, so the resize handler has something to place.
        AnzeigeFormular = New Form With {.TopLevel = False}
        Try
            F.Height = 640
            Assert.Equal({F.Menuleiste.Height, F.Height}, {AnzeigeFormular.Top, AnzeigeFormular.Bottom})
        Finally
            ' Reset to Nothing so later tests never see a disposed display form.
            AnzeigeFormular.Dispose()
            AnzeigeFormular = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub Hilfedatei_Fehlt_Meldung()
        Dim F As frmHauptform = Oeffnen()
        Using Meldung As New Meldungen()
            ' The help file is missing from the temp folder, so exactly one message appears and
            ' the log names the file.
            F.ToolStripMenuItemHilfedateiAufrufen.PerformClick()
            Assert.Equal(1, Meldung.Anzahl)
        End Using
        Assert.Contains("PrilaVel Anleitung.pdf nicht finden.", File.ReadAllText(Path.Combine(Ordner, "protokoll.txt")))
    End Sub

End Class
