' Displays one wireless sensor head as a tile: a badge for the sensor type, a process reading, an
' ambient reading, a dewpoint or source line, signal strength, battery state and a receive
' indicator. Callers push readings and settings in through properties whose setters store the
' value and redraw the matching labels straight away. ProcessValue and AmbValue do the formatting,
' and DPlaces, UnitCF and Units re-run them to refresh the tile. When a Wireless.IDevice is
' attached, it handles unit choice, conversion and number formatting; without one, a local
' fixed-point format with strProcUnits is used. FormatTCType lays out and colours the tile from
' the one-letter type code and the colour-code standard. Reset returns the tile to a blank
' inactive state, and the next TCType assignment brings it back.
Namespace TCCentral
''' <summary>
''' The public fields hold the last values pushed in, but writing a field directly changes no label,
''' so callers should go through the properties to keep the display in step.
''' </summary>
Public Class TC_Control
    Inherits System.Windows.Forms.UserControl

    Public strTCType As String
    Public strDescription As String
    Public intAddress As Integer
    Public strProcUnits As String
    Public strCF As String
    Public decProcVal As Decimal
    Public decDplaces As Decimal
    Public decAmbValue As Decimal
    Public intSignal As Integer
    Public intBattery As Integer
    Public blnBlinkProc As Boolean
    Public blnBlinkAmb As Boolean
    Public intCounter As Integer
    Public intIndex As Integer
    Public intActive As Boolean
    ''' <summary>
    ''' Compared against CC_ANSI, CC_IEC and CC_JAPAN in FormatTCType; any other value falls into
    ''' the last Else branch of each standard-dependent type.
    ''' </summary>
    Public intColorCode As Integer
    Public intUnitConvert As Integer

    ' Slope and offset calibration coefficients from wireless TC heads
    Public decm As Decimal
    Public decb As Decimal
    ''' <summary>
    ''' b and m only read and write decb and decm; no reading shown by this control is adjusted by
    ''' them.
    ''' </summary>
    Public Property b() As Decimal
        Get
            Return decb
        End Get
        Set(ByVal value As Decimal)
            decb = value
        End Set
    End Property
    Public Property m() As Decimal
        Get
            Return decm
        End Get
        Set(ByVal value As Decimal)
            decm = value
        End Set
    End Property

    ''' <summary>
    ''' Colour-code standards for ColorCode; FormatTCType picks badge colours for letters C, J, K,
    ''' N, R, S and T from them.
    ''' </summary>
    Public Const CC_ANSI As Integer = 0
    Public Const CC_IEC As Integer = 1
    Public Const CC_JAPAN As Integer = 2
    ''' <summary>
    ''' Replacement texts written over lblProcess when a raw reading equals a sentinel: ProcessValue
    ''' checks 9997, 9998 and 9999, AmbValue checks 9997 and 9999.
    ''' </summary>
    Public Const TXT_OPEN_SENSOR As String = "- - - - - -"
    Public Const TXT_NO_CAL As String = "NO CAL"
    ''' <summary>
    ''' Type code whose process readings stay numeric even when they equal a sentinel; FormatTCType
    ''' gives it the "Px" badge.
    ''' </summary>
    Public Const TCTYPE_DPG409 As String = "X"

    ''' <summary>
    ''' Units.None means no unit has been chosen yet; the first formatting pass with a device
    ''' attached replaces it with the device default.
    ''' </summary>
    Private _processUnits As Wireless.Units = Wireless.Units.None
    Private _ambientUnits As Wireless.Units = Wireless.Units.None
    ''' <summary>
    ''' Logging units are only stored and returned; no display path in this control reads them.
    ''' </summary>
    Private _loggingProcessUnits As Wireless.Units = Wireless.Units.None
    Private _loggingAmbientUnits As Wireless.Units = Wireless.Units.None
    ''' <summary>
    ''' Optional device that owns conversion and formatting; when it is Nothing, both value setters
    ''' fall back to local formatting.
    ''' </summary>
    Private _deviceType As Wireless.IDevice

    ''' <summary>
    ''' A new decimal count takes effect at once by feeding the stored process value back through
    ''' ProcessValue, which either hands the count to the device or builds the local format from it.
    ''' </summary>
    Public Property DPlaces() As Decimal
        Get
            Return decDplaces
        End Get

        Set(ByVal value As Decimal)
            ' Parse entry in process value instead of using control
            decDplaces = value
            ProcessValue = decProcVal
        End Set
    End Property

    ''' <summary>
    ''' Deactivating blanks the tile by painting process and ambient text in the control's own back
    ''' colour and hiding the ambient, dewpoint, battery and configure elements. Activating
    ''' re-enables labels but does not re-show the hidden elements; FormatTCType does that.
    ''' </summary>
    Public Property Active() As Boolean
        Get
            Return intActive
        End Get
        Set(ByVal value As Boolean)

            intActive = value

            If value = True Then
                lblProcL.Enabled = True
                lblRXL.Enabled = True
                lblSignalL.Enabled = True
                lblSigPercent.Enabled = True
                lblProcess.BackColor = Color.White
                lblProcess.ForeColor = Color.Black
                lblAmbient.ForeColor = Color.Black
                pgbSignal.Visible = True
            Else
                lblProcL.Enabled = False
                lblAmbL.Visible = False
                btnConfigure.Visible = False
                lblRXL.Enabled = False
                lblSignalL.Enabled = False
                lblSigPercent.Enabled = False
                lblBatteryL.Visible = False
                lblDPL.Visible = False
                lblDP.Visible = False
                lblProcess.BackColor = Me.BackColor
                lblProcess.ForeColor = Me.BackColor
                lblAmbient.ForeColor = Me.BackColor
                lblTCType.BackColor = Me.BackColor
                lblTCType.ForeColor = Me.ForeColor
                pgbSignal.Visible = False
                lblBatteryWeak.Visible = False
            End If
        End Set
    End Property
    Public Property UnitConvert() As Integer
        Get
            Return intUnitConvert
        End Get
        Set(ByVal value As Integer)
            intUnitConvert = value
        End Set
    End Property
    Public Property Index() As Integer
        Get
            Return intIndex
        End Get

        Set(ByVal value As Integer)
            intIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the colour code re-runs FormatTCType even on an active tile, so it is also the way
    ''' to refresh the layout after a type change.
    ''' </summary>
    Public Property ColorCode() As Integer
        Get
            Return intColorCode
        End Get

        Set(ByVal value As Integer)
            intColorCode = value
            FormatTCType(value)
        End Set
    End Property

    ''' <summary>
    ''' Only the first character, upper-cased, is kept, so "k-type" becomes "K". The layout is
    ''' rebuilt only when the tile was inactive: after Reset, the first type assignment activates
    ''' and formats it, while changing the type of an active tile keeps the old badge until
    ''' ColorCode is set.
    ''' </summary>
    Public Property TCType() As String
        Get
            Return strTCType
        End Get

        Set(ByVal value As String)
            strTCType = value

            strTCType = Strings.Left(UCase(value), 1)

            ' An empty code clears the badge text here because FormatTCType's fallback case only
            ' recolours the badge.
            If TCType = "" Then
                lblTCType.Text = ""
            End If

            If Not Active Then
                Active = True
                FormatTCType(intColorCode)
            End If
        End Set
    End Property

    Public Property Description() As String
        Get
            Return strDescription
        End Get

        Set(ByVal value As String)
            strDescription = value

            lblName.Text = value
        End Set
    End Property
    ''' <summary>
    ''' The address is shown with at least five digits, so 42 becomes "00042". The stored number is
    ''' also what btnConfigure_Click passes to frmMain.get_psn.
    ''' </summary>
    Public Property Address() As Integer
        Get
            Return intAddress
        End Get

        Set(ByVal Value As Integer)
            intAddress = Value

            lblAddress.Text = Format(Value, "0####")
        End Set
    End Property

    Public Property ProcessValue() As Decimal
        Get
            Return decProcVal
        End Get

        Set(ByVal value As Decimal)
            Dim str As String = ""
            Dim strDP As String = ""
            Dim decTemp As Decimal = Nothing

            decProcVal = value

            ' With a device, the raw value is taken as being in the device's default process
            ' units, converted to the chosen units, formatted by the device and followed by the
            ' unit name.
            Dim device As Wireless.IDevice = Me._deviceType
            Dim processValueString As String = ""

            ' Convert the process value to the desired units
            If Not device Is Nothing Then
                ' Units still at None resolve to the device default on first use, and the choice
                ' stays in _processUnits for later passes.
                If Me._processUnits Is Wireless.Units.None Then
                    Me._processUnits = device.DefaultProcessUnits
                Else
                    ' If it supports custom units, then do nothing as we are guaranteed the units are set
                    ' to something valid, otherwise, check if the custom units are allowed and if not
                    ' use the default units
                    If (Not device.SupportsCustomUnits AndAlso Array.IndexOf(device.ProcessUnitsList, Me._processUnits) = -1) Then
                        ' Devices without custom-unit support replace a unit that is missing from
                        ' their ProcessUnitsList, so moving to a device with a narrower list
                        ' resets the choice without notice.
                        Me._processUnits = device.DefaultProcessUnits
                    End If
                End If

                decTemp = device.ConvertDefaultProcessUnits(Me.decProcVal, Me._processUnits)
                ' The decimal count is handed over before FormatProcess so the device formats with
                ' the current DPlaces; for devices without variable decimals, DPlaces has no
                ' effect on this path.
                If (device.SupportsVariableDecimal) Then
                    device.SetDecimalPlaces(Me.decDplaces)
                End If

                processValueString = device.FormatProcess(decTemp, Me._processUnits)
                processValueString &= " " & Me._processUnits.ToString()
            Else
                ' Without a device, no conversion happens; the value is printed in fixed point
                ' with a digit count built from strDP and followed by strProcUnits.
                decTemp = Me.decProcVal

                strDP = Format("{0,1:D}", Me.decDplaces)
                str = "{0:f" + strDP + "} {1}"
                processValueString = String.Format(str, decTemp, Me.strProcUnits)
            End If

            lblProcess.Text = processValueString

            ' Sentinel checks use the raw value before conversion and run after the label is
            ' written, so they replace the formatted text; type X readings of 9997 to 9999 stay
            ' numeric.
            If Not (Me.strTCType = TCTYPE_DPG409) Then
                ' Check for special cases of open sensor and non-calibrated head
                Select Case value
                    Case 9997
                        lblProcess.Text = TXT_NO_CAL
                    Case 9998, 9999
                        lblProcess.Text = TXT_OPEN_SENSOR
                End Select
            End If

        End Set
    End Property

    Public Property AmbValue() As Decimal
        Get
            Return decAmbValue
        End Get

        Set(ByVal value As Decimal)
            Dim str As String = ""
            Dim strDP As String = ""

            decAmbValue = value

            ' This pattern uses a fixed count of 1 rather than DPlaces and serves only the
            ' dewpoint text below.
            strDP = Format("{0,1:D}", 1)
            str = "{0:f" + strDP + "} {1}"

            Dim tempString As String = ""
            ' For codes 0 to 3 and X, an ambient sentinel is reported on the process label; a
            ' later ProcessValue assignment rewrites that label.
            Select Case Me.strTCType
                Case "0", "1", "2", "3", TCTYPE_DPG409
                    Select Case value
                        Case 9999
                            lblProcess.Text = TXT_OPEN_SENSOR
                        Case 9997
                            lblProcess.Text = TXT_NO_CAL
                    End Select
            End Select

            Dim device As Wireless.IDevice = Me._deviceType

            ' Ambient units resolve to the device default once, like process units, but they are
            ' not checked against a unit list. Without a device, the ambient label shows a
            ' placeholder.
            If Not device Is Nothing Then
                If Me._ambientUnits Is Wireless.Units.None Then
                    Me._ambientUnits = device.DefaultAmbientUnits
                End If
                Dim tempDecimal As Decimal = 0
                tempDecimal = device.ConvertDefaultAmbientUnits(Me.decAmbValue, Me._ambientUnits)
                tempString = device.FormatAmbient(tempDecimal)
                tempString &= " " & Me._ambientUnits.ToString()

            Else
                tempString = "----"
            End If

            Dim strDewpoint As String = ""

            Select Case strTCType
                Case "H"
                    Dim aTdC As Double
                    Dim aTwC As Double
                    Dim aTwF As Double
                    Dim aLam As Double
                    Dim aRH As Double

                    lblDPL.Text = "Dewpoint:"
                    ' The dewpoint uses a Magnus-type formula: the raw ambient value is taken as
                    ' Fahrenheit, (log10(RH)-2)/0.4343 approximates ln(RH/100), and 17.62 and
                    ' 243.12 are the Magnus constants. Example: 77 gives 25 C, and with RH 50 aLam
                    ' is about 0.950, so the dewpoint is about 13.9 C or 56.9 F. An RH of 0 makes
                    ' Log10 return negative infinity, so no finite dewpoint results.
                    aTdC = (decAmbValue - 32) / 1.8   ' dry bulb temp in deg C
                    aRH = decProcVal                      ' relative humidity
                    aLam = (Math.Log10(aRH) - 2) / 0.4343 + (17.62 * aTdC) / (243.12 + aTdC)
                    aTwC = 243.12 * aLam / (17.62 - aLam)
                    aTwF = aTwC * 1.8 + 32
                    ' Dewpoint based on configuration
                    If Me._ambientUnits Is Wireless.Units.Celsius Then
                        ' Output is Celsius only when the ambient units are exactly Celsius; every
                        ' other choice, None included, prints Fahrenheit.
                        strDewpoint = String.Format(str, aTwC, Wireless.Units.Celsius.ToString())
                    Else
                        strDewpoint = String.Format(str, aTwF, Wireless.Units.Fahrenheit.ToString())
                    End If
                Case "O"
                    lblDP.Text = "GALBEBEX"
                    strDewpoint = "----"
                Case Else
                    lblDPL.Text = "Source:"
                    strDewpoint = "----"
            End Select

            lblAmbient.Text = tempString
            ' Numeric codes 0 to 3 keep the source-scale text that FormatTCType put in lblDP, so
            ' the dewpoint text is written only for non-numeric codes.
            If Not IsNumeric(TCType) Then
                lblDP.Text = strDewpoint
            End If
        End Set
    End Property

    Public Property UnitCF() As String
        Get
            Return strCF
        End Get

        Set(ByVal value As String)
            strCF = value
            ' Re-running both setters with their stored readings redraws both labels in the new
            ' units. ProcessValue runs second, so its text replaces anything AmbValue wrote on
            ' lblProcess.
            AmbValue = decAmbValue
            ProcessValue = decProcVal
        End Set
    End Property

    Public Property Units() As String
        Get
            Return strProcUnits
        End Get

        Set(ByVal value As String)
            strProcUnits = value
            ' Same refresh order as UnitCF; strProcUnits shows up only in the format used when no
            ' device is attached.
            AmbValue = decAmbValue
            ProcessValue = decProcVal
        End Set
    End Property

    Public Property Signal() As Integer
        Get
            Return intSignal
        End Get

        Set(ByVal value As Integer)
            intSignal = value
            ' The value must lie within the progress bar's Minimum and Maximum, otherwise the
            ' ProgressBar setter throws and the percentage label is not updated.
            pgbSignal.Value = value
            lblSigPercent.Text = value & "%"
        End Set
    End Property

    Public Property Battery() As Integer
        Get
            Return intBattery
        End Get

        Set(ByVal value As Integer)
            intBattery = value

            ' Type V treats exactly 30000 as the weak condition and only toggles visibility. Every
            ' other type shows Good at 2950 or more and Low below that, so 2949 shows Low on
            ' coral.
            If TCType = "V" Then
                If value = 30000 Then
                    lblBatteryWeak.Visible = True
                Else
                    lblBatteryWeak.Visible = False
                End If
            Else
                If value >= 2950 Then
                    lblBatteryWeak.Text = "Good"
                    lblBatteryWeak.BackColor = Color.LimeGreen
                Else
                    lblBatteryWeak.Text = "Low"
                    lblBatteryWeak.BackColor = Color.Coral
                End If
            End If



        End Set
    End Property

    Public Property Counter() As Integer
        Get
            Return intCounter
        End Get

        Set(ByVal value As Integer)
            intCounter = value
        End Set
    End Property

    Public Property BlinkProc() As Boolean
        Get
            Return blnBlinkProc
        End Get

        Set(ByVal value As Boolean)
            blnBlinkProc = value

            ' Turning blinking off forces black text because the timer may have stopped on red or
            ' white.
            If blnBlinkProc Then
                tmrBlinkProc.Enabled = True
            Else
                tmrBlinkProc.Enabled = False
                lblProcess.ForeColor = Color.Black
            End If
        End Set
    End Property

    Public Property BlinkAmb() As Boolean
        Get
            Return blnBlinkAmb
        End Get

        Set(ByVal value As Boolean)
            blnBlinkAmb = value

            ' Stopping restores black text, since the last tick may have left the text red or in
            ' the back colour.
            If blnBlinkAmb Then
                tmrBlinkAmb.Enabled = True
            Else
                tmrBlinkAmb.Enabled = False
                lblAmbient.ForeColor = Color.Black
            End If
        End Set
    End Property

    Public Property ProcessUnits() As Wireless.Units
        Get
            Return Me._processUnits
        End Get
        Set(ByVal value As Wireless.Units)
            Me._processUnits = value
        End Set
    End Property

    Public Property AmbientUnits() As Wireless.Units
        Get
            Return Me._ambientUnits
        End Get
        Set(ByVal value As Wireless.Units)
            Me._ambientUnits = value
        End Set
    End Property

    Public Property LoggingProcessUnits() As Wireless.Units
        Get
            Return Me._loggingProcessUnits
        End Get
        Set(ByVal value As Wireless.Units)

            Me._loggingProcessUnits = value
        End Set
    End Property

    Public Property LoggingAmbientUnits() As Wireless.Units
        Get
            Return Me._loggingAmbientUnits
        End Get
        Set(ByVal value As Wireless.Units)

            Me._loggingAmbientUnits = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a device does not redraw anything; the next ProcessValue or AmbValue assignment
    ''' picks it up, and earlier unit choices are checked against it only on the process side.
    ''' </summary>
    Public Property DeviceType() As Wireless.IDevice
        Get
            Return Me._deviceType
        End Get
        Set(ByVal value As Wireless.IDevice)
            Me._deviceType = value

        End Set
    End Property

    Private Sub tmrBlinkProc_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrBlinkProc.Tick
        If lblProcess.ForeColor = Color.Red Then
            lblProcess.ForeColor = Color.White
        Else
            lblProcess.ForeColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Alternates red with the control's back colour, so the ambient text vanishes on every other
    ''' tick instead of turning white.
    ''' </summary>
    Private Sub tmrBlinkAmb_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrBlinkAmb.Tick
        If lblAmbient.ForeColor = Color.Red Then
            lblAmbient.ForeColor = Me.BackColor
        Else
            lblAmbient.ForeColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' One-shot end of the receive flash started by Blink_Rx: the panel colour is restored and the
    ''' timer stops, so each Blink_Rx call gives one flash.
    ''' </summary>
    Private Sub tmrBlinkRx_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrBlinkRx.Tick
        pnlRx.BackColor = Me.BackColor
        tmrBlinkRx.Stop()
    End Sub


    ''' <summary>
    ''' Works in two passes. The first sets which labels and the configure button are visible for
    ''' the type. The second sets the badge font, colours and text, reading intColorCode for the
    ''' standard-dependent letters.
    ''' </summary>
    Private Sub FormatTCType(ByVal CC As Integer)
        Static intReset As Object = 0

        If UCase(Command.Contains("TCC")) = True Then
            intReset += 1
        End If

        ' Codes not listed here, the empty code included, leave the visibility as it was.
        Select Case strTCType
            Case "A", "B", "C", "E", "J", "I", "K", "N", "P", "R", "S", "T", "p"
                lblAmbL.Visible = True
                lblAmbient.Visible = True
                lblDPL.Visible = False
                lblDP.Visible = False
                lblBatteryL.Visible = True
                lblBatteryWeak.Visible = True
                btnConfigure.Visible = True
            Case "H"
                lblAmbL.Visible = True
                lblAmbient.Visible = True
                lblDPL.Visible = True
                lblDP.Visible = True
                lblBatteryL.Visible = True
                lblBatteryWeak.Visible = True
                btnConfigure.Visible = True
            Case "O"
                lblAmbL.Visible = False
                lblAmbient.Visible = False
                lblDPL.Visible = True
                lblDP.Visible = True
                lblBatteryL.Visible = False
                lblBatteryWeak.Visible = False
                btnConfigure.Visible = True
            ' Codes 0 to 3 hide the ambient reading and the configure button and reuse the
            ' dewpoint labels as a source-scale line.
            Case "0" To "3"
                lblAmbL.Visible = False
                lblAmbient.Visible = False
                lblDPL.Visible = True
                lblDP.Visible = True
                lblBatteryL.Visible = True
                lblBatteryWeak.Visible = True
                btnConfigure.Visible = False
            Case "X"
                lblAmbL.Visible = True
                lblAmbient.Visible = True
                lblBatteryL.Visible = True
                lblBatteryWeak.Visible = True
                btnConfigure.Visible = True
            Case "V"
                lblAmbL.Visible = True
                lblAmbient.Visible = True
                lblBatteryL.Visible = False
                lblBatteryWeak.Visible = True
                btnConfigure.Visible = True
        End Select

        ' Single-letter badges keep this 24-point default; word badges such as pH, RH, Pt, IR and
        ' Px switch to smaller sizes below.
        lblTCType.Font = New Font("Microsoft Sans Serif", 24, FontStyle.Bold)
        Select Case strTCType
            Case "A"
                lblTCType.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
                lblTCType.BackColor = Color.White
                lblTCType.ForeColor = Color.Black
                lblTCType.Text = "pH"
            Case "B"
                lblTCType.BackColor = Color.DarkGray
                lblTCType.ForeColor = Color.White
                lblTCType.Text = strTCType
            Case "C"
                ' ANSI: red jacket, yellow wires (TC), yellow and red bands and lettering C designation (RTD), Mini Connector brown
                ' IEC:  brown jacket, brown wires (TC), white jacket, bands and lettering
                ' IE SS: red jacket, yellow wires (TC)
                ' JIS:  white jacket, yellow wires (TC), yellow and red bands and lettering C designation (RTD)
                If intColorCode = CC_ANSI Or intColorCode = CC_JAPAN Then
                    lblTCType.BackColor = Color.Red
                    lblTCType.ForeColor = Color.White
                Else
                    lblTCType.BackColor = Color.White
                    lblTCType.ForeColor = Color.Black
                End If
                lblTCType.Text = strTCType
            Case "E"
                lblTCType.BackColor = Color.MediumVioletRed
                lblTCType.ForeColor = Color.White
                lblTCType.Text = strTCType
            Case "J"
                ' ANSI: black jacket, white wires and lettering J designation (RTD), Mini Connector black
                ' IEC:  black jacket, black wires (TC), white jacket, bands and lettering
                ' IE SS: black jacket, white wires (TC)
                ' JIS:  yellow jacket, black wires (TC), black bands and lettering J designation (RTD), Mini Connector yellow-black
                If intColorCode = CC_JAPAN Then
                    lblTCType.BackColor = Color.Yellow
                    lblTCType.ForeColor = Color.Black
                Else
                    lblTCType.BackColor = Color.Black
                    lblTCType.ForeColor = Color.White
                End If
                lblTCType.Text = strTCType
            Case "K"
                ' ANSI: yellow jacket, yellow wires (TC), black bands and lettering K designation, Mini Connector yellow
                ' IEC:  brown jacket, brown wires (TC), green jacket, bands and lettering
                ' IE SS: yellow jacket, white wires (TC)
                ' JIS:  yel jacket, yel wires (TC), yel bands and lettering K designation (RTD)
                If intColorCode = CC_ANSI Then
                    lblTCType.BackColor = Color.Yellow
                    lblTCType.ForeColor = Color.Black
                ElseIf intColorCode = CC_IEC Then
                    lblTCType.BackColor = Color.Green
                    lblTCType.ForeColor = Color.White
                Else
                    lblTCType.BackColor = Color.Blue
                    lblTCType.ForeColor = Color.White
                End If
                lblTCType.Text = strTCType
            Case "N"
                ' ANSI: orange jacket, orange wires (TC), blue and orange bands and lettering N designation (RTD), Mini Connector orange
                ' IEC:  pink jacket, pink wires, white jacket, bands and lettering
                ' IE SS: orange jacket, white wires (TC)
                ' JIS:  white jacket, yellow wires (TC), Mini Connector yellow-orange
                If intColorCode = CC_ANSI Or intColorCode = CC_JAPAN Then
                    lblTCType.BackColor = Color.DarkOrange
                    lblTCType.ForeColor = Color.White
                Else
                    lblTCType.BackColor = Color.Pink
                    lblTCType.ForeColor = Color.Black
                End If

                lblTCType.Text = strTCType
            Case "R"
                'JIS LEAD(-): RED
                ' ANSI: green jacket, green wires (TC), black bands and lettering R designation (RTD)
                ' IEC:  orange jacket, orange wires (TC), white jacket, bands and lettering
                ' IE SS: green jacket, green wires (TC)
                ' JIS: black jacket, red wires (TC), red bands and lettering R designation (RTD)
                If intColorCode = CC_ANSI Then
                    lblTCType.BackColor = Color.Green
                    lblTCType.ForeColor = Color.White
                ElseIf intColorCode = CC_IEC Then
                    lblTCType.BackColor = Color.DarkOrange
                    lblTCType.ForeColor = Color.White
                Else
                    lblTCType.BackColor = Color.Black
                    lblTCType.ForeColor = Color.White
                End If

                lblTCType.Text = strTCType
            Case "S"
                'JIS: lead(-):, black
                ' ANSI: green jacket, green wires (TC), black bands and lettering S designation (RTD)
                ' IEC:  orange jacket, orange wires (TC), white jacket, bands and lettering
                ' IE SS: green jacket, green wires (TC)
                ' JIS:  red jacket, yellow wires (TC), yel and red bands and lettering S designation (RTD)
                If intColorCode = CC_ANSI Then
                    lblTCType.BackColor = Color.Green
                    lblTCType.ForeColor = Color.White
                ElseIf intColorCode = CC_IEC Then
                    lblTCType.BackColor = Color.DarkOrange
                    lblTCType.ForeColor = Color.White
                Else
                    lblTCType.BackColor = Color.Black
                    lblTCType.ForeColor = Color.White
                End If

                lblTCType.Text = strTCType
            Case "T"
                ' JIS LEAD(-): WHITE
                ' ANSI: blue jacket, blue wires (TC), blue bands and lettering T designation (RTD), Mini Connector blue
                ' IEC:  brown jacket, brown wires (TC), white jacket, bands and lettering
                ' IE SS: brown jacket, white wires (TC)
                ' JIS:  brn jacket, brn wires (TC), brn bands and lettering T designation (RTD)


                If intColorCode = CC_IEC Or intColorCode = CC_JAPAN Then
                    lblTCType.BackColor = Color.Peru
                    lblTCType.ForeColor = Color.White
                Else
                    lblTCType.BackColor = Color.Blue
                    lblTCType.ForeColor = Color.White
                End If

                lblTCType.Text = strTCType
            Case "O"
                lblTCType.Font = New Font("Microsoft Sans Serif", 16, FontStyle.Bold)
                lblTCType.BackColor = Color.White
                lblTCType.ForeColor = Color.Black
                lblTCType.Text = "IR"
                lblDP.Text = "GALBEBEX"
            Case "P", "p"
                lblTCType.Font = New Font("Microsoft Sans Serif", 16, FontStyle.Bold)
                lblTCType.BackColor = Color.White
                lblTCType.ForeColor = Color.Black
                lblTCType.Text = "Pt"
            Case "I"
                lblTCType.Font = New Font("Microsoft Sans Serif", 16, FontStyle.Bold)
                lblTCType.BackColor = Color.White
                lblTCType.ForeColor = Color.Black
                lblTCType.Text = "IR"
            Case "H"
                lblTCType.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
                lblTCType.BackColor = Color.White
                lblTCType.ForeColor = Color.Black
                lblTCType.Text = "RH"
            ' The digit selects the source scale: "2" gives index 2, "0-10 Volts". The range test
            ' compares strings, which works because the TCType setter keeps at most one character.
            Case "0" To "3"
                Dim PCScale() As String = New String() {"0-1 Volt", "0-5 Volts", "0-10 Volts", "4-20 mA"}
                lblTCType.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
                lblTCType.BackColor = Color.LightBlue
                lblTCType.ForeColor = Color.Black
                lblTCType.Text = "Pc"
                lblDP.AutoSize = True
                lblDPL.Text = "Source:"
                lblDP.Text = PCScale(CInt(Val(TCType)))
            Case TCTYPE_DPG409
                lblTCType.Font = New Font("Microsoft Sans Serif", 14, FontStyle.Bold)
                lblTCType.BackColor = Color.Red
                lblTCType.ForeColor = Color.Yellow
                lblTCType.Text = "Px"

            Case "V"
                lblTCType.Font = New Font("Microsoft Sans Serif", 16, FontStyle.Bold)
                lblTCType.BackColor = Color.White
                lblTCType.ForeColor = Color.Black
                lblTCType.Text = "V"
            ' Unknown or empty codes blend the badge into the control; only the colours change
            ' here.
            Case Else
                lblTCType.BackColor = Me.BackColor
                lblTCType.ForeColor = Me.ForeColor
        End Select

    End Sub

    ''' <summary>
    ''' Lights the receive panel and arms tmrBlinkRx for 500 ms; the tick handler puts the colour
    ''' back.
    ''' </summary>
    Public Sub Blink_Rx()
        pnlRx.BackColor = Color.Lime
        tmrBlinkRx.Interval = 500
        tmrBlinkRx.Enabled = True
        tmrBlinkRx.Start()
    End Sub

    ''' <summary>
    ''' Values are zeroed through their setters so the labels redraw. Active is set to False last so
    ''' the tile ends blank and the next TCType assignment re-activates and re-formats it.
    ''' </summary>
    Public Sub Reset()
        TCType = ""
        ProcessValue = 0
        AmbValue = 0
        Battery = 0
        Signal = 0
        Counter = 0
        tmrBlinkProc.Enabled = False
        tmrBlinkAmb.Enabled = False
        Active = False

    End Sub

    ''' <summary>
    ''' Maps the tile's address through frmMain.get_psn and opens configuration for the result; the
    ''' button is visible only for the types FormatTCType enables it for.
    ''' </summary>
    Private Sub btnConfigure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfigure.Click
        Dim intTCC As Integer

        intTCC = frmMain.get_psn(Address)
        frmMain.Configure_TCC(intTCC)
    End Sub
End Class
End Namespace
