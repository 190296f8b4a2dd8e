Namespace TCCentral
Public Class dlgStartLog
    Public Accum As Integer
    Public Interval As Integer
    Public Color(47) As System.Drawing.Color
    Public ChannelEnabled(47) As Boolean
    Public AmbColor(47) As System.Drawing.Color
    Public ChannelAmbient(47) As Boolean
    Public ProcUnits(47) As Wireless.Units
    Public AmbUnits(47) As Wireless.Units
    ' Choices of cboDataPoints, in list order.
    Public ReadOnly Points() As Integer = {100, 500, 1000, 5000, 10000}

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' The data file must be writable before the chart settings are changed.
        If Not DataTextFile.FileIsPossible(txtFileName.Text) Then
            MsgBox("The data file '" & txtFileName.Text & "' cannot be created.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' Set the global chart update interval 
        LogInterval = Interval

        MaxDataPoints = Points(cboDataPoints.SelectedIndex)

        ' Set the channel line properties
        For n = 0 To 47
            ' Chart lines change only here, so Cancel leaves them as they were.
            ChartDS(n).ProcColor = Color(n).ToArgb
            ChartDS(n).AmbColor = AmbColor(n).ToArgb
            ChartDS(n).Enabled = ChannelEnabled(n)
            ChartDS(n).Visible = ChannelEnabled(n)
            ChartDS(n).Ambient = ChannelAmbient(n)
            frmMain.tcc(n).LoggingProcessUnits = ProcUnits(n)
            frmMain.tcc(n).LoggingAmbientUnits = AmbUnits(n)
        Next


        ' Set whether to terminate the log or primeout with a shif register stack memory (continuous plot)
        If btnStop.Checked Then
            ' 0 stops after the chosen number of points, and 1 keeps scrolling.
            LogTermination = LOG_TERM_END
        Else
            LogTermination = LOG_TERM_RT
        End If

        AutoSave.Enabled = chkAutoSave.Checked
        AutoSave.Frequency = CInt(updnAutoSave.Value)
        frmMain.dataTextFile.FileName = txtFileName.Text
        ' The delimiter follows the file's type, so that Open Data File reads the recording again.
        My.Settings.DelimiterIndex = Delimiter.IdOf(txtFileName.Text)
        frmMain.dataTextFile.FileDelimiter = Delimiter.Lookup(My.Settings.DelimiterIndex)
        My.Settings.AutoSavePath = txtFileName.Text
        My.Settings.IntervalIndex = cboInterval.SelectedIndex
        My.Settings.DataPointIndex = cboDataPoints.SelectedIndex

        ' Make the settings persist across sessions
        PutSettings()

        ' Make effective and return
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' Setting the interval index raises its handler, so the dialog opens at the saved interval.
    ''' </summary>
    Private Sub dlgStartLog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Set combo box, channel selection list, and color integers with the current chart settings
        cboDataPoints.SelectedIndex = Math.Min(My.Settings.DataPointIndex, Points.Length - 1)
        cboInterval.SelectedIndex = Math.Min(My.Settings.IntervalIndex, cboInterval.Items.Count - 1)
        lstChannel.Items.Clear()
        For n = 0 To 47
            lstChannel.Items.Add("Channel " & (n + 1).ToString & " (" & frmMain.tcc(n).Description & ")")
            lstChannel.SetItemChecked(n, ChartDS(n).Enabled)
            ChannelEnabled(n) = ChartDS(n).Enabled
            Color(n) = System.Drawing.Color.FromArgb(ChartDS(n).ProcColor)
            AmbColor(n) = System.Drawing.Color.FromArgb(ChartDS(n).AmbColor)
            ChannelAmbient(n) = ChartDS(n).Ambient
            ProcUnits(n) = frmMain.tcc(n).LoggingProcessUnits
            AmbUnits(n) = frmMain.tcc(n).LoggingAmbientUnits
        Next
        chkAutoSave.Checked = AutoSave.Enabled
        updnAutoSave.Value = Math.Max(AutoSave.Frequency, 1)
        txtFileName.Text = frmMain.dataTextFile.FileName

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
        ShowChannel(lstChannel.SelectedIndex)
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
                ' The total period is the number of points times the sample time in seconds. For
                ' example, 1000 points at 5 Seconds give 5000 s, shown as 0 d 1 h 23 min 20 s.
                Accum = Val(strVals(0)) * Points(cboDataPoints.SelectedIndex)
                ' Update chart every "Interval" seconds
                Interval = Val(strVals(0))
            Case "Minute", "Minutes"
                Accum = Val(strVals(0)) * Points(cboDataPoints.SelectedIndex) * 60
                ' Update chart every "Interval" minutes
                Interval = Val(strVals(0)) * 60
            Case "Hour", "Hours"
                Accum = Val(strVals(0)) * Points(cboDataPoints.SelectedIndex) * 60 * 60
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

    ''' <summary>
    ''' Shows the ambient choice, ambient colour and logging units of the selected channel. The unit
    ''' lists come from the channel's device, so they stay empty until the channel has been heard.
    ''' </summary>
    Private Sub ShowChannel(ByVal n As Integer)
        If n < 0 Then Exit Sub
        Dim device As Wireless.IDevice = frmMain.tcc(n).DeviceType
        chkAmbient.Checked = ChannelAmbient(n)
        txtAmbColor.BackColor = AmbColor(n)
        cboProcUnits.Items.Clear()
        cboAmbUnits.Items.Clear()
        If device IsNot Nothing Then
            cboProcUnits.Items.AddRange(device.ProcessUnitsList)
            cboAmbUnits.Items.AddRange(device.AmbientUnitsList)
            If ProcUnits(n) Is Wireless.Units.None Then ProcUnits(n) = device.DefaultProcessUnits
            If AmbUnits(n) Is Wireless.Units.None Then AmbUnits(n) = device.DefaultAmbientUnits
            cboProcUnits.SelectedItem = ProcUnits(n)
            cboAmbUnits.SelectedItem = AmbUnits(n)
        End If
        cboProcUnits.Enabled = cboProcUnits.Items.Count > 0
        cboAmbUnits.Enabled = cboAmbUnits.Items.Count > 0
    End Sub

    Private Sub chkAmbient_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAmbient.CheckedChanged
        If lstChannel.SelectedIndex >= 0 Then ChannelAmbient(lstChannel.SelectedIndex) = chkAmbient.Checked
    End Sub

    Private Sub btnAmbColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAmbColor.Click
        Dim n As New ColorDialog()
        n.AllowFullOpen = True
        n.Color = txtAmbColor.BackColor
        If n.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtAmbColor.BackColor = n.Color
            AmbColor(lstChannel.SelectedIndex) = n.Color
        End If
    End Sub

    Private Sub cboProcUnits_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProcUnits.SelectionChangeCommitted
        ProcUnits(lstChannel.SelectedIndex) = CType(cboProcUnits.SelectedItem, Wireless.Units)
    End Sub

    Private Sub cboAmbUnits_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAmbUnits.SelectionChangeCommitted
        AmbUnits(lstChannel.SelectedIndex) = CType(cboAmbUnits.SelectedItem, Wireless.Units)
    End Sub

    Private Sub cboDataPoints_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDataPoints.SelectedIndexChanged
        ' The total period shown depends on the number of points as well as the interval.
        If cboInterval.SelectedIndex >= 0 Then cboInterval_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim sf As New SaveFileDialog
        Delimiter.SetupFileDialog(sf)
        sf.FileName = txtFileName.Text
        If sf.ShowDialog() = Windows.Forms.DialogResult.OK Then
            My.Settings.DelimiterIndex = sf.FilterIndex - 1
            txtFileName.Text = sf.FileName
        End If
    End Sub

End Class
End Namespace
