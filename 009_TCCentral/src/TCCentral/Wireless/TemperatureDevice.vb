' Adds nothing, so every behavior comes from DefaultDevice unchanged.
Namespace TCCentral.Wireless
    Public Class TemperatureDevice
        Inherits DefaultDevice

    End Class
End Namespace
