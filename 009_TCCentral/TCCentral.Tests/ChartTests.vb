Imports System.Drawing
Imports System.IO
Imports Nevron.Chart
Imports Nevron.Chart.WinForm
Imports TCCentral

''' <summary>
''' Tests in this collection share the TCCentral window's state, and xUnit runs the tests of one
''' collection one after another.
''' </summary>
<Collection("TCCentral window")>
Public Class ChartTests

    ''' <summary>
    ''' dir is ByRef so each test gets back the folder NewMainWindow set up. A channel 0 reading
    ''' with ambient enabled gives two lines, process and ambient.
    ''' </summary>
    Private Shared Function ChartWithTwoLines(ByRef dir As String) As frmMain
        Dim f = UiRunner.NewMainWindow(dir)
        UiRunner.Reading(f, 0, 75D, 70D)
        ChartDS(0).Enabled = True
        ChartDS(0).Visible = True
        ChartDS(0).Ambient = True
        modChart.LogInterval = 5
        ' The log is started and then stopped, so the chart holds the lines the tests work on.
        f.StartDataLog()
        f.StopDataLog(False)
        f.ChangesMade = False
        f.TabControl1.SelectedIndex = 4
        Return f
    End Function

    ''' <summary>
    ''' Returns true when the chart controller now holds a tool of type T; the mouse-mode items swap
    ''' these tools.
    ''' </summary>
    Private Shared Function Has(Of T As NTool)() As Boolean
        Return ncControl.Controller.Tools.OfType(Of T)().Any()
    End Function

    'Chart menu: zoom in/out and back to default size, the three exclusive mouse modes, the
    'floating cursor, and Apply Changes for the tracked line.
    <Fact>
    Public Sub ChartMenuZoomModesAndCursors()
        UiRunner.Run(Sub()
                         Dim dir As String = Nothing
                         Dim f = ChartWithTwoLines(dir)
                         ' Each zoom step is 5: two steps in reach 110 and one step out gives 105,
                         ' so the projection starts at 100.
                         UiRunner.Click(f, "mtsZoomIn")
                         UiRunner.Click(f, "mtsZoomIn")
                         Assert.Equal(110.0F, ncChart.Projection.Zoom)
                         UiRunner.Click(f, "mtsZoomOut")
                         Assert.Equal(105.0F, ncChart.Projection.Zoom)
                         UiRunner.Click(f, "mtsResetChartSize")
                         UiRunner.Click(f, "mtsResetAxis")
                         Assert.Equal(PredefinedProjection.Orthogonal, ncChart.Projection.PredefinedProjection)

                         UiRunner.Click(f, "mtsMouseZoom")
                         Assert.True(Has(Of NZoomTool)())
                         ' The three mouse modes exclude one another: each click removes the
                         ' previous mode's tool.
                         UiRunner.Click(f, "mtsDataZoom")
                         Assert.True(Has(Of NDataZoomTool)())
                         Assert.False(Has(Of NZoomTool)())
                         UiRunner.Click(f, "mtsPan")
                         Assert.True(Has(Of NOffsetTool)())
                         Assert.False(Has(Of NDataZoomTool)())

                         UiRunner.Click(f, "mtsFloatCursor")
                         Assert.True(Has(Of NDataCursorTool)())
                         Assert.Equal("Floating Cursor", f.lblChannel.Text)

                         Dim chart = UiRunner.Field(Of ToolStripMenuItem)(f, "mtsChart")
                         ' The drop-down is opened first, so the later check that Apply closes it
                         ' means something.
                         chart.ShowDropDown()
                         Dim combo = UiRunner.Field(Of ToolStripComboBox)(f, "cbomtsTrackCursor")
                         ' There is one entry per line, named by channel number and line type.
                         Assert.Equal(New String() {"1-Process", "1-Ambient"}, combo.Items.Cast(Of String)().ToArray())
                         UiRunner.Click(f, "mtsTrackCursor")
                         Assert.True(f.cmsTrackCursor.Checked)
                         Assert.False(f.cmsFloatCursor.Checked)
                         Assert.True(Has(Of NCursorTool)())
                         ' Index 1 is the ambient line, so Apply sets LineIndex to 1 and the label
                         ' shows that line's name.
                         combo.SelectedIndex = 1
                         UiRunner.Click(f, "ApplyChannelNumberToolStripMenuItem")
                         Assert.False(chart.DropDown.Visible)
                         Assert.Equal(1, modChart.LineIndex)
                         Assert.Equal("1-Ambient", f.lblChannel.Text)
                         f.Dispose()
                     End Sub)
    End Sub

    'Configure Axes applies the limits and titles, reading a limit left empty or not a number as 0;
    'Line Options recolours and hides a line.
    <Fact>
    Public Sub ConfigureAxesAndLineOptions()
        UiRunner.Run(Sub()
                         Dim dir As String = Nothing
                         Dim f = ChartWithTwoLines(dir)
                         ' The handler is registered before the click that opens the dialog.
                         UiRunner.OnDialog(Of dlgConfigureChart)(Sub(d)
                                                                    d.txtLeftAxisMin.Text = "-50"
                                                                    d.txtLeftAxisMax.Text = "250"
                                                                    d.txtLeftAxisTitle.Text = "Degrees"
                                                                    d.txtChartTitle.Text = "Kiln run"
                                                                    d.OK_Button.PerformClick()
                                                                End Sub)
                         UiRunner.Click(f, "btnChartAxes")
                         With ncChart.Axis(StandardAxis.PrimaryY)
                             Assert.Equal(-50.0, CDbl(.DimensionScale.CustomMin))
                             Assert.Equal(250.0, CDbl(.DimensionScale.CustomMax))
                             Assert.Equal("Degrees", .Title)
                         End With
                         Assert.Equal("Kiln run", ncControl.Labels(0).Text)
                         ' The left maximum is also saved to the user settings.
                         Assert.Equal(250, Global.My.MySettings.Default.LeftAxisMax)
                         UiRunner.OnDialog(Of dlgConfigureChart)(Sub(d)
                                                                    ' An empty limit and a non-number are both read as
                                                                    ' 0.
                                                                    d.txtLeftAxisMin.Text = ""
                                                                    d.txtRightAxisMax.Text = "abc"
                                                                    d.OK_Button.PerformClick()
                                                                End Sub)
                         UiRunner.Click(f, "btnChartAxes")
                         Assert.Equal(0.0, CDbl(ncChart.Axis(StandardAxis.PrimaryY).DimensionScale.CustomMin))
                         Assert.Equal(0.0, CDbl(ncChart.Axis(StandardAxis.SecondaryY).DimensionScale.CustomMax))

                         UiRunner.OnDialog(Of dlgLines)(Sub(d)
                                                           d.lstChannel.SelectedIndex = 0
                                                           ' The colour is set directly on the dialog rather
                                                           ' than picked.
                                                           d.ProcColor(0) = Color.Purple
                                                           d.chkVisible.Checked = False
                                                           d.OK_Button.PerformClick()
                                                       End Sub)
                         UiRunner.Click(f, "mtsLineOptions")
                         ' The hidden line still receives the new colour.
                         Assert.False(ncLine(0).Visible)
                         Assert.Equal(Color.Purple.ToArgb(), ncLine(0).BorderStyle.Color.ToArgb())
                         f.Dispose()
                     End Sub)
    End Sub

    'Copy Chart To Clipboard puts the chart's image there; Clear empties chart, log and legends.
    <Fact>
    Public Sub CopyToClipboardThenClear()
        UiRunner.Run(Sub()
                         Dim dir As String = Nothing
                         Dim f = ChartWithTwoLines(dir)
                         ' The clipboard is cleared first, so ContainsImage proves that the copy
                         ' put the image there.
                         Clipboard.Clear()
                         UiRunner.Click(f, "CopyToClipboardToolStripMenuItem")
                         Assert.True(Clipboard.ContainsImage())
                         UiRunner.Click(f, "btnChartClear")
                         ' Clear removes every series, empties the data table and blanks the
                         ' legend text.
                         Assert.Equal(0, ncChart.Series.Count)
                         Assert.Equal(0, f.tblData.Rows.Count)
                         Assert.Equal("", UiRunner.Field(Of TextBox)(f, "txtCLegend").Text)
                         f.Dispose()
                     End Sub)
    End Sub

    'File > Export Chart saves the chart as an image of the chosen type.
    <Fact>
    Public Sub ExportChartSavesAnImage()
        UiRunner.Run(Sub()
                         Dim dir As String = Nothing
                         Dim f = ChartWithTwoLines(dir)
                         Dim file = Path.Combine(dir, "chart.bmp")
                         ' The export window is matched by its title; inside it, the type is
                         ' chosen and the file dialog's answer is registered before Save... opens
                         ' that dialog.
                         UiRunner.OnForm(Function(x) x.Text = "Export Chart",
                                         Sub(x)
                                             ' Index 2 is expected to pick BMP, as the format
                                             ' check below requires.
                                             x.Controls.OfType(Of ComboBox)().First().SelectedIndex = 2
                                             UiRunner.OnFileDialog(Nothing, file, 1)
                                             UiRunner.ClickButton(x, "Save...")
                                         End Sub)
                         UiRunner.Click(f, "mtsExportChart")
                         Using img = Image.FromFile(file)
                             ' The saved file's format GUID, not its extension, proves it is a
                             ' BMP; a width over 1 shows it holds a real image.
                             Assert.Equal(Imaging.ImageFormat.Bmp.Guid, img.RawFormat.Guid)
                             Assert.True(img.Width > 1)
                         End Using
                         f.Dispose()
                     End Sub)
    End Sub

End Class
