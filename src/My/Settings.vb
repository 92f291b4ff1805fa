Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Mono's settings provider saves a setting that still has its default value as empty, and
        ''' LastVal empty would leave the program with no language: it is given its value first.
        ''' </summary>
        Private Sub MySettings_SettingsSaving(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            Me.LastVal = Me.LastVal
        End Sub
    End Class
End Namespace
