Partial Public Class HHFProperties
	Partial Public Class HHFRange
		''' <summary>
		''' Stores the name, bounds and preset exactly as given, with no checks or conversion.
		''' </summary>
		Public Sub New(ByVal name As String, ByVal minimum As Decimal, ByVal maximum As Decimal, ByVal preset As Decimal)
			_name = name
			_minimum = minimum
			_maximum = maximum
			_preset = preset
		End Sub
	End Class
End Class
