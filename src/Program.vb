' The start: reads the settings, opens the connections and shows the main window.
Imports Melralin.Solutions.globals

Module Program
    <STAThread()>
    Sub Main()
        Application.EnableVisualStyles()
        ' As .NET's own exception dialog does, an error in a screen is shown and the program goes on.
        AddHandler Application.ThreadException, Sub(s, e) MessageBox.Show(e.Exception.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        swglobals.gApplicationExeDirectory = Application.StartupPath
        swglobals.gnEmployeeId = My.Settings.EmployeeId
        swglobals.gTimeOffset = My.Settings.TimeOffset
        swglobals.gCMS1500ExportPath = My.Settings.CMS1500ExportPath
        SchedulerGlobals.globals.gRemaindersLessThanAmt = My.Settings.RemaindersLessThanAmt
        SchedulerGlobals.globals.gRemaindersLessThanAction = My.Settings.RemaindersLessThanAction
        SchedulerGlobals.globals.gRemaindersGreaterThanAmt = My.Settings.RemaindersGreaterThanAmt
        SchedulerGlobals.globals.gRemaindersGreaterThanAction = My.Settings.RemaindersGreaterThanAction
        For Each conn As SqlClient.SqlConnection In {swglobals.gDBConnection1, swglobals.gDBConnection2, swglobals.gDBConnection3}
            conn.ConnectionString = My.Settings.ConnectionString
            conn.Open()
        Next
        Application.Run(New MainWindow())
    End Sub
End Module
