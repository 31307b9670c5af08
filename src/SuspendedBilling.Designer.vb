<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SuspendedBilling
    Inherits melralin.solutions.swfrmStandardSave.swfrmStandardSave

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SuspendedBilling))
        Me.fgSuspendedBilling = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgSuspendedBilling, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Size = New System.Drawing.Size(80, 441)
        '
        'fgSuspendedBilling
        '
        Me.fgSuspendedBilling.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgSuspendedBilling.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fgSuspendedBilling.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.fgSuspendedBilling.BackColor = System.Drawing.Color.White
        Me.fgSuspendedBilling.ColumnInfo = resources.GetString("fgSuspendedBilling.ColumnInfo")
        Me.fgSuspendedBilling.ExtendLastCol = True
        Me.fgSuspendedBilling.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgSuspendedBilling.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fgSuspendedBilling.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.fgSuspendedBilling.Location = New System.Drawing.Point(89, 8)
        Me.fgSuspendedBilling.Name = "fgSuspendedBilling"
        Me.fgSuspendedBilling.Rows.Count = 1
        Me.fgSuspendedBilling.Rows.DefaultSize = 23
        Me.fgSuspendedBilling.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgSuspendedBilling.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
        Me.fgSuspendedBilling.Size = New System.Drawing.Size(897, 421)
        Me.fgSuspendedBilling.StyleInfo = resources.GetString("fgSuspendedBilling.StyleInfo")
        Me.fgSuspendedBilling.TabIndex = 46
        '
        'SuspendedBilling
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(991, 441)
        Me.Controls.Add(Me.fgSuspendedBilling)
        Me.Name = "SuspendedBilling"
        Me.Text = "Suspended Billing"
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.fgSuspendedBilling, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgSuspendedBilling, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents fgSuspendedBilling As C1.Win.C1FlexGrid.C1FlexGrid
End Class
