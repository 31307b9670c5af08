' The claims of a submitted batch and the text of its file (ViewBatchSubmissions' View).
Imports System.Data.SqlClient
Imports Melralin.Solutions.globals
Imports Melralin.Solutions.swdbhelper

Public Class RegenerateSubmissions
    Inherits Form

    Public Sub New(ByVal BatchId As Integer, ByVal FileName As String)
        Text = "Batch " & BatchId.ToString() & " - " & FileName
        Size = New Size(900, 640)
        Dim claims As New DataGridView With {.Dock = DockStyle.Top, .Height = 280, .ReadOnly = True, .AllowUserToAddRows = False}
        Dim fileText As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ScrollBars = ScrollBars.Both, .ReadOnly = True, .WordWrap = False, .Font = New Font(FontFamily.GenericMonospace, 9)}
        Dim btnClose As New Button With {.Dock = DockStyle.Bottom, .Text = "Close", .DialogResult = DialogResult.Cancel}
        ' The Fill text box is added first and the Top grid and Bottom button after it. WinForms
        ' docks the most recently added controls first, so the grid and button claim their edges
        ' and the text box fills the space left between them.
        Controls.Add(fileText)
        Controls.Add(claims)
        Controls.Add(btnClose)
        CancelButton = btnClose
        ActiveControl = claims
        Dim table As New DataTable()
        ' This lists the claims of the batch, one row per submitted_claim entry, with the patient
        ' shown as "last, first". The rows are ordered by claim id, and the batch id is passed as
        ' a parameter.
        table.Load(dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text,
            "select c.claim_id, p.last_name + ', ' + p.first_name as patient, c.total_amt, c.balance, c.status " &
            "from submitted_claim s join patient_claims c on s.claim_id = c.claim_id join patient p on c.patient_id = p.patient_id " &
            "where s.batch_id = @batch order by c.claim_id", New SqlParameter("@batch", BatchId)))
        claims.DataSource = table
        ' The export folder comes from settings row 1. If that row does not exist, path stays
        ' empty, File.Exists fails and the text box shows "File not found: ".
        Dim dr As SqlDataReader = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, "select export_path from billing_settings where billing_settings_id = 1")
        Dim path As String = ""
        If dr.Read() Then path = IO.Path.Combine(swglobals.sNullToEmpty(dr("export_path")), FileName)
        ' The reader is closed here because a SqlConnection allows only one open reader at a time
        ' unless MARS is on.
        dr.Close()
        ' A line break is added after every "~", so "a~b~" shows as "a~" and "b~" on separate
        ' lines.
        fileText.Text = If(IO.File.Exists(path), IO.File.ReadAllText(path).Replace("~", "~" & vbCrLf), "File not found: " & path)
    End Sub
End Class
