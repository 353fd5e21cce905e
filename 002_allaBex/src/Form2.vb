' Designer half of Form2, a DotNetBar metro form with two buttons, a PDF annotation type and a
' Form1 reference, plus a Dispose override that frees designer components.
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDFView4NET.Documents

Imports O2S.Components.PDFView4NET.Imaging
Imports O2S.Components.PDFView4NET

Imports O2S.Components.PDFView4NET.Annotations
Imports DevComponents.DotNetBar
Imports Xceed.Compression
Imports Xceed.Compression.Formats
Imports allaBex.StaticClass

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form2
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit dispose and only when the designer
            ' created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Finally makes sure the base form is disposed even if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    '文档属性
    '图标
    '图标菜单
    Friend WithEvents ButtonX1 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX2 As DevComponents.DotNetBar.ButtonX

    ''' <summary>
    ''' The brackets let the keyword Type be used as a field name.
    ''' </summary>
    Public [Type] As PDFAnnotationType  '类型

    Public frmForm1 As Form1

End Class
