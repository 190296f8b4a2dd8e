Namespace Wireless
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
        Me.updnLoAlarm = New System.Windows.Forms.NumericUpDown
        Me.updnHiAlarm = New System.Windows.Forms.NumericUpDown
        Me.chkLoAlarm = New System.Windows.Forms.CheckBox
        Me.chkHiAlarm = New System.Windows.Forms.CheckBox
        Me.btnDegC = New System.Windows.Forms.RadioButton
        Me.btnDegF = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.updnDTO = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.updnAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnLoAlarm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnHiAlarm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnDTO, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(201, 208)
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
        Me.Label2.Location = New System.Drawing.Point(30, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Description:"
        '
        'txtDescr
        '
        Me.txtDescr.Location = New System.Drawing.Point(99, 26)
        Me.txtDescr.Multiline = True
        Me.txtDescr.Name = "txtDescr"
        Me.txtDescr.Size = New System.Drawing.Size(245, 25)
        Me.txtDescr.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(45, 85)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Address:"
        '
        'updnAddress
        '
        Me.updnAddress.Location = New System.Drawing.Point(99, 83)
        Me.updnAddress.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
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
        Me.chkHide.Location = New System.Drawing.Point(33, 197)
        Me.chkHide.Name = "chkHide"
        Me.chkHide.Size = New System.Drawing.Size(48, 17)
        Me.chkHide.TabIndex = 22
        Me.chkHide.Text = "Hide"
        Me.chkHide.UseVisualStyleBackColor = True
        '
        'updnLoAlarm
        '
        Me.updnLoAlarm.Enabled = False
        Me.updnLoAlarm.Location = New System.Drawing.Point(111, 120)
        Me.updnLoAlarm.Maximum = New Decimal(New Integer() {4200, 0, 0, 0})
        Me.updnLoAlarm.Minimum = New Decimal(New Integer() {450, 0, 0, -2147483648})
        Me.updnLoAlarm.Name = "updnLoAlarm"
        Me.updnLoAlarm.Size = New System.Drawing.Size(54, 20)
        Me.updnLoAlarm.TabIndex = 26
        '
        'updnHiAlarm
        '
        Me.updnHiAlarm.Enabled = False
        Me.updnHiAlarm.Location = New System.Drawing.Point(111, 146)
        Me.updnHiAlarm.Maximum = New Decimal(New Integer() {4200, 0, 0, 0})
        Me.updnHiAlarm.Minimum = New Decimal(New Integer() {450, 0, 0, -2147483648})
        Me.updnHiAlarm.Name = "updnHiAlarm"
        Me.updnHiAlarm.Size = New System.Drawing.Size(54, 20)
        Me.updnHiAlarm.TabIndex = 27
        '
        'chkLoAlarm
        '
        Me.chkLoAlarm.AutoSize = True
        Me.chkLoAlarm.Location = New System.Drawing.Point(33, 121)
        Me.chkLoAlarm.Name = "chkLoAlarm"
        Me.chkLoAlarm.Size = New System.Drawing.Size(78, 17)
        Me.chkLoAlarm.TabIndex = 28
        Me.chkLoAlarm.Text = "Low Alarm:"
        Me.chkLoAlarm.UseVisualStyleBackColor = True
        '
        'chkHiAlarm
        '
        Me.chkHiAlarm.AutoSize = True
        Me.chkHiAlarm.Location = New System.Drawing.Point(32, 147)
        Me.chkHiAlarm.Name = "chkHiAlarm"
        Me.chkHiAlarm.Size = New System.Drawing.Size(80, 17)
        Me.chkHiAlarm.TabIndex = 29
        Me.chkHiAlarm.Text = "High Alarm:"
        Me.chkHiAlarm.UseVisualStyleBackColor = True
        '
        'btnDegC
        '
        Me.btnDegC.AutoSize = True
        Me.btnDegC.Location = New System.Drawing.Point(182, 134)
        Me.btnDegC.Name = "btnDegC"
        Me.btnDegC.Size = New System.Drawing.Size(36, 17)
        Me.btnDegC.TabIndex = 36
        Me.btnDegC.TabStop = True
        Me.btnDegC.Text = "°C"
        Me.btnDegC.UseVisualStyleBackColor = True
        '
        'btnDegF
        '
        Me.btnDegF.AutoSize = True
        Me.btnDegF.Location = New System.Drawing.Point(236, 134)
        Me.btnDegF.Name = "btnDegF"
        Me.btnDegF.Size = New System.Drawing.Size(35, 17)
        Me.btnDegF.TabIndex = 37
        Me.btnDegF.TabStop = True
        Me.btnDegF.Text = "°F"
        Me.btnDegF.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(179, 85)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 13)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "Display Timeout:"
        '
        'updnDTO
        '
        Me.updnDTO.Location = New System.Drawing.Point(270, 83)
        Me.updnDTO.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.updnDTO.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnDTO.Name = "updnDTO"
        Me.updnDTO.Size = New System.Drawing.Size(42, 20)
        Me.updnDTO.TabIndex = 39
        Me.updnDTO.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnDTO.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(315, 85)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 13)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "Sec."
        '
        'dlgConfigure
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(376, 249)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.updnDTO)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnDegF)
        Me.Controls.Add(Me.btnDegC)
        Me.Controls.Add(Me.chkHiAlarm)
        Me.Controls.Add(Me.chkLoAlarm)
        Me.Controls.Add(Me.updnHiAlarm)
        Me.Controls.Add(Me.updnLoAlarm)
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
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configure Channel"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.updnAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnLoAlarm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnHiAlarm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnDTO, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents updnLoAlarm As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnHiAlarm As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkLoAlarm As System.Windows.Forms.CheckBox
    Friend WithEvents chkHiAlarm As System.Windows.Forms.CheckBox
    Friend WithEvents btnDegC As System.Windows.Forms.RadioButton
    Friend WithEvents btnDegF As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents updnDTO As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label

End Class
End Namespace
