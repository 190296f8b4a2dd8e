' A temperature device whose process readings, for both display and logging, are rounded to one
' decimal place instead of whole degrees, e.g. 72.46 returns 72.5.
Namespace TCCentral.Wireless
    Public Class PointOneTemperatureDevice
        Inherits DefaultDevice


        Public Overrides Function FormatProcess(ByVal input As Decimal, ByVal displayStyle As Units) As Decimal
            Return String.Format("{0:f1}", input)
        End Function

        Public Overrides Function FormatProcessLogging(ByVal input As Decimal, ByVal displayStyle As Units) As Decimal
            Return String.Format("{0:f1}", input)
        End Function
    End Class
End Namespace
