' Lists patients whose primary insurance is not yet verified, lets the user tick rows, sends the
' ticked cases to Edi270Generator to produce an EDI 270 eligibility inquiry, and then marks those
' cases 'Under Verification'. The constructor sets the view, loads the insurance list and reads
' the export path through GetData. Search fills the grid through Populate. Verify first gathers
' the ticked rows into _patientCaseData, then runs the query again, then passes that struct to the
' generator and to UpdateVerificationStatus. The grid, _patientCaseData and edi270_path are shared
' by these steps.
Imports Melralin.Solutions.Swfrmbase
Imports Melralin.Solutions.swdbhelper
Imports Melralin.Solutions.Globals.swglobals

Public Class UnverifiedPatients
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard

    ''' <summary>
    ''' Holds parallel lists, one entry per ticked case, so the same index in PatientId, CaseId,
    ''' PolicyNo, PayerId and Npi describes one case.
    ''' </summary>
    Private _patientCaseData As structInsuranceInquiry
    Private ediGenerator As Edi270Generator
    ''' <summary>
    ''' Set once by GetData when the form is built; it stays Nothing if billing_settings has no
    ''' matching row.
    ''' </summary>
    Private edi270_path As String
    ''' <summary>
    ''' Both values must match the cmbView item text exactly, because the view is chosen by
    ''' comparing cmbView.Text with them.
    ''' </summary>
    Private cmbValue1 As String = "Scheduled Patients"
    Private cmbValue2 As String = "Unverified Patients"


    Public Sub New(ByVal mode As Integer)


        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Setting the index raises SelectedIndexChanged, so the mode block below runs afterwards
        ' and has the last word on visibility and title. Mode 2 opens on the Unverified view.
        cmbView.SelectedIndex = If(mode = 2, 1, 0)
        ' A blank insurance choice means Populate adds no insurance filter.
        cmbInsurance.LoadComboBox()
        ' Any mode other than 1 or 2 keeps the visibility and title that the cmbView handler
        ' already set.
        If mode = 1 Then
            dtpFromDate.Visible = True
            dtpFromDate.Enabled = True
            dtpToDate.Visible = True
            dtpToDate.Enabled = True
            lblToDate.Visible = True
            SwLabel1.Visible = True
            Me.Text = "Verify Patients on Schedule"
        ElseIf mode = 2 Then
            dtpFromDate.Visible = False
            dtpFromDate.Enabled = False
            dtpToDate.Visible = False
            dtpToDate.Enabled = False
            lblToDate.Visible = False
            SwLabel1.Visible = False
            Me.Text = "Unverified Patients"
        End If
        GetData()

        ' Add any initialization after the InitializeComponent() call.
    End Sub
    Public Function Populate() As Boolean
        Dim r As C1.Win.C1FlexGrid.Row
        Dim dataReader As Data.SqlClient.SqlDataReader
        Dim returnFlag As Boolean = False
        Dim datecheckFlag As Boolean = False
        Dim query As String
        ' Keeps only the header row, so earlier results and any ticks in them are dropped before
        ' reloading.
        fgPatientList.Rows.Count = 1
        ' Var query contains all the patients with the given search params
        query = "SELECT DISTINCT a.patient_id, b.case_id, a.first_name, a.last_name, b.insurance_id," & _
                    " d.name, b.insur_policy_no, c.provider_id, e.first_name pv_first, e.last_name pv_last, e.npi, d.payer_id " & _
                    "FROM patient a,cases b, appointments c, insurance d, providers e " & _
                    "WHERE ins1_verification_status <> 'Verified' AND a.patient_id = c.patient_id AND b.case_id = c.case_id " & _
                    "AND d.insurance_id = b.insurance_id AND e.provider_id = c.provider_id AND b.provider_id = e.provider_id "


        ' Apostrophes are doubled so a name such as O'Neil stays inside the SQL literal as
        ' O''Neil.
        If cmbInsurance.Text <> "" Then
            query = query + " AND d.name = '" & cmbInsurance.Text.Replace("'", "''") & "' "
        End If

        If cmbView.Text = cmbValue1 Then
            ' The "u" format begins with "yyyy-MM-dd", so the first 10 characters are the date
            ' alone. BETWEEN includes both ends, and the end runs to 23:59 of the To day.
            query = query + " AND c.start_dt BETWEEN '" & dtpFromDate.Value.ToString("u").Substring(0, 10) _
                         & "' AND '" & dtpToDate.Value.ToString("u").Substring(0, 10) & " 23:59'"
            datecheckFlag = True
        ElseIf cmbView.Text = cmbValue2 Then
            ' The base query already excludes 'Verified', so the Scheduled view takes any other
            ' status within the dates, while this view takes only 'Failed' at any date.
            query = query + " AND ins1_verification_status = 'Failed' "
        End If
        'Verification of Cases
        dataReader = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, query)

        While dataReader.Read
            ' Each reader row becomes a new grid row, and cells are addressed by column name.
            r = fgPatientList.Rows.Add()

            r("patient_id") = intNullToEmpty(dataReader("patient_id"))
            r("case_id") = intNullToEmpty(dataReader("case_id"))
            r("Last Name") = sNullToEmpty(dataReader("last_name"))
            r("First Name") = sNullToEmpty(dataReader("first_name"))
            r("Insurance") = sNullToEmpty(dataReader("name"))
            'Alter - taking member no from case by default 
            r("member_number") = sNullToEmpty(dataReader("insur_policy_no"))
            r("Ins Payer ID") = sNullToEmpty(dataReader("pv_last")) + ", " + sNullToEmpty(dataReader("pv_first"))
            r("Provider NPI") = sNullToEmpty(dataReader("NPI"))
            r("Ins payer ID") = sNullToEmpty(dataReader("payer_id"))
            r("Provider") = sNullToEmpty(dataReader("pv_last")) + ", " + sNullToEmpty(dataReader("pv_first"))
            ' Stays False when the query returns no rows, which callers read as nothing found.
            returnFlag = True
        End While
        dataReader.Close()
        Return returnFlag
    End Function
    ''' <summary>
    ''' Runs one UPDATE per collected case and matches on both case_id and patient_id, so an id pair
    ''' from the struct touches only its own row.
    ''' </summary>
    Private Sub UpdateVerificationStatus()
        Dim query As String

        ' Marks the cases selected for the inquiry (SetDataStruct), not every row now in the grid.
        For nCtr As Integer = 0 To _patientCaseData.CaseId.Count - 1
            query = "UPDATE cases SET ins1_verification_status ='Under Verification' WHERE case_id = " & _patientCaseData.CaseId(nCtr).ToString _
                    & " AND patient_id = " & _patientCaseData.PatientId(nCtr).ToString
            dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, query)
        Next
    End Sub

    Private Sub UnverifiedPatients_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtpFromDate.bInitializing = False
        dtpFromDate.bStayFalse = False
        ' Short format shows the date alone, which fits Populate, since it uses only the date part
        ' of each picker.
        dtpFromDate.Format = DateTimePickerFormat.Short
        dtpFromDate.bSkipValueChangedFormating = True
        dtpToDate.bInitializing = False
        dtpToDate.bStayFalse = False
        dtpToDate.Format = DateTimePickerFormat.Short
        dtpToDate.bSkipValueChangedFormating = True
    End Sub

    Private Sub btnVerify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVerify.Click
        ' In Visual Basic a string compared with Nothing counts as empty, so an empty path from
        ' the database also blocks the export here.
        If edi270_path = Nothing Then
            MsgBox("EDI 270 export path has not been set on billing settings.")
        Else
            Verify()
        End If

    End Sub
    Private Sub Verify()
        ' The ticks must be read before Populate runs, because Populate resets the grid to its
        ' header row and any tick read afterwards would be gone.
        SetDataStruct()
        If Populate() Then
            ediGenerator = New Edi270Generator(_patientCaseData)
            ediGenerator.GenerateEDI270()
            ' Runs only after the file is generated, so cases are marked only when an inquiry was
            ' produced for them.
            UpdateVerificationStatus()
        Else
            MsgBox("No insured patients found on schedule for the given time.")
        End If
    End Sub


    ''' <summary>
    ''' The lists are recreated on each call, so cases from an earlier run are not sent again.
    ''' </summary>
    Private Sub SetDataStruct()
        Dim r As C1.Win.C1FlexGrid.Row
        Dim myCtr As Integer = 0
        _patientCaseData.PatientId = New List(Of Integer)
        _patientCaseData.CaseId = New List(Of Integer)
        _patientCaseData.PolicyNo = New List(Of String)
        _patientCaseData.PayerId = New List(Of String)
        _patientCaseData.Npi = New List(Of String)
        For Each r In fgPatientList.Rows
            ' myCtr is 0 only on the first row, so the header row is never read as data.
            If myCtr <> 0 Then
                If r("select") = True Then
                    _patientCaseData.PatientId.Add(CInt(r("patient_id")))
                    _patientCaseData.CaseId.Add(CInt(r("case_id")))
                    _patientCaseData.PolicyNo.Add(CStr(r("member_number")))
                    _patientCaseData.PayerId.Add(CStr(r("Ins payer ID")))
                    _patientCaseData.Npi.Add(CStr(r("Provider NPI")))
                End If
            End If
            myCtr += 1
        Next
    End Sub

    Private Sub GetData()
        Dim dataReader As Data.SqlClient.SqlDataReader
        Dim query2 As String

        ' Both columns are read, but only edi270_path is kept. If several rows come back, the last
        ' one wins.
        query2 = "SELECT edi270_processed_path, edi270_path" & _
                " FROM billing_settings WHERE billing_settings_id = 1"
        dataReader = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, query2)

        While dataReader.Read
            edi270_path = sNullToEmpty(dataReader("edi270_path"))
        End While
        dataReader.Close()
    End Sub

    Private Sub MarkPatientAsVerificationStarted()
    End Sub


    ''' <summary>
    ''' Also runs from the constructor when SelectedIndex is set. The grid is cleared so results
    ''' from the other view don't stay on screen under the new filter.
    ''' </summary>
    Private Sub cmbView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbView.SelectedIndexChanged

        If cmbView.Text = cmbValue1 Then
            dtpFromDate.Visible = True
            dtpFromDate.Enabled = True
            dtpToDate.Visible = True
            dtpToDate.Enabled = True
            lblToDate.Visible = True
            SwLabel1.Visible = True
            Me.Text = "Verify Patients on Schedule"
        ElseIf cmbView.Text = cmbValue2 Then
            dtpFromDate.Visible = False
            dtpFromDate.Enabled = False
            dtpToDate.Visible = False
            dtpToDate.Enabled = False
            lblToDate.Visible = False
            SwLabel1.Visible = False
            Me.Text = "Unverified Patients"
        End If
        fgPatientList.Rows.Count = 1
    End Sub

    Private Sub btSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSearch.Click
        ' The result is ignored here, so an empty search just leaves the header row.
        Populate()
    End Sub


    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Print()
    End Sub

    Private Sub Print()
        Dim prtDoc As Printing.PrintDocument = fgPatientList.PrintParameters.PrintDocument
        With prtDoc.DefaultPageSettings
            ' Margins are in hundredths of an inch, so 150 gives a left margin of 1.5 inches.
            .Landscape = True
            .Margins.Left = 150
        End With
        Me.fgPatientList.PrintParameters.HeaderFont = New Font("Arial Black", 14, FontStyle.Bold)
        Me.fgPatientList.PrintParameters.FooterFont = New Font("Arial Narrow", 8, FontStyle.Italic)
        ' The view name is the document title and starts the header, followed by today's short
        ' date. The grid fills {0} and {1} in the footer with the page number and the page count.
        Me.fgPatientList.PrintGrid(cmbView.Text, C1.Win.C1FlexGrid.PrintGridFlags.ActualSize Or _
                                  C1.Win.C1FlexGrid.PrintGridFlags.ShowPrintDialog, cmbView.Text & vbTab & vbTab & _
                                  Format(Date.Now, "d"), vbTab & vbTab & "Page {0} of {1}")

    End Sub

    ''' <summary>
    ''' The button caption holds the toggle state: "Select All" ticks every data row and switches
    ''' the caption to "Unselect All", and the next click reverses both.
    ''' </summary>
    Private Sub SwButtonGeneric1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Dim r As C1.Win.C1FlexGrid.Row
        Dim myCtr As Integer = 0
        ' Does nothing while only the header row exists, so the caption does not flip on an empty
        ' grid.
        If fgPatientList.Rows.Count <> 1 Then
            For Each r In fgPatientList.Rows
                ' The integer counter is used as a Boolean, so 0 (the header row) is False and is
                ' skipped.
                If myCtr Then
                    If btnSelectAll.Text = "Select All" Then
                        r("Select") = True
                    Else
                        r("Select") = False
                    End If
                End If
                myCtr += 1
            Next
            If btnSelectAll.Text = "Select All" Then
                btnSelectAll.Text = "Unselect All"
            Else
                btnSelectAll.Text = "Select All"
            End If
        End If
    End Sub
End Class
