' Moves settings for four channels between the stored Rec4Chan records and Receiver properties and
' this dialog's per-channel controls. On load, each channel's controls are filled, the scale panel
' that suits the receiver's output type is shown, and the hex radio settings are parsed into
' spinners. On OK the process runs in reverse: each channel is written back and the radio values
' are turned back into hex. Some fields are read or written only when the firmware code is at
' least a given value, and Cancel closes without writing anything.
Option Strict Off
Option Explicit On

Imports System.Globalization

Namespace TCCentral
Partial Public Class dlgRec4
    Inherits System.Windows.Forms.Form

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim cnt As Integer

        ' Each array is indexed by channel number 0 to 3, so the loop can reach the matching
        ' control for a channel through cnt.
        Dim updnAddr() As NumericUpDown = New NumericUpDown(3) {updnAddress1, updnAddress2, updnAddress3, updnAddress4}
        Dim chkUnits() As CheckBox = New CheckBox(3) {chkCustomUnits1, chkCustomUnits2, chkCustomUnits3, chkCustomUnits4}
        Dim txtUnits() As TextBox = New TextBox(3) {txtUnits1, txtUnits2, txtUnits3, txtUnits4}
        Dim cboUnits() As ComboBox = New ComboBox(3) {cboUnits1, cboUnits2, cboUnits3, cboUnits4}
        Dim cboOutput() As ComboBox = New ComboBox(3) {cboOutput1, cboOutput2, cboOutput3, cboOutput4}
        Dim updnASp() As NumericUpDown = New NumericUpDown(3) {updnAlarmSP1, updnAlarmSP2, updnAlarmSP3, updnAlarmSP4}
        Dim cboAMode() As ComboBox = New ComboBox(3) {cboActivationMode1, cboActivationMode2, cboActivationMode3, cboActivationMode4}
        Dim updnADB() As NumericUpDown = New NumericUpDown(3) {updnAlarmDB1, updnAlarmDB2, updnAlarmDB3, updnAlarmDB4}
        Dim updnCto() As NumericUpDown = New NumericUpDown(3) {updnTimeOut1, updnTimeOut2, updnTimeOut3, updnTimeOut4}
        Dim updnSl() As NumericUpDown = New NumericUpDown(3) {updnSL1, updnSL2, updnSL3, updnSL4}
        Dim updnSh() As NumericUpDown = New NumericUpDown(3) {updnSH1, updnSH2, updnSH3, updnSH4}
        Dim chkRem() As CheckBox = New CheckBox(3) {chkMasterRemoteChannel1, chkMasterRemoteChannel2, chkMasterRemoteChannel3, chkMasterRemoteChannel4}
        Dim updnTCOs() As NumericUpDown = New NumericUpDown(3) {updnTCOS1, updnTCOS2, updnTCOS3, updnTCOS4}

        DialogResult = System.Windows.Forms.DialogResult.OK

        For cnt = 0 To 3
            Rec4Chan(cnt).Addr = Convert.ToInt32(updnAddr(cnt).Value)

            ' When the custom box is checked, the typed text wins and the combo choice is ignored.
            ' Otherwise the selected combo item is stored as the units text.
            If chkUnits(cnt).Checked Then
                Rec4Chan(cnt).ProcUnits = txtUnits(cnt).Text
            Else
                'generate proper text for units
                Rec4Chan(cnt).ProcUnits = cboUnits(cnt).SelectedItem
            End If

            ' The third activation mode is not stored as its own index. It is saved as mode 1 with
            ' the fixed value 32000, and the set point spinner is ignored.
            If cboAMode(cnt).SelectedIndex = 2 Then
                Rec4Chan(cnt).AValue = 32000
                Rec4Chan(cnt).AMode = 1
            Else
                Rec4Chan(cnt).AValue = updnASp(cnt).Value
                Rec4Chan(cnt).AMode = cboAMode(cnt).SelectedIndex
            End If
            ' FtoC is forced to 1 for every channel, whatever the dialog shows.
            Rec4Chan(cnt).FtoC = 1

            Rec4Chan(cnt).ADB = updnADB(cnt).Value
            Rec4Chan(cnt).Cto = Convert.ToInt32(updnCto(cnt).Value)
            Rec4Chan(cnt).ScaleLow = updnSl(cnt).Value
            Rec4Chan(cnt).ScaleHigh = updnSh(cnt).Value

            ' The firmware codes are strings, so this comparison goes character by character. For
            ' six-digit codes it orders the same way as the numbers. On older firmware the
            ' existing TcOffset is left unchanged.
            If Receiver.Firmware >= "091210" Then
                Rec4Chan(cnt).TcOffset = updnTCOs(cnt).Value
            End If

            If chkRem(cnt).Checked Then
                Rec4Chan(cnt).ARemote = 1
            Else
                Rec4Chan(cnt).ARemote = 0
            End If

            'Added ambient temperature output checking in Radio Firmware 110607
            If Receiver.Firmware >= "110607" Then
                ' Index 0 maps to False and any other selection maps to True. Older firmware
                ' always stores False, whatever is selected.
                Rec4Chan(cnt).OutputAmbient = IIf(cboOutput(cnt).SelectedIndex = 0, False, True)
            Else
                Rec4Chan(cnt).OutputAmbient = False
            End If
        Next cnt

        ' The four radio buttons record, for each channel, whether the offset is entered in °C.
        ' They are written only on firmware that supports the offset.
        If Receiver.Firmware >= "091210" Then
            My.Settings.TcOsDegC1 = rbCTc1.Checked
            My.Settings.TcOsDegC2 = rbCTc2.Checked
            My.Settings.TcOsDegC3 = rbCTc3.Checked
            My.Settings.TcOsDegC4 = rbCTc4.Checked
        End If

        ' Spinner values are stored as hex text. For example, 26 becomes "1A". The load handler
        ' parses them back with HexNumber, so the two steps round-trip.
        Receiver.RFChannel = Hex(Val(updnChannel.Value))
        Receiver.RFPanId = Hex(Val(updnPanId.Value))
        Receiver.RFAddress = Hex(Val(updnRFAddress.Value))

        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Only the dialog result is set here. No Rec4Chan or Receiver field is changed, so edits
        ' are discarded.
        DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Close()
    End Sub

    Private Sub dlgRec4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cnt As Integer

        Dim pnlScaleB() As Panel = New Panel(3) {pnlScaleB1, pnlScaleB2, pnlScaleB3, pnlScaleB4}
        Dim pnlScaleTC() As Panel = New Panel(3) {pnlScaleTC1, pnlScaleTC2, pnlScaleTC3, pnlScaleTC4}
        Dim grpCalc() As GroupBox = New GroupBox(3) {grpCalculator1, grpCalculator2, grpCalculator3, grpCalculator4}
        Dim grpXfer() As GroupBox = New GroupBox(3) {grpXferFunctions1, grpXferFunctions2, grpXferFunctions3, grpXferFunctions4}
        Dim chkUnits() As CheckBox = New CheckBox(3) {chkCustomUnits1, chkCustomUnits2, chkCustomUnits3, chkCustomUnits4}
        Dim txtUnits() As TextBox = New TextBox(3) {txtUnits1, txtUnits2, txtUnits3, txtUnits4}

        lblVersion.Text = String.Format("Version {0}.{1:00}.{2:00}.{3:00}", My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build, My.Application.Info.Version.Revision)

        lblModelNumber.Text = Receiver.Name
        lblFirmware.Text = Receiver.Firmware
        lblHardware.Text = "A"
        lblAnalogOutput.Text = Receiver.Output
        lblRemoteAlarm.Text = "Yes"
        lblRemoteActivate.Text = "Yes"

        For cnt = 0 To 3
            ' An empty units string defaults to "F" before the controls are filled from the
            ' record.
            If Rec4Chan(cnt).ProcUnits = vbNullString Then Rec4Chan(cnt).ProcUnits = "F"

            ' ShowScalePanel updates all four channels, so each pass of the loop repeats the same
            ' layout. A "TC-K" output also hides the calculator and transfer-function groups.
            If Receiver.Output = "TC-K" Then
                ShowScalePanel(SCALE_PNL_TC)
                grpCalc(cnt).Visible = False
                grpXfer(cnt).Visible = False
            Else
                ShowScalePanel(SCALE_PNL_B)
                grpCalc(cnt).Visible = True
                grpXfer(cnt).Visible = True
            End If

            ' Filling the units list before FillControls means the list items exist before the
            ' channel's stored values are put into its controls.
            FillCboUnits(cnt)
            chkUnits(cnt).Visible = True
            txtUnits(cnt).Visible = True
            FillControls(cnt)

            UpdateXferFunctions(cnt)
        Next cnt

        'Convert Hex values to Long
        updnChannel.Value = Convert.ToDecimal(Long.Parse(Receiver.RFChannel, NumberStyles.HexNumber))
        updnPanId.Value = Convert.ToDecimal(Long.Parse(Receiver.RFPanId, NumberStyles.HexNumber))
        updnRFAddress.Value = Convert.ToDecimal(Long.Parse(Receiver.RFAddress, NumberStyles.HexNumber))

        ' This is set only after every channel and radio spinner has been filled.
        FormLoaded = True
    End Sub

    ''' <summary>
    ''' Both panels are placed at the same position and size, so they overlap and only one is
    ''' visible at a time. Any value other than the two constants leaves the panels unchanged.
    ''' </summary>
    Private Sub ShowScalePanel(ByVal Panel As Integer)
        Dim cnt As Integer

        Dim pnlScaleB() As Panel = New Panel(3) {pnlScaleB1, pnlScaleB2, pnlScaleB3, pnlScaleB4}
        Dim pnlScaleTC() As Panel = New Panel(3) {pnlScaleTC1, pnlScaleTC2, pnlScaleTC3, pnlScaleTC4}

        For cnt = 0 To 3
            Select Case Panel
                Case SCALE_PNL_B
                    pnlScaleB(cnt).Left = 6
                    pnlScaleB(cnt).Top = 19
                    pnlScaleB(cnt).Width = 228
                    pnlScaleB(cnt).Height = 106
                    pnlScaleB(cnt).Visible = True
                    pnlScaleTC(cnt).Visible = False
                Case SCALE_PNL_TC
                    pnlScaleTC(cnt).Left = 6
                    pnlScaleTC(cnt).Top = 19
                    pnlScaleTC(cnt).Width = 228
                    pnlScaleTC(cnt).Height = 106
                    pnlScaleTC(cnt).Visible = True
                    pnlScaleB(cnt).Visible = False
            End Select
        Next cnt
    End Sub

End Class
End Namespace
