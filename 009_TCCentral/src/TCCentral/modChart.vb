Imports Nevron.Chart
Imports Nevron.GraphicsCore
Imports Nevron.Chart.WinForm


Namespace TCCentral
Module modChart


    Public WithEvents ncControl As New NChartControl
    Public WithEvents ncChart As NCartesianChart

    ''' <summary>
    ''' The VB upper bound is 96, which gives 97 slots for 48 process plus 48 ambient lines. Lines
    ''' are packed by jj over enabled channels only, so an ncLine index is not a channel number; the
    ''' channel is read back from Tags(CTAG_CH_IDX).
    ''' </summary>
    Public ncLine(96) As NLineSeries ' 48 Thermocouples, 48 RH% and Dewpoint sensors

    Public ncHeader As NLabel

    Public MouseCursorTool As New NCursorTool
    Public DataCursorTool As New NDataCursorTool
    Public AxisScrollTool As New NAxisScrollTool
    Public SelectTool As New NSelectorTool
    Public ZoomTool As New NZoomTool
    Public DataZoomTool As New NDataZoomTool
    Public OffsetTool As New NOffsetTool

    Public WithEvents X_AxisCursor As NAxisCursor
    Public WithEvents LeftY_AxisCursor As NAxisCursor
    Public WithEvents RightY_AxisCursor As NAxisCursor

    Public ChartLegend As New NLegend
    Public DataPoint As NDataPoint
    Public CustomAxis As NAxis

    ''' <summary>
    ''' This is set only at the end of LoadChart. The axis and cursor routines exit while it is
    ''' False.
    ''' </summary>
    Public ChartLoaded As Boolean = False
    Public LineIndex As Integer = 0 'Sensor in Series that is being modified

    Public ChartXStartTime As DateTime

    Public DataDateTime As DateTime
    Public DataPointsBetweenXTicks As Integer
    Public MaxDataPoints As Integer
    Public MaxChartXLabels As Integer
    Public XLabelDPCount As Integer
    Public TotalDPCount As Integer
    Public TrackingCursor As Boolean

    Public LogInterval As Integer = 0
    Public NoDataPoints As Boolean = True
    Public ChartLeftTitleEmOs As Single
    Public ChartRightTitleEmOs As Single

    'Data array sub-script constants
    Public Const YAXIS_C As Integer = 0
    Public Const YAXIS_F As Integer = 1

    'Data Tag constants (tag(x) used throughout chart callback and click procedures
    Public Const CTAG_HT As Integer = 0     'Harp "H" or Thermocouple "T"
    Public Const CTAG_PA As Integer = 1     'Process or Ambient
    Public Const CTAG_CH_IDX As Integer = 2 'ChartDS(x) subscript
    Public Const CTAG_UNITS As Integer = 3  'The measurement units
    ''' <summary>
    ''' Tag values are stored as strings. CTAG_LR is compared against exactly "Left" and "Right",
    ''' CTAG_CH_IDX holds the zero-based channel as text, and CTAG_PA holds "Process" or "Ambient".
    ''' </summary>
    Public Const CTAG_LR As Integer = 4     'Left or Right axis assignment

    Public Sub LoadChart()


        'Set the maximum number of labels that will
        'be displayed on the x-axis.  This determines
        'the number of data points between labels.
        MaxChartXLabels = 5
        ' The result rounds to even on assignment. For example, MaxDataPoints 100 gives 20 points
        ' between X labels. MaxDataPoints must be set before LoadChart, because the X axis tick
        ' spacing below uses this value.
        DataPointsBetweenXTicks = MaxDataPoints / MaxChartXLabels

        'Initialize the chart
        ncChart = ncControl.Charts(0)

        With ncControl
            'Clear the legend panel
            .Legends.Clear()

            ' Set background style
            With .BackgroundStyle
                .FillStyle = New Nevron.GraphicsCore.NGradientFillStyle(GradientStyle.Horizontal, GradientVariant.Variant2, Color.Ivory, Color.Khaki)
            End With

            .Settings.RenderDevice = RenderDevice.GDI
            .Padding = New Padding(5)
            .Dock = DockStyle.Fill

            'Add default legend
            .Panels.Add(ChartLegend)
            .ContextMenuStrip = frmMain.cmsChart

            ' Set controller tools
            .Controller.Tools.Clear()

            'Add the header label.
            ncHeader = .Labels.AddHeader(ChartTitle)

        End With

        With ncHeader
            .TextStyle.FontStyle = New Nevron.GraphicsCore.NFontStyle("Arial", 16)
            .TextStyle.FillStyle = New Nevron.GraphicsCore.NColorFillStyle(Color.Navy)
            .TextStyle.ShadowStyle.Type = ShadowType.Solid
            .TextStyle.ShadowStyle.Color = Color.LemonChiffon
            .ContentAlignment = ContentAlignment.BottomCenter
            ' The header sits horizontally centred at 50%, with its bottom edge anchored 2% from
            ' the top.
            .Location = New NPointL(New NLength(50, NRelativeUnit.ParentPercentage), New NLength(2, NRelativeUnit.ParentPercentage))
        End With

        With ncChart
            ' Add default range selection
            .RangeSelections.Add(New NRangeSelection)

            'Set the projection to be aligned to the screen
            .Projection.SetPredefinedProjection(PredefinedProjection.Orthogonal)

            'Set fixed chart bounds
            .BoundsMode = BoundsMode.Stretch
            ' The plot spans 10%..85% of the width and 10%..87% of the height, and ResetChartSize
            ' restores the same geometry.
            .Location = New NPointL(New NLength(10, NRelativeUnit.ParentPercentage), New NLength(10, NRelativeUnit.ParentPercentage))
            .Size = New NSizeL(New NLength(75, NRelativeUnit.ParentPercentage), New NLength(77, NRelativeUnit.ParentPercentage))

            'Hide the walls
            .Wall(ChartWallType.Floor).Width = 0
            .DisplayOnLegend = ChartLegend

            'Customize left axis
            With .Axis(StandardAxis.PrimaryY)
                .Title = "Temperature/RH"
                .SetMinorShowAtWall(ChartWallType.Back, False)
                .ScaleMode = AxisScaleMode.Dimension


                'Enable visible axis
                .Visible = True

                'Set y-values label/tick step
                With .DimensionScale
                    .NumberOfDataPointsBetweenLabels = 1
                    .NumberOfDataPointsBetweenTicks = 1
                    .AutoLabels = False
                    .MinorTickCount = 4
                End With
            End With

            'Customize right axis
            With .Axis(StandardAxis.SecondaryY)
                .Title = "RH"
                .SetMinorShowAtWall(ChartWallType.Back, False)
                .ScaleMode = AxisScaleMode.Dimension

                'Enable visible axis
                .Visible = True

                With .DimensionScale
                    .NumberOfDataPointsBetweenLabels = 1
                    .NumberOfDataPointsBetweenTicks = 1
                    .AutoLabels = False
                    .MinorTickCount = 4
                End With
            End With

            'Customize X axis
            With .Axis(StandardAxis.PrimaryX)
                .Title = "Time"
                .TitleTextStyle.Offset = New NPointL(0, 40)
                .Visible = True
                .ScaleMode = AxisScaleMode.Dimension
                .DateTimeScale.AutoLabels = False
                .SetMajorShowAtWall(ChartWallType.Back, True)
                With .DimensionScale
                    .AutoLabels = False
                    .NumberOfDataPointsBetweenLabels = DataPointsBetweenXTicks
                    .NumberOfDataPointsBetweenTicks = DataPointsBetweenXTicks
                    .DisplayDataPointsBetweenTicks = False
                    .MinorTickCount = 9
                End With
            End With
        End With

        ' Clear and initialize legend.
        With ChartLegend
            .Mode = LegendMode.Automatic
            .SetPredefinedLegendStyle(PredefinedLegendStyle.Right)
        End With

        LoadCursors()

        'Add the chart to the chart control.

        frmMain.Panel4.Controls.Add(ncControl)

        'Refresh the chart control.
        ncControl.Refresh()

        ChartLoaded = True

    End Sub

    Public Sub LoadCursors()

        ' The X cursor is drawn across the primary Y range, and each Y cursor is drawn across the
        ' X range.
        X_AxisCursor = New Nevron.Chart.NAxisCursor
        With X_AxisCursor
            .BeginEndAxis = StandardAxis.PrimaryY
            .AxisValueSnapMode = Nevron.Chart.AxisValueSnapMode.None
            .SynchronizeOnMouseAction = MouseAction.Down Or MouseAction.Move
        End With
        RightY_AxisCursor = New Nevron.Chart.NAxisCursor
        With RightY_AxisCursor
            .BeginEndAxis = StandardAxis.PrimaryX
            .AxisValueSnapMode = Nevron.Chart.AxisValueSnapMode.None
            .SynchronizeOnMouseAction = MouseAction.Down Or MouseAction.Move
        End With
        LeftY_AxisCursor = New Nevron.Chart.NAxisCursor
        With LeftY_AxisCursor
            .BeginEndAxis = StandardAxis.PrimaryX
            .AxisValueSnapMode = Nevron.Chart.AxisValueSnapMode.None
            .SynchronizeOnMouseAction = MouseAction.Down Or MouseAction.Move
        End With

        With ncChart.Axis(StandardAxis.PrimaryX).Cursors

            .Clear()
            .Add(X_AxisCursor)

        End With

        With ncChart.Axis(StandardAxis.PrimaryY).Cursors

            .Clear()
            .Add(LeftY_AxisCursor)

        End With

        With ncChart.Axis(StandardAxis.SecondaryY).Cursors

            .Clear()
            .Add(RightY_AxisCursor)

        End With

        ncChart.Axis(StandardAxis.Depth).Cursors.Clear()

        ncChart.Axis(StandardAxis.PrimaryX).EnableAxisScrolling = True
        ncChart.Axis(StandardAxis.PrimaryY).EnableAxisScrolling = True
        ncChart.Axis(StandardAxis.SecondaryY).EnableAxisScrolling = True

        ' This replaces all tools with scroll and select only; zoom, pan and cursor tools are
        ' added later by the toggle routines.
        With ncControl.Controller.Tools
            .Clear()
            .Add(AxisScrollTool)
            .Add(SelectTool)
        End With

    End Sub

    Public Sub SetChartTitle(ByVal title As String)
        ' This relies on the header being label 0, as LoadChart adds it.
        ncControl.Labels(0).Text = title
    End Sub

    Public Sub SetLeftAxisLimits(ByVal min As Integer, ByVal max As Integer)
        ' Specify the NAxis object.
        Dim temp, inc, count As Integer
        Dim temps As String = max.ToString
        If Not ChartLoaded Then Exit Sub

        With ncChart.Axis(StandardAxis.PrimaryY)

            .ScaleMode = AxisScaleMode.Dimension

            'Clear existing labels first
            .Labels.Clear()

            'Specify the new axis start (minimum value), end (maximum value) and step (value increment) labels.
            With .DimensionScale
                .UseCustomMax = True
                .UseCustomMin = True
                .DisplayDataPointsBetweenTicks = False

                .CustomMin = min
                .CustomMax = max

                ' Assigning to an Integer rounds to even. The 11 labels run min + k*step, so they
                ' reach max only when the span is a multiple of 10. Example: 0..100 gives step 10
                ' and labels 0..100, while 0..25 gives step 2 (2.5 rounds down to 2) and labels
                ' 0..20.
                .NumberOfDataPointsBetweenLabels = (max - min) / 10
                .NumberOfDataPointsBetweenTicks = (max - min) / 10

                temp = min
                inc = .NumberOfDataPointsBetweenLabels
            End With

            'Add labels to the primary Y axis.
            With .Labels
                .Clear()

                For count = 0 To 10
                    .Add(temp.ToString)
                    temp = temp + inc
                Next
            End With

        End With

        ' This rebuilds the labels and title offset from CustomMin and the step, so both must be
        ' assigned above before this call.
        SetLeftAxisUnits(1)

        LeftAxis.Max = max
        LeftAxis.Min = min
        ncControl.Refresh()
    End Sub

    Public Sub SetRightAxisLimits(ByVal min As Integer, ByVal max As Integer)

        'Set the maximum value for the secondary Y axis.

        'Specify the NAxis object.
        If Not ChartLoaded Then Exit Sub
        Dim temp As Integer
        Dim inc As Object
        Dim count As Integer
        With ncChart.Axis(StandardAxis.SecondaryY)

            .ScaleMode = AxisScaleMode.Dimension

            'Clear existing labels first
            .Labels.Clear()

            'Specify the new axis start (minimum value), end (maximum value) and step (value increment) labels.
            With .DimensionScale
                .UseCustomMax = True
                .UseCustomMin = True
                .DisplayDataPointsBetweenTicks = False
                .CustomMin = min
                .CustomMax = max
                .NumberOfDataPointsBetweenLabels = (max - min) / 10
                .NumberOfDataPointsBetweenTicks = (max - min) / 10

                temp = min
                inc = .NumberOfDataPointsBetweenLabels
            End With

            'Add labels to the secondary Y axis.
            With .Labels
                .Clear()
                For count = 0 To 10
                    .Add(temp.ToString)
                    temp = temp + inc
                Next
            End With
        End With

        SetRightAxisUnits(1)

        RightAxis.Max = max
        RightAxis.Min = min
        ncControl.Refresh()
    End Sub

    Public Sub SetLeftAxisUnits(ByVal CF As Integer)
        Dim temp, ii, inc, c, maxlen, count As Integer
        maxlen = 0
        count = 0
        If Not ChartLoaded Then Exit Sub
        ncChart.Axis(StandardAxis.PrimaryY).Title = LeftAxis.Title

        With ncChart.Axis(StandardAxis.PrimaryY)

            'Specify the start (minimum value) and the step (value increment)
            With .DimensionScale
                temp = .CustomMin
                inc = .NumberOfDataPointsBetweenLabels
            End With

            'Add labels to the primary Y axis.
            With .Labels
                .Clear()
                For ii = 0 To 10
                    c = temp
                    ' Length counts every character, including a minus sign, so "-40" counts as 3.
                    If c.ToString.Length > maxlen Then
                        maxlen = c.ToString.Length '  Find maximum string length for Title alignment purposes
                    End If
                    .Add(c.ToString)
                    temp = temp + inc
                Next
            End With

            'The following lines calculate the offset from the left axis so that the
            'Left Axis Title won't collide with the Y axis; magic numbers tweaked
            'until the title(s) fit into the window when scaled.  Basically it looks
            'at the lengths of the strings on the left axis labels; if "1000" it will
            'move it over more than if the values were "100".

            ' Find number of em spaces over to move Y axis (dist = maxlen * .emsize * -.7 + -1)

            ChartLeftTitleEmOs = .TextStyle.FontStyle.EmSize.Value * 7 / 10
            ' Worked example for EmSize 10 and a longest label "1000" (4 characters): 10*0.7 = 7,
            ' then 7*4*-1-1 = -29. A negative value moves the title further left.
            ChartLeftTitleEmOs = ChartLeftTitleEmOs * maxlen * -1 - 1
            FixAxisTitles()

        End With
        UpdateCoordinates()    ' Keep cursor values synched
        ncControl.Refresh()
    End Sub

    Public Sub SetRightAxisUnits(ByVal CF As Integer)
        Dim temp, ii, inc, c, maxlen, count As Integer
        maxlen = 0
        count = 0
        If Not ChartLoaded Then Exit Sub
        ncChart.Axis(StandardAxis.SecondaryY).Title = RightAxis.Title

        With ncChart.Axis(StandardAxis.SecondaryY)

            'Specify the start (minimum value) and the step (value increment)
            With .DimensionScale
                temp = .CustomMin
                inc = .NumberOfDataPointsBetweenLabels
            End With

            'Add labels to the secondary Y axis.
            With .Labels
                .Clear()
                For ii = 0 To 10
                    c = temp
                    If c.ToString.Length > maxlen Then
                        maxlen = c.ToString.Length
                    End If
                    .Add(c.ToString)
                    temp = temp + inc
                Next

            End With

            'The following lines calculate the offset from the right axis so that the
            'Right Axis Title won't collide with the Y axis; magic numbers tweaked
            'until the title(s) fit into the window when scaled.  Basically it looks
            'at the lengths of the strings on the right axis labels; if "1000" it will
            'move it over more than if the values were "100".

            ChartRightTitleEmOs = .TextStyle.FontStyle.EmSize.Value * 7 / 10
            ' This mirrors the left side with the sign positive. For EmSize 10 and 4 characters
            ' the result is +29, moving the title right.
            ChartRightTitleEmOs = ChartRightTitleEmOs * maxlen * 1 + 1

            FixAxisTitles()

        End With

        UpdateCoordinates()    ' Keep cursor values synched
        ncControl.Refresh()
    End Sub

    Public Sub FixAxisTitles()

        'The following lines calculate the offset from the right axis so that the
        'Right Axis Title won't collide with the other Y axis; magic numbers tweaked
        'until the title fits into the window when scaled.
        Dim offset As Integer = 0

        ' The routine does nothing until ControlsLoaded is set. Offsets computed earlier only take
        ' effect on the next call after that.
        If Not ControlsLoaded Then Exit Sub

        With ncChart.Axis(StandardAxis.PrimaryY)
            ' The division by -100 is rounded into an Integer. Example: an 800-pixel-wide control
            ' gives -8, so with -29 from the labels the title x offset is -37.
            offset = (ncControl.Size.Width / -100)
            .TitleTextStyle.Offset = New NPointL(offset + ChartLeftTitleEmOs, 40)
        End With

        With ncChart.Axis(StandardAxis.SecondaryY)

            offset = (ncControl.Size.Width / 100)
            .TitleTextStyle.Offset = New NPointL(offset + ChartRightTitleEmOs, 40)
        End With

        ncControl.Refresh()
    End Sub

    Public Sub ncControl_MouseDown(ByVal sender As Object, _
                               ByVal e As System.Windows.Forms.MouseEventArgs) Handles ncControl.MouseDown

        Dim T As String
        Dim hitResults As NHitTestResult
        Dim frm As frmMain = frmMain

        ' Only a left click in tracking-cursor mode selects a line.
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
        If Not frm.cmsTrackCursor.Checked Then Exit Sub

        hitResults = ncControl.HitTest(e.X, e.Y)
        T = ""

        If hitResults.ChartElement = ChartElement.DataPoint Then
            LineIndex = hitResults.Series.Id
            ' The stored channel is zero-based, and +1 turns it into the number shown to the user.
            ' Val returns 0 for non-numeric text.
            T = (Val(ncLine(LineIndex).Tags(CTAG_CH_IDX)) + 1).ToString
            frm.lblChannel.Text = T + "-" + ncLine(LineIndex).Tags(CTAG_PA)
        End If
        ncControl.Refresh()
    End Sub

    Public Sub ncControl_MouseMove(ByVal sender As Object, _
                              ByVal e As System.Windows.Forms.MouseEventArgs) Handles ncControl.MouseMove

        Dim T As String
        Dim hitResults As NHitTestResult
        Dim frm As frmMain = frmMain

        ' Hover selection applies only in floating-cursor mode with data present; tracking mode
        ' selects on MouseDown instead.
        If frm.cmsTrackCursor.Checked Then Exit Sub
        If Not frm.cmsFloatCursor.Checked Then Exit Sub
        ' With no data points there is nothing to hit-test, so the handler returns.
        If TotalDPCount = 0 Then Exit Sub

        hitResults = ncControl.HitTest(e.X, e.Y)
        T = ""

        If hitResults.ChartElement = ChartElement.DataPoint Then
            LineIndex = hitResults.Series.Id
            T = (Val(ncLine(LineIndex).Tags(CTAG_CH_IDX)) + 1).ToString
            frm.lblChannel.Text = T + "-" + ncLine(LineIndex).Tags(CTAG_PA)
        ElseIf frm.cmsFloatCursor.Checked Then
            frm.lblChannel.Text = "Floating Cursor"
        End If
    End Sub

    Public Sub UpdateCoordinates()
        Dim my_str1, my_str2, my_str3 As String
        Dim dp1 As Integer
        Dim my_num1 As Double
        Dim min1, max1 As Single
        Dim my_num2 As Double

        If Not ChartLoaded Then Exit Sub
        ' The X cursor is clamped to 0..TotalDPCount before it is converted to a point number and
        ' a time.
        If X_AxisCursor.Value < 0 Then X_AxisCursor.SetValue(0)
        If X_AxisCursor.Value > TotalDPCount Then
            X_AxisCursor.SetValue(TotalDPCount)
        End If

        If NoDataPoints Then
            frmMain.lblCursorX.Text = ""
            frmMain.lblCursorPoint.Text = ""
        Else
            If X_AxisCursor.Value = 0 Then
                dp1 = 0
            Else
                dp1 = CInt(X_AxisCursor.Value)
            End If
            'The following adjusts the cursor location coordinates to account for
            'the log interval (if the Interval = 10 seconds, Point 4 will be at
            'time = 40 seconds (CursorPos * LogInt))
            my_str3 = Format((dp1 * LogInterval), "###")
            If my_str3 = "" Then my_str3 = "0"
            With ChartXStartTime
                frmMain.lblCursorX.Text = .AddSeconds(CDbl(my_str3)).ToShortDateString & " " _
                    & .AddSeconds(CDbl(my_str3)).ToLongTimeString
            End With
            If Val(my_str3) >= 0 Then
                frmMain.lblCursorPoint.Text = "Point " & dp1.ToString
            End If
        End If

        min1 = CSng(ncChart.Axis(StandardAxis.PrimaryY).DimensionScale.CustomMin)
        max1 = CSng(ncChart.Axis(StandardAxis.PrimaryY).DimensionScale.CustomMax)
        ' CInt rounds the left reading to a whole number before formatting, so the left readout
        ' always ends in ".0" while the right one keeps its decimal. For example, 23.6 shows
        ' "24.0" on the left and "23.6" on the right. The "####.0" format also drops the leading
        ' zero, so 0.4 shows ".4".
        my_num1 = CInt(LeftY_AxisCursor.Value)
        If my_num1 < min1 Then my_num1 = min1
        If my_num1 > max1 Then my_num1 = max1
        my_str1 = Format(my_num1, "####.0")

        min1 = CSng(ncChart.Axis(StandardAxis.SecondaryY).DimensionScale.CustomMin)
        max1 = CSng(ncChart.Axis(StandardAxis.SecondaryY).DimensionScale.CustomMax)
        my_num2 = RightY_AxisCursor.Value
        If my_num2 < min1 Then my_num2 = min1
        If my_num2 > max1 Then my_num2 = max1
        my_str2 = Format(my_num2, "####.0")


        ' In tracking mode only the readout for the selected line's axis is shown; the other
        ' readout is blanked.
        If TrackingCursor Then
            If ncLine(LineIndex).Tags(CTAG_LR) = "Right" Then
                frmMain.lblCursorY.Text = ""
                frmMain.lblPercent.Text = my_str2
            Else
                frmMain.lblPercent.Text = ""
                frmMain.lblCursorY.Text = my_str1
            End If
        Else
            frmMain.lblCursorY.Text = my_str1
            frmMain.lblPercent.Text = my_str2
        End If
    End Sub

    Public Sub AddChartData()
        Dim my_nDPs, i, jj, max_cht_lbls As Integer
        Dim my_dt As Date

        ' This is Static, so it persists across calls and counts the refreshes skipped since the
        ' last redraw.
        Static tally As Object = 0 'Added to reduce screen flicker/delay during fast scans

        MaxChartXLabels = 5
        DataPointsBetweenXTicks = MaxDataPoints / MaxChartXLabels
        my_nDPs = CInt(MaxDataPoints / DataPointsBetweenXTicks + 1)
        ' The label count is fixed at 6, which is one label at each end of five intervals. Once 6
        ' labels exist, the block further down rewrites them all on every call.
        my_nDPs = 6 'Temporary override fix!
        'Shift existing lines left to make room for new data
        jj = 0
        ' The shift loop walks ncLine in the same order as the add loop below: for each enabled
        ' channel, its process line and then its ambient line. Keeping that order means the tags
        ' rewritten here land on the line that receives that channel's data.
        If TotalDPCount = MaxDataPoints Then
            For i = 0 To 47
                If ChartDS(i).Enabled Then
                    If ncLine(jj).Values.Count >= (MaxDataPoints + 1) Then
                        ncLine(jj).RemoveDataPointAt(0)
                        ' LineIndex is taken from Series.Id in the mouse handlers and used
                        ' directly as an ncLine subscript, so each series' Id must equal its
                        ' position in ncLine.
                        ncLine(jj).Id = jj
                        If ChartDS(i).PlotProcLeftAxis = True Then
                            ncLine(jj).Tags(CTAG_LR) = "Left"
                        Else
                            ncLine(jj).Tags(CTAG_LR) = "Right"
                        End If
                        If frmMain.tcc(i).TCType = "H" Then
                            ncLine(jj).Tags(CTAG_HT) = "H"
                        Else
                            ncLine(jj).Tags(CTAG_HT) = "T"
                        End If
                        ncLine(jj).Tags(CTAG_PA) = "Process"
                        ncLine(jj).Tags(CTAG_CH_IDX) = i.ToString
                        jj = jj + 1
                    End If
                    If ChartDS(i).Ambient AndAlso ncLine(jj).Values.Count >= (MaxDataPoints + 1) Then
                        ncLine(jj).RemoveDataPointAt(0)
                        ncLine(jj).Id = jj
                        If ChartDS(i).PlotAmbLeftAxis = True Then
                            ncLine(jj).Tags(CTAG_LR) = "Left"
                        Else
                            ncLine(jj).Tags(CTAG_LR) = "Right"
                        End If
                        ncLine(jj).Tags(CTAG_HT) = "T"
                        ncLine(jj).Tags(CTAG_PA) = "Ambient"
                        ncLine(jj).Tags(CTAG_CH_IDX) = i.ToString
                        jj = jj + 1
                    End If
                End If
            Next i
        End If

        ' Add new data to chart

        jj = 0
        For i = 0 To 47
            If ChartDS(i).Enabled Then
                Dim Device As TCCentral.Wireless.IDevice = frmMain.tcc(i).DeviceType
                If Device IsNot Nothing Then
                    ' ===================== If specific device =========================
                    Dim ProcessUnits As TCCentral.Wireless.Units = frmMain.tcc(i).LoggingProcessUnits
                    ' When a device is assigned, the process value is converted into the channel's
                    ' logging units; otherwise the raw value is plotted.
                    DataPoint(DataPointValue.X) = Device.ConvertDefaultProcessUnits(frmMain.tcc(i).ProcessValue, ProcessUnits)
                Else
                    ' ================= If NONE "Device" type assigned =================
                    DataPoint(DataPointValue.X) = frmMain.tcc(i).ProcessValue
                End If

                ncLine(jj).AddDataPoint(DataPoint)
                ' ProcColor holds an ARGB integer, and it is reapplied on every point so colour
                ' changes take effect on the next reading.
                ncLine(jj).BorderStyle.Color = Color.FromArgb(ChartDS(i).ProcColor)
                jj = jj + 1
                If ChartDS(i).Ambient Then
                    If Device IsNot Nothing Then
                        ' ===================== If specific device =========================
                        Dim AmbientUnits As TCCentral.Wireless.Units = frmMain.tcc(i).LoggingAmbientUnits
                        DataPoint(DataPointValue.X) = Device.ConvertDefaultAmbientUnits(frmMain.tcc(i).AmbValue, AmbientUnits)
                    Else
                        ' ================= If NONE "Device" type assigned =================
                        DataPoint(DataPointValue.X) = frmMain.tcc(i).AmbValue
                    End If

                    ncLine(jj).AddDataPoint(DataPoint)
                    ncLine(jj).BorderStyle.Color = Color.FromArgb(ChartDS(i).AmbColor)
                    jj = jj + 1
                End If
            End If
        Next i

        ' Resize axis label values
        ' If all labels are filled, scroll time
        max_cht_lbls = ncChart.Axis(StandardAxis.PrimaryX).Labels.Count
        ' A new time label is added only when XLabelDPCount has cycled back to 0, which happens
        ' once every DataPointsBetweenXTicks points. The first label fixes ChartXStartTime; later
        ' labels use start + TotalDPCount*LogInterval. Example: 20 points at 10 s gives start +
        ' 200 s.
        If max_cht_lbls < my_nDPs AndAlso XLabelDPCount = 0 Then
            ' If not at MaxDataPoints, fill StringArray.  If at MaxDataPoints, increment the x label to account
            ' for shift in data on chart.
            If ncChart.Axis(StandardAxis.PrimaryX).Labels.Count = 0 Then
                my_dt = DataDateTime
                ChartXStartTime = my_dt
            Else
                my_dt = ChartXStartTime.AddSeconds(CDbl(TotalDPCount * LogInterval))
            End If
            ncChart.Axis(StandardAxis.PrimaryX).Labels.Add(my_dt.ToLongTimeString & ControlChars.NewLine & my_dt.ToShortDateString)
        End If
        ' When the axis is full, labels are re-anchored so the first label sits
        ' MaxDataPoints*LogInterval seconds before the newest reading. Example: 100 points at 10 s
        ' puts it 1000 s back, with labels every 200 s (20*10).
        If max_cht_lbls = my_nDPs Then
            With ncChart.Axis(StandardAxis.PrimaryX)
                ChartXStartTime = DataDateTime.AddSeconds(CDbl(-MaxDataPoints * LogInterval))
                .Labels.Item(0) = ChartXStartTime.ToLongTimeString & ControlChars.NewLine & ChartXStartTime.ToShortDateString
                For i = 1 To max_cht_lbls - 1
                    my_dt = ChartXStartTime.AddSeconds(CDbl(DataPointsBetweenXTicks * i * LogInterval))
                    .Labels.Item(i) = my_dt.ToLongTimeString & ControlChars.NewLine & my_dt.ToShortDateString
                Next i
            End With
        End If

        ' XLabelDPCount cycles through 0..DataPointsBetweenXTicks-1 and paces when labels are
        ' added.
        XLabelDPCount = XLabelDPCount + 1
        If XLabelDPCount >= DataPointsBetweenXTicks Then XLabelDPCount = 0

        'Updates data cursor value on chart when line is selected

        With frmMain
            If .cmsFloatCursor.Checked Or .cmsTrackCursor.Checked Then
                UpdateCoordinates()
            End If
        End With

        ' Tally logic to reduce display refresh logic according to log interval and channels

        If jj <= 4 Or LogInterval >= 5 Or TotalDPCount < 5 Then
            ' If not lots of channels OR not fast log OR just starting scan then always refresh
            ncControl.Refresh()
        Else
            ' If lots of channels AND fast log, then only refresh every 5th time
            tally += 1
            If tally >= 5 Then
                tally = 0
                ncControl.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles all three cursors. The SetValue calls below can raise ValueChanged on cursors this
    ''' same sub handles, and the static Reentrancy flag makes those nested calls return at once.
    ''' Every exit taken after the flag is set must clear it, or the handler stops responding for
    ''' good.
    ''' </summary>
    Public Sub X_AxisCursor_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles X_AxisCursor.ValueChanged, LeftY_AxisCursor.ValueChanged, RightY_AxisCursor.ValueChanged

        ' I think this is a Nevron Bug; it calls this sub twice for each change to a cursor.
        ' Need every other one

        Dim dp1 As Integer
        Dim dpoint1 As NDataPoint
        Dim my_val As Integer
        Static Reentrancy As Boolean

        ' LineIndex starts at 0, so the first line counts as selected until a data point is
        ' clicked.
        If LineIndex < 0 Then Exit Sub  ' No lines selected - exit
        If Reentrancy Then
            Exit Sub
        End If

        ' In floating mode both Y cursors are made to follow the mouse again. This undoes the
        ' Up-only sync that tracking mode sets below.
        If Not TrackingCursor Then
            RightY_AxisCursor.SynchronizeOnMouseAction = MouseAction.Down Or MouseAction.Move
            LeftY_AxisCursor.SynchronizeOnMouseAction = MouseAction.Down Or MouseAction.Move
            UpdateCoordinates()
            Exit Sub
        End If

        Reentrancy = True

        'Work out just how close the X_Axis cursor is to actual x value (on Scatter plot with constant
        'x increment, and it's just for display purposes)
        dp1 = CInt(X_AxisCursor.Value)
        If TotalDPCount = 0 Then
            Reentrancy = False
            Exit Sub
        End If

        ' The clamp keeps the index passed to ComposeDataPoint within 0..TotalDPCount-1.
        If dp1 >= TotalDPCount Then dp1 = TotalDPCount - 1
        If dp1 < 0 Then dp1 = 0


        If ncLine(LineIndex).Visible Then
            dpoint1 = ncLine(LineIndex).ComposeDataPoint(dp1)
            ' CInt rounds to even, so 22.5 becomes 22 and 23.5 becomes 24.
            my_val = CInt(dpoint1(DataPointValue.X))

            'For scatter plots set Y axis cursor(s) to the same value as follows:
            If ncLine(LineIndex).Tags(CTAG_LR) = "Left" Then     ' Y1 axis line
                ' The other axis's cursor is parked at 0 and synced only on mouse up, so mouse
                ' moves don't drag it away from the tracked value.
                RightY_AxisCursor.SetValue(0)  ' Snap right cursor to zero (keep apart)
                RightY_AxisCursor.SynchronizeOnMouseAction = MouseAction.Up
                With ncChart.Axis(StandardAxis.PrimaryY).DimensionScale
                    my_val = CInt(dpoint1(DataPointValue.X))
                    frmMain.lblCursorY.Text = my_val.ToString
                    LeftY_AxisCursor.SetValue(my_val)
                End With
            Else                                                   ' Y2 axis line
                LeftY_AxisCursor.SetValue(0)
                LeftY_AxisCursor.SynchronizeOnMouseAction = MouseAction.Up
                With ncChart.Axis(StandardAxis.SecondaryY).DimensionScale
                    my_val = CInt(dpoint1(DataPointValue.X))
                    frmMain.lblPercent.Text = my_val.ToString
                    RightY_AxisCursor.SetValue(my_val)
                End With
            End If
        End If

        UpdateCoordinates()
        Reentrancy = False

    End Sub

    Public Sub ClearChart()
        ncChart.Series.Clear()
        ncChart.Axis(StandardAxis.PrimaryX).Labels.Clear()
        ncControl.Refresh()
    End Sub

    Public Sub ZoomIn()
        ' Zoom changes by 5 per call, with no limit applied here.
        ncChart.Projection.Zoom += 5
        ncControl.Refresh()
    End Sub

    Public Sub ZoomOut()
        ncChart.Projection.Zoom -= 5
        ncControl.Refresh()
    End Sub

    Public Sub ResetAxis()

        With ncControl.Charts(0)
            .Axis(StandardAxis.PrimaryX).Ruler.PagingMode = RulerPagingMode.ClassicMode
            .Axis(StandardAxis.PrimaryY).Ruler.PagingMode = RulerPagingMode.ClassicMode
            .Axis(StandardAxis.SecondaryY).Ruler.PagingMode = RulerPagingMode.ClassicMode
            .Axis(StandardAxis.Depth).Ruler.PagingMode = RulerPagingMode.ClassicMode
        End With

        ncControl.Refresh()
    End Sub

    Public Sub DataZoom(ByVal Enable As Boolean)
        ncChart.Axis(StandardAxis.PrimaryX).EnableAxisScrolling = True
        ncChart.Axis(StandardAxis.PrimaryY).EnableAxisScrolling = True
        With ncControl.Controller.Tools
            If Enable Then
                .Add(DataZoomTool)
                .Add(SelectTool)
            Else
                If .Contains(DataZoomTool) Then
                    .Remove(DataZoomTool)
                End If
            End If
        End With
        ncControl.Refresh()
    End Sub

    Public Sub MouseZoom(ByVal Enable As Boolean)

        With ncControl.Controller.Tools
            If Enable Then
                .Add(ZoomTool)
            Else
                If .Contains(ZoomTool) Then
                    .Remove(ZoomTool)
                End If
            End If
        End With
        ncControl.Refresh()
    End Sub

    ''' <summary>
    ''' Floating mode drops MouseCursorTool but keeps DataCursorTool, and disabling it sends all
    ''' cursors back to 0.
    ''' </summary>
    Public Sub FloatingDataCursor(ByVal Enable As Boolean)

        With ncControl.Controller.Tools
            If Enable Then
                If .Contains(MouseCursorTool) Then
                    .Remove(MouseCursorTool)
                End If
                If Not .Contains(DataCursorTool) Then
                    .Add(DataCursorTool)
                End If
                TrackingCursor = False
            Else
                If .Contains(DataCursorTool) Then
                    .Remove(DataCursorTool)
                End If

                TrackingCursor = False
                LeftY_AxisCursor.SetValue(0)
                RightY_AxisCursor.SetValue(0)
                X_AxisCursor.SetValue(0)

            End If
        End With
        ncControl.Refresh()
    End Sub

    Public Sub TrackingDataCursor(ByVal Enable As Boolean)

        With ncControl.Controller.Tools
            If Enable Then
                If Not .Contains(MouseCursorTool) Then
                    .Add(MouseCursorTool)
                End If
                If Not .Contains(DataCursorTool) Then
                    .Add(DataCursorTool)
                End If
                TrackingCursor = True
            Else
                If .Contains(DataCursorTool) Then
                    .Remove(DataCursorTool)
                End If

                TrackingCursor = False
                LeftY_AxisCursor.SetValue(0)
                X_AxisCursor.SetValue(0)

            End If
        End With
        ncControl.Refresh()
    End Sub

    Public Sub DataPan(ByVal Enable As Boolean)

        With ncControl.Controller.Tools
            If Enable Then
                .Add(OffsetTool)
            Else
                If .Contains(OffsetTool) Then
                    .Remove(OffsetTool)
                End If
            End If
        End With
        ncControl.Refresh()
    End Sub

    ''' <summary>
    ''' This must stay in step with the layout set in LoadChart.
    ''' </summary>
    Public Sub ResetChartSize()

        ResetAxis()

        With ncChart
            .Projection.SetPredefinedProjection(PredefinedProjection.Orthogonal)
            .Location = New NPointL(New NLength(10, NRelativeUnit.ParentPercentage), New NLength(10, NRelativeUnit.ParentPercentage))
            .Size = New NSizeL(New NLength(75, NRelativeUnit.ParentPercentage), New NLength(77, NRelativeUnit.ParentPercentage))
        End With

        With ncHeader
            .Location = New NPointL(New NLength(50, NRelativeUnit.ParentPercentage), New NLength(2, NRelativeUnit.ParentPercentage))
        End With


        With ChartLegend
            .Mode = LegendMode.Automatic
            .SetPredefinedLegendStyle(PredefinedLegendStyle.Right)
        End With

        ncControl.Refresh()
    End Sub

    ''' <summary>
    ''' Each wheel notch zooms by 5 in the wheel's direction, whatever the size of the delta.
    ''' Nothing is done unless the mouse-zoom menu item is checked.
    ''' </summary>
    Private Sub nControl_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ncControl.MouseWheel
        If frmMain.mtsMouseZoom.Checked Then
            With ncChart.Projection
                If e.Delta < 0 Then
                    .Zoom -= 5
                Else
                    .Zoom += 5
                End If
            End With
            ncControl.Refresh()
        End If
    End Sub

End Module
End Namespace
