Namespace Wireless
Public Class dlgStartLog
    Public Accum As Integer
    Public Interval As Integer
    Public Color(23) As System.Drawing.Color
    Public ChannelEnabled(23) As Boolean

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' Set the global chart update interval 
        LogInterval = Interval

        ' Set the channel line properties
        For n = 0 To 11
            ' Chart lines change only here, so Cancel leaves them as they were.
            ChartDS(n).Color = Color(n)
            ChartDS(n).Enabled = ChannelEnabled(n)
            ChartDS(n).Visible = ChannelEnabled(n)
        Next


        ' Set whether to terminate the log or primeout with a shif register stack memory (continuous plot)
        If btnStop.Checked Then
            ' 0 stops after 1000 points, and 1 keeps scrolling.
            LogTermination = 0
        Else
            LogTermination = 1
        End If

        ' Make the settings persist across sessions
        PutHKeys()

        ' Make effective and return
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' Setting the interval index to 0 raises its handler, so the dialog always opens at 1 Second.
    ''' </summary>
    Private Sub dlgStartLog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Set combo box, channel selection list, and color integers with the current chart settings
        cboInterval.SelectedIndex = 0
        For n = 0 To 11
            lstChannel.SetItemChecked(n, ChartDS(n).Enabled)
            ChannelEnabled(n) = ChartDS(n).Enabled
            Color(n) = ChartDS(n).Color
        Next

        ' Point out the first channel
        lstChannel.SelectedIndex = 0

        If lstChannel.CheckedItems.Count > 0 Then
            OK_Button.Enabled = True
        Else
            OK_Button.Enabled = False
        End If
    End Sub

    Private Sub btnColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColor.Click
        Dim n As New ColorDialog()
        n.AllowFullOpen = True
        n.ShowHelp = True
        n.Color = txtColor.BackColor
        If n.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtColor.BackColor = n.Color
            Color(lstChannel.SelectedIndex) = n.Color
        End If
    End Sub

    Private Sub lstChannel_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstChannel.ItemCheck
        ChannelEnabled(e.Index) = e.NewValue
        If lstChannel.CheckedItems.Count > 0 Or e.NewValue = CheckState.Checked Then
            OK_Button.Enabled = True
        End If
        ' ItemCheck fires before the list updates, so CheckedItems.Count still holds the old
        ' count. A count of 1 with Unchecked means the last checked channel is being cleared.
        If lstChannel.CheckedItems.Count = 1 And e.NewValue = CheckState.Unchecked Then
            OK_Button.Enabled = False
        End If
    End Sub

    Private Sub lstChannel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstChannel.SelectedIndexChanged
        txtColor.BackColor = Color(lstChannel.SelectedIndex)
    End Sub

    Private Sub cboInterval_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboInterval.SelectedIndexChanged
        Dim TimeUnits As Integer
        Dim strVals As String()

        ' Decode combo box
        strVals = Split(cboInterval.SelectedItem, " ")
        ' Items must read as a count, a space and a unit. Any other unit leaves Accum and Interval
        ' unchanged.
        Select Case strVals(1)
            Case "Second", "Seconds"
                ' The total period is 1000 samples times the sample time in seconds. For example,
                ' 5 Seconds gives 5000 s, shown as 0 d 1 h 23 min 20 s.
                Accum = Val(strVals(0)) * 1000
                ' Update chart every "Interval" seconds
                Interval = Val(strVals(0))
            Case "Minute", "Minutes"
                Accum = Val(strVals(0)) * 1000 * 60
                ' Update chart every "Interval" minutes
                Interval = Val(strVals(0)) * 60
            Case "Hour", "Hours"
                Accum = Val(strVals(0)) * 1000 * 60 * 60
                ' Update chart every "Interval" hours
                Interval = Val(strVals(0)) * 60 * 60
        End Select

        ' Convert this to the total period for plot in days, hours, minutes, and seconds
        TimeUnits = Accum \ (60 * 60 * 24)
        lblDays.Text = Format(TimeUnits)
        ' Accum is reduced in place, so after this handler it holds only the leftover seconds, not
        ' the total.
        Accum = Accum Mod (60 * 60 * 24)

        TimeUnits = Accum \ (60 * 60)
        lblHours.Text = Format(TimeUnits)
        Accum = Accum Mod (60 * 60)

        TimeUnits = Accum \ 60
        lblMinutes.Text = Format(TimeUnits)
        Accum = Accum Mod 60

        lblSeconds.Text = Format(Accum)
    End Sub

End Class
End Namespace
