' Fetches the users active in the main form's current course and room from the server and lists
' them with a coloured status mark. LoadData builds the request URL from frmForm1 fields, parses
' the pipe-separated reply, and fills the list; the refresh button calls it again. frmForm1 must
' be set before LoadData runs.
Imports System.Diagnostics.Trace
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Metro

Public Class FormList
    Inherits DevComponents.DotNetBar.Metro.MetroForm


    Public frmForm1 As Form1

    Public Sub New()
        setLocale()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
    End Sub

    Public Sub LoadData()

        Me.ListViewEx1.Items.Clear()

        Dim sUrl As String
        ' "#" in the room id becomes "%23" so the server receives it as part of the query, not as
        ' a URL fragment.
        sUrl = frmForm1.server_URL & "/eventActiveUsers.php?eventid=" & frmForm1.g_courseid & "&roomid=" & frmForm1.my_room.Replace("#", "%23")

        Dim col As New Specialized.NameValueCollection
        Dim upbuf As String

        Try

            upbuf = frmForm1.HTTPSend_PostData(sUrl, col, -1)

            If upbuf <> "" Then
                Dim li_cn As Integer = 0
                ' Records are separated by "|" and fields by ","; only three-field records become
                ' rows, e.g. "1,A,B" gives a green mark with columns A and B.
                Dim ss As String() = upbuf.Split("|")
                For ii = 0 To ss.Length() - 1
                    Dim ss1 As String() = ss(ii).Split(",")
                    If ss1.Length = 3 Then
                        Dim lvi As New ListViewItem()
                        lvi.Text = ""
                        ' Status "1" draws a green mark, "2" a red one, and anything else leaves
                        ' the first column empty.
                        If ss1(0) = "1" Then
                            lvi.Text = My.Resources.TEXT_MARK_FILL
                            lvi.ForeColor = Color.Green
                        End If

                        If ss1(0) = "2" Then
                            lvi.Text = My.Resources.TEXT_MARK_FILL
                            lvi.ForeColor = Color.Red
                        End If
                        Dim col2 As ListViewItem.ListViewSubItem = New ListViewItem.ListViewSubItem()
                        col2.Text = ss1(1)
                        lvi.SubItems.Add(col2)
                        Dim col3 As ListViewItem.ListViewSubItem = New ListViewItem.ListViewSubItem()
                        col3.Text = ss1(2)
                        lvi.SubItems.Add(col3)
                        li_cn = li_cn + 1
                        Me.ListViewEx1.Items.Add(lvi)
                    End If
                Next

            End If
        Catch ex As Exception
            Trace.WriteLine(Date.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & "err:" & ex.StackTrace)
            Dim sRet As MsgBoxResult
            ' On Retry, LoadData calls itself, which clears the list and repeats the request;
            ' Cancel leaves whatever rows were already added.
            sRet = MsgBox(String.Format(My.Resources.MSG_SENDERROR, ex.Message), MsgBoxStyle.RetryCancel, frmForm1.oTitle)
            If sRet = MsgBoxResult.Retry Then
                LoadData()
            End If
        End Try
    End Sub

    Private Sub ButtonX_Refresh_Click(sender As Object, e As EventArgs) Handles ButtonX_Refresh.Click
        LoadData()
    End Sub

    Private Sub FormList_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Unchecks the main form's user-list button so its state matches the closed window.
        frmForm1.ButtonItem_UserList.Checked = False
    End Sub
End Class
