' Stand-in for the PureComponents EntrySet control suite (not available here): the LightGrid list, shown through a Windows Forms DataGridView.
Namespace PureComponents.EntrySet.Lists

  Public Enum LightGridSelectionMode
    CellSelect
    FullRowSelect
  End Enum

  Public Enum SortDirection
    NotSorted
    Ascending
    Descending
  End Enum

  ''' <summary>
  ''' A read-only grid. With AutoBinding it shows the rows of DataSource (a DataTable), raising
  ''' ColumnBound per column and RowBinding per row, and follows later changes of those rows;
  ''' a click on a cell raises CellClick.
  ''' </summary>
  Public Class LightGrid
    Inherits UserControl
    Implements System.ComponentModel.ISupportInitialize

    Friend ReadOnly View As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True,
      .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .AllowUserToResizeRows = False,
      .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False}
    Private _dataSource As Object
    Private _autoBinding As Boolean
    Private _boundTable As DataTable
    Friend SelectedRow As LightGridRow

    Public Event ColumnBound(sender As Object, e As ColumnBoundEventArgs)
    Public Event RowBinding(sender As Object, e As RowBindingEventArgs)
    Public Event CellClick(sender As Object, e As CellClickEventArgs)

    Public Sub New()
      Controls.Add(View)
      AddHandler View.CellClick, Sub(s, e) If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then ClickCell(Rows(e.RowIndex).Cells(e.ColumnIndex))
    End Sub

    Public ReadOnly Property Rows As New LightGridRowCollection
    Public ReadOnly Property Columns As New List(Of LightGridColumn)

    Public Property DataSource As Object
      Get
        Return _dataSource
      End Get
      Set(value As Object)
        _dataSource = value
        Bind()
      End Set
    End Property

    Public Property AutoBinding As Boolean
      Get
        Return _autoBinding
      End Get
      Set(value As Boolean)
        Dim wasOff = Not _autoBinding
        _autoBinding = value
        If value AndAlso wasOff Then Bind()
      End Set
    End Property

    Public Property ShowRowHeader As Boolean
      Get
        Return View.RowHeadersVisible
      End Get
      Set(value As Boolean)
        View.RowHeadersVisible = value
      End Set
    End Property

    ''' <summary>
    ''' SelectionMode is only stored in this stub: the view is always full-row with single
    ''' selection, so CellSelect changes nothing here, whereas the library's grid then selects
    ''' single cells.
    ''' </summary>
    Public Property SelectionMode As LightGridSelectionMode
    ''' <summary>
    ''' ShowFilterRow, like ShowInsertRow, ShowListNavigator, ShowStatusRow and ShowTotalRow, is
    ''' only stored: this stub draws none of these rows, which the library's grid shows when they
    ''' are set.
    ''' </summary>
    Public Property ShowFilterRow As Boolean
    ''' <summary>
    ''' AllowDeleting and AllowEditing are only stored: the view is read-only and refuses deleting,
    ''' so setting them has no effect here, unlike the library's grid, which lets the user edit or
    ''' delete rows when they are set.
    ''' </summary>
    Public Property AllowDeleting As Boolean
    Public Property AllowEditing As Boolean
    Public Property AllowFixedColumnChange As Boolean
    Public Property AllowRowHeightChange As Boolean
    Public Property HeaderText As String
    Public Property ImageResources As LightGridImageResources
    Public Property Localization As LightGridLocalization
    Public Property ShowInsertRow As Boolean
    Public Property ShowListNavigator As Boolean
    Public Property ShowStatusRow As Boolean
    Public Property ShowTotalRow As Boolean
    Public Property StatusRowText As String
    Public Property Style As LightGridStyle

    ''' <summary>The rows visible on screen.</summary>
    Public ReadOnly Property DrawedRows As LightGridRow()
      Get
        Return Rows.Skip(Math.Max(View.FirstDisplayedScrollingRowIndex, 0)).Take(View.DisplayedRowCount(True)).ToArray()
      End Get
    End Property

    Public Sub ScrollToRow(index As Integer)
      If index >= 0 AndAlso index < View.RowCount Then View.FirstDisplayedScrollingRowIndex = index
    End Sub

    Private Sub Bind()
      Dim table = TryCast(_dataSource, DataTable)
      If Not _autoBinding OrElse table Is Nothing Then Return
      If _boundTable IsNot table Then
        If _boundTable IsNot Nothing Then RemoveHandler _boundTable.RowChanged, AddressOf TableRowChanged
        AddHandler table.RowChanged, AddressOf TableRowChanged
        _boundTable = table
      End If
      SelectedRow = Nothing
      Rows.Clear()
      Columns.Clear()
      View.Rows.Clear()
      View.Columns.Clear()
      For Each dc As DataColumn In table.Columns
        ' Columns cannot be sorted in this stub, and IsSorted and LastSortState are only stored,
        ' while the library's grid sorts a column from its header.
        Dim vc As New DataGridViewTextBoxColumn With {.HeaderText = dc.ColumnName, .SortMode = DataGridViewColumnSortMode.NotSortable}
        View.Columns.Add(vc)
        Dim col As New LightGridColumn(vc)
        Columns.Add(col)
        RaiseEvent ColumnBound(Me, New ColumnBoundEventArgs(col))
      Next
      For Each dr As DataRow In table.Rows
        If dr.RowState = DataRowState.Deleted Then Continue For
        Dim texts = dr.ItemArray.Select(Function(v) v.ToString()).ToArray()
        Dim row As New LightGridRow(Me, View.Rows.Add(texts), dr)
        For i = 0 To texts.Length - 1
          row.Cells.Add(New LightGridCell(row, i))
        Next
        Rows.Add(row)
        RaiseEvent RowBinding(Me, New RowBindingEventArgs(row))
      Next
    End Sub

    ' A changed row of the bound table shows its new values.
    Private Sub TableRowChanged(sender As Object, e As DataRowChangeEventArgs)
      If e.Row.RowState = DataRowState.Deleted OrElse e.Row.RowState = DataRowState.Detached Then Return
      Dim row = Rows.FirstOrDefault(Function(r) r.Source Is e.Row)
      If row Is Nothing Then Return
      For i = 0 To row.Cells.Count - 1
        View.Rows(row.Index).Cells(i).Value = e.Row(i).ToString()
      Next
    End Sub

    Private Sub ClickCell(cell As LightGridCell)
      cell.Selected = True
      RaiseEvent CellClick(Me, New CellClickEventArgs(cell))
    End Sub

    Friend Sub SelectRow(row As LightGridRow)
      SelectedRow = row
      View.ClearSelection()
      If row IsNot Nothing Then View.Rows(row.Index).Selected = True
    End Sub

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub
    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub

    Public Class ColumnBoundEventArgs
      Inherits EventArgs
      Public ReadOnly Property Column As LightGridColumn
      Public Sub New(column As LightGridColumn)
        Me.Column = column
      End Sub
    End Class

    Public Class RowBindingEventArgs
      Inherits EventArgs
      Public ReadOnly Property Row As LightGridRow
      Public Sub New(row As LightGridRow)
        Me.Row = row
      End Sub
    End Class

    Public Class CellClickEventArgs
      Inherits EventArgs
      Public ReadOnly Property Cell As LightGridCell
      Public Sub New(cell As LightGridCell)
        Me.Cell = cell
      End Sub
    End Class
  End Class

  Public Class LightGridRowCollection
    Inherits List(Of LightGridRow)
    ''' <summary>Indices of the selected rows (at most one).</summary>
    Public ReadOnly Property SelectedIndicies As Integer()
      Get
        Return Where(Function(r) r.Cells.Any(Function(c) c.Selected)).Select(Function(r) r.Index).ToArray()
      End Get
    End Property
  End Class

  ''' <summary>A bound column; Text, Visible and Width are those of the shown column.</summary>
  Public Class LightGridColumn
    Private ReadOnly vc As DataGridViewColumn
    Friend Sub New(vc As DataGridViewColumn)
      Me.vc = vc
    End Sub
    Public ReadOnly Property Index As Integer
      Get
        Return vc.Index
      End Get
    End Property
    Public Property Text As String
      Get
        Return vc.HeaderText
      End Get
      Set(value As String)
        vc.HeaderText = value
      End Set
    End Property
    Public Property Visible As Boolean
      Get
        Return vc.Visible
      End Get
      Set(value As Boolean)
        vc.Visible = value
      End Set
    End Property
    Public Property Width As Integer
      Get
        Return vc.Width
      End Get
      Set(value As Integer)
        vc.Width = value
      End Set
    End Property
    Public Property IsSorted As Boolean
    Public Property LastSortState As SortDirection
    Public Property Expanded As Boolean
    Public Property BandName As String = ""
    Public Property BandHorizontalIndex As Integer
    Public Property BandVerticalIndex As Integer
  End Class

  Public Class LightGridRow
    Friend ReadOnly Grid As LightGrid
    Friend ReadOnly Source As DataRow
    Friend Sub New(grid As LightGrid, index As Integer, source As DataRow)
      Me.Grid = grid
      Me.Index = index
      Me.Source = source
    End Sub
    Public ReadOnly Property Index As Integer
    Public ReadOnly Property Cells As New List(Of LightGridCell)
  End Class

  ''' <summary>A cell; its text is the one shown, and selecting it selects its row (one row at a time).</summary>
  Public Class LightGridCell
    Private ReadOnly columnIndex As Integer
    Friend Sub New(row As LightGridRow, columnIndex As Integer)
      Me.Row = row
      Me.columnIndex = columnIndex
    End Sub
    Public ReadOnly Property Row As LightGridRow
    Public ReadOnly Property Text As String
      Get
        Return CStr(Row.Grid.View.Rows(Row.Index).Cells(columnIndex).Value)
      End Get
    End Property
    Public Property UseLocalStyle As Boolean
    Public ReadOnly Property Style As New LightGridCellStyle
    Public Property Selected As Boolean
      Get
        Return Row.Grid.SelectedRow Is Row
      End Get
      Set(value As Boolean)
        If value Then
          Row.Grid.SelectRow(Row)
        ElseIf Selected Then
          Row.Grid.SelectRow(Nothing)
        End If
      End Set
    End Property
  End Class

  Public Class LightGridCellStyle
    Public Property BackColor As Color
  End Class

  ' Style and text settings the designer sets; they draw nothing.
  Public Class LightGridStyle
    Public Property BackgroundStyle As LightGridBackgroundStyle
    Public Property BandStyle As LightGridBandStyle
    Public Property ColumnHeaderStyle As LightGridColumnHeaderStyle
    Public Property FilterStyle As LightGridFilterStyle
    Public Property FxRowStyle As LightGridFxRowStyle
    Public Property GridHeaderStyle As LightGridHeaderStyle
    Public Property InsertStyle As LightGridInsertStyle
    Public Property ListNavigatorStyle As LightGridListNavigatorStyle
    Public Property ListStyle As LightGridListStyle
    Public Property RowHeaderStyle As LightGridRowHeaderStyle
    Public Property StatusRowStyle As LightGridStatusRowStyle
    Public Property TotalRowStyle As LightGridTotalRowStyle
  End Class
  Public Class LightGridBackgroundStyle
  End Class
  Public Class LightGridBandStyle
  End Class
  Public Class LightGridColumnHeaderStyle
  End Class
  Public Class LightGridFilterStyle
  End Class
  Public Class LightGridFxRowStyle
    Public Property FxForeColor As Color
  End Class
  Public Class LightGridHeaderStyle
  End Class
  Public Class LightGridInsertStyle
    Public Property LineColor As Color
  End Class
  Public Class LightGridListNavigatorStyle
  End Class
  Public Class LightGridListStyle
  End Class
  Public Class LightGridRowHeaderStyle
  End Class
  Public Class LightGridStatusRowStyle
  End Class
  Public Class LightGridTotalRowStyle
    Public Property Width As Integer
  End Class
  Public Class LightGridImageResources
  End Class
  Public Class LightGridLocalization
    Public Property EditorValidation As LightGridLocalizationEditorValidation
    Public Property FilterMenu As LightGridLocalizationFilterMenu
    Public Property FilterRow As LightGridLocalizationFilterRow
    Public Property ListNavigatorRow As LightGridLocalizationListNavigatorRow
    Public Property TotalRow As LightGridLocalizationTotalRow
  End Class
  Public Class LightGridLocalizationEditorValidation
  End Class
  Public Class LightGridLocalizationFilterMenu
    Public Property FxRow As String
  End Class
  Public Class LightGridLocalizationFilterRow
  End Class
  Public Class LightGridLocalizationListNavigatorRow
  End Class
  Public Class LightGridLocalizationTotalRow
  End Class

End Namespace
