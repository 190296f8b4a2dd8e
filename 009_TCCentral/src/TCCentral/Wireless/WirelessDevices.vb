' Picks a device class from a one-character type code. The match is case-sensitive, so "P" yields
' a TemperatureDevice and "p" yields a PointOneTemperatureDevice. Any code not listed returns
' Nothing, which callers must handle.
Namespace TCCentral.Wireless
    Public Class WirelessDevices


        Public Shared Function GetNewDeviceFromTCType(ByVal TCType As String) As IDevice
            Select Case (TCType)
                Case "B", "C", "E", "I", "J", "K", "N", "P", "R", "S", "T"
                    Return New TemperatureDevice
                Case "p"
                    Return New PointOneTemperatureDevice
                Case "X"
                    Return New PressureDevice
                Case "H"
                    Return New HumidityDevice
                Case "A"
                    Return New PHDevice
                Case "0", "1", "2", "3"
                    Return New ProcessDevice
                Case "V"
                    Return New AirVelocityDevice
                Case "O"
                    Return New GalbebexDevice
                Case Else
                    Return Nothing
            End Select
        End Function

    End Class

End Namespace
