' Shared by the filing tests (E-File, paper claims, batch submissions): the program's connections,
' a verified claim made from fee history, and a timer that answers the dialogs a handler shows.
Imports System.Reflection
Imports Melralin.Solutions.globals

' The screens share gDBConnection1 and the open forms, so the test classes must not run at once.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

Friend Module FilingTestData

    ''' <summary>Opens the program's connections on BILLING_SQL and sets what the start sets.</summary>
    Public Sub OpenProgram()
        Dim cs As String = Environment.GetEnvironmentVariable("BILLING_SQL")
        If String.IsNullOrEmpty(cs) Then cs = "Data Source=127.0.0.1,14330;Initial Catalog=billing;User ID=sa;Password=x"
        For Each conn As SqlClient.SqlConnection In {swglobals.gDBConnection1, swglobals.gDBConnection2, swglobals.gDBConnection3}
            If conn.State <> ConnectionState.Open Then
                conn.ConnectionString = cs
                conn.Open()
            End If
        Next
        ' The program runs from its folder, where reports\cms1500_unlocked.pdf is.
        Dim dir As String = IO.Path.GetDirectoryName(GetType(FilingTestData).Assembly.Location)
        Environment.CurrentDirectory = dir
        swglobals.gApplicationExeDirectory = dir
        swglobals.gCMS1500ExportPath = "/var/lib/billing/cms1500/"
        IO.Directory.CreateDirectory(swglobals.gCMS1500ExportPath)
        If swglobals.gnEmployeeId = 0 Then swglobals.gnEmployeeId = 1
    End Sub

    Public Function Scalar(ByVal sql As String, ByVal ParamArray args() As Object) As Object
        Using c As New SqlClient.SqlCommand(sql, swglobals.gDBConnection1)
            For i As Integer = 0 To args.Length - 2 Step 2
                c.Parameters.AddWithValue(CStr(args(i)), args(i + 1))
            Next
            Return c.ExecuteScalar()
        End Using
    End Function

    Private Function Insert(ByVal table As String, ByVal key As String, ByVal cols As String, ByVal ParamArray values() As Object) As Integer
        Dim id As Integer = swglobals.GetKey(table, key)
        Dim names As New List(Of String)
        Dim args As New List(Of Object) From {"@id", id}
        For i As Integer = 0 To values.Length - 1
            names.Add("@v" & i.ToString)
            args.Add("@v" & i.ToString) : args.Add(values(i))
        Next
        Scalar("insert into " & table & " (" & key & ", " & cols & ") values (@id, " & String.Join(", ", names) & ")", args.ToArray())
        Return id
    End Function

    ''' <summary>
    ''' A patient with a case on a new insurer (filed electronically through clearinghouse 1, or on
    ''' paper) and charges of the given amounts on 03/01/2024 (one visit with a diagnosis), made
    ''' into a claim by GeneratePatientClaims and verified. Returns the claim id.
    ''' </summary>
    Public Function NewClaim(ByVal electronic As Boolean, ByVal ParamArray amounts() As Decimal) As Integer
        Dim office As Integer = Insert("offices", "office_id", "name, address1, city, state, zip, npi, tax_id", "Filing Clinic", "100 Main St", "Springfield", "IL", "62701", "1234567893", "361234567")
        Dim prov As Integer = Insert("providers", "provider_id", "first_name, last_name, address1, city, state, zip, phone1, npi, tax_ein_no", "Robert", "Smith", "100 Main St", "Springfield", "IL", "62701", "5550100100", "1245319599", "361234567")
        Dim ins As Integer = Insert("insurance", "insurance_id", "name, address1, city, state, zip, payer_type, payer_id, billing_method, clearinghouse_id",
                                    If(electronic, "Blue Payer", "Paper Mutual"), "PO Box 100", "Chicago", "IL", "60601", "CI", "BP001", If(electronic, "File", "Paper"), 1)
        Dim pat As Integer = Insert("patient", "patient_id", "first_name, last_name, date_of_birth, sex, address_1, city, state, zip, phone_1", "Ann", "Filer", #5/6/1970#, "Female", "2 Elm St", "Springfield", "IL", "62702", "5550400400")
        Dim cs As Integer = Insert("cases", "case_id", "patient_id, provider_id, office_id, insurance_id, insur_policy_no, insur_group_no, insur_rel_to_patient, insur_accept_assignment, insur_release_funds",
                                   pat, prov, office, ins, "XYZ123456", "GRP100", "Self", "Y", "Y")
        Dim dx As Integer = Insert("diagnostic_codes", "diagnostic_id", "code, description, is_icd10", "M54.5", "Low back pain", "Y")
        Dim visit As Integer = Insert("visits", "visit_id", "patient_id, case_id, office_id, visit_date", pat, cs, office, #3/1/2024#)
        Scalar("insert into phys_exam_diagnosis (visit_id, diagnostic_id, sequence_no) values (@v, @d, 1)", "@v", visit, "@d", dx)
        Dim pay As Integer = Insert("patient_payment", "payment_id", "patient_id, case_id, office_id, payment_dt, calc_level, pat_payments, pat_balance", pat, cs, office, #3/1/2024#, 1, 0D, 0D)
        Dim details As New ArrayList
        For Each amt As Decimal In amounts
            Dim cpt As Integer = Insert("cpt_codes", "cpt_code_id", "cpt_code, description, type, file_to_insurance, place_of_service", "9894" & details.Count.ToString, "Manipulation", "Billing", "Y", "11")
            details.Add(CInt(Scalar("insert into patient_payment_detail (payment_id, cpt_code_id, units, amt, total_amt, ins_balance, pat_balance, pat_due_amt, ins_due_amt) " &
                                   "values (@p, @c, 1, @a, @a, @a, 0, 0, @a); select max(detail_id) from patient_payment_detail where payment_id = @p", "@p", pay, "@c", cpt, "@a", amt)))
        Next
        Scalar("update scheduler_settings set generating_claims = 'N'")
        Xunit.Assert.Equal(1, SchedulerGlobals.globals.GeneratePatientClaims(#3/1/2024#, #3/1/2024#, 0, 0, 0, 0, 0, False, 0, details))
        Dim claimId As Integer = CInt(Scalar("select claim_id from patient_claims_payments where payment_id = @p", "@p", pay))
        Xunit.Assert.Equal(0, SchedulerGlobals.globals.ValidateClaims(New ArrayList From {claimId}))
        Return claimId
    End Function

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

    ''' <summary>Calls a form's private handler (button click) as the button would.</summary>
    Public Sub Click(ByVal form As Object, ByVal handler As String)
        form.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {Nothing, EventArgs.Empty})
    End Sub

    ''' <summary>A control of a form (the designer's Friend fields).</summary>
    Public Function Member(Of T)(ByVal form As Object, ByVal name As String) As T
        Return CType(form.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(form), T)
    End Function

End Module
