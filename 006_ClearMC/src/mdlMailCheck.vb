''' <summary>
''' Keeps one POP client and one IMAP client slot for each of five accounts (indexes 0 to 4), builds
''' them from the per-account pub settings, connects them with a retry, and closes them all.
''' TKMPinitialize must run for an account before TKMPConnect or TKMPConnect_Imap. On a failed
''' connect, both connect functions rebuild every account that has a server name and try once more.
''' TKMPClose shuts down whatever is still connected in both arrays. The certificate handlers are
''' attached only to clients set to use SSL.
''' </summary>
Module mdlMailCheck
    ''' <summary>
    ''' Binds to the ANSI entry point of the Windows shell call; the nShowCmd argument takes a value
    ''' such as SW_NORMAL below.
    ''' </summary>
    Declare Function ShellExecute Lib "shell32.dll" _
        Alias "ShellExecuteA" _
        (ByVal hwnd As Integer, ByVal lpOperation As String, _
        ByVal lpFile As String, ByVal lpParameters As String, _
        ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    Public Const SW_NORMAL As Integer = 1                       'ShellExecuteの通常表示
    Public pop(4) As TKMP.Net.PopClient                         'PopClient
    Public imap(4) As TKMP.Net.ImapClient                       'imapClient
    ''' <summary>
    ''' Returns 0 when the client is built and -1 on any exception, including a failed DNS lookup.
    ''' pubProtocol 1 gives APOP, 2 gives IMAP, and 0 or any other value gives plain POP logon.
    ''' </summary>
    Public Function TKMPinitialize(Account As Integer) As String        'TKMP初期化
        Dim Server As String = pubServer(Account)               'サーバー名
        Dim Port As Integer = pubPort(Account)                  'ポート番号
        Dim User As String = pubUser(Account)                   'ログインユーザー
        Dim Password As String = pubPassword(Account)           'パスワード（平文）
        Dim ip As System.Net.IPAddress
        Dim pl As TKMP.Net.IPopLogon
        Dim il As TKMP.Net.BasicImapLogon
        Try
            Dim hostdat As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(Server)   'サーバー名からホスト名を取得する
            ' Cleared first, so ip stays Nothing if the host has no IPv4 address.
            ip = Nothing
            ' A later IPv4 entry overwrites an earlier one, so the last IPv4 address wins: for
            ' [IPv6, A, B] the client gets B.
            For Each hostin In hostdat.AddressList
                If hostin.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then   'インターネット
                    ip = hostin
                End If
            Next
            If pubProtocol(Account) = 1 Then
                pl = New TKMP.Net.APopLogon(User, Password)
                pop(Account) = New TKMP.Net.PopClient(pl, ip, Port)
                ' The flag is compared with -1, which is the value a VB True takes as an integer.
                If pubSSL(Account) = -1 Then
                    pop(Account).AuthenticationProtocol = TKMP.Net.AuthenticationProtocols.SSL
                    AddHandler pop(Account).CertificateValidation, AddressOf pop_CertificateValidation
                End If
            ElseIf pubProtocol(Account) = 2 Then
                il = New TKMP.Net.BasicImapLogon(User, Password)
                imap(Account) = New TKMP.Net.ImapClient(il, ip, Port)
                If pubSSL(Account) = -1 Then
                    imap(Account).AuthenticationProtocol = TKMP.Net.AuthenticationProtocols.SSL
                    AddHandler imap(Account).CertificateValidation, AddressOf imap_CertificateValidation
                End If
            ElseIf pubProtocol(Account) = 0 Then   '３つの認証方式があり
                pl = New TKMP.Net.BasicPopLogon(User, Password)
                pop(Account) = New TKMP.Net.PopClient(pl, ip, Port)
                If pubSSL(Account) = -1 Then
                    pop(Account).AuthenticationProtocol = TKMP.Net.AuthenticationProtocols.SSL
                    AddHandler pop(Account).CertificateValidation, AddressOf pop_CertificateValidation
                End If
            Else
                pl = New TKMP.Net.BasicPopLogon(User, Password)
                pop(Account) = New TKMP.Net.PopClient(pl, ip, Port)
                If pubSSL(Account) = -1 Then
                    pop(Account).AuthenticationProtocol = TKMP.Net.AuthenticationProtocols.SSL
                    AddHandler pop(Account).CertificateValidation, AddressOf pop_CertificateValidation
                End If
            End If
        Catch
            Return -1
        End Try
        ip = Nothing
        pl = Nothing
        il = Nothing
        Return 0
    End Function
    Public Function TKMPConnect(Account As Integer) As String
        Dim cnt As Integer
        Dim i As Integer

        cnt = 0
        ' Any open connection is closed, followed by a one-second pause, before a new Connect is
        ' attempted.
        If Not (pop(Account) Is Nothing) Then
            If pop(Account).Connected Then
                pop(Account).Close()
                Threading.Thread.Sleep(1000)
            End If
        End If
        ' cnt counts failed attempts. The first failure sets cnt to 1 and retries, the second sets
        ' it to 2, and the next pass returns -1, so at most two connects are tried.
        Do While (True)
            If cnt > 1 Then Return -1
            Try
                ' If pop(Account) was never built, this call throws, and the Catch below takes the
                ' same re-initialisation path as a False result.
                If Not pop(Account).Connect Then
                    Try
                        For i = 0 To 4
                            ' Every configured account is rebuilt, not only this one, so the other
                            ' slots get fresh client objects too. An initialisation error for one
                            ' account is ignored here.
                            If pubServer(i) <> "" Then TKMPinitialize(i)
                        Next
                    Catch
                    End Try
                    cnt = cnt + 1
                    Continue Do
                End If
            Catch
                Try
                    For i = 0 To 4
                        If pubServer(i) <> "" Then TKMPinitialize(i)
                    Next
                Catch
                End Try
                cnt = cnt + 1
                Continue Do
            End Try
            Exit Do
        Loop
        Return 0
    End Function
    ''' <summary>
    ''' Uses the same two-attempt retry as TKMPConnect, but does not close an existing connection
    ''' first.
    ''' </summary>
    Public Function TKMPConnect_Imap(Account As Integer) As String
        Dim cnt As Integer
        Dim i As Integer
        Dim imapClient_temp As TKMP.Net.ImapClient
        imapClient_temp = imap(Account)

        cnt = 0
        Do While (True)
            If cnt > 1 Then Return -1
            Try
                If Not imap(Account).Connect Then
                    imap(Account).KeepAlive = True
                    Try
                        For i = 0 To 4
                            ' This replaces imap(Account) with a new client, so the next pass
                            ' connects a fresh object.
                            If pubServer(i) <> "" Then TKMPinitialize(i)
                        Next
                    Catch
                    End Try
                    cnt = cnt + 1
                    Continue Do
                End If
            Catch
                Try
                    For i = 0 To 4
                        If pubServer(i) <> "" Then TKMPinitialize(i)
                    Next
                Catch
                End Try
                cnt = cnt + 1
                Continue Do
            End Try
            Exit Do
        Loop
        Return 0
    End Function
    ''' <summary>
    ''' Each array is handled in its own Try, so an error while closing a POP client does not stop
    ''' the IMAP clients from closing. After the loops, both array variables are set to Nothing.
    ''' </summary>
    Public Sub TKMPClose()
        Dim i As Integer
        Try
            For i = 0 To 4
                If Not (pop(i) Is Nothing) Then
                    If pop(i).Connected Then pop(i).Close()
                End If
            Next
            pop = Nothing
        Catch
        End Try
        Try
            For i = 0 To 4
                If Not (imap(i) Is Nothing) Then
                    If imap(i).Connected Then
                        ' KeepAlive is switched off before Close, reversing the value
                        ' TKMPConnect_Imap sets.
                        imap(i).KeepAlive = False
                        imap(i).Close()
                    End If
                End If
            Next
            imap = Nothing
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Attached in TKMPinitialize to POP clients that use SSL. The body leaves e unchanged.
    ''' </summary>
    Private Sub pop_CertificateValidation(ByVal sender As Object, ByVal e As TKMP.Net.CertificateValidationArgs)
        ' 証明書の検証で誤りがあれば (e.Cancel = True) 接続を拒否します。
    End Sub

    ''' <summary>
    ''' Attached in TKMPinitialize to IMAP clients that use SSL. The body leaves e unchanged.
    ''' </summary>
    Private Sub imap_CertificateValidation(ByVal sender As Object, ByVal e As TKMP.Net.CertificateValidationArgs)
        ' 証明書の検証で誤りがあれば (e.Cancel = True) 接続を拒否します。
    End Sub
End Module
