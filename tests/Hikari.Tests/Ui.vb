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
    ''' <summary>Cancels the modal dialogs and message boxes a test before may have left open.</summary>
    Public Sub CloseDialogs()
        For intTry As Integer = 1 To 5
            If Not Run(Function()
                           Dim lstModal = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList()
                           For Each f As Form In lstModal
                               f.DialogResult = DialogResult.Cancel
                           Next
                           Return lstModal.Count > 0
                       End Function) Then Return
            Thread.Sleep(300)
        Next
    End Sub

    ''' <summary>
    ''' Waits for a message box, answers it with the given result and returns its text
    ''' (Nothing when none came up in time).
    ''' </summary>
    Public Function TakeMessage(Optional answer As DialogResult = DialogResult.OK, Optional intSeconds As Integer = 20) As String
        Dim strText As String = Nothing
        WaitFor(Function()
                    For Each f As Form In Application.OpenForms
                        If f.GetType().Name = "MessageBoxForm" Then
                            strText = CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                            f.DialogResult = answer
                            Return True
                        End If
                    Next
                    Return False
                End Function, intSeconds)
        Return strText
    End Function
End Module
