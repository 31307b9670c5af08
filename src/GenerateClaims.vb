' Finds billable charges that have no claim yet, lists them in a grid with a tick box on each row,
' and sends the ticked rows to GeneratePatientClaims. With the visit box unticked, the search
' reads existing payment detail rows whose claim_generated is null, and generating passes their
' detail ids. With it ticked, the search reads visit charges that have no matching unreversed
' payment line. Generating then inserts a payment header for each visit and a detail row for each
' charge, and claims on the new detail ids. Grid columns 0, 1 and 2 hold the parent id, the child
' id and the tick flag, so a search must fill the grid before generating reads it.
' CreateFeeHistoryOnly forces visit mode and stops after the inserts.
Imports Melralin.Solutions
Imports Melralin.Solutions.swdbhelper
Imports melralin.solutions.globals
Imports SchedulerGlobals

Public Class GenerateClaims

    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard

    ''' <summary>
    ''' Set only by CreateFeeHistoryOnly. It swaps the visit query, changes which balance columns
    ''' get the charge, and skips claim generation.
    ''' </summary>
    Private _CreateFeeHistoryOnly As Boolean

    ''' <summary>
    ''' Each filter combo gets an extra "ALL" item with value 0. Every filter below applies only
    ''' when SelectedValue is greater than 0, so "ALL" means no filter.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        cmbInsurance.LoadComboBox()
        cmbOffice.LoadComboBox()
        cmbProvider.LoadComboBox()
        cmbType.LoadComboBox()
        dtpFromDate.bSkipValueChangedFormating = True
        dtpToDate.bSkipValueChangedFormating = True

        cmbInsurance.AddItem(0, "ALL")
        cmbOffice.AddItem(0, "ALL")
        cmbProvider.AddItem(0, "ALL")
        cmbType.AddItem(0, "ALL")

        ' Row 0 is the header. The two captions below contain a line break, so the row is made
        ' tall enough for two lines.
        fgPendingCharges.Rows(0).Height = 40
        fgPendingCharges.Cols("DateOfService").Caption = "Date Of" & vbCrLf & "Service"
        fgPendingCharges.Cols("ChargeAmt").Caption = "Charge" & vbCrLf & "Amount"
    End Sub

    ''' <summary>
    ''' Call this before the form is used. With the visit box ticked and locked, both the search and
    ''' generate buttons always take the visit paths. The reset-flag button is hidden.
    ''' </summary>
    Public Sub CreateFeeHistoryOnly()
        _CreateFeeHistoryOnly = True
        cbSearchVisits.Checked = True
        cbSearchVisits.Enabled = False
        Me.Text = "Create Fee History"
        pbResetGenerateFlag.Visible = False
    End Sub
    ''' <summary>
    ''' The NextPayment style must exist before any search, because both search routines look it up
    ''' by name to shade alternate groups of rows. gClaimsCreated is cleared at the start of each
    ''' session on this form.
    ''' </summary>
    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean

        cmbInsurance.SelectedValue = 0
        cmbOffice.SelectedValue = 0
        cmbProvider.SelectedValue = 0
        cmbType.SelectedValue = 0
        fgPendingCharges.Styles.Add("NextPayment")
        fgPendingCharges.Styles("NextPayment").BackColor = Color.Lavender

        gClaimsCreated.Clear()
        Return True
    End Function

    ''' <summary>
    ''' Payment mode collects the detail ids from column 1 of the ticked rows. Visit mode hands off
    ''' completely to GenerateClaimsFromVisits.
    ''' </summary>
    Private Sub pbGenerateClaims_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbGenerateClaims.Click

        Dim a As Integer
        Dim x As Integer
        Dim j As Integer
        Dim AList As New ArrayList

        If cbSearchVisits.Checked Then
            GenerateClaimsFromVisits()
            Exit Sub
        End If

        Dim f As New melralin.solutions.globals.StatusMessage("Claims Processing Started...may take several minutes.")

        ' The "u" format starts with yyyy-MM-dd, so comparing the first 10 characters as strings
        ' orders the dates correctly and ignores the time of day.
        If Me.dtpFromDate.Value.ToString("u").Substring(0, 10) > Me.dtpToDate.Value.ToString("u").Substring(0, 10) Then
            MessageBox.Show("From Date cannot be greater than To Date.", "Generate Validation", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' j starts at 0 but row 0 is the header, so only rows 1 and up are read. x counts the
        ' ticked rows, which decides whether generation runs.
        Do While j < fgPendingCharges.Rows.Count
            If j > 0 Then
                If fgPendingCharges(j, 2) = True Then
                    x = x + 1
                    AList.Add(fgPendingCharges(j, 1))
                End If
            End If
            j = j + 1
        Loop

        If x = 0 Then
            MessageBox.Show("There are no charges selected.  No claims will be generated", "Generate Validation", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            HourGlass(True)
            f.StartPosition = FormStartPosition.CenterScreen
            f.Show()
            f.Refresh()
            ' The result is the count returned by GeneratePatientClaims and is shown as is. The
            ' status form stays open until the call returns.
            a = GeneratePatientClaims(dtpFromDate.Value, dtpToDate.Value, 0, cmbInsurance.SelectedValue, cmbOffice.SelectedValue, cmbProvider.SelectedValue, _
             cmbType.SelectedValue, Me.cbIncludePriorDates.Checked, 0, AList)
            txtClaimsGenerated.Text = a.ToString
            HourGlass(False)
            f.Close()

        End If


    End Sub

    Private Sub pbResetGenerateFlag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbResetGenerateFlag.Click
        ' This button will reset the generate claims flag in case a previous session has died and did not reset it.

        If MessageBox.Show("Are you sure you wish to reset the Generating Claims flag?  Make sure claims are not processing on any other machine.", "Claims Validation", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Exit Sub
        Else
            Dim s As String
            ' The statement has no WHERE clause, so it sets the flag on every row of
            ' scheduler_settings. A failure is shown as the full exception text instead of being
            ' raised.
            s = "update scheduler_settings set generating_claims = 'N'"
            Try
                dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, s)
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            End Try

        End If


    End Sub

    ''' <summary>
    ''' Payment mode: lists unclaimed, unreversed payment detail lines and rebuilds the grid each
    ''' time.
    ''' </summary>
    Private Sub pbSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSearch.Click
        Dim iLast As Integer
        Dim dr As SqlClient.SqlDataReader
        Dim iRow As C1.Win.C1FlexGrid.Row
        Dim iColor As Integer = 1
        Dim iCount As Integer


        If cbSearchVisits.Checked Then
            PopulateFromVisits()
            Exit Sub
        End If

        Dim sSql As String
        ' Everything below the header is removed. With only the header present, the count to
        ' remove is 0 and nothing changes.
        fgPendingCharges.Rows.RemoveRange(1, fgPendingCharges.Rows.Count - 1)

        ' A line qualifies when its code is a Billing code filed to insurance, its total is above
        ' 0, its payment is neither reversed nor claimed, and its case has an insurer and billing
        ' is not suspended. A line is excluded if an insurance_modifiers row tells that insurer
        ' not to file that code.
        sSql = "select a.payment_id, b.detail_id, c.insurance_id, c.provider_id, a.case_id, "
        sSql &= " a.payment_dt, a.payment_id, b.total_amt, e.last_name + ', ' + e.first_name patname, f.name insname, g.last_name + ', ' + g.first_name provname, cpt_code, alternate_code "
        sSql &= " from patient_payment a, patient_payment_detail b, cases c, cpt_codes d, patient e, insurance f, providers g "
        sSql &= " where a.payment_id = b.payment_id and a.patient_id = c.patient_id and a.case_id = c.case_id "
        sSql &= " and b.cpt_code_id = d.cpt_code_id and d.type = 'Billing' and file_to_insurance = 'Y' and b.total_amt > 0 and a.reversed is null "
        sSql &= " and a.claim_generated is null and c.insurance_id > 0 and (c.suspend_billing != 'Y' or c.suspend_billing is null) "
        sSql &= " and a.patient_id = e.patient_id and c.insurance_id = f.insurance_id and c.provider_id = g.provider_id "
        sSql &= " and not exists (select * from insurance_modifiers m where m.insurance_id = c.insurance_id and m.cpt_code_id = b.cpt_code_id and dont_file_to_insurance = 'Y')"

        ' The date filter applies only when both pickers hold a real date. Including prior dates
        ' drops the lower bound. BETWEEN is inclusive at both ends.
        If Me.dtpFromDate.Value <> Date.MinValue And Me.dtpToDate.Value <> Date.MinValue Then
            If Me.cbIncludePriorDates.Checked Then
                sSql &= " and payment_dt <= '" & Me.dtpToDate.Value.ToString("u").Substring(0, 10) & "' "
            Else
                sSql &= " and payment_dt between '" & Me.dtpFromDate.Value.ToString("u").Substring(0, 10) & "' and '" & Me.dtpToDate.Value.ToString("u").Substring(0, 10) & "' "
            End If
        End If

        If cmbInsurance.SelectedValue > 0 Then
            sSql &= " and c.insurance_id = " & cmbInsurance.SelectedValue.ToString
        End If

        If cmbOffice.SelectedValue > 0 Then
            sSql &= " and a.office_id = " & cmbOffice.SelectedValue.ToString
        End If

        If cmbProvider.SelectedValue > 0 Then
            sSql &= " and c.provider_id = " & cmbProvider.SelectedValue.ToString
        End If

        If cmbType.SelectedValue > 0 Then
            sSql &= " and c.case_type_id = " & cmbType.SelectedValue.ToString
        End If

        ' The patient filter needs both the name and the id text, which PatientReferral fills
        ' together.
        If cbUsePatient.Checked Then
            If txtPatient.Text <> "" And txtPatientId.Text <> "" Then
                sSql &= " and a.patient_id = " & txtPatientId.Text
            End If
        End If

        ' Sorting by date, then patient, then payment keeps the lines of one payment next to each
        ' other, and the shading below depends on that.
        sSql &= " order by a.payment_dt desc, a.patient_id, a.payment_id"

        dr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSql)
        Do While dr.Read()
            iRow = fgPendingCharges.Rows.Add
            ' iColor flips each time the payment id changes, and only groups with iColor 1 are
            ' shaded. For payment ids 7, 7, 9, the first id flips iColor from 1 to 0, so rows 1
            ' and 2 stay plain and row 3 turns lavender.
            If iLast <> intNullToEmpty(dr("payment_id")) Then
                If iColor = 1 Then
                    iColor = 0
                Else
                    iColor = 1
                End If
                iLast = intNullToEmpty(dr("payment_id"))
            End If
            If iColor = 1 Then
                iRow.Style = fgPendingCharges.Styles("NextPayment")
            End If
            ' Column 1 gets the detail id that pbGenerateClaims_Click collects. Column 2 starts
            ' ticked, so every listed line is selected by default.
            iRow.Item(0) = intNullToEmpty(dr("payment_id"))
            iRow.Item(1) = intNullToEmpty(dr("detail_id"))
            iRow.Item(2) = True
            iRow.Item("DateOfService") = dtNullToEmpty(dr("payment_dt")).ToShortDateString
            iRow.Item("Code") = sNullToEmpty(dr("cpt_code"))
            iRow.Item("Patient") = sNullToEmpty(dr("patname"))
            iRow.Item("Insurance") = sNullToEmpty(dr("insname"))
            iRow.Item("ChargeAmt") = decNullToZero(dr("total_amt"))
            iRow.Item("Provider") = sNullToEmpty(dr("provname"))
            iCount = iCount + 1
        Loop
        dr.Close()
        txtTotalItems.Text = iCount.ToString

    End Sub


    Private Sub pbSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSelectAll.Click
        SelectDeselectAllByType(True)
    End Sub

    Private Sub pbDeselectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbDeselectAll.Click
        SelectDeselectAllByType(False)
    End Sub

    ''' <summary>
    ''' Starts at 1 to leave the header row alone, then sets the tick column on every data row.
    ''' </summary>
    Private Sub SelectDeselectAllByType(ByVal Operation As Boolean)
        Dim I As Integer = 1

        Dim AList As New ArrayList

        Do While I < fgPendingCharges.Rows.Count
            fgPendingCharges(I, 2) = Operation
            I = I + 1
        Loop

    End Sub

    ''' <summary>
    ''' The search dialog is modal. Its PatientReferral event fills the patient fields that the
    ''' cbUsePatient filter reads.
    ''' </summary>
    Private Sub btnPatientSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPatientSearch.Click
        Dim f As New Chirowrite.patient.PatientSearch(Search_Type.Patient)

        AddHandler f.PatientReferral, AddressOf Me.PatientReferral
        f.StartPosition = FormStartPosition.CenterScreen
        f.TopMost = True
        f.ShowDialog()
    End Sub

    ''' <summary>
    ''' The id is stored as text and later appended directly into both search queries.
    ''' </summary>
    Private Sub PatientReferral(ByVal PatientId As Integer, ByVal PatientName As String)
        txtPatient.Text = PatientName
        txtPatientId.Text = PatientId.ToString

    End Sub

    ''' <summary>
    ''' Visit mode: lists visit charges with their prices and the hidden columns
    ''' GenerateClaimsFromVisits needs for its inserts.
    ''' </summary>
    Private Sub PopulateFromVisits()
        Dim iLast As Integer
        Dim dr As SqlClient.SqlDataReader
        Dim iRow As C1.Win.C1FlexGrid.Row
        Dim iColor As Integer = 1
        Dim iCount As Integer
        Dim iDefaultFeeProfileId As Integer

        Dim sSql As String
        Dim drFee As SqlClient.SqlDataReader
        Dim sNumberOfItems As String
        Dim iNumberOfItems As Integer

        ' The first profile marked as default is used to price charges whose case has no fee
        ' profile. If none is marked, the id stays 0.
        sSql = "select fee_profile_id from fee_profiles where default_fee_profile = 'Y'"
        dr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSql)
        If dr.Read Then
            iDefaultFeeProfileId = intNullToEmpty(dr("fee_profile_id"))
        End If
        dr.Close()

        fgPendingCharges.Rows.RemoveRange(1, fgPendingCharges.Rows.Count - 1)

        ' The NOT EXISTS clause drops a charge once an unreversed payment exists for the same
        ' patient, case, date and code. Charges generated here therefore disappear from later
        ' searches. The LEFT JOIN leaves fee_amt null when the case's profile has no price for the
        ' code.
        sSql = " SELECT a.visit_id, b.charge_id, c.insurance_id, c.provider_id, a.case_id, a.visit_date, h.fee_amt, e.last_name + ', ' + e.first_name patname,  "
        sSql &= " f.name insname, g.last_name + ', ' + g.first_name provname, d.cpt_code, d.alternate_code, c.fee_profile_id, b.cpt_code_id, b.item_count, a.patient_id, "
        sSql &= " c.office_id "
        sSql &= " FROM visits a "
        sSql &= " INNER JOIN phys_exam_charges b ON a.visit_id = b.visit_id "
        sSql &= " INNER JOIN cases c ON a.patient_id = c.patient_id AND a.case_id = c.case_id "
        sSql &= " INNER JOIN cpt_codes d ON b.cpt_code_id = d.cpt_code_id "
        sSql &= " INNER JOIN patient e ON a.patient_id = e.patient_id "
        sSql &= " INNER JOIN insurance f ON c.insurance_id = f.insurance_id "
        sSql &= " INNER JOIN providers g ON c.provider_id = g.provider_id "
        sSql &= " LEFT OUTER JOIN fee_profiles_cpt_amt h ON c.fee_profile_id = h.fee_profile_id AND d.cpt_code_id = h.cpt_code_id "
        sSql &= " WHERE d.type = 'Billing' AND d.file_to_insurance = 'Y' AND c.insurance_id > 0 "
        sSql &= " AND NOT EXISTS (SELECT * FROM patient_payment "
        sSql &= " INNER JOIN patient_payment_detail ON patient_payment.payment_id = patient_payment_detail.payment_id "
        sSql &= " WHERE patient_payment.patient_id = a.patient_id AND patient_payment.case_id = a.case_id AND patient_payment.payment_dt = a.visit_date  "
        sSql &= " AND patient_payment_detail.cpt_code_id = b.cpt_code_id AND patient_payment.reversed IS NULL) "

        ' Fee history mode replaces the whole query. The Insurance column shows the name of the
        ' patient linked through the case's referral_id. Because that join is an inner join, cases
        ' without a matching referral drop out. The insurance conditions are also removed. The
        ' filters below are added to whichever query was chosen.
        If _CreateFeeHistoryOnly Then
            sSql = " SELECT a.visit_id, b.charge_id, c.insurance_id, c.provider_id, a.case_id, a.visit_date, h.fee_amt, e.last_name + ', ' + e.first_name patname,  "
            sSql &= " f.last_name + ', ' + f.first_name insname, g.last_name + ', ' + g.first_name provname, d.cpt_code, d.alternate_code, c.fee_profile_id, b.cpt_code_id, b.item_count, a.patient_id, "
            sSql &= " c.office_id "
            sSql &= " FROM visits a "
            sSql &= " INNER JOIN phys_exam_charges b ON a.visit_id = b.visit_id "
            sSql &= " INNER JOIN cases c ON a.patient_id = c.patient_id AND a.case_id = c.case_id "
            sSql &= " INNER JOIN cpt_codes d ON b.cpt_code_id = d.cpt_code_id "
            sSql &= " INNER JOIN patient e ON a.patient_id = e.patient_id "
            sSql &= " INNER JOIN patient f ON c.referral_id = f.patient_id "
            sSql &= " INNER JOIN providers g ON c.provider_id = g.provider_id "
            sSql &= " LEFT OUTER JOIN fee_profiles_cpt_amt h ON c.fee_profile_id = h.fee_profile_id AND d.cpt_code_id = h.cpt_code_id "
            sSql &= " WHERE d.type = 'Billing' "
            sSql &= " AND NOT EXISTS (SELECT * FROM patient_payment "
            sSql &= " INNER JOIN patient_payment_detail ON patient_payment.payment_id = patient_payment_detail.payment_id "
            sSql &= " WHERE patient_payment.patient_id = a.patient_id AND patient_payment.case_id = a.case_id AND patient_payment.payment_dt = a.visit_date  "
            sSql &= " AND patient_payment_detail.cpt_code_id = b.cpt_code_id AND patient_payment.reversed IS NULL) "
        End If

        If Me.dtpFromDate.Value <> Date.MinValue And Me.dtpToDate.Value <> Date.MinValue Then
            If Me.cbIncludePriorDates.Checked Then
                sSql &= " and visit_date <= '" & Me.dtpToDate.Value.ToString("u").Substring(0, 10) & "' "
            Else
                sSql &= " and visit_date between '" & Me.dtpFromDate.Value.ToString("u").Substring(0, 10) & "' and '" & Me.dtpToDate.Value.ToString("u").Substring(0, 10) & "' "
            End If
        End If

        If cmbInsurance.SelectedValue > 0 Then
            sSql &= " and c.insurance_id = " & cmbInsurance.SelectedValue.ToString
        End If

        If cmbOffice.SelectedValue > 0 Then
            sSql &= " and a.office_id = " & cmbOffice.SelectedValue.ToString
        End If

        If cmbProvider.SelectedValue > 0 Then
            sSql &= " and c.provider_id = " & cmbProvider.SelectedValue.ToString
        End If

        If cmbType.SelectedValue > 0 Then
            sSql &= " and c.case_type_id = " & cmbType.SelectedValue.ToString
        End If

        If cbUsePatient.Checked Then
            If txtPatient.Text <> "" And txtPatientId.Text <> "" Then
                sSql &= " and a.patient_id = " & txtPatientId.Text
            End If
        End If

        ' Charges of one visit stay together. Generation starts a new payment header whenever the
        ' visit id in column 0 changes, so this order keeps each visit under one header.
        sSql &= " ORDER BY a.visit_date DESC, a.patient_id, a.visit_id, b.charge_id "

        dr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSql)
        Do While dr.Read()
            iRow = fgPendingCharges.Rows.Add
            ' Shading alternates per visit, the same way the payment search alternates per
            ' payment.
            If iLast <> intNullToEmpty(dr("visit_id")) Then
                If iColor = 1 Then
                    iColor = 0
                Else
                    iColor = 1
                End If
                iLast = intNullToEmpty(dr("visit_id"))
            End If
            If iColor = 1 Then
                iRow.Style = fgPendingCharges.Styles("NextPayment")
            End If

            ' item_count is read as text. A blank or non-numeric value counts as 1, and a numeric
            ' one is converted to Integer on assignment. For example, "3" with a fee of 25.00
            ' gives a ChargeAmt of 75.00.
            iNumberOfItems = 1
            sNumberOfItems = sNullToEmpty(dr("item_count")).Trim
            If IsNumeric(sNumberOfItems) Then
                iNumberOfItems = sNumberOfItems
            End If

            ' Column 1 holds the CPT code id rather than the charge id, because generation writes
            ' it as the detail's cpt_code_id.
            iRow.Item(0) = intNullToEmpty(dr("visit_id"))
            iRow.Item(1) = intNullToEmpty(dr("cpt_code_id"))
            iRow.Item(2) = True
            iRow.Item("DateOfService") = dtNullToEmpty(dr("visit_date")).ToShortDateString
            iRow.Item("Code") = sNullToEmpty(dr("cpt_code"))
            iRow.Item("Patient") = sNullToEmpty(dr("patname"))
            iRow.Item("Insurance") = sNullToEmpty(dr("insname"))
            iRow.Item("ChargeAmt") = decNullToZero(dr("fee_amt")) * iNumberOfItems
            iRow.Item("Provider") = sNullToEmpty(dr("provname"))
            iRow.Item("FeeProfileId") = intNullToEmpty(dr("fee_profile_id"))
            iRow.Item("PatientId") = intNullToEmpty(dr("patient_id"))
            iRow.Item("OfficeId") = intNullToEmpty(dr("office_id"))
            iRow.Item("CaseId") = intNullToEmpty(dr("case_id"))
            iRow.Item("VisitDate") = dtNullToEmpty(dr("visit_date"))
            ' ItemCount keeps the raw text for generation to parse again. Amt keeps the unit
            ' price, while ChargeAmt holds the total.
            iRow.Item("ItemCount") = sNullToEmpty(dr("item_count")).Trim
            iRow.Item("Amt") = decNullToZero(dr("fee_amt"))
            ' When the case has no fee profile, the price comes from the default profile. That
            ' lookup uses the second connection because the main reader is still open. If no price
            ' is found, both amounts stay 0. FeeProfileId is set to the default either way, so the
            ' inserted header records it.
            If intNullToEmpty(dr("fee_profile_id")) = 0 Then
                sSql = "select fee_amt from fee_profiles_cpt_amt where fee_profile_id = " & iDefaultFeeProfileId.ToString
                sSql &= " and cpt_code_id = " & intNullToEmpty(dr("cpt_code_id")).ToString
                drFee = dbHelper.ExecuteReader(gDBConnection2, CommandType.Text, sSql)
                If drFee.Read Then
                    iRow.Item("ChargeAmt") = decNullToZero(drFee("fee_amt")) * iNumberOfItems
                    iRow.Item("Amt") = decNullToZero(drFee("fee_amt"))
                End If
                drFee.Close()
                iRow.Item("FeeProfileId") = iDefaultFeeProfileId
            End If
            iCount = iCount + 1
        Loop
        dr.Close()
        txtTotalItems.Text = iCount.ToString
    End Sub


    ''' <summary>
    ''' Writes a payment header and detail rows for the ticked visit charges, then claims on the new
    ''' detail ids, unless fee history mode is on.
    ''' </summary>
    Private Sub GenerateClaimsFromVisits()
        Dim iRow As Integer
        Dim dAmt As Decimal
        Dim dChargeAmt As Decimal
        Dim iNumberOfClaims As Integer
        Dim AList As New ArrayList
        Dim iItemId As Integer
        Dim dr As SqlClient.SqlDataReader
        Dim iWork As Integer
        Dim iCptCodeId As Integer
        Dim iHoldVisit As Integer
        Dim iPatientId As Integer
        Dim iOfficeId As Integer
        Dim iFeeProfileId As Integer
        Dim iCaseId As Integer
        Dim dVisitDate As Date
        Dim sNumberOfItems As String
        Dim sSql As String
        Dim iPaymentId As Integer
        Dim dItems As Decimal

        Dim f As New melralin.solutions.globals.StatusMessage("Claims Processing Started...may take several minutes.")

        ' The date check runs before any insert, so a bad range writes nothing.
        If Me.dtpFromDate.Value.ToString("u").Substring(0, 10) > Me.dtpToDate.Value.ToString("u").Substring(0, 10) Then
            MessageBox.Show("From Date cannot be greater than To Date.", "Generate Validation", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Do While iRow < fgPendingCharges.Rows.Count
            If iRow > 0 Then
                If fgPendingCharges(iRow, 2) = True Then
                    iItemId = CType(fgPendingCharges(iRow, 0), Integer)
                    ' iHoldVisit starts at 0 and changes only on ticked rows. For ticked rows with
                    ' visits 5, 5 and 8, two headers and three detail rows are written. An
                    ' unticked row between two ticked rows of the same visit does not split them.
                    If iItemId <> iHoldVisit Then
                        ' The header id is supplied from GetKey, while the detail id is read back
                        ' after its insert.
                        iPaymentId = GetKey("patient_payment", "payment_id")
                        iPatientId = CType(fgPendingCharges(iRow, "PatientId"), Integer)
                        iCaseId = CType(fgPendingCharges(iRow, "CaseId"), Integer)
                        iOfficeId = CType(fgPendingCharges(iRow, "OfficeId"), Integer)
                        iFeeProfileId = CType(fgPendingCharges(iRow, "FeeProfileId"), Integer)
                        dVisitDate = fgPendingCharges(iRow, "VisitDate")
                        ' The payment date is the visit date, so the NOT EXISTS check in
                        ' PopulateFromVisits matches these rows on the next search. Tax, patient
                        ' payments and patient balance start at 0, and calc_level at 1.
                        sSql = "insert into patient_payment (payment_id, patient_id, appointment_id, fee_profile_id, case_id, payment_dt, tax_rate, create_employee_id, row_version, create_dt, office_id, pat_payments,pat_balance,calc_level ) values ("
                        sSql &= iPaymentId.ToString & "," & iPatientId.ToString & ",null," & iFeeProfileId.ToString & "," & iCaseId.ToString & ","
                        sSql &= "'" & dVisitDate.ToString("u").Substring(0, 10) & "', 0," & gnEmployeeId.ToString & ", 1, dbo.offsetdate(" & gTimeOffset.ToString & ")," & iOfficeId.ToString & ",0,0,1)"
                        dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, sSql)
                        iHoldVisit = iItemId
                    End If
                    ' A blank or non-numeric ItemCount counts as 1, as in the search. It is parsed and
                    ' written back with the invariant culture so the units value always reaches
                    ' the SQL text with a "." separator, whatever the machine's locale.
                    If Decimal.TryParse(CType(fgPendingCharges(iRow, "ItemCount"), String), System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture, dItems) Then
                        sNumberOfItems = dItems.ToString(System.Globalization.CultureInfo.InvariantCulture)
                    Else
                        sNumberOfItems = "1"
                    End If
                    iCptCodeId = CType(fgPendingCharges(iRow, 1), Integer)
                    ' Amt is the unit price and ChargeAmt is the total, as PopulateFromVisits
                    ' stored them.
                    dAmt = CType(fgPendingCharges(iRow, "Amt"), Decimal)
                    dChargeAmt = CType(fgPendingCharges(iRow, "ChargeAmt"), Decimal)
                    sSql = "insert into patient_payment_detail (payment_id, cpt_code_id, units, amt, total_amt, description, create_employee_id, row_version, create_dt, pat_balance,ins_balance,pat_due_amt,ins_due_amt,pat_percent,ins_percent,fixed_due_amt,fixed_balance,orig_ins_due_amt ) values ("
                    sSql &= iPaymentId.ToString & ", " & iCptCodeId.ToString & "," & sNumberOfItems & ", " & dAmt.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & dChargeAmt.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", null, "
                    sSql &= gnEmployeeId.ToString & ", 1, dbo.offsetdate(" & gTimeOffset.ToString & ") "
                    ' The values follow the column list: pat_balance, ins_balance, pat_due_amt,
                    ' ins_due_amt, percents, fixed amounts, orig_ins_due_amt. For a 75.00 charge,
                    ' fee history puts 75.00 in pat_balance and pat_due_amt. Claim mode puts it in
                    ' ins_balance, ins_due_amt and orig_ins_due_amt instead.
                    If _CreateFeeHistoryOnly Then
                        sSql &= "," & dChargeAmt.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",0," & dChargeAmt.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",0"
                        sSql &= ",0,0,0,0,0 "
                    Else
                        sSql &= ",0," & dChargeAmt.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",0," & dChargeAmt.ToString(System.Globalization.CultureInfo.InvariantCulture)
                        sSql &= ",0,0,0,0," & dChargeAmt.ToString(System.Globalization.CultureInfo.InvariantCulture)
                    End If
                    sSql &= ")"

                    ' The select runs in the same batch as the detail insert, so
                    ' SCOPE_IDENTITY returns the new detail row's id, and those ids are
                    ' collected in AList.
                    sSql &= "; select cast(scope_identity() as int)"
                    dr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSql)
                    ' iWork holds the new detail id that is added to AList.
                    If dr.Read Then
                        iWork = intNullToEmpty(dr(0))
                    End If
                    dr.Close()
                    ' This counts detail rows inserted, not claims. It decides whether anything
                    ' was selected.
                    iNumberOfClaims = iNumberOfClaims + 1
                    AList.Add(iWork)

                End If
            End If
            iRow = iRow + 1
        Loop

        ' When nothing was ticked, no row was inserted, so the message is the only effect.
        If iNumberOfClaims = 0 Then
            MessageBox.Show("There are no charges selected.  No claims will be generated", "Generate Validation", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            ' In fee history mode the inserted rows are the whole result. No claims are generated
            ' and no count is shown.
            If _CreateFeeHistoryOnly Then
                Exit Sub
            End If
            HourGlass(True)
            f.StartPosition = FormStartPosition.CenterScreen
            f.Show()
            f.Refresh()
            ' The same call as in payment mode, but AList holds the detail ids just inserted. The
            ' returned count is shown in txtClaimsGenerated.
            iWork = GeneratePatientClaims(dtpFromDate.Value, dtpToDate.Value, 0, cmbInsurance.SelectedValue, cmbOffice.SelectedValue, cmbProvider.SelectedValue, _
             cmbType.SelectedValue, Me.cbIncludePriorDates.Checked, 0, AList)
            txtClaimsGenerated.Text = iWork.ToString
            HourGlass(False)
            f.Close()

        End If

    End Sub

End Class
