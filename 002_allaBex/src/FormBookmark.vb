' Shows the open PDF's bookmark tree beside Form1's document view. On load it records each
' bookmark node into the FormDocument's bookmark_info table: the zero-based page the node targets,
' its title, the node itself and a count of annotations on that page. The walk covers three levels
' of the tree, numbers nodes depth first, and ends by storing the total in bookmark_count. Picking
' a bookmark shows its title in Form1's status bar, loads the notes for the current page and
' closes the window. Closing unhooks the view and clears the check on Form1's bookmark button.
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Annotations

Public Class FormBookmark

    Public frmForm1 As Form1
    Private selected_bookmark_node As TreeNode

    Public Sub New()

        Call setLocale()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Clearing PageView and Document detaches the bookmark view from Form1's objects. Unchecking
    ''' the button keeps Form1's toolbar in step however the window is closed, including the Close
    ''' in AfterSelect.
    ''' </summary>
    Private Sub FormBookmark_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        PdfBookmarksView1.PageView = Nothing
        PdfBookmarksView1.Document = Nothing
        frmForm1.ButtonItem_Bookmark.Checked = False
    End Sub

    Private Sub FormBookmark_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PdfBookmarksView1.Document = frmForm1.getPDFDocument()
        PdfBookmarksView1.PageView = frmForm1.GetFormDocument().PdfPageView1

        Dim oFORM As FormDocument = frmForm1.GetFormDocument()
        If oFORM Is Nothing Then
            Exit Sub
        End If
        ' i_bookmark is the running index into bookmark_info, shared by all three levels, so
        ' entries are in depth-first order. Example: top A with children A1 (which has child A1a)
        ' and A2, then top B, gives A=0, A1=1, A1a=2, A2=3, B=4 and a final bookmark_count of 5.
        ' Nodes below the third level get no entry.
        Dim i_bookmark As Integer = 0

        For Each mainMenuItem As TreeNode In PdfBookmarksView1.Nodes
            ' A top-level node whose Tag is not a PDFBookmark with a go-to action keeps page -1 and
            ' a link count of zero. The lower levels use DirectCast, which throws for any other type.
            Dim pdfBookmark As PDFBookmark = TryCast(mainMenuItem.Tag, PDFBookmark)
            Dim goToAction As Actions.PDFGoToAction = If(pdfBookmark Is Nothing, Nothing, TryCast(pdfBookmark.Action, Actions.PDFGoToAction))
            Dim destination As PDFPageDestination = If(goToAction Is Nothing, Nothing, goToAction.Destination)
            Dim i As Integer = 0
            ' Page starts at -1 and becomes the index of the first document page equal to the
            ' destination page. The title is written only on a match, so an unmatched entry keeps
            ' whatever title it held before.
            oFORM.bookmark_info(i_bookmark).page = -1
            For i = 0 To frmForm1.getPDFDocument.Pages.Count - 1
                If ((Not (destination) Is Nothing) AndAlso (Not destination.Page Is Nothing) AndAlso destination.Page.Equals(frmForm1.getPDFDocument.Pages(i))) Then
                    oFORM.bookmark_info(i_bookmark).page = i
                    oFORM.bookmark_info(i_bookmark).title = pdfBookmark.Title
                    Exit For
                End If
            Next

            Dim i_ANNO As Integer = 0
            Dim i_LINK_ANNO As Integer = 0
            Dim linkAnnotation As Annotations.PDFLinkAnnotation
            ' With no destination, or no destination page, the upper bound is -1, so the loop body
            ' never runs and the count stays zero.
            For i_ANNO = 0 To If(destination Is Nothing OrElse destination.Page Is Nothing, -1, destination.Page.Annotations.Count - 1)
                ' Every annotation on the target page is counted, of any type, except a link whose
                ' Author is empty while the document has a security manager that forbids
                ' modification. Example: a text note, a link with an empty Author and a link by
                ' "A" count 2 under that restriction and 3 without it.
                If destination.Page.Annotations(i_ANNO).Type = Annotations.PDFAnnotationType.Link Then
                    linkAnnotation = DirectCast(destination.Page.Annotations(i_ANNO), PDFLinkAnnotation)
                    If Not frmForm1.getPDFDocument().SecurityManager Is Nothing Then
                        If Not frmForm1.getPDFDocument().SecurityManager.AllowModifyDocument Then
                            If linkAnnotation.Author = "" Then
                                Continue For
                            End If
                        End If
                    End If
                End If
                i_LINK_ANNO = i_LINK_ANNO + 1
            Next i_ANNO
            ' setTreeIcon receives the node, the count and this entry's index before the index
            ' advances.
            oFORM.setTreeIcon(mainMenuItem, i_LINK_ANNO, i_bookmark)
            oFORM.bookmark_info(i_bookmark).node = mainMenuItem
            i_bookmark = i_bookmark + 1
            If mainMenuItem.Nodes.Count > 0 Then

                For Each subMenuItem As TreeNode In mainMenuItem.Nodes
                    ' The second level repeats the top level's page lookup, annotation count and
                    ' entry write for each child, advancing the same index.
                    Dim pdfBookmark2 As PDFBookmark = DirectCast(subMenuItem.Tag, PDFBookmark)
                    Dim goToAction2 As Actions.PDFGoToAction = DirectCast(pdfBookmark2.Action, Actions.PDFGoToAction)
                    Dim destination2 As PDFPageDestination = goToAction2.Destination
                    Dim j As Integer = 0
                    oFORM.bookmark_info(i_bookmark).page = -1
                    For j = 0 To frmForm1.getPDFDocument.Pages.Count - 1
                        If destination2.Page.Equals(frmForm1.getPDFDocument.Pages(j)) Then
                            oFORM.bookmark_info(i_bookmark).page = j
                            oFORM.bookmark_info(i_bookmark).title = pdfBookmark2.Title
                            Exit For
                        End If
                    Next

                    Dim i_ANNO2 As Integer = 0
                    Dim i_LINK_ANNO2 As Integer = 0
                    Dim linkAnnotation2 As Annotations.PDFLinkAnnotation
                    For i_ANNO2 = 0 To destination2.Page.Annotations.Count - 1
                        If destination2.Page.Annotations(i_ANNO2).Type = Annotations.PDFAnnotationType.Link Then
                            linkAnnotation2 = DirectCast(destination2.Page.Annotations(i_ANNO2), PDFLinkAnnotation)
                            If Not frmForm1.getPDFDocument().SecurityManager Is Nothing Then
                                If Not frmForm1.getPDFDocument().SecurityManager.AllowModifyDocument Then
                                    If linkAnnotation2.Author = "" Then
                                        Continue For
                                    End If
                                End If
                            End If
                        End If
                        i_LINK_ANNO2 = i_LINK_ANNO2 + 1
                    Next i_ANNO2
                    oFORM.setTreeIcon(subMenuItem, i_LINK_ANNO2, i_bookmark)
                    oFORM.bookmark_info(i_bookmark).node = subMenuItem
                    i_bookmark = i_bookmark + 1

                    If subMenuItem.Nodes.Count > 0 Then

                        For Each subMenuItem2 As TreeNode In subMenuItem.Nodes
                            ' The third level repeats the same steps, and children of these nodes
                            ' are not visited.
                            Dim pdfBookmark3 As PDFBookmark = DirectCast(subMenuItem2.Tag, PDFBookmark)
                            Dim goToAction3 As Actions.PDFGoToAction = DirectCast(pdfBookmark3.Action, Actions.PDFGoToAction)
                            Dim destination3 As PDFPageDestination = goToAction3.Destination
                            Dim k As Integer = 0
                            oFORM.bookmark_info(i_bookmark).page = -1
                            For k = 0 To frmForm1.getPDFDocument.Pages.Count - 1
                                If destination3.Page.Equals(frmForm1.getPDFDocument.Pages(k)) Then
                                    oFORM.bookmark_info(i_bookmark).page = k
                                    oFORM.bookmark_info(i_bookmark).title = pdfBookmark3.Title
                                    Exit For
                                End If
                            Next

                            Dim i_ANNO3 As Integer = 0
                            Dim i_LINK_ANNO3 As Integer = 0
                            Dim linkAnnotation3 As Annotations.PDFLinkAnnotation
                            For i_ANNO3 = 0 To destination3.Page.Annotations.Count - 1
                                If destination3.Page.Annotations(i_ANNO3).Type = Annotations.PDFAnnotationType.Link Then
                                    linkAnnotation3 = DirectCast(destination3.Page.Annotations(i_ANNO3), PDFLinkAnnotation)
                                    If Not frmForm1.getPDFDocument().SecurityManager Is Nothing Then
                                        If Not frmForm1.getPDFDocument().SecurityManager.AllowModifyDocument Then
                                            If linkAnnotation3.Author = "" Then
                                                Continue For
                                            End If
                                        End If
                                    End If
                                End If
                                i_LINK_ANNO3 = i_LINK_ANNO3 + 1
                            Next i_ANNO3
                            oFORM.setTreeIcon(subMenuItem2, i_LINK_ANNO3, i_bookmark)
                            oFORM.bookmark_info(i_bookmark).node = subMenuItem2
                            i_bookmark = i_bookmark + 1
                        Next
                    End If
                Next
            End If
        Next
        ' bookmark_count equals the number of entries written, one per node visited.
        oFORM.bookmark_count = i_bookmark
    End Sub

    ''' <summary>
    ''' Shows the selected bookmark's title when there is one. It then loads notes_text for the page
    ''' number the page view now holds into the rich text box and scrolls that page into view.
    ''' Closing here also fires FormClosed.
    ''' </summary>
    Private Sub PdfBookmarksView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles PdfBookmarksView1.AfterSelect
        If Not PdfBookmarksView1.SelectedBookmark Is Nothing Then
            frmForm1.MetroStatusBar1.Text = PdfBookmarksView1.SelectedBookmark.Title
        End If

        frmForm1.GetFormDocument().RichTextBox1.Text = frmForm1.GetFormDocument().notes_text(frmForm1.GetFormDocument().PdfPageView1.PageNumber)
        frmForm1.GetFormDocument().PdfPageView1.EnsurePageVisible(frmForm1.GetFormDocument().PdfPageView1.PageNumber)
        Me.Close()
    End Sub
End Class
