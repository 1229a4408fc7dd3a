''' <summary>
''' Dialog that edits which kinds of blocking apply to one lowercase nickname, which the caller sets
''' in strIgnoreUserLCase before showing it. Load marks the dialog open, ticks the boxes from the
''' stored entry and records their states. OK compares the boxes with those recorded states and
''' closes without change when they match. Otherwise it builds a new flag set and passes it to
''' Ignore_AddOrUpdateNick. Closing clears the open flag.
''' </summary>
Public Class ignorefrm
    '----------------------------------------------
    'Public
    '----------------------------------------------
    Public strIgnoreUserLCase As String

    '----------------------------------------------
    'Private
    '----------------------------------------------
    Private Original_chk_PublicMessages As CheckState
    Private Original_chk_PrivateMessages As CheckState
    Private Original_chk_Harmonization As CheckState
    Private Original_chk_Icon As CheckState

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub ignorefrm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Clearing the flag lets ShowIgnoreUserDialog open a new block dialog again.
        formhandling.IgnoreDialogOpen = False
    End Sub

    Private Sub ignorefrm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim IgnoreTypes As IgnoreTypesStructure

        ' Set first so ShowIgnoreUserDialog refuses a second dialog while this one is open.
        formhandling.IgnoreDialogOpen = True

        If dictionary_IgnoreList.TryGetValue(strIgnoreUserLCase, IgnoreTypes) = True Then
            If IgnoreTypes.bolPublicMessages = True Then chkNoPublicMessages.CheckState = CheckState.Checked
            If IgnoreTypes.bolPrivateMessages = True Then chkNoPrivateMessages.CheckState = CheckState.Checked
            If IgnoreTypes.bolHarmonization = True Then chkNoHarmonization.CheckState = CheckState.Checked
            If IgnoreTypes.bolIcon = True Then chkNoIcon.CheckState = CheckState.Checked

            ' States are recorded only for a stored nick; otherwise these fields keep their
            ' default Unchecked, so OK treats any ticked box as a change.
            Original_chk_PublicMessages = chkNoPublicMessages.CheckState
            Original_chk_PrivateMessages = chkNoPrivateMessages.CheckState
            Original_chk_Harmonization = chkNoHarmonization.CheckState
            Original_chk_Icon = chkNoIcon.CheckState
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim IgnoreTypes As IgnoreTypesStructure

        'If no changes are been made, just close the dialog. No need to add the nickname to the dictionary
        Dim bolChanged As Boolean

        If Original_chk_PublicMessages <> chkNoPublicMessages.CheckState Then bolChanged = True
        If Original_chk_PrivateMessages <> chkNoPrivateMessages.CheckState Then bolChanged = True
        If Original_chk_Harmonization <> chkNoHarmonization.CheckState Then bolChanged = True
        If Original_chk_Icon <> chkNoIcon.CheckState Then bolChanged = True

        If bolChanged = False Then
            Me.Close()
            Exit Sub
        End If


        'Set the ignore type
        If chkNoPublicMessages.CheckState = CheckState.Checked Then IgnoreTypes.bolPublicMessages = True
        If chkNoPrivateMessages.CheckState = CheckState.Checked Then IgnoreTypes.bolPrivateMessages = True
        If chkNoHarmonization.CheckState = CheckState.Checked Then IgnoreTypes.bolHarmonization = True

        If chkNoIcon.CheckState = CheckState.Checked Then
            IgnoreTypes.bolIcon = True

            ' Only when icon blocking is newly switched on is the nick's entry dropped from
            ' IconsCache.
            If Original_chk_Icon = 0 Then
                If cardsmdl.IconsCache.Images.ContainsKey(strIgnoreUserLCase) = True Then
                    cardsmdl.IconsCache.Images.RemoveByKey(strIgnoreUserLCase)
                End If
            End If
        End If

        ' All boxes unticked yields an all-false set, which makes Ignore_AddOrUpdateNick remove
        ' the stored nick.
        ignoremodule.Ignore_AddOrUpdateNick(strIgnoreUserLCase, IgnoreTypes)
        Me.Close()
    End Sub

End Class
