Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports TCCentral

<Collection("TCCentral window")>
Public Class PrintTests

    'On a channel tab, the chart tab and the data log tab, Print Preview previews and Print prints
    'to the PDF printer, each with its own controller whatever the last dialog left; the printed
    'page holds the tab: the channel tiles (tile 1 is a yellow type K), the data log's heading
    'line, first cell, last row (two rows are logged) and footer. Page Setup keeps the landscape page. (Needs CUPS with the
    'cups-pdf queue as default printer, and its pdftoppm.)
    <Fact>
    Public Sub PreviewPrintAndPageSetupOnEachTab()
        UiRunner.Run(Sub()
                         ' The printer check comes first, so a machine with no queue fails here
                         ' with a clear message instead of failing inside the print dialogs.
                         Assert.True(PrinterSettings.InstalledPrinters.Count > 0, "no printer queue installed (CUPS + cups-pdf)")
                         Dim dir As String = Nothing
                         Dim f = UiRunner.NewMainWindow(dir)
                         UiRunner.Reading(f, 0, 75D, 70D)
                         ' Chart data set 0 is enabled and made visible before logging starts, so
                         ' the chart tab has a series to print.
                         ChartDS(0).Enabled = True
                         ChartDS(0).Visible = True
                         modChart.LogInterval = 5
                         ' Starting the log, adding table data and then stopping it gives the data
                         ' log the rows whose cells the tab 5 page checks below.
                         f.StartDataLog()
                         TableController.AddTableData()
                         f.StopDataLog(False)
                         ' The setup above leaves the window marked as changed, so the flag is
                         ' cleared before printing begins.
                         f.ChangesMade = False

                         Dim jobs As New List(Of String)
                         Dim margins As Rectangle
                         ' Each printed page records the selected tab and whether the shared
                         ' PrintDoc's controller was a preview, so the order of jobs can be
                         ' checked per tab; the last page's MarginBounds are kept for the pixel
                         ' checks that follow.
                         Dim count As PrintPageEventHandler = Sub(s, e)
                                                                  jobs.Add(f.TabControl1.SelectedIndex & If(PrintDoc.PrintController.IsPreview, " preview", " print"))
                                                                  margins = e.MarginBounds
                                                              End Sub
                         ' The handler is attached to the shared PrintDoc, so it must be removed
                         ' in the Finally below or it would go on counting pages in later tests.
                         AddHandler PrintDoc.PrintPage, count
                         Try
                             ' Per the test's comment, tabs 0, 4 and 5 are the channel tab, the
                             ' chart tab and the data log tab.
                             For Each tb In {0, 4, 5}
                                 f.TabControl1.SelectedIndex = tb
                                 ' The handler is registered before the click because the preview
                                 ' dialog is modal; it pumps messages until the preview has
                                 ' rendered a page (jobs is no longer empty) or 10 seconds pass,
                                 ' then closes the dialog.
                                 UiRunner.OnDialog(Of PrintPreviewDialog)(Sub(d)
                                                                             Dim sw = Diagnostics.Stopwatch.StartNew()
                                                                             While jobs.Count = 0 AndAlso sw.ElapsedMilliseconds < 10000
                                                                                 Application.DoEvents()
                                                                             End While
                                                                             d.Close()
                                                                         End Sub)
                                 UiRunner.Click(f, "mtsPrintPreview")
                                 ' The time is taken before Print is clicked, so PrintedPage only
                                 ' accepts a PDF written for this job.
                                 Dim started = Date.Now
                                 UiRunner.OnForm(Function(x) x.Text = "Print", Sub(x) UiRunner.ClickButton(x, "OK"))
                                 UiRunner.Click(f, "mtsPrint")
                                 ' Exactly one preview followed by one print on the same tab
                                 ' proves both menu items used their own controller, whichever
                                 ' dialog ran last.
                                 Assert.Equal({tb & " preview", tb & " print"}, jobs)
                                 jobs.Clear()
                                 Dim page = PrintedPage(started)
                                 ' px turns page units into image pixels by the ratio of the
                                 ' bitmap width to Right + Left, which is the paper width when the
                                 ' margins are equal. For example, margins of 100 and 1000
                                 ' hundredths of an inch give 1100, and a 1100-pixel-wide page at
                                 ' 100 dpi gives px(x) = x.
                                 Dim px = Function(x As Integer) x * page.GetLength(0) \ (margins.Right + margins.Left)
                                 ' ink counts the pixels in the rectangle (x, y, w, h), converted
                                 ' by px, whose RGB triple satisfies c.
                                 Dim ink = Function(x As Integer, y As Integer, w As Integer, h As Integer, c As Func(Of Integer(), Boolean)) Enumerable.Range(px(x), px(w)).Sum(Function(i) Enumerable.Range(px(y), px(h)).Count(Function(j) c({page(i, j, 0), page(i, j, 1), page(i, j, 2)})))
                                 ' A pixel counts as dark when its R + G + B is below 384, that
                                 ' is, when the average channel is under 128.
                                 Dim dark As Func(Of Integer(), Boolean) = Function(p) p.Sum() < 384
                                 ' Yellow means red and green both above 200 with blue below 80.
                                 ' More than 50 such pixels anywhere inside the margins shows a
                                 ' type K tile was printed.
                                 If tb = 0 Then Assert.True(ink(0, 0, margins.Right, margins.Bottom, Function(p) p(0) > 200 AndAlso p(1) > 200 AndAlso p(2) < 80) > 50, "no type K tile on the page")
                                 If tb = 5 Then
                                     ' Positions are relative to the margins: the heading sits 30
                                     ' units above the top margin, the first row at Top + 30, the
                                     ' last row 24 units lower at Top + 54, and the footer just
                                     ' under the bottom margin.
                                     Assert.True(ink(margins.Left, margins.Top - 30, 300, 25, dark) > 0, "no heading line")
                                     Assert.True(ink(margins.Left + 2, margins.Top + 30, 30, 14, dark) > 0, "no first cell")
                                     Assert.True(ink(margins.Left + 2, margins.Top + 54, 30, 14, dark) > 0, "no last row")
                                     Assert.True(ink(margins.Left, margins.Bottom + 5, margins.Width, 50, dark) > 0, "no footer")
                                 End If
                             Next
                             ' After the loop, the print bitmap must have been captured at the tab
                             ' control's client size.
                             Assert.Equal(f.TabControl1.ClientSize, m_PrintBitmap.Size)

                             ' Page Setup is answered with OK, and the landscape setting of the
                             ' default page must survive it.
                             UiRunner.OnForm(Function(x) x.Text = "Page Setup", Sub(x) UiRunner.ClickButton(x, "OK"))
                             UiRunner.Click(f, "mtsPageSetup")
                             Assert.True(PrintDoc.DefaultPageSettings.Landscape)
                         Finally
                             RemoveHandler PrintDoc.PrintPage, count
                         End Try
                         f.Dispose()
                     End Sub)
    End Sub

    'The first page of the PDF the cups-pdf queue writes for a job sent since started, as RGB
    'pixels (x, y, colour); the PDF is removed.
    Private Shared Function PrintedPage(ByVal started As Date) As Integer(,,)
        ' The cups-pdf output folder comes from the first trimmed line that starts with "Out ", if
        ' there is one.
        Dim conf = File.ReadAllLines("/etc/cups/cups-pdf.conf").Select(Function(l) l.Trim()).FirstOrDefault(Function(l) l.StartsWith("Out "))
        ' With no Out line, a default folder is used. Only the ${HOME} and ${USER} placeholders
        ' are replaced.
        Dim folder = If(conf Is Nothing, "/var/spool/cups-pdf/${USER}", conf.Substring(4).Trim()).Replace("${HOME}", Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)).Replace("${USER}", Environment.UserName)
        Dim pdf As FileInfo = Nothing
        Dim sw = Diagnostics.Stopwatch.StartNew()
        Do
            UiRunner.Pump(500)
            ' A PDF counts as this job's if it was written no earlier than one second before
            ' started, which allows for coarse timestamps.
            If Directory.Exists(folder) Then pdf = New DirectoryInfo(folder).GetFiles("*.pdf").Where(Function(x) x.LastWriteTime >= started.AddSeconds(-1)).FirstOrDefault()
        Loop While (pdf Is Nothing OrElse Date.Now - pdf.LastWriteTime < TimeSpan.FromSeconds(1)) AndAlso sw.ElapsedMilliseconds < 30000
        Assert.True(pdf IsNot Nothing, "no PDF printed in " & folder)
        ' A unique temporary base name is used; -singlefile makes pdftoppm write only the first
        ' page, at 100 dpi, to that name plus ".ppm".
        Dim ppm = Path.Combine(Path.GetTempPath(), "tcc_page_" & Guid.NewGuid().ToString("N"))
        Diagnostics.Process.Start("pdftoppm", "-r 100 -singlefile """ & pdf.FullName & """ " & ppm).WaitForExit()
        ' The PDF is deleted so that a later call in the same run cannot pick it up again.
        pdf.Delete()
        Dim bytes = File.ReadAllBytes(ppm & ".ppm")
        File.Delete(ppm & ".ppm")
        'P6 header: magic, width, height, maxval, each followed by one blank
        Dim fields As New List(Of Integer)
        ' Parsing starts at byte 2, just past the two magic characters.
        Dim at = 2
        ' Each round skips whitespace, then reads a run of non-whitespace as an ASCII number. The
        ' three fields read are width, height and maxval.
        While fields.Count < 3
            Dim s = at
            While Char.IsWhiteSpace(ChrW(bytes(s))) : s += 1 : End While
            at = s
            While Not Char.IsWhiteSpace(ChrW(bytes(at))) : at += 1 : End While
            fields.Add(Integer.Parse(System.Text.Encoding.ASCII.GetString(bytes, s, at - s)))
        End While
        ' The single whitespace byte after maxval is skipped. Pixel data starts here at one byte
        ' per sample.
        at += 1
        ' The array is indexed (x, y, channel), with the width as the first bound.
        Dim px(fields(0) - 1, fields(1) - 1, 2) As Integer
        For y = 0 To fields(1) - 1
            For x = 0 To fields(0) - 1
                For c = 0 To 2
                    ' Samples are stored row by row, three bytes per pixel. For a page 1100 wide,
                    ' green at (2, 1) is at offset at + (1 * 1100 + 2) * 3 + 1 = at + 3307.
                    px(x, y, c) = bytes(at + (y * fields(0) + x) * 3 + c)
                Next
            Next
        Next
        Return px
    End Function

End Class
