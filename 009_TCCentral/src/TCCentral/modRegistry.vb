Imports System.Runtime.InteropServices
Imports TCCentral.Wireless

Namespace TCCentral
''' <summary>
''' Holds the shared receiver, chart and channel state that the settings and the .ccf
''' channel-configuration file are loaded into and saved from.
''' </summary>
Module modRegistry

    Public Structure CalOffsetData
        Dim ProcValue As Decimal
        Dim AmbValue As Decimal
        Dim Units As String
    End Structure

    Public Structure AlarmProperty
        Dim Enable As Boolean
        Dim Value As Decimal
    End Structure

    Public Structure AlarmData
        Dim Hi As AlarmProperty
        Dim Lo As AlarmProperty
        Dim Units As String
        Dim Master As Boolean
    End Structure

    Public Structure AxisMinMax
        Dim Max As Int32
        Dim Min As Int32
    End Structure

    ''' <summary>
    ''' The field order is part of the .ccf layout because ChartDS is written field by field.
    ''' Reordering, adding or removing fields changes the layout and stops existing files from
    ''' reading back. Compared with ChartData_1_5, this adds the left-axis flags and the logging
    ''' units.
    ''' </summary>
    Public Structure ChartData
        Dim Enabled As Boolean
        Dim Visible As Boolean
        Dim Ambient As Boolean
        Dim ProcColor As Int32
        Dim AmbColor As Int32
        Dim PlotProcLeftAxis As Boolean
        Dim PlotAmbLeftAxis As Boolean

        Dim LoggingProcessUnits As String
        Dim LoggingAmbientUnits As String
    End Structure

    Public Structure ChartData_1_5
        Dim Enabled As Boolean
        Dim Visible As Boolean
        Dim Ambient As Boolean
        Dim ProcColor As Int32
        Dim AmbColor As Int32
    End Structure

    Public Structure YAxisProperties
        Dim Max As Int32
        Dim Min As Int32
        Dim Title As String
    End Structure

    Public Structure RecChannelProperties
        Dim Addr As Int32
        Dim ProcUnits As String
        Dim AmbUnits As String
        Dim AValue As Decimal
        Dim AMode As Int32
        Dim ADB As Decimal
        Dim ARemote As Int32
        Dim Cto As Int32
        Dim FtoC As Int32
        Dim ScaleLow As Decimal
        Dim ScaleHigh As Decimal
        Dim TcOffset As Decimal
        Dim OutputAmbient As Boolean
    End Structure

    Public Structure ReceiverProperties 'Same structure of settings from the Receivers
        Dim Type As Int32
        Dim Modem As Int32
        Dim RFAddress As String
        Dim RFPanId As String
        Dim RFChannel As String

        Dim XscAddress As String
        Dim XscPanId As String
        Dim XscChannel As String

        Dim Name As String
        Dim Firmware As String
        Dim Output As String
        Dim NumChannels As Int32
        Dim RemoteAlarm As Boolean

        'Channel
        Dim Addr As Int32
        Dim ProcUnits As String
        Dim AmbUnits As String
        Dim AValue As Decimal
        Dim AMode As Int32
        Dim ADB As Decimal
        Dim Cto As Int32
        Dim FtoC As Int32

        Dim ScaleLow As Decimal
        Dim ScaleHigh As Decimal
        Dim TcOffset As Decimal
    End Structure


    'Old structures for versions < 1.7
    '*********************************************
    Public Structure TCdata_1_5
        Dim Addr As Int32
        Dim Descr As String
        Dim Units As String
        Dim Hide As Boolean
        Dim Alarm As AlarmData       'substructure 
        Dim Offset As CalOffsetData  'substructure 
        Dim Dto As Int32
        Dim UnitConvert As Int32
    End Structure


    Public Structure TCdata_1_6
        Dim Addr As Int32
        Dim Descr As String
        Dim Units As String
        Dim Hide As Boolean
        Dim Alarm As AlarmData       'substructure 
        Dim Offset As CalOffsetData  'substructure 'Structure ChannelCfg, this is the same as OpcServer structure in Receivers
        Dim dto As Int32
        Dim UnitConvert As Int32
        'My additions start here
        Dim cboSourceIdx As Int32
        Dim SigSource As String
        Dim cboUnitIndex As Int32
        Dim SelectUnits As String
        Dim CustomUnits As String
        Dim strCF As String
        Dim chkCustomUnits As Boolean
        Dim ScaleLow As Decimal
        Dim ScaleHigh As Decimal
        Dim sm As Decimal
        Dim sb As Decimal
        Dim ScaleDPlaces As Decimal
        Dim XferScientific As Boolean
        Dim XferDPlaces As Decimal
    End Structure

    ''' <summary>
    ''' This is the channel layout stored in current files, which carry the CCF_VERSION_1_8 header.
    ''' The same field-order rule applies as for ChartData.
    ''' </summary>
    Public Structure TCdata_1_7
        Dim Addr As Int32
        Dim Descr As String
        Dim Units As String
        Dim Hide As Boolean
        Dim Alarm As AlarmData       'substructure 
        Dim Offset As CalOffsetData  'substructure 'Structure ChannelCfg, this is the same as OpcServer structure in Receivers
        Dim dto As Int32
        Dim UnitConvert As Int32
        'My additions start here
        Dim cboSourceIdx As Int32
        Dim SigSource As String
        Dim cboUnitIndex As Int32
        Dim SelectUnits As String
        Dim CustomUnits As String
        Dim strCF As String
        Dim chkCustomUnits As Boolean
        Dim ScaleLow As Decimal
        Dim ScaleHigh As Decimal
        Dim sm As Decimal
        Dim sb As Decimal
        Dim ScaleDPlaces As Decimal
        Dim XferScientific As Boolean
        Dim XferDPlaces As Decimal
        Dim ProcessUnits As String
        Dim AmbientUnits As String
    End Structure
    '******************************

    'Global Variables
    Public buf As String
    Public charbuf(500) As Int32
    Public TimeOut As Boolean
    Public ModemFound As Boolean = False
    Public ReceiverPort As String
    ''' <summary>
    ''' Sized to MAX_ARRAYSIZE (96) even though only 48 channels are used, so the stored array
    ''' length stays fixed.
    ''' </summary>
    Public TD(95) As TCdata_1_7 '0-95 maps to 1-96

    Public EditChannel As Int32
    Public DLogOpen As Boolean
    Public DataPoints As Int32
    Public Interval As Int32
    Public ControlsLoaded As Boolean
    Public Rec6Loaded As Boolean

    Public YAxisLimit As AxisMinMax
    Public LeftAxis As YAxisProperties
    Public RightAxis As YAxisProperties

    'Chart Structure (redefined from datalogger class)
    Public ChartDS(MAX_ARRAYSIZE) As ChartData
    Public ChartTitle As String = "Untitled Chart"

    Public TCColorCode As Int32

    Public Const CC_ANSI As Int32 = 0
    Public Const CC_IEC As Int32 = 1
    Public Const CC_JAPAN As Int32 = 2

    Public LogTermination As Int32
    Public Const LOG_TERM_END As Int32 = 0
    Public Const LOG_TERM_RT As Int32 = 1

    Public Rec4Chan(4) As RecChannelProperties
    Public AppVersion As String
    Public Const MAX_CHANNELS As Int32 = 48 'This is also the number of channels
    ''' <summary>
    ''' With 48 channels this gives 96 entries.
    ''' </summary>
    Public Const MAX_ARRAYSIZE As Int32 = MAX_CHANNELS * 2 'Used for sizing array for older ccf files.

    ''' <summary>
    ''' The last ten characters must equal CCF_VERSION_1_8. OpenCCFile takes the version from the
    ''' last ten characters of the header it reads.
    ''' </summary>
    Public Const CCF_VALIDATION As String = "TC Central Channel Configuration 1009200005"
    Public Const CCF_VERSION_1_5 As String = "0906080001"
    Public Const CCF_VERSION_1_6 As String = "0909220002"
    Public Const CCF_VERSION_1_7 As String = "0912120004"
    Public Const CCF_VERSION_1_8 As String = "1009200005"


    'Return Codes for OpenCCFile()
    Public Const CCF_NO_ERROR = 0
    Public Const CCF_INVALID_FORMAT = 1

    Public CCFileName As String
    Public CCPath As String

    Public IsDebugPacket As Boolean
    Public DebugPacket As String

    Public Receiver As ReceiverProperties



#Region "CCF Saving/Loading"
    ''' <summary>
    ''' Builds first-start defaults and writes them to Untitled.ccf in My Documents. It also sets
    ''' the module-level preferences, but does not write those to My.Settings.
    ''' </summary>
    Public Sub SettingBuilderPut()
        'During first startup
        Dim f As String 'New file string
        ReceiverPort = "COM5"
        TCColorCode = CC_ANSI
        YAxisLimit.Max = 100
        YAxisLimit.Min = -100
        LogTermination = LOG_TERM_END
        MaxDataPoints = 1000

        My.Settings.CCFileName = ""
        My.Settings.CCPath = ""

        ' Only the 48 used channels get defaults. The remaining entries stay at their default
        ' values and are still written to the file.
        FillDefaultDS(0, 47)

        'dir init
        My.Settings.CCPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments.ToString
        'file init
        My.Settings.CCFileName = "Untitled.ccf"
        f = System.IO.Path.Combine(My.Settings.CCPath, My.Settings.CCFileName)
        Dim ThisFileIdx As Int32 = FreeFile()

        ' LockWrite lets other processes read the file while it is open, but not write to it.
        FileOpen(ThisFileIdx, f, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockWrite)

        'Write out validation
        'Write out settings
        Dim s As String

        s = CCF_VALIDATION

        ' Written in the same order as SaveCCFile, so OpenCCFile can read either file.
        FilePut(ThisFileIdx, s, , False)
        ' No array size is stored. The reader must use the same flags and the same element count.
        FilePut(ThisFileIdx, TD, , False, False)
        FilePut(ThisFileIdx, modRegistry.ChartDS, , False, False)
        FileClose(ThisFileIdx)

    End Sub

    ''' <summary>
    ''' Loads user settings into the module fields, then the channel file. It returns OpenCCFile's
    ''' code: 0 when the file is OK, 1 when it is not.
    ''' </summary>
    Public Function GetSettings()
        ReceiverPort = My.Settings.ReceiverPort
        TCColorCode = My.Settings.TCColorCode
        YAxisLimit.Max = My.Settings.YAxisLimit_Max
        YAxisLimit.Min = My.Settings.YAxisLimit_Min
        LogTermination = My.Settings.LogTermination
        MaxDataPoints = My.Settings.MaxDataPoints

        LeftAxis.Min = My.Settings.LeftAxisMin
        LeftAxis.Max = My.Settings.LeftAxisMax
        LeftAxis.Title = My.Settings.LeftAxisTitle

        RightAxis.Min = My.Settings.RightAxisMin
        RightAxis.Max = My.Settings.RightAxisMax
        RightAxis.Title = My.Settings.RightAxisTitle

        ChartTitle = My.Settings.ChartTitle
        AutoSave.DataPointCount = My.Settings.AutoSaveDataPointCount
        AutoSave.Enabled = My.Settings.AutoSaveEnabled

        Return OpenCCFile()
    End Function

    ''' <summary>
    ''' Copies module fields to My.Settings, then rewrites the channel file.
    ''' </summary>
    Public Sub PutSettings()
        'During Transition from 1.3 to 1.5 the datastructures will be lost (incompatible) and reset.
        'The settings will be saved to Registry.

        My.Settings.ReceiverPort = ReceiverPort
        My.Settings.TCColorCode = TCColorCode
        My.Settings.YAxisLimit_Max = YAxisLimit.Max
        My.Settings.YAxisLimit_Min = YAxisLimit.Min

        My.Settings.LeftAxisMax = LeftAxis.Max
        My.Settings.LeftAxisMin = LeftAxis.Min
        My.Settings.LeftAxisTitle = LeftAxis.Title

        My.Settings.RightAxisMax = RightAxis.Max
        My.Settings.RightAxisMin = RightAxis.Min
        My.Settings.RightAxisTitle = RightAxis.Title

        My.Settings.ChartTitle = ChartTitle
        My.Settings.LogTermination = LogTermination

        My.Settings.MaxDataPoints = MaxDataPoints
        My.Settings.AutoSaveDataPointCount = AutoSave.DataPointCount
        My.Settings.AutoSaveEnabled = AutoSave.Enabled

        ' Saving the settings always also rewrites the .ccf file.
        SaveCCFile()

    End Sub


    ''' <summary>
    ''' Writes the header, TD and ChartDS, in the order OpenCCFile reads them.
    ''' </summary>
    Public Sub SaveCCFile()

        ' 4) Overwrite File
        Dim s As String 'New file string
        Dim ThisFileIdx As Int32

        'This transfers values from the units box to the data structures. 
        'Data structures will not be transferred from the box values without
        'using a save in between. 
        For X As Int32 = 0 To 47

            ' Unit values live on the main-form channel controls, so they are copied into TD and
            ' ChartDS first. Without this step, the file would hold the units from the last load.
            TD(X).ProcessUnits = frmMain.tcc(X).ProcessUnits.ToString
            TD(X).AmbientUnits = frmMain.tcc(X).AmbientUnits.ToString
            ChartDS(X).LoggingProcessUnits = frmMain.tcc(X).LoggingProcessUnits.ToString
            ChartDS(X).LoggingAmbientUnits = frmMain.tcc(X).LoggingAmbientUnits.ToString
        Next

        ThisFileIdx = FreeFile()
        s = System.IO.Path.Combine(My.Settings.CCPath, My.Settings.CCFileName)

        FileOpen(ThisFileIdx, s, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockWrite)

        'Write out validation
        'Write out settings
        FilePut(ThisFileIdx, CCF_VALIDATION, , False)
        ' Written without array descriptors. OpenCCFile must read with the same flags and element
        ' counts.
        FilePut(ThisFileIdx, TD, , False, False)

        FilePut(ThisFileIdx, ChartDS, , False, False)
        FileClose(ThisFileIdx)
        '****Save CCF **********
    End Sub

    ''' <summary>
    ''' Returns CCF_NO_ERROR or CCF_INVALID_FORMAT, or the upgrade routine's code for older files. A
    ''' missing file counts as no error: on first start it is created with defaults; a configured file
    ''' that is missing leaves the channels at their defaults and the preferences as loaded.
    ''' </summary>
    Public Function OpenCCFile()
        'This function returns 0 if the file is ok and 1 for any error messages

        ' 1) convert ccf file to current version if needed.
        ' 2) Open file always hold version number string at end of ccf_validation string. 
        ' 3) Load data into data structures.
        Dim ThisFileIdx As Int32 = FreeFile()

        Dim f As String = ""
        Dim upgradeBuf As String = ""
        Dim ccf_version As String = ""
        Dim ccf_validation As String

        Dim UpgradeFlag As Boolean = False

        Dim returnCode As Int32 = CCF_NO_ERROR

        'Keep a copy of the current data structures
        Dim TD_backup(MAX_ARRAYSIZE - 1) As TCdata_1_7
        Dim ChartDS_backup(MAX_ARRAYSIZE - 1) As ChartData
        For X As Int32 = 0 To MAX_ARRAYSIZE - 1
            TD_backup(X) = TD(X)
            ChartDS_backup(X) = ChartDS(X)
        Next

        Dim firstStart As Boolean = (My.Settings.CCFileName = "")
        ' Empty settings fall back to My Documents\Untitled.ccf, the same path SettingBuilderPut
        ' uses.
        If My.Settings.CCPath = "" Then
            My.Settings.CCPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments.ToString
        End If

        If My.Settings.CCFileName = "" Then
            My.Settings.CCFileName = "Untitled.ccf"
        End If

        'Check for old CCF files to convert
        '***********************
        f = System.IO.Path.Combine(My.Settings.CCPath, My.Settings.CCFileName)

        ' On first start there is no file. SettingBuilderPut creates one and leaves the defaults
        ' in TD and ChartDS. A configured file that is missing keeps its name, the preferences and
        ' the default file; the channels take their defaults until the next save writes the file.
        If FileIO.FileSystem.FileExists(f) = False Then
            If firstStart Then SettingBuilderPut() Else FillDefaultDS(0, 47)
        Else
            FileOpen(ThisFileIdx, f, OpenMode.Binary, OpenAccess.Read, OpenShare.LockWrite)

            ' Preloaded with the current header before the read fills it. The result is compared
            ' with the current header next.
            ccf_validation = modRegistry.CCF_VALIDATION
            Try
                FileGet(ThisFileIdx, ccf_validation, , False) 'open the CCF_VALIDATION string
            Catch ex As Exception
                FileClose({ThisFileIdx})
                Return CCF_INVALID_FORMAT
            End Try
            If ccf_validation = modRegistry.CCF_VALIDATION Then ' The file is the current version, get the data starting after the validation string.
                Dim otd(MAX_ARRAYSIZE - 1) As TCdata_1_7
                Dim newds(MAX_ARRAYSIZE - 1) As ChartData
                Try

                    ' Both arrays are read into locals first. If either read fails, TD and ChartDS
                    ' keep their previous contents.
                    FileGet(ThisFileIdx, otd, , False, False)
                    FileGet(ThisFileIdx, newds, , False, False)
                    FileClose({ThisFileIdx})
                Catch ex As Exception
                    FileClose({ThisFileIdx})
                    Return CCF_INVALID_FORMAT
                End Try
                'Convert to the correct structure
                For X As Int32 = 0 To MAX_ARRAYSIZE - 1
                    ' Copied only after both reads succeeded, so a partial file never leaves
                    ' half-loaded channels.
                    TD(X) = otd(X)
                    ChartDS(X) = newds(X)
                Next
            Else 'Not the current version in 1.8, find out what version it is.
                ' The version is the last ten characters of the header. For example, a header
                ' ending in 0909220002 selects the 1.6 upgrade.
                If ccf_validation IsNot Nothing AndAlso ccf_validation.Length >= 10 Then
                    ccf_version = ccf_validation.Substring(ccf_validation.Length - 10)
                End If

                Select Case ccf_version
                    Case CCF_VERSION_1_5
                        returnCode = UpgradeCCF1_5(ThisFileIdx, f, upgradeBuf)
                    Case CCF_VERSION_1_6
                        returnCode = UpgradeCCF1_6(ThisFileIdx, f, upgradeBuf)
                    Case CCF_VERSION_1_7
                        returnCode = UpgradeCCF1_7(ThisFileIdx, f, upgradeBuf)
                    Case Else
                        FileClose(New Int32() {ThisFileIdx})
                        returnCode = CCF_INVALID_FORMAT
                End Select
                FileClose(New Int32() {ThisFileIdx})
            End If

            '----------End of file check---------------
        End If

        Return returnCode
    End Function

    ''' <summary>
    ''' Fills TD and ChartDS entries min through max, inclusive, with channel defaults.
    ''' </summary>
    Public Sub FillDefaultDS(ByVal min As Int32, ByVal max As Int32)
        'Fills structure TD() with defaults for channels min to max
        For i As Int32 = min To max
            ' Addresses are 1-based: index 0 gets address 1, and index 47 gets address 48.
            TD(i).Addr = (i + 1).ToString()
            TD(i).Descr = "Untitled " & (i + 1).ToString
            TD(i).Units = "°F"
            TD(i).Hide = False
            TD(i).Alarm.Hi.Enable = False
            TD(i).Alarm.Hi.Value = 0
            TD(i).Alarm.Lo.Enable = False
            TD(i).Alarm.Lo.Value = 0
            TD(i).Alarm.Units = "°F"
            TD(i).Alarm.Master = False

            TD(i).Offset.ProcValue = 0D
            TD(i).Offset.AmbValue = 0D
            TD(i).Offset.Units = "°F"
            TD(i).dto = 60
            TD(i).UnitConvert = frmMain.UCV_NONE
            TD(i).cboSourceIdx = 0
            TD(i).SigSource = "V0 (0-1V)"
            TD(i).cboUnitIndex = 0
            TD(i).SelectUnits = ""
            TD(i).CustomUnits = ""
            TD(i).strCF = "°F"
            TD(i).chkCustomUnits = False

            TD(i).ScaleLow = 0
            TD(i).ScaleHigh = 1000
            TD(i).sm = 1000
            TD(i).sb = 0
            TD(i).ScaleDPlaces = 0
            TD(i).XferScientific = False
            TD(i).XferDPlaces = 6

            ' Unit Codes are initialized during channel scan

            TD(i).ProcessUnits = Units.None.ToString
            TD(i).AmbientUnits = Units.None.ToString

            'ChartData.
            ChartDS(i).ProcColor = Color.Red.ToArgb
            ' Colors are stored as ARGB integers. Color.Blue.ToArgb is &HFF0000FF, which is
            ' -16776961 as an Int32.
            ChartDS(i).AmbColor = Color.Blue.ToArgb
            ChartDS(i).Visible = False
            ChartDS(i).Ambient = False
            ChartDS(i).Enabled = False
            ChartDS(i).PlotProcLeftAxis = True
            ChartDS(i).PlotAmbLeftAxis = True
            'Chart Logging is only set to default during first time startup (not backwards compatible). The default value will be None.
            ChartDS(i).LoggingProcessUnits = Units.None.ToString
            ChartDS(i).LoggingAmbientUnits = Units.None.ToString
        Next
    End Sub

#End Region

End Module
End Namespace
