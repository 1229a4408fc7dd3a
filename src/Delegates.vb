''' <summary>
''' Applies simple changes to Windows Forms controls on the thread that owns each control. Each
''' public Sub checks InvokeRequired. When it is called from another thread, the Sub wraps itself in
''' its matching delegate and passes it to Control.Invoke, which reruns the same Sub on the owning
''' thread. On that rerun InvokeRequired is false, so the property is set directly.
''' </summary>
Public Module Delegates
    Public Delegate Sub ClearListViewInvoker(ByRef ctrlControl As ListView)
    Public Sub ClearListView(ByRef ctrlControl As ListView)

        If ctrlControl.InvokeRequired Then
            ' The delegate's signature must match ClearListView exactly, or AddressOf will not
            ' compile.
            Dim d As New ClearListViewInvoker(AddressOf ClearListView)
            ' Invoke blocks the caller until the list has been cleared on the UI thread.
            ctrlControl.Invoke(d, New Object() {ctrlControl})
        Else
            ctrlControl.Items.Clear()
        End If

    End Sub
    Public Delegate Sub SetControlVisibilityInvoker(ByRef ctrlControl As Control, ByVal bolShow As Boolean)
    Public Sub SetControlVisibility(ByRef ctrlControl As Control, ByVal bolShow As Boolean)
        
        If ctrlControl.InvokeRequired Then
            Dim d As New SetControlVisibilityInvoker(AddressOf SetControlVisibility)
            ' The array's elements must follow the delegate's parameter order: control first, then
            ' flag.
            ctrlControl.Invoke(d, New Object() {ctrlControl, bolShow})
        Else
            ctrlControl.Visible = bolShow
        End If
        
    End Sub
    Public Delegate Sub SetControlTextInvoker(ByRef ctrlControl As Control, strText As String)
    Public Sub SetControlText(ByRef ctrlControl As Control, strText As String)

        If ctrlControl.InvokeRequired Then
            Dim d As New SetControlTextInvoker(AddressOf SetControlText)
            ctrlControl.Invoke(d, New Object() {ctrlControl, strText})
        Else
            ctrlControl.Text = strText
        End If

    End Sub
    Public Delegate Sub SetControlStatusInvoker(ByRef ctrlControl As Control, bolEnable As Boolean)
    Public Sub SetControlStatus(ByRef ctrlControl As Control, bolEnable As Boolean)

        If ctrlControl.InvokeRequired Then
            Dim d As New SetControlStatusInvoker(AddressOf SetControlStatus)
            ctrlControl.Invoke(d, New Object() {ctrlControl, bolEnable})
        Else
            ctrlControl.Enabled = bolEnable
        End If

    End Sub
End Module
