<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests
    <Fact>
    Public Sub MainFormComesUpWithTheConsoleSignInPanel()
        Ui.Start()
        Session.SignOut()
        Assert.True(Ui.WaitFor(Function() Hikari.consoleForm.Visible AndAlso Hikari.consoleForm.MdiParent Is Hikari.My.MyProject.Forms.mdifrm))
        Assert.True(Ui.Run(Function() Hikari.consoleForm.LoginDetailsPanel.Visible))
    End Sub
End Class
