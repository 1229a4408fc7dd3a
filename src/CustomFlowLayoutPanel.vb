''' <summary>
''' The chat area of the channel and private windows. It holds one Panel per chat line (made by
''' general.CreateChatBox from ChatTemplatefrm) and is scrolled to the bottom by setting
''' VerticalScroll.Value.
''' </summary>
Public Class CustomFlowLayoutPanel
    Inherits FlowLayoutPanel

    Private bolClampingScroll As Boolean

    Public Sub New()
        MyBase.New()
        ' Painted off-screen, so adding a line or scrolling a long chat doesn't flicker.
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
        Me.DoubleBuffered = True
        Me.AutoScroll = True
    End Sub

    ''' <summary>
    ''' A chat line's text label (AutoSize, with a MaximumSize width) is wrapped to that width and
    ''' its line made tall enough. CreateChatBox sizes the line from the label's PreferredHeight,
    ''' which Mono gives for one line only; where the label has already wrapped nothing changes.
    ''' </summary>
    Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
        MyBase.OnControlAdded(e)
        Dim pnlLine As Panel = TryCast(e.Control, Panel)
        If IsNothing(pnlLine) Then Exit Sub
        Try
            ' The margin below the text is the line's top margin (its topmost control).
            Dim intMargin As Integer = Integer.MaxValue
            For Each ctrl As Control In pnlLine.Controls
                If ctrl.Top < intMargin Then intMargin = ctrl.Top
            Next
            For Each lnkText As LinkLabel In pnlLine.Controls.OfType(Of LinkLabel)()
                If lnkText.AutoSize AndAlso lnkText.MaximumSize.Width > 0 Then
                    Dim szWrapped As Size = lnkText.GetPreferredSize(New Size(lnkText.MaximumSize.Width, 0))
                    If szWrapped.Height > lnkText.Height Then
                        lnkText.AutoSize = False
                        lnkText.Size = New Size(lnkText.MaximumSize.Width, szWrapped.Height)
                        If pnlLine.Height < lnkText.Bottom + intMargin Then pnlLine.Height = lnkText.Bottom + intMargin
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' "Scroll to the bottom" is VerticalScroll.Value = VerticalScroll.Maximum (CreateChatBox,
    ''' ScrollEnd2). Maximum is the height of all the lines, so that puts the top of the view at the
    ''' last line; Mono leaves it there (an empty view), so before painting the view is brought back
    ''' to the lowest position that is still full of lines.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        If Not bolClampingScroll Then
            Dim intLowestY As Integer = Math.Max(0, Me.DisplayRectangle.Height - Me.ClientSize.Height)
            If -Me.AutoScrollPosition.Y > intLowestY Then
                bolClampingScroll = True
                Me.AutoScrollPosition = New Point(-Me.AutoScrollPosition.X, intLowestY)
                bolClampingScroll = False
            End If
        End If
        MyBase.OnPaintBackground(e)
    End Sub

    ''' <summary>
    ''' A chat line that takes focus (clicking a nickname, a link or "Copy") is not scrolled into
    ''' view: the chat stays where the user left it.
    ''' </summary>
    Protected Overrides Function ScrollToControl(ByVal activeControl As Control) As Point
        Return Me.DisplayRectangle.Location
    End Function

End Class
