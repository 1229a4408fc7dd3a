' Sends requests to the portal through the shared ASPClient: problem reports, plain string
' fetches, harmonization preparation and flower catches. Each parameter travels as a default
' request header on the shared client; it is added just before the request and removed in Finally,
' so it does not carry over to later requests.
Imports System.Security.Cryptography
Imports System.Net.Http

Partial Module general

  ''' <summary>
  ''' Returns False when offline, on any exception, or when the reply does not start with "ok".
  ''' </summary>
  Public Async Function ReportProblem(ByVal bolIsCard As Boolean, ByVal bolIsImage As Boolean, ByVal strID As String, ByVal strType As String) As Task(Of Boolean)
    If Not Verify_Hikari_Online() Then
      Return False
    End If

    Dim strResult As String = "error"
    Dim uriRequest As New Uri("https://portal.example/app4/user.ashx?action=report-problem")
    Try
      Dim strSubject As String
      ' The subject is "Card ID #42" for a card, the ID alone for an image, and "type:id"
      ' otherwise, such as "deck:7".
      If bolIsCard Then
        strSubject = "Card ID #" & strID
      ElseIf bolIsImage Then
        strSubject = strID
      Else
        strSubject = String.Format("{0}:{1}", strType, strID)
      End If

      ASPClient.DefaultRequestHeaders.Add("ReportSubject", strSubject)
      strResult = Await ASPClient.GetStringAsync(uriRequest)
      Return strResult.StartsWith("ok")
    Catch ex As Exception
      Return False
    Finally
      ASPClient.DefaultRequestHeaders.Remove("ReportSubject")
    End Try
  End Function

  Public Async Function Comm_GetString(ByVal strUrl As String) As Task(Of String)
    ' The Uri is built outside the Try, so a malformed URL throws to the caller; request failures
    ' return "".
    Dim uriRequest As New Uri(strUrl)
    Try
      Dim strResult As String = Await ASPClient.GetStringAsync(uriRequest)
      Return strResult
    Catch ex As Exception
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Prepares a harmonization on the server. Only an "ok" reply sends the harmonizeme CTCP, which
  ''' the other client handles in HandleCtcpCommand; each error prefix shows its own message.
  ''' </summary>
  Public Async Sub SendHarmonizationRequest(ByVal strUser As String)
    Dim uriRequest As New Uri("https://portal.example/app4/user.ashx?action=points-harmonize-prepare")
    Try
      ASPClient.DefaultRequestHeaders.Add("HarmonizeUser", strUser)
      Dim strResult As String = Await ASPClient.GetStringAsync(uriRequest)
      If strResult.StartsWith("error-user1") Then
        CreateChatBox(formhandling.strActiveChannelOrPM_LCase, "Harmonization: Your nick/password are incorrect OR profile does not exist.", TextType.Error)
        Exit Sub
      End If

      If strResult.StartsWith("error-user2") Then
        CreateChatBox(formhandling.strActiveChannelOrPM_LCase, "Harmonization: Remote user: " & strUser & ", does not have a profile. Harmonization cannot continue with this user.", TextType.Error)
        Exit Sub
      End If

      If Not strResult.StartsWith("ok") Then
        CreateChatBox(formhandling.strActiveChannelOrPM_LCase, "Harmonization: Server connection could not be initiated, please try again later", TextType.Error)
        Exit Sub
      End If

      Await cmdSendCTCP(strUser, "harmonizeme", "")
      CreateChatBox(formhandling.strActiveChannelOrPM_LCase, "Harmonize request sent to " & strUser & "...", TextType.Error)
    Catch ex As Exception
      CreateChatBox(formhandling.strActiveChannelOrPM_LCase, "Harmonization: Server connection could not be initiated, please try again later", TextType.Error)
    Finally
      ASPClient.DefaultRequestHeaders.Remove("HarmonizeUser")
    End Try
  End Sub

  Public Async Sub CatchFlower(ByVal strCommand As String)
    ' The busy flag keeps a second catch from starting while one request is pending.
    If bolFlowerCatchBusy Then Exit Sub
    If Not mdifrm.Splitter_Flower_Area.Visible Then
      'Send local message
      CreateChatBox(formhandling.strActiveChannelOrPM_LCase, "There are no flowers around to be caught!", TextType.Error)
      Exit Sub
    End If

    ' Remove(0, 6) strips the six characters of "/catch", so "/catch abc " leaves " abc" with its
    ' leading space.
    Dim strSecret As String = strCommand.Remove(0, 6).TrimEnd
    ' The rebuilt command is compared with the label's Tag, ignoring case.
    If String.Compare("/catch" & strSecret, mdifrm.lblFlowerCatch.Tag.ToString, True) <> 0 Then
      ' Characters 22 and 15 are IRC reverse and plain formatting codes around the message.
      CreateChatBox(formhandling.strActiveChannelOrPM_LCase, ChrW(22) & "Flower catch missed. Try again!" & ChrW(15), TextType.Error)
      Exit Sub
    End If

    Try
      Dim uriRequest As New Uri("https://portal.example/app4/user.ashx?action=flower-catch")
      ASPClient.DefaultRequestHeaders.Add("Secret", strSecret)
      ' Only the exception path clears the flag here; after a normal reply it stays set when this
      ' method returns.
      bolFlowerCatchBusy = True
      Dim strResult As String = Await ASPClient.GetStringAsync(uriRequest)
      FlowerCatchCheckResponse(strResult)
    Catch ex As Exception
      bolFlowerCatchBusy = False
    Finally
      ASPClient.DefaultRequestHeaders.Remove("Secret")
    End Try
  End Sub

End Module
