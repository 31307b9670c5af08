' Stands in for ComponentOne's C1.Win.C1FlexGrid namespace (rows, columns, styles, ranges, enums,
' event data). Own code, written from the callers in src/; the control itself is in C1FlexGrid.vb.
Namespace C1.Win.C1FlexGrid

    ''' <summary>
    ''' Only Clear and Sum exist in this stub, and Subtotal handles only these two. The library's
    ''' enum also has aggregates such as Count, Average, Max and Min.
    ''' </summary>
    Public Enum AggregateEnum
        Clear
        Sum
    End Enum

    Public Enum AllowDraggingEnum
        None
    End Enum

    Public Enum AllowResizingEnum
        None
        Rows
    End Enum

    Public Enum AllowSortingEnum
        None
    End Enum

    Public Enum AllowMergingEnum
        None
        Spill
        FixedOnly
        Custom
    End Enum

    ''' <summary>
    ''' Only Default, Row and ListBox exist in this stub. The library's enum also has modes such as
    ''' Cell, CellRange, RowRange, Column and ColumnRange.
    ''' </summary>
    Public Enum SelectionModeEnum
        [Default]
        Row
        ListBox
    End Enum

    Public Enum HighLightEnum
        Never
        WithFocus
        Always
    End Enum

    Public Enum FocusRectEnum
        None
        Light
        Solid
    End Enum

    Public Enum ShowButtonsEnum
        Never
        WhenFocused
        CurrentCell
        Always
    End Enum

    ''' <summary>
    ''' This stub has only six alignments. The library's enum has a Top, Center and Bottom form for
    ''' each of General, Left, Center and Right.
    ''' </summary>
    Public Enum TextAlignEnum
        GeneralCenter
        LeftCenter
        LeftBottom
        CenterCenter
        RightCenter
        RightBottom
    End Enum

    Public Enum ImageAlignEnum
        LeftCenter
        CenterCenter
    End Enum

    Public Enum KeyActionEnum
        None
        MoveAcross
    End Enum

    Public Enum SubtotalPositionEnum
        AboveData
        BelowData
    End Enum

    Public Enum CellStyleEnum
        Normal
        Fixed
        EmptyArea
        NewRow
        GrandTotal
    End Enum

    ''' <summary>
    ''' This stub has only four flags. The library also has flags such as FitToPage,
    ''' ShowPreviewDialog and ShowPageSetupDialog.
    ''' </summary>
    <Flags>
    Public Enum PrintGridFlags
        None = 0
        ActualSize = 1
        FitToPageWidth = 2
        ShowPrintDialog = 4
    End Enum

    ''' <summary>Colours, font and alignment; unset values fall back to the next style in line.</summary>
    Public Class CellStyle
        Private _back As Color = Color.Empty, _fore As Color = Color.Empty
        Private _align As TextAlignEnum = TextAlignEnum.GeneralCenter
        Private ReadOnly _grid As C1FlexGrid

        Friend Sub New(grid As C1FlexGrid, name As String)
            _grid = grid
            Me.Name = name
        End Sub

        Public ReadOnly Property Name As String

        Public Property BackColor As Color
            Get
                Return _back
            End Get
            Set(value As Color)
                _back = value
                _grid.Invalidate()
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return _fore
            End Get
            Set(value As Color)
                _fore = value
                _grid.Invalidate()
            End Set
        End Property

        Public Property TextAlign As TextAlignEnum
            Get
                Return _align
            End Get
            Set(value As TextAlignEnum)
                _align = value
                _grid.Invalidate()
            End Set
        End Property
    End Class

    ''' <summary>Named styles; asking for a name not yet there adds it (styles named in StyleInfo).</summary>
    Public Class CellStyleCollection
        Private ReadOnly _grid As C1FlexGrid
        Private ReadOnly _styles As New Dictionary(Of String, CellStyle)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(grid As C1FlexGrid)
            _grid = grid
            Fixed.BackColor = SystemColors.Control
            EmptyArea.BackColor = SystemColors.AppWorkspace
        End Sub

        Default Public ReadOnly Property Item(name As String) As CellStyle
            Get
                Dim s As CellStyle = Nothing
                If Not _styles.TryGetValue(name, s) Then
                    s = New CellStyle(_grid, name)
                    _styles(name) = s
                End If
                Return s
            End Get
        End Property

        Default Public ReadOnly Property Item(style As CellStyleEnum) As CellStyle
            Get
                Return Item(style.ToString())
            End Get
        End Property

        Public Function Add(name As String) As CellStyle
            Return Item(name)
        End Function

        Public ReadOnly Property Fixed As CellStyle
            Get
                Return Item(CellStyleEnum.Fixed)
            End Get
        End Property

        Public ReadOnly Property EmptyArea As CellStyle
            Get
                Return Item(CellStyleEnum.EmptyArea)
            End Get
        End Property
    End Class

    ''' <summary>A block of cells from (r1, c1) to (r2, c2); Data reads the first cell and writes all.</summary>
    Public Class CellRange
        Private ReadOnly _grid As C1FlexGrid
        Public r1, c1, r2, c2 As Integer

        Friend Sub New(grid As C1FlexGrid, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
            _grid = grid
            r1 = row1 : c1 = col1 : r2 = row2 : c2 = col2
        End Sub

        Public ReadOnly Property TopRow As Integer
            Get
                Return Math.Min(r1, r2)
            End Get
        End Property

        Public ReadOnly Property BottomRow As Integer
            Get
                Return Math.Max(r1, r2)
            End Get
        End Property

        Public ReadOnly Property LeftCol As Integer
            Get
                Return Math.Min(c1, c2)
            End Get
        End Property

        Public ReadOnly Property RightCol As Integer
            Get
                Return Math.Max(c1, c2)
            End Get
        End Property

        Public Property Data As Object
            Get
                Return _grid(TopRow, LeftCol)
            End Get
            Set(value As Object)
                For r As Integer = TopRow To BottomRow
                    For c As Integer = LeftCol To RightCol
                        _grid(r, c) = value
                    Next
                Next
            End Set
        End Property

        Friend Function Contains(r As Integer, c As Integer) As Boolean
            Return r >= TopRow AndAlso r <= BottomRow AndAlso c >= LeftCol AndAlso c <= RightCol
        End Function

        Friend ReadOnly Property Key As String
            Get
                Return TopRow & "," & LeftCol & "," & BottomRow & "," & RightCol
            End Get
        End Property
    End Class

    Friend Class Cell
        Public Value As Object
        Public Style As CellStyle
        Public Image As Image
    End Class

    ''' <summary>What rows and columns share.</summary>
    Public MustInherit Class RowCol
        Protected ReadOnly Grid As C1FlexGrid
        Private _visible As Boolean = True

        Friend Sub New(grid As C1FlexGrid)
            Me.Grid = grid
        End Sub

        Private _index As Integer = -1

        Public Property Index As Integer
            Get
                Return _index
            End Get
            Friend Set(value As Integer)
                _index = value
            End Set
        End Property

        Public Property AllowEditing As Boolean = True
        Public Property AllowMerging As Boolean

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                Grid.StructureChanged()
            End Set
        End Property
    End Class

    Public Class Row
        Inherits RowCol
        Friend ReadOnly Cells As New Dictionary(Of Column, Cell)
        Friend NodeLevel As Integer
        Private _height As Integer = -1
        Private _style As CellStyle
        Private _selected As Boolean

        Friend Sub New(grid As C1FlexGrid)
            MyBase.New(grid)
        End Sub

        Default Public Property Item(col As Integer) As Object
            Get
                Return Grid.GetData(Me, Grid.Cols(col))
            End Get
            Set(value As Object)
                Grid.SetData(Me, Grid.Cols(col), value)
            End Set
        End Property

        Default Public Property Item(colName As String) As Object
            Get
                Return Grid.GetData(Me, Grid.Cols(colName))
            End Get
            Set(value As Object)
                Grid.SetData(Me, Grid.Cols(colName), value)
            End Set
        End Property

        ''' <summary>Height in pixels; -1 takes Rows.DefaultSize.</summary>
        Public Property Height As Integer
            Get
                Return If(_height < 0, Grid.Rows.DefaultSize, _height)
            End Get
            Set(value As Integer)
                _height = value
                Grid.StructureChanged()
            End Set
        End Property

        ''' <summary>True for the total rows that Subtotal adds.</summary>
        Public Property IsNode As Boolean

        Public Property Style As CellStyle
            Get
                Return _style
            End Get
            Set(value As CellStyle)
                _style = value
                Grid.Invalidate()
            End Set
        End Property

        ''' <summary>ListBox mode: the row's own flag; other modes: inside the selected block.</summary>
        Public Property Selected As Boolean
            Get
                If Grid.SelectionMode = SelectionModeEnum.ListBox Then Return _selected
                Return Grid.RowInSelection(Index)
            End Get
            Set(value As Boolean)
                _selected = value
                Grid.Invalidate()
            End Set
        End Property
    End Class

    Public Class Column
        Inherits RowCol
        Friend CaptionText As String = ""
        Friend AlignSet, AlignFixedSet As Boolean
        Private _width As Integer = -1
        Private _align, _alignFixed As TextAlignEnum

        Friend Sub New(grid As C1FlexGrid)
            MyBase.New(grid)
        End Sub

        Public Property Name As String = ""
        Public Property Format As String = ""
        Public Property ComboList As String = ""
        Public Property ImageAlign As ImageAlignEnum = ImageAlignEnum.LeftCenter

        ''' <summary>Values put in the column are converted to this type where they can be.</summary>
        Public Property DataType As Type

        Public ReadOnly Property SafeIndex As Integer
            Get
                Return Index
            End Get
        End Property

        ''' <summary>The header text: the cell in row 0 when that row is fixed.</summary>
        Public Property Caption As String
            Get
                If Grid.Rows.Fixed > 0 AndAlso Index >= 0 Then
                    Dim v As Object = Grid.GetData(Grid.Rows(0), Me)
                    If v IsNot Nothing Then Return v.ToString()
                End If
                Return CaptionText
            End Get
            Set(value As String)
                CaptionText = value
                If Grid.Rows.Fixed > 0 AndAlso Index >= 0 Then Grid.SetData(Grid.Rows(0), Me, value)
            End Set
        End Property

        ''' <summary>Width in pixels; -1 takes Cols.DefaultSize.</summary>
        Public Property Width As Integer
            Get
                Return If(_width < 0, Grid.Cols.DefaultSize, _width)
            End Get
            Set(value As Integer)
                _width = value
                Grid.StructureChanged()
            End Set
        End Property

        Public Property TextAlign As TextAlignEnum
            Get
                Return _align
            End Get
            Set(value As TextAlignEnum)
                _align = value
                AlignSet = True
                Grid.Invalidate()
            End Set
        End Property

        Public Property TextAlignFixed As TextAlignEnum
            Get
                Return _alignFixed
            End Get
            Set(value As TextAlignEnum)
                _alignFixed = value
                AlignFixedSet = True
                Grid.Invalidate()
            End Set
        End Property
    End Class

    ''' <summary>What the row and column collections share: the list, the Fixed (header) count, enumeration.</summary>
    Public MustInherit Class RowColCollection(Of T As RowCol)
        Implements IEnumerable(Of T)
        Protected ReadOnly _grid As C1FlexGrid
        Friend ReadOnly List As New List(Of T)
        Private _fixed As Integer

        Friend Sub New(grid As C1FlexGrid, fixed As Integer)
            _grid = grid
            _fixed = fixed
        End Sub

        Public Property Fixed As Integer
            Get
                Return Math.Min(_fixed, List.Count)
            End Get
            Set(value As Integer)
                _fixed = value
                _grid.StructureChanged()
            End Set
        End Property

        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return List.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function
    End Class

    ''' <summary>The grid's rows; the first Fixed rows are headers.</summary>
    Public Class RowCollection
        Inherits RowColCollection(Of Row)
        Private _defaultSize As Integer = -1

        Friend Sub New(grid As C1FlexGrid)
            MyBase.New(grid, 1)
        End Sub

        Public Property Count As Integer
            Get
                Return List.Count
            End Get
            Set(value As Integer)
                If value < List.Count Then RemoveRange(value, List.Count - value)
                While List.Count < value
                    List.Add(New Row(_grid) With {.Index = List.Count})
                End While
                _grid.StructureChanged()
            End Set
        End Property

        ''' <summary>Row height in pixels; unset, it follows the font.</summary>
        Public Property DefaultSize As Integer
            Get
                Return If(_defaultSize < 0, _grid.Font.Height + 3, _defaultSize)
            End Get
            Set(value As Integer)
                _defaultSize = value
                _grid.StructureChanged()
            End Set
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Row
            Get
                Return List(index)
            End Get
        End Property

        Public Function Add() As Row
            Return Insert(List.Count)
        End Function

        Public Function Insert(index As Integer) As Row
            Dim r As New Row(_grid)
            List.Insert(index, r)
            Renumber(index)
            _grid.StructureChanged()
            Return r
        End Function

        Public Sub Remove(index As Integer)
            RemoveRange(index, 1)
        End Sub

        Public Sub RemoveRange(index As Integer, count As Integer)
            If count <= 0 Then Return
            For i As Integer = index To index + count - 1
                List(i).Index = -1
            Next
            List.RemoveRange(index, count)
            Renumber(index)
            _grid.StructureChanged()
        End Sub

        ''' <summary>The selected data rows.</summary>
        Public ReadOnly Property Selected As List(Of Row)
            Get
                Return List.FindAll(Function(r) r.Index >= Fixed AndAlso r.Selected)
            End Get
        End Property

        Private Sub Renumber(from As Integer)
            For i As Integer = from To List.Count - 1
                List(i).Index = i
            Next
        End Sub
    End Class

    ''' <summary>The grid's columns, found by index or (ignoring case) by Name.</summary>
    Public Class ColumnCollection
        Inherits RowColCollection(Of Column)

        Friend Sub New(grid As C1FlexGrid)
            ' The column collection starts with 0 fixed columns in this stub, unlike the library
            ' grid, which starts with one fixed column. Code that counts data columns from
            ' Cols.Fixed therefore sees one more data column here than it would with the real
            ' control.
            MyBase.New(grid, 0)
        End Sub

        Public Property Count As Integer
            Get
                Return List.Count
            End Get
            Set(value As Integer)
                If value < List.Count Then
                    For i As Integer = value To List.Count - 1
                        List(i).Index = -1
                    Next
                    List.RemoveRange(value, List.Count - value)
                End If
                While List.Count < value
                    Add()
                End While
                _grid.StructureChanged()
            End Set
        End Property

        Public Property DefaultSize As Integer = 75

        Default Public ReadOnly Property Item(index As Integer) As Column
            Get
                Return List(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(name As String) As Column
            Get
                Dim c As Column = List.Find(Function(x) String.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase))
                If c Is Nothing Then Throw New ArgumentException("Grid " & _grid.Name & " has no column named '" & name & "'.")
                Return c
            End Get
        End Property

        Public Function Add() As Column
            Dim c As New Column(_grid) With {.Index = List.Count}
            List.Add(c)
            _grid.StructureChanged()
            Return c
        End Function
    End Class

    ''' <summary>Tree settings; Column is where Subtotal writes its caption.</summary>
    Public Class GridTree
        Public Property Column As Integer = -1
    End Class

    Public Class RowColEventArgs
        Inherits EventArgs

        Public Sub New(row As Integer, col As Integer)
            Me.Row = row
            Me.Col = col
        End Sub

        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
        Public Property Cancel As Boolean
    End Class

    Public Class RangeEventArgs
        Inherits EventArgs

        Public Sub New(newRange As CellRange)
            Me.NewRange = newRange
        End Sub

        Public ReadOnly Property NewRange As CellRange
        Public Property Cancel As Boolean
    End Class

    Public Class BeforeMouseDownEventArgs
        Inherits EventArgs

        Public Sub New(button As MouseButtons, x As Integer, y As Integer)
            Me.Button = button
            Me.X = x
            Me.Y = y
        End Sub

        Public ReadOnly Property Button As MouseButtons
        Public ReadOnly Property X As Integer
        Public ReadOnly Property Y As Integer
        Public Property Cancel As Boolean
    End Class

End Namespace
