Imports System.Drawing
Imports Hikari

Public Class ProfileTests
    <Fact>
    Public Sub Explore()
        Session.SignIn("Tomoyo", "tomoyo123")
        Ui.Run(Sub() consoleForm.lblProfileArea.Links(0).Enabled = True)
        Ui.Run(Sub() consoleForm.GetType().GetMethod("lblProfileArea_LinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(consoleForm, {Nothing, Nothing}))
        Dim viewer As profileviewerfrm = Ui.Run(Function() Application.OpenForms.OfType(Of profileviewerfrm).FirstOrDefault)
        Assert.NotNull(viewer)
        Ui.Run(Sub()
                   viewer.ComboBox_ViewProfile.Text = "Tomoyo"
                   viewer.btnViewProfile.PerformClick()
               End Sub)
        Threading.Thread.Sleep(3000)
        Console.WriteLine("desc=" & Ui.Run(Function() viewer.txtProfileDescription.Text) & " title=" & Ui.Run(Function() viewer.Text) & " combo=" & Ui.Run(Function() viewer.ComboBox_ViewProfile.Text))
        Ui.Run(Sub() viewer.LinkLabelEditProfile.GetType().GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(viewer.LinkLabelEditProfile, {New LinkLabelLinkClickedEventArgs(viewer.LinkLabelEditProfile.Links(0))}))
        Threading.Thread.Sleep(3000)
        Ui.Run(Sub() profileManager.BeginInvoke(Sub() profileManager.LinkUploadNewImage.GetType().GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(profileManager.LinkUploadNewImage, {New LinkLabelLinkClickedEventArgs(profileManager.LinkUploadNewImage.Links(0))})))
        Threading.Thread.Sleep(3000)
        Ui.Run(Sub()
                   For Each f As Form In Application.OpenForms
                       Console.WriteLine("form " & f.GetType().FullName & " '" & f.Text & "'")
                       Dump(f, "  ")
                   Next
               End Sub)
        Process.Start("import", "-window root /tmp/prof1.png").WaitForExit()
    End Sub

    Private Shared Sub Dump(c As Control, strIndent As String)
        For Each ch As Control In c.Controls
            Console.WriteLine(strIndent & ch.GetType().Name & " " & ch.Name & " '" & ch.Text & "' " & ch.Visible)
            If strIndent.Length < 8 Then Dump(ch, strIndent & "  ")
        Next
    End Sub
End Class
