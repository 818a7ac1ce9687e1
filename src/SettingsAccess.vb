''' <summary>
''' Gives the shared default My.MySettings instance, callable without naming the module.
''' </summary>
<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
 Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
Friend Module SettingsAccess
    Friend Function GetSettings() As My.MySettings
        Return My.MySettings.Default
    End Function
End Module
