' Stand-in for the automation library of the ERP client (BpNT, not available here): datasets over the
' in-memory tables, with cursor, edit buffer, key search, ranges and nested tables, and their fields.
Namespace BpNT

    Public Interface IAutoDataSet14
        ReadOnly Property Fields As AutoFields
        Sub First()
        Sub Edit()
        Sub Cancel()
    End Interface

    ''' <summary>
    ''' A cursor on a table. The order follows the selected index, whose key fields are the fields
    ''' assigned after SetKey/EditKey or SetRangeStart/SetRangeEnd, in the order of assignment.
    ''' A nested dataset shows the rows held by the current record of its parent.
    ''' </summary>
    Public Class AutoDataSet
        Implements IAutoDataSet14
        Private ReadOnly App As Application, T As Table, Parent As AutoDataSet
        Private View As New List(Of Dictionary(Of String, Object)), ViewSrc As Object
        Private Pos As Integer, IdxName As String = "", RangeOn As Boolean, mEof As Boolean, mBof As Boolean
        ' Mode: 0 browse, 1 edit, 2 append, 3 key, 4 range start, 5 range end; B(Mode) takes the writes.
        Private Mode As Integer, B(5) As Dictionary(Of String, Object)
        Private ReadOnly Nested As New Dictionary(Of String, AutoDataSet)(StringComparer.OrdinalIgnoreCase)
        Public Property KeyFieldCount As Integer
        Public Property AutoSetSatzDatum As Boolean

        Friend Sub New(App As Application, T As Table, Parent As AutoDataSet)
            Me.App = App : Me.T = T : Me.Parent = Parent
            For i = 0 To 5 : B(i) = NewRow() : Next
            First()
        End Sub

        Private Shared Function NewRow() As Dictionary(Of String, Object)
            Return New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        End Function

        Private Function Src() As List(Of Dictionary(Of String, Object))
            If Parent Is Nothing Then Return T.Rows
            Dim p = Parent.Cur()
            If p Is Nothing Then Return New List(Of Dictionary(Of String, Object))
            If Not p.ContainsKey("@" & T.Name) Then p("@" & T.Name) = New List(Of Dictionary(Of String, Object))
            Return p("@" & T.Name)
        End Function

        Private Sub Sync()
            If Parent IsNot Nothing AndAlso Src() IsNot ViewSrc Then First()
        End Sub

        Private Function RowAt() As Dictionary(Of String, Object)
            Return If(Pos >= 0 AndAlso Pos < View.Count, View(Pos), Nothing)
        End Function

        Friend Function Cur() As Dictionary(Of String, Object)
            If Mode = 1 OrElse Mode = 2 Then Return B(Mode)
            Sync()
            Return RowAt()
        End Function

        Private Function Felder() As List(Of String)
            Return If(T.Idx.ContainsKey(IdxName), T.Idx(IdxName), New List(Of String))
        End Function

        Private Shared Function Wert(r As Dictionary(Of String, Object), f As String) As Object
            Return If(r.ContainsKey(f), r(f), Nothing)
        End Function

        Friend Shared Function Cmp(a As Object, b As Object) As Integer
            Dim aLeer = a Is Nothing OrElse IsDBNull(a), bLeer = b Is Nothing OrElse IsDBNull(b)
            If aLeer OrElse bLeer Then Return If(aLeer, If(bLeer, 0, -1), 1)
            If (TypeOf a Is Date OrElse TypeOf b Is Date) AndAlso IsDate(a) AndAlso IsDate(b) Then Return CDate(a).CompareTo(CDate(b))
            If IsNumeric(a) AndAlso IsNumeric(b) Then Return CDbl(a).CompareTo(CDbl(b))
            Return String.Compare(CStr(a), CStr(b), StringComparison.OrdinalIgnoreCase)
        End Function

        Private Sub Refresh(Optional Keep As Dictionary(Of String, Object) = Nothing)
            Dim s = Src()
            ViewSrc = s
            Dim q As IEnumerable(Of Dictionary(Of String, Object)) = s
            If RangeOn Then q = q.Where(Function(r) B(4).All(Function(k) Cmp(Wert(r, k.Key), k.Value) >= 0) AndAlso B(5).All(Function(k) Cmp(Wert(r, k.Key), k.Value) <= 0))
            Dim c = Comparer(Of Object).Create(AddressOf Cmp)
            Dim o As IOrderedEnumerable(Of Dictionary(Of String, Object)) = Nothing
            For Each f In Felder()
                Dim ff = f
                o = If(o Is Nothing, q.OrderBy(Function(r) Wert(r, ff), c), o.ThenBy(Function(r) Wert(r, ff), c))
            Next
            View = If(o, q).ToList()
            Pos = If(Keep Is Nothing, 0, Math.Max(View.IndexOf(Keep), 0))
            If View.Count = 0 Then mEof = True : mBof = True
        End Sub

        Private Sub Learn(Buf As Dictionary(Of String, Object))
            If Not T.Idx.ContainsKey(IdxName) Then T.Idx(IdxName) = New List(Of String)
            For Each k In Buf.Keys
                If Not T.Idx(IdxName).Contains(k, StringComparer.OrdinalIgnoreCase) Then T.Idx(IdxName).Add(k)
            Next
        End Sub

        Private Sub CheckBrowse()
            If Mode = 1 OrElse Mode = 2 Then Post()
            Mode = 0
        End Sub

        Friend Function GetVal(Name As String) As Object
            Dim r = If(Mode >= 3, B(Mode), Cur())
            Dim v As Object = Nothing
            If r IsNot Nothing AndAlso r.TryGetValue(Name, v) AndAlso v IsNot Nothing Then Return v
            Return DBNull.Value
        End Function

        Friend Sub SetVal(Name As String, v As Object)
            If Mode = 0 Then Throw New InvalidOperationException("Die Tabelle " & T.Name & " ist nicht im Bearbeitungsmodus.")
            B(Mode)(Name) = v
            If Mode < 3 Then T.AddField(Name)
        End Sub

        Friend Sub SelectIndex(Name As String)
            If Not T.Idx.ContainsKey(Name) Then T.Idx(Name) = New List(Of String)
            IdxName = Name
            Refresh(RowAt())
        End Sub

        Public ReadOnly Property Fields As AutoFields Implements IAutoDataSet14.Fields
            Get
                Return New AutoFields(Function(n) New AutoField(Me, n), Function() T.Fields.Select(Function(n) New AutoField(Me, n)).ToList())
            End Get
        End Property

        Public ReadOnly Property Indices As MBSInterfaces.AutoList(Of AutoIndex)
            Get
                Return New MBSInterfaces.AutoList(Of AutoIndex)(Function(n) New AutoIndex(Me, n), Function() T.Idx.Keys.Where(Function(n) n <> "").Select(Function(n) New AutoIndex(Me, n)).ToList())
            End Get
        End Property

        Public ReadOnly Property NestedDataSets As MBSInterfaces.AutoList(Of AutoDataSet)
            Get
                Dim Hole As Func(Of String, AutoDataSet) =
                    Function(n)
                        If Not Nested.ContainsKey(n) Then Nested(n) = New AutoDataSet(App, App.Tab(T.Name & "." & n), Me)
                        Return Nested(n)
                    End Function
                Return New MBSInterfaces.AutoList(Of AutoDataSet)(Hole, Function() New AutoDataSetInfo(App, T).NestedDataSets.Cast(Of AutoDataSetInfo).Select(Function(i) Hole(i.Name)).ToList())
            End Get
        End Property

        Public ReadOnly Property Eof As Boolean
            Get
                Sync()
                Return mEof
            End Get
        End Property

        Public ReadOnly Property Bof As Boolean
            Get
                Sync()
                Return mBof
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                Sync()
                Return View.Count
            End Get
        End Property

        Public Sub First() Implements IAutoDataSet14.First
            CheckBrowse()
            Refresh()
            mBof = True : mEof = View.Count = 0
        End Sub

        Public Sub Last()
            CheckBrowse()
            Refresh()
            Pos = View.Count - 1 : mEof = True : mBof = View.Count = 0
        End Sub

        Public Sub [Next]()
            Sync() : CheckBrowse()
            If Pos < View.Count - 1 Then Pos += 1 : mBof = False : mEof = False Else mEof = True
        End Sub

        Public Sub Prior()
            Sync() : CheckBrowse()
            If Pos > 0 Then Pos -= 1 : mBof = False : mEof = False Else mBof = True
        End Sub

        Public Sub Edit() Implements IAutoDataSet14.Edit
            If Mode = 1 OrElse Mode = 2 Then Return
            Dim r = Cur()
            If r Is Nothing Then Throw New InvalidOperationException("Die Tabelle " & T.Name & " hat keinen aktuellen Datensatz.")
            B(1) = New Dictionary(Of String, Object)(r, StringComparer.OrdinalIgnoreCase)
            Mode = 1
        End Sub

        Public Sub Append()
            CheckBrowse()
            B(2) = NewRow()
            Mode = 2
        End Sub

        Public Sub Post()
            Dim r As Dictionary(Of String, Object) = Nothing
            If Mode = 1 Then
                r = RowAt()
                For Each kv In B(1) : r(kv.Key) = kv.Value : Next
            ElseIf Mode = 2 Then
                r = B(2)
                Src().Add(r)
            End If
            Mode = 0
            If r IsNot Nothing Then Refresh(r) : mEof = False : mBof = False
        End Sub

        Public Sub Cancel() Implements IAutoDataSet14.Cancel
            Mode = 0
        End Sub

        Public Sub PostNestedDataSet()
            Post()
        End Sub

        ''' <summary>The store keeps no transactions, so none is started.</summary>
        Public Function TryStartTransaction() As Boolean
            Return False
        End Function

        Public Sub Rollback()
            Cancel()
        End Sub

        Public Sub SetSatzDatum(ErstDat As Date, ErstBzr As String, AendDat As Date, AendBzr As String)
            SetVal("ErstDat", ErstDat) : SetVal("ErstBzr", ErstBzr) : SetVal("LtzAend", AendDat) : SetVal("AendBzr", AendBzr)
        End Sub

        Public Sub SetupLtzAendDat(LtzAend As Date)
            SetVal("LtzAend", LtzAend)
        End Sub

        Public Sub SetKey()
            CheckBrowse()
            B(3) = NewRow() : KeyFieldCount = 0 : Mode = 3
        End Sub

        Public Sub EditKey()
            CheckBrowse()
            Mode = 3
        End Sub

        ''' <summary>Goes to the first record whose first KeyFieldCount key fields (all set ones if 0) match.</summary>
        Public Function GotoKey() As Boolean
            Dim K = B(3)
            Mode = 0
            Learn(K)
            Refresh(RowAt())
            Dim F = Felder().Take(If(KeyFieldCount > 0, KeyFieldCount, Felder().Count)).Where(Function(x) K.ContainsKey(x)).ToList()
            Dim i = View.FindIndex(Function(r) F.All(Function(x) Cmp(Wert(r, x), K(x)) = 0))
            If i < 0 Then Return False
            Pos = i : mEof = False : mBof = False
            Return True
        End Function

        Public Sub SetRangeStart()
            CheckBrowse()
            B(4) = NewRow() : Mode = 4
        End Sub

        Public Sub SetRangeEnd()
            CheckBrowse()
            B(5) = NewRow() : Mode = 5
        End Sub

        Public Sub ApplyRange()
            Mode = 0
            Learn(B(4)) : Learn(B(5))
            RangeOn = True
            First()
        End Sub

        Public Sub CancelRange()
            RangeOn = False
            First()
        End Sub
    End Class

    Public Class AutoFields
        Inherits MBSInterfaces.AutoList(Of AutoField)
        Friend Sub New(Getter As Func(Of String, AutoField), Lister As Func(Of IEnumerable))
            MyBase.New(Getter, Lister)
        End Sub
        Public Function ItemByName(Name As String) As AutoField
            Return Item(Name)
        End Function
    End Class

    Public Class AutoIndex
        Private ReadOnly D As AutoDataSet
        Public ReadOnly Property Name As String
        Friend Sub New(D As AutoDataSet, Name As String)
            Me.D = D : Me.Name = Name
        End Sub
        Public Sub [Select]()
            D.SelectIndex(Name)
        End Sub
        Public Function IndexFields(Feld As String) As AutoField
            Return New AutoField(D, Feld)
        End Function
    End Class

    Public Interface IAutoField
        ReadOnly Property Name As String
        ReadOnly Property FieldType As String
        ReadOnly Property Info As String
    End Interface

    ''' <summary>A field of the current record (or of the edit, key or range buffer).</summary>
    Public Class AutoField
        Implements IAutoField
        Private ReadOnly D As AutoDataSet
        Public ReadOnly Property Name As String Implements IAutoField.Name
        Friend Sub New(D As AutoDataSet, Name As String)
            Me.D = D : Me.Name = Name
        End Sub

        Public Property Value As Object
            Get
                Return D.GetVal(Name)
            End Get
            Set(v As Object)
                D.SetVal(Name, v)
            End Set
        End Property

        ' The value for the typed readers: Nothing for an empty field.
        Private ReadOnly Property Roh As Object
            Get
                Dim v = Value
                Return If(IsDBNull(v) OrElse (TypeOf v Is String AndAlso CStr(v) = ""), Nothing, v)
            End Get
        End Property

        Public Property Text As String
            Get
                Return If(Roh Is Nothing OrElse TypeOf Roh Is Array, "", CStr(Roh))
            End Get
            Set(v As String)
                Value = v
            End Set
        End Property

        Public Property AsString As String
            Get
                Return Text
            End Get
            Set(v As String)
                Value = v
            End Set
        End Property

        Public Property AsInteger As Integer
            Get
                Return CInt(Roh)
            End Get
            Set(v As Integer)
                Value = v
            End Set
        End Property

        Public Property AsBoolean As Boolean
            Get
                Return CBool(Roh)
            End Get
            Set(v As Boolean)
                Value = v
            End Set
        End Property

        Public Property AsDateTime As Date
            Get
                Return CDate(Roh)
            End Get
            Set(v As Date)
                Value = v
            End Set
        End Property

        Public ReadOnly Property FieldType As String Implements IAutoField.FieldType
            Get
                Return TypeOfValue(Value)
            End Get
        End Property

        Public ReadOnly Property Info As String Implements IAutoField.Info
            Get
                Return Name
            End Get
        End Property

        Public ReadOnly Property CanAccess As Boolean = True

        Public ReadOnly Property FieldInfo As AutoFieldInfo
            Get
                Return New AutoFieldInfo(Name, FieldType)
            End Get
        End Property

        Friend Shared Function TypeOfValue(v As Object) As String
            Select Case Type.GetTypeCode(If(v Is Nothing, GetType(String), v.GetType()))
                Case TypeCode.Byte, TypeCode.Int16, TypeCode.Int32, TypeCode.Int64 : Return "Integer"
                Case TypeCode.Single, TypeCode.Double, TypeCode.Decimal : Return "Float"
                Case TypeCode.DateTime : Return "DateTime"
                Case TypeCode.Boolean : Return "Boolean"
                Case Else : Return If(TypeOf v Is Byte(), "Bytes", "String")
            End Select
        End Function
    End Class

End Namespace
