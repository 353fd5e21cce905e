' Part of Form2, a DotNetBar metro form. The preview button resolves the typed file name against
' Form1's screen capture folder and then acts by extension: images are shown full screen in Form3,
' PDFs are handed to Form1's new-document routine through Form1's shared fields, and any other
' file is opened with its associated program while this form waits. Three colour picker handlers
' relabel their drop-down entries with localized text each time they open. A cancel button closes
' the dialog with a Cancel result.
Imports O2S.Components.PDFView4NET.Annotations
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.XForms
Imports O2S.Components.PDFView4NET.Graphics.Fonts
Imports O2S.Components.PDFView4NET.Graphics
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.Graphics.Fonts
Imports System.IO
Imports O2S.Components.PDF4NET.Annotations
Imports O2S.Components.PDF4NET.PDFFile
Imports O2S.Components.PDFRender4NET
Imports DevComponents.DotNetBar

Partial Public Class Form2
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    ''' <summary>
    ''' Does nothing when the text box is empty. A missing file shows the not-found warning and
    ''' returns focus to the text box.
    ''' </summary>
    Friend Sub Button_Preview_Click(sender As Object, e As EventArgs) Handles Button_Preview.Click
        If TextBox_FileName.Text <> "" Then
            Dim oFILE_PATH As String = TextBox_FileName.Text
            ' A bare name such as "shot1.png" has an empty directory part, so it is joined to
            ' g_screencapturepath by plain concatenation with no separator added. A name with any
            ' folder in it is used as typed.
            If Path.GetDirectoryName(oFILE_PATH).Length = 0 Then
                oFILE_PATH = frmForm1.g_screencapturepath + oFILE_PATH
            End If
            If File.Exists(oFILE_PATH) Then
                ' The extension is lowercased first, so "A.JPG" and "a.jpg" both take the image
                ' branch.
                If Path.GetExtension(oFILE_PATH).ToLower = ".jpg" Or Path.GetExtension(oFILE_PATH).ToLower = ".png" Or Path.GetExtension(oFILE_PATH).ToLower = ".gif" Or Path.GetExtension(oFILE_PATH).ToLower = ".bmp" Then
                    Dim img As Image
                    ' Mono leaves a large 24-bit picture (a JPEG, or the PNG of a drawing from the paint program) blank
                    ' white in a PictureBox, so a 32-bit copy is shown; the file is closed at once.
                    Using picture As Image = Image.FromFile(oFILE_PATH)
                        img = New Bitmap(picture)
                    End Using
                    ' Screen_NO 0 makes Form3 fill the working area of the first entry in
                    ' Screen.AllScreens. The title shows the name as typed, not the resolved path.
                    Dim frmForm3 As New Form3()
                    frmForm3.frmForm1 = frmForm1
                    frmForm3.Screen_NO = 0
                    frmForm3.PictureBox1.Image = img
                    frmForm3.PictureBox1.Width = img.Width
                    frmForm3.PictureBox1.Height = img.Height
                    frmForm3.Text = My.Resources.TITLE_FILEATT + " [" + TextBox_FileName.Text + "]"
                    ' ShowDialog blocks until Form3 closes. The image is then detached from the
                    ' PictureBox before disposal.
                    frmForm3.ShowDialog(Me)
                    frmForm3.PictureBox1.Image = Nothing
                    frmForm3.Dispose()
                    img.Dispose()
                ElseIf Path.GetExtension(oFILE_PATH).ToLower = ".pdf" Then
                    ' The shared fields and preview_click are all filled in before
                    ' ButtonItem_New_Click runs, and that call receives only Nothing arguments.
                    frmForm1.g_pdf_filename = oFILE_PATH
                    frmForm1.g_filename = oFILE_PATH
                    frmForm1.g_title = My.Resources.TEXT_FILE_ATT3 + "(" + Path.GetFileName(oFILE_PATH) + ")"
                    frmForm1.preview_click = True
                    frmForm1.ButtonItem_New_Click(Nothing, Nothing)
                Else
                    Try
                        ' Process.Start opens the file with its associated program and can return
                        ' Nothing when no new process is started. Otherwise WaitForExit blocks
                        ' this form until that program exits. Any exception, such as no program
                        ' being registered for the extension, shows the no-preview warning.
                        Dim p1 As Process = Process.Start(oFILE_PATH)
                        If p1 IsNot Nothing Then
                            p1.WaitForExit()
                            p1.Close()
                        End If
                    Catch ex As Exception
                        MessageBox.Show(My.Resources.MSG_ERR_NOPREVIEW, frmForm1.oTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        TextBox_FileName.Focus()
                    End Try

                End If
            Else
                MessageBox.Show(My.Resources.MSG_ERR_NOTFOUND, frmForm1.oTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                TextBox_FileName.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each open relabels entry 0 from resources, and entries 7 and 9 only when the drop-down has
    ''' more than 7 entries. The three handlers differ only in the text given to entry 9.
    ''' </summary>
    Private Sub ColorPicker_Color_PopupOpen(sender As Object, e As EventArgs) Handles ColorPicker_Color.PopupOpen
        DirectCast(sender, ColorPickerDropDown).SubItems(0).Text = My.Resources.COLORPICKER_1
        If DirectCast(sender, ColorPickerDropDown).SubItems.Count > 7 Then
            DirectCast(sender, ColorPickerDropDown).SubItems(7).Text = My.Resources.COLORPICKER_2
            DirectCast(sender, ColorPickerDropDown).SubItems(9).Text = My.Resources.COLORPICKER_FILL
        End If
    End Sub
    Private Sub ColorPicker_BorderColor_PopupOpen(sender As Object, e As EventArgs) Handles ColorPicker_BorderColor.PopupOpen
        DirectCast(sender, ColorPickerDropDown).SubItems(0).Text = My.Resources.COLORPICKER_1
        If DirectCast(sender, ColorPickerDropDown).SubItems.Count > 7 Then
            DirectCast(sender, ColorPickerDropDown).SubItems(7).Text = My.Resources.COLORPICKER_2
            DirectCast(sender, ColorPickerDropDown).SubItems(9).Text = My.Resources.COLORPICKER_LINE
        End If
    End Sub

    Private Sub ColorPicker_FontColor_PopupOpen(sender As Object, e As EventArgs) Handles ColorPicker_FontColor.PopupOpen
        DirectCast(sender, ColorPickerDropDown).SubItems(0).Text = My.Resources.COLORPICKER_1
        If DirectCast(sender, ColorPickerDropDown).SubItems.Count > 7 Then
            DirectCast(sender, ColorPickerDropDown).SubItems(7).Text = My.Resources.COLORPICKER_2
            DirectCast(sender, ColorPickerDropDown).SubItems(9).Text = My.Resources.COLORPICKER_TEXT_TITLE
        End If
    End Sub

    ''' <summary>
    ''' Cancel is set before closing so a caller of ShowDialog sees that result.
    ''' </summary>
    Private Sub ButtonX2_Click(sender As Object, e As EventArgs) Handles ButtonX2.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
