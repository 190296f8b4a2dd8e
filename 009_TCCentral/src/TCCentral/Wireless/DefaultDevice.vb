' Supplies the baseline device behavior: temperature in Fahrenheit or Celsius on both the process
' and the ambient channel. Every member is Overridable, so each specific device class replaces
' only what differs. Unit checks rely on Units being shared single instances compared with Is.
' Absolute readings convert with the 32-degree shift, while offsets only scale by 1.8. Equal or
' unknown unit pairs return the input as is.
Namespace TCCentral.Wireless
    Public Class DefaultDevice
        Implements IDevice



        ''' <summary>
        ''' Both channels offer the same two choices. Subclasses that measure something else replace
        ''' the process list.
        ''' </summary>
        Private Shared ReadOnly deviceProcessTypes() As Units = {Units.Fahrenheit, Units.Celsius}
        Private Shared ReadOnly deviceAmbientTypes() As Units = {Units.Fahrenheit, Units.Celsius}

        Public Overridable ReadOnly Property ProcessUnitsList() As Units() Implements IDevice.ProcessUnitsList
            Get
                Return deviceProcessTypes
            End Get
        End Property

        Public Overridable ReadOnly Property AmbientUnitsList() As Units() Implements IDevice.AmbientUnitsList
            Get
                Return deviceAmbientTypes
            End Get
        End Property


        Public Overridable ReadOnly Property DefaultProcessUnits() As Units Implements IDevice.DefaultProcessUnits
            Get
                Return Units.Fahrenheit
            End Get
        End Property

        Public Overridable ReadOnly Property DefaultAmbientUnits() As Units Implements IDevice.DefaultAmbientUnits
            Get
                Return Units.Fahrenheit
            End Get
        End Property

        ''' <summary>
        ''' True here. Device classes without an ambient sensor override this to False.
        ''' </summary>
        Public Overridable ReadOnly Property HasAmbient() As Boolean Implements IDevice.HasAmbient
            Get
                Return True
            End Get
        End Property

		Public Overridable ReadOnly Property SupportsCustomUnits() As Boolean Implements IDevice.SupportsCustomUnits
			Get
				Return False
			End Get
		End Property

        Public Overridable ReadOnly Property SupportsVariableDecimal() As Boolean Implements IDevice.SupportsVariableDecimal
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Assumes the stored value is Fahrenheit, and only a Celsius target changes it. Example:
        ''' 212 becomes (212 - 32) / 1.8 = 100.
        ''' </summary>
        Public Overridable Function ConvertDefaultProcessUnits(ByVal input As Decimal, ByVal toUnits As Units) As Decimal Implements IDevice.ConvertDefaultProcessUnits
            Dim ret As Decimal
            ret = input
            If (toUnits Is Units.Celsius) Then
                ret = (input - 32) / 1.8
            End If

            Return ret
        End Function

        ''' <summary>
        ''' Only the Fahrenheit-to-Celsius and Celsius-to-Fahrenheit pairs convert. A same-unit pair
        ''' or any other pair falls through and returns the input.
        ''' </summary>
        Public Overridable Function ConvertProcessUnits(ByVal input As Decimal, ByVal fromUnits As Units, ByVal toUnits As Units) As Decimal Implements IDevice.ConvertProcessUnits
            Dim ret As Decimal
            ret = input
            If (fromUnits Is Units.Fahrenheit) Then
                If (toUnits Is Units.Celsius) Then
                    ret = Units.FahrenheitToCelsius(input)
                End If
            ElseIf (fromUnits Is Units.Celsius) Then
                If (toUnits Is Units.Fahrenheit) Then
                    ret = Units.CelsiusToFahrenheit(input)
                End If
            End If
            Return ret


        End Function

        ''' <summary>
        ''' An offset is a temperature difference, so it scales by 1.8 without the 32-degree shift.
        ''' Example: an offset of 9 °F becomes 5 °C, whereas a 9 °F reading would become about
        ''' -12.78 °C.
        ''' </summary>
        Public Overridable Function ConvertProcessOffset(ByVal input As Decimal, ByVal fromUnits As Units, ByVal toUnits As Units) As Decimal Implements IDevice.ConvertProcessOffset
            Dim ret As Decimal

            ret = input
            If (fromUnits Is Units.Fahrenheit) Then
                If (toUnits Is Units.Celsius) Then
                    ret = input / 1.8
                End If
            ElseIf (fromUnits Is Units.Celsius) Then
                If (toUnits Is Units.Fahrenheit) Then
                    ret = input * 1.8
                End If
            End If

            Return ret


        End Function

        ''' <summary>
        ''' Applies the same rule as ConvertDefaultProcessUnits to the ambient channel: Fahrenheit
        ''' in, and only a Celsius target changes the value.
        ''' </summary>
        Public Overridable Function ConvertDefaultAmbientUnits(ByVal input As Decimal, ByVal toUnits As Units) As Decimal Implements IDevice.ConvertDefaultAmbientUnits
            Dim ret As Decimal

            ret = input
            If (toUnits Is Units.Celsius) Then
                ret = (input - 32) / 1.8
            End If

            Return ret


        End Function

        ''' <summary>
        ''' Mirrors ConvertProcessUnits for the ambient channel.
        ''' </summary>
        Public Overridable Function ConvertAmbientUnits(ByVal input As Decimal, ByVal fromUnits As Units, ByVal toUnits As Units) As Decimal Implements IDevice.ConvertAmbientUnits
            Dim ret As Decimal

            ret = input
            If (fromUnits Is Units.Fahrenheit) Then
                If (toUnits Is Units.Celsius) Then
                    ret = Units.FahrenheitToCelsius(input)
                End If
            ElseIf (fromUnits Is Units.Celsius) Then
                If (toUnits Is Units.Fahrenheit) Then
                    ret = Units.CelsiusToFahrenheit(input)
                End If
            End If

            Return ret


        End Function

        ''' <summary>
        ''' Mirrors ConvertProcessOffset: it scales by 1.8 with no shift.
        ''' </summary>
        Public Overridable Function ConvertAmbientOffset(ByVal input As Decimal, ByVal fromUnits As Units, ByVal toUnits As Units) As Decimal Implements IDevice.ConvertAmbientOffset
            Dim ret As Decimal

            ret = input
            If (fromUnits Is Units.Fahrenheit) Then
                If (toUnits Is Units.Celsius) Then
                    ret = input / 1.8
                End If
            ElseIf (fromUnits Is Units.Celsius) Then
                If (toUnits Is Units.Fahrenheit) Then
                    ret = input * 1.8
                End If
            End If

            Return ret


        End Function

        ''' <summary>
        ''' The formatted String passes back through the Decimal return type, so the net effect is
        ''' rounding to whole degrees, e.g. 72.6 returns 73. displayStyle is ignored here.
        ''' </summary>
        Public Overridable Function FormatProcess(ByVal input As Decimal, ByVal displayStyle As Units) As Decimal Implements IDevice.FormatProcess
            Return String.Format("{0:f0}", input)
        End Function


        ''' <summary>
        ''' Rounds ambient values to one decimal place in the same way, e.g. 68.44 returns 68.4.
        ''' </summary>
        Public Overridable Function FormatAmbient(ByVal input As Decimal) As Decimal Implements IDevice.FormatAmbient
            Return String.Format("{0:f1}", input)
        End Function


        Public Overridable Function FormatProcessLogging(ByVal input As Decimal, ByVal displayStyle As Units) As Decimal Implements IDevice.FormatProcessLogging
            Return String.Format("{0:f0}", input)
        End Function


        Public Overridable Function FormatAmbientLogging(ByVal input As Decimal) As Decimal Implements IDevice.FormatAmbientLogging
            Return String.Format("{0:f1}", input)
        End Function


        ''' <summary>
        ''' Decimal places are fixed in this class. ProcessDevice overrides this method to store the
        ''' count.
        ''' </summary>
        Public Overridable Sub SetDecimalPlaces(ByVal decimalPlaces As Integer) Implements IDevice.SetDecimalPlaces
            ' default to doing nothing
            Return
        End Sub


    End Class
End Namespace
