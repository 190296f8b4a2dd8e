' Runs a step-by-step wizard that finds a wireless end device on a USB serial port, reads its
' radio and sensor settings, lets the user change them and optionally calibrate a probe, then
' writes them back. ProcStep selects the page that ShowStep builds. The Next and Back handlers
' move it by one, and ShowStep itself sets it to 16, 9 or 11 so that the following Next lands on
' the send page or the right calibration sequence. All device traffic goes through the single
' SerialPort sp. FindPSoC identifies the device type, the settings readers fill the shared
' Connector structure, control handlers keep Connector in step with the screen, and the send
' methods write Connector back. The serial work runs on the UI thread, paced by Thread.Sleep and
' Application.DoEvents.
Imports System.Management
Imports System.IO

Public Class dlgCWiz
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Working copy of one device's settings, shared by every step. Radio fields (addresses, PAN
    ''' IDs, channels) hold hexadecimal text. They arrive as modem replies, are parsed with
    ''' NumberStyles.HexNumber into spinners on the options page, and the spinners' ValueChanged
    ''' handlers store Hex() of each new value back. For example, "1A" shows as 26 and is written
    ''' back as "1A". Sensor fields such as TcType, Wire, Interval, Emissivity and Input hold the
    ''' text the device reported or the control produced, and are sent back as that text.
    ''' </summary>
    Public Structure ConnectorProperties
        ''' <summary>
        ''' One of the CON_ codes, chosen by waitfor_enq from the device ID. Every later Select Case
        ''' branches on it.
        ''' </summary>
        Public Type As Integer
        Public Name As String
        Public Usage As String
        Public Firmware As String
        Public TcType As String
        Public RTDType As String
        ''' <summary>
        ''' RTDAlpha and RTDType move together: "385" pairs with "0", and any other alpha pairs with
        ''' "1". This holds both when reading and in the radio-button handlers. SendSettings writes
        ''' RTDType, not RTDAlpha.
        ''' </summary>
        Public RTDAlpha As String
        Public Interval As String
        Public Wire As String
        Public Emissivity As String
        Public Input As String
        ''' <summary>
        ''' Letter "A", "B" or "C" for the CON_MW* types, read and written with the CHANNEL command.
        ''' </summary>
        Public MwtcChannel As String
        Public TxChannel As String
        ''' <summary>
        ''' The device's own address from the ATMY reply. For repeaters, the value the user edits
        ''' and SendSettings writes back goes through RfDestAddress instead.
        ''' </summary>
        Public RfSrcAddress As String
        Public RfDestAddress As String
        ''' <summary>
        ''' Repeater transmit-side values, read and written by the get_rpt and set_rpt helpers. The
        ''' 868 helpers fix the channel at "1" and use ATDH for the address, where the 915 helpers
        ''' use ATHP and ATDT.
        ''' </summary>
        Public RfXscAddress As String
        Public RfXb24PanId As String
        Public RfXscPanId As String
        Public RfXb24Channel As String
        Public RfXscChannel As String
        ''' <summary>
        ''' Used only by the CON_MWTCD* types. waitfor_enq creates a default object,
        ''' get_connector_settings replaces it with what the device returns, and SendSettings writes
        ''' it back.
        ''' </summary>
        Friend DataLogOptions As MWTCD.DataLogOptions
    End Structure

    ''' <summary>
    ''' The single instance that all steps and handlers read and write. FindPSoC sets Type, and
    ''' waitfor_enq sets Name, Usage, Firmware and Input.
    ''' </summary>
    Public Connector As ConnectorProperties

    ''' <summary>
    ''' Index of the page ShowStep builds. Pages exist for 0 to 14 and for 17; no case handles 15 or
    ''' 16. ShowStep parks it at 16 so that the next Next click, which adds one, reaches the send
    ''' page at 17.
    ''' </summary>
    Public ProcStep As Integer

    ''' <summary>
    ''' Read only by step 6, which branches on it. It keeps its previous value, 0 at start, until
    ''' one of the calibration radio buttons becomes checked.
    ''' </summary>
    Public CalMode As Integer


    ''' <summary>
    ''' True when the last move was Next. ShowStep uses it to count the displayed step number up or
    ''' down. It also runs the link attempt (step 3) and the settings write (step 17) only when
    ''' moving forward. Step 2 rescans ports only when moving back.
    ''' </summary>
    Public ForwardStep As Boolean
    ''' <summary>
    ''' The one serial port used for every exchange. FindPSoC reopens it for each candidate name.
    ''' Dialog1_Load sets its framing: 9600 baud, 8 data bits, no parity, one stop bit, no
    ''' handshake, RTS and DTR low.
    ''' </summary>
    Dim sp As New System.IO.Ports.SerialPort
    ''' <summary>
    ''' Port names to try, in order, during the link step. GetUSBSerialPorts refills it at load and
    ''' whenever step 2 is reached by Back.
    ''' </summary>
    Public USBSerialPorts As New System.Collections.Specialized.StringCollection
    ''' <summary>
    ''' Input-range texts as the device reports them in its enq reply and its RANGE read. Each pairs
    ''' with the PCV index of the same suffix. That index is both the item position in cboSigSource
    ''' and the text SendSettings sends with RANGE, so "0-5V" selects item 1 and is written as "1".
    ''' The combo's items must stay in this order.
    ''' </summary>
    Public Const PCS_V0 As String = "0-1V"
    Public Const PCS_V1 As String = "0-5V"
    Public Const PCS_V2 As String = "0-10V"
    Public Const PCS_MA As String = "4-20mA"

    Public Const PCV_V0 As Integer = 0
    Public Const PCV_V1 As Integer = 1
    Public Const PCV_V2 As Integer = 2
    Public Const PCV_MA As Integer = 3

    ''' <summary>
    ''' Device type codes returned by waitfor_enq and stored in Connector.Type. The Select Case
    ''' lists throughout the class name these constants one by one, so a new type has to be added to
    ''' every list that should cover it. A code of 0 means no usable reply.
    ''' </summary>
    Public Const CON_TC1 As Integer = 1
    Public Const CON_TC2 As Integer = 2
    Public Const CON_TC9 As Integer = 3
    Public Const CON_TC1J As Integer = 4
    Public Const CON_TC2J As Integer = 5
    Public Const CON_TC2J9 As Integer = 6
    Public Const CON_TC2N As Integer = 7
    Public Const CON_TC2JN As Integer = 8
    Public Const CON_RT1 As Integer = 9
    Public Const CON_RT2 As Integer = 10
    Public Const CON_RT9 As Integer = 11
    Public Const CON_RT2N As Integer = 12
    Public Const CON_RT1J As Integer = 13
    Public Const CON_RT2J As Integer = 14
    Public Const CON_RT2J9 As Integer = 15
    Public Const CON_RT2JN As Integer = 16
    Public Const CON_RH1 As Integer = 17
    Public Const CON_RH2 As Integer = 18
    Public Const CON_RH2N As Integer = 19
    Public Const CON_RH1J As Integer = 20
    Public Const CON_RH2J As Integer = 21
    Public Const CON_RH2JN As Integer = 22
    Public Const CON_MWTC915 As Integer = 23
    Public Const CON_MWTC868 As Integer = 24
    Public Const CON_MWRT915 As Integer = 25
    Public Const CON_MWRT868 As Integer = 26
    Public Const CON_IR2N As Integer = 27
    Public Const CON_IR2JN As Integer = 28
    Public Const CON_TC2U As Integer = 29
    Public Const CON_TC9U As Integer = 30
    Public Const CON_TC2NU As Integer = 31
    Public Const CON_RT2U As Integer = 32
    Public Const CON_RT9U As Integer = 33
    Public Const CON_RT2NU As Integer = 34
    Public Const CON_RH2U As Integer = 35
    Public Const CON_RH2NU As Integer = 36
    Public Const CON_IR2NU As Integer = 37
    Public Const CON_UWPC2N As Integer = 38
    Public Const CON_UWPC2NU As Integer = 39
    Public Const CON_UWPC2JN As Integer = 40
    Public Const CON_UWRPT915 As Integer = 41
    Public Const CON_UWRPT868 As Integer = 42
    Public Const CON_UWXL24TC As Integer = 43
    Public Const CON_UWXL24RTD As Integer = 44
    Public Const CON_MWTC868S As Integer = 45
    Public Const CON_MWRT868S As Integer = 46
    Public Const CON_UWPH2N As Integer = 47
    Public Const CON_UWPH2NU As Integer = 48
    Public Const CON_UWPH2JN As Integer = 49
    Public Const CON_UWXL24PH As Integer = 50
    Public Const CON_UWXL24IR As Integer = 51
    Public Const CON_UWXL24RH As Integer = 52
    Public Const CON_UWXL24PC As Integer = 53
    Public Const CON_HHF1000 As Integer = 54
    Public Const CON_MWTCD915 As Integer = 55
    Public Const CON_MWTCD868 As Integer = 56
    Public Const CON_MWTCD868S As Integer = 57
    Public Const CON_UWREC2 As Integer = 58
    Public Const CON_UWREC4 As Integer = 59
    Public Const CON_UWREC6 As Integer = 60
    ''' <summary>
    ''' Returned for an ID that matches no known case. FindPSoC then shows a message and ends the
    ''' application.
    ''' </summary>
    Public Const CON_UNKNOWN As Integer = 1000

    ''' <summary>
    ''' Created once. It is added to the form when the options page is built for a CON_MWTCD*
    ''' device, and later pages hide it.
    ''' </summary>
    Private btnDataLog As New Button

    ''' <summary>
    ''' Holds the port's BaseStream after an open, so that dlgCWiz_FormClosing can suppress its
    ''' finalizer when the port is already closed.
    ''' </summary>
    Private workaroundStream As Stream

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closing raises FormClosing, where the serial port is closed.
        Me.Close()
    End Sub

    ''' <summary>
    ''' The button is disabled at once so a second click cannot advance twice while a step does
    ''' serial work; ShowStep re-enables it. When the button reads "Finish", set in step 17, the
    ''' click closes the form. The spin boxes' typed text is validated before the next step reads
    ''' them.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        btnNext.Enabled = False
        If btnNext.Text = "Next >" Then
            ValidateSpinBoxes(Me)
            ProcStep += 1
            ForwardStep = True
            ShowStep(ProcStep)
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Has each NumericUpDown parse the number typed into it (its own ValidateEditText, which is
    ''' protected), so that its Value, and the Connector field its ValueChanged handler sets, hold
    ''' what the user typed. Windows does this when the box loses focus. Mono's box does it only for
    ''' text it has marked as a user edit, and it misses the first key typed after the box set
    ''' its text to what it already showed (a box holding 0, or one a step has just set up), so a
    ''' one-key number left with Tab or Next was lost there.
    ''' </summary>
    Private Sub ValidateSpinBoxes(ByVal parent As Control)
        For Each child As Control In parent.Controls
            ' The recursion reaches spinners nested in group boxes and panels. A NumericUpDown's
            ' own child controls are not searched.
            If TypeOf child Is NumericUpDown Then
                ' The method is looked up by name on each box. If the runtime's NumericUpDown had
                ' no non-public instance ValidateEditText, GetMethod would return Nothing and the
                ' Invoke call would throw.
                GetType(NumericUpDown).GetMethod("ValidateEditText", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(child, Nothing)
            Else
                ValidateSpinBoxes(child)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Back never goes below step 0. Because ForwardStep becomes False, ShowStep skips the link
    ''' attempt and the settings write, and the displayed step number counts down by one.
    ''' </summary>
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        btnBack.Enabled = False
        If ProcStep > 0 Then ProcStep -= 1
        ForwardStep = False
        ShowStep(ProcStep)
    End Sub

    Private Sub Dialog1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        lblVersion.Text = String.Format("Version {0}.{1:00}.{2:00}.{3:00}", My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build, My.Application.Info.Version.Revision)
        lblVersion.Text &= vbNewLine & "Copyright © 2007-2013"
        lblVersion.Text &= vbNewLine & "Northwind Instruments Ltd."
        lblVersion.Width = 124
        lblVersion.Height = 55
        lblVersion.Left = 12
        lblVersion.Top = 368

        Me.Show()
        With sp
            .DataBits = 8
            .StopBits = 1
            .Parity = IO.Ports.Parity.None
            .ReadBufferSize = 4096
            .RtsEnable = False
            .DtrEnable = False
            Try
                .DiscardNull = False
            Catch ex As NotImplementedException
                ' Mono's SerialPort has no DiscardNull; it keeps null bytes, as False asks.
            End Try
            .Handshake = IO.Ports.Handshake.None
            .BaudRate = 9600
            ' ISO-8859-1 maps each byte 0 to 255 to the character with the same code. Bytes above
            ' 127 therefore survive unchanged when read with ReadExisting or written as strings.
            .Encoding = System.Text.Encoding.GetEncoding("ISO-8859-1")
        End With

        ' The channel group is shown only for the CON_MW* types, on the options page.
        gbChannel.Visible = False
        Me.Refresh()


        ' ForwardStep is still False here, so the welcome page leaves the displayed step counter
        ' at 0 and the first Next shows "Step 1".
        ProcStep = 0

        'Start Wizard
        ShowStep(ProcStep)
        Me.Show()


        ' Runs after the welcome page is on screen. The WMI queries block this thread until they
        ' finish, and the list must be filled before step 3 reads it.
        GetUSBSerialPorts()

    End Sub

    ''' <summary>
    ''' Lists the COM names of USB serial adapters whose Plug and Play device ID contains FTDIBUS,
    ''' using two WMI queries. Each USB controller-device association names a dependent device, and
    ''' that device's Name carries the COM name in parentheses. The list is cleared first, so each
    ''' call replaces it, and the order follows the WMI results.
    ''' </summary>
    Private Sub GetUSBSerialPorts()
        'Populate a collections with Ftdi USB serial ports...


        USBSerialPorts.Clear()

        Dim device_searcher As ManagementObjectSearcher
        Dim devices As ManagementObjectCollection
        Dim device As ManagementObject
        Dim query As String

        ' Each Win32_USBControllerDevice row links a USB controller to one dependent device by WMI
        ' object path.
        device_searcher = _
            New ManagementObjectSearcher( _
                "Select * from Win32_USBControllerDevice")
        Try
            ' Only NotImplementedException is caught. Any other exception from the query
            ' propagates to the caller.
            devices = device_searcher.Get()
        Catch ex As NotImplementedException
            ' No WMI (Mono): every serial port the framework names is a candidate. Ports named
            ' on the command line are still skipped by EstablishLink.
            For Each comPort As String In System.IO.Ports.SerialPort.GetPortNames()
                USBSerialPorts.Add(comPort)
            Next
            Exit Sub
        End Try
        For Each device In devices
            ' Dependent is an object path ending in Win32_PnPEntity.DeviceID="...". Removing the
            ' quotes and keeping what follows the first "=" leaves the device ID. The path's
            ' doubled backslashes are kept, and the WQL string literal below reads them back as
            ' single ones.
            Dim dependent As String = device.Item("Dependent").ToString.Replace("""", "")
            Dim dev_path As String = dependent.Substring(dependent.IndexOf("=") + 1)
            query = "Select * From Win32_PnPEntity " & _
                        "Where DeviceID = '" & _
                        dev_path & "'"
            ' Only IDs containing FTDIBUS, matched case-sensitively, get the second query; every
            ' other USB device is skipped.
            If dev_path.Contains("FTDIBUS") Then
                Dim device_searcher2 As New ManagementObjectSearcher( _
                    query)
                Dim devices2 As ManagementObjectCollection
                Dim device2 As ManagementObject

                devices2 = device_searcher2.Get


                For Each device2 In devices2

                    Dim comPort As String
                    ' A Name like "USB Serial Port (COM5)" gives "COM5)" after the "(" and then
                    ' "COM5" after TrimEnd. A name with no "(" gives IndexOf -1, so the whole name
                    ' is kept.
                    comPort = device2.Item(("Name"))
                    comPort = comPort.ToString.Substring(comPort.IndexOf("(") + 1)
                    comPort = comPort.TrimEnd(")")

                    USBSerialPorts.Add(comPort)


                Next device2

            End If
        Next device

    End Sub

    ''' <summary>
    ''' Moves the displayed step counter by one in the direction of the last click and writes it
    ''' into the title. StepNum is ByRef, so the caller's static counter changes, and moving back
    ''' stops at 0. Example: counter 3, ForwardStep True and title "Establish a link" give "Step 4.
    ''' Establish a link" and leave the counter at 4.
    ''' </summary>
    Private Sub ShowStepTitle(ByRef StepNum As Integer, ByVal Title As String)
        If ForwardStep Then
            StepNum += 1
        Else
            If StepNum > 0 Then StepNum -= 1

        End If

        lblTitle.Text = ("Step " & CStr(StepNum) & ".  " & Title)

    End Sub

    ''' <summary>
    ''' Builds the page for the given step. For steps 3, 4 and 17, and for the calibration pages, it
    ''' also does that step's serial work before returning. The ByRef parameter shadows the field of
    ''' the same name, and every caller passes that field. Assigning it here therefore moves the
    ''' wizard: 16 makes the next Next land on 17, and 9 or 11 makes it land on 10 or 12. Each case
    ''' re-enables the buttons it wants, undoing the disabling done by the click handlers.
    ''' </summary>
    Private Sub ShowStep(ByRef ProcStep As Integer)


        Dim MWTC As String = ""
        Dim RTD As String = ""
        Dim PC As String = ""

        ' Static, so it survives between calls. It is the number shown in the title and counts
        ' pages actually shown, not ProcStep. For a thermocouple device, pages 1 to 3 show Steps 1
        ' to 3. Step 4 moves it twice (Read Settings, then Choose Options), so the options page
        ' reads Step 5 and the send page Step 6.
        Static HHFStep As Integer '' For counting the number of steps in HHF1000 config

        Select Case ProcStep

            Case 0  'Welcome
                pctLogo.Image = My.Resources.uwtc1
                lblTitle.Text = "Welcome to the Universal Wireless End Device Configuration Wizard"
                If ForwardStep Then
                    HHFStep += 1
                Else
                    If HHFStep > 0 Then HHFStep -= 1
                End If
                lblDescription.Text = "The configuration wizard helps you configure UWTC, UWRTD, UWRH, UWIR, UWPC, UWPH, UWXL, MWTC, and HHF1000 end devices, and the UWTC-RPT repeater."
                btnBack.Enabled = False
                btnNext.Enabled = True
            Case 1  'Connect end device
                pctLogo.Image = My.Resources.uwtc1
                ShowStepTitle(HHFStep, "Connect the end device")
                lblDescription.Text = "Connect the USB cable to the end device and the PC."
                btnBack.Enabled = True
                btnNext.Enabled = True

            Case 2  'Setup End device
                ' Reaching this page by Back rescans the ports, so an adapter plugged in after
                ' loading becomes a candidate for the next link attempt.
                If Not ForwardStep Then GetUSBSerialPorts()

                pctLogo.Image = My.Resources.uwtc7
                ShowStepTitle(HHFStep, "Set up the end device")
                lblDescription.Visible = False
                lblDescription.Text = ""
                lblDescription.Text &= "For the UWRPT-915/868 and HHF1000, no further action is required."
                lblDescription.Text &= vbNewLine & vbNewLine
                lblDescription.Text &= "For all other devices:" & vbNewLine
                lblDescription.Text &= "Press and hold the On/Off button, press and release the Setup button, then release the On/Off button. The Green TX LED should be flashing." & vbNewLine & vbNewLine
                lblDescription.Text &= "For the MWTC: press and hold the I/O (ON/OFF) button, press and release the Setup button, and then release the I/O button. The green LED starts to flash."

                lblDescription.Visible = True

                btnBack.Enabled = True
                btnNext.Enabled = True

            Case 3  'Establishing a link to the end device
                gbRFSettings.Visible = False
                gbTransmitRPT.Visible = False
                gbOptions.Visible = False

                btnBack.Enabled = False
                btnNext.Enabled = False
                pctLogo.Image = My.Resources.uwtc4
                ShowStepTitle(HHFStep, "Establish a link")
                lblDescription.Text = "Please wait while the Configuration Wizard establishes a link to the end device."
                ' Refresh paints the waiting text before EstablishLink blocks the thread for the
                ' port scan.
                Me.Refresh()

                Dim SuccessfulLink As Boolean
                ' Arriving by Back skips the link attempt. SuccessfulLink then stays False, and
                ' the page shows the failure text with only Back enabled.
                If ForwardStep Then
                    SuccessfulLink = EstablishLink()
                End If
                btnBack.Enabled = True
                If SuccessfulLink Then
                    btnNext.Enabled = True
                    lblDescription.Text = "Link to end device successfully established." & vbNewLine & vbNewLine & "Found:  "
                    lblDescription.Text &= Connector.Name
                    lblDescription.Text &= " " & Connector.Usage & vbNewLine & vbNewLine & "Firmware Version:  "
                    lblDescription.Text &= Connector.Firmware
                    ' Input holds the third line of the enq reply for these types. It is shown
                    ' only for them, although waitfor_enq also fills it for repeaters.
                    Select Case Connector.Type
                        Case CON_UWPC2N, CON_UWPC2NU, CON_UWPC2JN, CON_UWXL24PC
                            lblDescription.Text &= vbNewLine & vbNewLine & "Input Range:  "
                            lblDescription.Text &= Connector.Input
                    End Select

                    lblDescription.Text &= vbNewLine & vbNewLine & "Click Next to continue."

                    ' Half-second pause with the success text on screen; it blocks the UI thread.
                    System.Threading.Thread.Sleep(500)

                Else
                    btnNext.Enabled = False
                    lblDescription.Text = "Unable to establish link with end device.  Check cable connections, then press the Back button."
                End If

            ' Reads the device's current settings, loads them into the options controls and lays
            ' out the options page for the detected type. Three Select Case passes follow: first
            ' address and interval, then the sensor controls, then the radio network controls. On
            ' a failed read, the options page is not built.
            Case 4  'Read end device current settings
                ShowStepTitle(HHFStep, "Read Settings")

                btnBack.Enabled = False
                lblDescription.Text = "Please wait while the Configuration Wizard reads settings from the end device."

                Dim SuccessfulRead As Boolean = False
                ' The CON_HHF1000 type is read through HHFSettingsComm. All other types go through
                ' the modem and PSoC_command_get exchanges on sp.
                If Connector.Type = CON_HHF1000 Then
                    SuccessfulRead = get_connector_settings_HHF1000()
                Else
                    SuccessfulRead = get_connector_settings()
                End If

                If SuccessfulRead Then
                    btnNext.Enabled = True
                    Select Case Connector.Type
                        'Do nothing - skip the address and sample rate settings step.
                        Case CON_UWRPT915, CON_UWRPT868
                        Case CON_HHF1000
                            updnAddress.Value = FillUpDownBox(updnAddress, Connector.RfSrcAddress, ConnectorAddress)

                            ' Replace cboInterval with an updow that can only have a value of 1-60
                            Dim updnInterval As New NumericUpDown
                            updnInterval.Minimum = 1
                            updnInterval.Maximum = 60
                            updnInterval.Height = updnAddress.Height
                            updnInterval.Width = updnAddress.Width
                            updnInterval.Value = 3
                            updnInterval.Left = Me.cboInterval.Left
                            updnInterval.Top = Me.cboInterval.Top
                            cboInterval.Visible = False

                            AddHandler updnInterval.ValueChanged, AddressOf updnInterval_ValueChanged

                            Me.gbOptions.Controls.Add(updnInterval)

                            updnInterval.Value = FillUpDownBox(updnInterval, Connector.Interval, Interval)


                        Case Else
                            ' RfSrcAddress is hex text, so "1A" becomes 26. Setting Value fires
                            ' updnAddress_ValueChanged, which stores Hex(26) = "1A" back, dropping
                            ' any leading zeros. Text that is not hex makes Long.Parse throw, and
                            ' a number outside the spinner's range makes the Value setter throw.
                            updnAddress.Value = Convert.ToDecimal(Long.Parse(Connector.RfSrcAddress, Globalization.NumberStyles.HexNumber))
                            ' The combo selects the item equal to the device's interval text. When
                            ' an item becomes selected, cboSR_SelectedIndexChanged copies it back
                            ' into Connector.Interval.
                            cboInterval.SelectedItem = Connector.Interval
                            cboTC.Text = Connector.TcType
                    End Select
                    ' Second pass: chooses which sensor controls show in gbOptions for each type.
                    ' The 9-suffixed variants show the same controls as their families but
                    ' disabled, so their values are displayed and not edited.
                    Select Case Connector.Type
                        Case CON_TC1, CON_TC2, CON_TC1J, CON_TC2J, CON_TC2N, CON_TC2JN, CON_TC2U, CON_TC2NU, CON_UWXL24TC
                            gbChannel.Visible = False
                            cboTC.Visible = True
                            lblTCType.Visible = True
                            gbWire.Visible = False
                            gbAlpha.Visible = False
                            gbOptions.Text = Connector.Usage & " Options:"
                        Case CON_UWPC2N, CON_UWPC2NU, CON_UWPC2JN, CON_UWXL24PC
                            gbChannel.Visible = False
                            cboTC.Visible = False
                            Select Case Connector.Input
                                Case PCS_V0
                                    ' Setting SelectedIndex fires
                                    ' cboSigSource_SelectedIndexChanged, which stores the matching
                                    ' PCS text back in Connector.Input. Input text matching no PCS
                                    ' constant leaves the selection as it was.
                                    cboSigSource.SelectedIndex = PCV_V0
                                Case PCS_V1
                                    cboSigSource.SelectedIndex = PCV_V1
                                Case PCS_V2
                                    cboSigSource.SelectedIndex = PCV_V2
                                Case PCS_MA
                                    cboSigSource.SelectedIndex = PCV_MA
                            End Select
                            cboSigSource.Visible = True
                            ' lblTCType is reused as the caption of the signal-source combo and
                            ' moved beside it.
                            lblTCType.Text = "Signal Source:"
                            lblTCType.Left = 115
                            lblTCType.Top = 34
                            lblTCType.Visible = True
                            gbWire.Visible = False
                            gbAlpha.Visible = False
                            gbOptions.Text = Connector.Usage & " Options:"
                        Case CON_UWPH2N, CON_UWPH2NU, CON_UWPH2JN, CON_UWXL24PH
                            gbChannel.Visible = False
                            cboTC.Visible = False
                            gbWire.Visible = False
                            gbAlpha.Visible = False
                            lblTCType.Visible = False
                            gbOptions.Text = Connector.Usage & " Options:"
                        Case CON_TC9, CON_TC2J9, CON_TC9U
                            gbChannel.Visible = False
                            cboTC.Visible = True
                            cboTC.Enabled = False
                            lblTCType.Visible = True
                            gbWire.Visible = False
                            gbAlpha.Visible = False
                            gbOptions.Text = Connector.Usage & " Options:"
                        ' The wire and alpha groups are placed side by side. Checking the radio
                        ' buttons fires their CheckedChanged handlers, which write Connector.Wire,
                        ' RTDType and RTDAlpha. Any wire value other than "2" shows as 3-wire, and
                        ' any alpha other than "385" shows as 392.
                        Case CON_RT1, CON_RT2, CON_RT1J, CON_RT2J, CON_RT2N, CON_RT2JN, CON_MWRT915, CON_MWRT868, CON_RT2U, CON_RT2NU, CON_UWXL24RTD, CON_MWRT868S
                            gbChannel.Visible = False
                            cboTC.Visible = False
                            lblTCType.Visible = False
                            gbWire.Left = 9
                            gbWire.Top = 34
                            gbWire.Width = 69
                            gbWire.Height = 57
                            gbWire.Visible = True
                            gbAlpha.Left = 87
                            gbAlpha.Top = 34
                            gbAlpha.Width = 70
                            gbAlpha.Height = 57
                            gbAlpha.Visible = True
                            If Connector.Wire = "2" Then
                                rb2Wire.Checked = True
                            Else
                                rb3Wire.Checked = True
                            End If
                            If Connector.RTDAlpha = "385" Then
                                rb385.Checked = True
                            Else
                                rb392.Checked = True
                            End If
                            gbOptions.Text = Connector.Usage & " Options:"
                        Case CON_RT9, CON_RT2J9, CON_RT9U
                            gbChannel.Visible = False
                            cboTC.Visible = False
                            lblTCType.Visible = False
                            gbWire.Visible = True
                            gbAlpha.Visible = True
                            If Connector.Wire = "2" Then
                                rb2Wire.Checked = True
                            Else
                                rb3Wire.Checked = True
                            End If
                            If Connector.RTDAlpha = "385" Then
                                rb385.Checked = True
                            Else
                                rb392.Checked = True
                            End If
                            ' The 9-suffixed RTD variants display their wiring and alpha but lock
                            ' both groups.
                            gbWire.Enabled = False
                            gbAlpha.Enabled = False
                            gbOptions.Text = Connector.Usage & " Options:"
                        Case CON_RH1, CON_RH2, CON_RH2N, CON_RH1J, CON_RH2J, CON_RH2JN, CON_RH2U, CON_RH2NU, CON_UWXL24RH
                            gbChannel.Visible = False
                            cboTC.Visible = False
                            lblTCType.Visible = False
                            gbWire.Visible = False
                            gbAlpha.Visible = False
                            gbOptions.Text = Connector.Usage & " Options:"
                        Case CON_HHF1000
                            gbChannel.Visible = False
                            cboTC.Visible = False
                            lblTCType.Visible = False
                            gbWire.Visible = False
                            gbAlpha.Visible = False
                            gbOptions.Text = Connector.Usage & " Options:"

                        Case CON_IR2N, CON_IR2JN, CON_IR2NU, CON_UWXL24IR
                            gbChannel.Visible = False
                            cboTC.Visible = False
                            ' Emissivity text is converted with CDec under the current culture.
                            ' Text that does not convert, or a value outside the spinner's Minimum
                            ' and Maximum, throws.
                            updnEmissivity.Value = CDec(Connector.Emissivity)
                            updnEmissivity.Visible = True
                            lblTCType.Text = "Emissivity:"
                            lblTCType.Visible = True
                            gbWire.Visible = False
                            gbAlpha.Visible = False
                            gbOptions.Text = Connector.Usage & " Options:"
                    End Select

                    ' Third pass: radio network controls by type, plus final layout of gbOptions.
                    Select Case Connector.Type
                        Case CON_MWTC915, CON_MWTC868, CON_MWRT915, CON_MWRT868, CON_MWTC868S, CON_MWRT868S
                            btnChanA.Checked = False
                            btnChanB.Checked = False
                            btnChanC.Checked = False
                            ' The "*" Tag marks the channel buttons as being set by code. Their
                            ' CheckedChanged handlers still update lblFrequency but skip writing
                            ' Connector.MwtcChannel, so clearing all three and checking the
                            ' device's channel cannot overwrite the value just read. The Tag goes
                            ' back to "" afterwards, so the user's clicks are stored.
                            btnChanA.Tag = "*"
                            btnChanB.Tag = "*"
                            btnChanC.Tag = "*"
                            ' The 868S variants have no channel C. A device of that kind reporting
                            ' "C" is left with no channel button checked.
                            If Connector.Type = CON_MWRT868S Or Connector.Type = CON_MWTC868S Then btnChanC.Enabled = False
                            Select Case Connector.MwtcChannel
                                Case "A"
                                    btnChanA.Checked = True
                                Case "B"
                                    btnChanB.Checked = True
                                Case "C"
                                    If btnChanC.Enabled Then btnChanC.Checked = True
                            End Select
                            btnChanA.Tag = ""
                            btnChanB.Tag = ""
                            btnChanC.Tag = ""
                            gbRFSettings.Visible = False
                            gbChannel.Width = 465
                            gbChannel.Height = 46
                            gbChannel.Left = 12
                            gbChannel.Top = 280
                            gbChannel.Visible = True
                            ' For every type in this case, the wire and alpha groups are hidden
                            ' and cboTC shows Connector.TcType, disabled.
                            cboTC.Visible = True
                            cboTC.SelectedItem = Connector.TcType
                            cboTC.Enabled = False
                            lblTCType.Visible = True
                            gbWire.Visible = False
                            gbAlpha.Visible = False
                            gbOptions.Text = Connector.Usage & " Options:"
                            gbOptions.Left = 12
                            gbOptions.Top = 173
                            gbOptions.Width = 465
                            gbOptions.Height = 101
                            gbOptions.Visible = True
                        ' Same channel handling as the case above, except that only CON_MWTCD868S
                        ' lacks channel C. A data-logging button is also placed below the channel
                        ' group.
                        Case CON_MWTCD915, CON_MWTCD868, CON_MWTCD868S
                            btnChanA.Checked = False
                            btnChanB.Checked = False
                            btnChanC.Checked = False
                            btnChanA.Tag = "*"
                            btnChanB.Tag = "*"
                            btnChanC.Tag = "*"
                            If Connector.Type = CON_MWTCD868S Then btnChanC.Enabled = False
                            Select Case Connector.MwtcChannel
                                Case "A"
                                    btnChanA.Checked = True
                                Case "B"
                                    btnChanB.Checked = True
                                Case "C"
                                    If btnChanC.Enabled Then btnChanC.Checked = True
                            End Select
                            btnChanA.Tag = ""
                            btnChanB.Tag = ""
                            btnChanC.Tag = ""
                            gbRFSettings.Visible = False
                            gbChannel.Width = 465
                            gbChannel.Height = 46
                            gbChannel.Left = 12
                            gbChannel.Top = 280
                            gbChannel.Visible = True
                            cboTC.Visible = True
                            cboTC.SelectedItem = Connector.TcType
                            cboTC.Enabled = False
                            lblTCType.Visible = True
                            gbWire.Visible = False
                            gbAlpha.Visible = False
                            gbOptions.Text = Connector.Usage & " Options:"
                            gbOptions.Left = 12
                            gbOptions.Top = 173
                            gbOptions.Width = 465
                            gbOptions.Height = 101
                            gbOptions.Visible = True

                            btnDataLog.AutoSize = True
                            btnDataLog.Text = "Data Logging Options"
                            AddHandler btnDataLog.Click, AddressOf btnDataLog_Click
                            Controls.Add(btnDataLog)

                            ' Placed 5 pixels under the channel group: 280 + 46 + 5 = 331.
                            btnDataLog.Top = gbChannel.Top + gbChannel.Height + 5
                            btnDataLog.Left = 15

                        ' Repeaters show two RF groups. The receive side is filled from the RfXb24
                        ' fields and the source address, the transmit side from the RfXsc fields.
                        ' All six values are hex text parsed into spinners, whose handlers write
                        ' them back in hex. updnRFAddress's handler stores into RfDestAddress,
                        ' which SendSettings writes as the repeater's own address.
                        Case CON_UWRPT915, CON_UWRPT868
                            gbRFSettings.Text = "Receive (2.4 GHz)"
                            lblWarningL.Text = "Settings of end devices to be received by this repeater must match these settings."
                            gbRFSettings.Width = 466
                            gbRFSettings.Height = 86
                            gbRFSettings.Left = 12
                            gbRFSettings.Top = 173

                            gbTransmitRPT.Width = 466
                            gbTransmitRPT.Height = 86
                            gbTransmitRPT.Left = 12
                            gbTransmitRPT.Top = 265

                            updnChannel.Value = Convert.ToDecimal(Long.Parse(Connector.RfXb24Channel, Globalization.NumberStyles.HexNumber))
                            updnPanId.Value = Convert.ToDecimal(Long.Parse(Connector.RfXb24PanId, Globalization.NumberStyles.HexNumber))
                            updnRFAddress.Value = Convert.ToDecimal(Long.Parse(Connector.RfSrcAddress, Globalization.NumberStyles.HexNumber))

                            updnRFChannelT.Value = Convert.ToDecimal(Long.Parse(Connector.RfXscChannel, Globalization.NumberStyles.HexNumber))
                            updnRFPanIdT.Value = Convert.ToDecimal(Long.Parse(Connector.RfXscPanId, Globalization.NumberStyles.HexNumber))
                            updnRFAddressT.Value = Convert.ToDecimal(Long.Parse(Connector.RfXscAddress, Globalization.NumberStyles.HexNumber))

                            ' The 868 model keeps its transmit channel and address spinners
                            ' locked. set_rpt868_params writes no channel.
                            If Connector.Type = CON_UWRPT915 Then
                                lblWarningXscL.Text = "These settings must match corresponding settings of the UWTC-REC1-915 Receiver."
                                gbTransmitRPT.Text = "Transmit (915 MHz)"
                                updnRFChannelT.Enabled = True
                                updnRFAddressT.Enabled = True
                            Else
                                lblWarningXscL.Text = "These settings must match corresponding settings of the UWTC-REC1-868 Receiver."
                                gbTransmitRPT.Text = "Transmit (869.525 MHz)"
                                updnRFChannelT.Enabled = False
                                updnRFAddressT.Enabled = False
                            End If
                            gbRFSettings.Visible = True
                            gbTransmitRPT.Visible = True

                        ' FillUpDownBox loads the three RF spinners from the readings of
                        ' get_connector_settings_HHF1000. The address shown is the destination
                        ' address read with ATDL.
                        Case CON_HHF1000
                            gbChannel.Visible = False
                            gbOptions.Left = 12
                            gbOptions.Top = 173
                            gbOptions.Width = 465
                            gbOptions.Height = 101
                            gbOptions.Visible = True
                            gbRFSettings.Text = "RF Network Settings"
                            lblWarningL.Text = "These settings must match corresponding settings of the UWTC-REC Receiver."
                            gbRFSettings.Width = 465
                            gbRFSettings.Height = 82
                            gbRFSettings.Left = 12
                            gbRFSettings.Top = 280
                            updnChannel.Value = FillUpDownBox(updnChannel, Connector.RfXb24Channel, Channel)
                            updnPanId.Value = FillUpDownBox(updnPanId, Connector.RfXb24PanId, PanID)
                            updnRFAddress.Value = FillUpDownBox(updnRFAddress, Connector.RfDestAddress, ReceiverAddress)
                            gbRFSettings.Visible = True


                        ' The remaining types (thermocouple, RTD, RH, IR, PC and pH families) show
                        ' PAN ID, channel and destination address, each parsed from hex.
                        Case Else
                            gbChannel.Visible = False
                            gbOptions.Left = 12
                            gbOptions.Top = 173
                            gbOptions.Width = 465
                            gbOptions.Height = 101
                            gbOptions.Visible = True
                            gbRFSettings.Text = "RF Network Settings"
                            lblWarningL.Text = "These settings must match corresponding settings of the UWTC-REC Receiver."
                            gbRFSettings.Width = 465
                            gbRFSettings.Height = 82
                            gbRFSettings.Left = 12
                            gbRFSettings.Top = 280
                            updnChannel.Value = Convert.ToDecimal(Long.Parse(Connector.RfXb24Channel, Globalization.NumberStyles.HexNumber))
                            updnPanId.Value = Convert.ToDecimal(Long.Parse(Connector.RfXb24PanId, Globalization.NumberStyles.HexNumber))
                            updnRFAddress.Value = Convert.ToDecimal(Long.Parse(Connector.RfDestAddress, Globalization.NumberStyles.HexNumber))
                            gbRFSettings.Visible = True

                    End Select

                    ' Both outcomes of the type passes end with only Next and Cancel usable.
                    btnNext.Text = "Next >"
                    btnBack.Enabled = False
                    btnNext.Enabled = True
                    btnCancel.Enabled = True

                    pctLogo.Image = My.Resources.uwtc4
                    ' This is the second title change during this call, so the counter moves again
                    ' and the options page gets its own number after "Read Settings".
                    ShowStepTitle(HHFStep, "Choose Options")

                    Select Case Connector.Type
                        Case CON_TC1, CON_TC2, CON_TC1J, CON_TC2J, CON_TC2N, CON_TC2JN, CON_RT1, CON_RT2, _
                                CON_RT1J, CON_RT2J, CON_RT2N, CON_RT2JN, _
                                CON_MWRT915, CON_MWRT868, CON_TC2U, CON_TC2NU, CON_RT2U, CON_RT2NU, _
                                CON_UWXL24TC, CON_UWXL24RTD, CON_MWRT868S
                            ' These texts differ only in which settings they invite the user to
                            ' choose.
                            lblDescription.Text = "Choose a sensor type, address, and sample rate for this " & Connector.Usage & ".  NOTE: Each end device must have a unique address or the system will malfunction.  Addresses can be any number between 1 and 65533."
                        Case CON_MWTCD915, CON_MWTCD868, CON_MWTCD868S
                            lblDescription.Text = "Choose address and sample rate for this " & Connector.Usage & ".  NOTE: Each end device must have a unique address or the system will malfunction.  Addresses can be any number between 1 and 65533."
                        Case CON_TC9, CON_RT9, CON_RT2J9, CON_RH1, CON_RH2, CON_RH2N, CON_RH1J, CON_RH2J, CON_RH2JN, _
                             CON_MWTC915, CON_MWTC868, CON_TC9U, CON_RT9U, CON_RH2U, CON_RH2NU, CON_MWTC868S, _
                             CON_UWPH2N, CON_UWPH2NU, CON_UWPH2JN, CON_UWXL24PH, CON_UWXL24RH
                            lblDescription.Text = "Choose address and sample rate for this " & Connector.Usage & ".  NOTE: Each end device must have a unique address or the system will malfunction.  Addresses can be any number between 1 and 65533."
                        Case CON_IR2N, CON_IR2JN, CON_IR2NU, CON_UWXL24IR
                            lblDescription.Text = "Choose emissivity, address and sample rate for this " & Connector.Usage & ".  NOTE: Each end device must have a unique address or the system will malfunction.  Addresses can be any number between 1 and 65533."
                        Case CON_UWPC2N, CON_UWPC2NU, CON_UWPC2JN, CON_UWXL24PC
                            lblDescription.Text = "Choose signal source, address and sample rate for this " & Connector.Usage & ".  NOTE: Each end device must have a unique address or the system will malfunction.  Addresses can be any number between 1 and 65533."
                        Case CON_UWRPT915, CON_UWRPT868
                            lblDescription.Text = "Choose RF Network Settings for this " & Connector.Usage & ".  NOTE: The settings of each end device must match the 'Receive' settings and the UWTC-REC915/868 must match the settings of the 'Transmit' settings."
                        Case CON_HHF1000
                            lblDescription.Text = "Choose address and sample rate for this " & Connector.Usage & ".  NOTE: Each end device must have a unique address or the system will malfunction." & _
                            "  Addresses can be any number between 1 and 999."
                    End Select

                    ' pH types keep ProcStep at 4, so Next opens the calibration choice at 5.
                    ' Every other type jumps to 16, so Next goes straight to sending.
                    Select Case Connector.Type
                        Case CON_UWPH2N, CON_UWPH2NU, CON_UWPH2JN, CON_UWXL24PH
                            'pH probes don't have calibration options
                        Case Else
                            ProcStep = 16
                    End Select

                Else
                    btnNext.Enabled = False
                    lblDescription.Text = "Unable to read settings from end device.  Check cable connections, then press the Back button."
                End If

            ' Calibration choice page, reached only by pH types coming from step 4. The options
            ' and RF groups and the data-log button are hidden, gbCalibrate is laid out, and the
            ' radio-button handlers record the choice in CalMode.
            Case 5  'Choose calibration options
                ShowStepTitle(HHFStep, "Calibration Options")

                lblDescription.Text = "Select a calibration method, or select 'Skip Calibration Steps' if you do not want to calibrate pH, calibrate temperature, or restore factory calibration."
                btnDataLog.Visible = False
                gbChannel.Visible = False
                gbOptions.Visible = False
                gbRFSettings.Visible = False

                gbCalibrate.Width = 459
                gbCalibrate.Height = 175
                gbCalibrate.Left = 12
                gbCalibrate.Top = 182
                gbCalibrate.Text = "Calibration Methods"

                pnlCalChoice.Width = 447
                pnlCalChoice.Height = 149
                pnlCalChoice.Left = 6
                pnlCalChoice.Top = 19


                gbCalibrate.Visible = True

                btnNext.Text = "Next >"
                btnBack.Enabled = False
                btnNext.Enabled = True
                btnCancel.Enabled = True

            ' Branches on CalMode. For pH two-point, ProcStep stays 6, so Next runs pages 7, 8 and
            ' 9. Single point sets 9, so Next runs 10 and 11. RTD two-point sets 11, so Next runs
            ' 12 to 14. Skip and the two restore modes set 16, so Next goes to sending. For
            ' example, CalMode 2 turns 6 into 9, and Next then makes it 10 and sends COS.
            Case 6  'Choose calibration params
                Select Case CalMode
                    Case 0
                        gbCalibrate.Visible = False
                        lblDescription.Text = "You have chosen to not perform any calibration.  Click Next to continue."
                        ProcStep = 16

                    Case 1
                        ShowStepTitle(HHFStep, "pH Probe Calibration")
                        gbCalibrate.Text = "pH 2-Point Calibration"
                        lblDescription.Text = "Choose the pH values corresponding to the pH of the low and high buffer solutions you intend to use for calibration."
                        lblCalPointL.Text = "High pH calibration point:"
                        Label4.Text = "Low pH calibration point:"
                        pnlCalPoints.Width = 236
                        pnlCalPoints.Height = 86
                        pnlCalPoints.Left = 120
                        pnlCalPoints.Top = 43

                        ' The pH spinners keep whatever values they last held. Only the RTD mode
                        ' sets starting values.
                        updnLowPoint.DecimalPlaces = 2
                        updnHighPoint.DecimalPlaces = 2
                        updnLowPoint.Increment = 0.01
                        updnHighPoint.Increment = 0.01
                        updnLowPoint.Maximum = 14
                        updnHighPoint.Maximum = 14
                        updnLowPoint.Visible = True
                        Label4.Visible = True

                        pnlCalChoice.Visible = False
                        pnlCalPoints.Visible = True
                        pnlCalChoice.Visible = False

                    Case 2
                        ShowStepTitle(HHFStep, "pH Probe Calibration")
                        gbCalibrate.Text = "pH Single Point Calibration"
                        lblDescription.Text = "Choose the pH value corresponding to the pH of the buffer solution you intend to use for calibration."
                        lblCalPointL.Text = "High pH calibration point:"
                        Label4.Text = "Low pH calibration point:"
                        pnlCalPoints.Width = 236
                        pnlCalPoints.Height = 86
                        pnlCalPoints.Left = 120
                        pnlCalPoints.Top = 43

                        updnLowPoint.DecimalPlaces = 2
                        updnHighPoint.DecimalPlaces = 2
                        updnLowPoint.Increment = 0.01
                        updnHighPoint.Increment = 0.01
                        updnLowPoint.Maximum = 14
                        updnHighPoint.Maximum = 14
                        ' Single point uses only the high-point spinner, so the low one and its
                        ' label are hidden and the caption renamed. Step 11 sends updnHighPoint.
                        updnLowPoint.Visible = False
                        Label4.Visible = False
                        lblCalPointL.Text = "pH Calibration Point:"
                        pnlCalChoice.Visible = False
                        pnlCalPoints.Visible = True
                        pnlCalChoice.Visible = False
                        ProcStep = 10 - 1

                    Case 3
                        ShowStepTitle(HHFStep, "RTD Probe Calibration")
                        gbCalibrate.Text = "RTD 2-Point Calibration"
                        lblDescription.Text = "Choose the temperature in °C corresponding to the low and high temperatures you intend to use for calibration."
                        lblCalPointL.Text = "High calibration point:"
                        Label4.Text = "Low calibration point:"
                        pnlCalPoints.Width = 236
                        pnlCalPoints.Height = 86
                        pnlCalPoints.Left = 120
                        pnlCalPoints.Top = 43

                        ' RTD points take one decimal in 0.1 steps up to 100, starting at 25 and
                        ' 75.
                        updnLowPoint.DecimalPlaces = 1
                        updnHighPoint.DecimalPlaces = 1
                        updnLowPoint.Increment = 0.1
                        updnHighPoint.Increment = 0.1
                        updnLowPoint.Maximum = 100
                        updnHighPoint.Maximum = 100
                        updnLowPoint.Value = 25
                        updnHighPoint.Value = 75
                        updnLowPoint.Visible = True
                        Label4.Visible = True

                        pnlCalChoice.Visible = False
                        pnlCalPoints.Visible = True
                        pnlCalChoice.Visible = False
                        ProcStep = 12 - 1

                    Case 4
                        gbCalibrate.Visible = False
                        ShowStepTitle(HHFStep, "Restore Factory Default")
                        ' The restore command goes to the device as soon as this page shows,
                        ' before any further click.
                        PSoC_Cal_Command(sp, "RDP", vbNewLine)
                        lblDescription.Text = "Factory default calibration for the pH probe has been restored." & vbNewLine & vbNewLine & _
                                              "Click Next to continue."
                        ProcStep = 16

                    Case 5
                        gbCalibrate.Visible = False

                        ShowStepTitle(HHFStep, "Restore Factory Default")
                        PSoC_Cal_Command(sp, "RDT", vbNewLine)

                        lblDescription.Text = "Factory default calibration for the RTD probe has been restored." & vbNewLine & vbNewLine & _
                                              "Click Next to continue."
                        ProcStep = 16
                End Select
                ' Every calibration mode ends with only Next and Cancel usable.
                btnNext.Text = "Next >"
                btnBack.Enabled = False
                btnNext.Enabled = True
                btnCancel.Enabled = True

            ' Pages 7 to 9 must run in this order, one per Next click. CP starts the pH two-point
            ' sequence, then the low point and then the high point are sent as the text of the
            ' spinners' Decimal values.
            Case 7  'Step 1a for pH 2-point calibration
                gbCalibrate.Visible = False
                ' The start command is sent before the instructions appear, so the probe goes into
                ' the buffer after the device has been told to begin.
                PSoC_Cal_Command(sp, "CP", ":")
                ShowStepTitle(HHFStep, "pH Probe Calibration")
                lblDescription.Text = "Place the pH probe in the low pH buffer solution." & vbNewLine & vbNewLine & _
                    "Wait five seconds, then click Next to continue."
                btnNext.Text = "Next >"
                btnBack.Enabled = False
                btnNext.Enabled = True
                btnCancel.Enabled = True

            Case 8  'Step 1b for pH 2-point calibration
                ' Sends the low point chosen on page 6 as the text of the spinner's Decimal value.
                PSoC_Cal_Command(sp, updnLowPoint.Value.ToString(), ":")
                ShowStepTitle(HHFStep, "pH Probe Calibration")
                lblDescription.Text = "Rinse the pH probe in neutral solution to prevent cross-contamination of buffer solutions." & vbNewLine & vbNewLine & _
                    "Place the pH probe in the high pH buffer solution." & vbNewLine & vbNewLine & _
                    "Wait five seconds, then click Next to continue."

                btnNext.Text = "Next >"
                btnBack.Enabled = False
                btnNext.Enabled = True
                btnCancel.Enabled = True

            Case 9  'Step 2 for pH 2-point calibration
                ' The last value of the sequence is sent with "Completed" as the second string.
                ' ProcStep then jumps to 16, so the next Next sends the settings.
                PSoC_Cal_Command(sp, updnHighPoint.Value.ToString(), "Completed")
                ShowStepTitle(HHFStep, "pH Probe Calibration")
                lblDescription.Text = "Probe calibration completed." & vbNewLine & vbNewLine & _
                    "Click Next to continue."
                btnNext.Text = "Next >"
                btnBack.Enabled = False
                btnNext.Enabled = True
                btnCancel.Enabled = True
                ProcStep = 16

            ' Single-point sequence: COS starts it, and page 11 sends the one value, taken from
            ' updnHighPoint because page 6 hid the low-point spinner for this mode.
            Case 10 'Step 1 for pH single point calibration
                gbCalibrate.Visible = False
                PSoC_Cal_Command(sp, "COS", ":")
                ShowStepTitle(HHFStep, "pH Probe Calibration")
                lblDescription.Text = "Place the pH probe in the pH buffer solution." & vbNewLine & vbNewLine & _
                    "Wait five seconds, then click Next to continue."
                btnNext.Text = "Next >"
                btnBack.Enabled = False
                btnNext.Enabled = True
                btnCancel.Enabled = True

            Case 11 'Step 2 for pH single point calibration
                PSoC_Cal_Command(sp, updnHighPoint.Value.ToString(), "Completed")
                ShowStepTitle(HHFStep, "pH Probe Calibration")
                lblDescription.Text = "Probe calibration completed." & vbNewLine & vbNewLine & _
                    "Click Next to continue."
                btnNext.Text = "Next >"
                btnBack.Enabled = False
                btnNext.Enabled = True
                btnCancel.Enabled = True
                ProcStep = 16

            ' RTD two-point sequence: CT starts it, and the low and high temperatures in °C follow
            ' on pages 13 and 14, in the same pattern as the pH pages.
            Case 12  'Step 1a for RTD 2-point calibration
                gbCalibrate.Visible = False
                PSoC_Cal_Command(sp, "CT", ":")
                ShowStepTitle(HHFStep, "RTD Probe Calibration")
                lblDescription.Text = "Place the RTD probe in a probe calibrator or in a solution at a temperature of the llow calibration point." & vbNewLine & vbNewLine & _
                    "Wait for RTD probe temperature to stabilize, then click Next to continue."
                btnNext.Text = "Next >"
                btnBack.Enabled = False
                btnNext.Enabled = True
                btnCancel.Enabled = True

            Case 13 'Step 1b for RTD 2-point calibration
                PSoC_Cal_Command(sp, updnLowPoint.Value.ToString(), ":")
                ShowStepTitle(HHFStep, "RTD Probe Calibration")
                lblDescription.Text = "Place the RTD probe in a probe calibrator or in a solution at a temperature of the high calibration point." & vbNewLine & vbNewLine & _
                    "Wait for RTD probe temperature to stabilize, then click Next to continue."
                btnNext.Text = "Next >"
                btnBack.Enabled = False
                btnNext.Enabled = True
                btnCancel.Enabled = True

            Case 14  'Step 2 for RTD 2-point calibration
                PSoC_Cal_Command(sp, updnHighPoint.Value.ToString(), "Completed")
                ShowStepTitle(HHFStep, "RTD Probe Calibration")
                lblDescription.Text = "Probe calibration completed." & vbNewLine & vbNewLine & _
                    "Click Next to continue."
                btnNext.Text = "Next >"
                btnBack.Enabled = False
                btnNext.Enabled = True
                btnCancel.Enabled = True
                ProcStep = 16

            ' Final page: writes Connector to the device and turns Next into Finish. The write
            ' runs only when this page is reached by Next.
            Case 17 'Done--Send Connector Properties to device
                btnDataLog.Visible = False
                lblDescription.Visible = True

                gbChannel.Visible = False
                gbOptions.Visible = False
                gbRFSettings.Visible = False
                gbTransmitRPT.Visible = False
                btnBack.Enabled = False

                pctLogo.Image = My.Resources.uwtc4
                ShowStepTitle(HHFStep, "Send settings to end device")
                lblDescription.Text = "Please wait while the " & Connector.Name & " is updated."

                Dim settingsSent As Boolean
                If ForwardStep Then
                    ' CON_HHF1000 uses device commands through HHFSettingsComm; every other type
                    ' goes through the modem and PSoC exchanges.
                    If Connector.Type = CON_HHF1000 Then
                        settingsSent = SendHHF1000Settings()
                    Else
                        settingsSent = SendSettings()
                    End If
                End If
                btnBack.Enabled = True
                ' From here on, btnNext_Click closes the form instead of advancing, whatever the
                ' outcome.
                btnNext.Text = "Finish"
                ' On success, Cancel is disabled, so the form ends through Finish.
                If settingsSent Then
                    btnBack.Enabled = False
                    btnNext.Enabled = True
                    btnCancel.Enabled = False
                    lblContinue.Text = "Click Finish to end."
                    If Connector.Type = CON_HHF1000 Then
                        lblDescription.Text = "The HHF1000 was successfully configured." & vbNewLine & "You must disconnect the USB cable in order for the HHF1000 to transmit wirelessly." & _
                            vbNewLine & vbNewLine & "Connect the USB cable to the wireless receiver before running TC Central."
                    Else
                        lblDescription.Text = "The " & Connector.Name & " was successfully configured.  Disconnect the USB Cable from the " & Connector.Usage & ", then click Finish to end." & _
                            vbNewLine & vbNewLine & "NOTE:  You must connect the USB cable to the Receiver before running the TC Central program."

                    End If
                Else
                    btnNext.Enabled = False
                    lblDescription.Text = "Unable to configure end device.  Check cable connections, then try again."
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Tries each port in USBSerialPorts, in order, until FindPSoC identifies a configurable
    ''' device, showing progress per port. Ports named as command-line arguments are skipped without
    ''' being opened. Returns False after a message box when the list is empty or no port answers.
    ''' On success, sp stays open on the found port and Connector.Type holds the device type.
    ''' </summary>
    Private Function EstablishLink() As Boolean

        ' Single, so the percentage below uses fractional division.
        Dim TotalNumPorts As Single = USBSerialPorts.Count


        ProgressBar1.Left = 156
        ProgressBar1.Top = 158
        ProgressBar1.Width = 292  ' looks like 292 is max
        ProgressBar1.Height = 19
        ProgressBar1.Visible = True
        ProgressBar1.Enabled = True

        lblTestPort.Visible = True

        Dim i As Single = 0.0
        Dim Success As Boolean
        Dim PortName As String

        For Each PortName In USBSerialPorts
            i += 1
            ' With 3 ports the bar reads 33, 67, then 100, because the Single result is rounded
            ' when converted to the Integer Value.
            ProgressBar1.Value = i / TotalNumPorts * 100.0F
            ProgressBar1.Refresh()
            lblTestPort.Text = "Testing " & PortName
            ' Success keeps its last value across a skipped port. Since the loop exits on the
            ' first True, a skipped port leaves it False.
            If Not My.Application.CommandLineArgs.Contains(PortName) Then Success = FindPSoC(PortName)
            If Success Then Exit For

        Next

        ProgressBar1.Visible = False
        lblTestPort.Text = ""
        lblTestPort.Visible = False

        If Success Then
            Return (True)
        Else
            MsgBox("Unable to establish a link with the end device.")
            Return (False)
        End If

    End Function

    ''' <summary>
    ''' Opens com and asks the device to identify itself: the modem escape, a carriage return, then
    ''' "enq". Returns True only for a recognized, configurable type, after modem command mode has
    ''' been left with ATCN. An open failure returns False, with a message only for access denied.
    ''' Receivers (the CON_UWREC* types) return False so the search moves on, and an unrecognized
    ''' device ends the application.
    ''' </summary>
    Private Function FindPSoC(ByVal com As String) As Boolean
        Dim Log As String = ""
        Dim Success As Boolean = False
        'set connector type to zero
        Dim ProcName As String = "FindPSoC"

        Dim msg As String = ""

        ' Closing first lets the same port object be reused for each candidate; PortName cannot be
        ' changed while the port is open.
        If sp.IsOpen Then sp.Close()
        sp.PortName = com

        If sp.IsOpen Then
            'do nothing
        Else
            Try
                sp.Open()
                ' Without this line the device fails to enumerate again.
                workaroundStream = sp.BaseStream
            Catch ex As Exception
                ' The exception is matched by its text. Other open failures return False without a
                ' message.
                If ex.ToString.Contains("UnauthorizedAccessException") Then
                    MsgBox("Access denied to " & com & "." & vbNewLine _
                           & "Another program may be using it.")
                End If
                ' Exit Function returns the default False.
                Exit Function
            End Try


            'request modem configuration mode
            'request modem commnand mode until a response is received
            Threading.Thread.Sleep(1500)

            ' A 1.5 s idle period on the line precedes the escape sequence. A failed escape
            ' returns False for this port.
            If Not modem_command_set(sp, "+++", "", msg) Then
                Exit Function
            End If


            'get modem status
            System.Windows.Forms.Application.DoEvents()
            ' A lone CR first, then "enq" half a second later. waitfor_enq collects whatever
            ' arrives and maps the first line to a type.
            sp.Write(vbCr)
            Threading.Thread.Sleep(500)
            sp.Write("enq" & vbCr)
            'wait for connector type back
            Connector.Type = waitfor_enq()

            ' Any code above 0 passes, CON_UNKNOWN included. That code also goes through ATCN and
            ' is handled just below.
            If Connector.Type > 0 Then
                'Stop receiving

                Select Case Connector.Type
                    ' Receivers are not configured here. Returning False keeps the search going on
                    ' the remaining ports, although Connector.Type keeps the receiver code.
                    Case CON_UWREC2, CON_UWREC4, CON_UWREC6
                        Exit Function
                    ' For the CON_MWTCD* types, the ATCN result is not checked.
                    Case CON_MWTCD915, CON_MWTCD868, CON_MWTCD868S
                        modem_command_set(sp, "ATCN", "", msg)
                    Case Else
                        If Not modem_command_set(sp, "ATCN", "", msg) Then
                            Exit Function
                        End If
                End Select

                Success = True
            End If
            ' End stops the whole application after the message and the port close; no later step
            ' runs.
            If Connector.Type = CON_UNKNOWN Then
                MsgBox("Unrecognized End Device.  Please check northwind-instruments.example for a newer version of TC Central.", MsgBoxStyle.Critical, "TC Central")
                sp.Close()
                End
            End If

        End If

        Return (Success)

    End Function

    ''' <summary>
    ''' Reads every setting the detected type uses into Connector, advancing ProgressBar1 once per
    ''' read slot whether or not the slot applies to the type. Order: modem command mode, radio
    ''' reads, a CR, sensor reads through PSoC_command_get, repeater transmit values, ATCN, then the
    ''' data-log options for CON_MWTCD* types. Each read runs only if all earlier ones succeeded, so
    ''' the first failure skips the rest, and its RecError text is shown in a message box. Declared
    ''' without As, so it returns an Object holding the Boolean.
    ''' </summary>
    Private Function get_connector_settings()
        Dim Log As String
        Dim ProcName As String
        Dim RecIncrement As Integer
        Dim RecError As String
        RecError = "End device settings were read successfully."

        Dim Success As Boolean = True
        Log = ""

        ' Passed to the repeater helpers as their bar increment. At 0, their ProgressBar1.Value +=
        ' inc adds nothing in this method.
        RecIncrement = 0
        ProcName = "get_connector_settings"


        ' The step size sets how full the bar gets before the final jump to 100. Most types get 14
        ' slots × 7 = 98. The CON_MW* types skip three radio reads, giving 11 × 7 = 77. Repeaters
        ' get 14 × 5 = 70. PerformStep stops at Maximum.
        Select Case Connector.Type
            Case CON_UWRPT915, CON_UWRPT868
                ProgressBar1.Step = 5
            Case Else
                ProgressBar1.Step = 7
        End Select
        ProgressBar1.Maximum = 100
        ProgressBar1.Value = 0

        ProgressBar1.Visible = True

        lblTestPort.Text = "Reading connector settings"
        lblTestPort.Visible = True

        ProgressBar1.PerformStep()


        'request modem configuration mode
        sp.DiscardInBuffer()
        ' Input left over from the link step was just discarded, so the escape's reply is the
        ' first thing read. The 1.5 s pause comes before the escape.
        System.Windows.Forms.Application.DoEvents()
        Threading.Thread.Sleep(1500)

        Success = modem_command_set(sp, "+++", "", RecError)

        If Success Then
            ProgressBar1.PerformStep()
            Success = modem_command_get(sp, "ATMY", Connector.RfSrcAddress, RecError)
            If Success Then
                ' A source address of 0 is stored as 1 for every type except repeaters, so the
                ' options page starts at address 1.
                If (Connector.Type <> CON_UWRPT915) And (Connector.Type <> CON_UWRPT868) Then _
                    If Connector.RfSrcAddress = "0" Then Connector.RfSrcAddress = "1"

            End If

        End If


        ' The CON_MW* types skip the channel, PAN ID and destination reads, so those Connector
        ' fields keep whatever they held. SendSettings does not write them for these types either.
        Select Case Connector.Type
            Case CON_MWTC915, CON_MWTC868, CON_MWRT915, CON_MWRT868, CON_MWTC868S, CON_MWRT868S, CON_MWTCD915, CON_MWTCD868, CON_MWTCD868S
                'do nothing
            Case Else
                If Success Then
                    ProgressBar1.PerformStep()
                    Success = modem_command_get(sp, "ATCH", Connector.RfXb24Channel, RecError)
                End If

                If Success Then
                    ProgressBar1.PerformStep()
                    Success = modem_command_get(sp, "ATID", Connector.RfXb24PanId, RecError)
                End If

                If Success Then
                    ProgressBar1.PerformStep()
                    Success = modem_command_get(sp, "ATDL", Connector.RfDestAddress, RecError)
                End If

        End Select
        ' clean up junk chars
        sp.Write(vbCr)
        System.Threading.Thread.Sleep(100)


        Select Case Connector.Type
            Case CON_MWTC915, CON_MWTC868, CON_MWRT915, CON_MWRT868, CON_MWTC868S, CON_MWRT868S, CON_MWTCD915, CON_MWTCD868, CON_MWTCD868S
                ' The CON_MW* types get a further 500 ms before their first sensor read.
                If Success Then System.Threading.Thread.Sleep(500)
        End Select


        If Success Then
            ProgressBar1.PerformStep()
            Select Case Connector.Type
                ' TCTYPE is read for every thermocouple type, including the 9-suffixed ones that
                ' only display it, and for the CON_MWTC and CON_MWTCD types.
                Case CON_TC1, CON_TC2, CON_TC9, CON_TC1J, CON_TC2J, CON_TC2J9, CON_TC2N, CON_TC2JN, CON_MWTC915, CON_MWTC868, CON_TC2U, CON_TC9U, CON_TC2NU, CON_UWXL24TC, CON_MWTC868S, CON_MWTCD915, CON_MWTCD868, CON_MWTCD868S
                    Success = PSoC_command_get(sp, "TCTYPE", Connector.TcType, RecError)
            End Select
        End If

        If Success Then
            ProgressBar1.PerformStep()
            Select Case Connector.Type
                Case CON_RT1, CON_RT2, CON_RT9, CON_RT2N, CON_RT1J, CON_RT2J, CON_RT2J9, CON_RT2JN, CON_MWRT915, CON_MWRT868, CON_RT2U, CON_RT9U, CON_RT2NU, CON_UWXL24RTD, CON_MWRT868S
                    ' Same alpha-to-type mapping as rb385 and rb392: "385" gives RTDType "0", and
                    ' any other reply gives "1".
                    Success = PSoC_command_get(sp, "RTDTYPE", Connector.RTDAlpha, RecError)
                    If Connector.RTDAlpha = "385" Then
                        Connector.RTDType = "0"
                    Else
                        Connector.RTDType = "1"
                    End If
            End Select

        End If


        If Success Then
            ProgressBar1.PerformStep()
            Select Case Connector.Type
                Case CON_RT1, CON_RT2, CON_RT9, CON_RT2N, CON_RT1J, CON_RT2J, CON_RT2J9, CON_RT2JN, CON_MWRT915, CON_MWRT868, CON_RT2U, CON_RT9U, CON_RT2NU, CON_UWXL24RTD, CON_MWRT868S

                    Success = PSoC_command_get(sp, "WIRE", Connector.Wire, RecError)
            End Select
        End If

        If Success Then
            ProgressBar1.PerformStep()
            Select Case Connector.Type
                Case CON_IR2N, CON_IR2JN, CON_IR2NU, CON_UWXL24IR
                    ' The emissivity reply is kept as text; the options page converts it with
                    ' CDec.
                    Success = PSoC_command_get(sp, "E", Connector.Emissivity, RecError)
            End Select

        End If

        If Success Then
            ProgressBar1.PerformStep()
            Select Case Connector.Type
                Case CON_MWTC915, CON_MWTC868, CON_MWRT915, CON_MWRT868, CON_MWTC868S, CON_MWRT868S, CON_MWTCD915, CON_MWTCD868, CON_MWTCD868S
                    Success = PSoC_command_get(sp, "CHANNEL", Connector.MwtcChannel, RecError)

            End Select
        End If


        If Success Then
            ProgressBar1.PerformStep()
            Select Case Connector.Type
                Case CON_UWPC2N, CON_UWPC2NU, CON_UWPC2JN, CON_UWXL24PC
                    ' RANGE returns the range as text matching one of the PCS constants, replacing
                    ' the value taken from the enq reply.
                    Success = PSoC_command_get(sp, "RANGE", Connector.Input, RecError)

            End Select
        End If

        If Success Then
            ProgressBar1.PerformStep()
            Select Case Connector.Type
                ' Repeaters have no sample interval.
                Case CON_UWRPT915, CON_UWRPT868
                Case Else
                    Success = PSoC_command_get(sp, "INTERVAL", Connector.Interval, RecError)
            End Select
        End If

        If Success Then
            ProgressBar1.PerformStep()
            Select Case Connector.Type
                Case CON_UWRPT915
                    ' The repeater helpers leave the device in modem command mode, which the ATCN
                    ' below leaves.
                    Success = get_rpt915_params(RecIncrement, RecError)
                Case CON_UWRPT868
                    Success = get_rpt868_params(RecIncrement, RecError)
            End Select
        End If

        If Success Then
            ProgressBar1.PerformStep()
            Select Case Connector.Type
                Case CON_HHF1000
                    'Dont wait for OK from the HHF1000; sends only CR
                Case Else
                    Success = modem_command_set(sp, "ATCN", "", RecError)
            End Select

        End If

        If Success Then
            Select Case Connector.Type
                ' Data-log options are read after ATCN, once modem command mode has been left. An
                ' IOException fails the read and supplies the message shown.
                Case CON_MWTCD915, CON_MWTCD868, CON_MWTCD868S
                    Try
                        Connector.DataLogOptions = MWTCD.DataLogOptions.ReadFromDevice(sp)
                    Catch ioex As IO.IOException
                        Success = False
                        RecError = ioex.Message
                    End Try

            End Select

        End If

        If Success Then
            ProgressBar1.Value = 100
            ProgressBar1.Refresh()
            System.Windows.Forms.Application.DoEvents()

        End If

        ' About a second of message pumping so the bar paints, then another second of blocking
        ' sleep before the result is shown.
        WaitForProgressBar()
        System.Threading.Thread.Sleep(1000)
        If Not Success Then
            ' Input is discarded on failure so a late reply is not mistaken for the answer to a
            ' later exchange.
            sp.DiscardInBuffer()
            MsgBox(RecError, MsgBoxStyle.Critical, "TC Central")
        End If

        ProgressBar1.Visible = False
        lblTestPort.Visible = False

        Return (Success)

    End Function

    ''' <summary>
    ''' Reads the CON_HHF1000 settings through HHFSettingsComm on the same port. The interval is
    ''' read first by device command. Then, inside modem command mode entered between two 1 s
    ''' pauses, come the source address, PAN ID, channel and destination address, followed by ATCN.
    ''' The bar steps 10 per slot and reaches 90 before the final 100. As in the general reader, the
    ''' first failure skips the rest and its RecError is shown.
    ''' </summary>
    Private Function get_connector_settings_HHF1000()
        Dim Log As String
        Dim ProcName As String
        Dim RecIncrement As Integer
        Dim RecError As String
        RecError = "End device settings were read successfully."

        Dim HHFSComm As HHFSettingsComm
        Dim Success As Boolean = True
        Log = ""

        RecIncrement = 0
        ProcName = "get_connector_settings"

        ' HHFSettingsComm wraps sp; this instance lives only for this call.
        HHFSComm = New HHFSettingsComm(sp)

        ProgressBar1.Step = 10
        ProgressBar1.Maximum = 100
        ProgressBar1.Value = 0

        ProgressBar1.Visible = True

        lblTestPort.Text = "Reading connector settings"
        lblTestPort.Visible = True

        sp.DiscardInBuffer()

        System.Windows.Forms.Application.DoEvents()
        If Success Then
            Success = HHFSComm.DeviceCommandRead("INT", Connector.Interval, RecError)
            ProgressBar1.PerformStep()
        End If


        'request modem configuration mode
        If Success Then
            Threading.Thread.Sleep(1000)
            ProgressBar1.PerformStep()
            Success = HHFSComm.EnterModemCommandMode(RecError)
            ProgressBar1.PerformStep()
            Threading.Thread.Sleep(1000)
            ProgressBar1.PerformStep()
        End If


        If Success Then
            Success = HHFSComm.ModemCommandRead("ATMY", Connector.RfSrcAddress, RecError)
            ProgressBar1.PerformStep()
        End If

        If Success Then

            Success = HHFSComm.ModemCommandRead("ATID", Connector.RfXb24PanId, RecError)
            ProgressBar1.PerformStep()
        End If

        If Success Then

            Success = HHFSComm.ModemCommandRead("ATCH", Connector.RfXb24Channel, RecError)
            ProgressBar1.PerformStep()
        End If

        If Success Then

            Success = HHFSComm.ModemCommandRead("ATDL", Connector.RfDestAddress, RecError)
            ProgressBar1.PerformStep()
        End If


        'Sends only CR; no OK received form HHF1000
        If Success Then

            Success = HHFSComm.ModemCommandWrite("ATCN", "", RecError)
            ProgressBar1.PerformStep()
        End If

        If Success Then
            ProgressBar1.Value = 100

            ProgressBar1.Refresh()
            System.Windows.Forms.Application.DoEvents()
        End If

        WaitForProgressBar()
        System.Threading.Thread.Sleep(1000)
        If Not Success Then
            sp.DiscardInBuffer()
            MsgBox(RecError, MsgBoxStyle.Critical, "TC Central")
        End If

        ProgressBar1.Visible = False
        lblTestPort.Visible = False

        Return (Success)

    End Function
    ''' <summary>
    ''' Reads the 915 repeater's transmit-side PAN ID, channel and address. It writes "X915", waits
    ''' 1.5 s, sends a fresh escape, then reads ATID, ATHP and ATDT into the RfXsc fields. inc is
    ''' added to the bar before each stage.
    ''' </summary>
    Private Function get_rpt915_params(ByVal inc As Integer, ByRef RecError As String) As Boolean
        'This function ends with the rpt in modem command mode.
        Dim ProcName As String
        Dim Success As Boolean
        Dim Log As String

        Success = True

        'Put RPT in config mode
        Log = ""
        ProcName = "get_rpt915_params"

        sp.Write("X915" & vbCr)
        Threading.Thread.Sleep(50)
        ProgressBar1.Value += inc
        System.Windows.Forms.Application.DoEvents()

        'Put RPT in modem command mode
        Threading.Thread.Sleep(1500)

        Success = modem_command_set(sp, "+++", "", RecError)

        If Success Then
            ProgressBar1.Value += inc
            Success = modem_command_get(sp, "ATID", Connector.RfXscPanId, RecError)
        End If

        If Success Then
            ProgressBar1.Value += inc

            Success = modem_command_get(sp, "ATHP", Connector.RfXscChannel, RecError)


        End If


        If Success Then
            ProgressBar1.Value += inc
            Success = modem_command_get(sp, "ATDT", Connector.RfXscAddress, RecError)


        End If

        Return (Success)
    End Function

    ''' <summary>
    ''' Same sequence as get_rpt915_params, except that the channel is set to "1" without asking the
    ''' device, and the address comes from ATDH in place of ATDT.
    ''' </summary>
    Private Function get_rpt868_params(ByVal inc As Integer, ByRef RecError As String) As Boolean
        'This function ends with the rpt in modem command mode.
        Dim ProcName As String
        Dim Success As Boolean
        Dim Log As String

        Success = True

        'Put RPT in config mode
        Log = ""
        ProcName = "get_rpt868_params"


        sp.Write("X915" & vbCr)
        Threading.Thread.Sleep(50)
        ProgressBar1.Value += inc
        System.Windows.Forms.Application.DoEvents()

        'Put RPT in modem command mode
        Threading.Thread.Sleep(1500)

        Success = modem_command_set(sp, "+++", "", RecError)

        If Success Then
            ProgressBar1.Value += inc
            Success = modem_command_get(sp, "ATID", Connector.RfXscPanId, RecError)
        End If

        If Success Then
            ProgressBar1.Value += inc

            Connector.RfXscChannel = "1"


        End If


        If Success Then
            ProgressBar1.Value += inc
            Success = modem_command_get(sp, "ATDH", Connector.RfXscAddress, RecError)


        End If

        Return (Success)
    End Function


    ''' <summary>
    ''' Collects the reply to "enq" and turns its first line into a CON_ code, filling
    ''' Connector.Name, Usage, Firmware and Input along the way. Returns 0 when nothing arrived or
    ''' the ID or firmware line is missing, and then leaves Connector unchanged. An ID that matches
    ''' no case returns CON_UNKNOWN.
    ''' </summary>
    Private Function waitfor_enq() As Integer
        Dim Log As String

        Dim DevID As String = ""
        Dim FWVersion As String = ""
        Dim Output As String = ""
        Dim ConnectorType As Integer = 0

        Log = ""

        System.Windows.Forms.Application.DoEvents()

        'Wait for the response
        Using timeout As New Timeout(500.0)
            timeout.StartTiming()
            While Not timeout.Done()

                System.Windows.Forms.Application.DoEvents()
                If sp.BytesToRead > 0 Then
                    Log &= sp.ReadExisting
                    timeout.Reset()
                End If

            End While
        End Using

        parse_enq_resp(Log, DevID, FWVersion, Output)

        'Return something other than a char stream id if error
        If Log = "" Then Return (0)

        If DevID = "" Then Return (0)

        If FWVersion = "" Then Return (0)
        Connector.Firmware = FWVersion
        ' Input is cleared so a value left from a previously found device does not carry over.
        ' Only the PC and repeater cases fill it, from the reply's third line.
        Connector.Input = ""

        Select Case DevID
            Case "UWTC1"
                Connector.Name = "UWTC-1"
                Connector.Usage = "Connector"
                ConnectorType = CON_TC1
            Case "UWTC2"
                Connector.Name = "UWTC-2"
                Connector.Usage = "Connector"
                ConnectorType = CON_TC2
            Case "UWTCNB9"
                Connector.Name = "UWTC-NB9"
                Connector.Usage = "Transmitter/Probe"
                ConnectorType = CON_TC9
            Case "UWTCNEMA"
                Connector.Name = "UWTC-2-NEMA"
                Connector.Usage = "Transmitter"
                ConnectorType = CON_TC2N
            Case "UWTC1J"
                Connector.Name = "UWTC-1-J"
                Connector.Usage = "Connector"
                ConnectorType = CON_TC1J
            Case "UWTC2J"
                Connector.Name = "UWTC-2-J"
                Connector.Usage = "Connector"
                ConnectorType = CON_TC2J
            Case "UWTC2JNB9"
                Connector.Name = "UWTC-2J-NB9"
                Connector.Usage = "Transmitter/Probe"
                ConnectorType = CON_TC2J9
            Case "UWTC2JNEMA"
                Connector.Name = "UWTC-2J-NEMA"
                Connector.Usage = "Transmitter"
                ConnectorType = CON_TC2JN
            Case "UWTC2USCA"
                Connector.Name = "UWTC-2-USCA"
                Connector.Usage = "Connector"
                ConnectorType = CON_TC2U
            Case "UWTCNB9USCA"
                Connector.Name = "UWTC-NB9-USCA"
                Connector.Usage = "Transmitter/Probe"
                ConnectorType = CON_TC9U
            Case "UWTC2NEMAUSCA"
                Connector.Name = "UWTC-2-NEMA-USCA"
                Connector.Usage = "Transmitter"
                ConnectorType = CON_TC2NU
            Case "UWXL24TC"
                Connector.Name = "UWXL-24-TC"
                Connector.Usage = "Transmitter"
                ConnectorType = CON_UWXL24TC


            Case "UWRTD1"
                Connector.Name = "UWRTD-1"
                Connector.Usage = "Connector"
                ConnectorType = CON_RT1
            Case "UWRTD2"
                Connector.Name = "UWRTD-2"
                Connector.Usage = "Connector"
                ConnectorType = CON_RT2
            Case "UWRTDNB9"
                Connector.Name = "UWRTD-NB9"
                Connector.Usage = "Transmitter/Probe"
                ConnectorType = CON_RT9
            ' Both spellings of the ID map to the same type.
            Case "UWRTD2NEMA", "UWTRD2NEMA"
                Connector.Name = "UWRTD-2-NEMA"
                Connector.Usage = "Transmitter"
                ConnectorType = CON_RT2N
            Case "UWRTD1J"
                Connector.Name = "UWRTD-1-J"
                Connector.Usage = "Connector"
                ConnectorType = CON_RT1J
            Case "UWRTD2J"
                Connector.Name = "UWRTD-2-J"
                Connector.Usage = "Connector"
                ConnectorType = CON_RT2J
            Case "UWRTD2JNB9"
                Connector.Name = "UWRTD-2J-NB9"
                Connector.Usage = "Transmitter/Probe"
                ConnectorType = CON_RT2J9
            Case "UWRTD2JNEMA"
                Connector.Name = "UWRTD-2J-NEMA"
                Connector.Usage = "Transmitter"
                ConnectorType = CON_RT2JN
            Case "UWRTD2USCA"
                Connector.Name = "UWRTD-2-USCA"
                Connector.Usage = "Connector"
                ConnectorType = CON_RT2U
            Case "UWRTDNB9USCA"
                Connector.Name = "UWRTD-NB9-USCA"
                Connector.Usage = "Transmitter/Probe"
                ConnectorType = CON_RT9U
            Case "UWTRD2NEMAUSCA"
                Connector.Name = "UWRTD-2-NEMA-USCA"
                Connector.Usage = "Transmitter"
                ConnectorType = CON_RT2NU
            Case "UWXL24RTD"
                Connector.Name = "UWXL-24-RTD"
                Connector.Usage = "Transmitter"
                ConnectorType = CON_UWXL24RTD
            ' The EU variant shares the RTD type code; only the displayed name differs.
            Case "UWXL24RTDEU"
                Connector.Name = "UWXL-24-RTD-EU"
                Connector.Usage = "Transmitter"
                ConnectorType = CON_UWXL24RTD

            Case "UWRH1"
                Connector.Name = "UWRH-1"
                Connector.Usage = "Transmitter"
                ConnectorType = CON_RH1
            Case "UWRH2"
                Connector.Name = "UWRH-2"
                Connector.Usage = "Transmitter"
                ConnectorType = CON_RH2
            Case "UWRH2NEMA"
                Connector.Name = "UWRH-2-NEMA"
                Connector.Usage = "Transmitter"
                ConnectorType = CON_RH2N
            Case "UWRH2JNEMA"
                Connector.Name = "UWRH-2J-NEMA"
                Connector.Usage = "Transmitter"
                ConnectorType = CON_RH2JN
            Case "UWRH2USCA"
                Connector.Name = "UWRH-2-USCA"
                Connector.Usage = "Transmitter"
                ConnectorType = CON_RH2U
            Case "UWRH2NEMAUSCA"
                Connector.Name = "UWRH-2-NEMA-USCA"
                Connector.Usage = "Transmitter"
                ConnectorType = CON_RH2NU
            Case "UWXL24RH"
                Connector.Name = "UWXL-24-RH-RPI"
                Connector.Usage = "Transmitter"
                ConnectorType = CON_UWXL24RH


            Case "UWIR2NEMA"
                Connector.Name = "UWIR-2-NEMA"
                Connector.Usage = "Transmitter"
                ConnectorType = CON_IR2N
            Case "UWIR2JNEMA"
                Connector.Name = "UWIR-2J-NEMA"
                Connector.Usage = "Transmitter"
                ConnectorType = CON_IR2JN
            Case "UWIR2NEMAUSCA"
                Connector.Name = "UWIR-2-NEMA-USCA"
                Connector.Usage = "Transmitter"
                ConnectorType = CON_IR2NU
            Case "UWXL24IR"
                Connector.Name = "UWXL-24-IR-1"
                Connector.Usage = "Transmitter"
                ConnectorType = CON_UWXL24IR

            Case "MWTC915"
                Connector.Name = "MWTC-915"
                Connector.Usage = "Connector"
                ConnectorType = CON_MWTC915
            Case "MWTC868"
                Connector.Name = "MWTC-868"
                Connector.Usage = "Connector"
                ConnectorType = CON_MWTC868
            Case "MWTC868S"
                Connector.Name = "MWTC-868S"
                Connector.Usage = "Connector"
                ConnectorType = CON_MWTC868S
            Case "MWTCD915"
                Connector.Name = "MWTCD-915"
                Connector.Usage = "Connector"
                ConnectorType = CON_MWTCD915
                ' The CON_MWTCD* types get a default options object here, which
                ' get_connector_settings later replaces with the device's own.
                Connector.DataLogOptions = New MWTCD.DataLogOptions
            Case "MWTCD868"
                Connector.Name = "MWTCD-868"
                Connector.Usage = "Connector"
                ConnectorType = CON_MWTCD868
                Connector.DataLogOptions = New MWTCD.DataLogOptions
            Case "MWTCD868S"
                Connector.Name = "MWTCD-868S"
                Connector.Usage = "Connector"
                ConnectorType = CON_MWTCD868S
                Connector.DataLogOptions = New MWTCD.DataLogOptions

            Case "MWRT915"
                Connector.Name = "MWRTD-915"
                Connector.Usage = "Connector"
                ConnectorType = CON_MWRT915
            Case "MWRT868"
                Connector.Name = "MWRTD-868"
                Connector.Usage = "Connector"
                ConnectorType = CON_MWRT868
            Case "MWRT868S"
                Connector.Name = "MWRTD-868S"
                Connector.Usage = "Connector"
                ConnectorType = CON_MWRT868S

            Case "UWPC2NEMA"
                Connector.Name = "UWPC-2-NEMA"
                Connector.Usage = "Transmitter"
                Connector.Input = Output
                ConnectorType = CON_UWPC2N
            Case "UWPC2JNEMA"
                Connector.Name = "UWPC-2-J-NEMA"
                Connector.Usage = "Transmitter"
                Connector.Input = Output
                ConnectorType = CON_UWPC2JN
            Case "UWPC2NEMAUSCA"
                Connector.Name = "UWPC-2-NEMA-USCA"
                Connector.Usage = "Transmitter"
                Connector.Input = Output
                ConnectorType = CON_UWPC2NU
            Case "UWXL24PC"
                Connector.Name = "UWXL-24-PC"
                Connector.Usage = "Transmitter"
                Connector.Input = Output
                ConnectorType = CON_UWXL24PC

            Case "UWTCRPT915"
                Connector.Name = "UWTC-RPT-915"
                Connector.Usage = "Repeater"
                Connector.Input = Output
                ConnectorType = CON_UWRPT915

            Case "UWTCRPT868"
                Connector.Name = "UWTC-RPT-868"
                Connector.Usage = "Repeater"
                Connector.Input = Output
                ConnectorType = CON_UWRPT868
            Case "UWPH2NEMA"
                Connector.Name = "UWPH-2-NEMA"
                Connector.Usage = "Transmitter"
                ConnectorType = CON_UWPH2N
            Case "UWPH2JNEMA"
                Connector.Name = "UWPH-2-J-NEMA"
                Connector.Usage = "Transmitter"
                ConnectorType = CON_UWPH2JN
            Case "UWPH2NEMAUSCA"
                Connector.Name = "UWPH-2-NEMA-USCA"
                Connector.Usage = "Transmitter"
                ConnectorType = CON_UWPH2NU
            Case "UWXL24PH"
                Connector.Name = "UWXL-24-PH"
                Connector.Usage = "Transmitter"
                ConnectorType = CON_UWXL24PH

            ' This reply was split by the branch of parse_enq_resp chosen by its "HHF1000" prefix.
            Case "HHF1000-PT"
                Connector.Name = "HHF1000"
                Connector.Usage = "Transmitter"
                ConnectorType = CON_HHF1000

            Case "UWREC2"
                Connector.Name = "UW-REC2"
                Connector.Usage = "Receiver"
                ConnectorType = CON_UWREC2

            Case "UWREC4"
                Connector.Name = "UW-REC4"
                Connector.Usage = "Receiver"
                ConnectorType = CON_UWREC4

            Case "UWREC6"
                Connector.Name = "UW-REC6"
                Connector.Usage = "Receiver"
                ConnectorType = CON_UWREC6

            Case Else
                Connector.Name = "Unrecognized"
                Connector.Usage = "Device"
                ConnectorType = CON_UNKNOWN

        End Select

        Return ConnectorType

    End Function


    Private Sub parse_enq_resp(ByVal buf As String, ByRef DevID As String, ByRef FWVersion As String, ByRef Output As String)
        Dim tmparr() As String = {"", "", ""}

        If buf.StartsWith("HHF1000") Then

            Dim firstSplit As String() = Nothing
            Dim separators As String = vbNewLine
            Dim semiString As String = Nothing
            firstSplit = buf.Split(separators.ToCharArray, 3)

            DevID = firstSplit(0)

            semiString = firstSplit(1)

            Dim secondsplit As String() = Nothing

            separators = ";"

            semiString = semiString.Remove(0, 1)

            secondsplit = semiString.Split(separators.ToCharArray, 6)

            FWVersion = secondsplit(1) & "." & secondsplit(2) & "." & secondsplit(3) & "." & secondsplit(4)
            Output = ""


        Else   'Assume that the each line of the input is terminated by a crlf
            tmparr = Strings.Split(buf, vbNewLine, 3)

            DevID = ""
            FWVersion = ""
            Output = ""

            ' Other replies are trimmed and split on the CR LF pair into at most three parts, so
            ' everything after the second line break stays in Output. An ID, a firmware line
            ' "1.02" and "0-5V" on three lines give those three values. Missing lines leave the
            ' matching outputs empty.
            tmparr = Strings.Split(buf.Trim, vbNewLine, 3)

            If tmparr.Length > 0 Then DevID = tmparr(0)
            If tmparr.Length > 1 Then FWVersion = tmparr(1)
            If tmparr.Length > 2 Then Output = tmparr(2)
        End If
    End Sub

    ''' <summary>
    ''' Writes Connector back over sp in two phases. In modem command mode it sets the radio values
    ''' (ATRE, ATAP and ATPL for repeaters only, ATMY, ATSM, then ATID, ATCH and ATDL except for
    ''' CON_MW* types) and saves them with ATWR. The sensor values then go out through
    ''' PSoC_command_set, followed by the data-log options and ATCN. Each guarded command runs only
    ''' if all earlier ones succeeded, and the first failure's RecError is shown.
    ''' </summary>
    Private Function SendSettings() As Boolean
        Dim Log As String
        Dim ProcName As String
        Dim Success As Boolean
        Dim AddrTruncated As Boolean
        Dim StepAmount As Integer
        Dim RecError As String
        RecError = "End device settings were read successfully."

        Log = ""

        ProcName = "SendSettings"
        ' During the modem phase, Value is assigned, not added, so the bar sits at StepAmount. The
        ' six sensor slots then add it: 6 + 6 × 6 = 42 for most types. Repeaters reach 4 + 6 × 4 =
        ' 28, and their helper adds 4 five more times, reaching 48 before the final 100.
        Select Case Connector.Type
            Case CON_UWRPT915, CON_UWRPT868
                StepAmount = 4
            Case Else
                StepAmount = 6
        End Select

        AddrTruncated = False

        ProgressBar1.Value = 0


        ProgressBar1.Visible = True
        Me.Refresh()
        System.Threading.Thread.Sleep(100)


        Success = True

        'Put UWTC in config mode
        ProgressBar1.Value = StepAmount
        Threading.Thread.Sleep(1500)

        Success = modem_command_set(sp, "+++", "", RecError)

        'set sleep mode to disabled
        If Success Then
            ProgressBar1.Value = StepAmount

            Select Case Connector.Type
                Case CON_HHF1000
                    'Allow SM=0, forego ATRE cmd
                Case Else
                Success = modem_command_set(sp, "ATRE", "", RecError)
            End Select
        End If

        'set sleep period to 0
        If Success Then
            ProgressBar1.Value = StepAmount
            Select Case Connector.Type
                Case CON_UWRPT915, CON_UWRPT868
                    Success = modem_command_set(sp, "ATAP", "1", RecError)
            End Select
        End If

        'set sleep duration  to 0
        If Success Then
            ProgressBar1.Value = StepAmount
            Select Case Connector.Type
                Case CON_UWRPT915, CON_UWRPT868
                    Success = modem_command_set(sp, "ATPL", "0", RecError)
            End Select
        End If

        'set tc sensor address
        If Success Then
            ProgressBar1.Value = StepAmount
            Select Case Connector.Type
                Case CON_UWRPT915, CON_UWRPT868
                    ' Repeaters write their own address from RfDestAddress. Step 4 put the ATMY
                    ' reply into updnRFAddress, whose handler stores into RfDestAddress when the
                    ' value changes: a read of "5" shows as 5 and goes back as ATMY 5.
                    Success = modem_command_set(sp, "ATMY", Connector.RfDestAddress, RecError)
                Case Else
                    Success = modem_command_set(sp, "ATMY", Connector.RfSrcAddress, RecError)
            End Select
        End If

        If Success Then
            ProgressBar1.Value = StepAmount
            'stop in/out
            Select Case Connector.Type
                Case CON_UWRPT915, CON_UWRPT868, CON_HHF1000
                    'do nothing
                Case Else
                    ' ATSM 1 goes to every type except repeaters and CON_HHF1000.
                    Success = modem_command_set(sp, "ATSM", "1", RecError)
            End Select

        End If

        'Set panid, channel, destination address

        Select Case Connector.Type
            Case CON_MWTC915, CON_MWTC868, CON_MWRT915, CON_MWRT868, CON_MWTC868S, CON_MWRT868S, CON_MWTCD915, CON_MWTCD868, CON_MWTCD868S
                ' Do not set these params
            Case Else
                'set tc network pan
                If Success Then
                    ProgressBar1.Value = StepAmount

                    Success = modem_command_set(sp, "ATID", Connector.RfXb24PanId, RecError)
                End If


                'set tc network channel
                If Success Then
                    ProgressBar1.Value = StepAmount
                    Success = modem_command_set(sp, "ATCH", Connector.RfXb24Channel, RecError)
                End If

                'set tc network destination address
                If Success Then
                    ProgressBar1.Value = StepAmount
                    Success = modem_command_set(sp, "ATDL", Connector.RfDestAddress, RecError)
                End If

                If Success Then
                    ProgressBar1.Value = StepAmount
                End If

        End Select


        'save settings
        If Success Then
            ProgressBar1.Value = StepAmount
            ' ATWR saves the modem settings. The CR and pause that follow run even after a
            ' failure.
            Success = modem_command_set(sp, "ATWR", "", RecError)
        End If
        sp.Write(vbCr)

        System.Threading.Thread.Sleep(100)

        Select Case Connector.Type
            Case CON_MWTC915, CON_MWTC868, CON_MWRT915, CON_MWRT868, CON_MWTC868S, CON_MWRT868S, CON_MWTCD915, CON_MWTCD868, CON_MWTCD868S
                If Success Then System.Threading.Thread.Sleep(500)
        End Select



        'set input range, if applicable, for pc
        If Success Then
            ProgressBar1.Value += StepAmount
            Select Case Connector.Type


                Case CON_UWPC2N, CON_UWPC2NU, CON_UWPC2JN, CON_UWXL24PC
                    ' The range is written as the combo index, so "0-5V" at index 1 is sent as
                    ' "1", while reads return the PCS text.
                    Success = PSoC_command_set(sp, "RANGE", cboSigSource.SelectedIndex.ToString(), RecError)
            End Select
        End If

        'set output precision
        If Success Then
            ProgressBar1.Value += StepAmount
            Select Case Connector.Type

                ' TCTYPE and RTDTYPE are written only for the types listed. The 9-suffixed
                ' variants and the CON_MWTCD* types, whose values are shown locked, are not among
                ' them.
                Case CON_TC1, CON_TC2, CON_TC1J, CON_TC2J, CON_TC2N, CON_TC2JN,
                    CON_MWTC915, CON_MWTC868, CON_MWTC868S,
                    CON_TC2U, CON_TC2NU, CON_UWXL24TC
                    Success = PSoC_command_set(sp, "TCTYPE", Connector.TcType, RecError)


                Case CON_RT1, CON_RT2, CON_RT1J, CON_RT2J, CON_RT2N, CON_RT2JN, CON_MWRT915, CON_MWRT868, CON_RT2U, CON_RT2NU, CON_UWXL24RTD, CON_MWRT868S
                    Success = PSoC_command_set(sp, "RTDTYPE", Connector.RTDType, RecError)

            End Select

        End If

        'set wiring for rtds
        If Success Then
            ProgressBar1.Value += StepAmount
            Select Case Connector.Type

                Case CON_RT1, CON_RT2, CON_RT1J, CON_RT2J, CON_RT2N, CON_RT2JN, CON_MWRT915, CON_MWRT868, CON_RT2U, CON_RT2NU, CON_UWXL24RTD, CON_MWRT868S
                    Success = PSoC_command_set(sp, "WIRE", Connector.Wire, RecError)
            End Select
        End If


        If Success Then
            ProgressBar1.Value += StepAmount

            Select Case Connector.Type
                Case CON_MWTC915, CON_MWTC868, CON_MWRT915, CON_MWRT868, CON_MWTC868S, CON_MWRT868S, CON_MWTCD915, CON_MWTCD868, CON_MWTCD868S
                    Success = PSoC_command_set(sp, "CHANNEL", Connector.MwtcChannel, RecError)

            End Select

        End If

        If Success Then
            ProgressBar1.Value += StepAmount

            Select Case Connector.Type
                Case CON_IR2N, CON_IR2JN, CON_IR2NU, CON_UWXL24IR
                    Success = PSoC_command_set(sp, "E", Connector.Emissivity, RecError)
            End Select

        End If

        If Success Then
            ProgressBar1.Value += StepAmount
            Select Case Connector.Type
                Case CON_UWRPT915
                    Success = set_rpt915_params(StepAmount, RecError)
                Case CON_UWRPT868
                    Success = set_rpt868_params(StepAmount, RecError)
                Case Else
                    ' Every non-repeater type, the CON_MW* ones included, gets INTERVAL from
                    ' Connector.Interval.
                    Success = PSoC_command_set(sp, "INTERVAL", Connector.Interval, RecError)
            End Select

        End If


        If Success Then

            Select Case Connector.Type
                Case CON_MWTCD915, CON_MWTCD868, CON_MWTCD868S
                    ' A data-log write failure is reported in its own message box, and Success is
                    ' then set True, so it does not stop the remaining steps.
                    Try
                        Connector.DataLogOptions.WriteToDevice(sp)

                    Catch ioex As IO.IOException
                        MsgBox(ioex.Message, MsgBoxStyle.Critical, "IO Error")
                    End Try
                    Success = True
            End Select
        End If

        If Success Then
            ProgressBar1.Value = 100
            Select Case Connector.Type
                Case CON_HHF1000
                    'HHF1000 uses documentation "---" method of exiting commmand mode
                Case Else
                    Success = modem_command_set(sp, "ATCN", "", RecError)
            End Select

        End If

        Select Case Connector.Type
            Case CON_HHF1000
                '  HHF1000 does not enter config mode with "---"
            Case Else
                ' The "---" line is written for every type but CON_HHF1000, whether or not earlier
                ' commands succeeded.
                sp.Write("---" & vbCr)
        End Select

        If Success Then
            ProgressBar1.Value = 100

        End If

        ' About a second of message pumping before the result is reported.
        WaitForProgressBar()

        If Not Success Then
            sp.DiscardInBuffer()
            MsgBox(RecError, MsgBoxStyle.Critical, "TC Central")
        End If

        ProgressBar1.Visible = False
        lblTestPort.Visible = False

        Return (Success)

    End Function

    ''' <summary>
    ''' Writes the CON_HHF1000 settings through HHFSettingsComm device commands only, without
    ''' entering modem command mode. INT, ADR, PAN, CHN and DST go out from the Connector fields in
    ''' that order. There is a 2 s pause after the interval and 1 s after each other write, about 6
    ''' s in all on success. The bar climbs 10 per write to 50, then jumps to 100, and the first
    ''' failure skips the remaining writes.
    ''' </summary>
    Private Function SendHHF1000Settings() As Boolean
        Dim Log As String = ""
        Dim ProcName As String
        Dim Success As Boolean
        Dim AddrTruncated As Boolean
        Dim StepAmount As Integer
        Dim RecError As String
        RecError = "End device settings were read successfully."
        Dim HHFSComm As HHFSettingsComm
        HHFSComm = New HHFSettingsComm(sp)


        StepAmount = 10
        AddrTruncated = False

        ProgressBar1.Value = 0

        ProgressBar1.Visible = True
        Me.Refresh()
        System.Threading.Thread.Sleep(100)


        Success = True

        'set interval
        If Success Then
            ProgressBar1.Value += StepAmount
            Success = HHFSComm.DeviceCommandWrite("INT", Connector.Interval, RecError)

            System.Threading.Thread.Sleep(2000)
        End If


        If Success Then

            ProgressBar1.Value += StepAmount
            ' RfSrcAddress holds the hex text updnAddress_ValueChanged stored, or the text read
            ' from the device if the spinner's value never changed.
            Success = HHFSComm.DeviceCommandWrite("ADR", Connector.RfSrcAddress, RecError)

            System.Threading.Thread.Sleep(1000)

        End If

        If Success Then
            ProgressBar1.Value += StepAmount
            Success = HHFSComm.DeviceCommandWrite("PAN", Connector.RfXb24PanId, RecError)
            System.Threading.Thread.Sleep(1000)
        End If

        If Success Then
            'set tc network channel
            ProgressBar1.Value += StepAmount
            Success = HHFSComm.DeviceCommandWrite("CHN", Connector.RfXb24Channel, RecError)
            System.Threading.Thread.Sleep(1000)
        End If

        If Success Then
            'set tc network destination address
            ProgressBar1.Value += StepAmount
            Success = HHFSComm.DeviceCommandWrite("DST", Connector.RfDestAddress, RecError)
            System.Threading.Thread.Sleep(1000)

        End If

        If Success Then
            ProgressBar1.Value = 100
        End If

        WaitForProgressBar()

        If Not Success Then
            sp.DiscardInBuffer()
            MsgBox(RecError, MsgBoxStyle.Critical, "TC Central")
        End If

        ProgressBar1.Visible = False
        lblTestPort.Visible = False

        Return (Success)

    End Function


    ''' <summary>
    ''' Writes and saves the 915 repeater's transmit-side values. It writes "X915", waits 1.5 s,
    ''' sends a fresh escape, then sends ATID, ATHP and ATDT from the RfXsc fields, followed by
    ''' ATWR. inc is added to the bar five times, and SendSettings follows this with ATCN.
    ''' </summary>
    Private Function set_rpt915_params(ByVal inc As Integer, ByRef RecError As String) As Boolean
        'This function ends with the rpt in modem command mode.
        Dim ProcName As String
        Dim Success As Boolean
        Dim Log As String

        Success = True

        'Put RPT in config mode
        Log = ""
        ProcName = "set_rpt915_params"

        sp.Write("X915" & vbCr)
        Threading.Thread.Sleep(50)
        ProgressBar1.Value += inc
        System.Windows.Forms.Application.DoEvents()

        'Put RPT in modem command mode
        Threading.Thread.Sleep(1500)

        Success = modem_command_set(sp, "+++", "", RecError)

        If Success Then
            ProgressBar1.Value += inc
            Success = modem_command_set(sp, "ATID", Connector.RfXscPanId, RecError)
        End If

        If Success Then
            ProgressBar1.Value += inc
            Success = modem_command_set(sp, "ATHP", Connector.RfXscChannel, RecError)

        End If

        If Success Then

            ProgressBar1.Value += inc

            Success = modem_command_set(sp, "ATDT", Connector.RfXscAddress, RecError)


        End If

        If Success Then
            ProgressBar1.Value += inc
            Success = modem_command_set(sp, "ATWR", "", RecError)
        End If


        Return (Success)

    End Function
    ''' <summary>
    ''' Same as set_rpt915_params, except that no channel is written (its slot only moves the bar)
    ''' and the address goes out with ATDH.
    ''' </summary>
    Private Function set_rpt868_params(ByVal inc As Integer, ByRef RecError As String) As Boolean
        'This function ends with the rpt in modem command mode.
        Dim ProcName As String
        Dim Success As Boolean
        Dim Log As String

        Success = True

        'Put RPT in config mode
        Log = ""
        ProcName = "set_rpt868_params"

        sp.Write("X915" & vbCr)
        Threading.Thread.Sleep(50)
        ProgressBar1.Value += inc
        System.Windows.Forms.Application.DoEvents()

        'Put RPT in modem command mode
        Threading.Thread.Sleep(1500)

        Success = modem_command_set(sp, "+++", "", RecError)

        If Success Then
            ProgressBar1.Value += inc
            Success = modem_command_set(sp, "ATID", Connector.RfXscPanId, RecError)
        End If

        If Success Then
            ProgressBar1.Value += inc

        End If


        If Success Then
            ProgressBar1.Value += inc
            Success = modem_command_set(sp, "ATDH", Connector.RfXscAddress, RecError)


        End If

        If Success Then
            ProgressBar1.Value += inc
            Success = modem_command_set(sp, "ATWR", "", RecError)
        End If


        Return (Success)

    End Function

    ''' <summary>
    ''' Keeps the window responsive for one Timeout(1000.0) period by pumping messages in a busy
    ''' loop. Reset is never called, so the wait is not extended. Callers use it to let the bar
    ''' repaint before a result box appears.
    ''' </summary>
    Public Sub WaitForProgressBar()
        Using timeout As New Timeout(1000.0)
            timeout.StartTiming()
            While Not timeout.Done()

                System.Windows.Forms.Application.DoEvents()

            End While
        End Using
    End Sub


    ''' <summary>
    ''' Shows the frequency for channel A of the detected band and stores "A", unless ShowStep has
    ''' marked the button with a non-empty Tag while loading. The Tag is an Object compared as text,
    ''' so a Tag of Nothing also counts as "".
    ''' </summary>
    Private Sub btnChanA_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChanA.CheckedChanged
        If btnChanA.Checked Then
            Select Case Connector.Type
                Case CON_MWTC915, CON_MWRT915, CON_MWTCD915
                    lblFrequency.Text = "910.039673 MHz"
                Case CON_MWTC868, CON_MWRT868, CON_MWTC868S, CON_MWRT868S, CON_MWTCD868, CON_MWTCD868S
                    lblFrequency.Text = "868.499817 MHz"
            End Select
            If btnChanA.Tag = "" Then Connector.MwtcChannel = "A"
        End If
    End Sub

    Private Sub btnChanB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChanB.CheckedChanged
        If btnChanB.Checked Then
            Select Case Connector.Type
                Case CON_MWTC915, CON_MWRT915, CON_MWTCD915
                    lblFrequency.Text = "915.038452 MHz"
                Case CON_MWTC868, CON_MWRT868, CON_MWTC868S, CON_MWRT868S, CON_MWTCD868, CON_MWTCD868S
                    lblFrequency.Text = "868.899719 MHz"
            End Select
            If btnChanB.Tag = "" Then Connector.MwtcChannel = "B"
        End If

    End Sub

    ''' <summary>
    ''' Channel C lists no 868S types; ShowStep disables this button for them.
    ''' </summary>
    Private Sub btnChanC_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChanC.CheckedChanged
        If btnChanC.Checked Then
            Select Case Connector.Type
                Case CON_MWTC915, CON_MWRT915, CON_MWTCD915
                    lblFrequency.Text = "920.037231 MHz"
                Case CON_MWTC868, CON_MWRT868, CON_MWTCD868
                    lblFrequency.Text = "869.499573 MHz"
            End Select
            If btnChanC.Tag = "" Then Connector.MwtcChannel = "C"
        End If
    End Sub

    Private Sub rb2Wire_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb2Wire.CheckedChanged
        Connector.Wire = "2"

    End Sub

    Private Sub rb3Wire_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb3Wire.CheckedChanged
        Connector.Wire = "3"

    End Sub

    ''' <summary>
    ''' Keeps RTDType and RTDAlpha paired the same way get_connector_settings does.
    ''' </summary>
    Private Sub rb385_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb385.CheckedChanged
        Connector.RTDType = "0"
        Connector.RTDAlpha = "385"

    End Sub

    Private Sub rb392_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb392.CheckedChanged
        Connector.RTDType = "1"
        Connector.RTDAlpha = "392"
    End Sub

    Private Sub cboTC_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTC.SelectedIndexChanged
        Connector.TcType = cboTC.SelectedItem
    End Sub

    ''' <summary>
    ''' Val turns the Decimal into a Double, and Hex formats it in upper case without leading zeros,
    ''' so 26 gives "1A".
    ''' </summary>
    Private Sub updnAddress_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnAddress.ValueChanged
        Connector.RfSrcAddress = Hex(Val(updnAddress.Value))
    End Sub

    Private Sub updnEmissivity_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnEmissivity.ValueChanged
        ' Stored as the Decimal's text under the current culture and sent unchanged with the E
        ' command.
        Connector.Emissivity = updnEmissivity.Value.ToString
    End Sub

    Private Sub cboSR_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboInterval.SelectedIndexChanged
        ' The selected item's text becomes the interval sent with INTERVAL.
        Connector.Interval = cboInterval.SelectedItem
    End Sub

    Private Sub updnChannel_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnChannel.ValueChanged
        Connector.RfXb24Channel = Hex(Val(updnChannel.Value))
    End Sub

    Private Sub updnPanId_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnPanId.ValueChanged
        Connector.RfXb24PanId = Hex(Val(updnPanId.Value))
    End Sub

    Private Sub updnInterval_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Attached in code to the spinner that step 4 creates for CON_HHF1000. sender is read
        ' late-bound, and the value is stored in hex, so 30 becomes "1E", which is written with
        ' INT.
        Connector.Interval = Hex(Val(sender.Value))
    End Sub
    Private Sub updnRFAddress_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnRFAddress.ValueChanged
        ' For repeaters, this field is what SendSettings writes as the device's own address.
        Connector.RfDestAddress = Hex(Val(updnRFAddress.Value))
    End Sub

    Private Sub updnRFChannelT_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnRFChannelT.ValueChanged
        ' The transmit-side spinners store hex text for set_rpt915_params and set_rpt868_params.
        Connector.RfXscChannel = Hex(Val(updnRFChannelT.Value))
    End Sub

    Private Sub updnRFPanIdT_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnRFPanIdT.ValueChanged
        Connector.RfXscPanId = Hex(Val(updnRFPanIdT.Value))

    End Sub

    Private Sub updnRFAddressT_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnRFAddressT.ValueChanged
        Connector.RfXscAddress = Hex(Val(updnRFAddressT.Value))

    End Sub

    Private Sub cboSigSource_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSigSource.SelectedIndexChanged
        ' Maps the index back to the PCS text. An index of -1 leaves Input unchanged.
        Select Case cboSigSource.SelectedIndex
            Case PCV_V0
                Connector.Input = PCS_V0
            Case PCV_V1
                Connector.Input = PCS_V1
            Case PCV_V2
                Connector.Input = PCS_V2
            Case PCV_MA
                Connector.Input = PCS_MA
        End Select
    End Sub

    Private Sub rbSkipCal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSkipCal.CheckedChanged
        If rbSkipCal.Checked Then
            CalMode = 0 '(0=none, 1=pH2pt, 2=pHsingle, 3=RTD2pt, 4=restorepH, 5 = restore RTD
        End If
    End Sub

    Private Sub rbCalProbeTwo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCalProbeTwo.CheckedChanged
        If rbCalProbeTwo.Checked Then
            CalMode = 1 '(0=none, 1=pH2pt, 2=pHsingle, 3=RTD2pt, 4=restorepH, 5 = restore RTD
        End If
    End Sub

    Private Sub rbCalProbeOne_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCalProbeOne.CheckedChanged
        If rbCalProbeOne.Checked Then
            CalMode = 2 '(0=none, 1=pH2pt, 2=pHsingle, 3=RTD2pt, 4=restorepH, 5 = restore RTD
        End If
    End Sub

    Private Sub rbCalRTDTwo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCalRTDTwo.CheckedChanged
        If rbCalRTDTwo.Checked Then
            CalMode = 3 '(0=none, 1=pH2pt, 2=pHsingle, 3=RTD2pt, 4=restorepH, 5 = restore RTD
        End If
    End Sub

    Private Sub rbRestoreCalpH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbRestoreCalpH.CheckedChanged
        If rbRestoreCalpH.Checked Then
            CalMode = 4 '(0=none, 1=pH2pt, 2=pHsingle, 3=RTD2pt, 4=restorepH, 5 = restore RTD
        End If
    End Sub

    Private Sub rbRestoreCalRTD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbRestoreCalRTD.CheckedChanged
        If rbRestoreCalRTD.Checked Then
            CalMode = 5 '(0=none, 1=pH2pt, 2=pHsingle, 3=RTD2pt, 4=restorepH, 5 = restore RTD
        End If
    End Sub

    Private Sub btnDefaultRF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaultRFR.Click
        ' Setting the three spinners fires their handlers, so Connector receives the hex forms:
        ' channel 12 as "C" and address 0 as "0".
        updnChannel.Value = 12
        updnPanId.Value = 13106
        updnRFAddress.Value = 0
    End Sub

    Private Sub btnDefaultRFT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaultRFT.Click
        ' The defaults depend on the repeater band; for any other type the button does nothing.
        Select Case Connector.Type
            Case CON_UWRPT915
                updnRFChannelT.Value = 0
                updnRFPanIdT.Value = 13106
                updnRFAddressT.Value = 0
            Case CON_UWRPT868
                updnRFChannelT.Value = 1
                updnRFPanIdT.Value = 32767
                updnRFAddressT.Value = 0
        End Select


    End Sub


    Private Sub btnDataLog_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim dlgButton As Button = CType(sender, Button)


        ' Opens the logging options dialog modally with Connector's DataLogOptions and the open
        ' port.
        Dim LogOptionsForm As New LoggingOptionsForm(Connector.DataLogOptions, sp)

        LogOptionsForm.ShowDialog()

    End Sub

    ''' <summary>
    ''' Closes the port if it is open. Otherwise, if a port was opened earlier, the saved BaseStream
    ''' gets GC.SuppressFinalize, so the garbage collector does not run that stream's finalizer
    ''' later.
    ''' </summary>
    Private Sub dlgCWiz_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If sp IsNot Nothing Then

            If sp.IsOpen Then
                sp.Close()
            Else

                If workaroundStream IsNot Nothing Then
                    System.GC.SuppressFinalize(workaroundStream)
                End If
            End If
        End If
    End Sub
End Class
