<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InsurancePaymentEdit
    Inherits melralin.solutions.swfrmStandardSave.swfrmStandardSave

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtInsurancePaymentId = New Melralin.Solutions.swWindowControls.swTextBox
        Me.txtCheckNo = New Melralin.Solutions.swWindowControls.swTextBox
        Me.txtAmount = New Melralin.Solutions.swWindowControls.swTextBox
        Me.cmbPaymentMethod = New Melralin.Solutions.swWindowControls.swComboBox
        Me.SwLabel3 = New Melralin.Solutions.swWindowControls.swLabel
        Me.dtpPaymentDate = New Melralin.Solutions.swWindowControls.swDateTimePicker
        Me.cmbInsurance = New Melralin.Solutions.swWindowControls.swComboBox
        Me.txtClaimReferenceNo = New Melralin.Solutions.swWindowControls.swTextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.cmbStatus = New Melralin.Solutions.swWindowControls.swComboBox
        Me.SwLabel1 = New Melralin.Solutions.swWindowControls.swLabel
        Me.cmbOfficeId = New Melralin.Solutions.swWindowControls.swComboBox
        Me.lblOffice = New System.Windows.Forms.Label
        Me.SwTextBox1 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtInterestPaid = New Melralin.Solutions.swWindowControls.swTextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.SwLabel2 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtMessage = New Melralin.Solutions.swWindowControls.swTextBox
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Size = New System.Drawing.Size(80, 457)
        '
        'swButtonClose
        '
        Me.swButtonClose.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(86, 17)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(69, 16)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Insurance:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(86, 86)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Ins. ID/Check #:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(87, 177)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 16)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Total Paid:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(85, 267)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 16)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Payment Date:"
        '
        'txtInsurancePaymentId
        '
        Me.txtInsurancePaymentId.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtInsurancePaymentId.EnableSpellChecking = False
        Me.txtInsurancePaymentId.Location = New System.Drawing.Point(473, 111)
        Me.txtInsurancePaymentId.MaxLength = 50
        Me.txtInsurancePaymentId.Name = "txtInsurancePaymentId"
        Me.txtInsurancePaymentId.Size = New System.Drawing.Size(48, 24)
        Me.txtInsurancePaymentId.TabIndex = 93
        Me.txtInsurancePaymentId.Visible = False
        Me.txtInsurancePaymentId.Z_Val_FieldReference = Nothing
        Me.txtInsurancePaymentId.Z_Val_MaskEdit = ""
        Me.txtInsurancePaymentId.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtInsurancePaymentId.Z_Val_Required = False
        Me.txtInsurancePaymentId.Z_Val_ShowErrorIcon = False
        Me.txtInsurancePaymentId.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtInsurancePaymentId.Z_Val_ValidText = Nothing
        Me.txtInsurancePaymentId.ZColumnName = "insurance_payment_id"
        Me.txtInsurancePaymentId.ZControlId = 0
        Me.txtInsurancePaymentId.ZDataType = "number"
        Me.txtInsurancePaymentId.ZIsKey = True
        Me.txtInsurancePaymentId.ZNotesMiscKey = False
        Me.txtInsurancePaymentId.ZScreenPartId = 0
        Me.txtInsurancePaymentId.ZTableName = ""
        '
        'txtCheckNo
        '
        Me.txtCheckNo.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtCheckNo.EnableSpellChecking = False
        Me.txtCheckNo.Location = New System.Drawing.Point(207, 81)
        Me.txtCheckNo.MaxLength = 50
        Me.txtCheckNo.Name = "txtCheckNo"
        Me.txtCheckNo.Size = New System.Drawing.Size(128, 24)
        Me.txtCheckNo.TabIndex = 5
        Me.txtCheckNo.Z_Val_FieldReference = Nothing
        Me.txtCheckNo.Z_Val_MaskEdit = ""
        Me.txtCheckNo.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtCheckNo.Z_Val_Required = False
        Me.txtCheckNo.Z_Val_ShowErrorIcon = False
        Me.txtCheckNo.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtCheckNo.Z_Val_ValidText = Nothing
        Me.txtCheckNo.ZColumnName = "check_insurance_no"
        Me.txtCheckNo.ZControlId = 0
        Me.txtCheckNo.ZDataType = ""
        Me.txtCheckNo.ZIsKey = False
        Me.txtCheckNo.ZNotesMiscKey = False
        Me.txtCheckNo.ZScreenPartId = 0
        Me.txtCheckNo.ZTableName = ""
        '
        'txtAmount
        '
        Me.txtAmount.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtAmount.EnableSpellChecking = False
        Me.txtAmount.Location = New System.Drawing.Point(208, 172)
        Me.txtAmount.MaxLength = 50
        Me.txtAmount.Name = "txtAmount"
        Me.txtAmount.Size = New System.Drawing.Size(128, 24)
        Me.txtAmount.TabIndex = 11
        Me.txtAmount.Z_Val_FieldReference = Nothing
        Me.txtAmount.Z_Val_MaskEdit = ""
        Me.txtAmount.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtAmount.Z_Val_Required = False
        Me.txtAmount.Z_Val_ShowErrorIcon = False
        Me.txtAmount.Z_Val_ValidationMode = CType(1, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtAmount.Z_Val_ValidText = "0123456789.-"
        Me.txtAmount.ZColumnName = "amount"
        Me.txtAmount.ZControlId = 0
        Me.txtAmount.ZDataType = "Decimal"
        Me.txtAmount.ZIsKey = False
        Me.txtAmount.ZNotesMiscKey = False
        Me.txtAmount.ZScreenPartId = 0
        Me.txtAmount.ZTableName = ""
        '
        'cmbPaymentMethod
        '
        Me.cmbPaymentMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPaymentMethod.Location = New System.Drawing.Point(207, 141)
        Me.cmbPaymentMethod.Name = "cmbPaymentMethod"
        Me.cmbPaymentMethod.Size = New System.Drawing.Size(128, 26)
        Me.cmbPaymentMethod.TabIndex = 9
        Me.cmbPaymentMethod.ZColumnName = "payment_method"
        Me.cmbPaymentMethod.ZComboBoxId = -111
        Me.cmbPaymentMethod.ZControlId = 0
        Me.cmbPaymentMethod.ZDataType = Nothing
        Me.cmbPaymentMethod.ZIsKey = False
        Me.cmbPaymentMethod.ZTableName = Nothing
        '
        'SwLabel3
        '
        Me.SwLabel3.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.SwLabel3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SwLabel3.Location = New System.Drawing.Point(86, 142)
        Me.SwLabel3.Name = "SwLabel3"
        Me.SwLabel3.Size = New System.Drawing.Size(100, 23)
        Me.SwLabel3.TabIndex = 8
        Me.SwLabel3.Text = "Method:"
        Me.SwLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel3.ZControlId = 0
        '
        'dtpPaymentDate
        '
        Me.dtpPaymentDate.Checked = False
        Me.dtpPaymentDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpPaymentDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpPaymentDate.Location = New System.Drawing.Point(206, 262)
        Me.dtpPaymentDate.MinDate = New Date(1800, 1, 1, 0, 0, 0, 0)
        Me.dtpPaymentDate.Name = "dtpPaymentDate"
        Me.dtpPaymentDate.Size = New System.Drawing.Size(129, 22)
        Me.dtpPaymentDate.TabIndex = 17
        Me.dtpPaymentDate.ZColumnName = "payment_date"
        Me.dtpPaymentDate.ZControlId = 0
        Me.dtpPaymentDate.ZIsKey = False
        Me.dtpPaymentDate.ZTableName = Nothing
        '
        'cmbInsurance
        '
        Me.cmbInsurance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbInsurance.Location = New System.Drawing.Point(207, 12)
        Me.cmbInsurance.Name = "cmbInsurance"
        Me.cmbInsurance.Size = New System.Drawing.Size(327, 26)
        Me.cmbInsurance.TabIndex = 1
        Me.cmbInsurance.ZColumnName = "insurance_id"
        Me.cmbInsurance.ZComboBoxId = 7
        Me.cmbInsurance.ZControlId = 0
        Me.cmbInsurance.ZDataType = "Number"
        Me.cmbInsurance.ZIsKey = False
        Me.cmbInsurance.ZTableName = Nothing
        '
        'txtClaimReferenceNo
        '
        Me.txtClaimReferenceNo.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtClaimReferenceNo.EnableSpellChecking = False
        Me.txtClaimReferenceNo.Location = New System.Drawing.Point(207, 111)
        Me.txtClaimReferenceNo.MaxLength = 50
        Me.txtClaimReferenceNo.Name = "txtClaimReferenceNo"
        Me.txtClaimReferenceNo.Size = New System.Drawing.Size(128, 24)
        Me.txtClaimReferenceNo.TabIndex = 7
        Me.txtClaimReferenceNo.Z_Val_FieldReference = Nothing
        Me.txtClaimReferenceNo.Z_Val_MaskEdit = ""
        Me.txtClaimReferenceNo.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtClaimReferenceNo.Z_Val_Required = False
        Me.txtClaimReferenceNo.Z_Val_ShowErrorIcon = False
        Me.txtClaimReferenceNo.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtClaimReferenceNo.Z_Val_ValidText = Nothing
        Me.txtClaimReferenceNo.ZColumnName = "insurance_tracer"
        Me.txtClaimReferenceNo.ZControlId = 0
        Me.txtClaimReferenceNo.ZDataType = ""
        Me.txtClaimReferenceNo.ZIsKey = False
        Me.txtClaimReferenceNo.ZNotesMiscKey = False
        Me.txtClaimReferenceNo.ZScreenPartId = 0
        Me.txtClaimReferenceNo.ZTableName = ""
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(86, 116)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(121, 16)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Claim Reference #:"
        '
        'cmbStatus
        '
        Me.cmbStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStatus.Location = New System.Drawing.Point(207, 290)
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.Size = New System.Drawing.Size(128, 26)
        Me.cmbStatus.TabIndex = 19
        Me.cmbStatus.ZColumnName = "status"
        Me.cmbStatus.ZComboBoxId = -112
        Me.cmbStatus.ZControlId = 0
        Me.cmbStatus.ZDataType = Nothing
        Me.cmbStatus.ZIsKey = False
        Me.cmbStatus.ZTableName = Nothing
        '
        'SwLabel1
        '
        Me.SwLabel1.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.SwLabel1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SwLabel1.Location = New System.Drawing.Point(86, 291)
        Me.SwLabel1.Name = "SwLabel1"
        Me.SwLabel1.Size = New System.Drawing.Size(100, 23)
        Me.SwLabel1.TabIndex = 18
        Me.SwLabel1.Text = "Status:"
        Me.SwLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel1.ZControlId = 0
        '
        'cmbOfficeId
        '
        Me.cmbOfficeId.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOfficeId.Location = New System.Drawing.Point(208, 46)
        Me.cmbOfficeId.Name = "cmbOfficeId"
        Me.cmbOfficeId.Size = New System.Drawing.Size(327, 26)
        Me.cmbOfficeId.TabIndex = 3
        Me.cmbOfficeId.ZColumnName = "office_id"
        Me.cmbOfficeId.ZComboBoxId = 6
        Me.cmbOfficeId.ZControlId = 0
        Me.cmbOfficeId.ZDataType = "Number"
        Me.cmbOfficeId.ZIsKey = False
        Me.cmbOfficeId.ZTableName = Nothing
        '
        'lblOffice
        '
        Me.lblOffice.AutoSize = True
        Me.lblOffice.BackColor = System.Drawing.Color.Transparent
        Me.lblOffice.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOffice.Location = New System.Drawing.Point(87, 51)
        Me.lblOffice.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblOffice.Name = "lblOffice"
        Me.lblOffice.Size = New System.Drawing.Size(45, 16)
        Me.lblOffice.TabIndex = 2
        Me.lblOffice.Text = "Office:"
        '
        'SwTextBox1
        '
        Me.SwTextBox1.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.SwTextBox1.EnableSpellChecking = False
        Me.SwTextBox1.Location = New System.Drawing.Point(208, 232)
        Me.SwTextBox1.MaxLength = 50
        Me.SwTextBox1.Name = "SwTextBox1"
        Me.SwTextBox1.Size = New System.Drawing.Size(128, 24)
        Me.SwTextBox1.TabIndex = 15
        Me.SwTextBox1.Z_Val_FieldReference = Nothing
        Me.SwTextBox1.Z_Val_MaskEdit = ""
        Me.SwTextBox1.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.SwTextBox1.Z_Val_Required = False
        Me.SwTextBox1.Z_Val_ShowErrorIcon = False
        Me.SwTextBox1.Z_Val_ValidationMode = CType(4, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.SwTextBox1.Z_Val_ValidText = Nothing
        Me.SwTextBox1.ZColumnName = "allocated_amt"
        Me.SwTextBox1.ZControlId = 0
        Me.SwTextBox1.ZDataType = "Decimal"
        Me.SwTextBox1.ZIsKey = False
        Me.SwTextBox1.ZNotesMiscKey = False
        Me.SwTextBox1.ZScreenPartId = 0
        Me.SwTextBox1.ZTableName = ""
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(87, 237)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(102, 16)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Total Allocated:"
        '
        'txtInterestPaid
        '
        Me.txtInterestPaid.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtInterestPaid.EnableSpellChecking = False
        Me.txtInterestPaid.Location = New System.Drawing.Point(207, 202)
        Me.txtInterestPaid.MaxLength = 50
        Me.txtInterestPaid.Name = "txtInterestPaid"
        Me.txtInterestPaid.Size = New System.Drawing.Size(128, 24)
        Me.txtInterestPaid.TabIndex = 13
        Me.txtInterestPaid.Z_Val_FieldReference = Nothing
        Me.txtInterestPaid.Z_Val_MaskEdit = ""
        Me.txtInterestPaid.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtInterestPaid.Z_Val_Required = False
        Me.txtInterestPaid.Z_Val_ShowErrorIcon = False
        Me.txtInterestPaid.Z_Val_ValidationMode = CType(4, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtInterestPaid.Z_Val_ValidText = Nothing
        Me.txtInterestPaid.ZColumnName = "interest_amt"
        Me.txtInterestPaid.ZControlId = 0
        Me.txtInterestPaid.ZDataType = "Decimal"
        Me.txtInterestPaid.ZIsKey = False
        Me.txtInterestPaid.ZNotesMiscKey = False
        Me.txtInterestPaid.ZScreenPartId = 0
        Me.txtInterestPaid.ZTableName = ""
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(86, 207)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(85, 16)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Interest Paid:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(342, 207)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(138, 16)
        Me.Label7.TabIndex = 94
        Me.Label7.Text = "(Bonus Amounts also)"
        '
        'SwLabel2
        '
        Me.SwLabel2.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.SwLabel2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SwLabel2.Location = New System.Drawing.Point(87, 334)
        Me.SwLabel2.Name = "SwLabel2"
        Me.SwLabel2.Size = New System.Drawing.Size(100, 23)
        Me.SwLabel2.TabIndex = 96
        Me.SwLabel2.Text = "Notes:"
        Me.SwLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel2.ZControlId = 0
        '
        'txtMessage
        '
        Me.txtMessage.EnableSpellChecking = False
        Me.txtMessage.Location = New System.Drawing.Point(206, 332)
        Me.txtMessage.MaxLength = 2000
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMessage.Size = New System.Drawing.Size(329, 113)
        Me.txtMessage.TabIndex = 97
        Me.txtMessage.Z_Val_FieldReference = Nothing
        Me.txtMessage.Z_Val_MaskEdit = ""
        Me.txtMessage.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtMessage.Z_Val_Required = False
        Me.txtMessage.Z_Val_ShowErrorIcon = False
        Me.txtMessage.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtMessage.Z_Val_ValidText = Nothing
        Me.txtMessage.ZColumnName = "notes"
        Me.txtMessage.ZControlId = 0
        Me.txtMessage.ZDataType = Nothing
        Me.txtMessage.ZIsKey = False
        Me.txtMessage.ZNotesMiscKey = False
        Me.txtMessage.ZScreenPartId = 0
        Me.txtMessage.ZTableName = Nothing
        '
        'InsurancePaymentEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(545, 457)
        Me.Controls.Add(Me.txtMessage)
        Me.Controls.Add(Me.SwLabel2)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtInterestPaid)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.SwTextBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbOfficeId)
        Me.Controls.Add(Me.lblOffice)
        Me.Controls.Add(Me.cmbStatus)
        Me.Controls.Add(Me.SwLabel1)
        Me.Controls.Add(Me.txtClaimReferenceNo)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cmbInsurance)
        Me.Controls.Add(Me.dtpPaymentDate)
        Me.Controls.Add(Me.cmbPaymentMethod)
        Me.Controls.Add(Me.SwLabel3)
        Me.Controls.Add(Me.txtAmount)
        Me.Controls.Add(Me.txtCheckNo)
        Me.Controls.Add(Me.txtInsurancePaymentId)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label6)
        Me.Name = "InsurancePaymentEdit"
        Me.Text = "Patient Membership Edit"
        Me.ZTableName = "insurance_payments"
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.txtInsurancePaymentId, 0)
        Me.Controls.SetChildIndex(Me.txtCheckNo, 0)
        Me.Controls.SetChildIndex(Me.txtAmount, 0)
        Me.Controls.SetChildIndex(Me.SwLabel3, 0)
        Me.Controls.SetChildIndex(Me.cmbPaymentMethod, 0)
        Me.Controls.SetChildIndex(Me.dtpPaymentDate, 0)
        Me.Controls.SetChildIndex(Me.cmbInsurance, 0)
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.Label8, 0)
        Me.Controls.SetChildIndex(Me.txtClaimReferenceNo, 0)
        Me.Controls.SetChildIndex(Me.SwLabel1, 0)
        Me.Controls.SetChildIndex(Me.cmbStatus, 0)
        Me.Controls.SetChildIndex(Me.lblOffice, 0)
        Me.Controls.SetChildIndex(Me.cmbOfficeId, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.SwTextBox1, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.txtInterestPaid, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.SwLabel2, 0)
        Me.Controls.SetChildIndex(Me.txtMessage, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtInsurancePaymentId As melralin.solutions.swwindowcontrols.swTextBox
    Friend WithEvents txtCheckNo As melralin.solutions.swwindowcontrols.swTextBox
    Friend WithEvents txtAmount As melralin.solutions.swwindowcontrols.swTextBox
    Friend WithEvents cmbPaymentMethod As melralin.solutions.swwindowcontrols.swComboBox
    Friend WithEvents SwLabel3 As melralin.solutions.swWindowControls.swLabel
    Friend WithEvents dtpPaymentDate As melralin.solutions.swWindowControls.swDateTimePicker
    Friend WithEvents cmbInsurance As melralin.solutions.swWindowControls.swComboBox
    Friend WithEvents txtClaimReferenceNo As melralin.solutions.swWindowControls.swTextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmbStatus As melralin.solutions.swWindowControls.swComboBox
    Friend WithEvents SwLabel1 As melralin.solutions.swWindowControls.swLabel
    Friend WithEvents cmbOfficeId As melralin.solutions.swWindowControls.swComboBox
    Friend WithEvents lblOffice As System.Windows.Forms.Label
    Friend WithEvents SwTextBox1 As melralin.solutions.swWindowControls.swTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtInterestPaid As melralin.solutions.swWindowControls.swTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents SwLabel2 As melralin.solutions.swWindowControls.swLabel
    Friend WithEvents txtMessage As Melralin.Solutions.swWindowControls.swTextBox
#End Region

End Class
