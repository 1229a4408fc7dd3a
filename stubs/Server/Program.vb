' Stand-in for the chat network's web service (HTTPS, through an HTTP proxy port) and IRC server.
' Reads the seed in data/, makes and trusts a self-signed certificate for the client's host names,
' starts the proxy listener and the IRC listener, prints "ready ..." and runs until killed.
'   mono HikariServer.exe
'   env HIKARI_DATA_DIR (default: ../../../data from the exe), HIKARI_STATE_DIR (default: a new
'   temp folder), HIKARI_HTTP_PORT (8880), HIKARI_IRC_PORT (6667).
Imports System.Security.Cryptography.X509Certificates

Module Program

    Function Main(args As String()) As Integer
        Console.SetOut(New StreamWriter(Console.OpenStandardOutput()) With {.AutoFlush = True})

        Dim strExeDir As String = AppDomain.CurrentDomain.BaseDirectory
        Dim strDataDir As String = Environment.GetEnvironmentVariable("HIKARI_DATA_DIR")
        If String.IsNullOrEmpty(strDataDir) Then strDataDir = Path.GetFullPath(Path.Combine(strExeDir, "..", "..", "..", "data"))
        Dim strStateDir As String = Environment.GetEnvironmentVariable("HIKARI_STATE_DIR")
        If String.IsNullOrEmpty(strStateDir) Then strStateDir = Path.Combine(Path.GetTempPath(), "hikari-server-" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(strStateDir)
        Dim intHttpPort As Integer = PortFromEnv("HIKARI_HTTP_PORT", 8880)
        Dim intIrcPort As Integer = PortFromEnv("HIKARI_IRC_PORT", 6667)

        Try
            If Not Directory.Exists(strDataDir) Then Throw New DirectoryNotFoundException("seed data not found: " & strDataDir)
            Store.LoadSeed(strDataDir)
            Console.WriteLine("seed: " & Store.dictAccounts.Count & " accounts, " & Store.dictCards.Count & " cards, " & Store.lstChannelLines.Count & " channels")

            HttpProxy.Certificate = MakeCertificate(strStateDir)
            intHttpPort = HttpProxy.Start(intHttpPort)
            IrcServer.Start(intIrcPort)
        Catch ex As Exception
            Console.Error.WriteLine("start failed: " & ex.Message)
            Return 1
        End Try

        Console.WriteLine("ready http=" & HttpProxy.ListenAddress.ToString() & ":" & intHttpPort & " irc=" & intIrcPort & " state=" & strStateDir)
        Thread.Sleep(Timeout.Infinite)
        Return 0
    End Function

    Private Function PortFromEnv(strName As String, intDefault As Integer) As Integer
        Dim intPort As Integer
        If Integer.TryParse(Environment.GetEnvironmentVariable(strName), intPort) Then Return intPort
        Return intDefault
    End Function

    ''' <summary>
    ''' openssl makes a self-signed certificate for every host in data/hosts.txt, packs it in a
    ''' pkcs12 Mono can read, and cert-sync trusts it for the user who runs the server. A state
    ''' folder that already holds them keeps its certificate (delete it after changing hosts.txt).
    ''' </summary>
    Private Function MakeCertificate(strStateDir As String) As X509Certificate2
        Dim strCert As String = Path.Combine(strStateDir, "cert.pem")
        Dim strKey As String = Path.Combine(strStateDir, "key.pem")
        Dim strPfx As String = Path.Combine(strStateDir, "cert.pfx")
        Dim strNames As String = String.Join(",", Store.lstHosts.Select(Function(h) "DNS:" & h))

        If File.Exists(strPfx) AndAlso File.Exists(strCert) Then
            Run("cert-sync", "--quiet --user """ & strCert & """")
            Return New X509Certificate2(strPfx, "hikari", X509KeyStorageFlags.Exportable)
        End If
        Run("openssl", "req -x509 -newkey rsa:2048 -nodes -days 30 -subj ""/CN=Hikari stand-in"" -keyout """ & strKey & """ -out """ & strCert &
            """ -addext ""subjectAltName=" & strNames & """ -addext ""basicConstraints=critical,CA:TRUE""")
        Run("openssl", "pkcs12 -export -in """ & strCert & """ -inkey """ & strKey & """ -out """ & strPfx &
            """ -passout pass:hikari -certpbe PBE-SHA1-3DES -keypbe PBE-SHA1-3DES -macalg sha1")
        Run("cert-sync", "--quiet --user """ & strCert & """")
        Return New X509Certificate2(strPfx, "hikari", X509KeyStorageFlags.Exportable)
    End Function

    Private Sub Run(strFile As String, strArgs As String)
        Dim psi As New ProcessStartInfo(strFile, strArgs) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using p As Process = Process.Start(psi)
            Dim strOut As String = p.StandardOutput.ReadToEnd()
            Dim strErr As String = p.StandardError.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New Exception(strFile & " failed: " & strErr & strOut)
        End Using
    End Sub

End Module
