' Dialog form whose OK and Cancel handlers set the matching DialogResult and close it, so a
' ShowDialog caller can read the choice.
Namespace TCCentral
Public Class frmRecWait

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


End Class
End Namespace
