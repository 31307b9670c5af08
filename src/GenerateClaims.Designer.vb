<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GenerateClaims
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard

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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GenerateClaims))
        Me.cmbOffice = New Melralin.Solutions.swWindowControls.swComboBox()
        Me.cmbProvider = New Melralin.Solutions.swWindowControls.swComboBox()
        Me.SwLabel13 = New Melralin.Solutions.swWindowControls.swLabel()
        Me.SwLabel14 = New Melralin.Solutions.swWindowControls.swLabel()
        Me.SwLabel2 = New Melralin.Solutions.swWindowControls.swLabel()
        Me.cmbType = New Melralin.Solutions.swWindowControls.swComboBox()
        Me.cmbInsurance = New Melralin.Solutions.swWindowControls.swComboBox()
        Me.SwLabel1 = New Melralin.Solutions.swWindowControls.swLabel()
        Me.dtpToDate = New Melralin.Solutions.swWindowControls.swDateTimePicker()
        Me.dtpFromDate = New Melralin.Solutions.swWindowControls.swDateTimePicker()
        Me.lblToDate = New Melralin.Solutions.swWindowControls.swLabel()
        Me.lblFromDate = New Melralin.Solutions.swWindowControls.swLabel()
        Me.cbIncludePriorDates = New Melralin.Solutions.swWindowControls.swCheckBox()
        Me.pbGenerateClaims = New Melralin.Solutions.swWindowControls.swButtonGeneric()
        Me.SwLabel3 = New Melralin.Solutions.swWindowControls.swLabel()
        Me.txtTotalItems = New Melralin.Solutions.swWindowControls.swTextBox()
        Me.pbResetGenerateFlag = New Melralin.Solutions.swWindowControls.swButtonGeneric()
        Me.fgPendingCharges = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.pbSearch = New Melralin.Solutions.swWindowControls.swButtonGeneric()
        Me.txtClaimsGenerated = New Melralin.Solutions.swWindowControls.swTextBox()
        Me.SwLabel4 = New Melralin.Solutions.swWindowControls.swLabel()
        Me.pbDeselectAll = New Melralin.Solutions.swWindowControls.swButton()
        Me.pbSelectAll = New Melralin.Solutions.swWindowControls.swButton()
        Me.txtPatientId = New Melralin.Solutions.swWindowControls.swTextBox()
        Me.cbUsePatient = New Melralin.Solutions.swWindowControls.swCheckBox()
        Me.btnPatientSearch = New System.Windows.Forms.Button()
        Me.txtPatient = New Melralin.Solutions.swWindowControls.swTextBox()
        Me.cbSearchVisits = New Melralin.Solutions.swWindowControls.swCheckBox()
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgPendingCharges, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.pbSearch)
        Me.pnlStandard.Controls.Add(Me.pbResetGenerateFlag)
        Me.pnlStandard.Controls.Add(Me.pbGenerateClaims)
        Me.pnlStandard.Size = New System.Drawing.Size(80, 509)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbGenerateClaims, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbResetGenerateFlag, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbSearch, 0)
        '
        'cmbOffice
        '
        Me.cmbOffice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOffice.Location = New System.Drawing.Point(636, 36)
        Me.cmbOffice.Name = "cmbOffice"
        Me.cmbOffice.Size = New System.Drawing.Size(354, 26)
        Me.cmbOffice.TabIndex = 16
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
        Me.cmbProvider.Location = New System.Drawing.Point(173, 36)
        Me.cmbProvider.Name = "cmbProvider"
        Me.cmbProvider.Size = New System.Drawing.Size(354, 26)
        Me.cmbProvider.TabIndex = 18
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
        Me.SwLabel13.Location = New System.Drawing.Point(85, 36)
        Me.SwLabel13.Name = "SwLabel13"
        Me.SwLabel13.Size = New System.Drawing.Size(100, 24)
        Me.SwLabel13.TabIndex = 17
        Me.SwLabel13.Text = "Provider:"
        Me.SwLabel13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel13.ZControlId = 0
        '
        'SwLabel14
        '
        Me.SwLabel14.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel14.Location = New System.Drawing.Point(534, 37)
        Me.SwLabel14.Name = "SwLabel14"
        Me.SwLabel14.Size = New System.Drawing.Size(88, 23)
        Me.SwLabel14.TabIndex = 15
        Me.SwLabel14.Text = "Office:"
        Me.SwLabel14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel14.ZControlId = 0
        '
        'SwLabel2
        '
        Me.SwLabel2.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel2.Location = New System.Drawing.Point(534, 69)
        Me.SwLabel2.Name = "SwLabel2"
        Me.SwLabel2.Size = New System.Drawing.Size(88, 23)
        Me.SwLabel2.TabIndex = 13
        Me.SwLabel2.Text = "Case Type:"
        Me.SwLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel2.ZControlId = 0
        '
        'cmbType
        '
        Me.cmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbType.Location = New System.Drawing.Point(636, 68)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(354, 26)
        Me.cmbType.TabIndex = 14
        Me.cmbType.ZColumnName = "case_type_id"
        Me.cmbType.ZComboBoxId = 4
        Me.cmbType.ZControlId = 0
        Me.cmbType.ZDataType = "Number"
        Me.cmbType.ZIsKey = False
        Me.cmbType.ZTableName = Nothing
        '
        'cmbInsurance
        '
        Me.cmbInsurance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbInsurance.Location = New System.Drawing.Point(173, 68)
        Me.cmbInsurance.Name = "cmbInsurance"
        Me.cmbInsurance.Size = New System.Drawing.Size(354, 26)
        Me.cmbInsurance.TabIndex = 19
        Me.cmbInsurance.ZColumnName = "insurance_id"
        Me.cmbInsurance.ZComboBoxId = 7
        Me.cmbInsurance.ZControlId = 0
        Me.cmbInsurance.ZDataType = "Number"
        Me.cmbInsurance.ZIsKey = False
        Me.cmbInsurance.ZTableName = Nothing
        '
        'SwLabel1
        '
        Me.SwLabel1.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel1.Location = New System.Drawing.Point(85, 69)
        Me.SwLabel1.Name = "SwLabel1"
        Me.SwLabel1.Size = New System.Drawing.Size(88, 23)
        Me.SwLabel1.TabIndex = 20
        Me.SwLabel1.Text = "Insurance:"
        Me.SwLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel1.ZControlId = 0
        '
        'dtpToDate
        '
        Me.dtpToDate.Checked = False
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpToDate.Location = New System.Drawing.Point(391, 100)
        Me.dtpToDate.MinDate = New Date(1800, 1, 1, 0, 0, 0, 0)
        Me.dtpToDate.Name = "dtpToDate"
        Me.dtpToDate.Size = New System.Drawing.Size(136, 24)
        Me.dtpToDate.TabIndex = 24
        Me.dtpToDate.ZColumnName = Nothing
        Me.dtpToDate.ZControlId = 0
        Me.dtpToDate.ZIsKey = False
        Me.dtpToDate.ZTableName = Nothing
        '
        'dtpFromDate
        '
        Me.dtpFromDate.Checked = False
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFromDate.Location = New System.Drawing.Point(174, 100)
        Me.dtpFromDate.MinDate = New Date(1800, 1, 1, 0, 0, 0, 0)
        Me.dtpFromDate.Name = "dtpFromDate"
        Me.dtpFromDate.Size = New System.Drawing.Size(136, 24)
        Me.dtpFromDate.TabIndex = 22
        Me.dtpFromDate.ZColumnName = Nothing
        Me.dtpFromDate.ZControlId = 0
        Me.dtpFromDate.ZIsKey = False
        Me.dtpFromDate.ZTableName = Nothing
        '
        'lblToDate
        '
        Me.lblToDate.BackColor = System.Drawing.Color.Transparent
        Me.lblToDate.Location = New System.Drawing.Point(319, 100)
        Me.lblToDate.Name = "lblToDate"
        Me.lblToDate.Size = New System.Drawing.Size(72, 23)
        Me.lblToDate.TabIndex = 23
        Me.lblToDate.Text = "To Date:"
        Me.lblToDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblToDate.ZControlId = 0
        '
        'lblFromDate
        '
        Me.lblFromDate.BackColor = System.Drawing.Color.Transparent
        Me.lblFromDate.Location = New System.Drawing.Point(85, 101)
        Me.lblFromDate.Name = "lblFromDate"
        Me.lblFromDate.Size = New System.Drawing.Size(88, 23)
        Me.lblFromDate.TabIndex = 21
        Me.lblFromDate.Text = "From Date:"
        Me.lblFromDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblFromDate.ZControlId = 0
        '
        'cbIncludePriorDates
        '
        Me.cbIncludePriorDates.BackColor = System.Drawing.Color.Transparent
        Me.cbIncludePriorDates.Location = New System.Drawing.Point(537, 103)
        Me.cbIncludePriorDates.Name = "cbIncludePriorDates"
        Me.cbIncludePriorDates.Size = New System.Drawing.Size(278, 25)
        Me.cbIncludePriorDates.TabIndex = 25
        Me.cbIncludePriorDates.Text = "Include prior dates not already billed"
        Me.cbIncludePriorDates.UseVisualStyleBackColor = False
        Me.cbIncludePriorDates.ZCheckedColor = Nothing
        Me.cbIncludePriorDates.ZColumnName = ""
        Me.cbIncludePriorDates.ZControlId = 0
        Me.cbIncludePriorDates.ZDatabaseValue = Nothing
        Me.cbIncludePriorDates.ZIsKey = False
        Me.cbIncludePriorDates.ZSaveValue = "Y"
        Me.cbIncludePriorDates.ZTableName = Nothing
        '
        'pbGenerateClaims
        '
        Me.pbGenerateClaims.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbGenerateClaims.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbGenerateClaims.Location = New System.Drawing.Point(8, 191)
        Me.pbGenerateClaims.Name = "pbGenerateClaims"
        Me.pbGenerateClaims.Size = New System.Drawing.Size(68, 64)
        Me.pbGenerateClaims.TabIndex = 4
        Me.pbGenerateClaims.Text = "Generate"
        Me.pbGenerateClaims.ZControlId = 0
        '
        'SwLabel3
        '
        Me.SwLabel3.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel3.Location = New System.Drawing.Point(86, 486)
        Me.SwLabel3.Name = "SwLabel3"
        Me.SwLabel3.Size = New System.Drawing.Size(143, 23)
        Me.SwLabel3.TabIndex = 26
        Me.SwLabel3.Text = "Total Items:"
        Me.SwLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel3.ZControlId = 0
        '
        'txtTotalItems
        '
        Me.txtTotalItems.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtTotalItems.Enabled = False
        Me.txtTotalItems.EnableSpellChecking = False
        Me.txtTotalItems.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalItems.Location = New System.Drawing.Point(235, 485)
        Me.txtTotalItems.MaxLength = 50
        Me.txtTotalItems.Name = "txtTotalItems"
        Me.txtTotalItems.ReadOnly = True
        Me.txtTotalItems.Size = New System.Drawing.Size(128, 24)
        Me.txtTotalItems.TabIndex = 27
        Me.txtTotalItems.Z_Val_FieldReference = Nothing
        Me.txtTotalItems.Z_Val_MaskEdit = ""
        Me.txtTotalItems.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.NoRegEx
        Me.txtTotalItems.Z_Val_Required = False
        Me.txtTotalItems.Z_Val_ShowErrorIcon = False
        Me.txtTotalItems.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.NoValidation
        Me.txtTotalItems.Z_Val_ValidText = Nothing
        Me.txtTotalItems.ZColumnName = "visits_left"
        Me.txtTotalItems.ZControlId = 0
        Me.txtTotalItems.ZDataType = ""
        Me.txtTotalItems.ZIsKey = False
        Me.txtTotalItems.ZNotesMiscKey = False
        Me.txtTotalItems.ZScreenPartId = 0
        Me.txtTotalItems.ZTableName = ""
        '
        'pbResetGenerateFlag
        '
        Me.pbResetGenerateFlag.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbResetGenerateFlag.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbResetGenerateFlag.Location = New System.Drawing.Point(8, 438)
        Me.pbResetGenerateFlag.Name = "pbResetGenerateFlag"
        Me.pbResetGenerateFlag.Size = New System.Drawing.Size(68, 64)
        Me.pbResetGenerateFlag.TabIndex = 5
        Me.pbResetGenerateFlag.Text = "Reset Generate Flag"
        Me.pbResetGenerateFlag.ZControlId = 0
        '
        'fgPendingCharges
        '
        Me.fgPendingCharges.ColumnInfo = resources.GetString("fgPendingCharges.ColumnInfo")
        Me.fgPendingCharges.ExtendLastCol = True
        Me.fgPendingCharges.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgPendingCharges.Location = New System.Drawing.Point(89, 163)
        Me.fgPendingCharges.Name = "fgPendingCharges"
        Me.fgPendingCharges.Rows.Count = 1
        Me.fgPendingCharges.Rows.DefaultSize = 25
        Me.fgPendingCharges.Size = New System.Drawing.Size(904, 316)
        Me.fgPendingCharges.StyleInfo = resources.GetString("fgPendingCharges.StyleInfo")
        Me.fgPendingCharges.TabIndex = 28
        '
        'pbSearch
        '
        Me.pbSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbSearch.Location = New System.Drawing.Point(6, 116)
        Me.pbSearch.Name = "pbSearch"
        Me.pbSearch.Size = New System.Drawing.Size(68, 64)
        Me.pbSearch.TabIndex = 6
        Me.pbSearch.Text = "Search"
        Me.pbSearch.ZControlId = 0
        '
        'txtClaimsGenerated
        '
        Me.txtClaimsGenerated.AutoCompleteCustomSource.AddRange(New String() {"active", "inactive"})
        Me.txtClaimsGenerated.Enabled = False
        Me.txtClaimsGenerated.EnableSpellChecking = False
        Me.txtClaimsGenerated.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtClaimsGenerated.Location = New System.Drawing.Point(642, 485)
        Me.txtClaimsGenerated.MaxLength = 50
        Me.txtClaimsGenerated.Name = "txtClaimsGenerated"
        Me.txtClaimsGenerated.ReadOnly = True
        Me.txtClaimsGenerated.Size = New System.Drawing.Size(128, 24)
        Me.txtClaimsGenerated.TabIndex = 30
        Me.txtClaimsGenerated.Z_Val_FieldReference = Nothing
        Me.txtClaimsGenerated.Z_Val_MaskEdit = ""
        Me.txtClaimsGenerated.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.NoRegEx
        Me.txtClaimsGenerated.Z_Val_Required = False
        Me.txtClaimsGenerated.Z_Val_ShowErrorIcon = False
        Me.txtClaimsGenerated.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.NoValidation
        Me.txtClaimsGenerated.Z_Val_ValidText = Nothing
        Me.txtClaimsGenerated.ZColumnName = "visits_left"
        Me.txtClaimsGenerated.ZControlId = 0
        Me.txtClaimsGenerated.ZDataType = ""
        Me.txtClaimsGenerated.ZIsKey = False
        Me.txtClaimsGenerated.ZNotesMiscKey = False
        Me.txtClaimsGenerated.ZScreenPartId = 0
        Me.txtClaimsGenerated.ZTableName = ""
        '
        'SwLabel4
        '
        Me.SwLabel4.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel4.Location = New System.Drawing.Point(493, 486)
        Me.SwLabel4.Name = "SwLabel4"
        Me.SwLabel4.Size = New System.Drawing.Size(143, 23)
        Me.SwLabel4.TabIndex = 29
        Me.SwLabel4.Text = "Claims Generated:"
        Me.SwLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel4.ZControlId = 0
        '
        'pbDeselectAll
        '
        Me.pbDeselectAll.Location = New System.Drawing.Point(230, 130)
        Me.pbDeselectAll.Name = "pbDeselectAll"
        Me.pbDeselectAll.Size = New System.Drawing.Size(137, 26)
        Me.pbDeselectAll.TabIndex = 50
        Me.pbDeselectAll.Text = "DeSelect All"
        Me.pbDeselectAll.ZControlId = 0
        '
        'pbSelectAll
        '
        Me.pbSelectAll.Location = New System.Drawing.Point(92, 130)
        Me.pbSelectAll.Name = "pbSelectAll"
        Me.pbSelectAll.Size = New System.Drawing.Size(137, 26)
        Me.pbSelectAll.TabIndex = 49
        Me.pbSelectAll.Text = "Select All"
        Me.pbSelectAll.ZControlId = 0
        '
        'txtPatientId
        '
        Me.txtPatientId.BackColor = System.Drawing.Color.White
        Me.txtPatientId.EnableSpellChecking = False
        Me.txtPatientId.Location = New System.Drawing.Point(950, 102)
        Me.txtPatientId.MaxLength = 15
        Me.txtPatientId.Name = "txtPatientId"
        Me.txtPatientId.ReadOnly = True
        Me.txtPatientId.Size = New System.Drawing.Size(38, 24)
        Me.txtPatientId.TabIndex = 54
        Me.txtPatientId.Visible = False
        Me.txtPatientId.Z_Val_FieldReference = Nothing
        Me.txtPatientId.Z_Val_MaskEdit = ""
        Me.txtPatientId.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.NoRegEx
        Me.txtPatientId.Z_Val_Required = False
        Me.txtPatientId.Z_Val_ShowErrorIcon = False
        Me.txtPatientId.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.NoValidation
        Me.txtPatientId.Z_Val_ValidText = Nothing
        Me.txtPatientId.ZColumnName = ""
        Me.txtPatientId.ZControlId = 0
        Me.txtPatientId.ZDataType = Nothing
        Me.txtPatientId.ZIsKey = False
        Me.txtPatientId.ZNotesMiscKey = False
        Me.txtPatientId.ZScreenPartId = 0
        Me.txtPatientId.ZTableName = Nothing
        '
        'cbUsePatient
        '
        Me.cbUsePatient.BackColor = System.Drawing.Color.Transparent
        Me.cbUsePatient.Location = New System.Drawing.Point(537, 131)
        Me.cbUsePatient.Name = "cbUsePatient"
        Me.cbUsePatient.Size = New System.Drawing.Size(105, 25)
        Me.cbUsePatient.TabIndex = 53
        Me.cbUsePatient.Text = "Use Patient"
        Me.cbUsePatient.UseVisualStyleBackColor = False
        Me.cbUsePatient.ZCheckedColor = Nothing
        Me.cbUsePatient.ZColumnName = ""
        Me.cbUsePatient.ZControlId = 0
        Me.cbUsePatient.ZDatabaseValue = Nothing
        Me.cbUsePatient.ZIsKey = False
        Me.cbUsePatient.ZSaveValue = "Y"
        Me.cbUsePatient.ZTableName = Nothing
        '
        'btnPatientSearch
        '
        Me.btnPatientSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPatientSearch.Image = CType(resources.GetObject("btnPatientSearch.Image"), System.Drawing.Image)
        Me.btnPatientSearch.Location = New System.Drawing.Point(964, 130)
        Me.btnPatientSearch.Name = "btnPatientSearch"
        Me.btnPatientSearch.Size = New System.Drawing.Size(24, 26)
        Me.btnPatientSearch.TabIndex = 52
        '
        'txtPatient
        '
        Me.txtPatient.BackColor = System.Drawing.Color.White
        Me.txtPatient.EnableSpellChecking = False
        Me.txtPatient.Location = New System.Drawing.Point(636, 130)
        Me.txtPatient.MaxLength = 15
        Me.txtPatient.Name = "txtPatient"
        Me.txtPatient.ReadOnly = True
        Me.txtPatient.Size = New System.Drawing.Size(328, 24)
        Me.txtPatient.TabIndex = 51
        Me.txtPatient.Z_Val_FieldReference = Nothing
        Me.txtPatient.Z_Val_MaskEdit = ""
        Me.txtPatient.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.NoRegEx
        Me.txtPatient.Z_Val_Required = False
        Me.txtPatient.Z_Val_ShowErrorIcon = False
        Me.txtPatient.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.NoValidation
        Me.txtPatient.Z_Val_ValidText = Nothing
        Me.txtPatient.ZColumnName = ""
        Me.txtPatient.ZControlId = 0
        Me.txtPatient.ZDataType = Nothing
        Me.txtPatient.ZIsKey = False
        Me.txtPatient.ZNotesMiscKey = False
        Me.txtPatient.ZScreenPartId = 0
        Me.txtPatient.ZTableName = Nothing
        '
        'cbSearchVisits
        '
        Me.cbSearchVisits.BackColor = System.Drawing.Color.Transparent
        Me.cbSearchVisits.Location = New System.Drawing.Point(88, 5)
        Me.cbSearchVisits.Name = "cbSearchVisits"
        Me.cbSearchVisits.Size = New System.Drawing.Size(902, 25)
        Me.cbSearchVisits.TabIndex = 55
        Me.cbSearchVisits.Text = "Search daily visits for charges instead of patient fee history"
        Me.cbSearchVisits.UseVisualStyleBackColor = False
        Me.cbSearchVisits.ZCheckedColor = Nothing
        Me.cbSearchVisits.ZColumnName = ""
        Me.cbSearchVisits.ZControlId = 0
        Me.cbSearchVisits.ZDatabaseValue = Nothing
        Me.cbSearchVisits.ZIsKey = False
        Me.cbSearchVisits.ZSaveValue = "Y"
        Me.cbSearchVisits.ZTableName = Nothing
        '
        'GenerateClaims
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 509)
        Me.Controls.Add(Me.cbSearchVisits)
        Me.Controls.Add(Me.txtPatient)
        Me.Controls.Add(Me.txtPatientId)
        Me.Controls.Add(Me.cbUsePatient)
        Me.Controls.Add(Me.btnPatientSearch)
        Me.Controls.Add(Me.pbDeselectAll)
        Me.Controls.Add(Me.pbSelectAll)
        Me.Controls.Add(Me.txtClaimsGenerated)
        Me.Controls.Add(Me.SwLabel4)
        Me.Controls.Add(Me.fgPendingCharges)
        Me.Controls.Add(Me.txtTotalItems)
        Me.Controls.Add(Me.SwLabel3)
        Me.Controls.Add(Me.cbIncludePriorDates)
        Me.Controls.Add(Me.dtpToDate)
        Me.Controls.Add(Me.dtpFromDate)
        Me.Controls.Add(Me.lblToDate)
        Me.Controls.Add(Me.lblFromDate)
        Me.Controls.Add(Me.SwLabel1)
        Me.Controls.Add(Me.cmbInsurance)
        Me.Controls.Add(Me.cmbOffice)
        Me.Controls.Add(Me.cmbProvider)
        Me.Controls.Add(Me.SwLabel13)
        Me.Controls.Add(Me.SwLabel14)
        Me.Controls.Add(Me.SwLabel2)
        Me.Controls.Add(Me.cmbType)
        Me.Name = "GenerateClaims"
        Me.Text = "Generate Claims"
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.cmbType, 0)
        Me.Controls.SetChildIndex(Me.SwLabel2, 0)
        Me.Controls.SetChildIndex(Me.SwLabel14, 0)
        Me.Controls.SetChildIndex(Me.SwLabel13, 0)
        Me.Controls.SetChildIndex(Me.cmbProvider, 0)
        Me.Controls.SetChildIndex(Me.cmbOffice, 0)
        Me.Controls.SetChildIndex(Me.cmbInsurance, 0)
        Me.Controls.SetChildIndex(Me.SwLabel1, 0)
        Me.Controls.SetChildIndex(Me.lblFromDate, 0)
        Me.Controls.SetChildIndex(Me.lblToDate, 0)
        Me.Controls.SetChildIndex(Me.dtpFromDate, 0)
        Me.Controls.SetChildIndex(Me.dtpToDate, 0)
        Me.Controls.SetChildIndex(Me.cbIncludePriorDates, 0)
        Me.Controls.SetChildIndex(Me.SwLabel3, 0)
        Me.Controls.SetChildIndex(Me.txtTotalItems, 0)
        Me.Controls.SetChildIndex(Me.fgPendingCharges, 0)
        Me.Controls.SetChildIndex(Me.SwLabel4, 0)
        Me.Controls.SetChildIndex(Me.txtClaimsGenerated, 0)
        Me.Controls.SetChildIndex(Me.pbSelectAll, 0)
        Me.Controls.SetChildIndex(Me.pbDeselectAll, 0)
        Me.Controls.SetChildIndex(Me.btnPatientSearch, 0)
        Me.Controls.SetChildIndex(Me.cbUsePatient, 0)
        Me.Controls.SetChildIndex(Me.txtPatientId, 0)
        Me.Controls.SetChildIndex(Me.txtPatient, 0)
        Me.Controls.SetChildIndex(Me.cbSearchVisits, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgPendingCharges, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbGenerateClaims As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents cmbOffice As Melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents cmbProvider As Melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents SwLabel13 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents SwLabel14 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents SwLabel2 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents cmbType As Melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents cmbInsurance As Melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents SwLabel1 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents dtpToDate As Melralin.Solutions.swWindowControls.swDateTimePicker
    Friend WithEvents dtpFromDate As Melralin.Solutions.swWindowControls.swDateTimePicker
    Friend WithEvents lblToDate As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents lblFromDate As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents cbIncludePriorDates As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwLabel3 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents txtTotalItems As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents pbResetGenerateFlag As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents fgPendingCharges As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents pbSearch As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents txtClaimsGenerated As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents SwLabel4 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents pbDeselectAll As Melralin.Solutions.swWindowControls.swButton
    Friend WithEvents pbSelectAll As Melralin.Solutions.swWindowControls.swButton
    Friend WithEvents txtPatientId As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents cbUsePatient As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents btnPatientSearch As System.Windows.Forms.Button
    Friend WithEvents txtPatient As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents cbSearchVisits As Melralin.Solutions.swWindowControls.swCheckBox
End Class
