Namespace My

    ''' <summary>
    ''' The settings frmMain reads, with the same defaults as modStandard's.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Arial, 9pt")> _
        Public Property Font() As Global.System.Drawing.Font
            Get
                Return CType(Me("Font"), Global.System.Drawing.Font)
            End Get
            Set(ByVal value As Global.System.Drawing.Font)
                Me("Font") = value
            End Set
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("WhiteSmoke")> _
        Public ReadOnly Property BackColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("BackColor"), Global.System.Drawing.Color)
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Professional")> _
        Public Property RenderMode() As Global.System.Windows.Forms.ToolStripRenderMode
            Get
                Return CType(Me("RenderMode"), Global.System.Windows.Forms.ToolStripRenderMode)
            End Get
            Set(ByVal value As Global.System.Windows.Forms.ToolStripRenderMode)
                Me("RenderMode") = value
            End Set
        End Property
    End Class
End Namespace
