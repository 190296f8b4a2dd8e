' Handles the alarm and thermocouple-offset controls for four channels of this dialog. Each
' committed activation-mode choice enables or disables that channel's setpoint and deadband
' spinners and writes an alarm value and mode into the matching Rec4Chan entry, channels 1 to 4
' mapping to indices 0 to 3. The Fahrenheit and Celsius radio buttons rescale the channel's offset
' spinner in place by a factor of 1.8, with no additive term.
Namespace TCCentral
Partial Public Class dlgRec4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Bound to SelectionChangeCommitted, so this runs only when the user commits a choice, not
    ''' when code sets SelectedIndex.
    ''' </summary>
    Private Sub cboActivationMode1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboActivationMode1.SelectionChangeCommitted
        ' The "Disabled" check compares item text, so it works wherever that item sits in the
        ' list, and it always stores AValue 32000 and AMode 1.
        If cboActivationMode1.SelectedItem = "Disabled" Then
            ' The setpoint is reset to Minimum before being locked, so re-enabling starts from the
            ' lowest setpoint.
            updnAlarmSP1.Value = updnAlarmSP1.Minimum
            updnAlarmSP1.Enabled = False
            updnAlarmDB1.Enabled = False
            Rec4Chan(0).AValue = 32000
            Rec4Chan(0).AMode = 1
        Else
            updnAlarmSP1.Enabled = True
            updnAlarmDB1.Enabled = True
            ' The mode code is the list position, so item order defines the codes: picking the
            ' third item stores AMode 2. AValue is copied only at this moment, so later spinner
            ' edits are not written by this handler.
            Rec4Chan(0).AValue = updnAlarmSP1.Value
            Rec4Chan(0).AMode = cboActivationMode1.SelectedIndex
        End If
    End Sub
    ''' <summary>
    ''' Same logic as channel 1, writing Rec4Chan(1).
    ''' </summary>
    Private Sub cboActivationMode2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboActivationMode2.SelectionChangeCommitted
        If cboActivationMode2.SelectedItem = "Disabled" Then
            updnAlarmSP2.Value = updnAlarmSP2.Minimum
            updnAlarmSP2.Enabled = False
            updnAlarmDB2.Enabled = False
            Rec4Chan(1).AValue = 32000
            Rec4Chan(1).AMode = 1
        Else
            updnAlarmSP2.Enabled = True
            updnAlarmDB2.Enabled = True
            Rec4Chan(1).AValue = updnAlarmSP2.Value
            Rec4Chan(1).AMode = cboActivationMode2.SelectedIndex
        End If
    End Sub
    ''' <summary>
    ''' Same logic, writing Rec4Chan(2).
    ''' </summary>
    Private Sub cboActivationMode3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboActivationMode3.SelectionChangeCommitted
        If cboActivationMode3.SelectedItem = "Disabled" Then
            updnAlarmSP3.Value = updnAlarmSP3.Minimum
            updnAlarmSP3.Enabled = False
            updnAlarmDB3.Enabled = False
            Rec4Chan(2).AValue = 32000
            Rec4Chan(2).AMode = 1
        Else
            updnAlarmSP3.Enabled = True
            updnAlarmDB3.Enabled = True
            Rec4Chan(2).AValue = updnAlarmSP3.Value
            Rec4Chan(2).AMode = cboActivationMode3.SelectedIndex
        End If
    End Sub
    ''' <summary>
    ''' Same logic, writing Rec4Chan(3).
    ''' </summary>
    Private Sub cboActivationMode4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboActivationMode4.SelectionChangeCommitted
        If cboActivationMode4.SelectedItem = "Disabled" Then
            updnAlarmSP4.Value = updnAlarmSP4.Minimum
            updnAlarmSP4.Enabled = False
            updnAlarmDB4.Enabled = False
            Rec4Chan(3).AValue = 32000
            Rec4Chan(3).AMode = 1
        Else
            updnAlarmSP4.Enabled = True
            updnAlarmDB4.Enabled = True
            Rec4Chan(3).AValue = updnAlarmSP4.Value
            Rec4Chan(3).AMode = cboActivationMode4.SelectedIndex
        End If
    End Sub
    ''' <summary>
    ''' One handler is shared by all four checkboxes, and its empty body means toggling them changes
    ''' nothing here.
    ''' </summary>
    Private Sub chkMasterRemoteChannel1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMasterRemoteChannel1.CheckedChanged, chkMasterRemoteChannel3.CheckedChanged, chkMasterRemoteChannel2.CheckedChanged, chkMasterRemoteChannel4.CheckedChanged

    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both check and uncheck, so the guard converts only on the button
    ''' becoming checked. An offset of 10 becomes 18.
    ''' </summary>
    Private Sub rbFTc1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFTc1.CheckedChanged
        If rbFTc1.Checked = True Then
            ' The product is held within the control's Minimum and Maximum, since setting Value
            ' outside them throws.
            updnTCOS1.Value = Math.Max(updnTCOS1.Minimum, Math.Min(updnTCOS1.Maximum, updnTCOS1.Value * CDec(1.8)))
        End If
    End Sub

    Private Sub rbCTc1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCTc1.CheckedChanged
        If rbCTc1.Checked = True Then
            ' Division is applied without clamping, so 18 becomes 10. If the Fahrenheit step
            ' clamped, a round trip does not restore the value: with Maximum 100, 80 becomes 100
            ' and then about 55.56.
            updnTCOS1.Value = updnTCOS1.Value / CDec(1.8)
        End If
    End Sub

    ''' <summary>
    ''' Channel 2 version of the clamped multiply by 1.8.
    ''' </summary>
    Private Sub rbFTc2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFTc2.CheckedChanged
        If rbFTc2.Checked = True Then
            updnTCOS2.Value = Math.Max(updnTCOS2.Minimum, Math.Min(updnTCOS2.Maximum, updnTCOS2.Value * CDec(1.8)))
        End If
    End Sub

    ''' <summary>
    ''' Channel 2 version of the divide by 1.8.
    ''' </summary>
    Private Sub rbCTc2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCTc2.CheckedChanged
        If rbCTc2.Checked = True Then
            updnTCOS2.Value = updnTCOS2.Value / CDec(1.8)
        End If
    End Sub

    ''' <summary>
    ''' Channel 3 version of the clamped multiply.
    ''' </summary>
    Private Sub rbFTc3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFTc3.CheckedChanged
        If rbFTc3.Checked = True Then
            updnTCOS3.Value = Math.Max(updnTCOS3.Minimum, Math.Min(updnTCOS3.Maximum, updnTCOS3.Value * CDec(1.8)))
        End If
    End Sub

    Private Sub rbCTc3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCTc3.CheckedChanged
        If rbCTc3.Checked = True Then
            updnTCOS3.Value = updnTCOS3.Value / CDec(1.8)
        End If
    End Sub

    ''' <summary>
    ''' Channel 4 version of the clamped multiply.
    ''' </summary>
    Private Sub rbFTc4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFTc4.CheckedChanged
        If rbFTc4.Checked = True Then
            updnTCOS4.Value = Math.Max(updnTCOS4.Minimum, Math.Min(updnTCOS4.Maximum, updnTCOS4.Value * CDec(1.8)))
        End If
    End Sub

    ''' <summary>
    ''' Channel 4 version of the divide.
    ''' </summary>
    Private Sub rbCTc4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCTc4.CheckedChanged
        If rbCTc4.Checked = True Then
            updnTCOS4.Value = updnTCOS4.Value / CDec(1.8)
        End If
    End Sub

End Class
End Namespace
