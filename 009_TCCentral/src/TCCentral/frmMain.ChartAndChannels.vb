' Handles the main form's help menu, the channel and chart context menus, the chart and log
' Start/Stop/Clear buttons, channel configuration and the real-time logging timer. Channels are
' numbered 0 to 47: a channel control's TabIndex plus 12 for each tab page gives its slot in both
' the tcc control array and the TD settings array. The two arrays are kept in step, and changes to
' them are saved through PutSettings. The Start/Stop buttons use their caption as state and call
' StartDataLog or StopDataLog. While logging runs, tmrRTChart adds one table row and one chart
' point per tick.
Imports System.ComponentModel
Imports Nevron.Chart
Imports TCCentral.Wireless.Units

Namespace TCCentral
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
#End Region

    Private Sub mtsOnline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtsOnline.Click
        Try
            ' Opens the online contact page in the browser. Any launch failure is only reported in
            ' a message box.
            System.Diagnostics.Process.Start("iexplore.exe", "http://www.vendor.example/cservice/contactus.html")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub mtsPhone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtsPhone.Click
        ' Builds the phone-support text from three pieces separated by blank lines and shows it as
        ' one information box.
        Dim MB1 As String = "Example Instruments Co." & vbCrLf & vbCrLf
        Dim MB2 As String = "1-800-555-0100 USA & Canada" & vbCrLf & vbCrLf
        Dim MB3 As String = "1-800-555-0199, International"
        Dim MB4 As String = MB1 & MB2 & MB3
        MsgBox(MB4, MsgBoxStyle.Information, "Phone Support")
    End Sub
    Private Sub mtsAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtsAbout.Click
        AboutBox1.ShowDialog()
    End Sub
    Private Sub CheckForUpdatesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles CheckForUpdatesToolStripMenuItem.Click
        ' Shows the updates form modally, centred over the main form.
        Dim UpdatesForm As UpdatesForm = New UpdatesForm
        UpdatesForm.StartPosition = FormStartPosition.CenterParent
        UpdatesForm.ShowDialog()
    End Sub
    Private Sub cmsConfigure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsConfigure.Click
        ' The + between the ToString result and an Integer makes VB convert the string back to a
        ' number and add. Index is therefore TabIndex plus 12 per tab, the same as in
        ' cmsHide_Click: TabIndex 3 on tab 2 gives 27.
        Configure_TCC(cmsChannel.SourceControl.TabIndex.ToString + (12 * TabControl1.SelectedIndex))
    End Sub
    Private Sub cmsHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsHide.Click
        Dim Index As Integer = cmsChannel.SourceControl.TabIndex + (12 * TabControl1.SelectedIndex)
        ' Setting TD Hide as well as Visible lets PutSettings save the hidden state, which
        ' LoadChannelsFromFile restores as Visible = Not Hide.
        tcc(Index).Visible = False
        TD(Index).Hide = True
        PutSettings()
    End Sub
    Private Sub cmsHideAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsHideAll.Click
        HideInactiveChannels()
    End Sub
    Private Sub cmsShowAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsShowAll.Click
        ShowAllChannels()
    End Sub

#Region " Chart Area "
    Private Sub cmsChart_Closed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles cmsChart.Closed
        ' Remembers the series picked in the combo so the next Opening can select it again. The
        ' label is only updated when tracking is on and an item is selected.
        LineIndex = cbocmsTrackCursor.SelectedIndex
        If cmsTrackCursor.Checked And LineIndex <> -1 Then
            lblChannel.Text = CStr(cbocmsTrackCursor.SelectedItem)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the tracking combo from the chart's current series each time the menu opens.
    ''' Tracking is enabled only when there is at least one series.
    ''' </summary>
    Private Sub cmsChart_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsChart.Opening
        Dim MakeTrackEnabled As Boolean

        Dim SeriesNum As Integer
        Dim LegendName As String = ""

        MakeTrackEnabled = False
        cbocmsTrackCursor.Items.Clear()
        For SeriesNum = 0 To ncChart.Series.Count - 1
            ' The channel tag is stored 0-based, so 1 is added for display. A tag of "4" with
            ' process tag P becomes the item "5-P".
            LegendName = (Val(ncLine(SeriesNum).Tags(CTAG_CH_IDX)) + 1).ToString
            cbocmsTrackCursor.Items.Add(LegendName + "-" + ncLine(SeriesNum).Tags(CTAG_PA))
            MakeTrackEnabled = True
        Next
        If MakeTrackEnabled Then
            cmsTrackCursor.Enabled = True

            ' The series count may have dropped since the menu last closed, so a stale LineIndex
            ' falls back to the first series.
            If LineIndex > -1 And LineIndex < cbocmsTrackCursor.Items.Count Then
                cbocmsTrackCursor.SelectedIndex = LineIndex
            Else
                cbocmsTrackCursor.SelectedIndex = 0
            End If
        Else
            cmsTrackCursor.Enabled = False
        End If
    End Sub

    Private Sub cbocmsTrackCursor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbocmsTrackCursor.TextChanged
    End Sub

    Private Sub cmsTrackCursor_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsTrackCursor.Click

        ' The toolbar item's check state drives the toggle, and both menus are set together so
        ' they stay in step. Turning tracking on clears the floating-cursor checks, which keeps
        ' the two cursor modes exclusive in the menus.
        If mtsTrackCursor.Checked Then
            mtsTrackCursor.Checked = False
            cmsTrackCursor.Checked = False

            TrackingDataCursor(False)
            ClearCursorStatus()
        Else
            mtsFloatCursor.Checked = False
            cmsFloatCursor.Checked = False
            cmsTrackCursor.Checked = True
            mtsTrackCursor.Checked = True

            TrackingDataCursor(True)
            lblChannel.Text = CStr(cbocmsTrackCursor.SelectedItem)
        End If

    End Sub

    Private Sub CopyToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToClipboardToolStripMenuItem.Click
        ' Copies the chart control's image to the clipboard through the export library.
        OMChartExport.[lib].ExportGraph.DefaultClipboardCopy(ncControl)
    End Sub

    ''' <summary>
    ''' Handles clearing the loaded data table
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
    Private Sub btnChartClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogClear.Click, btnChartClear.Click
        ' Tracking is turned off and logging stopped before anything is cleared. StopDataLog gets
        ' False here, while the Stop buttons pass True.
        mtsTrackCursor.Checked = False
        cmsTrackCursor.Checked = False

        TrackingDataCursor(False)
        ClearCursorStatus()
        StopDataLog(False)

        ' The working file name is reset to Untitled.csv in My Documents, and the title bar is
        ' updated to match, before the save prompt appears.
        Dim strFN As String = System.IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments.ToString(), "Untitled" & ".csv")
        dataTextFile.FileName = strFN
        HeaderFileName = strFN
        Me.Text = "TC Central - Example Instruments Co. [Untitled.csv]"

        ' The prompt appears only when there are unsaved changes and the table actually holds data
        ' points.
        If (ChangesMade And Not NoDataPoints) = True Then
            ' The style values add up: OkCancel (1) plus AbortRetryIgnore (2) is 3, the
            ' Yes/No/Cancel button set, which matches the Select Case below. Yes saves through the
            ' Save menu item, No goes on, and Cancel leaves with nothing cleared.
            Dim result As DialogResult = MsgBox("Do you want to save changes to existing data?", _
 MsgBoxStyle.OkCancel + _
 MsgBoxStyle.AbortRetryIgnore + _
 MsgBoxStyle.Critical + _
 MsgBoxStyle.Question)
            Select Case result
                Case DialogResult.Yes
                    mtsSave.PerformClick()
                Case DialogResult.No
                Case DialogResult.Cancel
                    Exit Sub
            End Select
        End If

        ' Chart and table are emptied only after the prompt. Resetting the flags afterwards stops
        ' a second Clear or a Start from prompting again.
        ClearChart()
        tblData.Rows.Clear()

        txtCLegend.Clear()
        txtLogLegend.Clear()
        NoDataPoints = True
        ChangesMade = False
    End Sub

    Private Sub btnChartSS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChartSS.Click

        ' Nothing happens until the chart has been loaded.
        If ChartLoaded = False Then
            Exit Sub
        End If

        ' The button caption is the running state: "Start" means idle, so a click asks about
        ' unsaved changes and opens the start dialog. Otherwise it stops the log. Unlike Clear,
        ' this prompt looks only at ChangesMade.
        If btnChartSS.Text = "Start" Then
            If ChangesMade = True Then
                Dim result As DialogResult = MsgBox("Do you want to save changes to existing data?", _
                    MsgBoxStyle.OkCancel + _
                    MsgBoxStyle.AbortRetryIgnore + _
                    MsgBoxStyle.Critical + _
                    MsgBoxStyle.Question)
                Select Case result
                    Case DialogResult.Yes
                        mtsSave.PerformClick()
                    Case DialogResult.No
                    Case DialogResult.Cancel
                        Exit Sub
                End Select
            End If

            ' Logging starts only if the start dialog returns OK.
            Dim dret As DialogResult = dlgStartLog.ShowDialog
            If dret = DialogResult.OK Then
                StartDataLog()
            End If
        Else
            StopDataLog(True)
        End If

    End Sub


    Private Sub btnLogSS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogSS.Click

        If ChartLoaded = False Then
            Exit Sub
        End If

        ' Same flow as the chart Start/Stop button, driven by the log tab's button caption.
        If btnLogSS.Text = "Start" Then
            If ChangesMade = True Then
                Dim result As DialogResult = MsgBox("Do you want to save changes to existing data?", _
                    MsgBoxStyle.OkCancel + _
                    MsgBoxStyle.AbortRetryIgnore + _
                    MsgBoxStyle.Critical + _
                    MsgBoxStyle.Question)
                Select Case result
                    Case DialogResult.Yes
                        mtsSave.PerformClick()
                    Case DialogResult.No
                    Case DialogResult.Cancel
                        Exit Sub
                End Select
            End If

            Dim dret As DialogResult = dlgStartLog.ShowDialog
            If dret = DialogResult.OK Then
                StartDataLog()
            End If
        Else
            StopDataLog(True)
        End If
    End Sub

    Private Sub chkAutoScroll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoScroll.CheckedChanged
        If chkAutoScroll.Checked Then
            mtsAutoScroll.Checked = True
            ' Turning auto-scroll on jumps straight to the last row and keeps the menu item's
            ' check in step.
            DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.Rows.Count - 1

        Else
            mtsAutoScroll.Checked = False
        End If
    End Sub

    Private Sub btnLogAdjust_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogAdjust.Click
        AutoFitCols()
    End Sub
#End Region

#Region " Connections "
    ''' <summary>
    ''' Snapshots the channel's live control state into TCInfo and keeps TCData from TD(Index)
    ''' before the dialog runs. The dialog's results are then applied, and the channel is reconciled
    ''' with any other channel that now shares its address.
    ''' </summary>
    Friend Sub Configure_TCC(ByVal Index As Integer)
        Dim i As Integer
        Dim Proceed As Boolean = False
        Dim ret As DialogResult
        Dim TCInfo As TC_Control
        Dim TCData As TCdata_1_7

        TCInfo = New TC_Control
        i = -1

        TCData = TD(Index)

        TCInfo.ProcessUnits = tcc(Index).ProcessUnits
        TCInfo.AmbientUnits = tcc(Index).AmbientUnits
        TCInfo.LoggingProcessUnits = tcc(Index).LoggingProcessUnits
        TCInfo.LoggingAmbientUnits = tcc(Index).LoggingAmbientUnits
        TCInfo.DeviceType = tcc(Index).DeviceType
        TCInfo.TCType = tcc(Index).TCType
        TCInfo.Description = tcc(Index).Description
        TCInfo.Address = tcc(Index).Address
        TCInfo.ProcessValue = tcc(Index).ProcessValue
        TCInfo.AmbValue = tcc(Index).AmbValue
        TCInfo.Units = tcc(Index).Units
        TCInfo.Signal = tcc(Index).Signal
        TCInfo.Battery = tcc(Index).Battery
        TCInfo.Active = tcc(Index).Active
        TCInfo.UnitConvert = tcc(Index).UnitConvert
        TCInfo.strCF = tcc(Index).strCF
        TCInfo.UnitCF = tcc(Index).UnitCF
        TCInfo.decDplaces = tcc(Index).decDplaces
        TCInfo.m = tcc(Index).m
        TCInfo.b = tcc(Index).b

        ' EditChannel tells the configure dialog which slot it is editing. After OK the control is
        ' refreshed from TD(Index). Cancel leaves without touching anything, including settings.
        EditChannel = Index
        ret = dlgConfigure.ShowDialog
        If ret = Windows.Forms.DialogResult.Cancel Then Exit Sub
        ' Proceed is True only for an active channel whose TD address now differs from TCData's.
        Proceed = (TCInfo.Active) And (TD(Index).Addr <> TCData.Addr)
        tcc(Index).Address = TD(Index).Addr
        tcc(Index).Description = TD(Index).Descr
        tcc(Index).Units = TD(Index).Units
        tcc(Index).Visible = Not TD(Index).Hide
        tcc(Index).UnitConvert = TD(Index).UnitConvert
        tcc(Index).decDplaces = TD(Index).ScaleDPlaces
        tcc(Index).m = TD(Index).sm
        tcc(Index).b = TD(Index).sb

        ' Finds the first other slot among all 48 that uses the same address. i stays -1 when
        ' there is none.
        For j As Integer = 0 To 47
            If (j <> Index) And (TD(j).Addr = TD(Index).Addr) Then
                i = j
                Exit For
            End If
        Next

        ' An active channel has moved onto an address another slot uses. If that slot is active,
        ' the two exchange readings and units, and the other slot takes this channel's old
        ' description, address and scaling. Both are marked inactive. If that slot is inactive, it
        ' takes the old description and address, and this channel is reset. Example: active
        ' channel 5 at address 12 set to 20, which channel 9 holds, gives channel 9 address 12.
        If Proceed Then
            If i > -1 Then
                TD(i) = TCData
                If tcc(i).Active Then
                    tcc(Index).ProcessUnits = tcc(i).ProcessUnits
                    tcc(Index).AmbientUnits = tcc(i).AmbientUnits
                    tcc(Index).LoggingProcessUnits = tcc(i).LoggingProcessUnits
                    tcc(Index).LoggingAmbientUnits = tcc(i).LoggingAmbientUnits
                    tcc(Index).DeviceType = tcc(i).DeviceType
                    tcc(Index).Active = False
                    tcc(Index).TCType = tcc(i).TCType
                    tcc(Index).ProcessValue = tcc(i).ProcessValue
                    tcc(Index).AmbValue = tcc(i).AmbValue
                    tcc(Index).Signal = tcc(i).Signal
                    tcc(Index).Battery = tcc(i).Battery

                    tcc(i).ProcessUnits = TCInfo.ProcessUnits
                    tcc(i).AmbientUnits = TCInfo.AmbientUnits
                    tcc(i).LoggingProcessUnits = TCInfo.LoggingProcessUnits
                    tcc(i).LoggingAmbientUnits = TCInfo.LoggingAmbientUnits
                    tcc(i).DeviceType = TCInfo.DeviceType
                    tcc(i).Active = False
                    tcc(i).TCType = TCInfo.TCType
                    tcc(i).Description = TCInfo.Description
                    tcc(i).Address = TCInfo.Address
                    tcc(i).ProcessValue = TCInfo.ProcessValue
                    tcc(i).AmbValue = TCInfo.AmbValue
                    tcc(i).Units = TCInfo.Units
                    tcc(i).Signal = TCInfo.Signal
                    tcc(i).Battery = TCInfo.Battery
                    tcc(i).UnitConvert = TCInfo.UnitConvert
                    tcc(i).UnitCF = TCInfo.UnitCF
                    tcc(i).decDplaces = TCInfo.decDplaces
                    tcc(i).m = TCInfo.m
                    tcc(i).b = TCInfo.b
                Else
                    tcc(i).Description = TCInfo.Description
                    tcc(i).Address = TCInfo.Address
                    tcc(Index).Reset()
                End If
            End If
        Else
            ' In this case the other slot's live readings and scaling move onto this channel if it
            ' was active. The other slot then takes the saved TD entry, the old description and
            ' address, and is reset.
            If i > -1 Then
                If tcc(i).Active Then
                    tcc(Index).ProcessUnits = tcc(i).ProcessUnits
                    tcc(Index).AmbientUnits = tcc(i).AmbientUnits
                    tcc(Index).LoggingProcessUnits = tcc(i).LoggingProcessUnits
                    tcc(Index).LoggingAmbientUnits = tcc(i).LoggingAmbientUnits
                    tcc(Index).DeviceType = tcc(i).DeviceType
                    tcc(Index).Active = False
                    tcc(Index).TCType = tcc(i).TCType
                    tcc(Index).ProcessValue = tcc(i).ProcessValue
                    tcc(Index).AmbValue = tcc(i).AmbValue
                    tcc(Index).Signal = tcc(i).Signal
                    tcc(Index).Battery = tcc(i).Battery
                    tcc(Index).UnitConvert = tcc(i).UnitConvert
                    tcc(Index).UnitCF = tcc(i).UnitCF
                    tcc(Index).decDplaces = tcc(i).decDplaces
                    tcc(Index).m = tcc(i).m
                    tcc(Index).b = tcc(i).b
                End If
                TD(i) = TCData
                tcc(i).Description = TCInfo.Description
                tcc(i).Address = TCInfo.Address
                tcc(i).Reset()
            End If
        End If
        TCInfo = Nothing
        TCData = Nothing

        ' For an active channel, the blink states are recomputed from the new settings. The
        ' ambient value is passed through CInt. Type "A" channels never blink on ambient. The
        ' master alarm is then re-evaluated.
        If tcc(Index).Active Then
            With TD(Index).Alarm
                tcc(Index).BlinkProc = GetProcBlinkState(tcc(Index).TCType, tcc(Index).ProcessValue, CInt(tcc(Index).AmbValue), TD(Index).Alarm)
                If tcc(Index).TCType = "A" Then
                    tcc(Index).BlinkAmb = False
                Else
                    tcc(Index).BlinkAmb = GetAmbBlinkState(tcc(Index).AmbValue)
                End If
            End With
            ActivateMasterAlarm()
        End If
        ' Settings are saved after every confirmed dialog, whether or not any slot was swapped.
        PutSettings()
    End Sub
    Private Sub ShowAllChannels()
        ' Shows all 48 channels and clears their saved Hide flags.
        For I As Integer = 0 To 47
            tcc(I).Visible = True
            TD(I).Hide = False
        Next
        PutSettings()
    End Sub
    Private Sub HideInactiveChannels()
        For I As Integer = 0 To 47
            ' Only inactive channels are hidden. Active ones keep their current visibility.
            If Not tcc(I).Active Then
                tcc(I).Visible = False
                TD(I).Hide = True
            End If
        Next
        PutSettings()
    End Sub
    ''' <summary>
    ''' Sets up every control from TD and ChartDS. It gives each control its index, name, shared
    ''' context menu and color code, resets its readings, and applies saved units and scaling.
    ''' Logging units come from ChartDS rather than TD.
    ''' </summary>
    Private Sub LoadChannelsFromFile()
        For I As Integer = 0 To 47
            tcc(I).Visible = Not TD(I).Hide
            tcc(I).Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right Or AnchorStyles.Left
            tcc(I).Address = TD(I).Addr
            ' A Nothing description becomes an empty string, because & treats Nothing as "" before
            ' Trim.
            tcc(I).Description = (TD(I).Descr & " ").Trim
            tcc(I).Units = TD(I).Units
            tcc(I).ContextMenuStrip = cmsChannel
            tcc(I).Index = I
            tcc(I).Name = "Tcc" & Format(I, "")
            tcc(I).Reset()
            tcc(I).ColorCode = TCColorCode
            tcc(I).UnitConvert = TD(I).UnitConvert
            tcc(I).strCF = TD(I).strCF
            tcc(I).Units = TD(I).Units
            tcc(I).DPlaces = TD(I).ScaleDPlaces

            tcc(I).ProcessUnits = FromString(TD(I).ProcessUnits)
            tcc(I).AmbientUnits = FromString(TD(I).AmbientUnits)
            tcc(I).LoggingProcessUnits = FromString(ChartDS(I).LoggingProcessUnits)
            tcc(I).LoggingAmbientUnits = FromString(ChartDS(I).LoggingAmbientUnits)
        Next

    End Sub
#End Region


    Private Sub tmrRTChart_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrRTChart.Tick
        ' A tick records data while the point limit has not been reached, or at any time in
        ' real-time termination mode.
        If TotalDPCount < MaxDataPoints Or LogTermination = LOG_TERM_RT Then

            ' The count is clamped, so in real-time mode it stays at MaxDataPoints while data
            ' keeps flowing. With a limit of 100, tick 101 raises it to 101 and it drops back to
            ' 100.
            TotalDPCount += 1
            If TotalDPCount > MaxDataPoints Then
                TotalDPCount = MaxDataPoints
            End If
            DataDateTime = Now
            TableController.AddTableData()
            AddChartData()

            ' Auto-save the latest table row to the CSV file.
            ' See the AutoSave class for how the interval is decided.
            AutoSave.DataPointCount = AutoSave.DataPointCount + 1

            ' The row appended is the one AddTableData just added to tblData.
            If AutoSave.IsTimeToAutoSave() Then
                dataTextFile.AppendData(tblData.Rows(tblData.Rows.Count - 1))
            End If

        Else
            ' Once the limit is reached in end-termination mode, logging stops and the blinking
            ' status is replaced by "Session Ended". In any other mode, further ticks do nothing.
            If LogTermination = LOG_TERM_END Then
                StopDataLog(True)
                tmrBlink.Enabled = False
                lblStatusLog.ForeColor = Color.Black
                lblStatusLog.Text = "Session Ended"
            End If
        End If
    End Sub

End Class
End Namespace
