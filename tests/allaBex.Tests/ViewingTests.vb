Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Reflection
Imports O2S.Components.PDFView4NET
Imports PS = PdfSharp.Pdf

' Viewing documents opened in the program, as a user does it. The on-screen keyboard has no test: its button shows
' only on a touch digitizer and starts Windows' TabTip.exe.
Public Class ViewingTests

#Region "helpers"
    ' Form1 as a user has it after start-up, working offline (login cancelled), with the PDFs opened the way a
    ' course download opens each one (ButtonItem_New_Click with no sender); body works on it; all is closed after.
    Private Shared Sub WithDocuments(body As Action(Of Form1), ParamArray pdfs() As String)
        WriteConfig()
        Run(Sub()
                Answer(Of DialogLogin)(Sub(d)
                                           d.CheckBoxX1.Checked = True
                                           d.Button2.PerformClick()
                                       End Sub)
            End Sub,
            Sub(f)
                For Each p In pdfs
                    f.g_filename = p : f.g_title = Path.GetFileName(p) : f.g_pdf_filename = f.g_title
                    f.ButtonItem_New_Click(Nothing, Nothing)
                Next
                ' As a download ends: the tab of the window shown is selected.
                f.TabStrip1.SelectedTabIndex = f.TabStrip1.Tabs.Count - 1
                body(f)
            End Sub)
    End Sub

    ' Starts Form1 (the server chosen, the login dialogs answered by answers) and hands it to body.
    Private Shared Sub Run(answers As Action, body As Action(Of Form1))
        OnUi(Sub()
                 Answer(Of DialogServer)(Sub(d)
                                             d.ListBox1.SelectedIndex = 0
                                             d.DialogResult = DialogResult.OK
                                         End Sub)
                 ' Autosaves that another run left in the shared temp folder raise a recovery prompt at start-up: declined.
                 Answer(Of Form)(Sub(m) Press(m, "No"), Function(m) TypeNamed(m, "MessageBoxForm") AndAlso CStr(m.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(m)) = Global.allaBex.My.Resources.MSG_CONF_RECOV)
                 answers()
                 Dim f As New Form1, shown = False
                 AddHandler f.Shown, Sub() shown = True
                 Try
                     f.Show()
                     Pump(Function() shown)
                     body(f)
                 Finally
                     Close(f)
                 End Try
             End Sub)
    End Sub

    Private Shared Sub Close(f As Form1)
        For Each d In f.MdiChildren.OfType(Of FormDocument)()
            d.DocumentChange = False
        Next
        Dismiss(5)
        f.Close()
    End Sub

    ' Answers the next n message boxes (Mono's own form) with their first button; the list has those answered.
    Private Shared Function Dismiss(n As Integer) As List(Of Form)
        Dim seen As New List(Of Form)
        For i = 1 To n
            Answer(Of Form)(Sub(m)
                                seen.Add(m)
                                m.Controls.OfType(Of Button).OrderBy(Function(b) b.Left).First().PerformClick()
                            End Sub, Function(m) TypeNamed(m, "MessageBoxForm") AndAlso Not seen.Contains(m))
        Next
        Return seen
    End Function

    ' A PDF of blank pages (points) made with PDFsharp; setup adds outlines, links or a password.
    Private Shared Function MakePdf(name As String, pages As Integer, Optional w As Integer = 612, Optional h As Integer = 792, Optional setup As Action(Of PS.PdfDocument) = Nothing) As String
        Dim d As New PS.PdfDocument()
        For i = 1 To pages
            Dim p = d.AddPage()
            p.Width = PdfSharp.Drawing.XUnit.FromPoint(w) : p.Height = PdfSharp.Drawing.XUnit.FromPoint(h)
        Next
        setup?.Invoke(d)
        Dim file = Path.Combine(Directory.CreateDirectory("view").FullName, name)
        d.Save(file)
        Return file
    End Function

    ' Clicks the shown tool-strip item of a DotNetBar item, found by name (or, for tabs, by text).
    Private Shared Sub Click(c As Control, name As String)
        Items(c).First(Function(i) i.Name = name OrElse (i.Name = "" AndAlso i.Text = name)).PerformClick()
    End Sub

    Private Shared Function Items(c As Control) As IEnumerable(Of ToolStripItem)
        Dim own = If(TypeOf c Is ToolStrip, DirectCast(c, ToolStrip).Items.Cast(Of ToolStripItem)(), {})
        Return own.Concat(own.OfType(Of ToolStripDropDownItem).SelectMany(Function(d) Items(d.DropDown))).Concat(c.Controls.Cast(Of Control).SelectMany(Function(x) Items(x)))
    End Function

    ' A key pressed while the control has the focus.
    Private Shared Sub Key(c As Control, k As Keys)
        Raise(c, "OnKeyDown", New KeyEventArgs(k))
    End Sub

    ' A left click on the page view at a point of the page (in PDF points).
    Private Shared Sub ClickAt(v As PDFPageView, page As Integer, x As Double, y As Double)
        Dim p = v.ConvertPDFPointToScreenPoint(page, New PDFPoint(x, y))
        Raise(v, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0))
        Raise(v, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0))
    End Sub

    Private Shared Sub Raise(c As Control, name As String, e As EventArgs)
        c.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ' Presses a button of one of Mono's own dialogs (message box, print dialog), found by its text.
    Private Shared Sub Press(f As Form, text As String)
        Dim all As Func(Of Control, IEnumerable(Of Control)) = Nothing
        all = Function(c) c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(all(x)))
        all(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Sub

    Private Shared Function TypeNamed(f As Form, name As String) As Boolean
        Return f.GetType().Name = name
    End Function

    ' The page's rectangle on screen: PDF (0, height) to (width, 0).
    Private Shared Function Shown(v As PDFPageView, page As Integer) As Rectangle
        Dim pg = v.Document.Pages(page)
        Dim a = v.ConvertPDFPointToScreenPoint(page, New PDFPoint(0, pg.Height)), b = v.ConvertPDFPointToScreenPoint(page, New PDFPoint(pg.Width, 0))
        Return Rectangle.FromLTRB(a.X, a.Y, b.X, b.Y)
    End Function
#End Region

    ' The Right and Left buttons, the page box (clamped to the last page) and Alt+arrow in the page view.
    <Fact>
    Public Sub PagesMoveWithButtonsPageBoxAndKeys()
        WithDocuments(Sub(f)
                          Dim v = f.GetFormDocument().PdfPageView1
                          Click(f, "ButtonItem_Right")
                          Assert.Equal(1, v.PageNumber)
                          Assert.Equal("2", f.TextBoxItem_currpage.Text)
                          Click(f, "ButtonItem_Left")
                          Assert.Equal(0, v.PageNumber)
                          Assert.False(f.ButtonItem_Left.Enabled)
                          f.TextBoxItem_currpage.Text = "9"
                          Assert.Equal(2, v.PageNumber)
                          Assert.Equal("3", f.TextBoxItem_currpage.Text)
                          Assert.False(f.ButtonItem_Right.Enabled)
                          Key(v, Keys.Left Or Keys.Alt)
                          Assert.Equal(1, v.PageNumber)
                          Assert.Equal("2", f.TextBoxItem_currpage.Text)
                      End Sub, MakePdf("pages.pdf", 3))
    End Sub

    ' The zoom slider; Fit width fills the view's width; Fit page shows the whole (wide) page; Two pages
    ' puts pages side by side at half the fit-width zoom.
    <Fact>
    Public Sub ZoomSliderAndPageLayouts()
        WithDocuments(Sub(f)
                          Dim d = f.GetFormDocument(), v = d.PdfPageView1
                          f.SliderItem_Zoom.Value = 150
                          Assert.Equal(150, v.Zoom)
                          f.ButtonItem_Layout1.PerformClick()
                          Assert.Equal(PDFPageDisplayLayout.SinglePage, v.PageDisplayLayout)
                          Assert.InRange(Shown(v, 0).Width, v.ClientSize.Width - 60, v.ClientSize.Width)
                          f.ButtonItem_PageLayout.PerformClick()
                          Assert.True(v.ClientRectangle.Contains(Shown(v, 0)), Shown(v, 0).ToString() & " in " & v.ClientSize.ToString())
                          Assert.InRange(Shown(v, 0).Width, v.ClientSize.Width - 60, v.ClientSize.Width)
                          Click(f, "MetroTabItem_View")
                          f.ButtonItem_Layout2.PerformClick()
                          Assert.Equal(PDFPageDisplayLayout.TwoColumnLeft, v.PageDisplayLayout)
                          Assert.Equal(Shown(v, 0).Top, Shown(v, 1).Top)
                          Assert.Equal(Math.Round(d.fitWidth_zoom / 2), Math.Round(v.Zoom))
                          ' With the page box emptied, a layout keeps the page shown.
                          f.TextBoxItem_currpage.Text = ""
                          Click(f, "MetroTabItem_Home")
                          f.ButtonItem_Layout1.PerformClick()
                          Assert.Equal(PDFPageDisplayLayout.SinglePage, v.PageDisplayLayout)
                      End Sub, MakePdf("wide.pdf", 2, 960, 540))
    End Sub

    ' The Rotate switch turns the current page and each page moved to a quarter turn past its own
    ' rotation; switched off, the page gets its own rotation back.
    <Fact>
    Public Sub RotateSwitchTurnsPagesAndBack()
        WithDocuments(Sub(f)
                          Dim d = f.GetFormDocument()
                          f.SwitchButtonItem_Rotate90.Value = True
                          Assert.Equal(PDFPageRotation.Rotation90, d.PdfDocument1.Pages(0).Rotation)
                          Click(f, "ButtonItem_Right")
                          Assert.Equal(PDFPageRotation.Rotation180, d.PdfDocument1.Pages(1).Rotation)
                          f.SwitchButtonItem_Rotate90.Value = False
                          Assert.Equal(PDFPageRotation.Rotation90, d.PdfDocument1.Pages(1).Rotation)
                      End Sub, MakePdf("rotated.pdf", 2, setup:=Sub(p) p.Pages(1).Rotate = 90))
    End Sub

    ' Full screen shows the current page whole on the screen; the arrow keys turn pages there and in the
    ' document; Escape goes back.
    <Fact>
    Public Sub FullScreenShowsThePageAndEscapeReturns()
        WithDocuments(Sub(f)
                          Dim d = f.GetFormDocument()
                          Click(f, "ButtonItem_Right")
                          f.ButtonItem_FullScreen.PerformClick()
                          Dim full = Application.OpenForms.OfType(Of FormFull)().Single()
                          Application.DoEvents()
                          Assert.Equal(Screen.PrimaryScreen.Bounds, full.Bounds)
                          Assert.Same(d.PdfDocument1, full.PdfPageView1.Document)
                          Assert.Equal(1, full.PdfPageView1.PageNumber)
                          Assert.True(full.PdfPageView1.ClientRectangle.Contains(Shown(full.PdfPageView1, 1)))
                          Key(full.PdfPageView1, Keys.Right)
                          Assert.Equal(2, full.PdfPageView1.PageNumber)
                          Assert.Equal(2, d.PdfPageView1.PageNumber)
                          Key(full.PdfPageView1, Keys.Escape)
                          Assert.True(full.IsDisposed)
                          Assert.Same(d, f.GetFormDocument())
                      End Sub, MakePdf("slides.pdf", 3, 960, 540))
    End Sub

    ' A tab brings its document forward; the tab list lists the tabs and switches to the one chosen.
    <Fact>
    Public Sub TabsAndTabListSwitchDocuments()
        WithDocuments(Sub(f)
                          Click(f, "first.pdf")
                          Assert.Equal("first.pdf", f.GetFormDocument().Text)
                          Dim rows As String() = Nothing
                          Answer(Of DialogTabList)(Sub(t)
                                                       rows = t.ListViewEx1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToArray()
                                                       t.ListViewEx1.Items(1).Selected = True
                                                       Key(t.ListViewEx1, Keys.Enter)
                                                   End Sub)
                          f.ButtonX_TabList.PerformClick()
                          Assert.Equal({"first.pdf", "second.pdf"}, rows)
                          Assert.Equal("second.pdf", f.GetFormDocument().Text)
                          Assert.Equal(1, f.TabStrip1.SelectedTabIndex)
                      End Sub, MakePdf("first.pdf", 1), MakePdf("second.pdf", 1))
    End Sub

    ' The bookmark window lists the outline; while it is open a note marks its bookmark's icon and the
    ' current page's bookmark is highlighted; choosing one goes to its page and closes the window.
    <Fact>
    Public Sub BookmarksListMarkAndGoToPages()
        Dim pdf = MakePdf("outline.pdf", 3, setup:=Sub(p)
                                                       p.Outlines.Add("Start", p.Pages(0))
                                                       p.Outlines.Add("End", p.Pages(2))
                                                   End Sub)
        WithDocuments(Sub(f)
                          Dim d = f.GetFormDocument()
                          Click(f, "MetroTabItem_View")
                          f.ButtonItem_Bookmark.PerformClick()
                          Dim bm = Application.OpenForms.OfType(Of FormBookmark)().Single()
                          Dim nodes = bm.PdfBookmarksView1.Nodes.Cast(Of TreeNode).ToArray()
                          Assert.Equal({"Start", "End"}, nodes.Select(Function(n) n.Text))
                          Assert.True(f.ButtonItem_Bookmark.Checked)
                          f.TextBoxItem_currpage.Text = "3"
                          Assert.Equal(SystemColors.Highlight, nodes(1).BackColor)
                          Assert.Equal(Color.Empty, nodes(0).BackColor)
                          d.ButtonX1_Click()
                          d.RichTextBox1.Text = "remember"
                          Assert.Equal(6, nodes(1).ImageIndex)
                          Dim at As New MouseEventArgs(MouseButtons.Left, 1, nodes(0).Bounds.X + 5, nodes(0).Bounds.Y + 5, 0)
                          Raise(bm.PdfBookmarksView1, "OnMouseDown", at)
                          Raise(bm.PdfBookmarksView1, "OnMouseUp", at)
                          Assert.Equal(0, d.PdfPageView1.PageNumber)
                          Assert.True(bm.IsDisposed)
                          Assert.False(f.ButtonItem_Bookmark.Checked)
                      End Sub, pdf)
    End Sub

    ' The Notes button, shown in the status bar once a document is open, opens the note box; each page
    ' keeps its own note.
    <Fact>
    Public Sub NotesAreKeptPerPage()
        WithDocuments(Sub(f)
                          Dim d = f.GetFormDocument()
                          Assert.True(Items(f.MetroStatusBar1).Single(Function(i) i.Name = "ButtonItem_Note").Visible)
                          Click(f, "ButtonItem_Note")
                          Assert.True(d.RichTextBox1.Visible)
                          d.RichTextBox1.Text = "page one"
                          Click(f, "ButtonItem_Right")
                          Assert.Equal("", d.RichTextBox1.Text)
                          Click(f, "ButtonItem_Left")
                          Assert.Equal("page one", d.RichTextBox1.Text)
                          Assert.Equal("page one", d.notes_text(0))
                          Assert.True(d.DocumentChange)
                      End Sub, MakePdf("notes.pdf", 2))
    End Sub

    ' Sending: the presenter in a course sends the page's note from the note box's menu; the room gets it,
    ' inline or, when too long for a message, uploaded.
    <Fact>
    Public Sub PresenterSendsThePageNoteToTheRoom()
        WriteConfig("OpenCourse,1", "viewer_admin,1")
        Run(Sub()
                Answer(Of Dialog1)(Sub(d)
                                       d.TextBox_LoginID.Text = "teacher"
                                       d.TextBox_Password.Text = "teach1"
                                       d.OK_Button.PerformClick()
                                   End Sub)
                Answer(Of DialogCourse)(Sub(d)
                                            d.AdvTree1.SelectedNode = d.AdvTree1.Nodes.Cast(Of TreeNode).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)).First(Function(n) n.Tag IsNot Nothing)
                                            d.ButtonX2.PerformClick()
                                        End Sub)
            End Sub,
            Sub(f)
                Dim d = f.GetFormDocument()
                Click(f, "ButtonItem_Note")
                d.RichTextBox1.Text = "see page 1"
                Raise(d.ContextMenuStrip2, "OnOpening", New ComponentModel.CancelEventArgs())
                Assert.True(d.ToolStripMenuItem_NoteSendTo.Available)
                d.ToolStripMenuItem_NoteSendTo.PerformClick()
                ' A note too long for one message is uploaded; the message carries its address.
                d.RichTextBox1.Text = New String("x"c, 1000)
                d.ToolStripMenuItem_NoteSendTo.PerformClick()
                Dim web As New Net.WebClient(), b64 = Function(t As String) Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes("<<" & f.g_username & ">>" & vbCrLf & t))
                Dim got = web.DownloadString(ServerUrl & "/restmessage.php?mode=recv&from=observer&reset=yes&group=" & f.my_room).Split(ChrW(10))
                Assert.Equal("note_text," & b64("see page 1") & ",intro.pdf,0," & f.my_room & ",", got(0))
                Dim m = got(1).Split(","c)
                Assert.Equal({"note_text_s", "intro.pdf", "0"}, {m(0), m(2), m(3)})
                Assert.Equal(b64(New String("x"c, 1000)), web.DownloadString(m(1)))
            End Sub)
    End Sub

    ' The window button minimizes the main window; pressed again it restores it. X minimizes, and Mono reads
    ' the state back, only through a window manager that keeps _NET_WM_STATE: jwm manages the display meanwhile.
    <Fact>
    Public Sub WindowButtonMinimizesAndRestores()
        WithDocuments(Sub(f)
                          Dim wm As Process = Nothing
                          Try
                              wm = Process.Start(New ProcessStartInfo("jwm") With {.UseShellExecute = False, .RedirectStandardError = True})
                          Catch ex As ComponentModel.Win32Exception
                          End Try
                          Assert.True(wm IsNot Nothing, "no window manager: .ci/run must install jwm")
                          Try
                              Threading.Thread.Sleep(1000)
                              Click(f, "ButtonItem_WindowControl")
                              Assert.True(Pump(Function() f.WindowState = FormWindowState.Minimized, 5), "not minimized")
                              Click(f, "ButtonItem_WindowControl")
                              Assert.True(Pump(Function() f.WindowState = FormWindowState.Normal, 5), "not restored")
                          Finally
                              wm.Kill() : wm.WaitForExit(5000)
                          End Try
                      End Sub)
    End Sub

    ' Print (its menu item is hidden by Form1_Load; clicked as it is) takes the print dialog's OK and the
    ' all-pages confirmation and prints every page. Mono prints through CUPS, so a printer must be set up; the pages
    ' are drawn to bitmaps through the document's print controller.
    <Fact>
    Public Sub PrintPrintsEveryPage()
        Assert.True(PrinterSettings.InstalledPrinters.Count > 0, "no printer: tests/run must set up the CUPS printer")
        WithDocuments(Sub(f)
                          Dim pc As New BitmapController
                          f.PrintDocument1.PrintController = pc
                          Answer(Of Form)(Sub(p) Press(p, "OK"), Function(p) TypeNamed(p, "DialogForm"))
                          Answer(Of Form)(Sub(p) Press(p, "Yes"), Function(p) TypeNamed(p, "MessageBoxForm"))
                          Click(f, "ButtonItem_Print")
                          Assert.Equal(3, pc.Pages)
                          Assert.Equal(Global.allaBex.My.Resources.STATUS_PRINT, f.LabelItem_Status.Text)
                      End Sub, MakePdf("print.pdf", 3))
    End Sub

    ' Pages are drawn to bitmaps, not sent to the printer.
    Private Class BitmapController
        Inherits PrintController
        Public Pages As Integer
        Public Overrides Function OnStartPage(document As PrintDocument, e As PrintPageEventArgs) As Graphics
            Pages += 1
            Return Graphics.FromImage(New Bitmap(e.PageBounds.Width, e.PageBounds.Height))
        End Function
    End Class

    ' Print preview (menu item hidden as Print's) shows every page of the document.
    <Fact>
    Public Sub PreviewShowsEveryPage()
        Assert.True(PrinterSettings.InstalledPrinters.Count > 0, "no printer: tests/run must set up the CUPS printer")
        WithDocuments(Sub(f)
                          Dim pages = 0
                          AddHandler f.PrintDocument1.PrintPage, Sub() pages += 1
                          Answer(Of PrintPreviewDialog)(Sub(p)
                                                            Pump(Function() pages = 3, 10)
                                                            p.Close()
                                                        End Sub)
                          Click(f, "ButtonItem_Preview")
                          Assert.Equal(3, pages)
                      End Sub, MakePdf("preview.pdf", 3))
    End Sub

    ' F1 in the main window asks the help viewer (Mono's MONO_HELP_VIEWER, here a recorder) for allaBex.chm
    ' beside the program.
    <Fact>
    Public Sub F1AsksForTheProgramsHelpFile()
        Dim log = Path.GetFullPath("help.txt"), viewer = Path.GetFullPath("helpviewer.sh")
        File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$@"" > '" & log & "'" & vbLf)
        Process.Start("chmod", "+x " & viewer).WaitForExit()
        File.Delete(log)
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
        WithDocuments(Sub(f)
                          Raise(f, "OnHelpRequested", New HelpEventArgs(Point.Empty))
                          Pump(Function() File.Exists(log) AndAlso File.ReadAllText(log) <> "", 10)
                      End Sub)
        Assert.Equal(AppDomain.CurrentDomain.BaseDirectory & "allaBex.chm", File.ReadAllText(log).Trim())
    End Sub

    ' Right and Backspace turn pages in the document; Ctrl+Alt+V tiles the document windows side by side.
    <Fact>
    Public Sub DocumentKeyboardShortcuts()
        WithDocuments(Sub(f)
                          Dim d = f.GetFormDocument(), v = d.PdfPageView1
                          Key(v, Keys.Right)
                          Assert.Equal(1, v.PageNumber)
                          Key(v, Keys.Back)
                          Assert.Equal(0, v.PageNumber)
                          Key(v, Keys.V Or Keys.Control Or Keys.Alt)
                          Dim docs = f.MdiChildren.OrderBy(Function(c) c.Left).ToArray()
                          Assert.Equal(2, docs.Length)
                          Assert.True(docs(1).Left >= docs(0).Right AndAlso docs(0).Top = docs(1).Top)
                      End Sub, MakePdf("keys1.pdf", 2), MakePdf("keys2.pdf", 2))
    End Sub

    ' A protected PDF asks for its password and opens with it; Cancel does not open it even when the
    ' right password was typed.
    <Fact>
    Public Sub PasswordProtectedPdfOpensWithItsPasswordOnly()
        Dim pdf = MakePdf("secret.pdf", 2, setup:=Sub(p) p.SecuritySettings.UserPassword = "open")
        WithDocuments(Sub(f)
                          Answer(Of FormPassword)(Sub(p)
                                                      p.TextBoxX1.Text = "open"
                                                      p.ButtonX1.PerformClick()
                                                  End Sub)
                          f.g_filename = pdf : f.g_title = "secret.pdf" : f.g_pdf_filename = f.g_title
                          f.ButtonItem_New_Click(Nothing, Nothing)
                          Assert.Equal(2, f.GetFormDocument().PdfDocument1.PageCount)
                          Answer(Of FormPassword)(Sub(p)
                                                      p.TextBoxX1.Text = "open"
                                                      p.ButtonX2.PerformClick()
                                                  End Sub)
                          Dim told = Dismiss(1)
                          f.ButtonItem_New_Click(Nothing, Nothing)
                          Assert.Equal(0, f.GetFormDocument().PdfDocument1.PageCount)
                          Assert.Single(told)
                      End Sub)
    End Sub

    ' With the Hand tool, a click on a link that launches another open document brings that document forward.
    <Fact>
    Public Sub LinkToAnotherDocumentSwitchesToIt()
        Dim target = MakePdf("target.pdf", 1)
        Dim source = MakePdf("source.pdf", 1, setup:=Sub(p) p.Pages(0).AddFileLink(New PdfSharp.Pdf.PdfRectangle(New PdfSharp.Drawing.XRect(100, 100, 200, 50)), "target.pdf"))
        WithDocuments(Sub(f)
                          Click(f, "source.pdf")
                          Dim d = f.GetFormDocument()
                          Assert.Equal("source.pdf", d.Text)
                          f.ButtonItem_Hand2.PerformClick()
                          ClickAt(d.PdfPageView1, 0, 200, 125)
                          Assert.Equal("target.pdf", f.GetFormDocument().Text)
                      End Sub, target, source)
    End Sub
End Class
