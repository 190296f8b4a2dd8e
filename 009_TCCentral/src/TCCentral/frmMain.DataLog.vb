' Starts and stops real-time logging for up to 48 channels, and reloads a saved log file into the
' data table and channel settings. StartDataLog reads each channel's settings in
' modRegistry.ChartDS and builds two things in the same order: the columns of tblData and the
' chart line series in modChart.ncLine. Each series carries tags that point back to its channel,
' and UpdateLegends uses them to write both legend boxes. StopDataLog halts the sampling timer and
' can save the text file. CSV2DataTable rewrites ChartDS, LogInterval and tblData from a file,
' then passes the result to DataTable2Chart and UpdateLegends.
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Imports Microsoft.Win32
Imports System.Management

Imports Nevron.Chart
Imports Nevron.Chart.WinForm
Imports Nevron.GraphicsCore
Imports Nevron.Dom

Namespace TCCentral
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private n() As Decimal
    Private r As Integer

    ''' <summary>
    ''' Rebuilds the table schema and the chart series from the current ChartDS settings, resets the
    ''' counters, takes the first sample, starts the timer and writes the text file, then rebinds
    ''' the grid.
    ''' </summary>
    Public Sub StartDataLog()
        Dim ambCols() As DataColumn
        Dim colDataPoint, colLogDate, colLogTime As DataColumn
        Dim procCols(48) As DataColumn
        ' Both arrays have slots 0 to 48, but only slots 0 to 47 are filled, one per channel;
        ' slots for disabled channels stay Nothing.
        ambCols = New DataColumn(48) {}
        Dim units As String = ""

        ' The three fixed columns always come first, so channel columns start at index 3.
        tblData.Columns.Clear()
        colDataPoint = New DataColumn()
        colDataPoint.ColumnName = "DataPoint"
        colLogDate = New DataColumn()
        colLogDate.ColumnName = "LogDate"
        colLogTime = New DataColumn()
        colLogTime.ColumnName = "LogTime"
        tblData.Columns.Add(colDataPoint)
        tblData.Columns.Add(colLogDate)
        tblData.Columns.Add(colLogTime)

        Dim i As Integer
        Dim lineIndex As Integer

        For i = 0 To 47
            If modRegistry.ChartDS(i).Enabled Then
                procCols(i) = New DataColumn()
                ambCols(i) = New DataColumn()
                units = tcc(i).LoggingProcessUnits.ToString()
                With procCols(i)
                    .DataType = System.Type.GetType("System.String")
                    ' Format(i + 1, "") gives the one-based channel number, so index 4 with units
                    ' text U gives the column name "5-P U".
                    .ColumnName = Format(i + 1, "") & "-P " & units
                    .Caption = "Process"
                End With
                tblData.Columns.Add(procCols(i))
                ' An ambient column is added only for an enabled channel and sits right after that
                ' channel's process column.
                If modRegistry.ChartDS(i).Ambient Then
                    units = tcc(i).LoggingAmbientUnits.ToString()
                    ambCols(i).ColumnName = Format(i + 1, "") & "-A " & units
                    ambCols(i).Caption = "Ambient"
                    tblData.Columns.Add(ambCols(i))
                End If
            End If
        Next

        ' Sorting is switched off on every grid column present now, so clicking a header cannot
        ' reorder rows away from logging order.
        With DataGridView1
            For i = 0 To .Columns.Count - 1
                .Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        End With

        btnChartSS.Text = "Stop"
        btnLogSS.Text = "Stop"
        mtsStopDataLog.Enabled = True
        mtsStartDataLog.Enabled = False
        modPrint.HeaderFileName = "Real Time Data"
        ChangesMade = True
        BlinkLog = True
        lblStatusLog.Text = "Recording Data"
        tblData.Rows.Clear()

        ' lineIndex counts only the series actually created. If channels 0 (with ambient) and 2
        ' are enabled, the series are 0 = "1-P", 1 = "1-A" and 2 = "3-P", the same order as the
        ' table columns after the fixed three.
        modChart.ncChart.Series.Clear()
        lineIndex = 0
        For i = 0 To 47
            If modRegistry.ChartDS(i).Enabled Then
                modChart.ncLine(lineIndex) = CType(modChart.ncChart.Series.Add(SeriesType.Line), NLineSeries)
                modChart.ncLine(lineIndex).ClearDataPoints()
                modChart.ncLine(lineIndex).Visible = modRegistry.ChartDS(i).Visible
                With modChart.ncLine(lineIndex)
                    ' The two calls pass opposite flags, so each series is plotted on exactly one
                    ' of the primary and secondary Y axes.
                    .DisplayOnAxis(StandardAxis.PrimaryY, modRegistry.ChartDS(i).PlotProcLeftAxis)
                    .DisplayOnAxis(StandardAxis.SecondaryY, Not modRegistry.ChartDS(i).PlotProcLeftAxis)
                    .Name = Format(i + 1, "") & "-P"
                    .MultiLineMode = MultiLineMode.Series
                    .DataLabelStyle.Visible = False
                    .Values.ValueFormatter = New NNumericValueFormatter("0.0")
                    .BorderStyle.Width = New NLength(2.0F, NGraphicsUnit.Pixel)
                    .BorderStyle.Color = Color.FromArgb(modRegistry.ChartDS(i).ProcColor)
                    .FillStyle = New NColorFillStyle(Color.FromArgb(modRegistry.ChartDS(i).ProcColor))
                    .InteractivityStyle.Cursor.Type = CursorType.Hand
                    ' Id matches the series' position in ncLine and in Series, which UpdateLegends
                    ' relies on when it indexes both with the same i.
                    .Id = lineIndex
                    If modRegistry.ChartDS(i).PlotProcLeftAxis Then
                        .Tags.Add(CTAG_LR, "Left")
                    Else
                        .Tags.Add(CTAG_LR, "Right")
                    End If
                    ' These are string ranges, so "0" To "3" matches any text that sorts between
                    ' "0" and "3", such as "2" or "10". A type code that matches no case gets no
                    ' CTAG_HT tag.
                    Select Case tcc(i).TCType
                        Case "0" To "3"
                            .Tags.Add(CTAG_HT, "P")
                            units = modRegistry.TD(i).Units
                        Case "A"
                            .Tags.Add(CTAG_HT, "A")
                            units = "pH Units"
                        Case "H"
                            .Tags.Add(CTAG_HT, "H")
                            units = "%RH"
                        Case "B", "C", "E", "I", "J", "K", "N", "O", "P", "R", "S", "T"
                            .Tags.Add(CTAG_HT, "T")
                            units = "°F"
                    End Select
                    .Tags.Add(CTAG_PA, "Process")
                    ' The zero-based channel index is stored as text. It is the only link from a
                    ' series back to its channel once disabled channels are skipped.
                    .Tags.Add(CTAG_CH_IDX, i.ToString())
                    .Tags.Add(CTAG_UNITS, tcc(i).LoggingProcessUnits.ToString())
                End With
                lineIndex += 1

                If modRegistry.ChartDS(i).Ambient Then
                    modChart.ncLine(lineIndex) = CType(modChart.ncChart.Series.Add(SeriesType.Line), NLineSeries)
                    modChart.ncLine(lineIndex).ClearDataPoints()
                    modChart.ncLine(lineIndex).Visible = modRegistry.ChartDS(i).Visible
                    With modChart.ncLine(lineIndex)
                        .DisplayOnAxis(StandardAxis.PrimaryY, modRegistry.ChartDS(i).PlotAmbLeftAxis)
                        .DisplayOnAxis(StandardAxis.SecondaryY, Not modRegistry.ChartDS(i).PlotAmbLeftAxis)
                        .Name = Format(i + 1, "") & "-A"
                        .MultiLineMode = MultiLineMode.Series
                        .DataLabelStyle.Visible = False
                        .Values.ValueFormatter = New NNumericValueFormatter("0.0")
                        .BorderStyle.Width = New NLength(2.0F, NGraphicsUnit.Pixel)
                        .BorderStyle.Color = Color.FromArgb(modRegistry.ChartDS(i).AmbColor)
                        .FillStyle = New NColorFillStyle(Color.FromArgb(modRegistry.ChartDS(i).AmbColor))
                        .InteractivityStyle.Cursor.Type = CursorType.Hand
                        .Id = lineIndex
                        If modRegistry.ChartDS(i).PlotAmbLeftAxis Then
                            .Tags.Add(CTAG_LR, "Left")
                        Else
                            .Tags.Add(CTAG_LR, "Right")
                        End If
                        ' Ambient series are always tagged "T", whatever the channel's type.
                        .Tags.Add(CTAG_HT, "T")
                        .Tags.Add(CTAG_PA, "Ambient")
                        .Tags.Add(CTAG_CH_IDX, i.ToString())
                        .Tags.Add(CTAG_UNITS, tcc(i).LoggingAmbientUnits.ToString())
                    End With
                    lineIndex += 1
                End If
            End If
        Next

        UpdateLegends()

        ' The label count, the total point count and the autosave count all restart at zero, and
        ' DataDateTime marks when this run started.
        modChart.ncChart.Axis(StandardAxis.PrimaryX).Labels.Clear()
        modChart.XLabelDPCount = 0
        modChart.TotalDPCount = 0
        AutoSave.DataPointCount = 0
        modChart.DataDateTime = Now
        modChart.MaxChartXLabels = 5
        ' With MaxDataPoints 500, this gives 500 / 5 = 100 points between labels, which yields
        ' five labelled ticks across the window.
        modChart.DataPointsBetweenXTicks = CInt(modChart.MaxDataPoints / modChart.MaxChartXLabels)
        With modChart.ncChart.Axis(StandardAxis.PrimaryX).DimensionScale
            .AutoLabels = False
            .NumberOfDataPointsBetweenLabels = modChart.DataPointsBetweenXTicks
            .NumberOfDataPointsBetweenTicks = modChart.DataPointsBetweenXTicks
            .DisplayDataPointsBetweenTicks = False
            ' Nine minor ticks divide each labelled interval into ten parts.
            .MinorTickCount = 9
        End With

        ' The first chart and table row is taken here, before the timer starts, so the run does
        ' not wait one interval for its first sample.
        modChart.AddChartData()
        TableController.AddTableData()
        ' LogInterval is in seconds and the timer wants milliseconds, so 5 becomes 5000.
        tmrRTChart.Interval = modChart.LogInterval * 1000
        tmrRTChart.Enabled = True
        modChart.ncControl.Refresh()

        ' The file is written before FileName is read, so the title and print header show the file
        ' just created.
        dataTextFile.WriteDataTextFile()
        modPrint.HeaderFileName = dataTextFile.FileName
        Me.Text = "TC Central - Northwind Devices Ltd. [" & modPrint.HeaderFileName & "]"
        ChangesMade = True

        ' The grid is bound only after the columns and the first row are in place. It was bound to
        ' the same table at Load, and setting the same source again binds nothing: without this
        ' columns, Mono's grid adds no rows and fails on the first row removed.
        DataGridView1.DataSource = Nothing
        DataGridView1.DataSource = tblData
        UpdateLegends()
    End Sub

    ''' <summary>
    ''' Rewrites both legend text boxes from the tags of each current series. The log legend lists
    ''' every series, and the chart legend lists only the visible ones.
    ''' </summary>
    Public Sub UpdateLegends()
        txtCLegend.Clear()
        txtLogLegend.Clear()
        Dim channel, i As Integer
        For i = 0 To modChart.ncChart.Series.Count - 1
            ' Val turns text that is not a number into 0, so a bad tag would show channel 0's
            ' description.
            channel = CInt(Val(modChart.ncLine(i).Tags(CTAG_CH_IDX)))
            With txtLogLegend
                ' Each line reads like "5-P = description  Process  units".
                .Text &= modChart.ncLine(i).Name & " = " & tcc(channel).Description & "  "
                .Text += modChart.ncLine(i).Tags(CTAG_PA) + "  "
                .Text += modChart.ncLine(i).Tags(CTAG_UNITS)
                .Text &= vbCrLf
            End With
            If modChart.ncLine(i).Visible Then
                channel = CInt(Val(modChart.ncLine(i).Tags(CTAG_CH_IDX)))
                With txtCLegend
                    .Text &= modChart.ncLine(i).Name & " = " & tcc(channel).Description & "  "
                    .Text += modChart.ncLine(i).Tags(CTAG_PA) + "  "
                    .Text += modChart.ncLine(i).Tags(CTAG_UNITS)
                    .Text &= vbCrLf
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' Stops sampling and resets the buttons, menu and status. A true argument also writes the text
    ''' file and clears ChangesMade; false leaves ChangesMade as it was.
    ''' </summary>
    Public Sub StopDataLog(ByVal saveTextFile As Boolean)
        btnChartSS.Text = "Start"
        btnLogSS.Text = "Start"
        mtsStopDataLog.Enabled = False
        mtsStartDataLog.Enabled = True
        tmrRTChart.Enabled = False
        BlinkLog = False
        lblStatusLog.Text = ""
        ' Without a save, ChangesMade keeps the value StartDataLog set, so the unsaved log is
        ' still marked as changed.
        If saveTextFile Then
            dataTextFile.WriteDataTextFile()
            modPrint.HeaderFileName = dataTextFile.FileName
            Me.Text = "TC Central - Northwind Devices Ltd. [" & modPrint.HeaderFileName & "]"
            ChangesMade = False
        End If
    End Sub

    ''' <summary>
    ''' Sizes each grid column to its content once, then fixes that width, so columns do not keep
    ''' resizing as rows are added.
    ''' </summary>
    Private Sub AutoFitCols()
        Dim lastCol As Integer
        ' There are 100 slots. StartDataLog creates at most 3 + 48 × 2 = 99 columns, so its tables
        ' fit.
        Dim widths(99) As Integer
        lastCol = DataGridView1.Columns.Count - 1
        Dim i As Integer
        For i = 0 To lastCol
            DataGridView1.Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            widths(i) = DataGridView1.Columns(i).Width
        Next
        DataGridView1.Refresh()
        ' Turning auto-size off and writing back the captured width keeps the fitted size as a
        ' plain fixed width.
        For i = 0 To lastCol
            DataGridView1.Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            DataGridView1.Columns(i).Width = widths(i)
        Next
    End Sub

    ''' <summary>
    ''' Reads a saved log in stages, each of which must succeed before the next starts. First the
    ''' "Chart Properties" marker, then a dashed line, then nine channel-setting rows up to the next
    ''' dashed line, then the Interval row and the "DataPoint" header, then data rows up to a dashed
    ''' line.
    ''' </summary>
    Private Sub CSV2DataTable(ByVal FileName As String, ByVal sepChar As String)
        Dim invalid As Boolean
        Dim count As Integer

        ' The table is emptied before parsing, so a rejected file leaves it with no rows or
        ' columns.
        tblData.Rows.Clear()
        tblData.Columns.Clear()
        invalid = False
        count = 0
        Dim fields() As String
        Dim i As Integer

        Try
            ' Any exception inside, such as a missing file, a short row or text that CBool or CInt
            ' cannot convert, is caught below and reported as an invalid file.
            Using parser As New TextFieldParser(FileName)
                parser.TextFieldType = FieldType.Delimited
                parser.Delimiters = New String() {sepChar}

                If Not invalid Then
                    invalid = True
                    ' Lines before the marker are skipped; if the file ends first, invalid stays
                    ' True and every later stage is skipped.
                    Do While Not parser.EndOfData
                        fields = parser.ReadFields()
                        If fields(0).Contains("Chart Properties") Then
                            invalid = False
                            Exit Do
                        End If
                    Loop
                End If

                If Not invalid Then
                    invalid = True
                    Do While Not parser.EndOfData
                        fields = parser.ReadFields()
                        If fields(0).Contains("-----------") Then
                            invalid = False
                            Exit Do
                        End If
                    Loop
                End If

                ' Settings are applied row by row as they are read, so a file rejected later still
                ' leaves the rows already read in ChartDS.
                If Not invalid Then
                    count = 0
                    Do While Not parser.EndOfData
                        fields = parser.ReadFields()
                        If fields(0).Contains("Enabled:") Then
                            For i = 0 To 47
                                ' Field 0 holds the row label, and fields 1 to 48 hold the 48
                                ' channels in order.
                                modRegistry.ChartDS(i).Enabled = CBool(fields(i + 1))
                            Next
                            count += 1
                        End If
                        If fields(0).Contains("Visible:") Then
                            For i = 0 To 47
                                modRegistry.ChartDS(i).Visible = CBool(fields(i + 1))
                            Next
                            count += 1
                        End If
                        If fields(0).Contains("Ambient:") Then
                            For i = 0 To 47
                                modRegistry.ChartDS(i).Ambient = CBool(fields(i + 1))
                            Next
                            count += 1
                        End If
                        If fields(0).Contains("Process Color:") Then
                            For i = 0 To 47
                                modRegistry.ChartDS(i).ProcColor = CInt(fields(i + 1))
                            Next
                            count += 1
                        End If
                        If fields(0).Contains("Ambient Color:") Then
                            For i = 0 To 47
                                modRegistry.ChartDS(i).AmbColor = CInt(fields(i + 1))
                            Next
                            count += 1
                        End If
                        If fields(0).Contains("Process Left Axis:") Then
                            For i = 0 To 47
                                modRegistry.ChartDS(i).PlotProcLeftAxis = CBool(fields(i + 1))
                            Next
                            count += 1
                        End If
                        If fields(0).Contains("Ambient Left Axis:") Then
                            For i = 0 To 47
                                modRegistry.ChartDS(i).PlotAmbLeftAxis = CBool(fields(i + 1))
                            Next
                            count += 1
                        End If
                        If fields(0).Contains("Logging Process Units:") Then
                            For i = 0 To 47
                                modRegistry.ChartDS(i).LoggingProcessUnits = fields(i + 1)
                            Next
                            count += 1
                        End If
                        If fields(0).Contains("Logging Ambient Units:") Then
                            For i = 0 To 47
                                modRegistry.ChartDS(i).LoggingAmbientUnits = fields(i + 1)
                            Next
                            count += 1
                        End If
                        If fields(0).Contains("-----------") Then
                            Exit Do
                        End If
                    Loop
                End If

                ' Each of the nine labels must appear exactly once. A missing or repeated row
                ' makes count differ from 9.
                If count <> 9 Then
                    invalid = True
                End If

                count = 0
                If Not invalid Then
                    ' The loop stops at the header row, so Interval must come before "DataPoint"
                    ' to be counted. Anything other than exactly one of each fails the check of 2.
                    Do While Not parser.EndOfData
                        fields = parser.ReadFields()
                        If fields(0).Contains("Interval") Then
                            modChart.LogInterval = CInt(fields(1))
                            count += 1
                        End If
                        If fields(0).Contains("DataPoint") Then
                            For i = 0 To fields.Length - 1
                                ' The columns are named from the header fields exactly as written,
                                ' so the table takes the saved file's layout, not the current
                                ' settings.
                                tblData.Columns.Add(fields(i))
                            Next
                            count += 1
                            Exit Do
                        End If
                    Loop
                    If count <> 2 Then
                        invalid = True
                    End If
                End If

                If Not invalid Then
                    modChart.TotalDPCount = 0
                    Do While Not parser.EndOfData
                        fields = parser.ReadFields()
                        ' Only rows whose first field is numeric count as data points; other lines
                        ' before the closing dashed line are ignored.
                        If IsNumeric(fields(0)) Then
                            modChart.TotalDPCount += 1
                            ' Rows.Add() with no values adds an empty row, and its ItemArray is
                            ' then filled from the fields. A row with more fields than columns
                            ' throws and fails the load.
                            tblData.Rows.Add().ItemArray = fields
                        End If
                        If fields(0).Contains("-----------") Then
                            Exit Do
                        End If
                    Loop
                End If

                ' This turns the row count into the last zero-based index, so 120 data rows leave
                ' TotalDPCount at 119. It runs even when the file turned out invalid.
                modChart.TotalDPCount -= 1
            End Using
        Catch ex As Exception
            invalid = True
        End Try

        If invalid Then
            MsgBox("Invalid or incompatible file format." & vbCrLf & vbCrLf & "TC Central can only open files that were saved by TC Central, and  not altered.", MsgBoxStyle.Exclamation)
            Return
        End If

        ' MaxDataPoints is set to the loaded count so the chart window covers the whole file
        ' before DataTable2Chart plots it.
        modChart.NoDataPoints = False
        modChart.MaxDataPoints = modChart.TotalDPCount
        DataTable2Chart()
        UpdateLegends()
    End Sub

End Class
End Namespace
