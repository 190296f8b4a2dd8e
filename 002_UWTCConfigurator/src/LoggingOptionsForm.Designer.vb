<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoggingOptionsForm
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
        Me._uxFileManagementGroupBox = New System.Windows.Forms.GroupBox
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me._uxFilesListBox = New System.Windows.Forms.ListBox
        Me._uxDeleteFilesStatus = New System.Windows.Forms.Label
        Me._uxDeleteFilesButton = New System.Windows.Forms.Button
        Me.Label12 = New System.Windows.Forms.Label
        Me._uxTotalFreeLabel = New System.Windows.Forms.Label
        Me._uxFileDownloadGroupBox = New System.Windows.Forms.GroupBox
        Me._uxBrowseButton = New System.Windows.Forms.Button
        Me._uxFileName = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me._uxDownloadFileStatus = New System.Windows.Forms.Label
        Me._uxDownloadFileButton = New System.Windows.Forms.Button
        Me._uxDelimiterComboBox = New System.Windows.Forms.ComboBox
        Me.Label14 = New System.Windows.Forms.Label
        Me._uxBatteryVoltageLabel = New System.Windows.Forms.Label
        Me._uxRfAddressLabel = New System.Windows.Forms.Label
        Me._uxTcTypeLabel = New System.Windows.Forms.Label
        Me._uxIncludesAmbientLabel = New System.Windows.Forms.Label
        Me._uxUnitsLabel = New System.Windows.Forms.Label
        Me._uxMemoryUsedLabel = New System.Windows.Forms.Label
        Me._uxNumRecordsLabel = New System.Windows.Forms.Label
        Me._uxIntervalLabel = New System.Windows.Forms.Label
        Me._uxStartTimeLabel = New System.Windows.Forms.Label
        Me._uxIdLabel = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me._uxActivationDateTimePanel = New System.Windows.Forms.Panel
        Me._uxActivationDate = New System.Windows.Forms.DateTimePicker
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me._uxActivationModeComboBox = New System.Windows.Forms.ComboBox
        Me._uxDataComboBox = New System.Windows.Forms.ComboBox
        Me._uxRecordingSelectionComboBox = New System.Windows.Forms.ComboBox
        Me._uxUnitsComboBox = New System.Windows.Forms.ComboBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me._uxCloseButton = New System.Windows.Forms.Button
        Me._uxFileManagementGroupBox.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me._uxFileDownloadGroupBox.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me._uxActivationDateTimePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        '_uxFileManagementGroupBox
        '
        Me._uxFileManagementGroupBox.Controls.Add(Me.SplitContainer1)
        Me._uxFileManagementGroupBox.Location = New System.Drawing.Point(12, 12)
        Me._uxFileManagementGroupBox.Name = "_uxFileManagementGroupBox"
        Me._uxFileManagementGroupBox.Size = New System.Drawing.Size(634, 334)
        Me._uxFileManagementGroupBox.TabIndex = 0
        Me._uxFileManagementGroupBox.TabStop = False
        Me._uxFileManagementGroupBox.Text = "File Management"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Top
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 16)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me._uxFilesListBox)
        Me.SplitContainer1.Panel1.Controls.Add(Me._uxDeleteFilesStatus)
        Me.SplitContainer1.Panel1.Controls.Add(Me._uxDeleteFilesButton)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label12)
        Me.SplitContainer1.Panel1.Controls.Add(Me._uxTotalFreeLabel)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me._uxFileDownloadGroupBox)
        Me.SplitContainer1.Panel2.Controls.Add(Me._uxBatteryVoltageLabel)
        Me.SplitContainer1.Panel2.Controls.Add(Me._uxRfAddressLabel)
        Me.SplitContainer1.Panel2.Controls.Add(Me._uxTcTypeLabel)
        Me.SplitContainer1.Panel2.Controls.Add(Me._uxIncludesAmbientLabel)
        Me.SplitContainer1.Panel2.Controls.Add(Me._uxUnitsLabel)
        Me.SplitContainer1.Panel2.Controls.Add(Me._uxMemoryUsedLabel)
        Me.SplitContainer1.Panel2.Controls.Add(Me._uxNumRecordsLabel)
        Me.SplitContainer1.Panel2.Controls.Add(Me._uxIntervalLabel)
        Me.SplitContainer1.Panel2.Controls.Add(Me._uxStartTimeLabel)
        Me.SplitContainer1.Panel2.Controls.Add(Me._uxIdLabel)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label9)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label8)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label7)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label5)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label13)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label6)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer1.Size = New System.Drawing.Size(628, 305)
        Me.SplitContainer1.SplitterDistance = 143
        Me.SplitContainer1.TabIndex = 0
        '
        '_uxFilesListBox
        '
        Me._uxFilesListBox.Dock = System.Windows.Forms.DockStyle.Top
        Me._uxFilesListBox.FormattingEnabled = True
        Me._uxFilesListBox.Location = New System.Drawing.Point(0, 0)
        Me._uxFilesListBox.Name = "_uxFilesListBox"
        Me._uxFilesListBox.Size = New System.Drawing.Size(143, 173)
        Me._uxFilesListBox.TabIndex = 0
        '
        '_uxDeleteFilesStatus
        '
        Me._uxDeleteFilesStatus.AutoSize = True
        Me._uxDeleteFilesStatus.Location = New System.Drawing.Point(41, 267)
        Me._uxDeleteFilesStatus.Name = "_uxDeleteFilesStatus"
        Me._uxDeleteFilesStatus.Size = New System.Drawing.Size(37, 13)
        Me._uxDeleteFilesStatus.TabIndex = 3
        Me._uxDeleteFilesStatus.Text = "Status"
        '
        '_uxDeleteFilesButton
        '
        Me._uxDeleteFilesButton.Location = New System.Drawing.Point(21, 218)
        Me._uxDeleteFilesButton.Name = "_uxDeleteFilesButton"
        Me._uxDeleteFilesButton.Size = New System.Drawing.Size(86, 38)
        Me._uxDeleteFilesButton.TabIndex = 2
        Me._uxDeleteFilesButton.Text = "Delete All Files"
        Me._uxDeleteFilesButton.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(6, 179)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(76, 13)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Free Space:"
        '
        '_uxTotalFreeLabel
        '
        Me._uxTotalFreeLabel.AutoSize = True
        Me._uxTotalFreeLabel.Location = New System.Drawing.Point(84, 180)
        Me._uxTotalFreeLabel.Name = "_uxTotalFreeLabel"
        Me._uxTotalFreeLabel.Size = New System.Drawing.Size(45, 13)
        Me._uxTotalFreeLabel.TabIndex = 1
        Me._uxTotalFreeLabel.Text = "Label10"
        '
        '_uxFileDownloadGroupBox
        '
        Me._uxFileDownloadGroupBox.Controls.Add(Me._uxBrowseButton)
        Me._uxFileDownloadGroupBox.Controls.Add(Me._uxFileName)
        Me._uxFileDownloadGroupBox.Controls.Add(Me.Label19)
        Me._uxFileDownloadGroupBox.Controls.Add(Me._uxDownloadFileStatus)
        Me._uxFileDownloadGroupBox.Controls.Add(Me._uxDownloadFileButton)
        Me._uxFileDownloadGroupBox.Controls.Add(Me._uxDelimiterComboBox)
        Me._uxFileDownloadGroupBox.Controls.Add(Me.Label14)
        Me._uxFileDownloadGroupBox.Location = New System.Drawing.Point(9, 174)
        Me._uxFileDownloadGroupBox.Name = "_uxFileDownloadGroupBox"
        Me._uxFileDownloadGroupBox.Size = New System.Drawing.Size(462, 124)
        Me._uxFileDownloadGroupBox.TabIndex = 2
        Me._uxFileDownloadGroupBox.TabStop = False
        Me._uxFileDownloadGroupBox.Text = "File Download"
        '
        '_uxBrowseButton
        '
        Me._uxBrowseButton.Location = New System.Drawing.Point(382, 21)
        Me._uxBrowseButton.Name = "_uxBrowseButton"
        Me._uxBrowseButton.Size = New System.Drawing.Size(75, 23)
        Me._uxBrowseButton.TabIndex = 6
        Me._uxBrowseButton.Text = "Browse"
        Me._uxBrowseButton.UseVisualStyleBackColor = True
        '
        '_uxFileName
        '
        Me._uxFileName.Location = New System.Drawing.Point(77, 24)
        Me._uxFileName.Name = "_uxFileName"
        Me._uxFileName.Size = New System.Drawing.Size(296, 20)
        Me._uxFileName.TabIndex = 5
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(12, 58)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(60, 13)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Delimiter:"
        '
        '_uxDownloadFileStatus
        '
        Me._uxDownloadFileStatus.Location = New System.Drawing.Point(158, 106)
        Me._uxDownloadFileStatus.Name = "_uxDownloadFileStatus"
        Me._uxDownloadFileStatus.Size = New System.Drawing.Size(298, 16)
        Me._uxDownloadFileStatus.TabIndex = 3
        Me._uxDownloadFileStatus.Text = "Status"
        Me._uxDownloadFileStatus.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_uxDownloadFileButton
        '
        Me._uxDownloadFileButton.Location = New System.Drawing.Point(355, 63)
        Me._uxDownloadFileButton.Name = "_uxDownloadFileButton"
        Me._uxDownloadFileButton.Size = New System.Drawing.Size(102, 42)
        Me._uxDownloadFileButton.TabIndex = 2
        Me._uxDownloadFileButton.Text = "Download Selected File"
        Me._uxDownloadFileButton.UseVisualStyleBackColor = True
        '
        '_uxDelimiterComboBox
        '
        Me._uxDelimiterComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._uxDelimiterComboBox.FormattingEnabled = True
        Me._uxDelimiterComboBox.Location = New System.Drawing.Point(78, 54)
        Me._uxDelimiterComboBox.Name = "_uxDelimiterComboBox"
        Me._uxDelimiterComboBox.Size = New System.Drawing.Size(80, 21)
        Me._uxDelimiterComboBox.TabIndex = 4
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(11, 27)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(61, 13)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Filename:"
        '
        '_uxBatteryVoltageLabel
        '
        Me._uxBatteryVoltageLabel.AutoSize = True
        Me._uxBatteryVoltageLabel.Location = New System.Drawing.Point(133, 152)
        Me._uxBatteryVoltageLabel.Name = "_uxBatteryVoltageLabel"
        Me._uxBatteryVoltageLabel.Size = New System.Drawing.Size(45, 13)
        Me._uxBatteryVoltageLabel.TabIndex = 1
        Me._uxBatteryVoltageLabel.Text = "Label10"
        '
        '_uxRfAddressLabel
        '
        Me._uxRfAddressLabel.AutoSize = True
        Me._uxRfAddressLabel.Location = New System.Drawing.Point(133, 136)
        Me._uxRfAddressLabel.Name = "_uxRfAddressLabel"
        Me._uxRfAddressLabel.Size = New System.Drawing.Size(45, 13)
        Me._uxRfAddressLabel.TabIndex = 1
        Me._uxRfAddressLabel.Text = "Label10"
        '
        '_uxTcTypeLabel
        '
        Me._uxTcTypeLabel.AutoSize = True
        Me._uxTcTypeLabel.Location = New System.Drawing.Point(133, 119)
        Me._uxTcTypeLabel.Name = "_uxTcTypeLabel"
        Me._uxTcTypeLabel.Size = New System.Drawing.Size(45, 13)
        Me._uxTcTypeLabel.TabIndex = 1
        Me._uxTcTypeLabel.Text = "Label10"
        '
        '_uxIncludesAmbientLabel
        '
        Me._uxIncludesAmbientLabel.AutoSize = True
        Me._uxIncludesAmbientLabel.Location = New System.Drawing.Point(133, 102)
        Me._uxIncludesAmbientLabel.Name = "_uxIncludesAmbientLabel"
        Me._uxIncludesAmbientLabel.Size = New System.Drawing.Size(45, 13)
        Me._uxIncludesAmbientLabel.TabIndex = 1
        Me._uxIncludesAmbientLabel.Text = "Label10"
        Me._uxIncludesAmbientLabel.UseMnemonic = False
        '
        '_uxUnitsLabel
        '
        Me._uxUnitsLabel.AutoSize = True
        Me._uxUnitsLabel.Location = New System.Drawing.Point(134, 86)
        Me._uxUnitsLabel.Name = "_uxUnitsLabel"
        Me._uxUnitsLabel.Size = New System.Drawing.Size(45, 13)
        Me._uxUnitsLabel.TabIndex = 1
        Me._uxUnitsLabel.Text = "Label10"
        '
        '_uxMemoryUsedLabel
        '
        Me._uxMemoryUsedLabel.AutoSize = True
        Me._uxMemoryUsedLabel.Location = New System.Drawing.Point(134, 71)
        Me._uxMemoryUsedLabel.Name = "_uxMemoryUsedLabel"
        Me._uxMemoryUsedLabel.Size = New System.Drawing.Size(45, 13)
        Me._uxMemoryUsedLabel.TabIndex = 1
        Me._uxMemoryUsedLabel.Text = "Label10"
        '
        '_uxNumRecordsLabel
        '
        Me._uxNumRecordsLabel.AutoSize = True
        Me._uxNumRecordsLabel.Location = New System.Drawing.Point(134, 56)
        Me._uxNumRecordsLabel.Name = "_uxNumRecordsLabel"
        Me._uxNumRecordsLabel.Size = New System.Drawing.Size(45, 13)
        Me._uxNumRecordsLabel.TabIndex = 1
        Me._uxNumRecordsLabel.Text = "Label10"
        '
        '_uxIntervalLabel
        '
        Me._uxIntervalLabel.AutoSize = True
        Me._uxIntervalLabel.Location = New System.Drawing.Point(133, 40)
        Me._uxIntervalLabel.Name = "_uxIntervalLabel"
        Me._uxIntervalLabel.Size = New System.Drawing.Size(45, 13)
        Me._uxIntervalLabel.TabIndex = 1
        Me._uxIntervalLabel.Text = "Label10"
        '
        '_uxStartTimeLabel
        '
        Me._uxStartTimeLabel.AutoSize = True
        Me._uxStartTimeLabel.Location = New System.Drawing.Point(133, 24)
        Me._uxStartTimeLabel.Name = "_uxStartTimeLabel"
        Me._uxStartTimeLabel.Size = New System.Drawing.Size(45, 13)
        Me._uxStartTimeLabel.TabIndex = 1
        Me._uxStartTimeLabel.Text = "Label10"
        '
        '_uxIdLabel
        '
        Me._uxIdLabel.AutoSize = True
        Me._uxIdLabel.Location = New System.Drawing.Point(133, 10)
        Me._uxIdLabel.Name = "_uxIdLabel"
        Me._uxIdLabel.Size = New System.Drawing.Size(45, 13)
        Me._uxIdLabel.TabIndex = 1
        Me._uxIdLabel.Text = "Label10"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(38, 152)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(98, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Battery Voltage:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(13, 136)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(123, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Transmitter Address:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(12, 119)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(123, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Thermocouple Type:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 102)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(126, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Recording Selection:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(23, 86)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(111, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Engineering Units:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(47, 71)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(87, 13)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Memory Used:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(14, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Number of Records:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(17, 39)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(116, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Recording Interval:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(64, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Start Time:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(97, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ID #:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me._uxActivationDateTimePanel)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me._uxActivationModeComboBox)
        Me.GroupBox2.Controls.Add(Me._uxDataComboBox)
        Me.GroupBox2.Controls.Add(Me._uxRecordingSelectionComboBox)
        Me.GroupBox2.Controls.Add(Me._uxUnitsComboBox)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 363)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(634, 151)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Logging Options"
        '
        '_uxActivationDateTimePanel
        '
        Me._uxActivationDateTimePanel.Controls.Add(Me._uxActivationDate)
        Me._uxActivationDateTimePanel.Location = New System.Drawing.Point(273, 31)
        Me._uxActivationDateTimePanel.Name = "_uxActivationDateTimePanel"
        Me._uxActivationDateTimePanel.Size = New System.Drawing.Size(346, 38)
        Me._uxActivationDateTimePanel.TabIndex = 6
        '
        '_uxActivationDate
        '
        Me._uxActivationDate.CustomFormat = ""
        Me._uxActivationDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me._uxActivationDate.Location = New System.Drawing.Point(3, 7)
        Me._uxActivationDate.Name = "_uxActivationDate"
        Me._uxActivationDate.Size = New System.Drawing.Size(340, 20)
        Me._uxActivationDate.TabIndex = 2
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(11, 119)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(116, 13)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "Mode of Operation:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(1, 93)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(126, 13)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Recording Selection:"
        '
        '_uxActivationModeComboBox
        '
        Me._uxActivationModeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._uxActivationModeComboBox.FormattingEnabled = True
        Me._uxActivationModeComboBox.Location = New System.Drawing.Point(132, 38)
        Me._uxActivationModeComboBox.Name = "_uxActivationModeComboBox"
        Me._uxActivationModeComboBox.Size = New System.Drawing.Size(103, 21)
        Me._uxActivationModeComboBox.TabIndex = 3
        '
        '_uxDataComboBox
        '
        Me._uxDataComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._uxDataComboBox.FormattingEnabled = True
        Me._uxDataComboBox.Location = New System.Drawing.Point(132, 116)
        Me._uxDataComboBox.Name = "_uxDataComboBox"
        Me._uxDataComboBox.Size = New System.Drawing.Size(191, 21)
        Me._uxDataComboBox.TabIndex = 3
        '
        '_uxRecordingSelectionComboBox
        '
        Me._uxRecordingSelectionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._uxRecordingSelectionComboBox.FormattingEnabled = True
        Me._uxRecordingSelectionComboBox.Location = New System.Drawing.Point(132, 90)
        Me._uxRecordingSelectionComboBox.Name = "_uxRecordingSelectionComboBox"
        Me._uxRecordingSelectionComboBox.Size = New System.Drawing.Size(191, 21)
        Me._uxRecordingSelectionComboBox.TabIndex = 3
        '
        '_uxUnitsComboBox
        '
        Me._uxUnitsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._uxUnitsComboBox.FormattingEnabled = True
        Me._uxUnitsComboBox.Location = New System.Drawing.Point(132, 63)
        Me._uxUnitsComboBox.Name = "_uxUnitsComboBox"
        Me._uxUnitsComboBox.Size = New System.Drawing.Size(103, 21)
        Me._uxUnitsComboBox.TabIndex = 3
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(16, 66)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(111, 13)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "Engineering Units:"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(24, 41)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(102, 13)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "Start Logging at:"
        '
        '_uxCloseButton
        '
        Me._uxCloseButton.Location = New System.Drawing.Point(533, 525)
        Me._uxCloseButton.Name = "_uxCloseButton"
        Me._uxCloseButton.Size = New System.Drawing.Size(75, 23)
        Me._uxCloseButton.TabIndex = 2
        Me._uxCloseButton.Text = "OK"
        Me._uxCloseButton.UseVisualStyleBackColor = True
        '
        'LoggingOptionsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(661, 556)
        Me.Controls.Add(Me._uxCloseButton)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me._uxFileManagementGroupBox)
        Me.Name = "LoggingOptionsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Data Logging Options"
        Me._uxFileManagementGroupBox.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me._uxFileDownloadGroupBox.ResumeLayout(False)
        Me._uxFileDownloadGroupBox.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me._uxActivationDateTimePanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents _uxFileManagementGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents _uxFilesListBox As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents _uxBatteryVoltageLabel As System.Windows.Forms.Label
    Friend WithEvents _uxRfAddressLabel As System.Windows.Forms.Label
    Friend WithEvents _uxTcTypeLabel As System.Windows.Forms.Label
    Friend WithEvents _uxIncludesAmbientLabel As System.Windows.Forms.Label
    Friend WithEvents _uxUnitsLabel As System.Windows.Forms.Label
    Friend WithEvents _uxNumRecordsLabel As System.Windows.Forms.Label
    Friend WithEvents _uxIntervalLabel As System.Windows.Forms.Label
    Friend WithEvents _uxStartTimeLabel As System.Windows.Forms.Label
    Friend WithEvents _uxIdLabel As System.Windows.Forms.Label
    Friend WithEvents _uxDelimiterComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _uxDownloadFileStatus As System.Windows.Forms.Label
    Friend WithEvents _uxDownloadFileButton As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents _uxDeleteFilesStatus As System.Windows.Forms.Label
    Friend WithEvents _uxDeleteFilesButton As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents _uxActivationDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents _uxUnitsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _uxActivationModeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents _uxDataComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _uxActivationDateTimePanel As System.Windows.Forms.Panel
    Friend WithEvents _uxFileDownloadGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents _uxFileName As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents _uxBrowseButton As System.Windows.Forms.Button
    Friend WithEvents _uxCloseButton As System.Windows.Forms.Button
    Friend WithEvents _uxRecordingSelectionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents _uxTotalFreeLabel As System.Windows.Forms.Label
    Friend WithEvents _uxMemoryUsedLabel As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
End Class
