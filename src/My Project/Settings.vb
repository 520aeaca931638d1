Namespace My

    Partial Friend NotInheritable Class MySettings

        ' Mono writes a StringCollection that was changed in place (Clear, Add) as an empty value
        ' unless the value is set again, so every value is set again before it is saved.
        Public Overrides Sub Save()
            For Each value As Global.System.Configuration.SettingsPropertyValue In PropertyValues
                value.PropertyValue = value.PropertyValue
            Next
            MyBase.Save()
        End Sub
    End Class
End Namespace
