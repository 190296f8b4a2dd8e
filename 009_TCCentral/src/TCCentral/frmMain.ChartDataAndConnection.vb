' Turns the logged readings in tblData into line series on the ncChart control, converts the
' table's temperature columns between Celsius and Fahrenheit, and finds a receiver on a serial
' port and identifies it. Connecting starts in AutoConnect or ManualConnect. Both call FindModem,
' which uses UnlockCommandMode and get_sp_response for the command-mode handshake, then
' waitfor_enq and parse_enq_resp to fill in the Receiver fields. ShowComStatus keeps the status
' label in step throughout. The port object sp, the reply buffer buf and the flags ModemFound,
' Connected, Connecting and SpEventsOk are form fields shared by all of these methods.
Imports System.Data.OleDb
Imports Nevron.GraphicsCore
Imports Nevron.Chart
Imports Nevron.Dom

Namespace TCCentral
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Member Variables"
#End Region

#Region "Public Variables"

#End Region

#Region "Private Chart functions"
    ''' <summary>
    ''' Rebuilds the chart from tblData. It creates one line series for each enabled channel, plus a
    ''' second series for that channel's ambient reading when the channel has one. It then places at
    ''' most six time labels along the X axis.
    ''' </summary>
    Private Sub DataTable2Chart()

        Dim DSCount As Integer
        ' Indexes 0 to 96 give 97 slots, which covers the 48 channels scanned below at two series
        ' each (96 series).
        Dim CombinedDS(96) As Nevron.Chart.NDataSeriesCollection
        ' The first entry binds the DataPoint column to X. The second is replaced for each series
        ' with the name of that series' data column.
        Dim TagFields() As String = {"DataPoint", "Ch 1"}

        MaxChartXLabels = 5 '4 intervals; 5 labels
        ' For example, MaxDataPoints = 1000 gives CInt(1000 / 5) = 200 points between ticks and
        ' labels.
        DataPointsBetweenXTicks = CInt(MaxDataPoints / MaxChartXLabels)


        Dim xAxisScale As NAxisScaleDimension = ncChart.Axis(StandardAxis.PrimaryX).DimensionScale
        xAxisScale.AutoLabels = False
        xAxisScale.NumberOfDataPointsBetweenLabels = DataPointsBetweenXTicks
        xAxisScale.NumberOfDataPointsBetweenTicks = DataPointsBetweenXTicks
        xAxisScale.DisplayDataPointsBetweenTicks = False

        xAxisScale.MinorTickCount = 9

        'Go ahead and do this here just to display the desired number of labels at start
        Dim labCount As Integer
        Dim MaxLabels As Integer = 6
        Dim TimeVal As Date

        Cursor = Cursors.WaitCursor
        ' Both conditions must hold to skip the redraw. Once the controls are loaded, the chart is
        ' rebuilt even when the table has fewer than two rows.
        If (tblData.Rows.Count < 2) And (ControlsLoaded = False) Then
            Cursor = Cursors.Default
            Exit Sub
        End If
        ' Existing series are cleared first, so the series created below start at position 0 of
        ' ncLine and CombinedDS.
        ClearChart()

        Try
            ' The start time is joined from the date in column 1 and the time in column 2 of the
            ' first row. Any exception stops the redraw and restores the cursor.
            ChartXStartTime = "#" + tblData.Rows(0).Item(1) + " " + tblData.Rows(0).Item(2) + "#"
        Catch e As Exception
            MsgBox("Error reading from data log table:  Invalid date format.", MsgBoxStyle.Exclamation)
            Cursor = Cursors.Default
            Exit Sub
        End Try



        'Find out how many datasets we have to populate
        Dim i As Integer
        DSCount = 0
        ' i walks the 48 channel slots, while DSCount counts series created, so the two drift
        ' apart once a channel is disabled or has an ambient line.
        For i = 0 To 47
            'Just count enabled datasets
            If ChartDS(i).Enabled = True Then
                CombinedDS(DSCount) = New Nevron.Chart.NDataSeriesCollection
                ncLine(DSCount) = CType(ncChart.Series.Add(Nevron.Chart.SeriesType.Line), Nevron.Chart.NLineSeries)

                'Configure Process Line
                With ncLine(DSCount)
                    .ClearDataPoints()
                    .Visible = ChartDS(i).Visible
                    ' The name uses the 1-based channel number with a -P suffix. The CTAG_CH_IDX
                    ' tag below keeps the 0-based index.
                    .Name = Format(i + 1) & "-P"
                    .MultiLineMode = MultiLineMode.Series
                    .DataLabelStyle.Visible = False
                    .Values.ValueFormatter = New Nevron.Dom.NNumericValueFormatter("0.0")

                    .BorderStyle.Width = New NLength(2, NGraphicsUnit.Pixel)
                    .BorderStyle.Color = System.Drawing.Color.FromArgb(ChartDS(i).ProcColor)

                    'This code renders the line's interior
                    .FillStyle = New Nevron.GraphicsCore.NColorFillStyle(System.Drawing.Color.FromArgb(ChartDS(i).ProcColor))

                    .InteractivityStyle.Cursor.Type = Nevron.GraphicsCore.CursorType.Hand

                    ' Id matches the series' position in ncLine and CombinedDS.
                    .Id = DSCount
                    If tcc(i).TCType = "H" Then
                        .Tags.Add(CTAG_HT, "H")
                    Else : .Tags.Add(CTAG_HT, "T")
                    End If
                    ' Each series is shown on exactly one Y axis: the primary axis for Left, the
                    ' secondary axis for Right.
                    If ChartDS(i).PlotProcLeftAxis Then
                        .Tags.Add(CTAG_LR, "Left")
                        .DisplayOnAxis(StandardAxis.PrimaryY, True)
                        .DisplayOnAxis(StandardAxis.SecondaryY, False)
                    Else
                        .Tags.Add(CTAG_LR, "Right")
                        .DisplayOnAxis(StandardAxis.PrimaryY, False)
                        .DisplayOnAxis(StandardAxis.SecondaryY, True)
                    End If
                    .Tags.Add(CTAG_PA, "Process")
                    .Tags.Add(CTAG_CH_IDX, i.ToString)
                    .Tags.Add(CTAG_UNITS, ChartDS(i).LoggingProcessUnits)

                End With

                ' Tying XValues and Values into one collection lets FillFromDataTable fill both
                ' from the two TagFields columns in a single pass.
                CombinedDS(DSCount).Add(ncLine(DSCount).XValues, Nevron.Chart.DataSeriesMask.DataPoint)
                CombinedDS(DSCount).Add(ncLine(DSCount).Values, Nevron.Chart.DataSeriesMask.Value)

                ' Series k reads table column k + 3. For example, if channel 0 has an ambient line
                ' and channel 2 does not, series 0, 1 and 2 read columns 3, 4 and 5. The table's
                ' columns must therefore follow this same creation order.
                TagFields(1) = tblData.Columns(DSCount + 3).ToString
                CombinedDS(DSCount).FillFromDataTable(tblData, TagFields)
                ' Visibility is applied again after the fill, in case filling changed it.
                ncLine(DSCount).Visible = ChartDS(i).Visible

                DSCount += 1

                'Configure Ambient Line
                If ChartDS(i).Ambient Then
                    CombinedDS(DSCount) = New Nevron.Chart.NDataSeriesCollection
                    ncLine(DSCount) = CType(ncChart.Series.Add(Nevron.Chart.SeriesType.Line), Nevron.Chart.NLineSeries)
                    With ncLine(DSCount)
                        .ClearDataPoints()
                        .Visible = ChartDS(i).Visible
                        .Name = Format(i + 1) & "-A"
                        .MultiLineMode = MultiLineMode.Series
                        .DataLabelStyle.Visible = False
                        .Values.ValueFormatter = New Nevron.Dom.NNumericValueFormatter("0.0")

                        .BorderStyle.Width = New NLength(2, NGraphicsUnit.Pixel)
                        .BorderStyle.Color = System.Drawing.Color.FromArgb(ChartDS(i).AmbColor)

                        'This code renders the line's interior
                        .FillStyle = New Nevron.GraphicsCore.NColorFillStyle(System.Drawing.Color.FromArgb(ChartDS(i).AmbColor))

                        .InteractivityStyle.Cursor.Type = Nevron.GraphicsCore.CursorType.Hand

                        .Id = DSCount
                        ' Ambient series are always tagged "T", whatever the channel's type.
                        .Tags.Add(CTAG_HT, "T")
                        If ChartDS(i).PlotAmbLeftAxis Then
                            .Tags.Add(CTAG_LR, "Left")
                            .DisplayOnAxis(StandardAxis.PrimaryY, True)
                            .DisplayOnAxis(StandardAxis.SecondaryY, False)
                        Else
                            .Tags.Add(CTAG_LR, "Right")
                            .DisplayOnAxis(StandardAxis.PrimaryY, False)
                            .DisplayOnAxis(StandardAxis.SecondaryY, True)
                        End If
                        .Tags.Add(CTAG_PA, "Ambient")
                        .Tags.Add(CTAG_CH_IDX, i.ToString)
                        .Tags.Add(CTAG_UNITS, ChartDS(i).LoggingAmbientUnits)

                    End With

                    CombinedDS(DSCount).Add(ncLine(DSCount).XValues, Nevron.Chart.DataSeriesMask.DataPoint)
                    CombinedDS(DSCount).Add(ncLine(DSCount).Values, Nevron.Chart.DataSeriesMask.Value)

                    TagFields(1) = tblData.Columns(DSCount + 3).ToString
                    CombinedDS(DSCount).FillFromDataTable(tblData, TagFields)
                    ncLine(DSCount).Visible = ChartDS(i).Visible

                    DSCount += 1
                End If
            End If
        Next

        'Label the X Axis Label.
        'Add labels at data points between X Ticks (those where DPLabel = 0 )
        XLabelDPCount = 0
        ' With 200 points per tick, (i + 1) Mod 200 is 0 at i = 199, 399, 599 and 799. Together
        ' with the forced label at i = 0, that gives five labels. TotalDPCount must not exceed the
        ' row count, because Rows(i) is read.
        For i = 0 To TotalDPCount - 1
            If i = 0 Then
                XLabelDPCount = 0
            Else : XLabelDPCount = (i + 1) Mod DataPointsBetweenXTicks
            End If
            ' The label count is read again on every pass, so no more than MaxLabels (6) labels
            ' are added.
            labCount = ncChart.Axis(StandardAxis.PrimaryX).Labels.Count

            If (labCount < MaxLabels) AndAlso (XLabelDPCount = 0) Then
                ' Each label shows row i's time on one line and its date on the next.
                TimeVal = "#" + tblData.Rows(i).Item(1) + " " + tblData.Rows(i).Item(2) + "#"
                ncChart.Axis(StandardAxis.PrimaryX).Labels.Add(TimeVal.ToLongTimeString & vbCrLf & TimeVal.ToShortDateString)
            End If
        Next i

        ' The cursor is restored and the control repainted only on this normal exit. The early
        ' exits above restore the cursor themselves.
        Cursor = Cursors.Default
        ncControl.Refresh()

    End Sub
    ''' <summary>
    ''' Rewrites every numeric cell from column 3 onward in place, leaving blank or non-numeric
    ''' cells alone. Each cell is rounded to a whole degree first: 21.6 becomes 22, and 22 * 9 / 5 +
    ''' 32 = 71.6 is stored as 72.
    ''' </summary>
    Private Sub DataTableC2F(ByVal tbl As DataTable)

        Dim r, c, tempc, tempf As Integer

        'Convert data in the dataset from celsius to fahrenheit
        For r = 0 To tbl.Rows.Count - 1
            For c = 3 To tbl.Columns.Count - 1
                If IsNumeric(tbl.Rows(r).Item(c)) Then
                    ' CInt uses banker's rounding, so a value exactly halfway rounds to the even
                    ' integer.
                    tempc = CInt(tbl.Rows(r).Item(c))
                    tempf = CInt(tempc * 9 / 5 + 32)
                    tbl.Rows(r).Item(c) = tempf
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' The inverse of DataTableC2F, over the same columns. For example, 72 gives (72 - 32) * 5 / 9
    ''' = 22.2, which is stored as 22. Because each direction rounds to whole degrees, a value may
    ''' not come back exactly.
    ''' </summary>
    Private Sub DataTableF2C(ByVal tbl As DataTable)
        'Convert the datatable data from fahrenheit to celsius

        Dim r, c As Integer
        Dim TempF, TempC As Integer

        For r = 0 To tbl.Rows.Count - 1
            For c = 3 To tbl.Columns.Count - 1
                If IsNumeric(tbl.Rows(r).Item(c)) Then
                    TempF = CInt(tbl.Rows(r).Item(c))
                    TempC = CInt((TempF - 32) * 5 / 9)
                    tbl.Rows(r).Item(c) = TempC
                End If
            Next
        Next
    End Sub
#End Region

#Region "Manual and Automatic Connection"
    ''' <summary>
    ''' Disables the main menu while it works. It tries the saved ReceiverPort first. If that fails,
    ''' it asks before probing every USB serial port and keeps the first port that answers.
    ''' </summary>
    Private Sub AutoConnect()

        mnuMain.Enabled = False
        Connecting = True
        ShowComStatus(COM_CONNECTING) 'blink connection light on status bar at top right of form

        'First, we use a faster method to try to see if receiver is connected to a currently
        'defined serial port

        If Not My.Computer.Ports.SerialPortNames.Contains(ReceiverPort) Then
            ModemFound = False
        Else : ModemFound = FindModem(ReceiverPort)
        End If

        If Not ModemFound Then
            BlinkLog = False
            Connecting = False
            ShowComStatus(COM_LOSTCONNECT)
            Dim msg As String = "Please ensure that the receiver module is plugged into a USB Port, and that the Green LED is on."
            msg &= vbCrLf & vbCrLf
            msg &= "TC Central can automatically search for and connect to a receiver by sending data to all available USB Serial Ports. " & vbCrLf
            msg &= "If this will interfere with other devices connected to one or more of your USB serial ports, click 'NO', and perform "
            msg &= "a manual connect from the 'Tools' menu.  Otherwise, click 'Yes' to continue."

            ' Probing other ports sends data to devices that may not be the receiver, so the user
            ' must agree first. Answering No restores the menu and leaves Connected unchanged.
            Dim ans As MsgBoxResult = MsgBox(msg, MsgBoxStyle.YesNo, "TC Central [Receiver (Base Station) Not Found.]")
            If ans = MsgBoxResult.No Then
                Connecting = False
                mnuMain.Enabled = True
                Exit Sub
            End If
            ' Connecting was cleared above for the prompt and is set again for the scan.
            Connecting = True
        End If

        'issue command to find and get data from receiver
        If Not ModemFound Then
            ' GetUSBSerialPorts refreshes USBSerialPorts before the scan. The loop stops at the
            ' first port where FindModem succeeds.
            GetUSBSerialPorts()
            For Each spd As SerialPortData In USBSerialPorts
                ModemFound = FindModem(spd.PortName)
                If ModemFound Then
                    ReceiverPort = spd.PortName
                    ' The newly found port is saved, so the next start can use the quick path.
                    PutSettings()
                    Exit For
                End If
            Next
        End If

        If ModemFound Then
            PortAvailable = True
            ShowComStatus(COM_CONNECTED)
            Connected = True
            ' UCase makes the command-line switch check case-insensitive.
            If UCase(Command).Contains("DEBUGPACKET") Then
                tmrDebugPacket.Enabled = True
            End If
        Else
            ShowComStatus(COM_LOSTCONNECT)
            Connected = False
        End If

        Connecting = False
        mnuMain.Enabled = True

    End Sub
    ''' <summary>
    ''' Connects to the named port only. If Windows does not list that port, it returns silently
    ''' without changing the status label or Connected.
    ''' </summary>
    Public Sub ManualConnect(ByVal Port As String)

        Connecting = True
        If Not My.Computer.Ports.SerialPortNames.Contains(Port) Then
            Connecting = False
            Exit Sub
        End If

        ShowComStatus(COM_CONNECTING)
        ModemFound = FindModem(Port)

        If ModemFound Then
            ReceiverPort = Port
            PutSettings()
            Try
                ' DoEvents on each side of the status change lets the label repaint while the UI
                ' thread is busy. Any exception here is ignored, so the connection is still
                ' recorded.
                System.Windows.Forms.Application.DoEvents()
                ShowComStatus(COM_CONNECTED)
                System.Windows.Forms.Application.DoEvents()
            Catch
            End Try

            Connected = True
            PortAvailable = True
        Else
            ShowComStatus(COM_LOSTCONNECT)
            Connected = False
        End If
        Connecting = False
    End Sub
    ''' <summary>
    ''' Sets the status label's colors and text for one of three status codes. Any other code leaves
    ''' the label as it is.
    ''' </summary>
    Public Sub ShowComStatus(ByVal Status As Integer)

        'SUB RESPONSIBLE FOR SETTING ALL 'CONNECT STATUS' LIGHTS


        ConfigureReceiverToolStripMenuItem.Enabled = False
        Try
            With lblStatus
                Select Case Status
                    Case COM_LOSTCONNECT  'Not connected
                        .ForeColor = Color.Yellow
                        .BackColor = Color.Red
                        .Text = "No Connection"
                    Case COM_CONNECTING  'Connecting
                        .ForeColor = Color.Green
                        .BackColor = Color.Yellow
                        .Text = "Connecting..."
                    Case COM_CONNECTED  'Connected
                        ConfigureReceiverToolStripMenuItem.Enabled = True
                        .ForeColor = Color.Black
                        .BackColor = Color.LimeGreen
                        .Text = ReceiverPort

                End Select
            End With
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Opens the given port and runs a fixed command-mode conversation. It classifies the modem,
    ''' sets its registers, leaves command mode and asks the receiver to identify itself. Any failed
    ''' step closes the port and returns False.
    ''' </summary>
    Public Function FindModem(ByVal com As String) As Boolean

        Dim enqresponded As Boolean
        Dim atmy As Boolean
        enqresponded = False
        atmy = False

        'Temporarily disable port event handlers by triggering flag at top of serial port events
        SpEventsOk = False

        ' configure serial port object
        Try
            ' A high threshold keeps DataReceived events quiet while short replies are read here.
            ' It is lowered to 16 at the end. Platforms that don't support the setting are
            ' ignored.
            sp.ReceivedBytesThreshold = 2048
        Catch ex As NotImplementedException
        End Try

        'Close com port if necessary
        Try
            ' Whatever is buffered from an earlier session is discarded before the port is closed
            ' and renamed.
            If sp.IsOpen Then
                sp.DiscardInBuffer()
                sp.DiscardOutBuffer()
                sp.Close()
            End If
        Catch ex As Exception

        End Try


        Try
            sp.PortName = com
        Catch ex As Exception
            FindModem = False
            Exit Function
        End Try
        System.Threading.Thread.Sleep(100)

        Try
            sp.Open()
            ' A reference to the open port's BaseStream is kept in a form field.
            workaroundStream = sp.BaseStream
            sp.DiscardInBuffer()
            sp.DiscardOutBuffer()
        Catch ex As Exception
            ' Access denial is detected by searching the exception text, so it is the only open
            ' failure that shows a message.
            If ex.ToString.Contains("UnauthorizedAccessException") Then
                MsgBox("Access denied to " & com & "." & vbCrLf & "Another program may be using it.")
            End If
            FindModem = False
            Exit Function
        End Try

        Application.DoEvents()
        ShowComStatus(COM_CONNECTING)  'blink on

        Application.DoEvents()
        ' "+++" is sent with no carriage return. The code then waits up to 3000 ms for a reply
        ' ending in "OK" and a carriage return.
        sp.Write("+++")

        buf = get_sp_response(3000, "OK" & vbCr)
        If buf.Contains("OK") Then
        Else
            ' UnlockCommandMode overwrites the shared buf, so the check below tests the retry's
            ' reply.
            UnlockCommandMode() 'try to unlock command mode
        End If

        'Now, try a second time
        If buf.Contains("OK") Then
            'Receiver Responded
            'Determine receiver modem type
            sp.Write("ATMY" & vbCr)
            Application.DoEvents()

            'Try to read the device type
            Dim msgtxt As String = "1. Modem Found on " & com & " ....................."
            buf = get_sp_response(1000, vbCr)
            buf = buf.Trim
            ' "ERROR" or "FFFF" marks the modem family handled by the ATDD branch below. An empty
            ' reply gets one retry after unlocking command mode.
            If (buf = "ERROR") Or (buf = "FFFF") Then
                atmy = True
                enqresponded = True
            ElseIf buf = "" Then
                UnlockCommandMode()
                sp.Write("ATMY" & vbCr)
                buf = get_sp_response(1000, vbCr)
                buf = buf.Trim
            End If

            ' Any non-empty reply, including the retry's, counts as a response. Two empty replies
            ' close the port.
            If buf <> "" Then
                enqresponded = True
            Else
                If sp.IsOpen Then sp.Close()
                Return False
            End If
        Else
            If sp.IsOpen Then sp.Close()
            Return False
        End If

        If Not atmy Then

            ' In this family, both ATAP1 and ATPL 0 must answer exactly "OK", or the probe fails.
            Receiver.Modem = MODEM_XB24

            'Set API Mode
            sp.Write("ATAP1" & vbCr)
            buf = get_sp_response(1000, vbCr)
            buf = buf.Trim

            If (buf = "OK") Then
            Else
                If sp.IsOpen Then sp.Close()
                Return False
            End If

            sp.Write("ATPL 0" & vbCr)
            buf = get_sp_response(1000, vbCr)
            buf = buf.Trim

            If (buf = "OK") Then
            Else
                If sp.IsOpen Then sp.Close()
                Return False
            End If
        Else
            ' "ERROR" to ATDD selects MODEM_XB915. Any other reply, including none, selects
            ' MODEM_XB868.
            sp.Write("ATDD" & vbCr)
            buf = get_sp_response(1000, vbCr)
            buf = buf.Trim
            If buf = "ERROR" Then
                'This module does not support ATDD
                Receiver.Modem = MODEM_XB915
            Else
                Receiver.Modem = MODEM_XB868
            End If
        End If

        're-write registers & exit command mode
        sp.Write("ATWR" & vbCr)
        ' ATWR and then ATCN must each answer exactly "OK" within 2000 ms, or the port is closed
        ' and the probe fails.
        buf = get_sp_response(2000, vbCr)
        buf = buf.Trim
        If (buf = "OK") Then
        Else
            If sp.IsOpen Then sp.Close()
            Return False
        End If

        sp.Write("ATCN" & vbCr)
        buf = get_sp_response(2000, vbCr)
        buf = buf.Trim
        If (buf = "OK") Then
        Else
            If sp.IsOpen Then sp.Close()
            Return False
        End If

        sp.Write(vbCr)
        System.Threading.Thread.Sleep(100)

        sp.Write("***" & vbCr)
        ' The empty terminator means this read only drains the port for up to 500 ms. Its content
        ' is never checked.
        buf = get_sp_response(500, "")



        sp.Write("enq" & vbCr)
        ' Receiver.Type is the code returned by waitfor_enq: 0 when the reply matches no known ID.
        Receiver.Type = waitfor_enq(1000)
        lblReceiverName.Text = Receiver.Name

        'Exit command mode
        sp.Write("---" & vbCr)
        System.Threading.Thread.Sleep(1000)
        sp.DiscardInBuffer()
        ' A Type of 0 disables the configuration item. Note that ShowComStatus(COM_CONNECTED),
        ' called later by both connect methods, enables it again.
        If Receiver.Type = 0 Then
            ConfigureReceiverToolStripMenuItem.Enabled = False
        Else
            ConfigureReceiverToolStripMenuItem.Enabled = True
        End If

        ' Event handlers were suspended at the start, and only a probe that reaches this point
        ' re-enables them here.
        SpEventsOk = True 'functions that rely on serial port activity may now proceed
        Try
            sp.ReceivedBytesThreshold = 16
        Catch ex As NotImplementedException
        End Try

        ' Every path that reaches this line has set enqresponded to True.
        Return enqresponded

    End Function
    ''' <summary>
    ''' Sends a carriage return and "---", waits, clears the input, and sends "+++" again. It leaves
    ''' the reply in the shared buf for FindModem to check.
    ''' </summary>
    Private Sub UnlockCommandMode()

        sp.Write(vbCr)
        System.Threading.Thread.Sleep(100)
        sp.Write("---" & vbCr)
        System.Threading.Thread.Sleep(1200)
        sp.DiscardInBuffer()
        sp.Write("+++")
        buf = get_sp_response(2000, "OK" & vbCr)
        If buf.Contains("OK") Then
        End If
    End Sub
    ''' <summary>
    ''' Collects the receiver's reply to "enq" and maps the device ID to a receiver code, name,
    ''' channel count and remote-alarm flag. The Delay argument is not used; the timing comes from
    ''' tmrRsp.
    ''' </summary>
    Private Function waitfor_enq(ByVal Delay As Integer) As Integer

        Dim DevID As String = ""
        Dim FWVersion As String = ""
        Dim Output As String = ""

        waitfor_enq = 0
        Dim tot_buf As String = ""

        Application.DoEvents()
        tmrRsp.Enabled = True
        tmrRsp.Interval = 500
        tmrRsp.Start()
        TimeOut = False
        ' The loop ends only when TimeOut is set outside this method. DoEvents lets timer events
        ' run meanwhile. Each arrival of data restarts tmrRsp, so reading continues until the line
        ' has been quiet for one interval.
        While TimeOut = False
            Application.DoEvents()

            If sp.BytesToRead > 0 Then
                tmrRsp.Stop()
                tmrRsp.Interval = 100 'If we encounter one byte, we expect more within the next 100 ms.
                tot_buf &= sp.ReadExisting

                tmrRsp.Start()
            End If
        End While

        tmrRsp.Enabled = False

        'This should return something like:
        'MWREC9032
        '200708061414
        'None
        parse_enq_resp(tot_buf, DevID, FWVersion, Output)
        ' Each field that parse_enq_resp cannot find comes back as an empty string.
        Receiver.Firmware = FWVersion
        Receiver.Output = Output

        ' A device ID that matches no case leaves the return value at 0 and Receiver.Name
        ' unchanged.
        Select Case DevID
            Case "UWREC2"

                waitfor_enq = REC_UW2
                Receiver.Name = "UWTC-REC2"
                Receiver.NumChannels = 1
                ' For this model only, the remote-alarm flag depends on the reported firmware
                ' being above a fixed threshold.
                If Receiver.Firmware > "090608" Then
                    Receiver.RemoteAlarm = True
                Else : Receiver.RemoteAlarm = False
                End If

            Case "UWREC2NEMA"

                waitfor_enq = REC_UW2N
                Receiver.Name = "UWTC-REC2-NEMA"
                Receiver.NumChannels = 1
                Receiver.RemoteAlarm = True

            Case "UWREC4"

                waitfor_enq = REC_UW4

                Receiver.Name = "UWTC-REC4"
                Receiver.NumChannels = 4
                Receiver.RemoteAlarm = True

            Case "UWREC6"

                waitfor_enq = REC_UW6
                Receiver.Name = "UWTC-REC6"
                Receiver.NumChannels = 1
                Receiver.RemoteAlarm = False
            Case "MWREC9151"

                waitfor_enq = REC_MW9151
                Receiver.Name = "MWTC-REC1-915"
                Receiver.Output = "None"
                Receiver.NumChannels = 0
                Receiver.RemoteAlarm = False

            Case "MWREC8681"

                waitfor_enq = REC_MW8681
                Receiver.Name = "MWTC-REC1-868"
                Receiver.Output = "None"
                Receiver.NumChannels = 0
                Receiver.RemoteAlarm = False

            Case "MWREC9155"

                waitfor_enq = REC_MW9155
                Receiver.Name = "MWTC-REC5-915"
                Receiver.Output = "None"
                Receiver.NumChannels = 0
                Receiver.RemoteAlarm = False
            Case "MWREC8685"

                waitfor_enq = REC_MW8685
                Receiver.Name = "MWTC-REC5-868"
                Receiver.Output = "None"
                Receiver.NumChannels = 0
                Receiver.RemoteAlarm = False
            Case "MWREC9156"

                waitfor_enq = REC_MW9156
                Receiver.Name = "MWTC-REC6-915"
                Receiver.NumChannels = 1
                Receiver.RemoteAlarm = False
            Case "MWREC8686"

                waitfor_enq = REC_MW8686
                Receiver.Name = "MWTC-REC6-868"
                Receiver.NumChannels = 1
                Receiver.RemoteAlarm = False

            Case "UWTCRPT915"

                waitfor_enq = REC_UWRPT9151
                Receiver.Name = "UWTC-RPT-915"
                Receiver.Output = "None"
                Receiver.NumChannels = 0
                Receiver.RemoteAlarm = False

            Case "UWTCRPT868"

                waitfor_enq = REC_UWRPT8681
                Receiver.Name = "UWTC-RPT-868"
                Receiver.Output = "None"
                Receiver.NumChannels = 0
                Receiver.RemoteAlarm = False
            ' An empty device ID means the reply held no parseable ID. The type then comes from
            ' the modem family found by FindModem. A modem value outside these three cases leaves
            ' the return value at 0.
            Case ""
                'No valid response to the 'enq' command: identify the receiver by its modem type

                Select Case Receiver.Modem
                    Case MODEM_XB915  'First generation 900mhz radio
                        waitfor_enq = REC_UW9151
                        Receiver.Name = "UWTC-REC1-915"
                    Case MODEM_XB868  'Radio responds to ATDD
                        waitfor_enq = REC_UW8681
                        Receiver.Name = "UWTC-REC1-868"
                    Case MODEM_XB24
                        waitfor_enq = REC_UW1
                        Receiver.Name = "UWTC-REC1"

                End Select
                Receiver.Firmware = "000000"
                Receiver.Output = "None"
                Receiver.NumChannels = 0
                Receiver.RemoteAlarm = False

        End Select

    End Function
    ''' <summary>
    ''' Splits the reply into up to three trimmed lines: device ID, firmware, output. For example,
    ''' "ABC\r\n123\r\nNone\r\n&gt;" yields "ABC", "123" and "None".
    ''' </summary>
    Private Sub parse_enq_resp(ByVal buf As String, ByRef DevID As String, ByRef FWVersion As String, ByRef Output As String)

        DevID = ""
        FWVersion = "" : Output = ""
        ' Without at least one CR LF pair, the reply is treated as empty and all three outputs
        ' stay blank.
        If Not buf.Contains(vbCr & vbLf) Then Exit Sub


        Dim s() As String

        ' Removes the trailing '>' prompt and any line breaks at either end before splitting.
        buf = buf.Trim(">"c, ControlChars.Cr, ControlChars.Lf)
        ' Splitting on CR alone leaves an LF at the start of each later piece. The Trim calls
        ' below remove it.
        s = buf.Split(ControlChars.Cr)


        If s.Length > 0 Then DevID = s(0).Trim
        If s.Length > 1 Then FWVersion = s(1).Trim
        If s.Length > 2 Then Output = s(2).Trim


    End Sub

#End Region

End Class

End Namespace
