Imports TCCentral

'The program's start: its main window, as the application framework creates it.
<Collection("TCCentral window")>
Public Class StartTests

    <Fact>
    Public Sub MainWindowLoadsItsChannelTilesAndTabs()
        Dim f As frmMain = Global.My.MyProject.Forms.frmMain
        Try
            'Show runs frmMain_Load, then Shown connects: no receiver here, so it asks before scanning the
            'ports; the answer is No.
            UiRunner.OnMessage("No", Nothing)
            f.Show()
            Assert.Equal(48, f.tcc.Where(Function(t) t IsNot Nothing).Count())
            Dim channelTabs = f.TabControl1.TabPages.Cast(Of TabPage)().Where(Function(p) p.Text.StartsWith("Channels")).Count()
            Assert.Equal(4, channelTabs)
        Finally
            f.Dispose()
        End Try
    End Sub

End Class
