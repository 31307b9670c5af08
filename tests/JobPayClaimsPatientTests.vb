' Pay claims, patient through PayClaims("Patient", id) as the menu opens it after the
' patient search: Disburse spreads a check over the ticked claims, the rest as the remainder option says.
Imports C1.Win.C1FlexGrid
Imports Melralin.Solutions.swWindowControls
Imports Xunit

Public Class JobPayClaimsPatientTests

    <Fact>
    Public Sub DisburseSpreadsTheCheckOverTheTickedClaimsOnly()
        Dim s As PaymentScenario = PaymentScenario.Make(150D, 120D, 60D)
        Dim other As Integer = s.MakeClaim(s.NewCharges(s.NewCase(), {80D}))
        Dim f As New SchedulerBilling.PayClaims("Patient", s.PatientId)
        f.Show()
        Try
            Dim claims As C1FlexGrid = Member(Of C1FlexGrid)(f, "fgClaimsList")
            Assert.Equal(3, claims.Rows.Count)
            ' No claim ticked: the form's own refusal.
            Dim shown As List(Of String) = Answering(Sub() Click(f, "pbDisburse_Click"), Function(t) DialogResult.OK)
            Assert.Contains("You have not selected any claims", shown(0))

            claims(JobPayClaimsInsuranceTests.ClaimRow(claims, s.ClaimId), 2) = True
            Member(Of swComboBox)(f, "cmbInsurance").SelectedValue = s.Ins1
            Member(Of ComboBox)(f, "cmbPayment").SelectedIndex = 0
            Member(Of ComboBox)(f, "cmbRemainder").SelectedIndex = 0   ' Writeoff
            shown = Answering(Sub() Click(f, "pbDisburse_Click"), Function(t) DialogResult.OK)
            Assert.Equal("Payment has been disburesed", shown(0))

            ' The check pays the lines in turn; what it cannot cover (30) is written off.
            Const Lines As String = " from patient_payment_detail where payment_id = (select min(payment_id) from patient_claims_payments where claim_id = @c)"
            Assert.Equal(150D, s.Num("select allocated_amt from insurance_payments where insurance_payment_id = @k"))
            Assert.Equal("Allocated", CStr(Scalar("select status from insurance_payments where insurance_payment_id = @k", "@k", s.CheckId)))
            Assert.Equal(150D, s.Num("select sum(ins_payments)" & Lines))
            Assert.Equal(30D, s.Num("select sum(adjust_writeoff)" & Lines))
            Assert.Equal(0D, s.Num("select balance from patient_claims where claim_id = @c"))
            Assert.Equal("Settled", CStr(Scalar("select status from patient_claims where claim_id = @c", "@c", s.ClaimId)))
            Assert.Equal(80D, CDec(Scalar("select balance from patient_claims where claim_id = @c", "@c", other)))
        Finally
            f.Close()
        End Try
    End Sub

End Class
