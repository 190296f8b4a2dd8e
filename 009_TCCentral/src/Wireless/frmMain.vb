' Declares the controls and shared state of the main wireless window. This includes menu items,
' unit radio buttons for the log and the chart, min/max up-down boxes, a serial port, an array of
' thermocouple controls and per-unit data tables. Dispose releases the designer's component
' container and then the base form. The constructor runs InitializeComponent so that the control
' fields are set before anything touches them.
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Threading

Namespace Wireless
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container exists only when the designer added non-visual components, so it can be
        ' Nothing. When disposing is False (the finalizer path), managed objects are left alone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on both paths so the base form always releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents mtsColorIEC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents optLogF As System.Windows.Forms.RadioButton
    Friend WithEvents optLogC As System.Windows.Forms.RadioButton
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents optChartF As System.Windows.Forms.RadioButton
    Friend WithEvents optChartC As System.Windows.Forms.RadioButton
    Friend WithEvents updnMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents mtsLineOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsLineOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblYAxisMinC As System.Windows.Forms.Label
    Friend WithEvents lblYAxisMaxC As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dlgPrint As System.Windows.Forms.PrintDialog
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mtsManual As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsTechSupport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsOnline As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsPhone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ConfigureTransmitterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cbomtsTrackCursor As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ApplyChannelNumberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ApplyChangesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblPercent As System.Windows.Forms.ToolStripStatusLabel

#Region " Variables "

#Region " Variables / Const "

    ''' <summary>
    ''' Created during field initialization, before the constructor body runs. WithEvents lets
    ''' Handles clauses attach to its events.
    ''' </summary>
    Private WithEvents mDialog1 As New Form

    Private WithEvents tccp As New TC_Control.lib.TC_Control

    Dim ExportImage As OMChartExport.lib.ExportGraph

    ''' <summary>
    ''' An upper bound of 12 gives 13 slots, indexed 0 to 12, and each slot starts as Nothing.
    ''' </summary>
    Friend tcc(12) As TC_Control.lib.TC_Control
    Dim count As Integer
    ''' <summary>
    ''' Created with the form. WithEvents lets Handles clauses receive its port events.
    ''' </summary>
    Public WithEvents sp As New IO.Ports.SerialPort

    Public St_Hi_Al, St_Lo_Al, St_Open As Boolean

    Public FormTitle As String

    ''' <summary>
    ''' Bound 2 gives three slots. TBL_F (0) and TBL_C (1) below are the indexes for the Fahrenheit
    ''' and Celsius tables.
    ''' </summary>
    Dim tblData(2) As DataTable 'TblData(0)= TblData table in Fahrenheit, TblData(1)= TblData table in Celsius
    Public LogCount As Integer

    ''' <summary>
    ''' Bound 1000 gives 1001 elements, indexed 0 to 1000.
    ''' </summary>
    Public DPShadow(1000) As Integer
    Public CBO_Loaded As Boolean

    Public Connecting As Boolean = False

    Public BlinkConnect, BlinkLog As Boolean

    ''' <summary>
    ''' Connection-state codes: 0 lost, 1 connecting, 2 connected.
    ''' </summary>
    Public Const COM_LOSTCONNECT = 0
    Public Const COM_CONNECTING = 1
    Public Const COM_CONNECTED = 2

    Public Const TBL_C = 1
    Public Const TBL_F = 0

    Public Const FRM_TITLE_TEMP = "TC Central - Example Instruments Ltd. "
    Public Const FRM_TITLE_NOFILE = "[Untitled.csv]"
    ''' <summary>
    ''' Starts False, so a new form begins with no pending changes.
    ''' </summary>
    Public ChangesMade As Boolean = False
#End Region

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
End Namespace
