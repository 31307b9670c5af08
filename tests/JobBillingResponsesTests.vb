' Billing responses (835): BillingResponses lists an 835 written for a claim made here,
' Process opens BillingResponseViewer, the payer is linked, Apply posts the payment once and records
' the file, check and claim; Archive moves the file, PDF writes the report.
Imports C1.Win.C1FlexGrid
Imports Xunit

Public Class JobBillingResponsesTests

    Public Sub New()
        OpenProgram()
    End Sub

    ''' <summary>
    ''' A claim of two charges (120 and 80) and an 835 for it in the response folder, made from
    ''' tests/data/remit_claim_000042X0001.835: claim number as the 837 sends it, a new check number,
    ''' the first line's patient share (a 20.00 deductible) as given. Returns {claim id, file name, check number}.
    ''' </summary>
    Private Shared Function ClaimAndRemit(Optional ByVal firstLinePatientShare As String = "CAS*PR*1*20.00") As String()
        Dim claimId As Integer = NewClaim(True, 120D, 80D)
        Dim claimNo As String = SchedulerGlobals.globals.FormatClaimNumberByLevel(CInt(Scalar("select patient_id from patient_claims where claim_id = @c", "@c", claimId)),
                                    CInt(Scalar("select patient_claim_no from patient_claims where claim_id = @c", "@c", claimId)), 2, "P")
        Dim check As String = "CHK" & claimId.ToString & "T" & DateTime.Now.ToString("HHmmss")
        Dim text As String = IO.File.ReadAllText(IO.Path.Combine(AppContext.BaseDirectory, "data", "remit_claim_000042X0001.835")) _
            .Replace("000042X0001", claimNo).Replace("CHK20451", check).Replace("HC:98941*", "HC:98940*").Replace("HC:97140*", "HC:98941*").Replace("CAS*PR*1*20.00", firstLinePatientShare)
        Dim name As String = "remit_" & check & ".835"
        IO.File.WriteAllText(IO.Path.Combine(Setting("electronic_response_path"), name), text)
        Return {claimId.ToString, name, check}
    End Function

    ''' <summary>Removes the 835 from the response folder or, archived, from the processed one.</summary>
    Private Shared Sub RemoveRemit(ByVal name As String)
        IO.File.Delete(IO.Path.Combine(Setting("electronic_response_path"), name))
        IO.File.Delete(IO.Path.Combine(Setting("processed_edi835_path"), name))
    End Sub

    Private Shared Function OpenResponses() As SchedulerBilling.BillingResponses
        Setting("processed_edi835_path")
        Dim f As New SchedulerBilling.BillingResponses()
        f.Show()
        Return f
    End Function

    Private Shared Function FileRow(ByVal f As SchedulerBilling.BillingResponses, ByVal name As String) As Integer
        Dim grid As C1FlexGrid = Member(Of C1FlexGrid)(f, "fgElectronicResponses")
        For r As Integer = 1 To grid.Rows.Count - 1
            If CStr(grid(r, "Response File")) = name Then Return r
        Next
        Throw New Exception(name & " is not listed")
    End Function

    ''' <summary>Process on the file's row: the viewer BillingResponses opens.</summary>
    Private Shared Function OpenViewer(ByVal f As SchedulerBilling.BillingResponses, ByVal name As String) As SchedulerBilling.BillingResponseViewer
        Member(Of C1FlexGrid)(f, "fgElectronicResponses").Row = FileRow(f, name)
        Click(f, "btOpen_Click")
        Return OpenForm(Of SchedulerBilling.BillingResponseViewer)()
    End Function

    ''' <summary>Links every check to the claim's insurer through the payer picker's answer, then clicks the check row.</summary>
    Private Shared Sub LinkPayer(ByVal viewer As SchedulerBilling.BillingResponseViewer, ByVal claimId As Integer)
        Dim ins As Integer = CInt(Scalar("select insurance_id from patient_claims where claim_id = @c", "@c", claimId))
        Answering(Sub() Run(viewer, "GenericItemSelected", ins, "Blue Payer"), Function(text) DialogResult.Yes)
        Click(viewer, "fgPayors_Click")
    End Sub

    Private Shared Function Apply(ByVal viewer As SchedulerBilling.BillingResponseViewer) As List(Of String)
        Return Answering(Sub() Click(viewer, "btApply_Click"), Function(text) DialogResult.OK)
    End Function

    <Fact>
    Public Sub ListsThe835AndApplyPostsThePaymentRecordsItAndArchives()
        Dim d As String() = ClaimAndRemit()
        Dim claimId As Integer = CInt(d(0))
        Try
            Dim f As SchedulerBilling.BillingResponses = OpenResponses()
            Dim grid As C1FlexGrid = Member(Of C1FlexGrid)(f, "fgElectronicResponses")
            Dim r As Integer = FileRow(f, d(1))
            Assert.Equal({"ACME HEALTH PLAN", "1", "0", "200.00", "120.00", "Unprocessed"},
                         {CStr(grid(r, "Payer")), CStr(grid(r, "Claims")), CStr(grid(r, "Denied")), CStr(grid(r, "AmtCharged")), CStr(grid(r, "Paid")), CStr(grid(r, "Status"))})

            Dim viewer As SchedulerBilling.BillingResponseViewer = OpenViewer(f, d(1))
            LinkPayer(viewer, claimId)
            Assert.Equal({"Applied insurance payments."}, Apply(viewer).ToArray())
            Assert.False(Member(Of Button)(viewer, "btApply").Enabled)
            Apply(viewer)   ' a second Apply does not post the claim again
            viewer.Close()

            Assert.Equal({40D, 120D, 0D, 40D}, {CDec(Scalar("select balance from patient_claims where claim_id = @c", "@c", claimId)),
                CDec(Scalar("select ins_payments from patient_claims where claim_id = @c", "@c", claimId)),
                CDec(Scalar("select ins_balance from patient_claims where claim_id = @c", "@c", claimId)),
                CDec(Scalar("select pat_balance from patient_claims where claim_id = @c", "@c", claimId))})
            Assert.Equal(120D, CDec(Scalar("select sum(trans_amt) from insurance_payment_distribution where claim_id = @c and trans_code = 'PrimInsPayment'", "@c", claimId)))
            Assert.Equal(120D, CDec(Scalar("select amount from insurance_payments where check_insurance_no = @k", "@k", d(2))))
            Dim fileId As Integer = CInt(Scalar("select file_id from edi_835_files where file_name = @n and status = 'Completed'", "@n", d(1)))
            Assert.Equal(fileId, CInt(Scalar("select file_id from edi_835_checks where check_number = @k", "@k", d(2))))
            Assert.Equal({"Completed"}, Column("select c.status from edi_835_claims c join edi_835_checks k on k.check_id = c.check_id where k.check_number = @k", "@k", d(2)).ToArray())
            f.Close()

            ' Listed again it shows Completed; Archive moves it to the processed folder without asking.
            ' Archive in a second screen that lists it too leaves the archived file whole.
            f = OpenResponses()
            Dim again As SchedulerBilling.BillingResponses = OpenResponses()
            Assert.Equal("Completed", CStr(Member(Of C1FlexGrid)(f, "fgElectronicResponses")(FileRow(f, d(1)), "Status")))
            Member(Of C1FlexGrid)(f, "fgElectronicResponses").Row = FileRow(f, d(1))
            Assert.Empty(Answering(Sub() Click(f, "btArchive_Click"), Function(text) DialogResult.No))
            f.Close()
            Member(Of C1FlexGrid)(again, "fgElectronicResponses").Row = FileRow(again, d(1))
            Assert.Empty(Answering(Sub() Click(again, "btArchive_Click"), Function(text) DialogResult.No))
            again.Close()
            Assert.False(IO.File.Exists(IO.Path.Combine(Setting("electronic_response_path"), d(1))))
            Assert.Contains(d(2), IO.File.ReadAllText(IO.Path.Combine(Setting("processed_edi835_path"), d(1))))
        Finally
            RemoveRemit(d(1))
        End Try
    End Sub

    ' A co-insurance line with no deductible on a claim whose case has a second insurer hands its
    ' whole co-insurance on to that insurer and leaves the patient nothing.
    <Fact>
    Public Sub ApplyPassesCoInsuranceWithoutDeductibleWholeToTheSecondInsurer()
        Dim d As String() = ClaimAndRemit("CAS*PR*2*20.00")
        Dim claimId As Integer = CInt(d(0))
        Try
            Dim second As Integer = AddRow("insurance", "insurance_id", "name, zip", "Second Payer", "60602")
            Scalar("update cases set insurance_id2 = @i where case_id = (select p.case_id from patient_payment p join patient_claims_payments c on c.payment_id = p.payment_id where c.claim_id = @c)",
                   "@i", second, "@c", claimId)
            Dim f As SchedulerBilling.BillingResponses = OpenResponses()
            Dim viewer As SchedulerBilling.BillingResponseViewer = OpenViewer(f, d(1))
            LinkPayer(viewer, claimId)
            Apply(viewer)
            viewer.Close()
            f.Close()
            Dim line As String = " from patient_payment_detail d join patient_claims_payments c on c.payment_id = d.payment_id where c.claim_id = @c and d.amt = 120"
            Assert.Equal({20D, 0D}, {CDec(Scalar("select d.ins_balance" & line, "@c", claimId)), CDec(Scalar("select d.pat_balance" & line, "@c", claimId))})
        Finally
            RemoveRemit(d(1))
        End Try
    End Sub

    <Fact>
    Public Sub PdfWritesTheReportOfTheFile()
        Dim d As String() = ClaimAndRemit()
        Dim pdf As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetFileNameWithoutExtension(d(1)) & ".pdf")
        Try
            Dim f As SchedulerBilling.BillingResponses = OpenResponses()
            Member(Of C1FlexGrid)(f, "fgElectronicResponses").Row = FileRow(f, d(1))
            Assert.Empty(Answering(Sub() Click(f, "btPDF_Click"), Function(text) DialogResult.OK))
            f.Close()
            Assert.StartsWith("%PDF", IO.File.ReadAllText(pdf))
            Dim shown As Form = Application.OpenForms.Cast(Of Form).Last(Function(x) x.Text = IO.Path.GetFileName(pdf))
            Assert.Single(shown.Controls.OfType(Of AxVSPDFViewerX.AxVSPDFViewer)())
            shown.Close()
        Finally
            RemoveRemit(d(1))
            IO.File.Delete(pdf)
        End Try
    End Sub

    ' An unlinked check cannot be marked to process; the file that an Apply then records without
    ' posting keeps the check, applied later, under its id.
    <Fact>
    Public Sub AnUnlinkedCheckCannotBeMarkedToProcessAndWhenAppliedLaterIsRecordedUnderTheFile()
        Dim d As String() = ClaimAndRemit()
        Try
            Dim f As SchedulerBilling.BillingResponses = OpenResponses()
            Dim viewer As SchedulerBilling.BillingResponseViewer = OpenViewer(f, d(1))
            Dim payors As C1FlexGrid = Member(Of C1FlexGrid)(viewer, "fgPayors")
            Assert.Equal("N", CStr(payors(1, "Linked")))
            payors(1, "Process") = True
            Dim shown As List(Of String) = Answering(Sub() Run(viewer, "fgPayors_CellChecked", payors, New RowColEventArgs(1, payors.Cols("Process").Index)), Function(text) DialogResult.OK)
            Assert.Equal({"A check must be linked to a Payor before it can be marked to process"}, shown.ToArray())
            Assert.False(CBool(payors(1, "Process")))
            Apply(viewer)
            viewer.Close()
            Dim fileId As Integer = CInt(Scalar("select file_id from edi_835_files where file_name = @n", "@n", d(1)))
            Assert.Equal(0, CInt(Scalar("select count(*) from edi_835_checks where check_number = @k", "@k", d(2))))

            viewer = OpenViewer(f, d(1))
            LinkPayer(viewer, CInt(d(0)))
            Apply(viewer)
            viewer.Close()
            f.Close()
            Assert.Equal(fileId, CInt(Scalar("select file_id from edi_835_checks where check_number = @k", "@k", d(2))))
        Finally
            RemoveRemit(d(1))
        End Try
    End Sub

End Class
