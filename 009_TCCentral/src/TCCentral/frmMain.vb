' Declares the main window as one part of a partial form class: the controls it shows, the state
' it shares across the program, and the constants other code reads. Controls are fields declared
' WithEvents, so methods of this class can bind to their events with Handles clauses; only the
' Friend ones are reachable from other types in the same assembly. Shared state covers a serial
' port, a fixed table of TC_Control entries, a DataTable, connection and blink flags, and two WMI
' event watchers. The constructor's single step is InitializeComponent, and every control field is
' Nothing until something assigns it.
Imports System.IO
Imports System.IO.Ports
Imports OMChartExport.lib.ExportGraph
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Management
Imports System.ComponentModel

Namespace TCCentral
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Menu fields mix Friend and Private visibility, so code outside this class can reach only the
    ''' Friend items, such as mnuMain and mtsExit.
    ''' </summary>
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsAbout As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These four are System.Windows.Forms.Timer, whose Tick event runs on the UI thread. Tick
    ''' handlers can therefore touch controls directly, but the window stays unresponsive while a
    ''' handler runs.
    ''' </summary>
    Friend WithEvents tmrRsp As System.Windows.Forms.Timer
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents tmrBlink As System.Windows.Forms.Timer
    Friend WithEvents tmrDTO As System.Windows.Forms.Timer
    ''' <summary>
    ''' cmsChannel and cmsChart are separate context menus. Several cms items share a suffix with an
    ''' mts menu item, such as cmsZoomIn and mtsZoomIn. They are distinct objects, so enabling or
    ''' checking one does not affect its twin.
    ''' </summary>
    Friend WithEvents cmsChannel As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsConfigure As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsHide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrRTChart As System.Windows.Forms.Timer
    Friend WithEvents cmsHideAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsShowAll As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsView As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsChannels As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsChart As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsDataLog As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsConfigure As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsOpen As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsSave As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsExportChart As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsShowAll As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsHideAll As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Channel menu items run from mtsChanA to mtsChanH but are declared out of order, and the TAB_
    ''' constants below name only channels A to D.
    ''' </summary>
    Private WithEvents mtsChanA As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsGoToChart As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsGoToDataLog As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsAutoScroll As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsAdjustColumns As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Private WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblCursorX As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblCursorY As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents lblStatusLog As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmsChart As System.Windows.Forms.ContextMenuStrip
    Private WithEvents cmsZoomIn As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmsZoomOut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblCursorPoint As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents mtsAutoConnect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblChannel As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mtsStartDataLog As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsStopDataLog As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mtsZoomIn As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsZoomOut As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsDataZoom As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mtsResetAxis As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsPrintPreview As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsPageSetup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dlgPrintPreview As System.Windows.Forms.PrintPreviewDialog
    Private WithEvents cmsDataZoom As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmsResetAxis As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsFloatCursor As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsTrackCursor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsFloatCursor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsTrackCursor As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mtsPan As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents cmsPan As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mtsResetChartSize As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmsResetChartSize As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmsMouseZoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsMouseZoom As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' cbocmsTrackCursor and cbomtsTrackCursor are two independent combo boxes, one inside each
    ''' menu. Their selections differ unless code copies one to the other.
    ''' </summary>
    Private WithEvents cbocmsTrackCursor As System.Windows.Forms.ToolStripComboBox
    Private WithEvents cbomtsConfigure As System.Windows.Forms.ToolStripComboBox
    Private WithEvents mtsManualConnect As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cbomtsPortNames As System.Windows.Forms.ToolStripComboBox
    Private WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mtsColorANSI As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mtsColorIEC As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsLineOptions As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmsLineOptions As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents dlgPrint As System.Windows.Forms.PrintDialog
    Private WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mtsManual As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsTechSupport As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsOnline As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsPhone As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ConfigureTransmitterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cbomtsTrackCursor As System.Windows.Forms.ToolStripComboBox
    Private WithEvents ApplyChannelNumberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ApplyChangesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblPercent As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents mtsColorJAPAN As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsUWTCManual As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsMWTCManual As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsChanB As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsChanC As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsChanD As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mtsOpenCCF As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsSaveCCFAs As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents lblReceiverName As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' tmrDebugPacket is also a Forms timer, so the UI-thread rule noted for the other timers
    ''' applies to it too.
    ''' </summary>
    Private WithEvents tmrDebugPacket As System.Windows.Forms.Timer
    Private WithEvents FindEndDevicesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ConfigureReceiverToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsChanE As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsChanF As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsChanG As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mtsChanH As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Tab page fields are declared in no particular order. Positions in TabControl1 follow the
    ''' order in which pages are added to the control, not these field names or their numeric
    ''' suffixes.
    ''' </summary>
    Private WithEvents TabP10 As System.Windows.Forms.TabPage
    Private WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents Panel2 As System.Windows.Forms.Panel
    Private WithEvents txtLogLegend As System.Windows.Forms.TextBox
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents btnLogAdjust As System.Windows.Forms.Button
    Private WithEvents chkAutoScroll As System.Windows.Forms.CheckBox
    Private WithEvents btnLogSS As System.Windows.Forms.Button
    Private WithEvents btnLogClear As System.Windows.Forms.Button
    Private WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Private WithEvents TabP9 As System.Windows.Forms.TabPage
    Private WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Private WithEvents Panel5 As System.Windows.Forms.Panel
    Private WithEvents txtCLegend As System.Windows.Forms.TextBox
    Private WithEvents lblCLegend As System.Windows.Forms.Label
    Private WithEvents btnChartClear As System.Windows.Forms.Button
    Private WithEvents btnChartSS As System.Windows.Forms.Button
    Private WithEvents TabP4 As System.Windows.Forms.TabPage
    Private WithEvents TLP4 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents TabP3 As System.Windows.Forms.TabPage
    Private WithEvents TLP3 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents TabP2 As System.Windows.Forms.TabPage
    Private WithEvents TLP2 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents TabP1 As System.Windows.Forms.TabPage
    Private WithEvents TLP1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Private WithEvents btnChartAxes As System.Windows.Forms.Button
    Private WithEvents CheckForUpdatesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents CopyToClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

#Region " Class Member Variables "

    ''' <summary>
    ''' ExportImage has no New, so it stays Nothing until assigned, and any member access before
    ''' then throws NullReferenceException.
    ''' </summary>
    Private ExportImage As OMChartExport.lib.ExportGraph

    ' Manual dialog variables
    Private WithEvents mDialog1 As New Form

    ' Configuration dialog variables
    Private WithEvents tccp As New TC_Control

    ' Table of TC Channels, loaded on consruct
    ' The index represents the TC
    Friend tcc() As TC_Control = New TC_Control(48) {}
    ''' <summary>
    ''' The tcc array above has 49 slots, indices 0 to 48, because a VB array bound is the upper
    ''' index. The initializer creates no TC_Control objects, so every slot is Nothing until filled.
    ''' count starts at zero.
    ''' </summary>
    Private count As Integer

    ''' <summary>
    ''' sp is created with the SerialPort defaults, so port name, baud rate and other settings must
    ''' be assigned before Open. Its DataReceived event is raised on a thread-pool thread, so
    ''' handlers must marshal to the UI thread, for example with Invoke, before touching controls.
    ''' </summary>
    Public WithEvents sp As New SerialPort

    ' port stream workaround
    Dim workaroundStream As Stream

    ' Alarm status states
    Public St_Hi_Al As Boolean
    ''' <summary>
    ''' These alarm flags, like every Boolean field here without an initializer, start as False.
    ''' </summary>
    Public St_Lo_Al As Boolean
    Public St_Open As Boolean
    Public St_NoCal As Boolean

    ''' <summary>
    ''' EndDevices is a Visual Basic Collection. Its indexes start at 1, not 0, and adding a key
    ''' that is already present raises an ArgumentException.
    ''' </summary>
    Public ED As EndDevice
    Public EndDevices As New Collection


    ' Serial Comm Variables
    Public FormTitle As String

    ''' <summary>
    ''' tblData starts as Nothing and must be given a DataTable before rows are added or it is bound
    ''' to a grid.
    ''' </summary>
    Public tblData As DataTable
    Public LogCount As Integer

    ''' <summary>
    ''' DPShadow(1000) gives 1001 integers, indices 0 to 1000, all starting at zero.
    ''' </summary>
    Public DPShadow(1000) As Integer

    Public CBO_Loaded As Boolean


    ' Serial port status
    Public Connected As Boolean = False
    ''' <summary>
    ''' Connected and Connecting are independent flags, and nothing here prevents both from being
    ''' True at once. Code that changes one must keep the other consistent.
    ''' </summary>
    Public Connecting As Boolean = False
    Public PortAvailable As Boolean = False

    ' GUI timing states
    Public BlinkConnect As Boolean = False
    Public BlinkLog As Boolean = False

    ' Serial character buffer
    Public bChars(80) As Byte


    ' Text file to export/import data
    Public dataTextFile As DataTextFile


#End Region

#Region " Class Constants "

    ' TC Types supported by TC Central
    Public Const TCTYPE_DPG409 As String = "X"
    ''' <summary>
    ''' TCTYPE_DPG409's "X" is one of the characters in PIDS, so a membership test of a type
    ''' character against PIDS accepts it.
    ''' </summary>
    Public Const PIDS As String = "0123ABCEHIJKNOPRSTVXp"

    ' Serial packet size constants
    Public Const PK_LEN As Integer = 12

    ' Offsets for saved packets (Received)
    Public Const PK_SOF = 126
    ''' <summary>
    ''' PK_PL_LSB equals PK_LEN (12), so the saved-packet payload length matches the packet size
    ''' constant. Changing one without the other makes them disagree.
    ''' </summary>
    Public Const PK_PL_MSB = 0
    Public Const PK_PL_LSB = 12
    Public Const PK_API_ID = 129
    Public Const PK_RESERV = 0

    ' Input packet offsets
    Public Const PKI_SOF = 0
    ''' <summary>
    ''' The input offsets run without gaps from 0 to 15, so a complete input packet spans 16 bytes
    ''' with PKI_CHECKSUM last. In each MSB/LSB pair the MSB sits at the lower offset, for example
    ''' address bytes at 4 then 5. A buffer index read at PKI_CHECKSUM needs at least 16 bytes
    ''' received.
    ''' </summary>
    Public Const PKI_PL_MSB = 1
    Public Const PKI_PL_LSB = 2
    Public Const PKI_API_ID = 3
    Public Const PKI_ADDR_MSB = 4
    Public Const PKI_ADDR_LSB = 5
    Public Const PKI_RSSI = 6
    Public Const PKI_RESERV = 7
    Public Const PKI_TCTYPE = 8
    Public Const PKI_PROC_MSB = 9
    Public Const PKI_PROC_LSB = 10
    Public Const PKI_AMB_MSB = 11
    Public Const PKI_AMB_LSB = 12
    Public Const PKI_BAT_MSB = 13
    Public Const PKI_BAT_LSB = 14
    Public Const PKI_CHECKSUM = 15

    ' Connection status enumerations
    Public Const COM_LOSTCONNECT As Integer = 0
    ''' <summary>
    ''' The COM_ values are plain integers, not an Enum, so the compiler accepts any Integer where
    ''' one of these states is expected.
    ''' </summary>
    Public Const COM_CONNECTING As Integer = 1
    Public Const COM_CONNECTED As Integer = 2

    'Temp Unit enumerations
    Public Const TBL_C As Integer = 1
    ''' <summary>
    ''' TBL_F is 0 and TBL_C is 1, so a zero-initialised Integer unit setting means Fahrenheit.
    ''' </summary>
    Public Const TBL_F As Integer = 0

    ' Form title text
    Public Const FRM_TITLE_TEMP As String = "TC Central - ObroTro, Inc. "
    ''' <summary>
    ''' FRM_TITLE_NOFILE repeats DEFAULT_DATA_FILE_NAME inside brackets as a separate literal.
    ''' Renaming the default file means editing both constants.
    ''' </summary>
    Public Const FRM_TITLE_NOFILE As String = "[Untitled.csv]"

    Public Const DEFAULT_DATA_FILE_NAME As String = "Untitled.csv"

    ' Tabs
    Public Const TAB_CHAN_A = 0
    ''' <summary>
    ''' TAB_ values 0 to 5 are TabControl1 page indexes, with chart at 4 and data log at 5.
    ''' Reordering or inserting tab pages shifts these positions, and the constants must be updated
    ''' to match.
    ''' </summary>
    Public Const TAB_CHAN_B = 1
    Public Const TAB_CHAN_C = 2
    Public Const TAB_CHAN_D = 3
    Public Const TAB_CHART = 4
    Public Const TAB_DLOG = 5

    ' Receivers
    Public Const REC_UW1 As Integer = 0
    ''' <summary>
    ''' Receiver IDs run without gaps from 0 (REC_UW1) to 15 (REC_UW6), 16 values in all. They can
    ''' therefore index a 16-element array, but a new receiver appended after REC_UW6 needs 16 as
    ''' its value.
    ''' </summary>
    Public Const REC_UW2 As Integer = 1
    Public Const REC_UW4 As Integer = 2
    Public Const REC_MW9151 As Integer = 3
    Public Const REC_MW8681 As Integer = 4
    Public Const REC_UW2J As Integer = 5
    Public Const REC_MW9155 As Integer = 6
    Public Const REC_MW8685 As Integer = 7
    Public Const REC_MW9156 As Integer = 8
    Public Const REC_MW8686 As Integer = 9
    Public Const REC_UW9151 As Integer = 10
    Public Const REC_UW8681 As Integer = 11
    Public Const REC_UWRPT9151 As Integer = 12
    Public Const REC_UWRPT8681 As Integer = 13
    Public Const REC_UW2N As Integer = 14
    Public Const REC_UW6 As Integer = 15

    ' Modems
    Public Const MODEM_XB24 = 0
    ''' <summary>
    ''' Modem IDs are 0 to 2 and are declared without As clauses, unlike the receiver IDs above.
    ''' </summary>
    Public Const MODEM_XB915 = 1
    Public Const MODEM_XB868 = 2

    ' Unit Conversion constants
    Public Const UCV_NONE = 0
    ''' <summary>
    ''' UCV_NONE is 0, so a unit-conversion setting left at its default applies no conversion.
    ''' </summary>
    Public Const UCV_C_TO_F = 1

#End Region

#Region " Class Properties "

    ''' <summary>
    ''' ChangesMade starts False and stays False until code sets it.
    ''' </summary>
    Public ChangesMade As Boolean = False

    Public sbuf As String


#End Region

#Region " Class Methods "

    ''' <summary>
    ''' cWatcher and dWatcher are WMI event watchers from System.Management. Their EventArrived
    ''' event is raised on a background thread, not the UI thread, so handlers must marshal before
    ''' touching controls. Both stay Nothing until created, and a running watcher keeps delivering
    ''' events until Stop is called.
    ''' </summary>
    Private WithEvents cWatcher As ManagementEventWatcher
    Private WithEvents dWatcher As ManagementEventWatcher
    Public SpEventsOk As Boolean = False
    Public SpThreadOpen As Boolean = False
    Public USBThreadOpen As Boolean = False
    Public USBInsertEvent As Boolean = False
    ''' <summary>
    ''' USBSerialPorts is another Visual Basic Collection, indexed from 1, with the same
    ''' duplicate-key exception as EndDevices.
    ''' </summary>
    Public USBSerialPorts As New Collection

    ''' <summary>
    ''' SPD is declared without New and stays Nothing until a SerialPortData is assigned to it.
    ''' </summary>
    Private SPD As SerialPortData


#End Region

    ''' <summary>
    ''' The constructor's only step is InitializeComponent. Any further setup added here belongs
    ''' after that call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
End Namespace
