Namespace TCCentral
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgConfigure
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgConfigure))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtDescr = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.updnAddress = New System.Windows.Forms.NumericUpDown
        Me.chkHide = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.updnDTO = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.updnAmbOffset = New System.Windows.Forms.NumericUpDown
        Me.updnProcOffset = New System.Windows.Forms.NumericUpDown
        Me.lblAmbOffsetL = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkMasterAlarm = New System.Windows.Forms.CheckBox
        Me.updnHiAlarm = New System.Windows.Forms.NumericUpDown
        Me.updnLoAlarm = New System.Windows.Forms.NumericUpDown
        Me.chkHiAlarm = New System.Windows.Forms.CheckBox
        Me.chkLoAlarm = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.btnUWPC = New System.Windows.Forms.Button
        Me.btnIRGun = New System.Windows.Forms.Button
        Me.lblProcUnitsL = New System.Windows.Forms.Label
        Me.lblAmbUnitsL = New System.Windows.Forms.Label
        Me.cboProcessUnits = New System.Windows.Forms.ComboBox
        Me.cboAmbientUnits = New System.Windows.Forms.ComboBox
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.updnAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnDTO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.updnAmbOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnProcOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.updnHiAlarm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnLoAlarm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(218, 321)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(28, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Description:"
        '
        'txtDescr
        '
        Me.txtDescr.Location = New System.Drawing.Point(99, 26)
        Me.txtDescr.MaxLength = 32
        Me.txtDescr.Name = "txtDescr"
        Me.txtDescr.Size = New System.Drawing.Size(245, 20)
        Me.txtDescr.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(43, 73)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Address:"
        '
        'updnAddress
        '
        Me.updnAddress.Location = New System.Drawing.Point(99, 71)
        Me.updnAddress.Maximum = New Decimal(New Integer() {65533, 0, 0, 0})
        Me.updnAddress.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnAddress.Name = "updnAddress"
        Me.updnAddress.Size = New System.Drawing.Size(66, 20)
        Me.updnAddress.TabIndex = 21
        Me.updnAddress.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnAddress.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkHide
        '
        Me.chkHide.AutoSize = True
        Me.chkHide.Location = New System.Drawing.Point(31, 328)
        Me.chkHide.Name = "chkHide"
        Me.chkHide.Size = New System.Drawing.Size(108, 17)
        Me.chkHide.TabIndex = 22
        Me.chkHide.Text = "Hide this channel"
        Me.chkHide.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(179, 73)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 13)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "Display Timeout:"
        '
        'updnDTO
        '
        Me.updnDTO.Location = New System.Drawing.Point(270, 71)
        Me.updnDTO.Maximum = New Decimal(New Integer() {3600, 0, 0, 0})
        Me.updnDTO.Minimum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.updnDTO.Name = "updnDTO"
        Me.updnDTO.Size = New System.Drawing.Size(53, 20)
        Me.updnDTO.TabIndex = 39
        Me.updnDTO.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnDTO.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(329, 73)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 13)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "Sec."
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.updnAmbOffset)
        Me.GroupBox2.Controls.Add(Me.updnProcOffset)
        Me.GroupBox2.Controls.Add(Me.lblAmbOffsetL)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Location = New System.Drawing.Point(226, 127)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(138, 100)
        Me.GroupBox2.TabIndex = 43
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Offset Calibration"
        '
        'updnAmbOffset
        '
        Me.updnAmbOffset.Location = New System.Drawing.Point(60, 44)
        Me.updnAmbOffset.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.updnAmbOffset.Name = "updnAmbOffset"
        Me.updnAmbOffset.Size = New System.Drawing.Size(61, 20)
        Me.updnAmbOffset.TabIndex = 26
        Me.updnAmbOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'updnProcOffset
        '
        Me.updnProcOffset.Location = New System.Drawing.Point(60, 18)
        Me.updnProcOffset.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.updnProcOffset.Name = "updnProcOffset"
        Me.updnProcOffset.Size = New System.Drawing.Size(61, 20)
        Me.updnProcOffset.TabIndex = 26
        Me.updnProcOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblAmbOffsetL
        '
        Me.lblAmbOffsetL.AutoSize = True
        Me.lblAmbOffsetL.Location = New System.Drawing.Point(6, 46)
        Me.lblAmbOffsetL.Name = "lblAmbOffsetL"
        Me.lblAmbOffsetL.Size = New System.Drawing.Size(48, 13)
        Me.lblAmbOffsetL.TabIndex = 4
        Me.lblAmbOffsetL.Text = "Ambient:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Process:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkMasterAlarm)
        Me.GroupBox1.Controls.Add(Me.updnHiAlarm)
        Me.GroupBox1.Controls.Add(Me.updnLoAlarm)
        Me.GroupBox1.Controls.Add(Me.chkHiAlarm)
        Me.GroupBox1.Controls.Add(Me.chkLoAlarm)
        Me.GroupBox1.Location = New System.Drawing.Point(22, 127)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(188, 100)
        Me.GroupBox1.TabIndex = 44
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Process Alarms"
        '
        'chkMasterAlarm
        '
        Me.chkMasterAlarm.AutoSize = True
        Me.chkMasterAlarm.Location = New System.Drawing.Point(9, 73)
        Me.chkMasterAlarm.Name = "chkMasterAlarm"
        Me.chkMasterAlarm.Size = New System.Drawing.Size(169, 17)
        Me.chkMasterAlarm.TabIndex = 30
        Me.chkMasterAlarm.Text = "Activate Master Remote Alarm"
        Me.chkMasterAlarm.UseVisualStyleBackColor = True
        '
        'updnHiAlarm
        '
        Me.updnHiAlarm.Enabled = False
        Me.updnHiAlarm.Location = New System.Drawing.Point(64, 42)
        Me.updnHiAlarm.Maximum = New Decimal(New Integer() {4200, 0, 0, 0})
        Me.updnHiAlarm.Minimum = New Decimal(New Integer() {450, 0, 0, -2147483648})
        Me.updnHiAlarm.Name = "updnHiAlarm"
        Me.updnHiAlarm.Size = New System.Drawing.Size(54, 20)
        Me.updnHiAlarm.TabIndex = 27
        Me.updnHiAlarm.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'updnLoAlarm
        '
        Me.updnLoAlarm.Enabled = False
        Me.updnLoAlarm.Location = New System.Drawing.Point(64, 16)
        Me.updnLoAlarm.Maximum = New Decimal(New Integer() {4200, 0, 0, 0})
        Me.updnLoAlarm.Minimum = New Decimal(New Integer() {450, 0, 0, -2147483648})
        Me.updnLoAlarm.Name = "updnLoAlarm"
        Me.updnLoAlarm.Size = New System.Drawing.Size(54, 20)
        Me.updnLoAlarm.TabIndex = 26
        Me.updnLoAlarm.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkHiAlarm
        '
        Me.chkHiAlarm.AutoSize = True
        Me.chkHiAlarm.Location = New System.Drawing.Point(9, 45)
        Me.chkHiAlarm.Name = "chkHiAlarm"
        Me.chkHiAlarm.Size = New System.Drawing.Size(51, 17)
        Me.chkHiAlarm.TabIndex = 29
        Me.chkHiAlarm.Text = "High:"
        Me.chkHiAlarm.UseVisualStyleBackColor = True
        '
        'chkLoAlarm
        '
        Me.chkLoAlarm.AutoSize = True
        Me.chkLoAlarm.Location = New System.Drawing.Point(9, 19)
        Me.chkLoAlarm.Name = "chkLoAlarm"
        Me.chkLoAlarm.Size = New System.Drawing.Size(49, 17)
        Me.chkLoAlarm.TabIndex = 28
        Me.chkLoAlarm.Text = "Low:"
        Me.chkLoAlarm.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnUWPC)
        Me.GroupBox3.Controls.Add(Me.btnIRGun)
        Me.GroupBox3.Location = New System.Drawing.Point(22, 233)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(342, 73)
        Me.GroupBox3.TabIndex = 47
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Device Dependent Settings"
        '
        'btnUWPC
        '
        Me.btnUWPC.Location = New System.Drawing.Point(77, 28)
        Me.btnUWPC.Name = "btnUWPC"
        Me.btnUWPC.Size = New System.Drawing.Size(60, 23)
        Me.btnUWPC.TabIndex = 47
        Me.btnUWPC.Text = "UWPC..."
        Me.btnUWPC.UseVisualStyleBackColor = True
        '
        'btnIRGun
        '
        Me.btnIRGun.Location = New System.Drawing.Point(9, 28)
        Me.btnIRGun.Name = "btnIRGun"
        Me.btnIRGun.Size = New System.Drawing.Size(60, 23)
        Me.btnIRGun.TabIndex = 47
        Me.btnIRGun.Text = "IR Gun..."
        Me.btnIRGun.UseVisualStyleBackColor = True
        '
        'lblProcUnitsL
        '
        Me.lblProcUnitsL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcUnitsL.Location = New System.Drawing.Point(19, 103)
        Me.lblProcUnitsL.Name = "lblProcUnitsL"
        Me.lblProcUnitsL.Size = New System.Drawing.Size(75, 21)
        Me.lblProcUnitsL.TabIndex = 45
        Me.lblProcUnitsL.Text = "Process Units:"
        Me.lblProcUnitsL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAmbUnitsL
        '
        Me.lblAmbUnitsL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAmbUnitsL.Location = New System.Drawing.Point(223, 103)
        Me.lblAmbUnitsL.Name = "lblAmbUnitsL"
        Me.lblAmbUnitsL.Size = New System.Drawing.Size(75, 21)
        Me.lblAmbUnitsL.TabIndex = 45
        Me.lblAmbUnitsL.Text = "Ambient Units:"
        Me.lblAmbUnitsL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboProcessUnits
        '
        Me.cboProcessUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProcessUnits.FormattingEnabled = True
        Me.cboProcessUnits.Location = New System.Drawing.Point(99, 100)
        Me.cboProcessUnits.Name = "cboProcessUnits"
        Me.cboProcessUnits.Size = New System.Drawing.Size(75, 21)
        Me.cboProcessUnits.TabIndex = 48
        '
        'cboAmbientUnits
        '
        Me.cboAmbientUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAmbientUnits.FormattingEnabled = True
        Me.cboAmbientUnits.Location = New System.Drawing.Point(305, 100)
        Me.cboAmbientUnits.Name = "cboAmbientUnits"
        Me.cboAmbientUnits.Size = New System.Drawing.Size(59, 21)
        Me.cboAmbientUnits.TabIndex = 49
        '
        'dlgConfigure
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(384, 362)
        Me.Controls.Add(Me.cboAmbientUnits)
        Me.Controls.Add(Me.cboProcessUnits)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.lblAmbUnitsL)
        Me.Controls.Add(Me.lblProcUnitsL)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.updnDTO)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkHide)
        Me.Controls.Add(Me.updnAddress)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtDescr)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgConfigure"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configure Channel"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.updnAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnDTO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.updnAmbOffset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnProcOffset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.updnHiAlarm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnLoAlarm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDescr As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents updnAddress As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkHide As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents updnDTO As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents updnAmbOffset As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnProcOffset As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAmbOffsetL As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents updnHiAlarm As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnLoAlarm As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkHiAlarm As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoAlarm As System.Windows.Forms.CheckBox
    Friend WithEvents chkMasterAlarm As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnIRGun As System.Windows.Forms.Button
    Friend WithEvents btnUWPC As System.Windows.Forms.Button
    Friend WithEvents lblProcUnitsL As System.Windows.Forms.Label
    Friend WithEvents lblAmbUnitsL As System.Windows.Forms.Label
    Friend WithEvents cboProcessUnits As System.Windows.Forms.ComboBox
    Friend WithEvents cboAmbientUnits As System.Windows.Forms.ComboBox
End Class
End Namespace
