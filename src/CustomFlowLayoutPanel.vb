''' <summary>
''' The chat area of the channel and private windows. It holds one Panel per chat line (made by
''' general.CreateChatBox from ChatTemplatefrm) and is scrolled to the bottom by setting
''' VerticalScroll.Value.
''' </summary>
Public Class CustomFlowLayoutPanel
    Inherits FlowLayoutPanel

    Public Sub New()
        MyBase.New()
        ' Painted off-screen, so adding a line or scrolling a long chat doesn't flicker.
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
        Me.DoubleBuffered = True
        Me.AutoScroll = True
    End Sub

    ''' <summary>
    ''' A chat line that takes focus (clicking a nickname, a link or "Copy") is not scrolled into
    ''' view: the chat stays where the user left it.
    ''' </summary>
    Protected Overrides Function ScrollToControl(ByVal activeControl As Control) As Point
        Return Me.DisplayRectangle.Location
    End Function

End Class
