' Implements a form that lists the files in a response folder read from billing settings and
' parses a clicked file with EDI271Parser to fill a patient grid. On Apply, it moves the selected
' file into an archive folder. The constructor must load the settings before Load fills the file
' list, because both folder paths come only from those settings.
Imports System.IO

Public Class Insurance_Verification_Responses
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard
    Private electronic_response_path As String
    Private parser As EDI271Parser
    Private moveToFolder As String = ""

    Public Sub PopulateFile()
        ' Setting the count to 1 keeps only the header row, so each call replaces the listing
        ' instead of appending to it.
        fgFileList.Rows.Count = 1
        ' In Visual Basic, comparing a String with Nothing treats Nothing as empty, so an empty
        ' setting also takes the Else branch.
        If electronic_response_path <> Nothing Then
            If System.IO.Directory.Exists(electronic_response_path) Then
                Dim response_files() As String = System.IO.Directory.GetFiles(electronic_response_path)
                Dim item As C1.Win.C1FlexGrid.Row
                Dim file As String
                For Each file In response_files
                    item = fgFileList.Rows.Add()
                    item("Response File") = file
                    ' Strips the folder prefix so the grid shows only the file name, for example
                    ' "C:\in\a.271" with path "C:\in" becomes "a.271".
                    item.Item("Response File") = item.Item("Response File").Replace(electronic_response_path & Path.DirectorySeparatorChar, "")
                    item("Date") = System.IO.Directory.GetCreationTime(file)
                Next
            Else
                MsgBox("The path does not exists.")
            End If
        Else
            MsgBox("Electronic response path has not been set.")
        End If
    End Sub

    Public Sub GetBillingSetings()
        Dim sSelect As String = ""
        Dim dr As SqlClient.SqlDataReader
        sSelect = "SELECT edi270_processed_path, edi_processed271 FROM billing_settings WHERE billing_settings_id = 1"
        dr = melralin.solutions.swdbhelper.dbHelper.ExecuteReader(melralin.solutions.globals.swglobals.gDBConnection1, System.Data.CommandType.Text, sSelect)
        ' With no matching row, both fields keep their earlier values: Nothing for the response
        ' path and "" for the archive folder.
        Do While dr.Read()
            electronic_response_path = melralin.solutions.globals.swglobals.sNullToEmpty(dr("edi270_processed_path"))
            moveToFolder = melralin.solutions.globals.swglobals.sNullToEmpty(dr("edi_processed271"))
        Loop
        dr.Close()
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        GetBillingSetings()
        ' The parser is created once and reused for every file clicked in the list.
        Me.parser = New EDI271Parser()
    End Sub

    Private Sub Insurance_Verification_Responses_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.PopulateFile()
    End Sub

    Private Sub PopulatePatient()

        Me.fgPatientList.Rows.Count = 1
        Dim item As C1.Win.C1FlexGrid.Row
        For Each response As melralin.solutions.globals.swglobals.EDI271ResponseStruct In Me.parser.ResponseList()
            item = Me.fgPatientList.Rows.Add()
            item.Item("First Name") = response.first_name
            item.Item("Last Name") = response.last_name
            item.Item("Insurance") = response.insurance
            item.Item("Ins. Policy No") = response.InsuredPolicyNo
            item.Item("Status") = response.status
            item.Item("insurance_id") = response.insurance_id
        Next

    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Apply()
    End Sub


    Private Sub fgFileList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fgFileList.Click
        ' Rebuilds the full path from the file name stored in the currently selected row.
        Me.parser.Parse(electronic_response_path + "\" + fgFileList(fgFileList.Row(), "Response File"))
        Me.parser.StartParsing()
        Me.PopulatePatient()
        ' Runs only after the grid has been filled from ResponseList, so the responses are shown
        ' before the reset.
        Me.parser.ResetResponses()
    End Sub

    Public Sub MoveToProcessed()
        ' Both the source path and the archive path are built from the file name in the selected
        ' row.
        Dim file_path As String = electronic_response_path & "\" & fgFileList(fgFileList.Row(), "Response File").ToString
        Dim moved_file_path As String = Me.moveToFolder & "\" & fgFileList(fgFileList.Row(), "Response File").ToString
        Try
            ' When the source is gone, an archived copy already present is kept and the list is
            ' refreshed; otherwise an empty file is created, so the move below has a source to take.
            If Not File.Exists(file_path) Then
                If File.Exists(moved_file_path) Then
                    Me.fgFileList.Rows.Count = 1
                    Me.PopulateFile()
                    Exit Sub
                End If
                Dim myFile As FileStream = File.Create(file_path)
                myFile.Close()
            End If

            ' File.Move throws if the destination already exists, so an earlier archived copy is
            ' removed first.
            If File.Exists(moved_file_path) Then
                File.Delete(moved_file_path)
            End If
            System.IO.File.Move(file_path, moved_file_path)
            If File.Exists(file_path) Then
                File.Delete(file_path)
            End If
            ' Refreshes the list so the moved file no longer appears.
            Me.fgFileList.Rows.Count = 1
            Me.PopulateFile()
        Catch ex As Exception
            ' Any failure in the block above shows this message and leaves the grid unrefreshed.
            MsgBox("There was a problem when removing the processed file")
        End Try
    End Sub

    Private Sub Apply()
        ' An empty archive path also equals Nothing here, so no move is attempted until the
        ' setting is filled in.
        If Not Me.moveToFolder = Nothing Then
            Me.MoveToProcessed()
        Else
            MsgBox("Archived path for EDI 271 has not been set on billing settings.")
        End If
    End Sub

End Class
