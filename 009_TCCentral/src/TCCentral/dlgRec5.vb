' Shows a receiver's details and lets the user pick RF channel A, B or C, writing the choice to
' the shared Receiver object only when OK is pressed. Load fills the labels and checks the stored
' channel; Copy puts a summary of the current selection on the clipboard without storing it.
Imports System.Windows.Forms

Namespace TCCentral
Public Class dlgRec5

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' If no button is checked, Receiver.RFChannel keeps its old value; if several were
        ' checked, C would win because it is tested last.
        If btnChanA.Checked = True Then Receiver.RFChannel = "A"
        If btnChanB.Checked = True Then Receiver.RFChannel = "B"
        If btnChanC.Checked = True Then Receiver.RFChannel = "C"
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgRec5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblVersion.Text = String.Format("Version {0}.{1:00}.{2:00}.{3:00}", My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build, My.Application.Info.Version.Revision)

        lblModelNumber.Text = Receiver.Name
        lblFirmware.Text = Receiver.Firmware
        lblHardware.Text = "A"

        lblAnalogOutput.Text = "No"
        lblRemoteAlarm.Text = "No"

        gbOptions.Text = "Operating Channels (Frequencies)"

        ' Types MW9151 and MW9155 get the 910–920 MHz labels; every other type gets the 868–869
        ' MHz set.
        If Receiver.Type = frmMain.REC_MW9151 Or Receiver.Type = frmMain.REC_MW9155 Then
            btnChanA.Text = "A (910.039673 MHz)"
            btnChanB.Text = "B (915.038452 MHz)"
            btnChanC.Text = "C (920.037231 MHz)"
        Else
            btnChanA.Text = "A (868.499817 MHz)"
            btnChanB.Text = "B (868.899719 MHz)"
            btnChanC.Text = "C (869.499573 MHz)"
        End If
        ' A stored channel other than A, B or C leaves no button checked.
        If Receiver.RFChannel = "A" Then btnChanA.Checked = True
        If Receiver.RFChannel = "B" Then btnChanB.Checked = True
        If Receiver.RFChannel = "C" Then btnChanC.Checked = True
    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Dim s As String = ""
        ' With no button checked, the summary reports the stored channel.
        Dim ch As String = Receiver.RFChannel

        ' This reads the selected channel without writing it back to Receiver; only OK stores it.
        If btnChanA.Checked = True Then ch = "A"
        If btnChanB.Checked = True Then ch = "B"
        If btnChanC.Checked = True Then ch = "C"

        s = "Model Number:        " & Receiver.Name & vbCrLf
        s &= "Firmware Version:    " & Receiver.Firmware & vbCrLf
        s &= "Hardware Revision:   A" & vbCrLf
        s &= "Analog Output:       No" & vbCrLf
        s &= "Remote Alarm:        No" & vbCrLf
        s &= "RF Channel:          " & ch & vbCrLf

        s &= "TC Central Version:  " & String.Format("{0}.{1:00}.{2:00}.{3:0000}", My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build, My.Application.Info.Version.Revision) & vbCrLf
        Windows.Forms.Clipboard.SetText(s)

        ' The notice is appended after SetText, so it shows only in the message box and not in the
        ' copied text.
        s &= vbCrLf & "Has been copied to the clipboard."
        MsgBox(s, MsgBoxStyle.Information, "Configure Receiver")
    End Sub

End Class
End Namespace
