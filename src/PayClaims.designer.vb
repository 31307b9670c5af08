Partial Class PayClaims
    Inherits melralin.solutions.swfrmStandardSave.swfrmStandardSave
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PayClaims))
        Me.dtpToDate = New Melralin.Solutions.swWindowControls.swDateTimePicker()
        Me.dtpFromDate = New Melralin.Solutions.swWindowControls.swDateTimePicker()
        Me.lblToDate = New Melralin.Solutions.swWindowControls.swLabel()
        Me.SwLabel1 = New Melralin.Solutions.swWindowControls.swLabel()
        Me.cmbInsurance = New Melralin.Solutions.swWindowControls.swComboBox()
        Me.cmbPayment = New Melralin.Solutions.swWindowControls.swComboBox()
        Me.SwLabel3 = New Melralin.Solutions.swWindowControls.swLabel()
        Me.fgClaimsList = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cbUseDates = New Melralin.Solutions.swWindowControls.swCheckBox()
        Me.pbSearchClaims = New Melralin.Solutions.swWindowControls.swButtonGeneric()
        Me.pbApplyPatientPayments = New Melralin.Solutions.swWindowControls.swButtonGeneric()
        Me.rbLineItemPosting = New System.Windows.Forms.RadioButton()
        Me.rbBulkPosting = New System.Windows.Forms.RadioButton()
        Me.lblPostingLevel = New Melralin.Solutions.swWindowControls.swLabel()
        Me.fgTransactions = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cbIncludeSettled = New Melralin.Solutions.swWindowControls.swCheckBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.miErase = New System.Windows.Forms.MenuItem()
        Me.pnlInsurancePayment = New System.Windows.Forms.Panel()
        Me.pbDeselectAll = New Melralin.Solutions.swWindowControls.swButton()
        Me.pbSelectAll = New Melralin.Solutions.swWindowControls.swButton()
        Me.cmbCases = New Melralin.Solutions.swWindowControls.swComboBox()
        Me.lblCase = New Melralin.Solutions.swWindowControls.swLabel()
        Me.pbDisburse = New Melralin.Solutions.swWindowControls.swButtonGeneric()
        Me.cmbRemainder = New Melralin.Solutions.swWindowControls.swComboBox()
        Me.txtInsAllocated = New C1.Win.C1Input.C1NumericEdit()
        Me.pnlPatientPayment = New System.Windows.Forms.Panel()
        Me.txtNote = New System.Windows.Forms.TextBox()
        Me.SwLabel9 = New Melralin.Solutions.swWindowControls.swLabel()
        Me.txtPatAllocated = New C1.Win.C1Input.C1NumericEdit()
        Me.SwLabel8 = New Melralin.Solutions.swWindowControls.swLabel()
        Me.txtAmount = New C1.Win.C1Input.C1NumericEdit()
        Me.cmbPaymentMethod = New Melralin.Solutions.swWindowControls.swComboBox()
        Me.SwLabel4 = New Melralin.Solutions.swWindowControls.swLabel()
        Me.SwLabel5 = New Melralin.Solutions.swWindowControls.swLabel()
        Me.rbPatLinePosting = New System.Windows.Forms.RadioButton()
        Me.rbPatBulkPosting = New System.Windows.Forms.RadioButton()
        Me.dtpPaymentDate = New Melralin.Solutions.swWindowControls.swDateTimePicker()
        Me.SwLabel6 = New Melralin.Solutions.swWindowControls.swLabel()
        Me.SwLabel7 = New Melralin.Solutions.swWindowControls.swLabel()
        Me.ContextMenu2 = New System.Windows.Forms.ContextMenu()
        Me.miReverse = New System.Windows.Forms.MenuItem()
        Me.PatientPaymentsBulk = New System.Windows.Forms.ContextMenu()
        Me.miApplyPayment = New System.Windows.Forms.MenuItem()
        Me.miBulkChangeCopyDue = New System.Windows.Forms.MenuItem()
        Me.PatientPaymentsLine = New System.Windows.Forms.ContextMenu()
        Me.miApplyPaymentLine = New System.Windows.Forms.MenuItem()
        Me.miApplyPartialPaymentLine = New System.Windows.Forms.MenuItem()
        Me.miLineChangeCopyDue = New System.Windows.Forms.MenuItem()
        Me.SwButtonGeneric1 = New Melralin.Solutions.swWindowControls.swButtonGeneric()
        Me.ContextMenu3 = New System.Windows.Forms.ContextMenu()
        Me.miClearLine = New System.Windows.Forms.MenuItem()
        Me.miClearGrid = New System.Windows.Forms.MenuItem()
        Me.ContextMenu4 = New System.Windows.Forms.ContextMenu()
        Me.mi90 = New System.Windows.Forms.MenuItem()
        Me.mi80 = New System.Windows.Forms.MenuItem()
        Me.mi70 = New System.Windows.Forms.MenuItem()
        Me.mi60 = New System.Windows.Forms.MenuItem()
        Me.cmRespParty = New System.Windows.Forms.ContextMenu()
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgClaimsList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgTransactions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.pnlInsurancePayment.SuspendLayout()
        CType(Me.txtInsAllocated, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPatientPayment.SuspendLayout()
        CType(Me.txtPatAllocated, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.SwButtonGeneric1)
        Me.pnlStandard.Controls.Add(Me.pbApplyPatientPayments)
        Me.pnlStandard.Controls.Add(Me.pbSearchClaims)
        Me.pnlStandard.Size = New System.Drawing.Size(80, 630)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbSearchClaims, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbApplyPatientPayments, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.SwButtonGeneric1, 0)
        '
        'dtpToDate
        '
        Me.dtpToDate.Checked = False
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpToDate.Location = New System.Drawing.Point(793, 4)
        Me.dtpToDate.MinDate = New Date(1800, 1, 1, 0, 0, 0, 0)
        Me.dtpToDate.Name = "dtpToDate"
        Me.dtpToDate.Size = New System.Drawing.Size(119, 24)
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
        Me.dtpFromDate.Location = New System.Drawing.Point(589, 4)
        Me.dtpFromDate.MinDate = New Date(1800, 1, 1, 0, 0, 0, 0)
        Me.dtpFromDate.Name = "dtpFromDate"
        Me.dtpFromDate.Size = New System.Drawing.Size(119, 24)
        Me.dtpFromDate.TabIndex = 34
        Me.dtpFromDate.ZColumnName = Nothing
        Me.dtpFromDate.ZControlId = 0
        Me.dtpFromDate.ZIsKey = False
        Me.dtpFromDate.ZTableName = Nothing
        '
        'lblToDate
        '
        Me.lblToDate.BackColor = System.Drawing.Color.Transparent
        Me.lblToDate.Location = New System.Drawing.Point(721, 5)
        Me.lblToDate.Name = "lblToDate"
        Me.lblToDate.Size = New System.Drawing.Size(72, 23)
        Me.lblToDate.TabIndex = 35
        Me.lblToDate.Text = "To Date:"
        Me.lblToDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblToDate.ZControlId = 0
        '
        'SwLabel1
        '
        Me.SwLabel1.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel1.Location = New System.Drawing.Point(3, 7)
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
        Me.cmbInsurance.Location = New System.Drawing.Point(86, 4)
        Me.cmbInsurance.Name = "cmbInsurance"
        Me.cmbInsurance.Size = New System.Drawing.Size(380, 26)
        Me.cmbInsurance.TabIndex = 31
        Me.cmbInsurance.ZColumnName = "insurance_id"
        Me.cmbInsurance.ZComboBoxId = 7
        Me.cmbInsurance.ZControlId = 0
        Me.cmbInsurance.ZDataType = "Number"
        Me.cmbInsurance.ZIsKey = False
        Me.cmbInsurance.ZTableName = Nothing
        '
        'cmbPayment
        '
        Me.cmbPayment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPayment.Location = New System.Drawing.Point(86, 36)
        Me.cmbPayment.Name = "cmbPayment"
        Me.cmbPayment.Size = New System.Drawing.Size(291, 26)
        Me.cmbPayment.TabIndex = 38
        Me.cmbPayment.ZColumnName = ""
        Me.cmbPayment.ZComboBoxId = 0
        Me.cmbPayment.ZControlId = 0
        Me.cmbPayment.ZDataType = ""
        Me.cmbPayment.ZIsKey = False
        Me.cmbPayment.ZTableName = Nothing
        '
        'SwLabel3
        '
        Me.SwLabel3.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel3.Location = New System.Drawing.Point(3, 36)
        Me.SwLabel3.Name = "SwLabel3"
        Me.SwLabel3.Size = New System.Drawing.Size(74, 24)
        Me.SwLabel3.TabIndex = 37
        Me.SwLabel3.Text = "Payment:"
        Me.SwLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel3.ZControlId = 0
        '
        'fgClaimsList
        '
        Me.fgClaimsList.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgClaimsList.AllowEditing = False
        Me.fgClaimsList.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fgClaimsList.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgClaimsList.BackColor = System.Drawing.Color.White
        Me.fgClaimsList.ColumnInfo = resources.GetString("fgClaimsList.ColumnInfo")
        Me.fgClaimsList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgClaimsList.ExtendLastCol = True
        Me.fgClaimsList.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgClaimsList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fgClaimsList.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.fgClaimsList.Location = New System.Drawing.Point(0, 0)
        Me.fgClaimsList.Name = "fgClaimsList"
        Me.fgClaimsList.Rows.Count = 1
        Me.fgClaimsList.Rows.DefaultSize = 23
        Me.fgClaimsList.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgClaimsList.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
        Me.fgClaimsList.Size = New System.Drawing.Size(925, 432)
        Me.fgClaimsList.StyleInfo = resources.GetString("fgClaimsList.StyleInfo")
        Me.fgClaimsList.TabIndex = 42
        '
        'cbUseDates
        '
        Me.cbUseDates.BackColor = System.Drawing.Color.Transparent
        Me.cbUseDates.Location = New System.Drawing.Point(472, 4)
        Me.cbUseDates.Name = "cbUseDates"
        Me.cbUseDates.Size = New System.Drawing.Size(105, 25)
        Me.cbUseDates.TabIndex = 43
        Me.cbUseDates.Text = "Use Dates"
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
        Me.pbSearchClaims.Location = New System.Drawing.Point(8, 224)
        Me.pbSearchClaims.Name = "pbSearchClaims"
        Me.pbSearchClaims.Size = New System.Drawing.Size(64, 64)
        Me.pbSearchClaims.TabIndex = 5
        Me.pbSearchClaims.Text = "Search"
        Me.pbSearchClaims.ZControlId = 0
        '
        'pbApplyPatientPayments
        '
        Me.pbApplyPatientPayments.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbApplyPatientPayments.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbApplyPatientPayments.Location = New System.Drawing.Point(8, 310)
        Me.pbApplyPatientPayments.Name = "pbApplyPatientPayments"
        Me.pbApplyPatientPayments.Size = New System.Drawing.Size(64, 64)
        Me.pbApplyPatientPayments.TabIndex = 6
        Me.pbApplyPatientPayments.Text = "Get Patient Paymnt"
        Me.pbApplyPatientPayments.Visible = False
        Me.pbApplyPatientPayments.ZControlId = 0
        '
        'rbLineItemPosting
        '
        Me.rbLineItemPosting.AutoSize = True
        Me.rbLineItemPosting.BackColor = System.Drawing.Color.Transparent
        Me.rbLineItemPosting.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbLineItemPosting.Location = New System.Drawing.Point(588, 39)
        Me.rbLineItemPosting.Name = "rbLineItemPosting"
        Me.rbLineItemPosting.Size = New System.Drawing.Size(85, 22)
        Me.rbLineItemPosting.TabIndex = 87
        Me.rbLineItemPosting.TabStop = True
        Me.rbLineItemPosting.Text = "Line Item"
        Me.rbLineItemPosting.UseVisualStyleBackColor = False
        '
        'rbBulkPosting
        '
        Me.rbBulkPosting.AutoSize = True
        Me.rbBulkPosting.BackColor = System.Drawing.Color.Transparent
        Me.rbBulkPosting.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbBulkPosting.Location = New System.Drawing.Point(681, 39)
        Me.rbBulkPosting.Name = "rbBulkPosting"
        Me.rbBulkPosting.Size = New System.Drawing.Size(107, 22)
        Me.rbBulkPosting.TabIndex = 86
        Me.rbBulkPosting.TabStop = True
        Me.rbBulkPosting.Text = "Bulk / By Bill"
        Me.rbBulkPosting.UseVisualStyleBackColor = False
        Me.rbBulkPosting.Visible = False
        '
        'lblPostingLevel
        '
        Me.lblPostingLevel.BackColor = System.Drawing.Color.Transparent
        Me.lblPostingLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPostingLevel.Location = New System.Drawing.Point(469, 38)
        Me.lblPostingLevel.Name = "lblPostingLevel"
        Me.lblPostingLevel.Size = New System.Drawing.Size(114, 23)
        Me.lblPostingLevel.TabIndex = 85
        Me.lblPostingLevel.Text = "Posting Level:"
        Me.lblPostingLevel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblPostingLevel.ZControlId = 0
        '
        'fgTransactions
        '
        Me.fgTransactions.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgTransactions.AllowEditing = False
        Me.fgTransactions.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fgTransactions.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgTransactions.BackColor = System.Drawing.Color.White
        Me.fgTransactions.ColumnInfo = resources.GetString("fgTransactions.ColumnInfo")
        Me.fgTransactions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgTransactions.ExtendLastCol = True
        Me.fgTransactions.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgTransactions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fgTransactions.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.fgTransactions.Location = New System.Drawing.Point(0, 0)
        Me.fgTransactions.Name = "fgTransactions"
        Me.fgTransactions.Rows.Count = 1
        Me.fgTransactions.Rows.DefaultSize = 23
        Me.fgTransactions.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.fgTransactions.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
        Me.fgTransactions.Size = New System.Drawing.Size(925, 122)
        Me.fgTransactions.StyleInfo = resources.GetString("fgTransactions.StyleInfo")
        Me.fgTransactions.TabIndex = 88
        '
        'cbIncludeSettled
        '
        Me.cbIncludeSettled.BackColor = System.Drawing.Color.Transparent
        Me.cbIncludeSettled.Location = New System.Drawing.Point(794, 34)
        Me.cbIncludeSettled.Name = "cbIncludeSettled"
        Me.cbIncludeSettled.Size = New System.Drawing.Size(127, 25)
        Me.cbIncludeSettled.TabIndex = 89
        Me.cbIncludeSettled.Text = "Include Settled"
        Me.cbIncludeSettled.UseVisualStyleBackColor = False
        Me.cbIncludeSettled.ZCheckedColor = 0
        Me.cbIncludeSettled.ZColumnName = ""
        Me.cbIncludeSettled.ZControlId = 0
        Me.cbIncludeSettled.ZDatabaseValue = Nothing
        Me.cbIncludeSettled.ZIsKey = False
        Me.cbIncludeSettled.ZSaveValue = "Y"
        Me.cbIncludeSettled.ZTableName = Nothing
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Location = New System.Drawing.Point(85, 72)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.fgClaimsList)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.fgTransactions)
        Me.SplitContainer1.Size = New System.Drawing.Size(925, 558)
        Me.SplitContainer1.SplitterDistance = 432
        Me.SplitContainer1.TabIndex = 90
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miErase})
        '
        'miErase
        '
        Me.miErase.Index = 0
        Me.miErase.Text = "Erase"
        '
        'pnlInsurancePayment
        '
        Me.pnlInsurancePayment.BackColor = System.Drawing.Color.Transparent
        Me.pnlInsurancePayment.Controls.Add(Me.pbDeselectAll)
        Me.pnlInsurancePayment.Controls.Add(Me.pbSelectAll)
        Me.pnlInsurancePayment.Controls.Add(Me.cmbCases)
        Me.pnlInsurancePayment.Controls.Add(Me.lblCase)
        Me.pnlInsurancePayment.Controls.Add(Me.pbDisburse)
        Me.pnlInsurancePayment.Controls.Add(Me.cmbRemainder)
        Me.pnlInsurancePayment.Controls.Add(Me.txtInsAllocated)
        Me.pnlInsurancePayment.Controls.Add(Me.cmbInsurance)
        Me.pnlInsurancePayment.Controls.Add(Me.cmbPayment)
        Me.pnlInsurancePayment.Controls.Add(Me.SwLabel1)
        Me.pnlInsurancePayment.Controls.Add(Me.cbIncludeSettled)
        Me.pnlInsurancePayment.Controls.Add(Me.lblToDate)
        Me.pnlInsurancePayment.Controls.Add(Me.rbLineItemPosting)
        Me.pnlInsurancePayment.Controls.Add(Me.dtpFromDate)
        Me.pnlInsurancePayment.Controls.Add(Me.rbBulkPosting)
        Me.pnlInsurancePayment.Controls.Add(Me.dtpToDate)
        Me.pnlInsurancePayment.Controls.Add(Me.lblPostingLevel)
        Me.pnlInsurancePayment.Controls.Add(Me.SwLabel3)
        Me.pnlInsurancePayment.Controls.Add(Me.cbUseDates)
        Me.pnlInsurancePayment.Location = New System.Drawing.Point(86, 4)
        Me.pnlInsurancePayment.Name = "pnlInsurancePayment"
        Me.pnlInsurancePayment.Size = New System.Drawing.Size(922, 65)
        Me.pnlInsurancePayment.TabIndex = 91
        '
        'pbDeselectAll
        '
        Me.pbDeselectAll.Location = New System.Drawing.Point(581, 68)
        Me.pbDeselectAll.Name = "pbDeselectAll"
        Me.pbDeselectAll.Size = New System.Drawing.Size(137, 26)
        Me.pbDeselectAll.TabIndex = 97
        Me.pbDeselectAll.Text = "DeSelect All"
        Me.pbDeselectAll.ZControlId = 0
        '
        'pbSelectAll
        '
        Me.pbSelectAll.Location = New System.Drawing.Point(443, 68)
        Me.pbSelectAll.Name = "pbSelectAll"
        Me.pbSelectAll.Size = New System.Drawing.Size(137, 26)
        Me.pbSelectAll.TabIndex = 96
        Me.pbSelectAll.Text = "Select All"
        Me.pbSelectAll.ZControlId = 0
        '
        'cmbCases
        '
        Me.cmbCases.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCases.Location = New System.Drawing.Point(85, 69)
        Me.cmbCases.Name = "cmbCases"
        Me.cmbCases.Size = New System.Drawing.Size(328, 26)
        Me.cmbCases.TabIndex = 94
        Me.cmbCases.Visible = False
        Me.cmbCases.ZColumnName = ""
        Me.cmbCases.ZComboBoxId = 7
        Me.cmbCases.ZControlId = 0
        Me.cmbCases.ZDataType = "Number"
        Me.cmbCases.ZIsKey = False
        Me.cmbCases.ZTableName = Nothing
        '
        'lblCase
        '
        Me.lblCase.BackColor = System.Drawing.Color.Transparent
        Me.lblCase.Location = New System.Drawing.Point(2, 72)
        Me.lblCase.Name = "lblCase"
        Me.lblCase.Size = New System.Drawing.Size(89, 23)
        Me.lblCase.TabIndex = 95
        Me.lblCase.Text = "Case:"
        Me.lblCase.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCase.Visible = False
        Me.lblCase.ZControlId = 0
        '
        'pbDisburse
        '
        Me.pbDisburse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbDisburse.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbDisburse.Location = New System.Drawing.Point(793, 32)
        Me.pbDisburse.Name = "pbDisburse"
        Me.pbDisburse.Size = New System.Drawing.Size(119, 32)
        Me.pbDisburse.TabIndex = 93
        Me.pbDisburse.Text = "Disburse"
        Me.pbDisburse.Visible = False
        Me.pbDisburse.ZControlId = 0
        '
        'cmbRemainder
        '
        Me.cmbRemainder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRemainder.Location = New System.Drawing.Point(588, 36)
        Me.cmbRemainder.Name = "cmbRemainder"
        Me.cmbRemainder.Size = New System.Drawing.Size(120, 26)
        Me.cmbRemainder.TabIndex = 92
        Me.cmbRemainder.Visible = False
        Me.cmbRemainder.ZColumnName = ""
        Me.cmbRemainder.ZComboBoxId = 0
        Me.cmbRemainder.ZControlId = 0
        Me.cmbRemainder.ZDataType = ""
        Me.cmbRemainder.ZIsKey = False
        Me.cmbRemainder.ZTableName = Nothing
        '
        'txtInsAllocated
        '
        Me.txtInsAllocated.BackColor = System.Drawing.Color.White
        Me.txtInsAllocated.FormatType = C1.Win.C1Input.FormatTypeEnum.Currency
        Me.txtInsAllocated.Location = New System.Drawing.Point(383, 37)
        Me.txtInsAllocated.Name = "txtInsAllocated"
        Me.txtInsAllocated.ReadOnly = True
        Me.txtInsAllocated.Size = New System.Drawing.Size(80, 24)
        Me.txtInsAllocated.TabIndex = 91
        Me.txtInsAllocated.Tag = Nothing
        Me.txtInsAllocated.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtInsAllocated.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.None
        '
        'pnlPatientPayment
        '
        Me.pnlPatientPayment.BackColor = System.Drawing.Color.Transparent
        Me.pnlPatientPayment.Controls.Add(Me.txtNote)
        Me.pnlPatientPayment.Controls.Add(Me.SwLabel9)
        Me.pnlPatientPayment.Controls.Add(Me.txtPatAllocated)
        Me.pnlPatientPayment.Controls.Add(Me.SwLabel8)
        Me.pnlPatientPayment.Controls.Add(Me.txtAmount)
        Me.pnlPatientPayment.Controls.Add(Me.cmbPaymentMethod)
        Me.pnlPatientPayment.Controls.Add(Me.SwLabel4)
        Me.pnlPatientPayment.Controls.Add(Me.SwLabel5)
        Me.pnlPatientPayment.Controls.Add(Me.rbPatLinePosting)
        Me.pnlPatientPayment.Controls.Add(Me.rbPatBulkPosting)
        Me.pnlPatientPayment.Controls.Add(Me.dtpPaymentDate)
        Me.pnlPatientPayment.Controls.Add(Me.SwLabel6)
        Me.pnlPatientPayment.Controls.Add(Me.SwLabel7)
        Me.pnlPatientPayment.Location = New System.Drawing.Point(85, 5)
        Me.pnlPatientPayment.Name = "pnlPatientPayment"
        Me.pnlPatientPayment.Size = New System.Drawing.Size(922, 65)
        Me.pnlPatientPayment.TabIndex = 92
        '
        'txtNote
        '
        Me.txtNote.Location = New System.Drawing.Point(489, 4)
        Me.txtNote.Name = "txtNote"
        Me.txtNote.Size = New System.Drawing.Size(425, 24)
        Me.txtNote.TabIndex = 92
        '
        'SwLabel9
        '
        Me.SwLabel9.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel9.Location = New System.Drawing.Point(444, 5)
        Me.SwLabel9.Name = "SwLabel9"
        Me.SwLabel9.Size = New System.Drawing.Size(53, 23)
        Me.SwLabel9.TabIndex = 91
        Me.SwLabel9.Text = "Note:"
        Me.SwLabel9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel9.ZControlId = 0
        '
        'txtPatAllocated
        '
        Me.txtPatAllocated.BackColor = System.Drawing.Color.White
        Me.txtPatAllocated.FormatType = C1.Win.C1Input.FormatTypeEnum.Currency
        Me.txtPatAllocated.Location = New System.Drawing.Point(306, 37)
        Me.txtPatAllocated.Name = "txtPatAllocated"
        Me.txtPatAllocated.ReadOnly = True
        Me.txtPatAllocated.Size = New System.Drawing.Size(132, 24)
        Me.txtPatAllocated.TabIndex = 90
        Me.txtPatAllocated.Tag = Nothing
        Me.txtPatAllocated.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPatAllocated.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.None
        '
        'SwLabel8
        '
        Me.SwLabel8.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel8.Location = New System.Drawing.Point(224, 36)
        Me.SwLabel8.Name = "SwLabel8"
        Me.SwLabel8.Size = New System.Drawing.Size(84, 24)
        Me.SwLabel8.TabIndex = 89
        Me.SwLabel8.Text = "Remaining:"
        Me.SwLabel8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel8.ZControlId = 0
        '
        'txtAmount
        '
        Me.txtAmount.BackColor = System.Drawing.Color.White
        Me.txtAmount.FormatType = C1.Win.C1Input.FormatTypeEnum.Currency
        Me.txtAmount.Location = New System.Drawing.Point(86, 36)
        Me.txtAmount.Name = "txtAmount"
        Me.txtAmount.Size = New System.Drawing.Size(132, 24)
        Me.txtAmount.TabIndex = 88
        Me.txtAmount.Tag = Nothing
        Me.txtAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtAmount.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.None
        '
        'cmbPaymentMethod
        '
        Me.cmbPaymentMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPaymentMethod.Location = New System.Drawing.Point(86, 4)
        Me.cmbPaymentMethod.Name = "cmbPaymentMethod"
        Me.cmbPaymentMethod.Size = New System.Drawing.Size(132, 26)
        Me.cmbPaymentMethod.TabIndex = 31
        Me.cmbPaymentMethod.ZColumnName = "insurance_id"
        Me.cmbPaymentMethod.ZComboBoxId = -118
        Me.cmbPaymentMethod.ZControlId = 0
        Me.cmbPaymentMethod.ZDataType = "Number"
        Me.cmbPaymentMethod.ZIsKey = False
        Me.cmbPaymentMethod.ZTableName = Nothing
        '
        'SwLabel4
        '
        Me.SwLabel4.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel4.Location = New System.Drawing.Point(3, 7)
        Me.SwLabel4.Name = "SwLabel4"
        Me.SwLabel4.Size = New System.Drawing.Size(89, 23)
        Me.SwLabel4.TabIndex = 32
        Me.SwLabel4.Text = "Method:"
        Me.SwLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel4.ZControlId = 0
        '
        'SwLabel5
        '
        Me.SwLabel5.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel5.Location = New System.Drawing.Point(224, 4)
        Me.SwLabel5.Name = "SwLabel5"
        Me.SwLabel5.Size = New System.Drawing.Size(53, 23)
        Me.SwLabel5.TabIndex = 35
        Me.SwLabel5.Text = "Date:"
        Me.SwLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel5.ZControlId = 0
        '
        'rbPatLinePosting
        '
        Me.rbPatLinePosting.AutoSize = True
        Me.rbPatLinePosting.BackColor = System.Drawing.Color.Transparent
        Me.rbPatLinePosting.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbPatLinePosting.Location = New System.Drawing.Point(678, 39)
        Me.rbPatLinePosting.Name = "rbPatLinePosting"
        Me.rbPatLinePosting.Size = New System.Drawing.Size(85, 22)
        Me.rbPatLinePosting.TabIndex = 87
        Me.rbPatLinePosting.TabStop = True
        Me.rbPatLinePosting.Text = "Line Item"
        Me.rbPatLinePosting.UseVisualStyleBackColor = False
        '
        'rbPatBulkPosting
        '
        Me.rbPatBulkPosting.AutoSize = True
        Me.rbPatBulkPosting.BackColor = System.Drawing.Color.Transparent
        Me.rbPatBulkPosting.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbPatBulkPosting.Location = New System.Drawing.Point(564, 39)
        Me.rbPatBulkPosting.Name = "rbPatBulkPosting"
        Me.rbPatBulkPosting.Size = New System.Drawing.Size(107, 22)
        Me.rbPatBulkPosting.TabIndex = 86
        Me.rbPatBulkPosting.TabStop = True
        Me.rbPatBulkPosting.Text = "Bulk / By Bill"
        Me.rbPatBulkPosting.UseVisualStyleBackColor = False
        '
        'dtpPaymentDate
        '
        Me.dtpPaymentDate.Checked = False
        Me.dtpPaymentDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpPaymentDate.Location = New System.Drawing.Point(306, 4)
        Me.dtpPaymentDate.MinDate = New Date(1800, 1, 1, 0, 0, 0, 0)
        Me.dtpPaymentDate.Name = "dtpPaymentDate"
        Me.dtpPaymentDate.Size = New System.Drawing.Size(132, 24)
        Me.dtpPaymentDate.TabIndex = 36
        Me.dtpPaymentDate.ZColumnName = Nothing
        Me.dtpPaymentDate.ZControlId = 0
        Me.dtpPaymentDate.ZIsKey = False
        Me.dtpPaymentDate.ZTableName = Nothing
        '
        'SwLabel6
        '
        Me.SwLabel6.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel6.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SwLabel6.Location = New System.Drawing.Point(444, 38)
        Me.SwLabel6.Name = "SwLabel6"
        Me.SwLabel6.Size = New System.Drawing.Size(114, 23)
        Me.SwLabel6.TabIndex = 85
        Me.SwLabel6.Text = "Posting Level:"
        Me.SwLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel6.ZControlId = 0
        '
        'SwLabel7
        '
        Me.SwLabel7.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel7.Location = New System.Drawing.Point(3, 36)
        Me.SwLabel7.Name = "SwLabel7"
        Me.SwLabel7.Size = New System.Drawing.Size(74, 24)
        Me.SwLabel7.TabIndex = 37
        Me.SwLabel7.Text = "Amount:"
        Me.SwLabel7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel7.ZControlId = 0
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
        'PatientPaymentsBulk
        '
        Me.PatientPaymentsBulk.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miApplyPayment, Me.miBulkChangeCopyDue})
        '
        'miApplyPayment
        '
        Me.miApplyPayment.Index = 0
        Me.miApplyPayment.Text = "Apply Payment From Patient"
        '
        'miBulkChangeCopyDue
        '
        Me.miBulkChangeCopyDue.Index = 1
        Me.miBulkChangeCopyDue.Text = "Change Copay Amt Due"
        Me.miBulkChangeCopyDue.Visible = False
        '
        'PatientPaymentsLine
        '
        Me.PatientPaymentsLine.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miApplyPaymentLine, Me.miApplyPartialPaymentLine, Me.miLineChangeCopyDue})
        '
        'miApplyPaymentLine
        '
        Me.miApplyPaymentLine.Index = 0
        Me.miApplyPaymentLine.Text = "Apply Payment From Patient"
        '
        'miApplyPartialPaymentLine
        '
        Me.miApplyPartialPaymentLine.Index = 1
        Me.miApplyPartialPaymentLine.Text = "Apply Partial Payment From Patient"
        Me.miApplyPartialPaymentLine.Visible = False
        '
        'miLineChangeCopyDue
        '
        Me.miLineChangeCopyDue.Index = 2
        Me.miLineChangeCopyDue.Text = "Change Copay Amt Due"
        Me.miLineChangeCopyDue.Visible = False
        '
        'SwButtonGeneric1
        '
        Me.SwButtonGeneric1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SwButtonGeneric1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SwButtonGeneric1.Location = New System.Drawing.Point(8, 425)
        Me.SwButtonGeneric1.Name = "SwButtonGeneric1"
        Me.SwButtonGeneric1.Size = New System.Drawing.Size(64, 64)
        Me.SwButtonGeneric1.TabIndex = 7
        Me.SwButtonGeneric1.Text = "Update Pat Balance"
        Me.SwButtonGeneric1.Visible = False
        Me.SwButtonGeneric1.ZControlId = 0
        '
        'ContextMenu3
        '
        Me.ContextMenu3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miClearLine, Me.miClearGrid})
        '
        'miClearLine
        '
        Me.miClearLine.Index = 0
        Me.miClearLine.Text = "Clear Line"
        '
        'miClearGrid
        '
        Me.miClearGrid.Index = 1
        Me.miClearGrid.Text = "Clear Grid"
        '
        'ContextMenu4
        '
        Me.ContextMenu4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mi90, Me.mi80, Me.mi70, Me.mi60})
        '
        'mi90
        '
        Me.mi90.Index = 0
        Me.mi90.Text = "90 %"
        '
        'mi80
        '
        Me.mi80.Index = 1
        Me.mi80.Text = "80 %"
        '
        'mi70
        '
        Me.mi70.Index = 2
        Me.mi70.Text = "70 %"
        '
        'mi60
        '
        Me.mi60.Index = 3
        Me.mi60.Text = "60 %"
        '
        'PayClaims
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1014, 630)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.pnlInsurancePayment)
        Me.Controls.Add(Me.pnlPatientPayment)
        Me.Name = "PayClaims"
        Me.Text = "Pay Claims"
        Me.Controls.SetChildIndex(Me.pnlPatientPayment, 0)
        Me.Controls.SetChildIndex(Me.pnlInsurancePayment, 0)
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.SplitContainer1, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgClaimsList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgTransactions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.pnlInsurancePayment.ResumeLayout(False)
        Me.pnlInsurancePayment.PerformLayout()
        CType(Me.txtInsAllocated, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPatientPayment.ResumeLayout(False)
        Me.pnlPatientPayment.PerformLayout()
        CType(Me.txtPatAllocated, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAmount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
