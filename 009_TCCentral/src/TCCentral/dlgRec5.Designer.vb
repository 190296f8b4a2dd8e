Namespace TCCentral
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgRec5
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.gbOptions = New System.Windows.Forms.GroupBox
        Me.btnChanC = New System.Windows.Forms.RadioButton
        Me.btnChanB = New System.Windows.Forms.RadioButton
        Me.btnChanA = New System.Windows.Forms.RadioButton
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown
        Me.lblOmega = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblFirmwareL = New System.Windows.Forms.Label
        Me.lblModelNumberL = New System.Windows.Forms.Label
        Me.lblAnalogOutputL = New System.Windows.Forms.Label
        Me.lblRemoteAlarmL = New System.Windows.Forms.Label
        Me.lblModelNumber = New System.Windows.Forms.Label
        Me.lblFirmware = New System.Windows.Forms.Label
        Me.lblAnalogOutput = New System.Windows.Forms.Label
        Me.lblRemoteAlarm = New System.Windows.Forms.Label
        Me.lblHardwareL = New System.Windows.Forms.Label
        Me.lblHardware = New System.Windows.Forms.Label
        Me.btnCopy = New System.Windows.Forms.Button
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gbOptions.SuspendLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(154, 274)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(269, 29)
        Me.TableLayoutPanel1.TabIndex = 0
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
        'gbOptions
        '
        Me.gbOptions.Controls.Add(Me.btnChanC)
        Me.gbOptions.Controls.Add(Me.btnChanB)
        Me.gbOptions.Controls.Add(Me.btnChanA)
        Me.gbOptions.Controls.Add(Me.NumericUpDown2)
        Me.gbOptions.Location = New System.Drawing.Point(15, 131)
        Me.gbOptions.Name = "gbOptions"
        Me.gbOptions.Size = New System.Drawing.Size(405, 93)
        Me.gbOptions.TabIndex = 18
        Me.gbOptions.TabStop = False
        Me.gbOptions.Text = "Operating Channels (Frequencies)"
        '
        'btnChanC
        '
        Me.btnChanC.AutoSize = True
        Me.btnChanC.Location = New System.Drawing.Point(22, 67)
        Me.btnChanC.Name = "btnChanC"
        Me.btnChanC.Size = New System.Drawing.Size(123, 17)
        Me.btnChanC.TabIndex = 42
        Me.btnChanC.Text = "C (920.037231 MHz)"
        Me.btnChanC.UseVisualStyleBackColor = True
        '
        'btnChanB
        '
        Me.btnChanB.AutoSize = True
        Me.btnChanB.Checked = True
        Me.btnChanB.Location = New System.Drawing.Point(22, 44)
        Me.btnChanB.Name = "btnChanB"
        Me.btnChanB.Size = New System.Drawing.Size(123, 17)
        Me.btnChanB.TabIndex = 41
        Me.btnChanB.TabStop = True
        Me.btnChanB.Text = "B (915.038452 MHz)"
        Me.btnChanB.UseVisualStyleBackColor = True
        '
        'btnChanA
        '
        Me.btnChanA.AutoSize = True
        Me.btnChanA.Location = New System.Drawing.Point(22, 19)
        Me.btnChanA.Name = "btnChanA"
        Me.btnChanA.Size = New System.Drawing.Size(123, 17)
        Me.btnChanA.TabIndex = 40
        Me.btnChanA.Text = "A (910.039673 MHz)"
        Me.btnChanA.UseVisualStyleBackColor = True
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(22, 224)
        Me.NumericUpDown2.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.NumericUpDown2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(60, 20)
        Me.NumericUpDown2.TabIndex = 27
        Me.NumericUpDown2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown2.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblOmega
        '
        Me.lblOmega.AutoSize = True
        Me.lblOmega.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblOmega.Location = New System.Drawing.Point(12, 260)
        Me.lblOmega.Name = "lblOmega"
        Me.lblOmega.Size = New System.Drawing.Size(124, 26)
        Me.lblOmega.TabIndex = 35
        Me.lblOmega.Text = "Copyright © 2007-2009" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Northwind Instruments, Inc."
        '
        'lblVersion
        '
        Me.lblVersion.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblVersion.Location = New System.Drawing.Point(12, 242)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(124, 18)
        Me.lblVersion.TabIndex = 36
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblRemoteAlarm)
        Me.GroupBox1.Controls.Add(Me.lblAnalogOutput)
        Me.GroupBox1.Controls.Add(Me.lblHardware)
        Me.GroupBox1.Controls.Add(Me.lblFirmware)
        Me.GroupBox1.Controls.Add(Me.lblModelNumber)
        Me.GroupBox1.Controls.Add(Me.lblRemoteAlarmL)
        Me.GroupBox1.Controls.Add(Me.lblAnalogOutputL)
        Me.GroupBox1.Controls.Add(Me.lblModelNumberL)
        Me.GroupBox1.Controls.Add(Me.lblHardwareL)
        Me.GroupBox1.Controls.Add(Me.lblFirmwareL)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(405, 113)
        Me.GroupBox1.TabIndex = 37
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Properties"
        '
        'lblFirmwareL
        '
        Me.lblFirmwareL.Location = New System.Drawing.Point(6, 37)
        Me.lblFirmwareL.Name = "lblFirmwareL"
        Me.lblFirmwareL.Size = New System.Drawing.Size(104, 17)
        Me.lblFirmwareL.TabIndex = 0
        Me.lblFirmwareL.Text = "Firmware Version:"
        '
        'lblModelNumberL
        '
        Me.lblModelNumberL.Location = New System.Drawing.Point(6, 20)
        Me.lblModelNumberL.Name = "lblModelNumberL"
        Me.lblModelNumberL.Size = New System.Drawing.Size(104, 17)
        Me.lblModelNumberL.TabIndex = 0
        Me.lblModelNumberL.Text = "Model Number:"
        '
        'lblAnalogOutputL
        '
        Me.lblAnalogOutputL.Location = New System.Drawing.Point(6, 70)
        Me.lblAnalogOutputL.Name = "lblAnalogOutputL"
        Me.lblAnalogOutputL.Size = New System.Drawing.Size(104, 17)
        Me.lblAnalogOutputL.TabIndex = 0
        Me.lblAnalogOutputL.Text = "Has Analog Output:"
        '
        'lblRemoteAlarmL
        '
        Me.lblRemoteAlarmL.Location = New System.Drawing.Point(6, 87)
        Me.lblRemoteAlarmL.Name = "lblRemoteAlarmL"
        Me.lblRemoteAlarmL.Size = New System.Drawing.Size(104, 17)
        Me.lblRemoteAlarmL.TabIndex = 0
        Me.lblRemoteAlarmL.Text = "Has Remote Alarm:"
        '
        'lblModelNumber
        '
        Me.lblModelNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModelNumber.Location = New System.Drawing.Point(116, 20)
        Me.lblModelNumber.Name = "lblModelNumber"
        Me.lblModelNumber.Size = New System.Drawing.Size(283, 17)
        Me.lblModelNumber.TabIndex = 0
        '
        'lblFirmware
        '
        Me.lblFirmware.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirmware.Location = New System.Drawing.Point(116, 37)
        Me.lblFirmware.Name = "lblFirmware"
        Me.lblFirmware.Size = New System.Drawing.Size(283, 16)
        Me.lblFirmware.TabIndex = 0
        '
        'lblAnalogOutput
        '
        Me.lblAnalogOutput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnalogOutput.Location = New System.Drawing.Point(116, 70)
        Me.lblAnalogOutput.Name = "lblAnalogOutput"
        Me.lblAnalogOutput.Size = New System.Drawing.Size(283, 17)
        Me.lblAnalogOutput.TabIndex = 0
        '
        'lblRemoteAlarm
        '
        Me.lblRemoteAlarm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemoteAlarm.Location = New System.Drawing.Point(116, 87)
        Me.lblRemoteAlarm.Name = "lblRemoteAlarm"
        Me.lblRemoteAlarm.Size = New System.Drawing.Size(283, 17)
        Me.lblRemoteAlarm.TabIndex = 0
        '
        'lblHardwareL
        '
        Me.lblHardwareL.Location = New System.Drawing.Point(6, 53)
        Me.lblHardwareL.Name = "lblHardwareL"
        Me.lblHardwareL.Size = New System.Drawing.Size(104, 17)
        Me.lblHardwareL.TabIndex = 0
        Me.lblHardwareL.Text = "Hardware Revision:"
        '
        'lblHardware
        '
        Me.lblHardware.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHardware.Location = New System.Drawing.Point(116, 53)
        Me.lblHardware.Name = "lblHardware"
        Me.lblHardware.Size = New System.Drawing.Size(283, 17)
        Me.lblHardware.TabIndex = 0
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
        'dlgRec5
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(435, 315)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblOmega)
        Me.Controls.Add(Me.gbOptions)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgRec5"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configure Receiver"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.gbOptions.ResumeLayout(False)
        Me.gbOptions.PerformLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents gbOptions As System.Windows.Forms.GroupBox
    Friend WithEvents btnChanC As System.Windows.Forms.RadioButton
    Friend WithEvents btnChanB As System.Windows.Forms.RadioButton
    Friend WithEvents btnChanA As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblOmega As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblModelNumber As System.Windows.Forms.Label
    Friend WithEvents lblRemoteAlarmL As System.Windows.Forms.Label
    Friend WithEvents lblAnalogOutputL As System.Windows.Forms.Label
    Friend WithEvents lblModelNumberL As System.Windows.Forms.Label
    Friend WithEvents lblFirmwareL As System.Windows.Forms.Label
    Friend WithEvents lblRemoteAlarm As System.Windows.Forms.Label
    Friend WithEvents lblAnalogOutput As System.Windows.Forms.Label
    Friend WithEvents lblFirmware As System.Windows.Forms.Label
    Friend WithEvents lblHardware As System.Windows.Forms.Label
    Friend WithEvents lblHardwareL As System.Windows.Forms.Label
    Friend WithEvents btnCopy As System.Windows.Forms.Button
End Class
End Namespace
