' Runs the main window's lifecycle and file menu. Loading sets up the serial port and reads stored
' settings. It then builds twelve channel controls, the chart and the grid, and only after that
' marks the controls loaded and shows the layout panel. Showing the form starts the automatic
' connection, and closing offers to save unsaved data. Disposal closes the port and copies each
' channel's units back before ending the process. Open and Save move data between the grid tables
' and delimited files, choose tab or comma from the filter or extension, and clear the
' unsaved-changes flag.
Imports Nevron.Chart
Imports TC_Control

Namespace Wireless
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'tc_control values

    Private Sub frmMain_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Closing the port may fail silently so that disposal still reaches the units copy below;
        ' normal error handling is restored right after.
        On Error Resume Next
        If sp.IsOpen Then sp.Close()
        On Error GoTo 0
        ' The tcc controls exist only once loading has finished, so units are copied back from
        ' them only in that case.
        If ControlsLoaded Then
            For i = 0 To NoOfChannels - 1
                TD(i).units = tcc(i).Units
            Next

            PutHKeys()
        End If

        End
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Settings are saved before the unsaved-data question, so they persist even if the close
        ' is then cancelled.
        My.Settings.Save()
        Dim strTitle As String
        Dim strYN As DialogResult

        ' The style bits AbortRetryIgnore (2) Or OkCancel (1) give 3, the Yes/No/Cancel button
        ' set, which is why the cases test Yes, No and Cancel. Yes saves through the Save menu
        ' item, No closes without saving and Cancel keeps the form open.
        If (ChangesMade) Then
            strTitle = "Do you want to save changes to existing data?"

            'show message box
            strYN = MsgBox(strTitle, MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question)

            'options handler
            Select Case strYN
                Case DialogResult.Yes
                    mtsSave.PerformClick()
                Case DialogResult.No
                Case DialogResult.Cancel
                    ' Cancelling the closing event keeps the window and its data open.
                    e.Cancel = True
                Case Else

            End Select
        End If

    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Showing the form first lets the window appear while the rest of the setup runs.
        Me.Show()
        Me.Text = "TC Central - Example Instruments, Inc. [Untitled.csv]"

        DataPoint = New Nevron.Chart.NDataPoint()
        ' This stays False until the end of this method, which lets disposal tell whether the
        ' channel controls were built.
        ControlsLoaded = False

        ' The same data is held in a Fahrenheit table and a Celsius table; SetVisualUnits binds
        ' the grid to one of them.
        tblData(TBL_F) = New DataTable
        tblData(TBL_C) = New DataTable

        'hides the control tables
        'must set to visible false in desiner because it loads all the data grids
        TableLayoutPanel1.Visible = False

        'sets the serial properties
        With sp
            ' The framing is fixed at 8 data bits, one stop bit, no parity and no handshaking.
            .DataBits = 8
            .StopBits = IO.Ports.StopBits.One
            .Parity = IO.Ports.Parity.None
            .ReadBufferSize = 4096
            .RtsEnable = False
            .DtrEnable = False
            .DiscardNull = False
            .Handshake = IO.Ports.Handshake.None
        End With

        'set to 9600 on startup (default)
        sp.BaudRate = 9600

        'checks key values, creates/sets default, loads values into ram
        ValidateRegistry()

        'create and set the channels
        For i = 0 To 11
            ' Exactly twelve channels are built here, while disposal loops to NoOfChannels - 1, so
            ' that count must not exceed twelve. Each channel's settings come from TD, which
            ' ValidateRegistry must already have filled.
            tcc(i) = New [lib].TC_Control

            'sets the visibility
            tcc(i).Visible = Not TD(i).hide

            'set the parent layout control
            TableLayoutPanel1.Controls.Add(tcc(i))

            'anchors the control
            tcc(i).Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

            'sets the properties with the values in the structure
            tcc(i).Address = TD(i).addr
            tcc(i).SensorName = TD(i).descr
            tcc(i).Units = TD(i).units

            ' All channels share one context menu.
            tcc(i).ContextMenuStrip = cmsChannel

            tcc(i).Index = i

            ' The names run from Tcc0 to Tcc11.
            tcc(i).Name = "Tcc" & Format(i)

            'resets the itlvc color values
            tcc(i).Reset()

            'update color code from memory
            tcc(i).ColorCode = TCColorCode
        Next

        'load the chart parameters
        LoadChart()

        'load the Y axis limits into the control
        updnMax.Value = YAxisLimit.Max
        ' Worked example: a limit of 212 F gives (212 - 32) * 5 / 9 = 100 C. CInt rounds
        ' fractional results to the nearest whole number, and halves go to the even value.
        lblYAxisMaxC.Text = CInt((YAxisLimit.Max - 32) * 5 / 9) 'Convert from F to C

        updnMin.Value = YAxisLimit.Min
        lblYAxisMinC.Text = CInt((YAxisLimit.Min - 32) * 5 / 9) 'Convert from F to C

        'Initial Y axis limits set in modAxis
        SetYAxisLimits(updnMin.Value, updnMax.Value)

        'setup grid view
        SetupDataGridView()

        'set units preference here
        If FileUnits = "F" Then
            ' Both radio groups and the grid binding follow the stored file units; any value other
            ' than F is treated as C.
            optChartF.Checked = True
            optLogF.Checked = True
            SetVisualUnits(0)
        Else
            optChartC.Checked = True
            optLogC.Checked = True
            SetVisualUnits(1)
        End If

        tmrDTO.Interval = 1000
        tmrDTO.Enabled = True

        ' The blink timer runs from startup, but it only changes colours while Connecting or
        ' BlinkLog is set.
        tmrBlink.Enabled = True

        'sets printing mode to landscape
        PrintDoc.DefaultPageSettings.Landscape = True


        'loaded successfully
        ControlsLoaded = True

        ' The panel is revealed only after every channel control has been added and configured.
        TableLayoutPanel1.Visible = True
    End Sub

    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The Shown event fires after the first display, so the connection attempt starts with the
        ' window already visible.
        AutoConnect()

        Me.BringToFront()
    End Sub

#Region "Properties & Methods"

    'Hands the tab change events to show the correct commands
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' The cursor readout labels are visible only on the Chart tab. Switching to that tab with
        ' neither cursor mode checked first resets their text to No Cursor.
        Select Case TabControl1.SelectedIndex
            Case 0      'Controls
                lblChannel.Visible = False
                lblCursorPoint.Visible = False
                lblCursorX.Visible = False
                lblCursorY.Visible = False
                lblPercent.Visible = False

            Case 1      'Chart
                If (cmsFloatCursor.Checked = False) And (cmsTrackCursor.Checked = False) Then
                    ClearCursorStatus()
                End If

                lblChannel.Visible = True
                lblCursorPoint.Visible = True
                lblCursorX.Visible = True
                lblCursorY.Visible = True
                lblPercent.Visible = True

            Case 2      'Datalog
                lblChannel.Visible = False
                lblCursorPoint.Visible = False
                lblCursorX.Visible = False
                lblCursorY.Visible = False
                lblPercent.Visible = False

        End Select
    End Sub

    ''' <summary>
    ''' A value of 1 selects Celsius and any other value selects Fahrenheit. The axis units, the
    ''' FileUnits string and the grid's data table are set together, so the three stay consistent.
    ''' </summary>
    Private Sub SetVisualUnits(ByVal cf As Integer)
        If (cf = 1) Then    'C
            SetYAxisUnits(YAXIS_C)
            FileUnits = "C"
            DataGridView1.DataSource = tblData(TBL_C)
        Else                'F
            SetYAxisUnits(YAXIS_F)
            FileUnits = "F"
            DataGridView1.DataSource = tblData(TBL_F)
        End If
    End Sub

    Private Sub tmrBlink_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrBlink.Tick
        ' Each tick flips a, so the status colours swap on every tick and one full blink cycle
        ' takes two ticks.
        If a Then
            a = False
            If Connecting Then
                lblStatus.ForeColor = Color.Yellow
                lblStatus.BackColor = Color.Green
            End If

            If BlinkLog Then
                lblStatusLog.ForeColor = Color.Black
            End If
        Else
            a = True
            If Connecting Then
                lblStatus.ForeColor = Color.Green
                lblStatus.BackColor = Color.Yellow
            End If

            If BlinkLog Then
                ' Setting the text colour to the background colour hides the log status text on
                ' alternate ticks.
                lblStatusLog.ForeColor = lblStatusLog.BackColor
            End If
        End If
    End Sub

#End Region

#Region "Menu"

    ''' <summary>
    ''' This is called when the Chart tab is entered with no cursor mode active.
    ''' </summary>
    Private Sub ClearCursorStatus()
        lblChannel.Text = "No Cursor"
        lblCursorPoint.Text = ""
        lblCursorX.Text = ""
        lblCursorY.Text = ""
        lblPercent.Text = ""
    End Sub

    Private Sub mtsOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtsOpen.Click
        Dim dlgOpen As New OpenFileDialog, strYN As DialogResult, strTitle As String

        'check changes
        If (ChangesMade) Then
            ' This is the same Yes/No/Cancel prompt as on closing. Cancel returns before the file
            ' dialog opens, and Yes saves first and then goes on to open.
            strTitle = "Do you want to save changes to existing data?"

            'show message box
            strYN = MsgBox(strTitle, MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question)

            'options handler
            Select Case strYN
                Case DialogResult.Yes
                    mtsSave.PerformClick()

                Case DialogResult.No
                Case DialogResult.Cancel
                    Return
                Case Else

            End Select
        End If

        dlgOpen.Filter = "Comma Separated Val (*.csv)|*.csv|Tab Separated Val (*.tab)|*.tab|All files (*.*)|*.*"

        If dlgOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim fi As New IO.FileInfo(dlgOpen.FileName)

            ' FilterIndex is 1-based, so 2 is the tab filter. A .tab extension in any letter case
            ' also selects tab; otherwise comma is used.
            CSV2DataTable(dlgOpen.FileName, If(dlgOpen.FilterIndex = 2 OrElse String.Equals(fi.Extension, ".tab", StringComparison.OrdinalIgnoreCase), vbTab, ","))

            HeaderFileName = fi.Name
            Me.Text = "TC Central - Example Instruments, Inc. [" & HeaderFileName & "]"

            ' The loaded data now matches the file, so nothing counts as unsaved.
            ChangesMade = False
        End If
    End Sub

    Private Sub mtsSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsSave.Click
        Dim dlgSave As New SaveFileDialog

        dlgSave.Filter = "Comma Separated Val (*.csv)|*.csv|Tab Separated Val (*.tab)|*.tab|All files (*.*)|*.*"
        ' DefaultExt appends .csv when the typed name has no extension.
        dlgSave.DefaultExt = "csv"

        If dlgSave.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The delimiter choice mirrors Open: the tab filter or a .tab extension gives tab, and
            ' anything else gives comma.
            DataTable2CSV(dlgSave.FileName, If(dlgSave.FilterIndex = 2 OrElse String.Equals(IO.Path.GetExtension(dlgSave.FileName), ".tab", StringComparison.OrdinalIgnoreCase), vbTab, ","))

            Dim fi As New IO.FileInfo(dlgSave.FileName)

            HeaderFileName = fi.Name
            Me.Text = "TC Central - Example Instruments, Inc. [" & HeaderFileName & "]"

            ChangesMade = False
        End If
    End Sub

    Private Sub mtsStartDataLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsStartDataLog.Click
        Dim dr As DialogResult
        Dim strTitle As String
        Dim strYN As DialogResult

        ' Logging cannot start until the chart has loaded, and the unsaved-data prompt is skipped
        ' in that case.
        If Not ChartLoaded Then Return

        'check changes
        If (ChangesMade) Then
            strTitle = "Do you want to save changes to existing data?"

            'show message box
            strYN = MsgBox(strTitle, MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question)

            'options handler
            Select Case strYN
                Case DialogResult.Yes
                    mtsSave.PerformClick()

                Case DialogResult.No
                Case DialogResult.Cancel
                    Return
                Case Else

            End Select
        End If

        dr = dlgStartLog.ShowDialog()

        If dr = Windows.Forms.DialogResult.OK Then
            StartDataLog()
        End If
    End Sub

    Private Sub mtsStopDataLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsStopDataLog.Click
        StopDataLog()
    End Sub

    'export chart to a file
    Private Sub mtsExportChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtsExportChart.Click
        ExportImage = New OMChartExport.lib.ExportGraph()
        If Not ExportImage Is Nothing Then ExportImage.ChartObject = ncControl
        mDialog1 = ExportImage
        mDialog1.ShowDialog()
    End Sub

    Private Sub mtsPrintPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsPrintPreview.Click
        ' On the Controls tab the form is redrawn and then captured, so the bitmap shows its
        ' current state. On other tabs the stored bitmap is left as it was.
        If TabControl1.SelectedIndex = 0 Then
            Me.Refresh()
            m_PrintBitmap = GetFormImage()
        End If

        PrintPreview()
    End Sub

    Private Sub mtsPageSetup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsPageSetup.Click
        PageSetup()
    End Sub

    Private Sub mtsPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtsPrint.Click
        ' This uses the same capture rule as print preview: the form image is refreshed only when
        ' the Controls tab is selected.
        If TabControl1.SelectedIndex = 0 Then
            Me.Refresh()
            m_PrintBitmap = GetFormImage()
        End If

        PrintToPrinter()
    End Sub

    Private Sub mtsExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtsExit.Click
        Me.Close()
    End Sub

    Private Sub mtsChannels_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtsChannels.DropDownOpening
        'update the color codes before displaying the menu
        If TCColorCode = 0 Then
            ' Colour code 0 checks ANSI, and any other value checks IEC.
            mtsColorANSI.Checked = True
            mtsColorIEC.Checked = False
        Else
            mtsColorANSI.Checked = False
            mtsColorIEC.Checked = True
        End If

        'enable and disable controls as needed
        If TabControl1.SelectedIndex = 0 Then       'tab is controls
            ' On the Controls tab, show, hide and colour changes are enabled. Elsewhere only Go To
            ' Channel is offered, and it switches back to the Controls tab.
            mtsGoToChannel.Enabled = False
            mtsShowAll.Enabled = True
            mtsHideAll.Enabled = True
            mtsColorANSI.Enabled = True
            mtsColorIEC.Enabled = True

        Else                                        'tab is chart / other
            mtsGoToChannel.Enabled = True
            mtsShowAll.Enabled = False
            mtsHideAll.Enabled = False
            mtsColorANSI.Enabled = False
            mtsColorIEC.Enabled = False

        End If
    End Sub

    Private Sub mtsGoToChannel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtsGoToChannel.Click
        TabControl1.SelectedTab = TabControl1.TabPages(0)
    End Sub

    Private Sub mtsShowAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtsShowAll.Click
        TabControl1.SelectedTab = TabControl1.TabPages(0)
        ' Show All and Hide All both switch to the Controls tab before changing channel
        ' visibility.
        ShowAllChannels()
    End Sub

    Private Sub mtsHideAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtsHideAll.Click
        TabControl1.SelectedTab = TabControl1.TabPages(0)
        HideInactiveChannels()
    End Sub


#End Region

End Class
End Namespace
