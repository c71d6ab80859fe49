Namespace My

    ''' <summary>
    ''' HideModuleName lets callers write My.Settings without naming this module.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.PartNester4_Labels.My.MySettings
            Get
                ' Returns MySettings.Default on every read, so all code using My.Settings works on
                ' that same instance.
                Return Global.PartNester4_Labels.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
