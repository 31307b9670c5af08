<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PatientListsErrorChecking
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PatientListsErrorChecking))
        Me.TabControl1 = New Melralin.Solutions.swWindowControls.swTabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.SwLabel2 = New Melralin.Solutions.swWindowControls.swLabel()
        Me.dtpStartFrom = New System.Windows.Forms.DateTimePicker()
        Me.fgResults = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmbPatientStatus = New Melralin.Solutions.swWindowControls.swComboBox()
        Me.SwLabel29 = New Melralin.Solutions.swWindowControls.swLabel()
        Me.cmbListType = New Melralin.Solutions.swWindowControls.swComboBox()
        Me.SwLabel1 = New Melralin.Solutions.swWindowControls.swLabel()
        Me.pbSearch = New Melralin.Solutions.swWindowControls.swButtonGeneric()
        Me.pbPrint = New Melralin.Solutions.swWindowControls.swButtonGeneric()
        Me.cbExcludeCashPatients = New System.Windows.Forms.CheckBox()
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.fgResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.pbPrint)
        Me.pnlStandard.Controls.Add(Me.pbSearch)
        Me.pnlStandard.Size = New System.Drawing.Size(80, 520)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbSearch, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbPrint, 0)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.TabControl1.Location = New System.Drawing.Point(80, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(936, 520)
        Me.TabControl1.TabIndex = 6
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.cbExcludeCashPatients)
        Me.TabPage1.Controls.Add(Me.SwLabel2)
        Me.TabPage1.Controls.Add(Me.dtpStartFrom)
        Me.TabPage1.Controls.Add(Me.fgResults)
        Me.TabPage1.Controls.Add(Me.cmbPatientStatus)
        Me.TabPage1.Controls.Add(Me.SwLabel29)
        Me.TabPage1.Controls.Add(Me.cmbListType)
        Me.TabPage1.Controls.Add(Me.SwLabel1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 27)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(928, 489)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Criteria"
        '
        'SwLabel2
        '
        Me.SwLabel2.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel2.Location = New System.Drawing.Point(346, 39)
        Me.SwLabel2.Name = "SwLabel2"
        Me.SwLabel2.Size = New System.Drawing.Size(100, 23)
        Me.SwLabel2.TabIndex = 44
        Me.SwLabel2.Text = "Start From:"
        Me.SwLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel2.ZControlId = 0
        '
        'dtpStartFrom
        '
        Me.dtpStartFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpStartFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpStartFrom.Location = New System.Drawing.Point(447, 38)
        Me.dtpStartFrom.Margin = New System.Windows.Forms.Padding(4)
        Me.dtpStartFrom.Name = "dtpStartFrom"
        Me.dtpStartFrom.Size = New System.Drawing.Size(145, 22)
        Me.dtpStartFrom.TabIndex = 43
        '
        'fgResults
        '
        Me.fgResults.ColumnInfo = resources.GetString("fgResults.ColumnInfo")
        Me.fgResults.ExtendLastCol = True
        Me.fgResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgResults.Location = New System.Drawing.Point(7, 74)
        Me.fgResults.Name = "fgResults"
        Me.fgResults.Rows.Count = 1
        Me.fgResults.Rows.DefaultSize = 23
        Me.fgResults.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgResults.Size = New System.Drawing.Size(914, 409)
        Me.fgResults.StyleInfo = resources.GetString("fgResults.StyleInfo")
        Me.fgResults.TabIndex = 41
        '
        'cmbPatientStatus
        '
        Me.cmbPatientStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPatientStatus.Items.AddRange(New Object() {"Active Patients", "Include InActive", "InActive Only"})
        Me.cmbPatientStatus.Location = New System.Drawing.Point(143, 39)
        Me.cmbPatientStatus.Name = "cmbPatientStatus"
        Me.cmbPatientStatus.Size = New System.Drawing.Size(144, 26)
        Me.cmbPatientStatus.TabIndex = 38
        Me.cmbPatientStatus.ZColumnName = ""
        Me.cmbPatientStatus.ZComboBoxId = 0
        Me.cmbPatientStatus.ZControlId = 0
        Me.cmbPatientStatus.ZDataType = Nothing
        Me.cmbPatientStatus.ZIsKey = False
        Me.cmbPatientStatus.ZTableName = Nothing
        '
        'SwLabel29
        '
        Me.SwLabel29.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel29.Location = New System.Drawing.Point(13, 39)
        Me.SwLabel29.Name = "SwLabel29"
        Me.SwLabel29.Size = New System.Drawing.Size(112, 23)
        Me.SwLabel29.TabIndex = 37
        Me.SwLabel29.Text = "Patient Status:"
        Me.SwLabel29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel29.ZControlId = 0
        '
        'cmbListType
        '
        Me.cmbListType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbListType.Location = New System.Drawing.Point(143, 6)
        Me.cmbListType.Name = "cmbListType"
        Me.cmbListType.Size = New System.Drawing.Size(449, 26)
        Me.cmbListType.TabIndex = 33
        Me.cmbListType.ZColumnName = ""
        Me.cmbListType.ZComboBoxId = -135
        Me.cmbListType.ZControlId = 0
        Me.cmbListType.ZDataType = ""
        Me.cmbListType.ZIsKey = False
        Me.cmbListType.ZTableName = Nothing
        '
        'SwLabel1
        '
        Me.SwLabel1.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel1.Location = New System.Drawing.Point(13, 9)
        Me.SwLabel1.Name = "SwLabel1"
        Me.SwLabel1.Size = New System.Drawing.Size(89, 23)
        Me.SwLabel1.TabIndex = 34
        Me.SwLabel1.Text = "List type:"
        Me.SwLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel1.ZControlId = 0
        '
        'pbSearch
        '
        Me.pbSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbSearch.Location = New System.Drawing.Point(8, 116)
        Me.pbSearch.Name = "pbSearch"
        Me.pbSearch.Size = New System.Drawing.Size(64, 64)
        Me.pbSearch.TabIndex = 10
        Me.pbSearch.Text = "Search"
        Me.pbSearch.ZControlId = 0
        '
        'pbPrint
        '
        Me.pbPrint.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbPrint.Location = New System.Drawing.Point(8, 228)
        Me.pbPrint.Name = "pbPrint"
        Me.pbPrint.Size = New System.Drawing.Size(64, 64)
        Me.pbPrint.TabIndex = 11
        Me.pbPrint.Text = "Print / Export Results"
        Me.pbPrint.ZControlId = 0
        '
        'cbExcludeCashPatients
        '
        Me.cbExcludeCashPatients.AutoSize = True
        Me.cbExcludeCashPatients.BackColor = System.Drawing.Color.Transparent
        Me.cbExcludeCashPatients.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbExcludeCashPatients.Location = New System.Drawing.Point(679, 42)
        Me.cbExcludeCashPatients.Margin = New System.Windows.Forms.Padding(4)
        Me.cbExcludeCashPatients.Name = "cbExcludeCashPatients"
        Me.cbExcludeCashPatients.Size = New System.Drawing.Size(160, 20)
        Me.cbExcludeCashPatients.TabIndex = 98
        Me.cbExcludeCashPatients.Text = "Exclude Cash Patients"
        Me.cbExcludeCashPatients.UseVisualStyleBackColor = False
        '
        'PatientListsErrorChecking
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1016, 520)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "PatientListsErrorChecking"
        Me.Text = "PatientLists"
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.TabControl1, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.fgResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControl1 As Melralin.Solutions.swWindowControls.swTabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents cmbListType As Melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents SwLabel1 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents pbSearch As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents cmbPatientStatus As Melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents SwLabel29 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents pbPrint As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents fgResults As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents SwLabel2 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents dtpStartFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents cbExcludeCashPatients As System.Windows.Forms.CheckBox
End Class
