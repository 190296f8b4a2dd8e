Namespace TCCentral
Partial Class dlgRec4
	Inherits System.Windows.Forms.Form

    Friend WithEvents cboUnits1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents updnTimeOut1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents updnAddress1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents pnlTab2 As System.Windows.Forms.Panel
    Friend WithEvents grpScale2 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlScaleB2 As System.Windows.Forms.Panel
    Friend WithEvents updnDecPlaces2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSLL2 As System.Windows.Forms.Label
    Friend WithEvents updnSH2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSHL2 As System.Windows.Forms.Label
    Friend WithEvents updnSL2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblDecPlacesL2 As System.Windows.Forms.Label
    Friend WithEvents lblSHUnits2 As System.Windows.Forms.Label
    Friend WithEvents lblSLUnits2 As System.Windows.Forms.Label
    Friend WithEvents grpXferFunctions2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbScientific2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbStandard2 As System.Windows.Forms.RadioButton
    Friend WithEvents updnDecPlacesXfer2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblUnit2VMA2 As System.Windows.Forms.Label
    Friend WithEvents lblVMA2Unit2 As System.Windows.Forms.Label
    Friend WithEvents grpCalculator2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtUnit2VMA2 As System.Windows.Forms.TextBox
    Friend WithEvents txtVMA2Unit2 As System.Windows.Forms.TextBox
    Friend WithEvents lblUnit2VMAResult2 As System.Windows.Forms.Label
    Friend WithEvents lblVMA2UnitResult2 As System.Windows.Forms.Label
    Friend WithEvents gbOptions2 As System.Windows.Forms.GroupBox
    Friend WithEvents grpAlarm2 As System.Windows.Forms.GroupBox
    Friend WithEvents cboActivationMode2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents updnAlarmDB2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnAlarmSP2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents grpProcUnits2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtUnits2 As System.Windows.Forms.TextBox
    Friend WithEvents chkCustomUnits2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents cboUnits2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents updnTimeOut2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents updnAddress2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents pnlTab3 As System.Windows.Forms.Panel
    Friend WithEvents grpScale3 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlScaleTC3 As System.Windows.Forms.Panel
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents pnlScaleB3 As System.Windows.Forms.Panel
    Friend WithEvents updnDecPlaces3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSLL3 As System.Windows.Forms.Label
    Friend WithEvents updnSH3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSHL3 As System.Windows.Forms.Label
    Friend WithEvents updnSL3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblDecPlacesL3 As System.Windows.Forms.Label
    Friend WithEvents lblSHUnits3 As System.Windows.Forms.Label
    Friend WithEvents lblSLUnits3 As System.Windows.Forms.Label
    Friend WithEvents grpXferFunctions3 As System.Windows.Forms.GroupBox
End Class
End Namespace
