' Job 1, generate claims: GenerateClaims as the menu opens it lists a patient's unbilled fee
' history and Generate turns the ticked lines into one claim; Create Fee History writes a visit's
' charges as fee history on the patient and makes no claim.
Imports Xunit

Friend Module ClaimsJobData

    ''' <summary>Inserts a row with the next key of the table; returns the key.</summary>
    Public Function AddRow(ByVal table As String, ByVal key As String, ByVal cols As String, ByVal ParamArray values() As Object) As Integer
        Dim id As Integer = Melralin.Solutions.globals.swglobals.GetKey(table, key)
        Dim args As New List(Of Object) From {"@id", id}
        For i As Integer = 0 To values.Length - 1
            args.Add("@v" & i.ToString) : args.Add(values(i))
        Next
        Scalar("insert into " & table & " (" & key & ", " & cols & ") values (@id, " &
               String.Join(", ", Enumerable.Range(0, values.Length).Select(Function(i) "@v" & i.ToString)) & ")", args.ToArray())
        Return id
    End Function

    ''' <summary>A patient (last name unique) with a case on a new paper insurer, referred by another
    ''' patient; returns {patient, case, cpt 98941, cpt 97110}.</summary>
    Public Function NewPatientCase() As Integer()
        Dim ins As Integer = AddRow("insurance", "insurance_id", "name, address1, city, state, zip, payer_id, billing_method", "Gen Payer", "1 Payer Way", "Springfield", "IL", "62701", "GP001", "Paper")
        Dim prov As Integer = AddRow("providers", "provider_id", "first_name, last_name, npi", "Robert", "Adams", "1234567893")
        Dim ref As Integer = AddRow("patient", "patient_id", "first_name, last_name", "Dan", "Referrer")
        Dim pat As Integer = AddRow("patient", "patient_id", "first_name, last_name, date_of_birth, sex, address_1, city, state, zip", "Gina", "Gen", #5/6/1970#, "Female", "2 Main St", "Springfield", "IL", "62702")
        Scalar("update patient set last_name = @n where patient_id = @p", "@n", "Gen" & pat.ToString, "@p", pat)
        Dim cs As Integer = AddRow("cases", "case_id", "patient_id, provider_id, office_id, insurance_id, referral_id, insur_policy_no, insur_rel_to_patient", pat, prov, 1, ins, ref, "POL1", "Self")
        Dim cpt1 As Integer = AddRow("cpt_codes", "cpt_code_id", "cpt_code, description, type, file_to_insurance", "98941", "Manipulation", "Billing", "Y")
        Dim cpt2 As Integer = AddRow("cpt_codes", "cpt_code_id", "cpt_code, description, type, file_to_insurance", "97110", "Exercise", "Billing", "Y")
        Return {pat, cs, cpt1, cpt2}
    End Function

    ''' <summary>An unbilled fee-history charge of the given lines (cpt id, amount pairs); returns its payment id.</summary>
    Public Function AddFeeHistory(ByVal pc() As Integer, ByVal dt As Date, ByVal ParamArray lines() As Object) As Integer
        Dim pay As Integer = AddRow("patient_payment", "payment_id", "patient_id, case_id, office_id, payment_dt, calc_level, pat_payments, pat_balance", pc(0), pc(1), 1, dt, 1, 0D, 0D)
        For i As Integer = 0 To lines.Length - 2 Step 2
            Scalar("insert into patient_payment_detail (payment_id, cpt_code_id, units, amt, total_amt, ins_balance, pat_balance, ins_due_amt, pat_due_amt) values (@p, @c, 1, @a, @a, @a, 0, @a, 0)",
                   "@p", pay, "@c", lines(i), "@a", CDec(lines(i + 1)))
        Next
        Return pay
    End Function

    ''' <summary>Sets the screen's patient filter as its patient search does.</summary>
    Public Sub UsePatient(ByVal f As Form, ByVal patientId As Integer)
        f.GetType().GetMethod("PatientReferral", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {patientId, "Patient"})
        Member(Of CheckBox)(f, "cbUsePatient").Checked = True
    End Sub

End Module

Public Class JobGenerateClaimsTests

    Public Sub New()
        OpenProgram()
        Scalar("update scheduler_settings set generating_claims = 'N'")
    End Sub

    <Fact>
    Public Sub SearchListsUnbilledFeeHistoryAndGenerateMakesOneClaimOfTheTickedLines()
        Dim pc() As Integer = NewPatientCase()
        Dim pay As Integer = AddFeeHistory(pc, #3/4/2024#, pc(2), 65D, pc(3), 45D)
        Dim f As New SchedulerBilling.GenerateClaims()
        f.Show()
        UsePatient(f, pc(0))
        Member(Of CheckBox)(f, "cbIncludePriorDates").Checked = True
        Click(f, "pbSearch_Click")
        Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = Member(Of C1.Win.C1FlexGrid.C1FlexGrid)(f, "fgPendingCharges")
        Assert.Equal(2, grid.Rows.Count - 1)
        Assert.Equal(110D, CDec(grid(1, "ChargeAmt")) + CDec(grid(2, "ChargeAmt")))

        ' Nothing ticked: refused with the screen's message, no claim.
        Click(f, "pbDeselectAll_Click")
        Dim shown As List(Of String) = Answering(Sub() Click(f, "pbGenerateClaims_Click"), Function(t) DialogResult.OK)
        Assert.Equal({"There are no charges selected.  No claims will be generated"}, shown.ToArray())
        Assert.Equal(0, CInt(Scalar("select count(*) from patient_claims where patient_id = @p", "@p", pc(0))))

        Click(f, "pbSelectAll_Click")
        Click(f, "pbGenerateClaims_Click")
        Assert.Equal("1", Member(Of TextBox)(f, "txtClaimsGenerated").Text)
        f.Close()
        Dim claimId As Integer = CInt(Scalar("select claim_id from patient_claims_payments where payment_id = @p", "@p", pay))
        Assert.Equal(110D, CDec(Scalar("select total_amt from patient_claims where claim_id = @c", "@c", claimId)))
        Assert.Equal("Pending", Scalar("select status from patient_claims where claim_id = @c", "@c", claimId))
        Assert.Equal("Y", Scalar("select claim_generated from patient_payment where payment_id = @p", "@p", pay))
    End Sub

    <Fact>
    Public Sub CreateFeeHistoryPutsTheVisitChargesOnThePatientAndMakesNoClaim()
        Dim pc() As Integer = NewPatientCase()
        Scalar("insert into fee_profiles_cpt_amt (fee_profile_id, cpt_code_id, fee_amt) values (1, @a, 65), (1, @b, 45)", "@a", pc(2), "@b", pc(3))
        Scalar("update cases set fee_profile_id = 1 where case_id = @c", "@c", pc(1))
        Dim visit As Integer = AddRow("visits", "visit_id", "patient_id, case_id, office_id, visit_date", pc(0), pc(1), 1, #3/18/2024#)
        AddRow("phys_exam_charges", "charge_id", "visit_id, cpt_code_id, item_count", visit, pc(2), "1")
        AddRow("phys_exam_charges", "charge_id", "visit_id, cpt_code_id, item_count", visit, pc(3), "2")

        Dim f As New SchedulerBilling.GenerateClaims()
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
        Assert.Equal(1, grid.Rows.Count)
        f.Close()

        Assert.Equal(155D, CDec(Scalar("select sum(d.pat_balance) from patient_payment p, patient_payment_detail d where d.payment_id = p.payment_id and p.patient_id = @p and p.payment_dt = '2024-03-18'", "@p", pc(0))))
        Assert.Equal(0D, CDec(Scalar("select sum(d.ins_balance) from patient_payment p, patient_payment_detail d where d.payment_id = p.payment_id and p.patient_id = @p", "@p", pc(0))))
        Assert.Equal(0, CInt(Scalar("select count(*) from patient_claims where patient_id = @p", "@p", pc(0))))
    End Sub

End Class
