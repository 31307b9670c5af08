' Claims logic against the database: claim generation grouping, the posting rules for the
' remainder, patient money and its return on reverse, claim numbers. Each test makes its own
' patient, case, insurers, charges and check (PaymentScenario).
Imports Xunit

Public Class ClaimsTests

    ''' <summary>A one-line claim of a new charge on the scenario's case; returns {claim_id, payment_id, detail_id}.</summary>
    Private Shared Function NewClaim(ByVal s As PaymentScenario, ByVal amt As Decimal) As Integer()
        ' The returned order is the one Post, Line and Claim index by: 0 is the claim, 1 the
        ' charge's payment and 2 its detail line.
        Dim pay As Integer = s.NewCharges(s.CaseId, {amt})
        Return {s.MakeClaim(pay), pay, s.DetailIds.Last()}
    End Function

    ''' <summary>
    ''' The call takes the adjustment before the amount paid, so Post swaps its own paid and adjust
    ''' arguments into place. Every post is made at level P on the scenario's check for CPT 97110.
    ''' The test fails if the call returns False.
    ''' </summary>
    Private Shared Sub Post(ByVal s As PaymentScenario, ByVal c() As Integer, ByVal paid As Decimal, ByVal adjust As Decimal, ByVal coins As Decimal, ByVal remainder As Decimal, ByVal party As String)
        Assert.True(SchedulerGlobals.globals.InsurancePaymentTrans("P", 1, c(0), s.CheckId, c(1), c(2), #3/20/2024#, adjust, paid, coins, -1, -1, remainder, party,
            New SchedulerGlobals.globals.StructPaymentDetails, "", "", "97110", "Insurance", "97110", -1, 1, s.CptId, 0))
    End Sub

    ''' <summary>
    ''' Wrapping the query in coalesce turns a missing row or a null column into 0. CDec accepts
    ''' that, where it would throw on DBNull. The check of insurance_id2 on the settled claim relies
    ''' on this.
    ''' </summary>
    Private Shared Function Num(ByVal sql As String, ByVal ParamArray args() As Object) As Decimal
        Return CDec(Scalar("select coalesce((" & sql & "), 0)", args))
    End Function

    ''' <summary>
    ''' col is pasted into the SQL text, so it must be a bare column name. Only the detail id goes
    ''' in as a parameter.
    ''' </summary>
    Private Shared Function Line(ByVal col As String, ByVal c() As Integer) As Decimal
        Return Num("select " & col & " from patient_payment_detail where detail_id = @d", "@d", c(2))
    End Function

    ''' <summary>
    ''' Returns the raw value, so a null column comes back as DBNull and each caller converts it
    ''' itself.
    ''' </summary>
    Private Shared Function Claim(ByVal col As String, ByVal c() As Integer) As Object
        Return Scalar("select " & col & " from patient_claims where claim_id = @c", "@c", c(0))
    End Function

    ''' <summary>
    ''' Returns a one-element array so the result can stand in for a NewClaim array in Claim, which
    ''' reads only index 0. Line needs index 2 and cannot take it.
    ''' </summary>
    Private Shared Function ClaimOf(ByVal paymentId As Integer) As Integer()
        Return {CInt(Scalar("select claim_id from patient_claims_payments where payment_id = @p", "@p", paymentId))}
    End Function

    ''' <summary>
    ''' Case A has two lines on Ins1 and case B one line on Ins2, so exactly two claims are
    ''' expected. a1 and a2 share one claim of 100 + 50 = 150, and b1 gets its own claim of 80.
    ''' </summary>
    <Fact>
    Public Sub GenerateMakesOneClaimPerCaseAndPayerNumberedPerPatient()
        Dim s As PaymentScenario = PaymentScenario.Make(0D)
        Dim caseB As Integer = s.NewCase(s.Ins2)
        Dim a1 As Integer = AddFeeHistory({s.PatientId, s.CaseId}, #3/1/2024#, s.CptId, 100D)
        Dim a2 As Integer = AddFeeHistory({s.PatientId, s.CaseId}, #3/5/2024#, s.CptId, 50D)
        Scalar("update patient_payment_detail set ins_balance = 0, ins_due_amt = 0, pat_balance = amt where payment_id = @p", "@p", a2)   ' on the patient only
        Dim b1 As Integer = AddFeeHistory({s.PatientId, caseB}, #3/5/2024#, s.CptId, 80D)
        Dim ids As New ArrayList(Column("select detail_id from patient_payment_detail where payment_id in (@a, @b, @c)", "@a", a1, "@b", a2, "@c", b1))
        ' GeneratePatientClaims is given just these three lines' detail ids and returns the number
        ' of claims it made.
        Assert.Equal(2, SchedulerGlobals.globals.GeneratePatientClaims(#3/1/2024#, #3/5/2024#, 0, 0, 0, 0, 0, False, 0, ids))

        Dim ca() As Integer = ClaimOf(a1)
        Assert.Equal(ca, ClaimOf(a2))
        Assert.True(SchedulerGlobals.globals.gClaimsCreated.Contains(ca(0)))
        Assert.Equal(150D, CDec(Claim("total_amt", ca)))
        Assert.Equal(150D, CDec(Claim("ins_balance", ca)))   ' the fee-history-only line moved to the insurer
        Assert.Equal(0D, CDec(Claim("pat_balance", ca)))
        Assert.Equal(s.Ins1, CInt(Claim("insurance_id", ca)))
        Assert.Equal("P", CStr(Claim("insurance_level", ca)))
        Assert.Equal("Pending", CStr(Claim("status", ca)))
        ' to_dt takes the later of the two service dates of a1 and a2.
        Assert.Equal(#3/5/2024#, CDate(Claim("to_dt", ca)))
        Dim cb() As Integer = ClaimOf(b1)
        Assert.Equal(s.Ins2, CInt(Claim("insurance_id", cb)))
        Assert.Equal(80D, CDec(Claim("total_amt", cb)))
        Assert.Equal(3D, Num("select sum(patient_claim_no) from patient_claims where patient_id = @p", "@p", s.PatientId))   ' numbered 1 and 2
        ' Three payments, a1, a2 and b1, are marked claim_generated.
        Assert.Equal(3D, Num("select count(*) from patient_payment where patient_id = @p and claim_generated = 'Y'", "@p", s.PatientId))

        ' Lines already on a claim are not billed again.
        Assert.Equal(0, SchedulerGlobals.globals.GeneratePatientClaims(#3/1/2024#, #3/5/2024#, 0, 0, 0, 0, 0, False, 0, ids))
    End Sub

    <Fact>
    Public Sub RemainderToNextInsurerMovesTheClaimToIt()
        Dim s As PaymentScenario = PaymentScenario.Make(1000D)
        Dim c() As Integer = NewClaim(s, 100)
        ' Grid style: the remainder left on the insurer goes to the secondary, co-insurance to the patient.
        Post(s, c, 60, 10, 20, 10, s.Ins2Name)
        ' The four parts add up to the charge: 60 paid + 10 adjusted + 20 co-insurance + 10
        ' remainder = 100. The 10 stays as ins_balance for the secondary, and the 20 becomes
        ' pat_balance.
        Assert.Equal(60D, Line("ins_payments", c))
        Assert.Equal(10D, Line("ins_balance", c))
        Assert.Equal(20D, Line("pat_balance", c))
        Assert.Equal(s.Ins2, CInt(Claim("insurance_id2", c)))
        Assert.Equal("P", CStr(Claim("insurance_level", c)))   ' moves only when the claim is done
        ' The check's allocated amount counts only the 60 paid, not the adjustment or the
        ' co-insurance.
        Assert.Equal(60D, Num("select allocated_amt from insurance_payments where insurance_payment_id = @i", "@i", s.CheckId))
        ' The level moves to S only after UpdatePatientBalances. The claim balance is then 10 + 20
        ' = 30, and the claim stays Pending for the secondary.
        Melralin.Solutions.globals.swglobals.UpdatePatientBalances(c(0), c(1))
        Assert.Equal("S", CStr(Claim("insurance_level", c)))
        Assert.Equal("Pending", CStr(Claim("status", c)))
        Assert.Equal(30D, CDec(Claim("balance", c)))

        ' 835 style: the remainder is the patient's share, which the next insurer takes instead.
        Dim d() As Integer = NewClaim(s, 100)
        ' Here 50 + 30 + 20 already makes 100, and the remainder of 20 equals the co-insurance. So
        ' the 20 moves to ins_balance for the secondary, and pat_balance falls to 0.
        Post(s, d, 50, 30, 20, 20, s.Ins2Name)
        Assert.Equal(20D, Line("ins_balance", d))
        Assert.Equal(0D, Line("pat_balance", d))

        ' Paid in full but for the patient's share, the line naming the secondary: a next payer
        ' handed nothing is not put on the claim.
        Dim e() As Integer = NewClaim(s, 100)
        ' The call is made directly so it can pass the secondary's name and id, plus amounts that
        ' Post has no parameters for. With 70 paid and a remainder of 0, the secondary is handed
        ' nothing.
        Assert.True(SchedulerGlobals.globals.InsurancePaymentTrans("P", 1, e(0), s.CheckId, e(1), e(2), #3/20/2024#, -1, 70D, 10D, 20D, -1,
            0D, s.Ins2Name, New SchedulerGlobals.globals.StructPaymentDetails, s.Ins2Name, s.Ins2.ToString, "97110", "Insurance", "97110", 0D, 1, s.CptId, 80D))
        Melralin.Solutions.globals.swglobals.UpdatePatientBalances(e(0), e(1))
        ' The value is read through Num, so an insurance_id2 left null reads as 0.
        Assert.Equal(0D, Num("select insurance_id2 from patient_claims where claim_id = @c", "@c", e(0)))
        Assert.Equal("P", CStr(Claim("insurance_level", e)))
        Assert.Equal("Settled", CStr(Claim("status", e)))
    End Sub

    <Fact>
    Public Sub RemainderToPatientOrWriteoffSettlesTheClaim()
        Dim s As PaymentScenario = PaymentScenario.Make(1000D)
        Dim c() As Integer = NewClaim(s, 100)
        ' 70 is paid and 30 goes to the patient, so ins_balance drops to 0 and the 30 becomes
        ' pat_balance. The claim balance of 30 is then the patient's alone.
        Post(s, c, 70, 0, 0, 30, "Patient")
        Assert.Equal(0D, Line("ins_balance", c))
        Assert.Equal(30D, Line("pat_balance", c))
        Assert.Equal("Settled", CStr(Claim("status", c)))
        Assert.Equal(30D, CDec(Claim("balance", c)))

        Dim w() As Integer = NewClaim(s, 100)
        ' With Writeoff the same 30 is written off instead, so both balances and the claim balance
        ' end at 0.
        Post(s, w, 70, 0, 0, 30, "Writeoff")
        Assert.Equal(0D, Line("ins_balance", w))
        Assert.Equal(0D, Line("pat_balance", w))
        Assert.Equal(30D, Line("adjust_writeoff", w))
        Assert.Equal(0D, CDec(Claim("balance", w)))
        Assert.Equal("Settled", CStr(Claim("status", w)))

        ' Left with the current payer: nothing moves and the claim stays open.
        Dim k() As Integer = NewClaim(s, 100)
        Post(s, k, 70, 0, 0, 30, "Current Payor")
        Assert.Equal(30D, Line("ins_balance", k))
        Assert.Equal("Pending", CStr(Claim("status", k)))
    End Sub

    <Fact>
    Public Sub UnusedPatientPaymentPaysThePatientShareAndComesBackOnReverse()
        Dim s As PaymentScenario = PaymentScenario.Make(1000D)
        Dim c() As Integer = NewClaim(s, 100)
        ' Adds a 25 Copay line with cpt_code_id 0 to the charge's payment. With allocated_to_claim
        ' left null, it counts as the unused patient money that the Unused query sums.
        Scalar("insert into patient_payment_detail (payment_id, cpt_code_id, units, amt, total_amt, ins_resp_type) values (@p, 0, 1, 25, 25, 'Copay')", "@p", c(1))
        ' 80 paid and 20 co-insurance leave the patient owing 20. So 20 of the unused 25 is
        ' applied and 5 stays.
        Post(s, c, 80, 0, 20, 0, "")
        Assert.Equal(20D, WindowsApplication2.ClaimsProcessing.ApplyUnusedPatientPaymentToPatientResponsibility(s.PatientId, s.CaseId, True, False, 0))
        Assert.Equal(0D, Line("pat_balance", c))
        Assert.Equal(20D, Line("pat_payments", c))
        Const Unused As String = "select sum(amt) from patient_payment_detail where payment_id = @p and cpt_code_id = 0 and allocated_to_claim is null"
        Assert.Equal(5D, Num(Unused, "@p", c(1)))   ' the rest of the 25 stays unused

        ' Reversing the co-insurance leaves the patient owing nothing: the payment goes back to unused.
        Dim coins As Integer = CInt(Scalar("select insurance_payment_distrib_id from insurance_payment_distribution where claim_id = @c and trans_code = 'PatientCoInsurance'", "@c", c(0)))
        ' The distribution row found by its PatientCoInsurance trans_code is reversed, then the
        ' line is validated again. After both steps, the 20 is no longer applied to the line and
        ' the unused sum is back to the full 25.
        WindowsApplication2.ClaimsProcessing.ReverseInsurancePaymentTrans(coins, "PatientCoInsurance")
        WindowsApplication2.ClaimsProcessing.ValidateReversedLineItem(c(1), c(2))
        Assert.Equal(0D, Line("pat_balance", c))
        Assert.Equal(0D, Line("pat_payments", c))
        Assert.Equal(25D, Num(Unused, "@p", c(1)))
    End Sub

    <Fact>
    Public Sub ClaimNumbersCarryTheLevel()
        ' 42 is padded to six digits and 7 to four, and level P gives a plain dash with no suffix.
        Assert.Equal("000042-0007", SchedulerGlobals.globals.FormatClaimNumberByLevel(42, 7, 1, "P"))
        ' With 2 and S, the dash becomes X and S is appended.
        Assert.Equal("000042X0007S", SchedulerGlobals.globals.FormatClaimNumberByLevel(42, 7, 2, "S"))
        ' The level is given as the number 3 and still yields the T suffix, with the dash kept.
        Assert.Equal("000042-0007T", SchedulerGlobals.globals.FormatClaimNumberByLevel(42, 7, 1, 3))
    End Sub

End Class
