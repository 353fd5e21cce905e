' Fits the main MDI window to the screen orientation, switches the annotation toolbar between a
' full, a reduced and a minimal tool set, closes the form from the menu, and checks a remote
' version file for a newer build. DetectScreenRotation sizes the form to the primary screen and
' retunes the MetroShell1 tab strip. It then sizes each open FormDocument or FormMinutes child to
' the space left between MetroShell1 and MetroStatusBar1. The toolbar routines only change Visible
' flags and positions, so each mode builds on what earlier calls left set.
Imports System.IO
Imports DevComponents.DotNetBar.Metro
Imports allaBex.cs
Imports System.Xml
Imports System.Net
Imports Xceed.Zip
Imports Xceed.FileSystem
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFRender4NET
Imports System.Runtime.InteropServices
Imports System.Net.Mail
Imports System.Web

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    '监听屏幕旋转事件
    Public Sub DetectScreenRotation(sender As Object, e As System.EventArgs)
        '获取窗体的主屏幕尺寸。
        Dim screenHeight As Integer = Screen.GetBounds(Screen.PrimaryScreen.Bounds).Height
        Dim screenWidth As Integer = Screen.GetBounds(Screen.PrimaryScreen.Bounds).Width
        ' A square screen counts as landscape, because portrait needs height strictly greater than
        ' width. In both branches the form takes the primary screen's full width and height.
        If screenHeight > screenWidth Then
            '如果屏幕旋转成竖屏，高度大于宽度则执行竖屏布局。
            Me.Width = screenWidth
            Me.Height = screenHeight
            ' Portrait collapses the two spacer labels to zero width and uses a 9-point tab font
            ' to fit the narrower width. Landscape restores widths of 20 and a 12-point font.
            LabelItem1.Width = 0
            LabelItem2.Width = 0
            Me.MetroShell1.TabStripFont = New Font("Segoe UI", 9, FontStyle.Bold)
            ' RecalcLayout runs before the children are sized, so MetroShell1.Height already
            ' reflects the new font when it is subtracted below.
            MetroShell1.RecalcLayout()
            Dim childForm As Form
            For Each childForm In Me.MdiChildren
                ' Children are matched by their Name string and then cast. Any other MDI child
                ' keeps its current size.
                If childForm.Name = "FormDocument" Then
                    Dim FormDoc2 As FormDocument
                    FormDoc2 = childForm
                    FormDoc2.Width = Me.ClientSize.Width - 6
                    If dpiSaclae = 1.5 Then
                        ' Height is the client area minus the shell and status bar, less a margin
                        ' of 12 when dpiSaclae is 1.5 and 2 otherwise. For example, client height
                        ' 1000, shell 120 and status bar 30 give 848, or 838 at 1.5.
                        FormDoc2.Height = Me.ClientSize.Height - MetroShell1.Height - MetroStatusBar1.Height - 12
                    Else
                        FormDoc2.Height = Me.ClientSize.Height - MetroShell1.Height - MetroStatusBar1.Height - 2
                    End If
                ElseIf childForm.Name = "FormMinutes" Then
                    Dim FormDoc As FormMinutes
                    FormDoc = childForm
                    FormDoc.Width = Me.ClientSize.Width - 6
                    If dpiSaclae = 1.5 Then
                        FormDoc.Height = Me.ClientSize.Height - MetroShell1.Height - MetroStatusBar1.Height - 12
                    Else
                        FormDoc.Height = Me.ClientSize.Height - MetroShell1.Height - MetroStatusBar1.Height - 2
                    End If
                End If
            Next
        Else
            '横屏布局
            Me.Width = screenWidth
            Me.Height = screenHeight
            Me.MetroShell1.TabStripFont = New Font("Segoe UI", 12, FontStyle.Bold)
            LabelItem1.Width = 20
            LabelItem2.Width = 20
            MetroShell1.RecalcLayout()
            Dim childForm As Form
            For Each childForm In Me.MdiChildren
                If childForm.Name = "FormDocument" Then
                    Dim FormDoc2 As FormDocument
                    FormDoc2 = childForm
                    FormDoc2.Width = Me.ClientSize.Width - 6
                    If dpiSaclae = 1.5 Then
                        FormDoc2.Height = Me.ClientSize.Height - MetroShell1.Height - MetroStatusBar1.Height - 12
                    Else
                        FormDoc2.Height = Me.ClientSize.Height - MetroShell1.Height - MetroStatusBar1.Height - 2
                    End If
                ElseIf childForm.Name = "FormMinutes" Then
                    Dim FormDoc As FormMinutes
                    FormDoc = childForm
                    FormDoc.Width = Me.ClientSize.Width - 6
                    If dpiSaclae = 1.5 Then
                        FormDoc.Height = Me.ClientSize.Height - MetroShell1.Height - MetroStatusBar1.Height - 12
                    Else
                        FormDoc.Height = Me.ClientSize.Height - MetroShell1.Height - MetroStatusBar1.Height - 2
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Shows the full annotation tool set. Panel_TextColor, ButtonItem_PaintTool,
    ''' ButtonItem_Layout1, ButtonItem_CommentList and ButtonItem_QuickSave are not touched, so they
    ''' keep whatever visibility an earlier mode gave them.
    ''' </summary>
    Private Sub UIMeetingMeeting()
        ButtonItem_HieghLight.Visible = True
        ButtonItem_Rectangle.Visible = True
        ButtonItem_Ellipse.Visible = True
        ButtonItem_Line.Visible = True
        ButtonItem_ArrowLine.Visible = True
        ButtonItem_Text.Visible = True
        ButtonItem_Freetext.Visible = True
        ButtonItem_Stamp.Visible = True
        ButtonItem_Paint.Visible = True
        ButtonItem_Stamp_List.Visible = True
        ButtonItem_Delete.Visible = True
        ButtonItem_Pen.Visible = True
        ButtonItem_Pointer.Visible = True
        Panel_BackColor.Visible = True
        Panel_LineColor.Visible = True
        LabelX_Repeate.Visible = True
        SwitchButton_Repeate.Visible = True
        ButtonItem_Brush.Visible = True
        ButtonItem_AllDelete.Visible = True
    End Sub

    ''' <summary>
    ''' Keeps highlight, pen, pointer, brush, delete, clear-all, the color panels and the repeat
    ''' switch, and hides the shape, stamp, free text and paint tools. ButtonItem_Text is not
    ''' changed here.
    ''' </summary>
    Private Sub UIMeetingMeetingEasy()
        ButtonItem_Rectangle.Visible = False
        ButtonItem_HieghLight.Visible = True
        ButtonItem_Ellipse.Visible = False
        ButtonItem_Line.Visible = False
        ButtonItem_ArrowLine.Visible = False
        ButtonItem_Freetext.Visible = False
        ButtonItem_Stamp.Visible = False
        ButtonItem_Paint.Visible = False
        ButtonItem_Stamp_List.Visible = False
        ButtonItem_Delete.Visible = True
        ButtonItem_Pen.Visible = True
        ButtonItem_Pointer.Visible = True
        Panel_BackColor.Visible = True
        Panel_LineColor.Visible = True
        Panel_TextColor.Visible = False
        LabelX_Repeate.Visible = True
        SwitchButton_Repeate.Visible = True
        ButtonItem_PaintTool.Visible = False
        ButtonItem_Brush.Visible = True
        ButtonItem_AllDelete.Visible = True
    End Sub

    ''' <summary>
    ''' Hides every drawing tool except ButtonItem_Pointer, along with the layout, comment list and
    ''' quick save buttons.
    ''' </summary>
    Private Sub UIMeetingMeetingSuperEasy()
        ButtonItem_HieghLight.Visible = False
        ButtonItem_Rectangle.Visible = False
        ButtonItem_Ellipse.Visible = False
        ButtonItem_Line.Visible = False
        ButtonItem_ArrowLine.Visible = False
        ButtonItem_Text.Visible = False
        ButtonItem_Freetext.Visible = False
        ButtonItem_Stamp.Visible = False
        ButtonItem_Paint.Visible = False
        ButtonItem_Stamp_List.Visible = False
        ButtonItem_Delete.Visible = False
        ButtonItem_Pen.Visible = False
        Panel_BackColor.Visible = False
        Panel_LineColor.Visible = False
        LabelX_Repeate.Visible = False
        SwitchButton_Repeate.Visible = False
        Panel_TextColor.Visible = False
        ButtonItem_PaintTool.Visible = False
        ButtonItem_Brush.Visible = False
        ButtonItem_AllDelete.Visible = False
        ButtonItem_Layout1.Visible = False
        ButtonItem_CommentList.Visible = False
        ButtonItem_QuickSave.Visible = False
        MetroStatusBar1.Items.Remove(3)
        ' The remaining page layout, full screen and no-receive buttons are moved onto the
        ' positions of controls hidden above, filling the gaps those controls leave.
        ButtonItem_PageLayout.Location = ButtonItem_HieghLight.Location
        ButtonItem_FullScreen.Location = Panel_BackColor.Location
        ButtonItem_NoRecieve.Location = Panel_LineColor.Location
    End Sub


    Private Sub ButtonItem_Exit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonItem_Exit.Click
        ' The menu popup is closed first so it does not stay open while the form closes.
        ButtonItem_Menu.ClosePopup()
        Me.Close()
    End Sub


    ''' <summary>
    ''' url is used as a plain prefix, so it must end with a separator, since "version.xml" is
    ''' appended to it directly.
    ''' </summary>
    Private Function Download_Module(url As String) As Boolean
        Dim flag As Boolean
        Dim str As String = ""
        Dim bReturn As Boolean
        Dim fvi As System.Diagnostics.FileVersionInfo

        ' The local version is the FileVersion string of the running assembly. The module is
        ' identified by the executable's file name, extension included.
        fvi = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location)
        Dim modulename As String = System.IO.Path.GetFileName(Application.ExecutablePath)

        Try
            Dim responseStream As Stream
            Dim xmlReader As XmlReader
            Dim request As HttpWebRequest
            Dim response As HttpWebResponse
            request = WebRequest.Create(url & "version.xml")
            response = request.GetResponse
            Using response
            responseStream = response.GetResponseStream
            Using responseStream
            xmlReader = XmlReader.Create(responseStream)
            Using xmlReader

            While xmlReader.Read
                If xmlReader.NodeType = XmlNodeType.Element Then
                    If xmlReader.Name = "module" Then
                        xmlReader.ReadAttributeValue()
                        str = xmlReader.GetAttribute("name")
                        If modulename = str Then
                            If xmlReader.GetAttribute("version") <> fvi.FileVersion Then
                                flag = True
                            End If
                        End If

                    End If
                End If
            End While
            responseStream.Close()
            xmlReader.Close()
            End Using
            End Using
            End Using

            ' The message is shown at most once, after the whole file has been read, with oTitle
            ' filling both the resource text and the title bar.
            If flag Then
                MsgBox(String.Format(My.Resources.MSG_INFO_NEWVERSION, oTitle), MsgBoxStyle.OkOnly, oTitle)
            End If
        Catch ex As Exception

        End Try

        ' Network, HTTP and XML errors are caught without any message, so a failed check is silent
        ' and the method still returns here.
        Return bReturn
    End Function

End Class
