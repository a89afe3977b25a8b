Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits ApplicationSettingsBase

        Public Shared ReadOnly Property [Default] As New MySettings()

        <UserScopedSetting(), DefaultSettingValue("")> _
        Public Property Password() As String
            Get
                Return CType(Me("Password"), String)
            End Get
            Set
                Me("Password") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("")> _
        Public Property ProtectionRate() As String
            Get
                Return CType(Me("ProtectionRate"), String)
            End Get
            Set
                Me("ProtectionRate") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("")> _
        Public Property TypeOfProtection() As String
            Get
                Return CType(Me("TypeOfProtection"), String)
            End Get
            Set
                Me("TypeOfProtection") = value
            End Set
        End Property
    End Class

    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings As MySettings = MySettings.Default
    End Module
End Namespace
