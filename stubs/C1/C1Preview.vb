' Stands in for ComponentOne's C1.Win.C1Preview.C1PrintPreviewDialog: the standard PrintPreviewDialog,
' plus the viewer options the forms switch off (the standard dialog has none of those panels and
' tools, so the options are only kept). Mono's standard preview needs an installed printer and draws
' landscape pages upright, so under Mono the pages are drawn here into page images, shown and printed instead.
' Own code, written from the callers in src/.
Namespace C1.Win.C1Preview

    Public Class C1PrintPreviewDialog
        Inherits PrintPreviewDialog

        Private _doc As PrintDocument
        Private _images As List(Of Image)

        Public Sub New()
            Size = New Size(1000, 750)
            StartPosition = FormStartPosition.CenterScreen
        End Sub

        Public Shadows ReadOnly Property PrintPreviewControl As New PreviewOptions

        Public Shadows Property Document As PrintDocument
            Get
                Return _doc
            End Get
            Set(value As PrintDocument)
                _doc = value
                If Type.GetType("Mono.Runtime") Is Nothing Then MyBase.Document = value
            End Set
        End Property

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            If _doc Is Nothing OrElse MyBase.Document IsNot Nothing Then Return
            For Each c As Control In Controls
                c.Visible = False
            Next
            Dim pages As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True, .FlowDirection = FlowDirection.TopDown,
                                                   .WrapContents = False, .BackColor = SystemColors.AppWorkspace}
            ' Each page is a bitmap at 100 pixels per inch. A landscape Letter page (850 by 1100)
            ' becomes 1100 by 850 and shows at 880 by 680. The standard dialog instead previews
            ' vector pages that it can zoom.
            _images = DrawPages(_doc)
            For Each img As Image In _images
                pages.Controls.Add(New PictureBox With {.Image = img, .SizeMode = PictureBoxSizeMode.Zoom, .BackColor = Color.White,
                                                        .Size = New Size(img.Width * 4 \ 5, img.Height * 4 \ 5), .Margin = New Padding(20, 10, 10, 10)})
            Next
            Dim bar As New ToolStrip With {.GripStyle = ToolStripGripStyle.Hidden}
            ' Only Print and Close are offered here. The standard dialog's zoom, page-layout and
            ' page-number tools are hidden along with its other controls.
            bar.Items.Add("Print", Nothing, Sub() PrintDocumentNow())
            bar.Items.Add("Close", Nothing, Sub() Close())
            bar.Items.Add(New ToolStripLabel(pages.Controls.Count & " page(s)"))
            Controls.Add(pages)
            Controls.Add(bar)
        End Sub

        Private Sub PrintDocumentNow()
            Try
                If _images Is Nothing Then
                    _doc.Print()
                    Return
                End If
                PrintImages(_doc, _images)
            Catch ex As InvalidPrinterException
                MessageBox.Show(ex.Message, "Print", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End Sub

        ''' <summary>Prints page images on the document's printer: Mono's printer graphics drops text drawn in a layout rectangle.</summary>
        Friend Shared Sub PrintImages(doc As PrintDocument, images As List(Of Image))
            Dim n As Integer = 0
            Using pd As New PrintDocument With {.DocumentName = doc.DocumentName, .PrinterSettings = doc.PrinterSettings, .DefaultPageSettings = doc.DefaultPageSettings}
                AddHandler pd.PrintPage, Sub(s, e)
                                             e.Graphics.DrawImage(images(n), New Rectangle(Point.Empty, images(n).Size))
                                             n += 1
                                             e.HasMorePages = n < images.Count
                                         End Sub
                pd.Print()
            End Using
        End Sub

        ''' <summary>Runs the document's print events into page images (1/100 inch per pixel).</summary>
        Friend Shared Function DrawPages(doc As PrintDocument) As List(Of Image)
            Dim ps As PageSettings = doc.DefaultPageSettings
            Dim size As PaperSize = Setting(ps, Function(p) p.PaperSize, "paperSize")
            Dim paper As New Size(size.Width, size.Height)
            If Setting(ps, Function(p) p.Landscape, "landscape") Then paper = New Size(size.Height, size.Width)
            Dim m As Margins = Setting(ps, Function(p) p.Margins, "margins")
            Dim marginBounds As New Rectangle(m.Left, m.Top, paper.Width - m.Left - m.Right, paper.Height - m.Top - m.Bottom)
            Dim raise As Action(Of String, Object) = Sub(name, arg) GetType(PrintDocument).GetMethod(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(doc, {arg})
            Dim pages As New List(Of Image)
            raise("OnBeginPrint", New PrintEventArgs)
            Dim e As PrintPageEventArgs
            Do
                Dim bmp As New Bitmap(paper.Width, paper.Height)
                bmp.SetResolution(100, 100)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(Color.White)
                    e = New PrintPageEventArgs(g, marginBounds, New Rectangle(Point.Empty, paper), ps)
                    raise("OnPrintPage", e)
                End Using
                pages.Add(bmp)
            Loop While e.HasMorePages AndAlso Not e.Cancel
            raise("OnEndPrint", New PrintEventArgs)
            Return pages
        End Function

        ''' <summary>A page setting; without a printer Mono refuses to read it, so it is read from Mono's own field.</summary>
        Private Shared Function Setting(Of T)(ps As PageSettings, read As Func(Of PageSettings, T), field As String) As T
            Try
                Return read(ps)
            Catch ex As InvalidPrinterException
                Return CType(GetType(PageSettings).GetField(field, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(ps), T)
            End Try
        End Function
    End Class

    Public Class PreviewOptions
        Public Property NavigationPanelVisible As Boolean = True
        Public Property StatusBarVisible As Boolean = True
        Public ReadOnly Property PreviewTextSearchPanel As New PreviewItem
        Public ReadOnly Property ToolBars As New PreviewToolBars
    End Class

    Public Class PreviewItem
        Public Property Visible As Boolean = True
    End Class

    Public Class PreviewToolBars
        Public ReadOnly Property File As New FileTools
        Public ReadOnly Property Navigation As New NavigationTools
        Public ReadOnly Property Page As New ToolStripTools
        Public ReadOnly Property Text As New ToolStripTools
        Public ReadOnly Property Zoom As New ZoomTools
    End Class

    Public Class FileTools
        Public ReadOnly Property Open As New PreviewItem
        Public ReadOnly Property Reflow As New PreviewItem
    End Class

    Public Class NavigationTools
        Public ReadOnly Property HistoryPrev As New PreviewItem
        Public ReadOnly Property HistoryNext As New PreviewItem
    End Class

    Public Class ToolStripTools
        Public ReadOnly Property ToolStrip As New PreviewItem
    End Class

    Public Class ZoomTools
        Public ReadOnly Property DropZoomFactor As New PreviewItem
        Public ReadOnly Property ZoomFactor As New PreviewItem
        Public ReadOnly Property ZoomTool As New PreviewItem
    End Class

End Namespace
