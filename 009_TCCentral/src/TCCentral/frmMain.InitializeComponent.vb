Option Explicit On
Imports System.IO
Imports System.IO.File
Imports System.IO.Ports
Imports System.Threading
Imports System.Math
Imports System.ComponentModel
Imports System.Runtime.InteropServices.Marshal
Imports System.Security.Cryptography
Imports System.Management
Imports System.Management.ManagementObjectSearcher
Imports System.Drawing
Imports System.Drawing.Graphics
Imports System.Drawing.Printing
Imports System.Windows
Imports System.Windows.Forms
Imports System.Windows.Forms.Application
Imports System.Windows.Forms.Form
Imports Nevron.Chart
Imports Nevron.Chart.WinForm
Imports Nevron.GraphicsCore
Imports Microsoft.Win32

Namespace TCCentral
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.mnuMain = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsSave = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator
        Me.mtsOpenCCF = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsSaveCCFAs = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mtsStartDataLog = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsStopDataLog = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mtsExportChart = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsPrintPreview = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsPageSetup = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsPrint = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mtsExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsView = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsChannels = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsChanA = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsChanB = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsChanC = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsChanD = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsChanE = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsChanF = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsChanG = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsChanH = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.mtsShowAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsHideAll = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.mtsColorANSI = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsColorIEC = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsColorJAPAN = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsChart = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsGoToChart = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.mtsZoomIn = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsZoomOut = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsResetChartSize = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsResetAxis = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.mtsMouseZoom = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsDataZoom = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsPan = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.mtsFloatCursor = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsTrackCursor = New System.Windows.Forms.ToolStripMenuItem
        Me.cbomtsTrackCursor = New System.Windows.Forms.ToolStripComboBox
        Me.ApplyChannelNumberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator
        Me.mtsLineOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsDataLog = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsGoToDataLog = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.mtsAutoScroll = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsAdjustColumns = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsTools = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsConfigure = New System.Windows.Forms.ToolStripMenuItem
        Me.cbomtsConfigure = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.mtsAutoConnect = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsManualConnect = New System.Windows.Forms.ToolStripMenuItem
        Me.cbomtsPortNames = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.FindEndDevicesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ConfigureTransmitterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ConfigureReceiverToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsManual = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsUWTCManual = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsMWTCManual = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsTechSupport = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsOnline = New System.Windows.Forms.ToolStripMenuItem
        Me.mtsPhone = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator
        Me.mtsAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.CheckForUpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tmrRsp = New System.Windows.Forms.Timer(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.tmrBlink = New System.Windows.Forms.Timer(Me.components)
        Me.tmrDTO = New System.Windows.Forms.Timer(Me.components)
        Me.cmsChannel = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsConfigure = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.cmsHide = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsHideAll = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsShowAll = New System.Windows.Forms.ToolStripMenuItem
        Me.tmrRTChart = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnLogClear = New System.Windows.Forms.Button
        Me.btnLogSS = New System.Windows.Forms.Button
        Me.btnLogAdjust = New System.Windows.Forms.Button
        Me.btnChartSS = New System.Windows.Forms.Button
        Me.btnChartClear = New System.Windows.Forms.Button
        Me.btnChartAxes = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblReceiverName = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblStatusLog = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblChannel = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblCursorPoint = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblCursorX = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblCursorY = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblPercent = New System.Windows.Forms.ToolStripStatusLabel
        Me.cmsChart = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsZoomIn = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsZoomOut = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsResetChartSize = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsResetAxis = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.cmsMouseZoom = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsDataZoom = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsPan = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.cmsFloatCursor = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsTrackCursor = New System.Windows.Forms.ToolStripMenuItem
        Me.cbocmsTrackCursor = New System.Windows.Forms.ToolStripComboBox
        Me.ApplyChangesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator
        Me.cmsLineOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.dlgPrintPreview = New System.Windows.Forms.PrintPreviewDialog
        Me.dlgPrint = New System.Windows.Forms.PrintDialog
        Me.tmrDebugPacket = New System.Windows.Forms.Timer(Me.components)
        Me.TabP10 = New System.Windows.Forms.TabPage
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.txtLogLegend = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkAutoScroll = New System.Windows.Forms.CheckBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.TabP9 = New System.Windows.Forms.TabPage
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.txtCLegend = New System.Windows.Forms.TextBox
        Me.lblCLegend = New System.Windows.Forms.Label
        Me.TabP4 = New System.Windows.Forms.TabPage
        Me.TLP4 = New System.Windows.Forms.TableLayoutPanel
        Me.TabP3 = New System.Windows.Forms.TabPage
        Me.TLP3 = New System.Windows.Forms.TableLayoutPanel
        Me.TabP2 = New System.Windows.Forms.TabPage
        Me.TLP2 = New System.Windows.Forms.TableLayoutPanel
        Me.TabP1 = New System.Windows.Forms.TabPage
        Me.TLP1 = New System.Windows.Forms.TableLayoutPanel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.mnuMain.SuspendLayout()
        Me.cmsChannel.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.cmsChart.SuspendLayout()
        Me.TabP10.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabP9.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.TabP4.SuspendLayout()
        Me.TabP3.SuspendLayout()
        Me.TabP2.SuspendLayout()
        Me.TabP1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.AllowMerge = False
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.mtsView, Me.mtsTools, Me.mtsHelp})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(917, 24)
        Me.mnuMain.TabIndex = 4
        Me.mnuMain.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mtsOpen, Me.mtsSave, Me.ToolStripSeparator18, Me.mtsOpenCCF, Me.mtsSaveCCFAs, Me.ToolStripSeparator3, Me.mtsStartDataLog, Me.mtsStopDataLog, Me.ToolStripSeparator1, Me.mtsExportChart, Me.mtsPrintPreview, Me.mtsPageSetup, Me.mtsPrint, Me.ToolStripSeparator2, Me.mtsExit})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'mtsOpen
        '
        Me.mtsOpen.Name = "mtsOpen"
        Me.mtsOpen.Size = New System.Drawing.Size(247, 22)
        Me.mtsOpen.Text = "Open Data File..."
        '
        'mtsSave
        '
        Me.mtsSave.Name = "mtsSave"
        Me.mtsSave.Size = New System.Drawing.Size(247, 22)
        Me.mtsSave.Text = "Save Data File..."
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(244, 6)
        '
        'mtsOpenCCF
        '
        Me.mtsOpenCCF.Name = "mtsOpenCCF"
        Me.mtsOpenCCF.Size = New System.Drawing.Size(247, 22)
        Me.mtsOpenCCF.Text = "Open Channel Configuration..."
        '
        'mtsSaveCCFAs
        '
        Me.mtsSaveCCFAs.Name = "mtsSaveCCFAs"
        Me.mtsSaveCCFAs.Size = New System.Drawing.Size(247, 22)
        Me.mtsSaveCCFAs.Text = "Save Channel Configuration As..."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(244, 6)
        '
        'mtsStartDataLog
        '
        Me.mtsStartDataLog.Name = "mtsStartDataLog"
        Me.mtsStartDataLog.Size = New System.Drawing.Size(247, 22)
        Me.mtsStartDataLog.Text = "Start Data Recording"
        '
        'mtsStopDataLog
        '
        Me.mtsStopDataLog.Enabled = False
        Me.mtsStopDataLog.Name = "mtsStopDataLog"
        Me.mtsStopDataLog.Size = New System.Drawing.Size(247, 22)
        Me.mtsStopDataLog.Text = "Stop Data Recording"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(244, 6)
        '
        'mtsExportChart
        '
        Me.mtsExportChart.Name = "mtsExportChart"
        Me.mtsExportChart.Size = New System.Drawing.Size(247, 22)
        Me.mtsExportChart.Text = "Export Chart..."
        '
        'mtsPrintPreview
        '
        Me.mtsPrintPreview.Name = "mtsPrintPreview"
        Me.mtsPrintPreview.Size = New System.Drawing.Size(247, 22)
        Me.mtsPrintPreview.Text = "Print Preview..."
        '
        'mtsPageSetup
        '
        Me.mtsPageSetup.Name = "mtsPageSetup"
        Me.mtsPageSetup.Size = New System.Drawing.Size(247, 22)
        Me.mtsPageSetup.Text = "Page Setup..."
        '
        'mtsPrint
        '
        Me.mtsPrint.Name = "mtsPrint"
        Me.mtsPrint.Size = New System.Drawing.Size(247, 22)
        Me.mtsPrint.Text = "Print..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(244, 6)
        '
        'mtsExit
        '
        Me.mtsExit.Name = "mtsExit"
        Me.mtsExit.Size = New System.Drawing.Size(247, 22)
        Me.mtsExit.Text = "E&xit"
        '
        'mtsView
        '
        Me.mtsView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mtsChannels, Me.mtsChart, Me.mtsDataLog})
        Me.mtsView.Name = "mtsView"
        Me.mtsView.Size = New System.Drawing.Size(44, 20)
        Me.mtsView.Text = "View"
        '
        'mtsChannels
        '
        Me.mtsChannels.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mtsChanA, Me.mtsChanB, Me.mtsChanC, Me.mtsChanD, Me.mtsChanE, Me.mtsChanF, Me.mtsChanG, Me.mtsChanH, Me.ToolStripSeparator10, Me.mtsShowAll, Me.mtsHideAll, Me.ToolStripSeparator14, Me.mtsColorANSI, Me.mtsColorIEC, Me.mtsColorJAPAN})
        Me.mtsChannels.Name = "mtsChannels"
        Me.mtsChannels.Size = New System.Drawing.Size(123, 22)
        Me.mtsChannels.Text = "Channels"
        '
        'mtsChanA
        '
        Me.mtsChanA.Name = "mtsChanA"
        Me.mtsChanA.Size = New System.Drawing.Size(178, 22)
        Me.mtsChanA.Text = "Channels (A)"
        '
        'mtsChanB
        '
        Me.mtsChanB.Name = "mtsChanB"
        Me.mtsChanB.Size = New System.Drawing.Size(178, 22)
        Me.mtsChanB.Text = "Channels (B)"
        '
        'mtsChanC
        '
        Me.mtsChanC.Name = "mtsChanC"
        Me.mtsChanC.Size = New System.Drawing.Size(178, 22)
        Me.mtsChanC.Text = "Channels (C)"
        '
        'mtsChanD
        '
        Me.mtsChanD.Name = "mtsChanD"
        Me.mtsChanD.Size = New System.Drawing.Size(178, 22)
        Me.mtsChanD.Text = "Channels (D)"
        '
        'mtsChanE
        '
        Me.mtsChanE.Name = "mtsChanE"
        Me.mtsChanE.Size = New System.Drawing.Size(178, 22)
        Me.mtsChanE.Text = "Channels (E)"
        '
        'mtsChanF
        '
        Me.mtsChanF.Name = "mtsChanF"
        Me.mtsChanF.Size = New System.Drawing.Size(178, 22)
        Me.mtsChanF.Text = "Channels (F)"
        '
        'mtsChanG
        '
        Me.mtsChanG.Name = "mtsChanG"
        Me.mtsChanG.Size = New System.Drawing.Size(178, 22)
        Me.mtsChanG.Text = "Channels (G)"
        '
        'mtsChanH
        '
        Me.mtsChanH.Name = "mtsChanH"
        Me.mtsChanH.Size = New System.Drawing.Size(178, 22)
        Me.mtsChanH.Text = "Channels (H)"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(175, 6)
        '
        'mtsShowAll
        '
        Me.mtsShowAll.Name = "mtsShowAll"
        Me.mtsShowAll.Size = New System.Drawing.Size(178, 22)
        Me.mtsShowAll.Text = "Show All"
        '
        'mtsHideAll
        '
        Me.mtsHideAll.Name = "mtsHideAll"
        Me.mtsHideAll.Size = New System.Drawing.Size(178, 22)
        Me.mtsHideAll.Text = "Hide Inactive"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(175, 6)
        '
        'mtsColorANSI
        '
        Me.mtsColorANSI.Checked = True
        Me.mtsColorANSI.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mtsColorANSI.Name = "mtsColorANSI"
        Me.mtsColorANSI.Size = New System.Drawing.Size(178, 22)
        Me.mtsColorANSI.Text = "ANSI Color Codes"
        '
        'mtsColorIEC
        '
        Me.mtsColorIEC.Name = "mtsColorIEC"
        Me.mtsColorIEC.Size = New System.Drawing.Size(178, 22)
        Me.mtsColorIEC.Text = "IEC Color Codes"
        '
        'mtsColorJAPAN
        '
        Me.mtsColorJAPAN.Name = "mtsColorJAPAN"
        Me.mtsColorJAPAN.Size = New System.Drawing.Size(178, 22)
        Me.mtsColorJAPAN.Text = "JAPAN Color Codes"
        '
        'mtsChart
        '
        Me.mtsChart.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mtsGoToChart, Me.ToolStripSeparator4, Me.mtsZoomIn, Me.mtsZoomOut, Me.mtsResetChartSize, Me.mtsResetAxis, Me.ToolStripSeparator6, Me.mtsMouseZoom, Me.mtsDataZoom, Me.mtsPan, Me.ToolStripSeparator7, Me.mtsFloatCursor, Me.mtsTrackCursor, Me.ToolStripSeparator15, Me.mtsLineOptions})
        Me.mtsChart.Name = "mtsChart"
        Me.mtsChart.Size = New System.Drawing.Size(123, 22)
        Me.mtsChart.Text = "Chart"
        '
        'mtsGoToChart
        '
        Me.mtsGoToChart.Name = "mtsGoToChart"
        Me.mtsGoToChart.Size = New System.Drawing.Size(208, 22)
        Me.mtsGoToChart.Text = "Go To Chart"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(205, 6)
        '
        'mtsZoomIn
        '
        Me.mtsZoomIn.Name = "mtsZoomIn"
        Me.mtsZoomIn.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Up), System.Windows.Forms.Keys)
        Me.mtsZoomIn.Size = New System.Drawing.Size(208, 22)
        Me.mtsZoomIn.Text = "Zoom In"
        '
        'mtsZoomOut
        '
        Me.mtsZoomOut.Name = "mtsZoomOut"
        Me.mtsZoomOut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Down), System.Windows.Forms.Keys)
        Me.mtsZoomOut.Size = New System.Drawing.Size(208, 22)
        Me.mtsZoomOut.Text = "Zoom Out"
        '
        'mtsResetChartSize
        '
        Me.mtsResetChartSize.Name = "mtsResetChartSize"
        Me.mtsResetChartSize.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.mtsResetChartSize.Size = New System.Drawing.Size(208, 22)
        Me.mtsResetChartSize.Text = "Default Chart Size"
        '
        'mtsResetAxis
        '
        Me.mtsResetAxis.Name = "mtsResetAxis"
        Me.mtsResetAxis.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mtsResetAxis.Size = New System.Drawing.Size(208, 22)
        Me.mtsResetAxis.Text = "Reset Axes"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(205, 6)
        '
        'mtsMouseZoom
        '
        Me.mtsMouseZoom.Name = "mtsMouseZoom"
        Me.mtsMouseZoom.Size = New System.Drawing.Size(208, 22)
        Me.mtsMouseZoom.Text = "Chart (Mouse) Zoom"
        '
        'mtsDataZoom
        '
        Me.mtsDataZoom.Name = "mtsDataZoom"
        Me.mtsDataZoom.Size = New System.Drawing.Size(208, 22)
        Me.mtsDataZoom.Text = "Data (Box) Zoom"
        '
        'mtsPan
        '
        Me.mtsPan.Name = "mtsPan"
        Me.mtsPan.Size = New System.Drawing.Size(208, 22)
        Me.mtsPan.Text = "Pan"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(205, 6)
        '
        'mtsFloatCursor
        '
        Me.mtsFloatCursor.Name = "mtsFloatCursor"
        Me.mtsFloatCursor.Size = New System.Drawing.Size(208, 22)
        Me.mtsFloatCursor.Text = "Floating Data Cursor"
        '
        'mtsTrackCursor
        '
        Me.mtsTrackCursor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cbomtsTrackCursor, Me.ApplyChannelNumberToolStripMenuItem})
        Me.mtsTrackCursor.Name = "mtsTrackCursor"
        Me.mtsTrackCursor.Size = New System.Drawing.Size(208, 22)
        Me.mtsTrackCursor.Text = "Tracking Data Cursor"
        '
        'cbomtsTrackCursor
        '
        Me.cbomtsTrackCursor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbomtsTrackCursor.Name = "cbomtsTrackCursor"
        Me.cbomtsTrackCursor.Size = New System.Drawing.Size(121, 23)
        Me.cbomtsTrackCursor.ToolTipText = "Select Channel number to track" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "with the tracking cursor." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'ApplyChannelNumberToolStripMenuItem
        '
        Me.ApplyChannelNumberToolStripMenuItem.Name = "ApplyChannelNumberToolStripMenuItem"
        Me.ApplyChannelNumberToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.ApplyChannelNumberToolStripMenuItem.Text = "Apply Changes"
        Me.ApplyChannelNumberToolStripMenuItem.ToolTipText = "Applies changes and closes the dropdown menu." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(205, 6)
        '
        'mtsLineOptions
        '
        Me.mtsLineOptions.Name = "mtsLineOptions"
        Me.mtsLineOptions.Size = New System.Drawing.Size(208, 22)
        Me.mtsLineOptions.Text = "Line Options..."
        '
        'mtsDataLog
        '
        Me.mtsDataLog.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mtsGoToDataLog, Me.ToolStripSeparator11, Me.mtsAutoScroll, Me.mtsAdjustColumns})
        Me.mtsDataLog.Name = "mtsDataLog"
        Me.mtsDataLog.Size = New System.Drawing.Size(123, 22)
        Me.mtsDataLog.Text = "Data Log"
        '
        'mtsGoToDataLog
        '
        Me.mtsGoToDataLog.Name = "mtsGoToDataLog"
        Me.mtsGoToDataLog.Size = New System.Drawing.Size(163, 22)
        Me.mtsGoToDataLog.Text = "Go To Data Log"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(160, 6)
        '
        'mtsAutoScroll
        '
        Me.mtsAutoScroll.Name = "mtsAutoScroll"
        Me.mtsAutoScroll.Size = New System.Drawing.Size(163, 22)
        Me.mtsAutoScroll.Text = "Auto Scroll Rows"
        '
        'mtsAdjustColumns
        '
        Me.mtsAdjustColumns.Name = "mtsAdjustColumns"
        Me.mtsAdjustColumns.Size = New System.Drawing.Size(163, 22)
        Me.mtsAdjustColumns.Text = "Adjust Columns"
        '
        'mtsTools
        '
        Me.mtsTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mtsConfigure, Me.ToolStripSeparator13, Me.mtsAutoConnect, Me.mtsManualConnect, Me.ToolStripSeparator5, Me.FindEndDevicesToolStripMenuItem, Me.ConfigureTransmitterToolStripMenuItem, Me.ConfigureReceiverToolStripMenuItem})
        Me.mtsTools.Name = "mtsTools"
        Me.mtsTools.Size = New System.Drawing.Size(48, 20)
        Me.mtsTools.Text = "&Tools"
        '
        'mtsConfigure
        '
        Me.mtsConfigure.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cbomtsConfigure})
        Me.mtsConfigure.Name = "mtsConfigure"
        Me.mtsConfigure.Size = New System.Drawing.Size(209, 22)
        Me.mtsConfigure.Text = "Configure Channels"
        '
        'cbomtsConfigure
        '
        Me.cbomtsConfigure.AutoSize = False
        Me.cbomtsConfigure.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbomtsConfigure.DropDownWidth = 75
        Me.cbomtsConfigure.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cbomtsConfigure.MergeIndex = 0
        Me.cbomtsConfigure.Name = "cbomtsConfigure"
        Me.cbomtsConfigure.Overflow = System.Windows.Forms.ToolStripItemOverflow.Always
        Me.cbomtsConfigure.Size = New System.Drawing.Size(75, 23)
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(206, 6)
        '
        'mtsAutoConnect
        '
        Me.mtsAutoConnect.Name = "mtsAutoConnect"
        Me.mtsAutoConnect.Size = New System.Drawing.Size(209, 22)
        Me.mtsAutoConnect.Text = "Auto Connect Receiver"
        '
        'mtsManualConnect
        '
        Me.mtsManualConnect.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cbomtsPortNames})
        Me.mtsManualConnect.Name = "mtsManualConnect"
        Me.mtsManualConnect.Size = New System.Drawing.Size(209, 22)
        Me.mtsManualConnect.Text = "Manual Connect Receiver"
        '
        'cbomtsPortNames
        '
        Me.cbomtsPortNames.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbomtsPortNames.Name = "cbomtsPortNames"
        Me.cbomtsPortNames.Size = New System.Drawing.Size(121, 23)
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(206, 6)
        '
        'FindEndDevicesToolStripMenuItem
        '
        Me.FindEndDevicesToolStripMenuItem.Name = "FindEndDevicesToolStripMenuItem"
        Me.FindEndDevicesToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.FindEndDevicesToolStripMenuItem.Text = "Find End Devices..."
        '
        'ConfigureTransmitterToolStripMenuItem
        '
        Me.ConfigureTransmitterToolStripMenuItem.Name = "ConfigureTransmitterToolStripMenuItem"
        Me.ConfigureTransmitterToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.ConfigureTransmitterToolStripMenuItem.Text = "Configure End Device..."
        '
        'ConfigureReceiverToolStripMenuItem
        '
        Me.ConfigureReceiverToolStripMenuItem.Name = "ConfigureReceiverToolStripMenuItem"
        Me.ConfigureReceiverToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.ConfigureReceiverToolStripMenuItem.Text = "Configure Receiver..."
        '
        'mtsHelp
        '
        Me.mtsHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mtsManual, Me.mtsTechSupport, Me.ToolStripSeparator17, Me.mtsAbout, Me.CheckForUpdatesToolStripMenuItem})
        Me.mtsHelp.Name = "mtsHelp"
        Me.mtsHelp.Size = New System.Drawing.Size(44, 20)
        Me.mtsHelp.Text = "&Help"
        '
        'mtsManual
        '
        Me.mtsManual.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mtsUWTCManual, Me.mtsMWTCManual})
        Me.mtsManual.Name = "mtsManual"
        Me.mtsManual.Size = New System.Drawing.Size(182, 22)
        Me.mtsManual.Text = "Online Manual"
        '
        'mtsUWTCManual
        '
        Me.mtsUWTCManual.Name = "mtsUWTCManual"
        Me.mtsUWTCManual.Size = New System.Drawing.Size(194, 22)
        Me.mtsUWTCManual.Text = "UWTC/UWRTD/UWRH"
        '
        'mtsMWTCManual
        '
        Me.mtsMWTCManual.Name = "mtsMWTCManual"
        Me.mtsMWTCManual.Size = New System.Drawing.Size(194, 22)
        Me.mtsMWTCManual.Text = "MWTC"
        '
        'mtsTechSupport
        '
        Me.mtsTechSupport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mtsOnline, Me.mtsPhone})
        Me.mtsTechSupport.Name = "mtsTechSupport"
        Me.mtsTechSupport.Size = New System.Drawing.Size(182, 22)
        Me.mtsTechSupport.Text = "Technical Support"
        '
        'mtsOnline
        '
        Me.mtsOnline.Name = "mtsOnline"
        Me.mtsOnline.Size = New System.Drawing.Size(184, 22)
        Me.mtsOnline.Text = "Online (peldenor.com)"
        '
        'mtsPhone
        '
        Me.mtsPhone.Name = "mtsPhone"
        Me.mtsPhone.Size = New System.Drawing.Size(184, 22)
        Me.mtsPhone.Text = "Phone..."
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(179, 6)
        '
        'mtsAbout
        '
        Me.mtsAbout.Name = "mtsAbout"
        Me.mtsAbout.Size = New System.Drawing.Size(182, 22)
        Me.mtsAbout.Text = "&About..."
        '
        'CheckForUpdatesToolStripMenuItem
        '
        Me.CheckForUpdatesToolStripMenuItem.Name = "CheckForUpdatesToolStripMenuItem"
        Me.CheckForUpdatesToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.CheckForUpdatesToolStripMenuItem.Text = "Check For Updates..."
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
        Me.cmsChannel.Size = New System.Drawing.Size(144, 98)
        '
        'cmsConfigure
        '
        Me.cmsConfigure.Name = "cmsConfigure"
        Me.cmsConfigure.Size = New System.Drawing.Size(143, 22)
        Me.cmsConfigure.Text = "Configure"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(140, 6)
        '
        'cmsHide
        '
        Me.cmsHide.Name = "cmsHide"
        Me.cmsHide.Size = New System.Drawing.Size(143, 22)
        Me.cmsHide.Text = "Hide"
        '
        'cmsHideAll
        '
        Me.cmsHideAll.Name = "cmsHideAll"
        Me.cmsHideAll.Size = New System.Drawing.Size(143, 22)
        Me.cmsHideAll.Text = "Hide Inactive"
        '
        'cmsShowAll
        '
        Me.cmsShowAll.Name = "cmsShowAll"
        Me.cmsShowAll.Size = New System.Drawing.Size(143, 22)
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
        'btnLogClear
        '
        Me.btnLogClear.Location = New System.Drawing.Point(106, 71)
        Me.btnLogClear.Name = "btnLogClear"
        Me.btnLogClear.Size = New System.Drawing.Size(78, 20)
        Me.btnLogClear.TabIndex = 10
        Me.btnLogClear.Text = "Clear"
        Me.ToolTip1.SetToolTip(Me.btnLogClear, "Removes (deletes) all data from the data log" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and the chart.")
        Me.btnLogClear.UseVisualStyleBackColor = True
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
        'btnChartClear
        '
        Me.btnChartClear.Location = New System.Drawing.Point(106, 71)
        Me.btnChartClear.Name = "btnChartClear"
        Me.btnChartClear.Size = New System.Drawing.Size(78, 20)
        Me.btnChartClear.TabIndex = 5
        Me.btnChartClear.Text = "Clear"
        Me.ToolTip1.SetToolTip(Me.btnChartClear, "Removes (deletes) all data from the chart" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and the data log.")
        Me.btnChartClear.UseVisualStyleBackColor = True
        '
        'btnChartAxes
        '
        Me.btnChartAxes.Location = New System.Drawing.Point(190, 71)
        Me.btnChartAxes.Name = "btnChartAxes"
        Me.btnChartAxes.Size = New System.Drawing.Size(90, 20)
        Me.btnChartAxes.TabIndex = 47
        Me.btnChartAxes.Text = "Configure Axes"
        Me.ToolTip1.SetToolTip(Me.btnChartAxes, "Sets Y axis units, title, and scale.")
        Me.btnChartAxes.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus, Me.lblReceiverName, Me.lblStatusLog, Me.lblChannel, Me.lblCursorPoint, Me.lblCursorX, Me.lblCursorY, Me.lblPercent})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 765)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(917, 22)
        Me.StatusStrip1.TabIndex = 6
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = False
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(111, 17)
        '
        'lblReceiverName
        '
        Me.lblReceiverName.AutoSize = False
        Me.lblReceiverName.Name = "lblReceiverName"
        Me.lblReceiverName.Size = New System.Drawing.Size(100, 17)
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
        Me.lblChannel.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblChannel.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblChannel.Name = "lblChannel"
        Me.lblChannel.Size = New System.Drawing.Size(111, 17)
        Me.lblChannel.Visible = False
        '
        'lblCursorPoint
        '
        Me.lblCursorPoint.AutoSize = False
        Me.lblCursorPoint.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblCursorPoint.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblCursorPoint.Name = "lblCursorPoint"
        Me.lblCursorPoint.Size = New System.Drawing.Size(80, 17)
        Me.lblCursorPoint.Visible = False
        '
        'lblCursorX
        '
        Me.lblCursorX.AutoSize = False
        Me.lblCursorX.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblCursorX.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblCursorX.Name = "lblCursorX"
        Me.lblCursorX.Size = New System.Drawing.Size(130, 17)
        Me.lblCursorX.Visible = False
        '
        'lblCursorY
        '
        Me.lblCursorY.AutoSize = False
        Me.lblCursorY.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblCursorY.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblCursorY.Name = "lblCursorY"
        Me.lblCursorY.Size = New System.Drawing.Size(60, 17)
        Me.lblCursorY.Visible = False
        '
        'lblPercent
        '
        Me.lblPercent.AutoSize = False
        Me.lblPercent.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblPercent.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblPercent.Name = "lblPercent"
        Me.lblPercent.Size = New System.Drawing.Size(60, 17)
        Me.lblPercent.Visible = False
        '
        'cmsChart
        '
        Me.cmsChart.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsZoomIn, Me.cmsZoomOut, Me.cmsResetChartSize, Me.cmsResetAxis, Me.ToolStripSeparator8, Me.cmsMouseZoom, Me.cmsDataZoom, Me.cmsPan, Me.ToolStripSeparator9, Me.cmsFloatCursor, Me.cmsTrackCursor, Me.ToolStripSeparator16, Me.cmsLineOptions, Me.CopyToClipboardToolStripMenuItem})
        Me.cmsChart.Name = "ContextMenuStrip1"
        Me.cmsChart.Size = New System.Drawing.Size(209, 264)
        '
        'cmsZoomIn
        '
        Me.cmsZoomIn.Name = "cmsZoomIn"
        Me.cmsZoomIn.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Up), System.Windows.Forms.Keys)
        Me.cmsZoomIn.Size = New System.Drawing.Size(208, 22)
        Me.cmsZoomIn.Text = "Zoom In"
        '
        'cmsZoomOut
        '
        Me.cmsZoomOut.Name = "cmsZoomOut"
        Me.cmsZoomOut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Down), System.Windows.Forms.Keys)
        Me.cmsZoomOut.Size = New System.Drawing.Size(208, 22)
        Me.cmsZoomOut.Text = "Zoom Out"
        '
        'cmsResetChartSize
        '
        Me.cmsResetChartSize.Name = "cmsResetChartSize"
        Me.cmsResetChartSize.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.cmsResetChartSize.Size = New System.Drawing.Size(208, 22)
        Me.cmsResetChartSize.Text = "Default Chart Size"
        '
        'cmsResetAxis
        '
        Me.cmsResetAxis.Name = "cmsResetAxis"
        Me.cmsResetAxis.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmsResetAxis.ShortcutKeyDisplayString = ""
        Me.cmsResetAxis.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.cmsResetAxis.Size = New System.Drawing.Size(208, 22)
        Me.cmsResetAxis.Text = "Reset Axes"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(205, 6)
        '
        'cmsMouseZoom
        '
        Me.cmsMouseZoom.Name = "cmsMouseZoom"
        Me.cmsMouseZoom.Size = New System.Drawing.Size(208, 22)
        Me.cmsMouseZoom.Text = "Chart (Mouse) Zoom"
        '
        'cmsDataZoom
        '
        Me.cmsDataZoom.Name = "cmsDataZoom"
        Me.cmsDataZoom.Size = New System.Drawing.Size(208, 22)
        Me.cmsDataZoom.Text = "Data (Box) Zoom"
        '
        'cmsPan
        '
        Me.cmsPan.Name = "cmsPan"
        Me.cmsPan.Size = New System.Drawing.Size(208, 22)
        Me.cmsPan.Text = "Pan"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(205, 6)
        '
        'cmsFloatCursor
        '
        Me.cmsFloatCursor.Name = "cmsFloatCursor"
        Me.cmsFloatCursor.Size = New System.Drawing.Size(208, 22)
        Me.cmsFloatCursor.Text = "Floating Data Cursor"
        '
        'cmsTrackCursor
        '
        Me.cmsTrackCursor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cbocmsTrackCursor, Me.ApplyChangesToolStripMenuItem})
        Me.cmsTrackCursor.Name = "cmsTrackCursor"
        Me.cmsTrackCursor.Size = New System.Drawing.Size(208, 22)
        Me.cmsTrackCursor.Text = "Tracking Data Cursor"
        '
        'cbocmsTrackCursor
        '
        Me.cbocmsTrackCursor.Items.AddRange(New Object() {"Channel 1", "Channel 2", "Channel 3", "Channel 4", "Channel 5", "Channel 6"})
        Me.cbocmsTrackCursor.Name = "cbocmsTrackCursor"
        Me.cbocmsTrackCursor.Size = New System.Drawing.Size(121, 23)
        Me.cbocmsTrackCursor.ToolTipText = "Select Channel number to track" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "with the tracking cursor." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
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
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(205, 6)
        '
        'cmsLineOptions
        '
        Me.cmsLineOptions.Name = "cmsLineOptions"
        Me.cmsLineOptions.Size = New System.Drawing.Size(208, 22)
        Me.cmsLineOptions.Text = "Line Options..."
        '
        'CopyToClipboardToolStripMenuItem
        '
        Me.CopyToClipboardToolStripMenuItem.Name = "CopyToClipboardToolStripMenuItem"
        Me.CopyToClipboardToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.CopyToClipboardToolStripMenuItem.Text = "Copy Chart To Clipboard"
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
        'tmrDebugPacket
        '
        Me.tmrDebugPacket.Interval = 1000
        '
        'TabP10
        '
        Me.TabP10.AutoScroll = True
        Me.TabP10.BackColor = System.Drawing.Color.Transparent
        Me.TabP10.Controls.Add(Me.TableLayoutPanel2)
        Me.TabP10.Location = New System.Drawing.Point(4, 22)
        Me.TabP10.Name = "TabP10"
        Me.TabP10.Size = New System.Drawing.Size(909, 715)
        Me.TabP10.TabIndex = 2
        Me.TabP10.Text = "Data Log"
        Me.TabP10.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.BackColor = System.Drawing.SystemColors.Control
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Panel2, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel3, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(909, 715)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.Controls.Add(Me.txtLogLegend)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.btnLogAdjust)
        Me.Panel2.Controls.Add(Me.chkAutoScroll)
        Me.Panel2.Controls.Add(Me.btnLogSS)
        Me.Panel2.Controls.Add(Me.btnLogClear)
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(786, 94)
        Me.Panel2.TabIndex = 0
        '
        'txtLogLegend
        '
        Me.txtLogLegend.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtLogLegend.Location = New System.Drawing.Point(454, 3)
        Me.txtLogLegend.Multiline = True
        Me.txtLogLegend.Name = "txtLogLegend"
        Me.txtLogLegend.ReadOnly = True
        Me.txtLogLegend.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLogLegend.Size = New System.Drawing.Size(369, 88)
        Me.txtLogLegend.TabIndex = 48
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(402, 43)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 47
        Me.Label4.Text = "Legend:"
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
        Me.Panel3.Size = New System.Drawing.Size(903, 609)
        Me.Panel3.TabIndex = 1
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(903, 609)
        Me.DataGridView1.TabIndex = 8
        '
        'TabP9
        '
        Me.TabP9.AutoScroll = True
        Me.TabP9.BackColor = System.Drawing.Color.Transparent
        Me.TabP9.Controls.Add(Me.TableLayoutPanel3)
        Me.TabP9.Location = New System.Drawing.Point(4, 22)
        Me.TabP9.Name = "TabP9"
        Me.TabP9.Size = New System.Drawing.Size(909, 715)
        Me.TabP9.TabIndex = 1
        Me.TabP9.Text = "Chart"
        Me.TabP9.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 90.90909!))
        Me.TableLayoutPanel3.Controls.Add(Me.Panel4, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Panel5, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(909, 715)
        Me.TableLayoutPanel3.TabIndex = 3
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.Control
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(3, 103)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(903, 609)
        Me.Panel4.TabIndex = 1
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.SystemColors.Control
        Me.Panel5.Controls.Add(Me.btnChartAxes)
        Me.Panel5.Controls.Add(Me.txtCLegend)
        Me.Panel5.Controls.Add(Me.lblCLegend)
        Me.Panel5.Controls.Add(Me.btnChartClear)
        Me.Panel5.Controls.Add(Me.btnChartSS)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(3, 3)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(903, 94)
        Me.Panel5.TabIndex = 2
        '
        'txtCLegend
        '
        Me.txtCLegend.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtCLegend.Location = New System.Drawing.Point(454, 3)
        Me.txtCLegend.Multiline = True
        Me.txtCLegend.Name = "txtCLegend"
        Me.txtCLegend.ReadOnly = True
        Me.txtCLegend.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtCLegend.Size = New System.Drawing.Size(369, 88)
        Me.txtCLegend.TabIndex = 46
        '
        'lblCLegend
        '
        Me.lblCLegend.AutoSize = True
        Me.lblCLegend.Location = New System.Drawing.Point(402, 43)
        Me.lblCLegend.Name = "lblCLegend"
        Me.lblCLegend.Size = New System.Drawing.Size(46, 13)
        Me.lblCLegend.TabIndex = 45
        Me.lblCLegend.Text = "Legend:"
        '
        'TabP4
        '
        Me.TabP4.AutoScroll = True
        Me.TabP4.AutoScrollMinSize = New System.Drawing.Size(900, 678)
        Me.TabP4.BackColor = System.Drawing.Color.Transparent
        Me.TabP4.Controls.Add(Me.TLP4)
        Me.TabP4.Location = New System.Drawing.Point(4, 22)
        Me.TabP4.Name = "TabP4"
        Me.TabP4.Size = New System.Drawing.Size(909, 715)
        Me.TabP4.TabIndex = 5
        Me.TabP4.Text = "Channels (D)"
        Me.TabP4.UseVisualStyleBackColor = True
        '
        'TLP4
        '
        Me.TLP4.BackColor = System.Drawing.SystemColors.Control
        Me.TLP4.ColumnCount = 4
        Me.TLP4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TLP4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TLP4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TLP4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TLP4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP4.Location = New System.Drawing.Point(0, 0)
        Me.TLP4.Name = "TLP4"
        Me.TLP4.RowCount = 3
        Me.TLP4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TLP4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TLP4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TLP4.Size = New System.Drawing.Size(909, 715)
        Me.TLP4.TabIndex = 6
        Me.TLP4.Visible = False
        '
        'TabP3
        '
        Me.TabP3.AutoScroll = True
        Me.TabP3.AutoScrollMinSize = New System.Drawing.Size(900, 678)
        Me.TabP3.BackColor = System.Drawing.Color.Transparent
        Me.TabP3.Controls.Add(Me.TLP3)
        Me.TabP3.Location = New System.Drawing.Point(4, 22)
        Me.TabP3.Name = "TabP3"
        Me.TabP3.Size = New System.Drawing.Size(909, 715)
        Me.TabP3.TabIndex = 4
        Me.TabP3.Text = "Channels (C)"
        Me.TabP3.UseVisualStyleBackColor = True
        '
        'TLP3
        '
        Me.TLP3.BackColor = System.Drawing.SystemColors.Control
        Me.TLP3.ColumnCount = 4
        Me.TLP3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TLP3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TLP3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TLP3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TLP3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP3.Location = New System.Drawing.Point(0, 0)
        Me.TLP3.Name = "TLP3"
        Me.TLP3.RowCount = 3
        Me.TLP3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TLP3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TLP3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TLP3.Size = New System.Drawing.Size(909, 715)
        Me.TLP3.TabIndex = 6
        Me.TLP3.Visible = False
        '
        'TabP2
        '
        Me.TabP2.AutoScroll = True
        Me.TabP2.AutoScrollMinSize = New System.Drawing.Size(900, 678)
        Me.TabP2.BackColor = System.Drawing.Color.Transparent
        Me.TabP2.Controls.Add(Me.TLP2)
        Me.TabP2.Location = New System.Drawing.Point(4, 22)
        Me.TabP2.Name = "TabP2"
        Me.TabP2.Size = New System.Drawing.Size(909, 715)
        Me.TabP2.TabIndex = 3
        Me.TabP2.Text = "Channels (B)"
        Me.TabP2.UseVisualStyleBackColor = True
        '
        'TLP2
        '
        Me.TLP2.BackColor = System.Drawing.SystemColors.Control
        Me.TLP2.ColumnCount = 4
        Me.TLP2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TLP2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TLP2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TLP2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TLP2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP2.Location = New System.Drawing.Point(0, 0)
        Me.TLP2.Name = "TLP2"
        Me.TLP2.RowCount = 3
        Me.TLP2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TLP2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TLP2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TLP2.Size = New System.Drawing.Size(909, 715)
        Me.TLP2.TabIndex = 6
        Me.TLP2.Visible = False
        '
        'TabP1
        '
        Me.TabP1.AutoScroll = True
        Me.TabP1.AutoScrollMinSize = New System.Drawing.Size(900, 678)
        Me.TabP1.BackColor = System.Drawing.Color.Transparent
        Me.TabP1.Controls.Add(Me.TLP1)
        Me.TabP1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabP1.Location = New System.Drawing.Point(4, 22)
        Me.TabP1.Name = "TabP1"
        Me.TabP1.Size = New System.Drawing.Size(909, 715)
        Me.TabP1.TabIndex = 0
        Me.TabP1.Text = "Channels (A)"
        Me.TabP1.UseVisualStyleBackColor = True
        '
        'TLP1
        '
        Me.TLP1.AutoSize = True
        Me.TLP1.BackColor = System.Drawing.SystemColors.Control
        Me.TLP1.ColumnCount = 4
        Me.TLP1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TLP1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TLP1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TLP1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TLP1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP1.Location = New System.Drawing.Point(0, 0)
        Me.TLP1.Name = "TLP1"
        Me.TLP1.RowCount = 3
        Me.TLP1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TLP1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TLP1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TLP1.Size = New System.Drawing.Size(909, 715)
        Me.TLP1.TabIndex = 5
        Me.TLP1.Visible = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabP1)
        Me.TabControl1.Controls.Add(Me.TabP2)
        Me.TabControl1.Controls.Add(Me.TabP3)
        Me.TabControl1.Controls.Add(Me.TabP4)
        Me.TabControl1.Controls.Add(Me.TabP9)
        Me.TabControl1.Controls.Add(Me.TabP10)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.HotTrack = True
        Me.TabControl1.Location = New System.Drawing.Point(0, 24)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(917, 741)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.TabControl1.TabIndex = 7
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(917, 787)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.mnuMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TC Central - Peldenor Engineering, Inc."
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.cmsChannel.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.cmsChart.ResumeLayout(False)
        Me.TabP10.ResumeLayout(False)
        Me.TabP10.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabP9.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.TabP4.ResumeLayout(False)
        Me.TabP3.ResumeLayout(False)
        Me.TabP2.ResumeLayout(False)
        Me.TabP1.ResumeLayout(False)
        Me.TabP1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
