Namespace My
    ' My.Settings: the user's settings, kept between starts.
    Partial Friend NotInheritable Class MySettings
        Inherits System.Configuration.ApplicationSettingsBase

        Public Shared ReadOnly Property [Default] As MySettings = Synchronized(New MySettings())

        ' The base folder that search walks; empty until Setfolder asks for it.
        <System.Configuration.UserScopedSetting(), System.Configuration.DefaultSettingValue("")>
        Public Property Folder As String
            Get
                Return Me("Folder")
            End Get
            Set(value As String)
                Me("Folder") = value
            End Set
        End Property
    End Class

    <HideModuleName()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings As MySettings
            Get
                Return MySettings.Default
            End Get
        End Property
    End Module
End Namespace
