Partial Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    Friend WithEvents ButtonItem_Text As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonItem_Freetext As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonItem_ArrowLine As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonItem_HieghLight As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonItem_Pen As DevComponents.DotNetBar.ButtonX
    Friend WithEvents MetroStatusBar1 As DevComponents.DotNetBar.Metro.MetroStatusBar
    Friend WithEvents LabelItem_Status As DevComponents.DotNetBar.LabelItem
    Friend WithEvents SwitchButtonItem_Rotate90 As DevComponents.DotNetBar.SwitchButtonItem
    Friend WithEvents LabelItem_dmy As DevComponents.DotNetBar.LabelItem
    Friend WithEvents LabelItem1 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents ButtonItem_Left As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem_Right As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents LabelItem_pagelabel As DevComponents.DotNetBar.LabelItem
    Friend WithEvents TextBoxItem_currpage As DevComponents.DotNetBar.TextBoxItem
    Friend WithEvents LabelItem_TotalPage As DevComponents.DotNetBar.LabelItem
    Friend WithEvents MetroTabPanel_Tool As DevComponents.DotNetBar.Metro.MetroTabPanel
    Friend WithEvents MetroTabItem_Tool As DevComponents.DotNetBar.Metro.MetroTabItem
    Friend WithEvents LabelItem3 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents TabStrip1 As DevComponents.DotNetBar.SuperTabStrip
    Friend WithEvents SuperTabItem1 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents MetroTabPanel1 As DevComponents.DotNetBar.Metro.MetroTabPanel
    Friend WithEvents MetroTabItem_Paint As DevComponents.DotNetBar.Metro.MetroTabItem
    Friend WithEvents ButtonItem_Paint_Close As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonItem_Paint_Pen As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonItem_Paint_TabPen As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonItem_Paint_Text As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ComboBoxItem_Paint_Font As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ComboBoxItem_Paint_FontSize As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents TextBoxItem_Text As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents ButtonItem_PaintTool As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ComboItem1 As DevComponents.Editors.ComboItem
    Friend WithEvents Panel_TextColor As DevComponents.DotNetBar.PanelEx
    Friend WithEvents ButtonItem_AddDoc As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonItem_Menu As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem_Save As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem_New As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem_Open As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem_Close As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem_ReloadDoc As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem_RefDoc As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem_OnlySync As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem_QuizReport As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem_Print As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem_Preview As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem_Help As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem_Recent As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem_Option As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem_Exit As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem_keyboard As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents LabelItem2 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents ButtonItem_Sync As DevComponents.DotNetBar.ButtonItem

End Class
