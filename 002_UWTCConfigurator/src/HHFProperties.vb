Option Strict On
''' <summary>
''' Holds allowed values for properties that are common to all devices when the Wireless Receiver
''' is being used in place of the handheld hotflashing tool.
''' </summary>
''' <remarks></remarks>
Public Class HHFProperties


	Partial Public Class HHFRange
		Private _minimum As Decimal
		Private _maximum As Decimal
		Private _preset As Decimal
		Private _name As String

		Public ReadOnly Property Minimum() As Decimal
			Get
				Return _minimum
			End Get
		End Property
		Public ReadOnly Property Maximum() As Decimal
			Get
				Return _maximum
			End Get
		End Property
		Public ReadOnly Property Preset() As Decimal
			Get
				Return _preset
			End Get
		End Property
		Public ReadOnly Property Name() As String
			Get
				Return _name
			End Get
		End Property

		''' <summary>
		''' Converts a string representation of a hex number into a true Decimal
		''' </summary>
		''' <param name="input">A string that represents a hex number.</param>
		''' <param name="output">Contains the Decimal equivalent of input if the method returns True. If the method returns False, it is left unchanged.</param>
		''' <returns></returns>
		''' <remarks>Take extra care to make sure 0x does not appear before the hex number.</remarks>
		Public Function FromHex(ByVal input As String, ByRef output As Decimal) As Boolean
			Dim temp As Long
			' Parses bare hex digits, so "3332" gives 13106. A 16-digit value with the top bit set
			' comes back negative, and a "0x" prefix fails.
			If Long.TryParse(input, Globalization.NumberStyles.AllowHexSpecifier Or Globalization.NumberStyles.AllowLeadingWhite Or Globalization.NumberStyles.AllowTrailingWhite, Nothing, temp) Then
				output = temp
				Return True
			Else
				Return False
			End If
		End Function

		''' <summary>
		''' Returns True if the provided value is between Minimum and Maximum, False otherwise.
		''' </summary>
		''' <param name="input">The value to test.</param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Function IsValid(ByVal input As Decimal) As Boolean
			' Both bounds are inclusive.
			If input >= _minimum And input <= _maximum Then
				Return True
			Else
				Return False
			End If
		End Function
	End Class

	Public Shared ConnectorAddress As New HHFRange("Connector Address", 1, 999, 1)
	Public Shared Interval As New HHFRange("Interval", 1, 60, 1)
	Public Shared Channel As New HHFRange("RF Channel", 12, 23, 12)
	''' <summary>
	''' 13106 is &amp;H3332, which lies inside 0..&amp;HFFFF.
	''' </summary>
	Public Shared PanID As New HHFRange("Network ID", &H0, &HFFFF, 13106)
	Public Shared ReceiverAddress As New HHFRange("Receiver Address", &H0, &HFFFF, 0)

	Public Shared Function FillUpDownBox(ByRef box As NumericUpDown, ByRef input As String, ByVal range As HHFRange) As Decimal
		'Returns the Decimal value loaded from input, and also sets box properties and shows error if applicable
		Dim invalid As Boolean = False
		Dim result As Decimal
		'Set bounds of up-down so value is guaranteed to be in range, then decide on what to do if out of range.
		box.Minimum = range.Minimum
		box.Maximum = range.Maximum
		If range.FromHex(input, result) Then
			If Not range.IsValid(result) Then invalid = True
		Else
			invalid = True
		End If
		If invalid Then
			MsgBox("Invalid value for " & range.Name & ", using default value.", MsgBoxStyle.OkOnly, "Invalid Value")
			result = range.Preset


			' input is ByRef, so on an invalid value the caller's string becomes the preset in
			' uppercase hex with no prefix, e.g. 13106 becomes "3332". Valid input is left
			' unchanged.
			input = Hex(result)
		End If
		Return result
	End Function
End Class
