Imports System
Imports System.IO

Public Class FormPostMsg
    ''' <summary>
    ''' Owning form that supplies the data path, the admin flag, the user identity and the network
    ''' send; every method except the painting and comparer dereferences it.
    ''' </summary>
    Public frmForm1 As Form1
    Public Sub New()

        ' この呼び出しはデザイナで必要です。
        Call Common.setLocale()
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
    Public Sub setPostMessage(ByVal msg As String, ByVal username As String, ByVal userid As String, ByVal ipaddr As String)
        Dim msgtime As String

        ' Now is turned into text in the current culture's format; Column4 holds that text, so
        ' sorting parses it back to a date before comparing.
        msgtime = Now
        ' Rows added live put "*" in column 0; rows from the file put "" there. Cells(1).Tag
        ' carries the sender id and Cells(0).Tag the sender IP, which SaveMessage persists and the
        ' reply handler reads back.
        Me.DataGridViewX1.Rows.Add("*", username, msg, msgtime)
        Me.DataGridViewX1.Rows(Me.DataGridViewX1.Rows.Count - 1).Cells(1).Tag = userid
        Me.DataGridViewX1.Rows(Me.DataGridViewX1.Rows.Count - 1).Cells(0).Tag = ipaddr
        Me.DataGridViewX1.Sort(New MsgTimeComparer())
        Call SaveMessage()
        ' After the descending sort, row 0 holds the newest time, normally the message just added.
        Me.DataGridViewX1.Rows(0).Selected = True
        If frmForm1.viewer_admin Then
            Me.ContextMenuStrip = Me.ContextMenuStrip1
            ' Appends to one log per calendar day, named by the yyyyMMdd stamp, written in code
            ' page 932.
            Dim Log As New StreamWriter(frmForm1.g_ekitpath & "messagedata_" & Now.ToString("yyyyMMdd") & ".log", True, System.Text.Encoding.GetEncoding(932))
            Log.WriteLine(msgtime & " " & My.Resources.TEXT_RECV & " " & ipaddr & " " & username & " " & msg)
            Log.Close()
        End If
    End Sub
    Private Sub SaveMessage()
        ' Opened without append, so the whole file is rewritten from the grid each time.
        Dim writer As New StreamWriter(frmForm1.g_ekitpath & "messagedata.dat")
        Dim row As Integer
        For row = 0 To Me.DataGridViewX1.Rows.Count - 1
            ' Rows with an empty user name cell are not written.
            If (CStr(Me.DataGridViewX1.Rows(row).Cells(1).Value) = "") Then
                Continue For
            End If
            ' Field order must match the indexes loadMessage reads: name, message, user id, time,
            ' IP, joined by Chr(1); name, message and time go through Common.EncodeBase64, while
            ' id and IP are written as they are.
            writer.WriteLine(Common.EncodeBase64(CStr(Me.DataGridViewX1.Rows(row).Cells(1).Value)) & Chr(1) & Common.EncodeBase64(CStr(Me.DataGridViewX1.Rows(row).Cells(2).Value)) & Chr(1) & CStr(Me.DataGridViewX1.Rows(row).Cells(1).Tag) & Chr(1) & Common.EncodeBase64(CStr(Me.DataGridViewX1.Rows(row).Cells(3).Value)) & Chr(1) & CStr(Me.DataGridViewX1.Rows(row).Cells(0).Tag))
        Next
        writer.Close()

    End Sub
    Private Sub FormPostMsg_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Call SaveMessage()
        ' Clears Form1's PostMsg_init_flag only after the final save.
        frmForm1.PostMsg_init_flag = 0
    End Sub

    Private Sub ToolStripMenuItem_Delete_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_Delete.Click
        ' Acts on the first selected row, so a row must be selected; rows with an empty user name
        ' are left in place.
        If CStr(Me.DataGridViewX1.Rows(Me.DataGridViewX1.SelectedRows(0).Index).Cells(1).Value) <> "" Then
            Me.DataGridViewX1.Rows.RemoveAt(Me.DataGridViewX1.SelectedRows(0).Index)
            Call SaveMessage()
        End If
        ' With no rows left there is nothing to act on, so the menu is removed.
        If Me.DataGridViewX1.RowCount = 0 Then
            Me.ContextMenuStrip = Nothing
        End If
    End Sub

    Private Sub ToolStripMenuItem_Replay_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_Replay.Click
        Dim msgTime As String
        Dim sendid As String = CType(Me.DataGridViewX1.Rows(Me.DataGridViewX1.SelectedRows(0).Index).Cells(1).Tag, String)
        Dim sendUserName As String = CType(Me.DataGridViewX1.Rows(Me.DataGridViewX1.SelectedRows(0).Index).Cells(1).Value, String)
        Dim sendIPAdress As String = CType(Me.DataGridViewX1.Rows(Me.DataGridViewX1.SelectedRows(0).Index).Cells(0).Tag, String)
        Dim senddataForm As New DialogSendMsg
        ' Rows loaded from older lines with fewer than five fields carry "" here, and an unset tag
        ' becomes "".
        If sendIPAdress Is Nothing Then
            sendIPAdress = ""
        End If

        senddataForm.Text = My.Resources.TEXT_SEND_REPLY_MSG
        If senddataForm.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            If senddataForm.TextBoxX_Msg.Text <> "" Then
                msgTime = Now
                Dim strIPAddress As String = frmForm1.getMyIPAddress()
                ' When the original row had no IP, the reply also sends a blank IP for this
                ' machine.
                If sendIPAdress = "" Then
                    strIPAddress = ""
                End If
                ' Payload is five comma-separated fields: recipient id, encoded text, encoded own
                ' name, own id, own IP.
                frmForm1.sendBroadcastMessage_To(sendIPAdress, "control-to-msg", sendid & "," & Common.EncodeBase64(senddataForm.TextBoxX_Msg.Text) & "," & Common.EncodeBase64(frmForm1.g_iesUserName) & "," & frmForm1.g_iesUserID & "," & strIPAddress)
                If frmForm1.viewer_admin Then
                    Dim Log As New StreamWriter(frmForm1.g_ekitpath & "messagedata_" & Now.ToString("yyyyMMdd") & ".log", True, System.Text.Encoding.GetEncoding(932))
                    Log.WriteLine(msgTime & " " & My.Resources.TEXT_REPLY & " " & sendUserName & " " & senddataForm.TextBoxX_Msg.Text)
                    Log.Close()
                End If

            End If
        End If

    End Sub
    Public Sub loadMessage()
        ' With no file the grid is left exactly as it was.
        If Not File.Exists(frmForm1.g_ekitpath & "messagedata.dat") Then
            Exit Sub
        End If
        Me.DataGridViewX1.Rows.Clear()
        Dim reader As New StreamReader(frmForm1.g_ekitpath & "messagedata.dat")
        Dim line As String
        While reader.Peek() >= 0
            line = reader.ReadLine()

            Dim values As String() = line.Split(Chr(1))
            Dim strMsgTime As String = ""
            Dim strIP As String = ""

            ' Time and IP are optional trailing fields; a line with four fields keeps its time but
            ' gets an empty IP.
            If (values.Length > 3) Then
                strMsgTime = Common.DecodeBase64(values(3))
            End If
            If (values.Length > 4) Then
                strIP = values(4)
            End If
            ' Lines with fewer than two fields are skipped.
            If (values.Length > 1) Then
                Me.DataGridViewX1.Rows.Add("", Common.DecodeBase64(values(0)), Common.DecodeBase64(values(1)), strMsgTime)
                Me.DataGridViewX1.Rows(Me.DataGridViewX1.Rows.Count - 1).Cells(1).Tag = values(2)
                Me.DataGridViewX1.Rows(Me.DataGridViewX1.Rows.Count - 1).Cells(0).Tag = strIP
            End If
        End While
        reader.Close()
        Me.DataGridViewX1.Sort(New MsgTimeComparer())
        ' The menu is set only when rows exist; an empty load leaves the current menu unchanged.
        If Me.DataGridViewX1.RowCount > 0 Then
            If frmForm1.viewer_admin Then
                Me.ContextMenuStrip = Me.ContextMenuStrip1
            Else
                Me.ContextMenuStrip = Nothing
            End If
        End If

    End Sub

    Private Sub FormPostMsg_Resize(sender As Object, e As EventArgs) Handles Me.Resize
    End Sub
    ' Orders rows newest first by the time in Column4; text that is not a date sorts last.
    Private Class MsgTimeComparer
        Implements System.Collections.IComparer
        Public Function Compare(x As Object, y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim tx, ty As Date
            ' TryParse leaves Date.MinValue on failure, which is how unparsable text ends up last.
            Date.TryParse(CStr(CType(x, DataGridViewRow).Cells(3).Value), tx)
            Date.TryParse(CStr(CType(y, DataGridViewRow).Cells(3).Value), ty)
            ' Arguments are swapped to reverse the order: with x at 10:00 and y at 09:00,
            ' Date.Compare(09:00, 10:00) is negative, so x goes first.
            Return Date.Compare(ty, tx)
        End Function
    End Class
    Private Sub FormPostMsg_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If frmForm1.viewer_admin Then
            Me.ContextMenuStrip = Me.ContextMenuStrip1
        Else
            Me.ContextMenuStrip = Nothing
        End If
        ' The empty-grid check runs after the admin check, so even an admin gets no menu on an
        ' empty grid.
        If Me.DataGridViewX1.RowCount = 0 Then
            Me.ContextMenuStrip = Nothing
        End If
    End Sub

    Private Sub DataGridViewX1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewX1.CellClick
        If e.RowIndex > 0 Then
            Me.DataGridViewX1.Rows(e.RowIndex).Selected = True
        End If
    End Sub

    Private Sub DataGridViewX1_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGridViewX1.CellPainting
        ' Only cell backgrounds are drawn here; header cells (index -1) and paint passes without a
        ' background keep the default drawing.
        If (e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 _
    AndAlso (e.PaintParts And DataGridViewPaintParts.Background) _
        = DataGridViewPaintParts.Background) Then

            Dim back_beginBrush As System.Drawing.Color
            Dim back_endBrush As System.Drawing.Color

            ' A selected cell gets solid orange only when the selection background is part of this
            ' pass.
            If ((e.PaintParts And DataGridViewPaintParts.SelectionBackground) _
                    = DataGridViewPaintParts.SelectionBackground AndAlso _
                    (e.State And DataGridViewElementStates.Selected) _
                    = DataGridViewElementStates.Selected) Then
                back_beginBrush = System.Drawing.Color.Orange
                back_endBrush = System.Drawing.Color.Orange
            Else
                ' Even rows fade horizontally from the cell's back colour to light blue; odd rows
                ' keep a flat fill, giving alternating bands.
                If (e.RowIndex Mod 2 = 0) Then
                    back_beginBrush = e.CellStyle.BackColor
                    back_endBrush = System.Drawing.Color.LightBlue
                Else
                    back_beginBrush = e.CellStyle.BackColor
                    back_endBrush = e.CellStyle.BackColor
                End If
            End If

            Dim br As New System.Drawing.Drawing2D.LinearGradientBrush( _
                        e.CellBounds, _
                        back_beginBrush, _
                        back_endBrush, _
                        System.Drawing.Drawing2D.LinearGradientMode.Horizontal)

            Try
                ' Draw the cell background using the gradient brush br.
                e.Graphics.FillRectangle(br, e.CellBounds)
            Finally
                ' Clean up (dispose) the brush object br.
                br.Dispose()
            End Try

            ' Substitute the default background painting with the
            ' background painting in which the fill rectangle is
            ' not painted.
            Dim paintPartsWithoutBackground As _
                DataGridViewPaintParts = e.PaintParts And Not _
                DataGridViewPaintParts.Background

            ' Invoke the default cell painting routine to paint
            ' the other parts of the cell, aside from the background.
            e.Paint(e.ClipBounds, paintPartsWithoutBackground)


            ' Indicate that the cell is painted.
            e.Handled = True
        End If

    End Sub
End Class
