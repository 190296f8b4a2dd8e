Imports System.Management
Imports System.Drawing.Drawing2D
Imports Nevron.Chart.WinForm
Imports Nevron.Chart
Imports Nevron.GraphicsCore

Namespace TCCentral

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region "Form Properties"

#End Region

End Class
End Namespace
