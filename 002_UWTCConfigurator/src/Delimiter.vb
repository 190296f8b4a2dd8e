''' <summary>
''' Offers two fixed field separators, comma and tab. Each pairs the character written between
''' values with the label that ToString returns for display.
''' </summary>
Friend Class Delimiter

	Private _value As String
	Private _display As String

	Friend Shared Comma As New Delimiter(",", ", (comma)")
	Friend Shared Tab As New Delimiter(vbTab, "tab")

	Private Sub New(ByVal value As String, ByVal display As String)
		_value = value
		_display = display
	End Sub

	Friend ReadOnly Property Value() As String
		Get
			Return _value
		End Get
	End Property

	Public Overrides Function ToString() As String
		Return _display
	End Function

End Class
