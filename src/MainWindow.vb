' The main window: a menu of the billing screens, each opened in a tab.
Imports Melralin.Solutions.globals

Public Class MainWindow
    Inherits Form

    Private ReadOnly tabs As New TabControl With {.Dock = DockStyle.Fill}

    Public Sub New()
        Text = "Billing"
        Size = New Size(1280, 860)
        Dim menu As New MenuStrip()
        Dim claims = menu.Items.Add("Claims")
        Dim payments = menu.Items.Add("Payments")
        Dim eligibility = menu.Items.Add("Eligibility")
        Dim reports = menu.Items.Add("Reports")
        ' Each entry builds its form inside the click lambda, so every click creates a new screen
        ' instance in a new tab rather than reusing one already open.
        AddEntry(claims, "Manage Claims", Sub() Open(New ManageClaims(), "Manage Claims"))
        ' Patient entries show the search first, and the screen is only created once a patient is
        ' chosen, receiving that patient's id and name.
        AddEntry(claims, "Manage Claims for a Patient...", Sub() FindPatient(Sub(id, name) Open(New ManageClaims(id, name), "Claims: " & name)))
        AddEntry(claims, "Generate Claims", Sub() Open(New GenerateClaims(), "Generate Claims"))
        AddEntry(claims, "Create Fee History", AddressOf OpenCreateFeeHistory)
        AddEntry(claims, "Submit / Print Claims", Sub() Open(New SubmitPrintClaims(), "Submit / Print Claims"))
        AddEntry(claims, "View Batch Submissions", Sub() Open(New ViewBatchSubmissions(), "Batch Submissions"))
        AddEntry(claims, "Suspended Billing", Sub() Open(New SuspendedBilling(), "Suspended Billing"))
        AddEntry(claims, "Patient Lists Error Checking", Sub() Open(New PatientListsErrorChecking(), "Patient Lists Error Checking"))
        AddEntry(payments, "Insurance Payments", Sub() Open(New InsurancePayment(), "Insurance Payments"))
        ' Insurance mode passes 0 as the patient id, while the patient entry below passes the id
        ' picked in the search.
        AddEntry(payments, "Pay Claims (Insurance)", Sub() Open(New PayClaims("Insurance", 0), "Pay Claims (Insurance)"))
        AddEntry(payments, "Pay Claims (Patient)...", Sub() FindPatient(Sub(id, name) Open(New PayClaims("Patient", id), "Pay Claims: " & name)))
        AddEntry(payments, "Billing Responses (835)", Sub() Open(New BillingResponses(), "Billing Responses"))
        AddEntry(eligibility, "Scheduled Patients", Sub() Open(New UnverifiedPatients(1), "Scheduled Patients"))
        AddEntry(eligibility, "Unverified Patients", Sub() Open(New UnverifiedPatients(2), "Unverified Patients"))
        AddEntry(eligibility, "Verification Responses (271)", Sub() Open(New Insurance_Verification_Responses(), "Verification Responses"))
        AddEntry(reports, "Accounts Receivable", Sub() Open(New AccountsReceivable(), "Accounts Receivable"))
        ' The Fill-docked tabs are added before the menu, which puts them in front in z-order, so
        ' the menu takes its top strip first and the tabs fill what is left. Reversing the order
        ' would leave tab headers under the menu.
        Controls.Add(tabs)
        Controls.Add(menu)
        MainMenuStrip = menu
        swglobals.gMainTabs = tabs
    End Sub

    Private Sub AddEntry(ByVal parent As ToolStripMenuItem, ByVal caption As String, ByVal action As Action)
        ' The click handler ignores sender and event args and just runs the stored action.
        parent.DropDownItems.Add(caption, Nothing, Sub(s, e) action())
    End Sub

    Private Sub Open(ByVal f As Form, ByVal title As String)
        swglobals.AddNewTabPage(f, title, 0, False)
    End Sub

    ''' <summary>
    ''' Fee history reuses the claim generation screen, switched by CreateFeeHistoryOnly before it
    ''' is placed in its tab.
    ''' </summary>
    Private Sub OpenCreateFeeHistory()
        Dim f As New GenerateClaims()
        f.CreateFeeHistoryOnly()
        Open(f, "Create Fee History")
    End Sub

    ' The patient search dialog hands back the chosen patient.
    Private Sub FindPatient(ByVal chosen As Action(Of Integer, String))
        Dim search As New Melralin.Solutions.chirowrite.patient.PatientSearch(SchedulerGlobals.globals.Search_Type.Patient)
        ' The callback runs only if the dialog raises PatientReferral. Closing it without a choice
        ' opens nothing, and ShowDialog blocks until the dialog closes.
        AddHandler search.PatientReferral, Sub(id As Integer, name As String) chosen(id, name)
        search.ShowDialog(Me)
    End Sub
End Class
