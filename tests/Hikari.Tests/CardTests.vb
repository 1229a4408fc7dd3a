Imports System.Drawing
Imports System.Reflection
Imports Hikari

Public Class CardTests
    <Fact>
    Public Sub Explore20()
        Session.SignOut()
        Session.SignIn("CardKeeper", "keeper123")
        ClickLink(Function() consoleForm.lblViewCards)
        Assert.True(Ui.WaitFor(Function() CardViewerWindowOpen AndAlso CardViewerForm.ListView1.Items.Count > 0))
        Threading.Thread.Sleep(2000)
        Ui.Run(Sub()
                   Console.WriteLine("level=" & CardViewerForm.lblCardLevel.Text & " status=" & CardViewerForm.lblStatusTotalCards.Text)
                   For Each i As ListViewItem In CardViewerForm.ListView1.Items
                       Console.WriteLine("cat " & i.Name & " | " & i.Text)
                   Next
                   CardViewerForm.ListView1.Items(1).Selected = True
               End Sub)
        Threading.Thread.Sleep(3000)
        Ui.Run(Sub()
                   Console.WriteLine("panels=" & CardViewerForm.FlowLayoutPanel1.Controls.Count & " pages=" & CardViewerForm.lblStatusPages.Text & " status=" & CardViewerForm.lblStatusTotalCards.Text & " next=" & CardViewerForm.btnNextPage.Enabled)
               End Sub)
        Process.Start("import", "-window root /tmp/cards20a.png").WaitForExit()
    End Sub

    Private Shared Sub ClickLink(getLink As Func(Of LinkLabel))
        Ui.Run(Sub()
                   Dim lnk As LinkLabel = getLink()
                   lnk.BeginInvoke(Sub() GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lnk, {New LinkLabelLinkClickedEventArgs(lnk.Links(0))}))
               End Sub)
    End Sub
End Class
