Namespace TCCentral.Wireless
    'Interface to represent the properties and methods that all Wireless devices will share
    Public Interface IDevice
        'A list of the process units a device uses
        ReadOnly Property ProcessUnitsList() As Units()
        'A list of the ambients units a device uses
        ReadOnly Property AmbientUnitsList() As Units()
        'The devices's default process units
        ReadOnly Property DefaultProcessUnits() As Units
        'The devices's default ambient units
        ReadOnly Property DefaultAmbientUnits() As Units
        'Whether the device has the capability to display ambient readings
        ReadOnly Property HasAmbient() As Boolean
        'Whether the device provides custom unit capabilities
        ReadOnly Property SupportsCustomUnits() As Boolean
        'Whether the device provides variable decimal point capabilities
        ReadOnly Property SupportsVariableDecimal() As Boolean

        'Converts the default process units of the device into the unit specified
        Function ConvertDefaultProcessUnits(ByVal input As Decimal, ByVal toUnits As Units) As Decimal
        'Converts the default ambient units of the device into the unit specified
        Function ConvertDefaultAmbientUnits(ByVal input As Decimal, ByVal toUnits As Units) As Decimal

        'Converts process units values
        Function ConvertProcessUnits(ByVal input As Decimal, ByVal fromUnits As Units, ByVal toUnits As Units) As Decimal
        'Converts process units offsets
        Function ConvertProcessOffset(ByVal input As Decimal, ByVal fromUnits As Units, ByVal toUnits As Units) As Decimal
        'Converts ambient units values
        Function ConvertAmbientUnits(ByVal input As Decimal, ByVal fromUnits As Units, ByVal toUnits As Units) As Decimal
        'Converts ambient units offsets
        Function ConvertAmbientOffset(ByVal input As Decimal, ByVal fromUnits As Units, ByVal toUnits As Units) As Decimal

        'Formats the process input according to a specified process unit
        Function FormatProcess(ByVal input As Decimal, ByVal displayStyle As Units) As Decimal
        'Formats the ambient input
        Function FormatAmbient(ByVal input As Decimal) As Decimal
        'Formats the process input according to a specified process unit for logging
        '(may provide more digits than displayed)
        Function FormatProcessLogging(ByVal input As Decimal, ByVal displayStyle As Units) As Decimal
        'Formats the ambient input for logging
        '(may provide more digits than displayed)
        Function FormatAmbientLogging(ByVal input As Decimal) As Decimal

        'Sets the device to display only the specified number of decimal places
        'Should be implemented only if device supports variable decimal point
        Sub SetDecimalPlaces(ByVal decimalPlaces As Int32)

    End Interface
End Namespace
