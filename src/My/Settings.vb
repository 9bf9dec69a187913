Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Mono's settings provider writes a user setting that was never assigned as empty, so the
        ''' next start would read API_URL and the other service addresses as empty. Each user
        ''' setting is assigned its own value first, so it is written as it is.
        ''' </summary>
        Public Overrides Sub Save()
            For Each objProperty As Global.System.Configuration.SettingsProperty In Me.Properties
                If objProperty.Attributes.ContainsKey(GetType(Global.System.Configuration.UserScopedSettingAttribute)) Then Me(objProperty.Name) = Me(objProperty.Name)
            Next
            MyBase.Save()
        End Sub
    End Class
End Namespace
