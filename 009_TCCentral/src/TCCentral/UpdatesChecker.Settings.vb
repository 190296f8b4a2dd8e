Namespace My
Partial Friend NotInheritable Class MySettings

    ''' <summary>
    ''' Address of the release feed that Help > Check For Updates reads. It points at this
    ''' machine; a user.config entry points it elsewhere.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("http://localhost:8089/tc_central.xml")> _
    Public Property UpdatesFeedUrl() As String
        Get
            Return CType(Me("UpdatesFeedUrl"), String)
        End Get
        Set(ByVal value As String)
            Me("UpdatesFeedUrl") = value
        End Set
    End Property

    ''' <summary>
    ''' Mono saves a setting that still holds its default as empty, and the next start would read
    ''' that as the feed address: set to itself, the address is saved as it is.
    ''' </summary>
    Private Sub KeepUpdatesFeedUrl(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
        UpdatesFeedUrl = UpdatesFeedUrl
    End Sub

End Class
End Namespace
