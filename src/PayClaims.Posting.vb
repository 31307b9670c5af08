' PayClaims: hosted line grids, the transactions pane, the payer's checks and posting on Save.
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports SchedulerGlobals.globals
Imports WindowsApplication2.ClaimsProcessing
Imports melralin.solutions.swdbhelper
Imports melralin.solutions.globals.swglobals

Partial Public Class PayClaims
    Inherits melralin.solutions.swfrmStandardSave.swfrmStandardSave

    Private Sub RemoveHostedControls()
        Dim i As Integer
        ' Walks the list from the end so indexes stay valid while hosted controls are taken out;
        ' each control is removed from the claims grid's Controls before it is disposed.
        For i = _HostedControls.Count - 1 To 0 Step -1
            fgClaimsList.Controls.Remove(CType(_HostedControls(i), HostedControl)._ctl)
            CType(_HostedControls(i), HostedControl)._ctl.Dispose()
        Next i
        ' The list is emptied only after every control is disposed, so no entry is left pointing
        ' at a disposed control.
        _HostedControls.Clear()
    End Sub

    ''' <summary>
    ''' Removes the line grid hosted in the row below the clicked claim, and that row.
    ''' </summary>
    Private Sub RemoveClaimItems()
        Dim i As Integer
        ' Each claim's line grid is hosted in the row just below the claim row, so the target is
        ' the row under the mouse plus one; for example, a right click on claim row 4 removes row
        ' 5.
        Dim iIndex As Integer = fgClaimsList.MouseRow + 1
        ' Runs backwards because RemoveAt shifts later entries down; every hosted entry whose row
        ' sits at that index is removed and disposed, not just the first.
        For i = _HostedControls.Count - 1 To 0 Step -1
            If CType(_HostedControls(i), HostedControl)._row.Index = iIndex Then
                fgClaimsList.Controls.Remove(CType(_HostedControls(i), HostedControl)._ctl)
                CType(_HostedControls(i), HostedControl)._ctl.Dispose()
                _HostedControls.RemoveAt(i)
            End If
        Next i
        ' The host row is deleted only after its controls are gone, so the row indexes of the
        ' other hosted entries are still read against the old layout during the loop.
        fgClaimsList.Rows.Remove(iIndex)
        ' The removed lines no longer count against the check.
        CalculateAllocated()
    End Sub

    Private Sub fgClaimsList_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles fgClaimsList.Paint
        Dim h As HostedControl
        ' Every paint of the claims list calls UpdatePosition on each hosted control, so the line
        ' grids are placed again whenever the list redraws, for example after scrolling.
        For Each h In _HostedControls
            h.UpdatePosition()
        Next
    End Sub

    ''' <summary>
    ''' Lists the claim's postings (narrowed to a payment and line when those are above 0), and,
    ''' without a line, its errors and status history. The ids are kept for Reverse.
    ''' </summary>
    Private Sub PopulateTransactions(ByVal ClaimId As Integer, ByVal PaymentId As Integer, ByVal DetailId As Integer)
        ' For an Integer, comparing to Nothing compares to 0, so a claim id of 0 leaves the pane
        ' and the remembered ids untouched.
        If ClaimId = Nothing Then
            Exit Sub
        End If
        Dim thisRow As Row
        Dim sSql As String
        Dim sWhere As String
        Dim dr As SqlDataReader
        ' These three ids are what Reverse and Erase pass back in when they reload this pane after
        ' changing the postings.
        CurrentTransClaimId = ClaimId
        CurrentTransPaymentId = PaymentId
        CurrentTransDetailId = DetailId
        ' Removes every row from 1 to the end, keeping the header row 0; on a grid with only the
        ' header the count removed is 0.
        fgTransactions.Rows.RemoveRange(1, fgTransactions.Rows.Count - 1)
        ' Merging is limited to fixed rows here; the error and status rows switch it on for
        ' themselves below, so their text can run across the empty columns.
        fgTransactions.AllowMerging = AllowMergingEnum.FixedOnly
        ' Both selects of postings take the same filter.
        sWhere = " where a.claim_id = @ClaimId"
        ' Nothing is 0 for an Integer, so this narrows to one payment only for ids above 0; 0 or
        ' negative ids list the whole claim.
        If PaymentId > Nothing Then
            sWhere += " and a.payment_id = @PaymentId"
        End If
        If DetailId > Nothing Then
            sWhere += " and a.detail_id = @DetailId"
        End If
        ' The literal 'T' in the first column marks postings, so the reader loop can tell them
        ' from the 'E' and 'S' rows added by the later selects of the union.
        sSql = "select 'T', distrib_dt, trans_code, transfer_to, trans_amt, name ins_name, first_name, last_name, a.description,insurance_payment_distrib_id, check_insurance_no "
        sSql += " from insurance_payment_distribution a, insurance_payments b, insurance c, employees d " & sWhere
        sSql += " and a.insurance_payment_id = b.insurance_payment_id and b.insurance_id = c.insurance_id and a.create_employee_id = d.employee_id "
        ' The second select lists postings with no check behind them (insurance_payment_id 0), so
        ' it returns an empty insurer name and a null check number to keep the union's columns
        ' aligned.
        sSql += " union all  select 'T',distrib_dt, trans_code, transfer_to, trans_amt, '', first_name, last_name, a.description,insurance_payment_distrib_id,null "
        sSql += " from insurance_payment_distribution a, employees d " & sWhere
        sSql += " and a.insurance_payment_id = 0 and a.create_employee_id = d.employee_id "
        ' Errors and status history belong to the claim as a whole, so they are added only when no
        ' single line (DetailId above 0) was asked for.
        If DetailId <= 0 Then
            sSql += " union all select 'E', create_dt, description, null, null, null, null, null, null, null,null from patient_claims_errors where claim_id = @ClaimId"
            sSql += " union all select 'S', create_dt, status, null, null, null, null, null, null, null,null from patient_claims_status where claim_id = @ClaimId"
        End If
        ' Rows come back in date order, with the distribution id breaking ties between postings of
        ' the same date.
        sSql += " order by distrib_dt,insurance_payment_distrib_id "
        ' All three parameters are always passed; the text only refers to @PaymentId and @DetailId
        ' when the filter above added them.
        dr = dbHelper.ExecuteReader(gDBConnection2, CommandType.Text, sSql, New SqlParameter("@ClaimId", ClaimId),
                                    New SqlParameter("@PaymentId", PaymentId), New SqlParameter("@DetailId", DetailId))
        While dr.Read()
            thisRow = fgTransactions.Rows.Add()
            ' Column 0 is the row-type letter from the union; only 'T' rows carry amounts,
            ' insurer, employee and distribution id.
            If sNullToEmpty(dr(0)) = "T" Then
                thisRow("colType") = sNullToEmpty(dr(0))
                thisRow("colDistribDt") = dtNullToEmpty(dr("distrib_dt")).ToString("MM/dd/yyyy")
                thisRow("colTrans") = sNullToEmpty(dr("trans_code"))
                ' The check number is appended to the code, and a transfer target after that; for
                ' example code PAY, check 1234 and transfer Patient give "PAY #1234 - Patient".
                If Not sNullToEmpty(dr("check_insurance_no")) = "" Then
                    thisRow("colTrans") = thisRow("colTrans") + " #" + sNullToEmpty(dr("check_insurance_no"))
                End If
                thisRow("code") = sNullToEmpty(dr("description"))
                If Not sNullToEmpty(dr("transfer_to")) = "" Then
                    thisRow("colTrans") = thisRow("colTrans") + " - " + sNullToEmpty(dr("transfer_to"))
                End If
                thisRow("colAmount") = decNullToZero(dr("trans_amt"))
                thisRow("colInsurance") = sNullToEmpty(dr("ins_name"))
                thisRow("colEmployee") = sNullToEmpty(dr("last_name")) + ", " + sNullToEmpty(dr("first_name"))
                ' The distribution id is what Reverse and Erase use to find and take back the
                ' posting.
                thisRow("InsurancePaymentDistribId") = intNullToEmpty(dr("insurance_payment_distrib_id"))
                ' colTrans is decorated with check and transfer text, so the bare code is kept
                ' separately for ReverseInsurancePaymentTrans.
                thisRow("colTransCode") = sNullToEmpty(dr("trans_code"))
            Else
                ' Error (E) and status (S) rows: date and text only.
                thisRow.AllowMerging = True
                thisRow("colType") = sNullToEmpty(dr(0))
                thisRow("colDistribDt") = dtNullToEmpty(dr("distrib_dt")).ToString("MM/dd/yyyy")
                thisRow("colTrans") = sNullToEmpty(dr("trans_code"))
                If sNullToEmpty(dr(0)) = "E" Then
                    ' Error and status rows take their own named styles, so they stand out from
                    ' the postings.
                    thisRow.Style = fgTransactions.Styles("Error")
                Else
                    thisRow.Style = fgTransactions.Styles("Status")
                End If
            End If
        End While
        ' The reader is closed after the loop; it is opened on gDBConnection2 separately from the
        ' other readers in this class.
        dr.Close()
    End Sub

    ''' <summary>
    ''' Fills cmbPayment with the chosen payer's checks that still have money left (amount less
    ''' allocated and interest), and the parallel id, balance and date lists. The check chosen
    ''' before stays chosen while it is still listed.
    ''' </summary>
    Private Sub SelectInsuranceChecks()
        Dim dr As SqlDataReader
        Dim sSQL As String
        Dim nInsuranceId As Integer
        Dim nSelectedId As Integer = -1
        Dim decBal As Decimal

        ' The chosen check's id is read before the lists are cleared, since the index alone would
        ' point at a different check once they are refilled.
        If cmbPayment.SelectedIndex >= 0 And cmbPayment.SelectedIndex < InsurancePaymentIds.Count Then
            nSelectedId = InsurancePaymentIds(cmbPayment.SelectedIndex)
        End If
        ' cmbPayment and the three lists are filled in step below, so one SelectedIndex reads the
        ' id, balance and date of the same check.
        cmbPayment.Items.Clear()
        InsurancePaymentIds.Clear()
        InsurancePaymentBal.Clear()
        InsurancePaymentDate.Clear()
        ' With no payer chosen nInsuranceId stays 0 and the lists stay empty.
        If cmbInsurance.SelectedValue <> Nothing Then
            nInsuranceId = CInt(cmbInsurance.SelectedValue)
        End If
        If nInsuranceId > 0 Then
            sSQL = "select insurance_payment_id, payment_date, check_insurance_no, amount, allocated_amt, interest_amt "
            sSQL &= " from insurance_payments "
            sSQL &= " where insurance_id = @InsuranceId "
            ' Only checks with money left are listed; a null allocated or interest amount counts
            ' as 0.
            sSQL &= " and amount - coalesce(allocated_amt, 0) - coalesce(interest_amt, 0) > 0 "
            sSQL &= " order by payment_date, insurance_payment_id "
            dr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSQL, New SqlParameter("@InsuranceId", nInsuranceId))
            While dr.Read()
                ' The same balance is worked out again in code, with nulls as zero; for example
                ' amount 500, allocated 320 and interest 0 give 180, shown as "Remaining: 180.00".
                decBal = decNullToZero(dr("amount")) - decNullToZero(dr("allocated_amt")) - decNullToZero(dr("interest_amt"))
                InsurancePaymentIds.Add(intNullToEmpty(dr("insurance_payment_id")))
                InsurancePaymentBal.Add(decBal)
                InsurancePaymentDate.Add(dtNullToEmpty(dr("payment_date")))
                cmbPayment.Items.Add("#" & sNullToEmpty(dr("check_insurance_no")) & "  " & dtNullToEmpty(dr("payment_date")).ToString("MM/dd/yyyy") & "  Remaining: " & decBal.ToString("#,##0.00"))
            End While
            dr.Close()
        End If
        ' IndexOf returns -1 when the earlier check is no longer listed, or when none was chosen,
        ' which leaves cmbPayment with no selection.
        cmbPayment.SelectedIndex = InsurancePaymentIds.IndexOf(nSelectedId)
        ' Runs after the lists are rebuilt so txtInsAllocated reflects the balance of whatever
        ' check is now selected.
        CalculateAllocated()
    End Sub

    ''' <summary>
    ''' Shows in txtInsAllocated what is left on the chosen check once the payer payments entered
    ''' in the open line grids are taken from it.
    ''' </summary>
    Private Sub CalculateAllocated()
        Dim h As HostedControl
        Dim fg As C1FlexGrid
        Dim i As Integer
        Dim decTotal As Decimal
        Dim decBal As Decimal

        ' Sums PayorPayment over every open line grid, skipping header row 0 and the node rows
        ' that hold the grand totals, which would otherwise count each payment twice.
        For Each h In _HostedControls
            fg = CType(h._ctl, C1FlexGrid)
            For i = 1 To fg.Rows.Count - 1
                If Not fg.Rows(i).IsNode Then
                    decTotal += CDec(fg(i, "PayorPayment"))
                End If
            Next
        Next
        ' With no check chosen, or an index past the balance list, the balance stays 0 and the
        ' result is minus the entered payments.
        If cmbPayment.SelectedIndex >= 0 And cmbPayment.SelectedIndex < InsurancePaymentBal.Count Then
            decBal = InsurancePaymentBal(cmbPayment.SelectedIndex)
        End If
        ' For example a check with 180 remaining and line payments of 100 and 50 shows 30; a
        ' negative value means the lines ask for more than the check has.
        txtInsAllocated.Value = decBal - decTotal
    End Sub

    ''' <summary>
    ''' True when the claim's patient has copay money paid ahead that no claim has used yet (what
    ''' Apply Payment From Patient offers).
    ''' </summary>
    Private Function OutstandingMoneyAvailable(ByVal ClaimId As Integer) As Boolean
        Dim dr As SqlDataReader
        Dim sSQL As String
        Dim bAvailable As Boolean = False

        sSQL = "select count(*) from patient_claims c, patient_payment a, patient_payment_detail b "
        sSQL &= " where c.claim_id = @ClaimId and a.patient_id = c.patient_id and a.payment_id = b.payment_id "
        ' Only money not tied to a billing code (cpt_code_id 0), recorded as a copay, not yet
        ' allocated to any claim and above 0 counts.
        sSQL &= " and b.cpt_code_id = 0 and b.ins_resp_type = 'Copay' and b.allocated_to_claim is null and b.amt > 0 "
        dr = dbHelper.ExecuteReader(gDBConnection3, CommandType.Text, sSQL, New SqlParameter("@ClaimId", ClaimId))
        If dr.Read() Then
            ' Any matching row makes the answer True; a count of 0 or a null gives False.
            bAvailable = intNullToEmpty(dr(0)) > 0
        End If
        dr.Close()
        Return bAvailable
    End Function

    ''' <summary>
    ''' The billing codes of one visit's lines, e.g. "99213, 97110" (the bulk row's description).
    ''' </summary>
    Private Function GetServiceDateCodesUsed(ByVal PaymentId As Integer) As String
        Dim dr As SqlDataReader
        Dim sSQL As String
        Dim sCodes As String = ""

        sSQL = "select b.cpt_code from patient_payment_detail a, cpt_codes b "
        ' Only codes of type Billing are listed, so other kinds of code on the visit stay out of
        ' the text.
        sSQL &= " where a.payment_id = @PaymentId and a.cpt_code_id = b.cpt_code_id and b.type = 'Billing' "
        ' Ordering by detail id keeps the codes in the order the lines were entered.
        sSQL &= " order by a.detail_id "
        dr = dbHelper.ExecuteReader(gDBConnection3, CommandType.Text, sSQL, New SqlParameter("@PaymentId", PaymentId))
        While dr.Read()
            ' A separator goes in only before the second and later codes, so one code gives
            ' "99213" and none gives an empty string.
            If sCodes <> "" Then sCodes &= ", "
            sCodes &= sNullToEmpty(dr("cpt_code"))
        End While
        dr.Close()
        Return sCodes
    End Function

    ''' <summary>
    ''' The adjustment codes dialog's answer: kept with the line, whose totals are then redone.
    ''' </summary>
    Private Sub PaymentDetailsReturn(ByVal PaymentDetails As StructPaymentDetails, ByVal fgLine As C1FlexGrid, ByVal Row As Integer)
        ' The dialog's result is stored in the line's cell, where ApplyPayments and LineHasPayment
        ' later read it.
        fgLine(Row, "PaymentDetails") = PaymentDetails
        ' Passing the Details column means none of the Allowed, Writeoff or PayorPayment branches
        ' in UpdateRowTotals run; only NewBalance, the check remaining and the grand totals are
        ' recalculated.
        UpdateRowTotals(fgLine, Row, fgLine.Cols("Details").Index)
    End Sub

    ''' <summary>
    ''' Remembers the line grid, row and column under the mouse (the menus act on them) and, on a
    ''' right click, gives the grid the menu for that column.
    ''' </summary>
    Private Sub fgClaimServiceBeforeMouseDown(ByVal sender As Object, ByVal e As BeforeMouseDownEventArgs)
        Dim fg As C1FlexGrid = CType(sender, C1FlexGrid)
        Dim sColName As String = ""

        ' The grid, row and column are kept in fields so the menu handlers that run afterwards
        ' know which line they act on.
        CurrentGrid = fg
        CurrentRow = fg.MouseRow
        CurrentCol = fg.MouseCol
        ' The patient payment dialog shows the credits of this line's claim, not of the claim row last clicked.
        If CurrentRow >= 1 AndAlso CurrentRow < fg.Rows.Count AndAlso Not fg.Rows(CurrentRow).IsNode AndAlso fg(CurrentRow, "ClaimId") IsNot Nothing Then CurrentClaimId = CInt(fg(CurrentRow, "ClaimId"))
        ' The menu is cleared on every press, so a left click or a click on the header shows no
        ' menu left from an earlier right click.
        fg.ContextMenu = Nothing
        If e.Button <> MouseButtons.Right Or CurrentRow < 1 Or CurrentCol < 0 Then Exit Sub
        sColName = fg.Cols(CurrentCol).Name
        ' The copay column gets a patient payments menu that depends on whether bulk posting is
        ' chosen.
        If sColName = "PatientCopay" Then
            If rbBulkPosting.Checked Then
                fg.ContextMenu = PatientPaymentsBulk
            Else
                fg.ContextMenu = PatientPaymentsLine
            End If
        ElseIf sColName = "Allowed" Or sColName = "PayorPayment" Then
            fg.ContextMenu = ContextMenu4
        Else
            fg.ContextMenu = ContextMenu3
        End If
    End Sub

    Private Sub miApplyPayment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miApplyPayment.Click

        GetPatientPayment()

    End Sub

    Private Sub cmbInsurance_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInsurance.SelectedIndexChanged
        Dim dr As SqlDataReader
        Dim sSQL As String
        Dim nInsuranceId As Integer

        ' Changes made while the form is loading are ignored, so the allowed amounts and checks
        ' are not reloaded part way through.
        If bLoading Then Exit Sub
        If cmbInsurance.SelectedValue <> Nothing Then
            nInsuranceId = CInt(cmbInsurance.SelectedValue)
        End If
        ' The payer's allowed amounts by code, which the line grids start from.
        AllowedAmounts.Clear()
        If nInsuranceId > 0 Then
            sSQL = "select a.cpt_code_id, a.allowed_amt from allowed_profiles_cpt_amt a, insurance b "
            sSQL &= " where b.insurance_id = @InsuranceId and a.allowed_profile_id = b.allowed_profile_id and a.allowed_amt is not null "
            dr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSQL, New SqlParameter("@InsuranceId", nInsuranceId))
            While dr.Read()
                ' Keyed by code id; codes whose allowed amount is null are left out by the query.
                AllowedAmounts(intNullToEmpty(dr("cpt_code_id"))) = decNullToZero(dr("allowed_amt"))
            End While
            dr.Close()
        End If
        ' The checks list always follows the payer, so a new payer also reloads its checks and the
        ' remaining amount.
        SelectInsuranceChecks()
    End Sub

    Private Sub cmbPayment_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPayment.SelectedIndexChanged
        ' While loading, the allocated total is left for the load to work out.
        If bLoading Then Exit Sub
        CalculateAllocated()
    End Sub

    ''' <summary>
    ''' Save's checks: an insurance payment needs a chosen check, a payment entered on a line, and
    ''' no more payer payments than the check has left.
    ''' </summary>
    Private Function ValidatePayments() As Boolean
        Dim h As HostedControl
        Dim fg As C1FlexGrid
        Dim i As Integer
        Dim bEntered As Boolean = False

        ' Only an insurance payment needs a check; the bounds test also catches an index left over
        ' from lists that were cleared.
        If _PaymentType = "Insurance" And (cmbPayment.SelectedIndex < 0 Or cmbPayment.SelectedIndex >= InsurancePaymentIds.Count) Then
            MessageBox.Show("You have not selected an Insurance Payment to distribute into this claim.  Please enter the insurance payment and then select the insurance company above.", "Valiation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        For Each h In _HostedControls
            fg = CType(h._ctl, C1FlexGrid)
            For i = 1 To fg.Rows.Count - 1
                ' One line with a payment anywhere in the open grids is enough to go on.
                If LineHasPayment(fg, i) Then bEntered = True
            Next
        Next
        If Not bEntered Then
            MessageBox.Show("There are no payments entered to apply.  Please expand a claim and enter its payments.", "Valiation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        ' Recomputed here so the overdrawn test reads a current figure, not one left from an
        ' earlier event.
        CalculateAllocated()
        ' For example 180 remaining on the check and 200 entered leaves -20, which stops the save.
        If _PaymentType = "Insurance" And CDec(txtInsAllocated.Value) < 0 Then
            MessageBox.Show("The payor payments entered are greater than the amount remaining on the selected insurance payment.", "Valiation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' True for a line (not a totals row) with a payer payment or a patient payment on it. Other
    ''' lines are left alone, though opening the claim fills in their write-offs.
    ''' </summary>
    Private Function LineHasPayment(ByVal fg As C1FlexGrid, ByVal Row As Integer) As Boolean
        ' Totals rows are nodes and never count as lines.
        If fg.Rows(Row).IsNode Then Return False
        ' Any non-zero payer payment counts, negative ones included.
        If CDec(fg(Row, "PayorPayment")) <> 0 Then Return True
        If fg(Row, "PaymentDetails") IsNot Nothing Then
            ' A line with no payer payment still counts when its payment details carry a patient
            ' payment above 0.
            If CType(fg(Row, "PaymentDetails"), StructPaymentDetails).PatientPayment_Amount > 0 Then Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Posts every entered line of the open claims against the chosen check (InsurancePaymentTrans),
    ''' its new balance going to the line's responsible party, refreshes each claim's balances, and
    ''' reloads the claims.
    ''' </summary>
    Private Sub ApplyPayments()
        Dim h As HostedControl
        Dim fg As C1FlexGrid
        Dim i As Integer
        Dim vars() As String
        Dim nInsurancePaymentId As Integer
        Dim nClaimId As Integer
        Dim nPaymentId As Integer
        Dim sDescription As String
        Dim PayDetData As StructPaymentDetails

        ' With no check chosen, 0 is passed as the check id for every posting.
        If cmbPayment.SelectedIndex >= 0 And cmbPayment.SelectedIndex < InsurancePaymentIds.Count Then
            nInsurancePaymentId = InsurancePaymentIds(cmbPayment.SelectedIndex)
        End If
        Try
            For Each h In _HostedControls
                fg = CType(h._ctl, C1FlexGrid)
                ' The grid's Tag is "next insurer name^next insurer id^claim level".
                vars = (fg.Tag.ToString() & "^^").Split(New Char() {"^"c})
                ' Reset for each grid, so a grid with no entered lines skips the balance update
                ' below.
                nClaimId = 0
                For i = 1 To fg.Rows.Count - 1
                    If LineHasPayment(fg, i) Then
                        ' The claim and payment ids of the last entered line in the grid are the
                        ' ones kept for the balance update.
                        nClaimId = CInt(fg(i, "ClaimId"))
                        nPaymentId = CInt(fg(i, "PaymentId"))
                        sDescription = CStr(fg(i, "Description"))
                        PayDetData = New StructPaymentDetails
                        If fg(i, "PaymentDetails") IsNot Nothing Then PayDetData = CType(fg(i, "PaymentDetails"), StructPaymentDetails)
                        ' The text before the first " - " of the description is passed separately;
                        ' the appended " - " makes that work when there is no separator, so "99213
                        ' - Office visit" gives "99213" and "99213" gives "99213".
                        InsurancePaymentTrans(vars(2), 1, nClaimId, nInsurancePaymentId, nPaymentId, CInt(fg(i, "DetailId")), Today, -1,
                                              CDec(fg(i, "PayorPayment")), CDec(fg(i, "PatientCoInsurance")), CDec(fg(i, "Writeoff")), CDec(fg(i, "PatientDeduct")),
                                              CDec(fg(i, "NewBalance")), CStr(fg(i, "ResponsibleParty")), PayDetData, CStr(fg(i, "NextInsurance")), vars(1),
                                              sDescription, _PaymentType, Split(sDescription & " - ", " - ")(0), CDec(fg(i, "PatientCopay")),
                                              CInt(fg(i, "CalcLevel")), CInt(fg(i, "CptCodeId")), CDec(fg(i, "Allowed")))
                    End If
                Next
                ' Balances are refreshed once per grid, after all of its lines are posted.
                If nClaimId > 0 Then
                    UpdatePatientBalances(nClaimId, nPaymentId)
                End If
            Next
        Catch ex As Exception
            ' The Try covers the whole loop, so after an error the grids not yet reached in this
            ' run are not posted, while postings already made stay.
            MessageBox.Show("There was a problem applying these payments: " & ex.Message, "Apply Payments", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' The claims are reloaded whether or not posting succeeded, which also rebuilds the hosted
        ' grids.
        Populate()
    End Sub

    Private Sub fgTransactions_BeforeMouseDown(ByVal sender As Object, ByVal e As BeforeMouseDownEventArgs) Handles fgTransactions.BeforeMouseDown
        ' The menu is cleared on every press, so only a right click brings up the transactions
        ' menu.
        fgTransactions.ContextMenu = Nothing
        If e.Button = MouseButtons.Right Then
            ' Erase is offered with Reverse on the transactions' menu.
            If miErase.Parent IsNot ContextMenu2 Then ContextMenu2.MenuItems.Add(miErase)
            fgTransactions.ContextMenu = ContextMenu2
        End If
    End Sub

    ''' <summary>
    ''' Takes back the selected postings, refusing when a posting of the same date is left out;
    ''' then settles the lines, reapplies the patient's unused money and refreshes the balances.
    ''' </summary>
    Private Sub miReverse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miReverse.Click
        Dim rw As Row
        Dim rw2 As Row
        Dim sql As String
        Dim dr As SqlDataReader
        Dim IdList As New List(Of Integer)
        Dim paymentIdList As New ArrayList
        Dim detailidList As New ArrayList
        Dim i As Integer
        Dim PatientId As Integer
        Dim CaseId As Integer

        ' Only posting rows ('T') are checked and collected; selected error and status rows are
        ' ignored.
        For Each rw In fgTransactions.Rows.Selected
            If rw("colType") = "T" Then
                For Each rw2 In fgTransactions.Rows
                    ' Dates are compared as their MM/dd/yyyy text, so any unselected posting on
                    ' the same day blocks the whole reversal; header row 0 is skipped.
                    If rw2.Index > 0 AndAlso rw2("colType") = "T" AndAlso rw2.Selected = False AndAlso rw2("colDistribDt") = rw("colDistribDt") Then
                        MessageBox.Show("All transaction items performed on the same date must be reversed at the same time.", "Reverse Transactions", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                Next
                IdList.Add(CInt(rw("InsurancePaymentDistribId")))
            End If
        Next
        ' A selection holding only error or status rows collects nothing and stops here.
        If IdList.Count = 0 Then
            MessageBox.Show("Please select the transactions to reverse.", "Reverse Transactions", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If MessageBox.Show("Are you sure you wish to reverse the selected items?", "Reverse Transactions", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub

        ' Each posting's line ids are read from its distribution row first, so the lines can be
        ' settled after all the selected postings are taken back.
        For Each i In IdList
            sql = "select payment_id, detail_id from insurance_payment_distribution where insurance_payment_distrib_id = @Id"
            dr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sql, New SqlParameter("@Id", i))
            If dr.Read() Then
                paymentIdList.Add(intNullToEmpty(dr("payment_id")))
                detailidList.Add(intNullToEmpty(dr("detail_id")))
            End If
            dr.Close()
        Next
        For Each rw In fgTransactions.Rows.Selected
            If rw("colType") = "T" Then
                ' Each posting is reversed with its bare transaction code, not the decorated
                ' colTrans text.
                ReverseInsurancePaymentTrans(rw("InsurancePaymentDistribId"), rw("colTransCode"))
            End If
        Next
        For i = 0 To paymentIdList.Count - 1
            ' Lines are checked in the order their postings were read; two postings on one line
            ' give two checks of that line.
            ValidateReversedLineItem(paymentIdList(i), detailidList(i))
        Next

        ' The patient and case come from the first payment linked to the claim; with none, both
        ' stay 0.
        sql = "select b.patient_id, b.case_id from patient_claims_payments a, patient_payment b "
        sql += " where a.payment_id = b.payment_id and a.claim_id = @ClaimId"
        dr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sql, New SqlParameter("@ClaimId", CurrentTransClaimId))
        If dr.Read() Then
            PatientId = intNullToEmpty(dr("patient_id"))
            CaseId = intNullToEmpty(dr("case_id"))
        End If
        dr.Close()
        ' After reversing, any unused patient money for that patient and case is applied to
        ' patient responsibility again.
        ApplyUnusedPatientPaymentToPatientResponsibility(PatientId, CaseId, True, False, 0)
        UpdateClaimBalances(CurrentTransClaimId)

        ' The pane is reloaded with the same claim, payment and line filter it showed before.
        PopulateTransactions(CurrentTransClaimId, CurrentTransPaymentId, CurrentTransDetailId)
        ' The checks are reloaded so their remaining amounts are read again after the reversal.
        SelectInsuranceChecks()
    End Sub

    ''' <summary>
    ''' Takes back the one transaction at the cursor on its own, with no same-date rule, and
    ''' refreshes the line and claim balances.
    ''' </summary>
    Private Sub miErase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miErase.Click
        Dim iRow As Integer = fgTransactions.Row
        Dim sql As String
        Dim dr As SqlDataReader
        Dim paymentid As Integer
        Dim detailid As Integer

        ' Only a posting row can be erased; the header, error and status rows are refused.
        If iRow < 1 OrElse fgTransactions(iRow, "colType") <> "T" Then
            MessageBox.Show("Please select a transaction to erase.", "Erase Transaction", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If MessageBox.Show("Are you sure you wish to erase this transaction: " & fgTransactions(iRow, "colTrans") & "?", "Erase Transaction", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub

        ' The line ids are read before the posting is reversed, for the line check that follows.
        sql = "select payment_id, detail_id from insurance_payment_distribution where insurance_payment_distrib_id = @Id"
        dr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sql, New SqlParameter("@Id", CInt(fgTransactions(iRow, "InsurancePaymentDistribId"))))
        If dr.Read() Then
            paymentid = intNullToEmpty(dr("payment_id"))
            detailid = intNullToEmpty(dr("detail_id"))
        End If
        dr.Close()
        ReverseInsurancePaymentTrans(fgTransactions(iRow, "InsurancePaymentDistribId"), fgTransactions(iRow, "colTransCode"))
        ' Unlike Reverse, Erase does not reapply unused patient money; it only checks the line and
        ' refreshes the claim balance.
        ValidateReversedLineItem(paymentid, detailid)
        UpdateClaimBalances(CurrentTransClaimId)

        ' The pane and the checks list are reloaded in the same way as after Reverse.
        PopulateTransactions(CurrentTransClaimId, CurrentTransPaymentId, CurrentTransDetailId)
        SelectInsuranceChecks()
    End Sub

End Class
