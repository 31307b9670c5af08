' Lists every case whose billing is suspended in a grid with a checkbox per case, and on save
' lifts the suspension on each case the user unchecked. The constructor turns on manual save and
' fills the grid from one query joining cases to patient, insurance, provider and, optionally,
' case type. When the base form saves, SaveComplete runs SaveChanges, which asks for confirmation
' and then calls UpdateCase once per unchecked row. Populate must run after InitializeComponent
' because it adds rows to the designer-built grid.
Imports C1.Win.C1FlexGrid
Public Class SuspendedBilling
    Inherits melralin.solutions.swfrmStandardSave.swfrmStandardSave
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        MyBase.bManualSave = True
        Populate()
    End Sub

    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean
        Me.ZTableName = "XXX"
        Return True
    End Function

    Public Overrides Function SaveBegin() As Boolean
        Return True
    End Function

    Public Overrides Function SaveComplete() As Boolean
        SaveChanges()
        Return True
    End Function

    Private Sub Populate()

        Dim strTemp As String = ""
        Dim sSQL As String
        Dim oRow As Row
        Dim oDR As SqlClient.SqlDataReader
        sSQL = " SELECT a.case_id, a.case_description, a.suspend_billing, a.suspended_dt, b.first_name, b.last_name, c.name, " & _
               " d.first_name AS prov_first, d.last_name AS prov_last, e.description AS case_desc "
        sSQL += " FROM cases AS a "
        sSQL += " INNER JOIN patient AS b ON a.patient_id = b.patient_id "
        sSQL += " INNER JOIN insurance AS c ON a.insurance_id = c.insurance_id "
        sSQL += " INNER JOIN providers AS d ON a.provider_id = d.provider_id "
        sSQL += " LEFT OUTER JOIN case_type AS e ON a.case_type_id = e.case_type_id "
        ' Only suspended cases are loaded, so every row starts out checked, and unchecking a row
        ' is the only way to mark a case for removal.
        sSQL += " WHERE a.suspend_billing = 'Y' "

        oDR = melralin.solutions.swdbhelper.dbHelper.ExecuteReader(melralin.solutions.globals.swglobals.gDBConnection1, CommandType.Text, sSQL)

        While oDR.Read
            ' The case's own description is used when it is non-empty; otherwise the case type
            ' description is used, which is empty when the left join found no type.
            strTemp = melralin.solutions.globals.swglobals.sNullToEmpty(oDR("case_description"))
            If strTemp <> "" Then
                ''nothing
            Else
                strTemp = melralin.solutions.globals.swglobals.sNullToEmpty(oDR("case_desc"))
            End If

            oRow = fgSuspendedBilling.Rows.Add
            oRow("caseId") = melralin.solutions.globals.swglobals.intNullToEmpty(oDR("case_id"))
            If melralin.solutions.globals.swglobals.sNullToEmpty(oDR("suspend_billing")) = "Y" Then
                oRow("colSelected") = True
            Else
                oRow("colSelected") = False
            End If
            oRow("caseDesc") = strTemp
            oRow("patientName") = melralin.solutions.globals.swglobals.sNullToEmpty(oDR("first_name")) + " " + melralin.solutions.globals.swglobals.sNullToEmpty(oDR("last_name"))
            oRow("suspendedDt") = melralin.solutions.globals.swglobals.dtNullToEmpty(oDR("suspended_dt")).ToShortDateString
            oRow("provider") = melralin.solutions.globals.swglobals.sNullToEmpty(oDR("prov_first")) + " " + melralin.solutions.globals.swglobals.sNullToEmpty(oDR("prov_last"))
            oRow("insurance") = melralin.solutions.globals.swglobals.sNullToEmpty(oDR("name"))
        End While
        oDR.Close()

    End Sub

    Private Sub SaveChanges()
        Dim oRow As Row
        ' Answering No skips every update, yet SaveComplete still returns True.
        If MessageBox.Show("Are you sure you wish to remove suspensions on all the unchecked items?", "Confirm Removal", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then
            For Each oRow In Me.fgSuspendedBilling.Rows
                ' Index 0 is the grid's fixed header row, which holds captions rather than a case,
                ' so it is skipped.
                If oRow.Index <= 0 Then
                Else
                    If oRow("colSelected") = False Then
                        ' Each case is updated separately with no transaction, so one failed
                        ' update is logged while the remaining rows still get updated.
                        UpdateCase(oRow("caseid"))
                    Else
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub UpdateCase(ByVal caseId As Integer)
        Dim sSQL As String
        ' An id of zero or below issues no query.
        If caseId > 0 Then
            sSQL = ""
            Try
                ' The id is an Integer, so the concatenated text is always a plain number.
                sSQL = "update cases set suspend_billing = null, suspended_dt = null " & _
                       "where case_id=" & caseId.ToString
                melralin.solutions.swdbhelper.dbHelper.ExecuteNonQuery(melralin.solutions.globals.swglobals.gDBConnection1, CommandType.Text, sSQL)

            Catch ex As Exception
                ' Message boxes appear only when the debug level is above 0, but every failure is
                ' written to the log file.
                If melralin.solutions.globals.swglobals.gSystemDebugLevel > 0 Then
                    MessageBox.Show("Failed to update case information. Please Contact Customer Support. Error 357.")
                    MessageBox.Show(ex.ToString)
                End If
                melralin.solutions.globals.swglobals.LogErrorToFile(ex.ToString)
            End Try
        End If
    End Sub


End Class
