' Converts and formats air velocity readings among feet per minute, meters per second, miles per
' hour and kilometers per hour. UnitToIndex maps each unit to a row and column, and the shared
' constructor fills a 4x4 table of Single factors. A conversion is then a single multiply by
' factors(from, to). Both conversion methods and the offset conversion use that same table, and an
' unknown unit on either side leaves the value unchanged. Formatting rounds feet per minute to
' whole numbers and the other three units to two places.
Namespace TCCentral.Wireless
    Public Class AirVelocityDevice
        Inherits DefaultDevice

        ''' <summary>
        ''' These are the row and column positions in processConversionFactors. The literal indices
        ''' in the shared constructor follow this numbering, so the two must change together.
        ''' </summary>
        Private Enum UnitsIndex
            feetPerMin = 0
            metersPerSec = 1
            milesPerHour = 2
            kmPerHour = 3
        End Enum

        ''' <summary>
        ''' Units offered for this device, in the order shown here. Table positions come from
        ''' UnitsIndex, not from this order.
        ''' </summary>
        Private Shared ReadOnly _processUnitsList() As Units = {Units.FeetPerMinute, Units.MilesPerHour, Units.MetersPerSecond, Units.KilometersPerHour}
        ''' <summary>
        ''' Square table sized from the unit count, so 4x4. Entry (from, to) is the multiplier that
        ''' turns a value in the from unit into the to unit.
        ''' </summary>
        Private Shared ReadOnly processConversionFactors(_processUnitsList.Length - 1, _processUnitsList.Length - 1) As Single
        Public Overrides ReadOnly Property ProcessUnitsList() As Units()
            Get
                Return _processUnitsList
            End Get
        End Property


        Public Overrides ReadOnly Property DefaultProcessUnits() As Units
            Get
                Return Units.FeetPerMinute
            End Get
        End Property


        ''' <summary>
        ''' The source unit is fixed to feet per minute. Example: 1000 FPM to meters per second uses
        ''' factor (0,1) = 0.00508, giving 5.08. An unrecognized target leaves the input unchanged.
        ''' </summary>
        Public Overrides Function ConvertDefaultProcessUnits(ByVal input As Decimal, ByVal toUnits As Units) As Decimal
            Dim fromIndex As Integer
            Dim ret As Decimal
            ret = input

            fromIndex = UnitToIndex(Units.FeetPerMinute)
            Dim toIndex As Integer = UnitToIndex(toUnits)
            If ((fromIndex <> -1) And (toIndex <> -1)) Then
                ' The multiply happens in Single, so the Decimal result carries only Single
                ' precision.
                ret = Convert.ToSingle(input) * processConversionFactors(fromIndex, toIndex)
            End If

            Return ret
        End Function

        Public Overrides Function ConvertProcessUnits(ByVal input As Decimal, ByVal fromUnits As Units, ByVal toUnits As Units) As Decimal
            Dim fromIndex As Integer
            Dim ret As Decimal
            ret = input

            fromIndex = UnitToIndex(fromUnits)
            Dim toIndex As Integer = UnitToIndex(toUnits)
            If ((fromIndex <> -1) And (toIndex <> -1)) Then
                ret = Convert.ToSingle(input) * processConversionFactors(fromIndex, toIndex)
            End If

            Return ret
        End Function

        ''' <summary>
        ''' Velocity has no zero shift, so an offset scales by the same factor as a reading.
        ''' </summary>
        Public Overrides Function ConvertProcessOffset(ByVal input As Decimal, ByVal fromUnits As Units, ByVal toUnits As Units) As Decimal
            Return ConvertProcessUnits(input, fromUnits, toUnits)
        End Function


        ''' <summary>
        ''' The formatted String goes back out through the Decimal return type, so the net effect is
        ''' rounding. For example, 3.14159 m/s returns 3.14 and 123.4 FPM returns 123.
        ''' </summary>
        Public Overrides Function FormatProcess(ByVal input As Decimal, ByVal displayStyle As Units) As Decimal
            If (displayStyle Is Units.FeetPerMinute) Then
                Return String.Format("{0:f0}", input)
            ElseIf (displayStyle Is Units.MetersPerSecond) Then
                Return String.Format("{0:f2}", input)
            ElseIf (displayStyle Is Units.MilesPerHour) Then
                Return String.Format("{0:f2}", input)
            ElseIf (displayStyle Is Units.KilometersPerHour) Then
                Return String.Format("{0:f2}", input)
            Else
                Return String.Format("{0:f0}", input)
            End If

        End Function

        ''' <summary>
        ''' Uses the same per-unit rounding as FormatProcess, for logged values.
        ''' </summary>
        Public Overrides Function FormatProcessLogging(ByVal input As Decimal, ByVal displayStyle As Units) As Decimal
            If (displayStyle Is Units.FeetPerMinute) Then
                Return String.Format("{0:f0}", input)
            ElseIf (displayStyle Is Units.MetersPerSecond) Then
                Return String.Format("{0:f2}", input)
            ElseIf (displayStyle Is Units.MilesPerHour) Then
                Return String.Format("{0:f2}", input)
            ElseIf (displayStyle Is Units.KilometersPerHour) Then
                Return String.Format("{0:f2}", input)
            Else
                Return String.Format("{0:f0}", input)
            End If
        End Function

        ''' <summary>
        ''' Returns -1 for any unit outside the four velocity units, and callers treat -1 as "no
        ''' conversion". The comparison uses Is, so only the shared Units instances match.
        ''' </summary>
        Private Shared Function UnitToIndex(ByVal unit As Units) As Integer
            Dim index As Integer = -1
            If (unit Is Units.FeetPerMinute) Then
                index = AirVelocityDevice.UnitsIndex.feetPerMin
            ElseIf (unit Is Units.MetersPerSecond) Then
                index = AirVelocityDevice.UnitsIndex.metersPerSec
            ElseIf (unit Is Units.MilesPerHour) Then
                index = AirVelocityDevice.UnitsIndex.milesPerHour
            ElseIf (unit Is Units.KilometersPerHour) Then
                index = AirVelocityDevice.UnitsIndex.kmPerHour
            End If

            Return index
        End Function


        ''' <summary>
        ''' Rows are the source unit and columns the target, both numbered per UnitsIndex. The
        ''' diagonal is 1, so converting a unit to itself keeps the value. Example: row 2 (miles per
        ''' hour), column 0 is 88, so 10 MPH becomes 880 FPM.
        ''' </summary>
        Shared Sub New()
            processConversionFactors(0, 0) = 1
            processConversionFactors(0, 1) = 0.00508F
            processConversionFactors(0, 2) = 0.0114F
            processConversionFactors(0, 3) = 0.0183F

            processConversionFactors(1, 0) = 196.9F
            processConversionFactors(1, 1) = 1
            processConversionFactors(1, 2) = 2.24F
            processConversionFactors(1, 3) = 3.6F

            processConversionFactors(2, 0) = 88
            processConversionFactors(2, 1) = 0.45F
            processConversionFactors(2, 2) = 1
            processConversionFactors(2, 3) = 1.609F

            processConversionFactors(3, 0) = 54.68F
            processConversionFactors(3, 1) = 0.278F
            processConversionFactors(3, 2) = 0.62F
            processConversionFactors(3, 3) = 1

        End Sub


    End Class
End Namespace
