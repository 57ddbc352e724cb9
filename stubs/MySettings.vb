' Stand-in for the save of My.Settings (ApplicationSettingsBase.Save), which under Mono writes a
' setting that was only read, never set, as an empty value. Save sets each setting to its own
' value first, so that a default is written as that value, then saves as the runtime does.
Imports System.Configuration

Namespace My
Partial Friend Class MySettings
    Public Overrides Sub Save()
        For Each Setting As SettingsProperty In Properties
            Me(Setting.Name) = Me(Setting.Name)
        Next
        MyBase.Save()
    End Sub
End Class
End Namespace
