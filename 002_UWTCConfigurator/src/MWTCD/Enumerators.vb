' Defines two closed sets of firmware settings as classes with private constructors and shared
' instances, so no other values can exist. Each constructor registers its instance in a shared
' dictionary. The lookup functions use these dictionaries to map text or bytes read from the
' device back to an instance. Temperature units are keyed by one character, and record styles by
' parameter string and by record length.
#Region "Imports"
Imports UWTC_Configurator.MWTCD
#End Region


Namespace MWTCD
    Class Units
        ''' <summary>
        ''' This is declared before the shared instances because shared initializers run in textual
        ''' order and each constructor adds to this dictionary. A repeated key would throw when the
        ''' class is first used.
        ''' </summary>
        Private Shared _lookupByParameter As New Dictionary(Of Char, Units)
        Friend Shared F = New Units("°F", "F"c)
        Friend Shared C = New Units("°C", "C"c)
        Friend Shared K = New Units("K", "K"c)
        Friend Shared R = New Units("°R", "R"c)

        Private _display As String
        Private _firmwareParameter As Char

        Private Sub New(ByVal display As String, ByVal firmwareParameter As Char)
            _display = display
            _firmwareParameter = firmwareParameter
            _lookupByParameter.Add(_firmwareParameter, Me)
        End Sub

        ''' <summary>
        ''' Throws KeyNotFoundException for a character that has no instance, for example 'X'.
        ''' </summary>
        Friend Shared Function LookupByParameter(ByVal parameter As Char)
            Return _lookupByParameter.Item(parameter)
        End Function

        Public Overrides Function ToString() As String
            Return _display
        End Function
        Public Overloads Function ToString(ByVal provider As IFormatProvider) As String
            Return _display.ToString(provider)
        End Function

        'Read-Only Properties
        Friend ReadOnly Property ExportedDisplay() As String
            Get
                ' Returns the firmware character, for example "F", not the display text with the
                ' degree sign.
                Return _firmwareParameter
            End Get
        End Property
        Friend ReadOnly Property Parameter() As String
            Get
                Return _firmwareParameter
            End Get
        End Property
    End Class

    Class RecordStyle
        Private Shared _lookupByParameter As New Dictionary(Of String, RecordStyle)
        Private Shared _lookupByLength As New Dictionary(Of Byte, RecordStyle)

        ''' <summary>
        ''' Length is the byte count of one record: 2 for process temperature only, and 4 when
        ''' ambient temperature is stored with it.
        ''' </summary>
        Friend Shared ProcessOnly = New RecordStyle("0", 2, "Process Temperature")
        Friend Shared ProcessAndAmbient = New RecordStyle("1", 4, "Process & Ambient Temperatures")

        Private _parameter As String
        Private _display As String
        Private _length As Integer

        Private Sub New(ByVal parameter As String, ByVal length As Byte, ByVal display As String)
            _parameter = parameter
            _length = length
            _display = display
            _lookupByParameter.Add(parameter, Me)
            _lookupByLength.Add(length, Me)
        End Sub

        Friend Shared Function LookupByParameter(ByVal parameter As String) As RecordStyle
            Return _lookupByParameter.Item(parameter)
        End Function
        ''' <summary>
        ''' A length of 4 gives ProcessAndAmbient; a length with no style throws
        ''' KeyNotFoundException.
        ''' </summary>
        Friend Shared Function LookupByLength(ByVal length As Byte) As RecordStyle
            Return _lookupByLength.Item(length)
        End Function

        Public Overrides Function ToString() As String
            Return _display
        End Function

        'Read-Only Properties
        Friend ReadOnly Property Length() As Integer
            Get
                Return _length
            End Get
        End Property

        Friend ReadOnly Property Parameter() As String
            Get
                Return _parameter
            End Get
        End Property
    End Class
End Namespace
