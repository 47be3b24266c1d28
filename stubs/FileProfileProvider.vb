''' <summary>
''' Stand-in for the site's SQL Server profile store, which this machine does not have: keeps each
''' member's profile values in App_Data/NAME.profile, one "Property=value" line a property. Only
''' reading and saving the values is supported.
''' </summary>
Public Class FileProfileProvider
    Inherits ProfileProvider

    ''' <summary>
    ''' This property is never read here: each profile file is named by user name alone, whereas
    ''' SqlProfileProvider keeps profiles apart by application name.
    ''' </summary>
    Public Overrides Property ApplicationName As String

    Private Shared Function FileOf(ByVal context As SettingsContext) As String
        Dim folder As String = HostingEnvironment.MapPath("~/App_Data")
        Directory.CreateDirectory(folder)
        Return Path.Combine(folder, CStr(context("UserName")) & ".profile")
    End Function

    Public Overrides Function GetPropertyValues(ByVal context As SettingsContext, ByVal collection As SettingsPropertyCollection) As SettingsPropertyValueCollection
        Dim stored As New Dictionary(Of String, String)
        Dim profileFile As String = FileOf(context)
        If File.Exists(profileFile) Then
            For Each line As String In File.ReadAllLines(profileFile)
                Dim parts() As String = line.Split(New Char() {"="c}, 2)
                stored(parts(0)) = parts(1)
            Next
        End If
        Dim values As New SettingsPropertyValueCollection()
        For Each prop As SettingsProperty In collection
            Dim value As New SettingsPropertyValue(prop)
            If stored.ContainsKey(prop.Name) Then value.SerializedValue = stored(prop.Name)
            values.Add(value)
        Next
        Return values
    End Function

    Public Overrides Sub SetPropertyValues(ByVal context As SettingsContext, ByVal collection As SettingsPropertyValueCollection)
        Dim lines As New List(Of String)
        For Each value As SettingsPropertyValue In collection
            lines.Add(value.Name & "=" & CStr(value.SerializedValue))
        Next
        File.WriteAllLines(FileOf(context), lines)
    End Sub

    ''' <summary>
    ''' This member and all the delete, count and search members below throw NotSupportedException
    ''' in this stub, whereas SqlProfileProvider carries each of them out against its database.
    ''' </summary>
    Public Overrides Function DeleteProfiles(ByVal profiles As ProfileInfoCollection) As Integer
        Throw New NotSupportedException()
    End Function

    Public Overrides Function DeleteProfiles(ByVal usernames() As String) As Integer
        Throw New NotSupportedException()
    End Function

    Public Overrides Function DeleteInactiveProfiles(ByVal authenticationOption As ProfileAuthenticationOption, ByVal userInactiveSinceDate As Date) As Integer
        Throw New NotSupportedException()
    End Function

    Public Overrides Function GetNumberOfInactiveProfiles(ByVal authenticationOption As ProfileAuthenticationOption, ByVal userInactiveSinceDate As Date) As Integer
        Throw New NotSupportedException()
    End Function

    Public Overrides Function GetAllProfiles(ByVal authenticationOption As ProfileAuthenticationOption, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef totalRecords As Integer) As ProfileInfoCollection
        Throw New NotSupportedException()
    End Function

    Public Overrides Function GetAllInactiveProfiles(ByVal authenticationOption As ProfileAuthenticationOption, ByVal userInactiveSinceDate As Date, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef totalRecords As Integer) As ProfileInfoCollection
        Throw New NotSupportedException()
    End Function

    Public Overrides Function FindProfilesByUserName(ByVal authenticationOption As ProfileAuthenticationOption, ByVal usernameToMatch As String, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef totalRecords As Integer) As ProfileInfoCollection
        Throw New NotSupportedException()
    End Function

    Public Overrides Function FindInactiveProfilesByUserName(ByVal authenticationOption As ProfileAuthenticationOption, ByVal usernameToMatch As String, ByVal userInactiveSinceDate As Date, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef totalRecords As Integer) As ProfileInfoCollection
        Throw New NotSupportedException()
    End Function
End Class
