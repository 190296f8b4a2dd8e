Namespace TCCentral
Partial Class dlgRec4
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents updnAlarmDB4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnAlarmSP4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents grpProcUnits4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtUnits4 As System.Windows.Forms.TextBox
    Friend WithEvents chkCustomUnits4 As System.Windows.Forms.CheckBox
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents cboUnits4 As System.Windows.Forms.ComboBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents updnTimeOut4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents updnAddress4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents pnlScaleTC2 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkMasterRemoteChannel1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkMasterRemoteChannel2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkMasterRemoteChannel3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkMasterRemoteChannel4 As System.Windows.Forms.CheckBox
    Friend WithEvents grpRFSettings As System.Windows.Forms.GroupBox
    Friend WithEvents updnRFAddress As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnPanId As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnChannel As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAddressL As System.Windows.Forms.Label
    Friend WithEvents lblWarningL As System.Windows.Forms.Label
    Friend WithEvents lblChannelL As System.Windows.Forms.Label
    Friend WithEvents lblPanIdL As System.Windows.Forms.Label
    Friend WithEvents pnlTcOs3 As System.Windows.Forms.Panel
    Friend WithEvents rbFTc3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbCTc3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents updnTCOS3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents pnlTcOs4 As System.Windows.Forms.Panel
    Friend WithEvents rbFTc4 As System.Windows.Forms.RadioButton
    Friend WithEvents rbCTc4 As System.Windows.Forms.RadioButton
    Friend WithEvents lblTc1L As System.Windows.Forms.Label
    Friend WithEvents lblTc2L As System.Windows.Forms.Label
    Friend WithEvents updnTCOS4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents pnlTcOs1 As System.Windows.Forms.Panel
    Friend WithEvents rbFTc1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbCTc1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents updnTCOS1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents pnlTcOs2 As System.Windows.Forms.Panel
    Friend WithEvents rbFTc2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbCTc2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents updnTCOS2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents updnAlarmDecPlaces1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnAlarmDecPlaces4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents updnAlarmDecPlaces2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
End Class
End Namespace
