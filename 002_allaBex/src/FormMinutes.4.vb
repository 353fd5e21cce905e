Partial Public Class FormMinutes
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    Private Sub TabItem2_Click(sender As System.Object, e As System.EventArgs) Handles TabItem2.Click
        '[議事録]
        Dim str As String
        str = ""
        str = str & "<html>"
        str = str & "<head>"
        ' The meta tag declares UTF-8 so the Japanese text and the Japanese font names in the
        ' style rule below display correctly.
        str = str & "<meta http-equiv=""Content-Type"" content=""text/html; charset=UTF-8"">"
        str = str & "<style>"
        str = str & "body{"
        str = str & "font-family:'ヒラギノ角ゴ ProN W3','Hiragino Kaku Gothic ProN',HiraKakuProN-W3,メイリオ,Meiryo,'ＭＳ Ｐゴシック','MS PGothic',Arial, Helvetica,sans-serif;"
        str = str & "}"
        str = str & "</style>"
        str = str & "</head>"
        str = str & "<body bgcolor=""#FFFFFF"" leftmargin=""3"" topmargin=""0"" marginwidth=""0"" marginheight=""0"">"

        ' Each header line is a resource label, a colon and the form's value. Every user-typed
        ' value goes through HtmlText, so characters such as < or & show as text and are not read
        ' as markup.
        str = str & "<h2>" & My.Resources.TEXT_MINUTS & "</h2>"
        str = str & My.Resources.HEAD_TITILE & ":" & HtmlText(TextBoxX_Title.Text) & "<br>"
        ' The date comes first, then the start time, the TEXT_FROM resource as the separator, and
        ' the end time. The clipboard version uses a literal "～" as its separator instead.
        str = str & My.Resources.TEXT_DATETIME & ":" & HtmlText(DateTimeInput_Date.Text) & " " & HtmlText(DateTimeInput_Start.Text) & My.Resources.TEXT_FROM & HtmlText(DateTimeInput_End.Text) & "<br>"
        str = str & My.Resources.TEXT_PLACE & ":" & HtmlText(TextBoxX_Room.Text) & "<br>"
        str = str & My.Resources.TEXT_RECORDER & ":" & HtmlText(TextBoxX_Name.Text) & "<br>"
        str = str & My.Resources.TEXT_ATTENDEE & ":"
        ' Only checked attendees are listed, from index 0 to useritem_cnt - 1, each as Name
        ' <email> followed by a non-breaking space. The angle brackets are written as &lt; and
        ' &gt; so the browser shows them and does not treat the address as a tag. The free-text
        ' member box is added after the last checked name.
        For i = 0 To useritem_cnt - 1
            If useritem(i).Checked = True Then
                str = str & HtmlText(useritem(i).Text) & "&lt;" & HtmlText(useritem_email(i)) & "&gt;" & "&nbsp;"
            End If
        Next
        str = str & HtmlText(TextBoxX_member.Text) & "<br>"
        str = str & "<br>"

        ' Walks the tree to three levels at most: top nodes use h3, children h4 and grandchildren
        ' h5. Nodes nested deeper are not written. Each node's Tag holds an index into the
        ' parallel mdata_* arrays, so one index reads the type, title, assignee, due date, link
        ' and body of that item.
        For Each Node As DevComponents.AdvTree.Node In Me.AdvTree1.Nodes
            Dim n As Integer = CType(Node.Tag, Integer)
            str = str & "<h3>[" & HtmlText(mdata_type(n)) & "]" & HtmlText(mdata_title(n)) & "</h3>"
            ' The assignee, due date and link lines are each written only when the value is
            ' neither Nothing nor empty, so an item with none of them shows just its heading and
            ' body.
            If mdata_auth(n) IsNot Nothing Then
                If mdata_auth(n) <> "" Then
                    str = str & My.Resources.TEXT_ASSIGN & ":" & HtmlText(mdata_auth(n)) & "<br>"
                End If
            End If
            If mdata_date(n) IsNot Nothing Then
                If mdata_date(n) <> "" Then
                    str = str & My.Resources.TEXT_DUEDATE & ":" & HtmlText(mdata_date(n)) & "<br>"
                End If
            End If
            If mdata_doc(n) IsNot Nothing Then
                If mdata_doc(n) <> "" Then
                    ' A link is shown as the document value, a colon and the page value. The page
                    ' line is written only when the document is set, even if a page value exists.
                    str = str & My.Resources.TEXT_LINK & ":" & HtmlText(mdata_doc(n)) & ":" & HtmlText(mdata_page(n)) & "<br>"
                End If
            End If
            ' The body text is added without HtmlText, so any markup it holds is rendered by the
            ' browser. The clipboard version passes the same field through htmlconv instead.
            str = str & mdata_text(n) & "<br>"
            For Each Child As DevComponents.AdvTree.Node In Node.Nodes
                Dim m = CType(Child.Tag, Integer)
                str = str & "<h4>[" & HtmlText(mdata_type(m)) & "]" & HtmlText(mdata_title(m)) & "</h4>"
                If mdata_auth(m) IsNot Nothing Then
                    If mdata_auth(m) <> "" Then
                        str = str & My.Resources.TEXT_ASSIGN & ":" & HtmlText(mdata_auth(m)) & "<br>"
                    End If
                End If
                If mdata_date(m) IsNot Nothing Then
                    If mdata_date(m) <> "" Then
                        str = str & My.Resources.TEXT_DUEDATE & ":" & HtmlText(mdata_date(m)) & "<br>"
                    End If
                End If
                If mdata_doc(m) IsNot Nothing Then
                    If mdata_doc(m) <> "" Then
                        str = str & My.Resources.TEXT_LINK & ":" & HtmlText(mdata_doc(m)) & ":" & HtmlText(mdata_page(m)) & "<br>"
                    End If
                End If
                str = str & mdata_text(m) & "<br>"
                For Each Child2 As DevComponents.AdvTree.Node In Child.Nodes
                    Dim m2 = CType(Child2.Tag, Integer)
                    str = str & "<h5>[" & HtmlText(mdata_type(m2)) & "]" & HtmlText(mdata_title(m2)) & "</h5>"
                    If mdata_auth(m2) IsNot Nothing Then
                        If mdata_auth(m2) <> "" Then
                            str = str & My.Resources.TEXT_ASSIGN & ":" & HtmlText(mdata_auth(m2)) & "<br>"
                        End If
                    End If
                    If mdata_date(m2) IsNot Nothing Then
                        If mdata_date(m2) <> "" Then
                            str = str & My.Resources.TEXT_DUEDATE & ":" & HtmlText(mdata_date(m2)) & "<br>"
                        End If
                    End If
                    If mdata_doc(m2) IsNot Nothing Then
                        If mdata_doc(m2) <> "" Then
                            str = str & My.Resources.TEXT_LINK & ":" & HtmlText(mdata_doc(m2)) & ":" & HtmlText(mdata_page(m2)) & "<br>"
                        End If
                    End If
                    str = str & mdata_text(m2) & "<br>"
                Next
            Next
        Next
        str = str & "</body>"
        str = str & "</html>"
        ' After the page is loaded, Copy is enabled. Clicking the edit tab disables it again, so
        ' Copy is only available after this preview has been built.
        WebBrowser1.DocumentText = str
        ButtonX_Copy.Enabled = True
    End Sub

    ''' <summary>
    ''' Uses the framework encoder that replaces &lt;, &gt;, &amp; and quotes with HTML entities.
    ''' </summary>
    Private Function HtmlText(value As String) As String
        Return System.Net.WebUtility.HtmlEncode(value)
    End Function

    ''' <summary>
    ''' Runs only when the form is about to close. When nothing has changed, no prompt is shown and
    ''' only the menu check is cleared at the end.
    ''' </summary>
    Private Sub FormDocument_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If DocumentChange = True Then
            Dim btn As MsgBoxResult
            ' The prompt text is the MSG_CONF_SAVE resource with this form's caption filled in. It
            ' offers Yes, No and Cancel.
            btn = MsgBox(String.Format(My.Resources.MSG_CONF_SAVE, Me.Text), MsgBoxStyle.YesNoCancel, frmForm1.oTitle)
            If btn = MsgBoxResult.Cancel Then
                ' Cancel keeps the form open and leaves the main form's Minutes button checked,
                ' because the method returns before the final unchecking line.
                e.Cancel = True
                Exit Sub
            ElseIf btn = MsgBoxResult.No Then
                ' No closes the form without saving. The Minutes button is unchecked here because
                ' the early exit skips the line at the end of the method.
                frmForm1.ButtonItem_Minutes.Checked = False
                Exit Sub
            Else
                ' Yes first brings this form to the front and then calls the main form's save
                ' handler directly, with the save button as sender and no event arguments.
                ' Afterwards it falls through so the Minutes button is unchecked as well.
                Me.Activate()
                frmForm1.ButtonItem_Save_Click(frmForm1.ButtonItem_Save, Nothing)
            End If
        End If
        frmForm1.ButtonItem_Minutes.Checked = False
    End Sub

    ''' <summary>
    ''' Turns the main form's Save and QuickSave buttons on or off together.
    ''' </summary>
    Public Sub Document_Change(flag As Boolean)
        frmForm1.ButtonItem_Save.Enabled = flag
        frmForm1.ButtonItem_QuickSave.Enabled = flag
        ' When clearing, the buttons are turned back on if any open child window named
        ' FormDocument still has unsaved changes. For example, if this form saves while one
        ' FormDocument is still dirty, both buttons stay enabled. The search stops at the first
        ' dirty document.
        If flag = False Then
            For Each f As Form In frmForm1.MdiChildren
                If f.Name = "FormDocument" Then
                    Dim f2 As FormDocument = CType(f, FormDocument)
                    If f2.DocumentChange = True Then
                        frmForm1.ButtonItem_Save.Enabled = True
                        frmForm1.ButtonItem_QuickSave.Enabled = True
                        Exit For
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub TabItem1_Click(sender As System.Object, e As System.EventArgs) Handles TabItem1.Click
        'Tab[Edit]
        ButtonX_Copy.Enabled = False
    End Sub

    Private Sub ButtonX_Copy_Click(sender As System.Object, e As System.EventArgs) Handles ButtonX_Copy.Click
        Dim str As String = ""
        ' Builds the same minutes as the preview, but as plain text: lines end in CRLF, nothing is
        ' HTML-encoded, and the angle brackets around email addresses are literal characters.
        str = str & My.Resources.TEXT_MINUTS & vbCrLf  ':議事録
        str = str & My.Resources.HEAD_TITILE & ":" & TextBoxX_Title.Text & vbCrLf
        str = str & My.Resources.TEXT_DATETIME & ":" & DateTimeInput_Date.Text & " " & DateTimeInput_Start.Text & "～" & DateTimeInput_End.Text & vbCrLf
        str = str & My.Resources.TEXT_PLACE & ":" & TextBoxX_Room.Text & vbCrLf
        str = str & My.Resources.TEXT_RECORDER & ":" & TextBoxX_Name.Text & vbCrLf
        str = str & My.Resources.TEXT_ATTENDEE & ":"
        For i = 0 To useritem_cnt - 1
            If useritem(i).Checked = True Then
                ' Each checked attendee becomes Name <email> followed by a space. As in the
                ' preview, the free-text member box comes after the last name.
                str = str & useritem(i).Text & "<" & useritem_email(i) & "> "
            End If
        Next
        str = str & TextBoxX_member.Text & vbCrLf
        str = str & vbCrLf

        For Each Node As DevComponents.AdvTree.Node In Me.AdvTree1.Nodes
            Dim n As Integer = CType(Node.Tag, Integer)
            str = str & "[" & mdata_type(n) & "]" & mdata_title(n) & vbCrLf
            If mdata_auth(n) IsNot Nothing Then
                If mdata_auth(n) <> "" Then
                    str = str & My.Resources.TEXT_ASSIGN & ":" & mdata_auth(n) & vbCrLf
                End If
            End If
            If mdata_date(n) IsNot Nothing Then
                If mdata_date(n) <> "" Then
                    str = str & My.Resources.TEXT_DUEDATE & ":" & mdata_date(n) & vbCrLf
                End If
            End If
            If mdata_doc(n) IsNot Nothing Then
                If mdata_doc(n) <> "" Then
                    str = str & My.Resources.TEXT_LINK & ":" & mdata_doc(n) & ":" & mdata_page(n) & vbCrLf
                End If
            End If
            ' The body is passed through htmlconv before it is added, and is followed by a line
            ' break. This happens at each of the three tree levels.
            str = str & htmlconv(mdata_text(n)) & vbCrLf
            For Each Child As DevComponents.AdvTree.Node In Node.Nodes
                Dim m = CType(Child.Tag, Integer)
                str = str & "[" & mdata_type(m) & "]" & mdata_title(m) & vbCrLf
                If mdata_auth(m) IsNot Nothing Then
                    If mdata_auth(m) <> "" Then
                        str = str & My.Resources.TEXT_ASSIGN & ":" & mdata_auth(m) & vbCrLf
                    End If
                End If
                If mdata_date(m) IsNot Nothing Then
                    If mdata_date(m) <> "" Then
                        str = str & My.Resources.TEXT_DUEDATE & ":" & mdata_date(m) & vbCrLf
                    End If
                End If
                If mdata_doc(m) IsNot Nothing Then
                    If mdata_doc(m) <> "" Then
                        str = str & My.Resources.TEXT_LINK & ":" & mdata_doc(m) & ":" & mdata_page(m) & vbCrLf
                    End If
                End If
                str = str & htmlconv(mdata_text(m)) & vbCrLf
                For Each Child2 As DevComponents.AdvTree.Node In Child.Nodes
                    Dim m2 = CType(Child2.Tag, Integer)
                    str = str & "[" & mdata_type(m2) & "]" & mdata_title(m2) & vbCrLf
                    If mdata_auth(m2) IsNot Nothing Then
                        If mdata_auth(m2) <> "" Then
                            str = str & My.Resources.TEXT_ASSIGN & ":" & mdata_auth(m2) & vbCrLf
                        End If
                    End If
                    If mdata_date(m2) IsNot Nothing Then
                        If mdata_date(m2) <> "" Then
                            str = str & My.Resources.TEXT_DUEDATE & ":" & mdata_date(m2) & vbCrLf
                        End If
                    End If
                    If mdata_doc(m2) IsNot Nothing Then
                        If mdata_doc(m2) <> "" Then
                            str = str & My.Resources.TEXT_LINK & ":" & mdata_doc(m2) & ":" & mdata_page(m2) & vbCrLf
                        End If
                    End If
                    str = str & htmlconv(mdata_text(m2)) & vbCrLf
                Next
            Next
        Next
        ' Replaces the clipboard contents with the whole text and reports the copy in the main
        ' form's status label.
        Clipboard.SetText(str)
        frmForm1.LabelItem_Status.Text = My.Resources.MSG_COPYED_MINUTS
    End Sub

    ''' <summary>
    ''' Whenever the panel expands or collapses, moves the label and button row to 5 pixels below
    ''' the panel's bottom edge. The tab control is then placed 5 pixels below the label and
    ''' stretched to 20 pixels short of the client area's bottom. Example: a panel at Top 10 with
    ''' Height 100 puts the row at 115. A label 20 high puts the tabs at 140, and a client height of
    ''' 600 gives the tabs a height of 440.
    ''' </summary>
    Private Sub ExpandablePanel1_ExpandedChanged(sender As Object, e As DevComponents.DotNetBar.ExpandedChangeEventArgs) Handles ExpandablePanel1.ExpandedChanged
        Me.LabelX5.Top = Me.ExpandablePanel1.Top + Me.ExpandablePanel1.Height + 5
        Me.ButtonX1.Top = Me.ExpandablePanel1.Top + Me.ExpandablePanel1.Height + 5
        Me.ButtonX2.Top = Me.ExpandablePanel1.Top + Me.ExpandablePanel1.Height + 5
        Me.ButtonX3.Top = Me.ExpandablePanel1.Top + Me.ExpandablePanel1.Height + 5
        Me.ButtonX4.Top = Me.ExpandablePanel1.Top + Me.ExpandablePanel1.Height + 5
        Me.ButtonX5.Top = Me.ExpandablePanel1.Top + Me.ExpandablePanel1.Height + 5
        Me.ButtonX6.Top = Me.ExpandablePanel1.Top + Me.ExpandablePanel1.Height + 5
        Me.ButtonX7.Top = Me.ExpandablePanel1.Top + Me.ExpandablePanel1.Height + 5
        Me.ButtonX8.Top = Me.ExpandablePanel1.Top + Me.ExpandablePanel1.Height + 5
        Me.ButtonX_Copy.Top = Me.ExpandablePanel1.Top + Me.ExpandablePanel1.Height + 5
        ' This must come after the label has been moved, because it uses the label's new Top.
        Me.TabControl1.Top = Me.LabelX5.Top + Me.LabelX5.Height + 5
        Me.TabControl1.Height = Me.ClientSize.Height - Me.TabControl1.Top - 20
    End Sub

    Private Sub AdvTree1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles AdvTree1.KeyDown
        If Me.AdvTree1.SelectedNode Is Nothing Then Exit Sub
        If e.KeyCode = Keys.Delete Then
            ' Removing a node also removes its children. Their mdata_* entries are not touched,
            ' but both outputs walk only the tree, so the removed items no longer appear in the
            ' preview or the copied text.
            Me.AdvTree1.SelectedNode.Remove()
            ' Marks the document as changed so that Save becomes available and the close prompt
            ' appears.
            Document_Change(True)
        End If
    End Sub

    Private Sub ButtonX5_Click(sender As System.Object, e As System.EventArgs) Handles ButtonX5.Click
        ' Clears the tree selection and resets mdata_ix to -1 together, so no tree entry stays
        ' selected.
        Me.AdvTree1.SelectedNode = Nothing
        mdata_ix = -1
        ButtonX1.Enabled = True
    End Sub
End Class
