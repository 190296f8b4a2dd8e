Imports System.Globalization
Imports System.Reflection
Imports UWTC_Configurator

''' <summary>The Data Logging Options window of an MWTCD logger, opened from the wizard.</summary>
Public Class DataLogging

    Friend Const TwoFiles As String =
        "[{""start"": ""2026-03-01T08:00:00"", ""interval"": 10, ""units"": ""F"", ""tc"": ""K"", ""records"": " &
        "[[700, 71.5], [701, 71.4], [702, 71.3], [703, 71.2], [704, 71.1], [705, 71.0], [706, -0.9], [707, -1.0], [-5, 70.5], [709, 70.4]]}, " &
        "{""start"": ""2026-03-02T09:30:00"", ""interval"": 60, ""units"": ""C"", ""tc"": ""J"", ""records"": [[20], [21]]}]"

    ''' <summary>Raises SelectionChangeCommitted as a user's choice in the list does.</summary>
    Friend Shared Sub Commit(ByVal box As ComboBox)
        ' Setting SelectedItem or SelectedIndex in code does not raise SelectionChangeCommitted,
        ' so the protected OnSelectionChangeCommitted is called through reflection to run the
        ' form's handler as a user's pick would.
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(box, {EventArgs.Empty})
    End Sub

    Friend Shared Sub OpenDataLoggingOptions(ByVal run As WizardRun, ByVal drive As Action(Of LoggingOptionsForm))
        ' OnDialog must be set before the click, because WizardRun's timer hands the Logging
        ' Options window to it once the window is open. Each callback in this file ends by
        ' clicking Close.
        run.OnDialog = Sub(form) drive(CType(form, LoggingOptionsForm))
        ' The button is found among the wizard's top-level controls by its caption.
        CType(run.ControlNamed("Data Logging Options"), Button).PerformClick()
    End Sub

    Friend Shared Sub Download(ByVal options As LoggingOptionsForm, ByVal file As String)
        options._uxFileName.Text = file
        options._uxDownloadFileButton.PerformClick()
        ' The download button is disabled while a download runs, so once it is enabled again the
        ' status label holds the final result. WaitFor fails the test if that takes over 30
        ' seconds.
        WizardRun.WaitFor(Function() options._uxDownloadFileButton.Enabled)
    End Sub

    ''' <summary>Downloads the listed file from the window, closes it and returns the status it showed.</summary>
    Friend Shared Function DownloadStatus(ByVal run As WizardRun, ByVal file As String) As String
        Dim status As String = ""
        OpenDataLoggingOptions(run,
            Sub(options)
                Download(options, file)
                ' Read before Close, while the window's controls still hold the result; the local
                ' is returned once the click that opened the window has returned.
                status = options._uxDownloadFileStatus.Text
                options._uxCloseButton.PerformClick()
            End Sub)
        Return status
    End Function

    <Fact>
    Public Sub EditsOptionsListsDownloadsAndDeletesFiles()
        Dim csv = Path.Combine(Path.GetTempPath(), "uwtc-" & Guid.NewGuid().ToString("N") & ".csv")
        ' MY is hex: 1F4 is 500, the transmitter address that the first file's details and CSV
        ' show.
        Using device As New StandIn("MWTCD915", "--set MY=1F4", TwoFiles), run As New WizardRun(device.Port)
            run.ToOptions()
            Dim listed As String = "", details As String = "", downloaded As String = "", afterDelete As String = ""
            OpenDataLoggingOptions(run,
                Sub(options)
                    listed = String.Join(",", options._uxFilesListBox.Items.Cast(Of Object))
                    ' These are the first file's details: 10 records, type K, address 500, both
                    ' temperatures since its records carry two values, and the 10 second interval.
                    details = String.Join("|", options._uxNumRecordsLabel.Text, options._uxTcTypeLabel.Text, options._uxRfAddressLabel.Text,
                                          options._uxIncludesAmbientLabel.Text, options._uxIntervalLabel.Text)
                    options._uxUnitsComboBox.SelectedItem = MWTCD.Units.C
                    Commit(options._uxUnitsComboBox)
                    options._uxDataComboBox.SelectedIndex = 1
                    Commit(options._uxDataComboBox)
                    Download(options, csv)
                    downloaded = options._uxDownloadFileStatus.Text
                    options._uxDeleteFilesButton.PerformClick()
                    'The status and the emptied list come from two callbacks: wait for both.
                    WizardRun.WaitFor(Function() options._uxDeleteFilesStatus.Text = "Complete" AndAlso
                                          options._uxFilesListBox.Items.Count = 1 AndAlso options._uxFilesListBox.Items(0).ToString() = "No Files")
                    afterDelete = String.Join(",", options._uxFilesListBox.Items.Cast(Of Object))
                    options._uxCloseButton.PerformClick()
                End Sub)

            Assert.Equal("File #1,File #2", listed)
            Assert.Equal("10|K|500|Process & Ambient Temperatures|10 seconds", details)
            Assert.Equal("Download complete", downloaded)
            Assert.Equal("No Files", afterDelete)
            Assert.Equal(0, run.Wizard.Connector.DataLogOptions.Files.Count)

            Dim culture = CultureInfo.CurrentCulture
            Dim start As New DateTime(2026, 3, 1, 8, 0, 0)
            Dim lines = File.ReadAllLines(csv)
            ' The CSV starts with ten lines: eight quoted name/value pairs from the first file's
            ' header, a blank line and the column headings. Dates and numbers use the current
            ' culture, so the expected text is built the same way.
            Assert.Equal({"""File ID"",""1""", """Transmitter Address"",""500""", """Thermocouple Type"",""K""",
                          """Start Time"",""" & start.ToString("F", culture) & """", """Interval (seconds)"",""10""",
                          """Number of Records"",""10""", """Units (degrees)"",""F""",
                          """Battery Voltage"",""" & String.Format("{0:0.000}", 3.012) & """", "",
                          """Date"",""Time"",""Process"",""Ambient"""}, lines.Take(10).ToArray())
            ' 20 lines are the 10 header lines plus the first file's 10 records.
            Assert.Equal(20, lines.Length)
            ' The tenth record is 9 intervals after the start: 9 × 10 s = 90 s.
            Dim last = start.AddSeconds(90)
            ' lines(10) is the first record: start date and time, process 700, and ambient 71.5
            ' with one decimal.
            Assert.Equal("""" & start.ToString("d", culture) & """,""" & start.ToString("T", culture) & """,""700"",""" & 71.5.ToString("0.0", culture) & """", lines(10))
            ' Only the end of the ninth record is checked; its negative process reading, -5, is
            ' written as it is.
            Assert.EndsWith(""",""-5"",""" & 70.5.ToString("0.0", culture) & """", lines(18))
            Assert.Equal("""" & last.ToString("d", culture) & """,""" & last.ToString("T", culture) & """,""709"",""" & 70.4.ToString("0.0", culture) & """", lines(19))

            ' The edited options are written with the other settings at the last step.
            run.NextStep()
            Assert.Contains("successfully configured", run.Description)
            Assert.Equal("C", device.Setting("settings", "LOGU"))
            Assert.Equal("0", device.Setting("settings", "RF"))
            Assert.Equal("1", device.Setting("settings", "LOGE"))
            Assert.Contains("""files"": 0", device.State())
        End Using
        File.Delete(csv)
    End Sub

    <Fact>
    Public Sub ADeleteInProgressAllowsNoSecondDeleteNorDownload()
        Using device As New StandIn("MWTCD915", "--mute ERASE", TwoFiles), run As New WizardRun(device.Port)
            run.ToOptions()
            Dim downloadWhileDeleting = True, enabledAfterError = False
            OpenDataLoggingOptions(run,
                Sub(options)
                    options._uxDeleteFilesButton.PerformClick()
                    ' A second click while the delete is pending must not send another ERASE.
                    options._uxDeleteFilesButton.PerformClick()
                    downloadWhileDeleting = options._uxDownloadFileButton.Enabled
                    WizardRun.WaitFor(Function() options._uxDeleteFilesStatus.Text = "Error.")
                    ' After the failure, both buttons must be usable again.
                    enabledAfterError = options._uxDeleteFilesButton.Enabled AndAlso options._uxDownloadFileButton.Enabled
                    options._uxCloseButton.PerformClick()
                End Sub)

            Assert.Single(device.Log().Split({vbLf}, StringSplitOptions.None), "ERASE")
            Assert.False(downloadWhileDeleting)
            Assert.True(enabledAfterError)
        End Using
    End Sub

End Class
