''' <summary>
''' Dialog whose button turns the checked box into a Cancel, Yes or No result and closes.
''' </summary>
Public Class DialogSync

    
    Sub New()
        Call setLocale()
        InitializeComponent()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' If none is checked, Close under ShowDialog reports Cancel.
        If CheckBoxX1.Checked Then Me.DialogResult = DialogResult.Cancel
        ' Each later check overwrites the result, so if several boxes are checked the last one
        ' wins.
        If CheckBoxX2.Checked Then Me.DialogResult = DialogResult.Yes
        If CheckBoxX3.Checked Then Me.DialogResult = DialogResult.No
        Me.Close()

    End Sub
End Class
