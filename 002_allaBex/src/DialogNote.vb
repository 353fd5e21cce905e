''' <summary>
''' Shows a modal editor for one note record: it converts between a small tag markup (B, I, U, S,
''' SUP, SUB, BR, Font Color) and RichTextBox formatting, then saves the record into the parallel
''' arrays on frmMinutes and into its AdvTree. setRichText loads stored markup into the editor, and
''' the add button's handler writes the editor's formatting back as the same markup, so the two must
''' agree on tag spelling and on the ±5 character offsets. The add button's Tag picks the mode: 0
''' appends a new record, anything else overwrites the record at frmMinutes.mdata_ix and the tree's
''' selected node. The caller must assign frmMinutes and frmForm1 before showing the dialog.
''' </summary>
Public Class DialogNote

  ''' <summary>
  ''' Owning forms set by the caller; the save handler and the document list handler read them
  ''' without a null check.
  ''' </summary>
  Public frmMinutes As FormMinutes
  Public frmForm1 As Form1

  ''' <summary>
  ''' While True, the color picker's change event leaves the text alone; setRichText resets it to
  ''' False after loading.
  ''' </summary>
  Private progarm_change As Boolean

  ''' <summary>
  ''' Common.setLocale runs before InitializeComponent, so its settings are in effect while the
  ''' designer builds the controls.
  ''' </summary>
  Public Sub New()
    ' この呼び出しはデザイナーで必要です。
    Common.setLocale()
    InitializeComponent()

    ' InitializeComponent() 呼び出しの後で初期化を追加します。

  End Sub

  Private Sub ButtonX_Title_Cancel_Click(sender As System.Object, e As System.EventArgs) Handles ButtonX_Title_Cancel.Click
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
  End Sub

  ''' <summary>
  ''' Rebuilds the editor from markup one character at a time: each plain character is inserted at
  ''' ix, selected, and given the current style, color and offset, while tags only change those
  ''' three values. Tags act as on/off switches rather than a stack, so their nesting order does not
  ''' matter.
  ''' </summary>
  Public Sub setRichText(txt As String)
    Dim i, ix As Integer
    Dim st As FontStyle = FontStyle.Regular
    Dim col As Color = Color.Black
    Dim offset As Integer = 0
    RichTextBox1.Text = ""
    ' 標準文字スタイル設定
    RichTextBox1.SelectionStart = 0
    RichTextBox1.SelectionFont = New Font(RichTextBox1.Font.FontFamily, 9, st)
    RichTextBox1.SelectionColor = col
    ' 標準段落スタイル設定
    i = 0
    ix = 0
    ' i walks the markup string and ix walks the rich text; ix advances only when a character or
    ' line break is actually inserted.
    While (i < txt.Length)
      ' <BR> becomes a bare line feed, the character the save handler turns back into <BR>.
      If (i + 4 <= txt.Length) AndAlso (txt.Substring(i, 4) = "<BR>") Then
        RichTextBox1.SelectionStart = ix
        RichTextBox1.SelectionLength = 0
        RichTextBox1.SelectedText = vbLf
        RichTextBox1.SelectionStart = ix
        RichTextBox1.SelectionLength = 1
        ix = ix + 1
        i = i + 4
      ElseIf (i + 3 < txt.Length) AndAlso (txt.Substring(i, 3) = "<U>") Then
        st = st Or FontStyle.Underline
        i = i + 3
      ElseIf (i + 4 <= txt.Length) AndAlso (txt.Substring(i, 4) = "</U>") Then
        st = st Xor FontStyle.Underline
        i = i + 4
      ElseIf (i + 3 < txt.Length) AndAlso (txt.Substring(i, 3) = "<B>") Then
        st = st Or FontStyle.Bold
        i = i + 3
      ElseIf (i + 4 <= txt.Length) AndAlso (txt.Substring(i, 4) = "</B>") Then
        st = st Xor FontStyle.Bold
        i = i + 4
      ElseIf (i + 3 < txt.Length) AndAlso (txt.Substring(i, 3) = "<I>") Then
        st = st Or FontStyle.Italic
        i = i + 3
      ElseIf (i + 4 <= txt.Length) AndAlso (txt.Substring(i, 4) = "</I>") Then
        st = st Xor FontStyle.Italic
        i = i + 4
      ElseIf (i + 3 < txt.Length) AndAlso (txt.Substring(i, 3) = "<S>") Then
        st = st Or FontStyle.Strikeout
        i = i + 3
      ElseIf (i + 4 <= txt.Length) AndAlso (txt.Substring(i, 4) = "</S>") Then
        st = st Xor FontStyle.Strikeout
        i = i + 4
      ElseIf (i + 6 <= txt.Length) AndAlso (txt.Substring(i, 6) = "</SUP>") Then
        offset = 0
        i = i + 6
      ElseIf (i + 5 <= txt.Length) AndAlso (txt.Substring(i, 5) = "<SUP>") Then
        offset = 5
        i = i + 5
      ElseIf (i + 6 <= txt.Length) AndAlso (txt.Substring(i, 6) = "</SUB>") Then
        offset = 0
        i = i + 6
      ElseIf (i + 5 <= txt.Length) AndAlso (txt.Substring(i, 5) = "<SUB>") Then
        offset = -5
        i = i + 5
      ElseIf (i + 6 < txt.Length) AndAlso (txt.Substring(i, 6) = "<Font ") Then
        Dim str As String
        i = i + 6
        Do While txt.Substring(i, 7) <> "Color=" + Chr(34)
          i = i + 1
        Loop
        i = i + 7
        str = ""
        Do While txt.Substring(i, 1) <> Chr(34)
          str = str + txt.Substring(i, 1)
          i = i + 1
        Loop
        i = i + 1
        Do While txt.Substring(i, 1) <> ">"
          i = i + 1
        Loop
        i = i + 1
        ' An empty color value leaves the current color as it is.
        If str <> "" Then
          If Mid(str, 1, 1) = "#" Then
            Dim rr, gg, bb As Integer
            System.Diagnostics.Debug.Print("<" + Mid(str, 2, 2) + ">" + Mid(str, 4, 2) + ">" + Mid(str, 6, 2))
            ' Each two-digit hex pair is prefixed with &h and converted to Integer by VB string
            ' conversion, e.g. "#FF8000" gives 255, 128, 0.
            rr = "&h" + Mid(str, 2, 2)
            gg = "&h" + Mid(str, 4, 2)
            bb = "&h" + Mid(str, 6, 2)
            col = Color.FromArgb(rr, gg, bb)
          Else
            ' Anything not starting with # is treated as a known color name, such as Red.
            col = Color.FromName(str)
          End If
        End If
      ElseIf (i + 7 <= txt.Length) AndAlso (txt.Substring(i, 7) = "</Font>") Then
        ' Closing a Font tag always returns to black, not to any earlier color.
        col = Color.Black
        i = i + 7
      Else
        ' The character is inserted with an empty selection and then reselected, so its formatting
        ' applies to that character alone.
        RichTextBox1.SelectionStart = ix
        RichTextBox1.SelectionLength = 0
        RichTextBox1.SelectedText = txt.Substring(i, 1)
        RichTextBox1.SelectionStart = ix
        RichTextBox1.SelectionLength = 1
        RichTextBox1.SelectionFont = New Font(RichTextBox1.Font.FontFamily, 9, st)
        RichTextBox1.SelectionColor = col
        RichTextBox1.SelectionCharOffset = offset
        ix = ix + 1
        i = i + 1
      End If
    End While

    ' Clears the flag so that later color picker changes made by the user recolor the selection.
    progarm_change = False

  End Sub

  ''' <summary>
  ''' Validates the dialog, serializes the rich text to markup, stores every field in frmMinutes'
  ''' arrays at mdata_ix, then adds or updates the matching tree node and closes with OK.
  ''' </summary>
  Private Sub ButtonX_Title_add_Click(sender As System.Object, e As System.EventArgs) Handles ButtonX_Title_add.Click
    Dim data As String
    Dim bBold, bUnderline, bItalic, bStrike As Boolean
    Dim cfont As Color
    Dim bFont As Boolean
    Dim st As FontStyle
    Dim bse As Integer
    ' check value
    If TextBoxX_Title.Text = "" Then
      MsgBox(My.Resources.MSG_TITLE_REQ, , frmForm1.oTitle)
      TextBoxX_Title.Focus()
      Exit Sub
    End If
    ' Tag 0 means a new record: the count is capped at 1000 and the new index equals the new
    ' count, so records start at index 1.
    If CType(ButtonX_Title_add.Tag, Integer) = 0 Then
      If frmMinutes.mdata_cnt >= 1000 Then
        MsgBox(My.Resources.MSG_MAX_REC, , frmForm1.oTitle)
        Exit Sub
      Else
        frmMinutes.mdata_cnt += 1
        frmMinutes.mdata_ix = frmMinutes.mdata_cnt
      End If
    End If
    frmMinutes.mdata_title(frmMinutes.mdata_ix) = TextBoxX_Title.Text
    frmMinutes.mdata_auth(frmMinutes.mdata_ix) = TextBoxX_Auth.Text
    ' Stores plain text first; the markup built below replaces it before the handler ends.
    frmMinutes.mdata_text(frmMinutes.mdata_ix) = RichTextBox1.Text
    data = ""
    cfont = Color.Black
    bFont = False
    st = FontStyle.Regular
    bse = 0
    ' Each character is selected in turn so its color, font style and offset can be compared with
    ' the tags that are currently open.
    For i As Integer = 0 To RichTextBox1.Text.Length - 1
      RichTextBox1.SelectionStart = i
      RichTextBox1.SelectionLength = 1
      ' On a color change, all open tags are closed and st is reset to Regular so that the style
      ' branch reopens styles inside the new Font tag, keeping tags properly nested.
      If (RichTextBox1.SelectionColor <> cfont) Then
        If (bFont = True) Then
          data = data + "</Font>"
          bFont = False
        End If
        If (bStrike = True) Then
          data = data + "</S>"
          bStrike = False
        End If
        If (bBold = True) Then
          data = data + "</B>"
          bBold = False
        End If
        If (bItalic = True) Then
          data = data + "</I>"
          bItalic = False
        End If
        If (bUnderline = True) Then
          data = data + "</U>"
          bUnderline = False
        End If
        st = FontStyle.Regular
        cfont = RichTextBox1.SelectionColor
        data = data + "<Font Color=" + Chr(34) + "#"
        ' Hex digits are left-padded to two places, e.g. R=10 gives "A", then "0A", so (255,128,0)
        ' becomes "#FF8000", which setRichText parses back.
        data = data + Strings.Right("0" + cfont.R.ToString("X"), 2)
        data = data + Strings.Right("0" + cfont.G.ToString("X"), 2)
        data = data + Strings.Right("0" + cfont.B.ToString("X"), 2)
        data = data + Chr(34) + ">"
        bFont = True
      End If
      ' On a style change, every open style tag is closed and the new style's bits are reopened in
      ' the order B, I, U, S.
      If RichTextBox1.SelectionFont.Style <> st Then
        If (bStrike = True) Then
          data = data + "</S>"
          bStrike = False
        End If
        If (bUnderline = True) Then
          data = data + "</U>"
          bUnderline = False
        End If
        If (bItalic = True) Then
          data = data + "</I>"
          bItalic = False
        End If
        If (bBold = True) Then
          data = data + "</B>"
          bBold = False
        End If
        If (RichTextBox1.SelectionFont.Style And FontStyle.Bold) Then
          data = data + "<B>"
          bBold = True
        End If
        If (RichTextBox1.SelectionFont.Style And FontStyle.Italic) Then
          data = data + "<I>"
          bItalic = True
        End If
        If (RichTextBox1.SelectionFont.Style And FontStyle.Underline) Then
          data = data + "<U>"
          bUnderline = True
        End If
        If (RichTextBox1.SelectionFont.Style And FontStyle.Strikeout) Then
          data = data + "<S>"
          bStrike = True
        End If
        st = RichTextBox1.SelectionFont.Style
      End If
      ' Only offsets of exactly 5 and -5 produce SUP or SUB tags; any other offset is tracked in
      ' bse but writes no tag.
      If RichTextBox1.SelectionCharOffset <> bse Then
        If bse = 5 Then
          data = data + "</SUP>"
        End If
        If bse = -5 Then
          data = data + "</SUB>"
        End If
        If RichTextBox1.SelectionCharOffset = 5 Then
          data = data + "<SUP>"
        End If
        If RichTextBox1.SelectionCharOffset = -5 Then
          data = data + "<SUB>"
        End If
        bse = RichTextBox1.SelectionCharOffset
      End If
      ' Line feeds from the RichTextBox become <BR>, the tag setRichText turns back into a line
      ' feed.
      If RichTextBox1.Text.Substring(i, 1) = vbLf Then
        data = data + "<BR>"
      Else
        data = data + RichTextBox1.Text.Substring(i, 1)

      End If
    Next
    RichTextBox1.SelectionStart = 0
    RichTextBox1.SelectionLength = 0
    ' Closes whatever is still open after the last character, style tags before Font, so the
    ' stored markup is balanced.
    If (bStrike = True) Then
      data = data + "</S>"
      bStrike = False
    End If
    If (bUnderline = True) Then
      data = data + "</U>"
      bUnderline = False
    End If
    If (bItalic = True) Then
      data = data + "</I>"
      bItalic = False
    End If
    If (bBold = True) Then
      data = data + "</B>"
      bBold = False
    End If
    If (bFont = True) Then
      data = data + "</Font>"
      bFont = False
    End If
    If (bse = 5) Then
      data = data + "</SUP>"
      bse = 0
    End If
    If (bse = -5) Then
      data = data + "</SUB>"
      bse = 0
    End If
    frmMinutes.mdata_text(frmMinutes.mdata_ix) = data

    frmMinutes.mdata_date(frmMinutes.mdata_ix) = DateTimeInput_LimitDate.Text

    ' Stores the type by its display text rather than its index; this throws if no type is
    ' selected.
    frmMinutes.mdata_type(frmMinutes.mdata_ix) = CType(ComboBoxEx_Type.Items(Me.ComboBoxEx_Type.SelectedIndex), DevComponents.Editors.ComboItem).Text

    frmMinutes.mdata_doc(frmMinutes.mdata_ix) = ComboBoxEx_Doc.Text
    frmMinutes.mdata_page(frmMinutes.mdata_ix) = ComboBoxEx_Page.Text
    If CType(ButtonX_Title_add.Tag, Integer) = 0 Then
      ' New record: the node's Tag holds the record index, its own text shows the type, and three
      ' added cells hold title plus text, author and date.
      Dim node1 As DevComponents.AdvTree.Node = New DevComponents.AdvTree.Node
      Dim selCombo As DevComponents.Editors.ComboItem

      selCombo = CType(ComboBoxEx_Type.Items(Me.ComboBoxEx_Type.SelectedIndex), DevComponents.Editors.ComboItem)
      node1.Tag = frmMinutes.mdata_cnt
      node1.Text = selCombo.Text
      Dim cell1 As DevComponents.AdvTree.Cell = New DevComponents.AdvTree.Cell
      Dim cell1Data As String
      ' The tree cell shows the title, a blank line and the plain text; the markup version is kept
      ' only in mdata_text.
      cell1Data = "" + TextBoxX_Title.Text + vbCrLf + vbCrLf
      cell1Data = cell1Data + RichTextBox1.Text
      cell1.TextMarkupEnabled = True
      cell1.Text = cell1Data
      cell1.Editable = False
      ' The type's index 0 to 3 is used directly as the node's image index.
      If Me.ComboBoxEx_Type.SelectedIndex = 0 Then
        node1.ImageIndex = 0
      End If
      If Me.ComboBoxEx_Type.SelectedIndex = 1 Then
        node1.ImageIndex = 1
      End If
      If Me.ComboBoxEx_Type.SelectedIndex = 2 Then
        node1.ImageIndex = 2
      End If
      If Me.ComboBoxEx_Type.SelectedIndex = 3 Then
        node1.ImageIndex = 3
      End If
      cell1.StyleNormal = frmMinutes.ElementStyle_Cell1
      node1.Cells.Add(cell1)

      Dim cell2 As DevComponents.AdvTree.Cell = New DevComponents.AdvTree.Cell
      cell2.Text = frmMinutes.mdata_auth(frmMinutes.mdata_ix)
      cell2.StyleNormal = frmMinutes.ElementStyle_Cell1
      node1.Cells.Add(cell2)

      Dim cell3 As DevComponents.AdvTree.Cell = New DevComponents.AdvTree.Cell
      cell3.Text = frmMinutes.mdata_date(frmMinutes.mdata_ix)
      cell3.StyleNormal = frmMinutes.ElementStyle_Cell1
      node1.Cells.Add(cell3)
      node1.Expanded = True
      ' The first minutes type always goes to the top level; any other type becomes a child of the
      ' selected node, or its sibling when the selected node is at Level 2 or deeper, so the tree
      ' grows no deeper than that. With nothing selected, the node goes to the top level.
      If frmMinutes.AdvTree1.SelectedNode Is Nothing = False Then
        If selCombo.Text = My.Resources.TEXT_MINUTS_1 Then
          frmMinutes.AdvTree1.Nodes.Add(node1)
        Else
          If frmMinutes.AdvTree1.SelectedNode.Level >= 2 Then
            frmMinutes.AdvTree1.SelectedNode.Parent.Nodes.Add(node1)
          Else
            frmMinutes.AdvTree1.SelectedNode.Nodes.Add(node1)
            frmMinutes.AdvTree1.SelectedNode.Expand()
            frmMinutes.AdvTree1.SelectedNode.ExpandAll()
          End If
        End If
      Else
        frmMinutes.AdvTree1.Nodes.Add(node1)
      End If

    Else
      ' Edit mode assumes the selected node belongs to record mdata_ix; Cells(0) is the node's own
      ' text, and Cells(1) to Cells(3) are the cells added when it was created.
      Dim cell0 As DevComponents.AdvTree.Cell
      cell0 = frmMinutes.AdvTree1.SelectedNode.Cells(0)
      Dim cell1 As DevComponents.AdvTree.Cell = frmMinutes.AdvTree1.SelectedNode.Cells(1)
      Dim selCombo As DevComponents.Editors.ComboItem

      selCombo = CType(ComboBoxEx_Type.Items(Me.ComboBoxEx_Type.SelectedIndex), DevComponents.Editors.ComboItem)
      cell0.Text = selCombo.Text
      If Me.ComboBoxEx_Type.SelectedIndex = 0 Then
        frmMinutes.AdvTree1.SelectedNode.ImageIndex = 0
      End If
      If Me.ComboBoxEx_Type.SelectedIndex = 1 Then
        frmMinutes.AdvTree1.SelectedNode.ImageIndex = 1
      End If
      If Me.ComboBoxEx_Type.SelectedIndex = 2 Then
        frmMinutes.AdvTree1.SelectedNode.ImageIndex = 2
      End If
      If Me.ComboBoxEx_Type.SelectedIndex = 3 Then
        frmMinutes.AdvTree1.SelectedNode.ImageIndex = 3
      End If

      cell1.TextMarkupEnabled = True

      Dim cell1Data As String

      cell1Data = "" + TextBoxX_Title.Text + vbCrLf + vbCrLf
      cell1Data = cell1Data + RichTextBox1.Text
      cell1.Text = cell1Data

      Dim cell2 As DevComponents.AdvTree.Cell = frmMinutes.AdvTree1.SelectedNode.Cells(2)
      cell2.Text = frmMinutes.mdata_auth(frmMinutes.mdata_ix)

      Dim cell3 As DevComponents.AdvTree.Cell = frmMinutes.AdvTree1.SelectedNode.Cells(3)
      cell3.Text = frmMinutes.mdata_date(frmMinutes.mdata_ix)

    End If
    ' Marks the minutes document as changed before the dialog closes with OK.
    frmMinutes.Document_Change(True)
    Me.DialogResult = Windows.Forms.DialogResult.OK
  End Sub

  ''' <summary>
  ''' Refills the page list with 1 to PageCount of the open document window whose caption matches
  ''' the chosen document; only the first match is used.
  ''' </summary>
  Private Sub ComboBoxEx_Doc_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBoxEx_Doc.SelectedIndexChanged
    If ComboBoxEx_Doc.SelectedItem Is Nothing = True Then
      Exit Sub
    End If
    ComboBoxEx_Page.Items.Clear()
    Dim sel As DevComponents.DotNetBar.ComboBoxItem
    sel = CType(CType(ComboBoxEx_Doc.SelectedItem, DevComponents.DotNetBar.ComboBoxItem), DevComponents.DotNetBar.ComboBoxItem)

    For Each f As Form In frmForm1.MdiChildren
      If f.Name = "FormDocument" Then
        Dim frm As FormDocument
        frm = CType(CType(f, FormDocument), FormDocument)
        If f.Text = sel.Text Then
          For i As Integer = 1 To frm.PdfDocument1.PageCount
            ComboBoxEx_Page.Items.Add(i)
          Next
          Exit For
        End If
      End If
    Next
  End Sub

  ''' <summary>
  ''' Needs a non-empty selection with a single font; SelectionFont is Nothing when the selection
  ''' mixes fonts.
  ''' </summary>
  Private Sub Button_Bold_Click(sender As System.Object, e As System.EventArgs) Handles Button_Bold.Click
    If RichTextBox1.SelectionLength = 0 Then
      Exit Sub
    End If
    Dim ff As Font = RichTextBox1.SelectionFont
    If ff Is Nothing Then Exit Sub
    Dim fs As Drawing.Font
    Dim fy As FontStyle
    ' The button's Checked state, not the selection's current style, decides whether the bit is
    ' added or removed, and the button is flipped to match.
    If (Button_Bold.Checked = True) Then
      fy = ff.Style Xor FontStyle.Bold
      Button_Bold.Checked = False
    Else
      fy = ff.Style Or FontStyle.Bold
      Button_Bold.Checked = True
    End If
    fs = New Font(ff.FontFamily, ff.Size, fy)
    RichTextBox1.SelectionFont = fs

  End Sub

  Private Sub Button_Italic_Click(sender As System.Object, e As System.EventArgs) Handles Button_Italic.Click
    If RichTextBox1.SelectionLength = 0 Then
      Exit Sub
    End If
    Dim ff As Font = RichTextBox1.SelectionFont
    If ff Is Nothing Then Exit Sub
    Dim fs As Drawing.Font
    Dim fy As FontStyle
    If (Button_Italic.Checked = True) Then
      fy = ff.Style Xor FontStyle.Italic
      Button_Italic.Checked = False
    Else
      fy = ff.Style Or FontStyle.Italic
      Button_Italic.Checked = True
    End If
    fs = New Font(ff.FontFamily, ff.Size, fy)
    RichTextBox1.SelectionFont = fs
  End Sub

  Private Sub Button_Underline_Click(sender As System.Object, e As System.EventArgs) Handles Button_Underline.Click
    If RichTextBox1.SelectionLength = 0 Then
      Exit Sub
    End If
    Dim ff As Font = RichTextBox1.SelectionFont
    If ff Is Nothing Then Exit Sub
    Dim fs As Drawing.Font
    Dim fy As FontStyle
    If (Button_Underline.Checked = True) Then
      fy = ff.Style Xor FontStyle.Underline
      Button_Underline.Checked = False
    Else
      fy = ff.Style Or FontStyle.Underline
      Button_Underline.Checked = True
    End If
    fs = New Font(ff.FontFamily, ff.Size, fy)
    RichTextBox1.SelectionFont = fs
  End Sub

  ''' <summary>
  ''' Unlike the other style buttons, this one does not require a selection; with none, the new font
  ''' applies at the caret.
  ''' </summary>
  Private Sub Button_Strike_Click(sender As System.Object, e As System.EventArgs) Handles Button_Strike.Click
    Dim ff As Font = RichTextBox1.SelectionFont
    If ff Is Nothing Then Exit Sub
    Dim fs As Drawing.Font
    Dim fy As FontStyle
    If (Button_Strike.Checked = True) Then
      fy = ff.Style Xor FontStyle.Strikeout
      Button_Strike.Checked = False
    Else
      fy = ff.Style Or FontStyle.Strikeout
      Button_Strike.Checked = True
    End If
    fs = New Font(ff.FontFamily, ff.Size, fy)
    RichTextBox1.SelectionFont = fs
  End Sub

  ''' <summary>
  ''' Uses +5 and, in the Sub button, -5, the only offsets the save handler writes as SUP or SUB
  ''' tags.
  ''' </summary>
  Private Sub Button_Sup_Click(sender As System.Object, e As System.EventArgs) Handles Button_Sup.Click
    If Button_Sup.Checked = True Then
      Button_Sup.Checked = False
      RichTextBox1.SelectionCharOffset = 0
    Else
      Button_Sup.Checked = True
      RichTextBox1.SelectionCharOffset = 5
    End If
  End Sub

  Private Sub Button_Sub_Click(sender As System.Object, e As System.EventArgs) Handles Button_Sub.Click
    If Button_Sub.Checked = True Then
      Button_Sub.Checked = False
      RichTextBox1.SelectionCharOffset = 0
    Else
      Button_Sub.Checked = True
      RichTextBox1.SelectionCharOffset = -5
    End If
  End Sub

  ''' <summary>
  ''' Clicking the picker reapplies its current color to the selection, which is ignored when
  ''' nothing is selected.
  ''' </summary>
  Private Sub Button_ColorPicker_Click(sender As System.Object, e As System.EventArgs) Handles Button_ColorPicker.Click
    If RichTextBox1.SelectionLength = 0 Then
      Exit Sub
    End If
    RichTextBox1.SelectionColor = Button_ColorPicker.SelectedColor
  End Sub

  ''' <summary>
  ''' Skipped while progarm_change is True, so that setting the picker from code does not recolor
  ''' the text.
  ''' </summary>
  Private Sub Button_ColorPicker_SelectedColorChanged(sender As System.Object, e As System.EventArgs) Handles Button_ColorPicker.SelectedColorChanged
    If progarm_change = True Then Exit Sub
    If RichTextBox1.SelectionLength = 0 Then
      Exit Sub
    End If
    RichTextBox1.SelectionColor = Button_ColorPicker.SelectedColor
  End Sub

  ''' <summary>
  ''' Author and limit date appear only for type index 3; any other type hides them and clears their
  ''' text, so its saved author and date are empty.
  ''' </summary>
  Private Sub ComboBoxEx_Type_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBoxEx_Type.SelectedIndexChanged
    If Me.ComboBoxEx_Type.SelectedIndex = 3 Then
      Me.LabelX_Auth.Visible = True
      Me.TextBoxX_Auth.Visible = True
      Me.LabelX_LimitDate.Visible = True
      Me.DateTimeInput_LimitDate.Visible = True
    Else
      Me.LabelX_Auth.Visible = False
      Me.TextBoxX_Auth.Visible = False
      Me.LabelX_LimitDate.Visible = False
      Me.DateTimeInput_LimitDate.Visible = False
      Me.TextBoxX_Auth.Text = ""
      Me.DateTimeInput_LimitDate.Text = ""
    End If
  End Sub
End Class
