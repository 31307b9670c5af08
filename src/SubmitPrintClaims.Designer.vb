Imports Melralin.Solutions.globals
Imports Melralin.Solutions.swsessionparams
Imports Melralin.Solutions.swfrmStandard
Imports Melralin.Solutions.swdbhelper
Imports System.Text
Imports System.Data.SqlClient
Imports SchedulerGlobals.globals
Imports System.IO
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SubmitPrintClaims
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SubmitPrintClaims))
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
        Me.cbUsePatient = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.txtPatientId = New Melralin.Solutions.swWindowControls.swTextBox
        Me.pnlStats = New System.Windows.Forms.Panel
        Me.txtTotalByPaper = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel4 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwLabel5 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtTotalByFile = New Melralin.Solutions.swWindowControls.swTextBox
        Me.pbSelectAllEfile = New Melralin.Solutions.swWindowControls.swButton
        Me.pbDeselectAllEfile = New Melralin.Solutions.swWindowControls.swButton
        Me.pbPrintPaperClaims = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.pbElectronicFileClaims = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.pbDeselectAllPaper = New Melralin.Solutions.swWindowControls.swButton
        Me.pbSelectAllPaper = New Melralin.Solutions.swWindowControls.swButton
        Me.cmbClearinghouse = New Melralin.Solutions.swWindowControls.swComboBox
        Me.SwLabel32 = New Melralin.Solutions.swWindowControls.swLabel
        Me.pbPrintClaimsReportSummary = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.cbInstitutional = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgClaimsList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlStats.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.pbPrintClaimsReportSummary)
        Me.pnlStandard.Controls.Add(Me.pbElectronicFileClaims)
        Me.pnlStandard.Controls.Add(Me.pbPrintPaperClaims)
        Me.pnlStandard.Controls.Add(Me.pbSearchClaims)
        Me.pnlStandard.Size = New System.Drawing.Size(80, 630)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbSearchClaims, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbPrintPaperClaims, 0)
		Me.pnlStandard.Controls.SetChildIndex(Me.pbElectronicFileClaims, 0)
		Me.pnlStandard.Controls.SetChildIndex(Me.pbPrintClaimsReportSummary, 0)
		'
		'dtpToDate
		'
		Me.dtpToDate.Checked = False
		Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.dtpToDate.Location = New System.Drawing.Point(726, 41)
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
		Me.dtpFromDate.Location = New System.Drawing.Point(522, 41)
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
		Me.lblToDate.Location = New System.Drawing.Point(654, 42)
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
		Me.txtPatient.Location = New System.Drawing.Point(522, 74)
		Me.txtPatient.MaxLength = 15
		Me.txtPatient.Name = "txtPatient"
		Me.txtPatient.ReadOnly = True
		Me.txtPatient.Size = New System.Drawing.Size(306, 24)
		Me.txtPatient.TabIndex = 40
		Me.txtPatient.Z_Val_FieldReference = Nothing
		Me.txtPatient.Z_Val_MaskEdit = ""
		Me.txtPatient.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.None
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
		Me.btnPatientSearch.Location = New System.Drawing.Point(822, 73)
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
		Me.fgClaimsList.ExtendLastCol = True
		Me.fgClaimsList.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fgClaimsList.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fgClaimsList.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
		Me.fgClaimsList.Location = New System.Drawing.Point(86, 130)
		Me.fgClaimsList.Name = "fgClaimsList"
		Me.fgClaimsList.Rows.Count = 1
		Me.fgClaimsList.Rows.DefaultSize = 23
		Me.fgClaimsList.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
		Me.fgClaimsList.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
		Me.fgClaimsList.Size = New System.Drawing.Size(924, 457)
		Me.fgClaimsList.StyleInfo = resources.GetString("fgClaimsList.StyleInfo")
		Me.fgClaimsList.TabIndex = 42
		'
		'cbUseDates
		'
		Me.cbUseDates.BackColor = System.Drawing.Color.Transparent
		Me.cbUseDates.Location = New System.Drawing.Point(415, 41)
		Me.cbUseDates.Name = "cbUseDates"
		Me.cbUseDates.Size = New System.Drawing.Size(105, 25)
		Me.cbUseDates.TabIndex = 43
		Me.cbUseDates.Text = "Use Dates"
		Me.cbUseDates.UseVisualStyleBackColor = False
		Me.cbUseDates.ZCheckedColor = CType(0, Short)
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
		Me.pbSearchClaims.Location = New System.Drawing.Point(8, 130)
		Me.pbSearchClaims.Name = "pbSearchClaims"
		Me.pbSearchClaims.Size = New System.Drawing.Size(64, 64)
		Me.pbSearchClaims.TabIndex = 5
		Me.pbSearchClaims.Text = "Search"
		Me.pbSearchClaims.ZControlId = 0
		'
		'cbUsePatient
		'
		Me.cbUsePatient.BackColor = System.Drawing.Color.Transparent
		Me.cbUsePatient.Location = New System.Drawing.Point(415, 74)
		Me.cbUsePatient.Name = "cbUsePatient"
		Me.cbUsePatient.Size = New System.Drawing.Size(105, 25)
		Me.cbUsePatient.TabIndex = 44
		Me.cbUsePatient.Text = "Use Patient"
		Me.cbUsePatient.UseVisualStyleBackColor = False
		Me.cbUsePatient.ZCheckedColor = CType(0, Short)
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
		Me.txtPatientId.Location = New System.Drawing.Point(953, 73)
		Me.txtPatientId.MaxLength = 15
		Me.txtPatientId.Name = "txtPatientId"
		Me.txtPatientId.ReadOnly = True
		Me.txtPatientId.Size = New System.Drawing.Size(38, 24)
		Me.txtPatientId.TabIndex = 45
		Me.txtPatientId.Visible = False
		Me.txtPatientId.Z_Val_FieldReference = Nothing
		Me.txtPatientId.Z_Val_MaskEdit = ""
		Me.txtPatientId.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.None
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
		Me.pnlStats.Controls.Add(Me.txtTotalByPaper)
		Me.pnlStats.Controls.Add(Me.SwLabel4)
		Me.pnlStats.Controls.Add(Me.SwLabel5)
		Me.pnlStats.Controls.Add(Me.txtTotalByFile)
		Me.pnlStats.Location = New System.Drawing.Point(86, 593)
		Me.pnlStats.Name = "pnlStats"
		Me.pnlStats.Size = New System.Drawing.Size(924, 37)
		Me.pnlStats.TabIndex = 46
		'
		'txtTotalByPaper
		'
		Me.txtTotalByPaper.BackColor = System.Drawing.Color.White
		Me.txtTotalByPaper.EnableSpellChecking = False
		Me.txtTotalByPaper.Location = New System.Drawing.Point(654, 5)
		Me.txtTotalByPaper.MaxLength = 15
		Me.txtTotalByPaper.Name = "txtTotalByPaper"
		Me.txtTotalByPaper.ReadOnly = True
		Me.txtTotalByPaper.Size = New System.Drawing.Size(58, 24)
		Me.txtTotalByPaper.TabIndex = 50
		Me.txtTotalByPaper.Z_Val_FieldReference = Nothing
		Me.txtTotalByPaper.Z_Val_MaskEdit = ""
		Me.txtTotalByPaper.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.None
		Me.txtTotalByPaper.Z_Val_Required = False
		Me.txtTotalByPaper.Z_Val_ShowErrorIcon = False
		Me.txtTotalByPaper.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
		Me.txtTotalByPaper.Z_Val_ValidText = Nothing
		Me.txtTotalByPaper.ZColumnName = ""
		Me.txtTotalByPaper.ZControlId = 0
		Me.txtTotalByPaper.ZDataType = Nothing
		Me.txtTotalByPaper.ZIsKey = False
		Me.txtTotalByPaper.ZNotesMiscKey = False
		Me.txtTotalByPaper.ZScreenPartId = 0
		Me.txtTotalByPaper.ZTableName = Nothing
		'
		'SwLabel4
		'
		Me.SwLabel4.BackColor = System.Drawing.Color.Transparent
		Me.SwLabel4.Location = New System.Drawing.Point(0, 6)
		Me.SwLabel4.Name = "SwLabel4"
		Me.SwLabel4.Size = New System.Drawing.Size(289, 23)
		Me.SwLabel4.TabIndex = 47
		Me.SwLabel4.Text = "Claims Ready For Electronic Submission:"
		Me.SwLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.SwLabel4.ZControlId = 0
		'
		'SwLabel5
		'
		Me.SwLabel5.BackColor = System.Drawing.Color.Transparent
		Me.SwLabel5.Location = New System.Drawing.Point(424, 6)
		Me.SwLabel5.Name = "SwLabel5"
		Me.SwLabel5.Size = New System.Drawing.Size(235, 23)
		Me.SwLabel5.TabIndex = 49
		Me.SwLabel5.Text = "Claims Ready For Paper Printing:"
		Me.SwLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.SwLabel5.ZControlId = 0
		'
		'txtTotalByFile
		'
		Me.txtTotalByFile.BackColor = System.Drawing.Color.White
		Me.txtTotalByFile.EnableSpellChecking = False
		Me.txtTotalByFile.Location = New System.Drawing.Point(287, 5)
		Me.txtTotalByFile.MaxLength = 15
		Me.txtTotalByFile.Name = "txtTotalByFile"
		Me.txtTotalByFile.ReadOnly = True
		Me.txtTotalByFile.Size = New System.Drawing.Size(58, 24)
		Me.txtTotalByFile.TabIndex = 48
		Me.txtTotalByFile.Z_Val_FieldReference = Nothing
		Me.txtTotalByFile.Z_Val_MaskEdit = ""
		Me.txtTotalByFile.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.None
		Me.txtTotalByFile.Z_Val_Required = False
		Me.txtTotalByFile.Z_Val_ShowErrorIcon = False
		Me.txtTotalByFile.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
		Me.txtTotalByFile.Z_Val_ValidText = Nothing
		Me.txtTotalByFile.ZColumnName = ""
		Me.txtTotalByFile.ZControlId = 0
		Me.txtTotalByFile.ZDataType = Nothing
		Me.txtTotalByFile.ZIsKey = False
		Me.txtTotalByFile.ZNotesMiscKey = False
		Me.txtTotalByFile.ZScreenPartId = 0
		Me.txtTotalByFile.ZTableName = Nothing
		'
		'pbSelectAllEfile
		'
		Me.pbSelectAllEfile.Location = New System.Drawing.Point(89, 104)
		Me.pbSelectAllEfile.Name = "pbSelectAllEfile"
		Me.pbSelectAllEfile.Size = New System.Drawing.Size(137, 26)
		Me.pbSelectAllEfile.TabIndex = 47
		Me.pbSelectAllEfile.Text = "Select All E-File"
		Me.pbSelectAllEfile.ZControlId = 0
		'
		'pbDeselectAllEfile
		'
		Me.pbDeselectAllEfile.Location = New System.Drawing.Point(227, 104)
		Me.pbDeselectAllEfile.Name = "pbDeselectAllEfile"
		Me.pbDeselectAllEfile.Size = New System.Drawing.Size(143, 26)
		Me.pbDeselectAllEfile.TabIndex = 48
		Me.pbDeselectAllEfile.Text = "DeSelect All E-File"
		Me.pbDeselectAllEfile.ZControlId = 0
		'
		'pbPrintPaperClaims
		'
		Me.pbPrintPaperClaims.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.pbPrintPaperClaims.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.pbPrintPaperClaims.Location = New System.Drawing.Point(8, 364)
		Me.pbPrintPaperClaims.Name = "pbPrintPaperClaims"
		Me.pbPrintPaperClaims.Size = New System.Drawing.Size(64, 64)
		Me.pbPrintPaperClaims.TabIndex = 6
		Me.pbPrintPaperClaims.Text = "Print Paper Claims"
		Me.pbPrintPaperClaims.ZControlId = 0
		'
		'pbElectronicFileClaims
		'
		Me.pbElectronicFileClaims.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.pbElectronicFileClaims.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.pbElectronicFileClaims.Location = New System.Drawing.Point(8, 246)
		Me.pbElectronicFileClaims.Name = "pbElectronicFileClaims"
		Me.pbElectronicFileClaims.Size = New System.Drawing.Size(64, 64)
		Me.pbElectronicFileClaims.TabIndex = 7
		Me.pbElectronicFileClaims.Text = "E-File Claims"
		Me.pbElectronicFileClaims.ZControlId = 0
		'
		'pbDeselectAllPaper
		'
		Me.pbDeselectAllPaper.Location = New System.Drawing.Point(530, 104)
		Me.pbDeselectAllPaper.Name = "pbDeselectAllPaper"
		Me.pbDeselectAllPaper.Size = New System.Drawing.Size(143, 26)
		Me.pbDeselectAllPaper.TabIndex = 50
		Me.pbDeselectAllPaper.Text = "DeSelect All Paper"
		Me.pbDeselectAllPaper.ZControlId = 0
		'
		'pbSelectAllPaper
		'
		Me.pbSelectAllPaper.Location = New System.Drawing.Point(392, 104)
		Me.pbSelectAllPaper.Name = "pbSelectAllPaper"
		Me.pbSelectAllPaper.Size = New System.Drawing.Size(137, 26)
		Me.pbSelectAllPaper.TabIndex = 49
		Me.pbSelectAllPaper.Text = "Select All Paper"
		Me.pbSelectAllPaper.ZControlId = 0
		'
		'cmbClearinghouse
		'
		Me.cmbClearinghouse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbClearinghouse.Location = New System.Drawing.Point(795, 105)
		Me.cmbClearinghouse.Name = "cmbClearinghouse"
		Me.cmbClearinghouse.Size = New System.Drawing.Size(215, 26)
		Me.cmbClearinghouse.TabIndex = 69
		Me.cmbClearinghouse.ZColumnName = "clearinghouse_id"
		Me.cmbClearinghouse.ZComboBoxId = 85
		Me.cmbClearinghouse.ZControlId = 0
		Me.cmbClearinghouse.ZDataType = "Number"
		Me.cmbClearinghouse.ZIsKey = False
		Me.cmbClearinghouse.ZTableName = Nothing
		'
		'SwLabel32
		'
		Me.SwLabel32.BackColor = System.Drawing.Color.Transparent
		Me.SwLabel32.Location = New System.Drawing.Point(687, 105)
		Me.SwLabel32.Name = "SwLabel32"
		Me.SwLabel32.Size = New System.Drawing.Size(120, 23)
		Me.SwLabel32.TabIndex = 68
		Me.SwLabel32.Text = "Clearinghouse:"
		Me.SwLabel32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.SwLabel32.ZControlId = 0
		'
		'pbPrintClaimsReportSummary
		'
		Me.pbPrintClaimsReportSummary.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.pbPrintClaimsReportSummary.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.pbPrintClaimsReportSummary.Location = New System.Drawing.Point(8, 558)
		Me.pbPrintClaimsReportSummary.Name = "pbPrintClaimsReportSummary"
		Me.pbPrintClaimsReportSummary.Size = New System.Drawing.Size(64, 64)
		Me.pbPrintClaimsReportSummary.TabIndex = 8
		Me.pbPrintClaimsReportSummary.Text = "Print Claims Report"
		Me.pbPrintClaimsReportSummary.ZControlId = 0
		'
		'cbInstitutional
		'
		Me.cbInstitutional.BackColor = System.Drawing.Color.Transparent
		Me.cbInstitutional.Location = New System.Drawing.Point(851, 42)
		Me.cbInstitutional.Name = "cbInstitutional"
		Me.cbInstitutional.Size = New System.Drawing.Size(105, 25)
		Me.cbInstitutional.TabIndex = 70
		Me.cbInstitutional.Text = "Institutional"
		Me.cbInstitutional.UseVisualStyleBackColor = False
		Me.cbInstitutional.ZCheckedColor = CType(0, Short)
		Me.cbInstitutional.ZColumnName = ""
		Me.cbInstitutional.ZControlId = 0
		Me.cbInstitutional.ZDatabaseValue = Nothing
		Me.cbInstitutional.ZIsKey = False
		Me.cbInstitutional.ZSaveValue = "Y"
		Me.cbInstitutional.ZTableName = Nothing
		'
		'SubmitPrintClaims
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(1014, 630)
		Me.Controls.Add(Me.cbInstitutional)
		Me.Controls.Add(Me.cmbClearinghouse)
		Me.Controls.Add(Me.SwLabel32)
		Me.Controls.Add(Me.pbDeselectAllPaper)
		Me.Controls.Add(Me.pbSelectAllPaper)
		Me.Controls.Add(Me.pbDeselectAllEfile)
		Me.Controls.Add(Me.pbSelectAllEfile)
		Me.Controls.Add(Me.pnlStats)
		Me.Controls.Add(Me.txtPatientId)
		Me.Controls.Add(Me.cbUsePatient)
		Me.Controls.Add(Me.cbUseDates)
		Me.Controls.Add(Me.fgClaimsList)
		Me.Controls.Add(Me.btnPatientSearch)
		Me.Controls.Add(Me.txtPatient)
		Me.Controls.Add(Me.cmbStatus)
		Me.Controls.Add(Me.SwLabel3)
		Me.Controls.Add(Me.cmbInsurance)
		Me.Controls.Add(Me.cmbType)
		Me.Controls.Add(Me.dtpToDate)
		Me.Controls.Add(Me.dtpFromDate)
		Me.Controls.Add(Me.lblToDate)
		Me.Controls.Add(Me.SwLabel1)
		Me.Controls.Add(Me.cmbOffice)
		Me.Controls.Add(Me.cmbProvider)
		Me.Controls.Add(Me.SwLabel13)
		Me.Controls.Add(Me.SwLabel14)
		Me.Controls.Add(Me.SwLabel2)
		Me.Name = "SubmitPrintClaims"
		Me.Text = "Submit/Print Claims"
		Me.Controls.SetChildIndex(Me.SwLabel2, 0)
		Me.Controls.SetChildIndex(Me.SwLabel14, 0)
		Me.Controls.SetChildIndex(Me.SwLabel13, 0)
		Me.Controls.SetChildIndex(Me.cmbProvider, 0)
		Me.Controls.SetChildIndex(Me.cmbOffice, 0)
		Me.Controls.SetChildIndex(Me.SwLabel1, 0)
		Me.Controls.SetChildIndex(Me.lblToDate, 0)
		Me.Controls.SetChildIndex(Me.dtpFromDate, 0)
		Me.Controls.SetChildIndex(Me.dtpToDate, 0)
		Me.Controls.SetChildIndex(Me.cmbType, 0)
		Me.Controls.SetChildIndex(Me.cmbInsurance, 0)
		Me.Controls.SetChildIndex(Me.SwLabel3, 0)
		Me.Controls.SetChildIndex(Me.cmbStatus, 0)
		Me.Controls.SetChildIndex(Me.txtPatient, 0)
		Me.Controls.SetChildIndex(Me.btnPatientSearch, 0)
		Me.Controls.SetChildIndex(Me.fgClaimsList, 0)
		Me.Controls.SetChildIndex(Me.cbUseDates, 0)
		Me.Controls.SetChildIndex(Me.cbUsePatient, 0)
		Me.Controls.SetChildIndex(Me.txtPatientId, 0)
		Me.Controls.SetChildIndex(Me.pnlStats, 0)
		Me.Controls.SetChildIndex(Me.pnlStandard, 0)
		Me.Controls.SetChildIndex(Me.pbSelectAllEfile, 0)
		Me.Controls.SetChildIndex(Me.pbDeselectAllEfile, 0)
		Me.Controls.SetChildIndex(Me.pbSelectAllPaper, 0)
		Me.Controls.SetChildIndex(Me.pbDeselectAllPaper, 0)
		Me.Controls.SetChildIndex(Me.SwLabel32, 0)
		Me.Controls.SetChildIndex(Me.cmbClearinghouse, 0)
		Me.Controls.SetChildIndex(Me.cbInstitutional, 0)
		Me.pnlStandard.ResumeLayout(False)
		CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.fgClaimsList, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pnlStats.ResumeLayout(False)
		Me.pnlStats.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents dtpToDate As Melralin.Solutions.swWindowControls.swDateTimePicker
	Friend WithEvents dtpFromDate As Melralin.Solutions.swWindowControls.swDateTimePicker
    Friend WithEvents lblToDate As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents SwLabel1 As Melralin.Solutions.swWindowControls.swLabel
	Friend WithEvents cmbInsurance As Melralin.Solutions.swWindowControls.swComboBox
	Friend WithEvents cmbOffice As Melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents cmbProvider As Melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents SwLabel13 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents SwLabel14 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents SwLabel2 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents cmbType As Melralin.Solutions.swWindowControls.swComboBox
	Friend WithEvents cmbStatus As Melralin.Solutions.swWindowControls.swComboBox
	Friend WithEvents SwLabel3 As Melralin.Solutions.swWindowControls.swLabel
	Friend WithEvents txtPatient As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents btnPatientSearch As System.Windows.Forms.Button
	Friend WithEvents fgClaimsList As C1.Win.C1FlexGrid.C1FlexGrid
	Friend WithEvents cbUseDates As Melralin.Solutions.swWindowControls.swCheckBox
	Friend WithEvents pbSearchClaims As Melralin.Solutions.swWindowControls.swButtonGeneric
	Friend WithEvents cbUsePatient As Melralin.Solutions.swWindowControls.swCheckBox
	Friend WithEvents txtPatientId As Melralin.Solutions.swWindowControls.swTextBox
	Friend WithEvents pnlStats As System.Windows.Forms.Panel
	Friend WithEvents txtTotalByPaper As Melralin.Solutions.swWindowControls.swTextBox
	Friend WithEvents SwLabel5 As Melralin.Solutions.swWindowControls.swLabel
	Friend WithEvents txtTotalByFile As Melralin.Solutions.swWindowControls.swTextBox
	Friend WithEvents SwLabel4 As Melralin.Solutions.swWindowControls.swLabel
	Friend WithEvents pbSelectAllEfile As Melralin.Solutions.swWindowControls.swButton
	Friend WithEvents pbDeselectAllEfile As Melralin.Solutions.swWindowControls.swButton
	Friend WithEvents pbElectronicFileClaims As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents pbPrintPaperClaims As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents pbDeselectAllPaper As Melralin.Solutions.swWindowControls.swButton
    Friend WithEvents pbSelectAllPaper As Melralin.Solutions.swWindowControls.swButton
    Friend WithEvents cmbClearinghouse As Melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents SwLabel32 As Melralin.Solutions.swWindowControls.swLabel
	Friend WithEvents pbPrintClaimsReportSummary As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents cbInstitutional As Melralin.Solutions.swWindowControls.swCheckBox

End Class
