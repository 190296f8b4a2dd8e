Namespace Wireless
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrRsp As System.Windows.Forms.Timer
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents tmrBlink As System.Windows.Forms.Timer
    Friend WithEvents tmrDTO As System.Windows.Forms.Timer
    Friend WithEvents cmsChannel As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsConfigure As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsHide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrRTChart As System.Windows.Forms.Timer
    Friend WithEvents cmsHideAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsShowAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsChannels As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsChart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsDataLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsConfigure As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsExportChart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsShowAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsHideAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsGoToChannel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsGoToChart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsGoToDataLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsAutoScroll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mtsAdjustColumns As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblCursorX As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblCursorY As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblStatusLog As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmsChart As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsZoomIn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsZoomOut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblCursorPoint As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mtsAutoConnect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnLogAdjust As System.Windows.Forms.Button

End Class
End Namespace
