Imports System.IO
Imports System.Text
Imports System.Threading
Imports TCCentral
Imports TCCentral.Wireless

'The stand-in receiver (stubs/UWTCReceiver) on a pseudo-terminal linked as a port name of its own;
'the ptyshim that lets Mono open it is preloaded by PtyShim.targets.
Friend NotInheritable Class StandInReceiver
    Implements IDisposable
    Private Shared seq As Integer
    Private ReadOnly proc As Process
    Friend ReadOnly Port As String
    Friend ReadOnly Log As String = Path.GetTempFileName()

    Friend Sub New(ByVal args As String, Optional ByVal port As String = Nothing)
        ' Without a given port, the name is the process id mod 1000 in three digits plus the next
        ' seq. For example, process 12345 and seq 1 give /dev/ttyUSB93451. Passing port reuses a
        ' name, as the reconnect test does.
        Me.Port = If(port, "/dev/ttyUSB9" & (Process.GetCurrentProcess().Id Mod 1000).ToString("000") & Interlocked.Increment(seq))
        ' The script is given the link name, the log path and a 0.3 period, followed by the test's
        ' own arguments.
        Dim psi As New ProcessStartInfo("python3", String.Format("""{0}"" --link {1} --log {2} --period 0.3 {3}",
                                        UiRunner.StubPath("UWTCReceiver/uwtc_receiver.py"), Me.Port, Log, args))
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        proc = Process.Start(psi)
        ' The constructor does not return until the script has printed a line, so callers can open
        ' Port straight away. If the script exits without output, ReadLine returns Nothing and
        ' construction still completes.
        proc.StandardOutput.ReadLine()  'the port's link is made
    End Sub

    Friend Function LogText() As String
        Return File.ReadAllText(Log)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The script is sent TERM with kill and given up to 3 seconds to exit before Process.Kill
        ' forces it.
        Process.Start("kill", "-TERM " & proc.Id).WaitForExit()
        If Not proc.WaitForExit(3000) Then proc.Kill()
        ' The log is gone after Dispose, so LogText must be called before it.
        File.Delete(Log)
    End Sub
End Class

<Collection("TCCentral window")>
Public Class ReceiverTests

    'A new main window (no receiver at its start); with a port, Tools > Auto Connect Receiver is
    'clicked with that port as the saved receiver port, which it tries first.
    Private Shared Function WindowOn(ByVal port As String) As frmMain
        Dim dir As String = Nothing
        Dim f = UiRunner.NewMainWindow(dir)
        If port IsNot Nothing Then
            ' The saved receiver port is set before Auto Connect is clicked, because that port is
            ' the one tried first.
            ReceiverPort = port
            UiRunner.Click(f, "mtsAutoConnect")
        End If
        Return f
    End Function

    Private Shared Sub Done(ByVal f As frmMain)
        If f.sp.IsOpen Then f.sp.Close()
    End Sub

    ''' <summary>
    ''' WaitFor pumps the message loop with 10 ms sleeps until cond holds or ms milliseconds pass.
    ''' It returns a final evaluation of cond, so a condition that became true on the last step
    ''' still counts.
    ''' </summary>
    Private Shared Function WaitFor(ByVal cond As Func(Of Boolean), ByVal ms As Integer) As Boolean
        Dim sw = Stopwatch.StartNew()
        While Not cond() AndAlso sw.ElapsedMilliseconds < ms
            Application.DoEvents()
            Thread.Sleep(10)
        End While
        Return cond()
    End Function

    Private Shared Function StatusText(ByVal f As frmMain, ByVal name As String) As String
        Return UiRunner.Field(Of ToolStripStatusLabel)(f, name).Text
    End Function

    'One sensor frame as the receiver sends it: the checksum is 255 minus the low byte of the sum of
    'bytes 3 to 14.
    Private Shared Function Frame(ByVal addr As Integer, ByVal letter As Char, ByVal proc As Integer, ByVal amb As Integer,
                                  Optional ByVal bat As Integer = 3100, Optional ByVal rssi As Integer = 40) As Byte()
        ' Address, battery, process and ambient values are each split into a high and a low byte.
        Dim b() As Byte = {126, 0, 12, 129, addr \ 256, addr Mod 256, rssi, 0, AscW(letter), (proc >> 8) And 255, proc And 255,
                           (amb >> 8) And 255, amb And 255, bat \ 256, bat Mod 256, 0}
        Dim sum As Integer = 0
        For i As Integer = 3 To 14
            sum += b(i)
        Next
        ' The checksum is computed per the comment above. For Frame(1, "K"c, 70, 700) with bat
        ' 3100 and rssi 40, bytes 3 to 14 sum to 545; the low byte is 33, so b(15) = 222.
        b(15) = 255 - (sum And 255)
        Return b
    End Function

    'Hands bytes to the receive path the way a debug packet reaches it.
    Private Shared Sub Feed(ByVal f As frmMain, ByVal ParamArray frames()() As Byte)
        ' ISO-8859-1 maps each byte 0 to 255 to the character of the same code, so the
        ' concatenated frames pass through the string unchanged.
        DebugPacket = Encoding.GetEncoding("ISO-8859-1").GetString(frames.SelectMany(Function(x) x).ToArray())
        IsDebugPacket = True
        ' With IsDebugPacket set, the DataReceived handler is called directly with no event args,
        ' which is how the bytes are handed to the receive path.
        f.sp_DataReceived(f.sp, Nothing)
    End Sub

    'Auto Connect probes the saved port and names the receiver from its enq reply;
    'Manual Connect to another port identifies an 868 MHz receiver by its modem and ID.
    <Fact>
    Public Sub AutoAndManualConnectIdentifyTheReceiver()
        UiRunner.Run(Sub()
                         Using rx4 As New StandInReceiver("--type UWREC4 --firmware 110607"),
                               rx5 As New StandInReceiver("--type MWREC8685 --modem 2 --output None")
                             ' This connection comes from Auto Connect on rx4's port, which
                             ' WindowOn saves before clicking.
                             Dim f = WindowOn(rx4.Port)
                             Try
                                 Assert.True(f.Connected, rx4.LogText())
                                 Assert.Equal(rx4.Port, StatusText(f, "lblStatus"))
                                 Assert.Equal("UWTC-REC4", StatusText(f, "lblReceiverName"))
                                 Assert.Equal(frmMain.REC_UW4, Receiver.Type)
                                 ' The UWREC4 reports modem 0 and has remote alarm support.
                                 Assert.Equal(0, Receiver.Modem)
                                 Assert.True(Receiver.RemoteAlarm)

                                 f.ManualConnect(rx5.Port)
                                 Assert.True(f.Connected)
                                 ' Manual Connect also replaces the saved receiver port with the
                                 ' new one.
                                 Assert.Equal(rx5.Port, ReceiverPort)
                                 Assert.Equal("MWTC-REC5-868", StatusText(f, "lblReceiverName"))
                                 Assert.Equal(2, Receiver.Modem)
                                 Assert.Equal(frmMain.REC_MW8685, Receiver.Type)
                             Finally
                                 Done(f)
                             End Try
                         End Using
                     End Sub)
    End Sub

    'Connect, failing: a port where nothing answers, and a receiver that does not answer OK to ATAP1.
    <Fact>
    Public Sub ConnectFailsWithoutAReceiverOrOnANotOkReply()
        UiRunner.Run(Sub()
                         Using mute As New StandInReceiver("--mute"), bad As New StandInReceiver("--fail ATAP1")
                             Dim f = WindowOn(Nothing)
                             Try
                                 f.ManualConnect(mute.Port)
                                 Assert.False(f.Connected)
                                 Assert.Equal("No Connection", StatusText(f, "lblStatus"))

                                 f.ManualConnect(bad.Port)
                                 Assert.False(f.Connected)
                                 ' After the not-OK reply the port is closed again.
                                 Assert.False(f.sp.IsOpen)
                                 Assert.Contains("ATAP1", bad.LogText())
                                 ' The log shows ATAP1 arrived but no ATWR followed, so a failed
                                 ' setup writes nothing to the receiver.
                                 Assert.DoesNotContain("ATWR", bad.LogText())
                             Finally
                                 Done(f)
                             End Try
                         End Using
                     End Sub)
    End Sub

    'Frames from the receiver reach the tiles of their addresses with the channel's offset,
    'signal and battery; a high alarm on a master channel blinks and turns the receiver's remote alarm
    'on; an IR gun's channel asks for its units (°C here) and shows the reading in °F.
    <Fact>
    Public Sub LiveFramesShowOnTheChannelTiles()
        UiRunner.Run(Sub()
                         Using rx As New StandInReceiver("--channel 1:K:72:705:3100:70 --channel 2:H:45:712:2900:40 --channel 3:O:20:0")
                             ' The IR gun dialog is allowed to show, and its handler is registered
                             ' before connecting because the dialog comes up while frames arrive.
                             Global.My.MySettings.Default.NoShowIRGunDlg = False
                             Dim askedIR As Boolean = False
                             UiRunner.OnDialog(Of dlgIRGun)(Sub(d)
                                                                askedIR = True
                                                                d.OK_Button.PerformClick()
                                                            End Sub)
                             Dim f = WindowOn(rx.Port)
                             Try
                                 ' Channel 1 gets an offset of 2 and a master high alarm at 70, so
                                 ' its reading of 72 shows as 74 and sets off the alarm.
                                 TD(0).Offset.ProcValue = 2
                                 TD(0).Alarm.Hi.Enable = True
                                 TD(0).Alarm.Hi.Value = 70
                                 TD(0).Alarm.Master = True
                                 ' Waiting continues until the offset reading is shown and the
                                 ' third channel's tile is active, which means frames for all
                                 ' three channels have arrived.
                                 Assert.True(WaitFor(Function() f.tcc(0).ProcessValue = 74 AndAlso f.tcc(2).Active, 5000))

                                 Assert.Equal("K", f.tcc(0).TCType)
                                 Assert.IsType(Of TemperatureDevice)(f.tcc(0).DeviceType)
                                 Assert.Equal("74 °F", f.tcc(0).lblProcess.Text)
                                 Assert.Equal(70.5D, f.tcc(0).AmbValue)
                                 Assert.Equal(60, f.tcc(0).Signal)
                                 Assert.Equal("Good", f.tcc(0).lblBatteryWeak.Text)
                                 Assert.True(f.tcc(0).BlinkProc)

                                 Assert.IsType(Of HumidityDevice)(f.tcc(1).DeviceType)
                                 Assert.Equal(45D, f.tcc(1).ProcessValue)
                                 Assert.Equal(100, f.tcc(1).Signal)
                                 Assert.Equal("Low", f.tcc(1).lblBatteryWeak.Text)
                                 Assert.False(f.tcc(1).BlinkProc)

                                 Assert.True(askedIR)
                                 Assert.Equal(frmMain.UCV_C_TO_F, TD(2).UnitConvert)
                                 ' With °C chosen in the IR gun dialog, a reading of 20 is
                                 ' converted to 20 * 1.8 + 32 = 68.
                                 Assert.Equal(68D, f.tcc(2).ProcessValue)

                                 Assert.True(WaitFor(Function() rx.LogText().Contains("remote alarm on"), 5000))
                             Finally
                                 Done(f)
                             End Try
                         End Using
                     End Sub)
    End Sub

    'Frame rules of the receive path: checksum, length, unknown address and letter, bytes before a
    'start byte, a frame split over two reads, the codes 9999 / 9997 / 9998, the data timeout.
    <Fact>
    Public Sub FramesAreCheckedAndSentinelsShow()
        UiRunner.Run(Sub()
                         Dim f = WindowOn(Nothing)
                         Try
                             Dim badSum = Frame(6, "K"c, 70, 700)
                             ' Flipping the checksum's lowest bit makes the sum check fail.
                             badSum(15) = CByte(badSum(15) Xor 1)
                             Dim badLen = Frame(7, "K"c, 70, 700)
                             ' The length byte is changed from 12 to 13.
                             badLen(2) = 13
                             ' All four bad frames arrive in one packet: a bad checksum for
                             ' address 6, a bad length for 7, unknown address 999, and unknown
                             ' letter Z for 8. Tiles are indexed by address minus 1.
                             Feed(f, badSum, badLen, Frame(999, "K"c, 70, 700), Frame(8, "Z"c, 70, 700))
                             Assert.False(f.tcc(5).Active)
                             Assert.False(f.tcc(6).Active)
                             Assert.False(f.tcc(7).Active)
                             ' Address 999 is still recorded as heard, but the frame with the
                             ' unknown letter is not.
                             Assert.True(f.EndDevices.Contains("999"))
                             Assert.False(f.EndDevices.Contains("8"))

                             Dim good = Frame(5, "p"c, 725, 700)
                             ' Stray bytes and a lone 126 come before the first 9 bytes of a valid
                             ' frame. Nothing shows until the rest of the frame arrives in the
                             ' next read.
                             Feed(f, New Byte() {1, 2, 126}, good.Take(9).ToArray())
                             Assert.False(f.tcc(4).Active)
                             Feed(f, good.Skip(9).ToArray())
                             ' The "p" reading 725 is shown in tenths, as 72.5.
                             Assert.Equal(72.5D, f.tcc(4).ProcessValue)

                             ' The process codes 9999 and 9997 show the open sensor text, which
                             ' blinks, and the no-calibration text, which does not.
                             Feed(f, Frame(1, "K"c, 9999, 700), Frame(2, "K"c, 9997, 700))
                             Assert.Equal(TC_Control.TXT_OPEN_SENSOR, f.tcc(0).lblProcess.Text)
                             Assert.True(f.tcc(0).BlinkProc)
                             Assert.Equal(TC_Control.TXT_NO_CAL, f.tcc(1).lblProcess.Text)
                             Assert.False(f.tcc(1).BlinkProc)
                             ' Code 9998 turns channel 1's tile off.
                             Feed(f, Frame(1, "K"c, 9998, 700))
                             Assert.False(f.tcc(0).Active)

                             ' Lowering TD(4).dto makes tile 5 go inactive within the wait, while
                             ' tile 2, heard earlier, stays active.
                             TD(4).dto = 1
                             Assert.True(WaitFor(Function() Not f.tcc(4).Active, 4000))
                             Assert.True(f.tcc(1).Active)
                         Finally
                             Done(f)
                         End Try
                     End Sub)
    End Sub

    'Find End Devices lists the transmitters the receive path heard, known address or not.
    <Fact>
    Public Sub FindEndDevicesListsTheTransmittersHeard()
        UiRunner.Run(Sub()
                         Dim f = WindowOn(Nothing)
                         Try
                             ' Address 300 has no channel tile, but it is still listed.
                             Feed(f, Frame(1, "K"c, 70, 700), Frame(300, "H"c, 40, 700))
                             Dim shown As New List(Of String)
                             UiRunner.OnForm(Function(x) x.Text = "On the Air",
                                             Sub(x)
                                                 ' Every Label on the dialog is collected in control
                                                 ' order, headers first.
                                                 shown.AddRange(UiRunner.AllControls(x).OfType(Of Label)().Select(Function(l) l.Text))
                                                 UiRunner.ClickButton(x, "OK")
                                             End Sub)
                             UiRunner.Click(f, "FindEndDevicesToolStripMenuItem")
                             ' The first row lists address 1 with its letter and its tile's
                             ' default description; index 7, the last-detected time, is skipped
                             ' because it changes from run to run.
                             Assert.Equal({"Address", "ID", "Description", "Last Detected", "1", "K", "Untitled 1"}, shown.Take(7))
                             ' Address 300 has an empty description because no channel belongs to
                             ' it.
                             Assert.Equal({"300", "H", ""}, shown.Skip(8).Take(3))
                         Finally
                             Done(f)
                         End Try
                     End Sub)
    End Sub

    'The debug packet timer feeds its frame for channel 1 through the receive path.
    <Fact>
    Public Sub DebugPacketTickShowsOnChannelOne()
        UiRunner.Run(Sub()
                         Dim f = WindowOn(Nothing)
                         Try
                             ' The timer's Tick handler is called directly instead of waiting for
                             ' the timer.
                             f.tmrDebugPacket_Tick(Nothing, EventArgs.Empty)
                             Assert.Equal("K", f.tcc(0).TCType)
                             Assert.Equal(72D, f.tcc(0).ProcessValue)
                             Assert.Equal(70.5D, f.tcc(0).AmbValue)
                             Assert.True(f.EndDevices.Contains("1"))
                         Finally
                             Done(f)
                         End Try
                     End Sub)
    End Sub

    'The receiver's port going away marks it lost; coming back connects it again.
    <Fact>
    Public Sub PortRemovalAndArrivalLoseAndFindTheReceiver()
        UiRunner.Run(Sub()
                         Dim port As String
                         Dim f As frmMain
                         Using rx As New StandInReceiver("")
                             port = rx.Port
                             f = WindowOn(port)
                             Assert.True(f.Connected)
                         End Using
                         Try
                             ' Within 4 seconds the window must notice that the port is gone and
                             ' show no connection.
                             Assert.True(WaitFor(Function() Not f.Connected, 4000))
                             Assert.Equal("No Connection", StatusText(f, "lblStatus"))
                             Using rx As New StandInReceiver("", port)
                                 Assert.True(WaitFor(Function() f.Connected, 10000))
                                 Assert.Equal(port, StatusText(f, "lblStatus"))
                             End Using
                         Finally
                             Done(f)
                         End Try
                     End Sub)
    End Sub

End Class
