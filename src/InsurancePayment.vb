' Lists insurance payments in a grid, filtered by insurer, an optional date range, allocation
' status and a check/tracer search text. Populate builds one SQL query from those filters and
' fills the grid row by row. For each payment it also runs a second query that counts the distinct
' claims the payment was distributed to. The New and Edit buttons open an edit form whose Populate
' event reloads this grid. Remove refuses payments that still have distributions, then deletes the
' payment and writes an audit entry. Clicking a row that shows the notes icon loads that payment's
' notes.
Imports Melralin.Solutions.swdbhelper
Imports Melralin.Solutions.globals.swglobals
Public Class InsurancePayment

    ''' <summary>
    ''' Stays True until LoadComplete has run the first Populate, so the insurer combo's
    ''' selection-change handler does not query during setup; the Include Allocated handler does not
    ''' check it.
    ''' </summary>
    Private bLoading As Boolean = True
    ''' <summary>
    ''' Image placed in grid column 1 for payments with non-blank notes; the row click handler loads
    ''' notes only when a row carries this image.
    ''' </summary>
    Private NotesYes As Image

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

        cmbInsurance.LoadComboBox()
        ' The "ALL" entry uses value 0, which Populate treats as no insurer filter because only
        ' values above 0 add a condition.
        cmbInsurance.AddItem(0, "ALL")

    End Sub

    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean

        NotesYes = My.Resources.Notes
        ' Selecting "ALL" here happens while bLoading is still True, so the combo handler skips
        ' Populate; the explicit call below does the first load.
        cmbInsurance.SelectedValue = 0

        ' The captions contain line breaks, so AutoSizeRow(0) below is needed for the header row
        ' to grow tall enough to show both lines.
        fgInsurancePayments.Cols.Item(5).Caption = "# of" & vbCrLf & "Claims"
        fgInsurancePayments.Cols.Item(7).Caption = "Total" & vbCrLf & "Amount"
        fgInsurancePayments.Cols.Item(8).Caption = "Allocated" & vbCrLf & "Amount"
        fgInsurancePayments.Cols.Item(9).Caption = "Remaining" & vbCrLf & "Amount"

        fgInsurancePayments.AutoSizeRow(0)

        fgInsurancePayments.Cols.Item("notes").ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter

        Populate()

        bLoading = False
        dtpFromDate.bSkipValueChangedFormating = True
        dtpToDate.bSkipValueChangedFormating = True
        Return True

    End Function

    Private Sub Populate()

        Dim statement As String
        Dim myReader As System.Data.SqlClient.SqlDataReader
        Dim myReader2 As System.Data.SqlClient.SqlDataReader
        Dim row As C1.Win.C1FlexGrid.Row


        ' Keeps row 0, the header, and removes every data row, so each call rebuilds the list from
        ' scratch.
        fgInsurancePayments.Rows.RemoveRange(1, fgInsurancePayments.Rows.Count - 1)

        statement = "select insurance_payment_id, payment_date, check_insurance_no, insurance_tracer, payment_method, amount, b.name, a.status, allocated_amt, interest_amt, a.notes "
        statement = statement & " from insurance_payments a,  insurance b "
        statement = statement & " where a.insurance_id = b.insurance_id "

        ' Only a positive insurer id narrows the query; no selection or the "ALL" entry leaves
        ' every insurer in.
        If cmbInsurance.SelectedValue <> Nothing Then
            If cmbInsurance.SelectedValue > 0 Then
                statement = statement & " and a.insurance_id = " & cmbInsurance.SelectedValue.ToString
            End If
        End If

        If cbUseDates.Checked Then
            ' Format "u" begins with yyyy-MM-dd, so the first 10 characters give a date-only
            ' literal; BETWEEN includes both end dates.
            statement = statement & " and a.payment_date between '" & Me.dtpFromDate.Value.ToString("u").Substring(0, 10) & "' and '" & Me.dtpToDate.Value.ToString("u").Substring(0, 10) & "'"
        End If

        If Not cbIncludeAllocated.Checked Then
            statement = statement & " and a.status != 'Allocated' "
        End If

        If txtCheckTracer.Text <> "" Then
            ' Doubling single quotes lets the search text sit inside the SQL literal; a match in
            ' either the check number or the tracer keeps the row.
            statement = statement & " and (check_insurance_no like '%" & txtCheckTracer.Text.Replace("'", "''") & "%' or insurance_tracer like '%" & txtCheckTracer.Text.Replace("'", "''") & "%')"
        End If
        statement = statement & " order by payment_date desc "
        myReader = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, statement)
        While myReader.Read()
            row = fgInsurancePayments.Rows.Add
            row(0) = intNullToEmpty(myReader("insurance_payment_id"))
            row(2) = dtNullToEmpty(myReader("payment_date"))
            row(3) = sNullToEmpty(myReader("check_insurance_no"))
            row(4) = sNullToEmpty(myReader("name"))
            row(6) = sNullToEmpty(myReader("payment_method"))
            row(7) = decNullToZero(myReader("amount"))
            row("colAllocated") = decNullToZero(myReader("allocated_amt"))
            ' Remaining is amount minus allocated minus interest, with nulls read as zero; for
            ' example 500 - 300 - 20 gives 180.
            row("colRemaining") = decNullToZero(myReader("amount")) - decNullToZero(myReader("allocated_amt")) - decNullToZero(myReader("interest_amt"))
            row("colStatus") = sNullToEmpty(myReader("status"))
            If sNullToEmpty(myReader("notes")).Trim <> "" Then
                ' This icon is what the row click handler tests before it fetches notes.
                fgInsurancePayments.SetCellImage(row.Index, 1, NotesYes)
            End If

            ' Runs on the second connection because the outer reader is still open on the first
            ' one while rows are being read.
            statement = "select count(distinct claim_id) from insurance_payment_distribution where insurance_payment_id = " & row(0).ToString
            myReader2 = dbHelper.ExecuteReader(gDBConnection2, CommandType.Text, statement)
            While myReader2.Read
                ' The count query returns one row, and its value fills the claims column.
                row(5) = intNullToEmpty(myReader2(0))
            End While
            myReader2.Close()

        End While
        myReader.Close()

    End Sub

    Private Sub pbNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbNew.Click

        Dim forms As InsurancePaymentEdit

        ' Id 0 opens the edit form for a new payment; its Populate event is wired so this list
        ' reloads after the form saves.
        forms = New InsurancePaymentEdit(0)
        AddHandler forms.Populate, AddressOf Me.Populate
        CenterWindowInTab(forms)
        forms.Show()

    End Sub

    Private Sub pbEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbEdit.Click

        Dim forms As InsurancePaymentEdit

        If fgInsurancePayments.Row < 0 Then Return

        ' Passes the payment id from hidden column 0 of the selected row to the edit form.
        forms = New InsurancePaymentEdit(fgInsurancePayments(fgInsurancePayments.Row, 0))
        AddHandler forms.Populate, AddressOf Me.Populate
        CenterWindowInTab(forms)
        forms.Show()

    End Sub

    Private Sub cmbInsurance_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbInsurance.SelectedIndexChanged

        If Not bLoading Then Populate()

    End Sub

    Private Sub cbIncludeAllocated_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbIncludeAllocated.CheckedChanged

        Populate()

    End Sub

    Private Sub fgInsurancePayments_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgInsurancePayments.DoubleClick

        pbEdit.PerformClick()

    End Sub

    Private Sub pbRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbRemove.Click

        Dim sId As String
        Dim sPayer As String
        Dim sPmtDate As String
        Dim sPmtMeth As String
        Dim sCheckNo As String = ""
        Dim sAuditStr As String = ""
        Dim statement As String
        Dim nPayAmt As String
        Dim iClaims As Integer
        Dim myReader2 As System.Data.SqlClient.SqlDataReader

        ' Row 0 is the header, so a selection there or no selection is refused before the two
        ' confirmation prompts.
        If fgInsurancePayments.Row <= 0 Then
            MessageBox.Show("Please select a row before trying to Delete an insurnace payment.")
            Return
        End If

        If MessageBox.Show("Are you sure you wish to delete the selected insurance payment?", "Confirm Deletion", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) <> Windows.Forms.DialogResult.Yes Then
            Return
        End If

        If MessageBox.Show("Are you sure you wish to delete the selected insurance payment?  This will remove the payment from the system.", "Confirm Deletion", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) <> Windows.Forms.DialogResult.Yes Then
            Return
        End If

        If fgInsurancePayments.Row <= 0 Then Return

        sId = fgInsurancePayments(fgInsurancePayments.Row, 0).ToString()

        ' Counts every distribution row for the payment; any count above zero blocks the delete.
        statement = "select count(*) from insurance_payment_distribution where insurance_payment_id = " & sId
        myReader2 = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, statement)
        If myReader2.Read Then
            iClaims = intNullToEmpty(myReader2(0))
        End If
        myReader2.Close()

        If iClaims > 0 Then
            MessageBox.Show("There are transactions attached to this payment that need to be removed before the payment can be deleted.", "Delete Validation", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' The audit text is read from the grid before the delete, because Populate rebuilds the
        ' grid afterwards; fields that are empty are left out, while the insurer line is always
        ' included.
        sPayer = CStr(fgInsurancePayments(fgInsurancePayments.Row, 4))
        sPmtDate = CStr(fgInsurancePayments(fgInsurancePayments.Row, 2))
        nPayAmt = CStr(fgInsurancePayments(fgInsurancePayments.Row, 7))
        sPmtMeth = CStr(fgInsurancePayments(fgInsurancePayments.Row, 6))
        sCheckNo = CStr(fgInsurancePayments(fgInsurancePayments.Row, 3))
        sAuditStr = "Insurance: " & sPayer

        If sPmtDate <> "" Then
            sAuditStr = sAuditStr & vbCrLf & "Payment Date: " & sPmtDate
        End If
        If nPayAmt <> "" Then
            sAuditStr = sAuditStr & vbCrLf & "Payment Amount: " & nPayAmt
        End If
        If sPmtMeth <> "" Then
            sAuditStr = sAuditStr & vbCrLf & "Payment Method: " & sPmtMeth
        End If
        If sCheckNo <> "" Then
            sAuditStr = sAuditStr & vbCrLf & "Check Number: " & sCheckNo
        End If

        Try

            ' The delete and the audit entry share one Try, so a failed delete shows an error and
            ' writes no audit entry.
            statement = "delete from insurance_payments where insurance_payment_id = " & sId
            dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, statement)

            AuditInsert(Me.ZScreenId, 0, 0, 0, "Delete insurance payment", sAuditStr, "insurance_payments", "", "D")

        Catch ex As Exception
            MessageBox.Show("The insurance payment could not be deleted: " & ex.Message, "Delete Insurance Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        ' Reloads whether or not the delete succeeded.
        Populate()

    End Sub

    Private Sub pbSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSearch.Click

        Populate()

    End Sub

    Private Sub pbShowClaims_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbShowClaims.Click

        Dim forms As InsurancePaymentDistrib

        If fgInsurancePayments.Row < 0 Then Return

        forms = New InsurancePaymentDistrib(fgInsurancePayments(fgInsurancePayments.Row, 0))
        CenterWindowInTab(forms)
        forms.Show()

    End Sub

    Private Sub fgInsurancePayments_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fgInsurancePayments.Click

        Dim myReader As System.Data.SqlClient.SqlDataReader
        Dim iPmtId As Integer
        Dim statement As String

        ' The notes box is cleared first, then only rows that show the notes icon trigger a query,
        ' so rows without notes leave it empty.
        If fgInsurancePayments.Row <= 0 Then Return

        txtNotes.Clear()
        If fgInsurancePayments.GetCellImage(fgInsurancePayments.Row, 1) Is Nothing Then Return

        Try
            iPmtId = fgInsurancePayments(fgInsurancePayments.Row, 0)

            statement = "select a.notes "
            statement = statement & " from insurance_payments a "
            statement = statement & " where a.insurance_payment_id = " & iPmtId.ToString
            myReader = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, statement)
            ' The query is by payment id, so at most one row is expected; if more came back, the
            ' last one read would fill the box.
            While myReader.Read()
                txtNotes.Text = sNullToEmpty(myReader("notes"))
            End While
            myReader.Close()

        Catch ex As Exception
            MessageBox.Show("The payment notes could not be loaded: " & ex.Message, "Insurance Payment Notes", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

End Class
