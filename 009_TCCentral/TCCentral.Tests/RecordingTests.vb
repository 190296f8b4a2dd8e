Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports TCCentral
Imports TCCentral.Wireless

'Runs window tests on one thread that keeps a message loop: the program's default form instances
'(frmMain, its dialogs) belong to the thread that first uses them.
Friend Module UiRunner
    Private _owner As Control
    Private ReadOnly _ready As New ManualResetEvent(False)
    Private ReadOnly _lock As New Object
    Private _uiError As Exception

    'The path of a stand-in under the repository's stubs folder, found upward from the tests' folder.
    Friend Function StubPath(ByVal name As String) As String
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        While Not Directory.Exists(Path.Combine(dir, "stubs"))
            dir = Path.GetDirectoryName(dir.TrimEnd("/"c))
        End While
        Return Path.Combine(dir, "stubs", name)
    End Function

    Friend Sub Run(ByVal body As Action)
        SyncLock _lock
            If _owner Is Nothing Then
                Dim t As New Thread(Sub()
                                        AddHandler Application.ThreadException, Sub(s, e) _uiError = e.Exception
                                        _owner = New Control()
                                        _owner.CreateControl()
                                        Dim h = _owner.Handle
                                        _ready.Set()
                                        Application.Run()
                                    End Sub)
                t.IsBackground = True
                t.SetApartmentState(ApartmentState.STA)
                t.Start()
                _ready.WaitOne()
            End If
        End SyncLock
        Dim err As Exception = Nothing
        _owner.Invoke(New MethodInvoker(Sub()
                                            Try
                                                _uiError = Nothing
                                                body()
                                                If _uiError IsNot Nothing Then err = _uiError
                                            Catch ex As Exception
                                                'an error inside a dialog's own loop is the cause of what fails after it
                                                err = If(_uiError, ex)
                                            End Try
                                        End Sub))
        If err Is Nothing Then err = _uiError
        _uiError = Nothing
        If err IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    Private Function FormsProperty() As PropertyInfo
        Dim forms = GetType(frmMain).Assembly.GetType("My.MyProject").GetProperty("Forms", BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public)
        Return forms.PropertyType.GetProperties().First(Function(p) p.PropertyType Is GetType(frmMain))
    End Function

    Private Function FormsObject() As Object
        Return GetType(frmMain).Assembly.GetType("My.MyProject").GetProperty("Forms", BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Nothing)
    End Function

    'A fresh main window (the default instance the modules use), with its channel and data files
    'in a new folder.
    Friend Function NewMainWindow(ByRef dir As String) As frmMain
        dir = Path.Combine(Path.GetTempPath(), "tcc4_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim old As frmMain = CType(FormsProperty().GetValue(FormsObject()), frmMain)
        If old IsNot Nothing AndAlso modChart.ncControl.Parent IsNot Nothing Then modChart.ncControl.Parent.Controls.Remove(modChart.ncControl)
        FormsProperty().SetValue(FormsObject(), Nothing)
        If modChart.ncControl.IsDisposed Then modChart.ncControl = New Nevron.Chart.WinForm.NChartControl
        With Global.My.MySettings.Default
            .CCPath = dir
            .CCFileName = "Test.ccf"
            .AutoSavePath = Path.Combine(dir, "Untitled.csv")
            .DelimiterIndex = 0
            .IntervalIndex = 0
            .DataPointIndex = 2
        End With
        AutoSave.Enabled = False
        AutoSave.Frequency = 1
        Dim f As frmMain = CType(FormsProperty().GetValue(FormsObject()), frmMain)
        'Shown connects: with no receiver it asks before scanning the ports; the answer is No.
        Dim tm = OnForm(Function(x) x.GetType().Name = "MessageBoxForm", Sub(x) ClickButton(x, "No"))
        f.Show()
        Dim sw = Diagnostics.Stopwatch.StartNew()
        While Not f.SpEventsOk AndAlso sw.ElapsedMilliseconds < 10000
            Application.DoEvents()
            Thread.Sleep(10)
        End While
        tm.Dispose()
        f.ChangesMade = False
        Return f
    End Function

    'Pumps the message loop for a while (timers and modal loops run meanwhile).
    Friend Sub Pump(ByVal ms As Integer)
        Dim sw = Diagnostics.Stopwatch.StartNew()
        While sw.ElapsedMilliseconds < ms
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    'Runs act on the first visible open form that matches, once it shows (a modal loop is running).
    Friend Function OnForm(ByVal match As Func(Of Form, Boolean), ByVal act As Action(Of Form)) As System.Windows.Forms.Timer
        Dim tm As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                    If f.Visible AndAlso match(f) Then
                                        tm.Stop()
                                        tm.Dispose()
                                        Try
                                            act(f)
                                        Catch ex As Exception
                                            'kept for Run to throw; an error let out of a modal loop
                                            'stops the UI thread on Mono, so the form is closed instead
                                            _uiError = If(_uiError, ex)
                                            f.Close()
                                        End Try
                                        Exit For
                                    End If
                                Next
                            End Sub
        tm.Start()
        Return tm
    End Function

    Friend Sub OnDialog(Of T As Form)(ByVal act As Action(Of T))
        OnForm(Function(f) TypeOf f Is T, Sub(f) act(CType(f, T)))
    End Sub

    'Answers the next message box with the button of that text; the box text goes to shown.
    Friend Function OnMessage(ByVal button As String, ByVal shown As List(Of String)) As System.Windows.Forms.Timer
        Return OnForm(Function(f) f.GetType().Name = "MessageBoxForm",
               Sub(f)
                   Dim fi = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                   If shown IsNot Nothing Then shown.Add(CStr(fi.GetValue(f)))
                   ClickButton(f, button)
               End Sub)
    End Function

    Friend Sub ClickButton(ByVal f As Control, ByVal text As String)
        Dim b = AllControls(f).OfType(Of Button)().First(Function(x) x.Text = text)
        b.PerformClick()
    End Sub

    Friend Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Dim list As New List(Of Control)
        For Each k As Control In c.Controls
            list.Add(k)
            list.AddRange(AllControls(k))
        Next
        Return list
    End Function

    'Answers the next file dialog whose title is given with a file name and a filter entry (1-based);
    'the title seen goes to titles when not Nothing and no title is given.
    Friend Sub OnFileDialog(ByVal title As String, ByVal fileName As String, ByVal filterIndex As Integer, Optional ByVal titles As List(Of String) = Nothing)
        OnForm(Function(f) f.GetType().FullName.Contains("DialogForm") AndAlso (title Is Nothing OrElse f.Text = title),
               Sub(f)
                   If titles IsNot Nothing Then titles.Add(f.Text)
                   If fileName Is Nothing Then
                       ClickButton(f, "Cancel")
                       Return
                   End If
                   Dim combos = f.Controls.OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox)).ToList()
                   Dim type = combos.First(Function(c) c.Items.Count > 0 AndAlso c.Items(0).ToString().Contains("(*."))
                   Dim name = combos.First(Function(c) c IsNot type)
                   type.SelectedIndex = filterIndex - 1
                   name.Text = fileName
                   f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
               End Sub)
    End Sub

    Friend Sub Click(ByVal f As frmMain, ByVal name As String)
        Dim fi = GetType(frmMain).GetField("_" & name, BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim item = fi.GetValue(f)
        If TypeOf item Is ToolStripItem Then
            CType(item, ToolStripItem).PerformClick()
        Else
            CType(item, Button).PerformClick()
        End If
    End Sub

    Friend Function Field(Of T)(ByVal f As Object, ByVal name As String) As T
        Dim fi = f.GetType().GetField("_" & name, BindingFlags.Instance Or BindingFlags.NonPublic)
        If fi Is Nothing Then fi = f.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        Return CType(fi.GetValue(f), T)
    End Function

    'Puts a thermocouple (type K) reading on a channel tile, as the receive path does.
    Friend Sub Reading(ByVal f As frmMain, ByVal ch As Integer, ByVal degF As Decimal, ByVal ambF As Decimal)
        f.tcc(ch).DeviceType = WirelessDevices.GetNewDeviceFromTCType("K")
        f.tcc(ch).TCType = "K"
        f.tcc(ch).ProcessValue = degF
        f.tcc(ch).AmbValue = ambF
    End Sub
End Module

<Collection("TCCentral window")>
Public Class RecordingTests

    'Chart tab Start: the dialog picks channel 1 with ambient, °C logging, 1 s, auto-save; one tick
    'later the Data Log and the chart hold two points and the file has the appended row; Stop
    'rewrites the file in the layout Open Data File reads, with the delimiter of its type whatever
    'the saved one (the setting's default is Tab), and it opens again.
    <Fact>
    Public Sub StartRecordingLogsRowsChartsAndAutoSaves()
        UiRunner.Run(Sub()
                         Dim dir As String = Nothing
                         Dim f = UiRunner.NewMainWindow(dir)
                         Dim file = Path.Combine(dir, "rec.csv")
                         Global.My.MySettings.Default.DelimiterIndex = 1
                         UiRunner.Reading(f, 0, 212D, 68D)
                         UiRunner.OnDialog(Of dlgStartLog)(Sub(d)
                                                              d.lstChannel.SetItemChecked(0, True)
                                                              d.lstChannel.SelectedIndex = 0
                                                              d.chkAmbient.Checked = True
                                                              d.cboProcUnits.SelectedItem = Units.Celsius
                                                              d.ProcUnits(0) = Units.Celsius
                                                              d.cboInterval.SelectedIndex = 0
                                                              d.cboDataPoints.SelectedIndex = 0
                                                              d.txtFileName.Text = file
                                                              d.chkAutoSave.Checked = True
                                                              d.OK_Button.PerformClick()
                                                          End Sub)
                         f.TabControl1.SelectedIndex = 4
                         UiRunner.Click(f, "btnChartSS")
                         Assert.Equal(100, modChart.MaxDataPoints)
                         Assert.Equal(New String() {"DataPoint", "LogDate", "LogTime", "1-P °C", "1-A °F"},
                                      f.tblData.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName).ToArray())
                         Assert.Equal(2, modChart.ncChart.Series.Count)
                         UiRunner.Pump(1500)
                         Assert.True(f.tblData.Rows.Count >= 2)
                         Assert.Equal(100D, CDec(f.tblData.Rows(1)(3)))
                         Assert.Equal(68D, CDec(f.tblData.Rows(1)(4)))
                         Assert.True(modChart.ncLine(0).Values.Count >= 2)
                         Dim appended = IO.File.ReadAllLines(file).Last()
                         Assert.StartsWith("1,", appended)
                         UiRunner.Click(f, "btnChartSS")
                         Assert.Equal("Start", UiRunner.Field(Of Button)(f, "btnChartSS").Text)
                         Dim lines = IO.File.ReadAllLines(file)
                         Assert.Equal("Chart Properties", lines(0))
                         Assert.Contains("Interval:,1,Seconds", lines)
                         Assert.Contains("DataPoint,LogDate,LogTime,1-P °C,1-A °F", lines)
                         f.ChangesMade = False
                         Dim recorded = f.tblData.Rows.Count
                         f.tblData.Rows.Clear()
                         Dim shown As New List(Of String)
                         Dim tm = UiRunner.OnMessage("OK", shown)
                         UiRunner.OnFileDialog(Nothing, file, 1)
                         UiRunner.Click(f, "mtsOpen")
                         tm.Dispose()
                         Assert.Empty(shown)
                         Assert.Equal(recorded, f.tblData.Rows.Count)
                         f.Dispose()
                     End Sub)
    End Sub

    'Continuous recording past the number of points (100), with the Data Log never shown: the
    'table keeps its window of points, the grid bound to it follows, and every tick runs through.
    <Fact>
    Public Sub ContinuousRecordingKeepsItsWindow()
        UiRunner.Run(Sub()
                         Dim dir As String = Nothing
                         Dim f = UiRunner.NewMainWindow(dir)
                         UiRunner.Reading(f, 0, 75D, 70D)
                         UiRunner.OnDialog(Of dlgStartLog)(Sub(d)
                                                              d.lstChannel.SetItemChecked(0, True)
                                                              d.btnContinue.Checked = True
                                                              d.cboDataPoints.SelectedIndex = 0
                                                              d.txtFileName.Text = Path.Combine(dir, "rec.csv")
                                                              d.OK_Button.PerformClick()
                                                          End Sub)
                         f.TabControl1.SelectedIndex = 4
                         UiRunner.Click(f, "btnChartSS")
                         UiRunner.Field(Of System.Windows.Forms.Timer)(f, "tmrRTChart").Interval = 20
                         Dim sw = Diagnostics.Stopwatch.StartNew()
                         While AutoSave.DataPointCount < 120 AndAlso sw.ElapsedMilliseconds < 15000
                             UiRunner.Pump(100)
                         End While
                         f.StopDataLog(False)
                         Assert.True(AutoSave.DataPointCount >= 120)
                         Assert.Equal(101, f.tblData.Rows.Count)
                         Assert.Equal(101, f.DataGridView1.Rows.Count)
                         f.Dispose()
                     End Sub)
    End Sub

    'The ambient line is drawn in the ambient colour, not the process colour.
    <Fact>
    Public Sub AmbientSeriesTakesTheAmbientColour()
        UiRunner.Run(Sub()
                         Dim dir As String = Nothing
                         Dim f = UiRunner.NewMainWindow(dir)
                         ChartDS(0).Enabled = True
                         ChartDS(0).Ambient = True
                         ChartDS(0).ProcColor = Color.Red.ToArgb()
                         ChartDS(0).AmbColor = Color.Blue.ToArgb()
                         modChart.LogInterval = 1
                         f.StartDataLog()
                         f.StopDataLog(False)
                         Dim fill = CType(modChart.ncLine(1).FillStyle, Nevron.GraphicsCore.NColorFillStyle)
                         Assert.Equal(Color.Blue.ToArgb(), fill.Color.ToArgb())
                         f.Dispose()
                     End Sub)
    End Sub

    'Auto-save appends on every Frequency-th point, counted from zero, and never when disabled.
    <Fact>
    Public Sub AutoSaveFallsOnEveryFrequencyPoint()
        AutoSave.Frequency = 3
        AutoSave.Enabled = True
        Dim hits = Enumerable.Range(0, 7).Where(Function(n)
                                                     AutoSave.DataPointCount = n
                                                     Return AutoSave.IsTimeToAutoSave()
                                                 End Function).ToArray()
        AutoSave.Enabled = False
        AutoSave.DataPointCount = 2
        Dim whenOff = AutoSave.IsTimeToAutoSave()
        AutoSave.Frequency = 1
        Assert.Equal(New Integer() {2, 5}, hits)
        Assert.False(whenOff)
    End Sub

    'Logged and charted values follow the device's unit conversions.
    <Fact>
    Public Sub DeviceClassesConvertUnits()
        Dim tc = WirelessDevices.GetNewDeviceFromTCType("K")
        Assert.Equal(100D, Math.Round(tc.ConvertDefaultProcessUnits(212D, Units.Celsius), 3))
        Assert.Equal(212D, Math.Round(tc.ConvertProcessUnits(100D, Units.Celsius, Units.Fahrenheit), 3))
        Assert.Equal(10D, Math.Round(tc.ConvertProcessOffset(18D, Units.Fahrenheit, Units.Celsius), 3))
        Dim px = WirelessDevices.GetNewDeviceFromTCType("X")
        Assert.Equal(0.68948D, Math.Round(px.ConvertDefaultProcessUnits(10D, Units.bar), 5))
        Assert.Same(Units.Celsius, Units.FromString("°C"))
    End Sub

End Class
