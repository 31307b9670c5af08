' Looks up the patient deductible amount recorded in insurance_payment_distribution for one claim,
' payment and detail line.
Imports System.Data.SqlClient
Imports melralin.solutions
Imports melralin.solutions.globals.swglobals

Partial Public Class PayClaims
	Inherits swfrmStandardSave.swfrmStandardSave

#Region "Deductible Amount"

	Private Function GetDeductibleAmt(ByVal ClaimId As Integer, ByVal PaymentId As Integer, ByVal DetailId As Integer) As Decimal
		Dim strSQL As String
		Dim daRs As SqlDataReader
		Dim decDeductible As Decimal

		strSQL = "select insurance_payment_distrib_id, trans_amt from insurance_payment_distribution a "
		strSQL += " where a.claim_id = " & ClaimId.ToString
		strSQL += " and a.payment_id = " & PaymentId.ToString & " and a.detail_id = " & DetailId.ToString
		' Descending order means the loop ends on the row with the lowest
		' insurance_payment_distrib_id, so its trans_amt is the one returned.
		strSQL += " and a.trans_code = 'PatientDeductible' order by 1 desc"

		daRs = swdbhelper.dbHelper.ExecuteReader(gDBConnection3, CommandType.Text, strSQL)

		Do While daRs.Read
			decDeductible = decNullToZero(daRs("trans_amt"))
		Loop
		daRs.Close()

		' With no matching row, the Decimal default of zero is returned.
		Return decDeductible
	End Function

#End Region

End Class
