Namespace TCCentral
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgStartLog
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgStartLog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtColor = New System.Windows.Forms.TextBox
        Me.btnColor = New System.Windows.Forms.Button
        Me.lstChannel = New System.Windows.Forms.CheckedListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboInterval = New System.Windows.Forms.ComboBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.btnContinue = New System.Windows.Forms.RadioButton
        Me.btnStop = New System.Windows.Forms.RadioButton
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.lblSeconds = New System.Windows.Forms.Label
        Me.lblMinutes = New System.Windows.Forms.Label
        Me.lblHours = New System.Windows.Forms.Label
        Me.lblDays = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.chkAmbient = New System.Windows.Forms.CheckBox
        Me.txtAmbColor = New System.Windows.Forms.TextBox
        Me.btnAmbColor = New System.Windows.Forms.Button
        Me.lblProcUnits = New System.Windows.Forms.Label
        Me.cboProcUnits = New System.Windows.Forms.ComboBox
        Me.lblAmbUnits = New System.Windows.Forms.Label
        Me.cboAmbUnits = New System.Windows.Forms.ComboBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.cboDataPoints = New System.Windows.Forms.ComboBox
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.txtFileName = New System.Windows.Forms.TextBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.chkAutoSave = New System.Windows.Forms.CheckBox
        Me.updnAutoSave = New System.Windows.Forms.NumericUpDown
        Me.lblAutoSave = New System.Windows.Forms.Label
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.updnAutoSave, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(277, 441)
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
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtColor)
        Me.GroupBox1.Controls.Add(Me.btnColor)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 224)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(129, 84)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Line Color"
        '
        'txtColor
        '
        Me.txtColor.Location = New System.Drawing.Point(6, 19)
        Me.txtColor.Name = "txtColor"
        Me.txtColor.Size = New System.Drawing.Size(117, 20)
        Me.txtColor.TabIndex = 4
        '
        'btnColor
        '
        Me.btnColor.Location = New System.Drawing.Point(29, 50)
        Me.btnColor.Name = "btnColor"
        Me.btnColor.Size = New System.Drawing.Size(72, 23)
        Me.btnColor.TabIndex = 3
        Me.btnColor.Text = "Change..."
        Me.btnColor.UseVisualStyleBackColor = True
        '
        'lstChannel
        '
        Me.lstChannel.FormattingEnabled = True
        Me.lstChannel.Items.AddRange(New Object() {"Channel 1", "Channel 2", "Channel 3", "Channel 4", "Channel 5", "Channel 6", "Channel 7", "Channel 8", "Channel 9", "Channel 10", "Channel 11", "Channel 12"})
        Me.lstChannel.Location = New System.Drawing.Point(15, 34)
        Me.lstChannel.Name = "lstChannel"
        Me.lstChannel.Size = New System.Drawing.Size(129, 184)
        Me.lstChannel.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(127, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Select Channels to Chart:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.cboInterval)
        Me.GroupBox2.Location = New System.Drawing.Point(163, 18)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(256, 83)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Interval"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Time/Sample:"
        '
        'cboInterval
        '
        Me.cboInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInterval.FormattingEnabled = True
        Me.cboInterval.Items.AddRange(New Object() {"1 Second", "5 Seconds", "10 Seconds", "15 Seconds", "30 Seconds", "1 Minute", "5 Minutes", "10 Minutes", "15 Minutes", "30 Minutes", "1 Hour"})
        Me.cboInterval.Location = New System.Drawing.Point(85, 38)
        Me.cboInterval.Name = "cboInterval"
        Me.cboInterval.Size = New System.Drawing.Size(119, 21)
        Me.cboInterval.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnContinue)
        Me.GroupBox3.Controls.Add(Me.btnStop)
        Me.GroupBox3.Controls.Add(Me.TableLayoutPanel2)
        Me.GroupBox3.Location = New System.Drawing.Point(163, 107)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(255, 139)
        Me.GroupBox3.TabIndex = 11
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Total Logging/Plotting Time Period"
        '
        'btnContinue
        '
        Me.btnContinue.AutoSize = True
        Me.btnContinue.Location = New System.Drawing.Point(9, 116)
        Me.btnContinue.Name = "btnContinue"
        Me.btnContinue.Size = New System.Drawing.Size(150, 17)
        Me.btnContinue.TabIndex = 9
        Me.btnContinue.Text = "Continuous Real Time Plot"
        Me.ToolTip1.SetToolTip(Me.btnContinue, "Session continues after 1000 data points, but shifts " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "out the oldest data point for each new point a" & _
                "dded" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "in a scrolling time window fassion.")
        Me.btnContinue.UseVisualStyleBackColor = True
        '
        'btnStop
        '
        Me.btnStop.AutoSize = True
        Me.btnStop.Checked = True
        Me.btnStop.Location = New System.Drawing.Point(9, 94)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(168, 17)
        Me.btnStop.TabIndex = 8
        Me.btnStop.TabStop = True
        Me.btnStop.Text = "Stop After Period Has Elapsed"
        Me.ToolTip1.SetToolTip(Me.btnStop, "Session ends after 1000 data points." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This corresponds t" & _
                "o the total logging/plotting" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "time period shown ab" & _
                "ove.")
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Outset
        Me.TableLayoutPanel2.ColumnCount = 4
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 21.0084!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 22.68908!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 26.47059!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 29.41176!))
        Me.TableLayoutPanel2.Controls.Add(Me.lblSeconds, 3, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lblMinutes, 2, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lblHours, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lblDays, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label6, 3, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label5, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label4, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label3, 0, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(9, 28)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(240, 46)
        Me.TableLayoutPanel2.TabIndex = 7
        '
        'lblSeconds
        '
        Me.lblSeconds.AutoSize = True
        Me.lblSeconds.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSeconds.Location = New System.Drawing.Point(172, 24)
        Me.lblSeconds.Name = "lblSeconds"
        Me.lblSeconds.Size = New System.Drawing.Size(63, 20)
        Me.lblSeconds.TabIndex = 7
        Me.lblSeconds.Text = "0"
        Me.lblSeconds.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMinutes
        '
        Me.lblMinutes.AutoSize = True
        Me.lblMinutes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMinutes.Location = New System.Drawing.Point(109, 24)
        Me.lblMinutes.Name = "lblMinutes"
        Me.lblMinutes.Size = New System.Drawing.Size(55, 20)
        Me.lblMinutes.TabIndex = 6
        Me.lblMinutes.Text = "0"
        Me.lblMinutes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHours
        '
        Me.lblHours.AutoSize = True
        Me.lblHours.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHours.Location = New System.Drawing.Point(55, 24)
        Me.lblHours.Name = "lblHours"
        Me.lblHours.Size = New System.Drawing.Size(46, 20)
        Me.lblHours.TabIndex = 5
        Me.lblHours.Text = "0"
        Me.lblHours.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDays
        '
        Me.lblDays.AutoSize = True
        Me.lblDays.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDays.Location = New System.Drawing.Point(5, 24)
        Me.lblDays.Name = "lblDays"
        Me.lblDays.Size = New System.Drawing.Size(42, 20)
        Me.lblDays.TabIndex = 4
        Me.lblDays.Text = "0"
        Me.lblDays.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(172, 2)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(63, 20)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Seconds:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(109, 2)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(55, 20)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Minutes:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(55, 2)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 20)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Hours:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(5, 2)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 20)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Days:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 10000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkAmbient)
        Me.GroupBox4.Controls.Add(Me.txtAmbColor)
        Me.GroupBox4.Controls.Add(Me.btnAmbColor)
        Me.GroupBox4.Controls.Add(Me.lblProcUnits)
        Me.GroupBox4.Controls.Add(Me.cboProcUnits)
        Me.GroupBox4.Controls.Add(Me.lblAmbUnits)
        Me.GroupBox4.Controls.Add(Me.cboAmbUnits)
        Me.GroupBox4.Location = New System.Drawing.Point(163, 252)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(256, 105)
        Me.GroupBox4.TabIndex = 12
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Selected Channel"
        '
        'chkAmbient
        '
        Me.chkAmbient.AutoSize = True
        Me.chkAmbient.Location = New System.Drawing.Point(9, 19)
        Me.chkAmbient.Name = "chkAmbient"
        Me.chkAmbient.TabIndex = 0
        Me.chkAmbient.Text = "Plot Ambient"
        Me.chkAmbient.UseVisualStyleBackColor = True
        '
        'txtAmbColor
        '
        Me.txtAmbColor.Location = New System.Drawing.Point(110, 17)
        Me.txtAmbColor.Name = "txtAmbColor"
        Me.txtAmbColor.Size = New System.Drawing.Size(60, 20)
        Me.txtAmbColor.TabIndex = 1
        '
        'btnAmbColor
        '
        Me.btnAmbColor.Location = New System.Drawing.Point(176, 15)
        Me.btnAmbColor.Name = "btnAmbColor"
        Me.btnAmbColor.Size = New System.Drawing.Size(72, 23)
        Me.btnAmbColor.TabIndex = 2
        Me.btnAmbColor.Text = "Ambient..."
        Me.btnAmbColor.UseVisualStyleBackColor = True
        '
        'lblProcUnits
        '
        Me.lblProcUnits.AutoSize = True
        Me.lblProcUnits.Location = New System.Drawing.Point(6, 50)
        Me.lblProcUnits.Name = "lblProcUnits"
        Me.lblProcUnits.Text = "Logging Process:"
        '
        'cboProcUnits
        '
        Me.cboProcUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProcUnits.Location = New System.Drawing.Point(110, 47)
        Me.cboProcUnits.Name = "cboProcUnits"
        Me.cboProcUnits.Size = New System.Drawing.Size(138, 21)
        Me.cboProcUnits.TabIndex = 3
        '
        'lblAmbUnits
        '
        Me.lblAmbUnits.AutoSize = True
        Me.lblAmbUnits.Location = New System.Drawing.Point(6, 77)
        Me.lblAmbUnits.Name = "lblAmbUnits"
        Me.lblAmbUnits.Text = "Logging Ambient:"
        '
        'cboAmbUnits
        '
        Me.cboAmbUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAmbUnits.Location = New System.Drawing.Point(110, 74)
        Me.cboAmbUnits.Name = "cboAmbUnits"
        Me.cboAmbUnits.Size = New System.Drawing.Size(138, 21)
        Me.cboAmbUnits.TabIndex = 4
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cboDataPoints)
        Me.GroupBox5.Location = New System.Drawing.Point(15, 314)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(129, 43)
        Me.GroupBox5.TabIndex = 13
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Number of Points"
        '
        'cboDataPoints
        '
        Me.cboDataPoints.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDataPoints.Items.AddRange(New Object() {"100", "500", "1000", "5000", "10000"})
        Me.cboDataPoints.Location = New System.Drawing.Point(6, 16)
        Me.cboDataPoints.Name = "cboDataPoints"
        Me.cboDataPoints.Size = New System.Drawing.Size(117, 21)
        Me.cboDataPoints.TabIndex = 0
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.txtFileName)
        Me.GroupBox6.Controls.Add(Me.btnBrowse)
        Me.GroupBox6.Controls.Add(Me.chkAutoSave)
        Me.GroupBox6.Controls.Add(Me.updnAutoSave)
        Me.GroupBox6.Controls.Add(Me.lblAutoSave)
        Me.GroupBox6.Location = New System.Drawing.Point(15, 363)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(404, 72)
        Me.GroupBox6.TabIndex = 14
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Data File"
        '
        'txtFileName
        '
        Me.txtFileName.Location = New System.Drawing.Point(6, 19)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(350, 20)
        Me.txtFileName.TabIndex = 0
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(362, 17)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(36, 23)
        Me.btnBrowse.TabIndex = 1
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'chkAutoSave
        '
        Me.chkAutoSave.AutoSize = True
        Me.chkAutoSave.Location = New System.Drawing.Point(6, 46)
        Me.chkAutoSave.Name = "chkAutoSave"
        Me.chkAutoSave.TabIndex = 2
        Me.chkAutoSave.Text = "Auto Save every"
        Me.chkAutoSave.UseVisualStyleBackColor = True
        '
        'updnAutoSave
        '
        Me.updnAutoSave.Location = New System.Drawing.Point(115, 45)
        Me.updnAutoSave.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.updnAutoSave.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnAutoSave.Name = "updnAutoSave"
        Me.updnAutoSave.Size = New System.Drawing.Size(60, 20)
        Me.updnAutoSave.TabIndex = 3
        Me.updnAutoSave.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblAutoSave
        '
        Me.lblAutoSave.AutoSize = True
        Me.lblAutoSave.Location = New System.Drawing.Point(181, 47)
        Me.lblAutoSave.Name = "lblAutoSave"
        Me.lblAutoSave.Text = "data points"
        '
        'dlgStartLog
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(435, 476)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lstChannel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgStartLog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Start Data Logging/Plotting"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.updnAutoSave, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtColor As System.Windows.Forms.TextBox
    Friend WithEvents btnColor As System.Windows.Forms.Button
    Friend WithEvents lstChannel As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cboInterval As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblSeconds As System.Windows.Forms.Label
    Friend WithEvents lblMinutes As System.Windows.Forms.Label
    Friend WithEvents lblHours As System.Windows.Forms.Label
    Friend WithEvents lblDays As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnContinue As System.Windows.Forms.RadioButton
    Friend WithEvents btnStop As System.Windows.Forms.RadioButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents chkAmbient As System.Windows.Forms.CheckBox
    Friend WithEvents txtAmbColor As System.Windows.Forms.TextBox
    Friend WithEvents btnAmbColor As System.Windows.Forms.Button
    Friend WithEvents lblProcUnits As System.Windows.Forms.Label
    Friend WithEvents cboProcUnits As System.Windows.Forms.ComboBox
    Friend WithEvents lblAmbUnits As System.Windows.Forms.Label
    Friend WithEvents cboAmbUnits As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents cboDataPoints As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents chkAutoSave As System.Windows.Forms.CheckBox
    Friend WithEvents updnAutoSave As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAutoSave As System.Windows.Forms.Label

End Class
End Namespace
