' Sends text commands to the end device over a serial port and judges the replies. Each public
' routine writes a command and then calls get_sp_response. That function polls the port for up to
' a given time, keeping the UI alive with DoEvents, until a terminator token appears. Modem
' routines expect CR-ended replies or "OK", while PSoC routines expect CRLF replies containing "="
' or "SET". Failures return False and put a message in RecError, which is left unchanged on
' success.
#Region "Imports"
Imports System.IO.Ports
Imports UWTC_Configurator.Timeout
#End Region

Module SerialCommands
    Private Function get_sp_response(ByVal port As SerialPort, ByVal wait As Integer, ByVal Token As String) As String
        Dim aByte As Integer
        Dim sb As New Text.StringBuilder

        Using waitTimeout As New Timeout(wait)
            waitTimeout.StartTiming()
            Application.DoEvents()

            While Not waitTimeout.Done
                Application.DoEvents()

                If port.BytesToRead > 0 Then
                    aByte = port.ReadChar()

                    'keep lf, cr and printable characters, ignore all others
                    Select Case aByte
                        ' Codes above 122 are dropped too, so '{', '|', '}' and '~' never reach
                        ' the result.
                        Case 10, 13, 32 To 122
                            sb.Append(Chr(aByte))
                    End Select
                End If

                ' Stops once the token appears and at least two characters are held. On timeout,
                ' whatever was collected is returned, possibly an empty string.
                If sb.ToString().Contains(Token) And sb.Length > 1 Then Exit While

            End While
        End Using

        Return sb.ToString()
    End Function

    Friend Function modem_command_get(ByVal port As SerialPort, _
                                   ByVal Cmd As String, _
                                   ByRef Response As String, _
                                   ByRef RecError As String) As Boolean
        Dim ok = True
        Dim sp_response = ""

        ' "+++" is written bare, while every other command ends with a carriage return.
        If Cmd = "+++" Then
            port.Write(Cmd)
        Else
            port.Write(Cmd + vbCr)
        End If

        sp_response = get_sp_response(port, 5000, vbCr).Trim()

        If sp_response = "" Then
            RecError = "End device failed to respond to " + Cmd + "."
            ok = False
        End If

        Response = sp_response
        Return ok
    End Function

    Friend Function modem_command_set(ByVal port As SerialPort, _
                                   ByVal Cmd As String, _
                                   ByVal SetVal As String, _
                                   ByRef RecError As String) As Boolean
        Dim ok As Boolean = True
        Dim sp_response = ""

        ' With Cmd "ID" and SetVal "5", the code sends "ID 5" plus CR; an empty SetVal adds no
        ' space. A non-empty SetVal turns "+++" into "+++ ", so the bare branch below applies only
        ' when SetVal is empty.
        If Not SetVal = "" Then Cmd += " "

        If Cmd = "+++" Then
            port.Write(Cmd)
        Else
            port.Write(Cmd + SetVal + vbCr)
        End If

        sp_response = get_sp_response(port, 5000, "OK" & vbCr).Trim()

        If sp_response.Contains("OK") Then
            'Do nothing. We are ok!
        Else
            RecError = "End device failed to respond to " + Cmd + SetVal + "."
            ok = False
        End If

        Return ok
    End Function

    Friend Sub PSoC_Cal_Command(ByVal port As SerialPort, _
                           ByVal Cmd As String, _
                           ByVal Token As String)
        Dim sp_response = ""

        port.Write(Cmd + vbCr)

        ' The reply is read only to wait for Token or five seconds. Its content is discarded and
        ' no error is reported.
        sp_response = get_sp_response(port, 5000, Token).Trim()
    End Sub

    Friend Function PSoC_command_get(ByVal port As SerialPort, _
                                   ByVal Cmd As String, _
                                   ByRef Response As String, _
                                   ByRef RecError As String) As Boolean
        Dim ok = True
        Dim sp_response = ""

        port.Write(Cmd + vbCr)

        sp_response = get_sp_response(port, 5000, vbCrLf).Trim( _
        )
        If sp_response.Contains("=") Then
            ' Skips "=" and the character after it, so "GAIN = 12" yields "12".
            Response = sp_response.Substring(sp_response.IndexOf("=") + 2).Trim()
        ElseIf sp_response.Contains("SET") Then
            ' A SET reply is cut at its first space, so "SET OK" yields "SET". Without a space,
            ' the whole reply is kept.
            Response = If(sp_response.Contains(" "), sp_response.Substring(0).Remove(sp_response.IndexOf(" ")), sp_response)
        Else
            Response = sp_response
            RecError = "End device failed to respond to " + Cmd + "."
            ok = False
        End If

        Return ok
    End Function

    Friend Function PSoC_command_set(ByVal port As SerialPort, _
                                   ByVal Cmd As String, _
                                   ByVal SetVal As String, _
                                   ByRef RecError As String) As Boolean
        Dim ok As Boolean = True
        Dim sp_response = ""

        If Not SetVal = "" Then Cmd += " "

        port.Write(Cmd + SetVal + vbCr)

        sp_response = get_sp_response(port, 5000, vbCrLf).Trim()

        ' Success needs only "=" or "SET" somewhere in the reply; the value itself is not checked.
        If Not sp_response.Contains("=") And Not sp_response.Contains("SET") Then
            RecError = "End device failed to respond to " + Cmd + "."
            ok = False
        End If

        Return ok
    End Function

End Module
