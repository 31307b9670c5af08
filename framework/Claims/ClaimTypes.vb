' Types and globals of the claims logic: claim form fields, payment line details, insurers,
' and the 270/271 eligibility records.
Namespace SchedulerGlobals
    Partial Public Module globals

        ''' <summary>The screen that asked for claim data; it changes a few CMS-1500 rules.</summary>
        Public Enum CalledFrom
            notset = 0
            ClaimWizard
            AdminClaimWizard
            BillingMainWindow
            SchedulerPatientForm
        End Enum

        ''' <summary>Insured and other-insured values kept apart for the text copy of a CMS-1500.</summary>
        Public Structure AltValues
            Public InsuredName As String
            Public InsuredAddress1 As String
            Public InsuredAddress2 As String
            Public InsuredCity As String
            Public InsuredState As String
            Public InsuredZipCode As String
            Public InsuredPhone As String
            Public InsuredBirthMonth As String
            Public InsuredBirthDay As String
            Public InsuredBirthYear As String
            Public InsuredSexFemale As String
            Public InsuredSexMale As String
            Public InsuredPolicyNumber As String
            Public InsuredGroupNumber As String
            Public InsurancePlanName As String
            Public OtherInsuredName As String
            Public OtherInsuredPolicyNumber As String
            Public OtherInsurancePlanName As String
            Public SecondInsurancePlanYes As String
            Public SecondInsurancePlanNo As String
        End Structure

        ''' <summary>One field of the claim form (grid_form_fields) and the text put in it.</summary>
        Public Structure FormFieldProps
            Public FieldId As Integer
            Public Name As String
            Public StartRowPos As Integer
            Public MaxRows As Integer
            Public StartColPos As Integer
            Public MaxCols As Integer
            Public Page As Integer
            Private _Text As String
            Public AltValues As AltValues
            Public DrugCode As String
            Public DrugQuantity As String
            Public DrugMeasurement As String
            Public DrugBillingUnits As String
            Public PaymentId As Integer
            Public PaymentDetailId As Integer

            ''' <summary>Never Nothing: an unset field reads as "".</summary>
            Public Property Text As String
                Get
                    If _Text Is Nothing Then Return ""
                    Return _Text
                End Get
                Set(ByVal value As String)
                    _Text = value
                End Set
            End Property
        End Structure

        ''' <summary>Adjudication of one payment line: up to four CAS adjustments, and a patient
        ''' payment applied to it (PayClaims' Apply Payment From Patient).</summary>
        Public Structure StructPaymentDetails
            Public AdjudicationDate As Date
            Public GroupCode1 As String
            Public GroupCode2 As String
            Public GroupCode3 As String
            Public GroupCode4 As String
            Public ReasonCode1 As String
            Public ReasonCode2 As String
            Public ReasonCode3 As String
            Public ReasonCode4 As String
            Public Amount1 As Decimal
            Public Amount2 As Decimal
            Public Amount3 As Decimal
            Public Amount4 As Decimal
            Public ChargeAmt As Decimal
            Public PatientPayment_PaymentId As Integer
            Public PatientPayment_DetailId As Integer
            Public PatientPayment_Amount As Decimal
        End Structure

        ''' <summary>An insurer and the clearinghouse its electronic claims go to.</summary>
        Public Structure StructInsurances
            Public InsuranceId As Integer
            Public Name As String
            Public ClearinghouseId As Integer
        End Structure

        ''' <summary>Claim ids made by the last GeneratePatientClaims runs (GenerateClaims clears it).</summary>
        Public gClaimsCreated As New ArrayList

        ''' <summary>Short 837 file names (837pMMddyyHHmmss.txt); set by the start from the settings.</summary>
        Public gClaimShortName As Boolean

        ''' <summary>A value handed to a screen that takes none in its constructor (the EOB report's claim).</summary>
        Public gTempInteger1 As Integer

        Private _InsuranceNames As ArrayList

        ''' <summary>Every insurer with its clearinghouse, read once from the database.</summary>
        Public ReadOnly Property gInsuranceNames As ArrayList
            Get
                If _InsuranceNames Is Nothing Then
                    Dim list As New ArrayList
                    Using cn As SqlClient.SqlConnection = OpenClaimsConnection()
                        For Each r As DataRow In Rows(cn, Nothing, "select insurance_id, name, clearinghouse_id from insurance order by name").Rows
                            Dim s As New StructInsurances
                            s.InsuranceId = ToInt(r("insurance_id"))
                            s.Name = ToStr(r("name"))
                            s.ClearinghouseId = ToInt(r("clearinghouse_id"))
                            list.Add(s)
                        Next
                    End Using
                    _InsuranceNames = list
                End If
                Return _InsuranceNames
            End Get
        End Property

    End Module
End Namespace

Namespace Melralin.Solutions.globals
    Partial Public Module swglobals

        ''' <summary>The cases a 270 eligibility inquiry asks about, one list entry per case.</summary>
        Public Structure structInsuranceInquiry
            Public PatientId As List(Of Integer)
            Public CaseId As List(Of Integer)
            Public PolicyNo As List(Of String)
            Public PayerId As List(Of String)
            Public Npi As List(Of String)
        End Structure

        ''' <summary>One subscriber's eligibility answer read from a 271 file.</summary>
        Public Structure EDI271ResponseStruct
            Public first_name As String
            Public last_name As String
            Public InsuredPolicyNo As String
            Public insurance As String
            Public insurance_id As String
            Public status As String
        End Structure

    End Module
End Namespace
