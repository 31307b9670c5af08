' Parser for X12 835 remittance files (005010X221A1): checks (ST/SE with BPR, TRN, N1),
' claims (CLP, NM1*QC, DTM), service lines (SVC, DTM, AMT*B6) and CAS adjustments at claim
' and line level. The PDF listing is in Report.vb.
Namespace EDI_835_Parser

    Partial Public Class Parser

        ''' <summary>
        ''' Path of the 835 file. The constructor sets it once and every Parse call reads it again,
        ''' so Parse can be run more than once on the same file.
        ''' </summary>
        Private mPath As String
        ''' <summary>
        ''' ISA13 of the last ISA segment read. Parse does not clear it but overwrites it from each
        ''' ISA, so with several interchanges the last one wins.
        ''' </summary>
        Private mControlNumber As String = ""
        ''' <summary>
        ''' Result lists. Parse clears and refills them, and the getters return these same list
        ''' objects. A caller that holds one of them sees it emptied by the next Parse.
        ''' </summary>
        Private mChecks As New List(Of Checks)
        Private mClaims As New List(Of Claims)
        Private mLineItems As New List(Of LineItems)
        Private mAdjustments As New List(Of Adjustments)

        ' Current loop while parsing.
        Private mCheck As Checks
        ''' <summary>
        ''' Open CLP claim. It is Nothing before the first CLP of a check and after CloseClaim, and
        ''' NM1, DTM, SVC and CAS are only applied while it is set.
        ''' </summary>
        Private mClaim As Claims
        ''' <summary>
        ''' Open SVC line. CAS and AMT go to it while it is set. A CAS read while it is Nothing
        ''' becomes a claim-level adjustment with LineItemSno "0".
        ''' </summary>
        Private mLine As LineItems
        ''' <summary>
        ''' Lines of the open claim only. Its count numbers lines from 1 within each claim, and
        ''' CloseClaim uses it to widen the claim's dates before clearing it.
        ''' </summary>
        Private mClaimLines As New List(Of LineItems)

        ' Adjustments of the lines passed to getFirstGrpCode, until ResetGroupList.
        Private mGroupCodes As New List(Of String)
        Private mReasonCodes As New List(Of String)
        Private mGroupAmounts As New List(Of Decimal)
        ''' <summary>
        ''' Text "GROUP-REASON" built by the last getFirstGrpCode call. It is "" when that line had
        ''' no adjustments.
        ''' </summary>
        Private mstrGrpCode As String = ""

        ''' <summary>
        ''' The callers move the file to processedFolder themselves; the parser only reads path.
        ''' </summary>
        Public Sub New(ByVal path As String, ByVal processedFolder As String)
            mPath = path
        End Sub

        ''' <summary>
        ''' Reads the file. Throws InvalidDataException when it is not an X12 835 file.
        ''' </summary>
        Public Sub Parse()
            ' Per-file state is reset so a second Parse does not append to the records of the
            ' first. mControlNumber and the group lists are not reset here.
            mChecks.Clear()
            mClaims.Clear()
            mLineItems.Clear()
            mAdjustments.Clear()
            mCheck = Nothing
            mClaim = Nothing
            mLine = Nothing

            ' Leading whitespace is dropped so the ISA test and the fixed ISA offsets below start
            ' at the segment itself.
            Dim text As String = IO.File.ReadAllText(mPath).TrimStart()
            ' An ISA segment has a fixed length of 106 characters, so shorter text cannot hold the
            ' separators read below.
            If Not text.StartsWith("ISA") OrElse text.Length < 106 Then
                Throw New IO.InvalidDataException(mPath & " is not an X12 file.")
            End If

            ' Element separator is ISA's 4th character; ISA16 (sub-element separator) follows the
            ' 16th element separator and the segment terminator follows ISA16.
            Dim elementSep As Char = text(3)
            ' Walks the 16 element separators of ISA. The search starts at index 1 so the
            ' separator at index 3 is found first, and after the loop pos points at the separator
            ' before ISA16.
            Dim pos As Integer = 0
            For i As Integer = 1 To 16
                pos = text.IndexOf(elementSep, pos + 1)
                ' The pos + 2 test keeps both characters read after the loop inside the text.
                If pos < 0 OrElse pos + 2 >= text.Length Then Throw New IO.InvalidDataException(mPath & " has an incomplete ISA segment.")
            Next
            Dim subSep As Char = text(pos + 1)
            Dim segTerm As Char = text(pos + 2)
            ' When segments end with CR LF, text(pos + 2) is the CR. Splitting on LF instead
            ' leaves a CR at the end of each segment, which the Trim below removes.
            If segTerm = ControlChars.Cr Then segTerm = ControlChars.Lf

            ' Qualifier of the last N1 of this check (PR, PE, ...). N3, N4 and REF use it to
            ' decide whose data they carry. It is reset at ST, LX and CLP so claim-loop segments
            ' are not taken as payer data.
            Dim entity As String = ""
            ' Splitting on the terminator gives one string per segment. A trailing empty piece
            ' yields e(0) = "" and matches no case.
            For Each segment As String In text.Split(segTerm)
                ' CR and LF are trimmed so files with line breaks still match segment ids exactly.
                Dim e() As String = segment.Trim(ControlChars.Cr, ControlChars.Lf).Split(elementSep)
                ' This first Select handles segments allowed outside a transaction. ST also opens
                ' the check that the second Select fills.
                Select Case e(0)
                    Case "ISA"
                        mControlNumber = El(e, 13).Trim()
                    Case "ST"
                        ' ST01 must be 835. Any other transaction set aborts the whole file,
                        ' including the checks already read.
                        If El(e, 1) <> "835" Then Throw New IO.InvalidDataException(mPath & " holds a " & El(e, 1) & " transaction, not an 835.")
                        ' A claim left open without an SE is finished before mCheck moves on to
                        ' the new check.
                        CloseClaim()
                        mCheck = New Checks
                        mChecks.Add(mCheck)
                        entity = ""
                End Select
                ' Segments before the first ST and between SE and the next ST (GE, IEA, ...) are
                ' skipped here.
                If mCheck Is Nothing Then Continue For

                Select Case e(0)
                    Case "BPR"
                        ' Dec parses with the invariant culture, so "1234.56" reads the same on
                        ' every locale. An empty element gives 0.
                        mCheck.CheckAmount = Dec(El(e, 2))
                        mCheck.PaymentMethod = El(e, 4)
                        mCheck.CheckDate = El(e, 16)
                    Case "TRN"
                        ' Claims copy CheckNo when their CLP is read, so TRN must come before the
                        ' first CLP of the check for its claims to link to it.
                        mCheck.CheckNo = El(e, 2)
                    Case "N1"
                        entity = El(e, 1)
                        If entity = "PR" Then mCheck.PayerName = El(e, 2)
                        If entity = "PE" Then mCheck.PayeeName = El(e, 2)
                    Case "N3"
                        If entity = "PR" Then mCheck.PayerAddress1 = El(e, 1)
                    Case "N4"
                        If entity = "PR" Then
                            mCheck.PayerCity = El(e, 1)
                            mCheck.PayerState = El(e, 2)
                            mCheck.PayerZip = El(e, 3)
                        End If
                    Case "REF"
                        ' The payer id is taken only from REF*2U inside the PR loop.
                        If entity = "PR" AndAlso El(e, 1) = "2U" Then mCheck.PayerId = El(e, 2)
                    Case "LX"
                        ' LX starts a new group of claims, so any open claim is finished and the
                        ' N1 qualifier is cleared.
                        CloseClaim()
                        entity = ""
                    Case "CLP"
                        CloseClaim()
                        entity = ""
                        ' ClaimSno counts claims over the whole file, not per check: the third CLP
                        ' in the file gets "3" even when it is the first claim of the second
                        ' check. CheckNo together with ClaimSno is the key that lines and
                        ' adjustments use.
                        mClaim = New Claims With {.CheckNo = mCheck.CheckNo, .ClaimSno = (mClaims.Count + 1).ToString(),
                            .ClaimNo = El(e, 1), .PaidByCode = El(e, 2), .ChargeAmt = Dec(El(e, 3)), .PaidAmt = Dec(El(e, 4)),
                            .PatientAmt = Dec(El(e, 5)), .PayerClaimNo = El(e, 7)}
                        mClaims.Add(mClaim)
                    Case "NM1"
                        ' Only the patient name (QC) is kept. Other NM1 qualifiers inside the
                        ' claim are ignored.
                        If mClaim IsNot Nothing AndAlso El(e, 1) = "QC" Then
                            mClaim.PatientLastName = El(e, 3)
                            mClaim.PatientFirstName = El(e, 4)
                            mClaim.PatientMiddleName = El(e, 5)
                        End If
                    Case "DTM"
                        ' 232 and 233 set the claim dates, and 472 or 150 set the date of the open
                        ' line. A 472 read before any SVC is dropped.
                        Select Case El(e, 1)
                            Case "232"
                                If mClaim IsNot Nothing Then mClaim.FromVisitDate = El(e, 2)
                            Case "233"
                                If mClaim IsNot Nothing Then mClaim.ToVisitDate = El(e, 2)
                            Case "472", "150"
                                If mLine IsNot Nothing Then mLine.FromVisitDate = El(e, 2)
                        End Select
                    Case "SVC"
                        If mClaim IsNot Nothing Then
                            ' The previous line is closed first so its date and allowed-amount
                            ' defaults are filled before mLine is replaced.
                            CloseLine()
                            ' SVC01 is a composite: proc(0) is the qualifier, proc(1) the code and
                            ' proc(2) onward the modifiers. For example "HC:99213:25:59" gives CPT
                            ' 99213 and modifiers "25,59".
                            Dim proc() As String = El(e, 1).Split(subSep)
                            ' mClaimLines.Count + 1 numbers the lines from 1 within each claim.
                            mLine = New LineItems With {.CheckNo = mClaim.CheckNo, .ClaimSno = mClaim.ClaimSno,
                                .LineItemSno = (mClaimLines.Count + 1).ToString(), .ChargeAmt = Dec(El(e, 2)), .PaidAmt = Dec(El(e, 3))}
                            If proc.Length > 1 Then mLine.CPTCode = proc(1)
                            If proc.Length > 2 Then mLine.Modifiers = String.Join(",", proc, 2, proc.Length - 2)
                            ' Without SVC05, Units keeps its default of 1.
                            If El(e, 5) <> "" Then mLine.Units = Dec(El(e, 5))
                            mLineItems.Add(mLine)
                            mClaimLines.Add(mLine)
                        End If
                    Case "CAS"
                        If mClaim IsNot Nothing Then
                            ' After the group code, CAS holds up to six triplets of reason, amount
                            ' and quantity. The reasons sit at elements 2, 5, 8, 11, 14 and 17,
                            ' each followed by its amount. An empty reason is skipped, so a gap
                            ' does not end the loop.
                            For i As Integer = 2 To 17 Step 3
                                If El(e, i) = "" Then Continue For
                                ' An adjustment read while a line is open belongs to that line. A
                                ' CAS before the first SVC of a claim becomes claim level with
                                ' "0".
                                Dim adj As New Adjustments With {.CheckNo = mClaim.CheckNo, .ClaimSno = mClaim.ClaimSno,
                                    .LineItemSno = If(mLine Is Nothing, "0", mLine.LineItemSno), .GroupCode = El(e, 1),
                                    .ReasonCode = El(e, i), .Amount = Dec(El(e, i + 1))}
                                mAdjustments.Add(adj)
                                ' The adjustment goes into the flat list first and is then added
                                ' to the claim and line totals.
                                AddAdjustment(adj)
                            Next
                        End If
                    Case "AMT"
                        If mLine IsNot Nothing AndAlso El(e, 1) = "B6" Then
                            ' HasAllowed stops CloseLine from replacing an AMT*B6 that was
                            ' supplied, even one of zero.
                            mLine.AllowedAmt = Dec(El(e, 2))
                            mLine.HasAllowed = True
                        End If
                    Case "SE"
                        CloseClaim()
                        ' SE closes the check, and the test above ignores segments until the next
                        ' ST.
                        mCheck = Nothing
                End Select
            Next
            ' This last close handles a file that ends without an SE.
            CloseClaim()

            ' Reached when the file holds no ST*835, for example an ISA with no transaction.
            If mChecks.Count = 0 Then Throw New IO.InvalidDataException(mPath & " holds no 835 transaction.")
        End Sub

        ''' <summary>
        ''' PR 1/2/3 are deductible, coinsurance and copay; every other group is a payer adjustment,
        ''' CO also counting as write-off.
        ''' </summary>
        Private Sub AddAdjustment(ByVal a As Adjustments)
            ' The only caller runs this while mClaim is set. PR amounts are patient responsibility
            ' and go to the line's PatientAmt. Only PR-1 reaches the claim, as DeductibleAmt, so a
            ' claim-level PR other than 1 changes no total.
            If a.GroupCode = "PR" Then
                If a.ReasonCode = "1" Then mClaim.DeductibleAmt += a.Amount
                ' A claim-level CAS (mLine is Nothing) changes claim totals only.
                If mLine IsNot Nothing Then
                    mLine.PatientAmt += a.Amount
                    Select Case a.ReasonCode
                        Case "1" : mLine.DeductibleAmt += a.Amount
                        Case "2" : mLine.CoinsAmt += a.Amount
                        Case "3" : mLine.CopayAmt += a.Amount
                    End Select
                End If
            Else
                ' Every non-PR group adds to the claim's AdjustmentAmt, whether it is claim level
                ' or line level, so the claim total includes the totals of its lines.
                mClaim.AdjustmentAmt += a.Amount
                If mLine IsNot Nothing Then
                    mLine.AdjustmentAmt += a.Amount
                    If a.GroupCode = "CO" Then mLine.WriteOffAmt += a.Amount
                End If
            End If
        End Sub

        ''' <summary>
        ''' Fills the defaults the SVC loop did not supply. It runs before each new SVC and from
        ''' CloseClaim, so mClaim is still set when it runs.
        ''' </summary>
        Private Sub CloseLine()
            If mLine Is Nothing Then Return
            ' A line without its own DTM takes the claim's from date as it stands when the line
            ' closes.
            If mLine.FromVisitDate = "" Then mLine.FromVisitDate = mClaim.FromVisitDate
            ' Example: paid 80.00 and PR amounts of 20.00 give an allowed amount of 100.00.
            If Not mLine.HasAllowed Then mLine.AllowedAmt = mLine.PaidAmt + mLine.PatientAmt
            mLine = Nothing
        End Sub

        ''' <summary>
        ''' The line is closed first so its date default is set before the claim dates are widened.
        ''' </summary>
        Private Sub CloseClaim()
            CloseLine()
            If mClaim Is Nothing Then Return
            For Each l As LineItems In mClaimLines
                ' Dates are CCYYMMDD text, so ordinal order matches date order. A line date
                ' earlier or later than the claim's dates widens them, even when DTM*232 or
                ' DTM*233 set them.
                If l.FromVisitDate = "" Then Continue For
                If mClaim.FromVisitDate = "" OrElse String.CompareOrdinal(l.FromVisitDate, mClaim.FromVisitDate) < 0 Then mClaim.FromVisitDate = l.FromVisitDate
                If mClaim.ToVisitDate = "" OrElse String.CompareOrdinal(l.FromVisitDate, mClaim.ToVisitDate) > 0 Then mClaim.ToVisitDate = l.FromVisitDate
            Next
            ' A claim with a from date but no to date ends on the same day.
            If mClaim.ToVisitDate = "" Then mClaim.ToVisitDate = mClaim.FromVisitDate
            mClaimLines.Clear()
            mClaim = Nothing
        End Sub

        ''' <summary>
        ''' A missing trailing element reads as "", since X12 may leave out empty elements at the
        ''' end of a segment.
        ''' </summary>
        Private Shared Function El(ByVal e() As String, ByVal i As Integer) As String
            If i < e.Length Then Return e(i)
            Return ""
        End Function

        ''' <summary>
        ''' NumberStyles.Number allows a sign, a decimal point and thousands separators. A
        ''' non-numeric value throws FormatException out of Parse.
        ''' </summary>
        Private Shared Function Dec(ByVal s As String) As Decimal
            If s = "" Then Return 0
            Return Decimal.Parse(s, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' These getters return the same list objects that Parse clears and refills.
        ''' </summary>
        Public Function GetEDIChecks() As List(Of Checks)
            Return mChecks
        End Function

        Public Function GetEDIClaims() As List(Of Claims)
            Return mClaims
        End Function

        Public Function GetEDILineItems() As List(Of LineItems)
            Return mLineItems
        End Function

        ''' <summary>ISA13.</summary>
        Public Function GetInterchangeControlNumber() As String
            Return mControlNumber
        End Function

        Public Function GetClaimsWhereCheckNo(ByVal claims As List(Of Claims), ByVal checkNo As String) As List(Of Claims)
            ' Filters the list that is passed in rather than the parser's own lists, so callers
            ' can pass any subset.
            Return claims.FindAll(Function(c) c.CheckNo = checkNo)
        End Function

        Public Function GetLineItemsWhereCheckNoClaimsNo(ByVal lineItems As List(Of LineItems), ByVal checkNo As String, ByVal claimSno As String) As List(Of LineItems)
            Return lineItems.FindAll(Function(l) l.CheckNo = checkNo AndAlso l.ClaimSno = claimSno)
        End Function

        ''' <summary>
        ''' Returns the line's adjustments in grpList and the first one as "CO-45" and its amount,
        ''' and appends them to the lists GetGroupCodes/GetGroupReasonCodes/GetGroupAmount give
        ''' until ResetGroupList.
        ''' </summary>
        Public Sub getFirstGrpCode(ByVal claimSno As String, ByVal checkNo As String, ByVal lineItemSno As String, ByRef strGrpCode As String, ByRef grpAmount As Decimal, ByRef grpList As List(Of Adjustments))
            ' The key is CheckNo, ClaimSno and LineItemSno. Passing "0" as lineItemSno selects the
            ' claim-level adjustments.
            grpList = mAdjustments.FindAll(Function(a) a.CheckNo = checkNo AndAlso a.ClaimSno = claimSno AndAlso a.LineItemSno = lineItemSno)
            ' Every match is appended, so calling this twice for one line lists its adjustments
            ' twice until ResetGroupList.
            For Each a As Adjustments In grpList
                mGroupCodes.Add(a.GroupCode)
                mReasonCodes.Add(a.ReasonCode)
                mGroupAmounts.Add(a.Amount)
            Next
            mstrGrpCode = ""
            grpAmount = 0
            If grpList.Count > 0 Then
                ' Example: a first CAS*CO*45*12.00 gives "CO-45" and 12.00.
                mstrGrpCode = grpList(0).GroupCode & "-" & grpList(0).ReasonCode
                grpAmount = grpList(0).Amount
            End If
            strGrpCode = mstrGrpCode
        End Sub

        ''' <summary>The first group and reason code found by the last getFirstGrpCode.</summary>
        Public Function GetstrGrpCode() As String
            Return mstrGrpCode
        End Function

        Public Function GetGroupCodes() As List(Of String)
            Return mGroupCodes
        End Function

        Public Function GetGroupReasonCodes() As List(Of String)
            Return mReasonCodes
        End Function

        Public Function GetGroupAmount() As List(Of Decimal)
            Return mGroupAmounts
        End Function

        ''' <summary>
        ''' Clears only what getFirstGrpCode accumulated. The parsed records stay.
        ''' </summary>
        Public Sub ResetGroupList()
            mGroupCodes.Clear()
            mReasonCodes.Clear()
            mGroupAmounts.Clear()
            mstrGrpCode = ""
        End Sub

    End Class

End Namespace
