Namespace TCCentral
''' <summary>
''' Fills the Data Log table: one row per logging tick in the columns StartDataLog builds
''' (DataPoint, LogDate, LogTime, then for each enabled channel its process value and, when
''' charted, its ambient value), in each channel's logging units.
''' </summary>
Module TableController

    Public Sub SetupDataGridView()
        With frmMain.DataGridView1
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .ReadOnly = True
            .DataSource = frmMain.tblData
            ' Mono leaves a column's inherited style without the grid's font and text colour, which
            ' the data log printout measures and draws with; each column gets them as its own.
            AddHandler .ColumnAdded, Sub(s, e)
                                         e.Column.DefaultCellStyle.Font = frmMain.DataGridView1.Font
                                         e.Column.DefaultCellStyle.ForeColor = frmMain.DataGridView1.DefaultCellStyle.ForeColor
                                     End Sub
        End With
    End Sub

    Public Sub AddTableData()
        Dim tbl As DataTable = frmMain.tblData
        Dim row As DataRow = tbl.NewRow()
        Dim col As Integer = 3
        Dim device As Wireless.IDevice

        row(0) = TotalDPCount.ToString()
        row(1) = DataDateTime.ToShortDateString()
        row(2) = DataDateTime.ToLongTimeString()
        For i As Integer = 0 To 47
            If ChartDS(i).Enabled Then
                device = frmMain.tcc(i).DeviceType
                If device IsNot Nothing Then
                    row(col) = device.FormatProcessLogging(device.ConvertDefaultProcessUnits(frmMain.tcc(i).ProcessValue, frmMain.tcc(i).LoggingProcessUnits), frmMain.tcc(i).LoggingProcessUnits).ToString()
                Else
                    row(col) = frmMain.tcc(i).ProcessValue.ToString()
                End If
                col += 1
                If ChartDS(i).Ambient Then
                    If device IsNot Nothing Then
                        row(col) = device.FormatAmbientLogging(device.ConvertDefaultAmbientUnits(frmMain.tcc(i).AmbValue, frmMain.tcc(i).LoggingAmbientUnits)).ToString()
                    Else
                        row(col) = frmMain.tcc(i).AmbValue.ToString()
                    End If
                    col += 1
                End If
            End If
        Next
        tbl.Rows.Add(row)

        ' The table keeps the same window of points as the chart lines.
        If tbl.Rows.Count > MaxDataPoints + 1 Then
            tbl.Rows.RemoveAt(0)
        End If

        NoDataPoints = False
        frmMain.ScrollLogToEnd()
    End Sub

End Module
End Namespace
