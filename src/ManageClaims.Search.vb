' Searches patient claims and lists them in fgClaimsList, with summary counts and grand totals.
' The three constructors prepare the form for a general search, for a fixed list of claim ids, or
' for one patient. LoadComplete resets the filters and calls Populate, and the search button calls
' Populate again. Populate builds one SQL query from the filter controls and the state in
' aClaimIds and _PatientId, then fills one grid row per claim while counting statuses and error
' flags. UpdateTotals then adds the grand total rows below the data.
Imports System.IO
Imports System.Text 'ascii encoding
Imports System.Windows.Forms.ImageList
Imports Melralin.Solutions.Globals
Imports Melralin.Solutions.swDbHelper
Imports Melralin.Solutions.swWindowControls
Imports PDFTechLib
Imports Patient
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Report
Imports C1.C1Report
Imports Melralin.Solutions.swfrmReportingBase
Imports EDI_835_Parser
Imports SchedulerGlobals
Imports Melralin.Solutions.swFrmBase

Partial Public Class ManageClaims
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard

#Region "Dec"
    Private _HostedControls As New ArrayList
    Private _ChildItemsGrid As New C1FlexGrid
    ''' <summary>
    ''' Claim ids that limit the search. The list is empty unless the claim-id constructor supplies
    ''' one. Its count decides whether LoadComplete preselects Pending, whether Populate adds an IN
    ''' clause, and whether ShowClaimErrors runs.
    ''' </summary>
    Private aClaimIds As New ArrayList
#End Region

    ''' <summary>
    ''' General search: each filter combo is loaded and given an "ALL" entry with value 0.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        cmbInsurance.LoadComboBox()
        cmbOffice.LoadComboBox()
        cmbProvider.LoadComboBox()
        cmbType.LoadComboBox()
        cmbStatus.LoadComboBox()
        dtpFromDate.bSkipValueChangedFormating = True
        dtpToDate.bSkipValueChangedFormating = True

        ' Values 0, -1 and -2 are all not above 0, so Populate adds no insurance condition to the
        ' SQL for them. For -1 and -2, Populate instead hides rows after reading them by comparing
        ' the text "ALL E-File" or "ALL Paper" with insLevel.
        cmbInsurance.AddItem(0, "ALL")
        cmbInsurance.AddItem(-1, "ALL E-File")
        cmbInsurance.AddItem(-2, "ALL Paper")
        AddCAseOfficeOptions()
        cmbOffice.AddItem(0, "ALL")
        cmbProvider.AddItem(0, "ALL")
        cmbType.AddItem(0, "ALL")
        cmbStatus.AddItem(0, "ALL")


    End Sub

    ''' <summary>
    ''' Claim-id search: the combos are not loaded and every filter control and search button is
    ''' disabled, so the user cannot change the query built from the given ids.
    ''' </summary>
    Public Sub New(ByVal pClaimIds As ArrayList)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Stores the caller's list itself, not a copy.
        aClaimIds = pClaimIds
        Me.cmbInsurance.Enabled = False
        Me.cmbOffice.Enabled = False
        Me.cmbProvider.Enabled = False
        Me.cmbType.Enabled = False
        Me.cmbStatus.Enabled = False
        Me.dtpFromDate.Enabled = False
        Me.dtpToDate.Enabled = False
        Me.cmbInsurance.Enabled = False
        Me.cmbOffice.Enabled = False
        Me.cmbProvider.Enabled = False
        Me.cmbType.Enabled = False
        Me.cmbStatus.Enabled = False
        Me.pbSearchClaims.Enabled = False
        Me.cbUseDates.Enabled = False
        Me.cbUsePatient.Enabled = False
        Me.btnPatientSearch.Enabled = False
        Me.pbCreateClaims.Enabled = False
    End Sub

    ''' <summary>
    ''' Single-patient view: _PatientId makes Populate filter on this patient, sort by creation date
    ''' only, and include cases with suspended billing.
    ''' </summary>
    Public Sub New(ByVal PatientId As Integer, ByVal PatientName As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        cmbInsurance.LoadComboBox()
        cmbOffice.LoadComboBox()
        cmbProvider.LoadComboBox()
        cmbType.LoadComboBox()
        cmbStatus.LoadComboBox()
        dtpFromDate.bSkipValueChangedFormating = True
        dtpToDate.bSkipValueChangedFormating = True

        cmbInsurance.AddItem(0, "ALL")
        cmbOffice.AddItem(0, "ALL")
        cmbProvider.AddItem(0, "ALL")
        cmbType.AddItem(0, "ALL")
        cmbStatus.AddItem(0, "ALL")

        Me.btnPatientSearch.Enabled = False
        Me.pbCreateClaims.Visible = False
        Me.pbValidate.Visible = False
        _PatientId = PatientId
        Me.txtPatient.Text = GetPatientName(PatientId)
        ' Every row belongs to the same patient, so the name column is hidden.
        Me.fgClaimsList.Cols("PatientName").Visible = False

        ' The header row is made taller so the two-line captions below fit.
        fgClaimsList.Rows(0).Height = 40
        ' The InsBalance and PatBalance columns are added only here, and Populate writes to them
        ' only when _PatientId > 0, which matches this constructor.
        Dim fldInsBalance As Column = fgClaimsList.Cols.Add()
        fldInsBalance.Name = "InsBalance"
        fldInsBalance.Caption = "Insur" & vbCrLf & "Balance"
        fldInsBalance.TextAlignFixed = TextAlignEnum.RightBottom
        fldInsBalance.DataType = GetType(Decimal)
        fldInsBalance.Format = "#,##0.00"
        fldInsBalance.AllowEditing = False
        fldInsBalance.Width = 65
        Dim fldPatBalance As Column = fgClaimsList.Cols.Add()
        fldPatBalance.Name = "PatBalance"
        fldPatBalance.Caption = "Patient" & vbCrLf & "Balance"
        fldPatBalance.TextAlignFixed = TextAlignEnum.RightBottom
        fldPatBalance.DataType = GetType(Decimal)
        fldPatBalance.Format = "#,##0.00"
        fldPatBalance.AllowEditing = False
        fldPatBalance.Width = 65
    End Sub

    ''' <summary>
    ''' Selects value 0 ("ALL") in every combo and assigns the images that Populate places in grid
    ''' cells. It then runs the first search.
    ''' </summary>
    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean
        cmbInsurance.SelectedValue = 0
        cmbOffice.SelectedValue = 0
        cmbProvider.SelectedValue = 0
        cmbType.SelectedValue = 0
        cmbStatus.SelectedValue = 0
        ClaimErrorsImage = My.Resources.Terminate
        ClaimOkImage = My.Resources.Thumbs_up
        ClaimOpen = My.Resources.Add
        claimClose = My.Resources.Remove
        rbDetailsTransactions.Checked = True
        fgClaimsList.ShowCellLabels = True
        ' Only a general search, with no claim ids and no patient, starts filtered to Pending
        ' claims.
        If aClaimIds.Count = 0 And _PatientId = 0 Then
            cmbStatus.Text = "Pending"
        End If

        Populate()
        Return True
    End Function

    Private Sub pbSearchClaims_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbSearchClaims.Click
        Populate()
    End Sub

    Private Sub Populate()

        ' Clears the previous results but keeps row 0, the fixed header row.
        RemoveHostedControls()
        Me.fgClaimsList.Rows.RemoveRange(1, Me.fgClaimsList.Rows.Count - 1)
        fgClaimsList.AllowMerging = AllowMergingEnum.Spill
        Dim claimCount, nErrorFree, nErrors, pendCount, filedCount, rejectedCount, RowsVerify As Integer
        Dim dChgTotal, dBalance As Decimal
        Dim ynewClaim As Boolean
        Dim insLevel As String
        ' Joins each claim to its patient and, through its payments, to the case. The join can
        ' yield one row per payment, which "distinct" collapses back to one row per claim.
        Dim sQuery As String = "select distinct a.claim_id, a.patient_id, a.patient_claim_no, a.from_dt, a.to_dt, a.total_amt, a.status, b.first_name, b.last_name, b.middle_initial, a.insurance_level, a.balance, a.ins_balance, a.pat_balance "
        sQuery &= " ,a.create_dt, filed_dt, Paid_dt, reject_dt, errors, a.insurance_id claim_ins_id1, a.insurance_id2 claim_ins_id2, a.insurance_id3 claim_ins_id3, d.case_id "
        sQuery &= " from patient_claims a, patient b, patient_claims_payments c, patient_payment d, cases e "
        sQuery &= " where a.patient_id = b.patient_id and a.claim_id = c.claim_id and c.payment_id = d.payment_id "
        sQuery &= " and d.patient_id = e.patient_id and d.case_id = e.case_id "
        ' Claims on cases with suspended billing are left out, except in the single-patient view.
        If Me._PatientId = 0 Then
            sQuery &= " and (e.suspend_billing != 'Y' or e.suspend_billing is null) "
        End If
        ' Office values above 1000 filter on the case's office after subtracting 1000, for example
        ' 1003 gives e.office_id = 3. Other positive values filter on the payment's office.
        If cmbOffice.SelectedValue <> Nothing Then
            If cmbOffice.SelectedValue > 0 Then
                If cmbOffice.SelectedValue > 1000 Then
                    sQuery &= " and e.office_id = " & (cmbOffice.SelectedValue - 1000).ToString
                Else
                    sQuery &= " and d.office_id = " & cmbOffice.SelectedValue.ToString
                End If
            End If
        End If
        ' Matches a claim only on its last filled insurance slot. For example, id 7 matches when
        ' insurance_id = 7 and both later slots are null, or insurance_id2 = 7 and insurance_id3
        ' is null, or insurance_id3 = 7.
        If cmbInsurance.SelectedValue <> Nothing Then
            If cmbInsurance.SelectedValue > 0 Then
                sQuery &= " and ((a.insurance_id = " & cmbInsurance.SelectedValue.ToString & " and a.insurance_id2 is null and a.insurance_id3 is null) "
                sQuery &= " or (a.insurance_id2 = " & cmbInsurance.SelectedValue.ToString & " and a.insurance_id3 is null) "
                sQuery &= " or (a.insurance_id3 = " & cmbInsurance.SelectedValue.ToString & " ))"
            End If
        End If
        If cmbType.SelectedValue <> Nothing Then
            If cmbType.SelectedValue > 0 Then
                sQuery &= " and e.case_type_id = " & cmbType.SelectedValue.ToString
            End If
        End If
        If cmbProvider.SelectedValue <> Nothing Then
            If cmbProvider.SelectedValue > 0 Then
                sQuery &= " and e.provider_id = " & cmbProvider.SelectedValue.ToString
            End If
        End If
        ' Filters on the status text shown. Single quotes are doubled so the text stays inside the
        ' SQL literal.
        If cmbStatus.Text <> "" And cmbStatus.Text <> "ALL" Then
            sQuery &= " and a.status = '" & cmbStatus.Text.Replace("'", "''") & "'"
        End If
        ' The date column depends on the status: Filed uses filed_dt, Settled uses paid_dt, and
        ' anything else uses create_dt. The "u" format begins with yyyy-MM-dd, so the first 10
        ' characters give the date. The end date gets " 23:59" so claims from that day are
        ' included.
        If cbUseDates.Checked Then
            If Me.cmbStatus.Text = "Filed" Then
                sQuery &= " and a.filed_dt between '" & dtpFromDate.Value.ToString("u").Substring(0, 10) & "' and '" & dtpToDate.Value.ToString("u").Substring(0, 10) & " 23:59' "
            ElseIf Me.cmbStatus.Text = "Settled" Then
                sQuery &= " and a.paid_dt between '" & dtpFromDate.Value.ToString("u").Substring(0, 10) & "' and '" & dtpToDate.Value.ToString("u").Substring(0, 10) & " 23:59' "
            Else
                sQuery &= " and a.create_dt between '" & dtpFromDate.Value.ToString("u").Substring(0, 10) & "' and '" & dtpToDate.Value.ToString("u").Substring(0, 10) & " 23:59' "
            End If
        End If
        ' The patient filter applies only when the name and the id are both filled in and the id
        ' parses as an integer; otherwise the checkbox has no effect.
        If cbUsePatient.Checked Then
            Dim nFilterPatientId As Integer
            If Me.txtPatient.Text <> "" And Me.txtPatientId.Text <> "" And Integer.TryParse(Me.txtPatientId.Text, nFilterPatientId) Then
                sQuery &= " and a.patient_id = " & nFilterPatientId.ToString
            End If
        End If
        ' Builds a comma-separated IN list, with ynewClaim suppressing the comma before the first
        ' id. For example, {5, 9} gives " and a.claim_id IN ( 5, 9) ".
        If aClaimIds.Count > 0 Then
            sQuery = sQuery & " and a.claim_id IN ( "
            Dim nFirstClaim As Integer
            ynewClaim = True
            For Each nFirstClaim In aClaimIds
                If ynewClaim = False Then
                    sQuery = sQuery & ", "
                End If
                sQuery = sQuery & nFirstClaim.ToString()
                ynewClaim = False
            Next
            sQuery = sQuery & ") "
        End If
        If _PatientId > 0 Then
            sQuery &= " and a.patient_id = " & _PatientId.ToString
            sQuery &= " order by a.create_Dt desc "
        Else
            sQuery &= " order by last_name, first_name, a.create_Dt desc "
        End If
        ' Rows are added to the grid in query order while the reader is read forward.
        Dim oReader As SqlClient.SqlDataReader = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sQuery)
        While oReader.Read()
            ' insLevel is reset for each claim because the visibility test below compares it with
            ' "By File" and "By Paper".
            insLevel = ""
            Dim dtRow As C1.Win.C1FlexGrid.Row = Me.fgClaimsList.Rows.Add
            dtRow.Item("ClaimId") = intNullToEmpty(oReader.Item("claim_id"))
            dtRow.Item("PatientId") = intNullToEmpty(oReader.Item("patient_id"))
            dtRow.Item("ClaimNo") = FormatClaimNumberByLevel(intNullToEmpty(oReader.Item("patient_id")), intNullToEmpty(oReader.Item("patient_claim_no")), 1, sNullToEmpty(oReader.Item("insurance_level")))
            dtRow.Item("ClaimDt") = dtNullToEmpty(oReader.Item("create_dt")).ToString("MM/dd/yyyy")
            ' The date shown is the same column that the date filter used for this status.
            If Me.cmbStatus.Text = "Filed" Then
                dtRow.Item("ClaimDt") = dtNullToEmpty(oReader.Item("filed_dt")).ToString("MM/dd/yyyy")
            ElseIf Me.cmbStatus.Text = "Settled" Then
                dtRow.Item("ClaimDt") = dtNullToEmpty(oReader.Item("paid_dt")).ToString("MM/dd/yyyy")
            Else
                dtRow.Item("ClaimDt") = dtNullToEmpty(oReader.Item("create_dt")).ToString("MM/dd/yyyy")
            End If
            dtRow.Item("PatientName") = sNullToEmpty(oReader.Item("last_name")) & ", " & sNullToEmpty(oReader.Item("first_name")) & " " & sNullToEmpty(oReader.Item("middle_initial"))
            dtRow.Item("DatesOfService") = dtNullToEmpty(oReader.Item("from_dt")).ToString("MM/dd/yyyy") & "-" & dtNullToEmpty(oReader.Item("to_dt")).ToString("MM/dd/yyyy")
            ' When any "ALL" insurance choice is selected, each row's insurance name is looked up
            ' from its three insurance ids. Otherwise every row shows the selected insurance.
            If Me.cmbInsurance.Text = "ALL" Or Me.cmbInsurance.Text = "" Or Me.cmbInsurance.Text = "ALL E-File" Or Me.cmbInsurance.Text = "ALL Paper" Then
                dtRow.Item("Insurance") = GetInsuranceNameByIds(intNullToEmpty(oReader.Item("claim_ins_id1")), intNullToEmpty(oReader.Item("claim_ins_id2")), intNullToEmpty(oReader.Item("claim_ins_id3")), insLevel)
            Else
                dtRow.Item("Insurance") = Me.cmbInsurance.Text
            End If
            dtRow.Item("Status") = sNullToEmpty(oReader.Item("status"))
            dtRow.Item("Amount") = decNullToZero(oReader.Item("total_amt"))
            dtRow.Item("balance") = decNullToZero(oReader.Item("balance"))
            dtRow.Item("CaseId") = intNullToEmpty(oReader.Item("case_id"))
            If _PatientId > 0 Then
                dtRow.Item("InsBalance") = decNullToZero(oReader.Item("ins_balance"))
                dtRow.Item("PatBalance") = decNullToZero(oReader.Item("pat_balance"))
            End If
            dtRow.Item("colExpand") = "+"
            ' Column 3 shows the expand image, and column 2 receives the error-state image below.
            Me.fgClaimsList.SetCellImage(dtRow.Index, 3, ClaimOpen)
            ' For ALL E-File or ALL Paper, a row whose insLevel differs is hidden and left out of
            ' every count and sum. Any other insurance choice counts every row.
            If (Me.cmbInsurance.Text <> "ALL E-File" And Me.cmbInsurance.Text <> "ALL Paper") _
                Or (Me.cmbInsurance.Text = "ALL E-File" And insLevel = "By File") _
                Or (Me.cmbInsurance.Text = "ALL Paper" And insLevel = "By Paper") Then
                ' An errors flag of "Y" or "N" sets the image; any other value, including empty,
                ' is counted as needing verification.
                If sNullToEmpty(oReader.Item("errors")) = "Y" Then
                    Me.fgClaimsList.SetCellImage(dtRow.Index, 2, ClaimErrorsImage)
                    nErrors += 1
                ElseIf sNullToEmpty(oReader.Item("errors")) = "N" Then
                    Me.fgClaimsList.SetCellImage(dtRow.Index, 2, ClaimOkImage)
                    nErrorFree += 1
                Else
                    RowsVerify += 1
                End If
                If sNullToEmpty(oReader.Item("status")) = "Pending" Then
                    pendCount += 1
                End If
                If sNullToEmpty(oReader.Item("status")) = "Filed" Then
                    filedCount += 1
                End If
                If sNullToEmpty(oReader.Item("status")) = "Rejected" Then
                    rejectedCount += 1
                End If

                claimCount += 1
                dChgTotal += decNullToZero(oReader.Item("total_amt"))
                dBalance += decNullToZero(oReader.Item("balance"))
            Else
                dtRow.Visible = False
            End If
        End While
        oReader.Close()
        Me.txtTotalClaims.Text = claimCount.ToString
        Me.txtErrorFree.Text = nErrorFree.ToString
        Me.txtErrors.Text = nErrors.ToString
        Me.txtPending.Text = pendCount.ToString
        Me.txtFiled.Text = filedCount.ToString
        Me.txtRejected.Text = rejectedCount.ToString
        Me.txtNeedToVerify.Text = RowsVerify.ToString
        Me.txtTotalBilled.Text = dChgTotal.ToString
        Me.txtTotalBalance.Text = dBalance.ToString
        ' With exactly one claim id, that claim's errors are shown at once.
        If aClaimIds.Count = 1 Then
            ShowClaimErrors()
        End If

        ' Runs after the data rows are added so the grand totals cover them.
        UpdateTotals(fgClaimsList)
    End Sub
    ''' <summary>
    ''' Pads the patient id to 6 digits and the claim number to 4. For example, 123 and 7 give
    ''' "000123-0007" with Format 1 and "000123X0007" with any other value. Right keeps only the
    ''' last characters, so longer numbers lose leading digits: 1234567 becomes "234567".
    ''' </summary>
    Private Function FormatClaimNumber(ByVal PatientId As Integer, ByVal PatientClaimNo As Integer, ByVal Format As Integer) As String 'Format 1=PatientId-ClaimNumber Format 2=PatientId"X"ClaimNumber
        Dim str As String = ""
        Dim sPatId As String
        Dim sClaimId As String

        sPatId = Microsoft.VisualBasic.Right("00000" & PatientId.ToString(), 6)
        sClaimId = Microsoft.VisualBasic.Right("000" & PatientClaimNo.ToString(), 4)
        If Format = 1 Then
            str = sPatId & "-" & sClaimId
        Else
            str = sPatId & "X" & sClaimId
        End If
        Return str
    End Function

    ''' <summary>
    ''' The parameter hides the _ChildItemsGrid field, so this works on whatever grid is passed in.
    ''' A group of -1 asks C1FlexGrid for grand totals, and the two Subtotal calls sum Amount and
    ''' Balance into rows captioned "Totals".
    ''' </summary>
    Private Sub UpdateTotals(ByRef _ChildItemsGrid As C1.Win.C1FlexGrid.C1FlexGrid)
        With _ChildItemsGrid
            .SubtotalPosition = SubtotalPositionEnum.BelowData
            .Tree.Column = 3
            .Subtotal(AggregateEnum.Sum, -1, -1, .Cols("Amount").SafeIndex, "Totals")
            .Subtotal(AggregateEnum.Sum, -1, -1, .Cols("Balance").SafeIndex, "Totals")
        End With
        ' When any node row exists, this recolors the grid-wide GrandTotal style. That style is
        ' shared, so every total row gets the same colors.
        For k As Integer = 0 To _ChildItemsGrid.Rows.Count - 1
            If _ChildItemsGrid.Rows(k).IsNode Then
                Dim sh As C1.Win.C1FlexGrid.CellStyle = _ChildItemsGrid.Styles(C1.Win.C1FlexGrid.CellStyleEnum.GrandTotal)
                sh.BackColor = Color.White
                sh.ForeColor = Color.Blue
            End If

        Next
    End Sub

    ''' <summary>
    ''' The context menu is attached on a right mouse press, before the grid handles the click.
    ''' </summary>
    Private Sub fgClaimsList_BeforeMouseDown(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles fgClaimsList.BeforeMouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            fgClaimsList.ContextMenu = ContextMenu1
        End If
    End Sub

End Class
