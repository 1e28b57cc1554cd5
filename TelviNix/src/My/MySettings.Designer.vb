Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("3-2,2-3-Passport,6-4-4R/KG,4-6-4R/KG,7-5-5R/2L,5-7-5R/2L,8-6-6R,6-8-6R,10-8-8R/6P,8-10-" & _
            "8R/6P,12-10,10-12,15-10,10-15,11.7-16.5-A3,8.27-11.7-A4,5.83-8.27-A5,4.13-5.83-A6")>  _
        Public Property CropRatiosInches() As String
            Get
                Return CType(Me("CropRatiosInches"),String)
            End Get
            Set
                Me("CropRatiosInches") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("640-480,800-600,1024-768,1280-960,1280-1024,1440-960,1920-1080-HD,3840-2160-4K")>  _
        Public Property CropRatiosPixels() As String
            Get
                Return CType(Me("CropRatiosPixels"),String)
            End Get
            Set
                Me("CropRatiosPixels") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.TelviNix.My.MySettings
            Get
                Return Global.TelviNix.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
