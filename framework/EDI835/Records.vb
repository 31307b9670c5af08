' Records the 835 parser fills: one Checks per ST/SE transaction, one Claims per CLP,
' one LineItems per SVC and one Adjustments per CAS reason triplet. Dates are CCYYMMDD text.
Namespace EDI_835_Parser

    Public Class Checks
        Public CheckNo As String = ""          ' TRN02, check or EFT trace number
        Public CheckDate As String = ""        ' BPR16
        Public CheckAmount As Decimal          ' BPR02
        Public PaymentMethod As String = ""    ' BPR04 (CHK, ACH, NON, ...)
        Public PayerName As String = ""        ' N1*PR
        Public PayerId As String = ""          ' REF*2U
        Public PayerAddress1 As String = ""
        Public PayerCity As String = ""
        Public PayerState As String = ""
        Public PayerZip As String = ""
        Public PayeeName As String = ""        ' N1*PE
    End Class

    Public Class Claims
        Public CheckNo As String = ""
        Public ClaimSno As String = ""         ' serial number of the claim in the file
        Public ClaimNo As String = ""          ' CLP01, the claim number the 837 sent
        Public PaidByCode As String = ""       ' CLP02 status: 1/2/3 paid as primary/secondary/tertiary, 4 denied
        Public ChargeAmt As Decimal            ' CLP03
        Public PaidAmt As Decimal              ' CLP04
        Public PatientAmt As Decimal           ' CLP05
        Public PayerClaimNo As String = ""     ' CLP07
        Public PatientLastName As String = ""  ' NM1*QC
        Public PatientFirstName As String = ""
        Public PatientMiddleName As String = ""
        Public FromVisitDate As String = ""    ' DTM*232, else the earliest line date
        Public ToVisitDate As String = ""      ' DTM*233, else the latest line date
        Public AdjustmentAmt As Decimal        ' CO/OA/PI/CR amounts of the claim and its lines
        Public DeductibleAmt As Decimal        ' PR-1 of the claim and its lines
    End Class

    Public Class LineItems
        Public CheckNo As String = ""
        Public ClaimSno As String = ""
        Public LineItemSno As String = ""      ' serial number of the line in its claim
        Public CPTCode As String = ""          ' SVC01-2
        Public Modifiers As String = ""        ' SVC01-3..6, comma separated
        Public ChargeAmt As Decimal            ' SVC02
        Public PaidAmt As Decimal              ' SVC03
        Public Units As Decimal = 1            ' SVC05
        Public FromVisitDate As String = ""    ' DTM*472 or DTM*150, else the claim's from date
        Public AllowedAmt As Decimal           ' AMT*B6, else paid + patient responsibility
        Public DeductibleAmt As Decimal        ' PR-1
        Public CoinsAmt As Decimal             ' PR-2
        Public CopayAmt As Decimal             ' PR-3
        Public PatientAmt As Decimal           ' all PR
        Public WriteOffAmt As Decimal          ' all CO
        Public AdjustmentAmt As Decimal        ' all CO/OA/PI/CR
        Friend HasAllowed As Boolean
    End Class

    Public Class Adjustments
        Public CheckNo As String = ""
        Public ClaimSno As String = ""
        Public LineItemSno As String = ""      ' "0" for a claim level adjustment
        Public GroupCode As String = ""        ' CO, PR, OA, PI, CR
        Public ReasonCode As String = ""
        Public Amount As Decimal
    End Class

End Namespace
