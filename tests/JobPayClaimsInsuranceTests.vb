' Pay claims, insurance through PayClaims("Insurance", 0) as the menu opens it: the payer's
' checks, a claim's lines with allowed amounts, Clear Line / Clear Grid, row totals, 80 %, Apply
' Payment From Patient, the adjustment codes dialog, Save against the check, Reverse and Erase; a
' remainder with no next insurance added to the patient's coinsurance.
Imports C1.Win.C1FlexGrid
Imports Melralin.Solutions.swWindowControls
Imports Xunit

Public Class JobPayClaimsInsuranceTests

    ''' <summary>
    ''' Writing a cell from code does not go through the grid's editor, so the form's after-edit
    ''' handler is run directly with the same row and column. The form then recomputes the line
    ''' exactly as it would after a typed edit.
    ''' </summary>
    Private Shared Sub Edit(ByVal f As SchedulerBilling.PayClaims, ByVal lines As C1FlexGrid, ByVal row As Integer, ByVal col As String, ByVal value As Object)
        lines(row, col) = value
        Run(f, "fgClaimServiceDatesAfterEdit", lines, New RowColEventArgs(row, lines.Cols(col).Index))
    End Sub

    ''' <summary>
    ''' Sets the form's current grid, row and column fields. Context-menu handlers called
    ''' afterwards, such as miClearLine_Click and miApplyPaymentLine_Click, act on the cell stored
    ''' here.
    ''' </summary>
    Private Shared Sub PointAt(ByVal f As SchedulerBilling.PayClaims, ByVal lines As C1FlexGrid, ByVal row As Integer, ByVal col As String)
        SetField(f, "CurrentGrid", lines)
        SetField(f, "CurrentRow", row)
        SetField(f, "CurrentCol", lines.Cols(col).Index)
    End Sub

    ''' <summary>The row of a claim in the claims list (its id in column 0).</summary>
    Friend Shared Function ClaimRow(ByVal claims As C1FlexGrid, ByVal claimId As Integer) As Integer
        ' Starts at row 1 because row 0 of the claims list is its header.
        For r As Integer = 1 To claims.Rows.Count - 1
            ' A blank cell converts to "", and Val gives 0 for it, so a blank row never throws
            ' here.
            If CInt(Val(CStr(claims(r, 0)))) = claimId Then Return r
        Next
        ' Assert.Fail throws, so the Return below it is never reached; it only gives the function
        ' a value on every path.
        Assert.Fail("claim " & claimId.ToString & " is not listed")
        Return -1
    End Function

    <Fact>
    Public Sub PostsTheLinesAgainstTheChosenCheckAndReverseTakesThemBack()
        Dim s As PaymentScenario = PaymentScenario.Make(500D, 100D, 120D)
        s.AddPatientCredit(16D)
        Dim f As New SchedulerBilling.PayClaims("Insurance", 0)
        f.Show()
        Try
            ' Save with no check chosen: the form's own refusal.
            Dim shown As List(Of String) = Answering(Sub() f.Save(), Function(t) DialogResult.OK)
            ' The first message shown is the refusal, and nothing is saved.
            Assert.Contains("You have not selected an Insurance Payment", shown(0))

            ' Choosing the payer fills cmbPayment with that payer's checks; the scenario has
            ' exactly one.
            Member(Of swComboBox)(f, "cmbInsurance").SelectedValue = s.Ins1
            Dim cmbPayment As ComboBox = Member(Of ComboBox)(f, "cmbPayment")
            Assert.Equal(1, cmbPayment.Items.Count)
            Assert.StartsWith("#" & s.CheckNo, CStr(cmbPayment.Items(0)))
            cmbPayment.SelectedIndex = 0
            Click(f, "pbSearchClaims_Click")
            Dim claims As C1FlexGrid = Member(Of C1FlexGrid)(f, "fgClaimsList")
            Dim row As Integer = ClaimRow(claims, s.ClaimId)

            ' Expand the claim: its lines start from the payer's allowed amount.
            Run(f, "ShowClaimServiceDates", row)
            ' The expanded claim's lines are reached through a private field of the form; row 1
            ' and row 2 are the claim's two lines.
            Dim lines As C1FlexGrid = CType(Field(f, "_ChildItemsGrid"), C1FlexGrid)
            Assert.Equal(80D, CDec(lines(2, "Allowed")))
            Assert.Equal(40D, CDec(lines(2, "Writeoff")))
            PointAt(f, lines, 1, "Writeoff")
            Click(f, "miClearLine_Click")
            Assert.Null(lines(1, "Allowed"))
            Click(f, "miClearGrid_Click")
            Assert.Null(lines(2, "Writeoff"))
            Edit(f, lines, 1, "Allowed", 80D)
            Edit(f, lines, 2, "Allowed", 80D)
            Assert.Equal(20D, CDec(lines(1, "Writeoff")))
            Assert.Equal(80D, CDec(lines(2, "NewBalance")))

            ' 80 % of the allowed amounts; the check's remaining amount follows.
            Run(f, "mi90_Click", Member(Of MenuItem)(f, "mi80"), EventArgs.Empty)
            ' 80 % of the allowed 80 is 64 on each line.
            Assert.Equal(64D, CDec(lines(1, "PayorPayment")))
            Assert.Equal(64D, CDec(lines(2, "PayorPayment")))
            Assert.Equal(16D, CDec(lines(2, "NewBalance")))
            Assert.Equal(s.Ins2Name, CStr(lines(2, "ResponsibleParty")))
            ' 372 is 128 (64 + 64) less than the 500 passed to Make, so the check's remaining
            ' amount drops as the payments are filled in.
            Assert.Equal(372D, CDec(Member(Of C1.Win.C1Input.C1NumericEdit)(f, "txtInsAllocated").Value))

            ' The patient's money paid ahead covers line 1's share.
            SetField(f, "CurrentClaimId", s.ClaimId)
            ' The form reads the claim from CurrentClaimId and the cell from PointAt, so both must
            ' be set before the menu handler runs.
            PointAt(f, lines, 1, "PatientCopay")
            ' Row 1 of the dialog's payments grid is the patient's 16 of credit added above.
            Answering(Sub() Click(f, "miApplyPaymentLine_Click"), Function(t) DialogResult.OK,
                      Sub(dlg)
                          Member(Of C1FlexGrid)(dlg, "fgPayments").Row = 1
                          Click(dlg, "pbSelectPayments_Click")
                      End Sub)
            Assert.Equal(16D, CDec(lines(1, "PatientCopay")))
            Assert.Equal(0D, CDec(lines(1, "NewBalance")))

            ' The adjustment codes of line 2, with the dialog's defaults (PR for the rest, CO for the write-off).
            Answering(Sub() Run(f, "fgClaimServiceDatesCellButtonClick", lines, New RowColEventArgs(2, lines.Cols("Details").Index)),
                      Function(t) DialogResult.OK, Sub(dlg) Click(dlg, "Accept"))

            ' Save returns True only once a check is chosen, which is why the first attempt above
            ' was refused.
            Assert.True(f.Save())
            ' The check's allocated amount is the two payer payments, 64 + 64.
            Assert.Equal(128D, s.Num("select allocated_amt from insurance_payments where insurance_payment_id = @k"))
            ' 220 is the claim's balance before posting, as the reversal later restores it. From
            ' it come the 128 paid by the check, the 16 of patient credit and 60 written off (20 +
            ' 40), leaving 16.
            Assert.Equal(220D - 128D - 16D - 60D, s.Num("select balance from patient_claims where claim_id = @c"))
            Assert.Equal(16D, s.Num("select ins_balance from patient_claims where claim_id = @c"))
            ' The open 16 moves the claim to the second insurance, at level S.
            Assert.Equal(s.Ins2, CInt(s.Num("select insurance_id2 from patient_claims where claim_id = @c")))
            Assert.Equal("S", CStr(Scalar("select insurance_level from patient_claims where claim_id = @c", "@c", s.ClaimId)))
            Assert.Equal(s.ClaimId, CInt(s.Num("select max(allocated_to_claim) from patient_payment_detail d, patient_payment p where p.patient_id = " & s.PatientId & " and d.payment_id = p.payment_id")))
            ' DetailIds(1) is the second line; its write-off of 40 is stored under group code CO,
            ' the dialog's default.
            Assert.Equal("CO", CStr(Scalar("select ins1_adj_group_code_2 from patient_payment_detail where detail_id = @d", "@d", s.DetailIds(1))))
            Assert.Equal(40D, CDec(Scalar("select ins1_adj_amt_2 from patient_payment_detail where detail_id = @d", "@d", s.DetailIds(1))))

            ' Reverse: one posting alone is refused while others of that date stay.
            Run(f, "PopulateTransactions", s.ClaimId, 0, 0)
            ' Only rows whose colType is "T" are postings that Reverse and Erase act on.
            Dim trans As C1FlexGrid = Member(Of C1FlexGrid)(f, "fgTransactions")
            Dim rows As New List(Of Row)
            For r As Integer = 1 To trans.Rows.Count - 1
                If CStr(trans(r, "colType")) = "T" Then rows.Add(trans.Rows(r))
            Next
            rows(0).Selected = True
            ' With only the first posting selected, Reverse is refused, because the other postings
            ' of that date are left out.
            shown = Answering(Sub() Click(f, "miReverse_Click"), Function(t) DialogResult.Yes)
            Assert.Contains("must be reversed at the same time", shown(0))

            ' Erase the transfer to the secondary on its own: the claim goes back to the primary.
            rows(0).Selected = False
            ' Erase acts on the current row rather than the selection, so the selection is cleared
            ' and the cursor is put on the transfer row.
            trans.Row = rows.Find(Function(r) CStr(r("colTransCode")) = "TransferToSecondary").Index
            Answering(Sub() Click(f, "miErase_Click"), Function(t) DialogResult.Yes)
            Assert.Equal("P", CStr(Scalar("select insurance_level from patient_claims where claim_id = @c", "@c", s.ClaimId)))

            ' Reverse all the rest: line, claim, check and the patient's money are as before.
            For r As Integer = 1 To trans.Rows.Count - 1
                ' The grid is read again after Erase, so every posting still listed is selected.
                trans.Rows(r).Selected = CStr(trans(r, "colType")) = "T"
            Next
            Answering(Sub() Click(f, "miReverse_Click"), Function(t) DialogResult.Yes)
            ' After the full reversal, no distribution rows, allocation, balances or
            ' patient-payment links remain from this posting.
            Assert.Equal(0D, s.Num("select count(*) from insurance_payment_distribution where claim_id = @c"))
            Assert.Equal(0D, s.Num("select allocated_amt from insurance_payments where insurance_payment_id = @k"))
            Assert.Equal(220D, s.Num("select balance from patient_claims where claim_id = @c"))
            Assert.Equal(220D, s.Num("select ins_balance from patient_claims where claim_id = @c"))
            Assert.Equal(0D, s.Num("select count(*) from patient_payment_detail where allocated_to_claim = @c"))
            Assert.Equal(0D, s.Num("select count(*) from patient_claims where claim_id = @c and paid_dt is not null"))
        Finally
            ' Closing in Finally keeps a failed assert from leaving the form open for the next
            ' test.
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub APaymentWithNoNextInsuranceAddsTheRemainderToTheCoInsuranceAlreadyThere()
        Dim s As PaymentScenario = PaymentScenario.Make(500D)
        ' One charge of 100 on a case of the first insurance, so there is no next insurance to
        ' pass a remainder to.
        s.ClaimId = s.MakeClaim(s.NewCharges(s.NewCase(s.Ins1), {100D}))
        Dim f As New SchedulerBilling.PayClaims("Insurance", 0)
        f.Show()
        Try
            Member(Of swComboBox)(f, "cmbInsurance").SelectedValue = s.Ins1
            Member(Of ComboBox)(f, "cmbPayment").SelectedIndex = 0
            Click(f, "pbSearchClaims_Click")
            Run(f, "ShowClaimServiceDates", ClaimRow(Member(Of C1FlexGrid)(f, "fgClaimsList"), s.ClaimId))
            Dim lines As C1FlexGrid = CType(Field(f, "_ChildItemsGrid"), C1FlexGrid)
            ' A write-off of 20 on a charge of 100 leaves an allowed amount of 80.
            Assert.Equal(20D, CDec(lines(1, "Writeoff")))
            Edit(f, lines, 1, "PatientCoInsurance", 10D)
            Edit(f, lines, 1, "PayorPayment", 50D)
            ' 80 allowed − 50 paid − 10 coinsurance leaves 20. With no next insurance, that 20 is
            ' added to the 10 already entered, giving 30 and a new balance of 0.
            Assert.Equal(30D, CDec(lines(1, "PatientCoInsurance")))
            Assert.Equal(0D, CDec(lines(1, "NewBalance")))
        Finally
            f.Close()
        End Try
    End Sub

End Class
