' Lets the user edit the chart title and the title, minimum and maximum of the left and right
' axes. On load it copies the shared LeftAxis, RightAxis and ChartTitle values into the text boxes
' and sets FormLoaded. OK parses the boxes back into those values, corrects an inverted range and
' closes with DialogResult.OK. Cancel closes without writing anything.
Namespace TCCentral
Public Class dlgConfigureChart
    ''' <summary>
    ''' Stays False until the Load handler has filled every box, and nothing here sets it back to
    ''' False.
    ''' </summary>
    Public FormLoaded As Boolean = False

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Val reads an empty or non-numeric box as 0 and a number followed by text as its number;
        ' CInt rounds fractions to the nearest even integer ("2.5" gives 2).
        LeftAxis.Max = CInt(Val(txtLeftAxisMax.Text))
        LeftAxis.Min = CInt(Val(txtLeftAxisMin.Text))
        ' Only an inverted range is changed: Min 50 and Max 10 give Max 51, while equal values
        ' such as 5 and 5 stay as they are.
        If LeftAxis.Min > LeftAxis.Max Then LeftAxis.Max = LeftAxis.Min + 1
        LeftAxis.Title = txtLeftAxisTitle.Text

        RightAxis.Max = CInt(Val(txtRightAxisMax.Text))
        RightAxis.Min = CInt(Val(txtRightAxisMin.Text))
        If RightAxis.Min > RightAxis.Max Then RightAxis.Max = RightAxis.Min + 1
        RightAxis.Title = txtRightAxisTitle.Text

        ChartTitle = txtChartTitle.Text
        ' Only this handler writes the edited values back, so the caller reads them after seeing
        ' OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Cancelling leaves the axes and title as they were before the dialog opened.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgConfigureChart_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtLeftAxisMax.Text = LeftAxis.Max.ToString()
        txtLeftAxisMin.Text = LeftAxis.Min.ToString()
        txtLeftAxisTitle.Text = LeftAxis.Title

        txtRightAxisMax.Text = RightAxis.Max.ToString()
        txtRightAxisMin.Text = RightAxis.Min.ToString()
        txtRightAxisTitle.Text = RightAxis.Title

        txtChartTitle.Text = ChartTitle
        FormLoaded = True
    End Sub

    Private Sub txtLeftAxisTitle_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLeftAxisTitle.GotFocus
        ' Selecting the whole text on focus lets typed input replace the old value.
        txtLeftAxisTitle.SelectAll()
    End Sub

    Private Sub txtLeftAxisMax_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLeftAxisMax.GotFocus
        txtLeftAxisMax.SelectAll()
    End Sub

    Private Sub txtLeftAxisMin_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLeftAxisMin.GotFocus
        txtLeftAxisMin.SelectAll()
    End Sub
    Private Sub txtRightAxisTitle_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRightAxisTitle.GotFocus
        txtRightAxisTitle.SelectAll()
    End Sub

    Private Sub txtRightAxisMax_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRightAxisMax.GotFocus
        txtRightAxisMax.SelectAll()
    End Sub

    Private Sub txtRightAxisMin_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRightAxisMin.GotFocus
        txtRightAxisMin.SelectAll()
    End Sub
End Class
End Namespace
