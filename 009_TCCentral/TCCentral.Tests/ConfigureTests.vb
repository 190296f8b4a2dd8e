Imports TCCentral

''' <summary>
''' Collection puts every class carrying this name into one xUnit collection, whose tests run one at
''' a time; the tests here read and write the shared TD array, the window and My.Settings, which
''' tests running in parallel would overwrite under each other.
''' </summary>
<Collection("TCCentral window")>
Public Class ConfigureTests

    'The tile's Configure button opens the channel dialog; OK puts name, address and alarm on the
    'tile and into the channel configuration file.
    <Fact>
    Public Sub ConfigureButtonSetsTheChannel()
        UiRunner.Run(Sub()
                         ' NewMainWindow hands a directory back through dir; the tests in this
                         ' class leave it unused.
                         Dim dir As String = Nothing
                         Dim f = UiRunner.NewMainWindow(dir)
                         ' Channel 0 gets a reading before its tile's button is pressed.
                         UiRunner.Reading(f, 0, 75D, 70D)
                         ' The handler is registered before the click that opens the dialog; it
                         ' fills the dialog and presses OK, and the asserts after the click check
                         ' what OK did.
                         UiRunner.OnDialog(Of dlgConfigure)(Sub(d)
                                                               d.txtDescr.Text = "Oven"
                                                               d.chkHiAlarm.Checked = True
                                                               d.updnHiAlarm.Value = 300
                                                               d.OK_Button.PerformClick()
                                                           End Sub)
                         ' The button is a private field of the tile, so it is fetched by name and
                         ' clicked as a user would.
                         UiRunner.Field(Of Button)(f.tcc(0), "btnConfigure").PerformClick()
                         Assert.Equal("Oven", f.tcc(0).Description)
                         Assert.True(TD(0).Alarm.Hi.Enable)
                         Assert.Equal(300D, TD(0).Alarm.Hi.Value)
                         ' Blanking the description and calling GetSettings reloads the channels
                         ' from the channel configuration file, so Oven coming back shows OK wrote
                         ' it to the file, not only to TD.
                         TD(0).Descr = ""
                         GetSettings()
                         Assert.Equal("Oven", TD(0).Descr)
                         f.Dispose()
                     End Sub)
    End Sub

    'A process offset typed with one key and then the process units changed: the offset is
    'converted from what was typed (9 °F is 5 °C) and OK keeps it (in °F, the device's units), as it
    'keeps an ambient offset typed with one key.
    <Fact>
    Public Sub TypedOffsetFollowsAUnitsChange()
        UiRunner.Run(Sub()
                         Dim dir As String = Nothing
                         Dim f = UiRunner.NewMainWindow(dir)
                         UiRunner.Reading(f, 0, 75D, 70D)
                         Dim shown As Decimal
                         UiRunner.OnDialog(Of dlgConfigure)(Sub(d)
                                                               ' Text goes into the NumericUpDown's inner TextBox
                                                               ' instead of Value, so the 9 is still unvalidated
                                                               ' typed text when the units change, which is the
                                                               ' case under test.
                                                               d.updnProcOffset.Controls.OfType(Of TextBox).Single().Text = "9"
                                                               ' Setting SelectedItem in code does not raise
                                                               ' SelectionChangeCommitted, which WinForms raises
                                                               ' only for a user's choice; the protected
                                                               ' OnSelectionChangeCommitted is invoked through
                                                               ' reflection to act as that choice.
                                                               d.cboProcessUnits.SelectedItem = Wireless.Units.Celsius
                                                               GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(d.cboProcessUnits, {EventArgs.Empty})
                                                               ' Read after the units change: an offset is a
                                                               ' difference, so 9 °F becomes 9 × 5/9 = 5 °C with no
                                                               ' 32 subtracted.
                                                               shown = d.updnProcOffset.Value
                                                               ' Also left as typed text, so OK itself must take
                                                               ' the 3 in.
                                                               d.updnAmbOffset.Controls.OfType(Of TextBox).Single().Text = "3"
                                                               d.OK_Button.PerformClick()
                                                           End Sub)
                         UiRunner.Field(Of Button)(f.tcc(0), "btnConfigure").PerformClick()
                         Assert.Equal(5D, shown)
                         ' Stored in the device's °F: the 5 shown converts back to 9.
                         Assert.Equal(9D, TD(0).Offset.ProcValue)
                         Assert.Equal(3D, TD(0).Offset.AmbValue)
                         f.Dispose()
                     End Sub)
    End Sub

    'A channel whose address an earlier channel also holds opens with its own description, and OK
    'keeps it.
    <Fact>
    Public Sub SharedAddressKeepsTheChannelsDescription()
        UiRunner.Run(Sub()
                         Dim dir As String = Nothing
                         Dim f = UiRunner.NewMainWindow(dir)
                         ' Channel 3 is given channel 2's address; channel 2 comes first, so a
                         ' lookup by address that took the first match would show Kiln instead of
                         ' Oven.
                         TD(2).Descr = "Kiln"
                         TD(3).Descr = "Oven"
                         TD(3).Addr = TD(2).Addr
                         Dim shown As String = ""
                         UiRunner.OnDialog(Of dlgConfigure)(Sub(d)
                                                               shown = d.txtDescr.Text
                                                               d.OK_Button.PerformClick()
                                                           End Sub)
                         ' Configure_TCC opens the dialog for channel 3 directly, without its
                         ' tile's button.
                         f.Configure_TCC(3)
                         Assert.Equal("Oven", shown)
                         Assert.Equal("Oven", TD(3).Descr)
                         f.Dispose()
                     End Sub)
    End Sub

    'Picking the address of a channel shown in °C: Cancel leaves the edited channel's units as they
    'were; OK shows that channel's alarm in °C (its stored 212 °F is 100 °C) and stores 212 °F.
    <Fact>
    Public Sub PickedAddressBringsTheAlarmInThatChannelsUnits()
        UiRunner.Run(Sub()
                         Dim dir As String = Nothing
                         Dim f = UiRunner.NewMainWindow(dir)
                         UiRunner.Reading(f, 0, 75D, 70D)
                         UiRunner.Reading(f, 1, 75D, 70D)
                         ' Channel 0's tile shows °C while its stored alarm stays in °F: 212 °F is
                         ' (212 − 32) × 5/9 = 100 °C.
                         f.tcc(0).ProcessUnits = Wireless.Units.Celsius
                         f.tcc(0).Units = "°C"
                         TD(0).Alarm.Hi.Value = 212
                         UiRunner.OnDialog(Of dlgConfigure)(Sub(d)
                                                               ' Channel 0's address is picked in channel 1's
                                                               ' dialog and then cancelled, so channel 1 must keep
                                                               ' its °F.
                                                               d.updnAddress.Value = TD(0).Addr
                                                               d.Cancel_Button.PerformClick()
                                                           End Sub)
                         f.Configure_TCC(1)
                         Assert.Equal("°F", TD(1).Units)
                         Dim shown As Decimal
                         UiRunner.OnDialog(Of dlgConfigure)(Sub(d)
                                                               ' Picked again, this time read and kept with OK; the
                                                               ' alarm shown is channel 0's, in channel 0's °C.
                                                               d.updnAddress.Value = TD(0).Addr
                                                               shown = d.updnHiAlarm.Value
                                                               d.OK_Button.PerformClick()
                                                           End Sub)
                         f.Configure_TCC(1)
                         Assert.Equal(100D, shown)
                         ' Stored back in °F as 212, while the dialog showed 100.
                         Assert.Equal(212D, TD(1).Alarm.Hi.Value)
                         f.Dispose()
                     End Sub)
    End Sub

    'For a process input the UWPC dialog turns source and scale into slope and offset, which the
    'tile then uses; the IR dialog sets the channel's unit conversion.
    <Fact>
    Public Sub ProcessInputScalingAndIRUnits()
        UiRunner.Run(Sub()
                         Dim dir As String = Nothing
                         Dim f = UiRunner.NewMainWindow(dir)
                         ' Channel 1 is made a process input by giving it both the device type and
                         ' the TC type built from the same code "3".
                         f.tcc(1).DeviceType = Wireless.WirelessDevices.GetNewDeviceFromTCType("3")
                         f.tcc(1).TCType = "3"
                         UiRunner.OnDialog(Of dlgUWPCConfig)(Sub(d)
                                                                ' The scaling maps 4–20 mA onto 0–100: slope 100 /
                                                                ' (20 − 4) = 6.25 and offset 0 − 6.25 × 4 = −25,
                                                                ' shown to four places because of updnXferDPlaces.
                                                                d.cboSource.SelectedIndex = 3
                                                                d.chkCustomUnits.Checked = True
                                                                d.txtCustomUnits.Text = "GPM"
                                                                d.updnSL.Value = 0
                                                                d.updnSH.Value = 100
                                                                d.updnDPlaces.Value = 1
                                                                d.updnXferDPlaces.Value = 4
                                                                Assert.Equal("GPM = 6.2500 x mA + -25.0000", d.lblXfer.Text)
                                                                d.OK_Button.PerformClick()
                                                            End Sub)
                         ' btnIRGunC is chosen here; the channel's UnitConvert is expected to be 1
                         ' afterwards.
                         UiRunner.OnDialog(Of dlgOSConfig)(Sub(d)
                                                              d.btnIRGunC.Checked = True
                                                              d.OK_Button.PerformClick()
                                                          End Sub)
                         UiRunner.OnDialog(Of dlgConfigure)(Sub(d)
                                                               ' Both sub-dialogs are opened from inside the
                                                               ' configure dialog, so their handlers, registered
                                                               ' above, answer them before OK is pressed here.
                                                               d.btnUWPC.PerformClick()
                                                               d.btnIRGun.PerformClick()
                                                               d.OK_Button.PerformClick()
                                                           End Sub)
                         f.Configure_TCC(1)
                         ' The source index, slope, offset, places and units reach the channel and
                         ' tile only through OK of the outer dialog.
                         Assert.Equal(3, TD(1).cboSourceIdx)
                         Assert.Equal("I3 (4-20mA)", TD(1).SigSource)
                         Assert.Equal(6.25D, f.tcc(1).m)
                         Assert.Equal(-25D, f.tcc(1).b)
                         Assert.Equal(1D, f.tcc(1).DPlaces)
                         Assert.Equal("GPM", f.tcc(1).Units)
                         Assert.Equal(1, f.tcc(1).UnitConvert)
                         f.Dispose()
                     End Sub)
    End Sub

    'View > Channels: Hide Inactive hides the silent tiles only, Show All brings every tile back,
    'and a colour code reaches every tile and the settings.
    <Fact>
    Public Sub HideShowAndColourCodes()
        UiRunner.Run(Sub()
                         Dim dir As String = Nothing
                         Dim f = UiRunner.NewMainWindow(dir)
                         ' Only channel 2 receives a reading, so every other tile counts as
                         ' inactive.
                         UiRunner.Reading(f, 2, 75D, 70D)
                         ' mtsHideAll is the Hide Inactive item: it hides tile 3 and marks
                         ' TD(3).Hide, but leaves tile 2 showing.
                         UiRunner.Click(f, "mtsHideAll")
                         Assert.True(f.tcc(2).Visible)
                         Assert.False(f.tcc(3).Visible)
                         Assert.True(TD(3).Hide)
                         UiRunner.Click(f, "mtsShowAll")
                         Assert.True(f.tcc(3).Visible)
                         ' Show All clears Hide on each of the first 48 entries of TD.
                         Assert.True(TD.Take(48).All(Function(t) Not t.Hide))
                         ' mtsColorIEC stores code 1 in the TCColorCode setting and sets it on
                         ' each of the first 48 tiles.
                         UiRunner.Click(f, "mtsColorIEC")
                         Assert.Equal(1, Global.My.MySettings.Default.TCColorCode)
                         Assert.True(f.tcc.Take(48).All(Function(t) t.ColorCode = 1))
                         f.Dispose()
                     End Sub)
    End Sub

End Class
