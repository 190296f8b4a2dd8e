Imports TCCentral.Wireless

Namespace TCCentral
Public Class dlgConfigure

    Private mUnitsChannel As Integer

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ValidateSpinBoxes(Me)
        Dim device As Wireless.IDevice
        Dim fromUnits, toUnits As TCCentral.Wireless.Units

        ' Values are written straight into TD(EditChannel), so only these OK steps change the
        ' record.
        TD(EditChannel).Descr = txtDescr.Text
        TD(EditChannel).Addr = updnAddress.Value
        TD(EditChannel).Hide = chkHide.Checked
        TD(EditChannel).Alarm.Hi.Enable = chkHiAlarm.Checked
        TD(EditChannel).Alarm.Lo.Enable = chkLoAlarm.Checked
        TD(EditChannel).Alarm.Master = chkMasterAlarm.Checked
        TD(EditChannel).dto = updnDTO.Value
        ' The units of the channel whose address was picked, if one was, become the units recorded
        ' for the alarms and offsets.
        If mUnitsChannel <> EditChannel Then TD(EditChannel).Units = frmMain.tcc(mUnitsChannel).Units
        TD(EditChannel).Alarm.Units = TD(EditChannel).Units   'copy non-alarm control units to alarm units as default
        TD(EditChannel).Offset.Units = TD(EditChannel).Units  ' and offset units

        'Convert Process Values from UI
        device = frmMain.tcc(EditChannel).DeviceType

        ' With no device, the stored alarm and offset values are left unchanged and any edits to
        ' those boxes are dropped.
        If Not device Is Nothing Then

            toUnits = cboProcessUnits.SelectedItem
            fromUnits = device.DefaultProcessUnits
            ' The picked units are passed first and the device default second, the reverse of the
            ' load path, so the record always holds values in the device's default units.
            TD(EditChannel).Alarm.Lo.Value = device.ConvertProcessUnits(updnLoAlarm.Value, toUnits, fromUnits)
            TD(EditChannel).Alarm.Hi.Value = device.ConvertProcessUnits(updnHiAlarm.Value, toUnits, fromUnits)
            TD(EditChannel).Offset.ProcValue = device.ConvertProcessOffset(updnProcOffset.Value, toUnits, fromUnits)

            toUnits = cboAmbientUnits.SelectedItem
            fromUnits = device.DefaultAmbientUnits
            TD(EditChannel).Offset.AmbValue = device.ConvertAmbientOffset(updnAmbOffset.Value, toUnits, fromUnits)

        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgConfigure_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Mono draws no text in a right-aligned NumericUpDown: there they show left-aligned.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then
            updnAddress.TextAlign = HorizontalAlignment.Left
            updnDTO.TextAlign = HorizontalAlignment.Left
        End If

        ' The designer limits are lifted before any value is loaded, because unit conversion can
        ' produce values outside them, and setting a NumericUpDown Value outside Minimum..Maximum
        ' throws.
        updnLoAlarm.Minimum = Decimal.MinValue
        updnLoAlarm.Maximum = Decimal.MaxValue
        updnHiAlarm.Minimum = Decimal.MinValue
        updnHiAlarm.Maximum = Decimal.MaxValue
        updnProcOffset.Minimum = Decimal.MinValue
        updnProcOffset.Maximum = Decimal.MaxValue
        updnAmbOffset.Minimum = Decimal.MinValue
        updnAmbOffset.Maximum = Decimal.MaxValue

        Me.Text = "Configure Channel " & Format(EditChannel + 1)

        TD(EditChannel).Units = frmMain.tcc(EditChannel).Units  'save before SIF -assume NextTX unit is same
        TD(EditChannel).strCF = frmMain.tcc(EditChannel).UnitCF ' and unit label

        txtDescr.Text = TD(EditChannel).Descr

        'while we are at it... make sure addr does not exceed range (fix for SIF bug)
        If TD(EditChannel).Addr > updnAddress.Maximum Then TD(EditChannel).Addr = updnAddress.Maximum
        If TD(EditChannel).Addr < updnAddress.Minimum Then TD(EditChannel).Addr = updnAddress.Minimum
        ' When this changes the Value, updnAddress_ValueChanged runs and rewrites the other
        ' controls, so the fields set after this line are set again from this channel.
        updnAddress.Value = TD(EditChannel).Addr
        txtDescr.Text = TD(EditChannel).Descr
        mUnitsChannel = EditChannel

        chkHide.Checked = TD(EditChannel).Hide

        'while we are at it... make sure DTO does not exceed range (fix for SIF bug)
        If TD(EditChannel).dto > updnDTO.Maximum Then TD(EditChannel).dto = updnDTO.Maximum
        If TD(EditChannel).dto < updnDTO.Minimum Then TD(EditChannel).dto = updnDTO.Minimum
        updnDTO.Value = TD(EditChannel).dto

        ' FillUnitBoxes must run first, because the alarm and offset conversion reads the selected
        ' items of both unit boxes.
        FillUnitBoxes(EditChannel)
        FillGroupBoxControls()


    End Sub


    Private Sub FillGroupBoxControls()
        Dim DevType As String

        chkHiAlarm.Checked = TD(EditChannel).Alarm.Hi.Enable
        chkLoAlarm.Checked = TD(EditChannel).Alarm.Lo.Enable
        ' Only the control is disabled. The stored Master flag is still shown and saved on OK.
        chkMasterAlarm.Enabled = Receiver.RemoteAlarm     'disable Master alarm if receiver not setup
        chkMasterAlarm.Checked = TD(EditChannel).Alarm.Master

        DevType = frmMain.tcc(EditChannel).TCType

        Select Case DevType
            ' This is a string range, so any TCType that sorts between "0" and "3" matches, "25"
            ' as well as "2".
            Case "0" To "3"
                FormatAlarmOffsetControls(False, TD(EditChannel).Units)
            Case "A"
                FormatAlarmOffsetControls(True, "pH")
            Case "H"
                FormatAlarmOffsetControls(True, "%RH")
            Case Else
                FormatAlarmOffsetControls(True, TD(EditChannel).strCF)
        End Select

    End Sub

    Private Sub FormatAlarmOffsetControls(ByVal AmbEnable As Boolean, ByVal ProcUnits As String)
        'set some properties based on index
        updnProcOffset.DecimalPlaces = frmMain.tcc(EditChannel).DPlaces
        updnAmbOffset.DecimalPlaces = 1
        updnHiAlarm.DecimalPlaces = frmMain.tcc(EditChannel).DPlaces
        updnLoAlarm.DecimalPlaces = frmMain.tcc(EditChannel).DPlaces
        ' The step matches the precision, so with DPlaces = 2 each click moves the value by 0.01.
        updnProcOffset.Increment = 10 ^ -frmMain.tcc(EditChannel).DPlaces
        updnAmbOffset.Increment = 0.1
        updnHiAlarm.Increment = 10 ^ -frmMain.tcc(EditChannel).DPlaces
        updnLoAlarm.Increment = 10 ^ -frmMain.tcc(EditChannel).DPlaces

        lblAmbUnitsL.Enabled = AmbEnable
        cboAmbientUnits.Visible = AmbEnable
        updnAmbOffset.Enabled = AmbEnable
        lblAmbOffsetL.Enabled = AmbEnable


        ShowAlarmsAndOffsets(EditChannel)

    End Sub

    ''' <summary>
    ''' Shows the channel's stored alarms and offsets, held in its device's default units, in the
    ''' units selected in the unit boxes.
    ''' </summary>
    Private Sub ShowAlarmsAndOffsets(ByVal channel As Integer)
        Dim device As Wireless.IDevice
        Dim fromUnits, toUnits As TCCentral.Wireless.Units

        'convert from nv units to UI units
        device = frmMain.tcc(channel).DeviceType
        If Not device Is Nothing Then

            ' process units conversion
            toUnits = CType(cboProcessUnits.SelectedItem, Units)
            updnLoAlarm.Value = device.ConvertDefaultProcessUnits(TD(channel).Alarm.Lo.Value, toUnits)
            updnHiAlarm.Value = device.ConvertDefaultProcessUnits(TD(channel).Alarm.Hi.Value, toUnits)

            fromUnits = device.DefaultProcessUnits
            ' Offsets go through their own conversion method, separate from the absolute alarm
            ' values.
            updnProcOffset.Value = device.ConvertProcessOffset(TD(channel).Offset.ProcValue, fromUnits, toUnits)

            'ambient offset
            toUnits = CType(cboAmbientUnits.SelectedItem, Units)
            fromUnits = device.DefaultAmbientUnits
            updnAmbOffset.Value = device.ConvertAmbientOffset(TD(channel).Offset.AmbValue, fromUnits, toUnits)

        End If

    End Sub

    Private Sub chkLoAlarm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLoAlarm.CheckedChanged
        If chkLoAlarm.Checked Then
            updnLoAlarm.Enabled = True
        Else
            updnLoAlarm.Enabled = False
        End If
    End Sub

    Private Sub chkHiAlarm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHiAlarm.CheckedChanged
        If chkHiAlarm.Checked Then
            updnHiAlarm.Enabled = True
        Else
            updnHiAlarm.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' This also runs when Value is set in code, and the search includes this channel's own entry.
    ''' </summary>
    Private Sub updnAddress_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnAddress.ValueChanged

        Dim Found As Boolean = False
        Dim Addr As Decimal = updnAddress.Value
        Dim i As Integer

        'search ChannelData structs to see if address already exists
        For i = 0 To 47
            If TD(i).Addr = Addr Then
                Found = True
                Exit For
            End If
        Next

        If Not Found Then

            'clear all config info - assume all channels addresses
            txtDescr.Text = "Untitled " & (EditChannel + 1).ToString
            chkHide.Checked = False
            chkHiAlarm.Checked = False
            chkLoAlarm.Checked = False
            updnDTO.Value = 60
            updnHiAlarm.Value = 0
            updnLoAlarm.Value = 0
            updnProcOffset.Value = 0
            updnAmbOffset.Value = 0

            If cboProcessUnits.Items.Count > 0 Then cboProcessUnits.SelectedIndex = 0
            If cboAmbientUnits.Items.Count > 0 Then cboAmbientUnits.SelectedIndex = 0

        Else 'address exists

            txtDescr.Text = TD(i).Descr
            ' This equals the current Value, so it does not raise this handler again.
            updnAddress.Value = TD(i).Addr
            chkHide.Checked = TD(i).Hide
            chkHiAlarm.Checked = TD(i).Alarm.Hi.Enable
            chkLoAlarm.Checked = TD(i).Alarm.Lo.Enable
            ' The units are taken from the matched channel, and OK copies them to the alarm and
            ' offset units.
            mUnitsChannel = i  'save before SIF - assume NextTX unit is still the same
            updnDTO.Value = TD(i).dto
            updnHiAlarm.Value = TD(i).Alarm.Hi.Value
            updnLoAlarm.Value = TD(i).Alarm.Lo.Value
            updnProcOffset.Value = TD(i).Offset.ProcValue
            updnAmbOffset.Value = TD(i).Offset.AmbValue

            ' check to see if device has ambient probe, if not disable ambient alarm settings
            Dim device As Wireless.IDevice = frmMain.tcc(i).DeviceType
            If Not device Is Nothing Then
                lblAmbUnitsL.Enabled = device.HasAmbient
                cboAmbientUnits.Visible = device.HasAmbient
            End If

            ' The unit boxes are refilled from the matched channel's device.
            FillUnitBoxes(i)

            ShowAlarmsAndOffsets(i)

        End If

    End Sub

    Private Sub btnIRGun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIRGun.Click
        ' Show the dialog
        dlgOSConfig.ShowDialog()
    End Sub

    ''' <summary>
    ''' Only an OK result refreshes the alarm and offset controls, by reconverting the TD values.
    ''' </summary>
    Private Sub btnUWPC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUWPC.Click
        ' Show the dialog
        dlgUWPCConfig.ShowDialog()
        ' Check result
        If dlgUWPCConfig.DialogResult = Windows.Forms.DialogResult.OK Then
            ' Fill additional boxes
            FillGroupBoxControls()
            ' The units set there stand over those of an address picked before.
            mUnitsChannel = EditChannel
        End If
    End Sub

    Private Sub FillUnitBoxes(ByVal deviceIndex As Integer)
        Dim mTC As Wireless.IDevice
        mTC = frmMain.tcc(deviceIndex).DeviceType
        If Not mTC Is Nothing Then
            ' Fill process control unit combobox
            cboProcessUnits.Items.Clear()
            cboProcessUnits.Items.AddRange(mTC.ProcessUnitsList)
            ' Fill ambient control unit combobox
            cboAmbientUnits.Items.Clear()
            ' If a units list is empty, setting SelectedIndex = 0 below throws.
            cboAmbientUnits.Items.AddRange(mTC.AmbientUnitsList)
            ' If the units arent empty
            If Not frmMain.tcc(deviceIndex).ProcessUnits Is Units.None Then
                ' Select the units already chosen by user
                cboProcessUnits.SelectedItem = frmMain.tcc(deviceIndex).ProcessUnits
            Else
                ' Select first unit
                cboProcessUnits.SelectedIndex = 0
            End If
            If Not frmMain.tcc(deviceIndex).AmbientUnits Is Units.None Then
                ' Select the units already chosen by user
                cboAmbientUnits.SelectedItem = frmMain.tcc(deviceIndex).AmbientUnits
            Else
                ' Select first unit
                cboAmbientUnits.SelectedIndex = 0
            End If
        End If
    End Sub


    ''' <summary>
    ''' SelectionChangeCommitted fires only on user choice, so selections set in code never convert
    ''' the values a second time.
    ''' </summary>
    Private Sub cboProcessUnits_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProcessUnits.SelectionChangeCommitted
        ValidateSpinBoxes(Me)
        ' The old units must be read before the next line overwrites them. tcc is updated when the
        ' choice is committed, not when OK is pressed.
        Dim oldProcessUnits As Units = frmMain.tcc(EditChannel).ProcessUnits
        Dim newProcessUnits As Units = CType(cboProcessUnits.SelectedItem, Units)
        Dim mTC As Wireless.IDevice = frmMain.tcc(EditChannel).DeviceType  'in progress or locked
        frmMain.tcc(EditChannel).ProcessUnits = CType(cboProcessUnits.SelectedItem, Units)
        If Not mTC Is Nothing Then
            ConvertAlarmUI(mTC, oldProcessUnits, newProcessUnits)
            ConvertProcOffsetUI(mTC, oldProcessUnits, newProcessUnits)
        End If

    End Sub

    Private Sub cboAmbientUnits_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAmbientUnits.SelectionChangeCommitted
        ValidateSpinBoxes(Me)
        Dim oldAmbientUnits As Units = frmMain.tcc(EditChannel).AmbientUnits
        Dim newAmbientUnits As Units = CType(cboAmbientUnits.SelectedItem, Units)
        Dim mTC As Wireless.IDevice = frmMain.tcc(EditChannel).DeviceType  'in progress or locked

        frmMain.tcc(EditChannel).AmbientUnits = CType(cboAmbientUnits.SelectedItem, Units)
        If Not mTC Is Nothing Then
            ConvertAmbOffsetUI(mTC, oldAmbientUnits, newAmbientUnits)
        End If
    End Sub


    ''' <summary>
    ''' The displayed values are converted in place, keeping the same reading in the new units.
    ''' </summary>
    Private Sub ConvertAlarmUI(ByVal device As Wireless.IDevice, ByVal fromUnits As Units, ByVal toUnits As Units)
        updnLoAlarm.Value = device.ConvertProcessUnits(updnLoAlarm.Value, fromUnits, toUnits)
        updnHiAlarm.Value = device.ConvertProcessUnits(updnHiAlarm.Value, fromUnits, toUnits)
    End Sub



    Private Sub ConvertProcOffsetUI(ByVal device As Wireless.IDevice, ByVal fromUnits As Units, ByVal toUnits As Units)
        updnProcOffset.Value = device.ConvertProcessOffset(updnProcOffset.Value, fromUnits, toUnits)
    End Sub

    ''' <summary>
    ''' Has each NumericUpDown parse the number typed into it (its protected ValidateEditText), as
    ''' Windows does when the box loses focus: Mono's box misses a one-key number typed after it set
    ''' its own text, and its Value would still be the old one when OK or a units change reads it.
    ''' </summary>
    Private Sub ValidateSpinBoxes(ByVal parent As Control)
        For Each child As Control In parent.Controls
            If TypeOf child Is NumericUpDown Then
                GetType(NumericUpDown).GetMethod("ValidateEditText", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(child, Nothing)
            Else
                ValidateSpinBoxes(child)
            End If
        Next
    End Sub

    Private Sub ConvertAmbOffsetUI(ByVal device As Wireless.IDevice, ByVal fromUnits As Units, ByVal toUnits As Units)
        updnAmbOffset.Value = device.ConvertAmbientOffset(updnAmbOffset.Value, fromUnits, toUnits)
    End Sub

End Class
End Namespace
