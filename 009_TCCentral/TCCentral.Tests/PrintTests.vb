Imports System.Drawing.Printing
Imports TCCentral

<Collection("TCCentral window")>
Public Class PrintTests

    'Print Preview on a channel tab, the chart tab and the data log tab renders each page; Print on
    'the data log prints through the print dialog; Page Setup keeps the landscape page. (Needs a
    'printer queue on this machine: CUPS with the cups-pdf queue.)
    <Fact>
    Public Sub PreviewPrintAndPageSetupOnEachTab()
        UiRunner.Run(Sub()
                         Assert.True(PrinterSettings.InstalledPrinters.Count > 0, "no printer queue installed (CUPS + cups-pdf)")
                         Dim dir As String = Nothing
                         Dim f = UiRunner.NewMainWindow(dir)
                         UiRunner.Reading(f, 0, 75D, 70D)
                         ChartDS(0).Enabled = True
                         ChartDS(0).Visible = True
                         modChart.LogInterval = 5
                         f.StartDataLog()
                         f.StopDataLog(False)
                         f.ChangesMade = False

                         Dim pages As New Dictionary(Of Integer, Integer) From {{0, 0}, {4, 0}, {5, 0}}
                         Dim count As PrintPageEventHandler = Sub(s, e) pages(f.TabControl1.SelectedIndex) += 1
                         AddHandler PrintDoc.PrintPage, count
                         Try
                             For Each tb In {0, 4, 5}
                                 f.TabControl1.SelectedIndex = tb
                                 Dim t = tb
                                 UiRunner.OnDialog(Of PrintPreviewDialog)(Sub(d)
                                                                             Dim sw = Diagnostics.Stopwatch.StartNew()
                                                                             While pages(t) = 0 AndAlso sw.ElapsedMilliseconds < 10000
                                                                                 Application.DoEvents()
                                                                             End While
                                                                             d.Close()
                                                                         End Sub)
                                 UiRunner.Click(f, "mtsPrintPreview")
                                 Assert.True(pages(tb) > 0, "no preview page on tab " & tb)
                             Next
                             Assert.Equal(f.TabControl1.ClientSize, m_PrintBitmap.Size)

                             pages(5) = 0
                             PrintDoc.PrintController = New PreviewPrintController
                             UiRunner.OnForm(Function(x) x.Text = "Print", Sub(x) UiRunner.ClickButton(x, "OK"))
                             UiRunner.Click(f, "mtsPrint")
                             Assert.Equal(1, pages(5))

                             UiRunner.OnForm(Function(x) x.Text = "Page Setup", Sub(x) UiRunner.ClickButton(x, "OK"))
                             UiRunner.Click(f, "mtsPageSetup")
                             Assert.True(PrintDoc.DefaultPageSettings.Landscape)
                         Finally
                             RemoveHandler PrintDoc.PrintPage, count
                             PrintDoc.PrintController = New StandardPrintController
                         End Try
                         f.Dispose()
                     End Sub)
    End Sub

End Class
