' Stands in for ComponentOne's C1.Win.C1FlexGrid: the grid's layout strings, XML, Subtotal and printing.
' Own code, written from the callers in src/.
'
' ColumnInfo (set by the designers from the .resx) uses this project's own plain format:
'   line 1:      Rows=N;FixedRows=N;FixedCols=N
'   then one line per column, column 0 first:  Name=..;Caption=..;Width=..;DataType=..;Format=..;
'                Visible=True|False;AllowEditing=True|False;TextAlign=Left|Right|Center;ComboList=..
'   DataType is a System type name (Boolean, Decimal, Int32, String, DateTime) or Image; Format is a
'   .NET format string; ComboList is "a|b|c" (drop-down) or "..." (button). Missing keys keep defaults.
' A designer string holding "Columns:" ("2,0,...,Columns:0{Name:"x";Width:80;}<tab>1{...}") is read as
' column count, fixed columns and per-column Key:Value pairs. StyleInfo is kept but not read.
Namespace C1.Win.C1FlexGrid

    Partial Public Class C1FlexGrid
        Private _columnInfo As String = ""

        Public Property StyleInfo As String = ""

        Public Property ColumnInfo As String
            Get
                Return _columnInfo
            End Get
            Set(value As String)
                _columnInfo = If(value, "")
                If _columnInfo.Contains("Columns:") Then
                    ReadDesignerColumns(_columnInfo)
                ElseIf _columnInfo.Trim() <> "" Then
                    ReadColumnInfo(_columnInfo)
                End If
            End Set
        End Property

        Private Sub ReadColumnInfo(text As String)
            Dim lines() As String = text.Replace(vbCr, "").Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            Dim head As Dictionary(Of String, String) = Pairs(lines(0), "="c)
            Cols.Count = 0
            Rows.Count = 0
            Rows.Count = CInt(If(head.ContainsKey("Rows"), head("Rows"), "1"))
            Rows.Fixed = CInt(If(head.ContainsKey("FixedRows"), head("FixedRows"), "1"))
            For i As Integer = 1 To lines.Length - 1
                Dim col As Column = Cols.Add()
                For Each kv As KeyValuePair(Of String, String) In Pairs(lines(i), "="c)
                    SetColumnKey(col, kv.Key, kv.Value)
                Next
            Next
            ' When FixedCols is missing this stub falls back to 0 fixed columns, while a new grid
            ' in the ComponentOne library starts with one fixed column on the left.
            Cols.Fixed = CInt(If(head.ContainsKey("FixedCols"), head("FixedCols"), "0"))
        End Sub

        Private Sub ReadDesignerColumns(text As String)
            Dim head As Match = Regex.Match(text, "^\s*(\d+),(\d+)")
            Cols.Count = 0
            For Each m As Match In Regex.Matches(text, "(\d+)\{([^}]*)\}")
                Dim col As Column = Cols.Add()
                For Each kv As Match In Regex.Matches(m.Groups(2).Value, "(\w+):(""[^""]*""|[^;]*);")
                    Dim value As String = kv.Groups(2).Value.Trim(""""c)
                    If kv.Groups(1).Value = "Style" Then
                        For Each inner As Match In Regex.Matches(value, "(\w+):([^;]*);")
                            SetColumnKey(col, inner.Groups(1).Value, inner.Groups(2).Value)
                        Next
                    Else
                        SetColumnKey(col, kv.Groups(1).Value, value)
                    End If
                Next
            Next
            If head.Success Then Cols.Fixed = CInt(head.Groups(2).Value)
        End Sub

        Private Shared Function Pairs(line As String, sep As Char) As Dictionary(Of String, String)
            Dim d As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each part As String In line.Split(";"c)
                Dim k As Integer = part.IndexOf(sep)
                If k > 0 Then d(part.Substring(0, k).Trim()) = part.Substring(k + 1).Trim()
            Next
            Return d
        End Function

        Private Shared Sub SetColumnKey(col As Column, key As String, value As String)
            Select Case key.ToLowerInvariant()
                Case "name" : col.Name = value
                Case "caption" : col.Caption = value
                Case "width" : col.Width = CInt(value)
                Case "format" : col.Format = value
                Case "combolist" : col.ComboList = value
                Case "visible" : col.Visible = CBool(value)
                Case "allowediting" : col.AllowEditing = CBool(value)
                Case "datatype"
                    Dim n As String = value.Replace("System.", "")
                    col.DataType = If(n = "Image", GetType(Image), Type.GetType("System." & n, True, True))
                Case "textalign"
                    Select Case value.ToLowerInvariant()
                        Case "left" : col.TextAlign = TextAlignEnum.LeftCenter
                        Case "right" : col.TextAlign = TextAlignEnum.RightCenter
                        Case "center" : col.TextAlign = TextAlignEnum.CenterCenter
                        Case Else : col.TextAlign = CType([Enum].Parse(GetType(TextAlignEnum), value, True), TextAlignEnum)
                    End Select
            End Select
        End Sub

        ' ---- XML: the layout and the cell values, read back by ReadXml ----

        Public Sub WriteXml(stream As IO.Stream)
            Dim doc As New XmlDocument
            Dim root As XmlElement = doc.CreateElement("Grid")
            doc.AppendChild(root)
            root.SetAttribute("FixedRows", Rows.Fixed.ToString())
            root.SetAttribute("FixedCols", Cols.Fixed.ToString())
            For Each c As Column In Cols
                Dim e As XmlElement = doc.CreateElement("Column")
                e.SetAttribute("Name", c.Name)
                e.SetAttribute("Caption", c.CaptionText)
                e.SetAttribute("Width", c.Width.ToString())
                e.SetAttribute("Visible", c.Visible.ToString())
                e.SetAttribute("AllowEditing", c.AllowEditing.ToString())
                e.SetAttribute("Format", c.Format)
                e.SetAttribute("ComboList", c.ComboList)
                If c.DataType IsNot Nothing Then e.SetAttribute("DataType", If(c.DataType Is GetType(Image), "Image", c.DataType.FullName))
                If c.AlignSet Then e.SetAttribute("TextAlign", c.TextAlign.ToString())
                root.AppendChild(e)
            Next
            For Each r As Row In Rows
                Dim e As XmlElement = doc.CreateElement("Row")
                e.SetAttribute("Height", r.Height.ToString())
                For Each c As Column In Cols
                    Dim v As Object = GetData(r, c)
                    If v Is Nothing OrElse TypeOf v Is Image Then Continue For
                    Dim ce As XmlElement = doc.CreateElement("Cell")
                    ce.SetAttribute("Col", c.Index.ToString())
                    ce.InnerText = Convert.ToString(v, CultureInfo.CurrentCulture)
                    e.AppendChild(ce)
                Next
                root.AppendChild(e)
            Next
            Using w As XmlWriter = XmlWriter.Create(stream, New XmlWriterSettings With {.CloseOutput = False})
                doc.Save(w)
            End Using
        End Sub

        Public Sub ReadXml(stream As IO.Stream)
            Dim doc As New XmlDocument
            Using rd As XmlReader = XmlReader.Create(stream, New XmlReaderSettings With {.CloseInput = False})
                doc.Load(rd)
            End Using
            Rows.Count = 0
            Cols.Count = 0
            Dim rowNodes As XmlNodeList = doc.DocumentElement.SelectNodes("Row")
            Rows.Count = rowNodes.Count
            Rows.Fixed = CInt(doc.DocumentElement.GetAttribute("FixedRows"))
            For Each e As XmlElement In doc.DocumentElement.SelectNodes("Column")
                Dim c As Column = Cols.Add()
                For Each a As XmlAttribute In e.Attributes
                    SetColumnKey(c, a.Name, a.Value)
                Next
            Next
            Cols.Fixed = CInt(doc.DocumentElement.GetAttribute("FixedCols"))
            For i As Integer = 0 To rowNodes.Count - 1
                Dim e As XmlElement = CType(rowNodes(i), XmlElement)
                Rows(i).Height = CInt(e.GetAttribute("Height"))
                For Each ce As XmlElement In e.SelectNodes("Cell")
                    SetData(Rows(i), Cols(CInt(ce.GetAttribute("Col"))), ce.InnerText)
                Next
            Next
        End Sub

        ' ---- totals ----

        ''' <summary>Sum: puts the total of column totalOn over the data rows into one total row (IsNode) per
        ''' level, with the caption in Tree.Column; calling again updates that row. Clear removes total rows.
        ''' Only grand totals (groupOn -1) are made, which is what the forms ask for.</summary>
        Public Sub Subtotal(aggregate As AggregateEnum, level As Integer, groupOn As Integer, totalOn As Integer, caption As String)
            If aggregate = AggregateEnum.Clear Then
                For i As Integer = Rows.Count - 1 To Rows.Fixed Step -1
                    If Rows(i).IsNode Then Rows.Remove(i)
                Next
                Return
            End If
            Dim total As Decimal = 0, d As Decimal
            Dim node As Row = Nothing
            For i As Integer = Rows.Fixed To Rows.Count - 1
                If Rows(i).IsNode Then
                    If Rows(i).NodeLevel = level Then node = Rows(i)
                ElseIf Decimal.TryParse(Convert.ToString(GetData(Rows(i), Cols(totalOn)), CultureInfo.CurrentCulture), NumberStyles.Any, CultureInfo.CurrentCulture, d) Then
                    total += d
                End If
            Next
            If node Is Nothing Then
                node = If(SubtotalPosition = SubtotalPositionEnum.BelowData, Rows.Add(), Rows.Insert(Rows.Fixed))
                node.IsNode = True
                node.NodeLevel = level
            End If
            SetData(node, Cols(totalOn), total)
            Dim capCol As Integer = If(Tree.Column >= 0, Tree.Column, Cols.Fixed)
            If caption IsNot Nothing AndAlso capCol <> totalOn AndAlso capCol < Cols.Count Then SetData(node, Cols(capCol), caption)
        End Sub

        ' ---- printing ----

        ''' <summary>Prints the grid through PrintParameters.PrintDocument, after a print dialog when asked.</summary>
        Public Function PrintGrid(docName As String, flags As PrintGridFlags, header As String, footer As String) As Boolean
            PrintParameters.PrintGridFlags = flags
            PrintParameters.Header = header
            PrintParameters.Footer = footer
            Dim doc As PrintDocument = PrintParameters.PrintDocument
            doc.DocumentName = docName
            If (flags And PrintGridFlags.ShowPrintDialog) <> 0 Then
                Using dlg As New PrintDialog With {.Document = doc, .UseEXDialog = True}
                    If dlg.ShowDialog(Me) <> DialogResult.OK Then Return False
                End Using
            End If
            Try
                If Type.GetType("Mono.Runtime") Is Nothing Then
                    doc.Print()
                Else
                    C1.Win.C1Preview.C1PrintPreviewDialog.PrintImages(doc, C1.Win.C1Preview.C1PrintPreviewDialog.DrawPages(doc))
                End If
            Catch ex As InvalidPrinterException
                MessageBox.Show(ex.Message, "Print", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End Try
            Return True
        End Function
    End Class

    ''' <summary>The grid's print settings and the PrintDocument that draws it page by page.
    ''' Header and Footer: lines split by CR LF, each "left<tab>centre<tab>right"; {0} page, {1} pages.</summary>
    Public Class GridPrinter
        Private ReadOnly _grid As C1FlexGrid
        Private _doc As PrintDocument
        Private _pages As List(Of List(Of Integer))
        Private _page As Integer

        Friend Sub New(grid As C1FlexGrid)
            _grid = grid
        End Sub

        Public Property Header As String = ""
        Public Property Footer As String = ""
        Public Property HeaderFont As Font
        Public Property FooterFont As Font
        Public Property PrintGridFlags As PrintGridFlags = PrintGridFlags.FitToPageWidth

        Public ReadOnly Property PrintDocument As PrintDocument
            Get
                If _doc Is Nothing Then
                    _doc = New PrintDocument
                    AddHandler _doc.BeginPrint, Sub() _pages = Nothing
                    AddHandler _doc.PrintPage, AddressOf PrintPage
                End If
                Return _doc
            End Get
        End Property

        Private Sub PrintPage(sender As Object, e As PrintPageEventArgs)
            Dim g As Graphics = e.Graphics
            Dim m As Rectangle = e.MarginBounds
            Dim hFont As Font = If(HeaderFont, _grid.Font), fFont As Font = If(FooterFont, _grid.Font)
            Dim hh As Integer = BlockHeight(g, Header, hFont), fh As Integer = BlockHeight(g, Footer, fFont)
            Dim area As New Rectangle(m.X, m.Y + hh, m.Width, m.Height - hh - fh)
            Dim cols As New List(Of Integer), width As Integer = 0
            For c As Integer = 0 To _grid.Cols.Count - 1
                If _grid.ColumnWidth(c) > 0 Then cols.Add(c) : width += _grid.ColumnWidth(c)
            Next
            Dim scale As Single = 1
            If (PrintGridFlags And PrintGridFlags.FitToPageWidth) <> 0 AndAlso width > area.Width Then scale = CSng(area.Width / width)
            Dim fixedRows As New List(Of Integer), fixedH As Integer = 0
            For r As Integer = 0 To _grid.Rows.Fixed - 1
                If _grid.RowHeight(r) > 0 Then fixedRows.Add(r) : fixedH += _grid.RowHeight(r)
            Next
            If _pages Is Nothing Then
                ' Split the data rows into pages below the repeated header rows.
                _pages = New List(Of List(Of Integer)) From {New List(Of Integer)}
                _page = 0
                Dim room As Single = area.Height / scale - fixedH, used As Integer = 0
                For r As Integer = _grid.Rows.Fixed To _grid.Rows.Count - 1
                    Dim h As Integer = _grid.RowHeight(r)
                    If h = 0 Then Continue For
                    If used + h > room AndAlso _pages(_pages.Count - 1).Count > 0 Then
                        _pages.Add(New List(Of Integer))
                        used = 0
                    End If
                    _pages(_pages.Count - 1).Add(r)
                    used += h
                Next
            End If
            Dim pageText As Func(Of String, String) = Function(s) s.Replace("{0}", (_page + 1).ToString()).Replace("{1}", _pages.Count.ToString())
            DrawBlock(g, pageText(Header), hFont, New Rectangle(m.X, m.Y, m.Width, hh))
            DrawBlock(g, pageText(Footer), fFont, New Rectangle(m.X, m.Bottom - fh, m.Width, fh))
            Dim rows As New List(Of Integer)(fixedRows)
            rows.AddRange(_pages(_page))
            Dim ys As New List(Of Integer), xs As New List(Of Integer), y As Integer = 0, x As Integer = 0
            For Each r As Integer In rows
                ys.Add(y) : y += _grid.RowHeight(r)
            Next
            For Each c As Integer In cols
                xs.Add(x) : x += _grid.ColumnWidth(c)
            Next
            Dim state As Drawing2D.GraphicsState = g.Save()
            g.SetClip(area)
            g.TranslateTransform(area.X, area.Y)
            g.ScaleTransform(scale, scale)
            _grid.PaintCells(g, rows, ys, cols, xs, True)
            g.Restore(state)
            _page += 1
            e.HasMorePages = _page < _pages.Count
        End Sub

        Private Shared Function BlockHeight(g As Graphics, text As String, font As Font) As Integer
            If String.IsNullOrEmpty(text) Then Return 0
            Return CInt(Math.Ceiling(font.GetHeight(g) * Lines(text).Length)) + 10
        End Function

        Private Shared Function Lines(text As String) As String()
            Return text.Replace(vbCrLf, vbLf).Split(ControlChars.Lf)
        End Function

        Private Shared Sub DrawBlock(g As Graphics, text As String, font As Font, rc As Rectangle)
            If String.IsNullOrEmpty(text) Then Return
            Dim lh As Single = font.GetHeight(g), y As Single = rc.Y + 5
            For Each line As String In Lines(text)
                Dim parts() As String = line.Split(ControlChars.Tab)
                For i As Integer = 0 To Math.Min(parts.Length, 3) - 1
                    Using sf As New StringFormat With {.Alignment = CType(i, StringAlignment)}
                        g.DrawString(parts(i), font, Brushes.Black, New RectangleF(rc.X, y, rc.Width, lh), sf)
                    End Using
                Next
                y += lh
            Next
        End Sub
    End Class

End Namespace
