' Runs the main window's start-up and shutdown and carries out its menu commands. On show it hides
' the splash, restores the saved window state and auto-scroll choice, connects, sets SpEventsOk
' and starts USB watching. On closing it offers to save, stores settings, waits for the serial
' thread to finish within a timer-bounded loop, closes the port, stops the watchers and writes the
' channel settings. The handlers share form state such as ChangesMade, TCColorCode, LineIndex and
' the tab index constants, and several prompt to save before replacing data. Each
' drop-down-opening handler sets its menu's enabled states and fills its combo boxes when the menu
' opens, based on the current tab and chart.
Imports System.Threading
Imports System.Management
Imports OMChartExport.[lib]
Imports Nevron.Chart
Imports Nevron.Chart.WinForm
Imports Nevron.Dom


Namespace TCCentral
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when the form is first displayed. AutoConnect is called before SpEventsOk is set to
    ''' True, and FormClosing sets it back to False before waiting for the serial thread.
    ''' </summary>
    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.FormBorderStyle = FormBorderStyle.Sizable

        'wait for splash screen to go away
        Thread.Sleep(2000)

        ' The splash is hidden and disposed only after the two-second sleep above, which blocks
        ' the UI thread for that whole time.
        SplashScreen2.Visible = False
        SplashScreen2.Dispose()

        ' Restores the window state and auto-scroll choice that FormClosing saved.
        Me.WindowState = My.Settings.StartWindowState
        Me.chkAutoScroll.Checked = My.Settings.AutoScrollRows
        Me.AutoConnect()
        SpEventsOk = True

        ' The USB watcher starts last; FormClosing stops cWatcher and dWatcher if they exist.
        Start_USB_Watcher()
    End Sub

    ''' <summary>
    ''' Cancel in the prompt sets e.Cancel and returns before any setting is saved or the port is
    ''' touched. Yes runs the save handler through PerformClick. If the user then cancels that save
    ''' dialog, closing still goes ahead.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim i As Integer

        Dim result As MsgBoxResult

        If ChangesMade Then
            result = MsgBox("Do you want to save changes to existing data?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Exclamation)
            Select Case result
                Case MsgBoxResult.Yes
                    Me.mtsSave.PerformClick()
                Case MsgBoxResult.No
                Case MsgBoxResult.Cancel
                    e.Cancel = True
                    Exit Sub
            End Select
        End If

        ' Stores the current data file name so it is kept with the other settings when they are
        ' saved below.
        My.Settings.AutoSavePath = dataTextFile.FileName
        My.Settings.StartWindowState = Me.WindowState
        My.Settings.AutoScrollRows = chkAutoScroll.Checked

        ' Restarting the timer with a 5000 ms interval begins a fresh countdown, and TimeOut is
        ' cleared first so an old value cannot end the wait below at once.
        tmrRsp.Interval = 5000  'Be sure to allow 5 seconds extra
        tmrRsp.Enabled = True
        tmrRsp.Stop()
        tmrRsp.Start()
        TimeOut = False
        SpEventsOk = False

        ' Waits until SpThreadOpen becomes False or TimeOut becomes True. DoEvents keeps
        ' processing the message queue, so events that change either flag can still be handled on
        ' this thread while it waits.
        Do Until SpThreadOpen = False
            Application.DoEvents()
            If TimeOut Then
                Exit Do
            End If
        Loop
        ' When the port is open, both buffers are discarded before Close, so pending bytes are
        ' dropped. When it is not open, finalization of workaroundStream is suppressed instead.
        ' The port is disposed in both cases.
        If sp IsNot Nothing Then
            If sp.IsOpen Then
                sp.DiscardOutBuffer()
                sp.DiscardInBuffer()
                sp.Close()
            Else
                If workaroundStream IsNot Nothing Then
                    GC.SuppressFinalize(workaroundStream)
                End If

            End If
            sp.Dispose()
        End If

        If cWatcher IsNot Nothing Then cWatcher.Stop()

        If dWatcher IsNot Nothing Then dWatcher.Stop()

        My.Settings.Save()

        ' Runs only when the channel controls were loaded. Units for all 48 channels are copied
        ' from tcc into TD before PutSettings writes them. The flags are then reset so no later
        ' handler treats the form as connected.
        If ControlsLoaded Then
            For i = 0 To 47
                TD(i).Units = tcc(i).Units
            Next
            PutSettings()
        End If
        ControlsLoaded = False
        Connected = False
        Connecting = False

    End Sub

    ''' <summary>
    ''' The cursor status labels are shown only on the chart tab. The first case covers the whole
    ''' range of channel tab indexes; for any index not listed, the labels keep their current
    ''' visibility.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' set visibility for Cursor from Chart only on chart panel
        Select Case Me.TabControl1.SelectedIndex
            Case TAB_CHAN_A To TAB_CHAN_D
                lblChannel.Visible = False
                lblCursorPoint.Visible = False
                lblCursorX.Visible = False
                lblCursorY.Visible = False
                lblPercent.Visible = False
            Case TAB_CHART
                ' Resets the status text to "No Cursor" only when neither the floating nor the
                ' tracking cursor is checked in the context menu, so an active cursor's readout is
                ' left as it is.
                If cmsFloatCursor.Checked = False And cmsTrackCursor.Checked = False Then
                    ClearCursorStatus()
                End If
                lblChannel.Visible = True
                lblCursorPoint.Visible = True
                lblCursorX.Visible = True
                lblCursorY.Visible = True
                lblPercent.Visible = True
            Case TAB_DLOG
                lblChannel.Visible = False
                lblCursorPoint.Visible = False
                lblCursorX.Visible = False
                lblCursorY.Visible = False
                lblPercent.Visible = False

        End Select

    End Sub

    ''' <summary>
    ''' BlinkOn is Static, so its value persists from one tick to the next. It flips on every tick
    ''' even while BlinkLog is False; only the colour change depends on BlinkLog. The label is
    ''' hidden by giving its text the background colour, so its Visible state and the layout never
    ''' change.
    ''' </summary>
    Private Sub tmrBlink_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrBlink.Tick
        'On each tick the label alternates between visible and hidden,
        'but only while BlinkLog is True.
        Static BlinkOn As Boolean
        If BlinkOn Then
            BlinkOn = False
            If BlinkLog Then
                Me.lblStatusLog.ForeColor = Color.Black
            End If
        Else
            BlinkOn = True
            If BlinkLog Then
                Me.lblStatusLog.ForeColor = Me.lblStatusLog.BackColor
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets the cursor readout to its empty state. It is used when a cursor mode is switched off
    ''' and when the chart tab is shown with no cursor active.
    ''' </summary>
    Private Sub ClearCursorStatus()

        lblChannel.Text = "No Cursor"
        lblCursorPoint.Text = ""
        lblCursorX.Text = ""
        lblCursorY.Text = ""
        lblPercent.Text = ""

    End Sub

    ''' <summary>
    ''' Replaces the current data with a delimited file. Cancel in the save prompt aborts before the
    ''' dialog appears.
    ''' </summary>
    Private Sub mtsOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsOpen.Click
        Dim result As MsgBoxResult
        Dim [OF] As OpenFileDialog
        Dim fi As System.IO.FileInfo

        If ChangesMade Then
            result = MsgBox("Do you want to save changes to existing data?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Exclamation)
            Select Case result
                Case MsgBoxResult.Yes
                    Me.mtsSave.PerformClick()
                Case MsgBoxResult.No
                Case MsgBoxResult.Cancel
                    Exit Sub
            End Select
        End If
        [OF] = New OpenFileDialog
        Delimiter.SetupFileDialog([OF])
        ' Lets the form repaint after the message box closes and before the file dialog opens.
        Application.DoEvents()
        Me.Refresh()
        If [OF].ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The chosen filter selects the delimiter. For example, the third filter gives
            ' FilterIndex 3, so the stored index is 2 and Lookup(2).Separator is passed to
            ' CSV2DataTable. The same stored index is shared with the save dialog.
            My.Settings.DelimiterIndex = [OF].FilterIndex - 1         'subtract 1 because index is one based
            fi = New System.IO.FileInfo([OF].FileName)
            Application.DoEvents()
            CSV2DataTable([OF].FileName, Delimiter.Lookup(My.Settings.DelimiterIndex).Separator)
            ' The title shows only the file name, not its folder. ChangesMade is cleared because
            ' the loaded data now matches the file; if CSV2DataTable throws, neither the title nor
            ' the flag changes.
            HeaderFileName = fi.Name
            Me.Text = "TC Central - Sample Instruments, Inc. [" + HeaderFileName + "]"
            ChangesMade = False
        End If
    End Sub

    ''' <summary>
    ''' Other handlers also call this through PerformClick. dataTextFile must receive its file name
    ''' and delimiter before WriteDataTextFile runs. If the dialog is cancelled, nothing is written
    ''' and ChangesMade keeps its value.
    ''' </summary>
    Private Sub mtsSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsSave.Click
        Dim sf As SaveFileDialog
        Dim fi As System.IO.FileInfo

        sf = New SaveFileDialog
        Delimiter.SetupFileDialog(sf)

        Me.Refresh()
        If sf.ShowDialog() = Windows.Forms.DialogResult.OK Then
            My.Settings.DelimiterIndex = sf.FilterIndex - 1         'subtract 1 because index is one based
            dataTextFile.FileName = sf.FileName
            dataTextFile.FileDelimiter = Delimiter.Lookup(My.Settings.DelimiterIndex)
            dataTextFile.WriteDataTextFile()
            fi = New System.IO.FileInfo(sf.FileName)
            HeaderFileName = fi.Name
            Me.Text = "TC Central - Sample Instruments, Inc. [" + HeaderFileName + "]"
            ChangesMade = False
        End If
    End Sub

    ''' <summary>
    ''' Loads a channel configuration file. The prompt offers Save As for the current configuration,
    ''' and Cancel aborts before the dialog appears.
    ''' </summary>
    Private Sub mtsOpenCCF_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsOpenCCF.Click

        Dim result As MsgBoxResult
        Dim CF As OpenFileDialog
        Dim fi As System.IO.FileInfo
        Dim AccTemp As String
        Dim AccGetSetting As String
        AccTemp = ""

        If ChangesMade Then
            result = MsgBox("Do you want to save existing channel configuration?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Exclamation)
            Select Case result
                Case MsgBoxResult.Yes
                    Me.mtsSaveCCFAs.PerformClick()
                Case MsgBoxResult.No
                Case MsgBoxResult.Cancel
                    Exit Sub
            End Select
        End If
        CF = New OpenFileDialog
        With CF
            .Filter = "Channel Configuration File (*.ccf)|*.ccf"
            .DefaultExt = "ccf"
            .InitialDirectory = My.Settings.CCPath
            .FileName = My.Settings.CCFileName
            .Title = "Open Channel Configuration"
        End With
        Me.Refresh()

        ' Keeps the current name and path so they can be restored if the chosen file proves
        ' invalid.
        AccTemp = My.Settings.CCFileName        ' Set up to catch corrupted configuration file
        AccGetSetting = My.Settings.CCPath

        ' A ShowDialog result of 1 is DialogResult.OK.
        If CF.ShowDialog() = 1 Then
            fi = New System.IO.FileInfo(CF.FileName)
            ' The new path and name are written into My.Settings before GetSettings is called. If
            ' it returns CCF_INVALID_FORMAT, both settings are set back to the values kept above,
            ' so they keep pointing at the last good file, and the channels are not reloaded.
            My.Settings.CCPath = fi.DirectoryName.ToString
            My.Settings.CCFileName = fi.Name
            If GetSettings() = CCF_INVALID_FORMAT Then
                MsgBox("Invalid File Format or Corrupted File: '" + My.Settings.CCFileName + "'.", MsgBoxStyle.Exclamation, "Error Opening Configuration File")
                My.Settings.CCFileName = AccTemp            'Reset to original (last good) file specified in Settings
                My.Settings.CCPath = AccGetSetting
            Else
                LoadChannelsFromFile()
            End If
        End If
        ' The dialog is disposed whether the user chose a file or cancelled.
        CF.Dispose()
    End Sub

    ''' <summary>
    ''' Saves the channel configuration under a new name. The settings are updated to the chosen
    ''' path and name before PutSettings runs; if the dialog is cancelled they stay unchanged and
    ''' nothing is written.
    ''' </summary>
    Private Sub mtsSaveCCFAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsSaveCCFAs.Click
        Dim SF As SaveFileDialog
        Dim fi As System.IO.FileInfo
        SF = New SaveFileDialog

        With SF
            .Filter = "Channel Configuration File (*.ccf)|*.ccf"
            .DefaultExt = "ccf"
            .InitialDirectory = My.Settings.CCPath
            .FileName = My.Settings.CCFileName
            .Title = "Save Channel Configuration As"
        End With
        Me.Refresh()
        If SF.ShowDialog() = 1 Then
            fi = New System.IO.FileInfo(SF.FileName)
            My.Settings.CCPath = fi.DirectoryName.ToString
            My.Settings.CCFileName = fi.Name
            PutSettings()
        End If
        SF.Dispose()
    End Sub

    ''' <summary>
    ''' Does nothing until the chart is loaded. Unsaved data is offered for saving before the start
    ''' dialog opens, and logging starts only when that dialog returns OK.
    ''' </summary>
    Private Sub mtsStartDataLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsStartDataLog.Click

        If ChartLoaded = False Then
            Exit Sub
        End If
        Me.Refresh()

        Dim result As MsgBoxResult
        If ChangesMade Then
            result = MsgBox("Do you want to save changes to existing data?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Exclamation)
            Select Case result
                Case MsgBoxResult.Yes
                    Me.mtsSave.PerformClick()
                Case MsgBoxResult.No
                Case MsgBoxResult.Cancel
                    Exit Sub
            End Select
        End If

        Dim r As DialogResult = dlgStartLog.ShowDialog
        If r = DialogResult.OK Then
            StartDataLog()
        End If
    End Sub

    Private Sub mtsStopDataLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsStopDataLog.Click
        StopDataLog(True)
    End Sub

    ''' <summary>
    ''' Each export creates a new ExportGraph holding the chart control, stores it in mDialog1 and
    ''' shows it modally.
    ''' </summary>
    Private Sub mtsExportChart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsExportChart.Click
        Me.Refresh()
        ExportImage = New ExportGraph
        If ExportImage IsNot Nothing Then
            ExportImage.ChartObject = ncControl
        End If

        mDialog1 = ExportImage

        mDialog1.ShowDialog()
    End Sub

    ''' <summary>
    ''' While a tab before the chart is selected, a picture of the form is captured into
    ''' m_PrintBitmap before previewing. On the chart tab or later tabs, m_PrintBitmap keeps its
    ''' previous value.
    ''' </summary>
    Private Sub mtsPrintPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsPrintPreview.Click
        Me.Refresh()

        If Me.TabControl1.SelectedIndex < TAB_CHART Then
            m_PrintBitmap = GetFormImage()
        End If

        PrintPreview()
    End Sub

    Private Sub mtsPageSetup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsPageSetup.Click
        Me.Refresh()
        PageSetup()
    End Sub

    ''' <summary>
    ''' Uses the same capture rule as print preview before sending output to the printer.
    ''' </summary>
    Private Sub mtsPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsPrint.Click
        Me.Refresh()

        If Me.TabControl1.SelectedIndex < TAB_CHART Then
            m_PrintBitmap = GetFormImage()
        End If

        PrintToPrinter()
    End Sub

    Private Sub mtsExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Updates the menu checks each time it opens. Any colour code other than ANSI or IEC checks
    ''' JAPAN. Only channel tabs A to D map to menu items, so E to H are always unchecked here. On
    ''' the chart tab or later tabs, the channel checks are left as they were, and Show/Hide All and
    ''' the colour choices are disabled.
    ''' </summary>
    Private Sub mtsChannels_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsChannels.DropDownOpening
        If TCColorCode = CC_ANSI Then
            Me.mtsColorANSI.Checked = True
            Me.mtsColorIEC.Checked = False
            Me.mtsColorJAPAN.Checked = False
        ElseIf TCColorCode = CC_IEC Then
            Me.mtsColorIEC.Checked = True
            Me.mtsColorANSI.Checked = False
            Me.mtsColorJAPAN.Checked = False
        Else
            Me.mtsColorJAPAN.Checked = True
            Me.mtsColorANSI.Checked = False
            Me.mtsColorIEC.Checked = False
        End If

        If Me.TabControl1.SelectedIndex < TAB_CHART Then
            Me.mtsChanA.Checked = False
            Me.mtsChanB.Checked = False
            Me.mtsChanC.Checked = False
            Me.mtsChanD.Checked = False
            Me.mtsChanE.Checked = False
            Me.mtsChanF.Checked = False
            Me.mtsChanG.Checked = False
            Me.mtsChanH.Checked = False
            Select Case Me.TabControl1.SelectedIndex
                Case TAB_CHAN_A
                    Me.mtsChanA.Checked = True
                Case TAB_CHAN_B
                    Me.mtsChanB.Checked = True
                Case TAB_CHAN_C
                    Me.mtsChanC.Checked = True
                Case TAB_CHAN_D
                    Me.mtsChanD.Checked = True
            End Select

            Me.mtsShowAll.Enabled = True
            Me.mtsHideAll.Enabled = True
            Me.mtsColorANSI.Enabled = True
            Me.mtsColorIEC.Enabled = True
            Me.mtsColorJAPAN.Enabled = True
        Else
            Me.mtsShowAll.Enabled = False
            Me.mtsHideAll.Enabled = False
            Me.mtsColorANSI.Enabled = False
            Me.mtsColorIEC.Enabled = False
            Me.mtsColorJAPAN.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Checks only its own item and switches to the matching tab, which fires the tab-change
    ''' handler that hides the cursor labels. The handlers for B, C and D repeat this pattern for
    ''' their own tabs.
    ''' </summary>
    Private Sub mtsChanA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsChanA.Click
        mtsChanA.Checked = True
        mtsChanB.Checked = False
        mtsChanC.Checked = False
        mtsChanD.Checked = False
        mtsChanE.Checked = False
        mtsChanF.Checked = False
        mtsChanG.Checked = False
        mtsChanH.Checked = False
        TabControl1.SelectedTab = TabControl1.TabPages.Item(TAB_CHAN_A)
    End Sub

    Private Sub mtsChanB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsChanB.Click
        mtsChanA.Checked = False
        mtsChanB.Checked = True
        mtsChanC.Checked = False
        mtsChanD.Checked = False
        mtsChanE.Checked = False
        mtsChanF.Checked = False
        mtsChanG.Checked = False
        mtsChanH.Checked = False
        TabControl1.SelectedTab = TabControl1.TabPages.Item(TAB_CHAN_B)
    End Sub

    Private Sub mtsChanC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsChanC.Click
        mtsChanA.Checked = False
        mtsChanB.Checked = False
        mtsChanC.Checked = True
        mtsChanD.Checked = False
        mtsChanE.Checked = False
        mtsChanF.Checked = False
        mtsChanG.Checked = False
        mtsChanH.Checked = False
        TabControl1.SelectedTab = TabControl1.TabPages.Item(TAB_CHAN_C)
    End Sub

    Private Sub mtsChanD_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsChanD.Click
        mtsChanA.Checked = False
        mtsChanB.Checked = False
        mtsChanC.Checked = False
        mtsChanD.Checked = True
        mtsChanE.Checked = False
        mtsChanF.Checked = False
        mtsChanG.Checked = False
        mtsChanH.Checked = False
        TabControl1.SelectedTab = TabControl1.TabPages.Item(TAB_CHAN_D)
    End Sub

    ''' <summary>
    ''' Switches to the first channel tab before showing all channels; Hide All below does the same
    ''' before hiding inactive channels.
    ''' </summary>
    Private Sub mtsShowAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsShowAll.Click
        TabControl1.SelectedTab = TabControl1.TabPages.Item(TAB_CHAN_A)
        ShowAllChannels()
    End Sub

    Private Sub mtsHideAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsHideAll.Click
        TabControl1.SelectedTab = TabControl1.TabPages.Item(TAB_CHAN_A)
        HideInactiveChannels()
    End Sub

    ''' <summary>
    ''' Sets the menu checks, records the colour code, and saves it with PutSettings before applying
    ''' it to all 48 channel controls. The IEC and JAPAN handlers differ only in which code they
    ''' set.
    ''' </summary>
    Private Sub mtsColorANSI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsColorANSI.Click
        Dim ch As Integer
        Me.mtsColorANSI.Checked = True
        Me.mtsColorIEC.Checked = False
        Me.mtsColorJAPAN.Checked = False
        TCColorCode = CC_ANSI
        PutSettings()

        For ch = 0 To 47
            tcc(ch).ColorCode = TCColorCode
        Next
    End Sub

    Private Sub mtsColorIEC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsColorIEC.Click
        Dim ch As Integer
        Me.mtsColorIEC.Checked = True
        Me.mtsColorANSI.Checked = False
        Me.mtsColorJAPAN.Checked = False
        TCColorCode = CC_IEC
        PutSettings()

        For ch = 0 To 47
            tcc(ch).ColorCode = TCColorCode
        Next
    End Sub

    Private Sub mtsColorJAPAN_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsColorJAPAN.Click
        Dim ch As Integer
        Me.mtsColorJAPAN.Checked = True
        Me.mtsColorANSI.Checked = False
        Me.mtsColorIEC.Checked = False
        TCColorCode = CC_JAPAN
        PutSettings()

        For ch = 0 To 47
            tcc(ch).ColorCode = TCColorCode
        Next
    End Sub

    ''' <summary>
    ''' Takes the line chosen in the track-cursor combo when the Chart menu closes. A SelectedIndex
    ''' of -1 means nothing is chosen, so LineIndex stays -1 and the label is left alone.
    ''' </summary>
    Private Sub mtsChart_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsChart.DropDownClosed
        Dim ch As String = ""

        LineIndex = cbomtsTrackCursor.SelectedIndex
        If LineIndex < 0 Then
            Exit Sub
        End If
        ' The channel tag is zero-based, so 1 is added before display. For example, a tag of "4"
        ' becomes "5", and the label reads "5-" followed by the line's CTAG_PA tag. Val turns text
        ' that is not a number into 0, which shows as "1".
        ch = (Val(ncLine(LineIndex).Tags(CTAG_CH_IDX)) + 1).ToString
        If mtsTrackCursor.Checked Then
            lblChannel.Text = ch + "-" + ncLine(LineIndex).Tags(CTAG_PA)
        End If
    End Sub

    ''' <summary>
    ''' The chart tools are enabled only on the chart tab, and Go To Chart only away from it. The
    ''' combo is then rebuilt from the current series, one "channel-tag" entry per line. This block
    ''' runs after the tab check, so whenever at least one series exists the tracking cursor item is
    ''' enabled again on any tab.
    ''' </summary>
    Private Sub mtsChart_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsChart.DropDownOpening
        If TabControl1.SelectedIndex = TAB_CHART Then
            Me.mtsGoToChart.Enabled = False
            Me.mtsZoomIn.Enabled = True
            Me.mtsZoomOut.Enabled = True
            Me.mtsResetChartSize.Enabled = True
            Me.mtsResetAxis.Enabled = True
            Me.mtsMouseZoom.Enabled = True
            Me.mtsDataZoom.Enabled = True
            Me.mtsPan.Enabled = True
            Me.mtsFloatCursor.Enabled = True
            Me.mtsTrackCursor.Enabled = True
            Me.mtsLineOptions.Enabled = True
        Else
            Me.mtsGoToChart.Enabled = True
            Me.mtsZoomIn.Enabled = False
            Me.mtsZoomOut.Enabled = False
            Me.mtsResetChartSize.Enabled = False
            Me.mtsResetAxis.Enabled = False
            Me.mtsMouseZoom.Enabled = False
            Me.mtsDataZoom.Enabled = False
            Me.mtsPan.Enabled = False
            Me.mtsFloatCursor.Enabled = False
            Me.mtsTrackCursor.Enabled = False
            Me.mtsLineOptions.Enabled = False
        End If
        Dim i As Integer
        Dim ch As String
        Dim ActiveChart As Boolean
        ActiveChart = False
        ch = ""
        cbomtsTrackCursor.Items.Clear()
        For i = 0 To ncChart.Series.Count - 1
            ch = (Val(ncLine(i).Tags(CTAG_CH_IDX)) + 1).ToString
            cbomtsTrackCursor.Items.Add(ch + "-" + ncLine(i).Tags(CTAG_PA))
            ActiveChart = True
        Next

        If ActiveChart Then
            mtsTrackCursor.Enabled = True
            ' LineIndex must lie between -1 and the new item count minus 1, or setting
            ' SelectedIndex throws.
            cbomtsTrackCursor.SelectedIndex = LineIndex
        Else
            mtsTrackCursor.Enabled = False
        End If
    End Sub

    Private Sub mtsGoToChart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsGoToChart.Click
        TabControl1.SelectedTab = TabControl1.TabPages.Item(TAB_CHART)
    End Sub

    ''' <summary>
    ''' Each chart command is wired to both the main-menu item and its context-menu twin, so both
    ''' run the same routine.
    ''' </summary>
    Private Sub mtsZoomIn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsZoomIn.Click, cmsZoomIn.Click
        ZoomIn()
    End Sub

    Private Sub mtsZoomOut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsZoomOut.Click, cmsZoomOut.Click
        ZoomOut()
    End Sub

    Private Sub mtsResetChartSize_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsResetChartSize.Click, cmsResetChartSize.Click
        ResetChartSize()
    End Sub

    Private Sub mtsResetAxis_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsResetAxis.Click, cmsResetAxis.Click
        ResetAxis()
    End Sub

    ''' <summary>
    ''' Mouse zoom, data zoom and pan exclude each other. Clicking the checked mode only turns it
    ''' off. Clicking an unchecked mode unchecks the other two in both menus, turns their modes off,
    ''' and turns the chosen mode on last. The current state is read from the main-menu item, so the
    ''' two menus must be kept checked in pairs.
    ''' </summary>
    Private Sub mtsMouseZoom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsMouseZoom.Click, cmsMouseZoom.Click
        If mtsMouseZoom.Checked Then
            mtsMouseZoom.Checked = False
            cmsMouseZoom.Checked = False
            MouseZoom(False)
        Else
            mtsMouseZoom.Checked = True
            cmsMouseZoom.Checked = True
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
    ''' Same exclusive switching as mouse zoom, with data zoom as the chosen mode.
    ''' </summary>
    Private Sub mtsDataZoom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsDataZoom.Click, cmsDataZoom.Click
        If mtsDataZoom.Checked Then
            mtsDataZoom.Checked = False
            cmsDataZoom.Checked = False
            DataZoom(False)
        Else
            mtsDataZoom.Checked = True
            cmsDataZoom.Checked = True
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
    ''' Same exclusive switching as mouse zoom, with pan as the chosen mode.
    ''' </summary>
    Private Sub mtsPan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsPan.Click, cmsPan.Click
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
    ''' The floating and tracking cursors exclude each other in both menus. Turning the floating
    ''' cursor off also clears the readout labels.
    ''' </summary>
    Private Sub mtsFloatCursor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsFloatCursor.Click, cmsFloatCursor.Click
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
    ''' When switched on, the label takes the combo's selected text, which has the "channel-tag"
    ''' form built when the Chart menu opened; if nothing is selected, the label gets Nothing.
    ''' </summary>
    Private Sub mtsTrackCursor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsTrackCursor.Click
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

    Private Sub cbomtsTrackCursor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbomtsTrackCursor.TextChanged

    End Sub

    Private Sub mtsLineOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsLineOptions.Click, cmsLineOptions.Click
        Dim adjIndex As Integer = 0
        Dim i As Integer
        Dim Response As DialogResult

        Response = dlgLines.ShowDialog
        If Response = Windows.Forms.DialogResult.OK Then
            For i = 0 To 47
                If ChartDS(i).Enabled Then
                    ncLine(adjIndex).Visible = ChartDS(i).Visible
                    ncLine(adjIndex).BorderStyle.Color = Color.FromArgb(ChartDS(i).ProcColor)
                    adjIndex = adjIndex + 1
                    If ChartDS(i).Ambient Then
                        ncLine(adjIndex).Visible = ChartDS(i).Visible
                        ncLine(adjIndex).BorderStyle.Color = Color.FromArgb(ChartDS(i).AmbColor)
                        adjIndex = adjIndex + 1
                    End If
                End If
            Next
            UpdateLegends()

            ncControl.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' The data log tools are enabled only on the data log tab, and Go To Data Log only away from
    ''' it.
    ''' </summary>
    Private Sub mtsDataLog_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsDataLog.DropDownOpening
        If TabControl1.SelectedIndex = TAB_DLOG Then
            Me.mtsGoToDataLog.Enabled = False
            Me.mtsAutoScroll.Enabled = True
            Me.mtsAdjustColumns.Enabled = True
        Else
            Me.mtsGoToDataLog.Enabled = True
            Me.mtsAutoScroll.Enabled = False
            Me.mtsAdjustColumns.Enabled = False
        End If

    End Sub

    Private Sub mtsGoToDataLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsGoToDataLog.Click
        TabControl1.SelectedTab = TabControl1.TabPages.Item(TAB_DLOG)
    End Sub

    ''' <summary>
    ''' The menu item has no state of its own; it flips chkAutoScroll, whose value is saved on
    ''' closing.
    ''' </summary>
    Private Sub mtsAutoScroll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsAutoScroll.Click
        If chkAutoScroll.Checked Then
            chkAutoScroll.Checked = False
        Else
            chkAutoScroll.Checked = True
        End If
    End Sub

    Private Sub mtsAdjustColumns_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsAdjustColumns.Click
        AutoFitCols()
    End Sub

    ''' <summary>
    ''' Fills the port list from USBSerialPorts each time the menu opens and selects the first port
    ''' if any exist. Auto-connect is disabled while ModemFound is True.
    ''' </summary>
    Private Sub mtsTools_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsTools.DropDownOpening
        Dim ImageWidth As Single
        Dim g As Graphics = CreateGraphics()
        Dim i As Integer
        Dim ch As String

        cbomtsPortNames.Items.Clear()
        For Each deviceEntry As SerialPortData In USBSerialPorts
            cbomtsPortNames.Items.Add(deviceEntry.PortName)
        Next
        If cbomtsPortNames.Items.Count > 0 Then
            cbomtsPortNames.SelectedIndex = 0
        End If
        If ModemFound Then
            mtsAutoConnect.Enabled = False
        Else
            mtsAutoConnect.Enabled = True
        End If
        cbomtsConfigure.Items.Clear()
        cbomtsConfigure.Width = 100
        cbomtsConfigure.DropDownWidth = 100
        For i = 0 To 47
            ch = "Channel " + (i + 1).ToString + " (" + tcc(i).Description + ")"
            cbomtsConfigure.Items.Add(ch)

            ' The combo starts 100 pixels wide and grows to the widest entry plus 20 pixels. For
            ' example, text measuring 143.5 gives 163.5, which becomes 164 when assigned to the
            ' integer width.
            ImageWidth = g.MeasureString(ch, cbomtsConfigure.Font).Width + 20
            If ImageWidth > cbomtsConfigure.Width Then
                cbomtsConfigure.Width = ImageWidth
                cbomtsConfigure.DropDownWidth = ImageWidth
            End If
        Next
        cbomtsConfigure.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Works out the tab from the selected channel before configuring it.
    ''' </summary>
    Private Sub cbomtsConfigure_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbomtsConfigure.DropDownClosed
        Dim TC_Channel As Integer

        TC_Channel = cbomtsConfigure.SelectedIndex

        'close then reopen dropdown to adjust width of toolstrip
        mtsTools.HideDropDown()
        mtsTools.ShowDropDown()

        ' Twelve channels share each tab, so integer division picks the tab. For example, channel
        ' index 25 (Channel 26) gives 25 \ 12 = 2, the third tab.
        TabControl1.SelectedIndex = (TC_Channel \ 12)   'obtain index for correct tab based on channel selected
        Configure_TCC(TC_Channel)
    End Sub

    ''' <summary>
    ''' Closes the menu, then connects to the chosen port name; SelectedItem is Nothing when the
    ''' list is empty.
    ''' </summary>
    Private Sub cbomtsPortNames_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbomtsPortNames.DropDownClosed
        mtsTools.HideDropDown()
        ManualConnect(cbomtsPortNames.SelectedItem)
    End Sub

    ''' <summary>
    ''' Calls the same routine that runs automatically when the form is first shown.
    ''' </summary>
    Private Sub mtsAutoConnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsAutoConnect.Click
        AutoConnect()
    End Sub

    ''' <summary>
    ''' Starts the configurator program from the application's base folder. Any exception from
    ''' Process.Start is reported as the file not being found, whatever its cause.
    ''' </summary>
    Private Sub ConfigureTransmitterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigureTransmitterToolStripMenuItem.Click
        Dim ExePath As String
        ExePath = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UWTC Configurator.exe")
        Try
            Process.Start(ExePath)
        Catch ex As Exception
            MsgBox("Could not find " & ExePath)
        End Try

    End Sub

    ''' <summary>
    ''' Builds an OnTheAir object from EndDevices and shows its form modally, with this form as the
    ''' owner.
    ''' </summary>
    Private Sub FindEndDevicesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindEndDevicesToolStripMenuItem.Click
        Dim OAT As OnTheAir
        OAT = New OnTheAir(EndDevices)
        OAT.Form.ShowDialog(Me)
    End Sub

    Private Sub mtsManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtsManual.Click

    End Sub

    ''' <summary>
    ''' Opens the manual's address in the browser; any exception from Process.Start is shown to the
    ''' user as its message.
    ''' </summary>
    Private Sub mtsUWTCManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtsUWTCManual.Click
        Try

            Process.Start("iexplore.exe", _
            "http://www.instruments-vendor.example/manuals/manualpdf/M4432.pdf")

        Catch ex As System.Exception

            MsgBox(ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Works like the other manual item, opening a different manual.
    ''' </summary>
    Private Sub mtsMWTCManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtsMWTCManual.Click
        Try

            Process.Start("iexplore.exe", _
            "http://www.instruments-vendor.example/manuals/manualpdf/M4721.pdf")

        Catch ex As System.Exception

            MsgBox(ex.Message)

        End Try
    End Sub

End Class
End Namespace
