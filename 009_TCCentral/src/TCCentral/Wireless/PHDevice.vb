Namespace TCCentral.Wireless
    ''' <summary>
    ''' pH sensor with a single unit. Readings and offsets pass through unchanged, and values keep
    ''' two decimal places (7.1 shows as 7.10). Ambient handling comes from DefaultDevice.
    ''' </summary>
    Public Class PHDevice
        Inherits DefaultDevice

        ''' <summary>
        ''' Shared array returned by ProcessUnitsList, so every instance hands out the same
        ''' single-entry list holding only pH.
        ''' </summary>
        Private Shared ReadOnly _processUnitsList() As Units = {Units.pH}
        Public Overrides ReadOnly Property ProcessUnitsList() As Units()
            Get
                Return _processUnitsList
            End Get
        End Property

        Public Overrides ReadOnly Property DefaultProcessUnits() As Units
            Get
                Return Units.pH
            End Get
        End Property

        ''' <summary>
        ''' pH is the only listed unit, so there is nothing to convert and input comes back
        ''' unchanged whatever toUnits is.
        ''' </summary>
        Public Overrides Function ConvertDefaultProcessUnits(ByVal input As Decimal, ByVal toUnits As Units) As Decimal
            Return input
        End Function


        Public Overrides Function ConvertProcessUnits(ByVal input As Decimal, ByVal fromUnits As Units, ByVal toUnits As Units) As Decimal
            Return input
        End Function

        ''' <summary>
        ''' Offsets are returned as given, because pH is the only listed unit.
        ''' </summary>
        Public Overrides Function ConvertProcessOffset(ByVal input As Decimal, ByVal fromUnits As Units, ByVal toUnits As Units) As Decimal
            Return input
        End Function


        ''' <summary>
        ''' The f2 string is converted back to Decimal by the return type, so the value is rounded
        ''' to two places: 7.126 becomes 7.13. displayStyle is not used.
        ''' </summary>
        Public Overrides Function FormatProcess(ByVal input As Decimal, ByVal displayStyle As Units) As Decimal
            Return String.Format("{0:f2}", input)
        End Function


        ''' <summary>
        ''' Logging uses the same two-place rounding as FormatProcess and also ignores displayStyle.
        ''' </summary>
        Public Overrides Function FormatProcessLogging(ByVal input As Decimal, ByVal displayStyle As Units) As Decimal
            Return String.Format("{0:f2}", input)
        End Function

    End Class
End Namespace
