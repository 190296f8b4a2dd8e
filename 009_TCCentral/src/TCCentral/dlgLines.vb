' Lets the user edit trace colours and visibility for each enabled entry of ChartDS. On load, each
' enabled entry is copied into the next slot of this form's arrays and its description is added to
' lstChannel, so list position, array slot and counter A stay in step. The handlers edit those
' arrays by SelectedIndex. OK walks ChartDS in the same order to write the values back before
' calling PutSettings, while Cancel drops the edits.
Option Explicit On
Namespace TCCentral
Public Class dlgLines
    ''' <summary>
    ''' These arrays are indexed by list position, not by ChartDS index. They are declared with 49
    ''' slots, but only as many are filled as there are enabled entries.
    ''' </summary>
    Public ProcColor(48) As Color
    Public AmbColor(48) As Color
    Public ChannelEnabled(48) As Boolean
    Public ChannelVisible(48) As Boolean
    Public ChannelAmbient(48) As Boolean

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim i As Integer
        Dim A As Integer

        A = 0
        ' Must skip disabled entries exactly as the load loop does, or A would pair a channel with
        ' another channel's values. For example, if only ChartDS(3) and ChartDS(7) are enabled,
        ' they take slots 0 and 1.
        For i = 0 To 47
            If ChartDS(i).Enabled = True Then
                ChartDS(i).ProcColor = ProcColor(A).ToArgb
                ChartDS(i).AmbColor = AmbColor(A).ToArgb
                ChartDS(i).Visible = ChannelVisible(A)
                A = A + 1
            End If
        Next

        ' ChartDS is fully updated before PutSettings runs.
        PutSettings()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgLines_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim A As Integer

        A = 0
        ' chkAmb starts disabled, so it only shows each channel's stored ambient flag.
        chkAmb.Enabled = False
        lstChannel.Items.Clear()
        For i = 0 To 47
            If ChartDS(i).Enabled = True Then
                ChannelEnabled(A) = ChartDS(i).Enabled
                ChannelVisible(A) = ChartDS(i).Visible
                ChannelAmbient(A) = ChartDS(i).Ambient
                ProcColor(A) = Color.FromArgb(ChartDS(i).ProcColor)
                AmbColor(A) = Color.FromArgb(ChartDS(i).AmbColor)
                lstChannel.Items.Add(frmMain.tcc(i).Description)
                A = A + 1
            End If
        Next

        ' Setting index 0 raises SelectedIndexChanged, which fills the swatches. With no enabled
        ' channel every control is disabled, so no handler indexes with -1.
        If lstChannel.Items.Count > 0 Then
            lstChannel.SelectedIndex = 0
        Else
            lstChannel.Enabled = False
            OK_Button.Enabled = False
            chkVisible.Enabled = False
            chkAmb.Enabled = False
            btnColor.Enabled = False
            btnAmb.Enabled = False
        End If

    End Sub

    Private Sub btnColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColor.Click
        Dim cdColor As New System.Windows.Forms.ColorDialog
        Dim I As Integer

        I = lstChannel.SelectedIndex

        cdColor.AllowFullOpen = True
        cdColor.ShowHelp = True
        ' The dialog opens on the current swatch colour. Cancelling leaves both the swatch and
        ' ProcColor unchanged.
        cdColor.Color = txtColor.BackColor
        If cdColor.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtColor.BackColor = cdColor.Color
            ProcColor(I) = cdColor.Color
        End If
    End Sub


    Private Sub btnAmb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAmb.Click
        Dim cdColor As New System.Windows.Forms.ColorDialog
        Dim I As Integer

        I = lstChannel.SelectedIndex

        cdColor.AllowFullOpen = True
        cdColor.ShowHelp = True
        ' Same flow as btnColor_Click, but for the ambient colour.
        cdColor.Color = txtAmb.BackColor
        If cdColor.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtAmb.BackColor = cdColor.Color
            AmbColor(I) = cdColor.Color
        End If

    End Sub

    Private Sub lstChannel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstChannel.SelectedIndexChanged
        Dim I As Integer

        I = lstChannel.SelectedIndex
        txtColor.BackColor = ProcColor(I)
        txtAmb.BackColor = AmbColor(I)
        lblChannel.Text = CType(lstChannel.SelectedItem, String)
        ' Setting Checked raises chkVisible_CheckedChanged only when the value changes, so the
        ' colour group's state is also set here.
        chkVisible.Checked = ChannelVisible(I)
        GroupBox4.Enabled = chkVisible.Checked
        chkAmb.Checked = ChannelAmbient(I)
    End Sub

    Private Sub chkVisible_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkVisible.CheckedChanged
        Dim i As Integer

        i = lstChannel.SelectedIndex
        ' Also fires when a selection change flips Checked, which writes the loaded value back
        ' into its own slot.
        ChannelVisible(i) = chkVisible.Checked
        GroupBox4.Enabled = chkVisible.Checked

    End Sub

    Private Sub GroupBox1_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.EnabledChanged
        ' GroupBox4 follows chkVisible only while GroupBox1 is enabled, so hidden channels keep
        ' their colour controls off.
        If GroupBox1.Enabled = True Then
            GroupBox4.Enabled = chkVisible.Checked
        Else
            GroupBox4.Enabled = False
        End If
    End Sub

End Class
End Namespace
