Imports UWTC_Configurator

''' <summary>One test per job of the wizard, each against the stand-in transmitter.</summary>
Public Class Jobs

    <Fact>
    Public Sub FindsAndIdentifiesTheTransmitter()
        Using device As New StandIn("UWTC2", "--firmware 2.10"), run As New WizardRun(device.Port)
            run.NextStep(3)
            Assert.StartsWith("Link to end device successfully established.", run.Description)
            Assert.Contains("UWTC-2 Connector", run.Description)
            Assert.Contains("Firmware Version:  2.10", run.Description)
            ' Identifying a UWTC-2 sends only these three lines to the device.
            Assert.Equal({"+++", "enq", "ATCN"}, device.Log().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries))
        End Using
    End Sub

    <Fact>
    Public Sub ReadsChangesAndSendsTheSettings()
        ' Modem values are hex: MY 1F4 = 500, CH D = 13 and ID 3332 = 13106, which the spin boxes
        ' show in decimal.
        Using device As New StandIn("UWTC2", "--set MY=1F4 --set TCTYPE=J --set INTERVAL=30 --set CH=D --set ID=3332"),
              run As New WizardRun(device.Port)
            run.ToOptions()
            Dim w = run.Wizard
            Assert.Equal(500D, w.updnAddress.Value)
            Assert.Equal("J", w.cboTC.Text)
            Assert.Equal("30", w.cboInterval.Text)
            Assert.Equal(13D, w.updnChannel.Value)
            Assert.Equal(13106D, w.updnPanId.Value)

            w.updnAddress.Value = 600
            w.cboTC.SelectedItem = "T"
            w.cboInterval.SelectedItem = "60"
            w.updnChannel.Value = 15
            w.updnPanId.Value = &H1234
            w.updnRFAddress.Value = 7
            run.NextStep()

            Assert.StartsWith("The UWTC-2 was successfully configured.", run.Description)
            Assert.Equal("Finish", w.btnNext.Text)
            ' Values are written back as hex: 600 = 2×256+88 = 258 hex, channel 15 = F, and pan id
            ' &H1234 = 1234.
            Assert.Equal("258", device.Setting("modem", "MY"))
            Assert.Equal("F", device.Setting("modem", "CH"))
            Assert.Equal("1234", device.Setting("modem", "ID"))
            Assert.Equal("7", device.Setting("modem", "DL"))
            Assert.Equal("1", device.Setting("modem", "SM"))
            Assert.Equal("T", device.Setting("settings", "TCTYPE"))
            Assert.Equal("60", device.Setting("settings", "INTERVAL"))
        End Using
    End Sub

    ''' <summary>The sensor option each device group has, chosen on the options page and sent.</summary>
    <Theory>
    <InlineData("UWRTD2", "WIRE", "2")>
    <InlineData("UWRTD2", "RTDTYPE", "1")>
    <InlineData("UWRTD2JNEMA", "WIRE", "2")>
    <InlineData("UWRTD2JNEMA", "RTDTYPE", "1")>
    <InlineData("UWTC2JNEMA", "TCTYPE", "T")>
    <InlineData("UWIR2NEMA", "E", "0.8")>
    <InlineData("UWPC2NEMA", "RANGE", "3")>
    <InlineData("MWTC915", "CHANNEL", "C")>
    Public Sub SendsTheSensorOptionOfEachGroup(ByVal id As String, ByVal setting As String, ByVal expected As String)
        ' Each row changes one option through its control, so a device with two options has two
        ' rows.
        Using device As New StandIn(id), run As New WizardRun(device.Port)
            run.ToOptions()
            Dim w = run.Wizard
            ' The control is picked from the setting under test; rb392 is expected to send RTDTYPE
            ' 1, and signal source index 3 to send RANGE 3.
            Select Case setting
                Case "WIRE" : w.rb2Wire.Checked = True
                Case "RTDTYPE" : w.rb392.Checked = True
                Case "TCTYPE" : w.cboTC.SelectedItem = "T"
                Case "E" : w.updnEmissivity.Value = 0.8D
                Case "RANGE" : w.cboSigSource.SelectedIndex = 3
                Case "CHANNEL" : w.btnChanC.Checked = True
            End Select
            run.NextStep()
            Assert.Contains("successfully configured", run.Description)
            Assert.Equal(expected, device.Setting("settings", setting))
        End Using
    End Sub

    ''' <summary>pH 2-point, pH single point and RTD 2-point calibration, and the factory restore.</summary>
    <Theory>
    <InlineData("rbCalProbeTwo", 5, "pH", "4.01,10.02")>
    <InlineData("rbCalProbeOne", 4, "pH", "10.02")>
    <InlineData("rbCalRTDTwo", 5, "RTD", "25,75")>
    <InlineData("rbRestoreCalpH", 2, "pH", "factory")>
    Public Sub Calibrates(ByVal choice As String, ByVal steps As Integer, ByVal probe As String, ByVal expected As String)
        ' Each row sets both points on the options page; the chosen radio button is found in
        ' pnlCalChoice by its name.
        Using device As New StandIn("UWPH2NEMA", "--set pH=7,8"), run As New WizardRun(device.Port)
            run.ToOptions()
            Dim w = run.Wizard
            w.updnLowPoint.Value = 4.01D
            w.updnHighPoint.Value = 10.02D
            run.NextStep()
            Assert.True(w.gbCalibrate.Visible)
            CType(w.pnlCalChoice.Controls(choice), RadioButton).Checked = True
            ' How many more Next clicks are needed depends on the choice: 5 for two-point, 4 for
            ' single point and 2 for the factory restore.
            run.NextStep(steps)
            Assert.Contains("successfully configured", run.Description)
            Assert.Contains("""" & probe & """: """ & expected & """", device.State())
        End Using
    End Sub

    ''' <summary>A number typed into a spin box, over what it held, is what the wizard sends.</summary>
    <Fact>
    Public Sub SendsTheNumbersTyped()
        Using device As New StandIn("UWPH2NEMA"), run As New WizardRun(device.Port)
            run.ToOptions()
            Dim w = run.Wizard
            ' One key typed over the selected text: the box's edit field gets the new text.
            w.updnRFAddress.Controls.OfType(Of TextBox).Single().Text = "7"
            run.NextStep()
            w.rbCalProbeOne.Checked = True
            run.NextStep()
            w.updnHighPoint.Controls.OfType(Of TextBox).Single().Text = "9"
            ' One click past the choice page plus these three makes the same four clicks a
            ' single-point run takes in Calibrates.
            run.NextStep(3)
            Assert.Contains("successfully configured", run.Description)
            Assert.Equal("7", device.Setting("modem", "DL"))
            Assert.Contains("""pH"": ""9""", device.State())
        End Using
    End Sub

    <Fact>
    Public Sub ConfiguresTheHHF1000()
        ' HHF1000 values are hex too: MY 1F = 31, INT 5 = 5.
        Using device As New StandIn("HHF1000-PT", "--set MY=1F --set INT=5"), run As New WizardRun(device.Port)
            run.NextStep(3)
            Assert.Contains("HHF1000 Transmitter", run.Description)
            Assert.Contains("Firmware Version:  1.00.0.0", run.Description)
            run.NextStep()
            Dim w = run.Wizard
            ' The interval box is taken as the one NumericUpDown in gbOptions that is neither the
            ' address box nor the emissivity box; Single fails if more than one matches.
            Dim interval = w.gbOptions.Controls.OfType(Of NumericUpDown).Single(Function(c) c IsNot w.updnAddress AndAlso c IsNot w.updnEmissivity)
            Assert.Equal(31D, w.updnAddress.Value)
            Assert.Equal(5D, interval.Value)
            w.updnAddress.Value = 42
            interval.Value = 30
            w.updnChannel.Value = 20
            run.NextStep()
            Assert.StartsWith("The HHF1000 was successfully configured.", run.Description)
            ' Values are sent as hex: 42 = 2A, channel 20 = 14, interval 30 = 1E.
            Assert.Equal("2A", device.Setting("modem", "MY"))
            Assert.Equal("14", device.Setting("modem", "CH"))
            Assert.Equal("1E", device.Setting("settings", "INT"))
        End Using
    End Sub

    ''' <summary>The repeater's receive (2.4 GHz) and transmit (915 or 868 MHz) sides.</summary>
    <Theory>
    <InlineData("UWTCRPT915", "DT", "B")>
    <InlineData("UWTCRPT868", "DH", "3")>
    Public Sub ConfiguresTheRepeater(ByVal id As String, ByVal addressRegister As String, ByVal expectedAddress As String)
        Using device As New StandIn(id, "--set MY=5 --set XID=1234 --set X" & addressRegister & "=3"), run As New WizardRun(device.Port)
            run.ToOptions()
            Dim w = run.Wizard
            Assert.Equal(5D, w.updnRFAddress.Value)
            Assert.Equal(&H1234, CInt(w.updnRFPanIdT.Value))
            w.updnRFAddress.Value = 6
            w.updnRFPanIdT.Value = 5000
            ' On the 868 row the address must stay 3, as read, so the test expects the transmit
            ' address box to be disabled there.
            If w.updnRFAddressT.Enabled Then
                w.updnRFChannelT.Value = 4
                w.updnRFAddressT.Value = 11
            End If
            run.NextStep()
            Assert.Contains("successfully configured", run.Description)
            Assert.Equal("6", device.Setting("modem", "MY"))
            ' 5000 decimal is 1388 hex; the 915 row's address 11 is written as B.
            Assert.Equal("1388", device.Setting("modem915", "ID"))
            Assert.Equal(expectedAddress, device.Setting("modem915", addressRegister))
            ' HP holds the transmit channel, which is set only on the 915 row.
            If id.EndsWith("915") Then Assert.Equal("4", device.Setting("modem915", "HP"))
        End Using
    End Sub

End Class
