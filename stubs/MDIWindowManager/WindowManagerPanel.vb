'Stand-in for the third-party MDIWindowManager library, which no registry serves:
'a tab strip of the MDI children of the form it sits on, with the members the program uses.
Imports System.ComponentModel

Public Enum ButtonRenderMode
    [Default]
    Vista
End Enum

Public Enum WindowManagerOrientation
    Top
    BottomLeft
End Enum

Public Enum TabStyle
    Tabs
    Buttons
End Enum

Public Enum TabsProvider
    [Default]
End Enum

Public Class WrappedWindowCancelEventArgs
    Inherits CancelEventArgs

    Public Property Window As Form
End Class

Public Class WindowManagerPanel
    Inherits Panel

    Private WithEvents ParentMdiForm As Form
    Private ReadOnly Strip As New ToolStrip With {.Dock = DockStyle.Fill, .GripStyle = ToolStripGripStyle.Hidden, .ImageScalingSize = New Size(16, 16)}

    Public Event WindowPoppingIn(ByVal sender As Object, ByVal e As WrappedWindowCancelEventArgs)

    ''' <summary>
    ''' Of these settings the stub reads only AutoDetectMdiChildWindows, ShowIcons, ShowCloseButton
    ''' and DisableCloseAction. The others are stored and ignored: the strip always docks at the
    ''' top, whatever Orientation says. WindowPoppingIn is never raised here, whereas the library
    ''' itself lays out, styles and pops windows out by these settings.
    ''' </summary>
    Public Property AllowUserVerticalRepositioning As Boolean
    Public Property AutoDetectMdiChildWindows As Boolean = True
    Public Property AutoHide As Boolean
    Public Property ButtonRenderMode As ButtonRenderMode
    Public Property DisableCloseAction As Boolean
    Public Property DisableHTileAction As Boolean
    Public Property DisablePopoutAction As Boolean
    Public Property DisableTileAction As Boolean
    Public Property EnableTabPaintEvent As Boolean
    Public Property MinMode As Boolean
    Public Property Orientation As WindowManagerOrientation
    Public Property ShowCloseButton As Boolean = True
    Public Property ShowIcons As Boolean = True
    Public Property ShowLayoutButtons As Boolean
    Public Property ShowTitle As Boolean
    Public Property Style As TabStyle
    Public Property TabRenderMode As TabsProvider
    Public Property TitleBackColor As Color
    Public Property TitleForeColor As Color

    Public Sub New()
        Dock = DockStyle.Top 'keeps the MDI children below the strip
        Controls.Add(Strip)
    End Sub

    Protected Overrides Sub OnParentChanged(e As EventArgs)
        MyBase.OnParentChanged(e)
        ParentMdiForm = FindForm()
    End Sub

    Private Sub ParentMdiForm_MdiChildActivate(sender As Object, e As EventArgs) Handles ParentMdiForm.MdiChildActivate
        If AutoDetectMdiChildWindows Then RefreshTabs()
    End Sub

    'One tab per MDI child: its icon and text; a click activates it, the close button closes it.
    Public Sub RefreshTabs()
        Strip.Items.Clear()
        If ParentMdiForm Is Nothing Then Return
        For Each child As Form In ParentMdiForm.MdiChildren
            Dim f As Form = child
            RemoveHandler f.TextChanged, AddressOf Child_Changed
            AddHandler f.TextChanged, AddressOf Child_Changed
            RemoveHandler f.FormClosed, AddressOf Child_Changed
            AddHandler f.FormClosed, AddressOf Child_Changed
            If f.IsDisposed OrElse Not f.Visible Then Continue For
            Dim tab As New ToolStripButton(f.Text) With {.Tag = f, .Checked = f Is ParentMdiForm.ActiveMdiChild}
            If ShowIcons AndAlso f.Icon IsNot Nothing Then tab.Image = f.Icon.ToBitmap()
            AddHandler tab.Click, Sub() f.Activate()
            Strip.Items.Add(tab)
            If ShowCloseButton AndAlso Not DisableCloseAction AndAlso f.ControlBox Then
                Dim closeButton As New ToolStripButton("x") With {.Tag = f, .ToolTipText = "Close"}
                AddHandler closeButton.Click, Sub() f.Close()
                Strip.Items.Add(closeButton)
            End If
        Next
    End Sub

    Private Sub Child_Changed(sender As Object, e As EventArgs)
        If Not IsDisposed Then BeginInvoke(New MethodInvoker(AddressOf RefreshTabs))
    End Sub
End Class
