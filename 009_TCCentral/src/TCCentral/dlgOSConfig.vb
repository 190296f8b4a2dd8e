Namespace TCCentral
Public Class dlgOSConfig

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Only the C option stores UCV_C_TO_F, and any other choice stores UCV_NONE, so this pairs
        ' with the load handler's test.
        If btnIRGunC.Checked = True Then
            TD(EditChannel).UnitConvert = frmMain.UCV_C_TO_F
        Else
            TD(EditChannel).UnitConvert = frmMain.UCV_NONE
        End If
        ' The setting is inverted: a ticked box means show the dialog, so it is saved as
        ' NoShowIRGunDlg False.
        My.Settings.NoShowIRGunDlg = Not (chkShowIRGunDlg.Checked)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgOSConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any UnitConvert value other than UCV_C_TO_F selects F, so pressing OK unchanged writes
        ' UCV_NONE.
        If TD(EditChannel).UnitConvert = frmMain.UCV_C_TO_F Then
            btnIRGunC.Checked = True
        Else
            btnIRGunF.Checked = True
        End If
        ' This undoes the inversion applied when OK saves the setting.
        chkShowIRGunDlg.Checked = Not (My.Settings.NoShowIRGunDlg)
    End Sub
End Class
End Namespace
