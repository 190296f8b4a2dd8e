' Collects wireless thermocouple readings from a serial receiver and turns them into logged rows,
' CSV files and a chart on the main form. tmrSP polls the open port sp and calls get_tcc_serial,
' which validates each frame, filters the readings and stores them per channel in tcc; tmrDTO
' resets channels whose frames stop arriving. AddTableData snapshots tcc into two parallel tables,
' tblData(TBL_F) and tblData(TBL_C), which DataTable2CSV and CSV2DataTable write and read and
' DataTable2Chart plots. Port discovery (AutoConnect, ManualConnect, FindModem) shares sp, tmrRsp
' and the TimeOut flag, and sets Connecting so tmrSP_Tick stays out of the port while a probe
' runs.
Imports System.Text
Imports System.IO

Namespace Wireless
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends one snapshot of all twelve channels to both tables, Fahrenheit values to TBL_F and
    ''' their Celsius conversions to TBL_C, so the two tables keep equal row counts and can be
    ''' trimmed and renumbered with one index.
    ''' </summary>
    Private Sub AddTableData()
        Dim rowArr() As String
        Dim rowArr2() As String
        Dim row As DataRow
        Dim col As Integer
        Dim temp1 As Integer
        Dim temp2 As Integer

        ' Fifteen slots: 0 is the point number, 1 the date, 2 the time, and 3 to 14 hold channels
        ' 1 to 12.
        ReDim rowArr(14)
        ReDim rowArr2(14)

        rowArr(0) = TotalDPCount
        rowArr(1) = Format(DataDateTime, "MM/dd/yyyy")
        rowArr(2) = Format(DataDateTime, "Long Time")
        rowArr2(0) = TotalDPCount
        rowArr2(1) = Format(DataDateTime, "MM/dd/yyyy")
        rowArr2(2) = Format(DataDateTime, "Long Time")

        For col = 3 To 14
            If ChartDS(col - 3).Enabled Then
                If tcc(col - 3).TCType <> "H" Then
                    temp1 = tcc(col - 3).ProcessDegF
                    ' The Double result rounds on assignment to Integer: 100 F gives 68*5/9 =
                    ' 37.78, stored as 38 C.
                    temp2 = (temp1 - 32) * 5 / 9
                    rowArr(col) = temp1
                    rowArr2(col) = temp2
                Else
                    ' For type "H" the value is copied unchanged into both tables, with no
                    ' conversion.
                    rowArr(col) = tcc(col - 3).ProcessDegF
                    rowArr2(col) = tcc(col - 3).ProcessDegF
                End If
            Else
                ' Disabled channels get empty cells, which DataTable2Chart later reads as
                ' non-numeric.
                rowArr(col) = ""
                rowArr2(col) = ""
            End If
        Next


        ' Once the limit is reached the oldest row goes from both tables and the remaining rows
        ' are renumbered 1..n so column 0 stays consecutive. The loop walks TBL_F's count and
        ' indexes TBL_C with it, which relies on both tables having the same number of rows.
        If TotalDPCount >= MaxDataPoints Then
            'remove the first row
            tblData(TBL_F).Rows.RemoveAt(0)
            tblData(TBL_C).Rows.RemoveAt(0)
            'renumber the rows
            For col = 0 To tblData(TBL_F).Rows.Count - 1
                tblData(TBL_F).Rows.Item(col)(0) = col + 1
                tblData(TBL_C).Rows.Item(col)(0) = col + 1
            Next
        End If

        ' Rows.Add with no arguments appends an empty row and returns it; assigning ItemArray then
        ' fills all fifteen cells at once.
        row = tblData(TBL_F).Rows.Add
        row.ItemArray = rowArr
        row = tblData(TBL_C).Rows.Add
        row.ItemArray = rowArr2

        'update the datagrids
        If chkAutoScroll.Checked Then
            ' Scrolls to the last row of whichever table the grid is currently bound to.
            DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.Rows.Count - 1
        End If
        NoDataPoints = False
    End Sub

    ''' <summary>
    ''' Sizes each column to its content once, then turns auto-sizing off while keeping the measured
    ''' widths, so widths stay fixed as rows are added and the user can resize them.
    ''' </summary>
    Private Sub AutoFitCols()

        ' Sixteen slots, so this holds widths for up to sixteen grid columns.
        Dim colWidth(15) As Integer
        Dim cnt As Integer

        For cnt = 0 To DataGridView1.Columns.Count - 1
            DataGridView1.Columns(cnt).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            colWidth(cnt) = DataGridView1.Columns(cnt).Width
        Next
        DataGridView1.Refresh()

        For cnt = 0 To DataGridView1.Columns.Count - 1
            DataGridView1.Columns(cnt).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            DataGridView1.Columns(cnt).Width = colWidth(cnt)
        Next

    End Sub

    ''' <summary>
    ''' Writes the interval line, then for each of the two tables a unit line, a header of column
    ''' names cut at the first carriage return, a line of sensor designations taken from after that
    ''' break, every data row, and a dashed separator. CSV2DataTable reads this layout back.
    ''' </summary>
    Private Sub DataTable2CSV(ByVal filename As String, ByVal sepChar As String)

        ' Only the StreamWriter construction is guarded: if the file can't be opened, the error
        ' text is shown and nothing is written.
        On Error Resume Next

        Dim writer As StreamWriter = New StreamWriter(filename)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            On Error GoTo 0
            Exit Sub
        End If
        On Error GoTo 0

        ' This line always uses a comma, whatever sepChar is.
        writer.WriteLine("Interval:," & LogInterval.ToString & ",Seconds")

        ' The unit labels assume tblData(0) is the Fahrenheit table and tblData(1) the Celsius
        ' one.
        For i As Integer = 0 To 1
            If i = 0 Then
                writer.WriteLine("Units Deg:,F")
            Else
                writer.WriteLine("Units Deg:,C")
            End If

            'write the column names
            Dim x As String = ""
            Dim sb As New System.Text.StringBuilder()
            Dim c As DataColumn
            For Each c In tblData(i).Columns()
                ' Column names may hold two parts separated by a carriage return; the header keeps
                ' only the part before it.
                Dim endPos As Integer = InStr(c.ColumnName, vbCr)
                Dim fldVal As String
                If endPos > 0 Then
                    fldVal = Microsoft.VisualBasic.Left(c.ColumnName, endPos - 1)
                Else
                    fldVal = c.ColumnName
                End If
                sb.Append(x).Append(fldVal)
                x = sepChar
            Next
            writer.WriteLine(sb.ToString)

            'write sensor designations
            sb = New System.Text.StringBuilder()
            Dim j As Integer = 0
            Dim d As DataColumn
            For Each d In tblData(i).Columns()
                Dim endPos2 As Integer = InStr(d.ColumnName, vbCr)
                Dim fldVal As String
                ' The first three columns (point number, date, time) get empty designations. Mid
                ' from endPos2 + 2 skips the carriage return and the one character after it, so
                ' "Ch 1" & vbCrLf & "Probe A" yields "Probe A".
                If j > 2 Then
                    If endPos2 > 0 Then
                        fldVal = Mid(d.ColumnName, endPos2 + 2)
                    Else
                        fldVal = d.ColumnName
                    End If
                Else
                    fldVal = ""
                End If
                ' Column 0 appends nothing, but x already holds sepChar from the header loop, so
                ' column 1 starts the line with a separator and the line still has one field per
                ' column, the first one empty.
                If j > 0 Then
                    sb.Append(x).Append(fldVal)
                End If

                x = sepChar
                j = j + 1
            Next
            writer.WriteLine(sb.ToString)

            'write the rows
            Dim r As DataRow
            For Each r In tblData(i).Rows()
                x = ""
                sb = New System.Text.StringBuilder()
                Dim c3 As DataColumn
                For Each c3 In tblData(i).Columns()
                    ' Each value is written in its default string form, without quoting.
                    sb.Append(x).Append(r(c3.ColumnName))
                    x = sepChar
                Next
                writer.WriteLine(sb.ToString)
            Next
            writer.WriteLine("---------------------------------------------------------------------------------")
            writer.WriteLine("")
        Next
        writer.Close()
    End Sub

    ''' <summary>
    ''' Clears both tables and refills them from a file in DataTable2CSV's layout. A line whose
    ''' first two characters are numeric is a data row and goes to the table named by the most
    ''' recent "Units" line; any other line is read only for its "Units" and "Interval" values, so
    ''' header, designation and separator lines are passed over.
    ''' </summary>
    Private Sub CSV2DataTable(ByVal FileName As String, ByVal sepChar As String)
        Dim FirstCharString As String
        Dim CurrentRow() As String
        Dim units As String = ""

        Dim boolFalse As Boolean

        tblData(TBL_F).Rows.Clear()
        tblData(TBL_C).Rows.Clear()

        'populate the table with data from the CSV file
        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(FileName)
            MyReader.TextFieldType = FileIO.FieldType.Delimited
            ' Parsing splits on a comma regardless of sepChar.
            MyReader.Delimiters = New String() {","}
            ' Only Fahrenheit rows are counted, so after loading TotalDPCount equals TBL_F's row
            ' count.
            TotalDPCount = 0

            'handle each line in the csv file
            While MyReader.EndOfData = False
                Try
                    ' PeekChars leaves the line unread; "12,..." is numeric and becomes data,
                    ' while a designation line starts with a separator and is not numeric.
                    FirstCharString = MyReader.PeekChars(2)
                    If IsNumeric(FirstCharString) = False Then
                        CurrentRow = MyReader.ReadFields()

                        'check for information lines
                        If CurrentRow(0).Contains("Units") Then
                            units = CurrentRow(1)
                        End If

                        If CurrentRow(0).Contains("Interval") Then
                            ' LogInterval takes the file's interval and keeps it even if the file
                            ' is later rejected.
                            LogInterval = CurrentRow(1)
                        End If

                    End If

                    'check for data lines
                    If IsNumeric(FirstCharString) Then
                        CurrentRow = MyReader.ReadFields()
                        'put each data point into the specified data table
                        If units = "F" Then
                            TotalDPCount += 1
                            ' Rows.Add with a string array maps fields to columns by position.
                            tblData(TBL_F).Rows.Add(CurrentRow)
                        End If
                        If units = "C" Then
                            tblData(TBL_C).Rows.Add(CurrentRow)
                        End If
                    End If
                Catch
                    ' A failed line shows a message and reading continues with the next line.
                    MsgBox("Error reading file.", MsgBoxStyle.Exclamation)
                End Try
            End While
        End Using


        'check for valid file
        boolFalse = False

        'check for correct units
        If units <> "F" And units <> "C" Then boolFalse = True

        'check for appropriate interval time
        If LogInterval < 1 Or LogInterval > 3600000 Then boolFalse = True

        'if there are no rows, it must be invalid
        If tblData(TBL_F).Rows.Count < 1 Or tblData(TBL_C).Rows.Count < 1 Then boolFalse = True

        'if it's an invalid file, display an error message
        If boolFalse Then
            ' Rejected when the last units line was neither F nor C, the interval lies outside 1
            ' to 3600000, or either table is empty; rows loaded so far stay in the tables.
            MsgBox("Invalid or incompatible file format.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        'finalize and chart
        NoDataPoints = False

        ' Grid binding follows FileUnits, not the units read from the file.
        If FileUnits = "F" Then
            DataGridView1.DataSource = tblData(TBL_F)
        Else
            DataGridView1.DataSource = tblData(TBL_C)
        End If

        ' Switches to tab index 2 before the chart is rebuilt.
        TabControl1.SelectedIndex = 2
        DataTable2Chart()
    End Sub

    ''' <summary>
    ''' Rebuilds the chart from TBL_F: enables every channel whose last row holds a number, fills
    ''' each enabled channel's line series from the "DataPoint" and "Ch n" columns, and adds x-axis
    ''' time labels at a fixed spacing. The chart is always drawn from the Fahrenheit table.
    ''' </summary>
    Private Sub DataTable2Chart()
        ' Thirteen slots; only 0 to 11 are filled.
        Dim seriesArr(12) As Nevron.Chart.NDataSeriesCollection
        Dim x As Integer
        Dim CurID As Integer
        Dim CurLabelTime As Date
        'this is the number of data labels that are shown on the x-axis for listing the chart
        Dim maxLabelstoShow As Integer

        'first find out which sensors are activated - use the last row in the table
        Dim columns() As String = {"DataPoint", "Ch 1"}

        ' Caps the number of x-axis labels; 1000 points with 100 between ticks gives 1000/100 + 1
        ' = 11.
        maxLabelstoShow = (MaxDataPoints / DataPointsBetweenXTicks) + 1
        Me.Cursor = Cursors.WaitCursor

        ' With fewer than two rows the rebuild is skipped only while ControlsLoaded is False.
        If tblData(TBL_F).Rows.Count < 2 And ControlsLoaded = False Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        Call ClearChart()

        'establish start time in case actual rows are removed
        ChartXStartTime = "#" + tblData(TBL_F).Rows(0).Item(1) + " " + tblData(TBL_F).Rows(0).Item(2) + "#"

        'use the last row (only one row is automatic right now) and check it for which sensors are activated
        For x = 0 To 11
            ' Channels are only switched on here, never off, so one enabled earlier stays enabled
            ' even when the last row is blank.
            If IsNumeric(tblData(TBL_F).Rows(tblData(TBL_F).Rows.Count - 1).Item(x + 3)) = True Then
                'this sensor was activated, so turn it on for display at least
                ChartDS(x).Enabled = True
            End If
        Next

        For x = 0 To 11
            seriesArr(x) = New Nevron.Chart.NDataSeriesCollection
            seriesArr(x).Add(ncLine(x).XValues, Nevron.Chart.DataSeriesMask.XValues)
            seriesArr(x).Add(ncLine(x).Values, Nevron.Chart.DataSeriesMask.Values)
            ' Format(x + 1, "") yields "1" to "12", giving column names "Ch 1" to "Ch 12".
            columns(1) = "Ch " + Format(x + 1, "")

            If ChartDS(x).Enabled Then
                ChartDS(x).Visible = True
                ncLine(x).Visible = True
                ' Requires columns named exactly "DataPoint" and "Ch n" in tblData(TBL_F).
                seriesArr(x).FillFromDataTable(tblData(TBL_F), columns)
            End If
        Next

        XLabelDPCount = 0
        ' Rows(x) is read for x up to TotalDPCount - 1, so TotalDPCount must not exceed TBL_F's
        ' row count.
        For x = 0 To TotalDPCount - 1
            'increment the datapoints between labels - if 'x-axis' datapoints between is 0, dp is never incremented, so always display label
            If x = 0 Then
                XLabelDPCount = 0
            Else
                ' A label goes on the first point and on every point where x + 1 is a multiple of
                ' DataPointsBetweenXTicks; with 10 that is x = 0, 9, 19, 29.
                XLabelDPCount = (x + 1) Mod DataPointsBetweenXTicks
            End If

            'label position
            CurID = ncChart.Axis(Nevron.Chart.StandardAxis.PrimaryX).Labels.Count
            ' The current label count serves as the position counter and stops growth at
            ' maxLabelstoShow.
            If CurID < maxLabelstoShow AndAlso XLabelDPCount = 0 Then

                'show the label
                CurLabelTime = "#" + tblData(TBL_F).Rows(x).Item(1) + " " + tblData(TBL_F).Rows(x).Item(2) + "#"
                ' Each label has two lines, time above date.
                ncChart.Axis(Nevron.Chart.StandardAxis.PrimaryX).Labels.Add(CurLabelTime.ToLongTimeString & vbCrLf & CurLabelTime.ToShortDateString)

            End If
        Next

        Me.Cursor = Cursors.Default

        ncControl.Refresh()

    End Sub

    ''' <summary>
    ''' Converts every numeric cell from column 3 onward in place from Celsius to Fahrenheit,
    ''' rounding with CInt; blank cells are left alone and no sensor type is checked. Example: 37
    ''' gives 98.6, stored as 99.
    ''' </summary>
    Private Sub DataTableC2F(ByVal tbl As DataTable)

        Dim Int1 As Integer
        Dim Int2 As Integer
        Dim row As Integer
        Dim col As Integer

        For row = 0 To tbl.Rows.Count - 1
            For col = 3 To tbl.Columns.Count - 1
                If IsNumeric(tbl.Rows(row).Item(col)) Then
                    ' Assigning the cell to an Integer rounds any fractional value before
                    ' conversion.
                    Int1 = tbl.Rows(row).Item(col)
                    Int2 = CInt((Int1 * 9 / 5) + 32)
                    tbl.Rows(row).Item(col) = Int2
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Inverse of DataTableC2F with the same rounding, so converting F to C and back can change a
    ''' value: 101 F gives 38.33, stored as 38 C, which returns as 100 F.
    ''' </summary>
    Private Sub DataTableF2C(ByVal tbl As DataTable)

        Dim Int1 As Integer
        Dim Int2 As Integer
        Dim row As Integer
        Dim col As Integer

        For row = 0 To tbl.Rows.Count - 1
            For col = 3 To tbl.Columns.Count - 1
                If IsNumeric(tbl.Rows(row).Item(col)) Then
                    Int2 = tbl.Rows(row).Item(col)
                    Int1 = CInt((Int2 - 32) * 5 / 9)
                    tbl.Rows(row).Item(col) = Int1
                End If
            Next
        Next


    End Sub

    ''' <summary>
    ''' Tries the saved ReceiverPort first; if that fails it asks before probing every serial port
    ''' in turn, keeping the first that answers and saving it with PutHKeys. The menu stays disabled
    ''' and Connecting stays True during the probe so tmrSP_Tick does not read the port meanwhile.
    ''' </summary>
    Private Sub AutoConnect()

        Dim CheckPort As String
        Dim r As MsgBoxResult
        Dim TempString As String

        mnuMain.Enabled = False
        Connecting = True
        If Not My.Computer.Ports.SerialPortNames.Contains(ReceiverPort) Then
            ModemFound = False
        Else
            ModemFound = FindModem(ReceiverPort)
        End If
        'look for modem in this comm port
        If Not ModemFound Then
            BlinkLog = False
            Connecting = False
            ShowComStatus(COM_LOSTCONNECT)
            TempString = "Please ensure that the receiver module is plugged into a USB Port, and that the Green LED is on." & vbCrLf & vbCrLf
            TempString += "TC Central can automatically search for and connect to a receiver by sending data to all available Serial Ports. " & vbCrLf
            TempString += "If this will interfere with other devices connected to one or more of your serial ports, click 'NO', and perform "
            TempString += "a manual connect from the 'Tools' menu.  Otherwise, click 'Yes' to continue."
            r = MsgBox(TempString, MsgBoxStyle.YesNo, "TC Central [Receiver (Base Station) Not Found.]")
            ' Declining leaves the status at No Connection and returns before tmrSP is enabled.
            If r = MsgBoxResult.No Then
                Connecting = False
                mnuMain.Enabled = True
                Exit Sub
            End If
            Connecting = True
        End If
        If Not ModemFound Then
            For Each CheckPort In My.Computer.Ports.SerialPortNames
                ModemFound = FindModem(CheckPort)
                If ModemFound Then
                    ReceiverPort = CheckPort
                    Call PutHKeys()
                    Exit For
                End If
            Next
        End If

        If ModemFound Then
            ShowComStatus(COM_CONNECTED)
        Else
            ShowComStatus(COM_LOSTCONNECT)
        End If
        ' Polling starts once the search ends, whether or not a receiver was found.
        tmrSP.Enabled = True
        Connecting = False
        mnuMain.Enabled = True
    End Sub

    ''' <summary>
    ''' Probes one named port; on success it becomes ReceiverPort and is saved. tmrSP is stopped
    ''' during the probe and restarted afterwards on each path.
    ''' </summary>
    Public Sub ManualConnect(ByVal Port As String)

        Connecting = True
        tmrSP.Enabled = False

        ' A port that isn't present returns without changing the status display.
        If Not My.Computer.Ports.SerialPortNames.Contains(Port) Then
            Connecting = False
            tmrSP.Enabled = True
            Exit Sub
        End If

        ModemFound = FindModem(Port)

        If ModemFound Then
            ReceiverPort = Port
            Call PutHKeys()
            ShowComStatus(COM_CONNECTED)
        Else
            ShowComStatus(COM_LOSTCONNECT)
        End If

        Connecting = False
        tmrSP.Enabled = True

    End Sub

    ''' <summary>
    ''' Values other than the three constants leave the label unchanged; when connected the label
    ''' shows the port name.
    ''' </summary>
    Public Sub ShowComStatus(ByVal Status As Integer)
        With lblStatus
            Select Case Status
                Case COM_LOSTCONNECT
                    .ForeColor = Color.Yellow
                    .BackColor = Color.Red
                    .Text = "No Connection"
                Case COM_CONNECTING
                    .ForeColor = Color.Yellow
                    .BackColor = Color.Green
                    .Text = "Connecting..."
                Case COM_CONNECTED
                    .ForeColor = Color.Black
                    .BackColor = Color.LimeGreen
                    .Text = ReceiverPort
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Returns True only for a port that opens, gives none of the three enq replies within 500 ms
    ''' each, and answers "+++" with OK within 2 s. Any enq reply marks the port as another device,
    ''' so it is closed and False returned. On success the port stays open for tmrSP_Tick to read.
    ''' </summary>
    Public Function FindModem(ByVal com As String) As Boolean
        'find the receiver's serial link in the com port

        FindModem = False

        Try
            If sp.IsOpen Then
                sp.Close()
            End If
        Catch
        End Try

        Try
            sp.PortName = com
        Catch ex As Exception
            Exit Function
        End Try

        Try
            sp.Open()
        Catch
            Exit Function
        End Try

        ShowComStatus(COM_CONNECTING)

        sp.Write("enq" & vbCr)
        If waitfor_response("UWTC", 500) Then sp.Close() : Exit Function

        sp.Write("enq" & vbCr)
        If waitfor_response("UWRTD", 500) Then sp.Close() : Exit Function

        sp.Write("enq" & vbCr)
        If waitfor_response("UWRH", 500) Then sp.Close() : Exit Function

        ' One second with no traffic before "+++"; the loop pumps messages until tmrRsp_Tick sets
        ' TimeOut.
        tmrRsp.Interval = 1000
        tmrRsp.Enabled = True
        TimeOut = False
        While Not TimeOut
            System.Windows.Forms.Application.DoEvents()
        End While

        sp.Write("+++")
        If waitfor_response("OK", 2000) = False Then sp.Close() : Exit Function

        FindModem = True
        sp.Write("ATAP1" & vbCr)
        ' Replies to ATAP1 and ATCN are awaited but not checked, so they don't affect the result.
        If waitfor_response("OK", 1000) = False Then
        End If

        ' WriteLine appends sp's NewLine after the vbCr.
        sp.WriteLine("ATCN" & vbCr)
        If waitfor_response("OK", 1000) = False Then
        End If

    End Function

    ''' <summary>
    ''' Returns True as soon as Resp appears anywhere in the text gathered since the call, or False
    ''' when tmrRsp fires after Wait milliseconds. Bytes read here are consumed, including any that
    ''' follow the match in the same read.
    ''' </summary>
    Private Function waitfor_response(ByVal Resp As String, ByVal Wait As Integer) As Boolean

        Dim response As String
        waitfor_response = False
        response = ""
        tmrRsp.Interval = Wait
        TimeOut = False
        tmrRsp.Enabled = True

        While Not TimeOut
            response = response & sp.ReadExisting()
            If InStr(response, Resp) Then
                waitfor_response = True
                Exit While
            End If
            ' DoEvents lets tmrRsp_Tick run and set TimeOut; tmrSP_Tick can also run here, and it
            ' returns at once while Connecting is True.
            System.Windows.Forms.Application.DoEvents()
        End While
        tmrRsp.Enabled = False

    End Function

    ''' <summary>
    ''' Only sets the flag polled by the wait loops, which reset it before each wait.
    ''' </summary>
    Private Sub tmrRsp_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrRsp.Tick
        TimeOut = True
    End Sub

    ''' <summary>
    ''' Runs unless a probe is in progress and drains frames while the port is open and the controls
    ''' are loaded. A read error marks the link lost, and while ModemFound is False each tick
    ''' retries ManualConnect on the saved port.
    ''' </summary>
    Private Sub tmrSP_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrSP.Tick
        Dim Port_Change As Boolean
        If Connecting Then Exit Sub

        'check for existence of ComURS port
        If Not My.Computer.Ports.SerialPortNames.Contains(ReceiverPort) Then
            Port_Change = True
        Else
            Port_Change = False
        End If

        'check for received data from wireless receiver
        Try
            If sp.IsOpen Then
                While sp.BytesToRead > 0 And ControlsLoaded
                    get_tcc_serial()
                End While
            End If
        Catch
            Call ShowComStatus(COM_LOSTCONNECT)
            ModemFound = False
        End Try

        Try
            If ModemFound = False Then
                Call ManualConnect(ReceiverPort)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads one frame: bytes before a "~" are discarded, the next two give the payload length, and
    ''' reading stops after length + 4 bytes. Only 12-byte payloads are accepted; with a valid
    ''' checksum and an allowed type byte the channel is found by address and its readings are
    ''' filtered, scaled and stored in tcc.
    ''' </summary>
    Private Sub get_tcc_serial()
        ' Static, so each channel's filter state (0 to 11) and the Tbat filter (12) persist
        ' between calls.
        Static accum(13) As Integer
        Dim Addr As Integer
        Dim Ch1 As Integer
        Dim TAmb As Integer
        Dim THUM As Integer
        Dim rxbuf(80) As Integer
        Dim temp As String
        Dim PayLen As Integer
        Dim termset As String = "BCEJKLNRSTPH"
        Dim x As Integer
        Dim n As Integer
        Dim Tbat As Integer
        temp = ""
        ' A full frame is 16 bytes (delimiter, two length bytes, 12 payload bytes, checksum), so
        ' with fewer waiting nothing is read yet.
        If sp.BytesToRead < 16 Then Exit Sub
        n = 0
        PayLen = 12
        While (True)
            System.Windows.Forms.Application.DoEvents()

            If sp.BytesToRead > 0 Then
                rxbuf(n) = sp.ReadByte()
                temp += Hex(rxbuf(n)) & " "
                ' n advances only once rxbuf(0) holds "~", so earlier bytes keep overwriting index
                ' 0 until a delimiter arrives.
                If rxbuf(0) = Asc("~") Then
                    ' The length is big-endian: bytes 0x00, 0x0C give 12.
                    If n = 2 Then PayLen = get_param(rxbuf(1), rxbuf(2))
                    If PayLen <> 12 Then Exit Sub
                    n += 1
                End If
                If n >= PayLen + 4 Then Exit While
            End If
        End While

        If PayLen <> 12 Then Exit Sub

        'check the checksum and termstatus fields
        If Me.checksum(rxbuf, PayLen) = rxbuf(PayLen + 3) And InStr(termset, Chr(rxbuf(8))) Then

            ' Get the TC address from TC addr - no need to reverse bytes

            Addr = get_param(rxbuf(4), rxbuf(5))

            ' Reached only when the checksum over bytes 3 to 14 matches byte 15 and byte 8 is a
            ' letter in termset. get_psn returns 12 for an unknown address, which ends processing.
            x = get_psn(Addr)
            If x > 11 Then Exit Sub

            ' Payload layout by index: 4-5 address, 6 Tbat, 8 type, 9-10 Ch1, 11-12 TAmb, 13-14
            ' THUM, each pair big-endian and signed.
            Tbat = rxbuf(6)
            tcc(x).TCType = Chr(rxbuf(8))
            Ch1 = get_param(rxbuf(9), rxbuf(10))
            ' The filter runs before the range checks, so they see the filtered value; a jump of 5
            ' or more passes through unfiltered.
            Ch1 = iir_filter(Ch1, accum(x))
            TAmb = get_param(rxbuf(11), rxbuf(12))
            THUM = get_param(rxbuf(13), rxbuf(14))
            ' Example: byte 40 gives 60*100/60 = 100, plus 10 is 110, clamped to 100 below.
            Tbat = (100 - Tbat) * 100 / 60
            Tbat += 10
            ' Values above 9999 drop the frame but still reset Counter, so the channel isn't timed
            ' out.
            If Ch1 > 9999 Then
                tcc(x).Counter = 0
                Exit Sub
            Else
                ' A reading of exactly 126 is dropped unless the stored value is already between
                ' 124 and 127.
                If Ch1 = 126 Then
                    If tcc(x).ProcessDegF < 124 Or tcc(x).ProcessDegF > 127 Then
                        tcc(x).Counter = 0
                        Exit Sub
                    End If
                End If
                If Tbat > 100 Then Tbat = 100
                If Tbat < 0 Then Tbat = 0
                ' Example: raw 3100 gives 200, then 200*100/400 = 50; results are clamped to
                ' 0..100.
                THUM = THUM - 2900
                THUM = THUM * 100 / 400
                If THUM > 100 Then THUM = 100
                If THUM < 0 Then THUM = 0
                ' The Tbat filter is seeded with the first value seen, and this one filter is
                ' shared by all channels.
                If accum(12) = 0 Then accum(12) = Tbat
                tcc(x).Signal = iir_filter(Tbat, accum(12))
                tcc(x).ProcessDegF = Ch1
                tcc(x).Counter = 0
                ' 9998 resets the channel after its value is stored; other readings also set the
                ' ambient value, Battery and both blink flags.
                If Ch1 = 9998 Then
                    tcc(x).Reset()
                Else
                    ' TAmb arrives in tenths, so 725 becomes 72.5 before storage.
                    tcc(x).AmbDegF = TAmb / 10
                    tcc(x).Battery = THUM
                    tcc(x).BlinkProc = GetBlinkState(Ch1, TD(x))
                    tcc(x).BlinkAmb = GetABlinkState(tcc(x).AmbDegF)
                    tcc(x).Blink_Rx()
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the shared St_Open, St_Hi_Al and St_Lo_Al flags and returns True when any holds: a
    ''' reading of exactly 9999, at or above an enabled high alarm, or at or below an enabled low
    ''' alarm.
    ''' </summary>
    Private Function GetBlinkState(ByVal DegF As Integer, ByVal sensor As tcdata)
        If DegF = 9999 Then
            St_Open = True
        Else
            St_Open = False
        End If

        If sensor.Alarm.Hi.Enable Then
            If DegF >= sensor.Alarm.Hi.Value Then
                St_Hi_Al = True
            Else
                St_Hi_Al = False
            End If
        Else
            St_Hi_Al = False
        End If

        If sensor.Alarm.Lo.Enable Then
            If DegF <= sensor.Alarm.Lo.Value Then
                St_Lo_Al = True
            Else
                St_Lo_Al = False
            End If
        Else
            St_Lo_Al = False
        End If

        If (St_Open Or St_Hi_Al Or St_Lo_Al) Then
            GetBlinkState = True
        Else
            GetBlinkState = False
        End If

    End Function

    ''' <summary>
    ''' True outside 15 to 157 inclusive: 157 does not blink, 158 does.
    ''' </summary>
    Private Function GetABlinkState(ByVal AmbF As Integer)
        If AmbF > 157 Or AmbF < 15 Then
            GetABlinkState = True
        Else
            GetABlinkState = False
        End If

    End Function

    ''' <summary>
    ''' Returns the index of the first TD entry with this address, or 12 when none matches, since
    ''' the For variable ends one past its last value.
    ''' </summary>
    Private Function get_psn(ByVal addr As Integer)
        Dim n As Integer
        For n = 0 To 11
            If addr = TD(n).addr Then Exit For
        Next
        get_psn = n
    End Function

    ''' <summary>
    ''' Combines two bytes into a signed 16-bit value: 0x01, 0x2C gives 300, while 0xFF, 0xFE gives
    ''' 65534, returned as -2.
    ''' </summary>
    Private Function get_param(ByVal msb As Short, ByVal lsb As Short)
        Dim temp As Long
        temp = (msb * 256) + lsb
        If temp > 32767 Then temp = temp - 65536
        get_param = temp
    End Function

    ''' <summary>
    ''' Smooths small changes and follows large ones: with accum 98, value 100 gives 98 + 0.67,
    ''' stored as 99 in the Integer; value 120 differs by 5 or more, so accum jumps to 120. accum is
    ''' ByRef, so the caller's slot keeps the state.
    ''' </summary>
    Private Function iir_filter(ByVal value As Integer, ByRef accum As Integer)
        If Math.Abs(value - accum) < 5 Then
            accum = accum + ((value - accum) / 3)
        Else
            accum = value
        End If
        Return accum
    End Function

    ''' <summary>
    ''' Sums bytes 3 to len + 2, keeps the low byte and subtracts it from 255: a sum of 0x234 keeps
    ''' 0x34 (52) and returns 203. A frame is valid when this equals the byte after the payload.
    ''' </summary>
    Public Function checksum(ByRef Chars() As Integer, ByVal len As Integer)

        Dim str As String
        Dim sum As Integer
        Dim x As Integer

        str = ""
        sum = 0
        For x = 3 To len + 2
            str += Hex(Chars(x)) + " "
            sum += Chars(x)
        Next
        sum = sum And 255
        sum = 255 - sum
        Return sum
    End Function

    ''' <summary>
    ''' Counts ticks since each channel's last frame; get_tcc_serial sets Counter back to 0, so an
    ''' active channel is reset after TD(i).dto ticks with no frame.
    ''' </summary>
    Private Sub tmrDTO_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrDTO.Tick
        Dim i As Integer

        For i = 0 To 11
            tcc(i).Counter += 1
            If tcc(i).Counter >= TD(i).dto Then
                If tcc(i).Active Then
                    tcc(i).Reset()
                End If
            End If
        Next

    End Sub

End Class

End Namespace
