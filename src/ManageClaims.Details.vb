' Fills the transaction and submission grids of the claims management form for the claim picked in
' the claims list, and runs the list's actions: editing a claim, opening patient details or the
' EOB report, printing the list and reversing selected transactions. A row change in fgClaimsList
' calls PopulateTransactions and PopulateSubmissions, which store the claim, payment and detail
' ids in the CurrentTrans fields. miReverse_Click later reads those fields to update balances and
' rebuild the same filtered view. Data is read through dbHelper readers on gDBConnection1 or
' gDBConnection2, and each reader is closed once its rows are read.
Imports Melralin.Solutions.swUtilities
Imports Melralin.Solutions.swfrmStandard
Imports Melralin.Solutions.globals.swglobals
Imports Melralin.Solutions.swdbhelper
Imports System.Data
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Input

Imports WindowsApplication2.ClaimsProcessing
Imports SchedulerGlobals.globals

Partial Public Class ManageClaims
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard
    ''' <summary>
    ''' Rebuilds fgTransactions from one UNION ALL query whose first column tags each row: 'T' for
    ''' payment distributions, 'E' for claim errors and 'S' for claim status entries. PaymentId and
    ''' DetailId narrow the distributions only when positive, so passing Nothing (0) for both shows
    ''' the claim's full history.
    ''' </summary>
    Private Sub PopulateTransactions(ByVal ClaimId As Integer, ByVal PaymentId As Integer, ByVal DetailId As Integer)
        ' Nothing for an Integer is 0, so a zero claim id leaves both the grid and the
        ' CurrentTrans fields unchanged.
        If ClaimId = Nothing Then
            Exit Sub
        End If
        Dim thisRow As Row
        Dim sSql As String
        Dim dr As SqlDataReader
        ' Saved so miReverse_Click can rebuild exactly this filtered view after a reversal.
        CurrentTransClaimId = ClaimId
        CurrentTransPaymentId = PaymentId
        CurrentTransDetailId = DetailId
        ' Row 0 is the fixed header; every data row from 1 onward is removed.
        fgTransactions.Rows.RemoveRange(1, fgTransactions.Rows.Count - 1)
        ' Grid-level merging is limited to fixed cells; error and status rows switch merging on
        ' for themselves further down.
        fgTransactions.AllowMerging = AllowMergingEnum.FixedOnly
        ' The first branch joins payments, insurance and employees to get the payer name and check
        ' number. The second branch takes distributions with insurance_payment_id 0, which that
        ' join would drop, and returns a blank payer and a null check number.
        sSql = "select 'T', distrib_dt, trans_code, transfer_to, trans_amt, name ins_name, first_name, last_name, a.description,insurance_payment_distrib_id, check_insurance_no "
        sSql += " from insurance_payment_distribution a, insurance_payments b, insurance c, employees d "
        sSql += " where a.claim_id = " & ClaimId.ToString
        ' Comparing with Nothing means comparing with 0, so only a positive payment id adds a
        ' filter.
        If PaymentId > Nothing Then
            sSql += " and a.payment_id = " & PaymentId.ToString
        End If
        If DetailId > Nothing Then
            sSql += " and a.detail_id = " & DetailId.ToString
        End If
        sSql += " and a.insurance_payment_id = b.insurance_payment_id and b.insurance_id = c.insurance_id and a.create_employee_id = d.employee_id "
        sSql += " union all  select 'T',distrib_dt, trans_code, transfer_to, trans_amt, '', first_name, last_name, a.description,insurance_payment_distrib_id,null "
        sSql += " from insurance_payment_distribution a, employees d "
        sSql += " where a.claim_id = " & ClaimId.ToString
        If PaymentId > Nothing Then
            sSql += " and a.payment_id = " & PaymentId.ToString
        End If
        sSql += " and a.insurance_payment_id = 0 and a.create_employee_id = d.employee_id "
        ' Errors and status entries belong to the whole claim, so they are added only when the
        ' view is not narrowed to one line item (DetailId zero or negative).
        If DetailId <= 0 Then
            sSql += " union all select 'E', create_dt, description, null, null, null, null, null, null, null,null from patient_claims_errors where claim_id = " & ClaimId.ToString
            sSql += " union all select 'S', create_dt, status, null, null, null, null, null, null, null,null from patient_claims_status where claim_id = " & ClaimId.ToString
        End If
        ' Union column names come from the first select, so the error and status rows sort by
        ' their create_dt, which sits in the distrib_dt position, and fall between transactions by
        ' date.
        sSql += " order by distrib_dt,insurance_payment_distrib_id "
        dr = dbHelper.ExecuteReader(gDBConnection2, CommandType.Text, sSql)
        While dr.Read()
            thisRow = fgTransactions.Rows.Add()
            If sNullToEmpty(dr(0)) = "T" Then
                thisRow("colType") = sNullToEmpty(dr(0))
                thisRow("colDistribDt") = dtNullToEmpty(dr("distrib_dt")).ToString("MM/dd/yyyy")
                thisRow("colTrans") = sNullToEmpty(dr("trans_code"))
                ' Builds the visible transaction text step by step. For example, code PAY with
                ' check 1234 and transfer target SECONDARY gives "PAY #1234 - SECONDARY".
                If Not sNullToEmpty(dr("check_insurance_no")) = "" Then
                    thisRow("colTrans") = thisRow("colTrans") + " #" + sNullToEmpty(dr("check_insurance_no"))
                End If
                thisRow("code") = sNullToEmpty(dr("description"))
                If Not sNullToEmpty(dr("transfer_to")) = "" Then
                    thisRow("colTrans") = thisRow("colTrans") + " - " + sNullToEmpty(dr("transfer_to"))
                End If
                ' A null amount is shown as 0.
                thisRow("colAmount") = decNullToZero(dr("trans_amt"))
                thisRow("colInsurance") = sNullToEmpty(dr("ins_name"))
                thisRow("colEmployee") = sNullToEmpty(dr("last_name")) + ", " + sNullToEmpty(dr("first_name"))
                ' The distribution id and the undecorated transaction code go into their own
                ' columns because miReverse_Click reads them back from there.
                thisRow("InsurancePaymentDistribId") = intNullToEmpty(dr("insurance_payment_distrib_id"))
                thisRow("colTransCode") = sNullToEmpty(dr("trans_code"))
            ElseIf sNullToEmpty(dr(0)) = "E" Then
                ' Row-level merging overrides the grid's FixedOnly setting, so adjacent cells with
                ' equal content in this row can merge. The Error style set below marks the row
                ' visually.
                thisRow.AllowMerging = True
                thisRow("colDistribDt") = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
                thisRow("colType") = sNullToEmpty(dr(0))
                thisRow("colDistribDt") = dtNullToEmpty(dr("distrib_dt")).ToString("MM/dd/yyyy")
                ' For error rows this column holds the error description, and for status rows the
                ' status text, since both sit in the trans_code position of the union.
                thisRow("colTrans") = sNullToEmpty(dr("trans_code"))
                thisRow.Style = fgTransactions.Styles("Error")
            ElseIf sNullToEmpty(dr(0)) = "S" Then
                thisRow.AllowMerging = True
                thisRow("colDistribDt") = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
                thisRow("colType") = sNullToEmpty(dr(0))
                thisRow("colDistribDt") = dtNullToEmpty(dr("distrib_dt")).ToString("MM/dd/yyyy")
                thisRow("colTrans") = sNullToEmpty(dr("trans_code"))
                thisRow.Style = fgTransactions.Styles("Status")
            End If
        End While
        dr.Close()
    End Sub
    ''' <summary>
    ''' Lists each EDI batch the claim was sent in, oldest first, by joining submitted_edi_file to
    ''' submitted_claim on batch_id. The CurrentTrans fields are set here too, to the same values
    ''' the row-change handler passes to PopulateTransactions.
    ''' </summary>
    Private Sub PopulateSubmissions(ByVal ClaimId As Integer, ByVal PaymentId As Integer, ByVal DetailId As Integer)
        If ClaimId = Nothing Then
            Exit Sub
        End If
        Dim thisRow As Row
        Dim sSql As String
        Dim dr As SqlDataReader
        CurrentTransClaimId = ClaimId
        CurrentTransPaymentId = PaymentId
        CurrentTransDetailId = DetailId
        fgSubmissions.Rows.RemoveRange(1, fgSubmissions.Rows.Count - 1)
        fgSubmissions.AllowMerging = AllowMergingEnum.FixedOnly

        sSql = "select a.batch_name, a.batch_id, a.total_claims, a.create_dt "
        sSql += " from submitted_edi_file a, submitted_claim b "
        sSql += " where a.batch_id = b.batch_id and b.claim_id = " & ClaimId.ToString
        sSql += " order by create_dt "
        dr = dbHelper.ExecuteReader(gDBConnection2, CommandType.Text, sSql)
        While dr.Read()
            thisRow = fgSubmissions.Rows.Add()
            ' The batch id fills both colId and colBatchId.
            thisRow("colId") = intNullToEmpty(dr("Batch_id"))
            thisRow("colBatchId") = intNullToEmpty(dr("Batch_id"))
            thisRow("colFileName") = sNullToEmpty(dr("Batch_name"))
            thisRow("colTotalClaims") = intNullToEmpty(dr("total_claims"))
            thisRow("colSubmissionDt") = dtNullToEmpty(dr("create_dt"))
        End While
        dr.Close()
    End Sub
    ''' <summary>
    ''' Row 0 is the header, so header clicks are ignored. Column 0 of the claims list holds the
    ''' claim id, and passing Nothing for payment and detail gives the unfiltered history, including
    ''' errors and status entries.
    ''' </summary>
    Private Sub fgClaimsList_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgClaimsList.RowColChange
        If fgClaimsList.Row <= 0 Then
            Exit Sub
        End If
        PopulateTransactions(fgClaimsList(fgClaimsList.Row, 0), Nothing, Nothing)
        ShowClaimErrors()
        PopulateSubmissions(fgClaimsList(fgClaimsList.Row, 0), Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' The modal editor is opened for the selected claim, and after it closes Populate re-queries
    ''' the list so any edits show.
    ''' </summary>
    Private Sub pbEditClaim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbEditClaim.Click
        If fgClaimsList.Row <= 0 Then Exit Sub
        Dim frm As New ClaimEditvb(fgClaimsList(fgClaimsList.Row, "ClaimId"), fgClaimsList(fgClaimsList.Row, "ClaimNo"), fgClaimsList(fgClaimsList.Row, "PatientId"))
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.TopMost = True
        frm.ShowDialog()
        Populate()
    End Sub

    ''' <summary>
    ''' Opens patient details for the selected row's patient, case and claim ids.
    ''' </summary>
    Private Sub miGetPatientInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miGetPatientInfo.Click
        If fgClaimsList.Row <= 0 Then Exit Sub
        Dim PatientId As Integer = fgClaimsList(fgClaimsList.Row, "PatientId")
        Dim CaseId As Integer = fgClaimsList(fgClaimsList.Row, "CaseId")
        Dim ClaimDiagnosiId As Integer = fgClaimsList(fgClaimsList.Row, "ClaimId")
        Dim pinfo As New PatientDetails(PatientId, CaseId, ClaimDiagnosiId)
        pinfo.ShowDialog()
    End Sub

    Private Sub miTimelyReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miTimelyReport.Click
        If fgClaimsList.Row <= 0 Then Exit Sub
        Dim PatientId As Integer = fgClaimsList(fgClaimsList.Row, "PatientId")
        Dim CaseId As Integer = fgClaimsList(fgClaimsList.Row, "CaseId")
        Dim ClaimDiagnosiId As Integer = fgClaimsList(fgClaimsList.Row, "ClaimId")
        ' The claim id is placed only in the global gTempInteger1; the viewer itself receives the
        ' patient id, the case id and Nothing.
        gTempInteger1 = ClaimDiagnosiId

        Dim frm As New SchedulerShared.ReportViewer(SchedulerShared.ReportViewer.ReportType.rptEOB, PatientId, CaseId, Nothing, gSchedulerReports.GetC1Report(SchedulerShared.ReportViewer.ReportType.rptEOB))
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' The context menu is cleared on every mouse press and set again only for the right button, so
    ''' other buttons never open it.
    ''' </summary>
    Private Sub fgTransactions_BeforeMouseDown(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles fgTransactions.BeforeMouseDown
        fgTransactions.ContextMenu = Nothing

        If e.Button = MouseButtons.Right Then
            fgTransactions.ContextMenu = ContextMenu2

        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then checks that no selected 'T' row shares its date with an
    ''' unselected 'T' row, because reversals must cover a whole date. It collects the selected
    ''' distribution ids and reads their payment and detail pairs before reversing each selected
    ''' row. Then it validates each pair, reapplies unused patient payments, updates the claim
    ''' balances and refreshes the grid.
    ''' </summary>
    Private Sub miReverse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miReverse.Click
        Dim ret As Integer = MessageBox.Show("Are you sure you wish to reverse the selected items?", "Reverse Transactions", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If ret = DialogResult.No Then Exit Sub
        Dim rw As Row
        Dim rw2 As Row
        Dim DidSameDateError As Boolean
        Dim RowCount As Integer = 0
        Dim RowCount2 As Integer = 0
        Dim distribDate As String
        Dim InsurancePaymentDistribList As String = ""
        ' RowCount skips row 0, the header.
        For Each rw In fgTransactions.Rows
            If RowCount > 0 Then
                If rw("colType") = "T" Then
                    If rw.Selected Then
                        distribDate = rw("colDistribDt")
                        For Each rw2 In fgTransactions.Rows
                            If RowCount2 > 0 Then
                                If rw2("colType") = "T" Then
                                    ' Dates are compared as their MM/dd/yyyy text. If two 'T' rows
                                    ' share a date and only one is selected, the flag is set and
                                    ' the whole reversal is refused.
                                    If rw2.Selected = False And rw2("colDistribDt") = distribDate Then
                                        DidSameDateError = True
                                    End If
                                End If
                            End If
                            RowCount2 += 1
                        Next
                    End If
                    If DidSameDateError Then
                        Exit For
                    End If
                    ' Builds a comma-separated id list such as "17, 23, 40" for the SQL IN clause
                    ' below.
                    If rw.Selected And InsurancePaymentDistribList = "" Then
                        InsurancePaymentDistribList = rw("InsurancePaymentDistribId").ToString
                    ElseIf rw.Selected Then
                        InsurancePaymentDistribList += ", " + rw("InsurancePaymentDistribId").ToString
                    End If

                End If
            End If
            RowCount += 1
        Next
        If DidSameDateError Then
            MessageBox.Show("All transaction items performed on the same date must be reversed at the same time.", "Reverse Transactions", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' If no 'T' row was selected, the method returns without changing anything.
        If InsurancePaymentDistribList = "" Then Exit Sub

        ' The distinct payment and detail pairs are read before any reversal runs; the two
        ' ArrayLists stay parallel by index.
        Dim sql As String = "select distinct payment_id, detail_id from insurance_payment_distribution "
        sql += " where insurance_payment_distrib_id in ( " + InsurancePaymentDistribList + ")"
        Dim dr As SqlDataReader

        Dim paymentid As Integer
        Dim detailid As Integer
        Dim paymentIdList As New ArrayList
        Dim detailidList As New ArrayList
        dr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sql)
        While dr.Read()
            paymentid = intNullToEmpty(dr("payment_id"))
            detailid = intNullToEmpty(dr("detail_id"))
            paymentIdList.Add(paymentid)
            detailidList.Add(detailid)
        End While
        dr.Close()

        ' Each selected row is passed to ReverseInsurancePaymentTrans with its distribution id and
        ' its undecorated transaction code.
        For Each rw In fgTransactions.Rows.Selected
            ReverseInsurancePaymentTrans(rw("InsurancePaymentDistribId"), rw("colTransCode"))

        Next
        Dim i As Integer = 0
        ' paymentIdList(i) and detailidList(i) form one pair read from the same row.
        While i < paymentIdList.Count
            paymentid = paymentIdList(i)
            detailid = detailidList(i)
            ValidateReversedLineItem(paymentid, detailid)
            i += 1
        End While


        'get patient and case
        Dim PatientId As Integer
        Dim CaseId As Integer
        ' Only the first matching row supplies the patient and case; if there is none, both stay
        ' 0.
        sql = "select b.patient_id, b.case_id from patient_claims_payments a, patient_payment b "
        sql += " where a.payment_id = b.payment_id and a.claim_id = " + CurrentTransClaimId.ToString
        dr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sql)
        If dr.Read() Then
            PatientId = intNullToEmpty(dr("patient_id"))
            CaseId = intNullToEmpty(dr("case_id"))
        End If
        dr.Close()
        ApplyUnusedPatientPaymentToPatientResponsibility(PatientId, CaseId, True, False, 0)

        ' Balances are updated after the reversals, and the grid is then rebuilt with the filters
        ' saved by the last population.
        UpdateClaimBalances(CurrentTransClaimId)

        PopulateTransactions(CurrentTransClaimId, CurrentTransPaymentId, CurrentTransDetailId)
    End Sub
    ''' <summary>
    ''' Returns "first last" for the patient, or an empty string when no row is found. A null part
    ''' becomes empty, so a missing first name leaves a leading space.
    ''' </summary>
    Private Function GetPatientName(ByVal PatientId As Integer) As String
        Dim sql As String
        Dim dr As SqlDataReader
        Dim RetSTring As String = ""
        sql = "select first_name,last_name from patient where patient_id = " & PatientId.ToString
        dr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sql)
        If dr.Read() Then
            RetSTring = sNullToEmpty(dr("first_name")) + " " + sNullToEmpty(dr("last_name"))
        End If
        dr.Close()
        Return RetSTring
    End Function
    ''' <summary>
    ''' Handles clicks on any claim-item grid passed as sender. Columns 5, 6 and 7 of the clicked
    ''' row supply the claim, payment and detail ids, which narrow the transaction grid to that
    ''' item.
    ''' </summary>
    Private Sub fgClaimItemsClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim fg As C1FlexGrid = sender
        Dim CurrentRow, CurrentCol As Integer
        If fg.Row < 1 Then
            Exit Sub
        End If
        CurrentRow = fg.Row
        CurrentCol = fg.Col
        PopulateTransactions(fg(CurrentRow, 5), fg(CurrentRow, 6), fg(CurrentRow, 7))

    End Sub
    ''' <summary>
    ''' Prints fgClaimsList in landscape, fitted to page width, through a C1 preview dialog.
    ''' </summary>
    Private Sub pbPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbPrint.Click
        Dim strHeader As String = "Claims List - " + cmbStatus.Text
        Dim tp As New C1DockingTabPage
        Dim fg As C1FlexGrid = fgClaimsList
        Dim dlg As C1.Win.C1Preview.C1PrintPreviewDialog
        If fg Is Nothing Then
            MessageBox.Show("Could not find data to print")
            Exit Sub
        End If
        If cbUseDates.Checked = True Then
            ' The tab characters split the C1FlexGrid header into left, center and right parts.
            ' With dates on, the title takes the first line, and the next line carries the date
            ' range in the center and today's date on the right.
            strHeader += Chr(13) + Chr(10) + Chr(9) + "From Date: " + dtpFromDate.Value.ToString("MM/dd/yyyy") + "    " + "To Date: " + dtpToDate.Value.ToString("MM/dd/yyyy") + Chr(9) + Now.ToShortDateString()
        Else
            strHeader = Chr(9) + strHeader + Chr(9) + Now.ToShortDateString()
        End If
        fg.PrintParameters.PrintDocument.DefaultPageSettings.Landscape = True
        fg.PrintParameters.Header = strHeader
        ' {0} and {1} are replaced with the page number and the page count.
        fg.PrintParameters.Footer = Chr(9) + "Page {0} of {1}"
        fg.PrintParameters.PrintGridFlags = C1.Win.C1FlexGrid.PrintGridFlags.FitToPageWidth
        fg.PrintParameters.PrintDocument.DocumentName = gnCurrentPatientName
        dlg = New C1.Win.C1Preview.C1PrintPreviewDialog
        dlg.Document = fg.PrintParameters.PrintDocument

        ' Hides the navigation, search, status bar and most toolbar items, leaving a plain preview
        ' with printing.
        dlg.PrintPreviewControl.NavigationPanelVisible = False
        dlg.PrintPreviewControl.PreviewTextSearchPanel.Visible = False
        dlg.PrintPreviewControl.StatusBarVisible = False
        dlg.PrintPreviewControl.ToolBars.File.Open.Visible = False
        dlg.PrintPreviewControl.ToolBars.File.Reflow.Visible = False
        dlg.PrintPreviewControl.ToolBars.Navigation.HistoryPrev.Visible = False
        dlg.PrintPreviewControl.ToolBars.Navigation.HistoryNext.Visible = False
        dlg.PrintPreviewControl.ToolBars.Page.ToolStrip.Visible = False
        dlg.PrintPreviewControl.ToolBars.Text.ToolStrip.Visible = False
        dlg.PrintPreviewControl.ToolBars.Zoom.DropZoomFactor.Visible = False
        dlg.PrintPreviewControl.ToolBars.Zoom.ZoomFactor.Visible = False
        dlg.PrintPreviewControl.ToolBars.Zoom.ZoomTool.Visible = False
        dlg.ShowDialog()
    End Sub
    ''' <summary>
    ''' Appends each entry of the office combo's value table as a "Case - " item, shifting its code
    ''' up by 1000, so code 5 becomes 1005. ind starts at 0 and runs through the upper bound
    ''' inclusive, so an empty description array (upper bound -1) adds nothing.
    ''' </summary>
    Private Sub AddCAseOfficeOptions()
        Dim ind As Integer
        While Not ind > ComboBoxValues(cmbOffice.ZComboBoxID).Description.GetUpperBound(0)
            cmbOffice.AddItem(ComboBoxValues(cmbOffice.ZComboBoxID).nCodeValue(ind) + 1000, "Case - " & ComboBoxValues(cmbOffice.ZComboBoxID).Description(ind))

            ind += 1
        End While
    End Sub

End Class
