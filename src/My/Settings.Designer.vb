Namespace My

    ''' <summary>
    ''' The user settings: frmPos keeps the main window's position, which main.Designer.vb binds.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Private Shared addedHandler As Boolean

        Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub

        ''' <summary>
        ''' The settings, saved when the application shuts down where MyApplication asks for it.
        ''' </summary>
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                If Not addedHandler Then
                    AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                    addedHandler = True
                End If
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")> _
        Public Property frmPos() As Global.System.Drawing.Point
            Get
                Return CType(Me("frmPos"), Global.System.Drawing.Point)
            End Get
            Set(ByVal value As Global.System.Drawing.Point)
                Me("frmPos") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.TRModInstaller.My.MySettings
            Get
                Return Global.TRModInstaller.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
