<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class dlgCWiz
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgCWiz))
        Me.lblContinue = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.gbOptions = New System.Windows.Forms.GroupBox()
        Me.cboSigSource = New System.Windows.Forms.ComboBox()
        Me.gbWire = New System.Windows.Forms.GroupBox()
        Me.rb3Wire = New System.Windows.Forms.RadioButton()
        Me.rb2Wire = New System.Windows.Forms.RadioButton()
        Me.cboInterval = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblTCType = New System.Windows.Forms.Label()
        Me.updnEmissivity = New System.Windows.Forms.NumericUpDown()
        Me.updnAddress = New System.Windows.Forms.NumericUpDown()
        Me.cboTC = New System.Windows.Forms.ComboBox()
        Me.gbAlpha = New System.Windows.Forms.GroupBox()
        Me.rb392 = New System.Windows.Forms.RadioButton()
        Me.rb385 = New System.Windows.Forms.RadioButton()
        Me.gbChannel = New System.Windows.Forms.GroupBox()
        Me.lblFrequency = New System.Windows.Forms.Label()
        Me.btnChanC = New System.Windows.Forms.RadioButton()
        Me.btnChanB = New System.Windows.Forms.RadioButton()
        Me.btnChanA = New System.Windows.Forms.RadioButton()
        Me.lblTestPort = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.pctLogo = New System.Windows.Forms.PictureBox()
        Me.gbRFSettings = New System.Windows.Forms.GroupBox()
        Me.btnDefaultRFR = New System.Windows.Forms.Button()
        Me.updnRFAddress = New System.Windows.Forms.NumericUpDown()
        Me.updnPanId = New System.Windows.Forms.NumericUpDown()
        Me.updnChannel = New System.Windows.Forms.NumericUpDown()
        Me.lblAddressL = New System.Windows.Forms.Label()
        Me.lblWarningL = New System.Windows.Forms.Label()
        Me.lblChannelL = New System.Windows.Forms.Label()
        Me.lblPanIdL = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.gbTransmitRPT = New System.Windows.Forms.GroupBox()
        Me.btnDefaultRFT = New System.Windows.Forms.Button()
        Me.updnRFAddressT = New System.Windows.Forms.NumericUpDown()
        Me.updnRFPanIdT = New System.Windows.Forms.NumericUpDown()
        Me.updnRFChannelT = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblWarningXscL = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.gbCalibrate = New System.Windows.Forms.GroupBox()
        Me.pnlCalPoints = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblCalPointL = New System.Windows.Forms.Label()
        Me.updnLowPoint = New System.Windows.Forms.NumericUpDown()
        Me.updnHighPoint = New System.Windows.Forms.NumericUpDown()
        Me.pnlCalChoice = New System.Windows.Forms.Panel()
        Me.rbCalProbeTwo = New System.Windows.Forms.RadioButton()
        Me.rbRestoreCalRTD = New System.Windows.Forms.RadioButton()
        Me.rbCalRTDTwo = New System.Windows.Forms.RadioButton()
        Me.rbSkipCal = New System.Windows.Forms.RadioButton()
        Me.rbRestoreCalpH = New System.Windows.Forms.RadioButton()
        Me.rbCalProbeOne = New System.Windows.Forms.RadioButton()
        Me.gbOptions.SuspendLayout()
        Me.gbWire.SuspendLayout()
        CType(Me.updnEmissivity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbAlpha.SuspendLayout()
        Me.gbChannel.SuspendLayout()
        CType(Me.pctLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbRFSettings.SuspendLayout()
        CType(Me.updnRFAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnPanId, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnChannel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gbTransmitRPT.SuspendLayout()
        CType(Me.updnRFAddressT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnRFPanIdT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnRFChannelT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbCalibrate.SuspendLayout()
        Me.pnlCalPoints.SuspendLayout()
        CType(Me.updnLowPoint, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnHighPoint, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCalChoice.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblContinue
        '
        resources.ApplyResources(Me.lblContinue, "lblContinue")
        Me.lblContinue.Name = "lblContinue"
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Name = "lblDescription"
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.Name = "lblTitle"
        '
        'btnBack
        '
        resources.ApplyResources(Me.btnBack, "btnBack")
        Me.btnBack.Name = "btnBack"
        '
        'btnNext
        '
        resources.ApplyResources(Me.btnNext, "btnNext")
        Me.btnNext.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnNext.Name = "btnNext"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'ProgressBar1
        '
        resources.ApplyResources(Me.ProgressBar1, "ProgressBar1")
        Me.ProgressBar1.Name = "ProgressBar1"
        '
        'gbOptions
        '
        Me.gbOptions.Controls.Add(Me.cboSigSource)
        Me.gbOptions.Controls.Add(Me.gbWire)
        Me.gbOptions.Controls.Add(Me.cboInterval)
        Me.gbOptions.Controls.Add(Me.Label3)
        Me.gbOptions.Controls.Add(Me.Label2)
        Me.gbOptions.Controls.Add(Me.lblTCType)
        Me.gbOptions.Controls.Add(Me.updnEmissivity)
        Me.gbOptions.Controls.Add(Me.updnAddress)
        Me.gbOptions.Controls.Add(Me.cboTC)
        Me.gbOptions.Controls.Add(Me.gbAlpha)
        resources.ApplyResources(Me.gbOptions, "gbOptions")
        Me.gbOptions.Name = "gbOptions"
        Me.gbOptions.TabStop = False
        '
        'cboSigSource
        '
        Me.cboSigSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSigSource.FormattingEnabled = True
        Me.cboSigSource.Items.AddRange(New Object() {resources.GetString("cboSigSource.Items"), resources.GetString("cboSigSource.Items1"), resources.GetString("cboSigSource.Items2"), resources.GetString("cboSigSource.Items3")})
        resources.ApplyResources(Me.cboSigSource, "cboSigSource")
        Me.cboSigSource.Name = "cboSigSource"
        '
        'gbWire
        '
        Me.gbWire.Controls.Add(Me.rb3Wire)
        Me.gbWire.Controls.Add(Me.rb2Wire)
        resources.ApplyResources(Me.gbWire, "gbWire")
        Me.gbWire.Name = "gbWire"
        Me.gbWire.TabStop = False
        '
        'rb3Wire
        '
        resources.ApplyResources(Me.rb3Wire, "rb3Wire")
        Me.rb3Wire.Name = "rb3Wire"
        Me.rb3Wire.UseVisualStyleBackColor = True
        '
        'rb2Wire
        '
        resources.ApplyResources(Me.rb2Wire, "rb2Wire")
        Me.rb2Wire.Checked = True
        Me.rb2Wire.Name = "rb2Wire"
        Me.rb2Wire.TabStop = True
        Me.rb2Wire.UseVisualStyleBackColor = True
        '
        'cboInterval
        '
        Me.cboInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInterval.FormattingEnabled = True
        Me.cboInterval.Items.AddRange(New Object() {resources.GetString("cboInterval.Items"), resources.GetString("cboInterval.Items1"), resources.GetString("cboInterval.Items2"), resources.GetString("cboInterval.Items3"), resources.GetString("cboInterval.Items4"), resources.GetString("cboInterval.Items5"), resources.GetString("cboInterval.Items6"), resources.GetString("cboInterval.Items7"), resources.GetString("cboInterval.Items8"), resources.GetString("cboInterval.Items9"), resources.GetString("cboInterval.Items10"), resources.GetString("cboInterval.Items11"), resources.GetString("cboInterval.Items12")})
        resources.ApplyResources(Me.cboInterval, "cboInterval")
        Me.cboInterval.Name = "cboInterval"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'lblTCType
        '
        resources.ApplyResources(Me.lblTCType, "lblTCType")
        Me.lblTCType.Name = "lblTCType"
        '
        'updnEmissivity
        '
        Me.updnEmissivity.DecimalPlaces = 2
        Me.updnEmissivity.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        resources.ApplyResources(Me.updnEmissivity, "updnEmissivity")
        Me.updnEmissivity.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnEmissivity.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.updnEmissivity.Name = "updnEmissivity"
        Me.updnEmissivity.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'updnAddress
        '
        resources.ApplyResources(Me.updnAddress, "updnAddress")
        Me.updnAddress.Maximum = New Decimal(New Integer() {65533, 0, 0, 0})
        Me.updnAddress.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnAddress.Name = "updnAddress"
        Me.updnAddress.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cboTC
        '
        Me.cboTC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTC.FormattingEnabled = True
        Me.cboTC.Items.AddRange(New Object() {resources.GetString("cboTC.Items"), resources.GetString("cboTC.Items1"), resources.GetString("cboTC.Items2"), resources.GetString("cboTC.Items3"), resources.GetString("cboTC.Items4"), resources.GetString("cboTC.Items5"), resources.GetString("cboTC.Items6"), resources.GetString("cboTC.Items7"), resources.GetString("cboTC.Items8")})
        resources.ApplyResources(Me.cboTC, "cboTC")
        Me.cboTC.Name = "cboTC"
        Me.cboTC.Sorted = True
        '
        'gbAlpha
        '
        Me.gbAlpha.Controls.Add(Me.rb392)
        Me.gbAlpha.Controls.Add(Me.rb385)
        resources.ApplyResources(Me.gbAlpha, "gbAlpha")
        Me.gbAlpha.Name = "gbAlpha"
        Me.gbAlpha.TabStop = False
        '
        'rb392
        '
        resources.ApplyResources(Me.rb392, "rb392")
        Me.rb392.Name = "rb392"
        Me.rb392.UseVisualStyleBackColor = True
        '
        'rb385
        '
        resources.ApplyResources(Me.rb385, "rb385")
        Me.rb385.Checked = True
        Me.rb385.Name = "rb385"
        Me.rb385.TabStop = True
        Me.rb385.UseVisualStyleBackColor = True
        '
        'gbChannel
        '
        Me.gbChannel.Controls.Add(Me.lblFrequency)
        Me.gbChannel.Controls.Add(Me.btnChanC)
        Me.gbChannel.Controls.Add(Me.btnChanB)
        Me.gbChannel.Controls.Add(Me.btnChanA)
        resources.ApplyResources(Me.gbChannel, "gbChannel")
        Me.gbChannel.Name = "gbChannel"
        Me.gbChannel.TabStop = False
        '
        'lblFrequency
        '
        resources.ApplyResources(Me.lblFrequency, "lblFrequency")
        Me.lblFrequency.Name = "lblFrequency"
        '
        'btnChanC
        '
        resources.ApplyResources(Me.btnChanC, "btnChanC")
        Me.btnChanC.Name = "btnChanC"
        Me.btnChanC.UseVisualStyleBackColor = True
        '
        'btnChanB
        '
        resources.ApplyResources(Me.btnChanB, "btnChanB")
        Me.btnChanB.Checked = True
        Me.btnChanB.Name = "btnChanB"
        Me.btnChanB.TabStop = True
        Me.btnChanB.UseVisualStyleBackColor = True
        '
        'btnChanA
        '
        resources.ApplyResources(Me.btnChanA, "btnChanA")
        Me.btnChanA.Name = "btnChanA"
        Me.btnChanA.UseVisualStyleBackColor = True
        '
        'lblTestPort
        '
        resources.ApplyResources(Me.lblTestPort, "lblTestPort")
        Me.lblTestPort.Name = "lblTestPort"
        '
        'lblVersion
        '
        resources.ApplyResources(Me.lblVersion, "lblVersion")
        Me.lblVersion.Name = "lblVersion"
        '
        'pctLogo
        '
        Me.pctLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctLogo.ErrorImage = Nothing
        Me.pctLogo.Image = My.Resources.Resources.uwtc1
        resources.ApplyResources(Me.pctLogo, "pctLogo")
        Me.pctLogo.InitialImage = My.Resources.Resources.uwtc1
        Me.pctLogo.Name = "pctLogo"
        Me.pctLogo.TabStop = False
        '
        'gbRFSettings
        '
        Me.gbRFSettings.Controls.Add(Me.btnDefaultRFR)
        Me.gbRFSettings.Controls.Add(Me.updnRFAddress)
        Me.gbRFSettings.Controls.Add(Me.updnPanId)
        Me.gbRFSettings.Controls.Add(Me.updnChannel)
        Me.gbRFSettings.Controls.Add(Me.lblAddressL)
        Me.gbRFSettings.Controls.Add(Me.lblWarningL)
        Me.gbRFSettings.Controls.Add(Me.lblChannelL)
        Me.gbRFSettings.Controls.Add(Me.lblPanIdL)
        resources.ApplyResources(Me.gbRFSettings, "gbRFSettings")
        Me.gbRFSettings.Name = "gbRFSettings"
        Me.gbRFSettings.TabStop = False
        '
        'btnDefaultRFR
        '
        resources.ApplyResources(Me.btnDefaultRFR, "btnDefaultRFR")
        Me.btnDefaultRFR.Name = "btnDefaultRFR"
        Me.btnDefaultRFR.UseVisualStyleBackColor = True
        '
        'updnRFAddress
        '
        resources.ApplyResources(Me.updnRFAddress, "updnRFAddress")
        Me.updnRFAddress.Maximum = New Decimal(New Integer() {65533, 0, 0, 0})
        Me.updnRFAddress.Name = "updnRFAddress"
        '
        'updnPanId
        '
        resources.ApplyResources(Me.updnPanId, "updnPanId")
        Me.updnPanId.Maximum = New Decimal(New Integer() {65533, 0, 0, 0})
        Me.updnPanId.Name = "updnPanId"
        Me.updnPanId.Value = New Decimal(New Integer() {16, 0, 0, 0})
        '
        'updnChannel
        '
        resources.ApplyResources(Me.updnChannel, "updnChannel")
        Me.updnChannel.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        Me.updnChannel.Minimum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.updnChannel.Name = "updnChannel"
        Me.updnChannel.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'lblAddressL
        '
        resources.ApplyResources(Me.lblAddressL, "lblAddressL")
        Me.lblAddressL.Name = "lblAddressL"
        '
        'lblWarningL
        '
        resources.ApplyResources(Me.lblWarningL, "lblWarningL")
        Me.lblWarningL.Name = "lblWarningL"
        '
        'lblChannelL
        '
        resources.ApplyResources(Me.lblChannelL, "lblChannelL")
        Me.lblChannelL.Name = "lblChannelL"
        '
        'lblPanIdL
        '
        resources.ApplyResources(Me.lblPanIdL, "lblPanIdL")
        Me.lblPanIdL.Name = "lblPanIdL"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.btnBack, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnNext, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancel, 2, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'gbTransmitRPT
        '
        Me.gbTransmitRPT.Controls.Add(Me.btnDefaultRFT)
        Me.gbTransmitRPT.Controls.Add(Me.updnRFAddressT)
        Me.gbTransmitRPT.Controls.Add(Me.updnRFPanIdT)
        Me.gbTransmitRPT.Controls.Add(Me.updnRFChannelT)
        Me.gbTransmitRPT.Controls.Add(Me.Label7)
        Me.gbTransmitRPT.Controls.Add(Me.lblWarningXscL)
        Me.gbTransmitRPT.Controls.Add(Me.Label9)
        Me.gbTransmitRPT.Controls.Add(Me.Label10)
        resources.ApplyResources(Me.gbTransmitRPT, "gbTransmitRPT")
        Me.gbTransmitRPT.Name = "gbTransmitRPT"
        Me.gbTransmitRPT.TabStop = False
        '
        'btnDefaultRFT
        '
        resources.ApplyResources(Me.btnDefaultRFT, "btnDefaultRFT")
        Me.btnDefaultRFT.Name = "btnDefaultRFT"
        Me.btnDefaultRFT.UseVisualStyleBackColor = True
        '
        'updnRFAddressT
        '
        resources.ApplyResources(Me.updnRFAddressT, "updnRFAddressT")
        Me.updnRFAddressT.Maximum = New Decimal(New Integer() {65533, 0, 0, 0})
        Me.updnRFAddressT.Name = "updnRFAddressT"
        '
        'updnRFPanIdT
        '
        resources.ApplyResources(Me.updnRFPanIdT, "updnRFPanIdT")
        Me.updnRFPanIdT.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.updnRFPanIdT.Minimum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.updnRFPanIdT.Name = "updnRFPanIdT"
        Me.updnRFPanIdT.Value = New Decimal(New Integer() {16, 0, 0, 0})
        '
        'updnRFChannelT
        '
        resources.ApplyResources(Me.updnRFChannelT, "updnRFChannelT")
        Me.updnRFChannelT.Maximum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.updnRFChannelT.Name = "updnRFChannelT"
        Me.updnRFChannelT.Value = New Decimal(New Integer() {6, 0, 0, 0})
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'lblWarningXscL
        '
        resources.ApplyResources(Me.lblWarningXscL, "lblWarningXscL")
        Me.lblWarningXscL.Name = "lblWarningXscL"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'gbCalibrate
        '
        Me.gbCalibrate.Controls.Add(Me.pnlCalPoints)
        Me.gbCalibrate.Controls.Add(Me.pnlCalChoice)
        resources.ApplyResources(Me.gbCalibrate, "gbCalibrate")
        Me.gbCalibrate.Name = "gbCalibrate"
        Me.gbCalibrate.TabStop = False
        '
        'pnlCalPoints
        '
        Me.pnlCalPoints.Controls.Add(Me.Label4)
        Me.pnlCalPoints.Controls.Add(Me.lblCalPointL)
        Me.pnlCalPoints.Controls.Add(Me.updnLowPoint)
        Me.pnlCalPoints.Controls.Add(Me.updnHighPoint)
        resources.ApplyResources(Me.pnlCalPoints, "pnlCalPoints")
        Me.pnlCalPoints.Name = "pnlCalPoints"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'lblCalPointL
        '
        resources.ApplyResources(Me.lblCalPointL, "lblCalPointL")
        Me.lblCalPointL.Name = "lblCalPointL"
        '
        'updnLowPoint
        '
        Me.updnLowPoint.DecimalPlaces = 2
        Me.updnLowPoint.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        resources.ApplyResources(Me.updnLowPoint, "updnLowPoint")
        Me.updnLowPoint.Maximum = New Decimal(New Integer() {14, 0, 0, 0})
        Me.updnLowPoint.Name = "updnLowPoint"
        Me.updnLowPoint.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'updnHighPoint
        '
        Me.updnHighPoint.DecimalPlaces = 2
        Me.updnHighPoint.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        resources.ApplyResources(Me.updnHighPoint, "updnHighPoint")
        Me.updnHighPoint.Maximum = New Decimal(New Integer() {14, 0, 0, 0})
        Me.updnHighPoint.Name = "updnHighPoint"
        Me.updnHighPoint.Value = New Decimal(New Integer() {11, 0, 0, 0})
        '
        'pnlCalChoice
        '
        Me.pnlCalChoice.Controls.Add(Me.rbCalProbeTwo)
        Me.pnlCalChoice.Controls.Add(Me.rbRestoreCalRTD)
        Me.pnlCalChoice.Controls.Add(Me.rbCalRTDTwo)
        Me.pnlCalChoice.Controls.Add(Me.rbSkipCal)
        Me.pnlCalChoice.Controls.Add(Me.rbRestoreCalpH)
        Me.pnlCalChoice.Controls.Add(Me.rbCalProbeOne)
        resources.ApplyResources(Me.pnlCalChoice, "pnlCalChoice")
        Me.pnlCalChoice.Name = "pnlCalChoice"
        '
        'rbCalProbeTwo
        '
        resources.ApplyResources(Me.rbCalProbeTwo, "rbCalProbeTwo")
        Me.rbCalProbeTwo.Name = "rbCalProbeTwo"
        Me.rbCalProbeTwo.UseVisualStyleBackColor = True
        '
        'rbRestoreCalRTD
        '
        resources.ApplyResources(Me.rbRestoreCalRTD, "rbRestoreCalRTD")
        Me.rbRestoreCalRTD.Name = "rbRestoreCalRTD"
        Me.rbRestoreCalRTD.UseVisualStyleBackColor = True
        '
        'rbCalRTDTwo
        '
        resources.ApplyResources(Me.rbCalRTDTwo, "rbCalRTDTwo")
        Me.rbCalRTDTwo.Name = "rbCalRTDTwo"
        Me.rbCalRTDTwo.UseVisualStyleBackColor = True
        '
        'rbSkipCal
        '
        resources.ApplyResources(Me.rbSkipCal, "rbSkipCal")
        Me.rbSkipCal.Checked = True
        Me.rbSkipCal.Name = "rbSkipCal"
        Me.rbSkipCal.TabStop = True
        Me.rbSkipCal.UseVisualStyleBackColor = True
        '
        'rbRestoreCalpH
        '
        resources.ApplyResources(Me.rbRestoreCalpH, "rbRestoreCalpH")
        Me.rbRestoreCalpH.Name = "rbRestoreCalpH"
        Me.rbRestoreCalpH.UseVisualStyleBackColor = True
        '
        'rbCalProbeOne
        '
        resources.ApplyResources(Me.rbCalProbeOne, "rbCalProbeOne")
        Me.rbCalProbeOne.Name = "rbCalProbeOne"
        Me.rbCalProbeOne.UseVisualStyleBackColor = True
        '
        'dlgCWiz
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gbCalibrate)
        Me.Controls.Add(Me.gbTransmitRPT)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.gbRFSettings)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.gbChannel)
        Me.Controls.Add(Me.lblTestPort)
        Me.Controls.Add(Me.gbOptions)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.pctLogo)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.lblContinue)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgCWiz"
        Me.gbOptions.ResumeLayout(False)
        Me.gbOptions.PerformLayout()
        Me.gbWire.ResumeLayout(False)
        Me.gbWire.PerformLayout()
        CType(Me.updnEmissivity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnAddress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbAlpha.ResumeLayout(False)
        Me.gbAlpha.PerformLayout()
        Me.gbChannel.ResumeLayout(False)
        Me.gbChannel.PerformLayout()
        CType(Me.pctLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbRFSettings.ResumeLayout(False)
        Me.gbRFSettings.PerformLayout()
        CType(Me.updnRFAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnPanId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnChannel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.gbTransmitRPT.ResumeLayout(False)
        Me.gbTransmitRPT.PerformLayout()
        CType(Me.updnRFAddressT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnRFPanIdT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnRFChannelT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbCalibrate.ResumeLayout(False)
        Me.pnlCalPoints.ResumeLayout(False)
        CType(Me.updnLowPoint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnHighPoint, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCalChoice.ResumeLayout(False)
        Me.pnlCalChoice.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblContinue As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents pctLogo As System.Windows.Forms.PictureBox
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents gbOptions As System.Windows.Forms.GroupBox
    Friend WithEvents gbWire As System.Windows.Forms.GroupBox
    Friend WithEvents rb3Wire As System.Windows.Forms.RadioButton
    Friend WithEvents rb2Wire As System.Windows.Forms.RadioButton
    Friend WithEvents cboInterval As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblTCType As System.Windows.Forms.Label
    Friend WithEvents updnAddress As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboTC As System.Windows.Forms.ComboBox
    Friend WithEvents gbAlpha As System.Windows.Forms.GroupBox
    Friend WithEvents rb392 As System.Windows.Forms.RadioButton
    Friend WithEvents rb385 As System.Windows.Forms.RadioButton
    Friend WithEvents gbChannel As System.Windows.Forms.GroupBox
    Friend WithEvents btnChanC As System.Windows.Forms.RadioButton
    Friend WithEvents btnChanB As System.Windows.Forms.RadioButton
    Friend WithEvents btnChanA As System.Windows.Forms.RadioButton
    Friend WithEvents lblFrequency As System.Windows.Forms.Label

    Friend WithEvents lblTestPort As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents updnEmissivity As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboSigSource As System.Windows.Forms.ComboBox
    Friend WithEvents gbRFSettings As System.Windows.Forms.GroupBox
    Friend WithEvents updnRFAddress As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnPanId As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnChannel As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAddressL As System.Windows.Forms.Label
    Friend WithEvents lblWarningL As System.Windows.Forms.Label
    Friend WithEvents lblChannelL As System.Windows.Forms.Label
    Friend WithEvents lblPanIdL As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents gbTransmitRPT As System.Windows.Forms.GroupBox
    Friend WithEvents updnRFAddressT As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnRFPanIdT As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnRFChannelT As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblWarningXscL As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents gbCalibrate As System.Windows.Forms.GroupBox
    Friend WithEvents rbRestoreCalRTD As System.Windows.Forms.RadioButton
    Friend WithEvents rbSkipCal As System.Windows.Forms.RadioButton
    Friend WithEvents rbCalProbeTwo As System.Windows.Forms.RadioButton
    Friend WithEvents rbCalProbeOne As System.Windows.Forms.RadioButton
    Friend WithEvents rbRestoreCalpH As System.Windows.Forms.RadioButton
    Friend WithEvents rbCalRTDTwo As System.Windows.Forms.RadioButton
    Friend WithEvents pnlCalChoice As System.Windows.Forms.Panel
    Friend WithEvents updnHighPoint As System.Windows.Forms.NumericUpDown
    Friend WithEvents pnlCalPoints As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblCalPointL As System.Windows.Forms.Label
    Friend WithEvents updnLowPoint As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnDefaultRFR As System.Windows.Forms.Button
    Friend WithEvents btnDefaultRFT As System.Windows.Forms.Button

End Class
