' Pauses frmMain's serial event handling while open; OK sets the edited channel to
' Celsius-to-Fahrenheit conversion, Cancel to no conversion, and both flush the serial input
' before resuming events.
Namespace TCCentral
Public Class dlgIRGun

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Checking the box only sets the setting; unchecking never clears it here.
        If CheckBox1.Checked Then
            My.Settings.NoShowIRGunDlg = True
        End If
        TD(modRegistry.EditChannel).UnitConvert = frmMain.UCV_C_TO_F
        ' Drop bytes received while events were paused before re-enabling them.
        frmMain.sp.DiscardInBuffer()
        frmMain.SpEventsOk = True
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        TD(modRegistry.EditChannel).UnitConvert = frmMain.UCV_NONE
        frmMain.sp.DiscardInBuffer()
        frmMain.SpEventsOk = True
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgIRGun_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Stays off until OK or Cancel turns it back on.
        frmMain.SpEventsOk = False
        CheckBox1.Checked = My.Settings.NoShowIRGunDlg
    End Sub
End Class
End Namespace
