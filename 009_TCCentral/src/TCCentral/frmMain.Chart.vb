Namespace TCCentral
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Keeps the newest Data Log row in view while Auto Scroll Rows is on.
    ''' </summary>
    Friend Sub ScrollLogToEnd()
        If chkAutoScroll.Checked AndAlso DataGridView1.Rows.Count > 0 Then
            DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.Rows.Count - 1
        End If
    End Sub

    ''' <summary>
    ''' Apply Changes under Chart > Tracking Data Cursor: closes the menu, whose DropDownClosed
    ''' handler takes the line picked in the list; a running tracking cursor moves onto that line.
    ''' </summary>
    Private Sub ApplyChannelNumberToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyChannelNumberToolStripMenuItem.Click
        mtsChart.HideDropDown()
        If mtsTrackCursor.Checked Then X_AxisCursor_ValueChanged(X_AxisCursor, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Apply Changes under the chart context menu's Tracking Data Cursor (cmsChart_Closed takes the
    ''' line picked in the list).
    ''' </summary>
    Private Sub ApplyChangesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyChangesToolStripMenuItem.Click
        cmsChart.Close()
        If cmsTrackCursor.Checked Then X_AxisCursor_ValueChanged(X_AxisCursor, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Configure Axes on the chart tab: axis limits, axis titles and the chart title.
    ''' </summary>
    Private Sub btnChartAxes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChartAxes.Click
        If dlgConfigureChart.ShowDialog() = Windows.Forms.DialogResult.OK Then
            SetLeftAxisLimits(LeftAxis.Min, LeftAxis.Max)
            SetRightAxisLimits(RightAxis.Min, RightAxis.Max)
            SetChartTitle(ChartTitle)
            PutSettings()
        End If
    End Sub

End Class
End Namespace
