Namespace TCCentral
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TC_Control
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.lblTCType = New System.Windows.Forms.Label
        Me.lblProcL = New System.Windows.Forms.Label
        Me.lblProcess = New System.Windows.Forms.Label
        Me.lblAmbL = New System.Windows.Forms.Label
        Me.lblAddrL = New System.Windows.Forms.Label
        Me.lblAmbient = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.pgbSignal = New System.Windows.Forms.ProgressBar
        Me.lblSignalL = New System.Windows.Forms.Label
        Me.lblAddress = New System.Windows.Forms.Label
        Me.lblBatteryL = New System.Windows.Forms.Label
        Me.lblSigPercent = New System.Windows.Forms.Label
        Me.tmrBlinkProc = New System.Windows.Forms.Timer(Me.components)
        Me.lblRXL = New System.Windows.Forms.Label
        Me.pnlRx = New System.Windows.Forms.Panel
        Me.tmrBlinkRx = New System.Windows.Forms.Timer(Me.components)
        Me.tmrBlinkAmb = New System.Windows.Forms.Timer(Me.components)
        Me.lblDPL = New System.Windows.Forms.Label
        Me.lblDP = New System.Windows.Forms.Label
        Me.lblBatteryWeak = New System.Windows.Forms.Label
        Me.btnConfigure = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblTCType
        '
        Me.lblTCType.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTCType.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTCType.Location = New System.Drawing.Point(0, 0)
        Me.lblTCType.Name = "lblTCType"
        Me.lblTCType.Size = New System.Drawing.Size(39, 39)
        Me.lblTCType.TabIndex = 0
        Me.lblTCType.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblProcL
        '
        Me.lblProcL.AutoSize = True
        Me.lblProcL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcL.Location = New System.Drawing.Point(12, 67)
        Me.lblProcL.Name = "lblProcL"
        Me.lblProcL.Size = New System.Drawing.Size(61, 16)
        Me.lblProcL.TabIndex = 1
        Me.lblProcL.Text = "Process:"
        '
        'lblProcess
        '
        Me.lblProcess.BackColor = System.Drawing.Color.White
        Me.lblProcess.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblProcess.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcess.Location = New System.Drawing.Point(15, 83)
        Me.lblProcess.Name = "lblProcess"
        Me.lblProcess.Size = New System.Drawing.Size(185, 28)
        Me.lblProcess.TabIndex = 2
        Me.lblProcess.Text = "0000 °F"
        Me.lblProcess.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAmbL
        '
        Me.lblAmbL.AutoSize = True
        Me.lblAmbL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAmbL.Location = New System.Drawing.Point(12, 112)
        Me.lblAmbL.Name = "lblAmbL"
        Me.lblAmbL.Size = New System.Drawing.Size(60, 16)
        Me.lblAmbL.TabIndex = 3
        Me.lblAmbL.Text = "Ambient:"
        '
        'lblAddrL
        '
        Me.lblAddrL.AutoSize = True
        Me.lblAddrL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddrL.Location = New System.Drawing.Point(6, 42)
        Me.lblAddrL.Name = "lblAddrL"
        Me.lblAddrL.Size = New System.Drawing.Size(62, 16)
        Me.lblAddrL.TabIndex = 5
        Me.lblAddrL.Text = "Address:"
        '
        'lblAmbient
        '
        Me.lblAmbient.BackColor = System.Drawing.SystemColors.Control
        Me.lblAmbient.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAmbient.Location = New System.Drawing.Point(75, 111)
        Me.lblAmbient.Name = "lblAmbient"
        Me.lblAmbient.Size = New System.Drawing.Size(57, 19)
        Me.lblAmbient.TabIndex = 6
        Me.lblAmbient.Text = "000 °F"
        Me.lblAmbient.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblName
        '
        Me.lblName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.Location = New System.Drawing.Point(45, 0)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(152, 39)
        Me.lblName.TabIndex = 7
        '
        'pgbSignal
        '
        Me.pgbSignal.BackColor = System.Drawing.Color.Silver
        Me.pgbSignal.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.pgbSignal.Location = New System.Drawing.Point(70, 178)
        Me.pgbSignal.Name = "pgbSignal"
        Me.pgbSignal.Size = New System.Drawing.Size(97, 12)
        Me.pgbSignal.TabIndex = 8
        '
        'lblSignalL
        '
        Me.lblSignalL.AutoSize = True
        Me.lblSignalL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSignalL.Location = New System.Drawing.Point(11, 176)
        Me.lblSignalL.Name = "lblSignalL"
        Me.lblSignalL.Size = New System.Drawing.Size(49, 16)
        Me.lblSignalL.TabIndex = 9
        Me.lblSignalL.Text = "Signal:"
        '
        'lblAddress
        '
        Me.lblAddress.AutoSize = True
        Me.lblAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddress.Location = New System.Drawing.Point(69, 44)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(14, 13)
        Me.lblAddress.TabIndex = 10
        Me.lblAddress.Text = "0"
        '
        'lblBatteryL
        '
        Me.lblBatteryL.AutoSize = True
        Me.lblBatteryL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBatteryL.Location = New System.Drawing.Point(11, 192)
        Me.lblBatteryL.Name = "lblBatteryL"
        Me.lblBatteryL.Size = New System.Drawing.Size(53, 16)
        Me.lblBatteryL.TabIndex = 12
        Me.lblBatteryL.Text = "Battery:"
        '
        'lblSigPercent
        '
        Me.lblSigPercent.AutoSize = True
        Me.lblSigPercent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSigPercent.Location = New System.Drawing.Point(173, 176)
        Me.lblSigPercent.Name = "lblSigPercent"
        Me.lblSigPercent.Size = New System.Drawing.Size(27, 16)
        Me.lblSigPercent.TabIndex = 15
        Me.lblSigPercent.Text = "0%"
        '
        'tmrBlinkProc
        '
        Me.tmrBlinkProc.Interval = 250
        '
        'lblRXL
        '
        Me.lblRXL.AutoSize = True
        Me.lblRXL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRXL.Location = New System.Drawing.Point(157, 156)
        Me.lblRXL.Name = "lblRXL"
        Me.lblRXL.Size = New System.Drawing.Size(27, 16)
        Me.lblRXL.TabIndex = 18
        Me.lblRXL.Text = "Rx:"
        '
        'pnlRx
        '
        Me.pnlRx.BackColor = System.Drawing.SystemColors.Control
        Me.pnlRx.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlRx.Location = New System.Drawing.Point(185, 158)
        Me.pnlRx.Name = "pnlRx"
        Me.pnlRx.Size = New System.Drawing.Size(15, 15)
        Me.pnlRx.TabIndex = 19
        '
        'tmrBlinkRx
        '
        '
        'tmrBlinkAmb
        '
        Me.tmrBlinkAmb.Interval = 250
        '
        'lblDPL
        '
        Me.lblDPL.AutoSize = True
        Me.lblDPL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDPL.Location = New System.Drawing.Point(12, 133)
        Me.lblDPL.Name = "lblDPL"
        Me.lblDPL.Size = New System.Drawing.Size(67, 16)
        Me.lblDPL.TabIndex = 21
        Me.lblDPL.Text = "Dewpoint:"
        Me.lblDPL.Visible = False
        '
        'lblDP
        '
        Me.lblDP.BackColor = System.Drawing.SystemColors.Control
        Me.lblDP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDP.Location = New System.Drawing.Point(75, 133)
        Me.lblDP.Name = "lblDP"
        Me.lblDP.Size = New System.Drawing.Size(57, 16)
        Me.lblDP.TabIndex = 22
        Me.lblDP.Text = "000 °F"
        Me.lblDP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblDP.Visible = False
        '
        'lblBatteryWeak
        '
        Me.lblBatteryWeak.AutoSize = True
        Me.lblBatteryWeak.ForeColor = System.Drawing.Color.Black
        Me.lblBatteryWeak.Location = New System.Drawing.Point(72, 194)
        Me.lblBatteryWeak.Name = "lblBatteryWeak"
        Me.lblBatteryWeak.Size = New System.Drawing.Size(47, 13)
        Me.lblBatteryWeak.TabIndex = 23
        Me.lblBatteryWeak.Text = "Uknown"
        Me.lblBatteryWeak.Visible = False
        '
        'btnConfigure
        '
        Me.btnConfigure.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfigure.Location = New System.Drawing.Point(14, 152)
        Me.btnConfigure.Name = "btnConfigure"
        Me.btnConfigure.Size = New System.Drawing.Size(83, 21)
        Me.btnConfigure.TabIndex = 24
        Me.btnConfigure.Text = "Options"
        Me.btnConfigure.UseVisualStyleBackColor = True
        '
        'TC_Control
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.btnConfigure)
        Me.Controls.Add(Me.lblBatteryWeak)
        Me.Controls.Add(Me.lblDP)
        Me.Controls.Add(Me.lblDPL)
        Me.Controls.Add(Me.pnlRx)
        Me.Controls.Add(Me.lblRXL)
        Me.Controls.Add(Me.lblSigPercent)
        Me.Controls.Add(Me.lblBatteryL)
        Me.Controls.Add(Me.lblAddress)
        Me.Controls.Add(Me.lblSignalL)
        Me.Controls.Add(Me.pgbSignal)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblAmbient)
        Me.Controls.Add(Me.lblAddrL)
        Me.Controls.Add(Me.lblAmbL)
        Me.Controls.Add(Me.lblProcess)
        Me.Controls.Add(Me.lblProcL)
        Me.Controls.Add(Me.lblTCType)
        Me.Name = "TC_Control"
        Me.Size = New System.Drawing.Size(216, 216)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTCType As System.Windows.Forms.Label
    Friend WithEvents lblProcL As System.Windows.Forms.Label
    Friend WithEvents lblProcess As System.Windows.Forms.Label
    Friend WithEvents lblAmbL As System.Windows.Forms.Label
    Friend WithEvents lblAddrL As System.Windows.Forms.Label
    Friend WithEvents lblAmbient As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents pgbSignal As System.Windows.Forms.ProgressBar
    Friend WithEvents lblSignalL As System.Windows.Forms.Label
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents lblBatteryL As System.Windows.Forms.Label
    Friend WithEvents lblSigPercent As System.Windows.Forms.Label
    Friend WithEvents tmrBlinkProc As System.Windows.Forms.Timer
    Friend WithEvents lblRXL As System.Windows.Forms.Label
    Friend WithEvents pnlRx As System.Windows.Forms.Panel
    Friend WithEvents tmrBlinkRx As System.Windows.Forms.Timer
    Friend WithEvents tmrBlinkAmb As System.Windows.Forms.Timer
    Friend WithEvents lblDPL As System.Windows.Forms.Label
    Friend WithEvents lblDP As System.Windows.Forms.Label
    Friend WithEvents lblBatteryWeak As System.Windows.Forms.Label
    Friend WithEvents btnConfigure As System.Windows.Forms.Button

End Class
End Namespace
