<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GetPatientPayment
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GetPatientPayment))
        Me.fgPayments = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lblInstructions = New Melralin.Solutions.swWindowControls.swLabel
        Me.lblName = New Melralin.Solutions.swWindowControls.swLabel
        Me.lblClaim = New Melralin.Solutions.swWindowControls.swLabel
        Me.pbSelectPayments = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.txtManualAmount = New C1.Win.C1Input.C1NumericEdit
        Me.SwLabel3 = New Melralin.Solutions.swWindowControls.swLabel
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgPayments, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtManualAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.pbSelectPayments)
        Me.pnlStandard.Size = New System.Drawing.Size(80, 371)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbSelectPayments, 0)
        '
        'fgPayments
        '
        Me.fgPayments.ColumnInfo = resources.GetString("fgPayments.ColumnInfo")
        Me.fgPayments.ExtendLastCol = True
        Me.fgPayments.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgPayments.Location = New System.Drawing.Point(86, 97)
        Me.fgPayments.Name = "fgPayments"
        Me.fgPayments.Rows.Count = 1
        Me.fgPayments.Rows.DefaultSize = 25
        Me.fgPayments.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgPayments.Size = New System.Drawing.Size(613, 231)
        Me.fgPayments.StyleInfo = resources.GetString("fgPayments.StyleInfo")
        Me.fgPayments.TabIndex = 29
        '
        'lblInstructions
        '
        Me.lblInstructions.BackColor = System.Drawing.Color.Transparent
        Me.lblInstructions.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInstructions.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblInstructions.Location = New System.Drawing.Point(90, 9)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Size = New System.Drawing.Size(609, 25)
        Me.lblInstructions.TabIndex = 30
        Me.lblInstructions.Text = "Select a payment to apply to this claim."
        Me.lblInstructions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblInstructions.ZControlId = 0
        '
        'lblName
        '
        Me.lblName.BackColor = System.Drawing.Color.Transparent
        Me.lblName.Location = New System.Drawing.Point(90, 34)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(605, 25)
        Me.lblName.TabIndex = 31
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblName.ZControlId = 0
        '
        'lblClaim
        '
        Me.lblClaim.BackColor = System.Drawing.Color.Transparent
        Me.lblClaim.Location = New System.Drawing.Point(90, 69)
        Me.lblClaim.Name = "lblClaim"
        Me.lblClaim.Size = New System.Drawing.Size(292, 25)
        Me.lblClaim.TabIndex = 32
        Me.lblClaim.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblClaim.ZControlId = 0
        '
        'pbSelectPayments
        '
        Me.pbSelectPayments.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbSelectPayments.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbSelectPayments.Location = New System.Drawing.Point(8, 136)
        Me.pbSelectPayments.Name = "pbSelectPayments"
        Me.pbSelectPayments.Size = New System.Drawing.Size(64, 64)
        Me.pbSelectPayments.TabIndex = 7
        Me.pbSelectPayments.Text = "Select"
        Me.pbSelectPayments.ZControlId = 0
        '
        'txtManualAmount
        '
        Me.txtManualAmount.BackColor = System.Drawing.Color.White
        Me.txtManualAmount.FormatType = C1.Win.C1Input.FormatTypeEnum.Currency
        Me.txtManualAmount.Location = New System.Drawing.Point(217, 339)
        Me.txtManualAmount.Name = "txtManualAmount"
        Me.txtManualAmount.Size = New System.Drawing.Size(80, 24)
        Me.txtManualAmount.TabIndex = 93
        Me.txtManualAmount.Tag = Nothing
        Me.txtManualAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtManualAmount.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.None
        '
        'SwLabel3
        '
        Me.SwLabel3.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel3.Location = New System.Drawing.Point(91, 338)
        Me.SwLabel3.Name = "SwLabel3"
        Me.SwLabel3.Size = New System.Drawing.Size(125, 24)
        Me.SwLabel3.TabIndex = 92
        Me.SwLabel3.Text = "Manual Amount:"
        Me.SwLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel3.ZControlId = 0
        '
        'GetPatientPayment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(707, 371)
        Me.Controls.Add(Me.txtManualAmount)
        Me.Controls.Add(Me.SwLabel3)
        Me.Controls.Add(Me.lblClaim)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblInstructions)
        Me.Controls.Add(Me.fgPayments)
        Me.Name = "GetPatientPayment"
        Me.Text = "GetPatientPayment"
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.fgPayments, 0)
        Me.Controls.SetChildIndex(Me.lblInstructions, 0)
        Me.Controls.SetChildIndex(Me.lblName, 0)
        Me.Controls.SetChildIndex(Me.lblClaim, 0)
        Me.Controls.SetChildIndex(Me.SwLabel3, 0)
        Me.Controls.SetChildIndex(Me.txtManualAmount, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgPayments, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtManualAmount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents fgPayments As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblInstructions As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents lblName As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents lblClaim As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents pbSelectPayments As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents txtManualAmount As C1.Win.C1Input.C1NumericEdit
    Friend WithEvents SwLabel3 As Melralin.Solutions.swWindowControls.swLabel
End Class
