' Sends form data to a server by HTTP POST and returns the reply text, and updates the main
' window's toolbar when a PDF document window is shown. HTTPEvent_Data encodes the parameters,
' picks a proxy, scales the timeout and records any web failure in shared HTTPSend_ fields, which
' callers must read after the call returns. enableDocumentWindow copies page count, current page
' and zoom from the document form to the toolbar. It also decides whether printing is allowed from
' the PDF's security settings and the g_opencourse and g_cashe flags.
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.Graphics
Imports O2S.Components.PDF4NET.Fonts
Imports System.Net
Imports System.IO
Imports System.Text
Imports System.Web.HttpUtility
Imports System.Threading
Imports System.Linq
Imports System.Net.Sockets
Imports O2S.Components.PDFView4NET
Imports System.Drawing
Imports DevComponents.AdvTree
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.ApplicationServices

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm
#Region "define"
#End Region

    ''' <summary>
    ''' Builds the body as key=value&amp; for each key, with UTF-8 URL-encoding, so {a:"x y"}
    ''' becomes "a=x+y&amp;". A WebException makes it return Nothing, and the error flags describe
    ''' the failure; any other exception reaches the caller.
    ''' </summary>
    Function HTTPEvent_Data(ByVal url As String, ByVal param As System.Collections.Specialized.NameValueCollection, Optional ByVal timeout As Integer = -1) As String
        Dim myencoder As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-8")
        Dim wrq As System.Net.HttpWebRequest
        Dim wrp As System.Net.HttpWebResponse
        Dim HTTPstring As String = Nothing
        ' Both flags are cleared first so that they only describe this call's outcome.
        HTTPSend_ProtcolError = False
        HTTPSend_StausError = False
        GC.Collect()
        Try
            Dim str As New System.Text.StringBuilder()
            For Each k As String In param.Keys
                str.Append(k)
                str.Append("=")
                str.Append(UrlEncode(param(k), myencoder))
                str.Append("&")
            Next
            GC.Collect()
            Dim data() As Byte = myencoder.GetBytes(str.ToString)
            GC.Collect()
            wrq = System.Net.HttpWebRequest.Create(url)
            ' When g_ProxySetting is False the configured g_Proxy is used; otherwise the system
            ' default proxy is used.
            If g_ProxySetting = False Then
                wrq.Proxy = g_Proxy
            Else
                wrq.Proxy = WebRequest.DefaultWebProxy
            End If
            wrq.Method = "POST"
            ' A timeout of -1 means use g_request_timeout. Either value is multiplied by
            ' max_bookmark_count, so 1000 ms with a count of 3 gives 3000 ms.
            If timeout = -1 Then
                wrq.Timeout = g_request_timeout * max_bookmark_count
            Else
                wrq.Timeout = timeout * max_bookmark_count
            End If
            wrq.ContentType = "application/x-www-form-urlencoded"
            ' The length is the encoded byte count, not the character count, and it must match the
            ' bytes written below.
            wrq.ContentLength = data.Length
            Dim newStream As Stream
            newStream = wrq.GetRequestStream
            newStream.Write(data, 0, data.Length)
            newStream.Close()
            wrp = wrq.GetResponse
            Dim sr As Stream = wrp.GetResponseStream
            Dim reader As IO.StreamReader = New IO.StreamReader(sr, myencoder)
            HTTPstring = reader.ReadToEnd()
            reader.Close()
            sr.Close()
        Catch ex As System.Net.WebException
            HTTPSend_StausError = True
            ' Only a ProtocolError carries a server response, so the status code and response
            ' object are stored only in that case.
            If ex.Status = WebExceptionStatus.ProtocolError Then
                HTTPSend_ProtcolError = True
                HTTPSend_Status = CType(CType(ex.Response, Net.HttpWebResponse).StatusCode, Integer)
                HTTPSend_error = CType(ex.Response, Net.HttpWebResponse)
            End If
        End Try
        GC.Collect()
        Return HTTPstring
    End Function
    Public Sub enableDocumentWindow(ByVal newForm As FormDocument)
        newForm.PdfPageView1.WorkMode = UserInteractiveWorkMode.Selection
        Me.LabelItem_TotalPage.Text = " / " & newForm.PdfDocument1.PageCount
        ' The text box shows the view's page number plus one, so page 0 appears as 1.
        Me.TextBoxItem_currpage.Text = newForm.PdfPageView1.PageNumber + 1
        Me.SliderItem_Zoom.Value = CInt(newForm.PdfPageView1.Zoom)
        newForm.PdfPageView1.ShowAnnotations = g_ShowComment
        newForm.PdfPageView1.PageDisplayLayout = PDFPageDisplayLayout.OneColumn
        ' Print and Preview are off when the document's security forbids printing. Otherwise they
        ' are on unless g_opencourse is True and g_cashe is False.
        If Not newForm.PdfDocument1.SecurityManager Is Nothing Then
            If newForm.PdfDocument1.SecurityManager.AllowPrint = True Then
                If g_opencourse = False Then
                    Me.ButtonItem_Print.Enabled = True
                    Me.ButtonItem_Preview.Enabled = True
                Else
                    If g_cashe = True Then
                        Me.ButtonItem_Print.Enabled = True
                        Me.ButtonItem_Preview.Enabled = True
                    Else
                        Me.ButtonItem_Print.Enabled = False
                        Me.ButtonItem_Preview.Enabled = False
                    End If
                End If
            Else
                Me.ButtonItem_Print.Enabled = False
                Me.ButtonItem_Preview.Enabled = False
            End If
        Else
            If g_opencourse = True Then
                If g_cashe = True Then
                    Me.ButtonItem_Print.Enabled = True
                    Me.ButtonItem_Preview.Enabled = True
                Else
                    Me.ButtonItem_Print.Enabled = False
                    Me.ButtonItem_Preview.Enabled = False
                End If
            Else
                Me.ButtonItem_Print.Enabled = True
                Me.ButtonItem_Preview.Enabled = True
            End If
        End If
        Me.ButtonItem_Close.Enabled = True
        Me.ButtonItem_Layout1.Enabled = True
        Me.ButtonItem_Layout2.Enabled = True
        ' When g_PageView is set, the view keeps its current zoom mode; otherwise it fits the
        ' whole page.
        If g_PageView Then
        Else
            newForm.PdfPageView1.ZoomMode = PDFZoomMode.PageFit
        End If
    End Sub
End Class
