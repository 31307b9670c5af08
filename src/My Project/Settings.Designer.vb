' The program's settings (My.Settings): read from SchedulerBilling.exe.config, defaults for this machine.
Imports System.Configuration

Namespace My
    Partial Friend NotInheritable Class MySettings
        Inherits ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <ApplicationScopedSetting(), DefaultSettingValue("Data Source=127.0.0.1,14330;Initial Catalog=billing;User ID=billing")>
        Public ReadOnly Property ConnectionString() As String
            Get
                Return CStr(Me("ConnectionString"))
            End Get
        End Property

        <ApplicationScopedSetting(), DefaultSettingValue("1")>
        Public ReadOnly Property EmployeeId() As Integer
            Get
                Return CInt(Me("EmployeeId"))
            End Get
        End Property

        <ApplicationScopedSetting(), DefaultSettingValue("0")>
        Public ReadOnly Property TimeOffset() As Integer
            Get
                Return CInt(Me("TimeOffset"))
            End Get
        End Property

        <ApplicationScopedSetting(), DefaultSettingValue("/var/lib/billing/cms1500/")>
        Public ReadOnly Property CMS1500ExportPath() As String
            Get
                Return CStr(Me("CMS1500ExportPath"))
            End Get
        End Property

        <ApplicationScopedSetting(), DefaultSettingValue("5.00")>
        Public ReadOnly Property RemaindersLessThanAmt() As Decimal
            Get
                Return CDec(Me("RemaindersLessThanAmt"))
            End Get
        End Property

        <ApplicationScopedSetting(), DefaultSettingValue("Writeoff")>
        Public ReadOnly Property RemaindersLessThanAction() As String
            Get
                Return CStr(Me("RemaindersLessThanAction"))
            End Get
        End Property

        <ApplicationScopedSetting(), DefaultSettingValue("5.00")>
        Public ReadOnly Property RemaindersGreaterThanAmt() As Decimal
            Get
                Return CDec(Me("RemaindersGreaterThanAmt"))
            End Get
        End Property

        <ApplicationScopedSetting(), DefaultSettingValue("Next Insurance(if available)/Othewise Patient")>
        Public ReadOnly Property RemaindersGreaterThanAction() As String
            Get
                Return CStr(Me("RemaindersGreaterThanAction"))
            End Get
        End Property
    End Class

    <HideModuleName()>
    Friend Module MySettingsProperty
        <Global.System.ComponentModel.Design.HelpKeyword("My.Settings")>
        Friend ReadOnly Property Settings() As MySettings
            Get
                Return MySettings.Default
            End Get
        End Property
    End Module
End Namespace
