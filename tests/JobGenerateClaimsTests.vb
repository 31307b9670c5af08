' Generate claims: GenerateClaims as the menu opens it lists a patient's unbilled fee
' history and Generate turns the ticked lines into one claim; Create Fee History writes a visit's
' charges as fee history on the patient and makes no claim.
Imports Xunit

Public Class JobGenerateClaimsTests

    ''' <summary>
    ''' The constructor runs once per test, so each test starts with OpenProgram done.
    ''' </summary>
    Public Sub New()
        OpenProgram()
    End Sub

    <Fact>
    Public Sub SearchListsUnbilledFeeHistoryAndGenerateMakesOneClaimOfTheTickedLines()
        ' As used below, pc(0) is the patient, pc(1) the case, and pc(2) and pc(3) are CPT code
        ' ids.
        Dim pc() As Integer = NewPatientCase()
        ' Two fee history lines of 65 and 45 are added. The returned id is used below as the
        ' patient_payment id that links to the claim.
        Dim pay As Integer = AddFeeHistory(pc, #3/4/2024#, pc(2), 65D, pc(3), 45D)
        Dim f As New SchedulerBilling.GenerateClaims()
        f.Show()
        UsePatient(f, pc(0))
        Member(Of CheckBox)(f, "cbIncludePriorDates").Checked = True
        Click(f, "pbSearch_Click")
        Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = Member(Of C1.Win.C1FlexGrid.C1FlexGrid)(f, "fgPendingCharges")
        ' Rows.Count - 1 leaves out the header row: two lines, and 65 + 45 = 110.
        Assert.Equal(2, grid.Rows.Count - 1)
        Assert.Equal(110D, CDec(grid(1, "ChargeAmt")) + CDec(grid(2, "ChargeAmt")))

        ' Nothing ticked: refused with the screen's message, no claim.
        Click(f, "pbDeselectAll_Click")
        Dim shown As List(Of String) = Answering(Sub() Click(f, "pbGenerateClaims_Click"), Function(t) DialogResult.OK)
        Assert.Equal({"There are no charges selected.  No claims will be generated"}, shown.ToArray())
        ' The refusal must also leave the patient with zero claims.
        Assert.Equal(0, CInt(Scalar("select count(*) from patient_claims where patient_id = @p", "@p", pc(0))))

        Click(f, "pbSelectAll_Click")
        Click(f, "pbGenerateClaims_Click")
        ' "1" means both ticked lines went into a single claim, not one claim per line.
        Assert.Equal("1", Member(Of TextBox)(f, "txtClaimsGenerated").Text)
        f.Close()
        ' The claim is found through its payment link, so the test needs no claim id. Its total
        ' 110 is the sum of both lines.
        Dim claimId As Integer = CInt(Scalar("select claim_id from patient_claims_payments where payment_id = @p", "@p", pay))
        Assert.Equal(110D, CDec(Scalar("select total_amt from patient_claims where claim_id = @c", "@c", claimId)))
        Assert.Equal("Pending", Scalar("select status from patient_claims where claim_id = @c", "@c", claimId))
        Assert.Equal("Y", Scalar("select claim_generated from patient_payment where payment_id = @p", "@p", pay))
    End Sub

    <Fact>
    Public Sub CreateFeeHistoryPutsTheVisitChargesOnThePatientAndMakesNoClaim()
        Dim pc() As Integer = NewPatientCase()
        ' Fee profile 1 prices pc(2) at 65 and pc(3) at 45. The case is then pointed at that
        ' profile, so the visit's charges take these prices.
        Scalar("insert into fee_profiles_cpt_amt (fee_profile_id, cpt_code_id, fee_amt) values (1, @a, 65), (1, @b, 45)", "@a", pc(2), "@b", pc(3))
        Scalar("update cases set fee_profile_id = 1 where case_id = @c", "@c", pc(1))
        Dim visit As Integer = AddRow("visits", "visit_id", "patient_id, case_id, office_id, visit_date", pc(0), pc(1), 1, #3/18/2024#)
        AddRow("phys_exam_charges", "charge_id", "visit_id, cpt_code_id", visit, pc(2))   ' no item count: one item
        ' item_count "2" at 45 each gives 90. With the single 65 item, the sorted amounts are {65,
        ' 90}.
        AddRow("phys_exam_charges", "charge_id", "visit_id, cpt_code_id, item_count", visit, pc(3), "2")

        Dim f As New SchedulerBilling.GenerateClaims()
        ' The mode is set before Show, so Generate writes fee history instead of a claim.
        f.CreateFeeHistoryOnly()
        f.Show()
        UsePatient(f, pc(0))
        Member(Of CheckBox)(f, "cbIncludePriorDates").Checked = True
        Click(f, "pbSearch_Click")
        Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = Member(Of C1.Win.C1FlexGrid.C1FlexGrid)(f, "fgPendingCharges")
        Assert.Equal({65D, 90D}, Enumerable.Range(1, grid.Rows.Count - 1).Select(Function(r) CDec(grid(r, "ChargeAmt"))).OrderBy(Function(d) d).ToArray())
        Click(f, "pbGenerateClaims_Click")
        ' The visit now has fee history, so a new search no longer lists it.
        Click(f, "pbSearch_Click")
        ' A count of 1 is the header row alone.
        Assert.Equal(1, grid.Rows.Count)
        f.Close()

        ' The visit date 2024-03-18 carries 65 + 90 = 155 as patient balance. Next, no insurance
        ' balance is written and no claim exists.
        Assert.Equal(155D, CDec(Scalar("select sum(d.pat_balance) from patient_payment p, patient_payment_detail d where d.payment_id = p.payment_id and p.patient_id = @p and p.payment_dt = '2024-03-18'", "@p", pc(0))))
        Assert.Equal(0D, CDec(Scalar("select sum(d.ins_balance) from patient_payment p, patient_payment_detail d where d.payment_id = p.payment_id and p.patient_id = @p", "@p", pc(0))))
        Assert.Equal(0, CInt(Scalar("select count(*) from patient_claims where patient_id = @p", "@p", pc(0))))
    End Sub

End Class
