Imports System.IO.Ports
Imports System.Threading
Imports TCCentral.Wireless

Namespace TCCentral
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A transmitter the receiver has heard, kept in EndDevices under its address.
    ''' </summary>
    Public Class EndDevice
        Public Address As String
        Public TCType As String
        Public Description As String
        Public LastOn As Date
    End Class

#Region " Receive Path "

    ' Number of bytes waiting in bChars for the rest of their frame.
    Private bCount As Integer
    Private ReadOnly spLock As New Object
    ' Mono's SerialPort never raises DataReceived: this timer calls the same handler while bytes wait.
    Private WithEvents tmrSpPoll As New System.Windows.Forms.Timer With {.Interval = 50, .Enabled = True}
    ' State last sent to the receiver's remote alarm output.
    Private MasterAlarmOn As Boolean

    ''' <summary>
    ''' Reads what the port (or a debug packet) holds into bChars and applies each whole frame.
    ''' Runs on a pool thread when DataReceived raises it, so frames go to the tiles through BeginInvoke.
    ''' </summary>
    Friend Sub sp_DataReceived(ByVal sender As Object, ByVal e As SerialDataReceivedEventArgs) Handles sp.DataReceived
        If Not SpEventsOk Then Exit Sub
        If Not Monitor.TryEnter(spLock) Then Exit Sub
        SpThreadOpen = True
        Try
            Do While SpEventsOk
                If IsDebugPacket Then
                    Dim n As Integer = Math.Min(DebugPacket.Length, bChars.Length - bCount)
                    For i As Integer = 0 To n - 1
                        bChars(bCount + i) = AscW(DebugPacket(i))
                    Next
                    bCount += n
                    DebugPacket = DebugPacket.Substring(n)
                    IsDebugPacket = (DebugPacket <> "")
                ElseIf sp.IsOpen AndAlso sp.BytesToRead > 0 Then
                    bCount += sp.Read(bChars, bCount, bChars.Length - bCount)
                Else
                    Exit Do
                End If
                GetFrames()
            Loop
        Catch ex As Exception
            ' The port closed or went away while reading; the USB watcher marks the receiver lost.
            bCount = 0
        Finally
            SpThreadOpen = False
            Monitor.Exit(spLock)
        End Try
    End Sub

    ' The poll timers are in no container: they stop with the form.
    Private Sub frmMain_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        tmrSpPoll.Dispose()
        tmrUsbPoll.Dispose()
    End Sub

    Private Sub tmrSpPoll_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrSpPoll.Tick
        Try
            If SpEventsOk AndAlso sp.IsOpen AndAlso sp.BytesToRead > 0 Then sp_DataReceived(sp, Nothing)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Takes whole frames from the front of bChars. Bytes before a start byte are dropped, so is a
    ''' start byte whose length is not PK_LEN, and a frame whose checksum does not match.
    ''' </summary>
    Private Sub GetFrames()
        Do
            If bCount > PKI_SOF AndAlso bChars(PKI_SOF) <> PK_SOF Then
                DropBytes(1)
            ElseIf bCount > PKI_PL_LSB AndAlso get_param(bChars(PKI_PL_MSB), bChars(PKI_PL_LSB)) <> PK_LEN Then
                DropBytes(1)
            ElseIf bCount > PKI_CHECKSUM Then
                Dim pk(PKI_CHECKSUM) As Byte
                Array.Copy(bChars, pk, pk.Length)
                DropBytes(pk.Length)
                If checksum(pk, PK_LEN) = pk(PKI_CHECKSUM) Then
                    If InvokeRequired Then
                        BeginInvoke(New Action(Of Byte())(AddressOf ApplyPacket), pk)
                    Else
                        ApplyPacket(pk)
                    End If
                End If
            Else
                Exit Do
            End If
        Loop
    End Sub

    Private Sub DropBytes(ByVal n As Integer)
        Array.Copy(bChars, n, bChars, 0, bCount - n)
        bCount -= n
    End Sub

    ''' <summary>
    ''' Puts one checked frame on the tile of the channel whose address it carries, and keeps the
    ''' transmitter in EndDevices. UI thread only.
    ''' </summary>
    Private Sub ApplyPacket(ByVal pk() As Byte)
        Dim tcType As String = ChrW(pk(PKI_TCTYPE))
        Dim addr As Integer = pk(PKI_ADDR_MSB) * 256 + pk(PKI_ADDR_LSB)
        Dim proc As Integer = get_param(pk(PKI_PROC_MSB), pk(PKI_PROC_LSB))
        Dim amb As Integer = get_param(pk(PKI_AMB_MSB), pk(PKI_AMB_LSB))
        Dim bat As Integer = pk(PKI_BAT_MSB) * 256 + pk(PKI_BAT_LSB)
        Dim sig As Integer = CInt((100 - pk(PKI_RSSI)) * 100 / 60) + 10
        Dim x As Integer = get_psn(addr)

        If Not SpEventsOk Or InStr(PIDS, tcType) = 0 Then Exit Sub

        If EndDevices.Contains(CStr(addr)) Then
            ED = EndDevices(CStr(addr))
        Else
            ED = New EndDevice
            ED.Address = CStr(addr)
            EndDevices.Add(ED, ED.Address)
        End If
        ED.TCType = tcType
        ED.LastOn = Now
        ' A transmitter whose address no channel has is only listed.
        If x > 47 Then Exit Sub
        ED.Description = tcc(x).Description

        With tcc(x)
            .Counter = 0
            ' 9998: the transmitter has no reading; the tile goes back to inactive.
            If proc = 9998 Then
                .Reset()
                Exit Sub
            End If
            ' An IR gun sends in the units it is set to: ask which when its channel comes on.
            If tcType = "O" AndAlso Not .Active AndAlso Not My.Settings.NoShowIRGunDlg Then
                EditChannel = x
                dlgIRGun.ShowDialog()
                .UnitConvert = TD(x).UnitConvert
                SpEventsOk = True
            End If
            .DeviceType = WirelessDevices.GetNewDeviceFromTCType(tcType)
            .TCType = tcType
            .ProcessValue = ProcessReading(x, tcType, proc)
            ' 9999 / 9997 in the ambient field (process inputs) reach the tile as they are.
            If amb = 9999 Or amb = 9997 Then
                .AmbValue = amb
            Else
                .AmbValue = amb / 10D + TD(x).Offset.AmbValue
            End If
            .Signal = Math.Max(0, Math.Min(100, sig))
            .Battery = bat
            .BlinkProc = GetProcBlinkState(.TCType, .ProcessValue, CInt(.AmbValue), TD(x).Alarm)
            If .TCType = "A" Then
                .BlinkAmb = False
            Else
                .BlinkAmb = GetAmbBlinkState(.AmbValue)
            End If
            .Blink_Rx()
        End With
        ActivateMasterAlarm()
    End Sub

    ''' <summary>
    ''' The process value in the device's default units, with the channel's offset. The frame holds
    ''' an integer: types shown with decimals send them (p tenths, A and X hundredths), process
    ''' inputs 0-3 send mV or uA, scaled by the channel's slope and offset.
    ''' </summary>
    Private Function ProcessReading(ByVal x As Integer, ByVal tcType As String, ByVal raw As Integer) As Decimal
        Dim v As Decimal = raw
        ' Open sensor and NO CAL reach the tile as they are; a pressure reading has no such codes.
        If (raw = 9999 Or raw = 9997) And tcType <> TCTYPE_DPG409 Then Return v
        Select Case tcType
            Case "p"
                v = raw / 10D
            Case "A", TCTYPE_DPG409
                v = raw / 100D
            Case "0", "1", "2", "3"
                v = raw / 1000D * TD(x).sm + TD(x).sb
        End Select
        If tcc(x).UnitConvert = UCV_C_TO_F Then v = v * 1.8D + 32
        Return v + TD(x).Offset.ProcValue
    End Function

    ''' <summary>
    ''' Big-endian signed 16-bit value: 1, 44 gives 300; 255, 254 gives -2.
    ''' </summary>
    Private Function get_param(ByVal msb As Integer, ByVal lsb As Integer) As Integer
        Dim temp As Integer = msb * 256 + lsb
        If temp > 32767 Then temp -= 65536
        Return temp
    End Function

    ''' <summary>
    ''' 255 minus the low byte of the sum of bytes 3 to len + 2.
    ''' </summary>
    Public Function checksum(ByVal Chars() As Byte, ByVal len As Integer) As Integer
        Dim sum As Integer = 0
        For x As Integer = 3 To len + 2
            sum += Chars(x)
        Next
        Return 255 - (sum And 255)
    End Function

    ''' <summary>
    ''' Index 0-47 of the channel with this address, 48 when none has it.
    ''' </summary>
    Friend Function get_psn(ByVal addr As Integer) As Integer
        Dim n As Integer
        For n = 0 To 47
            If addr = TD(n).Addr Then Exit For
        Next
        Return n
    End Function

    ''' <summary>
    ''' True when the process reading should blink: open sensor (9999) or a high / low alarm; the
    ''' alarm values are in the device's default units like the reading. Sets the St_ flags.
    ''' </summary>
    Friend Function GetProcBlinkState(ByVal TCType As String, ByVal Proc As Decimal, ByVal Amb As Integer, ByVal Alarm As AlarmData) As Boolean
        St_Open = (Proc = 9999 And TCType <> TCTYPE_DPG409)
        St_NoCal = (Proc = 9997 And TCType <> TCTYPE_DPG409)
        Select Case TCType
            Case "0", "1", "2", "3", TCTYPE_DPG409
                St_Open = St_Open Or Amb = 9999
                St_NoCal = St_NoCal Or Amb = 9997
        End Select
        St_Hi_Al = Alarm.Hi.Enable AndAlso Proc >= Alarm.Hi.Value
        St_Lo_Al = Alarm.Lo.Enable AndAlso Proc <= Alarm.Lo.Value
        Return St_Open Or St_Hi_Al Or St_Lo_Al
    End Function

    ''' <summary>
    ''' True when the ambient (°F) is outside the transmitter's range, 15 to 157 inclusive.
    ''' </summary>
    Friend Function GetAmbBlinkState(ByVal Amb As Decimal) As Boolean
        Return Amb > 157 Or Amb < 15
    End Function

    ''' <summary>
    ''' Switches the receiver's remote alarm output on while an active channel with a master alarm
    ''' blinks, and off when none does; only a change is sent, in the receiver's command mode.
    ''' </summary>
    Friend Sub ActivateMasterAlarm()
        Dim alarm As Boolean = False
        For i As Integer = 0 To 47
            If TD(i).Alarm.Master And tcc(i).Active And tcc(i).BlinkProc Then alarm = True
        Next
        If alarm = MasterAlarmOn Or Not Receiver.RemoteAlarm Or Not sp.IsOpen Then Exit Sub

        SpEventsOk = False
        sp.Write(vbCr)
        System.Threading.Thread.Sleep(100)
        sp.Write("***" & vbCr)
        buf = get_sp_response(500, "")
        sp.Write("RemoteAlarm " & IIf(alarm, "1", "0") & vbCr)
        If get_sp_response(1000, vbCrLf).Contains("=") Then MasterAlarmOn = alarm
        sp.Write("---" & vbCr)
        SpEventsOk = True
    End Sub

    ''' <summary>
    ''' Collects characters until Token appears or wait ms pass; keeps CR, LF and printable
    ''' characters. On timeout the partial text is returned, or an empty string.
    ''' </summary>
    Friend Function get_sp_response(ByVal wait As Integer, ByVal Token As String) As String
        Dim aByte As Integer
        Dim sb As New Text.StringBuilder
        Dim watch As Stopwatch = Stopwatch.StartNew()

        Application.DoEvents()
        While watch.ElapsedMilliseconds < wait
            Application.DoEvents()

            If sp.BytesToRead > 0 Then
                aByte = sp.ReadChar()
                Select Case aByte
                    Case 10, 13, 32 To 122
                        sb.Append(Chr(aByte))
                End Select
            End If

            If sb.ToString().Contains(Token) And sb.Length > 1 Then Exit While
        End While

        Return sb.ToString()
    End Function

#End Region

#Region " Timers "

    Private Sub tmrRsp_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrRsp.Tick
        TimeOut = True
    End Sub

    ''' <summary>
    ''' Once a second: an active channel not heard for its data timeout (TD.dto seconds) is reset.
    ''' </summary>
    Private Sub tmrDTO_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrDTO.Tick
        Dim reset As Boolean = False
        For i As Integer = 0 To 47
            tcc(i).Counter += 1
            If tcc(i).Counter >= TD(i).dto And tcc(i).Active Then
                tcc(i).Reset()
                reset = True
            End If
        Next
        If reset Then ActivateMasterAlarm()
    End Sub

    ''' <summary>
    ''' DEBUGPACKET switch: feeds a frame for channel 1 (type K, 72 °F, ambient 70.5 °F, battery
    ''' 3100, RSSI 40) through the receive path.
    ''' </summary>
    Friend Sub tmrDebugPacket_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrDebugPacket.Tick
        Dim pk() As Byte = {PK_SOF, PK_PL_MSB, PK_PL_LSB, PK_API_ID, TD(0).Addr \ 256, TD(0).Addr Mod 256, 40, PK_RESERV, AscW("K"), 0, 72, 2, 193, 12, 28, 0}
        pk(PKI_CHECKSUM) = checksum(pk, PK_LEN)
        DebugPacket = System.Text.Encoding.GetEncoding("ISO-8859-1").GetString(pk)
        IsDebugPacket = True
        sp_DataReceived(sp, Nothing)
    End Sub

#End Region

End Class
End Namespace
