Option Strict On
Option Explicit On

'The program's user settings (My.Settings): every name the code reads and writes, with its default.
Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub
#End If
#End Region

        'Mono writes the settings that are still at their defaults as empty values: hand each value in
        'again so that it is written out as it is.
        Public Overrides Sub Save()
            For Each objValue As Global.System.Configuration.SettingsPropertyValue In Me.PropertyValues
                objValue.PropertyValue = objValue.PropertyValue
            Next
            MyBase.Save()
        End Sub

        Public Shared ReadOnly Property [Default]() As MySettings
            Get

#If _MyType = "WindowsForms" Then
                If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Black")>  _
        Public Property NormalChat() As Global.System.Drawing.Color
            Get
                Return CType(Me("NormalChat"),Global.System.Drawing.Color)
            End Get
            Set
                Me("NormalChat") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("242, 242, 255")>  _
        Public Property NormalChatBackColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("NormalChatBackColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("NormalChatBackColor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Blue")>  _
        Public Property MyNickname() As Global.System.Drawing.Color
            Get
                Return CType(Me("MyNickname"),Global.System.Drawing.Color)
            End Get
            Set
                Me("MyNickname") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Blue")>  _
        Public Property OtherNicks() As Global.System.Drawing.Color
            Get
                Return CType(Me("OtherNicks"),Global.System.Drawing.Color)
            End Get
            Set
                Me("OtherNicks") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Brown")>  _
        Public Property Notices() As Global.System.Drawing.Color
            Get
                Return CType(Me("Notices"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Notices") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Orange")>  _
        Public Property Notices_BackColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("Notices_BackColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Notices_BackColor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Black")>  _
        Public Property ChatTypingArea() As Global.System.Drawing.Color
            Get
                Return CType(Me("ChatTypingArea"),Global.System.Drawing.Color)
            End Get
            Set
                Me("ChatTypingArea") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("251, 251, 255")>  _
        Public Property ChatTypingArea_BackColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("ChatTypingArea_BackColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("ChatTypingArea_BackColor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Black")>  _
        Public Property MyChat() As Global.System.Drawing.Color
            Get
                Return CType(Me("MyChat"),Global.System.Drawing.Color)
            End Get
            Set
                Me("MyChat") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("242, 242, 255")>  _
        Public Property MyChat_BackColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("MyChat_BackColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("MyChat_BackColor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Black")>  _
        Public Property NicknameListText() As Global.System.Drawing.Color
            Get
                Return CType(Me("NicknameListText"),Global.System.Drawing.Color)
            End Get
            Set
                Me("NicknameListText") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("251, 251, 255")>  _
        Public Property NicknameListBackground() As Global.System.Drawing.Color
            Get
                Return CType(Me("NicknameListBackground"),Global.System.Drawing.Color)
            End Get
            Set
                Me("NicknameListBackground") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("DarkBlue")>  _
        Public Property ActionText() As Global.System.Drawing.Color
            Get
                Return CType(Me("ActionText"),Global.System.Drawing.Color)
            End Get
            Set
                Me("ActionText") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("207, 208, 254")>  _
        Public Property Action_BackColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("Action_BackColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Action_BackColor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("251, 251, 255")>  _
        Public Property ChatBackground() As Global.System.Drawing.Color
            Get
                Return CType(Me("ChatBackground"),Global.System.Drawing.Color)
            End Get
            Set
                Me("ChatBackground") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Green")>  _
        Public Property UserParts() As Global.System.Drawing.Color
            Get
                Return CType(Me("UserParts"),Global.System.Drawing.Color)
            End Get
            Set
                Me("UserParts") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Orange")>  _
        Public Property UserPartsBackColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("UserPartsBackColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("UserPartsBackColor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Green")>  _
        Public Property UserQuits() As Global.System.Drawing.Color
            Get
                Return CType(Me("UserQuits"),Global.System.Drawing.Color)
            End Get
            Set
                Me("UserQuits") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Orange")>  _
        Public Property UserQuitsBackColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("UserQuitsBackColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("UserQuitsBackColor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property ChatBackgroundImagePath() As String
            Get
                Return CType(Me("ChatBackgroundImagePath"),String)
            End Get
            Set
                Me("ChatBackgroundImagePath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Nickname() As String
            Get
                Return CType(Me("Nickname"),String)
            End Get
            Set
                Me("Nickname") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property NicknamePassword() As String
            Get
                Return CType(Me("NicknamePassword"),String)
            End Get
            Set
                Me("NicknamePassword") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property DonorName() As String
            Get
                Return CType(Me("DonorName"),String)
            End Get
            Set
                Me("DonorName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property DonorKey() As String
            Get
                Return CType(Me("DonorKey"),String)
            End Get
            Set
                Me("DonorKey") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property DecisionSlot1() As String
            Get
                Return CType(Me("DecisionSlot1"),String)
            End Get
            Set
                Me("DecisionSlot1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property DecisionSlot2() As String
            Get
                Return CType(Me("DecisionSlot2"),String)
            End Get
            Set
                Me("DecisionSlot2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property DecisionSlot3() As String
            Get
                Return CType(Me("DecisionSlot3"),String)
            End Get
            Set
                Me("DecisionSlot3") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property DecisionSlot4() As String
            Get
                Return CType(Me("DecisionSlot4"),String)
            End Get
            Set
                Me("DecisionSlot4") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property DecisionSlot5() As String
            Get
                Return CType(Me("DecisionSlot5"),String)
            End Get
            Set
                Me("DecisionSlot5") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property InitialDirectoryCardUpload() As String
            Get
                Return CType(Me("InitialDirectoryCardUpload"),String)
            End Get
            Set
                Me("InitialDirectoryCardUpload") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Upgraded() As Boolean
            Get
                Return CType(Me("Upgraded"),Boolean)
            End Get
            Set
                Me("Upgraded") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property EnableNickLogging() As Boolean
            Get
                Return CType(Me("EnableNickLogging"),Boolean)
            End Get
            Set
                Me("EnableNickLogging") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property chkRememberPassword() As Boolean
            Get
                Return CType(Me("chkRememberPassword"),Boolean)
            End Get
            Set
                Me("chkRememberPassword") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property chkDisablePrivateMessages() As Boolean
            Get
                Return CType(Me("chkDisablePrivateMessages"),Boolean)
            End Get
            Set
                Me("chkDisablePrivateMessages") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property chkNotifyDisablePM() As Boolean
            Get
                Return CType(Me("chkNotifyDisablePM"),Boolean)
            End Get
            Set
                Me("chkNotifyDisablePM") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property chkDisableHarmonization() As Boolean
            Get
                Return CType(Me("chkDisableHarmonization"),Boolean)
            End Get
            Set
                Me("chkDisableHarmonization") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property chkDontShowFlowers() As Boolean
            Get
                Return CType(Me("chkDontShowFlowers"),Boolean)
            End Get
            Set
                Me("chkDontShowFlowers") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property chkShowJoins() As Boolean
            Get
                Return CType(Me("chkShowJoins"),Boolean)
            End Get
            Set
                Me("chkShowJoins") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property chkShowQuits() As Boolean
            Get
                Return CType(Me("chkShowQuits"),Boolean)
            End Get
            Set
                Me("chkShowQuits") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property chkShowParts() As Boolean
            Get
                Return CType(Me("chkShowParts"),Boolean)
            End Get
            Set
                Me("chkShowParts") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property chkShowKicks() As Boolean
            Get
                Return CType(Me("chkShowKicks"),Boolean)
            End Get
            Set
                Me("chkShowKicks") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property chkShowModeChanges() As Boolean
            Get
                Return CType(Me("chkShowModeChanges"),Boolean)
            End Get
            Set
                Me("chkShowModeChanges") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property chkWordFilterEnabled() As Boolean
            Get
                Return CType(Me("chkWordFilterEnabled"),Boolean)
            End Get
            Set
                Me("chkWordFilterEnabled") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property chkPrivateFromFriendsOnly() As Boolean
            Get
                Return CType(Me("chkPrivateFromFriendsOnly"),Boolean)
            End Get
            Set
                Me("chkPrivateFromFriendsOnly") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property chkHarmonizationFromFriendsOnly() As Boolean
            Get
                Return CType(Me("chkHarmonizationFromFriendsOnly"),Boolean)
            End Get
            Set
                Me("chkHarmonizationFromFriendsOnly") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property lstVIPFriends() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("lstVIPFriends"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("lstVIPFriends") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property lstWordFilter() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("lstWordFilter"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("lstWordFilter") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property lstCaptureWords() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("lstCaptureWords"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("lstCaptureWords") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property lstIgnoreChannel_ForCaptureWords() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("lstIgnoreChannel_ForCaptureWords"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("lstIgnoreChannel_ForCaptureWords") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property RecentChannelsList() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("RecentChannelsList"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("RecentChannelsList") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property RecentProfileList() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("RecentProfileList"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("RecentProfileList") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property IgnoreCodes() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("IgnoreCodes"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("IgnoreCodes") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("800, 600")>  _
        Public Property ClientSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("ClientSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("ClientSize") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property ClientLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("ClientLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("ClientLocation") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")>  _
        Public Property WindowState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("WindowState"),Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("WindowState") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("221")>  _
        Public Property CardViewerSplitter() As Integer
            Get
                Return CType(Me("CardViewerSplitter"),Integer)
            End Get
            Set
                Me("CardViewerSplitter") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.Hikari.My.MySettings
            Get
                Return Global.Hikari.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
