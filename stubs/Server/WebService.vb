' Stand-in for the chat network's web service and IRC server: the membership.ashx and user.ashx
' actions. Every reply is computed from the state in Store and from the request; the reply
' formats are the ones the client parses (src/general_2*.vb and the callers of each action).
Imports System.Text.RegularExpressions

Public Module WebService

    Private rnd As New Random()
    Private ReadOnly Latin1 As Encoding = Encoding.GetEncoding("ISO-8859-1")
    Private Const strCookieName As String = "HikariSession"

    Public Function Handle(req As HttpRequest) As HttpReply
        Dim strAction As String = If(req.QueryValue("action"), "").ToLower()

        ' A call without a known session cookie is matched to the session of its client process.
        Dim strToken As String = CookieToken(req)
        Dim bolKnownToken As Boolean
        SyncLock SyncRoot
            bolKnownToken = strToken IsNot Nothing AndAlso dictSessions.ContainsKey(strToken)
        End SyncLock
        Dim intPid As Integer = 0
        If Not bolKnownToken OrElse strAction = "user-login" Then intPid = HttpProxy.PeerProcessId(req.intPeerPort)

        SyncLock SyncRoot
            ReviewPending()
            Dim sess As Session = Nothing
            Dim bolSetCookie As Boolean = False
            If bolKnownToken Then
                sess = dictSessions(strToken)
            ElseIf intPid > 0 Then
                sess = dictSessions.Values.LastOrDefault(Function(x) x.intPid = intPid)
                bolSetCookie = sess IsNot Nothing
            End If

            Dim reply As HttpReply
            If strAction = "user-login" Then
                reply = UserLogin(req, intPid)
            Else
                reply = Dispatch(strAction, req, sess)
                If bolSetCookie Then reply.lstHeaders.Add("Set-Cookie: " & strCookieName & "=" & sess.strToken & "; Path=/")
            End If
            Return reply
        End SyncLock
    End Function

    Private Function CookieToken(req As HttpRequest) As String
        Dim strCookies As String = req.Header("Cookie")
        If strCookies Is Nothing Then Return Nothing
        For Each strPart As String In strCookies.Split(";"c)
            Dim strKv() As String = strPart.Trim().Split({"="c}, 2)
            If strKv.Length = 2 AndAlso strKv(0) = strCookieName Then Return strKv(1).Trim()
        Next
        Return Nothing
    End Function

    Private Function Dispatch(strAction As String, req As HttpRequest, sess As Session) As HttpReply
        ' Calls that need no session
        Select Case strAction
            Case "user-register" : Return New HttpReply(UserRegister(req))
            Case "startreset" : Return New HttpReply(StartReset(req))
            Case "get-question" : Return New HttpReply(GetQuestion(req))
            Case "finishreset" : Return New HttpReply(FinishReset(req))
            Case "get-channels" : Return New HttpReply("ok-" & String.Join(vbCrLf, lstChannelLines) & vbCrLf & "-end")
            Case "get-script" : Return New HttpReply(GetScript())
            Case "ad-get" : Return New HttpReply(If(strAdLine = "", "error-noad", strAdLine))
            Case "thumbnails-get" : Return ThumbnailsGet(req)
            Case "category-counts-get" : Return New HttpReply(CategoryCounts())
            Case "category-count-get" : Return New HttpReply(CategoryCount(req))
            Case "profile-get" : Return New HttpReply(ProfileGet(req))
            Case "icons-get" : Return IconsGet(req)
        End Select

        Dim acc As Account = Nothing
        If sess IsNot Nothing Then acc = GetAccount(sess.strNick)

        Select Case strAction
            Case "image-get" : Return ImageGet(req, acc)
            Case "profile-thumbnails-get" : Return ProfileThumbnailsGet(req, acc)
            Case "points-harmonize-prepare" : Return New HttpReply(HarmonizePrepare(req, acc))
            Case "points-harmonize" : Return New HttpReply(Harmonize(req, acc))
        End Select

        If acc Is Nothing Then Return UploadAware(strAction, "error-session")

        Select Case strAction
            Case "ping" : Return New HttpReply("ok")
            Case "connect-info" : Return New HttpReply(ConnectInfo(acc))
            Case "points-get" : Return New HttpReply(If(HasPrivileges(acc), "pr-", "ok-") & PointsText(acc.Points, ","))
            Case "flower-throw" : Return New HttpReply(FlowerThrow(req, acc))
            Case "flower-catch" : Return New HttpReply(FlowerCatch(req, acc))
            Case "shuffle-get" : Return New HttpReply(ShuffleGet(acc))
            Case "store-get" : Return StoreGet(req, acc)
            Case "card-buy" : Return CardBuy(req, acc)
            Case "card-remove" : Return New HttpReply(CardRemove(req, acc))
            Case "create-store" : Return New HttpReply(CreateStore(req, acc))
            Case "store-stop" : Return New HttpReply(If(dictStores.Remove(acc.Nick), "ok", "error-nostore"))
            Case "get-specific-card" : Return GetSpecificCard(req, acc)
            Case "cardlist-get" : Return New HttpReply(CardListGet(acc))
            Case "brand-check" : Return New HttpReply(If(IsBrandMember(Uri.UnescapeDataString(If(req.Header("BrandCheck"), "")), acc), "ok", "error-brand"))
            Case "card-add" : Return UploadReply(CardAdd(req, acc))
            Case "report-problem" : Return New HttpReply(ReportProblem(req, acc))
            Case "icon-get" : Return IconGet(req, acc)
            Case "icon-submit"
                If String.Compare(req.QueryValue("delete"), "true", True) = 0 Then Return New HttpReply(IconDelete(acc))
                Return UploadReply(IconSubmit(req, acc))
            Case "profile-submit" : Return New HttpReply(ProfileSubmit(req, acc))
            Case "image-add" : Return UploadReply(ImageAdd(req, acc))
            Case "image-remove" : Return New HttpReply(ImageRemove(req, acc))
            Case "get-submissions" : Return New HttpReply("ok-" & String.Join(";", acc.lstSubmissions))
        End Select
        Return New HttpReply("error-action")
    End Function

    Private Function UploadAware(strAction As String, strText As String) As HttpReply
        If strAction = "card-add" OrElse strAction = "image-add" OrElse (strAction = "icon-submit") Then Return UploadReply(strText)
        Return New HttpReply(strText)
    End Function

    ''' <summary>
    ''' Upload replies travel in the UploadReply response header (the body repeats it).
    ''' </summary>
    Private Function UploadReply(strText As String) As HttpReply
        Dim reply As New HttpReply(strText)
        reply.lstHeaders.Add("UploadReply: " & strText)
        Return reply
    End Function

#Region "Helpers"

    Private Function Encrypt(strText As String, strPass As String, strSalt As String) As String
        Return Sha1Encryption.EncryptSHA1(strText, strPass, strSalt)
    End Function

    Private Function DecryptOnline(strText As String) As String
        If String.IsNullOrWhiteSpace(strText) Then Return ""
        Try
            Return Sha1Encryption.DecryptSHA1(strText, "HikariOnlinePassphrase", "HikariOnlineSalt")
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The value after the literal scheme word: "Authorization: Authorization bob:pw" gives "bob:pw".
    ''' </summary>
    Private Function AuthValue(req As HttpRequest) As String
        Dim strAuth As String = req.Header("Authorization")
        If strAuth Is Nothing Then Return ""
        If strAuth.StartsWith("Authorization ", StringComparison.OrdinalIgnoreCase) Then strAuth = strAuth.Substring(14)
        Return strAuth.Trim()
    End Function

    Private Function RandomText(intLength As Integer) As String
        Const strChars As String = "ABCDEFGHJKLMNPQRSTUVWXYZ23456789"
        Dim sb As New StringBuilder
        For i As Integer = 1 To intLength
            sb.Append(strChars(rnd.Next(strChars.Length)))
        Next
        Return sb.ToString()
    End Function

    Private Function Today() As String
        Return DateTime.Now.ToString("yyyy-MM-dd")
    End Function

    ''' <summary>
    ''' The date of a submission message. No "-" in it: the client takes a card message's date up to the first "-"
    ''' after "card-accepted-" and the card name from the rest.
    ''' </summary>
    Private Function SubmissionDate() As String
        Return DateTime.Now.ToString("yyyy'/'MM'/'dd")
    End Function

    Private Function Clean(strText As String) As String
        If strText Is Nothing Then Return ""
        Return strText.Replace(",", " ").Replace(";", " ").Replace(vbCr, " ").Replace(vbLf, " ")
    End Function

    Private Function ParseIDs(strText As String) As List(Of Integer)
        Dim lst As New List(Of Integer)
        If strText Is Nothing Then Return lst
        For Each strID As String In strText.Split(","c)
            Dim intID As Integer
            If Integer.TryParse(strID.Trim().TrimStart("x"c, "s"c), intID) Then lst.Add(intID)
        Next
        Return lst
    End Function

    ''' <summary>
    ''' ID,Name,CategoryID,Category,R-G-B-P-Y,Date,UploadedBy,Brand,Copyright
    ''' </summary>
    Private Function CardEntry(c As Card, price() As Integer) As String
        Dim strCategory As String = ""
        dictCategories.TryGetValue(c.intCategoryID, strCategory)
        Return String.Join(",", c.intID.ToString(), Clean(c.strName), c.intCategoryID.ToString(), Clean(strCategory),
                           PointsText(price, "-"), Clean(c.strDate), Clean(c.strUploadedBy), Clean(c.strBrand), Clean(c.strCopyright))
    End Function

    Private Function Concat(ParamArray parts As Byte()()) As Byte()
        Using ms As New MemoryStream
            For Each p As Byte() In parts
                ms.Write(p, 0, p.Length)
            Next
            Return ms.ToArray()
        End Using
    End Function

    Private Function WithPrefix(strPrefix As String, bytData As Byte()) As HttpReply
        Return New HttpReply(Concat(Encoding.ASCII.GetBytes(strPrefix), bytData))
    End Function

    ''' <summary>
    ''' The bytes of the multipart part with this name; Nothing when there is none.
    ''' </summary>
    Private Function MultipartFile(req As HttpRequest, strName As String) As Byte()
        Dim strType As String = req.Header("Content-Type")
        If strType Is Nothing OrElse Not strType.Contains("boundary=") Then Return Nothing
        Dim strBoundary As String = strType.Substring(strType.IndexOf("boundary=") + 9)
        If strBoundary.Contains(";") Then strBoundary = strBoundary.Substring(0, strBoundary.IndexOf(";"))
        strBoundary = strBoundary.Trim().Trim(""""c)
        Dim bytBody As Byte() = req.bytBody
        Dim strBody As String = Latin1.GetString(bytBody)   ' one char per byte, so indexes match
        Dim strDelimiter As String = "--" & strBoundary
        Dim intPos As Integer = strBody.IndexOf(strDelimiter)
        While intPos >= 0
            Dim intStart As Integer = intPos + strDelimiter.Length
            If strBody.Substring(intStart).StartsWith("--") Then Exit While
            Dim intNext As Integer = strBody.IndexOf(strDelimiter, intStart)
            If intNext < 0 Then Exit While
            Dim intHeadEnd As Integer = strBody.IndexOf(vbCrLf & vbCrLf, intStart)
            If intHeadEnd > 0 AndAlso intHeadEnd < intNext Then
                Dim strHead As String = strBody.Substring(intStart, intHeadEnd - intStart)
                Dim m As Match = Regex.Match(strHead, "name=""?([^"";\r\n]+)""?", RegexOptions.IgnoreCase)
                If m.Success AndAlso String.Compare(m.Groups(1).Value, strName, True) = 0 Then
                    Dim intDataStart As Integer = intHeadEnd + 4
                    Dim intDataEnd As Integer = intNext - 2       ' the CRLF before the delimiter
                    If intDataEnd < intDataStart Then Return New Byte() {}
                    Dim bytData(intDataEnd - intDataStart - 1) As Byte
                    Array.Copy(bytBody, intDataStart, bytData, 0, bytData.Length)
                    Return bytData
                End If
            End If
            intPos = intNext
        End While
        Return Nothing
    End Function

    ''' <summary>
    ''' Uploads (icons, profile images, cards) wait reviewseconds, then are accepted.
    ''' </summary>
    Private Sub ReviewPending()
        Dim intSeconds As Integer = CInt(Setting("reviewseconds", "10"))
        For Each p As PendingUpload In lstPending.ToList()
            If DateTime.Now.Subtract(p.ReceivedAt).TotalSeconds < intSeconds Then Continue For
            lstPending.Remove(p)
            Dim acc As Account = GetAccount(p.strNick)
            If acc Is Nothing Then Continue For
            Select Case p.strKind
                Case "icon"
                    If acc.bytIconPending IsNot p.bytData Then Continue For
                    acc.bytIcon = acc.bytIconPending
                    acc.bytIconPending = Nothing
                    acc.lstSubmissions.Add("icon-accepted-" & SubmissionDate())
                Case "image"
                    Dim img As ProfileImage = acc.lstImages.FirstOrDefault(Function(x) x.intNumber = p.intImageNumber)
                    If img Is Nothing Then Continue For
                    img.bolVerified = True
                    acc.lstSubmissions.Add("profileimage-accepted-" & SubmissionDate())
                Case "card"
                    Dim intCategory As Integer = dictCategories.FirstOrDefault(Function(kv) String.Compare(kv.Value, p.strCategory, True) = 0).Key
                    If intCategory = 0 Then
                        intCategory = If(dictCategories.Count = 0, 1, dictCategories.Keys.Max() + 1)
                        dictCategories(intCategory) = p.strCategory
                    End If
                    Dim c As New Card With {.intID = If(dictCards.Count = 0, 1, dictCards.Keys.Max() + 1), .strName = p.strCardName,
                        .intCategoryID = intCategory, .Cost = ParsePoints(Setting("newcardcost", "1-0-0-0-0")), .strDate = Today(),
                        .strUploadedBy = acc.Nick, .strBrand = p.strBrand, .strCopyright = p.strCopyright,
                        .bytFull = p.bytData, .bytThumb = Images.MakeThumbnail(p.bytData, 128)}
                    dictCards(c.intID) = c
                    acc.lstSubmissions.Add("card-accepted-" & SubmissionDate() & "-" & p.strCardName)
            End Select
            Console.WriteLine("review accepted " & p.strKind & " of " & acc.Nick)
        Next
    End Sub

#End Region

#Region "Membership"

    Private Function UserLogin(req As HttpRequest, intPid As Integer) As HttpReply
        Dim strAuth As String = AuthValue(req)
        Dim intColon As Integer = strAuth.IndexOf(":")
        If intColon <= 0 Then Return New HttpReply("error-user")
        Dim acc As Account = GetAccount(strAuth.Substring(0, intColon))
        If acc Is Nothing Then Return New HttpReply("error-user")

        ' After three wrong passwords the nick needs a captcha: the client shows the challenge and
        ' sends back EncryptText("time;challenge") in CaptchaAnswer.
        If acc.intFailedLogins >= 3 Then
            Dim strAnswer As String = DecryptOnline(req.Header("CaptchaAnswer", True))
            Dim strTyped As String = If(strAnswer.Contains(";"), strAnswer.Substring(strAnswer.LastIndexOf(";") + 1), "")
            If acc.strCaptchaChallenge = "" OrElse strTyped <> acc.strCaptchaChallenge Then
                acc.strCaptchaChallenge = RandomText(6)
                Return New HttpReply("error-captchaneeded" & Encrypt("x;" & acc.strCaptchaChallenge, "HikariOnlinePassphrase", "HikariOnlineSalt"))
            End If
            acc.strCaptchaChallenge = ""
        End If

        If acc.Password <> strAuth.Substring(intColon + 1) Then
            acc.intFailedLogins += 1
            Return New HttpReply("error-user")
        End If
        If acc.Status = "notapproved" Then Return New HttpReply("error-notapproved")
        If acc.Status = "suspended" Then Return New HttpReply("error-suspended")

        acc.intFailedLogins = 0
        ' A new sign-in replaces the client process's earlier session, so a cookie another host
        ' still holds from it is no longer known and that host is matched to the new session.
        If intPid > 0 Then
            For Each strOld As String In dictSessions.Where(Function(x) x.Value.intPid = intPid).Select(Function(x) x.Key).ToList()
                dictSessions.Remove(strOld)
            Next
        End If
        Dim sess As New Session With {.strToken = Guid.NewGuid().ToString("N"), .strNick = acc.Nick, .intPid = intPid}
        dictSessions(sess.strToken) = sess
        If Not lstSignedIn.Contains(acc.Nick.ToLower()) Then lstSignedIn.Add(acc.Nick.ToLower())
        Dim reply As New HttpReply("ok")
        reply.lstHeaders.Add("Set-Cookie: " & strCookieName & "=" & sess.strToken & "; Path=/")
        Return reply
    End Function

    Private Function UserRegister(req As HttpRequest) As String
        Dim strAuth As String = AuthValue(req)
        Dim intColon As Integer = strAuth.IndexOf(":")
        If intColon <= 0 Then Return "error-nick"
        Dim strNick As String = strAuth.Substring(0, intColon)
        Dim strPass As String = strAuth.Substring(intColon + 1)
        If DecryptOnline(req.Header("Verification", True)) <> strAuth Then Return "error-verification"
        Dim intVersion As Integer
        If Not Integer.TryParse(req.Header("ClientVersion", True), intVersion) OrElse intVersion < CInt(Setting("version", "5")) Then Return "error-version"
        If strNick.Length > 14 OrElse Not Regex.IsMatch(strNick, "^[A-Za-z0-9\[\]\^_]+$") Then Return "error-nick"
        If GetAccount(strNick) IsNot Nothing OrElse String.Compare(strNick, "hikari", True) = 0 Then Return "error-nickexists"
        Dim strEmail As String = If(req.Header("Email", True), "")
        If Not Regex.IsMatch(strEmail, "^[^@\s]+@[^@\s]+\.[^@\s]+$") Then Return "error-email"
        If dictAccounts.Values.Any(Function(a) String.Compare(a.Email, strEmail, True) = 0) Then Return "error-emailexists"
        Dim strQuestion As String = If(req.Header("SecretQuestion"), "")
        Dim strAnswer As String = If(req.Header("SecretAnswer"), "")
        If strPass = "" OrElse strQuestion = "" OrElse strAnswer = "" Then Return "error-missing"
        dictAccounts(strNick) = New Account With {.Nick = strNick, .Password = strPass, .Email = strEmail,
            .SecretQuestion = strQuestion, .SecretAnswer = strAnswer}
        Console.WriteLine("registered " & strNick)
        Return "ok"
    End Function

    Private Function StartReset(req As HttpRequest) As String
        Dim strEmail As String = AuthValue(req)
        Dim acc As Account = dictAccounts.Values.FirstOrDefault(Function(a) a.Email <> "" AndAlso String.Compare(a.Email, strEmail, True) = 0)
        If acc Is Nothing Then Return "error-email"
        If acc.intResetAnswerFails >= 5 Then Return "error-locked"
        lstResetCodes.RemoveAll(Function(r) r.strNick = acc.Nick)
        Dim rc As New ResetCode With {.strCode = RandomText(8), .strNick = acc.Nick, .Expires = DateTime.Now.AddMinutes(30)}
        lstResetCodes.Add(rc)
        ' The mail cannot be sent: the code is printed for whoever runs the stand-in.
        Console.WriteLine("reset-code " & acc.Email & " " & rc.strCode)
        Return "ok"
    End Function

    ''' <summary>
    ''' The reset code's account, or an error text in strError.
    ''' </summary>
    Private Function ResetAccount(req As HttpRequest, ByRef strError As String, ByRef rc As ResetCode) As Account
        Dim strCode As String = If(req.Header("Verification", True), "").Trim()
        rc = lstResetCodes.FirstOrDefault(Function(r) String.Compare(r.strCode, strCode, True) = 0)
        If rc Is Nothing Then strError = "error-v" : Return Nothing
        If rc.Expires < DateTime.Now Then
            lstResetCodes.Remove(rc)
            strError = "error-expired" : Return Nothing
        End If
        Dim acc As Account = GetAccount(rc.strNick)
        If acc Is Nothing Then strError = "error-v" : Return Nothing
        If acc.intResetAnswerFails >= 5 Then strError = "error-locked" : Return Nothing
        Return acc
    End Function

    Private Function GetQuestion(req As HttpRequest) As String
        Dim strError As String = ""
        Dim rc As ResetCode = Nothing
        Dim acc As Account = ResetAccount(req, strError, rc)
        If acc Is Nothing Then Return strError
        Return "ok-" & acc.SecretQuestion
    End Function

    Private Function FinishReset(req As HttpRequest) As String
        Dim strError As String = ""
        Dim rc As ResetCode = Nothing
        Dim acc As Account = ResetAccount(req, strError, rc)
        If acc Is Nothing Then Return strError
        If String.Compare(If(req.Header("SecretAnswer"), "").Trim(), acc.SecretAnswer.Trim(), True) <> 0 Then
            acc.intResetAnswerFails += 1
            If acc.intResetAnswerFails >= 5 Then
                lstResetCodes.Remove(rc)
                Return "error-locked"
            End If
            Return "error-answer"
        End If
        Dim strPass As String = AuthValue(req)
        Dim strQuestion As String = If(req.Header("NewSecurityQuestion"), "").Trim()
        Dim strAnswer As String = If(req.Header("NewSecurityAnswer"), "").Trim()
        If strPass = "" OrElse strQuestion = "" OrElse strAnswer = "" Then Return "error-missing"
        acc.Password = strPass
        acc.SecretQuestion = strQuestion
        acc.SecretAnswer = strAnswer
        acc.intFailedLogins = 0
        acc.intResetAnswerFails = 0
        lstResetCodes.Remove(rc)
        Return "ok"
    End Function

#End Region

#Region "Console, points and flowers"

    Private Function GetScript() As String
        Dim lstOut As New List(Of String)
        For Each strLine As String In lstScriptLines
            If strLine.Trim() = "" OrElse strLine.Trim() = "-----" Then
                lstOut.Add(strLine.Trim())
            Else
                lstOut.Add(Encrypt(strLine, "HikariSettingsPassphrase", "HikariSettingsSalt"))
            End If
        Next
        Return "ok-" & String.Join(vbCrLf, lstOut) & vbCrLf & "-end"
    End Function

    Private Function ConnectInfo(acc As Account) As String
        Return "ok-" & Setting("version", "5") & ";" & HttpProxy.ListenAddress.ToString() & ";" & If(acc.IsAdmin, "1", "0") & ";" &
            Setting("eggdrop", "") & ";" & Setting("adurl", "https://service.example/app4/user.ashx?action=ad-get") & ";" & Setting("startup", "")
    End Function

    Private Function FlowerThrow(req As HttpRequest, acc As Account) As String
        If Not acc.IsAdmin Then Return "error-admin"
        Dim strColor As String = If(req.QueryValue("color"), "").ToLower()
        Dim strSecret As String = If(req.QueryValue("secret"), "").Trim()
        If Not strColorNames.Contains(strColor) Then Return "error-color"
        If Not Regex.IsMatch(strSecret, "^[0-9]+$") Then Return "error-secret"
        If lstFlowers.Any(Function(f) f.strSecret = strSecret) Then Return "error-secret"
        lstFlowers.Add(New Flower With {.strColor = strColor, .strSecret = strSecret})
        Return "ok"
    End Function

    Private Function FlowerCatch(req As HttpRequest, acc As Account) As String
        Dim strSecret As String = If(req.Header("Secret", True), "").Trim()
        Dim fl As Flower = lstFlowers.FirstOrDefault(Function(f) f.strSecret = strSecret)
        If fl Is Nothing Then Return "error-secret"
        If fl.bolCaught Then Return "error-caught"
        fl.bolCaught = True
        Dim intColor As Integer = Array.IndexOf(strColorNames, fl.strColor)
        Dim bolHadPrivileges As Boolean = HasPrivileges(acc)
        acc.Points(intColor) += intFlowerPoints(intColor)
        ' "pr-" only on the catch that brings the account to the privileges.
        Return If(Not bolHadPrivileges AndAlso HasPrivileges(acc), "pr-", "ok-") & PointsText(acc.Points, ",")
    End Function

    Private Function HarmonizePrepare(req As HttpRequest, acc As Account) As String
        If acc Is Nothing Then Return "error-user1"
        Dim other As Account = GetAccount(req.Header("HarmonizeUser", True))
        If other Is Nothing Then Return "error-user2"
        dictHarmonizePrepared(acc.Nick & "|" & other.Nick) = DateTime.Now
        Return "ok"
    End Function

    ''' <summary>
    ''' Run by the client that received the harmonize request; acc is that client's account.
    ''' </summary>
    Private Function Harmonize(req As HttpRequest, acc As Account) As String
        If acc Is Nothing Then Return "error-user1"
        Dim asker As Account = GetAccount(req.Header("HarmonizeUser", True))
        If asker Is Nothing Then Return "error-user2"
        Dim strKey As String = asker.Nick & "|" & acc.Nick
        Dim prepared As DateTime
        If Not dictHarmonizePrepared.TryGetValue(strKey, prepared) OrElse DateTime.Now.Subtract(prepared).TotalMinutes > 2 Then Return "error-noprepare"
        dictHarmonizePrepared.Remove(strKey)

        Dim strHead As String = "Harmonization between " & asker.Nick & " and " & acc.Nick & ": "
        If Not HasPrivileges(asker) OrElse Not HasPrivileges(acc) Then Return "ok-permission;" & strHead & "both users need enough points to harmonize."
        If asker.Points.Sum() = acc.Points.Sum() Then Return "ok-totalmatch;" & strHead & "your point totals match (" & acc.Points.Sum().ToString() & ")!"
        Dim lstMatched As New List(Of String)
        For i As Integer = 0 To 4
            If asker.Points(i) > 0 AndAlso asker.Points(i) = acc.Points(i) Then
                asker.Points(i) += 1
                acc.Points(i) += 1
                lstMatched.Add(StrConv(strColorNames(i), VbStrConv.ProperCase))
            End If
        Next
        If lstMatched.Count = 0 Then Return "ok-nomatch;" & strHead & "no colour matched."
        Dim strColors As String = String.Join(" and ", lstMatched)
        Return "ok-colormatch;" & strHead & strColors & " matches! Each of you received 1 " & strColors & " point" & If(lstMatched.Count > 1, " of each colour.", ".")
    End Function

    Private Function ReportProblem(req As HttpRequest, acc As Account) As String
        Dim strSubject As String = req.Header("ReportSubject")
        If String.IsNullOrWhiteSpace(strSubject) Then Return "error-subject"
        lstReports.Add(acc.Nick & ": " & strSubject)
        Console.WriteLine("report from " & acc.Nick & ": " & strSubject)
        Return "ok"
    End Function

#End Region

#Region "Cards and stores"

    Private Function ShuffleGet(acc As Account) As String
        Dim lstIDs As List(Of Integer) = dictCards.Keys.Where(Function(id) Not acc.lstOwnedCards.Contains(id)).OrderBy(Function(id) rnd.Next()).Take(5).ToList()
        If lstIDs.Count = 0 Then lstIDs = dictCards.Keys.OrderBy(Function(id) rnd.Next()).Take(5).ToList()
        lstIDs.Sort()
        dictShuffles(acc.Nick) = lstIDs
        Return "ok-hikari-" & String.Join(",", lstIDs)
    End Function

    Private Function StoreGet(req As HttpRequest, acc As Account) As HttpReply
        Dim strSeller As String = If(req.Header("SellerNickname", True), "")
        Dim lstCached As New List(Of Integer)
        For Each strID As String In If(req.Header("ClientCached", True), "").Split(","c)
            Dim intID As Integer
            If strID.StartsWith("x") AndAlso Integer.TryParse(strID.Substring(1), intID) Then lstCached.Add(intID)
        Next

        Dim lstEntries As New List(Of StoreEntry)
        Dim strGreeting As String
        If String.Compare(strSeller, "hikari", True) = 0 Then
            Dim lstIDs As List(Of Integer) = Nothing
            If Not dictShuffles.TryGetValue(acc.Nick, lstIDs) Then Return New HttpReply("error-sellernocards")
            For Each intID As Integer In lstIDs
                If dictCards.ContainsKey(intID) Then lstEntries.Add(New StoreEntry With {.intCardID = intID, .Price = dictCards(intID).Cost})
            Next
            strGreeting = Setting("hikarigreeting", "Welcome to my store!")
        Else
            Dim ms As MarketStore = Nothing
            If Not dictStores.TryGetValue(strSeller, ms) Then Return New HttpReply("error-nostore")
            lstEntries = ms.lstEntries.Where(Function(en) dictCards.ContainsKey(en.intCardID)).ToList()
            strGreeting = ms.strGreeting
        End If

        Dim sb As New StringBuilder
        Dim lstImages As New List(Of Tuple(Of String, Boolean, Byte()))
        For Each en As StoreEntry In lstEntries
            Dim c As Card = dictCards(en.intCardID)
            Dim bolCached As Boolean = lstCached.Contains(c.intID)
            sb.Append(If(en.bolSold, "s", "") & If(bolCached, "x", "") & CardEntry(c, en.Price) & ";")
            If Not bolCached Then lstImages.Add(Tuple.Create(c.intID.ToString(), True, c.bytThumb))
        Next
        Dim strText As String = "ok-" & strGreeting.Length.ToString() & "-" & strGreeting & sb.ToString() & "-enddetails"
        Return New HttpReply(Concat(Latin1.GetBytes(strText), Images.MultiImage(lstImages)))
    End Function

    Private Function CardBuy(req As HttpRequest, acc As Account) As HttpReply
        Dim strSeller As String = If(req.Header("SellerNickname", True), "")
        Dim intID As Integer
        If Not Integer.TryParse(req.Header("CardID", True), intID) OrElse Not dictCards.ContainsKey(intID) Then Return New HttpReply("error-idlocate")
        Dim c As Card = dictCards(intID)
        Dim price() As Integer
        Dim seller As Account = Nothing
        Dim entry As StoreEntry = Nothing

        If String.Compare(strSeller, "hikari", True) = 0 Then
            Dim lstIDs As List(Of Integer) = Nothing
            If Not dictShuffles.TryGetValue(acc.Nick, lstIDs) OrElse lstIDs.Count = 0 Then Return New HttpReply("error-sellernocards")
            If Not lstIDs.Contains(intID) Then Return New HttpReply("error-idlocate")
            price = c.Cost
        Else
            Dim ms As MarketStore = Nothing
            If Not dictStores.TryGetValue(strSeller, ms) OrElse ms.lstEntries.All(Function(en) en.bolSold) Then Return New HttpReply("error-sellernocards")
            entry = ms.lstEntries.FirstOrDefault(Function(en) en.intCardID = intID)
            If entry Is Nothing Then Return New HttpReply("error-idlocate")
            If entry.bolSold Then Return New HttpReply("error-sold")
            seller = GetAccount(strSeller)
            If seller Is Nothing OrElse Not seller.lstOwnedCards.Contains(intID) OrElse seller Is acc Then Return New HttpReply("error-idnotforsale1")
            price = entry.Price
        End If

        If acc.lstOwnedCards.Contains(intID) Then Return New HttpReply("error-idnotforsale1")
        For i As Integer = 0 To 4
            If acc.Points(i) < price(i) Then Return New HttpReply("error-points")
        Next

        For i As Integer = 0 To 4
            acc.Points(i) -= price(i)
            If seller IsNot Nothing Then seller.Points(i) += price(i)
        Next
        If seller IsNot Nothing Then
            seller.lstOwnedCards.Remove(intID)
            entry.bolSold = True
        End If
        acc.lstOwnedCards.Add(intID)
        Console.WriteLine("card " & intID.ToString() & " bought by " & acc.Nick & " from " & If(seller Is Nothing, "Hikari", seller.Nick))

        ' ok-NN-<thumb len>-<full len>-<level>;<buyer points>;<market value> then the two images;
        ' NN is always two digits, so short texts are padded with ';' (the client drops empty parts).
        Dim strText As String = c.bytThumb.Length.ToString() & "-" & c.bytFull.Length.ToString() & "-" & CardLevel(acc).ToString() & ";" &
            PointsText(acc.Points, ",") & ";" & PointsText(c.Cost, ",")
        While strText.Length < 10
            strText &= ";"
        End While
        Return New HttpReply(Concat(Encoding.ASCII.GetBytes("ok-" & strText.Length.ToString("00") & "-" & strText), c.bytThumb, c.bytFull))
    End Function

    Private Function CardRemove(req As HttpRequest, acc As Account) As String
        Dim intID As Integer
        If Not Integer.TryParse(req.Header("DeleteCard", True), intID) OrElse Not acc.lstOwnedCards.Contains(intID) Then Return "error-notowned"
        acc.lstOwnedCards.Remove(intID)
        Dim ms As MarketStore = Nothing
        If dictStores.TryGetValue(acc.Nick, ms) Then ms.lstEntries.RemoveAll(Function(en) en.intCardID = intID AndAlso Not en.bolSold)
        Return "ok-" & CardLevel(acc).ToString() & "-" & intID.ToString()
    End Function

    Private Function CreateStore(req As HttpRequest, acc As Account) As String
        Dim strCards As String = req.Header("CardsToSell", True)
        If strCards Is Nothing Then
            ' The half-hourly ping of a running store (PingFromSeller).
            Dim ms As MarketStore = Nothing
            If dictStores.TryGetValue(acc.Nick, ms) AndAlso ms.lstEntries.Any(Function(en) Not en.bolSold) Then Return "ok"
            Return "error-nostore"
        End If

        ' id;R-G-B-P-Y,id;R-G-B-P-Y,...
        Dim store As New MarketStore With {.strSeller = acc.Nick}
        For Each strItem As String In strCards.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
            Dim f() As String = strItem.Split(";"c)
            Dim intID As Integer
            If f.Length < 2 OrElse Not Integer.TryParse(f(0).Trim(), intID) Then Return "error-format"
            If Not acc.lstOwnedCards.Contains(intID) Then Return "error-notowned"
            If store.lstEntries.Any(Function(en) en.intCardID = intID) Then Return "error-format"
            Dim price() As Integer = ParsePoints(f(1))
            For i As Integer = 0 To 4
                price(i) = Math.Max(0, Math.Min(99, price(i)))
            Next
            store.lstEntries.Add(New StoreEntry With {.intCardID = intID, .Price = price})
        Next
        If store.lstEntries.Count = 0 Then Return "error-nocards"
        If store.lstEntries.Count > 5 Then Return "error-max"

        Dim strWelcome As String = req.Header("WelcomeMessage")
        If String.IsNullOrWhiteSpace(strWelcome) OrElse strWelcome.Length > 99 Then strWelcome = "Welcome to " & acc.Nick & "'s store!"
        store.strGreeting = strWelcome.Replace("-enddetails", "")
        dictStores(acc.Nick) = store
        Return "ok-" & String.Join(";", store.lstEntries.Select(Function(en) en.intCardID.ToString() & "," & PointsText(en.Price, "-")))
    End Function

    Private Function ThumbnailsGet(req As HttpRequest) As HttpReply
        Dim lstImages As New List(Of Tuple(Of String, Boolean, Byte()))
        For Each intID As Integer In ParseIDs(req.Header("Cards", True))
            Dim c As Card = Nothing
            dictCards.TryGetValue(intID, c)
            lstImages.Add(Tuple.Create(intID.ToString(), True, If(c Is Nothing, Nothing, c.bytThumb)))
        Next
        Return New HttpReply(Images.MultiImage(lstImages))
    End Function

    Private Function GetSpecificCard(req As HttpRequest, acc As Account) As HttpReply
        Dim intID As Integer
        If Not Integer.TryParse(req.QueryValue("id"), intID) OrElse Not dictCards.ContainsKey(intID) Then Return New HttpReply("error-idlocate")
        ' The full-size card goes to its owners, and to a buyer looking at a store that sells it.
        Dim bolAllowed As Boolean = acc.lstOwnedCards.Contains(intID) OrElse acc.IsAdmin
        Dim strSeller As String = req.Header("StoreSellerNickname", True)
        If Not bolAllowed AndAlso strSeller IsNot Nothing Then
            Dim lstIDs As List(Of Integer) = Nothing
            Dim ms As MarketStore = Nothing
            If String.Compare(strSeller, "hikari", True) = 0 Then
                bolAllowed = dictShuffles.TryGetValue(acc.Nick, lstIDs) AndAlso lstIDs.Contains(intID)
            ElseIf dictStores.TryGetValue(strSeller, ms) Then
                bolAllowed = ms.lstEntries.Any(Function(en) en.intCardID = intID)
            End If
        End If
        If Not bolAllowed Then Return New HttpReply("error-notowned")
        Return WithPrefix("ok-", dictCards(intID).bytFull)
    End Function

    Private Function CardListGet(acc As Account) As String
        Dim sb As New StringBuilder
        For Each intID As Integer In acc.lstOwnedCards
            Dim c As Card = Nothing
            If dictCards.TryGetValue(intID, c) Then sb.Append(CardEntry(c, c.Cost) & ";")
        Next
        Return "ok-" & CardLevel(acc).ToString() & "-" & sb.ToString()
    End Function

    Private Function CategoryCounts() As String
        Dim sb As New StringBuilder
        For Each kv In dictCategories.OrderBy(Function(x) x.Key)
            Dim intCategory As Integer = kv.Key
            sb.Append(kv.Key.ToString() & "," & dictCards.Values.Where(Function(c) c.intCategoryID = intCategory).Count().ToString() & "," & kv.Value.Replace(";", " ") & ";")
        Next
        Return "ok-" & sb.ToString()
    End Function

    Private Function CategoryCount(req As HttpRequest) As String
        Dim intCategory As Integer
        If Not Integer.TryParse(req.Header("CategoryID", True), intCategory) OrElse Not dictCategories.ContainsKey(intCategory) Then Return "error-notfound"
        Return "ok-" & dictCards.Values.Where(Function(c) c.intCategoryID = intCategory).Count().ToString()
    End Function

    Private Function IsBrandMember(strBrand As String, acc As Account) As Boolean
        If String.IsNullOrWhiteSpace(strBrand) OrElse String.Compare(strBrand.Trim(), "Not Available", True) = 0 Then Return True
        Dim lstMembers As List(Of String) = Nothing
        Return dictBrands.TryGetValue(strBrand.Trim(), lstMembers) AndAlso lstMembers.Contains(acc.Nick.ToLower())
    End Function

    Private Function CardAdd(req As HttpRequest, acc As Account) As String
        If acc.Status = "suspended" Then Return "error-suspended"
        If Not HasPrivileges(acc) Then Return "error-privilege"
        ' NA;name;series;NA;NA;nick;brand;copyright, percent-encoded as a whole
        Dim f() As String = Uri.UnescapeDataString(If(req.Header("CardInfo"), "")).Split(";"c)
        If f.Length < 8 OrElse String.IsNullOrWhiteSpace(f(1)) OrElse String.IsNullOrWhiteSpace(f(2)) Then Return "error-info"
        If Not IsBrandMember(f(6), acc) Then Return "error-brand"
        Dim bytCard As Byte() = MultipartFile(req, "Card")
        If bytCard Is Nothing OrElse bytCard.Length = 0 Then Return "error-image"
        If bytCard.Length < 1024 Then Return "error-filesizesmall"
        If bytCard.Length > 1048576 Then Return "error-filesizebig"
        If Not Images.IsImage(bytCard) Then Return "error-image"
        lstPending.Add(New PendingUpload With {.strKind = "card", .strNick = acc.Nick, .bytData = bytCard, .strCardName = Clean(f(1)).Trim(),
            .strCategory = Clean(f(2)).Trim(), .strBrand = If(String.IsNullOrWhiteSpace(f(6)), "Not Available", Clean(f(6)).Trim()),
            .strCopyright = If(String.IsNullOrWhiteSpace(f(7)), "NA", Clean(String.Join(" ", f.Skip(7))).Trim()), .ReceivedAt = DateTime.Now})
        Return "ok"
    End Function

#End Region

#Region "Profiles"

    Private Function ProfileGet(req As HttpRequest) As String
        Dim acc As Account = GetAccount(req.Header("RequestedProfileNick", True))
        If acc Is Nothing Then Return "error-notfound"
        Return "ok-" & acc.Description
    End Function

    Private Function ProfileSubmit(req As HttpRequest, acc As Account) As String
        If acc.Status = "suspended" Then Return "error-suspended"
        If Not HasPrivileges(acc) Then Return "error-privilege"
        Dim strText As String = Uri.UnescapeDataString(If(req.Header("NewProfileDescription"), ""))
        If strText.Length > 1000 Then Return "error-toolong"
        acc.Description = strText.Trim()
        Return "ok"
    End Function

    Private Function IconGet(req As HttpRequest, acc As Account) As HttpReply
        Dim owner As Account = GetAccount(req.Header("RequestedNick", True))
        If owner Is Nothing Then Return New HttpReply("error-notfound")
        Dim bolPendingWanted As Boolean = String.Compare(req.Header("NonVerifiedIcon", True), "True", True) = 0
        If bolPendingWanted AndAlso owner Is acc AndAlso owner.bytIconPending IsNot Nothing Then Return WithPrefix("nv-", owner.bytIconPending)
        If owner.bytIcon IsNot Nothing Then Return WithPrefix("ok-", owner.bytIcon)
        Return New HttpReply("error-noicon")
    End Function

    Private Function IconsGet(req As HttpRequest) As HttpReply
        Dim lstImages As New List(Of Tuple(Of String, Boolean, Byte()))
        For Each strNick As String In If(req.Header("RequestedNicks", True), "").Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
            Dim owner As Account = GetAccount(strNick.Trim())
            lstImages.Add(Tuple.Create(strNick.Trim(), True, If(owner Is Nothing, Nothing, owner.bytIcon)))
        Next
        Return New HttpReply(Images.MultiImage(lstImages))
    End Function

    Private Function IconSubmit(req As HttpRequest, acc As Account) As String
        If acc.Status = "suspended" Then Return "error-suspended"
        If Not HasPrivileges(acc) Then Return "error-privilege"
        Dim bytIcon As Byte() = MultipartFile(req, "ProfileImage")
        If bytIcon Is Nothing OrElse bytIcon.Length = 0 Then Return "error-count"
        If bytIcon.Length < 100 Then Return "error-filesizesmall"
        If bytIcon.Length > 20480 Then Return "error-filesizebig"
        If Not Images.IsImage(bytIcon) Then Return "error-image"
        acc.bytIconPending = bytIcon
        lstPending.Add(New PendingUpload With {.strKind = "icon", .strNick = acc.Nick, .bytData = bytIcon, .ReceivedAt = DateTime.Now})
        Return "ok"
    End Function

    Private Function IconDelete(acc As Account) As String
        If acc.Status = "suspended" Then Return "error-suspended"
        If acc.bytIcon Is Nothing AndAlso acc.bytIconPending Is Nothing Then Return "error-noicon"
        acc.bytIcon = Nothing
        acc.bytIconPending = Nothing
        Return "ok"
    End Function

    Private Function ImageAdd(req As HttpRequest, acc As Account) As String
        If acc.Status = "suspended" Then Return "error-suspended"
        If Not HasPrivileges(acc) Then Return "error-privilege"
        Dim bytImage As Byte() = MultipartFile(req, "ProfileImage")
        If bytImage Is Nothing OrElse bytImage.Length = 0 Then Return "error-count"
        If acc.lstImages.Count >= 10 Then Return "error-imagelimit"
        If bytImage.Length < 1024 Then Return "error-filesizesmall"
        If bytImage.Length > 614400 Then Return "error-filesizebig"
        If Not Images.IsImage(bytImage) Then Return "error-image"
        Dim img As New ProfileImage With {.intNumber = acc.intNextImageNumber, .bytFull = bytImage, .bytThumb = Images.MakeThumbnail(bytImage, 120)}
        acc.intNextImageNumber += 1
        acc.lstImages.Add(img)
        lstPending.Add(New PendingUpload With {.strKind = "image", .strNick = acc.Nick, .intImageNumber = img.intNumber, .ReceivedAt = DateTime.Now})
        Return "ok"
    End Function

    Private Function ImageRemove(req As HttpRequest, acc As Account) As String
        Dim lstNumbers As List(Of Integer) = ParseIDs(req.Header("ProfileFileNumbersToDelete", True))
        Dim intRemoved As Integer = acc.lstImages.RemoveAll(Function(img) lstNumbers.Contains(img.intNumber))
        Return If(intRemoved > 0, "ok", "error-notfound")
    End Function

    Private Function ImageGet(req As HttpRequest, acc As Account) As HttpReply
        Dim owner As Account = GetAccount(req.Header("DestinationProfile", True))
        Dim intNumber As Integer
        If owner Is Nothing OrElse Not Integer.TryParse(req.Header("RequestProfileImageIndex", True), intNumber) Then Return New HttpReply("error-notfound")
        Dim img As ProfileImage = owner.lstImages.FirstOrDefault(Function(x) x.intNumber = intNumber)
        If img Is Nothing OrElse (Not img.bolVerified AndAlso owner IsNot acc) Then Return New HttpReply("error-notfound")
        If req.Header("ProfileImageFileSize", True) = img.bytFull.Length.ToString() Then Return New HttpReply("ok-same")
        Return WithPrefix("ok-", img.bytFull)
    End Function

    Private Function ProfileThumbnailsGet(req As HttpRequest, acc As Account) As HttpReply
        Dim owner As Account = GetAccount(req.Header("DestinationProfile", True))
        If owner Is Nothing Then Return New HttpReply("error-notfound")
        Dim bolPending As Boolean = String.Compare(req.Header("IncludePending", True), "True", True) = 0 AndAlso owner Is acc
        Dim lstImages As New List(Of Tuple(Of String, Boolean, Byte()))
        For Each img As ProfileImage In owner.lstImages.OrderBy(Function(x) x.intNumber)
            If img.bolVerified OrElse bolPending Then lstImages.Add(Tuple.Create(img.intNumber.ToString(), img.bolVerified, img.bytThumb))
        Next
        Return New HttpReply(Images.MultiImage(lstImages))
    End Function

#End Region

End Module
