' View batch submissions: ViewBatchSubmissions lists the e-filed batches by date; View opens
' RegenerateSubmissions with the batch's claims and the text of its file.
Imports Xunit

Public Class JobViewBatchSubmissionsTests

    Public Sub New()
        OpenProgram()
    End Sub

    <Fact>
    Public Sub ViewBatchSubmissionsListsTheBatchAndViewShowsItsClaimsAndFile()
        Dim claimId As Integer = NewClaim(True, 65D)
        Dim name As String = "test_batch_" & claimId.ToString & ".txt"
        Dim f As New SchedulerBilling.ViewBatchSubmissions()
        Dim opened As New List(Of Form)
        Dim claims As DataGridView = Nothing
        Dim fileText As String = Nothing
        Try
            ' The screen is open before the batch is made; Search still finds it, made later on the To date.
            f.Show()
            Answering(Sub() Call New SchedulerBilling.Edi5010Generator().Generate_Claim(New ArrayList From {claimId}, New ArrayList, name), Function(text) DialogResult.OK)
            Dim batchId As Integer = CInt(Scalar("select batch_id from submitted_claim where claim_id = @c", "@c", claimId))
            Click(f, "pbSearchClaims_Click")
            Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = Member(Of C1.Win.C1FlexGrid.C1FlexGrid)(f, "fgClaimsList")
            Dim row As Integer = Enumerable.Range(1, grid.Rows.Count - 1).Single(Function(r) CInt(grid(r, "Batch ID")) = batchId)
            Assert.Equal(name, grid(row, "File Name"))
            Assert.Equal(1, CInt(grid(row, "Total Claims")))

            ' With no batch chosen, View opens nothing.
            grid.Row = 0
            Answering(Sub() Click(f, "pbViewFile_Click"), Function(text) DialogResult.OK, Sub(d) opened.Add(d))
            Assert.Empty(opened)

            grid.Row = row
            Answering(Sub() Click(f, "pbViewFile_Click"), Function(text) DialogResult.OK,
                Sub(d)
                    opened.Add(d)
                    claims = d.Controls.OfType(Of DataGridView)().Single()
                    fileText = d.Controls.OfType(Of TextBox)().Single().Text
                    d.Close()
                End Sub)
        Finally
            f.Close()
            JobSubmitClaimsTests.RemoveBatchFile(name)
        End Try
        Assert.IsType(Of SchedulerBilling.RegenerateSubmissions)(opened.Single())
        Assert.Equal({claimId}, claims.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CInt(r.Cells("claim_id").Value)).ToArray())
        Assert.Equal("Filed", claims.Rows(0).Cells("status").Value)
        Assert.StartsWith("ISA*", fileText)
        Assert.Contains("CLM*", fileText)
    End Sub

End Class
