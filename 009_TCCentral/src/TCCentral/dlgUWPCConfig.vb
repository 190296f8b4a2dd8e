Namespace TCCentral
''' <summary>
''' Scaling of a process-input channel (transmitter types 0 to 3). The signal source and the
''' scale low/high give the slope sm and offset sb that turn the input signal into the chosen
''' units: value = sm * signal + sb.
''' </summary>
Public Class dlgUWPCConfig

    ' Input range of each signal source (volts, or milliamps for 4-20 mA), in cboSource order.
    Private ReadOnly InLow() As Decimal = {0D, 0D, 0D, 4D}
    ''' <summary>
    ''' Upper ends matching InLow by index, so cboSource index 3 is 4 to 20 mA; InUnits names the
    ''' signal in the transfer label.
    ''' </summary>
    Private ReadOnly InHigh() As Decimal = {1D, 5D, 10D, 20D}
    Private ReadOnly InUnits() As String = {"V", "V", "V", "mA"}
    ''' <summary>
    ''' Stays False while Load fills the controls, so the change handlers they fire skip
    ''' UpdateXferFunction until every value is in place.
    ''' </summary>
    Private FormLoaded As Boolean = False

    ''' <summary>
    ''' Recomputed by UpdateXferFunction and copied into TD(EditChannel) as sm and sb on OK.
    ''' </summary>
    Public Slope As Decimal
    Public Offset As Decimal

    Private Sub dlgUWPCConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoaded = False
        Me.Text = "Process Input - Channel " & Format(EditChannel + 1)
        With TD(EditChannel)
            cboSource.SelectedIndex = Math.Min(Math.Max(.cboSourceIdx, 0), cboSource.Items.Count - 1)
            cboUnits.SelectedIndex = Math.Min(Math.Max(.cboUnitIndex, 0), cboUnits.Items.Count - 1)
            txtCustomUnits.Text = .CustomUnits
            chkCustomUnits.Checked = .chkCustomUnits
            ' Scale low is set before scale high: its handler may push scale high to low + 1, and
            ' the next line then restores the stored high.
            updnSL.Value = .ScaleLow
            updnSH.Value = .ScaleHigh
            ' A stored decimal count above the spinner's maximum is cut to that maximum.
            updnDPlaces.Value = Math.Min(.ScaleDPlaces, updnDPlaces.Maximum)
            rbScientific.Checked = .XferScientific
            rbStandard.Checked = Not .XferScientific
            updnXferDPlaces.Value = Math.Min(.XferDPlaces, updnXferDPlaces.Maximum)
        End With
        txtCustomUnits.Enabled = chkCustomUnits.Checked
        cboUnits.Enabled = Not chkCustomUnits.Checked
        ' Only now is the transfer line computed, once, from the complete set of loaded values.
        FormLoaded = True
        UpdateXferFunction()
    End Sub

    Private Function UnitsText() As String
        If chkCustomUnits.Checked Then
            Return txtCustomUnits.Text
        End If
        Return CStr(cboUnits.SelectedItem)
    End Function

    ''' <summary>
    ''' Slope and offset of the straight line through (low input, scale low) and (high input,
    ''' scale high).
    ''' </summary>
    Private Sub UpdateXferFunction()
        If Not FormLoaded Then Exit Sub
        Dim i As Integer = cboSource.SelectedIndex
        Dim fmt As String = If(rbScientific.Checked, "E", "F") & CInt(updnXferDPlaces.Value).ToString
        ' Two-point line: source index 3 (4 to 20 mA) with scale 0 to 100 gives slope 100 / 16 =
        ' 6.25 and offset 0 - 6.25 * 4 = -25; source index 0 (0 to 1 V) gives slope 100 and offset
        ' 0.
        Slope = (updnSH.Value - updnSL.Value) / (InHigh(i) - InLow(i))
        Offset = updnSL.Value - Slope * InLow(i)
        lblSLUnits.Text = UnitsText()
        lblSHUnits.Text = UnitsText()
        lblXfer.Text = String.Format("{0} = {1} x {2} + {3}", UnitsText(), Slope.ToString(fmt), InUnits(i), Offset.ToString(fmt))
    End Sub

    ''' <summary>
    ''' rbStandard needs no entry: checking it unchecks rbScientific, whose CheckedChanged is
    ''' listed. Scale low and the custom check box have their own handlers.
    ''' </summary>
    Private Sub Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSource.SelectedIndexChanged, cboUnits.SelectedIndexChanged, txtCustomUnits.TextChanged, updnSH.ValueChanged, rbScientific.CheckedChanged, updnXferDPlaces.ValueChanged
        UpdateXferFunction()
    End Sub

    Private Sub updnSL_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnSL.ValueChanged
        ' As in the receiver dialog, scale high is kept above scale low.
        If updnSH.Value <= updnSL.Value Then
            updnSH.Value = updnSL.Value + 1
        End If
        UpdateXferFunction()
    End Sub

    Private Sub chkCustomUnits_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCustomUnits.CheckedChanged
        txtCustomUnits.Enabled = chkCustomUnits.Checked
        cboUnits.Enabled = Not chkCustomUnits.Checked
        UpdateXferFunction()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Recomputed before saving so sm and sb match the controls as they stand now.
        UpdateXferFunction()
        With TD(EditChannel)
            .cboSourceIdx = cboSource.SelectedIndex
            .SigSource = CStr(cboSource.SelectedItem)
            .cboUnitIndex = cboUnits.SelectedIndex
            .SelectUnits = CStr(cboUnits.SelectedItem)
            .CustomUnits = txtCustomUnits.Text
            .chkCustomUnits = chkCustomUnits.Checked
            ' strCF and Units both get the active units text, custom or from the list.
            .strCF = UnitsText()
            .Units = .strCF
            .ScaleLow = updnSL.Value
            .ScaleHigh = updnSH.Value
            .sm = Slope
            .sb = Offset
            .ScaleDPlaces = updnDPlaces.Value
            .XferScientific = rbScientific.Checked
            .XferDPlaces = updnXferDPlaces.Value
        End With
        ' The format and decimal choices also go to user settings, apart from the channel record.
        My.Settings.btnStandardChecked = rbStandard.Checked
        My.Settings.XferDecPlaces = updnXferDPlaces.Value
        My.Settings.ScaleDecPlaces = updnDPlaces.Value
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' TD(EditChannel) and the settings are left unchanged.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
