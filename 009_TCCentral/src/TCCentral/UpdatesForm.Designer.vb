Namespace TCCentral
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UpdatesForm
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
        Me._uxRunningVersion = New System.Windows.Forms.Label
        Me._uxStatus = New System.Windows.Forms.Label
        Me._uxDownloadButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        '_uxRunningVersion
        '
        Me._uxRunningVersion.AutoSize = True
        Me._uxRunningVersion.Location = New System.Drawing.Point(13, 13)
        Me._uxRunningVersion.Name = "_uxRunningVersion"
        Me._uxRunningVersion.Size = New System.Drawing.Size(39, 13)
        Me._uxRunningVersion.TabIndex = 0
        Me._uxRunningVersion.Text = "Label1"
        '
        '_uxStatus
        '
        Me._uxStatus.AutoSize = True
        Me._uxStatus.Location = New System.Drawing.Point(13, 30)
        Me._uxStatus.Name = "_uxStatus"
        Me._uxStatus.Size = New System.Drawing.Size(39, 13)
        Me._uxStatus.TabIndex = 1
        Me._uxStatus.Text = "Label1"
        '
        '_uxDownloadButton
        '
        Me._uxDownloadButton.Location = New System.Drawing.Point(13, 47)
        Me._uxDownloadButton.Name = "_uxDownloadButton"
        Me._uxDownloadButton.Size = New System.Drawing.Size(75, 23)
        Me._uxDownloadButton.TabIndex = 2
        Me._uxDownloadButton.Text = "Download"
        Me._uxDownloadButton.UseVisualStyleBackColor = True
        '
        'UpdatesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 85)
        Me.Controls.Add(Me._uxDownloadButton)
        Me.Controls.Add(Me._uxStatus)
        Me.Controls.Add(Me._uxRunningVersion)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "UpdatesForm"
        Me.Text = "Check For Updates"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents _uxRunningVersion As System.Windows.Forms.Label
    Friend WithEvents _uxStatus As System.Windows.Forms.Label
    Friend WithEvents _uxDownloadButton As System.Windows.Forms.Button
End Class
End Namespace
