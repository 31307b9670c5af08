<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InsurancePaymentDistrib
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InsurancePaymentDistrib))
        Me.fgClaimsList = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.SwLabel11 = New Melralin.Solutions.swWindowControls.swLabel()
        Me.txtPaymentInfo = New Melralin.Solutions.swWindowControls.swTextBox()
        Me.cbExcludeZero = New Melralin.Solutions.swWindowControls.swCheckBox()
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgClaimsList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Size = New System.Drawing.Size(80, 535)
        '
        'fgClaimsList
        '
        Me.fgClaimsList.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgClaimsList.AllowEditing = False
        Me.fgClaimsList.AllowMergingFixed = C1.Win.C1FlexGrid.AllowMergingEnum.Spill
        Me.fgClaimsList.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fgClaimsList.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgClaimsList.BackColor = System.Drawing.Color.White
        Me.fgClaimsList.ColumnInfo = resources.GetString("fgClaimsList.ColumnInfo")
        Me.fgClaimsList.ExtendLastCol = True
        Me.fgClaimsList.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgClaimsList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fgClaimsList.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Always
        Me.fgClaimsList.Location = New System.Drawing.Point(84, 76)
        Me.fgClaimsList.Name = "fgClaimsList"
        Me.fgClaimsList.Rows.Count = 1
        Me.fgClaimsList.Rows.DefaultSize = 23
        Me.fgClaimsList.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgClaimsList.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
        Me.fgClaimsList.Size = New System.Drawing.Size(809, 450)
        Me.fgClaimsList.StyleInfo = resources.GetString("fgClaimsList.StyleInfo")
        Me.fgClaimsList.TabIndex = 43
        '
        'SwLabel11
        '
        Me.SwLabel11.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel11.Location = New System.Drawing.Point(89, 17)
        Me.SwLabel11.Name = "SwLabel11"
        Me.SwLabel11.Size = New System.Drawing.Size(75, 23)
        Me.SwLabel11.TabIndex = 51
        Me.SwLabel11.Text = "Payment:"
        Me.SwLabel11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel11.ZControlId = 0
        '
        'txtPaymentInfo
        '
        Me.txtPaymentInfo.BackColor = System.Drawing.Color.White
        Me.txtPaymentInfo.EnableSpellChecking = False
        Me.txtPaymentInfo.Location = New System.Drawing.Point(167, 16)
        Me.txtPaymentInfo.MaxLength = 15
        Me.txtPaymentInfo.Name = "txtPaymentInfo"
        Me.txtPaymentInfo.ReadOnly = True
        Me.txtPaymentInfo.Size = New System.Drawing.Size(722, 24)
        Me.txtPaymentInfo.TabIndex = 50
        Me.txtPaymentInfo.Z_Val_FieldReference = Nothing
        Me.txtPaymentInfo.Z_Val_MaskEdit = ""
        Me.txtPaymentInfo.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.None
        Me.txtPaymentInfo.Z_Val_Required = False
        Me.txtPaymentInfo.Z_Val_ShowErrorIcon = False
        Me.txtPaymentInfo.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.ValidateDontCare
        Me.txtPaymentInfo.Z_Val_ValidText = Nothing
        Me.txtPaymentInfo.ZColumnName = ""
        Me.txtPaymentInfo.ZControlId = 0
        Me.txtPaymentInfo.ZDataType = Nothing
        Me.txtPaymentInfo.ZIsKey = False
        Me.txtPaymentInfo.ZNotesMiscKey = False
        Me.txtPaymentInfo.ZScreenPartId = 0
        Me.txtPaymentInfo.ZTableName = Nothing
        '
        'cbExcludeZero
        '
        Me.cbExcludeZero.BackColor = System.Drawing.Color.Transparent
        Me.cbExcludeZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.cbExcludeZero.Location = New System.Drawing.Point(92, 46)
        Me.cbExcludeZero.Name = "cbExcludeZero"
        Me.cbExcludeZero.Size = New System.Drawing.Size(545, 24)
        Me.cbExcludeZero.TabIndex = 117
        Me.cbExcludeZero.Text = "Exclude payments where amount is Zero"
        Me.cbExcludeZero.UseVisualStyleBackColor = False
        Me.cbExcludeZero.ZCheckedColor = CType(0, Long)
        Me.cbExcludeZero.ZColumnName = ""
        Me.cbExcludeZero.ZControlId = 0
        Me.cbExcludeZero.ZDatabaseValue = Nothing
        Me.cbExcludeZero.ZIsKey = False
        Me.cbExcludeZero.ZSaveValue = "Y"
        Me.cbExcludeZero.ZTableName = Nothing
        '
        'InsurancePaymentDistrib
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(901, 535)
        Me.Controls.Add(Me.cbExcludeZero)
        Me.Controls.Add(Me.SwLabel11)
        Me.Controls.Add(Me.txtPaymentInfo)
        Me.Controls.Add(Me.fgClaimsList)
        Me.Name = "InsurancePaymentDistrib"
        Me.Text = "Insurance Payment Distribution"
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.fgClaimsList, 0)
        Me.Controls.SetChildIndex(Me.txtPaymentInfo, 0)
        Me.Controls.SetChildIndex(Me.SwLabel11, 0)
        Me.Controls.SetChildIndex(Me.cbExcludeZero, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgClaimsList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents fgClaimsList As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents SwLabel11 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents txtPaymentInfo As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents cbExcludeZero As Melralin.Solutions.swWindowControls.swCheckBox

End Class
