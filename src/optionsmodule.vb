''' <summary>
''' Chat options (Options / Chat). Loaded from My.Settings by mdifrm.LoadChatOptions and changed by
''' optionsfrm.
''' </summary>
Module optionsmodule
    Public bolDisablePrivateMessages As Boolean
    Public bolNotifyDisablePM As Boolean
    Public bolDisableHarmonization As Boolean
    Public bolDontShowFlowers As Boolean
    Public bolShowJoins As Boolean = True
    Public bolShowQuits As Boolean = True
    Public bolShowParts As Boolean = True
    Public bolShowKicks As Boolean = True
    Public bolShowModeChanges As Boolean = True
End Module
