Namespace TCCentral
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgConfigureChart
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgConfigureChart))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.grpLeftAxis = New System.Windows.Forms.GroupBox
        Me.txtLeftAxisTitle = New System.Windows.Forms.TextBox
        Me.lblLeftAxisTitleL = New System.Windows.Forms.Label
        Me.lblLeftAxisMinL = New System.Windows.Forms.Label
        Me.lblLeftAxisMaxL = New System.Windows.Forms.Label
        Me.txtLeftAxisMin = New System.Windows.Forms.TextBox
        Me.txtLeftAxisMax = New System.Windows.Forms.TextBox
        Me.grpRightAxis = New System.Windows.Forms.GroupBox
        Me.txtRightAxisTitle = New System.Windows.Forms.TextBox
        Me.lblRightAxisTitleL = New System.Windows.Forms.Label
        Me.lblRightAxisMinL = New System.Windows.Forms.Label
        Me.lblRightAxisMaxL = New System.Windows.Forms.Label
        Me.txtRightAxisMin = New System.Windows.Forms.TextBox
        Me.txtRightAxisMax = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtChartTitle = New System.Windows.Forms.TextBox
        Me.TableLayoutPanel1.SuspendLayout()
        Me.grpLeftAxis.SuspendLayout()
        Me.grpRightAxis.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(339, 144)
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
        'grpLeftAxis
        '
        Me.grpLeftAxis.Controls.Add(Me.txtLeftAxisTitle)
        Me.grpLeftAxis.Controls.Add(Me.lblLeftAxisTitleL)
        Me.grpLeftAxis.Controls.Add(Me.lblLeftAxisMinL)
        Me.grpLeftAxis.Controls.Add(Me.lblLeftAxisMaxL)
        Me.grpLeftAxis.Controls.Add(Me.txtLeftAxisMin)
        Me.grpLeftAxis.Controls.Add(Me.txtLeftAxisMax)
        Me.grpLeftAxis.Location = New System.Drawing.Point(12, 12)
        Me.grpLeftAxis.Name = "grpLeftAxis"
        Me.grpLeftAxis.Size = New System.Drawing.Size(223, 125)
        Me.grpLeftAxis.TabIndex = 1
        Me.grpLeftAxis.TabStop = False
        Me.grpLeftAxis.Text = "Left Y Axis"
        '
        'txtLeftAxisTitle
        '
        Me.txtLeftAxisTitle.Location = New System.Drawing.Point(63, 85)
        Me.txtLeftAxisTitle.Name = "txtLeftAxisTitle"
        Me.txtLeftAxisTitle.Size = New System.Drawing.Size(153, 20)
        Me.txtLeftAxisTitle.TabIndex = 4
        '
        'lblLeftAxisTitleL
        '
        Me.lblLeftAxisTitleL.Location = New System.Drawing.Point(6, 85)
        Me.lblLeftAxisTitleL.Name = "lblLeftAxisTitleL"
        Me.lblLeftAxisTitleL.Size = New System.Drawing.Size(53, 19)
        Me.lblLeftAxisTitleL.TabIndex = 1
        Me.lblLeftAxisTitleL.Text = "Axis Title:"
        Me.lblLeftAxisTitleL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLeftAxisMinL
        '
        Me.lblLeftAxisMinL.Location = New System.Drawing.Point(6, 54)
        Me.lblLeftAxisMinL.Name = "lblLeftAxisMinL"
        Me.lblLeftAxisMinL.Size = New System.Drawing.Size(51, 17)
        Me.lblLeftAxisMinL.TabIndex = 1
        Me.lblLeftAxisMinL.Text = "Min:"
        Me.lblLeftAxisMinL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLeftAxisMaxL
        '
        Me.lblLeftAxisMaxL.Location = New System.Drawing.Point(6, 28)
        Me.lblLeftAxisMaxL.Name = "lblLeftAxisMaxL"
        Me.lblLeftAxisMaxL.Size = New System.Drawing.Size(51, 17)
        Me.lblLeftAxisMaxL.TabIndex = 1
        Me.lblLeftAxisMaxL.Text = "Max:"
        Me.lblLeftAxisMaxL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtLeftAxisMin
        '
        Me.txtLeftAxisMin.Location = New System.Drawing.Point(63, 53)
        Me.txtLeftAxisMin.Name = "txtLeftAxisMin"
        Me.txtLeftAxisMin.Size = New System.Drawing.Size(74, 20)
        Me.txtLeftAxisMin.TabIndex = 0
        '
        'txtLeftAxisMax
        '
        Me.txtLeftAxisMax.Location = New System.Drawing.Point(63, 27)
        Me.txtLeftAxisMax.Name = "txtLeftAxisMax"
        Me.txtLeftAxisMax.Size = New System.Drawing.Size(74, 20)
        Me.txtLeftAxisMax.TabIndex = 0
        '
        'grpRightAxis
        '
        Me.grpRightAxis.Controls.Add(Me.txtRightAxisTitle)
        Me.grpRightAxis.Controls.Add(Me.lblRightAxisTitleL)
        Me.grpRightAxis.Controls.Add(Me.lblRightAxisMinL)
        Me.grpRightAxis.Controls.Add(Me.lblRightAxisMaxL)
        Me.grpRightAxis.Controls.Add(Me.txtRightAxisMin)
        Me.grpRightAxis.Controls.Add(Me.txtRightAxisMax)
        Me.grpRightAxis.Location = New System.Drawing.Point(261, 12)
        Me.grpRightAxis.Name = "grpRightAxis"
        Me.grpRightAxis.Size = New System.Drawing.Size(223, 125)
        Me.grpRightAxis.TabIndex = 1
        Me.grpRightAxis.TabStop = False
        Me.grpRightAxis.Text = "Right Y Axis"
        '
        'txtRightAxisTitle
        '
        Me.txtRightAxisTitle.Location = New System.Drawing.Point(63, 85)
        Me.txtRightAxisTitle.Name = "txtRightAxisTitle"
        Me.txtRightAxisTitle.Size = New System.Drawing.Size(153, 20)
        Me.txtRightAxisTitle.TabIndex = 4
        '
        'lblRightAxisTitleL
        '
        Me.lblRightAxisTitleL.Location = New System.Drawing.Point(6, 85)
        Me.lblRightAxisTitleL.Name = "lblRightAxisTitleL"
        Me.lblRightAxisTitleL.Size = New System.Drawing.Size(53, 19)
        Me.lblRightAxisTitleL.TabIndex = 1
        Me.lblRightAxisTitleL.Text = "Axis Title:"
        Me.lblRightAxisTitleL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRightAxisMinL
        '
        Me.lblRightAxisMinL.Location = New System.Drawing.Point(6, 54)
        Me.lblRightAxisMinL.Name = "lblRightAxisMinL"
        Me.lblRightAxisMinL.Size = New System.Drawing.Size(51, 17)
        Me.lblRightAxisMinL.TabIndex = 1
        Me.lblRightAxisMinL.Text = "Min:"
        Me.lblRightAxisMinL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRightAxisMaxL
        '
        Me.lblRightAxisMaxL.Location = New System.Drawing.Point(6, 28)
        Me.lblRightAxisMaxL.Name = "lblRightAxisMaxL"
        Me.lblRightAxisMaxL.Size = New System.Drawing.Size(51, 17)
        Me.lblRightAxisMaxL.TabIndex = 1
        Me.lblRightAxisMaxL.Text = "Max:"
        Me.lblRightAxisMaxL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRightAxisMin
        '
        Me.txtRightAxisMin.Location = New System.Drawing.Point(63, 53)
        Me.txtRightAxisMin.Name = "txtRightAxisMin"
        Me.txtRightAxisMin.Size = New System.Drawing.Size(74, 20)
        Me.txtRightAxisMin.TabIndex = 0
        '
        'txtRightAxisMax
        '
        Me.txtRightAxisMax.Location = New System.Drawing.Point(63, 27)
        Me.txtRightAxisMax.Name = "txtRightAxisMax"
        Me.txtRightAxisMax.Size = New System.Drawing.Size(74, 20)
        Me.txtRightAxisMax.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(-9, 148)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 18)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Chart Title:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtChartTitle
        '
        Me.txtChartTitle.Location = New System.Drawing.Point(75, 148)
        Me.txtChartTitle.Name = "txtChartTitle"
        Me.txtChartTitle.Size = New System.Drawing.Size(153, 20)
        Me.txtChartTitle.TabIndex = 4
        '
        'dlgConfigureChart
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(497, 185)
        Me.Controls.Add(Me.txtChartTitle)
        Me.Controls.Add(Me.grpRightAxis)
        Me.Controls.Add(Me.grpLeftAxis)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgConfigureChart"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configure Chart"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.grpLeftAxis.ResumeLayout(False)
        Me.grpLeftAxis.PerformLayout()
        Me.grpRightAxis.ResumeLayout(False)
        Me.grpRightAxis.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents grpLeftAxis As System.Windows.Forms.GroupBox
    Friend WithEvents lblLeftAxisMinL As System.Windows.Forms.Label
    Friend WithEvents lblLeftAxisMaxL As System.Windows.Forms.Label
    Friend WithEvents txtLeftAxisMin As System.Windows.Forms.TextBox
    Friend WithEvents txtLeftAxisMax As System.Windows.Forms.TextBox
    Friend WithEvents txtLeftAxisTitle As System.Windows.Forms.TextBox
    Friend WithEvents lblLeftAxisTitleL As System.Windows.Forms.Label
    Friend WithEvents grpRightAxis As System.Windows.Forms.GroupBox
    Friend WithEvents txtRightAxisTitle As System.Windows.Forms.TextBox
    Friend WithEvents lblRightAxisTitleL As System.Windows.Forms.Label
    Friend WithEvents lblRightAxisMinL As System.Windows.Forms.Label
    Friend WithEvents lblRightAxisMaxL As System.Windows.Forms.Label
    Friend WithEvents txtRightAxisMin As System.Windows.Forms.TextBox
    Friend WithEvents txtRightAxisMax As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtChartTitle As System.Windows.Forms.TextBox

End Class
End Namespace
