Imports System.Diagnostics
Imports UWTC_Configurator

''' <summary>The rules the jobs rest on, and what the wizard does when the device falls short.</summary>
Public Class Faults

    ''' <summary>
    ''' The wizard ends the whole program on an unknown device, so it runs in a child process: the
    ''' test assembly itself under mono, with the Harness module as Main.
    ''' </summary>
    <Fact>
    Public Sub AnUnknownDeviceIsRefusedAndEndsTheProgram()
        Using device As New StandIn("UWXX9")
            ' CodeBase is a URI; LocalPath turns it into the file path that mono needs, quoted in
            ' case it has spaces.
            Dim info As New ProcessStartInfo("mono", StandIn.Quote(New Uri(GetType(Faults).Assembly.CodeBase).LocalPath))
            info.EnvironmentVariables("UWTC_TEST_PORT") = device.Port
            info.UseShellExecute = False
            ' Harness echoes each closed message box to stdout, so the refusal text is read from
            ' there.
            info.RedirectStandardOutput = True
            Using child = Process.Start(info)
                Dim output = child.StandardOutput.ReadToEnd()
                ' The wait is capped at 60 seconds, so a hang fails here instead of blocking the
                ' run.
                Assert.True(child.WaitForExit(60000))
                Assert.True(output.Contains("Unrecognized End Device."), output)
                ' Harness prints Still running only if NextStep returns, so its absence, together
                ' with exit code 0, shows that the program ended at the refusal.
                Assert.DoesNotContain("Still running", output)
                Assert.Equal(0, child.ExitCode)
            End Using
            ' The wizard sent nothing to the device beyond these three lines.
            Assert.Equal({"+++", "enq", "ATCN"}, device.Log().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries))
        End Using
    End Sub

    <Fact>
    Public Sub AReceiverIsSkipped()
        ' A receiver id fails at the link step, and no ATCN reaches the device.
        Using device As New StandIn("UWREC2"), run As New WizardRun(device.Port)
            run.NextStep(3)
            Assert.StartsWith("Unable to establish link", run.Description)
            Assert.Contains("Unable to establish a link with the end device.", String.Join("|", run.Boxes))
            Assert.DoesNotContain("ATCN", device.Log())
        End Using
    End Sub

    <Fact>
    Public Sub ASettingTheDeviceDoesNotAnswerStopsTheRead()
        ' --mute leaves INTERVAL unanswered, so the read stops on the options page with Next
        ' disabled, and the message box names the setting.
        Using device As New StandIn("UWTC2", "--mute INTERVAL"), run As New WizardRun(device.Port)
            run.ToOptions()
            Assert.StartsWith("Unable to read settings from end device.", run.Description)
            Assert.False(run.Wizard.btnNext.Enabled)
            Assert.Contains("End device failed to respond to INTERVAL.", String.Join("|", run.Boxes))
        End Using
    End Sub

    <Fact>
    Public Sub ALoggerThatDoesNotAnswerLOGAStopsTheRead()
        ' A logger's LOGA query fails the same way, with the box text prefixed by the read error.
        Using device As New StandIn("MWTCD868", "--mute LOGA"), run As New WizardRun(device.Port)
            run.ToOptions()
            Assert.StartsWith("Unable to read settings from end device.", run.Description)
            Assert.False(run.Wizard.btnNext.Enabled)
            Assert.Contains("Error reading settings from device: End device failed to respond to LOGA.", String.Join("|", run.Boxes))
        End Using
    End Sub

    <Fact>
    Public Sub AnHHF1000ValueOutOfRangeFallsBackToThePreset()
        ' 3E8 hex is 1000, which the test expects to be out of range for Connector Address, so the
        ' wizard shows the preset 1 and writes 1 back.
        Using device As New StandIn("HHF1000-PT", "--firmware 1.0.2.5 --set MY=3E8"), run As New WizardRun(device.Port)
            run.ToOptions()
            Assert.Contains("Invalid value for Connector Address, using default value.", String.Join("|", run.Boxes))
            Assert.Equal(1D, run.Wizard.updnAddress.Value)
            run.NextStep()
            Assert.Equal("1", device.Setting("modem", "MY"))
        End Using
    End Sub

    <Fact>
    Public Sub AHeaderPacketWithABadChecksumIsAskedForAgain()
        ' HEADER=1 corrupts one header packet; the wizard asks for it again and still reads both
        ' files, with 10 records in the first.
        Using device As New StandIn("MWTCD868", "--corrupt HEADER=1", DataLogging.TwoFiles), run As New WizardRun(device.Port)
            run.ToOptions()
            Dim files = run.Wizard.Connector.DataLogOptions.Files
            Assert.Equal(2, files.Count)
            Assert.Equal(10, CInt(files(0).RecordCount))
            Assert.Single(device.Log().Split({vbLf}, StringSplitOptions.None), "<15>")
        End Using
    End Sub

    <Fact>
    Public Sub AHeaderPacketBadThreeTimesEndsTheRead()
        ' Three bad header packets exhaust the retries and end the settings read.
        Using device As New StandIn("MWTCD868", "--corrupt HEADER=3", DataLogging.TwoFiles), run As New WizardRun(device.Port)
            run.ToOptions()
            Assert.StartsWith("Unable to read settings from end device.", run.Description)
            Assert.Contains("Invalid packet checksum.", String.Join("|", run.Boxes))
        End Using
    End Sub

    <Fact>
    Public Sub ADownloadIsCancelledAfterThreeBadChecksums()
        Dim csv = Path.Combine(Path.GetTempPath(), "uwtc-" & Guid.NewGuid().ToString("N") & ".csv")
        ' DLOAD=4 corrupts four download packets, one more than the three bad checksums that
        ' cancel the download.
        Using device As New StandIn("MWTCD915", "--corrupt DLOAD=4", DataLogging.TwoFiles), run As New WizardRun(device.Port)
            run.ToOptions()
            Assert.Equal("Invalid checksum", DataLogging.DownloadStatus(run, csv))
            ' Ten lines are only the CSV's header block, so no record was written before the
            ' cancel.
            Assert.Equal(10, File.ReadAllLines(csv).Length)
            Assert.Contains("<18>", device.Log())
        End Using
        File.Delete(csv)
    End Sub

    <Fact>
    Public Sub ADownloadToAFileThatCannotBeCreatedEnds()
        ' The guid folder is never created, so the CSV cannot be created either; with nothing
        ' written, no delete is needed afterwards.
        Dim csv = Path.Combine(Path.GetTempPath(), "uwtc-" & Guid.NewGuid().ToString("N"), "file.csv")
        Using device As New StandIn("MWTCD915", "", DataLogging.TwoFiles), run As New WizardRun(device.Port)
            run.ToOptions()
            ' The download's wait for its button to be enabled again is part of the check.
            Assert.Equal("Error: Can't create output file.", DataLogging.DownloadStatus(run, csv))
        End Using
    End Sub

    ''' <summary>The logger's 26-byte file header, multi-byte fields big-endian.</summary>
    <Fact>
    Public Sub AFileHeaderIsReadFromItsBytes()
        ' Worked values: bytes 8..11 (0,0,1,2) give 1×256+2 = 258; bytes 12..15 give 256+42 = 298;
        ' bytes 20..21 (1,244) give 500; bytes 23..24 (11,184) give 11×256+184 = 3000 millivolts,
        ' shown as 3.000. Byte 18 = 2 is the ProcessOnly record length.
        Dim header As New MWTCD.FileHeader(New Byte() {7, 30, 26, 3, 1, 8, 15, 59, 0, 0, 1, 2, 0, 0, 1, 42, 0, 20, 2, AscW("J"c), 1, 244, AscW("C"c), 11, 184, 0})
        Assert.Equal(7, CInt(header.Id))
        Assert.Equal(30, CInt(header.Interval))
        Assert.Equal(New DateTime(2026, 3, 1, 8, 15, 59), header.StartTime)
        Assert.Equal(258UI, header.FirstRecordAddress)
        Assert.Equal(298UI, header.CurrentRecordAddress)
        Assert.Equal(20, CInt(header.RecordCount))
        Assert.Same(MWTCD.RecordStyle.ProcessOnly, header.RecordStyle)
        ' 40 equals 298 − 258, and also 20 records of 2 bytes each.
        Assert.Equal(40, header.BytesUsed)
        Assert.Equal("J"c, header.TcType)
        Assert.Equal(500, CInt(header.RfAddress))
        Assert.Same(MWTCD.Units.C, header.LoggingUnits)
        Assert.Equal(String.Format("{0:0.000}", 3.0), header.BatteryVoltsDisplay)
    End Sub

End Class
