''' <summary>
''' A notice form: the OK button closes it, and clicking the second link label opens an external web
''' page through Process.Start.
''' </summary>
Public Class needprivilegefrm

    Private Sub needprivilegefrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Process.Start("http://www.pointsportal.example/morepoints")
    End Sub
End Class
