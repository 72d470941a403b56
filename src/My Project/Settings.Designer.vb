Namespace My

    ''' <summary>
    ''' My.Settings: comm is the serial port that Form1_Deactivate saves and Form1_Load selects
    ''' again at the next start.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property comm() As String
            Get
                Return CType(Me("comm"), String)
            End Get
            Set(ByVal value As String)
                Me("comm") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.DPM60_win.My.MySettings
            Get
                Return Global.DPM60_win.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
