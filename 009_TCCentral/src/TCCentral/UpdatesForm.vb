' Shows the running assembly version, starts an UpdatesChecker when the form loads and turns its
' result into a status message and an optional download button. The checker's events arrive on its
' worker thread, so every control change goes through UpdateStatus or SetDownloadDisplay, which
' re-invoke themselves on the UI thread. Finished leads to a version comparison, while
' ErrorHappened only shows its message.
Namespace TCCentral
Friend Class UpdatesForm
    Private _updater As New UpdatesChecker
    Private _currentVersion As String = ""

    Private Delegate Sub UpdateStatusDelegate(ByVal message As String)
    Private Delegate Sub SetDownloadDisplayDelegate(ByVal show As Boolean)

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub UpdatesForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        _currentVersion = System.Reflection.Assembly.GetExecutingAssembly.GetName().Version.ToString()
        _uxRunningVersion.Text = String.Format("You are running version: {0}", _currentVersion)
        SetDownloadDisplay(False)
        UpdateStatus("Checking for updates...")

        ' Handlers are attached before Start so an early Finished or ErrorHappened is not lost.
        AddHandler _updater.ErrorHappened, AddressOf Updater_ErrorHappened
        AddHandler _updater.Finished, AddressOf Updater_Finished
        AddHandler _uxDownloadButton.Click, AddressOf DownloadButton_Click

        _updater.Start()
    End Sub

    Private Sub SetDownloadDisplay(ByVal show As Boolean)
        ' Invoke blocks the worker thread until the UI thread has run this method again with the
        ' same argument, where InvokeRequired is false and the control is changed directly.
        If _uxDownloadButton.InvokeRequired Then
            Dim ud As New SetDownloadDisplayDelegate(AddressOf SetDownloadDisplay)
            _uxDownloadButton.Invoke(ud, New Object() {show})
        Else
            _uxDownloadButton.Visible = show
        End If
    End Sub

    Private Sub UpdateStatus(ByVal message As String)
        If _uxStatus.InvokeRequired Then
            Dim us As New UpdateStatusDelegate(AddressOf UpdateStatus)
            _uxStatus.Invoke(us, New Object() {message})
        Else
            _uxStatus.Text = message
        End If
    End Sub

    Private Sub DownloadButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim link As Uri = Nothing
        ' Only absolute http, https or ftp links taken from the feed are handed to the shell;
        ' anything else, including an empty DownloadFolder, produces a status message instead.
        If Uri.TryCreate(_updater.DownloadFolder, UriKind.Absolute, link) AndAlso _
            (link.Scheme = Uri.UriSchemeHttp OrElse link.Scheme = Uri.UriSchemeHttps OrElse link.Scheme = Uri.UriSchemeFtp) Then
            Try
                System.Diagnostics.Process.Start(link.AbsoluteUri)
            Catch ex As System.ComponentModel.Win32Exception When Type.GetType("Mono.Runtime") IsNot Nothing
                ' Mono's shell start finds the desktop's URL opener (xdg-open) but does not run it.
                System.Diagnostics.Process.Start("xdg-open", link.AbsoluteUri)
            End Try
        Else
            UpdateStatus("Unable to open download link.")
        End If
    End Sub

    Private Sub Updater_ErrorHappened(ByVal message As String)
        UpdateStatus(message)
    End Sub

    Private Sub Updater_Finished()
        Dim latestVersion = _updater.LatestVersion

        If LatestIsNewer(_currentVersion, latestVersion) Then
            UpdateStatus(String.Format("New version available: {0}", latestVersion))
            SetDownloadDisplay(True)
        Else
            UpdateStatus("This is the latest version.")
        End If
    End Sub

    Private Function LatestIsNewer(ByVal currentVersion As String, ByVal latestVersion As String) As Boolean
        Dim cv As Version = New Version(currentVersion)
        Dim lv As Version = Nothing
        ' An empty or non-numeric feed title is no newer version.
        If Not Version.TryParse(latestVersion, lv) Then Return False

        Return (lv > cv)
    End Function
End Class
End Namespace
