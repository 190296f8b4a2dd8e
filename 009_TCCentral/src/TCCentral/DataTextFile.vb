' Writes a DataTable to a delimited text file, either as a full export or one row at a time.
' WriteDataTextFile overwrites the file with a chart-properties block, a divider, the logging
' interval and then the table held since construction. AppendData adds a single row to the end of
' the file. Both take their separator from the Delimiter given to the constructor or set through
' FileDelimiter. A failure to open the file is reported with a message box and a False result.
' FileIsPossible is a shared pre-check on whether a path can be written.
Option Explicit On
Option Strict On

Imports System.IO
Imports System.Text

Namespace TCCentral
Public Class DataTextFile

#Region " Private Fields"

    ''' <summary>
    ''' Table exported by WriteDataTextFile; the constructor keeps the caller's reference, so rows
    ''' added to that table later are included in the export.
    ''' </summary>
    Private fahrenheit_table As DataTable
    Private file As String
    Private _delimiter As Delimiter

#End Region


#Region " Public Properties"

    Public Property FileDelimiter() As Delimiter
        Get
            Return _delimiter
        End Get
        Set(ByVal value As Delimiter)
            _delimiter = value
        End Set
    End Property
    Public Property FileName() As String
        Get
            Return file
        End Get
        Set(ByVal value As String)
            file = value
        End Set
    End Property

#End Region

#Region " Constructors"

    Public Sub New(ByVal name As String, ByVal delimeter As Delimiter, ByRef fahrenheit_table As DataTable)

        FileName = name
        _delimiter = delimeter
        Me.fahrenheit_table = fahrenheit_table

    End Sub

#End Region

#Region " Private Methods"


    ''' <summary>
    ''' Writes a header line of column names, then one line per row with the values in column order.
    ''' The separator goes before every value but the first, so no line starts or ends with one:
    ''' columns Time and T1 with a comma give "Time,T1".
    ''' </summary>
    Private Sub WriteLogData(ByRef dataTable As DataTable, ByRef writer As StreamWriter)
        Dim delimiter As String = ""
        Dim fileDelimitor As String = _delimiter.Separator

        ' Write header
        Dim sb As New System.Text.StringBuilder
        For Each c As DataColumn In dataTable.Columns
            Dim columnName As String = c.ColumnName

            sb.Append(delimiter).Append(columnName)

            ' Once we write a delimiter, we always write one before writing the next value
            ' This makes it easier to deal with extra delimiters in the header file.
            delimiter = fileDelimitor
        Next

        ' Write the header line with column names
        writer.WriteLine(sb.ToString())

        'write data
        sb = New System.Text.StringBuilder
        For Each r As DataRow In dataTable.Rows
            delimiter = ""
            sb = New System.Text.StringBuilder
            For Each c As DataColumn In dataTable.Columns
                ' Append(Object) writes the value's ToString text, so a DBNull cell comes out as
                ' an empty field between two separators.
                sb.Append(delimiter).Append(r(c.ColumnName))

                ' Once we write a delimiter, we always write one before writing the next value
                ' This makes it easier to deal with extra delimiters in the header file.
                delimiter = fileDelimitor
            Next
            writer.WriteLine(sb.ToString())
        Next

    End Sub

    ''' <summary>
    ''' Writes nine property lines, each a label followed by one value for each of the 48 ChartDS
    ''' entries, indices 0 through 47. Unlike the log data, every value here is followed by the
    ''' separator, so each of these lines ends with one.
    ''' </summary>
    Private Sub WriteChartData(ByRef writer As StreamWriter)

        Dim fileDelimitor As String = _delimiter.Separator
        ' The title and dash line share a string with the Enabled values, so the first WriteLine
        ' emits three lines at once.
        Dim chartData As String = "Chart Properties" & vbCrLf
        chartData &= "---------------------------------------------------------------------------------" & vbCrLf
        chartData &= "Enabled:" & fileDelimitor
        Dim i As Integer
        For i = 0 To 47
            chartData &= ChartDS(i).Enabled.ToString & fileDelimitor
        Next
        writer.WriteLine(chartData)

        chartData = "Visible:" & fileDelimitor

        For i = 0 To 47
            chartData &= ChartDS(i).Visible.ToString & fileDelimitor
        Next
        writer.WriteLine(chartData)

        chartData = "Ambient:" & fileDelimitor
        For i = 0 To 47
            chartData &= ChartDS(i).Ambient.ToString & fileDelimitor
        Next
        writer.WriteLine(chartData)

        chartData = "Process Color:" & fileDelimitor
        For i = 0 To 47
            chartData &= ChartDS(i).ProcColor.ToString & fileDelimitor
        Next
        writer.WriteLine(chartData)


        chartData = "Ambient Color:" & fileDelimitor
        For i = 0 To 47
            chartData &= ChartDS(i).AmbColor.ToString & fileDelimitor
        Next
        writer.WriteLine(chartData)

        chartData = "Process Left Axis:" & fileDelimitor
        For i = 0 To 47
            chartData &= ChartDS(i).PlotProcLeftAxis.ToString & fileDelimitor
        Next
        writer.WriteLine(chartData)

        chartData = "Ambient Left Axis:" & fileDelimitor
        For i = 0 To 47
            chartData &= ChartDS(i).PlotAmbLeftAxis.ToString & fileDelimitor
        Next
        writer.WriteLine(chartData)

        chartData = "Logging Process Units:" & fileDelimitor
        For i = 0 To 47
            chartData &= ChartDS(i).LoggingProcessUnits & fileDelimitor
        Next
        writer.WriteLine(chartData)


        chartData = "Logging Ambient Units:" & fileDelimitor
        For i = 0 To 47
            chartData &= ChartDS(i).LoggingAmbientUnits & fileDelimitor
        Next
        writer.WriteLine(chartData)

        chartData &= vbCrLf
        chartData &= vbCrLf

    End Sub

#End Region

#Region " Public Methods"

    ''' <summary>
    ''' Creates or overwrites the file, then writes the chart block, a divider, a blank line, the
    ''' interval line and the table's header and rows, in that order. Returns False only when the
    ''' file cannot be opened; errors after that are not handled here.
    ''' </summary>
    Public Function WriteDataTextFile() As Boolean

        ' Resume Next covers only the StreamWriter constructor: Err is checked right after it, and
        ' On Error GoTo 0 switches handling off again on both paths so later write errors are not
        ' silently skipped.
        On Error Resume Next


        Dim writer As New StreamWriter(file)

        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            On Error GoTo 0
            Return False
        End If

        On Error GoTo 0

        WriteChartData(writer)

        writer.WriteLine("---------------------------------------------------------------------------------")
        writer.WriteLine("")

        ' With a comma separator and LogInterval 5 this writes "Interval:,5,Seconds".
        writer.WriteLine("Interval:" & _delimiter.Separator & LogInterval.ToString() & _delimiter.Separator & "Seconds")
        WriteLogData(fahrenheit_table, writer)

        writer.Close()

        Return True

    End Function

    ''' <summary>
    ''' Opens the file in append mode, creating it if missing, and writes the row's ItemArray values
    ''' in column order joined by the separator. The file is closed again on every call. Any
    ''' exception, from opening or writing, shows a message and returns False.
    ''' </summary>
    Public Function AppendData(ByVal row As DataRow) As Boolean

        Dim fileDelimitor As String = _delimiter.Separator

        Dim writer As StreamWriter = Nothing

        Try
            writer = New StreamWriter(file, True)

            Dim delimiter As String = ""
            Dim sb = New System.Text.StringBuilder


            For Each strValue As Object In row.ItemArray
                sb.Append(delimiter).Append(strValue)
                delimiter = fileDelimitor
            Next

            writer.WriteLine(sb.ToString())

            writer.Close()

        Catch ex As Exception
            If writer IsNot Nothing Then writer.Close()
            MsgBox("Error appending data.")
            Return False
        End Try

        Return True

    End Function

    'Checks whether the file exists or the folder containing it exists
    'Returns true if possible, False if not possible
    Public Shared Function FileIsPossible(ByRef name As String) As Boolean
        ' A file that already exists counts as writable; otherwise only its parent folder must
        ' exist. Any exception, such as one raised for a malformed path, gives False.
        Try
            ' Validate file first
            Dim fi As New FileInfo(name)
            If fi.Exists Then ' I can write to a file that already exists
                Return True
            End If

            ' If the file does not exist, check to see if the folder exists

            Dim diTest As DirectoryInfo = fi.Directory
            If Not diTest.Exists Then
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

#End Region


End Class
End Namespace
