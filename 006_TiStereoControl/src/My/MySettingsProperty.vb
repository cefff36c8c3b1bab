Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' My.Settings, the accessor of MySettings.Default that MySettings' auto-save handler calls.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        ''' <summary>
        ''' Every read goes through MySettings.Default and builds no instance here, so what
        ''' My.Settings yields is decided by that member alone.
        ''' </summary>
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.TiStereoControl.My.MySettings
            Get
                ' Settings has no setter, so callers can change the values held by this object but
                ' cannot swap the object itself.
                Return Global.TiStereoControl.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
