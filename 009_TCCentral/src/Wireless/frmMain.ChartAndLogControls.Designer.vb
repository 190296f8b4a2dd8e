Namespace Wireless
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents chkAutoScroll As System.Windows.Forms.CheckBox
    Friend WithEvents btnLogSS As System.Windows.Forms.Button
    Friend WithEvents btnLogClear As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnChartClear As System.Windows.Forms.Button
    Friend WithEvents btnChartSS As System.Windows.Forms.Button
    Friend WithEvents lblChannel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mtsStartDataLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsStopDataLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mtsZoomIn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsZoomOut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsDataZoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mtsResetAxis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsPrintPreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsPageSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dlgPrintPreview As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents cmsDataZoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsResetAxis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsFloatCursor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsTrackCursor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsFloatCursor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsTrackCursor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mtsPan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsPan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mtsResetChartSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsResetChartSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsMouseZoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsMouseZoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cbocmsTrackCursor As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents cbomtsConfigure As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tmrSP As System.Windows.Forms.Timer
    Friend WithEvents mtsManualConnect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cbomtsPortNames As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mtsColorANSI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator

End Class
End Namespace
