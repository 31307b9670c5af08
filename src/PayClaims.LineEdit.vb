' Handles line-level editing of a claim's service dates in a flex grid, where each row holds
' balances, the payer payment, patient portions, the write-off and the allowed amount. Grid events
' drive the work: after a click or an edit, UpdateRowTotals recomputes that row's derived amounts
' and NewBalance, calls CalculateAllocated, and then has UpdateChildGridTotals rebuild the summed
' Totals rows. The grid's Tag holds caret-separated assignment values. Module-level remainder
' thresholds and actions decide where an unassigned remainder goes. A cell button opens a
' PaymentDetail dialog seeded with adjustment codes taken from the row.
Imports SchedulerGlobals.globals
Partial Public Class PayClaims
   Inherits melralin.solutions.swfrmStandardSave.swfrmStandardSave


   ''' <summary>
   ''' Adds summed Totals rows for ten money columns and then makes every node row read-only with
   ''' merged label cells. Returns at once while bLoadingChildGrid is set, so subtotals are not
   ''' rebuilt while the grid is being filled.
   ''' </summary>
   Private Sub UpdateChildGridTotals(ByRef _ChildItemsGrid As C1.Win.C1FlexGrid.C1FlexGrid)
       Dim y As Integer

       If bLoadingChildGrid Then Exit Sub
       With _ChildItemsGrid
           .SubtotalPosition = C1.Win.C1FlexGrid.SubtotalPositionEnum.BelowData
           ' Subtotal labels go in column 3, and the merge below widens that label across columns
           ' 3 and 4.
           .Tree.Column = 3
           'Add up totals 
           .Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, .Cols("TotalAmount").SafeIndex, "Totals")
           .Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, .Cols("CurrentBalance").SafeIndex, "Totals")
           .Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, .Cols("Allowed").SafeIndex, "Totals")
           .Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, .Cols("PayorPayment").SafeIndex, "Totals")
           .Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, .Cols("PatientCoInsurance").SafeIndex, "Totals")
           .Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, .Cols("PatientDeduct").SafeIndex, "Totals")
           .Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, .Cols("PatientResp").SafeIndex, "Totals")
           .Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, .Cols("PatientCopay").SafeIndex, "Totals")
           .Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, .Cols("Writeoff").SafeIndex, "Totals")
           .Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, .Cols("NewBalance").SafeIndex, "Totals")

           Dim c1Range As C1.Win.C1FlexGrid.CellRange
           Dim cs As C1.Win.C1FlexGrid.CellStyle


           'Display each subtotal row with a different background color
           For y = 0 To .Rows.Count - 1
               ' Only the subtotal rows added above are nodes, so data rows stay editable.
               If .Rows(y).IsNode Then
                   CType(.Rows(y), C1.Win.C1FlexGrid.RowCol).AllowEditing = False
                   'Merging first Subtotal column for subtotal row
                   c1Range = .GetCellRange(y, 3, y, 4)
                   _ChildItemsGrid.MergedRanges.Add(c1Range)
                   'Style the Subtotal row
                   cs = .Styles(C1.Win.C1FlexGrid.CellStyleEnum.GrandTotal)
                   cs.BackColor = Color.White
                   cs.ForeColor = Color.Blue
               End If

           Next y

       End With
   End Sub
   ''' <summary>
   ''' Ignores the header row (Row 0). Recalculates allocation and the current row, then loads
   ''' transactions for the row's claim, payment and detail ids, which must convert to Integer.
   ''' </summary>
   Private Sub fgClaimServiceDatesClick(sender As Object, e As System.EventArgs)
       Dim fg As C1.Win.C1FlexGrid.C1FlexGrid
       Dim iRow As Integer
       Dim iCol As Integer

       fg = CType(sender, C1.Win.C1FlexGrid.C1FlexGrid)
       If fg.Row < 1 Then Exit Sub
       iRow = fg.Row
       iCol = fg.Col
       CalculateAllocated()
       UpdateRowTotals(fg, iRow, iCol)
       PopulateTransactions(CType(fg(iRow, "ClaimId"), Integer), CType(fg(iRow, "PaymentId"), Integer), CType(fg(iRow, "DetailId"), Integer))
   End Sub

   ''' <summary>
   ''' Cancels edits on the header row. ComboList is cleared first so only ResponsibleParty gets a
   ''' dropdown. For a NextInsurance value X the list becomes "X|X + deductible|" followed by
   ''' ResponsibleOptions. With no next insurance, only ResponsibleOptions is shown.
   ''' </summary>
   Private Sub fgClaimServiceDatesBeforeEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs)
       Dim cL As String = ""
       Dim fg As C1.Win.C1FlexGrid.C1FlexGrid

       If e.Row <= 0 Then
           e.Cancel = True
           Exit Sub
       End If
       fg = CType(sender, C1.Win.C1FlexGrid.C1FlexGrid)
       fg.ComboList = ""
       If fg.Cols(e.Col).Name = "ResponsibleParty" Then
           cL = CType(fg.Item(e.Row, "NextInsurance"), String)
           If cL <> "" Then cL = cL & "|" & cL & " + deductible|"
           fg.ComboList = cL & ResponsibleOptions
       End If

   End Sub
  
   ''' <summary>
   ''' Keeps the selection off the four display columns: landing on one of them cancels the move and
   ''' selects the Allowed cell on the same row instead.
   ''' </summary>
   Private Sub fgClaimServiceDatesBeforeSelChange(sender As Object, e As C1.Win.C1FlexGrid.RangeEventArgs)

       Dim fieldName As String = ""
       Dim fg As C1.Win.C1FlexGrid.C1FlexGrid

       Dim cr As C1.Win.C1FlexGrid.CellRange = e.NewRange
       Dim iCol As Integer = cr.c1
       If iCol < 0 Then Exit Sub
       fg = CType(sender, C1.Win.C1FlexGrid.C1FlexGrid)
       fieldName = fg.Cols(iCol).Name
       If fieldName = "ServiceDate" Or fieldName = "Description" Or fieldName = "TotalAmount" Or fieldName = "CurrentBalance" Then
           e.Cancel = True
           fg.Select(e.NewRange.TopRow, fg.Cols("Allowed").Index)
       End If
   End Sub
   ''' <summary>
   ''' Every committed edit goes through the same recalculation as a click.
   ''' </summary>
   Private Sub fgClaimServiceDatesAfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs)
       Dim fg As C1.Win.C1FlexGrid.C1FlexGrid
       fg = CType(sender, C1.Win.C1FlexGrid.C1FlexGrid)
       UpdateRowTotals(fg, e.Row, e.Col)

   End Sub
   ''' <summary>
   ''' Recomputes one row, and which rule runs depends on the edited column. Editing Allowed derives
   ''' the write-off, editing Writeoff derives Allowed, and editing PayorPayment routes any
   ''' remainder by the configured thresholds. NewBalance is rewritten on every call, whichever
   ''' column was edited.
   ''' </summary>
   Private Sub UpdateRowTotals(ByRef fgServiceDates As C1.Win.C1FlexGrid.C1FlexGrid, ByVal fgRow As Integer, ByVal fgCol As Integer)

       Dim Balance As Decimal
       Dim Allowed As Decimal
       Dim nTotalBalance As Decimal

       Dim CoInsurance As Decimal
       Dim Copay As Decimal
       Dim Deductible As Decimal
       Dim AmountPaid As Decimal
       Dim WriteOff As Decimal
       Dim Remainder As Decimal
       Dim vars() As String
       Dim LineItemType As String = ""

       Dim PatientResp As Decimal
       Dim Responsibility As String
       Dim PartyAssigned As String
       ' Cells equal to Nothing leave their variable at 0, so blank amounts count as zero in every
       ' formula below.
       If fgServiceDates(fgRow, "TotalAmount") <> Nothing Then nTotalBalance = CType(fgServiceDates(fgRow, "TotalAmount"), Decimal)
       If fgServiceDates(fgRow, "CurrentBalance") <> Nothing Then Balance = CType(fgServiceDates(fgRow, "CurrentBalance"), Decimal)
       If fgServiceDates(fgRow, "PayorPayment") <> Nothing Then AmountPaid = CType(fgServiceDates(fgRow, "PayorPayment"), Decimal)
       If fgServiceDates(fgRow, "PatientCoInsurance") <> Nothing Then CoInsurance = CType(fgServiceDates(fgRow, "PatientCoInsurance"), Decimal)
       If fgServiceDates(fgRow, "PatientResp") <> Nothing Then
           PatientResp = CType(fgServiceDates(fgRow, "PatientResp"), Decimal)
       End If
       If fgServiceDates(fgRow, "PatientCopay") <> Nothing Then Copay = CType(fgServiceDates(fgRow, "PatientCopay"), Decimal)
       If fgServiceDates(fgRow, "PatientDeduct") <> Nothing Then Deductible = CType(fgServiceDates(fgRow, "PatientDeduct"), Decimal)
       If fgServiceDates(fgRow, "Allowed") <> Nothing Then Allowed = CType(fgServiceDates(fgRow, "Allowed"), Decimal)
       ' Example: for line type P with TotalAmount 200 equal to CurrentBalance and Allowed 120,
       ' the write-off is 80. If CurrentBalance were 150 instead, the write-off would be 150 - 120
       ' = 30.
       If fgServiceDates.Cols(fgCol).Name = "Allowed" And _PaymentType <> "Patient" Then        'if PaymentType = Patient then clicking on allowed does not automatically write off unless you do by pressing delete
           Dim str As String = fgServiceDates.Tag.ToString()

           ' Tag is read as party^responsibility^line-item type. An empty type is treated the same
           ' as P.
           vars = str.Split(New Char() {"^"c})
           If vars.Length > 0 Then
               PartyAssigned = vars(0)
               Responsibility = vars(1)
               LineItemType = vars(2)
           End If

           If fgServiceDates(fgRow, "Allowed") <> Nothing Then
               If fgServiceDates(fgRow, "Allowed") > 0 Then
                   If (LineItemType = "P" Or LineItemType = "") And fgServiceDates(fgRow, "TotalAmount") = fgServiceDates(fgRow, "CurrentBalance") Then
                       fgServiceDates(fgRow, "Writeoff") = nTotalBalance - (Allowed)
                   Else
                       fgServiceDates(fgRow, "Writeoff") = Balance - (Allowed)
                   End If
               Else
                   ' An Allowed of zero or less sets the write-off to 0.
                   fgServiceDates(fgRow, "Writeoff") = 0
               End If
           Else
               ' Any exception thrown in this block is ignored, and Writeoff keeps its earlier
               ' value.
               Try
                   If fgServiceDates(fgRow, "Allowed") = 0 Then
                       If (LineItemType = "P" Or LineItemType = "") And fgServiceDates(fgRow, "TotalAmount") = fgServiceDates(fgRow, "CurrentBalance") Then
                           fgServiceDates(fgRow, "Writeoff") = (nTotalBalance) - (Allowed)
                       Else
                           fgServiceDates(fgRow, "Writeoff") = Balance - (Allowed)
                       End If
                   End If
               Catch ex As Exception
               End Try
           End If

       End If
       ' Read after the Allowed branch so that the formulas below use the freshly derived
       ' write-off.
       If fgServiceDates(fgRow, "Writeoff") <> Nothing Then WriteOff = CType(fgServiceDates(fgRow, "Writeoff"), Decimal)

       ' The reverse rule: with Balance 150 and a write-off of 30 entered, Allowed becomes 120. It
       ' uses CurrentBalance, never TotalAmount.
       If fgServiceDates.Cols(fgCol).Name = "Writeoff" And fgServiceDates(fgRow, "Writeoff") <> Nothing Then fgServiceDates(fgRow, "Allowed") = Balance - WriteOff

       If fgServiceDates.Cols(fgCol).Name = "PayorPayment" And fgServiceDates(fgRow, "PayorPayment") <> Nothing Then
           ' Remainder is the part of the balance not yet assigned to payer, write-off or patient.
           ' The low and high threshold checks below are separate Ifs, so one remainder can meet
           ' both.
           Remainder = Balance - AmountPaid - CoInsurance
           Remainder = Remainder - WriteOff - PatientResp - Deductible - Copay
           If Remainder < gRemaindersLessThanAmt Then
               If gRemaindersLessThanAction = "Writeoff" Then
                   fgServiceDates(fgRow, "ResponsibleParty") = "Writeoff"
               ElseIf gRemaindersLessThanAction = "Patient" Then
                   ' Routing to the patient adds the remainder to coinsurance. For example,
                   ' balance 150, paid 90, write-off 30 gives a remainder of 30 and a NewBalance
                   ' of 0.
                   fgServiceDates(fgRow, "PatientCoInsurance") = CoInsurance + Remainder
                   CoInsurance += Remainder
               End If
           End If
           ' With a next insurance present, the Next Insurance actions only set ResponsibleParty.
           ' The remainder then stays in NewBalance instead of being added to coinsurance.
           If Remainder >= gRemaindersGreaterThanAmt Then
               If gRemaindersGreaterThanAction = "Writeoff" Then
                   fgServiceDates(fgRow, "ResponsibleParty") = "Writeoff"
               ElseIf gRemaindersGreaterThanAction = "Patient" Then
                   fgServiceDates(fgRow, "PatientCoInsurance") = CoInsurance + Remainder
                   CoInsurance += Remainder
               ElseIf gRemaindersGreaterThanAction = "Next Insurance(if available)/Othewise Patient" Then
                   If fgServiceDates(fgRow, "NextInsurance") <> "" Then
                       fgServiceDates(fgRow, "ResponsibleParty") = fgServiceDates(fgRow, "NextInsurance")
                   Else
                       fgServiceDates(fgRow, "PatientCoInsurance") = CoInsurance + Remainder
                       CoInsurance += Remainder
                   End If
               ElseIf gRemaindersGreaterThanAction = "Next Insurance(if available)/Othewise Writeoff" Then
                   If fgServiceDates(fgRow, "NextInsurance") <> "" Then
                       fgServiceDates(fgRow, "ResponsibleParty") = fgServiceDates(fgRow, "NextInsurance")
                   Else
                       fgServiceDates(fgRow, "ResponsibleParty") = "Writeoff"
                   End If
               End If
           End If
       End If

       ' Example: Balance 100, paid 70, copay 10 and write-off 5 give a NewBalance of 15. Any
       ' remainder routed to the patient above is already counted in CoInsurance.
       fgServiceDates(fgRow, "NewBalance") = Balance - AmountPaid - CoInsurance - WriteOff - PatientResp - Deductible - Copay
       ' Allocation is recalculated before the subtotals are rebuilt from the updated row.
       CalculateAllocated()

       UpdateChildGridTotals(fgServiceDates)
      
   End Sub

   ''' <summary>
   ''' Opens the adjustment dialog for the row. When no first amount is stored yet, it seeds a
   ''' positive NewBalance as PR/2 and the write-off as CO/45, then saves the struct in the row
   ''' before showing the dialog.
   ''' </summary>
   Private Sub fgClaimServiceDatesCellButtonClick(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs)
       Dim PaymentDetails As SchedulerGlobals.globals.StructPaymentDetails
       Dim fgline As C1.Win.C1FlexGrid.C1FlexGrid
       Dim sDescription As String
       PaymentDetails = New SchedulerGlobals.globals.StructPaymentDetails
       fgline = CType(sender, C1.Win.C1FlexGrid.C1FlexGrid)
       sDescription = CType(fgline(e.Row, "Description"), String)
       ' A struct already stored in the row replaces the empty default, so earlier entries are
       ' kept.
       If fgline(e.Row, "PaymentDetails") IsNot Nothing Then PaymentDetails = CType(fgline(e.Row, "PaymentDetails"), SchedulerGlobals.globals.StructPaymentDetails)
       If PaymentDetails.Amount1 = 0 Then
           If fgline(e.Row, "NewBalance") <> Nothing Then
               If fgline(e.Row, "NewBalance") > 0 Then
                   PaymentDetails.Amount1 = CType(fgline(e.Row, "NewBalance"), Decimal)
                   PaymentDetails.GroupCode1 = "PR"
                   PaymentDetails.ReasonCode1 = "2"
               End If
           End If
           If fgline(e.Row, "Writeoff") <> Nothing Then
               If fgline(e.Row, "Writeoff") <> Nothing Then
                   PaymentDetails.Amount2 = CType(fgline(e.Row, "Writeoff"), Decimal)
                   PaymentDetails.GroupCode2 = "CO"
                   PaymentDetails.ReasonCode2 = "45"
               End If
           End If
           ' InsurancePaymentDate is indexed in step with cmbPayment's items; with no payment
           ' selected the date is left for the dialog.
           If cmbPayment.SelectedIndex >= 0 Then PaymentDetails.AdjudicationDate = CDate(InsurancePaymentDate(cmbPayment.SelectedIndex))
           fgline(e.Row, "PaymentDetails") = PaymentDetails   '--Save
       End If

       Dim AdjustmentEntry As New PaymentDetail(PaymentDetails, sDescription, fgline, e.Row)
       ' Results come back through PaymentDetailsReturn while the modal dialog is open. The
       ' handler is removed and the dialog disposed after it closes, so repeated clicks do not
       ' pile up handlers.
       AddHandler AdjustmentEntry.ReturnPaymentDetails, AddressOf PaymentDetailsReturn
       melralin.solutions.globals.swglobals.CenterMdiWindow(AdjustmentEntry)
       AdjustmentEntry.ShowDialog()
       RemoveHandler AdjustmentEntry.ReturnPaymentDetails, AddressOf PaymentDetailsReturn
       AdjustmentEntry.Dispose()
   End Sub

  End Class
