<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BillingResponseViewer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BillingResponseViewer))
        Me.rtbEdiContent = New System.Windows.Forms.RichTextBox
        Me.fgClaimsList = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lblDaysToKeepFiles = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwLabel13 = New Melralin.Solutions.swWindowControls.swLabel
        Me.fgPayors = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.fgClaimDetails = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lblAddress = New Melralin.Solutions.swWindowControls.swLabel
        Me.btApply = New System.Windows.Forms.Button
        Me.txtAmount = New C1.Win.C1Input.C1NumericEdit
        Me.dtpPaymentDate = New Melralin.Solutions.swWindowControls.swDateTimePicker
        Me.SwLabel7 = New Melralin.Solutions.swWindowControls.swLabel
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgClaimsList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgPayors, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgClaimDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.btApply)
        Me.pnlStandard.Size = New System.Drawing.Size(80, 600)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.btApply, 0)
        '
        'rtbEdiContent
        '
        Me.rtbEdiContent.Enabled = False
        Me.rtbEdiContent.Location = New System.Drawing.Point(570, 170)
        Me.rtbEdiContent.Name = "rtbEdiContent"
        Me.rtbEdiContent.Size = New System.Drawing.Size(54, 49)
        Me.rtbEdiContent.TabIndex = 6
        Me.rtbEdiContent.Text = ""
        Me.rtbEdiContent.Visible = False
        '
        'fgClaimsList
        '
        Me.fgClaimsList.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgClaimsList.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fgClaimsList.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.fgClaimsList.BackColor = System.Drawing.Color.White
        Me.fgClaimsList.ColumnInfo = resources.GetString("fgClaimsList.ColumnInfo")
        Me.fgClaimsList.ExtendLastCol = True
        Me.fgClaimsList.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgClaimsList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fgClaimsList.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.fgClaimsList.Location = New System.Drawing.Point(95, 225)
        Me.fgClaimsList.Name = "fgClaimsList"
        Me.fgClaimsList.Rows.Count = 1
        Me.fgClaimsList.Rows.DefaultSize = 23
        Me.fgClaimsList.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgClaimsList.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
        Me.fgClaimsList.Size = New System.Drawing.Size(887, 363)
        Me.fgClaimsList.StyleInfo = resources.GetString("fgClaimsList.StyleInfo")
        Me.fgClaimsList.TabIndex = 54
        '
        'lblDaysToKeepFiles
        '
        Me.lblDaysToKeepFiles.BackColor = System.Drawing.Color.Transparent
        Me.lblDaysToKeepFiles.Location = New System.Drawing.Point(542, -185)
        Me.lblDaysToKeepFiles.Name = "lblDaysToKeepFiles"
        Me.lblDaysToKeepFiles.Size = New System.Drawing.Size(109, 23)
        Me.lblDaysToKeepFiles.TabIndex = 55
        Me.lblDaysToKeepFiles.Text = "Paid By:"
        Me.lblDaysToKeepFiles.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblDaysToKeepFiles.ZControlId = 0
        '
        'SwLabel13
        '
        Me.SwLabel13.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel13.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SwLabel13.ForeColor = System.Drawing.Color.RoyalBlue
        Me.SwLabel13.Location = New System.Drawing.Point(83, 204)
        Me.SwLabel13.Name = "SwLabel13"
        Me.SwLabel13.Size = New System.Drawing.Size(331, 20)
        Me.SwLabel13.TabIndex = 56
        Me.SwLabel13.Text = "Claims - Checked items are processed"
        Me.SwLabel13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel13.ZControlId = 0
        '
        'fgPayors
        '
        Me.fgPayors.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgPayors.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fgPayors.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.fgPayors.BackColor = System.Drawing.Color.White
        Me.fgPayors.ColumnInfo = resources.GetString("fgPayors.ColumnInfo")
        Me.fgPayors.ExtendLastCol = True
        Me.fgPayors.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgPayors.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fgPayors.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.fgPayors.Location = New System.Drawing.Point(95, 33)
        Me.fgPayors.Name = "fgPayors"
        Me.fgPayors.Rows.Count = 1
        Me.fgPayors.Rows.DefaultSize = 23
        Me.fgPayors.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgPayors.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
        Me.fgPayors.Size = New System.Drawing.Size(887, 123)
        Me.fgPayors.StyleInfo = resources.GetString("fgPayors.StyleInfo")
        Me.fgPayors.TabIndex = 61
        '
        'fgClaimDetails
        '
        Me.fgClaimDetails.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgClaimDetails.AllowEditing = False
        Me.fgClaimDetails.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fgClaimDetails.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.fgClaimDetails.BackColor = System.Drawing.Color.White
        Me.fgClaimDetails.ColumnInfo = resources.GetString("fgClaimDetails.ColumnInfo")
        Me.fgClaimDetails.ExtendLastCol = True
        Me.fgClaimDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgClaimDetails.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fgClaimDetails.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.fgClaimDetails.Location = New System.Drawing.Point(92, 449)
        Me.fgClaimDetails.Name = "fgClaimDetails"
        Me.fgClaimDetails.Rows.Count = 1
        Me.fgClaimDetails.Rows.DefaultSize = 23
        Me.fgClaimDetails.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgClaimDetails.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
        Me.fgClaimDetails.Size = New System.Drawing.Size(872, 151)
        Me.fgClaimDetails.StyleInfo = resources.GetString("fgClaimDetails.StyleInfo")
        Me.fgClaimDetails.TabIndex = 63
        '
        'lblAddress
        '
        Me.lblAddress.BackColor = System.Drawing.Color.Transparent
        Me.lblAddress.Location = New System.Drawing.Point(86, 159)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(426, 30)
        Me.lblAddress.TabIndex = 65
        Me.lblAddress.Text = "Address:"
        Me.lblAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblAddress.ZControlId = 0
        '
        'btApply
        '
        Me.btApply.Location = New System.Drawing.Point(8, 159)
        Me.btApply.Name = "btApply"
        Me.btApply.Size = New System.Drawing.Size(64, 72)
        Me.btApply.TabIndex = 7
        Me.btApply.Text = "Apply"
        Me.btApply.UseVisualStyleBackColor = True
        '
        'txtAmount
        '
        Me.txtAmount.BackColor = System.Drawing.Color.White
        Me.txtAmount.FormatType = C1.Win.C1Input.FormatTypeEnum.Currency
        Me.txtAmount.Location = New System.Drawing.Point(630, 183)
        Me.txtAmount.Name = "txtAmount"
        Me.txtAmount.Size = New System.Drawing.Size(132, 24)
        Me.txtAmount.TabIndex = 89
        Me.txtAmount.Tag = Nothing
        Me.txtAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtAmount.Visible = False
        Me.txtAmount.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.None
        '
        'dtpPaymentDate
        '
        Me.dtpPaymentDate.Checked = False
        Me.dtpPaymentDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpPaymentDate.Location = New System.Drawing.Point(768, 183)
        Me.dtpPaymentDate.MinDate = New Date(1800, 1, 1, 0, 0, 0, 0)
        Me.dtpPaymentDate.Name = "dtpPaymentDate"
        Me.dtpPaymentDate.Size = New System.Drawing.Size(132, 24)
        Me.dtpPaymentDate.TabIndex = 90
        Me.dtpPaymentDate.Visible = False
        Me.dtpPaymentDate.ZColumnName = Nothing
        Me.dtpPaymentDate.ZControlId = 0
        Me.dtpPaymentDate.ZIsKey = False
        Me.dtpPaymentDate.ZTableName = Nothing
        '
        'SwLabel7
        '
        Me.SwLabel7.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel7.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SwLabel7.ForeColor = System.Drawing.Color.RoyalBlue
        Me.SwLabel7.Location = New System.Drawing.Point(86, 8)
        Me.SwLabel7.Name = "SwLabel7"
        Me.SwLabel7.Size = New System.Drawing.Size(159, 20)
        Me.SwLabel7.TabIndex = 91
        Me.SwLabel7.Text = "Payor"
        Me.SwLabel7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel7.ZControlId = 0
        '
        'BillingResponseViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(985, 600)
        Me.Controls.Add(Me.fgClaimsList)
        Me.Controls.Add(Me.SwLabel7)
        Me.Controls.Add(Me.dtpPaymentDate)
        Me.Controls.Add(Me.txtAmount)
        Me.Controls.Add(Me.lblAddress)
        Me.Controls.Add(Me.fgClaimDetails)
        Me.Controls.Add(Me.fgPayors)
        Me.Controls.Add(Me.SwLabel13)
        Me.Controls.Add(Me.lblDaysToKeepFiles)
        Me.Controls.Add(Me.rtbEdiContent)
        Me.Name = "BillingResponseViewer"
        Me.Text = "Billing Response Viewer"
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.rtbEdiContent, 0)
        Me.Controls.SetChildIndex(Me.lblDaysToKeepFiles, 0)
        Me.Controls.SetChildIndex(Me.SwLabel13, 0)
        Me.Controls.SetChildIndex(Me.fgPayors, 0)
        Me.Controls.SetChildIndex(Me.fgClaimDetails, 0)
        Me.Controls.SetChildIndex(Me.lblAddress, 0)
        Me.Controls.SetChildIndex(Me.txtAmount, 0)
        Me.Controls.SetChildIndex(Me.dtpPaymentDate, 0)
        Me.Controls.SetChildIndex(Me.SwLabel7, 0)
        Me.Controls.SetChildIndex(Me.fgClaimsList, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgClaimsList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgPayors, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgClaimDetails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAmount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rtbEdiContent As System.Windows.Forms.RichTextBox
    Friend WithEvents fgClaimsList As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblDaysToKeepFiles As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents SwLabel13 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents fgPayors As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents fgClaimDetails As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblAddress As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents btApply As System.Windows.Forms.Button
    Friend WithEvents txtAmount As C1.Win.C1Input.C1NumericEdit
    Friend WithEvents dtpPaymentDate As Melralin.Solutions.swWindowControls.swDateTimePicker
    Friend WithEvents SwLabel7 As Melralin.Solutions.swWindowControls.swLabel

End Class
