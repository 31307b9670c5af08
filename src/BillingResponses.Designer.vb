<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BillingResponses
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BillingResponses))
        Me.fgElectronicResponses = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.btProcess = New System.Windows.Forms.Button()
        Me.btArchive = New System.Windows.Forms.Button()
        Me.SwLabel13 = New Melralin.Solutions.swWindowControls.swLabel()
        Me.txtLocation = New Melralin.Solutions.swWindowControls.swTextBox()
        Me.btPDF = New System.Windows.Forms.Button()
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgElectronicResponses, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.btPDF)
        Me.pnlStandard.Controls.Add(Me.btArchive)
        Me.pnlStandard.Controls.Add(Me.btProcess)
        Me.pnlStandard.Size = New System.Drawing.Size(80, 445)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.btProcess, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.btArchive, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.btPDF, 0)
        '
        'fgElectronicResponses
        '
        Me.fgElectronicResponses.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgElectronicResponses.AllowEditing = False
        Me.fgElectronicResponses.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fgElectronicResponses.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.fgElectronicResponses.BackColor = System.Drawing.Color.White
        Me.fgElectronicResponses.ColumnInfo = resources.GetString("fgElectronicResponses.ColumnInfo")
        Me.fgElectronicResponses.ExtendLastCol = True
        Me.fgElectronicResponses.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgElectronicResponses.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fgElectronicResponses.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Always
        Me.fgElectronicResponses.Location = New System.Drawing.Point(89, 60)
        Me.fgElectronicResponses.Name = "fgElectronicResponses"
        Me.fgElectronicResponses.Rows.Count = 1
        Me.fgElectronicResponses.Rows.DefaultSize = 23
        Me.fgElectronicResponses.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgElectronicResponses.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
        Me.fgElectronicResponses.Size = New System.Drawing.Size(922, 373)
        Me.fgElectronicResponses.StyleInfo = resources.GetString("fgElectronicResponses.StyleInfo")
        Me.fgElectronicResponses.TabIndex = 46
        '
        'btProcess
        '
        Me.btProcess.Enabled = False
        Me.btProcess.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btProcess.Location = New System.Drawing.Point(8, 135)
        Me.btProcess.Name = "btProcess"
        Me.btProcess.Size = New System.Drawing.Size(64, 72)
        Me.btProcess.TabIndex = 6
        Me.btProcess.Text = "Process"
        Me.btProcess.UseVisualStyleBackColor = True
        '
        'btArchive
        '
        Me.btArchive.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btArchive.Location = New System.Drawing.Point(8, 228)
        Me.btArchive.Name = "btArchive"
        Me.btArchive.Size = New System.Drawing.Size(64, 72)
        Me.btArchive.TabIndex = 7
        Me.btArchive.Text = "Archive"
        Me.btArchive.UseVisualStyleBackColor = True
        '
        'SwLabel13
        '
        Me.SwLabel13.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel13.Location = New System.Drawing.Point(86, 11)
        Me.SwLabel13.Name = "SwLabel13"
        Me.SwLabel13.Size = New System.Drawing.Size(100, 24)
        Me.SwLabel13.TabIndex = 47
        Me.SwLabel13.Text = "Location:"
        Me.SwLabel13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel13.ZControlId = 0
        '
        'txtLocation
        '
        Me.txtLocation.BackColor = System.Drawing.SystemColors.Window
        Me.txtLocation.Enabled = False
        Me.txtLocation.EnableSpellChecking = False
        Me.txtLocation.Location = New System.Drawing.Point(183, 12)
        Me.txtLocation.MaxLength = 5
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.Size = New System.Drawing.Size(579, 24)
        Me.txtLocation.TabIndex = 48
        Me.txtLocation.Z_Val_FieldReference = Nothing
        Me.txtLocation.Z_Val_MaskEdit = ""
        Me.txtLocation.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.[Default]
        Me.txtLocation.Z_Val_Required = False
        Me.txtLocation.Z_Val_ShowErrorIcon = False
        Me.txtLocation.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.Have_No_Validation
        Me.txtLocation.Z_Val_ValidText = ""
        Me.txtLocation.ZColumnName = ""
        Me.txtLocation.ZControlId = 0
        Me.txtLocation.ZDataType = ""
        Me.txtLocation.ZIsKey = False
        Me.txtLocation.ZNotesMiscKey = False
        Me.txtLocation.ZScreenPartId = 0
        Me.txtLocation.ZTableName = Nothing
        '
        'btPDF
        '
        Me.btPDF.Location = New System.Drawing.Point(8, 320)
        Me.btPDF.Name = "btPDF"
        Me.btPDF.Size = New System.Drawing.Size(64, 72)
        Me.btPDF.TabIndex = 9
        Me.btPDF.Text = "PDF"
        Me.btPDF.UseVisualStyleBackColor = True
        '
        'BillingResponses
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1014, 445)
        Me.Controls.Add(Me.txtLocation)
        Me.Controls.Add(Me.SwLabel13)
        Me.Controls.Add(Me.fgElectronicResponses)
        Me.Name = "BillingResponses"
        Me.Text = "Billing Response"
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.fgElectronicResponses, 0)
        Me.Controls.SetChildIndex(Me.SwLabel13, 0)
        Me.Controls.SetChildIndex(Me.txtLocation, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgElectronicResponses, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents fgElectronicResponses As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btProcess As System.Windows.Forms.Button
    Friend WithEvents btArchive As System.Windows.Forms.Button
    Friend WithEvents SwLabel13 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents txtLocation As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents btPDF As System.Windows.Forms.Button
End Class
