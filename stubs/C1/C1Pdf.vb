' Stands in for ComponentOne's C1.C1Pdf.C1PdfDocument: text drawn on Letter pages (points, origin top
' left) and saved as a real PDF through PDFsharp. Fonts come from the DejaVu TrueType files
' (Debian package fonts-dejavu-core). Own code, written from the callers in src/.
Namespace C1.C1Pdf

    Public Class C1PdfDocument
        Private ReadOnly _doc As New PdfDocument
        Private _gfx As XGraphics

        Shared Sub New()
            If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New DejaVuFontResolver
        End Sub

        Public Sub New()
            NewPage()
        End Sub

        Public Sub NewPage()
            If _gfx IsNot Nothing Then _gfx.Dispose()
            Dim page As PdfPage = _doc.AddPage()
            page.Size = PdfSharp.PageSize.Letter
            _gfx = XGraphics.FromPdfPage(page)
        End Sub

        ''' <summary>Draws the text with its top left corner at the point; control characters are left out.</summary>
        Public Sub DrawString(text As String, font As Font, brush As Brush, point As PointF, format As StringFormat)
            text = New String(If(text, "").Where(Function(ch) Not Char.IsControl(ch)).ToArray())
            If text = "" Then Return
            Dim style As XFontStyleEx = If(font.Bold, XFontStyleEx.Bold, XFontStyleEx.Regular) Or If(font.Italic, XFontStyleEx.Italic, XFontStyleEx.Regular)
            Dim color As Color = If(TypeOf brush Is SolidBrush, DirectCast(brush, SolidBrush).Color, Color.Black)
            _gfx.DrawString(text, New XFont(font.Name, font.SizeInPoints, style), New XSolidBrush(XColor.FromArgb(color.ToArgb())),
                            point.X, point.Y, XStringFormats.TopLeft)
        End Sub

        Public Sub Save(fileName As String)
            _gfx.Dispose()
            _gfx = Nothing
            _doc.Save(fileName)
        End Sub
    End Class

    ''' <summary>Maps any family to DejaVu: Courier/mono to Sans Mono, Times/serif to Serif, else Sans.</summary>
    Friend Class DejaVuFontResolver
        Implements IFontResolver
        Private Const Folder As String = "/usr/share/fonts/truetype/dejavu/"

        Public Function ResolveTypeface(familyName As String, bold As Boolean, italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Dim f As String = familyName.ToLowerInvariant()
            Dim face As String = If(f.Contains("courier") OrElse f.Contains("mono"), "DejaVuSansMono",
                                 If(f.Contains("times") OrElse f.Contains("serif"), "DejaVuSerif", "DejaVuSans"))
            Dim slant As String = If(face = "DejaVuSerif", "Italic", "Oblique")
            If bold OrElse italic Then face &= "-" & If(bold, "Bold", "") & If(italic, slant, "")
            Return New FontResolverInfo(face)
        End Function

        Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
            Dim path As String = Folder & faceName & ".ttf"
            If Not IO.File.Exists(path) Then Throw New IO.FileNotFoundException("Font file missing (install fonts-dejavu-core): " & path)
            Return IO.File.ReadAllBytes(path)
        End Function
    End Class

End Namespace
