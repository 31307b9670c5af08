' Print paper claims: SubmitPrintClaims' Print Paper Claims fills and flattens a CMS-1500 page
' per claim into the preview; Print offers CMS1500Options, whose Save To Disk and Save To Disk As PDF
' write into gCMS1500ExportPath.
Imports iTextSharp.text.pdf
Imports Melralin.Solutions.globals
Imports Xunit

Public Class JobPrintPaperClaimsTests

    Public Sub New()
        OpenProgram()
    End Sub

    Private Shared Function ClaimNumber(ByVal claimId As Integer) As String
        Return SchedulerGlobals.globals.FormatClaimNumberByLevel(CInt(Scalar("select patient_id from patient_claims where claim_id = @c", "@c", claimId)), 1, 2, "P")
    End Function

    ''' <summary>The strings shown in a PDF file's streams (the flattened fields are plain strings), in order.</summary>
    Private Shared Function PdfText(ByVal file As String) As List(Of String)
        Dim reader As New PdfReader(file)
        Dim content As New System.Text.StringBuilder
        For i As Integer = 1 To reader.XrefSize - 1
            Dim stream As PrStream = TryCast(reader.GetPdfObject(i), PrStream)
            If stream IsNot Nothing Then content.Append(System.Text.Encoding.ASCII.GetString(PdfReader.GetStreamBytes(stream)))
        Next
        reader.Close()
        Return System.Text.RegularExpressions.Regex.Matches(content.ToString(), "\(([^)]*)\)").Cast(Of System.Text.RegularExpressions.Match).Select(Function(m) m.Groups(1).Value).ToList()
    End Function

    ''' <summary>Runs the preview's Print with the given CMS1500Options action; returns the new file.</summary>
    Private Shared Function SaveAs(ByVal preview As SchedulerBilling.FormDataGenerator, ByVal action As Integer, ByVal ext As String) As String
        Dim before As String() = IO.Directory.GetFiles(swglobals.gCMS1500ExportPath, "*" & ext)
        Threading.Thread.Sleep(1100)   ' the file is named by the second
        Dim shown As List(Of String) = Answering(Sub() Click(preview, "pbPrint_Click"), Function(text) DialogResult.OK,
            Sub(options)
                Member(Of ComboBox)(options, "cmbAction").SelectedIndex = action
                Click(options, "pbRun_Click")
            End Sub)
        Assert.Equal({"File saved successfully!"}, shown.ToArray())
        Return IO.Directory.GetFiles(swglobals.gCMS1500ExportPath, "*" & ext).Except(before).Single()
    End Function

    <Fact>
    Public Sub PrintPaperClaimsPreviewsFilledFormsAndSavesThemAsTextAndPdf()
        Dim efile As Integer = NewClaim(True, 65.5D, 80D)
        Dim paper As Integer = NewClaim(False, 70D)
        Dim f As New SchedulerBilling.SubmitPrintClaims()
        f.Show()
        Member(Of ComboBox)(f, "cmbStatus").Text = "ALL"
        Click(f, "pbSearchClaims_Click")
        Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = Member(Of C1.Win.C1FlexGrid.C1FlexGrid)(f, "fgClaimsList")
        For r As Integer = 1 To grid.Rows.Count - 1
            If CInt(grid(r, 0)) = efile Or CInt(grid(r, 0)) = paper Then grid(r, 2) = True
        Next
        Dim shown As List(Of String) = Answering(Sub() Click(f, "pbPrintPaperClaims_Click"), Function(text) DialogResult.Yes)
        Assert.Equal({"Do you wish to mark claims as filed once the 1500 forms are generated?", "You have included E-File items to print on paper forms.  Do you wish to continue?"}, shown.ToArray())
        Assert.Equal(2, CInt(Scalar("select count(*) from patient_claims where claim_id in (@a, @b) and status = 'Filed'", "@a", efile, "@b", paper)))

        ' The preview: one flattened CMS-1500 page per claim, filled from the claim.
        Dim preview As SchedulerBilling.FormDataGenerator = Application.OpenForms.OfType(Of SchedulerBilling.FormDataGenerator)().Last()
        Dim previewFile As String = CStr(Field(preview, "tempFileName"))
        Dim pdf As New PdfReader(previewFile)
        Assert.Equal(2, pdf.NumberOfPages)
        Assert.Equal(0, pdf.AcroFields.Fields.Count)
        pdf.Close()
        Dim shownText As List(Of String) = PdfText(previewFile)
        Assert.Contains(ClaimNumber(efile), shownText)
        Assert.Contains(ClaimNumber(paper), shownText)
        Assert.Contains("PAPER MUTUAL", shownText)
        Assert.Equal("50", shownText(shownText.IndexOf("   145") + 1))   ' the total's cents box

        ' Save To Disk: the text grid of both forms; Save To Disk As PDF: that text as a PDF.
        Dim before As String() = IO.Directory.GetFiles(swglobals.gCMS1500ExportPath)
        Try
            Dim txt As String = IO.File.ReadAllText(SaveAs(preview, 2, ".txt"))
            Assert.Contains(ClaimNumber(efile), txt)
            Assert.Contains(ClaimNumber(paper), txt)
            Assert.Contains(ChrW(12).ToString(), txt)
            Dim asPdf As New PdfReader(SaveAs(preview, 4, ".pdf"))
            Assert.Equal(2, asPdf.NumberOfPages)
            asPdf.Close()
        Finally
            For Each made As String In IO.Directory.GetFiles(swglobals.gCMS1500ExportPath).Except(before)
                IO.File.Delete(made)
            Next
        End Try

        preview.Close()
        f.Close()
        Assert.False(IO.File.Exists(previewFile))
    End Sub

    <Fact>
    Public Sub AClaimWithoutPaymentsGetsTheCodesMessageAndNoForm()
        Dim claimId As Integer = NewClaim(False, 70D)
        Scalar("delete from patient_claims_payments where claim_id = @c", "@c", claimId)
        Dim preview As SchedulerBilling.FormDataGenerator = Nothing
        Dim shown As List(Of String) = Answering(Sub() preview = New SchedulerBilling.FormDataGenerator(1, New ArrayList From {claimId}), Function(text) DialogResult.OK)
        Assert.Equal({"An problem as occured when trying to gerenate Claim Data. One or more of the claims not have existing payments."}, shown.ToArray())
        Dim previewFile As String = CStr(Field(preview, "tempFileName"))
        Assert.Equal("", previewFile)   ' no preview file is made
        preview.Close()
    End Sub

End Class
