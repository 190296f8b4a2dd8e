Option Strict On
Option Explicit On


Namespace My
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0"), _
 Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
Partial Friend NotInheritable Class MySettings
    Inherits Global.System.Configuration.ApplicationSettingsBase

    Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
        MyBase.New()
    End Sub

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region

    Public Shared ReadOnly Property [Default]() As MySettings
        Get

#If _MyType = "WindowsForms" Then
                   If Not addedHandler Then
                        SyncLock addedHandlerLockObject
                            If Not addedHandler Then
                                AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                                addedHandler = True
                            End If
                        End SyncLock
                    End If
#End If
            Return defaultInstance
        End Get
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Normal")> _
    Public Property StartWindowState() As Global.System.Windows.Forms.FormWindowState
        Get
            Return CType(Me("StartWindowState"), Global.System.Windows.Forms.FormWindowState)
        End Get
        Set(ByVal value As Global.System.Windows.Forms.FormWindowState)
            Me("StartWindowState") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("""COM1""")> _
    Public Property ReceiverPort() As String
        Get
            Return CType(Me("ReceiverPort"), String)
        End Get
        Set(ByVal value As String)
            Me("ReceiverPort") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property TCColorCode() As Integer
        Get
            Return CType(Me("TCColorCode"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("TCColorCode") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("100")> _
    Public Property YAxisLimit_Max() As Integer
        Get
            Return CType(Me("YAxisLimit_Max"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("YAxisLimit_Max") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("-100")> _
    Public Property YAxisLimit_Min() As Integer
        Get
            Return CType(Me("YAxisLimit_Min"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("YAxisLimit_Min") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property LogTermination() As Integer
        Get
            Return CType(Me("LogTermination"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("LogTermination") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("1000")> _
    Public Property MaxDataPoints() As Integer
        Get
            Return CType(Me("MaxDataPoints"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("MaxDataPoints") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("False")> _
    Public Property AutoScrollRows() As Boolean
        Get
            Return CType(Me("AutoScrollRows"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("AutoScrollRows") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property CCFileName() As String
        Get
            Return CType(Me("CCFileName"), String)
        End Get
        Set(ByVal value As String)
            Me("CCFileName") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property CCPath() As String
        Get
            Return CType(Me("CCPath"), String)
        End Get
        Set(ByVal value As String)
            Me("CCPath") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("False")> _
    Public Property NoShowIRGunDlg() As Boolean
        Get
            Return CType(Me("NoShowIRGunDlg"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("NoShowIRGunDlg") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property IntervalIndex() As Integer
        Get
            Return CType(Me("IntervalIndex"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("IntervalIndex") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property DataPointIndex() As Integer
        Get
            Return CType(Me("DataPointIndex"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("DataPointIndex") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property btnStandardChecked() As Boolean
        Get
            Return CType(Me("btnStandardChecked"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("btnStandardChecked") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("4")> _
    Public Property XferDecPlaces() As Decimal
        Get
            Return CType(Me("XferDecPlaces"), Decimal)
        End Get
        Set(ByVal value As Decimal)
            Me("XferDecPlaces") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property ScaleDecPlaces() As Decimal
        Get
            Return CType(Me("ScaleDecPlaces"), Decimal)
        End Get
        Set(ByVal value As Decimal)
            Me("ScaleDecPlaces") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property MAC() As String
        Get
            Return CType(Me("MAC"), String)
        End Get
        Set(ByVal value As String)
            Me("MAC") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("False")> _
    Public Property TcOsDegC() As Boolean
        Get
            Return CType(Me("TcOsDegC"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("TcOsDegC") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("False")> _
    Public Property TcOsDegC1() As Boolean
        Get
            Return CType(Me("TcOsDegC1"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("TcOsDegC1") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("False")> _
    Public Property TcOsDegC2() As Boolean
        Get
            Return CType(Me("TcOsDegC2"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("TcOsDegC2") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("False")> _
    Public Property TcOsDegC3() As Boolean
        Get
            Return CType(Me("TcOsDegC3"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("TcOsDegC3") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("False")> _
    Public Property TcOsDegC4() As Boolean
        Get
            Return CType(Me("TcOsDegC4"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("TcOsDegC4") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("-100")> _
    Public Property LeftAxisMin() As Integer
        Get
            Return CType(Me("LeftAxisMin"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("LeftAxisMin") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("100")> _
    Public Property LeftAxisMax() As Integer
        Get
            Return CType(Me("LeftAxisMax"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("LeftAxisMax") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Left Axis Title")> _
    Public Property LeftAxisTitle() As String
        Get
            Return CType(Me("LeftAxisTitle"), String)
        End Get
        Set(ByVal value As String)
            Me("LeftAxisTitle") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property RightAxisMin() As Integer
        Get
            Return CType(Me("RightAxisMin"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("RightAxisMin") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("100")> _
    Public Property RightAxisMax() As Integer
        Get
            Return CType(Me("RightAxisMax"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("RightAxisMax") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Right Axis Title")> _
    Public Property RightAxisTitle() As String
        Get
            Return CType(Me("RightAxisTitle"), String)
        End Get
        Set(ByVal value As String)
            Me("RightAxisTitle") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property AutoSaveDataPointCount() As Integer
        Get
            Return CType(Me("AutoSaveDataPointCount"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("AutoSaveDataPointCount") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("False")> _
    Public Property AutoSaveEnabled() As Boolean
        Get
            Return CType(Me("AutoSaveEnabled"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("AutoSaveEnabled") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("1")> _
    Public Property DelimiterIndex() As Integer
        Get
            Return CType(Me("DelimiterIndex"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("DelimiterIndex") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property AutoSavePath() As String
        Get
            Return CType(Me("AutoSavePath"), String)
        End Get
        Set(ByVal value As String)
            Me("AutoSavePath") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Untitled Chart")> _
    Public Property ChartTitle() As String
        Get
            Return CType(Me("ChartTitle"), String)
        End Get
        Set(ByVal value As String)
            Me("ChartTitle") = value
        End Set
    End Property
End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.My.MySettings
            Get
                Return Global.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
