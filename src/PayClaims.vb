' Designer-side part of the PayClaims form, which derives from the standard save form; it disposes
' the designer component container before the base form and declares fields for the current grid
' cell, claim and transaction ids, a child-grid loading flag and two images.
#Region " Imports "

Imports SchedulerBilling.Globals
Imports SchedulerGlobals
Imports melralin.solutions.swfrmStandardSave
Imports melralin.solutions.swfrmBase
Imports melralin.solutions.swglobals
Imports melralin.solutions.dbhelper
Imports Melralin.Solutions.SwWindowControls
Imports C1.Win.C1FlexGrid

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PayClaims
    Inherits melralin.solutions.swfrmStandardSave.swfrmStandardSave

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form's Dispose still runs if disposing the
        ' components throws.
        Try
            ' Components are released only on an explicit dispose, and only when the container was
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#Region " Properties "


#End Region

#Region " Member Variables "



#End Region



    ''' <summary>
    ''' Until assigned, the grid and payment-type string are Nothing and the integer fields are
    ''' zero.
    ''' </summary>
    Dim CurrentGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Dim CurrentRow As Integer
    Dim CurrentCol As Integer
    Dim CurrentClaimId As Integer
    Dim _PaymentType As String
    Dim _PatientId As Integer
    Dim CurrentTransClaimId As Integer
    Dim CurrentTransPaymentId As Integer
    Dim CurrentTransDetailId As Integer

    Dim bLoadingChildGrid As Boolean

    Private ClaimOpen As Image
    Private claimClose As Image

End Class
