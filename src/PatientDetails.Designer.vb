<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PatientDetails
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PatientDetails))
        Me.txtPatientName = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel1 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtPolicyNo = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel2 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtDateOfBirth = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel3 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtClaimNo = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel59 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtGroupNo = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel52 = New Melralin.Solutions.swWindowControls.swLabel
        Me.fgDiagnosis = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgDiagnosis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Size = New System.Drawing.Size(80, 437)
        '
        'txtPatientName
        '
        Me.txtPatientName.BackColor = System.Drawing.Color.White
        Me.txtPatientName.EnableSpellChecking = False
        Me.txtPatientName.Location = New System.Drawing.Point(222, 12)
        Me.txtPatientName.MaxLength = 60
        Me.txtPatientName.Name = "txtPatientName"
        Me.txtPatientName.ReadOnly = True
        Me.txtPatientName.Size = New System.Drawing.Size(286, 24)
        Me.txtPatientName.TabIndex = 43
        Me.txtPatientName.Z_Val_FieldReference = Nothing
        Me.txtPatientName.Z_Val_MaskEdit = ""
        Me.txtPatientName.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.NONE
        Me.txtPatientName.Z_Val_Required = False
        Me.txtPatientName.Z_Val_ShowErrorIcon = False
        Me.txtPatientName.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.FULL
        Me.txtPatientName.Z_Val_ValidText = Nothing
        Me.txtPatientName.ZColumnName = "type"
        Me.txtPatientName.ZControlId = 0
        Me.txtPatientName.ZDataType = Nothing
        Me.txtPatientName.ZIsKey = False
        Me.txtPatientName.ZNotesMiscKey = False
        Me.txtPatientName.ZScreenPartId = 0
        Me.txtPatientName.ZTableName = Nothing
        '
        'SwLabel1
        '
        Me.SwLabel1.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel1.Location = New System.Drawing.Point(94, 13)
        Me.SwLabel1.Name = "SwLabel1"
        Me.SwLabel1.Size = New System.Drawing.Size(100, 23)
        Me.SwLabel1.TabIndex = 42
        Me.SwLabel1.Text = "Patient:"
        Me.SwLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel1.ZControlId = 0
        '
        'txtPolicyNo
        '
        Me.txtPolicyNo.BackColor = System.Drawing.Color.White
        Me.txtPolicyNo.EnableSpellChecking = False
        Me.txtPolicyNo.Location = New System.Drawing.Point(222, 72)
        Me.txtPolicyNo.MaxLength = 60
        Me.txtPolicyNo.Name = "txtPolicyNo"
        Me.txtPolicyNo.ReadOnly = True
        Me.txtPolicyNo.Size = New System.Drawing.Size(181, 24)
        Me.txtPolicyNo.TabIndex = 45
        Me.txtPolicyNo.Z_Val_FieldReference = Nothing
        Me.txtPolicyNo.Z_Val_MaskEdit = ""
        Me.txtPolicyNo.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.NONE
        Me.txtPolicyNo.Z_Val_Required = False
        Me.txtPolicyNo.Z_Val_ShowErrorIcon = False
        Me.txtPolicyNo.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.FULL
        Me.txtPolicyNo.Z_Val_ValidText = Nothing
        Me.txtPolicyNo.ZColumnName = "type"
        Me.txtPolicyNo.ZControlId = 0
        Me.txtPolicyNo.ZDataType = Nothing
        Me.txtPolicyNo.ZIsKey = False
        Me.txtPolicyNo.ZNotesMiscKey = False
        Me.txtPolicyNo.ZScreenPartId = 0
        Me.txtPolicyNo.ZTableName = Nothing
        '
        'SwLabel2
        '
        Me.SwLabel2.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel2.Location = New System.Drawing.Point(94, 73)
        Me.SwLabel2.Name = "SwLabel2"
        Me.SwLabel2.Size = New System.Drawing.Size(100, 23)
        Me.SwLabel2.TabIndex = 44
        Me.SwLabel2.Text = "Policy #:"
        Me.SwLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel2.ZControlId = 0
        '
        'txtDateOfBirth
        '
        Me.txtDateOfBirth.BackColor = System.Drawing.Color.White
        Me.txtDateOfBirth.EnableSpellChecking = False
        Me.txtDateOfBirth.Location = New System.Drawing.Point(222, 42)
        Me.txtDateOfBirth.MaxLength = 60
        Me.txtDateOfBirth.Name = "txtDateOfBirth"
        Me.txtDateOfBirth.ReadOnly = True
        Me.txtDateOfBirth.Size = New System.Drawing.Size(181, 24)
        Me.txtDateOfBirth.TabIndex = 47
        Me.txtDateOfBirth.Z_Val_FieldReference = Nothing
        Me.txtDateOfBirth.Z_Val_MaskEdit = ""
        Me.txtDateOfBirth.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.NONE
        Me.txtDateOfBirth.Z_Val_Required = False
        Me.txtDateOfBirth.Z_Val_ShowErrorIcon = False
        Me.txtDateOfBirth.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.FULL
        Me.txtDateOfBirth.Z_Val_ValidText = Nothing
        Me.txtDateOfBirth.ZColumnName = "type"
        Me.txtDateOfBirth.ZControlId = 0
        Me.txtDateOfBirth.ZDataType = Nothing
        Me.txtDateOfBirth.ZIsKey = False
        Me.txtDateOfBirth.ZNotesMiscKey = False
        Me.txtDateOfBirth.ZScreenPartId = 0
        Me.txtDateOfBirth.ZTableName = Nothing
        '
        'SwLabel3
        '
        Me.SwLabel3.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel3.Location = New System.Drawing.Point(94, 43)
        Me.SwLabel3.Name = "SwLabel3"
        Me.SwLabel3.Size = New System.Drawing.Size(100, 23)
        Me.SwLabel3.TabIndex = 46
        Me.SwLabel3.Text = "Date Of Birth:"
        Me.SwLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel3.ZControlId = 0
        '
        'txtClaimNo
        '
        Me.txtClaimNo.BackColor = System.Drawing.Color.White
        Me.txtClaimNo.EnableSpellChecking = False
        Me.txtClaimNo.Location = New System.Drawing.Point(222, 132)
        Me.txtClaimNo.MaxLength = 25
        Me.txtClaimNo.Name = "txtClaimNo"
        Me.txtClaimNo.ReadOnly = True
        Me.txtClaimNo.Size = New System.Drawing.Size(181, 24)
        Me.txtClaimNo.TabIndex = 51
        Me.txtClaimNo.Z_Val_FieldReference = Nothing
        Me.txtClaimNo.Z_Val_MaskEdit = ""
        Me.txtClaimNo.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.NONE
        Me.txtClaimNo.Z_Val_Required = False
        Me.txtClaimNo.Z_Val_ShowErrorIcon = False
        Me.txtClaimNo.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.FULL
        Me.txtClaimNo.Z_Val_ValidText = Nothing
        Me.txtClaimNo.ZColumnName = "insur_claim_no"
        Me.txtClaimNo.ZControlId = 0
        Me.txtClaimNo.ZDataType = Nothing
        Me.txtClaimNo.ZIsKey = False
        Me.txtClaimNo.ZNotesMiscKey = False
        Me.txtClaimNo.ZScreenPartId = 0
        Me.txtClaimNo.ZTableName = Nothing
        '
        'SwLabel59
        '
        Me.SwLabel59.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel59.Location = New System.Drawing.Point(93, 132)
        Me.SwLabel59.Name = "SwLabel59"
        Me.SwLabel59.Size = New System.Drawing.Size(88, 24)
        Me.SwLabel59.TabIndex = 50
        Me.SwLabel59.Text = "Claim #:"
        Me.SwLabel59.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel59.ZControlId = 0
        '
        'txtGroupNo
        '
        Me.txtGroupNo.BackColor = System.Drawing.Color.White
        Me.txtGroupNo.EnableSpellChecking = False
        Me.txtGroupNo.Location = New System.Drawing.Point(222, 102)
        Me.txtGroupNo.MaxLength = 15
        Me.txtGroupNo.Name = "txtGroupNo"
        Me.txtGroupNo.ReadOnly = True
        Me.txtGroupNo.Size = New System.Drawing.Size(181, 24)
        Me.txtGroupNo.TabIndex = 49
        Me.txtGroupNo.Z_Val_FieldReference = Nothing
        Me.txtGroupNo.Z_Val_MaskEdit = ""
        Me.txtGroupNo.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.NONE
        Me.txtGroupNo.Z_Val_Required = False
        Me.txtGroupNo.Z_Val_ShowErrorIcon = False
        Me.txtGroupNo.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.FULL
        Me.txtGroupNo.Z_Val_ValidText = Nothing
        Me.txtGroupNo.ZColumnName = "insur_group_no"
        Me.txtGroupNo.ZControlId = 0
        Me.txtGroupNo.ZDataType = Nothing
        Me.txtGroupNo.ZIsKey = False
        Me.txtGroupNo.ZNotesMiscKey = False
        Me.txtGroupNo.ZScreenPartId = 0
        Me.txtGroupNo.ZTableName = Nothing
        '
        'SwLabel52
        '
        Me.SwLabel52.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel52.Location = New System.Drawing.Point(94, 102)
        Me.SwLabel52.Name = "SwLabel52"
        Me.SwLabel52.Size = New System.Drawing.Size(72, 24)
        Me.SwLabel52.TabIndex = 48
        Me.SwLabel52.Text = "Group #:"
        Me.SwLabel52.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel52.ZControlId = 0
        '
        'fgDiagnosis
        '
        Me.fgDiagnosis.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgDiagnosis.AllowEditing = False
        Me.fgDiagnosis.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fgDiagnosis.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgDiagnosis.BackColor = System.Drawing.Color.White
        Me.fgDiagnosis.ColumnInfo = resources.GetString("fgDiagnosis.ColumnInfo")
        Me.fgDiagnosis.ExtendLastCol = True
        Me.fgDiagnosis.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgDiagnosis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fgDiagnosis.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.fgDiagnosis.Location = New System.Drawing.Point(86, 176)
        Me.fgDiagnosis.Name = "fgDiagnosis"
        Me.fgDiagnosis.Rows.Count = 1
        Me.fgDiagnosis.Rows.DefaultSize = 23
        Me.fgDiagnosis.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.fgDiagnosis.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
        Me.fgDiagnosis.Size = New System.Drawing.Size(483, 249)
        Me.fgDiagnosis.StyleInfo = resources.GetString("fgDiagnosis.StyleInfo")
        Me.fgDiagnosis.TabIndex = 90
        '
        'PatientDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(581, 437)
        Me.Controls.Add(Me.fgDiagnosis)
        Me.Controls.Add(Me.txtClaimNo)
        Me.Controls.Add(Me.SwLabel59)
        Me.Controls.Add(Me.txtGroupNo)
        Me.Controls.Add(Me.SwLabel52)
        Me.Controls.Add(Me.txtDateOfBirth)
        Me.Controls.Add(Me.SwLabel3)
        Me.Controls.Add(Me.txtPolicyNo)
        Me.Controls.Add(Me.SwLabel2)
        Me.Controls.Add(Me.txtPatientName)
        Me.Controls.Add(Me.SwLabel1)
        Me.Name = "PatientDetails"
        Me.Text = "PatientDetails"
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.SwLabel1, 0)
        Me.Controls.SetChildIndex(Me.txtPatientName, 0)
        Me.Controls.SetChildIndex(Me.SwLabel2, 0)
        Me.Controls.SetChildIndex(Me.txtPolicyNo, 0)
        Me.Controls.SetChildIndex(Me.SwLabel3, 0)
        Me.Controls.SetChildIndex(Me.txtDateOfBirth, 0)
        Me.Controls.SetChildIndex(Me.SwLabel52, 0)
        Me.Controls.SetChildIndex(Me.txtGroupNo, 0)
        Me.Controls.SetChildIndex(Me.SwLabel59, 0)
        Me.Controls.SetChildIndex(Me.txtClaimNo, 0)
        Me.Controls.SetChildIndex(Me.fgDiagnosis, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgDiagnosis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtPatientName As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents SwLabel1 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents txtPolicyNo As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents SwLabel2 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents txtDateOfBirth As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents SwLabel3 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents txtClaimNo As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents SwLabel59 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents txtGroupNo As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents SwLabel52 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents fgDiagnosis As C1.Win.C1FlexGrid.C1FlexGrid
End Class
