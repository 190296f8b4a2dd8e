Imports System.Data.OleDb
Imports System.Management
Imports System.Text
Imports TCCentral.Delimiter
Namespace TCCentral
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "TC Central - Example Instruments, Inc. [Untitled.csv]"
        DataPoint = New Nevron.Chart.NDataPoint

        ' Both flags stay False until setup is done; ControlsLoaded is set True only after the
        ' panels, chart, grid and port are configured.
        ControlsLoaded = False
        Rec6Loaded = False

        'Instantiate the datagridview and datatable
        tblData = New DataTable
        Dim autoSaveFile As String = System.IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments.ToString(), "Untitled.csv")

        dataTextFile = New DataTextFile(autoSaveFile, Lookup(0), tblData)
        ' The saved path and its delimiter replace the My Documents default only when a path was
        ' saved, so DelimiterIndex is ignored otherwise.
        If Not String.IsNullOrEmpty(My.Settings.AutoSavePath) Then
            dataTextFile.FileName = My.Settings.AutoSavePath
            dataTextFile.FileDelimiter = Lookup(My.Settings.DelimiterIndex) 'use delimiter saved in registry
        End If

        ' The four panel grids stay hidden while all 48 panels are added and configured, and are
        ' shown again at the end of Load.
        TLP1.Visible = False
        TLP2.Visible = False
        TLP3.Visible = False
        TLP4.Visible = False

        'Instantiate an array of the custom user control
        For I As Integer = 0 To 47
            tcc(I) = New TC_Control
            ' Each tab holds 12 panels in index order, so panel 30 goes to TLP3 and panel 47 to
            ' TLP4.
            Select Case I
                Case 0 To 11
                    Me.TLP1.Controls.Add(tcc(I))
                Case 12 To 23
                    Me.TLP2.Controls.Add(tcc(I))
                Case 24 To 35
                    Me.TLP3.Controls.Add(tcc(I))
                Case 36 To 47
                    Me.TLP4.Controls.Add(tcc(I))
            End Select
        Next


        GetSettings() 'Reads in settings from the registry
        LoadChannelsFromFile() 'Reads in settings from csv file

        LoadChart()

        ' The axis limits are applied after LoadChart, once the chart has been built.
        SetLeftAxisLimits(LeftAxis.Min, LeftAxis.Max)
        SetRightAxisLimits(RightAxis.Min, RightAxis.Max)

        TableController.SetupDataGridView()

        ' This timer ticks once a second.
        tmrDTO.Interval = 1000
        tmrDTO.Enabled = True

        PrintDoc.DefaultPageSettings.Landscape = True

        ' 9600 baud, 8 data bits, no parity, one stop bit, with no handshake and RTS and DTR held
        ' low.
        With sp
            .DataBits = 8
            .StopBits = IO.Ports.StopBits.One
            .Parity = IO.Ports.Parity.None
            .ReadBufferSize = 4096
            .RtsEnable = False
            .DtrEnable = False
            Try
                .DiscardNull = False
            Catch ex As NotImplementedException
            End Try
            .Handshake = IO.Ports.Handshake.None
            .BaudRate = 9600
            ' DataReceived is raised only once at least 16 bytes are in the buffer, not for every
            ' byte.
            ' Mono has neither DiscardNull nor ReceivedBytesThreshold (nor DataReceived): tmrSpPoll
            ' calls the receive handler instead.
            Try
                .ReceivedBytesThreshold = 16
            Catch ex As NotImplementedException
            End Try
            ' ISO-8859-1 maps each byte 0 to 255 to exactly one character, so received bytes reach
            ' the string unchanged.
            .Encoding = System.Text.Encoding.GetEncoding("ISO-8859-1")
        End With

        ' This is set before port detection, so the panels are already marked as loaded when ports
        ' are found.
        ControlsLoaded = True

        GetUSBSerialPorts()
        TLP1.Visible = True
        TLP2.Visible = True
        TLP3.Visible = True
        TLP4.Visible = True
    End Sub

#Region " USB Serial Port Detection "

#End Region


End Class
End Namespace
