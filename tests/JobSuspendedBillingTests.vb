' Suspended billing: SuspendedBilling lists the suspended cases ticked; unticking one and
' saving (answering Yes) lifts its suspension only; answering No changes nothing.
Imports Xunit

Public Class JobSuspendedBillingTests

    Public Sub New()
        OpenProgram()
    End Sub

    ''' <summary>
    ''' The raw value is returned, so a lifted suspension shows as DBNull rather than an empty
    ''' string.
    ''' </summary>
    Private Shared Function Suspended(ByVal caseId As Integer) As Object
        Return Scalar("select suspend_billing from cases where case_id = @c", "@c", caseId)
    End Function

    Private Shared Function Untick(ByVal f As Form, ByVal caseId As Integer) As Integer
        Dim g As C1.Win.C1FlexGrid.C1FlexGrid = Member(Of C1.Win.C1FlexGrid.C1FlexGrid)(f, "fgSuspendedBilling")
        ' Single fails if the case is listed twice or not at all.
        Dim row As Integer = Enumerable.Range(1, g.Rows.Count - 1).Single(Function(r) CInt(g(r, "caseId")) = caseId)
        ' The case must be listed ticked before it is unticked.
        Assert.True(CBool(g(row, "colSelected")))
        g(row, "colSelected") = False
        Return row
    End Function

    <Fact>
    Public Sub SavingWithACaseUntickedLiftsItsSuspensionOnly()
        Dim a() As Integer = NewPatientCase()
        Dim b() As Integer = NewPatientCase()
        Scalar("update cases set suspend_billing = 'Y', suspended_dt = '2024-02-01', case_description = 'Back' where case_id in (@a, @b)", "@a", a(1), "@b", b(1))

        Dim f As New SchedulerBilling.SuspendedBilling()
        f.Show()
        Untick(f, a(1))
        ' Answering No must leave every case still suspended.
        Dim shown As List(Of String) = Answering(Sub() f.Save(), Function(text) DialogResult.No)
        Assert.Equal({"Are you sure you wish to remove suspensions on all the unchecked items?"}, shown.ToArray())
        Assert.Equal("Y", Suspended(a(1)))
        ' Save may close the form, so it is closed only if still shown.
        If f.Visible Then f.Close()

        ' A fresh form lists the cases anew, so the untick is made again before the Yes save.
        f = New SchedulerBilling.SuspendedBilling()
        f.Show()
        Untick(f, a(1))
        Answering(Sub() f.Save(), Function(text) DialogResult.Yes)
        If f.Visible Then f.Close()
        Assert.True(IsDBNull(Suspended(a(1))))
        Assert.True(IsDBNull(Scalar("select suspended_dt from cases where case_id = @c", "@c", a(1))))
        ' The case left ticked keeps its suspension.
        Assert.Equal("Y", Suspended(b(1)))
    End Sub

End Class
