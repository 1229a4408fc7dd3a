Module formhandling

    Public ChannelDialogOpen As String
    ' Holds the name of the channel that has the dialog open,
    ' and also confirms that a channel dialog is currently open

    Public consoleForm As consolefrm = New consolefrm
    ''' <summary>
    ''' Each key maps to one details window; Dictionary.Add throws if the key is already present.
    ''' </summary>
    Public lstCardDetailsfrm As Dictionary(Of String, carddetailsfrm) = New Dictionary(Of String, carddetailsfrm)()

    Public strActiveChannelOrPM_LCase As String

    Public channelDialog As channeldialogfrm
    Public CardViewerForm As cardviewerfrm
    Public profileManager As profilemanagerfrm
    Public UploadImageForm As uploadimagefrm
    Public AboutForm As aboutfrm
    Public ChanServForm As adminconsolefrm
    Public NickMentionForm As nickmentionfrm
    Public ChannelMessagesForm As channelmessagesfrm
    Public RegisterForm As registerfrm
    Public MarketSellForm As marketfrm

    ' Allows for referencing of the open forms, eg usercard form, channel dialog

    Public MemoWindowOpen As Boolean
    Public MemoSentWindowOpen As Boolean
    Public ProfileManagerOpen As Boolean
    Public UploadImageOpen As Boolean
    Public ChanServConsoleWindowOpen As Boolean
    Public NickMentionWindowOpen As Boolean
    Public IgnoreDialogOpen As Boolean
    Public ChannelMessagesWindowOpen As Boolean
    Public OptionsDialogOpen As Boolean
    Public CardsWindowOpen As Boolean
    Public CardViewerWindowOpen As Boolean
    Public RegisterFormOpen As Boolean
    Public BadWordListFormOpen As Boolean
    Public UploadStationFormOpen As Boolean
    Public MarketSellFormOpen As Boolean
    'bool that confirms a dialog window is open

    Public CardViewerHasFocus As Boolean
    Public CardWindowHasFocus As Boolean
    ' Bools that confirm that the card viewer or card window has focus
    'used to turn off and on different system events, such as toast noticications or key shortcuts

    Public ObjectToolTip As System.Windows.Forms.ToolTip = New ToolTip

    ''' <summary>
    ''' InputBox2 only reads these after the prompt closes; nothing here resets them between
    ''' prompts, so an earlier answer stays until the input form overwrites it.
    ''' </summary>
    Public strInputBoxAnswer As String
    Public strInputBoxCloseReason As String
    ' Allows for input from an empty inputbox form

    Public bolUserIsInAChannel As Boolean

    ''' <summary>
    ''' Shows a modal prompt and returns the typed text, or the sentinel "0cancelled0" on Cancel, so
    ''' callers test for that value rather than an empty string.
    ''' </summary>
    Function InputBox2(strMessageTitle As String, strWindowTitle As String, strPresetText As String,
                       Optional intMaxLength As Int16 = 120, Optional bolPasswordField As Boolean = False,
                       Optional bolAllowNullValue As Boolean = False) As String

        Dim frmInputBox As inputboxfrm = New inputboxfrm()

        If bolPasswordField Then
            frmInputBox.txtInput.PasswordChar = "*"c
        End If

        frmInputBox.Text = strWindowTitle
        frmInputBox.lblMessage.Text = strMessageTitle
        frmInputBox.txtInput.Text = strPresetText
        frmInputBox.txtInput.MaxLength = intMaxLength
        frmInputBox.bolAllowNullValue = bolAllowNullValue

        If frmInputBox.txtInput.CanFocus Then
            frmInputBox.txtInput.SelectAll()
            frmInputBox.txtInput.Focus()
        End If

        frmInputBox.ShowDialog()
        frmInputBox.Dispose()

        ' Only the exact reason "CancelButton" counts as a cancel; any other close returns the
        ' stored answer.
        If strInputBoxCloseReason = "CancelButton" Then
            Return "0cancelled0"
        Else
            Return strInputBoxAnswer
        End If

    End Function


End Module
