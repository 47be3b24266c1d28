Public Class AppGlobal
    ''' <summary>
    ''' Sets every property of the site's profile back to empty and saves the profile.
    ''' </summary>
    Public Shared Sub ClearWebsiteProfileProperties(ByVal profile As ProfileCommon)
        For Each prop As SettingsProperty In ProfileBase.Properties
            profile(prop.Name) = String.Empty
        Next
        profile.Save()
    End Sub
End Class
