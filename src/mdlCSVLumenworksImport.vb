' Reads tabular data from delimited text, dBase, Access and Excel files into a DataTable of a
' caller-supplied DataSet, and writes a DataTable back out as delimited text. Dateieinlesen is the
' entry point: it checks that the file exists, dispatches on Dateityp, and for CSV/TXT hands off
' to CSVImport_Dataset_Full, judging success only by the "Datensatzanzahl" prefix of the returned
' string. The OLE DB branches each remove any table of the target name, add an empty one and fill
' it through a data adapter, after which colons in column names are handed to Replacestr. Every
' failure is logged through Protokoll and ends at the Fehlerausgabe label, which shows the
' collected message and returns False. The three Subs parse into local objects only and route
' parse errors to LumenWorks_Framework_IO_CSV_Parseerror.
Imports System.Data.OleDb
Imports System.IO

Module mdlCSVLumenworksImport

    ''' <summary>
    ''' CSV Datei zeilenweise einlesen und die Werte anzeigen
    ''' </summary>
    Public Sub Zeilenweise_Einlesen_mit_Einem_Datareader()
        ' fieldCount and headers are captured once before the loop, so every record is indexed
        ' with the field count the reader reports at the start of the file.
        Dim fieldCount As Integer, headers As String()
        ' True makes the first line the header row and the comma is the delimiter; Using disposes
        ' the reader even when reading throws.
        Using csv As New LumenWorks.Framework.IO.Csv.CachedCsvReader( _
                        New IO.StreamReader("CSV Datei mit Pfad", System.Text.Encoding.Default), True, ","c)
            ' Viele Einstellungen sind möglich. siehe Hilfedatei. 
            csv.DefaultParseErrorAction = LumenWorks.Framework.IO.Csv.ParseErrorAction.RaiseEvent
            ' Bei Fehlern kann sich eine Ereignisroutine darum kümmenrn/
            fieldCount = csv.FieldCount
            headers = csv.GetFieldHeaders()
            ' The handler matters because DefaultParseErrorAction is RaiseEvent, so malformed
            ' records are reported through this event.
            AddHandler csv.ParseError, AddressOf LumenWorks_Framework_IO_CSV_Parseerror

            ' ReadNextRecord advances one record per call and returns False at the end of data, so
            ' a file holding only a header runs the loop zero times.
            While (csv.ReadNextRecord)
                ' hier Zeile verarbeiten
                For i As Integer = 0 To fieldCount - 1
                    Try
                        ' Die Reihenfolge der Aufgeteilten Felder entspricht der Reihenfolge
                        ' der Spalten in der CSV Datei
                        ' headers(i) enthält den Spaltennamen, sofern vorhanden (In der CSV Definition zweiter Parameter)
                    Catch ex As Exception
                        ' Fehlerbehandlung besser in dein Event LumenWorks_Framework_IO_CSV_Parseerror 
                        Exit For
                    End Try
                Next

            End While

        End Using


    End Sub
    ''' <summary>
    ''' Fehlerbehandlung bei einem Lesefehler
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e">Fehlerdetails</param>
    Public Sub LumenWorks_Framework_IO_CSV_Parseerror(ByVal sender As Object, ByVal e As LumenWorks.Framework.IO.Csv.ParseErrorEventArgs)
        ' Shows only the error text in a modal box, so reading pauses until the user confirms;
        ' e.Action is left as it is, so the reader continues as configured. CSVImport_Dataset_Full
        ' does not attach this handler.
        MessageBox.Show(e.Error.Message)
    End Sub

    ''' <summary>
    ''' CSV Datei einlesen und in ein Dataset übertragen
    ''' </summary>
    Public Sub Einlesen_in_Ein_Dataset()
        Dim ds As DataSet = Nothing
        Dim z As Long

        If Not ds Is Nothing Then
            ds.Clear()
            ds.Tables.Clear()
            ds.Dispose()
            ds = Nothing
        End If

        ' The table starts without columns; DataSet.Load builds them from the reader's field
        ' headers, and with no primary key on the new table Upsert adds every record as a new row.
        ds = New DataSet("CSV")
        ds.Tables.Add("CSVData")
        z = 0
        Using csv As New LumenWorks.Framework.IO.Csv.CachedCsvReader( _
                New IO.StreamReader("CSV Datei mit Pfad", System.Text.Encoding.Default), True, ","c)
            ' Viele Einstellungen sind möglich. siehe Hilfedatei. 
            csv.DefaultParseErrorAction = LumenWorks.Framework.IO.Csv.ParseErrorAction.RaiseEvent
            ' Bei Fehlern kann sich eine Ereignisroutine darum kümmenrn/
            AddHandler csv.ParseError, AddressOf LumenWorks_Framework_IO_CSV_Parseerror
            ' Load reads the reader to its end in one call; malformed records are passed to the
            ' ParseError handler attached above.
            ds.Load(csv, LoadOption.Upsert, "CSVData")
        End Using

    End Sub
    ''' <summary>
    ''' Es wird ein Dataset mit einer Tabelle erzeugt und in diese werden die csv Daten
    ''' eingefügt.
    ''' Hier wird feldweise übertragen auch wenn Werte fehlen.
    ''' </summary>
    Public Sub Einlesen_in_Ein_Dataset_mit_Zeilen()
        Dim ds As DataSet = Nothing, FieldsCount As Integer, i As Integer, numrecords As Integer
        numrecords = 0


        If Not ds Is Nothing Then
            ds.Clear()
            ds.Tables.Clear()
            ds.Dispose()
            ds = Nothing
        End If

        ds = New DataSet("CSV")
        ds.Tables.Add("CSVDataTable") ' Name der Tabelle ' CSVDatatable muss im Code noch mit Spalten gefüllt werden
        '' Falls der Header schon enthalten ist, können die Spalten schon über load mit übernommen werden, dann kann man mit 
        ' ds.Tables("CSVDataTable").Columns hier die Spaltentypen festlegen.
        Dim dstable As New DataTable
        Dim drow As DataRow
        ' 437 default United States
        Dim csv As New LumenWorks.Framework.IO.Csv.CachedCsvReader( _
            New IO.StreamReader("Pfad zur Datei", System.Text.Encoding.GetEncoding(437)), False, Chr(9), Chr(7), """"c, "#"c, LumenWorks.Framework.IO.Csv.ValueTrimmingOptions.All, 4096)
        ' Constructor arguments in order: no header, Chr(9) (tab) as delimiter, Chr(7) as quote,
        ' the double quote as escape, '#' marking comment lines, all values trimmed, a
        ' 4096-character buffer.
        csv.DefaultParseErrorAction = LumenWorks.Framework.IO.Csv.ParseErrorAction.RaiseEvent
        ' FieldsCount is read before any record is consumed and fixes both the number of columns
        ' created and the number of fields copied per row.
        FieldsCount = csv.FieldCount
        AddHandler csv.ParseError, AddressOf LumenWorks_Framework_IO_CSV_Parseerror
        ' With ReplaceByEmpty, a record shorter than FieldsCount yields empty strings for its
        ' missing trailing fields, so csv(i) below does not fail; a two-field line in a
        ' three-column file gets "" in the third column.
        csv.MissingFieldAction = LumenWorks.Framework.IO.Csv.MissingFieldAction.ReplaceByEmpty

        For i = 1 To FieldsCount
            ' Columns added without a name receive the DataTable defaults Column1, Column2, … in
            ' order, matching field indexes 0, 1, … used in the copy loop.
            ds.Tables("CSVDataTable").Columns.Add(New DataColumn()) ' Standardtyp is string. Man könnte dies auch setzen mit vorherigem Type.System.String
        Next

        numrecords = 0
        While csv.ReadNextRecord
            ' numrecords ends equal to the number of rows added to the table.
            numrecords += 1
            ' NewRow returns a fresh row on each pass, so reusing the drow variable leaves rows
            ' already added untouched.
            drow = ds.Tables("CSVDataTable").NewRow()
            For i = 0 To FieldsCount - 1
                ' Fields are copied by position only; column names play no part.
                drow(i) = csv(i)
            Next
            ds.Tables("CSVDataTable").Rows.Add(drow)
        End While
        csv.Dispose()

    End Sub

    ''' <summary>
    ''' Variante 1
    ''' </summary>
    Public Function CSVImport_Dataset_Full(ByVal csvi As CSVImportDateiParams) As String
        ' count works as a state flag: 0 means Load has not failed and rows are still to be
        ' counted, -1 means Load threw and Meldung already holds the exception text.
        Dim count As Long = 0, Meldung As String = ""

        ' Unset settings receive defaults: system default encoding, no header row and, below, a
        ' comma delimiter.
        If IsNothing(csvi.Encodierung) Then
            csvi.Encodierung = System.Text.Encoding.Default
        End If
        If IsNothing(csvi.Quote) Then
            csvi.Quote = Chr(0) ' der Standardparameter wäre "
        End If
        If IsNothing(csvi.HasHeader) Then
            csvi.HasHeader = False ' kein Kopfzeile
        End If

        ' Remove throws when no table of that name exists, and the empty Catch makes that a no-op;
        ' the Add below then yields an empty table, so Load builds columns from the file. If
        ' Remove fails for another reason, the Add fails silently too and Load merges into the
        ' existing table.
        If csvi.Zieldataset.Tables.Count > 0 Then
            Try
                csvi.Zieldataset.Tables.Remove(csvi.ZielTabellenname)
            Catch ex As Exception

            End Try
        End If
        If IsNothing(csvi.TRENNER) Then
            csvi.TRENNER = ","c
        End If

        Try
            csvi.Zieldataset.Tables.Add(csvi.ZielTabellenname)
        Catch ex As Exception
        End Try

        count = 0
        Dim csv As LumenWorks.Framework.IO.Csv.CsvReader
        ' VARIANTE1 passes the quote, Chr(92) as escape, Chr(35) as comment character and trims
        ' all values; any other variant passes only header flag and delimiter and leaves the
        ' library defaults. The variable has the base type CsvReader.
        Try
            ' Parameter la Variante 1
            If csvi.ImportVariante = CSVImportVariante.VARIANTE1 Then
                ' 7 Parameter  ReadValue(StreamReader hasHeader As Boolean, delimiter As Char, quote As Char, escape As Char, comment As Char, trimmingOptions As ValueTrimmingOptions)
                csv = New LumenWorks.Framework.IO.Csv.CachedCsvReader(New IO.StreamReader(csvi.Quelldateiname, csvi.Encodierung), csvi.HasHeader, csvi.TRENNER, csvi.Quote, Chr(92), Chr(35), LumenWorks.Framework.IO.Csv.ValueTrimmingOptions.All)
            Else
                csv = New LumenWorks.Framework.IO.Csv.CachedCsvReader(New IO.StreamReader(csvi.Quelldateiname, csvi.Encodierung), csvi.HasHeader, csvi.TRENNER)
            End If
        Catch ex As Exception
            ' Open errors are logged and returned as text; since that text does not start with
            ' "Datensatzanzahl", Dateieinlesen treats it as a failure.
            mdlAllgemein.Meldung = "Datei kann nicht geöffnet werden: " & ex.Message
            Protokoll.WriteErrorEntry(mdlAllgemein.Meldung)
            Return mdlAllgemein.Meldung
        End Try

        ' AdvanceToNextLine skips a malformed line and keeps reading, so a bad line costs that row
        ' instead of aborting the load.
        csv.DefaultParseErrorAction = LumenWorks.Framework.IO.Csv.ParseErrorAction.AdvanceToNextLine
        Try
            csvi.Zieldataset.Load(csv, LoadOption.Upsert, csvi.ZielTabellenname)
        Catch ex As Exception
            Meldung = ex.Message
            count = -1
        End Try
        Try
            ' Rows are counted only when Load completed; a -1 from a failed Load is kept.
            If count = 0 Then
                count = csvi.Zieldataset.Tables(csvi.ZielTabellenname).Rows.Count
            End If

        Catch ex As Exception

        End Try
        ' The reader and its file are closed before returning, whether Load succeeded or not.
        csv.Dispose()
        ' Result mapping: 0 rows gives "Datensatzanzahl: 0", 250 rows give "Datensatzanzahl: 250";
        ' -1 matches no case, so the exception text from Load is returned. Dateieinlesen relies on
        ' this prefix.
        Select Case count
            Case Is = 0
                Meldung = "Datensatzanzahl: 0"
            Case Is > 0
                Meldung = "Datensatzanzahl: " & count.ToString
        End Select

        Return Meldung

    End Function
    ''' <summary>
    ''' Alle Importieranweisungen zusammenbinden
    ''' liest Datei ein und legt diese in einer Tabelle ab
    ''' Hier ist nicht vorgesehen das es Daten aus unterschiedlichen Dateinamen in eine Tabelle importiert 
    ''' werden sollen.
    ''' </summary>
    ''' <returns>True bei Erfolg, sonst False</returns>
    Public Function Dateieinlesen(ByVal ImportDateiParameter As CSVImportDateiParams) As Boolean
        Dim i As Integer
        Dim Importergebnis As String
        ' The existence check runs before the cursor changes; the message names the file type and
        ' target table to help trace which import failed.
        If Not IO.File.Exists(ImportDateiParameter.Quelldateiname) Then
            ' Pfad stimmt doch nicht. 
            Meldung = "Die Datei: " & vbCrLf & ImportDateiParameter.Quelldateiname & vbCrLf & "existiert nicht.(Typ:" & ImportDateiParameter.Dateityp & ", Tabellenname:" & ImportDateiParameter.ZielTabellenname & ")"
            Protokoll.WriteEntry("Dateieinlesen: " & Meldung, 999)
            GoTo Fehlerausgabe
        End If
        ' The wait cursor is reset on both exits, at the normal end and at Fehlerausgabe.
        Cursor.Current = Cursors.WaitCursor

        Meldung = ""
        ' Matching is case-insensitive through ToUpper, so "csv" and "Txt" take the same branch as
        ' "CSV".
        Select Case ImportDateiParameter.Dateityp.ToUpper
            Case Is = "CSV", "TXT"

                Meldung = "Einlesen: " & ImportDateiParameter.Quelldateiname & vbCrLf
                Meldung &= "Trennzeichen: " & ImportDateiParameter.TRENNER & vbCrLf
                Meldung &= "Hat Kopfzeile: " & IIf(ImportDateiParameter.HasHeader, "Ja", "Nein").ToString & vbCrLf
                Try
                    ' The quote is added to the log text only when StringNOTDBNull returns
                    ' something non-empty; exceptions here are ignored because the text only goes
                    ' to the log.
                    If Not StringNOTDBNull(ImportDateiParameter.Quote, "") = "" Then
                        Meldung &= "Quote: " & ImportDateiParameter.Quote
                    End If
                Catch ex As Exception
                End Try

                Protokoll.WriteEntry("Dateieinlesen: " & Meldung, 999)
                Importergebnis = CSVImport_Dataset_Full(ImportDateiParameter)
                ' Zero rows still count as success, because "Datensatzanzahl: 0" carries the
                ' prefix.
                If Importergebnis.StartsWith("Datensatzanzahl") Then
                    Meldung = "Erfolgreich: " & Importergebnis
                    Protokoll.WriteEntry("Dateieinlesen: " & Meldung, 999)
                Else
                    Meldung = "Beim Importieren gab es eine Fehlermeldung: " & vbCrLf & "Stimmt das Trennzeichen?" & vbCrLf & "Ist die Einstellung bzgl. Kopfzeile korrekt?" & vbCrLf & Importergebnis
                    Protokoll.WriteEntry("Dateieinlesen: " & Meldung, 999)
                    GoTo Fehlerausgabe
                End If

            Case Is = "DBF"

                Dim Verzeichnis, Dateiname, _
                DateinameOhne, ConnectionString As String
                ' The dBase driver takes the folder as data source and each file in it as a table,
                ' so path and file name are split; Daten\KUNDEN.DBF becomes Data Source Daten and
                ' table [KUNDEN.DBF].
                Verzeichnis = Path.GetDirectoryName(ImportDateiParameter.Quelldateiname)
                Dateiname = Path.GetFileName(ImportDateiParameter.Quelldateiname)

                DateinameOhne = Path.GetFileNameWithoutExtension(ImportDateiParameter.Quelldateiname)

                ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Verzeichnis & ";Extended Properties=dBASE IV;User ID=Admin;Password=" ' abhängig von Betriebssystem 4.0 oder 12.0

                Dim DBFConnection As OleDbConnection = New OleDbConnection(ConnectionString)

                ' The brackets let a file name containing a dot serve as the table name.
                Dim sqlselect As String = "Select * From [" & Dateiname & "]"
                Dim DBFAdapter As OleDbDataAdapter = New OleDbDataAdapter(sqlselect, DBFConnection)
                Dim DBFCommandBuilder As OleDbCommandBuilder = New OleDbCommandBuilder(DBFAdapter)

                'MissingSchemaAction.Add - Adds the necessary columns to complete the schema.
                'MissingSchemaAction.AddWithKey - Adds the necessary columns and primary key information to complete the schema.
                'MissingSchemaAction.Error - Generates an InvalidOperationException. 
                'MissingSchemaAction.Ignore - Ignores extra columns.

                DBFAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey

                ' AddWithKey, set above, makes Fill create the columns plus any primary key the
                ' provider reports; the old table is removed first (ignored if absent) so the
                ' schema is built fresh.
                Try
                    ImportDateiParameter.Zieldataset.Tables.Remove(ImportDateiParameter.ZielTabellenname)
                Catch ex As Exception
                End Try

                Try
                    ImportDateiParameter.Zieldataset.Tables.Add(ImportDateiParameter.ZielTabellenname)
                Catch ex As Exception
                    Meldung = "Beim Importieren gab es eine Fehlermeldung beim Hinzufügen einer leeren Tabelle: " & vbCrLf & ex.Message
                    Protokoll.WriteEntry("Dateieinlesen (DBF): " & Meldung, 999)
                    GoTo Fehlerausgabe
                End Try

                Try
                    ' The connection is never opened explicitly; Fill opens the closed connection
                    ' and closes it again afterwards.
                    DBFAdapter.Fill(ImportDateiParameter.Zieldataset, ImportDateiParameter.ZielTabellenname)
                Catch ex As Exception
                    Meldung = "Beim Importieren gab es eine Fehlermeldung: " & vbCrLf & ex.Message & vbCrLf
                    Meldung &= "Hinweis: DBASE Dateinamen dürfen nur 8 Zeichen lang sein!"
                    Protokoll.WriteEntry("Dateieinlesen (DBF): " & Meldung, 999)
                    GoTo Fehlerausgabe
                End Try


                DBFConnection.Close()

            Case Is = "MDB"
                Dim Dateiname As String, _
                 ConnectionString As String
                Dateiname = Path.GetFileNameWithoutExtension(ImportDateiParameter.Quelldateiname)

                ' Unlike the dBase branch, the .mdb file itself is the data source and its tables
                ' are found through the schema.
                ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ImportDateiParameter.Quelldateiname & ";"
                Dim ConnectionMDB As OleDbConnection = New OleDbConnection(ConnectionString)
                Try
                    ConnectionMDB.Open()
                Catch ex As Exception
                    ConnectionMDB.Dispose()
                    Meldung = "Fehler beim Versuch die Datei zu öffnen: " & vbCrLf
                    Meldung &= ex.Message
                    Protokoll.WriteEntry("Dateieinlesen (MDB): " & Meldung, 999)
                    GoTo Fehlerausgabe
                End Try


                ' http://msdn.microsoft.com/en-us/library/system.data.oledb.oledbschemaguid.tables.aspx
                Dim tablename As String = ""

                Try
                    ' The restriction array filters on table type "TABLE", leaving system tables
                    ' and views out; ItemArray(2) is the table name column. Each row overwrites
                    ' tablename, so the last listed table is imported: with Artikel then Kunden
                    ' listed, Kunden is read.
                    Dim tableDescription As DataTable = ConnectionMDB.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
                    For j As Integer = 0 To tableDescription.Rows.Count - 1
                        tablename = tableDescription.Rows(j).ItemArray(2).ToString()
                    Next
                Catch ex As Exception
                    ConnectionMDB.Dispose()
                    Meldung = "Fehler beim Versuch die Datei zu öffnen: " & vbCrLf
                    Meldung &= ex.Message
                    Protokoll.WriteEntry("Dateieinlesen (MDB): " & Meldung, 999)
                    GoTo Fehlerausgabe
                Finally
                    ' The connection is closed in Finally on both paths; Fill below reopens it on
                    ' its own.
                    ConnectionMDB.Close()
                End Try

                ' Brackets keep table names with spaces valid in the query.
                Dim selectcmd As String = "SELECT * FROM([" & tablename & "]);"

                Dim DBFAdapter As OleDbDataAdapter = New OleDbDataAdapter(selectcmd, ConnectionMDB)
                Dim DBFCommandBuilder As OleDbCommandBuilder = New OleDbCommandBuilder(DBFAdapter)

                'MissingSchemaAction.Add - Adds the necessary columns to complete the schema.
                'MissingSchemaAction.AddWithKey - Adds the necessary columns and primary key information to complete the schema.
                'MissingSchemaAction.Error - Generates an InvalidOperationException. 
                'MissingSchemaAction.Ignore - Ignores extra columns.

                DBFAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey

                ' As in the dBase branch, the target table is replaced by an empty one before Fill
                ' builds its schema.
                Try
                    ImportDateiParameter.Zieldataset.Tables.Remove(ImportDateiParameter.ZielTabellenname)
                Catch ex As Exception
                End Try

                Try
                    ImportDateiParameter.Zieldataset.Tables.Add(ImportDateiParameter.ZielTabellenname)
                Catch ex As Exception
                    Meldung = "Beim Importieren gab es eine Fehlermeldung beim Hinzufügen einer leeren Tabelle: " & vbCrLf & ex.Message
                    Protokoll.WriteEntry("Dateieinlesen (MDB): " & Meldung, 999)
                    GoTo Fehlerausgabe
                End Try

                Try
                    DBFAdapter.Fill(ImportDateiParameter.Zieldataset, ImportDateiParameter.ZielTabellenname)
                Catch ex As Exception
                    Meldung = "Beim Importieren gab es eine Fehlermeldung: " & vbCrLf & ex.Message
                    Protokoll.WriteEntry("Dateieinlesen (MDB): " & Meldung, 999)
                    GoTo Fehlerausgabe
                End Try


                ConnectionMDB.Close()

            Case Is = "XLS", "XLSX"

                Dim Dateiname As String
                Dateiname = Path.GetFileNameWithoutExtension(ImportDateiParameter.Quelldateiname)

                Dim ConnectionString As String
                ' XLS uses the Jet 4.0 provider with Excel 8.0, XLSX the ACE 12.0 provider with
                ' Excel 12.0; HDR follows HasHeader and decides whether the first row supplies
                ' column names, and IMEX=1 is set in all four cases.
                If ImportDateiParameter.Dateityp.ToUpper = "XLS" Then
                    If ImportDateiParameter.HasHeader Then
                        ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ImportDateiParameter.Quelldateiname & ";Extended Properties=" & """Excel 8.0;HDR=Yes;IMEX=1"""
                    Else
                        ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ImportDateiParameter.Quelldateiname & ";Extended Properties=" & """Excel 8.0;HDR=No;IMEX=1"""
                    End If
                Else
                    If ImportDateiParameter.HasHeader Then
                        ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ImportDateiParameter.Quelldateiname & ";Extended Properties=" & """Excel 12.0;HDR=Yes;IMEX=1"""
                    Else
                        ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ImportDateiParameter.Quelldateiname & ";Extended Properties=" & """Excel 12.0;HDR=No;IMEX=1"""
                    End If
                End If
                ' mit Hdr=NO liest er alles inkl Ü-Zeile. Leider sind die Spaltennamen dann doof. 
                ' Geht nur wenn kein Space in der Excel Mappe.
                ' andernfalls muss man mit Sql Kommandos arbeiten und z.b. [dies ist zeitraum]137725237 und dann redim.

                Dim objConnection As System.Data.OleDb.OleDbConnection = New System.Data.OleDb.OleDbConnection(ConnectionString)
                Dim arbeitsblatt As String = ""

                ' Open Database 
                Try
                    objConnection.Open() 'This line will open the connection............(1)
                Catch ex As Exception
                    objConnection.Dispose()
                    Meldung = "Fehler beim Versuch die Datei zu öffnen: " & vbCrLf
                    Meldung &= ex.Message
                    Protokoll.WriteEntry("Dateieinlesen (XLS): " & Meldung, 999)
                    GoTo Fehlerausgabe
                End Try

                ' For reading the Schema of Table from Excel Workbook........(2)

                ' http://msdn.microsoft.com/en-us/library/system.data.oledb.oledbschemaguid.tables.aspx
                Try
                    ' Rows are walked from last to first and each qualifying name overwrites
                    ' arbeitsblatt, so the first qualifying row in schema order wins: with
                    ' "Daten$" and "Tabelle2$", j=1 sets Tabelle2$, then j=0 sets Daten$.
                    Dim tableDescription As DataTable = objConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
                    For j As Integer = tableDescription.Rows.Count - 1 To 0 Step -1
                        ' USED_OLE$: besser kein Pseudo Arbeitsblatt einlesen.
                        If Not tableDescription.Rows(j).ItemArray(2).ToString.ToLower.Contains("filterdatabase") Then
                            ' Only names ending in "$" or in the quoted form "$'" count as
                            ' worksheets; named ranges without the "$" are passed over.
                            If tableDescription.Rows(j).ItemArray(2).ToString.EndsWith("$'") Or tableDescription.Rows(j).ItemArray(2).ToString.EndsWith("$") Then
                                arbeitsblatt = tableDescription.Rows(j).ItemArray(2).ToString
                            End If
                        End If
                    Next
                Catch ex As Exception
                    objConnection.Dispose()
                    Meldung = "Fehler beim Versuch die Datei zu öffnen: " & vbCrLf
                    Meldung &= ex.Message
                    Protokoll.WriteEntry("Dateieinlesen (XLS): " & Meldung, 999)
                    GoTo Fehlerausgabe
                Finally
                    ' Closed in Finally on both paths; the adapter below reopens the connection
                    ' for Fill.
                    objConnection.Close() ' This line will close the connection..............(3)
                End Try
                ' If no worksheet qualified, the branch stops here, before the target dataset is
                ' touched.
                If arbeitsblatt = "" Then
                    Meldung = "Kann kein Arbeistblatt in der Excel Datei finden."
                    Protokoll.WriteEntry("Dateieinlesen (XLS): " & Meldung, 999)
                    GoTo Fehlerausgabe
                End If

                ' A name wrapped in single quotes, such as 'Mein Blatt$', stays as it is; an
                ' unquoted name gets "$" appended if it lacks one.
                If Left(arbeitsblatt, 1) = "'" And Right(arbeitsblatt, 1) = "'" Then
                    ' ok nicht anfassen, 
                ElseIf Not Right(arbeitsblatt, 1) = "$" Then
                    arbeitsblatt = arbeitsblatt & "$"
                End If

                Dim selectcmd As String = "SELECT * FROM [" & arbeitsblatt & "];" ' $ muss bei diesem befehl wohl immer dabei sein

                Dim DBFAdapter As OleDbDataAdapter = New OleDbDataAdapter(selectcmd, objConnection)
                Dim DBFCommandBuilder As OleDbCommandBuilder = New OleDbCommandBuilder(DBFAdapter)


                'MissingSchemaAction.Add - Adds the necessary columns to complete the schema.
                'MissingSchemaAction.AddWithKey - Adds the necessary columns and primary key information to complete the schema.
                'MissingSchemaAction.Error - Generates an InvalidOperationException. 
                'MissingSchemaAction.Ignore - Ignores extra columns.

                DBFAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey

                ' The target table is replaced by an empty one, so the sheet's columns (from the
                ' header row when HDR=Yes) define the new schema.
                Try
                    ImportDateiParameter.Zieldataset.Tables.Remove(ImportDateiParameter.ZielTabellenname)
                Catch ex As Exception
                End Try

                Try
                    ImportDateiParameter.Zieldataset.Tables.Add(ImportDateiParameter.ZielTabellenname)
                Catch ex As Exception
                    Meldung = "Beim Importieren gab es eine Fehlermeldung beim Hinzufügen einer leeren Tabelle: " & vbCrLf & ex.Message
                    Protokoll.WriteEntry("Dateieinlesen (XLS): " & Meldung, 999)
                    GoTo Fehlerausgabe
                End Try

                Try
                    DBFAdapter.Fill(ImportDateiParameter.Zieldataset, ImportDateiParameter.ZielTabellenname)
                Catch ex As Exception
                    Meldung = "Beim Importieren gab es eine Fehlermeldung: " & vbCrLf & ex.Message
                    Protokoll.WriteEntry("Dateieinlesen (XLS): " & Meldung, 999)
                    GoTo Fehlerausgabe
                End Try

                objConnection.Close()
            Case Else
                Meldung = "Der Dateityp " & ImportDateiParameter.Dateityp & " kann nicht eingelesen werden."
                Protokoll.WriteEntry("Dateieinlesen: " & Meldung, 999)
                GoTo Fehlerausgabe
        End Select

        ' After any successful branch, every column name containing ':' is passed to Replacestr
        ' with ':' and '_'; each rename has its own Try so one failing rename does not stop the
        ' rest.
        For i = 0 To ImportDateiParameter.Zieldataset.Tables(ImportDateiParameter.ZielTabellenname).Columns.Count - 1
            Try
                If ImportDateiParameter.Zieldataset.Tables(ImportDateiParameter.ZielTabellenname).Columns(i).ColumnName.ToString.Contains(":") Then
                    ImportDateiParameter.Zieldataset.Tables(ImportDateiParameter.ZielTabellenname).Columns(i).ColumnName = Replacestr(ImportDateiParameter.Zieldataset.Tables(ImportDateiParameter.ZielTabellenname).Columns(i).ColumnName, ":", "_")
                End If
            Catch ex As Exception
            End Try
        Next
        Cursor.Current = Cursors.Default

        Return True

Fehlerausgabe:
        ' Every error path lands here: the cursor is reset, a non-empty Meldung is shown in an
        ' error box, and False is returned. Depending on where it failed, the target table may
        ' already be removed or replaced by an empty one.
        Cursor.Current = Cursors.Default
        If Meldung <> "" Then
            MessageBox.Show(Meldung, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
        End If
        Return False


    End Function

    ''' <summary>
    ''' Schreibt die Tabelle mit dem Trennzeichen in die Datei, bei MitKopfzeile zuerst die Spaltennamen.
    ''' Werte mit Trennzeichen, Anführungszeichen oder Zeilenumbruch stehen in Anführungszeichen.
    ''' </summary>
    Public Sub ExportDataSet2CSV(ByVal Quelldataset As DataSet, ByVal Tabellenname As String, ByVal Trenner As String, ByVal Dateiname As String, ByVal MitKopfzeile As Boolean)
        ' Tabellenname must name an existing table of Quelldataset, since its Columns and Rows are
        ' used without a check.
        Dim Tabelle As DataTable = Quelldataset.Tables(Tabellenname)
        ' Feld quotes a value when it contains any character of Trenner, a double quote, CR or LF,
        ' doubling inner quotes: with Trenner ";" the value a;"b" becomes "a;""b""", while abc is
        ' written unchanged.
        Dim Feld = Function(Wert As String) If(Wert.IndexOfAny((Trenner & """" & vbCrLf).ToCharArray()) >= 0, """" & Wert.Replace("""", """""") & """", Wert)
        ' False overwrites an existing file; the system default encoding matches the default used
        ' when importing.
        Using Schreiber As New IO.StreamWriter(Dateiname, False, System.Text.Encoding.Default)
            ' Column names in the header line go through the same quoting as values.
            If MitKopfzeile Then Schreiber.WriteLine(String.Join(Trenner, Tabelle.Columns.Cast(Of DataColumn).Select(Function(Spalte) Feld(Spalte.ColumnName))))
            For Each Zeile As DataRow In Tabelle.Rows
                ' Each item, DBNull included, passes through StringNOTDBNull with an empty default
                ' before quoting; rows are written in table order, one line each.
                Schreiber.WriteLine(String.Join(Trenner, Zeile.ItemArray.Select(Function(Wert) Feld(StringNOTDBNull(Wert, "")))))
            Next
        End Using
    End Sub

End Module
