' Reports relative humidity as its only process unit, so no process conversion changes a value.
' All three conversion methods return the input untouched. Ambient handling and formatting come
' from DefaultDevice.
Namespace TCCentral.Wireless
    Public Class HumidityDevice
        Inherits DefaultDevice

        Private Shared ReadOnly _processUnitsList() As Units = {Units.Humidity}
        Public Overrides ReadOnly Property ProcessUnitsList() As Units()
            Get
                Return _processUnitsList
            End Get
        End Property


        Public Overrides ReadOnly Property DefaultProcessUnits() As Units
            Get
                Return Units.Humidity
            End Get
        End Property


        ''' <summary>
        ''' With a single unit there is nothing to convert to, whatever toUnits is.
        ''' </summary>
        Public Overrides Function ConvertDefaultProcessUnits(ByVal input As Decimal, ByVal toUnits As Units) As Decimal
            Return input
        End Function


        Public Overrides Function ConvertProcessUnits(ByVal input As Decimal, ByVal fromUnits As Units, ByVal toUnits As Units) As Decimal
            Return input
        End Function

        Public Overrides Function ConvertProcessOffset(ByVal input As Decimal, ByVal fromUnits As Units, ByVal toUnits As Units) As Decimal
            Return input
        End Function


    End Class
End Namespace
