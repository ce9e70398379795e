''' <summary>
''' The dovecot that tests/mailserver/start-dovecot runs on 127.0.0.1: user "test", password
''' "secret", its mail a maildir the tests fill.
''' </summary>
Public Class MailServer

    Public Const Pop3Port As Integer = 11110
    Public Const Pop3sPort As Integer = 11995
    Public Const ImapPort As Integer = 11143
    Public Const ImapsPort As Integer = 11993
    Private Const Maildir As String = "/tmp/clearmc-dovecot/test/Maildir"
    ''' <summary>The server's certificate, made for 127.0.0.1.</summary>
    Public Const Certificate As String = "/tmp/clearmc-dovecot/cert.pem"

    ''' <summary>Empties the mailbox, with dovecot's record of UIDs.</summary>
    Public Shared Sub Clear()
        For Each folder As String In {"new", "cur", "tmp"}
            For Each mail As String In Directory.GetFiles(Path.Combine(Maildir, folder))
                File.Delete(mail)
            Next
        Next
        For Each index As String In Directory.GetFiles(Maildir, "dovecot*")
            File.Delete(index)
        Next
    End Sub

    ''' <summary>Delivers a message; its lines are joined with CRLF.</summary>
    Public Shared Sub Deliver(ParamArray lines As String())
        Dim name As String = Path.Combine(Maildir, "new", Guid.NewGuid().ToString("N") & ".localhost")
        File.WriteAllText(name, String.Join(vbCrLf, lines) & vbCrLf)
    End Sub

    ''' <summary>A plain message from the address, with the subject and body given.</summary>
    Public Shared Sub DeliverMail(from As String, subject As String, Optional body As String = "本日の会議の資料です。", Optional extraHeaders As String() = Nothing)
        Dim lines As New List(Of String) From {"From: " & Encoded(from), "To: test@localhost", "Subject: " & Encoded(subject),
            "Date: Tue, 15 Dec 2026 10:00:00 +0900", "Message-ID: <" & Guid.NewGuid().ToString("N") & "@example.com>",
            "MIME-Version: 1.0"}
        If extraHeaders IsNot Nothing Then lines.AddRange(extraHeaders)
        If Not lines.Any(Function(line) line.StartsWith("Content-Type:")) Then lines.Add("Content-Type: text/plain; charset=utf-8")
        lines.Add("")
        lines.Add(body)
        Deliver(lines.ToArray())
    End Sub

    ''' <summary>Text beyond ASCII as a Japanese mailer writes it in a header: ISO-2022-JP, base64.</summary>
    Private Shared Function Encoded(text As String) As String
        If text.All(Function(c) AscW(c) < 128) Then Return text
        Dim address As Integer = text.LastIndexOf("<"c)
        Dim phrase As String = If(address > 0, text.Substring(0, address).TrimEnd(), text)
        Dim rest As String = If(address > 0, " " & text.Substring(address), "")
        Return "=?ISO-2022-JP?B?" & Convert.ToBase64String(Global.System.Text.Encoding.GetEncoding("iso-2022-jp").GetBytes(phrase)) & "?=" & rest
    End Function

    ''' <summary>What dovecot has logged: each session's logout line counts what it fetched.</summary>
    Public Shared Function Log() As String
        Return File.ReadAllText("/tmp/clearmc-dovecot/dovecot.log")
    End Function

    ''' <summary>How many messages the mailbox holds.</summary>
    Public Shared Function Count() As Integer
        Return Directory.GetFiles(Path.Combine(Maildir, "new")).Length + Directory.GetFiles(Path.Combine(Maildir, "cur")).Length
    End Function
End Class
