' Supports talking to the device's serial bootloader. The constants are the ASCII control codes
' exchanged in handshaking. ChangeBaudRate switches a port's speed, and ReadBytesHelper waits up
' to five seconds for a block of bytes.
#Region "Imports"
Imports System.IO.Ports
#End Region

'MWTCD firmware's serial bootloader sends these items for handshaking
Module MwtcdSerial
    Friend Const STX As Byte = 2
    Friend Const ACK As Byte = 6
    Friend Const NAK As Byte = 21
    Friend Const CAN As Byte = 24

    Friend ReadOnly Property DownloadBaudRate() As Integer
        Get
            Return 38400
        End Get
    End Property

    ''' <summary>
    ''' Pauses 100 ms around the change and empties both buffers so bytes from the old rate are not
    ''' read at the new one. The port is reopened only if it was open on entry.
    ''' </summary>
    Friend Sub ChangeBaudRate(ByVal port As SerialPort, ByVal baudRate As Integer)
        Dim wasPortOpen = port.IsOpen

        If wasPortOpen Then
            port.Close()
        End If

        System.Threading.Thread.Sleep(100)
        port.BaudRate = baudRate

        If wasPortOpen Then
            port.Open()
        End If

        port.DiscardInBuffer()
        port.DiscardOutBuffer()
        System.Threading.Thread.Sleep(100)
    End Sub

    Friend Function ReadBytesHelper(ByVal port As SerialPort, _
                               ByVal buffer() As Byte, _
                               ByVal offset As Integer, _
                               ByVal numBytes As Integer) As Boolean
        Using waitTimeout As New Timeout(5000)
            Dim read As Integer = 0

            waitTimeout.StartTiming()
            While Not waitTimeout.Done
                ' Nothing is read until the whole block is buffered: with numBytes 4 and 3 bytes
                ' waiting, polling continues. After 5000 ms it returns False and leaves the buffer
                ' untouched.
                If port.BytesToRead >= numBytes Then
                    read = port.Read(buffer, offset, numBytes)
                    Return True
                End If

                System.Threading.Thread.Sleep(1)
            End While

            Return False
        End Using
    End Function
End Module
