''' <summary>
''' Dialog that turns the chosen combo position into an Action value stored in the form's Tag and
''' then closes, so the caller reads Tag after the form is gone. Positions 0 to 4 match the enum
''' values, and any other index leaves Tag unchanged.
''' </summary>
Public Class CMS1500Options

    Enum Action
        PrintScreen = 0
        PrintData = 1
        SaveToDisk = 2
        SavePDFToDisk = 3
        SaveToDiskAsPDF = 4
    End Enum

    Public Sub New()
        InitializeComponent()
        cmbAction.LoadComboBox()
    End Sub
    Private Sub pbRun_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbRun.Click
        If cmbAction.SelectedIndex = 0 Then
            Me.Tag = Action.PrintScreen
        ElseIf cmbAction.SelectedIndex = 1 Then
            Me.Tag = Action.PrintData
        ElseIf cmbAction.SelectedIndex = 2 Then
            Me.Tag = Action.SaveToDisk
        ElseIf cmbAction.SelectedIndex = 3 Then
            Me.Tag = Action.SavePDFToDisk
        ElseIf cmbAction.SelectedIndex = 4 Then
            Me.Tag = Action.SaveToDiskAsPDF
        End If

        Me.Close()
    End Sub
End Class
