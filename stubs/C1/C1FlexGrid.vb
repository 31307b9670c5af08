' Stands in for ComponentOne's C1.Win.C1FlexGrid.C1FlexGrid: a double-buffered grid control holding a
' cell matrix (values, styles, images) with fixed header rows/columns, selection, in-place editing
' and the events the forms handle. Own code, written from the callers in src/. The layout read
' from the .resx (ColumnInfo), XML, Subtotal and printing are in C1FlexGridData.vb.
Namespace C1.Win.C1FlexGrid

    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly _vBar As New VScrollBar
        Private ReadOnly _hBar As New HScrollBar
        Private ReadOnly _tip As New ToolTip
        Private _row As Integer = -1, _col As Integer = -1, _rowSel As Integer = -1, _colSel As Integer = -1
        Private _mouseRow As Integer = -1, _mouseCol As Integer = -1, _anchor As Integer = -1
        Private _inSelChange, _dragging, _dirty, _needV, _needH As Boolean
        Private _rowTop(), _rowH(), _colLeft(), _colW() As Integer
        Private _fixedW, _fixedH, _totalW, _totalH, _viewW, _viewH As Integer
        Private _editor As Control
        Private _editRow, _editCol As Integer

        Public Event BeforeEdit As EventHandler(Of RowColEventArgs)
        Public Event AfterEdit As EventHandler(Of RowColEventArgs)
        Public Event CellButtonClick As EventHandler(Of RowColEventArgs)
        Public Event CellChecked As EventHandler(Of RowColEventArgs)
        Public Event BeforeMouseDown As EventHandler(Of BeforeMouseDownEventArgs)
        Public Event BeforeSelChange As EventHandler(Of RangeEventArgs)
        Public Event RowColChange As EventHandler

        Public Sub New()
            Rows = New RowCollection(Me)
            Cols = New ColumnCollection(Me)
            Styles = New CellStyleCollection(Me)
            PrintParameters = New GridPrinter(Me)
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            DoubleBuffered = True
            BackColor = SystemColors.Window
            _vBar.Visible = False
            _hBar.Visible = False
            AddHandler _vBar.ValueChanged, AddressOf ScrollChanged
            AddHandler _hBar.ValueChanged, AddressOf ScrollChanged
            Controls.Add(_vBar)
            Controls.Add(_hBar)
            ' This leaves the grid with only its header row. ComponentOne's grid starts with 50
            ' rows.
            Rows.Count = 1
        End Sub

        Public ReadOnly Property Rows As RowCollection
        Public ReadOnly Property Cols As ColumnCollection
        Public ReadOnly Property Styles As CellStyleCollection
        Public ReadOnly Property PrintParameters As GridPrinter
        Public ReadOnly Property Tree As New GridTree
        Public ReadOnly Property MergedRanges As New List(Of CellRange)

        Public Property AllowEditing As Boolean = True
        ''' <summary>
        ''' AllowDragging, AllowResizing and AllowSorting are only stored in this stub. The user can
        ''' never drag or resize columns or sort by clicking a header here, all of which
        ''' ComponentOne's grid allows by default.
        ''' </summary>
        Public Property AllowDragging As AllowDraggingEnum
        Public Property AllowResizing As AllowResizingEnum
        Public Property AllowSorting As AllowSortingEnum
        Public Property AllowMerging As AllowMergingEnum
        Public Property AllowMergingFixed As AllowMergingEnum
        Public Property SelectionMode As SelectionModeEnum
        Public Property HighLight As HighLightEnum = HighLightEnum.Always
        Public Property FocusRect As FocusRectEnum = FocusRectEnum.Light
        Public Property ShowButtons As ShowButtonsEnum = ShowButtonsEnum.CurrentCell
        Public Property ShowCellLabels As Boolean
        Public Property KeyActionTab As KeyActionEnum
        Public Property SubtotalPosition As SubtotalPositionEnum
        ''' <summary>Choices for the cell being edited when its column has no ComboList ("a|b|c").</summary>
        Public Property ComboList As String = ""

        Public Property ExtendLastCol As Boolean
            Get
                Return _extendLast
            End Get
            Set(value As Boolean)
                _extendLast = value
                StructureChanged()
            End Set
        End Property
        Private _extendLast As Boolean

        ' ---- cell data ----

        Default Public Property Item(row As Integer, col As Integer) As Object
            Get
                Return GetData(Rows(row), Cols(col))
            End Get
            Set(value As Object)
                SetData(Rows(row), Cols(col), value)
            End Set
        End Property

        Default Public Property Item(row As Integer, colName As String) As Object
            Get
                Return GetData(Rows(row), Cols(colName))
            End Get
            Set(value As Object)
                SetData(Rows(row), Cols(colName), value)
            End Set
        End Property

        Friend Function GetCell(r As Row, c As Column, create As Boolean) As Cell
            Dim cell As Cell = Nothing
            If Not r.Cells.TryGetValue(c, cell) AndAlso create Then
                cell = New Cell
                r.Cells(c) = cell
            End If
            Return cell
        End Function

        Friend Function GetData(r As Row, c As Column) As Object
            Dim cell As Cell = GetCell(r, c, False)
            Return If(cell Is Nothing, Nothing, cell.Value)
        End Function

        Friend Sub SetData(r As Row, c As Column, value As Object)
            If r.Index >= Rows.Fixed Then value = Coerce(value, c.DataType)
            GetCell(r, c, True).Value = value
            Invalidate()
        End Sub

        ''' <summary>Converts a value to the column's type; a value that does not convert is kept as it is.</summary>
        Friend Shared Function Coerce(value As Object, t As Type) As Object
            If value Is Nothing OrElse t Is Nothing OrElse TypeOf value Is DBNull OrElse t.IsInstanceOfType(value) Then Return value
            If TypeOf value Is String AndAlso CStr(value).Trim() = "" Then Return If(t Is GetType(String), value, Nothing)
            Try
                Return Convert.ChangeType(value, t, CultureInfo.CurrentCulture)
            Catch ex As Exception
                Return value
            End Try
        End Function

        Public Function AddItem(text As String) As Row
            Dim r As Row = Rows.Add()
            Dim parts() As String = text.Split(ControlChars.Tab)
            For i As Integer = 0 To Math.Min(parts.Length, Cols.Count) - 1
                SetData(r, Cols(i), parts(i))
            Next
            Return r
        End Function

        Public Function GetCellRange(row As Integer, col As Integer) As CellRange
            Return New CellRange(Me, row, col, row, col)
        End Function

        Public Function GetCellRange(row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer) As CellRange
            Return New CellRange(Me, row1, col1, row2, col2)
        End Function

        Public Sub SetCellStyle(row As Integer, col As Integer, style As CellStyle)
            GetCell(Rows(row), Cols(col), True).Style = style
            Invalidate()
        End Sub

        Public Sub SetCellImage(row As Integer, col As Integer, image As Image)
            GetCell(Rows(row), Cols(col), True).Image = image
            Invalidate()
        End Sub

        Public Function GetCellImage(row As Integer, col As Integer) As Image
            Dim cell As Cell = GetCell(Rows(row), Cols(col), False)
            Return If(cell Is Nothing, Nothing, cell.Image)
        End Function

        ''' <summary>The cell's text as shown: its value through the column's Format.</summary>
        Friend Function DisplayText(r As Integer, c As Integer) As String
            Dim v As Object = GetData(Rows(r), Cols(c))
            If v Is Nothing AndAlso r = 0 AndAlso Rows.Fixed > 0 Then v = Cols(c).CaptionText
            If v Is Nothing OrElse TypeOf v Is DBNull OrElse TypeOf v Is Image Then Return ""
            Dim fmt As String = Cols(c).Format
            If r >= Rows.Fixed AndAlso Not String.IsNullOrEmpty(fmt) AndAlso TypeOf v Is IFormattable Then
                Return DirectCast(v, IFormattable).ToString(fmt, CultureInfo.CurrentCulture)
            End If
            Return Convert.ToString(v, CultureInfo.CurrentCulture)
        End Function

        ' ---- cursor and selection ----

        Public Property Row As Integer
            Get
                Return _row
            End Get
            Set(value As Integer)
                SetCursor(value, _col, value, _col)
            End Set
        End Property

        Public Property Col As Integer
            Get
                Return _col
            End Get
            Set(value As Integer)
                SetCursor(_row, value, _row, value)
            End Set
        End Property

        Public Property RowSel As Integer
            Get
                Return _rowSel
            End Get
            Set(value As Integer)
                SetCursor(_row, _col, value, _colSel)
            End Set
        End Property

        Public ReadOnly Property MouseRow As Integer
            Get
                Return _mouseRow
            End Get
        End Property

        Public ReadOnly Property MouseCol As Integer
            Get
                Return _mouseCol
            End Get
        End Property

        ''' <summary>The first data row shown below the header.</summary>
        Public Property TopRow As Integer
            Get
                EnsureLayout()
                For r As Integer = Rows.Fixed To Rows.Count - 1
                    If _rowH(r) > 0 AndAlso _rowTop(r) - ScrollY() + _rowH(r) > _fixedH Then Return r
                Next
                Return -1
            End Get
            Set(value As Integer)
                EnsureLayout()
                If value >= Rows.Fixed AndAlso value < Rows.Count AndAlso _needV Then SetScroll(_vBar, _rowTop(value) - _fixedH)
            End Set
        End Property

        Public Overloads Sub [Select](row As Integer, col As Integer)
            If SetCursor(row, col, row, col) Then ShowCell(row, col)
        End Sub

        Private Function SetCursor(r As Integer, c As Integer, rs As Integer, cs As Integer) As Boolean
            If r = _row AndAlso c = _col AndAlso rs = _rowSel AndAlso cs = _colSel Then Return True
            FinishEdit(True, False)
            If Not _inSelChange Then
                Dim e As New RangeEventArgs(GetCellRange(r, c, rs, cs))
                _inSelChange = True
                Try
                    RaiseEvent BeforeSelChange(Me, e)
                Finally
                    _inSelChange = False
                End Try
                If e.Cancel Then Return False
            End If
            Dim moved As Boolean = r <> _row OrElse c <> _col
            _row = r : _col = c : _rowSel = rs : _colSel = cs
            Invalidate()
            If moved Then RaiseEvent RowColChange(Me, EventArgs.Empty)
            Return True
        End Function

        Friend Function RowInSelection(r As Integer) As Boolean
            Return r >= Rows.Fixed AndAlso r >= Math.Min(_row, _rowSel) AndAlso r <= Math.Max(_row, _rowSel)
        End Function

        Private Function CellSelected(r As Integer, c As Integer) As Boolean
            Select Case SelectionMode
                Case SelectionModeEnum.ListBox : Return Rows(r).Selected
                Case SelectionModeEnum.Row : Return RowInSelection(r)
                Case Else : Return RowInSelection(r) AndAlso c >= Math.Min(_col, _colSel) AndAlso c <= Math.Max(_col, _colSel)
            End Select
        End Function

        ''' <summary>Called on any change of rows, columns or sizes: keeps the cursor inside the grid
        ''' (on the first data row when there was none), raising RowColChange when it moves.</summary>
        Friend Sub StructureChanged()
            _dirty = True
            If Rows Is Nothing OrElse Cols Is Nothing Then Return
            Dim oldRow As Integer = _row, oldCol As Integer = _col
            If _row >= Rows.Count OrElse _row < Rows.Fixed Then _row = If(Rows.Count > Rows.Fixed, Rows.Fixed, -1)
            If _col >= Cols.Count OrElse _col < Cols.Fixed Then _col = If(Cols.Count > Cols.Fixed, Cols.Fixed, -1)
            If _rowSel >= Rows.Count OrElse _rowSel < Rows.Fixed Then _rowSel = _row
            If _colSel >= Cols.Count OrElse _colSel < Cols.Fixed Then _colSel = _col
            Invalidate()
            If _row <> oldRow OrElse _col <> oldCol Then RaiseEvent RowColChange(Me, EventArgs.Empty)
        End Sub

        ' ---- layout ----

        Private Sub EnsureLayout()
            If Not _dirty Then Return
            _dirty = False
            Dim nr As Integer = Rows.Count, nc As Integer = Cols.Count
            ReDim _rowTop(nr), _rowH(nr), _colLeft(nc), _colW(nc)
            Dim y As Integer = 0
            For r As Integer = 0 To nr - 1
                If r = Rows.Fixed Then _fixedH = y
                _rowTop(r) = y
                _rowH(r) = If(Rows(r).Visible, Rows(r).Height, 0)
                y += _rowH(r)
            Next
            If Rows.Fixed >= nr Then _fixedH = y
            _totalH = y
            Dim x As Integer = 0, last As Integer = -1
            For c As Integer = 0 To nc - 1
                If c = Cols.Fixed Then _fixedW = x
                _colLeft(c) = x
                _colW(c) = If(Cols(c).Visible, Cols(c).Width, 0)
                If _colW(c) > 0 Then last = c
                x += _colW(c)
            Next
            If Cols.Fixed >= nc Then _fixedW = x
            _totalW = x
            ' Scroll bars: vertical first, then horizontal, which may in turn need the vertical one.
            _viewW = ClientSize.Width : _viewH = ClientSize.Height
            Dim needV As Boolean = _totalH > _viewH
            If needV Then _viewW -= _vBar.Width
            Dim needH As Boolean = _totalW > _viewW
            If needH Then
                _viewH -= _hBar.Height
                If Not needV AndAlso _totalH > _viewH Then
                    needV = True
                    _viewW -= _vBar.Width
                End If
            End If
            If ExtendLastCol AndAlso last >= 0 AndAlso _totalW < _viewW Then
                _colW(last) += _viewW - _totalW
                For c As Integer = last + 1 To nc - 1
                    _colLeft(c) += _viewW - _totalW
                Next
                If last < Cols.Fixed Then _fixedW += _viewW - _totalW
                _totalW = _viewW
            End If
            _needV = needV AndAlso _viewH > _fixedH
            _needH = needH AndAlso _viewW > _fixedW
            SetBar(_vBar, _needV, _totalH - _fixedH, _viewH - _fixedH, New Rectangle(_viewW, 0, _vBar.Width, _viewH))
            SetBar(_hBar, _needH, _totalW - _fixedW, _viewW - _fixedW, New Rectangle(0, _viewH, _viewW, _hBar.Height))
        End Sub

        Private Shared Sub SetBar(bar As ScrollBar, show As Boolean, content As Integer, page As Integer, bounds As Rectangle)
            If show Then
                bar.Bounds = bounds
                If bar.Value > content - 1 Then bar.Value = 0
                bar.Maximum = content - 1
                bar.LargeChange = page
                bar.SmallChange = 20
                bar.Value = Math.Max(0, Math.Min(bar.Value, content - page))
                bar.Visible = True
            Else
                bar.Value = 0
                bar.Visible = False
            End If
        End Sub

        Private Sub SetScroll(bar As ScrollBar, value As Integer)
            bar.Value = Math.Max(0, Math.Min(value, bar.Maximum - bar.LargeChange + 1))
        End Sub

        Private Sub ScrollChanged(sender As Object, e As EventArgs)
            FinishEdit(True, False)
            Invalidate()
        End Sub

        Private Function ScrollY() As Integer
            Return If(_needV, _vBar.Value, 0)
        End Function

        Private Function ScrollX() As Integer
            Return If(_needH, _hBar.Value, 0)
        End Function

        Private Function RowY(r As Integer) As Integer
            Return If(r < Rows.Fixed, _rowTop(r), _rowTop(r) - ScrollY())
        End Function

        Private Function ColX(c As Integer) As Integer
            Return If(c < Cols.Fixed, _colLeft(c), _colLeft(c) - ScrollX())
        End Function

        ''' <summary>Sum of the heights of rows a to b-1 (widths of columns, with cols = True).</summary>
        Private Function SizeSum(a As Integer, b As Integer, cols As Boolean) As Integer
            Dim sizes() As Integer = If(cols, _colW, _rowH)
            Dim total As Integer = 0
            For i As Integer = Math.Max(0, a) To Math.Min(b, sizes.Length - 1) - 1
                total += sizes(i)
            Next
            Return total
        End Function

        ''' <summary>The rectangle of the cell (of its whole merged block) in client coordinates.</summary>
        Public Function GetCellRect(row As Integer, col As Integer) As Rectangle
            EnsureLayout()
            Dim rg As CellRange = GetMergedRange(row, col)
            Return New Rectangle(ColX(rg.LeftCol), RowY(rg.TopRow), SizeSum(rg.LeftCol, rg.RightCol + 1, True), SizeSum(rg.TopRow, rg.BottomRow + 1, False))
        End Function

        Public Function GetCellRect(row As Integer, col As Integer, show As Boolean) As Rectangle
            If show Then ShowCell(row, col)
            Return GetCellRect(row, col)
        End Function

        Private Sub HitTest(x As Integer, y As Integer, ByRef row As Integer, ByRef col As Integer)
            EnsureLayout()
            row = -1 : col = -1
            If x >= _viewW OrElse y >= _viewH Then Return
            For r As Integer = 0 To Rows.Count - 1
                Dim top As Integer = RowY(r)
                If (r < Rows.Fixed OrElse y >= _fixedH) AndAlso y >= top AndAlso y < top + _rowH(r) Then row = r : Exit For
            Next
            For c As Integer = 0 To Cols.Count - 1
                Dim left As Integer = ColX(c)
                If (c < Cols.Fixed OrElse x >= _fixedW) AndAlso x >= left AndAlso x < left + _colW(c) Then col = c : Exit For
            Next
            If row < 0 Then col = -1
            If col < 0 Then row = -1
        End Sub

        Private Sub ShowCell(r As Integer, c As Integer)
            EnsureLayout()
            If r >= Rows.Fixed AndAlso r < Rows.Count AndAlso _needV Then
                Dim top As Integer = _rowTop(r) - _fixedH, page As Integer = _viewH - _fixedH
                If top < _vBar.Value Then SetScroll(_vBar, top)
                If top + _rowH(r) > _vBar.Value + page Then SetScroll(_vBar, top + _rowH(r) - page)
            End If
            If c >= Cols.Fixed AndAlso c < Cols.Count AndAlso _needH Then
                Dim left As Integer = _colLeft(c) - _fixedW, page As Integer = _viewW - _fixedW
                If left < _hBar.Value Then SetScroll(_hBar, left)
                If left + _colW(c) > _hBar.Value + page Then SetScroll(_hBar, left + _colW(c) - page)
            End If
        End Sub

        Public Sub AutoSizeRow(row As Integer)
            Dim h As Integer = 0
            For c As Integer = 0 To Cols.Count - 1
                If Not Cols(c).Visible Then Continue For
                Dim sz As Size = TextRenderer.MeasureText(DisplayText(row, c) & " ", Font, New Size(Math.Max(1, Cols(c).Width - 4), 0), TextFormatFlags.WordBreak)
                h = Math.Max(h, sz.Height + 6)
            Next
            If h > 0 Then Rows(row).Height = h
        End Sub

        ' ---- merging ----

        ''' <summary>The block a cell is drawn in: MergedRanges (Custom), equal header texts (FixedOnly) or spilled text (Spill).</summary>
        Friend Function GetMergedRange(r As Integer, c As Integer) As CellRange
            Dim isFixed As Boolean = r < Rows.Fixed OrElse c < Cols.Fixed
            Dim mode As AllowMergingEnum = If(isFixed AndAlso AllowMergingFixed <> AllowMergingEnum.None, AllowMergingFixed, AllowMerging)
            ' Modes other than Custom, FixedOnly and Spill draw each cell on its own here. In
            ' ComponentOne's grid, Free and the Restrict modes merge neighbouring cells that hold
            ' equal text.
            Select Case mode
                Case AllowMergingEnum.Custom
                    For Each m As CellRange In MergedRanges
                        If m.Contains(r, c) Then Return m
                    Next
                Case AllowMergingEnum.FixedOnly
                    If isFixed Then Return MergeByContent(r, c)
                Case AllowMergingEnum.Spill
                    Dim owner As Integer = c
                    While owner > 0 AndAlso Cols(owner).Visible AndAlso IsEmptyCell(r, owner)
                        owner -= 1
                    End While
                    Dim last As Integer = SpillEnd(r, owner)
                    If last >= c Then Return New CellRange(Me, r, owner, r, last)
            End Select
            Return New CellRange(Me, r, c, r, c)
        End Function

        Private Function SpillEnd(r As Integer, c As Integer) As Integer
            Dim text As String = DisplayText(r, c)
            If text = "" OrElse Not Cols(c).Visible OrElse c + 1 >= Cols.Count OrElse Not IsEmptyCell(r, c + 1) OrElse
               (r >= Rows.Fixed AndAlso Cols(c).DataType Is GetType(Boolean)) Then Return c
            Dim need As Integer = TextWidth(text) + 4
            Dim have As Integer = Cols(c).Width, last As Integer = c
            While have < need AndAlso last + 1 < Cols.Count AndAlso IsEmptyCell(r, last + 1)
                last += 1
                If Cols(last).Visible Then have += Cols(last).Width
            End While
            Return last
        End Function

        Private Function IsEmptyCell(r As Integer, c As Integer) As Boolean
            Return DisplayText(r, c) = "" AndAlso GetCellImage(r, c) Is Nothing AndAlso Not (r >= Rows.Fixed AndAlso Cols(c).DataType Is GetType(Boolean))
        End Function

        Private Function TextWidth(text As String) As Integer
            Return TextRenderer.MeasureText(text, Font, Size.Empty, TextFormatFlags.NoPadding).Width
        End Function

        Private Function MergeByContent(r As Integer, c As Integer) As CellRange
            Dim t As String = DisplayText(r, c)
            Dim r1 As Integer = r, r2 As Integer = r, c1 As Integer = c, c2 As Integer = c
            If t <> "" AndAlso Cols(c).AllowMerging Then
                While r1 > 0 AndAlso r1 - 1 < Rows.Fixed AndAlso DisplayText(r1 - 1, c) = t
                    r1 -= 1
                End While
                While r2 + 1 < Rows.Fixed AndAlso DisplayText(r2 + 1, c) = t
                    r2 += 1
                End While
            End If
            If t <> "" AndAlso r1 = r2 AndAlso Rows(r).AllowMerging Then
                While c1 > 0 AndAlso Not Cols(c1 - 1).AllowMerging AndAlso DisplayText(r, c1 - 1) = t
                    c1 -= 1
                End While
                While c2 + 1 < Cols.Count AndAlso Not Cols(c2 + 1).AllowMerging AndAlso DisplayText(r, c2 + 1) = t
                    c2 += 1
                End While
            End If
            Return New CellRange(Me, r1, c1, r2, c2)
        End Function

        ' ---- painting ----

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            EnsureLayout()
            Using b As New SolidBrush(Styles.EmptyArea.BackColor)
                e.Graphics.FillRectangle(b, ClientRectangle)
            End Using
            Dim fr As Integer = Rows.Fixed, fc As Integer = Cols.Fixed
            PaintRegion(e.Graphics, fr, Rows.Count - 1, fc, Cols.Count - 1, New Rectangle(_fixedW, _fixedH, _viewW - _fixedW, _viewH - _fixedH))
            PaintRegion(e.Graphics, 0, fr - 1, fc, Cols.Count - 1, New Rectangle(_fixedW, 0, _viewW - _fixedW, _fixedH))
            PaintRegion(e.Graphics, fr, Rows.Count - 1, 0, fc - 1, New Rectangle(0, _fixedH, _fixedW, _viewH - _fixedH))
            PaintRegion(e.Graphics, 0, fr - 1, 0, fc - 1, New Rectangle(0, 0, _fixedW, _fixedH))
            If Focused AndAlso FocusRect <> FocusRectEnum.None AndAlso _row >= 0 AndAlso _col >= 0 AndAlso _editor Is Nothing Then
                Dim rc As Rectangle = GetCellRect(_row, _col)
                rc.Width -= 1 : rc.Height -= 1
                If FocusRect = FocusRectEnum.Solid Then e.Graphics.DrawRectangle(Pens.Black, rc) Else ControlPaint.DrawFocusRectangle(e.Graphics, rc)
            End If
            MyBase.OnPaint(e)
        End Sub

        Private Sub PaintRegion(g As Graphics, r1 As Integer, r2 As Integer, c1 As Integer, c2 As Integer, clip As Rectangle)
            If r2 < r1 OrElse c2 < c1 OrElse clip.Width <= 0 OrElse clip.Height <= 0 Then Return
            Dim rows As New List(Of Integer), ys As New List(Of Integer), cols As New List(Of Integer), xs As New List(Of Integer)
            For r As Integer = r1 To r2
                Dim y As Integer = RowY(r)
                If y >= clip.Bottom Then Exit For
                If _rowH(r) > 0 AndAlso y + _rowH(r) > clip.Top Then rows.Add(r) : ys.Add(y)
            Next
            For c As Integer = c1 To c2
                Dim x As Integer = ColX(c)
                If x >= clip.Right Then Exit For
                If _colW(c) > 0 AndAlso x + _colW(c) > clip.Left Then cols.Add(c) : xs.Add(x)
            Next
            g.SetClip(clip)
            PaintCells(g, rows, ys, cols, xs, False)
            g.ResetClip()
        End Sub

        ''' <summary>Draws the given rows and columns at the given positions, each merged block once.</summary>
        Friend Sub PaintCells(g As Graphics, rows As List(Of Integer), ys As List(Of Integer), cols As List(Of Integer), xs As List(Of Integer), printing As Boolean)
            EnsureLayout()
            Dim done As New HashSet(Of String)
            For i As Integer = 0 To rows.Count - 1
                For j As Integer = 0 To cols.Count - 1
                    Dim rg As CellRange = GetMergedRange(rows(i), cols(j))
                    If Not done.Add(rg.Key) Then Continue For
                    Dim rc As New Rectangle(xs(j) - SizeSum(rg.LeftCol, cols(j), True), ys(i) - SizeSum(rg.TopRow, rows(i), False),
                                            SizeSum(rg.LeftCol, rg.RightCol + 1, True), SizeSum(rg.TopRow, rg.BottomRow + 1, False))
                    DrawCell(g, rg.TopRow, rg.LeftCol, rc, printing)
                Next
            Next
        End Sub

        Friend Function ColumnWidth(c As Integer) As Integer
            EnsureLayout()
            Return _colW(c)
        End Function

        Friend Function RowHeight(r As Integer) As Integer
            EnsureLayout()
            Return _rowH(r)
        End Function

        Private Sub DrawCell(g As Graphics, r As Integer, c As Integer, rc As Rectangle, printing As Boolean)
            Dim row As Row = Rows(r), col As Column = Cols(c)
            Dim isFixed As Boolean = r < Rows.Fixed OrElse c < Cols.Fixed
            Dim cell As Cell = GetCell(row, col, False)
            ' Styles in order of precedence: the cell's, the row's, then the grid's base style.
            Dim chain As New List(Of CellStyle)
            ' Column styles and Styles.Alternate take no part in this chain, though ComponentOne's
            ' grid applies both when it paints a cell.
            If cell IsNot Nothing AndAlso cell.Style IsNot Nothing Then chain.Add(cell.Style)
            If row.Style IsNot Nothing Then chain.Add(row.Style)
            If isFixed Then
                chain.Add(Styles.Fixed)
            ElseIf row.IsNode Then
                chain.Add(Styles(CellStyleEnum.GrandTotal))
            End If
            chain.Add(Styles(CellStyleEnum.Normal))
            Dim back As Color = BackColor, fore As Color = ForeColor
            Dim s As CellStyle = chain.Find(Function(x) Not x.BackColor.IsEmpty)
            If s IsNot Nothing Then back = s.BackColor
            s = chain.Find(Function(x) Not x.ForeColor.IsEmpty)
            If s IsNot Nothing Then fore = s.ForeColor
            If Not printing AndAlso Not isFixed AndAlso CellSelected(r, c) AndAlso
               (HighLight = HighLightEnum.Always OrElse (HighLight = HighLightEnum.WithFocus AndAlso ContainsFocus)) Then
                ' Selected cells always take the system highlight colours here. ComponentOne's
                ' grid paints them with Styles.Highlight, which forms can restyle.
                back = SystemColors.Highlight
                fore = SystemColors.HighlightText
            End If
            Using b As New SolidBrush(back)
                g.FillRectangle(b, rc)
            End Using
            Using p As New Pen(If(isFixed, SystemColors.ControlDark, Color.LightGray))
                g.DrawLine(p, rc.Right - 1, rc.Top, rc.Right - 1, rc.Bottom - 1)
                g.DrawLine(p, rc.Left, rc.Bottom - 1, rc.Right - 1, rc.Bottom - 1)
            End Using
            Dim inner As New Rectangle(rc.X + 2, rc.Y + 1, rc.Width - 5, rc.Height - 3)
            If Not printing AndAlso ButtonShown(r, c) Then
                Dim br As Rectangle = ButtonRect(rc)
                If IsDropDown(c) Then
                    ControlPaint.DrawComboButton(g, br, ButtonState.Normal)
                Else
                    ControlPaint.DrawButton(g, br, ButtonState.Normal)
                    TextRenderer.DrawText(g, "...", Font, br, SystemColors.ControlText, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
                End If
                inner.Width -= br.Width
            End If
            Dim value As Object = If(cell Is Nothing, Nothing, cell.Value)
            If Not isFixed AndAlso Not row.IsNode AndAlso col.DataType Is GetType(Boolean) Then
                Dim box As New Rectangle(rc.X + (rc.Width - 13) \ 2, rc.Y + (rc.Height - 13) \ 2, 13, 13)
                ControlPaint.DrawCheckBox(g, box, If(TypeOf value Is Boolean AndAlso CBool(value), ButtonState.Checked, ButtonState.Normal) Or ButtonState.Flat)
                Return
            End If
            Dim text As String = DisplayText(r, c)
            Dim img As Image = If(cell Is Nothing, Nothing, If(cell.Image, TryCast(value, Image)))
            If img IsNot Nothing Then
                Dim h As Integer = Math.Min(img.Height, inner.Height), w As Integer = img.Width * h \ Math.Max(1, img.Height)
                Dim x As Integer = If(col.ImageAlign = ImageAlignEnum.CenterCenter OrElse text = "", inner.X + (inner.Width - w) \ 2, inner.X)
                g.DrawImage(img, x, inner.Y + (inner.Height - h) \ 2, w, h)
                If x = inner.X Then inner.X += w + 2 : inner.Width -= w + 2
            End If
            If text = "" Then Return
            Dim align As TextAlignEnum = CellAlign(chain, col, isFixed)
            Using sf As New StringFormat, tb As New SolidBrush(fore)
                Dim name As String = align.ToString()
                sf.Alignment = If(name.StartsWith("Right"), StringAlignment.Far, If(name.StartsWith("Center"), StringAlignment.Center, StringAlignment.Near))
                sf.LineAlignment = If(name.EndsWith("Bottom"), StringAlignment.Far, StringAlignment.Center)
                If name.StartsWith("General") AndAlso (TypeOf value Is Decimal OrElse TypeOf value Is Double OrElse TypeOf value Is Integer OrElse TypeOf value Is Single OrElse TypeOf value Is Long OrElse TypeOf value Is Short) Then
                    sf.Alignment = StringAlignment.Far
                End If
                If Not text.Contains(vbLf) Then sf.FormatFlags = StringFormatFlags.NoWrap
                sf.Trimming = StringTrimming.EllipsisCharacter
                g.DrawString(text, Font, tb, inner, sf)
            End Using
        End Sub

        Private Function CellAlign(chain As List(Of CellStyle), col As Column, isFixed As Boolean) As TextAlignEnum
            For Each st As CellStyle In chain
                If st Is Styles.Fixed OrElse st Is Styles(CellStyleEnum.Normal) Then Exit For
                If st.TextAlign <> TextAlignEnum.GeneralCenter Then Return st.TextAlign
            Next
            If isFixed AndAlso col.AlignFixedSet Then Return col.TextAlignFixed
            If isFixed AndAlso Styles.Fixed.TextAlign <> TextAlignEnum.GeneralCenter Then Return Styles.Fixed.TextAlign
            If col.AlignSet Then Return col.TextAlign
            Return If(isFixed, TextAlignEnum.GeneralCenter, Styles(CellStyleEnum.Normal).TextAlign)
        End Function

        ' ---- buttons, check boxes and editing ----

        Private Function IsDropDown(c As Integer) As Boolean
            Return Cols(c).ComboList.Contains("|")
        End Function

        Private Function ButtonShown(r As Integer, c As Integer) As Boolean
            If r < Rows.Fixed OrElse c < Cols.Fixed OrElse Cols(c).ComboList = "" Then Return False
            If IsDropDown(c) AndAlso Not CanEdit(r, c) Then Return False
            Select Case ShowButtons
                Case ShowButtonsEnum.Always : Return True
                Case ShowButtonsEnum.CurrentCell : Return r = _row AndAlso c = _col
                Case ShowButtonsEnum.WhenFocused : Return r = _row AndAlso c = _col AndAlso ContainsFocus
                Case Else : Return False
            End Select
        End Function

        Private Shared Function ButtonRect(rc As Rectangle) As Rectangle
            Dim w As Integer = Math.Min(18, rc.Width)
            Return New Rectangle(rc.Right - w - 1, rc.Y, w, rc.Height - 1)
        End Function

        Private Function CanEdit(r As Integer, c As Integer) As Boolean
            Return AllowEditing AndAlso r >= Rows.Fixed AndAlso c >= Cols.Fixed AndAlso r < Rows.Count AndAlso c < Cols.Count AndAlso
                   Cols(c).AllowEditing AndAlso Rows(r).AllowEditing
        End Function

        Private Sub ToggleCheck(r As Integer, c As Integer)
            Dim e As New RowColEventArgs(r, c)
            RaiseEvent BeforeEdit(Me, e)
            If e.Cancel Then Return
            Dim v As Object = Me(r, c)
            Me(r, c) = Not (TypeOf v Is Boolean AndAlso CBool(v))
            RaiseEvent CellChecked(Me, New RowColEventArgs(r, c))
            RaiseEvent AfterEdit(Me, New RowColEventArgs(r, c))
        End Sub

        ''' <summary>Opens a TextBox (or a ComboBox for a "a|b" list) over the cell, after BeforeEdit.</summary>
        Private Sub StartEdit(r As Integer, c As Integer, firstChar As String, dropDown As Boolean)
            If _editor IsNot Nothing OrElse Not CanEdit(r, c) Then Return
            Dim e As New RowColEventArgs(r, c)
            RaiseEvent BeforeEdit(Me, e)
            If e.Cancel Then Return
            Dim list As String = If(Cols(c).ComboList <> "", Cols(c).ComboList, ComboList)
            Dim v As Object = Me(r, c)
            Dim text As String = If(v Is Nothing, "", Convert.ToString(v, CultureInfo.CurrentCulture))
            Dim ed As Control
            If list IsNot Nothing AndAlso list.Contains("|") Then
                Dim cb As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDown}
                For Each item As String In list.Split("|"c)
                    If item <> "" Then cb.Items.Add(item)
                Next
                AddHandler cb.SelectionChangeCommitted, Sub() BeginInvoke(New Action(Sub() FinishEdit(True, True)))
                ed = cb
            Else
                ed = New TextBox With {.BorderStyle = BorderStyle.FixedSingle}
            End If
            _editRow = r : _editCol = c
            ed.Font = Font
            ed.Text = If(firstChar, text)
            Dim rc As Rectangle = GetCellRect(r, c)
            ed.Bounds = New Rectangle(rc.X, rc.Y, rc.Width - 1, rc.Height - 1)
            AddHandler ed.PreviewKeyDown, Sub(s, k) k.IsInputKey = k.KeyCode = Keys.Tab OrElse k.KeyCode = Keys.Enter OrElse k.KeyCode = Keys.Escape
            AddHandler ed.KeyDown, AddressOf EditorKeyDown
            AddHandler ed.LostFocus, Sub() FinishEdit(True, False)
            _editor = ed
            Controls.Add(ed)
            ed.Focus()
            Dim tb As TextBox = TryCast(ed, TextBox)
            If tb IsNot Nothing Then
                If firstChar Is Nothing Then tb.SelectAll() Else tb.SelectionStart = tb.Text.Length
            ElseIf dropDown Then
                DirectCast(ed, ComboBox).DroppedDown = True
            End If
            Invalidate()
        End Sub

        Private Sub EditorKeyDown(sender As Object, e As KeyEventArgs)
            Select Case e.KeyCode
                Case Keys.Escape
                    FinishEdit(False, True)
                Case Keys.Enter
                    FinishEdit(True, True)
                Case Keys.Tab
                    FinishEdit(True, True)
                    MoveCursor(0, If(e.Shift, -1, 1))
                Case Keys.Up, Keys.Down
                    If TypeOf sender Is ComboBox Then Return
                    FinishEdit(True, True)
                    MoveCursor(If(e.KeyCode = Keys.Up, -1, 1), 0)
                Case Else
                    Return
            End Select
            e.Handled = True
            e.SuppressKeyPress = True
        End Sub

        ''' <summary>Closes the editor; on commit stores the text (converted to the column's type) and raises AfterEdit.</summary>
        Private Sub FinishEdit(commit As Boolean, refocus As Boolean)
            If _editor Is Nothing Then Return
            Dim ed As Control = _editor
            _editor = Nothing
            If commit AndAlso _editRow < Rows.Count AndAlso _editCol < Cols.Count Then
                Dim t As Type = Cols(_editCol).DataType
                Dim v As Object = Coerce(ed.Text, t)
                If Not (TypeOf v Is String AndAlso t IsNot Nothing AndAlso t IsNot GetType(String)) Then
                    Me(_editRow, _editCol) = v
                    RaiseEvent AfterEdit(Me, New RowColEventArgs(_editRow, _editCol))
                End If
            End If
            Controls.Remove(ed)
            ed.Dispose()
            If refocus Then Focus()
            Invalidate()
        End Sub

        Private Sub MoveCursor(dr As Integer, dc As Integer)
            Dim r As Integer = _row, c As Integer = _col
            If r < 0 OrElse c < 0 Then Return
            Do
                r += dr : c += dc
                If dc <> 0 AndAlso c >= Cols.Count AndAlso KeyActionTab = KeyActionEnum.MoveAcross Then c = Cols.Fixed : r += 1
                If dc <> 0 AndAlso c < Cols.Fixed AndAlso KeyActionTab = KeyActionEnum.MoveAcross Then c = Cols.Count - 1 : r -= 1
                If r < Rows.Fixed OrElse r >= Rows.Count OrElse c < Cols.Fixed OrElse c >= Cols.Count Then Return
            Loop Until Rows(r).Visible AndAlso Cols(c).Visible
            If SelectionMode = SelectionModeEnum.ListBox Then
                For Each x As Row In Rows
                    x.Selected = x.Index = r
                Next
                _anchor = r
            End If
            [Select](r, c)
        End Sub

        ' ---- mouse and keyboard ----

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            FinishEdit(True, False)
            Dim before As New BeforeMouseDownEventArgs(e.Button, e.X, e.Y)
            RaiseEvent BeforeMouseDown(Me, before)
            If before.Cancel Then Return
            If Not ContainsFocus Then Focus()
            Dim r, c As Integer
            HitTest(e.X, e.Y, r, c)
            _mouseRow = r : _mouseCol = c
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left OrElse r < Rows.Fixed OrElse c < Cols.Fixed Then Return
            Dim ok As Boolean
            If SelectionMode = SelectionModeEnum.ListBox Then
                If (ModifierKeys And Keys.Control) <> 0 Then
                    Rows(r).Selected = Not Rows(r).Selected
                    _anchor = r
                Else
                    If (ModifierKeys And Keys.Shift) = 0 OrElse _anchor < 0 Then _anchor = r
                    SelectRows(_anchor, r)
                End If
                ok = SetCursor(r, c, r, c)
            ElseIf (ModifierKeys And Keys.Shift) <> 0 AndAlso _row >= 0 Then
                ok = SetCursor(_row, _col, r, c)
            Else
                ok = SetCursor(r, c, r, c)
            End If
            If Not ok Then Return
            _dragging = True
            If ButtonShown(r, c) AndAlso ButtonRect(GetCellRect(r, c)).Contains(e.Location) Then
                _dragging = False
                If IsDropDown(c) Then StartEdit(r, c, Nothing, True) Else RaiseEvent CellButtonClick(Me, New RowColEventArgs(r, c))
            ElseIf Cols(c).DataType Is GetType(Boolean) AndAlso Not Rows(r).IsNode AndAlso CanEdit(r, c) Then
                _dragging = False
                ToggleCheck(r, c)
            End If
        End Sub

        Private Sub SelectRows(a As Integer, b As Integer)
            For Each x As Row In Rows
                x.Selected = x.Index >= Math.Min(a, b) AndAlso x.Index <= Math.Max(a, b) AndAlso x.Index >= Rows.Fixed
            Next
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            Dim r, c As Integer
            HitTest(e.X, e.Y, r, c)
            If r <> _mouseRow OrElse c <> _mouseCol Then
                _mouseRow = r : _mouseCol = c
                Dim label As String = ""
                If ShowCellLabels AndAlso r >= 0 AndAlso c >= 0 Then
                    Dim text As String = DisplayText(r, c)
                    If TextWidth(text) > GetCellRect(r, c).Width - 6 Then label = text
                End If
                _tip.SetToolTip(Me, label)
            End If
            If _dragging AndAlso e.Button = MouseButtons.Left AndAlso r >= Rows.Fixed AndAlso c >= Cols.Fixed Then
                If SelectionMode = SelectionModeEnum.ListBox Then
                    SelectRows(_anchor, r)
                    Invalidate()
                ElseIf r <> _rowSel OrElse c <> _colSel Then
                    SetCursor(_row, _col, r, c)
                End If
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            _dragging = False
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            _mouseRow = -1 : _mouseCol = -1
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            If _needV Then SetScroll(_vBar, _vBar.Value - e.Delta \ 120 * 3 * Rows.DefaultSize)
            MyBase.OnMouseWheel(e)
        End Sub

        Protected Overrides Sub OnDoubleClick(e As EventArgs)
            MyBase.OnDoubleClick(e)
            If _mouseRow = _row AndAlso _mouseCol = _col AndAlso _row >= 0 AndAlso Cols(_col).DataType IsNot GetType(Boolean) Then StartEdit(_row, _col, Nothing, False)
        End Sub

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                ' Home and End are claimed as input keys, but OnKeyDown does nothing with them.
                ' ComponentOne's grid moves the cursor to the first or last column on these keys.
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End, Keys.Enter
                    Return True
                Case Keys.Tab
                    Return KeyActionTab = KeyActionEnum.MoveAcross
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            Dim page As Integer = Math.Max(1, (_viewH - _fixedH) \ Math.Max(1, Rows.DefaultSize))
            Select Case e.KeyCode
                Case Keys.Up : MoveCursor(-1, 0)
                Case Keys.Down, Keys.Enter : MoveCursor(1, 0)
                Case Keys.Left : MoveCursor(0, -1)
                Case Keys.Right : MoveCursor(0, 1)
                Case Keys.Tab : MoveCursor(0, If(e.Shift, -1, 1))
                Case Keys.PageUp : MoveCursor(-Math.Min(page, _row - Rows.Fixed), 0)
                Case Keys.PageDown : MoveCursor(Math.Min(page, Rows.Count - 1 - _row), 0)
                Case Keys.F2 : If _row >= 0 AndAlso _col >= 0 Then StartEdit(_row, _col, Nothing, False)
                Case Keys.Space
                    If _row >= 0 AndAlso _col >= 0 AndAlso Cols(_col).DataType Is GetType(Boolean) AndAlso CanEdit(_row, _col) Then ToggleCheck(_row, _col)
                Case Else : Return
            End Select
            e.Handled = True
        End Sub

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            Dim tb As TextBox = TryCast(_editor, TextBox)
            If tb IsNot Nothing AndAlso Not Char.IsControl(e.KeyChar) Then tb.SelectedText = e.KeyChar.ToString() : Return
            If Char.IsControl(e.KeyChar) OrElse e.KeyChar = " "c OrElse _row < 0 OrElse _col < 0 Then Return
            If Cols(_col).DataType IsNot GetType(Boolean) Then StartEdit(_row, _col, e.KeyChar.ToString(), False)
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            _dirty = True
            MyBase.OnResize(e)
        End Sub

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            _dirty = True
            MyBase.OnFontChanged(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            SuspendLayout()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ResumeLayout()
            StructureChanged()
        End Sub
    End Class

End Namespace
