' The posting ledger. Every posting on a claim line is one insurance_payment_distribution row
' whose trans_code says how it moves the line's money; reversing a row applies the opposite move
' and deletes it. Line columns (patient_payment_detail) kept by the rows:
'   PrimInsPayment/SecInsPayment/TerInsPayment  ins_payments +a, ins_balance -a (and the check's allocated_amt +a)
'   PatientPayment                               pat_payments +a, pat_balance -a
'   Writeoff (payer adjustment)                  writeoff +a, ins_balance -a
'   AdjustWriteoff (remainder written off)       adjust_writeoff +a, ins_balance -a
'   PatientDeductible/PatientCoInsurance/PatientCopay/TransferToPatient
'                                                ins_balance -a, pat_balance +a; with transfer_to naming a
'                                                next insurer or 'Writeoff' the amount stays on the insurer
'   TransferToSecondary/TransferToTertiary       no move: the claim's next payer slot is set
Namespace SchedulerGlobals
    Friend Module ClaimsLedger

        Friend Const TcPatientPayment As String = "PatientPayment"
        Friend Const TcWriteoff As String = "Writeoff"
        Friend Const TcAdjustWriteoff As String = "AdjustWriteoff"
        Friend Const TcDeductible As String = "PatientDeductible"
        Friend Const TcCoInsurance As String = "PatientCoInsurance"
        Friend Const TcCopay As String = "PatientCopay"
        Friend Const TcToPatient As String = "TransferToPatient"
        Friend Const TcToSecondary As String = "TransferToSecondary"
        Friend Const TcToTertiary As String = "TransferToTertiary"

        Friend Function PayCode(ByVal level As String) As String
            Select Case level
                Case "S" : Return "SecInsPayment"
                Case "T" : Return "TerInsPayment"
            End Select
            Return "PrimInsPayment"
        End Function

        Private Function IsPayCode(ByVal code As String) As Boolean
            Return code = "PrimInsPayment" Or code = "SecInsPayment" Or code = "TerInsPayment"
        End Function

        ''' <summary>Writes one distribution row and applies its move to the line.</summary>
        Friend Sub AddDistrib(ByVal cn As SqlClient.SqlConnection, ByVal tx As SqlClient.SqlTransaction, ByVal claimId As Integer, ByVal checkId As Integer, ByVal paymentId As Integer, ByVal detailId As Integer, ByVal dt As Date, ByVal code As String, ByVal amt As Decimal, ByVal transferTo As String, ByVal description As String)
            If amt <= 0 Then Exit Sub
            If transferTo.Length > 30 Then transferTo = transferTo.Substring(0, 30)
            If description.Length > 255 Then description = description.Substring(0, 255)
            Dim id As Integer = NextKey(cn, tx, "insurance_payment_distribution", "insurance_payment_distrib_id")
            Exec(cn, tx, "insert into insurance_payment_distribution (insurance_payment_distrib_id, insurance_payment_id, claim_id, payment_id, detail_id, distrib_dt, trans_code, transfer_to, trans_amt, description, create_employee_id, create_dt, row_version) " &
                 " values (@id, @chk, @c, @p, @d, @dt, @code, @to, @amt, @desc, @emp, dbo.offsetdate(@off), 1)",
                 "@id", id, "@chk", checkId, "@c", claimId, "@p", paymentId, "@d", detailId, "@dt", dt.Date, "@code", code, "@to", transferTo, "@amt", amt, "@desc", description, "@emp", EmployeeId(), "@off", TimeOffset())
            ApplyEffect(cn, tx, code, amt, transferTo, detailId, checkId, 1)
        End Sub

        ''' <summary>Applies a row's move to its line (sign 1) or takes it back (sign -1).</summary>
        Friend Sub ApplyEffect(ByVal cn As SqlClient.SqlConnection, ByVal tx As SqlClient.SqlTransaction, ByVal code As String, ByVal amt As Decimal, ByVal transferTo As String, ByVal detailId As Integer, ByVal checkId As Integer, ByVal sign As Integer)
            Dim a As Decimal = amt * sign
            Dim setSql As String = ""
            Select Case code
                Case "PrimInsPayment", "SecInsPayment", "TerInsPayment"
                    setSql = "ins_payments = coalesce(ins_payments,0) + @a, ins_balance = coalesce(ins_balance,0) - @a"
                Case TcPatientPayment
                    setSql = "pat_payments = coalesce(pat_payments,0) + @a, pat_balance = coalesce(pat_balance,0) - @a"
                Case TcWriteoff
                    setSql = "writeoff = coalesce(writeoff,0) + @a, ins_balance = coalesce(ins_balance,0) - @a"
                Case TcAdjustWriteoff
                    setSql = "adjust_writeoff = coalesce(adjust_writeoff,0) + @a, ins_balance = coalesce(ins_balance,0) - @a"
                Case TcDeductible, TcCoInsurance, TcCopay, TcToPatient
                    If transferTo = "" Or transferTo = "Patient" Then setSql = "ins_balance = coalesce(ins_balance,0) - @a, pat_balance = coalesce(pat_balance,0) + @a"
            End Select
            If setSql <> "" And detailId > 0 Then
                Exec(cn, tx, "update patient_payment_detail set " & setSql & " where detail_id = @d", "@a", a, "@d", detailId)
            End If
            If IsPayCode(code) And checkId > 0 Then
                ' A check stays Unallocated until its whole amount (less interest) is handed out.
                Exec(cn, tx, "update insurance_payments set allocated_amt = coalesce(allocated_amt,0) + @a, " &
                     " status = case when coalesce(allocated_amt,0) + @a + coalesce(interest_amt,0) >= coalesce(amount,0) then 'Allocated' else 'Unallocated' end " &
                     " where insurance_payment_id = @chk", "@a", a, "@chk", checkId)
            End If
        End Sub

        ''' <summary>Takes one distribution row back and deletes it. Returns False when it is gone.</summary>
        Friend Function ReverseDistrib(ByVal cn As SqlClient.SqlConnection, ByVal tx As SqlClient.SqlTransaction, ByVal distribId As Integer) As Boolean
            Dim t As DataTable = Rows(cn, tx, "select claim_id, payment_id, detail_id, insurance_payment_id, trans_code, transfer_to, trans_amt from insurance_payment_distribution where insurance_payment_distrib_id = @id", "@id", distribId)
            If t.Rows.Count = 0 Then Return False
            Dim r As DataRow = t.Rows(0)
            Dim code As String = ToStr(r("trans_code"))
            Dim claimId As Integer = ToInt(r("claim_id"))
            ApplyEffect(cn, tx, code, ToDec(r("trans_amt")), ToStr(r("transfer_to")), ToInt(r("detail_id")), ToInt(r("insurance_payment_id")), -1)
            Exec(cn, tx, "delete from insurance_payment_distribution where insurance_payment_distrib_id = @id", "@id", distribId)
            If code = TcPatientPayment Then ReturnCredit(cn, tx, claimId, ToInt(r("payment_id")), ToDec(r("trans_amt")))
            If code = TcToSecondary Or code = TcToTertiary Then
                ' The next payer slot is freed when no transfer to it is left on the claim.
                If ToInt(Scalar(cn, tx, "select count(*) from insurance_payment_distribution where claim_id = @c and trans_code = @code", "@c", claimId, "@code", code)) = 0 Then
                    If code = TcToSecondary Then
                        Exec(cn, tx, "update patient_claims set insurance_id2 = null, insurance_id3 = null where claim_id = @c", "@c", claimId)
                    Else
                        Exec(cn, tx, "update patient_claims set insurance_id3 = null where claim_id = @c", "@c", claimId)
                    End If
                End If
            End If
            If claimId > 0 Then RecalcClaim(cn, tx, claimId, False)
            Return True
        End Function

        ''' <summary>
        ''' Hands a patient's unused payment (a 'Copay' line with no code and no claim) to a claim.
        ''' A payment larger than the amount is split, its rest staying unused. Returns what was taken.
        ''' </summary>
        Friend Function AllocateCredit(ByVal cn As SqlClient.SqlConnection, ByVal tx As SqlClient.SqlTransaction, ByVal creditDetailId As Integer, ByVal amount As Decimal, ByVal claimId As Integer) As Decimal
            Dim t As DataTable = Rows(cn, tx, "select payment_id, amt from patient_payment_detail where detail_id = @d and cpt_code_id = 0 and ins_resp_type = 'Copay' and allocated_to_claim is null", "@d", creditDetailId)
            If t.Rows.Count = 0 Or amount <= 0 Then Return 0
            Dim amt As Decimal = ToDec(t.Rows(0)("amt"))
            If amt > amount Then
                NewCredit(cn, tx, ToInt(t.Rows(0)("payment_id")), amt - amount)
                Exec(cn, tx, "update patient_payment_detail set amt = @a, total_amt = @a where detail_id = @d", "@a", amount, "@d", creditDetailId)
                amt = amount
            End If
            Exec(cn, tx, "update patient_payment_detail set allocated_to_claim = @c where detail_id = @d", "@c", claimId, "@d", creditDetailId)
            Return amt
        End Function

        ''' <summary>
        ''' Gives back a patient payment taken from a claim as unused money: the claim's used payments
        ''' are released (the last one split if needed); what no used payment covers (an amount typed in
        ''' by hand) becomes a new unused payment on the line's fee history.
        ''' </summary>
        Friend Sub ReturnCredit(ByVal cn As SqlClient.SqlConnection, ByVal tx As SqlClient.SqlTransaction, ByVal claimId As Integer, ByVal paymentId As Integer, ByVal amount As Decimal)
            If claimId > 0 Then
                For Each r As DataRow In Rows(cn, tx, "select detail_id, payment_id, amt from patient_payment_detail where allocated_to_claim = @c and cpt_code_id = 0 and ins_resp_type = 'Copay' order by detail_id desc", "@c", claimId).Rows
                    If amount <= 0 Then Exit For
                    Dim amt As Decimal = ToDec(r("amt"))
                    If amt <= amount Then
                        Exec(cn, tx, "update patient_payment_detail set allocated_to_claim = null where detail_id = @d", "@d", ToInt(r("detail_id")))
                    Else
                        Exec(cn, tx, "update patient_payment_detail set amt = @a, total_amt = @a where detail_id = @d", "@a", amt - amount, "@d", ToInt(r("detail_id")))
                        NewCredit(cn, tx, ToInt(r("payment_id")), amount)
                        amt = amount
                    End If
                    amount -= amt
                Next
            End If
            If amount > 0 Then NewCredit(cn, tx, paymentId, amount)
        End Sub

        ''' <summary>A new unused patient payment (a 'Copay' line with no code) on a fee-history header.</summary>
        Private Sub NewCredit(ByVal cn As SqlClient.SqlConnection, ByVal tx As SqlClient.SqlTransaction, ByVal paymentId As Integer, ByVal amount As Decimal)
            Exec(cn, tx, "insert into patient_payment_detail (payment_id, cpt_code_id, description, units, amt, total_amt, ins_resp_type, create_employee_id, create_dt, row_version) " &
                 " values (@p, 0, 'Unused patient payment', 1, @a, @a, 'Copay', @emp, dbo.offsetdate(@off), 1)",
                 "@p", paymentId, "@a", amount, "@emp", EmployeeId(), "@off", TimeOffset())
        End Sub

        Friend Sub AddClaimStatus(ByVal cn As SqlClient.SqlConnection, ByVal tx As SqlClient.SqlTransaction, ByVal claimId As Integer, ByVal status As String)
            Exec(cn, tx, "insert into patient_claims_status (claim_id, status, create_dt) values (@c, @s, dbo.offsetdate(@off))", "@c", claimId, "@s", status, "@off", TimeOffset())
        End Sub

        ''' <summary>Sets a fee-history header's patient balance to the sum of its lines'.</summary>
        Friend Sub UpdatePaymentHeader(ByVal cn As SqlClient.SqlConnection, ByVal tx As SqlClient.SqlTransaction, ByVal paymentId As Integer)
            Exec(cn, tx, "update patient_payment set pat_balance = (select coalesce(sum(d.pat_balance),0) from patient_payment_detail d where d.payment_id = @p) where payment_id = @p", "@p", paymentId)
        End Sub

        ''' <summary>
        ''' Sums the claim's billing lines into its totals and balances and keeps its status: Settled
        ''' (with paid_dt) once nothing is left on the insurer after a posting, back to Filed or Pending
        ''' when a reversal reopens it. With applyLevel the claim moves to the payer in its last filled
        ''' slot (secondary/tertiary), becoming Pending for that payer.
        ''' </summary>
        Friend Sub RecalcClaim(ByVal cn As SqlClient.SqlConnection, ByVal tx As SqlClient.SqlTransaction, ByVal claimId As Integer, ByVal applyLevel As Boolean)
            Dim c As DataTable = Rows(cn, tx, "select status, insurance_level, insurance_id2, insurance_id3, filed_dt, paid_dt from patient_claims where claim_id = @c", "@c", claimId)
            If c.Rows.Count = 0 Then Exit Sub
            Dim s As DataRow = Rows(cn, tx, "select coalesce(sum(d.total_amt),0) total_amt, coalesce(sum(d.ins_payments),0) ins_payments, coalesce(sum(d.pat_payments),0) pat_payments, " &
                " coalesce(sum(d.writeoff),0) writeoff, coalesce(sum(d.adjust_writeoff),0) adjust_writeoff, coalesce(sum(d.ins_balance),0) ins_balance, coalesce(sum(d.pat_balance),0) pat_balance " &
                " from patient_claims_payments cp, patient_payment_detail d, cpt_codes t " &
                " where cp.claim_id = @c and d.payment_id = cp.payment_id and t.cpt_code_id = d.cpt_code_id and t.type = 'Billing'", "@c", claimId).Rows(0)
            Dim status As String = ToStr(c.Rows(0)("status"))
            Dim level As String = ToStr(c.Rows(0)("insurance_level"))
            Dim id2 As Integer = ToInt(c.Rows(0)("insurance_id2"))
            Dim id3 As Integer = ToInt(c.Rows(0)("insurance_id3"))
            Dim slotLevel As String = If(id3 > 0, "T", If(id2 > 0, "S", "P"))
            Dim clearErrors As Boolean = False
            If applyLevel And slotLevel <> level Then
                ' Up to a new payer it waits to be filed; back down (a transfer reversed) it is as filed before.
                status = If(slotLevel > level Or IsDBNull(c.Rows(0)("filed_dt")), "Pending", "Filed")
                level = slotLevel
                clearErrors = True
                AddClaimStatus(cn, tx, claimId, status & " - " & If(level = "S", "Secondary", If(level = "T", "Tertiary", "Primary")) & " payer")
                Exec(cn, tx, "update patient_payment set calc_level = @l where payment_id in (select payment_id from patient_claims_payments where claim_id = @c)",
                     "@l", If(level = "S", 2, If(level = "T", 3, 1)), "@c", claimId)
            End If
            Dim posted As Boolean = ToInt(Scalar(cn, tx, "select count(*) from insurance_payment_distribution where claim_id = @c", "@c", claimId)) > 0
            Dim settled As Boolean = posted And ToDec(s("ins_balance")) <= 0 And slotLevel = level
            If settled And status <> "Settled" Then
                status = "Settled"
                AddClaimStatus(cn, tx, claimId, status)
            ElseIf Not settled And status = "Settled" Then
                status = If(IsDBNull(c.Rows(0)("filed_dt")), "Pending", "Filed")
                AddClaimStatus(cn, tx, claimId, status)
            End If
            Dim payments As Decimal = ToDec(s("ins_payments")) + ToDec(s("pat_payments"))
            Dim paidSql As String = " paid_dt = null "
            If settled Or ToDec(s("ins_payments")) > 0 Then paidSql = " paid_dt = coalesce(paid_dt, dbo.offsetdate(@off)) "
            Exec(cn, tx, "update patient_claims set total_amt = @tot, payments = @pay, ins_payments = @ip, pat_payments = @pp, writeoff = @wo, adjust_writeoff = @awo, " &
                 " balance = @bal, ins_balance = @ib, pat_balance = @pb, status = @st, insurance_level = @lvl, " & paidSql & If(clearErrors, ", errors = null ", "") &
                 ", update_employee_id = @emp, update_dt = dbo.offsetdate(@off) where claim_id = @c",
                 "@tot", ToDec(s("total_amt")), "@pay", payments, "@ip", ToDec(s("ins_payments")), "@pp", ToDec(s("pat_payments")), "@wo", ToDec(s("writeoff")), "@awo", ToDec(s("adjust_writeoff")),
                 "@bal", ToDec(s("total_amt")) - payments - ToDec(s("writeoff")) - ToDec(s("adjust_writeoff")), "@ib", ToDec(s("ins_balance")), "@pb", ToDec(s("pat_balance")),
                 "@st", status, "@lvl", level, "@emp", EmployeeId(), "@off", TimeOffset(), "@c", claimId)
        End Sub

    End Module
End Namespace
