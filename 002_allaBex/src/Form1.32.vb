Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Actions
Imports O2S.Components.PDF4NET
Imports System.Security.Cryptography
Imports System.Web
Imports Microsoft.Win32
Imports Xceed.Compression
Imports Xceed.Zip
Imports System.IO
Imports System.Linq
Imports System.Runtime.InteropServices
Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    ''' <summary>
    ''' Opens the property dialog for a double-clicked annotation; each annotation type has its own
    ''' branch. On OK a branch records the undo state, writes the dialog values to the annotation
    ''' and updates the cached entry in all_annotation. It then refreshes the comment list and, in a
    ''' synchronised session, broadcasts the change. Apart from the attachment author, Cancel leaves
    ''' the annotation as it was.
    ''' </summary>
    Public Sub AnnotationDoubleClick(ByVal sender As Object, ByVal e As O2S.Components.PDFView4NET.AnnotationClickEventArgs, ByVal newForm As FormDocument)
        ' Declared as the base PDFAnnotation so it can hold any kind. Each branch below assigns it
        ' to a variable of the specific class. That implicit narrowing compiles only with Option
        ' Strict Off, and it succeeds at run time because each branch first checks annot.Type for
        ' the matching kind.
        Dim annot As O2S.Components.PDFView4NET.Annotations.PDFAnnotation
        ' One dialog instance serves whichever branch runs. Each branch sets frm2.Type and hides
        ' the controls its kind does not use before calling ShowDialog. The file-attachment branch
        ' discards this instance and builds a fresh one, and the paths that leave early dispose it
        ' themselves.
        Dim frm2 As New Form2
        ' frmForm1 gives the dialog a reference back to this form. It is assigned again whenever a
        ' new Form2 replaces this instance, as in the attachment branch.
        frm2.frmForm1 = Me
        ' A Nothing sender means the call comes from code rather than the viewer event. The
        ' annotation is then taken from newForm.selected_annotation, and e is not read.
        If sender Is Nothing Then
            annot = newForm.selected_annotation
        Else
            annot = e.Annotation
        End If
        Dim indexAnnot As Integer
        ' Scans the cached entries of the current page, from index 0 to count minus 1, and stops
        ' at the first entry whose ID equals annot.ID. If none matches, the loop runs to the end
        ' and indexAnnot is left equal to the count. The row is chosen by PdfPageView1.PageNumber,
        ' so the search covers only the page now shown in the view.
        For indexAnnot = 0 To newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber) - 1
            If annot.ID = newForm.all_annotation(newForm.PdfPageView1.PageNumber, indexAnnot).ID Then
                Exit For
            End If
        Next
        ' The sync decision is taken once, before the dialog opens. Only an admin viewer with the
        ' Sync button checked broadcasts.
        Dim sync As Boolean = viewer_admin And ButtonItem_Sync.Checked

        ' Each kind is tested by its own If rather than ElseIf. Because annot.Type does not change
        ' while the method runs, at most one branch does any work. An annotation of a type not
        ' listed skips all of them and reaches only the closing Dispose. annot must not be
        ' Nothing, since this test reads its Type.
        If annot.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Text Then
            Dim textAnn As O2S.Components.PDFView4NET.Annotations.PDFTextAnnotation = annot
            ' frm2.Type tells the dialog which kind of annotation it is editing. The free-text
            ' stamp path later sets FreeText on a stamp and then tests this same value to choose
            ' its own write and broadcast steps.
            frm2.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Text
            frm2.TextBox_Subject.Text = textAnn.Subject
            frm2.TextBox_Contents.Text = textAnn.Contents
            ' The dates are turned into label text by implicit conversion. They are shown only and
            ' never read back. ModifiedDate is replaced with Now on OK.
            frm2.Label_CreationDate.Text = textAnn.CreationDate
            frm2.Label_ModifiedDate.Text = textAnn.ModifiedDate
            frm2.TextBox_Author.Text = textAnn.Author
            ' Colours cross between the library's RGB colour and System.Drawing.Color through
            ' Common.convertPDFRgbColorToColor when the dialog is filled. They go back through
            ' convertColorToPDFRgbColor when OK writes them.
            frm2.ColorPicker_Color.SelectedColor = Common.convertPDFRgbColorToColor(textAnn.Color)
            ' Button_Icon.Tag is seeded with the current icon before setTextIcon receives the
            ' annotation and the dialog. After OK, getTextIcon is given the same pair to write the
            ' chosen icon back.
            frm2.Button_Icon.Tag = textAnn.Icon
            setTextIcon(textAnn, frm2)
            ' setOpacity receives the opacity as a Single. The OK path later reads the resulting
            ' percentage text back from TextBox_Opacity.
            setOpacity(CSng(textAnn.Opacity), frm2)
            ' A text note has no border, line endings or font, so those controls are hidden before
            ' the dialog is shown. Subject, contents, colour, icon and opacity stay visible.
            frm2.Label_BorderWidth.Visible = False
            frm2.Button_BorderWidth.Visible = False
            frm2.TextBox_BorderWidth.Visible = False
            frm2.Label_BorderColor.Visible = False
            frm2.ColorPicker_BorderColor.Visible = False
            frm2.Label_LineStart.Visible = False
            frm2.Button_LineStart.Visible = False
            frm2.Label_LineEnd.Visible = False
            frm2.Button_LineEnd.Visible = False
            frm2.Label_LineStart.Visible = False
            frm2.Label_LineEnd.Visible = False
            frm2.Label_FontName.Visible = False
            frm2.ComboBox_FontName.Visible = False
            frm2.ComboBox_FontSize.Visible = False
            frm2.ColorPicker_FontColor.Visible = False
            ' ShowDialog blocks until the dialog closes. reset_annotation, reset_annotation_save
            ' and reset_Type are set only inside this OK block, so a cancelled dialog keeps
            ' whatever undo state an earlier edit left behind.
            If frm2.ShowDialog() = DialogResult.OK Then
                ' The clone is taken before any property is written. reset_annotation_save thus
                ' keeps the old values, and reset_annotation points at the live annotation about
                ' to change. reset_Type is 4 in every branch.
                newForm.reset_annotation_save = textAnn.Clone()
                newForm.reset_annotation = textAnn
                newForm.reset_Type = 4
                ' All property writes sit between BeginContentUpdate and EndContentUpdate, so the
                ' view receives the edit as one content update.
                newForm.PdfPageView1.BeginContentUpdate()
                ' Contents and Subject are copied from the text boxes unconditionally. Clearing a
                ' box in the dialog therefore stores an empty string on the annotation.
                textAnn.Contents = frm2.TextBox_Contents.Text
                textAnn.Subject = frm2.TextBox_Subject.Text
                ' The opacity text arrives as a percentage such as "75%". Only the percent sign is
                ' removed, and "75" is converted to the property's type.
                textAnn.Opacity = frm2.TextBox_Opacity.Text.Replace("%", "")
                ' ModifiedDate receives the local clock time at the moment OK is handled, not the
                ' time the dialog was opened.
                textAnn.ModifiedDate = Now
                getTextIcon(textAnn, frm2)
                ' The picker colour replaces the note's Color. The broadcast further down sends
                ' this new value through ColorToHext.
                textAnn.Color = convertColorToPDFRgbColor(frm2.ColorPicker_Color.SelectedColor)
                newForm.PdfPageView1.EndContentUpdate()

                ' Document_Change runs after EndContentUpdate, with True and the document form. In
                ' this branch it comes before the cached entry is updated.
                Document_Change(True, newForm)
                Dim idxAnnot As Integer
                ' The cached copy in all_annotation for the current page supplies Subject and
                ' Contents to the comment list, so it is matched by ID and updated here.
                For idxAnnot = 0 To newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
                    If newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).ID = textAnn.ID Then

                        ' Only Subject and Contents are copied into the cached entry. Colour,
                        ' opacity and icon changes are not mirrored in all_annotation.
                        newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Subject = textAnn.Subject
                        newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Contents = textAnn.Contents
                        Exit For
                    End If
                Next
                ' The comment list window may not be open.
                If Not frmCommentList Is Nothing Then frmCommentList.ListViewEx_Annotation.Refresh()
                If sync Then
                    ' The order of appends is the layout of the "annotation-text-modify" message;
                    ' adding, removing or reordering a field changes what every participant
                    ' receives. File name and page number are each ended by Chr(1), and the
                    ' getIndexID value comes last with no separator after it.
                    Dim message As String = ""
                    ' Author, subject and contents go through EncodeBase64. Colours go through
                    ' ColorToHext, and numbers are sent as plain text.
                    message = setMessageString(message, common.EncodeBase64(textAnn.Author))
                    ' The rectangle is appended directly rather than through setMessageString. Any
                    ' field delimiting it carries must therefore come from convertRECT2String's
                    ' own output.
                    message = message + common.convertRECT2String(textAnn.PDFRectangle)
                    message = setMessageString(message, common.ColorToHext(textAnn.Color))
                    ' CStr on an enum gives its underlying number, so Icon travels as a number and
                    ' IconName follows as text. A receiver must read the two in that order.
                    message = setMessageString(message, CStr(textAnn.Icon))
                    message = setMessageString(message, CStr(textAnn.IconName))
                    ' Opacity is sent as read back from the annotation after the write above, not
                    ' as the percentage text typed in the dialog.
                    message = setMessageString(message, CStr(textAnn.Opacity))
                    message = setMessageString(message, common.EncodeBase64(textAnn.Subject))
                    message = setMessageString(message, common.EncodeBase64(textAnn.Contents))
                    ' PdfFileName is added as plain text, not Base64-encoded like the author,
                    ' subject and contents.
                    message = message + newForm.PdfFileName + Chr(1)
                    ' & turns the page number into text before it is joined.
                    message = message & newForm.PdfPageView1.PageNumber & Chr(1)
                    ' getIndexID is given the form and the annotation ID, so the trailing value is
                    ' computed from that document's state at the moment the message is built.
                    message = message + getIndexID(newForm, textAnn.ID)
                    ' The first argument names the message kind. Each branch uses its own
                    ' "-modify" name with its own field layout, so sender and receiver must agree
                    ' on both.
                    Call sendBroadcastMessage("annotation-text-modify", message)
                End If
            End If
        End If
        If annot.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Line Then
            ' The line branch shows Color in the border picker and InteriorColor in the fill
            ' picker. The OK path writes each picker back to the same property, so swapping the
            ' pickers here would swap the colours on save.
            Dim lineAnn As O2S.Components.PDFView4NET.Annotations.PDFLineAnnotation = annot
            frm2.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Line
            frm2.TextBox_Subject.Text = lineAnn.Subject
            frm2.TextBox_Contents.Text = lineAnn.Contents
            frm2.Label_CreationDate.Text = lineAnn.CreationDate
            frm2.Label_ModifiedDate.Text = lineAnn.ModifiedDate
            frm2.TextBox_Author.Text = lineAnn.Author
            frm2.ColorPicker_BorderColor.SelectedColor = Common.convertPDFRgbColorToColor(lineAnn.Color)
            frm2.ColorPicker_Color.SelectedColor = Common.convertPDFRgbColorToColor(lineAnn.InteriorColor)
            setOpacity(lineAnn.Opacity, frm2)
            ' The width goes into the text box directly and is also passed to setBorderWidth. The
            ' OK path reads LineWidth back only from TextBox_BorderWidth.
            frm2.TextBox_BorderWidth.Text = lineAnn.LineWidth
            setBorderWidth(lineAnn.LineWidth, frm2)
            ' setLineEndStyle is called once per end: 0 with BeginLineStyle and 1 with
            ' EndLineStyle. After OK, the styles come back from the Tag of Button_LineStart and
            ' Button_LineEnd.
            setLineEndStyle(lineAnn.BeginLineStyle, frm2, 0)
            setLineEndStyle(lineAnn.EndLineStyle, frm2, 1)
            ' Icon and font controls do not apply to lines and are hidden. The border width
            ' controls are shown or hidden just below, depending on the end styles.
            frm2.Label_Icon.Visible = False
            frm2.Button_Icon.Visible = False
            frm2.ComboBox_FontName.Visible = False
            frm2.ComboBox_FontSize.Visible = False
            frm2.ColorPicker_FontColor.Visible = False
            frm2.Label_FontName.Visible = False
            frm2.ComboBox_FontName.Visible = False
            frm2.ComboBox_FontSize.Visible = False
            frm2.ColorPicker_FontColor.Visible = False

            ' Border width is offered only for plain lines. When either end has a style, the field
            ' is hidden and reset to "1.0". The OK path always copies this field into LineWidth,
            ' so such a line is saved with a width of 1.0.
            If lineAnn.BeginLineStyle = O2S.Components.PDFView4NET.Annotations.PDFLineEndingStyle.None And lineAnn.EndLineStyle = O2S.Components.PDFView4NET.Annotations.PDFLineEndingStyle.None Then
                frm2.Label_BorderWidth.Visible = True
                frm2.Button_BorderWidth.Visible = True
                frm2.TextBox_BorderWidth.Visible = True
            Else
                frm2.Label_BorderWidth.Visible = False
                frm2.Button_BorderWidth.Visible = False
                frm2.TextBox_BorderWidth.Visible = False
                frm2.TextBox_BorderWidth.Text = "1.0"
            End If
            ' Here reset_annotation is set before the clone, the reverse of the text branch. Both
            ' orders work because the clone is still taken before any property changes.
            If frm2.ShowDialog() = DialogResult.OK Then
                newForm.reset_annotation = lineAnn
                newForm.reset_annotation_save = lineAnn.Clone()
                newForm.reset_Type = 4
                newForm.PdfPageView1.BeginContentUpdate()
                lineAnn.Contents = frm2.TextBox_Contents.Text
                lineAnn.Subject = frm2.TextBox_Subject.Text
                lineAnn.Opacity = frm2.TextBox_Opacity.Text.Replace("%", "")
                ' The width text is converted implicitly to the property's numeric type. Text that
                ' is not numeric raises InvalidCastException here, after Contents, Subject and
                ' Opacity have already been written inside the content update.
                lineAnn.LineWidth = frm2.TextBox_BorderWidth.Text
                ' The fill picker goes to InteriorColor and the border picker to Color, matching
                ' how the dialog was filled.
                lineAnn.InteriorColor = Common.convertColorToPDFRgbColor(frm2.ColorPicker_Color.SelectedColor)
                lineAnn.Color = Common.convertColorToPDFRgbColor(frm2.ColorPicker_BorderColor.SelectedColor)
                ' The line-end buttons carry the chosen PDFLineEndingStyle in their Tag, which is
                ' assigned straight to the annotation.
                lineAnn.BeginLineStyle = frm2.Button_LineStart.Tag
                lineAnn.EndLineStyle = frm2.Button_LineEnd.Tag
                lineAnn.ModifiedDate = Now
                newForm.PdfPageView1.EndContentUpdate()

                program_change = True
                program_change = False
                Document_Change(True, newForm)
                Dim idxAnnot As Integer
                For idxAnnot = 0 To newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
                    If newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).ID = lineAnn.ID Then
                        newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Subject = lineAnn.Subject
                        newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Contents = lineAnn.Contents
                        Exit For
                    End If
                Next
                If Not frmCommentList Is Nothing Then frmCommentList.ListViewEx_Annotation.Refresh()
                ' Line message fields in order: author, rectangle, colour, interior colour, width,
                ' opacity, begin style, end style, subject, contents, then file name, page and
                ' index. The two end styles go as enum numbers through CStr.
                If sync Then
                    Dim message As String = ""
                    message = setMessageString(message, common.EncodeBase64(lineAnn.Author))
                    message = message + common.convertRECT2String(lineAnn.PDFRectangle)
                    message = setMessageString(message, common.ColorToHext(lineAnn.Color))
                    ' Lines send both Color and InteriorColor, followed by width, opacity and the
                    ' two end styles.
                    message = setMessageString(message, common.ColorToHext(lineAnn.InteriorColor))
                    message = setMessageString(message, CStr(lineAnn.LineWidth))
                    message = setMessageString(message, CStr(lineAnn.Opacity))
                    message = setMessageString(message, CStr(lineAnn.BeginLineStyle))
                    message = setMessageString(message, CStr(lineAnn.EndLineStyle))
                    message = setMessageString(message, common.EncodeBase64(lineAnn.Subject))
                    message = setMessageString(message, common.EncodeBase64(lineAnn.Contents))
                    message = message + newForm.PdfFileName + Chr(1)
                    message = message & newForm.PdfPageView1.PageNumber & Chr(1)
                    message = message + getIndexID(newForm, lineAnn.ID)
                    Call sendBroadcastMessage("annotation-line-modify", message)
                End If
            End If
        End If
        ' Square annotations are handled as PDFRectangleAnnotation. The fill picker shows
        ' InteriorColor, the border picker shows Color, and the border width field edits
        ' BorderWidth.
        If annot.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Square Then
            Dim rectAnn As O2S.Components.PDFView4NET.Annotations.PDFRectangleAnnotation = annot
            frm2.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Square
            frm2.TextBox_Subject.Text = rectAnn.Subject
            frm2.TextBox_Contents.Text = rectAnn.Contents
            frm2.Label_CreationDate.Text = rectAnn.CreationDate
            frm2.Label_ModifiedDate.Text = rectAnn.ModifiedDate
            frm2.TextBox_Author.Text = rectAnn.Author
            frm2.ColorPicker_Color.SelectedColor = Common.convertPDFRgbColorToColor(rectAnn.InteriorColor)
            ' The fill checkbox starts checked. Clearing it before OK sets InteriorColor to
            ' Nothing, so the shape has no interior colour.
            frm2.CheckBoxX_Color.Checked = True
            frm2.ColorPicker_BorderColor.SelectedColor = Common.convertPDFRgbColorToColor(rectAnn.Color)
            setOpacity(CSng(rectAnn.Opacity), frm2)
            frm2.TextBox_BorderWidth.Text = rectAnn.BorderWidth
            setBorderWidth(CSng(rectAnn.BorderWidth), frm2)
            frm2.Label_Icon.Visible = False
            frm2.Button_Icon.Visible = False
            frm2.Button_LineStart.Visible = False
            frm2.Button_LineEnd.Visible = False
            frm2.Label_LineStart.Visible = False
            frm2.Label_LineEnd.Visible = False
            ' CheckBoxX_Color is made visible only in the square and circle branches, the two
            ' whose OK path reads it.
            frm2.CheckBoxX_Color.Visible = True
            frm2.Label_FontName.Visible = False
            frm2.ComboBox_FontName.Visible = False
            frm2.ComboBox_FontSize.Visible = False
            frm2.ColorPicker_FontColor.Visible = False
            If frm2.ShowDialog() = DialogResult.OK Then
                newForm.reset_annotation = rectAnn
                newForm.reset_annotation_save = rectAnn.Clone()
                newForm.reset_Type = 4
                newForm.PdfPageView1.BeginContentUpdate()
                rectAnn.Contents = frm2.TextBox_Contents.Text
                rectAnn.Subject = frm2.TextBox_Subject.Text
                rectAnn.Opacity = frm2.TextBox_Opacity.Text.Replace("%", "")
                ' BorderWidth is taken from the same text box that showed it, converted implicitly
                ' from the text.
                rectAnn.BorderWidth = frm2.TextBox_BorderWidth.Text
                If frm2.CheckBoxX_Color.Checked Then
                    rectAnn.InteriorColor = Common.convertColorToPDFRgbColor(frm2.ColorPicker_Color.SelectedColor)
                Else
                    rectAnn.InteriorColor = Nothing
                End If

                ' The border picker's colour goes to Color, the property shown in that picker when
                ' the dialog opened.
                rectAnn.Color = Common.convertColorToPDFRgbColor(frm2.ColorPicker_BorderColor.SelectedColor)
                rectAnn.ModifiedDate = Now
                newForm.PdfPageView1.EndContentUpdate()

                program_change = True
                program_change = False

                Document_Change(True, newForm)
                Dim idxAnnot As Integer
                For idxAnnot = 0 To newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
                    If newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).ID = rectAnn.ID Then

                        newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Subject = rectAnn.Subject
                        newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Contents = rectAnn.Contents
                        Exit For
                    End If
                Next
                If Not frmCommentList Is Nothing Then frmCommentList.ListViewEx_Annotation.Refresh()
                ' Rectangle message fields in order: author, rectangle, border colour, interior
                ' colour, border width, opacity, subject, contents, file name, page, index. The
                ' ellipse branch sends the same layout under its own name.
                If sync Then
                    Dim message As String = ""
                    message = setMessageString(message, common.EncodeBase64(rectAnn.Author))
                    message = message + common.convertRECT2String(rectAnn.PDFRectangle)
                    message = setMessageString(message, common.ColorToHext(rectAnn.Color))
                    ' When the fill checkbox was cleared, InteriorColor is Nothing by this point,
                    ' and that Nothing is what reaches ColorToHext.
                    message = setMessageString(message, common.ColorToHext(rectAnn.InteriorColor))
                    message = setMessageString(message, CStr(rectAnn.BorderWidth))
                    message = setMessageString(message, CStr(rectAnn.Opacity))
                    message = setMessageString(message, common.EncodeBase64(rectAnn.Subject))
                    message = setMessageString(message, common.EncodeBase64(rectAnn.Contents))
                    message = message + newForm.PdfFileName + Chr(1)
                    message = message & newForm.PdfPageView1.PageNumber & Chr(1)
                    message = message + getIndexID(newForm, rectAnn.ID)
                    Call sendBroadcastMessage("annotation-rectangle-modify", message)
                End If
            End If
        End If

        ' Circle annotations use PDFEllipseAnnotation with the same dialog layout and writes as
        ' the square branch. Only the class and the broadcast name differ.
        If annot.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Circle Then
            Dim elAnn As O2S.Components.PDFView4NET.Annotations.PDFEllipseAnnotation = annot
            frm2.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Circle
            frm2.TextBox_Subject.Text = elAnn.Subject
            frm2.TextBox_Contents.Text = elAnn.Contents
            frm2.Label_CreationDate.Text = elAnn.CreationDate
            frm2.Label_ModifiedDate.Text = elAnn.ModifiedDate
            frm2.TextBox_Author.Text = elAnn.Author
            ' The fill checkbox is checked on every opening, whatever InteriorColor currently
            ' holds. OK with the box still checked therefore writes the picker's colour as the
            ' fill.
            frm2.CheckBoxX_Color.Checked = True
            frm2.ColorPicker_Color.SelectedColor = Common.convertPDFRgbColorToColor(elAnn.InteriorColor)
            frm2.ColorPicker_BorderColor.SelectedColor = Common.convertPDFRgbColorToColor(elAnn.Color)
            setOpacity(elAnn.Opacity, frm2)
            frm2.TextBox_BorderWidth.Text = elAnn.BorderWidth
            setBorderWidth(elAnn.BorderWidth, frm2)

            frm2.CheckBoxX_Color.Visible = True
            frm2.Label_Icon.Visible = False
            frm2.Button_Icon.Visible = False
            frm2.Button_LineStart.Visible = False
            frm2.Button_LineEnd.Visible = False
            frm2.Label_LineStart.Visible = False
            frm2.Label_LineEnd.Visible = False
            frm2.Label_FontName.Visible = False
            frm2.ComboBox_FontName.Visible = False
            frm2.ComboBox_FontSize.Visible = False
            frm2.ColorPicker_FontColor.Visible = False
            If frm2.ShowDialog() = DialogResult.OK Then
                newForm.reset_annotation = elAnn
                newForm.reset_annotation_save = elAnn.Clone()
                newForm.reset_Type = 4
                newForm.PdfPageView1.BeginContentUpdate()
                elAnn.Contents = frm2.TextBox_Contents.Text
                elAnn.Subject = frm2.TextBox_Subject.Text
                elAnn.Opacity = frm2.TextBox_Opacity.Text.Replace("%", "")
                ' BorderWidth comes back from the text box, and the fill follows the checkbox: a
                ' checked box writes the picker colour, a cleared one writes Nothing.
                elAnn.BorderWidth = frm2.TextBox_BorderWidth.Text
                If frm2.CheckBoxX_Color.Checked Then
                    elAnn.InteriorColor = Common.convertColorToPDFRgbColor(frm2.ColorPicker_Color.SelectedColor)
                Else
                    elAnn.InteriorColor = Nothing
                End If

                elAnn.Color = Common.convertColorToPDFRgbColor(frm2.ColorPicker_BorderColor.SelectedColor)
                elAnn.ModifiedDate = Now
                newForm.PdfPageView1.EndContentUpdate()

                program_change = True
                program_change = False

                Document_Change(True, newForm)
                Dim idxAnnot As Integer
                For idxAnnot = 0 To newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
                    If newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).ID = elAnn.ID Then

                        newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Subject = elAnn.Subject
                        newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Contents = elAnn.Contents
                        Exit For
                    End If
                Next
                If Not frmCommentList Is Nothing Then frmCommentList.ListViewEx_Annotation.Refresh()
                If sync Then
                    Dim message As String = ""
                    message = setMessageString(message, common.EncodeBase64(elAnn.Author))
                    message = message + common.convertRECT2String(elAnn.PDFRectangle)
                    message = setMessageString(message, common.ColorToHext(elAnn.Color))
                    message = setMessageString(message, common.ColorToHext(elAnn.InteriorColor))
                    ' The ellipse message mirrors the rectangle message field for field, so a
                    ' receiver can parse both the same way once it knows the message name.
                    message = setMessageString(message, CStr(elAnn.BorderWidth))
                    message = setMessageString(message, CStr(elAnn.Opacity))
                    message = setMessageString(message, common.EncodeBase64(elAnn.Subject))
                    message = setMessageString(message, common.EncodeBase64(elAnn.Contents))
                    message = message + newForm.PdfFileName + Chr(1)
                    message = message & newForm.PdfPageView1.PageNumber & Chr(1)
                    message = message + getIndexID(newForm, elAnn.ID)
                    Call sendBroadcastMessage("annotation-ellipse-modify", message)
                End If
            End If
        End If

        If annot.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Ink Then
            Dim inkAnn As O2S.Components.PDFView4NET.Annotations.PDFInkAnnotation = annot
            frm2.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Ink
            frm2.TextBox_Subject.Text = inkAnn.Subject
            frm2.TextBox_Contents.Text = inkAnn.Contents
            frm2.Label_CreationDate.Text = inkAnn.CreationDate
            frm2.Label_ModifiedDate.Text = inkAnn.ModifiedDate
            frm2.TextBox_Author.Text = inkAnn.Author
            frm2.ColorPicker_Color.SelectedColor = Common.convertPDFRgbColorToColor(inkAnn.Color)
            setOpacity(inkAnn.Opacity, frm2)
            ' Ink uses the border width field for InkWidth and its single colour picker for the
            ' stroke colour.
            frm2.TextBox_BorderWidth.Text = inkAnn.InkWidth
            setBorderWidth(inkAnn.InkWidth, frm2)
            frm2.Label_Icon.Visible = False
            frm2.Button_Icon.Visible = False
            frm2.Button_LineStart.Visible = False
            frm2.Button_LineEnd.Visible = False
            frm2.Label_LineStart.Visible = False
            frm2.Label_LineEnd.Visible = False
            ' With the single stroke colour on ColorPicker_Color, the border colour picker and its
            ' label are hidden.
            frm2.ColorPicker_BorderColor.Visible = False
            frm2.Label_BorderColor.Visible = False
            frm2.Label_FontName.Visible = False
            frm2.ComboBox_FontName.Visible = False
            frm2.ComboBox_FontSize.Visible = False
            frm2.ColorPicker_FontColor.Visible = False
            If frm2.ShowDialog() = DialogResult.OK Then
                newForm.reset_annotation = inkAnn
                newForm.reset_annotation_save = inkAnn.Clone()
                newForm.reset_Type = 4
                newForm.PdfPageView1.BeginContentUpdate()
                inkAnn.Contents = frm2.TextBox_Contents.Text
                inkAnn.Subject = frm2.TextBox_Subject.Text
                inkAnn.Opacity = frm2.TextBox_Opacity.Text.Replace("%", "")
                ' InkWidth is read from the same text box that showed it, converted implicitly
                ' from the text.
                inkAnn.InkWidth = frm2.TextBox_BorderWidth.Text
                inkAnn.Color = Common.convertColorToPDFRgbColor(frm2.ColorPicker_Color.SelectedColor)
                inkAnn.ModifiedDate = Now
                newForm.PdfPageView1.EndContentUpdate()
                program_change = True
                program_change = False

                Document_Change(True, newForm)
                Dim idxAnnot As Integer
                For idxAnnot = 0 To newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
                    If newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).ID = inkAnn.ID Then

                        newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Subject = inkAnn.Subject
                        newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Contents = inkAnn.Contents
                        Exit For
                    End If
                Next
                If Not frmCommentList Is Nothing Then frmCommentList.ListViewEx_Annotation.Refresh()
                If sync Then
                    Dim message As String = ""
                    message = setMessageString(message, common.EncodeBase64(inkAnn.Author))
                    message = message + common.convertRECT2String(inkAnn.PDFRectangle)
                    message = setMessageString(message, common.ColorToHext(inkAnn.Color))
                    ' Ink message fields in order: author, rectangle, colour, ink width, opacity,
                    ' subject, contents, then file name, page and index.
                    message = setMessageString(message, CStr(inkAnn.InkWidth))
                    message = setMessageString(message, CStr(inkAnn.Opacity))
                    message = setMessageString(message, common.EncodeBase64(inkAnn.Subject))
                    message = setMessageString(message, common.EncodeBase64(inkAnn.Contents))
                    message = message + newForm.PdfFileName + Chr(1)
                    message = message & newForm.PdfPageView1.PageNumber & Chr(1)
                    message = message + getIndexID(newForm, inkAnn.ID)
                    Call sendBroadcastMessage("annotation-ink-modify", message)
                End If
            End If
        End If

        ' Highlight markup offers only subject, contents and colour. Border, line-end and icon
        ' controls are hidden, and with bShowOpacity False, opacity is hidden too.
        If annot.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Highlight Then
            Dim hlAnn As O2S.Components.PDFView4NET.Annotations.PDFHighlightAnnotation = annot
            frm2.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Highlight
            frm2.TextBox_Subject.Text = hlAnn.Subject
            frm2.TextBox_Contents.Text = hlAnn.Contents
            frm2.Label_CreationDate.Text = hlAnn.CreationDate
            frm2.Label_ModifiedDate.Text = hlAnn.ModifiedDate
            frm2.TextBox_Author.Text = hlAnn.Author
            frm2.ColorPicker_Color.SelectedColor = Common.convertPDFRgbColorToColor(hlAnn.Color)
            ' While bShowOpacity is False, highlight opacity is neither shown nor written back.
            ' The broadcast still sends the annotation's current opacity.
            Dim bShowOpacity As Boolean = False
            If bShowOpacity Then
                setOpacity(hlAnn.Opacity, frm2)
            End If
            Dim quadpoints As Double() = hlAnn.QuadPoints
            frm2.Label_Icon.Visible = False
            frm2.Button_Icon.Visible = False
            frm2.Label_BorderWidth.Visible = False
            frm2.Button_BorderWidth.Visible = False
            frm2.TextBox_BorderWidth.Visible = False
            frm2.Label_BorderColor.Visible = False
            frm2.ColorPicker_BorderColor.Visible = False
            frm2.Button_LineStart.Visible = False
            frm2.Button_LineEnd.Visible = False
            frm2.Label_LineStart.Visible = False
            frm2.Label_LineEnd.Visible = False
            If bShowOpacity = False Then
                frm2.Button_Opacity.Visible = False
                frm2.Label_Opacity.Visible = False
                frm2.TextBox_Opacity.Visible = False
            End If
            frm2.Label_FontName.Visible = False
            frm2.ComboBox_FontName.Visible = False
            frm2.ComboBox_FontSize.Visible = False
            frm2.ColorPicker_FontColor.Visible = False
            If frm2.ShowDialog() = DialogResult.OK Then
                newForm.reset_annotation = hlAnn
                newForm.reset_annotation_save = hlAnn.Clone()
                newForm.reset_Type = 4
                newForm.PdfPageView1.BeginContentUpdate()
                hlAnn.Contents = frm2.TextBox_Contents.Text
                hlAnn.Subject = frm2.TextBox_Subject.Text
                If bShowOpacity Then
                    hlAnn.Opacity = frm2.TextBox_Opacity.Text.Replace("%", "")
                End If
                ' Colour is the only visual property written back for a highlight.
                hlAnn.Color = Common.convertColorToPDFRgbColor(frm2.ColorPicker_Color.SelectedColor)
                hlAnn.ModifiedDate = Now
                newForm.PdfPageView1.EndContentUpdate()

                program_change = True
                program_change = False

                Document_Change(True, newForm)
                Dim idxAnnot As Integer
                For idxAnnot = 0 To newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
                    If newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).ID = hlAnn.ID Then

                        newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Subject = hlAnn.Subject
                        newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Contents = hlAnn.Contents
                        Exit For
                    End If
                Next
                If Not frmCommentList Is Nothing Then frmCommentList.ListViewEx_Annotation.Refresh()
                If sync Then
                    Dim message As String = ""
                    message = setMessageString(message, common.EncodeBase64(hlAnn.Author))
                    message = message + common.convertRECT2String(hlAnn.PDFRectangle)
                    ' Highlight message fields in order: author, rectangle, colour, opacity,
                    ' subject, contents, file name, page, index.
                    message = setMessageString(message, common.ColorToHext(hlAnn.Color))
                    message = setMessageString(message, CStr(hlAnn.Opacity))
                    message = setMessageString(message, common.EncodeBase64(hlAnn.Subject))
                    message = setMessageString(message, common.EncodeBase64(hlAnn.Contents))
                    message = message + newForm.PdfFileName + Chr(1)
                    message = message & newForm.PdfPageView1.PageNumber & Chr(1)
                    message = message + getIndexID(newForm, hlAnn.ID)
                    Call sendBroadcastMessage("annotation-highlight-modify", message)
                End If
            End If
        End If

        ' Free text shows Color in the fill picker, TextColor in the font colour picker and
        ' BorderColor in the border picker. Opacity is hidden, and the OK path does not write it.
        If annot.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.FreeText Then
            Dim frtxtAnn As O2S.Components.PDFView4NET.Annotations.PDFFreeTextAnnotation = annot
            frm2.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.FreeText
            frm2.TextBox_Subject.Text = frtxtAnn.Subject
            frm2.TextBox_Contents.Text = frtxtAnn.Contents
            frm2.Label_CreationDate.Text = frtxtAnn.CreationDate
            frm2.Label_ModifiedDate.Text = frtxtAnn.ModifiedDate
            frm2.TextBox_Author.Text = frtxtAnn.Author
            frm2.ColorPicker_Color.SelectedColor = Common.convertPDFRgbColorToColor(frtxtAnn.Color)

            frm2.TextBox_BorderWidth.Text = frtxtAnn.BorderWidth
            setBorderWidth(frtxtAnn.BorderWidth, frm2)
            ' The font fields are filled only when the annotation already has a font.
            If Not frtxtAnn.Font Is Nothing Then
                ' Font is read as a TrueTypeFont so its Name can be matched against the two font
                ' lists.
                Dim ttFont As O2S.Components.PDFView4NET.Graphics.Fonts.TrueTypeFont = frtxtAnn.Font
                Dim idxFont As Integer = -1
                Dim idxFontUS As Integer = -1
                Dim i As Integer
                ' Entries are appended without clearing the combos first. An index in
                ' ComboBox_FontName therefore matches the same index in fontnameList only if the
                ' combos start empty.
                For i = 0 To fontnameList.Count - 1
                    frm2.ComboBox_FontName.Items.Add(fontnameList(i))
                    ' Matching uses exact string equality with the font's Name, and the loop does
                    ' not stop at a hit. If a name appears twice, the last index wins.
                    If CStr(fontnameList(i)) = ttFont.Name Then
                        idxFont = i
                    End If
                Next
                Dim iter As Integer
                For iter = 0 To fontnameList_us.Count - 1
                    frm2.ComboBox_FontUS.Items.Add(fontnameList_us(iter))
                    If CStr(fontnameList_us(iter)) = ttFont.Name Then
                        idxFontUS = iter
                    End If
                Next

                ' An index of -1 leaves a combo with no selection when the font name is not in its
                ' list.
                frm2.ComboBox_FontName.SelectedIndex = idxFont
                frm2.ComboBox_FontUS.SelectedIndex = idxFontUS
                ' The size is shown as text, and on OK it is converted back with CInt.
                frm2.ComboBox_FontSize.Text = CStr(frtxtAnn.Font.Size)
            End If
            frm2.ColorPicker_FontColor.SelectedColor = Common.convertPDFRgbColorToColor(frtxtAnn.TextColor)
            frm2.ColorPicker_BorderColor.SelectedColor = Common.convertPDFRgbColorToColor(frtxtAnn.BorderColor)
            frm2.Button_Opacity.Visible = False
            frm2.TextBox_Opacity.Visible = False
            frm2.Label_Opacity.Visible = False
            frm2.Label_Icon.Visible = False
            frm2.Button_Icon.Visible = False
            frm2.Button_LineStart.Visible = False
            frm2.Button_LineEnd.Visible = False
            frm2.Label_LineStart.Visible = False
            frm2.Label_LineEnd.Visible = False
            If frm2.ShowDialog() = DialogResult.OK Then
                newForm.reset_annotation = frtxtAnn
                newForm.reset_annotation_save = frtxtAnn.Clone()
                newForm.reset_Type = 4
                newForm.PdfPageView1.BeginContentUpdate()
                frtxtAnn.Contents = frm2.TextBox_Contents.Text
                frtxtAnn.Subject = frm2.TextBox_Subject.Text
                frtxtAnn.BorderWidth = frm2.TextBox_BorderWidth.Text
                frtxtAnn.Color = Common.convertColorToPDFRgbColor(frm2.ColorPicker_Color.SelectedColor)
                ' The index selected in ComboBox_FontName is used to read ComboBox_FontUS.
                ' fontnameList and fontnameList_us must therefore hold the same fonts in the same
                ' order. The font is replaced only when one is selected when OK is pressed.
                If frm2.ComboBox_FontName.SelectedIndex > -1 Then
                    Dim fontnameus As String = CStr(frm2.ComboBox_FontUS.Items(frm2.ComboBox_FontName.SelectedIndex))
                    ' CInt rounds the size text to a whole number, half to even, so "10.5" becomes
                    ' 10 and "11.5" becomes 12. This constructor measures the size in points.
                    Dim fnt As New System.Drawing.Font(fontnameus, CInt(frm2.ComboBox_FontSize.Text), FontStyle.Regular)
                    ' The System.Drawing font is wrapped in a TrueTypeFont, which then replaces
                    ' Font. The name used comes from ComboBox_FontUS, not from the display list.
                    Dim tFontacro As New O2S.Components.PDFView4NET.Graphics.Fonts.TrueTypeFont(fnt, True, True)
                    frtxtAnn.Font = tFontacro
                End If
                ' TextColor and BorderColor are written from their pickers whether or not a font
                ' was chosen.
                frtxtAnn.TextColor = Common.convertColorToPDFRgbColor(frm2.ColorPicker_FontColor.SelectedColor)
                frtxtAnn.BorderColor = Common.convertColorToPDFRgbColor(frm2.ColorPicker_BorderColor.SelectedColor)
                frtxtAnn.ModifiedDate = Now
                newForm.PdfPageView1.EndContentUpdate()

                program_change = True
                program_change = False

                Document_Change(True, newForm)
                Dim idxAnnot As Integer
                For idxAnnot = 0 To newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
                    If newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).ID = frtxtAnn.ID Then

                        newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Subject = frtxtAnn.Subject
                        newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Contents = frtxtAnn.Contents
                        Exit For
                    End If
                Next
                If Not frmCommentList Is Nothing Then frmCommentList.ListViewEx_Annotation.Refresh()
                ' Free-text message fields in order: author, rectangle, colour, subject, contents,
                ' file name, page, then font size, font name, border width, border style, border
                ' colour and index. Unlike the shape messages, it carries no opacity field.
                If sync Then
                    Dim message As String = ""
                    message = setMessageString(message, common.EncodeBase64(frtxtAnn.Author))
                    message = message + common.convertRECT2String(frtxtAnn.PDFRectangle)
                    message = setMessageString(message, common.ColorToHext(frtxtAnn.Color))
                    message = setMessageString(message, common.EncodeBase64(frtxtAnn.Subject))
                    message = setMessageString(message, common.EncodeBase64(frtxtAnn.Contents))
                    message = message + newForm.PdfFileName + Chr(1)
                    message = message & newForm.PdfPageView1.PageNumber & Chr(1)
                    ' Free text adds font size, font name, border width, border style and border
                    ' colour after the page number, each ended by Chr(1).
                    message = message + CStr(frtxtAnn.Font.Size) + Chr(1)
                    Dim ttFont As O2S.Components.PDFView4NET.Graphics.Fonts.TrueTypeFont = frtxtAnn.Font
                    ' The font name sent is the TrueTypeFont's Name, read after any replacement
                    ' made above.
                    message = message + ttFont.Name + Chr(1)
                    message = message + CStr(frtxtAnn.BorderWidth) + Chr(1)
                    ' BorderStyle is not editable in the dialog. Its current value goes as an enum
                    ' number through CStr.
                    message = message + CStr(frtxtAnn.BorderStyle) + Chr(1)
                    message = message + Common.ColorToHext(frtxtAnn.BorderColor) + Chr(1)
                    message = message + getIndexID(newForm, frtxtAnn.ID)
                    Call sendBroadcastMessage("annotation-freetext-modify", message)
                End If
            End If
        End If

        If annot.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Stamp Then
            Dim stmpAnn As O2S.Components.PDFView4NET.Annotations.PDFStampAnnotation = annot

            ' Stamps are told apart by IconName. "VideoFile" opens a player instead of the dialog.
            ' "FreeText" is edited with the free-text fields and rendered to an image. Any other
            ' name is edited as an ordinary stamp.
            If stmpAnn.IconName = "VideoFile" Then
                Dim frm As New FormVideoPlay
                ' The player is placed over the stamp: the stamp's rectangle in view coordinates
                ' is offset by the view's screen position. A view at (100, 50) and a stamp at (30,
                ' 40) put the player at (130, 90), 20 pixels taller than the stamp.
                Dim rect As System.Drawing.Rectangle = newForm.PdfPageView1.ConvertPDFRectangleToScreenRectangle(stmpAnn.PDFRectangle)
                Dim itemRect As RECT = New RECT
                ' GetWindowRect fills itemRect with the view window's bounds in screen
                ' coordinates, which supply the offset added to the stamp's rectangle.
                Call GetWindowRect(newForm.PdfPageView1.Handle, itemRect)
                frm.Left = itemRect.left + rect.Left
                frm.Top = itemRect.top + rect.Top
                frm.Width = rect.Width
                frm.Height = rect.Height + 20
                ' Show(Me) opens the player without a modal wait and with this form as owner, so
                ' the method continues straight to PlayVideo.
                frm.Show(Me)
                ' For video stamps, ha_annotation holds the file path keyed by the stamp ID. For
                ' free-text stamps, the same dictionary holds an iViewerPDFFreeTextAnnotation.
                Dim vid_path As String = newForm.ha_annotation(stmpAnn.ID)
                frm.PlayVideo(vid_path)
                ' Video stamps end here without showing the property dialog.
                frm2.Dispose()
                Exit Sub
            ElseIf stmpAnn.IconName = "FreeText" Then
                frm2.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.FreeText
                ' Free-text stamps show the stored size from ha_fontsize. The same value is set
                ' again while the font lists are filled below.
                frm2.ComboBox_FontSize.Text = CStr(newForm.ha_fontsize(stmpAnn.ID))
                ' This default black is replaced below by the stored TextColor.
                frm2.ColorPicker_FontColor.SelectedColor = Color.Black
            Else
                frm2.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Stamp
            End If
            ' Subject, contents, dates, author, colour and opacity are loaded from the stamp for
            ' both dialog paths. The free-text path then overrides the colour from its companion
            ' object.
            frm2.TextBox_Subject.Text = stmpAnn.Subject
            frm2.TextBox_Contents.Text = stmpAnn.Contents
            frm2.Label_CreationDate.Text = stmpAnn.CreationDate
            frm2.Label_ModifiedDate.Text = stmpAnn.ModifiedDate
            frm2.TextBox_Author.Text = stmpAnn.Author
            frm2.ColorPicker_Color.SelectedColor = Common.convertPDFRgbColorToColor(stmpAnn.Color)
            setOpacity(stmpAnn.Opacity, frm2)

            ' freeTextAnn stays Nothing for ordinary stamps and is read only where frm2.Type is
            ' FreeText.
            Dim freeTextAnn As iViewerPDFFreeTextAnnotation = Nothing

            ' Free-text stamps take their colours and border from the iViewerPDFFreeTextAnnotation
            ' in ha_annotation, and their font name and size from ha_fontname and ha_fontsize, not
            ' from the stamp itself.
            If frm2.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.FreeText Then
                ' The ha_annotation value for this stamp ID is assigned to freeTextAnn as an
                ' iViewerPDFFreeTextAnnotation. A free-text stamp must already have its entry
                ' there for the reads below.
                freeTextAnn = newForm.ha_annotation(stmpAnn.ID)
                ' A Nothing Color becomes Color.Empty, which the OK path treats as no background
                ' fill.
                If Not freeTextAnn.Color Is Nothing Then
                    frm2.ColorPicker_Color.SelectedColor = Common.convertPDFRgbColorToColor(freeTextAnn.Color)
                Else
                    frm2.ColorPicker_Color.SelectedColor = Color.Empty
                End If

                ' Border width is taken from the companion object, not from the stamp, and
                ' setBorderWidth is told the same value.
                frm2.TextBox_BorderWidth.Text = freeTextAnn.BorderWidth
                setBorderWidth(freeTextAnn.BorderWidth, frm2)


                ' The lists are cleared before filling, so each combo index lines up with the same
                ' index in fontnameList and fontnameList_us.
                frm2.ComboBox_FontName.Items.Clear()
                frm2.ComboBox_FontUS.Items.Clear()
                Dim idxFont As Integer = -1
                Dim idxFontUS As Integer = -1
                Dim i As Integer
                For i = 0 To fontnameList.Count - 1
                    frm2.ComboBox_FontName.Items.Add(fontnameList(i))
                    ' Each list is matched against the name stored in ha_fontname for this stamp.
                    ' With no match the index stays -1, and that combo opens with no selection.
                    If CStr(fontnameList(i)) = newForm.ha_fontname(stmpAnn.ID) Then
                        idxFont = i
                    End If
                Next
                Dim iter As Integer

                For iter = 0 To fontnameList_us.Count - 1
                    frm2.ComboBox_FontUS.Items.Add(fontnameList_us(iter))
                    If CStr(fontnameList_us(iter)) = newForm.ha_fontname(stmpAnn.ID) Then
                        idxFontUS = iter
                    End If
                Next
                frm2.ComboBox_FontName.SelectedIndex = idxFont
                frm2.ComboBox_FontUS.SelectedIndex = idxFontUS
                frm2.ComboBox_FontSize.Text = CStr(newForm.ha_fontsize(stmpAnn.ID))

                If Not freeTextAnn Is Nothing Then
                    frm2.ColorPicker_Color.SelectedColor = Common.convertPDFRgbColorToColor(freeTextAnn.Color)
                Else
                    frm2.ColorPicker_Color.SelectedColor = Color.Empty
                End If

                frm2.ColorPicker_FontColor.SelectedColor = Common.convertPDFRgbColorToColor(freeTextAnn.TextColor)
                frm2.ColorPicker_BorderColor.SelectedColor = Common.convertPDFRgbColorToColor(freeTextAnn.BorderColor)
                ' The opacity controls are hidden for free-text stamps. TextBox_Opacity still
                ' holds the stamp's own opacity from setOpacity, and the OK path writes that text
                ' back.
                frm2.Button_Opacity.Visible = False
                frm2.TextBox_Opacity.Visible = False
                frm2.Label_Opacity.Visible = False
                frm2.Label_Icon.Visible = False
                frm2.Button_Icon.Visible = False
                frm2.Button_LineStart.Visible = False
                frm2.Button_LineEnd.Visible = False
                frm2.Label_LineStart.Visible = False
                frm2.Label_LineEnd.Visible = False
            Else
                ' Ordinary stamps hide the border width, icon, line-end and font controls, leaving
                ' subject, contents, colour and opacity.
                frm2.Label_Icon.Visible = False
                frm2.Button_Icon.Visible = False
                frm2.Label_BorderWidth.Visible = False
                frm2.Button_BorderWidth.Visible = False
                frm2.TextBox_BorderWidth.Visible = False
                frm2.Button_LineStart.Visible = False
                frm2.Button_LineEnd.Visible = False
                frm2.Label_LineStart.Visible = False
                frm2.Label_LineEnd.Visible = False
                ' For the yellow checkmark, chevron and stop icons, both colour pickers are
                ' disabled, so their current values are written back unchanged on OK.
                If stmpAnn.Icon = O2S.Components.PDFView4NET.Annotations.PDFStampAnnotationIcon.Checkmark_Yellow Or stmpAnn.Icon = O2S.Components.PDFView4NET.Annotations.PDFStampAnnotationIcon.Chevron_Yellow Or stmpAnn.Icon = O2S.Components.PDFView4NET.Annotations.PDFStampAnnotationIcon.Stop_Yellow Then
                    frm2.ColorPicker_Color.Enabled = False
                    frm2.ColorPicker_BorderColor.Enabled = False
                End If

                frm2.Label_FontName.Visible = False
                frm2.ComboBox_FontName.Visible = False
                frm2.ComboBox_FontSize.Visible = False
                frm2.ColorPicker_FontColor.Visible = False
            End If
            If frm2.ShowDialog() = DialogResult.OK Then
                newForm.reset_annotation = stmpAnn
                ' The clone is taken before any write, so for a free-text stamp the saved copy
                ' still holds the old appearance and IconName.
                newForm.reset_annotation_save = stmpAnn.Clone()
                newForm.reset_Type = 4
                newForm.PdfPageView1.BeginContentUpdate()
                stmpAnn.Contents = frm2.TextBox_Contents.Text
                stmpAnn.Subject = frm2.TextBox_Subject.Text
                ' Opacity and Color are written on both stamp dialog paths. For a free-text stamp,
                ' Color receives the background picker's colour, including Color.Empty when no
                ' background is set.
                stmpAnn.Opacity = frm2.TextBox_Opacity.Text.Replace("%", "")
                stmpAnn.Color = Common.convertColorToPDFRgbColor(frm2.ColorPicker_Color.SelectedColor)
                stmpAnn.ModifiedDate = Now
                ' For free-text stamps, the edited text is drawn into a bitmap that becomes the
                ' stamp's appearance. The same values are also copied into the
                ' iViewerPDFFreeTextAnnotation, which refills the dialog on the next double-click.
                If frm2.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.FreeText Then
                    Dim imageApp As O2S.Components.PDFView4NET.Annotations.PDFImageAppearance = New O2S.Components.PDFView4NET.Annotations.PDFImageAppearance()
                    ' The bitmap's orientation follows the rotation of the page currently shown.
                    Dim nRotate As Integer = CInt(newForm.PdfDocument1.Pages.Item(newForm.PdfPageView1.PageNumber).Rotation)
                    Dim imgHeight As Integer
                    Dim imgWidth As Integer
                    ' At 0 or 180 degrees the bitmap takes the stamp's width and height; at 90 or
                    ' 270 they are swapped. Each side is the rectangle side divided by 0.7, so a
                    ' 70 x 35 stamp gives a 100 x 50 bitmap, or 50 x 100 on a rotated page.
                    If nRotate = 0 Or nRotate = 180 Then
                        imgWidth = CInt(stmpAnn.PDFRectangle.Width / 0.7)
                        imgHeight = CInt(stmpAnn.PDFRectangle.Height / 0.7)
                    Else
                        imgHeight = CInt(stmpAnn.PDFRectangle.Width / 0.7)
                        imgWidth = CInt(stmpAnn.PDFRectangle.Height / 0.7)
                    End If
                    Dim bmp As Image = New Bitmap(imgWidth, imgHeight)
                    Dim image_g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
                    ' The text brush uses the font colour picker. It is disposed only with the
                    ' other drawing objects after the dictionaries are updated.
                    Dim fontsolid As System.Drawing.SolidBrush = New System.Drawing.SolidBrush(frm2.ColorPicker_FontColor.SelectedColor)
                    Dim fontname As String
                    ' With no font selected, the text is drawn in the font named by the PRINT_FONT
                    ' resource, and that name is also stored in ha_fontname.
                    If frm2.ComboBox_FontName.SelectedIndex > -1 Then
                        ' The drawing font is named from ComboBox_FontName, the display list,
                        ' whereas the free-text annotation path takes the ComboBox_FontUS entry at
                        ' the same index.
                        fontname = CStr(frm2.ComboBox_FontName.Items(frm2.ComboBox_FontName.SelectedIndex))
                    Else
                        fontname = My.Resources.PRINT_FONT
                    End If
                    ' Color.Empty means no background fill, which leaves the new bitmap's pixels
                    ' transparent.
                    If frm2.ColorPicker_Color.SelectedColor <> Color.Empty Then
                        Dim rectsolid As System.Drawing.SolidBrush = New System.Drawing.SolidBrush(frm2.ColorPicker_Color.SelectedColor)
                        image_g.FillRectangle(rectsolid, 0, 0, imgWidth, imgHeight)
                        rectsolid.Dispose()
                    End If
                    ' The size text is converted implicitly to Integer, so "10.5" becomes 10.
                    Dim fontsize As Integer = frm2.ComboBox_FontSize.Text
                    ' A Rectangle serves as the layout box. DrawString wraps the text inside it
                    ' and by default clips whatever does not fit.
                    Dim rectf As Rectangle = New Rectangle()
                    ' The text area is inset by the border width on every side. With a 100 x 50
                    ' bitmap and border 2, text is laid out at (2, 2) in a 96 x 46 area.
                    rectf.X = CInt(frm2.TextBox_BorderWidth.Text)
                    rectf.Y = CInt(frm2.TextBox_BorderWidth.Text)
                    rectf.Width = imgWidth - CInt(frm2.TextBox_BorderWidth.Text) * 2
                    rectf.Height = imgHeight - CInt(frm2.TextBox_BorderWidth.Text) * 2
                    ' The font size is given in points, while the layout box is measured in bitmap
                    ' pixels.
                    Dim drawFont As System.Drawing.Font = New System.Drawing.Font(fontname, fontsize, FontStyle.Regular)
                    ' Anti-aliasing is set before drawing: TextRenderingHint governs the text, and
                    ' SmoothingMode governs the border rectangle.
                    image_g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
                    image_g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
                    image_g.DrawString(frm2.TextBox_Contents.Text, drawFont, fontsolid, rectf)
                    ' A border is drawn only for a positive width. An unset border colour falls
                    ' back to black.
                    If CInt(frm2.TextBox_BorderWidth.Text) > 0 Then
                        Dim botderColor As System.Drawing.Color = Color.Black
                        If frm2.ColorPicker_BorderColor.SelectedColor <> Color.Empty Then
                            botderColor = frm2.ColorPicker_BorderColor.SelectedColor
                        End If
                        ' The pen is as wide as the border, and its outline runs through the inset
                        ' rectangle, so the stroke straddles it. With width 2 on a 100 x 50
                        ' bitmap, the outline sits at (2, 2) sized 96 x 46, and the stroke spans
                        ' about one pixel on either side of that line.
                        Dim borderPen As System.Drawing.Pen = New System.Drawing.Pen(botderColor, CInt(frm2.TextBox_BorderWidth.Text))
                        image_g.DrawRectangle(borderPen, CInt(frm2.TextBox_BorderWidth.Text), CInt(frm2.TextBox_BorderWidth.Text), imgWidth - CInt(frm2.TextBox_BorderWidth.Text) * 2, imgHeight - CInt(frm2.TextBox_BorderWidth.Text) * 2)
                        borderPen.Dispose()
                    End If

                    ' The finished bitmap becomes the stamp's image appearance, replacing whatever
                    ' appearance it had.
                    imageApp.Image = CType(bmp, System.Drawing.Bitmap)
                    stmpAnn.Appearance = imageApp
                    ' Setting IconName to "FreeText" again keeps this stamp on the free-text path
                    ' the next time it is double-clicked, because the stamp dispatch above checks
                    ' IconName.
                    stmpAnn.IconName = "FreeText"
                    freeTextAnn.Contents = frm2.TextBox_Contents.Text
                    freeTextAnn.Subject = frm2.TextBox_Subject.Text
                    freeTextAnn.BorderWidth = frm2.TextBox_BorderWidth.Text
                    freeTextAnn.Color = Common.convertColorToPDFRgbColor(frm2.ColorPicker_Color.SelectedColor)
                    freeTextAnn.TextColor = Common.convertColorToPDFRgbColor(frm2.ColorPicker_FontColor.SelectedColor)
                    freeTextAnn.BorderColor = Common.convertColorToPDFRgbColor(frm2.ColorPicker_BorderColor.SelectedColor)
                    ' ModifiedDate is copied from the stamp so the stamp and its companion carry
                    ' the same time.
                    freeTextAnn.ModifiedDate = stmpAnn.ModifiedDate
                    Dim idxAnnot As Integer
                    ' The cached entry is matched by the stamp's ID but takes Subject and Contents
                    ' from the companion object, which holds the values just written.
                    For idxAnnot = 0 To newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
                        If newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).ID = stmpAnn.ID Then
                            newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Subject = freeTextAnn.Subject
                            newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Contents = freeTextAnn.Contents
                            Exit For
                        End If
                    Next
                    If Not frmCommentList Is Nothing Then frmCommentList.ListViewEx_Annotation.Refresh()
                    ' These per-stamp dictionaries keep the free-text properties between edits,
                    ' and the broadcast below reads from them. ha_fontname receives the
                    ' display-list name, not the ComboBox_FontUS name, and ha_fontsize stores the
                    ' size as a string.
                    newForm.ha_annotation(stmpAnn.ID) = freeTextAnn
                    ' fontname is either the selected display name or the PRINT_FONT resource
                    ' name, and the next opening matches it against fontnameList.
                    newForm.ha_fontname(stmpAnn.ID) = fontname
                    ' CStr(fontsize) stores the whole-number size, so an entered "10.5" is kept as
                    ' "10".
                    newForm.ha_fontsize(stmpAnn.ID) = CStr(fontsize)
                    bmp.Dispose()
                    image_g.Dispose()
                    drawFont.Dispose()
                    fontsolid.Dispose()
                    bmp = Nothing
                    image_g = Nothing
                    drawFont = Nothing
                    ' GC.Collect forces a collection once the drawing objects have been disposed
                    ' and their references cleared.
                    System.GC.Collect()
                Else
                    ' An ordinary stamp updates the cached entry from the stamp itself rather than
                    ' from a companion object.
                    Dim idxAnnot As Integer
                    For idxAnnot = 0 To newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
                        If newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).ID = stmpAnn.ID Then

                            newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Subject = stmpAnn.Subject
                            newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Contents = stmpAnn.Contents
                            Exit For
                        End If
                    Next
                    If Not frmCommentList Is Nothing Then frmCommentList.ListViewEx_Annotation.Refresh()
                End If
                ' For stamps, EndContentUpdate comes after the bitmap, dictionary and cache work,
                ' so all of that work sits inside the content update.
                newForm.PdfPageView1.EndContentUpdate()

                Document_Change(True, newForm)
                If sync Then
                    ' A free-text stamp is broadcast as "annotation-freetext-modify". Its font
                    ' comes from ha_fontsize and ha_fontname, and its index from the stamp's ID.
                    If frm2.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.FreeText Then
                        Dim message As String = ""
                        ' A free-text stamp's author and rectangle are read from the companion
                        ' object rather than from the stamp. This method sets neither on the
                        ' companion.
                        message = setMessageString(message, common.EncodeBase64(freeTextAnn.Author))
                        message = message + common.convertRECT2String(freeTextAnn.PDFRectangle)
                        message = setMessageString(message, common.ColorToHext(freeTextAnn.Color))
                        message = setMessageString(message, common.EncodeBase64(freeTextAnn.Subject))
                        message = setMessageString(message, common.EncodeBase64(freeTextAnn.Contents))
                        message = message + newForm.PdfFileName + Chr(1)
                        message = message & newForm.PdfPageView1.PageNumber & Chr(1)
                        ' Font size and name are read from the dictionaries just written, not from
                        ' the dialog controls.
                        message = message + CStr(newForm.ha_fontsize(stmpAnn.ID)) + Chr(1)
                        message = message + CStr(newForm.ha_fontname(stmpAnn.ID)) + Chr(1)
                        message = message + CStr(freeTextAnn.BorderWidth) + Chr(1)
                        message = message + CStr(freeTextAnn.BorderStyle) + Chr(1)
                        message = message + Common.ColorToHext(freeTextAnn.BorderColor) + Chr(1)
                        message = message + getIndexID(newForm, stmpAnn.ID)
                        Call sendBroadcastMessage("annotation-freetext-modify", message)
                    Else
                        ' An ordinary stamp sends author, rectangle, colour, opacity, subject,
                        ' contents, file name, page and index, the same layout as the text-markup
                        ' messages.
                        Dim message As String = ""
                        message = setMessageString(message, common.EncodeBase64(stmpAnn.Author))
                        message = message + common.convertRECT2String(stmpAnn.PDFRectangle)
                        message = setMessageString(message, common.ColorToHext(stmpAnn.Color))
                        message = setMessageString(message, CStr(stmpAnn.Opacity))
                        message = setMessageString(message, common.EncodeBase64(stmpAnn.Subject))
                        message = setMessageString(message, common.EncodeBase64(stmpAnn.Contents))
                        message = message + newForm.PdfFileName + Chr(1)
                        message = message & newForm.PdfPageView1.PageNumber & Chr(1)
                        message = message + getIndexID(newForm, stmpAnn.ID)
                        Call sendBroadcastMessage("annotation-stamp-modify", message)
                    End If
                End If
            End If
        End If

        ' The underline, strike-out and squiggly branches match apart from class and broadcast
        ' name. Subject, contents, colour and opacity are editable, and everything else is hidden.
        If annot.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Underline Then
            Dim unerlineAnn As O2S.Components.PDFView4NET.Annotations.PDFUnderlineAnnotation = annot
            frm2.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Underline
            frm2.TextBox_Subject.Text = unerlineAnn.Subject
            frm2.TextBox_Contents.Text = unerlineAnn.Contents
            frm2.Label_CreationDate.Text = unerlineAnn.CreationDate
            frm2.Label_ModifiedDate.Text = unerlineAnn.ModifiedDate
            frm2.TextBox_Author.Text = unerlineAnn.Author
            frm2.ColorPicker_Color.SelectedColor = Common.convertPDFRgbColorToColor(unerlineAnn.Color)
            setOpacity(unerlineAnn.Opacity, frm2)
            frm2.Label_Icon.Visible = False
            frm2.Button_Icon.Visible = False
            frm2.Label_BorderWidth.Visible = False
            frm2.Button_BorderWidth.Visible = False
            frm2.TextBox_BorderWidth.Visible = False
            frm2.ColorPicker_BorderColor.Visible = False
            frm2.Label_BorderColor.Visible = False
            frm2.Button_LineStart.Visible = False
            frm2.Button_LineEnd.Visible = False
            frm2.Label_LineStart.Visible = False
            frm2.Label_LineEnd.Visible = False
            frm2.Label_FontName.Visible = False
            frm2.ComboBox_FontName.Visible = False
            frm2.ComboBox_FontSize.Visible = False
            frm2.ColorPicker_FontColor.Visible = False
            If frm2.ShowDialog() = DialogResult.OK Then
                newForm.reset_annotation = unerlineAnn
                newForm.reset_annotation_save = unerlineAnn.Clone()
                newForm.reset_Type = 4
                newForm.PdfPageView1.BeginContentUpdate()
                unerlineAnn.Contents = frm2.TextBox_Contents.Text
                unerlineAnn.Subject = frm2.TextBox_Subject.Text
                ' Unlike highlight, these markup branches show opacity and write it back from the
                ' percentage text.
                unerlineAnn.Opacity = frm2.TextBox_Opacity.Text.Replace("%", "")
                unerlineAnn.Color = Common.convertColorToPDFRgbColor(frm2.ColorPicker_Color.SelectedColor)
                unerlineAnn.ModifiedDate = Now
                newForm.PdfPageView1.EndContentUpdate()

                program_change = True
                program_change = False
                Document_Change(True, newForm)
                Dim idxAnnot As Integer
                For idxAnnot = 0 To newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
                    If newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).ID = unerlineAnn.ID Then

                        newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Subject = unerlineAnn.Subject
                        newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Contents = unerlineAnn.Contents
                        Exit For
                    End If
                Next
                If Not frmCommentList Is Nothing Then frmCommentList.ListViewEx_Annotation.Refresh()
                ' Markup message fields in order: author, rectangle, colour, opacity, subject,
                ' contents, file name, page, index.
                If sync Then
                    Dim message As String = ""
                    message = setMessageString(message, common.EncodeBase64(unerlineAnn.Author))
                    message = message + common.convertRECT2String(unerlineAnn.PDFRectangle)
                    message = setMessageString(message, common.ColorToHext(unerlineAnn.Color))
                    message = setMessageString(message, CStr(unerlineAnn.Opacity))
                    message = setMessageString(message, common.EncodeBase64(unerlineAnn.Subject))
                    message = setMessageString(message, common.EncodeBase64(unerlineAnn.Contents))
                    message = message + newForm.PdfFileName + Chr(1)
                    message = message & newForm.PdfPageView1.PageNumber & Chr(1)
                    message = message + getIndexID(newForm, unerlineAnn.ID)
                    Call sendBroadcastMessage("annotation-underline-modify", message)
                End If
            End If
        End If

        ' Strike-out follows the underline branch field for field. Only the class and
        ' "annotation-strikeout-modify" differ.
        If annot.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.StrikeOut Then
            Dim strikeoutAnn As O2S.Components.PDFView4NET.Annotations.PDFStrikeOutAnnotation = annot
            frm2.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.StrikeOut
            frm2.TextBox_Subject.Text = strikeoutAnn.Subject
            frm2.TextBox_Contents.Text = strikeoutAnn.Contents
            frm2.Label_CreationDate.Text = strikeoutAnn.CreationDate
            frm2.Label_ModifiedDate.Text = strikeoutAnn.ModifiedDate
            frm2.TextBox_Author.Text = strikeoutAnn.Author
            frm2.ColorPicker_Color.SelectedColor = Common.convertPDFRgbColorToColor(strikeoutAnn.Color)
            setOpacity(strikeoutAnn.Opacity, frm2)
            frm2.Label_Icon.Visible = False
            frm2.Button_Icon.Visible = False
            frm2.Label_BorderWidth.Visible = False
            frm2.Button_BorderWidth.Visible = False
            frm2.TextBox_BorderWidth.Visible = False
            frm2.ColorPicker_BorderColor.Visible = False
            frm2.Label_BorderColor.Visible = False
            frm2.Button_LineStart.Visible = False
            frm2.Button_LineEnd.Visible = False
            frm2.Label_LineStart.Visible = False
            frm2.Label_LineEnd.Visible = False
            frm2.Label_FontName.Visible = False
            frm2.ComboBox_FontName.Visible = False
            frm2.ComboBox_FontSize.Visible = False
            frm2.ColorPicker_FontColor.Visible = False
            If frm2.ShowDialog() = DialogResult.OK Then
                newForm.reset_annotation = strikeoutAnn
                newForm.reset_annotation_save = strikeoutAnn.Clone()
                newForm.reset_Type = 4
                newForm.PdfPageView1.BeginContentUpdate()
                strikeoutAnn.Contents = frm2.TextBox_Contents.Text
                strikeoutAnn.Subject = frm2.TextBox_Subject.Text
                strikeoutAnn.Opacity = frm2.TextBox_Opacity.Text.Replace("%", "")
                strikeoutAnn.Color = Common.convertColorToPDFRgbColor(frm2.ColorPicker_Color.SelectedColor)
                strikeoutAnn.ModifiedDate = Now
                newForm.PdfPageView1.EndContentUpdate()

                program_change = True
                program_change = False

                Document_Change(True, newForm)
                Dim idxAnnot As Integer
                For idxAnnot = 0 To newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
                    If newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).ID = strikeoutAnn.ID Then

                        newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Subject = strikeoutAnn.Subject
                        newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Contents = strikeoutAnn.Contents
                        Exit For
                    End If
                Next
                If Not frmCommentList Is Nothing Then frmCommentList.ListViewEx_Annotation.Refresh()
                If sync Then
                    Dim message As String = ""
                    message = setMessageString(message, common.EncodeBase64(strikeoutAnn.Author))
                    message = message + common.convertRECT2String(strikeoutAnn.PDFRectangle)
                    message = setMessageString(message, common.ColorToHext(strikeoutAnn.Color))
                    message = setMessageString(message, CStr(strikeoutAnn.Opacity))
                    message = setMessageString(message, common.EncodeBase64(strikeoutAnn.Subject))
                    message = setMessageString(message, common.EncodeBase64(strikeoutAnn.Contents))
                    message = message + newForm.PdfFileName + Chr(1)
                    message = message & newForm.PdfPageView1.PageNumber & Chr(1)
                    message = message + getIndexID(newForm, strikeoutAnn.ID)
                    Call sendBroadcastMessage("annotation-strikeout-modify", message)
                End If
            End If
        End If

        ' Squiggly follows the same pattern as underline and strike-out, with
        ' "annotation-squiggly-modify" as its message name.
        If annot.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Squiggly Then
            Dim squigglyAnn As O2S.Components.PDFView4NET.Annotations.PDFSquigglyAnnotation = annot
            frm2.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Squiggly
            frm2.TextBox_Subject.Text = squigglyAnn.Subject
            frm2.TextBox_Contents.Text = squigglyAnn.Contents
            frm2.Label_CreationDate.Text = squigglyAnn.CreationDate
            frm2.Label_ModifiedDate.Text = squigglyAnn.ModifiedDate
            frm2.TextBox_Author.Text = squigglyAnn.Author
            frm2.ColorPicker_Color.SelectedColor = Common.convertPDFRgbColorToColor(squigglyAnn.Color)
            setOpacity(squigglyAnn.Opacity, frm2)
            frm2.Label_Icon.Visible = False
            frm2.Button_Icon.Visible = False
            frm2.Label_BorderWidth.Visible = False
            frm2.Button_BorderWidth.Visible = False
            frm2.TextBox_BorderWidth.Visible = False
            frm2.ColorPicker_BorderColor.Visible = False
            frm2.Label_BorderColor.Visible = False
            frm2.Button_LineStart.Visible = False
            frm2.Button_LineEnd.Visible = False
            frm2.Label_LineStart.Visible = False
            frm2.Label_LineEnd.Visible = False
            frm2.Label_FontName.Visible = False
            frm2.ComboBox_FontName.Visible = False
            frm2.ComboBox_FontSize.Visible = False
            frm2.ColorPicker_FontColor.Visible = False
            If frm2.ShowDialog() = DialogResult.OK Then
                newForm.reset_annotation = squigglyAnn
                newForm.reset_annotation_save = squigglyAnn.Clone()
                newForm.reset_Type = 4
                newForm.PdfPageView1.BeginContentUpdate()
                squigglyAnn.Contents = frm2.TextBox_Contents.Text
                squigglyAnn.Subject = frm2.TextBox_Subject.Text
                squigglyAnn.Opacity = frm2.TextBox_Opacity.Text.Replace("%", "")
                squigglyAnn.Color = Common.convertColorToPDFRgbColor(frm2.ColorPicker_Color.SelectedColor)
                squigglyAnn.ModifiedDate = Now
                newForm.PdfPageView1.EndContentUpdate()

                Document_Change(True, newForm)
                Dim idxAnnot As Integer
                For idxAnnot = 0 To newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
                    If newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).ID = squigglyAnn.ID Then

                        newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Subject = squigglyAnn.Subject
                        newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Contents = squigglyAnn.Contents
                        Exit For
                    End If
                Next
                If Not frmCommentList Is Nothing Then frmCommentList.ListViewEx_Annotation.Refresh()
                If sync Then
                    Dim message As String = ""
                    message = setMessageString(message, common.EncodeBase64(squigglyAnn.Author))
                    message = message + common.convertRECT2String(squigglyAnn.PDFRectangle)
                    message = setMessageString(message, common.ColorToHext(squigglyAnn.Color))
                    message = setMessageString(message, CStr(squigglyAnn.Opacity))
                    message = setMessageString(message, common.EncodeBase64(squigglyAnn.Subject))
                    message = setMessageString(message, common.EncodeBase64(squigglyAnn.Contents))
                    message = message + newForm.PdfFileName + Chr(1)
                    message = message & newForm.PdfPageView1.PageNumber & Chr(1)
                    message = message + getIndexID(newForm, squigglyAnn.ID)
                    Call sendBroadcastMessage("annotation-squiggly-modify", message)
                End If
            End If
        End If

        If annot.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Link Then
            Dim linkAnn As O2S.Components.PDFView4NET.Annotations.PDFLinkAnnotation = annot
            ' When the document's security settings forbid modification, links with an empty
            ' Author are not editable, and the double-click is ignored.
            If newForm.PdfDocument1.SecurityManager IsNot Nothing AndAlso _
                    Not newForm.PdfDocument1.SecurityManager.AllowModifyDocument AndAlso linkAnn.Author = "" Then
                ' The dialog is disposed here because this path returns before the Dispose at the
                ' end.
                frm2.Dispose()
                Exit Sub
            End If
            frm2.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Link

            ' Links have no subject in the dialog. Only contents, author, dates, border colour and
            ' width are loaded, plus the action shown in Panel_Link.
            frm2.TextBox_Contents.Text = linkAnn.Contents
            frm2.Label_CreationDate.Text = linkAnn.CreationDate
            frm2.Label_ModifiedDate.Text = linkAnn.ModifiedDate
            frm2.TextBox_Author.Text = linkAnn.Author
            ' The link's Color is edited through the border colour picker, while the fill picker
            ' is hidden.
            frm2.ColorPicker_BorderColor.SelectedColor = Common.convertPDFRgbColorToColor(linkAnn.Color)
            frm2.TextBox_BorderWidth.Text = linkAnn.BorderWidth
            setBorderWidth(linkAnn.BorderWidth, frm2)
            ' The page list is cleared and rebuilt from PageCount on every opening, so it always
            ' reflects the current page count.
            frm2.ComboBoxEx_PageNo.Items.Clear()
            Dim i As Integer
            ' Combo item i holds page i + 1, so the selected index equals the zero-based index
            ' into Pages used when the link is saved.
            For i = 1 To newForm.PdfDocument1.PageCount
                ' Each entry is the TEXT_PAGE resource followed by the page number. Page 3, for
                ' example, is that prefix and "3", at index 2.
                frm2.ComboBoxEx_PageNo.Items.Add(My.Resources.TEXT_PAGE & CStr(i))
            Next
            ' Only URI and GoTo actions are loaded into the dialog; for any other action type,
            ' both options start unchecked.
            If Not linkAnn.Action Is Nothing Then
                ' A URI action fills the URL box, checks the URI option and disables the page
                ' option.
                If linkAnn.Action.Type = PDFActionType.Uri Then
                    Dim acc As PDFUriAction = linkAnn.Action
                    frm2.TextBox_URL.Text = acc.URI
                    frm2.CheckBoxX_URI.Checked = True
                    frm2.CheckBoxX_Page.Enabled = False
                End If
                ' A GoTo action selects its page and disables the URL box. IndexOf returns -1 for
                ' a page not in Pages, which leaves the combo with no selection.
                If linkAnn.Action.Type = PDFActionType.GoTo Then
                    Dim acc As PDFGoToAction = linkAnn.Action
                    ' The selection is the zero-based index of the destination page in Pages.
                    frm2.ComboBoxEx_PageNo.SelectedIndex = newForm.PdfDocument1.Pages.IndexOf(acc.Destination.Page)
                    frm2.CheckBoxX_Page.Checked = True
                    frm2.TextBox_URL.Enabled = False
                End If
            End If
            frm2.Label_Color.Visible = False
            frm2.ColorPicker_Color.Visible = False
            frm2.Label_LineStart.Visible = False
            frm2.Button_LineStart.Visible = False
            frm2.Label_LineEnd.Visible = False
            frm2.Button_LineEnd.Visible = False
            frm2.Label_Opacity.Visible = False
            frm2.Button_Opacity.Visible = False
            frm2.TextBox_Opacity.Visible = False
            frm2.Label_Icon.Visible = False
            frm2.Button_Icon.Visible = False
            frm2.TextBox_Subject.Visible = False
            frm2.Label_Subject.Visible = False
            frm2.Label_FontName.Visible = False
            frm2.ComboBox_FontName.Visible = False
            frm2.ComboBox_FontSize.Visible = False
            frm2.ColorPicker_FontColor.Visible = False
            ' Panel_Link holds the URI and page controls that the OK path reads back.
            frm2.Panel_Link.Visible = True
            If frm2.ShowDialog() = DialogResult.OK Then
                newForm.reset_annotation = linkAnn
                newForm.reset_annotation_save = linkAnn.Clone()
                newForm.reset_Type = 4
                newForm.PdfPageView1.BeginContentUpdate()
                linkAnn.Contents = frm2.TextBox_Contents.Text
                linkAnn.Color = Common.convertColorToPDFRgbColor(frm2.ColorPicker_BorderColor.SelectedColor)
                ' Only a positive border width is applied; 0 or a negative value keeps the link's
                ' current width.
                If CDec(frm2.TextBox_BorderWidth.Text) > 0 Then
                    linkAnn.BorderWidth = CDec(frm2.TextBox_BorderWidth.Text)
                End If
                ' If both options are checked, the GoTo action is assigned last and wins. If
                ' neither is checked, the existing action is kept.
                If frm2.CheckBoxX_URI.Checked Then
                    ' The URL is trimmed of surrounding white space before a new PDFUriAction
                    ' replaces the current action.
                    linkAnn.Action = New PDFUriAction(frm2.TextBox_URL.Text.Trim())
                End If
                If frm2.CheckBoxX_Page.Checked Then

                    ' A new GoTo action with a fresh page destination is built on every OK while
                    ' the page option is checked, even when the target page is unchanged.
                    Dim accGoTo As New PDFGoToAction
                    accGoTo.Destination = New O2S.Components.PDFView4NET.PDFPageDestination
                    ' The combo index is used directly as the Pages index.
                    accGoTo.Destination.Page = newForm.PdfDocument1.Pages(frm2.ComboBoxEx_PageNo.SelectedIndex)
                    linkAnn.Action = accGoTo
                End If
                linkAnn.ModifiedDate = Now
                newForm.PdfPageView1.EndContentUpdate()
                Document_Change(True, newForm)
                Dim idxAnnot As Integer
                For idxAnnot = 0 To newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
                    If newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).ID = linkAnn.ID Then

                        ' The link dialog hides the subject, so the cached Subject is cleared.
                        newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Subject = ""
                        newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Contents = linkAnn.Contents
                        Exit For
                    End If
                Next
                If Not frmCommentList Is Nothing Then frmCommentList.ListViewEx_Annotation.Refresh()
                ' A link with no action is not broadcast at all, even when sync is on.
                If sync AndAlso Not linkAnn.Action Is Nothing Then
                    Dim message As String = ""
                    message = setMessageString(message, common.EncodeBase64(linkAnn.Author))
                    message = message + common.convertRECT2String(linkAnn.PDFRectangle)
                    ' The action type is followed by either the URI or the zero-based target page
                    ' index, depending on the type.
                    message = setMessageString(message, CStr(linkAnn.Action.Type))
                    If linkAnn.Action.Type = PDFActionType.Uri Then
                        Dim acc As PDFUriAction = linkAnn.Action
                        message = setMessageString(message, acc.URI)
                    End If
                    If linkAnn.Action.Type = PDFActionType.GoTo Then
                        Dim acc As PDFGoToAction = linkAnn.Action
                        message = setMessageString(message, CStr(newForm.PdfDocument1.Pages.IndexOf(acc.Destination.Page)))
                    End If
                    ' Border width, colour and Base64 contents follow the action fields, then the
                    ' usual file name, page and index.
                    message = setMessageString(message, CStr(linkAnn.BorderWidth))
                    message = setMessageString(message, common.ColorToHext(linkAnn.Color))
                    message = setMessageString(message, common.EncodeBase64(linkAnn.Contents))
                    message = message + newForm.PdfFileName + Chr(1)
                    message = message & newForm.PdfPageView1.PageNumber & Chr(1)
                    message = message + getIndexID(newForm, linkAnn.ID)
                    Call sendBroadcastMessage("annotation-link-modify", message)
                End If
            End If
        End If
        If annot.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.FileAttachment Then
            Dim fileattAnn As O2S.Components.PDFView4NET.Annotations.PDFFileAttachmentAnnotation = annot
            ' The author is replaced with the current user before the dialog opens, so this change
            ' stays on the annotation even if the dialog is cancelled.
            fileattAnn.Author = g_iesUserName
            ' The attachment branch uses a Form2 instance of its own, so frmForm1 is set again
            ' here.
            frm2.Dispose()
            frm2 = New Form2
            frm2.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.FileAttachment
            frm2.frmForm1 = Me
            frm2.TextBox_Subject.Text = fileattAnn.Subject
            frm2.TextBox_Contents.Text = fileattAnn.Contents
            frm2.Label_CreationDate.Text = fileattAnn.CreationDate
            frm2.Label_ModifiedDate.Text = fileattAnn.ModifiedDate
            frm2.TextBox_Author.Text = fileattAnn.Author
            frm2.ColorPicker_Color.SelectedColor = Common.convertPDFRgbColorToColor(fileattAnn.Color)
            ' Button_Icon2.Tag is seeded with the current icon, so pressing OK without choosing
            ' another icon writes the same one back.
            frm2.Button_Icon2.Tag = fileattAnn.Icon
            ' The four icons map in order to the ButtonItem_Icon2 images 0 to 3: Graph, PushPin,
            ' Paperclip, Tag.
            If fileattAnn.Icon = O2S.Components.PDFView4NET.Annotations.PDFFileAttachmentAnnotationIcon.Graph Then
                frm2.Button_Icon2.Image = frm2.ButtonItem_Icon2_0.Image
            End If
            If fileattAnn.Icon = O2S.Components.PDFView4NET.Annotations.PDFFileAttachmentAnnotationIcon.PushPin Then
                frm2.Button_Icon2.Image = frm2.ButtonItem_Icon2_1.Image
            End If
            If fileattAnn.Icon = O2S.Components.PDFView4NET.Annotations.PDFFileAttachmentAnnotationIcon.Paperclip Then
                frm2.Button_Icon2.Image = frm2.ButtonItem_Icon2_2.Image
            End If
            ' An icon outside these four leaves Button_Icon2 with whatever image the form starts
            ' with.
            If fileattAnn.Icon = O2S.Components.PDFView4NET.Annotations.PDFFileAttachmentAnnotationIcon.Tag Then
                frm2.Button_Icon2.Image = frm2.ButtonItem_Icon2_3.Image
            End If
            ' The file name and description are shown for editing. On OK, a changed name can point
            ' to another file, whose bytes then replace Data.
            frm2.TextBox_FileName.Text = fileattAnn.FileName
            frm2.TextBox_Description.Text = fileattAnn.Description
            frm2.Label_BorderColor.Visible = False
            frm2.ColorPicker_BorderColor.Visible = False
            frm2.Label_LineStart.Visible = False
            frm2.Button_LineStart.Visible = False
            frm2.Label_LineEnd.Visible = False
            frm2.Button_LineEnd.Visible = False
            frm2.Label_Opacity.Visible = False
            frm2.Button_Opacity.Visible = False
            frm2.TextBox_Opacity.Visible = False
            frm2.Button_Icon.Visible = False
            frm2.Label_BorderWidth.Visible = False
            frm2.TextBox_BorderWidth.Visible = False
            frm2.Button_BorderWidth.Visible = False
            ' Panel_FileAtt holds the file name and description fields. It and Button_Icon2 are
            ' made visible only in this branch.
            frm2.Panel_FileAtt.Visible = True
            frm2.Button_Icon2.Visible = True
            frm2.Button_Icon.Visible = False
            frm2.Label_FontName.Visible = False
            frm2.ComboBox_FontName.Visible = False
            frm2.ComboBox_FontSize.Visible = False
            frm2.ColorPicker_FontColor.Visible = False
            If frm2.ShowDialog() = DialogResult.OK Then
                newForm.reset_annotation = fileattAnn
                newForm.reset_annotation_save = fileattAnn.Clone()
                newForm.reset_Type = 4
                newForm.PdfPageView1.BeginContentUpdate()
                fileattAnn.Subject = frm2.TextBox_Subject.Text
                fileattAnn.Contents = frm2.TextBox_Contents.Text
                fileattAnn.Color = Common.convertColorToPDFRgbColor(frm2.ColorPicker_Color.SelectedColor)
                ' The icon button's Tag holds the chosen icon and is cast back to
                ' PDFFileAttachmentAnnotationIcon.
                fileattAnn.Icon = CType(frm2.Button_Icon2.Tag, O2S.Components.PDFView4NET.Annotations.PDFFileAttachmentAnnotationIcon)
                fileattAnn.Description = frm2.TextBox_Description.Text
                ' fname starts as the typed text and is then either prefixed with
                ' g_screencapturepath or kept as a full path to read from.
                Dim fname As String = frm2.TextBox_FileName.Text
                ' A bare file name is resolved in g_screencapturepath by plain concatenation, so
                ' "a.png" becomes g_screencapturepath & "a.png". A file from another folder is
                ' copied there, overwriting a file of the same name, while fname keeps the
                ' original path.
                If System.IO.Path.GetDirectoryName(fname).Length = 0 Then
                    fname = g_screencapturepath & fname
                Else
                    ' Full paths are compared case-insensitively, so a file already in
                    ' g_screencapturepath, typed with its full path, is not copied onto itself.
                    If Not String.Equals(System.IO.Path.GetFullPath(fname), System.IO.Path.GetFullPath(g_screencapturepath & System.IO.Path.GetFileName(fname)), StringComparison.OrdinalIgnoreCase) Then
                        System.IO.File.Copy(fname, g_screencapturepath & System.IO.Path.GetFileName(fname), True)
                    End If
                End If
                ' File data is replaced only if the file exists. Otherwise the previous Data stays
                ' attached, while FileName below is still updated.
                If (System.IO.File.Exists(fname)) Then

                    ' The file is opened read-only and shared for reading, so other readers can
                    ' keep it open at the same time.
                    Dim fs As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)
                    ' The buffer size comes from CInt(fs.Length), so a file of 2 GB or more raises
                    ' an OverflowException here.
                    Dim fileData As Byte() = New Byte(CInt(fs.Length) - 1) {}
                    fs.Read(fileData, 0, fileData.Length)
                    fs.Close()
                    fileattAnn.Data = fileData
                End If
                ' Only the file name, without its folder, is stored on the annotation.
                fileattAnn.FileName = System.IO.Path.GetFileName(fname)
                newForm.PdfPageView1.EndContentUpdate()
                Document_Change(True, newForm)
                Dim idxAnnot As Integer
                For idxAnnot = 0 To newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
                    If newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).ID = fileattAnn.ID Then

                        newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Subject = fileattAnn.Subject
                        newForm.all_annotation(newForm.PdfPageView1.PageNumber, idxAnnot).Contents = fileattAnn.Contents
                        Exit For
                    End If
                Next
                If Not frmCommentList Is Nothing Then frmCommentList.ListViewEx_Annotation.Refresh()
                If sync Then
                    Dim message As String = ""
                    message = setMessageString(message, common.EncodeBase64(fileattAnn.Author))
                    message = message + common.convertRECT2String(fileattAnn.PDFRectangle)
                    message = setMessageString(message, common.ColorToHext(fileattAnn.Color))
                    message = setMessageString(message, CStr(fileattAnn.Icon))
                    ' Opacity is sent although this dialog neither shows nor writes it.
                    message = setMessageString(message, CStr(fileattAnn.Opacity))
                    message = setMessageString(message, common.EncodeBase64(fileattAnn.Subject))
                    message = setMessageString(message, common.EncodeBase64(fileattAnn.Contents))
                    ' FileName already holds a bare name, so GetFileName leaves it unchanged
                    ' before encoding.
                    message = setMessageString(message, common.EncodeBase64(System.IO.Path.GetFileName(fileattAnn.FileName)))
                    message = setMessageString(message, common.EncodeBase64(fileattAnn.Description))
                    ' The attached file's bytes travel in the message after passing through
                    ' common.compressData.
                    message = setMessageString(message, common.compressData(fileattAnn.Data))
                    message = message + newForm.PdfFileName + Chr(1)
                    message = message & newForm.PdfPageView1.PageNumber & Chr(1)
                    message = message + getIndexID(newForm, fileattAnn.ID)
                    Call sendBroadcastMessage("annotation-fileattachment-modify", message)
                End If
            End If
        End If
        ' Every path that reaches this point disposes the dialog here.
        frm2.Dispose()
    End Sub
End Class
