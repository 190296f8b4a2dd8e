Namespace TCCentral
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgUWPCConfig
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
        Me.lblSource = New System.Windows.Forms.Label
        Me.cboSource = New System.Windows.Forms.ComboBox
        Me.lblUnits = New System.Windows.Forms.Label
        Me.cboUnits = New System.Windows.Forms.ComboBox
        Me.chkCustomUnits = New System.Windows.Forms.CheckBox
        Me.txtCustomUnits = New System.Windows.Forms.TextBox
        Me.lblSL = New System.Windows.Forms.Label
        Me.updnSL = New System.Windows.Forms.NumericUpDown
        Me.lblSLUnits = New System.Windows.Forms.Label
        Me.lblSH = New System.Windows.Forms.Label
        Me.updnSH = New System.Windows.Forms.NumericUpDown
        Me.lblSHUnits = New System.Windows.Forms.Label
        Me.lblDPlaces = New System.Windows.Forms.Label
        Me.updnDPlaces = New System.Windows.Forms.NumericUpDown
        Me.grpXfer = New System.Windows.Forms.GroupBox
        Me.rbStandard = New System.Windows.Forms.RadioButton
        Me.rbScientific = New System.Windows.Forms.RadioButton
        Me.lblXferDPlaces = New System.Windows.Forms.Label
        Me.updnXferDPlaces = New System.Windows.Forms.NumericUpDown
        Me.lblXfer = New System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        CType(Me.updnSL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnSH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnDPlaces, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnXferDPlaces, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpXfer.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSource
        '
        Me.lblSource.AutoSize = True
        Me.lblSource.Location = New System.Drawing.Point(12, 15)
        Me.lblSource.Text = "Signal Source:"
        Me.lblSource.Name = "lblSource"
        '
        'cboSource
        '
        Me.cboSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSource.Location = New System.Drawing.Point(110, 12)
        Me.cboSource.Size = New System.Drawing.Size(210, 21)
        Me.cboSource.TabIndex = 0
        Me.cboSource.Name = "cboSource"
        Me.cboSource.Items.AddRange(New Object() {"V0 (0-1V)", "V1 (0-5V)", "V2 (0-10V)", "I3 (4-20mA)"})
        '
        'lblUnits
        '
        Me.lblUnits.AutoSize = True
        Me.lblUnits.Location = New System.Drawing.Point(12, 44)
        Me.lblUnits.Text = "Units:"
        Me.lblUnits.Name = "lblUnits"
        '
        'cboUnits
        '
        Me.cboUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnits.Location = New System.Drawing.Point(110, 41)
        Me.cboUnits.Size = New System.Drawing.Size(100, 21)
        Me.cboUnits.TabIndex = 1
        Me.cboUnits.Name = "cboUnits"
        Me.cboUnits.Items.AddRange(New Object() {"°F", "°C", "%RH", "PSI", "inH20", "inHg", "bar", "mb", "hPa", "pH", "FPM", "m/s", "V", "mA", "%"})
        '
        'chkCustomUnits
        '
        Me.chkCustomUnits.AutoSize = True
        Me.chkCustomUnits.Location = New System.Drawing.Point(12, 70)
        Me.chkCustomUnits.TabIndex = 2
        Me.chkCustomUnits.Text = "Custom Units:"
        Me.chkCustomUnits.UseVisualStyleBackColor = True
        Me.chkCustomUnits.Name = "chkCustomUnits"
        '
        'txtCustomUnits
        '
        Me.txtCustomUnits.Location = New System.Drawing.Point(110, 68)
        Me.txtCustomUnits.Size = New System.Drawing.Size(100, 20)
        Me.txtCustomUnits.TabIndex = 3
        Me.txtCustomUnits.Name = "txtCustomUnits"
        '
        'lblSL
        '
        Me.lblSL.AutoSize = True
        Me.lblSL.Location = New System.Drawing.Point(12, 100)
        Me.lblSL.Text = "Scale Low:"
        Me.lblSL.Name = "lblSL"
        '
        'updnSL
        '
        Me.updnSL.DecimalPlaces = 2
        Me.updnSL.Location = New System.Drawing.Point(110, 98)
        Me.updnSL.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.updnSL.Minimum = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.updnSL.Size = New System.Drawing.Size(100, 20)
        Me.updnSL.TabIndex = 4
        Me.updnSL.Name = "updnSL"
        '
        'lblSLUnits
        '
        Me.lblSLUnits.AutoSize = True
        Me.lblSLUnits.Location = New System.Drawing.Point(216, 100)
        Me.lblSLUnits.Name = "lblSLUnits"
        '
        'lblSH
        '
        Me.lblSH.AutoSize = True
        Me.lblSH.Location = New System.Drawing.Point(12, 126)
        Me.lblSH.Text = "Scale High:"
        Me.lblSH.Name = "lblSH"
        '
        'updnSH
        '
        Me.updnSH.DecimalPlaces = 2
        Me.updnSH.Location = New System.Drawing.Point(110, 124)
        Me.updnSH.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.updnSH.Minimum = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.updnSH.Size = New System.Drawing.Size(100, 20)
        Me.updnSH.TabIndex = 5
        Me.updnSH.Name = "updnSH"
        '
        'lblSHUnits
        '
        Me.lblSHUnits.AutoSize = True
        Me.lblSHUnits.Location = New System.Drawing.Point(216, 126)
        Me.lblSHUnits.Name = "lblSHUnits"
        '
        'lblDPlaces
        '
        Me.lblDPlaces.AutoSize = True
        Me.lblDPlaces.Location = New System.Drawing.Point(12, 152)
        Me.lblDPlaces.Text = "Decimal Places:"
        Me.lblDPlaces.Name = "lblDPlaces"
        '
        'updnDPlaces
        '
        Me.updnDPlaces.Location = New System.Drawing.Point(110, 150)
        Me.updnDPlaces.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.updnDPlaces.Size = New System.Drawing.Size(50, 20)
        Me.updnDPlaces.TabIndex = 6
        Me.updnDPlaces.Name = "updnDPlaces"
        '
        'grpXfer
        '
        Me.grpXfer.Location = New System.Drawing.Point(12, 178)
        Me.grpXfer.Size = New System.Drawing.Size(316, 80)
        Me.grpXfer.TabIndex = 7
        Me.grpXfer.TabStop = False
        Me.grpXfer.Text = "Transfer Function"
        Me.grpXfer.Name = "grpXfer"
        '
        'rbStandard
        '
        Me.rbStandard.AutoSize = True
        Me.rbStandard.Checked = True
        Me.rbStandard.Location = New System.Drawing.Point(8, 20)
        Me.rbStandard.TabIndex = 0
        Me.rbStandard.TabStop = True
        Me.rbStandard.Text = "Standard"
        Me.rbStandard.UseVisualStyleBackColor = True
        Me.rbStandard.Name = "rbStandard"
        '
        'rbScientific
        '
        Me.rbScientific.AutoSize = True
        Me.rbScientific.Location = New System.Drawing.Point(110, 20)
        Me.rbScientific.TabIndex = 1
        Me.rbScientific.Text = "Scientific"
        Me.rbScientific.UseVisualStyleBackColor = True
        Me.rbScientific.Name = "rbScientific"
        '
        'lblXferDPlaces
        '
        Me.lblXferDPlaces.AutoSize = True
        Me.lblXferDPlaces.Location = New System.Drawing.Point(216, 22)
        Me.lblXferDPlaces.Text = "Places:"
        Me.lblXferDPlaces.Name = "lblXferDPlaces"
        '
        'updnXferDPlaces
        '
        Me.updnXferDPlaces.Location = New System.Drawing.Point(264, 20)
        Me.updnXferDPlaces.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.updnXferDPlaces.Size = New System.Drawing.Size(44, 20)
        Me.updnXferDPlaces.TabIndex = 2
        Me.updnXferDPlaces.Name = "updnXferDPlaces"
        '
        'lblXfer
        '
        Me.lblXfer.AutoSize = True
        Me.lblXfer.Location = New System.Drawing.Point(8, 52)
        Me.lblXfer.Name = "lblXfer"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(182, 264)
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 8
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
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
        Me.grpXfer.Controls.Add(Me.rbStandard)
        Me.grpXfer.Controls.Add(Me.rbScientific)
        Me.grpXfer.Controls.Add(Me.lblXferDPlaces)
        Me.grpXfer.Controls.Add(Me.updnXferDPlaces)
        Me.grpXfer.Controls.Add(Me.lblXfer)
        '
        'dlgUWPCConfig
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(340, 302)
        Me.Controls.Add(Me.lblSource)
        Me.Controls.Add(Me.cboSource)
        Me.Controls.Add(Me.lblUnits)
        Me.Controls.Add(Me.cboUnits)
        Me.Controls.Add(Me.chkCustomUnits)
        Me.Controls.Add(Me.txtCustomUnits)
        Me.Controls.Add(Me.lblSL)
        Me.Controls.Add(Me.updnSL)
        Me.Controls.Add(Me.lblSLUnits)
        Me.Controls.Add(Me.lblSH)
        Me.Controls.Add(Me.updnSH)
        Me.Controls.Add(Me.lblSHUnits)
        Me.Controls.Add(Me.lblDPlaces)
        Me.Controls.Add(Me.updnDPlaces)
        Me.Controls.Add(Me.grpXfer)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgUWPCConfig"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Process Input"
        CType(Me.updnSL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnSH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnDPlaces, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnXferDPlaces, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpXfer.ResumeLayout(False)
        Me.grpXfer.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSource As System.Windows.Forms.Label
    Friend WithEvents cboSource As System.Windows.Forms.ComboBox
    Friend WithEvents lblUnits As System.Windows.Forms.Label
    Friend WithEvents cboUnits As System.Windows.Forms.ComboBox
    Friend WithEvents chkCustomUnits As System.Windows.Forms.CheckBox
    Friend WithEvents txtCustomUnits As System.Windows.Forms.TextBox
    Friend WithEvents lblSL As System.Windows.Forms.Label
    Friend WithEvents updnSL As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSLUnits As System.Windows.Forms.Label
    Friend WithEvents lblSH As System.Windows.Forms.Label
    Friend WithEvents updnSH As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSHUnits As System.Windows.Forms.Label
    Friend WithEvents lblDPlaces As System.Windows.Forms.Label
    Friend WithEvents updnDPlaces As System.Windows.Forms.NumericUpDown
    Friend WithEvents grpXfer As System.Windows.Forms.GroupBox
    Friend WithEvents rbStandard As System.Windows.Forms.RadioButton
    Friend WithEvents rbScientific As System.Windows.Forms.RadioButton
    Friend WithEvents lblXferDPlaces As System.Windows.Forms.Label
    Friend WithEvents updnXferDPlaces As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblXfer As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class
End Namespace
