Option Explicit On

Module timervariables
    ''' <summary>
    ''' ChannelListing Update Timer
    ''' </summary>
    ''' <remarks>To avoid flooding of request on VB.MessageBox>ChannelList>ToolStrip.vb</remarks>
    Public ChannelList_timer As Integer = -1

    ''' <summary>
    ''' Chat Dialog timer
    ''' </summary>
    ''' <remarks>If a dialog was called to refresh, set the timer to avoid flooding of REQUEST</remarks>
    Public ChatDialogDownloadAgain_timer As Integer = -1


    ''' <summary>
    ''' Harmonize Again Timer
    ''' </summary>
    ''' <remarks>If the cursor moves in the Image Panel Asking to harmonize again, set the timer to move. - THIS IS TO PREVENT FLOODING OF MAXIMUM HARMONIZATION VECTOR</remarks>
    Public HarmonizeAgain_timer As Integer = -1


    ''' <summary>
    ''' Timer for Flowers
    ''' </summary>
    ''' <remarks>To avoid flooding for users that use "/me send flower" to not flood channels and chat. Move Timer 1 and prevent /me send flower only at specific seconds apart'</remarks>
    Public FlowerTimer_timer As Integer = -1

    ''' <summary>
    ''' Chanserv Console Use Timer
    ''' </summary>
    ''' <remarks>Cannot use console multiple times based on timer - 1 will prevent the large volume of PRIVMSG being sent</remarks>
    Public ChanServConsoleUseButton_timer As Integer = -1

    ''' <summary>
    ''' Whereis Request Timer
    ''' </summary>
    ''' <remarks>Cannot request too often - Use timer 1 to prevent requests, and hamper save CPU requests to IRC</remarks>
    Public WhereIs_request_timer As Integer = -1

    ''' <summary>
    ''' Reconnection timer
    ''' </summary>
    ''' <remarks></remarks>
    Public Reconnect_timer As Integer = -1

    Public intReconnect_Tries As Integer = 0

    ''' <summary>
    ''' Join Channel Delay 
    ''' </summary>
    ''' <remarks></remarks>
    Public JoinChannel_timer As Integer = -1

    ''' <summary>
    ''' Expire Icons Timer going -1 to 2
    ''' </summary>
    ''' <remarks></remarks>
    Public ExpireIcons_timer As Integer = -1

    ''' <summary>
    ''' Expire Profile Image fiering from -1 to 12
    ''' </summary>
    ''' <remarks></remarks>
    Public ExpireProfileImages_timer As Integer = -1

    ''' <summary>
    ''' Creates a delay on the items displayed in the secure card system because too many executions at the same time might crash it
    ''' </summary>
    ''' <remarks></remarks>
    Public ExpireCards_timer As Integer = -1

    ''' <summary>
    ''' Create a delay on the create,edit,delete slots on secure store to prevent abuse of requests
    ''' </summary>
    ''' <remarks></remarks>
    Public CreateStoreDelay_timer As Int16 = -1

    ''' <summary>
    ''' Create a Ping method Responder on Store Server
    ''' </summary>
    ''' <remarks></remarks>
    Public StorePing_timer As Int16 = -1

    ''' <summary>
    ''' Add Category Image Update counter for store up to 1024 //-1 is disabled
    ''' </summary>
    ''' <remarks></remarks>
    Public Category_TotalCount_Update_timer As Int16 = -1

    ''' <summary>
    ''' Create a http ping counter of first and seconds 0 for Reconnecting, and 1 for disconnecting
    ''' </summary>
    Public HttpPingCounter_timer As Int16 = -1

    ''' <summary>
    ''' Create Add Time Here For GuestNickCreation to be random
    ''' </summary>
    Public AdUpdate_timer As Integer = 0
End Module
