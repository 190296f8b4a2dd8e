Namespace TCCentral
Partial Class dlgRec4
    Inherits System.Windows.Forms.Form

    Friend WithEvents rbScientific3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbStandard3 As System.Windows.Forms.RadioButton
    Friend WithEvents updnDecPlacesXfer3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents lblUnit2VMA3 As System.Windows.Forms.Label
    Friend WithEvents lblVMA2Unit3 As System.Windows.Forms.Label
    Friend WithEvents grpCalculator3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtUnit2VMA3 As System.Windows.Forms.TextBox
    Friend WithEvents txtVMA2Unit3 As System.Windows.Forms.TextBox
    Friend WithEvents lblUnit2VMAResult3 As System.Windows.Forms.Label
    Friend WithEvents lblVMA2UnitResult3 As System.Windows.Forms.Label
    Friend WithEvents gbOptions3 As System.Windows.Forms.GroupBox
    Friend WithEvents grpAlarm3 As System.Windows.Forms.GroupBox
    Friend WithEvents cboActivationMode3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents updnAlarmDB3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnAlarmSP3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents grpProcUnits3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtUnits3 As System.Windows.Forms.TextBox
    Friend WithEvents chkCustomUnits3 As System.Windows.Forms.CheckBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents cboUnits3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents updnTimeOut3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents updnAddress3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents pnlTab4 As System.Windows.Forms.Panel
    Friend WithEvents grpScale4 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlScaleTC4 As System.Windows.Forms.Panel
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents pnlScaleB4 As System.Windows.Forms.Panel
    Friend WithEvents updnDecPlaces4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSLL4 As System.Windows.Forms.Label
    Friend WithEvents updnSH4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSHL4 As System.Windows.Forms.Label
    Friend WithEvents updnSL4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblDecPlacesL4 As System.Windows.Forms.Label
    Friend WithEvents lblSHUnits4 As System.Windows.Forms.Label
    Friend WithEvents lblSLUnits4 As System.Windows.Forms.Label
    Friend WithEvents grpXferFunctions4 As System.Windows.Forms.GroupBox
    Friend WithEvents rbScientific4 As System.Windows.Forms.RadioButton
    Friend WithEvents rbStandard4 As System.Windows.Forms.RadioButton
    Friend WithEvents updnDecPlacesXfer4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents lblUnit2VMA4 As System.Windows.Forms.Label
    Friend WithEvents lblVMA2Unit4 As System.Windows.Forms.Label
    Friend WithEvents grpCalculator4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtUnit2VMA4 As System.Windows.Forms.TextBox
    Friend WithEvents txtVMA2Unit4 As System.Windows.Forms.TextBox
    Friend WithEvents lblUnit2VMAResult4 As System.Windows.Forms.Label
    Friend WithEvents lblVMA2UnitResult4 As System.Windows.Forms.Label
    Friend WithEvents gbOptions4 As System.Windows.Forms.GroupBox
    Friend WithEvents grpAlarm4 As System.Windows.Forms.GroupBox
    Friend WithEvents cboActivationMode4 As System.Windows.Forms.ComboBox
End Class
End Namespace
