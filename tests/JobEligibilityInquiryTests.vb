' Eligibility inquiry (270): UnverifiedPatients lists the cases to verify (Scheduled Patients:
' those with an appointment in the dates), Verify writes the 270 of the selected ones into
' edi270_path, records edi270_file and marks those cases.
Imports Xunit

''' <summary>
''' Each test makes its own cases, writes a 270 through UnverifiedPatients, then reads edi270_file
''' and the written file to check the result.
''' </summary>
Public Class JobEligibilityInquiryTests

    Public Sub New()
        ' xUnit makes a new instance for each test, so the program is opened before every test.
        OpenProgram()
    End Sub

    ''' <summary>A patient with a case whose verification failed and an appointment today; returns {patient id, case id}.</summary>
    Private Shared Function NewCase(ByVal last As String, ByVal policy As String) As Integer()
        ' Every call adds a new provider and insurer, so cases from separate calls share neither;
        ' the NPI and payer id reappear in the 270 segments checked below.
        Dim prov As Integer = AddRow("providers", "provider_id", "first_name, last_name, npi", "Robert", "Smith", "1245319599")
        Dim ins As Integer = AddRow("insurance", "insurance_id", "name, zip, payer_id", "Verify Payer", "60601", "VP777")
        Dim pat As Integer = AddRow("patient", "patient_id", "first_name, last_name", "Ann", last)
        Dim cs As Integer = AddRow("cases", "case_id", "patient_id, provider_id, insurance_id, insur_policy_no, ins1_verification_status", pat, prov, ins, policy, "Failed")
        ' The appointment at 9 today is what puts the case in a Scheduled Patients search over
        ' today, and keeps it out of a 1990 range.
        AddRow("appointments", "appointment_id", "patient_id, case_id, provider_id, start_dt", pat, cs, prov, Date.Today.AddHours(9))
        Return {pat, cs}
    End Function

    Private Shared Function Status(ByVal caseId As Integer) As String
        Return CStr(Scalar("select ins1_verification_status from cases where case_id = @c", "@c", caseId))
    End Function

    <Fact>
    Public Sub VerifyWritesThe270OfTheSelectedCaseRecordsItAndMarksOnlyThatCase()
        Dim chosen As Integer() = NewCase("Chosen", "POL270A")
        Dim other As Integer() = NewCase("Other", "POL270B")
        Dim path As String = Setting("edi270_path")
        ' coalesce gives 0 on an empty table; the written file is then looked up as before + 1,
        ' which holds only if no other file is recorded in between.
        Dim before As Integer = CInt(Scalar("select coalesce(max(file_id), 0) from edi270_file"))

        Dim f As New SchedulerBilling.UnverifiedPatients(2)
        f.Show()
        ' As the menu opens it (mode 2): on the Unverified view, with no dates.
        Assert.Equal("Unverified Patients", Member(Of ComboBox)(f, "cmbView").Text)
        Click(f, "btSearch_Click")
        Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = Member(Of C1.Win.C1FlexGrid.C1FlexGrid)(f, "fgPatientList")
        ' Rows start at 1, past the header, and only this test's two cases are kept, since earlier
        ' data can list other rows.
        Dim rows As List(Of Integer) = Enumerable.Range(1, grid.Rows.Count - 1).Where(Function(r) {chosen(1), other(1)}.Contains(CInt(grid(r, "case_id")))).ToList()
        Assert.Equal(2, rows.Count)
        grid(rows.First(Function(r) CInt(grid(r, "case_id")) = chosen(1)), "Select") = True
        Dim shown As List(Of String) = Answering(Sub() Click(f, "btnVerify_Click"), Function(text) DialogResult.OK)
        f.Close()
        ' The name is read before Try so Finally can delete the file even when an assertion fails.
        Dim name As String = CStr(Scalar("select file_name from edi270_file where file_id = @f", "@f", before + 1))
        Try
            Assert.Empty(shown)
            Assert.Equal("Under Verification", Status(chosen(1)))
            Assert.Equal("Failed", Status(other(1)))
            Dim edi As String = IO.File.ReadAllText(IO.Path.Combine(path, name))
            Assert.StartsWith("ISA*", edi)
            Assert.Contains("~GS*HS*", edi)
            Assert.Contains("~ST*270*", edi)
            ' The payer is sent by its payer id after the PI qualifier, and the subscriber by last
            ' and first name with the policy after MI.
            Assert.Contains("~NM1*PR*2******PI*VP777~", edi)
            Assert.Contains("~NM1*IL*1*Chosen*Ann****MI*POL270A~", edi)
            ' "Other" is the unselected patient's last name, so its absence shows that only the
            ' chosen case went into the file.
            Assert.DoesNotContain("Other", edi)
        Finally
            IO.File.Delete(IO.Path.Combine(path, name))
        End Try
    End Sub

    <Fact>
    Public Sub ScheduledPatientsListsTodaysAppointmentsAndTheirInquiryIsOneTransactionSetInOneGroup()
        Dim first As Integer() = NewCase("First", "POL270D")
        Dim second As Integer() = NewCase("Second", "POL270E")
        Dim path As String = Setting("edi270_path")
        Dim f As New SchedulerBilling.UnverifiedPatients(1)
        f.Show()
        Member(Of DateTimePicker)(f, "dtpFromDate").Value = Date.Today
        Member(Of DateTimePicker)(f, "dtpToDate").Value = Date.Today
        Click(f, "btSearch_Click")
        Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = Member(Of C1.Win.C1FlexGrid.C1FlexGrid)(f, "fgPatientList")
        Dim rows As List(Of Integer) = Enumerable.Range(1, grid.Rows.Count - 1).Where(Function(r) {first(1), second(1)}.Contains(CInt(grid(r, "case_id")))).ToList()
        Assert.Equal(2, rows.Count)
        rows.ForEach(Sub(r) grid(r, "Select") = True)
        ' Taken after Search, just before Verify, so the next id belongs to the file this Verify
        ' writes.
        Dim before As Integer = CInt(Scalar("select coalesce(max(file_id), 0) from edi270_file"))
        Answering(Sub() Click(f, "btnVerify_Click"), Function(text) DialogResult.OK)
        f.Close()
        Dim name As String = CStr(Scalar("select file_name from edi270_file where file_id = @f", "@f", before + 1))
        Try
            ' The trailing ~ is trimmed so Split leaves no empty last segment; segments(0) is then
            ' ISA and segments(1) is GS.
            Dim segments As String() = IO.File.ReadAllText(IO.Path.Combine(path, name)).TrimEnd("~"c).Split("~"c)
            Dim gs As String() = segments(1).Split("*"c)
            ' After splitting on *, index 8 is GS08, the version code.
            Assert.Equal("004010X092A1", gs(8))
            ' The provider goes out as an organization under its NPI with the XX qualifier.
            Assert.Contains("NM1*1P*2******XX*1245319599", segments)
            Dim st As Integer = Array.FindIndex(segments, Function(x) x.StartsWith("ST*"))
            Dim se As Integer = Array.FindIndex(segments, Function(x) x.StartsWith("SE*"))
            ' SE01 counts segments from ST through SE inclusive: with ST at index 2 and SE at
            ' index 20, it must read 19.
            Assert.Equal((se - st + 1).ToString(), segments(se).Split("*"c)(1))
            ' GE directly after SE means one transaction set in the group, and its control number
            ' must equal GS06.
            Assert.Equal("GE*1*" & gs(6), segments(se + 1))
            ' IEA follows GE with one group, and its control number is ISA13, index 13 after the
            ' split.
            Assert.Equal("IEA*1*" & segments(0).Split("*"c)(13), segments(se + 2))
        Finally
            IO.File.Delete(IO.Path.Combine(path, name))
        End Try
    End Sub

    <Fact>
    Public Sub VerifyWithNoScheduledPatientsSaysSoAndWritesNothing()
        ' The case's appointment is today, outside the 1990 dates set below, so nothing is
        ' scheduled.
        NewCase("Later", "POL270C")
        Dim files As Integer = CInt(Scalar("select count(*) from edi270_file"))
        Dim f As New SchedulerBilling.UnverifiedPatients(1)
        f.Show()
        Member(Of DateTimePicker)(f, "dtpFromDate").Value = #1/1/1990#
        Member(Of DateTimePicker)(f, "dtpToDate").Value = #1/2/1990#
        ' Verify runs without a Search first, so it finds no patients for the dates on its own.
        Dim shown As List(Of String) = Answering(Sub() Click(f, "btnVerify_Click"), Function(text) DialogResult.OK)
        f.Close()
        Assert.Equal({"No insured patients found on schedule for the given time."}, shown.ToArray())
        ' An unchanged row count shows that no edi270_file record was added.
        Assert.Equal(files, CInt(Scalar("select count(*) from edi270_file")))
    End Sub

End Class
