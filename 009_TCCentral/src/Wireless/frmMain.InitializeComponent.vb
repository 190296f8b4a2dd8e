Imports System.IO.Ports
Imports System
Imports Nevron.Chart
Imports Nevron.Chart.WinForm
Imports Nevron.GraphicsCore


Namespace Wireless
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Components & Toolstrip Menu Items"


#End Region

  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
    Me.mnuMain = New System.Windows.Forms.MenuStrip()
    Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsOpen = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsSave = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
    Me.mtsStartDataLog = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsStopDataLog = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
    Me.mtsExportChart = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsPrintPreview = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsPageSetup = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsPrint = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
    Me.mtsExit = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsView = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsChannels = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsGoToChannel = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
    Me.mtsShowAll = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsHideAll = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
    Me.mtsColorANSI = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsColorIEC = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsChart = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsGoToChart = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
    Me.mtsZoomIn = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsZoomOut = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsResetChartSize = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsResetAxis = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
    Me.mtsMouseZoom = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsDataZoom = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsPan = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
    Me.mtsFloatCursor = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsTrackCursor = New System.Windows.Forms.ToolStripMenuItem()
    Me.cbomtsTrackCursor = New System.Windows.Forms.ToolStripComboBox()
    Me.ApplyChannelNumberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
    Me.mtsLineOptions = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsDataLog = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsGoToDataLog = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
    Me.mtsAutoScroll = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsAdjustColumns = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsTools = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsConfigure = New System.Windows.Forms.ToolStripMenuItem()
    Me.cbomtsConfigure = New System.Windows.Forms.ToolStripComboBox()
    Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
    Me.mtsAutoConnect = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsManualConnect = New System.Windows.Forms.ToolStripMenuItem()
    Me.cbomtsPortNames = New System.Windows.Forms.ToolStripComboBox()
    Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
    Me.ConfigureTransmitterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsHelp = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsManual = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsTechSupport = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsOnline = New System.Windows.Forms.ToolStripMenuItem()
    Me.mtsPhone = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
    Me.mtsAbout = New System.Windows.Forms.ToolStripMenuItem()
    Me.tmrRsp = New System.Windows.Forms.Timer(Me.components)
    Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
    Me.tmrBlink = New System.Windows.Forms.Timer(Me.components)
    Me.tmrDTO = New System.Windows.Forms.Timer(Me.components)
    Me.cmsChannel = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.cmsConfigure = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
    Me.cmsHide = New System.Windows.Forms.ToolStripMenuItem()
    Me.cmsHideAll = New System.Windows.Forms.ToolStripMenuItem()
    Me.cmsShowAll = New System.Windows.Forms.ToolStripMenuItem()
    Me.tmrRTChart = New System.Windows.Forms.Timer(Me.components)
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.btnLogAdjust = New System.Windows.Forms.Button()
    Me.btnLogSS = New System.Windows.Forms.Button()
    Me.btnLogClear = New System.Windows.Forms.Button()
    Me.btnChartClear = New System.Windows.Forms.Button()
    Me.btnChartSS = New System.Windows.Forms.Button()
    Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
    Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
    Me.lblStatusLog = New System.Windows.Forms.ToolStripStatusLabel()
    Me.lblChannel = New System.Windows.Forms.ToolStripStatusLabel()
    Me.lblCursorPoint = New System.Windows.Forms.ToolStripStatusLabel()
    Me.lblCursorX = New System.Windows.Forms.ToolStripStatusLabel()
    Me.lblCursorY = New System.Windows.Forms.ToolStripStatusLabel()
    Me.cmsChart = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.cmsZoomIn = New System.Windows.Forms.ToolStripMenuItem()
    Me.cmsZoomOut = New System.Windows.Forms.ToolStripMenuItem()
    Me.cmsResetChartSize = New System.Windows.Forms.ToolStripMenuItem()
    Me.cmsResetAxis = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
    Me.cmsMouseZoom = New System.Windows.Forms.ToolStripMenuItem()
    Me.cmsDataZoom = New System.Windows.Forms.ToolStripMenuItem()
    Me.cmsPan = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
    Me.cmsFloatCursor = New System.Windows.Forms.ToolStripMenuItem()
    Me.cmsTrackCursor = New System.Windows.Forms.ToolStripMenuItem()
    Me.cbocmsTrackCursor = New System.Windows.Forms.ToolStripComboBox()
    Me.ApplyChangesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
    Me.cmsLineOptions = New System.Windows.Forms.ToolStripMenuItem()
    Me.TabControl1 = New System.Windows.Forms.TabControl()
    Me.TabPage1 = New System.Windows.Forms.TabPage()
    Me.Panel1 = New System.Windows.Forms.Panel()
    Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
    Me.TabPage2 = New System.Windows.Forms.TabPage()
    Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
    Me.Panel4 = New System.Windows.Forms.Panel()
    Me.Panel5 = New System.Windows.Forms.Panel()
    Me.Panel6 = New System.Windows.Forms.Panel()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.lblYAxisMinC = New System.Windows.Forms.Label()
    Me.updnMin = New System.Windows.Forms.NumericUpDown()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.lblYAxisMaxC = New System.Windows.Forms.Label()
    Me.updnMax = New System.Windows.Forms.NumericUpDown()
    Me.Panel8 = New System.Windows.Forms.Panel()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.optChartF = New System.Windows.Forms.RadioButton()
    Me.optChartC = New System.Windows.Forms.RadioButton()
    Me.TabPage3 = New System.Windows.Forms.TabPage()
    Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
    Me.Panel2 = New System.Windows.Forms.Panel()
    Me.Panel7 = New System.Windows.Forms.Panel()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.optLogF = New System.Windows.Forms.RadioButton()
    Me.optLogC = New System.Windows.Forms.RadioButton()
    Me.chkAutoScroll = New System.Windows.Forms.CheckBox()
    Me.Panel3 = New System.Windows.Forms.Panel()
    Me.DataGridView1 = New System.Windows.Forms.DataGridView()
    Me.dlgPrintPreview = New System.Windows.Forms.PrintPreviewDialog()
    Me.tmrSP = New System.Windows.Forms.Timer(Me.components)
    Me.dlgPrint = New System.Windows.Forms.PrintDialog()
    Me.lblPercent = New System.Windows.Forms.ToolStripStatusLabel()
    Me.mnuMain.SuspendLayout()
    Me.cmsChannel.SuspendLayout()
    Me.StatusStrip1.SuspendLayout()
    Me.cmsChart.SuspendLayout()
    Me.TabControl1.SuspendLayout()
    Me.TabPage1.SuspendLayout()
    Me.Panel1.SuspendLayout()
    Me.TabPage2.SuspendLayout()
    Me.TableLayoutPanel3.SuspendLayout()
    Me.Panel5.SuspendLayout()
    Me.Panel6.SuspendLayout()
    CType(Me.updnMin, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.updnMax, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.Panel8.SuspendLayout()
    Me.TabPage3.SuspendLayout()
    Me.TableLayoutPanel2.SuspendLayout()
    Me.Panel2.SuspendLayout()
    Me.Panel7.SuspendLayout()
    Me.Panel3.SuspendLayout()
    CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'mnuMain
    '
    Me.mnuMain.AllowMerge = False
    Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.mtsView, Me.mtsTools, Me.mtsHelp})
    Me.mnuMain.Location = New System.Drawing.Point(0, 0)
    Me.mnuMain.Name = "mnuMain"
    Me.mnuMain.Size = New System.Drawing.Size(845, 24)
    Me.mnuMain.TabIndex = 4
    Me.mnuMain.Text = "MenuStrip1"
    '
    'FileToolStripMenuItem
    '
    Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mtsOpen, Me.mtsSave, Me.ToolStripSeparator3, Me.mtsStartDataLog, Me.mtsStopDataLog, Me.ToolStripSeparator1, Me.mtsExportChart, Me.mtsPrintPreview, Me.mtsPageSetup, Me.mtsPrint, Me.ToolStripSeparator2, Me.mtsExit})
    Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
    Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
    Me.FileToolStripMenuItem.Text = "&File"
    '
    'mtsOpen
    '
    Me.mtsOpen.Name = "mtsOpen"
    Me.mtsOpen.Size = New System.Drawing.Size(186, 22)
    Me.mtsOpen.Text = "Open..."
    '
    'mtsSave
    '
    Me.mtsSave.Name = "mtsSave"
    Me.mtsSave.Size = New System.Drawing.Size(186, 22)
    Me.mtsSave.Text = "Save..."
    '
    'ToolStripSeparator3
    '
    Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
    Me.ToolStripSeparator3.Size = New System.Drawing.Size(183, 6)
    '
    'mtsStartDataLog
    '
    Me.mtsStartDataLog.Name = "mtsStartDataLog"
    Me.mtsStartDataLog.Size = New System.Drawing.Size(186, 22)
    Me.mtsStartDataLog.Text = "Start Data Recording"
    '
    'mtsStopDataLog
    '
    Me.mtsStopDataLog.Enabled = False
    Me.mtsStopDataLog.Name = "mtsStopDataLog"
    Me.mtsStopDataLog.Size = New System.Drawing.Size(186, 22)
    Me.mtsStopDataLog.Text = "Stop Data Recording"
    '
    'ToolStripSeparator1
    '
    Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
    Me.ToolStripSeparator1.Size = New System.Drawing.Size(183, 6)
    '
    'mtsExportChart
    '
    Me.mtsExportChart.Name = "mtsExportChart"
    Me.mtsExportChart.Size = New System.Drawing.Size(186, 22)
    Me.mtsExportChart.Text = "Export Chart..."
    '
    'mtsPrintPreview
    '
    Me.mtsPrintPreview.Name = "mtsPrintPreview"
    Me.mtsPrintPreview.Size = New System.Drawing.Size(186, 22)
    Me.mtsPrintPreview.Text = "Print Preview..."
    '
    'mtsPageSetup
    '
    Me.mtsPageSetup.Name = "mtsPageSetup"
    Me.mtsPageSetup.Size = New System.Drawing.Size(186, 22)
    Me.mtsPageSetup.Text = "Page Setup..."
    '
    'mtsPrint
    '
    Me.mtsPrint.Name = "mtsPrint"
    Me.mtsPrint.Size = New System.Drawing.Size(186, 22)
    Me.mtsPrint.Text = "Print..."
    '
    'ToolStripSeparator2
    '
    Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
    Me.ToolStripSeparator2.Size = New System.Drawing.Size(183, 6)
    '
    'mtsExit
    '
    Me.mtsExit.Name = "mtsExit"
    Me.mtsExit.Size = New System.Drawing.Size(186, 22)
    Me.mtsExit.Text = "E&xit"
    '
    'mtsView
    '
    Me.mtsView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mtsChannels, Me.mtsChart, Me.mtsDataLog})
    Me.mtsView.Name = "mtsView"
    Me.mtsView.Size = New System.Drawing.Size(41, 20)
    Me.mtsView.Text = "View"
    '
    'mtsChannels
    '
    Me.mtsChannels.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mtsGoToChannel, Me.ToolStripSeparator10, Me.mtsShowAll, Me.mtsHideAll, Me.ToolStripSeparator14, Me.mtsColorANSI, Me.mtsColorIEC})
    Me.mtsChannels.Name = "mtsChannels"
    Me.mtsChannels.Size = New System.Drawing.Size(129, 22)
    Me.mtsChannels.Text = "Channels"
    '
    'mtsGoToChannel
    '
    Me.mtsGoToChannel.Name = "mtsGoToChannel"
    Me.mtsGoToChannel.Size = New System.Drawing.Size(170, 22)
    Me.mtsGoToChannel.Text = "Go To Channels"
    '
    'ToolStripSeparator10
    '
    Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
    Me.ToolStripSeparator10.Size = New System.Drawing.Size(167, 6)
    '
    'mtsShowAll
    '
    Me.mtsShowAll.Name = "mtsShowAll"
    Me.mtsShowAll.Size = New System.Drawing.Size(170, 22)
    Me.mtsShowAll.Text = "Show All"
    '
    'mtsHideAll
    '
    Me.mtsHideAll.Name = "mtsHideAll"
    Me.mtsHideAll.Size = New System.Drawing.Size(170, 22)
    Me.mtsHideAll.Text = "Hide Inactive"
    '
    'ToolStripSeparator14
    '
    Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
    Me.ToolStripSeparator14.Size = New System.Drawing.Size(167, 6)
    '
    'mtsColorANSI
    '
    Me.mtsColorANSI.Checked = True
    Me.mtsColorANSI.CheckState = System.Windows.Forms.CheckState.Checked
    Me.mtsColorANSI.Name = "mtsColorANSI"
    Me.mtsColorANSI.Size = New System.Drawing.Size(170, 22)
    Me.mtsColorANSI.Text = "ANSI Color Codes"
    '
    'mtsColorIEC
    '
    Me.mtsColorIEC.Name = "mtsColorIEC"
    Me.mtsColorIEC.Size = New System.Drawing.Size(170, 22)
    Me.mtsColorIEC.Text = "IEC Color Codes"
    '
    'mtsChart
    '
    Me.mtsChart.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mtsGoToChart, Me.ToolStripSeparator4, Me.mtsZoomIn, Me.mtsZoomOut, Me.mtsResetChartSize, Me.mtsResetAxis, Me.ToolStripSeparator6, Me.mtsMouseZoom, Me.mtsDataZoom, Me.mtsPan, Me.ToolStripSeparator7, Me.mtsFloatCursor, Me.mtsTrackCursor, Me.ToolStripSeparator15, Me.mtsLineOptions})
    Me.mtsChart.Name = "mtsChart"
    Me.mtsChart.Size = New System.Drawing.Size(129, 22)
    Me.mtsChart.Text = "Chart"
    '
    'mtsGoToChart
    '
    Me.mtsGoToChart.Name = "mtsGoToChart"
    Me.mtsGoToChart.Size = New System.Drawing.Size(211, 22)
    Me.mtsGoToChart.Text = "Go To Chart"
    '
    'ToolStripSeparator4
    '
    Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
    Me.ToolStripSeparator4.Size = New System.Drawing.Size(208, 6)
    '
    'mtsZoomIn
    '
    Me.mtsZoomIn.Name = "mtsZoomIn"
    Me.mtsZoomIn.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Up), System.Windows.Forms.Keys)
    Me.mtsZoomIn.Size = New System.Drawing.Size(211, 22)
    Me.mtsZoomIn.Text = "Zoom In"
    '
    'mtsZoomOut
    '
    Me.mtsZoomOut.Name = "mtsZoomOut"
    Me.mtsZoomOut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Down), System.Windows.Forms.Keys)
    Me.mtsZoomOut.Size = New System.Drawing.Size(211, 22)
    Me.mtsZoomOut.Text = "Zoom Out"
    '
    'mtsResetChartSize
    '
    Me.mtsResetChartSize.Name = "mtsResetChartSize"
    Me.mtsResetChartSize.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
    Me.mtsResetChartSize.Size = New System.Drawing.Size(211, 22)
    Me.mtsResetChartSize.Text = "Default Chart Size"
    '
    'mtsResetAxis
    '
    Me.mtsResetAxis.Name = "mtsResetAxis"
    Me.mtsResetAxis.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
    Me.mtsResetAxis.Size = New System.Drawing.Size(211, 22)
    Me.mtsResetAxis.Text = "Reset Axes"
    '
    'ToolStripSeparator6
    '
    Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
    Me.ToolStripSeparator6.Size = New System.Drawing.Size(208, 6)
    '
    'mtsMouseZoom
    '
    Me.mtsMouseZoom.Name = "mtsMouseZoom"
    Me.mtsMouseZoom.Size = New System.Drawing.Size(211, 22)
    Me.mtsMouseZoom.Text = "Chart (Mouse) Zoom"
    '
    'mtsDataZoom
    '
    Me.mtsDataZoom.Name = "mtsDataZoom"
    Me.mtsDataZoom.Size = New System.Drawing.Size(211, 22)
    Me.mtsDataZoom.Text = "Data (Box) Zoom"
    '
    'mtsPan
    '
    Me.mtsPan.Name = "mtsPan"
    Me.mtsPan.Size = New System.Drawing.Size(211, 22)
    Me.mtsPan.Text = "Pan"
    '
    'ToolStripSeparator7
    '
    Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
    Me.ToolStripSeparator7.Size = New System.Drawing.Size(208, 6)
    '
    'mtsFloatCursor
    '
    Me.mtsFloatCursor.Name = "mtsFloatCursor"
    Me.mtsFloatCursor.Size = New System.Drawing.Size(211, 22)
    Me.mtsFloatCursor.Text = "Floating Data Cursor"
    '
    'mtsTrackCursor
    '
    Me.mtsTrackCursor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cbomtsTrackCursor, Me.ApplyChannelNumberToolStripMenuItem})
    Me.mtsTrackCursor.Name = "mtsTrackCursor"
    Me.mtsTrackCursor.Size = New System.Drawing.Size(211, 22)
    Me.mtsTrackCursor.Text = "Tracking Data Cursor"
    '
    'cbomtsTrackCursor
    '
    Me.cbomtsTrackCursor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cbomtsTrackCursor.Name = "cbomtsTrackCursor"
    Me.cbomtsTrackCursor.Size = New System.Drawing.Size(121, 21)
    Me.cbomtsTrackCursor.ToolTipText = "Select Channel number to track" & vbCrLf & "with the tracking cursor." & vbCrLf
    '
    'ApplyChannelNumberToolStripMenuItem
    '
    Me.ApplyChannelNumberToolStripMenuItem.Name = "ApplyChannelNumberToolStripMenuItem"
    Me.ApplyChannelNumberToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
    Me.ApplyChannelNumberToolStripMenuItem.Text = "Apply Changes"
    Me.ApplyChannelNumberToolStripMenuItem.ToolTipText = "Applies changes and closes the dropdown menu." & vbCrLf
    '
    'ToolStripSeparator15
    '
    Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
    Me.ToolStripSeparator15.Size = New System.Drawing.Size(208, 6)
    '
    'mtsLineOptions
    '
    Me.mtsLineOptions.Name = "mtsLineOptions"
    Me.mtsLineOptions.Size = New System.Drawing.Size(211, 22)
    Me.mtsLineOptions.Text = "Line Options..."
    '
    'mtsDataLog
    '
    Me.mtsDataLog.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mtsGoToDataLog, Me.ToolStripSeparator11, Me.mtsAutoScroll, Me.mtsAdjustColumns})
    Me.mtsDataLog.Name = "mtsDataLog"
    Me.mtsDataLog.Size = New System.Drawing.Size(129, 22)
    Me.mtsDataLog.Text = "Data Log"
    '
    'mtsGoToDataLog
    '
    Me.mtsGoToDataLog.Name = "mtsGoToDataLog"
    Me.mtsGoToDataLog.Size = New System.Drawing.Size(165, 22)
    Me.mtsGoToDataLog.Text = "Go To Data Log"
    '
    'ToolStripSeparator11
    '
    Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
    Me.ToolStripSeparator11.Size = New System.Drawing.Size(162, 6)
    '
    'mtsAutoScroll
    '
    Me.mtsAutoScroll.Name = "mtsAutoScroll"
    Me.mtsAutoScroll.Size = New System.Drawing.Size(165, 22)
    Me.mtsAutoScroll.Text = "Auto Scroll Rows"
    '
    'mtsAdjustColumns
    '
    Me.mtsAdjustColumns.Name = "mtsAdjustColumns"
    Me.mtsAdjustColumns.Size = New System.Drawing.Size(165, 22)
    Me.mtsAdjustColumns.Text = "Adjust Columns"
    '
    'mtsTools
    '
    Me.mtsTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mtsConfigure, Me.ToolStripSeparator13, Me.mtsAutoConnect, Me.mtsManualConnect, Me.ToolStripSeparator5, Me.ConfigureTransmitterToolStripMenuItem})
    Me.mtsTools.Name = "mtsTools"
    Me.mtsTools.Size = New System.Drawing.Size(44, 20)
    Me.mtsTools.Text = "&Tools"
    '
    'mtsConfigure
    '
    Me.mtsConfigure.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cbomtsConfigure})
    Me.mtsConfigure.Name = "mtsConfigure"
    Me.mtsConfigure.Size = New System.Drawing.Size(207, 22)
    Me.mtsConfigure.Text = "Configure"
    '
    'cbomtsConfigure
    '
    Me.cbomtsConfigure.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cbomtsConfigure.Items.AddRange(New Object() {"Channel 1", "Channel 2", "Channel 3", "Channel 4", "Channel 5", "Channel 6", "Channel 7", "Channel 8", "Channel 9", "Channel 10", "Channel 11", "Channel 12"})
    Me.cbomtsConfigure.MergeIndex = 0
    Me.cbomtsConfigure.Name = "cbomtsConfigure"
    Me.cbomtsConfigure.Size = New System.Drawing.Size(121, 21)
    '
    'ToolStripSeparator13
    '
    Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
    Me.ToolStripSeparator13.Size = New System.Drawing.Size(204, 6)
    '
    'mtsAutoConnect
    '
    Me.mtsAutoConnect.Name = "mtsAutoConnect"
    Me.mtsAutoConnect.Size = New System.Drawing.Size(207, 22)
    Me.mtsAutoConnect.Text = "Auto Connect Receiver"
    '
    'mtsManualConnect
    '
    Me.mtsManualConnect.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cbomtsPortNames})
    Me.mtsManualConnect.Name = "mtsManualConnect"
    Me.mtsManualConnect.Size = New System.Drawing.Size(207, 22)
    Me.mtsManualConnect.Text = "Manual Connect Receiver"
    '
    'cbomtsPortNames
    '
    Me.cbomtsPortNames.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cbomtsPortNames.Name = "cbomtsPortNames"
    Me.cbomtsPortNames.Size = New System.Drawing.Size(121, 21)
    '
    'ToolStripSeparator5
    '
    Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
    Me.ToolStripSeparator5.Size = New System.Drawing.Size(204, 6)
    '
    'ConfigureTransmitterToolStripMenuItem
    '
    Me.ConfigureTransmitterToolStripMenuItem.Name = "ConfigureTransmitterToolStripMenuItem"
    Me.ConfigureTransmitterToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
    Me.ConfigureTransmitterToolStripMenuItem.Text = "Configure Transmitter..."
    '
    'mtsHelp
    '
    Me.mtsHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mtsManual, Me.mtsTechSupport, Me.ToolStripSeparator17, Me.mtsAbout})
    Me.mtsHelp.Name = "mtsHelp"
    Me.mtsHelp.Size = New System.Drawing.Size(40, 20)
    Me.mtsHelp.Text = "&Help"
    '
    'mtsManual
    '
    Me.mtsManual.Name = "mtsManual"
    Me.mtsManual.Size = New System.Drawing.Size(170, 22)
    Me.mtsManual.Text = "Online Manual"
    '
    'mtsTechSupport
    '
    Me.mtsTechSupport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mtsOnline, Me.mtsPhone})
    Me.mtsTechSupport.Name = "mtsTechSupport"
    Me.mtsTechSupport.Size = New System.Drawing.Size(170, 22)
    Me.mtsTechSupport.Text = "Technical Support"
    '
    'mtsOnline
    '
    Me.mtsOnline.Name = "mtsOnline"
    Me.mtsOnline.Size = New System.Drawing.Size(181, 22)
    Me.mtsOnline.Text = "Online (vendor.example)"
    '
    'mtsPhone
    '
    Me.mtsPhone.Name = "mtsPhone"
    Me.mtsPhone.Size = New System.Drawing.Size(181, 22)
    Me.mtsPhone.Text = "Phone..."
    '
    'ToolStripSeparator17
    '
    Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
    Me.ToolStripSeparator17.Size = New System.Drawing.Size(167, 6)
    '
    'mtsAbout
    '
    Me.mtsAbout.Name = "mtsAbout"
    Me.mtsAbout.Size = New System.Drawing.Size(170, 22)
    Me.mtsAbout.Text = "&About..."
    '
    'tmrBlink
    '
    Me.tmrBlink.Interval = 500
    '
    'tmrDTO
    '
    Me.tmrDTO.Interval = 1000
    '
    'cmsChannel
    '
    Me.cmsChannel.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsConfigure, Me.ToolStripSeparator12, Me.cmsHide, Me.cmsHideAll, Me.cmsShowAll})
    Me.cmsChannel.Name = "ContextMenuStrip1"
    Me.cmsChannel.Size = New System.Drawing.Size(149, 98)
    '
    'cmsConfigure
    '
    Me.cmsConfigure.Name = "cmsConfigure"
    Me.cmsConfigure.Size = New System.Drawing.Size(148, 22)
    Me.cmsConfigure.Text = "Configure"
    '
    'ToolStripSeparator12
    '
    Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
    Me.ToolStripSeparator12.Size = New System.Drawing.Size(145, 6)
    '
    'cmsHide
    '
    Me.cmsHide.Name = "cmsHide"
    Me.cmsHide.Size = New System.Drawing.Size(148, 22)
    Me.cmsHide.Text = "Hide"
    '
    'cmsHideAll
    '
    Me.cmsHideAll.Name = "cmsHideAll"
    Me.cmsHideAll.Size = New System.Drawing.Size(148, 22)
    Me.cmsHideAll.Text = "Hide Inactive"
    '
    'cmsShowAll
    '
    Me.cmsShowAll.Name = "cmsShowAll"
    Me.cmsShowAll.Size = New System.Drawing.Size(148, 22)
    Me.cmsShowAll.Text = "Show All"
    '
    'tmrRTChart
    '
    Me.tmrRTChart.Interval = 1000
    '
    'ToolTip1
    '
    Me.ToolTip1.AutoPopDelay = 5000
    Me.ToolTip1.InitialDelay = 500
    Me.ToolTip1.ReshowDelay = 100
    '
    'btnLogAdjust
    '
    Me.btnLogAdjust.Location = New System.Drawing.Point(190, 71)
    Me.btnLogAdjust.Name = "btnLogAdjust"
    Me.btnLogAdjust.Size = New System.Drawing.Size(78, 20)
    Me.btnLogAdjust.TabIndex = 21
    Me.btnLogAdjust.Text = "Adjust"
    Me.ToolTip1.SetToolTip(Me.btnLogAdjust, "Adjusts column width to fit the data in the columns.")
    Me.btnLogAdjust.UseVisualStyleBackColor = True
    '
    'btnLogSS
    '
    Me.btnLogSS.Location = New System.Drawing.Point(22, 71)
    Me.btnLogSS.Name = "btnLogSS"
    Me.btnLogSS.Size = New System.Drawing.Size(78, 20)
    Me.btnLogSS.TabIndex = 11
    Me.btnLogSS.Text = "Start"
    Me.ToolTip1.SetToolTip(Me.btnLogSS, "Starts or stops data logging.")
    Me.btnLogSS.UseVisualStyleBackColor = True
    '
    'btnLogClear
    '
    Me.btnLogClear.Location = New System.Drawing.Point(106, 71)
    Me.btnLogClear.Name = "btnLogClear"
    Me.btnLogClear.Size = New System.Drawing.Size(78, 20)
    Me.btnLogClear.TabIndex = 10
    Me.btnLogClear.Text = "Clear"
    Me.ToolTip1.SetToolTip(Me.btnLogClear, "Removes (deletes) all data from the data log" & vbCrLf & "and the chart.")
    Me.btnLogClear.UseVisualStyleBackColor = True
    '
    'btnChartClear
    '
    Me.btnChartClear.Location = New System.Drawing.Point(106, 71)
    Me.btnChartClear.Name = "btnChartClear"
    Me.btnChartClear.Size = New System.Drawing.Size(78, 20)
    Me.btnChartClear.TabIndex = 5
    Me.btnChartClear.Text = "Clear"
    Me.ToolTip1.SetToolTip(Me.btnChartClear, "Removes (deletes) all data from the chart" & vbCrLf & "and the data log.")
    Me.btnChartClear.UseVisualStyleBackColor = True
    '
    'btnChartSS
    '
    Me.btnChartSS.Location = New System.Drawing.Point(22, 71)
    Me.btnChartSS.Name = "btnChartSS"
    Me.btnChartSS.Size = New System.Drawing.Size(78, 20)
    Me.btnChartSS.TabIndex = 7
    Me.btnChartSS.Text = "Start"
    Me.ToolTip1.SetToolTip(Me.btnChartSS, "Starts or stops data logging.")
    Me.btnChartSS.UseVisualStyleBackColor = True
    '
    'StatusStrip1
    '
    Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus, Me.lblStatusLog, Me.lblChannel, Me.lblCursorPoint, Me.lblCursorX, Me.lblCursorY, Me.lblPercent})
    Me.StatusStrip1.Location = New System.Drawing.Point(0, 677)
    Me.StatusStrip1.Name = "StatusStrip1"
    Me.StatusStrip1.Size = New System.Drawing.Size(845, 22)
    Me.StatusStrip1.TabIndex = 6
    Me.StatusStrip1.Text = "StatusStrip1"
    '
    'lblStatus
    '
    Me.lblStatus.AutoSize = False
    Me.lblStatus.Name = "lblStatus"
    Me.lblStatus.Size = New System.Drawing.Size(111, 17)
    '
    'lblStatusLog
    '
    Me.lblStatusLog.AutoSize = False
    Me.lblStatusLog.Name = "lblStatusLog"
    Me.lblStatusLog.Size = New System.Drawing.Size(111, 17)
    '
    'lblChannel
    '
    Me.lblChannel.AutoSize = False
    Me.lblChannel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
    Me.lblChannel.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
    Me.lblChannel.Name = "lblChannel"
    Me.lblChannel.Size = New System.Drawing.Size(111, 17)
    Me.lblChannel.Visible = False
    '
    'lblCursorPoint
    '
    Me.lblCursorPoint.AutoSize = False
    Me.lblCursorPoint.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
    Me.lblCursorPoint.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
    Me.lblCursorPoint.Name = "lblCursorPoint"
    Me.lblCursorPoint.Size = New System.Drawing.Size(80, 17)
    Me.lblCursorPoint.Visible = False
    '
    'lblCursorX
    '
    Me.lblCursorX.AutoSize = False
    Me.lblCursorX.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
    Me.lblCursorX.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
    Me.lblCursorX.Name = "lblCursorX"
    Me.lblCursorX.Size = New System.Drawing.Size(120, 17)
    Me.lblCursorX.Visible = False
    '
    'lblCursorY
    '
    Me.lblCursorY.AutoSize = False
    Me.lblCursorY.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
    Me.lblCursorY.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
    Me.lblCursorY.Name = "lblCursorY"
    Me.lblCursorY.Size = New System.Drawing.Size(60, 17)
    Me.lblCursorY.Visible = False
    '
    'cmsChart
    '
    Me.cmsChart.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsZoomIn, Me.cmsZoomOut, Me.cmsResetChartSize, Me.cmsResetAxis, Me.ToolStripSeparator8, Me.cmsMouseZoom, Me.cmsDataZoom, Me.cmsPan, Me.ToolStripSeparator9, Me.cmsFloatCursor, Me.cmsTrackCursor, Me.ToolStripSeparator16, Me.cmsLineOptions})
    Me.cmsChart.Name = "ContextMenuStrip1"
    Me.cmsChart.Size = New System.Drawing.Size(212, 242)
    '
    'cmsZoomIn
    '
    Me.cmsZoomIn.Name = "cmsZoomIn"
    Me.cmsZoomIn.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Up), System.Windows.Forms.Keys)
    Me.cmsZoomIn.Size = New System.Drawing.Size(211, 22)
    Me.cmsZoomIn.Text = "Zoom In"
    '
    'cmsZoomOut
    '
    Me.cmsZoomOut.Name = "cmsZoomOut"
    Me.cmsZoomOut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Down), System.Windows.Forms.Keys)
    Me.cmsZoomOut.Size = New System.Drawing.Size(211, 22)
    Me.cmsZoomOut.Text = "Zoom Out"
    '
    'cmsResetChartSize
    '
    Me.cmsResetChartSize.Name = "cmsResetChartSize"
    Me.cmsResetChartSize.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
    Me.cmsResetChartSize.Size = New System.Drawing.Size(211, 22)
    Me.cmsResetChartSize.Text = "Default Chart Size"
    '
    'cmsResetAxis
    '
    Me.cmsResetAxis.Name = "cmsResetAxis"
    Me.cmsResetAxis.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmsResetAxis.ShortcutKeyDisplayString = ""
    Me.cmsResetAxis.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
    Me.cmsResetAxis.Size = New System.Drawing.Size(211, 22)
    Me.cmsResetAxis.Text = "Reset Axes"
    '
    'ToolStripSeparator8
    '
    Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
    Me.ToolStripSeparator8.Size = New System.Drawing.Size(208, 6)
    '
    'cmsMouseZoom
    '
    Me.cmsMouseZoom.Name = "cmsMouseZoom"
    Me.cmsMouseZoom.Size = New System.Drawing.Size(211, 22)
    Me.cmsMouseZoom.Text = "Chart (Mouse) Zoom"
    '
    'cmsDataZoom
    '
    Me.cmsDataZoom.Name = "cmsDataZoom"
    Me.cmsDataZoom.Size = New System.Drawing.Size(211, 22)
    Me.cmsDataZoom.Text = "Data (Box) Zoom"
    '
    'cmsPan
    '
    Me.cmsPan.Name = "cmsPan"
    Me.cmsPan.Size = New System.Drawing.Size(211, 22)
    Me.cmsPan.Text = "Pan"
    '
    'ToolStripSeparator9
    '
    Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
    Me.ToolStripSeparator9.Size = New System.Drawing.Size(208, 6)
    '
    'cmsFloatCursor
    '
    Me.cmsFloatCursor.Name = "cmsFloatCursor"
    Me.cmsFloatCursor.Size = New System.Drawing.Size(211, 22)
    Me.cmsFloatCursor.Text = "Floating Data Cursor"
    '
    'cmsTrackCursor
    '
    Me.cmsTrackCursor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cbocmsTrackCursor, Me.ApplyChangesToolStripMenuItem})
    Me.cmsTrackCursor.Name = "cmsTrackCursor"
    Me.cmsTrackCursor.Size = New System.Drawing.Size(211, 22)
    Me.cmsTrackCursor.Text = "Tracking Data Cursor"
    '
    'cbocmsTrackCursor
    '
    Me.cbocmsTrackCursor.Items.AddRange(New Object() {"Channel 1", "Channel 2", "Channel 3", "Channel 4", "Channel 5", "Channel 6"})
    Me.cbocmsTrackCursor.Name = "cbocmsTrackCursor"
    Me.cbocmsTrackCursor.Size = New System.Drawing.Size(121, 21)
    Me.cbocmsTrackCursor.ToolTipText = "Select Channel number to track" & vbCrLf & "with the tracking cursor." & vbCrLf & vbCrLf
    '
    'ApplyChangesToolStripMenuItem
    '
    Me.ApplyChangesToolStripMenuItem.Name = "ApplyChangesToolStripMenuItem"
    Me.ApplyChangesToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
    Me.ApplyChangesToolStripMenuItem.Text = "Apply Changes"
    Me.ApplyChangesToolStripMenuItem.ToolTipText = "Applies changes and closes the dropdown menu."
    '
    'ToolStripSeparator16
    '
    Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
    Me.ToolStripSeparator16.Size = New System.Drawing.Size(208, 6)
    '
    'cmsLineOptions
    '
    Me.cmsLineOptions.Name = "cmsLineOptions"
    Me.cmsLineOptions.Size = New System.Drawing.Size(211, 22)
    Me.cmsLineOptions.Text = "Line Options..."
    '
    'TabControl1
    '
    Me.TabControl1.Controls.Add(Me.TabPage1)
    Me.TabControl1.Controls.Add(Me.TabPage2)
    Me.TabControl1.Controls.Add(Me.TabPage3)
    Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TabControl1.Location = New System.Drawing.Point(0, 24)
    Me.TabControl1.Name = "TabControl1"
    Me.TabControl1.SelectedIndex = 0
    Me.TabControl1.Size = New System.Drawing.Size(845, 653)
    Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
    Me.TabControl1.TabIndex = 7
    '
    'TabPage1
    '
    Me.TabPage1.Controls.Add(Me.Panel1)
    Me.TabPage1.Location = New System.Drawing.Point(4, 22)
    Me.TabPage1.Name = "TabPage1"
    Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
    Me.TabPage1.Size = New System.Drawing.Size(837, 627)
    Me.TabPage1.TabIndex = 0
    Me.TabPage1.Text = "Channels"
    Me.TabPage1.UseVisualStyleBackColor = True
    '
    'Panel1
    '
    Me.Panel1.AutoScroll = True
    Me.Panel1.AutoSize = True
    Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
    Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Panel1.Location = New System.Drawing.Point(3, 3)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(831, 621)
    Me.Panel1.TabIndex = 5
    '
    'TableLayoutPanel1
    '
    Me.TableLayoutPanel1.AutoScroll = True
    Me.TableLayoutPanel1.AutoSize = True
    Me.TableLayoutPanel1.ColumnCount = 4
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 24.93573!))
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 24.93573!))
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
    Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
    Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
    Me.TableLayoutPanel1.RowCount = 3
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
    Me.TableLayoutPanel1.Size = New System.Drawing.Size(40, 38)
    Me.TableLayoutPanel1.TabIndex = 5
    Me.TableLayoutPanel1.Visible = False
    '
    'TabPage2
    '
    Me.TabPage2.Controls.Add(Me.TableLayoutPanel3)
    Me.TabPage2.Location = New System.Drawing.Point(4, 22)
    Me.TabPage2.Name = "TabPage2"
    Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
    Me.TabPage2.Size = New System.Drawing.Size(837, 627)
    Me.TabPage2.TabIndex = 1
    Me.TabPage2.Text = "Chart"
    Me.TabPage2.UseVisualStyleBackColor = True
    '
    'TableLayoutPanel3
    '
    Me.TableLayoutPanel3.ColumnCount = 1
    Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 90.90909!))
    Me.TableLayoutPanel3.Controls.Add(Me.Panel4, 0, 1)
    Me.TableLayoutPanel3.Controls.Add(Me.Panel5, 0, 0)
    Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 3)
    Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
    Me.TableLayoutPanel3.RowCount = 2
    Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
    Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.TableLayoutPanel3.Size = New System.Drawing.Size(831, 621)
    Me.TableLayoutPanel3.TabIndex = 3
    '
    'Panel4
    '
    Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Panel4.Location = New System.Drawing.Point(3, 103)
    Me.Panel4.Name = "Panel4"
    Me.Panel4.Size = New System.Drawing.Size(825, 515)
    Me.Panel4.TabIndex = 1
    '
    'Panel5
    '
    Me.Panel5.Controls.Add(Me.Panel6)
    Me.Panel5.Controls.Add(Me.Panel8)
    Me.Panel5.Controls.Add(Me.btnChartClear)
    Me.Panel5.Controls.Add(Me.btnChartSS)
    Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
    Me.Panel5.Location = New System.Drawing.Point(3, 3)
    Me.Panel5.Name = "Panel5"
    Me.Panel5.Size = New System.Drawing.Size(825, 94)
    Me.Panel5.TabIndex = 2
    '
    'Panel6
    '
    Me.Panel6.Controls.Add(Me.Label3)
    Me.Panel6.Controls.Add(Me.Label2)
    Me.Panel6.Controls.Add(Me.lblYAxisMinC)
    Me.Panel6.Controls.Add(Me.updnMin)
    Me.Panel6.Controls.Add(Me.Label6)
    Me.Panel6.Controls.Add(Me.Label1)
    Me.Panel6.Controls.Add(Me.lblYAxisMaxC)
    Me.Panel6.Controls.Add(Me.updnMax)
    Me.Panel6.Location = New System.Drawing.Point(21, 3)
    Me.Panel6.Name = "Panel6"
    Me.Panel6.Size = New System.Drawing.Size(172, 64)
    Me.Panel6.TabIndex = 43
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(122, -1)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(13, 13)
    Me.Label3.TabIndex = 43
    Me.Label3.Text = "F"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(79, -1)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(14, 13)
    Me.Label2.TabIndex = 42
    Me.Label2.Text = "C"
    '
    'lblYAxisMinC
    '
    Me.lblYAxisMinC.BackColor = System.Drawing.Color.LemonChiffon
    Me.lblYAxisMinC.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblYAxisMinC.Location = New System.Drawing.Point(67, 40)
    Me.lblYAxisMinC.Name = "lblYAxisMinC"
    Me.lblYAxisMinC.RightToLeft = System.Windows.Forms.RightToLeft.Yes
    Me.lblYAxisMinC.Size = New System.Drawing.Size(35, 20)
    Me.lblYAxisMinC.TabIndex = 41
    Me.lblYAxisMinC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'updnMin
    '
    Me.updnMin.AllowDrop = True
    Me.updnMin.BackColor = System.Drawing.Color.LemonChiffon
    Me.updnMin.CausesValidation = False
    Me.updnMin.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.updnMin.Increment = New Decimal(New Integer() {100, 0, 0, 0})
    Me.updnMin.Location = New System.Drawing.Point(108, 40)
    Me.updnMin.Maximum = New Decimal(New Integer() {2900, 0, 0, 0})
    Me.updnMin.Minimum = New Decimal(New Integer() {500, 0, 0, -2147483648})
    Me.updnMin.Name = "updnMin"
    Me.updnMin.ReadOnly = True
    Me.updnMin.Size = New System.Drawing.Size(55, 20)
    Me.updnMin.TabIndex = 39
    Me.updnMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Location = New System.Drawing.Point(2, 42)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(59, 13)
    Me.Label6.TabIndex = 30
    Me.Label6.Text = "Y Axis Min:"
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(3, 15)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(62, 13)
    Me.Label1.TabIndex = 29
    Me.Label1.Text = "Y Axis Max:"
    '
    'lblYAxisMaxC
    '
    Me.lblYAxisMaxC.BackColor = System.Drawing.Color.LemonChiffon
    Me.lblYAxisMaxC.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblYAxisMaxC.Location = New System.Drawing.Point(67, 14)
    Me.lblYAxisMaxC.Name = "lblYAxisMaxC"
    Me.lblYAxisMaxC.RightToLeft = System.Windows.Forms.RightToLeft.Yes
    Me.lblYAxisMaxC.Size = New System.Drawing.Size(35, 20)
    Me.lblYAxisMaxC.TabIndex = 40
    Me.lblYAxisMaxC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'updnMax
    '
    Me.updnMax.AllowDrop = True
    Me.updnMax.BackColor = System.Drawing.Color.LemonChiffon
    Me.updnMax.CausesValidation = False
    Me.updnMax.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.updnMax.Increment = New Decimal(New Integer() {100, 0, 0, 0})
    Me.updnMax.Location = New System.Drawing.Point(108, 14)
    Me.updnMax.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
    Me.updnMax.Minimum = New Decimal(New Integer() {400, 0, 0, -2147483648})
    Me.updnMax.Name = "updnMax"
    Me.updnMax.ReadOnly = True
    Me.updnMax.Size = New System.Drawing.Size(55, 20)
    Me.updnMax.TabIndex = 37
    Me.updnMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'Panel8
    '
    Me.Panel8.Controls.Add(Me.Label5)
    Me.Panel8.Controls.Add(Me.optChartF)
    Me.Panel8.Controls.Add(Me.optChartC)
    Me.Panel8.Location = New System.Drawing.Point(302, 35)
    Me.Panel8.Name = "Panel8"
    Me.Panel8.Size = New System.Drawing.Size(57, 56)
    Me.Panel8.TabIndex = 36
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.Location = New System.Drawing.Point(3, 19)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(34, 13)
    Me.Label5.TabIndex = 34
    Me.Label5.Text = "Units:"
    '
    'optChartF
    '
    Me.optChartF.Appearance = System.Windows.Forms.Appearance.Button
    Me.optChartF.Checked = True
    Me.optChartF.FlatAppearance.CheckedBackColor = System.Drawing.Color.Red
    Me.optChartF.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.optChartF.Location = New System.Drawing.Point(30, 38)
    Me.optChartF.Name = "optChartF"
    Me.optChartF.Size = New System.Drawing.Size(18, 18)
    Me.optChartF.TabIndex = 33
    Me.optChartF.TabStop = True
    Me.optChartF.Text = "F"
    Me.optChartF.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.optChartF.UseVisualStyleBackColor = True
    '
    'optChartC
    '
    Me.optChartC.Appearance = System.Windows.Forms.Appearance.Button
    Me.optChartC.FlatAppearance.CheckedBackColor = System.Drawing.Color.Red
    Me.optChartC.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.optChartC.Location = New System.Drawing.Point(6, 38)
    Me.optChartC.Name = "optChartC"
    Me.optChartC.Size = New System.Drawing.Size(18, 18)
    Me.optChartC.TabIndex = 32
    Me.optChartC.Text = "C"
    Me.optChartC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.optChartC.UseVisualStyleBackColor = True
    '
    'TabPage3
    '
    Me.TabPage3.Controls.Add(Me.TableLayoutPanel2)
    Me.TabPage3.Location = New System.Drawing.Point(4, 22)
    Me.TabPage3.Name = "TabPage3"
    Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
    Me.TabPage3.Size = New System.Drawing.Size(837, 627)
    Me.TabPage3.TabIndex = 2
    Me.TabPage3.Text = "Data Log"
    Me.TabPage3.UseVisualStyleBackColor = True
    '
    'TableLayoutPanel2
    '
    Me.TableLayoutPanel2.AutoSize = True
    Me.TableLayoutPanel2.ColumnCount = 1
    Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.TableLayoutPanel2.Controls.Add(Me.Panel2, 0, 0)
    Me.TableLayoutPanel2.Controls.Add(Me.Panel3, 0, 1)
    Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
    Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
    Me.TableLayoutPanel2.RowCount = 2
    Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
    Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.TableLayoutPanel2.Size = New System.Drawing.Size(831, 621)
    Me.TableLayoutPanel2.TabIndex = 2
    '
    'Panel2
    '
    Me.Panel2.Controls.Add(Me.Panel7)
    Me.Panel2.Controls.Add(Me.btnLogAdjust)
    Me.Panel2.Controls.Add(Me.chkAutoScroll)
    Me.Panel2.Controls.Add(Me.btnLogSS)
    Me.Panel2.Controls.Add(Me.btnLogClear)
    Me.Panel2.Location = New System.Drawing.Point(3, 3)
    Me.Panel2.Name = "Panel2"
    Me.Panel2.Size = New System.Drawing.Size(770, 94)
    Me.Panel2.TabIndex = 0
    '
    'Panel7
    '
    Me.Panel7.Controls.Add(Me.Label8)
    Me.Panel7.Controls.Add(Me.optLogF)
    Me.Panel7.Controls.Add(Me.optLogC)
    Me.Panel7.Location = New System.Drawing.Point(302, 35)
    Me.Panel7.Name = "Panel7"
    Me.Panel7.Size = New System.Drawing.Size(57, 56)
    Me.Panel7.TabIndex = 35
    '
    'Label8
    '
    Me.Label8.AutoSize = True
    Me.Label8.Location = New System.Drawing.Point(3, 19)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(34, 13)
    Me.Label8.TabIndex = 34
    Me.Label8.Text = "Units:"
    '
    'optLogF
    '
    Me.optLogF.Appearance = System.Windows.Forms.Appearance.Button
    Me.optLogF.Checked = True
    Me.optLogF.FlatAppearance.CheckedBackColor = System.Drawing.Color.Red
    Me.optLogF.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.optLogF.Location = New System.Drawing.Point(30, 38)
    Me.optLogF.Name = "optLogF"
    Me.optLogF.Size = New System.Drawing.Size(18, 18)
    Me.optLogF.TabIndex = 33
    Me.optLogF.TabStop = True
    Me.optLogF.Text = "F"
    Me.optLogF.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.optLogF.UseVisualStyleBackColor = True
    '
    'optLogC
    '
    Me.optLogC.Appearance = System.Windows.Forms.Appearance.Button
    Me.optLogC.FlatAppearance.CheckedBackColor = System.Drawing.Color.Red
    Me.optLogC.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.optLogC.Location = New System.Drawing.Point(6, 38)
    Me.optLogC.Name = "optLogC"
    Me.optLogC.Size = New System.Drawing.Size(18, 18)
    Me.optLogC.TabIndex = 32
    Me.optLogC.Text = "C"
    Me.optLogC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.optLogC.UseVisualStyleBackColor = True
    '
    'chkAutoScroll
    '
    Me.chkAutoScroll.AutoSize = True
    Me.chkAutoScroll.Location = New System.Drawing.Point(22, 35)
    Me.chkAutoScroll.Name = "chkAutoScroll"
    Me.chkAutoScroll.Size = New System.Drawing.Size(107, 17)
    Me.chkAutoScroll.TabIndex = 12
    Me.chkAutoScroll.Text = "Auto Scroll Rows"
    Me.chkAutoScroll.UseVisualStyleBackColor = True
    '
    'Panel3
    '
    Me.Panel3.AutoSize = True
    Me.Panel3.Controls.Add(Me.DataGridView1)
    Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Panel3.Location = New System.Drawing.Point(3, 103)
    Me.Panel3.Name = "Panel3"
    Me.Panel3.Size = New System.Drawing.Size(825, 515)
    Me.Panel3.TabIndex = 1
    '
    'DataGridView1
    '
    Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
    Me.DataGridView1.Name = "DataGridView1"
    Me.DataGridView1.Size = New System.Drawing.Size(825, 515)
    Me.DataGridView1.TabIndex = 8
    '
    'dlgPrintPreview
    '
    Me.dlgPrintPreview.AutoScrollMargin = New System.Drawing.Size(0, 0)
    Me.dlgPrintPreview.AutoScrollMinSize = New System.Drawing.Size(0, 0)
    Me.dlgPrintPreview.ClientSize = New System.Drawing.Size(398, 298)
    Me.dlgPrintPreview.Enabled = True
    Me.dlgPrintPreview.Icon = CType(resources.GetObject("dlgPrintPreview.Icon"), System.Drawing.Icon)
    Me.dlgPrintPreview.Name = "PrintPreviewDialog1"
    Me.dlgPrintPreview.Visible = False
    '
    'dlgPrint
    '
    Me.dlgPrint.AllowCurrentPage = True
    Me.dlgPrint.AllowPrintToFile = False
    Me.dlgPrint.AllowSelection = True
    Me.dlgPrint.AllowSomePages = True
    Me.dlgPrint.UseEXDialog = True
    '
    'lblPercent
    '
    Me.lblPercent.AutoSize = False
    Me.lblPercent.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
    Me.lblPercent.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
    Me.lblPercent.Name = "lblPercent"
    Me.lblPercent.Size = New System.Drawing.Size(60, 17)
    '
    'frmMain
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.AutoScroll = True
    Me.ClientSize = New System.Drawing.Size(845, 699)
    Me.Controls.Add(Me.TabControl1)
    Me.Controls.Add(Me.StatusStrip1)
    Me.Controls.Add(Me.mnuMain)
    Me.DataBindings.Add(New System.Windows.Forms.Binding("WindowState", My.MySettings.Default, "StartWindowState", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.KeyPreview = True
    Me.MainMenuStrip = Me.mnuMain
    Me.Name = "frmMain"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "TC Central - Northwind Instruments, Inc."
    Me.WindowState = My.MySettings.Default.StartWindowState
    Me.mnuMain.ResumeLayout(False)
    Me.mnuMain.PerformLayout()
    Me.cmsChannel.ResumeLayout(False)
    Me.StatusStrip1.ResumeLayout(False)
    Me.StatusStrip1.PerformLayout()
    Me.cmsChart.ResumeLayout(False)
    Me.TabControl1.ResumeLayout(False)
    Me.TabPage1.ResumeLayout(False)
    Me.TabPage1.PerformLayout()
    Me.Panel1.ResumeLayout(False)
    Me.Panel1.PerformLayout()
    Me.TabPage2.ResumeLayout(False)
    Me.TableLayoutPanel3.ResumeLayout(False)
    Me.Panel5.ResumeLayout(False)
    Me.Panel6.ResumeLayout(False)
    Me.Panel6.PerformLayout()
    CType(Me.updnMin, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.updnMax, System.ComponentModel.ISupportInitialize).EndInit()
    Me.Panel8.ResumeLayout(False)
    Me.Panel8.PerformLayout()
    Me.TabPage3.ResumeLayout(False)
    Me.TabPage3.PerformLayout()
    Me.TableLayoutPanel2.ResumeLayout(False)
    Me.TableLayoutPanel2.PerformLayout()
    Me.Panel2.ResumeLayout(False)
    Me.Panel2.PerformLayout()
    Me.Panel7.ResumeLayout(False)
    Me.Panel7.PerformLayout()
    Me.Panel3.ResumeLayout(False)
    CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()
  End Sub
End Class
End Namespace
