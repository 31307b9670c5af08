' Drives the claims list on this form: validating, creating and removing claims, expanding a claim
' row to show its payment lines, and filling the details panel with a claim's errors, status
' history, transactions or submissions. Claim IDs are always read from column 0 of fgClaimsList,
' with row 0 as the header. Expanding a row inserts a spacer row below it and hosts a child grid
' there. Each hosted grid is kept in _HostedControls, moved into place on every Paint of the list,
' and removed together with its spacer row when the row collapses. Actions that change claims call
' Populate afterwards to rebuild the list.
Imports Melralin.Solutions.privivo.patient
Imports System.Data.SqlClient
Imports Melralin.Solutions.globals.swglobals
Imports Melralin.Solutions.swdbhelper
Imports Melralin.Solutions.swWindowControls
Imports C1.Win.C1FlexGrid

Partial Public Class ManageClaims
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard

    ''' <summary>
    ''' Toggles a claim's child grid when column 3 is clicked. The "colExpand" cell holds "+" while
    ''' collapsed and "-" while expanded, and its image is swapped to match. Clicks on the header
    ''' row are ignored, and so are rows with no "colExpand" value, such as inserted spacer rows.
    ''' </summary>
    Private Sub fgClaimsList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgClaimsList.Click
        If fgClaimsList.MouseRow <= 0 Then Exit Sub
        If fgClaimsList.MouseCol = 3 Then

            If fgClaimsList.Item(fgClaimsList.MouseRow, "colExpand") = Nothing Then Return
            Dim i As Integer
            If (fgClaimsList.Item(fgClaimsList.MouseRow, "colExpand") = "+") Then
                fgClaimsList.SetCellImage(fgClaimsList.MouseRow, 3, claimClose)
                fgClaimsList.Item(fgClaimsList.MouseRow, "colExpand") = "-"
                ShowClaimItems()
                Return
            Else
                fgClaimsList.SetCellImage(fgClaimsList.MouseRow, 3, ClaimOpen)
                fgClaimsList.Item(fgClaimsList.MouseRow, "colExpand") = "+"
                RemoveClaimItems()
                Return
            End If
        End If
    End Sub

    ''' <summary>
    ''' Collects every non-empty column-0 value below the header as a claim ID. The whole list goes
    ''' to ValidateClaims in one call, and then the grid is rebuilt so new statuses and errors show.
    ''' </summary>
    Private Sub pbValidate_Click(sender As Object, e As EventArgs) Handles pbValidate.Click
        Dim i As Integer = 1
        Dim aClaims As ArrayList = New ArrayList
        Do While i < fgClaimsList.Rows.Count()
            If fgClaimsList.Item(i, 0) IsNot Nothing Then aClaims.Add(fgClaimsList.Item(i, 0))
            i += 1
        Loop
        SchedulerGlobals.globals.ValidateClaims(aClaims)
        Populate()
    End Sub

    ''' <summary>
    ''' Brings the errors panel forward and loads it for one claim. If aClaimIds holds exactly one
    ''' entry, row 1 is used; otherwise the currently selected row is used.
    ''' </summary>
    Private Sub ShowClaimErrors()
        pnlErrors.BringToFront()
        If aClaimIds.Count = 1 Then
            LoadErrors(fgClaimsList.Item(1, 0))
        Else
            LoadErrors(fgClaimsList.Item(fgClaimsList.Row, 0))
        End If
    End Sub

    ''' <summary>
    ''' The claim ID comes from the selected row, while the spacer row is inserted directly under
    ''' the row beneath the mouse. The child grid's payment lines are loaded read-only into that
    ''' spacer.
    ''' </summary>
    Private Sub ShowClaimItems()
        Dim dr As SqlDataReader
        Dim i As Integer
        Dim sSQL As String
        Dim claimid As Integer = fgClaimsList.Item(fgClaimsList.Row, 0)
        'create another grid and host it in the place of the claim detail row.
        Dim r As Row
        Dim rItem As Row
        ' Spill merging lets text in a cell run into empty neighbouring cells. The spacer row's
        ' column 4 gets a long run of characters so the cell spans wide enough to hold the hosted
        ' grid.
        fgClaimsList.AllowMerging = AllowMergingEnum.Spill
        Dim iIndex As Integer = fgClaimsList.MouseRow + 1
        r = fgClaimsList.Rows.Insert(iIndex)
        r.AllowMerging = True
        r(4) = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
        _ChildItemsGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        AddHandler _ChildItemsGrid.Click, AddressOf fgClaimItemsClick
        ' The child grid starts with zero rows. AddItem then adds eight tab-separated captions as
        ' the first row, and Rows.Fixed = 1 turns that row into the header. Columns 5 to 7 are
        ' hidden but keep the claim, payment and detail IDs for fgClaimItemsClick.
        _ChildItemsGrid.Rows.Count = 0
        _ChildItemsGrid.Cols.Count = 8
        _ChildItemsGrid.AddItem("Payment Date" & vbTab &
                                  "CPT Code" & vbTab &
                                  "Description" & vbTab &
                                  "Units" & vbTab &
                                  "Amount" & vbTab &
                                  "ClaimId" & vbTab &
                                  "PaymentId" & vbTab &
                                  "DetailId")
        _ChildItemsGrid.Rows.Fixed = 1
        _ChildItemsGrid.Cols.Fixed = 0
        _ChildItemsGrid.BackColor = Color.Honeydew
        _ChildItemsGrid.Styles("Fixed").BackColor = Color.LightGreen
        _ChildItemsGrid.Styles("Normal").BackColor = Color.Honeydew
        _ChildItemsGrid.Styles("NewRow").BackColor = Color.Honeydew
        _ChildItemsGrid.Styles("EmptyArea").BackColor = Color.Honeydew
        _ChildItemsGrid.AllowDragging = AllowDraggingEnum.None
        _ChildItemsGrid.AllowEditing = False
        _ChildItemsGrid.AllowSorting = AllowSortingEnum.None
        _ChildItemsGrid.Cols(2).Width = 300
        _ChildItemsGrid.Cols(3).TextAlignFixed = TextAlignEnum.RightCenter
        _ChildItemsGrid.Cols(4).TextAlignFixed = TextAlignEnum.RightCenter
        _ChildItemsGrid.Cols(1).TextAlign = TextAlignEnum.LeftCenter
        _ChildItemsGrid.Cols(5).Visible = False
        _ChildItemsGrid.Cols(6).Visible = False
        _ChildItemsGrid.Cols(7).Visible = False
        ' Joins the claim to its payments through patient_claims_payments, then to each payment's
        ' detail lines and CPT codes. Only codes of type 'Billing' are kept. Ordering by payment
        ' date and then detail_id keeps each payment's lines together.
        sSQL = "select b.payment_dt, d.cpt_code, d.description, c.units, c.total_amt,c.detail_id, b.payment_id "
        sSQL += " from patient_claims_payments a, patient_payment b, patient_payment_detail c, cpt_codes d"
        sSQL += " where a.claim_id = " & claimid.ToString() & " and a.payment_id = b.payment_id and b.payment_id = c.payment_id "
        sSQL += " and c.cpt_code_id = d.cpt_code_id and d.type = 'Billing' "
        sSQL += " order by b.payment_dt,c.detail_id "
        dr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSQL)
        Do While dr.Read()
            rItem = _ChildItemsGrid.Rows.Add()
            ' Null values become empty or zero through the helper functions. The amount uses
            ' decNullToZero, so a missing total shows as 0.
            rItem(0) = dtNullToEmpty(dr("payment_dt")).ToString("MM/dd/yyyy")
            rItem(1) = sNullToEmpty(dr("cpt_code"))
            rItem(2) = sNullToEmpty(dr("description"))
            rItem(3) = intNullToEmpty(dr("units"))
            rItem(4) = decNullToZero(dr("total_amt"))
            rItem(5) = claimid
            rItem(6) = intNullToEmpty(dr("payment_id"))
            rItem(7) = intNullToEmpty(dr("detail_id"))
        Loop
        ' Once the reader is closed, the spacer row is sized at 25 pixels per child-grid row,
        ' header included; a header plus 3 lines gives 100. The grid is then registered as hosted
        ' in column 4 of the spacer row, so Paint can keep it in place.
        dr.Close()


        'make the row the height of the hosted grid
        r.Height = _ChildItemsGrid.Rows.Count * 25

        'add it to the list of active hosted controls created on this object
        _HostedControls.Add(New HostedControl(fgClaimsList, _ChildItemsGrid, r.Index, 4))
    End Sub


    ''' <summary>
    ''' Removes the spacer row at MouseRow + 1, which must match where ShowClaimItems inserted it.
    ''' </summary>
    Private Sub RemoveClaimItems()
        If fgClaimsList.MouseRow < 1 Then MessageBox.Show("mouse row:" & fgClaimsList.MouseRow.ToString())
        'remove hosted grid
        Dim iIndex As Integer = fgClaimsList.MouseRow + 1
        ' The hosted control is matched by row index before the row is removed. After Rows.Remove
        ' the indexes below shift, and the match would hit the wrong row or none.
        RemoveHostedControl(iIndex)
        fgClaimsList.Rows.Remove(iIndex)
    End Sub

    ''' <summary>
    ''' Walks the list backwards so RemoveAt does not shift entries not yet visited. Every hosted
    ''' control whose row index equals RemoveRow is detached from the list grid, disposed and
    ''' dropped from the list.
    ''' </summary>
    Private Sub RemoveHostedControl(ByVal RemoveRow As Integer)
        ' Loop through the control array backwards
        Dim i As Integer
        For i = _HostedControls.Count - 1 To 0 Step -1
            ' If i'm removing the current row
            If (CType(_HostedControls(i), HostedControl)._row.Index = RemoveRow) Then

                ' Remove the hosted control from the grid
                fgClaimsList.Controls.Remove(CType(_HostedControls(i), HostedControl)._ctl)

                ' Free up resources
                CType(_HostedControls(i), HostedControl)._ctl.Dispose()

                ' Remove this hosted control from the list
                _HostedControls.RemoveAt(i)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Detaches and disposes every hosted control, then empties the list only after the loop, so
    ''' the indexes stay valid while looping.
    ''' </summary>
    Private Sub RemoveHostedControls()
        ' Loop through the control array backwards
        Dim i As Integer
        For i = _HostedControls.Count - 1 To 0 Step -1

            ' Remove the hosted control from the grid
            fgClaimsList.Controls.Remove(CType(_HostedControls(i), HostedControl)._ctl)

            ' Free up resources
            CType(_HostedControls(i), HostedControl)._ctl.Dispose()

        Next i
        _HostedControls.Clear()
    End Sub

    ''' <summary>
    ''' On every repaint of the list grid, each hosted grid is moved to its row's current position,
    ''' so child grids follow scrolling and row changes.
    ''' </summary>
    Private Sub fgClaimsList_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles fgClaimsList.Paint
        Dim h As HostedControl
        For Each h In _HostedControls
            h.UpdatePosition()
        Next
    End Sub

    ''' <summary>
    ''' Opens a patient search window and subscribes to its PatientReferral event. The window is
    ''' shown modeless, so the patient text boxes are filled later, when the event fires.
    ''' </summary>
    Private Sub btnPatientSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPatientSearch.Click
        Dim ps As PatientSearch

        ps = New PatientSearch(3)
        CenterWindowInTab(ps)
        AddHandler ps.PatientReferral, AddressOf PatientReferral
        ps.Show()

    End Sub

    Private Sub PatientReferral(ByVal PatientId As Integer, ByVal PatientName As String)
        txtPatient.Text = PatientName
        txtPatientId.Text = PatientId.ToString()
    End Sub

    ''' <summary>
    ''' Clears every row of fgClaimErrors, then fills it for one claim. With the errors option
    ''' checked, it lists error descriptions numbered from 1 upward. Otherwise it lists the status
    ''' history newest first, numbered down from the total count so the oldest entry gets 1; for
    ''' example, 3 status rows are numbered 3, 2, 1 in descending create_dt order.
    ''' </summary>
    Private Sub LoadErrors(ByVal ClaimId As Integer)
        Dim dr As SqlDataReader
        Dim sSQL As String
        Dim r As Row
        Dim i As Integer = 1
        fgClaimErrors.Rows.RemoveRange(0, fgClaimErrors.Rows.Count)
        If rbDetailsErrors.Checked Then
            sSQL = "select description from patient_claims_errors where claim_id = " & ClaimId.ToString()
            dr = dbHelper.ExecuteReader(gDBConnection2, CommandType.Text, sSQL)
            Do While dr.Read()
                r = fgClaimErrors.Rows.Add()
                r(0) = i.ToString()
                r(1) = sNullToEmpty(dr("description"))
                i += 1
            Loop
            dr.Close()
        Else
            ' The count query sets the starting number for the countdown. A claim with no status
            ' rows yields 0, and the next query then adds nothing.
            sSQL = "select count(*) from patient_claims_status where claim_id = " & ClaimId.ToString()
            dr = dbHelper.ExecuteReader(gDBConnection2, CommandType.Text, sSQL)
            Do While dr.Read()
                i = intNullToEmpty(dr(0))
            Loop
            dr.Close()
            sSQL = "select status,create_dt from patient_claims_status where claim_id = " & ClaimId.ToString()
            sSQL += " order by create_dt desc "
            dr = dbHelper.ExecuteReader(gDBConnection2, CommandType.Text, sSQL)
            Do While dr.Read()
                r = fgClaimErrors.Rows.Add()
                r(0) = i.ToString()
                r(1) = dtNullToEmpty(dr("create_dt")).ToString() & " - " & sNullToEmpty(dr("status"))
                i -= 1
            Loop
            dr.Close()

        End If

    End Sub

    ''' <summary>
    ''' Shows the claim generator modally. Afterwards, any IDs left in gClaimsCreated are validated,
    ''' and the list is rebuilt whether or not anything was created.
    ''' </summary>
    Private Sub pbCreateClaims_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pbCreateClaims.Click
        Dim gc As GenerateClaims
        gc = New GenerateClaims()
        gc.StartPosition = FormStartPosition.CenterScreen
        gc.TopMost = True
        gc.ShowDialog()
        If SchedulerGlobals.globals.gClaimsCreated.Count > 0 Then
            SchedulerGlobals.globals.ValidateClaims(SchedulerGlobals.globals.gClaimsCreated)
        End If
        Populate()
    End Sub

    ''' <summary>
    ''' Needs a selected row with a claim ID. After the user confirms (the prompt shows column 6 of
    ''' that row), the claim is removed only if CheckCanRemoveClaim leaves the flag True, and then
    ''' the list is rebuilt.
    ''' </summary>
    Private Sub pbRemoveClaim_Click(sender As Object, e As EventArgs) Handles pbRemoveClaim.Click
        Dim bCanRemoveClaim As Boolean = True
        If fgClaimsList.Item(fgClaimsList.Row, 0) Is Nothing Then Exit Sub
        If MessageBox.Show("Are you sure you want to remove this claim for: " & fgClaimsList.Item(fgClaimsList.Row, 6).ToString() & ".  Only Pending claims can be removed",
                           "Remove Validation",
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

        Dim iClaimId As Integer = fgClaimsList.Item(fgClaimsList.Row, 0)
        CheckCanRemoveClaim(iClaimId, bCanRemoveClaim)
        If bCanRemoveClaim Then
            RemoveClaim(iClaimId)
            'rebuild the grid
            Populate()
        End If

    End Sub

    ''' <summary>
    ''' CanRemoveClaim is only ever set to False here, so the caller must pass it in as True. If no
    ''' row matches the ID, the flag is left unchanged. Each failing rule shows its own message, so
    ''' one claim can produce several messages.
    ''' </summary>
    Private Sub CheckCanRemoveClaim(ByVal ClaimId As Integer, ByRef CanRemoveClaim As Boolean)
        'get the status from database
        'return the value
        Dim dr As SqlDataReader
        Dim sSQL As String
        Dim r As Row
        Dim i As Integer = 1
        sSQL = "select status,filed_dt,paid_dt,reject_dt,ins_payments, insurance_id2, insurance_id3 from patient_claims where claim_id = " & ClaimId.ToString()
        dr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSQL)
        Do While dr.Read()
            ' we only want to remove claims that have not been submitted.
            If sNullToEmpty(dr("status")) <> "Pending" And sNullToEmpty(dr("status")) <> "Rejected" And sNullToEmpty(dr("status")) <> "Denied" Then
                CanRemoveClaim = False
                MessageBox.Show("Claim cannot be removed because the status is: " & sNullToEmpty(dr("status")))
            End If
            'if it is paid,don't allow
            If dr.IsDBNull(2) = False Then
                CanRemoveClaim = False
                MessageBox.Show("Claim cannot be removed because the claim has a paid date of: " & dtNullToEmpty(dr("paid_dt")).ToShortDateString())
            End If

            ' Any positive insurance payment total or a positive secondary insurance ID also
            ' blocks removal.
            If decNullToZero(dr("ins_payments")) > 0 Then
                CanRemoveClaim = False
                MessageBox.Show("Claim cannot be removed because insurance payments have been made.")
            End If
            If intNullToEmpty(dr("insurance_id2")) > 0 Then
                CanRemoveClaim = False
                MessageBox.Show("Claim cannot be removed because the claim is in process to collect from secondary payers.")
            End If
        Loop
        dr.Close()
    End Sub

    ''' <summary>
    ''' Reads the claim's details to build an audit record, then unlinks its payments and deletes
    ''' the dependent rows before the claim itself. The select joins to insurance, so a claim with
    ''' no matching insurance row reads nothing, and the audit text then holds default values.
    ''' </summary>
    Private Sub RemoveClaim(ByVal ClaimId As Object)
        Dim sSQL As String
        Dim r As Row
        Dim i As Integer = 1
        Dim iClaimNo As Integer
        Dim iPatientId As Integer
        Dim dtFromDate, dtToDate As DateTime
        Dim sStatus As String = ""
        Dim decTotal As Decimal
        Dim sName As String = ""
        sSQL = "select patient_id, patient_claim_no, total_amt, a.status, from_dt, to_dt, b.name from patient_claims a, insurance b where a.insurance_id = b.insurance_id and claim_id = " & ClaimId.ToString()
        Dim dr As SqlDataReader
        dr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSQL)
        Do While dr.Read()
            iPatientId = intNullToEmpty(dr("patient_id"))
            iClaimNo = intNullToEmpty(dr("patient_claim_no"))
            decTotal = decNullToZero(dr("total_amt"))
            sStatus = sNullToEmpty(dr("status"))
            dtFromDate = (dtNullToEmpty(dr("from_dt")))
            dtToDate = (dtNullToEmpty(dr("to_dt")))
            sName = sNullToEmpty(dr("name"))
        Loop
        dr.Close()
        Dim sValues As String
        ' The audit text is a multi-line summary of claim number, total, date range, status and
        ' insurance name, recorded as a "D" action against the patient.
        sValues = "Claim No: " & FormatClaimNumber(iPatientId, iClaimNo, 1) & vbCrLf
        sValues += "Total Amt: " & decTotal.ToString() & vbCrLf
        sValues += "Dates: " & dtFromDate.ToShortDateString & " to " & dtToDate.ToShortDateString & vbCrLf
        sValues += "Status: " & sStatus & vbCrLf
        sValues += "Insurance: " & sName
        AuditInsert(ZScreenId, iPatientId, 0, 0, "Delete Claim", sValues, "claims", "", "D")

        'get all the payments associated with the claim and set to null in the patient_payments table
        sSQL = "update patient_payment set claim_generated = null where payment_id in (select payment_id from patient_claims_payments where claim_id = " & ClaimId.ToString() & ")"
        ' This update must run before patient_claims_payments is deleted, because its subquery
        ' finds the payments through that table. Clearing claim_generated lets those payments be
        ' picked up for a claim again.
        dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, sSQL)

        sSQL = "delete from patient_claims_errors where claim_id = " & ClaimId.ToString()
        dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, sSQL)
        sSQL = "delete from patient_claims_payments where claim_id = " & ClaimId.ToString()
        dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, sSQL)
        sSQL = "delete from insurance_payment_distribution where claim_id = " & ClaimId.ToString()
        dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, sSQL)
        sSQL = "delete from submitted_claim where claim_id = " & ClaimId.ToString()
        dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, sSQL)
        ' patient_claims is deleted last, after every other table keyed by this claim ID.
        sSQL = "delete from patient_claims where claim_id = " & ClaimId.ToString()
        dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, sSQL)

    End Sub

    ''' <summary>
    ''' Shows the errors panel with only fgClaimErrors docked to Fill; the other grids are undocked
    ''' and hidden. CheckedChanged fires on both check and uncheck, so this also runs when another
    ''' option is picked. Data is loaded only when the list has a row below the header.
    ''' </summary>
    Private Sub rbDetailsErrors_CheckedChanged(sender As Object, e As EventArgs) Handles rbDetailsErrors.CheckedChanged
        pnlStats.Visible = False
        pnlErrors.Visible = True
        fgTransactions.Dock = DockStyle.None
        fgTransactions.Visible = False
        fgSubmissions.Dock = DockStyle.None
        fgSubmissions.Visible = False
        fgClaimErrors.Dock = DockStyle.Fill
        fgClaimErrors.Visible = True

        If fgClaimsList.Rows.Count > 1 Then
            ShowClaimErrors()
        End If
    End Sub


    ''' <summary>
    ''' Same panel layout, but showing fgTransactions for the selected claim, with zeros for
    ''' PopulateTransactions' other two arguments.
    ''' </summary>
    Private Sub rbDetailsTransactions_CheckedChanged(sender As Object, e As EventArgs) Handles rbDetailsTransactions.CheckedChanged
        pnlStats.Visible = False
        pnlErrors.Visible = True
        fgClaimErrors.Dock = DockStyle.None
        fgClaimErrors.Visible = False
        fgSubmissions.Dock = DockStyle.None
        fgSubmissions.Visible = False

        fgTransactions.Dock = DockStyle.Fill
        fgTransactions.Visible = True

        If fgClaimsList.Rows.Count > 1 Then
            PopulateTransactions(fgClaimsList.Item(fgClaimsList.Row, 0), 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Same panel layout, but showing fgSubmissions for the selected claim, with zeros for
    ''' PopulateSubmissions' other two arguments.
    ''' </summary>
    Private Sub rbSubmission_CheckedChanged(sender As Object, e As EventArgs) Handles rbSubmission.CheckedChanged
        pnlStats.Visible = False
        pnlErrors.Visible = True
        fgClaimErrors.Dock = DockStyle.None
        fgClaimErrors.Visible = False
        fgTransactions.Dock = DockStyle.None
        fgTransactions.Visible = False
        fgSubmissions.Dock = DockStyle.Fill
        fgSubmissions.Visible = True

        If fgClaimsList.Rows.Count > 1 Then
            PopulateSubmissions(fgClaimsList.Item(fgClaimsList.Row, 0), 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Switches from the details grids to the statistics panel without loading anything.
    ''' </summary>
    Private Sub rbDetailsCounts_CheckedChanged(sender As Object, e As EventArgs) Handles rbDetailsCounts.CheckedChanged
        pnlErrors.Visible = False
        pnlStats.Visible = True
    End Sub

    ''' <summary>
    ''' Uses the same layout as the errors option. Because rbDetailsErrors is unchecked once this
    ''' option is chosen, LoadErrors shows the status history instead.
    ''' </summary>
    Private Sub rbStatus_CheckedChanged(sender As Object, e As EventArgs) Handles rbStatus.CheckedChanged
        pnlStats.Visible = False
        pnlErrors.Visible = True
        fgTransactions.Dock = DockStyle.None
        fgTransactions.Visible = False
        fgSubmissions.Dock = DockStyle.None
        fgSubmissions.Visible = False
        fgClaimErrors.Dock = DockStyle.Fill
        fgClaimErrors.Visible = True

        If fgClaimsList.Rows.Count > 1 Then
            ShowClaimErrors()
        End If
    End Sub
End Class
