' A form for adding or editing a single insurance payment record, built on a base form whose
' overridable hooks it fills in. The constructor loads the four combo boxes and titles the window
' from the ID it is given. LoadComplete sets defaults for new records, GetNewKey assigns the
' record key, and ValidateForm checks the required fields. After a save, the Populate event is
' raised for subscribers.
Option Explicit On

Imports melralin.solutions.globals

Partial Public Class InsurancePaymentEdit

    Public Event Populate()
    Private _patientId As Integer

    Public Sub New(ByVal InsurancePaymentId As Integer)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        cmbInsurance.LoadComboBox()
        cmbOfficeId.LoadComboBox()
        cmbPaymentMethod.LoadComboBox()
        cmbStatus.LoadComboBox()

        ' An ID of 0 means a new record; any other value is treated as editing.
        If InsurancePaymentId = 0 Then
            Me.Text = "Add New Insurance Payment"
        Else
            Me.Text = "Edit Existing Insurance Payment"
        End If

        ' For a new record this shows 0 until GetNewKey replaces it.
        Me.txtInsurancePaymentId.Text = InsurancePaymentId.ToString() 'always send ID from previous screen

        Me.dtpPaymentDate.bSkipValueChangedFormating = True

    End Sub

    Public Overrides Function LoadComplete(ByVal NewForm As Boolean) As Boolean

        'set default VALUE
        Me.dtpPaymentDate.bInitializing = False
        Me.dtpPaymentDate.bStayFalse = False
        Me.dtpPaymentDate.Checked = True

        If Me.bNew Then
            'DefaultForm Values


            Me.cmbStatus.Text = "Unallocated"
            ' A new payment starts as "Unallocated", and the status cannot be changed here.
            Me.cmbStatus.Enabled = False

            Me.dtpPaymentDate.Value = Today

            Me.cmbOfficeId.SelectedValue = 1

        End If

        Return True

    End Function

    Public Overrides Function SaveComplete() As Boolean
        RaiseEvent Populate()
        Return True
    End Function

    Public Overrides Function GetNewKey() As Boolean

        'Get the next account number and set it.
        Dim newKey As Integer
        newKey = swglobals.GetKey(Me.ZTableName, "insurance_payment_id")
        Me.txtInsurancePaymentId.Text = newKey.ToString()

        ' Writing the key into the current bound row puts it in the saved record, not only on
        ' screen.
        Me.BindingContext(Me.myDataset, Me.ZTableName).Current("insurance_payment_id") = newKey

        Return True
    End Function

    Public Overrides Function SaveBegin() As Boolean
        Return True

    End Function

    ''' <summary>
    ''' Every check only queues a message through AddErrorMessage; the function itself returns True
    ''' in all cases.
    ''' </summary>
    Public Overrides Function ValidateForm() As Boolean

        If Me.txtAmount.Text = Nothing Then
            Me.AddErrorMessage("Please enter an amount for the 'Total Amount' field.")
        End If

        If Me.cmbPaymentMethod.Text = "" Then
            Me.AddErrorMessage("Please enter a value for the 'Payment Method' field.")
        End If

        If Me.cmbInsurance.Text = "" Then
            Me.AddErrorMessage("Please enter an insurance company.")
        End If

        ' A blank interest amount becomes "0" instead of raising an error.
        If Me.txtInterestPaid.Text = "" Then
            txtInterestPaid.Text = "0"
        End If

        Return True
    End Function

End Class
