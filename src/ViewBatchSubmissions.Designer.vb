<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ViewBatchSubmissions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ViewBatchSubmissions))
        Me.pbViewFile = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.fgClaimsList = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cbUseDates = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.dtpToDate = New Melralin.Solutions.swWindowControls.swDateTimePicker
        Me.dtpFromDate = New Melralin.Solutions.swWindowControls.swDateTimePicker
        Me.lblToDate = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtPatientId = New Melralin.Solutions.swWindowControls.swTextBox
        Me.pbSearchClaims = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgClaimsList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.pbSearchClaims)
        Me.pnlStandard.Controls.Add(Me.pbViewFile)
        Me.pnlStandard.Size = New System.Drawing.Size(80, 513)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbViewFile, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbSearchClaims, 0)
        '
        'pbViewFile
        '
        Me.pbViewFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbViewFile.Location = New System.Drawing.Point(8, 241)
        Me.pbViewFile.Name = "pbViewFile"
        Me.pbViewFile.Size = New System.Drawing.Size(64, 64)
        Me.pbViewFile.TabIndex = 9
        Me.pbViewFile.Text = "View"
        Me.pbViewFile.ZControlId = 0
        '
        'fgClaimsList
        '
        Me.fgClaimsList.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgClaimsList.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fgClaimsList.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgClaimsList.BackColor = System.Drawing.Color.White
        Me.fgClaimsList.ColumnInfo = resources.GetString("fgClaimsList.ColumnInfo")
        Me.fgClaimsList.ExtendLastCol = True
        Me.fgClaimsList.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgClaimsList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fgClaimsList.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.fgClaimsList.Location = New System.Drawing.Point(101, 59)
        Me.fgClaimsList.Name = "fgClaimsList"
        Me.fgClaimsList.Rows.Count = 1
        Me.fgClaimsList.Rows.DefaultSize = 23
        Me.fgClaimsList.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgClaimsList.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.WhenFocused
        Me.fgClaimsList.Size = New System.Drawing.Size(682, 417)
        Me.fgClaimsList.StyleInfo = resources.GetString("fgClaimsList.StyleInfo")
        Me.fgClaimsList.TabIndex = 43
        '
        'cbUseDates
        '
        Me.cbUseDates.BackColor = System.Drawing.Color.Transparent
        Me.cbUseDates.Checked = True
        Me.cbUseDates.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbUseDates.Location = New System.Drawing.Point(101, 18)
        Me.cbUseDates.Name = "cbUseDates"
        Me.cbUseDates.Size = New System.Drawing.Size(175, 25)
        Me.cbUseDates.TabIndex = 60
        Me.cbUseDates.Text = "Use Generation Dates"
        Me.cbUseDates.UseVisualStyleBackColor = False
        Me.cbUseDates.ZCheckedColor = 0
        Me.cbUseDates.ZColumnName = ""
        Me.cbUseDates.ZControlId = 0
        Me.cbUseDates.ZDatabaseValue = "Y"
        Me.cbUseDates.ZIsKey = False
        Me.cbUseDates.ZSaveValue = "Y"
        Me.cbUseDates.ZTableName = Nothing
        '
        'dtpToDate
        '
        Me.dtpToDate.Checked = False
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpToDate.Location = New System.Drawing.Point(482, 18)
        Me.dtpToDate.MinDate = New Date(1800, 1, 1, 0, 0, 0, 0)
        Me.dtpToDate.Name = "dtpToDate"
        Me.dtpToDate.Size = New System.Drawing.Size(119, 24)
        Me.dtpToDate.TabIndex = 55
        Me.dtpToDate.ZColumnName = Nothing
        Me.dtpToDate.ZControlId = 0
        Me.dtpToDate.ZIsKey = False
        Me.dtpToDate.ZTableName = Nothing
        '
        'dtpFromDate
        '
        Me.dtpFromDate.Checked = False
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFromDate.Location = New System.Drawing.Point(278, 18)
        Me.dtpFromDate.MinDate = New Date(1800, 1, 1, 0, 0, 0, 0)
        Me.dtpFromDate.Name = "dtpFromDate"
        Me.dtpFromDate.Size = New System.Drawing.Size(119, 24)
        Me.dtpFromDate.TabIndex = 53
        Me.dtpFromDate.ZColumnName = Nothing
        Me.dtpFromDate.ZControlId = 0
        Me.dtpFromDate.ZIsKey = False
        Me.dtpFromDate.ZTableName = Nothing
        '
        'lblToDate
        '
        Me.lblToDate.BackColor = System.Drawing.Color.Transparent
        Me.lblToDate.Location = New System.Drawing.Point(410, 19)
        Me.lblToDate.Name = "lblToDate"
        Me.lblToDate.Size = New System.Drawing.Size(72, 23)
        Me.lblToDate.TabIndex = 54
        Me.lblToDate.Text = "To Date:"
        Me.lblToDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblToDate.ZControlId = 0
        '
        'txtPatientId
        '
        Me.txtPatientId.BackColor = System.Drawing.Color.White
        Me.txtPatientId.EnableSpellChecking = False
        Me.txtPatientId.Location = New System.Drawing.Point(978, 56)
        Me.txtPatientId.MaxLength = 15
        Me.txtPatientId.Name = "txtPatientId"
        Me.txtPatientId.ReadOnly = True
        Me.txtPatientId.Size = New System.Drawing.Size(38, 24)
        Me.txtPatientId.TabIndex = 62
        Me.txtPatientId.Visible = False
        Me.txtPatientId.Z_Val_FieldReference = Nothing
        Me.txtPatientId.Z_Val_MaskEdit = ""
        Me.txtPatientId.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.Manual
        Me.txtPatientId.Z_Val_Required = False
        Me.txtPatientId.Z_Val_ShowErrorIcon = False
        Me.txtPatientId.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.None
        Me.txtPatientId.Z_Val_ValidText = Nothing
        Me.txtPatientId.ZColumnName = ""
        Me.txtPatientId.ZControlId = 0
        Me.txtPatientId.ZDataType = Nothing
        Me.txtPatientId.ZIsKey = False
        Me.txtPatientId.ZNotesMiscKey = False
        Me.txtPatientId.ZScreenPartId = 0
        Me.txtPatientId.ZTableName = Nothing
        '
        'pbSearchClaims
        '
        Me.pbSearchClaims.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbSearchClaims.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbSearchClaims.Location = New System.Drawing.Point(8, 124)
        Me.pbSearchClaims.Name = "pbSearchClaims"
        Me.pbSearchClaims.Size = New System.Drawing.Size(64, 64)
        Me.pbSearchClaims.TabIndex = 10
        Me.pbSearchClaims.Text = "Search"
        Me.pbSearchClaims.ZControlId = 0
        '
        'ViewBatchSubmissions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(799, 513)
        Me.Controls.Add(Me.txtPatientId)
        Me.Controls.Add(Me.cbUseDates)
        Me.Controls.Add(Me.dtpToDate)
        Me.Controls.Add(Me.dtpFromDate)
        Me.Controls.Add(Me.lblToDate)
        Me.Controls.Add(Me.fgClaimsList)
        Me.Name = "ViewBatchSubmissions"
        Me.Text = "View Batch Submissions"
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.fgClaimsList, 0)
        Me.Controls.SetChildIndex(Me.lblToDate, 0)
        Me.Controls.SetChildIndex(Me.dtpFromDate, 0)
        Me.Controls.SetChildIndex(Me.dtpToDate, 0)
        Me.Controls.SetChildIndex(Me.cbUseDates, 0)
        Me.Controls.SetChildIndex(Me.txtPatientId, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgClaimsList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbViewFile As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents fgClaimsList As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cbUseDates As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents dtpToDate As Melralin.Solutions.swWindowControls.swDateTimePicker
    Friend WithEvents dtpFromDate As Melralin.Solutions.swWindowControls.swDateTimePicker
    Friend WithEvents lblToDate As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents txtPatientId As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents pbSearchClaims As Melralin.Solutions.swWindowControls.swButtonGeneric
End Class
