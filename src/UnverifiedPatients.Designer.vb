<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UnverifiedPatients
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UnverifiedPatients))
        Me.fgPatientList = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.btnVerify = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.SwLabel1 = New Melralin.Solutions.swWindowControls.swLabel
        Me.dtpToDate = New Melralin.Solutions.swWindowControls.swDateTimePicker
        Me.dtpFromDate = New Melralin.Solutions.swWindowControls.swDateTimePicker
        Me.lblToDate = New Melralin.Solutions.swWindowControls.swLabel
        Me.cmbView = New Melralin.Solutions.swWindowControls.swComboBox
        Me.SwLabel2 = New Melralin.Solutions.swWindowControls.swLabel
        Me.btSearch = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.btnPrint = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.cmbInsurance = New Melralin.Solutions.swWindowControls.swComboBox
        Me.SwLabel3 = New Melralin.Solutions.swWindowControls.swLabel
        Me.btnSelectAll = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgPatientList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.btnPrint)
        Me.pnlStandard.Controls.Add(Me.btSearch)
        Me.pnlStandard.Controls.Add(Me.btnVerify)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.btnVerify, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.btSearch, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.btnPrint, 0)
        '
        'fgPatientList
        '
        Me.fgPatientList.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgPatientList.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fgPatientList.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgPatientList.BackColor = System.Drawing.Color.White
        Me.fgPatientList.ColumnInfo = resources.GetString("fgPatientList.ColumnInfo")
        Me.fgPatientList.ExtendLastCol = True
        Me.fgPatientList.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgPatientList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fgPatientList.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.fgPatientList.Location = New System.Drawing.Point(86, 73)
        Me.fgPatientList.Name = "fgPatientList"
        Me.fgPatientList.Rows.Count = 1
        Me.fgPatientList.Rows.DefaultSize = 23
        Me.fgPatientList.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgPatientList.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
        Me.fgPatientList.Size = New System.Drawing.Size(684, 269)
        Me.fgPatientList.StyleInfo = resources.GetString("fgPatientList.StyleInfo")
        Me.fgPatientList.TabIndex = 43
        '
        'btnVerify
        '
        Me.btnVerify.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnVerify.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnVerify.Location = New System.Drawing.Point(8, 180)
        Me.btnVerify.Name = "btnVerify"
        Me.btnVerify.Size = New System.Drawing.Size(68, 64)
        Me.btnVerify.TabIndex = 5
        Me.btnVerify.Text = "Verify"
        Me.btnVerify.ZControlId = CType(0, Long)
        '
        'SwLabel1
        '
        Me.SwLabel1.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel1.Location = New System.Drawing.Point(422, 10)
        Me.SwLabel1.Name = "SwLabel1"
        Me.SwLabel1.Size = New System.Drawing.Size(54, 23)
        Me.SwLabel1.TabIndex = 48
        Me.SwLabel1.Text = "From:"
        Me.SwLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel1.ZControlId = CType(0, Long)
        '
        'dtpToDate
        '
        Me.dtpToDate.Checked = False
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpToDate.Location = New System.Drawing.Point(653, 10)
        Me.dtpToDate.MinDate = New Date(1800, 1, 1, 0, 0, 0, 0)
        Me.dtpToDate.Name = "dtpToDate"
        Me.dtpToDate.Size = New System.Drawing.Size(119, 24)
        Me.dtpToDate.TabIndex = 47
        Me.dtpToDate.ZColumnName = Nothing
        Me.dtpToDate.ZControlId = CType(0, Long)
        Me.dtpToDate.ZIsKey = False
        Me.dtpToDate.ZTableName = Nothing
        '
        'dtpFromDate
        '
        Me.dtpFromDate.Checked = False
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFromDate.Location = New System.Drawing.Point(480, 10)
        Me.dtpFromDate.MinDate = New Date(1800, 1, 1, 0, 0, 0, 0)
        Me.dtpFromDate.Name = "dtpFromDate"
        Me.dtpFromDate.Size = New System.Drawing.Size(119, 24)
        Me.dtpFromDate.TabIndex = 45
        Me.dtpFromDate.ZColumnName = Nothing
        Me.dtpFromDate.ZControlId = CType(0, Long)
        Me.dtpFromDate.ZIsKey = False
        Me.dtpFromDate.ZTableName = Nothing
        '
        'lblToDate
        '
        Me.lblToDate.BackColor = System.Drawing.Color.Transparent
        Me.lblToDate.Location = New System.Drawing.Point(612, 11)
        Me.lblToDate.Name = "lblToDate"
        Me.lblToDate.Size = New System.Drawing.Size(39, 23)
        Me.lblToDate.TabIndex = 46
        Me.lblToDate.Text = "To:"
        Me.lblToDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblToDate.ZControlId = CType(0, Long)
        '
        'cmbView
        '
        Me.cmbView.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbView.Items.AddRange(New Object() {"Scheduled Patients", "Unverified Patients"})
        Me.cmbView.Location = New System.Drawing.Point(196, 9)
        Me.cmbView.Name = "cmbView"
        Me.cmbView.Size = New System.Drawing.Size(212, 26)
        Me.cmbView.TabIndex = 49
        Me.cmbView.ZColumnName = ""
        Me.cmbView.ZComboBoxId = CType(-1, Long)
        Me.cmbView.ZControlId = CType(0, Long)
        Me.cmbView.ZDataType = ""
        Me.cmbView.ZIsKey = False
        Me.cmbView.ZTableName = Nothing
        '
        'SwLabel2
        '
        Me.SwLabel2.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel2.Location = New System.Drawing.Point(89, 11)
        Me.SwLabel2.Name = "SwLabel2"
        Me.SwLabel2.Size = New System.Drawing.Size(52, 23)
        Me.SwLabel2.TabIndex = 50
        Me.SwLabel2.Text = "View:"
        Me.SwLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel2.ZControlId = CType(0, Long)
        '
        'btSearch
        '
        Me.btSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSearch.Location = New System.Drawing.Point(8, 110)
        Me.btSearch.Name = "btSearch"
        Me.btSearch.Size = New System.Drawing.Size(68, 64)
        Me.btSearch.TabIndex = 6
        Me.btSearch.Text = "Search"
        Me.btSearch.ZControlId = CType(0, Long)
        '
        'btnPrint
        '
        Me.btnPrint.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrint.Location = New System.Drawing.Point(8, 250)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(68, 64)
        Me.btnPrint.TabIndex = 7
        Me.btnPrint.Text = "Print"
        Me.btnPrint.ZControlId = CType(0, Long)
        '
        'cmbInsurance
        '
        Me.cmbInsurance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbInsurance.Items.AddRange(New Object() {"Scheduled Patients", "Unverified Patients"})
        Me.cmbInsurance.Location = New System.Drawing.Point(196, 41)
        Me.cmbInsurance.Name = "cmbInsurance"
        Me.cmbInsurance.Size = New System.Drawing.Size(212, 26)
        Me.cmbInsurance.TabIndex = 51
        Me.cmbInsurance.ZColumnName = ""
        Me.cmbInsurance.ZComboBoxId = CType(7, Long)
        Me.cmbInsurance.ZControlId = CType(0, Long)
        Me.cmbInsurance.ZDataType = ""
        Me.cmbInsurance.ZIsKey = False
        Me.cmbInsurance.ZTableName = Nothing
        '
        'SwLabel3
        '
        Me.SwLabel3.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel3.Location = New System.Drawing.Point(89, 43)
        Me.SwLabel3.Name = "SwLabel3"
        Me.SwLabel3.Size = New System.Drawing.Size(101, 23)
        Me.SwLabel3.TabIndex = 52
        Me.SwLabel3.Text = "Insurance:"
        Me.SwLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel3.ZControlId = CType(0, Long)
        '
        'btnSelectAll
        '
        Me.btnSelectAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSelectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectAll.Location = New System.Drawing.Point(428, 41)
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.Size = New System.Drawing.Size(109, 26)
        Me.btnSelectAll.TabIndex = 53
        Me.btnSelectAll.Text = "Select All"
        Me.btnSelectAll.ZControlId = CType(0, Long)
        '
        'UnverifiedPatients
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(775, 342)
        Me.Controls.Add(Me.btnSelectAll)
        Me.Controls.Add(Me.cmbInsurance)
        Me.Controls.Add(Me.SwLabel3)
        Me.Controls.Add(Me.cmbView)
        Me.Controls.Add(Me.SwLabel2)
        Me.Controls.Add(Me.SwLabel1)
        Me.Controls.Add(Me.dtpToDate)
        Me.Controls.Add(Me.dtpFromDate)
        Me.Controls.Add(Me.lblToDate)
        Me.Controls.Add(Me.fgPatientList)
        Me.Name = "UnverifiedPatients"
        Me.Text = "UnverifiedPatients"
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.fgPatientList, 0)
        Me.Controls.SetChildIndex(Me.lblToDate, 0)
        Me.Controls.SetChildIndex(Me.dtpFromDate, 0)
        Me.Controls.SetChildIndex(Me.dtpToDate, 0)
        Me.Controls.SetChildIndex(Me.SwLabel1, 0)
        Me.Controls.SetChildIndex(Me.SwLabel2, 0)
        Me.Controls.SetChildIndex(Me.cmbView, 0)
        Me.Controls.SetChildIndex(Me.SwLabel3, 0)
        Me.Controls.SetChildIndex(Me.cmbInsurance, 0)
        Me.Controls.SetChildIndex(Me.btnSelectAll, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgPatientList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents fgPatientList As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnVerify As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents SwLabel1 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents dtpToDate As Melralin.Solutions.swWindowControls.swDateTimePicker
    Friend WithEvents dtpFromDate As Melralin.Solutions.swWindowControls.swDateTimePicker
    Friend WithEvents lblToDate As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents cmbView As Melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents SwLabel2 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents btSearch As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents btnPrint As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents cmbInsurance As Melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents SwLabel3 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents btnSelectAll As Melralin.Solutions.swWindowControls.swButtonGeneric
End Class
