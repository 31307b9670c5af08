' The standard screen of the framework: a panel of buttons on the left (pnlStandard) with the
' Close button, a DataSet for the screen's data, and LoadComplete called once the screen has loaded.
Imports Melralin.Solutions.swWindowControls

Namespace Melralin.Solutions.swfrmStandard

    Public Class swfrmStandard
        Inherits Form

        Protected Friend WithEvents pnlStandard As Panel
        Protected Friend WithEvents swButtonClose As swButtonGeneric
        Public myDataset As DataSet

        ''' <summary>The screen's number, recorded with audit entries.</summary>
        Public Property ZScreenId As Integer
        ''' <summary>The table whose row the screen shows (see swfrmStandardSave).</summary>
        Public Property ZTableName As String = ""

        Public Sub New()
            myDataset = New DataSet("myDataset")
            pnlStandard = New Panel()
            swButtonClose = New swButtonGeneric()
            SuspendLayout()
            ' The screens were laid out with this font (their AutoScaleDimensions are 9 x 18).
            Font = New Font("Microsoft Sans Serif", 11.0!)
            pnlStandard.Dock = DockStyle.Left
            pnlStandard.Width = 80
            pnlStandard.BackColor = SystemColors.ControlDark
            swButtonClose.Location = New Point(8, 8)
            swButtonClose.Size = New Size(64, 64)
            swButtonClose.Text = "Close"
            swButtonClose.Name = "swButtonClose"
            pnlStandard.Controls.Add(swButtonClose)
            Controls.Add(pnlStandard)
            ResumeLayout(False)
        End Sub

        ''' <summary>Called once the screen has loaded (after its Load handlers); bNew tells whether it
        ''' shows a new record.</summary>
        Public Overridable Function LoadComplete(ByVal bNew As Boolean) As Boolean
            Return True
        End Function

        ''' <summary>Shows the screen's data before LoadComplete; returns whether it is a new record.</summary>
        Protected Overridable Function LoadData() As Boolean
            Return False
        End Function

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            If DesignMode Then Return
            LoadComplete(LoadData())
        End Sub

        Private Sub swButtonClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles swButtonClose.Click
            Close()
        End Sub

    End Class

End Namespace
