' Shared by the tests: the program's connections and settings, rows made through SQL (a verified
' claim, a patient's case and fee history, a payment scenario), a timer that answers the dialogs a
' handler shows, and reflection on a form's private members.
Imports System.Reflection
Imports Melralin.Solutions.globals

' The screens share gDBConnection1 and the open forms, so the test classes must not run at once.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

Friend Module TestData

    Public Function ConnectionString() As String
        Dim cs As String = Environment.GetEnvironmentVariable("BILLING_SQL")
        Return If(String.IsNullOrEmpty(cs), "Data Source=127.0.0.1,14330;Initial Catalog=billing;User ID=sa;Password=x", cs)
    End Function

    ''' <summary>Opens the program's connections on BILLING_SQL and sets what the start sets.</summary>
    Public Sub OpenProgram()
        For Each conn As SqlClient.SqlConnection In {swglobals.gDBConnection1, swglobals.gDBConnection2, swglobals.gDBConnection3}
            If conn.State <> ConnectionState.Open Then
                conn.ConnectionString = ConnectionString()
                conn.Open()
            End If
        Next
        ' The program runs from its folder, where reports\cms1500_unlocked.pdf is.
        Dim dir As String = IO.Path.GetDirectoryName(GetType(TestData).Assembly.Location)
        Environment.CurrentDirectory = dir
        swglobals.gApplicationExeDirectory = dir
        swglobals.gCMS1500ExportPath = "/var/lib/billing/cms1500/"
        IO.Directory.CreateDirectory(swglobals.gCMS1500ExportPath)
        If swglobals.gnEmployeeId = 0 Then swglobals.gnEmployeeId = 1
        SchedulerGlobals.globals.gRemaindersLessThanAmt = 5D
        SchedulerGlobals.globals.gRemaindersLessThanAction = "Writeoff"
        SchedulerGlobals.globals.gRemaindersGreaterThanAmt = 5D
        SchedulerGlobals.globals.gRemaindersGreaterThanAction = "Next Insurance(if available)/Othewise Patient"
        Scalar("update scheduler_settings set generating_claims = 'N'")
    End Sub

    Private Function Command(ByVal sql As String, ByVal args() As Object) As SqlClient.SqlCommand
        Dim c As New SqlClient.SqlCommand(sql, swglobals.gDBConnection1)
        For i As Integer = 0 To args.Length - 2 Step 2
            c.Parameters.AddWithValue(CStr(args(i)), args(i + 1))
        Next
        Return c
    End Function

    Public Function Scalar(ByVal sql As String, ByVal ParamArray args() As Object) As Object
        Using c As SqlClient.SqlCommand = Command(sql, args)
            Return c.ExecuteScalar()
        End Using
    End Function

    ''' <summary>The first column of every row.</summary>
    Public Function Column(ByVal sql As String, ByVal ParamArray args() As Object) As List(Of Object)
        Dim list As New List(Of Object)
        Using c As SqlClient.SqlCommand = Command(sql, args), r As SqlClient.SqlDataReader = c.ExecuteReader()
            While r.Read()
                list.Add(r(0))
            End While
        End Using
        Return list
    End Function

    ''' <summary>Inserts a row with the next key of the table; returns the key.</summary>
    Public Function AddRow(ByVal table As String, ByVal key As String, ByVal cols As String, ByVal ParamArray values() As Object) As Integer
        Dim id As Integer = swglobals.GetKey(table, key)
        Dim args As New List(Of Object) From {"@id", id}
        For i As Integer = 0 To values.Length - 1
            args.Add("@v" & i.ToString) : args.Add(values(i))
        Next
        Scalar("insert into " & table & " (" & key & ", " & cols & ") values (@id, " &
               String.Join(", ", Enumerable.Range(0, values.Length).Select(Function(i) "@v" & i.ToString)) & ")", args.ToArray())
        Return id
    End Function

    ''' <summary>A folder of billing_settings, made if missing.</summary>
    Public Function Setting(ByVal column As String) As String
        Dim path As String = CStr(Scalar("select " & column & " from billing_settings where billing_settings_id = 1"))
        IO.Directory.CreateDirectory(path)
        Return path
    End Function

    ''' <summary>
    ''' A patient with a case on a new insurer (filed electronically through clearinghouse 1, or on
    ''' paper) and charges of the given amounts on 03/01/2024 (one visit with a diagnosis), made
    ''' into a claim by GeneratePatientClaims and verified. Returns the claim id.
    ''' </summary>
    Public Function NewClaim(ByVal electronic As Boolean, ByVal ParamArray amounts() As Decimal) As Integer
        Dim office As Integer = AddRow("offices", "office_id", "name, address1, city, state, zip, npi, tax_id", "Filing Clinic", "100 Main St", "Springfield", "IL", "62701", "1234567893", "361234567")
        Dim prov As Integer = AddRow("providers", "provider_id", "first_name, last_name, address1, city, state, zip, phone1, npi, tax_ein_no", "Robert", "Smith", "100 Main St", "Springfield", "IL", "62701", "5550100100", "1245319599", "361234567")
        Dim ins As Integer = AddRow("insurance", "insurance_id", "name, address1, city, state, zip, payer_type, payer_id, billing_method, clearinghouse_id",
                                    If(electronic, "Blue Payer", "Paper Mutual"), "PO Box 100", "Chicago", "IL", "60601", "CI", "BP001", If(electronic, "File", "Paper"), 1)
        Dim pat As Integer = AddRow("patient", "patient_id", "first_name, last_name, date_of_birth, sex, address_1, city, state, zip, phone_1", "Ann", "Filer", #5/6/1970#, "Female", "2 Elm St", "Springfield", "IL", "62702", "5550400400")
        Dim cs As Integer = AddRow("cases", "case_id", "patient_id, provider_id, office_id, insurance_id, insur_policy_no, insur_group_no, insur_rel_to_patient, insur_accept_assignment, insur_release_funds",
                                   pat, prov, office, ins, "XYZ123456", "GRP100", "Self", "Y", "Y")
        Dim dx As Integer = AddRow("diagnostic_codes", "diagnostic_id", "code, description, is_icd10", "M54.5", "Low back pain", "Y")
        Dim visit As Integer = AddRow("visits", "visit_id", "patient_id, case_id, office_id, visit_date", pat, cs, office, #3/1/2024#)
        Scalar("insert into phys_exam_diagnosis (visit_id, diagnostic_id, sequence_no) values (@v, @d, 1)", "@v", visit, "@d", dx)
        Dim pay As Integer = AddRow("patient_payment", "payment_id", "patient_id, case_id, office_id, payment_dt, calc_level, pat_payments, pat_balance", pat, cs, office, #3/1/2024#, 1, 0D, 0D)
        Dim details As New ArrayList
        For Each amt As Decimal In amounts
            Dim cpt As Integer = AddRow("cpt_codes", "cpt_code_id", "cpt_code, description, type, file_to_insurance, place_of_service", "9894" & details.Count.ToString, "Manipulation", "Billing", "Y", "11")
            details.Add(CInt(Scalar("insert into patient_payment_detail (payment_id, cpt_code_id, units, amt, total_amt, ins_balance, pat_balance, pat_due_amt, ins_due_amt) " &
                                   "values (@p, @c, 1, @a, @a, @a, 0, 0, @a); select max(detail_id) from patient_payment_detail where payment_id = @p", "@p", pay, "@c", cpt, "@a", amt)))
        Next
        Xunit.Assert.Equal(1, SchedulerGlobals.globals.GeneratePatientClaims(#3/1/2024#, #3/1/2024#, 0, 0, 0, 0, 0, False, 0, details))
        Dim claimId As Integer = CInt(Scalar("select claim_id from patient_claims_payments where payment_id = @p", "@p", pay))
        Xunit.Assert.Equal(0, SchedulerGlobals.globals.ValidateClaims(New ArrayList From {claimId}))
        Return claimId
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

    ''' <summary>An unbilled fee-history charge on {patient, case} of the given lines (cpt id, amount
    ''' pairs), owed by the insurer; returns its payment id.</summary>
    Public Function AddFeeHistory(ByVal pc() As Integer, ByVal dt As Date, ByVal ParamArray lines() As Object) As Integer
        Dim pay As Integer = AddRow("patient_payment", "payment_id", "patient_id, case_id, office_id, payment_dt, calc_level, pat_payments, pat_balance", pc(0), pc(1), 1, dt, 1, 0D, 0D)
        For i As Integer = 0 To lines.Length - 2 Step 2
            Scalar("insert into patient_payment_detail (payment_id, cpt_code_id, units, amt, total_amt, ins_balance, pat_balance, ins_due_amt, pat_due_amt) values (@p, @c, 1, @a, @a, @a, 0, @a, 0)",
                   "@p", pay, "@c", lines(i), "@a", CDec(lines(i + 1)))
        Next
        Return pay
    End Function

    ''' <summary>Sets a screen's patient filter as its patient search does.</summary>
    Public Sub UsePatient(ByVal f As Form, ByVal patientId As Integer)
        Run(f, "PatientReferral", patientId, "Patient")
        Member(Of CheckBox)(f, "cbUsePatient").Checked = True
    End Sub

    ''' <summary>
    ''' Runs action while a timer answers each message box it shows with answer(text) and hands any
    ''' other modal form to other (which must close it). Returns the message box texts in order.
    ''' </summary>
    Public Function Answering(ByVal action As Action, ByVal answer As Func(Of String, DialogResult), Optional ByVal other As Action(Of Form) = Nothing) As List(Of String)
        Dim shown As New List(Of String)
        Dim handled As New List(Of Form)
        Using t As New Timer With {.Interval = 150}
            AddHandler t.Tick,
                Sub()
                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                        If Not f.Modal OrElse Not f.Visible OrElse handled.Contains(f) Then Continue For
                        handled.Add(f)
                        Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        If text IsNot Nothing Then
                            shown.Add(CStr(text.GetValue(f)))
                            f.DialogResult = answer(CStr(text.GetValue(f)))
                        ElseIf other IsNot Nothing Then
                            other(f)
                        Else
                            f.Close()
                        End If
                    Next
                End Sub
            t.Start()
            action()
        End Using
        Return shown
    End Function

    ' ---- a form's private members ----
    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    ''' <summary>The type names of the dialogs the action opens, each closed at once.</summary>
    Public Function DialogsOpenedBy(ByVal action As Action) As List(Of String)
        Dim opened As New List(Of String)
        Answering(action, Function(t) DialogResult.OK, Sub(d)
                                                           opened.Add(d.GetType().Name)
                                                           d.Close()
                                                       End Sub)
        Return opened
    End Function

    ''' <summary>Calls a form's private handler (button click) as the button would.</summary>
    Public Sub Click(ByVal form As Object, ByVal handler As String)
        Run(form, handler, Nothing, EventArgs.Empty)
    End Sub

    Public Function Run(ByVal form As Object, ByVal method As String, ByVal ParamArray args() As Object) As Object
        Return form.GetType().GetMethod(method, Hidden).Invoke(form, args)
    End Function

    ''' <summary>A control of a form (the designer's Friend fields).</summary>
    Public Function Member(Of T)(ByVal form As Object, ByVal name As String) As T
        Return CType(form.GetType().GetProperty(name, Hidden).GetValue(form), T)
    End Function

    Public Function Field(ByVal form As Object, ByVal name As String) As Object
        Return form.GetType().GetField(name, Hidden).GetValue(form)
    End Function

    Public Sub SetField(ByVal form As Object, ByVal name As String, ByVal value As Object)
        form.GetType().GetField(name, Hidden).SetValue(form, value)
    End Sub

    Public Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

End Module

''' <summary>
''' Shared by the payment tests: a patient whose case has a primary insurer (allowing 80.00 for the
''' code) and a secondary, a check from the primary, and, with charges given, a claim made from them
''' by GeneratePatientClaims.
''' </summary>
Friend Class PaymentScenario
    Public PatientId, CaseId, Ins1, Ins2, CptId, PaymentId, ClaimId, CheckId As Integer
    Public Ins2Name, CheckNo As String
    Public DetailIds As New List(Of Integer)

    Public Shared Function Make(ByVal checkAmt As Decimal, ByVal ParamArray charges() As Decimal) As PaymentScenario
        OpenProgram()
        Dim s As New PaymentScenario
        s.PatientId = AddRow("patient", "patient_id", "first_name, last_name", "Ann", "Payer")
        s.CptId = AddRow("cpt_codes", "cpt_code_id", "cpt_code, description, type, file_to_insurance", "97110", "Exercise", "Billing", "Y")
        Dim profile As Integer = AddRow("allowed_profiles_cpt_amt", "allowed_profile_id", "cpt_code_id, allowed_amt", s.CptId, 80D)
        s.Ins1 = AddRow("insurance", "insurance_id", "name, payer_id, billing_method, allowed_profile_id", "Acme Health " & s.PatientId.ToString, "P1", "Paper", profile)
        s.Ins2Name = "Beta Mutual " & s.PatientId.ToString
        s.Ins2 = AddRow("insurance", "insurance_id", "name, payer_id, billing_method", s.Ins2Name, "P2", "Paper")
        s.CaseId = s.NewCase()
        s.CheckNo = "CHK" & s.PatientId.ToString
        s.CheckId = AddRow("insurance_payments", "insurance_payment_id", "insurance_id, check_insurance_no, payment_method, amount, allocated_amt, interest_amt, status, payment_date",
                           s.Ins1, s.CheckNo, "Check", checkAmt, 0D, 0D, "Unallocated", #3/20/2024#)
        If charges.Length > 0 Then
            s.PaymentId = s.NewCharges(s.CaseId, charges)
            s.ClaimId = s.MakeClaim(s.PaymentId)
        End If
        Return s
    End Function

    ''' <summary>A case on the two insurers, or on primary alone when given.</summary>
    Public Function NewCase(Optional ByVal primary As Integer = 0) As Integer
        Return AddRow("cases", "case_id", "patient_id, case_description, insurance_id, insurance_id2, pay_type", PatientId, "Back", If(primary = 0, Ins1, primary), If(primary = 0, Ins2, 0), "Payer %")
    End Function

    ''' <summary>One visit on 03/01/2024 with a line per charge; returns its payment id.</summary>
    Public Function NewCharges(ByVal caseId As Integer, ByVal charges() As Decimal) As Integer
        Dim pay As Integer = AddFeeHistory({PatientId, caseId}, #3/1/2024#)
        For Each amt As Decimal In charges
            DetailIds.Add(CInt(Scalar("insert into patient_payment_detail (payment_id, cpt_code_id, units, amt, total_amt, ins_balance, pat_balance, pat_due_amt, ins_due_amt) " &
                                      " values (@p, @c, 1, @a, @a, @a, 0, 0, @a); select max(detail_id) from patient_payment_detail where payment_id = @p", "@p", pay, "@c", CptId, "@a", amt)))
        Next
        Return pay
    End Function

    Public Function MakeClaim(ByVal paymentId As Integer) As Integer
        Dim ids As New ArrayList(Column("select detail_id from patient_payment_detail where payment_id = @p", "@p", paymentId))
        Xunit.Assert.Equal(1, SchedulerGlobals.globals.GeneratePatientClaims(#3/1/2024#, #3/1/2024#, 0, 0, 0, 0, 0, False, 0, ids))
        Return CInt(Scalar("select claim_id from patient_claims_payments where payment_id = @p", "@p", paymentId))
    End Function

    ''' <summary>Money the patient paid ahead: an unused 'Copay' line with no code.</summary>
    Public Sub AddPatientCredit(ByVal amt As Decimal)
        Dim pay As Integer = AddRow("patient_payment", "payment_id", "patient_id, case_id, payment_dt, misc_note", PatientId, CaseId, #3/1/2024#, "At the desk")
        Scalar("insert into patient_payment_detail (payment_id, cpt_code_id, units, amt, total_amt, ins_resp_type) values (@p, 0, 1, @a, @a, 'Copay')", "@p", pay, "@a", amt)
    End Sub

    ''' <summary>A number from SQL that may name the claim as @c and the check as @k; 0 for null.</summary>
    Public Function Num(ByVal sql As String) As Decimal
        Dim v As Object = Scalar(sql, "@c", ClaimId, "@k", CheckId)
        Return If(v Is Nothing OrElse IsDBNull(v), 0D, CDec(v))
    End Function
End Class
