Imports System.IO
Imports System.Net
Imports System.Threading
Imports TCCentral

<Collection("TCCentral window")>
Public Class HelpTests

    'Help > About shows the program's name and version.
    <Fact>
    Public Sub AboutShowsNameAndVersion()
        UiRunner.Run(Sub()
                         Dim dir As String = Nothing
                         Dim f = UiRunner.NewMainWindow(dir)
                         Dim shown As String = Nothing
                         UiRunner.OnDialog(Of AboutBox1)(Sub(d)
                                                            shown = d.Text & "|" & d.LabelVersion.Text
                                                            d.OKButton.PerformClick()
                                                        End Sub)
                         UiRunner.Click(f, "mtsAbout")
                         'the name and version are those of the running program (under a test runner, the runner's)
                         Assert.Matches("^About .+\|Version \d+\.\d\d\.\d\d\.\d\d$", shown)
                         f.Dispose()
                     End Sub)
    End Sub

    'Help > Check For Updates reads the feed at the address the settings give (here a feed served
    'on this machine): a newer last item offers the download, whose address goes to the browser; an
    'empty title is no newer version.
    'A new user's default address still holds after the settings were saved at exit and read again
    'at the next start.
    <Theory>
    <InlineData("99.1.2.3", "New version available: 99.1.2.3", True, False)>
    <InlineData("", "This is the latest version.", False, False)>
    <InlineData("99.1.2.3", "New version available: 99.1.2.3", True, True)>
    Public Sub CheckForUpdatesReadsTheFeed(ByVal latest As String, ByVal status As String, ByVal offered As Boolean, ByVal secondStart As Boolean)
        Dim settings = Global.My.MySettings.Default
        Dim saved As String = Nothing
        Dim port = If(secondStart, New Uri(CStr(settings.Properties("UpdatesFeedUrl").DefaultValue)).Port, New Random().Next(20000, 40000))
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://localhost:" & port & "/")
        listener.Start()
        Dim server As New Thread(Sub()
                                     Try
                                         Dim ctx = listener.GetContext()
                                         Dim feed = "<?xml version=""1.0""?><rss version=""2.0""><channel><title>TC</title>" &
                                                    "<link>http://localhost:" & port & "/download/</link>" &
                                                    "<item><title>1.0.0.0</title></item><item><title>" & latest & "</title></item></channel></rss>"
                                         Dim bytes = Text.Encoding.UTF8.GetBytes(feed)
                                         ctx.Response.ContentType = "text/xml"
                                         ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
                                         ctx.Response.Close()
                                     Catch ex As HttpListenerException
                                     End Try
                                 End Sub)
        server.IsBackground = True
        server.Start()
        Try
            UiRunner.Run(Sub()
                             Dim dir As String = Nothing
                             'none saved yet: a new user's settings
                             If secondStart Then settings.Reload()
                             Dim f = UiRunner.NewMainWindow(dir)
                             If secondStart Then
                                 'saved at exit, read at the next start
                                 settings.Save()
                                 saved = SavedUserConfig()
                                 settings.Reload()
                             Else
                                 settings.UpdatesFeedUrl = "http://localhost:" & port & "/tc_central.xml"
                             End If
                             Dim seen As String = Nothing
                             Dim download As Boolean
                             UiRunner.OnDialog(Of UpdatesForm)(Sub(d)
                                                                  Dim sw = Diagnostics.Stopwatch.StartNew()
                                                                  'the checker's thread sets the status and then the button, each by its own Invoke
                                                                  While (d._uxStatus.Text.StartsWith("Checking") OrElse (offered AndAlso Not d._uxDownloadButton.Visible)) AndAlso sw.ElapsedMilliseconds < 10000
                                                                      Application.DoEvents()
                                                                  End While
                                                                  seen = d._uxStatus.Text
                                                                  download = d._uxDownloadButton.Visible
                                                                  If download Then
                                                                      Assert.Equal({"http://localhost:" & port & "/download/"}, BrowserLog(Sub() d._uxDownloadButton.PerformClick()))
                                                                  End If
                                                                  d.Close()
                                                              End Sub)
                             UiRunner.Click(f, "CheckForUpdatesToolStripMenuItem")
                             Assert.Equal(status, seen)
                             Assert.Equal(offered, download)
                             f.Dispose()
                         End Sub)
        Finally
            listener.Close()
            If saved IsNot Nothing Then
                File.Delete(saved)
                settings.Reload()
            End If
        End Try
    End Sub

    'Help > Technical Support > Phone shows the support numbers; both Online Manual items and
    'Technical Support > Online hand their own address to the browser, and no message shows.
    <Fact>
    Public Sub SupportItemsAnswer()
        UiRunner.Run(Sub()
                         Dim dir As String = Nothing
                         Dim f = UiRunner.NewMainWindow(dir)
                         Dim shown As New List(Of String)
                         UiRunner.OnMessage("OK", shown)
                         UiRunner.Click(f, "mtsPhone")
                         Dim tm = UiRunner.OnMessage("OK", shown)
                         Assert.Equal({"http://www.instruments-vendor.example/manuals/manualpdf/M4432.pdf"}, BrowserLog(Sub() UiRunner.Click(f, "mtsUWTCManual")))
                         Assert.Equal({"http://www.instruments-vendor.example/manuals/manualpdf/M4721.pdf"}, BrowserLog(Sub() UiRunner.Click(f, "mtsMWTCManual")))
                         Assert.Equal({"http://www.vendor.example/cservice/contactus.html"}, BrowserLog(Sub() UiRunner.Click(f, "mtsOnline")))
                         tm.Dispose()
                         Assert.Contains("1-800-555-0100", shown.Single())
                         f.Dispose()
                     End Sub)
    End Sub

    'Tools > Configure End Device starts the configurator program found beside the program.
    <Fact>
    Public Sub ConfigureEndDeviceStartsTheConfigurator()
        UiRunner.Run(Sub()
                         Dim dir As String = Nothing
                         Dim f = UiRunner.NewMainWindow(dir)
                         Dim before = ConfiguratorProcesses()
                         Dim shown As New List(Of String)
                         Dim tm = UiRunner.OnMessage("OK", shown)
                         UiRunner.Click(f, "ConfigureTransmitterToolStripMenuItem")
                         tm.Dispose()
                         Assert.Empty(shown)
                         Dim started As List(Of Integer) = Nothing
                         Dim sw = Diagnostics.Stopwatch.StartNew()
                         Do
                             started = ConfiguratorProcesses().Except(before).ToList()
                             Thread.Sleep(100)
                         Loop While started.Count = 0 AndAlso sw.ElapsedMilliseconds < 10000
                         For Each id In started
                             Process.GetProcessById(id).Kill()
                         Next
                         Assert.Single(started)
                         f.Dispose()
                     End Sub)
    End Sub

    'What the browser was handed while run ran: the stand-in (stubs/browser) put on PATH writes each
    'address to a log of its own, beside the program, so its line is waited for.
    Private Shared Function BrowserLog(ByVal run As Action) As String()
        Dim oldPath = Environment.GetEnvironmentVariable("PATH")
        Dim log = Path.GetTempFileName()
        Environment.SetEnvironmentVariable("PATH", UiRunner.StubPath("browser") & ":" & oldPath)
        Environment.SetEnvironmentVariable("BROWSER_LOG", log)
        Try
            run()
            Dim sw = Diagnostics.Stopwatch.StartNew()
            While File.ReadAllLines(log).Length = 0 AndAlso sw.ElapsedMilliseconds < 5000
                Thread.Sleep(20)
            End While
            Return File.ReadAllLines(log)
        Finally
            Environment.SetEnvironmentVariable("PATH", oldPath)
            Environment.SetEnvironmentVariable("BROWSER_LOG", Nothing)
            File.Delete(log)
        End Try
    End Function

    'The user.config the settings were last saved to (in the local application data folder).
    Private Shared Function SavedUserConfig() As String
        Dim local As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData))
        Return local.GetFiles("user.config", SearchOption.AllDirectories).OrderBy(Function(x) x.LastWriteTimeUtc).Last().FullName
    End Function

    Private Shared Function ConfiguratorProcesses() As List(Of Integer)
        Dim ids As New List(Of Integer)
        For Each d In Directory.GetDirectories("/proc")
            Dim id As Integer
            If Integer.TryParse(Path.GetFileName(d), id) Then
                Try
                    If File.ReadAllText(Path.Combine(d, "cmdline")).Contains("UWTC Configurator.exe") Then ids.Add(id)
                Catch ex As IOException
                Catch ex As UnauthorizedAccessException
                End Try
            End If
        Next
        Return ids
    End Function

End Class
