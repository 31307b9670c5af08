' Lists insurance claims from the database in an expandable grid, filtered by status, office,
' insurance, case type, provider, dates, patient and clearinghouse, then sends the selected claims
' out as EDI files, printed 1500 forms or a summary report. Populate rebuilds the grid, and
' clicking column 3 of a claim row inserts a detail row that hosts a child grid of the claim's
' billed line items. Those hosted grids are tracked in a shared list so that paint events can
' reposition them and refreshes can dispose of them. After electronic filing, old batch files are
' deleted based on the billing settings' retention period.
Imports Melralin.Solutions.globals
Imports Melralin.Solutions.swsessionparams
Imports Melralin.Solutions.swfrmStandard
Imports Melralin.Solutions.swdbhelper
Imports System.Data.SqlClient
Imports SchedulerGlobals.globals
Imports System.IO
Imports Melralin.Solutions.chirowrite.patient
Imports SchedulerShared.ReportViewer

Public Class SubmitPrintClaims
Inherits swfrmStandard

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Fills each filter combo and then adds an "ALL" item with value 0, so a selected value of 0
    ''' later means "no filter". Treating-provider entries are added to the provider list before its
    ''' "ALL" item. The clearinghouse combo gets no "ALL" item, and having nothing selected there
    ''' means no clearinghouse filter.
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
        cmbStatus.LoadComboBox()

        cmbClearinghouse.LoadComboBox()
        dtpFromDate.bSkipValueChangedFormating = True
        dtpToDate.bSkipValueChangedFormating = True
		cmbInsurance.AddItem(0, "ALL")

        cmbOffice.AddItem(0, "ALL")
        AddTreatingProviderOptions()
        cmbProvider.AddItem(0, "ALL")
        cmbType.AddItem(0, "ALL")
        cmbStatus.AddItem(0, "ALL")
    End Sub
    ''' <summary>
    ''' Images shown in grid columns 3 and 4. ClaimOpen and claimClose show whether a claim's detail
    ''' row is collapsed or expanded, and the print and lightning images mark paper and electronic
    ''' claims.
    ''' </summary>
    Private ClaimErrorsImage As Image
    Private ClaimOkImage As Image
    Private ClaimElectronicImage As Image
    Private ClaimPrintImage As Image
    Private ClaimOpen As Image
    Private claimClose As Image
    ''' <summary>
    ''' Every HostedControl currently embedded in fgClaimsList. The paint handler,
    ''' RemoveHostedControl and RemoveHostedControls all rely on this list, so a child grid that is
    ''' added without being recorded here would never be moved or disposed.
    ''' </summary>
    Private _HostedControls As New ArrayList
    Private _ChildItemsGrid As New C1.Win.C1FlexGrid.C1FlexGrid
    Dim claimGenerator As New Edi5010Generator
    Dim claimGeneratorInst As New Edi5010GeneratorInst
    ''' <summary>
    ''' Form-level lists of claim ids handed to the EDI generators. They are replaced with new empty
    ''' lists after each generation run, because GenerateClaimIdArray only appends to them.
    ''' </summary>
    Dim claimID As New ArrayList
    Dim claimData As New ArrayList
    Dim clearinghousePath As String
    Dim days_to_keep As Integer
#End Region

	''' <summary>
	''' Every filter combo is set to its "ALL" value of 0, and the status combo is then switched to
	''' "Pending", so the first list shows pending claims only. The images are loaded before
	''' Populate runs because Populate places them into cells.
	''' </summary>
	Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean
        cmbInsurance.SelectedValue = 0
        cmbOffice.SelectedValue = 0
        cmbProvider.SelectedValue = 0
        cmbType.SelectedValue = 0
        cmbStatus.SelectedValue = 0
        cmbClearinghouse.SelectedIndex = -1

        ClaimErrorsImage = My.Resources.Terminate
        ClaimOkImage = My.Resources.Thumbs_up
        ClaimOpen = My.Resources.Add
        claimClose = My.Resources.Remove
        ClaimElectronicImage = My.Resources.Lightning
        ClaimPrintImage = My.Resources.Print

        cmbStatus.Text = "Pending"

        fgClaimsList.ShowCellLabels = True


        Populate()
        Return True
    End Function

    Private Sub pbSearchClaims_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSearchClaims.Click
        Populate()
    End Sub

    ''' <summary>
    ''' Clears the grid except for its header row and disposes of any hosted detail grids first, so
    ''' that no child grid is left attached to a row that no longer exists. It then builds one SQL
    ''' query from the filter controls and adds one grid row per claim. Column 3 gets "P" or "E"
    ''' depending on the insurance lookup, and column 11 holds the "+"/"-" expand flag that the
    ''' click handler reads.
    ''' </summary>
    Private Sub Populate()
		Dim sSQL As String
		Dim rsData As SqlDataReader
		Dim dtFromDate As Date
		Dim dtToDate As Date
		Dim sInsuranceNames As String = ""
        Dim iEfileTotal As Integer
        Dim iPaperTotal As Integer
        Dim iTotal As Integer
        Dim drClaim As C1.Win.C1FlexGrid.Row
        Dim sClaimStatus As String = ""

        RemoveHostedControls()
		fgClaimsList.Rows.RemoveRange(1, fgClaimsList.Rows.Count - 1)
        fgClaimsList.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Spill

        Dim statusFilter As String = ""
        Dim claimStatusFilter As String = ""
        ' Status text is added to the SQL with single quotes doubled. "ALL" and blank both leave
        ' status unfiltered.
        If cmbStatus.Text <> "ALL" And cmbStatus.Text <> "" Then
            claimStatusFilter = cmbStatus.Text
            statusFilter = " and a.status = '" & claimStatusFilter.Replace("'", "''") & "' "
        End If

        ' Claims are reached through their payments and cases so that claims on cases with
        ' suspended billing are excluded. DISTINCT collapses the repeats caused by a claim linking
        ' to several payments. Only claims with errors = 'N' are listed.
        sSQL = "select distinct a.claim_id, a.patient_id, a.patient_claim_no, a.from_dt, a.to_dt, a.total_amt, a.status, b.first_name, b.last_name, b.middle_initial, a.insurance_level "
        sSQL += " ,a.create_dt, filed_dt, Paid_dt, reject_dt, errors, a.insurance_id claim_ins_id1, a.insurance_id2 claim_ins_id2, a.insurance_id3 claim_ins_id3 "
        sSQL += " from patient_claims a, patient b, patient_claims_payments c, patient_payment d, cases e "
        sSQL += " where a.patient_id = b.patient_id and a.claim_id = c.claim_id and c.payment_id = d.payment_id "
        sSQL += " and d.patient_id = e.patient_id and d.case_id = e.case_id and (e.suspend_billing!='Y' or e.suspend_billing is null) "
        sSQL += statusFilter
        sSQL += " and a.errors = 'N' "
        If cmbOffice.SelectedValue <> Nothing Then
            If cmbOffice.SelectedValue > 0 Then
                sSQL += " and d.office_id = " & cmbOffice.SelectedValue.ToString
            End If
        End If
        If cmbInsurance.SelectedValue <> Nothing Then
            If cmbInsurance.SelectedValue > 0 Then
                ' Matches a claim only when the chosen insurance is its deepest filled payer
                ' level. For example, insurance 5 matches a claim with insurance_id=5 and no id2
                ' or id3, but it does not match insurance_id=5, insurance_id2=8, since payer 8 is
                ' then the one billed.
                sSQL += " and ((a.insurance_id = " & cmbInsurance.SelectedValue.ToString & " and a.insurance_id2 is null and a.insurance_id3 is null) "
                sSQL += " or (a.insurance_id2 = " & cmbInsurance.SelectedValue.ToString & " and a.insurance_id3 is null) "
                sSQL += " or (a.insurance_id3 = " & cmbInsurance.SelectedValue.ToString & " ))"
            End If
        End If

        If cmbType.SelectedValue <> Nothing Then
            If cmbType.SelectedValue > 0 Then
                sSQL += " and e.case_type_id = " & cmbType.SelectedValue.ToString
            End If
        End If
        If cmbProvider.SelectedValue <> Nothing Then
            If cmbProvider.SelectedValue > 0 Then
                ' Values above 1000 come from AddTreatingProviderOptions and mean "treating
                ' provider". For example, 1007 filters on visits on the payment date whose daily
                ' treatments have treating_provider_id 7. Values from 1 to 1000 filter on the
                ' case's own provider.
                If cmbProvider.SelectedValue > 1000 Then
                    sSQL += " and exists (select * from visits v, phys_exam_daily_treatments t where d.patient_id = v.patient_id and d.case_id = v.case_id "
                    sSQL += " And d.payment_dt = v.visit_date and v.visit_id = t.visit_id and t.treating_provider_id = " & (cmbProvider.SelectedValue - 1000).ToString & ") "
                Else
                    sSQL += " and e.provider_id = " & cmbProvider.SelectedValue.ToString
                End If
            End If
        End If

        ' Which date column is filtered depends on the status: filed_dt for "Filed", paid_dt for
        ' "Settled", and otherwise create_dt. The "u" format begins with yyyy-MM-dd, so taking the
        ' first 10 characters keeps just the date, and " 23:59" is appended so the end day is
        ' included.
        If cbUseDates.Checked Then
            If cmbStatus.Text = "Filed" Then
                sSQL += " and a.filed_dt between '" & Me.dtpFromDate.Value.ToString("u").Substring(0, 10) & "' and '" & Me.dtpToDate.Value.ToString("u").Substring(0, 10) & " 23:59' "
            ElseIf cmbStatus.Text = "Settled" Then
                sSQL += " and a.paid_dt between '" & Me.dtpFromDate.Value.ToString("u").Substring(0, 10) & "' and '" & Me.dtpToDate.Value.ToString("u").Substring(0, 10) & " 23:59' "
            Else
                sSQL += " and a.create_dt between '" & Me.dtpFromDate.Value.ToString("u").Substring(0, 10) & "' and '" & Me.dtpToDate.Value.ToString("u").Substring(0, 10) & " 23:59' "
            End If
        End If
        If cbUsePatient.Checked Then
            ' The patient filter applies only when a patient has been picked through the search
            ' form, which fills both the name and id boxes.
            If txtPatient.Text <> "" And txtPatientId.Text <> "" Then
                sSQL += " and a.patient_id = " & CInt(Val(txtPatientId.Text)).ToString
            End If
        End If
        sSQL += " order by a.claim_id "
		rsData = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSQL)
        While rsData.Read
            drClaim = fgClaimsList.Rows.Add
            drClaim(0) = intNullToEmpty(rsData.Item("claim_id"))
            drClaim(1) = intNullToEmpty(rsData.Item("patient_id"))
            drClaim(4) = FormatClaimNumberByLevel(intNullToEmpty(rsData.Item("patient_id")), intNullToEmpty(rsData.Item("patient_claim_no")), 1, sNullToEmpty(rsData.Item("insurance_level")))
            ' The displayed date follows the same status rule as the date filter, so column 5
            ' shows the date that was filtered on.
            If cmbStatus.Text = "Filed" Then
                drClaim(5) = dtNullToEmpty(rsData.Item("filed_dt")).ToString("MM/dd/yyyy")
            ElseIf cmbStatus.Text = "Settled" Then
                drClaim(5) = dtNullToEmpty(rsData.Item("paid_dt")).ToString("MM/dd/yyyy")
            Else
                drClaim(5) = dtNullToEmpty(rsData.Item("create_dt")).ToString("MM/dd/yyyy")
            End If
            drClaim(6) = sNullToEmpty(rsData.Item("last_name")) & ", " & sNullToEmpty(rsData.Item("first_name")) & " " & sNullToEmpty(rsData.Item("middle_initial"))
			drClaim(7) = dtNullToEmpty(rsData.Item("from_dt")).ToString("MM/dd/yyyy") & "-" & dtNullToEmpty(rsData.Item("to_dt")).ToString("MM/dd/yyyy")


            ' With no insurance chosen, the name comes from the claim's own payer ids. Otherwise
            ' the chosen insurance is shown. The fourth argument is then read back to decide
            ' whether the claim is paper or electronic.
            If cmbInsurance.Text = "ALL" Or cmbInsurance.Text = "" Then
                drClaim(8) = GetInsuranceNameByIds(intNullToEmpty(rsData.Item("claim_ins_id1")), intNullToEmpty(rsData.Item("claim_ins_id2")), intNullToEmpty(rsData.Item("claim_ins_id3")), sInsuranceNames)
            Else
                drClaim(8) = GetInsuranceNameByIds(cmbInsurance.SelectedValue, 0, 0, sInsuranceNames)
            End If


            drClaim(9) = sNullToEmpty(rsData.Item("status"))
            drClaim(10) = decNullToZero(rsData.Item("total_amt"))
            drClaim(11) = "+"
            fgClaimsList.SetCellImage(drClaim.Index, 3, ClaimOpen)
            ' Only "By Paper" and "By File" set a type. Any other result leaves columns 3 and 4
            ' without a letter or type image, so the select-all buttons and the E-file check treat
            ' that row as neither type.
            If sInsuranceNames = "By Paper" Then
                drClaim(3) = "P"
                fgClaimsList.SetCellImage(drClaim.Index, 4, ClaimPrintImage)
                iPaperTotal += 1
            ElseIf sInsuranceNames = "By File" Then
                drClaim(3) = "E"
                fgClaimsList.SetCellImage(drClaim.Index, 4, ClaimElectronicImage)
                iEfileTotal += 1
            Else

            End If

            iTotal += 1
            drClaim.Item("select") = False
            ' Rows whose payer does not belong to the chosen clearinghouse are hidden rather than
            ' removed. They therefore still count toward the paper and e-file totals shown below,
            ' and the print and filing loops still read them.
            If cmbClearinghouse.SelectedValue <> Nothing Then
                If cmbClearinghouse.SelectedValue > 0 Then
                    If Not IsInsMatchClearinghouse(intNullToEmpty(rsData.Item("claim_ins_id1")), intNullToEmpty(rsData.Item("claim_ins_id2")), intNullToEmpty(rsData.Item("claim_ins_id3")), cmbClearinghouse.SelectedValue) Then
                        drClaim.Visible = False
                    End If
                End If
            End If
        End While
		rsData.Close()

        Me.txtTotalByFile.Text = iEfileTotal.ToString
        Me.txtTotalByPaper.Text = iPaperTotal.ToString

    End Sub

    'This function will return true if the clearinghouse being queried for is associated with
    'the lowest level payer associated with this claim.
    Private Function IsInsMatchClearinghouse(ByVal InsId1 As Integer, _
    ByVal InsId2 As Integer, ByVal InsId3 As Integer, _
    ByVal ClearinghouseIdToMatch As Integer) As Boolean
        ' Picks the deepest payer level that has a non-zero id (id3, then id2, then id1) and scans
        ' gInsuranceNames for an entry with that insurance id and the given clearinghouse id.
        ' Setting i to Count ends the loop after the first match. When nothing matches, the
        ' function returns its default value, False.
        Dim i As Integer
        Dim InsIdToQuery As Integer
        Dim Claim_ins_name As String = "Unknown"
        Dim bIsPrimary As Boolean = True
        Dim clrnghsRecord As StructInsurances

        If InsId3 > 0 Then
            InsIdToQuery = InsId3
            bIsPrimary = False
        ElseIf InsId2 > 0 Then
            InsIdToQuery = InsId2
            bIsPrimary = False
        Else
            InsIdToQuery = InsId1
        End If

        While i < gInsuranceNames.Count
            clrnghsRecord = gInsuranceNames(i)
            If clrnghsRecord.InsuranceId = InsIdToQuery Then
                If clrnghsRecord.ClearinghouseId = ClearinghouseIdToMatch Then
                    IsInsMatchClearinghouse = True
                    i = gInsuranceNames.Count
                End If
            End If
            i = i + 1
        End While

    End Function

    ''' <summary>
    ''' Left-pads both numbers with zeros and keeps the rightmost digits. For example, patient 42
    ''' and claim 3 give "000042-0003" with Format 1 and "000042X0003" otherwise. Longer ids lose
    ''' their leading digits: patient 1234567 becomes "234567".
    ''' </summary>
    Private Function FormatClaimNumber(ByVal PatientId As Integer, ByVal PatientClaimNo As Integer, ByVal Format As Integer) As String
        Dim sClaimNumber As String = ""
        Dim sPatientNumber As String
        Dim sClaimNo As String

        sPatientNumber = Strings.Right("00000" + PatientId.ToString, 6)
        sClaimNo = Strings.Right("000" + PatientClaimNo.ToString, 4)
        If Format = 1 Then
            sClaimNumber = sPatientNumber + "-" + sClaimNo
        Else
            sClaimNumber = sPatientNumber + "X" + sClaimNo
        End If

        Return sClaimNumber

    End Function

    ''' <summary>
    ''' Clicks on the header row (row 0 or less) are ignored. Only column 3 toggles the detail row.
    ''' Column 11 records the state, so rows without a flag, such as inserted detail rows, are not
    ''' expandable.
    ''' </summary>
    Private Sub fgClaimsList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgClaimsList.Click
        If fgClaimsList.MouseRow <= 0 Then Exit Sub


        If fgClaimsList.MouseCol = 3 Then
            If fgClaimsList(fgClaimsList.MouseRow, 11) = Nothing Then Exit Sub
            If fgClaimsList(fgClaimsList.MouseRow, 11) = "+" Then
                fgClaimsList.SetCellImage(fgClaimsList.MouseRow, 3, claimClose)
                fgClaimsList(fgClaimsList.MouseRow, 11) = "-"
                ShowClaimItems()
            Else
                fgClaimsList.SetCellImage(fgClaimsList.MouseRow, 3, ClaimOpen)
                fgClaimsList(fgClaimsList.MouseRow, 11) = "+"
                RemoveClaimItems()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Inserts a row directly below the clicked claim and embeds a new child grid in its column 4.
    ''' The child grid lists the claim's billing-type CPT line items in order of payment date and
    ''' detail id. The child grid has to be registered in _HostedControls so that paint events keep
    ''' it aligned and later removal can dispose of it.
    ''' </summary>
    Private Sub ShowClaimItems()
        Dim drClaimItems As C1.Win.C1FlexGrid.Row
        Dim drClaim As C1.Win.C1FlexGrid.Row

		Dim sSQL As String
		Dim iClaimId As Integer = fgClaimsList(fgClaimsList.MouseRow, 0)
		Dim rsData As SqlDataReader
        fgClaimsList.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Spill
        drClaim = fgClaimsList.Rows.Insert(fgClaimsList.MouseRow + 1)
		drClaim.AllowMerging = True
        drClaim(4) = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"



        _ChildItemsGrid = New C1.Win.C1FlexGrid.C1FlexGrid
		' Starts with zero rows, so the tab-separated AddItem call creates row 0, which Rows.Fixed
		' = 1 then turns into the header.
		_ChildItemsGrid.Rows.Count = 0
		_ChildItemsGrid.Cols.Count = 5
		_ChildItemsGrid.AddItem("Payment Date" & vbTab & "CPT Code" & vbTab & "Description" & vbTab & "Units" & vbTab & "Amount")
		_ChildItemsGrid.Rows.Fixed = 1
		_ChildItemsGrid.Cols.Fixed = 0
		_ChildItemsGrid.BackColor = Color.Honeydew
		_ChildItemsGrid.Styles("Fixed").BackColor = Color.LightGreen
        _ChildItemsGrid.Styles("Normal").BackColor = Color.Honeydew
        _ChildItemsGrid.Styles("NewRow").BackColor = Color.Honeydew
        _ChildItemsGrid.Styles("EmptyArea").BackColor = Color.Honeydew
        _ChildItemsGrid.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        _ChildItemsGrid.AllowEditing = False
		_ChildItemsGrid.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
		_ChildItemsGrid.Cols(2).Width = 300
		_ChildItemsGrid.Cols(3).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
		_ChildItemsGrid.Cols(4).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
		_ChildItemsGrid.Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

		sSQL = "select b.payment_dt, d.cpt_code, d.description, c.units, c.total_amt, c.detail_id "
		sSQL += " from patient_claims_payments a, patient_payment b, patient_payment_detail c, cpt_codes d"
		sSQL += " where a.claim_id = " & iClaimId.ToString & " and a.payment_id = b.payment_id and b.payment_id = c.payment_id "
		sSQL += " and c.cpt_code_id = d.cpt_code_id and d.type = 'Billing' "
		sSQL += " order by b.payment_dt,c.detail_id "
		rsData = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSQL)
		While rsData.Read
            drClaimItems = _ChildItemsGrid.Rows.Add
            drClaimItems(0) = dtNullToEmpty(rsData.Item("payment_dt")).ToString("MM/dd/yyyy")
            drClaimItems(1) = sNullToEmpty(rsData.Item("cpt_code"))
            drClaimItems(2) = sNullToEmpty(rsData.Item("description"))
            drClaimItems(3) = intNullToEmpty(rsData.Item("units"))
            drClaimItems(4) = decNullToZero(rsData.Item("total_amt"))

        End While
        rsData.Close()

        ' The height allows 25 pixels per child row, including the header. For example, three line
        ' items plus the header give 4 rows and a height of 100.
        drClaim.Height = 25 * _ChildItemsGrid.Rows.Count
        _HostedControls.Add(New HostedControl(fgClaimsList, _ChildItemsGrid, drClaim.Index, 4))

    End Sub
    ''' <summary>
    ''' Expects the mouse to still be on the parent claim row, because the detail row is assumed to
    ''' sit directly below it at MouseRow + 1. That row's hosted grid is disposed before the row
    ''' itself is deleted.
    ''' </summary>
    Private Sub RemoveClaimItems()
		Dim iRemoveItemRow As Integer

        If fgClaimsList.MouseRow < 1 Then
            MessageBox.Show("mouse row:" & fgClaimsList.MouseRow.ToString)
        End If

        iRemoveItemRow = fgClaimsList.MouseRow + 1
        RemoveHostedControl(iRemoveItemRow)
        fgClaimsList.Rows.Remove(iRemoveItemRow)
    End Sub
    Private Sub RemoveHostedControl(ByVal RemoveRow As Integer)
        Dim i As Integer

        ' Loops backwards so that RemoveAt does not shift entries that have not yet been checked.
        ' The match uses the hosted row's current index, which moves as rows are inserted or
        ' removed.
        For i = _HostedControls.Count - 1 To 0 Step -1
            If DirectCast(_HostedControls(i), HostedControl)._row.Index = RemoveRow Then
                fgClaimsList.Controls.Remove(DirectCast(_HostedControls(i), HostedControl)._ctl)
                DirectCast(_HostedControls(i), HostedControl)._ctl.Dispose()
                _HostedControls.RemoveAt(i)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Detaches and disposes of every child grid and then empties the list. Populate calls this
    ''' before clearing rows so that no orphaned grids stay inside fgClaimsList.
    ''' </summary>
    Private Sub RemoveHostedControls()
        Dim i As Integer
        For i = _HostedControls.Count - 1 To 0 Step -1
            fgClaimsList.Controls.Remove(DirectCast(_HostedControls(i), HostedControl)._ctl)
            DirectCast(_HostedControls(i), HostedControl)._ctl.Dispose()
        Next
        _HostedControls.Clear()
    End Sub

    ''' <summary>
    ''' The hosted grids are separate controls rather than cell content, so each repaint of the main
    ''' grid repositions them to follow their rows while scrolling or resizing.
    ''' </summary>
    Private Sub fgClaimsList_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles fgClaimsList.Paint
        For Each oHostCtl As HostedControl In _HostedControls
            oHostCtl.UpdatePosition()
        Next
    End Sub

    ''' <summary>
    ''' The search form reports the chosen patient through its PatientReferral event, which fills
    ''' the patient name and id boxes used by the patient filter.
    ''' </summary>
    Private Sub btnPatientSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPatientSearch.Click
        Dim frmSearch As New PatientSearch(3)
        CenterWindowInTab(frmSearch)
        AddHandler frmSearch.PatientReferral, AddressOf PatientReferral
        frmSearch.Show()
    End Sub
    Private Sub PatientReferral(ByVal PatientId As Integer, ByVal PatientName As String)
        txtPatient.Text = PatientName
        txtPatientId.Text = PatientId.ToString
    End Sub

    Private Sub pbSelectAllEfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSelectAllEfile.Click
        SelectDeselectAllByType(True, "E-File")
    End Sub
    Private Sub pbDeselectAllEfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbDeselectAllEfile.Click
        SelectDeselectAllByType(False, "E-File")
    End Sub

    ''' <summary>
    ''' Sets the checkbox in column 2 to Operation for every visible row whose column 3 holds "E"
    ''' (for "E-File") or "P" (for "Paper"). Rows hidden by the clearinghouse filter and rows
    ''' without a type letter are left unchanged.
    ''' </summary>
    Private Sub SelectDeselectAllByType(ByVal Operation As Boolean, ByVal Type As String)
        Dim iCount As Integer
        iCount = 1
        Dim GridArray As New ArrayList
        While iCount < fgClaimsList.Rows.Count
            If fgClaimsList.Rows(iCount).Visible = True Then
                If Not fgClaimsList(iCount, 3) Is Nothing Then
                    If Type = "E-File" And fgClaimsList(iCount, 3).ToString = "E" Then
                        fgClaimsList(iCount, 2) = Operation
                    ElseIf Type = "Paper" And fgClaimsList(iCount, 3).ToString = "P" Then
                        fgClaimsList(iCount, 2) = Operation
                    End If
                End If
            End If
            iCount = iCount + 1
        End While


    End Sub

	' -----------------------------------------
	' If time stamp of file > days to keep, 
	' then billing software file for batch name 
	' and create date is deleted.
	' -----------------------------------------
	Public Sub SelectOldFilesDates()
		' The two lists are filled in step, so entry i of the names matches entry i of the dates,
		' which DeleteOldFiles relies on.
		Dim alBatchNames As New ArrayList
		Dim alBatchDates As New ArrayList
		Dim sSQL As String
		Dim rsData As SqlDataReader

		sSQL = "SELECT a.batch_name, a.create_dt FROM submitted_edi_file a"
		rsData = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSQL)
		While rsData.Read
			alBatchNames.Add(sNullToEmpty(rsData.Item("batch_name")))
			alBatchDates.Add(dtNullToEmpty(rsData.Item("create_dt")))
        End While
		rsData.Close()

		DeleteOldFiles(alBatchNames, alBatchDates)

	End Sub

	''' <summary>
	''' Loads the billing settings into claimGenerator to get the retention days and the local
	''' folder, then deletes batch files older than that. For example, with days_to_keep 7, a batch
	''' created 10 days ago gives a DateDiff of 10, which is greater than 7, so its file is deleted.
	''' The path is a plain concatenation, so sLocalFile must end with a separator. A failed delete
	''' shows a message and the loop goes on with the next batch.
	''' </summary>
	Sub DeleteOldFiles(ByVal batch_names As ArrayList, ByVal batch_dates As ArrayList)
		Dim sFileName As String = ""
		Dim lDayDiff As Long
		Dim i As Integer

		claimGenerator.GetBillingSettings("")
		For i = 0 To batch_dates.Count - 1
			lDayDiff = DateDiff(DateInterval.Day, CDate(batch_dates(i)), Today)

			If lDayDiff > claimGenerator.days_to_keep Then

				Try

					sFileName = claimGenerator.sLocalFile + batch_names(i)
					If File.Exists(sFileName) Then
						My.Computer.FileSystem.DeleteFile(sFileName)
					End If

				Catch
					MsgBox("There was a problem deleting certain outdated files.")

				End Try
			End If
		Next

	End Sub

	''' <summary>
	''' Files selected claims electronically. Reading the response path happens first, and in VB a
	''' string compared with Nothing is treated as empty, so a blank path also stops the run. Any
	''' selected row that is not typed "E" aborts before the confirmation prompt. The checkbox
	''' chooses between the institutional and standard generators. Old-file cleanup runs at the end
	''' unless one of the Exit Sub paths returns first.
	''' </summary>
	Private Sub pbElectronicFileClaims_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbElectronicFileClaims.Click
        CheckClearinghouse()

        If clearinghousePath <> Nothing Then
            Dim claim_count As Integer = 1
            Dim UpdateGridArray As New ArrayList
            While claim_count < fgClaimsList.Rows.Count
                If fgClaimsList(claim_count, 2) = True Then
                    If fgClaimsList(claim_count, 3) <> "E" Then
                        MessageBox.Show("Some of the claims selected are Paper only.  These cannot be E-Filed.  Please deselect paper claims to continue with E-Filing process")
                        Exit Sub
                    End If
                End If
                claim_count = claim_count + 1
            End While

            If MessageBox.Show("You have chosen to generate E-Claims.  Do you wish to continue?", "Claim Validation", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub

            If cbInstitutional.Checked Then
                Dim bProcessNonPendingClaims As Boolean
                If cmbClearinghouse.SelectedValue <> Nothing Then
                    If cmbClearinghouse.SelectedValue > 0 Then
                        ' The clearinghouse id is set on the generator only when one is chosen.
                        ' Otherwise the generator keeps whatever id it had.
                        claimGeneratorInst.ClearinghouseId = cmbClearinghouse.SelectedValue
                    End If
                End If
                bProcessNonPendingClaims = CheckPendingClaimsOnlySelected()

                GenerateClaimIdArray(bProcessNonPendingClaims)

                If claimID.Count = 0 Then
                    MsgBox("No pending claims.")
                Else
                    ' After generating, the generator and both id lists are replaced with new
                    ' instances, so the next run starts with empty lists and no clearinghouse id
                    ' left over from this run.
                    claimGeneratorInst.Generate_Claim(claimID, claimData, Nothing, False)
                    claimGeneratorInst = Nothing
                    claimGeneratorInst = New Edi5010GeneratorInst
                    claimID = Nothing
                    claimID = New ArrayList

                    claimData = Nothing
                    claimData = New ArrayList
                End If
            Else
                Dim bProcessNonPendingClaims As Boolean
                If cmbClearinghouse.SelectedValue <> Nothing Then
                    If cmbClearinghouse.SelectedValue > 0 Then
                        claimGenerator.ClearinghouseId = cmbClearinghouse.SelectedValue
                    End If
                End If
                bProcessNonPendingClaims = CheckPendingClaimsOnlySelected()

                GenerateClaimIdArray(bProcessNonPendingClaims)

                If claimID.Count = 0 Then
                    MsgBox("No pending claims.")
                Else
                    claimGenerator.Generate_Claim(claimID, claimData, Nothing, False)
                    claimGenerator = Nothing
                    claimGenerator = New Edi5010Generator
                    claimID = Nothing
                    claimID = New ArrayList

                    claimData = Nothing
                    claimData = New ArrayList
                End If
            End If

        Else
            MsgBox("Clearinghouse has no export path.")
        End If
		 
		SelectOldFilesDates()
	End Sub

    ''' <summary>
    ''' Appends the ids of selected rows to claimID. Pending rows are always included, and other
    ''' rows only when the user agreed to include non-pending claims.
    ''' </summary>
    Private Sub GenerateClaimIdArray(ByVal ProcessNonPendingClaims As Boolean)
        Dim claim_count As Integer = 1
        Dim listitem_count As Integer = 0
        Dim UpdateGridArray As New ArrayList

        While claim_count < fgClaimsList.Rows.Count
            If fgClaimsList(claim_count, "select") = True Then
                If fgClaimsList(claim_count, "Status") = "Pending" Or ProcessNonPendingClaims Then
                    claimID.Add(fgClaimsList(claim_count, 0))
                End If
            End If
            claim_count = claim_count + 1
        End While
    End Sub

    ''' <summary>
    ''' Prompts once, at the first selected row that is not pending, and returns the answer. When
    ''' every selected row is pending, the loop ends and the function returns its default value,
    ''' False, which is harmless because GenerateClaimIdArray includes pending rows anyway.
    ''' Answering No still lets the pending claims be filed.
    ''' </summary>
    Private Function CheckPendingClaimsOnlySelected() As Boolean
        Dim claim_count As Integer = 1
        Dim listitem_count As Integer = 0
        Dim UpdateGridArray As New ArrayList
        While claim_count < fgClaimsList.Rows.Count
            If fgClaimsList(claim_count, "select") = True Then
                If fgClaimsList(claim_count, "Status") <> "Pending" Then
                    If MessageBox.Show("You have selected claims that are not in a pending status.  Do you wish to continue?", "Validation", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            End If
            claim_count = claim_count + 1
        End While
    End Function

    ''' <summary>
    ''' Collects the claim ids of selected rows and opens the form generator for them. The question
    ''' about marking claims as filed is asked first. The warning about e-file rows is shown at most
    ''' once, through bVerified, and answering No cancels the whole print.
    ''' </summary>
    Private Sub pbPrintPaperClaims_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbPrintPaperClaims.Click
        Dim claim_count As Integer = 1
		Dim listitem_count As Integer = 0
		Dim iCurrClaim As Integer
        Dim UpdateGridArray As New ArrayList
        Dim bVerified As Boolean = False
        Dim MarkAsFiled As Boolean = False
		Dim sUpdateSQL As String = ""

        UpdateGridArray.Clear()

        If MessageBox.Show("Do you wish to mark claims as filed once the 1500 forms are generated?", "Claim Validation", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            MarkAsFiled = True
        End If

        While claim_count < fgClaimsList.Rows.Count
            If fgClaimsList(claim_count, 2) = True Then
                If bVerified = False Then
                    If fgClaimsList(claim_count, 3) <> "P" Then
                        If MessageBox.Show("You have included E-File items to print on paper forms.  Do you wish to continue?", "Print Validation", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
                        bVerified = True
                    End If
                End If

                UpdateGridArray.Add(fgClaimsList(claim_count, "claimid"))
            End If
            claim_count = claim_count + 1
        End While

        If UpdateGridArray.Count <= 0 Then
            MessageBox.Show("Please select claims that you wish to print before proceeding.")
            Exit Sub
        End If

		Dim formGenerate As New FormDataGenerator(1, UpdateGridArray)

		CenterWindowInTab(formGenerate)
		formGenerate.Show(1)

		' Each printed claim is updated one by one to "Filed", with filed_dt taken from the
		' database's offsetdate function using the global time offset. The list is then refreshed
		' so those claims leave a "Pending" view.
		If MarkAsFiled Then

			For listitem_count = 0 To UpdateGridArray.Count - 1

				iCurrClaim = UpdateGridArray.Item(listitem_count)
				sUpdateSQL = "update patient_claims set status = 'Filed', filed_dt = dbo.offsetdate(" & gTimeOffset.ToString & ") where claim_id = " & iCurrClaim.ToString
				dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, sUpdateSQL)
			Next
            Populate()
        End If
    End Sub

    Private Sub pbSelectAllPaper_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSelectAllPaper.Click
        SelectDeselectAllByType(True, "Paper")
    End Sub

    Private Sub pbDeselectAllPaper_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbDeselectAllPaper.Click
        SelectDeselectAllByType(False, "Paper")
    End Sub

    ''' <summary>
    ''' Reads billing settings row 1. If several rows came back, the last one would win. If no row
    ''' is found, clearinghousePath keeps its value from the previous call, which is Nothing on
    ''' first use.
    ''' </summary>
    Private Sub CheckClearinghouse()
        Dim sSQL As String
        Dim rsData As SqlDataReader

        sSQL = "select a.electronic_response_path "
        sSQL += " from billing_settings a "
        sSQL += " where a.billing_settings_id = 1 "

        rsData = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSQL)
        While rsData.Read
            clearinghousePath = sNullToEmpty(rsData.Item("electronic_response_path"))
        End While
        rsData.Close()
    End Sub

	''' <summary>
	''' Collects the claim ids of all selected rows, including hidden ones, and passes them to the
	''' e-billing summary report, which is shown as a modal dialog. All other report arguments are
	''' left at zero or empty.
	''' </summary>
	Private Sub pbPrintClaimsReportSummary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbPrintClaimsReportSummary.Click
		Dim claim_count As Integer = 1
		Dim checked_claims As New ArrayList
		checked_claims.Clear()

		While claim_count < fgClaimsList.Rows.Count
			If fgClaimsList(claim_count, 2) = True Then
				checked_claims.Add(fgClaimsList(claim_count, "claimid"))
			End If
			claim_count = claim_count + 1
		End While

		If checked_claims.Count <= 0 Then
			MessageBox.Show("Please select claims that you wish to print before proceeding.")
			Exit Sub
		End If
		Dim frmReport As SchedulerShared.ReportViewer
		frmReport = New SchedulerShared.ReportViewer(ReportType.EBillingSummary, 0, 0, 0, "", "", 0, Nothing, Nothing, 0D, 0D, 0D, 0.0, 0.0, 0D, checked_claims, "")
		frmReport.ShowDialog()

	End Sub

    ''' <summary>
    ''' Adds a second copy of every provider entry, with its code value increased by 1000 and its
    ''' description prefixed with "Treating - ". Populate uses that offset to tell a
    ''' treating-provider filter apart from a case-provider filter.
    ''' </summary>
    Private Sub AddTreatingProviderOptions()
        Dim i As Integer

        For i = 0 To ComboBoxValues(cmbProvider.ZComboBoxId).Description.GetUpperBound(0)
            cmbProvider.AddItem(ComboBoxValues(cmbProvider.ZComboBoxId).nCodeValue(i) + 1000, "Treating - " + ComboBoxValues(cmbProvider.ZComboBoxId).Description(i))
        Next
    End Sub
End Class
