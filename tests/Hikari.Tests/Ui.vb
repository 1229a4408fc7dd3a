Imports System.Threading

''' <summary>
''' Runs the program's main form on a UI thread of its own, as the application framework does,
''' and lets the tests act on it there and wait for what it shows.
''' </summary>
Public Module Ui
    Private UiThread As Thread
    Private MainForm As Form
    Private ReadOnly Started As New ManualResetEvent(False)

    Public Sub Start()
        If UiThread IsNot Nothing Then Return
        UiThread = New Thread(Sub()
                                  MainForm = Hikari.My.MyProject.Forms.mdifrm
                                  AddHandler MainForm.Shown, Sub() Started.Set()
                                  Application.Run(MainForm)
                              End Sub)
        UiThread.SetApartmentState(ApartmentState.STA)
        UiThread.IsBackground = True
        UiThread.Start()
        If Not Started.WaitOne(60000) Then Throw New TimeoutException("The main form did not come up")
    End Sub

    Public Function Run(Of T)(f As Func(Of T)) As T
        Start()
        Return CType(MainForm.Invoke(f), T)
    End Function

    Public Sub Run(a As Action)
        Start()
        MainForm.Invoke(a)
    End Sub

    ''' <summary>Polls a condition on the UI thread until it holds or the time is up.</summary>
    Public Function WaitFor(condition As Func(Of Boolean), Optional intSeconds As Integer = 20) As Boolean
        Dim dateUntil As Date = Now.AddSeconds(intSeconds)
        Do
            If Run(condition) Then Return True
            Thread.Sleep(100)
        Loop While Now < dateUntil
        Return False
    End Function
End Module
