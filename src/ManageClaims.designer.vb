Partial Class ManageClaims
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ManageClaims))
        Me.dtpToDate = New Melralin.Solutions.swWindowControls.swDateTimePicker
        Me.dtpFromDate = New Melralin.Solutions.swWindowControls.swDateTimePicker
        Me.lblToDate = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwLabel1 = New Melralin.Solutions.swWindowControls.swLabel
        Me.cmbInsurance = New Melralin.Solutions.swWindowControls.swComboBox
        Me.cmbOffice = New Melralin.Solutions.swWindowControls.swComboBox
        Me.cmbProvider = New Melralin.Solutions.swWindowControls.swComboBox
        Me.SwLabel13 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwLabel14 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwLabel2 = New Melralin.Solutions.swWindowControls.swLabel
        Me.cmbType = New Melralin.Solutions.swWindowControls.swComboBox
        Me.cmbStatus = New Melralin.Solutions.swWindowControls.swComboBox
        Me.SwLabel3 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtPatient = New Melralin.Solutions.swWindowControls.swTextBox
        Me.btnPatientSearch = New System.Windows.Forms.Button
        Me.fgClaimsList = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cbUseDates = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.pbSearchClaims = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.pbValidate = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.cbUsePatient = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.txtPatientId = New Melralin.Solutions.swWindowControls.swTextBox
        Me.pnlStats = New System.Windows.Forms.Panel
        Me.txtTotalBalance = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel12 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtTotalBilled = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel15 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtNeedToVerify = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel10 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtRejected = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel7 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtFiled = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel8 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtPending = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel9 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtErrorFree = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel6 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtErrors = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel5 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtTotalClaims = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel4 = New Melralin.Solutions.swWindowControls.swLabel
        Me.pnlErrors = New System.Windows.Forms.Panel
        Me.fgSubmissions = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.fgTransactions = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.fgClaimErrors = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.pbCreateClaims = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.pbRemoveClaim = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.SwLabel11 = New Melralin.Solutions.swWindowControls.swLabel
        Me.rbDetailsErrors = New System.Windows.Forms.RadioButton
        Me.rbDetailsTransactions = New System.Windows.Forms.RadioButton
        Me.rbDetailsCounts = New System.Windows.Forms.RadioButton
        Me.rbStatus = New System.Windows.Forms.RadioButton
        Me.pbEditClaim = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.miGetPatientInfo = New System.Windows.Forms.MenuItem
        Me.miTimelyReport = New System.Windows.Forms.MenuItem
        Me.ContextMenu2 = New System.Windows.Forms.ContextMenu
        Me.miReverse = New System.Windows.Forms.MenuItem
        Me.pbPrint = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.rbSubmission = New System.Windows.Forms.RadioButton
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgClaimsList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlStats.SuspendLayout()
        Me.pnlErrors.SuspendLayout()
        CType(Me.fgSubmissions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgTransactions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgClaimErrors, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.pbPrint)
        Me.pnlStandard.Controls.Add(Me.pbEditClaim)
        Me.pnlStandard.Controls.Add(Me.pbRemoveClaim)
        Me.pnlStandard.Controls.Add(Me.pbCreateClaims)
        Me.pnlStandard.Controls.Add(Me.pbValidate)
        Me.pnlStandard.Controls.Add(Me.pbSearchClaims)
        Me.pnlStandard.Size = New System.Drawing.Size(80, 630)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbSearchClaims, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbValidate, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbCreateClaims, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbRemoveClaim, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbEditClaim, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbPrint, 0)
        '
        'dtpToDate
        '
        Me.dtpToDate.Checked = False
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpToDate.Location = New System.Drawing.Point(634, 40)
        Me.dtpToDate.MinDate = New Date(1800, 1, 1, 0, 0, 0, 0)
        Me.dtpToDate.Name = "dtpToDate"
        Me.dtpToDate.Size = New System.Drawing.Size(105, 24)
        Me.dtpToDate.TabIndex = 36
        Me.dtpToDate.ZColumnName = Nothing
        Me.dtpToDate.ZControlId = 0
        Me.dtpToDate.ZIsKey = False
        Me.dtpToDate.ZTableName = Nothing
        '
        'dtpFromDate
        '
        Me.dtpFromDate.Checked = False
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFromDate.Location = New System.Drawing.Point(492, 40)
        Me.dtpFromDate.MinDate = New Date(1800, 1, 1, 0, 0, 0, 0)
        Me.dtpFromDate.Name = "dtpFromDate"
        Me.dtpFromDate.Size = New System.Drawing.Size(105, 24)
        Me.dtpFromDate.TabIndex = 34
        Me.dtpFromDate.ZColumnName = Nothing
        Me.dtpFromDate.ZControlId = 0
        Me.dtpFromDate.ZIsKey = False
        Me.dtpFromDate.ZTableName = Nothing
        '
        'lblToDate
        '
        Me.lblToDate.BackColor = System.Drawing.Color.Transparent
        Me.lblToDate.Location = New System.Drawing.Point(599, 41)
        Me.lblToDate.Name = "lblToDate"
        Me.lblToDate.Size = New System.Drawing.Size(31, 23)
        Me.lblToDate.TabIndex = 35
        Me.lblToDate.Text = "To:"
        Me.lblToDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblToDate.ZControlId = 0
        '
        'SwLabel1
        '
        Me.SwLabel1.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel1.Location = New System.Drawing.Point(409, 9)
        Me.SwLabel1.Name = "SwLabel1"
        Me.SwLabel1.Size = New System.Drawing.Size(89, 23)
        Me.SwLabel1.TabIndex = 32
        Me.SwLabel1.Text = "Insurance:"
        Me.SwLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel1.ZControlId = 0
        '
        'cmbInsurance
        '
        Me.cmbInsurance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbInsurance.Location = New System.Drawing.Point(492, 6)
        Me.cmbInsurance.Name = "cmbInsurance"
        Me.cmbInsurance.Size = New System.Drawing.Size(248, 26)
        Me.cmbInsurance.TabIndex = 31
        Me.cmbInsurance.ZColumnName = "insurance_id"
        Me.cmbInsurance.ZComboBoxId = 7
        Me.cmbInsurance.ZControlId = 0
        Me.cmbInsurance.ZDataType = "Number"
        Me.cmbInsurance.ZIsKey = False
        Me.cmbInsurance.ZTableName = Nothing
        '
        'cmbOffice
        '
        Me.cmbOffice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOffice.Location = New System.Drawing.Point(161, 6)
        Me.cmbOffice.Name = "cmbOffice"
        Me.cmbOffice.Size = New System.Drawing.Size(248, 26)
        Me.cmbOffice.TabIndex = 28
        Me.cmbOffice.ZColumnName = "office_id"
        Me.cmbOffice.ZComboBoxId = 6
        Me.cmbOffice.ZControlId = 0
        Me.cmbOffice.ZDataType = "Number"
        Me.cmbOffice.ZIsKey = False
        Me.cmbOffice.ZTableName = Nothing
        '
        'cmbProvider
        '
        Me.cmbProvider.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProvider.Location = New System.Drawing.Point(161, 40)
        Me.cmbProvider.Name = "cmbProvider"
        Me.cmbProvider.Size = New System.Drawing.Size(248, 26)
        Me.cmbProvider.TabIndex = 30
        Me.cmbProvider.ZColumnName = "provider_id"
        Me.cmbProvider.ZComboBoxId = 5
        Me.cmbProvider.ZControlId = 0
        Me.cmbProvider.ZDataType = "Number"
        Me.cmbProvider.ZIsKey = False
        Me.cmbProvider.ZTableName = Nothing
        '
        'SwLabel13
        '
        Me.SwLabel13.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel13.Location = New System.Drawing.Point(93, 41)
        Me.SwLabel13.Name = "SwLabel13"
        Me.SwLabel13.Size = New System.Drawing.Size(74, 24)
        Me.SwLabel13.TabIndex = 29
        Me.SwLabel13.Text = "Provider:"
        Me.SwLabel13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel13.ZControlId = 0
        '
        'SwLabel14
        '
        Me.SwLabel14.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel14.Location = New System.Drawing.Point(93, 9)
        Me.SwLabel14.Name = "SwLabel14"
        Me.SwLabel14.Size = New System.Drawing.Size(100, 23)
        Me.SwLabel14.TabIndex = 27
        Me.SwLabel14.Text = "Office:"
        Me.SwLabel14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel14.ZControlId = 0
        '
        'SwLabel2
        '
        Me.SwLabel2.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel2.Location = New System.Drawing.Point(745, 7)
        Me.SwLabel2.Name = "SwLabel2"
        Me.SwLabel2.Size = New System.Drawing.Size(89, 23)
        Me.SwLabel2.TabIndex = 25
        Me.SwLabel2.Text = "Case Type:"
        Me.SwLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel2.ZControlId = 0
        '
        'cmbType
        '
        Me.cmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbType.Location = New System.Drawing.Point(828, 6)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(182, 26)
        Me.cmbType.TabIndex = 26
        Me.cmbType.ZColumnName = "case_type_id"
        Me.cmbType.ZComboBoxId = 4
        Me.cmbType.ZControlId = 0
        Me.cmbType.ZDataType = "Number"
        Me.cmbType.ZIsKey = False
        Me.cmbType.ZTableName = Nothing
        '
        'cmbStatus
        '
        Me.cmbStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStatus.Location = New System.Drawing.Point(161, 73)
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.Size = New System.Drawing.Size(248, 26)
        Me.cmbStatus.TabIndex = 38
        Me.cmbStatus.ZColumnName = ""
        Me.cmbStatus.ZComboBoxId = -109
        Me.cmbStatus.ZControlId = 0
        Me.cmbStatus.ZDataType = ""
        Me.cmbStatus.ZIsKey = False
        Me.cmbStatus.ZTableName = Nothing
        '
        'SwLabel3
        '
        Me.SwLabel3.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel3.Location = New System.Drawing.Point(93, 74)
        Me.SwLabel3.Name = "SwLabel3"
        Me.SwLabel3.Size = New System.Drawing.Size(74, 24)
        Me.SwLabel3.TabIndex = 37
        Me.SwLabel3.Text = "Status:"
        Me.SwLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel3.ZControlId = 0
        '
        'txtPatient
        '
        Me.txtPatient.BackColor = System.Drawing.Color.White
        Me.txtPatient.EnableSpellChecking = False
        Me.txtPatient.Location = New System.Drawing.Point(492, 74)
        Me.txtPatient.MaxLength = 15
        Me.txtPatient.Name = "txtPatient"
        Me.txtPatient.ReadOnly = True
        Me.txtPatient.Size = New System.Drawing.Size(224, 24)
        Me.txtPatient.TabIndex = 40
        Me.txtPatient.Z_Val_FieldReference = Nothing
        Me.txtPatient.Z_Val_MaskEdit = ""
        Me.txtPatient.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtPatient.Z_Val_Required = False
        Me.txtPatient.Z_Val_ShowErrorIcon = False
        Me.txtPatient.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtPatient.Z_Val_ValidText = Nothing
        Me.txtPatient.ZColumnName = ""
        Me.txtPatient.ZControlId = 0
        Me.txtPatient.ZDataType = Nothing
        Me.txtPatient.ZIsKey = False
        Me.txtPatient.ZNotesMiscKey = False
        Me.txtPatient.ZScreenPartId = 0
        Me.txtPatient.ZTableName = Nothing
        '
        'btnPatientSearch
        '
        Me.btnPatientSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPatientSearch.Image = CType(resources.GetObject("btnPatientSearch.Image"), System.Drawing.Image)
        Me.btnPatientSearch.Location = New System.Drawing.Point(716, 72)
        Me.btnPatientSearch.Name = "btnPatientSearch"
        Me.btnPatientSearch.Size = New System.Drawing.Size(24, 26)
        Me.btnPatientSearch.TabIndex = 41
        '
        'fgClaimsList
        '
        Me.fgClaimsList.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgClaimsList.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fgClaimsList.BackColor = System.Drawing.Color.White
        Me.fgClaimsList.ColumnInfo = resources.GetString("fgClaimsList.ColumnInfo")
        Me.fgClaimsList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgClaimsList.ExtendLastCol = True
        Me.fgClaimsList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.fgClaimsList.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgClaimsList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fgClaimsList.Location = New System.Drawing.Point(0, 0)
        Me.fgClaimsList.Name = "fgClaimsList"
        Me.fgClaimsList.Rows.Count = 1
        Me.fgClaimsList.Rows.DefaultSize = 23
        Me.fgClaimsList.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgClaimsList.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
        Me.fgClaimsList.Size = New System.Drawing.Size(924, 405)
        Me.fgClaimsList.StyleInfo = resources.GetString("fgClaimsList.StyleInfo")
        Me.fgClaimsList.TabIndex = 42
        '
        'cbUseDates
        '
        Me.cbUseDates.BackColor = System.Drawing.Color.Transparent
        Me.cbUseDates.Location = New System.Drawing.Point(415, 41)
        Me.cbUseDates.Name = "cbUseDates"
        Me.cbUseDates.Size = New System.Drawing.Size(81, 25)
        Me.cbUseDates.TabIndex = 43
        Me.cbUseDates.Text = "Dates"
        Me.cbUseDates.UseVisualStyleBackColor = False
        Me.cbUseDates.ZCheckedColor = 0
        Me.cbUseDates.ZColumnName = ""
        Me.cbUseDates.ZControlId = 0
        Me.cbUseDates.ZDatabaseValue = Nothing
        Me.cbUseDates.ZIsKey = False
        Me.cbUseDates.ZSaveValue = "Y"
        Me.cbUseDates.ZTableName = Nothing
        '
        'pbSearchClaims
        '
        Me.pbSearchClaims.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbSearchClaims.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbSearchClaims.Location = New System.Drawing.Point(8, 142)
        Me.pbSearchClaims.Name = "pbSearchClaims"
        Me.pbSearchClaims.Size = New System.Drawing.Size(64, 64)
        Me.pbSearchClaims.TabIndex = 5
        Me.pbSearchClaims.Text = "Search"
        Me.pbSearchClaims.ZControlId = 0
        '
        'pbValidate
        '
        Me.pbValidate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbValidate.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbValidate.Location = New System.Drawing.Point(8, 228)
        Me.pbValidate.Name = "pbValidate"
        Me.pbValidate.Size = New System.Drawing.Size(64, 64)
        Me.pbValidate.TabIndex = 6
        Me.pbValidate.Text = "Verify Claims"
        Me.pbValidate.ZControlId = 0
        '
        'cbUsePatient
        '
        Me.cbUsePatient.BackColor = System.Drawing.Color.Transparent
        Me.cbUsePatient.Location = New System.Drawing.Point(415, 74)
        Me.cbUsePatient.Name = "cbUsePatient"
        Me.cbUsePatient.Size = New System.Drawing.Size(81, 25)
        Me.cbUsePatient.TabIndex = 44
        Me.cbUsePatient.Text = "Patient"
        Me.cbUsePatient.UseVisualStyleBackColor = False
        Me.cbUsePatient.ZCheckedColor = 0
        Me.cbUsePatient.ZColumnName = ""
        Me.cbUsePatient.ZControlId = 0
        Me.cbUsePatient.ZDatabaseValue = Nothing
        Me.cbUsePatient.ZIsKey = False
        Me.cbUsePatient.ZSaveValue = "Y"
        Me.cbUsePatient.ZTableName = Nothing
        '
        'txtPatientId
        '
        Me.txtPatientId.BackColor = System.Drawing.Color.White
        Me.txtPatientId.EnableSpellChecking = False
        Me.txtPatientId.Location = New System.Drawing.Point(748, 76)
        Me.txtPatientId.MaxLength = 15
        Me.txtPatientId.Name = "txtPatientId"
        Me.txtPatientId.ReadOnly = True
        Me.txtPatientId.Size = New System.Drawing.Size(38, 24)
        Me.txtPatientId.TabIndex = 45
        Me.txtPatientId.Visible = False
        Me.txtPatientId.Z_Val_FieldReference = Nothing
        Me.txtPatientId.Z_Val_MaskEdit = ""
        Me.txtPatientId.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtPatientId.Z_Val_Required = False
        Me.txtPatientId.Z_Val_ShowErrorIcon = False
        Me.txtPatientId.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtPatientId.Z_Val_ValidText = Nothing
        Me.txtPatientId.ZColumnName = ""
        Me.txtPatientId.ZControlId = 0
        Me.txtPatientId.ZDataType = Nothing
        Me.txtPatientId.ZIsKey = False
        Me.txtPatientId.ZNotesMiscKey = False
        Me.txtPatientId.ZScreenPartId = 0
        Me.txtPatientId.ZTableName = Nothing
        '
        'pnlStats
        '
        Me.pnlStats.BackColor = System.Drawing.Color.Transparent
        Me.pnlStats.Controls.Add(Me.txtTotalBalance)
        Me.pnlStats.Controls.Add(Me.SwLabel12)
        Me.pnlStats.Controls.Add(Me.txtTotalBilled)
        Me.pnlStats.Controls.Add(Me.SwLabel15)
        Me.pnlStats.Controls.Add(Me.txtNeedToVerify)
        Me.pnlStats.Controls.Add(Me.SwLabel10)
        Me.pnlStats.Controls.Add(Me.txtRejected)
        Me.pnlStats.Controls.Add(Me.SwLabel7)
        Me.pnlStats.Controls.Add(Me.txtFiled)
        Me.pnlStats.Controls.Add(Me.SwLabel8)
        Me.pnlStats.Controls.Add(Me.txtPending)
        Me.pnlStats.Controls.Add(Me.SwLabel9)
        Me.pnlStats.Controls.Add(Me.txtErrorFree)
        Me.pnlStats.Controls.Add(Me.SwLabel6)
        Me.pnlStats.Controls.Add(Me.txtErrors)
        Me.pnlStats.Controls.Add(Me.SwLabel5)
        Me.pnlStats.Controls.Add(Me.txtTotalClaims)
        Me.pnlStats.Controls.Add(Me.SwLabel4)
        Me.pnlStats.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStats.Location = New System.Drawing.Point(0, 0)
        Me.pnlStats.Name = "pnlStats"
        Me.pnlStats.Size = New System.Drawing.Size(924, 114)
        Me.pnlStats.TabIndex = 46
        '
        'txtTotalBalance
        '
        Me.txtTotalBalance.BackColor = System.Drawing.Color.White
        Me.txtTotalBalance.EnableSpellChecking = False
        Me.txtTotalBalance.Location = New System.Drawing.Point(683, 38)
        Me.txtTotalBalance.MaxLength = 15
        Me.txtTotalBalance.Name = "txtTotalBalance"
        Me.txtTotalBalance.ReadOnly = True
        Me.txtTotalBalance.Size = New System.Drawing.Size(117, 24)
        Me.txtTotalBalance.TabIndex = 64
        Me.txtTotalBalance.Z_Val_FieldReference = Nothing
        Me.txtTotalBalance.Z_Val_MaskEdit = ""
        Me.txtTotalBalance.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtTotalBalance.Z_Val_Required = False
        Me.txtTotalBalance.Z_Val_ShowErrorIcon = False
        Me.txtTotalBalance.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtTotalBalance.Z_Val_ValidText = Nothing
        Me.txtTotalBalance.ZColumnName = ""
        Me.txtTotalBalance.ZControlId = 0
        Me.txtTotalBalance.ZDataType = Nothing
        Me.txtTotalBalance.ZIsKey = False
        Me.txtTotalBalance.ZNotesMiscKey = False
        Me.txtTotalBalance.ZScreenPartId = 0
        Me.txtTotalBalance.ZTableName = Nothing
        '
        'SwLabel12
        '
        Me.SwLabel12.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel12.Location = New System.Drawing.Point(560, 39)
        Me.SwLabel12.Name = "SwLabel12"
        Me.SwLabel12.Size = New System.Drawing.Size(176, 23)
        Me.SwLabel12.TabIndex = 63
        Me.SwLabel12.Text = "Total Balance:"
        Me.SwLabel12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel12.ZControlId = 0
        '
        'txtTotalBilled
        '
        Me.txtTotalBilled.BackColor = System.Drawing.Color.White
        Me.txtTotalBilled.EnableSpellChecking = False
        Me.txtTotalBilled.Location = New System.Drawing.Point(683, 12)
        Me.txtTotalBilled.MaxLength = 15
        Me.txtTotalBilled.Name = "txtTotalBilled"
        Me.txtTotalBilled.ReadOnly = True
        Me.txtTotalBilled.Size = New System.Drawing.Size(117, 24)
        Me.txtTotalBilled.TabIndex = 62
        Me.txtTotalBilled.Z_Val_FieldReference = Nothing
        Me.txtTotalBilled.Z_Val_MaskEdit = ""
        Me.txtTotalBilled.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtTotalBilled.Z_Val_Required = False
        Me.txtTotalBilled.Z_Val_ShowErrorIcon = False
        Me.txtTotalBilled.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtTotalBilled.Z_Val_ValidText = Nothing
        Me.txtTotalBilled.ZColumnName = ""
        Me.txtTotalBilled.ZControlId = 0
        Me.txtTotalBilled.ZDataType = Nothing
        Me.txtTotalBilled.ZIsKey = False
        Me.txtTotalBilled.ZNotesMiscKey = False
        Me.txtTotalBilled.ZScreenPartId = 0
        Me.txtTotalBilled.ZTableName = Nothing
        '
        'SwLabel15
        '
        Me.SwLabel15.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel15.Location = New System.Drawing.Point(560, 13)
        Me.SwLabel15.Name = "SwLabel15"
        Me.SwLabel15.Size = New System.Drawing.Size(176, 23)
        Me.SwLabel15.TabIndex = 61
        Me.SwLabel15.Text = "Total Billed:"
        Me.SwLabel15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel15.ZControlId = 0
        '
        'txtNeedToVerify
        '
        Me.txtNeedToVerify.BackColor = System.Drawing.Color.White
        Me.txtNeedToVerify.EnableSpellChecking = False
        Me.txtNeedToVerify.Location = New System.Drawing.Point(200, 90)
        Me.txtNeedToVerify.MaxLength = 15
        Me.txtNeedToVerify.Name = "txtNeedToVerify"
        Me.txtNeedToVerify.ReadOnly = True
        Me.txtNeedToVerify.Size = New System.Drawing.Size(58, 24)
        Me.txtNeedToVerify.TabIndex = 60
        Me.txtNeedToVerify.Z_Val_FieldReference = Nothing
        Me.txtNeedToVerify.Z_Val_MaskEdit = ""
        Me.txtNeedToVerify.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtNeedToVerify.Z_Val_Required = False
        Me.txtNeedToVerify.Z_Val_ShowErrorIcon = False
        Me.txtNeedToVerify.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtNeedToVerify.Z_Val_ValidText = Nothing
        Me.txtNeedToVerify.ZColumnName = ""
        Me.txtNeedToVerify.ZControlId = 0
        Me.txtNeedToVerify.ZDataType = Nothing
        Me.txtNeedToVerify.ZIsKey = False
        Me.txtNeedToVerify.ZNotesMiscKey = False
        Me.txtNeedToVerify.ZScreenPartId = 0
        Me.txtNeedToVerify.ZTableName = Nothing
        '
        'SwLabel10
        '
        Me.SwLabel10.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel10.Location = New System.Drawing.Point(18, 91)
        Me.SwLabel10.Name = "SwLabel10"
        Me.SwLabel10.Size = New System.Drawing.Size(200, 23)
        Me.SwLabel10.TabIndex = 59
        Me.SwLabel10.Text = "Total Claims to Verify:"
        Me.SwLabel10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel10.ZControlId = 0
        '
        'txtRejected
        '
        Me.txtRejected.BackColor = System.Drawing.Color.White
        Me.txtRejected.EnableSpellChecking = False
        Me.txtRejected.Location = New System.Drawing.Point(468, 63)
        Me.txtRejected.MaxLength = 15
        Me.txtRejected.Name = "txtRejected"
        Me.txtRejected.ReadOnly = True
        Me.txtRejected.Size = New System.Drawing.Size(58, 24)
        Me.txtRejected.TabIndex = 58
        Me.txtRejected.Z_Val_FieldReference = Nothing
        Me.txtRejected.Z_Val_MaskEdit = ""
        Me.txtRejected.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtRejected.Z_Val_Required = False
        Me.txtRejected.Z_Val_ShowErrorIcon = False
        Me.txtRejected.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtRejected.Z_Val_ValidText = Nothing
        Me.txtRejected.ZColumnName = ""
        Me.txtRejected.ZControlId = 0
        Me.txtRejected.ZDataType = Nothing
        Me.txtRejected.ZIsKey = False
        Me.txtRejected.ZNotesMiscKey = False
        Me.txtRejected.ZScreenPartId = 0
        Me.txtRejected.ZTableName = Nothing
        '
        'SwLabel7
        '
        Me.SwLabel7.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel7.Location = New System.Drawing.Point(286, 64)
        Me.SwLabel7.Name = "SwLabel7"
        Me.SwLabel7.Size = New System.Drawing.Size(176, 23)
        Me.SwLabel7.TabIndex = 57
        Me.SwLabel7.Text = "Total Claims Rejected:"
        Me.SwLabel7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel7.ZControlId = 0
        '
        'txtFiled
        '
        Me.txtFiled.BackColor = System.Drawing.Color.White
        Me.txtFiled.EnableSpellChecking = False
        Me.txtFiled.Location = New System.Drawing.Point(468, 37)
        Me.txtFiled.MaxLength = 15
        Me.txtFiled.Name = "txtFiled"
        Me.txtFiled.ReadOnly = True
        Me.txtFiled.Size = New System.Drawing.Size(58, 24)
        Me.txtFiled.TabIndex = 56
        Me.txtFiled.Z_Val_FieldReference = Nothing
        Me.txtFiled.Z_Val_MaskEdit = ""
        Me.txtFiled.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtFiled.Z_Val_Required = False
        Me.txtFiled.Z_Val_ShowErrorIcon = False
        Me.txtFiled.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtFiled.Z_Val_ValidText = Nothing
        Me.txtFiled.ZColumnName = ""
        Me.txtFiled.ZControlId = 0
        Me.txtFiled.ZDataType = Nothing
        Me.txtFiled.ZIsKey = False
        Me.txtFiled.ZNotesMiscKey = False
        Me.txtFiled.ZScreenPartId = 0
        Me.txtFiled.ZTableName = Nothing
        '
        'SwLabel8
        '
        Me.SwLabel8.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel8.Location = New System.Drawing.Point(286, 38)
        Me.SwLabel8.Name = "SwLabel8"
        Me.SwLabel8.Size = New System.Drawing.Size(176, 23)
        Me.SwLabel8.TabIndex = 55
        Me.SwLabel8.Text = "Total Claims Filed:"
        Me.SwLabel8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel8.ZControlId = 0
        '
        'txtPending
        '
        Me.txtPending.BackColor = System.Drawing.Color.White
        Me.txtPending.EnableSpellChecking = False
        Me.txtPending.Location = New System.Drawing.Point(468, 11)
        Me.txtPending.MaxLength = 15
        Me.txtPending.Name = "txtPending"
        Me.txtPending.ReadOnly = True
        Me.txtPending.Size = New System.Drawing.Size(58, 24)
        Me.txtPending.TabIndex = 54
        Me.txtPending.Z_Val_FieldReference = Nothing
        Me.txtPending.Z_Val_MaskEdit = ""
        Me.txtPending.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtPending.Z_Val_Required = False
        Me.txtPending.Z_Val_ShowErrorIcon = False
        Me.txtPending.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtPending.Z_Val_ValidText = Nothing
        Me.txtPending.ZColumnName = ""
        Me.txtPending.ZControlId = 0
        Me.txtPending.ZDataType = Nothing
        Me.txtPending.ZIsKey = False
        Me.txtPending.ZNotesMiscKey = False
        Me.txtPending.ZScreenPartId = 0
        Me.txtPending.ZTableName = Nothing
        '
        'SwLabel9
        '
        Me.SwLabel9.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel9.Location = New System.Drawing.Point(286, 12)
        Me.SwLabel9.Name = "SwLabel9"
        Me.SwLabel9.Size = New System.Drawing.Size(176, 23)
        Me.SwLabel9.TabIndex = 53
        Me.SwLabel9.Text = "Total Claims Pending:"
        Me.SwLabel9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel9.ZControlId = 0
        '
        'txtErrorFree
        '
        Me.txtErrorFree.BackColor = System.Drawing.Color.White
        Me.txtErrorFree.EnableSpellChecking = False
        Me.txtErrorFree.Location = New System.Drawing.Point(200, 63)
        Me.txtErrorFree.MaxLength = 15
        Me.txtErrorFree.Name = "txtErrorFree"
        Me.txtErrorFree.ReadOnly = True
        Me.txtErrorFree.Size = New System.Drawing.Size(58, 24)
        Me.txtErrorFree.TabIndex = 52
        Me.txtErrorFree.Z_Val_FieldReference = Nothing
        Me.txtErrorFree.Z_Val_MaskEdit = ""
        Me.txtErrorFree.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtErrorFree.Z_Val_Required = False
        Me.txtErrorFree.Z_Val_ShowErrorIcon = False
        Me.txtErrorFree.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtErrorFree.Z_Val_ValidText = Nothing
        Me.txtErrorFree.ZColumnName = ""
        Me.txtErrorFree.ZControlId = 0
        Me.txtErrorFree.ZDataType = Nothing
        Me.txtErrorFree.ZIsKey = False
        Me.txtErrorFree.ZNotesMiscKey = False
        Me.txtErrorFree.ZScreenPartId = 0
        Me.txtErrorFree.ZTableName = Nothing
        '
        'SwLabel6
        '
        Me.SwLabel6.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel6.Location = New System.Drawing.Point(18, 64)
        Me.SwLabel6.Name = "SwLabel6"
        Me.SwLabel6.Size = New System.Drawing.Size(200, 23)
        Me.SwLabel6.TabIndex = 51
        Me.SwLabel6.Text = "Total Claims Error Free:"
        Me.SwLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel6.ZControlId = 0
        '
        'txtErrors
        '
        Me.txtErrors.BackColor = System.Drawing.Color.White
        Me.txtErrors.EnableSpellChecking = False
        Me.txtErrors.Location = New System.Drawing.Point(200, 37)
        Me.txtErrors.MaxLength = 15
        Me.txtErrors.Name = "txtErrors"
        Me.txtErrors.ReadOnly = True
        Me.txtErrors.Size = New System.Drawing.Size(58, 24)
        Me.txtErrors.TabIndex = 50
        Me.txtErrors.Z_Val_FieldReference = Nothing
        Me.txtErrors.Z_Val_MaskEdit = ""
        Me.txtErrors.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtErrors.Z_Val_Required = False
        Me.txtErrors.Z_Val_ShowErrorIcon = False
        Me.txtErrors.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtErrors.Z_Val_ValidText = Nothing
        Me.txtErrors.ZColumnName = ""
        Me.txtErrors.ZControlId = 0
        Me.txtErrors.ZDataType = Nothing
        Me.txtErrors.ZIsKey = False
        Me.txtErrors.ZNotesMiscKey = False
        Me.txtErrors.ZScreenPartId = 0
        Me.txtErrors.ZTableName = Nothing
        '
        'SwLabel5
        '
        Me.SwLabel5.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel5.Location = New System.Drawing.Point(18, 38)
        Me.SwLabel5.Name = "SwLabel5"
        Me.SwLabel5.Size = New System.Drawing.Size(200, 23)
        Me.SwLabel5.TabIndex = 49
        Me.SwLabel5.Text = "Total Claims With Errors:"
        Me.SwLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel5.ZControlId = 0
        '
        'txtTotalClaims
        '
        Me.txtTotalClaims.BackColor = System.Drawing.Color.White
        Me.txtTotalClaims.EnableSpellChecking = False
        Me.txtTotalClaims.Location = New System.Drawing.Point(200, 11)
        Me.txtTotalClaims.MaxLength = 15
        Me.txtTotalClaims.Name = "txtTotalClaims"
        Me.txtTotalClaims.ReadOnly = True
        Me.txtTotalClaims.Size = New System.Drawing.Size(58, 24)
        Me.txtTotalClaims.TabIndex = 48
        Me.txtTotalClaims.Z_Val_FieldReference = Nothing
        Me.txtTotalClaims.Z_Val_MaskEdit = ""
        Me.txtTotalClaims.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtTotalClaims.Z_Val_Required = False
        Me.txtTotalClaims.Z_Val_ShowErrorIcon = False
        Me.txtTotalClaims.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtTotalClaims.Z_Val_ValidText = Nothing
        Me.txtTotalClaims.ZColumnName = ""
        Me.txtTotalClaims.ZControlId = 0
        Me.txtTotalClaims.ZDataType = Nothing
        Me.txtTotalClaims.ZIsKey = False
        Me.txtTotalClaims.ZNotesMiscKey = False
        Me.txtTotalClaims.ZScreenPartId = 0
        Me.txtTotalClaims.ZTableName = Nothing
        '
        'SwLabel4
        '
        Me.SwLabel4.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel4.Location = New System.Drawing.Point(18, 12)
        Me.SwLabel4.Name = "SwLabel4"
        Me.SwLabel4.Size = New System.Drawing.Size(200, 23)
        Me.SwLabel4.TabIndex = 47
        Me.SwLabel4.Text = "Total Claims Selected:"
        Me.SwLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel4.ZControlId = 0
        '
        'pnlErrors
        '
        Me.pnlErrors.BackColor = System.Drawing.Color.Transparent
        Me.pnlErrors.Controls.Add(Me.fgSubmissions)
        Me.pnlErrors.Controls.Add(Me.fgTransactions)
        Me.pnlErrors.Controls.Add(Me.fgClaimErrors)
        Me.pnlErrors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlErrors.Location = New System.Drawing.Point(0, 0)
        Me.pnlErrors.Name = "pnlErrors"
        Me.pnlErrors.Size = New System.Drawing.Size(924, 114)
        Me.pnlErrors.TabIndex = 47
        '
        'fgSubmissions
        '
        Me.fgSubmissions.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgSubmissions.AllowEditing = False
        Me.fgSubmissions.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgSubmissions.BackColor = System.Drawing.Color.White
        Me.fgSubmissions.ColumnInfo = resources.GetString("fgSubmissions.ColumnInfo")
        Me.fgSubmissions.ExtendLastCol = True
        Me.fgSubmissions.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgSubmissions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fgSubmissions.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.fgSubmissions.Location = New System.Drawing.Point(0, -4)
        Me.fgSubmissions.Name = "fgSubmissions"
        Me.fgSubmissions.Rows.Count = 1
        Me.fgSubmissions.Rows.DefaultSize = 23
        Me.fgSubmissions.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.fgSubmissions.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
        Me.fgSubmissions.Size = New System.Drawing.Size(925, 122)
        Me.fgSubmissions.StyleInfo = resources.GetString("fgSubmissions.StyleInfo")
        Me.fgSubmissions.TabIndex = 90
        '
        'fgTransactions
        '
        Me.fgTransactions.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgTransactions.AllowEditing = False
        Me.fgTransactions.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgTransactions.BackColor = System.Drawing.Color.White
        Me.fgTransactions.ColumnInfo = resources.GetString("fgTransactions.ColumnInfo")
        Me.fgTransactions.ExtendLastCol = True
        Me.fgTransactions.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgTransactions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fgTransactions.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.fgTransactions.Location = New System.Drawing.Point(3, 11)
        Me.fgTransactions.Name = "fgTransactions"
        Me.fgTransactions.Rows.Count = 1
        Me.fgTransactions.Rows.DefaultSize = 23
        Me.fgTransactions.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.fgTransactions.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
        Me.fgTransactions.Size = New System.Drawing.Size(925, 122)
        Me.fgTransactions.StyleInfo = resources.GetString("fgTransactions.StyleInfo")
        Me.fgTransactions.TabIndex = 89
        '
        'fgClaimErrors
        '
        Me.fgClaimErrors.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgClaimErrors.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fgClaimErrors.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgClaimErrors.BackColor = System.Drawing.Color.White
        Me.fgClaimErrors.ColumnInfo = "2,0,0,0,0,115,Columns:0{Width:101;Name:""ClaimNo"";AllowEditing:False;Style:""Data" & _
            "Type:System.String;TextAlign:LeftCenter;"";}" & vbTab & "1{Width:83;Name:""ClaimDt"";AllowEditing:F" & _
            "alse;}" & vbTab
        Me.fgClaimErrors.ExtendLastCol = True
        Me.fgClaimErrors.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgClaimErrors.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fgClaimErrors.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.fgClaimErrors.Location = New System.Drawing.Point(264, 2)
        Me.fgClaimErrors.Name = "fgClaimErrors"
        Me.fgClaimErrors.Rows.Count = 0
        Me.fgClaimErrors.Rows.DefaultSize = 23
        Me.fgClaimErrors.Rows.Fixed = 0
        Me.fgClaimErrors.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgClaimErrors.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
        Me.fgClaimErrors.Size = New System.Drawing.Size(924, 114)
        Me.fgClaimErrors.StyleInfo = resources.GetString("fgClaimErrors.StyleInfo")
        Me.fgClaimErrors.TabIndex = 48
        '
        'pbCreateClaims
        '
        Me.pbCreateClaims.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbCreateClaims.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbCreateClaims.Location = New System.Drawing.Point(8, 436)
        Me.pbCreateClaims.Name = "pbCreateClaims"
        Me.pbCreateClaims.Size = New System.Drawing.Size(64, 64)
        Me.pbCreateClaims.TabIndex = 7
        Me.pbCreateClaims.Text = "Create Claims"
        Me.pbCreateClaims.ZControlId = 0
        '
        'pbRemoveClaim
        '
        Me.pbRemoveClaim.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbRemoveClaim.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbRemoveClaim.Location = New System.Drawing.Point(8, 506)
        Me.pbRemoveClaim.Name = "pbRemoveClaim"
        Me.pbRemoveClaim.Size = New System.Drawing.Size(64, 64)
        Me.pbRemoveClaim.TabIndex = 8
        Me.pbRemoveClaim.Text = "Remove Claim"
        Me.pbRemoveClaim.ZControlId = 0
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Location = New System.Drawing.Point(86, 106)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.fgClaimsList)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlErrors)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlStats)
        Me.SplitContainer1.Size = New System.Drawing.Size(924, 523)
        Me.SplitContainer1.SplitterDistance = 405
        Me.SplitContainer1.TabIndex = 48
        '
        'SwLabel11
        '
        Me.SwLabel11.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel11.Location = New System.Drawing.Point(745, 40)
        Me.SwLabel11.Name = "SwLabel11"
        Me.SwLabel11.Size = New System.Drawing.Size(75, 23)
        Me.SwLabel11.TabIndex = 49
        Me.SwLabel11.Text = "Details:"
        Me.SwLabel11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel11.ZControlId = 0
        '
        'rbDetailsErrors
        '
        Me.rbDetailsErrors.AutoSize = True
        Me.rbDetailsErrors.BackColor = System.Drawing.Color.Transparent
        Me.rbDetailsErrors.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbDetailsErrors.Location = New System.Drawing.Point(828, 58)
        Me.rbDetailsErrors.Name = "rbDetailsErrors"
        Me.rbDetailsErrors.Size = New System.Drawing.Size(68, 22)
        Me.rbDetailsErrors.TabIndex = 89
        Me.rbDetailsErrors.TabStop = True
        Me.rbDetailsErrors.Text = "Errors"
        Me.rbDetailsErrors.UseVisualStyleBackColor = False
        '
        'rbDetailsTransactions
        '
        Me.rbDetailsTransactions.AutoSize = True
        Me.rbDetailsTransactions.BackColor = System.Drawing.Color.Transparent
        Me.rbDetailsTransactions.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbDetailsTransactions.Location = New System.Drawing.Point(828, 40)
        Me.rbDetailsTransactions.Name = "rbDetailsTransactions"
        Me.rbDetailsTransactions.Size = New System.Drawing.Size(112, 22)
        Me.rbDetailsTransactions.TabIndex = 88
        Me.rbDetailsTransactions.TabStop = True
        Me.rbDetailsTransactions.Text = "Transactions"
        Me.rbDetailsTransactions.UseVisualStyleBackColor = False
        '
        'rbDetailsCounts
        '
        Me.rbDetailsCounts.AutoSize = True
        Me.rbDetailsCounts.BackColor = System.Drawing.Color.Transparent
        Me.rbDetailsCounts.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbDetailsCounts.Location = New System.Drawing.Point(828, 78)
        Me.rbDetailsCounts.Name = "rbDetailsCounts"
        Me.rbDetailsCounts.Size = New System.Drawing.Size(74, 22)
        Me.rbDetailsCounts.TabIndex = 90
        Me.rbDetailsCounts.TabStop = True
        Me.rbDetailsCounts.Text = "Counts"
        Me.rbDetailsCounts.UseVisualStyleBackColor = False
        '
        'rbStatus
        '
        Me.rbStatus.AutoSize = True
        Me.rbStatus.BackColor = System.Drawing.Color.Transparent
        Me.rbStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbStatus.Location = New System.Drawing.Point(911, 58)
        Me.rbStatus.Name = "rbStatus"
        Me.rbStatus.Size = New System.Drawing.Size(68, 22)
        Me.rbStatus.TabIndex = 91
        Me.rbStatus.TabStop = True
        Me.rbStatus.Text = "Status"
        Me.rbStatus.UseVisualStyleBackColor = False
        '
        'pbEditClaim
        '
        Me.pbEditClaim.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbEditClaim.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbEditClaim.Location = New System.Drawing.Point(8, 298)
        Me.pbEditClaim.Name = "pbEditClaim"
        Me.pbEditClaim.Size = New System.Drawing.Size(64, 64)
        Me.pbEditClaim.TabIndex = 9
        Me.pbEditClaim.Text = "Edit Claim"
        Me.pbEditClaim.ZControlId = 0
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miGetPatientInfo, Me.miTimelyReport})
        '
        'miGetPatientInfo
        '
        Me.miGetPatientInfo.Index = 0
        Me.miGetPatientInfo.Text = "Get Patient Info"
        '
        'miTimelyReport
        '
        Me.miTimelyReport.Index = 1
        Me.miTimelyReport.Text = "Timely Report"
        '
        'ContextMenu2
        '
        Me.ContextMenu2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miReverse})
        '
        'miReverse
        '
        Me.miReverse.Index = 0
        Me.miReverse.Text = "Reverse"
        '
        'pbPrint
        '
        Me.pbPrint.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbPrint.Location = New System.Drawing.Point(8, 596)
        Me.pbPrint.Name = "pbPrint"
        Me.pbPrint.Size = New System.Drawing.Size(64, 27)
        Me.pbPrint.TabIndex = 13
        Me.pbPrint.Text = "Print"
        Me.pbPrint.ZControlId = 0
        '
        'rbSubmission
        '
        Me.rbSubmission.AutoSize = True
        Me.rbSubmission.BackColor = System.Drawing.Color.Transparent
        Me.rbSubmission.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbSubmission.Location = New System.Drawing.Point(911, 78)
        Me.rbSubmission.Name = "rbSubmission"
        Me.rbSubmission.Size = New System.Drawing.Size(104, 22)
        Me.rbSubmission.TabIndex = 92
        Me.rbSubmission.TabStop = True
        Me.rbSubmission.Text = "Submission"
        Me.rbSubmission.UseVisualStyleBackColor = False
        '
        'ManageClaims
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1014, 630)
        Me.Controls.Add(Me.rbSubmission)
        Me.Controls.Add(Me.rbStatus)
        Me.Controls.Add(Me.rbDetailsCounts)
        Me.Controls.Add(Me.rbDetailsErrors)
        Me.Controls.Add(Me.SwLabel11)
        Me.Controls.Add(Me.rbDetailsTransactions)
        Me.Controls.Add(Me.txtPatient)
        Me.Controls.Add(Me.dtpFromDate)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.txtPatientId)
        Me.Controls.Add(Me.cbUsePatient)
        Me.Controls.Add(Me.cbUseDates)
        Me.Controls.Add(Me.btnPatientSearch)
        Me.Controls.Add(Me.cmbStatus)
        Me.Controls.Add(Me.SwLabel3)
        Me.Controls.Add(Me.cmbInsurance)
        Me.Controls.Add(Me.cmbType)
        Me.Controls.Add(Me.dtpToDate)
        Me.Controls.Add(Me.lblToDate)
        Me.Controls.Add(Me.SwLabel1)
        Me.Controls.Add(Me.cmbOffice)
        Me.Controls.Add(Me.cmbProvider)
        Me.Controls.Add(Me.SwLabel13)
        Me.Controls.Add(Me.SwLabel14)
        Me.Controls.Add(Me.SwLabel2)
        Me.Name = "ManageClaims"
        Me.Text = "ManageClaims"
        Me.Controls.SetChildIndex(Me.SwLabel2, 0)
        Me.Controls.SetChildIndex(Me.SwLabel14, 0)
        Me.Controls.SetChildIndex(Me.SwLabel13, 0)
        Me.Controls.SetChildIndex(Me.cmbProvider, 0)
        Me.Controls.SetChildIndex(Me.cmbOffice, 0)
        Me.Controls.SetChildIndex(Me.SwLabel1, 0)
        Me.Controls.SetChildIndex(Me.lblToDate, 0)
        Me.Controls.SetChildIndex(Me.dtpToDate, 0)
        Me.Controls.SetChildIndex(Me.cmbType, 0)
        Me.Controls.SetChildIndex(Me.cmbInsurance, 0)
        Me.Controls.SetChildIndex(Me.SwLabel3, 0)
        Me.Controls.SetChildIndex(Me.cmbStatus, 0)
        Me.Controls.SetChildIndex(Me.btnPatientSearch, 0)
        Me.Controls.SetChildIndex(Me.cbUseDates, 0)
        Me.Controls.SetChildIndex(Me.cbUsePatient, 0)
        Me.Controls.SetChildIndex(Me.txtPatientId, 0)
        Me.Controls.SetChildIndex(Me.SplitContainer1, 0)
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.dtpFromDate, 0)
        Me.Controls.SetChildIndex(Me.txtPatient, 0)
        Me.Controls.SetChildIndex(Me.rbDetailsTransactions, 0)
        Me.Controls.SetChildIndex(Me.SwLabel11, 0)
        Me.Controls.SetChildIndex(Me.rbDetailsErrors, 0)
        Me.Controls.SetChildIndex(Me.rbDetailsCounts, 0)
        Me.Controls.SetChildIndex(Me.rbStatus, 0)
        Me.Controls.SetChildIndex(Me.rbSubmission, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgClaimsList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlStats.ResumeLayout(False)
        Me.pnlStats.PerformLayout()
        Me.pnlErrors.ResumeLayout(False)
        CType(Me.fgSubmissions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgTransactions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgClaimErrors, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
