' Handles three toolbar actions of the main form and provides a reverse lookup over a document
' form's annotation index table. Each handler first gets the active document form through
' GetFormDocument and does nothing more if there is none. The color picker updates the stored
' default colors and the tool icons, then applies the color to the active page view. The two
' lookup helpers search the ha_annotation_indexid table by value.
Imports O2S.Components.PDF4NET.Graphics
Imports O2S.Components.PDFView4NET.Annotations
Imports System.Runtime.InteropServices
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.Graphics.Shapes
Imports O2S.Components.PDFView4NET.Interactive
Imports O2S.Components.PDFRender4NET.GDI
Imports O2S.Components.PDFRender4NET
Imports O2S.Components.PDF4NET.IO
Imports DevComponents.DotNetBar
Imports System.Data.OleDb
Imports System.Drawing.Imaging
Imports DevComponents.AdvTree

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

#If False Then
    Public Declare Sub GetCursorPos Lib "User32" (ByRef lpPoint As POINTAPI)
#End If

    Private Sub Panel_LineColor_Click(sender As Object, e As EventArgs) Handles Panel_LineColor.Click
        Dim pos As POINTAPI
        GetCursorPos(pos)
        Using colorPopup As New FormColorPicker()
        colorPopup.Top = Me.MetroShell1.Height + 10
        ' Centers the popup horizontally on the cursor; for example, with the cursor x at 500 and
        ' a popup width of 200, Left becomes 400.
        colorPopup.Left = CInt(pos.x - colorPopup.Width / 2)
        colorPopup.pnl = Panel_LineColor
        colorPopup.Text = My.Resources.COLORPICKER_LINE_TITLE
        If colorPopup.ShowDialog(Me) = _
          Windows.Forms.DialogResult.OK Then
            ' Stores the chosen color as six uppercase hex digits, so R=255, G=128, B=0 becomes
            ' "FF8000". The ellipse, rectangle and free-line defaults then share this value.
            Me.g_Default_Line_Color = String.Format("{0:X2}{1:X2}{2:X2}", Panel_LineColor.Style.BackColor1.Color.R, Panel_LineColor.Style.BackColor1.Color.G, Panel_LineColor.Style.BackColor1.Color.B)
            Me.g_Default_Ellipse_Color = Me.g_Default_Line_Color
            Me.g_Default_Rectangle_Color = Me.g_Default_Line_Color
            Me.g_Default_FreeLine_Color = Me.g_Default_Line_Color
            ' UI changed
            Dim linewidth As Single = 1
            ' The icon stroke is 1 unless dpiSaclae is exactly 1.5, in which case the stroke
            ' becomes 1.5.
            If Me.dpiSaclae = 1.5 Then linewidth = Me.dpiSaclae
            Me.ButtonItem_Rectangle.Image = createIconRectangle(Panel_LineColor.Style.BackColor1.Color, linewidth)
            Me.ButtonItem_Ellipse.Image = createIconEllipse(Panel_LineColor.Style.BackColor1.Color, linewidth)
            Me.ButtonItem_Line.Image = createIconLine(Panel_LineColor.Style.BackColor1.Color, linewidth)
            Me.ButtonItem_ArrowLine.Image = createIconArrowLine(Panel_LineColor.Style.BackColor1.Color, linewidth)
        End If
        End Using
        ' This runs whether or not the dialog returned OK, so the view always takes the panel's
        ' current color.
        Dim newForm As FormDocument = GetFormDocument()
        If newForm Is Nothing Then
            Return
        End If
        ' update current value of tool bar
        newForm.PdfPageView1.DefaultEllipseAnnotationBorderColor = Panel_LineColor.Style.BackColor1.Color
        newForm.PdfPageView1.DefaultRectangleAnnotationBorderColor = Panel_LineColor.Style.BackColor1.Color
        newForm.PdfPageView1.DefaultInkAnnotationColor = Panel_LineColor.Style.BackColor1.Color
    End Sub

    Private Sub ButtonItem_Stamp_Click(sender As Object, e As EventArgs) Handles ButtonItem_Stamp.Click
        Dim newForm = GetFormDocument()
        If newForm Is Nothing Then
            Return
        End If
        resetButtonItem()
        Me.ButtonItem_Stamp.Checked = True
        ' Offsets the list selection by 14, so the first stamp entry gives mode 14.
        g_stampmode = Me.ButtonItem_Stamp_List.SelectedIndex + 14
        newForm.PdfPageView1.WorkMode = UserInteractiveWorkMode.StampAnnotation
        newForm.PdfPageView1.Cursor = New System.Windows.Forms.Cursor(My.Resources.Icon4.Handle)
        newForm.PdfPageView1.Focus()
        Me.LabelItem_Status.Text = My.Resources.STATUS_WORKSTAMP
    End Sub

    Private Sub ButtonItem_Delete_Click(sender As Object, e As EventArgs) Handles ButtonItem_Delete.Click
        Dim newForm = GetFormDocument()
        If newForm Is Nothing Then
            Return
        End If

        'delete annotation object
        Dim size As Integer = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Count
        ' Deletion and the document-changed flag are skipped when the current page has no
        ' annotations.
        If size = 0 Then
            Return
        End If
        delete_Annotation_Object(newForm)

        Document_Change(True, newForm)

        newForm.PdfPageView1.Focus()
        Me.LabelItem_Status.Text = My.Resources.STATUS_CLEAR
        Me.ButtonItem_Delete.Checked = False


    End Sub

    Function removeIndexID(newForm As FormDocument, val As String) As String
        Dim indexID As String = ""

        ' Only the first key whose value matches is handled; an empty string means no key matched.
        For Each colKey As String In newForm.ha_annotation_indexid.Keys
            If CStr(newForm.ha_annotation_indexid(colKey)) = val Then
                indexID = colKey
                newForm.ha_annotation_indexid.Remove(indexID)
                ' Leaving the loop right after Remove stops it from enumerating the table again
                ' after it has been changed.
                Exit For
            End If
        Next
        Return indexID
    End Function

    ''' <summary>
    ''' Does the same search as removeIndexID but leaves the table unchanged.
    ''' </summary>
    Function getIndexID(newForm As FormDocument, val As String) As String
        Dim indexID As String = ""

        For Each colKey As String In newForm.ha_annotation_indexid.Keys
            If CStr(newForm.ha_annotation_indexid(colKey)) = val Then
                Return colKey
            End If
        Next
        Return indexID
    End Function

End Class
