' Loads a minutes file from XML into this form and drives the note dialog from it. xmlRead puts
' header attributes into the form's fields, stores each text entry in the parallel mdata_ arrays,
' shows it as an AdvTree1 node whose Tag is its array index, and turns members into checkboxes
' laid out in Panel1. Selecting or double-clicking a node reads the arrays back through that Tag.
' Double-click and the four create buttons fill dlgNote, call setDialogNote to rebuild its
' document list from the open MDI windows, and then show it modally. Resize keeps the tabs, the
' tree columns and the member panel fitted to the window.
Imports System.Xml

Partial Public Class FormMinutes
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    ''' <summary>
    ''' Reads the file in one forward pass and appends to the arrays, tree and panel without
    ''' clearing them first. node1 is always the node of the latest text entry, which a following
    ''' body element updates. node2 is the latest top-level node, which later child entries attach
    ''' to.
    ''' </summary>
    Private Sub xmlRead(xml_filename As String)
        Dim node2 As DevComponents.AdvTree.Node = Nothing
        Dim node1 As New DevComponents.AdvTree.Node

        'XmlTextReaderオブジェクトの作成
        Using reader As New XmlTextReader(xml_filename)
        ' With no resolver, the reader does not fetch any external DTD or entity that the file
        ' refers to.
        reader.XmlResolver = Nothing

        ' xx and yy mark where the next member checkbox goes, starting 2 px in from Panel1's
        ' top-left corner.
        xx = 2
        yy = 2
        While reader.Read()
            If reader.NodeType = XmlNodeType.Element Then
                If reader.Name = "telnoNorView_View" Then
                    reader.ReadAttributeValue()
                    ' Header attribute values go straight into the controls as text, so a missing
                    ' attribute gives Nothing here.
                    DateTimeInput_Date.Text = reader.GetAttribute("EventDate")
                    DateTimeInput_Start.Text = reader.GetAttribute("EventStart")
                    DateTimeInput_End.Text = reader.GetAttribute("EventEnd")
                    TextBoxX_Name.Text = reader.GetAttribute("WrittenBy")
                    TextBoxX_Room.Text = reader.GetAttribute("Room")
                    TextBoxX_Title.Text = reader.GetAttribute("Title")

                End If

                If reader.Name = "telnoNorView_Text" Then
                    ' The counter goes up before the entry is stored, so the entry's index is the
                    ' new count; from a count of 0 the first entry lands at index 1.
                    mdata_cnt += 1
                    reader.ReadAttributeValue()
                    mdata_type(mdata_cnt) = reader.GetAttribute("Type")
                    mdata_title(mdata_cnt) = reader.GetAttribute("Title")
                    mdata_auth(mdata_cnt) = reader.GetAttribute("Author")
                    mdata_date(mdata_cnt) = reader.GetAttribute("Date")

                    node1 = New DevComponents.AdvTree.Node
                    node1.Tag = mdata_cnt
                    node1.Text = mdata_type(mdata_cnt)
                    Dim cell_title As DevComponents.AdvTree.Cell
                    Dim cell_auth As DevComponents.AdvTree.Cell
                    Dim cell_date As DevComponents.AdvTree.Cell

                    ' The cell starts as the title plus a blank line, and a following body element
                    ' appends the body text after it.
                    Dim buftext = mdata_title(mdata_cnt) & vbCrLf & vbCrLf

                    cell_title = New DevComponents.AdvTree.Cell
                    cell_title.TextMarkupEnabled = True
                    cell_title.Text = buftext
                    cell_title.Editable = False

                    ' The type text is compared with the four resource strings to choose image
                    ' 0–3. A type that matches none keeps the node's default image.
                    If mdata_type(mdata_cnt) = My.Resources.TEXT_MINUTS_1 Then node1.ImageIndex = 0
                    If mdata_type(mdata_cnt) = My.Resources.TEXT_MINUTS_2 Then node1.ImageIndex = 1
                    If mdata_type(mdata_cnt) = My.Resources.TEXT_MINUTS_3 Then node1.ImageIndex = 2
                    If mdata_type(mdata_cnt) = My.Resources.TEXT_MINUTS_4 Then node1.ImageIndex = 3

                    cell_title.StyleNormal = ElementStyle_Cell1
                    node1.Cells.Add(cell_title)

                    cell_auth = New DevComponents.AdvTree.Cell
                    cell_auth.Text = mdata_auth(mdata_cnt)
                    cell_auth.StyleNormal = ElementStyle_Cell1
                    node1.Cells.Add(cell_auth)

                    cell_date = New DevComponents.AdvTree.Cell
                    cell_date.Text = mdata_date(mdata_cnt)
                    cell_date.StyleNormal = ElementStyle_Cell1
                    node1.Cells.Add(cell_date)

                    node1.Expanded = True

                    node1.Tag = mdata_cnt

                    ' Depth-2 entries become root nodes and depth-3 entries become children of the
                    ' latest depth-2 entry. A depth-3 entry must come after a depth-2 one, because
                    ' node2 starts as Nothing. Entries at any other depth are stored in the arrays
                    ' but added to no tree.
                    If reader.Depth = 2 Then
                        Me.AdvTree1.Nodes.Add(node1)
                        node2 = node1
                    End If
                    If reader.Depth = 3 Then
                        node2.Nodes.Add(node1)
                    End If
                End If

                If reader.Name = "telnoNorView_TextBody" Then
                    ' The raw body markup is kept in mdata_text for the editor, and the tree cell
                    ' shows it only after htmlconv has stripped it.
                    mdata_text(mdata_cnt) = reader.ReadString()
                    Dim buftext = ""

                    Dim cell_title As DevComponents.AdvTree.Cell
                    ' Cells(1) is the title cell added for the latest telnoNorView_Text entry, so a
                    ' body always belongs to the entry read just before it.
                    cell_title = node1.Cells(1)
                    cell_title.TextMarkupEnabled = True

                    ' This rebuilds the whole cell text, replacing the title-only text set when
                    ' the entry was read.
                    buftext = ""
                    buftext &= mdata_title(mdata_cnt) & vbCrLf & vbCrLf
                    buftext &= htmlconv(mdata_text(mdata_cnt))

                    cell_title.Text = buftext
                End If

                ' Members of type "other" are appended to the member text box, separated by
                ' spaces. Every other member becomes a pre-checked checkbox whose balloon tip
                ' shows its Email attribute.
                If reader.Name = "telnoNorView_Member" Then
                    reader.ReadAttributeValue()
                    If reader.GetAttribute("Type") = "other" Then
                        If TextBoxX_member.Text <> "" Then TextBoxX_member.Text &= " "
                        TextBoxX_member.Text &= reader.ReadString()
                    Else
                        Dim bufwidth As Integer
                        Me.useritem(useritem_cnt) = New DevComponents.DotNetBar.Controls.CheckBoxX
                        Me.useritem(useritem_cnt).Parent = Me.Panel1
                        Me.useritem(useritem_cnt).AutoSize = True

                        Me.useritem(useritem_cnt).Checked = True

                        Me.useritem_email(useritem_cnt) = reader.GetAttribute("Email")
                        Me.BalloonTip1.SetBalloonText(Me.useritem(useritem_cnt), Me.useritem_email(useritem_cnt))
                        ' ReadString moves the reader into the element's content, so the Email
                        ' attribute has to be read before this call.
                        Me.useritem(useritem_cnt).Text = reader.ReadString()
                        Me.useritem(useritem_cnt).Left = xx
                        Me.useritem(useritem_cnt).Top = yy
                        Me.useritem(useritem_cnt).BackColor = Color.Transparent
                        ' The next position is the right edge plus a 30 px gap, scaled by DPI.
                        ' With a scale of 1, Left 2 and Width 80, bufwidth is 112: in a 100 px
                        ' panel the next box wraps to x 2, 18 px lower. This box stays where it is
                        ' even if it overflows, because the check only places the next one.
                        bufwidth = Me.useritem(useritem_cnt).Left + Me.useritem(useritem_cnt).Width + 30 * frmForm1.dpiSaclae
                        If bufwidth > Me.Panel1.Width Then
                            xx = 2
                            yy = yy + 18 * frmForm1.dpiSaclae
                        Else
                            xx = bufwidth
                        End If
                        Me.Panel1.Controls.Add(Me.useritem(useritem_cnt))

                        ' Unlike mdata_cnt, this counter goes up after use, so the first member
                        ' uses the counter's starting value as its index.
                        Me.useritem_cnt += 1
                    End If
                End If
            End If

        End While
        End Using
    End Sub
    ''' <summary>
    ''' Scans left to right and drops a fixed set of uppercase-only tags, turning &lt;BR&gt; into a
    ''' line feed and copying every other character. For example, "A&lt;B&gt;b&lt;/B&gt;&lt;BR&gt;c"
    ''' becomes "Ab", a line feed, then "c". Lowercase or unlisted tags are copied through as text.
    ''' </summary>
    Private Function htmlconv(txt As String) As String
        Dim buftext As String = ""

        Dim ix As Integer = 0

        ix = 0
        While ix < txt.Length
            If ix + 4 <= txt.Length AndAlso txt.Substring(ix, 4) = "<BR>" Then
                buftext &= vbLf : ix = ix + 4
            ElseIf ix + 3 < txt.Length AndAlso txt.Substring(ix, 3) = "<U>" Then
                ix = ix + 3
            ElseIf ix + 4 <= txt.Length AndAlso txt.Substring(ix, 4) = "</U>" Then
                ix = ix + 4
            ElseIf ix + 3 < txt.Length AndAlso txt.Substring(ix, 3) = "<B>" Then
                ix = ix + 3
            ElseIf ix + 4 <= txt.Length AndAlso txt.Substring(ix, 4) = "</B>" Then
                ix = ix + 4
            ElseIf ix + 3 < txt.Length AndAlso txt.Substring(ix, 3) = "<I>" Then
                ix = ix + 3
            ElseIf ix + 4 <= txt.Length AndAlso txt.Substring(ix, 4) = "</I>" Then
                ix = ix + 4
            ElseIf ix + 3 < txt.Length AndAlso txt.Substring(ix, 3) = "<S>" Then
                ix = ix + 3
            ElseIf ix + 4 <= txt.Length AndAlso txt.Substring(ix, 4) = "</S>" Then
                ix = ix + 4
            ElseIf ix + 6 <= txt.Length AndAlso txt.Substring(ix, 6) = "</SUP>" Then
                ix = ix + 6
            ElseIf ix + 5 <= txt.Length AndAlso txt.Substring(ix, 5) = "<SUP>" Then
                ix = ix + 5
            ElseIf ix + 6 <= txt.Length AndAlso txt.Substring(ix, 6) = "</SUB>" Then
                ix = ix + 6
            ElseIf ix + 5 <= txt.Length AndAlso txt.Substring(ix, 5) = "<SUB>" Then
                ix = ix + 5
            ElseIf ix + 6 < txt.Length AndAlso txt.Substring(ix, 6) = "<Font " Then
                Dim bufc As String = ""
                ix = ix + 6
                While txt.Substring(ix, 7) <> "Color=""" : ix += 1 : End While
                ix += 7
                While txt.Substring(ix, 1) <> """" : bufc &= txt.Substring(ix, 1) : ix += 1 : End While
                ix += 1
                While txt.Substring(ix, 1) <> ">" : ix += 1 : End While
                ix += 1
            ElseIf ix + 7 <= txt.Length AndAlso txt.Substring(ix, 7) = "</Font>" Then
                ix = ix + 7
            Else
                buftext += txt.Substring(ix, 1)
                ix = ix + 1
            End If
        End While

        Return buftext

    End Function

    'フォームがロードされる瞬間 
    Private Sub FormMinutes_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    'フォームのサイズが変更された瞬間 
    Private Sub FormMinutes_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        ' The tab control keeps left and right margins equal to its Left and a 20 px gap below.
        ' For example, a client width of 800 with Left 10 gives a width of 780.
        Me.TabControl1.Width = Me.ClientSize.Width - TabControl1.Left * 2
        Me.TabControl1.Height = Me.ClientSize.Height - TabControl1.Top - 20

        ' The title column takes whatever tree width the other three columns leave, minus 20 px,
        ' so it is the only column that absorbs resizing.
        Me.ColumnHeader2.Width.Absolute = Me.AdvTree1.Width - Me.ColumnHeader1.Width.Absolute _
                                                            - Me.ColumnHeader3.Width.Absolute _
                                                            - Me.ColumnHeader4.Width.Absolute - 20

        Me.ExpandablePanel1.Width = Me.ClientSize.Width - Me.ExpandablePanel1.Left * 2
        ' Panel1 follows the expandable panel's width, but member checkboxes are only wrapped
        ' against it while loading, not again here.
        Me.Panel1.Width = Me.ExpandablePanel1.Width - Me.Panel1.Left - 10
    End Sub

    'ドラッグが終わって、データが反映された後に、発生します
    Private Sub AdvTree1_AfterNodeDrop(ByVal sender As Object, ByVal e As DevComponents.AdvTree.TreeDragDropEventArgs) Handles AdvTree1.AfterNodeDrop
        '取得 e.Node
        '元のドラッグ items()
        'ドロップする場所 e.NewParentNode
        DocumentChange = True '文書に変更が発生した事
        Document_Change(True)
    End Sub

    'クリックしたとき
    Private Sub AdvTree1_AfterNodeSelect(sender As Object, e As DevComponents.AdvTree.AdvTreeNodeEventArgs) Handles AdvTree1.AfterNodeSelect
        If AdvTree1.SelectedNode Is Nothing Then Exit Sub
        ' The Tag is the mdata index given to the node by xmlRead. The first button is disabled
        ' while an entry of the first type is selected.
        mdata_ix = AdvTree1.SelectedNode.Tag
        If mdata_type(mdata_ix) = My.Resources.TEXT_MINUTS_1 Then
            ButtonX1.Enabled = False
        Else
            ButtonX1.Enabled = True
        End If
    End Sub

    'ドロップ時に行なわれる処理は、次のイベントで制御できます。
    'ドラッグ後に呼ばれる(ドロップ時に行なわれる処理)
    Private Sub AdvTree1_BeforeNodeDrop(sender As Object, e As DevComponents.AdvTree.TreeDragDropEventArgs) Handles AdvTree1.BeforeNodeDrop
        '取得 e.Node
        '元のドラッグ items()
        'ドロップする場所 e.NewParentNode
        If e.NewParentNode IsNot Nothing AndAlso e.NewParentNode.Level >= 2 Then e.Cancel = True
        ' Together with the check above, this keeps the tree at levels 0–2. A node that has
        ' children may only go to the root or under a root-level node, where its children end up
        ' at level 2.
        If e.Node.Nodes.Count > 0 AndAlso e.NewParentNode IsNot Nothing AndAlso e.NewParentNode.Level >= 1 Then e.Cancel = True
    End Sub


    'ダブルクリック
    Private Sub AdvTree1_DoubleClick(sender As Object, e As System.EventArgs) Handles AdvTree1.DoubleClick
        'クリック表示
        '文書が選択されたとき
        If AdvTree1.SelectedNode Is Nothing Then Exit Sub
        ' The dialog is filled from the arrays at the index stored in the selected node's Tag.
        mdata_ix = AdvTree1.SelectedNode.Tag
        dlgNote.TextBoxX_Title.Text = mdata_title(mdata_ix)
        dlgNote.TextBoxX_Auth.Text = mdata_auth(mdata_ix)
        ' Types map to combo indexes 0–3 in the same order as the tree image indexes.
        If mdata_type(mdata_ix) = My.Resources.TEXT_MINUTS_1 Then
            dlgNote.ComboBoxEx_Type.SelectedIndex = 0
        End If
        If mdata_type(mdata_ix) = My.Resources.TEXT_MINUTS_2 Then
            dlgNote.ComboBoxEx_Type.SelectedIndex = 1
        End If
        If mdata_type(mdata_ix) = My.Resources.TEXT_MINUTS_3 Then
            dlgNote.ComboBoxEx_Type.SelectedIndex = 2
        End If
        If mdata_type(mdata_ix) = My.Resources.TEXT_MINUTS_4 Then
            dlgNote.ComboBoxEx_Type.SelectedIndex = 3
        End If
        ' The author and limit-date controls are shown only for the fourth type, matching
        ' ButtonX4.
        If mdata_type(mdata_ix) = My.Resources.TEXT_MINUTS_4 Then
            dlgNote.LabelX_Auth.Visible = True
            dlgNote.TextBoxX_Auth.Visible = True
            dlgNote.LabelX_LimitDate.Visible = True
            dlgNote.DateTimeInput_LimitDate.Visible = True
        Else
            dlgNote.LabelX_Auth.Visible = False
            dlgNote.TextBoxX_Auth.Visible = False
            dlgNote.LabelX_LimitDate.Visible = False
            dlgNote.DateTimeInput_LimitDate.Visible = False
        End If
        ' A null or empty stored date clears the limit-date input instead of setting its text.
        If mdata_date(mdata_ix) IsNot Nothing AndAlso mdata_date(mdata_ix) <> "" Then
            dlgNote.DateTimeInput_LimitDate.Text = mdata_date(mdata_ix)
        Else
            dlgNote.DateTimeInput_LimitDate.Value = Nothing
        End If

        dlgNote.setRichText(mdata_text(mdata_ix))
        ' The Tag is set to 1 here and to 0 in the create buttons, so the dialog can tell an
        ' opened entry from a new one.
        dlgNote.ButtonX_Title_add.Tag = 1

        ' setDialogNote rebuilds the document list from the open windows, so it has to run before
        ' the stored document name is matched below.
        setDialogNote()

        ' The document is matched by window title. If no open window matches, the name is put in
        ' as free text so it still shows.
        If mdata_doc(mdata_ix) <> "" Then
            dlgNote.ComboBoxEx_Doc.SelectedItem = Nothing
            For ic As Integer = 0 To dlgNote.ComboBoxEx_Doc.Items.Count - 1
                Dim item1 As DevComponents.DotNetBar.ComboBoxItem
                item1 = dlgNote.ComboBoxEx_Doc.Items(ic)
                If item1.Text = mdata_doc(mdata_ix) Then
                    dlgNote.ComboBoxEx_Doc.SelectedItem = item1
                    Exit For
                End If
            Next
            If dlgNote.ComboBoxEx_Doc.SelectedItem Is Nothing Then dlgNote.ComboBoxEx_Doc.Text = mdata_doc(mdata_ix)
        End If
        If mdata_page(mdata_ix) <> "" Then
            dlgNote.ComboBoxEx_Page.SelectedIndex = -1
            For ic As Integer = 0 To dlgNote.ComboBoxEx_Page.Items.Count - 1
                If CStr(dlgNote.ComboBoxEx_Page.Items(ic)) = mdata_page(mdata_ix) Then
                    dlgNote.ComboBoxEx_Page.SelectedIndex = ic
                    Exit For
                End If
            Next
        End If

        ' The dialog is shown modally and owned by this form, so this handler waits until the
        ' dialog closes.
        dlgNote.ShowDialog(Me)
    End Sub

    'メモ作成ボタンが押されたとき(メモ)
    Private Sub ButtonX1_Click(sender As Object, e As EventArgs) Handles ButtonX1.Click
        ' Starts a new note of the first type with empty fields and the author and limit-date
        ' controls hidden.
        dlgNote.ComboBoxEx_Type.Text = My.Resources.TEXT_MINUTS_1
        dlgNote.TextBoxX_Title.Text = ""
        dlgNote.TextBoxX_Auth.Text = ""
        dlgNote.RichTextBox1.Text = ""
        dlgNote.LabelX_Auth.Visible = False
        dlgNote.TextBoxX_Auth.Visible = False
        dlgNote.LabelX_LimitDate.Visible = False
        dlgNote.DateTimeInput_LimitDate.Visible = False
        dlgNote.ComboBoxEx_Doc.SelectedIndex = -1
        dlgNote.ComboBoxEx_Page.SelectedIndex = -1

        dlgNote.ButtonX_Title_add.Tag = 0
        setDialogNote()

        ' The selections are cleared again because setDialogNote replaced the lists after the
        ' earlier -1 assignments.
        dlgNote.ComboBoxEx_Doc.SelectedItem = Nothing
        dlgNote.ComboBoxEx_Page.SelectedItem = Nothing
        dlgNote.ShowDialog(Me)
    End Sub
    'メモ作成ボタンが押されたとき(手術)
    Private Sub ButtonX2_Click(sender As Object, e As EventArgs) Handles ButtonX2.Click
        ' Same steps as ButtonX1, but for the third type.
        dlgNote.ComboBoxEx_Type.Text = My.Resources.TEXT_MINUTS_3
        dlgNote.TextBoxX_Title.Text = ""
        dlgNote.TextBoxX_Auth.Text = ""
        dlgNote.RichTextBox1.Text = ""
        dlgNote.LabelX_Auth.Visible = False
        dlgNote.TextBoxX_Auth.Visible = False
        dlgNote.LabelX_LimitDate.Visible = False
        dlgNote.DateTimeInput_LimitDate.Visible = False
        dlgNote.ComboBoxEx_Doc.SelectedIndex = -1
        dlgNote.ComboBoxEx_Page.SelectedIndex = -1

        dlgNote.ButtonX_Title_add.Tag = 0
        setDialogNote()

        dlgNote.ComboBoxEx_Doc.SelectedItem = Nothing
        dlgNote.ComboBoxEx_Page.SelectedItem = Nothing
        dlgNote.ShowDialog(Me)
    End Sub
    'メモ作成ボタンが押されたとき(見方)
    Private Sub ButtonX3_Click(sender As Object, e As EventArgs) Handles ButtonX3.Click
        ' Same steps as ButtonX1, but for the second type.
        dlgNote.ComboBoxEx_Type.Text = My.Resources.TEXT_MINUTS_2
        dlgNote.TextBoxX_Title.Text = ""
        dlgNote.TextBoxX_Auth.Text = ""
        dlgNote.RichTextBox1.Text = ""
        dlgNote.LabelX_Auth.Visible = False
        dlgNote.TextBoxX_Auth.Visible = False
        dlgNote.LabelX_LimitDate.Visible = False
        dlgNote.DateTimeInput_LimitDate.Visible = False
        dlgNote.ComboBoxEx_Doc.SelectedIndex = -1
        dlgNote.ComboBoxEx_Page.SelectedIndex = -1

        dlgNote.ButtonX_Title_add.Tag = 0
        setDialogNote()

        dlgNote.ComboBoxEx_Doc.SelectedItem = Nothing
        dlgNote.ComboBoxEx_Page.SelectedItem = Nothing
        dlgNote.ShowDialog(Me)
    End Sub
    'メモ作成ボタンが押されたとき(TASK)
    Private Sub ButtonX4_Click(sender As Object, e As EventArgs) Handles ButtonX4.Click
        ' Like the other create buttons, but this fourth type is the only one that shows the
        ' author and limit-date controls.
        dlgNote.ComboBoxEx_Type.Text = My.Resources.TEXT_MINUTS_4
        dlgNote.TextBoxX_Title.Text = ""
        dlgNote.TextBoxX_Auth.Text = ""
        dlgNote.RichTextBox1.Text = ""
        dlgNote.LabelX_Auth.Visible = True
        dlgNote.TextBoxX_Auth.Visible = True
        dlgNote.LabelX_LimitDate.Visible = True
        dlgNote.DateTimeInput_LimitDate.Visible = True
        dlgNote.ComboBoxEx_Doc.SelectedIndex = -1
        dlgNote.ComboBoxEx_Page.SelectedIndex = -1

        dlgNote.ButtonX_Title_add.Tag = 0
        setDialogNote()

        dlgNote.ComboBoxEx_Doc.SelectedItem = Nothing
        dlgNote.ComboBoxEx_Page.SelectedItem = Nothing
        dlgNote.ShowDialog(Me)
    End Sub

    Private Sub setDialogNote()
        ' Gives the dialog references back to this form and the main form before it is shown.
        dlgNote.frmMinutes = Me
        dlgNote.frmForm1 = Me.frmForm1

        'ドキュメント番号
        dlgNote.ComboBoxEx_Doc.Items.Clear()
        Dim ims As DevComponents.DotNetBar.ComboBoxItem
        ' Each MDI child named "FormDocument" becomes a document choice, showing the window's text
        ' and carrying its FileName in the Tag.
        For Each mdiFrm As Form In frmForm1.MdiChildren
            If mdiFrm.Name = "FormDocument" Then
                Dim bform As FormDocument = mdiFrm
                ims = New DevComponents.DotNetBar.ComboBoxItem
                ims.Text = mdiFrm.Text
                ims.Tag = bform.FileName
                dlgNote.ComboBoxEx_Doc.Items.Add(ims)
            End If
        Next
        'ページ番号
        dlgNote.ComboBoxEx_Page.Items.Clear()
        ' All formatting toggles start unchecked, for both new and opened notes.
        dlgNote.Button_Bold.Checked = False
        dlgNote.Button_Italic.Checked = False
        dlgNote.Button_Underline.Checked = False
        dlgNote.Button_Strike.Checked = False
        dlgNote.Button_Sub.Checked = False
        dlgNote.Button_Sup.Checked = False

    End Sub

End Class
