' Designer-generated half of a partial form class that builds on a standard save form and declares
' its controls: text boxes for primary and secondary amounts, primary group and reason codes, a
' resubmission code combo box and claim number box, and a patient name label. Dispose releases the
' designer's component container before the base form cleans up, and two integer fields hold a
' claim and a patient identifier.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ClaimEditvb
    Inherits melralin.solutions.swfrmStandardSave.swfrmStandardSave

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form's cleanup still runs if disposing the
        ' component container throws.
        Try
            ' Components are released only on an explicit Dispose(True) call, not during
            ' finalization, and only if the container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers in the other part of this partial class attach to these
    ''' controls through Handles clauses.
    ''' </summary>
    Friend WithEvents txtPrimaryReasonCode3 As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents txtPrimaryGroupCode3 As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtPrimaryReasonCode2 As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents txtPrimaryGroupCode2 As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtPrimaryReasonCode1 As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents SwLabel29 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents SwLabel27 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents txtSecondaryAmt4 As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents txtSecondaryAmt3 As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents txtSecondaryAmt2 As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents SwLabel26 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents SwLabel30 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents SwLabel31 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents txtPrimaryAmt4 As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents txtPrimaryAmt3 As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents txtPrimaryAmt2 As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents lblPatientName As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents SwTextBox14 As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents SwLabel32 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents txtResubmissionClaimNo As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents cmbResubmissionCode As Melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents SwLabel33 As Melralin.Solutions.swWindowControls.swLabel

    ''' <summary>
    ''' Both identifiers default to 0 until assigned, and nothing in this part of the class assigns
    ''' them.
    ''' </summary>
    Private _ClaimId As Integer
    Private _PatientId As Integer
End Class
