Imports System.Globalization

Namespace TCCentral
Partial Public Class frmMain

#Region "Configure Receiver"
    ''' <summary>
    ''' Per-channel settings of Rec4Chan, read and set in the receiver's command mode as NAME and
    ''' channel number, e.g. "ADDR1" / "ADDR1 5".
    ''' </summary>
    Private Shared ReadOnly RecChanCommands() As String = {"ADDR", "PROCUNITS", "AVALUE", "AMODE", "ADB", "AREMOTE", "CTO", "FTOC", "SCALELOW", "SCALEHIGH", "TCOFFSET", "OUTPUTAMBIENT"}

    ''' <summary>
    ''' Reads the receiver's settings into Receiver and Rec4Chan, shows dlgRec5 (MWTC receivers) or
    ''' dlgRec4 (the other types) and writes the settings back on OK.
    ''' </summary>
    Friend Sub ConfigureReceiverToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigureReceiverToolStripMenuItem.Click
        Dim RecError As String = ""
        Dim Success As Boolean
        Dim ret As DialogResult

        ' SpEventsOk is cleared for the whole read, dialog and write. The last line of this method
        ' sets it back on every path, including a failed read, a failed write and a cancelled
        ' dialog.
        SpEventsOk = False
        frmRecWait.Show()
        ' Refresh paints the wait form before the blocking serial exchange starts. That exchange
        ' can wait up to 5000 ms on each command.
        frmRecWait.Refresh()
        Success = get_receiver_settings(RecError)
        frmRecWait.Close()

        If Success Then
            ' Receiver.Type picks both the dialog here and the protocol in get and send. The six
            ' MWTC types exchange only CHANNEL, while the other types exchange modem registers and
            ' per-channel commands.
            If IsMwReceiver() Then
                Using dlg As New dlgRec5
                    ret = dlg.ShowDialog(Me)
                End Using
            Else
                Using dlg As New dlgRec4
                    ret = dlg.ShowDialog(Me)
                End Using
            End If

            ' On Cancel nothing is written and no message is shown, because Success still holds
            ' the True from the read.
            If ret = Windows.Forms.DialogResult.OK Then
                frmRecWait.Show()
                frmRecWait.Refresh()
                Success = send_receiver_settings(RecError)
                frmRecWait.Close()
                If Success Then MsgBox("Receiver settings were written successfully.", MsgBoxStyle.Information, "Configure Receiver")
            End If
        End If

        ' RecError holds the message of whichever step failed, whether the read or the write.
        If Not Success Then MsgBox(RecError, MsgBoxStyle.Critical, "TC Central")
        SpEventsOk = True
    End Sub

    Private Function IsMwReceiver() As Boolean
        Select Case Receiver.Type
            Case REC_MW9151, REC_MW8681, REC_MW9155, REC_MW8685, REC_MW9156, REC_MW8686
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Modem registers ATCH/ATID/ATMY, then command mode ("***"): CHANNEL for MWTC receivers,
    ''' the Rec4Chan commands of each channel for the others.
    ''' </summary>
    Private Function get_receiver_settings(ByRef RecError As String) As Boolean
        Dim Success As Boolean = True
        Dim ch, i As Integer
        Dim s As String = ""

        Try
            ' Stale bytes are dropped so that the first reply read is the one to "+++".
            sp.DiscardInBuffer()
            If Not IsMwReceiver() Then
                ' "+++" and ATCN enclose the register reads. ATCN is sent last, before the
                ' receiver's "***" command mode is entered.
                Success = rec_modem_set("+++", "", RecError)
                ' The Receiver fields are passed ByRef and take the reply directly. If ATID then
                ' fails, RFChannel has already been overwritten.
                If Success Then Success = rec_modem_get("ATCH", Receiver.RFChannel, RecError)
                If Success Then Success = rec_modem_get("ATID", Receiver.RFPanId, RecError)
                If Success Then Success = rec_modem_get("ATMY", Receiver.RFAddress, RecError)
                If Success Then Success = rec_modem_set("ATCN", "", RecError)
            End If

            If Success Then
                EnterReceiverCommandMode()
                If IsMwReceiver() Then
                    Success = rec_command_get("CHANNEL", Receiver.RFChannel, RecError)
                Else
                    ' At most 4 channels are read. NumChannels 2 reads suffixes 1 and 2,
                    ' NumChannels 6 still reads only 1 to 4, and 0 reads none.
                    For ch = 0 To Math.Min(Receiver.NumChannels, 4) - 1
                        For i = 0 To RecChanCommands.Length - 1
                            ' Once a read fails, Success stays False and every later command is
                            ' skipped, so RecError keeps the first failure.
                            If Success And RecChanCommandUsed(RecChanCommands(i)) Then
                                ' Channel index 0 maps to suffix 1. For example, "SCALELOW" on ch
                                ' = 2 sends "SCALELOW3".
                                Success = rec_command_get(RecChanCommands(i) & (ch + 1).ToString, s, RecError)
                                If Success Then SetRecChanValue(ch, RecChanCommands(i), s)
                            End If
                        Next i
                    Next ch
                End If
                ' This also runs after a failed read inside the loop, so command mode is left. An
                ' exception jumps past it.
                ExitReceiverCommandMode()
            End If
        Catch ex As Exception
            ' Any exception, such as one from the port, becomes a False result with its message
            ' instead of leaving this method.
            RecError = ex.Message
            Success = False
        End Try

        Return Success
    End Function

    ''' <summary>
    ''' The same settings as get_receiver_settings, written; ATWR saves the modem registers.
    ''' </summary>
    Private Function send_receiver_settings(ByRef RecError As String) As Boolean
        Dim Success As Boolean = True
        Dim ch, i As Integer

        Try
            sp.DiscardInBuffer()
            If Not IsMwReceiver() Then
                Success = rec_modem_set("+++", "", RecError)
                If Success Then Success = rec_modem_set("ATCH", Receiver.RFChannel, RecError)
                If Success Then Success = rec_modem_set("ATID", Receiver.RFPanId, RecError)
                If Success Then Success = rec_modem_set("ATMY", Receiver.RFAddress, RecError)
                ' ATWR goes before ATCN, so it is sent inside the "+++" ... ATCN exchange.
                If Success Then Success = rec_modem_set("ATWR", "", RecError)
                If Success Then Success = rec_modem_set("ATCN", "", RecError)
            End If

            If Success Then
                EnterReceiverCommandMode()
                If IsMwReceiver() Then
                    Success = rec_command_set("CHANNEL", Receiver.RFChannel, RecError)
                Else
                    For ch = 0 To Math.Min(Receiver.NumChannels, 4) - 1
                        For i = 0 To RecChanCommands.Length - 1
                            If Success And RecChanCommandUsed(RecChanCommands(i)) Then
                                ' GetRecChanValue formats the stored value. For example, Addr 5 on
                                ' ch = 0 sends "ADDR1 5".
                                Success = rec_command_set(RecChanCommands(i) & (ch + 1).ToString, GetRecChanValue(ch, RecChanCommands(i)), RecError)
                            End If
                        Next i
                    Next ch
                End If
                ExitReceiverCommandMode()
            End If
        Catch ex As Exception
            RecError = ex.Message
            Success = False
        End Try

        Return Success
    End Function

    ''' <summary>
    ''' The TC offset and the ambient output exist from the firmware versions dlgRec4 checks.
    ''' </summary>
    Private Function RecChanCommandUsed(ByVal Cmd As String) As Boolean
        Select Case Cmd
            Case "TCOFFSET"
                ' This is a string comparison made character by character from the left. "100105"
                ' passes because its first character "1" sorts above "0", while "091209" fails on
                ' its last digit.
                Return Receiver.Firmware >= "091210"
            Case "OUTPUTAMBIENT"
                Return Receiver.Firmware >= "110607"
        End Select
        ' Every other name in RecChanCommands is always exchanged.
        Return True
    End Function

    Private Function GetRecChanValue(ByVal ch As Integer, ByVal Cmd As String) As String
        With Rec4Chan(ch)
            Select Case Cmd
                Case "ADDR" : Return .Addr.ToString
                Case "PROCUNITS" : Return .ProcUnits
                ' InvariantCulture keeps a "." decimal point, which is what Val reads back. Under
                ' a comma culture, 1.5 would otherwise become "1,5".
                Case "AVALUE" : Return .AValue.ToString(CultureInfo.InvariantCulture)
                Case "AMODE" : Return .AMode.ToString
                Case "ADB" : Return .ADB.ToString(CultureInfo.InvariantCulture)
                Case "AREMOTE" : Return .ARemote.ToString
                Case "CTO" : Return .Cto.ToString
                Case "FTOC" : Return .FtoC.ToString
                Case "SCALELOW" : Return .ScaleLow.ToString(CultureInfo.InvariantCulture)
                Case "SCALEHIGH" : Return .ScaleHigh.ToString(CultureInfo.InvariantCulture)
                Case "TCOFFSET" : Return .TcOffset.ToString(CultureInfo.InvariantCulture)
                ' IIf returns an Object, which is converted here to the String "1" or "0".
                Case "OUTPUTAMBIENT" : Return IIf(.OutputAmbient, "1", "0")
            End Select
        End With
        ' A name not listed gives "". rec_command_set then sends the bare name with no space or
        ' value.
        Return ""
    End Function

    Private Sub SetRecChanValue(ByVal ch As Integer, ByVal Cmd As String, ByVal Value As String)
        With Rec4Chan(ch)
            Select Case Cmd
                ' Val reads only the leading number. "12 " gives 12, while "" or a non-numeric
                ' reply gives 0. CInt rounds half to even, so "2.5" gives 2.
                Case "ADDR" : .Addr = CInt(Val(Value))
                Case "PROCUNITS" : .ProcUnits = Value
                Case "AVALUE" : .AValue = CDec(Val(Value))
                Case "AMODE" : .AMode = CInt(Val(Value))
                Case "ADB" : .ADB = CDec(Val(Value))
                Case "AREMOTE" : .ARemote = CInt(Val(Value))
                Case "CTO" : .Cto = CInt(Val(Value))
                Case "FTOC" : .FtoC = CInt(Val(Value))
                Case "SCALELOW" : .ScaleLow = CDec(Val(Value))
                Case "SCALEHIGH" : .ScaleHigh = CDec(Val(Value))
                Case "TCOFFSET" : .TcOffset = CDec(Val(Value))
                ' Any non-zero number gives True, while "0", "" or text gives False.
                Case "OUTPUTAMBIENT" : .OutputAmbient = (Val(Value) <> 0)
            End Select
        End With
    End Sub

    ''' <summary>
    ''' As FindModem: a CR, then "***" into the receiver's command mode; what came before is dropped.
    ''' </summary>
    Private Sub EnterReceiverCommandMode()
        sp.Write(vbCr)
        ' The lone CR and the 100 ms pause keep "***" apart from whatever was sent before it.
        System.Threading.Thread.Sleep(100)
        sp.Write("***" & vbCr)
        ' The 500 ms reply goes to buf with no success test. A receiver that did not enter command
        ' mode shows up as a failure of the first command get or set.
        buf = get_sp_response(500, "")
        sp.DiscardInBuffer()
    End Sub

    Private Sub ExitReceiverCommandMode()
        sp.Write("---" & vbCr)
        ' The 1 s wait lets the reply to "---" arrive before the buffer is cleared. Otherwise it
        ' could be read as the reply to a later command.
        System.Threading.Thread.Sleep(1000)
        sp.DiscardInBuffer()
    End Sub

    ''' <summary>
    ''' Modem register read: the reply up to CR is the value; none or ERROR fails.
    ''' </summary>
    Private Function rec_modem_get(ByVal Cmd As String, ByRef Response As String, ByRef RecError As String) As Boolean
        sp.Write(Cmd + vbCr)
        ' The read stops at CR or after 5000 ms. Trim turns "11" plus CR into "11", and an empty
        ' result means no reply.
        Response = get_sp_response(5000, vbCr).Trim()
        ' Or evaluates both sides here. An empty reply from a timeout and ERROR both fail.
        If Response = "" Or Response = "ERROR" Then
            RecError = "Receiver failed to respond to " + Cmd + "."
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Modem register write ("+++" goes without CR): the reply must hold OK.
    ''' </summary>
    Private Function rec_modem_set(ByVal Cmd As String, ByVal SetVal As String, ByRef RecError As String) As Boolean
        ' A value adds a separating space, so ("ATCH", "C") sends "ATCH C" plus CR. An empty value
        ' such as ATWR sends only the name.
        If Not SetVal = "" Then Cmd += " "
        If Cmd = "+++" Then
            ' "+++" is written with no CR.
            sp.Write(Cmd)
        Else
            sp.Write(Cmd + SetVal + vbCr)
        End If
        ' The reply counts as success if "OK" appears anywhere in what arrives within 5 s.
        If Not get_sp_response(5000, "OK" & vbCr).Contains("OK") Then
            RecError = "Receiver failed to respond to " + Cmd + SetVal + "."
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Command-mode read: the reply "NAME = value" ends in CR LF.
    ''' </summary>
    Private Function rec_command_get(ByVal Cmd As String, ByRef Response As String, ByRef RecError As String) As Boolean
        Dim sp_response As String

        sp.Write(Cmd + vbCr)
        sp_response = get_sp_response(5000, vbCrLf).Trim()
        ' A reply without "=" fails, and Response is left untouched.
        If Not sp_response.Contains("=") Then
            RecError = "Receiver failed to respond to " + Cmd + "."
            Return False
        End If
        ' IndexOf finds the first "=". For example, "ADDR1 = 5" gives "5".
        Response = sp_response.Substring(sp_response.IndexOf("=") + 1).Trim()
        Return True
    End Function

    ''' <summary>
    ''' Command-mode write "NAME value": the reply must hold "=" or SET.
    ''' </summary>
    Private Function rec_command_set(ByVal Cmd As String, ByVal SetVal As String, ByRef RecError As String) As Boolean
        Dim sp_response As String

        ' The same spacing rule as rec_modem_set applies, so a value of "" sends only the name
        ' plus CR.
        If Not SetVal = "" Then Cmd += " "
        sp.Write(Cmd + SetVal + vbCr)
        sp_response = get_sp_response(5000, vbCrLf).Trim()
        ' This fails only when the reply has neither "=" nor "SET"; either mark alone passes.
        If Not sp_response.Contains("=") And Not sp_response.Contains("SET") Then
            RecError = "Receiver failed to respond to " + Cmd + SetVal + "."
            Return False
        End If
        Return True
    End Function
#End Region

End Class
End Namespace
