' Finds claims to post a payment against, lists them in fgClaimsList, and lets the user expand a
' claim row to see its service lines. The constructor lays out the form for patient payments or
' insurance payments, and _PaymentType then steers LoadComplete and Populate. The search button
' runs Populate, and for patient payments LoadComplete also runs it straight away. SaveComplete
' stops when ValidatePayments returns False; otherwise it applies the payments and then calls
' SelectInsuranceChecks. A row click records the current claim and loads its transactions.
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid

Imports SchedulerGlobals.globals
Imports melralin.solutions.globals
Imports melralin.solutions.swdbhelper

Partial Public Class PayClaims
    Inherits melralin.solutions.swfrmStandardSave.swfrmStandardSave

	Private _HostedControls As ArrayList = New ArrayList()
	Private _ChildItemsGrid As C1.Win.C1FlexGrid.C1FlexGrid = New C1.Win.C1FlexGrid.C1FlexGrid
	Private InsurancePaymentIds As ArrayList = New ArrayList
	Private InsurancePaymentBal As ArrayList = New ArrayList
	Private InsurancePaymentDate As ArrayList = New ArrayList
	''' <summary>
	''' Stays True until the end of LoadComplete, which covers the first Populate in patient mode.
	''' </summary>
	Private bLoading As Boolean = True

	Private ResponsibleOptions As String = "Patient|Writeoff|Current Payor|Writeoff+deductible|Ignore| |"
	Private AllowedAmounts As New Hashtable
	''' <summary>
	''' Populate reads this list by cmbCases.SelectedIndex, so it must match cmbCases item for item.
	''' </summary>
	Private aCaseId As New ArrayList


	''' <summary>
	''' PatientId feeds _PatientId, which Populate and the click handler use to choose between
	''' patient mode and open search mode.
	''' </summary>
	Public Sub New(ByVal PaymentType As String, ByVal PatientId As Integer)

		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		_PatientId = PatientId
		cmbInsurance.LoadComboBox()
		cmbPaymentMethod.LoadComboBox()
		dtpFromDate.bSkipValueChangedFormating = True
		dtpToDate.bSkipValueChangedFormating = True
		dtpPaymentDate.bSkipValueChangedFormating = True
		' Patient mode swaps the posting-level choices for a Remainder combo and hides bulk or
		' line-item posting and the settled filter.
		If PaymentType = "Patient" Then
			lblPostingLevel.Text = "Remainder"
			cmbRemainder.Visible = True
			cmbRemainder.Items.Add("Writeoff")
			cmbRemainder.Items.Add("Current")
			cmbRemainder.Items.Add("Patient")
			pbDisburse.Visible = True
			rbBulkPosting.Visible = False
			rbLineItemPosting.Visible = False
			cbIncludeSettled.Visible = False
			pnlInsurancePayment.Height = 100
			' The split container loses 35 pixels of height and moves down 35, so its bottom edge
			' stays where it was.
			SplitContainer1.Height -= 35
			SplitContainer1.Location = New Point(SplitContainer1.Location.X, SplitContainer1.Location.Y + 35)

			fgClaimsList.AllowEditing = True
			lblCase.Visible = True
			cmbCases.Visible = True
			loadCases()

			ViewOnly()
		End If
		bManualSave = True
		bAllowAutoClose = False
		_PaymentType = PaymentType
	End Sub

	''' <summary>
	''' Selection value 0 clears both combos, so the first search has no insurance filter.
	''' </summary>
	Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean
		cmbInsurance.SelectedValue = 0
		cmbPayment.SelectedValue = 0

		ClaimOpen = My.Resources.Resources.Add
		claimClose = My.Resources.Resources.Remove
		rbLineItemPosting.Checked = True
		If _PaymentType = "Patient" Then
			Populate()
		End If
		' Cleared only after the optional Populate, so handlers that check bLoading ignore events
		' raised during the first fill.
		bLoading = False
		ZTableName = "XXX"
		fgClaimsList.ShowCellLabels = True
		Return True
	End Function

	''' <summary>
	''' Returning False keeps the save from completing; payments are applied only after validation
	''' passes, and checks are reselected afterwards.
	''' </summary>
	Public Overrides Function SaveComplete() As Boolean
		If ValidatePayments() = False Then
			Return False
		End If

		ApplyPayments()

		Call SelectInsuranceChecks()

		Return True
	End Function

	Private Sub pbSearchClaims_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSearchClaims.Click
		Populate()
	End Sub

	''' <summary>
	''' Rebuilds the grid from scratch: hosted controls are removed and every row except header row
	''' 0 is deleted before the query runs.
	''' </summary>
	Private Sub Populate()
		Dim i As Integer
		Dim Row As C1.Win.C1FlexGrid.Row
		Dim sSQL As String
		Dim rdr As SqlDataReader
		Dim sCheck As String

		sCheck = ""
		RemoveHostedControls()
		fgClaimsList.Rows.RemoveRange(1, fgClaimsList.Rows.Count - 1)

		fgClaimsList.AllowMerging = AllowMergingEnum.Custom
		fgClaimsList.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Rows
		pbApplyPatientPayments.Enabled = False

		' If sCheck comes back non-empty, it is used below as a comma-joined id list in place of
		' the single selected insurance.
		If _PaymentType <> "Patient" Then
			' get the id's of all insurance with the same group numer && claims office 
			CheckForGroupInsurance(sCheck)
		End If
		i = 0
		' DISTINCT collapses the repeated rows that appear when a claim joins to several payment
		' rows through patient_claims_payments.
		sSQL = "select distinct a.claim_id, a.patient_id, a.patient_claim_no, a.from_dt, a.to_dt, a.total_amt, a.status, b.first_name, b.last_name, b.middle_initial, a.payments, a.adjust_writeoff, a.balance, a.insurance_level, e.insurance_id2, e.insurance_id3, a.insurance_id claim_ins_id1, a.insurance_id2 claim_ins_id2, a.insurance_id3 claim_ins_id3, a.writeoff, a.ins_balance, a.pat_balance, e.pay_type "
		sSQL += " ,a.create_dt, filed_dt, Paid_dt, reject_dt, errors "
		sSQL += " from patient_claims a, patient b, patient_claims_payments c, patient_payment d, cases e "
		sSQL += " where a.patient_id = b.patient_id and a.claim_id = c.claim_id and c.payment_id = d.payment_id "
		sSQL += " and d.patient_id = e.patient_id and d.case_id = e.case_id "
		' The insurance, settled and date filters apply only when no patient is set.
		If _PatientId = 0 Then
			If cmbInsurance.SelectedValue Is Nothing = False Then
				If cmbInsurance.SelectedValue > 0 Then
					If sCheck = "" Then
						' Matches on the claim's last filled insurance slot: with insurance_id 5,
						' insurance_id2 7 and insurance_id3 null, only a selection of 7 finds the
						' claim.
						sSQL += " and ((a.insurance_id = " & cmbInsurance.SelectedValue.ToString & " and a.insurance_id2 is null and a.insurance_id3 is null) "
						sSQL += " or (a.insurance_id2 = " & cmbInsurance.SelectedValue.ToString & " and a.insurance_id3 is null) "
						sSQL += " or (a.insurance_id3 = " & cmbInsurance.SelectedValue.ToString & " ))"
					Else
						sSQL += " and ((a.insurance_id in (" & sCheck & ") and a.insurance_id2 is null and a.insurance_id3 is null) "
						sSQL += " or (a.insurance_id2 in (" & sCheck & ") and a.insurance_id3 is null) "
						sSQL += " or (a.insurance_id3 in (" & sCheck & " )))"
					End If
				End If
			End If
			If cbIncludeSettled.Checked = False Then
                sSQL += " and a.status != 'Settled' "
            End If
			If cbUseDates.Checked Then
                ' Format "u" begins "yyyy-MM-dd", so Substring(0, 10) keeps the date alone; the
                ' to-date plus one day with "<" takes in the whole end day, so 03/01 to 03/05
                ' becomes >= 03-01 and < 03-06.
                sSQL += " and a.create_dt >= '" & dtpFromDate.Value.ToString("u").Substring(0, 10) & "' and a.create_dt < '" & dtpToDate.Value.AddDays(1).ToString("u").Substring(0, 10) & "' "
            End If
        End If
		If _PatientId > 0 Then
			If cmbCases.Text <> "" Then
				' The case filter applies only when the case combo has text.
				sSQL += " and e.case_id = " + aCaseId(cmbCases.SelectedIndex).ToString
			End If
			sSQL += " and a.patient_id = " & _PatientId.ToString
			sSQL += " order by patient_claim_no "
		Else
			' Search mode sorts by surname, then by most recently filed.
			sSQL += " order by last_name, a.filed_dt desc "
		End If


		rdr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSQL)

		While rdr.Read
			Row = fgClaimsList.Rows.Add
			' Column 0 holds the claim id that the click handler later passes to
			' PopulateTransactions.
			Row(0) = intNullToEmpty(rdr.Item("claim_id"))
			Row(1) = intNullToEmpty(rdr.Item("patient_id"))
			Row(3) = FormatClaimNumberByLevel(intNullToEmpty(rdr.Item("patient_id")), intNullToEmpty(rdr.Item("patient_claim_no")), 1, sNullToEmpty(rdr.Item("insurance_level")))
			Row(4) = dtNullToEmpty(rdr.Item("create_dt")).ToString("MM/dd/yyyy")
			Row(5) = sNullToEmpty(rdr.Item("last_name")) + ", " + sNullToEmpty(rdr.Item("first_name")) + " " + sNullToEmpty(rdr.Item("middle_initial"))
			Row(6) = dtNullToEmpty(rdr.Item("from_dt")).ToString("MM/dd/yyyy") + "-" + dtNullToEmpty(rdr.Item("to_dt")).ToString("MM/dd/yyyy")
			Dim sInsuranceName As String
			' When the combo shows ALL or nothing, or a group id list is in use, the name is
			' resolved per claim from its three insurance ids.
			If cmbInsurance.Text = "ALL" Or cmbInsurance.Text = "" Or sCheck <> "" Then
				Row(7) = GetInsuranceNameByIds(intNullToEmpty(rdr.Item("claim_ins_id1")), intNullToEmpty(rdr.Item("claim_ins_id2")), intNullToEmpty(rdr.Item("claim_ins_id3")), sInsuranceName)
			Else
				Row(7) = cmbInsurance.Text
			End If
			Row("colBilled") = decNullToZero(rdr.Item("total_amt"))
			Row("colPayments") = decNullToZero(rdr.Item("payments"))

			' if the writeoff has been converted to a remainder then it should be in the adjust_writeoff field
			Row("colWriteoff") = decNullToZero(rdr.Item("adjust_writeoff")) + decNullToZero(rdr.Item("writeoff"))
			Row("colBalance") = decNullToZero(rdr.Item("balance"))
			Row("colExpand") = "+"
			Row("colInsLevel") = sNullToEmpty(rdr.Item("insurance_level"))
			Row("colInsuranceId2") = intNullToEmpty(rdr.Item("insurance_id2"))
			Row("colInsuranceId3") = intNullToEmpty(rdr.Item("insurance_id3"))
			Row("PayType") = sNullToEmpty(rdr.Item("pay_type")).Trim

			' In patient mode column 2 is an editable checkbox; in search mode it carries the
			' expand image that the click handler toggles.
			If _PatientId > 0 Then
				fgClaimsList.Cols(2).DataType = GetType(Boolean)
				fgClaimsList.Cols(2).AllowEditing = True
			Else
				fgClaimsList.SetCellImage(Row.Index, 2, ClaimOpen)
			End If

			i += 1
		End While
		rdr.Close()
	End Sub

	''' <summary>
	''' Pads the patient id to 6 digits and the claim number to 4, so (123, 7) gives "000123-0007"
	''' for Format 1 and "000123X0007" otherwise; longer numbers keep only their rightmost digits.
	''' </summary>
	Private Function FormatClaimNumber(ByVal PatientId As Integer, ByVal PatientClaimNo As Integer, _
	ByVal Format As Integer) As String
		Dim sClaimNumber As String = ""
		Dim sPatId As String
		Dim sClaimNo As String

		sPatId = Strings.Right("00000" + PatientId.ToString, 6)
		sClaimNo = Strings.Right("000" + PatientClaimNo.ToString, 4)
		If Format = 1 Then
			sClaimNumber = sPatId + "-" + sClaimNo
		Else
			sClaimNumber = sPatId + "X" + sClaimNo
		End If
		Return sClaimNumber
	End Function

	Private Sub fgClaimsList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgClaimsList.Click
		Dim Row As Integer
		Dim colClick As Integer

		' MouseRow is 0 on the header and -1 outside the rows, so both are ignored.
		If fgClaimsList.MouseRow <= 0 Then
			Exit Sub
		End If

		Row = fgClaimsList.MouseRow
		colClick = fgClaimsList.MouseCol
		' Expand and collapse works only in search mode; "+" and "-" in colExpand track the state
		' behind the image.
		If _PatientId = 0 Then
			If colClick = 2 Then
				If fgClaimsList(Row, "colExpand") = Nothing Then
					Exit Sub
				End If
				If fgClaimsList(Row, "colExpand") = "+" Then
					fgClaimsList.SetCellImage(Row, 2, claimClose)
					fgClaimsList(Row, "colExpand") = "-"
					ShowClaimServiceDates(0)
				Else
					fgClaimsList.SetCellImage(Row, 2, ClaimOpen)
					fgClaimsList(Row, "colExpand") = "+"
					RemoveClaimItems()
				End If

			End If
		End If

		' CurrentClaimId keeps its previous value when the row has no ClaimId.
		If fgClaimsList(Row, "ClaimId") <> Nothing Then
			CurrentClaimId = fgClaimsList(Row, "ClaimId")
		End If

		' get service for Row
		PopulateTransactions(fgClaimsList(Row, 0), 0, 0)
	End Sub

End Class
