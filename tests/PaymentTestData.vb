' Shared by the payment tests (insurance payments, pay claims): a patient whose case has a primary
' insurer (allowing 80.00 for the code) and a secondary, a claim made from charges by
' GeneratePatientClaims, and a check from the primary; plus reflection on a form's private members.
Imports System.Reflection
Imports Melralin.Solutions.globals

Friend Class PaymentScenario
    Public PatientId, CaseId, Ins1, Ins2, CptId, PaymentId, ClaimId, CheckId As Integer
    Public Ins2Name, CheckNo As String
    Public DetailIds As New List(Of Integer)

    Private Shared Function NewId(ByVal table As String, ByVal key As String) As Integer
        Return swglobals.GetKey(table, key)
    End Function

    Public Shared Function Make(ByVal checkAmt As Decimal, ByVal ParamArray charges() As Decimal) As PaymentScenario
        OpenProgram()
        ' What the start sets from its settings.
        SchedulerGlobals.globals.gRemaindersLessThanAmt = 5D
        SchedulerGlobals.globals.gRemaindersLessThanAction = "Writeoff"
        SchedulerGlobals.globals.gRemaindersGreaterThanAmt = 5D
        SchedulerGlobals.globals.gRemaindersGreaterThanAction = "Next Insurance(if available)/Othewise Patient"
        Dim s As New PaymentScenario
        s.CptId = NewId("cpt_codes", "cpt_code_id")
        Scalar("insert into cpt_codes (cpt_code_id, cpt_code, description, type, file_to_insurance) values (@id, '97110', 'Exercise', 'Billing', 'Y')", "@id", s.CptId)
        Dim profile As Integer = NewId("allowed_profiles_cpt_amt", "allowed_profile_id")
        Scalar("insert into allowed_profiles_cpt_amt (allowed_profile_id, cpt_code_id, allowed_amt) values (@p, @c, 80)", "@p", profile, "@c", s.CptId)
        s.Ins1 = NewId("insurance", "insurance_id")
        Scalar("insert into insurance (insurance_id, name, payer_id, billing_method, allowed_profile_id) values (@id, @n, 'P1', 'Paper', @p)", "@id", s.Ins1, "@n", "Acme Health " & s.Ins1.ToString, "@p", profile)
        s.Ins2 = NewId("insurance", "insurance_id")
        s.Ins2Name = "Beta Mutual " & s.Ins2.ToString
        Scalar("insert into insurance (insurance_id, name, payer_id, billing_method) values (@id, @n, 'P2', 'Paper')", "@id", s.Ins2, "@n", s.Ins2Name)
        s.PatientId = NewId("patient", "patient_id")
        Scalar("insert into patient (patient_id, first_name, last_name) values (@id, 'Ann', 'Payer')", "@id", s.PatientId)
        s.CaseId = s.NewCase()
        s.PaymentId = s.NewCharges(s.CaseId, charges)
        s.ClaimId = s.MakeClaim(s.PaymentId)
        s.CheckId = NewId("insurance_payments", "insurance_payment_id")
        s.CheckNo = "CHK" & s.CheckId.ToString
        Scalar("insert into insurance_payments (insurance_payment_id, insurance_id, check_insurance_no, payment_method, amount, allocated_amt, interest_amt, status, payment_date) " &
               " values (@id, @i, @n, 'Check', @a, 0, 0, 'Unallocated', '2024-03-20')", "@id", s.CheckId, "@i", s.Ins1, "@n", s.CheckNo, "@a", checkAmt)
        Return s
    End Function

    Public Function NewCase() As Integer
        Dim id As Integer = NewId("cases", "case_id")
        Scalar("insert into cases (case_id, patient_id, case_description, insurance_id, insurance_id2, pay_type) values (@id, @p, 'Back', @i1, @i2, 'Payer %')",
               "@id", id, "@p", PatientId, "@i1", Ins1, "@i2", Ins2)
        Return id
    End Function

    ''' <summary>One visit on 03/01/2024 with a line per charge; returns its payment id.</summary>
    Public Function NewCharges(ByVal caseId As Integer, ByVal charges() As Decimal) As Integer
        Dim pay As Integer = NewId("patient_payment", "payment_id")
        Scalar("insert into patient_payment (payment_id, patient_id, case_id, payment_dt, calc_level, pat_payments, pat_balance) values (@id, @p, @c, '2024-03-01', 1, 0, 0)",
               "@id", pay, "@p", PatientId, "@c", caseId)
        For Each amt As Decimal In charges
            DetailIds.Add(CInt(Scalar("insert into patient_payment_detail (payment_id, cpt_code_id, units, amt, total_amt, ins_balance, pat_balance, pat_due_amt, ins_due_amt) " &
                                      " values (@p, @c, 1, @a, @a, @a, 0, 0, @a); select max(detail_id) from patient_payment_detail where payment_id = @p", "@p", pay, "@c", CptId, "@a", amt)))
        Next
        Return pay
    End Function

    Public Function MakeClaim(ByVal paymentId As Integer) As Integer
        Dim ids As New ArrayList
        For Each d As Object In Scalars("select detail_id from patient_payment_detail where payment_id = @p", "@p", paymentId)
            ids.Add(d)
        Next
        Scalar("update scheduler_settings set generating_claims = 'N'")
        Xunit.Assert.Equal(1, SchedulerGlobals.globals.GeneratePatientClaims(#3/1/2024#, #3/1/2024#, 0, 0, 0, 0, 0, False, 0, ids))
        Return CInt(Scalar("select claim_id from patient_claims_payments where payment_id = @p", "@p", paymentId))
    End Function

    ''' <summary>Money the patient paid ahead: an unused 'Copay' line with no code.</summary>
    Public Sub AddPatientCredit(ByVal amt As Decimal)
        Dim pay As Integer = NewId("patient_payment", "payment_id")
        Scalar("insert into patient_payment (payment_id, patient_id, case_id, payment_dt, misc_note) values (@id, @p, @c, '2024-03-01', 'At the desk')", "@id", pay, "@p", PatientId, "@c", CaseId)
        Scalar("insert into patient_payment_detail (payment_id, cpt_code_id, units, amt, total_amt, ins_resp_type) values (@p, 0, 1, @a, @a, 'Copay')", "@p", pay, "@a", amt)
    End Sub

    Public Function Num(ByVal sql As String) As Decimal
        Dim v As Object = Scalar(sql, "@c", ClaimId, "@k", CheckId)
        Return If(v Is Nothing OrElse IsDBNull(v), 0D, CDec(v))
    End Function

    Private Shared Function Scalars(ByVal sql As String, ByVal ParamArray args() As Object) As List(Of Object)
        Dim list As New List(Of Object)
        Using c As New SqlClient.SqlCommand(sql, swglobals.gDBConnection1)
            For i As Integer = 0 To args.Length - 2 Step 2
                c.Parameters.AddWithValue(CStr(args(i)), args(i + 1))
            Next
            Using r As SqlClient.SqlDataReader = c.ExecuteReader()
                While r.Read()
                    list.Add(r(0))
                End While
            End Using
        End Using
        Return list
    End Function

    ' ---- a form's private members ----
    Public Shared Function Field(ByVal form As Object, ByVal name As String) As Object
        Return form.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function

    Public Shared Sub SetField(ByVal form As Object, ByVal name As String, ByVal value As Object)
        form.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(form, value)
    End Sub

    Public Shared Function Run(ByVal form As Object, ByVal method As String, ByVal ParamArray args() As Object) As Object
        Return form.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, args)
    End Function

    Public Shared Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function
End Class
