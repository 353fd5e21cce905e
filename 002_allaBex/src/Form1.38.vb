' Partial form class for the main window: toolbar and tab-strip event handlers, plus a column
' comparer for list views. Most handlers first fetch the active document through GetFormDocument
' and do nothing when it returns Nothing. The tab-list dialog and the minutes handler both work
' through TabStrip1: one selects an existing tab, the other adds a new one. The selected tab
' index, the formMinutes instance and the Sync and Note toggle states are shared between handlers.
' GetSwitchButton_Repeate reads a per-user boolean setting from the registry.
Imports allaBex.TremMessageCls
Imports Microsoft.Win32
Imports O2S.Components.PDF4NET.Graphics.Brush
Imports O2S.Components.PDF4NET.Graphics.Pen
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.FDTF
Imports O2S.Components.PDFRender4NET
Imports O2S.Components.PDFView4NET.Annotations
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDF4NET.PDFFile
Imports O2S.Components.PDF4NET.Graphics.Fonts
Imports O2S.Components.PDF4NET.Annotations
Imports DevComponents.DotNetBar

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

#Region "Declarations - Members"


#End Region

#Region "Declarations - Types"
    ''' <summary>
    ''' Flag values can be combined bitwise, so Control plus Shift is &amp;H2 Or &amp;H4 = 6, and
    ''' None (0) means no modifier.
    ''' </summary>
    <Flags()> Public Enum KeyModifiers
        None = 0
        Alt = &H1
        Control = &H2
        Shift = &H4
    End Enum

    Public Delegate Sub ProcBridge(ByVal type As Integer, ByVal str As String)

    Public Enum ViewerType
        Course = 0
        Meeting = 1
        Meeting_Easy = 2
        Course_Easy = 3
        Meeting_SuperEasy = 4
        Lesson = 5
        Lesson_Easy = 6
    End Enum

    Public Structure POINTAPI
        Public x As Integer
        Public y As Integer
    End Structure

#End Region

#Region "2017/07/21 Ver.3.0.2 Tab List、Brush、Window control、Note、Minutesボタンのイベントを追加。"

    Private Sub ButtonItem_Brush_Click(sender As Object, e As EventArgs) Handles ButtonItem_Brush.Click
        Dim actDoc As FormDocument = GetFormDocument()
        If actDoc Is Nothing Then
            Return
        End If

        resetButtonItem()

        ButtonItem_Brush.Checked = True

        ' Turns off the viewer's own mouse interaction while g_brushmode is set, and swaps in the
        ' brush cursor so the mode is visible.
        actDoc.PdfPageView1.WorkMode = O2S.Components.PDFView4NET.UserInteractiveWorkMode.None       'Ver3.2.4  WorkMode ver2.6
        g_brushmode = True
        actDoc.PdfPageView1.Cursor = New Cursor(My.Resources.Icon10.Handle)

        ' Gives the page view keyboard focus again after the toolbar click.
        actDoc.PdfPageView1.Focus()     'Ver3.2.4  For bbs-op-026-0280
    End Sub

    Private Sub ButtonItem_WindowControl_Click(sender As Object, e As EventArgs) Handles ButtonItem_WindowControl.Click
        ' Ignored while a content download is running, so the window state is not changed
        ' mid-download.
        If Download_Contents_Execute Then Return

        ' The button acts as a one-shot action rather than a toggle; after each click its image
        ' shows the action the next click will take.
        ButtonItem_WindowControl.Checked = False

        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
            ButtonItem_WindowControl.Image = My.Resources.mini_26
        Else
            Me.WindowState = FormWindowState.Minimized
            ButtonItem_WindowControl.Image = My.Resources.restore_window_w_26
        End If
    End Sub

    Private Sub ButtonX_TabList_Click(sender As Object, e As EventArgs) Handles ButtonX_TabList.Click

        Dim dlg As New DialogTabList
        dlg.ListViewEx1.Items.Clear()
        dlg.selected_index = -1

        Dim i As Integer
        ' Rows are numbered from 1, and each Tag holds the 0-based tab index. For example, the
        ' third tab shows "3" with Tag 2, and that Tag is what the dialog returns in
        ' selected_index.
        For i = 1 To TabStrip1.Tabs.Count
            Dim lvi As New ListViewItem
            lvi.Text = i
            lvi.Tag = i - 1
            lvi.SubItems.Add(TabStrip1.Tabs(i - 1).Text)
            If TabStrip1.SelectedTabIndex <> -1 Then
                If TabStrip1.SelectedTabIndex = (i - 1) Then
                    lvi.Selected = True
                End If
            End If
            dlg.ListViewEx1.Items.Add(lvi)
        Next


        ' Places the dialog 50 pixels in from the bottom-right corner, based on this form's client
        ' size.
        dlg.Top = Me.ClientSize.Height - dlg.Height - 50
        dlg.Left = Me.ClientSize.Width - dlg.Width - 50

        dlg.ShowDialog(Me)

        ' A value of -1, set before showing the dialog, means the dialog closed without a choice,
        ' so the current tab is kept.
        If dlg.selected_index <> -1 Then
            'このまま隠して通信する
            TabStrip1.SelectedTabIndex = dlg.selected_index
            TabStrip1.EnsureVisible(TabStrip1.Tabs.Item(TabStrip1.SelectedTabIndex))

            Dim actDoc As FormDocument = GetFormDocument()      'Ver3.2.4
            If actDoc Is Nothing Then
                Return
            End If

            ' The tab change is broadcast with the active PDF's file name only when the user is
            ' viewer_admin and Sync is checked.
            If viewer_admin And ButtonItem_Sync.Checked Then
                Call sendBroadcastMessage("control-tab", actDoc.PdfFileName)
            End If
        End If

    End Sub

    Private Sub Toolbar_Items(val As Boolean)
        PanelEx1.Visible = val
        PanelEx2.Visible = val

        ButtonItem_Note.Visible = val
    End Sub

#End Region

#Region "2017/07/19 Ver.3.0.2 Minutes ボタンがクリックされた時の処理を変更。"


    Private Sub ButtonItem_Note_Click(sender As Object, e As EventArgs) Handles ButtonItem_Note.Click

        Dim actDoc As FormDocument = GetFormDocument()
        If Not actDoc Is Nothing Then
            ' Passes the click to the active document first; the toolbar button's checked state is
            ' then flipped even when no document is open.
            actDoc.ButtonX1_Click()
        End If

        If ButtonItem_Note.Checked Then
            ButtonItem_Note.Checked = False
        Else
            ButtonItem_Note.Checked = True
        End If
    End Sub

    Private Sub Form1_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Keeps the tab-list button pinned 10 pixels from the right edge and fitted inside the tab
        ' strip's height.
        ButtonX_TabList.Left = Me.ClientSize.Width - 10 - ButtonX_TabList.Width
        ButtonX_TabList.Top = TabStrip1.Top + 3
        ButtonX_TabList.Height = TabStrip1.Height - 4
    End Sub

#End Region

    Private Sub ButtonItem_Minutes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Minutes.Click
        ' Returns early while Minutes is already checked, so repeated clicks do not add duplicate
        ' Minutes tabs.
        If ButtonItem_Minutes.Checked Then Return
        ButtonItem_Minutes.Checked = True


        ' A new minutes form is built only when none exists or the old one was disposed; otherwise
        ' the existing form is shown again with its contents.
        If formMinutes Is Nothing OrElse formMinutes.IsDisposed Then
            formMinutes = New FormMinutes
            Try
                ' If making it an MDI child throws, the exception is swallowed and setup continues
                ' without a parent.
                formMinutes.MdiParent = Me
            Catch ex As Exception
            End Try
            formMinutes.frmForm1 = Me
            formMinutes.setData("")
            formMinutes.Show()
        Else
            formMinutes.Show()
        End If
        formMinutes.Text = My.Resources.TEXT_MINUTS
        formMinutes.Left = 0
        formMinutes.Top = 0
        formMinutes.Width = Me.ClientSize.Width - 6
        ' When dpiSaclae is 1.5, 12 pixels are subtracted instead of 2 from the space left after
        ' the shell, status bar and tab strip.
        If dpiSaclae = 1.5 Then
            formMinutes.Height = Me.ClientSize.Height - MetroShell1.Height - MetroStatusBar1.Height - TabStrip1.Height - 12
        Else
            formMinutes.Height = Me.ClientSize.Height - MetroShell1.Height - MetroStatusBar1.Height - TabStrip1.Height - 2
        End If

        Dim tabitem As New SuperTabItem
        tabitem.Text = My.Resources.TEXT_MINUTS
        ' The "Minutes" tag marks this tab as the minutes form, as opposed to a document tab.
        tabitem.Tag = "Minutes"
        tabitem.PredefinedColor = eTabItemColor.Green
        TabStrip1.Tabs.Add(tabitem)
        TabStrip1.SelectedTab = tabitem

    End Sub


    Private Sub Form1_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp

    End Sub

    Private Function GetSwitchButton_Repeate() As Boolean

        Dim regkey As RegistryKey
        regkey = Registry.CurrentUser.OpenSubKey("Software\System Technology i\telnoNor Viewer", False)
        If regkey IsNot Nothing Then

            Try
                ' The default "0" and any stored value are converted implicitly to Boolean, so "0"
                ' or 0 gives False and a non-zero number gives True. The Finally block closes the
                ' key on every path.
                Dim SwitchButton_Repeate_b As Boolean = regkey.GetValue("SwitchButton_Repeate", "0")
                Trace.WriteLine("SwitchButton_Repeate_b = " & SwitchButton_Repeate_b)
                Return SwitchButton_Repeate_b
            Finally
                regkey.Close()
            End Try
        Else
            Return False    'Default
        End If

    End Function


End Class


''' <summary>
''' Sorts ListView items by the text of one sub-item column, ordinal-free String.Compare; column 0
''' is the item's own text.
''' </summary>
Friend Class ListViewItemComparer
    Implements IComparer
    Private col As Integer
    Private sort As Integer

    Public Sub New()
        col = 0
        sort = 0
    End Sub

    Public Sub New(column As Integer, sortflg As Integer)
        col = column
        sort = sortflg
    End Sub

    Public Function Compare(x As Object, y As Object) As Integer Implements System.Collections.IComparer.Compare
        ' A sort value of 0 gives ascending order; any other value negates the result to give
        ' descending order.
        If sort = 0 Then
            Return [String].Compare(DirectCast(x, ListViewItem).SubItems(col).Text, DirectCast(y, ListViewItem).SubItems(col).Text)
        Else
            Return -[String].Compare(DirectCast(x, ListViewItem).SubItems(col).Text, DirectCast(y, ListViewItem).SubItems(col).Text)
        End If
    End Function
End Class
