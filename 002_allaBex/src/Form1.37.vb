' Clears the page shown in the active document form. It first empties that page's freehand brush
' strokes. It then deletes the PDF annotations of the listed types written by the current user,
' asking once whether to delete other authors' annotations too. After deleting, it recalculates
' the page and document annotation counts, updates bookmark icons for the page and, for a syncing
' admin viewer, broadcasts the clear. A call with a Nothing sender acts under the admin name,
' shows no prompt, and so removes only annotations whose author is that admin name.
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDFRender4NET
Imports O2S.Components.PDFView4NET.Annotations

Imports System.Text
Imports System.Resources

Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Rendering
Imports System.Drawing.Drawing2D
Imports WintabDN
Imports ZedGraph
Imports O2S.Components.PDFRender4NET.Print

Imports System.Drawing.Printing
Imports Xceed.Compression


Imports System.Web

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    ''' <summary>
    ''' Handles the delete-all button; it is also called directly with sender Nothing, which
    ''' switches the author name used for matching and turns off the confirmation prompt.
    ''' </summary>
    Private Sub ButtonItem_AllDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_AllDelete.Click


        Dim frmDoc As FormDocument = GetFormDocument()

        ' With no document form there is nothing to clear, so the handler returns without touching
        ' the button state.
        If frmDoc Is Nothing Then Exit Sub

        ' AndAlso short-circuits, so a missing per-page list or a missing entry for this page is
        ' skipped rather than dereferenced. The stroke, width and color lists are replaced
        ' together so they stay aligned by index. Invalidate repaints the view without the
        ' strokes.
        If frmDoc.page_Brush IsNot Nothing AndAlso frmDoc.page_Brush(frmDoc.PdfPageView1.PageNumber) IsNot Nothing AndAlso frmDoc.page_Brush(frmDoc.PdfPageView1.PageNumber).Count > 0 Then
            frmDoc.page_Brush(frmDoc.PdfPageView1.PageNumber) = New ArrayList()
            frmDoc.page_Brush_LineWidth(frmDoc.PdfPageView1.PageNumber) = New ArrayList()
            frmDoc.page_Brush_Color(frmDoc.PdfPageView1.PageNumber) = New ArrayList()
            frmDoc.PdfPageView1.Invalidate()
        End If

        ' This check comes after the stroke clear, so strokes are cleared even on a page with no
        ' annotations. Returning here also skips the count refresh, the broadcast and the button
        ' reset further down.
        If frmDoc.PdfDocument1.Pages(frmDoc.PdfPageView1.PageNumber).Annotations.Count = 0 Then Exit Sub

        Dim my_name As String = g_username

        ' check_only becomes True only when the user answers Yes, and then every later annotation
        ' of a listed type is deleted whatever its author. ok_all means the prompt has not been
        ' shown yet, so at most one dialog appears per click.
        Dim check_only = False
        Dim ok_all = True

        ' The page index is captured once and used for the removal, the count refresh, the
        ' bookmark scan and the broadcast.
        Dim findedPageNumber As Integer = frmDoc.PdfPageView1.PageNumber
        ' For the Nothing-sender call, ok_all starts False. No prompt can appear, check_only stays
        ' False, and only annotations authored by the admin name are collected.
        If sender Is Nothing Then ' Admin user
            my_name = g_adminname
            ok_all = False
        End If

        ' Annotations are collected first and removed after the loop, because removing inside an
        ' index-based loop would shift later indexes and skip items.
        Dim delList As New ArrayList

        ' Each branch repeats one pattern for a specific annotation type. Annotations of any type
        ' not tested below are never collected and stay on the page.
        For i = 0 To frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations.Count - 1

            If frmDoc.PdfDocument1.Pages(frmDoc.PdfPageView1.PageNumber).Annotations(i).Type = PDFAnnotationType.PDFEllipseAnnotation Then

                ' The item is cast to its concrete type only to read Author. The element added to
                ' delList is the same collection item, fetched again by index.
                Dim temp_anot As PDFEllipseAnnotation = frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations.Item(i)

                ' The first annotation by another author opens the prompt. Cancel returns before
                ' anything is removed, although the brush strokes were already cleared. Yes sets
                ' check_only. No leaves only the user's own annotations selected.
                If temp_anot.Author <> my_name Then
                    If ok_all Then
                        ok_all = False
                        Dim res = MsgBox(My.Resources.MSG_CONF_DELALL, MsgBoxStyle.YesNoCancel, oTitle)
                        If res = MsgBoxResult.Cancel Then
                            Exit Sub
                        ElseIf res = MsgBoxResult.Yes Then
                            check_only = True
                        End If
                    End If
                End If

                ' Example: annotations A (own), B (other), C (other). A is added without a prompt,
                ' and the prompt appears at B. Yes adds B and C, while No leaves only A in
                ' delList.
                If check_only Or temp_anot.Author = my_name Then
                    delList.Add(frmDoc.PdfDocument1.Pages(frmDoc.PdfPageView1.PageNumber).Annotations(i))
                End If

            ElseIf frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations(i).Type = PDFAnnotationType.PDFFreeTextAnnotation Then
                Dim temp_anot As PDFFreeTextAnnotation = frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations(i)
                If temp_anot.Author <> my_name Then
                    If ok_all Then
                        ok_all = False
                        Dim res = MsgBox(My.Resources.MSG_CONF_DELALL, MsgBoxStyle.YesNoCancel, oTitle)
                        If res = MsgBoxResult.Cancel Then
                            Exit Sub
                        ElseIf res = MsgBoxResult.Yes Then
                            check_only = True
                        End If
                    End If
                End If

                If check_only Or temp_anot.Author = my_name Then
                    delList.Add(frmDoc.PdfDocument1.Pages(frmDoc.PdfPageView1.PageNumber).Annotations(i))
                End If

            ElseIf frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations(i).Type = PDFAnnotationType.PDFHighlightAnnotation Then
                Dim temp_anot As PDFHighlightAnnotation = frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations.Item(i)
                If temp_anot.Author <> my_name Then
                    If ok_all Then
                        ok_all = False
                        Dim res = MsgBox(My.Resources.MSG_CONF_DELALL, MsgBoxStyle.YesNoCancel, oTitle)
                        If res = MsgBoxResult.Cancel Then
                            Exit Sub
                        ElseIf res = MsgBoxResult.Yes Then
                            check_only = True
                        End If
                    End If
                End If

                If check_only Or temp_anot.Author = my_name Then
                    delList.Add(frmDoc.PdfDocument1.Pages(frmDoc.PdfPageView1.PageNumber).Annotations(i))
                End If

            ElseIf frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations(i).Type = PDFAnnotationType.PDFInkAnnotation Then

                Dim temp_anot As PDFInkAnnotation = frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations.Item(i)
                If temp_anot.Author <> my_name Then
                    If ok_all Then
                        ok_all = False
                        Dim res = MsgBox(My.Resources.MSG_CONF_DELALL, MsgBoxStyle.YesNoCancel, oTitle)
                        If res = MsgBoxResult.Cancel Then
                            Exit Sub
                        ElseIf res = MsgBoxResult.Yes Then
                            check_only = True
                        End If
                    End If
                End If

                If check_only Or temp_anot.Author = my_name Then
                    delList.Add(frmDoc.PdfDocument1.Pages(frmDoc.PdfPageView1.PageNumber).Annotations(i))
                End If

            ElseIf frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations(i).Type = PDFAnnotationType.PDFLineAnnotation Then
                Dim temp_anot As PDFLineAnnotation = frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations.Item(i)

                If temp_anot.Author <> my_name Then

                    If ok_all Then
                        ok_all = False
                        Dim res = MsgBox(My.Resources.MSG_CONF_DELALL, MsgBoxStyle.YesNoCancel, oTitle)
                        If res = MsgBoxResult.Cancel Then
                            Exit Sub
                        ElseIf res = MsgBoxResult.Yes Then
                            check_only = True
                        End If
                    End If
                End If

                If check_only Or temp_anot.Author = my_name Then
                    delList.Add(frmDoc.PdfDocument1.Pages(frmDoc.PdfPageView1.PageNumber).Annotations(i))
                End If

            ElseIf frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations(i).Type = PDFAnnotationType.PDFLinkAnnotation Then
                Dim temp_anot As PDFLinkAnnotation = frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations(i)

                ' A link with an empty author does not raise the prompt. Such a link is still
                ' collected if check_only was already set by an earlier Yes, or if its author
                ' equals my_name.
                If Not temp_anot.Author = "" And Not temp_anot.Author = my_name Then

                    If ok_all Then
                        ok_all = False
                        Dim res = MsgBox(My.Resources.MSG_CONF_DELALL, MsgBoxStyle.YesNoCancel, oTitle)
                        If res = MsgBoxResult.Cancel Then
                            Exit Sub
                        ElseIf res = MsgBoxResult.Yes Then
                            check_only = True
                        End If
                    End If
                End If

                If check_only Or temp_anot.Author = my_name Then

                    delList.Add(frmDoc.PdfDocument1.Pages(frmDoc.PdfPageView1.PageNumber).Annotations(i))
                End If

            ElseIf frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations(i).Type = PDFAnnotationType.PDFRectangleAnnotation Then
                ' Rectangle annotations follow the same prompt-once rule as the shapes above.
                Dim temp_anot As PDFRectangleAnnotation = frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations.Item(i)

                If temp_anot.Author <> my_name Then

                    If ok_all Then
                        ok_all = False
                        Dim res = MsgBox(My.Resources.MSG_CONF_DELALL, MsgBoxStyle.YesNoCancel, oTitle)
                        If res = MsgBoxResult.Cancel Then
                            Exit Sub
                        ElseIf res = MsgBoxResult.Yes Then
                            check_only = True
                        End If
                    End If
                End If

                If check_only Or temp_anot.Author = my_name Then
                    delList.Add(frmDoc.PdfDocument1.Pages(frmDoc.PdfPageView1.PageNumber).Annotations(i))
                End If

            ElseIf frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations(i).Type = PDFAnnotationType.PDFSquigglyAnnotation Then
                Dim temp_anot As PDFSquigglyAnnotation = frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations.Item(i)

                If temp_anot.Author <> my_name Then

                    If ok_all Then
                        ok_all = False
                        Dim res = MsgBox(My.Resources.MSG_CONF_DELALL, MsgBoxStyle.YesNoCancel, oTitle)
                        If res = MsgBoxResult.Cancel Then
                            Exit Sub
                        ElseIf res = MsgBoxResult.Yes Then
                            check_only = True
                        End If
                    End If
                End If

                If check_only Or temp_anot.Author = my_name Then
                    delList.Add(frmDoc.PdfDocument1.Pages(frmDoc.PdfPageView1.PageNumber).Annotations(i))
                End If

            ElseIf frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations(i).Type = PDFAnnotationType.PDFStampAnnotation Then
                ' Stamps are matched by Author like the others. A stamp by another author can
                ' raise the prompt if it is the first foreign annotation met.
                Dim temp_anot As PDFStampAnnotation = frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations.Item(i)

                If temp_anot.Author <> my_name Then

                    If ok_all Then
                        ok_all = False
                        Dim res = MsgBox(My.Resources.MSG_CONF_DELALL, MsgBoxStyle.YesNoCancel, oTitle)
                        If res = MsgBoxResult.Cancel Then
                            Exit Sub
                        ElseIf res = MsgBoxResult.Yes Then
                            check_only = True
                        End If
                    End If
                End If

                If check_only Or temp_anot.Author = my_name Then
                    delList.Add(frmDoc.PdfDocument1.Pages(frmDoc.PdfPageView1.PageNumber).Annotations(i))
                End If

            ElseIf frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations(i).Type = PDFAnnotationType.PDFStrikeOutAnnotation Then

                Dim temp_anot As PDFStrikeOutAnnotation = frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations.Item(i)

                If temp_anot.Author <> my_name Then
                    If ok_all Then
                        ok_all = False
                        Dim res = MsgBox(My.Resources.MSG_CONF_DELALL, MsgBoxStyle.YesNoCancel, oTitle)
                        If res = MsgBoxResult.Cancel Then
                            Exit Sub
                        ElseIf res = MsgBoxResult.Yes Then
                            check_only = True
                        End If
                    End If
                End If

                If check_only Or temp_anot.Author = my_name Then
                    delList.Add(frmDoc.PdfDocument1.Pages(frmDoc.PdfPageView1.PageNumber).Annotations(i))
                End If

            ElseIf frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations(i).Type = PDFAnnotationType.PDFTextAnnotation Then
                ' Text (note) annotations follow the same author rule.
                Dim temp_anot As PDFTextAnnotation = frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations.Item(i)

                If temp_anot.Author <> my_name Then

                    If ok_all Then
                        ok_all = False
                        Dim res = MsgBox(My.Resources.MSG_CONF_DELALL, MsgBoxStyle.YesNoCancel, oTitle)
                        If res = MsgBoxResult.Cancel Then
                            Exit Sub
                        ElseIf res = MsgBoxResult.Yes Then
                            check_only = True
                        End If
                    End If
                End If

                If check_only Or temp_anot.Author = my_name Then
                    delList.Add(frmDoc.PdfDocument1.Pages(frmDoc.PdfPageView1.PageNumber).Annotations(i))
                End If

            ElseIf frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations(i).Type = PDFAnnotationType.PDFUnderlineAnnotation Then

                Dim temp_anot As PDFUnderlineAnnotation = frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations.Item(i)

                If temp_anot.Author <> my_name Then
                    If ok_all Then
                        ok_all = False
                        Dim res = MsgBox(My.Resources.MSG_CONF_DELALL, MsgBoxStyle.YesNoCancel, oTitle)
                        If res = MsgBoxResult.Cancel Then
                            Exit Sub
                        ElseIf res = MsgBoxResult.Yes Then
                            check_only = True
                        End If
                    End If
                End If

                If check_only Or temp_anot.Author = my_name Then
                    delList.Add(frmDoc.PdfDocument1.Pages(frmDoc.PdfPageView1.PageNumber).Annotations(i))
                End If

            ElseIf frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations(i).Type = PDFAnnotationType.PDFFileAttachmentAnnotation Then

                ' File attachment annotations are the last type handled. Its collected item is
                ' removed together with the rest after the loop.
                Dim temp_anot As PDFFileAttachmentAnnotation = frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations.Item(i)

                If temp_anot.Author <> my_name Then
                    If ok_all Then
                        ok_all = False
                        Dim res = MsgBox(My.Resources.MSG_CONF_DELALL, MsgBoxStyle.YesNoCancel, oTitle)
                        If res = MsgBoxResult.Cancel Then
                            Exit Sub
                        ElseIf res = MsgBoxResult.Yes Then
                            check_only = True
                        End If
                    End If
                End If

                If check_only Or temp_anot.Author = my_name Then
                    delList.Add(frmDoc.PdfDocument1.Pages(frmDoc.PdfPageView1.PageNumber).Annotations(i))
                End If

            End If

        Next


        If delList.Count > 0 Then
            ' The loop walks delList from the last collected item back to the first, so items are
            ' removed from the highest original index down.
            For i = delList.Count - 1 To 0 Step -1
                ' removeIndexID receives the annotation's ID before the annotation leaves the page
                ' collection, while the object still belongs to the page.
                removeIndexID(frmDoc, CType(delList(i), PDFAnnotation).ID)
                frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations.Remove(delList(i))
            Next
        End If

        ' Document_Change is called with True whenever this point is reached, even if delList was
        ' empty and only brush strokes were cleared.
        Document_Change(True, frmDoc)

        ' The page's previous count is read before save_AnnotationInfo recalculates it, so the
        ' difference can be applied to the running total. For example, an old count of 5 and a new
        ' count of 2 lower all_annotation_total by 3.
        Dim old_cnt = frmDoc.all_annotation_cnt(findedPageNumber)

        save_AnnotationInfo(findedPageNumber, frmDoc)
        frmDoc.all_annotation_total += frmDoc.all_annotation_cnt(findedPageNumber) - old_cnt

        ' Every bookmark that points at this page gets its tree icon recomputed from the number of
        ' annotations left on the page. Bookmarks for other pages are left unchanged.
        For i = 0 To frmDoc.bookmark_count - 1
            If frmDoc.bookmark_info(i).page = findedPageNumber Then
                frmDoc.setTreeIcon(frmDoc.bookmark_info(i).node, frmDoc.PdfDocument1.Pages(findedPageNumber).Annotations.Count, i)
            End If
        Next

        LabelItem_Status.Text = My.Resources.STATUS_CLEAR

        ' Base64 output contains no commas, so a user name with commas cannot break the
        ' comma-separated payload built below.
        Dim encode_username = System.Convert.ToBase64String(Encoding.UTF8.GetBytes(g_username))

        ' And does not short-circuit, but both operands are simple flags. The message is sent only
        ' when this viewer is the admin and the sync button is checked, carrying the encoded user
        ' name, page index and file name.
        If viewer_admin And (ButtonItem_Sync.Checked) Then
            Me.sendBroadcastMessage("control-allclear", encode_username & "," & findedPageNumber & "," & frmDoc.PdfFileName)
        End If

        ' The button is unchecked and disabled after a completed clear. The early returns above
        ' leave its state unchanged.
        ButtonItem_AllDelete.Checked = False
        ButtonItem_AllDelete.Enabled = False

    End Sub


End Class
