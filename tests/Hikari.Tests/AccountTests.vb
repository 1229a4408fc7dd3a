Imports Hikari

Public Class AccountTests
    <Fact>
    Public Sub SignInShowsTheChannelList()
        Session.SignIn("Sakura", "sakura123")
        Assert.True(Ui.Run(Function() consoleForm.lvChannels.Items.Cast(Of ListViewItem).Any(Function(i) i.Text = "#lobby")))
        Session.SignOut()
    End Sub
End Class
