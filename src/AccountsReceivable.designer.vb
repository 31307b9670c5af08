<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AccountsReceivable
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AccountsReceivable))
        Me.fgInsPastDue = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmbInsLevel = New Melralin.Solutions.swWindowControls.swComboBox
        Me.lblPostingLevel = New Melralin.Solutions.swWindowControls.swLabel
        Me.pbOpenPatient = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.MainTab = New C1.Win.C1Command.C1DockingTab
        Me.C1DockingTabPage1 = New C1.Win.C1Command.C1DockingTabPage
        Me.lblToDate = New Melralin.Solutions.swWindowControls.swLabel
        Me.dtpFromDate = New Melralin.Solutions.swWindowControls.swDateTimePicker
        Me.dtpToDate = New Melralin.Solutions.swWindowControls.swDateTimePicker
        Me.cbUseDates = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.cbIncludeInactivePatients = New System.Windows.Forms.CheckBox
        Me.cbShowPatientBalance = New System.Windows.Forms.CheckBox
        Me.cbIncludeNonFiled = New System.Windows.Forms.CheckBox
        Me.pbPrint = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.cbInclude365Days = New System.Windows.Forms.CheckBox
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgInsPastDue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MainTab, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainTab.SuspendLayout()
        Me.C1DockingTabPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.pbPrint)
        Me.pnlStandard.Controls.Add(Me.pbOpenPatient)
        Me.pnlStandard.Size = New System.Drawing.Size(80, 538)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbOpenPatient, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbPrint, 0)
        '
        'fgInsPastDue
        '
        Me.fgInsPastDue.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgInsPastDue.AllowEditing = False
        Me.fgInsPastDue.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fgInsPastDue.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgInsPastDue.BackColor = System.Drawing.Color.White
        Me.fgInsPastDue.ColumnInfo = resources.GetString("fgInsPastDue.ColumnInfo")
        Me.fgInsPastDue.ExtendLastCol = True
        Me.fgInsPastDue.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgInsPastDue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fgInsPastDue.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.fgInsPastDue.Location = New System.Drawing.Point(3, 79)
        Me.fgInsPastDue.Name = "fgInsPastDue"
        Me.fgInsPastDue.Rows.Count = 2
        Me.fgInsPastDue.Rows.DefaultSize = 23
        Me.fgInsPastDue.Rows.Fixed = 2
        Me.fgInsPastDue.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgInsPastDue.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Never
        Me.fgInsPastDue.Size = New System.Drawing.Size(925, 420)
        Me.fgInsPastDue.StyleInfo = resources.GetString("fgInsPastDue.StyleInfo")
        Me.fgInsPastDue.TabIndex = 43
        '
        'cmbInsLevel
        '
        Me.cmbInsLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbInsLevel.Items.AddRange(New Object() {"Primary", "Secondary"})
        Me.cmbInsLevel.Location = New System.Drawing.Point(144, 9)
        Me.cmbInsLevel.Name = "cmbInsLevel"
        Me.cmbInsLevel.Size = New System.Drawing.Size(120, 26)
        Me.cmbInsLevel.TabIndex = 94
        Me.cmbInsLevel.Visible = False
        Me.cmbInsLevel.ZColumnName = ""
        Me.cmbInsLevel.ZComboBoxId = 0
        Me.cmbInsLevel.ZControlId = 0
        Me.cmbInsLevel.ZDataType = ""
        Me.cmbInsLevel.ZIsKey = False
        Me.cmbInsLevel.ZTableName = Nothing
        '
        'lblPostingLevel
        '
        Me.lblPostingLevel.BackColor = System.Drawing.Color.Transparent
        Me.lblPostingLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPostingLevel.Location = New System.Drawing.Point(5, 11)
        Me.lblPostingLevel.Name = "lblPostingLevel"
        Me.lblPostingLevel.Size = New System.Drawing.Size(133, 23)
        Me.lblPostingLevel.TabIndex = 93
        Me.lblPostingLevel.Text = "Insurance Level:"
        Me.lblPostingLevel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblPostingLevel.ZControlId = 0
        '
        'pbOpenPatient
        '
        Me.pbOpenPatient.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbOpenPatient.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbOpenPatient.Location = New System.Drawing.Point(8, 237)
        Me.pbOpenPatient.Name = "pbOpenPatient"
        Me.pbOpenPatient.Size = New System.Drawing.Size(64, 64)
        Me.pbOpenPatient.TabIndex = 10
        Me.pbOpenPatient.Text = "Open Patient"
        Me.pbOpenPatient.ZControlId = 0
        '
        'MainTab
        '
        Me.MainTab.CanCloseTabs = True
        Me.MainTab.CloseBox = C1.Win.C1Command.CloseBoxPositionEnum.OnPageCaption
        Me.MainTab.Controls.Add(Me.C1DockingTabPage1)
        Me.MainTab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTab.KeepClosedPages = False
        Me.MainTab.Location = New System.Drawing.Point(80, 0)
        Me.MainTab.Name = "MainTab"
        Me.MainTab.Padding = New System.Drawing.Point(10, 3)
        Me.MainTab.Size = New System.Drawing.Size(932, 538)
        Me.MainTab.TabAreaSpacing = 0
        Me.MainTab.TabIndex = 96
        Me.MainTab.TabLayout = C1.Win.C1Command.ButtonLayoutEnum.ScrollingFlat
        Me.MainTab.TabsSpacing = -10
        Me.MainTab.TabStyle = C1.Win.C1Command.TabStyleEnum.VisualStudio
        Me.MainTab.VisualStyleBase = C1.Win.C1Command.VisualStyle.ExpressionDark
        '
        'C1DockingTabPage1
        '
        Me.C1DockingTabPage1.Controls.Add(Me.cbInclude365Days)
        Me.C1DockingTabPage1.Controls.Add(Me.lblToDate)
        Me.C1DockingTabPage1.Controls.Add(Me.dtpFromDate)
        Me.C1DockingTabPage1.Controls.Add(Me.dtpToDate)
        Me.C1DockingTabPage1.Controls.Add(Me.cbUseDates)
        Me.C1DockingTabPage1.Controls.Add(Me.cbIncludeInactivePatients)
        Me.C1DockingTabPage1.Controls.Add(Me.cbShowPatientBalance)
        Me.C1DockingTabPage1.Controls.Add(Me.cbIncludeNonFiled)
        Me.C1DockingTabPage1.Controls.Add(Me.fgInsPastDue)
        Me.C1DockingTabPage1.Controls.Add(Me.cmbInsLevel)
        Me.C1DockingTabPage1.Controls.Add(Me.lblPostingLevel)
        Me.C1DockingTabPage1.Location = New System.Drawing.Point(1, 27)
        Me.C1DockingTabPage1.Name = "C1DockingTabPage1"
        Me.C1DockingTabPage1.Size = New System.Drawing.Size(930, 510)
        Me.C1DockingTabPage1.TabIndex = 0
        Me.C1DockingTabPage1.Text = "Main"
        '
        'lblToDate
        '
        Me.lblToDate.BackColor = System.Drawing.Color.Transparent
        Me.lblToDate.Location = New System.Drawing.Point(321, 43)
        Me.lblToDate.Name = "lblToDate"
        Me.lblToDate.Size = New System.Drawing.Size(72, 23)
        Me.lblToDate.TabIndex = 99
        Me.lblToDate.Text = "To Date:"
        Me.lblToDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblToDate.ZControlId = 0
        '
        'dtpFromDate
        '
        Me.dtpFromDate.Checked = False
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFromDate.Location = New System.Drawing.Point(144, 41)
        Me.dtpFromDate.MinDate = New Date(1800, 1, 1, 0, 0, 0, 0)
        Me.dtpFromDate.Name = "dtpFromDate"
        Me.dtpFromDate.Size = New System.Drawing.Size(119, 24)
        Me.dtpFromDate.TabIndex = 98
        Me.dtpFromDate.ZColumnName = Nothing
        Me.dtpFromDate.ZControlId = 0
        Me.dtpFromDate.ZIsKey = False
        Me.dtpFromDate.ZTableName = Nothing
        '
        'dtpToDate
        '
        Me.dtpToDate.Checked = False
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpToDate.Location = New System.Drawing.Point(393, 42)
        Me.dtpToDate.MinDate = New Date(1800, 1, 1, 0, 0, 0, 0)
        Me.dtpToDate.Name = "dtpToDate"
        Me.dtpToDate.Size = New System.Drawing.Size(119, 24)
        Me.dtpToDate.TabIndex = 100
        Me.dtpToDate.ZColumnName = Nothing
        Me.dtpToDate.ZControlId = 0
        Me.dtpToDate.ZIsKey = False
        Me.dtpToDate.ZTableName = Nothing
        '
        'cbUseDates
        '
        Me.cbUseDates.BackColor = System.Drawing.Color.Transparent
        Me.cbUseDates.Location = New System.Drawing.Point(8, 42)
        Me.cbUseDates.Name = "cbUseDates"
        Me.cbUseDates.Size = New System.Drawing.Size(105, 25)
        Me.cbUseDates.TabIndex = 101
        Me.cbUseDates.Text = "Use Dates"
        Me.cbUseDates.UseVisualStyleBackColor = False
        Me.cbUseDates.ZCheckedColor = CType(0, Long)
        Me.cbUseDates.ZColumnName = ""
        Me.cbUseDates.ZControlId = 0
        Me.cbUseDates.ZDatabaseValue = Nothing
        Me.cbUseDates.ZIsKey = False
        Me.cbUseDates.ZSaveValue = "Y"
        Me.cbUseDates.ZTableName = Nothing
        '
        'cbIncludeInactivePatients
        '
        Me.cbIncludeInactivePatients.AutoSize = True
        Me.cbIncludeInactivePatients.BackColor = System.Drawing.Color.Transparent
        Me.cbIncludeInactivePatients.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbIncludeInactivePatients.Location = New System.Drawing.Point(687, 13)
        Me.cbIncludeInactivePatients.Margin = New System.Windows.Forms.Padding(4)
        Me.cbIncludeInactivePatients.Name = "cbIncludeInactivePatients"
        Me.cbIncludeInactivePatients.Size = New System.Drawing.Size(171, 20)
        Me.cbIncludeInactivePatients.TabIndex = 97
        Me.cbIncludeInactivePatients.Text = "Include InActive Patients"
        Me.cbIncludeInactivePatients.UseVisualStyleBackColor = False
        '
        'cbShowPatientBalance
        '
        Me.cbShowPatientBalance.AutoSize = True
        Me.cbShowPatientBalance.BackColor = System.Drawing.Color.Transparent
        Me.cbShowPatientBalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbShowPatientBalance.Location = New System.Drawing.Point(511, 13)
        Me.cbShowPatientBalance.Margin = New System.Windows.Forms.Padding(4)
        Me.cbShowPatientBalance.Name = "cbShowPatientBalance"
        Me.cbShowPatientBalance.Size = New System.Drawing.Size(157, 20)
        Me.cbShowPatientBalance.TabIndex = 96
        Me.cbShowPatientBalance.Text = "Show Patient Balance"
        Me.cbShowPatientBalance.UseVisualStyleBackColor = False
        '
        'cbIncludeNonFiled
        '
        Me.cbIncludeNonFiled.AutoSize = True
        Me.cbIncludeNonFiled.BackColor = System.Drawing.Color.Transparent
        Me.cbIncludeNonFiled.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbIncludeNonFiled.Location = New System.Drawing.Point(322, 14)
        Me.cbIncludeNonFiled.Margin = New System.Windows.Forms.Padding(4)
        Me.cbIncludeNonFiled.Name = "cbIncludeNonFiled"
        Me.cbIncludeNonFiled.Size = New System.Drawing.Size(172, 20)
        Me.cbIncludeNonFiled.TabIndex = 95
        Me.cbIncludeNonFiled.Text = "Include Non Filed in 0-30"
        Me.cbIncludeNonFiled.UseVisualStyleBackColor = False
        '
        'pbPrint
        '
        Me.pbPrint.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbPrint.Location = New System.Drawing.Point(8, 139)
        Me.pbPrint.Name = "pbPrint"
        Me.pbPrint.Size = New System.Drawing.Size(64, 64)
        Me.pbPrint.TabIndex = 12
        Me.pbPrint.Text = "Print"
        Me.pbPrint.ZControlId = 0
        '
        'cbInclude365Days
        '
        Me.cbInclude365Days.AutoSize = True
        Me.cbInclude365Days.BackColor = System.Drawing.Color.Transparent
        Me.cbInclude365Days.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbInclude365Days.Location = New System.Drawing.Point(687, 45)
        Me.cbInclude365Days.Margin = New System.Windows.Forms.Padding(4)
        Me.cbInclude365Days.Name = "cbInclude365Days"
        Me.cbInclude365Days.Size = New System.Drawing.Size(166, 20)
        Me.cbInclude365Days.TabIndex = 102
        Me.cbInclude365Days.Text = "Include 365+ Days Past"
        Me.cbInclude365Days.UseVisualStyleBackColor = False
        '
        'AccountsReceivable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1012, 538)
        Me.Controls.Add(Me.MainTab)
        Me.Name = "AccountsReceivable"
        Me.Text = "AccountsReceivable"
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.MainTab, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgInsPastDue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MainTab, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainTab.ResumeLayout(False)
        Me.C1DockingTabPage1.ResumeLayout(False)
        Me.C1DockingTabPage1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents fgInsPastDue As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmbInsLevel As Melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents lblPostingLevel As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents pbOpenPatient As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents MainTab As C1.Win.C1Command.C1DockingTab
    Friend WithEvents C1DockingTabPage1 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents pbPrint As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents cbShowPatientBalance As System.Windows.Forms.CheckBox
    Friend WithEvents cbIncludeNonFiled As System.Windows.Forms.CheckBox
    Friend WithEvents cbIncludeInactivePatients As System.Windows.Forms.CheckBox
    Friend WithEvents lblToDate As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents dtpFromDate As Melralin.Solutions.swWindowControls.swDateTimePicker
    Friend WithEvents dtpToDate As Melralin.Solutions.swWindowControls.swDateTimePicker
    Friend WithEvents cbUseDates As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents cbInclude365Days As System.Windows.Forms.CheckBox
End Class
