' Stands in for the AxVSPDFViewerX.AxVSPDFViewer ActiveX PDF viewer as FormDataGenerator uses it.
' Without a PDF renderer it reads the text of each page with iTextSharp.LGPLv2.Core and draws that
' text where it stands on the page, on screen and on paper.
Imports System.ComponentModel
Imports System.IO
Imports iTextSharp.text.pdf

Namespace AxVSPDFViewerX

    Public Class AxVSPDFViewer
        Inherits Panel
        Implements ISupportInitialize

        Private ReadOnly _label As New Label With {.Dock = DockStyle.Top, .Height = 22, .TextAlign = ContentAlignment.MiddleLeft}
        Private ReadOnly _scroll As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = Color.DimGray}
        Private ReadOnly _canvas As New Canvas With {.BackColor = Color.DimGray}
        Private _fileName As String = ""
        Private _pages As New List(Of PdfPageText)
        Private _zoom As Integer = 100
        Private _printed As Integer

        Public Sub New()
            _scroll.Controls.Add(_canvas)
            Controls.Add(_scroll)
            Controls.Add(_label)
            AddHandler _canvas.Paint, AddressOf PaintPages
            AddHandler _scroll.Scroll, Sub() _canvas.Invalidate()
            AddHandler _scroll.MouseWheel, Sub() _canvas.Invalidate()
            Clear()
        End Sub

        ''' <summary>The designer's saved control state; kept, not used.</summary>
        Public Property OcxState As AxHost.State

        ''' <summary>Percent of the page's real size shown on screen.</summary>
        Public Property Zoom As Integer
            Get
                Return _zoom
            End Get
            Set(ByVal value As Integer)
                _zoom = Math.Max(10, value)
                LayoutPages()
            End Set
        End Property

        ''' <summary>Takes the activation code and licensee; none is needed or checked.</summary>
        Public Sub setActivationCode(ByVal code As String, ByVal licensee As String)
        End Sub

        Public Sub Load(ByVal fileName As String)
            _pages = PdfPageText.Read(fileName)
            _fileName = fileName
            _label.Text = fileName & " - " & _pages.Count & " page(s)"
            LayoutPages()
        End Sub

        Public Sub Clear()
            _pages = New List(Of PdfPageText)
            _fileName = ""
            _label.Text = "No document"
            LayoutPages()
        End Sub

        ''' <summary>Prints every page through the print dialog; shrinkToFit scales pages into the margins.</summary>
        Public Sub printWithDialog(ByVal shrinkToFit As Boolean)
            If _pages.Count = 0 Then Exit Sub
            Using doc As New Printing.PrintDocument, dlg As New PrintDialog
                doc.DocumentName = Path.GetFileName(_fileName)
                AddHandler doc.BeginPrint, Sub() _printed = 0
                AddHandler doc.PrintPage, Sub(sender As Object, e As Printing.PrintPageEventArgs) PrintPage(e, shrinkToFit)
                dlg.Document = doc
                If dlg.ShowDialog(Me) = DialogResult.OK Then doc.Print()
            End Using
        End Sub

        Private Sub PrintPage(ByVal e As Printing.PrintPageEventArgs, ByVal shrinkToFit As Boolean)
            Dim page As PdfPageText = _pages(_printed)
            e.Graphics.PageUnit = GraphicsUnit.Point
            Dim m As Rectangle = e.MarginBounds
            If shrinkToFit Then
                Dim scale As Single = CSng(Math.Min(m.Width * 0.72 / page.Width, m.Height * 0.72 / page.Height))
                e.Graphics.TranslateTransform(m.Left * 0.72F, m.Top * 0.72F)
                e.Graphics.ScaleTransform(scale, scale)
            End If
            page.Draw(e.Graphics, 0, 0)
            Using f As New Font(FontFamily.GenericSansSerif, 7, GraphicsUnit.Point)
                e.Graphics.DrawString(Path.GetFileName(_fileName) & "  page " & (_printed + 1) & " of " & _pages.Count, f, Brushes.Gray, 4, 4)
            End Using
            _printed += 1
            e.HasMorePages = _printed < _pages.Count
        End Sub

        Private Sub LayoutPages()
            Dim w As Single = 0, h As Single = 0
            For Each p As PdfPageText In _pages
                w = Math.Max(w, p.Width)
                h += p.Height + 10
            Next
            Dim px As Single = _zoom / 100.0F * 96 / 72
            _canvas.Size = New Size(CInt(w * px) + 20, CInt(h * px) + 10)
            _canvas.Invalidate()
        End Sub

        Private Sub PaintPages(ByVal sender As Object, ByVal e As PaintEventArgs)
            ' Mono keeps the clip in pixels when the unit changes, so the whole canvas is drawn.
            e.Graphics.ResetClip()
            e.Graphics.PageUnit = GraphicsUnit.Point
            e.Graphics.ScaleTransform(_zoom / 100.0F, _zoom / 100.0F)
            Dim y As Single = 10
            For Each p As PdfPageText In _pages
                e.Graphics.FillRectangle(Brushes.White, 10, y, p.Width, p.Height)
                p.Draw(e.Graphics, 10, y)
                y += p.Height + 10
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            SuspendLayout()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ResumeLayout()
        End Sub

        ' Double-buffered, so a scrolled or uncovered part is painted whole.
        Private Class Canvas
            Inherits Panel
            Public Sub New()
                DoubleBuffered = True
            End Sub
        End Class
    End Class

    ''' <summary>The text of one PDF page: each shown string with its place and size, in points.</summary>
    Friend Class PdfPageText
        Public Width, Height As Single
        Public ReadOnly Runs As New List(Of (X As Single, Y As Single, Size As Single, Text As String))

        Public Shared Function Read(ByVal fileName As String) As List(Of PdfPageText)
            Dim pages As New List(Of PdfPageText)
            Dim reader As New PdfReader(File.ReadAllBytes(fileName))
            For n As Integer = 1 To reader.NumberOfPages
                Dim size As iTextSharp.text.Rectangle = reader.GetPageSize(n)
                Dim page As New PdfPageText With {.Width = size.Width, .Height = size.Height}
                page.ReadContent(reader.GetPageContent(n), reader.GetPageN(n).GetAsDict(PdfName.Resources), {1, 0, 0, 1, 0, 0})
                pages.Add(page)
            Next
            reader.Close()
            Return pages
        End Function

        ''' <summary>Draws the text with the page's top left corner at (x, y), in the graphics' units as points.</summary>
        Public Sub Draw(ByVal g As Graphics, ByVal x As Single, ByVal y As Single)
            For Each r In Runs
                ' Each run is drawn in a generic sans-serif font at nine tenths of its size rather
                ' than in the page's own fonts. Its text therefore matches the positions on the
                ' page only roughly.
                Using f As New Font(FontFamily.GenericSansSerif, Math.Max(r.Size * 0.9F, 1), GraphicsUnit.Point)
                    g.DrawString(r.Text, f, Brushes.Black, x + r.X - r.Size / 6, y + Height - r.Y - r.Size)
                End Using
            Next
        End Sub

        ' Follows the content stream's graphics and text matrices and the form XObjects it draws.
        Private Sub ReadContent(ByVal content As Byte(), ByVal resources As PdfDictionary, ByVal ctm As Single())
            Dim parser As New PdfContentParser(New PrTokeniser(content))
            Dim ops As New List(Of PdfObject)
            Dim saved As New Stack(Of Single())
            Dim tm As Single() = {1, 0, 0, 1, 0, 0}, tlm As Single() = tm
            Dim fontSize As Single = 10, leading As Single = 0
            Dim num = Function(i As Integer) CType(ops(i), PdfNumber).FloatValue
            While parser.Parse(ops).Count > 0
                Dim op As String = ops(ops.Count - 1).ToString()
                Select Case op
                    Case "q" : saved.Push(ctm)
                    Case "Q" : If saved.Count > 0 Then ctm = saved.Pop()
                    Case "cm" : ctm = Mul({num(0), num(1), num(2), num(3), num(4), num(5)}, ctm)
                    Case "BT" : tm = {1, 0, 0, 1, 0, 0} : tlm = tm
                    Case "Tf" : fontSize = num(1)
                    Case "TL" : leading = num(0)
                    Case "Tm" : tlm = {num(0), num(1), num(2), num(3), num(4), num(5)} : tm = tlm
                    Case "Td", "TD"
                        If op = "TD" Then leading = -num(1)
                        tlm = Mul({1, 0, 0, 1, num(0), num(1)}, tlm) : tm = tlm
                    Case "T*" : tlm = Mul({1, 0, 0, 1, 0, -leading}, tlm) : tm = tlm
                    Case "Tj", "'", """", "TJ"
                        If op = "'" OrElse op = """" Then tlm = Mul({1, 0, 0, 1, 0, -leading}, tlm) : tm = tlm
                        Dim text As String = ""
                        Dim operand As PdfObject = ops(ops.Count - 2)
                        If TypeOf operand Is PdfArray Then
                            For Each item As PdfObject In CType(operand, PdfArray).ArrayList
                                If TypeOf item Is PdfString Then text &= CType(item, PdfString).ToUnicodeString()
                            Next
                        Else
                            text = CType(operand, PdfString).ToUnicodeString()
                        End If
                        Dim m As Single() = Mul(tm, ctm)
                        If text.Trim() <> "" Then Runs.Add((m(4), m(5), fontSize * CSng(Math.Sqrt(m(2) * m(2) + m(3) * m(3))), text))
                        ' The next string's start is estimated as half the font size per character
                        ' instead of from the font's glyph widths. For example, "ABCD" at 10 pt
                        ' moves the next run 20 units to the right. A run that follows in the same
                        ' text object without a new Td or Tm can therefore be placed short of, or
                        ' past, where a PDF renderer would draw it.
                        tm = Mul({1, 0, 0, 1, fontSize * 0.5F * text.Length, 0}, tm)
                    Case "Do"
                        Dim xobjects As PdfDictionary = If(resources Is Nothing, Nothing, resources.GetAsDict(PdfName.Xobject))
                        If xobjects Is Nothing Then Continue While
                        Dim xs = TryCast(PdfReader.GetPdfObject(xobjects.Get(CType(ops(0), PdfName))), PrStream)
                        If xs Is Nothing OrElse Not PdfName.Form.Equals(xs.GetAsName(PdfName.Subtype)) Then Continue While
                        Dim mx As PdfArray = xs.GetAsArray(PdfName.Matrix)
                        Dim xm As Single() = {1, 0, 0, 1, 0, 0}
                        If mx IsNot Nothing Then xm = Enumerable.Range(0, 6).Select(Function(i) mx.GetAsNumber(i).FloatValue).ToArray()
                        ReadContent(PdfReader.GetStreamBytes(xs), If(xs.GetAsDict(PdfName.Resources), resources), Mul(xm, ctm))
                End Select
            End While
        End Sub

        ' a then b, for PDF matrices [a b c d e f].
        Private Shared Function Mul(ByVal a As Single(), ByVal b As Single()) As Single()
            Return {a(0) * b(0) + a(1) * b(2), a(0) * b(1) + a(1) * b(3),
                    a(2) * b(0) + a(3) * b(2), a(2) * b(1) + a(3) * b(3),
                    a(4) * b(0) + a(5) * b(2) + b(4), a(4) * b(1) + a(5) * b(3) + b(5)}
        End Function
    End Class

End Namespace
