<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InsurancePayment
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InsurancePayment))
        Me.cmbInsurance = New Melralin.Solutions.swWindowControls.swComboBox
        Me.SwLabel1 = New Melralin.Solutions.swWindowControls.swLabel
        Me.fgInsurancePayments = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.pbRemove = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.pbNew = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.pbEdit = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.cbIncludeAllocated = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.dtpFromDate = New Melralin.Solutions.swWindowControls.swDateTimePicker
        Me.cbUseDates = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.dtpToDate = New Melralin.Solutions.swWindowControls.swDateTimePicker
        Me.lblToDate = New Melralin.Solutions.swWindowControls.swLabel
        Me.pbSearch = New Melralin.Solutions.swWindowControls.swButton
        Me.pbShowClaims = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.txtNotes = New Melralin.Solutions.swWindowControls.swTextBox
        Me.txtCheckTracer = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel2 = New Melralin.Solutions.swWindowControls.swLabel
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgInsurancePayments, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.pbShowClaims)
        Me.pnlStandard.Controls.Add(Me.pbRemove)
        Me.pnlStandard.Controls.Add(Me.pbNew)
        Me.pnlStandard.Controls.Add(Me.pbEdit)
        Me.pnlStandard.Size = New System.Drawing.Size(80, 525)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbEdit, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbNew, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbRemove, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbShowClaims, 0)
        '
        'cmbInsurance
        '
        Me.cmbInsurance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbInsurance.Location = New System.Drawing.Point(191, 12)
        Me.cmbInsurance.Name = "cmbInsurance"
        Me.cmbInsurance.Size = New System.Drawing.Size(323, 26)
        Me.cmbInsurance.TabIndex = 0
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
        Me.SwLabel1.Location = New System.Drawing.Point(85, 15)
        Me.SwLabel1.Name = "SwLabel1"
        Me.SwLabel1.Size = New System.Drawing.Size(89, 23)
        Me.SwLabel1.TabIndex = 38
        Me.SwLabel1.Text = "Insurance:"
        Me.SwLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel1.ZControlId = 0
        '
        'fgInsurancePayments
        '
        Me.fgInsurancePayments.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgInsurancePayments.AllowEditing = False
        Me.fgInsurancePayments.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fgInsurancePayments.BackColor = System.Drawing.Color.White
        Me.fgInsurancePayments.ColumnInfo = resources.GetString("fgInsurancePayments.ColumnInfo")
        Me.fgInsurancePayments.ExtendLastCol = True
        Me.fgInsurancePayments.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgInsurancePayments.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fgInsurancePayments.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.fgInsurancePayments.Location = New System.Drawing.Point(88, 74)
        Me.fgInsurancePayments.Name = "fgInsurancePayments"
        Me.fgInsurancePayments.Rows.Count = 1
        Me.fgInsurancePayments.Rows.DefaultSize = 23
        Me.fgInsurancePayments.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgInsurancePayments.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.CurrentCell
        Me.fgInsurancePayments.Size = New System.Drawing.Size(918, 332)
        Me.fgInsurancePayments.StyleInfo = resources.GetString("fgInsurancePayments.StyleInfo")
        Me.fgInsurancePayments.TabIndex = 6
        '
        'pbRemove
        '
        Me.pbRemove.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbRemove.Location = New System.Drawing.Point(8, 412)
        Me.pbRemove.Name = "pbRemove"
        Me.pbRemove.Size = New System.Drawing.Size(64, 64)
        Me.pbRemove.TabIndex = 4
        Me.pbRemove.Text = "Remove"
        Me.pbRemove.ZControlId = 0
        '
        'pbNew
        '
        Me.pbNew.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbNew.Location = New System.Drawing.Point(8, 160)
        Me.pbNew.Name = "pbNew"
        Me.pbNew.Size = New System.Drawing.Size(64, 64)
        Me.pbNew.TabIndex = 1
        Me.pbNew.Text = "New"
        Me.pbNew.ZControlId = 0
        '
        'pbEdit
        '
        Me.pbEdit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbEdit.Location = New System.Drawing.Point(8, 230)
        Me.pbEdit.Name = "pbEdit"
        Me.pbEdit.Size = New System.Drawing.Size(64, 64)
        Me.pbEdit.TabIndex = 2
        Me.pbEdit.Text = "Edit"
        Me.pbEdit.ZControlId = 0
        '
        'cbIncludeAllocated
        '
        Me.cbIncludeAllocated.BackColor = System.Drawing.Color.Transparent
        Me.cbIncludeAllocated.Location = New System.Drawing.Point(537, 13)
        Me.cbIncludeAllocated.Name = "cbIncludeAllocated"
        Me.cbIncludeAllocated.Size = New System.Drawing.Size(144, 24)
        Me.cbIncludeAllocated.TabIndex = 1
        Me.cbIncludeAllocated.Text = "Include Allocated"
        Me.cbIncludeAllocated.UseVisualStyleBackColor = False
        Me.cbIncludeAllocated.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.CheckColors.Black
        Me.cbIncludeAllocated.ZColumnName = "popup_contra_indications"
        Me.cbIncludeAllocated.ZControlId = 0
        Me.cbIncludeAllocated.ZDatabaseValue = Nothing
        Me.cbIncludeAllocated.ZIsKey = False
        Me.cbIncludeAllocated.ZSaveValue = "Y"
        Me.cbIncludeAllocated.ZTableName = Nothing
        '
        'dtpFromDate
        '
        Me.dtpFromDate.Checked = False
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFromDate.Location = New System.Drawing.Point(191, 44)
        Me.dtpFromDate.MinDate = New Date(1800, 1, 1, 0, 0, 0, 0)
        Me.dtpFromDate.Name = "dtpFromDate"
        Me.dtpFromDate.Size = New System.Drawing.Size(105, 24)
        Me.dtpFromDate.TabIndex = 3
        Me.dtpFromDate.ZColumnName = Nothing
        Me.dtpFromDate.ZControlId = 0
        Me.dtpFromDate.ZIsKey = False
        Me.dtpFromDate.ZTableName = Nothing
        '
        'cbUseDates
        '
        Me.cbUseDates.BackColor = System.Drawing.Color.Transparent
        Me.cbUseDates.Location = New System.Drawing.Point(88, 45)
        Me.cbUseDates.Name = "cbUseDates"
        Me.cbUseDates.Size = New System.Drawing.Size(97, 25)
        Me.cbUseDates.TabIndex = 2
        Me.cbUseDates.Text = "Use Dates"
        Me.cbUseDates.UseVisualStyleBackColor = False
        Me.cbUseDates.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.CheckColors.Black
        Me.cbUseDates.ZColumnName = ""
        Me.cbUseDates.ZControlId = 0
        Me.cbUseDates.ZDatabaseValue = Nothing
        Me.cbUseDates.ZIsKey = False
        Me.cbUseDates.ZSaveValue = "Y"
        Me.cbUseDates.ZTableName = Nothing
        '
        'dtpToDate
        '
        Me.dtpToDate.Checked = False
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpToDate.Location = New System.Drawing.Point(409, 44)
        Me.dtpToDate.MinDate = New Date(1800, 1, 1, 0, 0, 0, 0)
        Me.dtpToDate.Name = "dtpToDate"
        Me.dtpToDate.Size = New System.Drawing.Size(105, 24)
        Me.dtpToDate.TabIndex = 4
        Me.dtpToDate.ZColumnName = Nothing
        Me.dtpToDate.ZControlId = 0
        Me.dtpToDate.ZIsKey = False
        Me.dtpToDate.ZTableName = Nothing
        '
        'lblToDate
        '
        Me.lblToDate.BackColor = System.Drawing.Color.Transparent
        Me.lblToDate.Location = New System.Drawing.Point(359, 44)
        Me.lblToDate.Name = "lblToDate"
        Me.lblToDate.Size = New System.Drawing.Size(31, 23)
        Me.lblToDate.TabIndex = 48
        Me.lblToDate.Text = "To:"
        Me.lblToDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblToDate.ZControlId = 0
        '
        'pbSearch
        '
        Me.pbSearch.Location = New System.Drawing.Point(537, 38)
        Me.pbSearch.Name = "pbSearch"
        Me.pbSearch.Size = New System.Drawing.Size(106, 34)
        Me.pbSearch.TabIndex = 5
        Me.pbSearch.Text = "Search"
        Me.pbSearch.ZControlId = 0
        '
        'pbShowClaims
        '
        Me.pbShowClaims.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbShowClaims.Location = New System.Drawing.Point(8, 300)
        Me.pbShowClaims.Name = "pbShowClaims"
        Me.pbShowClaims.Size = New System.Drawing.Size(64, 64)
        Me.pbShowClaims.TabIndex = 3
        Me.pbShowClaims.Text = "Show Claims"
        Me.pbShowClaims.ZControlId = 0
        '
        'txtNotes
        '
        Me.txtNotes.BackColor = System.Drawing.SystemColors.Window
        Me.txtNotes.EnableSpellChecking = False
        Me.txtNotes.Location = New System.Drawing.Point(88, 412)
        Me.txtNotes.MaxLength = 2000
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ReadOnly = True
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(918, 101)
        Me.txtNotes.TabIndex = 7
        Me.txtNotes.Z_Val_FieldReference = Nothing
        Me.txtNotes.Z_Val_MaskEdit = ""
        Me.txtNotes.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.None
        Me.txtNotes.Z_Val_Required = False
        Me.txtNotes.Z_Val_ShowErrorIcon = False
        Me.txtNotes.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.None
        Me.txtNotes.Z_Val_ValidText = Nothing
        Me.txtNotes.ZColumnName = ""
        Me.txtNotes.ZControlId = 0
        Me.txtNotes.ZDataType = Nothing
        Me.txtNotes.ZIsKey = False
        Me.txtNotes.ZNotesMiscKey = False
        Me.txtNotes.ZScreenPartId = 0
        Me.txtNotes.ZTableName = Nothing
        '
        'txtCheckTracer
        '
        Me.txtCheckTracer.BackColor = System.Drawing.Color.White
        Me.txtCheckTracer.EnableSpellChecking = False
        Me.txtCheckTracer.Location = New System.Drawing.Point(818, 12)
        Me.txtCheckTracer.MaxLength = 15
        Me.txtCheckTracer.Name = "txtCheckTracer"
        Me.txtCheckTracer.Size = New System.Drawing.Size(180, 24)
        Me.txtCheckTracer.TabIndex = 50
        Me.txtCheckTracer.Z_Val_FieldReference = Nothing
        Me.txtCheckTracer.Z_Val_MaskEdit = ""
        Me.txtCheckTracer.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.None
        Me.txtCheckTracer.Z_Val_Required = False
        Me.txtCheckTracer.Z_Val_ShowErrorIcon = False
        Me.txtCheckTracer.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.None
        Me.txtCheckTracer.Z_Val_ValidText = Nothing
        Me.txtCheckTracer.ZColumnName = ""
        Me.txtCheckTracer.ZControlId = 0
        Me.txtCheckTracer.ZDataType = Nothing
        Me.txtCheckTracer.ZIsKey = False
        Me.txtCheckTracer.ZNotesMiscKey = False
        Me.txtCheckTracer.ZScreenPartId = 0
        Me.txtCheckTracer.ZTableName = Nothing
        '
        'SwLabel2
        '
        Me.SwLabel2.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel2.Location = New System.Drawing.Point(687, 13)
        Me.SwLabel2.Name = "SwLabel2"
        Me.SwLabel2.Size = New System.Drawing.Size(125, 23)
        Me.SwLabel2.TabIndex = 49
        Me.SwLabel2.Text = "Check/Tracer #:"
        Me.SwLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel2.ZControlId = 0
        '
        'InsurancePayment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1010, 525)
        Me.Controls.Add(Me.txtCheckTracer)
        Me.Controls.Add(Me.SwLabel2)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.pbSearch)
        Me.Controls.Add(Me.dtpFromDate)
        Me.Controls.Add(Me.cbUseDates)
        Me.Controls.Add(Me.dtpToDate)
        Me.Controls.Add(Me.lblToDate)
        Me.Controls.Add(Me.cbIncludeAllocated)
        Me.Controls.Add(Me.fgInsurancePayments)
        Me.Controls.Add(Me.cmbInsurance)
        Me.Controls.Add(Me.SwLabel1)
        Me.Name = "InsurancePayment"
        Me.Text = "Insurance Payments"
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.SwLabel1, 0)
        Me.Controls.SetChildIndex(Me.cmbInsurance, 0)
        Me.Controls.SetChildIndex(Me.fgInsurancePayments, 0)
        Me.Controls.SetChildIndex(Me.cbIncludeAllocated, 0)
        Me.Controls.SetChildIndex(Me.lblToDate, 0)
        Me.Controls.SetChildIndex(Me.dtpToDate, 0)
        Me.Controls.SetChildIndex(Me.cbUseDates, 0)
        Me.Controls.SetChildIndex(Me.dtpFromDate, 0)
        Me.Controls.SetChildIndex(Me.pbSearch, 0)
        Me.Controls.SetChildIndex(Me.txtNotes, 0)
        Me.Controls.SetChildIndex(Me.SwLabel2, 0)
        Me.Controls.SetChildIndex(Me.txtCheckTracer, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgInsurancePayments, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbInsurance As Melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents SwLabel1 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents fgInsurancePayments As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents pbRemove As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents pbNew As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents pbEdit As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents cbIncludeAllocated As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents dtpFromDate As Melralin.Solutions.swWindowControls.swDateTimePicker
    Friend WithEvents cbUseDates As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents dtpToDate As Melralin.Solutions.swWindowControls.swDateTimePicker
    Friend WithEvents lblToDate As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents pbSearch As Melralin.Solutions.swWindowControls.swButton
    Friend WithEvents pbShowClaims As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents txtNotes As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents txtCheckTracer As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents SwLabel2 As Melralin.Solutions.swWindowControls.swLabel
End Class
