Friend Class DeleteFiles

	Private _port As IO.Ports.SerialPort

	Friend Event StatusUpdate(ByVal message As String)

	Friend Event Complete()

	Friend Event Done()

	Friend Sub New(ByVal port As IO.Ports.SerialPort)
		_port = port
	End Sub

	''' <summary>
	''' This runs on a worker thread, so StatusUpdate, Complete and Done are raised off the UI thread.
	''' Handlers that touch controls must marshal their calls.
	''' </summary>
	Private Sub DeleteThread()

		Dim finished As Boolean = False

		RaiseEvent StatusUpdate("Deleting...")

		_port.Write("ERASE" & vbCr)

		'Get timeout response within 7 seconds.
		Using toTimer As New Timeout(7000)
			Dim readBytes As Integer = 0
			toTimer.StartTiming()
			While Not toTimer.Done
				' Any 11 bytes arriving within 7 seconds count as success. Their contents are not
				' examined, and the loop polls without sleeping.
				If _port.BytesToRead >= 11 Then
					Dim responseValues(10) As Byte
					readBytes = _port.Read(responseValues, 0, 11)
					finished = True
					Exit While
				End If
			End While
		End Using


		If finished Then
			RaiseEvent StatusUpdate("Complete")
			RaiseEvent Complete()
		Else
			' Complete is not raised when the wait times out.
			RaiseEvent StatusUpdate("Error.")
		End If
		RaiseEvent Done()

	End Sub

	Friend Sub StartDelete()

		Dim resetThread As New Threading.Thread(AddressOf DeleteThread)
		resetThread.Start()

	End Sub

End Class
