Partial Class ClaimEditvb
    Inherits melralin.solutions.swfrmStandardSave.swfrmStandardSave

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ClaimEditvb))
        Me.cmbStatus = New Melralin.Solutions.swWindowControls.swComboBox
        Me.SwLabel3 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtClaimNo = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel1 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwLabel2 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwTextBox1 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel4 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwTextBox2 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel5 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwTextBox3 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel6 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwTextBox4 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel7 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwTextBox5 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel8 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwTextBox6 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel9 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwTextBox7 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel10 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwTextBox8 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel11 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwTextBox9 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel12 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwTextBox10 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel13 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwLabel14 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwLabel15 = New Melralin.Solutions.swWindowControls.swLabel
        Me.cmbInsuranceLevel = New Melralin.Solutions.swWindowControls.swComboBox
        Me.SwLabel16 = New Melralin.Solutions.swWindowControls.swLabel
        Me.cmbPrimaryIns = New Melralin.Solutions.swWindowControls.swComboBox
        Me.SwLabel17 = New Melralin.Solutions.swWindowControls.swLabel
        Me.cmbSecondaryIns = New Melralin.Solutions.swWindowControls.swComboBox
        Me.SwLabel18 = New Melralin.Solutions.swWindowControls.swLabel
        Me.cmbTertiaryIns = New Melralin.Solutions.swWindowControls.swComboBox
        Me.SwLabel19 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwLabel20 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwTextBox11 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel21 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwTextBox12 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel22 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwTextBox13 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel23 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtCreatedDate = New Melralin.Solutions.swWindowControls.swTextBox
        Me.txtPatientId = New Melralin.Solutions.swWindowControls.swTextBox
        Me.txtPatientClaimNo = New Melralin.Solutions.swWindowControls.swTextBox
        Me.txtClaimId = New Melralin.Solutions.swWindowControls.swTextBox
        Me.TabControl1 = New Melralin.Solutions.swWindowControls.swTabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.SwTextBox14 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel32 = New Melralin.Solutions.swWindowControls.swLabel
        Me.lblPatientName = New Melralin.Solutions.swWindowControls.swLabel
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.txtResubmissionClaimNo = New Melralin.Solutions.swWindowControls.swTextBox
        Me.cmbResubmissionCode = New Melralin.Solutions.swWindowControls.swComboBox
        Me.SwLabel33 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtSecondaryAmt4 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.txtSecondaryAmt3 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.txtSecondaryAmt2 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel26 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwLabel30 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwLabel31 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtPrimaryAmt4 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.txtPrimaryAmt3 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.txtPrimaryAmt2 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel29 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwLabel27 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtSecondaryReasonCode4 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.txtSecondaryGroupCode4 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtSecondaryReasonCode3 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.txtSecondaryGroupCode3 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtSecondaryReasonCode2 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.txtSecondaryGroupCode2 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtSecondaryReasonCode1 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.txtSecondaryGroupCode1 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtSecondaryDate = New Melralin.Solutions.swWindowControls.swTextBox
        Me.txtSecondaryAmt1 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtPrimaryReasonCode4 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.txtPrimaryGroupCode4 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtPrimaryReasonCode3 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.txtPrimaryGroupCode3 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtPrimaryReasonCode2 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.txtPrimaryGroupCode2 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtPrimaryReasonCode1 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.txtPrimaryGroupCode1 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtPrimaryDate = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel25 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtPrimaryAmt1 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel24 = New Melralin.Solutions.swWindowControls.swLabel
        Me.Label4 = New System.Windows.Forms.Label
        Me.fgClaimCharges = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.SwLabel28 = New Melralin.Solutions.swWindowControls.swLabel
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.fgClaimCharges, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Size = New System.Drawing.Size(80, 446)
        '
        'cmbStatus
        '
        Me.cmbStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStatus.Location = New System.Drawing.Point(149, 70)
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.Size = New System.Drawing.Size(191, 26)
        Me.cmbStatus.TabIndex = 40
        Me.cmbStatus.ZColumnName = "status"
        Me.cmbStatus.ZComboBoxId = -109
        Me.cmbStatus.ZControlId = 0
        Me.cmbStatus.ZDataType = ""
        Me.cmbStatus.ZIsKey = False
        Me.cmbStatus.ZTableName = Nothing
        '
        'SwLabel3
        '
        Me.SwLabel3.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel3.Location = New System.Drawing.Point(6, 71)
        Me.SwLabel3.Name = "SwLabel3"
        Me.SwLabel3.Size = New System.Drawing.Size(74, 24)
        Me.SwLabel3.TabIndex = 39
        Me.SwLabel3.Text = "Status:"
        Me.SwLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel3.ZControlId = 0
        '
        'txtClaimNo
        '
        Me.txtClaimNo.BackColor = System.Drawing.Color.White
        Me.txtClaimNo.EnableSpellChecking = False
        Me.txtClaimNo.Location = New System.Drawing.Point(149, 40)
        Me.txtClaimNo.MaxLength = 60
        Me.txtClaimNo.Name = "txtClaimNo"
        Me.txtClaimNo.ReadOnly = True
        Me.txtClaimNo.Size = New System.Drawing.Size(191, 24)
        Me.txtClaimNo.TabIndex = 41
        Me.txtClaimNo.Z_Val_FieldReference = Nothing
        Me.txtClaimNo.Z_Val_MaskEdit = ""
        Me.txtClaimNo.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtClaimNo.Z_Val_Required = False
        Me.txtClaimNo.Z_Val_ShowErrorIcon = False
        Me.txtClaimNo.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtClaimNo.Z_Val_ValidText = Nothing
        Me.txtClaimNo.ZColumnName = ""
        Me.txtClaimNo.ZControlId = 0
        Me.txtClaimNo.ZDataType = Nothing
        Me.txtClaimNo.ZIsKey = False
        Me.txtClaimNo.ZNotesMiscKey = False
        Me.txtClaimNo.ZScreenPartId = 0
        Me.txtClaimNo.ZTableName = Nothing
        '
        'SwLabel1
        '
        Me.SwLabel1.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel1.Location = New System.Drawing.Point(6, 41)
        Me.SwLabel1.Name = "SwLabel1"
        Me.SwLabel1.Size = New System.Drawing.Size(119, 24)
        Me.SwLabel1.TabIndex = 42
        Me.SwLabel1.Text = "Claim Number:"
        Me.SwLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel1.ZControlId = 0
        '
        'SwLabel2
        '
        Me.SwLabel2.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel2.Location = New System.Drawing.Point(371, 40)
        Me.SwLabel2.Name = "SwLabel2"
        Me.SwLabel2.Size = New System.Drawing.Size(98, 24)
        Me.SwLabel2.TabIndex = 44
        Me.SwLabel2.Text = "From Date:"
        Me.SwLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel2.ZControlId = 0
        '
        'SwTextBox1
        '
        Me.SwTextBox1.BackColor = System.Drawing.Color.White
        Me.SwTextBox1.EnableSpellChecking = False
        Me.SwTextBox1.Location = New System.Drawing.Point(475, 41)
        Me.SwTextBox1.MaxLength = 60
        Me.SwTextBox1.Name = "SwTextBox1"
        Me.SwTextBox1.ReadOnly = True
        Me.SwTextBox1.Size = New System.Drawing.Size(146, 24)
        Me.SwTextBox1.TabIndex = 43
        Me.SwTextBox1.Z_Val_FieldReference = Nothing
        Me.SwTextBox1.Z_Val_MaskEdit = ""
        Me.SwTextBox1.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.SwTextBox1.Z_Val_Required = False
        Me.SwTextBox1.Z_Val_ShowErrorIcon = False
        Me.SwTextBox1.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.SwTextBox1.Z_Val_ValidText = Nothing
        Me.SwTextBox1.ZColumnName = "from_dt"
        Me.SwTextBox1.ZControlId = 0
        Me.SwTextBox1.ZDataType = "Date"
        Me.SwTextBox1.ZIsKey = False
        Me.SwTextBox1.ZNotesMiscKey = False
        Me.SwTextBox1.ZScreenPartId = 0
        Me.SwTextBox1.ZTableName = Nothing
        '
        'SwLabel4
        '
        Me.SwLabel4.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel4.Location = New System.Drawing.Point(638, 41)
        Me.SwLabel4.Name = "SwLabel4"
        Me.SwLabel4.Size = New System.Drawing.Size(48, 24)
        Me.SwLabel4.TabIndex = 46
        Me.SwLabel4.Text = "To:"
        Me.SwLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel4.ZControlId = 0
        '
        'SwTextBox2
        '
        Me.SwTextBox2.BackColor = System.Drawing.Color.White
        Me.SwTextBox2.EnableSpellChecking = False
        Me.SwTextBox2.Location = New System.Drawing.Point(684, 41)
        Me.SwTextBox2.MaxLength = 60
        Me.SwTextBox2.Name = "SwTextBox2"
        Me.SwTextBox2.ReadOnly = True
        Me.SwTextBox2.Size = New System.Drawing.Size(146, 24)
        Me.SwTextBox2.TabIndex = 45
        Me.SwTextBox2.Z_Val_FieldReference = Nothing
        Me.SwTextBox2.Z_Val_MaskEdit = ""
        Me.SwTextBox2.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.SwTextBox2.Z_Val_Required = False
        Me.SwTextBox2.Z_Val_ShowErrorIcon = False
        Me.SwTextBox2.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.SwTextBox2.Z_Val_ValidText = Nothing
        Me.SwTextBox2.ZColumnName = "to_dt"
        Me.SwTextBox2.ZControlId = 0
        Me.SwTextBox2.ZDataType = "Date"
        Me.SwTextBox2.ZIsKey = False
        Me.SwTextBox2.ZNotesMiscKey = False
        Me.SwTextBox2.ZScreenPartId = 0
        Me.SwTextBox2.ZTableName = Nothing
        '
        'SwLabel5
        '
        Me.SwLabel5.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel5.Location = New System.Drawing.Point(6, 144)
        Me.SwLabel5.Name = "SwLabel5"
        Me.SwLabel5.Size = New System.Drawing.Size(119, 24)
        Me.SwLabel5.TabIndex = 48
        Me.SwLabel5.Text = "Outstanding:"
        Me.SwLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel5.ZControlId = 0
        '
        'SwTextBox3
        '
        Me.SwTextBox3.BackColor = System.Drawing.Color.White
        Me.SwTextBox3.EnableSpellChecking = False
        Me.SwTextBox3.Location = New System.Drawing.Point(149, 144)
        Me.SwTextBox3.MaxLength = 60
        Me.SwTextBox3.Name = "SwTextBox3"
        Me.SwTextBox3.Size = New System.Drawing.Size(191, 24)
        Me.SwTextBox3.TabIndex = 47
        Me.SwTextBox3.Z_Val_FieldReference = Nothing
        Me.SwTextBox3.Z_Val_MaskEdit = ""
        Me.SwTextBox3.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.SwTextBox3.Z_Val_Required = False
        Me.SwTextBox3.Z_Val_ShowErrorIcon = False
        Me.SwTextBox3.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.SwTextBox3.Z_Val_ValidText = Nothing
        Me.SwTextBox3.ZColumnName = "balance"
        Me.SwTextBox3.ZControlId = 0
        Me.SwTextBox3.ZDataType = "Decimal"
        Me.SwTextBox3.ZIsKey = False
        Me.SwTextBox3.ZNotesMiscKey = False
        Me.SwTextBox3.ZScreenPartId = 0
        Me.SwTextBox3.ZTableName = Nothing
        '
        'SwLabel6
        '
        Me.SwLabel6.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel6.Location = New System.Drawing.Point(6, 174)
        Me.SwLabel6.Name = "SwLabel6"
        Me.SwLabel6.Size = New System.Drawing.Size(119, 24)
        Me.SwLabel6.TabIndex = 50
        Me.SwLabel6.Text = "Total Billed:"
        Me.SwLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel6.ZControlId = 0
        '
        'SwTextBox4
        '
        Me.SwTextBox4.BackColor = System.Drawing.Color.White
        Me.SwTextBox4.EnableSpellChecking = False
        Me.SwTextBox4.Location = New System.Drawing.Point(149, 174)
        Me.SwTextBox4.MaxLength = 60
        Me.SwTextBox4.Name = "SwTextBox4"
        Me.SwTextBox4.Size = New System.Drawing.Size(191, 24)
        Me.SwTextBox4.TabIndex = 49
        Me.SwTextBox4.Z_Val_FieldReference = Nothing
        Me.SwTextBox4.Z_Val_MaskEdit = ""
        Me.SwTextBox4.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.SwTextBox4.Z_Val_Required = False
        Me.SwTextBox4.Z_Val_ShowErrorIcon = False
        Me.SwTextBox4.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.SwTextBox4.Z_Val_ValidText = Nothing
        Me.SwTextBox4.ZColumnName = "total_amt"
        Me.SwTextBox4.ZControlId = 0
        Me.SwTextBox4.ZDataType = "Decimal"
        Me.SwTextBox4.ZIsKey = False
        Me.SwTextBox4.ZNotesMiscKey = False
        Me.SwTextBox4.ZScreenPartId = 0
        Me.SwTextBox4.ZTableName = Nothing
        '
        'SwLabel7
        '
        Me.SwLabel7.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel7.Location = New System.Drawing.Point(6, 234)
        Me.SwLabel7.Name = "SwLabel7"
        Me.SwLabel7.Size = New System.Drawing.Size(159, 24)
        Me.SwLabel7.TabIndex = 52
        Me.SwLabel7.Text = "Insurance Balance:"
        Me.SwLabel7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel7.ZControlId = 0
        '
        'SwTextBox5
        '
        Me.SwTextBox5.BackColor = System.Drawing.Color.White
        Me.SwTextBox5.EnableSpellChecking = False
        Me.SwTextBox5.Location = New System.Drawing.Point(149, 234)
        Me.SwTextBox5.MaxLength = 60
        Me.SwTextBox5.Name = "SwTextBox5"
        Me.SwTextBox5.Size = New System.Drawing.Size(191, 24)
        Me.SwTextBox5.TabIndex = 51
        Me.SwTextBox5.Z_Val_FieldReference = Nothing
        Me.SwTextBox5.Z_Val_MaskEdit = ""
        Me.SwTextBox5.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.SwTextBox5.Z_Val_Required = False
        Me.SwTextBox5.Z_Val_ShowErrorIcon = False
        Me.SwTextBox5.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.SwTextBox5.Z_Val_ValidText = Nothing
        Me.SwTextBox5.ZColumnName = "ins_balance"
        Me.SwTextBox5.ZControlId = 0
        Me.SwTextBox5.ZDataType = "Decimal"
        Me.SwTextBox5.ZIsKey = False
        Me.SwTextBox5.ZNotesMiscKey = False
        Me.SwTextBox5.ZScreenPartId = 0
        Me.SwTextBox5.ZTableName = Nothing
        '
        'SwLabel8
        '
        Me.SwLabel8.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel8.Location = New System.Drawing.Point(6, 264)
        Me.SwLabel8.Name = "SwLabel8"
        Me.SwLabel8.Size = New System.Drawing.Size(119, 24)
        Me.SwLabel8.TabIndex = 54
        Me.SwLabel8.Text = "Patient Balance:"
        Me.SwLabel8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel8.ZControlId = 0
        '
        'SwTextBox6
        '
        Me.SwTextBox6.BackColor = System.Drawing.Color.White
        Me.SwTextBox6.EnableSpellChecking = False
        Me.SwTextBox6.Location = New System.Drawing.Point(149, 264)
        Me.SwTextBox6.MaxLength = 60
        Me.SwTextBox6.Name = "SwTextBox6"
        Me.SwTextBox6.Size = New System.Drawing.Size(191, 24)
        Me.SwTextBox6.TabIndex = 53
        Me.SwTextBox6.Z_Val_FieldReference = Nothing
        Me.SwTextBox6.Z_Val_MaskEdit = ""
        Me.SwTextBox6.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.SwTextBox6.Z_Val_Required = False
        Me.SwTextBox6.Z_Val_ShowErrorIcon = False
        Me.SwTextBox6.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.SwTextBox6.Z_Val_ValidText = Nothing
        Me.SwTextBox6.ZColumnName = "pat_balance"
        Me.SwTextBox6.ZControlId = 0
        Me.SwTextBox6.ZDataType = "Decimal"
        Me.SwTextBox6.ZIsKey = False
        Me.SwTextBox6.ZNotesMiscKey = False
        Me.SwTextBox6.ZScreenPartId = 0
        Me.SwTextBox6.ZTableName = Nothing
        '
        'SwLabel9
        '
        Me.SwLabel9.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel9.Location = New System.Drawing.Point(6, 384)
        Me.SwLabel9.Name = "SwLabel9"
        Me.SwLabel9.Size = New System.Drawing.Size(119, 24)
        Me.SwLabel9.TabIndex = 62
        Me.SwLabel9.Text = "Writeoff:"
        Me.SwLabel9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel9.ZControlId = 0
        '
        'SwTextBox7
        '
        Me.SwTextBox7.BackColor = System.Drawing.Color.White
        Me.SwTextBox7.EnableSpellChecking = False
        Me.SwTextBox7.Location = New System.Drawing.Point(149, 384)
        Me.SwTextBox7.MaxLength = 60
        Me.SwTextBox7.Name = "SwTextBox7"
        Me.SwTextBox7.Size = New System.Drawing.Size(191, 24)
        Me.SwTextBox7.TabIndex = 61
        Me.SwTextBox7.Z_Val_FieldReference = Nothing
        Me.SwTextBox7.Z_Val_MaskEdit = ""
        Me.SwTextBox7.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.SwTextBox7.Z_Val_Required = False
        Me.SwTextBox7.Z_Val_ShowErrorIcon = False
        Me.SwTextBox7.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.SwTextBox7.Z_Val_ValidText = Nothing
        Me.SwTextBox7.ZColumnName = "writeoff"
        Me.SwTextBox7.ZControlId = 0
        Me.SwTextBox7.ZDataType = "Decimal"
        Me.SwTextBox7.ZIsKey = False
        Me.SwTextBox7.ZNotesMiscKey = False
        Me.SwTextBox7.ZScreenPartId = 0
        Me.SwTextBox7.ZTableName = Nothing
        '
        'SwLabel10
        '
        Me.SwLabel10.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel10.Location = New System.Drawing.Point(6, 354)
        Me.SwLabel10.Name = "SwLabel10"
        Me.SwLabel10.Size = New System.Drawing.Size(119, 24)
        Me.SwLabel10.TabIndex = 60
        Me.SwLabel10.Text = "Adjust Writeoff:"
        Me.SwLabel10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel10.ZControlId = 0
        '
        'SwTextBox8
        '
        Me.SwTextBox8.BackColor = System.Drawing.Color.White
        Me.SwTextBox8.EnableSpellChecking = False
        Me.SwTextBox8.Location = New System.Drawing.Point(149, 354)
        Me.SwTextBox8.MaxLength = 60
        Me.SwTextBox8.Name = "SwTextBox8"
        Me.SwTextBox8.Size = New System.Drawing.Size(191, 24)
        Me.SwTextBox8.TabIndex = 59
        Me.SwTextBox8.Z_Val_FieldReference = Nothing
        Me.SwTextBox8.Z_Val_MaskEdit = ""
        Me.SwTextBox8.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.SwTextBox8.Z_Val_Required = False
        Me.SwTextBox8.Z_Val_ShowErrorIcon = False
        Me.SwTextBox8.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.SwTextBox8.Z_Val_ValidText = Nothing
        Me.SwTextBox8.ZColumnName = "adjust_writeoff"
        Me.SwTextBox8.ZControlId = 0
        Me.SwTextBox8.ZDataType = "Decimal"
        Me.SwTextBox8.ZIsKey = False
        Me.SwTextBox8.ZNotesMiscKey = False
        Me.SwTextBox8.ZScreenPartId = 0
        Me.SwTextBox8.ZTableName = Nothing
        '
        'SwLabel11
        '
        Me.SwLabel11.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel11.Location = New System.Drawing.Point(6, 324)
        Me.SwLabel11.Name = "SwLabel11"
        Me.SwLabel11.Size = New System.Drawing.Size(137, 24)
        Me.SwLabel11.TabIndex = 58
        Me.SwLabel11.Text = "Patient Payment:"
        Me.SwLabel11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel11.ZControlId = 0
        '
        'SwTextBox9
        '
        Me.SwTextBox9.BackColor = System.Drawing.Color.White
        Me.SwTextBox9.EnableSpellChecking = False
        Me.SwTextBox9.Location = New System.Drawing.Point(149, 324)
        Me.SwTextBox9.MaxLength = 60
        Me.SwTextBox9.Name = "SwTextBox9"
        Me.SwTextBox9.Size = New System.Drawing.Size(191, 24)
        Me.SwTextBox9.TabIndex = 57
        Me.SwTextBox9.Z_Val_FieldReference = Nothing
        Me.SwTextBox9.Z_Val_MaskEdit = ""
        Me.SwTextBox9.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.SwTextBox9.Z_Val_Required = False
        Me.SwTextBox9.Z_Val_ShowErrorIcon = False
        Me.SwTextBox9.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.SwTextBox9.Z_Val_ValidText = Nothing
        Me.SwTextBox9.ZColumnName = "pat_payments"
        Me.SwTextBox9.ZControlId = 0
        Me.SwTextBox9.ZDataType = "Decimal"
        Me.SwTextBox9.ZIsKey = False
        Me.SwTextBox9.ZNotesMiscKey = False
        Me.SwTextBox9.ZScreenPartId = 0
        Me.SwTextBox9.ZTableName = Nothing
        '
        'SwLabel12
        '
        Me.SwLabel12.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel12.Location = New System.Drawing.Point(6, 294)
        Me.SwLabel12.Name = "SwLabel12"
        Me.SwLabel12.Size = New System.Drawing.Size(145, 24)
        Me.SwLabel12.TabIndex = 56
        Me.SwLabel12.Text = "Insurance Payment:"
        Me.SwLabel12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel12.ZControlId = 0
        '
        'SwTextBox10
        '
        Me.SwTextBox10.BackColor = System.Drawing.Color.White
        Me.SwTextBox10.EnableSpellChecking = False
        Me.SwTextBox10.Location = New System.Drawing.Point(149, 294)
        Me.SwTextBox10.MaxLength = 60
        Me.SwTextBox10.Name = "SwTextBox10"
        Me.SwTextBox10.Size = New System.Drawing.Size(191, 24)
        Me.SwTextBox10.TabIndex = 55
        Me.SwTextBox10.Z_Val_FieldReference = Nothing
        Me.SwTextBox10.Z_Val_MaskEdit = ""
        Me.SwTextBox10.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.SwTextBox10.Z_Val_Required = False
        Me.SwTextBox10.Z_Val_ShowErrorIcon = False
        Me.SwTextBox10.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.SwTextBox10.Z_Val_ValidText = Nothing
        Me.SwTextBox10.ZColumnName = "ins_payments"
        Me.SwTextBox10.ZControlId = 0
        Me.SwTextBox10.ZDataType = "Decimal"
        Me.SwTextBox10.ZIsKey = False
        Me.SwTextBox10.ZNotesMiscKey = False
        Me.SwTextBox10.ZScreenPartId = 0
        Me.SwTextBox10.ZTableName = Nothing
        '
        'SwLabel13
        '
        Me.SwLabel13.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel13.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SwLabel13.ForeColor = System.Drawing.Color.RoyalBlue
        Me.SwLabel13.Location = New System.Drawing.Point(6, 108)
        Me.SwLabel13.Name = "SwLabel13"
        Me.SwLabel13.Size = New System.Drawing.Size(159, 24)
        Me.SwLabel13.TabIndex = 63
        Me.SwLabel13.Text = "Balances"
        Me.SwLabel13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel13.ZControlId = 0
        '
        'SwLabel14
        '
        Me.SwLabel14.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel14.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SwLabel14.ForeColor = System.Drawing.Color.RoyalBlue
        Me.SwLabel14.Location = New System.Drawing.Point(472, 108)
        Me.SwLabel14.Name = "SwLabel14"
        Me.SwLabel14.Size = New System.Drawing.Size(159, 24)
        Me.SwLabel14.TabIndex = 64
        Me.SwLabel14.Text = "Insurance Info"
        Me.SwLabel14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel14.ZControlId = 0
        '
        'SwLabel15
        '
        Me.SwLabel15.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel15.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SwLabel15.ForeColor = System.Drawing.Color.RoyalBlue
        Me.SwLabel15.Location = New System.Drawing.Point(472, 264)
        Me.SwLabel15.Name = "SwLabel15"
        Me.SwLabel15.Size = New System.Drawing.Size(159, 24)
        Me.SwLabel15.TabIndex = 65
        Me.SwLabel15.Text = "Dates"
        Me.SwLabel15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel15.ZControlId = 0
        '
        'cmbInsuranceLevel
        '
        Me.cmbInsuranceLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbInsuranceLevel.Location = New System.Drawing.Point(627, 144)
        Me.cmbInsuranceLevel.Name = "cmbInsuranceLevel"
        Me.cmbInsuranceLevel.Size = New System.Drawing.Size(50, 26)
        Me.cmbInsuranceLevel.TabIndex = 67
        Me.cmbInsuranceLevel.ZColumnName = "insurance_level"
        Me.cmbInsuranceLevel.ZComboBoxId = -122
        Me.cmbInsuranceLevel.ZControlId = 0
        Me.cmbInsuranceLevel.ZDataType = ""
        Me.cmbInsuranceLevel.ZIsKey = False
        Me.cmbInsuranceLevel.ZTableName = Nothing
        '
        'SwLabel16
        '
        Me.SwLabel16.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel16.Location = New System.Drawing.Point(472, 144)
        Me.SwLabel16.Name = "SwLabel16"
        Me.SwLabel16.Size = New System.Drawing.Size(120, 24)
        Me.SwLabel16.TabIndex = 66
        Me.SwLabel16.Text = "Insurance Level:"
        Me.SwLabel16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel16.ZControlId = 0
        '
        'cmbPrimaryIns
        '
        Me.cmbPrimaryIns.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPrimaryIns.Location = New System.Drawing.Point(627, 174)
        Me.cmbPrimaryIns.Name = "cmbPrimaryIns"
        Me.cmbPrimaryIns.Size = New System.Drawing.Size(269, 26)
        Me.cmbPrimaryIns.TabIndex = 69
        Me.cmbPrimaryIns.ZColumnName = "insurance_id"
        Me.cmbPrimaryIns.ZComboBoxId = 7
        Me.cmbPrimaryIns.ZControlId = 0
        Me.cmbPrimaryIns.ZDataType = "Number"
        Me.cmbPrimaryIns.ZIsKey = False
        Me.cmbPrimaryIns.ZTableName = Nothing
        '
        'SwLabel17
        '
        Me.SwLabel17.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel17.Location = New System.Drawing.Point(472, 174)
        Me.SwLabel17.Name = "SwLabel17"
        Me.SwLabel17.Size = New System.Drawing.Size(137, 24)
        Me.SwLabel17.TabIndex = 68
        Me.SwLabel17.Text = "Primary Insurance:"
        Me.SwLabel17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel17.ZControlId = 0
        '
        'cmbSecondaryIns
        '
        Me.cmbSecondaryIns.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSecondaryIns.Location = New System.Drawing.Point(627, 204)
        Me.cmbSecondaryIns.Name = "cmbSecondaryIns"
        Me.cmbSecondaryIns.Size = New System.Drawing.Size(269, 26)
        Me.cmbSecondaryIns.TabIndex = 71
        Me.cmbSecondaryIns.ZColumnName = "insurance_id2"
        Me.cmbSecondaryIns.ZComboBoxId = 7
        Me.cmbSecondaryIns.ZControlId = 0
        Me.cmbSecondaryIns.ZDataType = "Number"
        Me.cmbSecondaryIns.ZIsKey = False
        Me.cmbSecondaryIns.ZTableName = Nothing
        '
        'SwLabel18
        '
        Me.SwLabel18.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel18.Location = New System.Drawing.Point(472, 204)
        Me.SwLabel18.Name = "SwLabel18"
        Me.SwLabel18.Size = New System.Drawing.Size(159, 24)
        Me.SwLabel18.TabIndex = 70
        Me.SwLabel18.Text = "Secondary Insurance:"
        Me.SwLabel18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel18.ZControlId = 0
        '
        'cmbTertiaryIns
        '
        Me.cmbTertiaryIns.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTertiaryIns.Location = New System.Drawing.Point(627, 234)
        Me.cmbTertiaryIns.Name = "cmbTertiaryIns"
        Me.cmbTertiaryIns.Size = New System.Drawing.Size(269, 26)
        Me.cmbTertiaryIns.TabIndex = 73
        Me.cmbTertiaryIns.ZColumnName = "insurance_id3"
        Me.cmbTertiaryIns.ZComboBoxId = 7
        Me.cmbTertiaryIns.ZControlId = 0
        Me.cmbTertiaryIns.ZDataType = "Number"
        Me.cmbTertiaryIns.ZIsKey = False
        Me.cmbTertiaryIns.ZTableName = Nothing
        '
        'SwLabel19
        '
        Me.SwLabel19.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel19.Location = New System.Drawing.Point(472, 235)
        Me.SwLabel19.Name = "SwLabel19"
        Me.SwLabel19.Size = New System.Drawing.Size(137, 24)
        Me.SwLabel19.TabIndex = 72
        Me.SwLabel19.Text = "Tertiary Insurance:"
        Me.SwLabel19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel19.ZControlId = 0
        '
        'SwLabel20
        '
        Me.SwLabel20.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel20.Location = New System.Drawing.Point(472, 384)
        Me.SwLabel20.Name = "SwLabel20"
        Me.SwLabel20.Size = New System.Drawing.Size(119, 24)
        Me.SwLabel20.TabIndex = 81
        Me.SwLabel20.Text = "Rejected:"
        Me.SwLabel20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel20.ZControlId = 0
        '
        'SwTextBox11
        '
        Me.SwTextBox11.BackColor = System.Drawing.Color.White
        Me.SwTextBox11.EnableSpellChecking = False
        Me.SwTextBox11.Location = New System.Drawing.Point(627, 384)
        Me.SwTextBox11.MaxLength = 60
        Me.SwTextBox11.Name = "SwTextBox11"
        Me.SwTextBox11.ReadOnly = True
        Me.SwTextBox11.Size = New System.Drawing.Size(142, 24)
        Me.SwTextBox11.TabIndex = 80
        Me.SwTextBox11.Z_Val_FieldReference = Nothing
        Me.SwTextBox11.Z_Val_MaskEdit = ""
        Me.SwTextBox11.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.SwTextBox11.Z_Val_Required = False
        Me.SwTextBox11.Z_Val_ShowErrorIcon = False
        Me.SwTextBox11.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.SwTextBox11.Z_Val_ValidText = Nothing
        Me.SwTextBox11.ZColumnName = "reject_dt"
        Me.SwTextBox11.ZControlId = 0
        Me.SwTextBox11.ZDataType = "Date"
        Me.SwTextBox11.ZIsKey = False
        Me.SwTextBox11.ZNotesMiscKey = False
        Me.SwTextBox11.ZScreenPartId = 0
        Me.SwTextBox11.ZTableName = Nothing
        '
        'SwLabel21
        '
        Me.SwLabel21.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel21.Location = New System.Drawing.Point(472, 354)
        Me.SwLabel21.Name = "SwLabel21"
        Me.SwLabel21.Size = New System.Drawing.Size(137, 24)
        Me.SwLabel21.TabIndex = 79
        Me.SwLabel21.Text = "Settled:"
        Me.SwLabel21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel21.ZControlId = 0
        '
        'SwTextBox12
        '
        Me.SwTextBox12.BackColor = System.Drawing.Color.White
        Me.SwTextBox12.EnableSpellChecking = False
        Me.SwTextBox12.Location = New System.Drawing.Point(627, 354)
        Me.SwTextBox12.MaxLength = 60
        Me.SwTextBox12.Name = "SwTextBox12"
        Me.SwTextBox12.Size = New System.Drawing.Size(142, 24)
        Me.SwTextBox12.TabIndex = 78
        Me.SwTextBox12.Z_Val_FieldReference = Nothing
        Me.SwTextBox12.Z_Val_MaskEdit = ""
        Me.SwTextBox12.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.SwTextBox12.Z_Val_Required = False
        Me.SwTextBox12.Z_Val_ShowErrorIcon = False
        Me.SwTextBox12.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.SwTextBox12.Z_Val_ValidText = Nothing
        Me.SwTextBox12.ZColumnName = "paid_dt"
        Me.SwTextBox12.ZControlId = 0
        Me.SwTextBox12.ZDataType = "Date"
        Me.SwTextBox12.ZIsKey = False
        Me.SwTextBox12.ZNotesMiscKey = False
        Me.SwTextBox12.ZScreenPartId = 0
        Me.SwTextBox12.ZTableName = Nothing
        '
        'SwLabel22
        '
        Me.SwLabel22.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel22.Location = New System.Drawing.Point(472, 324)
        Me.SwLabel22.Name = "SwLabel22"
        Me.SwLabel22.Size = New System.Drawing.Size(119, 24)
        Me.SwLabel22.TabIndex = 77
        Me.SwLabel22.Text = "First Filed:"
        Me.SwLabel22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel22.ZControlId = 0
        '
        'SwTextBox13
        '
        Me.SwTextBox13.BackColor = System.Drawing.Color.White
        Me.SwTextBox13.EnableSpellChecking = False
        Me.SwTextBox13.Location = New System.Drawing.Point(627, 324)
        Me.SwTextBox13.MaxLength = 60
        Me.SwTextBox13.Name = "SwTextBox13"
        Me.SwTextBox13.Size = New System.Drawing.Size(142, 24)
        Me.SwTextBox13.TabIndex = 76
        Me.SwTextBox13.Z_Val_FieldReference = Nothing
        Me.SwTextBox13.Z_Val_MaskEdit = ""
        Me.SwTextBox13.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.SwTextBox13.Z_Val_Required = False
        Me.SwTextBox13.Z_Val_ShowErrorIcon = False
        Me.SwTextBox13.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.SwTextBox13.Z_Val_ValidText = Nothing
        Me.SwTextBox13.ZColumnName = "filed_dt"
        Me.SwTextBox13.ZControlId = 0
        Me.SwTextBox13.ZDataType = "Date"
        Me.SwTextBox13.ZIsKey = False
        Me.SwTextBox13.ZNotesMiscKey = False
        Me.SwTextBox13.ZScreenPartId = 0
        Me.SwTextBox13.ZTableName = Nothing
        '
        'SwLabel23
        '
        Me.SwLabel23.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel23.Location = New System.Drawing.Point(472, 294)
        Me.SwLabel23.Name = "SwLabel23"
        Me.SwLabel23.Size = New System.Drawing.Size(119, 24)
        Me.SwLabel23.TabIndex = 75
        Me.SwLabel23.Text = "Created:"
        Me.SwLabel23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel23.ZControlId = 0
        '
        'txtCreatedDate
        '
        Me.txtCreatedDate.BackColor = System.Drawing.Color.White
        Me.txtCreatedDate.EnableSpellChecking = False
        Me.txtCreatedDate.Location = New System.Drawing.Point(627, 294)
        Me.txtCreatedDate.MaxLength = 60
        Me.txtCreatedDate.Name = "txtCreatedDate"
        Me.txtCreatedDate.ReadOnly = True
        Me.txtCreatedDate.Size = New System.Drawing.Size(142, 24)
        Me.txtCreatedDate.TabIndex = 74
        Me.txtCreatedDate.Z_Val_FieldReference = Nothing
        Me.txtCreatedDate.Z_Val_MaskEdit = ""
        Me.txtCreatedDate.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtCreatedDate.Z_Val_Required = False
        Me.txtCreatedDate.Z_Val_ShowErrorIcon = False
        Me.txtCreatedDate.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtCreatedDate.Z_Val_ValidText = Nothing
        Me.txtCreatedDate.ZColumnName = ""
        Me.txtCreatedDate.ZControlId = 0
        Me.txtCreatedDate.ZDataType = "Date"
        Me.txtCreatedDate.ZIsKey = False
        Me.txtCreatedDate.ZNotesMiscKey = False
        Me.txtCreatedDate.ZScreenPartId = 0
        Me.txtCreatedDate.ZTableName = Nothing
        '
        'txtPatientId
        '
        Me.txtPatientId.EnableSpellChecking = False
        Me.txtPatientId.Location = New System.Drawing.Point(475, 72)
        Me.txtPatientId.MaxLength = 60
        Me.txtPatientId.Name = "txtPatientId"
        Me.txtPatientId.Size = New System.Drawing.Size(57, 24)
        Me.txtPatientId.TabIndex = 82
        Me.txtPatientId.Visible = False
        Me.txtPatientId.Z_Val_FieldReference = Nothing
        Me.txtPatientId.Z_Val_MaskEdit = ""
        Me.txtPatientId.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtPatientId.Z_Val_Required = False
        Me.txtPatientId.Z_Val_ShowErrorIcon = False
        Me.txtPatientId.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtPatientId.Z_Val_ValidText = Nothing
        Me.txtPatientId.ZColumnName = "patient_id"
        Me.txtPatientId.ZControlId = 0
        Me.txtPatientId.ZDataType = "Number"
        Me.txtPatientId.ZIsKey = False
        Me.txtPatientId.ZNotesMiscKey = False
        Me.txtPatientId.ZScreenPartId = 0
        Me.txtPatientId.ZTableName = Nothing
        '
        'txtPatientClaimNo
        '
        Me.txtPatientClaimNo.EnableSpellChecking = False
        Me.txtPatientClaimNo.Location = New System.Drawing.Point(552, 72)
        Me.txtPatientClaimNo.MaxLength = 60
        Me.txtPatientClaimNo.Name = "txtPatientClaimNo"
        Me.txtPatientClaimNo.Size = New System.Drawing.Size(57, 24)
        Me.txtPatientClaimNo.TabIndex = 83
        Me.txtPatientClaimNo.Visible = False
        Me.txtPatientClaimNo.Z_Val_FieldReference = Nothing
        Me.txtPatientClaimNo.Z_Val_MaskEdit = ""
        Me.txtPatientClaimNo.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtPatientClaimNo.Z_Val_Required = False
        Me.txtPatientClaimNo.Z_Val_ShowErrorIcon = False
        Me.txtPatientClaimNo.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtPatientClaimNo.Z_Val_ValidText = Nothing
        Me.txtPatientClaimNo.ZColumnName = "patient_claim_no"
        Me.txtPatientClaimNo.ZControlId = 0
        Me.txtPatientClaimNo.ZDataType = "Number"
        Me.txtPatientClaimNo.ZIsKey = False
        Me.txtPatientClaimNo.ZNotesMiscKey = False
        Me.txtPatientClaimNo.ZScreenPartId = 0
        Me.txtPatientClaimNo.ZTableName = Nothing
        '
        'txtClaimId
        '
        Me.txtClaimId.EnableSpellChecking = False
        Me.txtClaimId.Location = New System.Drawing.Point(839, 71)
        Me.txtClaimId.MaxLength = 60
        Me.txtClaimId.Name = "txtClaimId"
        Me.txtClaimId.Size = New System.Drawing.Size(57, 24)
        Me.txtClaimId.TabIndex = 84
        Me.txtClaimId.Visible = False
        Me.txtClaimId.Z_Val_FieldReference = Nothing
        Me.txtClaimId.Z_Val_MaskEdit = ""
        Me.txtClaimId.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtClaimId.Z_Val_Required = False
        Me.txtClaimId.Z_Val_ShowErrorIcon = False
        Me.txtClaimId.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtClaimId.Z_Val_ValidText = Nothing
        Me.txtClaimId.ZColumnName = "claim_id"
        Me.txtClaimId.ZControlId = 0
        Me.txtClaimId.ZDataType = "Number"
        Me.txtClaimId.ZIsKey = True
        Me.txtClaimId.ZNotesMiscKey = False
        Me.txtClaimId.ZScreenPartId = 0
        Me.txtClaimId.ZTableName = Nothing
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.TabControl1.Location = New System.Drawing.Point(80, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(912, 446)
        Me.TabControl1.TabIndex = 85
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.SwTextBox14)
        Me.TabPage1.Controls.Add(Me.SwLabel32)
        Me.TabPage1.Controls.Add(Me.lblPatientName)
        Me.TabPage1.Controls.Add(Me.SwLabel1)
        Me.TabPage1.Controls.Add(Me.SwTextBox5)
        Me.TabPage1.Controls.Add(Me.SwLabel3)
        Me.TabPage1.Controls.Add(Me.SwTextBox10)
        Me.TabPage1.Controls.Add(Me.cmbStatus)
        Me.TabPage1.Controls.Add(Me.txtClaimId)
        Me.TabPage1.Controls.Add(Me.txtClaimNo)
        Me.TabPage1.Controls.Add(Me.txtPatientClaimNo)
        Me.TabPage1.Controls.Add(Me.SwTextBox1)
        Me.TabPage1.Controls.Add(Me.txtPatientId)
        Me.TabPage1.Controls.Add(Me.SwLabel2)
        Me.TabPage1.Controls.Add(Me.SwLabel20)
        Me.TabPage1.Controls.Add(Me.SwTextBox2)
        Me.TabPage1.Controls.Add(Me.SwTextBox11)
        Me.TabPage1.Controls.Add(Me.SwLabel4)
        Me.TabPage1.Controls.Add(Me.SwLabel21)
        Me.TabPage1.Controls.Add(Me.SwTextBox3)
        Me.TabPage1.Controls.Add(Me.SwTextBox12)
        Me.TabPage1.Controls.Add(Me.SwLabel5)
        Me.TabPage1.Controls.Add(Me.SwLabel22)
        Me.TabPage1.Controls.Add(Me.SwTextBox4)
        Me.TabPage1.Controls.Add(Me.SwTextBox13)
        Me.TabPage1.Controls.Add(Me.SwLabel6)
        Me.TabPage1.Controls.Add(Me.SwLabel23)
        Me.TabPage1.Controls.Add(Me.SwLabel7)
        Me.TabPage1.Controls.Add(Me.txtCreatedDate)
        Me.TabPage1.Controls.Add(Me.SwTextBox6)
        Me.TabPage1.Controls.Add(Me.cmbTertiaryIns)
        Me.TabPage1.Controls.Add(Me.SwLabel8)
        Me.TabPage1.Controls.Add(Me.SwLabel19)
        Me.TabPage1.Controls.Add(Me.SwLabel12)
        Me.TabPage1.Controls.Add(Me.cmbSecondaryIns)
        Me.TabPage1.Controls.Add(Me.SwTextBox9)
        Me.TabPage1.Controls.Add(Me.SwLabel18)
        Me.TabPage1.Controls.Add(Me.SwLabel11)
        Me.TabPage1.Controls.Add(Me.cmbPrimaryIns)
        Me.TabPage1.Controls.Add(Me.SwTextBox8)
        Me.TabPage1.Controls.Add(Me.SwLabel17)
        Me.TabPage1.Controls.Add(Me.SwLabel10)
        Me.TabPage1.Controls.Add(Me.cmbInsuranceLevel)
        Me.TabPage1.Controls.Add(Me.SwTextBox7)
        Me.TabPage1.Controls.Add(Me.SwLabel16)
        Me.TabPage1.Controls.Add(Me.SwLabel9)
        Me.TabPage1.Controls.Add(Me.SwLabel15)
        Me.TabPage1.Controls.Add(Me.SwLabel13)
        Me.TabPage1.Controls.Add(Me.SwLabel14)
        Me.TabPage1.Location = New System.Drawing.Point(4, 27)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(904, 415)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Main"
        '
        'SwTextBox14
        '
        Me.SwTextBox14.BackColor = System.Drawing.Color.White
        Me.SwTextBox14.EnableSpellChecking = False
        Me.SwTextBox14.Location = New System.Drawing.Point(149, 204)
        Me.SwTextBox14.MaxLength = 60
        Me.SwTextBox14.Name = "SwTextBox14"
        Me.SwTextBox14.Size = New System.Drawing.Size(191, 24)
        Me.SwTextBox14.TabIndex = 86
        Me.SwTextBox14.Z_Val_FieldReference = Nothing
        Me.SwTextBox14.Z_Val_MaskEdit = ""
        Me.SwTextBox14.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.SwTextBox14.Z_Val_Required = False
        Me.SwTextBox14.Z_Val_ShowErrorIcon = False
        Me.SwTextBox14.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.SwTextBox14.Z_Val_ValidText = Nothing
        Me.SwTextBox14.ZColumnName = "payments"
        Me.SwTextBox14.ZControlId = 0
        Me.SwTextBox14.ZDataType = "Decimal"
        Me.SwTextBox14.ZIsKey = False
        Me.SwTextBox14.ZNotesMiscKey = False
        Me.SwTextBox14.ZScreenPartId = 0
        Me.SwTextBox14.ZTableName = Nothing
        '
        'SwLabel32
        '
        Me.SwLabel32.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel32.Location = New System.Drawing.Point(6, 204)
        Me.SwLabel32.Name = "SwLabel32"
        Me.SwLabel32.Size = New System.Drawing.Size(119, 24)
        Me.SwLabel32.TabIndex = 87
        Me.SwLabel32.Text = "Total Paid:"
        Me.SwLabel32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel32.ZControlId = 0
        '
        'lblPatientName
        '
        Me.lblPatientName.BackColor = System.Drawing.Color.Transparent
        Me.lblPatientName.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPatientName.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblPatientName.Location = New System.Drawing.Point(6, 3)
        Me.lblPatientName.Name = "lblPatientName"
        Me.lblPatientName.Size = New System.Drawing.Size(541, 34)
        Me.lblPatientName.TabIndex = 85
        Me.lblPatientName.Text = "Patient Name"
        Me.lblPatientName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblPatientName.ZControlId = 0
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.txtResubmissionClaimNo)
        Me.TabPage2.Controls.Add(Me.cmbResubmissionCode)
        Me.TabPage2.Controls.Add(Me.SwLabel33)
        Me.TabPage2.Controls.Add(Me.txtSecondaryAmt4)
        Me.TabPage2.Controls.Add(Me.txtSecondaryAmt3)
        Me.TabPage2.Controls.Add(Me.txtSecondaryAmt2)
        Me.TabPage2.Controls.Add(Me.SwLabel26)
        Me.TabPage2.Controls.Add(Me.SwLabel30)
        Me.TabPage2.Controls.Add(Me.SwLabel31)
        Me.TabPage2.Controls.Add(Me.txtPrimaryAmt4)
        Me.TabPage2.Controls.Add(Me.txtPrimaryAmt3)
        Me.TabPage2.Controls.Add(Me.txtPrimaryAmt2)
        Me.TabPage2.Controls.Add(Me.SwLabel29)
        Me.TabPage2.Controls.Add(Me.SwLabel27)
        Me.TabPage2.Controls.Add(Me.txtSecondaryReasonCode4)
        Me.TabPage2.Controls.Add(Me.txtSecondaryGroupCode4)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.txtSecondaryReasonCode3)
        Me.TabPage2.Controls.Add(Me.txtSecondaryGroupCode3)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.txtSecondaryReasonCode2)
        Me.TabPage2.Controls.Add(Me.txtSecondaryGroupCode2)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.txtSecondaryReasonCode1)
        Me.TabPage2.Controls.Add(Me.txtSecondaryGroupCode1)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.txtSecondaryDate)
        Me.TabPage2.Controls.Add(Me.txtSecondaryAmt1)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.txtPrimaryReasonCode4)
        Me.TabPage2.Controls.Add(Me.txtPrimaryGroupCode4)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.txtPrimaryReasonCode3)
        Me.TabPage2.Controls.Add(Me.txtPrimaryGroupCode3)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.txtPrimaryReasonCode2)
        Me.TabPage2.Controls.Add(Me.txtPrimaryGroupCode2)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.txtPrimaryReasonCode1)
        Me.TabPage2.Controls.Add(Me.txtPrimaryGroupCode1)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.txtPrimaryDate)
        Me.TabPage2.Controls.Add(Me.SwLabel25)
        Me.TabPage2.Controls.Add(Me.txtPrimaryAmt1)
        Me.TabPage2.Controls.Add(Me.SwLabel24)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.fgClaimCharges)
        Me.TabPage2.Controls.Add(Me.SwLabel28)
        Me.TabPage2.Location = New System.Drawing.Point(4, 27)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(904, 415)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Additional"
        '
        'txtResubmissionClaimNo
        '
        Me.txtResubmissionClaimNo.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtResubmissionClaimNo.BackColor = System.Drawing.Color.White
        Me.txtResubmissionClaimNo.EnableSpellChecking = False
        Me.txtResubmissionClaimNo.Location = New System.Drawing.Point(364, 377)
        Me.txtResubmissionClaimNo.MaxLength = 20
        Me.txtResubmissionClaimNo.Name = "txtResubmissionClaimNo"
        Me.txtResubmissionClaimNo.Size = New System.Drawing.Size(212, 24)
        Me.txtResubmissionClaimNo.TabIndex = 121
        Me.txtResubmissionClaimNo.Z_Val_FieldReference = Nothing
        Me.txtResubmissionClaimNo.Z_Val_MaskEdit = ""
        Me.txtResubmissionClaimNo.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtResubmissionClaimNo.Z_Val_Required = False
        Me.txtResubmissionClaimNo.Z_Val_ShowErrorIcon = False
        Me.txtResubmissionClaimNo.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtResubmissionClaimNo.Z_Val_ValidText = Nothing
        Me.txtResubmissionClaimNo.ZColumnName = "resubmission_claim_no"
        Me.txtResubmissionClaimNo.ZControlId = 0
        Me.txtResubmissionClaimNo.ZDataType = ""
        Me.txtResubmissionClaimNo.ZIsKey = False
        Me.txtResubmissionClaimNo.ZNotesMiscKey = False
        Me.txtResubmissionClaimNo.ZScreenPartId = 0
        Me.txtResubmissionClaimNo.ZTableName = ""
        '
        'cmbResubmissionCode
        '
        Me.cmbResubmissionCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbResubmissionCode.Location = New System.Drawing.Point(129, 377)
        Me.cmbResubmissionCode.Name = "cmbResubmissionCode"
        Me.cmbResubmissionCode.Size = New System.Drawing.Size(217, 26)
        Me.cmbResubmissionCode.TabIndex = 120
        Me.cmbResubmissionCode.ZColumnName = "resubmission_code"
        Me.cmbResubmissionCode.ZComboBoxId = -130
        Me.cmbResubmissionCode.ZControlId = 0
        Me.cmbResubmissionCode.ZDataType = ""
        Me.cmbResubmissionCode.ZIsKey = False
        Me.cmbResubmissionCode.ZTableName = Nothing
        '
        'SwLabel33
        '
        Me.SwLabel33.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel33.Location = New System.Drawing.Point(9, 377)
        Me.SwLabel33.Name = "SwLabel33"
        Me.SwLabel33.Size = New System.Drawing.Size(120, 24)
        Me.SwLabel33.TabIndex = 119
        Me.SwLabel33.Text = "Resubmission:"
        Me.SwLabel33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel33.ZControlId = 0
        '
        'txtSecondaryAmt4
        '
        Me.txtSecondaryAmt4.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtSecondaryAmt4.BackColor = System.Drawing.Color.White
        Me.txtSecondaryAmt4.EnableSpellChecking = False
        Me.txtSecondaryAmt4.Location = New System.Drawing.Point(606, 338)
        Me.txtSecondaryAmt4.MaxLength = 50
        Me.txtSecondaryAmt4.Name = "txtSecondaryAmt4"
        Me.txtSecondaryAmt4.ReadOnly = True
        Me.txtSecondaryAmt4.Size = New System.Drawing.Size(83, 24)
        Me.txtSecondaryAmt4.TabIndex = 118
        Me.txtSecondaryAmt4.Z_Val_FieldReference = Nothing
        Me.txtSecondaryAmt4.Z_Val_MaskEdit = ""
        Me.txtSecondaryAmt4.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtSecondaryAmt4.Z_Val_Required = False
        Me.txtSecondaryAmt4.Z_Val_ShowErrorIcon = False
        Me.txtSecondaryAmt4.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtSecondaryAmt4.Z_Val_ValidText = Nothing
        Me.txtSecondaryAmt4.ZColumnName = ""
        Me.txtSecondaryAmt4.ZControlId = 0
        Me.txtSecondaryAmt4.ZDataType = ""
        Me.txtSecondaryAmt4.ZIsKey = False
        Me.txtSecondaryAmt4.ZNotesMiscKey = False
        Me.txtSecondaryAmt4.ZScreenPartId = 0
        Me.txtSecondaryAmt4.ZTableName = ""
        '
        'txtSecondaryAmt3
        '
        Me.txtSecondaryAmt3.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtSecondaryAmt3.BackColor = System.Drawing.Color.White
        Me.txtSecondaryAmt3.EnableSpellChecking = False
        Me.txtSecondaryAmt3.Location = New System.Drawing.Point(606, 308)
        Me.txtSecondaryAmt3.MaxLength = 50
        Me.txtSecondaryAmt3.Name = "txtSecondaryAmt3"
        Me.txtSecondaryAmt3.ReadOnly = True
        Me.txtSecondaryAmt3.Size = New System.Drawing.Size(83, 24)
        Me.txtSecondaryAmt3.TabIndex = 117
        Me.txtSecondaryAmt3.Z_Val_FieldReference = Nothing
        Me.txtSecondaryAmt3.Z_Val_MaskEdit = ""
        Me.txtSecondaryAmt3.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtSecondaryAmt3.Z_Val_Required = False
        Me.txtSecondaryAmt3.Z_Val_ShowErrorIcon = False
        Me.txtSecondaryAmt3.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtSecondaryAmt3.Z_Val_ValidText = Nothing
        Me.txtSecondaryAmt3.ZColumnName = ""
        Me.txtSecondaryAmt3.ZControlId = 0
        Me.txtSecondaryAmt3.ZDataType = ""
        Me.txtSecondaryAmt3.ZIsKey = False
        Me.txtSecondaryAmt3.ZNotesMiscKey = False
        Me.txtSecondaryAmt3.ZScreenPartId = 0
        Me.txtSecondaryAmt3.ZTableName = ""
        '
        'txtSecondaryAmt2
        '
        Me.txtSecondaryAmt2.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtSecondaryAmt2.BackColor = System.Drawing.Color.White
        Me.txtSecondaryAmt2.EnableSpellChecking = False
        Me.txtSecondaryAmt2.Location = New System.Drawing.Point(606, 277)
        Me.txtSecondaryAmt2.MaxLength = 50
        Me.txtSecondaryAmt2.Name = "txtSecondaryAmt2"
        Me.txtSecondaryAmt2.ReadOnly = True
        Me.txtSecondaryAmt2.Size = New System.Drawing.Size(83, 24)
        Me.txtSecondaryAmt2.TabIndex = 116
        Me.txtSecondaryAmt2.Z_Val_FieldReference = Nothing
        Me.txtSecondaryAmt2.Z_Val_MaskEdit = ""
        Me.txtSecondaryAmt2.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtSecondaryAmt2.Z_Val_Required = False
        Me.txtSecondaryAmt2.Z_Val_ShowErrorIcon = False
        Me.txtSecondaryAmt2.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtSecondaryAmt2.Z_Val_ValidText = Nothing
        Me.txtSecondaryAmt2.ZColumnName = ""
        Me.txtSecondaryAmt2.ZControlId = 0
        Me.txtSecondaryAmt2.ZDataType = ""
        Me.txtSecondaryAmt2.ZIsKey = False
        Me.txtSecondaryAmt2.ZNotesMiscKey = False
        Me.txtSecondaryAmt2.ZScreenPartId = 0
        Me.txtSecondaryAmt2.ZTableName = ""
        '
        'SwLabel26
        '
        Me.SwLabel26.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel26.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.SwLabel26.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SwLabel26.Location = New System.Drawing.Point(762, 208)
        Me.SwLabel26.Name = "SwLabel26"
        Me.SwLabel26.Size = New System.Drawing.Size(65, 36)
        Me.SwLabel26.TabIndex = 115
        Me.SwLabel26.Text = "Reason Code"
        Me.SwLabel26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel26.ZControlId = 0
        '
        'SwLabel30
        '
        Me.SwLabel30.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel30.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.SwLabel30.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SwLabel30.Location = New System.Drawing.Point(696, 208)
        Me.SwLabel30.Name = "SwLabel30"
        Me.SwLabel30.Size = New System.Drawing.Size(65, 36)
        Me.SwLabel30.TabIndex = 114
        Me.SwLabel30.Text = "Group Code"
        Me.SwLabel30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel30.ZControlId = 0
        '
        'SwLabel31
        '
        Me.SwLabel31.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel31.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.SwLabel31.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SwLabel31.Location = New System.Drawing.Point(607, 215)
        Me.SwLabel31.Name = "SwLabel31"
        Me.SwLabel31.Size = New System.Drawing.Size(65, 23)
        Me.SwLabel31.TabIndex = 113
        Me.SwLabel31.Text = "Amount"
        Me.SwLabel31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel31.ZControlId = 0
        '
        'txtPrimaryAmt4
        '
        Me.txtPrimaryAmt4.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtPrimaryAmt4.BackColor = System.Drawing.Color.White
        Me.txtPrimaryAmt4.EnableSpellChecking = False
        Me.txtPrimaryAmt4.Location = New System.Drawing.Point(129, 338)
        Me.txtPrimaryAmt4.MaxLength = 50
        Me.txtPrimaryAmt4.Name = "txtPrimaryAmt4"
        Me.txtPrimaryAmt4.ReadOnly = True
        Me.txtPrimaryAmt4.Size = New System.Drawing.Size(83, 24)
        Me.txtPrimaryAmt4.TabIndex = 112
        Me.txtPrimaryAmt4.Z_Val_FieldReference = Nothing
        Me.txtPrimaryAmt4.Z_Val_MaskEdit = ""
        Me.txtPrimaryAmt4.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtPrimaryAmt4.Z_Val_Required = False
        Me.txtPrimaryAmt4.Z_Val_ShowErrorIcon = False
        Me.txtPrimaryAmt4.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtPrimaryAmt4.Z_Val_ValidText = Nothing
        Me.txtPrimaryAmt4.ZColumnName = ""
        Me.txtPrimaryAmt4.ZControlId = 0
        Me.txtPrimaryAmt4.ZDataType = ""
        Me.txtPrimaryAmt4.ZIsKey = False
        Me.txtPrimaryAmt4.ZNotesMiscKey = False
        Me.txtPrimaryAmt4.ZScreenPartId = 0
        Me.txtPrimaryAmt4.ZTableName = ""
        '
        'txtPrimaryAmt3
        '
        Me.txtPrimaryAmt3.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtPrimaryAmt3.BackColor = System.Drawing.Color.White
        Me.txtPrimaryAmt3.EnableSpellChecking = False
        Me.txtPrimaryAmt3.Location = New System.Drawing.Point(129, 308)
        Me.txtPrimaryAmt3.MaxLength = 50
        Me.txtPrimaryAmt3.Name = "txtPrimaryAmt3"
        Me.txtPrimaryAmt3.ReadOnly = True
        Me.txtPrimaryAmt3.Size = New System.Drawing.Size(83, 24)
        Me.txtPrimaryAmt3.TabIndex = 111
        Me.txtPrimaryAmt3.Z_Val_FieldReference = Nothing
        Me.txtPrimaryAmt3.Z_Val_MaskEdit = ""
        Me.txtPrimaryAmt3.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtPrimaryAmt3.Z_Val_Required = False
        Me.txtPrimaryAmt3.Z_Val_ShowErrorIcon = False
        Me.txtPrimaryAmt3.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtPrimaryAmt3.Z_Val_ValidText = Nothing
        Me.txtPrimaryAmt3.ZColumnName = ""
        Me.txtPrimaryAmt3.ZControlId = 0
        Me.txtPrimaryAmt3.ZDataType = ""
        Me.txtPrimaryAmt3.ZIsKey = False
        Me.txtPrimaryAmt3.ZNotesMiscKey = False
        Me.txtPrimaryAmt3.ZScreenPartId = 0
        Me.txtPrimaryAmt3.ZTableName = ""
        '
        'txtPrimaryAmt2
        '
        Me.txtPrimaryAmt2.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtPrimaryAmt2.BackColor = System.Drawing.Color.White
        Me.txtPrimaryAmt2.EnableSpellChecking = False
        Me.txtPrimaryAmt2.Location = New System.Drawing.Point(129, 277)
        Me.txtPrimaryAmt2.MaxLength = 50
        Me.txtPrimaryAmt2.Name = "txtPrimaryAmt2"
        Me.txtPrimaryAmt2.ReadOnly = True
        Me.txtPrimaryAmt2.Size = New System.Drawing.Size(83, 24)
        Me.txtPrimaryAmt2.TabIndex = 110
        Me.txtPrimaryAmt2.Z_Val_FieldReference = Nothing
        Me.txtPrimaryAmt2.Z_Val_MaskEdit = ""
        Me.txtPrimaryAmt2.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtPrimaryAmt2.Z_Val_Required = False
        Me.txtPrimaryAmt2.Z_Val_ShowErrorIcon = False
        Me.txtPrimaryAmt2.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtPrimaryAmt2.Z_Val_ValidText = Nothing
        Me.txtPrimaryAmt2.ZColumnName = ""
        Me.txtPrimaryAmt2.ZControlId = 0
        Me.txtPrimaryAmt2.ZDataType = ""
        Me.txtPrimaryAmt2.ZIsKey = False
        Me.txtPrimaryAmt2.ZNotesMiscKey = False
        Me.txtPrimaryAmt2.ZScreenPartId = 0
        Me.txtPrimaryAmt2.ZTableName = ""
        '
        'SwLabel29
        '
        Me.SwLabel29.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel29.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.SwLabel29.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SwLabel29.Location = New System.Drawing.Point(281, 208)
        Me.SwLabel29.Name = "SwLabel29"
        Me.SwLabel29.Size = New System.Drawing.Size(65, 36)
        Me.SwLabel29.TabIndex = 109
        Me.SwLabel29.Text = "Reason Code"
        Me.SwLabel29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel29.ZControlId = 0
        '
        'SwLabel27
        '
        Me.SwLabel27.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel27.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.SwLabel27.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SwLabel27.Location = New System.Drawing.Point(215, 208)
        Me.SwLabel27.Name = "SwLabel27"
        Me.SwLabel27.Size = New System.Drawing.Size(65, 36)
        Me.SwLabel27.TabIndex = 108
        Me.SwLabel27.Text = "Group Code"
        Me.SwLabel27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel27.ZControlId = 0
        '
        'txtSecondaryReasonCode4
        '
        Me.txtSecondaryReasonCode4.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtSecondaryReasonCode4.BackColor = System.Drawing.Color.White
        Me.txtSecondaryReasonCode4.EnableSpellChecking = False
        Me.txtSecondaryReasonCode4.Location = New System.Drawing.Point(758, 338)
        Me.txtSecondaryReasonCode4.MaxLength = 50
        Me.txtSecondaryReasonCode4.Name = "txtSecondaryReasonCode4"
        Me.txtSecondaryReasonCode4.ReadOnly = True
        Me.txtSecondaryReasonCode4.Size = New System.Drawing.Size(69, 24)
        Me.txtSecondaryReasonCode4.TabIndex = 107
        Me.txtSecondaryReasonCode4.Z_Val_FieldReference = Nothing
        Me.txtSecondaryReasonCode4.Z_Val_MaskEdit = ""
        Me.txtSecondaryReasonCode4.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtSecondaryReasonCode4.Z_Val_Required = False
        Me.txtSecondaryReasonCode4.Z_Val_ShowErrorIcon = False
        Me.txtSecondaryReasonCode4.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtSecondaryReasonCode4.Z_Val_ValidText = Nothing
        Me.txtSecondaryReasonCode4.ZColumnName = ""
        Me.txtSecondaryReasonCode4.ZControlId = 0
        Me.txtSecondaryReasonCode4.ZDataType = ""
        Me.txtSecondaryReasonCode4.ZIsKey = False
        Me.txtSecondaryReasonCode4.ZNotesMiscKey = False
        Me.txtSecondaryReasonCode4.ZScreenPartId = 0
        Me.txtSecondaryReasonCode4.ZTableName = ""
        '
        'txtSecondaryGroupCode4
        '
        Me.txtSecondaryGroupCode4.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtSecondaryGroupCode4.BackColor = System.Drawing.Color.White
        Me.txtSecondaryGroupCode4.EnableSpellChecking = False
        Me.txtSecondaryGroupCode4.Location = New System.Drawing.Point(699, 338)
        Me.txtSecondaryGroupCode4.MaxLength = 50
        Me.txtSecondaryGroupCode4.Name = "txtSecondaryGroupCode4"
        Me.txtSecondaryGroupCode4.ReadOnly = True
        Me.txtSecondaryGroupCode4.Size = New System.Drawing.Size(42, 24)
        Me.txtSecondaryGroupCode4.TabIndex = 106
        Me.txtSecondaryGroupCode4.Z_Val_FieldReference = Nothing
        Me.txtSecondaryGroupCode4.Z_Val_MaskEdit = ""
        Me.txtSecondaryGroupCode4.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtSecondaryGroupCode4.Z_Val_Required = False
        Me.txtSecondaryGroupCode4.Z_Val_ShowErrorIcon = False
        Me.txtSecondaryGroupCode4.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtSecondaryGroupCode4.Z_Val_ValidText = Nothing
        Me.txtSecondaryGroupCode4.ZColumnName = ""
        Me.txtSecondaryGroupCode4.ZControlId = 0
        Me.txtSecondaryGroupCode4.ZDataType = ""
        Me.txtSecondaryGroupCode4.ZIsKey = False
        Me.txtSecondaryGroupCode4.ZNotesMiscKey = False
        Me.txtSecondaryGroupCode4.ZScreenPartId = 0
        Me.txtSecondaryGroupCode4.ZTableName = ""
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(478, 343)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(117, 21)
        Me.Label6.TabIndex = 105
        Me.Label6.Text = "Reason 4:"
        '
        'txtSecondaryReasonCode3
        '
        Me.txtSecondaryReasonCode3.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtSecondaryReasonCode3.BackColor = System.Drawing.Color.White
        Me.txtSecondaryReasonCode3.EnableSpellChecking = False
        Me.txtSecondaryReasonCode3.Location = New System.Drawing.Point(758, 308)
        Me.txtSecondaryReasonCode3.MaxLength = 50
        Me.txtSecondaryReasonCode3.Name = "txtSecondaryReasonCode3"
        Me.txtSecondaryReasonCode3.ReadOnly = True
        Me.txtSecondaryReasonCode3.Size = New System.Drawing.Size(69, 24)
        Me.txtSecondaryReasonCode3.TabIndex = 104
        Me.txtSecondaryReasonCode3.Z_Val_FieldReference = Nothing
        Me.txtSecondaryReasonCode3.Z_Val_MaskEdit = ""
        Me.txtSecondaryReasonCode3.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtSecondaryReasonCode3.Z_Val_Required = False
        Me.txtSecondaryReasonCode3.Z_Val_ShowErrorIcon = False
        Me.txtSecondaryReasonCode3.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtSecondaryReasonCode3.Z_Val_ValidText = Nothing
        Me.txtSecondaryReasonCode3.ZColumnName = ""
        Me.txtSecondaryReasonCode3.ZControlId = 0
        Me.txtSecondaryReasonCode3.ZDataType = ""
        Me.txtSecondaryReasonCode3.ZIsKey = False
        Me.txtSecondaryReasonCode3.ZNotesMiscKey = False
        Me.txtSecondaryReasonCode3.ZScreenPartId = 0
        Me.txtSecondaryReasonCode3.ZTableName = ""
        '
        'txtSecondaryGroupCode3
        '
        Me.txtSecondaryGroupCode3.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtSecondaryGroupCode3.BackColor = System.Drawing.Color.White
        Me.txtSecondaryGroupCode3.EnableSpellChecking = False
        Me.txtSecondaryGroupCode3.Location = New System.Drawing.Point(699, 308)
        Me.txtSecondaryGroupCode3.MaxLength = 50
        Me.txtSecondaryGroupCode3.Name = "txtSecondaryGroupCode3"
        Me.txtSecondaryGroupCode3.ReadOnly = True
        Me.txtSecondaryGroupCode3.Size = New System.Drawing.Size(42, 24)
        Me.txtSecondaryGroupCode3.TabIndex = 103
        Me.txtSecondaryGroupCode3.Z_Val_FieldReference = Nothing
        Me.txtSecondaryGroupCode3.Z_Val_MaskEdit = ""
        Me.txtSecondaryGroupCode3.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtSecondaryGroupCode3.Z_Val_Required = False
        Me.txtSecondaryGroupCode3.Z_Val_ShowErrorIcon = False
        Me.txtSecondaryGroupCode3.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtSecondaryGroupCode3.Z_Val_ValidText = Nothing
        Me.txtSecondaryGroupCode3.ZColumnName = ""
        Me.txtSecondaryGroupCode3.ZControlId = 0
        Me.txtSecondaryGroupCode3.ZDataType = ""
        Me.txtSecondaryGroupCode3.ZIsKey = False
        Me.txtSecondaryGroupCode3.ZNotesMiscKey = False
        Me.txtSecondaryGroupCode3.ZScreenPartId = 0
        Me.txtSecondaryGroupCode3.ZTableName = ""
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(478, 313)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(117, 21)
        Me.Label7.TabIndex = 102
        Me.Label7.Text = "Reason 3:"
        '
        'txtSecondaryReasonCode2
        '
        Me.txtSecondaryReasonCode2.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtSecondaryReasonCode2.BackColor = System.Drawing.Color.White
        Me.txtSecondaryReasonCode2.EnableSpellChecking = False
        Me.txtSecondaryReasonCode2.Location = New System.Drawing.Point(758, 277)
        Me.txtSecondaryReasonCode2.MaxLength = 50
        Me.txtSecondaryReasonCode2.Name = "txtSecondaryReasonCode2"
        Me.txtSecondaryReasonCode2.ReadOnly = True
        Me.txtSecondaryReasonCode2.Size = New System.Drawing.Size(69, 24)
        Me.txtSecondaryReasonCode2.TabIndex = 101
        Me.txtSecondaryReasonCode2.Z_Val_FieldReference = Nothing
        Me.txtSecondaryReasonCode2.Z_Val_MaskEdit = ""
        Me.txtSecondaryReasonCode2.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtSecondaryReasonCode2.Z_Val_Required = False
        Me.txtSecondaryReasonCode2.Z_Val_ShowErrorIcon = False
        Me.txtSecondaryReasonCode2.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtSecondaryReasonCode2.Z_Val_ValidText = Nothing
        Me.txtSecondaryReasonCode2.ZColumnName = ""
        Me.txtSecondaryReasonCode2.ZControlId = 0
        Me.txtSecondaryReasonCode2.ZDataType = ""
        Me.txtSecondaryReasonCode2.ZIsKey = False
        Me.txtSecondaryReasonCode2.ZNotesMiscKey = False
        Me.txtSecondaryReasonCode2.ZScreenPartId = 0
        Me.txtSecondaryReasonCode2.ZTableName = ""
        '
        'txtSecondaryGroupCode2
        '
        Me.txtSecondaryGroupCode2.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtSecondaryGroupCode2.BackColor = System.Drawing.Color.White
        Me.txtSecondaryGroupCode2.EnableSpellChecking = False
        Me.txtSecondaryGroupCode2.Location = New System.Drawing.Point(699, 277)
        Me.txtSecondaryGroupCode2.MaxLength = 50
        Me.txtSecondaryGroupCode2.Name = "txtSecondaryGroupCode2"
        Me.txtSecondaryGroupCode2.ReadOnly = True
        Me.txtSecondaryGroupCode2.Size = New System.Drawing.Size(42, 24)
        Me.txtSecondaryGroupCode2.TabIndex = 100
        Me.txtSecondaryGroupCode2.Z_Val_FieldReference = Nothing
        Me.txtSecondaryGroupCode2.Z_Val_MaskEdit = ""
        Me.txtSecondaryGroupCode2.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtSecondaryGroupCode2.Z_Val_Required = False
        Me.txtSecondaryGroupCode2.Z_Val_ShowErrorIcon = False
        Me.txtSecondaryGroupCode2.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtSecondaryGroupCode2.Z_Val_ValidText = Nothing
        Me.txtSecondaryGroupCode2.ZColumnName = ""
        Me.txtSecondaryGroupCode2.ZControlId = 0
        Me.txtSecondaryGroupCode2.ZDataType = ""
        Me.txtSecondaryGroupCode2.ZIsKey = False
        Me.txtSecondaryGroupCode2.ZNotesMiscKey = False
        Me.txtSecondaryGroupCode2.ZScreenPartId = 0
        Me.txtSecondaryGroupCode2.ZTableName = ""
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(478, 282)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(117, 21)
        Me.Label8.TabIndex = 99
        Me.Label8.Text = "Reason 2:"
        '
        'txtSecondaryReasonCode1
        '
        Me.txtSecondaryReasonCode1.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtSecondaryReasonCode1.BackColor = System.Drawing.Color.White
        Me.txtSecondaryReasonCode1.EnableSpellChecking = False
        Me.txtSecondaryReasonCode1.Location = New System.Drawing.Point(758, 247)
        Me.txtSecondaryReasonCode1.MaxLength = 50
        Me.txtSecondaryReasonCode1.Name = "txtSecondaryReasonCode1"
        Me.txtSecondaryReasonCode1.ReadOnly = True
        Me.txtSecondaryReasonCode1.Size = New System.Drawing.Size(69, 24)
        Me.txtSecondaryReasonCode1.TabIndex = 98
        Me.txtSecondaryReasonCode1.Z_Val_FieldReference = Nothing
        Me.txtSecondaryReasonCode1.Z_Val_MaskEdit = ""
        Me.txtSecondaryReasonCode1.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtSecondaryReasonCode1.Z_Val_Required = False
        Me.txtSecondaryReasonCode1.Z_Val_ShowErrorIcon = False
        Me.txtSecondaryReasonCode1.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtSecondaryReasonCode1.Z_Val_ValidText = Nothing
        Me.txtSecondaryReasonCode1.ZColumnName = ""
        Me.txtSecondaryReasonCode1.ZControlId = 0
        Me.txtSecondaryReasonCode1.ZDataType = ""
        Me.txtSecondaryReasonCode1.ZIsKey = False
        Me.txtSecondaryReasonCode1.ZNotesMiscKey = False
        Me.txtSecondaryReasonCode1.ZScreenPartId = 0
        Me.txtSecondaryReasonCode1.ZTableName = ""
        '
        'txtSecondaryGroupCode1
        '
        Me.txtSecondaryGroupCode1.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtSecondaryGroupCode1.BackColor = System.Drawing.Color.White
        Me.txtSecondaryGroupCode1.EnableSpellChecking = False
        Me.txtSecondaryGroupCode1.Location = New System.Drawing.Point(699, 247)
        Me.txtSecondaryGroupCode1.MaxLength = 50
        Me.txtSecondaryGroupCode1.Name = "txtSecondaryGroupCode1"
        Me.txtSecondaryGroupCode1.ReadOnly = True
        Me.txtSecondaryGroupCode1.Size = New System.Drawing.Size(42, 24)
        Me.txtSecondaryGroupCode1.TabIndex = 97
        Me.txtSecondaryGroupCode1.Z_Val_FieldReference = Nothing
        Me.txtSecondaryGroupCode1.Z_Val_MaskEdit = ""
        Me.txtSecondaryGroupCode1.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtSecondaryGroupCode1.Z_Val_Required = False
        Me.txtSecondaryGroupCode1.Z_Val_ShowErrorIcon = False
        Me.txtSecondaryGroupCode1.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtSecondaryGroupCode1.Z_Val_ValidText = Nothing
        Me.txtSecondaryGroupCode1.ZColumnName = ""
        Me.txtSecondaryGroupCode1.ZControlId = 0
        Me.txtSecondaryGroupCode1.ZDataType = ""
        Me.txtSecondaryGroupCode1.ZIsKey = False
        Me.txtSecondaryGroupCode1.ZNotesMiscKey = False
        Me.txtSecondaryGroupCode1.ZScreenPartId = 0
        Me.txtSecondaryGroupCode1.ZTableName = ""
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(478, 252)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(117, 21)
        Me.Label9.TabIndex = 96
        Me.Label9.Text = "Reason 1:"
        '
        'txtSecondaryDate
        '
        Me.txtSecondaryDate.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtSecondaryDate.BackColor = System.Drawing.Color.White
        Me.txtSecondaryDate.EnableSpellChecking = False
        Me.txtSecondaryDate.Location = New System.Drawing.Point(606, 170)
        Me.txtSecondaryDate.MaxLength = 50
        Me.txtSecondaryDate.Name = "txtSecondaryDate"
        Me.txtSecondaryDate.ReadOnly = True
        Me.txtSecondaryDate.Size = New System.Drawing.Size(128, 24)
        Me.txtSecondaryDate.TabIndex = 95
        Me.txtSecondaryDate.Z_Val_FieldReference = Nothing
        Me.txtSecondaryDate.Z_Val_MaskEdit = ""
        Me.txtSecondaryDate.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtSecondaryDate.Z_Val_Required = False
        Me.txtSecondaryDate.Z_Val_ShowErrorIcon = False
        Me.txtSecondaryDate.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtSecondaryDate.Z_Val_ValidText = Nothing
        Me.txtSecondaryDate.ZColumnName = ""
        Me.txtSecondaryDate.ZControlId = 0
        Me.txtSecondaryDate.ZDataType = ""
        Me.txtSecondaryDate.ZIsKey = False
        Me.txtSecondaryDate.ZNotesMiscKey = False
        Me.txtSecondaryDate.ZScreenPartId = 0
        Me.txtSecondaryDate.ZTableName = ""
        '
        'txtSecondaryAmt1
        '
        Me.txtSecondaryAmt1.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtSecondaryAmt1.BackColor = System.Drawing.Color.White
        Me.txtSecondaryAmt1.EnableSpellChecking = False
        Me.txtSecondaryAmt1.Location = New System.Drawing.Point(606, 247)
        Me.txtSecondaryAmt1.MaxLength = 50
        Me.txtSecondaryAmt1.Name = "txtSecondaryAmt1"
        Me.txtSecondaryAmt1.ReadOnly = True
        Me.txtSecondaryAmt1.Size = New System.Drawing.Size(83, 24)
        Me.txtSecondaryAmt1.TabIndex = 94
        Me.txtSecondaryAmt1.Z_Val_FieldReference = Nothing
        Me.txtSecondaryAmt1.Z_Val_MaskEdit = ""
        Me.txtSecondaryAmt1.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtSecondaryAmt1.Z_Val_Required = False
        Me.txtSecondaryAmt1.Z_Val_ShowErrorIcon = False
        Me.txtSecondaryAmt1.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtSecondaryAmt1.Z_Val_ValidText = Nothing
        Me.txtSecondaryAmt1.ZColumnName = ""
        Me.txtSecondaryAmt1.ZControlId = 0
        Me.txtSecondaryAmt1.ZDataType = ""
        Me.txtSecondaryAmt1.ZIsKey = False
        Me.txtSecondaryAmt1.ZNotesMiscKey = False
        Me.txtSecondaryAmt1.ZScreenPartId = 0
        Me.txtSecondaryAmt1.ZTableName = ""
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(478, 175)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(117, 21)
        Me.Label10.TabIndex = 92
        Me.Label10.Text = "Adjudication Date:"
        '
        'txtPrimaryReasonCode4
        '
        Me.txtPrimaryReasonCode4.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtPrimaryReasonCode4.BackColor = System.Drawing.Color.White
        Me.txtPrimaryReasonCode4.EnableSpellChecking = False
        Me.txtPrimaryReasonCode4.Location = New System.Drawing.Point(277, 338)
        Me.txtPrimaryReasonCode4.MaxLength = 50
        Me.txtPrimaryReasonCode4.Name = "txtPrimaryReasonCode4"
        Me.txtPrimaryReasonCode4.ReadOnly = True
        Me.txtPrimaryReasonCode4.Size = New System.Drawing.Size(69, 24)
        Me.txtPrimaryReasonCode4.TabIndex = 91
        Me.txtPrimaryReasonCode4.Z_Val_FieldReference = Nothing
        Me.txtPrimaryReasonCode4.Z_Val_MaskEdit = ""
        Me.txtPrimaryReasonCode4.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtPrimaryReasonCode4.Z_Val_Required = False
        Me.txtPrimaryReasonCode4.Z_Val_ShowErrorIcon = False
        Me.txtPrimaryReasonCode4.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtPrimaryReasonCode4.Z_Val_ValidText = Nothing
        Me.txtPrimaryReasonCode4.ZColumnName = ""
        Me.txtPrimaryReasonCode4.ZControlId = 0
        Me.txtPrimaryReasonCode4.ZDataType = ""
        Me.txtPrimaryReasonCode4.ZIsKey = False
        Me.txtPrimaryReasonCode4.ZNotesMiscKey = False
        Me.txtPrimaryReasonCode4.ZScreenPartId = 0
        Me.txtPrimaryReasonCode4.ZTableName = ""
        '
        'txtPrimaryGroupCode4
        '
        Me.txtPrimaryGroupCode4.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtPrimaryGroupCode4.BackColor = System.Drawing.Color.White
        Me.txtPrimaryGroupCode4.EnableSpellChecking = False
        Me.txtPrimaryGroupCode4.Location = New System.Drawing.Point(218, 338)
        Me.txtPrimaryGroupCode4.MaxLength = 50
        Me.txtPrimaryGroupCode4.Name = "txtPrimaryGroupCode4"
        Me.txtPrimaryGroupCode4.ReadOnly = True
        Me.txtPrimaryGroupCode4.Size = New System.Drawing.Size(42, 24)
        Me.txtPrimaryGroupCode4.TabIndex = 90
        Me.txtPrimaryGroupCode4.Z_Val_FieldReference = Nothing
        Me.txtPrimaryGroupCode4.Z_Val_MaskEdit = ""
        Me.txtPrimaryGroupCode4.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtPrimaryGroupCode4.Z_Val_Required = False
        Me.txtPrimaryGroupCode4.Z_Val_ShowErrorIcon = False
        Me.txtPrimaryGroupCode4.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtPrimaryGroupCode4.Z_Val_ValidText = Nothing
        Me.txtPrimaryGroupCode4.ZColumnName = ""
        Me.txtPrimaryGroupCode4.ZControlId = 0
        Me.txtPrimaryGroupCode4.ZDataType = ""
        Me.txtPrimaryGroupCode4.ZIsKey = False
        Me.txtPrimaryGroupCode4.ZNotesMiscKey = False
        Me.txtPrimaryGroupCode4.ZScreenPartId = 0
        Me.txtPrimaryGroupCode4.ZTableName = ""
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(9, 343)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(117, 21)
        Me.Label5.TabIndex = 89
        Me.Label5.Text = "Reason 4:"
        '
        'txtPrimaryReasonCode3
        '
        Me.txtPrimaryReasonCode3.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtPrimaryReasonCode3.BackColor = System.Drawing.Color.White
        Me.txtPrimaryReasonCode3.EnableSpellChecking = False
        Me.txtPrimaryReasonCode3.Location = New System.Drawing.Point(277, 308)
        Me.txtPrimaryReasonCode3.MaxLength = 50
        Me.txtPrimaryReasonCode3.Name = "txtPrimaryReasonCode3"
        Me.txtPrimaryReasonCode3.ReadOnly = True
        Me.txtPrimaryReasonCode3.Size = New System.Drawing.Size(69, 24)
        Me.txtPrimaryReasonCode3.TabIndex = 88
        Me.txtPrimaryReasonCode3.Z_Val_FieldReference = Nothing
        Me.txtPrimaryReasonCode3.Z_Val_MaskEdit = ""
        Me.txtPrimaryReasonCode3.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtPrimaryReasonCode3.Z_Val_Required = False
        Me.txtPrimaryReasonCode3.Z_Val_ShowErrorIcon = False
        Me.txtPrimaryReasonCode3.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtPrimaryReasonCode3.Z_Val_ValidText = Nothing
        Me.txtPrimaryReasonCode3.ZColumnName = ""
        Me.txtPrimaryReasonCode3.ZControlId = 0
        Me.txtPrimaryReasonCode3.ZDataType = ""
        Me.txtPrimaryReasonCode3.ZIsKey = False
        Me.txtPrimaryReasonCode3.ZNotesMiscKey = False
        Me.txtPrimaryReasonCode3.ZScreenPartId = 0
        Me.txtPrimaryReasonCode3.ZTableName = ""
        '
        'txtPrimaryGroupCode3
        '
        Me.txtPrimaryGroupCode3.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtPrimaryGroupCode3.BackColor = System.Drawing.Color.White
        Me.txtPrimaryGroupCode3.EnableSpellChecking = False
        Me.txtPrimaryGroupCode3.Location = New System.Drawing.Point(218, 308)
        Me.txtPrimaryGroupCode3.MaxLength = 50
        Me.txtPrimaryGroupCode3.Name = "txtPrimaryGroupCode3"
        Me.txtPrimaryGroupCode3.ReadOnly = True
        Me.txtPrimaryGroupCode3.Size = New System.Drawing.Size(42, 24)
        Me.txtPrimaryGroupCode3.TabIndex = 87
        Me.txtPrimaryGroupCode3.Z_Val_FieldReference = Nothing
        Me.txtPrimaryGroupCode3.Z_Val_MaskEdit = ""
        Me.txtPrimaryGroupCode3.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtPrimaryGroupCode3.Z_Val_Required = False
        Me.txtPrimaryGroupCode3.Z_Val_ShowErrorIcon = False
        Me.txtPrimaryGroupCode3.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtPrimaryGroupCode3.Z_Val_ValidText = Nothing
        Me.txtPrimaryGroupCode3.ZColumnName = ""
        Me.txtPrimaryGroupCode3.ZControlId = 0
        Me.txtPrimaryGroupCode3.ZDataType = ""
        Me.txtPrimaryGroupCode3.ZIsKey = False
        Me.txtPrimaryGroupCode3.ZNotesMiscKey = False
        Me.txtPrimaryGroupCode3.ZScreenPartId = 0
        Me.txtPrimaryGroupCode3.ZTableName = ""
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(9, 313)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(117, 21)
        Me.Label3.TabIndex = 86
        Me.Label3.Text = "Reason 3:"
        '
        'txtPrimaryReasonCode2
        '
        Me.txtPrimaryReasonCode2.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtPrimaryReasonCode2.BackColor = System.Drawing.Color.White
        Me.txtPrimaryReasonCode2.EnableSpellChecking = False
        Me.txtPrimaryReasonCode2.Location = New System.Drawing.Point(277, 277)
        Me.txtPrimaryReasonCode2.MaxLength = 50
        Me.txtPrimaryReasonCode2.Name = "txtPrimaryReasonCode2"
        Me.txtPrimaryReasonCode2.ReadOnly = True
        Me.txtPrimaryReasonCode2.Size = New System.Drawing.Size(69, 24)
        Me.txtPrimaryReasonCode2.TabIndex = 85
        Me.txtPrimaryReasonCode2.Z_Val_FieldReference = Nothing
        Me.txtPrimaryReasonCode2.Z_Val_MaskEdit = ""
        Me.txtPrimaryReasonCode2.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtPrimaryReasonCode2.Z_Val_Required = False
        Me.txtPrimaryReasonCode2.Z_Val_ShowErrorIcon = False
        Me.txtPrimaryReasonCode2.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtPrimaryReasonCode2.Z_Val_ValidText = Nothing
        Me.txtPrimaryReasonCode2.ZColumnName = ""
        Me.txtPrimaryReasonCode2.ZControlId = 0
        Me.txtPrimaryReasonCode2.ZDataType = ""
        Me.txtPrimaryReasonCode2.ZIsKey = False
        Me.txtPrimaryReasonCode2.ZNotesMiscKey = False
        Me.txtPrimaryReasonCode2.ZScreenPartId = 0
        Me.txtPrimaryReasonCode2.ZTableName = ""
        '
        'txtPrimaryGroupCode2
        '
        Me.txtPrimaryGroupCode2.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtPrimaryGroupCode2.BackColor = System.Drawing.Color.White
        Me.txtPrimaryGroupCode2.EnableSpellChecking = False
        Me.txtPrimaryGroupCode2.Location = New System.Drawing.Point(218, 277)
        Me.txtPrimaryGroupCode2.MaxLength = 50
        Me.txtPrimaryGroupCode2.Name = "txtPrimaryGroupCode2"
        Me.txtPrimaryGroupCode2.ReadOnly = True
        Me.txtPrimaryGroupCode2.Size = New System.Drawing.Size(42, 24)
        Me.txtPrimaryGroupCode2.TabIndex = 84
        Me.txtPrimaryGroupCode2.Z_Val_FieldReference = Nothing
        Me.txtPrimaryGroupCode2.Z_Val_MaskEdit = ""
        Me.txtPrimaryGroupCode2.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtPrimaryGroupCode2.Z_Val_Required = False
        Me.txtPrimaryGroupCode2.Z_Val_ShowErrorIcon = False
        Me.txtPrimaryGroupCode2.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtPrimaryGroupCode2.Z_Val_ValidText = Nothing
        Me.txtPrimaryGroupCode2.ZColumnName = ""
        Me.txtPrimaryGroupCode2.ZControlId = 0
        Me.txtPrimaryGroupCode2.ZDataType = ""
        Me.txtPrimaryGroupCode2.ZIsKey = False
        Me.txtPrimaryGroupCode2.ZNotesMiscKey = False
        Me.txtPrimaryGroupCode2.ZScreenPartId = 0
        Me.txtPrimaryGroupCode2.ZTableName = ""
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(9, 282)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(117, 21)
        Me.Label2.TabIndex = 83
        Me.Label2.Text = "Reason 2:"
        '
        'txtPrimaryReasonCode1
        '
        Me.txtPrimaryReasonCode1.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtPrimaryReasonCode1.BackColor = System.Drawing.Color.White
        Me.txtPrimaryReasonCode1.EnableSpellChecking = False
        Me.txtPrimaryReasonCode1.Location = New System.Drawing.Point(277, 247)
        Me.txtPrimaryReasonCode1.MaxLength = 50
        Me.txtPrimaryReasonCode1.Name = "txtPrimaryReasonCode1"
        Me.txtPrimaryReasonCode1.ReadOnly = True
        Me.txtPrimaryReasonCode1.Size = New System.Drawing.Size(69, 24)
        Me.txtPrimaryReasonCode1.TabIndex = 82
        Me.txtPrimaryReasonCode1.Z_Val_FieldReference = Nothing
        Me.txtPrimaryReasonCode1.Z_Val_MaskEdit = ""
        Me.txtPrimaryReasonCode1.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtPrimaryReasonCode1.Z_Val_Required = False
        Me.txtPrimaryReasonCode1.Z_Val_ShowErrorIcon = False
        Me.txtPrimaryReasonCode1.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtPrimaryReasonCode1.Z_Val_ValidText = Nothing
        Me.txtPrimaryReasonCode1.ZColumnName = ""
        Me.txtPrimaryReasonCode1.ZControlId = 0
        Me.txtPrimaryReasonCode1.ZDataType = ""
        Me.txtPrimaryReasonCode1.ZIsKey = False
        Me.txtPrimaryReasonCode1.ZNotesMiscKey = False
        Me.txtPrimaryReasonCode1.ZScreenPartId = 0
        Me.txtPrimaryReasonCode1.ZTableName = ""
        '
        'txtPrimaryGroupCode1
        '
        Me.txtPrimaryGroupCode1.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtPrimaryGroupCode1.BackColor = System.Drawing.Color.White
        Me.txtPrimaryGroupCode1.EnableSpellChecking = False
        Me.txtPrimaryGroupCode1.Location = New System.Drawing.Point(218, 247)
        Me.txtPrimaryGroupCode1.MaxLength = 50
        Me.txtPrimaryGroupCode1.Name = "txtPrimaryGroupCode1"
        Me.txtPrimaryGroupCode1.ReadOnly = True
        Me.txtPrimaryGroupCode1.Size = New System.Drawing.Size(42, 24)
        Me.txtPrimaryGroupCode1.TabIndex = 81
        Me.txtPrimaryGroupCode1.Z_Val_FieldReference = Nothing
        Me.txtPrimaryGroupCode1.Z_Val_MaskEdit = ""
        Me.txtPrimaryGroupCode1.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtPrimaryGroupCode1.Z_Val_Required = False
        Me.txtPrimaryGroupCode1.Z_Val_ShowErrorIcon = False
        Me.txtPrimaryGroupCode1.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtPrimaryGroupCode1.Z_Val_ValidText = Nothing
        Me.txtPrimaryGroupCode1.ZColumnName = ""
        Me.txtPrimaryGroupCode1.ZControlId = 0
        Me.txtPrimaryGroupCode1.ZDataType = ""
        Me.txtPrimaryGroupCode1.ZIsKey = False
        Me.txtPrimaryGroupCode1.ZNotesMiscKey = False
        Me.txtPrimaryGroupCode1.ZScreenPartId = 0
        Me.txtPrimaryGroupCode1.ZTableName = ""
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 252)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(117, 21)
        Me.Label1.TabIndex = 80
        Me.Label1.Text = "Reason 1:"
        '
        'txtPrimaryDate
        '
        Me.txtPrimaryDate.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtPrimaryDate.BackColor = System.Drawing.Color.White
        Me.txtPrimaryDate.EnableSpellChecking = False
        Me.txtPrimaryDate.Location = New System.Drawing.Point(129, 170)
        Me.txtPrimaryDate.MaxLength = 50
        Me.txtPrimaryDate.Name = "txtPrimaryDate"
        Me.txtPrimaryDate.ReadOnly = True
        Me.txtPrimaryDate.Size = New System.Drawing.Size(128, 24)
        Me.txtPrimaryDate.TabIndex = 79
        Me.txtPrimaryDate.Z_Val_FieldReference = Nothing
        Me.txtPrimaryDate.Z_Val_MaskEdit = ""
        Me.txtPrimaryDate.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtPrimaryDate.Z_Val_Required = False
        Me.txtPrimaryDate.Z_Val_ShowErrorIcon = False
        Me.txtPrimaryDate.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtPrimaryDate.Z_Val_ValidText = Nothing
        Me.txtPrimaryDate.ZColumnName = ""
        Me.txtPrimaryDate.ZControlId = 0
        Me.txtPrimaryDate.ZDataType = ""
        Me.txtPrimaryDate.ZIsKey = False
        Me.txtPrimaryDate.ZNotesMiscKey = False
        Me.txtPrimaryDate.ZScreenPartId = 0
        Me.txtPrimaryDate.ZTableName = ""
        '
        'SwLabel25
        '
        Me.SwLabel25.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel25.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SwLabel25.ForeColor = System.Drawing.Color.RoyalBlue
        Me.SwLabel25.Location = New System.Drawing.Point(478, 143)
        Me.SwLabel25.Name = "SwLabel25"
        Me.SwLabel25.Size = New System.Drawing.Size(263, 24)
        Me.SwLabel25.TabIndex = 78
        Me.SwLabel25.Text = "Secondary EOB Reason Codes"
        Me.SwLabel25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel25.ZControlId = 0
        '
        'txtPrimaryAmt1
        '
        Me.txtPrimaryAmt1.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtPrimaryAmt1.BackColor = System.Drawing.Color.White
        Me.txtPrimaryAmt1.EnableSpellChecking = False
        Me.txtPrimaryAmt1.Location = New System.Drawing.Point(129, 247)
        Me.txtPrimaryAmt1.MaxLength = 50
        Me.txtPrimaryAmt1.Name = "txtPrimaryAmt1"
        Me.txtPrimaryAmt1.ReadOnly = True
        Me.txtPrimaryAmt1.Size = New System.Drawing.Size(83, 24)
        Me.txtPrimaryAmt1.TabIndex = 77
        Me.txtPrimaryAmt1.Z_Val_FieldReference = Nothing
        Me.txtPrimaryAmt1.Z_Val_MaskEdit = ""
        Me.txtPrimaryAmt1.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtPrimaryAmt1.Z_Val_Required = False
        Me.txtPrimaryAmt1.Z_Val_ShowErrorIcon = False
        Me.txtPrimaryAmt1.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtPrimaryAmt1.Z_Val_ValidText = Nothing
        Me.txtPrimaryAmt1.ZColumnName = ""
        Me.txtPrimaryAmt1.ZControlId = 0
        Me.txtPrimaryAmt1.ZDataType = ""
        Me.txtPrimaryAmt1.ZIsKey = False
        Me.txtPrimaryAmt1.ZNotesMiscKey = False
        Me.txtPrimaryAmt1.ZScreenPartId = 0
        Me.txtPrimaryAmt1.ZTableName = ""
        '
        'SwLabel24
        '
        Me.SwLabel24.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel24.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.SwLabel24.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SwLabel24.Location = New System.Drawing.Point(126, 215)
        Me.SwLabel24.Name = "SwLabel24"
        Me.SwLabel24.Size = New System.Drawing.Size(65, 23)
        Me.SwLabel24.TabIndex = 76
        Me.SwLabel24.Text = "Amount"
        Me.SwLabel24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel24.ZControlId = 0
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(9, 175)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(117, 21)
        Me.Label4.TabIndex = 74
        Me.Label4.Text = "Adjudication Date:"
        '
        'fgClaimCharges
        '
        Me.fgClaimCharges.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgClaimCharges.AllowEditing = False
        Me.fgClaimCharges.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fgClaimCharges.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.fgClaimCharges.BackColor = System.Drawing.Color.White
        Me.fgClaimCharges.ColumnInfo = resources.GetString("fgClaimCharges.ColumnInfo")
        Me.fgClaimCharges.ExtendLastCol = True
        Me.fgClaimCharges.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgClaimCharges.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fgClaimCharges.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.fgClaimCharges.Location = New System.Drawing.Point(12, 6)
        Me.fgClaimCharges.Name = "fgClaimCharges"
        Me.fgClaimCharges.Rows.Count = 1
        Me.fgClaimCharges.Rows.DefaultSize = 23
        Me.fgClaimCharges.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgClaimCharges.ShowButtons = CType(2, C1.Win.C1FlexGrid.ShowButtonsEnum)
        Me.fgClaimCharges.Size = New System.Drawing.Size(872, 127)
        Me.fgClaimCharges.StyleInfo = resources.GetString("fgClaimCharges.StyleInfo")
        Me.fgClaimCharges.TabIndex = 73
        '
        'SwLabel28
        '
        Me.SwLabel28.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel28.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SwLabel28.ForeColor = System.Drawing.Color.RoyalBlue
        Me.SwLabel28.Location = New System.Drawing.Point(9, 145)
        Me.SwLabel28.Name = "SwLabel28"
        Me.SwLabel28.Size = New System.Drawing.Size(235, 24)
        Me.SwLabel28.TabIndex = 72
        Me.SwLabel28.Text = "Primary EOB Reason Codes"
        Me.SwLabel28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel28.ZControlId = 0
        '
        'ClaimEditvb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(992, 446)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "ClaimEditvb"
        Me.Text = "ClaimEditvb"
        Me.ZTableName = "patient_claims"
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.TabControl1, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.fgClaimCharges, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
