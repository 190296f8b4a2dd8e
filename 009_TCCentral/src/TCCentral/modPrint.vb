' Prints and previews whichever tab of the main form is selected, through one shared
' PrintDocument: channel tabs print a captured bitmap, the chart tab hands the page to the chart
' library's print view, and the data log tab prints the grid as a paged table with header and
' footer. PrintPreview and PrintToPrinter pick the document's controller and show a dialog. The
' document then raises BeginPrint, which resets the data log paging state, and PrintPage once per
' sheet, which dispatches on the selected tab. State that must survive from one page to the next
' (row position, page number, column layout, page total) lives in module fields. pd_PrintChannels
' draws m_PrintBitmap, so that field has to be set before a channel tab prints; GetFormImage
' produces such a capture of the tab control.
Imports System.Drawing.Printing
Imports System.IO

Namespace TCCentral
Module modPrint

    ''' <summary>
    ''' WithEvents lets the Handles clauses below receive BeginPrint and PrintPage. Because the one
    ''' document keeps its printer and page settings between jobs, changes made in PageSetup carry
    ''' into later previews and prints.
    ''' </summary>
    Public WithEvents PrintDoc As New PrintDocument()
    ''' <summary>
    ''' Drawn centred by pd_PrintChannels; it must not be Nothing when a channel tab is printed.
    ''' </summary>
    Public m_PrintBitmap As Bitmap
    Public printFont As Font
    Public streamToPrint As StreamReader
    ''' <summary>
    ''' Appended to the header line that pd_PrintDataLog draws above each data log sheet.
    ''' </summary>
    Public HeaderFileName As String

    ''' <summary>
    ''' The preview dialog renders the pages by making PrintDoc raise its print events. If no
    ''' printer is installed, InvalidPrinterException is caught and the user is offered the shell's
    ''' Add Printer wizard instead.
    ''' </summary>
    Public Sub PrintPreview()
        frmMain.dlgPrintPreview.Document = PrintDoc
        ' Mono's dialogs leave their controller on the document: each job sets its own.
        PrintDoc.PrintController = New PreviewPrintController
        frmMain.dlgPrintPreview.WindowState = FormWindowState.Maximized
        Try
            frmMain.dlgPrintPreview.ShowDialog()
        Catch ex As System.Drawing.Printing.InvalidPrinterException
            Dim caption As String = My.Application.Info.Title
            Dim message As String
            message = "Before you can perform printer-related tasks such as printing or print preview of a document, " & _
            "you need to install a printer. Do you want to install a printer now?"
            If MessageBox.Show(message, caption, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                System.Diagnostics.Process.Start("rundll32.exe", "shell32.dll,SHHelpShortcuts_RunDLL AddPrinter")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' When the user cancels, the sub returns before the write-back and the document keeps its old
    ''' settings. Otherwise the dialog's settings become the document's. Any exception is shown in a
    ''' message box rather than passed up.
    ''' </summary>
    Public Sub PageSetup()
        Try
            Dim oPageSetupDlg As New PageSetupDialog
            oPageSetupDlg.PrinterSettings = PrintDoc.PrinterSettings
            oPageSetupDlg.PageSettings = PrintDoc.DefaultPageSettings
            If (oPageSetupDlg.ShowDialog() = DialogResult.Cancel) Then
                Exit Sub
            End If
            PrintDoc.PrinterSettings = oPageSetupDlg.PrinterSettings
            PrintDoc.DefaultPageSettings = oPageSetupDlg.PageSettings
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The print dialog's options depend on the tab. Only the data log tab allows a page range, the
    ''' current page or a selection, because only it prints more than one page. Any other tab index
    ''' leaves the options as the last call set them. The PrintRange the user picks is read later by
    ''' DataLog_BeginPrint, pd_PrintDataLog and DrawFooter.
    ''' </summary>
    Public Sub PrintToPrinter()
        Dim pd As PrintDialog
        pd = frmMain.dlgPrint
        Select Case frmMain.TabControl1.SelectedIndex
            Case frmMain.TAB_CHAN_A To frmMain.TAB_CHAN_D
                pd.AllowCurrentPage = False
                pd.AllowPrintToFile = False
                pd.AllowSomePages = False
                pd.AllowSelection = False
            Case frmMain.TAB_CHART
                pd.AllowCurrentPage = False
                pd.AllowPrintToFile = False
                pd.AllowSomePages = False
                pd.AllowSelection = False
            Case frmMain.TAB_DLOG
                pd.AllowCurrentPage = True
                pd.AllowPrintToFile = False
                pd.AllowSomePages = True
                pd.AllowSelection = True
        End Select
        pd.Document = PrintDoc
        ' Printing here goes through the standard controller, which shows no preview window, in
        ' place of the preview controller that PrintPreview may have left on the same document.
        PrintDoc.PrintController = New StandardPrintController
        If pd.ShowDialog() = DialogResult.OK Then
            PrintDoc.Print()
        End If
        pd = Nothing
    End Sub

    ''' <summary>
    ''' Declares gdi32's BitBlt, a block copy of pixels between two device contexts; SRCCOPY is the
    ''' raster operation that copies the source as it is.
    ''' </summary>
    Private Declare Auto Function BitBlt Lib "gdi32.dll" ( _
                                            ByVal hdcDest As IntPtr, _
                                            ByVal nXDest As Integer, _
                                            ByVal nYDest As Integer, _
                                            ByVal nWidth As Integer, _
                                            ByVal nHeight As Integer, _
                                            ByVal hdcSrc As IntPtr, _
                                            ByVal nXSrc As Integer, _
                                            ByVal nYSrc As Integer, _
                                            ByVal dwRop As Integer) _
                                            As Boolean
    Private Const SRCCOPY As Integer = &HCC0020

    ''' <summary>
    ''' Called once per printed sheet. It dispatches on the selected tab, so the tab must not change
    ''' while a job runs.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, _
    ByVal e As System.Drawing.Printing.PrintPageEventArgs) _
    Handles PrintDoc.PrintPage

        ' Mono's printer surface places text in points where lines take the page's 1/100 inch, and
        ' drops text laid out in a rectangle: there the chart and data log pages are drawn as the
        ' preview draws them, on a bitmap (300 dpi), and the bitmap is printed.
        Dim printed As PrintPageEventArgs = e
        Dim page As Bitmap = Nothing
        ' The bitmap detour is taken only on Mono, only for real printing (not preview), and only
        ' for tab indices from TAB_CHART upward.
        If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso Not PrintDoc.PrintController.IsPreview _
            AndAlso frmMain.TabControl1.SelectedIndex >= frmMain.TAB_CHART Then
            ' Spans from the page origin to the right and bottom margins plus the left and top
            ' margins. With 1-inch margins on letter paper, MarginBounds is (100,100,650,900), so
            ' bounds is 850 by 1100 and the bitmap 2550 by 3300 pixels.
            Dim bounds As New Rectangle(0, 0, e.MarginBounds.Right + e.MarginBounds.Left, e.MarginBounds.Bottom + e.MarginBounds.Top)
            page = New Bitmap(bounds.Width * 3, bounds.Height * 3)
            ' At 100 dpi one pixel is one hundredth of an inch, the printer's page unit. The 3x
            ' transform then lets the tab routines keep drawing in page coordinates while getting
            ' three pixels per unit.
            page.SetResolution(100, 100)
            Dim g As Graphics = Graphics.FromImage(page)
            g.ScaleTransform(3, 3)
            ' Swaps in event args whose Graphics draws on the bitmap but with the same margins, so
            ' the tab routines need no change. The variable printed keeps the real printer args.
            e = New PrintPageEventArgs(g, e.MarginBounds, bounds, e.PageSettings)
        End If

        Select Case frmMain.TabControl1.SelectedIndex
            Case frmMain.TAB_CHAN_A To frmMain.TAB_CHAN_D
                pd_PrintChannels(e)
            Case frmMain.TAB_CHART
                pd_PrintChart(e)
            Case frmMain.TAB_DLOG
                pd_PrintDataLog(e)
        End Select

        ' Closes the bitmap's Graphics and shrinks the 3x bitmap into the real page bounds.
        ' HasMorePages is then copied back, or a data log job would stop after its first sheet.
        If page IsNot Nothing Then
            e.Graphics.Dispose()
            printed.Graphics.DrawImage(page, e.PageBounds)
            printed.HasMorePages = e.HasMorePages
            page.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' The chart rectangle starts below a band as tall as the title measured in 15-point Arial. It
    ''' is also shortened by the measured footnote height, leaving that much room below it inside
    ''' the margins.
    ''' </summary>
    Private Sub pd_PrintChart(ByRef e As System.Drawing.Printing.PrintPageEventArgs)
        Dim rect As System.Drawing.Rectangle = e.MarginBounds
        Dim titleRect As New RectangleF(rect.Left, e.MarginBounds.Top, _
                                        e.MarginBounds.Width, e.MarginBounds.Height)
        Dim chartTitle As String = "UWTC Series Chart Plot"
        Dim footnote As String = "This is a Footer"
        Dim headerFont As Font = New Font("Arial", 15)
        Dim brush As Brush = New SolidBrush(Color.Black)
        Dim titleSize As SizeF = e.Graphics.MeasureString(chartTitle, headerFont)
        Dim textSize As SizeF = e.Graphics.MeasureString(footnote, headerFont)
        Dim textRect As New RectangleF(titleRect.Left, titleRect.Top, _
                                    titleRect.Width, titleSize.Height)
        Dim chartRect As New Nevron.GraphicsCore.NRectangleF(titleRect.Left, _
            textRect.Bottom, titleRect.Width, titleRect.Height - titleSize.Height - textSize.Height)
        Dim oChartView As Nevron.Chart.View.NChartPrintView
        ' The print view wraps the chart document together with this page's Graphics, so the chart
        ' renders straight onto the sheet (or onto the Mono bitmap).
        oChartView = New Nevron.Chart.View.NChartPrintView(ncControl.Document, e.Graphics)


        Try
            'oChartView is the NchartView that holds your Nevron Chart
            'e.Graphics is your graphic from the print event
            'chartregion will be the area you want the chart to print to
            oChartView.Print(chartRect)
        Finally
            'dispose of the chartview when you are done
            oChartView.Dispose()
        End Try
        ' dispose of the fonts..
        headerFont.Dispose()
        brush.Dispose()

        ' finished...
        e.HasMorePages = False

    End Sub
    ''' <summary>
    ''' Centres the captured image inside the margins using integer division. For example, a
    ''' 650-wide margin box and a 450-wide bitmap give xPos = 100 + 100 = 200. A bitmap larger than
    ''' the margins gets a negative offset and spills past them. Always one page.
    ''' </summary>
    Private Sub pd_PrintChannels(ByRef e As System.Drawing.Printing.PrintPageEventArgs)
        Dim xPos As Integer = e.MarginBounds.X + (e.MarginBounds.Width - m_PrintBitmap.Width) \ 2
        Dim yPos As Integer = e.MarginBounds.Y + (e.MarginBounds.Height - m_PrintBitmap.Height) \ 2
        e.Graphics.DrawImage(m_PrintBitmap, xPos, yPos)
        e.HasMorePages = False
    End Sub

    Public Function GetFormImage() As Bitmap
        ' catpures and returns an image of the form
        Dim hdcScreen As IntPtr
        Dim hdcDest As IntPtr
        Dim frmGraphics As Graphics

        frmGraphics = frmMain.TabControl1.CreateGraphics
        ' Creating the bitmap from the control's Graphics gives it the screen's resolution.
        Dim frmImage As New Bitmap(frmMain.TabControl1.ClientSize.Width, frmMain.TabControl1.ClientSize.Height, frmGraphics)
        Dim bmGraphics As Graphics = Graphics.FromImage(frmImage)

        ' The screen copy of the client area that BitBlt made, in its managed form (gdi32 is not to
        ' be had everywhere), once what lay over it (the menu just closed) is painted over.
        Application.DoEvents()
        ' Copies whatever pixels are on screen where the tab control's client area sits, so the
        ' control must be visible and uncovered. The caller owns the returned bitmap.
        bmGraphics.CopyFromScreen(frmMain.TabControl1.PointToScreen(Point.Empty), Point.Empty, frmImage.Size)
        Return frmImage
    End Function


    ''' <summary>
    ''' Shared by header and cell text: left-aligned, vertically centred, and cut with an ellipsis
    ''' when a value is wider than its column.
    ''' </summary>
    Private oStringFormat As New StringFormat()
    Private oStringFormatComboBox As StringFormat
    Private oButton As Button
    Private oCheckbox As CheckBox
    Private oComboBox As ComboBox

    ''' <summary>
    ''' Sum of the grid's column widths in screen pixels, used to scale the columns to the printable
    ''' width.
    ''' </summary>
    Private nTotalWidth As Int16
    ''' <summary>
    ''' Index of the next row to print. It persists across PrintPage calls, so each new sheet
    ''' resumes where the last one stopped.
    ''' </summary>
    Private nRowPos As Int16
    ''' <summary>
    ''' True when the next row needs the header line and column header row drawn first.
    ''' </summary>
    Private NewPage As Boolean
    Private nPageNo As Int16
    Private Header As String = ""


    ''' <summary>
    ''' Runs once per job, before the first page. For the data log tab it resets paging to row 0,
    ''' page 1. For the CurrentPage range it starts at the first row scrolled into view, so the
    ''' printout matches what the user sees. Other tabs leave this state untouched.
    ''' </summary>
    Private Sub DataLog_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) _
    Handles PrintDoc.BeginPrint
        If frmMain.TabControl1.SelectedIndex <> frmMain.TAB_DLOG Then Exit Sub
        oStringFormat.Alignment = StringAlignment.Near
        oStringFormat.LineAlignment = StringAlignment.Center
        oStringFormat.Trimming = StringTrimming.EllipsisCharacter

        oStringFormatComboBox = New StringFormat()
        oStringFormatComboBox.LineAlignment = StringAlignment.Center
        oStringFormatComboBox.FormatFlags = StringFormatFlags.NoWrap
        oStringFormatComboBox.Trimming = StringTrimming.EllipsisCharacter

        oButton = New Button()
        oCheckbox = New CheckBox()
        oComboBox = New ComboBox()

        nTotalWidth = 0
        For Each oColumn As DataGridViewColumn In frmMain.DataGridView1.Columns
            nTotalWidth += oColumn.Width
        Next

        nPageNo = 1
        NewPage = True
        nRowPos = 0

        If PrintDoc.PrinterSettings.PrintRange = PrintRange.CurrentPage Then
            nRowPos = CType(frmMain.DataGridView1.FirstDisplayedScrollingRowIndex, Int16)
        End If

    End Sub

    ''' <summary>
    ''' Read once when the module initialises and printed in each data log footer.
    ''' </summary>
    Dim sUserName As String = SystemInformation.UserName


    ''' <summary>
    ''' Draws rows from nRowPos until the sheet is full. It then returns with HasMorePages set so
    ''' the document asks for another sheet. The static lists keep the column layout, which is built
    ''' only on page 1, for the later pages.
    ''' </summary>
    Private Sub pd_PrintDataLog(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Static startX As Collections.ArrayList = New Collections.ArrayList
        Static startWidth As Collections.ArrayList = New Collections.ArrayList
        Static startY As ArrayList = New ArrayList
        Static rowHeight As Int16
        Dim oRow As New DataGridViewRow
        Dim nRowsPerPage As Integer
        Dim nTopMargin As Int16
        Dim nLeftMargin As Int16
        Dim count As Int16

        Dim nHeight As Int16
        Dim nWidth As Int16

        nTopMargin = e.MarginBounds.Top
        nLeftMargin = e.MarginBounds.Left

        ' Each column gets a share of the margin width in proportion to its grid width, rounded
        ' down. For example, columns of 200 and 300 pixels (total 500) on a 650-wide margin become
        ' 260 and 390.
        If nPageNo = 1 Then
            startX.Clear()
            startWidth.Clear()
            For Each oColumn As DataGridViewColumn In frmMain.DataGridView1.Columns

                Dim oColumnWidth As Double = CDbl(oColumn.Width) / CDbl(nTotalWidth) * nTotalWidth

                nWidth = Math.Floor(oColumnWidth * (e.MarginBounds.Width / nTotalWidth))

                ' Header text is measured wrapped to the column width, plus 11 of padding. The
                ' value left from the last column becomes the single height used for every header
                ' and data row.
                rowHeight = e.Graphics.MeasureString(oColumn.HeaderText, _
                oColumn.InheritedStyle.Font, nWidth).Height + 11
                startX.Add(nLeftMargin)
                startWidth.Add(nWidth)
                nLeftMargin += nWidth


            Next
        End If



        ' nRowsPerPage is really the end index for the whole job, not a per-page figure.
        If PrintDoc.PrinterSettings.PrintRange = PrintRange.Selection Then
            nRowsPerPage = frmMain.DataGridView1.SelectedRows.Count
        Else
            nRowsPerPage = frmMain.DataGridView1.Rows.Count
        End If

        Do While nRowPos < nRowsPerPage


            'Set Next row
            If PrintDoc.PrinterSettings.PrintRange = PrintRange.Selection Then
                ' Selected rows are taken from the end of SelectedRows. With 3 selected, position
                ' 0 reads index 2 and position 2 reads index 0.
                oRow = frmMain.DataGridView1.SelectedRows(nRowsPerPage - nRowPos - 1)
            Else
                oRow = frmMain.DataGridView1.Rows(CInt(nRowPos))
            End If


            'Check whether the current row will fit the page
            If nTopMargin + rowHeight >= e.MarginBounds.Height + e.MarginBounds.Top Then
                DrawFooter(e, count)
                NewPage = True
                nPageNo += 1
                e.HasMorePages = True
                ' A current-page job ends after this one sheet.
                If PrintDoc.PrinterSettings.PrintRange = PrintRange.CurrentPage Then
                    blnGotNumPages = False
                    e.HasMorePages = False
                    Exit Sub
                End If
                With PrintDoc.PrinterSettings
                    ' For all pages or a selection, returning with HasMorePages True makes the
                    ' document raise PrintPage again for the next sheet.
                    If .PrintRange <> PrintRange.SomePages Then
                        Exit Sub
                    End If
                    ' For a page range, pages before FromPage are wiped and redrawn on the same
                    ' sheet. For example, with pages 2 to 3: page 1 fills, nPageNo becomes 2 (not
                    ' above 2), and the sheet is cleared; page 2 fills, nPageNo becomes 3 (below
                    ' 4), and the sheet is emitted; page 3 fills, nPageNo becomes 4, and the job
                    ' ends.
                    Select Case nPageNo
                        Case Is <= CType(.FromPage, Int16)
                            e.Graphics.Clear(System.Drawing.Color.White) ' Blank out current print
                            nTopMargin = e.MarginBounds.Top
                        Case Is < CType(.ToPage + 1, Int16)
                            Exit Sub
                        Case Else
                            blnGotNumPages = False
                            e.HasMorePages = False
                            Return
                    End Select
                End With
            Else
                If NewPage Then


                    'Draw Header
                    Header = "Contoso Wireless Products        Filename: " & HeaderFileName
                    ' The header line sits above the top margin, raised by its wrapped height plus
                    ' 13.
                    e.Graphics.DrawString(Header, _
                    New System.Drawing.Font(frmMain.DataGridView1.Font, _
                    System.Drawing.FontStyle.Bold), _
                    System.Drawing.Brushes.Black, _
                    e.MarginBounds.Left, e.MarginBounds.Top - _
                    e.Graphics.MeasureString(Header, _
                    New System.Drawing.Font(frmMain.DataGridView1.Font, _
                    System.Drawing.FontStyle.Bold), _
                    e.MarginBounds.Width).Height - 13)

                    ' Draw Columns
                    nTopMargin = e.MarginBounds.Top
                    Dim i As Int16 = 0
                    For Each oColumn As DataGridViewColumn In frmMain.DataGridView1.Columns
                        e.Graphics.FillRectangle(New SolidBrush(Drawing.Color.LightGray), _
                            New Rectangle(CType(startX(i), Int32), nTopMargin, _
                            CType(startWidth(i), Int32), rowHeight))
                        e.Graphics.DrawRectangle(Pens.Black, _
                            New Rectangle(CType(startX(i), Int32), nTopMargin, _
                            CType(startWidth(i), Int32), rowHeight))
                        e.Graphics.DrawString(oColumn.HeaderText, oColumn.InheritedStyle.Font, _
                        New SolidBrush(oColumn.InheritedStyle.ForeColor), _
                        New RectangleF(CType(startX(i), Single), nTopMargin, _
                        CType(startWidth(i), Single), rowHeight), oStringFormat)
                        i += 1
                    Next
                    NewPage = False

                End If

                ' Advancing before drawing puts the first row directly under the column header
                ' row, and each later row under the previous one.
                nTopMargin += rowHeight
                Dim j As Int16 = 0
                Dim oCell As DataGridViewCell

                'Draw Columns Contents
                For Each oCell In oRow.Cells
                    e.Graphics.DrawString(oCell.Value.ToString, oCell.InheritedStyle.Font, _
                    New SolidBrush(oCell.InheritedStyle.ForeColor), _
                    New RectangleF(CType(startX(j), Single), nTopMargin, _
                    CType(startWidth(j), Single), rowHeight), oStringFormat)
                    'Drawing Cells Borders 
                    e.Graphics.DrawRectangle(Pens.Black, _
                    New Rectangle(CType(startX(j), Int32), nTopMargin, _
                    CType(startWidth(j), Int32), rowHeight))
                    j += 1
                Next

                nRowPos += 1
                count += 1
            End If
        Loop

        ' Every row is printed: the last sheet gets its footer, and the page-total flag is cleared
        ' so the next job recomputes it.
        DrawFooter(e, count)
        blnGotNumPages = False
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Set once the page total has been worked out for the current job; cleared whenever a data log
    ''' job ends.
    ''' </summary>
    Private blnGotNumPages As Boolean
    Private strNumOfPages As String
    Private Sub DrawFooter(ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
       ByVal RowsPerPage As Int32)

        Dim sPageNum As String
        With PrintDoc.PrinterSettings

            ' The total is computed once per job, from the rows that fit on the first footer's
            ' page. For example, 100 grid rows at 25 per page gives Ceiling(100/25) = 4.
            If Not blnGotNumPages Then
                blnGotNumPages = True
                Select Case .PrintRange
                    Case PrintRange.Selection
                        strNumOfPages = Math.Ceiling(CDbl(frmMain.DataGridView1.SelectedRows.Count) / CDbl(RowsPerPage)).ToString
                    Case PrintRange.AllPages
                        strNumOfPages = Math.Ceiling(CDbl(frmMain.DataGridView1.Rows.Count) / CDbl(RowsPerPage)).ToString
                    Case PrintRange.CurrentPage
                        strNumOfPages = Math.Ceiling(CDbl(frmMain.DataGridView1.Rows.Count) / CDbl(RowsPerPage)).ToString
                    Case PrintRange.SomePages
                        strNumOfPages = Math.Ceiling(CDbl(frmMain.DataGridView1.Rows.Count) / CDbl(RowsPerPage)).ToString
                End Select
            End If

            ' A current-page job shows a fixed label instead of "n of m", since its page total
            ' would not match the single sheet printed.
            If .PrintRange = PrintRange.CurrentPage Then
                sPageNum = "Selected Current Page"
            Else
                sPageNum = nPageNo.ToString + " of " + strNumOfPages
            End If

        End With

        ' Print Footer
        e.Graphics.DrawString(sUserName, frmMain.DataGridView1.Font, Brushes.Black, _
        e.MarginBounds.Left + (e.MarginBounds.Width - e.Graphics.MeasureString(sPageNum, _
              frmMain.DataGridView1.Font, e.MarginBounds.Width).Width), e.MarginBounds.Top + _
        e.MarginBounds.Height + 7)

        ' Print left footer
        e.Graphics.DrawString(Now.ToLongDateString() & " " & Now.ToShortTimeString(), _
        frmMain.DataGridView1.Font, Brushes.Black, e.MarginBounds.Left, _
        e.MarginBounds.Top + e.MarginBounds.Height + 7)

        'print footer in center
        e.Graphics.DrawString(sPageNum, frmMain.DataGridView1.Font, Brushes.Black, _
       e.MarginBounds.Left + (e.MarginBounds.Width - e.Graphics.MeasureString(sPageNum, _
             frmMain.DataGridView1.Font, e.MarginBounds.Width).Width) / 2, _
       e.MarginBounds.Top + e.MarginBounds.Height + 31)
    End Sub
    Public MinPage As Integer
    Public MaxPage As Integer


End Module
End Namespace
