' Scheduler-wide types and shared routines of the practice-management framework.
Namespace SchedulerGlobals
    Partial Public Module globals
        ' Posting settings read by PayClaims (set by the start): what happens to the remainder of a
        ' line after an insurance payment, below gRemaindersLessThanAmt and from
        ' gRemaindersGreaterThanAmt up ("Writeoff", "Patient", "Next Insurance(if available)/...").
        Public gRemaindersLessThanAmt As Decimal
        Public gRemaindersLessThanAction As String = ""
        Public gRemaindersGreaterThanAmt As Decimal
        Public gRemaindersGreaterThanAction As String = ""

        ''' <summary>Shows a screen in a new tab of the main window's tabs (swglobals.gMainTabs) and
        ''' selects it; the tab goes when the screen closes. With bSingleInstance, a tab already open
        ''' with the same id is selected instead. Without main tabs the screen opens as a window.</summary>
        Public Sub AddNewTabPage(ByVal frm As Form, ByVal sTitle As String, ByVal nId As Integer, ByVal bSingleInstance As Boolean)
            Dim tabs As TabControl = Melralin.Solutions.globals.swglobals.gMainTabs
            If tabs Is Nothing Then
                frm.Show()
                Return
            End If
            If bSingleInstance Then
                For Each open As TabPage In tabs.TabPages
                    If Equals(open.Tag, nId) Then
                        tabs.SelectedTab = open
                        frm.Dispose()
                        Return
                    End If
                Next
            End If
            Dim page As New TabPage(sTitle)
            page.Tag = nId
            frm.TopLevel = False
            frm.FormBorderStyle = FormBorderStyle.None
            frm.Dock = DockStyle.Fill
            page.Controls.Add(frm)
            tabs.TabPages.Add(page)
            tabs.SelectedTab = page
            AddHandler frm.FormClosed, Sub() RemoveTabPage(page)
            AddHandler frm.Disposed, Sub() RemoveTabPage(page)
            frm.Show()
        End Sub

        Private Sub RemoveTabPage(ByVal page As TabPage)
            Dim tabs As TabControl = TryCast(page.Parent, TabControl)
            If page.IsDisposed OrElse tabs Is Nothing Then Return
            Dim index As Integer = tabs.TabPages.IndexOf(page)
            If tabs.SelectedIndex = index AndAlso tabs.TabPages.Count > 1 Then tabs.SelectedIndex = If(index > 0, index - 1, 1)
            ' Under Mono, focusing an emptied tab control throws, so it is hidden while its last page goes.
            Dim last As Boolean = tabs.TabPages.Count = 1
            If last Then tabs.Visible = False
            tabs.TabPages.Remove(page)
            If last Then tabs.Visible = True
            page.Dispose()
        End Sub
    End Module
End Namespace
