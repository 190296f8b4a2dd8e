' Defines a fixed set of unit instances, each wrapping the display label that ToString returns.
' Callers compare units by reference with Is. FromString maps a label back to the matching shared
' instance, which keeps reference comparisons working after a round trip through text. Two helpers
' convert absolute Fahrenheit and Celsius temperatures.
Namespace TCCentral.Wireless
	Public NotInheritable Class Units

        ''' <summary>
        ''' Typed Object, but each is set to a Units instance by the shared constructor. Code
        ''' elsewhere compares these with Is, so identity matters, not the label.
        ''' </summary>
        Public Shared ReadOnly None As Object
		Public Shared ReadOnly Fahrenheit As Object
		Public Shared ReadOnly Celsius As Object

        Public Shared ReadOnly PSI As Object
		Public Shared ReadOnly inH20 As Object
		Public Shared ReadOnly inHg As Object
        Public Shared ReadOnly hPa As Object
        Public Shared ReadOnly bar As Object
        Public Shared ReadOnly mb As Object

        Public Shared ReadOnly Humidity As Object
        Public Shared ReadOnly pH As Object
        Public Shared ReadOnly Process As Object

        Public Shared ReadOnly FeetPerMinute As Object
        Public Shared ReadOnly MetersPerSecond As Object
        Public Shared ReadOnly MilesPerHour As Object
        Public Shared ReadOnly KilometersPerHour As Object

		Private ReadOnly _displayName As String

        ''' <summary>
        ''' Creates each shared instance exactly once, so every later use of, say, Units.Celsius
        ''' refers to the same object.
        ''' </summary>
        Shared Sub New()
            None = New Units("Default")
            Fahrenheit = New Units("°F")
            Celsius = New Units("°C")
            PSI = New Units("PSI")
            inH20 = New Units("inH20")
            inHg = New Units("inHg")
            hPa = New Units("hPa")
            bar = New Units("bar")
            mb = New Units("mb")
            Humidity = New Units("%RH")
            pH = New Units("pH")
            Process = New Units("Process")
            FeetPerMinute = New Units("FPM")
            MetersPerSecond = New Units("m/s")
            MilesPerHour = New Units("MPH")
            KilometersPerHour = New Units("Km/h")
        End Sub
		Public Sub New(ByRef displayName As String)
            _displayName = displayName
        End Sub
		Public Overrides Function ToString() As String
            Return _displayName
        End Function

        ''' <summary>
        ''' Labels are matched with an exact, case-sensitive comparison. A label that matches none
        ''' produces a new Units instance with that label. That instance is not Is-equal to any
        ''' shared field, so device conversions treat it as an unknown unit and leave values
        ''' unchanged.
        ''' </summary>
        Public Shared Function FromString(ByVal displayString As String) As Units
            Dim ret As Units = Units.None
            Select Case (displayString)
                Case None.ToString()
                    ret = Units.None
                Case Fahrenheit.ToString()
                    ret = Units.Fahrenheit
                Case Celsius.ToString()
                    ret = Units.Celsius
                Case PSI.ToString()
                    ret = Units.PSI
                Case inH20.ToString()
                    ret = Units.inH20
                Case inHg.ToString()
                    ret = Units.inHg
                Case hPa.ToString()
                    ret = Units.hPa
                Case bar.ToString()
                    ret = Units.bar
                Case mb.ToString()
                    ret = Units.mb
                Case Humidity.ToString()
                    ret = Units.Humidity
                Case pH.ToString()
                    ret = Units.pH
                Case Process.ToString()
                    ret = Units.Process
                Case FeetPerMinute.ToString()
                    ret = Units.FeetPerMinute
                Case MetersPerSecond.ToString()
                    ret = Units.MetersPerSecond
                Case MilesPerHour.ToString()
                    ret = Units.MilesPerHour
                Case KilometersPerHour.ToString()
                    ret = Units.KilometersPerHour
                Case Else
                    ret = New Units(displayString)
            End Select
            Return ret
        End Function

        ''' <summary>
        ''' Example: 98.6 gives 66.6 / 1.8 = 37.
        ''' </summary>
        Public Shared Function FahrenheitToCelsius(ByVal f As Decimal) As Decimal
            Return (f - 32) / 1.8
        End Function

        ''' <summary>
        ''' Example: 100 gives 180 + 32 = 212.
        ''' </summary>
        Public Shared Function CelsiusToFahrenheit(ByVal c As Decimal) As Decimal
            Return (c * 1.8) + 32
        End Function
    End Class
End Namespace
