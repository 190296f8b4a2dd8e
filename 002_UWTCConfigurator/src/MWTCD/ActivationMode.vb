' Defines the two logger activation modes as shared instances, keyed by the parameter string the
' device uses, while ToString supplies the display label.
Namespace MWTCD
Class ActivationMode

	''' <summary>
	''' Must stay above the shared instances, because shared fields initialize in textual order and
	''' each constructor adds itself here.
	''' </summary>
	Private Shared _lookupByParameter As New Generic.Dictionary(Of String, ActivationMode)

	Private _description As String
	Private _parameter As String
	Friend Shared StartOnButton = New ActivationMode("Power Up", "0")
	Friend Shared StartOnDateTime = New ActivationMode("Set Date/Time", "1")

	Private Sub New(ByVal description As String, ByVal parameter As String)
		_description = description
		_parameter = parameter
		_lookupByParameter.Add(parameter, Me)
	End Sub

	Friend ReadOnly Property Description() As String
		Get
			Return _description
		End Get
	End Property

	Friend ReadOnly Property Parameter() As String
		Get
			Return _parameter
		End Get
	End Property

	Shared Friend Function LookupByParameter(ByVal parameter As String) As ActivationMode
		' Throws KeyNotFoundException for any parameter other than "0" or "1".
		Return _lookupByParameter.Item(parameter)
	End Function

	Public Overrides Function ToString() As String
		Return _description
	End Function

End Class
End Namespace
