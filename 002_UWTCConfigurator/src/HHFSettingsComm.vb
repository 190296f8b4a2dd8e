''' <summary>
''' Performs low-level comm to the Wireless Receiver to insert or remove a wireless device with menu commands as if using a wireless handheld
''' remote to configure settings.
''' </summary>
''' <remarks></remarks>
Public Class HHFSettingsComm
	Private Const DiscardSleepTime As Integer = 200
	''' <summary>
	''' Applied to each ReadLine call, in milliseconds.
	''' </summary>
	Private Const ReadTimeout As Integer = 5000

	Private port As System.IO.Ports.SerialPort


	Public Sub New(ByVal port As System.IO.Ports.SerialPort)
		Me.port = port
		' This sets NewLine on the caller's port object, so every later ReadLine on that port,
		' including reads made outside this class, stops at a carriage return.
		port.NewLine = vbCr
	End Sub


	''' <summary>
	''' Writes a command to the end device, then reads the response.
	''' </summary>
	''' <param name="command">A two-letter AT command from MD2EP.xml.</param>
	''' <param name="response">The response from the end device, without the trailing ;.</param>
	''' <param name="errorText">User-viewable description of errors encountered while talking to the device.</param>
	''' <returns>False if response not encountered or error, true otherwise.</returns>
	''' <remarks></remarks>
	Public Function DeviceCommandRead(ByVal command As String, ByRef response As String, ByRef errorText As String) As Boolean

		Dim failed As Boolean = False

		response = ""
		errorText = ""

		port.ReadTimeout = ReadTimeout

		' Send command to device
		KeystrokeWrite(command & vbCr)

		' Wait for final echoed return.
		Try
			response = port.ReadLine()
			' A line that has no ";" counts as a failure even if text arrived before the timeout.
			If Not response.Contains(";") Then
				failed = True
			Else
				'Remove the trailing ;
				response = response.Trim.Replace(";", "")
				' After the ";" is removed, the reply must be non-empty hex. A blank reply also
				' fails IsHexString.
				If response.Length < 1 Or Not IsHexString(response) Then
					failed = True
				End If
			End If
		Catch ex As TimeoutException
			' Only timeouts are turned into a False result. Other exceptions from the port reach
			' the caller.
			failed = True
		End Try

		If failed Then
			errorText = "End device failed to respond to " & command & "."
			Return False
		End If

		Return True

	End Function


	''' <summary>
	''' Types out keys one at a time rather than using a string write.
	''' </summary>
	''' <param name="data"></param>
	''' <remarks></remarks>
	Private Sub KeystrokeWrite(ByVal data As String)

		Dim chars() As Char = data.ToCharArray
		Dim index As Integer

		' Each character is written separately, followed by a DiscardSleepTime pause. A two-letter
		' command plus its CR therefore takes 3 × 200 = 600 ms to send.
		For index = 0 To chars.Length - 1
			port.Write(chars, index, 1)
			Threading.Thread.Sleep(DiscardSleepTime)
		Next

	End Sub


	''' <summary>
	''' Writes a command and its parameter to the end device and checks for an OK response.
	''' </summary>
	''' <param name="command">A two-letter AT command from MD2EP.xml.</param>
	''' <param name="parameter">The exact string parameter to be written after the two-letter mnemonic.</param>
	''' <param name="errorText">User-viewable description of errors encountered while talking to the device.</param>
	''' <returns>True if the command went through, false otherwise.</returns>
	''' <remarks></remarks>
	Public Function DeviceCommandWrite(ByVal command As String, ByVal parameter As String, ByRef errorText As String) As Boolean

		Dim failed As Boolean
		Dim response As String

		response = ""
		errorText = ""
		failed = False

		' Verify that value was written.
		port.ReadTimeout = ReadTimeout

		' Send command to device
		KeystrokeWrite(command & parameter & vbCr)


		Try
			response = port.ReadLine()
			' Any line that contains "OK" counts as success. The written value is not read back or
			' compared.
			If Not response.Contains("OK") Then
				failed = True
			End If
		Catch ex As TimeoutException
			failed = True
		End Try


		If failed Then
			errorText = "End device failed to respond to " & command & "."
			Return False
		End If

		Return True

	End Function

	''' <summary>
	''' Enters the wireless modem command mode. Because some commands are sent as complete WCM interactions,
	''' this does not need to be called in every instance.
	''' </summary>
	''' <param name="errorText">User-viewable description of errors encountered while talking to the device.</param>
	''' <returns>True if the command went through, false otherwise.</returns>
	''' <remarks></remarks>
	Public Function EnterModemCommandMode(ByRef errorText As String) As Boolean

		Dim failed As Boolean
		Dim response As String

		response = ""
		errorText = ""
		failed = False

		' Verify that value was written.
		port.ReadTimeout = ReadTimeout



		' Send command to device
		KeystrokeWrite("+++")


		' No carriage return follows "+++", so success depends on the modem sending its own
		' CR-terminated line that contains OK.
		Try
			response = port.ReadLine()
			If Not response.Contains("OK") Then

				failed = True
			End If
		Catch ex As TimeoutException
			failed = True
		End Try

		If failed Then
			errorText = "End device failed to enter modem command mode."
			Return False
		End If

		Return True

	End Function

	''' <summary>
	''' Writes a command to the wireless modem, then reads the response.
	''' </summary>
	''' <param name="command">A two-letter AT command from MD2WCM.xml.</param>
	''' <param name="response">The trimmed response from the wireless modem.</param>
	''' <param name="errorText">User-viewable description of errors encountered while talking to the device.</param>
	''' <returns>False if response not encountered or error, true otherwise.</returns>
	''' <remarks></remarks>
	Public Function ModemCommandRead(ByVal command As String, ByRef response As String, ByRef errorText As String) As Boolean

		Dim failed As Boolean = False
		response = ""
		errorText = ""
		port.ReadTimeout = ReadTimeout
		KeystrokeWrite(command & vbCr)

		' Wait for final echoed return.
		Try
			response = port.ReadLine()
			' Unlike DeviceCommandRead, no ";" is expected here. Only a reply containing "ERROR"
			' is rejected outright, and the trimmed text must still parse as hex.
			If response.Contains("ERROR") Then
				failed = True
			Else
				response = response.Trim
				If response.Length < 1 Or Not IsHexString(response) Then
					failed = True
				End If
			End If
		Catch ex As TimeoutException
			failed = True
		End Try


		If failed Then
			errorText = "End device failed to respond to " & command & "."
			Return False
		End If

		Return True

	End Function

	''' <summary>
	''' Writes a command and its parameter to the wireless modem and checks for an OK response.
	''' </summary>
	''' <param name="command">A two-letter AT command from MD2WCM.xml.</param>
	''' <param name="parameter">The exact string parameter to be written after the complete AT command.</param>
	''' <param name="errorText">User-viewable description of errors encountered while talking to the device.</param>
	''' <returns>True if the command went through, false otherwise.</returns>
	''' <remarks></remarks>
	Public Function ModemCommandWrite(ByVal command As String, ByVal parameter As String, ByRef errorText As String) As Boolean

		Dim failed As Boolean
		Dim response As String

		response = ""
		errorText = ""
		failed = False

		' Verify that value was written.
		port.ReadTimeout = ReadTimeout


		' Send command to device
		KeystrokeWrite(command & parameter & vbCr)


		Try
			response = port.ReadLine()
			If Not response.Contains("OK") Then
				failed = True
			End If
		Catch ex As TimeoutException
			failed = True
		End Try


		If failed Then
			errorText = "End device failed to respond to " & command & "."
			Return False
		End If

		Return True

	End Function


	''' <summary>
	''' Returns True if the input parses as a hexadecimal number.
	''' </summary>
	''' <param name="input"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Shared Function IsHexString(ByVal input As String) As Boolean
		Dim test As Long
		' AllowHexSpecifier accepts bare hex digits only. A "0x" prefix or more than 16 digits
		' makes this return False.
		Return Long.TryParse(input, Globalization.NumberStyles.AllowHexSpecifier Or Globalization.NumberStyles.AllowLeadingWhite Or Globalization.NumberStyles.AllowTrailingWhite, Nothing, test)
	End Function


	''' <summary>
	''' A simple timeout timer that expires after the specified number of milliseconds.
	''' </summary>
	''' <remarks></remarks>
	Private Class Timeout

		Private toTimer As Timers.Timer

		Private _timedOut As Boolean = False

		Public Sub New(ByVal time As Integer)
			toTimer = New Timers.Timer(time)
			' With AutoReset False, Elapsed fires at most once per Start. TimedOut then stays True
			' because nothing clears it.
			toTimer.AutoReset = False
		End Sub

		Public Sub StartTiming()
			' The handler is added again on every StartTiming call.
			AddHandler toTimer.Elapsed, AddressOf toTimer_Elapsed
			toTimer.Start()
		End Sub

		Public Sub StopTiming()
			toTimer.Stop()
		End Sub

		Public ReadOnly Property TimedOut() As Boolean
			Get
				Return _timedOut
			End Get
		End Property

		''' <summary>
		''' Raised on a thread-pool thread, not on the thread that started timing.
		''' </summary>
		Private Sub toTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
			_timedOut = True
		End Sub

	End Class

End Class
