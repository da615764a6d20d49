' Stand-in for ComponentOne's grid C1.Win.C1FlexGrid, which can't be had here: a DataGridView
' that shows and edits a DataTable, with only the members that src/ calls. Column 0 is the fixed
' column (the DataGridView's row headers), row 0 the header row; data rows and columns count from 1.
Namespace Global.C1.Win.C1FlexGrid
    Public Enum AllowSortingEnum
        None
    End Enum

    Public Enum SelectionModeEnum
        Row
    End Enum

    Public Enum KeyActionEnum
        MoveAcross
    End Enum

    Public Class C1FlexGrid
        Inherits System.Windows.Forms.DataGridView

        Private _cols As New ColumnCollection
        Private _rows As New RowCollection(Me)
        Private _table As DataTable
        Private _sortingOff As Boolean

        Public Sub New()
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            AutoGenerateColumns = False
            _cols.List.Add(New Column(Me, Nothing))
        End Sub

        ''' <summary>
        ''' ColumnInfo, StyleInfo and ExtendLastCol are only stored and never applied here, while
        ''' C1FlexGrid applies them to the grid's columns, styles and last column's width.
        ''' </summary>
        Public Property ColumnInfo As String
        Public Property StyleInfo As String
        Public Property ExtendLastCol As Boolean
        ''' <summary>
        ''' The value is ignored and Tab always moves between cells, whereas in C1FlexGrid the
        ''' KeyActionEnum given decides what Tab does.
        ''' </summary>
        Public WriteOnly Property KeyActionTab As KeyActionEnum
            Set(ByVal value As KeyActionEnum)
                StandardTab = False
            End Set
        End Property
        ''' <summary>
        ''' Redraw is only stored: setting it to False doesn't stop painting here as it does in
        ''' C1FlexGrid.
        ''' </summary>
        Public Property Redraw As Boolean = True

        ''' <summary>
        ''' The value is ignored and the border is always FixedSingle, unlike C1FlexGrid, which
        ''' applies the style it is given.
        ''' </summary>
        Public Shadows WriteOnly Property BorderStyle As Util.BaseControls.BorderStyleEnum
            Set(ByVal value As Util.BaseControls.BorderStyleEnum)
                MyBase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            End Set
        End Property

        ''' <summary>
        ''' Full-row selection whatever the value, unlike C1FlexGrid, which uses the mode it is
        ''' given.
        ''' </summary>
        Public Shadows WriteOnly Property SelectionMode As SelectionModeEnum
            Set(ByVal value As SelectionModeEnum)
                MyBase.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
            End Set
        End Property

        ''' <summary>
        ''' Any value turns sorting off, for the present columns and, through _sortingOff, for the
        ''' columns DataSource adds later; in C1FlexGrid only None does that.
        ''' </summary>
        Public WriteOnly Property AllowSorting As AllowSortingEnum
            Set(ByVal value As AllowSortingEnum)
                _sortingOff = True
                For Each c As System.Windows.Forms.DataGridViewColumn In MyBase.Columns
                    c.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
                Next
            End Set
        End Property

        Public WriteOnly Property AllowEditing As Boolean
            Set(ByVal value As Boolean)
                [ReadOnly] = Not value
            End Set
        End Property

        Public ReadOnly Property Cols As ColumnCollection
            Get
                Return _cols
            End Get
        End Property

        Public Shadows ReadOnly Property Rows As RowCollection
            Get
                Return _rows
            End Get
        End Property

        ''' <summary>The table to show; the rows follow its DefaultView, filter included.</summary>
        Public Shadows Property DataSource As Object
            Get
                Return _table
            End Get
            Set(ByVal value As Object)
                ' Only a DataTable or Nothing is taken here, and any other type fails the CType,
                ' while C1FlexGrid also binds to other sources such as a DataView.
                _table = CType(value, DataTable)
                MyBase.DataSource = Nothing
                MyBase.Columns.Clear()
                _cols.List.RemoveRange(1, _cols.List.Count - 1)
                If _table Is Nothing Then Exit Property
                For Each dc As DataColumn In _table.Columns
                    Dim gc As System.Windows.Forms.DataGridViewColumn
                    If dc.DataType Is GetType(Boolean) Then
                        gc = New System.Windows.Forms.DataGridViewCheckBoxColumn
                    Else
                        gc = New System.Windows.Forms.DataGridViewTextBoxColumn
                    End If
                    gc.Name = dc.ColumnName
                    gc.DataPropertyName = dc.ColumnName
                    gc.HeaderText = dc.ColumnName
                    gc.ValueType = dc.DataType
                    gc.MinimumWidth = 2
                    If _sortingOff Then gc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
                    MyBase.Columns.Add(gc)
                    _cols.List.Add(New Column(Me, gc))
                Next
                MyBase.DataSource = _table
            End Set
        End Property

        Private Function RowView(ByVal row As Integer) As DataRowView
            Return CType(MyBase.Rows(row - _rows.Fixed).DataBoundItem, DataRowView)
        End Function

        ''' <summary>A cell of a data row; column 0 holds the row headers.</summary>
        Default Public Overloads Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                If col = 0 Then Return MyBase.Rows(row - _rows.Fixed).HeaderCell.Value
                Return RowView(row)(_cols(col).Name)
            End Get
            Set(ByVal value As Object)
                If col = 0 Then
                    MyBase.Rows(row - _rows.Fixed).HeaderCell.Value = CStr(value)
                Else
                    RowView(row).Row(_cols(col).Name) = value
                End If
            End Set
        End Property

        Default Public Overloads Property Item(ByVal row As Integer, ByVal colName As String) As Object
            Get
                Return Item(row, _cols(colName).Index)
            End Get
            Set(ByVal value As Object)
                Item(row, _cols(colName).Index) = value
            End Set
        End Property

        ''' <summary>The current row; -1 when there is none.</summary>
        Public Property Row As Integer
            Get
                If CurrentCell Is Nothing Then Return -1
                Return CurrentCell.RowIndex + _rows.Fixed
            End Get
            Set(ByVal value As Integer)
                If value < _rows.Fixed Then
                    CurrentCell = Nothing
                    Exit Property
                End If
                Dim first = MyBase.Columns.Cast(Of System.Windows.Forms.DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).First()
                CurrentCell = MyBase.Rows(value - _rows.Fixed).Cells(first.Index)
            End Set
        End Property

        Public WriteOnly Property TopRow As Integer
            Set(ByVal value As Integer)
                If value >= _rows.Fixed AndAlso value < _rows.Count Then FirstDisplayedScrollingRowIndex = value - _rows.Fixed
            End Set
        End Property

        ''' <summary>Edits are committed to the table when the focus leaves the grid.</summary>
        Protected Overrides Sub OnLeave(ByVal e As EventArgs)
            MyBase.OnLeave(e)
            EndEdit()
            If _table IsNot Nothing Then BindingContext(_table).EndCurrentEdit()
        End Sub

        ''' <summary>A DoubleClick handler may close the form; the grid then has nothing left to do.</summary>
        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            Try
                MyBase.OnDoubleClick(e)
            Catch ex As ObjectDisposedException When IsDisposed
            End Try
        End Sub

        Protected Overrides Sub OnColumnWidthChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
            MyBase.OnColumnWidthChanged(e)
            For Each c As Column In _cols.List
                If c.GridColumn Is e.Column Then c.WidthChanged()
            Next
        End Sub

        Protected Overrides Sub OnRowHeadersWidthChanged(ByVal e As EventArgs)
            MyBase.OnRowHeadersWidthChanged(e)
            _cols(0).WidthChanged()
        End Sub
    End Class

    Public Class ColumnCollection
        Friend ReadOnly List As New List(Of Column)

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        ''' <summary>
        ''' Fixed is always 1 here and can't be set, unlike C1FlexGrid's Cols.Fixed and Rows.Fixed,
        ''' which can be changed.
        ''' </summary>
        Public ReadOnly Property Fixed As Integer
            Get
                Return 1
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                Return List(index)
            End Get
        End Property

        ''' <summary>A column by its name, in any case; column 0 is named "".</summary>
        Default Public ReadOnly Property Item(ByVal name As String) As Column
            Get
                Return List.Find(Function(c) String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        Friend Sub Move(ByVal col As Column, ByVal index As Integer)
            List.Remove(col)
            List.Insert(index, col)
            For i As Integer = Fixed To List.Count - 1
                List(i).GridColumn.DisplayIndex = i - Fixed
            Next
        End Sub
    End Class

    Public Class RowCollection
        Private ReadOnly _grid As C1FlexGrid

        Friend Sub New(ByVal grid As C1FlexGrid)
            _grid = grid
        End Sub

        ''' <summary>The data rows that the view shows, plus the fixed header row.</summary>
        Public ReadOnly Property Count As Integer
            Get
                Return CType(_grid, System.Windows.Forms.DataGridView).Rows.Count + Fixed
            End Get
        End Property

        Public ReadOnly Property Fixed As Integer
            Get
                Return 1
            End Get
        End Property

        Public Property DefaultSize As Integer
            Get
                Return _grid.RowTemplate.Height
            End Get
            Set(ByVal value As Integer)
                _grid.RowTemplate.Height = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A grid column. Column 0 has no GridColumn: it stands for the row headers. Width is -1 until
    ''' it is set or the user resizes the column.
    ''' </summary>
    Public Class Column
        Private ReadOnly _grid As C1FlexGrid
        Friend ReadOnly GridColumn As System.Windows.Forms.DataGridViewColumn
        Private _width As Integer = -1
        Private _settingWidth As Boolean
        Private _caption As String = ""

        Friend Sub New(ByVal grid As C1FlexGrid, ByVal gridColumn As System.Windows.Forms.DataGridViewColumn)
            _grid = grid
            Me.GridColumn = gridColumn
        End Sub

        Public ReadOnly Property Name As String
            Get
                If GridColumn Is Nothing Then Return ""
                Return GridColumn.Name
            End Get
        End Property

        Public ReadOnly Property Index As Integer
            Get
                Return _grid.Cols.List.IndexOf(Me)
            End Get
        End Property

        ''' <summary>The type of the table's column; none for column 0.</summary>
        Public ReadOnly Property DataType As Type
            Get
                If GridColumn Is Nothing Then Return Nothing
                Return GridColumn.ValueType
            End Get
        End Property

        Public Property Caption As String
            Get
                If GridColumn Is Nothing Then Return _caption
                Return GridColumn.HeaderText
            End Get
            Set(ByVal value As String)
                If GridColumn Is Nothing Then
                    _caption = value
                    _grid.TopLeftHeaderCell.Value = value
                Else
                    GridColumn.HeaderText = value
                End If
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(ByVal value As Integer)
                _width = value
                _settingWidth = True
                If GridColumn Is Nothing Then
                    _grid.RowHeadersWidth = If(value < 0, 41, Math.Max(value, 4))
                Else
                    GridColumn.Width = If(value < 0, 100, Math.Max(value, 2))
                End If
                _settingWidth = False
            End Set
        End Property

        Friend Sub WidthChanged()
            If _settingWidth Then Exit Sub
            _width = If(GridColumn Is Nothing, _grid.RowHeadersWidth, GridColumn.Width)
        End Sub

        Public Property Visible As Boolean
            Get
                If GridColumn Is Nothing Then Return _grid.RowHeadersVisible
                Return GridColumn.Visible
            End Get
            Set(ByVal value As Boolean)
                If GridColumn Is Nothing Then
                    _grid.RowHeadersVisible = value
                Else
                    GridColumn.Visible = value
                End If
            End Set
        End Property

        Public Property AllowEditing As Boolean
            Get
                If GridColumn Is Nothing Then Return False
                Return Not GridColumn.ReadOnly
            End Get
            Set(ByVal value As Boolean)
                If GridColumn IsNot Nothing Then GridColumn.ReadOnly = Not value
            End Set
        End Property

        ''' <summary>A .NET format string for the cells' display.</summary>
        Public Property Format As String
            Get
                If GridColumn Is Nothing Then Return ""
                Return GridColumn.DefaultCellStyle.Format
            End Get
            Set(ByVal value As String)
                If GridColumn IsNot Nothing Then GridColumn.DefaultCellStyle.Format = value
            End Set
        End Property

        Public Sub Move(ByVal index As Integer)
            _grid.Cols.Move(Me, index)
        End Sub
    End Class
End Namespace

Namespace Global.C1.Win.C1FlexGrid.Util.BaseControls
    Public Enum BorderStyleEnum
        FixedSingle
    End Enum
End Namespace
