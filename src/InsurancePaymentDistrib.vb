' Shows one insurance payment as a summary line and a grid of the claims it was distributed to,
' with each claim's allocation rows listed under it. LoadComplete fills the summary through
' GetPaymentInfo and then builds the grid through Populate. For each claim row it reads, Populate
' calls GetDistributionPayments, which appends that claim's detail rows straight after it. All
' three queries filter on _InsurancePaymentId, and toggling cbExcludeZero rebuilds the grid.
Imports Melralin.Solutions
Public Class InsurancePaymentDistrib

    ''' <summary>
    ''' Set once by the constructor and concatenated into every query, so it must be set before
    ''' LoadComplete runs.
    ''' </summary>
    Private _InsurancePaymentId As Integer

    Sub New(ByVal InsurancePaymentId As Integer)
        MyBase.New()
        InitializeComponent()
        _InsurancePaymentId = InsurancePaymentId
    End Sub

    ''' <summary>
    ''' The summary is filled before the grid, and the function returns True whatever the queries
    ''' return.
    ''' </summary>
    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean
        GetPaymentInfo()
        Me.Populate()
        Return True
    End Function

    Private Sub GetPaymentInfo()
        Dim sSQL As String
        Dim oData As SqlClient.SqlDataReader
        Dim sCostCenter As String

        sSQL = "select name, payment_date, amount, check_insurance_no, payment_method, allocated_amt "
        sSQL += " from insurance_payments a, insurance b "
        sSQL += " where insurance_payment_id = " & Me._InsurancePaymentId.ToString
        sSQL += " and a.insurance_id = b.insurance_id "

        oData = swdbhelper.dbHelper.ExecuteReader(globals.swglobals.gDBConnection2, CommandType.Text, sSQL)

        ' Each row read overwrites sCostCenter, so if the join returns several rows, only the last
        ' is shown.
        While oData.Read
            sCostCenter = globals.swglobals.sNullToEmpty(oData("name"))
            sCostCenter += " - " & globals.swglobals.dtNullToEmpty(oData("payment_date")).ToShortDateString
            ' With amount 150 and allocated_amt 100, the text ends "  Amount: 150  Allocated:
            ' 100".
            sCostCenter += "  Amount: " & globals.swglobals.decNullToZero(oData("amount")).ToString
            sCostCenter += "  Allocated: " & globals.swglobals.decNullToZero(oData("allocated_amt")).ToString

        End While
        oData.Close()

        Me.txtPaymentInfo.Text = sCostCenter

    End Sub

    Private Sub Populate()
        Dim x As C1.Win.C1FlexGrid.Row
        Dim sSQL As String
        Dim oData As SqlClient.SqlDataReader
        Dim i As Integer

        ' Keeps only the header row so that re-running from cbExcludeZero does not duplicate rows.
        ' With only the header present, this removes zero rows.
        Me.fgClaimsList.Rows.RemoveRange(1, Me.fgClaimsList.Rows.Count - 1)
        ' Spill lets the long text in detail rows flow into the empty neighbouring cells.
        Me.fgClaimsList.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Spill
        Me.fgClaimsList.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Rows

        ' One claim can have many distribution rows for this payment, so distinct keeps one grid
        ' row per claim.
        sSQL = "select distinct a.claim_id, a.patient_id, a.patient_claim_no, a.from_dt, a.to_dt, a.total_amt, a.status, b.first_name, b.last_name, b.middle_initial, a.payments, a.adjust_writeoff, a.balance, a.writeoff, a.ins_balance, a.pat_balance "
        sSQL += " from insurance_payment_distribution x, patient_claims a, patient b "
        sSQL += " where x.insurance_payment_id = " & Me._InsurancePaymentId.ToString
        sSQL += " and x.claim_id = a.claim_id and a.patient_id = b.patient_id "
        sSQL += " order by last_name "

        ' This reader stays open while GetDistributionPayments reads, and that method uses
        ' gDBConnection2. A SqlConnection allows only one open reader at a time unless multiple
        ' active result sets are enabled.
        oData = swdbhelper.dbHelper.ExecuteReader(globals.swglobals.gDBConnection1, CommandType.Text, sSQL)

        i = 0
        While oData.Read
            x = Me.fgClaimsList.Rows.Add
            x(0) = globals.swglobals.intNullToEmpty(oData("claim_id"))
            x(1) = globals.swglobals.intNullToEmpty(oData("patient_id"))
            x("ClaimNo") = SchedulerGlobals.globals.FormatClaimNumberByLevel(globals.swglobals.intNullToEmpty(oData("patient_id")), globals.swglobals.intNullToEmpty(oData("patient_claim_no")), 1, "P")
            x("PatientName") = globals.swglobals.sNullToEmpty(oData("last_name")) & ", " & globals.swglobals.sNullToEmpty(oData("first_name")) & " " & globals.swglobals.sNullToEmpty(oData("middle_initial"))
            x("DatesOfService") = globals.swglobals.dtNullToEmpty(oData("from_dt")).ToString("MM/dd/yyyy") & "-" & globals.swglobals.dtNullToEmpty(oData("to_dt")).ToString("MM/dd/yyyy")
            x("colBilled") = globals.swglobals.decNullToZero(oData("total_amt"))
            x("colPayments") = globals.swglobals.decNullToZero(oData("payments"))
            ' The write-off column adds both write-off fields, so adjust_writeoff 10 and writeoff
            ' 5 show as 15.
            x("colWriteoff") = globals.swglobals.decNullToZero(oData("adjust_writeoff")) + globals.swglobals.decNullToZero(oData("writeoff"))
            x("colBalance") = globals.swglobals.decNullToZero(oData("balance"))

            'Get the distribution
            Me.GetDistributionPayments(globals.swglobals.intNullToEmpty(oData("patient_id")), globals.swglobals.intNullToEmpty(oData("claim_id")))

            i += 1

        End While
        oData.Close()


    End Sub

    Private Sub GetDistributionPayments(ByVal PatientId As Integer, ByVal ClaimId As Integer)
        Dim x As C1.Win.C1FlexGrid.Row
        Dim sSQL As String
        Dim oData As SqlClient.SqlDataReader
        Dim i As Integer


        Me.fgClaimsList.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Spill

        sSQL = "select c.distrib_dt, c.trans_code, c.trans_amt, d.cpt_code, d.description, a.payment_dt "
        sSQL += " from  patient_payment a, patient_payment_detail b, insurance_payment_distribution c ,cpt_codes d  "
        sSQL += " where a.patient_id = " & PatientId.ToString
        sSQL += " and a.payment_id = b.payment_id and b.payment_id = c.payment_id and b.detail_id = c.detail_id "
        sSQL += " and c.insurance_payment_id = " & Me._InsurancePaymentId.ToString
        sSQL += " and c.claim_id = " & ClaimId.ToString
        sSQL += " and b.cpt_code_id = d.cpt_code_id "
        ' Only the three insurance payment transaction codes are listed, so other distribution
        ' rows for the claim are left out.
        sSQL += " and c.trans_code in ('PrimInsPayment','SecInsPayment','TerInsPayment') "
        If cbExcludeZero.Checked Then
            ' When checked, zero amounts and negative amounts are both dropped.
            sSQL += " and c.trans_amt > 0 "
        End If
        sSQL += " order by a.payment_dt "

        oData = swdbhelper.dbHelper.ExecuteReader(globals.swglobals.gDBConnection2, CommandType.Text, sSQL)

        i = 0
        While oData.Read
            x = Me.fgClaimsList.Rows.Add
            ' Row-level merging works with the grid's Spill setting, and the PaymentRow style
            ' below sets these rows apart from claim rows.
            x.AllowMerging = True
            x("ClaimNo") = globals.swglobals.dtNullToEmpty(oData("payment_dt")).ToShortDateString & "  " & globals.swglobals.sNullToEmpty(oData("cpt_code")) & " - " & globals.swglobals.sNullToEmpty(oData("description"))
            x("PatientName") = "Allocated: " & globals.swglobals.dtNullToEmpty(oData("distrib_dt")).ToShortDateString
            ' The allocated amount goes in the Balance column, under the claim's balance.
            x("colBalance") = globals.swglobals.decNullToZero(oData("trans_amt"))
            x.Style = Me.fgClaimsList.Styles("PaymentRow")

            i += 1

        End While
        oData.Close()

    End Sub

    Private Sub cbExcludeZero_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbExcludeZero.CheckedChanged
        ' Rebuilds the whole grid with the new filter and leaves the summary text unchanged.
        Me.Populate()
    End Sub
End Class
