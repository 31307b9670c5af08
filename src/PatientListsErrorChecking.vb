' Runs a chosen data-quality check against patient, visit, payment and insurance records and lists
' the rows it finds in a grid, which can then be printed. The constructor fills the list-type
' combo, and LoadComplete resets both combos before the user searches. The search button calls
' Populate, which checks the inputs, sets which grid columns show, and builds one SQL string in
' stages: a base query for the list type, a patient-status filter, an optional cash-patient
' exclusion, then grouping and ordering. Populate runs that string on gDBConnection2 and copies
' each row into the grid. The print button sets the grid's print parameters and opens a preview
' dialog over them.
Imports Melralin.Solutions
Imports System.Data.SqlClient
Imports Melralin.Solutions.swSchedulerShared.Globals
Imports Melralin.Solutions.Globals.swglobals
Imports Melralin.Solutions.swdbhelper
Imports C1.Win.C1FlexGrid
Imports System.Drawing.Printing
Imports C1.Win.C1Preview

Public Class PatientListsErrorChecking
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard
    ''' <summary>
    ''' Set to True once LoadComplete has run.
    ''' </summary>
    Dim bLoadComplete As Boolean = False
  
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Fills the list-type choices whose text Populate and pbPrint_Click compare against exact
        ' strings.
        cmbListType.LoadComboBox()



    End Sub
    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean
        ' Leaves no list type selected, so Populate refuses to run until the user picks one;
        ' patient status defaults to the first entry.
        cmbListType.SelectedIndex = -1
        cmbPatientStatus.SelectedIndex = 0
        bLoadComplete = True
        Return True
    End Function
    Private Sub pbSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSearch.Click
        Populate()
    End Sub
    Private Sub Populate()

        Dim sSQL As String 'this will hold our final sql string we plan to execute
        Dim rs As SqlDataReader 'this is where we will store our return from our sSQL command
        Dim nextrow As Row

        Dim sFirst As String = ""
        Dim sLast As String = ""
        Dim dDate As Decimal = 0
        Dim dInsCopay As Decimal = 0
        Dim dPercent As Decimal = 0
        Dim STagnt As String = ""
        Dim sStatus As String = cmbPatientStatus.Text

        Dim sListType As String = cmbListType.Text

        ' Keeps row 0, the fixed header row, and drops every result row; when only the header
        ' exists the count is zero and nothing is removed.
        fgResults.Rows.RemoveRange(1, (fgResults.Rows.Count - 1))

        If sListType = "" Then
            MessageBox.Show("Please select a List Type to run")
            Exit Sub
        End If

        Dim dFrom As DateTime = dtpStartFrom.Value
        ' The three date-based lists need a start date before today; the copay check has no date
        ' condition, so it is let through regardless.
        If dFrom.Date = System.DateTime.Now.Date And sListType <> "Patient insurance Pay Type/Copay check" Then
            MessageBox.Show("Please select a 'Start From' date before the current date")
            Exit Sub

        End If

        ' Every optional column is hidden first and then shown again only by the list type that
        ' fills it, so columns from an earlier search don't linger.
        fgResults.Cols("colType").Visible = False
        fgResults.Cols("colCaseDescription").Visible = False
        fgResults.Cols("colInsurance").Visible = False
        fgResults.Cols("colPayType").Visible = False
        fgResults.Cols("colCopayAmt").Visible = False
        fgResults.Cols("colPercent").Visible = False
        fgResults.Cols("colCount").Visible = False

        fgResults.Cols("colDate").Caption = "Date of Service"
        fgResults.Cols("colDate").Visible = True

        Select Case sListType

            Case "Patient visits without a diagnosis"
                sSQL = "select last_name, first_name, nick_name, middle_initial, visit_date "
                sSQL = sSQL & "from patient a, visits b "
                ' Format "u" gives a universal sortable string with no time-zone conversion, and
                ' its first ten characters are the year-month-day part, so the whole chosen day is
                ' included.
                sSQL = sSQL & "where a.patient_id = b.patient_id and visit_date >= '" & dtpStartFrom.Value.ToString("u").Substring(0, 10) & "' "
                sSQL = sSQL & "and not exists (select * from phys_exam_diagnosis c where b.visit_id = c.visit_id) "
            Case "Patient visits with no Fee History entry"
                sSQL = "select last_name, first_name, nick_name, middle_initial, visit_date "
                sSQL = sSQL & "from patient a, visits b "
                sSQL = sSQL & "where a.patient_id = b.patient_id and visit_date >= '" & dtpStartFrom.Value.ToString("u").Substring(0, 10) & "' "
                sSQL = sSQL & "and not exists (select * from patient_payment c, patient_payment_detail d "
                ' A visit counts as entered when a payment exists for the same patient, case and
                ' date and has at least one detail line with a cpt_code_id above zero.
                sSQL = sSQL & "where(b.patient_id = c.patient_id And b.case_id = c.case_id And b.visit_date = c.payment_dt) "
                sSQL = sSQL & "and c.payment_id = d.payment_id and d.cpt_code_id > 0 ) "
            Case "Patients with duplicate transactions"
                fgResults.Cols("colCount").Visible = True
                fgResults.Cols("colDate").Caption = "Payment Date"
                sSQL = "select last_name, first_name, nick_name, middle_initial, payment_dt, count(*) "
                sSQL = sSQL & "from patient a, patient_payment b "
                ' Reversed payments are left out; the duplicate test itself is the GROUP BY and
                ' HAVING added further down.
                sSQL = sSQL & "where(a.patient_id = b.patient_id And reversed Is null) "
                sSQL = sSQL & "and b.payment_dt >= '" & dtpStartFrom.Value.ToString("u").Substring(0, 10) & "' "
            Case "Patient insurance Pay Type/Copay check"
                fgResults.Cols("colType").Visible = True
                fgResults.Cols("colCaseDescription").Visible = True
                fgResults.Cols("colInsurance").Visible = True
                fgResults.Cols("colPayType").Visible = True
                fgResults.Cols("colCopayAmt").Visible = True
                fgResults.Cols("colPercent").Visible = True
                fgResults.Cols("colDate").Visible = False

                ' Three queries joined by UNION ALL each tag their rows with a constant reason in
                ' column 0 and share one column list, so the reader handles them alike and colType
                ' shows the reason.
                sSQL = "select 'NO PAY TYPE SET', last_name, first_name, nick_name, case_description, name Insurance, pay_type, insur_copay, coverage_percent, middle_initial "
                sSQL = sSQL & "from patient a, cases b, insurance c "
                sSQL = sSQL & "where a.patient_id = b.patient_id  "
                sSQL = sSQL & "and b.insurance_id = c.insurance_id "
                sSQL = sSQL & "and (pay_type is null or pay_type = '') "
                ' A WHERE clause covers only its own UNION branch, so each branch gets its own
                ' status filter; an unknown or empty status falls back to active patients.
                Select Case sStatus
                    Case "Active Patients"
                        sSQL = sSQL & " and (a.status = 'Active' or a.status is null) "
                    Case "Include InActive"
                    Case "InActive Only"
                        sSQL = sSQL & " and a.status = 'InActive' "
                    Case Else
                        sSQL = sSQL & " and (a.status = 'Active' or a.status is null) "
                End Select

                sSQL = sSQL & " union all "
                sSQL = sSQL & "select 'NO COPAY OR SET 0', last_name, first_name, nick_name, case_description, name Insurance, pay_type, insur_copay, coverage_percent, middle_initial "
                sSQL = sSQL & "from patient a, cases b, insurance c "
                sSQL = sSQL & "where a.patient_id = b.patient_id "
                sSQL = sSQL & "and b.insurance_id = c.insurance_id "
                sSQL = sSQL & "and pay_type in ('Copay','Copay When Over','Copay + Payer %') "
                ' insur_copay is compared with text values, so only an exact '0' string counts as
                ' zero here.
                sSQL = sSQL & "and (insur_copay is null or insur_copay = '' or insur_copay = '0') "
                Select Case sStatus
                    Case "Active Patients"
                        sSQL = sSQL & " and (a.status = 'Active' or a.status is null) "
                    Case "Include InActive"
                    Case "InActive Only"
                        sSQL = sSQL & " and a.status = 'InActive' "
                    Case Else
                        sSQL = sSQL & " and (a.status = 'Active' or a.status is null) "
                End Select

                sSQL = sSQL & "union all "
                sSQL = sSQL & "select 'NO PAYER % OR SET 0', last_name, first_name, nick_name, case_description, name Insurance, pay_type, insur_copay, coverage_percent, middle_initial "
                sSQL = sSQL & "from patient a, cases b, insurance c "
                sSQL = sSQL & "where a.patient_id = b.patient_id "
                sSQL = sSQL & "and b.insurance_id = c.insurance_id "
                sSQL = sSQL & "and pay_type in ('Payer %','Copay + Payer %') "
                sSQL = sSQL & "and (coverage_percent is null or coverage_percent = 0) "
                Select Case sStatus
                    Case "Active Patients"
                        sSQL = sSQL & " and (a.status = 'Active' or a.status is null) "
                    Case "Include InActive"
                    Case "InActive Only"
                        sSQL = sSQL & " and a.status = 'InActive' "
                    Case Else
                        sSQL = sSQL & " and (a.status = 'Active' or a.status is null) "
                End Select

        End Select

        ' Appended to whatever query is current; for the copay check this lands after the last
        ' UNION branch.
        Select Case sStatus
            Case "Active Patients"
                sSQL = sSQL & " and (a.status = 'Active' or a.status is null) "
            Case "Include InActive"
            Case "InActive Only"
                sSQL = sSQL & " and a.status = 'InActive' "
            Case Else
                sSQL = sSQL & " and (a.status = 'Active' or a.status is null) "
        End Select

        ' A case with no insurance_id is treated as cash. The subquery uses b.patient_id and
        ' b.case_id, columns that exist on visits and patient_payment, which alias b in the three
        ' date-based lists; the copay check skips it because its cases must already join an
        ' insurance row.
        If Me.cbExcludeCashPatients.Checked = True Then
            Select Case sListType
                Case "Patient insurance Pay Type/Copay check"
                Case Else
                    sSQL = sSQL + " and not exists (select * from cases z where z.patient_id = b.patient_id and z.case_id = b.case_id and z.insurance_id is null) "
            End Select
        End If

        ' GROUP BY, HAVING and ORDER BY have to follow every WHERE condition, so they are appended
        ' last.
        Select Case sListType

            Case "Patient visits without a diagnosis"
                sSQL = sSQL & "order by last_name, visit_date "
            Case "Patient visits with no Fee History entry"
                sSQL = sSQL & "order by last_name, visit_date "
            Case "Patients with duplicate transactions"
                ' Grouping is on the name columns and payment date, so every payment sharing one
                ' name and one date falls in the same group; HAVING keeps groups with two or more.
                sSQL = sSQL & "group by last_name, first_name, nick_name, middle_initial, payment_dt "
                sSQL = sSQL & "having count(*) > 1 "
                sSQL = sSQL & "order by 1 "
            Case "Patient insurance Pay Type/Copay check"
                ' Sorts by reason tag, then last name, then first name.
                sSQL = sSQL & "order by 1,2,3 "

        End Select

        rs = dbHelper.ExecuteReader(gDBConnection2, CommandType.Text, sSQL)

        Do While rs.Read

            nextrow = fgResults.Rows.Add()
            sFirst = sNullToEmpty(rs("first_name"))
            ' "Replace" swaps the nickname in and "Combine" appends it in quotes; any other rule
            ' ignores it. Example: first Robert, nickname Bob, middle J under Combine gives Robert
            ' "Bob" J.
            If sNullToEmpty(rs("nick_name")) <> "" Then
                If gNickNameRule = "Replace" Then
                    sFirst = sNullToEmpty(rs("nick_name"))
                ElseIf gNickNameRule = "Combine" Then
                    sFirst = sFirst & " """ & sNullToEmpty(rs("nick_name")) & """"
                End If
            End If
            If sNullToEmpty(rs("middle_initial")) <> "" Then
                sFirst = sFirst & " " & sNullToEmpty(rs("middle_initial"))
            End If
            nextrow("colFirstName") = sFirst
            nextrow("colLastName") = sNullToEmpty(rs("last_name"))
            If sListType = "Patient visits without a diagnosis" Or sListType = "Patient visits with no Fee History entry" Or sListType = "Patients with duplicate transactions" Then
                ' Column 4 is visit_date or payment_dt in these three queries; reading it by
                ' position lets one line serve both column names.
                nextrow("colDate") = dtNullToEmpty(rs(4))
            End If

            If sListType = "Patients with duplicate transactions" Then
                ' count(*) has no column name, so it is read by position 5.
                nextrow("colCount") = intNullToEmpty(rs(5))
            End If

            If sListType = "Patient insurance Pay Type/Copay check" Then
                ' Column 0 is the unnamed literal reason, and "insurance" below is the alias given
                ' to the insurance name.
                nextrow("colType") = sNullToEmpty(rs(0))
                nextrow("colCaseDescription") = sNullToEmpty(rs("case_description"))
                nextrow("colInsurance") = sNullToEmpty(rs("insurance"))
                nextrow("colPayType") = sNullToEmpty(rs("pay_type"))
                nextrow("colCopayAmt") = sNullToEmpty(rs("insur_copay"))
                nextrow("colPercent") = decNullToZero(rs("coverage_percent"))
            End If

        Loop

        rs.Close()

    End Sub

    Private Sub pbPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbPrint.Click
        With fgResults
            If cmbListType.Text = "Patient insurance Pay Type/Copay check" Then
                ' Landscape for the copay check, which shows six more columns than the other
                ' lists.
                .PrintParameters.PrintDocument.DefaultPageSettings.Landscape = True
            Else
                .PrintParameters.PrintDocument.DefaultPageSettings.Landscape = False
            End If
            ' Tabs split the header into left, center and right parts, giving the list name in the
            ' center and today's date on the right; {0} and {1} in the footer are filled with the
            ' page number and page count.
            .PrintParameters.Header = vbTab + cmbListType.Text + vbTab + Now.ToShortDateString
            .PrintParameters.Footer = vbTab + "Page {0} of {1}"
            .PrintParameters.PrintGridFlags = 1
            ' Names the print document after the global current-patient name rather than the list
            ' type.
            .PrintParameters.PrintDocument.DocumentName = gnCurrentPatientName

            Dim pd As New C1PrintPreviewDialog

            pd.Document = .PrintParameters.PrintDocument
            ' Hides panels and toolbar items the user does not need, leaving a plain preview with
            ' print controls.
            pd.PrintPreviewControl.NavigationPanelVisible = False
            pd.PrintPreviewControl.PreviewTextSearchPanel.Visible = False

            pd.PrintPreviewControl.StatusBarVisible = False
            pd.PrintPreviewControl.ToolBars.File.Open.Visible = False
            pd.PrintPreviewControl.ToolBars.File.Reflow.Visible = False

            pd.PrintPreviewControl.ToolBars.Navigation.HistoryPrev.Visible = False
            pd.PrintPreviewControl.ToolBars.Navigation.HistoryNext.Visible = False
            pd.PrintPreviewControl.ToolBars.Page.ToolStrip.Visible = False
            pd.PrintPreviewControl.ToolBars.Text.ToolStrip.Visible = False
            pd.PrintPreviewControl.ToolBars.Zoom.DropZoomFactor.Visible = False
            pd.PrintPreviewControl.ToolBars.Zoom.ZoomFactor.Visible = False
            pd.PrintPreviewControl.ToolBars.Zoom.ZoomTool.Visible = False

            pd.ShowDialog()
            ' ShowDialog blocks until the preview closes, so the dialog is disposed only after the
            ' user is done with it.
            pd.Dispose()


        End With


    End Sub
End Class
