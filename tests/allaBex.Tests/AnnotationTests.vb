Imports System.Drawing
Imports System.Net
Imports System.Reflection
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Annotations

' Annotating a course document with the mouse, and saving and loading annotations.
Public Class AnnotationTests
    Private Shared starting As Boolean

    ' Starts the program with the config lines, answers the server choice and then as answers says, runs body with the
    ' started program and closes everything afterwards.
    Private Shared Sub Start(answers As Action, body As Action(Of Form1), ParamArray config() As String)
        WriteConfig(config)
        OnUi(Sub()
                 Answer(Of DialogServer)(Sub(d)
                                             d.ListBox1.SelectedIndex = 0
                                             d.DialogResult = DialogResult.OK
                                         End Sub)
                 ' Recovery files left in the shared temp folder by another run's unclean end: not recovered.
                 Answer(Of Form)(Sub(m) m.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "No").PerformClick(), Function(m) m.GetType().Name = "MessageBoxForm" AndAlso Equals(m.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(m), Global.allaBex.My.Resources.MSG_CONF_RECOV))
                 answers()
                 Dim f As New Form1
                 starting = True
                 AddHandler f.Shown, Sub() starting = False
                 f.Show()
                 Assert.True(Pump(Function() Not starting))
                 Try
                     body(f)
                 Finally
                     For Each d As FormDocument In f.MdiChildren.OfType(Of FormDocument)()
                         d.DocumentChange = False
                     Next
                     f.Close()
                 End Try
             End Sub)
    End Sub

    ' As the presenter (or a participant) of a meeting: logs in, picks the course (C100: room r1, document intro.pdf
    ' with two pages), turns Sync on and hands body the document shown.
    Private Shared Sub InMeeting(body As Action(Of Form1, FormDocument), Optional user As String = "teacher", Optional password As String = "teach1", Optional admin As Boolean = True, Optional course As String = "C100")
        Start(Sub()
                  Answer(Of Dialog1)(Sub(d)
                                         d.TextBox_LoginID.Text = user
                                         d.TextBox_Password.Text = password
                                         d.OK_Button.PerformClick()
                                     End Sub)
                  Answer(Of DialogCourse)(Sub(d)
                                              d.AdvTree1.SelectedNode = d.AdvTree1.Nodes.Cast(Of DevComponents.AdvTree.Node).SelectMany(Function(n) n.Nodes.Cast(Of DevComponents.AdvTree.Node)).First(Function(n) n.Text = course)
                                              d.ButtonX2.PerformClick()
                                          End Sub)
              End Sub,
              Sub(f)
                  ' What the room said before (sent again to a new participant) is followed first.
                  Pump(Function() False, 1)
                  ClickItem(f.ButtonItem_Sync)
                  body(f, f.GetFormDocument())
              End Sub, "OpenCourse,1", If(admin, "viewer_admin,1", "viewer_admin,0"))
    End Sub

    ' Without a course (document mode): logs in as user (Nothing: the login is cancelled), answers the list of saved
    ' annotations offered at the start with list (Nothing: closed), and runs body.
    Private Shared Sub InDocumentMode(body As Action(Of Form1), user As String, Optional list As Action(Of FormServerList) = Nothing)
        Start(Sub()
                  Answer(Of DialogLogin)(Sub(d)
                                             If user Is Nothing Then d.Close() : Return
                                             d.TextBox_LoginID.Text = user
                                             d.TextBox_Password.Text = user & "1"
                                             d.Button1.PerformClick()
                                         End Sub)
                  Answer(Of FormServerList)(If(list, Sub(l) l.Close()), Function(l) starting)
              End Sub, body)
    End Sub

    ' Clicks a toolbar or menu item (a ButtonItem shown as a ToolStripItem) as the user does.
    Private Shared Sub Press(c As Control, name As String)
        Dim find As Func(Of ToolStripItemCollection, ToolStripItem) = Nothing
        find = Function(items) items.Cast(Of ToolStripItem).Select(Function(i) If(i.Name = name, i, If(TypeOf i Is ToolStripDropDownItem, find(DirectCast(i, ToolStripDropDownItem).DropDownItems), Nothing))).FirstOrDefault(Function(i) i IsNot Nothing)
        Dim all As Func(Of Control, IEnumerable(Of Control)) = Nothing
        all = Function(p) p.Controls.Cast(Of Control).SelectMany(Function(k) {k}.Concat(all(k)))
        all(c).OfType(Of ToolStrip).Select(Function(t) find(t.Items)).First(Function(i) i IsNot Nothing).PerformClick()
    End Sub

    ' Clicks a DotNetBar item that is not on a tool strip (a drop-down entry of a button), as the user does.
    Private Shared Sub ClickItem(item As DevComponents.DotNetBar.BaseItem)
        DirectCast(GetType(DevComponents.DotNetBar.BaseItem).GetField("V", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(item), ToolStripItem).PerformClick()
    End Sub

    ' Raises a mouse event on a control as a user's mouse does (OnMouseDown, OnMouseMove, OnMouseUp, OnMouseDoubleClick, OnClick).
    Private Shared Sub Mouse(c As Control, name As String, p As Point, Optional b As MouseButtons = MouseButtons.Left)
        GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {If(name = "OnClick", GetType(EventArgs), GetType(MouseEventArgs))}, Nothing).Invoke(c, {New MouseEventArgs(b, 1, p.X, p.Y, 0)})
    End Sub

    Private Shared Sub Key(c As Control, k As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New KeyEventArgs(k)})
    End Sub

    ' A message box's answer, as the user clicks it (Yes, No, OK, Cancel).
    Private Shared Sub AnswerBox(r As DialogResult)
        Answer(Of Form)(Sub(m) m.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = r.ToString()).PerformClick(), Function(m) m.GetType().Name = "MessageBoxForm")
    End Sub

    ' Right-clicks the annotation at page point (x, y) and picks item from the menu that opens there.
    Private Shared Sub Menu(d As FormDocument, x As Double, y As Double, item As ToolStripMenuItem)
        Mouse(d.PdfPageView1, "OnMouseDown", Pt(d, x, y), MouseButtons.Right)
        Mouse(d.PdfPageView1, "OnMouseUp", Pt(d, x, y), MouseButtons.Right)
        d.PdfPageView1.ContextMenuStrip.Show(d.PdfPageView1, Pt(d, x, y))
        Assert.True(item.Visible)
        item.PerformClick()
        d.PdfPageView1.ContextMenuStrip.Close()
    End Sub

    ' The view point of a page point on the page shown.
    Private Shared Function Pt(d As FormDocument, x As Double, y As Double) As Point
        Return d.PdfPageView1.ConvertPDFPointToScreenPoint(New PDFPoint(x, y))
    End Function

    ' Presses the left button at page point (x0, y0), moves to (x1, y1) and lets go there.
    Private Shared Sub Drag(d As FormDocument, x0 As Double, y0 As Double, x1 As Double, y1 As Double)
        Mouse(d.PdfPageView1, "OnMouseDown", Pt(d, x0, y0))
        Mouse(d.PdfPageView1, "OnMouseMove", Pt(d, (x0 + x1) / 2, (y0 + y1) / 2))
        Mouse(d.PdfPageView1, "OnMouseMove", Pt(d, x1, y1))
        Mouse(d.PdfPageView1, "OnMouseUp", Pt(d, x1, y1))
    End Sub

    Private Shared Function Rgb(c As O2S.Components.PDFView4NET.Graphics.PDFDeviceColor) As Color
        Dim x = DirectCast(c, O2S.Components.PDFView4NET.Graphics.PDFRgbColor)
        Return Color.FromArgb(x.R, x.G, x.B)
    End Function

    ' The annotations of the page shown, and the last of them.
    Private Shared Function OnPage(d As FormDocument) As PDFAnnotationCollection
        Return d.PdfDocument1.Pages(d.PdfPageView1.PageNumber).Annotations
    End Function

    Private Shared Function Last(d As FormDocument) As PDFAnnotation
        Return OnPage(d).Last()
    End Function

    ' What the user sees of an annotation: kind, place, colour, text and line ends.
    Private Shared Function Seen(a As PDFAnnotation) As String
        Dim r = a.PDFRectangle, l = TryCast(a, PDFLineAnnotation)
        Return String.Format("{0} {1:0} {2:0} {3:0} {4:0} {5} {6} {7}", a.GetType().Name, r.LLX, r.LLY, r.URX, r.URY, If(a.Color Is Nothing, "", Rgb(a.Color).Name), a.Contents, If(l Is Nothing, "", l.BeginLineStyle & "/" & l.EndLineStyle))
    End Function

    ' Picks the row of course C200 in a list of courses with Enter.
    Private Shared Sub PickC200(l As FormServerList)
        l.ListViewEx1.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "C200").Selected = True
        Key(l.ListViewEx1, Keys.Enter)
    End Sub

    ' Opens the PDF as the program opens a course document (g_filename etc. and ButtonItem_New_Click).
    Private Shared Function Open(f As Form1, pdf As String, Optional protect As Action(Of PdfSharp.Pdf.Security.PdfSecuritySettings) = Nothing) As FormDocument
        File.Copy(Path.Combine(RepoRoot, "stubs/server/data/docs/C100/intro.pdf"), pdf, True)
        If protect IsNot Nothing Then
            Dim p = PdfSharp.Pdf.IO.PdfReader.Open(pdf, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Modify)
            protect(p.SecuritySettings)
            p.Save(pdf)
        End If
        f.g_filename = pdf : f.g_title = Path.GetFileName(pdf) : f.g_pdf_filename = Path.GetFileName(pdf)
        f.ButtonItem_New_Click(Nothing, Nothing)
        Return f.GetFormDocument()
    End Function

    ' Another participant of the room: Listen starts listening, Said gives the kinds of message sent to the room since.
    Private Shared Function Listen(Optional room As String = "r1") As String
        Dim who As String = room & "&from=spy" & Guid.NewGuid().ToString("N")
        Said(who)
        Return who
    End Function

    Private Shared Function Said(who As String) As String()
        Using w As New WebClient()
            Return w.DownloadString(ServerUrl & "/restmessage.php?mode=recv&group=" & who).Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(m) m.Split(","c)(0)).ToArray()
        End Using
    End Function

    ' In edit mode an annotation is clicked to select it and dragged to move it (the room follows); the hand
    ' pans the page.
    <Fact>
    Public Sub SelectMoveAndPan()
        InMeeting(Sub(f, d)
                      f.ButtonItem_Rectangle.PerformClick()
                      Drag(d, 100, 700, 200, 650)
                      Dim a = Last(d)
                      Press(f, "MetroTabItem_Tool")
                      f.ButtonItem_EditHand.PerformClick()
                      Dim spy As String = Listen()
                      Drag(d, 150, 675, 250, 575)
                      Assert.Same(a, d.selected_annotation)
                      Assert.Same(d.ContextMenuStrip1, d.PdfPageView1.ContextMenuStrip)
                      Assert.Equal(200, a.PDFRectangle.LLX, 0)
                      Assert.Equal("annotation-move", Said(spy).Single())
                      d.PdfPageView1.Zoom = 400
                      Dim s0 = d.PdfPageView1.ScrollPosition
                      f.ButtonItem_Hand.PerformClick()
                      Mouse(d.PdfPageView1, "OnMouseDown", New Point(300, 300))
                      Mouse(d.PdfPageView1, "OnMouseMove", New Point(200, 200))
                      Mouse(d.PdfPageView1, "OnMouseUp", New Point(200, 200))
                      Assert.Equal(s0.Y - 100, d.PdfPageView1.ScrollPosition.Y)
                  End Sub)
    End Sub

    ' In text selection mode the page text the mouse is dragged over is selected; Copy text in the menu that
    ' a right click opens copies it.
    <Fact>
    Public Sub SelectAndCopyText()
        InMeeting(Sub(f, d)
                      Press(f, "MetroTabItem_Tool")
                      f.ButtonItem_SelectText.PerformClick()
                      Drag(d, 60, 750, 200, 700)
                      Mouse(d.PdfPageView1, "OnMouseDown", Pt(d, 100, 725), MouseButtons.Right)
                      Mouse(d.PdfPageView1, "OnMouseUp", Pt(d, 100, 725), MouseButtons.Right)
                      Assert.Same(d.ContextMenuStrip4, d.PdfPageView1.ContextMenuStrip)
                      d.ToolStripMenuItem_TextCopy.PerformClick()
                      Assert.Equal("Algebra basics - page " & (d.PdfPageView1.PageNumber + 1), Clipboard.GetText())
                  End Sub)
    End Sub

    ' Each shape button draws its shape where the mouse is dragged, lines and shapes in the line colour; the
    ' arrow line ends in an arrow; each shape goes to the room.
    <Fact>
    Public Sub ShapesAreDrawnWithTheMouseAndSentToTheRoom()
        InMeeting(Sub(f, d)
                      Dim spy As String = Listen()
                      f.Panel_LineColor.Style.BackColor1.Color = Color.FromArgb(0, 128, 0)
                      Dim made As New List(Of PDFAnnotation)
                      For Each b In {f.ButtonItem_Rectangle, f.ButtonItem_Ellipse, f.ButtonItem_Line, f.ButtonItem_ArrowLine, f.ButtonItem_HieghLight}
                          b.PerformClick()
                          Drag(d, 100, 700, 200, 650)
                          made.Add(Last(d))
                      Next
                      Assert.IsType(Of PDFRectangleAnnotation)(made(0))
                      Assert.IsType(Of PDFEllipseAnnotation)(made(1))
                      Assert.Equal(PDFLineEndingStyle.None, DirectCast(made(2), PDFLineAnnotation).EndLineStyle)
                      Assert.NotEqual(PDFLineEndingStyle.None, DirectCast(made(3), PDFLineAnnotation).EndLineStyle)
                      Assert.IsType(Of PDFHighlightAnnotation)(made(4))
                      Assert.Equal(100, made(0).PDFRectangle.LLX, 0)
                      Assert.Equal(700, made(0).PDFRectangle.URY, 0)
                      For k = 0 To 3
                          Assert.Equal(Color.FromArgb(0, 128, 0).ToArgb(), Rgb(made(k).Color).ToArgb())
                      Next
                      Assert.Equal({"annotation-rectangle", "annotation-ellipse", "annotation-line", "annotation-line", "annotation-highlight"}, Said(spy))
                  End Sub)
    End Sub

    ' The pen draws the freehand stroke the mouse makes, in the line colour, and sends it to the room.
    <Fact>
    Public Sub PenDrawsFreehandInk()
        InMeeting(Sub(f, d)
                      Dim spy As String = Listen()
                      f.ButtonItem_Pen.PerformClick()
                      Drag(d, 100, 500, 300, 400)
                      Dim ink = Assert.IsType(Of PDFInkAnnotation)(Last(d))
                      Assert.Equal(6, ink.Points(0).Length)
                      Assert.Equal(300, ink.Points(0)(4), 0)
                      Assert.Equal(f.Panel_LineColor.Style.BackColor1.Color.ToArgb(), Rgb(ink.Color).ToArgb())
                      Assert.Equal("annotation-ink", Said(spy).Single())
                  End Sub)
    End Sub

    ' The brush paints a temporary stroke (not an annotation, and one started on an annotation leaves it where
    ' it is) that goes to the room; All Delete clears it (even when the question about others' annotations is cancelled).
    <Fact>
    Public Sub BrushMarksAreSentAndCleared()
        InMeeting(Sub(f, d)
                      f.ButtonItem_Rectangle.PerformClick()
                      Drag(d, 90, 510, 150, 450)
                      Dim under = Seen(Last(d)), n = OnPage(d).Count
                      Dim spy As String = Listen()
                      Press(f, "MetroTabItem_Tool")
                      f.ButtonItem_Brush.PerformClick()
                      Drag(d, 100, 500, 300, 400)
                      Assert.Equal(n, OnPage(d).Count)
                      Assert.Equal(under, Seen(Last(d)))
                      Assert.Equal(1, d.page_Brush(d.PdfPageView1.PageNumber).Count)
                      Assert.Equal(3, CType(d.page_Brush(d.PdfPageView1.PageNumber)(0), ArrayList).Count)
                      Assert.Equal("annotation-brush", Said(spy).Single())
                      Press(f, "MetroTabItem_Home")
                      AnswerBox(DialogResult.Cancel)
                      f.ButtonItem_AllDelete.PerformClick()
                      Assert.Equal(0, d.page_Brush(d.PdfPageView1.PageNumber).Count)
                  End Sub)
    End Sub

    ' The text note tool places a note box (its properties show its font and take OK); free text takes a
    ' dragged box, the typed text and Esc, and becomes a text stamp that goes to the room.
    <Fact>
    Public Sub TextNoteAndFreeText()
        InMeeting(Sub(f, d)
                      Dim spy As String = Listen()
                      f.ButtonItem_Text.PerformClick()
                      Drag(d, 100, 700, 250, 650)
                      Dim note = Assert.IsType(Of PDFFreeTextAnnotation)(Last(d))
                      f.ButtonItem_Freetext.PerformClick()
                      Drag(d, 100, 500, 250, 450)
                      Assert.NotNull(d.txtlbl)
                      d.txtlbl.Text = "hello"
                      Key(d.txtlbl, Keys.Escape)
                      Dim st = Assert.IsType(Of PDFStampAnnotation)(Last(d))
                      Assert.Equal("FreeText", st.IconName)
                      Assert.Equal("hello", st.Contents)
                      Assert.Equal(100, st.PDFRectangle.LLX, 0)
                      Assert.Equal({"annotation-freetext", "annotation-freetext"}, Said(spy))
                      Dim font As String = Nothing
                      Answer(Of Form2)(Sub(p)
                                           font = p.ComboBox_FontName.Text
                                           p.ButtonX1.PerformClick()
                                       End Sub)
                      Mouse(d.PdfPageView1, "OnMouseDoubleClick", Pt(d, 175, 675))
                      Assert.Equal(note.Font.Name, font)
                  End Sub)
    End Sub

    ' The stamp chosen in the list is placed where the page is clicked, with its (visible) picture, and goes to
    ' the room.
    <Fact>
    Public Sub StampFromTheList()
        InMeeting(Sub(f, d)
                      Dim spy As String = Listen()
                      Press(f, "MetroTabItem_Tool")
                      f.ButtonItem_Stamp_List.SelectedIndex = 1
                      f.ButtonItem_Stamp.PerformClick()
                      Drag(d, 100, 700, 100, 700)
                      Dim st = Assert.IsType(Of PDFStampAnnotation)(Last(d))
                      Assert.Equal("telnoNorStamp2", st.IconName)
                      Dim im = DirectCast(Assert.IsType(Of PDFImageAppearance)(st.Appearance).Image, Bitmap)
                      Assert.Equal(255, CInt(im.GetPixel(im.Width \ 2, im.Height \ 2).A))
                      Assert.Equal("annotation-stamp", Said(spy).Single())
                  End Sub)
    End Sub

    ' The pointer is shown (visible) where the page is clicked and sent to the room; choosing another tool
    ' takes it away.
    <Fact>
    Public Sub PointerIsShownAndTakenAway()
        InMeeting(Sub(f, d)
                      Dim spy As String = Listen()
                      f.ButtonItem_Pointer.PerformClick()
                      Drag(d, 200, 600, 200, 600)
                      Assert.NotNull(d.pointerimg)
                      Assert.Equal(Pt(d, 200, 600).Y, d.pointerimg.Top)
                      Assert.Equal(255, CInt(DirectCast(d.pointerimg.Image, Bitmap).GetPixel(10, 10).A))
                      f.ButtonItem_Rectangle.PerformClick()
                      Assert.Null(d.pointerimg)
                      Assert.Equal({"control-pointer-set", "control-pointer-reset"}, Said(spy))
                  End Sub)
    End Sub

    ' Colours picked for lines, fills (highlights) and text are what the next annotations use; icons show them.
    <Fact>
    Public Sub ColoursPickedAreUsed()
        InMeeting(Sub(f, d)
                      Dim icon = f.ButtonItem_Rectangle.Image
                      Answer(Of FormColorPicker)(Sub(c) Mouse(c.Panel_Blue, "OnClick", Point.Empty))
                      Mouse(f.Panel_LineColor, "OnClick", Point.Empty)
                      Answer(Of FormColorPicker)(Sub(c) Mouse(c.Panel_Green, "OnClick", Point.Empty))
                      Mouse(f.Panel_BackColor, "OnClick", Point.Empty)
                      Answer(Of FormColorPicker)(Sub(c) Mouse(c.Panel_Red, "OnClick", Point.Empty))
                      Mouse(f.Panel_TextColor, "OnClick", Point.Empty)
                      Assert.NotSame(icon, f.ButtonItem_Rectangle.Image)
                      f.ButtonItem_Ellipse.PerformClick()
                      Drag(d, 100, 700, 200, 650)
                      Assert.Equal(Color.Blue.ToArgb(), Rgb(Last(d).Color).ToArgb())
                      Assert.Equal(Color.Green, d.PdfPageView1.DefaultHighlightAnnotationColor)
                      Assert.Equal("FF0000", f.g_Default_Text_Color)
                  End Sub)
    End Sub

    ' A clicked annotation is selected and Delete removes it, telling the room.
    <Fact>
    Public Sub DeleteTheSelectedAnnotation()
        InMeeting(Sub(f, d)
                      f.ButtonItem_Rectangle.PerformClick()
                      Drag(d, 100, 700, 200, 650)
                      Dim a = Last(d)
                      Dim spy As String = Listen()
                      Drag(d, 150, 675, 150, 675)
                      Assert.Same(a, d.selected_annotation)
                      f.ButtonItem_Delete.PerformClick()
                      Assert.DoesNotContain(a, OnPage(d))
                      Assert.Equal("control-clear", Said(spy).Single())
                  End Sub)
    End Sub

    ' All Delete removes my annotations on the page; asked about others' and answered No, it keeps theirs.
    <Fact>
    Public Sub DeleteAllOfMine()
        InMeeting(Sub(f, d)
                      f.ButtonItem_Rectangle.PerformClick()
                      Drag(d, 100, 700, 200, 650)
                      Dim mine = Last(d)
                      f.ButtonItem_Ellipse.PerformClick()
                      Drag(d, 100, 600, 200, 550)
                      Dim theirs = DirectCast(Last(d), PDFMarkupAnnotation)
                      theirs.Author = "Alice Sato"
                      Dim spy As String = Listen()
                      AnswerBox(DialogResult.No)
                      f.ButtonItem_AllDelete.PerformClick()
                      Assert.DoesNotContain(mine, OnPage(d))
                      Assert.Contains(theirs, OnPage(d))
                      Assert.Equal("control-allclear", Said(spy).Single())
                  End Sub)
    End Sub

    ' A drawing made in the paint program (here touch, which saves the picture, and a red square drawn into it
    ' before it is attached) is attached to the document and, clicked on the page, as an attachment that goes to the
    ' room and can be previewed (the square is seen on the screen).
    <Fact>
    Public Sub DrawingFromThePaintProgramIsAttached()
        InMeeting(Sub(f, d)
                      f.g_PaintPath = "touch"
                      Answer(Of Dialog2)(Sub(g)
                                             Dim bmp = f.g_screencapturepath & g.TextBoxX1.Text
                                             Using b As New Bitmap(New MemoryStream(File.ReadAllBytes(bmp)))
                                                 Graphics.FromImage(b).FillRectangle(Brushes.Red, 100, 100, 200, 200)
                                                 b.Save(bmp, Imaging.ImageFormat.Bmp)
                                             End Using
                                             g.CheckBox_InFile.Checked = True
                                             g.CheckBox_InPage.Checked = True
                                             g.OK_Button.PerformClick()
                                         End Sub)
                      Dim spy As String = Listen()
                      f.ButtonItem_Paint.PerformClick()
                      Assert.Equal(1, d.PdfDocument1.FileAttachments.Count)
                      Drag(d, 300, 300, 300, 300)
                      Dim fa = Assert.IsType(Of PDFFileAttachmentAnnotation)(Last(d))
                      Assert.Equal(d.PdfDocument1.FileAttachments(0).Data, fa.Data)
                      Assert.Equal("annotation-fileattachment-s", Said(spy).Single())
                      Dim shown As Size, seen As New Bitmap(1, 1)
                      Answer(Of Form3)(Sub(p)
                                           shown = p.PictureBox1.Image.Size
                                           Pump(Function() False, 1)
                                           Graphics.FromImage(seen).CopyFromScreen(p.PictureBox1.PointToScreen(New Point(200, 200)), Point.Empty, seen.Size)
                                           p.Close()
                                       End Sub)
                      Menu(d, 302, 298, d.ToolStripMenuItem_Preview)
                      Assert.Equal(New Size(800, 600), shown)
                      Assert.Equal(Color.Red.ToArgb(), seen.GetPixel(0, 0).ToArgb())
                      ' With no document open the paint program is not started.
                      d.DocumentChange = False
                      d.Close()
                      Dim bitmaps = Directory.GetFiles(f.g_screencapturepath, "file*.bmp")
                      f.ButtonItem_Paint.PerformClick()
                      Assert.Equal(bitmaps, Directory.GetFiles(f.g_screencapturepath, "file*.bmp"))
                  End Sub)
    End Sub

    ' The paint tool lays a drawing area over the page (all of the overlay); what is drawn there with the mouse
    ' becomes a stamp at the same place on the page when the tool is closed, and goes to the room.
    <Fact>
    Public Sub PaintToolDrawingBecomesAStamp()
        InMeeting(Sub(f, d)
                      Press(f, "MetroTabItem_Tool")
                      f.ButtonItem_PaintTool.PerformClick()
                      Dim t = Application.OpenForms.OfType(Of FormTablet).Single()
                      Assert.Same(t.PictureBox1, t.GetChildAtPoint(New Point(t.ClientSize.Width - 5, t.ClientSize.Height - 5)))
                      Mouse(t.PictureBox1, "OnMouseDown", New Point(50, 60))
                      Mouse(t.PictureBox1, "OnMouseMove", New Point(150, 160))
                      Mouse(t.PictureBox1, "OnMouseUp", New Point(150, 160))
                      Dim spy As String = Listen()
                      Dim top = d.PdfPageView1.PointToClient(t.PictureBox1.PointToScreen(Point.Empty)).Y
                      f.ButtonItem_Paint_Close.PerformClick()
                      Dim st = Assert.IsType(Of PDFStampAnnotation)(Last(d))
                      Dim r = d.PdfPageView1.ConvertPDFRectangleToScreenRectangle(st.PDFRectangle)
                      Assert.InRange(r.Top, top - 1, top + 1)
                      Assert.Equal("annotation-paint", Said(spy).Single())
                  End Sub)
    End Sub

    ' Double-clicking an annotation (or Properties in its menu) opens its properties; what is changed there
    ' (the line end named in the menu, the width, the opacity) is applied, drawn and sent to the room.
    <Fact>
    Public Sub PropertiesAreEditedAndSent()
        InMeeting(Sub(f, d)
                      f.ButtonItem_Line.PerformClick()
                      Drag(d, 100, 700, 200, 650)
                      Dim l = DirectCast(Last(d), PDFLineAnnotation)
                      Dim spy As String = Listen()
                      Answer(Of Form2)(Sub(p)
                                           ClickItem(p.Button_LineEnd.SubItems.First(Function(i) i.Text = "Closed arrow"))
                                           ClickItem(p.ButtonItem_Opacity20)
                                           ClickItem(p.ButtonItem_ls_040)
                                           p.TextBox_Contents.Text = "see here"
                                           p.ButtonX1.PerformClick()
                                       End Sub)
                      Mouse(d.PdfPageView1, "OnMouseDoubleClick", Pt(d, 150, 675))
                      Assert.Equal(PDFLineEndingStyle.ClosedArrow, l.EndLineStyle)
                      Assert.Equal("see here", l.Contents)
                      Assert.Equal(4, l.LineWidth)
                      Using b As New Bitmap(d.PdfPageView1.Width, d.PdfPageView1.Height)
                          d.PdfPageView1.DrawToBitmap(b, New Rectangle(Point.Empty, b.Size))
                          Dim m = Pt(d, 150, 675)
                          Assert.InRange(Enumerable.Range(-3, 7).Select(Function(k) b.GetPixel(m.X, m.Y + k)).Min(Function(c) Math.Min(c.R, Math.Min(c.G, c.B))), 190, 250)
                      End Using
                      Dim seen As String = Nothing
                      Answer(Of Form2)(Sub(p)
                                           seen = p.TextBox_Contents.Text
                                           p.ButtonX2.PerformClick()
                                       End Sub)
                      Menu(d, 150, 675, d.ToolStripMenuItem_Property)
                      Assert.Equal("see here", seen)
                      Assert.Equal("annotation-line-modify", Said(spy).Single())
                  End Sub)
    End Sub

    ' With Sync off nothing is sent; Send in an annotation's menu sends it to the room.
    <Fact>
    Public Sub SendAnAnnotationAgain()
        InMeeting(Sub(f, d)
                      ClickItem(f.ButtonItem_Sync)
                      Dim spy As String = Listen()
                      f.ButtonItem_Rectangle.PerformClick()
                      Drag(d, 100, 700, 200, 650)
                      Assert.Empty(Said(spy))
                      Menu(d, 150, 675, d.ToolStripMenuItem_SendTo)
                      Assert.Equal("annotation-rectangle", Said(spy).Single())
                  End Sub)
    End Sub

    ' In a meeting: Save stores the document's annotations and page notes on the server; when the course is
    ' joined again they come back the same (user dave, a participant: no other test sees his saves or messages).
    ' While the server cannot be reached, Save says so and the document stays changed.
    <Fact>
    Public Sub SavedAnnotationsAndNotesComeBackFromTheServer()
        Dim saved As String() = Nothing, note As String = "note " & Guid.NewGuid().ToString("N"), p As Integer, said As Object = Nothing
        InMeeting(Sub(f, d)
                      ClickItem(f.ButtonItem_Right)
                      p = d.PdfPageView1.PageNumber
                      f.ButtonItem_Rectangle.PerformClick()
                      Drag(d, 100, 700, 200, 650)
                      f.ButtonItem_ArrowLine.PerformClick()
                      Drag(d, 100, 600, 200, 550)
                      f.ButtonItem_Pen.PerformClick()
                      Drag(d, 100, 500, 200, 450)
                      f.ButtonItem_Freetext.PerformClick()
                      Drag(d, 100, 400, 250, 350)
                      d.txtlbl.Text = "hello"
                      Key(d.txtlbl, Keys.Escape)
                      ClickItem(f.ButtonItem_Note)
                      d.RichTextBox1.Text = note
                      Dim url = f.server_URL, closed As New Sockets.TcpListener(IPAddress.Loopback, 0)
                      closed.Start()
                      f.server_URL = "http://127.0.0.1:" & CType(closed.LocalEndpoint, IPEndPoint).Port
                      closed.Stop()
                      Answer(Of Form)(Sub(m)
                                          said = m.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(m)
                                          m.Close()
                                      End Sub, Function(m) m.GetType().Name = "MessageBoxForm")
                      Press(f, "ButtonItem_QuickSave")
                      Assert.Equal(Global.allaBex.My.Resources.MSG_ERR_SERVER1, said)
                      Assert.True(d.DocumentChange)
                      f.server_URL = url
                      AnswerBox(DialogResult.Yes)
                      Press(f, "ButtonItem_QuickSave")
                      Assert.False(d.DocumentChange)
                      saved = OnPage(d).Select(AddressOf Seen).ToArray()
                  End Sub, "dave", "dave1", False)
        InMeeting(Sub(f, d)
                      Assert.Equal(saved, d.PdfDocument1.Pages(p).Annotations.Select(AddressOf Seen).ToArray())
                      Assert.Equal(note, d.notes_text(p))
                  End Sub, "dave", "dave1", False)
    End Sub

    ' Without a course: Save asks which course the annotations belong to (training company choice,
    ' then the course list) and stores them there; at the next start the saved annotation file is offered, and
    ' opening it opens the document again with them.
    <Fact>
    Public Sub SaveWithoutACourseAndOpenAgain()
        Dim pdf As String = Path.Combine(Path.GetTempPath(), "annotdoc.pdf"), saved As String() = Nothing
        Try
            InDocumentMode(Sub(f)
                               Dim opening As Boolean = True
                               Answer(Of FormServerList)(Sub(l) l.Close(), Function(l) opening)
                               Dim d = Open(f, pdf)
                               opening = False
                               f.ButtonItem_Ellipse.PerformClick()
                               Drag(d, 100, 700, 200, 650)
                               Answer(Of FormSelTrCorp)(Sub(c) c.ButtonX1.PerformClick())
                               Answer(Of FormServerList)(AddressOf PickC200)
                               AnswerBox(DialogResult.Yes)
                               Press(f, "ButtonItem_QuickSave")
                               Assert.Equal("C200", f.g_courseid)
                               Assert.False(d.DocumentChange)
                               saved = OnPage(d).Select(AddressOf Seen).ToArray()
                           End Sub, "dave")
            File.Delete(Path.ChangeExtension(pdf, ".xml"))
            InDocumentMode(Sub(f)
                               Dim d = f.GetFormDocument()
                               Assert.Equal(pdf, d.FileName)
                               Assert.Equal(saved, OnPage(d).Select(AddressOf Seen).ToArray())
                           End Sub, "dave", AddressOf PickC200)
        Finally
            File.Delete(pdf)
            File.Delete(Path.ChangeExtension(pdf, ".xml"))
        End Try
    End Sub

    ' With "save as a new PDF" on, Save also writes a copy of the PDF with its annotations, protected by an
    ' owner password and keeping the permissions of the (protected, annotations allowed) document.
    <Fact>
    Public Sub SaveAPdfCopy()
        Dim pdf As String = Path.Combine(Path.GetTempPath(), "annot" & Guid.NewGuid().ToString("N") & ".pdf")
        Dim copy As String = Path.ChangeExtension(pdf, ".copy.pdf")
        Try
            InDocumentMode(Sub(f)
                               Answer(Of DialogLogin)(Sub(l) l.Close())
                               Dim d = Open(f, pdf, Sub(s)
                                                        s.OwnerPassword = "owner"
                                                        s.PermitExtractContent = False
                                                    End Sub)
                               f.ButtonItem_Rectangle.PerformClick()
                               Drag(d, 100, 700, 200, 650)
                               f.g_NewPDFasSave = True
                               Answer(Of DialogLogin)(Sub(l) l.Close())
                               Answer(Of Form)(Sub(s)
                                                   s.Controls.OfType(Of ComboBox).First(Function(c) c.Text = "").Text = copy
                                                   s.Controls.OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
                                               End Sub, Function(s) s.GetType().Name = "DialogForm")
                               Press(f, "ButtonItem_QuickSave")
                           End Sub, Nothing)
            Dim saved As New PDFDocument()
            saved.FilePath = copy
            Assert.True(saved.SecurityManager.AllowPrint)
            Assert.False(saved.SecurityManager.AllowExtractContent)
            Assert.IsType(Of PDFRectangleAnnotation)(saved.Pages(0).Annotations.Last())
        Finally
            For Each x In {pdf, copy, Path.ChangeExtension(pdf, ".xml")}
                File.Delete(x)
            Next
        End Try
    End Sub

    ' A participant (not the presenter) of course C200 opens the shared whiteboard page (it is already there when
    ' one was saved before; called up again by the presenter, it is shown from any tab); what is drawn on it goes to the
    ' room, and once saved it comes back at the next join.
    <Fact>
    Public Sub SharedWhiteboard()
        Dim saved As String() = Nothing
        Dim board As Func(Of Form1, FormDocument) = Function(f) f.MdiChildren.OfType(Of FormDocument).SingleOrDefault(Function(x) x.Text = Global.allaBex.My.Resources.TEXT_SHAREDWHITEBOARD)
        InMeeting(Sub(f, d)
                      If board(f) Is Nothing Then
                          Press(f, "MetroTabItem_View")
                          f.ButtonItem_NewSharePage.PerformClick()
                      End If
                      f.TabStrip1.SelectedTab = f.TabStrip1.Tabs.OfType(Of DevComponents.DotNetBar.SuperTabItem).First(Function(t) t.Text <> Global.allaBex.My.Resources.TEXT_SHAREDWHITEBOARD)
                      Assert.NotSame(board(f), f.GetFormDocument())
                      Using c As New WebClient()
                          c.Headers(HttpRequestHeader.ContentType) = "application/x-www-form-urlencoded"
                          c.UploadString(ServerUrl & "/restmessage.php?mode=send&from=t1&to=r2", "xml=control-shared-whitepage%2Cr2%2C")
                      End Using
                      Assert.True(Pump(Function() f.GetFormDocument() Is board(f), 10))
                      Dim w = f.GetFormDocument()
                      Assert.Same(board(f), w)
                      Dim spy As String = Listen("r2")
                      Press(f, "MetroTabItem_Home")
                      f.ButtonItem_Pen.PerformClick()
                      Drag(w, 100, 700, 200, 650)
                      Assert.Equal("annotation-ink", Said(spy).Single())
                      AnswerBox(DialogResult.Yes)
                      Press(f, "ButtonItem_QuickSave")
                      saved = w.PdfDocument1.Pages(0).Annotations.Select(AddressOf Seen).ToArray()
                  End Sub, "dave", "dave1", False, "C200")
        InMeeting(Sub(f, d) Assert.Equal(saved, board(f).PdfDocument1.Pages(0).Annotations.Select(AddressOf Seen).ToArray()), "dave", "dave1", False, "C200")
    End Sub
End Class
