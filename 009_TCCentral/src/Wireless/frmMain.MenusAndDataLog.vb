' Handles the main window's menus, context menus and buttons for colour coding, chart interaction,
' the data log, channel setup, tools and help. Each mts menu item that has a cms context-menu twin
' shares one handler with it, and the handlers set both Checked flags by hand so the two stay in
' step. Mouse zoom, data zoom and pan can't be on together, and neither can the floating and
' tracking cursors. LineIndex carries the tracked channel between the two track-cursor combo
' boxes: it is written when a menu closes and read back when one opens. StartDataLog clears the
' tables and chart lines, records a first point and starts tmrRTChart, whose ticks add one point
' to the chart and the table until StopDataLog turns the timer off.
Namespace Wireless
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Makes the two colour items act as a radio pair and selects colour code 0, then pushes that
    ''' code to all twelve channel controls so every channel redraws with the same scheme.
    ''' </summary>
    Private Sub mtsColorANSI_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mtsColorANSI.Click
        mtsColorANSI.Checked = True
        mtsColorIEC.Checked = False
        TCColorCode = 0
        PutHKeys()
        For N As Integer = 0 To 11
            tcc(N).ColorCode = TCColorCode
        Next
    End Sub


    ''' <summary>
    ''' Same as the ANSI handler, but with colour code 1.
    ''' </summary>
    Private Sub mtsColorIEC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mtsColorIEC.Click
        mtsColorIEC.Checked = True
        mtsColorANSI.Checked = False
        TCColorCode = 1
        PutHKeys()
        For N As Integer = 0 To 11
            tcc(N).ColorCode = TCColorCode
        Next
    End Sub


    Private Sub cbomtsColorCode_Click(ByVal sender As Object, ByVal e As EventArgs)
        mtsView.HideDropDown()
    End Sub


    Private Sub mtsChart_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles mtsChart.DropDownClosed
        ' The channel number is taken from the item text after "Channel ", and the index is
        ' one less; "Channel 3" gives 2.
        LineIndex = Val(Microsoft.VisualBasic.Mid(cbomtsTrackCursor.SelectedItem, 9)) - 1
        ' The label is only rewritten while the tracking cursor is on, so "Floating Cursor" or a
        ' cleared status is left alone otherwise.
        If mtsTrackCursor.Checked = True Then
            lblChannel.Text = cbomtsTrackCursor.SelectedItem
        End If
    End Sub


    Private Sub mtsChart_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles mtsChart.DropDownOpening
        Dim ChartActive As Boolean

        ' Chart actions work only while tab 1 is shown; on any other tab only "go to chart" is
        ' offered.
        If TabControl1.SelectedIndex = 1 Then
            mtsGoToChart.Enabled = False
            mtsZoomIn.Enabled = True
            mtsZoomOut.Enabled = True
            mtsResetChartSize.Enabled = True
            mtsResetAxis.Enabled = True
            mtsMouseZoom.Enabled = True
            mtsDataZoom.Enabled = True
            mtsPan.Enabled = True
            mtsFloatCursor.Enabled = True
            mtsTrackCursor.Enabled = True
        Else
            mtsGoToChart.Enabled = True
            mtsZoomIn.Enabled = False
            mtsZoomOut.Enabled = False
            mtsResetChartSize.Enabled = False
            mtsResetAxis.Enabled = False
            mtsMouseZoom.Enabled = False
            mtsDataZoom.Enabled = False
            mtsPan.Enabled = False
            mtsFloatCursor.Enabled = False
            mtsTrackCursor.Enabled = False
        End If

        ChartActive = False
        ' The list is rebuilt on every opening, so it only holds channels whose ChartDS entry is
        ' enabled, numbered from 1 (index 0 becomes "Channel 1").
        cbomtsTrackCursor.Items.Clear()
        For N As Integer = 0 To 11
            If ChartDS(N).Enabled = True Then
                cbomtsTrackCursor.Items.Add("Channel " & Format(N + 1, ""))
                ChartActive = True
            End If
        Next N
        If ChartActive Then
            ' This enables the tracking cursor whenever any channel is enabled, which overrides
            ' the tab-based disable above.
            mtsTrackCursor.Enabled = True
            ' If the remembered channel is no longer in the list, this leaves nothing selected.
            ' The empty selection compares equal to "", so the first listed channel is chosen; for
            ' example, LineIndex 4 with channel 5 disabled falls back to the first enabled
            ' channel.
            cbomtsTrackCursor.SelectedItem = "Channel " & Format(LineIndex + 1, "") ' do change event
            If cbomtsTrackCursor.SelectedItem = "" Then
                cbomtsTrackCursor.SelectedIndex = 0   ' default number
            End If
        Else
            mtsTrackCursor.Enabled = False
        End If
    End Sub


    Private Sub mtsGoToChart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mtsGoToChart.Click
        ' Selects the same page that mtsChart_DropDownOpening tests as index 1.
        TabControl1.SelectedTab = TabControl1.TabPages(1)

    End Sub


    ''' <summary>
    ''' Zoom, reset and line-option commands are shared by the main menu and the chart context menu,
    ''' so both routes run the same chart code.
    ''' </summary>
    Private Sub mtsZoomIn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmsZoomIn.Click, mtsZoomIn.Click
        Call ZoomIn()
    End Sub


    Private Sub mtsZoomOut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmsZoomOut.Click, mtsZoomOut.Click
        Call ZoomOut()
    End Sub


    Private Sub mtsResetChartSize_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mtsResetChartSize.Click, cmsResetChartSize.Click
        Call ResetChartSize()

    End Sub


    Private Sub mtsResetAxis_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mtsResetAxis.Click, cmsResetAxis.Click
        Call ResetAxis()

    End Sub


    ''' <summary>
    ''' Toggles mouse zoom. Turning it on first unchecks data zoom and pan on both menus and
    ''' switches them off, and only then enables mouse zoom, so at most one of the three modes is
    ''' active.
    ''' </summary>
    Private Sub mtsMouseZoom_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmsMouseZoom.Click, mtsMouseZoom.Click
        If mtsMouseZoom.Checked Then
            mtsMouseZoom.Checked = False
            cmsMouseZoom.Checked = False
            MouseZoom(False)
        Else
            mtsMouseZoom.Checked = True
            cmsMouseZoom.Checked = True

            'Uncheck others

            mtsDataZoom.Checked = False
            cmsDataZoom.Checked = False
            mtsPan.Checked = False
            cmsPan.Checked = False

            DataPan(False)
            DataZoom(False)
            MouseZoom(True)
        End If
    End Sub


    ''' <summary>
    ''' Same exclusive toggle as mouse zoom, but for data zoom; pan and mouse zoom are switched off
    ''' before data zoom is enabled.
    ''' </summary>
    Private Sub mtsDataZoom_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mtsDataZoom.Click, cmsDataZoom.Click
        If mtsDataZoom.Checked Then
            mtsDataZoom.Checked = False
            cmsDataZoom.Checked = False
            DataZoom(False)
        Else
            mtsDataZoom.Checked = True
            cmsDataZoom.Checked = True
            'Uncheck others
            mtsMouseZoom.Checked = False
            cmsMouseZoom.Checked = False
            mtsPan.Checked = False
            cmsPan.Checked = False

            DataPan(False)
            MouseZoom(False)
            DataZoom(True)
        End If

    End Sub


    ''' <summary>
    ''' Same exclusive toggle, but for pan; both zoom modes are switched off before pan is enabled.
    ''' </summary>
    Private Sub mtsPan_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mtsPan.Click, cmsPan.Click
        If mtsPan.Checked Then
            mtsPan.Checked = False
            cmsPan.Checked = False
            DataPan(False)
        Else
            mtsPan.Checked = True
            cmsPan.Checked = True

            mtsDataZoom.Checked = False
            cmsDataZoom.Checked = False
            mtsMouseZoom.Checked = False
            cmsMouseZoom.Checked = False

            MouseZoom(False)
            DataZoom(False)
            DataPan(True)
        End If

    End Sub


    ''' <summary>
    ''' Turning the floating cursor off also clears the cursor status. Turning it on unchecks the
    ''' tracking cursor items on both menus, because only one cursor kind is shown as active at a
    ''' time.
    ''' </summary>
    Private Sub mtsFloatCursor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mtsFloatCursor.Click, cmsFloatCursor.Click
        If mtsFloatCursor.Checked Then
            mtsFloatCursor.Checked = False
            cmsFloatCursor.Checked = False
            FloatingDataCursor(False)
            ClearCursorStatus()
        Else
            mtsTrackCursor.Checked = False
            cmsTrackCursor.Checked = False
            mtsFloatCursor.Checked = True
            cmsFloatCursor.Checked = True
            FloatingDataCursor(True)
            lblChannel.Text = "Floating Cursor"
        End If
    End Sub


    ''' <summary>
    ''' Turning tracking on labels the status with the channel picked in the menu combo box, whose
    ''' text LineIndex was parsed from when the menu closed.
    ''' </summary>
    Private Sub mtsTrackCursor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mtsTrackCursor.Click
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
            lblChannel.Text = cbomtsTrackCursor.SelectedItem
        End If
    End Sub

    Private Sub cbomtsTrackCursor_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbomtsTrackCursor.TextChanged

    End Sub


    ''' <summary>
    ''' Chart lines change only after OK. Visibility and colour are then copied from ChartDS into
    ''' each of the twelve lines, and the control is refreshed once at the end.
    ''' </summary>
    Private Sub mtsLineOptions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mtsLineOptions.Click, cmsLineOptions.Click
        Dim Result As DialogResult
        Dim N As Integer
        Result = dlgLines.ShowDialog()
        If Result = DialogResult.OK Then

            For N = 0 To 11
                ncLine(N).Visible = ChartDS(N).Visible
                ncLine(N).BorderStyle.Color = ChartDS(N).Color
            Next N

            ncControl.Refresh()

        End If
    End Sub


    Private Sub mtsDataLog_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles mtsDataLog.DropDownOpening
        ' Data-log actions work only while tab 2 is shown, just as the chart menu depends on tab
        ' 1.
        If TabControl1.SelectedIndex = 2 Then
            mtsGoToDataLog.Enabled = False
            mtsAutoScroll.Enabled = True
            mtsAdjustColumns.Enabled = True
        Else
            mtsGoToDataLog.Enabled = True
            mtsAutoScroll.Enabled = False
            mtsAdjustColumns.Enabled = False
        End If

    End Sub


    Private Sub mtsGoToDataLog_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mtsGoToDataLog.Click
        TabControl1.SelectedTab = TabControl1.TabPages(2)

    End Sub


    ''' <summary>
    ''' Only flips the checkbox; its CheckedChanged handler then updates this menu item's check and
    ''' does the scrolling.
    ''' </summary>
    Private Sub mtsAutoScroll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mtsAutoScroll.Click
        If chkAutoScroll.Checked Then
            chkAutoScroll.Checked = False
        Else
            chkAutoScroll.Checked = True
        End If
    End Sub


    Private Sub mtsAdjustColumns_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mtsAdjustColumns.Click
        AutoFitCols()
    End Sub


    ''' <summary>
    ''' On each opening the configure combo goes back to its first entry and the port list is
    ''' re-read from the machine. If no serial ports exist, no port is selected.
    ''' </summary>
    Private Sub mtsTools_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles mtsTools.DropDownOpening
        Dim PortName As String

        cbomtsConfigure.SelectedIndex = 0   ' default number
        cbomtsPortNames.Items.Clear()
        For Each PortName In My.Computer.Ports.SerialPortNames
            cbomtsPortNames.Items.Add(PortName)
        Next PortName
        If cbomtsPortNames.Items.Count > 0 Then
            cbomtsPortNames.SelectedIndex = 0   ' Default COM Port Number
        End If

        ' Auto-connect is offered only while ModemFound is false.
        If ModemFound Then
            mtsAutoConnect.Enabled = False
        Else
            mtsAutoConnect.Enabled = True
        End If
    End Sub


    ''' <summary>
    ''' The selected index is read before the menu is hidden and reshown. Configure_TCC then opens a
    ''' modal dialog for that channel.
    ''' </summary>
    Private Sub cbomtsConfigure_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles cbomtsConfigure.DropDownClosed
        Dim TCCIndex As Integer
        TCCIndex = cbomtsConfigure.SelectedIndex
        mtsTools.HideDropDown()
        mtsTools.ShowDropDown()
        Configure_TCC(TCCIndex)
    End Sub

    ''' <summary>
    ''' Passes the chosen port name straight to ManualConnect after the menu closes.
    ''' </summary>
    Private Sub cbomtsPortNames_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles cbomtsPortNames.DropDownClosed
        mtsTools.HideDropDown()
        ManualConnect(cbomtsPortNames.SelectedItem)
    End Sub

    Private Sub mtsAutoConnect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mtsAutoConnect.Click
        AutoConnect()
    End Sub


    Private Sub ConfigureTransmitterToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ConfigureTransmitterToolStripMenuItem.Click
        Dim TCCApplication As String

        ' The configurator executable is looked for next to this application, not in the current
        ' directory.
        TCCApplication = AppDomain.CurrentDomain.BaseDirectory() & "UWTC Configurator.exe"


        Try
            ' If the process fails to start, a message naming the full path is shown instead of an
            ' unhandled exception.
            System.Diagnostics.Process.Start(TCCApplication)
        Catch ex As Exception
            MsgBox("Could not find " & TCCApplication)
        End Try
    End Sub


    Private Sub mtsManual_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mtsManual.Click
        Try
            ' A bare file name is opened through the shell, so it depends on the working directory
            ' and on a registered PDF viewer.
            System.Diagnostics.Process.Start("UWTC_Manual.pdf")
        Catch ex As Exception
            MsgBox("Adobe Acrobat Reader or UWTC_Manual.pdf not found.")
        End Try
    End Sub


    Private Sub mtsOnline_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mtsOnline.Click
        Try
            ' Any failure to start the browser is reported with the exception's own message.
            System.Diagnostics.Process.Start("iexplore.exe", "http://www.contoso.example/cservice/contactus.html")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    Private Sub mtsPhone_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mtsPhone.Click
        Dim Line1 As String
        Dim Line2 As String
        Dim Line3 As String
        Dim Message As String

        ' Each part ends with two line breaks, so the message box shows the parts separated by
        ' blank lines.
        Line1 = "Contoso Instruments Ltd." & vbCrLf & vbCrLf
        Line2 = "1-800-555-0100 USA & Canada" & vbCrLf & vbCrLf
        Line3 = "1-800-555-0199, International"
        Message = Line1 & Line2 & Line3
        MsgBox(Message, vbInformation, "Phone Support")

    End Sub


    Private Sub mtsAbout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mtsAbout.Click
        AboutBox1.ShowDialog()

    End Sub


    'Channel Context Menu
    Private Sub cmsConfigure_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmsConfigure.Click
        Dim Index As Integer

        ' The channel index is the TabIndex of the control the context menu was opened on. Each
        ' channel control's TabIndex must therefore equal its position (0–11) in tcc and TD.
        Index = cmsChannel.SourceControl.TabIndex
        Configure_TCC(Index)
    End Sub

    Private Sub cmsHide_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmsHide.Click
        Dim Index As Integer

        Index = cmsChannel.SourceControl.TabIndex
        tcc(Index).Visible = False
        ' The hide flag is stored as well, so Configure_TCC, which rebuilds visibility from it,
        ' keeps the channel hidden.
        TD(Index).hide = True
        PutHKeys()

    End Sub


    Private Sub cmsHideAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmsHideAll.Click
        HideInactiveChannels()
    End Sub


    Private Sub cmsShowAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmsShowAll.Click
        ShowAllChannels()
    End Sub


    'Chart Context Menu
    Private Sub cmsChart_Closed(ByVal sender As Object, ByVal e As ToolStripDropDownClosedEventArgs) Handles cmsChart.Closed
        ' The channel number is taken from the item text after "Channel ", and the index is
        ' one less; "Channel 3" gives 2.
        LineIndex = Val(Microsoft.VisualBasic.Mid(cbocmsTrackCursor.SelectedItem, 9)) - 1
        ' Same parsing as the main chart menu, but it reads the context menu's own combo box into
        ' the shared LineIndex.
        If cmsTrackCursor.Checked = True Then
            lblChannel.Text = cbocmsTrackCursor.SelectedItem
        End If
    End Sub


    ''' <summary>
    ''' Works like mtsChart_DropDownOpening without the tab check, since this menu only opens on the
    ''' chart itself.
    ''' </summary>
    Private Sub cmsChart_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsChart.Opening
        Dim ChartActive As Boolean

        ChartActive = False
        cbocmsTrackCursor.Items.Clear()
        For N As Integer = 0 To 11
            If ChartDS(N).Enabled = True Then
                cbocmsTrackCursor.Items.Add("Channel " & Format(N + 1, ""))
                ChartActive = True
            End If
        Next N
        If ChartActive Then
            cmsTrackCursor.Enabled = True
            cbocmsTrackCursor.SelectedItem = "Channel " & Format(LineIndex + 1, "") ' do change event
            If cbocmsTrackCursor.SelectedItem = "" Then
                cbocmsTrackCursor.SelectedIndex = 0   ' default number
            End If
        Else
            cmsTrackCursor.Enabled = False
        End If
    End Sub

    Private Sub cbocmsTrackCursor_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbocmsTrackCursor.TextChanged

    End Sub


    Private Sub cmsTrackCursor_click(ByVal sender As Object, ByVal e As EventArgs) Handles cmsTrackCursor.Click
        ' Tests the main menu item, which is enough because both handlers always set the two track
        ' items' Checked flags together.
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
            lblChannel.Text = cbocmsTrackCursor.SelectedItem
        End If

    End Sub


    ''' <summary>
    ''' Both clear buttons share this handler, and logging is stopped first. A save prompt appears
    ''' only when there are unsaved changes and data exists: Yes saves through the menu's Save item,
    ''' No discards, and Cancel leaves the data in place with logging stopped. Both unit tables are
    ''' cleared, because the grid shows only one of them.
    ''' </summary>
    Private Sub btnChartClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLogClear.Click, btnChartClear.Click
        StopDataLog()
        If ChangesMade = True And NoDataPoints = False Then
            Select Case MsgBox("Do you want to save changes to existing data?",
                               MsgBoxStyle.Question Or MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNoCancel)

                Case MsgBoxResult.Yes
                    mtsSave.PerformClick()
                Case MsgBoxResult.No
                Case MsgBoxResult.Cancel

                    Exit Sub
            End Select
        End If
        ClearChart()
        tblData(TBL_F).Rows.Clear()
        tblData(TBL_C).Rows.Clear()
        NoDataPoints = True
        ChangesMade = False
    End Sub

    ''' <summary>
    ''' The button caption doubles as logging state, with "Start" meaning idle. Nothing happens
    ''' until the chart has loaded. Before a new log starts, the user may save, discard or cancel,
    ''' and logging begins only if the start dialog returns OK.
    ''' </summary>
    Private Sub btnChartSS_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnChartSS.Click
        Dim Result As DialogResult

        If Not ChartLoaded Then
            Exit Sub
        End If

        If btnChartSS.Text = "Start" Then

            If ChangesMade = True Then
                Select Case MsgBox("Do you want to save changes to existing data?",
                                   MsgBoxStyle.Question Or MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNoCancel)

                    Case MsgBoxResult.Yes
                        mtsSave.PerformClick()
                    Case MsgBoxResult.No
                    Case MsgBoxResult.Cancel

                        Exit Sub
                End Select
            End If
            Result = dlgStartLog.ShowDialog()
            If Result = DialogResult.OK Then
                StartDataLog()
            End If
            Exit Sub
        Else
            StopDataLog()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Same as the chart button. Start/StopDataLog set both captions together, so either button
    ''' shows the true state.
    ''' </summary>
    Private Sub btnLogSS_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLogSS.Click
        Dim Result As DialogResult

        If Not ChartLoaded Then
            Exit Sub
        End If

        If btnLogSS.Text = "Start" Then

            If ChangesMade = True Then
                Select Case MsgBox("Do you want to save changes to existing data?",
                                   MsgBoxStyle.Question Or MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNoCancel)

                    Case MsgBoxResult.Yes
                        mtsSave.PerformClick()
                    Case MsgBoxResult.No
                    Case MsgBoxResult.Cancel

                        Exit Sub
                End Select
            End If
            Result = dlgStartLog.ShowDialog()
            If Result = DialogResult.OK Then
                StartDataLog()
            End If
            Exit Sub
        Else
            StopDataLog()
            Exit Sub
        End If
    End Sub


    Private Sub chkAutoScroll_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkAutoScroll.CheckedChanged
        ' Turning auto-scroll on jumps the grid so that the last row is the first one shown, and
        ' the menu check is kept in step with the checkbox.
        If chkAutoScroll.Checked = True Then
            mtsAutoScroll.Checked = True
            DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.Rows.Count - 1
        Else
            mtsAutoScroll.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Same column fit as the menu's Adjust Columns item.
    ''' </summary>
    Private Sub btnLogAdjust_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLogAdjust.Click
        AutoFitCols()
        Exit Sub
    End Sub


    Private Sub optChartC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles optChartF.Click, optChartC.Click
        ' Ignored until ControlsLoaded is set, so no unit change happens during form setup.
        If Not ControlsLoaded Then
            Exit Sub
        End If

        ' The chart and log unit radios mirror each other, with 1 passed for Celsius and 0 for
        ' Fahrenheit. Setting Checked in code does not raise Click, so mirroring does not re-enter
        ' these handlers.
        If optChartC.Checked = True Then
            ' Synchronize radio buttons
            optLogC.Checked = True
            Call SetVisualUnits(1)

        Else
            ' Synchronize radio buttons
            optLogF.Checked = True
            Call SetVisualUnits(0)

        End If
    End Sub


    ''' <summary>
    ''' Mirror of the chart unit handler.
    ''' </summary>
    Private Sub optLogC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles optLogF.Click, optLogC.Click
        If Not ControlsLoaded Then
            Exit Sub
        End If

        If optLogC.Checked = True Then
            ' Synchronize radio buttons
            optChartC.Checked = True
            Call SetVisualUnits(1)

        Else
            ' Synchronize radio buttons
            optChartF.Checked = True
            Call SetVisualUnits(0)

        End If
    End Sub


    ''' <summary>
    ''' Edits one channel through dlgConfigure, with EditChannel set before the dialog opens, and
    ''' does nothing on Cancel. After OK the channel control takes address, name and visibility from
    ''' TD, and is reset if its address changed. If another channel already held the new address,
    ''' that channel is moved to the lowest free address. Blink states are then recomputed.
    ''' </summary>
    Private Sub Configure_TCC(ByVal Index As Integer)
        Dim OldAddress As Integer
        Dim ChosenAddress As Integer
        Dim N As Integer
        Dim Result As DialogResult

        ' The old address is taken before the dialog can change anything, so an address change can
        ' be detected afterwards.
        OldAddress = tcc(Index).Address
        EditChannel = Index

        Result = dlgConfigure.ShowDialog()
        If Result = DialogResult.Cancel Then
            Exit Sub
        End If

        If tcc(Index).Address <> TD(Index).addr Then
            tcc(Index).Reset()
        End If
        tcc(Index).Address = TD(Index).addr
        tcc(Index).SensorName = TD(Index).descr
        tcc(Index).Visible = Not TD(Index).hide


        ' Searches upward from 1 for the first address that no TD entry uses, giving up after 13.
        ' For example, if addresses 1, 2 and 4 are taken, the search stops at 3.
        If TD(Index).addr <> OldAddress Then
            ChosenAddress = 1
            Do
                For N = 0 To 11
                    If TD(N).addr = ChosenAddress Then
                        Exit For
                    End If
                Next N
                If TD(N).addr <> ChosenAddress Then
                    Exit Do
                End If
                ChosenAddress = ChosenAddress + 1
                If ChosenAddress > 13 Then
                    Exit Do
                End If
            Loop
            ' ChosenAddress should now contain the lowest address not already
            ' used by another channel
            For N = 0 To 11
                ' A channel clashing with the new address gives its current readings to the edited
                ' channel when it is active. It then gets the free address and is reset, so the
                ' readings move with the address rather than being lost.
                If N <> Index And TD(N).addr = TD(Index).addr Then
                    If tcc(N).Active Then
                        tcc(Index).ProcessDegF = tcc(N).ProcessDegF
                        tcc(Index).AmbDegF = tcc(N).AmbDegF
                        tcc(Index).TCType = tcc(N).TCType
                        tcc(Index).Signal = tcc(N).Signal
                        tcc(Index).Battery = tcc(N).Battery
                    End If
                    TD(N).addr = ChosenAddress
                    tcc(N).Address = ChosenAddress
                    tcc(N).Reset()
                End If
            Next N
        End If


        ' Blink states are recomputed only for an active channel: the process blink from its
        ' process reading and its TD entry, the ambient blink from its ambient reading.
        If tcc(Index).Active Then
            tcc(Index).BlinkProc = GetBlinkState(tcc(Index).ProcessDegF,
                                                  TD(Index))
            tcc(Index).BlinkAmb = GetABlinkState(tcc(Index).AmbDegF)
        End If
        PutHKeys()

    End Sub

    ''' <summary>
    ''' Shows every channel and clears each hide flag, so control visibility and TD stay consistent.
    ''' </summary>
    Private Sub ShowAllChannels()
        Dim Index As Integer

        For Index = 0 To 11
            tcc(Index).Visible = True
            TD(Index).hide = False
        Next
        PutHKeys()

    End Sub

    ''' <summary>
    ''' Only inactive channels are hidden; active ones keep whatever visibility they already had.
    ''' </summary>
    Private Sub HideInactiveChannels()
        Dim Index As Integer

        For Index = 0 To 11
            If Not tcc(Index).Active Then
                tcc(Index).Visible = False
                TD(Index).hide = True
            End If
        Next
        PutHKeys()

    End Sub

    Private Sub tmrRTChart_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrRTChart.Tick
        ' One tick records one data point. The timestamp is set before both adds, so both calls
        ' see the same DataDateTime.
        TotalDPCount = TotalDPCount + 1
        DataDateTime = Now ' Time of recording real-time data point
        AddChartData()
        AddTableData()

    End Sub

    Private Sub updnMin_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) _
            Handles updnMin.ValueChanged
        If Not ControlsLoaded Then
            Exit Sub
        End If

        ' The minimum spinner is in degrees F. If it reaches the maximum, the maximum is raised by
        ' 100, and that raise fires the max handler as well.
        If (updnMin.Value >= updnMax.Value) Then
            updnMax.Value += 100
        End If

        ' Shows the minimum in °C as (F − 32) × 5 / 9 rounded by CInt; for example, 212 gives 100
        ' and 0 gives −17.8, shown as −18.
        lblYAxisMinC.Text = CInt((Convert.ToInt32(updnMin.Value) - 32) * 5 / 9)

        Call SetYAxisLimits(Convert.ToInt32(updnMin.Value), Convert.ToInt32(updnMax.Value))

    End Sub

    Private Sub updnMax_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) _
            Handles updnMax.ValueChanged
        If Not ControlsLoaded Then
            Exit Sub
        End If

        ' Mirror of the minimum rule: if the maximum drops to the minimum, the minimum is lowered
        ' by 100.
        If (updnMax.Value <= updnMin.Value) Then
            updnMin.Value -= 100
        End If

        lblYAxisMaxC.Text = CInt((Convert.ToInt32(updnMax.Value) - 32) * 5 / 9)

        Call SetYAxisLimits(Convert.ToInt32(updnMin.Value), Convert.ToInt32(updnMax.Value))

    End Sub


    ''' <summary>
    ''' Starts a fresh real-time log. Both tables and all twelve lines are cleared, a first point is
    ''' recorded at count 0 straight away, and then the timer is started to add more points.
    ''' </summary>
    Public Sub StartDataLog()
        Dim N As Integer
        Dim TCChan As Integer
        Dim TempUnits As String

        btnChartSS.Text = "Stop"
        btnLogSS.Text = "Stop"

        mtsStopDataLog.Enabled = True
        mtsStartDataLog.Enabled = False

        HeaderFileName = "Real Time Data"
        Me.Text = "TC Central - Contoso Instruments Ltd. [Untitled.csv]"

        ChangesMade = True
        BlinkLog = True
        lblStatusLog.Text = "Recording Data"


        tblData(TBL_F).Rows.Clear()
        tblData(TBL_C).Rows.Clear()


        For N = 0 To 11
            ncLine(N).ClearDataPoints()
            ' Lines for channels not enabled in ChartDS stay hidden for the whole log.
            ncLine(N).Visible = ChartDS(N).Enabled ' mark channels not enabled
            ' Humidity channels are plotted on axis 1 and taken off the temperature axis 0.
            If tcc(N).TCType = "H" Then
                ncLine(N).DisplayOnAxis(0, False)   'hide temperature for humidity sensor
                ncLine(N).DisplayOnAxis(1, True)
            End If
        Next N

        ncChart.Axis(2).Labels.Clear()
        XLabelDPCount = 0
        TotalDPCount = 0
        DataDateTime = Now ' Time of recording real-time data point
        AddChartData()
        AddTableData()

        ' Set timer interval for logging
        tmrRTChart.Interval = LogInterval * 1000
        tmrRTChart.Enabled = True

        ' Call Nevron to refresh control
        ncControl.Refresh()

        For TCChan = 0 To 11
            For N = 0 To 1
                If tcc(TCChan).TCType = "H" Then
                    TempUnits = "% RH"
                ElseIf N = 0 Then
                    TempUnits = "Deg F"
                Else
                    TempUnits = "Deg C"
                End If
                ' Channel columns start at index 3, after DataPoint, LogDate and LogTime, so
                ' channel 1 is column 3. Headers are rebuilt here because a channel's type may
                ' have changed since setup; humidity channels show "% RH" in both tables.
                With tblData(N).Columns.Item(TCChan + 3)
                    .DataType = Type.GetType("System.String")
                    .ColumnName = "Ch " & Format(TCChan + 1, "") & vbCrLf & TempUnits
                    .Caption = "Channel" & Format(TCChan + 1, "")
                End With
            Next N
        Next TCChan

        ChangesMade = True
    End Sub


    ''' <summary>
    ''' Stops the timer and the status blink but keeps the recorded data, so it can still be saved
    ''' or cleared.
    ''' </summary>
    Public Sub StopDataLog()
        btnChartSS.Text = "Start"
        btnLogSS.Text = "Start"

        Me.Text = "TC Central - Contoso Instruments Ltd. [Untitled.csv]"

        mtsStopDataLog.Enabled = False
        mtsStartDataLog.Enabled = True

        tmrRTChart.Enabled = False  ' Disable timer
        BlinkLog = False
        lblStatusLog.Text = ""
    End Sub


    ''' <summary>
    ''' Builds the two parallel tables that hold the log: table 0 with Deg F headers and table 1
    ''' with Deg C. Each table gets DataPoint, Date and Time columns, then one column per channel.
    ''' The grid is bound to one table according to FileUnits.
    ''' </summary>
    Private Sub SetupDataGridView()
        Dim TempUnits As String
        Dim TCChan As Integer

        Dim tbl_DataPoint(2) As DataColumn
        Dim tbl_LogDate() As DataColumn
        Dim tbl_LogTime(2) As DataColumn


        Dim N As Integer, M As Integer
        ReDim tbl_LogDate(2)
        Dim tbl_Data(2, 12) As DataColumn


        ' NoDataPoints stays true until logging starts or data loads, which suppresses the save
        ' prompt when clearing.
        NoDataPoints = True ' there is no data until we start a real-time data log


        For N = 0 To 1
            ' A DataColumn can belong to only one DataTable, so each table gets its own column
            ' objects.
            tbl_DataPoint(N) = New DataColumn
            With tbl_DataPoint(N)
                .DataType = Type.GetType("System.String")
                .ColumnName = "DataPoint"
                .Caption = "Data Point"
            End With

            tbl_LogDate(N) = New DataColumn
            With tbl_LogDate(N)
                .DataType = Type.GetType("System.String")
                .ColumnName = "LogDate"
                .Caption = "Date"
            End With

            tbl_LogTime(N) = New DataColumn
            With tbl_LogTime(N)
                .DataType = Type.GetType("System.String")
                .ColumnName = "LogTime"
                .Caption = "Time"
            End With
        Next N

        ' Create data columns for each Thermocouple
        For TCChan = 0 To 11
            For N = 0 To 1
                tbl_Data(N, TCChan) = New DataColumn
                If tcc(TCChan).TCType = "H" Then
                    TempUnits = "% RH"
                ElseIf N = 0 Then
                    TempUnits = "Deg F"
                Else
                    TempUnits = "Deg C"
                End If

                With tbl_Data(N, TCChan)
                    .DataType = Type.GetType("System.String")
                    .ColumnName = "Ch " & Format(TCChan + 1, "") & vbCrLf & TempUnits
                    .Caption = "Channel" & Format(TCChan + 1, "")
                End With
            Next N
        Next TCChan

        ' Add data columns to the data grid
        For N = 0 To 1
            tblData(N).Columns.Add(tbl_DataPoint(N))
            tblData(N).Columns.Add(tbl_LogDate(N))
            tblData(N).Columns.Add(tbl_LogTime(N))
        Next N

        For TCChan = 0 To 11
            For N = 0 To 1
                tblData(N).Columns.Add(tbl_Data(N, TCChan))
            Next N
        Next TCChan

        With DataGridView1

            If FileUnits = "F" Then
                .DataSource = tblData(TBL_F)
            Else
                .DataSource = tblData(TBL_C)
            End If

            ' Sorting is turned off so rows stay in recording order. Point and date columns are 73
            ' wide, time is 75, and each channel column is 60.
            For M = 0 To .Columns.Count - 1
                .Columns.Item(M).SortMode = DataGridViewColumnSortMode.NotSortable
                Select Case M
                    Case 0, 1
                        .Columns.Item(M).Width = 73
                    Case 2
                        .Columns.Item(M).Width = 75
                    Case Is > 2
                        .Columns.Item(M).Width = 60
                End Select
            Next M

        End With

    End Sub

End Class
End Namespace
