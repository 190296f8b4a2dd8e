Imports System.IO.Ports
Imports System.Management

Namespace TCCentral
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " USB Serial Ports "

    ' Without WMI (Mono) the port names are compared once a second instead of watched.
    Private WithEvents tmrUsbPoll As New System.Windows.Forms.Timer With {.Interval = 1000}
    Private LastPortNames() As String = {}

    ''' <summary>
    ''' Fills USBSerialPorts with the USB serial ports WMI reports, or, where there is no WMI, with
    ''' the USB ones (ttyUSB*, ttyACM*) among the port names the framework lists.
    ''' </summary>
    Friend Sub GetUSBSerialPorts()
        USBSerialPorts.Clear()
        Try
            Using searcher As New ManagementObjectSearcher("root\CIMV2", "SELECT * FROM Win32_SerialPort")
                For Each port As ManagementObject In searcher.Get()
                    Dim pnp As String = CStr(port("PNPDeviceID")) & ""
                    If pnp.StartsWith("USB") Or pnp.StartsWith("FTDIBUS") Then
                        USBSerialPorts.Add(New SerialPortData(CStr(port("DeviceID")), CStr(port("Description"))), CStr(port("DeviceID")))
                    End If
                Next
            End Using
        Catch ex As Exception
            USBSerialPorts.Clear()
            For Each name As String In My.Computer.Ports.SerialPortNames
                If name.Contains("USB") Or name.Contains("ACM") Then USBSerialPorts.Add(New SerialPortData(name, name), name)
            Next
        End Try
    End Sub

    ''' <summary>
    ''' Watches serial ports coming and going: WMI creation and deletion events, or the port-name
    ''' poll where there is no WMI.
    ''' </summary>
    Friend Sub Start_USB_Watcher()
        Try
            cWatcher = New ManagementEventWatcher(New WqlEventQuery("SELECT * FROM __InstanceCreationEvent WITHIN 2 WHERE TargetInstance ISA 'Win32_SerialPort'"))
            dWatcher = New ManagementEventWatcher(New WqlEventQuery("SELECT * FROM __InstanceDeletionEvent WITHIN 2 WHERE TargetInstance ISA 'Win32_SerialPort'"))
            cWatcher.Start()
            dWatcher.Start()
        Catch ex As Exception
            cWatcher = Nothing
            dWatcher = Nothing
            LastPortNames = SerialPort.GetPortNames()
            tmrUsbPoll.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' A serial port arrived: refresh the list, and connect again when the receiver's port is back.
    ''' </summary>
    Friend Sub cWatcher_EventArrived(ByVal sender As Object, ByVal e As EventArrivedEventArgs) Handles cWatcher.EventArrived
        If InvokeRequired Then
            BeginInvoke(New EventArrivedEventHandler(AddressOf cWatcher_EventArrived), sender, e)
            Exit Sub
        End If
        USBThreadOpen = True
        USBInsertEvent = True
        GetUSBSerialPorts()
        If Not ModemFound And Not Connecting And My.Computer.Ports.SerialPortNames.Contains(ReceiverPort) Then
            ManualConnect(ReceiverPort)
        End If
        USBInsertEvent = False
        USBThreadOpen = False
    End Sub

    ''' <summary>
    ''' A serial port went away: refresh the list, and mark the receiver lost when it was its port.
    ''' </summary>
    Friend Sub dWatcher_EventArrived(ByVal sender As Object, ByVal e As EventArrivedEventArgs) Handles dWatcher.EventArrived
        If InvokeRequired Then
            BeginInvoke(New EventArrivedEventHandler(AddressOf dWatcher_EventArrived), sender, e)
            Exit Sub
        End If
        USBThreadOpen = True
        GetUSBSerialPorts()
        If ModemFound And Not My.Computer.Ports.SerialPortNames.Contains(ReceiverPort) Then
            ModemFound = False
            Connected = False
            PortAvailable = False
            Try
                sp.Close()
            Catch ex As Exception
            End Try
            ShowComStatus(COM_LOSTCONNECT)
        End If
        USBThreadOpen = False
    End Sub

    Private Sub tmrUsbPoll_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrUsbPoll.Tick
        Dim names() As String = SerialPort.GetPortNames()
        Dim was() As String = LastPortNames
        LastPortNames = names
        If names.Except(was).Any() Then cWatcher_EventArrived(Me, Nothing)
        If was.Except(names).Any() Then dWatcher_EventArrived(Me, Nothing)
    End Sub

#End Region

End Class
End Namespace
