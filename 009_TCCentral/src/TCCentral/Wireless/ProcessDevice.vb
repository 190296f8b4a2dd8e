' Represents a generic process input with the single Process unit, no ambient channel, and custom
' units and variable decimals switched on. All conversions return the input unchanged.
' SetDecimalPlaces stores a per-instance count that both formatting methods splice into their
' format string. It must therefore be called before formatting if anything other than whole
' numbers is wanted.
Namespace TCCentral.Wireless
    Public Class ProcessDevice
        Inherits DefaultDevice


        Private Shared ReadOnly _processUnitsList() As Units = {Units.Process}
        Public Overrides ReadOnly Property ProcessUnitsList() As Units()
            Get
                Return _processUnitsList
            End Get
        End Property


        Public Overrides ReadOnly Property DefaultProcessUnits() As Units
            Get
                Return Units.Process
            End Get
        End Property


        Public Overrides ReadOnly Property HasAmbient() As Boolean
            Get
                Return False
            End Get
        End Property


        Public Overrides ReadOnly Property SupportsCustomUnits() As Boolean
            Get
                Return True
            End Get
        End Property


        Public Overrides ReadOnly Property SupportsVariableDecimal() As Boolean
            Get
                Return True
            End Get
        End Property



        Public Overrides Function ConvertDefaultProcessUnits(ByVal input As Decimal, ByVal toUnits As Units) As Decimal
            Return input
        End Function


        Public Overrides Function ConvertProcessUnits(ByVal input As Decimal, ByVal fromUnits As Units, ByVal toUnits As Units) As Decimal
            Return input
        End Function


        Public Overrides Function ConvertProcessOffset(ByVal input As Decimal, ByVal fromUnits As Units, ByVal toUnits As Units) As Decimal
            Return input
        End Function


        ''' <summary>
        ''' Held per instance and starts at 0, so formatting rounds to whole numbers until
        ''' SetDecimalPlaces changes it.
        ''' </summary>
        Private _decimalPlaces As Integer = 0
        Public Overrides Function FormatProcess(ByVal input As Decimal, ByVal displayStyle As Units) As Decimal
            ' Builds the format at call time. For example, 2 places gives "{0:f2}", so 3.14159
            ' returns 3.14.
            Return String.Format("{0:f" + _decimalPlaces.ToString + "}", input)
        End Function


        ''' <summary>
        ''' Uses the same stored decimal count as FormatProcess, so display and logging stay alike.
        ''' </summary>
        Public Overrides Function FormatProcessLogging(ByVal input As Decimal, ByVal displayStyle As Units) As Decimal
            Return String.Format("{0:f" + _decimalPlaces.ToString + "}", input)
        End Function

        ''' <summary>
        ''' Stores the value as given. The next format call on this instance uses it.
        ''' </summary>
        Public Overrides Sub SetDecimalPlaces(ByVal decimalPlaces As Integer)
            _decimalPlaces = decimalPlaces
        End Sub


    End Class
End Namespace
