' The patient screens the billing module opens: the patient search and the patient's fee history.
Imports System.Data.SqlClient
Imports Melralin.Solutions.globals
Imports Melralin.Solutions.swdbhelper

Namespace Melralin.Solutions.chirowrite.patient

    ''' <summary>Finds a patient by name; the chosen one is handed back through PatientReferral.</summary>
    Public Class PatientSearch
        Inherits Form

        ''' <summary>
        ''' Its one member is 3, the same value as SchedulerGlobals.globals.Search_Type.Patient, so
        ''' either converts to the Integer mode the constructor takes.
        ''' </summary>
        Public Enum ScreenModeEnum
            SearchForPatient = 3
        End Enum

        ''' <summary>
        ''' Choose raises this just before the window closes, with the id from the first column and
        ''' the "Last, First" text from the second; a caller must attach its handler before the user
        ''' picks.
        ''' </summary>
        Public Event PatientReferral(ByVal PatientId As Integer, ByVal PatientName As String)

        Private ReadOnly txtName As New TextBox With {.Location = New Point(12, 12), .Width = 300}
        Private ReadOnly btnSearch As New Button With {.Location = New Point(320, 10), .Text = "Search"}
        Private ReadOnly btnSelect As New Button With {.Location = New Point(400, 10), .Text = "Select"}
        ''' <summary>
        ''' With MultiSelect off, SelectedItems(0) in Choose is the only row picked.
        ''' </summary>
        Private ReadOnly lstPatients As New ListView With {.Location = New Point(12, 42), .Size = New Size(460, 300),
            .View = View.Details, .FullRowSelect = True, .MultiSelect = False}

        Public Sub New(ByVal mode As Integer)
            Text = "Patient Search"
            ClientSize = New Size(484, 354)
            StartPosition = FormStartPosition.CenterParent
            lstPatients.Columns.Add("Id", 60)
            lstPatients.Columns.Add("Patient", 250)
            lstPatients.Columns.Add("Birth Date", 120)
            Controls.AddRange(New Control() {txtName, btnSearch, btnSelect, lstPatients})
            ' Enter in the name box runs a search, not a selection.
            AcceptButton = btnSearch
            AddHandler btnSearch.Click, Sub() Search()
            AddHandler btnSelect.Click, Sub() Choose()
            AddHandler lstPatients.DoubleClick, Sub() Choose()
        End Sub

        Private Sub Search()
            lstPatients.Items.Clear()
            ' The trimmed text is matched as a prefix of either name, ignoring case, so "smi"
            ' finds Smith as a last name or Smita as a first name. An empty box gives "%", which
            ' lists every patient with a non-null first or last name.
            Dim dr As SqlDataReader = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text,
                "select patient_id, last_name, first_name, date_of_birth as birth_dt from patient where lower(last_name) like lower(@name) or lower(first_name) like lower(@name) order by last_name, first_name",
                New SqlParameter("@name", txtName.Text.Trim() & "%"))
            Do While dr.Read()
                ' The id goes in as text in the item's first column, and Choose turns it back with
                ' CInt.
                Dim item As ListViewItem = lstPatients.Items.Add(dr("patient_id").ToString())
                item.SubItems.Add(swglobals.sNullToEmpty(dr("last_name")) & ", " & swglobals.sNullToEmpty(dr("first_name")))
                ' A patient with no birth date gets an empty cell.
                item.SubItems.Add(If(IsDBNull(dr("birth_dt")), "", CDate(dr("birth_dt")).ToString("MM/dd/yyyy")))
            Loop
            dr.Close()
        End Sub

        Private Sub Choose()
            ' With nothing chosen, the window stays open and no event is raised.
            If lstPatients.SelectedItems.Count = 0 Then
                MessageBox.Show("Please select a patient.")
                Exit Sub
            End If
            Dim item As ListViewItem = lstPatients.SelectedItems(0)
            RaiseEvent PatientReferral(CInt(item.Text), item.SubItems(1).Text)
            Close()
        End Sub
    End Class

    ''' <summary>The patient's charges with what was paid on them and what is left.</summary>
    Public Class PatientFeeHistory
        Inherits Melralin.Solutions.swfrmStandard.swfrmStandard

        Private ReadOnly grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}
        Private ReadOnly lblBalance As New Label With {.Dock = DockStyle.Bottom, .Height = 24}

        Public Sub New(ByVal PatientId As Integer, ByVal CaseId As Integer)
            Text = "Fee History"
            Size = New Size(900, 500)
            Controls.Add(grid)
            Controls.Add(lblBalance)
            ' Docked last, the grid fills what the Close panel and the balance leave.
            grid.BringToFront()
            ' Paid and balance add the insurance and patient parts, with nulls counted as 0. An
            ' insurance payment of 30 with a null patient payment shows 30. The left join keeps
            ' lines whose CPT code is missing.
            Dim sql As String = "select b.payment_dt as service_date, d.cpt_code, c.description, c.units, c.total_amt as charge, " &
                "coalesce(c.ins_payments, 0) + coalesce(c.pat_payments, 0) as paid, c.ins_balance, c.pat_balance, " &
                "coalesce(c.ins_balance, 0) + coalesce(c.pat_balance, 0) as balance, b.reversed " &
                "from patient_payment b join patient_payment_detail c on b.payment_id = c.payment_id " &
                "left join cpt_codes d on c.cpt_code_id = d.cpt_code_id where b.patient_id = @patient and (@case = 0 or b.case_id = @case) " &
                "order by b.payment_dt, c.detail_id"
            Dim table As New DataTable()
            table.Load(dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, sql,
                New SqlParameter("@patient", PatientId), New SqlParameter("@case", CaseId)))
            grid.DataSource = table
            Dim balance As Decimal = 0
            For Each row As DataRow In table.Rows
                ' Only lines whose reversed value is null are counted, so any stored value leaves
                ' the line out: balances of 40 and 25 with the second reversed give 40.00.
                If IsDBNull(row("reversed")) Then balance += swglobals.decNullToZero(row("balance"))
            Next
            ' "#,##0.00" shows 1234.5 as 1,234.50.
            lblBalance.Text = "Balance: " & balance.ToString("#,##0.00")
        End Sub
    End Class
End Namespace

Namespace Melralin.Solutions.privivo.patient
    ''' <summary>The same patient search under the other product line's namespace.</summary>
    Public Class PatientSearch
        Inherits chirowrite.patient.PatientSearch

        ''' <summary>
        ''' The mode passes through unchanged; the search, the selection and the event all come from
        ''' the base class.
        ''' </summary>
        Public Sub New(ByVal mode As Integer)
            MyBase.New(mode)
        End Sub
    End Class
End Namespace
