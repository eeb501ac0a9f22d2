Namespace My

    ''' <summary>
    ''' The application settings that Form1 reads. Their defaults stand in app.config, and a user
    ''' changes them in MDXDemo.exe.config. iNumImages is the image count minus one; the four image
    ''' types index Form1's fileType, imageColor, resolution and compression arrays (0 to 5); iTiming
    ''' is in milliseconds.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public ReadOnly Property iNumImages() As Integer
            Get
                Return CType(Me("iNumImages"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public ReadOnly Property iFrontImageType() As Integer
            Get
                Return CType(Me("iFrontImageType"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public ReadOnly Property iBackImageType() As Integer
            Get
                Return CType(Me("iBackImageType"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public ReadOnly Property iFrontImageType2() As Integer
            Get
                Return CType(Me("iFrontImageType2"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public ReadOnly Property iBackImageType3() As Integer
            Get
                Return CType(Me("iBackImageType3"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("500")> _
        Public ReadOnly Property iTiming() As Integer
            Get
                Return CType(Me("iTiming"), Integer)
            End Get
        End Property
    End Class

    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.MDXDemo.My.MySettings
            Get
                Return Global.MDXDemo.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
