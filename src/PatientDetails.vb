' Fills a form with one patient's details for a case and claim, all loaded once when the form is
' built. The constructor stores the three ids, then calls the loader, which reads name, birth date
' and insurance numbers into text boxes. It then lists the diagnoses recorded at the visit dated
' on the claim's to_dt in a grid. The first reader is closed before the second query runs.
Imports Melralin.Solutions.swdbhelper.dbHelper
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports Melralin.Solutions.globals.swglobals

Public Class PatientDetails
    Private _PatientId As Int32
    Private _CaseId As Int32
    Private _ClaimId As Int32

    Public Sub New(ByVal PatientId As Int32, ByVal CaseId As Int32, ByVal ClaimId As Int32)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _PatientId = PatientId
        _CaseId = CaseId
        _ClaimId = ClaimId

        ' Must come after the id fields are set, because both queries are built from them.
        Call GetPatientDetails()

    End Sub

    Private Sub GetPatientDetails()

        Dim sSQLstring As String = "select first_name, last_name, middle_initial," & _
            "date_of_birth, insur_policy_no, insur_group_no, insur_claim_no from patient a, cases b "
        sSQLstring = sSQLstring & " where a.patient_id = " & _PatientId.ToString & " and a.patient_id = b.patient_id and b.case_id = " & _CaseId.ToString
        Dim b_PatientData As SqlDataReader
        b_PatientData = ExecuteReader(gDBConnection1, CommandType.Text, sSQLstring)

        Dim r As Row

        ' Only the first row is used; if no row matches, the text boxes keep their designer
        ' values.
        If b_PatientData.Read() Then

            ' Skipping an empty middle initial avoids a double space, so first "A", last "B" gives
            ' "A B".
            If sNullToEmpty(b_PatientData("middle_initial")) = "" Then
                txtPatientName.Text = sNullToEmpty(b_PatientData("first_name")) & " " & sNullToEmpty(b_PatientData("last_name"))
            Else
                txtPatientName.Text = sNullToEmpty(b_PatientData("first_name")) & " " & sNullToEmpty(b_PatientData("middle_initial")) & " " & sNullToEmpty(b_PatientData("last_name"))
            End If
            txtDateOfBirth.Text = dtNullToEmpty(b_PatientData("date_of_birth")).ToShortDateString
            txtPolicyNo.Text = sNullToEmpty(b_PatientData("insur_policy_no"))
            txtGroupNo.Text = sNullToEmpty(b_PatientData("insur_group_no"))
            txtClaimNo.Text = sNullToEmpty(b_PatientData("insur_claim_no"))
        End If
        b_PatientData.Close()

        'DIAGNOIS DATA
        sSQLstring = "select code,description, b.sequence_no from visits a, phys_exam_diagnosis b, diagnostic_codes c "
        sSQLstring = sSQLstring & "where a.patient_id = " & _PatientId.ToString & " and case_id = " & _CaseId.ToString
        ' The subquery is compared with =, so more than one claim row makes the query fail.
        sSQLstring = sSQLstring & " and visit_date = (select to_dt from patient_claims where claim_id = " & _ClaimId.ToString & ")"
        sSQLstring = sSQLstring & " and a.visit_id = b.visit_id and b.diagnostic_id = c.diagnostic_id "
        ' sequence_no sets the grid order but is never shown.
        sSQLstring = sSQLstring & " order by sequence_no"
        Dim b_Diagnosis As SqlDataReader
        b_Diagnosis = ExecuteReader(gDBConnection2, CommandType.Text, sSQLstring)

        While b_Diagnosis.Read()
            ' Rows are appended to whatever the grid already holds.
            r = fgDiagnosis.Rows.Add
            r.Item("colCode") = sNullToEmpty(b_Diagnosis("code"))
            r.Item("colDescription") = sNullToEmpty(b_Diagnosis("description"))
        End While

        b_Diagnosis.Close()

    End Sub
End Class
