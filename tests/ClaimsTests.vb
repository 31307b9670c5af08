' Claims logic against the database through the SQL Server stand-in (BILLING_SQL): claim
' generation grouping, the posting rules for the remainder, reversal, patient money and
' Verify Claims. Each test makes its own patient, case, insurers, charges and check. The tests
' run alone (no other class at the same time), since keys are taken as highest plus one.
<Xunit.CollectionDefinition("Claims database", DisableParallelization:=True)>
Public Class ClaimsDatabaseCollection
End Class

<Xunit.Collection("Claims database")>
Public Class ClaimsTests

    Private Shared ReadOnly Lock As New Object
    Private Shared Cn As SqlClient.SqlConnection

    Private Class Scenario
        Public PatientId, Ins1, Ins2, CaseId, CptId, CheckId, ProviderId As Integer
        Public Ins2Name As String
    End Class

    Public Sub New()
        SyncLock Lock
            If Cn Is Nothing Then
                Dim cs As String = Environment.GetEnvironmentVariable("BILLING_SQL")
                If String.IsNullOrEmpty(cs) Then cs = "Data Source=127.0.0.1,14330;Initial Catalog=billing;User ID=sa;Password=x"
                Cn = New SqlClient.SqlConnection(cs)
                Cn.Open()
                If Melralin.Solutions.globals.swglobals.gDBConnection1.State <> ConnectionState.Open Then
                    Melralin.Solutions.globals.swglobals.gDBConnection1.ConnectionString = cs
                    Melralin.Solutions.globals.swglobals.gDBConnection1.Open()
                End If
                Dim emp As Integer = NextId("employees", "employee_id")
                Exec("insert into employees (employee_id, first_name, last_name) values (@id, 'Test', 'Poster')", "@id", emp)
                Melralin.Solutions.globals.swglobals.gnEmployeeId = emp
                Exec("update scheduler_settings set generating_claims = 'N'")
            End If
        End SyncLock
    End Sub

    ' ---- database helpers ----

    Private Shared Function Cmd(ByVal sql As String, ByVal args() As Object) As SqlClient.SqlCommand
        Dim c As New SqlClient.SqlCommand(sql, Cn)
        For i As Integer = 0 To args.Length - 2 Step 2
            c.Parameters.AddWithValue(CStr(args(i)), args(i + 1))
        Next
        Return c
    End Function

    Private Shared Sub Exec(ByVal sql As String, ByVal ParamArray args() As Object)
        Cmd(sql, args).ExecuteNonQuery()
    End Sub

    Private Shared Function Value(ByVal sql As String, ByVal ParamArray args() As Object) As Object
        Return Cmd(sql, args).ExecuteScalar()
    End Function

    Private Shared Function Num(ByVal sql As String, ByVal ParamArray args() As Object) As Decimal
        Dim v As Object = Value(sql, args)
        Return If(IsDBNull(v) OrElse v Is Nothing, 0D, CDec(v))
    End Function

    Private Shared Function NextId(ByVal table As String, ByVal col As String) As Integer
        Return CInt(Num("select coalesce(max(" & col & "), 0) + 1 from " & table))
    End Function

    Private Function NewInsurer(ByVal name As String) As Integer
        Dim id As Integer = NextId("insurance", "insurance_id")
        Exec("insert into insurance (insurance_id, name, address1, city, state, zip, payer_id, billing_method) values (@id, @n, '1 Payer Way', 'Springfield', 'IL', '62701', 'PAY01', 'Paper')", "@id", id, "@n", name & " " & id.ToString)
        Return id
    End Function

    Private Function NewScenario() As Scenario
        Dim s As New Scenario
        s.Ins1 = NewInsurer("Primary Ins")
        s.Ins2 = NewInsurer("Second Ins")
        s.Ins2Name = CStr(Value("select name from insurance where insurance_id = @i", "@i", s.Ins2))
        s.PatientId = NextId("patient", "patient_id")
        Exec("insert into patient (patient_id, first_name, last_name, date_of_birth, sex, address_1, city, state, zip) values (@id, 'Ann', 'Tester', '1970-05-06', 'Female', '2 Main St', 'Springfield', 'IL', '62702')", "@id", s.PatientId)
        s.ProviderId = NextId("providers", "provider_id")
        Exec("insert into providers (provider_id, first_name, last_name, npi) values (@id, 'Bob', 'Doctor', '1234567893')", "@id", s.ProviderId)
        s.CaseId = NewCase(s, s.Ins1, s.Ins2)
        s.CptId = NextId("cpt_codes", "cpt_code_id")
        Exec("insert into cpt_codes (cpt_code_id, cpt_code, description, type, file_to_insurance) values (@id, '97110', 'Exercise', 'Billing', 'Y')", "@id", s.CptId)
        s.CheckId = NextId("insurance_payments", "insurance_payment_id")
        Exec("insert into insurance_payments (insurance_payment_id, insurance_id, check_insurance_no, amount, allocated_amt, status, payment_date) values (@id, @i, 'CHK1', 1000, 0, 'Unallocated', '2024-03-01')", "@id", s.CheckId, "@i", s.Ins1)
        Return s
    End Function

    Private Function NewCase(ByVal s As Scenario, ByVal ins1 As Integer, ByVal ins2 As Integer) As Integer
        Dim id As Integer = NextId("cases", "case_id")
        Exec("insert into cases (case_id, patient_id, provider_id, office_id, insurance_id, insurance_id2, insur_policy_no, insur_policy_no2, insur_rel_to_patient, insur_rel_to_patient2) " &
             " values (@id, @p, @prov, 1, @i1, @i2, 'POL1', 'POL2', 'Self', 'Self')", "@id", id, "@p", s.PatientId, "@prov", s.ProviderId, "@i1", ins1, "@i2", ins2)
        Return id
    End Function

    ''' <summary>A fee-history charge; returns {payment_id, detail_id}. feeOnly puts it on the patient.</summary>
    Private Function AddCharge(ByVal s As Scenario, ByVal caseId As Integer, ByVal dt As Date, ByVal amt As Decimal, Optional ByVal feeOnly As Boolean = False) As Integer()
        Dim pay As Integer = NextId("patient_payment", "payment_id")
        Exec("insert into patient_payment (payment_id, patient_id, case_id, payment_dt, office_id, calc_level, pat_payments, pat_balance) values (@id, @p, @c, @dt, 1, 1, 0, 0)", "@id", pay, "@p", s.PatientId, "@c", caseId, "@dt", dt)
        Exec("insert into patient_payment_detail (payment_id, cpt_code_id, units, amt, total_amt, ins_balance, pat_balance, pat_due_amt, ins_due_amt) values (@p, @cpt, 1, @a, @a, @ib, @pb, 0, 0)",
             "@p", pay, "@cpt", s.CptId, "@a", amt, "@ib", If(feeOnly, 0D, amt), "@pb", If(feeOnly, amt, 0D))
        Return New Integer() {pay, CInt(Num("select max(detail_id) from patient_payment_detail where payment_id = @p", "@p", pay))}
    End Function

    ''' <summary>A one-line claim of the given charge; returns {claim_id, payment_id, detail_id}.</summary>
    Private Function NewClaim(ByVal s As Scenario, ByVal amt As Decimal) As Integer()
        Dim c() As Integer = AddCharge(s, s.CaseId, #3/1/2024#, amt)
        Xunit.Assert.Equal(1, SchedulerGlobals.globals.GeneratePatientClaims(#3/1/2024#, #3/1/2024#, 0, 0, 0, 0, 0, False, 0, New ArrayList({c(1)})))
        Return New Integer() {CInt(Num("select claim_id from patient_claims_payments where payment_id = @p", "@p", c(0))), c(0), c(1)}
    End Function

    Private Sub Post(ByVal s As Scenario, ByVal c() As Integer, ByVal paid As Decimal, ByVal adjust As Decimal, ByVal coins As Decimal, ByVal remainder As Decimal, ByVal party As String)
        Xunit.Assert.True(SchedulerGlobals.globals.InsurancePaymentTrans("P", 1, c(0), s.CheckId, c(1), c(2), #3/20/2024#, adjust, paid, coins, -1, -1, remainder, party,
            New SchedulerGlobals.globals.StructPaymentDetails, "", "", "97110", "Insurance", "97110", -1, 1, s.CptId, 0))
    End Sub

    Private Function Line(ByVal col As String, ByVal c() As Integer) As Decimal
        Return Num("select " & col & " from patient_payment_detail where detail_id = @d", "@d", c(2))
    End Function

    Private Function Claim(ByVal col As String, ByVal c() As Integer) As Object
        Return Value("select " & col & " from patient_claims where claim_id = @c", "@c", c(0))
    End Function

    ' ---- tests ----

    <Xunit.Fact>
    Public Sub GenerateMakesOneClaimPerCaseAndPayerNumberedPerPatient()
        Dim s As Scenario = NewScenario()
        Dim caseB As Integer = NewCase(s, s.Ins2, 0)
        Dim a1() As Integer = AddCharge(s, s.CaseId, #3/1/2024#, 100)
        Dim a2() As Integer = AddCharge(s, s.CaseId, #3/5/2024#, 50, True)
        Dim b1() As Integer = AddCharge(s, caseB, #3/5/2024#, 80)
        Dim ids As New ArrayList({a1(1), a2(1), b1(1)})
        Xunit.Assert.Equal(2, SchedulerGlobals.globals.GeneratePatientClaims(#3/1/2024#, #3/5/2024#, 0, 0, 0, 0, 0, False, 0, ids))

        Dim claimA As Integer = CInt(Num("select claim_id from patient_claims_payments where payment_id = @p", "@p", a1(0)))
        Xunit.Assert.Equal(claimA, CInt(Num("select claim_id from patient_claims_payments where payment_id = @p", "@p", a2(0))))
        Dim ca() As Integer = {claimA}
        Xunit.Assert.True(SchedulerGlobals.globals.gClaimsCreated.Contains(claimA))
        Xunit.Assert.Equal(150D, CDec(Claim("total_amt", ca)))
        Xunit.Assert.Equal(150D, CDec(Claim("ins_balance", ca)))   ' the fee-history-only line moved to the insurer
        Xunit.Assert.Equal(0D, CDec(Claim("pat_balance", ca)))
        Xunit.Assert.Equal(s.Ins1, CInt(Claim("insurance_id", ca)))
        Xunit.Assert.Equal("P", CStr(Claim("insurance_level", ca)))
        Xunit.Assert.Equal("Pending", CStr(Claim("status", ca)))
        Xunit.Assert.Equal(#3/5/2024#, CDate(Claim("to_dt", ca)))
        Dim cb() As Integer = {CInt(Num("select claim_id from patient_claims_payments where payment_id = @p", "@p", b1(0)))}
        Xunit.Assert.Equal(s.Ins2, CInt(Claim("insurance_id", cb)))
        Xunit.Assert.Equal(80D, CDec(Claim("total_amt", cb)))
        Xunit.Assert.Equal(3D, Num("select sum(patient_claim_no) from patient_claims where patient_id = @p", "@p", s.PatientId))   ' numbered 1 and 2
        Xunit.Assert.Equal(3D, Num("select count(*) from patient_payment where patient_id = @p and claim_generated = 'Y'", "@p", s.PatientId))

        ' Lines already on a claim are not billed again.
        Xunit.Assert.Equal(0, SchedulerGlobals.globals.GeneratePatientClaims(#3/1/2024#, #3/5/2024#, 0, 0, 0, 0, 0, False, 0, ids))
    End Sub

    <Xunit.Fact>
    Public Sub RemainderToNextInsurerMovesTheClaimToIt()
        Dim s As Scenario = NewScenario()
        Dim c() As Integer = NewClaim(s, 100)
        ' Grid style: the remainder left on the insurer goes to the secondary, co-insurance to the patient.
        Post(s, c, 60, 10, 20, 10, s.Ins2Name)
        Xunit.Assert.Equal(60D, Line("ins_payments", c))
        Xunit.Assert.Equal(10D, Line("ins_balance", c))
        Xunit.Assert.Equal(20D, Line("pat_balance", c))
        Xunit.Assert.Equal(s.Ins2, CInt(Claim("insurance_id2", c)))
        Xunit.Assert.Equal("P", CStr(Claim("insurance_level", c)))   ' moves only when the claim is done
        Xunit.Assert.Equal(60D, Num("select allocated_amt from insurance_payments where insurance_payment_id = @i", "@i", s.CheckId))
        Melralin.Solutions.globals.swglobals.UpdatePatientBalances(c(0), c(1))
        Xunit.Assert.Equal("S", CStr(Claim("insurance_level", c)))
        Xunit.Assert.Equal("Pending", CStr(Claim("status", c)))
        Xunit.Assert.Equal(30D, CDec(Claim("balance", c)))

        ' 835 style: the remainder is the patient's share, which the next insurer takes instead.
        Dim d() As Integer = NewClaim(s, 100)
        Post(s, d, 50, 30, 20, 20, s.Ins2Name)
        Xunit.Assert.Equal(20D, Line("ins_balance", d))
        Xunit.Assert.Equal(0D, Line("pat_balance", d))
    End Sub

    <Xunit.Fact>
    Public Sub RemainderToPatientOrWriteoffSettlesTheClaim()
        Dim s As Scenario = NewScenario()
        Dim c() As Integer = NewClaim(s, 100)
        Post(s, c, 70, 0, 0, 30, "Patient")
        Xunit.Assert.Equal(0D, Line("ins_balance", c))
        Xunit.Assert.Equal(30D, Line("pat_balance", c))
        Xunit.Assert.Equal("Settled", CStr(Claim("status", c)))
        Xunit.Assert.Equal(30D, CDec(Claim("balance", c)))

        Dim w() As Integer = NewClaim(s, 100)
        Post(s, w, 70, 0, 0, 30, "Writeoff")
        Xunit.Assert.Equal(0D, Line("ins_balance", w))
        Xunit.Assert.Equal(0D, Line("pat_balance", w))
        Xunit.Assert.Equal(30D, Line("adjust_writeoff", w))
        Xunit.Assert.Equal(0D, CDec(Claim("balance", w)))
        Xunit.Assert.Equal("Settled", CStr(Claim("status", w)))

        ' Left with the current payer: nothing moves and the claim stays open.
        Dim k() As Integer = NewClaim(s, 100)
        Post(s, k, 70, 0, 0, 30, "Current Payor")
        Xunit.Assert.Equal(30D, Line("ins_balance", k))
        Xunit.Assert.Equal("Pending", CStr(Claim("status", k)))
    End Sub

    <Xunit.Fact>
    Public Sub ReverseRestoresLineClaimAndCheck()
        Dim s As Scenario = NewScenario()
        Dim c() As Integer = NewClaim(s, 100)
        Post(s, c, 60, 0, 20, 20, "Patient")
        Xunit.Assert.Equal("Settled", CStr(Claim("status", c)))
        Dim ids As New List(Of Integer)
        Using r As SqlClient.SqlDataReader = Cmd("select insurance_payment_distrib_id, trans_code from insurance_payment_distribution where claim_id = @c", New Object() {"@c", c(0)}).ExecuteReader()
            While r.Read()
                ids.Add(r.GetInt32(0))
            End While
        End Using
        Xunit.Assert.Equal(3, ids.Count)   ' payment, co-insurance, remainder to patient
        For Each id As Integer In ids
            Xunit.Assert.True(WindowsApplication2.ClaimsProcessing.ReverseInsurancePaymentTrans(id, ""))
        Next
        WindowsApplication2.ClaimsProcessing.ValidateReversedLineItem(c(1), c(2))
        WindowsApplication2.ClaimsProcessing.UpdateClaimBalances(c(0))
        Xunit.Assert.Equal(100D, Line("ins_balance", c))
        Xunit.Assert.Equal(0D, Line("pat_balance", c))
        Xunit.Assert.Equal(0D, Line("ins_payments", c))
        Xunit.Assert.Equal(0D, Num("select allocated_amt from insurance_payments where insurance_payment_id = @i", "@i", s.CheckId))
        Xunit.Assert.Equal("Pending", CStr(Claim("status", c)))
        Xunit.Assert.Equal(100D, CDec(Claim("balance", c)))
        Xunit.Assert.True(IsDBNull(Claim("paid_dt", c)))
    End Sub

    <Xunit.Fact>
    Public Sub UnusedPatientPaymentPaysThePatientShareAndComesBackOnReverse()
        Dim s As Scenario = NewScenario()
        Dim c() As Integer = NewClaim(s, 100)
        Exec("insert into patient_payment_detail (payment_id, cpt_code_id, units, amt, total_amt, ins_resp_type) values (@p, 0, 1, 25, 25, 'Copay')", "@p", c(1))
        Post(s, c, 80, 0, 20, 0, "")
        Xunit.Assert.Equal(20D, WindowsApplication2.ClaimsProcessing.ApplyUnusedPatientPaymentToPatientResponsibility(s.PatientId, s.CaseId, True, False, 0))
        Xunit.Assert.Equal(0D, Line("pat_balance", c))
        Xunit.Assert.Equal(20D, Line("pat_payments", c))
        Const Unused As String = "select coalesce(sum(amt),0) from patient_payment_detail where payment_id = @p and cpt_code_id = 0 and allocated_to_claim is null"
        Xunit.Assert.Equal(5D, Num(Unused, "@p", c(1)))   ' the rest of the 25 stays unused

        ' Reversing the co-insurance leaves the patient owing nothing: the payment goes back to unused.
        Dim coins As Integer = CInt(Num("select insurance_payment_distrib_id from insurance_payment_distribution where claim_id = @c and trans_code = 'PatientCoInsurance'", "@c", c(0)))
        WindowsApplication2.ClaimsProcessing.ReverseInsurancePaymentTrans(coins, "PatientCoInsurance")
        WindowsApplication2.ClaimsProcessing.ValidateReversedLineItem(c(1), c(2))
        Xunit.Assert.Equal(0D, Line("pat_balance", c))
        Xunit.Assert.Equal(0D, Line("pat_payments", c))
        Xunit.Assert.Equal(25D, Num(Unused, "@p", c(1)))
    End Sub

    <Xunit.Fact>
    Public Sub VerifyFlagsAClaimWithoutDiagnosisOnly()
        Dim s As Scenario = NewScenario()
        Dim c() As Integer = NewClaim(s, 100)
        SchedulerGlobals.globals.ValidateClaims(New ArrayList({c(0), Nothing, "Totals"}))
        Xunit.Assert.Equal("Y", CStr(Claim("errors", c)))
        Xunit.Assert.Equal(1D, Num("select count(*) from patient_claims_errors where claim_id = @c", "@c", c(0)))
        Xunit.Assert.Contains("diagnosis", CStr(Value("select description from patient_claims_errors where claim_id = @c", "@c", c(0))))

        Dim visit As Integer = NextId("visits", "visit_id")
        Exec("insert into visits (visit_id, patient_id, case_id, office_id, visit_date) values (@v, @p, @c, 1, '2024-03-01')", "@v", visit, "@p", s.PatientId, "@c", s.CaseId)
        Dim dx As Integer = NextId("diagnostic_codes", "diagnostic_id")
        Exec("insert into diagnostic_codes (diagnostic_id, code, description, is_icd10) values (@d, 'M54.5', 'Low back pain', 'Y')", "@d", dx)
        Exec("insert into phys_exam_diagnosis (visit_id, diagnostic_id, sequence_no) values (@v, @d, 1)", "@v", visit, "@d", dx)
        SchedulerGlobals.globals.ValidateClaims(New ArrayList({c(0)}))
        Xunit.Assert.Equal("N", CStr(Claim("errors", c)))
        Xunit.Assert.Equal(0D, Num("select count(*) from patient_claims_errors where claim_id = @c", "@c", c(0)))
    End Sub

    <Xunit.Fact>
    Public Sub ClaimNumbersCarryTheLevel()
        Xunit.Assert.Equal("000042-0007", SchedulerGlobals.globals.FormatClaimNumberByLevel(42, 7, 1, "P"))
        Xunit.Assert.Equal("000042X0007S", SchedulerGlobals.globals.FormatClaimNumberByLevel(42, 7, 2, "S"))
        Xunit.Assert.Equal("000042-0007T", SchedulerGlobals.globals.FormatClaimNumberByLevel(42, 7, 1, 3))
    End Sub

End Class
