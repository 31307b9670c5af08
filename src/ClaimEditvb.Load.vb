' Fills a claim editing form with the claim's details and a grid of its billed charge lines. The
' constructor keeps the claim and patient ids and loads the status, insurance and resubmission
' combo boxes. LoadComplete then shows the created date and calls PopulateCharges. PopulateCharges
' reads the patient's name into a label, then turns each payment detail line tied to the claim,
' with its ins1 and ins2 adjudication columns, into one grid row. Both ids must be set before
' PopulateCharges runs, because its queries are built from them.
Imports System.ComponentModel
Imports Melralin.Solutions.swWindowControls
Imports melralin.solutions.globals.swglobals
Imports Melralin.Solutions.swDBHelper

Partial Public Class ClaimEditvb
    Inherits melralin.solutions.swfrmStandardSave.swfrmStandardSave

    Public Sub New(ByVal pnClaimId As Integer, ByVal ClaimNo As String, ByVal PatientId As Integer)
        InitializeComponent()
        ' The two ids are kept in fields because PopulateCharges builds its queries from them
        ' after the constructor has returned.
        _ClaimId = pnClaimId
        _PatientId = PatientId

        txtClaimId.Text = pnClaimId.ToString
        txtClaimNo.Text = ClaimNo
        cmbStatus.LoadComboBox()
        cmbInsuranceLevel.LoadComboBox()
        cmbPrimaryIns.LoadComboBox()
        cmbSecondaryIns.LoadComboBox()
        cmbTertiaryIns.LoadComboBox()
        cmbResubmissionCode.LoadComboBox()

    End Sub

    ''' <summary>
    ''' It returns True whatever bnew is, and bnew is not read.
    ''' </summary>
    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean
        txtCreatedDate.Text = GetCreateDt()

        PopulateCharges()
        Return True
    End Function

    ''' <summary>
    ''' Runs two queries in turn on gDBConnection1 and reuses one reader variable. The first reader
    ''' is closed before the second opens, since a SqlConnection without multiple active result sets
    ''' allows only one open reader at a time.
    ''' </summary>
    Private Sub PopulateCharges()
        Dim gr As C1.Win.C1FlexGrid.Row
        Dim drDataRow As SqlClient.SqlDataReader
        Dim strSQL As String
        Dim dtDate As DateTime

        strSQL = "select first_name, last_name, middle_initial from patient where patient_id = " & _PatientId.ToString
        drDataRow = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, strSQL)

        ' With no matching patient row, the label keeps whatever text it had.
        If drDataRow.Read Then
            ' An empty middle initial gives "First Last", so Ann and Lee give "Ann Lee". Otherwise
            ' the initial goes between them, as in "Ann M Lee".
            If sNullToEmpty(drDataRow.Item("middle_initial")) = "" Then
                Me.lblPatientName.Text = sNullToEmpty(drDataRow.Item("first_name")) & " " & _
                    sNullToEmpty(drDataRow.Item("last_name"))
            Else
                lblPatientName.Text = sNullToEmpty(drDataRow.Item("first_name")) & " " & _
                    sNullToEmpty(drDataRow.Item("middle_initial")) & " " & _
                    sNullToEmpty(drDataRow.Item("last_name"))
            End If
        End If
        drDataRow.Close()


        ' Columns are read from the reader by name, so a column renamed here must also be renamed
        ' in the Item calls below.
        strSQL = "select b.payment_id, b.payment_dt, c.detail_id, d.cpt_code, d.description, c.units, c.total_amt, c.ins_payments, c.adjust_writeoff," & _
            "c.pat_payments, c.pat_balance, c.writeoff, " & _
            "c.ins1_adjudication_dt, c.ins1_adj_amt_1, c.ins1_adj_amt_2, c.ins1_adj_amt_3, " & _
            "c.ins1_adj_amt_4, c.ins1_adj_group_code_1, c.ins1_adj_group_code_2, c.ins1_adj_group_code_3, " & _
            "c.ins1_adj_group_code_4, c.ins1_adj_reason_code_1, c.ins1_adj_reason_code_2, c.ins1_adj_reason_code_3, " & _
            "c.ins1_adj_reason_code_4, " & _
            "c.ins2_adjudication_dt, c.ins2_adj_amt_1, c.ins2_adj_amt_2, c.ins2_adj_amt_3, " & _
            "c.ins2_adj_amt_4, c.ins2_adj_group_code_1, c.ins2_adj_group_code_2, c.ins2_adj_group_code_3, " & _
            "c.ins2_adj_group_code_4, c.ins2_adj_reason_code_1, c.ins2_adj_reason_code_2, c.ins2_adj_reason_code_3, " & _
            "c.ins2_adj_reason_code_4 "
        strSQL = strSQL & " from patient_claims_payments a, patient_payment b, patient_payment_detail c, cpt_codes d"
        ' The claim reaches its payments through patient_claims_payments, then each payment's
        ' detail lines, then their cpt_codes rows.
        strSQL = strSQL & " where a.claim_id = " & _ClaimId.ToString & " and a.payment_id = b.payment_id and b.payment_id = c.payment_id "
        ' Only details whose code has type 'Billing' are listed. A detail with a code of any other
        ' type gets no grid row.
        strSQL = strSQL & " and c.cpt_code_id = d.cpt_code_id and d.type = 'Billing' "
        ' Ordinals 2 and 3 are payment_dt and detail_id, so rows are sorted by payment date, then
        ' detail id. Adding a column ahead of them in the select list would change the sort.
        strSQL = strSQL & " order by 2,3 "

        drDataRow = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, strSQL)
        Do While drDataRow.Read
            ' One grid row is appended for each detail line read. Every key set below must be a
            ' column name on fgClaimCharges.
            gr = fgClaimCharges.Rows.Add
            gr.Item("PaymentId") = intNullToEmpty(drDataRow.Item("payment_id"))
            gr.Item("DetailId") = intNullToEmpty(drDataRow.Item("detail_id"))
            gr.Item("Date") = dtNullToEmpty(drDataRow.Item("payment_dt"))
            gr.Item("Code") = sNullToEmpty(drDataRow.Item("cpt_code"))
            gr.Item("Description") = sNullToEmpty(drDataRow.Item("description"))
            gr.Item("Amount") = decNullToZero(drDataRow.Item("total_amt"))

            ' A date whose Year is 1 is shown as a blank cell. Any other date is shown in short
            ' date form.
            dtDate = dtNullToEmpty(drDataRow.Item("ins1_adjudication_dt"))
            If dtDate.Year = 1 Then
                gr.Item("ins1_adjudication_dt") = ""
            Else
                gr.Item("ins1_adjudication_dt") = dtNullToEmpty(drDataRow.Item("ins1_adjudication_dt")).ToShortDateString
            End If

            ' Each of the four adjustment amounts is shown blank when it is zero, so a line with
            ' no adjustment shows empty cells rather than 0. A value such as 12.50 is stored as a
            ' number.
            If decNullToZero(drDataRow.Item("ins1_adj_amt_1")) = 0 Then
                gr.Item("ins1_adj_amt_1") = ""
            Else
                gr.Item("ins1_adj_amt_1") = decNullToZero(drDataRow.Item("ins1_adj_amt_1"))
            End If

            If decNullToZero(drDataRow.Item("ins1_adj_amt_2")) = 0 Then
                gr.Item("ins1_adj_amt_2") = ""
            Else
                gr.Item("ins1_adj_amt_2") = decNullToZero(drDataRow.Item("ins1_adj_amt_2"))
            End If

            If decNullToZero(drDataRow.Item("ins1_adj_amt_3")) = 0 Then
                gr.Item("ins1_adj_amt_3") = ""
            Else
                gr.Item("ins1_adj_amt_3") = decNullToZero(drDataRow.Item("ins1_adj_amt_3"))
            End If

            If decNullToZero(drDataRow.Item("ins1_adj_amt_4")) = 0 Then
                gr.Item("ins1_adj_amt_4") = ""
            Else
                gr.Item("ins1_adj_amt_4") = decNullToZero(drDataRow.Item("ins1_adj_amt_4"))
            End If

            ' Group and reason codes are copied as text, with their slots 1 to 4 matching the
            ' amount slots above.
            gr.Item("ins1_adj_group_code_1") = sNullToEmpty(drDataRow.Item("ins1_adj_group_code_1"))
            gr.Item("ins1_adj_group_code_2") = sNullToEmpty(drDataRow.Item("ins1_adj_group_code_2"))
            gr.Item("ins1_adj_group_code_3") = sNullToEmpty(drDataRow.Item("ins1_adj_group_code_3"))
            gr.Item("ins1_adj_group_code_4") = sNullToEmpty(drDataRow.Item("ins1_adj_group_code_4"))

            gr.Item("ins1_adj_reason_code_1") = sNullToEmpty(drDataRow.Item("ins1_adj_reason_code_1"))
            gr.Item("ins1_adj_reason_code_2") = sNullToEmpty(drDataRow.Item("ins1_adj_reason_code_2"))
            gr.Item("ins1_adj_reason_code_3") = sNullToEmpty(drDataRow.Item("ins1_adj_reason_code_3"))
            gr.Item("ins1_adj_reason_code_4") = sNullToEmpty(drDataRow.Item("ins1_adj_reason_code_4"))


            ' The ins2 columns follow the same rules as ins1: a year-1 date gives a blank cell,
            ' and zero amounts are blanked.
            dtDate = dtNullToEmpty(drDataRow.Item("ins2_adjudication_dt"))
            If dtDate.Year = 1 Then
                gr.Item("ins2_adjudication_dt") = ""
            Else
                gr.Item("ins2_adjudication_dt") = dtNullToEmpty(drDataRow.Item("ins2_adjudication_dt")).ToShortDateString
            End If

            If decNullToZero(drDataRow.Item("ins2_adj_amt_1")) = 0 Then
                gr.Item("ins2_adj_amt_1") = ""
            Else
                gr.Item("ins2_adj_amt_1") = decNullToZero(drDataRow.Item("ins2_adj_amt_1"))
            End If

            If decNullToZero(drDataRow.Item("ins2_adj_amt_2")) = 0 Then
                gr.Item("ins2_adj_amt_2") = ""
            Else
                gr.Item("ins2_adj_amt_2") = decNullToZero(drDataRow.Item("ins2_adj_amt_2"))
            End If

            If decNullToZero(drDataRow.Item("ins2_adj_amt_3")) = 0 Then
                gr.Item("ins2_adj_amt_3") = ""
            Else
                gr.Item("ins2_adj_amt_3") = decNullToZero(drDataRow.Item("ins2_adj_amt_3"))
            End If

            If decNullToZero(drDataRow.Item("ins2_adj_amt_4")) = 0 Then
                gr.Item("ins2_adj_amt_4") = ""
            Else
                gr.Item("ins2_adj_amt_4") = decNullToZero(drDataRow.Item("ins2_adj_amt_4"))
            End If

            gr.Item("ins2_adj_group_code_1") = sNullToEmpty(drDataRow.Item("ins2_adj_group_code_1"))
            gr.Item("ins2_adj_group_code_2") = sNullToEmpty(drDataRow.Item("ins2_adj_group_code_2"))
            gr.Item("ins2_adj_group_code_3") = sNullToEmpty(drDataRow.Item("ins2_adj_group_code_3"))
            gr.Item("ins2_adj_group_code_4") = sNullToEmpty(drDataRow.Item("ins2_adj_group_code_4"))

            gr.Item("ins2_adj_reason_code_1") = sNullToEmpty(drDataRow.Item("ins2_adj_reason_code_1"))
            gr.Item("ins2_adj_reason_code_2") = sNullToEmpty(drDataRow.Item("ins2_adj_reason_code_2"))
            gr.Item("ins2_adj_reason_code_3") = sNullToEmpty(drDataRow.Item("ins2_adj_reason_code_3"))
            gr.Item("ins2_adj_reason_code_4") = sNullToEmpty(drDataRow.Item("ins2_adj_reason_code_4"))

        Loop
        ' Closing the reader here frees gDBConnection1 for the next reader opened on it.
        drDataRow.Close()
    End Sub

End Class
