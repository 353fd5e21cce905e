' Prints and previews the active FormDocument's PDF, toggles message receiving, and reloads the
' meeting contents. The print and preview handlers save PdfDocument1 to a MemoryStream, open it as
' pdfFile for rendering, and set up the dialogs. PrintDocument1's BeginPrint, QueryPageSettings
' and PrintPage events then draw pages from pdfFile, sharing currentPage,
' printDocuemnt_PrintPostion, g_printMode and g_colorMode. The preview's replacement print button
' leads to print_start, which calls the print handler with a Nothing sender so that it reuses the
' preview's pdfFile. The reload handler stops server events, ends the session, deletes temporary
' files, downloads the contents again and restarts events.
#Region "Imports"

Imports System.Collections.Specialized
Imports System.IO
Imports System.Xml
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFRender4NET
Imports Xceed.Compression
Imports Xceed.Zip
Imports Xceed.FileSystem
Imports System.Text
Imports System.Drawing.Printing

#End Region

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

#Region "Controls"

#End Region

#Region "Imports DPI Factor"

#End Region

#Region "Printing Variables"

#End Region

#Region "General Variables"

#End Region

#Region "PDF印刷処理"

    ''' <summary>
    ''' 印刷ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonItem_Print_Click(sender As Object, e As EventArgs) Handles ButtonItem_Print.Click
        ' Printing is refused while ButtonItem_Save is enabled, so a print always works from the
        ' document's saved state.
        If ButtonItem_Save.Enabled = True Then
            MsgBox(My.Resources.MSG_CONF_PRINTBEFORE2, MsgBoxStyle.OkOnly, oTitle)
            Exit Sub
        End If

        ' Get the active form document.
        Dim document As FormDocument = GetFormDocument()
        If document Is Nothing Then
            Exit Sub
        End If

        ButtonItem_Menu.ClosePopup()

        ' Resets the note-continuation index and the preview flag, because PrintPage reads both
        ' while deciding what to draw.
        printDocuemnt_PrintPostion = 0
        printDocument_preview = False


        'サイズ設定
        Dim ps As System.Drawing.Printing.PaperSize
        Dim w, h As Integer
        Dim paperkind As System.Drawing.Printing.PaperKind

        Dim fs As New System.IO.MemoryStream()
        ' A Nothing sender means print_start called this from the preview window, where pdfFile is
        ' already open and owned by the preview. Only a real button click opens a fresh copy here.
        If sender IsNot Nothing Then
            document.PdfDocument1.Save(fs)
            'Render from memory PDF
            pdfFile = O2S.Components.PDFRender4NET.PDFFile.Open(fs)
            pdfFile.SerialNumber = "YOUR-PDFRENDER4NET-SERIAL-NUMBER"
        End If

        ' The dialog starts with the whole document selected. The page numbers are 1-based, so a
        ' 5-page PDF offers 1 to 5.
        PrintDialog1.PrinterSettings.MinimumPage = 1
        PrintDialog1.PrinterSettings.MaximumPage = document.PdfDocument1.PageCount
        PrintDialog1.PrinterSettings.FromPage = PrintDialog1.PrinterSettings.MinimumPage
        PrintDialog1.PrinterSettings.ToPage = PrintDialog1.PrinterSettings.MaximumPage
        PrintDialog1.AllowSelection = False
        PrintDocument1.DocumentName = String.Format(My.Resources.MSG_PRINT_EXEC, document.Text)

        ' The size of the first page alone picks the orientation and paper for the whole job.
        w = CInt(pdfFile.GetPageSize(0).Width)
        h = CInt(pdfFile.GetPageSize(0).Height)

        ' The checks run in order and each later one overrides the earlier, so the smallest
        ' matching size wins. For a wide page of w=842 none match and A4 stays; 1000 gives A3; 700
        ' gives B4; 590 passes both the 720 and 595 tests and ends as A5.
        paperkind = Printing.PaperKind.A4
        If w > h Then
            PrintDialog1.PrinterSettings.DefaultPageSettings.Landscape = True
            If w > 842 Then
                paperkind = Drawing.Printing.PaperKind.A3
            End If
            If w < 720 Then
                paperkind = Drawing.Printing.PaperKind.B4
            End If
            If w <= 595 Then
                paperkind = Drawing.Printing.PaperKind.A5
            End If
        Else
            PrintDialog1.PrinterSettings.DefaultPageSettings.Landscape = False
            If h > 842 Then
                paperkind = Drawing.Printing.PaperKind.A3
            End If
            If h < 720 Then
                paperkind = Drawing.Printing.PaperKind.B4
            End If
            If h <= 595 Then
                paperkind = Drawing.Printing.PaperKind.A5
            End If
        End If

        ' If the printer lists several sizes of the chosen kind, the last one is kept. If it lists
        ' none, the printer's default paper stays.
        For Each p In PrintDialog1.PrinterSettings.PaperSizes
            If p.[Kind] = paperkind Then
                PrintDialog1.PrinterSettings.DefaultPageSettings.PaperSize = p
            End If
        Next


        Dim defprn As System.Drawing.Printing.PrinterSettings = New System.Drawing.Printing.PrinterSettings

        ' pdfFile is released however the dialogs end (Finally), when this handler opened it.
        Try
        ' Settings are copied from the dialog onto PrintDocument1 only when the user confirms.
        ' Cancelling leaves the document's settings as they were.
        If PrintDialog1.ShowDialog(Me) = DialogResult.OK Then
            ' The chosen From/To pages also become the document's Minimum/Maximum, so the job's
            ' allowed range is the selected range.
            PrintDocument1.PrinterSettings.MinimumPage = PrintDialog1.PrinterSettings.FromPage
            PrintDocument1.PrinterSettings.MaximumPage = PrintDialog1.PrinterSettings.ToPage
            PrintDocument1.PrinterSettings.FromPage = PrintDialog1.PrinterSettings.FromPage
            PrintDocument1.PrinterSettings.ToPage = PrintDialog1.PrinterSettings.ToPage
            PrintDocument1.PrinterSettings.PrinterName = PrintDialog1.PrinterSettings.PrinterName
            PrintDocument1.PrinterSettings.Duplex = PrintDialog1.PrinterSettings.Duplex


            ' The paper is matched again by Kind against the PaperSizes of the printer named
            ' above, rather than reusing the dialog's PaperSize object.
            For Each p In PrintDocument1.PrinterSettings.PaperSizes
                If p.[Kind] = PrintDialog1.PrinterSettings.DefaultPageSettings.PaperSize.[Kind] Then
                    PrintDocument1.DefaultPageSettings.PaperSize = p
                End If
            Next


            PrintDocument1.DefaultPageSettings.Landscape = PrintDialog1.PrinterSettings.DefaultPageSettings.Landscape
            Dim landscp As Boolean

            If PrintDialog1.PrinterSettings.LandscapeAngle = 90 Or PrintDialog1.PrinterSettings.LandscapeAngle = 270 Then
                landscp = True
            Else
                landscp = False
            End If
            ' g_colorMode is stored so that QueryPageSettings can apply the same colour choice to
            ' every page of the job.
            If PrintDialog1.PrinterSettings.DefaultPageSettings.Color = True Then
                g_colorMode = True
            Else
                g_colorMode = False
            End If

            ' Printing to file first asks for a target name. Cancelling or giving an empty name
            ' ends the handler, and the Finally block still runs.
            If PrintDialog1.PrinterSettings.PrintToFile = True Then
                SaveFileDialog1.Title = My.Resources.TITLE_SAVE_FILE
                SaveFileDialog1.Filter = My.Resources.OPENDIALOG2_FILLTER
                If SaveFileDialog1.ShowDialog(Me) <> DialogResult.OK OrElse SaveFileDialog1.FileName = "" Then
                    Exit Sub
                End If
                PrintDocument1.PrinterSettings.PrintFileName = SaveFileDialog1.FileName
            End If

            ' PrintToFile is copied only after PrintFileName has been set, so the file target and
            ' the flag reach the document together.
            PrintDocument1.PrinterSettings.PrintToFile = PrintDialog1.PrinterSettings.PrintToFile
            PrintDocument1.PrinterSettings.PrintRange = PrintDialog1.PrinterSettings.PrintRange
            PrintDocument1.PrinterSettings.Copies = PrintDialog1.PrinterSettings.Copies

            ' A print of all pages needs a second confirmation. Answering No ends the handler
            ' without printing.
            If PrintDocument1.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.AllPages Then
                Dim res As MsgBoxResult = MsgBox(My.Resources.MSG_PRINT_ALL, MsgBoxStyle.YesNo, oTitle)
                If res = MsgBoxResult.No Then Exit Sub
            End If
            document.Cursor = Cursors.WaitCursor

            ' Print runs the BeginPrint, QueryPageSettings and PrintPage events before it returns,
            ' so the wait cursor covers the whole job.
            PrintDocument1.Print()

            document.Cursor = Cursors.Default

            LabelItem_Status.Text = My.Resources.STATUS_PRINT
        End If
        Finally
        If sender IsNot Nothing Then
            pdfFile.Dispose()
            pdfFile = Nothing
        End If
        End Try
    End Sub

    ''' <summary>
    ''' ボタンアイテム_ No Recieve_クリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonItem_NoRecieve_Click(sender As Object, e As EventArgs) Handles ButtonItem_NoRecieve.Click

        ' Tag holds the toggle state, 0 for receiving and 1 for not receiving. A Tag of Nothing
        ' converts to 0, so the first click switches receiving off.
        If CInt(ButtonItem_NoRecieve.Tag) = 0 Then
            ButtonItem_NoRecieve.Tag = 1
            ButtonItem_NoRecieve.Tooltip = My.Resources.LABEL_NORECV
            ButtonItem_NoRecieve.Image = My.Resources.person
            ButtonItem_NoRecieve.Checked = True
            LabelItem_Status.Text = My.Resources.MSG_NORECV

            ' The server-sent event stream is only stopped or started when g_serverversion is 3 or
            ' higher. Older servers just get the UI change.
            If g_serverversion >= 3 Then
                sseReceiveStop()
            End If
        Else
            ' g_messagefirst is cleared only when receiving is switched back on.
            g_messagefirst = False
            ButtonItem_NoRecieve.Tag = 0
            ButtonItem_NoRecieve.Tooltip = My.Resources.LABEL_RECV
            ButtonItem_NoRecieve.Image = My.Resources.persontow
            ButtonItem_NoRecieve.Checked = False
            LabelItem_Status.Text = My.Resources.MSG_RECV

            If g_serverversion >= 3 Then
                sseReceiveStart()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the index, within Screen.AllScreens, of the first screen whose horizontal span
    ''' contains the form's Left edge, widened 4 pixels to the left.
    ''' </summary>
    Public Function getMonitorPostion() As Integer
        Dim n As Integer
        Dim s1 As System.Windows.Forms.Screen

        n = 0
        For Each s1 In System.Windows.Forms.Screen.AllScreens
            Dim r1 As Rectangle = s1.Bounds
            ' Only the X axis is tested. With screens at 0..1920 and 1920..3840 and Left=1916, the
            ' first screen fails (1916 > 1916 is false) and the second passes (1916 <= 1916), so 1
            ' is returned.
            If (CInt(r1.Left - 4) <= Me.Left) And (CInt(s1.Bounds.Right - 4) > Me.Left) Then
                Return n
            End If
            n = n + 1
        Next s1

        ' A form outside every screen's span falls back to screen 0.
        Return 0

    End Function

    ''' <summary>
    ''' ボタンアイテム_Preview_クリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonItem_Preview_Click(sender As Object, e As EventArgs) Handles ButtonItem_Preview.Click
        ' The preview is gated on ButtonItem_QuickSave, while printing is gated on
        ' ButtonItem_Save.
        If ButtonItem_QuickSave.Enabled = True Then
            MsgBox(My.Resources.MSG_CONF_PRINTBEFORE, MsgBoxStyle.OkOnly, oTitle)
            Exit Sub
        End If

        ' Get the active form document.
        Dim document As FormDocument = GetFormDocument()
        If document Is Nothing Then
            Exit Sub
        End If

        ' Any pdfFile still open from an earlier render is released before it is replaced below.
        If pdfFile IsNot Nothing Then
            pdfFile.Dispose()
        End If

        ButtonItem_Menu.ClosePopup()


        ' Rendering uses an in-memory copy of the saved PDF, so the open document is never read
        ' directly while pages are drawn.
        Dim fs As New System.IO.MemoryStream()
        document.PdfDocument1.Save(fs)
        'Render from memory PDF
        pdfFile = O2S.Components.PDFRender4NET.PDFFile.Open(fs)
        pdfFile.SerialNumber = "YOUR-PDFRENDER4NET-SERIAL-NUMBER"

        PrintPreviewDialog1.Document.DocumentName = String.Format(My.Resources.MSG_PRINTVIEW_EXEC, document.Text)

        Dim monitorPos As Integer
        monitorPos = getMonitorPostion()

        ' The preview opens maximized when the form is maximized; otherwise it takes the form's
        ' own bounds.
        If Me.WindowState = FormWindowState.Maximized Then
            PrintPreviewDialog1.WindowState = FormWindowState.Maximized
        Else
            PrintPreviewDialog1.Left = Me.Left
            PrintPreviewDialog1.Top = Me.Top
            PrintPreviewDialog1.Width = Me.Width
            PrintPreviewDialog1.Height = Me.Height
        End If

        ' The preview always renders every page, whatever range was last printed.
        PrintPreviewDialog1.Document.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.AllPages
        printDocuemnt_PrintPostion = 0
        ' printDocument_preview stays True only while the modal dialog is open. It is cleared once
        ' the dialog closes, whether ShowDialog returns normally or throws.
        printDocument_preview = True
        Try
            PrintPreviewDialog1.ShowDialog(Me)
        Catch ex As Exception
        End Try

        ' The preview owns this pdfFile, so it is released here after the dialog closes. A print
        ' started from inside the preview leaves it open because its sender is Nothing.
        printDocument_preview = False
        pdfFile.Dispose()
        pdfFile = Nothing

        fs.Dispose()

    End Sub

    ''' <summary>
    ''' PDF印刷開始処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PrintDocument1_BeginPrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        ' BeginPrint runs for both printing and preview, so each run starts again from the first
        ' page of the range.
        currentPage = 0
        ' FromPage is 1-based and currentPage is 0-based. A range of 3 to 5 therefore starts at
        ' currentPage 2.
        If PrintDocument1.PrinterSettings.PrintRange = PrintRange.SomePages Then
            currentPage = PrintDocument1.PrinterSettings.FromPage - 1
        End If
        ' Lets pending window messages run before the first page is produced.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' PDF印刷処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PrintDocument1_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' hasMore becomes True when a page's notes do not fit. The same PDF page is then emitted
        ' again without advancing currentPage.
        Dim hasMore As Boolean = False

        Dim document As FormDocument = GetFormDocument()
        If document Is Nothing Then
            Exit Sub
        End If

        ' A PDF page is drawn when the range is AllPages; when SomePages holds its 1-based number
        ' (currentPage + 1) between FromPage and ToPage; or when CurrentPage matches the viewer's
        ' 0-based PageNumber.
        If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.CurrentPage And document.PdfPageView1.PageNumber = currentPage) Or
        e.PageSettings.PrinterSettings.PrintRange = PrintRange.AllPages Or
        (e.PageSettings.PrinterSettings.PrintRange = PrintRange.SomePages And e.PageSettings.PrinterSettings.FromPage <= currentPage + 1 And e.PageSettings.PrinterSettings.ToPage >= currentPage + 1) Then

            Dim pageSize As O2S.Components.PDFRender4NET.PDFSize = pdfFile.GetPageSize(currentPage)
            Dim dpix As Integer = 72
            Dim dpiy As Integer = 72
            ' PageBounds is in hundredths of an inch. Multiplying by 72/100 gives the page in
            ' units of 72 per inch; only the width-to-height comparison below uses the two values.
            Dim pWidthOnScreen As Single = dpix * e.PageBounds.Width / 100
            Dim pHieghtOnScreen As Single = dpiy * e.PageBounds.Height / 100

            Trace.WriteLine("print left=" & e.MarginBounds.Left & " right=" & e.MarginBounds.Right & " top=" & e.MarginBounds.Top & " bottom=" & e.MarginBounds.Bottom)
            Trace.WriteLine("print left=" & e.PageSettings.Margins.Left & " right=" & e.PageSettings.Margins.Right & " top=" & e.PageSettings.Margins.Top & " bottom=" & e.PageSettings.Margins.Bottom)

            If pWidthOnScreen > pHieghtOnScreen And Not (printDocument_preview) Then
                Dim n1 As String = ""
            End If

            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            ' Mode 0 draws the PDF page alone, centred in the margin box by subtracting half the
            ' page size from the box's centre.
            If g_printMode = 0 Then
                pdfFile.RenderPage(currentPage, e.Graphics, e.MarginBounds.Left + e.MarginBounds.Width / 2 - pageSize.Width / 2, e.MarginBounds.Top + e.MarginBounds.Height / 2 - pageSize.Height / 2)
            End If

            ' Mode 1 draws the page at 70% scale in the top-left corner and flows the page's note
            ' text in a column to its right.
            If g_printMode = 1 Then
                e.Graphics.ScaleTransform(0.7, 0.7)
                pdfFile.RenderPage(currentPage, e.Graphics, 0, 0)
                e.Graphics.ResetTransform()
                ' Notes are only drawn when notes_text holds non-empty text for this 0-based page.
                If Not (document.notes_text(currentPage) Is Nothing) And Not (document.notes_text(currentPage) = "") Then
                    Dim font As Font
                    Dim tt, tt2 As String
                    Dim x, y, i As Integer

                    tt2 = ""
                    i = 0

                    font = New Font(g_printFontName, CSng(g_printFontSize))

                    tt2 = CType(document.notes_text(currentPage), String)
                    ' A non-zero position means the notes overflowed the previous sheet, so
                    ' drawing resumes from that character index.
                    If printDocuemnt_PrintPostion <> 0 Then
                        i = printDocuemnt_PrintPostion
                    End If
                    ' CRLF is turned into LF before lone CR, so each line break becomes exactly
                    ' one LF.
                    If tt2.Contains(vbCr) Then
                        tt2 = tt2.Replace(vbCrLf, vbLf)
                        tt2 = tt2.Replace(vbCr, vbLf)
                    End If

                    ' The note column starts 5 units right of the unscaled page width and wraps at
                    ' the page width minus the PDF width minus 20.
                    x = CInt(pageSize.Width + 5)
                    y = e.MarginBounds.Top
                    ' Lines are laid out while another line fits above the bottom margin and text
                    ' remains. Each outer pass produces one line.
                    While e.MarginBounds.Bottom > y + font.Height AndAlso i < tt2.Length
                        tt = ""
                        While True

                            If i >= tt2.Length Then
                                Exit While
                            End If

                            ' An LF ends the current line and is consumed, so it is never drawn.
                            If CType(tt2(i), String) = vbLf Then
                                i = i + 1
                                Exit While
                            End If

                            tt = tt & CType(tt2(i), String)
                            Dim sizef As Double

                            ' Characters are added one at a time and remeasured. The first one
                            ' that pushes the width past the limit ends the line.
                            sizef = e.Graphics.MeasureString(tt, font).Width
                            If sizef > e.PageBounds.Width - pageSize.Width - 20 Then
                                ' A lone character that does not fit is still printed on its own line.
                                If tt.Length = 1 Then
                                    i = i + 1
                                    Exit While
                                End If
                                ' The overflowing character is removed and i is not advanced, so
                                ' that character starts the next line.
                                tt = tt.Substring(0, tt.Length - 1)
                                Exit While
                            End If
                            i = i + 1
                        End While

                        e.Graphics.DrawString(tt, font, Brushes.Black, x, y)

                        ' y advances by the font's line height on this Graphics, not by the
                        ' measured text height.
                        y = y + CInt(font.GetHeight(e.Graphics))
                    End While

                    font.Dispose()
                    ' Leftover text stores its index and marks hasMore. The same PDF page then
                    ' prints again on the next sheet, continuing the notes.
                    If i < tt2.Length Then
                        printDocuemnt_PrintPostion = i
                        hasMore = True
                    End If

                End If
            End If

            ' Mode 2 prints only the note text in the margin box, with a page label in the
            ' bottom-right corner and no PDF image.
            If g_printMode = 2 Then
                If Not (document.notes_text(currentPage) Is Nothing) And Not (document.notes_text(currentPage) = "") Then
                    Dim font As Font
                    Dim tt2, tt As String
                    Dim x, y, i, h As Integer

                    tt2 = ""
                    i = 0

                    font = New Font(g_printFontName, CSng(g_printFontSize))

                    tt2 = document.notes_text(currentPage)
                    If printDocuemnt_PrintPostion <> 0 Then
                        i = printDocuemnt_PrintPostion
                    End If

                    If tt2.Contains(vbCr) Then
                        tt2 = tt2.Replace(vbCrLf, vbLf)
                        tt2 = tt2.Replace(vbCr, vbLf)
                    End If

                    x = e.MarginBounds.Left
                    y = e.MarginBounds.Top
                    h = e.MarginBounds.Bottom
                    Dim sizef As New SizeF
                    ' The page label is measured first so that its height can be kept free at the
                    ' bottom for it.
                    sizef = e.Graphics.MeasureString(My.Resources.TEXT_PAGENO & CStr(currentPage + 1), font, e.MarginBounds.Width, StringFormat.GenericTypographic)

                    ' Example: a margin bottom of 1000 and a label 20 high leave text lines up to
                    ' y=980.
                    h = CInt(h - sizef.Height)  'ページ番号分を引く
                    While h > y + font.Height
                        If i >= tt2.Length Then
                            Exit While
                        End If
                        tt = ""
                        While True

                            If i >= tt2.Length Then
                                Exit While
                            End If

                            If CType(tt2(i), String) = vbLf Then
                                i = i + 1
                                Exit While
                            End If

                            tt = tt & CType(tt2(i), String)
                            Dim sizef2 As Single

                            sizef2 = e.Graphics.MeasureString(tt, font).Width
                            ' Wrapping here uses the full margin width. As in mode 1, the
                            ' overflowing character carries over to the next line.
                            If sizef2 > e.MarginBounds.Width Then
                                tt = tt.Substring(0, tt.Length - 1)
                                Exit While
                            End If
                            i = i + 1
                        End While

                        e.Graphics.DrawString(tt, font, Brushes.Black, x, y)
                        y = y + CInt(font.GetHeight(e.Graphics))
                    End While

                    ' The label is right-aligned to the margin's right edge and sits on the bottom
                    ' margin. It is drawn on every sheet for this page, continuations included.
                    e.Graphics.DrawString(My.Resources.TEXT_PAGENO & CStr(currentPage + 1), font, Brushes.Black, e.MarginBounds.Right - sizef.Width, e.MarginBounds.Bottom - sizef.Height)
                    font.Dispose()
                    ' Same continuation as mode 1: the saved index makes the next sheet repeat
                    ' this PDF page and resume the notes.
                    If i < tt2.Length Then
                        printDocuemnt_PrintPostion = i
                        hasMore = True
                    End If
                End If
            End If

        End If

        ' A continuation sheet returns before currentPage advances, so printDocuemnt_PrintPostion
        ' keeps its value.
        If hasMore = True Then
            e.HasMorePages = True
            Return
        End If


        ' Moving to the next PDF page resets the note index, so each page's notes start from their
        ' first character.
        currentPage = currentPage + 1
        printDocuemnt_PrintPostion = 0
        ' More sheets follow while unprinted PDF pages remain. The range checks below can still
        ' end the job early.
        e.HasMorePages = currentPage < pdfFile.PageCount
        If e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.CurrentPage Then
            e.HasMorePages = False
        End If
        ' ToPage is 1-based and currentPage now counts the pages done. With FromPage 2 and ToPage
        ' 3, the job runs currentPage 1 to 2 to 3 and stops at 3.
        If e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.SomePages And e.PageSettings.PrinterSettings.ToPage <= currentPage Then
            e.HasMorePages = False
        End If
    End Sub

    ''' <summary>
    ''' Queries the print page.
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="QueryPageSettingsEventArgs"/> instance containing the event data.</param>
    Private Sub PrintDocument1_QueryPageSettings(sender As Object, e As System.Drawing.Printing.QueryPageSettingsEventArgs) Handles PrintDocument1.QueryPageSettings
        Dim pageSize As O2S.Components.PDFRender4NET.PDFSize = pdfFile.GetPageSize(currentPage)

        ' This runs before each page, so mode 1 forces landscape on every sheet, overriding the
        ' orientation chosen in the dialog.
        If g_printMode = 1 Then
            e.PageSettings.Landscape = True
        End If
        ' The colour setting stored by the print handler is applied to each page.
        If g_colorMode = True Then
            e.PageSettings.Color = True
        Else
            e.PageSettings.Color = False
        End If

    End Sub

#End Region

#Region "print preview window events"
    Private Sub PrintPreviewDialog1_FormClosed(sender As Object, e As FormClosedEventArgs) Handles PrintPreviewDialog1.FormClosed
        ' print_click_flg is cleared whenever the preview window closes, however it was closed.
        print_click_flg = False
    End Sub

    Private Sub PrintPreviewDialog1_Load(sender As Object, e As EventArgs) Handles PrintPreviewDialog1.Load
        ' The same dialog instance is reused, so the toolbar is patched only on its first load.
        ' Without the flag, each load would remove the replacement button as well. Controls(1)
        ' is the dialog's ToolStrip, and its item 0 its print button; Mono's dialog has a ToolBar
        ' instead, whose own print button is left as it is.
        If print_toolbar_flg = False Then
            print_toolbar_flg = True
            Dim toolStrip As ToolStrip
            Dim img As Image

            toolStrip = TryCast(PrintPreviewDialog1.Controls(1), ToolStrip)  'ToolStrip
            If toolStrip Is Nothing Then Exit Sub

            img = toolStrip.Items(0).Image
            toolStrip.Items.RemoveAt(0)
            toolStrip.Items.Add("", img, print_click)
        End If
    End Sub

    Private Sub print_start(sender As Object, e As EventArgs)
        Dim toolStrip As ToolStrip
        toolStrip = CType(PrintPreviewDialog1.Controls(1), ToolStrip)  'ToolStrip
        Dim listText As String = toolStrip.Items(9).Text
        Dim page As Integer

        Dim document As FormDocument = GetFormDocument()
        page = document.PdfPageView1.PageNumber

        ' The print handler is called with a Nothing sender, so it reuses the pdfFile that the
        ' still-open preview loaded and leaves it for the preview to release.
        ButtonItem_Print_Click(Nothing, Nothing)
    End Sub
#End Region


#Region "再読込ボタンの処理"

    ''' <summary>
    ''' 講義再開処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonItem_ReloadDoc_Click(sender As Object, e As EventArgs) Handles ButtonItem_ReloadDoc.Click

        Dim res As MsgBoxResult
        ' Nothing is changed unless the user confirms with Yes.
        res = MsgBox(My.Resources.MSG_CHANGE_MEETING, MsgBoxStyle.YesNo, oTitle)
        If res = MsgBoxResult.No Then
            Exit Sub
        End If

        ' The event stream is stopped before the session ends and the contents are replaced. It is
        ' restarted at the end whether or not a document loads.
        If g_serverversion >= 3 Then
            sseStop()
        End If
        ' The server is told about the exit only for server type 2 at version 2 or higher, only
        ' for meeting, lesson or course viewer types, and only when abort_exit is False.
        If g_servertype = 2 And g_serverversion >= 2 And (g_viewertype = ViewerType.Meeting Or g_viewertype = ViewerType.Meeting_Easy Or g_viewertype = ViewerType.Meeting_SuperEasy Or g_viewertype = ViewerType.Lesson Or g_viewertype = ViewerType.Lesson_Easy Or g_viewertype = ViewerType.Course Or g_viewertype = ViewerType.Course_Easy) And Me.abort_exit = False Then
            'HTTPでサーバー操作
            Dim restURL As String = server_URL & "/RestViewer.php?mode=exit"

            Dim postdata As New NameValueCollection()
            Dim values As New NameValueCollection()
            values.Add("UserID", g_iesUserID)
            values.Add("CourseID", g_courseid)
            values.Add("RoomID", my_room)
            ' The user, course and room IDs are wrapped by MakeRestXML and posted as the single
            ' field "xml". The reply is not checked, so the reload goes on whatever the server
            ' answers.
            postdata.Add("xml", MakeRestXML(values))
            Dim ret As String = HTTPSend_PostData(restURL, postdata, -1)
            Trace.WriteLine(Date.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " 会議終了 ")
        End If

        Dim i As Integer
        ' All document windows and their tabs are closed before the temporary files they used are
        ' deleted.
        For Each frm As Form In Me.MdiChildren
            frm.Close()
        Next

        TabStrip1.Tabs.Clear()

        ' Each temporary file has .sav and .note companions, which are deleted if present.
        For Each f As String In g_tempfiles
            If System.IO.File.Exists(f + ".sav") Then
                System.IO.File.Delete(f + ".sav")
            End If
            If System.IO.File.Exists(f + ".note") Then
                System.IO.File.Delete(f + ".note")
            End If
        Next

        Dim dataf As String
        Dim fname, sname As String
        sname = System.IO.Path.GetTempPath()
        ' The per-user cache folder is named by the Base64 of the UTF-8 user name. For example,
        ' "abc" gives "YWJj", so the file deleted is <temp>YWJj\course.tmp.
        Dim base64String As String = Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(g_username))
        fname = base64String
        dataf = sname + fname + "\course.tmp"
        If System.IO.File.Exists(dataf) Then
            System.IO.File.Delete(dataf)
        End If

        ' Sync mode is switched off. The icon's variant depends on whether dpiSaclae is 1.5.
        If ButtonItem_Sync.Checked = True Then
            ButtonItem_Sync.Checked = False
            If dpiSaclae = 1.5 Then
                ButtonItem_Sync.Image = My.Resources.sinchronize_26_15
            Else
                ButtonItem_Sync.Image = My.Resources.sinchronize_26
            End If
            g_syncmode = False
            ButtonItem_Sync.SymbolColor = Color.White
        End If
        LabelItem_MeetingStatus.Visible = False

        ' The file, PDF and title lists are emptied so that Download_Contents fills them again
        ' from scratch.
        g_tempfiles.Clear()
        g_pdffiles.Clear()
        g_titles.Clear()


        Dim re As Boolean
        re = Download_Contents()


        ' Get the active form document.
        Dim document As FormDocument = GetFormDocument()
        If document Is Nothing Then
            If g_serverversion >= 3 Then
                ButtonItem_httpstatus.Enabled = False
                sseStart()
            End If
            Exit Sub
        End If
        ' PageNumber is 0-based, so Left is only enabled after the first page.
        If document.PdfPageView1.PageNumber > 0 Then
            ButtonItem_Left.Enabled = True
        Else
            ButtonItem_Left.Enabled = False
        End If
        ' Right is disabled on the last page. With 5 pages and PageNumber 4, 5 = 4 + 1 disables
        ' it.
        If document.PdfDocument1.PageCount = document.PdfPageView1.PageNumber + 1 Then
            ButtonItem_Right.Enabled = False
        Else
            ButtonItem_Right.Enabled = True
        End If

        ' Same restart as in the branch without a document, with ButtonItem_httpstatus disabled
        ' first.
        If g_serverversion >= 3 Then
            ButtonItem_httpstatus.Enabled = False
            sseStart()
        End If

    End Sub

#End Region

End Class
