' PDF listing of a parsed 835 remittance file, drawn with the C1Pdf document.
Namespace EDI_835_Parser

    Partial Public Class Parser

        ''' <summary>
        ''' Writes a PDF listing the checks, claims, service lines and adjustments of the parsed file
        ''' into the temp folder as the file's name with .pdf, shows it when openReport is True, and
        ''' returns its path.
        ''' </summary>
        Public Function GeneratePDFReport(ByVal fileName As String, ByVal openReport As Boolean) As String
            ' All lines are built as text first and laid out afterwards. The order is each check,
            ' then its claims, then each claim's lines with their adjustments.
            Dim text As New List(Of String)
            text.Add("835 Remittance: " & fileName & "    Interchange " & mControlNumber)
            For Each chk As Checks In mChecks
                text.Add("")
                text.Add(String.Format("Check {0}  {1}  Date {2}  Amount {3:#,##0.00}", chk.CheckNo, chk.PaymentMethod, ShowDate(chk.CheckDate), chk.CheckAmount))
                text.Add(String.Format("Payer {0} ({1}), {2}, {3}, {4} {5}", chk.PayerName, chk.PayerId, chk.PayerAddress1, chk.PayerCity, chk.PayerState, chk.PayerZip))
                text.Add("Payee " & chk.PayeeName)
                ' Claims are grouped under a check by matching CheckNo.
                For Each clm As Claims In GetClaimsWhereCheckNo(mClaims, chk.CheckNo)
                    text.Add(String.Format("  Claim {0}  Status {1}  {2}, {3} {4}  {5}-{6}  Payer ref {7}", clm.ClaimNo, clm.PaidByCode,
                        clm.PatientLastName, clm.PatientFirstName, clm.PatientMiddleName, ShowDate(clm.FromVisitDate), ShowDate(clm.ToVisitDate), clm.PayerClaimNo))
                    ' Passing "0" selects the claim-level adjustments for the claim row.
                    text.Add(String.Format("    Charged {0:0.00}  Paid {1:0.00}  Patient {2:0.00}  Adjusted {3:0.00}{4}", clm.ChargeAmt, clm.PaidAmt,
                        clm.PatientAmt, clm.AdjustmentAmt, AdjustmentText(clm.CheckNo, clm.ClaimSno, "0")))
                    For Each li As LineItems In GetLineItemsWhereCheckNoClaimsNo(mLineItems, clm.CheckNo, clm.ClaimSno)
                        text.Add(String.Format("    {0}  {1,-6} {2,-11} Units {3,-4} Charged {4,8:0.00}  Allowed {5,8:0.00}  Paid {6,8:0.00}",
                            ShowDate(li.FromVisitDate), li.CPTCode, li.Modifiers, li.Units, li.ChargeAmt, li.AllowedAmt, li.PaidAmt))
                        Dim adj As String = AdjustmentText(li.CheckNo, li.ClaimSno, li.LineItemSno)
                        If adj <> "" Then text.Add("     " & adj)
                    Next
                Next
            Next

            Dim pdf As New C1.C1Pdf.C1PdfDocument()
            Dim reportFont As New Font("Courier New", 8)
            ' y is measured in points from the top, with a margin of 36 and a step of 11. Lines
            ' are drawn at y = 36 to 740, so a page holds 65 lines before NewPage.
            Dim y As Single = 36
            For Each line As String In text
                If y > 750 Then
                    pdf.NewPage()
                    y = 36
                End If
                pdf.DrawString(line, reportFont, Brushes.Black, New PointF(36, y), New StringFormat())
                y += 11
            Next
            ' The path depends only on the base name of fileName, so a report for another file
            ' with the same base name gets the same path.
            Dim pdfPath As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetFileNameWithoutExtension(fileName) & ".pdf")
            pdf.Save(pdfPath)
            If openReport Then ShowPdf(pdfPath)
            Return pdfPath
        End Function

        ''' <summary>Shows the PDF in a window of its own (no outside PDF program is needed).</summary>
        Private Shared Sub ShowPdf(ByVal pdfPath As String)
            ' Form.Show is modeless, so GeneratePDFReport returns while the window stays open.
            Dim viewer As New AxVSPDFViewerX.AxVSPDFViewer With {.Dock = DockStyle.Fill}
            Dim frm As New Form With {.Text = IO.Path.GetFileName(pdfPath), .Size = New Size(900, 700), .StartPosition = FormStartPosition.CenterScreen}
            frm.Controls.Add(viewer)
            viewer.Load(pdfPath)
            frm.Show()
        End Sub

        ''' <summary>
        ''' Each match adds "  GROUP-REASON amount", for example "  CO-45 12.00". The result is ""
        ''' when nothing matches, and the line caller uses that to skip the row.
        ''' </summary>
        Private Function AdjustmentText(ByVal checkNo As String, ByVal claimSno As String, ByVal lineItemSno As String) As String
            Dim s As String = ""
            For Each a As Adjustments In mAdjustments
                If a.CheckNo = checkNo AndAlso a.ClaimSno = claimSno AndAlso a.LineItemSno = lineItemSno Then
                    s &= String.Format("  {0}-{1} {2:0.00}", a.GroupCode, a.ReasonCode, a.Amount)
                End If
            Next
            Return s
        End Function

        Private Shared Function ShowDate(ByVal d As String) As String
            ' CCYYMMDD becomes MM/DD/CCYY. Any other length, including "", is shown as it is.
            If d.Length <> 8 Then Return d
            Return d.Substring(4, 2) & "/" & d.Substring(6, 2) & "/" & d.Substring(0, 4)
        End Function

    End Class

End Namespace
