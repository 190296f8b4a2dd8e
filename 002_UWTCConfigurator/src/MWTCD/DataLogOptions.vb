Imports System.IO
Imports System.IO.Ports

Namespace MWTCD
''' <summary>
''' Holds the data log setup parameters for the logger.
''' </summary>
''' <remarks></remarks>
Friend Class DataLogOptions
	Private _activationMode As ActivationMode = ActivationMode.StartOnButton
	Private _activationDateTime As DateTime = New DateTime()
	Private _loggingEnabled As Boolean = True
	Private _loggingUnits As Units = Units.F
	Private _wirelessEnabled As Boolean = True
	Private _recordStyle As RecordStyle = RecordStyle.ProcessAndAmbient
	Private _files As New Generic.List(Of FileHeader)
	''' <summary>
	''' Example for GetMemoryFreePercent: files totalling 32704 bytes leave 98112 / 130816 = 75%.
	''' </summary>
	Private _totalUsableBytes As Integer = 130816

	Friend Property ActivationMode() As ActivationMode
		Get
			Return _activationMode
		End Get
		Set(ByVal Value As ActivationMode)
			_activationMode = value
		End Set
	End Property

	Friend Property ActivationDateTime() As DateTime
		Get
			Return _activationDateTime
		End Get
		Set(ByVal Value As DateTime)
			_activationDateTime = Value
		End Set
	End Property

	Friend Property LoggingEnabled() As Boolean
		Get
			Return _loggingEnabled
		End Get
		Set(ByVal Value As Boolean)
			_loggingEnabled = Value
		End Set
	End Property

	Friend Property LoggingUnits() As Units
		Get
			Return _loggingUnits
		End Get
		Set(ByVal Value As Units)
			_loggingUnits = value
		End Set
	End Property

	Friend Property WirelessEnabled() As Boolean
		Get
			Return _wirelessEnabled
		End Get
		Set(ByVal Value As Boolean)
			_wirelessEnabled = value
		End Set
	End Property

	Friend Property RecordStyle() As RecordStyle
		Get
			Return _recordStyle
		End Get
		Set(ByVal Value As RecordStyle)
			_recordStyle = Value
		End Set
	End Property

	Friend Property Files() As Generic.List(Of FileHeader)
		Get
			Return _files
		End Get
		Set(ByVal Value As Generic.List(Of FileHeader))
			_files = Value
		End Set
	End Property

	Friend ReadOnly Property TotalUsableBytes() As Integer
		Get
			Return _totalUsableBytes
		End Get
	End Property

	''' <summary>
	''' Gets the percentage of memory that is not used for data files.
	''' </summary>
	''' <param name="decimalPlaces">Number of decimal places to round result to.</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Friend Function GetMemoryFreePercent(ByVal decimalPlaces As Integer) As Decimal
		Dim result, totalUsed, remaining As Decimal
		totalUsed = 0
		For Each header As FileHeader In Files
			'Assume that the full pages available at time of SUFF command receipt will be filled with data.
			totalUsed += header.BytesUsed
		Next
		' Nothing clamps this. If the headers report more bytes than this total, the percentage
		' goes negative.
		remaining = _totalUsableBytes - totalUsed
		result = remaining / _totalUsableBytes
		result *= 100
		Return Math.Round(result, decimalPlaces)
	End Function


	''' <summary>
	''' Extracts settings from specified device, parses them into their native order, and returns a DataLogOptions object.
	''' </summary>
	''' <param name="port">A serial port object connected to and suitable for communicating with a logger.</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Friend Shared Function ReadFromDevice(ByVal port As SerialPort) As DataLogOptions
		'For pulling into config screen


		'Initialize new options. It will be filled in progressively.
		Dim options As New DataLogOptions

		Dim response As String = ""
		Dim errorText As String = ""

		'Items read from the device
		Dim activationMonth, activationDay, activationYear As Integer
		Dim activationHour, activationMinute, activationSecond As Integer


		Dim fileCount As Integer

		Dim success As Boolean = True

		If success Then

			success = SerialCommands.PSoC_command_get(port, "LOGA", response, errorText)
			If success Then
				options.ActivationMode = ActivationMode.LookupByParameter(response)
			End If

		End If

		Dim activationYear2Digit As Integer

		If success Then
			'LOGD command should return with numbers in U.S. English
			success = SerialCommands.PSoC_command_get(port, "LOGD", response, errorText)
			' LOGD is read back as slash-separated M/D/YY. The two-digit year has 2000 added.
			' Integer.Parse throws on a non-numeric token instead of setting success to False.
			Dim LOGDtokens = response.Split("/"c)
			If LOGDtokens.Length = 3 Then
				activationMonth = Integer.Parse(LOGDtokens(0))
				activationDay = Integer.Parse(LOGDtokens(1))
				activationYear2Digit = Integer.Parse(LOGDtokens(2))
				activationYear = activationYear2Digit + 2000
			Else
				success = False
				errorText = "Error parsing LOGD command"
			End If
		End If

		If success Then
			'LOGT command should return with numbers in U.S. English
			success = SerialCommands.PSoC_command_get(port, "LOGT", response, errorText)
			Dim LOGTtokens = response.Split(":"c)
			If LOGTtokens.Length = 3 Then
				activationHour = Integer.Parse(LOGTtokens(0))
				activationMinute = Integer.Parse(LOGTtokens(1))
				activationSecond = Integer.Parse(LOGTtokens(2))

				' The DateTime constructor throws if any field is out of range, for example a
				' month of 0.
				options.ActivationDateTime = New DateTime(activationYear, activationMonth, activationDay, activationHour, activationMinute, activationSecond)

			Else
				success = False
				errorText = "Error parsing LOGT command"
			End If
		End If

		If success Then

			success = SerialCommands.PSoC_command_get(port, "LOGE", response, errorText)
			' Any reply other than "0", including an empty one, is treated as enabled.
			If response = "0" Then
				options.LoggingEnabled = False
			Else
				options.LoggingEnabled = True
			End If

		End If

		If success Then

			success = SerialCommands.PSoC_command_get(port, "RF", response, errorText)
			If response = "0" Then
				options.WirelessEnabled = False
			Else
				options.WirelessEnabled = True
			End If

		End If

		If success Then

			success = SerialCommands.PSoC_command_get(port, "LOGL", response, errorText)
			' Throws if the reply is not a known record style parameter.
			If success Then
				options.RecordStyle = RecordStyle.LookupByParameter(response)
			End If

		End If

		If success Then

			success = SerialCommands.PSoC_command_get(port, "LOGU", response, errorText)
			If success Then
				options.LoggingUnits = Units.LookupByParameter(CChar(response))
			End If

		End If

		'Init the number of files stored in the device.
		fileCount = 0

		If success Then
			success = SerialCommands.PSoC_command_get(port, "FILES", response, errorText)
			' Only the first comma-separated token, the file count, is used.
			Dim filesTokens = response.Split(","c)
			If success Then
				fileCount = Integer.Parse(filesTokens(0))
			End If
		End If

		Dim i As Integer

		' File headers are numbered from 1. The loop is skipped if FILES was never reached,
		' because fileCount stays 0.
		For i = 1 To fileCount
			options.Files.Add(FileHeader.ReadHeader(port, i))
		Next

		If Not success Then
			Throw New IOException("Error reading settings from device: " & errorText)
		End If

		Return options

	End Function

	''' <summary>
	''' Sends settings to device as a series of serial commands.
	''' </summary>
	''' <param name="port">A serial port object connected to and suitable for communicating with a logger.</param>
	''' <remarks></remarks>
	Friend Sub WriteToDevice(ByVal port As SerialPort)

		Dim response As String = ""
		Dim errorText As String = ""


		Dim success As Boolean = True


		If success Then
			success = SerialCommands.PSoC_command_set(port, "LOGA", Me.ActivationMode.Parameter, errorText)
		End If

		Dim LOGDparam, LOGTparam, DATEparam, TIMEparam As String

		' LOGD is written space-separated as "M D YY", not in the slash form it is read back in.
		' The year is sent as its last two digits, zero padded.
		If success Then
			'Create parameter string
			LOGDparam = ActivationDateTime.Month.ToString() & " " & ActivationDateTime.Day.ToString() & " " & (ActivationDateTime.Year Mod 100).ToString("00")

			success = SerialCommands.PSoC_command_set(port, "LOGD", LOGDparam, errorText)
		End If

		If success Then
			' Fields are sent without zero padding, with the hour in 24-hour form. For example,
			' 9:05:07 is sent as "9 5 7".
			LOGTparam = ActivationDateTime.Hour.ToString() & " " & ActivationDateTime.Minute.ToString() & " " & ActivationDateTime.Second.ToString()
			success = SerialCommands.PSoC_command_set(port, "LOGT", LOGTparam, errorText)
		End If

		If success Then

			success = SerialCommands.PSoC_command_set(port, "LOGE", IIf(LoggingEnabled, "1", "0"), errorText)

		End If

		If success Then

			success = SerialCommands.PSoC_command_set(port, "RF", IIf(WirelessEnabled, "1", "0"), errorText)

		End If

		If success Then

			success = SerialCommands.PSoC_command_set(port, "LOGL", RecordStyle.Parameter, errorText)

		End If

		If success Then

			success = SerialCommands.PSoC_command_set(port, "LOGU", LoggingUnits.Parameter, errorText)

		End If

		' Captured once so that DATE and TIME come from the same instant. The clock is set last,
		' after all logging settings.
		Dim current As DateTime = DateTime.Now

		If success Then
			DATEparam = current.Month.ToString() & " " & current.Day.ToString() & " " & current.Year.ToString().Substring(2, 2)
			success = SerialCommands.PSoC_command_set(port, "DATE", DATEparam, errorText)
		End If

		If success Then
			TIMEparam = current.Hour.ToString() & " " & current.Minute.ToString() & " " & current.Second.ToString()
			success = SerialCommands.PSoC_command_set(port, "TIME", TIMEparam, errorText)
		End If


		If Not success Then
			' Commands after the first failure are skipped, so errorText describes only that
			' failure.
			Throw New IOException("Error writing settings to device: " & errorText)
		End If

	End Sub

End Class
End Namespace
