' Patient lists error checking through the screen as the menu opens it: each of the four
' list types returns the rows it should, the status and cash filters, the refusal of today's
' date, and Print.
Imports C1.Win.C1FlexGrid
Imports Xunit

''' <summary>
''' There is no constructor, so the test calls OpenProgram itself.
''' </summary>
Public Class JobPatientListsErrorCheckingTests

    Private Shared Function NewPatient(ByVal last As String, ByVal status As String) As Integer
        Return AddRow("patient", "patient_id", "first_name, last_name, status", "Lee", last, status)
    End Function

    Private Shared Function NewCase(ByVal pat As Integer, ByVal ins As Object, ByVal desc As String, ByVal payType As Object, ByVal copay As Object, ByVal pct As Object) As Integer
        ' Nothing for pay type, copay or percent becomes DBNull, so the column is NULL. ins is an
        ' Object so DBNull.Value can make a cash case with no insurer.
        Return AddRow("cases", "case_id", "patient_id, case_description, insurance_id, pay_type, insur_copay, coverage_percent", pat, desc, ins, If(payType, DBNull.Value), If(copay, DBNull.Value), If(pct, DBNull.Value))
    End Function

    Private Shared Sub NewVisit(ByVal pat As Integer, ByVal cs As Integer, ByVal daysAgo As Integer, ByVal diagnosed As Boolean, ByVal feeHistory As Boolean)
        ' The key comes from GetKey and is inserted explicitly.
        Dim v As Integer = Melralin.Solutions.globals.swglobals.GetKey("visits", "visit_id")
        ' visit_date is current_date − daysAgo in SQL, so dates move with the run day; 5 means
        ' five days before today.
        Scalar("insert into visits (visit_id, patient_id, case_id, visit_date) values (@id, @p, @c, current_date - @d)", "@id", v, "@p", pat, "@c", cs, "@d", daysAgo)
        ' diagnostic_id 1 is the code the test inserts with "on conflict do nothing".
        If diagnosed Then Scalar("insert into phys_exam_diagnosis (visit_id, diagnostic_id, sequence_no) values (@v, 1, 1)", "@v", v)
        If feeHistory Then
            ' Fee history for the visit is a patient_payment on the same day with one 40 detail
            ' line.
            Dim pay As Integer = NewPayment(pat, cs, daysAgo, Nothing)
            Scalar("insert into patient_payment_detail (payment_id, cpt_code_id, description, units, amt, total_amt) values (@p, 1, 'Visit', 1, 40, 40)", "@p", pay)
        End If
    End Sub

    Private Shared Function NewPayment(ByVal pat As Integer, ByVal cs As Integer, ByVal daysAgo As Integer, ByVal reversed As String) As Integer
        Dim id As Integer = Melralin.Solutions.globals.swglobals.GetKey("patient_payment", "payment_id")
        Scalar("insert into patient_payment (payment_id, patient_id, case_id, payment_dt, reversed) values (@id, @p, @c, current_date - @d, @r)",
               "@id", id, "@p", pat, "@c", cs, "@d", daysAgo, "@r", If(reversed, CObj(DBNull.Value)))
        Return id
    End Function

    ''' <summary>Runs a list as the Search button does and returns "last|column values" per row of the given patients.</summary>
    Private Shared Function Run(ByVal f As SchedulerBilling.PatientListsErrorChecking, ByVal listType As String, ByVal status As String, ByVal cols() As String, ByVal ParamArray lasts() As String) As List(Of String)
        Dim list As ComboBox = Member(Of ComboBox)(f, "cmbListType")
        ' FindStringExact returns -1 for text not in the list, and SelectedIndex -1 then clears
        ' the selection.
        list.SelectedIndex = list.FindStringExact(listType)
        Member(Of ComboBox)(f, "cmbPatientStatus").SelectedIndex = Member(Of ComboBox)(f, "cmbPatientStatus").FindStringExact(status)
        Click(f, "pbSearch_Click")
        Dim fg As C1FlexGrid = Member(Of C1FlexGrid)(f, "fgResults")
        Dim found As New List(Of String)
        ' Only rows for the given last names are kept, so rows from other patients in the database
        ' are ignored.
        For Each r As Integer In Enumerable.Range(1, fg.Rows.Count - 1).Where(Function(x) lasts.Contains(CStr(fg(x, "colLastName"))))
            ' Values are converted with the invariant culture so their text does not depend on the
            ' machine's culture.
            found.Add(CStr(fg(r, "colLastName")) & "|" & String.Join("|", cols.Select(Function(c) Convert.ToString(fg(r, c), Globalization.CultureInfo.InvariantCulture))))
        Next
        Return found
    End Function

    <Fact>
    Public Sub EachListTypeReturnsItsRows()
        OpenProgram()
        ' The fresh key is used only as a suffix that makes this run's names unique.
        Dim n As String = Melralin.Solutions.globals.swglobals.GetKey("patient", "patient_id").ToString
        Dim ins As Integer = AddRow("insurance", "insurance_id", "name", "Lists Ins " & n)
        Scalar("insert into diagnostic_codes (diagnostic_id, code, description) values (1, 'M54.5', 'Low back pain') on conflict do nothing")
        ' Visits: one without a diagnosis, one without fee history, one on a cash case, one too old.
        Dim nodx As Integer = NewPatient("Nodx" & n, "Active")
        NewVisit(nodx, NewCase(nodx, ins, "c", "Copay", "10", Nothing), 5, False, True)
        Dim nofee As Integer = NewPatient("Nofee" & n, "Active")
        NewVisit(nofee, NewCase(nofee, ins, "c", "Copay", "10", Nothing), 6, True, False)
        Dim cash As Integer = NewPatient("Cash" & n, "Active")
        NewVisit(cash, NewCase(cash, DBNull.Value, "c", Nothing, Nothing, Nothing), 7, False, False)
        Dim old As Integer = NewPatient("Old" & n, "Active")
        ' The visit is 60 days old, outside the 30-day Start From set below, so it never shows.
        NewVisit(old, NewCase(old, ins, "c", "Copay", "10", Nothing), 60, False, False)
        ' Two payments on one day; on another day one payment and a reversed one.
        Dim dupe As Integer = NewPatient("Dupe" & n, "Active")
        Dim dc As Integer = NewCase(dupe, ins, "c", "Copay", "10", Nothing)
        NewPayment(dupe, dc, 3, Nothing) : NewPayment(dupe, dc, 3, Nothing)
        ' Day 3 has two unreversed payments, a duplicate. Day 4 has one payment plus a reversed
        ' one, which is not reported below.
        NewPayment(dupe, dc, 4, Nothing) : NewPayment(dupe, dc, 4, "Y")
        ' Cases with pay type faults, and an inactive patient's.
        Dim pt As Integer = NewPatient("Paytype" & n, "Active")
        NewCase(pt, ins, "NoType", Nothing, Nothing, Nothing)
        NewCase(pt, ins, "ZeroCopay", "Copay", "0", Nothing)
        NewCase(pt, ins, "NoPercent", "Payer %", Nothing, 0D)
        ' Copay 15 with 80 percent is a complete setup and must not appear in the check.
        NewCase(pt, ins, "Fine", "Copay + Payer %", "15", 80D)
        Dim inactive As Integer = NewPatient("Inactive" & n, "InActive")
        ' An empty-string pay type on the inactive patient is reported like a NULL one.
        NewCase(inactive, ins, "NoType", "", Nothing, Nothing)

        Dim f As New SchedulerBilling.PatientListsErrorChecking()
        f.Show()
        Try
            Dim all() As String = {"Nodx" & n, "Nofee" & n, "Cash" & n, "Old" & n, "Dupe" & n, "Paytype" & n, "Inactive" & n}
            ' day(d) is the date d days before today as MM/dd/yyyy.
            Dim day As Func(Of Integer, String) = Function(d) Date.Today.AddDays(-d).ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture)

            ' A date list refuses today's date.
            Dim shown As List(Of String) = Answering(Sub() Run(f, "Patient visits without a diagnosis", "Active Patients", {}, all), Function(t) DialogResult.OK)
            ' While Start From is unchanged, the search is refused with this message alone.
            Assert.Equal({"Please select a 'Start From' date before the current date"}, shown)

            ' 30 days back takes in the visits 3 to 7 days old but not the 60-day one.
            Member(Of DateTimePicker)(f, "dtpStartFrom").Value = Date.Today.AddDays(-30)
            ' Each value after the name is parsed with CDate and reformatted, so the comparison
            ' does not rest on the grid's date text.
            Dim dateOf As Func(Of List(Of String), List(Of String)) = Function(rows) rows.Select(Function(x) x.Substring(0, x.IndexOf("|"c) + 1) & CDate(x.Split("|"c)(1)).ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture)).ToList()
            ' Nodx and Cash lack a diagnosis, Old falls before Start From, and Nofee is diagnosed.
            Assert.Equal({"Cash" & n & "|" & day(7), "Nodx" & n & "|" & day(5)}, dateOf(Run(f, "Patient visits without a diagnosis", "Active Patients", {"colDate"}, all)))
            ' Nodx has fee history here, so only Cash and Nofee are listed.
            Assert.Equal({"Cash" & n & "|" & day(7), "Nofee" & n & "|" & day(6)}, dateOf(Run(f, "Patient visits with no Fee History entry", "Active Patients", {"colDate"}, all)))
            Member(Of CheckBox)(f, "cbExcludeCashPatients").Checked = True
            ' Excluding cash patients removes Cash. The box is then unticked for the lists after
            ' this.
            Assert.Equal({"Nofee" & n & "|" & day(6)}, dateOf(Run(f, "Patient visits with no Fee History entry", "Active Patients", {"colDate"}, all)))
            Member(Of CheckBox)(f, "cbExcludeCashPatients").Checked = False

            Dim dupes As List(Of String) = Run(f, "Patients with duplicate transactions", "Active Patients", {"colDate", "colCount"}, all)
            Assert.Equal(1, dupes.Count)
            Assert.Equal(Date.Today.AddDays(-3), CDate(dupes(0).Split("|"c)(1)))
            ' Only day 3 is listed, with count 2; the day carrying the reversed payment is not.
            Assert.Equal("2", dupes(0).Split("|"c)(2))

            Dim cols() As String = {"colType", "colCaseDescription", "colPayType", "colCopayAmt"}
            ' The rows are sorted ordinally before comparing. colCopayAmt shows "0" for ZeroCopay
            ' and is empty where the copay is NULL.
            Assert.Equal({"Paytype" & n & "|NO COPAY OR SET 0|ZeroCopay|Copay|0", "Paytype" & n & "|NO PAY TYPE SET|NoType||", "Paytype" & n & "|NO PAYER % OR SET 0|NoPercent|Payer %|"},
                         Run(f, "Patient insurance Pay Type/Copay check", "Active Patients", cols, all).OrderBy(Function(x) x, StringComparer.Ordinal))
            ' InActive Only lists just the inactive patient, and the active Paytype cases drop
            ' out.
            Assert.Equal({"Inactive" & n & "|NO PAY TYPE SET|NoType||"}, Run(f, "Patient insurance Pay Type/Copay check", "InActive Only", cols, all))

            ' Print previews the list.
            Assert.Equal({"C1PrintPreviewDialog"}, DialogsOpenedBy(Sub() Click(f, "pbPrint_Click")))
        Finally
            ' The form is closed even when an assert fails.
            f.Close()
        End Try
    End Sub

End Class
