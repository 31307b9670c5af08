' Builds and shows an editable grid of a claim's payment lines directly beneath the claim's row in
' the claims list. The single method reads the claim's id, level, insurers and pay type from the
' parent row, inserts a spacer row below it and creates a fresh child grid with fixed named
' columns. It then fills the grid one of two ways. Bulk posting gives one summed row per payment;
' otherwise it gives one row per billed detail line, with patient shares, allowed amounts and
' adjudication details. Finally it hosts the grid in the spacer row and refreshes totals and
' allocation.
Imports System.Drawing.Drawing2D
Imports C1.Win.C1Command
Imports melralin.solutions.swdbhelper
Imports melralin.solutions.globals.swglobals
Imports SchedulerGlobals.globals

Partial Public Class PayClaims
  Inherits melralin.solutions.swfrmStandardSave.swfrmStandardSave

  ''' <summary>
  ''' Every column, total and handler of the child grid is rebuilt on each call, so the result
  ''' depends only on the parent row and the current form state.
  ''' </summary>
  Private Sub ShowClaimServiceDates(ByVal nRow As Integer)
    Dim nClaimid As Integer
    Dim nRowIndex As Integer
    Dim oRow As C1.Win.C1FlexGrid.Row
    Dim oChildRow As C1.Win.C1FlexGrid.Row
    Dim sPrefix As String = "ins1_"
    ' Fetched once per claim before any rows are filled, so every row of this grid gets the same
    ' highlight decision.
    Dim bOutstandingMoneyAvailable As Boolean 'Is there any money available but not surrently selected to create a payment e.g. partial close?
    Dim objDataRd As SqlClient.SqlDataReader
    Dim dec_AllowedAmt As Decimal
    Dim oC1Column As C1.Win.C1FlexGrid.Column
    Dim sInsName As String = ""
    Dim nInsuranceId As Integer
    Dim nCurrentInsuranceId As Integer
    Dim nInsuranceId2 As Integer = 0
    Dim nSelectedInsuranceId As Integer = 0
    Dim deduct_amt As Decimal
    Dim sCalcLevel As String
    Dim dec_TotalAmount As Decimal
    Dim dec_PatientPmts As Decimal
    Dim dec_InsPayments As Decimal
    Dim dec_WriteOff As Decimal
    Dim dec_CurrentBalance As Decimal
    Dim sSQL As String
    Dim tpd As SchedulerGlobals.globals.StructPaymentDetails
    Dim sPayType As String
    Dim dec_PayerWriteOff As Decimal
    Dim clr() As String
    Dim p_color As Drawing.Color
    Dim dtDate As DateTime

    ' A positive nRow names the parent row directly; zero or less falls back to the row under the
    ' mouse, so both calls below must read the same row.
    If nRow > 0 Then
      ' Column 0 of the claims list holds the claim id; the other values are read by column name.
      nClaimid = CType(fgClaimsList(nRow, 0), Integer)
      sCalcLevel = CStr(fgClaimsList(nRow, "colInsLevel"))
      nInsuranceId = CType(fgClaimsList(nRow, "colInsuranceId2"), Integer)
      nCurrentInsuranceId = CType(fgClaimsList(nRow, "colInsuranceId3"), Integer)
      sPayType = CStr(fgClaimsList(nRow, "PayType"))
    Else
      nClaimid = CType(fgClaimsList(fgClaimsList.MouseRow, 0), Integer)
      sCalcLevel = CStr(fgClaimsList(fgClaimsList.MouseRow, "colInsLevel"))
      nInsuranceId = CInt(fgClaimsList(fgClaimsList.MouseRow, "colInsuranceId2"))
      nCurrentInsuranceId = CInt(fgClaimsList(fgClaimsList.MouseRow, "colInsuranceId3"))
      sPayType = CStr(fgClaimsList(fgClaimsList.MouseRow, "PayType"))
    End If
    ' Zero stays in nSelectedInsuranceId when the combo has no selection; it is later used as the
    ' insurance filter of the split join.
    If cmbInsurance.SelectedValue <> Nothing Then
      nSelectedInsuranceId = CInt(cmbInsurance.SelectedValue)
    End If

    ' The flag stays raised for the whole fill and is cleared before the totals at the end are
    ' computed.
    bLoadingChildGrid = True

    bOutstandingMoneyAvailable = OutstandingMoneyAvailable(nClaimid)

    ' Level "P" names the insurer from colInsuranceId2 and "S" names it from colInsuranceId3, also
    ' switching the adjudication columns to the ins2_ set. Any other level leaves the name empty,
    ' the id 0 and the prefix ins1_.
    If sCalcLevel = "P" Then
      If nInsuranceId > 0 Then
        sInsName = GetInsuranceName(nInsuranceId)
        nInsuranceId2 = nInsuranceId
      End If
    ElseIf sCalcLevel = "S" Then
      If nCurrentInsuranceId > 0 Then
        sInsName = GetInsuranceName(nCurrentInsuranceId)
        nInsuranceId2 = nCurrentInsuranceId
      End If
      sPrefix = "ins2_"
    End If

    ' Spill merging on the parent list lets the long text placed in the new row's column 3 run
    ' into the empty cells beside it.
    fgClaimsList.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Spill

    If nRow > 0 Then
      ' The spacer row goes immediately below the chosen claim row; for example claim row 4 gets
      ' its child at row 5.
      nRowIndex = nRow + 1
    Else
      nRowIndex = fgClaimsList.MouseRow + 1
    End If

    oRow = fgClaimsList.Rows.Insert(nRowIndex)
    oRow.AllowMerging = True
    ' The filler only reserves width through spilling; the grid hosted at column 3 below covers
    ' it.
    oRow.Item(3) = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"

    ' A new grid is created every time and the field is overwritten, so later code working through
    ' _ChildItemsGrid sees only the most recently opened claim's grid.
    _ChildItemsGrid = New C1.Win.C1FlexGrid.C1FlexGrid
    ' The tag packs name, insurer id and level separated by "^". For example a primary claim with
    ' insurer 12 gives "name^12^P", and an unrecognised level gives "^0^" plus the level.
    _ChildItemsGrid.Tag = sInsName + "^" + CStr(nInsuranceId2) + "^" + sCalcLevel

    _ChildItemsGrid.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.CurrentCell
    _ChildItemsGrid.ShowCellLabels = True

    ' These two named styles are applied per cell later: gold for the responsible insurer, lime
    ' for the copay when unselected money exists.
    _ChildItemsGrid.Styles.Add("OtherInsurance")
    _ChildItemsGrid.Styles("OtherInsurance").BackColor = Color.Gold

    _ChildItemsGrid.Styles.Add("OutstandingMoneyAvailable")
    _ChildItemsGrid.Styles("OutstandingMoneyAvailable").BackColor = Color.Lime

    ' Handlers are attached to this new instance only; nothing here detaches them from a grid
    ' created by an earlier call.
    AddHandler _ChildItemsGrid.Click, AddressOf fgClaimServiceDatesClick
    AddHandler _ChildItemsGrid.BeforeEdit, AddressOf fgClaimServiceDatesBeforeEdit
    AddHandler _ChildItemsGrid.AfterEdit, AddressOf fgClaimServiceDatesAfterEdit
    AddHandler _ChildItemsGrid.CellButtonClick, AddressOf fgClaimServiceDatesCellButtonClick
    AddHandler _ChildItemsGrid.BeforeMouseDown, AddressOf fgClaimServiceBeforeMouseDown
    AddHandler _ChildItemsGrid.BeforeSelChange, AddressOf fgClaimServiceDatesBeforeSelChange


    _ChildItemsGrid.Font = New Font(_ChildItemsGrid.Font.FontFamily, 10.0F)
    _ChildItemsGrid.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
    ' The grid starts with one fixed header row and no columns; every column is added by name
    ' below and data rows are appended as the reader advances.
    _ChildItemsGrid.Rows.Count = 1
    _ChildItemsGrid.Cols.Count = 0
    _ChildItemsGrid.Rows.Fixed = 1
    _ChildItemsGrid.Cols.Fixed = 0
    _ChildItemsGrid.BackColor = Color.Honeydew
    _ChildItemsGrid.Styles("Fixed").BackColor = Color.LightGreen
    _ChildItemsGrid.Styles("Normal").BackColor = Color.Honeydew
    _ChildItemsGrid.Styles("NewRow").BackColor = Color.Honeydew
    _ChildItemsGrid.Styles("EmptyArea").BackColor = Color.Honeydew
    _ChildItemsGrid.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
    _ChildItemsGrid.AllowEditing = True
    _ChildItemsGrid.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
    _ChildItemsGrid.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Custom
    ' Forty pixels leave room for the two-line captions split with vbCrLf.
    _ChildItemsGrid.Rows(0).Height = 40

    ''''''''''''''''''''''''''''Data COLUMNS START HERE''''''''''''''''''''''''''''''

    '' ClaimId Column
    oC1Column = _ChildItemsGrid.Cols.Add()
    ' Rows are read and written through these column names throughout, so renaming a column breaks
    ' every Item(...) lookup that uses it.
    oC1Column.Name = "ClaimId"
    oC1Column.Caption = "Claim Id"
    oC1Column.Visible = False

    '' PaymentId Column
    oC1Column = _ChildItemsGrid.Cols.Add()
    oC1Column.Name = "PaymentId"
    oC1Column.Caption = "Payment Id"
    oC1Column.Visible = False

    '' DetailId Column
    oC1Column = _ChildItemsGrid.Cols.Add()
    oC1Column.Name = "DetailId"
    oC1Column.Caption = "Claim Id"
    oC1Column.Visible = False

    '' ServiceDate Column
    oC1Column = _ChildItemsGrid.Cols.Add()
    oC1Column.Name = "ServiceDate"
    oC1Column.Caption = "Service" + vbCrLf + "Date"
    oC1Column.Width = 70
    ' Service date, description, total, current balance and new balance are read-only; the amount
    ' columns left editable are the ones a user changes when posting.
    oC1Column.AllowEditing = False

    '' Description Column
    oC1Column = _ChildItemsGrid.Cols.Add()
    oC1Column.Name = "Description"
    oC1Column.Caption = "Description"
    oC1Column.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom
    oC1Column.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
    oC1Column.AllowEditing = False
    oC1Column.Width = 85

    '' TotalAmount Column
    oC1Column = _ChildItemsGrid.Cols.Add()
    oC1Column.Name = "TotalAmount"
    oC1Column.Caption = "Total" + vbCrLf + "Amount"
    oC1Column.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
    ' Decimal columns with "#,##0.00" show 1234.5 as 1,234.50.
    oC1Column.DataType = Type.GetType("System.Decimal")
    oC1Column.Format = "#,##0.00"
    oC1Column.AllowEditing = False
    oC1Column.Width = 65

    '' CurrentBalance Column
    oC1Column = _ChildItemsGrid.Cols.Add()
    oC1Column.Name = "CurrentBalance"
    oC1Column.Caption = "Current" + vbCrLf + "Balance"
    oC1Column.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
    oC1Column.DataType = Type.GetType("System.Decimal")
    oC1Column.Format = "#,##0.00"
    oC1Column.AllowEditing = False
    oC1Column.Width = 65

    '' Allowed Column
    oC1Column = _ChildItemsGrid.Cols.Add()
    oC1Column.Name = "Allowed"
    oC1Column.Caption = "Allowed"
    oC1Column.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
    oC1Column.DataType = Type.GetType("System.Decimal")
    oC1Column.Format = "#,##0.00"
    oC1Column.Width = 65

    '' InsurancePayment Column
    oC1Column = _ChildItemsGrid.Cols.Add()
    oC1Column.Name = "PayorPayment"
    oC1Column.Caption = "Payor" + vbCrLf + "Payment"
    oC1Column.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
    oC1Column.DataType = Type.GetType("System.Decimal")
    oC1Column.Format = "#,##0.00"
    oC1Column.Width = 65

    '' CoPay Amount Column
    oC1Column = _ChildItemsGrid.Cols.Add()
    oC1Column.Name = "PatientCopay"
    oC1Column.Caption = "Patient" + vbCrLf + "Copay"
    oC1Column.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
    oC1Column.DataType = Type.GetType("System.Decimal")
    oC1Column.Format = "#,##0.00"
    oC1Column.Width = 65

    '' CoInsurance Amount Column
    oC1Column = _ChildItemsGrid.Cols.Add()
    oC1Column.Name = "PatientCoInsurance"
    oC1Column.Caption = "Patient" + vbCrLf + "Co Ins."
    oC1Column.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
    oC1Column.DataType = Type.GetType("System.Decimal")
    oC1Column.Format = "#,##0.00"
    oC1Column.Width = 65

    '' Deductible Amount Column
    oC1Column = _ChildItemsGrid.Cols.Add()
    oC1Column.Name = "PatientDeduct"
    oC1Column.Caption = "Patient" + vbCrLf + "Deduct"
    oC1Column.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
    oC1Column.DataType = Type.GetType("System.Decimal")
    oC1Column.Format = "#,##0.00"
    oC1Column.Width = 65

    '' PatientResp Column
    oC1Column = _ChildItemsGrid.Cols.Add()
    oC1Column.Name = "PatientResp"
    oC1Column.Caption = "Patient" + vbCrLf + "Resp."
    oC1Column.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
    oC1Column.DataType = Type.GetType("System.Decimal")
    oC1Column.Format = "#,##0.00"
    oC1Column.Width = 65
    ' Patient responsibility is defined but hidden in both fill modes.
    oC1Column.Visible = False

    '' WriteoffAdjust Column
    oC1Column = _ChildItemsGrid.Cols.Add()
    oC1Column.Name = "Writeoff"
    oC1Column.Caption = "Adjust" + vbCrLf + "Writeoff"
    oC1Column.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
    oC1Column.DataType = Type.GetType("System.Decimal")
    oC1Column.Format = "#,##0.00"
    oC1Column.Width = 65

    '' NewBalance Column
    oC1Column = _ChildItemsGrid.Cols.Add()
    oC1Column.Name = "NewBalance"
    oC1Column.Caption = "New" + vbCrLf + "Balance"
    oC1Column.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
    oC1Column.DataType = Type.GetType("System.Decimal")
    oC1Column.Format = "#,##0.00"
    oC1Column.AllowEditing = False
    oC1Column.Width = 65

    '' ResponsibleParty Column
    oC1Column = _ChildItemsGrid.Cols.Add()
    oC1Column.Name = "ResponsibleParty"
    oC1Column.Caption = "Resp." + vbCrLf + "Party"
    oC1Column.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom
    oC1Column.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
    oC1Column.Width = 115

    '' Details Column displays button to ins payments screen
    oC1Column = _ChildItemsGrid.Cols.Add()
    oC1Column.Name = "Details"
    oC1Column.Caption = "?"
    ' The "..." list gives this column a cell button, raising CellButtonClick. The column is only
    ' made visible in the per-detail mode.
    oC1Column.ComboList = "..."
    oC1Column.Width = 20
    oC1Column.Visible = False

    '' PaymentDetails column is used to store PayementDetails structure
    oC1Column = _ChildItemsGrid.Cols.Add()
    ' Holds a StructPaymentDetails value per row. Bulk rows get a default struct and detail rows
    ' get one filled from the adjudication columns.
    oC1Column.Name = "PaymentDetails"
    oC1Column.Caption = "?"
    oC1Column.Visible = False

    '' NextInsurance column is used to help with payments logic
    oC1Column = _ChildItemsGrid.Cols.Add()
    oC1Column.Name = "NextInsurance"
    oC1Column.Caption = "NextInsurance"
    oC1Column.Visible = False

    '' CalcLevel column is used to help with payments logic
    oC1Column = _ChildItemsGrid.Cols.Add()
    oC1Column.Name = "CalcLevel"
    oC1Column.Caption = "CalcLevel"
    oC1Column.Visible = False

    '' CptCodeId column is used to help with payments logic
    oC1Column = _ChildItemsGrid.Cols.Add()
    oC1Column.Name = "CptCodeId"
    oC1Column.Caption = "CptCodeId"
    oC1Column.Visible = False

    ''''''''''''''''''''''''''''Data COLUMNS END HERE''''''''''''''''''''''''''''''

    If (_PaymentType = "Insurance" And rbBulkPosting.Checked) Or (_PaymentType = "Patient" And rbPatBulkPosting.Checked) Then

      ' Bulk mode aggregates per payment: header amounts come from patient_payment and detail
      ' amounts are summed over lines whose code type is 'Billing'. The query ends by ordering on
      ' the second selected column, payment_id.
      sSQL = "select a.pat_payments pat_payments_clm, c.payment_id, c.payment_dt, c.ins_payments, c.adjust_writeoff, c.pat_balance, c.pat_payments, c.writeoff, sum(d.total_amt) total_amt, sum(d.ins_payments) det_ins_payments, sum(d.pat_payments) det_pat_payments, sum(d.adjust_writeoff) det_adjust_writeoff, sum(d.writeoff) det_writeoff"
      sSQL &= " from patient_claims a, patient_claims_payments b, patient_payment c, patient_payment_detail d, cpt_codes e"
      sSQL &= " where a.claim_id = " & nClaimid.ToString & " and a.claim_id = b.claim_id and b.payment_id = c.payment_id "
      sSQL &= " and c.payment_id = d.payment_id and d.cpt_code_id = e.cpt_code_id and e.type = 'Billing' "
      sSQL &= " group by a.pat_payments, c.payment_id, c.payment_dt, c.ins_payments, c.adjust_writeoff, c.pat_balance, c.pat_payments, c.writeoff "
      sSQL &= " order by 2 "
      ' The reader is opened on the shared connection and closed after the loop.
      objDataRd = dbHelper.ExecuteReader(gDBConnection1,
                                CommandType.Text, sSQL)

      ''loop through adjustments
      Do While objDataRd.Read()

        oChildRow = _ChildItemsGrid.Rows.Add()
        oChildRow.Item("ClaimId") = nClaimid
        oChildRow.Item("PaymentId") = intNullToEmpty(objDataRd("payment_id"))
        ' A DetailId of -1 marks a row that stands for a whole payment rather than one detail
        ' line.
        oChildRow.Item("DetailId") = -1
        ' Here the date is stored as formatted text, while the detail mode stores the date value
        ' itself.
        oChildRow.Item("ServiceDate") = dtNullToEmpty(objDataRd("payment_dt")).ToString("MM/dd/yyyy")
        oChildRow.Item("Description") = GetServiceDateCodesUsed(intNullToEmpty(objDataRd("payment_id")))

        dec_TotalAmount = decNullToZero(objDataRd("total_amt"))
        ' Each figure adds the payment header amount to the summed detail amounts; a NULL on
        ' either side counts as zero.
        dec_InsPayments = decNullToZero(objDataRd("ins_payments")) + decNullToZero(objDataRd("det_ins_payments"))
        dec_WriteOff = decNullToZero(objDataRd("adjust_writeoff")) + decNullToZero(objDataRd("det_adjust_writeoff"))
        dec_PatientPmts = decNullToZero(objDataRd("pat_payments")) + decNullToZero(objDataRd("det_pat_payments"))
        dec_CurrentBalance = decNullToZero(objDataRd("pat_balance"))
        dec_PayerWriteOff = decNullToZero(objDataRd("writeoff")) + decNullToZero(objDataRd("det_writeoff"))

        oChildRow.Item("TotalAmount") = dec_TotalAmount
        ' The balance subtracts header and detail insurance payments, both write-off kinds and the
        ' payment's header and detail patient payments. For example, total 200, insurance 120,
        ' adjustment write-off 30, patient 20 and write-off 10 leave 20. The patient figure belongs
        ' to this payment row only.
        oChildRow.Item("CurrentBalance") = dec_TotalAmount - dec_InsPayments - dec_WriteOff - dec_PatientPmts - dec_PayerWriteOff
        ' New balance starts equal to current balance, so an untouched row shows no change.
        oChildRow.Item("NewBalance") = dec_TotalAmount - dec_InsPayments - dec_WriteOff - dec_PatientPmts - dec_PayerWriteOff

        oChildRow.Item("NextInsurance") = sInsName

        '''''''''''''''''''''''''control the display of payments details in RESPONSIBLE PARTY column'''''''''''''''''''''''''''''''''''
        Dim tpd2 As SchedulerGlobals.globals.StructPaymentDetails
        ' An uninitialised structure is stored so every row has a PaymentDetails value even
        ' without adjudication data.
        oChildRow.Item("PaymentDetails") = tpd2

        ' The insurer name is shown and highlighted only for insurance payments, and only when the
        ' claim level named an insurer.
        If sInsName <> "" And _PaymentType = "Insurance" Then
          oChildRow.Item("ResponsibleParty") = sInsName
          _ChildItemsGrid.SetCellStyle(oChildRow.Index, _ChildItemsGrid.Cols("ResponsibleParty").Index, _ChildItemsGrid.Styles("OtherInsurance"))
        End If

        ' Highlights the copay cell when money is available but not currently selected.
        If bOutstandingMoneyAvailable Then
          _ChildItemsGrid.SetCellStyle(oChildRow.Index, _ChildItemsGrid.Cols("PatientCopay").Index, _ChildItemsGrid.Styles("OutstandingMoneyAvailable"))
        End If
      Loop

      objDataRd.Close()

    Else

      ' Only the per-detail mode exposes the details button, and it recolours the grid yellow in
      ' place of the green bulk scheme.
      _ChildItemsGrid.Cols("Details").Visible = True

      _ChildItemsGrid.Styles("Fixed").BackColor = Color.LightGoldenrodYellow
      _ChildItemsGrid.Styles("Normal").BackColor = Color.LightYellow
      _ChildItemsGrid.Styles("NewRow").BackColor = Color.LightYellow
      _ChildItemsGrid.Styles("EmptyArea").BackColor = Color.LightYellow

      ' One row per billed detail line of every payment on the claim. Both ins1_ and ins2_
      ' adjudication columns are fetched so the prefix can pick one set per row.
      sSQL = " SELECT b.payment_id, b.payment_dt, c.detail_id, d.cpt_code, d.description, d.cpt_code_id, c.units, c.total_amt, c.ins_payments, c.adjust_writeoff, c.pat_payments, "
      sSQL &= " c.pat_balance, c.pat_due_amt, c.writeoff, c.ins1_adjudication_dt, c.ins1_adj_amt_1, c.ins1_adj_amt_2, c.ins1_adj_amt_3, c.ins1_adj_amt_4, "
      sSQL &= " c.ins1_adj_group_code_1, c.ins1_adj_group_code_2, c.ins1_adj_group_code_3, c.ins1_adj_group_code_4, c.ins1_adj_reason_code_1, c.ins1_adj_reason_code_2, "
      sSQL &= " c.ins1_adj_reason_code_3, c.ins1_adj_reason_code_4, c.ins2_adjudication_dt, c.ins2_adj_amt_1, c.ins2_adj_amt_2, c.ins2_adj_amt_3, c.ins2_adj_amt_4, "
      sSQL &= " c.ins2_adj_group_code_1, c.ins2_adj_group_code_2, c.ins2_adj_group_code_3, c.ins2_adj_group_code_4, c.ins2_adj_reason_code_1, c.ins2_adj_reason_code_2, "
      sSQL &= " c.ins2_adj_reason_code_3, c.ins2_adj_reason_code_4, b.calc_level, e.allowed_amt, e.paid_amt, e.copay_amt, e.coins_amt, e.deductible_amt, e.responsible_party "
      sSQL &= " FROM patient_claims_payments a "
      sSQL &= " INNER JOIN patient_payment b ON a.payment_id = b.payment_id "
      sSQL &= " INNER JOIN patient_payment_detail c ON b.payment_id = c.payment_id "
      sSQL &= " INNER JOIN cpt_codes d ON c.cpt_code_id = d.cpt_code_id "
      ' The split join is a left join limited to the combo's insurer, so split values exist only
      ' for lines stored under that insurer. With no selection the filter uses 0.
      sSQL &= " LEFT OUTER JOIN patient_claims_ins_splits e ON b.patient_id = e.patient_id AND c.cpt_code_id = e.cpt_code_id AND e.insurance_id = " & nSelectedInsuranceId.ToString
      sSQL &= " WHERE a.claim_id = " & nClaimid.ToString & " AND d.type = 'Billing' "
      ' Rows appear by payment date, then by detail id within a date.
      sSQL &= " ORDER BY b.payment_dt, c.detail_id "

      objDataRd = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSQL)

      Do While objDataRd.Read()

        oChildRow = _ChildItemsGrid.Rows.Add()
        oChildRow.Item("ClaimId") = nClaimid
        oChildRow.Item("PaymentId") = intNullToEmpty(objDataRd("payment_id"))
        oChildRow.Item("DetailId") = intNullToEmpty(objDataRd("detail_id"))
        oChildRow.Item("ServiceDate") = dtNullToEmpty(objDataRd("payment_dt"))
        oChildRow.Item("Description") = sNullToEmpty(objDataRd("cpt_code")) + " - " + sNullToEmpty(objDataRd("description"))

        dec_TotalAmount = decNullToZero(objDataRd("total_amt"))
        dec_InsPayments = decNullToZero(objDataRd("ins_payments"))
        dec_WriteOff = decNullToZero(objDataRd("adjust_writeoff"))
        dec_PatientPmts = decNullToZero(objDataRd("pat_payments"))
        dec_CurrentBalance = decNullToZero(objDataRd("pat_balance"))
        dec_PayerWriteOff = decNullToZero(objDataRd("writeoff"))

        ' Payor payment starts at 0 and is replaced only by a split's paid amount.
        oChildRow.Item("PayorPayment") = 0

        oChildRow.Item("TotalAmount") = dec_TotalAmount

        '''''''''''''''''''''''''control the display of payments details in RESPONSIBLE PARTY column'''''''''''''''''''''''''''''''''''
        If dec_InsPayments > 0 Or dec_WriteOff > 0 Then

          ' A line already paid or written off by insurance shows the remaining balance. For
          ' example total 150, insurance 100, adjust 20 and patient 10 leave 20.
          oChildRow.Item("CurrentBalance") = dec_TotalAmount - dec_InsPayments - dec_WriteOff - dec_PatientPmts - dec_PayerWriteOff
          oChildRow.Item("NewBalance") = dec_TotalAmount - dec_InsPayments - dec_WriteOff - dec_PatientPmts - dec_PayerWriteOff

          ' With the global setting on, Allowed defaults to the remaining balance just computed.
          If gDefaultAllowedToCurBal Then
            oChildRow.Item("Allowed") = oChildRow.Item("CurrentBalance")
          End If

          ' When the deductible is positive it is shown, and only the rest of the patient due
          ' amount goes to copay or coinsurance.
          deduct_amt = GetDeductibleAmt(nClaimid, intNullToEmpty(objDataRd("payment_id")), intNullToEmpty(objDataRd("detail_id")))
          If deduct_amt > 0 Then
            oChildRow.Item("PatientDeduct") = deduct_amt

            ' For example due 50 and deductible 30 put 20 into copay or coinsurance. When due
            ' equals the deductible, only the deductible column is filled.
            If deduct_amt <> decNullToZero(objDataRd("pat_due_amt")) Then
              ' Copay, "Copay + Payer %" and "Payer Fixed Amount" put the patient share in the
              ' copay column; every other pay type uses coinsurance.
              If sPayType = "Copay" Or sPayType = "Copay + Payer %" Or sPayType = "Payer Fixed Amount" Then
                oChildRow.Item("PatientCopay") = decNullToZero(objDataRd("pat_due_amt")) - deduct_amt
              Else
                oChildRow.Item("PatientCoInsurance") = decNullToZero(objDataRd("pat_due_amt")) - deduct_amt
              End If
            End If
          Else
            If sPayType = "Copay" Or sPayType = "Copay + Payer %" Or sPayType = "Payer Fixed Amount" Then
              oChildRow.Item("PatientCopay") = decNullToZero(objDataRd("pat_due_amt"))
            Else
              oChildRow.Item("PatientCoInsurance") = decNullToZero(objDataRd("pat_due_amt"))
            End If
          End If
        Else
          ' With no insurance payment or write-off above zero, both balances equal the full
          ' charge.
          oChildRow.Item("CurrentBalance") = dec_TotalAmount
          oChildRow.Item("NewBalance") = dec_TotalAmount

          If gDefaultAllowedToCurBal Then
            oChildRow.Item("Allowed") = oChildRow.Item("CurrentBalance")
          End If

          ' Pay type decides which patient column receives the due amount. An unlisted type fills
          ' coinsurance only when the due amount is above zero.
          If sPayType = "Copay" Then
            oChildRow.Item("PatientCopay") = decNullToZero(objDataRd("pat_due_amt"))
          ElseIf sPayType = "Payer %" Then
            oChildRow.Item("PatientCoInsurance") = decNullToZero(objDataRd("pat_due_amt"))
          ElseIf sPayType = "Copay + Payer %" Then
            oChildRow.Item("PatientCopay") = decNullToZero(objDataRd("pat_due_amt"))
          ElseIf sPayType = "Payer Fixed Amount" Then
            oChildRow.Item("PatientCopay") = decNullToZero(objDataRd("pat_due_amt"))
          ElseIf decNullToZero(objDataRd("pat_due_amt")) > 0 Then
            oChildRow.Item("PatientCoInsurance") = decNullToZero(objDataRd("pat_due_amt"))
          End If

          ' A non-NULL allowed amount means a split row matched; its values then override the
          ' defaults set above.
          If objDataRd.Item("allowed_amt").Equals(System.DBNull.Value) = False Then

            ' Allowed and paid accept zero, but the patient amounts below need a value above zero.
            ' A zero split copay therefore leaves the due-based copay in place.
            If decNullToZero(objDataRd("allowed_amt")) >= 0 Then
              oChildRow.Item("Allowed") = decNullToZero(objDataRd("allowed_amt"))
            End If

            If decNullToZero(objDataRd("paid_amt")) >= 0 Then
              oChildRow.Item("PayorPayment") = decNullToZero(objDataRd("paid_amt"))
            End If

            If decNullToZero(objDataRd("copay_amt")) > 0 Then
              oChildRow.Item("PatientCopay") = decNullToZero(objDataRd("copay_amt"))
            End If

            If decNullToZero(objDataRd("coins_amt")) > 0 Then
              oChildRow.Item("PatientCoInsurance") = decNullToZero(objDataRd("coins_amt"))
            End If

            If decNullToZero(objDataRd("deductible_amt")) > 0 Then
              oChildRow.Item("PatientDeduct") = decNullToZero(objDataRd("deductible_amt"))
            End If

            ' An empty responsible party keeps whatever the column already holds; for insurance
            ' payments it is overwritten with the insurer name further down.
            If sNullToEmpty(objDataRd("responsible_party")) <> "" Then
              oChildRow.Item("ResponsibleParty") = sNullToEmpty(objDataRd("responsible_party"))
            End If

            ' Recomputes the row right after the split values land, using the Allowed column as
            ' the changed cell.
            UpdateRowTotals(_ChildItemsGrid, oChildRow.Index, _ChildItemsGrid.Cols("Allowed").Index)

          End If

          ' An allowed amount above -1 from AllowedAmounts for this code replaces any Allowed set
          ' from the balance or the split. The split value only survives when this lookup returns
          ' -1 or less.
          dec_AllowedAmt = GetInsuranceAllowedAmt(intNullToEmpty(objDataRd("cpt_code_id")), AllowedAmounts)
          If dec_AllowedAmt > -1 Then
            oChildRow.Item("Allowed") = dec_AllowedAmt

            dec_AllowedAmt = GetInsuranceAllowedAmt(intNullToEmpty(objDataRd("cpt_code_id")), AllowedAmounts)
          End If
        End If

        ' Every detail row gets its row totals recalculated once its amounts are in place.
        UpdateRowTotals(_ChildItemsGrid, oChildRow.Index, _ChildItemsGrid.Cols("Allowed").Index)

        ' Stores the insurer name chosen by the claim level, which may be empty.
        oChildRow.Item("NextInsurance") = sInsName

        If sInsName <> "" And _PaymentType = "Insurance" Then
          oChildRow.Item("ResponsibleParty") = sInsName
          _ChildItemsGrid.SetCellStyle(oChildRow.Index, _ChildItemsGrid.Cols("ResponsibleParty").Index, _ChildItemsGrid.Styles("OtherInsurance"))
        End If

        ' A fresh structure per row keeps one row's adjudication values from leaking into the
        ' next.
        tpd = New SchedulerGlobals.globals.StructPaymentDetails
        ' The prefix picks ins1_ columns for primary and ins2_ columns for secondary, so the
        ' stored details match the claim's current level.
        tpd.AdjudicationDate = dtNullToEmpty(objDataRd(sPrefix + "adjudication_dt"))
        tpd.Amount1 = decNullToZero(objDataRd(sPrefix + "adj_amt_1"))
        tpd.Amount2 = decNullToZero(objDataRd(sPrefix + "adj_amt_2"))
        tpd.Amount3 = decNullToZero(objDataRd(sPrefix + "adj_amt_3"))
        tpd.Amount4 = decNullToZero(objDataRd(sPrefix + "adj_amt_4"))
        tpd.GroupCode1 = sNullToEmpty(objDataRd(sPrefix + "adj_group_code_1"))
        tpd.GroupCode2 = sNullToEmpty(objDataRd(sPrefix + "adj_group_code_2"))
        tpd.GroupCode3 = sNullToEmpty(objDataRd(sPrefix + "adj_group_code_3"))
        tpd.GroupCode4 = sNullToEmpty(objDataRd(sPrefix + "adj_group_code_4"))
        tpd.ReasonCode1 = sNullToEmpty(objDataRd(sPrefix + "adj_reason_code_1"))
        tpd.ReasonCode2 = sNullToEmpty(objDataRd(sPrefix + "adj_reason_code_2"))
        tpd.ReasonCode3 = sNullToEmpty(objDataRd(sPrefix + "adj_reason_code_3"))
        tpd.ReasonCode4 = sNullToEmpty(objDataRd(sPrefix + "adj_reason_code_4"))
        ' The charge is the line's total amount, kept with the adjudication values.
        tpd.ChargeAmt = dec_TotalAmount
        oChildRow.Item("PaymentDetails") = tpd

        If bOutstandingMoneyAvailable Then
          _ChildItemsGrid.SetCellStyle(oChildRow.Index, _ChildItemsGrid.Cols("PatientCopay").Index, _ChildItemsGrid.Styles("OutstandingMoneyAvailable"))
        End If

        ' Stores the payment's own calc level and code id per row, not the parent claim's level
        ' string.
        oChildRow.Item("CalcLevel") = smallintNullToEmpty(objDataRd("calc_level"))
        oChildRow.Item("CptCodeId") = intNullToEmpty(objDataRd("cpt_code_id"))

      Loop
      ''end loop for adjustments
      objDataRd.Close()

    End If
    ' Cleared before grid totals so they are computed with loading finished.
    bLoadingChildGrid = False

    ' Summarises all rows of the finished grid, whichever fill mode ran.
    UpdateChildGridTotals(_ChildItemsGrid)

    ''needed to adjust display resizing with different selected types
    oRow.Height = (25 * _ChildItemsGrid.Rows.Count) + 20

    ' Attaches the child grid to the spacer row at column 3 of the claims list so it stays
    ' positioned with that row.
    _HostedControls.Add(New HostedControl(fgClaimsList, _ChildItemsGrid, oRow.Index, 3))

    ' Runs after the grid is hosted so allocation reflects the newly loaded amounts.
    CalculateAllocated()

  End Sub

End Class
