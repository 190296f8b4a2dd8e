' Builds and drives one line chart of twelve logged channels inside a panel on the main form.
' LoadChart creates the axes, series and cursors once and then sets ChartLoaded, which the axis
' and readout routines check before doing anything. AddChartData runs once per sample: it appends
' each enabled channel's reading, drops the oldest point once 1000 are held, and rewrites the time
' labels. A cursor on the time axis and one on the temperature axis feed UpdateCoordinates, which
' writes time, point, temperature and RH text to labels on the main form. In tracking mode the
' temperature cursor snaps to the selected channel's value, and the remaining routines swap
' interaction tools or reset zoom, paging and layout.
Option Strict Off
Option Explicit On
Imports Nevron.GraphicsCore
Imports Nevron.Chart
Imports Nevron.Chart.WinForm
Imports Nevron.Utility
Imports Nevron.Dom

Namespace Wireless
Module modChart
    ''' <summary>
    ''' The single chart control that holds the chart, legend and header; WithEvents lets the mouse
    ''' handlers in this module attach to it.
    ''' </summary>
    Public WithEvents ncControl As New NChartControl
    Public WithEvents ncChart As NCartesianChart
    ''' <summary>
    ''' One line series per channel, filled by LoadChart in channel order; every loop in this module
    ''' uses only indices 0 to 11.
    ''' </summary>
    Public ncLine(23) As NLineSeries
    Public ncHeader As NLabel
    Public MouseCursorTool As New NCursorTool
    Public DataCursorTool As New NDataCursorTool
    Public AxisScrollTool As New NAxisScrollTool
    Public SelectTool As New NSelectorTool
    Public ZoomTool As New NZoomTool
    Public DataZoomTool As New NDataZoomTool
    Public OffsetTool As New NOffsetTool
    ''' <summary>
    ''' HAxisCursor moves along the time axis and its value is a data point index; VAxisCursor moves
    ''' along the temperature axis in °F scale units. Both raise ValueChanged into
    ''' VAxisCursor_ValueChanged.
    ''' </summary>
    Public WithEvents HAxisCursor As NAxisCursor
    Public WithEvents V2AxisCursor As NAxisCursor
    Public WithEvents VAxisCursor As NAxisCursor
    Public ChartLegend As New NLegend
    ''' <summary>
    ''' Shared point reused for every append in AddChartData; only its X value slot is written
    ''' there, and it holds the channel reading.
    ''' </summary>
    Public DataPoint As NDataPoint
    Public CustomAxis As NAxis

    ''' <summary>
    ''' Set last in LoadChart; SetYAxisLimits, SetYAxisUnits and UpdateCoordinates return at once
    ''' while it is False.
    ''' </summary>
    Public ChartLoaded As Boolean = False
    Public LineIndex As Integer = 0 '-Selected channel when tracking cursor is enabled
    Public ChartXStartTime As Date
    Public DataDateTime As Date
    Public DataPointsBetweenXTicks As Integer '-# of data points between each main tickmark
    Public MaxDataPoints As Integer '-number of data points that chart can store
    Public MaxChartXLabels As Integer '-number of labels that will show on bottom of chart
    Public XLabelDPCount As Integer '-counter for when to add an x-axis label
    ''' <summary>
    ''' Read and capped by AddChartData, refreshed from the selected line's point count in
    ''' VAxisCursor_ValueChanged, and used by UpdateCoordinates as the upper bound for HAxisCursor.
    ''' </summary>
    Public TotalDPCount As Integer '-number of data points currently showing

    Public TrackingCursor As Boolean '-Will show the Values of the selected series
    ''' <summary>
    ''' Seconds between samples; multiplied by a point index to get time offsets from
    ''' ChartXStartTime.
    ''' </summary>
    Public LogInterval As Integer = 0
    Public GridDegF() As Integer = New Integer(12) {}
    ''' <summary>
    ''' Arguments to SetYAxisUnits that choose the label text; the axis scale itself stays in °F in
    ''' both cases.
    ''' </summary>
    Public Const YAXIS_C = 0
    Public Const YAXIS_F = 1
    Public NoDataPoints As Boolean = True '-Used when sizing chart. Keeps cursor values from displaying.

    ''' <summary>
    ''' Builds the whole chart once: control styling, header, axis layout, twelve series, then
    ''' cursors and tools. It must run before any other routine here, since they all use ncChart,
    ''' ncLine or the cursors.
    ''' </summary>
    Public Sub LoadChart()
        Dim iLoop As Integer

        MaxDataPoints = 1000
        MaxChartXLabels = 5

        ' 1000 / 5 gives 200 data points between labelled time ticks; the "/" result is a Double,
        ' converted back to Integer on assignment.
        DataPointsBetweenXTicks = MaxDataPoints / MaxChartXLabels

        ' Taken before any configuration because everything below and every later routine works
        ' through ncChart.
        ncChart = ncControl.Charts(0)

        'Initialize the header
        With ncControl
            .Legends.Clear()
            .BackgroundStyle.FillStyle = New NGradientFillStyle(GradientStyle.Horizontal, GradientVariant.Variant2, Color.Ivory, Color.Khaki)

            .Settings.RenderDevice = RenderDevice.GDI

            .Padding = New Padding(5)
            .Dock = System.Windows.Forms.DockStyle.Fill

            .Panels.Add(ChartLegend)
            ' The same form's menu items cmsTrackCursor and cmsFloatCursor are read by the mouse
            ' handlers to decide which cursor mode is active.
            .ContextMenuStrip = frmMain.cmsChart

            'Clear Default mouse tools
            .Controller.Tools.Clear()

            ' The header's font and position are set below in percent of the control;
            ' ResetChartSize reapplies the same position.
            ncHeader = .Labels.AddHeader("Contoso: UWTC Series")
        End With

        With ncHeader
            .TextStyle.FontStyle = New NFontStyle("Arial", 16)
            .TextStyle.FillStyle = New NColorFillStyle(Color.Navy)
            .TextStyle.ShadowStyle.Type = ShadowType.Solid
            .TextStyle.ShadowStyle.Color = Color.LemonChiffon
            .ContentAlignment = System.Drawing.ContentAlignment.BottomCenter
            .Location = New NPointL(New NLength(50, NRelativeUnit.ParentPercentage), New NLength(2, NRelativeUnit.ParentPercentage))
        End With


        With ncChart
            .RangeSelections.Add(New NRangeSelection)
            .Projection.SetPredefinedProjection(PredefinedProjection.Orthogonal)
            .BoundsMode = BoundsMode.Stretch
            ' Plot position and size are percentages of the control; ResetChartSize restores these
            ' exact values, so the two places must be kept the same.
            .Location = New NPointL(New NLength(10, NRelativeUnit.ParentPercentage), New NLength(10, NRelativeUnit.ParentPercentage))
            .Size = New NSizeL(New NLength(75, NRelativeUnit.ParentPercentage), New NLength(70, NRelativeUnit.ParentPercentage))

            .Wall(ChartWallType.Floor).Width = 0

            .DisplayOnLegend = ChartLegend

            ' AutoLabels is off, so this axis shows no labels until SetYAxisLimits and
            ' SetYAxisUnits write them.
            With .Axis(StandardAxis.PrimaryY) 'temp
                .Title = "Temperature/RH"
                .SetMinorShowAtWall(ChartWallType.Left, False)
                .ScaleMode = AxisScaleMode.Dimension
                .Visible = True
                With .DimensionScale
                    .NumberOfDataPointsBetweenLabels = 1
                    .NumberOfDataPointsBetweenTicks = 1
                    .AutoLabels = False
                    .MinorTickCount = 4
                End With
            End With

            'Add Right axis for  RH
            With .Axis(StandardAxis.SecondaryY) 'rh
                ' Same manual-label arrangement as the left axis; SetYAxisLimits fills it with 0
                ' to 100 percent.
                .Title = "RH"
                .SetMinorShowAtWall(ChartWallType.Left, False)
                .ScaleMode = AxisScaleMode.Dimension
                .Visible = True
                .DimensionScale.NumberOfDataPointsBetweenLabels = 1
                .DimensionScale.NumberOfDataPointsBetweenTicks = 1
                .DimensionScale.AutoLabels = False
                .DimensionScale.MinorTickCount = 4
            End With

            ' Time labels are added by hand in AddChartData; labels and ticks both use
            ' DataPointsBetweenXTicks, so each added label lands on a major tick every 200 points.
            With .Axis(StandardAxis.PrimaryX)
                .Title = "Time"
                .Visible = True
                .ScaleMode = AxisScaleMode.Dimension
                .DateTimeScale.AutoLabels = False
                .SetMajorShowAtWall(ChartWallType.Left, True)
                With .DimensionScale
                    .AutoLabels = False
                    .NumberOfDataPointsBetweenLabels = DataPointsBetweenXTicks
                    .NumberOfDataPointsBetweenTicks = DataPointsBetweenXTicks
                    .DisplayDataPointsBetweenTicks = False
                    .MinorTickCount = 9
                End With
            End With

        End With

        With ChartLegend
            .Mode = LegendMode.Automatic
            .SetPredefinedLegendStyle(PredefinedLegendStyle.Bottom)
        End With

        'Loop thru the lines to initialize
        For iLoop = 0 To 11
            ' Series are added in channel order, so a series' position in ncLine equals its
            ' channel index.
            ncLine(iLoop) = ncChart.Series.Add(SeriesType.Line)
            ' ChartDS must hold an entry for each of the twelve channels; disabled channels still
            ' get a series, only hidden.
            If ChartDS(iLoop).Enabled = False Then
                ncLine(iLoop).Visible = False
            End If
            With ncLine(iLoop)
                ' An empty format pattern gives the plain number, e.g. iLoop 4 gives "Ch 5";
                ' ncControl_MouseDown parses this name back into LineIndex.
                .Name = "Ch " & Format((iLoop + 1), "")
                .MultiLineMode = MultiLineMode.Series
                .DataLabelStyle.Visible = False
                .Values.ValueFormatter = New NNumericValueFormatter("0.0")
                .BorderStyle.Width = New NLength(2, NGraphicsUnit.Pixel)
                .BorderStyle.Color = ChartDS(iLoop).Color
                .FillStyle = New NColorFillStyle(ChartDS(iLoop).Color)
                .InteractivityStyle.Cursor.Type = CursorType.Hand
            End With
        Next iLoop

        ' LoadCursors needs the configured axes and puts the scroll and selector tools back after
        ' the tool list was cleared above.
        LoadCursors()
        frmMain.Panel4.Controls.Add(ncControl)
        ncControl.Refresh()
        ' Set only after the chart is complete, so the guarded routines never touch a half-built
        ' chart.
        ChartLoaded = True

    End Sub

    ''' <summary>
    ''' In tracking mode a left click on a data point selects that channel for the tracking cursor.
    ''' </summary>
    Public Sub ncControl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ncControl.MouseDown
        'Verify Left mouse button was used
        If (e.Button <> Windows.Forms.MouseButtons.Left) Then Exit Sub

        'Verify track cursor is selected in main menu -Process mouse clicks if available
        If frmMain.cmsTrackCursor.Checked = False Then Exit Sub

        Dim hitTestResult As NHitTestResult = ncControl.HitTest(e.X, e.Y)
        ' Cleared before the hit test, so a click on empty space blanks the label while LineIndex
        ' keeps the previous channel.
        frmMain.lblChannel.Text = ""

        '-if click is on a series then update the tracking cursor with the series name
        If hitTestResult.ChartElement = ChartElement.DataPoint Then
            frmMain.lblChannel.Text = hitTestResult.Series.Name
            ' Mid from character 4 skips "Ch ", so "Ch 12" gives "12", Val gives 12 and LineIndex
            ' becomes 11, the zero-based index into ncLine and frmMain.tcc.
            LineIndex = Val(Mid(hitTestResult.Series.Name, 4)) - 1
        End If

        ncControl.Refresh()
    End Sub


    ''' <summary>
    ''' In floating cursor mode (tracking off) the label names the series under the mouse or falls
    ''' back to "Floating Cursor".
    ''' </summary>
    Public Sub nControl_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ncControl.MouseMove
        With frmMain
            If .cmsTrackCursor.Checked Then Exit Sub
            If Not .cmsFloatCursor.Checked Then Exit Sub

            Dim hitTestResult As NHitTestResult = ncControl.HitTest(e.X, e.Y)

            If hitTestResult.ChartElement = ChartElement.DataPoint Then
                .lblChannel.Text = hitTestResult.Series.Name
            Else
                If .cmsFloatCursor.Checked Then
                    .lblChannel.Text = "Floating Cursor"
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Applies a °F range to the left axis with eleven labels, and fixes the right axis at 0 to 100
    ''' percent. Does nothing before LoadChart has finished.
    ''' </summary>
    Public Sub SetYAxisLimits(ByVal min As Integer, ByVal max As Integer)
        Dim iLoop As Integer
        Dim CValue As Integer
        Dim Increment2, Increment As Object
        Dim nAxis As NAxis

        If Not ChartLoaded Then Exit Sub

        With ncChart
            'Set Primary Y-Axis
            nAxis = .Axis(StandardAxis.PrimaryY)
            nAxis.ScaleMode = AxisScaleMode.Dimension
            nAxis.Labels.Clear()
            With nAxis.DimensionScale
                .UseCustomMax = True
                .UseCustomMin = True
                .DisplayDataPointsBetweenTicks = False
                .CustomMin = min
                .CustomMax = max
                ' Ten equal steps across the range; e.g. min 0 and max 200 give 20 between labels
                ' and ticks.
                .NumberOfDataPointsBetweenLabels = (.CustomMax - .CustomMin) / 10
                .NumberOfDataPointsBetweenTicks = (.CustomMax - .CustomMin) / 10
                CValue = .CustomMin
                Increment = .NumberOfDataPointsBetweenLabels
            End With

            'Set units for printing on chart
            If frmMain.optChartC.Checked Then
                SetYAxisUnits(YAXIS_C)
            Else
                SetYAxisUnits(YAXIS_F)
            End If

            'Set Secondary Y-Axis for %RH
            nAxis = .Axis(StandardAxis.SecondaryY)
            nAxis.ScaleMode = AxisScaleMode.Dimension
            nAxis.Labels.Clear()
            With nAxis.DimensionScale
                .UseCustomMax = True
                .UseCustomMin = True
                .DisplayDataPointsBetweenTicks = False
                .CustomMin = 0
                .CustomMax = 100
                ' 0 to 100 gives steps of 10; the loop below writes the eleven labels 0, 10, …
                ' 100.
                .NumberOfDataPointsBetweenLabels = (.CustomMax - .CustomMin) / 10
                .NumberOfDataPointsBetweenTicks = (.CustomMax - .CustomMin) / 10
                CValue = .CustomMin
                Increment2 = .NumberOfDataPointsBetweenLabels
            End With

            With nAxis.Labels
                .Clear()
                For iLoop = 0 To 10
                    .Add(CValue.ToString)
                    CValue += Increment2
                Next
            End With

            .Axis(StandardAxis.SecondaryY).Title = "% RH"

        End With

        YAxisLimit.Max = max
        YAxisLimit.Min = min
        ncControl.Refresh()
    End Sub

    ''' <summary>
    ''' Rewrites the eleven left-axis labels in °F or °C without changing the scale, which stays in
    ''' °F. It reads the minimum and spacing from the axis, so SetYAxisLimits must have set them
    ''' first.
    ''' </summary>
    Public Sub SetYAxisUnits(ByVal CF As Integer)
        Dim iLoop As Integer
        Dim X, Y, increment As Integer

        If Not ChartLoaded Then Exit Sub

        With ncChart.Axis(StandardAxis.PrimaryY)
            X = .DimensionScale.CustomMin
            increment = .DimensionScale.NumberOfDataPointsBetweenLabels

            With .Labels
                .Clear()
                If CF = YAXIS_F Then
                    For iLoop = 0 To 10
                        .Add(X.ToString)
                        X += increment
                    Next
                    ncChart.Axis(StandardAxis.PrimaryY).Title = "Temperature °F"
                Else
                    ' Y walks the °F tick values while X holds their °C text; e.g. min 32 and step
                    ' 20 give labels 0, 11 (52 °F) and 22 (72 °F), because the Integer assignment
                    ' rounds 11.1 and 22.2.
                    Y = X
                    X = (X - 32) * 5 / 9
                    For iLoop = 0 To 10
                        .Add(X.ToString)
                        Y += increment
                        X = (Y - 32) * 5 / 9
                    Next
                    ncChart.Axis(StandardAxis.PrimaryY).Title = "Temperature °C"
                End If
            End With

        End With
        ' Refreshes the cursor readout so its unit matches the new labels.
        UpdateCoordinates()
        ncControl.Refresh()
    End Sub

    ''' <summary>
    ''' Turns the two cursor positions into text on the main form: the time and point index from
    ''' HAxisCursor, and the temperature and RH from VAxisCursor.
    ''' </summary>
    Public Sub UpdateCoordinates()
        Dim MinDegF, MaxDegF As Single
        Dim OldDegF As Integer
        Dim Percent As Object
        Dim FormattedTime, FormattedTemp, FormattedRH As String
        Dim DegFIndex As Integer

        If ChartLoaded = False Then Exit Sub

        'Make sure the cursor does not go lower than start of chart
        If HAxisCursor.Value < 0 Then
            HAxisCursor.SetValue(0.0)
        End If

        'Make sure cursor does not go past end of chart
        If HAxisCursor.Value > TotalDPCount Then
            HAxisCursor.SetValue(TotalDPCount)
        End If


        ' While NoDataPoints is set, the time and point labels stay blank.
        If NoDataPoints Then
            frmMain.lblCursorX.Text = ""
            frmMain.lblCursorPoint.Text = ""
        Else

            If HAxisCursor.Value = 0 Then
                DegFIndex = 0
            Else
                DegFIndex = CInt(HAxisCursor.Value)
            End If
            ' E.g. point 30 with LogInterval 10 gives "300", i.e. 300 seconds after
            ' ChartXStartTime. The "###" pattern renders zero as empty text, hence the next line.
            FormattedTime = Format(DegFIndex * LogInterval, "###")
            If FormattedTime = "" Then FormattedTime = "0"

            With ChartXStartTime
                ' FormattedTime is converted from text to a number implicitly because Option
                ' Strict is Off.
                frmMain.lblCursorX.Text = .AddSeconds(FormattedTime).ToShortDateString & " " & .AddSeconds(FormattedTime).ToLongTimeString
                If Val(FormattedTime) < 0 Then
                    'do nothing
                Else
                    frmMain.lblCursorPoint.Text = "Point " & DegFIndex.ToString
                End If
            End With
        End If


        MinDegF = ncChart.Axis(StandardAxis.PrimaryY).DimensionScale.CustomMin
        MaxDegF = ncChart.Axis(StandardAxis.PrimaryY).DimensionScale.CustomMax

        ' The temperature cursor value is truncated to an integer and clamped to the left axis
        ' range.
        OldDegF = VAxisCursor.Value
        If OldDegF < MinDegF Then OldDegF = MinDegF
        If OldDegF > MaxDegF Then OldDegF = MaxDegF

        If frmMain.optChartC.Checked Then
            FormattedTemp = Format((OldDegF - 32) * 5 / 9, "###0") & " °C"
        Else
            FormattedTemp = Format(OldDegF, "###0") & " °F"
        End If

        '-Sets the RH % values to match temperature values
        Percent = CInt(CSng((OldDegF - MinDegF) / (MaxDegF - MinDegF) * 100))
        If Percent < 0 Then Percent = 0
        If Percent > 100 Then Percent = 100
        FormattedRH = Format(Percent, "") & "%"

        ' In tracking mode only the reading that fits the selected channel is shown (RH for type
        ' "H", otherwise temperature); in other modes both are shown.
        If TrackingCursor Then
            If frmMain.tcc(LineIndex).TCType = "H" Then
                frmMain.lblCursorY.Text = ""
                frmMain.lblPercent.Text = FormattedRH
            Else
                frmMain.lblPercent.Text = ""
                frmMain.lblCursorY.Text = FormattedTemp
            End If
        Else
            frmMain.lblCursorY.Text = FormattedTemp
            frmMain.lblPercent.Text = FormattedRH
        End If

    End Sub

    ''' <summary>
    ''' Appends one sample per channel, keeps at most MaxDataPoints points per enabled line, and
    ''' keeps the time axis labels in step with the data.
    ''' </summary>
    Public Sub AddChartData()
        Dim ChartXScaleCount, DPCount, X As Integer
        Dim Index, Index2 As Integer
        Dim SeriesLag As Date

        Index = 0
        Index2 = 0
        ' 1000 / 200 + 1 gives 6 time labels, at points 0, 200, … 1000.
        ChartXScaleCount = ((MaxDataPoints / DataPointsBetweenXTicks) + 1) 'number of time labels to show

        ' With LogTermination 0, a full chart ends the logging session through the main form;
        ' otherwise TotalDPCount is capped at MaxDataPoints and the chart keeps scrolling.
        If LogTermination = 0 Then
            If TotalDPCount >= MaxDataPoints Then
                frmMain.StopDataLog()
                frmMain.tmrBlink.Enabled = False
                frmMain.lblStatusLog.ForeColor = Color.Black
                frmMain.lblStatusLog.Text = "Session Ended"
            End If
        Else
            If TotalDPCount > MaxDataPoints Then TotalDPCount = MaxDataPoints
        End If

        'Remove oldest data point
        For X = 0 To 11
            If ncLine(X).Values.Count >= MaxDataPoints Then
                If ChartDS(X).Enabled = True Then
                    ncLine(X).RemoveDataPointAt(0)

                End If
            End If
        Next X
        For X = 0 To 11

                ' The reading comes from frmMain.tcc(X).ProcessDegF. Disabled channels get no
                ' point, but all twelve have their colour refreshed from ChartDS on each sample.
                DataPoint(DataPointValue.X) = frmMain.tcc(X).ProcessDegF
                If ChartDS(X).Enabled Then
                    ncLine(X).AddDataPoint(DataPoint)
                End If
                ncLine(X).BorderStyle.Color = ChartDS(X).Color
        Next

        '***********************************************************
        'Add X-Axis time values if a new chart was created
        '***********************************************************
        DPCount = ncChart.Axis(StandardAxis.PrimaryX).Labels.Count

        ' While fewer than 6 labels exist, one is added each time XLabelDPCount has wrapped to 0,
        ' i.e. on every 200th call.
        If DPCount < ChartXScaleCount Then
            If XLabelDPCount = 0 Then

                'If label count = 0 then set startdatetime = datadatetime
                If ncChart.Axis(StandardAxis.PrimaryX).Labels.Count = 0 Then
                    SeriesLag = DataDateTime
                    ChartXStartTime = SeriesLag

                Else
                    SeriesLag = ChartXStartTime.AddSeconds(TotalDPCount * LogInterval)
                End If
                ncChart.Axis(StandardAxis.PrimaryX).Labels.Add(SeriesLag.ToLongTimeString & vbNewLine & SeriesLag.ToShortDateString)
            End If
        Else
            ' Once every label exists the window is scrolling: the start moves to DataDateTime
            ' minus 1000 intervals, and label k becomes start plus 200·k intervals. E.g. with
            ' LogInterval 2, label 1 is 400 seconds after the start.
            With ncChart.Axis(StandardAxis.PrimaryX)
                ChartXStartTime = DataDateTime.AddSeconds(-(MaxDataPoints * LogInterval))
                .Labels(0) = ChartXStartTime.ToLongTimeString & vbNewLine & ChartXStartTime.ToShortDateString

                For X = 1 To DPCount - 1
                    .Labels(X) = ChartXStartTime.AddSeconds(DataPointsBetweenXTicks * X * LogInterval).ToLongTimeString & vbNewLine & ChartXStartTime.AddSeconds(DataPointsBetweenXTicks * X * LogInterval).ToShortDateString

                Next
            End With
        End If
        ' XLabelDPCount cycles from 0 to 199 and sets the spacing for the label additions above.
        XLabelDPCount += 1

        If XLabelDPCount >= DataPointsBetweenXTicks Then
            XLabelDPCount = 0
        End If

        With frmMain
            ' The cursor readout is recomputed only when a cursor mode is on; the chart is redrawn
            ' every time.
            If .cmsFloatCursor.Checked Or .cmsTrackCursor.Checked Then
                UpdateCoordinates()
            End If
            ncControl.Refresh()
        End With


    End Sub

    ''' <summary>
    ''' Creates the two axis cursors, attaches each to its axis, and replaces the controller tools
    ''' with the scroll and selector tools.
    ''' </summary>
    Public Sub LoadCursors()
        '-horizontal cursor
        HAxisCursor = New NAxisCursor
        With HAxisCursor
            ' Snapping is off, so the cursor value can be fractional; later code rounds it with
            ' CInt.
            .BeginEndAxis = StandardAxis.PrimaryY
            .AxisValueSnapMode = AxisValueSnapMode.Disabled
            .SynchronizeOnMouseAction = MouseAction.Down Or MouseAction.Move
        End With


        '-vertical cursor
        VAxisCursor = New NAxisCursor
        With VAxisCursor
            .BeginEndAxis = StandardAxis.PrimaryX
            .AxisValueSnapMode = AxisValueSnapMode.Disabled
            .SynchronizeOnMouseAction = MouseAction.Down Or MouseAction.Move
        End With

        '-add horizontal cursor to bottom axis
        With ncChart.Axis(StandardAxis.PrimaryX).Cursors
            ' Each axis's cursor list is cleared before adding, so repeated calls do not stack
            ' cursors.
            .Clear()
            .Add(HAxisCursor)
        End With

        '-add vertical cursor to left axis
        With ncChart.Axis(StandardAxis.PrimaryY).Cursors
            .Clear()
            .Add(VAxisCursor)
        End With

        '-clear cursors from depth axis
        ncChart.Axis(StandardAxis.Depth).Cursors.Clear()

        'If PrimaryX axis scroll not added before then scrollbar 
        ' will not show up
        ncChart.Axis(StandardAxis.PrimaryX).EnableAxisScrolling = True
        ncChart.Axis(StandardAxis.PrimaryY).EnableAxisScrolling = True
        ncChart.Axis(StandardAxis.SecondaryY).EnableAxisScrolling = True

        ' This replaces the whole tool list, so zoom, pan or data-cursor tools added earlier are
        ' dropped and the mode routines must add them again.
        With ncControl.Controller.Tools
            .Clear()
            .Add(AxisScrollTool)
            .Add(SelectTool)
        End With

    End Sub

    ''' <summary>
    ''' Handles value changes from both cursors. Outside tracking mode it only refreshes the
    ''' readout; in tracking mode it moves the temperature cursor onto the selected channel's value
    ''' at the time cursor's point.
    ''' </summary>
    Public Sub VAxisCursor_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VAxisCursor.ValueChanged, HAxisCursor.ValueChanged
        ' SetValue on VAxisCursor raises this same event again; the static Busy flag makes that
        ' nested call return at once, so it is reset on every exit path below.
        Static Busy As Boolean
        Dim dp As NDataPoint
        Dim CValue As Integer

        If Busy Then Exit Sub
        If TrackingCursor = False Then
            UpdateCoordinates()
            Exit Sub
        End If


        Busy = True

        Dim Index As Integer = CInt(HAxisCursor.Value)

        ' Refreshed from the selected line here, which also bounds the time cursor in
        ' UpdateCoordinates.
        TotalDPCount = ncLine(LineIndex).Values.Count
        If TotalDPCount = 0 Then
            Busy = False
            Exit Sub
        End If

        'Verify HAxisCursor.Value is within range or causes error
        If Index >= TotalDPCount Then Index = TotalDPCount - 1
        If Index < 0 Then Index = 0

        ' For a hidden channel the temperature cursor stays where it was.
        If ncLine(LineIndex).Visible Then
            dp = ncLine(LineIndex).ComposeDataPoint(Index)
            CValue = dp(DataPointValue.X)

            With ncChart.Axis(StandardAxis.PrimaryY).DimensionScale
                CValue = dp(DataPointValue.X)

                frmMain.lblPercent.Text = CValue.ToString

                '-if selected line is temp then display value as temp
                '-if RH select line then convert % back to temp value
                If frmMain.tcc(LineIndex).TCType = "H" Then
                    ' RH values are stored as percent and mapped onto the °F scale, e.g. 50% on a
                    ' 0 to 200 axis puts the cursor at 100; UpdateCoordinates applies the inverse
                    ' mapping.
                    CValue = CValue * (.CustomMax - .CustomMin) / 100 + .CustomMin
                    VAxisCursor.SetValue(CValue)
                Else
                    VAxisCursor.SetValue(CValue)
                End If
            End With
        End If

        UpdateCoordinates()

        Busy = False
    End Sub

    ''' <summary>
    ''' Clears all twelve lines and the time labels, so the next AddChartData finds no labels and
    ''' re-anchors ChartXStartTime to its sample time.
    ''' </summary>
    Public Sub ClearChart()
        Dim X As Integer
        For X = 0 To 11
            ncLine(X).ClearDataPoints()
        Next

        'clean up X-axis
        ncChart.Axis(StandardAxis.PrimaryX).Labels.Clear()

        ncControl.Refresh()
    End Sub

    Public Sub ZoomIn()
        ' Zooms in by a fixed step of 5; ZoomOut and the mouse wheel use the same step.
        ncChart.Projection.Zoom += 5

        ncControl.Refresh()
    End Sub

    Public Sub ZoomOut()
        ncChart.Projection.Zoom -= 5

        ncControl.Refresh()
    End Sub

    ''' <summary>
    ''' Automatic paging returns each axis to its full data range after scrolling or zooming.
    ''' </summary>
    Public Sub ResetAxis()
        With ncControl.Charts(0)
            .Axis(StandardAxis.PrimaryX).Ruler.PagingMode = RulerPagingMode.Automatic
            .Axis(StandardAxis.PrimaryY).Ruler.PagingMode = RulerPagingMode.Automatic
            .Axis(StandardAxis.Depth).Ruler.PagingMode = RulerPagingMode.Automatic

            ncControl.Refresh()
        End With

    End Sub

    ''' <summary>
    ''' Adds the data zoom tool together with the selector; disabling removes only the data zoom
    ''' tool, so the selector stays.
    ''' </summary>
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

    ''' <summary>
    ''' Adds or removes the mouse zoom tool; the chart is redrawn in both cases.
    ''' </summary>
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
    ''' Free-moving cursor mode: tracking is turned off, so cursor moves only refresh the readout.
    ''' Disabling resets both cursors to 0, which raises ValueChanged and updates the readout.
    ''' </summary>
    Public Sub FloatingDataCursor(ByVal Enable As Boolean)
        With ncControl.Controller.Tools
            If Enable Then
                If .Contains(MouseCursorTool) Then
                    .Remove(MouseCursorTool)
                End If

                If .Contains(DataCursorTool) = False Then
                    .Add(DataCursorTool)
                End If
                TrackingCursor = False
            Else
                If .Contains(DataCursorTool) Then
                    .Remove(DataCursorTool)
                End If
                TrackingCursor = False
                VAxisCursor.SetValue(0.0)
                HAxisCursor.SetValue(0.0)
            End If
        End With

        ncControl.Refresh()
    End Sub

    ''' <summary>
    ''' Tracking mode: with TrackingCursor True, VAxisCursor_ValueChanged snaps the temperature
    ''' cursor to the selected channel's value. Disabling resets both cursors to 0.
    ''' </summary>
    Public Sub TrackingDataCursor(ByVal Enable As Boolean)

        With ncControl.Controller.Tools
            'Cursors which only display on mouse click. Used for vertical line and templine combined
            If Enable Then
                If .Contains(MouseCursorTool) = False Then
                    .Add(MouseCursorTool)
                End If

                If .Contains(DataCursorTool) = False Then
                    .Add(DataCursorTool)
                End If
                TrackingCursor = True
            Else
                If .Contains(DataCursorTool) Then
                    .Remove(DataCursorTool)
                End If
                TrackingCursor = False
                VAxisCursor.SetValue(0.0)
                HAxisCursor.SetValue(0.0)
            End If
        End With

        ncControl.Refresh()
    End Sub

    ''' <summary>
    ''' Adds or removes the offset tool used for panning the view.
    ''' </summary>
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
    ''' Returns paging, projection, plot bounds, header and legend to the layout LoadChart sets up,
    ''' using the same values.
    ''' </summary>
    Public Sub ResetChartSize()
        ResetAxis()

        With ncChart
            .Projection.SetPredefinedProjection(PredefinedProjection.Orthogonal)
            .Location = New NPointL(New NLength(10, NRelativeUnit.ParentPercentage), New NLength(10, NRelativeUnit.ParentPercentage))
            .Size = New NSizeL(New NLength(75, NRelativeUnit.ParentPercentage), New NLength(70, NRelativeUnit.ParentPercentage))
        End With

        With ncHeader
            .Location = New NPointL(New NLength(50, NRelativeUnit.ParentPercentage), New NLength(2, NRelativeUnit.ParentPercentage))
        End With

        'Set legend back to bottom middle
        With ChartLegend
            .Mode = LegendMode.Automatic
            .SetPredefinedLegendStyle(PredefinedLegendStyle.Bottom)
        End With

        ncControl.Refresh()
    End Sub

    ''' <summary>
    ''' Wheel toward the user zooms out, wheel away zooms in, in the same 5-step increments as
    ''' ZoomIn and ZoomOut.
    ''' </summary>
    Private Sub nControl_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ncControl.MouseWheel
        If e.Delta < 0 Then
            ncChart.Projection.Zoom -= 5
        Else
            ncChart.Projection.Zoom += 5
        End If

        ncControl.Refresh()
    End Sub

End Module
End Namespace
