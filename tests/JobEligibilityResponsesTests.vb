' Eligibility responses (271): Insurance_Verification_Responses lists the 271 files,
' shows the patients, payers and coverage parsed from the one clicked, and Apply archives it.
Imports Xunit

''' <summary>
''' xUnit builds a new instance of the class for each test, so this constructor runs OpenProgram
''' before every test method.
''' </summary>
Public Class JobEligibilityResponsesTests

    Public Sub New()
        OpenProgram()
    End Sub

    ''' <summary>tests/data/eligibility_two_patients.271 put in the 271 folder under a new name, the second patient's coverage segment as given.</summary>
    Private Shared Function Put271(Optional ByVal secondCoverage As String = "EB*1**30**BETA SILVER HMO~") As String
        ' A GUID in "N" format makes the file name unique, so ClickFile's Single finds exactly one
        ' matching row even when files from other runs are still in the folder.
        Dim name As String = "elig_" & Guid.NewGuid().ToString("N") & ".271"
        ' The default argument equals the search text, so a call without an argument copies the
        ' data file unchanged. A different segment replaces the second patient's coverage only
        ' where that exact text appears in the data file.
        IO.File.WriteAllText(IO.Path.Combine(Setting("edi270_processed_path"), name),
            IO.File.ReadAllText(IO.Path.Combine(AppContext.BaseDirectory, "data", "eligibility_two_patients.271")).Replace("EB*1**30**BETA SILVER HMO~", secondCoverage))
        Return name
    End Function

    ''' <summary>Removes the 271 from its folder or, archived, from the archive.</summary>
    Private Shared Sub Remove271(ByVal name As String)
        ' Both deletes run whatever happened, so cleanup works whether or not Apply moved the
        ' file. File.Delete raises no error when the file is absent.
        IO.File.Delete(IO.Path.Combine(Setting("edi270_processed_path"), name))
        IO.File.Delete(IO.Path.Combine(Setting("edi_processed271"), name))
    End Sub

    Private Shared Sub ClickFile(ByVal f As SchedulerBilling.Insurance_Verification_Responses, ByVal name As String)
        Dim files As C1.Win.C1FlexGrid.C1FlexGrid = Member(Of C1.Win.C1FlexGrid.C1FlexGrid)(f, "fgFileList")
        ' Row 0 is the header, so the search covers rows 1 to Count-1. Single throws if the file
        ' is listed zero times or more than once, and the test stops there.
        files.Row = Enumerable.Range(1, files.Rows.Count - 1).Single(Function(r) CStr(files(r, "Response File")) = name)
        ' The row is made current first because the click handler is invoked by name right after
        ' it.
        Click(f, "fgFileList_Click")
    End Sub

    <Fact>
    Public Sub ListsThePatientsOfThe271AndApplyArchivesIt()
        Dim name As String = Put271()
        Try
            Dim f As New SchedulerBilling.Insurance_Verification_Responses()
            f.Show()
            ClickFile(f, name)
            Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = Member(Of C1.Win.C1FlexGrid.C1FlexGrid)(f, "fgPatientList")
            ' Each patient row is joined into "first|last|insurance|policy|status|insurance_id",
            ' so one array comparison checks both patients in grid order. The default second
            ' coverage segment shows as Status "BETA SILVER HMO".
            Dim listed = Enumerable.Range(1, grid.Rows.Count - 1).Select(Function(r) String.Join("|", {"First Name", "Last Name", "Insurance", "Ins. Policy No", "Status", "insurance_id"}.Select(Function(c) CStr(grid(r, c))))).ToArray()
            Assert.Equal({"JANE|DOE|ACME HEALTH PLAN|W123456|ACME GOLD PPO|ACME01", "ANNA|SMITH|BETA INSURANCE CO|B778899|BETA SILVER HMO|BETA02"}, listed)

            ' An empty list means Apply showed no message at all on success. The answer function
            ' would reply OK to any message that did appear.
            Assert.Empty(Answering(Sub() Click(f, "btnApply_Click"), Function(text) DialogResult.OK))
            f.Close()
            ' On success the file has left edi270_processed_path and exists in the
            ' edi_processed271 archive.
            Assert.False(IO.File.Exists(IO.Path.Combine(Setting("edi270_processed_path"), name)))
            Assert.True(IO.File.Exists(IO.Path.Combine(Setting("edi_processed271"), name)))
        Finally
            Remove271(name)
        End Try
    End Sub

    ' A coverage segment that ends after the service type lists its patient with no plan.
    <Fact>
    Public Sub ACoverageSegmentEndingAfterTheServiceTypeListsThePatientWithoutAPlan()
        Dim name As String = Put271("EB*1**30~")
        Try
            Dim f As New SchedulerBilling.Insurance_Verification_Responses()
            f.Show()
            ClickFile(f, name)
            Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = Member(Of C1.Win.C1FlexGrid.C1FlexGrid)(f, "fgPatientList")
            f.Close()
            ' Row 2 is the second patient, whose coverage segment was cut short. The patient is
            ' still listed, but its Status is empty.
            Assert.Equal({"SMITH", ""}, {CStr(grid(2, "Last Name")), CStr(grid(2, "Status"))})
        Finally
            Remove271(name)
        End Try
    End Sub

    <Fact>
    Public Sub ApplyWithoutAnArchiveFolderSaysSoAndKeepsTheFile()
        Dim name As String = Put271()
        ' The real archive path is kept here so it can be written back.
        Dim archive As String = Setting("edi_processed271")
        Try
            ' The archive path is blank only while the form is constructed. The inner Finally
            ' restores it before Show, even if the constructor throws, so later tests see the real
            ' setting.
            Scalar("update billing_settings set edi_processed271 = '' where billing_settings_id = 1")
            Dim f As SchedulerBilling.Insurance_Verification_Responses
            Try
                f = New SchedulerBilling.Insurance_Verification_Responses()
            Finally
                Scalar("update billing_settings set edi_processed271 = @p where billing_settings_id = 1", "@p", archive)
            End Try
            f.Show()
            ClickFile(f, name)
            Dim shown As List(Of String) = Answering(Sub() Click(f, "btnApply_Click"), Function(text) DialogResult.OK)
            f.Close()
            ' The only message shown is the missing-archive notice. The next assert checks that
            ' the file stays in the 271 folder.
            Assert.Equal({"Archived path for EDI 271 has not been set on billing settings."}, shown.ToArray())
            Assert.True(IO.File.Exists(IO.Path.Combine(Setting("edi270_processed_path"), name)))
        Finally
            Remove271(name)
        End Try
    End Sub

End Class
