' Stand-in for the chat network's web service and IRC server: the account store and the rest of
' the service's state (points, cards and owners, stores, profiles, flowers, reset codes), read
' from the seed files in data/ at start and kept in memory. The IRC half reads accounts from here.

Public Class Account
    Public Nick As String
    Public Password As String
    Public Email As String = ""
    Public IsAdmin As Boolean
    Public OperPassword As String = ""
    Public Status As String = "ok"              ' ok | notapproved | suspended
    Public Points(4) As Integer                 ' R,G,B,P,Y
    Public SecretQuestion As String = ""
    Public SecretAnswer As String = ""
    Public Description As String = ""
    Public lstOwnedCards As New List(Of Integer)
    Public bytIcon As Byte()                    ' approved icon
    Public bytIconPending As Byte()             ' icon waiting for review
    Public lstImages As New List(Of ProfileImage)
    Public intNextImageNumber As Integer = 1
    Public lstSubmissions As New List(Of String)
    Public intFailedLogins As Integer
    Public strCaptchaChallenge As String = ""
    Public intResetAnswerFails As Integer
    Public bolPrivileged As Boolean             ' once reached, the privileges stay
End Class

Public Class ProfileImage
    Public intNumber As Integer
    Public bytFull As Byte()
    Public bytThumb As Byte()
    Public bolVerified As Boolean
End Class

Public Class Card
    Public intID As Integer
    Public strName As String
    Public intCategoryID As Integer
    Public Cost(4) As Integer                   ' market value R,G,B,P,Y
    Public strDate As String
    Public strUploadedBy As String
    Public strBrand As String
    Public strCopyright As String
    Public bytThumb As Byte()
    Public bytFull As Byte()
End Class

Public Class MarketStore
    Public strSeller As String
    Public strGreeting As String
    Public lstEntries As New List(Of StoreEntry)
End Class

Public Class StoreEntry
    Public intCardID As Integer
    Public Price(4) As Integer
    Public bolSold As Boolean
End Class

Public Class PendingUpload
    Public strKind As String                    ' icon | image | card
    Public strNick As String
    Public bytData As Byte()
    Public strCardName As String
    Public strCategory As String
    Public strBrand As String
    Public strCopyright As String
    Public intImageNumber As Integer
    Public ReceivedAt As DateTime
End Class

Public Class Flower
    Public strColor As String
    Public strSecret As String
    Public bolCaught As Boolean
End Class

Public Class ResetCode
    Public strCode As String
    Public strNick As String
    Public Expires As DateTime
End Class

Public Class Session
    Public strToken As String
    Public strNick As String
    Public intPid As Integer
End Class

Public Module Store

    Public SyncRoot As New Object

    Public dictAccounts As New Dictionary(Of String, Account)(StringComparer.OrdinalIgnoreCase)
    Public dictCards As New Dictionary(Of Integer, Card)
    Public dictCategories As New Dictionary(Of Integer, String)
    Public dictBrands As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)
    Public lstChannelLines As New List(Of String)
    Public lstScriptLines As New List(Of String)
    Public strAdLine As String = ""
    Public lstHosts As New List(Of String)
    Public dictSettings As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public dictStores As New Dictionary(Of String, MarketStore)(StringComparer.OrdinalIgnoreCase)
    Public dictShuffles As New Dictionary(Of String, List(Of Integer))(StringComparer.OrdinalIgnoreCase)
    Public lstPending As New List(Of PendingUpload)
    Public lstFlowers As New List(Of Flower)
    Public lstResetCodes As New List(Of ResetCode)
    Public dictSessions As New Dictionary(Of String, Session)
    Public dictHarmonizePrepared As New Dictionary(Of String, DateTime)(StringComparer.OrdinalIgnoreCase)
    Public lstReports As New List(Of String)
    Public lstSignedIn As New List(Of String)

    Public ReadOnly strColorNames() As String = {"red", "green", "blue", "purple", "yellow"}
    Public ReadOnly intFlowerPoints() As Integer = {1, 3, 5, 9, 13}

    ''' <summary>
    ''' Case-insensitive; Nothing when the nick has no account.
    ''' </summary>
    Public Function GetAccount(strNick As String) As Account
        If String.IsNullOrWhiteSpace(strNick) Then Return Nothing
        SyncLock SyncRoot
            Dim acc As Account = Nothing
            If dictAccounts.TryGetValue(strNick.Trim(), acc) Then Return acc
            Return Nothing
        End SyncLock
    End Function

    ''' <summary>
    ''' True when the nick signed in over HTTP (user-login) since the server started.
    ''' </summary>
    Public Function IsSignedIn(strNick As String) As Boolean
        If String.IsNullOrWhiteSpace(strNick) Then Return False
        SyncLock SyncRoot
            Return lstSignedIn.Contains(strNick.Trim().ToLower())
        End SyncLock
    End Function

    Public Function Setting(strName As String, strDefault As String) As String
        Dim strValue As String = Nothing
        If dictSettings.TryGetValue(strName, strValue) Then Return strValue
        Return strDefault
    End Function

    ''' <summary>
    ''' An account gets the privileges (profile editing, uploads, harmonizing) once its points
    ''' reach privilegepoints (R+G+B+P+Y), and keeps them after spending.
    ''' </summary>
    Public Function HasPrivileges(acc As Account) As Boolean
        If acc.Points.Sum() >= CInt(Setting("privilegepoints", "20")) Then acc.bolPrivileged = True
        Return acc.bolPrivileged
    End Function

    Public Function CardLevel(acc As Account) As Integer
        Return acc.lstOwnedCards.Count
    End Function

    Public Function PointsText(pts() As Integer, strSeparator As String) As String
        Return String.Join(strSeparator, pts.Select(Function(i) i.ToString()))
    End Function

    Public Function ParsePoints(strText As String) As Integer()
        Dim pts(4) As Integer
        Dim strParts() As String = strText.Split({","c, "-"c})
        For i As Integer = 0 To 4
            If i < strParts.Length Then Integer.TryParse(strParts(i).Trim(), pts(i))
        Next
        Return pts
    End Function

    Private Function ReadLines(strDataDir As String, strFile As String) As List(Of String)
        Dim lstLines As New List(Of String)
        Dim strPath As String = Path.Combine(strDataDir, strFile)
        If Not File.Exists(strPath) Then Return lstLines
        For Each strLine As String In File.ReadAllLines(strPath, Encoding.UTF8)
            If strLine.Trim() = "" OrElse strLine.StartsWith("//") Then Continue For
            lstLines.Add(strLine)
        Next
        Return lstLines
    End Function

    Public Sub LoadSeed(strDataDir As String)
        For Each strLine As String In ReadLines(strDataDir, "server.txt")
            Dim intEq As Integer = strLine.IndexOf("=")
            If intEq > 0 Then dictSettings(strLine.Substring(0, intEq).Trim()) = strLine.Substring(intEq + 1).Trim()
        Next

        ' nick;password;email;admin;operpassword;R,G,B,P,Y;status;question;answer;description
        For Each strLine As String In ReadLines(strDataDir, "accounts.txt")
            Dim f() As String = strLine.Split(";"c)
            Dim acc As New Account With {.Nick = f(0), .Password = f(1), .Email = f(2), .IsAdmin = (f(3) = "1"),
                .OperPassword = f(4), .Points = ParsePoints(f(5)), .Status = f(6), .SecretQuestion = f(7), .SecretAnswer = f(8)}
            If f.Length > 9 Then acc.Description = String.Join(";", f.Skip(9))
            dictAccounts(acc.Nick) = acc
        Next

        For Each strLine As String In ReadLines(strDataDir, "categories.txt")
            Dim f() As String = strLine.Split(";"c)
            dictCategories(CInt(f(0))) = f(1)
        Next

        ' id;name;categoryid;R-G-B-P-Y;date;uploadedby;brand;copyright
        For Each strLine As String In ReadLines(strDataDir, "cards.txt")
            Dim f() As String = strLine.Split(";"c)
            Dim c As New Card With {.intID = CInt(f(0)), .strName = f(1), .intCategoryID = CInt(f(2)), .Cost = ParsePoints(f(3)),
                .strDate = f(4), .strUploadedBy = f(5), .strBrand = f(6), .strCopyright = f(7)}
            c.bytThumb = Images.MakePlaceholder(c.strName, c.intID, 96, 128)
            c.bytFull = Images.MakePlaceholder(c.strName, c.intID, 300, 400)
            dictCards(c.intID) = c
        Next

        ' nick;id,id,...
        For Each strLine As String In ReadLines(strDataDir, "owners.txt")
            Dim f() As String = strLine.Split(";"c)
            Dim acc As Account = Nothing
            If Not dictAccounts.TryGetValue(f(0), acc) Then Continue For
            For Each strID As String In f(1).Split(","c)
                Dim intID As Integer
                If Integer.TryParse(strID, intID) AndAlso dictCards.ContainsKey(intID) AndAlso Not acc.lstOwnedCards.Contains(intID) Then acc.lstOwnedCards.Add(intID)
            Next
        Next

        ' brand;member,member
        For Each strLine As String In ReadLines(strDataDir, "brands.txt")
            Dim f() As String = strLine.Split(";"c)
            dictBrands(f(0)) = f(1).Split(","c).Select(Function(s) s.Trim().ToLower()).ToList()
        Next

        lstChannelLines = ReadLines(strDataDir, "channels.txt")
        lstHosts = ReadLines(strDataDir, "hosts.txt").Select(Function(s) s.Trim()).ToList()
        Dim lstAd As List(Of String) = ReadLines(strDataDir, "ad.txt")
        If lstAd.Count > 0 Then strAdLine = lstAd(0)

        ' The script keeps its blank lines; only its leading // comment lines are dropped.
        Dim strScriptPath As String = Path.Combine(strDataDir, "script.txt")
        If File.Exists(strScriptPath) Then lstScriptLines = File.ReadAllLines(strScriptPath, Encoding.UTF8).SkipWhile(Function(s) s.StartsWith("//")).ToList()
    End Sub

End Module
