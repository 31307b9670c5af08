' Submit claims electronically: SubmitPrintClaims' E-File writes the 837 into export_path,
' records the batch, files the claims and uploads the file to the clearinghouse's FTP server.
Imports Xunit

Public Class JobSubmitClaimsTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so the program is opened before every test in
    ''' this class.
    ''' </summary>
    Public Sub New()
        OpenProgram()
    End Sub

    ''' <summary>The form as the menu opens it, listing the patient's claims of any status, the claim ticked.</summary>
    Private Function OpenList(ByVal claimId As Integer) As SchedulerBilling.SubmitPrintClaims
        Dim f As New SchedulerBilling.SubmitPrintClaims()
        f.Show()
        Member(Of ComboBox)(f, "cmbStatus").Text = "ALL"
        ' Limiting the search to the claim's patient keeps the ticked row among few rows, whatever
        ' the status.
        Member(Of CheckBox)(f, "cbUsePatient").Checked = True
        Member(Of TextBox)(f, "txtPatient").Text = "Filer, Ann"
        Member(Of TextBox)(f, "txtPatientId").Text = Scalar("select patient_id from patient_claims where claim_id = @c", "@c", claimId).ToString()
        Click(f, "pbSearchClaims_Click")
        Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = Member(Of C1.Win.C1FlexGrid.C1FlexGrid)(f, "fgClaimsList")
        For r As Integer = 1 To grid.Rows.Count - 1
            ' Column 2 is the tick box; only the given claim is ticked.
            If CInt(grid(r, 0)) = claimId Then grid(r, 2) = True
        Next
        Return f
    End Function

    Private Shared Function Ftp() As FluentFTP.FtpClient
        ' The host and port come from clearinghouse 1, the same row the E-File path reads.
        Dim c As New FluentFTP.FtpClient(CStr(Scalar("select ftp_site from clearinghouses where clearinghouse_id = 1")), "billing", "billing",
                                         CInt(Scalar("select ftp_port from clearinghouses where clearinghouse_id = 1")))
        ' The client is returned already connected, and each caller disposes it with Using.
        c.Connect()
        Return c
    End Function

    ''' <summary>The batch file as the clearinghouse's FTP server holds it.</summary>
    Private Shared Function FromFtpServer(ByVal fileName As String) As Byte()
        Using c As FluentFTP.FtpClient = Ftp()
            Dim bytes As Byte() = Nothing
            ' DownloadBytes reports a missing file by returning False, so the assert turns that
            ' into a message naming the file.
            Assert.True(c.DownloadBytes(bytes, "/" & fileName), fileName & " is not on the FTP server")
            Return bytes
        End Using
    End Function

    ''' <summary>Removes a batch file from export_path and from the FTP server.</summary>
    Friend Shared Sub RemoveBatchFile(ByVal fileName As String)
        ' File.Delete does not throw when the file is already gone, so cleanup still works after a
        ' run that wrote nothing.
        IO.File.Delete(IO.Path.Combine(Setting("export_path"), fileName))
        Using c As FluentFTP.FtpClient = Ftp()
            If c.FileExists("/" & fileName) Then c.DeleteFile("/" & fileName)
        End Using
    End Sub

    ''' <summary>
    ''' The 837P of one claim with two charges: envelope and control numbers, the submitter/receiver/
    ''' billing/subscriber/payer names, CLM with the claim number the 835 will quote and the total,
    ''' one SV1 per charge, SE counting ST to SE; the same bytes arrive on the FTP server.
    ''' </summary>
    <Fact>
    Public Sub EFileWritesThe837RecordsTheBatchFilesTheClaimAndUploadsIt()
        Dim claimId As Integer = NewClaim(True, 65D, 80D)
        Dim f As SchedulerBilling.SubmitPrintClaims = OpenList(claimId)
        ' A clearinghouse login shorter than the ISA's ten characters.
        Scalar("update clearinghouses set user_name = 'sub01', password = 'pw' where clearinghouse_id = 1")
        Dim shown As List(Of String)
        Try
            ' Only the continue question is answered Yes; every other message is answered OK.
            shown = Answering(Sub() Click(f, "pbElectronicFileClaims_Click"), Function(text) If(text.Contains("Do you wish to continue"), DialogResult.Yes, DialogResult.OK))
        Finally
            ' The login is cleared in Finally, so later tests run with no clearinghouse login even
            ' if E-File throws.
            Scalar("update clearinghouses set user_name = null, password = null where clearinghouse_id = 1")
        End Try
        f.Close()
        Dim batchId As Integer = CInt(Scalar("select batch_id from submitted_claim where claim_id = @c", "@c", claimId))
        Dim name As String = CStr(Scalar("select batch_name from submitted_edi_file where batch_id = @b", "@b", batchId))
        Try
            ' Messages containing "outdated" are dropped, so only the confirmation, the upload and
            ' the completion messages are compared, in that order.
            Assert.Equal({"You have chosen to generate E-Claims.  Do you wish to continue?", "Upload completed successfully", "E-File Claim Generated"}, shown.Where(Function(s) Not s.Contains("outdated")).ToArray())
            Assert.Equal("Filed", CStr(Scalar("select status from patient_claims where claim_id = @c", "@c", claimId)))
            Assert.False(IsDBNull(Scalar("select filed_dt from patient_claims where claim_id = @c", "@c", claimId)))
            Assert.Equal(1, CInt(Scalar("select total_claims from submitted_edi_file where batch_id = @b", "@b", batchId)))

            Dim file As String = IO.Path.Combine(Setting("export_path"), name)
            ' Segments are split on ~ and elements on *; empty pieces after the last terminator
            ' are dropped.
            Dim segs As List(Of String()) = IO.File.ReadAllText(file).Split({"~"c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(s) s.Split("*"c)).ToList()
            ' Finds the first segment with the given id and, when first is not Nothing, the given
            ' first element. The NM1 loops are told apart by that qualifier: 41 submitter, 40
            ' receiver, 85 billing provider, IL subscriber and PR payer.
            Dim seg = Function(id As String, first As String) segs.First(Function(s) s(0) = id AndAlso (first Is Nothing OrElse s(1) = first))
            ' For example, batch 42 gives "100000042", the same nine digits in ISA13, GS06 and
            ' ST02.
            Dim control As String = "1" & batchId.ToString("00000000")
            Dim isa As String() = seg("ISA", Nothing)
            Assert.Equal(17, isa.Length)
            ' 17 pieces are the id plus sixteen elements. Their fixed widths joined by * come to
            ' 105 characters.
            Assert.Equal(105, String.Join("*", isa).Length)   ' fixed width, without the terminator
            ' The user name and password sit in ISA02 and ISA04, padded with spaces to 10.
            Assert.Equal({"03", "sub01     ", "01", "pw        "}, isa.Skip(1).Take(4).ToArray())
            Assert.Equal(control, isa(13))
            Assert.Equal({"GS", "HC", "BILLING", "CLEARINGHOUSE"}, seg("GS", Nothing).Take(4).ToArray())
            Assert.Equal(control, seg("GS", Nothing)(6))
            Assert.Equal({"ST", "837", control, "005010X222A1"}, seg("ST", Nothing))
            Assert.Equal("0019", seg("BHT", Nothing)(1))
            Assert.Equal("BILLING", seg("NM1", "41")(9))
            Assert.Equal("CLEARINGHOUSE", seg("NM1", "40")(3))
            Assert.Equal({"SMITH", "ROBERT", "1245319599"}, {seg("NM1", "85")(3), seg("NM1", "85")(4), seg("NM1", "85")(9)})
            Assert.Equal({"FILER", "ANN", "MI", "XYZ123456"}, {seg("NM1", "IL")(3), seg("NM1", "IL")(4), seg("NM1", "IL")(8), seg("NM1", "IL")(9)})
            Assert.Equal({"BLUE PAYER", "PI", "BP001"}, {seg("NM1", "PR")(3), seg("NM1", "PR")(8), seg("NM1", "PR")(9)})
            Dim clm As String() = seg("CLM", Nothing)
            Assert.Equal(SchedulerGlobals.globals.FormatClaimNumberByLevel(CInt(Scalar("select patient_id from patient_claims where claim_id = @c", "@c", claimId)), 1, 2, "P"), clm(1))
            ' The claim total is 65 + 80 = 145.00, with two decimals.
            Assert.Equal("145.00", clm(2))
            Assert.Equal({"65.00", "80.00"}, segs.Where(Function(s) s(0) = "SV1").Select(Function(s) s(2)).ToArray())
            Dim st As Integer = segs.FindIndex(Function(s) s(0) = "ST")
            Dim se As Integer = segs.FindIndex(Function(s) s(0) = "SE")
            ' SE01 counts from ST to SE inclusive. For example, ST at index 2 and SE at index 30
            ' gives 29.
            Assert.Equal({"SE", (se - st + 1).ToString, control}, segs(se))
            ' GE and IEA directly follow SE, each counting one group or interchange.
            Assert.Equal({"GE", "1", control}, segs(se + 1))
            Assert.Equal({"IEA", "1", control}, segs(se + 2))
            ' The uploaded bytes equal the local file byte for byte.
            Assert.Equal(IO.File.ReadAllBytes(file), FromFtpServer(name))
        Finally
            ' The batch file is removed in Finally, so a failed assert does not leave it in
            ' export_path or on the server.
            RemoveBatchFile(name)
        End Try
    End Sub

    <Fact>
    Public Sub EFileRefusesAPaperClaimAndWritesNothing()
        Dim claimId As Integer = NewClaim(False, 70D)
        ' Batches are counted first, so the assert below shows that no batch was recorded.
        Dim batches As Integer = CInt(Scalar("select count(*) from submitted_edi_file"))
        Dim f As SchedulerBilling.SubmitPrintClaims = OpenList(claimId)
        Dim shown As List(Of String) = Answering(Sub() Click(f, "pbElectronicFileClaims_Click"), Function(text) DialogResult.Yes)
        f.Close()

        ' Answering Yes to everything still yields only the refusal, so the check on paper claims
        ' comes before any question.
        Assert.Equal({"Some of the claims selected are Paper only.  These cannot be E-Filed.  Please deselect paper claims to continue with E-Filing process"}, shown.ToArray())
        Assert.Equal("Pending", CStr(Scalar("select status from patient_claims where claim_id = @c", "@c", claimId)))
        Assert.Equal(batches, CInt(Scalar("select count(*) from submitted_edi_file")))
    End Sub

    <Fact>
    Public Sub EFileOfAFiledClaimAsksAndSendsNothingWhenDeclined()
        Dim claimId As Integer = NewClaim(True, 50D)
        Scalar("update patient_claims set status = 'Filed' where claim_id = @c", "@c", claimId)
        Dim batches As Integer = CInt(Scalar("select count(*) from submitted_edi_file"))
        Dim f As SchedulerBilling.SubmitPrintClaims = OpenList(claimId)
        ' Declining the question about claims that are not pending leaves nothing to send.
        Dim shown As List(Of String) = Answering(Sub() Click(f, "pbElectronicFileClaims_Click"), Function(text) If(text.Contains("not in a pending status"), DialogResult.No, DialogResult.Yes))
        f.Close()

        Assert.Contains("You have selected claims that are not in a pending status.  Do you wish to continue?", shown)
        Assert.Contains("No pending claims.", shown)
        Assert.Equal(batches, CInt(Scalar("select count(*) from submitted_edi_file")))
    End Sub

End Class
