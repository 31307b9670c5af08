Imports SchedulerGlobals.sch
Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient
Imports SchedulerShared.timelyfiling
Imports EDI_835_Parser

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ManageClaims
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form still releases its own window handle and
        ' child controls even if disposing the designer components throws.
        Try
            ' Components are released only on an explicit Dispose call, because when the finalizer
            ' runs (disposing False) other managed objects may already have been collected. The
            ' Nothing check covers a form whose designer created no container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Dispose runs last and gets the same flag, so the container is torn down
            ' before the form it belongs to.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Dim at class level makes these fields Private to the form. Dispose above only releases the
    ''' components container, so nothing here is disposed by it.
    ''' </summary>
    Dim ClaimErrorsImage As Drawing.Image
    Dim ClaimOkImage As Drawing.Image
    Dim ClaimOpen As Drawing.Image
    Dim claimClose As Drawing.Image
    ''' <summary>
    ''' These Integer fields hold 0 until something assigns them, so code reading them cannot tell a
    ''' stored 0 from one that was never set.
    ''' </summary>
    Dim _PatientId As Integer
    Dim CurrentTransClaimId As Integer
    Dim CurrentTransPaymentId As Integer
    Dim CurrentTransDetailId As Integer
End Class
