''' <summary>
''' Debian's dovecot IMAP server for one test: a config of its own in a temp folder (passwd-file
''' users, a maildir per user, plain IMAP on a free 127.0.0.1 port), started with "dovecot -F -c"
''' and stopped on Dispose. Messages are put straight into the maildir before the start.
''' </summary>
Public Class DovecotServer
    Implements IDisposable

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "dovecot-" & Guid.NewGuid().ToString("N").Substring(0, 8))
    Public Port As Integer
    Private m_Process As Process
    Private ReadOnly m_Users As New Dictionary(Of String, String)

    ''' <summary>Adds a user and returns the maildir of its INBOX.</summary>
    Public Function AddUser(strUser As String, strPassword As String) As String
        m_Users(strUser) = strPassword
        Return Maildir(strUser, "")
    End Function

    ''' <summary>The maildir of a folder ("" for INBOX, "Archive" for a sub-folder), created empty.</summary>
    Public Function Maildir(strUser As String, strFolder As String) As String
        Dim strDir As String = Path.Combine(Root, "mail", strUser, "Maildir")
        If strFolder <> "" Then strDir = Path.Combine(strDir, "." & strFolder)
        For Each strSub In {"cur", "new", "tmp"}
            Directory.CreateDirectory(Path.Combine(strDir, strSub))
        Next
        Return strDir
    End Function

    ''' <summary>Puts an RFC 822 message into a folder's maildir (as already seen).</summary>
    Public Sub AddMessage(strMaildir As String, intNumber As Integer, strFrom As String, strSubject As String, strBody As String, dteDate As DateTime)
        Dim strText As String = "From: " & strFrom & vbCrLf & "To: alice@example.com" & vbCrLf &
            "Subject: " & strSubject & vbCrLf & "Date: " & dteDate.ToString("ddd, dd MMM yyyy HH:mm:ss +0000", Globalization.CultureInfo.InvariantCulture) & vbCrLf &
            "Message-ID: <" & intNumber & "." & Guid.NewGuid().ToString("N") & "@example.com>" & vbCrLf & vbCrLf & strBody & vbCrLf
        File.WriteAllText(Path.Combine(strMaildir, "cur", (1700000000 + intNumber) & "." & intNumber & ".test:2,S"), strText)
    End Sub

    Public Sub Start()
        Dim objProbe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        objProbe.Start()
        Port = CType(objProbe.LocalEndpoint, Net.IPEndPoint).Port
        objProbe.Stop()
        Directory.CreateDirectory(Path.Combine(Root, "run"))
        Directory.CreateDirectory(Path.Combine(Root, "state"))
        File.WriteAllLines(Path.Combine(Root, "passwd"), m_Users.Select(Function(u) u.Key & ":{PLAIN}" & u.Value))
        ' Mail runs as the current user, or as nobody when the tests run as root.
        Dim strUid As String = RunText("id", "-u"), strGid As String = RunText("id", "-g")
        If strUid = "0" Then strUid = "65534" : strGid = "65534"
        Dim strConf As String = String.Join(vbLf, {
            "protocols = imap", "listen = 127.0.0.1",
            "base_dir = " & Root & "/run", "state_dir = " & Root & "/state",
            "log_path = " & Root & "/dovecot.log", "ssl = no", "disable_plaintext_auth = no",
            "auth_mechanisms = plain login", "first_valid_uid = 1",
            "mail_location = maildir:" & Root & "/mail/%u/Maildir",
            "passdb {", "  driver = passwd-file", "  args = scheme=PLAIN username_format=%u " & Root & "/passwd", "}",
            "userdb {", "  driver = static", "  args = uid=" & strUid & " gid=" & strGid & " home=" & Root & "/mail/%u", "}",
            "namespace inbox {", "  inbox = yes", "  separator = /", "}",
            "service imap-login {", "  inet_listener imap {", "    address = 127.0.0.1", "    port = " & Port, "  }",
            "  inet_listener imaps {", "    port = 0", "  }", "}",
            "service stats {", "  unix_listener stats-reader {", "    mode = 0666", "  }",
            "  unix_listener stats-writer {", "    mode = 0666", "  }", "}", ""})
        File.WriteAllText(Path.Combine(Root, "dovecot.conf"), strConf)
        RunText("chmod", "-R a+rwX " & Root)
        m_Process = Process.Start(New ProcessStartInfo(If(File.Exists("/usr/sbin/dovecot"), "/usr/sbin/dovecot", "dovecot"), "-F -c " & Path.Combine(Root, "dovecot.conf")) With {.UseShellExecute = False})
        Dim dteEnd As DateTime = DateTime.Now.AddSeconds(20)
        Do
            Try
                Using c As New Net.Sockets.TcpClient("127.0.0.1", Port)
                    Exit Do
                End Using
            Catch ex As Net.Sockets.SocketException
                If DateTime.Now > dteEnd Then Throw New InvalidOperationException("dovecot did not start: " & If(File.Exists(Path.Combine(Root, "dovecot.log")), File.ReadAllText(Path.Combine(Root, "dovecot.log")), ""))
                Threading.Thread.Sleep(200)
            End Try
        Loop
    End Sub

    Private Shared Function RunText(strFile As String, strArgs As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo(strFile, strArgs) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim s As String = p.StandardOutput.ReadToEnd().Trim()
        p.WaitForExit()
        Return s
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Process IsNot Nothing AndAlso Not m_Process.HasExited Then
            RunText("kill", "-TERM " & m_Process.Id)
            If Not m_Process.WaitForExit(10000) Then m_Process.Kill()
        End If
        Try
            Directory.Delete(Root, True)
        Catch ex As Exception
        End Try
    End Sub
End Class
