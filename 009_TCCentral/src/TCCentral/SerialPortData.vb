Namespace TCCentral
''' <summary>
''' One serial port found by GetUSBSerialPorts: the name to open and the text the system gives it.
''' </summary>
Public Class SerialPortData
    Public PortName As String
    Public Description As String

    Public Sub New(ByVal portName As String, ByVal description As String)
        Me.PortName = portName
        Me.Description = description
    End Sub
End Class
End Namespace
