' The adjustment date, group and reason codes and amounts of one payment line (PayClaims' "...").
Imports C1.Win.C1FlexGrid
Imports SchedulerGlobals.globals

''' <summary>
''' A form that edits one payment line's adjustment details and hands the edited values back through
''' ReturnPaymentDetails when OK is accepted. Nothing is returned on Cancel, so the caller's details
''' are left as they were.
''' </summary>
Public Class PaymentDetail
    Inherits Form

    ''' <summary>
    ''' The grid and row given to the constructor come back unchanged with the edited details, so a
    ''' handler can tell which line the details belong to.
    ''' </summary>
    Public Event ReturnPaymentDetails(ByVal PaymentDetails As StructPaymentDetails, ByVal fgLine As C1FlexGrid, ByVal Row As Integer)

    Private ReadOnly _grid As C1FlexGrid
    Private ReadOnly _row As Integer
    Private ReadOnly _details As StructPaymentDetails
    Private ReadOnly dtpDate As New DateTimePicker With {.Location = New Point(130, 40), .Format = DateTimePickerFormat.Short}
    ''' <summary>
    ''' Each array holds four boxes, indexes 0 to 3, which match the numbered fields 1 to 4 of
    ''' StructPaymentDetails (GroupCode1 is txtGroup(0), and so on).
    ''' </summary>
    Private ReadOnly txtGroup(3), txtReason(3), txtAmount(3) As TextBox

    Public Sub New(ByVal PaymentDetails As StructPaymentDetails, ByVal Description As String, ByVal fgLine As C1FlexGrid, ByVal Row As Integer)
        _details = PaymentDetails
        _grid = fgLine
        _row = Row
        Text = "Adjustment Codes"
        ClientSize = New Size(380, 250)
        Controls.Add(New Label With {.Text = Description, .Location = New Point(12, 12), .AutoSize = True})
        Controls.Add(New Label With {.Text = "Adjudication Date", .Location = New Point(12, 44), .AutoSize = True})
        ' An unset date (Date.MinValue) leaves the picker on its default of today. Accept always
        ' saves the picker's date, so pressing OK on a line that had no date stores today's date.
        If PaymentDetails.AdjudicationDate > Date.MinValue Then dtpDate.Value = PaymentDetails.AdjudicationDate
        Controls.Add(dtpDate)
        Dim captions() As String = {"Group", "Reason", "Amount"}
        For c As Integer = 0 To 2
            Controls.Add(New Label With {.Text = captions(c), .Location = New Point(12 + c * 120, 76), .AutoSize = True})
        Next
        Dim groups() As String = {PaymentDetails.GroupCode1, PaymentDetails.GroupCode2, PaymentDetails.GroupCode3, PaymentDetails.GroupCode4}
        Dim reasons() As String = {PaymentDetails.ReasonCode1, PaymentDetails.ReasonCode2, PaymentDetails.ReasonCode3, PaymentDetails.ReasonCode4}
        Dim amounts() As Decimal = {PaymentDetails.Amount1, PaymentDetails.Amount2, PaymentDetails.Amount3, PaymentDetails.Amount4}
        For i As Integer = 0 To 3
            ' The rows are 26 pixels apart starting at y = 96, so the fourth row sits at 96 + 3 ×
            ' 26 = 174, which is above the buttons at 210.
            txtGroup(i) = New TextBox With {.Location = New Point(12, 96 + i * 26), .Width = 100, .Text = groups(i)}
            txtReason(i) = New TextBox With {.Location = New Point(132, 96 + i * 26), .Width = 100, .Text = reasons(i)}
            ' A zero amount shows as an empty box and other amounts show with two decimals (12.5
            ' shows as "12.50"). Accept turns an empty box back into 0, so a zero amount survives
            ' a round trip.
            txtAmount(i) = New TextBox With {.Location = New Point(252, 96 + i * 26), .Width = 100, .Text = If(amounts(i) = 0, "", amounts(i).ToString("0.00"))}
            Controls.AddRange(New Control() {txtGroup(i), txtReason(i), txtAmount(i)})
        Next
        Dim btnOk As New Button With {.Text = "OK", .Location = New Point(196, 210)}
        ' Cancel raises no event. CancelButton also maps the Esc key to it.
        Dim btnCancel As New Button With {.Text = "Cancel", .Location = New Point(277, 210), .DialogResult = DialogResult.Cancel}
        Controls.AddRange(New Control() {btnOk, btnCancel})
        CancelButton = btnCancel
        ' OK has no DialogResult of its own, so the form stays open until Accept has checked every
        ' amount.
        AddHandler btnOk.Click, AddressOf Accept
    End Sub

    Private Sub Accept(ByVal sender As Object, ByVal e As EventArgs)
        ' Each amount defaults to 0, so an empty or blank box saves as 0.
        Dim amounts(3) As Decimal
        For i As Integer = 0 To 3
            ' Decimal.TryParse uses the current culture and allows spaces around the number. Text
            ' such as "abc" shows the message, focuses that box and returns without changing or
            ' raising anything.
            If txtAmount(i).Text.Trim() <> "" AndAlso Not Decimal.TryParse(txtAmount(i).Text, amounts(i)) Then
                MessageBox.Show("Please enter a valid amount.")
                txtAmount(i).Focus()
                Exit Sub
            End If
        Next
        ' Starting from the stored details keeps any members this form does not show at their old
        ' values.
        Dim d As StructPaymentDetails = _details
        ' .Date drops the time of day, so only the calendar date is stored.
        d.AdjudicationDate = dtpDate.Value.Date
        ' Group codes are trimmed and upper-cased, while reason codes are only trimmed: " co "
        ' becomes "CO", but " 45a " becomes "45a".
        d.GroupCode1 = txtGroup(0).Text.Trim().ToUpper() : d.ReasonCode1 = txtReason(0).Text.Trim() : d.Amount1 = amounts(0)
        d.GroupCode2 = txtGroup(1).Text.Trim().ToUpper() : d.ReasonCode2 = txtReason(1).Text.Trim() : d.Amount2 = amounts(1)
        d.GroupCode3 = txtGroup(2).Text.Trim().ToUpper() : d.ReasonCode3 = txtReason(2).Text.Trim() : d.Amount3 = amounts(2)
        d.GroupCode4 = txtGroup(3).Text.Trim().ToUpper() : d.ReasonCode4 = txtReason(3).Text.Trim() : d.Amount4 = amounts(3)
        ' The event is raised before the form closes, so the handler runs while the form still
        ' exists. The form closes only after the handler returns.
        RaiseEvent ReturnPaymentDetails(d, _grid, _row)
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
