<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CMS1500Options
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
        Me.pbRun = New Melralin.Solutions.swWindowControls.swButtonGeneric()
        Me.cmbAction = New Melralin.Solutions.swWindowControls.swComboBox()
        Me.SwLabel8 = New Melralin.Solutions.swWindowControls.swLabel()
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.pbRun)
        Me.pnlStandard.Size = New System.Drawing.Size(80, 172)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbRun, 0)
        '
        'pbRun
        '
        Me.pbRun.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbRun.Location = New System.Drawing.Point(8, 96)
        Me.pbRun.Name = "pbRun"
        Me.pbRun.Size = New System.Drawing.Size(64, 64)
        Me.pbRun.TabIndex = 4
        Me.pbRun.Text = "Run"
        Me.pbRun.ZControlId = 0
        '
        'cmbAction
        '
        Me.cmbAction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAction.Location = New System.Drawing.Point(86, 64)
        Me.cmbAction.Name = "cmbAction"
        Me.cmbAction.Size = New System.Drawing.Size(428, 26)
        Me.cmbAction.TabIndex = 6
        Me.cmbAction.ZColumnName = ""
        Me.cmbAction.ZComboBoxId = -116
        Me.cmbAction.ZControlId = 0
        Me.cmbAction.ZDataType = "String"
        Me.cmbAction.ZIsKey = False
        Me.cmbAction.ZTableName = Nothing
        '
        'SwLabel8
        '
        Me.SwLabel8.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel8.Location = New System.Drawing.Point(122, 18)
        Me.SwLabel8.Name = "SwLabel8"
        Me.SwLabel8.Size = New System.Drawing.Size(338, 43)
        Me.SwLabel8.TabIndex = 12
        Me.SwLabel8.Text = "Please select the action you would like to perform."
        Me.SwLabel8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel8.ZControlId = 0
        '
        'CMS1500Options
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(525, 172)
        Me.Controls.Add(Me.SwLabel8)
        Me.Controls.Add(Me.cmbAction)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "CMS1500Options"
        Me.Text = "CMS 1500/HCFA Printing Options"
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.cmbAction, 0)
        Me.Controls.SetChildIndex(Me.SwLabel8, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbRun As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents cmbAction As Melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents SwLabel8 As Melralin.Solutions.swWindowControls.swLabel
End Class
