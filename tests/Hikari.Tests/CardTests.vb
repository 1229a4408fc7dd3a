Imports System.Drawing
Imports System.Reflection
Imports Hikari

Public Class CardTests
    ''' <summary>J20: My Cards shows the categories, pages of 10, search, the full-size card, and deletes a card.</summary>
    <Fact>
    Public Sub MyCardsPagesSearchesShowsAndDeletes()
        Session.SignOut()
        Session.SignIn("CardKeeper", "keeper123")
        ClickLink(Function() consoleForm.lblViewCards)
        Assert.True(Ui.WaitFor(Function() CardViewerWindowOpen AndAlso CardViewerForm.ListView1.Items.Count = 2))
        Try
            Assert.Equal({"Slice of Life (1 of 3 collected)", "Test Deck (12 of 18 collected)"}, Ui.Run(Function() CardViewerForm.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray))
            Assert.Equal("Your card level is 13", Ui.Run(Function() CardViewerForm.lblCardLevel.Text))

            Ui.Run(Sub() CardViewerForm.ListView1.Items.Find("Test Deck", False)(0).Selected = True)
            Assert.True(Ui.WaitFor(Function() CardViewerForm.FlowLayoutPanel1.Controls.Count = 10 AndAlso CardViewerForm.lblStatusPages.Text = "Page 1 of 2"))
            Assert.True(Ui.Run(Function() CardViewerForm.btnNextPage.Enabled AndAlso Not CardViewerForm.btnPreviousPage.Enabled))
            Ui.Run(Sub() CardViewerForm.btnNextPage.PerformClick())
            Assert.True(Ui.WaitFor(Function() CardViewerForm.FlowLayoutPanel1.Controls.Count = 2 AndAlso CardViewerForm.lblStatusPages.Text = "Page 2 of 2"))
            Assert.Equal({"211", "212"}, Ui.Run(Function() CardViewerForm.FlowLayoutPanel1.Controls.Cast(Of Control).Select(Function(p) p.Tag.ToString).ToArray))

            Ui.Run(Sub()
                       CardViewerForm.txtSearch.Text = "deck card 1"
                       CardViewerForm.btnSearch.PerformClick()
                   End Sub)
            Assert.True(Ui.WaitFor(Function() CardViewerForm.FlowLayoutPanel1.Controls.Count = 4))
            Ui.Run(Sub()
                       CardViewerForm.txtSearch.Text = "7"
                       CardViewerForm.btnSearch.PerformClick()
                   End Sub)
            Assert.True(Ui.WaitFor(Function() CardViewerForm.FlowLayoutPanel1.Controls.Count = 1 AndAlso CStr(CardViewerForm.FlowLayoutPanel1.Controls(0).Tag) = "7"))

            ' The full-size card, its more-info and a report
            ClickLink(Function() PanelLink(CardViewerForm.FlowLayoutPanel1.Controls(0), "TemplateViewFullSizeLink"))
            Assert.True(Ui.WaitFor(Function() Application.OpenForms.OfType(Of carddetailsfrm).Any))
            Dim details As carddetailsfrm = Ui.Run(Function() Application.OpenForms.OfType(Of carddetailsfrm).First)
            Assert.Equal("School Roof", Ui.Run(Function() details.lblTitle.Text))
            Assert.NotNull(Ui.Run(Function() details.PictureBox1.Image))
            Assert.Contains("Category: Slice of Life", Ui.Run(Function() details.ToolTip1.GetToolTip(details.lblInfo)))
            ClickLink(Function() details.LinkLabelReport)
            Assert.True(Ui.WaitFor(Function() details.LinkLabelReport.Text = "Reported"))
            Ui.Run(Sub() details.Close())

            ' Delete it: a wrong password is refused, the right one deletes
            ClickLink(Function() PanelLink(CardViewerForm.FlowLayoutPanel1.Controls(0), "TemplateMoreLink"))
            Assert.True(Ui.WaitFor(Function() CStr(CardViewerForm.RightClickMenuStrip1.Tag) = "7"))
            DeleteWithPassword("wrong")
            Assert.Equal("Wrong password.", Ui.TakeMessage())
            DeleteWithPassword("keeper123")
            Assert.True(Ui.WaitFor(Function() CardViewerForm.lblCardLevel.Text = "Your card level is 12" AndAlso CardViewerForm.ListView1.Items.Count = 1))
            Assert.DoesNotContain("7", Ui.Run(Function() AllOwnedCards.ToList))
        Finally
            Ui.Run(Sub()
                       CardViewerForm.RightClickMenuStrip1.Close()
                       CardViewerForm.Close()
                   End Sub)
        End Try
    End Sub

    Private Shared Sub DeleteWithPassword(strPassword As String)
        Ui.Run(Sub() CardViewerForm.BeginInvoke(Sub() CardViewerForm.DeleteSelectedCardsToolStripMenuItem.PerformClick()))
        Assert.True(Ui.WaitFor(Function() Application.OpenForms.OfType(Of inputboxfrm).Any))
        Ui.Run(Sub()
                   Dim box As inputboxfrm = Application.OpenForms.OfType(Of inputboxfrm).First
                   box.txtInput.Text = strPassword
                   box.btnOK.PerformClick()
               End Sub)
    End Sub

    Private Shared Function PanelLink(pnl As Control, strTemplateName As String) As LinkLabel
        Return pnl.Controls.OfType(Of LinkLabel).First(Function(l) l.Name.StartsWith(strTemplateName))
    End Function

    ''' <summary>Clicks a link label as the user does (posted, so a dialog it opens does not block).</summary>
    Private Shared Sub ClickLink(getLink As Func(Of LinkLabel))
        Ui.Run(Sub()
                   Dim lnk As LinkLabel = getLink()
                   lnk.BeginInvoke(Sub() GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lnk, {New LinkLabelLinkClickedEventArgs(lnk.Links(0))}))
               End Sub)
    End Sub
End Class
