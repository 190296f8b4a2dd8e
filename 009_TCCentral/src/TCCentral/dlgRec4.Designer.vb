Namespace TCCentral
Partial Class dlgRec4
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblPeldenor = New System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.btnCopy = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.OK_Button = New System.Windows.Forms.Button
        Me.grpPropertiesA = New System.Windows.Forms.GroupBox
        Me.lblRemoteActivate = New System.Windows.Forms.Label
        Me.lblRemoteAlarm = New System.Windows.Forms.Label
        Me.lblAnalogOutput = New System.Windows.Forms.Label
        Me.lblHardware = New System.Windows.Forms.Label
        Me.lblFirmware = New System.Windows.Forms.Label
        Me.lblModelNumber = New System.Windows.Forms.Label
        Me.lblRemoteActivateL = New System.Windows.Forms.Label
        Me.lblRemoteAlarmL = New System.Windows.Forms.Label
        Me.lblAnalogOutputL = New System.Windows.Forms.Label
        Me.lblModelNumberL = New System.Windows.Forms.Label
        Me.lblHardwareL = New System.Windows.Forms.Label
        Me.lblFirmwareL = New System.Windows.Forms.Label
        Me.tabRec4 = New System.Windows.Forms.TabControl
        Me.tabPG1 = New System.Windows.Forms.TabPage
        Me.pnlTab1 = New System.Windows.Forms.Panel
        Me.grpScale1 = New System.Windows.Forms.GroupBox
        Me.pnlScaleTC1 = New System.Windows.Forms.Panel
        Me.pnlTcOs1 = New System.Windows.Forms.Panel
        Me.rbFTc1 = New System.Windows.Forms.RadioButton
        Me.rbCTc1 = New System.Windows.Forms.RadioButton
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.updnTCOS1 = New System.Windows.Forms.NumericUpDown
        Me.lblScaleTC1 = New System.Windows.Forms.Label
        Me.pnlScaleB1 = New System.Windows.Forms.Panel
        Me.updnDecPlaces1 = New System.Windows.Forms.NumericUpDown
        Me.lblSLL1 = New System.Windows.Forms.Label
        Me.updnSH1 = New System.Windows.Forms.NumericUpDown
        Me.lblSHL1 = New System.Windows.Forms.Label
        Me.updnSL1 = New System.Windows.Forms.NumericUpDown
        Me.lblDecPlacesL1 = New System.Windows.Forms.Label
        Me.lblSHUnits1 = New System.Windows.Forms.Label
        Me.lblSLUnits1 = New System.Windows.Forms.Label
        Me.grpXferFunctions1 = New System.Windows.Forms.GroupBox
        Me.rbScientific1 = New System.Windows.Forms.RadioButton
        Me.rbStandard1 = New System.Windows.Forms.RadioButton
        Me.updnDecPlacesXfer1 = New System.Windows.Forms.NumericUpDown
        Me.lblNotationFormatL = New System.Windows.Forms.Label
        Me.lblDecPlacesXferL = New System.Windows.Forms.Label
        Me.lblUnit2VMA1 = New System.Windows.Forms.Label
        Me.lblVMA2Unit1 = New System.Windows.Forms.Label
        Me.grpCalculator1 = New System.Windows.Forms.GroupBox
        Me.txtUnit2VMA1 = New System.Windows.Forms.TextBox
        Me.txtVMA2Unit1 = New System.Windows.Forms.TextBox
        Me.lblUnit2VMAResult1 = New System.Windows.Forms.Label
        Me.lblVMA2UnitResult1 = New System.Windows.Forms.Label
        Me.gbOptions1 = New System.Windows.Forms.GroupBox
        Me.cboOutput1 = New System.Windows.Forms.ComboBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.grpAlarm1 = New System.Windows.Forms.GroupBox
        Me.updnAlarmDecPlaces1 = New System.Windows.Forms.NumericUpDown
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.chkMasterRemoteChannel1 = New System.Windows.Forms.CheckBox
        Me.cboActivationMode1 = New System.Windows.Forms.ComboBox
        Me.lblAlarmActivationModeL = New System.Windows.Forms.Label
        Me.lblAlarmDBL = New System.Windows.Forms.Label
        Me.updnAlarmDB1 = New System.Windows.Forms.NumericUpDown
        Me.updnAlarmSP1 = New System.Windows.Forms.NumericUpDown
        Me.lblAlarmSPL = New System.Windows.Forms.Label
        Me.grpProcUnits1 = New System.Windows.Forms.GroupBox
        Me.txtUnits1 = New System.Windows.Forms.TextBox
        Me.chkCustomUnits1 = New System.Windows.Forms.CheckBox
        Me.lblProcUnitsL = New System.Windows.Forms.Label
        Me.cboUnits1 = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.updnTimeOut1 = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.updnAddress1 = New System.Windows.Forms.NumericUpDown
        Me.tabPG2 = New System.Windows.Forms.TabPage
        Me.pnlTab2 = New System.Windows.Forms.Panel
        Me.grpScale2 = New System.Windows.Forms.GroupBox
        Me.pnlScaleTC2 = New System.Windows.Forms.Panel
        Me.pnlTcOs2 = New System.Windows.Forms.Panel
        Me.rbFTc2 = New System.Windows.Forms.RadioButton
        Me.rbCTc2 = New System.Windows.Forms.RadioButton
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.updnTCOS2 = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlScaleB2 = New System.Windows.Forms.Panel
        Me.updnDecPlaces2 = New System.Windows.Forms.NumericUpDown
        Me.lblSLL2 = New System.Windows.Forms.Label
        Me.updnSH2 = New System.Windows.Forms.NumericUpDown
        Me.lblSHL2 = New System.Windows.Forms.Label
        Me.updnSL2 = New System.Windows.Forms.NumericUpDown
        Me.lblDecPlacesL2 = New System.Windows.Forms.Label
        Me.lblSHUnits2 = New System.Windows.Forms.Label
        Me.lblSLUnits2 = New System.Windows.Forms.Label
        Me.grpXferFunctions2 = New System.Windows.Forms.GroupBox
        Me.rbScientific2 = New System.Windows.Forms.RadioButton
        Me.rbStandard2 = New System.Windows.Forms.RadioButton
        Me.updnDecPlacesXfer2 = New System.Windows.Forms.NumericUpDown
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.lblUnit2VMA2 = New System.Windows.Forms.Label
        Me.lblVMA2Unit2 = New System.Windows.Forms.Label
        Me.grpCalculator2 = New System.Windows.Forms.GroupBox
        Me.txtUnit2VMA2 = New System.Windows.Forms.TextBox
        Me.txtVMA2Unit2 = New System.Windows.Forms.TextBox
        Me.lblUnit2VMAResult2 = New System.Windows.Forms.Label
        Me.lblVMA2UnitResult2 = New System.Windows.Forms.Label
        Me.gbOptions2 = New System.Windows.Forms.GroupBox
        Me.cboOutput2 = New System.Windows.Forms.ComboBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.grpAlarm2 = New System.Windows.Forms.GroupBox
        Me.updnAlarmDecPlaces2 = New System.Windows.Forms.NumericUpDown
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.chkMasterRemoteChannel2 = New System.Windows.Forms.CheckBox
        Me.cboActivationMode2 = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.updnAlarmDB2 = New System.Windows.Forms.NumericUpDown
        Me.updnAlarmSP2 = New System.Windows.Forms.NumericUpDown
        Me.Label19 = New System.Windows.Forms.Label
        Me.grpProcUnits2 = New System.Windows.Forms.GroupBox
        Me.txtUnits2 = New System.Windows.Forms.TextBox
        Me.chkCustomUnits2 = New System.Windows.Forms.CheckBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.cboUnits2 = New System.Windows.Forms.ComboBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.updnTimeOut2 = New System.Windows.Forms.NumericUpDown
        Me.Label22 = New System.Windows.Forms.Label
        Me.updnAddress2 = New System.Windows.Forms.NumericUpDown
        Me.tabPG3 = New System.Windows.Forms.TabPage
        Me.pnlTab3 = New System.Windows.Forms.Panel
        Me.grpScale3 = New System.Windows.Forms.GroupBox
        Me.pnlScaleTC3 = New System.Windows.Forms.Panel
        Me.pnlTcOs3 = New System.Windows.Forms.Panel
        Me.rbFTc3 = New System.Windows.Forms.RadioButton
        Me.rbCTc3 = New System.Windows.Forms.RadioButton
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.updnTCOS3 = New System.Windows.Forms.NumericUpDown
        Me.Label23 = New System.Windows.Forms.Label
        Me.pnlScaleB3 = New System.Windows.Forms.Panel
        Me.updnDecPlaces3 = New System.Windows.Forms.NumericUpDown
        Me.lblSLL3 = New System.Windows.Forms.Label
        Me.updnSH3 = New System.Windows.Forms.NumericUpDown
        Me.lblSHL3 = New System.Windows.Forms.Label
        Me.updnSL3 = New System.Windows.Forms.NumericUpDown
        Me.lblDecPlacesL3 = New System.Windows.Forms.Label
        Me.lblSHUnits3 = New System.Windows.Forms.Label
        Me.lblSLUnits3 = New System.Windows.Forms.Label
        Me.grpXferFunctions3 = New System.Windows.Forms.GroupBox
        Me.rbScientific3 = New System.Windows.Forms.RadioButton
        Me.rbStandard3 = New System.Windows.Forms.RadioButton
        Me.updnDecPlacesXfer3 = New System.Windows.Forms.NumericUpDown
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.lblUnit2VMA3 = New System.Windows.Forms.Label
        Me.lblVMA2Unit3 = New System.Windows.Forms.Label
        Me.grpCalculator3 = New System.Windows.Forms.GroupBox
        Me.txtUnit2VMA3 = New System.Windows.Forms.TextBox
        Me.txtVMA2Unit3 = New System.Windows.Forms.TextBox
        Me.lblUnit2VMAResult3 = New System.Windows.Forms.Label
        Me.lblVMA2UnitResult3 = New System.Windows.Forms.Label
        Me.gbOptions3 = New System.Windows.Forms.GroupBox
        Me.cboOutput3 = New System.Windows.Forms.ComboBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.grpAlarm3 = New System.Windows.Forms.GroupBox
        Me.updnAlarmDecPlaces3 = New System.Windows.Forms.NumericUpDown
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.chkMasterRemoteChannel3 = New System.Windows.Forms.CheckBox
        Me.cboActivationMode3 = New System.Windows.Forms.ComboBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.updnAlarmDB3 = New System.Windows.Forms.NumericUpDown
        Me.updnAlarmSP3 = New System.Windows.Forms.NumericUpDown
        Me.Label39 = New System.Windows.Forms.Label
        Me.grpProcUnits3 = New System.Windows.Forms.GroupBox
        Me.txtUnits3 = New System.Windows.Forms.TextBox
        Me.chkCustomUnits3 = New System.Windows.Forms.CheckBox
        Me.Label40 = New System.Windows.Forms.Label
        Me.cboUnits3 = New System.Windows.Forms.ComboBox
        Me.Label41 = New System.Windows.Forms.Label
        Me.updnTimeOut3 = New System.Windows.Forms.NumericUpDown
        Me.Label42 = New System.Windows.Forms.Label
        Me.updnAddress3 = New System.Windows.Forms.NumericUpDown
        Me.tabPG4 = New System.Windows.Forms.TabPage
        Me.pnlTab4 = New System.Windows.Forms.Panel
        Me.grpScale4 = New System.Windows.Forms.GroupBox
        Me.pnlScaleTC4 = New System.Windows.Forms.Panel
        Me.pnlTcOs4 = New System.Windows.Forms.Panel
        Me.rbFTc4 = New System.Windows.Forms.RadioButton
        Me.rbCTc4 = New System.Windows.Forms.RadioButton
        Me.lblTc1L = New System.Windows.Forms.Label
        Me.lblTc2L = New System.Windows.Forms.Label
        Me.updnTCOS4 = New System.Windows.Forms.NumericUpDown
        Me.Label43 = New System.Windows.Forms.Label
        Me.pnlScaleB4 = New System.Windows.Forms.Panel
        Me.updnDecPlaces4 = New System.Windows.Forms.NumericUpDown
        Me.lblSLL4 = New System.Windows.Forms.Label
        Me.updnSH4 = New System.Windows.Forms.NumericUpDown
        Me.lblSHL4 = New System.Windows.Forms.Label
        Me.updnSL4 = New System.Windows.Forms.NumericUpDown
        Me.lblDecPlacesL4 = New System.Windows.Forms.Label
        Me.lblSHUnits4 = New System.Windows.Forms.Label
        Me.lblSLUnits4 = New System.Windows.Forms.Label
        Me.grpXferFunctions4 = New System.Windows.Forms.GroupBox
        Me.rbScientific4 = New System.Windows.Forms.RadioButton
        Me.rbStandard4 = New System.Windows.Forms.RadioButton
        Me.updnDecPlacesXfer4 = New System.Windows.Forms.NumericUpDown
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.lblUnit2VMA4 = New System.Windows.Forms.Label
        Me.lblVMA2Unit4 = New System.Windows.Forms.Label
        Me.grpCalculator4 = New System.Windows.Forms.GroupBox
        Me.txtUnit2VMA4 = New System.Windows.Forms.TextBox
        Me.txtVMA2Unit4 = New System.Windows.Forms.TextBox
        Me.lblUnit2VMAResult4 = New System.Windows.Forms.Label
        Me.lblVMA2UnitResult4 = New System.Windows.Forms.Label
        Me.gbOptions4 = New System.Windows.Forms.GroupBox
        Me.cboOutput4 = New System.Windows.Forms.ComboBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.grpAlarm4 = New System.Windows.Forms.GroupBox
        Me.updnAlarmDecPlaces4 = New System.Windows.Forms.NumericUpDown
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.chkMasterRemoteChannel4 = New System.Windows.Forms.CheckBox
        Me.cboActivationMode4 = New System.Windows.Forms.ComboBox
        Me.Label57 = New System.Windows.Forms.Label
        Me.Label58 = New System.Windows.Forms.Label
        Me.updnAlarmDB4 = New System.Windows.Forms.NumericUpDown
        Me.updnAlarmSP4 = New System.Windows.Forms.NumericUpDown
        Me.Label59 = New System.Windows.Forms.Label
        Me.grpProcUnits4 = New System.Windows.Forms.GroupBox
        Me.txtUnits4 = New System.Windows.Forms.TextBox
        Me.chkCustomUnits4 = New System.Windows.Forms.CheckBox
        Me.Label60 = New System.Windows.Forms.Label
        Me.cboUnits4 = New System.Windows.Forms.ComboBox
        Me.Label61 = New System.Windows.Forms.Label
        Me.updnTimeOut4 = New System.Windows.Forms.NumericUpDown
        Me.Label62 = New System.Windows.Forms.Label
        Me.updnAddress4 = New System.Windows.Forms.NumericUpDown
        Me.grpRFSettings = New System.Windows.Forms.GroupBox
        Me.updnRFAddress = New System.Windows.Forms.NumericUpDown
        Me.updnPanId = New System.Windows.Forms.NumericUpDown
        Me.updnChannel = New System.Windows.Forms.NumericUpDown
        Me.lblAddressL = New System.Windows.Forms.Label
        Me.lblWarningL = New System.Windows.Forms.Label
        Me.lblChannelL = New System.Windows.Forms.Label
        Me.lblPanIdL = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.grpPropertiesA.SuspendLayout()
        Me.tabRec4.SuspendLayout()
        Me.tabPG1.SuspendLayout()
        Me.pnlTab1.SuspendLayout()
        Me.grpScale1.SuspendLayout()
        Me.pnlScaleTC1.SuspendLayout()
        Me.pnlTcOs1.SuspendLayout()
        CType(Me.updnTCOS1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlScaleB1.SuspendLayout()
        CType(Me.updnDecPlaces1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnSH1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnSL1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpXferFunctions1.SuspendLayout()
        CType(Me.updnDecPlacesXfer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCalculator1.SuspendLayout()
        Me.gbOptions1.SuspendLayout()
        Me.grpAlarm1.SuspendLayout()
        CType(Me.updnAlarmDecPlaces1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnAlarmDB1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnAlarmSP1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpProcUnits1.SuspendLayout()
        CType(Me.updnTimeOut1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnAddress1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPG2.SuspendLayout()
        Me.pnlTab2.SuspendLayout()
        Me.grpScale2.SuspendLayout()
        Me.pnlScaleTC2.SuspendLayout()
        Me.pnlTcOs2.SuspendLayout()
        CType(Me.updnTCOS2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlScaleB2.SuspendLayout()
        CType(Me.updnDecPlaces2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnSH2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnSL2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpXferFunctions2.SuspendLayout()
        CType(Me.updnDecPlacesXfer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCalculator2.SuspendLayout()
        Me.gbOptions2.SuspendLayout()
        Me.grpAlarm2.SuspendLayout()
        CType(Me.updnAlarmDecPlaces2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnAlarmDB2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnAlarmSP2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpProcUnits2.SuspendLayout()
        CType(Me.updnTimeOut2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnAddress2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPG3.SuspendLayout()
        Me.pnlTab3.SuspendLayout()
        Me.grpScale3.SuspendLayout()
        Me.pnlScaleTC3.SuspendLayout()
        Me.pnlTcOs3.SuspendLayout()
        CType(Me.updnTCOS3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlScaleB3.SuspendLayout()
        CType(Me.updnDecPlaces3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnSH3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnSL3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpXferFunctions3.SuspendLayout()
        CType(Me.updnDecPlacesXfer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCalculator3.SuspendLayout()
        Me.gbOptions3.SuspendLayout()
        Me.grpAlarm3.SuspendLayout()
        CType(Me.updnAlarmDecPlaces3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnAlarmDB3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnAlarmSP3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpProcUnits3.SuspendLayout()
        CType(Me.updnTimeOut3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnAddress3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPG4.SuspendLayout()
        Me.pnlTab4.SuspendLayout()
        Me.grpScale4.SuspendLayout()
        Me.pnlScaleTC4.SuspendLayout()
        Me.pnlTcOs4.SuspendLayout()
        CType(Me.updnTCOS4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlScaleB4.SuspendLayout()
        CType(Me.updnDecPlaces4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnSH4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnSL4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpXferFunctions4.SuspendLayout()
        CType(Me.updnDecPlacesXfer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCalculator4.SuspendLayout()
        Me.gbOptions4.SuspendLayout()
        Me.grpAlarm4.SuspendLayout()
        CType(Me.updnAlarmDecPlaces4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnAlarmDB4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnAlarmSP4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpProcUnits4.SuspendLayout()
        CType(Me.updnTimeOut4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnAddress4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpRFSettings.SuspendLayout()
        CType(Me.updnRFAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnPanId, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnChannel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.lblVersion)
        Me.Panel1.Controls.Add(Me.lblPeldenor)
        Me.Panel1.Location = New System.Drawing.Point(12, 637)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(147, 61)
        Me.Panel1.TabIndex = 44
        '
        'lblVersion
        '
        Me.lblVersion.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblVersion.Location = New System.Drawing.Point(11, 8)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(124, 18)
        Me.lblVersion.TabIndex = 41
        '
        'lblPeldenor
        '
        Me.lblPeldenor.AutoSize = True
        Me.lblPeldenor.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPeldenor.Location = New System.Drawing.Point(11, 26)
        Me.lblPeldenor.Name = "lblPeldenor"
        Me.lblPeldenor.Size = New System.Drawing.Size(124, 26)
        Me.lblPeldenor.TabIndex = 40
        Me.lblPeldenor.Text = "Copyright © 2007-2009" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Peldenor Engineering, Inc."
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.89219!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 28.99628!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.48327!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnCopy, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(406, 669)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(269, 29)
        Me.TableLayoutPanel1.TabIndex = 45
        '
        'btnCopy
        '
        Me.btnCopy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnCopy.Location = New System.Drawing.Point(3, 3)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(103, 23)
        Me.btnCopy.TabIndex = 38
        Me.btnCopy.Text = "Copy to Clipboard"
        Me.btnCopy.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Cancel_Button.Location = New System.Drawing.Point(189, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(77, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'OK_Button
        '
        Me.OK_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OK_Button.Location = New System.Drawing.Point(112, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(71, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'grpPropertiesA
        '
        Me.grpPropertiesA.Controls.Add(Me.lblRemoteActivate)
        Me.grpPropertiesA.Controls.Add(Me.lblRemoteAlarm)
        Me.grpPropertiesA.Controls.Add(Me.lblAnalogOutput)
        Me.grpPropertiesA.Controls.Add(Me.lblHardware)
        Me.grpPropertiesA.Controls.Add(Me.lblFirmware)
        Me.grpPropertiesA.Controls.Add(Me.lblModelNumber)
        Me.grpPropertiesA.Controls.Add(Me.lblRemoteActivateL)
        Me.grpPropertiesA.Controls.Add(Me.lblRemoteAlarmL)
        Me.grpPropertiesA.Controls.Add(Me.lblAnalogOutputL)
        Me.grpPropertiesA.Controls.Add(Me.lblModelNumberL)
        Me.grpPropertiesA.Controls.Add(Me.lblHardwareL)
        Me.grpPropertiesA.Controls.Add(Me.lblFirmwareL)
        Me.grpPropertiesA.Location = New System.Drawing.Point(12, 12)
        Me.grpPropertiesA.Name = "grpPropertiesA"
        Me.grpPropertiesA.Size = New System.Drawing.Size(666, 84)
        Me.grpPropertiesA.TabIndex = 46
        Me.grpPropertiesA.TabStop = False
        Me.grpPropertiesA.Text = "Properties"
        '
        'lblRemoteActivate
        '
        Me.lblRemoteActivate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemoteActivate.Location = New System.Drawing.Point(483, 53)
        Me.lblRemoteActivate.Name = "lblRemoteActivate"
        Me.lblRemoteActivate.Size = New System.Drawing.Size(142, 17)
        Me.lblRemoteActivate.TabIndex = 0
        '
        'lblRemoteAlarm
        '
        Me.lblRemoteAlarm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemoteAlarm.Location = New System.Drawing.Point(483, 36)
        Me.lblRemoteAlarm.Name = "lblRemoteAlarm"
        Me.lblRemoteAlarm.Size = New System.Drawing.Size(142, 17)
        Me.lblRemoteAlarm.TabIndex = 0
        '
        'lblAnalogOutput
        '
        Me.lblAnalogOutput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnalogOutput.Location = New System.Drawing.Point(483, 19)
        Me.lblAnalogOutput.Name = "lblAnalogOutput"
        Me.lblAnalogOutput.Size = New System.Drawing.Size(142, 17)
        Me.lblAnalogOutput.TabIndex = 0
        '
        'lblHardware
        '
        Me.lblHardware.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHardware.Location = New System.Drawing.Point(116, 53)
        Me.lblHardware.Name = "lblHardware"
        Me.lblHardware.Size = New System.Drawing.Size(142, 17)
        Me.lblHardware.TabIndex = 0
        '
        'lblFirmware
        '
        Me.lblFirmware.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirmware.Location = New System.Drawing.Point(116, 37)
        Me.lblFirmware.Name = "lblFirmware"
        Me.lblFirmware.Size = New System.Drawing.Size(142, 16)
        Me.lblFirmware.TabIndex = 0
        '
        'lblModelNumber
        '
        Me.lblModelNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModelNumber.Location = New System.Drawing.Point(116, 20)
        Me.lblModelNumber.Name = "lblModelNumber"
        Me.lblModelNumber.Size = New System.Drawing.Size(142, 17)
        Me.lblModelNumber.TabIndex = 0
        '
        'lblRemoteActivateL
        '
        Me.lblRemoteActivateL.Location = New System.Drawing.Point(335, 53)
        Me.lblRemoteActivateL.Name = "lblRemoteActivateL"
        Me.lblRemoteActivateL.Size = New System.Drawing.Size(142, 17)
        Me.lblRemoteActivateL.TabIndex = 0
        Me.lblRemoteActivateL.Text = "Remote Alarm Activation:"
        '
        'lblRemoteAlarmL
        '
        Me.lblRemoteAlarmL.Location = New System.Drawing.Point(335, 36)
        Me.lblRemoteAlarmL.Name = "lblRemoteAlarmL"
        Me.lblRemoteAlarmL.Size = New System.Drawing.Size(104, 17)
        Me.lblRemoteAlarmL.TabIndex = 0
        Me.lblRemoteAlarmL.Text = "Has Alarm Output:"
        '
        'lblAnalogOutputL
        '
        Me.lblAnalogOutputL.Location = New System.Drawing.Point(335, 19)
        Me.lblAnalogOutputL.Name = "lblAnalogOutputL"
        Me.lblAnalogOutputL.Size = New System.Drawing.Size(104, 17)
        Me.lblAnalogOutputL.TabIndex = 0
        Me.lblAnalogOutputL.Text = "Analog Output:"
        '
        'lblModelNumberL
        '
        Me.lblModelNumberL.Location = New System.Drawing.Point(6, 20)
        Me.lblModelNumberL.Name = "lblModelNumberL"
        Me.lblModelNumberL.Size = New System.Drawing.Size(104, 17)
        Me.lblModelNumberL.TabIndex = 0
        Me.lblModelNumberL.Text = "Model Number:"
        '
        'lblHardwareL
        '
        Me.lblHardwareL.Location = New System.Drawing.Point(6, 53)
        Me.lblHardwareL.Name = "lblHardwareL"
        Me.lblHardwareL.Size = New System.Drawing.Size(104, 17)
        Me.lblHardwareL.TabIndex = 0
        Me.lblHardwareL.Text = "Hardware Revision:"
        '
        'lblFirmwareL
        '
        Me.lblFirmwareL.Location = New System.Drawing.Point(6, 37)
        Me.lblFirmwareL.Name = "lblFirmwareL"
        Me.lblFirmwareL.Size = New System.Drawing.Size(104, 17)
        Me.lblFirmwareL.TabIndex = 0
        Me.lblFirmwareL.Text = "Firmware Version:"
        '
        'tabRec4
        '
        Me.tabRec4.Controls.Add(Me.tabPG1)
        Me.tabRec4.Controls.Add(Me.tabPG2)
        Me.tabRec4.Controls.Add(Me.tabPG3)
        Me.tabRec4.Controls.Add(Me.tabPG4)
        Me.tabRec4.HotTrack = True
        Me.tabRec4.Location = New System.Drawing.Point(12, 194)
        Me.tabRec4.Name = "tabRec4"
        Me.tabRec4.SelectedIndex = 0
        Me.tabRec4.Size = New System.Drawing.Size(666, 444)
        Me.tabRec4.TabIndex = 47
        '
        'tabPG1
        '
        Me.tabPG1.BackColor = System.Drawing.SystemColors.Control
        Me.tabPG1.Controls.Add(Me.pnlTab1)
        Me.tabPG1.Location = New System.Drawing.Point(4, 22)
        Me.tabPG1.Name = "tabPG1"
        Me.tabPG1.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPG1.Size = New System.Drawing.Size(658, 418)
        Me.tabPG1.TabIndex = 0
        Me.tabPG1.Text = "Analog Channel 1"
        '
        'pnlTab1
        '
        Me.pnlTab1.Controls.Add(Me.grpScale1)
        Me.pnlTab1.Controls.Add(Me.grpXferFunctions1)
        Me.pnlTab1.Controls.Add(Me.grpCalculator1)
        Me.pnlTab1.Controls.Add(Me.gbOptions1)
        Me.pnlTab1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTab1.Location = New System.Drawing.Point(3, 3)
        Me.pnlTab1.Name = "pnlTab1"
        Me.pnlTab1.Size = New System.Drawing.Size(652, 412)
        Me.pnlTab1.TabIndex = 0
        '
        'grpScale1
        '
        Me.grpScale1.Controls.Add(Me.pnlScaleTC1)
        Me.grpScale1.Controls.Add(Me.pnlScaleB1)
        Me.grpScale1.Location = New System.Drawing.Point(3, 183)
        Me.grpScale1.Name = "grpScale1"
        Me.grpScale1.Size = New System.Drawing.Size(242, 132)
        Me.grpScale1.TabIndex = 46
        Me.grpScale1.TabStop = False
        Me.grpScale1.Text = "Scaling"
        '
        'pnlScaleTC1
        '
        Me.pnlScaleTC1.Controls.Add(Me.pnlTcOs1)
        Me.pnlScaleTC1.Controls.Add(Me.lblScaleTC1)
        Me.pnlScaleTC1.Location = New System.Drawing.Point(129, 14)
        Me.pnlScaleTC1.Name = "pnlScaleTC1"
        Me.pnlScaleTC1.Size = New System.Drawing.Size(105, 112)
        Me.pnlScaleTC1.TabIndex = 44
        Me.pnlScaleTC1.Visible = False
        '
        'pnlTcOs1
        '
        Me.pnlTcOs1.Controls.Add(Me.rbFTc1)
        Me.pnlTcOs1.Controls.Add(Me.rbCTc1)
        Me.pnlTcOs1.Controls.Add(Me.Label8)
        Me.pnlTcOs1.Controls.Add(Me.Label9)
        Me.pnlTcOs1.Controls.Add(Me.updnTCOS1)
        Me.pnlTcOs1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTcOs1.Location = New System.Drawing.Point(0, 50)
        Me.pnlTcOs1.Name = "pnlTcOs1"
        Me.pnlTcOs1.Size = New System.Drawing.Size(105, 62)
        Me.pnlTcOs1.TabIndex = 35
        Me.pnlTcOs1.Visible = False
        '
        'rbFTc1
        '
        Me.rbFTc1.AutoSize = True
        Me.rbFTc1.Checked = True
        Me.rbFTc1.Location = New System.Drawing.Point(163, 9)
        Me.rbFTc1.Name = "rbFTc1"
        Me.rbFTc1.Size = New System.Drawing.Size(35, 17)
        Me.rbFTc1.TabIndex = 35
        Me.rbFTc1.TabStop = True
        Me.rbFTc1.Text = "°F"
        Me.rbFTc1.UseVisualStyleBackColor = True
        '
        'rbCTc1
        '
        Me.rbCTc1.AutoSize = True
        Me.rbCTc1.Location = New System.Drawing.Point(121, 9)
        Me.rbCTc1.Name = "rbCTc1"
        Me.rbCTc1.Size = New System.Drawing.Size(36, 17)
        Me.rbCTc1.TabIndex = 34
        Me.rbCTc1.Text = "°C"
        Me.rbCTc1.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 13)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(38, 13)
        Me.Label8.TabIndex = 32
        Me.Label8.Text = "Offset:"
        '
        'Label9
        '
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label9.Location = New System.Drawing.Point(0, 49)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(105, 13)
        Me.Label9.TabIndex = 33
        Me.Label9.Text = "(For Analog Output Only)"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'updnTCOS1
        '
        Me.updnTCOS1.DecimalPlaces = 1
        Me.updnTCOS1.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.updnTCOS1.Location = New System.Drawing.Point(46, 10)
        Me.updnTCOS1.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.updnTCOS1.Minimum = New Decimal(New Integer() {10, 0, 0, -2147483648})
        Me.updnTCOS1.Name = "updnTCOS1"
        Me.updnTCOS1.Size = New System.Drawing.Size(57, 20)
        Me.updnTCOS1.TabIndex = 31
        Me.updnTCOS1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblScaleTC1
        '
        Me.lblScaleTC1.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblScaleTC1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScaleTC1.Location = New System.Drawing.Point(0, 0)
        Me.lblScaleTC1.Name = "lblScaleTC1"
        Me.lblScaleTC1.Size = New System.Drawing.Size(105, 40)
        Me.lblScaleTC1.TabIndex = 5
        Me.lblScaleTC1.Text = "Thermocouple Type K Output is Not Scalable"
        Me.lblScaleTC1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlScaleB1
        '
        Me.pnlScaleB1.Controls.Add(Me.updnDecPlaces1)
        Me.pnlScaleB1.Controls.Add(Me.lblSLL1)
        Me.pnlScaleB1.Controls.Add(Me.updnSH1)
        Me.pnlScaleB1.Controls.Add(Me.lblSHL1)
        Me.pnlScaleB1.Controls.Add(Me.updnSL1)
        Me.pnlScaleB1.Controls.Add(Me.lblDecPlacesL1)
        Me.pnlScaleB1.Controls.Add(Me.lblSHUnits1)
        Me.pnlScaleB1.Controls.Add(Me.lblSLUnits1)
        Me.pnlScaleB1.Location = New System.Drawing.Point(14, 17)
        Me.pnlScaleB1.Name = "pnlScaleB1"
        Me.pnlScaleB1.Size = New System.Drawing.Size(86, 103)
        Me.pnlScaleB1.TabIndex = 11
        '
        'updnDecPlaces1
        '
        Me.updnDecPlaces1.Location = New System.Drawing.Point(103, 75)
        Me.updnDecPlaces1.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.updnDecPlaces1.Name = "updnDecPlaces1"
        Me.updnDecPlaces1.Size = New System.Drawing.Size(33, 20)
        Me.updnDecPlaces1.TabIndex = 9
        '
        'lblSLL1
        '
        Me.lblSLL1.Location = New System.Drawing.Point(3, 13)
        Me.lblSLL1.Name = "lblSLL1"
        Me.lblSLL1.Size = New System.Drawing.Size(50, 18)
        Me.lblSLL1.TabIndex = 7
        Me.lblSLL1.Text = "4mA ="
        Me.lblSLL1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'updnSH1
        '
        Me.updnSH1.Location = New System.Drawing.Point(59, 42)
        Me.updnSH1.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.updnSH1.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.updnSH1.Name = "updnSH1"
        Me.updnSH1.Size = New System.Drawing.Size(77, 20)
        Me.updnSH1.TabIndex = 9
        Me.updnSH1.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'lblSHL1
        '
        Me.lblSHL1.Location = New System.Drawing.Point(3, 44)
        Me.lblSHL1.Name = "lblSHL1"
        Me.lblSHL1.Size = New System.Drawing.Size(50, 18)
        Me.lblSHL1.TabIndex = 6
        Me.lblSHL1.Text = "20mA ="
        Me.lblSHL1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'updnSL1
        '
        Me.updnSL1.Location = New System.Drawing.Point(59, 11)
        Me.updnSL1.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.updnSL1.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.updnSL1.Name = "updnSL1"
        Me.updnSL1.Size = New System.Drawing.Size(77, 20)
        Me.updnSL1.TabIndex = 10
        '
        'lblDecPlacesL1
        '
        Me.lblDecPlacesL1.Location = New System.Drawing.Point(6, 77)
        Me.lblDecPlacesL1.Name = "lblDecPlacesL1"
        Me.lblDecPlacesL1.Size = New System.Drawing.Size(91, 18)
        Me.lblDecPlacesL1.TabIndex = 6
        Me.lblDecPlacesL1.Text = "Decimal Places:"
        Me.lblDecPlacesL1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSHUnits1
        '
        Me.lblSHUnits1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSHUnits1.Location = New System.Drawing.Point(142, 44)
        Me.lblSHUnits1.Name = "lblSHUnits1"
        Me.lblSHUnits1.Size = New System.Drawing.Size(83, 18)
        Me.lblSHUnits1.TabIndex = 8
        '
        'lblSLUnits1
        '
        Me.lblSLUnits1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSLUnits1.Location = New System.Drawing.Point(142, 13)
        Me.lblSLUnits1.Name = "lblSLUnits1"
        Me.lblSLUnits1.Size = New System.Drawing.Size(83, 18)
        Me.lblSLUnits1.TabIndex = 5
        '
        'grpXferFunctions1
        '
        Me.grpXferFunctions1.Controls.Add(Me.rbScientific1)
        Me.grpXferFunctions1.Controls.Add(Me.rbStandard1)
        Me.grpXferFunctions1.Controls.Add(Me.updnDecPlacesXfer1)
        Me.grpXferFunctions1.Controls.Add(Me.lblNotationFormatL)
        Me.grpXferFunctions1.Controls.Add(Me.lblDecPlacesXferL)
        Me.grpXferFunctions1.Controls.Add(Me.lblUnit2VMA1)
        Me.grpXferFunctions1.Controls.Add(Me.lblVMA2Unit1)
        Me.grpXferFunctions1.Location = New System.Drawing.Point(251, 183)
        Me.grpXferFunctions1.Name = "grpXferFunctions1"
        Me.grpXferFunctions1.Size = New System.Drawing.Size(399, 132)
        Me.grpXferFunctions1.TabIndex = 45
        Me.grpXferFunctions1.TabStop = False
        Me.grpXferFunctions1.Text = "Transfer Functions"
        '
        'rbScientific1
        '
        Me.rbScientific1.AutoSize = True
        Me.rbScientific1.Location = New System.Drawing.Point(124, 74)
        Me.rbScientific1.Name = "rbScientific1"
        Me.rbScientific1.Size = New System.Drawing.Size(68, 17)
        Me.rbScientific1.TabIndex = 12
        Me.rbScientific1.Text = "Scientific"
        Me.rbScientific1.UseVisualStyleBackColor = True
        '
        'rbStandard1
        '
        Me.rbStandard1.AutoSize = True
        Me.rbStandard1.Checked = True
        Me.rbStandard1.Location = New System.Drawing.Point(53, 74)
        Me.rbStandard1.Name = "rbStandard1"
        Me.rbStandard1.Size = New System.Drawing.Size(68, 17)
        Me.rbStandard1.TabIndex = 12
        Me.rbStandard1.TabStop = True
        Me.rbStandard1.Text = "Standard"
        Me.rbStandard1.UseVisualStyleBackColor = True
        '
        'updnDecPlacesXfer1
        '
        Me.updnDecPlacesXfer1.Location = New System.Drawing.Point(99, 100)
        Me.updnDecPlacesXfer1.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.updnDecPlacesXfer1.Name = "updnDecPlacesXfer1"
        Me.updnDecPlacesXfer1.Size = New System.Drawing.Size(32, 20)
        Me.updnDecPlacesXfer1.TabIndex = 11
        Me.updnDecPlacesXfer1.ThousandsSeparator = True
        Me.updnDecPlacesXfer1.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'lblNotationFormatL
        '
        Me.lblNotationFormatL.Location = New System.Drawing.Point(9, 72)
        Me.lblNotationFormatL.Name = "lblNotationFormatL"
        Me.lblNotationFormatL.Size = New System.Drawing.Size(42, 20)
        Me.lblNotationFormatL.TabIndex = 10
        Me.lblNotationFormatL.Text = "Format:"
        Me.lblNotationFormatL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDecPlacesXferL
        '
        Me.lblDecPlacesXferL.Location = New System.Drawing.Point(9, 102)
        Me.lblDecPlacesXferL.Name = "lblDecPlacesXferL"
        Me.lblDecPlacesXferL.Size = New System.Drawing.Size(89, 18)
        Me.lblDecPlacesXferL.TabIndex = 10
        Me.lblDecPlacesXferL.Text = "Decimal Places:"
        '
        'lblUnit2VMA1
        '
        Me.lblUnit2VMA1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnit2VMA1.Location = New System.Drawing.Point(12, 42)
        Me.lblUnit2VMA1.Name = "lblUnit2VMA1"
        Me.lblUnit2VMA1.Size = New System.Drawing.Size(365, 20)
        Me.lblUnit2VMA1.TabIndex = 4
        '
        'lblVMA2Unit1
        '
        Me.lblVMA2Unit1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVMA2Unit1.Location = New System.Drawing.Point(9, 22)
        Me.lblVMA2Unit1.Name = "lblVMA2Unit1"
        Me.lblVMA2Unit1.Size = New System.Drawing.Size(368, 20)
        Me.lblVMA2Unit1.TabIndex = 3
        '
        'grpCalculator1
        '
        Me.grpCalculator1.Controls.Add(Me.txtUnit2VMA1)
        Me.grpCalculator1.Controls.Add(Me.txtVMA2Unit1)
        Me.grpCalculator1.Controls.Add(Me.lblUnit2VMAResult1)
        Me.grpCalculator1.Controls.Add(Me.lblVMA2UnitResult1)
        Me.grpCalculator1.Location = New System.Drawing.Point(3, 321)
        Me.grpCalculator1.Name = "grpCalculator1"
        Me.grpCalculator1.Size = New System.Drawing.Size(647, 73)
        Me.grpCalculator1.TabIndex = 44
        Me.grpCalculator1.TabStop = False
        Me.grpCalculator1.Text = "Calculator"
        '
        'txtUnit2VMA1
        '
        Me.txtUnit2VMA1.Location = New System.Drawing.Point(337, 31)
        Me.txtUnit2VMA1.MaxLength = 8
        Me.txtUnit2VMA1.Name = "txtUnit2VMA1"
        Me.txtUnit2VMA1.Size = New System.Drawing.Size(68, 20)
        Me.txtUnit2VMA1.TabIndex = 41
        Me.txtUnit2VMA1.Text = "0"
        Me.txtUnit2VMA1.WordWrap = False
        '
        'txtVMA2Unit1
        '
        Me.txtVMA2Unit1.Location = New System.Drawing.Point(14, 31)
        Me.txtVMA2Unit1.MaxLength = 8
        Me.txtVMA2Unit1.Name = "txtVMA2Unit1"
        Me.txtVMA2Unit1.Size = New System.Drawing.Size(68, 20)
        Me.txtVMA2Unit1.TabIndex = 41
        Me.txtVMA2Unit1.Text = "0"
        Me.txtVMA2Unit1.WordWrap = False
        '
        'lblUnit2VMAResult1
        '
        Me.lblUnit2VMAResult1.AutoSize = True
        Me.lblUnit2VMAResult1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnit2VMAResult1.Location = New System.Drawing.Point(411, 34)
        Me.lblUnit2VMAResult1.Name = "lblUnit2VMAResult1"
        Me.lblUnit2VMAResult1.Size = New System.Drawing.Size(51, 13)
        Me.lblUnit2VMAResult1.TabIndex = 1
        Me.lblUnit2VMAResult1.Text = "°F = mA"
        '
        'lblVMA2UnitResult1
        '
        Me.lblVMA2UnitResult1.AutoSize = True
        Me.lblVMA2UnitResult1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVMA2UnitResult1.Location = New System.Drawing.Point(87, 34)
        Me.lblVMA2UnitResult1.Name = "lblVMA2UnitResult1"
        Me.lblVMA2UnitResult1.Size = New System.Drawing.Size(51, 13)
        Me.lblVMA2UnitResult1.TabIndex = 1
        Me.lblVMA2UnitResult1.Text = "mA = °F"
        '
        'gbOptions1
        '
        Me.gbOptions1.Controls.Add(Me.cboOutput1)
        Me.gbOptions1.Controls.Add(Me.Label27)
        Me.gbOptions1.Controls.Add(Me.grpAlarm1)
        Me.gbOptions1.Controls.Add(Me.grpProcUnits1)
        Me.gbOptions1.Controls.Add(Me.Label3)
        Me.gbOptions1.Controls.Add(Me.updnTimeOut1)
        Me.gbOptions1.Controls.Add(Me.Label2)
        Me.gbOptions1.Controls.Add(Me.updnAddress1)
        Me.gbOptions1.Location = New System.Drawing.Point(3, 3)
        Me.gbOptions1.Name = "gbOptions1"
        Me.gbOptions1.Size = New System.Drawing.Size(647, 174)
        Me.gbOptions1.TabIndex = 43
        Me.gbOptions1.TabStop = False
        Me.gbOptions1.Text = "Options"
        '
        'cboOutput1
        '
        Me.cboOutput1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOutput1.FormattingEnabled = True
        Me.cboOutput1.Items.AddRange(New Object() {"Process", "Ambient"})
        Me.cboOutput1.Location = New System.Drawing.Point(61, 85)
        Me.cboOutput1.Name = "cboOutput1"
        Me.cboOutput1.Size = New System.Drawing.Size(89, 21)
        Me.cboOutput1.TabIndex = 42
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(12, 89)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(42, 13)
        Me.Label27.TabIndex = 41
        Me.Label27.Text = "Output:"
        '
        'grpAlarm1
        '
        Me.grpAlarm1.Controls.Add(Me.updnAlarmDecPlaces1)
        Me.grpAlarm1.Controls.Add(Me.Label13)
        Me.grpAlarm1.Controls.Add(Me.Label10)
        Me.grpAlarm1.Controls.Add(Me.chkMasterRemoteChannel1)
        Me.grpAlarm1.Controls.Add(Me.cboActivationMode1)
        Me.grpAlarm1.Controls.Add(Me.lblAlarmActivationModeL)
        Me.grpAlarm1.Controls.Add(Me.lblAlarmDBL)
        Me.grpAlarm1.Controls.Add(Me.updnAlarmDB1)
        Me.grpAlarm1.Controls.Add(Me.updnAlarmSP1)
        Me.grpAlarm1.Controls.Add(Me.lblAlarmSPL)
        Me.grpAlarm1.Location = New System.Drawing.Point(383, 19)
        Me.grpAlarm1.Name = "grpAlarm1"
        Me.grpAlarm1.Size = New System.Drawing.Size(252, 149)
        Me.grpAlarm1.TabIndex = 40
        Me.grpAlarm1.TabStop = False
        Me.grpAlarm1.Text = "Alarm"
        '
        'updnAlarmDecPlaces1
        '
        Me.updnAlarmDecPlaces1.Location = New System.Drawing.Point(211, 101)
        Me.updnAlarmDecPlaces1.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.updnAlarmDecPlaces1.Name = "updnAlarmDecPlaces1"
        Me.updnAlarmDecPlaces1.Size = New System.Drawing.Size(33, 20)
        Me.updnAlarmDecPlaces1.TabIndex = 46
        Me.updnAlarmDecPlaces1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(145, 96)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(60, 31)
        Me.Label13.TabIndex = 45
        Me.Label13.Text = "Decimal Places:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(6, 90)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(133, 53)
        Me.Label10.TabIndex = 44
        Me.Label10.Text = "Decimal Places are only used when receiving from a DPG409, UWPH, or UWPC."
        '
        'chkMasterRemoteChannel1
        '
        Me.chkMasterRemoteChannel1.AutoSize = True
        Me.chkMasterRemoteChannel1.Location = New System.Drawing.Point(16, 65)
        Me.chkMasterRemoteChannel1.Name = "chkMasterRemoteChannel1"
        Me.chkMasterRemoteChannel1.Size = New System.Drawing.Size(143, 17)
        Me.chkMasterRemoteChannel1.TabIndex = 43
        Me.chkMasterRemoteChannel1.Text = "Activate as Master Alarm"
        Me.chkMasterRemoteChannel1.UseVisualStyleBackColor = True
        '
        'cboActivationMode1
        '
        Me.cboActivationMode1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboActivationMode1.FormattingEnabled = True
        Me.cboActivationMode1.Items.AddRange(New Object() {"Falling", "Rising", "Disabled"})
        Me.cboActivationMode1.Location = New System.Drawing.Point(15, 35)
        Me.cboActivationMode1.Name = "cboActivationMode1"
        Me.cboActivationMode1.Size = New System.Drawing.Size(87, 21)
        Me.cboActivationMode1.TabIndex = 42
        '
        'lblAlarmActivationModeL
        '
        Me.lblAlarmActivationModeL.AutoSize = True
        Me.lblAlarmActivationModeL.Location = New System.Drawing.Point(12, 20)
        Me.lblAlarmActivationModeL.Name = "lblAlarmActivationModeL"
        Me.lblAlarmActivationModeL.Size = New System.Drawing.Size(87, 13)
        Me.lblAlarmActivationModeL.TabIndex = 34
        Me.lblAlarmActivationModeL.Text = "Activation Mode:"
        '
        'lblAlarmDBL
        '
        Me.lblAlarmDBL.AutoSize = True
        Me.lblAlarmDBL.Location = New System.Drawing.Point(184, 19)
        Me.lblAlarmDBL.Name = "lblAlarmDBL"
        Me.lblAlarmDBL.Size = New System.Drawing.Size(60, 13)
        Me.lblAlarmDBL.TabIndex = 41
        Me.lblAlarmDBL.Text = "Deadband:"
        '
        'updnAlarmDB1
        '
        Me.updnAlarmDB1.Location = New System.Drawing.Point(187, 35)
        Me.updnAlarmDB1.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.updnAlarmDB1.Name = "updnAlarmDB1"
        Me.updnAlarmDB1.Size = New System.Drawing.Size(60, 20)
        Me.updnAlarmDB1.TabIndex = 40
        Me.updnAlarmDB1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnAlarmDB1.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'updnAlarmSP1
        '
        Me.updnAlarmSP1.Location = New System.Drawing.Point(114, 36)
        Me.updnAlarmSP1.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.updnAlarmSP1.Minimum = New Decimal(New Integer() {500, 0, 0, -2147483648})
        Me.updnAlarmSP1.Name = "updnAlarmSP1"
        Me.updnAlarmSP1.Size = New System.Drawing.Size(60, 20)
        Me.updnAlarmSP1.TabIndex = 31
        Me.updnAlarmSP1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnAlarmSP1.Value = New Decimal(New Integer() {999, 0, 0, 0})
        '
        'lblAlarmSPL
        '
        Me.lblAlarmSPL.AutoSize = True
        Me.lblAlarmSPL.Location = New System.Drawing.Point(111, 20)
        Me.lblAlarmSPL.Name = "lblAlarmSPL"
        Me.lblAlarmSPL.Size = New System.Drawing.Size(49, 13)
        Me.lblAlarmSPL.TabIndex = 32
        Me.lblAlarmSPL.Text = "Setpoint:"
        '
        'grpProcUnits1
        '
        Me.grpProcUnits1.Controls.Add(Me.txtUnits1)
        Me.grpProcUnits1.Controls.Add(Me.chkCustomUnits1)
        Me.grpProcUnits1.Controls.Add(Me.lblProcUnitsL)
        Me.grpProcUnits1.Controls.Add(Me.cboUnits1)
        Me.grpProcUnits1.Location = New System.Drawing.Point(156, 19)
        Me.grpProcUnits1.Name = "grpProcUnits1"
        Me.grpProcUnits1.Size = New System.Drawing.Size(221, 149)
        Me.grpProcUnits1.TabIndex = 38
        Me.grpProcUnits1.TabStop = False
        Me.grpProcUnits1.Text = "Output Units"
        '
        'txtUnits1
        '
        Me.txtUnits1.Location = New System.Drawing.Point(115, 34)
        Me.txtUnits1.MaxLength = 8
        Me.txtUnits1.Name = "txtUnits1"
        Me.txtUnits1.Size = New System.Drawing.Size(88, 20)
        Me.txtUnits1.TabIndex = 41
        Me.txtUnits1.WordWrap = False
        '
        'chkCustomUnits1
        '
        Me.chkCustomUnits1.AutoSize = True
        Me.chkCustomUnits1.Location = New System.Drawing.Point(115, 17)
        Me.chkCustomUnits1.Name = "chkCustomUnits1"
        Me.chkCustomUnits1.Size = New System.Drawing.Size(91, 17)
        Me.chkCustomUnits1.TabIndex = 40
        Me.chkCustomUnits1.Text = "Custom Units:"
        Me.chkCustomUnits1.UseVisualStyleBackColor = True
        '
        'lblProcUnitsL
        '
        Me.lblProcUnitsL.AutoSize = True
        Me.lblProcUnitsL.Location = New System.Drawing.Point(6, 18)
        Me.lblProcUnitsL.Name = "lblProcUnitsL"
        Me.lblProcUnitsL.Size = New System.Drawing.Size(69, 13)
        Me.lblProcUnitsL.TabIndex = 39
        Me.lblProcUnitsL.Text = "Output Units:"
        '
        'cboUnits1
        '
        Me.cboUnits1.FormattingEnabled = True
        Me.cboUnits1.Items.AddRange(New Object() {"°F", "°C", "°K", "°R", "%RH", "pH", "PSI", "bar", "mb", "KPa", "Pa", "in-H2O", "in-HG", "cm-H2O", "cm-HG", "KV", "V", "mV", "μV", "KA", "A", "mA", "μA", "MW", "KW", "W", "mW", "μW", "KVAR", "VAR", "mVAR", "mΩ", "Ω", "KΩ", "MΩ", "Hz", "KHz", "MHz"})
        Me.cboUnits1.Location = New System.Drawing.Point(6, 34)
        Me.cboUnits1.Name = "cboUnits1"
        Me.cboUnits1.Size = New System.Drawing.Size(105, 21)
        Me.cboUnits1.TabIndex = 38
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(90, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 13)
        Me.Label3.TabIndex = 34
        Me.Label3.Text = "Timeout:"
        '
        'updnTimeOut1
        '
        Me.updnTimeOut1.Location = New System.Drawing.Point(93, 53)
        Me.updnTimeOut1.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.updnTimeOut1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnTimeOut1.Name = "updnTimeOut1"
        Me.updnTimeOut1.Size = New System.Drawing.Size(60, 20)
        Me.updnTimeOut1.TabIndex = 33
        Me.updnTimeOut1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnTimeOut1.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 26)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "Transmitter" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Address:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'updnAddress1
        '
        Me.updnAddress1.Location = New System.Drawing.Point(12, 53)
        Me.updnAddress1.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.updnAddress1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnAddress1.Name = "updnAddress1"
        Me.updnAddress1.Size = New System.Drawing.Size(60, 20)
        Me.updnAddress1.TabIndex = 27
        Me.updnAddress1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnAddress1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'tabPG2
        '
        Me.tabPG2.BackColor = System.Drawing.SystemColors.Control
        Me.tabPG2.Controls.Add(Me.pnlTab2)
        Me.tabPG2.Location = New System.Drawing.Point(4, 22)
        Me.tabPG2.Name = "tabPG2"
        Me.tabPG2.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPG2.Size = New System.Drawing.Size(658, 418)
        Me.tabPG2.TabIndex = 1
        Me.tabPG2.Text = "Analog Channel 2"
        '
        'pnlTab2
        '
        Me.pnlTab2.Controls.Add(Me.grpScale2)
        Me.pnlTab2.Controls.Add(Me.grpXferFunctions2)
        Me.pnlTab2.Controls.Add(Me.grpCalculator2)
        Me.pnlTab2.Controls.Add(Me.gbOptions2)
        Me.pnlTab2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTab2.Location = New System.Drawing.Point(3, 3)
        Me.pnlTab2.Name = "pnlTab2"
        Me.pnlTab2.Size = New System.Drawing.Size(652, 412)
        Me.pnlTab2.TabIndex = 1
        '
        'grpScale2
        '
        Me.grpScale2.Controls.Add(Me.pnlScaleTC2)
        Me.grpScale2.Controls.Add(Me.pnlScaleB2)
        Me.grpScale2.Location = New System.Drawing.Point(3, 183)
        Me.grpScale2.Name = "grpScale2"
        Me.grpScale2.Size = New System.Drawing.Size(242, 132)
        Me.grpScale2.TabIndex = 46
        Me.grpScale2.TabStop = False
        Me.grpScale2.Text = "Scaling"
        '
        'pnlScaleTC2
        '
        Me.pnlScaleTC2.Controls.Add(Me.pnlTcOs2)
        Me.pnlScaleTC2.Controls.Add(Me.Label1)
        Me.pnlScaleTC2.Location = New System.Drawing.Point(135, 19)
        Me.pnlScaleTC2.Name = "pnlScaleTC2"
        Me.pnlScaleTC2.Size = New System.Drawing.Size(89, 106)
        Me.pnlScaleTC2.TabIndex = 45
        Me.pnlScaleTC2.Visible = False
        '
        'pnlTcOs2
        '
        Me.pnlTcOs2.Controls.Add(Me.rbFTc2)
        Me.pnlTcOs2.Controls.Add(Me.rbCTc2)
        Me.pnlTcOs2.Controls.Add(Me.Label6)
        Me.pnlTcOs2.Controls.Add(Me.Label7)
        Me.pnlTcOs2.Controls.Add(Me.updnTCOS2)
        Me.pnlTcOs2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTcOs2.Location = New System.Drawing.Point(0, 44)
        Me.pnlTcOs2.Name = "pnlTcOs2"
        Me.pnlTcOs2.Size = New System.Drawing.Size(89, 62)
        Me.pnlTcOs2.TabIndex = 35
        Me.pnlTcOs2.Visible = False
        '
        'rbFTc2
        '
        Me.rbFTc2.AutoSize = True
        Me.rbFTc2.Checked = True
        Me.rbFTc2.Location = New System.Drawing.Point(163, 9)
        Me.rbFTc2.Name = "rbFTc2"
        Me.rbFTc2.Size = New System.Drawing.Size(35, 17)
        Me.rbFTc2.TabIndex = 35
        Me.rbFTc2.TabStop = True
        Me.rbFTc2.Text = "°F"
        Me.rbFTc2.UseVisualStyleBackColor = True
        '
        'rbCTc2
        '
        Me.rbCTc2.AutoSize = True
        Me.rbCTc2.Location = New System.Drawing.Point(121, 9)
        Me.rbCTc2.Name = "rbCTc2"
        Me.rbCTc2.Size = New System.Drawing.Size(36, 17)
        Me.rbCTc2.TabIndex = 34
        Me.rbCTc2.Text = "°C"
        Me.rbCTc2.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 13)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(38, 13)
        Me.Label6.TabIndex = 32
        Me.Label6.Text = "Offset:"
        '
        'Label7
        '
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label7.Location = New System.Drawing.Point(0, 49)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(89, 13)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "(For Analog Output Only)"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'updnTCOS2
        '
        Me.updnTCOS2.DecimalPlaces = 1
        Me.updnTCOS2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.updnTCOS2.Location = New System.Drawing.Point(46, 10)
        Me.updnTCOS2.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.updnTCOS2.Minimum = New Decimal(New Integer() {10, 0, 0, -2147483648})
        Me.updnTCOS2.Name = "updnTCOS2"
        Me.updnTCOS2.Size = New System.Drawing.Size(57, 20)
        Me.updnTCOS2.TabIndex = 31
        Me.updnTCOS2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 37)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Thermocouple Type K Output is Not Scalable"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlScaleB2
        '
        Me.pnlScaleB2.Controls.Add(Me.updnDecPlaces2)
        Me.pnlScaleB2.Controls.Add(Me.lblSLL2)
        Me.pnlScaleB2.Controls.Add(Me.updnSH2)
        Me.pnlScaleB2.Controls.Add(Me.lblSHL2)
        Me.pnlScaleB2.Controls.Add(Me.updnSL2)
        Me.pnlScaleB2.Controls.Add(Me.lblDecPlacesL2)
        Me.pnlScaleB2.Controls.Add(Me.lblSHUnits2)
        Me.pnlScaleB2.Controls.Add(Me.lblSLUnits2)
        Me.pnlScaleB2.Location = New System.Drawing.Point(14, 89)
        Me.pnlScaleB2.Name = "pnlScaleB2"
        Me.pnlScaleB2.Size = New System.Drawing.Size(28, 31)
        Me.pnlScaleB2.TabIndex = 11
        '
        'updnDecPlaces2
        '
        Me.updnDecPlaces2.Location = New System.Drawing.Point(103, 75)
        Me.updnDecPlaces2.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.updnDecPlaces2.Name = "updnDecPlaces2"
        Me.updnDecPlaces2.Size = New System.Drawing.Size(33, 20)
        Me.updnDecPlaces2.TabIndex = 9
        '
        'lblSLL2
        '
        Me.lblSLL2.Location = New System.Drawing.Point(3, 13)
        Me.lblSLL2.Name = "lblSLL2"
        Me.lblSLL2.Size = New System.Drawing.Size(50, 18)
        Me.lblSLL2.TabIndex = 7
        Me.lblSLL2.Text = "4mA ="
        Me.lblSLL2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'updnSH2
        '
        Me.updnSH2.Location = New System.Drawing.Point(59, 42)
        Me.updnSH2.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.updnSH2.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.updnSH2.Name = "updnSH2"
        Me.updnSH2.Size = New System.Drawing.Size(77, 20)
        Me.updnSH2.TabIndex = 9
        Me.updnSH2.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'lblSHL2
        '
        Me.lblSHL2.Location = New System.Drawing.Point(3, 44)
        Me.lblSHL2.Name = "lblSHL2"
        Me.lblSHL2.Size = New System.Drawing.Size(50, 18)
        Me.lblSHL2.TabIndex = 6
        Me.lblSHL2.Text = "20mA ="
        Me.lblSHL2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'updnSL2
        '
        Me.updnSL2.Location = New System.Drawing.Point(59, 11)
        Me.updnSL2.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.updnSL2.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.updnSL2.Name = "updnSL2"
        Me.updnSL2.Size = New System.Drawing.Size(77, 20)
        Me.updnSL2.TabIndex = 10
        '
        'lblDecPlacesL2
        '
        Me.lblDecPlacesL2.Location = New System.Drawing.Point(6, 77)
        Me.lblDecPlacesL2.Name = "lblDecPlacesL2"
        Me.lblDecPlacesL2.Size = New System.Drawing.Size(91, 18)
        Me.lblDecPlacesL2.TabIndex = 6
        Me.lblDecPlacesL2.Text = "Decimal Places:"
        Me.lblDecPlacesL2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSHUnits2
        '
        Me.lblSHUnits2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSHUnits2.Location = New System.Drawing.Point(142, 44)
        Me.lblSHUnits2.Name = "lblSHUnits2"
        Me.lblSHUnits2.Size = New System.Drawing.Size(83, 18)
        Me.lblSHUnits2.TabIndex = 8
        '
        'lblSLUnits2
        '
        Me.lblSLUnits2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSLUnits2.Location = New System.Drawing.Point(142, 13)
        Me.lblSLUnits2.Name = "lblSLUnits2"
        Me.lblSLUnits2.Size = New System.Drawing.Size(83, 18)
        Me.lblSLUnits2.TabIndex = 5
        '
        'grpXferFunctions2
        '
        Me.grpXferFunctions2.Controls.Add(Me.rbScientific2)
        Me.grpXferFunctions2.Controls.Add(Me.rbStandard2)
        Me.grpXferFunctions2.Controls.Add(Me.updnDecPlacesXfer2)
        Me.grpXferFunctions2.Controls.Add(Me.Label11)
        Me.grpXferFunctions2.Controls.Add(Me.Label12)
        Me.grpXferFunctions2.Controls.Add(Me.lblUnit2VMA2)
        Me.grpXferFunctions2.Controls.Add(Me.lblVMA2Unit2)
        Me.grpXferFunctions2.Location = New System.Drawing.Point(251, 183)
        Me.grpXferFunctions2.Name = "grpXferFunctions2"
        Me.grpXferFunctions2.Size = New System.Drawing.Size(399, 132)
        Me.grpXferFunctions2.TabIndex = 45
        Me.grpXferFunctions2.TabStop = False
        Me.grpXferFunctions2.Text = "Transfer Functions"
        '
        'rbScientific2
        '
        Me.rbScientific2.AutoSize = True
        Me.rbScientific2.Location = New System.Drawing.Point(124, 74)
        Me.rbScientific2.Name = "rbScientific2"
        Me.rbScientific2.Size = New System.Drawing.Size(68, 17)
        Me.rbScientific2.TabIndex = 12
        Me.rbScientific2.Text = "Scientific"
        Me.rbScientific2.UseVisualStyleBackColor = True
        '
        'rbStandard2
        '
        Me.rbStandard2.AutoSize = True
        Me.rbStandard2.Checked = True
        Me.rbStandard2.Location = New System.Drawing.Point(53, 74)
        Me.rbStandard2.Name = "rbStandard2"
        Me.rbStandard2.Size = New System.Drawing.Size(68, 17)
        Me.rbStandard2.TabIndex = 12
        Me.rbStandard2.TabStop = True
        Me.rbStandard2.Text = "Standard"
        Me.rbStandard2.UseVisualStyleBackColor = True
        '
        'updnDecPlacesXfer2
        '
        Me.updnDecPlacesXfer2.Location = New System.Drawing.Point(99, 100)
        Me.updnDecPlacesXfer2.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.updnDecPlacesXfer2.Name = "updnDecPlacesXfer2"
        Me.updnDecPlacesXfer2.Size = New System.Drawing.Size(32, 20)
        Me.updnDecPlacesXfer2.TabIndex = 11
        Me.updnDecPlacesXfer2.ThousandsSeparator = True
        Me.updnDecPlacesXfer2.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(9, 72)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(42, 20)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Format:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(9, 102)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(89, 18)
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "Decimal Places:"
        '
        'lblUnit2VMA2
        '
        Me.lblUnit2VMA2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnit2VMA2.Location = New System.Drawing.Point(12, 42)
        Me.lblUnit2VMA2.Name = "lblUnit2VMA2"
        Me.lblUnit2VMA2.Size = New System.Drawing.Size(365, 20)
        Me.lblUnit2VMA2.TabIndex = 4
        '
        'lblVMA2Unit2
        '
        Me.lblVMA2Unit2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVMA2Unit2.Location = New System.Drawing.Point(9, 22)
        Me.lblVMA2Unit2.Name = "lblVMA2Unit2"
        Me.lblVMA2Unit2.Size = New System.Drawing.Size(368, 20)
        Me.lblVMA2Unit2.TabIndex = 3
        '
        'grpCalculator2
        '
        Me.grpCalculator2.Controls.Add(Me.txtUnit2VMA2)
        Me.grpCalculator2.Controls.Add(Me.txtVMA2Unit2)
        Me.grpCalculator2.Controls.Add(Me.lblUnit2VMAResult2)
        Me.grpCalculator2.Controls.Add(Me.lblVMA2UnitResult2)
        Me.grpCalculator2.Location = New System.Drawing.Point(3, 321)
        Me.grpCalculator2.Name = "grpCalculator2"
        Me.grpCalculator2.Size = New System.Drawing.Size(647, 73)
        Me.grpCalculator2.TabIndex = 44
        Me.grpCalculator2.TabStop = False
        Me.grpCalculator2.Text = "Calculator"
        '
        'txtUnit2VMA2
        '
        Me.txtUnit2VMA2.Location = New System.Drawing.Point(337, 31)
        Me.txtUnit2VMA2.MaxLength = 8
        Me.txtUnit2VMA2.Name = "txtUnit2VMA2"
        Me.txtUnit2VMA2.Size = New System.Drawing.Size(68, 20)
        Me.txtUnit2VMA2.TabIndex = 41
        Me.txtUnit2VMA2.Text = "0"
        Me.txtUnit2VMA2.WordWrap = False
        '
        'txtVMA2Unit2
        '
        Me.txtVMA2Unit2.Location = New System.Drawing.Point(14, 31)
        Me.txtVMA2Unit2.MaxLength = 8
        Me.txtVMA2Unit2.Name = "txtVMA2Unit2"
        Me.txtVMA2Unit2.Size = New System.Drawing.Size(68, 20)
        Me.txtVMA2Unit2.TabIndex = 41
        Me.txtVMA2Unit2.Text = "0"
        Me.txtVMA2Unit2.WordWrap = False
        '
        'lblUnit2VMAResult2
        '
        Me.lblUnit2VMAResult2.AutoSize = True
        Me.lblUnit2VMAResult2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnit2VMAResult2.Location = New System.Drawing.Point(411, 34)
        Me.lblUnit2VMAResult2.Name = "lblUnit2VMAResult2"
        Me.lblUnit2VMAResult2.Size = New System.Drawing.Size(51, 13)
        Me.lblUnit2VMAResult2.TabIndex = 1
        Me.lblUnit2VMAResult2.Text = "°F = mA"
        '
        'lblVMA2UnitResult2
        '
        Me.lblVMA2UnitResult2.AutoSize = True
        Me.lblVMA2UnitResult2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVMA2UnitResult2.Location = New System.Drawing.Point(87, 34)
        Me.lblVMA2UnitResult2.Name = "lblVMA2UnitResult2"
        Me.lblVMA2UnitResult2.Size = New System.Drawing.Size(51, 13)
        Me.lblVMA2UnitResult2.TabIndex = 1
        Me.lblVMA2UnitResult2.Text = "mA = °F"
        '
        'gbOptions2
        '
        Me.gbOptions2.Controls.Add(Me.cboOutput2)
        Me.gbOptions2.Controls.Add(Me.Label28)
        Me.gbOptions2.Controls.Add(Me.grpAlarm2)
        Me.gbOptions2.Controls.Add(Me.grpProcUnits2)
        Me.gbOptions2.Controls.Add(Me.Label21)
        Me.gbOptions2.Controls.Add(Me.updnTimeOut2)
        Me.gbOptions2.Controls.Add(Me.Label22)
        Me.gbOptions2.Controls.Add(Me.updnAddress2)
        Me.gbOptions2.Location = New System.Drawing.Point(3, 3)
        Me.gbOptions2.Name = "gbOptions2"
        Me.gbOptions2.Size = New System.Drawing.Size(647, 174)
        Me.gbOptions2.TabIndex = 43
        Me.gbOptions2.TabStop = False
        Me.gbOptions2.Text = "Options"
        '
        'cboOutput2
        '
        Me.cboOutput2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOutput2.FormattingEnabled = True
        Me.cboOutput2.Items.AddRange(New Object() {"Process", "Ambient"})
        Me.cboOutput2.Location = New System.Drawing.Point(61, 85)
        Me.cboOutput2.Name = "cboOutput2"
        Me.cboOutput2.Size = New System.Drawing.Size(89, 21)
        Me.cboOutput2.TabIndex = 44
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(12, 89)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(42, 13)
        Me.Label28.TabIndex = 43
        Me.Label28.Text = "Output:"
        '
        'grpAlarm2
        '
        Me.grpAlarm2.Controls.Add(Me.updnAlarmDecPlaces2)
        Me.grpAlarm2.Controls.Add(Me.Label14)
        Me.grpAlarm2.Controls.Add(Me.Label15)
        Me.grpAlarm2.Controls.Add(Me.chkMasterRemoteChannel2)
        Me.grpAlarm2.Controls.Add(Me.cboActivationMode2)
        Me.grpAlarm2.Controls.Add(Me.Label17)
        Me.grpAlarm2.Controls.Add(Me.Label18)
        Me.grpAlarm2.Controls.Add(Me.updnAlarmDB2)
        Me.grpAlarm2.Controls.Add(Me.updnAlarmSP2)
        Me.grpAlarm2.Controls.Add(Me.Label19)
        Me.grpAlarm2.Location = New System.Drawing.Point(383, 19)
        Me.grpAlarm2.Name = "grpAlarm2"
        Me.grpAlarm2.Size = New System.Drawing.Size(252, 149)
        Me.grpAlarm2.TabIndex = 40
        Me.grpAlarm2.TabStop = False
        Me.grpAlarm2.Text = "Alarm"
        '
        'updnAlarmDecPlaces2
        '
        Me.updnAlarmDecPlaces2.Location = New System.Drawing.Point(211, 101)
        Me.updnAlarmDecPlaces2.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.updnAlarmDecPlaces2.Name = "updnAlarmDecPlaces2"
        Me.updnAlarmDecPlaces2.Size = New System.Drawing.Size(33, 20)
        Me.updnAlarmDecPlaces2.TabIndex = 49
        Me.updnAlarmDecPlaces2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(145, 96)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(60, 31)
        Me.Label14.TabIndex = 48
        Me.Label14.Text = "Decimal Places:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(6, 90)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(133, 53)
        Me.Label15.TabIndex = 47
        Me.Label15.Text = "Decimal Places are only used when receiving from a DPG409, UWPH, or UWPC."
        '
        'chkMasterRemoteChannel2
        '
        Me.chkMasterRemoteChannel2.AutoSize = True
        Me.chkMasterRemoteChannel2.Location = New System.Drawing.Point(16, 65)
        Me.chkMasterRemoteChannel2.Name = "chkMasterRemoteChannel2"
        Me.chkMasterRemoteChannel2.Size = New System.Drawing.Size(143, 17)
        Me.chkMasterRemoteChannel2.TabIndex = 44
        Me.chkMasterRemoteChannel2.Text = "Activate as Master Alarm"
        Me.chkMasterRemoteChannel2.UseVisualStyleBackColor = True
        '
        'cboActivationMode2
        '
        Me.cboActivationMode2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboActivationMode2.FormattingEnabled = True
        Me.cboActivationMode2.Items.AddRange(New Object() {"Falling", "Rising", "Disabled"})
        Me.cboActivationMode2.Location = New System.Drawing.Point(15, 35)
        Me.cboActivationMode2.Name = "cboActivationMode2"
        Me.cboActivationMode2.Size = New System.Drawing.Size(87, 21)
        Me.cboActivationMode2.TabIndex = 42
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(12, 20)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(87, 13)
        Me.Label17.TabIndex = 34
        Me.Label17.Text = "Activation Mode:"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(184, 19)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(60, 13)
        Me.Label18.TabIndex = 41
        Me.Label18.Text = "Deadband:"
        '
        'updnAlarmDB2
        '
        Me.updnAlarmDB2.Location = New System.Drawing.Point(187, 35)
        Me.updnAlarmDB2.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.updnAlarmDB2.Name = "updnAlarmDB2"
        Me.updnAlarmDB2.Size = New System.Drawing.Size(60, 20)
        Me.updnAlarmDB2.TabIndex = 40
        Me.updnAlarmDB2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnAlarmDB2.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'updnAlarmSP2
        '
        Me.updnAlarmSP2.Location = New System.Drawing.Point(114, 36)
        Me.updnAlarmSP2.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.updnAlarmSP2.Minimum = New Decimal(New Integer() {500, 0, 0, -2147483648})
        Me.updnAlarmSP2.Name = "updnAlarmSP2"
        Me.updnAlarmSP2.Size = New System.Drawing.Size(60, 20)
        Me.updnAlarmSP2.TabIndex = 31
        Me.updnAlarmSP2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnAlarmSP2.Value = New Decimal(New Integer() {999, 0, 0, 0})
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(111, 20)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(49, 13)
        Me.Label19.TabIndex = 32
        Me.Label19.Text = "Setpoint:"
        '
        'grpProcUnits2
        '
        Me.grpProcUnits2.Controls.Add(Me.txtUnits2)
        Me.grpProcUnits2.Controls.Add(Me.chkCustomUnits2)
        Me.grpProcUnits2.Controls.Add(Me.Label20)
        Me.grpProcUnits2.Controls.Add(Me.cboUnits2)
        Me.grpProcUnits2.Location = New System.Drawing.Point(156, 19)
        Me.grpProcUnits2.Name = "grpProcUnits2"
        Me.grpProcUnits2.Size = New System.Drawing.Size(221, 149)
        Me.grpProcUnits2.TabIndex = 38
        Me.grpProcUnits2.TabStop = False
        Me.grpProcUnits2.Text = "Output Units"
        '
        'txtUnits2
        '
        Me.txtUnits2.Location = New System.Drawing.Point(115, 34)
        Me.txtUnits2.MaxLength = 8
        Me.txtUnits2.Name = "txtUnits2"
        Me.txtUnits2.Size = New System.Drawing.Size(88, 20)
        Me.txtUnits2.TabIndex = 41
        Me.txtUnits2.WordWrap = False
        '
        'chkCustomUnits2
        '
        Me.chkCustomUnits2.AutoSize = True
        Me.chkCustomUnits2.Location = New System.Drawing.Point(115, 17)
        Me.chkCustomUnits2.Name = "chkCustomUnits2"
        Me.chkCustomUnits2.Size = New System.Drawing.Size(91, 17)
        Me.chkCustomUnits2.TabIndex = 40
        Me.chkCustomUnits2.Text = "Custom Units:"
        Me.chkCustomUnits2.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(6, 18)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(69, 13)
        Me.Label20.TabIndex = 39
        Me.Label20.Text = "Output Units:"
        '
        'cboUnits2
        '
        Me.cboUnits2.FormattingEnabled = True
        Me.cboUnits2.Items.AddRange(New Object() {"°F", "°C", "°K", "°R", "%RH", "pH", "PSI", "bar", "mb", "KPa", "Pa", "in-H2O", "in-HG", "cm-H2O", "cm-HG", "KV", "V", "mV", "μV", "KA", "A", "mA", "μA", "MW", "KW", "W", "mW", "μW", "KVAR", "VAR", "mVAR", "mΩ", "Ω", "KΩ", "MΩ", "Hz", "KHz", "MHz"})
        Me.cboUnits2.Location = New System.Drawing.Point(6, 34)
        Me.cboUnits2.Name = "cboUnits2"
        Me.cboUnits2.Size = New System.Drawing.Size(105, 21)
        Me.cboUnits2.TabIndex = 38
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(90, 32)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(48, 13)
        Me.Label21.TabIndex = 34
        Me.Label21.Text = "Timeout:"
        '
        'updnTimeOut2
        '
        Me.updnTimeOut2.Location = New System.Drawing.Point(93, 53)
        Me.updnTimeOut2.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.updnTimeOut2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnTimeOut2.Name = "updnTimeOut2"
        Me.updnTimeOut2.Size = New System.Drawing.Size(60, 20)
        Me.updnTimeOut2.TabIndex = 33
        Me.updnTimeOut2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnTimeOut2.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(9, 19)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(59, 26)
        Me.Label22.TabIndex = 30
        Me.Label22.Text = "Transmitter" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Address:"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'updnAddress2
        '
        Me.updnAddress2.Location = New System.Drawing.Point(12, 53)
        Me.updnAddress2.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.updnAddress2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnAddress2.Name = "updnAddress2"
        Me.updnAddress2.Size = New System.Drawing.Size(60, 20)
        Me.updnAddress2.TabIndex = 27
        Me.updnAddress2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnAddress2.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'tabPG3
        '
        Me.tabPG3.BackColor = System.Drawing.SystemColors.Control
        Me.tabPG3.Controls.Add(Me.pnlTab3)
        Me.tabPG3.Location = New System.Drawing.Point(4, 22)
        Me.tabPG3.Name = "tabPG3"
        Me.tabPG3.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPG3.Size = New System.Drawing.Size(658, 418)
        Me.tabPG3.TabIndex = 2
        Me.tabPG3.Text = "Analog Channel 3"
        '
        'pnlTab3
        '
        Me.pnlTab3.Controls.Add(Me.grpScale3)
        Me.pnlTab3.Controls.Add(Me.grpXferFunctions3)
        Me.pnlTab3.Controls.Add(Me.grpCalculator3)
        Me.pnlTab3.Controls.Add(Me.gbOptions3)
        Me.pnlTab3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTab3.Location = New System.Drawing.Point(3, 3)
        Me.pnlTab3.Name = "pnlTab3"
        Me.pnlTab3.Size = New System.Drawing.Size(652, 412)
        Me.pnlTab3.TabIndex = 1
        '
        'grpScale3
        '
        Me.grpScale3.Controls.Add(Me.pnlScaleTC3)
        Me.grpScale3.Controls.Add(Me.pnlScaleB3)
        Me.grpScale3.Location = New System.Drawing.Point(3, 183)
        Me.grpScale3.Name = "grpScale3"
        Me.grpScale3.Size = New System.Drawing.Size(242, 132)
        Me.grpScale3.TabIndex = 46
        Me.grpScale3.TabStop = False
        Me.grpScale3.Text = "Scaling"
        '
        'pnlScaleTC3
        '
        Me.pnlScaleTC3.Controls.Add(Me.pnlTcOs3)
        Me.pnlScaleTC3.Controls.Add(Me.Label23)
        Me.pnlScaleTC3.Location = New System.Drawing.Point(129, 22)
        Me.pnlScaleTC3.Name = "pnlScaleTC3"
        Me.pnlScaleTC3.Size = New System.Drawing.Size(94, 110)
        Me.pnlScaleTC3.TabIndex = 44
        Me.pnlScaleTC3.Visible = False
        '
        'pnlTcOs3
        '
        Me.pnlTcOs3.Controls.Add(Me.rbFTc3)
        Me.pnlTcOs3.Controls.Add(Me.rbCTc3)
        Me.pnlTcOs3.Controls.Add(Me.Label4)
        Me.pnlTcOs3.Controls.Add(Me.Label5)
        Me.pnlTcOs3.Controls.Add(Me.updnTCOS3)
        Me.pnlTcOs3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTcOs3.Location = New System.Drawing.Point(0, 48)
        Me.pnlTcOs3.Name = "pnlTcOs3"
        Me.pnlTcOs3.Size = New System.Drawing.Size(94, 62)
        Me.pnlTcOs3.TabIndex = 35
        Me.pnlTcOs3.Visible = False
        '
        'rbFTc3
        '
        Me.rbFTc3.AutoSize = True
        Me.rbFTc3.Checked = True
        Me.rbFTc3.Location = New System.Drawing.Point(163, 9)
        Me.rbFTc3.Name = "rbFTc3"
        Me.rbFTc3.Size = New System.Drawing.Size(35, 17)
        Me.rbFTc3.TabIndex = 35
        Me.rbFTc3.TabStop = True
        Me.rbFTc3.Text = "°F"
        Me.rbFTc3.UseVisualStyleBackColor = True
        '
        'rbCTc3
        '
        Me.rbCTc3.AutoSize = True
        Me.rbCTc3.Location = New System.Drawing.Point(121, 9)
        Me.rbCTc3.Name = "rbCTc3"
        Me.rbCTc3.Size = New System.Drawing.Size(36, 17)
        Me.rbCTc3.TabIndex = 34
        Me.rbCTc3.Text = "°C"
        Me.rbCTc3.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 32
        Me.Label4.Text = "Offset:"
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label5.Location = New System.Drawing.Point(0, 49)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(94, 13)
        Me.Label5.TabIndex = 33
        Me.Label5.Text = "(For Analog Output Only)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'updnTCOS3
        '
        Me.updnTCOS3.DecimalPlaces = 1
        Me.updnTCOS3.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.updnTCOS3.Location = New System.Drawing.Point(46, 10)
        Me.updnTCOS3.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.updnTCOS3.Minimum = New Decimal(New Integer() {10, 0, 0, -2147483648})
        Me.updnTCOS3.Name = "updnTCOS3"
        Me.updnTCOS3.Size = New System.Drawing.Size(57, 20)
        Me.updnTCOS3.TabIndex = 31
        Me.updnTCOS3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label23
        '
        Me.Label23.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(0, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(94, 37)
        Me.Label23.TabIndex = 5
        Me.Label23.Text = "Thermocouple Type K Output is Not Scalable"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlScaleB3
        '
        Me.pnlScaleB3.Controls.Add(Me.updnDecPlaces3)
        Me.pnlScaleB3.Controls.Add(Me.lblSLL3)
        Me.pnlScaleB3.Controls.Add(Me.updnSH3)
        Me.pnlScaleB3.Controls.Add(Me.lblSHL3)
        Me.pnlScaleB3.Controls.Add(Me.updnSL3)
        Me.pnlScaleB3.Controls.Add(Me.lblDecPlacesL3)
        Me.pnlScaleB3.Controls.Add(Me.lblSHUnits3)
        Me.pnlScaleB3.Controls.Add(Me.lblSLUnits3)
        Me.pnlScaleB3.Location = New System.Drawing.Point(14, 89)
        Me.pnlScaleB3.Name = "pnlScaleB3"
        Me.pnlScaleB3.Size = New System.Drawing.Size(30, 31)
        Me.pnlScaleB3.TabIndex = 11
        '
        'updnDecPlaces3
        '
        Me.updnDecPlaces3.Location = New System.Drawing.Point(103, 75)
        Me.updnDecPlaces3.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.updnDecPlaces3.Name = "updnDecPlaces3"
        Me.updnDecPlaces3.Size = New System.Drawing.Size(33, 20)
        Me.updnDecPlaces3.TabIndex = 9
        '
        'lblSLL3
        '
        Me.lblSLL3.Location = New System.Drawing.Point(3, 13)
        Me.lblSLL3.Name = "lblSLL3"
        Me.lblSLL3.Size = New System.Drawing.Size(50, 18)
        Me.lblSLL3.TabIndex = 7
        Me.lblSLL3.Text = "4mA ="
        Me.lblSLL3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'updnSH3
        '
        Me.updnSH3.Location = New System.Drawing.Point(59, 42)
        Me.updnSH3.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.updnSH3.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.updnSH3.Name = "updnSH3"
        Me.updnSH3.Size = New System.Drawing.Size(77, 20)
        Me.updnSH3.TabIndex = 9
        Me.updnSH3.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'lblSHL3
        '
        Me.lblSHL3.Location = New System.Drawing.Point(3, 44)
        Me.lblSHL3.Name = "lblSHL3"
        Me.lblSHL3.Size = New System.Drawing.Size(50, 18)
        Me.lblSHL3.TabIndex = 6
        Me.lblSHL3.Text = "20mA ="
        Me.lblSHL3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'updnSL3
        '
        Me.updnSL3.Location = New System.Drawing.Point(59, 11)
        Me.updnSL3.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.updnSL3.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.updnSL3.Name = "updnSL3"
        Me.updnSL3.Size = New System.Drawing.Size(77, 20)
        Me.updnSL3.TabIndex = 10
        '
        'lblDecPlacesL3
        '
        Me.lblDecPlacesL3.Location = New System.Drawing.Point(6, 77)
        Me.lblDecPlacesL3.Name = "lblDecPlacesL3"
        Me.lblDecPlacesL3.Size = New System.Drawing.Size(91, 18)
        Me.lblDecPlacesL3.TabIndex = 6
        Me.lblDecPlacesL3.Text = "Decimal Places:"
        Me.lblDecPlacesL3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSHUnits3
        '
        Me.lblSHUnits3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSHUnits3.Location = New System.Drawing.Point(142, 44)
        Me.lblSHUnits3.Name = "lblSHUnits3"
        Me.lblSHUnits3.Size = New System.Drawing.Size(83, 18)
        Me.lblSHUnits3.TabIndex = 8
        '
        'lblSLUnits3
        '
        Me.lblSLUnits3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSLUnits3.Location = New System.Drawing.Point(142, 13)
        Me.lblSLUnits3.Name = "lblSLUnits3"
        Me.lblSLUnits3.Size = New System.Drawing.Size(83, 18)
        Me.lblSLUnits3.TabIndex = 5
        '
        'grpXferFunctions3
        '
        Me.grpXferFunctions3.Controls.Add(Me.rbScientific3)
        Me.grpXferFunctions3.Controls.Add(Me.rbStandard3)
        Me.grpXferFunctions3.Controls.Add(Me.updnDecPlacesXfer3)
        Me.grpXferFunctions3.Controls.Add(Me.Label31)
        Me.grpXferFunctions3.Controls.Add(Me.Label32)
        Me.grpXferFunctions3.Controls.Add(Me.lblUnit2VMA3)
        Me.grpXferFunctions3.Controls.Add(Me.lblVMA2Unit3)
        Me.grpXferFunctions3.Location = New System.Drawing.Point(251, 183)
        Me.grpXferFunctions3.Name = "grpXferFunctions3"
        Me.grpXferFunctions3.Size = New System.Drawing.Size(399, 132)
        Me.grpXferFunctions3.TabIndex = 45
        Me.grpXferFunctions3.TabStop = False
        Me.grpXferFunctions3.Text = "Transfer Functions"
        '
        'rbScientific3
        '
        Me.rbScientific3.AutoSize = True
        Me.rbScientific3.Location = New System.Drawing.Point(124, 74)
        Me.rbScientific3.Name = "rbScientific3"
        Me.rbScientific3.Size = New System.Drawing.Size(68, 17)
        Me.rbScientific3.TabIndex = 12
        Me.rbScientific3.Text = "Scientific"
        Me.rbScientific3.UseVisualStyleBackColor = True
        '
        'rbStandard3
        '
        Me.rbStandard3.AutoSize = True
        Me.rbStandard3.Checked = True
        Me.rbStandard3.Location = New System.Drawing.Point(53, 74)
        Me.rbStandard3.Name = "rbStandard3"
        Me.rbStandard3.Size = New System.Drawing.Size(68, 17)
        Me.rbStandard3.TabIndex = 12
        Me.rbStandard3.TabStop = True
        Me.rbStandard3.Text = "Standard"
        Me.rbStandard3.UseVisualStyleBackColor = True
        '
        'updnDecPlacesXfer3
        '
        Me.updnDecPlacesXfer3.Location = New System.Drawing.Point(99, 100)
        Me.updnDecPlacesXfer3.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.updnDecPlacesXfer3.Name = "updnDecPlacesXfer3"
        Me.updnDecPlacesXfer3.Size = New System.Drawing.Size(32, 20)
        Me.updnDecPlacesXfer3.TabIndex = 11
        Me.updnDecPlacesXfer3.ThousandsSeparator = True
        Me.updnDecPlacesXfer3.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(9, 72)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(42, 20)
        Me.Label31.TabIndex = 10
        Me.Label31.Text = "Format:"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(9, 102)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(89, 18)
        Me.Label32.TabIndex = 10
        Me.Label32.Text = "Decimal Places:"
        '
        'lblUnit2VMA3
        '
        Me.lblUnit2VMA3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnit2VMA3.Location = New System.Drawing.Point(12, 42)
        Me.lblUnit2VMA3.Name = "lblUnit2VMA3"
        Me.lblUnit2VMA3.Size = New System.Drawing.Size(365, 20)
        Me.lblUnit2VMA3.TabIndex = 4
        '
        'lblVMA2Unit3
        '
        Me.lblVMA2Unit3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVMA2Unit3.Location = New System.Drawing.Point(9, 22)
        Me.lblVMA2Unit3.Name = "lblVMA2Unit3"
        Me.lblVMA2Unit3.Size = New System.Drawing.Size(368, 20)
        Me.lblVMA2Unit3.TabIndex = 3
        '
        'grpCalculator3
        '
        Me.grpCalculator3.Controls.Add(Me.txtUnit2VMA3)
        Me.grpCalculator3.Controls.Add(Me.txtVMA2Unit3)
        Me.grpCalculator3.Controls.Add(Me.lblUnit2VMAResult3)
        Me.grpCalculator3.Controls.Add(Me.lblVMA2UnitResult3)
        Me.grpCalculator3.Location = New System.Drawing.Point(3, 321)
        Me.grpCalculator3.Name = "grpCalculator3"
        Me.grpCalculator3.Size = New System.Drawing.Size(647, 73)
        Me.grpCalculator3.TabIndex = 44
        Me.grpCalculator3.TabStop = False
        Me.grpCalculator3.Text = "Calculator"
        '
        'txtUnit2VMA3
        '
        Me.txtUnit2VMA3.Location = New System.Drawing.Point(337, 31)
        Me.txtUnit2VMA3.MaxLength = 8
        Me.txtUnit2VMA3.Name = "txtUnit2VMA3"
        Me.txtUnit2VMA3.Size = New System.Drawing.Size(68, 20)
        Me.txtUnit2VMA3.TabIndex = 41
        Me.txtUnit2VMA3.Text = "0"
        Me.txtUnit2VMA3.WordWrap = False
        '
        'txtVMA2Unit3
        '
        Me.txtVMA2Unit3.Location = New System.Drawing.Point(14, 31)
        Me.txtVMA2Unit3.MaxLength = 8
        Me.txtVMA2Unit3.Name = "txtVMA2Unit3"
        Me.txtVMA2Unit3.Size = New System.Drawing.Size(68, 20)
        Me.txtVMA2Unit3.TabIndex = 41
        Me.txtVMA2Unit3.Text = "0"
        Me.txtVMA2Unit3.WordWrap = False
        '
        'lblUnit2VMAResult3
        '
        Me.lblUnit2VMAResult3.AutoSize = True
        Me.lblUnit2VMAResult3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnit2VMAResult3.Location = New System.Drawing.Point(411, 34)
        Me.lblUnit2VMAResult3.Name = "lblUnit2VMAResult3"
        Me.lblUnit2VMAResult3.Size = New System.Drawing.Size(51, 13)
        Me.lblUnit2VMAResult3.TabIndex = 1
        Me.lblUnit2VMAResult3.Text = "°F = mA"
        '
        'lblVMA2UnitResult3
        '
        Me.lblVMA2UnitResult3.AutoSize = True
        Me.lblVMA2UnitResult3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVMA2UnitResult3.Location = New System.Drawing.Point(87, 34)
        Me.lblVMA2UnitResult3.Name = "lblVMA2UnitResult3"
        Me.lblVMA2UnitResult3.Size = New System.Drawing.Size(51, 13)
        Me.lblVMA2UnitResult3.TabIndex = 1
        Me.lblVMA2UnitResult3.Text = "mA = °F"
        '
        'gbOptions3
        '
        Me.gbOptions3.Controls.Add(Me.cboOutput3)
        Me.gbOptions3.Controls.Add(Me.Label29)
        Me.gbOptions3.Controls.Add(Me.grpAlarm3)
        Me.gbOptions3.Controls.Add(Me.grpProcUnits3)
        Me.gbOptions3.Controls.Add(Me.Label41)
        Me.gbOptions3.Controls.Add(Me.updnTimeOut3)
        Me.gbOptions3.Controls.Add(Me.Label42)
        Me.gbOptions3.Controls.Add(Me.updnAddress3)
        Me.gbOptions3.Location = New System.Drawing.Point(3, 3)
        Me.gbOptions3.Name = "gbOptions3"
        Me.gbOptions3.Size = New System.Drawing.Size(647, 174)
        Me.gbOptions3.TabIndex = 43
        Me.gbOptions3.TabStop = False
        Me.gbOptions3.Text = "Options"
        '
        'cboOutput3
        '
        Me.cboOutput3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOutput3.FormattingEnabled = True
        Me.cboOutput3.Items.AddRange(New Object() {"Process", "Ambient"})
        Me.cboOutput3.Location = New System.Drawing.Point(61, 85)
        Me.cboOutput3.Name = "cboOutput3"
        Me.cboOutput3.Size = New System.Drawing.Size(89, 21)
        Me.cboOutput3.TabIndex = 44
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(12, 89)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(42, 13)
        Me.Label29.TabIndex = 43
        Me.Label29.Text = "Output:"
        '
        'grpAlarm3
        '
        Me.grpAlarm3.Controls.Add(Me.updnAlarmDecPlaces3)
        Me.grpAlarm3.Controls.Add(Me.Label16)
        Me.grpAlarm3.Controls.Add(Me.Label26)
        Me.grpAlarm3.Controls.Add(Me.chkMasterRemoteChannel3)
        Me.grpAlarm3.Controls.Add(Me.cboActivationMode3)
        Me.grpAlarm3.Controls.Add(Me.Label37)
        Me.grpAlarm3.Controls.Add(Me.Label38)
        Me.grpAlarm3.Controls.Add(Me.updnAlarmDB3)
        Me.grpAlarm3.Controls.Add(Me.updnAlarmSP3)
        Me.grpAlarm3.Controls.Add(Me.Label39)
        Me.grpAlarm3.Location = New System.Drawing.Point(383, 19)
        Me.grpAlarm3.Name = "grpAlarm3"
        Me.grpAlarm3.Size = New System.Drawing.Size(252, 149)
        Me.grpAlarm3.TabIndex = 40
        Me.grpAlarm3.TabStop = False
        Me.grpAlarm3.Text = "Alarm"
        '
        'updnAlarmDecPlaces3
        '
        Me.updnAlarmDecPlaces3.Location = New System.Drawing.Point(211, 101)
        Me.updnAlarmDecPlaces3.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.updnAlarmDecPlaces3.Name = "updnAlarmDecPlaces3"
        Me.updnAlarmDecPlaces3.Size = New System.Drawing.Size(33, 20)
        Me.updnAlarmDecPlaces3.TabIndex = 49
        Me.updnAlarmDecPlaces3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(145, 96)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(60, 31)
        Me.Label16.TabIndex = 48
        Me.Label16.Text = "Decimal Places:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(6, 90)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(133, 53)
        Me.Label26.TabIndex = 47
        Me.Label26.Text = "Decimal Places are only used when receiving from a DPG409, UWPH, or UWPC."
        '
        'chkMasterRemoteChannel3
        '
        Me.chkMasterRemoteChannel3.AutoSize = True
        Me.chkMasterRemoteChannel3.Location = New System.Drawing.Point(16, 65)
        Me.chkMasterRemoteChannel3.Name = "chkMasterRemoteChannel3"
        Me.chkMasterRemoteChannel3.Size = New System.Drawing.Size(143, 17)
        Me.chkMasterRemoteChannel3.TabIndex = 45
        Me.chkMasterRemoteChannel3.Text = "Activate as Master Alarm"
        Me.chkMasterRemoteChannel3.UseVisualStyleBackColor = True
        '
        'cboActivationMode3
        '
        Me.cboActivationMode3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboActivationMode3.FormattingEnabled = True
        Me.cboActivationMode3.Items.AddRange(New Object() {"Falling", "Rising", "Disabled"})
        Me.cboActivationMode3.Location = New System.Drawing.Point(15, 35)
        Me.cboActivationMode3.Name = "cboActivationMode3"
        Me.cboActivationMode3.Size = New System.Drawing.Size(87, 21)
        Me.cboActivationMode3.TabIndex = 42
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(12, 20)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(87, 13)
        Me.Label37.TabIndex = 34
        Me.Label37.Text = "Activation Mode:"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(184, 19)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(60, 13)
        Me.Label38.TabIndex = 41
        Me.Label38.Text = "Deadband:"
        '
        'updnAlarmDB3
        '
        Me.updnAlarmDB3.Location = New System.Drawing.Point(187, 35)
        Me.updnAlarmDB3.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.updnAlarmDB3.Name = "updnAlarmDB3"
        Me.updnAlarmDB3.Size = New System.Drawing.Size(60, 20)
        Me.updnAlarmDB3.TabIndex = 40
        Me.updnAlarmDB3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnAlarmDB3.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'updnAlarmSP3
        '
        Me.updnAlarmSP3.Location = New System.Drawing.Point(114, 36)
        Me.updnAlarmSP3.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.updnAlarmSP3.Minimum = New Decimal(New Integer() {500, 0, 0, -2147483648})
        Me.updnAlarmSP3.Name = "updnAlarmSP3"
        Me.updnAlarmSP3.Size = New System.Drawing.Size(60, 20)
        Me.updnAlarmSP3.TabIndex = 31
        Me.updnAlarmSP3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnAlarmSP3.Value = New Decimal(New Integer() {999, 0, 0, 0})
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(111, 20)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(49, 13)
        Me.Label39.TabIndex = 32
        Me.Label39.Text = "Setpoint:"
        '
        'grpProcUnits3
        '
        Me.grpProcUnits3.Controls.Add(Me.txtUnits3)
        Me.grpProcUnits3.Controls.Add(Me.chkCustomUnits3)
        Me.grpProcUnits3.Controls.Add(Me.Label40)
        Me.grpProcUnits3.Controls.Add(Me.cboUnits3)
        Me.grpProcUnits3.Location = New System.Drawing.Point(156, 19)
        Me.grpProcUnits3.Name = "grpProcUnits3"
        Me.grpProcUnits3.Size = New System.Drawing.Size(221, 149)
        Me.grpProcUnits3.TabIndex = 38
        Me.grpProcUnits3.TabStop = False
        Me.grpProcUnits3.Text = "Output Units"
        '
        'txtUnits3
        '
        Me.txtUnits3.Location = New System.Drawing.Point(115, 34)
        Me.txtUnits3.MaxLength = 8
        Me.txtUnits3.Name = "txtUnits3"
        Me.txtUnits3.Size = New System.Drawing.Size(88, 20)
        Me.txtUnits3.TabIndex = 41
        Me.txtUnits3.WordWrap = False
        '
        'chkCustomUnits3
        '
        Me.chkCustomUnits3.AutoSize = True
        Me.chkCustomUnits3.Location = New System.Drawing.Point(115, 17)
        Me.chkCustomUnits3.Name = "chkCustomUnits3"
        Me.chkCustomUnits3.Size = New System.Drawing.Size(91, 17)
        Me.chkCustomUnits3.TabIndex = 40
        Me.chkCustomUnits3.Text = "Custom Units:"
        Me.chkCustomUnits3.UseVisualStyleBackColor = True
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(6, 18)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(69, 13)
        Me.Label40.TabIndex = 39
        Me.Label40.Text = "Output Units:"
        '
        'cboUnits3
        '
        Me.cboUnits3.FormattingEnabled = True
        Me.cboUnits3.Items.AddRange(New Object() {"°F", "°C", "°K", "°R", "%RH", "pH", "PSI", "bar", "mb", "KPa", "Pa", "in-H2O", "in-HG", "cm-H2O", "cm-HG", "KV", "V", "mV", "μV", "KA", "A", "mA", "μA", "MW", "KW", "W", "mW", "μW", "KVAR", "VAR", "mVAR", "mΩ", "Ω", "KΩ", "MΩ", "Hz", "KHz", "MHz"})
        Me.cboUnits3.Location = New System.Drawing.Point(6, 34)
        Me.cboUnits3.Name = "cboUnits3"
        Me.cboUnits3.Size = New System.Drawing.Size(105, 21)
        Me.cboUnits3.TabIndex = 38
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(90, 32)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(48, 13)
        Me.Label41.TabIndex = 34
        Me.Label41.Text = "Timeout:"
        '
        'updnTimeOut3
        '
        Me.updnTimeOut3.Location = New System.Drawing.Point(93, 53)
        Me.updnTimeOut3.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.updnTimeOut3.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnTimeOut3.Name = "updnTimeOut3"
        Me.updnTimeOut3.Size = New System.Drawing.Size(60, 20)
        Me.updnTimeOut3.TabIndex = 33
        Me.updnTimeOut3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnTimeOut3.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(9, 19)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(59, 26)
        Me.Label42.TabIndex = 30
        Me.Label42.Text = "Transmitter" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Address:"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'updnAddress3
        '
        Me.updnAddress3.Location = New System.Drawing.Point(12, 53)
        Me.updnAddress3.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.updnAddress3.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnAddress3.Name = "updnAddress3"
        Me.updnAddress3.Size = New System.Drawing.Size(60, 20)
        Me.updnAddress3.TabIndex = 27
        Me.updnAddress3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnAddress3.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'tabPG4
        '
        Me.tabPG4.BackColor = System.Drawing.SystemColors.Control
        Me.tabPG4.Controls.Add(Me.pnlTab4)
        Me.tabPG4.Location = New System.Drawing.Point(4, 22)
        Me.tabPG4.Name = "tabPG4"
        Me.tabPG4.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPG4.Size = New System.Drawing.Size(658, 418)
        Me.tabPG4.TabIndex = 3
        Me.tabPG4.Text = "Analog Channel 4"
        '
        'pnlTab4
        '
        Me.pnlTab4.Controls.Add(Me.grpScale4)
        Me.pnlTab4.Controls.Add(Me.grpXferFunctions4)
        Me.pnlTab4.Controls.Add(Me.grpCalculator4)
        Me.pnlTab4.Controls.Add(Me.gbOptions4)
        Me.pnlTab4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTab4.Location = New System.Drawing.Point(3, 3)
        Me.pnlTab4.Name = "pnlTab4"
        Me.pnlTab4.Size = New System.Drawing.Size(652, 412)
        Me.pnlTab4.TabIndex = 1
        '
        'grpScale4
        '
        Me.grpScale4.Controls.Add(Me.pnlScaleTC4)
        Me.grpScale4.Controls.Add(Me.pnlScaleB4)
        Me.grpScale4.Location = New System.Drawing.Point(3, 183)
        Me.grpScale4.Name = "grpScale4"
        Me.grpScale4.Size = New System.Drawing.Size(242, 132)
        Me.grpScale4.TabIndex = 46
        Me.grpScale4.TabStop = False
        Me.grpScale4.Text = "Scaling"
        '
        'pnlScaleTC4
        '
        Me.pnlScaleTC4.Controls.Add(Me.pnlTcOs4)
        Me.pnlScaleTC4.Controls.Add(Me.Label43)
        Me.pnlScaleTC4.Location = New System.Drawing.Point(141, 19)
        Me.pnlScaleTC4.Name = "pnlScaleTC4"
        Me.pnlScaleTC4.Size = New System.Drawing.Size(93, 106)
        Me.pnlScaleTC4.TabIndex = 44
        Me.pnlScaleTC4.Visible = False
        '
        'pnlTcOs4
        '
        Me.pnlTcOs4.Controls.Add(Me.rbFTc4)
        Me.pnlTcOs4.Controls.Add(Me.rbCTc4)
        Me.pnlTcOs4.Controls.Add(Me.lblTc1L)
        Me.pnlTcOs4.Controls.Add(Me.lblTc2L)
        Me.pnlTcOs4.Controls.Add(Me.updnTCOS4)
        Me.pnlTcOs4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTcOs4.Location = New System.Drawing.Point(0, 44)
        Me.pnlTcOs4.Name = "pnlTcOs4"
        Me.pnlTcOs4.Size = New System.Drawing.Size(93, 62)
        Me.pnlTcOs4.TabIndex = 35
        Me.pnlTcOs4.Visible = False
        '
        'rbFTc4
        '
        Me.rbFTc4.AutoSize = True
        Me.rbFTc4.Checked = True
        Me.rbFTc4.Location = New System.Drawing.Point(163, 9)
        Me.rbFTc4.Name = "rbFTc4"
        Me.rbFTc4.Size = New System.Drawing.Size(35, 17)
        Me.rbFTc4.TabIndex = 35
        Me.rbFTc4.TabStop = True
        Me.rbFTc4.Text = "°F"
        Me.rbFTc4.UseVisualStyleBackColor = True
        '
        'rbCTc4
        '
        Me.rbCTc4.AutoSize = True
        Me.rbCTc4.Location = New System.Drawing.Point(121, 9)
        Me.rbCTc4.Name = "rbCTc4"
        Me.rbCTc4.Size = New System.Drawing.Size(36, 17)
        Me.rbCTc4.TabIndex = 34
        Me.rbCTc4.Text = "°C"
        Me.rbCTc4.UseVisualStyleBackColor = True
        '
        'lblTc1L
        '
        Me.lblTc1L.AutoSize = True
        Me.lblTc1L.Location = New System.Drawing.Point(3, 13)
        Me.lblTc1L.Name = "lblTc1L"
        Me.lblTc1L.Size = New System.Drawing.Size(38, 13)
        Me.lblTc1L.TabIndex = 32
        Me.lblTc1L.Text = "Offset:"
        '
        'lblTc2L
        '
        Me.lblTc2L.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblTc2L.Location = New System.Drawing.Point(0, 49)
        Me.lblTc2L.Name = "lblTc2L"
        Me.lblTc2L.Size = New System.Drawing.Size(93, 13)
        Me.lblTc2L.TabIndex = 33
        Me.lblTc2L.Text = "(For Analog Output Only)"
        Me.lblTc2L.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'updnTCOS4
        '
        Me.updnTCOS4.DecimalPlaces = 1
        Me.updnTCOS4.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.updnTCOS4.Location = New System.Drawing.Point(46, 10)
        Me.updnTCOS4.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.updnTCOS4.Minimum = New Decimal(New Integer() {10, 0, 0, -2147483648})
        Me.updnTCOS4.Name = "updnTCOS4"
        Me.updnTCOS4.Size = New System.Drawing.Size(57, 20)
        Me.updnTCOS4.TabIndex = 31
        Me.updnTCOS4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label43
        '
        Me.Label43.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(0, 0)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(93, 37)
        Me.Label43.TabIndex = 5
        Me.Label43.Text = "Thermocouple Type K Output is Not Scalable"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlScaleB4
        '
        Me.pnlScaleB4.Controls.Add(Me.updnDecPlaces4)
        Me.pnlScaleB4.Controls.Add(Me.lblSLL4)
        Me.pnlScaleB4.Controls.Add(Me.updnSH4)
        Me.pnlScaleB4.Controls.Add(Me.lblSHL4)
        Me.pnlScaleB4.Controls.Add(Me.updnSL4)
        Me.pnlScaleB4.Controls.Add(Me.lblDecPlacesL4)
        Me.pnlScaleB4.Controls.Add(Me.lblSHUnits4)
        Me.pnlScaleB4.Controls.Add(Me.lblSLUnits4)
        Me.pnlScaleB4.Location = New System.Drawing.Point(14, 89)
        Me.pnlScaleB4.Name = "pnlScaleB4"
        Me.pnlScaleB4.Size = New System.Drawing.Size(31, 31)
        Me.pnlScaleB4.TabIndex = 11
        '
        'updnDecPlaces4
        '
        Me.updnDecPlaces4.Location = New System.Drawing.Point(103, 75)
        Me.updnDecPlaces4.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.updnDecPlaces4.Name = "updnDecPlaces4"
        Me.updnDecPlaces4.Size = New System.Drawing.Size(33, 20)
        Me.updnDecPlaces4.TabIndex = 9
        '
        'lblSLL4
        '
        Me.lblSLL4.Location = New System.Drawing.Point(3, 13)
        Me.lblSLL4.Name = "lblSLL4"
        Me.lblSLL4.Size = New System.Drawing.Size(50, 18)
        Me.lblSLL4.TabIndex = 7
        Me.lblSLL4.Text = "4mA ="
        Me.lblSLL4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'updnSH4
        '
        Me.updnSH4.Location = New System.Drawing.Point(59, 42)
        Me.updnSH4.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.updnSH4.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.updnSH4.Name = "updnSH4"
        Me.updnSH4.Size = New System.Drawing.Size(77, 20)
        Me.updnSH4.TabIndex = 9
        Me.updnSH4.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'lblSHL4
        '
        Me.lblSHL4.Location = New System.Drawing.Point(3, 44)
        Me.lblSHL4.Name = "lblSHL4"
        Me.lblSHL4.Size = New System.Drawing.Size(50, 18)
        Me.lblSHL4.TabIndex = 6
        Me.lblSHL4.Text = "20mA ="
        Me.lblSHL4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'updnSL4
        '
        Me.updnSL4.Location = New System.Drawing.Point(59, 11)
        Me.updnSL4.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.updnSL4.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.updnSL4.Name = "updnSL4"
        Me.updnSL4.Size = New System.Drawing.Size(77, 20)
        Me.updnSL4.TabIndex = 10
        '
        'lblDecPlacesL4
        '
        Me.lblDecPlacesL4.Location = New System.Drawing.Point(6, 77)
        Me.lblDecPlacesL4.Name = "lblDecPlacesL4"
        Me.lblDecPlacesL4.Size = New System.Drawing.Size(91, 18)
        Me.lblDecPlacesL4.TabIndex = 6
        Me.lblDecPlacesL4.Text = "Decimal Places:"
        Me.lblDecPlacesL4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSHUnits4
        '
        Me.lblSHUnits4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSHUnits4.Location = New System.Drawing.Point(142, 44)
        Me.lblSHUnits4.Name = "lblSHUnits4"
        Me.lblSHUnits4.Size = New System.Drawing.Size(83, 18)
        Me.lblSHUnits4.TabIndex = 8
        '
        'lblSLUnits4
        '
        Me.lblSLUnits4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSLUnits4.Location = New System.Drawing.Point(142, 13)
        Me.lblSLUnits4.Name = "lblSLUnits4"
        Me.lblSLUnits4.Size = New System.Drawing.Size(83, 18)
        Me.lblSLUnits4.TabIndex = 5
        '
        'grpXferFunctions4
        '
        Me.grpXferFunctions4.Controls.Add(Me.rbScientific4)
        Me.grpXferFunctions4.Controls.Add(Me.rbStandard4)
        Me.grpXferFunctions4.Controls.Add(Me.updnDecPlacesXfer4)
        Me.grpXferFunctions4.Controls.Add(Me.Label51)
        Me.grpXferFunctions4.Controls.Add(Me.Label52)
        Me.grpXferFunctions4.Controls.Add(Me.lblUnit2VMA4)
        Me.grpXferFunctions4.Controls.Add(Me.lblVMA2Unit4)
        Me.grpXferFunctions4.Location = New System.Drawing.Point(251, 183)
        Me.grpXferFunctions4.Name = "grpXferFunctions4"
        Me.grpXferFunctions4.Size = New System.Drawing.Size(399, 132)
        Me.grpXferFunctions4.TabIndex = 45
        Me.grpXferFunctions4.TabStop = False
        Me.grpXferFunctions4.Text = "Transfer Functions"
        '
        'rbScientific4
        '
        Me.rbScientific4.AutoSize = True
        Me.rbScientific4.Location = New System.Drawing.Point(124, 74)
        Me.rbScientific4.Name = "rbScientific4"
        Me.rbScientific4.Size = New System.Drawing.Size(68, 17)
        Me.rbScientific4.TabIndex = 12
        Me.rbScientific4.Text = "Scientific"
        Me.rbScientific4.UseVisualStyleBackColor = True
        '
        'rbStandard4
        '
        Me.rbStandard4.AutoSize = True
        Me.rbStandard4.Checked = True
        Me.rbStandard4.Location = New System.Drawing.Point(53, 74)
        Me.rbStandard4.Name = "rbStandard4"
        Me.rbStandard4.Size = New System.Drawing.Size(68, 17)
        Me.rbStandard4.TabIndex = 12
        Me.rbStandard4.TabStop = True
        Me.rbStandard4.Text = "Standard"
        Me.rbStandard4.UseVisualStyleBackColor = True
        '
        'updnDecPlacesXfer4
        '
        Me.updnDecPlacesXfer4.Location = New System.Drawing.Point(99, 100)
        Me.updnDecPlacesXfer4.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.updnDecPlacesXfer4.Name = "updnDecPlacesXfer4"
        Me.updnDecPlacesXfer4.Size = New System.Drawing.Size(32, 20)
        Me.updnDecPlacesXfer4.TabIndex = 11
        Me.updnDecPlacesXfer4.ThousandsSeparator = True
        Me.updnDecPlacesXfer4.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(9, 72)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(42, 20)
        Me.Label51.TabIndex = 10
        Me.Label51.Text = "Format:"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(9, 102)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(89, 18)
        Me.Label52.TabIndex = 10
        Me.Label52.Text = "Decimal Places:"
        '
        'lblUnit2VMA4
        '
        Me.lblUnit2VMA4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnit2VMA4.Location = New System.Drawing.Point(12, 42)
        Me.lblUnit2VMA4.Name = "lblUnit2VMA4"
        Me.lblUnit2VMA4.Size = New System.Drawing.Size(365, 20)
        Me.lblUnit2VMA4.TabIndex = 4
        '
        'lblVMA2Unit4
        '
        Me.lblVMA2Unit4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVMA2Unit4.Location = New System.Drawing.Point(9, 22)
        Me.lblVMA2Unit4.Name = "lblVMA2Unit4"
        Me.lblVMA2Unit4.Size = New System.Drawing.Size(368, 20)
        Me.lblVMA2Unit4.TabIndex = 3
        '
        'grpCalculator4
        '
        Me.grpCalculator4.Controls.Add(Me.txtUnit2VMA4)
        Me.grpCalculator4.Controls.Add(Me.txtVMA2Unit4)
        Me.grpCalculator4.Controls.Add(Me.lblUnit2VMAResult4)
        Me.grpCalculator4.Controls.Add(Me.lblVMA2UnitResult4)
        Me.grpCalculator4.Location = New System.Drawing.Point(3, 321)
        Me.grpCalculator4.Name = "grpCalculator4"
        Me.grpCalculator4.Size = New System.Drawing.Size(647, 73)
        Me.grpCalculator4.TabIndex = 44
        Me.grpCalculator4.TabStop = False
        Me.grpCalculator4.Text = "Calculator"
        '
        'txtUnit2VMA4
        '
        Me.txtUnit2VMA4.Location = New System.Drawing.Point(337, 31)
        Me.txtUnit2VMA4.MaxLength = 8
        Me.txtUnit2VMA4.Name = "txtUnit2VMA4"
        Me.txtUnit2VMA4.Size = New System.Drawing.Size(68, 20)
        Me.txtUnit2VMA4.TabIndex = 41
        Me.txtUnit2VMA4.Text = "0"
        Me.txtUnit2VMA4.WordWrap = False
        '
        'txtVMA2Unit4
        '
        Me.txtVMA2Unit4.Location = New System.Drawing.Point(14, 31)
        Me.txtVMA2Unit4.MaxLength = 8
        Me.txtVMA2Unit4.Name = "txtVMA2Unit4"
        Me.txtVMA2Unit4.Size = New System.Drawing.Size(68, 20)
        Me.txtVMA2Unit4.TabIndex = 41
        Me.txtVMA2Unit4.Text = "0"
        Me.txtVMA2Unit4.WordWrap = False
        '
        'lblUnit2VMAResult4
        '
        Me.lblUnit2VMAResult4.AutoSize = True
        Me.lblUnit2VMAResult4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnit2VMAResult4.Location = New System.Drawing.Point(411, 34)
        Me.lblUnit2VMAResult4.Name = "lblUnit2VMAResult4"
        Me.lblUnit2VMAResult4.Size = New System.Drawing.Size(51, 13)
        Me.lblUnit2VMAResult4.TabIndex = 1
        Me.lblUnit2VMAResult4.Text = "°F = mA"
        '
        'lblVMA2UnitResult4
        '
        Me.lblVMA2UnitResult4.AutoSize = True
        Me.lblVMA2UnitResult4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVMA2UnitResult4.Location = New System.Drawing.Point(87, 34)
        Me.lblVMA2UnitResult4.Name = "lblVMA2UnitResult4"
        Me.lblVMA2UnitResult4.Size = New System.Drawing.Size(51, 13)
        Me.lblVMA2UnitResult4.TabIndex = 1
        Me.lblVMA2UnitResult4.Text = "mA = °F"
        '
        'gbOptions4
        '
        Me.gbOptions4.Controls.Add(Me.cboOutput4)
        Me.gbOptions4.Controls.Add(Me.Label30)
        Me.gbOptions4.Controls.Add(Me.grpAlarm4)
        Me.gbOptions4.Controls.Add(Me.grpProcUnits4)
        Me.gbOptions4.Controls.Add(Me.Label61)
        Me.gbOptions4.Controls.Add(Me.updnTimeOut4)
        Me.gbOptions4.Controls.Add(Me.Label62)
        Me.gbOptions4.Controls.Add(Me.updnAddress4)
        Me.gbOptions4.Location = New System.Drawing.Point(3, 3)
        Me.gbOptions4.Name = "gbOptions4"
        Me.gbOptions4.Size = New System.Drawing.Size(647, 174)
        Me.gbOptions4.TabIndex = 43
        Me.gbOptions4.TabStop = False
        Me.gbOptions4.Text = "Options"
        '
        'cboOutput4
        '
        Me.cboOutput4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOutput4.FormattingEnabled = True
        Me.cboOutput4.Items.AddRange(New Object() {"Process", "Ambient"})
        Me.cboOutput4.Location = New System.Drawing.Point(61, 85)
        Me.cboOutput4.Name = "cboOutput4"
        Me.cboOutput4.Size = New System.Drawing.Size(89, 21)
        Me.cboOutput4.TabIndex = 44
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(12, 89)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(42, 13)
        Me.Label30.TabIndex = 43
        Me.Label30.Text = "Output:"
        '
        'grpAlarm4
        '
        Me.grpAlarm4.Controls.Add(Me.updnAlarmDecPlaces4)
        Me.grpAlarm4.Controls.Add(Me.Label24)
        Me.grpAlarm4.Controls.Add(Me.Label25)
        Me.grpAlarm4.Controls.Add(Me.chkMasterRemoteChannel4)
        Me.grpAlarm4.Controls.Add(Me.cboActivationMode4)
        Me.grpAlarm4.Controls.Add(Me.Label57)
        Me.grpAlarm4.Controls.Add(Me.Label58)
        Me.grpAlarm4.Controls.Add(Me.updnAlarmDB4)
        Me.grpAlarm4.Controls.Add(Me.updnAlarmSP4)
        Me.grpAlarm4.Controls.Add(Me.Label59)
        Me.grpAlarm4.Location = New System.Drawing.Point(383, 19)
        Me.grpAlarm4.Name = "grpAlarm4"
        Me.grpAlarm4.Size = New System.Drawing.Size(252, 149)
        Me.grpAlarm4.TabIndex = 40
        Me.grpAlarm4.TabStop = False
        Me.grpAlarm4.Text = "Alarm"
        '
        'updnAlarmDecPlaces4
        '
        Me.updnAlarmDecPlaces4.Location = New System.Drawing.Point(211, 101)
        Me.updnAlarmDecPlaces4.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.updnAlarmDecPlaces4.Name = "updnAlarmDecPlaces4"
        Me.updnAlarmDecPlaces4.Size = New System.Drawing.Size(33, 20)
        Me.updnAlarmDecPlaces4.TabIndex = 49
        Me.updnAlarmDecPlaces4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(145, 96)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(60, 31)
        Me.Label24.TabIndex = 48
        Me.Label24.Text = "Decimal Places:"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(6, 90)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(133, 53)
        Me.Label25.TabIndex = 47
        Me.Label25.Text = "Decimal Places are only used when receiving from a DPG409, UWPH, or UWPC."
        '
        'chkMasterRemoteChannel4
        '
        Me.chkMasterRemoteChannel4.AutoSize = True
        Me.chkMasterRemoteChannel4.Location = New System.Drawing.Point(16, 65)
        Me.chkMasterRemoteChannel4.Name = "chkMasterRemoteChannel4"
        Me.chkMasterRemoteChannel4.Size = New System.Drawing.Size(143, 17)
        Me.chkMasterRemoteChannel4.TabIndex = 45
        Me.chkMasterRemoteChannel4.Text = "Activate as Master Alarm"
        Me.chkMasterRemoteChannel4.UseVisualStyleBackColor = True
        '
        'cboActivationMode4
        '
        Me.cboActivationMode4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboActivationMode4.FormattingEnabled = True
        Me.cboActivationMode4.Items.AddRange(New Object() {"Falling", "Rising", "Disabled"})
        Me.cboActivationMode4.Location = New System.Drawing.Point(15, 35)
        Me.cboActivationMode4.Name = "cboActivationMode4"
        Me.cboActivationMode4.Size = New System.Drawing.Size(87, 21)
        Me.cboActivationMode4.TabIndex = 42
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(12, 20)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(87, 13)
        Me.Label57.TabIndex = 34
        Me.Label57.Text = "Activation Mode:"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(184, 19)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(60, 13)
        Me.Label58.TabIndex = 41
        Me.Label58.Text = "Deadband:"
        '
        'updnAlarmDB4
        '
        Me.updnAlarmDB4.Location = New System.Drawing.Point(187, 35)
        Me.updnAlarmDB4.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.updnAlarmDB4.Name = "updnAlarmDB4"
        Me.updnAlarmDB4.Size = New System.Drawing.Size(60, 20)
        Me.updnAlarmDB4.TabIndex = 40
        Me.updnAlarmDB4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnAlarmDB4.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'updnAlarmSP4
        '
        Me.updnAlarmSP4.Location = New System.Drawing.Point(114, 36)
        Me.updnAlarmSP4.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.updnAlarmSP4.Minimum = New Decimal(New Integer() {500, 0, 0, -2147483648})
        Me.updnAlarmSP4.Name = "updnAlarmSP4"
        Me.updnAlarmSP4.Size = New System.Drawing.Size(60, 20)
        Me.updnAlarmSP4.TabIndex = 31
        Me.updnAlarmSP4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnAlarmSP4.Value = New Decimal(New Integer() {999, 0, 0, 0})
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(111, 20)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(49, 13)
        Me.Label59.TabIndex = 32
        Me.Label59.Text = "Setpoint:"
        '
        'grpProcUnits4
        '
        Me.grpProcUnits4.Controls.Add(Me.txtUnits4)
        Me.grpProcUnits4.Controls.Add(Me.chkCustomUnits4)
        Me.grpProcUnits4.Controls.Add(Me.Label60)
        Me.grpProcUnits4.Controls.Add(Me.cboUnits4)
        Me.grpProcUnits4.Location = New System.Drawing.Point(156, 19)
        Me.grpProcUnits4.Name = "grpProcUnits4"
        Me.grpProcUnits4.Size = New System.Drawing.Size(221, 149)
        Me.grpProcUnits4.TabIndex = 38
        Me.grpProcUnits4.TabStop = False
        Me.grpProcUnits4.Text = "Output Units"
        '
        'txtUnits4
        '
        Me.txtUnits4.Location = New System.Drawing.Point(115, 34)
        Me.txtUnits4.MaxLength = 8
        Me.txtUnits4.Name = "txtUnits4"
        Me.txtUnits4.Size = New System.Drawing.Size(88, 20)
        Me.txtUnits4.TabIndex = 41
        Me.txtUnits4.WordWrap = False
        '
        'chkCustomUnits4
        '
        Me.chkCustomUnits4.AutoSize = True
        Me.chkCustomUnits4.Location = New System.Drawing.Point(115, 17)
        Me.chkCustomUnits4.Name = "chkCustomUnits4"
        Me.chkCustomUnits4.Size = New System.Drawing.Size(91, 17)
        Me.chkCustomUnits4.TabIndex = 40
        Me.chkCustomUnits4.Text = "Custom Units:"
        Me.chkCustomUnits4.UseVisualStyleBackColor = True
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(6, 18)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(69, 13)
        Me.Label60.TabIndex = 39
        Me.Label60.Text = "Output Units:"
        '
        'cboUnits4
        '
        Me.cboUnits4.FormattingEnabled = True
        Me.cboUnits4.Items.AddRange(New Object() {"°F", "°C", "°K", "°R", "%RH", "pH", "PSI", "bar", "mb", "KPa", "Pa", "in-H2O", "in-HG", "cm-H2O", "cm-HG", "KV", "V", "mV", "μV", "KA", "A", "mA", "μA", "MW", "KW", "W", "mW", "μW", "KVAR", "VAR", "mVAR", "mΩ", "Ω", "KΩ", "MΩ", "Hz", "KHz", "MHz"})
        Me.cboUnits4.Location = New System.Drawing.Point(6, 34)
        Me.cboUnits4.Name = "cboUnits4"
        Me.cboUnits4.Size = New System.Drawing.Size(105, 21)
        Me.cboUnits4.TabIndex = 38
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(90, 32)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(48, 13)
        Me.Label61.TabIndex = 34
        Me.Label61.Text = "Timeout:"
        '
        'updnTimeOut4
        '
        Me.updnTimeOut4.Location = New System.Drawing.Point(93, 53)
        Me.updnTimeOut4.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.updnTimeOut4.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnTimeOut4.Name = "updnTimeOut4"
        Me.updnTimeOut4.Size = New System.Drawing.Size(60, 20)
        Me.updnTimeOut4.TabIndex = 33
        Me.updnTimeOut4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnTimeOut4.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(9, 19)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(59, 26)
        Me.Label62.TabIndex = 30
        Me.Label62.Text = "Transmitter" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Address:"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'updnAddress4
        '
        Me.updnAddress4.Location = New System.Drawing.Point(12, 53)
        Me.updnAddress4.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.updnAddress4.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnAddress4.Name = "updnAddress4"
        Me.updnAddress4.Size = New System.Drawing.Size(60, 20)
        Me.updnAddress4.TabIndex = 27
        Me.updnAddress4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnAddress4.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'grpRFSettings
        '
        Me.grpRFSettings.Controls.Add(Me.updnRFAddress)
        Me.grpRFSettings.Controls.Add(Me.updnPanId)
        Me.grpRFSettings.Controls.Add(Me.updnChannel)
        Me.grpRFSettings.Controls.Add(Me.lblAddressL)
        Me.grpRFSettings.Controls.Add(Me.lblWarningL)
        Me.grpRFSettings.Controls.Add(Me.lblChannelL)
        Me.grpRFSettings.Controls.Add(Me.lblPanIdL)
        Me.grpRFSettings.Location = New System.Drawing.Point(12, 102)
        Me.grpRFSettings.Name = "grpRFSettings"
        Me.grpRFSettings.Size = New System.Drawing.Size(665, 90)
        Me.grpRFSettings.TabIndex = 48
        Me.grpRFSettings.TabStop = False
        Me.grpRFSettings.Text = "RF Network Settings"
        '
        'updnRFAddress
        '
        Me.updnRFAddress.Location = New System.Drawing.Point(490, 22)
        Me.updnRFAddress.Maximum = New Decimal(New Integer() {65533, 0, 0, 0})
        Me.updnRFAddress.Name = "updnRFAddress"
        Me.updnRFAddress.Size = New System.Drawing.Size(89, 20)
        Me.updnRFAddress.TabIndex = 1
        '
        'updnPanId
        '
        Me.updnPanId.Location = New System.Drawing.Point(270, 22)
        Me.updnPanId.Maximum = New Decimal(New Integer() {65533, 0, 0, 0})
        Me.updnPanId.Name = "updnPanId"
        Me.updnPanId.Size = New System.Drawing.Size(89, 20)
        Me.updnPanId.TabIndex = 1
        Me.updnPanId.Value = New Decimal(New Integer() {16, 0, 0, 0})
        '
        'updnChannel
        '
        Me.updnChannel.Location = New System.Drawing.Point(78, 22)
        Me.updnChannel.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        Me.updnChannel.Minimum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.updnChannel.Name = "updnChannel"
        Me.updnChannel.Size = New System.Drawing.Size(69, 20)
        Me.updnChannel.TabIndex = 1
        Me.updnChannel.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'lblAddressL
        '
        Me.lblAddressL.AutoSize = True
        Me.lblAddressL.Location = New System.Drawing.Point(390, 24)
        Me.lblAddressL.Name = "lblAddressL"
        Me.lblAddressL.Size = New System.Drawing.Size(94, 13)
        Me.lblAddressL.TabIndex = 0
        Me.lblAddressL.Text = "Receiver Address:"
        '
        'lblWarningL
        '
        Me.lblWarningL.AutoSize = True
        Me.lblWarningL.Location = New System.Drawing.Point(6, 57)
        Me.lblWarningL.Name = "lblWarningL"
        Me.lblWarningL.Size = New System.Drawing.Size(434, 13)
        Me.lblWarningL.TabIndex = 0
        Me.lblWarningL.Text = "Settings of selected end devices to be received by this receiver must match these " & _
            "settings."
        '
        'lblChannelL
        '
        Me.lblChannelL.AutoSize = True
        Me.lblChannelL.Location = New System.Drawing.Point(6, 24)
        Me.lblChannelL.Name = "lblChannelL"
        Me.lblChannelL.Size = New System.Drawing.Size(66, 13)
        Me.lblChannelL.TabIndex = 0
        Me.lblChannelL.Text = "RF Channel:"
        '
        'lblPanIdL
        '
        Me.lblPanIdL.AutoSize = True
        Me.lblPanIdL.Location = New System.Drawing.Point(200, 24)
        Me.lblPanIdL.Name = "lblPanIdL"
        Me.lblPanIdL.Size = New System.Drawing.Size(64, 13)
        Me.lblPanIdL.TabIndex = 0
        Me.lblPanIdL.Text = "Network ID:"
        '
        'dlgRec4
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(687, 710)
        Me.Controls.Add(Me.grpRFSettings)
        Me.Controls.Add(Me.tabRec4)
        Me.Controls.Add(Me.grpPropertiesA)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgRec4"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configure Receiver"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.grpPropertiesA.ResumeLayout(False)
        Me.tabRec4.ResumeLayout(False)
        Me.tabPG1.ResumeLayout(False)
        Me.pnlTab1.ResumeLayout(False)
        Me.grpScale1.ResumeLayout(False)
        Me.pnlScaleTC1.ResumeLayout(False)
        Me.pnlTcOs1.ResumeLayout(False)
        Me.pnlTcOs1.PerformLayout()
        CType(Me.updnTCOS1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlScaleB1.ResumeLayout(False)
        CType(Me.updnDecPlaces1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnSH1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnSL1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpXferFunctions1.ResumeLayout(False)
        Me.grpXferFunctions1.PerformLayout()
        CType(Me.updnDecPlacesXfer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCalculator1.ResumeLayout(False)
        Me.grpCalculator1.PerformLayout()
        Me.gbOptions1.ResumeLayout(False)
        Me.gbOptions1.PerformLayout()
        Me.grpAlarm1.ResumeLayout(False)
        Me.grpAlarm1.PerformLayout()
        CType(Me.updnAlarmDecPlaces1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnAlarmDB1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnAlarmSP1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpProcUnits1.ResumeLayout(False)
        Me.grpProcUnits1.PerformLayout()
        CType(Me.updnTimeOut1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnAddress1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPG2.ResumeLayout(False)
        Me.pnlTab2.ResumeLayout(False)
        Me.grpScale2.ResumeLayout(False)
        Me.pnlScaleTC2.ResumeLayout(False)
        Me.pnlTcOs2.ResumeLayout(False)
        Me.pnlTcOs2.PerformLayout()
        CType(Me.updnTCOS2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlScaleB2.ResumeLayout(False)
        CType(Me.updnDecPlaces2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnSH2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnSL2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpXferFunctions2.ResumeLayout(False)
        Me.grpXferFunctions2.PerformLayout()
        CType(Me.updnDecPlacesXfer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCalculator2.ResumeLayout(False)
        Me.grpCalculator2.PerformLayout()
        Me.gbOptions2.ResumeLayout(False)
        Me.gbOptions2.PerformLayout()
        Me.grpAlarm2.ResumeLayout(False)
        Me.grpAlarm2.PerformLayout()
        CType(Me.updnAlarmDecPlaces2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnAlarmDB2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnAlarmSP2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpProcUnits2.ResumeLayout(False)
        Me.grpProcUnits2.PerformLayout()
        CType(Me.updnTimeOut2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnAddress2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPG3.ResumeLayout(False)
        Me.pnlTab3.ResumeLayout(False)
        Me.grpScale3.ResumeLayout(False)
        Me.pnlScaleTC3.ResumeLayout(False)
        Me.pnlTcOs3.ResumeLayout(False)
        Me.pnlTcOs3.PerformLayout()
        CType(Me.updnTCOS3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlScaleB3.ResumeLayout(False)
        CType(Me.updnDecPlaces3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnSH3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnSL3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpXferFunctions3.ResumeLayout(False)
        Me.grpXferFunctions3.PerformLayout()
        CType(Me.updnDecPlacesXfer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCalculator3.ResumeLayout(False)
        Me.grpCalculator3.PerformLayout()
        Me.gbOptions3.ResumeLayout(False)
        Me.gbOptions3.PerformLayout()
        Me.grpAlarm3.ResumeLayout(False)
        Me.grpAlarm3.PerformLayout()
        CType(Me.updnAlarmDecPlaces3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnAlarmDB3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnAlarmSP3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpProcUnits3.ResumeLayout(False)
        Me.grpProcUnits3.PerformLayout()
        CType(Me.updnTimeOut3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnAddress3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPG4.ResumeLayout(False)
        Me.pnlTab4.ResumeLayout(False)
        Me.grpScale4.ResumeLayout(False)
        Me.pnlScaleTC4.ResumeLayout(False)
        Me.pnlTcOs4.ResumeLayout(False)
        Me.pnlTcOs4.PerformLayout()
        CType(Me.updnTCOS4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlScaleB4.ResumeLayout(False)
        CType(Me.updnDecPlaces4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnSH4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnSL4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpXferFunctions4.ResumeLayout(False)
        Me.grpXferFunctions4.PerformLayout()
        CType(Me.updnDecPlacesXfer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCalculator4.ResumeLayout(False)
        Me.grpCalculator4.PerformLayout()
        Me.gbOptions4.ResumeLayout(False)
        Me.gbOptions4.PerformLayout()
        Me.grpAlarm4.ResumeLayout(False)
        Me.grpAlarm4.PerformLayout()
        CType(Me.updnAlarmDecPlaces4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnAlarmDB4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnAlarmSP4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpProcUnits4.ResumeLayout(False)
        Me.grpProcUnits4.PerformLayout()
        CType(Me.updnTimeOut4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnAddress4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpRFSettings.ResumeLayout(False)
        Me.grpRFSettings.PerformLayout()
        CType(Me.updnRFAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnPanId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnChannel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
