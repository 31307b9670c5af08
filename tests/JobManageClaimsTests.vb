' Manage claims: ManageClaims as the menu opens it lists a patient's claims with counts,
' Verify Claims records a missing diagnosis and shows it in the Errors pane, Transactions shows a
' posting and Reverse restores the balance (refusing part of one day's postings, doing nothing
' with nothing ticked), Remove Claim refuses a filed claim and removes a pending one, Edit Claim
' opens nothing with no claim row and saves, Get Patient Info and the Timely Report (EOB) show
' the claim's patient and postings.
Imports C1.Win.C1FlexGrid
Imports Xunit

Public Class JobManageClaimsTests

    ''' <summary>
    ''' Each test gets a fresh instance, so OpenProgram runs before every test.
    ''' </summary>
    Public Sub New()
        OpenProgram()
    End Sub

    Private Shared Function PatientOf(ByVal claimId As Integer) As Integer
        Return CInt(Scalar("select patient_id from patient_claims where claim_id = @c", "@c", claimId))
    End Function

    Private Shared Function Grid(ByVal f As Form, ByVal name As String) As C1FlexGrid
        Return Member(Of C1FlexGrid)(f, name)
    End Function

    ''' <summary>The claims of the claim's patient as "Manage Claims for a Patient..." opens them, on the claim's row.</summary>
    Private Shared Function OpenForPatient(ByVal claimId As Integer) As SchedulerBilling.ManageClaims
        ' The patient id and the "Patient" argument construct the form the way the menu entry
        ' does. Single requires the claim to appear exactly once in the list.
        Dim f As New SchedulerBilling.ManageClaims(PatientOf(claimId), "Patient")
        f.Show()
        Dim g As C1FlexGrid = Grid(f, "fgClaimsList")
        g.Row = Enumerable.Range(1, g.Rows.Count - 1).Single(Function(r) CInt(g(r, "ClaimId")) = claimId)
        ' The row-change handler is invoked after Row is set, so the panes tied to the current
        ' claim, such as fgTransactions, follow the chosen claim.
        Click(f, "fgClaimsList_RowColChange")
        Return f
    End Function

    Private Shared Function DetailIds(ByVal claimId As Integer) As Integer()
        ' Ordering by detail_id keeps index 0 and 1 pointing at the same lines on every call.
        Return Column("select d.detail_id from patient_claims_payments c, patient_payment_detail d where c.claim_id = @c and d.payment_id = c.payment_id order by d.detail_id", "@c", claimId).Cast(Of Integer).ToArray()
    End Function

    Private Shared Function Distributions(ByVal claimId As Integer) As Integer
        ' The tests compare this count of distribution rows before and after a reversal.
        Return CInt(Scalar("select count(*) from insurance_payment_distribution where claim_id = @c", "@c", claimId))
    End Function

    ''' <summary>Posts a primary payment on a line as Pay Claims does; the remainder goes to the patient.</summary>
    Private Shared Sub Post(ByVal claimId As Integer, ByVal check As Integer, ByVal detailId As Integer, ByVal dt As Date, ByVal paid As Decimal, ByVal adjust As Decimal, ByVal toPatient As Decimal)
        ' The detail's payment_id is looked up because InsurancePaymentTrans takes both the
        ' payment and the detail.
        Dim pay As Integer = CInt(Scalar("select payment_id from patient_payment_detail where detail_id = @d", "@d", detailId))
        ' Assert.True stops the test if the posting fails. UpdateClaimBalances is called after
        ' each posting so patient_claims.balance reflects it when the tests read it.
        Assert.True(SchedulerGlobals.globals.InsurancePaymentTrans("P", 1, claimId, check, pay, detailId, dt, adjust, paid, 0D, -1D, -1D, toPatient, "Patient",
            New SchedulerGlobals.globals.StructPaymentDetails, "", "", "", "Insurance", "", -1D, 1, 0, 0D))
        WindowsApplication2.ClaimsProcessing.UpdateClaimBalances(claimId)
    End Sub

    Private Shared Function NewCheck(ByVal claimId As Integer) As Integer
        ' A 500 unallocated check numbered CHK77 from the claim's own insurer. 500 covers every
        ' posting the tests make against it.
        Return AddRow("insurance_payments", "insurance_payment_id", "insurance_id, check_insurance_no, amount, allocated_amt, status, payment_date",
                      CInt(Scalar("select insurance_id from patient_claims where claim_id = @c", "@c", claimId)), "CHK77", 500D, 0D, "Unallocated", #3/20/2024#)
    End Function

    ''' <summary>Ticks the Transactions rows posted on the given date and runs Reverse, answering Yes.</summary>
    Private Shared Function Reverse(ByVal f As Form, ByVal dates() As String) As List(Of String)
        Dim t As C1FlexGrid = Grid(f, "fgTransactions")
        For r As Integer = 1 To t.Rows.Count - 1
            ' Each row is set, not only ticked, so every other row is deselected. An empty dates
            ' array therefore selects nothing, and only "T" rows on the given dates are ticked.
            t.Rows(r).Selected = CStr(t(r, "colType")) = "T" AndAlso dates.Contains(CStr(t(r, "colDistribDt")))
        Next
        ' The "Are you sure" confirmation is answered Yes and any other message OK. The list
        ' returned holds every message text shown.
        Return Answering(Sub() Click(f, "miReverse_Click"), Function(text) If(text.StartsWith("Are you sure"), DialogResult.Yes, DialogResult.OK))
    End Function

    ' "Manage Claims for a Patient...": the patient search finds the patient whatever the case typed
    ' and hands back the one chosen; with none chosen it refuses with its message.
    <Fact>
    Public Sub PatientSearchFindsThePatientAndHandsItBack()
        Dim pc() As Integer = NewPatientCase()
        Dim search As New Melralin.Solutions.chirowrite.patient.PatientSearch(SchedulerGlobals.globals.Search_Type.Patient)
        Dim chosen As New List(Of Integer)
        ' Each PatientReferral raise adds its id. The final assert proves the event fired once,
        ' with this patient, and not on the refused Choose.
        AddHandler search.PatientReferral, Sub(id As Integer, name As String) chosen.Add(id)
        search.Show()
        CType(Field(search, "txtName"), TextBox).Text = "gen" & pc(0).ToString
        Dim list As ListView = CType(Field(search, "lstPatients"), ListView)
        ' Run invokes the search's own method by name, the same way the buttons' handlers are
        ' invoked elsewhere.
        Run(search, "Search")
        Assert.Equal(1, list.Items.Count)
        ' SubItems(2) holds the birth date in MM/dd/yyyy form.
        Assert.Equal("05/06/1970", list.Items(0).SubItems(2).Text)
        ' Choose with no selected item shows only this message.
        Assert.Equal({"Please select a patient."}, Answering(Sub() Run(search, "Choose"), Function(t) DialogResult.OK).ToArray())
        list.Items(0).Selected = True
        Run(search, "Choose")
        Assert.Equal({pc(0)}, chosen.ToArray())
    End Sub

    <Fact>
    Public Sub ListsThePatientsClaimAndVerifyShowsItsMissingDiagnosis()
        ' The new claim has two lines, 65 and 45, totalling 110.
        Dim claimId As Integer = NewClaim(False, 65D, 45D)
        Dim pat As Integer = PatientOf(claimId)
        ' Removing the diagnoses from every visit of the patient gives verification something to
        ' report.
        Scalar("delete from phys_exam_diagnosis where visit_id in (select visit_id from visits where patient_id = @p)", "@p", pat)

        Dim f As New SchedulerBilling.ManageClaims()
        f.Show()
        UsePatient(f, pat)
        Click(f, "pbSearchClaims_Click")
        Dim g As C1FlexGrid = Grid(f, "fgClaimsList")
        Dim row As Integer = Enumerable.Range(1, g.Rows.Count - 1).Single(Function(r) CInt(g(r, "ClaimId")) = claimId)
        Assert.Equal(110D, CDec(g(row, "Amount")))
        ' Before Validate, the single claim is counted as error-free.
        Assert.Equal("1", Member(Of TextBox)(f, "txtTotalClaims").Text)
        Assert.Equal("1", Member(Of TextBox)(f, "txtErrorFree").Text)

        Click(f, "pbValidate_Click")
        Assert.Equal("1", Member(Of TextBox)(f, "txtErrors").Text)
        ' Validate both counts the claim as having errors and stores errors = 'Y' on it.
        Assert.Equal("Y", Scalar("select errors from patient_claims where claim_id = @c", "@c", claimId))
        ' The claim row is made current again before the Errors radio is checked. fgClaimErrors
        ' then shows, in row 0 column 1, the service date that lacks a diagnosis.
        g.Row = Enumerable.Range(1, g.Rows.Count - 1).Single(Function(r) CInt(g(r, "ClaimId")) = claimId)
        Member(Of RadioButton)(f, "rbDetailsErrors").Checked = True
        Assert.Equal("No diagnosis for the service date 03/01/2024.", Grid(f, "fgClaimErrors")(0, 1))
        f.Close()
    End Sub

    <Fact>
    Public Sub TransactionsShowAPostingAndReverseRestoresTheBalance()
        Dim claimId As Integer = NewClaim(False, 65D, 45D)
        Dim details() As Integer = DetailIds(claimId)
        Dim check As Integer = NewCheck(claimId)
        ' Line one: 65 − 50 paid − 10 adjusted leaves 5, which moves to the patient. Line two: 45
        ' − 40 − 5 = 0. The claim balance is 5 while its status is Settled.
        Post(claimId, check, details(0), #3/20/2024#, 50D, 10D, 5D)
        Post(claimId, check, details(1), #3/25/2024#, 40D, 5D, 0D)
        Assert.Equal(5D, CDec(Scalar("select balance from patient_claims where claim_id = @c", "@c", claimId)))
        Assert.Equal("Settled", Scalar("select status from patient_claims where claim_id = @c", "@c", claimId))

        Dim f As SchedulerBilling.ManageClaims = OpenForPatient(claimId)
        Dim t As C1FlexGrid = Grid(f, "fgTransactions")
        ' Five "T" rows: payment, write-off and transfer on 3/20, plus payment and write-off on
        ' 3/25, where the zero transfer adds none.
        Assert.Equal(5, Enumerable.Range(1, t.Rows.Count - 1).Count(Function(r) CStr(t(r, "colType")) = "T"))
        Assert.Contains(Enumerable.Range(1, t.Rows.Count - 1), Function(r) CStr(t(r, "colTrans")) = "PrimInsPayment #CHK77" AndAlso CDec(t(r, "colAmount")) = 50D)

        ' Nothing ticked reverses nothing; part of one day's postings is refused with the screen's message.
        Reverse(f, {})
        ' Only the first 03/20 row is ticked, leaving its two companions, which is the case
        ' Reverse refuses.
        Dim oneRow As Integer = Enumerable.Range(1, t.Rows.Count - 1).First(Function(r) CStr(t(r, "colDistribDt")) = "03/20/2024")
        For r As Integer = 1 To t.Rows.Count - 1
            t.Rows(r).Selected = (r = oneRow)
        Next
        Dim shown As List(Of String) = Answering(Sub() Click(f, "miReverse_Click"), Function(text) If(text.StartsWith("Are you sure"), DialogResult.Yes, DialogResult.OK))
        Assert.Equal("All transaction items performed on the same date must be reversed at the same time.", shown.Last())
        ' The refusal leaves all five distributions.
        Assert.Equal(5, Distributions(claimId))

        ' The whole day: payment, write-off and the transfer to the patient come back; the claim reopens.
        Reverse(f, {"03/20/2024"})
        ' Reversing the three 3/20 rows leaves 5 − 3 = 2. Line one gets back ins balance 65 and
        ' pat balance 0, while line two stays paid. The claim balance is 65 + 0 and the claim is
        ' Pending again. The check's allocation falls from 50 + 40 = 90 to 40.
        Assert.Equal(2, Distributions(claimId))
        Assert.Equal({65D, 0D}, {CDec(Scalar("select ins_balance from patient_payment_detail where detail_id = @d", "@d", details(0))),
                                 CDec(Scalar("select pat_balance from patient_payment_detail where detail_id = @d", "@d", details(0)))})
        Assert.Equal(65D, CDec(Scalar("select balance from patient_claims where claim_id = @c", "@c", claimId)))
        Assert.Equal("Pending", Scalar("select status from patient_claims where claim_id = @c", "@c", claimId))
        Assert.Equal(40D, CDec(Scalar("select allocated_amt from insurance_payments where insurance_payment_id = @i", "@i", check)))
        ' The Transactions grid reloads, showing only the two 3/25 rows.
        Assert.Equal(2, Enumerable.Range(1, t.Rows.Count - 1).Count(Function(r) CStr(t(r, "colType")) = "T"))
        f.Close()
    End Sub

    <Fact>
    Public Sub RemoveClaimRefusesAFiledClaimAndRemovesAPendingOne()
        Dim claimId As Integer = NewClaim(False, 65D)
        ' The id of the claim's one payment is kept to check its claim_generated flag after
        ' removal.
        Dim pay As Integer = CInt(Scalar("select payment_id from patient_claims_payments where claim_id = @c", "@c", claimId))
        ' The status is written straight to the database before the form opens, so the form lists
        ' the claim as Filed.
        Scalar("update patient_claims set status = 'Filed', filed_dt = '2024-03-02' where claim_id = @c", "@c", claimId)
        Dim f As SchedulerBilling.ManageClaims = OpenForPatient(claimId)
        Dim shown As List(Of String) = Answering(Sub() Click(f, "pbRemoveClaim_Click"), Function(text) If(text.StartsWith("Are you sure"), DialogResult.Yes, DialogResult.OK))
        Assert.Equal("Claim cannot be removed because the status is: Filed", shown.Last())
        ' After the refusal the claim row still exists.
        Assert.Equal(1, CInt(Scalar("select count(*) from patient_claims where claim_id = @c", "@c", claimId)))

        ' Remove Claim is clicked again on the same open form after the status is reset in the
        ' database.
        Scalar("update patient_claims set status = 'Pending', filed_dt = null where claim_id = @c", "@c", claimId)
        shown = Answering(Sub() Click(f, "pbRemoveClaim_Click"), Function(text) DialogResult.Yes)
        ' Only the confirmation appears; no refusal follows it.
        Assert.Single(shown)
        Assert.Equal(0, CInt(Scalar("select count(*) from patient_claims where claim_id = @c", "@c", claimId)))
        Assert.Equal(0, CInt(Scalar("select count(*) from patient_claims_payments where claim_id = @c", "@c", claimId)))
        ' Removal also deletes the payment link and clears claim_generated to NULL on the payment.
        Assert.True(IsDBNull(Scalar("select claim_generated from patient_payment where payment_id = @p", "@p", pay)))
        f.Close()
    End Sub

    <Fact>
    Public Sub EditClaimSavesAndPatientInfoAndTimelyReportShowTheClaim()
        Dim claimId As Integer = NewClaim(False, 65D)
        Dim detail As Integer = DetailIds(claimId)(0)
        ' Paying 50, writing off 10 and moving 5 to the patient on the 65 line gives the three
        ' report rows asserted at the end.
        Post(claimId, NewCheck(claimId), detail, #3/20/2024#, 50D, 10D, 5D)
        Dim f As SchedulerBilling.ManageClaims = OpenForPatient(claimId)

        ' With no claim row current, Edit Claim opens nothing.
        Dim g As C1FlexGrid = Grid(f, "fgClaimsList")
        Dim current As Integer = g.Row
        ' Row -1 leaves no current row. The original row is put back before the next clicks.
        g.Row = -1
        Assert.Empty(DialogsOpenedBy(Sub() Click(f, "pbEditClaim_Click")))
        g.Row = current

        ' The third argument works on the dialog that opens: it sets the status, saves through
        ' swfrmStandardSave, and closes the dialog only if the save left it open.
        Answering(Sub() Click(f, "pbEditClaim_Click"), Function(text) DialogResult.OK,
            Sub(d)
                Member(Of ComboBox)(d, "cmbStatus").Text = "Rejected"
                CType(d, Melralin.Solutions.swfrmStandardSave.swfrmStandardSave).Save()
                If d.Visible Then d.Close()
            End Sub)
        Assert.Equal("Rejected", Scalar("select status from patient_claims where claim_id = @c", "@c", claimId))

        Dim name As String = Nothing
        Answering(Sub() Click(f, "miGetPatientInfo_Click"), Function(text) DialogResult.OK,
            Sub(d)
                name = Member(Of TextBox)(d, "txtPatientName").Text
                d.Close()
            End Sub)
        Assert.Equal("Ann Filer", name)

        Dim report As DataTable = Nothing
        Answering(Sub() Click(f, "miTimelyReport_Click"), Function(text) DialogResult.OK,
            Sub(d)
                ' The report dialog's private "table" field is read directly. Its rows come in
                ' posting order, with amounts 50, 10 and 5, and the first row carries the check
                ' number.
                report = CType(Field(d, "table"), DataTable)
                d.Close()
            End Sub)
        Assert.Equal({"PrimInsPayment", "Writeoff", "TransferToPatient"}, report.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Transaction"))).ToArray())
        Assert.Equal({50D, 10D, 5D}, report.Rows.Cast(Of DataRow)().Select(Function(r) CDec(r("Amount"))).ToArray())
        Assert.Equal("CHK77", report.Rows(0)("Check"))
        f.Close()
    End Sub

End Class
