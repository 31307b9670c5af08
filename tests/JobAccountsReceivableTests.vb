' Accounts receivable through the screen as the menu opens it: aging by insurer and
' range with its boundaries, the detail tab a double-click opens, Open Patient (fee history),
' Print; and the Cash detail agreeing with the main grid.
Imports C1.Win.C1FlexGrid
Imports Xunit

Public Class JobAccountsReceivableTests

    Public Sub New()
        OpenProgram()
    End Sub

    ''' <summary>A patient with a case on insurer ins (0 = a cash case); returns patient and case ids.</summary>
    Private Shared Function NewPatient(ByVal last As String, ByVal ins As Integer) As Integer()
        Dim pat As Integer = AddRow("patient", "patient_id", "first_name, last_name, status", "Pat", last, "Active")
        Return {pat, AddRow("cases", "case_id", "patient_id, case_description, insurance_id", pat, "AR", If(ins = 0, CObj(DBNull.Value), ins))}
    End Function

    ''' <summary>A charge dated daysAgo days back with the given balances; returns its payment id.</summary>
    Private Shared Function NewCharge(ByVal pc() As Integer, ByVal daysAgo As Integer, ByVal insBal As Decimal, ByVal patBal As Decimal) As Integer
        Dim pay As Integer = Melralin.Solutions.globals.swglobals.GetKey("patient_payment", "payment_id")
        Scalar("insert into patient_payment (payment_id, patient_id, case_id, payment_dt) values (@id, @p, @c, current_date - @d)", "@id", pay, "@p", pc(0), "@c", pc(1), "@d", daysAgo)
        Scalar("insert into patient_payment_detail (payment_id, cpt_code_id, description, units, amt, total_amt, ins_balance, pat_balance) values (@p, 0, 'Visit', 1, @t, @t, @i, @b)",
               "@p", pay, "@t", insBal + patBal, "@i", insBal, "@b", patBal)
        Return pay
    End Function

    ''' <summary>A claim at level lvl filed at the given time (SQL; "null" = not filed) over a new charge.</summary>
    Private Shared Sub NewClaim(ByVal pc() As Integer, ByVal ins As Integer, ByVal lvl As String, ByVal filedSql As String, ByVal insBal As Decimal, Optional ByVal patBal As Decimal = 0D)
        Dim claim As Integer = AddRow("patient_claims", "claim_id", "patient_id, insurance_level, insurance_id, status", pc(0), lvl, ins, "Filed")
        Scalar("update patient_claims set filed_dt = " & filedSql & " where claim_id = @c", "@c", claim)
        Scalar("insert into patient_claims_payments (claim_id, payment_id) values (@c, @p)", "@c", claim, "@p", NewCharge(pc, 0, insBal, patBal))
    End Sub

    Private Shared Function NewInsurer(ByVal name As String) As Integer
        Dim id As Integer = AddRow("insurance", "insurance_id", "name", name)
        Scalar("update insurance set name = @n where insurance_id = @id", "@id", id, "@n", name & " " & id.ToString)
        Return id
    End Function

    Private Shared Function OpenScreen() As SchedulerBilling.AccountsReceivable
        Dim f As New SchedulerBilling.AccountsReceivable()
        f.Show()
        Return f
    End Function

    Private Shared Function GridRow(ByVal fg As C1FlexGrid, ByVal col As String, ByVal text As String) As Integer
        For r As Integer = fg.Rows.Fixed To fg.Rows.Count - 1
            If CStr(fg(r, col)) = text Then Return r
        Next
        Return -1
    End Function

    Private Shared Function Amounts(ByVal fg As C1FlexGrid, ByVal r As Integer, ByVal ParamArray cols() As String) As Decimal()
        Return cols.Select(Function(c) CDec(fg(r, c))).ToArray()
    End Function

    ''' <summary>Double-clicks a cell of the main grid and returns the detail grid of the new tab.</summary>
    Private Shared Function OpenDetail(ByVal f As SchedulerBilling.AccountsReceivable, ByVal name As String, ByVal col As String) As C1FlexGrid
        Dim fg As C1FlexGrid = Member(Of C1FlexGrid)(f, "fgInsPastDue")
        fg.Row = GridRow(fg, "colInsurance", name)
        fg.Col = fg.Cols(col).SafeIndex
        Click(f, "fgInsPastDue_Click")
        Dim tabs As C1.Win.C1Command.C1DockingTab = Member(Of C1.Win.C1Command.C1DockingTab)(f, "MainTab")
        Return tabs.TabPages(tabs.TabPages.Count - 1).Controls.OfType(Of C1FlexGrid)().Single()
    End Function

    <Fact>
    Public Sub AgingByInsurerDetailFeeHistoryAndPrint()
        Dim insName As String = "AR Acme"
        Dim ins As Integer = NewInsurer(insName)
        insName &= " " & ins.ToString
        Dim last As String = "Aging" & ins.ToString
        Dim pc() As Integer = NewPatient(last, ins)
        ' Claims on the range edges, 1, 2, 4, ... 2048 each. Late on day 30 is still 30 days, early on
        ' day 31 is 31: days count date boundaries.
        Dim edges() As Integer = {30, 31, 60, 61, 90, 91, 120, 121, 150, 151, 364, 365}
        For i As Integer = 0 To edges.Length - 1
            Dim at As String = If(i = 0, " + time '23:59'", If(i = 1, " + time '00:01'", ""))
            NewClaim(pc, ins, "P", "current_date - " & edges(i).ToString & at, CDec(2 ^ i), If(i = 0, 7D, 0D))
        Next
        NewClaim(pc, ins, "S", "current_date - 10", 9000D)     ' secondary level: not under Primary
        NewClaim(pc, ins, "P", "null", 800D)                    ' not filed: only with Include Non Filed
        Dim f As SchedulerBilling.AccountsReceivable = OpenScreen()
        Try
            Dim fg As C1FlexGrid = Member(Of C1FlexGrid)(f, "fgInsPastDue")
            Dim r As Integer = GridRow(fg, "colInsurance", insName)
            Assert.Equal({1D, 2D + 4D, 8D + 16D, 32D + 64D, 128D + 256D, 512D + 1024D + 2048D, 4095D}, Amounts(fg, r, "col30", "col60", "col90", "col120", "col150", "col150Plus", "colTotal"))

            Member(Of CheckBox)(f, "cbIncludeNonFiled").Checked = True
            Member(Of CheckBox)(f, "cbShowPatientBalance").Checked = True
            Member(Of CheckBox)(f, "cbInclude365Days").Checked = True
            r = GridRow(fg, "colInsurance", insName)
            Assert.Equal({801D, 1536D, 2048D, 7D, 4902D}, Amounts(fg, r, "col30", "col150Plus", "col365Plus", "colPatBal", "colTotal"))

            ' The detail tab of the insurer lists the patient with the same ranges.
            Dim detail As C1FlexGrid = OpenDetail(f, insName, "colTotal")
            Dim d As Integer = GridRow(detail, "PatientName", last & ", Pat")
            Assert.Equal({801D, 6D, 24D, 96D, 384D, 1536D, 2048D, 4902D}, Amounts(detail, d, "col30", "col60", "col90", "col120", "col150", "col150Plus", "col365Plus", "colTotal"))
            Assert.Equal(pc(0), CInt(detail(d, "PatientId")))

            ' Open Patient refuses until a detail row is chosen, then opens the fee history.
            Dim shown As List(Of String) = Answering(Sub() Click(f, "pbOpenPatient_Click"), Function(t) DialogResult.OK)
            Assert.Equal({"Please select a row before trying to Open a patient"}, shown)
            detail.Row = d
            Run(f, "fgDetailGridClick", detail, EventArgs.Empty)
            Click(f, "pbOpenPatient_Click")
            Dim fee As Form = OpenForm(Of Melralin.Solutions.chirowrite.patient.PatientFeeHistory)()
            Assert.Equal("Balance: 13,902.00", CType(Field(fee, "lblBalance"), Label).Text)
            fee.Close()

            ' Print previews the selected tab's grid.
            Assert.Equal({"C1PrintPreviewDialog"}, DialogsOpenedBy(Sub() Click(f, "pbPrint_Click")))
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CashDetailAgreesWithMainGridRanges()
        Dim last As String = "Cashpay" & Melralin.Solutions.globals.swglobals.GetKey("patient", "patient_id").ToString
        Dim pc() As Integer = NewPatient(last, 0)
        NewCharge(pc, 200, 0D, 1D)
        NewCharge(pc, 364, 0D, 2D)
        NewCharge(pc, 365, 0D, 4D)
        NewCharge(pc, 400, 0D, 8D)
        Dim f As SchedulerBilling.AccountsReceivable = OpenScreen()
        Try
            Member(Of CheckBox)(f, "cbShowPatientBalance").Checked = True
            ' Without 365+ everything over 150 is one range, counted once in Total.
            Dim detail As C1FlexGrid = OpenDetail(f, "Cash", "colTotal")
            Dim d As Integer = GridRow(detail, "PatientName", last & ", Pat")
            Assert.Equal({15D, 15D}, Amounts(detail, d, "col150Plus", "colTotal"))
            ' With 365+ the day-365 balance is over 364, as in the main grid.
            Member(Of CheckBox)(f, "cbInclude365Days").Checked = True
            detail = OpenDetail(f, "Cash", "colTotal")
            d = GridRow(detail, "PatientName", last & ", Pat")
            Assert.Equal({3D, 12D, 15D}, Amounts(detail, d, "col150Plus", "col365Plus", "colTotal"))
            ' Cash has no patient-balance range: its Pat Bal cell opens an empty tab.
            detail = OpenDetail(f, "Cash", "colPatBal")
            Assert.Equal(1, detail.Rows.Count)
        Finally
            f.Close()
        End Try
    End Sub

End Class
