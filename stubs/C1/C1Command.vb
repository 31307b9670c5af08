' Stands in for ComponentOne's C1.Win.C1Command (C1DockingTab, C1DockingTabPage): a TabControl whose
' selected page shows a close box while CanCloseTabs is on. Own code, written from the callers in src/.
Namespace C1.Win.C1Command

    Public Enum CloseBoxPositionEnum
        [Default]
        OnPageCaption
    End Enum

    Public Enum ButtonLayoutEnum
        ScrollingFlat
    End Enum

    ''' <summary>
    ''' TabStyleEnum holds only VisualStudio and VisualStyle only ExpressionDark. ComponentOne's own
    ''' enums have more styles.
    ''' </summary>
    Public Enum TabStyleEnum
        VisualStudio
    End Enum

    Public Enum VisualStyle
        ExpressionDark
    End Enum

    Public Class SelectedIndexChangingEventArgs
        Inherits EventArgs

        Public Sub New(newIndex As Integer)
            Me.NewIndex = newIndex
        End Sub

        Public ReadOnly Property NewIndex As Integer
        Public Property Cancel As Boolean
    End Class

    Public Class C1DockingTabPage
        Inherits TabPage
    End Class

    Public Class C1DockingTab
        Inherits TabControl
        Implements ISupportInitialize

        Private _canClose As Boolean

        ''' <summary>Raised before another page is selected; Cancel keeps the current one.</summary>
        Public Event SelectedIndexChanging As EventHandler(Of SelectedIndexChangingEventArgs)

        Public Sub New()
            DrawMode = TabDrawMode.OwnerDrawFixed
        End Sub

        Public Property CloseBox As CloseBoxPositionEnum
        ''' <summary>False removes and disposes a closed page; True only removes it.</summary>
        Public Property KeepClosedPages As Boolean = True
        ''' <summary>
        ''' TabAreaSpacing, TabsSpacing, TabLayout, TabStyle and VisualStyleBase are only stored in
        ''' this stub and change nothing in the drawing. In ComponentOne's C1DockingTab they set the
        ''' look of the tab strip.
        ''' </summary>
        Public Property TabAreaSpacing As Integer
        Public Property TabsSpacing As Integer
        Public Property TabLayout As ButtonLayoutEnum
        Public Property TabStyle As TabStyleEnum
        Public Property VisualStyleBase As VisualStyle

        Public Property CanCloseTabs As Boolean
            Get
                Return _canClose
            End Get
            Set(value As Boolean)
                _canClose = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnSelecting(e As TabControlCancelEventArgs)
            Dim args As New SelectedIndexChangingEventArgs(e.TabPageIndex)
            If e.TabPageIndex >= 0 Then RaiseEvent SelectedIndexChanging(Me, args)
            e.Cancel = args.Cancel
            MyBase.OnSelecting(e)
        End Sub

        Private Function CloseRect(index As Integer) As Rectangle
            Dim rc As Rectangle = GetTabRect(index)
            Return New Rectangle(rc.Right - 16, rc.Y + (rc.Height - 11) \ 2, 11, 11)
        End Function

        Private Function ShowsClose(index As Integer) As Boolean
            Return _canClose AndAlso CloseBox = CloseBoxPositionEnum.OnPageCaption AndAlso index = SelectedIndex
        End Function

        Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
            Dim rc As Rectangle = GetTabRect(e.Index)
            Dim textRect As Rectangle = rc
            If ShowsClose(e.Index) Then
                Dim cr As Rectangle = CloseRect(e.Index)
                textRect.Width -= 14
                Using p As New Pen(SystemColors.ControlText, 2)
                    e.Graphics.DrawLine(p, cr.Left + 2, cr.Top + 2, cr.Right - 2, cr.Bottom - 2)
                    e.Graphics.DrawLine(p, cr.Right - 2, cr.Top + 2, cr.Left + 2, cr.Bottom - 2)
                End Using
            End If
            TextRenderer.DrawText(e.Graphics, TabPages(e.Index).Text, Font, textRect, SystemColors.ControlText,
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            MyBase.OnDrawItem(e)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Dim i As Integer = SelectedIndex
            If e.Button = MouseButtons.Left AndAlso i >= 0 AndAlso ShowsClose(i) AndAlso CloseRect(i).Contains(e.Location) Then
                Dim page As TabPage = TabPages(i)
                TabPages.Remove(page)
                If Not KeepClosedPages Then page.Dispose()
                Return
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            SuspendLayout()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ResumeLayout()
        End Sub
    End Class

End Namespace
