Public Class StartupTests
    ' The program starts as My.MyApplication starts it, seeds its settings from settings.sav, reads its config,
    ' configures itself from the server, and Form1_Load and Form1_Shown run to their end (the login is cancelled).
    <Fact>
    Public Sub MyApplicationStartsForm1ThroughLoadAndShown()
        WriteConfig()
        Dim main As Form1 = Nothing
        OnUi(Sub()
                 Answer(Of DialogServer)(Sub(d)
                                             d.ListBox1.SelectedIndex = 0
                                             d.DialogResult = DialogResult.OK
                                         End Sub)
                 Answer(Of DialogLogin)(Sub(d) d.Close())
                 Answer(Of Form1)(Sub(f)
                                      main = f
                                      f.Close()
                                  End Sub, Function(f) Not f.LabelItem_pagelabel.Visible)
                 Call New Global.allaBex.My.MyApplication().Run({})
             End Sub)
        Assert.NotNull(main)
        Assert.Equal(Global.allaBex.My.Resources.TITLE, main.Text)
        Assert.False(main.ButtonItem_Help.Visible)
        Assert.True(main.ButtonItem_UserList.Visible)
        Assert.Equal(ServerUrl, main.server_URL)
        Assert.Equal("/tmp/", main.g_ekitpath) ' settings.sav
    End Sub
End Class
