' Declares part of a designer-built Windows Forms dialog: a NumericUpDown, labels and four output
' combo boxes, plus public arrays, a load flag and scale panel constants that other code can read
' and set.
Namespace TCCentral
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class dlgRec4
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents updnAlarmDecPlaces3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents cboOutput1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents cboOutput2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents cboOutput3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents cboOutput4 As System.Windows.Forms.ComboBox
    Friend WithEvents Label30 As System.Windows.Forms.Label

    ''' <summary>
    ''' These arrays are declared without a size, so they stay Nothing until code allocates them
    ''' with ReDim or an assignment, and indexing them before that throws.
    ''' </summary>
    Public Notation() As String
    Public DPlacesX() As Integer

    Public FormLoaded As Boolean

    Public m() As Decimal
    Public b() As Decimal
    Public m1() As Decimal
    Public b1() As Decimal

    ''' <summary>
    ''' The three constants number the scale panels 0 to 2, so they can be used as zero-based
    ''' indices.
    ''' </summary>
    Public Const SCALE_PNL_A As Integer = 0 ' scale panel numbering
    Public Const SCALE_PNL_B As Integer = 1
    Public Const SCALE_PNL_TC As Integer = 2

End Class
End Namespace
