' Backs a dialog for editing the properties of a PDF annotation. Drop-down items pick a text icon,
' opacity, border width, line start and end styles, and a file attachment icon; each picker copies
' its image onto a display button and keeps the choice in that button's Tag or in a text box. Load
' and Shown centre the form on the first screen. The OK button checks link or file attachment
' input, depending on the Type being edited, and closes with DialogResult.OK only when every check
' passes; otherwise the dialog stays open. The file browse button applies its own checks before it
' fills in the file name.
Imports System.Text
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports O2S.Components.PDFView4NET.Annotations

Partial Public Class Form2
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    Public Sub New()
        ' Runs before InitializeComponent, so any culture it sets is already in place when the
        ' designer code builds the controls and loads their text.
        Common.setLocale()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Each handler from here to UpLeftArrow copies the picked item's image onto Button_Icon and
    ''' stores the matching PDFTextAnnotationIcon in its Tag. The image shows the choice, and the
    ''' Tag holds the enum value as a typed value rather than text.
    ''' </summary>
    Private Sub ButtonItem_Check_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Check.Click
        Me.Button_Icon.Image = Me.ButtonItem_Check.Image
        Me.Button_Icon.Tag = PDFTextAnnotationIcon.Check
    End Sub
    Private Sub ButtonItem_Circle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Circle.Click
        Me.Button_Icon.Image = Me.ButtonItem_Circle.Image
        Me.Button_Icon.Tag = PDFTextAnnotationIcon.Circle
    End Sub
    Private Sub ButtonItem_Comment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Comment.Click
        Me.Button_Icon.Image = Me.ButtonItem_Comment.Image
        Me.Button_Icon.Tag = PDFTextAnnotationIcon.Comment
    End Sub
    Private Sub ButtonItem_Cross_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Cross.Click
        Me.Button_Icon.Image = Me.ButtonItem_Cross.Image
        Me.Button_Icon.Tag = PDFTextAnnotationIcon.Cross
    End Sub
    Private Sub ButtonItem_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Help.Click
        Me.Button_Icon.Image = Me.ButtonItem_Help.Image
        Me.Button_Icon.Tag = PDFTextAnnotationIcon.Help
    End Sub
    Private Sub ButtonItem_Insert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Insert.Click
        Me.Button_Icon.Image = Me.ButtonItem_Insert.Image
        Me.Button_Icon.Tag = PDFTextAnnotationIcon.Insert
    End Sub
    Private Sub ButtonItem_Key_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Key.Click
        Me.Button_Icon.Image = Me.ButtonItem_Key.Image
        Me.Button_Icon.Tag = PDFTextAnnotationIcon.Key
    End Sub
    Private Sub ButtonItem_NewParagraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_NewParagraph.Click
        Me.Button_Icon.Image = Me.ButtonItem_NewParagraph.Image
        Me.Button_Icon.Tag = PDFTextAnnotationIcon.NewParagraph
    End Sub
    Private Sub ButtonItem_Note_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Note.Click
        Me.Button_Icon.Image = Me.ButtonItem_Note.Image
        Me.Button_Icon.Tag = PDFTextAnnotationIcon.Note
    End Sub
    Private Sub ButtonItem_Paragraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Paragraph.Click
        Me.Button_Icon.Image = Me.ButtonItem_Paragraph.Image
        Me.Button_Icon.Tag = PDFTextAnnotationIcon.Paragraph
    End Sub
    Private Sub ButtonItem_RightArrow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_RightArrow.Click
        Me.Button_Icon.Image = Me.ButtonItem_RightArrow.Image
        Me.Button_Icon.Tag = PDFTextAnnotationIcon.RightArrow
    End Sub
    Private Sub ButtonItem_RightPointer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_RightPointer.Click
        Me.Button_Icon.Image = Me.ButtonItem_RightPointer.Image
        Me.Button_Icon.Tag = PDFTextAnnotationIcon.RightPointer
    End Sub
    Private Sub ButtonItem_Star_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Star.Click
        Me.Button_Icon.Image = Me.ButtonItem_Star.Image
        Me.Button_Icon.Tag = PDFTextAnnotationIcon.Star
    End Sub
    Private Sub ButtonItem_UpArrow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_UpArrow.Click
        Me.Button_Icon.Image = Me.ButtonItem_UpArrow.Image
        Me.Button_Icon.Tag = PDFTextAnnotationIcon.UpArrow
    End Sub
    Private Sub ButtonItem_UpLeftArrow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_UpLeftArrow.Click
        Me.Button_Icon.Image = Me.ButtonItem_UpLeftArrow.Image
        Me.Button_Icon.Tag = PDFTextAnnotationIcon.UpLeftArrow
    End Sub

    ''' <summary>
    ''' Unlike the icon pickers, the opacity items carry their own value in their Tag. It is copied
    ''' to Button_Opacity.Tag and shown with a percent sign; for example, a Tag of 80 makes the box
    ''' read "80%".
    ''' </summary>
    Private Sub ButtonItem_Opacity100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Opacity100.Click
        Me.Button_Opacity.Image = Me.ButtonItem_Opacity100.Image
        Me.Button_Opacity.Tag = Me.ButtonItem_Opacity100.Tag
        Me.TextBox_Opacity.Text = CStr(Me.ButtonItem_Opacity100.Tag) & "%"
    End Sub
    Private Sub ButtonItem_Opacity80_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Opacity80.Click
        Me.Button_Opacity.Image = Me.ButtonItem_Opacity80.Image
        Me.Button_Opacity.Tag = Me.ButtonItem_Opacity80.Tag
        Me.TextBox_Opacity.Text = CStr(Me.ButtonItem_Opacity80.Tag) & "%"
    End Sub
    Private Sub ButtonItem_Opacity60_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Opacity60.Click
        Me.Button_Opacity.Image = Me.ButtonItem_Opacity60.Image
        Me.Button_Opacity.Tag = Me.ButtonItem_Opacity60.Tag
        Me.TextBox_Opacity.Text = CStr(Me.ButtonItem_Opacity60.Tag) & "%"
    End Sub
    Private Sub ButtonItem_Opacity40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Opacity40.Click
        Me.Button_Opacity.Image = Me.ButtonItem_Opacity40.Image
        Me.Button_Opacity.Tag = Me.ButtonItem_Opacity40.Tag
        Me.TextBox_Opacity.Text = CStr(Me.ButtonItem_Opacity40.Tag) & "%"
    End Sub

    Private Sub ButtonItem_Opacity20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Opacity20.Click
        Me.Button_Opacity.Image = Me.ButtonItem_Opacity20.Image
        Me.Button_Opacity.Tag = Me.ButtonItem_Opacity20.Tag
        Me.TextBox_Opacity.Text = CStr(Me.ButtonItem_Opacity20.Tag) & "%"
    End Sub

    ''' <summary>
    ''' The border width pickers set only the image and the text box and leave
    ''' Button_BorderWidth.Tag untouched, so the chosen width is held as text in
    ''' TextBox_BorderWidth, for example "0" for the item whose Tag is 0.
    ''' </summary>
    Private Sub ButtonItem_ls_000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_ls_000.Click
        Me.Button_BorderWidth.Image = Me.ButtonItem_ls_000.Image
        Me.TextBox_BorderWidth.Text = CStr(Me.ButtonItem_ls_000.Tag)
    End Sub
    Private Sub ButtonItem_ls_010_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_ls_010.Click
        Me.Button_BorderWidth.Image = Me.ButtonItem_ls_010.Image
        Me.TextBox_BorderWidth.Text = CStr(Me.ButtonItem_ls_010.Tag)
    End Sub
    Private Sub ButtonItem_ls_020_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_ls_020.Click
        Me.Button_BorderWidth.Image = Me.ButtonItem_ls_020.Image
        Me.TextBox_BorderWidth.Text = CStr(Me.ButtonItem_ls_020.Tag)
    End Sub
    Private Sub ButtonItem_ls_030_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_ls_030.Click
        Me.Button_BorderWidth.Image = Me.ButtonItem_ls_030.Image
        Me.TextBox_BorderWidth.Text = CStr(Me.ButtonItem_ls_030.Tag)
    End Sub
    Private Sub ButtonItem_ls_040_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_ls_040.Click
        Me.Button_BorderWidth.Image = Me.ButtonItem_ls_040.Image
        Me.TextBox_BorderWidth.Text = CStr(Me.ButtonItem_ls_040.Tag)
    End Sub
    Private Sub ButtonItem_ls_050_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_ls_050.Click
        Me.Button_BorderWidth.Image = Me.ButtonItem_ls_050.Image
        Me.TextBox_BorderWidth.Text = CStr(Me.ButtonItem_ls_050.Tag)
    End Sub
    Private Sub ButtonItem_ls_060_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_ls_060.Click
        Me.Button_BorderWidth.Image = Me.ButtonItem_ls_060.Image
        Me.TextBox_BorderWidth.Text = CStr(Me.ButtonItem_ls_060.Tag)
    End Sub
    Private Sub ButtonItem_ls_080_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_ls_080.Click
        Me.Button_BorderWidth.Image = Me.ButtonItem_ls_080.Image
        Me.TextBox_BorderWidth.Text = CStr(Me.ButtonItem_ls_080.Tag)
    End Sub
    Private Sub ButtonItem_ls_100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_ls_100.Click
        Me.Button_BorderWidth.Image = Me.ButtonItem_ls_100.Image
        Me.TextBox_BorderWidth.Text = CStr(Me.ButtonItem_ls_100.Tag)
    End Sub
    Private Sub ButtonItem_ls_120_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_ls_120.Click
        Me.Button_BorderWidth.Image = Me.ButtonItem_ls_120.Image
        Me.TextBox_BorderWidth.Text = CStr(Me.ButtonItem_ls_120.Tag)
    End Sub

    ''' <summary>
    ''' The S items set the line start style and the E items below set the line end style; both
    ''' lists map 00 to 05 to the same six PDFLineEndingStyle values.
    ''' </summary>
    Private Sub ButtonItem_Line_S00_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Line_S00.Click
        Me.Button_LineStart.Image = Me.ButtonItem_Line_S00.Image
        Me.Button_LineStart.Tag = PDFLineEndingStyle.None
    End Sub
    Private Sub ButtonItem_Line_S01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Line_S01.Click
        Me.Button_LineStart.Image = Me.ButtonItem_Line_S01.Image
        Me.Button_LineStart.Tag = PDFLineEndingStyle.OpenArrow
    End Sub
    Private Sub ButtonItem_Line_S02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Line_S02.Click
        Me.Button_LineStart.Image = Me.ButtonItem_Line_S02.Image
        Me.Button_LineStart.Tag = PDFLineEndingStyle.ClosedArrow
    End Sub
    Private Sub ButtonItem_Line_S03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Line_S03.Click
        Me.Button_LineStart.Image = Me.ButtonItem_Line_S03.Image
        Me.Button_LineStart.Tag = PDFLineEndingStyle.Circle
    End Sub
    Private Sub ButtonItem_Line_S04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Line_S04.Click
        Me.Button_LineStart.Image = Me.ButtonItem_Line_S04.Image
        Me.Button_LineStart.Tag = PDFLineEndingStyle.Diamond
    End Sub
    Private Sub ButtonItem_Line_S05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Line_S05.Click
        Me.Button_LineStart.Image = Me.ButtonItem_Line_S05.Image
        Me.Button_LineStart.Tag = PDFLineEndingStyle.Square
    End Sub
    Private Sub ButtonItem_Line_E00_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Line_E00.Click
        Me.Button_LineEnd.Image = Me.ButtonItem_Line_E00.Image
        Me.Button_LineEnd.Tag = PDFLineEndingStyle.None
    End Sub
    Private Sub ButtonItem_Line_E01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Line_E01.Click
        Me.Button_LineEnd.Image = Me.ButtonItem_Line_E01.Image
        Me.Button_LineEnd.Tag = PDFLineEndingStyle.OpenArrow
    End Sub
    Private Sub ButtonItem_Line_E02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Line_E02.Click
        Me.Button_LineEnd.Image = Me.ButtonItem_Line_E02.Image
        Me.Button_LineEnd.Tag = PDFLineEndingStyle.ClosedArrow
    End Sub
    Private Sub ButtonItem_Line_E03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Line_E03.Click
        Me.Button_LineEnd.Image = Me.ButtonItem_Line_E03.Image
        Me.Button_LineEnd.Tag = PDFLineEndingStyle.Circle
    End Sub
    Private Sub ButtonItem_Line_E04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Line_E04.Click
        Me.Button_LineEnd.Image = Me.ButtonItem_Line_E04.Image
        Me.Button_LineEnd.Tag = PDFLineEndingStyle.Diamond
    End Sub
    Private Sub ButtonItem_Line_E05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Line_E05.Click
        Me.Button_LineEnd.Image = Me.ButtonItem_Line_E05.Image
        Me.Button_LineEnd.Tag = PDFLineEndingStyle.Square
    End Sub
    ' Items 06 to 09 of both lists are the butt, reversed open arrow, reversed closed arrow and slash ends.
    Private Sub ButtonItem_Line_06_09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Line_S06.Click, ButtonItem_Line_S07.Click, ButtonItem_Line_S08.Click, ButtonItem_Line_S09.Click, ButtonItem_Line_E06.Click, ButtonItem_Line_E07.Click, ButtonItem_Line_E08.Click, ButtonItem_Line_E09.Click
        ' Implicit conversion of sender; every event wired to this handler comes from a
        ' ButtonItem, so the cast holds.
        Dim item As DevComponents.DotNetBar.ButtonItem = sender
        ' The target button is chosen by name prefix, so renaming these items away from the
        ' ButtonItem_Line_S pattern would send a start-line choice to the end-line button.
        Dim btn As DevComponents.DotNetBar.ButtonX = If(item.Name.StartsWith("ButtonItem_Line_S"), Me.Button_LineStart, Me.Button_LineEnd)
        btn.Image = item.Image
        ' Takes the last digit of the item name (6 to 9) and offsets it from Butt. This relies on
        ' the four styles following Butt consecutively in the enum: S06 gives Butt and S09 gives
        ' Butt + 3.
        btn.Tag = PDFLineEndingStyle.Butt + CInt(item.Name.Substring(item.Name.Length - 1)) - 6
    End Sub

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim idx As Integer

        idx = 0
        ' The "/" operator yields a Double, which is rounded on assignment to the Integer Left.
        ' For example, a working area at Left 0 with Width 1920 and a form Width of 801 gives 960
        ' - 400.5 = 559.5, which rounds to 560.
        Me.Left = System.Windows.Forms.Screen.AllScreens(idx).WorkingArea.Left + (System.Windows.Forms.Screen.AllScreens(idx).WorkingArea.Width / 2) - (Me.Width / 2)
        ' Same centring vertically, always against the working area of AllScreens(0) rather than
        ' the screen the owner is on.
        Me.Top = System.Windows.Forms.Screen.AllScreens(idx).WorkingArea.Top + (System.Windows.Forms.Screen.AllScreens(idx).WorkingArea.Height / 2) - (Me.Height / 2)
    End Sub

    Private Sub Form2_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim idx As Integer

        idx = 0
        ' Repeats the centring from Load, so the position is set again using the form's size at
        ' the time it is first shown.
        Me.Left = System.Windows.Forms.Screen.AllScreens(idx).WorkingArea.Left + (System.Windows.Forms.Screen.AllScreens(idx).WorkingArea.Width / 2) - (Me.Width / 2)
        Me.Top = System.Windows.Forms.Screen.AllScreens(idx).WorkingArea.Top + (System.Windows.Forms.Screen.AllScreens(idx).WorkingArea.Height / 2) - (Me.Height / 2)

        ' When the shared course flag is set and the user is not an administrator, the attachment
        ' file name is locked: the browse button is disabled and the text cannot be edited.
        If (frmForm1.g_opencourse = True And frmForm1.viewer_admin = False) Then
            Me.TextBox_FileName.ButtonCustom.Enabled = False
            Me.TextBox_FileName.ReadOnly = True
        End If
        ' Focus is set here rather than in Load because a control can only take focus once the
        ' form is visible.
        Me.TextBox_Contents.Focus()
    End Sub

    Private Sub CheckBoxX_Page_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxX_Page.CheckedChanged
        ' Only the checked state is handled, so unchecking this box on its own leaves both
        ' controls as they were. The pair acts as a switch only when checking one box leads to the
        ' other's handler also running.
        If Me.CheckBoxX_Page.Checked = True Then
            Me.ComboBoxEx_PageNo.Enabled = True
            Me.TextBox_URL.Enabled = False
        End If
    End Sub

    Private Sub CheckBoxX_URI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxX_URI.CheckedChanged
        If Me.CheckBoxX_URI.Checked = True Then
            Me.ComboBoxEx_PageNo.Enabled = False
            Me.TextBox_URL.Enabled = True
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX1.Click
        ' The checks run in a fixed order and stop at the first failure. Each failure warns,
        ' switches to TabItem1 where the inputs are, and exits without setting DialogResult, so
        ' the dialog stays open.
        If Me.Type = PDFAnnotationType.Link Then
            If (Me.CheckBoxX_Page.Checked = False And Me.CheckBoxX_URI.Checked = False) Then
                MessageBox.Show(My.Resources.MSG_ERR_LINK_URL, frmForm1.oTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.TabControl1.SelectedTab = Me.TabItem1
                Exit Sub
            End If
            ' SelectedIndex -1 means no page is chosen in the combo.
            If (Me.CheckBoxX_Page.Checked = True AndAlso Me.ComboBoxEx_PageNo.SelectedIndex = -1) Then
                MessageBox.Show(My.Resources.MSG_ERR_LINK_PAGE, frmForm1.oTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.TabControl1.SelectedTab = Me.TabItem1
                Me.ComboBoxEx_PageNo.Focus()
                Exit Sub
            End If
            If (Me.CheckBoxX_URI.Checked = True AndAlso Me.TextBox_URL.Text = "") Then
                MessageBox.Show(My.Resources.MSG_ERR_LINK_URLREQ, frmForm1.oTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.TabControl1.SelectedTab = Me.TabItem1
                Me.TextBox_URL.Focus()
                Exit Sub
            End If
        End If
        ' Type is compared with the annotation kinds so that only the checks for the kind being
        ' edited apply; other kinds fall straight through to OK.
        If Me.Type = PDFAnnotationType.FileAttachment Then
            Dim file_path As String
            Dim extension As String

            If (Me.TextBox_FileName.Text = "") Then
                MessageBox.Show(My.Resources.MSG_ERR_FILEATT_REQFILENAME, frmForm1.oTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.TabControl1.SelectedTab = Me.TabItem1
                Me.TextBox_FileName.Focus()
                Exit Sub
            End If

            file_path = Me.TextBox_FileName.Text
            Try
                ' A bare name has no directory part, so it is taken as relative to
                ' g_screencapturepath by plain concatenation. For example, "a.png" becomes
                ' g_screencapturepath & "a.png", which only resolves if that path ends with a
                ' separator.
                If String.IsNullOrEmpty(IO.Path.GetDirectoryName(file_path)) Then
                    file_path = frmForm1.g_screencapturepath & file_path
                End If
            Catch ex As ArgumentException
                ' GetDirectoryName throws ArgumentException on an invalid path. Emptying file_path
                ' makes the File.Exists check below fail, so bad input is reported as "not found".
                file_path = ""
            End Try

            ' Only the resolved path is checked; the text box keeps what the user typed, so a bare
            ' name stays bare after OK.
            If File.Exists(file_path) = False Then
                MessageBox.Show(My.Resources.MSG_ERR_FILEATT_NOTFOUND, frmForm1.oTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.TabControl1.SelectedTab = Me.TabItem1
                Me.TextBox_FileName.Focus()
                Exit Sub
            End If

            ' The extension block list repeats the one in the browse handler because the name can
            ' also be typed by hand. This failure does not switch tabs.
            extension = System.IO.Path.GetExtension(file_path).ToLower()
            If extension = ".exe" Or extension = ".com" Or extension = ".bat" Or extension = ".js" Or extension = ".vbs" Then
                MessageBox.Show(My.Resources.MSG_ERR_FILEATT_EXT, frmForm1.oTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.TextBox_FileName.Focus()
                Exit Sub
            End If
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub CheckBoxX_Color_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxX_Color.CheckedChanged
        ' Unchecking clears the colour to Nothing, which is the default Color value. Checking the
        ' box again does not bring back the earlier colour.
        If Me.CheckBoxX_Color.Checked = False Then
            Me.ColorPicker_Color.SelectedColor = Nothing
        End If
    End Sub

    Private Sub TextBox_FileName_ButtonCustomClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox_FileName.ButtonCustomClick
        ' The browse dialog always opens in g_ekitpath, whatever directory the current name points
        ' to.
        Me.OpenFileDialog1.InitialDirectory = frmForm1.g_ekitpath
        If Me.OpenFileDialog1.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            ' A name passes only if every character encodes to one Shift_JIS byte. For example,
            ' "C:\a.txt" is 8 characters and 8 bytes, while each double-byte character adds one
            ' byte to the count and causes a rejection.
            If (Me.OpenFileDialog1.FileName.Length <> System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(Me.OpenFileDialog1.FileName)) Then
                MessageBox.Show(My.Resources.MSG_DBCS_FILENAME_ERR, frmForm1.oTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.TextBox_FileName.Focus()
                Exit Sub
            ElseIf (Me.OpenFileDialog1.FileName.IndexOf(" ") >= 0) Then
                MessageBox.Show(My.Resources.MSG_SPACE_FILENAME_ERR, frmForm1.oTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.TextBox_FileName.Focus()
                Exit Sub
            End If

            Dim fInfo As New System.IO.FileInfo(Me.OpenFileDialog1.FileName)
            Dim extension As String

            ' 10485760 bytes is 10 × 1024 × 1024, so files larger than 10 MiB are refused; a file
            ' of exactly that size is accepted.
            If fInfo.Length > 10485760 Then
                MessageBox.Show(My.Resources.MSG_ERR_FILEATT_SIZE, frmForm1.oTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.TextBox_FileName.Focus()
                Exit Sub
            End If

            extension = System.IO.Path.GetExtension(Me.OpenFileDialog1.FileName).ToLower()
            If extension = ".exe" Or extension = ".com" Or extension = ".bat" Or extension = ".js" Or extension = ".vbs" Then
                MessageBox.Show(My.Resources.MSG_ERR_FILEATT_EXT, frmForm1.oTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.TextBox_FileName.Focus()
                Exit Sub
            End If

            ' Reached only when every check passes. On any rejection above, the text box keeps its
            ' previous name.
            Me.TextBox_FileName.Text = Me.OpenFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' The same picker pattern for file attachment annotations: Button_Icon2 shows the image and
    ''' keeps the PDFFileAttachmentAnnotationIcon value in its Tag.
    ''' </summary>
    Private Sub ButtonItem_Icon2_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Icon2_0.Click
        Me.Button_Icon2.Image = Me.ButtonItem_Icon2_0.Image
        Me.Button_Icon2.Tag = PDFFileAttachmentAnnotationIcon.Graph
    End Sub
    Private Sub ButtonItem_Icon2_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Icon2_1.Click
        Me.Button_Icon2.Image = Me.ButtonItem_Icon2_1.Image
        Me.Button_Icon2.Tag = PDFFileAttachmentAnnotationIcon.Paperclip
    End Sub
    Private Sub ButtonItem_Icon2_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Icon2_2.Click
        Me.Button_Icon2.Image = Me.ButtonItem_Icon2_2.Image
        Me.Button_Icon2.Tag = PDFFileAttachmentAnnotationIcon.PushPin
    End Sub
    Private Sub ButtonItem_Icon2_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Icon2_3.Click
        Me.Button_Icon2.Image = Me.ButtonItem_Icon2_3.Image
        Me.Button_Icon2.Tag = PDFFileAttachmentAnnotationIcon.Tag
    End Sub

End Class
