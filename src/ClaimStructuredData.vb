' Holds the claim-building state shared across this partial class (ids, collected claim rows and
' payment ids, form-field and diagnosis maps, readers and connections), while the constructor sets
' only the caller and an optional insurance id.
Imports SchedulerGlobals.globals
Imports dbhelper
Imports SchedulerShared.ClaimHelper
Imports swglobals
Imports swGlobals.oPatientMisc
Imports SocketTools

Partial Public Class ClaimStructuredData

    Private _WhoCalledMe As SchedulerGlobals.globals.CalledFrom
    Private _officeId As Integer
    Private _caseId As Integer
    ' Provider Id -- not authorized id
    Private _providerId As Integer
    Private _paymentId As Integer
    Private _patientId As Integer
    Private _insuranceId As Integer
    Private _aClaimData As New ArrayList
    Private _aPaymentIds As New ArrayList
    Private aFormFields As Dictionary(Of String, FormFieldProps)
    Private aDxMapping As New Dictionary(Of String, String)
    Private Const alphaList As String = "abcdefghijklmnopqrstuvwxyz"
    ''' <summary>
    ''' These are the last 14 letters of alphaList, "m" through "z", so only "a" through "l" (12
    ''' letters) appear in alphaList and not here.
    ''' </summary>
    Private Const alphaToRemove As String = "mnopqrstuvwxyz"

    Private SQL As String
    Private dr As SqlClient.SqlDataReader
    Private SQL2 As String
    Private dr2 As SqlClient.SqlDataReader

    Private TmpConnection1 As New SqlClient.SqlConnection
    Private TmpConnection2 As New SqlClient.SqlConnection

    Private InsuranceLevels() As String = {"P", "S", "T"}

    Private RemoveAllAfterCommaLastName As String

    ''' <summary>
    ''' When pInsuranceId is omitted it is 0. Every other id starts at 0 and aFormFields starts as
    ''' Nothing, because it has no New.
    ''' </summary>
    Public Sub New(ByVal WhoCalledMe As SchedulerGlobals.globals.CalledFrom, Optional ByVal pInsuranceId As Integer = 0)
        _insuranceId = pInsuranceId
        _WhoCalledMe = WhoCalledMe
    End Sub

End Class
