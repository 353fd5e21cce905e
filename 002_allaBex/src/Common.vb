Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.IO.Compression
Imports System.Net.NetworkInformation
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Xml
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Graphics

''' <summary>
''' Shared helpers of the viewer: XML writing, Base64 text, colour and rectangle conversion, the
''' Chr(1)-separated message fields, locale, toolbar icons and the Win32 touch/window calls.
''' </summary>
Public Module Common

#Region "Win32"
    Public Const GWL_STYLE As Integer = -16
    Public Const GWL_EXSTYLE As Integer = -20
    Public Const WM_GESTURE As Integer = &H119
    Public Const WM_GESTURENOTIFY As Integer = &H11A
    Public Const WM_TOUCH As Integer = &H240
    Public Const GID_BEGIN As Integer = 1
    Public Const GID_END As Integer = 2
    Public Const GID_ZOOM As Integer = 3
    Public Const GID_PAN As Integer = 4
    Public Const GID_ROTATE As Integer = 5
    Public Const GID_TWOFINGERTAP As Integer = 6
    Public Const GID_PRESSANDTAP As Integer = 7
    Public Const GF_BEGIN As Integer = 1
    Public Const TOUCHEVENTF_MOVE As Integer = &H1
    Public Const TOUCHEVENTF_DOWN As Integer = &H2
    Public Const TOUCHEVENTF_UP As Integer = &H4

    ''' <summary>
    ''' The structure is marshalled to user32 by layout, so the order and sizes of its fields must
    ''' match the native TOUCHINPUT; reordering them or changing a type would corrupt what
    ''' GetTouchInputInfo fills in.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Public Structure TOUCHINPUT
        Public x As Integer
        Public y As Integer
        Public hSource As IntPtr
        Public dwID As Integer
        Public dwFlags As Integer
        Public dwMask As Integer
        Public dwTime As Integer
        Public dwExtraInfo As IntPtr
        Public cxContact As Integer
        Public cyContact As Integer
    End Structure

    <StructLayout(LayoutKind.Sequential)> Public Structure GESTURECONFIG
        Public dwID As Integer
        Public dwWant As Integer
        Public dwBlock As Integer
    End Structure

    ''' <summary>
    ''' Two 16-bit coordinates, as in the native POINTS; GESTUREINFO embeds this structure, so its
    ''' size affects the offsets of every field after it.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Public Structure POINTS
        Public x As Short
        Public y As Short
    End Structure

    ''' <summary>
    ''' Win32 requires cbSize to hold this structure's marshalled size before GetGestureInfo is
    ''' called, or the call fails; the field layout must stay in this order.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Public Structure GESTUREINFO
        Public cbSize As UInteger
        Public dwFlags As Integer
        Public dwID As Integer
        Public hwndTarget As IntPtr
        Public ptsLocation As POINTS
        Public dwInstanceID As Integer
        Public dwSequenceID As Integer
        Public ullArguments As ULong
        Public cbExtraArgs As Integer
    End Structure

    ''' <summary>
    ''' These are the ANSI entry points, and GetWindowLong returns a 32-bit Integer, so style values
    ''' read through it fit in an Integer.
    ''' </summary>
    Public Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hWnd As IntPtr, ByVal nIndex As Integer) As Integer
    Public Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    Public Declare Function SetWindowPos Lib "user32" (ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As Integer) As Boolean
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    ''' <summary>
    ''' The array is marked In and Out so that the entries user32 fills are copied back into the
    ''' caller's array; cInputs must not exceed its length.
    ''' </summary>
    Public Declare Function GetTouchInputInfo Lib "user32" (ByVal hTouchInput As IntPtr, ByVal cInputs As Integer, <[In](), Out()> ByVal pInputs As TOUCHINPUT(), ByVal cbSize As Integer) As Boolean
    Public Declare Function CloseTouchInputHandle Lib "user32" (ByVal hTouchInput As IntPtr) As Boolean
    Public Declare Function SetGestureConfig Lib "user32" (ByVal hWnd As IntPtr, ByVal dwReserved As Integer, ByVal cIDs As Integer, ByRef pGestureConfig As GESTURECONFIG, ByVal cbSize As Integer) As Boolean
    Public Declare Function GetGestureInfo Lib "user32" (ByVal hGestureInfo As IntPtr, ByRef pGestureInfo As GESTUREINFO) As Boolean
    Public Declare Function CloseGestureInfoHandle Lib "user32" (ByVal hGestureInfo As IntPtr) As Boolean

    ''' <summary>
    ''' Keeps only the low 16 bits, going through ToInt64 so it works with both 32-bit and 64-bit
    ''' handles; for example &amp;H12345 gives &amp;H2345, which is 9029.
    ''' </summary>
    Public Function LoWord(ByVal value As IntPtr) As Integer
        Return CInt(value.ToInt64() And &HFFFF)
    End Function
#End Region

#Region "XML"
    ''' <summary>
    ''' The parameters arrive as name, value, ns, but XmlWriter takes them as localName, ns, value,
    ''' so the order is swapped here on purpose.
    ''' </summary>
    Public Sub writeAttribute(ByVal writer As XmlWriter, ByVal name As String, ByVal value As String, ByVal ns As String)
        writer.WriteAttributeString(name, ns, value)
    End Sub

    Public Sub writeElement(ByVal writer As XmlWriter, ByVal name As String, ByVal value As String)
        writer.WriteElementString(name, value)
    End Sub

    ''' <summary>
    ''' Reads the LLX/LLY/URX/URY attributes that writePFDRectangle wrote on the current element.
    ''' </summary>
    Public Function convertXMLRECT(ByVal xtr As XmlReader) As PDFRectangle
        ' CDbl parses each attribute in the current culture, so the culture must be the same one
        ' that was in effect when the values were written.
        Dim r As New PDFRectangle()
        r.LLX = CDbl(xtr.GetAttribute("LLX"))
        r.LLY = CDbl(xtr.GetAttribute("LLY"))
        r.URX = CDbl(xtr.GetAttribute("URX"))
        r.URY = CDbl(xtr.GetAttribute("URY"))
        Return r
    End Function
#End Region

#Region "Message fields"
    ''' <summary>
    ''' Appends one field and its Chr(1) terminator. Numbers are written in the current culture.
    ''' </summary>
    Public Function setMessageString(ByVal message As String, ByVal value As String) As String
        ' The value itself must contain no Chr(1), or the receiver's Split would yield extra
        ' fields; Base64 text from EncodeBase64 meets this.
        Return message & value & Chr(1)
    End Function

    ''' <summary>
    ''' LLX, LLY, URX, URY as four Chr(1)-terminated fields; convertStringRECT2 reads them back.
    ''' </summary>
    Public Function convertRECT2String(ByVal rect As PDFRectangle) As String
        ' Example: a rectangle (10, 20, 110, 70) gives "10␁20␁110␁70␁", which Split(Chr(1)) turns
        ' into five items, the last one empty. The & operator formats doubles in the current
        ' culture, so 1.5 becomes "1,5" under a comma-decimal culture.
        Return rect.LLX & Chr(1) & rect.LLY & Chr(1) & rect.URX & Chr(1) & rect.URY & Chr(1)
    End Function

    ''' <summary>
    ''' The rectangle whose LLX, LLY, URX, URY are fields index to index + 3.
    ''' </summary>
    Public Function convertStringRECT(ByVal fields As String(), ByVal index As Integer) As PDFRectangle
        ' Needs at least index + 4 items; a shorter array throws IndexOutOfRangeException, and a
        ' non-numeric field makes CDbl throw.
        Dim r As New PDFRectangle()
        r.LLX = CDbl(fields(index))
        r.LLY = CDbl(fields(index + 1))
        r.URX = CDbl(fields(index + 2))
        r.URY = CDbl(fields(index + 3))
        Return r
    End Function

    ''' <summary>
    ''' Behaves exactly like convertStringRECT.
    ''' </summary>
    Public Function convertStringRECT2(ByVal fields As String(), ByVal index As Integer) As PDFRectangle
        Return convertStringRECT(fields, index)
    End Function

    ''' <summary>
    ''' UTF-8 text as Base64, which holds no "," or Chr(1) and so fits in a message field.
    ''' </summary>
    Public Function EncodeBase64(ByVal text As String) As String
        ' Nothing and "" both encode to "", and DecodeBase64 turns that back into "", so after a
        ' round trip the two cannot be told apart.
        If text Is Nothing Then Return ""
        Return Convert.ToBase64String(Encoding.UTF8.GetBytes(text))
    End Function

    Public Function DecodeBase64(ByVal text As String) As String
        If String.IsNullOrEmpty(text) Then Return ""
        Try
            ' Malformed Base64 returns "" instead of throwing. UTF8.GetString replaces invalid
            ' byte sequences rather than failing.
            Return Encoding.UTF8.GetString(Convert.FromBase64String(text))
        Catch ex As FormatException
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' GZip, then Base64.
    ''' </summary>
    Public Function compressData(ByVal data As Byte()) As String
        ' The inner Using must close the GZipStream before ToArray runs, because only closing it
        ' writes the final compressed block and footer. ToArray still works after the GZipStream
        ' has also closed the MemoryStream.
        Using ms As New MemoryStream()
            Using gz As New GZipStream(ms, CompressionMode.Compress)
                gz.Write(data, 0, data.Length)
            End Using
            Return Convert.ToBase64String(ms.ToArray())
        End Using
    End Function
#End Region

#Region "Colour"
    ''' <summary>
    ''' "#RRGGBB", or "" when there is no RGB colour.
    ''' </summary>
    Public Function ColorToHext(ByVal col As PDFDeviceColor) As String
        ' Colours that are not RGB give "". Example: R=255, G=128, B=0 gives "#FF8000".
        Dim c As PDFRgbColor = TryCast(col, PDFRgbColor)
        If c Is Nothing Then Return ""
        Return String.Format("#{0:X2}{1:X2}{2:X2}", c.R, c.G, c.B)
    End Function

    ''' <summary>
    ''' Parses "#RRGGBB" (the "#" is optional); anything else gives Nothing.
    ''' </summary>
    Public Function ColorToRGB(ByVal hex As String) As PDFRgbColor
        Dim v As Integer
        If hex Is Nothing Then Return Nothing
        ' TrimStart removes every leading "#". The length check of 6 keeps v between 0 and
        ' &HFFFFFF, so each shifted part fits in a Byte. Example: "#FF8000" gives v=&HFF8000,
        ' which becomes 255, 128, 0.
        hex = hex.TrimStart("#"c)
        If hex.Length <> 6 OrElse Not Integer.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, v) Then Return Nothing
        Return New PDFRgbColor(CByte(v >> 16), CByte((v >> 8) And &HFF), CByte(v And &HFF))
    End Function

    Public Function convertColorToPDFRgbColor(ByVal col As Color) As PDFRgbColor
        ' Only R, G and B are copied, so the alpha of a translucent colour is lost; only
        ' Color.Empty maps to Nothing.
        If col.IsEmpty Then Return Nothing
        Return New PDFRgbColor(col.R, col.G, col.B)
    End Function

    Public Function convertPDFRgbColorToColor(ByVal col As PDFDeviceColor) As Color
        Dim c As PDFRgbColor = TryCast(col, PDFRgbColor)
        If c Is Nothing Then Return Color.Empty
        ' FromArgb with three arguments always gives alpha 255, so the result is opaque.
        Return Color.FromArgb(c.R, c.G, c.B)
    End Function
#End Region

#Region "Environment"
    ''' <summary>
    ''' Two-letter language of the Windows UI ("ja", "en"), or "" for the invariant culture.
    ''' </summary>
    Public Function getLocale() As String
        ' InstalledUICulture is the language Windows was installed with, not the current user's
        ' display-language setting.
        Dim ci As Globalization.CultureInfo = Globalization.CultureInfo.InstalledUICulture
        If ci.Name = "" Then Return ""
        Return ci.TwoLetterISOLanguageName
    End Function

    ''' <summary>
    ''' Puts the current thread's UI culture on getLocale, so forms load their resources in it.
    ''' </summary>
    Public Sub setLocale()
        Dim loc As String = getLocale()
        If loc <> "" Then Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo(loc)
    End Sub

    ''' <summary>
    ''' MAC address of the first working non-loopback adapter, as 12 hex digits; "" when none.
    ''' </summary>
    Public Function getMacAddr() As String
        ' "First" follows the order GetAllNetworkInterfaces returns. Up adapters whose physical
        ' address is empty are skipped. PhysicalAddress.ToString gives uppercase hex with no
        ' separators.
        For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
            If nic.OperationalStatus = OperationalStatus.Up AndAlso nic.NetworkInterfaceType <> NetworkInterfaceType.Loopback Then
                Dim mac As String = nic.GetPhysicalAddress().ToString()
                If mac <> "" Then Return mac
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Deletes a folder tree, including files marked read-only, hidden or system.
    ''' </summary>
    Public Sub DeleteDirectory(ByVal path As String)
        If Not Directory.Exists(path) Then Return
        ' Recursive Directory.Delete fails on read-only files, so every file's attributes are
        ' cleared first. The attributes of subfolders are left unchanged.
        For Each f As String In Directory.GetFiles(path, "*", SearchOption.AllDirectories)
            File.SetAttributes(f, FileAttributes.Normal)
        Next
        Directory.Delete(path, True)
    End Sub
#End Region

#Region "Toolbar icons"
    ' Icons are 26 px, times scale (1.5 on 144 dpi screens), drawn in the current pen colour.
    Private Function createIcon(ByVal col As Color, ByVal scale As Single, ByVal shape As Integer) As Bitmap
        ' CInt rounds half to even, so a scale of 1.25 gives 32.5, which rounds to 32 px, and a
        ' scale of 1.5 gives 39 px.
        Dim s As Integer = CInt(26 * scale)
        Dim bmp As New Bitmap(s, s)
        ' The Graphics object and the Pen are disposed here; the returned Bitmap belongs to the
        ' caller.
        Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp), pen As New Pen(col, 2 * scale)
            g.SmoothingMode = SmoothingMode.AntiAlias
            ' The margin is 6 at a scale of 1.5.
            Dim m As Single = 4 * scale
            Select Case shape
                Case 0
                    Using br As New SolidBrush(col)
                        ' A solid bar in the middle third of the icon's height. At s=39 and m=6 it
                        ' spans x 6 to 33 and y 13 to 26.
                        g.FillRectangle(br, m, s / 3.0F, s - 2 * m, s / 3.0F)
                    End Using
                Case 1
                    ' The top and bottom margins are both 1.5m, because the top is 1.5m and the
                    ' height is s minus 3m, so the shape is centred vertically; case 2 uses the
                    ' same box for the ellipse.
                    g.DrawRectangle(pen, m, m * 1.5F, s - 2 * m, s - 3 * m)
                Case 2
                    g.DrawEllipse(pen, m, m * 1.5F, s - 2 * m, s - 3 * m)
                Case Else
                    ' Shape 3 and any unknown code draw a plain diagonal from lower left to upper
                    ' right. Shape 4 adds an arrow cap at the upper-right end.
                    If shape = 4 Then pen.CustomEndCap = New AdjustableArrowCap(3, 3)
                    g.DrawLine(pen, m, s - m, s - m, m)
            End Select
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' Each public creator only fixes a shape code for createIcon, so a new icon shape needs both a
    ''' new case there and a wrapper like these.
    ''' </summary>
    Public Function createIconHieghLight(ByVal col As Color, ByVal scale As Single) As Bitmap
        Return createIcon(col, scale, 0)
    End Function

    Public Function createIconRectangle(ByVal col As Color, ByVal scale As Single) As Bitmap
        Return createIcon(col, scale, 1)
    End Function

    Public Function createIconEllipse(ByVal col As Color, ByVal scale As Single) As Bitmap
        Return createIcon(col, scale, 2)
    End Function

    Public Function createIconLine(ByVal col As Color, ByVal scale As Single) As Bitmap
        Return createIcon(col, scale, 3)
    End Function

    Public Function createIconArrowLine(ByVal col As Color, ByVal scale As Single) As Bitmap
        Return createIcon(col, scale, 4)
    End Function
#End Region

End Module
