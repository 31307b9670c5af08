Imports Melralin.Solutions.swListpane
Imports Melralin.Solutions.swdbhelper
Imports Melralin.Solutions.Globals.swglobals

Public Class ViewBatchSubmissions
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard
    Dim ClaimOpen As Image
    Dim ClaimPrintImage As Image
    Dim ClaimElectronicImage As Image
    Dim _HostedControls As New ArrayList
    Dim claimGenerator As New Edi5010Generator
    Dim claimID As New ArrayList 'stores the claimIDs for the batch
    Dim claimData As New ArrayList 'stores the claimformat information

    Public Sub New()
        '-- override event handlers here

        MyBase.New()
        Me.InitializeComponent()

        dtpFromDate.bSkipValueChangedFormating = True
        dtpToDate.bSkipValueChangedFormating = True

    End Sub
    Private Sub Populate()
        Dim row As C1.Win.C1FlexGrid.Row
        Dim dr As SqlClient.SqlDataReader
        Dim sSQL As String
        Dim params As New List(Of SqlClient.SqlParameter)


        ' Clear out fgClaimList
        fgClaimsList.Rows.RemoveRange(1, fgClaimsList.Rows.Count - 1)
        ' Row 0 is the header and is kept by the clear above. Spill lets long text run into empty
        ' neighbouring cells.
        fgClaimsList.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Spill

        sSQL = "select distinct h.batch_name, h.batch_id, h.total_claims, h.create_dt "
        sSQL &= " from submitted_edi_file h "
        ' With the box unchecked, no WHERE clause is added and every batch is listed.
        If cbUseDates.Checked Then
            sSQL &= "where h.create_dt >= @FromDate and h.create_dt < @ToDate "
            params.Add(New SqlClient.SqlParameter("@FromDate", dtpFromDate.Value.Date))
            ' Both bounds are cut to midnight; the upper bound is the midnight after the To date
            ' and is excluded, so the whole To date is included.
            params.Add(New SqlClient.SqlParameter("@ToDate", dtpToDate.Value.Date.AddDays(1)))
        End If

        sSQL &= " order by h.create_dt "

        ' The parameter array is empty when dates are not used, which matches the SQL having no
        ' placeholders.
        dr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSQL, params.ToArray())

        While dr.Read
            row = fgClaimsList.Rows.Add
            ' These keys must match the column names in ColumnInfo. The helpers turn database
            ' nulls into empty cells.
            row("Batch ID") = intNullToEmpty(dr("Batch_id"))
            row("File Name") = sNullToEmpty(dr("Batch_name"))
            row("Total Claims") = intNullToEmpty(dr("total_claims"))
            row("Date") = dtNullToEmpty(dr("create_dt"))
        End While
        dr.Close()

    End Sub
    Private Sub GenerateClaimIdArray()

        Dim i As Integer
        i = 1 'start at 1 because 0 is labelled "Header" and would be ignored

        Dim startI As Integer = 0 'this is the value of the batch value we are looking for
        Dim temp As New ArrayList
        While i < Me.fgClaimsList.Rows.Count
            ' Each row is compared with the Batch ID of the currently selected row, so a row must
            ' be selected first.
            If Me.fgClaimsList(i, "Batch ID") = Me.fgClaimsList(Me.fgClaimsList.Row, "Batch ID") Then
                If (Me.fgClaimsList(i, "Status") = "Filed") Then
                    claimID.Add(Me.fgClaimsList(i, "ClaimId"))
                End If
            End If
            i += 1
        End While

    End Sub

    Private Sub RemoveHostedControls()
        Dim i As Integer = _HostedControls.Count - 1

        ' Each control is removed from the grid before it is disposed, and the list is cleared
        ' only after all are gone.
        While i >= 0
            fgClaimsList.Controls.Remove(CType(_HostedControls.Item(i), HostedControl)._ctl)
            CType(_HostedControls.Item(i), HostedControl)._ctl.Dispose()
            i -= 1
        End While

        _HostedControls.Clear()
    End Sub

    ''' <summary>
    ''' Format function for claim number.
    ''' </summary>
    ''' <param name="PatientId">Patient Id as passed in</param>
    ''' <param name="PatientClaimNo">Patient Claim number as passed in.</param>
    ''' <param name="Format">Format, 1 or another value to determine output format.</param>
    ''' <returns>Format 1 generates "MMMMMM-NNNN", any other format generates "MMMMMMXNNNN"</returns>
    ''' <remarks></remarks>
    Private Function FormatClaimNumber(ByVal PatientId As Integer, ByVal PatientClaimNo As Integer, ByVal Format As Integer) As String

        Dim sMRN As String = ""
        Dim sSeq As String = ""
        Dim sClaimNumber As String = ""

        ' The ID is left-padded to 6 digits and the sequence to 4; longer values keep only their
        ' rightmost digits. For example, 42 and 7 give "000042-0007" in format 1.
        sMRN = Strings.Right("00000" & PatientId.ToString, 6)
        sSeq = Strings.Right("000" & PatientClaimNo.ToString, 4)

        If Format = 1 Then
            sClaimNumber = sMRN & "-" & sSeq
        Else
            sClaimNumber = sMRN & "X" & sSeq
        End If

        Return sClaimNumber
    End Function


#Region "Overridden Methods from Standard Form"
    ''' <summary>
    ''' This method overrides the base version it is called by the standard forms framework
    ''' after all of the screen pieces are loaded. Place updates here, to overrides the database
    ''' values with values that need to be reproduced each time (i.e. CurrentDateTime)
    ''' </summary>
    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean
        ' The images are set here, after the framework has finished loading the screen pieces.
        ClaimOpen = My.Resources.Add
        ClaimElectronicImage = My.Resources.Lightning
        ClaimPrintImage = My.Resources.Print
        Return True
    End Function

#End Region

    Private Sub ViewBatchSubmissions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Populate()
    End Sub

    Private Sub fgClaimsList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fgClaimsList.Click
    End Sub
    Private Sub pbViewFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbViewFile.Click
        ' Row 0 is the header, and -1 means no selection; both open nothing.
        If fgClaimsList.Row > 0 Then
            Dim claims As New RegenerateSubmissions(fgClaimsList.Item(Me.fgClaimsList.Row, "Batch ID"), CType(Me.fgClaimsList.Item(Me.fgClaimsList.Row, "File Name"), String))
            claims.StartPosition = FormStartPosition.CenterScreen
            claims.ShowDialog()
        End If
    End Sub

    Private Sub pbSearchClaims_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSearchClaims.Click
        Me.Populate()
    End Sub

    Private Sub btnPatientSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim psearch As New Melralin.Solutions.chirowrite.patient.PatientSearch(Melralin.Solutions.chirowrite.patient.PatientSearch.ScreenModeEnum.SearchForPatient)

        Call CenterWindowInTab(psearch)
        AddHandler psearch.PatientReferral, AddressOf PatientReferral
        psearch.Show()

    End Sub
    Private Sub PatientReferral(ByVal PatientId As Integer, ByVal PatientName As String)
    End Sub

    Private Sub cbUseDates_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbUseDates.CheckedChanged
    End Sub

    Private Sub btSendFTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

End Class
