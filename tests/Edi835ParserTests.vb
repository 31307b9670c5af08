' Tests of the 835 parser on hand-written remittance files in data/.
Imports EDI_835_Parser
Imports Xunit

Public Class Edi835ParserTests

    ''' <summary>
    ''' Resolves the name against the data folder under the running assembly's base directory, so
    ''' the .835 files have to sit beside the built tests.
    ''' </summary>
    Private Shared Function DataFile(ByVal name As String) As String
        Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", name)
    End Function

    <Fact>
    Public Sub ParsesTwoChecksWithClaimsLinesAndAdjustments()
        Dim p As New Parser(DataFile("remit_two_checks.835"), IO.Path.GetTempPath())
        ' Every getter below is read only after Parse has run on the file.
        p.Parse()
        Assert.Equal("000000123", p.GetInterchangeControlNumber())

        Dim checks = p.GetEDIChecks()
        Assert.Equal(2, checks.Count)
        Assert.Equal("CHK10001", checks(0).CheckNo)
        Assert.Equal(120D, checks(0).CheckAmount)
        Assert.Equal("20240314", checks(0).CheckDate)
        Assert.Equal("ACME HEALTH PLAN", checks(0).PayerName)
        Assert.Equal("62701", checks(0).PayerZip)
        Assert.Equal("EFT20002", checks(1).CheckNo)
        Assert.Equal(95.5D, checks(1).CheckAmount)
        Assert.Equal("BETA INSURANCE CO", checks(1).PayerName)

        Assert.Equal(3, p.GetEDIClaims().Count)
        Assert.Equal(5, p.GetEDILineItems().Count)
        ' Filters the claim list passed in by check number; the first check's two claims come back
        ' in file order, paid claim first, then denied.
        Dim claims = p.GetClaimsWhereCheckNo(p.GetEDIClaims(), "CHK10001")
        Assert.Equal(2, claims.Count)
        Dim c = claims(0)
        Assert.Equal("1001X5", c.ClaimNo)
        Assert.Equal("1", c.PaidByCode)
        Assert.Equal(200D, c.ChargeAmt)
        Assert.Equal(120D, c.PaidAmt)
        Assert.Equal(40D, c.PatientAmt)
        ' The claim's 200 charge splits as 120 paid plus 40 patient share plus 40 adjustment; 10
        ' of the patient share is deductible.
        Assert.Equal(40D, c.AdjustmentAmt)
        Assert.Equal(10D, c.DeductibleAmt)
        Assert.Equal("DOE", c.PatientLastName)
        Assert.Equal("JANE", c.PatientFirstName)
        Assert.Equal("20240301", c.FromVisitDate)
        ' Denied claim with its adjustment at claim level.
        Assert.Equal("1002X7", claims(1).ClaimNo)
        Assert.Equal("4", claims(1).PaidByCode)
        Assert.Equal(150D, claims(1).AdjustmentAmt)

        ' Lines are chosen by check number and the claim's ClaimSno, not by ClaimNo.
        Dim lines = p.GetLineItemsWhereCheckNoClaimsNo(p.GetEDILineItems(), c.CheckNo, c.ClaimSno)
        Assert.Equal(2, lines.Count)
        Assert.Equal("98941", lines(0).CPTCode)
        Assert.Equal("GP", lines(0).Modifiers)
        Assert.Equal("20240301", lines(0).FromVisitDate)
        Assert.Equal(120D, lines(0).ChargeAmt)
        Assert.Equal(80D, lines(0).PaidAmt)
        ' Allowed 100 is charge 120 less the 20 write-off, and equals paid 80 plus deductible 10
        ' plus coinsurance 10.
        Assert.Equal(100D, lines(0).AllowedAmt)
        Assert.Equal(10D, lines(0).DeductibleAmt)
        Assert.Equal(10D, lines(0).CoinsAmt)
        Assert.Equal(20D, lines(0).WriteOffAmt)
        Assert.Equal("97140", lines(1).CPTCode)
        Assert.Equal(2D, lines(1).Units)
        Assert.Equal(20D, lines(1).CopayAmt)

        Dim grp As String = ""
        Dim amt As Decimal
        Dim adjs As List(Of Adjustments) = Nothing
        ' amt is read after the call, so the call sets it; the same call also fills the group
        ' lists read below.
        p.getFirstGrpCode(lines(0).ClaimSno, lines(0).CheckNo, lines(0).LineItemSno, grp, amt, adjs)
        ' The string joins the first adjustment's group and reason codes with a hyphen, and amt
        ' holds that adjustment's 20.
        Assert.Equal("CO-45", p.GetstrGrpCode())
        Assert.Equal(20D, amt)
        ' The three lists are parallel: index i gives the group, reason and amount of one
        ' adjustment, so the PR 10s match the deductible and coinsurance above.
        Assert.Equal(New String() {"CO", "PR", "PR"}, p.GetGroupCodes().ToArray())
        Assert.Equal(New String() {"45", "1", "2"}, p.GetGroupReasonCodes().ToArray())
        Assert.Equal(New Decimal() {20D, 10D, 10D}, p.GetGroupAmount().ToArray())
        p.ResetGroupList()
        Assert.Empty(p.GetGroupCodes())

        ' Second check: secondary claim, line without AMT*B6 gets paid + patient share as allowed.
        Dim c2 = p.GetClaimsWhereCheckNo(p.GetEDIClaims(), "EFT20002")(0)
        Assert.Equal("1003X9S", c2.ClaimNo)
        Dim lines2 = p.GetLineItemsWhereCheckNoClaimsNo(p.GetEDILineItems(), "EFT20002", c2.ClaimSno)
        ' A line with two modifiers reports them joined by a comma.
        Assert.Equal("25,59", lines2(0).Modifiers)
        Assert.Equal(25D, lines2(1).AllowedAmt)
        Assert.Equal("20240304", c2.ToVisitDate)
    End Sub

    ''' <summary>
    ''' Runs once per file named below; the constructor does not throw, and the exception only comes
    ''' from Parse.
    ''' </summary>
    <Theory>
    <InlineData("not_an_835.txt")>
    <InlineData("claim_837.txt")>
    Public Sub RejectsFileThatIsNotAn835(ByVal name As String)
        Dim p As New Parser(DataFile(name), IO.Path.GetTempPath())
        Assert.Throws(Of IO.InvalidDataException)(Sub() p.Parse())
    End Sub

End Class
