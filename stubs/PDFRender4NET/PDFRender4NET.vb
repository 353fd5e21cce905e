' Stand-in for O2S PDFRender4NET: PDFFile reads the page sizes of a PDF (through PDFsharp); RenderPage paints
' a blank sheet of the page's size, as no renderer is rebuilt.
Imports System.Drawing
Imports System.IO
Imports PdfSharp.Pdf.IO
Imports PS = PdfSharp.Pdf

Namespace O2S.Components.PDFRender4NET

    Public Class PDFSize
        Public ReadOnly Property Width As Double
        Public ReadOnly Property Height As Double
        Friend Sub New(w As Double, h As Double)
            _Width = w : _Height = h
        End Sub
    End Class

    Public Class PDFFile
        Implements IDisposable
        Private sizes As New List(Of PDFSize)
        Public Property SerialNumber As String

        ' Reads the whole stream from its start; sizes are in points as displayed (page rotation applied).
        Public Shared Function Open(stream As Stream) As PDFFile
            If stream.CanSeek Then stream.Position = 0
            Dim ms As New MemoryStream(), f As New PDFFile()
            stream.CopyTo(ms) : ms.Position = 0
            Dim pd = PdfReader.Open(ms, PdfDocumentOpenMode.Import, Sub(a As PdfPasswordProviderArgs) a.Abort = True)
            If pd Is Nothing Then Throw New InvalidOperationException("The PDF needs a password.")
            For Each p As PS.PdfPage In pd.Pages
                Dim b = If(p.HasCropBox, p.CropBoxReadOnly, p.MediaBoxReadOnly), r = ((p.Rotate Mod 360) + 360) Mod 360
                f.sizes.Add(If(r = 90 Or r = 270, New PDFSize(Math.Abs(b.Height), Math.Abs(b.Width)), New PDFSize(Math.Abs(b.Width), Math.Abs(b.Height))))
            Next
            Return f
        End Function

        Public ReadOnly Property PageCount As Integer
            Get
                Return sizes.Count
            End Get
        End Property

        Public Function GetPageSize(page As Integer) As PDFSize
            Return sizes(page)
        End Function

        ' A white sheet with a thin grey edge, one graphics unit per point, top left at (x, y).
        Public Sub RenderPage(page As Integer, g As System.Drawing.Graphics, x As Double, y As Double)
            Dim s = sizes(page), r As New RectangleF(CSng(x), CSng(y), CSng(s.Width), CSng(s.Height))
            g.FillRectangle(Brushes.White, r)
            g.DrawRectangle(Pens.LightGray, r.X, r.Y, r.Width, r.Height)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            sizes.Clear()
        End Sub
    End Class

End Namespace
