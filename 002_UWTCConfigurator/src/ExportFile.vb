Imports System.IO.Ports
Imports UWTC_Configurator.MWTCD

Class ExportFile
    Private _header As MWTCD.FileHeader
    Private _path As String
    Private _delimiter As Delimiter
    Private _port As New SerialPort

    Friend Event StatusUpdate(ByVal message As String)
    Friend Event Done()

    Friend Sub New(ByVal header As FileHeader, _
                   ByVal path As String, _
                   ByVal delimiter As Delimiter)
        _header = header
        _path = path
        _delimiter = delimiter
    End Sub

    Private Function DelimitedLine(ByVal ParamArray fields() As String)
        '' Used instead of joining using the delimiter because the join 
        '' function doesn't like that delimiters are more than one character
        '' long in some cases.
        Dim s As String = ""

        For i = 0 To fields.Length - 1
            If (i > 0) Then s &= _delimiter.Value
            s &= """" & fields(i) & """"
        Next

        Return s
    End Function

    Private Sub ExportThread()
        RaiseEvent StatusUpdate("Downloading...")

        Dim writer As System.IO.StreamWriter = Nothing
        Try
            writer = New System.IO.StreamWriter(_path, False)
        Catch
            RaiseEvent StatusUpdate("Error: Can't create output file.")
            RaiseEvent Done()
            Return
        End Try

        Using writer
            '' Create a temp variable for easier typing... :)
            Dim dlm As String = _delimiter.Value

            '' Write header information
            writer.WriteLine(DelimitedLine("File ID", _header.Id.ToString(Globalization.CultureInfo.CurrentCulture)))
            writer.WriteLine(DelimitedLine("Transmitter Address", _header.RfAddress.ToString(Globalization.CultureInfo.CurrentCulture)))
            writer.WriteLine(DelimitedLine("Thermocouple Type", _header.TcType.ToString(Globalization.CultureInfo.CurrentCulture)))
            writer.WriteLine(DelimitedLine("Start Time", _header.StartTime.ToString("F", Globalization.CultureInfo.CurrentCulture)))
            writer.WriteLine(DelimitedLine("Interval (seconds)", _header.Interval.ToString(Globalization.CultureInfo.CurrentCulture)))
            writer.WriteLine(DelimitedLine("Number of Records", _header.RecordCount.ToString(Globalization.CultureInfo.CurrentCulture)))
            writer.WriteLine(DelimitedLine("Units (degrees)", _header.LoggingUnits.ExportedDisplay))
            writer.WriteLine(DelimitedLine("Battery Voltage", _header.BatteryVoltsDisplay.ToString(Globalization.CultureInfo.CurrentCulture)))
            writer.WriteLine()

            '' Set up initial variables for the loop
            Dim dateTime As DateTime = _header.StartTime
            Dim interval As New TimeSpan(0, 0, CInt(_header.Interval))
            Dim isPaAt As Boolean = IIf(_header.RecordStyle Is RecordStyle.ProcessAndAmbient, True, False)
            Dim totalBytes As Double = _header.RecordCount * _header.RecordStyle.Length
            Dim bytesDownloaded As Integer = 0

            '' Write the column header
            If (isPaAt) Then
                writer.WriteLine(DelimitedLine("Date", "Time", "Process", "Ambient"))
            Else
                writer.WriteLine(DelimitedLine("Date", "Time", "Process"))
            End If

            Try
                '' Start the raw download
                _port.Write("DLOAD " & _header.Id.ToString & vbCr)
                MwtcdSerial.ChangeBaudRate(_port, MwtcdSerial.DownloadBaudRate)

                '' Send the initiate serial download characters
                _port.Write(New Byte() {MwtcdSerial.ACK}, 0, 1)

                Dim dataPacket() As Byte
                Dim i As Integer
                While (True)
                    dataPacket = New Byte(35) {}
                    Dim bytesRead As Integer = 0

                    '' Read up to the start of packet character
                    If (MwtcdSerial.ReadBytesHelper(_port, dataPacket, 0, 1) = False) Then
                        Throw New IO.IOException("Failed to read start of packet")
                    Else
                        If (dataPacket(0) = 21) Then
                            Exit While
                        ElseIf (dataPacket(0) <> MwtcdSerial.STX) Then
                            Throw New IO.IOException("Invalid packet starting " _
                                & "character: " & dataPacket(0))
                        Else
                            '' read the rest of the packet
                            If (MwtcdSerial.ReadBytesHelper(_port, dataPacket, 1, 35) = False) Then
                                Throw New IO.IOException("Failed to read rest of packet.")
                            End If
                        End If
                    End If

                    '' Figute out the checksum
                    Dim checksum As Integer
                    Dim validCommand As Boolean = False
                    Dim tryCount As Integer = 0
                    While (validCommand = False)
                        '' increase the trycount
                        tryCount += 1

                        '' validate checksum
                        checksum = 0
                        For i = 1 To 34
                            checksum += dataPacket(i)
                        Next
                        checksum = checksum Mod 256

                        '' test if the checksum is correct
                        validCommand = IIf(checksum = 255, True, False)
                        If (validCommand) Then
                            '' correct checksum so send that data was correct
                            _port.Write(New Byte() {MwtcdSerial.ACK}, 0, 1)
                        Else
                            '' incorrect so ask for the data again
                            If (tryCount <= 3) Then
                                _port.Write(New Byte() {MwtcdSerial.NAK}, 0, 1)

                                '' read the data again
                                If (MwtcdSerial.ReadBytesHelper(_port, dataPacket, 0, 36) = False) Then
                                    Throw New System.IO.IOException("Failed to read packet.")
                                End If
                            Else
                                _port.Write(New Byte() {MwtcdSerial.CAN}, 0, 1)
                                If (MwtcdSerial.ReadBytesHelper(_port, dataPacket, 0, 1) = False) Then
                                    Throw New System.IO.IOException("Failed to abort transfer.")
                                Else
                                    Exit While
                                End If
                            End If
                        End If
                    End While

                    '' test if the data packet was successfully read
                    If (validCommand = False) Then
                        Throw New IO.IOException("Invalid checksum")
                    End If

                    '' get the length code (number of data bytes in the packet)
                    Dim lengthCode As Byte = dataPacket(1)

                    '' this data packet contains one or more tc values of raw data
                    i = 2
                    Dim dateStr As String
                    While (i <= (2 + lengthCode) - 1)
                        dateStr = dateTime.ToString("d", Globalization.CultureInfo.CurrentCulture)
                        Dim timeStr As String
                        timeStr = dateTime.ToString("T", Globalization.CultureInfo.CurrentCulture)

                        '' convert the tc value to int
                        Dim temp As Integer
                        temp = BitConverter.ToInt16(New Byte() {dataPacket(i + 1), dataPacket(i)}, 0)
                        If (isPaAt) Then
                            '' downloaded 4 bytes (2 tc values)
                            '' has both process and ambient temperature
                            Dim temp2 As Integer
                            temp2 = BitConverter.ToInt16(New Byte() {dataPacket(i + 3), dataPacket(i + 2)}, 0)
                            Dim aTemp As Double = temp2 / 10 'Ambient temperature is signed 1/10 increments of unit

                            '========== Downloading process... pT/aT of each data value
                            i += 4
                            writer.WriteLine(DelimitedLine(dateStr, timeStr, _
                                 temp.ToString(Globalization.CultureInfo.CurrentCulture), _
                                 aTemp.ToString("0.0", Globalization.CultureInfo.CurrentCulture)))
                        Else
                            '' downloaded 2 bytes (1 tc value)
                            '' only has process temperature

                            '========== Downloading process... pT/aT of each data value
                            i += 2
                            writer.WriteLine(DelimitedLine(dateStr, timeStr, _
                                 temp.ToString(Globalization.CultureInfo.CurrentCulture)))
                        End If
                        '' Bump up the time by the logging interval
                        dateTime += interval
                    End While
                    '' Update the status bar
                    bytesDownloaded += lengthCode
                    Dim percent As Double
                    percent = bytesDownloaded / totalBytes * 100
                    RaiseEvent StatusUpdate("Downloading..." & percent.ToString("0") & " %")
                End While

                RaiseEvent StatusUpdate("Download complete")
            Catch ex As System.IO.IOException
                RaiseEvent StatusUpdate(ex.Message)
            Finally
                MwtcdSerial.ChangeBaudRate(_port, 9600)
                RaiseEvent Done()
            End Try
        End Using
    End Sub

    Friend Sub StartExport(ByVal port As SerialPort)
        Dim thread As New Threading.Thread(AddressOf ExportThread)
        _port = port
        thread.Start()
    End Sub
End Class
