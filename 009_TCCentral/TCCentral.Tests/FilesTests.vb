Imports System.Drawing
Imports System.IO
Imports TCCentral

''' <summary>
''' Joins the window collection so these tests, which change the shared TD and ChartDS arrays,
''' modChart state, My.Settings and real files, run one at a time with the other window tests.
''' </summary>
<Collection("TCCentral window")>
Public Class FilesTests

    ''' <summary>
    ''' Records one logged point for channel 0: a reading of 75 and 70, its chart series enabled and
    ''' visible with ambient, a 5 second interval, then a start and a stop of the data log.
    ''' </summary>
    Private Shared Sub RecordOnePoint(ByVal f As frmMain)
        UiRunner.Reading(f, 0, 75D, 70D)
        ChartDS(0).Enabled = True
        ChartDS(0).Visible = True
        ChartDS(0).Ambient = True
        modChart.LogInterval = 5
        f.StartDataLog()
        f.StopDataLog(False)
        ' Cleared so the menu actions that follow do not stop to offer a save of unsaved changes,
        ' as OpenChannelConfigurationOffersTheChannelConfigurationSave shows they do when
        ' ChangesMade is True.
        f.ChangesMade = False
    End Sub

    'File > Save Data File writes the tab layout; File > Open Data File reads it back into the
    'Data Log, the chart settings and the chart.
    <Fact>
    Public Sub SavedDataFileOpensAgain()
        UiRunner.Run(Sub()
                         Dim dir As String = Nothing
                         Dim f = UiRunner.NewMainWindow(dir)
                         ' dir was filled in by NewMainWindow; had it stayed Nothing, Path.Combine
                         ' would throw.
                         Dim file = Path.Combine(dir, "saved.txt")
                         RecordOnePoint(f)
                         UiRunner.OnFileDialog(Nothing, file, 2)
                         UiRunner.Click(f, "mtsSave")
                         ' The saved file is tab separated: the interval line holds the label, 5
                         ' and Seconds as three fields.
                         Assert.Contains("Interval:" & vbTab & "5" & vbTab & "Seconds", IO.File.ReadAllLines(file))

                         ' Channel 0's chart, the interval and the table are changed or emptied,
                         ' so each assert after Open can only pass if the file's values were read
                         ' back.
                         ChartDS(0).Enabled = False
                         modChart.LogInterval = 1
                         f.tblData.Rows.Clear()
                         UiRunner.OnFileDialog(Nothing, file, 2)
                         UiRunner.Click(f, "mtsOpen")
                         Assert.True(ChartDS(0).Enabled)
                         Assert.Equal(5, modChart.LogInterval)
                         Assert.Equal(1, f.tblData.Rows.Count)
                         ' Column 3 of the one row holds the process reading 75 recorded above.
                         Assert.Equal("75", CStr(f.tblData.Rows(0)(3)))
                         ' Two series are expected after channel 0 was charted with Ambient set.
                         Assert.Equal(2, modChart.ncChart.Series.Count)
                         ' The window title ends with the opened file's name in brackets.
                         Assert.EndsWith("[saved.txt]", f.Text)
                         f.Dispose()
                     End Sub)
    End Sub

    'A file not in the data file layout is refused with the program's message.
    <Fact>
    Public Sub OtherLayoutIsRefused()
        UiRunner.Run(Sub()
                         Dim dir As String = Nothing
                         Dim f = UiRunner.NewMainWindow(dir)
                         Dim file = Path.Combine(dir, "other.csv")
                         ' The same sections written with commas instead of tabs, so the file is
                         ' not in the data file layout.
                         IO.File.WriteAllLines(file, {"Chart Properties", "---------------", "Enabled:,True", "Interval:,1,Seconds", "DataPoint,LogDate,LogTime", "0,1/1/2020,10:00:00"})
                         Dim shown As New List(Of String)
                         UiRunner.OnFileDialog(Nothing, file, 1)
                         UiRunner.OnMessage("OK", shown)
                         UiRunner.Click(f, "mtsOpen")
                         Assert.Single(shown)
                         Assert.StartsWith("Invalid or incompatible file format.", shown(0))
                         ' Nothing from the refused file reaches the Data Log table.
                         Assert.Equal(0, f.tblData.Rows.Count)
                         f.Dispose()
                     End Sub)
    End Sub

    'Save Channel Configuration As writes a .ccf; Open Channel Configuration loads it into the tiles.
    <Fact>
    Public Sub ChannelConfigurationSavesAndOpens()
        UiRunner.Run(Sub()
                         Dim dir As String = Nothing
                         Dim f = UiRunner.NewMainWindow(dir)
                         Dim file = Path.Combine(dir, "plant.ccf")
                         TD(3).Descr = "Kiln"
                         ' Distinct values for channel 3, checked again after the reload.
                         TD(3).Addr = 33
                         UiRunner.OnFileDialog("Save Channel Configuration As", file, 1)
                         UiRunner.Click(f, "mtsSaveCCFAs")
                         ' The setting keeps only the file's name, not its folder.
                         Assert.Equal("plant.ccf", Global.My.MySettings.Default.CCFileName)
                         ' Read as ISO-8859-1, one byte per character, so the first
                         ' CCF_VALIDATION.Length characters are exactly the file's first bytes and
                         ' must equal the validation header.
                         Dim head = New String(IO.File.ReadAllText(file, System.Text.Encoding.GetEncoding("ISO-8859-1")).Take(CCF_VALIDATION.Length).ToArray())
                         Assert.Equal(CCF_VALIDATION, head)

                         ' Changed after the save, so Kiln coming back proves Open read the file;
                         ' CCFileName is moved to another name as well.
                         TD(3).Descr = "changed"
                         Global.My.MySettings.Default.CCFileName = "Test.ccf"
                         UiRunner.OnFileDialog("Open Channel Configuration", file, 1)
                         UiRunner.Click(f, "mtsOpenCCF")
                         Assert.Equal("Kiln", TD(3).Descr)
                         Assert.Equal("Kiln", f.tcc(3).Description)
                         Assert.Equal(33, f.tcc(3).Address)
                         f.Dispose()
                     End Sub)
    End Sub

    'With unsaved changes, Open Channel Configuration offers to save the channel configuration
    '(not the data file) before it opens another one.
    <Fact>
    Public Sub OpenChannelConfigurationOffersTheChannelConfigurationSave()
        UiRunner.Run(Sub()
                         Dim dir As String = Nothing
                         Dim f = UiRunner.NewMainWindow(dir)
                         Dim titles As New List(Of String)
                         ' With unsaved changes, Open Channel Configuration asks first; Yes leads
                         ' to a save dialog whose title is logged into titles before the open
                         ' dialog appears.
                         f.ChangesMade = True
                         UiRunner.OnMessage("Yes", Nothing)
                         UiRunner.OnFileDialog(Nothing, Path.Combine(dir, "kept.ccf"), 1, titles)
                         ' The open dialog itself is given no file.
                         UiRunner.OnFileDialog("Open Channel Configuration", Nothing, 1)
                         UiRunner.Click(f, "mtsOpenCCF")
                         Assert.Equal("Save Channel Configuration As", titles.FirstOrDefault())
                         Assert.True(IO.File.Exists(Path.Combine(dir, "kept.ccf")))
                         ' Cleared before Dispose so no unsaved changes remain.
                         f.ChangesMade = False
                         f.Dispose()
                     End Sub)
    End Sub

    'A channel configuration file that has gone keeps the preferences and the file's name; the
    'channels take their defaults.
    <Fact>
    Public Sub MissingChannelConfigurationKeepsThePreferencesAndItsName()
        ' Runs without a window: the settings name a folder and file that the test never creates.
        Dim dir = Path.Combine(Path.GetTempPath(), "tcc_gone")
        TD(0).Descr = "Kiln"
        Global.My.MySettings.Default.CCPath = dir
        Global.My.MySettings.Default.CCFileName = "moved.ccf"
        Global.My.MySettings.Default.YAxisLimit_Max = 500
        ' GetSettings still returns 0 without the file; the Y axis limit from the preferences is
        ' kept, CCPath and CCFileName stay as set, and TD(0) takes its default description.
        Assert.Equal(0, CInt(GetSettings()))
        Assert.Equal(500, YAxisLimit.Max)
        Assert.Equal(Path.Combine(dir, "moved.ccf"), Path.Combine(Global.My.MySettings.Default.CCPath, Global.My.MySettings.Default.CCFileName))
        Assert.Equal("Untitled 1", TD(0).Descr)
    End Sub

    'An empty channel configuration file is refused with the program's message.
    <Fact>
    Public Sub EmptyChannelConfigurationIsRefused()
        UiRunner.Run(Sub()
                         Dim dir As String = Nothing
                         Dim f = UiRunner.NewMainWindow(dir)
                         Dim file = Path.Combine(dir, "empty.ccf")
                         ' An empty file has no header to validate.
                         IO.File.WriteAllText(file, "")
                         Dim shown As New List(Of String)
                         UiRunner.OnFileDialog("Open Channel Configuration", file, 1)
                         UiRunner.OnMessage("OK", shown)
                         UiRunner.Click(f, "mtsOpenCCF")
                         ' The one message names the file by its name only, without its folder.
                         Assert.Equal({"Invalid File Format or Corrupted File: 'empty.ccf'."}, shown)
                         f.Dispose()
                     End Sub)
    End Sub

    'Channel configuration files of versions 1.5, 1.6 and 1.7 are converted when opened: the
    'channels come across, a backup of the old file is kept, and the file is rewritten as current.
    <Theory>
    <InlineData("0906080001", "1.5")>
    <InlineData("0909220002", "1.6")>
    <InlineData("0912120004", "1.7")>
    Public Sub OlderChannelConfigurationIsUpgraded(ByVal version As String, ByVal name As String)
        UiRunner.Run(Sub()
                         Dim dir As String = Nothing
                         Dim f = UiRunner.NewMainWindow(dir)
                         Dim file = Path.Combine(dir, "old.ccf")
                         ' Written in the old binary layout by WriteOldFile below.
                         WriteOldFile(file, version)
                         Dim shown As New List(Of String)
                         UiRunner.OnFileDialog("Open Channel Configuration", file, 1)
                         UiRunner.OnMessage("OK", shown)
                         UiRunner.Click(f, "mtsOpenCCF")
                         ' A single message is shown for the conversion.
                         Assert.Single(shown)
                         Assert.Equal("Old 1", f.tcc(0).Description)
                         Assert.Equal(7, TD(0).Addr)
                         Assert.True(ChartDS(0).Enabled)
                         Assert.Equal(Color.Green.ToArgb(), ChartDS(0).ProcColor)
                         ' The backup keeps the old contents under the file's name with the
                         ' version in brackets, e.g. old(1.6).ccf.
                         Assert.True(IO.File.Exists(Path.Combine(dir, "old(" & name & ").ccf")))
                         ' A second GetSettings reads the rewritten file; Old 1 still being there
                         ' shows it was saved in the current layout.
                         Assert.Equal(0, CInt(GetSettings()))
                         Assert.Equal("Old 1", TD(0).Descr)
                         f.Dispose()
                     End Sub)
    End Sub

    ''' <summary>
    ''' Writes a file in an older binary layout: the header text with its version number, then the
    ''' channel records, then the chart records, in that order.
    ''' </summary>
    Private Shared Sub WriteOldFile(ByVal file As String, ByVal version As String)
        ' VB array bounds are upper bounds, so n = 95 gives 96 records for version 1.7 and n = 48
        ' gives 49 for the other two.
        Dim n As Integer = If(version = "0912120004", 95, 48)
        Dim charts(n) As ChartData_1_5
        charts(0).Enabled = True
        charts(0).ProcColor = Color.Green.ToArgb()
        ' FreeFile returns an unused file number for FileOpen, FilePut and FileClose to share.
        Dim fn = FreeFile()
        FileOpen(fn, file, OpenMode.Binary)
        FilePut(fn, "TC Central Channel Configuration " & version, , False)
        ' Only version 1.5 uses TCdata_1_5; 1.6 and 1.7 use TCdata_1_6, which also carries
        ' SigSource.
        If version = "0906080001" Then
            Dim tds(n) As TCdata_1_5
            tds(0).Addr = 7
            tds(0).Descr = "Old 1"
            FilePut(fn, tds)
        Else
            Dim tds(n) As TCdata_1_6
            tds(0).Addr = 7
            tds(0).Descr = "Old 1"
            tds(0).SigSource = "V0 (0-1V)"
            FilePut(fn, tds)
        End If
        FilePut(fn, charts)
        FileClose(fn)
    End Sub

End Class
