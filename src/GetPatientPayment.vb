' Lets the user either pick one of the claim's patient's unallocated copay payments or type a
' manual amount, then passes the choice to the caller through the ReturnPaymentAmount event. The
' constructor stores the claim id and sets the grid captions. LoadComplete then calls Populate,
' which finds the patient for the claim and fills the grid with that patient's matching payment
' details. The select button raises the event and closes the form.
Imports Melralin.Solutions.swdbhelper
Imports Melralin.Solutions.globals.swglobals
Imports System.Data.SqlClient
Imports Melralin.Solutions

Public Class GetPatientPayment
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard

#Region " Windows Form Designer generated code "


    ''' <summary>
    ''' Claim id from the constructor; Populate uses it to find the patient and the patient's
    ''' payments.
    ''' </summary>
    Private _ClaimId As Integer

    Public Sub New(ClaimId As Integer, ByRef CurrentGrid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal CurrentRow As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        _ClaimId = ClaimId
        ' The header row is made taller so the two-line captions built with vbCrLf fit.
        fgPayments.Rows(0).Height = 40
        fgPayments.Cols("DateOfService").Caption = "Date Of" & vbCrLf & "Service"
        fgPayments.Cols("PaymentAmt").Caption = "Payment" & vbCrLf & "Amount"


        ' Starting at 0 means the select button takes the grid path unless the user enters a
        ' positive amount.
        txtManualAmount.Value = 0
    End Sub

    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean
        'populate the gird
        Populate()
        Return True
    End Function

    Private Sub Populate()

        Dim j As Integer = 1
        Dim PatientClaimNo As Integer
        Dim PatientId As Integer
        Dim x As String
        Dim rs As SqlDataReader
        Dim row As C1.Win.C1FlexGrid.Row

        Dim ss As String

        Dim sFirstName As String = ""
        Dim sLastName As String = ""

        ss = "select a.patient_id, patient_claim_no, first_name, last_name from patient_claims a, patient b "
        ss &= " where a.claim_id = " & _ClaimId.ToString & " and a.patient_id = b.patient_id "

        rs = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, ss)
        ' If no claim row is found, PatientId stays 0, the labels show blank names, and the
        ' payment query runs for patient_id = 0.
        If rs.Read Then
            PatientId = intNullToEmpty(rs("patient_id"))
            PatientClaimNo = intNullToEmpty(rs("patient_claim_no"))
            sFirstName = sNullToEmpty(rs("first_name"))
            sLastName = sNullToEmpty(rs("last_name"))
        End If
        rs.Close()

        lblName.Text = "Patient: " & sLastName & ", " & sFirstName
        lblClaim.Text = "Claim No: " & SchedulerGlobals.globals.FormatClaimNumberByLevel(PatientId, PatientClaimNo, 1, 1)

        ' Removes every data row but keeps header row 0, so calling Populate again does not
        ' duplicate payments.
        fgPayments.Rows.RemoveRange(1, fgPayments.Rows.Count - 1)

        ss = "select a.payment_id, b.detail_id, a.payment_dt, b.amt, a.misc_note, b.ins_resp_type "
        ss += " from patient_payment a, patient_payment_detail b "
        ss += " where a.patient_id = " & PatientId.ToString
        ' Only offers detail lines that are not tied to a CPT code, are of type Copay, and are not
        ' yet allocated to a claim.
        ss += " and a.payment_id = b.payment_id and b.cpt_code_id = 0 and ins_resp_type = 'Copay' and allocated_to_claim is null "
        ss += " order by a.payment_dt desc"

        rs = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, ss)

        While rs.Read

            row = fgPayments.Rows.Add
            ' Columns 0 and 1 hold the payment and detail ids, which pbSelectPayments_Click reads
            ' back by index.
            row(0) = intNullToEmpty(rs("payment_id"))
            row(1) = intNullToEmpty(rs("detail_id"))
            row("DateOfService") = dtNullToEmpty(rs("payment_dt")).ToShortDateString
            x = sNullToEmpty(rs("ins_resp_type"))
            ' For example, a note of "Visit" gives the description "Copay - Visit", and an empty
            ' note leaves just "Copay".
            If sNullToEmpty(rs("misc_note")) <> "" Then
                x &= " - " & sNullToEmpty(rs("misc_note"))
            End If
            row("description") = x
            row("PaymentAmt") = decNullToZero(rs("amt"))


        End While

        rs.Close()

    End Sub

    Public Event ReturnPaymentAmount(ByVal Amount As Decimal, ByVal PaymentId As Integer, ByVal DetailId As Integer)
    Private Sub pbSelectPayments_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbSelectPayments.Click

        If txtManualAmount.Value > 0 Then
            ' Ids of -1 and -1 tell the handler that the amount was typed in rather than taken
            ' from a stored payment.
            RaiseEvent ReturnPaymentAmount(txtManualAmount.Value, -1, -1)

            Me.Close()
        Else

            ' A count of 1 means only the header row is left.
            If fgPayments.Rows.Count <= 1 Then
                MessageBox.Show("There are no payments to select")
                Exit Sub
            End If

            ' A row below 1 means no data row is selected.
            If fgPayments.Row < 1 Then
                MessageBox.Show("Please select a payment to continue.")

            Else
                'return thee  amount of the payment selected
                RaiseEvent ReturnPaymentAmount(fgPayments(fgPayments.Row, "PaymentAmt"), fgPayments(fgPayments.Row, 0), fgPayments(fgPayments.Row, 1))

                Me.Close()

            End If
        End If


    End Sub


#End Region


End Class
