' Reversing postings and settling balances afterwards (ManageClaims' Reverse), and the balance
' update the posting screens run once a claim's lines are posted.
Namespace WindowsApplication2
    Public Module ClaimsProcessing

        ''' <summary>
        ''' Takes back one posting (insurance_payment_distribution row): its move on the line, its
        ''' amount on the check, a patient payment back to unused, a transfer's next-payer slot; the row
        ''' is deleted and the claim's totals refreshed. TransCode is the row's code as listed. Returns
        ''' False when the row no longer exists.
        ''' </summary>
        Public Function ReverseInsurancePaymentTrans(ByVal InsurancePaymentDistribId As Integer, ByVal TransCode As String) As Boolean
            Dim done As Boolean
            SchedulerGlobals.ClaimsDb.InTransaction(Sub(cn, tx) done = SchedulerGlobals.ClaimsLedger.ReverseDistrib(cn, tx, InsurancePaymentDistribId))
            Return done
        End Function

        ''' <summary>
        ''' After a reversal: a line (DetailId, or every line of PaymentId when 0) whose patient
        ''' payments now exceed what the patient owes gives the excess back as unused patient money,
        ''' newest payment first; the header's patient balance is refreshed.
        ''' </summary>
        Public Sub ValidateReversedLineItem(ByVal PaymentId As Integer, ByVal DetailId As Integer)
            SchedulerGlobals.ClaimsDb.InTransaction(Sub(cn, tx)
                Dim sql As String = "select detail_id, pat_balance from patient_payment_detail where " & If(DetailId > 0, "detail_id = @id", "payment_id = @id")
                For Each line As DataRow In SchedulerGlobals.ClaimsDb.Rows(cn, tx, sql, "@id", If(DetailId > 0, DetailId, PaymentId)).Rows
                    Dim excess As Decimal = -SchedulerGlobals.ClaimsDb.ToDec(line("pat_balance"))
                    If excess <= 0 Then Continue For
                    For Each r As DataRow In SchedulerGlobals.ClaimsDb.Rows(cn, tx, "select insurance_payment_distrib_id, claim_id, payment_id, trans_amt from insurance_payment_distribution where detail_id = @d and trans_code = 'PatientPayment' order by insurance_payment_distrib_id desc", "@d", line("detail_id")).Rows
                        If excess <= 0 Then Exit For
                        Dim amt As Decimal = SchedulerGlobals.ClaimsDb.ToDec(r("trans_amt"))
                        If amt <= excess Then
                            SchedulerGlobals.ClaimsLedger.ReverseDistrib(cn, tx, SchedulerGlobals.ClaimsDb.ToInt(r("insurance_payment_distrib_id")))
                        Else
                            SchedulerGlobals.ClaimsDb.Exec(cn, tx, "update insurance_payment_distribution set trans_amt = @a where insurance_payment_distrib_id = @id", "@a", amt - excess, "@id", r("insurance_payment_distrib_id"))
                            SchedulerGlobals.ClaimsLedger.ApplyEffect(cn, tx, "PatientPayment", excess, "", SchedulerGlobals.ClaimsDb.ToInt(line("detail_id")), 0, -1)
                            SchedulerGlobals.ClaimsLedger.ReturnCredit(cn, tx, SchedulerGlobals.ClaimsDb.ToInt(r("claim_id")), SchedulerGlobals.ClaimsDb.ToInt(r("payment_id")), excess)
                            SchedulerGlobals.ClaimsLedger.RecalcClaim(cn, tx, SchedulerGlobals.ClaimsDb.ToInt(r("claim_id")), False)
                            amt = excess
                        End If
                        excess -= amt
                    Next
                Next
                SchedulerGlobals.ClaimsLedger.UpdatePaymentHeader(cn, tx, PaymentId)
            End Sub)
        End Sub

        ''' <summary>
        ''' Applies the patient's unused payments (Copay lines with no code and no claim), oldest first,
        ''' to lines the patient owes on, oldest first: only lines on claims when OnlyClaimLines, only
        ''' the case unless AllCases, only ClaimId when above 0. Each use is a PatientPayment posting;
        ''' a payment not used up is split and its rest stays unused. Returns the amount applied.
        ''' </summary>
        Public Function ApplyUnusedPatientPaymentToPatientResponsibility(ByVal PatientId As Integer, ByVal CaseId As Integer, ByVal OnlyClaimLines As Boolean, ByVal AllCases As Boolean, ByVal ClaimId As Integer) As Decimal
            Dim applied As Decimal = 0
            Dim caseSql As String = If(AllCases, "", " and p.case_id = @case ")
            Dim args As New List(Of Object)(New Object() {"@pat", PatientId})
            If Not AllCases Then args.AddRange(New Object() {"@case", CaseId})
            SchedulerGlobals.ClaimsDb.InTransaction(Sub(cn, tx)
                Dim credits As DataTable = SchedulerGlobals.ClaimsDb.Rows(cn, tx, "select d.detail_id, d.amt from patient_payment_detail d, patient_payment p where d.payment_id = p.payment_id and p.patient_id = @pat " & caseSql &
                    " and d.cpt_code_id = 0 and d.ins_resp_type = 'Copay' and d.allocated_to_claim is null and d.amt > 0 order by p.payment_dt, d.detail_id", args.ToArray())
                Dim lineSql As String = "select d.detail_id, d.payment_id, d.pat_balance, coalesce(cp.claim_id, 0) claim_id from patient_payment p inner join patient_payment_detail d on d.payment_id = p.payment_id " &
                    " left outer join patient_claims_payments cp on cp.payment_id = p.payment_id where p.patient_id = @pat and p.reversed is null and d.cpt_code_id > 0 and d.pat_balance > 0 " & caseSql
                If OnlyClaimLines Then lineSql &= " and cp.claim_id is not null "
                If ClaimId > 0 Then
                    lineSql &= " and cp.claim_id = @claim "
                    args.AddRange(New Object() {"@claim", ClaimId})
                End If
                Dim lines As DataTable = SchedulerGlobals.ClaimsDb.Rows(cn, tx, lineSql & " order by p.payment_dt, d.detail_id", args.ToArray())
                Dim owed(lines.Rows.Count - 1) As Decimal
                For i As Integer = 0 To lines.Rows.Count - 1
                    owed(i) = SchedulerGlobals.ClaimsDb.ToDec(lines.Rows(i)("pat_balance"))
                Next
                Dim touched As New List(Of Integer)
                Dim li As Integer = 0
                For Each credit As DataRow In credits.Rows
                    Dim creditLeft As Decimal = SchedulerGlobals.ClaimsDb.ToDec(credit("amt"))
                    Dim firstClaim As Integer = -1
                    Dim used As Decimal = 0
                    While creditLeft > 0 And li < lines.Rows.Count
                        Dim line As DataRow = lines.Rows(li)
                        Dim take As Decimal = Math.Min(creditLeft, owed(li))
                        Dim claim As Integer = SchedulerGlobals.ClaimsDb.ToInt(line("claim_id"))
                        SchedulerGlobals.ClaimsLedger.AddDistrib(cn, tx, claim, 0, SchedulerGlobals.ClaimsDb.ToInt(line("payment_id")), SchedulerGlobals.ClaimsDb.ToInt(line("detail_id")), Today, "PatientPayment", take, "", "Patient payment")
                        If firstClaim < 0 Then firstClaim = claim
                        If Not touched.Contains(claim) Then touched.Add(claim)
                        If Not touched.Contains(-SchedulerGlobals.ClaimsDb.ToInt(line("payment_id"))) Then touched.Add(-SchedulerGlobals.ClaimsDb.ToInt(line("payment_id")))
                        owed(li) -= take
                        creditLeft -= take
                        used += take
                        If owed(li) <= 0 Then li += 1
                    End While
                    If used > 0 Then SchedulerGlobals.ClaimsLedger.AllocateCredit(cn, tx, SchedulerGlobals.ClaimsDb.ToInt(credit("detail_id")), used, firstClaim)
                    applied += used
                Next
                ' Positive entries are claims, negative ones fee-history headers.
                For Each id As Integer In touched
                    If id > 0 Then SchedulerGlobals.ClaimsLedger.RecalcClaim(cn, tx, id, False)
                    If id < 0 Then SchedulerGlobals.ClaimsLedger.UpdatePaymentHeader(cn, tx, -id)
                Next
            End Sub)
            Return applied
        End Function

        ''' <summary>
        ''' Refreshes a claim after postings or reversals: its fee-history headers' patient balances, its
        ''' totals, balances and status, and moves it to the payer in its last filled slot.
        ''' </summary>
        Public Sub UpdateClaimBalances(ByVal ClaimId As Integer)
            SchedulerGlobals.ClaimsDb.InTransaction(Sub(cn, tx)
                For Each r As DataRow In SchedulerGlobals.ClaimsDb.Rows(cn, tx, "select payment_id from patient_claims_payments where claim_id = @c", "@c", ClaimId).Rows
                    SchedulerGlobals.ClaimsLedger.UpdatePaymentHeader(cn, tx, SchedulerGlobals.ClaimsDb.ToInt(r("payment_id")))
                Next
                SchedulerGlobals.ClaimsLedger.RecalcClaim(cn, tx, ClaimId, True)
            End Sub)
        End Sub

    End Module
End Namespace

Namespace Melralin.Solutions.globals
    Partial Public Module swglobals

        ''' <summary>
        ''' Run once a claim's lines are posted: refreshes the claim (UpdateClaimBalances), or only the
        ''' fee-history header PaymentId when ClaimId is 0.
        ''' </summary>
        Public Sub UpdatePatientBalances(ByVal ClaimId As Integer, ByVal PaymentId As Integer)
            If ClaimId > 0 Then
                WindowsApplication2.ClaimsProcessing.UpdateClaimBalances(ClaimId)
            ElseIf PaymentId > 0 Then
                Using cn As SqlClient.SqlConnection = SchedulerGlobals.ClaimsDb.OpenClaimsConnection()
                    SchedulerGlobals.ClaimsLedger.UpdatePaymentHeader(cn, Nothing, PaymentId)
                End Using
            End If
        End Sub

    End Module
End Namespace
