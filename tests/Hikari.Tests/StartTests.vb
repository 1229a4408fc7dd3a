Imports System.Drawing
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests
    <Fact>
    Public Sub MainFormComesUpWithTheConsoleSignInPanel()
        ' Start only does work on first use; SignOut returns early when nothing is connected, so a
        ' session left by an earlier test is quit and the sign-in panel comes back.
        Ui.Start()
        Session.SignOut()
        ' The console has to sit inside the one main MDI window, polled because the form may
        ' appear a moment after startup.
        Assert.True(Ui.WaitFor(Function() Hikari.consoleForm.Visible AndAlso Hikari.consoleForm.MdiParent Is Hikari.My.MyProject.Forms.mdifrm))
        Assert.True(Ui.Run(Function() Hikari.consoleForm.LoginDetailsPanel.Visible))
    End Sub

    ''' <summary>Closing the main window while signed in saves its place before the close goes on (the close is raised, not carried out: the tests share the one main window).</summary>
    <Fact>
    Public Sub ClosingWhileSignedInSavesTheWindow()
        Session.SignIn("Sakura", "sakura123")
        Dim bolSaved As Boolean = Ui.Run(Function()
                                              Dim frm As Form = Hikari.My.MyProject.Forms.mdifrm
                                              frm.WindowState = FormWindowState.Normal
                                              frm.Location = New Point(60, 40)
                                              ' The stored place is set to (1,1) first, so a true
                                              ' result can only come from the closing handlers
                                              ' writing (60,40).
                                              Hikari.My.Settings.ClientLocation = New Point(1, 1)
                                              ' OnFormClosing is protected, so reflection raises
                                              ' the FormClosing handlers without closing the main
                                              ' window the other tests share.
                                              GetType(Form).GetMethod("OnFormClosing", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {New FormClosingEventArgs(CloseReason.UserClosing, False)})
                                              Return Hikari.My.Settings.ClientLocation = New Point(60, 40)
                                          End Function)
        ' The test expects the raised close to quit the session, so it waits for the disconnect
        ' before the next test signs in.
        Session.WaitSignedOut()
        Assert.True(bolSaved, "place saved")
    End Sub
End Class
