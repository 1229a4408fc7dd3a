''' <summary>
''' The splash screen the application framework shows (My.MyApplication.OnCreateSplashScreen)
''' while mdifrm loads.
''' </summary>
Public Class splashfrm

End Class
