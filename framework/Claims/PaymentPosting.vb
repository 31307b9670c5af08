' Posting a payer's (or patient's) adjudication of one claim line: InsurancePaymentTrans.
Namespace SchedulerGlobals
    Partial Public Module globals

        ''' <summary>
        ''' How the remainder is handed on. None leaves it with the current payer. Patient moves it
        ''' to the patient's balance. Writeoff turns it into an adjustment write-off. NextInsurer
        ''' keeps it on the insurer for the payer placed in the claim's next slot.
        ''' </summary>
        Private Enum PartyKind
            None
            Patient
            Writeoff
            NextInsurer
        End Enum

        ''' <summary>
        ''' Posts one line's adjudication against a check in one transaction; amounts below 0 are not
        ''' given, and DetailId 0 or below spreads them over the payment's billing lines. The level
        ''' (InsuranceLevel, else CalcLevel, else the claim's) picks the payment code and the ins1_/ins2_
        ''' columns. Paid, write-off (AdjustedAmt + WriteOffAmt when PostWriteOff is not 0), deductible,
        ''' co-insurance and copay are posted; RemainderAmt goes to ResponsibleParty: "Patient",
        ''' "Writeoff" or a next insurer's name (put in the claim's next slot), the last two with
        ''' "+ deductible" taking the deductible too; else it stays with the current payer. PaymentType
        ''' "Patient" posts the payment as the patient's; PaymentDetails.PatientPayment_Amount adds a
        ''' patient payment. A positive AllowedAmt is kept in patient_claims_ins_splits. False when the
        ''' claim or its lines are missing.
        ''' </summary>
        Public Function InsurancePaymentTrans(ByVal InsuranceLevel As String, ByVal PostWriteOff As Integer, ByVal ClaimId As Integer, ByVal InsurancePaymentId As Integer,
                                              ByVal PaymentId As Integer, ByVal DetailId As Integer, ByVal PaymentDate As Date, ByVal AdjustedAmt As Decimal,
                                              ByVal PaidAmt As Decimal, ByVal CoInsuranceAmt As Decimal, ByVal WriteOffAmt As Decimal, ByVal DeductibleAmt As Decimal,
                                              ByVal RemainderAmt As Decimal, ByVal ResponsibleParty As String, ByVal PaymentDetails As StructPaymentDetails,
                                              ByVal NextInsuranceName As String, ByVal NextInsuranceId As String, ByVal Description As String, ByVal PaymentType As String,
                                              ByVal CptCode As String, ByVal CopayAmt As Decimal, ByVal CalcLevel As Integer, ByVal CptCodeId As Integer, ByVal AllowedAmt As Decimal) As Boolean
            ' Stays False unless the lambda reaches its end, so a missing claim or missing lines
            ' make the function return False.
            Dim posted As Boolean = False
            InTransaction(Sub(cn, tx)
                Dim claim As DataTable = Rows(cn, tx, "select patient_id, insurance_level, insurance_id, insurance_id2, insurance_id3 from patient_claims where claim_id = @c", "@c", ClaimId)
                Dim lines As DataTable
                ' A given DetailId posts to that one line. Otherwise every Billing line of the
                ' payment is used, in detail_id order, so the spread further down is repeatable.
                If DetailId > 0 Then
                    lines = Rows(cn, tx, "select detail_id, ins_balance, pat_balance from patient_payment_detail where detail_id = @d", "@d", DetailId)
                Else
                    lines = Rows(cn, tx, "select d.detail_id, d.ins_balance, d.pat_balance from patient_payment_detail d, cpt_codes t " &
                                 " where d.payment_id = @p and t.cpt_code_id = d.cpt_code_id and t.type = 'Billing' order by d.detail_id", "@p", PaymentId)
                End If
                ' Return inside the Sub lambda only leaves the lambda, so nothing is written and
                ' posted stays False.
                If claim.Rows.Count = 0 Or lines.Rows.Count = 0 Then Return
                Dim cr As DataRow = claim.Rows(0)
                ' The level is taken from the first source that gives a letter: the InsuranceLevel
                ' argument, then CalcLevel, then the claim's own insurance_level, and finally
                ' primary.
                Dim level As String = LevelLetter(InsuranceLevel)
                If level = "" Then level = LevelLetter(CalcLevel)
                If level = "" Then level = LevelLetter(cr("insurance_level"))
                If level = "" Then level = "P"
                ' Matches "Patient" ignoring case and surrounding blanks, and treats Nothing as
                ' empty.
                Dim patientPay As Boolean = String.Equals(If(PaymentType, "").Trim(), "Patient", StringComparison.OrdinalIgnoreCase)
                ' A patient's payment carries no check, so ApplyEffect never changes any check's
                ' allocated_amt or status for it.
                Dim checkId As Integer = If(patientPay, 0, InsurancePaymentId)
                If Description Is Nothing OrElse Description.Trim() = "" Then Description = If(CptCode, "")

                ' Who takes the remainder.
                Dim party As String = If(ResponsibleParty, "").Trim()
                ' For example, "Writeoff + deductible" sets plusDeduct and leaves party as
                ' "Writeoff". Without a "+", a party ending in "deductible" is left whole and is
                ' read as an insurer name.
                Dim plusDeduct As Boolean = party.ToLower().EndsWith("deductible") And party.Contains("+")
                If plusDeduct Then party = party.Substring(0, party.LastIndexOf("+")).Trim()
                ' Any party text not matched below is taken to be the name of a next insurer.
                Dim kind As PartyKind = PartyKind.NextInsurer
                Select Case party.ToLower()
                    Case "patient" : kind = PartyKind.Patient
                    Case "writeoff" : kind = PartyKind.Writeoff
                    Case "", "current payor", "current", "bulkcurr", "ignore" : kind = PartyKind.None
                End Select
                Dim nextName As String = ""
                If kind = PartyKind.NextInsurer Then
                    ' Val turns an empty or non-numeric id into 0, which triggers the lookup on
                    ' the case.
                    Dim nextId As Integer = CInt(Val(If(NextInsuranceId, "")))
                    If nextId <= 0 And level <> "T" Then
                        ' With no id given, the case's insurance_id2 is used for a primary posting
                        ' and insurance_id3 for a secondary one.
                        nextId = ToInt(Scalar(cn, tx, "select c." & If(level = "P", "insurance_id2", "insurance_id3") & " from patient_payment p, cases c " &
                                              " where p.payment_id = @p and c.patient_id = p.patient_id and c.case_id = p.case_id", "@p", PaymentId))
                    End If
                    ' With nothing handed on, the next payer is not put on the claim.
                    If nextId <= 0 Or level = "T" Or Math.Max(RemainderAmt, 0) + If(plusDeduct, Math.Max(DeductibleAmt, 0), 0) <= 0 Then
                        ' For example, RemainderAmt 0 without "+ deductible" hands nothing on. The
                        ' claim's next slot is then left unchanged and the remainder stays with
                        ' the current payer.
                        kind = PartyKind.None
                    Else
                        nextName = ToStr(Scalar(cn, tx, "select name from insurance where insurance_id = @i", "@i", nextId))
                        ' If the insurer has no name, the caller's NextInsuranceName is used, else
                        ' the party text. This text becomes transfer_to on the kept rows.
                        If nextName = "" Then nextName = If(NextInsuranceName <> "", NextInsuranceName, party)
                        ' Only fills the slot. RecalcClaim below runs with applyLevel False, so
                        ' the claim's insurance_level does not move here.
                        Exec(cn, tx, "update patient_claims set " & If(level = "P", "insurance_id2", "insurance_id3") & " = @i where claim_id = @c", "@i", nextId, "@c", ClaimId)
                    End If
                End If

                ' Spread the amounts over the lines in order; the last line takes what is left.
                Dim rest() As Decimal = {Math.Max(PaidAmt, 0), If(PostWriteOff <> 0, Math.Max(AdjustedAmt, 0) + Math.Max(WriteOffAmt, 0), 0),
                                         Math.Max(DeductibleAmt, 0), Math.Max(CoInsuranceAmt, 0), Math.Max(CopayAmt, 0), Math.Max(RemainderAmt, 0)}
                ' patLeft is spent across the lines. patientPaid keeps the full amount for
                ' AllocateCredit after the loop.
                Dim patLeft As Decimal = Math.Max(PaymentDetails.PatientPayment_Amount, 0)
                Dim patientPaid As Decimal = patLeft
                For i As Integer = 0 To lines.Rows.Count - 1
                    Dim last As Boolean = (i = lines.Rows.Count - 1)
                    Dim cap As Decimal = Math.Max(ToDec(lines.Rows(i)("ins_balance")), 0)
                    Dim share(5) As Decimal
                    For k As Integer = 0 To 5
                        share(k) = If(last, rest(k), Math.Min(rest(k), cap))
                        rest(k) -= share(k)
                        ' The remainder (k = 5) does not shrink cap, because nothing is spread
                        ' after it.
                        If k < 5 Then cap = Math.Max(cap - share(k), 0)
                    Next
                    ' A line takes patient money up to what the patient already owes on it plus
                    ' the deductible, co-insurance and copay moved to the patient here. The last
                    ' line takes whatever is left.
                    Dim patShare As Decimal = If(last, patLeft, Math.Min(patLeft, Math.Max(ToDec(lines.Rows(i)("pat_balance")), 0) + share(2) + share(3) + share(4)))
                    patLeft -= patShare
                    Dim lineId As Integer = ToInt(lines.Rows(i)("detail_id"))
                    PostLine(cn, tx, ClaimId, checkId, PaymentId, lineId, PaymentDate, level, share, patShare, kind, plusDeduct, nextName, patientPay, Description)
                    SaveAdjudication(cn, tx, lineId, level, PaymentDetails)
                Next
                ' Marks the chosen unused patient payment as used on this claim. AllocateCredit
                ' splits it when it is larger, and its returned amount is not used.
                If patientPaid > 0 And PaymentDetails.PatientPayment_DetailId > 0 Then
                    AllocateCredit(cn, tx, PaymentDetails.PatientPayment_DetailId, patientPaid, ClaimId)
                End If

                ' Remember how this payer split the code for the patient's next posting.
                If Not patientPay And CptCodeId > 0 And AllowedAmt > 0 Then
                    ' The claim row was read before the next slot was set. The current level's
                    ' slot (insurance_id, insurance_id2 or insurance_id3) is unaffected by that
                    ' update.
                    Dim insId As Integer = ToInt(cr(If(level = "S", "insurance_id2", If(level = "T", "insurance_id3", "insurance_id"))))
                    Dim patId As Integer = ToInt(cr("patient_id"))
                    ' Delete then insert keeps a single split row per patient, insurer and code.
                    Exec(cn, tx, "delete from patient_claims_ins_splits where patient_id = @p and insurance_id = @i and cpt_code_id = @cpt", "@p", patId, "@i", insId, "@cpt", CptCodeId)
                    Exec(cn, tx, "insert into patient_claims_ins_splits (patient_id, insurance_id, cpt_code_id, allowed_amt, paid_amt, copay_amt, coins_amt, deductible_amt, responsible_party) " &
                         " values (@p, @i, @cpt, @al, @pd, @cp, @ci, @de, @rp)", "@p", patId, "@i", insId, "@cpt", CptCodeId, "@al", AllowedAmt,
                         "@pd", Math.Max(PaidAmt, 0), "@cp", Math.Max(CopayAmt, 0), "@ci", Math.Max(CoInsuranceAmt, 0), "@de", Math.Max(DeductibleAmt, 0), "@rp", Left(If(ResponsibleParty, "").Trim(), 30))
                End If
                ' Refreshes totals and status without moving the claim to another payer.
                ' UpdateClaimBalances does that move with applyLevel True.
                RecalcClaim(cn, tx, ClaimId, False)
                UpdatePaymentHeader(cn, tx, PaymentId)
                posted = True
            End Sub)
            Return posted
        End Function

        ''' <summary>
        ''' One line's share, in the order paid, write-off, deductible, co-insurance, copay, remainder.
        ''' The part of the patient's share a next insurer takes (deductible first) stays on the insurer.
        ''' </summary>
        Private Sub PostLine(ByVal cn As SqlClient.SqlConnection, ByVal tx As SqlClient.SqlTransaction, ByVal claimId As Integer, ByVal checkId As Integer, ByVal paymentId As Integer,
                             ByVal detailId As Integer, ByVal dt As Date, ByVal level As String, ByVal a() As Decimal, ByVal patientPaid As Decimal, ByVal kind As PartyKind,
                             ByVal plusDeduct As Boolean, ByVal nextName As String, ByVal patientPay As Boolean, ByVal description As String)
            ' Read before any row is posted, so it is the insurer's balance on the line before
            ' this adjudication.
            Dim insBal As Decimal = ToDec(Scalar(cn, tx, "select ins_balance from patient_payment_detail where detail_id = @d", "@d", detailId))
            ' AddDistrib ignores amounts of 0 or less, so a zero share writes no row.
            AddDistrib(cn, tx, claimId, checkId, paymentId, detailId, dt, If(patientPay, TcPatientPayment, PayCode(level)), a(0), "", description)
            AddDistrib(cn, tx, claimId, checkId, paymentId, detailId, dt, TcWriteoff, a(1), "", description)
            Dim patientShare As Decimal = a(2) + a(3) + a(4)
            ' The insurer's balance left uncovered by the payment, write-off and patient share. A
            ' patient's payment does not lower ins_balance, so it is not subtracted here.
            Dim leftover As Decimal = Math.Max(insBal - If(patientPay, 0, a(0)) - a(1) - patientShare, 0)
            Dim keep As Decimal = 0
            Dim keepTo As String = "Writeoff"
            Dim target As Decimal = a(5) + If(plusDeduct, a(2), 0)
            If kind = PartyKind.NextInsurer Then
                ' The part of the hand-on that the leftover cannot cover is kept from the patient
                ' share. For example: balance 100, paid 50, write-off 10, deductible 30, remainder
                ' 10 with "+ deductible". Then leftover is 10, target is 40, and keep is 30, so
                ' the deductible stays on the insurer.
                keep = Math.Min(Math.Max(target - leftover, 0), patientShare)
                keepTo = nextName
            ElseIf kind = PartyKind.Writeoff And plusDeduct Then
                ' "Writeoff + deductible" keeps the whole deductible on the insurer (transfer_to
                ' "Writeoff"). The adjustment write-off below then writes it off.
                keep = a(2)
            End If
            Dim codes() As String = {TcDeductible, TcCoInsurance, TcCopay}
            For k As Integer = 0 To 2
                Dim kept As Decimal = Math.Min(keep, a(k + 2))
                keep -= kept
                ' A row whose transfer_to names an insurer or "Writeoff" makes no balance move, so
                ' the kept amount stays in ins_balance. The second row moves the rest to the
                ' patient.
                AddDistrib(cn, tx, claimId, checkId, paymentId, detailId, dt, codes(k), kept, keepTo, description)
                AddDistrib(cn, tx, claimId, checkId, paymentId, detailId, dt, codes(k), a(k + 2) - kept, "", description)
            Next
            Select Case kind
                Case PartyKind.Patient
                    ' Capped at leftover, so no more moves to the patient than the insurer still
                    ' holds.
                    AddDistrib(cn, tx, claimId, checkId, paymentId, detailId, dt, TcToPatient, Math.Min(a(5), leftover), "Patient", description)
                Case PartyKind.Writeoff
                    AddDistrib(cn, tx, claimId, checkId, paymentId, detailId, dt, TcAdjustWriteoff, Math.Min(a(5), leftover) + If(plusDeduct, a(2), 0), "", description)
                Case PartyKind.NextInsurer
                    ' Moves no money. The row records the hand-on, and its presence keeps the
                    ' claim's next slot filled until it is reversed.
                    AddDistrib(cn, tx, claimId, checkId, paymentId, detailId, dt, If(level = "P", TcToSecondary, TcToTertiary), target, nextName, description)
            End Select
            ' A separate PatientPayment row, never tied to the check.
            AddDistrib(cn, tx, claimId, 0, paymentId, detailId, dt, TcPatientPayment, patientPaid, "", description)
        End Sub

        ''' <summary>Keeps the payer's adjustment codes on the line: ins1_ for primary, ins2_ for secondary.</summary>
        Private Sub SaveAdjudication(ByVal cn As SqlClient.SqlConnection, ByVal tx As SqlClient.SqlTransaction, ByVal detailId As Integer, ByVal level As String, ByVal d As StructPaymentDetails)
            ' Tertiary adjudication has no columns here and is not kept.
            If level = "T" Then Exit Sub
            ' A date or any non-zero amount is needed. Group or reason codes alone save nothing.
            If d.AdjudicationDate = Date.MinValue And d.Amount1 = 0 And d.Amount2 = 0 And d.Amount3 = 0 And d.Amount4 = 0 Then Exit Sub
            Dim p As String = If(level = "S", "ins2_", "ins1_")
            Dim groups() As String = {d.GroupCode1, d.GroupCode2, d.GroupCode3, d.GroupCode4}
            Dim reasons() As String = {d.ReasonCode1, d.ReasonCode2, d.ReasonCode3, d.ReasonCode4}
            Dim amounts() As Decimal = {d.Amount1, d.Amount2, d.Amount3, d.Amount4}
            Dim sql As String = "update patient_payment_detail set "
            Dim args As New List(Of Object)(New Object() {"@d", detailId})
            ' Without a date the column is left as it was, while the four code slots below are
            ' always overwritten.
            If d.AdjudicationDate <> Date.MinValue Then
                sql &= p & "adjudication_dt = @dt, "
                args.AddRange(New Object() {"@dt", d.AdjudicationDate})
            End If
            For i As Integer = 1 To 4
                sql &= p & "adj_group_code_" & i & " = @g" & i & ", " & p & "adj_reason_code_" & i & " = @r" & i & ", " & p & "adj_amt_" & i & " = @a" & i & If(i < 4, ", ", "")
                ' Group codes are cut to 2 characters and reason codes to 10. Nothing becomes an
                ' empty string.
                args.AddRange(New Object() {"@g" & i, Left(If(groups(i - 1), ""), 2), "@r" & i, Left(If(reasons(i - 1), ""), 10), "@a" & i, amounts(i - 1)})
            Next
            Exec(cn, tx, sql & " where detail_id = @d", args.ToArray())
        End Sub

    End Module
End Namespace
