' Shared screens of the scheduler: item picker and report viewer.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports Melralin.Solutions.globals
Imports Melralin.Solutions.swdbhelper

Namespace SchedulerShared

    ''' <summary>Picks an item of a list (1: insurers); the choice comes back through GenericSelectItem.</summary>
    Public Class GenericSelectItem
        Inherits Form

        ''' <summary>
        ''' Carries the chosen insurance_id and the insurer's name; Choose raises it just before
        ''' closing.
        ''' </summary>
        Public Event GenericSelectItem(ByVal Id As Integer, ByVal Name As String)

        Private ReadOnly lstItems As New ListBox With {.Dock = DockStyle.Fill}
        Private ReadOnly btnSelect As New Button With {.Dock = DockStyle.Bottom, .Text = "Select"}

        ''' <summary>
        ''' Fills the list with every insurer, ordered by name, and each item pairs insurance_id
        ''' with its name.
        ''' </summary>
        Public Sub New(ByVal ItemType As Integer)
            Text = "Select Insurance"
            Size = New Size(360, 420)
            Controls.Add(lstItems)
            Controls.Add(btnSelect)
            ' Only the name part of each KeyValuePair is shown; the key stays hidden until Choose
            ' reads it.
            lstItems.DisplayMember = "Value"
            Dim dr As SqlDataReader = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text,
                "select insurance_id, name from insurance order by name")
            Do While dr.Read()
                lstItems.Items.Add(New KeyValuePair(Of Integer, String)(CInt(dr("insurance_id")), swglobals.sNullToEmpty(dr("name"))))
            Loop
            dr.Close()
            AddHandler btnSelect.Click, Sub() Choose()
            AddHandler lstItems.DoubleClick, Sub() Choose()
        End Sub

        Private Sub Choose()
            If lstItems.SelectedItem Is Nothing Then
                MessageBox.Show("Please select an item.")
                Exit Sub
            End If
            Dim item = CType(lstItems.SelectedItem, KeyValuePair(Of Integer, String))
            RaiseEvent GenericSelectItem(item.Key, item.Value)
            Close()
        End Sub
    End Class

    ''' <summary>Looks up the report definitions by type.</summary>
    Public Class SchedulerReports
        ''' <summary>
        ''' rptEOB gives "Explanation of Benefits" and every other type gives "Electronic Billing
        ''' Summary"; the e-billing constructor uses the result as the window and page title.
        ''' </summary>
        Public Function GetC1Report(ByVal type As ReportViewer.ReportType) As String
            Return If(type = ReportViewer.ReportType.rptEOB, "Explanation of Benefits", "Electronic Billing Summary")
        End Function
    End Class

    ''' <summary>Shows a report of the claims given in a print preview.</summary>
    Public Class ReportViewer
        Inherits Form

        Public Enum ReportType
            EBillingSummary
            rptEOB
        End Enum

        Private ReadOnly preview As New PrintPreviewControl With {.Dock = DockStyle.Fill, .Zoom = 1}
        Private ReadOnly document As New PrintDocument()
        Private ReadOnly table As New DataTable()
        Private ReadOnly title As String
        Private subtitle As String = ""
        ''' <summary>
        ''' The index of the next table row to draw carries over from page to page. It is reset to 0
        ''' at BeginPrint and in PrintReport, so each rendering starts at the first row.
        ''' </summary>
        Private printedRow As Integer

        ''' <summary>The EOB of the claim in gTempInteger1.</summary>
        Public Sub New(ByVal type As ReportType, ByVal PatientId As Integer, ByVal CaseId As Integer, ByVal parameters As Object, ByVal report As String)
            ' Lists the distribution lines of the claim whose id is in gTempInteger1, which the
            ' caller must set first. The left joins keep lines that have no payment detail, CPT
            ' code or insurance payment. Rows are ordered by date, then by distribution id.
            Me.New(report, "select a.distrib_dt as ""Date"", t.cpt_code as ""Code"", a.trans_code as ""Transaction"", a.transfer_to as ""Transfer To"", " &
                "p.check_insurance_no as ""Check"", a.trans_amt as ""Amount"", a.description as ""Note"" from insurance_payment_distribution a " &
                "left join patient_payment_detail d on a.detail_id = d.detail_id left join cpt_codes t on d.cpt_code_id = t.cpt_code_id " &
                "left join insurance_payments p on a.insurance_payment_id = p.insurance_payment_id " &
                "where a.claim_id = @claim order by a.distrib_dt, a.insurance_payment_distrib_id",
                New SqlParameter("@claim", SchedulerGlobals.globals.gTempInteger1))
            ' Reads the claim's header into subtitle, which PrintPage prints under the title on
            ' every page.
            Dim dr As SqlDataReader = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text,
                "select p.last_name + ', ' + p.first_name as patient, c.patient_id, c.patient_claim_no, c.insurance_level, i.name, c.from_dt, c.to_dt, c.total_amt, c.balance " &
                "from patient_claims c join patient p on c.patient_id = p.patient_id left join insurance i on c.insurance_id = i.insurance_id where c.claim_id = @claim",
                New SqlParameter("@claim", SchedulerGlobals.globals.gTempInteger1))
            ' With no claim row, the subtitle stays empty and PrintPage leaves its line out. A
            ' null from or to date prints as 01/01/0001, the Date.MinValue that dtNullToEmpty
            ' returns.
            If dr.Read() Then
                subtitle = swglobals.sNullToEmpty(dr("patient")) & "   Claim " &
                    SchedulerGlobals.globals.FormatClaimNumberByLevel(swglobals.intNullToEmpty(dr("patient_id")), swglobals.intNullToEmpty(dr("patient_claim_no")), 1, swglobals.sNullToEmpty(dr("insurance_level"))) &
                    "   " & swglobals.sNullToEmpty(dr("name")) & "   " & swglobals.dtNullToEmpty(dr("from_dt")).ToString("MM/dd/yyyy") & " - " & swglobals.dtNullToEmpty(dr("to_dt")).ToString("MM/dd/yyyy") &
                    "   Billed " & swglobals.decNullToZero(dr("total_amt")).ToString("N2") & "   Balance " & swglobals.decNullToZero(dr("balance")).ToString("N2")
            End If
            dr.Close()
        End Sub

        ''' <summary>The e-billing summary of the claims in ClaimIds.</summary>
        Public Sub New(ByVal type As ReportType, ByVal PatientId As Integer, ByVal CaseId As Integer, ByVal OfficeId As Integer,
                       ByVal FromDate As String, ByVal ToDate As String, ByVal ProviderId As Integer, ByVal StartDate As Object,
                       ByVal EndDate As Object, ByVal Amount1 As Decimal, ByVal Amount2 As Decimal, ByVal Amount3 As Decimal,
                       ByVal Rate1 As Double, ByVal Rate2 As Double, ByVal Amount4 As Decimal, ByVal ClaimIds As ArrayList, ByVal Filter As String)
            ' One parameter is built for each claim id: three ids give "in (@c0,@c1,@c2)", with
            ' @c0 to @c2 bound in list order to CInt of each id. "order by 2" sorts by the patient
            ' column.
            Me.New(SchedulerGlobals.globals.gSchedulerReports.GetC1Report(type),
                "select a.claim_id as ""Claim"", p.last_name + ', ' + p.first_name as ""Patient"", i.name as ""Insurance"", " &
                "a.insurance_level as ""Level"", a.status as ""Status"", a.total_amt as ""Billed"", a.balance as ""Balance"" " &
                "from patient_claims a join patient p on a.patient_id = p.patient_id left join insurance i on a.insurance_id = i.insurance_id " &
                "where a.claim_id in (" & String.Join(",", Enumerable.Range(0, ClaimIds.Count).Select(Function(i) "@c" & i)) & ") order by 2",
                ClaimIds.ToArray().Select(Function(id, i) New SqlParameter("@c" & i, CInt(id))).ToArray())
        End Sub

        ''' <summary>
        ''' Both public constructors share this. The whole result is loaded into table once, and
        ''' both the preview and PrintReport draw from it. The preview is added first, so it docks
        ''' last and fills what the Close button and the toolbar leave.
        ''' </summary>
        Private Sub New(ByVal reportTitle As String, ByVal sql As String, ByVal ParamArray params() As SqlParameter)
            title = reportTitle
            Text = reportTitle
            Size = New Size(900, 700)
            Controls.Add(preview)
            ' Set as CancelButton, it also answers Esc; its Cancel result closes a window shown
            ' with ShowDialog.
            Dim btnClose As New Button With {.Dock = DockStyle.Bottom, .Text = "Close", .DialogResult = DialogResult.Cancel}
            Controls.Add(btnClose)
            CancelButton = btnClose
            Dim bar As New ToolStrip()
            ' Print runs PrintReport, which renders its own pages instead of printing the
            ' preview's document.
            bar.Items.Add("Print", Nothing, AddressOf PrintReport)
            Controls.Add(bar)
            table.Load(dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, sql, params))
            ' Each print run of document, including the preview's, starts again at row 0.
            AddHandler document.BeginPrint, Sub() printedRow = 0
            AddHandler document.PrintPage, AddressOf PrintPage
            preview.Document = document
        End Sub

        ''' <summary>Prints to the default printer. The pages are drawn as images first (1/100 inch a pixel):
        ''' Mono's printer places text at the wrong scale.</summary>
        Private Sub PrintReport()
            Dim pages As New List(Of Bitmap)
            ' Letter paper at 100 pixels an inch: 850 by 1100 is 8.5 by 11 inches.
            Dim paper As New Rectangle(0, 0, 850, 1100)
            Dim args As PrintPageEventArgs
            printedRow = 0
            Do
                Dim bmp As New Bitmap(paper.Width, paper.Height)
                ' One pixel is then 1/100 inch, the unit that printing bounds use, so PrintPage's
                ' coordinates mean the same here as on a printer page.
                bmp.SetResolution(100, 100)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(Color.White)
                    ' Margins are 75 on each side: 75 + 700 + 75 = 850 and 75 + 950 + 75 = 1100.
                    args = New PrintPageEventArgs(g, New Rectangle(75, 75, 700, 950), paper, Nothing)
                    ' Calls PrintPage as the printer would. printedRow moves on after each page,
                    ' and the loop ends once a page leaves HasMorePages false. With 120 rows and
                    ' no subtitle, pages hold 50, 50 and 20 rows.
                    PrintPage(Me, args)
                End Using
                pages.Add(bmp)
            Loop While args.HasMorePages
            ' n is the next bitmap to send; each printer page draws one and asks for more while
            ' any are left.
            Dim n As Integer = 0
            Using pd As New PrintDocument With {.DocumentName = title}
                AddHandler pd.PrintPage, Sub(s, e)
                                             ' The bitmap is drawn into the 850 by 1100 rectangle,
                                             ' so it fills the page at its own size.
                                             e.Graphics.DrawImage(pages(n), paper)
                                             n += 1
                                             e.HasMorePages = n < pages.Count
                                         End Sub
                Try
                    pd.Print()
                Catch ex As InvalidPrinterException
                    MessageBox.Show(ex.Message, "Print", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
            End Using
        End Sub

        Private Sub PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            Dim font As New Font("Arial", 9)
            Dim y As Single = e.MarginBounds.Top
            ' Columns share the margin width equally, so 7 columns in 700 get 100 each; Math.Max
            ' keeps a table with no columns from dividing by zero.
            Dim width As Single = e.MarginBounds.Width / Math.Max(1, table.Columns.Count)
            e.Graphics.DrawString(title, New Font("Arial", 14, FontStyle.Bold), Brushes.Black, e.MarginBounds.Left, y)
            y += 30
            If subtitle <> "" Then
                e.Graphics.DrawString(subtitle, font, Brushes.Black, e.MarginBounds.Left, y)
                y += 24
            End If
            For c As Integer = 0 To table.Columns.Count - 1
                e.Graphics.DrawString(table.Columns(c).ColumnName, New Font(font, FontStyle.Bold), Brushes.Black, e.MarginBounds.Left + c * width, y)
            Next
            y += 20
            ' A row starts as long as its top is above the bottom margin.
            Do While printedRow < table.Rows.Count AndAlso y < e.MarginBounds.Bottom
                For c As Integer = 0 To table.Columns.Count - 1
                    Dim value As Object = table.Rows(printedRow)(c)
                    ' Decimals show as currency in the current culture and dates as MM/dd/yyyy;
                    ' anything else uses ToString, which leaves DBNull empty.
                    Dim text As String = If(TypeOf value Is Decimal, CDec(value).ToString("c"), If(TypeOf value Is Date, CDate(value).ToString("MM/dd/yyyy"), value.ToString()))
                    ' Cut to the column; Mono's printer drops text drawn into a layout rectangle.
                    Do While text.Length > 0 AndAlso e.Graphics.MeasureString(text, font).Width > width - 4
                        ' One character is dropped at a time until the text is 4 under the column
                        ' width, which is 96 in a 100-wide column.
                        text = text.Substring(0, text.Length - 1)
                    Loop
                    e.Graphics.DrawString(text, font, Brushes.Black, e.MarginBounds.Left + c * width, y)
                Next
                y += 18
                printedRow += 1
            Loop
            ' True while rows remain; the preview and PrintReport both keep asking for pages while
            ' it is true.
            e.HasMorePages = printedRow < table.Rows.Count
        End Sub
    End Class
End Namespace

Namespace SchedulerGlobals
    Partial Public Module globals
        ''' <summary>
        ''' A shared instance whose GetC1Report gives the e-billing report its title.
        ''' </summary>
        Public gSchedulerReports As New SchedulerShared.SchedulerReports

        Public Enum Search_Type
            ''' <summary>
            ''' Same value as PatientSearch.ScreenModeEnum.SearchForPatient.
            ''' </summary>
            Patient = 3
        End Enum
    End Module
End Namespace
