' Builds a fixed dialog listing end devices heard from within the last 120 seconds. The
' constructor first removes stale devices from the caller's collection, so the caller sees that
' change. It then lays out a four-column table with a bold header row and stacks it above an OK
' button in a top-down flow panel on an auto-sizing form. The caller shows the dialog through the
' Form property, and the button's handler sets the dialog result.
Imports System.Collections.Generic
Imports System.Windows.Forms
Namespace TCCentral
Public Class OnTheAir
    Private _uxForm As Form

    Public Sub New(ByVal endDevices As Collection)
        ' Stale devices are gathered here and removed in a second pass, so the collection is not
        ' changed while it is being enumerated.
        Dim badDeviceKeys As New List(Of frmMain.EndDevice)
        For Each endDevice As frmMain.EndDevice In endDevices
            ' A device last seen 90 seconds ago is kept; one seen 150 seconds ago is older than
            ' the cutoff and is removed.
            If endDevice.LastOn.ToLocalTime() < Now.ToLocalTime().AddSeconds(-120) Then
                badDeviceKeys.Add(endDevice)
            End If
        Next
        For Each badDevice As frmMain.EndDevice In badDeviceKeys
            ' Removal is by key, so the collection must be keyed by each device's Address.
            endDevices.Remove(badDevice.Address)
        Next
        Dim contentTable As New TableLayoutPanel
        contentTable.Size = New Size(1, 1)
        contentTable.MinimumSize = New Size(300, 70)
        contentTable.AutoSize = True
        ' There is one header row plus one row per remaining device. Controls added in order fill
        ' the cells left to right, four per row.
        contentTable.RowCount = endDevices.Count + 1
        contentTable.ColumnCount = 4

        contentTable.Controls.Add(CreateLabel("Address", True))
        contentTable.Controls.Add(CreateLabel("ID", True))
        contentTable.Controls.Add(CreateLabel("Description", True))
        contentTable.Controls.Add(CreateLabel("Last Detected", True))

        For Each device As frmMain.EndDevice In endDevices
            contentTable.Controls.Add(CreateLabel(device.Address, False))
            contentTable.Controls.Add(CreateLabel(device.TCType, False))
            contentTable.Controls.Add(CreateLabel(device.Description, False))
            contentTable.Controls.Add(CreateLabel(CType(device.LastOn, String), False))
        Next

        Dim button As New Button
        button.Text = "OK"

        Dim contentFlowLayoutPanel As New FlowLayoutPanel
        contentFlowLayoutPanel.Size = New Size(1, 1)
        contentFlowLayoutPanel.AutoSize = True

        contentFlowLayoutPanel.FlowDirection = FlowDirection.TopDown
        contentFlowLayoutPanel.Controls.Add(contentTable)
        contentFlowLayoutPanel.Controls.Add(button)

        Me._uxForm = New Form()
        Me._uxForm.Size = New Size(1, 1)
        Me._uxForm.AutoSize = True
        Me._uxForm.MaximizeBox = False
        Me._uxForm.MinimizeBox = False
        Me._uxForm.FormBorderStyle = FormBorderStyle.FixedDialog
        Me._uxForm.StartPosition = FormStartPosition.CenterParent
        Me._uxForm.Text = "On the Air"
        Me._uxForm.Controls.Add(contentFlowLayoutPanel)
        ' This centres the button using the form's width at this point in construction.
        button.Left = (_uxForm.Width - button.Width) / 2
        button.Anchor = AnchorStyles.None

        AddHandler button.Click, AddressOf OkButtonClick
    End Sub

    Private Shared Function CreateLabel(ByVal text As String, ByVal bold As Boolean)
        Dim returnVal As New Label
        returnVal.AutoSize = True
        returnVal.Size = New Size(1, 1)
        returnVal.Text = text

        If (bold) Then
            ' The bold font is derived from the label's default font, keeping its family and size.
            returnVal.Font = New System.Drawing.Font(returnVal.Font, System.Drawing.FontStyle.Bold)
        End If

        Return returnVal
    End Function

    Private Sub OkButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Setting DialogResult ends a ShowDialog call with OK.
        Me._uxForm.DialogResult = DialogResult.OK
    End Sub


    Public ReadOnly Property Form() As Form
        Get
            Return Me._uxForm
        End Get

    End Property
End Class
End Namespace
