' Lets the user choose which of twelve chart channels are shown and in what color. Load copies
' each ChartDS entry's Visible flag into the checklist and its Color into a local buffer. Color
' picks change only the buffer. OK writes both back and then calls PutHKeys, while Cancel discards
' them.
Namespace Wireless
Public Class dlgLines

    Dim Color(12) As Color

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Dim i As Integer
        For i = 0 To 11
            ' CBool maps Unchecked (0) to False and Checked (1) or Indeterminate (2) to True.
            ChartDS(i).Visible = CBool(lstChannel.GetItemCheckState(i))
            ChartDS(i).Color = Color(i)
        Next i

        'Save properties
        Call PutHKeys()

        'Close dialog
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub Dialog3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        'Set GUI to match properties
        For i = 0 To 11
            lstChannel.SetItemChecked(i, ChartDS(i).Visible)
            Color(i) = ChartDS(i).Color
        Next i
        ' Selecting index 0 raises SelectedIndexChanged, so the swatch shows channel 0's color;
        ' the buffer must already be filled.
        lstChannel.SelectedIndex = 0
    End Sub

    Private Sub lstChannel_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstChannel.ItemCheck
        If ChartDS(e.Index).Enabled = False Then
            If e.NewValue = CheckState.Checked Then
                ' Replacing NewValue cancels the check before it takes effect, so channels with
                ' Enabled False stay hidden.
                e.NewValue = CheckState.Unchecked
                MsgBox("This channel contains no data and will not be visible on the chart.", MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub

    Private Sub btnColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColor.Click
        Dim ColorDialog = New ColorDialog
        ColorDialog.AllowFullOpen = True
        ColorDialog.ShowHelp = True
        ColorDialog.Color = txtColor.BackColor
        If ColorDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtColor.BackColor = ColorDialog.Color
            ' This only updates the buffer; ChartDS keeps the old color until OK.
            Color(lstChannel.SelectedIndex) = ColorDialog.Color
        End If
    End Sub

    Private Sub lstChannel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstChannel.SelectedIndexChanged
        txtColor.BackColor = Color(lstChannel.SelectedIndex)
    End Sub
End Class
End Namespace
