' Converts and formats pressure readings among PSI, inches of water, inches of mercury,
' hectopascals, bar and millibar. UnitToIndex maps each unit to a row or column of a 6x6 Single
' factor table built by the shared constructor. ConvertProcessUnits multiplies by the (from, to)
' entry. ConvertDefaultProcessUnits instead assumes PSI input and multiplies by Double literals
' equal to the table's first row. All process values format to two decimal places.
Namespace TCCentral.Wireless
    Public Class PressureDevice
        Inherits DefaultDevice


        ''' <summary>
        ''' No explicit values are given, so PSI is 0 through mb at 5. The literal indices in the
        ''' shared constructor depend on this order.
        ''' </summary>
        Private Enum UnitsIndex
            PSI
            inH20
            inHg
            hPa
            bar
            mb
        End Enum

        ''' <summary>
        ''' Listed in the same order as UnitsIndex, so list position and table index agree.
        ''' </summary>
        Private Shared ReadOnly _processUnitsList() As Units = {Units.PSI, Units.inH20, Units.inHg, Units.hPa, Units.bar, Units.mb}
        Private Shared ReadOnly processConversionFactors(_processUnitsList.Length - 1, _processUnitsList.Length - 1) As Single

        Public Overrides ReadOnly Property ProcessUnitsList() As Units()
            Get
                Return _processUnitsList
            End Get
        End Property



        Public Overrides ReadOnly Property DefaultProcessUnits() As Units
            Get
                Return Units.PSI
            End Get
        End Property


        ''' <summary>
        ''' The source is always PSI, and a PSI or unlisted target returns the input unchanged.
        ''' Example: 10 PSI to hPa is 10 * 68.948 = 689.48. The multiply runs in Double before the
        ''' Decimal return.
        ''' </summary>
        Public Overrides Function ConvertDefaultProcessUnits(ByVal input As Decimal, ByVal toUnits As Units) As Decimal
            Dim ret As Decimal

            ret = input
            If (toUnits Is Units.inH20) Then
                ret = Convert.ToDouble(input) * 27.681
            ElseIf (toUnits Is Units.inHg) Then
				ret = Convert.ToDouble(input) * 2.0418
			ElseIf (toUnits Is Units.hPa) Then
				ret = Convert.ToDouble(input) * 68.948
            ElseIf (toUnits Is Units.bar) Then
                ret = Convert.ToDouble(input) * 0.068948
            ElseIf (toUnits Is Units.mb) Then
                ret = Convert.ToDouble(input) * 68.948
            End If

            Return ret
        End Function


        ''' <summary>
        ''' An unknown unit on either side gives -1 from UnitToIndex, and the input comes back
        ''' unchanged. Otherwise the result has Single precision. Example: 2 bar to PSI uses (4,0) =
        ''' 14.504, giving about 29.008.
        ''' </summary>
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
        ''' Pressure offsets have no zero shift, so they scale exactly like readings.
        ''' </summary>
        Public Overrides Function ConvertProcessOffset(ByVal input As Decimal, ByVal fromUnits As Units, ByVal toUnits As Units) As Decimal
            Return ConvertProcessUnits(input, fromUnits, toUnits)
        End Function


        ''' <summary>
        ''' Returned through the Decimal type, so the effect is rounding to two places whatever
        ''' displayStyle is, e.g. 14.6959 returns 14.7.
        ''' </summary>
        Public Overrides Function FormatProcess(ByVal input As Decimal, ByVal displayStyle As Units) As Decimal
            Return String.Format("{0:f2}", input)
        End Function


        Public Overrides Function FormatProcessLogging(ByVal input As Decimal, ByVal displayStyle As Units) As Decimal
            Return String.Format("{0:f2}", input)
        End Function


        ''' <summary>
        ''' Returns -1 for any unit outside the six pressure units. Matching is by reference with
        ''' Is.
        ''' </summary>
        Private Shared Function UnitToIndex(ByVal unit As Units) As Integer
            Dim index As Integer = -1
            If (unit Is Units.PSI) Then
                index = PressureDevice.UnitsIndex.PSI
            ElseIf (unit Is Units.inH20) Then
                index = PressureDevice.UnitsIndex.inH20
            ElseIf (unit Is Units.inHg) Then
                index = PressureDevice.UnitsIndex.inHg
            ElseIf (unit Is Units.hPa) Then
                index = PressureDevice.UnitsIndex.hPa
            ElseIf (unit Is Units.bar) Then
                index = PressureDevice.UnitsIndex.bar
            ElseIf (unit Is Units.mb) Then
                index = PressureDevice.UnitsIndex.mb
            End If

            Return index
        End Function


        ''' <summary>
        ''' Rows are the source unit and columns the target, numbered as in UnitsIndex. Rows and
        ''' columns 3 (hPa) and 5 (mb) hold the same numbers, so converting between those two keeps
        ''' the value, and each equals 1000 per bar.
        ''' </summary>
        Shared Sub New()
            processConversionFactors(0, 0) = 1
            processConversionFactors(0, 1) = 27.681F
            processConversionFactors(0, 2) = 2.0418F
            processConversionFactors(0, 3) = 68.948F
            processConversionFactors(0, 4) = 0.068948F
            processConversionFactors(0, 5) = 68.948F

            processConversionFactors(1, 0) = 0.036126F
            processConversionFactors(1, 1) = 1
            processConversionFactors(1, 2) = 0.073762F
            processConversionFactors(1, 3) = 2.4908F
            processConversionFactors(1, 4) = 0.0024908F
            processConversionFactors(1, 5) = 2.4908F

            processConversionFactors(2, 0) = 0.48977F
            processConversionFactors(2, 1) = 13.557F
            processConversionFactors(2, 2) = 1
            processConversionFactors(2, 3) = 33.769F
            processConversionFactors(2, 4) = 0.033769F
            processConversionFactors(2, 5) = 33.769F

            processConversionFactors(3, 0) = 0.014504F
            processConversionFactors(3, 1) = 0.40147F
            processConversionFactors(3, 2) = 0.029613F
            processConversionFactors(3, 3) = 1
            processConversionFactors(3, 4) = 0.001F
            processConversionFactors(3, 5) = 1

            processConversionFactors(4, 0) = 14.504F
            processConversionFactors(4, 1) = 401.47F
            processConversionFactors(4, 2) = 29.613F
            processConversionFactors(4, 3) = 1000
            processConversionFactors(4, 4) = 1
            processConversionFactors(4, 5) = 1000

            processConversionFactors(5, 0) = 0.014504F
            processConversionFactors(5, 1) = 0.40147F
            processConversionFactors(5, 2) = 0.029613F
            processConversionFactors(5, 3) = 1
            processConversionFactors(5, 4) = 0.001F
            processConversionFactors(5, 5) = 1
        End Sub


    End Class
End Namespace
