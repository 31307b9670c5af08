' Verify Claims: checks each claim has what billing it needs and records what is missing.
Namespace SchedulerGlobals
    Partial Public Module globals

        ''' <summary>
        ''' For each claim id (entries that are not claim ids are skipped) the old errors are replaced by
        ''' the current ones in patient_claims_errors and patient_claims.errors is set 'Y' or 'N'.
        ''' Checked: charges, patient name/birth date/sex/address, the insured and policy of the
        ''' claim's level, the payer (and its payer id when it files electronically), the case's
        ''' provider and NPI, and a diagnosis for every service date. Returns the claims with errors.
        ''' </summary>
        Public Function ValidateClaims(ByVal ClaimIds As ArrayList) As Integer
            ' withErrors counts claims rather than messages, so a claim with five problems adds
            ' one.
            Dim withErrors As Integer = 0
            ' A Nothing list returns 0 without opening a connection; an empty list also ends with
            ' 0, after the loop.
            If ClaimIds Is Nothing Then Return 0
            Dim done As New List(Of Integer)
            Using cn As SqlClient.SqlConnection = OpenClaimsConnection()
                For Each o As Object In ClaimIds
                    Dim claimId As Integer
                    ' Entries are parsed from their text, so 17 and "17" both mean claim 17, and
                    ' done keeps a claim from being checked twice. Example: {17, "17", "x", 0}
                    ' checks and rewrites claim 17 once.
                    If o Is Nothing OrElse Not Integer.TryParse(o.ToString(), claimId) OrElse claimId <= 0 OrElse done.Contains(claimId) Then Continue For
                    done.Add(claimId)
                    ' ClaimErrors returns Nothing when no patient_claims row exists; such an id is
                    ' skipped, its stored errors stay as they were, and it is not counted.
                    Dim errs As List(Of String) = ClaimErrors(cn, claimId)
                    If errs Is Nothing Then Continue For
                    ' The errors are gathered before the transaction. The delete, the inserts and
                    ' the flag update then commit together, so a failure rolls back to the claim's
                    ' earlier error rows and flag.
                    InTransaction(cn, Sub(tx)
                        Exec(cn, tx, "delete from patient_claims_errors where claim_id = @c", "@c", claimId)
                        For Each e As String In errs
                            Exec(cn, tx, "insert into patient_claims_errors (claim_id, description, create_dt) values (@c, @e, dbo.offsetdate(@off))", "@c", claimId, "@e", e, "@off", TimeOffset())
                        Next
                        ' A claim with no errors still has its old rows deleted, and errors is set
                        ' to 'N'.
                        Exec(cn, tx, "update patient_claims set errors = @e where claim_id = @c", "@e", If(errs.Count > 0, "Y", "N"), "@c", claimId)
                    End Sub)
                    If errs.Count > 0 Then withErrors += 1
                Next
            End Using
            Return withErrors
        End Function

        ''' <summary>The claim's errors, or Nothing when there is no such claim.</summary>
        Private Function ClaimErrors(ByVal cn As SqlClient.SqlConnection, ByVal claimId As Integer) As List(Of String)
            Dim c As DataTable = Rows(cn, Nothing, "select patient_id, insurance_level, insurance_id, insurance_id2, insurance_id3 from patient_claims where claim_id = @c", "@c", claimId)
            If c.Rows.Count = 0 Then Return Nothing
            Dim errs As New List(Of String)
            Dim patientId As Integer = ToInt(c.Rows(0)("patient_id"))
            ' LevelLetter accepts "P"/"S"/"T" or 1/2/3. The suffix then picks that level's
            ' columns: S reads insurance_id2, T reads insurance_id3, and P or an unknown level
            ' reads insurance_id. The same suffix is used on the case's insured columns below.
            Dim level As String = LevelLetter(c.Rows(0)("insurance_level"))
            Dim suffix As String = If(level = "S", "2", If(level = "T", "3", ""))
            Dim insuranceId As Integer = ToInt(c.Rows(0)("insurance_id" & suffix))

            ' Only charges whose procedure code is of type 'Billing' are read, through the claim's
            ' payments in patient_claims_payments.
            Dim lines As DataTable = Rows(cn, Nothing, "select p.payment_id, p.payment_dt, p.case_id, d.total_amt, t.cpt_code " &
                " from patient_claims_payments cp, patient_payment p, patient_payment_detail d, cpt_codes t " &
                " where cp.claim_id = @c and p.payment_id = cp.payment_id and d.payment_id = p.payment_id and t.cpt_code_id = d.cpt_code_id and t.type = 'Billing' " &
                " order by p.payment_dt, d.detail_id", "@c", claimId)
            ' Checking goes on after this error. With no lines, caseId becomes 0 below, so the
            ' case-missing error follows as well.
            If lines.Rows.Count = 0 Then errs.Add("The claim has no charges.")
            Dim dates As New List(Of Integer)
            For Each r As DataRow In lines.Rows
                Dim dos As String = If(IsDBNull(r("payment_dt")), "(no date)", CDate(r("payment_dt")).ToString("MM/dd/yyyy"))
                If IsDBNull(r("payment_dt")) Then errs.Add("A charge has no date of service.")
                If ToStr(r("cpt_code")) = "" Then errs.Add("The charge on " & dos & " has no procedure code.")
                ' ToDec turns a null total into 0, so null, zero and negative amounts all give
                ' this error.
                If ToDec(r("total_amt")) <= 0 Then errs.Add("The charge for " & ToStr(r("cpt_code")) & " on " & dos & " has no amount.")
                ' dates holds payment ids, not dates. Each payment is one service date of the
                ' claim, so the diagnosis check runs once per payment.
                If Not dates.Contains(ToInt(r("payment_id"))) Then dates.Add(ToInt(r("payment_id")))
            Next

            ' Diagnoses come from the visits of each service date (phys_exam_diagnosis or the charge's icd_1).
            For Each paymentId As Integer In dates
                ' This counts visits of the same patient and case whose visit_date equals the
                ' payment date and that have either a phys_exam_diagnosis row or a charge with
                ' icd_1 above 0.
                Dim n As Integer = ToInt(Scalar(cn, Nothing, "select count(*) from patient_payment p, visits v where p.payment_id = @p and v.patient_id = p.patient_id and v.case_id = p.case_id and v.visit_date = p.payment_dt " &
                    " and (exists (select * from phys_exam_diagnosis x where x.visit_id = v.visit_id) or exists (select * from phys_exam_charges x where x.visit_id = v.visit_id and x.icd_1 > 0))", "@p", paymentId))
                If n = 0 Then
                    ' The date is read again because only payment ids were kept; a null date gives
                    ' the message with an empty date.
                    Dim dt As Object = Scalar(cn, Nothing, "select payment_dt from patient_payment where payment_id = @p", "@p", paymentId)
                    errs.Add("No diagnosis for the service date " & If(IsDBNull(dt), "", CDate(dt).ToString("MM/dd/yyyy")) & ".")
                End If
            Next

            Dim pat As DataTable = Rows(cn, Nothing, "select last_name, first_name, date_of_birth, sex, address_1, city, state, zip from patient where patient_id = @p", "@p", patientId)
            If pat.Rows.Count = 0 Then
                errs.Add("The patient is missing.")
            Else
                ' The array alternates column name and label, as MissingFields expects.
                MissingFields(errs, pat.Rows(0), "Patient", {"last_name", "last name", "first_name", "first name", "date_of_birth", "date of birth", "sex", "sex", "address_1", "address", "city", "city", "state", "state", "zip", "zip code"})
            End If

            ' The case comes from the earliest charge. GeneratePatientClaims builds each claim
            ' from one patient, case and payer.
            Dim caseId As Integer = If(lines.Rows.Count > 0, ToInt(lines.Rows(0)("case_id")), 0)
            ' The patient_id filter makes a case belonging to another patient read as missing.
            Dim cs As DataTable = Rows(cn, Nothing, "select * from cases where case_id = @c and patient_id = @p", "@c", caseId, "@p", patientId)
            If cs.Rows.Count = 0 Then
                errs.Add("The claim's case is missing.")
            Else
                Dim k As DataRow = cs.Rows(0)
                If ToStr(k("insur_policy_no" & suffix)) = "" Then errs.Add("The insured's policy number is missing.")
                Dim relation As String = ToStr(k("insur_rel_to_patient" & suffix))
                If relation = "" Then errs.Add("The insured's relationship to the patient is missing.")
                Dim insuredId As Integer = ToInt(k("insured_id" & suffix))
                ' A "Self" relation or an insured id of 0 skips the insured check. A blank
                ' relation with an insured id is still checked.
                If relation <> "Self" And insuredId > 0 Then
                    Dim nonPatient As Boolean = ToStr(k("insured_type" & suffix)) = "NonPatient"
                    ' insured_type "NonPatient" reads the insured from guarantor; any other type
                    ' reads them from patient.
                    Dim ins As DataTable = Rows(cn, Nothing, "select last_name, first_name, address_1, city, state, zip from " & If(nonPatient, "guarantor where guarantor_id", "patient where patient_id") & " = @i", "@i", insuredId)
                    If ins.Rows.Count = 0 Then
                        errs.Add("The insured person is missing.")
                    Else
                        MissingFields(errs, ins.Rows(0), "Insured", {"last_name", "last name", "first_name", "first name", "address_1", "address", "city", "city", "state", "state", "zip", "zip code"})
                    End If
                End If
                ' The provider comes from the case; a null or 0 provider_id finds no row and
                ' reports no provider.
                Dim prov As DataTable = Rows(cn, Nothing, "select last_name, first_name, npi from providers where provider_id = @p", "@p", ToInt(k("provider_id")))
                If prov.Rows.Count = 0 Then
                    errs.Add("The case has no provider.")
                Else
                    MissingFields(errs, prov.Rows(0), "Provider", {"last_name", "last name", "first_name", "first name"})
                    Dim npi As String = ToStr(prov.Rows(0)("npi"))
                    ' ToStr trims the NPI, so it must then be exactly 10 characters and numeric.
                    If npi.Length <> 10 OrElse Not IsNumeric(npi) Then errs.Add("The provider's NPI is missing or is not 10 digits.")
                End If
            End If

            ' An insuranceId of 0, as when the level's column is empty, finds no row and reports
            ' no payer.
            Dim payer As DataTable = Rows(cn, Nothing, "select name, address1, city, state, zip, payer_id from insurance where insurance_id = @i", "@i", insuranceId)
            If payer.Rows.Count = 0 Then
                errs.Add("The claim has no payer.")
            Else
                MissingFields(errs, payer.Rows(0), "Payer", {"name", "name", "address1", "address", "city", "city", "state", "state", "zip", "zip code"})
                Dim method As String = ""
                ' Only the claim's payer is passed, so the method is that insurer's. A blank
                ' billing_method gives "By File" only when payer_id is filled, so this error fires
                ' only when billing_method is set to a value not starting with P.
                GetInsuranceNameByIds(insuranceId, 0, 0, method)
                If method = "By File" And ToStr(payer.Rows(0)("payer_id")) = "" Then errs.Add("The payer has no payer id for electronic filing.")
            End If
            Return errs
        End Function

        ''' <summary>Adds "Who's label is missing." for each blank column (pairs of column, label).</summary>
        Private Sub MissingFields(ByVal errs As List(Of String), ByVal r As DataRow, ByVal who As String, ByVal pairs() As String)
            ' Step 2 walks column/label pairs; an odd trailing entry is ignored.
            For i As Integer = 0 To pairs.Length - 2 Step 2
                ' who is lowercased, so "Patient" with "date of birth" gives "The patient's date
                ' of birth is missing."
                If ToStr(r(pairs(i))) = "" Then errs.Add("The " & who.ToLower() & "'s " & pairs(i + 1) & " is missing.")
            Next
        End Sub

    End Module
End Namespace
