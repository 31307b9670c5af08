<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Insurance_Verification_Responses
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Insurance_Verification_Responses))
        Me.fgFileList = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.fgPatientList = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.btnApply = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.SwLabel13 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwLabel1 = New Melralin.Solutions.swWindowControls.swLabel
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgFileList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgPatientList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.btnApply)
        Me.pnlStandard.Size = New System.Drawing.Size(80, 414)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.btnApply, 0)
        '
        'fgFileList
        '
        Me.fgFileList.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgFileList.AllowEditing = False
        Me.fgFileList.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fgFileList.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgFileList.BackColor = System.Drawing.Color.White
        Me.fgFileList.ColumnInfo = "2,0,0,0,0,115,Columns:0{Width:410;Name:""Response File"";Caption:""Response File"";" & _
            "}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Name:""Date"";Caption:""Date"";}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.fgFileList.ExtendLastCol = True
        Me.fgFileList.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgFileList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fgFileList.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.fgFileList.Location = New System.Drawing.Point(86, 37)
        Me.fgFileList.Name = "fgFileList"
        Me.fgFileList.Rows.Count = 13
        Me.fgFileList.Rows.DefaultSize = 23
        Me.fgFileList.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgFileList.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
        Me.fgFileList.Size = New System.Drawing.Size(667, 152)
        Me.fgFileList.StyleInfo = resources.GetString("fgFileList.StyleInfo")
        Me.fgFileList.TabIndex = 44
        '
        'fgPatientList
        '
        Me.fgPatientList.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgPatientList.AllowEditing = False
        Me.fgPatientList.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fgPatientList.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgPatientList.BackColor = System.Drawing.Color.White
        Me.fgPatientList.ColumnInfo = resources.GetString("fgPatientList.ColumnInfo")
        Me.fgPatientList.ExtendLastCol = True
        Me.fgPatientList.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgPatientList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fgPatientList.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.fgPatientList.Location = New System.Drawing.Point(86, 228)
        Me.fgPatientList.Name = "fgPatientList"
        Me.fgPatientList.Rows.Count = 1
        Me.fgPatientList.Rows.DefaultSize = 23
        Me.fgPatientList.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgPatientList.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
        Me.fgPatientList.ShowCellLabels = True
        Me.fgPatientList.Size = New System.Drawing.Size(667, 172)
        Me.fgPatientList.StyleInfo = resources.GetString("fgPatientList.StyleInfo")
        Me.fgPatientList.TabIndex = 45
        '
        'btnApply
        '
        Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnApply.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnApply.Location = New System.Drawing.Point(8, 113)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(68, 64)
        Me.btnApply.TabIndex = 6
        Me.btnApply.Text = "Apply"
        Me.btnApply.ZControlId = 0
        '
        'SwLabel13
        '
        Me.SwLabel13.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel13.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SwLabel13.ForeColor = System.Drawing.Color.RoyalBlue
        Me.SwLabel13.Location = New System.Drawing.Point(86, 201)
        Me.SwLabel13.Name = "SwLabel13"
        Me.SwLabel13.Size = New System.Drawing.Size(159, 24)
        Me.SwLabel13.TabIndex = 53
        Me.SwLabel13.Text = "Patients Within File"
        Me.SwLabel13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel13.ZControlId = 0
        '
        'SwLabel1
        '
        Me.SwLabel1.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SwLabel1.ForeColor = System.Drawing.Color.RoyalBlue
        Me.SwLabel1.Location = New System.Drawing.Point(86, 10)
        Me.SwLabel1.Name = "SwLabel1"
        Me.SwLabel1.Size = New System.Drawing.Size(281, 24)
        Me.SwLabel1.TabIndex = 54
        Me.SwLabel1.Text = "Insurance Verification Responses"
        Me.SwLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel1.ZControlId = 0
        '
        'Insurance_Verification_Responses
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(754, 414)
        Me.Controls.Add(Me.SwLabel1)
        Me.Controls.Add(Me.SwLabel13)
        Me.Controls.Add(Me.fgPatientList)
        Me.Controls.Add(Me.fgFileList)
        Me.Name = "Insurance_Verification_Responses"
        Me.Text = "Verification Responses"
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.fgFileList, 0)
        Me.Controls.SetChildIndex(Me.fgPatientList, 0)
        Me.Controls.SetChildIndex(Me.SwLabel13, 0)
        Me.Controls.SetChildIndex(Me.SwLabel1, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgFileList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgPatientList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents fgFileList As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents fgPatientList As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnApply As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents SwLabel13 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents SwLabel1 As Melralin.Solutions.swWindowControls.swLabel
End Class
