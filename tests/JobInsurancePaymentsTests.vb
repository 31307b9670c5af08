' Insurance payments through InsurancePayment() as the menu opens it: the checks listed
' with filters, New/Edit (InsurancePaymentEdit) saving insurance_payments, Show Claims
' (InsurancePaymentDistrib), and Remove deleting an unallocated check but refusing an allocated one.
Imports C1.Win.C1FlexGrid
Imports Melralin.Solutions.swWindowControls
Imports Xunit

Public Class JobInsurancePaymentsTests

    Private Shared Function ListRow(ByVal fg As C1FlexGrid, ByVal checkNo As String) As Integer
        For r As Integer = 1 To fg.Rows.Count - 1
            If CStr(fg(r, 3)) = checkNo Then Return r
        Next
        Return -1
    End Function

    <Fact>
    Public Sub NewEditShowClaimsAndRemove()
        Dim s As PaymentScenario = PaymentScenario.Make(500D, 100D)
        Dim list As New SchedulerBilling.InsurancePayment()
        list.Show()
        Try
            Dim fg As C1FlexGrid = Member(Of C1FlexGrid)(list, "fgInsurancePayments")

            ' New: a blank amount is refused with the form's message; then the check is saved.
            Click(list, "pbNew_Click")
            Dim edit As SchedulerBilling.InsurancePaymentEdit = OpenForm(Of SchedulerBilling.InsurancePaymentEdit)()
            Member(Of swComboBox)(edit, "cmbInsurance").SelectedValue = s.Ins2
            Member(Of swComboBox)(edit, "cmbPaymentMethod").Text = "EFT"
            Dim checkNo As String = "NEW" & s.CheckId.ToString
            Member(Of swTextBox)(edit, "txtCheckNo").Text = checkNo
            Dim shown As List(Of String) = Answering(Sub() edit.Save(), Function(t) DialogResult.OK)
            Assert.Contains("Please enter an amount for the 'Total Amount' field.", shown(0))
            Member(Of swTextBox)(edit, "txtAmount").Text = "300.00"
            Dim key As Integer = Melralin.Solutions.globals.swglobals.GetKey("insurance_payments", "insurance_payment_id")
            Assert.True(edit.Save())
            Assert.Equal(300D, CDec(Scalar("select amount from insurance_payments where insurance_payment_id = @k and check_insurance_no = @n and status = 'Unallocated'", "@k", key, "@n", checkNo)))
            Assert.Equal(s.Ins2, CInt(Scalar("select insurance_id from insurance_payments where insurance_payment_id = @k", "@k", key)))
            Assert.True(ListRow(fg, checkNo) > 0)   ' the list reloaded

            ' Edit: the amount changes.
            fg.Row = ListRow(fg, checkNo)
            Click(list, "pbEdit_Click")
            edit = OpenForm(Of SchedulerBilling.InsurancePaymentEdit)()
            Assert.Equal("300.00", Member(Of swTextBox)(edit, "txtAmount").Text)
            Member(Of swTextBox)(edit, "txtAmount").Text = "350.00"
            Assert.True(edit.Save())
            Assert.Equal(350D, CDec(Scalar("select amount from insurance_payments where insurance_payment_id = @k", "@k", key)))

            ' Filter on the payer and the check number.
            Dim payer As swComboBox = Member(Of swComboBox)(list, "cmbInsurance")
            payer.SelectedValue = s.Ins1
            Member(Of swTextBox)(list, "txtCheckTracer").Text = s.CheckNo
            Click(list, "pbSearch_Click")
            Assert.Equal(2, fg.Rows.Count)
            Assert.Equal(500D, CDec(fg(1, "colRemaining")))

            ' Allocate part of the scenario's check, then Show Claims lists the claim it paid.
            SchedulerGlobals.globals.InsurancePaymentTrans("P", 1, s.ClaimId, s.CheckId, s.PaymentId, s.DetailIds(0), #3/20/2024#, -1, 70D, -1, -1, -1, 0D, "",
                New SchedulerGlobals.globals.StructPaymentDetails, "", "", "97110", "Insurance", "97110", 0D, 1, s.CptId, 0D)
            Click(list, "pbSearch_Click")
            Assert.Equal(430D, CDec(fg(1, "colRemaining")))
            fg.Row = 1
            Click(list, "pbShowClaims_Click")
            Dim distrib As SchedulerBilling.InsurancePaymentDistrib = OpenForm(Of SchedulerBilling.InsurancePaymentDistrib)()
            Dim claims As C1FlexGrid = Member(Of C1FlexGrid)(distrib, "fgClaimsList")
            Assert.Equal(s.ClaimId, CInt(claims(1, 0)))
            Assert.Equal(70D, CDec(claims(2, "colBalance")))   ' the line's payment
            distrib.Close()

            ' Remove: the allocated check is refused and kept, the new one is deleted.
            shown = Answering(Sub() Click(list, "pbRemove_Click"), Function(t) DialogResult.Yes)
            Assert.Contains("There are transactions attached to this payment", shown(2))
            Assert.Equal(1D, CDec(Scalar("select count(*) from insurance_payments where insurance_payment_id = @k", "@k", s.CheckId)))
            payer.SelectedValue = s.Ins2
            Member(Of swTextBox)(list, "txtCheckTracer").Text = checkNo
            Click(list, "pbSearch_Click")
            fg.Row = 1
            Answering(Sub() Click(list, "pbRemove_Click"), Function(t) DialogResult.Yes)
            Assert.Equal(0D, CDec(Scalar("select count(*) from insurance_payments where insurance_payment_id = @k", "@k", key)))
            Assert.Equal(1, fg.Rows.Count)
        Finally
            list.Close()
        End Try
    End Sub

End Class
