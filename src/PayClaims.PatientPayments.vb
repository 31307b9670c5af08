' Posts patient copay payments and bulk insurance payments onto the claim grids of the PayClaims
' form, and offers helper actions for clearing lines, filling payor amounts and setting the
' responsible party. A patient payment starts with GetPatientPayment, which checks the selected
' cell and opens a modal dialog. The dialog raises ReturnPaymentAmount, and ReturnedPaymentAmount
' then writes the amount into the PatientCopay and PaymentDetails cells of CurrentGrid. A bulk
' disbursement starts with pbDisburse_Click, which gathers the checked claims from fgClaimsList,
' checks the selected payment against outstanding insurance balances, and hands off to
' DisburseBulkPayment, which posts each detail line through InsurancePaymentTrans. Several pieces
' of form state are shared: CurrentGrid, CurrentRow and CurrentCol, and the cmbPayment and
' cmbCases indexes, which select entries in the parallel lists InsurancePaymentIds,
' InsurancePaymentBal and aCaseId.
Imports SchedulerGlobals.globals
Imports melralin.solutions
Imports jalnoren.com.patient
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports melralin.solutions.swdbhelper
Imports melralin.solutions.globals.swglobals
Imports Melralin.Solutions.swWindowControls
Imports C1.Win.C1FlexGrid


Partial Public Class PayClaims
    Inherits swfrmStandardSave.swfrmStandardSave
#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' The toolbar button and the context menu item below both go through GetPatientPayment, so the
    ''' validation and the dialog behave the same from either entry point.
    ''' </summary>
    Private Sub pbApplyPatientPayments_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbApplyPatientPayments.Click

        GetPatientPayment()

    End Sub


    Private Sub miApplyPaymentLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miApplyPaymentLine.Click

        GetPatientPayment()

    End Sub
    ''' <summary>
    ''' Opens the payment dialog only when the user has clicked the PatientCopay cell of a detail
    ''' row. Any exception while reading that cell, its column or its row, such as a value that will
    ''' not convert to Decimal, also counts as an invalid selection.
    ''' </summary>
    Private Sub GetPatientPayment()

        Dim CheckCell As Boolean = True
        Dim PatCopay As Decimal

        Try
            PatCopay = CurrentGrid(CurrentRow, "PatientCopay")

            If Not CurrentGrid.Cols(CurrentCol).Name = "PatientCopay" Then CheckCell = False

            ' In C1FlexGrid, node rows are outline or subtotal rows, so a payment can only be
            ' placed on a claim line.
            If CurrentGrid.Rows(CurrentRow).IsNode Then CheckCell = False

        Catch ex As Exception
            CheckCell = False
        End Try

        If Not CheckCell Then
            MessageBox.Show("Please select a claim row and click the Patient Copay box to apply patient payment")
            Exit Sub
        End If

        Dim Payments As New GetPatientPayment(CurrentClaimId, CurrentGrid, CurrentRow)
        ' The handler must be attached before the modal ShowDialog, because the chosen amount
        ' comes back through the event and not through a return value.
        AddHandler Payments.ReturnPaymentAmount, AddressOf ReturnedPaymentAmount
        Payments.ShowDialog()

    End Sub
    ''' <summary>
    ''' Applies a returned patient payment to the grid. In bulk posting mode the whole amount goes
    ''' onto the current row. Otherwise each row receives at most its CurrentBalance, and any excess
    ''' spills onto the next row and then the row after, covering up to three consecutive rows.
    ''' Example: for a payment of 50 with balances 30, 15 and 10, the rows receive 30, 15 and 5.
    ''' </summary>
    Private Sub ReturnedPaymentAmount(ByVal Amount As Decimal, ByVal PaymentId As Integer, ByVal DetailId As Integer)
        Dim Remainder As Decimal
        Dim CurrentBalance As Decimal
        Dim EmptyPayDetData As New StructPaymentDetails
        Dim PayDetData As New StructPaymentDetails
        PayDetData = Nothing

        If rbBulkPosting.Checked Then
            ' Rows with an empty CurrentBalance cell are left untouched in both modes.
            If CurrentGrid(CurrentRow, "CurrentBalance") <> Nothing Then
                PayDetData = CurrentGrid(CurrentRow, "PaymentDetails")
                PayDetData.PatientPayment_PaymentId = PaymentId
                PayDetData.PatientPayment_DetailId = DetailId
                PayDetData.PatientPayment_Amount = Amount
                ' PatientCopay is set before UpdateRowTotals so that the recalculated totals
                ' include the new amount. The updated PaymentDetails record is stored back into
                ' its cell afterwards.
                CurrentGrid(CurrentRow, "PatientCopay") = Amount
                UpdateRowTotals(CurrentGrid, CurrentRow, CurrentCol)
                CurrentGrid(CurrentRow, "PaymentDetails") = PayDetData
            End If
        Else
            If CurrentGrid(CurrentRow, "CurrentBalance") <> Nothing Then
                PayDetData = CurrentGrid(CurrentRow, "PaymentDetails")
                CurrentBalance = CurrentGrid(CurrentRow, "CurrentBalance")
                ' If the payment exceeds the balance, the row takes the full balance and Amount
                ' keeps the excess. If not, CurrentBalance is reused to hold the applied amount,
                ' which is what the next line writes into PatientCopay.
                If Amount > CurrentBalance Then
                    Amount = Amount - CurrentBalance
                    PayDetData.PatientPayment_Amount = CurrentBalance
                Else
                    CurrentBalance = Amount
                    PayDetData.PatientPayment_Amount = Amount
                    Amount = 0
                End If

                CurrentGrid(CurrentRow, "PatientCopay") = CurrentBalance
                UpdateRowTotals(CurrentGrid, CurrentRow, CurrentCol)
                PayDetData.PatientPayment_PaymentId = PaymentId
                PayDetData.PatientPayment_DetailId = DetailId
                CurrentGrid(CurrentRow, "PaymentDetails") = PayDetData
                If Amount > 0 Then
                    ' Overflow moves to the next row only when that row's index is below
                    ' Rows.Count - 1. For example, with 5 rows and CurrentRow 2, row 3 qualifies.
                    If CurrentRow + 1 < CurrentGrid.Rows.Count - 1 Then
                        PayDetData = CurrentGrid(CurrentRow + 1, "PaymentDetails")
                        CurrentBalance = CurrentGrid(CurrentRow + 1, "CurrentBalance")
                        If Amount > CurrentBalance Then
                            Amount = Amount - CurrentBalance
                            PayDetData.PatientPayment_Amount = CurrentBalance
                        Else
                            CurrentBalance = Amount
                            PayDetData.PatientPayment_Amount = Amount
                            Amount = 0
                        End If

                        CurrentGrid(CurrentRow + 1, "PatientCopay") = CurrentBalance
                        UpdateRowTotals(CurrentGrid, CurrentRow + 1, CurrentCol)
                        PayDetData.PatientPayment_PaymentId = PaymentId
                        PayDetData.PatientPayment_DetailId = DetailId
                        CurrentGrid(CurrentRow + 1, "PaymentDetails") = PayDetData

                    End If
                    ' The second spill runs only if the next row did not absorb the remaining
                    ' amount. It reuses the same payment and detail ids.
                    If Amount > 0 Then
                        If CurrentRow + 2 < CurrentGrid.Rows.Count - 1 Then
                            PayDetData = CurrentGrid(CurrentRow + 2, "PaymentDetails")
                            CurrentBalance = CurrentGrid(CurrentRow + 2, "CurrentBalance")
                            If Amount > CurrentBalance Then
                                Amount = Amount - CurrentBalance
                                PayDetData.PatientPayment_Amount = CurrentBalance
                            Else
                                CurrentBalance = Amount
                                PayDetData.PatientPayment_Amount = Amount
                                Amount = 0
                            End If

                            CurrentGrid(CurrentRow + 2, "PatientCopay") = CurrentBalance
                            UpdateRowTotals(CurrentGrid, CurrentRow + 2, CurrentCol)
                            PayDetData.PatientPayment_PaymentId = PaymentId
                            PayDetData.PatientPayment_DetailId = DetailId
                            CurrentGrid(CurrentRow + 2, "PaymentDetails") = PayDetData

                        End If
                    End If

                End If


            End If

        End If

    End Sub
    ''' <summary>
    ''' Appends the linked insurance ids of the selected cmbInsurance entry to the caller's string
    ''' as a comma-separated list. For example, with an empty starting string and linked ids 4 and
    ''' 7, the result is "4, 7". If the caller passes a non-empty string, every id is prefixed with
    ''' ", ".
    ''' </summary>
    Private Sub CheckForGroupInsurance(ByRef GroupInsuranceIds As String)
        Dim strSQL As String
        Dim dataReader As SqlDataReader

        strSQL = "select linked_insurance_id from insurance_linked "
        strSQL &= " where insurance_id = " & CInt(cmbInsurance.SelectedValue).ToString

        dataReader = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, strSQL)
        While dataReader.Read()

            If GroupInsuranceIds = "" Then
                GroupInsuranceIds &= intNullToEmpty(dataReader("linked_insurance_id")).ToString
            Else
                GroupInsuranceIds &= ", " & intNullToEmpty(dataReader("linked_insurance_id")).ToString
            End If

        End While
        dataReader.Close()

    End Sub

    Private Sub SwButtonGeneric1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwButtonGeneric1.Click


    End Sub

    ''' <summary>
    ''' Marks a grid as read-only. It gives the grid Honeydew cells and LightGreen fixed rows, turns
    ''' off editing, dragging and sorting, and makes selection work by whole row.
    ''' </summary>
    Private Sub DisableGrid(ByVal grid As C1FlexGrid)

        grid.BackColor = Color.Honeydew
        grid.Styles("Fixed").BackColor = Color.LightGreen

        grid.Styles("Normal").BackColor = Color.Honeydew
        grid.Styles("NewRow").BackColor = Color.Honeydew
        grid.Styles("EmptyArea").BackColor = Color.Honeydew
        grid.AllowDragging = AllowDraggingEnum.None
        grid.AllowEditing = False
        grid.AllowSorting = AllowSortingEnum.None
        grid.SelectionMode = SelectionModeEnum.Row

    End Sub

    Private Sub pbDisburse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbDisburse.Click
        Dim i As Integer
        Dim ClaimIds As New ArrayList
        Dim ClaimBal As Decimal
        Dim PayBal As Decimal
        ' Row 0 is the header row. For each later row, column 2 holds the check flag and column 0
        ' holds the claim id.
        For i = 0 To fgClaimsList.Rows.Count - 1
            If i > 0 Then
                If fgClaimsList(i, 2) = True Then
                    ClaimIds.Add(fgClaimsList(i, 0))
                End If
            End If


        Next

        ' The checks run in this order: checked claims, chosen payment, remainder option, and a
        ' positive remaining payment balance. The first one that fails stops the disbursement.
        If ClaimIds.Count = 0 Then
            MessageBox.Show("You have not selected any claims to disburse the selected payment to.  Please check the claims to disburse this payment to.", "Valiation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If cmbPayment.SelectedIndex = -1 Then
            MessageBox.Show("You have not selected an Insurance Payment to distribute into this claim.  Please enter the insurance payment and then select the insurance company above.", "Valiation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If cmbRemainder.Text = "" Then
            MessageBox.Show("You have not selected a remainder option.  Please select a remainder option before trying to disburse the payment.", "Valiation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' InsurancePaymentBal is indexed in parallel with the items of cmbPayment.
        PayBal = InsurancePaymentBal(cmbPayment.SelectedIndex)
        If PayBal <= 0 Then
            MessageBox.Show("The amount to distribute must be greater than 0.", "Valiation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim strSQL As String
        Dim drData As SqlDataReader
        ' Sums the open insurance balance over all of the patient's payment detail lines, or over
        ' the selected case's lines only. The comparison is therefore made against that
        ' patient-wide or case-wide total, not only against the checked claims. SUM returns one
        ' row, which is NULL when no lines match.
        strSQL = "select sum(b.ins_balance) from patient_payment a, patient_payment_detail b "
        strSQL &= " where a.payment_id = b.payment_id and a.patient_id = " & _PatientId.ToString
        ' loadCases adds a trailing blank item, so choosing it leaves Text empty and removes the
        ' case filter. aCaseId is indexed in parallel with the items of cmbCases.
        If cmbCases.Text <> "" Then
            strSQL &= " and a.case_id = " & aCaseId.Item(cmbCases.SelectedIndex).ToString
        End If
        drData = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, strSQL)
        While drData.Read
            ClaimBal = decNullToZero(drData.Item(0))
        End While
        drData.Close()


        ' Stops a disbursement that is larger than the total outstanding insurance amount found
        ' above.
        If PayBal > ClaimBal Then
            MessageBox.Show("The amount to distribute is greater than the outstanding insurance amount.", "Valiation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        DisburseBulkPayment(_PatientId, ClaimIds, PayBal)
        MessageBox.Show("Payment has been disburesed")
    End Sub

    ''' <summary>
    ''' Empties the seven entry columns of the current row. The row totals are not recalculated
    ''' here.
    ''' </summary>
    Private Sub miClearLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miClearLine.Click

        CurrentGrid(CurrentRow, "Allowed") = Nothing
        CurrentGrid(CurrentRow, "PayorPayment") = Nothing
        CurrentGrid(CurrentRow, "PatientCopay") = Nothing
        CurrentGrid(CurrentRow, "PatientCoInsurance") = Nothing
        CurrentGrid(CurrentRow, "PatientDeduct") = Nothing
        CurrentGrid(CurrentRow, "Writeoff") = Nothing
        CurrentGrid(CurrentRow, "ResponsibleParty") = Nothing

    End Sub

    Private Sub miClearGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miClearGrid.Click

        Dim i As Integer
        ' Starts at 1 to skip the header row. Node rows are cleared as well.
        For i = 1 To CurrentGrid.Rows.Count - 1

            CurrentGrid(i, "Allowed") = Nothing
            CurrentGrid(i, "PayorPayment") = Nothing
            CurrentGrid(i, "PatientCopay") = Nothing
            CurrentGrid(i, "PatientCoInsurance") = Nothing
            CurrentGrid(i, "PatientDeduct") = Nothing
            CurrentGrid(i, "Writeoff") = Nothing
            CurrentGrid(i, "ResponsibleParty") = Nothing
        Next


    End Sub

    ''' <summary>
    ''' One handler serves the four percentage menu items and picks the multiplier from the item
    ''' text. Text that matches none of them leaves Multiplier at 0, which makes PayorPayment 0.
    ''' Example: Allowed 125.55 at "80 %" gives Math.Round(100.44, 2) = 100.44.
    ''' </summary>
    Private Sub mi90_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mi90.Click, mi80.Click, mi70.Click, mi60.Click

        Dim i As Integer
        Dim mi As MenuItem
        Dim Allowed As Decimal
        Dim Amt As Decimal
        Dim Multiplier As Decimal
        Dim row As C1.Win.C1FlexGrid.Row
        i = 1
        If CType(sender, MenuItem).Text = "90 %" Then
            Multiplier = 0.9D
        ElseIf CType(sender, MenuItem).Text = "80 %" Then
            Multiplier = 0.8D
        ElseIf CType(sender, MenuItem).Text = "70 %" Then
            Multiplier = 0.7D
        ElseIf CType(sender, MenuItem).Text = "60 %" Then
            Multiplier = 0.6D
        End If

        Do Until i >= CurrentGrid.Rows.Count
            Amt = 0
            ' Rows with an empty Allowed cell keep their PayorPayment. An Allowed value of zero or
            ' less sets PayorPayment to 0.
            If CurrentGrid(i, "Allowed") <> Nothing Then
                If CurrentGrid(i, "Allowed") > 0 Then
                    Allowed = CurrentGrid(i, "Allowed")
                    CurrentGrid(i, "PayorPayment") = Math.Round((Allowed * Multiplier), 2)
                Else
                    CurrentGrid(i, "PayorPayment") = 0
                End If
            End If


            ' Totals are refreshed for every row, including rows that were not changed. The child
            ' grid totals and the allocation are computed once, after the loop, so that they
            ' reflect all rows.
            UpdateRowTotals(CurrentGrid, i, 8)
            i += 1
        Loop

        UpdateChildGridTotals(CurrentGrid)
        CalculateAllocated()

    End Sub
    ''' <summary>
    ''' Fills cmbCases with the patient's cases that are not marked 'InActive', highest case_id
    ''' first. Each case_id is added to aCaseId so that the combo index maps to the case id. Each
    ''' label uses case_description when it is not empty and falls back to the case type
    ''' description.
    ''' </summary>
    Private Sub loadCases()
        Dim strSQL As String
        Dim drData As SqlDataReader
        Dim SelCase As Integer = -1
        Dim strPat As String
        Dim strCaseDesc As String
        Dim strDesc As String
        cmbCases.Items.Clear()
        Dim iItem As Integer = 0
        strSQL = " select a.case_id, b.description case_desc, case_description, insurance_id, min(d.visit_date) visit_date "
        strSQL &= " from cases a "
        strSQL &= " LEFT JOIN case_type b on a.case_type_id = b.case_type_id "
        ' The LEFT JOIN keeps cases that have no visits. For those cases MIN(visit_date) is NULL
        ' and the "First Visit" suffix is omitted.
        strSQL &= " LEFT JOIN visits d on a.patient_id = d.patient_id and a.case_id = d.case_id "
        strSQL &= " where a.patient_id = " & _PatientId.ToString
        strSQL &= " and (a.status is null or a.status != 'InActive') "
        strSQL &= " group by a.case_id, b.description, case_description,insurance_id "
        strSQL &= " order by 1 desc "
        drData = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, strSQL)
        While drData.Read
            aCaseId.Add(intNullToEmpty(drData.Item(0)))
            strPat = sNullToEmpty(drData.Item("case_desc"))
            strCaseDesc = sNullToEmpty(drData.Item("case_description"))

            If strCaseDesc <> "" Then
                strDesc = strCaseDesc

            Else
                strDesc = strPat
            End If
            If dtNullToEmpty(drData.Item("visit_date")) <> Nothing Then
                strDesc = strDesc & ",  " & "First Visit: " & drData.Item("visit_date")
            End If

            cmbCases.Items.Add(strDesc)
            iItem += 1
        End While
        drData.Close()
        ' This blank final entry gives the user a way to choose no case. Its index has no matching
        ' entry in aCaseId, and pbDisburse_Click skips the lookup when Text is empty.
        cmbCases.Items.Add("")
    End Sub

    Private Sub pbSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSelectAll.Click

        SelectDeselectAllByType(True)

    End Sub

    Private Sub pbDeselectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbDeselectAll.Click

        SelectDeselectAllByType(False)

    End Sub

    ''' <summary>
    ''' Sets the check column of every claim row from row 1 onward to the given value.
    ''' </summary>
    Private Sub SelectDeselectAllByType(ByVal Operation As Boolean)

        Dim i As Integer = 1
        Dim DeselectClaims As New ArrayList

        Do Until i >= fgClaimsList.Rows.Count
            fgClaimsList.Item(i, 2) = Operation
            i += 1
        Loop

    End Sub

    ''' <summary>
    ''' Spends DisburseAmt across each claim's detail lines that have an open insurance balance, in
    ''' the order the query returns them. A line is paid in full while the amount covers it. The
    ''' first line it cannot cover receives what is left, and cmbRemainder decides how that line's
    ''' shortfall is treated. Later lines fall into the final branch, because the subtraction there
    ''' drives DisburseAmt to zero or below.
    ''' </summary>
    Private Sub DisburseBulkPayment(ByVal _PatientId As Integer, ByVal Claims As ArrayList, ByVal DisburseAmt As Decimal)
        Dim ClaimId As Integer
        Dim RecNo As Integer
        Dim i As Integer
        Dim CPTCode As String
        Dim CPTCodeId As Integer
        Dim Cpt As String
        Dim decInsBalance As Decimal
        Dim decPatDueAmt As Decimal
        Dim intPaymentId As Integer
        Dim intDetailId As Integer
        Dim decAmountToBePaid As Decimal
        Dim strSQL As String
        Dim blnIsInsurance As Boolean
        Dim strInsuranceIds As String
        Dim blnBalancePayment As Boolean
        Dim decPatientDeductible As Decimal
        Dim Reason As String
        Dim strGroupCode As String
        Dim intReasonCode As String
        Dim decContractAmount As Decimal
        Dim strErrorMsg As String = ""
        Dim decCurrentBal As Decimal
        Dim intInsurancePaymentId As Integer

        Dim PayDate As DateTime
        Dim PayDetData As New StructPaymentDetails
        Dim PatientCopay As Decimal
        RecNo = 0
        ' The payment id comes from InsurancePaymentIds at the selected cmbPayment index. Every
        ' transaction is dated today.
        intInsurancePaymentId = InsurancePaymentIds.Item(cmbPayment.SelectedIndex)
        PayDate = Today
        PayDetData = Nothing
        ' This zeroed adjustment record is set up once, and the same PayDetData variable is passed
        ' to every InsurancePaymentTrans call.
        PayDetData = New StructPaymentDetails
        PayDetData.Amount1 = 0
        PayDetData.Amount2 = 0
        PayDetData.Amount3 = 0
        PayDetData.Amount4 = 0
        PayDetData.GroupCode1 = ""
        PayDetData.GroupCode2 = ""
        PayDetData.GroupCode3 = ""
        PayDetData.GroupCode4 = ""
        PayDetData.ReasonCode1 = ""
        PayDetData.ReasonCode2 = ""
        PayDetData.ReasonCode3 = ""
        PayDetData.ReasonCode4 = ""
        For i = 0 To Claims.Count - 1
            ClaimId = Claims(i)

            strSQL = "select c.payment_id, c.detail_id, c.ins_balance, d.cpt_code_id, d.cpt_code, c. pat_due_amt"
            strSQL &= " from patient_claims_payments a, patient_payment b, patient_payment_detail c, cpt_codes d "
            strSQL &= " where a.claim_id = " & ClaimId.ToString
            strSQL &= " and a.payment_id = b.payment_id and b.payment_id = c.payment_id and c.ins_balance > 0 "
            strSQL &= " and c.cpt_code_id = d.cpt_code_id "
            Dim drData As SqlDataReader = dbHelper.ExecuteReader(gDBConnection3, CommandType.Text, strSQL)
            While drData.Read
                intPaymentId = intNullToEmpty(drData.Item("payment_id"))
                intDetailId = intNullToEmpty(drData.Item("detail_id"))
                decInsBalance = decNullToZero(drData.Item("ins_balance"))
                decPatDueAmt = decNullToZero(drData.Item("pat_due_amt"))
                CPTCodeId = intNullToEmpty(drData.Item("cpt_code_id"))
                CPTCode = sNullToEmpty(drData.Item("cpt_code"))
                Cpt = CPTCode
                decPatientDeductible = 0
                Reason = ""
                decAmountToBePaid = 0

                ' Example: disbursing 100 over lines of 60, 70 and 30 with "Writeoff" selected.
                ' Line one is paid 60, leaving 40. Line two is paid 40 with a deductible of 30,
                ' and the amount becomes -30. Line three is paid 0 with its full 30 written off.
                If DisburseAmt >= decInsBalance Then
                    decAmountToBePaid = decInsBalance
                    InsurancePaymentTrans("P", 1, ClaimId, intInsurancePaymentId, intPaymentId, intDetailId, PayDate, 0, decAmountToBePaid, -1, -1, -1, decPatientDeductible, Reason, PayDetData, strErrorMsg, RecNo, Cpt, "Insurance", CPTCode, -1, 1, CPTCodeId, 0)
                    DisburseAmt -= decInsBalance
                ElseIf DisburseAmt > 0 Then
                    decAmountToBePaid = DisburseAmt
                    If cmbRemainder.Text <> "" Then
                        If cmbRemainder.Text = "Writeoff" Then
                            decPatientDeductible = decInsBalance - DisburseAmt
                            Reason = "Writeoff"
                        End If
                        ' "Patient" moves the unpaid insurance share onto the patient and adds the
                        ' line's existing pat_due_amt. For example, a shortfall of 30 with a
                        ' pat_due_amt of 10 gives 40.
                        If cmbRemainder.Text = "Patient" Then
                            decPatientDeductible = (decInsBalance - DisburseAmt) + decPatDueAmt
                            Reason = "Patient"
                        End If
                        ' "Current" posts the partial payment with reason BULKCURR and no
                        ' deductible. Once the amount is used up, it creates no transactions for
                        ' the remaining lines.
                        If cmbRemainder.Text = "Current" Then
                            Reason = "BULKCURR"
                        End If
                    End If

                    InsurancePaymentTrans("P", 1, ClaimId, intInsurancePaymentId, intPaymentId, intDetailId, PayDate, 0, decAmountToBePaid, -1, -1, -1, decPatientDeductible, Reason, PayDetData, strErrorMsg, RecNo, Cpt, "Insurance", CPTCode, -1, 1, CPTCodeId, 0)
                    DisburseAmt -= decInsBalance

                Else

                    If cmbRemainder.Text <> "" Then
                        If cmbRemainder.Text = "Writeoff" Then
                            decPatientDeductible = decInsBalance
                            Reason = "Writeoff"
                            InsurancePaymentTrans("P", 1, ClaimId, intInsurancePaymentId, intPaymentId, intDetailId, PayDate, 0, decAmountToBePaid, -1, -1, -1, decPatientDeductible, Reason, PayDetData, strErrorMsg, RecNo, Cpt, "Insurance", CPTCode, -1, 1, CPTCodeId, 0)

                        End If
                        If cmbRemainder.Text = "Patient" Then
                            decPatientDeductible = decInsBalance + decPatDueAmt
                            Reason = "Patient"

                            InsurancePaymentTrans("P", 1, ClaimId, intInsurancePaymentId, intPaymentId, intDetailId, PayDate, 0, decAmountToBePaid, -1, -1, -1, decPatientDeductible, Reason, PayDetData, strErrorMsg, RecNo, Cpt, "Insurance", CPTCode, -1, 1, CPTCodeId, 0)

                        End If
                        If cmbRemainder.Text = "Current" Then

                        End If
                    End If

                End If

            End While
            drData.Close()
        Next
    End Sub
    ''' <summary>
    ''' Sets ResponsibleParty to the clicked menu item's text on every row of CurrentGrid after row
    ''' 0. It skips any row index that is a node row in _ChildItemsGrid, and then recomputes the
    ''' allocation.
    ''' </summary>
    Private Sub cmRespParty_PopupClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim intRow As Integer
        Dim strSel As String
        strSel = CType(sender, MenuItem).Text
        If strSel <> "" Then
            While intRow < CurrentGrid.Rows.Count
                If intRow > 0 Then
                    If Not _ChildItemsGrid.Rows(intRow).IsNode Then
                        CurrentGrid(intRow, "ResponsibleParty") = strSel
                    End If
                End If
                intRow += 1
            End While
        End If

        CalculateAllocated()

    End Sub

End Class
