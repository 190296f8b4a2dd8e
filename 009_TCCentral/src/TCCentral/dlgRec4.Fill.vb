Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace TCCentral
Partial Public Class dlgRec4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The per-channel arrays are sized before InitializeComponent, because the designer's
    ''' rbStandard1.Checked = True and txtVMA2Unit1.Text = "0" already run their handlers.
    ''' </summary>
    Public Sub New()
        ' Upper bound 3 gives four slots, index 0 to 3 for channels 1 to 4; m, b, m1 and b1 hold
        ' each channel's transfer-line coefficients.
        ReDim Notation(3)
        ReDim DPlacesX(3)
        ReDim m(3)
        ReDim b(3)
        ReDim m1(3)
        ReDim b1(3)
        InitializeComponent()
        ' Mono draws no text in a right-aligned NumericUpDown: there they show left-aligned.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then AlignUpDownsLeft(Me)
    End Sub

    ''' <summary>
    ''' Recurses through every child, so spin boxes nested in panels, group boxes or tab pages are
    ''' reached too.
    ''' </summary>
    Private Sub AlignUpDownsLeft(ByVal parent As Control)
        For Each c As Control In parent.Controls
            If TypeOf c Is NumericUpDown Then CType(c, NumericUpDown).TextAlign = HorizontalAlignment.Left
            AlignUpDownsLeft(c)
        Next
    End Sub

    ''' <summary>
    ''' Selects the list item of Rec4Chan(ch).ProcUnits; a receiver may drop the degree sign, so
    ''' "F" selects "°F". Units not in the list become custom units.
    ''' </summary>
    Private Sub FillCboUnits(ByVal ch As Integer)
        Dim cboUnits() As ComboBox = New ComboBox(3) {cboUnits1, cboUnits2, cboUnits3, cboUnits4}
        Dim chkUnits() As CheckBox = New CheckBox(3) {chkCustomUnits1, chkCustomUnits2, chkCustomUnits3, chkCustomUnits4}
        Dim txtUnits() As TextBox = New TextBox(3) {txtUnits1, txtUnits2, txtUnits3, txtUnits4}
        Dim idx As Integer = -1
        Dim i As Integer

        ' The first match wins; an item matches exactly or once its degree sign is removed.
        For i = 0 To cboUnits(ch).Items.Count - 1
            If cboUnits(ch).Items(i).ToString = Rec4Chan(ch).ProcUnits Or cboUnits(ch).Items(i).ToString.Replace("°", "") = Rec4Chan(ch).ProcUnits Then
                idx = i
                Exit For
            End If
        Next i
        txtUnits(ch).Text = Rec4Chan(ch).ProcUnits
        ' No match leaves idx at -1, which checks custom units; the list still selects item 0
        ' because the index is clamped, so stored "psi" with no such item shows custom "psi".
        chkUnits(ch).Checked = (idx < 0)
        cboUnits(ch).SelectedIndex = Math.Max(idx, 0)
    End Sub

    ''' <summary>
    ''' Rec4Chan(ch) into the channel's controls, the reverse of OK_Button_Click.
    ''' </summary>
    Private Sub FillControls(ByVal ch As Integer)
        Dim updnAddr() As NumericUpDown = New NumericUpDown(3) {updnAddress1, updnAddress2, updnAddress3, updnAddress4}
        Dim chkUnits() As CheckBox = New CheckBox(3) {chkCustomUnits1, chkCustomUnits2, chkCustomUnits3, chkCustomUnits4}
        Dim cboOutput() As ComboBox = New ComboBox(3) {cboOutput1, cboOutput2, cboOutput3, cboOutput4}
        Dim updnASp() As NumericUpDown = New NumericUpDown(3) {updnAlarmSP1, updnAlarmSP2, updnAlarmSP3, updnAlarmSP4}
        Dim cboAMode() As ComboBox = New ComboBox(3) {cboActivationMode1, cboActivationMode2, cboActivationMode3, cboActivationMode4}
        Dim updnADB() As NumericUpDown = New NumericUpDown(3) {updnAlarmDB1, updnAlarmDB2, updnAlarmDB3, updnAlarmDB4}
        Dim updnADec() As NumericUpDown = New NumericUpDown(3) {updnAlarmDecPlaces1, updnAlarmDecPlaces2, updnAlarmDecPlaces3, updnAlarmDecPlaces4}
        Dim updnCto() As NumericUpDown = New NumericUpDown(3) {updnTimeOut1, updnTimeOut2, updnTimeOut3, updnTimeOut4}
        Dim updnDec() As NumericUpDown = New NumericUpDown(3) {updnDecPlaces1, updnDecPlaces2, updnDecPlaces3, updnDecPlaces4}
        Dim updnSl() As NumericUpDown = New NumericUpDown(3) {updnSL1, updnSL2, updnSL3, updnSL4}
        Dim updnSh() As NumericUpDown = New NumericUpDown(3) {updnSH1, updnSH2, updnSH3, updnSH4}
        Dim chkRem() As CheckBox = New CheckBox(3) {chkMasterRemoteChannel1, chkMasterRemoteChannel2, chkMasterRemoteChannel3, chkMasterRemoteChannel4}
        Dim pnlTcOs() As Panel = New Panel(3) {pnlTcOs1, pnlTcOs2, pnlTcOs3, pnlTcOs4}
        Dim rbCTc() As RadioButton = New RadioButton(3) {rbCTc1, rbCTc2, rbCTc3, rbCTc4}
        Dim updnTCOs() As NumericUpDown = New NumericUpDown(3) {updnTCOS1, updnTCOS2, updnTCOS3, updnTCOS4}
        ' The offset unit choice comes from user settings, not Rec4Chan; OK_Button_Click writes it
        ' back.
        Dim TcOsDegC() As Boolean = New Boolean(3) {My.Settings.TcOsDegC1, My.Settings.TcOsDegC2, My.Settings.TcOsDegC3, My.Settings.TcOsDegC4}

        With Rec4Chan(ch)
            SetUpDn(updnAddr(ch), .Addr)
            ' 32000 with mode 1 is how OK_Button_Click stores "Disabled".
            If .AValue = 32000 Then
                cboAMode(ch).SelectedIndex = 2
                updnASp(ch).Value = updnASp(ch).Minimum
                updnASp(ch).Enabled = False
                updnADB(ch).Enabled = False
                ' With the setpoint disabled, only the deadband's decimals set the alarm decimal
                ' places.
                updnADec(ch).Value = Math.Min(DecPlaces(.ADB), updnADec(ch).Maximum)
            Else
                ' Stored modes below 0 become 0 and above 1 become 1, because index 2 is the
                ' disabled case handled above.
                cboAMode(ch).SelectedIndex = Math.Min(Math.Max(.AMode, 0), 1)
                ' The larger decimal count of setpoint and deadband, capped by the spinner: 12.5
                ' and 0.25 give 2.
                updnADec(ch).Value = Math.Min(Math.Max(DecPlaces(.AValue), DecPlaces(.ADB)), updnADec(ch).Maximum)
                SetUpDn(updnASp(ch), .AValue)
            End If
            SetUpDn(updnADB(ch), .ADB)
            chkRem(ch).Checked = (.ARemote = 1)
            SetUpDn(updnCto(ch), .Cto)

            ' Same rule for the scale: ScaleLow 0 and ScaleHigh 100.5 give 1.
            updnDec(ch).Value = Math.Min(Math.Max(DecPlaces(.ScaleLow), DecPlaces(.ScaleHigh)), updnDec(ch).Maximum)
            SetUpDn(updnSl(ch), .ScaleLow)
            SetUpDn(updnSh(ch), .ScaleHigh)

            pnlTcOs(ch).Visible = (Receiver.Firmware >= "091210")
            rbCTc(ch).Checked = TcOsDegC(ch)
            SetUpDn(updnTCOs(ch), .TcOffset)

            cboOutput(ch).Enabled = (Receiver.Firmware >= "110607")
            ' OutputAmbient False selects index 0 and True index 1, the mapping OK_Button_Click
            ' reverses.
            cboOutput(ch).SelectedIndex = IIf(.OutputAmbient, 1, 0)
        End With

        ' Reads the check box FillCboUnits set, so that call must come first for the channel, as
        ' in dlgRec4_Load.
        UpdateUnitBoxes(ch, chkUnits(ch).Checked)
    End Sub

    Private Sub SetUpDn(ByVal updn As NumericUpDown, ByVal Value As Decimal)
        ' NumericUpDown.Value throws outside Minimum to Maximum, so the value is clamped first:
        ' with range 0 to 100, 150 becomes 100.
        updn.Value = Math.Min(Math.Max(Value, updn.Minimum), updn.Maximum)
    End Sub

    Private Function DecPlaces(ByVal Value As Decimal) As Integer
        ' Invariant culture makes the separator a period, and a Decimal keeps its trailing zeros
        ' in text, so they are trimmed below; whole numbers return 0 before any trimming.
        Dim s As String = Value.ToString(CultureInfo.InvariantCulture)
        If Not s.Contains(".") Then Return 0
        ' Digits after the period once trailing zeros go: 12.50 gives "12.5", length 4 minus index
        ' 2 minus 1, so 1.
        Return s.TrimEnd("0"c).Length - s.IndexOf(".") - 1
    End Function

    ''' <summary>
    ''' Receiver.Output names the analog range, e.g. "4-20mA" or "0-10V"; 4-20 mA, the designer's
    ''' labels, when it names none.
    ''' </summary>
    Private Sub GetOutputRange(ByRef Low As Decimal, ByRef High As Decimal, ByRef VMA As String)
        ' Concatenating "" turns Nothing into an empty string. Two numbers joined by a dash and
        ' followed by mA or V, in any letter case, are captured: "0-10V" gives 0, 10 and "V".
        Dim mt As Match = Regex.Match(Receiver.Output & "", "(-?[0-9.]+)\s*-\s*(-?[0-9.]+)\s*(mA|V)", RegexOptions.IgnoreCase)
        If mt.Success Then
            Low = CDec(Val(mt.Groups(1).Value))
            High = CDec(Val(mt.Groups(2).Value))
            VMA = mt.Groups(3).Value
        Else
            ' An output naming no such range, such as "TC-K", lands here.
            Low = 4
            High = 20
            VMA = "mA"
        End If
    End Sub

    ''' <summary>
    ''' Scale low/high map to the output range: units = m * output + b and output = m1 * units + b1.
    ''' </summary>
    Private Sub UpdateXferFunctions(ByVal ch As Integer)
        Dim updnSl() As NumericUpDown = New NumericUpDown(3) {updnSL1, updnSL2, updnSL3, updnSL4}
        Dim updnSh() As NumericUpDown = New NumericUpDown(3) {updnSH1, updnSH2, updnSH3, updnSH4}
        Dim updnDecX() As NumericUpDown = New NumericUpDown(3) {updnDecPlacesXfer1, updnDecPlacesXfer2, updnDecPlacesXfer3, updnDecPlacesXfer4}
        Dim lblSLL() As Label = New Label(3) {lblSLL1, lblSLL2, lblSLL3, lblSLL4}
        Dim lblSHL() As Label = New Label(3) {lblSHL1, lblSHL2, lblSHL3, lblSHL4}
        Dim lblSLU() As Label = New Label(3) {lblSLUnits1, lblSLUnits2, lblSLUnits3, lblSLUnits4}
        Dim lblV2U() As Label = New Label(3) {lblVMA2Unit1, lblVMA2Unit2, lblVMA2Unit3, lblVMA2Unit4}
        Dim lblU2V() As Label = New Label(3) {lblUnit2VMA1, lblUnit2VMA2, lblUnit2VMA3, lblUnit2VMA4}
        Dim Low, High As Decimal
        Dim VMA As String = ""
        Dim fmt As String

        GetOutputRange(Low, High, VMA)
        lblSLL(ch).Text = Low.ToString & VMA & " ="
        lblSHL(ch).Text = High.ToString & VMA & " ="

        DPlacesX(ch) = CInt(updnDecX(ch).Value)
        ' The two lines are inverses through the same two points. With 4 to 20 mA and scale 0 to
        ' 100: m = 100 / 16 = 6.25, b = 0 - 6.25 * 4 = -25, m1 = 0.16, b1 = 4.
        m(ch) = (updnSh(ch).Value - updnSl(ch).Value) / (High - Low)
        b(ch) = updnSl(ch).Value - m(ch) * Low
        m1(ch) = (High - Low) / (updnSh(ch).Value - updnSl(ch).Value)
        b1(ch) = Low - m1(ch) * updnSl(ch).Value

        ' Notation(ch) joined with the decimal count gives a .NET format string, such as "F2" when
        ' Notation holds "F".
        fmt = Notation(ch) & DPlacesX(ch).ToString
        ' The sign of b becomes the operator and its absolute value follows, so b = -25 with F2
        ' shows "- 25.00".
        lblV2U(ch).Text = lblSLU(ch).Text & " = " & m(ch).ToString(fmt) & " x " & VMA & IIf(b(ch) < 0, " - ", " + ") & Math.Abs(b(ch)).ToString(fmt)
        lblU2V(ch).Text = VMA & " = " & m1(ch).ToString(fmt) & " x " & lblSLU(ch).Text & IIf(b1(ch) < 0, " - ", " + ") & Math.Abs(b1(ch)).ToString(fmt)

        ' The calculator reads the coefficients and DPlacesX just stored, so it must run after
        ' them.
        UpdateCalculator(ch)
    End Sub

    ''' <summary>
    ''' Custom units take the text box, otherwise the list; the scale unit labels follow.
    ''' </summary>
    Private Sub UpdateUnitBoxes(ByVal ch As Integer, ByVal custom As Boolean)
        Dim cboUnits() As ComboBox = New ComboBox(3) {cboUnits1, cboUnits2, cboUnits3, cboUnits4}
        Dim txtUnits() As TextBox = New TextBox(3) {txtUnits1, txtUnits2, txtUnits3, txtUnits4}
        Dim lblSLU() As Label = New Label(3) {lblSLUnits1, lblSLUnits2, lblSLUnits3, lblSLUnits4}
        Dim lblSHU() As Label = New Label(3) {lblSHUnits1, lblSHUnits2, lblSHUnits3, lblSHUnits4}

        txtUnits(ch).Enabled = custom
        cboUnits(ch).Enabled = Not custom
        If custom Then
            lblSLU(ch).Text = txtUnits(ch).Text
        Else
            ' Concatenating "" turns no selection into an empty label.
            lblSLU(ch).Text = cboUnits(ch).SelectedItem & ""
        End If
        ' The high label mirrors the low one, whose text UpdateXferFunctions uses to name the
        ' units.
        lblSHU(ch).Text = lblSLU(ch).Text
    End Sub

    ''' <summary>
    ''' Output value to units and units to output value with the channel's m, b and m1, b1.
    ''' </summary>
    Private Sub UpdateCalculator(ByVal ch As Integer)
        Dim txtV2U() As TextBox = New TextBox(3) {txtVMA2Unit1, txtVMA2Unit2, txtVMA2Unit3, txtVMA2Unit4}
        Dim txtU2V() As TextBox = New TextBox(3) {txtUnit2VMA1, txtUnit2VMA2, txtUnit2VMA3, txtUnit2VMA4}
        Dim lblV2UR() As Label = New Label(3) {lblVMA2UnitResult1, lblVMA2UnitResult2, lblVMA2UnitResult3, lblVMA2UnitResult4}
        Dim lblU2VR() As Label = New Label(3) {lblUnit2VMAResult1, lblUnit2VMAResult2, lblUnit2VMAResult3, lblUnit2VMAResult4}
        Dim lblSLU() As Label = New Label(3) {lblSLUnits1, lblSLUnits2, lblSLUnits3, lblSLUnits4}
        Dim Low, High As Decimal
        Dim VMA As String = ""
        Dim fmt As String = Notation(ch) & DPlacesX(ch).ToString

        GetOutputRange(Low, High, VMA)
        ' Val turns blank or non-numeric input into 0, giving just b. With m = 6.25 and b = -25,
        ' an entry of 12 gives 6.25 * 12 - 25 = 50.
        lblV2UR(ch).Text = VMA & " = " & (m(ch) * CDec(Val(txtV2U(ch).Text)) + b(ch)).ToString(fmt) & " " & lblSLU(ch).Text
        ' Reverse direction: with m1 = 0.16 and b1 = 4, an entry of 50 gives 0.16 * 50 + 4 = 12.
        lblU2VR(ch).Text = lblSLU(ch).Text & " = " & (m1(ch) * CDec(Val(txtU2V(ch).Text)) + b1(ch)).ToString(fmt) & " " & VMA
    End Sub

End Class
End Namespace
