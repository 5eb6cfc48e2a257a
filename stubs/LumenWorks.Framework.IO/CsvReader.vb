' Stand-in for the LumenWorks CSV reader (not available here): reads delimited text with CsvHelper and serves it as an IDataReader.
Namespace Global.LumenWorks.Framework.IO.Csv

    Public Enum ParseErrorAction
        [RaiseEvent]
        AdvanceToNextLine
    End Enum

    Public Enum MissingFieldAction
        ParseError
        ReplaceByEmpty
    End Enum

    Public Enum ValueTrimmingOptions
        None
        All
    End Enum

    Public Class ParseErrorEventArgs
        Public ReadOnly Property [Error] As Exception

        Public Sub New(err As Exception)
            [Error] = err
        End Sub
    End Class

    ''' <summary>Reads records one by one. The field count is fixed by the header row, or without one by the first record.
    ''' A malformed record (unclosed quote, more fields than that, or fewer unless MissingFieldAction is ReplaceByEmpty) is skipped;
    ''' with ParseErrorAction.RaiseEvent the ParseError event gets its exception first (without a handler it is thrown).</summary>
    Public Class CsvReader
        Implements IDataReader

        Private ReadOnly _csv As CsvHelper.CsvReader
        Private ReadOnly _hasHeaders As Boolean, _delimiter As Char, _quote As Char
        Private _headers As String() = {}, _record As String(), _next As String(), _count As Integer = -1, _closed As Boolean

        Public Property DefaultParseErrorAction As ParseErrorAction
        Public Property MissingFieldAction As MissingFieldAction
        Public Event ParseError(sender As Object, e As ParseErrorEventArgs)

        Public Sub New(reader As System.IO.TextReader, hasHeaders As Boolean, delimiter As Char)
            ' Trimming is set to None here, while the LumenWorks three-argument constructor trims
            ' unquoted values.
            Me.New(reader, hasHeaders, delimiter, """"c, """"c, "#"c, ValueTrimmingOptions.None)
        End Sub

        ''' <param name="quote">Chr(0): no quoting.</param>
        ''' <param name="bufferSize">Accepted; CsvHelper buffers by itself.</param>
        Public Sub New(reader As System.IO.TextReader, hasHeaders As Boolean, delimiter As Char, quote As Char, escape As Char, comment As Char, trimmingOptions As ValueTrimmingOptions, Optional bufferSize As Integer = 4096)
            _hasHeaders = hasHeaders : _delimiter = delimiter : _quote = quote
            ' CsvHelper knows only the double quote, escaped by doubling: other quote and escape characters are translated to that.
            If quote <> Chr(0) AndAlso (quote <> """"c OrElse escape <> quote) Then reader = New System.IO.StringReader(Swap(reader.ReadToEnd().Replace(escape & quote, quote & quote)))
            Dim trim = trimmingOptions = ValueTrimmingOptions.All
            _csv = CsvHelper.CsvReader.Create(reader, New CsvHelper.CsvReaderOptions With {.Separator = delimiter, .HasHeader = False,
                .Mode = If(quote = Chr(0), CsvHelper.CsvMode.NoEscape, CsvHelper.CsvMode.Rfc4180), .CommentPrefix = comment,
                .TrimWhitespace = trim, .TrimInsideQuotes = trim, .TrackLineNumbers = True, .MalformedData = CsvHelper.CsvMalformedDataHandling.Skip,
                .OnMalformedRecord = Sub(m) Fail(New FileIO.MalformedLineException("Fehlerhafter Datensatz (" & m.Reason.ToString() & ") in Zeile " & m.LineNumber & ": " & m.RawRecord.TrimEnd()))}, False)
        End Sub

        ' Exchanges the quote character and the double quote.
        Private Function Swap(s As String) As String
            If _quote = """"c OrElse _quote = Chr(0) Then Return s
            Return String.Concat(s.Select(Function(c) If(c = _quote, """"c, If(c = """"c, _quote, c))))
        End Function

        Private Sub Fail(ex As Exception)
            If DefaultParseErrorAction = ParseErrorAction.AdvanceToNextLine Then Return
            If ParseErrorEvent Is Nothing Then Throw ex
            RaiseEvent ParseError(Me, New ParseErrorEventArgs(ex))
        End Sub

        ' The next record's fields, Nothing at the end.
        Private Function Fetch() As String()
            If Not _csv.Read() Then Return Nothing
            Return Enumerable.Range(0, _csv.FieldCount).Select(Function(i) Swap(_csv.GetString(i))).ToArray()
        End Function

        Private Sub Start()
            If _count >= 0 Then Return
            _next = Fetch()
            If _hasHeaders Then _headers = If(_next, _headers) : _next = Nothing
            _count = If(_hasHeaders, _headers.Length, If(_next Is Nothing, 0, _next.Length))
        End Sub

        Public ReadOnly Property FieldCount As Integer Implements IDataRecord.FieldCount
            Get
                Start()
                Return _count
            End Get
        End Property

        Public Function GetFieldHeaders() As String()
            Start()
            Return _headers
        End Function

        Public Function ReadNextRecord() As Boolean
            Start()
            Do
                Dim f = If(_next, Fetch())
                _next = Nothing
                If f Is Nothing Then Return False
                If f.Length = _count OrElse (f.Length < _count AndAlso MissingFieldAction = MissingFieldAction.ReplaceByEmpty) Then
                    _record = f.Concat(Enumerable.Repeat("", _count - f.Length)).ToArray()
                    Return True
                End If
                Fail(New FileIO.MalformedLineException("Datensatz mit " & f.Length & " statt " & _count & " Feldern: " & String.Join(_delimiter, f)))
            Loop
        End Function

        Default Public ReadOnly Property Item(field As Integer) As String
            Get
                Return _record(field)
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
            _csv.Dispose()
        End Sub

        ' IDataReader, for DataSet.Load and DataTable.Load: columns named from the header row, all values strings.
        Public Function Read() As Boolean Implements IDataReader.Read
            Return ReadNextRecord()
        End Function
        Public Sub Close() Implements IDataReader.Close
            _closed = True
        End Sub
        Public ReadOnly Property IsClosed As Boolean Implements IDataReader.IsClosed
            Get
                Return _closed
            End Get
        End Property
        Public Function NextResult() As Boolean Implements IDataReader.NextResult
            Return False
        End Function
        Public ReadOnly Property Depth As Integer Implements IDataReader.Depth
            Get
                Return 0
            End Get
        End Property
        Public ReadOnly Property RecordsAffected As Integer Implements IDataReader.RecordsAffected
            Get
                Return -1
            End Get
        End Property
        Public Function GetSchemaTable() As DataTable Implements IDataReader.GetSchemaTable
            ' No schema table is built here, while the LumenWorks reader builds one with a row for
            ' each field.
            Return Nothing
        End Function
        Public Function GetName(i As Integer) As String Implements IDataRecord.GetName
            Return If(i < GetFieldHeaders().Length, _headers(i), "")
        End Function
        Public Function GetOrdinal(name As String) As Integer Implements IDataRecord.GetOrdinal
            Return Array.IndexOf(GetFieldHeaders(), name)
        End Function
        Public Function GetFieldType(i As Integer) As Type Implements IDataRecord.GetFieldType
            Return GetType(String)
        End Function
        Public Function GetDataTypeName(i As Integer) As String Implements IDataRecord.GetDataTypeName
            Return "String"
        End Function
        Public Function GetValue(i As Integer) As Object Implements IDataRecord.GetValue
            Return _record(i)
        End Function
        Public Function GetValues(values() As Object) As Integer Implements IDataRecord.GetValues
            Dim n = Math.Min(values.Length, _record.Length)
            Array.Copy(_record, values, n)
            Return n
        End Function
        Private ReadOnly Property ItemAt(i As Integer) As Object Implements IDataRecord.Item
            Get
                Return _record(i)
            End Get
        End Property
        Private ReadOnly Property ItemNamed(name As String) As Object Implements IDataRecord.Item
            Get
                Return _record(GetOrdinal(name))
            End Get
        End Property
        Public Function IsDBNull(i As Integer) As Boolean Implements IDataRecord.IsDBNull
            Return False
        End Function
        Public Function GetString(i As Integer) As String Implements IDataRecord.GetString
            Return _record(i)
        End Function
        Public Function GetBoolean(i As Integer) As Boolean Implements IDataRecord.GetBoolean
            Return CBool(_record(i))
        End Function
        Public Function GetByte(i As Integer) As Byte Implements IDataRecord.GetByte
            Return CByte(_record(i))
        End Function
        Public Function GetChar(i As Integer) As Char Implements IDataRecord.GetChar
            Return CChar(_record(i))
        End Function
        Public Function GetGuid(i As Integer) As Guid Implements IDataRecord.GetGuid
            Return New Guid(_record(i))
        End Function
        Public Function GetInt16(i As Integer) As Short Implements IDataRecord.GetInt16
            Return CShort(_record(i))
        End Function
        Public Function GetInt32(i As Integer) As Integer Implements IDataRecord.GetInt32
            Return CInt(_record(i))
        End Function
        Public Function GetInt64(i As Integer) As Long Implements IDataRecord.GetInt64
            Return CLng(_record(i))
        End Function
        Public Function GetFloat(i As Integer) As Single Implements IDataRecord.GetFloat
            Return CSng(_record(i))
        End Function
        Public Function GetDouble(i As Integer) As Double Implements IDataRecord.GetDouble
            Return CDbl(_record(i))
        End Function
        Public Function GetDecimal(i As Integer) As Decimal Implements IDataRecord.GetDecimal
            Return CDec(_record(i))
        End Function
        Public Function GetDateTime(i As Integer) As Date Implements IDataRecord.GetDateTime
            Return CDate(_record(i))
        End Function
        Public Function GetBytes(i As Integer, fieldOffset As Long, buffer() As Byte, bufferoffset As Integer, length As Integer) As Long Implements IDataRecord.GetBytes
            Throw New NotSupportedException()
        End Function
        Public Function GetChars(i As Integer, fieldoffset As Long, buffer() As Char, bufferoffset As Integer, length As Integer) As Long Implements IDataRecord.GetChars
            Throw New NotSupportedException()
        End Function
        Public Function GetData(i As Integer) As IDataReader Implements IDataRecord.GetData
            Throw New NotSupportedException()
        End Function
    End Class

    ''' <summary>The same reader; the program needs no cached access.</summary>
    Public Class CachedCsvReader
        Inherits CsvReader

        Public Sub New(reader As System.IO.TextReader, hasHeaders As Boolean, delimiter As Char)
            MyBase.New(reader, hasHeaders, delimiter)
        End Sub

        Public Sub New(reader As System.IO.TextReader, hasHeaders As Boolean, delimiter As Char, quote As Char, escape As Char, comment As Char, trimmingOptions As ValueTrimmingOptions, Optional bufferSize As Integer = 4096)
            MyBase.New(reader, hasHeaders, delimiter, quote, escape, comment, trimmingOptions, bufferSize)
        End Sub
    End Class

End Namespace
