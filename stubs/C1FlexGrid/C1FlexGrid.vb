' Stand-in for ComponentOne FlexGrid (C1.Win.C1FlexGrid): a grid control over WinForms'
' DataGridView with the members the import program calls. Excel files are read with the served
' ExcelDataReader package; a cell that cannot be read comes back as an Exception object.
' Grid coordinates follow FlexGrid's: with FileFlags.IncludeFixedCells row 0 holds the sheet's
' first row; bound to a DataSource, row 0 is the header row and column 0 the fixed column.
Imports System.ComponentModel
Imports System.IO
Imports ExcelDataReader

Namespace C1.Win.C1FlexGrid
    <Flags>
    Public Enum FileFlags
        None = 0
        IncludeFixedCells = 1
    End Enum

    Public Enum SelectionModeEnum
        [Default] = 0
        Row = 3
    End Enum

    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly _view As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
            .AllowUserToDeleteRows = False, .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.CellSelect}
        Private _cells As New List(Of Object())
        Private _bound As DataView
        Private _dataSource As Object
        Private _offset As Integer

        Public Sub New()
            Controls.Add(_view)
            Styles = New CellStyleCollection("")
        End Sub

        Public Property ColumnInfo As String
        ''' <summary>
        ''' StyleInfo and ColumnInfo are only stored in this stub, and Styles starts empty rather
        ''' than being built from StyleInfo; in C1FlexGrid, setting these strings defines the grid's
        ''' styles and columns.
        ''' </summary>
        Public Property StyleInfo As String
        ''' <summary>
        ''' AllowEditing, ShowCursor, SelectionMode and BorderStyle are only stored here, and the
        ''' inner view stays read-only with cell selection; C1FlexGrid applies them to the grid's
        ''' editing, cursor, selection and border.
        ''' </summary>
        Public Property AllowEditing As Boolean = True
        Public Property ShowCursor As Boolean
        Public Property SelectionMode As SelectionModeEnum
        Public Property BorderStyle As Util.BaseControls.BorderStyleEnum
        Public Property Styles As CellStyleCollection
        Public ReadOnly Property Rows As New RowCollection(Me)
        Public ReadOnly Property Cols As New ColumnCollection(Me)

        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                _cells = New List(Of Object())
                _bound = If(TypeOf value Is DataTable, CType(value, DataTable).DefaultView, TryCast(value, DataView))
                _offset = If(_bound Is Nothing, 0, 1)
                _view.DataSource = _bound
            End Set
        End Property

        Default Public Property Item(row As Integer, col As Integer) As Object
            Get
                If _bound Is Nothing Then Return _cells(row)(col)
                If col = 0 Then Return Nothing
                If row = 0 Then Return _bound.Table.Columns(col - 1).ColumnName
                Return _bound(row - 1)(col - 1)
            End Get
            Set(value As Object)
                If _bound Is Nothing Then
                    _cells(row)(col) = value
                    _view.Rows(row).Cells(col).Value = value
                Else
                    _bound(row - 1)(col - 1) = value
                End If
            End Set
        End Property

        Default Public Property Item(row As Integer, colName As String) As Object
            Get
                Return Item(row, ColumnIndex(colName))
            End Get
            Set(value As Object)
                Item(row, ColumnIndex(colName)) = value
            End Set
        End Property

        Private Function ColumnIndex(colName As String) As Integer
            If _bound IsNot Nothing Then Return _bound.Table.Columns.IndexOf(colName) + 1
            Return Array.FindIndex(_cells(0), Function(v) Object.Equals(v, colName))
        End Function

        Friend Function RowCount() As Integer
            Return If(_bound Is Nothing, _cells.Count, _bound.Count + 1)
        End Function

        Friend Function ColCount() As Integer
            If _bound IsNot Nothing Then Return _bound.Table.Columns.Count + 1
            Return If(_cells.Count = 0, 0, _cells(0).Length)
        End Function

        ''' <summary>The column of the current cell, or -1.</summary>
        Public ReadOnly Property ColSel As Integer
            Get
                Return If(_view.CurrentCell Is Nothing, -1, _view.CurrentCell.ColumnIndex + _offset)
            End Get
        End Property

        Public Overloads Sub [Select](row As Integer, col As Integer)
            Dim r = row - _offset, c = col - _offset
            If r >= 0 AndAlso r < _view.Rows.Count AndAlso c >= 0 AndAlso c < _view.Columns.Count Then _view.CurrentCell = _view.Rows(r).Cells(c)
        End Sub

        Public Sub AutoSizeCols()
            _view.AutoResizeColumns()
        End Sub

        Public Function GetCellRange(row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer) As CellRange
            Return New CellRange(Me, row1, col1, row2, col2)
        End Function

        Friend Function DisplayCell(row As Integer, col As Integer) As DataGridViewCell
            Return _view.Rows(row - _offset).Cells(col - _offset)
        End Function

        Public Function LoadExcelSheetNames(fileName As String) As String()
            Dim names As New List(Of String)
            Using stream = File.Open(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), reader = ExcelReaderFactory.CreateReader(stream)
                Do
                    names.Add(reader.Name)
                Loop While reader.NextResult()
            End Using
            Return names.ToArray()
        End Function

        ''' <summary>Loads one sheet's cells into the grid, the first row included.</summary>
        Public Sub LoadExcel(fileName As String, sheetName As String, flags As FileFlags)
            Dim rows As New List(Of Object())
            Using stream = File.Open(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), reader = ExcelReaderFactory.CreateReader(stream)
                Do While reader.Name <> sheetName
                    If Not reader.NextResult() Then Throw New ArgumentException("sheet not found: " & sheetName)
                Loop
                Do While reader.Read()
                    Dim values(reader.FieldCount - 1) As Object
                    For i = 0 To reader.FieldCount - 1
                        Dim cellError = reader.GetCellError(i)
                        values(i) = If(cellError.HasValue, New InvalidDataException(cellError.Value.ToString()), reader.GetValue(i))
                    Next
                    rows.Add(values)
                Loop
            End Using
            Dim width = If(rows.Count = 0, 0, rows.Max(Function(r) r.Length))
            For i = 0 To rows.Count - 1
                If rows(i).Length < width Then Array.Resize(rows(i), width)
            Next
            If (flags And FileFlags.IncludeFixedCells) = 0 AndAlso rows.Count > 0 Then rows.RemoveAt(0)
            DataSource = Nothing
            _cells = rows
            _view.Columns.Clear()
            For c = 0 To width - 1
                _view.Columns.Add("c" & c, "")
            Next
            For Each r In rows
                _view.Rows.Add(r.Select(Function(v) If(TypeOf v Is Exception, "#ERR", v)).ToArray())
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public NotInheritable Class Extensions
        Public Shared Sub LoadExcel(grid As C1FlexGrid, fileName As String, sheetName As String, flags As FileFlags)
            grid.LoadExcel(fileName, sheetName, flags)
        End Sub
    End Class

    Public Class RowCollection
        Private ReadOnly _grid As C1FlexGrid
        Friend Sub New(grid As C1FlexGrid)
            _grid = grid
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return _grid.RowCount()
            End Get
        End Property
        ''' <summary>
        ''' DefaultSize is only stored in this stub; in C1FlexGrid, it sets the default row height.
        ''' </summary>
        Public Property DefaultSize As Integer
    End Class

    Public Class ColumnCollection
        Private ReadOnly _grid As C1FlexGrid
        Friend Sub New(grid As C1FlexGrid)
            _grid = grid
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return _grid.ColCount()
            End Get
        End Property
    End Class

    Public Class CellStyle
        Public Property Name As String
        Public Property ForeColor As Color
        Public Property BackColor As Color
    End Class

    ''' <summary>Named styles; the designer's style string lists names as "Name{...}".</summary>
    Public Class CellStyleCollection
        Private ReadOnly _styles As New Dictionary(Of String, CellStyle)
        Public Sub New(styleDefinitions As String)
            For Each part In styleDefinitions.Split("}"c)
                Dim name = part.Split("{"c)(0).Trim()
                If name <> "" Then Add(name)
            Next
        End Sub
        Public Function Add(name As String) As CellStyle
            If Not _styles.ContainsKey(name) Then _styles(name) = New CellStyle With {.Name = name}
            Return _styles(name)
        End Function
        Default Public ReadOnly Property Item(name As String) As CellStyle
            Get
                Return _styles(name)
            End Get
        End Property
    End Class

    Public Structure CellRange
        Private ReadOnly _grid As C1FlexGrid
        Public ReadOnly r1, c1, r2, c2 As Integer
        Friend Sub New(grid As C1FlexGrid, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
            _grid = grid : r1 = row1 : c1 = col1 : r2 = row2 : c2 = col2
        End Sub
        ''' <summary>The style of the range's first cell; setting it colours every cell of the range.</summary>
        Public Property Style As CellStyle
            Get
                ' The getter builds a new CellStyle that copies the first cell's colours, so
                ' changing the returned object colours nothing; in C1FlexGrid, the style object
                ' assigned to the range is returned.
                Dim cell = _grid.DisplayCell(r1, c1)
                Return New CellStyle With {.ForeColor = cell.Style.ForeColor, .BackColor = cell.Style.BackColor}
            End Get
            Set(value As CellStyle)
                For r = r1 To r2
                    For c = c1 To c2
                        Dim cell = _grid.DisplayCell(r, c)
                        cell.Style.ForeColor = value.ForeColor
                        cell.Style.BackColor = value.BackColor
                    Next
                Next
            End Set
        End Property
    End Structure
End Namespace

Namespace C1.Win.C1FlexGrid.Util.BaseControls
    Public Enum BorderStyleEnum
        None = 0
        FixedSingle = 1
    End Enum
End Namespace
