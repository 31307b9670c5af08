' Claim generation and the small claim lookups the screens share: claim numbers and insurer names.
Namespace SchedulerGlobals
    Partial Public Module globals

        ''' <summary>
        ''' Turns unbilled fee-history lines into claims: one claim per patient, case and payer
        ''' (primary level), numbered per patient, linked to the lines' payments through
        ''' patient_claims_payments. The payments are marked claim_generated, each line's open amount
        ''' is put on the insurer, totals and balances are filled, and each new claim id is added to
        ''' gClaimsCreated. With DetailIds empty, every unbilled line matching the filters is taken
        ''' (a filter of 0 means all). Returns the number of claims made.
        ''' </summary>
        Public Function GeneratePatientClaims(ByVal FromDate As Date, ByVal ToDate As Date, ByVal PatientId As Integer, ByVal InsuranceId As Integer, ByVal OfficeId As Integer, ByVal ProviderId As Integer, ByVal CaseTypeId As Integer, ByVal IncludePriorDates As Boolean, ByVal CaseId As Integer, ByVal DetailIds As ArrayList) As Integer
            Dim sel As String = "select d.detail_id, p.payment_id, p.patient_id, p.case_id, c.insurance_id, p.payment_dt " &
                " from patient_payment_detail d, patient_payment p, cases c, cpt_codes t " &
                " where d.payment_id = p.payment_id and p.patient_id = c.patient_id and p.case_id = c.case_id " &
                " and d.cpt_code_id = t.cpt_code_id and t.type = 'Billing' and p.claim_generated is null and p.reversed is null and c.insurance_id > 0 "
            Dim found As New DataTable
            Using cn As SqlClient.SqlConnection = OpenClaimsConnection()
                ' Another run holding the flag is waited for up to 30 seconds; GenerateClaims' reset
                ' clears a flag a dead session left.
                Dim waited As Integer = 0
                While Exec(cn, Nothing, "update scheduler_settings set generating_claims = 'Y' where generating_claims is null or generating_claims <> 'Y'") = 0 _
                    AndAlso ToInt(Scalar(cn, Nothing, "select count(*) from scheduler_settings")) > 0
                    If waited >= 30000 Then
                        MessageBox.Show("Claims are being generated on another machine. Please try again when it has finished.", "Generate Claims", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return 0
                    End If
                    Threading.Thread.Sleep(500)
                    waited += 500
                End While
                Try
                    If DetailIds IsNot Nothing AndAlso DetailIds.Count > 0 Then
                        ' Chosen lines, read in groups so the parameter count stays small.
                        For i As Integer = 0 To DetailIds.Count - 1 Step 200
                            Dim names As New List(Of String)
                            Dim args As New List(Of Object)
                            For j As Integer = i To Math.Min(i + 199, DetailIds.Count - 1)
                                names.Add("@d" & j.ToString)
                                args.Add("@d" & j.ToString) : args.Add(CInt(DetailIds(j)))
                            Next
                            found.Merge(Rows(cn, Nothing, sel & " and d.detail_id in (" & String.Join(",", names.ToArray()) & ") order by p.patient_id, p.case_id, p.payment_dt, d.detail_id", args.ToArray()))
                        Next
                    Else
                        Dim args As New List(Of Object)
                        Dim sql As String = sel & " and t.file_to_insurance = 'Y' and d.total_amt > 0 and (c.suspend_billing is null or c.suspend_billing <> 'Y') " &
                            " and not exists (select * from insurance_modifiers m where m.insurance_id = c.insurance_id and m.cpt_code_id = d.cpt_code_id and m.dont_file_to_insurance = 'Y') "
                        If Not IncludePriorDates Then sql &= " and p.payment_dt >= @from" : args.AddRange(New Object() {"@from", FromDate.Date})
                        sql &= " and p.payment_dt < @to" : args.AddRange(New Object() {"@to", ToDate.Date.AddDays(1)})
                        If PatientId > 0 Then sql &= " and p.patient_id = @pat" : args.AddRange(New Object() {"@pat", PatientId})
                        If CaseId > 0 Then sql &= " and p.case_id = @case" : args.AddRange(New Object() {"@case", CaseId})
                        If InsuranceId > 0 Then sql &= " and c.insurance_id = @ins" : args.AddRange(New Object() {"@ins", InsuranceId})
                        If OfficeId > 0 Then sql &= " and p.office_id = @off" : args.AddRange(New Object() {"@off", OfficeId})
                        If ProviderId > 0 Then sql &= " and c.provider_id = @prov" : args.AddRange(New Object() {"@prov", ProviderId})
                        If CaseTypeId > 0 Then sql &= " and c.case_type_id = @ct" : args.AddRange(New Object() {"@ct", CaseTypeId})
                        found = Rows(cn, Nothing, sql & " order by p.patient_id, p.case_id, p.payment_dt, d.detail_id", args.ToArray())
                    End If

                    ' Group the payments by patient, case and payer, keeping the read order.
                    Dim groups As New Dictionary(Of String, List(Of DataRow))
                    Dim seen As New List(Of Integer)
                    For Each r As DataRow In found.Rows
                        If seen.Contains(ToInt(r("payment_id"))) Then Continue For
                        seen.Add(ToInt(r("payment_id")))
                        Dim key As String = r("patient_id").ToString & "|" & r("case_id").ToString & "|" & r("insurance_id").ToString
                        If Not groups.ContainsKey(key) Then groups.Add(key, New List(Of DataRow))
                        groups(key).Add(r)
                    Next

                    Dim made As New List(Of Integer)
                    InTransaction(cn, Sub(tx)
                        For Each g As List(Of DataRow) In groups.Values
                            made.Add(CreateClaim(cn, tx, g))
                        Next
                    End Sub)
                    For Each id As Integer In made
                        gClaimsCreated.Add(id)
                    Next
                    Return made.Count
                Finally
                    Exec(cn, Nothing, "update scheduler_settings set generating_claims = 'N'")
                End Try
            End Using
        End Function

        ''' <summary>Writes one primary claim over the given payments (one row per payment).</summary>
        Private Function CreateClaim(ByVal cn As SqlClient.SqlConnection, ByVal tx As SqlClient.SqlTransaction, ByVal payments As List(Of DataRow)) As Integer
            Dim first As DataRow = payments(0)
            Dim patientId As Integer = ToInt(first("patient_id"))
            Dim fromDt As Date = CDate(first("payment_dt"))
            Dim toDt As Date = fromDt
            For Each r As DataRow In payments
                If CDate(r("payment_dt")) < fromDt Then fromDt = CDate(r("payment_dt"))
                If CDate(r("payment_dt")) > toDt Then toDt = CDate(r("payment_dt"))
            Next
            Dim claimId As Integer = NextKey(cn, tx, "patient_claims", "claim_id")
            Dim claimNo As Integer = ToInt(Scalar(cn, tx, "select coalesce(max(patient_claim_no), 0) + 1 from patient_claims where patient_id = @p", "@p", patientId))
            Exec(cn, tx, "insert into patient_claims (claim_id, patient_id, patient_claim_no, insurance_level, insurance_id, status, from_dt, to_dt, " &
                 " total_amt, payments, ins_payments, pat_payments, balance, ins_balance, pat_balance, writeoff, adjust_writeoff, create_employee_id, create_dt, row_version) " &
                 " values (@c, @p, @no, 'P', @ins, 'Pending', @from, @to, 0, 0, 0, 0, 0, 0, 0, 0, 0, @emp, dbo.offsetdate(@off), 1)",
                 "@c", claimId, "@p", patientId, "@no", claimNo, "@ins", ToInt(first("insurance_id")), "@from", fromDt, "@to", toDt, "@emp", EmployeeId(), "@off", TimeOffset())
            For Each r As DataRow In payments
                Dim paymentId As Integer = ToInt(r("payment_id"))
                Exec(cn, tx, "insert into patient_claims_payments (claim_id, payment_id) values (@c, @p)", "@c", claimId, "@p", paymentId)
                Exec(cn, tx, "update patient_payment set claim_generated = 'Y' where payment_id = @p", "@p", paymentId)
                ' A line no insurer carries yet (fee history only) now puts its unpaid part on the insurer.
                Exec(cn, tx, "update patient_payment_detail set ins_balance = coalesce(total_amt,0) - coalesce(pat_payments,0) - coalesce(writeoff,0) - coalesce(adjust_writeoff,0), " &
                     " ins_due_amt = coalesce(total_amt,0) - coalesce(pat_payments,0) - coalesce(writeoff,0) - coalesce(adjust_writeoff,0), pat_balance = 0 " &
                     " where payment_id = @p and coalesce(ins_balance,0) = 0 and coalesce(ins_payments,0) = 0 " &
                     " and cpt_code_id in (select cpt_code_id from cpt_codes where type = 'Billing')", "@p", paymentId)
            Next
            AddClaimStatus(cn, tx, claimId, "Pending")
            RecalcClaim(cn, tx, claimId, False)
            Return claimId
        End Function

        ''' <summary>
        ''' Claim number as printed: patient id (6 digits), a separator ("-" for Format 1, "X"
        ''' otherwise), the patient's claim number (4 digits), and "S" or "T" for a secondary or
        ''' tertiary claim. Level is "P"/"S"/"T" or 1/2/3. Example: 42, 7, 2, "S" gives "000042X0007S".
        ''' </summary>
        Public Function FormatClaimNumberByLevel(ByVal PatientId As Integer, ByVal PatientClaimNo As Integer, ByVal Format As Integer, ByVal InsuranceLevel As String) As String
            Dim s As String = Right("00000" & PatientId.ToString(), 6) & If(Format = 1, "-", "X") & Right("000" & PatientClaimNo.ToString(), 4)
            Dim level As String = LevelLetter(InsuranceLevel)
            If level = "S" Or level = "T" Then s &= level
            Return s
        End Function

        ''' <summary>
        ''' Name of the claim's current payer: the last filled of the three ids. BillingMethod is set to
        ''' "By File" or "By Paper" from insurance.billing_method ('File'/'Paper'); when that is blank an
        ''' insurer with a clearinghouse and a payer id files electronically.
        ''' </summary>
        Public Function GetInsuranceNameByIds(ByVal InsuranceId1 As Integer, ByVal InsuranceId2 As Integer, ByVal InsuranceId3 As Integer, ByRef BillingMethod As String) As String
            Dim id As Integer = InsuranceId1
            If InsuranceId3 > 0 Then
                id = InsuranceId3
            ElseIf InsuranceId2 > 0 Then
                id = InsuranceId2
            End If
            BillingMethod = ""
            If id <= 0 Then Return ""
            Using cn As SqlClient.SqlConnection = OpenClaimsConnection()
                Dim t As DataTable = Rows(cn, Nothing, "select name, billing_method, clearinghouse_id, payer_id from insurance where insurance_id = @i", "@i", id)
                If t.Rows.Count = 0 Then Return ""
                Dim r As DataRow = t.Rows(0)
                Dim method As String = ToStr(r("billing_method")).ToUpper()
                If method.StartsWith("P") Then
                    BillingMethod = "By Paper"
                ElseIf method <> "" OrElse (ToInt(r("clearinghouse_id")) > 0 And ToStr(r("payer_id")) <> "") Then
                    BillingMethod = "By File"
                Else
                    BillingMethod = "By Paper"
                End If
                Return ToStr(r("name"))
            End Using
        End Function

        ''' <summary>The insurer's name, or "" when there is none.</summary>
        Public Function GetInsuranceName(ByVal InsuranceId As Integer) As String
            If InsuranceId <= 0 Then Return ""
            Using cn As SqlClient.SqlConnection = OpenClaimsConnection()
                Return ToStr(Scalar(cn, Nothing, "select name from insurance where insurance_id = @i", "@i", InsuranceId))
            End Using
        End Function

        ''' <summary>
        ''' The payer's allowed amount for a code from the table of allowed amounts the caller keeps
        ''' (key cpt_code_id, value the amount), or -1 when the table has none for the code.
        ''' </summary>
        Public Function GetInsuranceAllowedAmt(ByVal CptCodeId As Integer, ByVal AllowedAmounts As Hashtable) As Decimal
            If AllowedAmounts Is Nothing Then Return -1
            If AllowedAmounts.ContainsKey(CptCodeId) Then Return ToDec(AllowedAmounts(CptCodeId))
            If AllowedAmounts.ContainsKey(CptCodeId.ToString) Then Return ToDec(AllowedAmounts(CptCodeId.ToString))
            Return -1
        End Function

    End Module
End Namespace
