Imports System.IO.Ports

Namespace MWTCD
Partial Class FileHeader
#Region "Variables"
    Private _id As Byte
    Private _interval As Byte
    Private _startTime As DateTime
    Private _firstRecordAddress As UInt32
    Private _currentRecordAddress As UInt32
    Private _recordCount As UInt16
    Private _recordStyle As MWTCD.RecordStyle
    Private _tcType As Char
    Private _rfAddress As UInt16
    Private _loggingUnits As Units
    Private _batteryMillivolts As UInt16
#End Region

#Region "Read Only properties"
    ''' <summary>
    ''' Multiplies the per-record size from RecordStyle.Length by RecordCount; for example, a length
    ''' of 4 with 100 records gives 400 bytes.
    ''' </summary>
    Friend ReadOnly Property BytesUsed() As Integer
        Get
            Return RecordStyle.Length * RecordCount
        End Get
    End Property
    Friend ReadOnly Property Id() As Byte
        Get
            Return _id
        End Get
    End Property
    Friend ReadOnly Property Interval() As Byte
        Get
            Return _interval
        End Get
    End Property
    Friend ReadOnly Property StartTime() As DateTime
        Get
            Return _startTime
        End Get
    End Property
    Friend ReadOnly Property FirstRecordAddress() As UInt32
        Get
            Return _firstRecordAddress
        End Get
    End Property
    Friend ReadOnly Property CurrentRecordAddress() As UInt32
        Get
            Return _currentRecordAddress
        End Get
    End Property
    Friend ReadOnly Property RecordCount() As UInt16
        Get
            Return _recordCount
        End Get
    End Property
    Friend ReadOnly Property RecordStyle() As RecordStyle
        Get
            Return _recordStyle
        End Get
    End Property
    Friend ReadOnly Property TcType() As Char
        Get
            Return _tcType
        End Get
    End Property
    Friend ReadOnly Property RfAddress() As UInt16
        Get
            Return _rfAddress
        End Get
    End Property
    Friend ReadOnly Property LoggingUnits() As Units
        Get
            Return _loggingUnits
        End Get
    End Property
    ''' <summary>
    ''' Divides the stored millivolts by 1000 and formats to three decimals, so 3125 becomes
    ''' "3.125"; the decimal separator follows the current culture.
    ''' </summary>
    Friend ReadOnly Property BatteryVoltsDisplay() As String
        Get
            Dim volts As Double = _batteryMillivolts
            volts /= 1000
            Return String.Format("{0:0.000}", volts)
        End Get
    End Property
#End Region

#Region "Shared functions to read the header from the logger"
    ''' <summary>
    ''' Runs the header handshake: send the command, switch to the download baud rate, send ACK,
    ''' then read a 36-byte packet and check its checksum, retrying up to three times. Once a packet
    ''' passes, it sends ACK, expects a closing byte of 21 and builds the header from the packet
    ''' body.
    ''' </summary>
    Friend Shared Function ReadHeader(ByVal port As SerialPort, _
                                    ByVal id As Integer) As FileHeader
        Try
            '' Send the HEADER CMD
            port.Write("HEADER " & id.ToString & vbCr)

            ' The command has already gone out at the current rate, so the rate changes only after
            ' the command and before the start ACK.
            MwtcdSerial.ChangeBaudRate(port, MwtcdSerial.DownloadBaudRate)

            '' Send the start of transmission control code
            port.Write(New Byte() {MwtcdSerial.ACK}, 0, 1)

            '' Get the entire response
            Dim response(35) As Byte

            Dim validCommand As Boolean = False
            Dim tryCount As Integer = 0
            Dim checksum As Integer
            ' Only a checksum mismatch leads to another attempt, and there are at most three reads
            ' in all.
            While (validCommand = False AndAlso tryCount < 3)
                tryCount += 1

                ' A failed read throws at once rather than counting as a retry.
                If (MwtcdSerial.ReadBytesHelper(port, response, 0, 36) = False) Then
                    Throw New System.IO.IOException("Couldn't read header packet.")
                End If

                checksum = 0
                ' Indices 1 to 34 are summed, leaving out the first and last packet bytes; a sum
                ' of 0x2FF reduces to 0xFF and passes.
                For i = 1 To 34
                    checksum += response(i)
                Next
                checksum = checksum Mod &H100

                If (checksum = &HFF) Then
                    validCommand = True
                Else
                    validCommand = False
                    ' NAK is sent only when another attempt will follow, so the third failure goes
                    ' straight to the checksum exception.
                    If (tryCount < 3) Then port.Write(New Byte() {MwtcdSerial.NAK}, 0, 1)
                End If
            End While

            If (validCommand) Then
                '' Acknowledge correct data receipt
                port.Write(New Byte() {MwtcdSerial.ACK}, 0, 1)
                Dim dataBuffer(0) As Byte
                If (MwtcdSerial.ReadBytesHelper(port, dataBuffer, 0, 1) = False) Then
                    Throw New System.IO.IOException("No end of transmission byte.")
                End If

                ' After a valid packet, any closing byte other than 21 is reported as an error.
                If (dataBuffer(0) <> 21) Then
                    Throw New System.IO.IOException("Invalid end of transmission: " & _
                        dataBuffer(0).ToString)
                End If
            Else
                Throw New System.IO.IOException("Invalid packet checksum.")
            End If


            '' Get the length
            Dim length As Byte = response(1)

            '' The first two bytes aren't a part of the header, so 
            '' skip them when extracting the header.
            Dim dataIndex As Integer = 0
            ' The header body is the response(1) bytes that start at packet offset 2, copied into
            ' a 26-byte buffer; slots past that length stay zero.
            Dim headerData(25) As Byte
            For i = 2 To (2 + length - 1)
                headerData(dataIndex) = response(i)
                dataIndex += 1
            Next

            ReadHeader = New FileHeader(headerData)
        Finally
            ' Runs on success and on every exception, so the port is always back at 9600 baud for
            ' the next command.
            MwtcdSerial.ChangeBaudRate(port, 9600)
        End Try
    End Function
#End Region

#Region "ToString for settings a headers to a combo"
    ''' <summary>
    ''' Gives the text shown for a header in a combo box, for example "File #3" for Id 3.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return "File #" & Id.ToString
    End Function
#End Region
End Class
End Namespace
