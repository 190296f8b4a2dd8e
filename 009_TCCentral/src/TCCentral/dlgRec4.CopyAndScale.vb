' Builds the receiver dialog's copy-to-clipboard summary and keeps each of its four channels'
' scaling, unit, notation and alarm-precision controls consistent. Every channel has a parallel
' set of controls, so most handlers come in four copies that differ only in control suffix and in
' the index 0–3 passed on. Most handlers recalculate through UpdateXferFunctions only once
' FormLoaded is True, so values set while the form is being filled do not trigger recalculation.
' The scale handlers keep scale high strictly above scale low, and the decimal-place handlers
' round paired values to a new precision before reformatting them.
Imports System.Math

Namespace TCCentral
Partial Public Class dlgRec4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes a header block of receiver-wide values, then a table with one tab-separated column
    ''' per channel and one field per line, copies it to the clipboard and shows it in a message
    ''' box.
    ''' </summary>
    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        'copy receiver info to clipboard
        Dim Channels(3) As NumericUpDown
        Dim OverideUnits(3) As CheckBox
        Dim SelectUnits(3) As ComboBox
        Dim ActivationMode(3) As ComboBox
        Dim TextUnits(3) As TextBox
        Dim SL(3) As NumericUpDown
        Dim SH(3) As NumericUpDown
        Dim VMA(3) As NumericUpDown
        Dim MA(3) As NumericUpDown
        Dim [TO](3) As NumericUpDown
        Dim MRC(3) As CheckBox
        Dim SLU(3) As Label
        Dim SHU(3) As Label
        Dim SLL(3) As Label
        Dim SHL(3) As Label
        Dim U1VMA(3) As Label
        Dim U2VMA(3) As Label
        Dim txt As String = ""
        txt = "TC Central Version:  " & _
            String.Format("{0}.{1:00}.{2:00}.{3:0000}", My.Application.Info.Version.Major, My.Application.Info.Version.Minor, _
            My.Application.Info.Version.Build, My.Application.Info.Version.Revision) & vbCrLf
        txt = txt & "Model Number:        " & lblModelNumber.Text & vbCrLf
        txt = txt & "Firmware Version:    " & lblFirmware.Text & vbCrLf
        txt = txt & "Hardware Revision:   " & lblHardware.Text & vbCrLf
        txt = txt & "Analog Output:       " & lblAnalogOutput.Text & vbCrLf
        txt = txt & "Remote Alarm:        " & lblRemoteAlarm.Text & vbCrLf
        txt = txt & "Remote Alarm Act.:   " & lblRemoteActivate.Text & vbCrLf
        txt = txt & "RF Channel:          " & updnChannel.Value.ToString & vbCrLf
        txt = txt & "Network ID:          " & updnPanId.Value.ToString & vbCrLf
        txt = txt & "Receiver Address:    " & updnRFAddress.Value.ToString & vbCrLf
        txt &= vbCrLf
        Channels(0) = updnAddress1
        Channels(1) = updnAddress2
        Channels(2) = updnAddress3
        Channels(3) = updnAddress4
        OverideUnits(0) = chkCustomUnits1
        OverideUnits(1) = chkCustomUnits2
        OverideUnits(2) = chkCustomUnits3
        OverideUnits(3) = chkCustomUnits4
        TextUnits(0) = txtUnits1
        TextUnits(1) = txtUnits2
        TextUnits(2) = txtUnits3
        TextUnits(3) = txtUnits4
        SelectUnits(0) = cboUnits1
        SelectUnits(1) = cboUnits2
        SelectUnits(2) = cboUnits3
        SelectUnits(3) = cboUnits4
        MA(0) = updnAlarmSP1
        MA(1) = updnAlarmSP2
        MA(2) = updnAlarmSP3
        MA(3) = updnAlarmSP4
        ActivationMode(0) = cboActivationMode1
        ActivationMode(1) = cboActivationMode2
        ActivationMode(2) = cboActivationMode3
        ActivationMode(3) = cboActivationMode4
        MRC(0) = chkMasterRemoteChannel1
        MRC(1) = chkMasterRemoteChannel2
        MRC(2) = chkMasterRemoteChannel3
        MRC(3) = chkMasterRemoteChannel4
        VMA(0) = updnAlarmDB1
        VMA(1) = updnAlarmDB2
        VMA(2) = updnAlarmDB3
        VMA(3) = updnAlarmDB4
        [TO](0) = updnTimeOut1
        [TO](1) = updnTimeOut2
        [TO](2) = updnTimeOut3
        [TO](3) = updnTimeOut4
        SLL(0) = lblSLL1
        SLL(1) = lblSLL2
        SLL(2) = lblSLL3
        SLL(3) = lblSLL4
        SL(0) = updnSL1
        SL(1) = updnSL2
        SL(2) = updnSL3
        SL(3) = updnSL4
        SLU(0) = lblSLUnits1
        SLU(1) = lblSLUnits2
        SLU(2) = lblSLUnits3
        SLU(3) = lblSLUnits4
        SHL(0) = lblSHL1
        SHL(1) = lblSHL2
        SHL(2) = lblSHL3
        SHL(3) = lblSHL4
        SH(0) = updnSH1
        SH(1) = updnSH2
        SH(2) = updnSH3
        SH(3) = updnSH4
        SHU(0) = lblSHUnits1
        SHU(1) = lblSHUnits2
        SHU(2) = lblSHUnits3
        SHU(3) = lblSHUnits4
        U1VMA(0) = lblVMA2Unit1
        U1VMA(1) = lblVMA2Unit2
        U1VMA(2) = lblVMA2Unit3
        U1VMA(3) = lblVMA2Unit4
        U2VMA(0) = lblUnit2VMA1
        U2VMA(1) = lblUnit2VMA2
        U2VMA(2) = lblUnit2VMA3
        U2VMA(3) = lblUnit2VMA4
        ' Sections is reset for each channel, so after the loop it holds the row count of channel
        ' 4 only. That count also fits the other columns, because the Receiver.Output test gives
        ' the same branch for every channel.
        Dim Sections As Integer = 0
        Dim i As Integer
        ' Upper bounds are inclusive, so this array is 5 by 33. Only channel rows 0–3 and field
        ' columns 0–12 are filled. Entries start as Nothing, and VB string concatenation treats
        ' Nothing as empty, so each first &= or & yields just the appended text.
        Dim SectionInfo(4, 32) As String
        For i = 0 To 3
            Sections = 0
            ' Field 0 is the column heading, e.g. "CHANNEL 1:" for i = 0.
            SectionInfo(i, Sections) &= "CHANNEL " & (i + 1).ToString & ":"
            Sections = Sections + 1
            SectionInfo(i, Sections) = SectionInfo(i, Sections) & "Address:             " & Channels(i).Value.ToString
            Sections = Sections + 1
            ' When custom units are ticked, the free-text unit is reported. Otherwise the list
            ' selection is reported.
            If OverideUnits(i).Checked = True Then
                SectionInfo(i, Sections) = SectionInfo(i, Sections) & "Process Units:       " & TextUnits(i).Text
            Else
                SectionInfo(i, Sections) += "Process Units:       " + SelectUnits(i).SelectedItem
            End If
            Sections = Sections + 1
            SectionInfo(i, Sections) = SectionInfo(i, Sections) & "Alarm Setpoint:      " & MA(i).Value.ToString
            Sections = Sections + 1
            SectionInfo(i, Sections) += "Activation Mode:     " + ActivationMode(i).SelectedItem
            Sections = Sections + 1
            ' The field label is written first, and then the Yes or No answer is appended to the
            ' same field.
            SectionInfo(i, Sections) = SectionInfo(i, Sections) & "Master Alarm:        "
            If MRC(i).Checked = True Then
                SectionInfo(i, Sections) = SectionInfo(i, Sections) & "Yes"
            Else
                SectionInfo(i, Sections) = SectionInfo(i, Sections) & "No"
            End If
            Sections = Sections + 1
            SectionInfo(i, Sections) = SectionInfo(i, Sections) & "Alarm Deadband:      " & VMA(i).Value.ToString
            Sections = Sections + 1
            SectionInfo(i, Sections) = SectionInfo(i, Sections) & "Channel Timeout:     " & [TO](i).Value.ToString
            Sections = Sections + 1
            ' When the output is "TC-K", the five scaling rows are replaced by one "Output
            ' Scaling: None" row. Each column then has 9 fields (indices 0–8) instead of 13
            ' (indices 0–12).
            If Receiver.Output <> "TC-K" Then
                ' The prefix label, the numeric value and the unit label are joined with no
                ' separators, so any spacing comes from the label texts themselves.
                SectionInfo(i, Sections) = SectionInfo(i, Sections) & "Scale Low:           " & SLL(i).Text & SL(i).Value.ToString & SLU(i).Text
                Sections = Sections + 1
                SectionInfo(i, Sections) = SectionInfo(i, Sections) & "Scale High:          " & SHL(i).Text & SH(i).Value.ToString & SHU(i).Text
                Sections = Sections + 1
                SectionInfo(i, Sections) = SectionInfo(i, Sections) & "Transfer Functions:  "
                Sections = Sections + 1
                ' The two transfer-function labels each take their own row, directly under the
                ' "Transfer Functions:" heading row.
                SectionInfo(i, Sections) = SectionInfo(i, Sections) & U1VMA(i).Text
                Sections = Sections + 1
                SectionInfo(i, Sections) = SectionInfo(i, Sections) & U2VMA(i).Text
                Sections = Sections + 1
            Else
                SectionInfo(i, Sections) = SectionInfo(i, Sections) & "Output Scaling:      None"
                Sections = Sections + 1
            End If
        Next
        For i = 0 To Sections - 1
            For j = 0 To 3
                txt = txt & SectionInfo(j, i) & vbTab
            Next
            txt = txt & vbCrLf
        Next
        ' The clipboard receives the text before the confirmation sentence is appended, so that
        ' sentence appears only in the message box.
        Clipboard.SetText(txt)
        txt = txt & vbCrLf & "Has been copied to the clipboard."
        MsgBox(txt, MsgBoxStyle.Information, "Configure Receiver")
    End Sub

    ''' <summary>
    ''' Copies the chosen unit name into both the scale-low and scale-high unit labels, so the
    ''' scaling fields show the current unit.
    ''' </summary>
    Private Sub cboUnits1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUnits1.SelectedIndexChanged
        lblSLUnits1.Text = cboUnits1.SelectedItem.ToString
        lblSHUnits1.Text = cboUnits1.SelectedItem.ToString
        If FormLoaded Then
            UpdateXferFunctions(0)
        End If
    End Sub

    ''' <summary>
    ''' Channel 2 version of the unit-list handler, using index 1.
    ''' </summary>
    Private Sub cboUnits2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUnits2.SelectedIndexChanged
        lblSLUnits2.Text = cboUnits2.SelectedItem.ToString
        lblSHUnits2.Text = cboUnits2.SelectedItem.ToString
        If FormLoaded Then
            UpdateXferFunctions(1)
        End If
    End Sub

    ''' <summary>
    ''' Channel 3 version of the unit-list handler, using index 2.
    ''' </summary>
    Private Sub cboUnits3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUnits3.SelectedIndexChanged
        lblSLUnits3.Text = cboUnits3.SelectedItem.ToString
        lblSHUnits3.Text = cboUnits3.SelectedItem.ToString
        If FormLoaded Then
            UpdateXferFunctions(2)
        End If
    End Sub

    ''' <summary>
    ''' Channel 4 version of the unit-list handler, using index 3.
    ''' </summary>
    Private Sub cboUnits4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUnits4.SelectedIndexChanged
        lblSLUnits4.Text = cboUnits4.SelectedItem.ToString
        lblSHUnits4.Text = cboUnits4.SelectedItem.ToString
        If FormLoaded Then
            UpdateXferFunctions(3)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the custom unit text into both scale unit labels. TextChanged fires on each
    ''' keystroke, so after load the transfer functions are recalculated on every character typed.
    ''' </summary>
    Private Sub txtUnits1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUnits1.TextChanged
        lblSLUnits1.Text = txtUnits1.Text
        lblSHUnits1.Text = txtUnits1.Text
        If FormLoaded Then
            UpdateXferFunctions(0)
        End If
    End Sub

    ''' <summary>
    ''' Channel 2 version of the custom-unit text handler.
    ''' </summary>
    Private Sub txtUnits2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUnits2.TextChanged
        lblSLUnits2.Text = txtUnits2.Text
        lblSHUnits2.Text = txtUnits2.Text
        If FormLoaded Then
            UpdateXferFunctions(1)
        End If
    End Sub

    ''' <summary>
    ''' Channel 3 version of the custom-unit text handler.
    ''' </summary>
    Private Sub txtUnits3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUnits3.TextChanged
        lblSLUnits3.Text = txtUnits3.Text
        lblSHUnits3.Text = txtUnits3.Text
        If FormLoaded Then
            UpdateXferFunctions(2)
        End If
    End Sub

    ''' <summary>
    ''' Channel 4 version of the custom-unit text handler.
    ''' </summary>
    Private Sub txtUnits4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUnits4.TextChanged
        lblSLUnits4.Text = txtUnits4.Text
        lblSHUnits4.Text = txtUnits4.Text
        If FormLoaded Then
            UpdateXferFunctions(3)
        End If
    End Sub

    ''' <summary>
    ''' When focus enters scale low, the rule scale high &gt; scale low is enforced again by raising
    ''' high to low + 1. For example, low 10 and high 10 become low 10 and high 11. The step is
    ''' always 1, whatever the decimal places, so with two decimals a low of 5.00 gives a high of
    ''' 6.00.
    ''' </summary>
    Private Sub updnSL1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnSL1.Enter
        ' Only scale high is ever moved. The value the user is editing is left alone.
        If updnSH1.Value <= updnSL1.Value Then
            updnSH1.Value = updnSL1.Value + 1
        End If
        If FormLoaded Then
            UpdateXferFunctions(0)
        End If
    End Sub

    ''' <summary>
    ''' Channel 2 version of the scale-low focus check.
    ''' </summary>
    Private Sub updnSL2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnSL2.Enter
        If updnSH2.Value <= updnSL2.Value Then
            updnSH2.Value = updnSL2.Value + 1
        End If
        If FormLoaded Then
            UpdateXferFunctions(1)
        End If
    End Sub

    ''' <summary>
    ''' Channel 3 version of the scale-low focus check.
    ''' </summary>
    Private Sub updnSL3_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnSL3.Enter
        If updnSH3.Value <= updnSL3.Value Then
            updnSH3.Value = updnSL3.Value + 1
        End If
        If FormLoaded Then
            UpdateXferFunctions(2)
        End If
    End Sub

    ''' <summary>
    ''' Channel 4 version of the scale-low focus check.
    ''' </summary>
    Private Sub updnSL4_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnSL4.Enter
        If updnSH4.Value <= updnSL4.Value Then
            updnSH4.Value = updnSL4.Value + 1
        End If
        If FormLoaded Then
            UpdateXferFunctions(3)
        End If
    End Sub

    ''' <summary>
    ''' Applies the same high &gt; low rule after every change to scale low. Assigning to
    ''' updnSH1.Value raises updnSH1_ValueChanged, which passes its own check and recalculates
    ''' again. So one edit here can call UpdateXferFunctions(0) twice.
    ''' </summary>
    Private Sub updnSL1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnSL1.ValueChanged
        If updnSH1.Value <= updnSL1.Value Then
            ' NumericUpDown throws ArgumentOutOfRangeException for a value outside its
            ' Minimum–Maximum range. Low + 1 must therefore stay within scale high's Maximum.
            updnSH1.Value = updnSL1.Value + 1
        End If
        If FormLoaded Then
            UpdateXferFunctions(0)
        End If
    End Sub

    ''' <summary>
    ''' Channel 2 version of the scale-low change rule.
    ''' </summary>
    Private Sub updnSL2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnSL2.ValueChanged
        If updnSH2.Value <= updnSL2.Value Then
            updnSH2.Value = updnSL2.Value + 1
        End If
        If FormLoaded Then
            UpdateXferFunctions(1)
        End If
    End Sub

    ''' <summary>
    ''' Channel 3 version of the scale-low change rule.
    ''' </summary>
    Private Sub updnSL3_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnSL3.ValueChanged
        If updnSH3.Value <= updnSL3.Value Then
            updnSH3.Value = updnSL3.Value + 1
        End If
        If FormLoaded Then
            UpdateXferFunctions(2)
        End If
    End Sub

    ''' <summary>
    ''' Channel 4 version of the scale-low change rule.
    ''' </summary>
    Private Sub updnSL4_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnSL4.ValueChanged
        If updnSH4.Value <= updnSL4.Value Then
            updnSH4.Value = updnSL4.Value + 1
        End If
        If FormLoaded Then
            UpdateXferFunctions(3)
        End If
    End Sub

    ''' <summary>
    ''' Runs the same check when focus enters scale high. The check lets high only rise, so high can
    ''' never end at or below low.
    ''' </summary>
    Private Sub updnSH1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnSH1.Enter
        If updnSH1.Value <= updnSL1.Value Then
            updnSH1.Value = updnSL1.Value + 1
        End If
        If FormLoaded Then
            UpdateXferFunctions(0)
        End If
    End Sub

    ''' <summary>
    ''' Channel 2 version of the scale-high focus check.
    ''' </summary>
    Private Sub updnSH2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnSH2.Enter
        If updnSH2.Value <= updnSL2.Value Then
            updnSH2.Value = updnSL2.Value + 1
        End If
        If FormLoaded Then
            UpdateXferFunctions(1)
        End If
    End Sub

    ''' <summary>
    ''' Channel 3 version of the scale-high focus check.
    ''' </summary>
    Private Sub updnSH3_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnSH3.Enter
        If updnSH3.Value <= updnSL3.Value Then
            updnSH3.Value = updnSL3.Value + 1
        End If
        If FormLoaded Then
            UpdateXferFunctions(2)
        End If
    End Sub

    ''' <summary>
    ''' Channel 4 version of the scale-high focus check.
    ''' </summary>
    Private Sub updnSH4_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnSH4.Enter
        If updnSH4.Value <= updnSL4.Value Then
            updnSH4.Value = updnSL4.Value + 1
        End If
        If FormLoaded Then
            UpdateXferFunctions(3)
        End If
    End Sub

    ''' <summary>
    ''' If the user lowers high to low or below, high snaps back to low + 1. That assignment raises
    ''' this event once more, and the second pass finds high &gt; low and only recalculates.
    ''' </summary>
    Private Sub updnSH1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnSH1.ValueChanged
        If updnSH1.Value <= updnSL1.Value Then
            updnSH1.Value = updnSL1.Value + 1
        End If
        If FormLoaded Then
            UpdateXferFunctions(0)
        End If
    End Sub

    ''' <summary>
    ''' Channel 2 version of the scale-high change rule.
    ''' </summary>
    Private Sub updnSH2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnSH2.ValueChanged
        If updnSH2.Value <= updnSL2.Value Then
            updnSH2.Value = updnSL2.Value + 1
        End If
        If FormLoaded Then
            UpdateXferFunctions(1)
        End If
    End Sub

    ''' <summary>
    ''' Channel 3 version of the scale-high change rule.
    ''' </summary>
    Private Sub updnSH3_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnSH3.ValueChanged
        If updnSH3.Value <= updnSL3.Value Then
            updnSH3.Value = updnSL3.Value + 1
        End If
        If FormLoaded Then
            UpdateXferFunctions(2)
        End If
    End Sub

    ''' <summary>
    ''' Channel 4 version of the scale-high change rule.
    ''' </summary>
    Private Sub updnSH4_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnSH4.ValueChanged
        If updnSH4.Value <= updnSL4.Value Then
            updnSH4.Value = updnSL4.Value + 1
        End If
        If FormLoaded Then
            UpdateXferFunctions(3)
        End If
    End Sub

    ''' <summary>
    ''' Changes the precision of both scale values. It scales each value to an integer count of the
    ''' new smallest unit, sets DecimalPlaces and a matching Increment, then divides back. For
    ''' example, 12.345 going to 1 place becomes 123.45, rounds to 123, and ends as 12.3.
    ''' </summary>
    Private Sub updnDecPlaces1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnDecPlaces1.ValueChanged
        Dim SLint As Integer = 0
        Dim SHint As Integer = 0
        ' 10 ^ n is a Double, and storing the product in an Integer rounds to nearest with ties to
        ' even. The scaled value must fit in Integer: 300000 at 4 places is 3×10^9, and converting
        ' it raises an OverflowException.
        SLint = updnSL1.Value * (10 ^ updnDecPlaces1.Value)
        SHint = updnSH1.Value * (10 ^ updnDecPlaces1.Value)
        ' Both values are read before DecimalPlaces changes, so the rounding works from the values
        ' as they stood before the reformat.
        updnSL1.DecimalPlaces = updnDecPlaces1.Value
        updnSH1.DecimalPlaces = updnDecPlaces1.Value
        ' The increment is one unit of the new last digit, e.g. 0.01 for 2 places and 1 for 0
        ' places.
        updnSL1.Increment = 10 ^ (-updnDecPlaces1.Value)
        updnSH1.Increment = 10 ^ (-updnDecPlaces1.Value)
        ' Assigning Value raises the scale ValueChanged handlers. Scale low goes first, so it is
        ' compared with scale high's old value before high is rewritten.
        updnSL1.Value = SLint / (10 ^ updnDecPlaces1.Value)
        updnSH1.Value = SHint / (10 ^ updnDecPlaces1.Value)
    End Sub

    ''' <summary>
    ''' Channel 2 version of the scale precision change.
    ''' </summary>
    Private Sub updnDecPlaces2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnDecPlaces2.ValueChanged
        Dim SLint As Integer = 0
        Dim SHint As Integer = 0
        SLint = updnSL2.Value * (10 ^ updnDecPlaces2.Value)
        SHint = updnSH2.Value * (10 ^ updnDecPlaces2.Value)
        updnSL2.DecimalPlaces = updnDecPlaces2.Value
        updnSH2.DecimalPlaces = updnDecPlaces2.Value
        updnSL2.Increment = 10 ^ (-updnDecPlaces2.Value)
        updnSH2.Increment = 10 ^ (-updnDecPlaces2.Value)
        updnSL2.Value = SLint / (10 ^ updnDecPlaces2.Value)
        updnSH2.Value = SHint / (10 ^ updnDecPlaces2.Value)
    End Sub

    ''' <summary>
    ''' Channel 3 version of the scale precision change.
    ''' </summary>
    Private Sub updnDecPlaces3_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnDecPlaces3.ValueChanged
        Dim SLint As Integer = 0
        Dim SHint As Integer = 0
        SLint = updnSL3.Value * (10 ^ updnDecPlaces3.Value)
        SHint = updnSH3.Value * (10 ^ updnDecPlaces3.Value)
        updnSL3.DecimalPlaces = updnDecPlaces3.Value
        updnSH3.DecimalPlaces = updnDecPlaces3.Value
        updnSL3.Increment = 10 ^ (-updnDecPlaces3.Value)
        updnSH3.Increment = 10 ^ (-updnDecPlaces3.Value)
        updnSL3.Value = SLint / (10 ^ updnDecPlaces3.Value)
        updnSH3.Value = SHint / (10 ^ updnDecPlaces3.Value)
    End Sub

    ''' <summary>
    ''' Channel 4 version of the scale precision change.
    ''' </summary>
    Private Sub updnDecPlaces4_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnDecPlaces4.ValueChanged
        Dim SLint As Integer = 0
        Dim SHint As Integer = 0
        SLint = updnSL4.Value * (10 ^ updnDecPlaces4.Value)
        SHint = updnSH4.Value * (10 ^ updnDecPlaces4.Value)
        updnSL4.DecimalPlaces = updnDecPlaces4.Value
        updnSH4.DecimalPlaces = updnDecPlaces4.Value
        updnSL4.Increment = 10 ^ (-updnDecPlaces4.Value)
        updnSH4.Increment = 10 ^ (-updnDecPlaces4.Value)
        updnSL4.Value = SLint / (10 ^ updnDecPlaces4.Value)
        updnSH4.Value = SHint / (10 ^ updnDecPlaces4.Value)
    End Sub

    ''' <summary>
    ''' Both the scientific and the standard button of channel 1 share this handler, so a switch
    ''' between them runs it twice. Each run reads only rbScientific1, so Notation(0) always ends as
    ''' "E" when scientific is checked and "f" otherwise.
    ''' </summary>
    Private Sub rbScientific1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbScientific1.CheckedChanged, rbStandard1.CheckedChanged
        If rbScientific1.Checked Then
            Notation(0) = "E"
        Else
            Notation(0) = "f"
        End If
        If FormLoaded Then
            UpdateXferFunctions(0)
        End If
    End Sub

    ''' <summary>
    ''' Channel 2 notation handler, writing Notation(1).
    ''' </summary>
    Private Sub rbScientific2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbScientific2.CheckedChanged, rbStandard2.CheckedChanged
        If rbScientific2.Checked Then
            Notation(1) = "E"
        Else
            Notation(1) = "f"
        End If
        If FormLoaded Then
            UpdateXferFunctions(1)
        End If
    End Sub

    ''' <summary>
    ''' Channel 3 notation handler, writing Notation(2).
    ''' </summary>
    Private Sub rbScientific3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbScientific3.CheckedChanged, rbStandard3.CheckedChanged
        If rbScientific3.Checked Then
            Notation(2) = "E"
        Else
            Notation(2) = "f"
        End If
        If FormLoaded Then
            UpdateXferFunctions(2)
        End If
    End Sub

    ''' <summary>
    ''' Channel 4 notation handler, writing Notation(3).
    ''' </summary>
    Private Sub rbScientific4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbScientific4.CheckedChanged, rbStandard4.CheckedChanged
        If rbScientific4.Checked Then
            Notation(3) = "E"
        Else
            Notation(3) = "f"
        End If
        If FormLoaded Then
            UpdateXferFunctions(3)
        End If
    End Sub

    ''' <summary>
    ''' The transfer-function precision value is not read here. Changing it only asks for a
    ''' recalculation of channel 1 once the form is loaded.
    ''' </summary>
    Private Sub updnDecPlacesXfer1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnDecPlacesXfer1.ValueChanged
        If FormLoaded Then
            UpdateXferFunctions(0)
        End If
    End Sub

    ''' <summary>
    ''' Channel 2 precision trigger.
    ''' </summary>
    Private Sub updnDecPlacesXfer2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnDecPlacesXfer2.ValueChanged
        If FormLoaded Then
            UpdateXferFunctions(1)
        End If
    End Sub

    ''' <summary>
    ''' Channel 3 precision trigger.
    ''' </summary>
    Private Sub updnDecPlacesXfer3_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnDecPlacesXfer3.ValueChanged
        If FormLoaded Then
            UpdateXferFunctions(2)
        End If
    End Sub

    ''' <summary>
    ''' Channel 4 precision trigger.
    ''' </summary>
    Private Sub updnDecPlacesXfer4_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnDecPlacesXfer4.ValueChanged
        If FormLoaded Then
            UpdateXferFunctions(3)
        End If
    End Sub

    ''' <summary>
    ''' The whole body sits inside the FormLoaded guard, so during load this handler neither changes
    ''' the unit list's enabled state nor recalculates. The list is disabled while custom units are
    ''' ticked. UpdateUnitBoxes is called before UpdateXferFunctions.
    ''' </summary>
    Private Sub chkCustomUnits1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCustomUnits1.CheckedChanged
        If FormLoaded Then
            If chkCustomUnits1.Checked = False Then
                cboUnits1.Enabled = True
            Else
                cboUnits1.Enabled = False
            End If
            UpdateUnitBoxes(0, chkCustomUnits1.Checked)
            UpdateXferFunctions(0)
        End If
    End Sub

    ''' <summary>
    ''' Channel 2 version of the custom-units toggle.
    ''' </summary>
    Private Sub chkCustomUnits2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCustomUnits2.CheckedChanged
        If FormLoaded Then
            If chkCustomUnits2.Checked = False Then
                cboUnits2.Enabled = True
            Else
                cboUnits2.Enabled = False
            End If
            UpdateUnitBoxes(1, chkCustomUnits2.Checked)
            UpdateXferFunctions(1)
        End If
    End Sub

    ''' <summary>
    ''' Channel 3 version of the custom-units toggle.
    ''' </summary>
    Private Sub chkCustomUnits3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCustomUnits3.CheckedChanged
        If FormLoaded Then
            If chkCustomUnits3.Checked = False Then
                cboUnits3.Enabled = True
            Else
                cboUnits3.Enabled = False
            End If
            UpdateUnitBoxes(2, chkCustomUnits3.Checked)
            UpdateXferFunctions(2)
        End If
    End Sub

    ''' <summary>
    ''' Channel 4 version of the custom-units toggle.
    ''' </summary>
    Private Sub chkCustomUnits4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCustomUnits4.CheckedChanged
        If FormLoaded Then
            If chkCustomUnits4.Checked = False Then
                cboUnits4.Enabled = True
            Else
                cboUnits4.Enabled = False
            End If
            UpdateUnitBoxes(3, chkCustomUnits4.Checked)
            UpdateXferFunctions(3)
        End If
    End Sub

    ''' <summary>
    ''' Selecting all text on focus means the first keystroke replaces the whole entry instead of
    ''' inserting into it.
    ''' </summary>
    Private Sub txtUnit2VMA1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUnit2VMA1.GotFocus
        txtUnit2VMA1.SelectAll()
    End Sub

    ''' <summary>
    ''' Channel 2 select-on-focus.
    ''' </summary>
    Private Sub txtUnit2VMA2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUnit2VMA2.GotFocus
        txtUnit2VMA2.SelectAll()
    End Sub

    ''' <summary>
    ''' Channel 3 select-on-focus.
    ''' </summary>
    Private Sub txtUnit2VMA3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUnit2VMA3.GotFocus
        txtUnit2VMA3.SelectAll()
    End Sub

    ''' <summary>
    ''' Channel 4 select-on-focus.
    ''' </summary>
    Private Sub txtUnit2VMA4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUnit2VMA4.GotFocus
        txtUnit2VMA4.SelectAll()
    End Sub

    ''' <summary>
    ''' Select-on-focus for the other calculator box of channel 1.
    ''' </summary>
    Private Sub txtVMA2Unit1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVMA2Unit1.GotFocus
        txtVMA2Unit1.SelectAll()
    End Sub

    ''' <summary>
    ''' Channel 2 select-on-focus for the second calculator box.
    ''' </summary>
    Private Sub txtVMA2Unit2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVMA2Unit2.GotFocus
        txtVMA2Unit2.SelectAll()
    End Sub

    ''' <summary>
    ''' Channel 3 select-on-focus for the second calculator box.
    ''' </summary>
    Private Sub txtVMA2Unit3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVMA2Unit3.GotFocus
        txtVMA2Unit3.SelectAll()
    End Sub

    ''' <summary>
    ''' Channel 4 select-on-focus for the second calculator box.
    ''' </summary>
    Private Sub txtVMA2Unit4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVMA2Unit4.GotFocus
        txtVMA2Unit4.SelectAll()
    End Sub

    ''' <summary>
    ''' Both calculator text boxes of channel 1 feed this one handler. Unlike the other handlers, it
    ''' calls UpdateCalculator with no FormLoaded check, so it also runs when the boxes are filled
    ''' during load.
    ''' </summary>
    Private Sub txtVMA2Unit1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUnit2VMA1.TextChanged, txtVMA2Unit1.TextChanged
        UpdateCalculator(0)
    End Sub

    ''' <summary>
    ''' Channel 2 calculator trigger.
    ''' </summary>
    Private Sub txtVMA2Unit2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUnit2VMA2.TextChanged, txtVMA2Unit2.TextChanged
        UpdateCalculator(1)
    End Sub

    ''' <summary>
    ''' Channel 3 calculator trigger.
    ''' </summary>
    Private Sub txtVMA2Unit3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUnit2VMA3.TextChanged, txtVMA2Unit3.TextChanged
        UpdateCalculator(2)
    End Sub

    ''' <summary>
    ''' Channel 4 calculator trigger.
    ''' </summary>
    Private Sub txtVMA2Unit4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUnit2VMA4.TextChanged, txtVMA2Unit4.TextChanged
        UpdateCalculator(3)
    End Sub

    ''' <summary>
    ''' One handler serves all four alarm precision controls. The sender selects the channel's
    ''' setpoint and deadband pair, and both values are rounded to the new precision exactly as the
    ''' scale handlers do. For example, setpoint 7.25 going to 1 place gives 72.5, which rounds to
    ''' 72 under ties-to-even, and ends as 7.2.
    ''' </summary>
    Private Sub updnAlarmDecPlaces1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnAlarmDecPlaces1.ValueChanged, updnAlarmDecPlaces2.ValueChanged, updnAlarmDecPlaces3.ValueChanged, updnAlarmDecPlaces4.ValueChanged
        Dim SetpointInteger As Integer = 0
        Dim DeadbandInteger As Integer = 0
        Dim DecPlaces As Integer
        Dim DecPlacesUpDown As NumericUpDown = CType(sender, NumericUpDown)
        Dim SetpointUpDown As NumericUpDown = Nothing
        Dim DeadbandUpDown As NumericUpDown = Nothing

        ' The sender is matched by reference. Any control other than the four precision controls
        ' raises ArgumentException before any value is changed.
        If DecPlacesUpDown Is updnAlarmDecPlaces1 Then
            SetpointUpDown = updnAlarmSP1
            DeadbandUpDown = updnAlarmDB1
        ElseIf DecPlacesUpDown Is updnAlarmDecPlaces2 Then
            SetpointUpDown = updnAlarmSP2
            DeadbandUpDown = updnAlarmDB2
        ElseIf DecPlacesUpDown Is updnAlarmDecPlaces3 Then
            SetpointUpDown = updnAlarmSP3
            DeadbandUpDown = updnAlarmDB3
        ElseIf DecPlacesUpDown Is updnAlarmDecPlaces4 Then
            SetpointUpDown = updnAlarmSP4
            DeadbandUpDown = updnAlarmDB4
        Else
            Throw New ArgumentException()
        End If

        SetpointInteger = 0
        DeadbandInteger = 0
        DecPlaces = CInt(DecPlacesUpDown.Value)
        ' DecPlaces is fixed before the conversion, so both products use the same power of ten.
        ' The Integer range limits the magnitude here in the same way as for the scale values.
        SetpointInteger = SetpointUpDown.Value * (10 ^ DecPlaces)
        DeadbandInteger = DeadbandUpDown.Value * (10 ^ DecPlaces)
        SetpointUpDown.DecimalPlaces = CInt(DecPlacesUpDown.Value)
        DeadbandUpDown.DecimalPlaces = CInt(DecPlacesUpDown.Value)
        SetpointUpDown.Increment = 10 ^ (-DecPlaces)
        DeadbandUpDown.Increment = 10 ^ (-DecPlaces)
        ' Dividing the rounded integer by the same power of ten restores the original magnitude,
        ' now trimmed to the new number of decimals.
        SetpointUpDown.Value = SetpointInteger / (10 ^ DecPlaces)
        DeadbandUpDown.Value = DeadbandInteger / (10 ^ DecPlaces)
    End Sub

End Class
End Namespace
