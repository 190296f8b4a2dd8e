' A modal dialog edits one channel's record in the shared TD array, at the index held in
' EditChannel, which must be set before the dialog opens. Load copies the record into the
' controls, and OK writes the control values back. Cancel closes without writing them, though Load
' has already changed units and possibly dto. Alarm limits are stored in Fahrenheit; Alarm.Units
' only chooses the scale used for display and entry.
Namespace Wireless
Public Class dlgConfigure

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        TD(EditChannel).descr = txtDescr.Text
        TD(EditChannel).addr = updnAddress.Value
        TD(EditChannel).hide = chkHide.Checked
        ' The log flag is cleared on every OK, whatever it held before.
        TD(EditChannel).log = False
        TD(EditChannel).Alarm.Hi.Enable = chkHiAlarm.Checked
        TD(EditChannel).Alarm.Lo.Enable = chkLoAlarm.Checked
        TD(EditChannel).dto = updnDTO.Value

        If btnDegC.Checked Then
            TD(EditChannel).Alarm.Units = "C"
            ' Celsius entries are stored as Fahrenheit, so 20 becomes 20*9/5+32 = 68.
            TD(EditChannel).Alarm.Lo.Value = ((updnLoAlarm.Value * 9) / 5) + 32
            TD(EditChannel).Alarm.Hi.Value = ((updnHiAlarm.Value * 9) / 5) + 32
        Else
            TD(EditChannel).Alarm.Units = "F"
            TD(EditChannel).Alarm.Lo.Value = updnLoAlarm.Value
            TD(EditChannel).Alarm.Hi.Value = updnHiAlarm.Value
        End If


        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub Dialog2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Shows a one-based number, so EditChannel 0 is titled "Configure Channel 1".
        Me.Text = "Configure Channel " & Format((EditChannel + 1), "")
        txtDescr.Text = TD(EditChannel).descr
        updnAddress.Value = TD(EditChannel).addr
        chkHide.Checked = TD(EditChannel).hide
        chkHiAlarm.Checked = TD(EditChannel).Alarm.Hi.Enable
        chkLoAlarm.Checked = TD(EditChannel).Alarm.Lo.Enable
        ' Takes units from frmMain's tcc entry at the same index, even if the dialog is later
        ' cancelled.
        TD(EditChannel).units = My.Forms.frmMain.tcc(EditChannel).Units

        ' Stored timeouts below 1 or above the control's maximum fall back to 60.
        If TD(EditChannel).dto > updnDTO.Maximum Or TD(EditChannel).dto < 1 Then TD(EditChannel).dto = 60
        updnDTO.Value = TD(EditChannel).dto

        If TD(EditChannel).Alarm.Units = "C" Then
            btnDegC.Checked = True
            ' Converts stored Fahrenheit back for display, so 68 shows as 20. A result outside the
            ' control's range makes the Value setter throw.
            updnHiAlarm.Value = ((TD(EditChannel).Alarm.Hi.Value - 32) * 5 / 9)
            updnLoAlarm.Value = ((TD(EditChannel).Alarm.Lo.Value - 32) * 5 / 9)
        Else
            btnDegF.Checked = True
            updnHiAlarm.Value = TD(EditChannel).Alarm.Hi.Value
            updnLoAlarm.Value = TD(EditChannel).Alarm.Lo.Value
        End If

    End Sub

    ''' <summary>
    ''' The low spin box is editable only while its alarm is enabled.
    ''' </summary>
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


End Class
End Namespace
