' Program-wide settings and connections of the practice-management framework, set by the start,
' and the helpers the screens call unqualified: null conversions, keys, audit, lookup lists, tabs.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Namespace Melralin.Solutions.globals

    ''' <summary>One lookup list: code values and their descriptions, index for index.</summary>
    Public Class ComboBoxList
        Public nCodeValue() As Integer = New Integer() {}
        Public Description() As String = New String() {}
    End Class

    ''' <summary>A small window telling that a long job is running; the caller shows and closes it.</summary>
    Public Class StatusMessage
        Inherits Form

        Public Sub New(ByVal message As String)
            Dim lbl As New Label With {.Text = message, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
            Text = "Please wait"
            FormBorderStyle = FormBorderStyle.FixedDialog
            ControlBox = False
            ShowInTaskbar = False
            TopMost = True
            ClientSize = New Size(380, 90)
            Controls.Add(lbl)
        End Sub
    End Class

    Partial Public Module swglobals
        Public gDBConnection1 As New SqlConnection
        Public gDBConnection2 As New SqlConnection
        Public gDBConnection3 As New SqlConnection

        ' ---- settings, set by the start ----
        Public gCMS1500ExportPath As String = ""
        Public gSystemDebugLevel As Integer
        Public gnEmployeeId As Integer
        ''' <summary>Hours added to the server's clock for dates the program stores (dbo.offsetdate).</summary>
        Public gTimeOffset As Integer
        ''' <summary>"Replace" or "Combine": how a patient's nickname shows in patient names.</summary>
        Public gNickNameRule As String = ""
        ''' <summary>The CMS-1500 action run without asking (FormDataGenerator's four texts).</summary>
        Public gDefaultPrintReceiptCMS1500Action As String = ""
        Public gDefaultAllowedToCurBal As Boolean
        Public gUseVisitDtForSigOnCMS1500 As Boolean
        Public gUseClaimDateForSigOnCMS1500 As Boolean
        Public gUseSigOnFileDtForSigOnCMS1500 As Boolean
        Public gUseVisitDtForPhysSignDate As Boolean
        Public gUseClaimDateForPhysSignDate As Boolean
        Public gUseSigOnFileDtForPhysSignDate As Boolean
        ''' <summary>The patient whose records are shown (names printed lists).</summary>
        Public gnCurrentPatientName As String = ""
        ''' <summary>The main window's tabs that AddNewTabPage fills.</summary>
        Public gMainTabs As TabControl

        Private _exeDirectory As String = ""
        ''' <summary>The program's folder, always ending in a separator (callers append "reports\").</summary>
        Public Property gApplicationExeDirectory As String
            Get
                Return _exeDirectory
            End Get
            Set(ByVal value As String)
                _exeDirectory = If(value, "")
                If _exeDirectory <> "" AndAlso Not _exeDirectory.EndsWith(IO.Path.DirectorySeparatorChar) AndAlso Not _exeDirectory.EndsWith("\") Then
                    _exeDirectory &= IO.Path.DirectorySeparatorChar
                End If
            End Set
        End Property

        ' ---- null conversions of database values ----
        Private Function IsEmptyValue(ByVal o As Object) As Boolean
            Return o Is Nothing OrElse IsDBNull(o) OrElse (TypeOf o Is String AndAlso CStr(o).Trim = "")
        End Function

        Public Function sNullToEmpty(ByVal o As Object) As String
            If o Is Nothing OrElse IsDBNull(o) Then Return ""
            Return Convert.ToString(o)
        End Function

        Public Function intNullToEmpty(ByVal o As Object) As Integer
            If IsEmptyValue(o) Then Return 0
            Return CInt(o)
        End Function

        Public Function smallintNullToEmpty(ByVal o As Object) As Short
            If IsEmptyValue(o) Then Return 0
            Return CShort(o)
        End Function

        Public Function decNullToZero(ByVal o As Object) As Decimal
            If IsEmptyValue(o) Then Return 0D
            Return CDec(o)
        End Function

        ''' <summary>Nothing, DBNull or "" give Date.MinValue (year 1), which callers test for.</summary>
        Public Function dtNullToEmpty(ByVal o As Object) As Date
            If IsEmptyValue(o) Then Return Date.MinValue
            Return CDate(o)
        End Function

        ''' <summary>Splits an amount into whole dollars and the fraction with two places:
        ''' 135.5 gives 135 and 0.50.</summary>
        Public Sub SplitDecimal(ByVal value As Decimal, ByRef whole As Integer, ByRef fraction As Decimal)
            whole = CInt(Decimal.Truncate(value))
            fraction = Decimal.Round(value - whole, 2) + 0.00D
        End Sub

        ' ---- program helpers ----
        ''' <summary>Appends a time-stamped line to errors.log in the program's folder.</summary>
        Public Sub LogErrorToFile(ByVal message As String)
            Try
                Dim folder As String = If(_exeDirectory <> "", _exeDirectory, AppDomain.CurrentDomain.BaseDirectory)
                IO.File.AppendAllText(IO.Path.Combine(folder, "errors.log"), Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & message & Environment.NewLine)
            Catch ex As IO.IOException
            Catch ex As UnauthorizedAccessException
            End Try
        End Sub

        Public Sub HourGlass(ByVal bOn As Boolean)
            Application.UseWaitCursor = bOn
            Cursor.Current = If(bOn, Cursors.WaitCursor, Cursors.Default)
        End Sub

        ''' <summary>Places a floating window over the middle of the main window's tab area.</summary>
        Public Sub CenterWindowInTab(ByVal frm As Form)
            CenterOver(frm, gMainTabs)
        End Sub

        ''' <summary>Places a dialog over the middle of the main window.</summary>
        Public Sub CenterMdiWindow(ByVal frm As Form)
            CenterOver(frm, If(gMainTabs Is Nothing, Nothing, gMainTabs.FindForm()))
        End Sub

        Private Sub CenterOver(ByVal frm As Form, ByVal host As Control)
            Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
            If host IsNot Nothing AndAlso host.IsHandleCreated Then
                area = host.RectangleToScreen(host.ClientRectangle)
                If frm.TopLevel AndAlso frm.Owner Is Nothing Then frm.Owner = host.FindForm()
            End If
            frm.StartPosition = FormStartPosition.Manual
            frm.Location = New Point(area.X + Math.Max(0, (area.Width - frm.Width) \ 2), area.Y + Math.Max(0, (area.Height - frm.Height) \ 2))
        End Sub

        ''' <summary>Shows a screen in a tab of the main window (see SchedulerGlobals.globals.AddNewTabPage).</summary>
        Public Sub AddNewTabPage(ByVal frm As Form, ByVal sTitle As String, ByVal nId As Integer, ByVal bSingleInstance As Boolean)
            SchedulerGlobals.globals.AddNewTabPage(frm, sTitle, nId, bSingleInstance)
        End Sub

        ' ---- keys, audit ----
        Private ReadOnly SqlName As New Regex("^[A-Za-z_][A-Za-z0-9_]*$")

        Friend Function CheckSqlName(ByVal name As String) As String
            If name Is Nothing OrElse Not SqlName.IsMatch(name) Then Throw New ArgumentException("Not a table or column name: " & name)
            Return name
        End Function

        ''' <summary>The next key of a table: the largest keyColumn plus one (1 for an empty table).</summary>
        Public Function GetKey(ByVal sTableName As String, ByVal sKeyColumn As String) As Integer
            Dim sql As String = "select isnull(max(" & CheckSqlName(sKeyColumn) & "), 0) + 1 from " & CheckSqlName(sTableName)
            Return CInt(Melralin.Solutions.swdbhelper.dbHelper.ExecuteScalar(gDBConnection1, CommandType.Text, sql))
        End Function

        ''' <summary>Records who did what to which record in audit_log (action "I", "U" or "D").</summary>
        Public Sub AuditInsert(ByVal ScreenId As Integer, ByVal PatientId As Integer, ByVal CaseId As Integer, ByVal RecordId As Integer,
                               ByVal Description As String, ByVal AuditValues As String, ByVal TableName As String, ByVal KeyValue As String, ByVal Action As String)
            Melralin.Solutions.swdbhelper.dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text,
                "insert into audit_log (audit_dt, employee_id, screen_id, patient_id, case_id, record_id, description, audit_values, table_name, key_value, action) " &
                "values (dbo.offsetdate(@offset), @employee, @screen, @patient, @case, @record, @description, @audit_values, @table, @key, @action)",
                New SqlParameter("@offset", gTimeOffset), New SqlParameter("@employee", gnEmployeeId), New SqlParameter("@screen", ScreenId),
                New SqlParameter("@patient", PatientId), New SqlParameter("@case", CaseId), New SqlParameter("@record", RecordId),
                New SqlParameter("@description", If(Description, "")), New SqlParameter("@audit_values", If(AuditValues, "")),
                New SqlParameter("@table", If(TableName, "")), New SqlParameter("@key", If(KeyValue, "")), New SqlParameter("@action", If(Action, "")))
        End Sub

        ' ---- lookup lists ----
        Private ReadOnly ComboCache As New Dictionary(Of Integer, ComboBoxList)

        ''' <summary>The lookup list of a combo id, read once and then kept.</summary>
        Public Function ComboBoxValues(ByVal nComboBoxId As Integer) As ComboBoxList
            Dim list As ComboBoxList = Nothing
            If ComboCache.TryGetValue(nComboBoxId, list) Then Return list
            Return LoadComboBoxValues(nComboBoxId)
        End Function

        ''' <summary>Reads the lookup list of a combo id from the database. Ids 4, 5, 6, 7 and 85 list
        ''' case types, providers, offices, insurers and active clearinghouses; any other non-zero id
        ''' lists its combo_box_values rows; 0 and -1 have no list.</summary>
        Friend Function LoadComboBoxValues(ByVal nComboBoxId As Integer) As ComboBoxList
            Dim sql As String
            Select Case nComboBoxId
                Case 0, -1
                    Return New ComboBoxList
                Case 4
                    sql = "select case_type_id, description from case_type order by description"
                Case 5
                    sql = "select provider_id, isnull(last_name, '') + ', ' + isnull(first_name, '') from providers order by last_name, first_name"
                Case 6
                    sql = "select office_id, name from offices order by name"
                Case 7
                    sql = "select insurance_id, name from insurance order by name"
                Case 85
                    sql = "select clearinghouse_id, clearinghouse_name from clearinghouses where status = 'Active' order by clearinghouse_name"
                Case Else
                    sql = "select code_value, description from combo_box_values where combo_box_id = @id order by sort_order, description"
            End Select
            Dim codes As New List(Of Integer), texts As New List(Of String)
            Dim params() As SqlParameter = If(sql.Contains("@id"), {New SqlParameter("@id", nComboBoxId)}, {})
            Using rd As SqlDataReader = Melralin.Solutions.swdbhelper.dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sql, params)
                While rd.Read()
                    codes.Add(intNullToEmpty(rd(0)))
                    texts.Add(sNullToEmpty(rd(1)))
                End While
            End Using
            Dim list As New ComboBoxList With {.nCodeValue = codes.ToArray(), .Description = texts.ToArray()}
            ComboCache(nComboBoxId) = list
            Return list
        End Function

    End Module
End Namespace
