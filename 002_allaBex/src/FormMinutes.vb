' Declares the designer half of a DotNetBar Metro form: the controls it holds, how it releases
' them, and a few public state fields. The controls include text boxes, date and time inputs,
' buttons, a two-tab control holding an AdvTree and a WebBrowser, a balloon tip and an expandable
' panel. Being a partial class, it shares every field here with the rest of FormMinutes.
Imports DevComponents.AdvTree

Imports System.Data.OleDb

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormMinutes
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally ensures MyBase.Dispose still runs if disposing the component container
        ' throws, so base-class cleanup is never skipped.
        Try
            ' Owned components are released only on an explicit Dispose call; when disposing is
            ' False, as on the finalizer path, they are left alone, and the Nothing check covers a
            ' form whose container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets other code in the assembly reach each control and lets handlers in
    ''' this class bind to its events with Handles clauses; assigning a new instance to one of these
    ''' fields moves those handlers onto it.
    ''' </summary>
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBoxX_Title As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents DateTimeInput_Date As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ButtonX1 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX2 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX3 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX4 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBoxX_Name As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBoxX_Room As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents TextBoxX_member As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents TabControl1 As DevComponents.DotNetBar.TabControl
    Friend WithEvents TabControlPanel1 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabItem1 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabControlPanel2 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabItem2 As DevComponents.DotNetBar.TabItem
    Friend WithEvents AdvTree1 As DevComponents.AdvTree.AdvTree
    Friend WithEvents ColumnHeader1 As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents ColumnHeader2 As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents ColumnHeader3 As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents ColumnHeader4 As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents Node1 As DevComponents.AdvTree.Node
    Friend WithEvents Node2 As DevComponents.AdvTree.Node
    Friend WithEvents Cell1 As DevComponents.AdvTree.Cell
    Friend WithEvents ElementStyle_Cell1 As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents Cell2 As DevComponents.AdvTree.Cell
    Friend WithEvents NodeConnector1 As DevComponents.AdvTree.NodeConnector
    Friend WithEvents ElementStyle1 As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents ElementStyle2 As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents DateTimeInput_Start As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents DateTimeInput_End As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents BalloonTip1 As DevComponents.DotNetBar.BalloonTip
    Friend WithEvents ButtonX_Copy As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ExpandablePanel1 As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents ButtonX5 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX6 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX7 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX8 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Panel1 As DevComponents.DotNetBar.PanelEx

    ''' <summary>
    ''' Public, so outside code can set it; nothing shown assigns it, so it stays Nothing until
    ''' then.
    ''' </summary>
    Public frmForm1 As Form1


    ''' <summary>
    ''' These Public Integer fields start at 0 until other code writes them.
    ''' </summary>
    Public useritem_cnt As Integer

    Public mdata_cnt As Integer
    Public mdata_ix As Integer

    ''' <summary>
    ''' Starts False until other code sets it.
    ''' </summary>
    Public DocumentChange As Boolean

    ''' <summary>
    ''' Dim at class level makes xx and yy Private to this form, unlike the Public fields above;
    ''' both start at 0.
    ''' </summary>
    Dim xx As Integer
    Dim yy As Integer


End Class
