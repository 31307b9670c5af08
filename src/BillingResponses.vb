' Lists the EDI 835 response files found in a configured folder, summarises each one in a grid,
' and lets the user open, archive or print the selected file. On load, the folder paths and
' auto-processing flag are read from the database first, because listing and parsing both depend
' on them. LoadFiles then adds one grid row per file, and ProcessFiles parses each row's file to
' fill the totals and the status column. The open, archive and PDF actions all work on the grid's
' currently selected row, and the archive action moves that file into the processed folder.
Imports Melralin.Solutions.globals
Imports Melralin.Solutions.swdbhelper
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO

Public Class BillingResponses

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private electronic_response_path As String

    Private _parser As EDI_835_Parser.Parser

    Private ediChecks As List(Of EDI_835_Parser.Checks)
    Private ediClaims As List(Of EDI_835_Parser.Claims)
    Private ediLineItems As List(Of EDI_835_Parser.LineItems)

    ''' <summary>
    ''' True only when billing_settings.auto_edi835 is exactly "Y"; it changes the open button's
    ''' caption and is passed on to the viewer.
    ''' </summary>
    Private autoEdi835Processing As Boolean
    Private moveToFolder As String

    ''' <summary>
    ''' Splits the column captions over two lines and sizes the header row to fit them. The settings
    ''' must load before LoadFiles and ProcessFiles, which read electronic_response_path and
    ''' moveToFolder.
    ''' </summary>
    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean

        fgElectronicResponses.Cols("Claims").Caption = "# of" & vbNewLine & "Claims"
        fgElectronicResponses.Cols("Denied").Caption = "#" & vbNewLine & "Denied"
        fgElectronicResponses.Cols("Partial").Caption = "#" & vbNewLine & "Partial"
        fgElectronicResponses.Cols("AmtCharged").Caption = "Amt" & vbNewLine & "Charged"
        fgElectronicResponses.Cols("Paid").Caption = "Amt" & vbNewLine & "Paid"

        fgElectronicResponses.AutoSizeRow(0)


        GetBillingSettings()
        LoadFiles()
        ProcessFiles()

        If autoEdi835Processing = True Then
            btProcess.Text = "Process"
        End If

        Return True

    End Function

    Public Sub LoadFiles()

        Dim dir As String()
        Dim file As String
        Dim rw As C1.Win.C1FlexGrid.Row

        ' In VB a string compared with Nothing treats Nothing as empty, so an empty path also gets
        ' the "not set" message.
        If electronic_response_path <> Nothing Then

            If Directory.Exists(electronic_response_path) Then

                btProcess.Enabled = True

                dir = Directory.GetFiles(electronic_response_path)

                For Each file In dir

                    rw = fgElectronicResponses.Rows.Add
                    ' FileWithPath keeps the full path for parsing, while "Response File" shows
                    ' the name relative to the folder; for folder "resp", the file "resp\a.835" is
                    ' shown as "a.835".
                    rw("FileWithPath") = file
                    rw("Response File") = file
                    rw("Response File") = rw("Response File").Replace(electronic_response_path & Path.DirectorySeparatorChar, "")
                    rw("Date") = System.IO.File.GetLastWriteTime(file)

                Next

            Else

                btArchive.Enabled = False
                btProcess.Enabled = False
                MsgBox("The path does not exists.")

            End If


        Else
            MsgBox("Electronic response path has not been set.")
        End If


    End Sub

    ''' <summary>
    ''' Row 0 is the header row, so cnt skips it and every later row is one listed file.
    ''' </summary>
    Public Sub ProcessFiles()

        Dim row As C1.Win.C1FlexGrid.Row
        Dim cnt = 0
        Dim file As String
        Dim checkAmount As Decimal = 0
        Dim chargedAmt As Decimal = 0
        Dim claimCount As Integer = 0
        Dim deniedCount As Integer = 0
        Dim payer As String
        Dim totalPaid As Decimal = 0

        For Each row In fgElectronicResponses.Rows

            If cnt > 0 Then

                file = row("FileWithPath")

                Try

                    _parser = New EDI_835_Parser.Parser(file, moveToFolder)
                    _parser.Parse()

                    ediChecks = _parser.GetEDIChecks
                    ediClaims = _parser.GetEDIClaims

                    ' Both columns get the number of checks (payments) found in the file.
                    row("Payors") = ediChecks.Count
                    row("Payments") = ediChecks.Count
                    ' This value is replaced by claimCount below once the claims have been
                    ' totalled.
                    row("Claims") = BillingResponseViewer.GetClaimsCount(ediClaims)

                    checkAmount = 0
                    chargedAmt = 0
                    totalPaid = 0
                    claimCount = 0
                    deniedCount = 0
                    payer = ""

                    For Each ediCheck As EDI_835_Parser.Checks In ediChecks
                        checkAmount = checkAmount + ediCheck.CheckAmount
                        ' When a file holds several checks, the payer shown is the last check's
                        ' payer.
                        payer = ediCheck.PayerName
                    Next

                    For Each ediClaim As EDI_835_Parser.Claims In ediClaims

                        ' The running total is kept as a Decimal, so cents are kept.
                        chargedAmt = chargedAmt + ediClaim.ChargeAmt
                        totalPaid = totalPaid + ediClaim.PaidAmt
                        claimCount = claimCount + 1
                        ' Claims whose paid-by code is "4" are counted as denied.
                        If ediClaim.PaidByCode = "4" Then
                            deniedCount = deniedCount + 1
                        End If

                    Next


                    ' The Paid column shows the sum of check amounts; for example, 1234.5 is
                    ' formatted as "1,234.50".
                    row("Paid") = Format(checkAmount, "###,##0.00")
                    row("AmtCharged") = Format(chargedAmt, "###,##0.00")
                    row("Claims") = claimCount
                    row("Denied") = deniedCount
                    row("Payer") = payer

                    ' A file that parses but has no claims is flagged the same way as one that
                    ' throws, and -9999 marks both cases in the count columns.
                    If claimCount = 0 Then
                        row("Payer") = "*** INVALID FILE"
                        row("Claims") = -9999
                        row("Denied") = -9999

                    End If

                Catch ex As Exception

                    row("Payer") = "*** INVALID FILE"
                    row("Claims") = -9999
                    row("Denied") = -9999
                End Try


                ' The status lookup runs for every data row, including invalid ones.
                GetFileStatus(row)
            End If

            cnt = cnt + 1

        Next

        ' A cnt of 1 or less means the grid has only its header row, so there is nothing to act
        ' on.
        If cnt <= 1 Then
            btArchive.Enabled = False
            btProcess.Enabled = False
            btPDF.Enabled = False
        End If

    End Sub

    Private Sub GetBillingSettings()
        Dim rdr As SqlDataReader
        Dim sqlStatement As String
        ' Only settings row 1 is read; if it is missing, the path fields stay Nothing and
        ' LoadFiles reports the path as not set.
        sqlStatement = "SELECT electronic_response_path, auto_edi835, processed_edi835_path FROM  billing_settings WHERE billing_settings_id = 1"
        rdr = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, sqlStatement)

        Do While rdr.Read

            electronic_response_path = swglobals.sNullToEmpty(rdr.Item("electronic_response_path"))
            txtLocation.Text = electronic_response_path

            moveToFolder = swglobals.sNullToEmpty(rdr.Item("processed_edi835_path"))

            If (swglobals.sNullToEmpty(rdr.Item("auto_edi835")) = "Y") Then

                autoEdi835Processing = True

            Else
                autoEdi835Processing = False
            End If

        Loop

        rdr.Close()
    End Sub

    ''' <summary>
    ''' This handler is attached to btProcess, so that button opens the selected file in the viewer.
    ''' </summary>
    Private Sub btOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btProcess.Click
        OpenEDI835()

    End Sub

    Public Sub OpenEDI835()

        ' Row is 0 for the header and negative when nothing is selected, so only a data row opens
        ' the viewer.
        If fgElectronicResponses.Row > 0 Then

            Dim viewer As New BillingResponseViewer(Me.electronic_response_path, fgElectronicResponses(fgElectronicResponses.Row, "Response File").ToString, moveToFolder, autoEdi835Processing)
            Call CenterWindowInTab(viewer)
            viewer.Show()
        End If

    End Sub

    Private Sub btArchive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btArchive.Click
        MoveToProcessed()

    End Sub

    Public Sub MoveToProcessed()

        ' Nothing happens unless a data row is selected.
        If fgElectronicResponses.Row < 1 Then
            Exit Sub
        End If

        If fgElectronicResponses(fgElectronicResponses.Row, "Status") = "Unprocessed" Then
            If MessageBox.Show("This file is not processed. Do you want to archive it anyway?", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
            Else
                Exit Sub
            End If
        End If

        ' Both paths are rebuilt from the displayed relative name, so the file is looked up under
        ' the response folder itself.
        Dim fullSourceFile As String = electronic_response_path & "\" & fgElectronicResponses(fgElectronicResponses.Row, "Response File").ToString
        Dim fullDestinationfile As String = (moveToFolder & "\" & fgElectronicResponses(fgElectronicResponses.Row, "Response File").ToString)

        Try

            If Not File.Exists(fullSourceFile) Then

                ' A missing source with an archived copy already present just hides the row.
                If File.Exists(fullDestinationfile) Then
                    fgElectronicResponses.Rows.Item(fgElectronicResponses.Row).Visible = False
                    Exit Sub
                End If

                ' Otherwise a missing source is replaced by an empty file, so the move still
                ' succeeds and the row is hidden.
                Dim fs As FileStream = File.Create(fullSourceFile)
                fs.Close()

            End If

            ' overwrite if already exists
            If File.Exists(fullDestinationfile) Then
                ' File.Move throws if the destination already exists, so an older archived copy is
                ' removed first.
                File.Delete(fullDestinationfile)
            End If

            File.Move(fullSourceFile, fullDestinationfile)

            If File.Exists(fullSourceFile) Then
                File.Delete(fullSourceFile)
            End If

            ' Hide
            fgElectronicResponses.Rows.Item(fgElectronicResponses.Row).Visible = False

        Catch ex As Exception

            ' On any failure the row stays visible, so the user can retry.
            MsgBox("There was a problem when removing the processed file")

        End Try

    End Sub

    ''' <summary>
    ''' Sets the row's Status to the status recorded in edi_835_files for a file of that name, or to
    ''' "Unprocessed" when there is no match or the value is blank. If several records match, the
    ''' last one read wins.
    ''' </summary>
    Private Sub GetFileStatus(ByVal _row As C1.Win.C1FlexGrid.Row)

        Dim rdr As SqlDataReader
        Dim found = False

        _row("Status") = "Unprocessed"

        Dim sqlStatement As String = "SELECT file_id, status " & _
                        "FROM  edi_835_files " & _
                        "WHERE file_name = '" & _row("Response File").ToString.Replace("'", "''") & "' "

        rdr = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, sqlStatement)

        Do While rdr.Read

            _row("Status") = swglobals.sNullToEmpty(rdr.Item("status"))
            If _row("Status") = "" Then
                _row("Status") = "Unprocessed"
            End If

        Loop

        rdr.Close()

    End Sub

    ''' <summary>
    ''' Re-parses the selected file from the response folder and asks the parser for a PDF report
    ''' named after it. Any error, including having no row selected, ends in the message box.
    ''' </summary>
    Private Sub GeneratePDF()

        Try

            _parser = New EDI_835_Parser.Parser(electronic_response_path + "\" + fgElectronicResponses(fgElectronicResponses.Row, "Response File"), moveToFolder)
            _parser.Parse()

            _parser.GeneratePDFReport(CStr(fgElectronicResponses(fgElectronicResponses.Row, "Response File")), True)

        Catch ex As Exception
            MsgBox("Error on PDF viewer: ")
        End Try

    End Sub

    Private Sub btPDF_Click(sender As Object, e As EventArgs) Handles btPDF.Click
        Call GeneratePDF()

    End Sub

End Class
