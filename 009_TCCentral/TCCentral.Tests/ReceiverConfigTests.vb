Imports TCCentral

'Tools > Configure Receiver against the stand-in receiver (stubs/UWTCReceiver, settings in its
'config.py): the settings are read into the dialog, changed there, written back and read again on
'the next open.
<Collection("TCCentral window")>
Public Class ReceiverConfigTests

    'The main window as the program starts it, connected to the stand-in by Tools > Manual Connect.
    Private Shared Function ConnectedWindow(ByVal rec As StandInReceiver) As frmMain
        Dim dir As String = Nothing
        Dim f = UiRunner.NewMainWindow(dir)
        f.ManualConnect(rec.Port)
        Assert.True(f.Connected)
        Return f
    End Function

    Private Shared Sub Done(ByVal f As frmMain)
        If f.sp.IsOpen Then f.sp.Close()
    End Sub

    'Runs body on the main window connected to a stand-in started with args; returns the stand-in's
    'log.
    Private Shared Function WithReceiver(ByVal args As String, ByVal body As Action(Of frmMain)) As String
        Using rec As New StandInReceiver(args)
            UiRunner.Run(Sub()
                             Dim f = ConnectedWindow(rec)
                             Try
                                 ' Done runs in Finally, so the port is closed even when an
                                 ' assertion in body fails.
                                 body(f)
                             Finally
                                 Done(f)
                             End Try
                         End Sub)
            Return rec.LogText()
        End Using
    End Function

    'Runs the menu item's handler; the receiver dialog goes to act, the message box's text is returned.
    Private Shared Function Configure(Of T As Form)(ByVal f As frmMain, ByVal act As Action(Of T)) As List(Of String)
        Dim msgs As New List(Of String)
        ' Both handlers are registered before the menu handler runs, because the receiver dialog
        ' and the message boxes are modal. The dialog is matched by its type T.
        Dim onDlg = UiRunner.OnForm(Function(x) TypeOf x Is T, Sub(x) act(CType(x, T)))
        ' The message box is recognised by its form type's name, and its text is read from the
        ' private msgbox_text field by reflection, since the form shows no readable Label for it.
        Dim onMsg = UiRunner.OnForm(Function(x) x.GetType().Name = "MessageBoxForm",
                                    Sub(x)
                                        msgs.Add(CStr(x.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(x)))
                                        UiRunner.ClickButton(x, "OK")
                                    End Sub)
        ' The menu item's Click handler is called directly rather than by clicking through the
        ' menu.
        f.ConfigureReceiverToolStripMenuItem_Click(f, EventArgs.Empty)
        ' Disposing the handlers stops them from catching forms opened by later calls.
        onDlg.Dispose()
        onMsg.Dispose()
        Return msgs
    End Function

    <Fact>
    Public Sub Rec4SettingsAreReadChangedWrittenAndReadBack()
        Dim log = WithReceiver("--type UWREC4 --firmware 110607 --output 4-20mA",
                               Sub(f)
                                   Assert.Equal(frmMain.REC_UW4, Receiver.Type)
                                   Dim shown As String = ""
                                   Dim msgs = Configure(Of dlgRec4)(f, Sub(d)
                                                                           ' The values the dialog loaded from the receiver are
                                                                           ' captured before anything is changed, so the first
                                                                           ' assert checks the read path alone.
                                                                           shown = String.Join("|", d.updnChannel.Value, d.updnAddress2.Value, d.cboUnits1.SelectedItem, d.lblSHL1.Text)
                                                                           ' Settings are changed on several channels and on
                                                                           ' the receiver-wide boxes, and OK writes all of
                                                                           ' them.
                                                                           d.updnAddress1.Value = 21
                                                                           d.cboUnits2.SelectedItem = "PSI"
                                                                           d.updnDecPlaces3.Value = 1
                                                                           d.updnSL3.Value = -12.5D
                                                                           d.updnSH3.Value = 250
                                                                           d.cboActivationMode4.SelectedIndex = 2
                                                                           d.cboOutput1.SelectedIndex = 1
                                                                           d.updnChannel.Value = 20
                                                                           d.updnRFAddress.Value = 4660
                                                                           d.OK_Button.PerformClick()
                                                                       End Sub)
                                   Assert.Equal("12|2|°F|20mA =", shown)      'the stand-in's settings ("F" is °F)
                                   Assert.Equal({"Receiver settings were written successfully."}, msgs)

                                   ' The cached channel properties and RF channel are reset, so
                                   ' the second open must read everything back from the receiver
                                   ' instead of reusing what the first dialog left.
                                   Rec4Chan = New RecChannelProperties(4) {}
                                   Receiver.RFChannel = ""
                                   Dim copied As String = ""
                                   msgs = Configure(Of dlgRec4)(f, Sub(d)
                                                                       ' Each value written on the first open is captured,
                                                                       ' then Copy is pressed and the clipboard text is
                                                                       ' kept for the checks below.
                                                                       shown = String.Join("|", d.updnAddress1.Value, d.cboUnits2.SelectedItem, d.updnSL3.Value, d.cboActivationMode4.SelectedItem, d.cboOutput1.SelectedIndex, d.updnChannel.Value)
                                                                       d.btnCopy.PerformClick()
                                                                       copied = Clipboard.GetText()
                                                                       d.Cancel_Button.PerformClick()
                                                                   End Sub)
                                   Assert.Equal("21|PSI|-12.5|Disabled|1|20", shown)
                                   ' Only the copy message appears. No "written successfully"
                                   ' message means Cancel sent nothing.
                                   Assert.Equal(copied & vbCrLf & "Has been copied to the clipboard.", msgs.Single())     'Cancel writes nothing
                                   Assert.Contains("Receiver Address:    4660", copied)
                                   Assert.Contains("Scale Low:           4mA =-12.5°F", copied)
                               End Sub)
        Assert.Contains("<- ADDR1 21 [receiver]", log)
    End Sub

    'An offset of 6 °C switched to °F would be 10.8, past the box's maximum of 10: it stops at 10.
    <Fact>
    Public Sub Rec4OffsetSwitchedToFahrenheitStopsAtTheMaximum()
        WithReceiver("--type UWREC4 --firmware 110607 --output 4-20mA",
                     Sub(f)
                         Dim shown As Decimal
                         Configure(Of dlgRec4)(f, Sub(d)
                                                      ' °C is selected first, so the 6 is entered as a
                                                      ' Celsius offset before the switch to °F converts
                                                      ' it.
                                                      d.rbCTc1.Checked = True
                                                      d.updnTCOS1.Value = 6
                                                      d.rbFTc1.Checked = True
                                                      shown = d.updnTCOS1.Value
                                                      d.Cancel_Button.PerformClick()
                                                  End Sub)
                         Assert.Equal(10D, shown)
                     End Sub)
    End Sub

    <Fact>
    Public Sub Rec5ChannelIsReadChangedWrittenAndReadBack()
        WithReceiver("--type MWREC9151 --modem 1 --firmware 100101 --output None",
                     Sub(f)
                         Assert.Equal(frmMain.REC_MW9151, Receiver.Type)
                         Dim shown As Boolean
                         Dim msgs = Configure(Of dlgRec5)(f, Sub(d)
                                                                 shown = d.btnChanB.Checked
                                                                 d.btnChanC.Checked = True
                                                                 d.OK_Button.PerformClick()
                                                             End Sub)
                         Assert.True(shown)
                         Assert.Equal({"Receiver settings were written successfully."}, msgs)

                         ' RFChannel is cleared so the second open shows what the receiver holds
                         ' after the write.
                         Receiver.RFChannel = ""
                         Dim copied As String = ""
                         msgs = Configure(Of dlgRec5)(f, Sub(d)
                                                      shown = d.btnChanC.Checked
                                                      d.btnCopy.PerformClick()
                                                      copied = Clipboard.GetText()
                                                      d.Cancel_Button.PerformClick()
                                                  End Sub)
                         Assert.True(shown)
                         ' The copied report shows channel C, confirming the write and the read
                         ' back.
                         Assert.Contains("RF Channel:          C", copied)
                         Assert.Equal(copied & vbCrLf & "Has been copied to the clipboard.", msgs.Single())
                     End Sub)
    End Sub

    'Copy after picking another channel, then Cancel: the receiver's channel stays the one read.
    <Fact>
    Public Sub Rec5CopyThenCancelKeepsTheChannel()
        WithReceiver("--type MWREC9151 --modem 1 --firmware 100101 --output None",
                     Sub(f)
                         Dim msgs = Configure(Of dlgRec5)(f, Sub(d)
                                                                 ' Channel A is picked and copied before Cancel, so
                                                                 ' the copy reflects the dialog's pick.
                                                                 d.btnChanA.Checked = True
                                                                 d.btnCopy.PerformClick()
                                                                 d.Cancel_Button.PerformClick()
                                                             End Sub)
                         ' The copy text shows the dialog's pick, A.
                         Assert.Contains("RF Channel:          A", msgs.Single())
                         Assert.Equal("B", Receiver.RFChannel)
                     End Sub)
    End Sub

    <Fact>
    Public Sub SilentReceiverIsReportedAndNoDialogOpens()
        Using rec As New StandInReceiver("--mute")
            UiRunner.Run(Sub()
                             ' A plain frmMain is built and its port opened by hand, with the
                             ' receiver type and channel count set as a connect would set them,
                             ' because connecting to a mute receiver fails.
                             Dim f As New frmMain
                             Try
                                 f.sp.PortName = rec.Port
                                 f.sp.Open()
                                 Receiver.Type = frmMain.REC_UW4
                                 Receiver.NumChannels = 4
                                 Dim opened As Boolean = False
                                 Dim msgs = Configure(Of dlgRec4)(f, Sub(d)
                                                                         opened = True
                                                                         d.Close()
                                                                     End Sub)
                                 ' Only the no-response message is shown.
                                 Assert.Equal({"Receiver failed to respond to +++."}, msgs)
                                 ' The receiver dialog never opens after the failed +++ exchange.
                                 Assert.False(opened)
                                 ' The window's SpEventsOk flag is still set after the failure.
                                 Assert.True(f.SpEventsOk)
                             Finally
                                 ' The port is closed and the form disposed in Finally, so this
                                 ' test leaves neither open behind it.
                                 f.sp.Close()
                                 f.Dispose()
                             End Try
                         End Sub)
        End Using
    End Sub

End Class
