' Displays an EDI 835 remittance file and posts its insurance payments to the practice database.
' The constructor reads the raw text and parses it into check, claim and line-item lists. On Load,
' LoopChecks writes one payor row per check, PopulateClaims writes each check's claims into
' fgClaimsList, and ValidateClaims matches every line item against stored payment details. In
' fgClaimsList, each claim row is followed by a detail row that hosts a child grid of its line
' items. btApply_Click records the file, checks and claims in the edi_835 tables, creates
' insurance_payments rows and posts each line item through globals.InsurancePaymentTrans. State
' passes between these steps in grid cells (Filed, Process, InsurancePaymentId, CheckId, ClaimId,
' payment_id, detail_id) and in _HostedControls, so the load, validate, click and apply order
' matters.
Imports System.IO
Imports System.Windows.Forms.Form
Imports Melralin.Solutions.swWindowControls
Imports Melralin.Solutions.globals
Imports Melralin.Solutions.swdbhelper
Imports SchedulerGlobals
Imports C1.Win.C1FlexGrid
Imports EDI_835_Parser

Public Class BillingResponseViewer
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard

    ''' <summary>
    ''' Folder of the incoming 835 file; full_path is built by joining this folder and file_name
    ''' with a backslash.
    ''' </summary>
    Dim response_path As String
    ''' <summary>
    ''' Bare file name. It also identifies the file in edi_835_files, together with the control
    ''' number, and names the copy placed in processed_Location.
    ''' </summary>
    Dim file_name As String
    Dim full_path As String
    ''' <summary>
    ''' Parser that holds per-line-item adjustment state. getFirstGrpCode fills its group lists, and
    ''' SetPaymentDetails reads them and then calls ResetGroupList, so those two calls must stay
    ''' paired for each line item.
    ''' </summary>
    Dim _parser As EDI_835_Parser.Parser
    Dim edi835Reader As EDI835Reader
    ''' <summary>
    ''' Check, claim and line-item lists, parsed once in the constructor and later filtered by check
    ''' number and claim serial through the parser's Get...Where methods.
    ''' </summary>
    Dim ediChecks As List(Of Checks)
    Dim ediClaims As List(Of Claims)
    Dim ediLineItems As List(Of LineItems)
    ''' <summary>
    ''' Icons for a failed or passed validation, set in column 2 of claim rows and column 3 of child
    ''' line-item rows.
    ''' </summary>
    Dim ClaimErrorsImage As Image
    Dim ClaimOkImage As Image
    ''' <summary>
    ''' Passed unchanged to InsurancePaymentTrans as the payment type argument for every posted line
    ''' item.
    ''' </summary>
    Dim _PaymentType As String = "Insurance"
    Dim InsurancePaymentIds As New ArrayList
    Dim InsurancePaymentBal As New ArrayList
    Dim _PatientId As Integer
    Dim payment_id As Integer
    Dim insurance_payment_id As Integer
    Dim claim_id As Integer
    Dim insurance_level As String
    Dim insurance_id As Integer
    Dim insurance_id2 As Integer
    Dim insurance_id3 As Integer
    Dim case_id As Integer
    Dim processed_Location As String
    ''' <summary>
    ''' Replaced in the constructor by the parsed interchange control number, which is matched
    ''' together with file_name when looking the file up in edi_835_files.
    ''' </summary>
    Dim edi_control_number As String = "xxxx"
    ''' <summary>
    ''' These three flags are only reset by CheckFilesExistOnDB; the database lookups that decide
    ''' filed state are done by the ..._Has_Been_Processed functions instead.
    ''' </summary>
    Dim edi_file_in_database As Boolean = False
    Dim edi_check_in_database As Boolean = False
    Dim edi_claim_in_database As Boolean = False
    Dim AutoProcessAll As Object
    ''' <summary>
    ''' Key of this file's edi_835_files row. It is set by File_Has_Been_Processed when a row
    ''' already exists, or by InsertEDIFileToTable after an insert. It stays 0 until an apply has
    ''' run, and UpdateFileStatus and new check rows use it.
    ''' </summary>
    Dim edi_file_id As Integer = 0

    ''' <summary>
    ''' Passed into the parser's getFirstGrpCode for each line item.
    ''' </summary>
    Dim LineGrpList As List(Of EDI_835_Parser.Adjustments)
    ''' <summary>
    ''' Cleared at the start of each line-item write. Only the fgClaimDetails path adds to it; the
    ''' child-grid path stores each detail struct in the row's PaymentDetails cell instead.
    ''' </summary>
    Dim PaymentDetailsList As New List(Of globals.StructPaymentDetails)

    ''' <summary>
    ''' Does all file work before the form shows. It reads the raw text for display, parses the
    ''' file, takes the three lists and the control number, and adds the cell styles the validation
    ''' code later applies by name.
    ''' </summary>
    Public Sub New(ByVal responsePath As String, ByVal fileName As String, ByVal processedLocation As String, Optional ByVal Auto_Process_All As Boolean = False)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        AutoProcessAll = Auto_Process_All
        edi835Reader = New EDI835Reader
        response_path = responsePath
        file_name = fileName
        full_path = response_path & "\" & file_name
        processed_Location = processedLocation
        ' The text box gets the raw file through EDI835Reader, while the parser opens the same
        ' path separately; both need full_path to exist at this point.
        Me.rtbEdiContent.Text = edi835Reader.ReadFile(full_path)
        _parser = New EDI_835_Parser.Parser(full_path, processedLocation)
        _parser.Parse()
        ediChecks = _parser.GetEDIChecks
        ediClaims = _parser.GetEDIClaims
        ediLineItems = _parser.GetEDILineItems
        ClaimErrorsImage = My.Resources.Terminate
        ClaimOkImage = My.Resources.Thumbs_up
        CheckFilesExistOnDB()
        ' Read after Parse so the parsed value replaces the field's initial text before any lookup
        ' uses it.
        edi_control_number = _parser.GetInterchangeControlNumber()
        Me.fgPayors.Styles.Add("ValidatePass")
        Me.fgPayors.Styles("ValidatePass").BackColor = Color.PaleGreen
        Me.fgPayors.Styles.Add("ValidateFail")
        Me.fgPayors.Styles("ValidateFail").BackColor = Color.MistyRose
        Me.fgClaimDetails.Styles.Add("ValidateFail")
        Me.fgClaimDetails.Styles("ValidateFail").BackColor = Color.MistyRose
        ' Shows the cell button on every payor row, so a check can be linked to a payer from the
        ' selection dialog opened in fgPayors_CellButtonClick.
        Me.fgPayors.ShowButtons = ShowButtonsEnum.Always
        Me.fgPayors.ShowCellLabels = True
    End Sub
    ''' <summary>
    ''' Holds the most recently built child grid; each detail row gets a new instance, and the
    ''' earlier ones live on only through _HostedControls.
    ''' </summary>
    Dim _ChildItemsGrid As New C1.Win.C1FlexGrid.C1FlexGrid
    ''' <summary>
    ''' Holds fgClaimDetails' layout, serialized on Load and read back into each new child grid, so
    ''' child grids get the same named columns as fgClaimDetails.
    ''' </summary>
    Dim DetailsGridMS As New IO.MemoryStream
    Private Sub BillingResponseViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Must run before LoadFG, because WriteClaimLineItemDetails2 rebuilds every child grid
        ' from this stream.
        fgClaimDetails.WriteXml(DetailsGridMS)
        LoadFG(sender, e)
    End Sub
    ''' <summary>
    ''' Only clears the three in-memory flags; nothing is read from the database here.
    ''' </summary>
    Private Sub CheckFilesExistOnDB()
        edi_file_in_database = False
        edi_check_in_database = False
        edi_claim_in_database = False
    End Sub
    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a single-quoted SQL literal, e.g.
    ''' O'Neil becomes O''Neil; Convert.ToString turns Nothing into an empty string.
    ''' </summary>
    Private Function SqlText(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function
    ''' <summary>
    ''' Creates an Unallocated check payment with allocated_amt 0 for one payor row and returns its
    ''' new key, or 0 after showing the exception when anything fails; btApply_Click stops the run
    ''' on that 0.
    ''' </summary>
    Private Function InsertInsurancePayments(ByVal InsuranceId As Integer, ByVal CheckNo As String, ByVal CheckAmt As String, ByVal CheckDt As String) As Integer
        Dim insurancePaymentId As Integer
        Dim strSql As String
        Try
            ' The key is reserved through swglobals.GetKey before the insert rather than generated
            ' by the insert itself.
            insurancePaymentId = swglobals.GetKey("insurance_payments", "insurance_payment_id")
            ' CheckAmt arrives as grid text such as "1,234.50"; CDec parses it and the invariant
            ' culture writes 1234.50, so the SQL number keeps a dot separator whatever the user's
            ' locale. CheckDt goes in as the MM/DD/YYYY text from the grid.
            strSql = "INSERT INTO insurance_payments (insurance_payment_id, insurance_id, check_insurance_no, payment_method, amount, payment_date, status, allocated_amt, row_version, create_dt, update_dt) VALUES(" & insurancePaymentId.ToString() & ", " & InsuranceId.ToString() & ", '" & SqlText(CheckNo) & "', 'Check', " & CDec(CheckAmt).ToString(Globalization.CultureInfo.InvariantCulture) & ", '" & SqlText(CheckDt) & "', 'Unallocated', 0, 1, dbo.offsetdate(" & swglobals.gTimeOffset.ToString & "), dbo.offsetdate(" & swglobals.gTimeOffset.ToString & "))"
            dbHelper.ExecuteNonQuery(swglobals.gDBConnection1, CommandType.Text, strSql)
            Return insurancePaymentId
        Catch ex As Exception
            MsgBox("There was an error when inserting the insurance payment.")
            MsgBox(ex.ToString)
        End Try
        Return 0
    End Function
    Public Structure GroupCodes
        Public GroupList As List(Of EDI_835_Parser.Adjustments)
    End Structure
    ''' <summary>
    ''' One HostedControl per detail row, pairing that fgClaimsList row with its child grid;
    ''' btApply_Click and ValidateClaims find a grid by comparing _row.Index with the detail row's
    ''' index.
    ''' </summary>
    Dim _HostedControls As New ArrayList
    ''' <summary>
    ''' Fills the three views in dependency order, because claims are listed per payor row and
    ''' validation needs the hosted child grids. Any exception is shown and then swallowed, leaving
    ''' the form partly filled.
    ''' </summary>
    Private Sub LoadFG(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            LoopChecks()
            Me.fgPayors.Row = 1
            PopulateClaims()
            ValidateClaims()
            ' A file whose claim rows are all already Completed cannot be applied again; with no
            ' claim rows at all the check also passes and Apply is disabled.
            If FileProcessingComplete() = True Then
                Me.btApply.Enabled = False
            End If
            ' Selects the first claim row only when one exists beyond the header.
            If Me.fgClaimsList.Rows.Count > 1 Then
                Me.fgClaimsList.Row = 1
                Me.fgClaimsList.RowSel = 1
                Me.fgClaimsList.TopRow = 1
            End If
        Catch ex As Exception
            MsgBox("There was a problem loading the form.")
            MsgBox(ex.ToString)
        End Try

    End Sub
    Private Sub Populate(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Writes payor rows in parse order. Each WriteEOBHeader call overwrites lblAddress, so the
    ''' label ends up showing the last check's address.
    ''' </summary>
    Public Sub LoopChecks()
        For Each EOBCheck As Checks In ediChecks
            WritePayors(EOBCheck)
            WriteEOBHeader(EOBCheck)
        Next
    End Sub
    ''' <summary>
    ''' Adds one payor row per check, with formatted amounts and the sum billed across the claims on
    ''' that check, and tries to link the check to an insurance record automatically.
    ''' </summary>
    Public Sub WritePayors(ByVal EOBCheck As Checks)
        Dim row As Row = Me.fgPayors.Rows.Add
        row("Payor Name") = EOBCheck.PayerName
        row("Check Number") = EOBCheck.CheckNo
        row("Check Date") = GetDateValue(EOBCheck.CheckDate)
        If IsNumeric(EOBCheck.CheckAmount) Then
            ' Numeric amounts are reformatted with grouping and two decimals, e.g. "1234.5"
            ' becomes "1,234.50"; non-numeric text is kept as it is.
            row("Check Amt") = CDec(EOBCheck.CheckAmount).ToString("#,##0.00")
        Else
            row("Check Amt") = EOBCheck.CheckAmount
        End If
        row("Address") = (EOBCheck.PayerAddress1 + " " + EOBCheck.PayerCity & ", " + EOBCheck.PayerState & " " & EOBCheck.PayerZip)
        ' Sums ChargeAmt over the parsed claims carrying this row's check number, so a check with
        ' no claims shows 0.00.
        row("Total Billed") = (GetTotalBilled(GetClaimsListByCheckNo(row("Check Number").ToString))).ToString("#,##0.00")
        ' Links only on an exact zip and name match with a single insurance row; zero or several
        ' matches leave the check unlinked.
        Dim InsuranceId As Integer = GetInsuranceId(EOBCheck.PayerZip, EOBCheck.PayerName)
        If InsuranceId > 0 Then
            row("Process") = True
            row("InsuranceId") = InsuranceId
            row("Linked") = "Y"
        Else
            ' Unlinked rows leave Process unset and show red, and fgPayors_CellChecked refuses to
            ' tick them until a payer is chosen.
            row("Linked") = "N"
            Me.fgPayors.SetCellStyle(row.Index, Me.fgPayors.Cols("Linked").Index, Me.fgPayors.Styles("ValidateFail"))
        End If
    End Sub
    Public Sub WriteEOBHeader(ByVal EOBCheck As Checks)
        lblAddress.Text = EOBCheck.PayerAddress1 + " " + EOBCheck.PayerCity & ", " + EOBCheck.PayerState & " " & EOBCheck.PayerZip
    End Sub
    ''' <summary>
    ''' For each claim, writes a Claim row and then, through WriteClaimDetails2, the Detail row that
    ''' hosts its line items. Claim and Detail rows therefore alternate, and btApply_Click and
    ''' ValidateClaims depend on each Detail row directly following its claim.
    ''' </summary>
    Public Sub WriteClaimsList(ByVal claimsList As List(Of Claims))
        Dim counter As Integer = 0
        Dim totalCharged As Decimal = 0
        For Each claim As Claims In claimsList
            'New row
            Dim row As Row = Me.fgClaimsList.Rows.Add
            row("Claim Number") = claim.ClaimNo
            row("Patient Name") = claim.PatientLastName & ", " & claim.PatientFirstName & " " & claim.PatientMiddleName
            row("Paid") = Format(claim.PaidAmt, "###,##0.00")
            row("Charged") = Format(claim.ChargeAmt, "###,##0.00")
            row("From Date") = GetDateValue(claim.FromVisitDate)
            row("To Date") = GetDateValue(claim.ToVisitDate)
            row("Check Number") = claim.CheckNo
            row("ClaimSno") = claim.ClaimSno
            ' Number of line items the parser holds for this check number and claim serial.
            row("Count") = GetLineItemsCount(GetlineItemsList(claim.CheckNo, claim.ClaimSno))
            row("Adjusted Amount") = claim.AdjustmentAmt
            row("Patient Responsibility") = claim.PatientAmt
            row("Patient Deduct") = claim.DeductibleAmt
            row("first_name") = claim.PatientFirstName
            row("last_name") = claim.PatientLastName
            ' Claim rows start with SortOrder 1; ValidateClaims lowers it to 0 when the claim
            ' fails.
            row("SortOrder") = 1
            row("RowType") = "Claim"
            If claim.PaidByCode = 1 Then
                insurance_level = "P"
            ElseIf claim.PaidByCode = 2 Then
                insurance_level = "S"
            ElseIf claim.PaidByCode = 3 Then
                insurance_level = "T"
            End If
            totalCharged = totalCharged + claim.ChargeAmt
            counter += 1
            ' Runs before the Detail row is written, so patient_id, patient_claim_no,
            ' insurance_level, InsuranceId and ClaimId are set on the claim row before any
            ' validation reads them.
            SplitClaimNumber(row)
            WriteClaimDetails2(row("Check Number"), row("ClaimSno"))
        Next
    End Sub
    Public Sub WriteClaimDetails2(ByVal checkno As String, ByVal claimSno As String)
        WriteClaimLineItemDetails2(GetlineItemsList(checkno, claimSno))
    End Sub
    ''' <summary>
    ''' Adds a Detail row whose columns 3 to 12 are merged into one wide cell, fills a new child
    ''' grid with the claim's line items, and hosts that grid in the merged cell.
    ''' </summary>
    Public Sub WriteClaimLineItemDetails2(ByVal pclaims As List(Of LineItems))
        Dim counter As Integer = 0
        ' Custom merging makes the grid merge only the ranges added to MergedRanges, such as the
        ' one built below.
        Me.fgClaimsList.AllowMerging = AllowMergingEnum.Custom
        Dim row As Row = Me.fgClaimsList.Rows.Add()
        row.AllowMerging = True
        Dim Cellrange As C1.Win.C1FlexGrid.CellRange = Me.fgClaimsList.GetCellRange(row.Index, 3, row.Index, 12)
        Me.fgClaimsList.MergedRanges.Add(Cellrange)
        row.Item(3) = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
        row.Item("RowType") = "Detail"

        ' Each child grid takes fgClaimDetails' saved layout; rewinding the stream before ReadXml
        ' lets the same stream be read once per detail row.
        _ChildItemsGrid = New C1.Win.C1FlexGrid.C1FlexGrid()
        DetailsGridMS.Position = 0
        _ChildItemsGrid.ReadXml(DetailsGridMS)
        ' Keeps only the header row from the loaded layout before the line items are appended.
        _ChildItemsGrid.Rows.Count = 1
        _ChildItemsGrid.Width = 600
        _ChildItemsGrid.AllowSorting = AllowSortingEnum.None
        Dim crow As Row

        PaymentDetailsList.Clear()
        For Each pclaim As LineItems In pclaims
            crow = Me._ChildItemsGrid.Rows.Add
            crow("Code") = pclaim.CPTCode
            crow("Date") = GetDateValue(pclaim.FromVisitDate)
            crow("Charged") = pclaim.ChargeAmt
            crow("Allowed") = pclaim.AllowedAmt
            crow("Paid") = pclaim.PaidAmt
            crow("Patient Deduct") = pclaim.DeductibleAmt
            crow("Patient Resp") = pclaim.PatientAmt
            crow("Write Off") = pclaim.WriteOffAmt
            crow("Patient CoInsurance") = pclaim.CoinsAmt
            crow("Patient Copay") = pclaim.CopayAmt
            crow("Check Number") = pclaim.CheckNo
            Dim strgrpCode As String = ""
            Dim dcLGrpAmount As Decimal
            ' Loads this line item's adjustment groups into the parser; SetPaymentDetails must be
            ' called next so it copies this item's groups.
            _parser.getFirstGrpCode(pclaim.ClaimSno, pclaim.CheckNo, pclaim.LineItemSno, strgrpCode, dcLGrpAmount, LineGrpList)
            Dim pPaymentDetails As New globals.StructPaymentDetails
            ' SetPaymentDetails reads the row's Check Number and Charged cells, so those cells
            ' have to be filled before this call.
            SetPaymentDetails(pPaymentDetails, crow)
            ' The struct travels in a hidden cell so that ApplyPayments can later pass it to
            ' InsurancePaymentTrans for the same row.
            crow("PaymentDetails") = pPaymentDetails
            crow("Reason Code") = _parser.GetstrGrpCode()
            crow("Adjusted Amt") = Format(pclaim.AdjustmentAmt, "###,##0.00")
            counter = counter + 1
        Next

        ' Makes the host row 25 pixels per child row, header included, e.g. three line items give
        ' four rows and a height of 100.
        row.Height = (25 * Me._ChildItemsGrid.Rows.Count)

        ' Records the grid with the detail row's index and column 3, the first merged column,
        ' which later lookups and the Paint handler rely on.
        Me._HostedControls.Add(New HostedControl(fgClaimsList, Me._ChildItemsGrid, row.Index, 3))
    End Sub
    ''' <summary>
    ''' Clears fgClaimDetails down to its header, then lists one claim's line items in it.
    ''' </summary>
    Public Sub WriteClaimDetails(ByVal checkno As String, ByVal claimSno As String)
            Me.fgClaimDetails.Rows.Count = 1
            WriteClaimLineItemDetails(GetlineItemsList(checkno, claimSno))
    End Sub
    ''' <summary>
    ''' Same column mapping as the child-grid version, but it writes to fgClaimDetails and collects
    ''' each payment detail struct in PaymentDetailsList.
    ''' </summary>
    Public Sub WriteClaimLineItemDetails(ByVal pclaims As List(Of LineItems))
        Dim counter As Integer = 0
        PaymentDetailsList.Clear()
        For Each pclaim As LineItems In pclaims
            Dim row As Row = Me.fgClaimDetails.Rows.Add
            row("Code") = pclaim.CPTCode
            row("Date") = GetDateValue(pclaim.FromVisitDate)
            row("Charged") = pclaim.ChargeAmt
            row("Allowed") = pclaim.AllowedAmt
            row("Paid") = pclaim.PaidAmt
            row("Patient Deduct") = pclaim.DeductibleAmt
            row("Patient Resp") = pclaim.PatientAmt
            row("Write Off") = pclaim.WriteOffAmt
            row("Patient CoInsurance") = pclaim.CoinsAmt
            row("Patient Copay") = pclaim.CopayAmt
            row("Check Number") = pclaim.CheckNo
            Dim strgrpCode As String = ""
            Dim dcLGrpAmount As Decimal
            _parser.getFirstGrpCode(pclaim.ClaimSno, pclaim.CheckNo, pclaim.LineItemSno, strgrpCode, dcLGrpAmount, LineGrpList)

            Dim pPaymentDetails As New globals.StructPaymentDetails
            SetPaymentDetails(pPaymentDetails, row)
            PaymentDetailsList.Add(pPaymentDetails)
            row("Reason Code") = _parser.GetstrGrpCode()

            row("Adjusted Amt") = Format(pclaim.AdjustmentAmt, "###,##0.00")
            counter += 1
        Next
    End Sub
    ''' <summary>
    ''' Expects CCYYMMDD text and reorders it to MM/DD/YYYY from characters 5-6, 7-8 and 1-4. Blank
    ''' or whitespace-only input gives an empty string, and shorter input yields shorter pieces
    ''' without raising an error.
    ''' </summary>
    Private Function GetDateValue(ByVal pstrvalue As String) As String
        If Trim(pstrvalue) = "" Then Return ""
        Dim strDate As String = Mid(pstrvalue, 5, 2) & "/" & Mid(pstrvalue, 7, 2) & "/" & Mid(pstrvalue, 1, 4)
        GetDateValue = strDate
    End Function
    ''' <summary>
    ''' These three helpers count by enumerating, giving the same number as the list's Count; a
    ''' Nothing list throws.
    ''' </summary>
    Public Shared Function GetPayorsCount(ByVal EOB_Checks As List(Of Checks)) As Integer
        Dim counter As Integer = 0
        For Each EOBCheck As Checks In EOB_Checks
            counter += 1
        Next
        Return counter
    End Function
    Public Shared Function GetClaimsCount(ByVal claimsList As List(Of Claims)) As Integer
        Dim counter As Integer = 0
        For Each claim As Claims In claimsList
            counter += 1
        Next
        Return counter
    End Function
    Public Shared Function GetLineItemsCount(ByVal pclaims As List(Of LineItems)) As Integer
        Dim counter As Integer = 0
        For Each pclaim As LineItems In pclaims
            counter += 1
        Next
        Return counter
    End Function
    ''' <summary>
    ''' Claims for the check number in the currently selected payor row.
    ''' </summary>
    Public Function GetClaimsList() As List(Of Claims)
        Dim claimsList As List(Of Claims) = _parser.GetClaimsWhereCheckNo(ediClaims, Me.fgPayors.Item(Me.fgPayors.Row, "Check Number").ToString)
        Return claimsList
    End Function
    Public Function GetClaimsListByCheckNo(ByVal CheckNo As String) As List(Of Claims)
        Dim claimsList As List(Of Claims) = _parser.GetClaimsWhereCheckNo(ediClaims, CheckNo)
        Return claimsList
    End Function
    ''' <summary>
    ''' Line items matching both the check number and the claim serial, taken from the list parsed
    ''' in the constructor.
    ''' </summary>
    Public Function GetlineItemsList(ByVal checkno As String, ByVal claimSno As String) As List(Of LineItems)

        Dim claimLineItems As List(Of LineItems) = _parser.GetLineItemsWhereCheckNoClaimsNo(ediLineItems, checkno, claimSno)
        Return claimLineItems
    End Function
    ''' <summary>
    ''' Opens the payer picker modally; the chosen payer comes back through the GenericItemSelected
    ''' event rather than through a return value.
    ''' </summary>
    Private Sub fgPayors_CellButtonClick(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgPayors.CellButtonClick
        Dim frm As New SchedulerShared.GenericSelectItem(1)
        frm.StartPosition = FormStartPosition.CenterScreen
        AddHandler frm.GenericSelectItem, AddressOf GenericItemSelected
        frm.TopMost = False
        frm.ShowDialog()
    End Sub
    ''' <summary>
    ''' Links the selected payer to the current payor row, or to every payor row if the user answers
    ''' Yes. Each linked row is ticked for processing and returned to the Normal style, and claim
    ''' Process flags are then resynchronized. An Id of 0 or less changes nothing.
    ''' </summary>
    Private Sub GenericItemSelected(ByVal Id As Integer, ByVal Name As String)
        If Id > 0 Then
            If MessageBox.Show("Do you wish to update all checks to this Payer?", "Question", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Me.fgPayors.Item(Me.fgPayors.Row, "InsuranceId") = Id
                Me.fgPayors.Item(Me.fgPayors.Row, "Linked") = "Y"
                Me.fgPayors.Item(Me.fgPayors.Row, "Process") = True
                Me.fgPayors.SetCellStyle(Me.fgPayors.Row, Me.fgPayors.Cols("Linked").Index, Me.fgPayors.Styles("Normal"))
            Else
                ' Row 0 is the header and is skipped here, as in the other payor loops.
                For Each row As Row In Me.fgPayors.Rows
                    If row.Index > 0 Then
                        row.Item("InsuranceId") = Id
                        row.Item("Linked") = "Y"
                        row.Item("Process") = True
                        Me.fgPayors.SetCellStyle(row.Index, Me.fgPayors.Cols("Linked").Index, Me.fgPayors.Styles("Normal"))
                    End If
                Next
            End If
            MarkClaimsToProcess()
        End If
    End Sub

    ''' <summary>
    ''' Unticks Process on any unlinked check, then copies every check's Process state down to its
    ''' claims.
    ''' </summary>
    Private Sub fgPayors_CellChecked(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgPayors.CellChecked
        If Me.fgPayors.Item(e.Row, "Process") = True And Me.fgPayors.Item(e.Row, "Linked") = "N" Then
            MessageBox.Show("A check must be linked to a Payor before it can be marked to process", "Validation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.fgPayors.Item(e.Row, "Process") = False
        End If
        MarkClaimsToProcess()
    End Sub
    ''' <summary>
    ''' Refreshes Filed on every payor and claim row from the database each time a payor is clicked.
    ''' btApply_Click only files rows whose Filed cell reads "N", so this click has to happen before
    ''' applying.
    ''' </summary>
    Private Sub fgPayors_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgPayors.Click
        lblAddress.Text = Me.fgPayors.Item(Me.fgPayors.Row, "Address").ToString
        MatchToDatabase_Check()
        MatchToDatabase_Claim()
    End Sub
    Private Sub fgClaimsList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgClaimsList.Click
    End Sub
    ''' <summary>
    ''' Applies the file in two passes. The first pass records the file and each ticked, unfiled
    ''' check, storing the new InsurancePaymentId and CheckId on the payor row. The second pass
    ''' posts each ticked, unfiled claim's line items using the ids of the claim's check.
    ''' </summary>
    Private Sub btApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btApply.Click
        Dim insurance_id As Integer
        Dim ClaimRow As Row
        Dim strPatientId As String = ""
        Dim strPatClaimNo As String = ""
        Dim fgClaimItems As C1.Win.C1FlexGrid.C1FlexGrid
        Dim i As Integer
        Dim check_id As Integer
        Dim file_id As Integer
        Dim row_index As Integer
        Dim validateClaim As Boolean = True
        Try
            ' A VB string equals Nothing when it is empty as well as when it is unset, so both
            ' cases show the settings message.
            If Not processed_Location = Nothing Then
                If ValidateForApplication() = True Then
                    ' If the file is already recorded, file_id stays 0 and edi_file_id holds the
                    ' existing key instead, so the checks take edi_file_id.
                    InsertEDIFileToTable(file_id)
                    ' Only ticked payor rows whose Filed cell reads "N" are recorded; rows already
                    ' filed keep whatever ids their cells hold.
                    For Each row As Row In Me.fgPayors.Rows
                        If row.Index > 0 AndAlso row.Item("Process") = True Then
                            If row.Item("Filed") = "N" Then
                                InsertEDICheckToTable(row.Item("Check Number"), row.Item("Filed"), edi_file_id, check_id)
                                insurance_id = InsertInsurancePayments(row.Item("InsuranceId"), row.Item("Check Number"), row.Item("Check Amt"), row.Item("Check Date"))
                                If insurance_id = 0 Then
                                    MessageBox.Show("There has been an error processing these checks.  Please contact support for help", "Processing", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    ' Returning here leaves the checks recorded so far in the
                                    ' database and skips every claim and the file status update.
                                    Return
                                End If
                                row.Item("Filed") = "Y"
                                row.Item("InsurancePaymentId") = insurance_id
                                row.Item("CheckId") = check_id
                            End If
                        End If
                    Next
                    ' Walks the claim rows and detail rows in order. A Claim row sets ClaimRow and
                    ' the validateClaim gate, and the Detail row right after it is posted only if
                    ' that gate was opened.
                    For Each row As Row In Me.fgClaimsList.Rows
                        If row.Index > 0 Then
                            If row.Item("RowType") = "Claim" Then
                                ' Reset at every claim row, so the Detail row of an unticked or
                                ' already filed claim is skipped.
                                validateClaim = False
                                If row.Item("Process") = True Then
                                    If row.Item("Filed") = "N" Then
                                        strPatientId = row.Item("patient_id").ToString
                                        strPatClaimNo = row.Item("patient_claim_no").ToString
                                        row.Item("Validation Bool") = True 'Make True
                                        row_index = row.Index
                                        ClaimRow = row
                                        ' Both ids exist only for checks recorded during this run;
                                        ' a zero for either one stops the whole apply.
                                        insurance_id = GetInsurancePaymentId(row.Item("Check Number"))
                                        check_id = GetCheckId(row.Item("Check Number"))
                                        If insurance_id = 0 Or check_id = 0 Then
                                            MessageBox.Show("Insurance Payment could not be found.  Error processing this file", "Processing", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            Return
                                        End If
                                        validateClaim = True
                                    End If
                                End If
                            ElseIf validateClaim = True Then
                                ' Finds the child grid hosted on this detail row; setting i to the
                                ' count ends the loop after the first match.
                                For i = 0 To _HostedControls.Count - 1
                                    If CType(_HostedControls(i), HostedControl)._row.Index = row.Index Then
                                        fgClaimItems = DirectCast(CType(_HostedControls(i), HostedControl)._ctl, C1FlexGrid)
                                        i = _HostedControls.Count
                                    End If
                                Next
                                ' Posts every line item, then records the claim with status
                                ' Completed under its check. Both rows are marked Filed and
                                ' Completed so FileProcessingComplete can count them.
                                ApplyPayments(insurance_id, fgClaimItems, ClaimRow)
                                InsertEDIClaimToTable(ClaimRow("Claim Number"), ClaimRow("Filed"), check_id)
                                row.Item("Filed") = "Y"
                                row.Item("Status") = "Completed"
                                ClaimRow.Item("Filed") = "Y"
                                ClaimRow.Item("Status") = "Completed"
                            End If
                        End If
                    Next
                End If
                ' Runs whether or not validation passed; the file row becomes Completed only when
                ' every claim row reads Completed.
                UpdateFileStatus()
                If FileProcessingComplete() = True Then
                    Me.btApply.Enabled = False
                End If
                MsgBox("Applied insurance payments.")
            Else
                MsgBox("Location for processed EDI 835 files has not been set in billing settings.")
            End If
        Catch ex As Exception
            MsgBox("There was a problem when applying payments.")
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Posts one claim's line items from its child grid. A missing amount is read as -1, a posting
    ''' is made through InsurancePaymentTrans when an amount is positive, and patient balances are
    ''' refreshed once at the end. Exceptions are shown and not rethrown.
    ''' </summary>
    Private Sub ApplyPayments(ByVal InsurancePaymentId As Integer, ByVal fgClaimItems As C1.Win.C1FlexGrid.C1FlexGrid, ByVal ClaimRow As Row)
        Dim strIns As String = ""
        Dim paymentDetails As New globals.StructPaymentDetails
        Try

            Dim adjusted_amt As Decimal
            Dim paymentId As Integer
            Dim detailId As Integer
            Dim temp As Integer = 0
            Dim i As Integer = 1
            Dim cpt_code_id As Integer
            Dim ClaimId As Integer
            ' Row 0 is the child grid's header, so posting starts at row 1 and covers every line
            ' item row.
            While i < fgClaimItems.Rows.Count
                ClaimId = ClaimRow("ClaimId")

                Dim strInsLevel As String = GetInsuranceLevel(ClaimId)
                Dim InsPaidInAmt As Decimal = 0
                Dim PatPaidInAmt As Decimal = 0
                Dim PatPaidOutAmt As Decimal = 0
                Dim strInsuranceId As String = ""
                Dim strInsuranceName As String = ""
                Dim strCode As String = ""
                Dim WriteOffAmt As Integer = 1
                Dim paymenttype As String = "Insurance"
                paymentId = fgClaimItems.Item(i, "payment_id")
                detailId = fgClaimItems.Item(i, "detail_id")
                Dim paymentdt As Date = Today
                ' A value of -1 marks an amount whose cell was empty, so the posting condition
                ' below treats it as not supplied.
                adjusted_amt = -1
                Dim ins_amt As Decimal = -1
                Dim adjust_writeoff As Decimal = 0
                Dim write_off As Decimal = 0
                Dim copayamt As Decimal = -1
                Dim patamt As Decimal = -1
                Dim deductamt As Decimal = -1
                Dim allowedamt As Decimal = 0
                cpt_code_id = 0
                strIns = ""
                ' The CPT code is passed both as the code and as the payment type for this line
                ' item.
                If fgClaimItems.Item(i, "Code") <> Nothing Then
                    strCode = CType(fgClaimItems.Item(i, "Code"), String)
                    paymenttype = strCode
                End If
                If fgClaimItems.Item(i, "Paid") <> Nothing Then ins_amt = CType(fgClaimItems.Item(i, "Paid"), Decimal)
                ' The Patient CoInsurance column feeds adjust_writeoff and the Patient Copay
                ' column feeds patamt, in the argument order InsurancePaymentTrans takes.
                If fgClaimItems.Item(i, "Patient CoInsurance") <> Nothing Then adjust_writeoff = CType(fgClaimItems.Item(i, "Patient CoInsurance"), Decimal)
                If fgClaimItems.Item(i, "Patient Copay") <> Nothing Then patamt = CType(fgClaimItems.Item(i, "Patient Copay"), Decimal)
                If fgClaimItems.Item(i, "Patient Deduct") <> Nothing Then deductamt = CType(fgClaimItems.Item(i, "Patient Deduct"), Decimal)
                If fgClaimItems.Item(i, "Adjusted Amt") <> Nothing Then adjusted_amt = CType(fgClaimItems.Item(i, "Adjusted Amt"), Decimal)
                If fgClaimItems.Item(i, "Allowed") <> Nothing Then allowedamt = CType(fgClaimItems.Item(i, "Allowed"), Decimal)
                If fgClaimItems.Item(i, "cpt_code_id") <> Nothing Then cpt_code_id = CType(fgClaimItems.Item(i, "cpt_code_id"), Integer)
                paymentDetails = CType(fgClaimItems.Item(i, "PaymentDetails"), globals.StructPaymentDetails)

                ' case_id is taken from the child grid's selected row; the case's second and third
                ' insurer ids land in the form fields insurance_id2 and insurance_id3.
                GetOtherInsuranceId(Convert.ToInt32(fgClaimItems.Item(fgClaimItems.Row, "case_id")), insurance_id2, insurance_id3)
                ' A primary claim looks to insurance_id2 and a secondary claim looks to
                ' insurance_id3. Any other level, or a zero id, leaves strIns empty and copayamt
                ' at -1.
                If strInsLevel = "P" Then
                    If Not (insurance_id2 = 0) Then
                        strIns = GetInsuranceName(insurance_id2)
                        strInsuranceName = strIns
                        strInsuranceId = insurance_id2
                        strIns = GetInsuranceName(insurance_id2)
                        ' Amount passed on to the next insurer is coinsurance plus any deductible,
                        ' with a missing deductible (-1) counted as 0, e.g. 20 + 50 = 70, or 20 +
                        ' 0 = 20.
                        copayamt = adjust_writeoff + Math.Max(deductamt, 0)
                    End If
                ElseIf strInsLevel = "S" Then
                    If Not (insurance_id3 = 0) Then
                        strIns = GetInsuranceName(insurance_id3)
                        strInsuranceName = strIns
                        strInsuranceId = insurance_id3
                        strIns = GetInsuranceName(insurance_id3)
                        copayamt = adjust_writeoff + Math.Max(deductamt, 0)
                    End If
                End If
                ' And binds tighter than Or, so the insurer-name test applies only to the copay
                ' term; any other positive amount posts on its own.
                If adjusted_amt > 0 Or ins_amt > 0 Or adjust_writeoff > 0 Or write_off > 0 Or deductamt > 0 Or copayamt > 0 And Not strIns = "" Then
                    globals.InsurancePaymentTrans(strInsLevel, WriteOffAmt, ClaimId, InsurancePaymentId, paymentId, detailId, paymentdt, adjusted_amt, ins_amt, adjust_writeoff, write_off, deductamt, copayamt, strIns, paymentDetails, strInsuranceName, strInsuranceId, paymenttype, _PaymentType, strCode, patamt, 1, cpt_code_id, allowedamt)
                    UpdateGridRowBalance(fgClaimItems, i)
                End If
                i += 1
            End While
            ' Runs once after the loop, with the ClaimId and the payment_id of the last line item;
            ' an empty child grid passes 0 for both.
            swglobals.UpdatePatientBalances(ClaimId, paymentId)
            temp += 1

        Catch ex As Exception
            MessageBox.Show("There was a problem updating this patient payment")
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the case's insurance_id2 and insurance_id3 into the ByRef arguments. If no case row
    ''' is found, the arguments keep whatever they held before the call; the returned string is not
    ''' a database value.
    ''' </summary>
    Private Function GetOtherInsuranceId(ByVal CaseId As Integer, ByRef insuranceID2 As Integer, ByRef insuranceID3 As Integer) As String
        Dim InsuranceName As String = ""
        Dim selectstring As String = ""
        selectstring = "SELECT a.insurance_id2, a.insurance_id3 FROM  cases a WHERE case_id = " & CaseId.ToString
        Dim dr As SqlClient.SqlDataReader = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, selectstring)
        While (dr.Read)
            insuranceID2 = intNullToEmpty(dr("insurance_id2"))
            insuranceID3 = intNullToEmpty(dr("insurance_id3"))
        End While
        dr.Close()
        Return Me.Name

    End Function

    ''' <summary>
    ''' Returns the single insurance whose zip and name both match; no match gives 0, and several
    ''' matches are forced to 0 so the check stays unlinked.
    ''' </summary>
    Private Function GetInsuranceId(ByVal PayerZip As String, ByVal PayerName As String) As Integer
        Dim InsuranceId As Integer
        ' A missing zip is compared as empty text rather than as NULL.
        If PayerZip = Nothing Then PayerZip = ""
        Dim selectstring As String = "SELECT insurance_id FROM  insurance WHERE zip = '" & SqlText(PayerZip) & "' and name = '" & SqlText(PayerName) & "'"
        Dim dr As SqlClient.SqlDataReader = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, selectstring)
        Dim rows As Integer
        While dr.Read
            InsuranceId = swglobals.intNullToEmpty(dr("insurance_id"))
            rows += 1
        End While
        dr.Close()
        If rows > 1 Then InsuranceId = 0
        Return InsuranceId
    End Function
    ''' <summary>
    ''' Name of the insurance row, or an empty string when the id has no row.
    ''' </summary>
    Private Function GetInsuranceName(ByVal insuranceId As Integer) As String
        Dim insuranceName As String = ""
        Dim selectstring As String = "SELECT name FROM  insurance WHERE insurance_id = " & insuranceId.ToString
        Dim dr As SqlClient.SqlDataReader = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, selectstring)
        While dr.Read
            insuranceName = swglobals.sNullToEmpty(dr("name"))
        End While
        dr.Close()
        Return insuranceName
    End Function
    ''' <summary>
    ''' A check counts as filed when any edi_835_checks row has the same check number, whichever
    ''' file recorded it.
    ''' </summary>
    Private Sub MatchToDatabase_Check()
        For Each row As Row In Me.fgPayors.Rows
            If Check_Has_Been_Processed(row) Then
                row.Item("Filed") = "Y"
                row.Style = Me.fgPayors.Styles("Filed")
            Else
                row.Item("Filed") = "N"
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same filed test for claims by claim number; Claim_Has_Been_Processed also copies the stored
    ''' status into the row.
    ''' </summary>
    Private Sub MatchToDatabase_Claim()
        For Each row As Row In Me.fgClaimsList.Rows
            If Claim_Has_Been_Processed(row) Then
                row.Item("Filed") = "Y"
                row.Style = Me.fgPayors.Styles("Filed")
            Else
                row.Item("Filed") = "N"
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds the file by name plus control number, and as a side effect sets edi_file_id to the
    ''' matching key, the last one read if there are several.
    ''' </summary>
    Private Function File_Has_Been_Processed() As Boolean
        Dim dr As SqlClient.SqlDataReader
        Dim processed As Boolean = False
        Dim selectstring As String = "SELECT file_id FROM  edi_835_files WHERE file_name = '" + SqlText(file_name) + "' AND control_number = '" + SqlText(edi_control_number) + "' "
        dr = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, selectstring)
        Do While dr.Read
            processed = True
            edi_file_id = intNullToEmpty(dr("file_id"))
        Loop
        dr.Close()
        Return processed
    End Function
    Private Function Check_Has_Been_Processed(ByVal _row As Row) As Boolean
        Dim dr As SqlClient.SqlDataReader
        Dim processed As Boolean = False
        Dim selectstring As String = "SELECT check_id FROM  edi_835_checks WHERE check_number = '" + SqlText(_row("Check Number")) + "' "
        dr = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, selectstring)
        While dr.Read
            processed = True
        End While
        dr.Close()
        Return processed
    End Function
    ''' <summary>
    ''' Writes the stored status into the row's Status cell, which FileProcessingComplete later
    ''' checks.
    ''' </summary>
    Private Function Claim_Has_Been_Processed(ByVal _row As Row) As Boolean
        Dim dr As SqlClient.SqlDataReader
        Dim processed As Boolean = False
        Dim selectstring As String = "SELECT edi_claim_id, status FROM  edi_835_claims WHERE claim_number = '" + SqlText(_row("Claim Number")) + "' "
        dr = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, selectstring)
        While dr.Read
            processed = True
            _row("Status") = swglobals.sNullToEmpty(dr("status"))
        End While
        dr.Close()
        Return processed
    End Function

    ''' <summary>
    ''' Inserts a Started check row linked to file_id and returns its new key through check_id; a
    ''' row already marked "Y" returns at once and leaves check_id unchanged.
    ''' </summary>
    Private Sub InsertEDICheckToTable(ByVal check_number As String, ByVal exists As String, ByVal file_id As Integer, ByRef check_id As Integer)
        If exists = "Y" Then Return
        Dim payorId As Integer
        Dim strSql As String
        payorId = GetKey("edi_835_checks", "check_id")
        check_id = payorId
        strSql = "INSERT INTO edi_835_checks (check_id, check_number, status, row_version, create_dt, create_employee_id, update_dt, update_employee_id, file_id) VALUES(" & payorId.ToString() & ", '" & SqlText(check_number) & "', 'Started', 1, dbo.offsetdate(" & swglobals.gTimeOffset.ToString & "), " & swglobals.gnEmployeeId.ToString & ", dbo.offsetdate(" & swglobals.gTimeOffset.ToString & "), " & swglobals.gnEmployeeId.ToString & ", " & file_id.ToString & ")"
        dbHelper.ExecuteNonQuery(swglobals.gDBConnection1, CommandType.Text, strSql)
    End Sub
    ''' <summary>
    ''' Inserts the claim as Completed under its check and returns the new key as text, or an empty
    ''' string when the row is already filed.
    ''' </summary>
    Private Function InsertEDIClaimToTable(ByVal claim_number As String, ByVal exists As String, ByVal check_id As Integer) As String
        Dim claimId As Integer
        Dim strSql As String
        If exists = "Y" Then Return ""
        claimId = GetKey("edi_835_claims", "edi_claim_id")
        strSql = "INSERT INTO edi_835_claims (edi_claim_id, claim_number, status, row_version, create_dt, create_employee_id, update_dt, update_employee_id, check_id) VALUES(" & claimId.ToString() & ", '" & SqlText(claim_number) & "', 'Completed', 1, dbo.offsetdate(" & swglobals.gTimeOffset.ToString & "), " & swglobals.gnEmployeeId.ToString & ", dbo.offsetdate(" & swglobals.gTimeOffset.ToString & "), " & swglobals.gnEmployeeId.ToString & ", " & check_id.ToString & ")"
        dbHelper.ExecuteNonQuery(swglobals.gDBConnection1, CommandType.Text, strSql)
        Return claimId.ToString
    End Function
    ''' <summary>
    ''' Inserts a Started file row once per file name and control number. When the row exists it
    ''' returns early, leaving file_id unchanged while File_Has_Been_Processed has already set
    ''' edi_file_id.
    ''' </summary>
    Private Sub InsertEDIFileToTable(ByRef file_id As Integer)
        Dim strSql As String
        If File_Has_Been_Processed() Then Return
        file_id = GetKey("edi_835_files", "file_id")
        strSql = "INSERT INTO edi_835_files (file_id, control_number, file_name, status, row_version, create_dt, create_employee_id, update_dt, update_employee_id) VALUES(" & file_id.ToString() & ", '" & SqlText(edi_control_number) & "', '" & SqlText(file_name) & "', 'Started', 1, dbo.offsetdate(" & swglobals.gTimeOffset.ToString & "), " & swglobals.gnEmployeeId.ToString & ", dbo.offsetdate(" & swglobals.gTimeOffset.ToString & "), " & swglobals.gnEmployeeId.ToString & ")"
        dbHelper.ExecuteNonQuery(swglobals.gDBConnection1, CommandType.Text, strSql)
        edi_file_id = file_id
    End Sub
    ''' <summary>
    ''' Marks the file row Completed only when every claim row is Completed; with edi_file_id still
    ''' 0, no row matches the update.
    ''' </summary>
    Private Sub UpdateFileStatus()
        Dim strSql As String
        If FileProcessingComplete() Then
            strSql = "UPDATE edi_835_files SET status = 'Completed' WHERE file_id = " + edi_file_id.ToString
            dbHelper.ExecuteNonQuery(swglobals.gDBConnection1, CommandType.Text, strSql)
        End If
    End Sub
    ''' <summary>
    ''' Skips the header through count; every other row, detail rows included, must read Completed.
    ''' A grid with only its header returns True.
    ''' </summary>
    Private Function FileProcessingComplete() As Boolean
        Dim count As Integer = 0
        For Each row As Row In Me.fgClaimsList.Rows
            If Not count = 0 Then
                If row("Status") <> "Completed" Then
                    Return False
                End If
            End If
            count += 1
        Next
        Return True
    End Function

    'BALANCE UPDATING 
    Private Function GetInsuranceLevel(ByVal ClaimId As Integer) As String
        ' Returns patient_claims.insurance_level for the claim, or an empty string when the claim
        ' is not found; ApplyPayments compares it with "P" and "S".
        Dim selectstring As String
        Dim insurance_level As String = ""
        selectstring = "SELECT insurance_level FROM  patient_claims WHERE claim_id = " + ClaimId.ToString
        Dim dr As SqlClient.SqlDataReader = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, selectstring)
        While dr.Read
            insurance_level = swglobals.sNullToEmpty(dr("insurance_level"))
        End While
        dr.Close()
        Return insurance_level
    End Function

    ''' <summary>
    ''' Copies up to four adjustment groups (code, reason and amount at the same index) from the
    ''' parser into the struct and ignores any beyond four. It assumes the reason and amount lists
    ''' are at least as long as the code list.
    ''' </summary>
    Private Sub SetPaymentDetails(ByRef paymentDetails As globals.StructPaymentDetails, ByVal _row As Row)
        ' The adjudication date is the payor row's Check Date for this row's check number, or the
        ' default Date when no payor row matches.
        paymentDetails.AdjudicationDate = GetCheckDate(_row("Check Number"))
        If _parser.GetGroupCodes.Count >= 1 Then
            paymentDetails.GroupCode1 = _parser.GetGroupCodes()(0)
            paymentDetails.ReasonCode1 = _parser.GetGroupReasonCodes()(0)
            paymentDetails.Amount1 = CDec(_parser.GetGroupAmount()(0))
        End If
        If _parser.GetGroupCodes.Count >= 2 Then
            paymentDetails.GroupCode2 = _parser.GetGroupCodes()(1)
            paymentDetails.ReasonCode2 = _parser.GetGroupReasonCodes()(1)
            paymentDetails.Amount2 = CDec(_parser.GetGroupAmount()(1))
        End If
        If _parser.GetGroupCodes.Count >= 3 Then
            paymentDetails.GroupCode3 = _parser.GetGroupCodes()(2)
            paymentDetails.ReasonCode3 = _parser.GetGroupReasonCodes()(2)
            paymentDetails.Amount3 = CDec(_parser.GetGroupAmount()(2))
        End If
        If _parser.GetGroupCodes.Count >= 4 Then
            paymentDetails.GroupCode4 = _parser.GetGroupCodes()(3)
            paymentDetails.ReasonCode4 = _parser.GetGroupReasonCodes()(3)
            paymentDetails.Amount4 = CDec(_parser.GetGroupAmount()(3))
        End If
        ' ChargeAmt comes from the row's Charged cell, so the caller must fill that cell before
        ' calling.
        paymentDetails.ChargeAmt = _row("Charged")
        ' Runs after the copy, so the next line item's getFirstGrpCode is read on its own.
        _parser.ResetGroupList()
    End Sub
    ''' <summary>
    ''' Reads the stored insurance and patient payment totals for the posted line item, from the
    ''' detail table when detailId is positive and otherwise from the payment header table, over the
    ''' second connection.
    ''' </summary>
    Private Sub UpdateGridRowBalance(ByVal fgServiceDates As C1.Win.C1FlexGrid.C1FlexGrid, ByVal row As Integer)
        Dim paymentId As Integer
        Dim detailId As Integer
        Dim insuranceBalance, insurancePayments, patientPayments As Decimal
        Dim dr As SqlClient.SqlDataReader
        paymentId = fgServiceDates.Item(row, "payment_id")
        detailId = fgServiceDates.Item(row, "detail_id")
        Dim ins_amt As Decimal = CType(fgServiceDates.Item(row, "Paid"), Decimal)
        Dim selectstring As String
        If detailId > 0 Then
            selectstring = "select ins_payments, adjust_writeoff, pat_payments from patient_payment_detail " + _
            "where payment_id = " + paymentId.ToString + " and detail_id = " + detailId.ToString
        Else
            selectstring = "select ins_payments, adjust_writeoff, pat_payments from patient_payment " + _
             "where payment_id = " + paymentId.ToString
        End If
        dr = dbHelper.ExecuteReader(swglobals.gDBConnection2, CommandType.Text, selectstring)
        Dim totalPayments As Decimal
        While dr.Read
            insuranceBalance = swglobals.decNullToZero(dr("ins_payments"))
            insurancePayments = swglobals.decNullToZero(dr("adjust_writeoff"))
            patientPayments = swglobals.decNullToZero(dr("pat_payments"))
        End While
        dr.Close()
    End Sub
    Private Function ValidateForApplication() As Boolean
        Dim obj As Object
        For Each obj In Me.fgClaimDetails.Rows
            If obj("Validation Bool") = "False" Then Return False
            Return True
        Next
        Return True
    End Function
    ''' <summary>
    ''' Splits a claim number of the form patient id, "X", claim number, with an optional S or T
    ''' marking the level. For example, "1234X56S" gives patient 1234, claim 56 and level S. It then
    ''' looks up the patient claim and writes its ids and the insurer for that level into hidden
    ''' cells.
    ''' </summary>
    Private Sub SplitClaimNumber(ByRef _row As Row)
        Dim recordExists As Boolean
        Dim claimId As Integer
        Dim insuranceLevel As String
        Dim primary, secondary, tertiary As Integer
        Try

            Dim patient_id As String = "99999999"
            Dim patient_claim_no As String = "99999999"
            insuranceLevel = "P"
            ' Without an "X", both ids keep their default values and the level stays P; when
            ' nothing follows the X, the inner Try keeps the claim number default.
            If Not _row("Claim Number").ToString.IndexOf("X") = -1 Then
                Dim str() As String = Split(_row("Claim Number").ToString, "X")
                patient_id = str(0)
                'Incoming number could be wrong.  Not controlled by billing company.  That is why an intercept has to be done.
                Try
                    patient_claim_no = str(1)
                Catch
                End Try
            End If
            ' Contains matches S or T anywhere in the number, and S is tested first; lowercase
            ' letters are not matched.
            If patient_claim_no.Contains("S") Then
                insuranceLevel = "S"
                ' The locals are still 0 here, so these writes store 0 until the lookup below
                ' supplies the real insurer ids.
                _row("InsuranceId") = secondary
            ElseIf patient_claim_no.Contains("T") Then
                insuranceLevel = "T"
                _row("InsuranceId") = tertiary
            Else
                insuranceLevel = "P"
                _row("InsuranceId") = primary
            End If

            ' Strips the level letters so the number matches patient_claims.patient_claim_no, e.g.
            ' "56S" becomes "56".
            patient_claim_no = patient_claim_no.Replace("S", "")
            patient_claim_no = patient_claim_no.Replace("T", "")
            Dim selectstring As String = "select claim_id, insurance_id, insurance_id2, insurance_id3 from patient_claims WHERE patient_id = '" + SqlText(patient_id) + "' AND patient_claim_no = '" + SqlText(patient_claim_no) + "'"
            Dim dr As SqlClient.SqlDataReader = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, selectstring)
            ' Only the first matching claim is read; without a match the claim id and all three
            ' insurer ids stay 0.
            If dr.Read Then
                primary = swglobals.intNullToEmpty(dr("insurance_id"))
                secondary = swglobals.intNullToEmpty(dr("insurance_id2"))
                tertiary = swglobals.intNullToEmpty(dr("insurance_id3"))
                claimId = swglobals.intNullToEmpty(dr("claim_id"))
                recordExists = True
            End If
            dr.Close()
            If insuranceLevel = "S" Then
                _row("InsuranceId") = secondary
            ElseIf insuranceLevel = "T" Then
                _row("InsuranceId") = tertiary
            ElseIf insuranceLevel = "P" Then
                _row("InsuranceId") = primary
            End If
            _row("patient_id") = patient_id
            _row("patient_claim_no") = patient_claim_no
            _row("insurance_level") = insuranceLevel
            ' ApplyPayments reads this cell for every line item of the claim.
            _row("ClaimId") = claimId
        Catch ex As Exception
            MsgBox("There was a problem when splitting the claim number. Unexpected Format." & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Checks one line item against the stored payment detail for the same patient, claim number
    ''' and CPT code. Code, date and billed amount must all match, and the paid amount must then fit
    ''' the outstanding balance. The matched ids are stored in the row for posting.
    ''' </summary>
    Private Function ValidateCharges(ByRef _row As Row, ByVal patient_id As String, ByVal claim_no As String, ByVal fgClaimItems As C1.Win.C1FlexGrid.C1FlexGrid) As Boolean
        Dim cpt_code, strMessage As String
        Dim amt, total_amt As Decimal
        Dim payment_dt As Date
        ' The Date cell holds MM/DD/YYYY text from GetDateValue, parsed under the current culture.
        Dim date_of_service As Date = Date.Parse(_row("Date"))
        ' Despite its name, charged holds the Paid amount, which ClaimCanBePaid tests against the
        ' balance.
        Dim charged As Decimal = _row("Paid")
        Dim strSql As String
        cpt_code = ""
        Dim paymentId As Integer
        Dim detailId As Integer
        strSql = "DECLARE @startDate DateTime " +
                  "DECLARE @endDate DateTime " +
                  "SET @startDate = '" + date_of_service.Year.ToString + date_of_service.Month.ToString("D2") + date_of_service.Day.ToString("D2") + "' " +
                  "SET @endDate = DATEADD(d,1,@startDate) " +
                  "select d.amt, d.total_amt, c.payment_dt, e.cpt_code, d.payment_id, d.detail_id, c.case_id, d.cpt_code_id " +
                  "FROM patient_claims a, patient_claims_payments b, patient_payment c , patient_payment_detail d, cpt_codes e " +
                  "WHERE a.patient_id = '" + SqlText(patient_id) + "' AND a.patient_claim_no = '" + SqlText(claim_no) + "'" +
                  " AND  a.claim_id=b.claim_id and b.payment_id = c.payment_id and c.payment_id = d.payment_id and d.cpt_code_id = e.cpt_code_id AND e.cpt_code = " + "'" + SqlText(_row("Code").ToString.Trim) + "'"
        Dim dr As SqlClient.SqlDataReader = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, strSql)
        ' Only the first joined row is read; with no row the code and amounts stay empty or zero,
        ' so the checks below fail.
        If dr.Read Then
            cpt_code = swglobals.sNullToEmpty(dr("cpt_code"))
            payment_dt = swglobals.dtNullToEmpty(dr("payment_dt"))
            amt = swglobals.decNullToZero(dr("amt"))
            total_amt = swglobals.decNullToZero(dr("total_amt"))
            paymentId = swglobals.intNullToEmpty(dr("payment_id"))
            detailId = swglobals.intNullToEmpty(dr("detail_id"))
            _row("case_id") = swglobals.intNullToEmpty(dr("case_id"))
            _row("cpt_code_id") = swglobals.intNullToEmpty(dr("cpt_code_id"))
        End If
        dr.Close()
        ' Round-trips the payment date through M/D/YYYY text to drop any time part before the date
        ' comparison.
        strSql = payment_dt.Month.ToString + "/" + payment_dt.Day.ToString + "/" + payment_dt.Year.ToString
        payment_dt = CDate(strSql)
        Dim count As Integer = 0
        strMessage = "The following claim details did not match any records: "
        If _row("Code") = cpt_code Then
            count += 1
        Else
            strMessage = strMessage + "code"
            _row("Message") = strMessage
            fgClaimItems.SetCellStyle(_row.Index, fgClaimItems.Cols("Code").Index, fgClaimItems.Styles("ValidateFail"))
        End If
        If _row("Date") = payment_dt Then
            count += 1
        Else
            If count < 1 Then
                strMessage = strMessage + ", date"
            Else
                strMessage = strMessage + "date"
            End If
            fgClaimItems.SetCellStyle(_row.Index, fgClaimItems.Cols("Date").Index, fgClaimItems.Styles("ValidateFail"))
        End If
        ' The billed amount matches either the detail amount or the detail total.
        If _row("Charged") = amt Or _row("Charged") = total_amt Then
            count += 1
        Else
            If count < 1 Then
                strMessage = strMessage + ", and billed amount"
            Else
                strMessage = strMessage + "billed amount"
            End If
            fgClaimItems.SetCellStyle(_row.Index, fgClaimItems.Cols("Charged").Index, fgClaimItems.Styles("ValidateFail"))
        End If
        ' Stored even when validation fails; ApplyPayments reads these cells to post against the
        ' right payment detail.
        _row("payment_id") = paymentId
        _row("detail_id") = detailId

        ' Each of the three matches adds 1, so 3 means code, date and amount all agreed.
        If count = 3 Then
            strMessage = "This claim cannot be processed because: "
            If Not ClaimCanBePaid(patient_id, paymentId, detailId, charged, strMessage) Then
                fgClaimItems.SetCellStyle(_row.Index, fgClaimItems.Cols("Charged").Index, fgClaimItems.Styles("ValidateFail"))
                _row("Message") = strMessage
                Return False
            Else
                Return True
            End If
        Else
            _row("Message") = strMessage
            Return False
        End If
    End Function
    

    ''' <summary>
    ''' Validates every line item row of one child grid. Each row gets an OK or error icon in column
    ''' 3 and a "True" or "False" Validation Bool. Any failure also marks the claim row "False" and
    ''' turns the check's payor row red.
    ''' </summary>
    Public Sub ValidateClaimDetail(ByVal patient_id As String, ByVal claim_no As String, ByVal fgClaimItems As C1.Win.C1FlexGrid.C1FlexGrid, ByRef ClaimRow As Row)
        Dim count As Integer = 0
        Dim ans As Integer
        Dim bValidateClaim As Boolean = True
        ans = 0

        ' count skips the header row, which carries no line item.
        For Each obj In fgClaimItems.Rows
            If count > 0 Then
                If ValidateCharges(obj, patient_id, claim_no, fgClaimItems) Then
                    fgClaimItems.SetCellImage(obj.Index, 3, ClaimOkImage)
                    obj("Validation Bool") = "True"
                Else
                    fgClaimItems.SetCellImage(obj.Index, 3, ClaimErrorsImage)
                    obj("Validation Bool") = "False"
                    ClaimRow("Validation Bool") = "False"
                    FlagCheckAsHavingError(obj("Check Number"))
                    bValidateClaim = False
                End If
            End If
            count += 1
        Next
    End Sub
    ''' <summary>
    ''' A missing source with an archived copy already present leaves that copy alone. Otherwise a
    ''' missing source is created empty so the move can proceed. An existing destination is
    ''' deleted first, because File.Move throws when the target exists.
    ''' </summary>
    Public Sub MoveToProcessed()
        Dim strSourceFilePathAndName As String = full_path
        Dim strDestinationFilePathAndName As String = processed_Location & "\" & file_name
        Dim objfil As FileStream
        Try
            'Delete the file if it already exists
            'Move the file
            If Not File.Exists(strSourceFilePathAndName) Then
                ' Leaves an already archived copy in place instead of replacing it with an empty
                ' file.
                If File.Exists(strDestinationFilePathAndName) Then Exit Sub
                objfil = File.Create(strSourceFilePathAndName)
                objfil.Close()
            End If
            If File.Exists(strDestinationFilePathAndName) Then
                File.Delete(strDestinationFilePathAndName)
            End If
            File.Move(strSourceFilePathAndName, strDestinationFilePathAndName)
            If File.Exists(strSourceFilePathAndName) Then
                File.Delete(strSourceFilePathAndName)
            End If
        Catch ex As Exception
            ' The exception itself is not shown.
            MsgBox("There was a problem when removing the processed file")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the validation message stored on the clicked detail row, if there is one.
    ''' </summary>
    Private Sub fgClaimDetails_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgClaimDetails.Click
        If fgClaimDetails.Item(fgClaimDetails.Row, "Message") <> Nothing Then MsgBox(fgClaimDetails.Item(fgClaimDetails.Row, "Message").ToString)
    End Sub

    ''' <summary>
    ''' True when patient_claims has a row matching the patient id and claim number held in the row.
    ''' </summary>
    Private Function ClaimExists(ByVal _row As Row) As Boolean
        Dim payorName, payorZip As String
        payorName = ""
        payorZip = ""
        Dim recordExists As Boolean = False
        Dim strSql As String = "SELECT a.claim_id FROM " + _
                         " patient_claims a WHERE a.patient_id = '" + SqlText(_row("patient_id")) + "' AND a.patient_claim_no = '" + SqlText(_row("patient_claim_no")) + "'"
        Dim dr As SqlClient.SqlDataReader = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, strSql)
        While dr.Read
            recordExists = True
        End While
        dr.Close()
        Return recordExists
    End Function

    ''' <summary>
    ''' For each payor row, selects it and runs its click handler to refresh Filed, then scans claim
    ''' rows and fgClaimDetails rows for a "False" Validation Bool. It colours the payor row red
    ''' when one is found and green otherwise.
    ''' </summary>
    Private Sub ValidateChecks(ByVal sender As System.Object, ByVal e As System.EventArgs)
        For Each ar As Row In Me.fgPayors.Rows
            Dim ClaimWithError As Boolean = False
            If ar.Index > 0 Then
                Me.fgPayors.Row = ar.Index
                fgPayors_Click(sender, e)
                For Each acr As Row In Me.fgClaimsList.Rows
                    If acr.Index > 0 Then
                        Me.fgClaimsList.Row = acr.Index
                        fgClaimsList_Click(sender, e)
                        If acr("Validation Bool") = "False" Then
                            ClaimWithError = True
                        End If
                        For Each adr As Row In Me.fgClaimDetails.Rows
                            If adr.Index > 0 Then
                                Me.fgClaimDetails.Row = adr.Index
                                If adr("Validation Bool") = "False" Then
                                    ClaimWithError = True
                                    acr("Validation Bool") = "False"
                                    Me.fgClaimsList.SetCellImage(acr.Index, 2, ClaimErrorsImage)
                                End If
                            End If
                        Next
                    End If
                Next
                If ClaimWithError = True Then

                    ar.Style = Me.fgPayors.Styles("ValidateFail")
                Else
                    ar.Style = Me.fgPayors.Styles("ValidatePass")
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Walks fgClaimsList in order. A Claim row records the patient id, claim number and the row
    ''' itself; the Detail row that follows validates its hosted grid against that claim and sets
    ''' the claim's icon and SortOrder.
    ''' </summary>
    Private Sub ValidateClaims()
        Dim ClaimRow As Row
        Dim fgClaimItems As C1.Win.C1FlexGrid.C1FlexGrid
        Dim count, i As Integer
        Dim strPatientId As String = ""
        Dim strPatClaimNo As String = ""
        Dim validateClaim As Boolean
        For Each row As Row In Me.fgClaimsList.Rows
            If row.Index > 0 Then
                Me.fgClaimsList.Row = row.Index
                If row.Item("RowType") = "Claim" Then
                    strPatientId = row.Item("patient_id").ToString
                    strPatClaimNo = row.Item("patient_claim_no").ToString
                    ' A Boolean True is stored here, and the "True" string test below still
                    ' matches it because late-bound comparison converts the string.
                    row.Item("Validation Bool") = True 'Make True
                    count = row.Index
                    ClaimRow = row
                Else
                    ' Finds the child grid hosted on this detail row; setting i to the count ends
                    ' the search at the first match.
                    For i = 0 To _HostedControls.Count - 1
                        If CType(_HostedControls(i), HostedControl)._row.Index = row.Index Then
                            fgClaimItems = DirectCast(CType(_HostedControls(i), HostedControl)._ctl, C1FlexGrid)
                            i = _HostedControls.Count
                        End If
                    Next
                    ValidateClaimDetail(strPatientId, strPatClaimNo, fgClaimItems, ClaimRow)
                    If ClaimRow("Validation Bool") = "True" Then
                        Me.fgClaimsList.SetCellImage(ClaimRow.Index, 2, ClaimOkImage)
                    Else
                        Me.fgClaimsList.SetCellImage(ClaimRow.Index, 2, ClaimErrorsImage)
                        ClaimRow("SortOrder") = 0
                    End If
                End If
                ' Any fgClaimDetails row marked "False" also marks the current fgClaimsList row as
                ' failed and unticks its Process flag.
                For Each ar As Row In Me.fgClaimDetails.Rows
                    If ar.Index > 0 Then
                        Me.fgClaimDetails.Row = ar.Index
                        If ar("Validation Bool") = "False" Then
                            validateClaim = True
                            row("Validation Bool") = "False"
                            Me.fgClaimsList.SetCellImage(row.Index, 2, ClaimErrorsImage)
                            row("SortOrder") = 0
                            row("Process") = False
                        End If
                    End If
                Next
            End If
        Next
    End Sub
    
    ''' <summary>
    ''' Loads the detail's balances and lets the payment through when it fits. For example, with
    ''' ins_balance 80, pat_balance 20 and pat_payments 30, a payment of 100 passes, 120 passes
    ''' through the second test, and 140 fails. A failure appends the reasons to message.
    ''' </summary>
    Private Function ClaimCanBePaid(ByVal patient_id As String, ByVal PaymentId As Integer, ByVal DetailId As Integer, ByRef AmtPaid As Decimal, ByRef message As String) As Boolean
        Dim dr As SqlClient.SqlDataReader
        Dim strSql As String = ""
        strSql = "SELECT pat_balance, pat_payments, ins_balance, ins_payments, adjust_writeoff, writeoff " +
                 " FROM  patient_payment_detail a " +
                  " WHERE a.payment_id = " + PaymentId.ToString + " AND a.detail_id = " + DetailId.ToString
        dr = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, strSql)
        Dim ins_adjust, ins_amt, pat_amt, pat_balance, pat_pay, ins_write_off As Decimal
        ' With no matching detail row all balances stay 0, so any positive payment fails.
        While dr.Read()
            ins_adjust = swglobals.decNullToZero(dr("ins_balance"))
            ins_amt = swglobals.decNullToZero(dr("ins_payments"))
            pat_amt = swglobals.decNullToZero(dr("adjust_writeoff"))
            ins_write_off = swglobals.decNullToZero(dr("writeoff"))
            pat_balance = swglobals.decNullToZero(dr("pat_balance"))
            pat_pay = swglobals.decNullToZero(dr("pat_payments"))
        End While
        dr.Close()
        If AmtPaid > ins_adjust + pat_balance Then
            ' The payment may exceed the open balance by up to what the patient has already paid
            ' on the line.
            If AmtPaid <= ins_adjust + pat_balance + pat_pay Then

                Return True
            End If
            message = message + " The amt paid is greater than the balance outstanding."
            If ins_amt > 0 Then
                message = message + vbCrLf + "There have been insurance payments made on this line item"
            End If
            If pat_amt > 0 Or ins_write_off > 0 Then
                message = message + vbCrLf + "There have been writeoffs made on this line item"
            End If
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Turns every payor row with this check number red.
    ''' </summary>
    Private Sub FlagCheckAsHavingError(ByVal CheckNo As String)
        For Each ar As Row In Me.fgPayors.Rows
            If ar.Index > 0 Then
                If ar("Check Number") = CheckNo Then
                    ar.Style = Me.fgPayors.Styles("ValidateFail")
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns the id stored on the last payor row with this check number; an empty cell or no
    ''' match gives 0.
    ''' </summary>
    Private Function GetInsurancePaymentId(ByVal CheckNo As String) As Integer
        Dim val As Integer
        For Each ar As Row In Me.fgPayors.Rows
            If ar.Index > 0 Then
                If ar("Check Number") = CheckNo Then
                    val = CType(ar("InsurancePaymentId"), Integer)
                End If
            End If
        Next
        Return val
    End Function
    ''' <summary>
    ''' Returns the check key stored on the last payor row with this check number; an empty cell or
    ''' no match gives 0.
    ''' </summary>
    Private Function GetCheckId(ByVal CheckNo As String) As Integer
        Dim val As Integer
        For Each ar As Row In Me.fgPayors.Rows
            If ar.Index > 0 Then
                If ar("Check Number") = CheckNo Then
                    val = CType(ar("CheckId"), Integer)
                End If
            End If
        Next
        Return val
    End Function
    ''' <summary>
    ''' Converts the payor row's MM/DD/YYYY Check Date text to a Date under the current culture;
    ''' with no match the default Date is returned.
    ''' </summary>
    Private Function GetCheckDate(ByVal CheckNo As String) As Date
        Dim val As Date
        For Each ar As Row In Me.fgPayors.Rows
            If ar.Index > 0 Then
                If ar("Check Number") = CheckNo Then
                    val = CType(ar("Check Date"), Date)
                End If
            End If
        Next
        Return val
    End Function
    ''' <summary>
    ''' Rebuilds the claim list from the header down, appending each payor row's claims in payor-row
    ''' order.
    ''' </summary>
    Private Sub PopulateClaims()
        fgClaimsList.Rows.Count = 1
        For Each ar As Row In Me.fgPayors.Rows
            If ar.Index > 0 Then
                WriteClaimsList(GetClaimsListByCheckNo(ar("Check Number").ToString))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Recomputes each hosted grid's placement on every repaint of the claim list, such as after a
    ''' scroll or resize.
    ''' </summary>
    Private Sub fgClaimsList_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles fgClaimsList.Paint
        For Each hc As HostedControl In _HostedControls
            hc.UpdatePosition()
        Next
    End Sub

    ''' <summary>
    ''' Copies each check's Process tick onto its claim rows. Claim rows whose Validation Bool is
    ''' False keep their current Process value, and detail rows are left alone.
    ''' </summary>
    Private Sub MarkClaimsToProcess()
        For Each row As Row In Me.fgClaimsList.Rows
            If row.Index > 0 Then
                If row.Item("RowType") = "Claim" Then
                    If Not (row.Item("Validation Bool") = False) Then
                        If PayerIsMarkedToProcess(row("Check Number")) = True Then
                            row.Item("Process") = True
                        Else
                            row.Item("Process") = False
                        End If
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' True when any payor row with this check number is ticked to process.
    ''' </summary>
    Private Function PayerIsMarkedToProcess(ByVal CheckNo As String) As Boolean
        For Each row As Row In Me.fgPayors.Rows
            If row.Index > 0 Then
                If row.Item("Check Number") = CheckNo Then
                    If row.Item("Process") = True Then
                        Return True
                    End If
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Sums ChargeAmt over the claims; an empty list gives 0.
    ''' </summary>
    Public Function GetTotalBilled(ByVal claimsList As List(Of Claims)) As Decimal
        Dim totalCharged As Decimal = 0
        For Each claim As Claims In claimsList
            totalCharged = totalCharged + claim.ChargeAmt
        Next
        Return totalCharged
    End Function

End Class
