''' <summary>
''' Formularfelder und Tabellen: ein kleines Formular wird aus einer Testtabelle geladen und in sie gespeichert.
''' </summary>
Public Class PureComponentsTests
    Implements IDisposable

    ''' <summary>
    ''' A folder with a unique name per instance serves as the log and data folder, and Dispose
    ''' deletes it.
    ''' </summary>
    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "prilavel-pure-" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' TEST_ plus twelve upper-case hex characters from a new GUID gives each instance its own
    ''' table; the name is put into the SQL text directly.
    ''' </summary>
    Private ReadOnly Tabelle As String = "TEST_" & Guid.NewGuid.ToString("N").Substring(0, 12).ToUpper
    Private ReadOnly F As New Form

    Public Sub New()
        Directory.CreateDirectory(Ordner)
        Protokoll = New Protokolldatei(Path.Combine(Ordner, "protokoll.txt"))
        CommonAppDataFolder = Ordner
        ' A temporary table: after an update the server's garbage collector keeps an ordinary table in use, so it would not drop.
        Abfrage("create global temporary table " & Tabelle & " (ID integer, NAME varchar(50), NOTIZ blob sub_type text, PARANAME varchar(50), DBLVALUE double precision) on commit preserve rows")
        ' Only row 1 gets PARANAME 'WERT' and a DBLVALUE; this is the row whose DBLVALUE
        ' Schreiben_Kommazahl reads back after writing the nudWERT control.
        Abfrage("insert into " & Tabelle & " (ID, NAME, PARANAME, DBLVALUE) values (1, 'Erster', 'WERT', 0)")
        Abfrage("insert into " & Tabelle & " (ID, NAME) values (2, 'Zweiter')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        F.Dispose()
        Abfrage("drop table " & Tabelle)
        Directory.Delete(Ordner, True)
    End Sub

    Private Function Wert(ByVal Spalte As String, ByVal ID As Integer) As Object
        ' The ID is bound as parameter @p0; the result is whatever Abfrage returns for the single
        ' selected column.
        Return Abfrage("select " & Spalte & " from " & Tabelle & " where ID = @p0", ID)
    End Function

    ''' <summary>Die Tabelle als Datenquelle, auf ihrer zweiten Zeile.</summary>
    Private Function Quelle() As BindingSource
        Dim Daten As New DataSet
        Dim T As DataTable = Daten.Tables.Add(Tabelle)
        T.Columns.Add("ID", GetType(Integer))
        T.Columns.Add("NAME")
        T.Rows.Add(1, "Erster")
        T.Rows.Add(2, "Zweiter")
        ' The in-memory copy has only the ID and NAME columns. With Position 1 the row with ID 2
        ' is current, and the save test expects row 1 to remain "Erster".
        Return New BindingSource(Daten, Tabelle) With {.Position = 1}
    End Function

    ' Controls from the designer have no Tag.
    <Fact>
    Public Sub Laden_Multi_LiestTabelleUndZeileDesAufrufs_ElementeOhneTag()
        ' The name txtNAME matches the NAME column; the unnamed Label added next is also on the
        ' form and must not stop the load.
        Dim Name As New PureComponents.EntrySet.Controls.EditBox With {.Name = "txtNAME"}
        F.Controls.Add(Name)
        F.Controls.Add(New Label)
        ' Loads the row with ID 2 into the form, so the edit box shows "Zweiter".
        Assert.True(Datenbindung_Herstellen_PureMULTI(F, Tabelle, 2))
        Assert.Equal("Zweiter", Name.Text)
    End Sub

    <Fact>
    Public Sub Speichern_Bindsource_AktuelleZeileDerTabelle_MitRichEditBox()
        Dim Notiz As New PureComponents.EntrySet.Controls.RichEditBox With {.Name = "txtNOTIZ", .Text = "Notiz"}
        F.Controls.Add(New PureComponents.EntrySet.Controls.EditBox With {.Name = "txtNAME", .Text = "Geändert"})
        F.Controls.Add(Notiz)
        Assert.True(FBFormulardatenSavePure_Bindsource(F, Quelle()))
        Assert.Equal({"Erster", "Geändert"}, {Wert("NAME", 1), Wert("NAME", 2)})
        ' A RichEditBox is compared with the stored NOTIZ through its TextFormatted value, not its
        ' Text.
        Assert.Equal(Notiz.TextFormatted, Wert("NOTIZ", 2))
    End Sub

    ' With comma decimals the control shows "1,50".
    <Fact>
    Public Sub Schreiben_Kommazahl()
        Dim Kultur As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' The thread culture is switched to one with comma decimals and restored in Finally, even
        ' when the write throws.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            F.Controls.Add(New NumericUpDown With {.Name = "nudWERT", .DecimalPlaces = 2, .Value = 1.5D})
            Assert.True(Pure_Formularfelder_Schreiben(F, Tabelle))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Kultur
        End Try
        ' Despite the comma display, the column must hold the number 1.5.
        Assert.Equal(1.5, CDbl(Wert("DBLVALUE", 1)))
    End Sub

End Class
