' Stand-in for the chat network's web service and IRC server: the HTTP proxy listener. It answers
' CONNECT host:443 itself and speaks TLS on the tunnel (any host name, one certificate), serves
' plain absolute-URI requests too, and keeps connections alive between requests.
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Security.Authentication
Imports System.Security.Cryptography.X509Certificates

Public Class HttpRequest
    Public strMethod As String
    Public strHost As String
    Public strPath As String
    Public strQuery As String = ""
    Public lstHeaders As New List(Of KeyValuePair(Of String, String))
    Public bytBody As Byte() = New Byte() {}
    Public intPeerPort As Integer

    ''' <summary>
    ''' The first line of the header; with bolFirstValue, only the part before the first ", "
    ''' (values of concurrent calls are joined that way). Nothing when absent.
    ''' </summary>
    Public Function Header(strName As String, Optional bolFirstValue As Boolean = False) As String
        For Each kv In lstHeaders
            If String.Compare(kv.Key, strName, True) = 0 Then
                Dim strValue As String = kv.Value
                If bolFirstValue AndAlso strValue.Contains(", ") Then strValue = strValue.Substring(0, strValue.IndexOf(", "))
                Return strValue.Trim()
            End If
        Next
        Return Nothing
    End Function

    Public Function QueryValue(strName As String) As String
        For Each strPair As String In strQuery.Split("&"c)
            Dim intEq As Integer = strPair.IndexOf("=")
            If intEq > 0 AndAlso String.Compare(strPair.Substring(0, intEq), strName, True) = 0 Then Return Uri.UnescapeDataString(strPair.Substring(intEq + 1))
        Next
        Return Nothing
    End Function
End Class

Public Class HttpReply
    Public bytBody As Byte()
    Public strContentType As String = "text/plain; charset=utf-8"
    Public lstHeaders As New List(Of String)

    Public Sub New(strText As String)
        bytBody = Encoding.UTF8.GetBytes(strText)
    End Sub

    Public Sub New(bytData As Byte())
        bytBody = bytData
        strContentType = "application/octet-stream"
    End Sub

    Public ReadOnly Property Text As String
        Get
            ' Printable characters only, for the log
            Dim sb As New StringBuilder
            For i As Integer = 0 To Math.Min(bytBody.Length, 60) - 1
                sb.Append(If(bytBody(i) >= 32 AndAlso bytBody(i) < 127, ChrW(bytBody(i)), "."c))
            Next
            Return sb.ToString()
        End Get
    End Property
End Class

Public Module HttpProxy

    Public Certificate As X509Certificate2
    Public ListenAddress As IPAddress
    Private Listener As TcpListener
    Private intListenPort As Integer

    Public Function Start(intPort As Integer) As Integer
        Listener = New TcpListener(IPAddress.Loopback, intPort)
        Listener.Start()
        ListenAddress = CType(Listener.LocalEndpoint, IPEndPoint).Address
        intListenPort = CType(Listener.LocalEndpoint, IPEndPoint).Port
        Dim t As New Thread(AddressOf AcceptLoop) With {.IsBackground = True}
        t.Start()
        Return intListenPort
    End Function

    Private Sub AcceptLoop()
        While True
            Try
                Dim client As TcpClient = Listener.AcceptTcpClient()
                Dim t As New Thread(Sub() HandleClient(client)) With {.IsBackground = True}
                t.Start()
            Catch ex As Exception
                Console.Error.WriteLine("http accept: " & ex.Message)
            End Try
        End While
    End Sub

    Private Sub HandleClient(client As TcpClient)
        Try
            client.ReceiveTimeout = 300000
            Dim intPeerPort As Integer = CType(client.Client.RemoteEndPoint, IPEndPoint).Port
            Dim netStream As NetworkStream = client.GetStream()
            Dim req As HttpRequest = ReadRequest(netStream, "", intPeerPort)
            If req Is Nothing Then Exit Sub

            If req.strMethod = "CONNECT" Then
                Dim strHost As String = req.strPath
                If strHost.Contains(":") Then strHost = strHost.Substring(0, strHost.IndexOf(":"))
                WriteAll(netStream, Encoding.ASCII.GetBytes("HTTP/1.1 200 Connection established" & vbCrLf & vbCrLf))
                Using ssl As New SslStream(netStream, False)
                    ssl.AuthenticateAsServer(Certificate, False, SslProtocols.Tls12 Or SslProtocols.Tls11 Or SslProtocols.Tls, False)
                    ServeLoop(ssl, strHost, Nothing, intPeerPort)
                End Using
            Else
                ServeLoop(netStream, "", req, intPeerPort)
            End If
        Catch ex As Exception
            ' The peer went away or the handshake failed.
        Finally
            client.Close()
        End Try
    End Sub

    Private Sub ServeLoop(s As Stream, strTunnelHost As String, firstReq As HttpRequest, intPeerPort As Integer)
        Dim req As HttpRequest = firstReq
        While True
            If req Is Nothing Then req = ReadRequest(s, strTunnelHost, intPeerPort)
            If req Is Nothing Then Exit While
            Dim reply As HttpReply
            Try
                reply = WebService.Handle(req)
            Catch ex As Exception
                Console.Error.WriteLine("handler error: " & ex.ToString())
                reply = New HttpReply("error-server")
            End Try
            Console.WriteLine("http " & req.strHost & " " & If(req.QueryValue("action"), req.strPath) & " -> " & reply.Text)

            Dim sb As New StringBuilder
            sb.Append("HTTP/1.1 200 OK" & vbCrLf)
            sb.Append("Content-Type: " & reply.strContentType & vbCrLf)
            sb.Append("Content-Length: " & reply.bytBody.Length.ToString() & vbCrLf)
            For Each strHeader As String In reply.lstHeaders
                sb.Append(strHeader & vbCrLf)
            Next
            Dim bolClose As Boolean = String.Compare(req.Header("Connection"), "close", True) = 0
            sb.Append(If(bolClose, "Connection: close", "Connection: keep-alive") & vbCrLf & vbCrLf)
            WriteAll(s, Encoding.UTF8.GetBytes(sb.ToString()))
            WriteAll(s, reply.bytBody)
            s.Flush()
            If bolClose Then Exit While
            req = Nothing
        End While
    End Sub

    Private Sub WriteAll(s As Stream, bytData As Byte())
        s.Write(bytData, 0, bytData.Length)
    End Sub

    Private Function ReadLine(s As Stream) As String
        Dim lstBytes As New List(Of Byte)
        While True
            Dim b As Integer = s.ReadByte()
            If b = -1 Then
                If lstBytes.Count = 0 Then Return Nothing
                Exit While
            End If
            If b = 10 Then Exit While
            If b <> 13 Then lstBytes.Add(CByte(b))
        End While
        Return Encoding.UTF8.GetString(lstBytes.ToArray())
    End Function

    Private Function ReadExact(s As Stream, intCount As Integer) As Byte()
        Dim bytData(intCount - 1) As Byte
        Dim intRead As Integer = 0
        While intRead < intCount
            Dim n As Integer = s.Read(bytData, intRead, intCount - intRead)
            If n <= 0 Then Throw New IOException("short body")
            intRead += n
        End While
        Return bytData
    End Function

    ''' <summary>
    ''' Reads the request line, the headers and the body (Content-Length or chunked). Nothing at
    ''' the end of the stream.
    ''' </summary>
    Private Function ReadRequest(s As Stream, strTunnelHost As String, intPeerPort As Integer) As HttpRequest
        Dim strLine As String = ReadLine(s)
        While strLine IsNot Nothing AndAlso strLine = ""
            strLine = ReadLine(s)
        End While
        If strLine Is Nothing Then Return Nothing

        Dim strParts() As String = strLine.Split(" "c)
        If strParts.Length < 2 Then Return Nothing
        Dim req As New HttpRequest With {.strMethod = strParts(0).ToUpper(), .intPeerPort = intPeerPort}
        Dim strTarget As String = strParts(1)

        While True
            Dim strHeader As String = ReadLine(s)
            If strHeader Is Nothing OrElse strHeader = "" Then Exit While
            Dim intColon As Integer = strHeader.IndexOf(":")
            If intColon > 0 Then req.lstHeaders.Add(New KeyValuePair(Of String, String)(strHeader.Substring(0, intColon).Trim(), strHeader.Substring(intColon + 1).Trim()))
        End While

        If req.strMethod = "CONNECT" Then
            req.strPath = strTarget
            Return req
        End If

        If strTarget.StartsWith("http://", StringComparison.OrdinalIgnoreCase) OrElse strTarget.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Then
            Dim u As New Uri(strTarget)
            req.strHost = u.Host
            strTarget = u.PathAndQuery
        ElseIf strTunnelHost <> "" Then
            req.strHost = strTunnelHost
        Else
            req.strHost = If(req.Header("Host"), "")
        End If
        Dim intQ As Integer = strTarget.IndexOf("?")
        If intQ >= 0 Then
            req.strPath = strTarget.Substring(0, intQ)
            req.strQuery = strTarget.Substring(intQ + 1)
        Else
            req.strPath = strTarget
        End If

        If String.Compare(req.Header("Expect"), "100-continue", True) = 0 Then
            WriteAll(s, Encoding.ASCII.GetBytes("HTTP/1.1 100 Continue" & vbCrLf & vbCrLf))
            s.Flush()
        End If

        Dim strLength As String = req.Header("Content-Length")
        If strLength IsNot Nothing AndAlso CInt(strLength) > 0 Then
            req.bytBody = ReadExact(s, CInt(strLength))
        ElseIf String.Compare(req.Header("Transfer-Encoding"), "chunked", True) = 0 Then
            Using ms As New MemoryStream
                While True
                    Dim strSize As String = ReadLine(s)
                    If strSize.Contains(";") Then strSize = strSize.Substring(0, strSize.IndexOf(";"))
                    Dim intSize As Integer = Convert.ToInt32(strSize.Trim(), 16)
                    If intSize = 0 Then
                        While ReadLine(s) <> ""
                        End While
                        Exit While
                    End If
                    Dim bytChunk As Byte() = ReadExact(s, intSize)
                    ms.Write(bytChunk, 0, bytChunk.Length)
                    ReadLine(s)
                End While
                req.bytBody = ms.ToArray()
            End Using
        End If
        Return req
    End Function

#Region "Client process of a connection"
    ' The client's host names share no cookie domain, so a call to a host that has not yet had
    ' the session cookie is matched to the session by the client process: the peer socket of the
    ' proxy connection is looked up in /proc (Linux).

    <DllImport("libc", SetLastError:=True)>
    Private Function readlink(strPath As String, bytBuffer As Byte(), intSize As IntPtr) As IntPtr
    End Function

    Public Function PeerProcessId(intPeerPort As Integer) As Integer
        Try
            Dim strInode As String = Nothing
            Dim strPortHex As String = intPeerPort.ToString("X4")
            Dim strListenHex As String = intListenPort.ToString("X4")
            For Each strTable As String In {"/proc/net/tcp", "/proc/net/tcp6"}
                If Not File.Exists(strTable) Then Continue For
                For Each strLine As String In File.ReadAllLines(strTable).Skip(1)
                    Dim f() As String = strLine.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                    If f.Length > 9 AndAlso f(1).EndsWith(":" & strPortHex) AndAlso f(2).EndsWith(":" & strListenHex) Then
                        strInode = f(9)
                        Exit For
                    End If
                Next
                If strInode IsNot Nothing Then Exit For
            Next
            If strInode Is Nothing OrElse strInode = "0" Then Return 0

            Dim strWanted As String = "socket:[" & strInode & "]"
            Dim bytBuffer(255) As Byte
            For Each strProcDir As String In Directory.GetDirectories("/proc")
                Dim intPid As Integer
                If Not Integer.TryParse(Path.GetFileName(strProcDir), intPid) Then Continue For
                Dim strFds() As String
                Try
                    strFds = Directory.GetFileSystemEntries(strProcDir & "/fd")
                Catch ex As Exception
                    Continue For
                End Try
                For Each strFd As String In strFds
                    Dim intLen As Integer = readlink(strFd, bytBuffer, New IntPtr(bytBuffer.Length)).ToInt32()
                    If intLen > 0 AndAlso Encoding.ASCII.GetString(bytBuffer, 0, intLen) = strWanted Then Return intPid
                Next
            Next
        Catch ex As Exception
        End Try
        Return 0
    End Function
#End Region

End Module
