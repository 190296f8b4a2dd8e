' Behaves exactly like DefaultDevice, except that it reports having no ambient channel.
Namespace TCCentral.Wireless
    Public Class GalbebexDevice
        Inherits DefaultDevice

        Public Overrides ReadOnly Property HasAmbient() As Boolean
            Get
                Return False
            End Get
        End Property
    End Class
End Namespace
