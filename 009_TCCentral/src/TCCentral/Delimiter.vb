' Defines the two fixed file formats, comma-separated .csv and tab-separated .txt, and registers
' each in a shared list whose position doubles as its ID. That list feeds the file dialog filter,
' lookups by saved index and detection of the format from a file's extension.
Option Explicit On
Option Strict On

Namespace TCCentral
Public Class Delimiter

    Private _id As Integer
    Private _extension As String
    Private _descriptor As String
    Private _separator As String

    ''' <summary>
    ''' Declared before Comma and Tab so the list exists when their constructors add to it; their
    ''' construction order makes each one's list position equal its ID.
    ''' </summary>
    Private Shared _lookup As New List(Of Delimiter)


    Private Shared Comma As New Delimiter(ID:=0, extension:=".csv", descriptor:="Comma Separated Val", separator:=",")
    Private Shared Tab As New Delimiter(ID:=1, extension:=".txt", descriptor:="Tab Separated Val", separator:=(ControlChars.Tab))

    Private Sub New(ByVal ID As Integer, ByVal extension As String, ByVal descriptor As String, ByVal separator As String)
        _id = ID
        _extension = extension
        _descriptor = descriptor
        _separator = separator
        _lookup.Add(Me)
    End Sub

    Private ReadOnly Property Decriptor() As String
        Get
            Return _descriptor
        End Get
    End Property

    Private Shared ReadOnly Property DefaultExtension() As String
        Get
            Return Comma.Extension
        End Get
    End Property

    Private ReadOnly Property Extension() As String
        Get
            Return _extension
        End Get
    End Property

    Private Shared ReadOnly Property FileDialogFilter() As String
        Get
            Dim filter As String = ""
            Dim x As Integer = 0

            While x < _lookup.Count

                Dim d As Delimiter = _lookup(x)

                ' For the two entries this builds "Comma Separated Val (*.csv)|*.csv|Tab Separated
                ' Val (*.txt)|*.txt", with a bar only between entries.
                filter &= String.Format("{0} (*{1})|*{1}", d.Decriptor, d.Extension)
                x += 1
                If x < _lookup.Count Then
                    filter &= "|"
                End If
            End While

            Return filter
        End Get
    End Property

    Public ReadOnly Property Separator() As String
        Get
            Return _separator
        End Get
    End Property

    Public Shared Function Lookup(ByVal id As Integer) As Delimiter
        ' An ID past the end falls back to comma; a negative ID is not caught and makes the list
        ' indexer throw.
        If id < _lookup.Count Then
            Return _lookup(id)
        Else
            Return _lookup(0)
        End If
    End Function
    ''' <summary>
    ''' The ID of the delimiter whose extension the file name has (.csv or .txt, in any case); any
    ''' other name keeps the saved DelimiterIndex.
    ''' </summary>
    Public Shared Function IdOf(ByVal fileName As String) As Integer
        For Each d As Delimiter In _lookup
            If String.Equals(IO.Path.GetExtension(fileName), d.Extension, StringComparison.OrdinalIgnoreCase) Then Return d._id
        Next
        Return My.Settings.DelimiterIndex
    End Function

    Public Shared Sub SetupFileDialog(ByVal fileDialog As FileDialog)
        fileDialog.Filter = Delimiter.FileDialogFilter
        fileDialog.DefaultExt = Delimiter.DefaultExtension

        ' FilterIndex is one-based, so saved index 1 selects the second, tab entry; an
        ' out-of-range saved index is first reset to 0, the comma entry.
        If My.Settings.DelimiterIndex >= _lookup.Count Then
            My.Settings.DelimiterIndex = 0
        End If

        fileDialog.FilterIndex = My.Settings.DelimiterIndex + 1
    End Sub

End Class
End Namespace
