' Stand-in for the automation library of the ERP client (BpNT, not available here): the application
' object and its table catalogue, over an in-memory record store filled from BpNT-Daten.xml.
Namespace BpNT

    Public Interface IAutoApplication16
        ReadOnly Property DataSetInfos As AutoDataSetInfos
    End Interface

    ''' <summary>Records and layout of one table; nested tables are named "Parent.Child".</summary>
    Friend Class Table
        Public Name As String
        Public Rows As New List(Of Dictionary(Of String, Object))
        Public Fields As New List(Of String)
        Public Idx As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)
        Public Sub AddField(n As String)
            If Not Fields.Contains(n, StringComparer.OrdinalIgnoreCase) Then Fields.Add(n)
        End Sub
    End Class

    ''' <summary>
    ''' Reads BpNT-Daten.xml beside BpNT.dll; a missing file throws, as an unreachable client would.
    ''' Tables and fields not in the file are created on first use.
    ''' </summary>
    Public Class Application
        Implements IAutoApplication16
        Friend Tables As New Dictionary(Of String, Table)(StringComparer.OrdinalIgnoreCase)
        Friend Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Public Sub New()
            Dim Pfad = IO.Path.Combine(IO.Path.GetDirectoryName(New Uri(GetType(Application).Assembly.CodeBase).LocalPath), "BpNT-Daten.xml")
            Dim Wurzel = System.Xml.Linq.XDocument.Load(Pfad).Root
            For Each a In Wurzel.Attributes() : Values(a.Name.LocalName) = a.Value : Next
            For Each e In Wurzel.Elements() : Load(e, Tab(e.Name.LocalName).Rows, e.Name.LocalName) : Next
        End Sub

        Private Sub Load(e As System.Xml.Linq.XElement, Rows As List(Of Dictionary(Of String, Object)), TabName As String)
            Dim r As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            For Each a In e.Attributes()
                r(a.Name.LocalName) = a.Value
                Tab(TabName).AddField(a.Name.LocalName)
            Next
            For Each c In e.Elements()
                Dim Untertabelle = TabName & "." & c.Name.LocalName
                If Not r.ContainsKey("@" & Untertabelle) Then r("@" & Untertabelle) = New List(Of Dictionary(Of String, Object))
                Load(c, r("@" & Untertabelle), Untertabelle)
            Next
            Rows.Add(r)
        End Sub

        Friend Function Tab(Name As String) As Table
            If Not Tables.ContainsKey(Name) Then Tables(Name) = New Table With {.Name = Name}
            Return Tables(Name)
        End Function

        Public ReadOnly Property Version As String
            Get
                Return If(Values.ContainsKey("Version"), CStr(Values("Version")), "")
            End Get
        End Property

        Public ReadOnly Property MandList As AutoDataSet
            Get
                Return New AutoDataSet(Me, Tab("MandList"), Nothing)
            End Get
        End Property

        Public ReadOnly Property DataSetInfos As AutoDataSetInfos Implements IAutoApplication16.DataSetInfos
            Get
                Return New AutoDataSetInfos(Me)
            End Get
        End Property
    End Class

    Public Class AutoDataSetInfos
        Inherits MBSInterfaces.AutoList(Of AutoDataSetInfo)
        Private ReadOnly App As Application
        Friend Sub New(App As Application)
            MyBase.New(Function(n) New AutoDataSetInfo(App, App.Tab(n)),
                       Function() App.Tables.Values.Where(Function(t) Not t.Name.Contains(".")).Select(Function(t) New AutoDataSetInfo(App, t)).ToList())
            Me.App = App
        End Sub

        ''' <summary>A value of the client from the root attributes of the data file, or Nothing.</summary>
        Public Function Values(Name As String) As Object
            Return If(App.Values.ContainsKey(Name), App.Values(Name), Nothing)
        End Function
    End Class

    Public Interface IAutoDataSetInfo4
        Function CreateDataSet() As AutoDataSet
    End Interface

    Public Class AutoDataSetInfo
        Implements IAutoDataSetInfo4
        Private ReadOnly App As Application, T As Table
        Friend Sub New(App As Application, T As Table)
            Me.App = App : Me.T = T
        End Sub
        Public ReadOnly Property Name As String
            Get
                Return T.Name.Substring(T.Name.LastIndexOf(".") + 1)
            End Get
        End Property
        Public ReadOnly Property Bez As String
            Get
                Return Name
            End Get
        End Property
        Public ReadOnly Property Fields As MBSInterfaces.AutoList(Of AutoFieldInfo)
            Get
                Return New MBSInterfaces.AutoList(Of AutoFieldInfo)(Function(n) New AutoFieldInfo(n, "String"),
                    Function() T.Fields.Select(Function(n) New AutoFieldInfo(n, AutoField.TypeOfValue(T.Rows.Select(Function(r) If(r.ContainsKey(n), r(n), Nothing)).FirstOrDefault(Function(v) v IsNot Nothing)))).ToList())
            End Get
        End Property
        Public ReadOnly Property Indices As MBSInterfaces.AutoList(Of AutoIndexInfo)
            Get
                Return New MBSInterfaces.AutoList(Of AutoIndexInfo)(Function(n) New AutoIndexInfo(n, T),
                    Function() T.Idx.Keys.Select(Function(n) New AutoIndexInfo(n, T)).ToList())
            End Get
        End Property
        Public ReadOnly Property NestedDataSets As MBSInterfaces.AutoList(Of AutoDataSetInfo)
            Get
                Return New MBSInterfaces.AutoList(Of AutoDataSetInfo)(Function(n) New AutoDataSetInfo(App, App.Tab(T.Name & "." & n)),
                    Function() App.Tables.Values.Where(Function(x) x.Name.StartsWith(T.Name & ".", StringComparison.OrdinalIgnoreCase) AndAlso Not x.Name.Substring(T.Name.Length + 1).Contains(".")).Select(Function(x) New AutoDataSetInfo(App, x)).ToList())
            End Get
        End Property
        Public Function CreateDataSet() As AutoDataSet Implements IAutoDataSetInfo4.CreateDataSet
            Return New AutoDataSet(App, T, Nothing)
        End Function
        Public Function CreateDataSetEx() As AutoDataSet
            Return CreateDataSet()
        End Function
    End Class

    Public Class AutoIndexInfo
        Private ReadOnly T As Table
        Public ReadOnly Property Name As String
        Friend Sub New(Name As String, T As Table)
            Me.Name = Name : Me.T = T
        End Sub
        Public ReadOnly Property Info As String
            Get
                Return Name
            End Get
        End Property
        Public ReadOnly Property IndexFields As MBSInterfaces.AutoList(Of AutoFieldInfo)
            Get
                Dim Felder = If(T.Idx.ContainsKey(Name), T.Idx(Name), New List(Of String))
                Return New MBSInterfaces.AutoList(Of AutoFieldInfo)(Function(n) New AutoFieldInfo(n, "String"), Function() Felder.Select(Function(n) New AutoFieldInfo(n, "String")).ToList())
            End Get
        End Property
    End Class

    Public Class AutoFieldInfo
        Public ReadOnly Property Name As String
        Public ReadOnly Property FieldType As String
        Friend Sub New(Name As String, FieldType As String)
            Me.Name = Name : Me.FieldType = FieldType
        End Sub
        Public ReadOnly Property Info As String
            Get
                Return Name
            End Get
        End Property
        Public ReadOnly Property CanAccess As Boolean = True
        Public ReadOnly Property IsCalcField As Boolean = False
        ''' <summary>The store checks neither length nor characters of a value.</summary>
        Public ReadOnly Property Size As Integer = Integer.MaxValue
        Public ReadOnly Property ValidChars As String = New String(Enumerable.Range(32, 224).Select(Function(i) ChrW(i)).ToArray())
    End Class

End Namespace

Namespace BpNT.MBSInterfaces
    ''' <summary>Named collection: Item(name) and For Each over the members known so far.</summary>
    Public Class AutoList(Of T)
        Implements IEnumerable
        Private ReadOnly Getter As Func(Of String, T), Lister As Func(Of IEnumerable)
        Friend Sub New(Getter As Func(Of String, T), Lister As Func(Of IEnumerable))
            Me.Getter = Getter : Me.Lister = Lister
        End Sub
        Default Public ReadOnly Property Item(Name As String) As T
            Get
                Return Getter(Name)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Lister().GetEnumerator()
        End Function
    End Class
End Namespace
