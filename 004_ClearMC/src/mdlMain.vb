Imports System.Data.OleDb
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Text
Imports System.Net
Imports TKMP
Imports TKMP.Net

Module mdlMain

    ''' <summary>
    ''' Counts the mails accepted into the popup list by every MailCheck and MailCheck_Imap call in
    ''' this process. AllMailCheck and AccountMailCheck read it afterwards to choose between the
    ''' good-end messages and the no-mail message.
    ''' </summary>
    Private MailCnt As Integer
    ''' <summary>
    ''' Holds the 14-digit timestamp of the last ReceivedID generated, so that the next mail
    ''' processed within the same second can be told apart.
    ''' </summary>
    Private preMailID As String
    Private ErrPoint As String
    ''' <summary>
    ''' Suffix counter appended to the timestamp. It grows while mails share one timestamp and
    ''' returns to 0 on a new second: three mails in one second get _0, _1 and _2.
    ''' </summary>
    Private IDadd As Integer = 0    '追加情報
    ''' <summary>
    ''' Text of the first address in this host's DNS entry. RemotingClientSet parses it, and while
    ''' it stays empty no remoting channel is registered.
    ''' </summary>
    Private wkIP As String = ""

    ''' <summary>
    ''' Runs once per launch. It exits if another copy is running, points the connection string at
    ''' the per-user database and reads an optional /key= argument. It then either checks one
    ''' account chosen by /A0 to /A4, or initialises and checks every account that has a server
    ''' name.
    ''' </summary>
    <STAThread()>
    Sub Main()
        ' The lookup uses this executable's process name, and the returned array includes the
        ' current process. More than one entry therefore means another copy is running, and End
        ' stops this one before any database or server work starts.
        Dim myProcesses() As System.Diagnostics.Process

        'プロセスオブジェクトの取得
        myProcesses = System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName)

        '自分を除いて起動しているプロセスの数をチェック
        If myProcesses.Length > 1 Then
            '既に起動しているので、終了する。
            End
        End If

        Dim wkProvider As Integer = 0
        Dim CnectStr As New OleDbConnectionStringBuilder
        Dim CryptoKeyWord As String = ""


        ' wkProvider is fixed at 0 here, so the Data Source is always redirected to ClearMC.mdb in
        ' the per-user application data folder. The other parts of the stored connection string
        ' are kept.
        If wkProvider = 0 Then
            CnectStr.ConnectionString = My.Settings.ClearMCConnectionString
            CnectStr("Data Source") = MyApplication.UserAppDataPath & "\ClearMC.mdb"
        Else
        End If
        ' The rewritten string is stored back into My.Settings for later readers of
        ' ClearMCConnectionString. MailCheck and MailCheck_Imap build their own Jet connection
        ' string to the same file instead.
        My.Settings.ClearMCConnectionString = CnectStr.ConnectionString
        CnectStr = Nothing

        ' GetCommandLineArgs puts the executable path in slot 0, so both scans below also see that
        ' path. It never equals a switch, so it is harmless to them.
        Dim CmdArgs As String() = System.Environment.GetCommandLineArgs
        ' Only arguments starting exactly with "/key=" are used, and the text after those five
        ' characters is kept. If several are present the last one wins; for example, "/key=abc"
        ' yields "abc".
        For Each CmdStr As String In CmdArgs
            Dim Val5 As String = Left(CmdStr, 5)
            If Val5 = "/key=" Then CryptoKeyWord = CmdStr.Substring(5, CmdStr.Length - 5)
        Next

        ' The folder receives one .txt copy of each fully read mail. It must exist before
        ' MailCheck writes there and before ReceivedFileDelete lists it.
        If System.IO.Directory.Exists(MyApplication.UserAppDataPath & "\ReceivedMailData\") = False Then
            System.IO.Directory.CreateDirectory(MyApplication.UserAppDataPath & "\ReceivedMailData\")
        End If

        ' Both setup calls run before any account is initialised or checked. The /key= value is
        ' passed as found, and it stays empty when the argument is absent.
        CryptoKeySet(CryptoKeyWord)
        KankyoSet()

        ' Only the first address of the local host entry is kept. If the list is empty, wkIP stays
        ' empty and every later RemotingSend registers nothing.
        Dim hostEntry As IPHostEntry = Dns.GetHostEntry(Dns.GetHostName())
        If 0 < hostEntry.AddressList.Length Then
            For Each address In hostEntry.AddressList
                wkIP = address.ToString
                Exit For
            Next

        End If

        ' The first argument equal to /A0 through /A4 decides the run: that single account is
        ' initialised and checked, and Main returns without touching the others. Unlike the full
        ' run below, TKMPinitialize is called even when that account has no server name.
        For Each wkStr As String In CmdArgs
            Select Case wkStr
                Case "/A0"
                    TKMPinitialize(0)
                    AccountMailCheck(0)
                    Exit Sub
                Case "/A1"
                    TKMPinitialize(1)
                    AccountMailCheck(1)
                    Exit Sub
                Case "/A2"
                    TKMPinitialize(2)
                    AccountMailCheck(2)
                    Exit Sub
                Case "/A3"
                    TKMPinitialize(3)
                    AccountMailCheck(3)
                    Exit Sub
                Case "/A4"
                    TKMPinitialize(4)
                    AccountMailCheck(4)
                    Exit Sub

            End Select
        Next

        ' Without an /An switch, each of the five accounts (0 to 4) that has a server name is
        ' initialised first. AllMailCheck then walks them in the same order.
        For wkAccount As Integer = 0 To 4
            If Not pubServer(wkAccount) = "" Then
                TKMPinitialize(wkAccount)
            End If
        Next
        AllMailCheck()

    End Sub

    ''' <summary>
    ''' Sends one command string to the listener named by wkPortName. Any exception from registering
    ''' or sending is swallowed. The Finally block unregisters the client channel on every path, so
    ''' each call registers and releases its own channel.
    ''' </summary>
    Private Sub RemotingSend(ByVal wkPortName As String, ByVal wkSendCommand As String)

        Try

            RemotingClientSet(wkPortName)
            ClearMC_Remoting.RemotingClient.AddData(wkSendCommand)

        Catch ex As Exception
        Finally
            'チャネルの登録解除
            ClearMC_Remoting.RemotingClient.UnregisterChannel()
        End Try
    End Sub

    ''' <summary>
    ''' Registers an IPC client channel on port 18080 for the given port name, but only when wkIP
    ''' parses as an IP address. Exceptions from registration are swallowed here.
    ''' </summary>
    Private Sub RemotingClientSet(ByVal wkPortName As String)

        Dim localHost As IPAddress = Nothing
        IPAddress.TryParse(wkIP, localHost)
        If Not localHost Is Nothing Then
            Dim channelType As ClearMC_Remoting.RemotingChannelType = ClearMC_Remoting.RemotingChannelType.IPC
            Try
                'クライアントの登録と作成
                ClearMC_Remoting.RemotingClient.RegisterChannel(channelType, localHost, 18080, wkPortName, "Torlalio/ClearMailChecker")
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Splits the server's mail list against the UIDs already stored locally. Mails whose UID is
    ''' not in ReadUIDList are returned in server order, and each matching UID is appended to
    ''' MatchUIDList. Example: server mails A, B, C with B stored return A and C and set
    ''' MatchUIDList to B. When nothing matches, MatchUIDList keeps whatever array the caller passed
    ''' in.
    ''' </summary>
    Public Function NoReadMails(ByVal PopClient As PopClient,
                         ByVal ReadUIDList As String(),
                         ByRef MatchUIDList As String()) As MailData()
        Dim ret As New ArrayList
        Dim data As MailData
        Dim idx As Integer = -1
        Dim matchFlg As Boolean = False

        ' Each server mail is compared with every stored UID, so the work grows with the product
        ' of both counts. Exit For stops at the first match, so a server mail adds at most one
        ' entry.
        For Each data In PopClient.MailDatas
            matchFlg = False
            For Each UID As String In ReadUIDList
                If data.UID.Equals(UID) Then
                    matchFlg = True
                    idx += 1
                    ' idx starts at -1, so the first match resizes the array to one slot and
                    ' overwrites the caller's initial slot 0 rather than appending after it.
                    ReDim Preserve MatchUIDList(idx)
                    MatchUIDList(idx) = UID
                    Exit For
                End If
            Next

            If matchFlg = False Then
                ret.Add(data)
            End If
        Next

        ' ToArray with the element type gives a typed array. An empty list yields a zero-length
        ' array, so the caller's per-mail loop runs zero times.
        Dim retMailData As MailData() = CType(ret.ToArray(GetType(MailData)), MailData())
        data = Nothing : ret = Nothing
        Return retMailData
    End Function

    ''' <summary>
    ''' Performs the same split as NoReadMails over the list returned by GetMailList, with the same
    ''' rule for appending to MatchUIDList.
    ''' </summary>
    Public Function NoReadMails_Imap(ByVal PopClient As TKMP.Net.ImapClient,
                         ByVal ReadUIDList As String(),
                         ByRef MatchUIDList As String()) As MailData_Imap()
        Dim ret As New ArrayList
        Dim data As MailData_Imap
        Dim idx As Integer = -1
        Dim matchFlg As Boolean = False

        For Each data In PopClient.GetMailList
            matchFlg = False
            For Each UID As String In ReadUIDList
                If data.UID.Equals(UID) Then
                    matchFlg = True
                    idx += 1
                    ReDim Preserve MatchUIDList(idx)
                    MatchUIDList(idx) = UID
                    Exit For
                End If
            Next

            If matchFlg = False Then
                ret.Add(data)
            End If
        Next

        Dim retMailData As MailData_Imap() = CType(ret.ToArray(GetType(MailData_Imap)), MailData_Imap())
        data = Nothing : ret = Nothing
        Return retMailData
    End Function

    ''' <summary>
    ''' Checks accounts 0 to 4 in order, skipping any account flagged in PubCheckStop or without a
    ''' server name. It uses IMAP when pubProtocol is 2 and POP otherwise. A failing account does
    ''' not stop the others: the failure is remembered and reported once after the loop.
    ''' </summary>
    Public Sub AllMailCheck()
        Dim wkError As Boolean

        Try

            For wkAccount As Integer = 0 To 4
                If PubCheckStop(wkAccount) = True Then
                    Continue For
                End If
                If Not pubServer(wkAccount) = "" Then
                    If pubProtocol(wkAccount) = 2 Then
                        ' A return of -1 marks a failed account. The string from CStr is compared
                        ' with -1 under VB conversion rules, and the normal return of 0 leaves
                        ' wkError unchanged.
                        If CStr(MailCheck_Imap(wkAccount)) = -1 Then
                            wkError = True
                        End If
                    Else
                        If CStr(MailCheck(wkAccount)) = -1 Then
                            wkError = True
                        End If
                    End If
                End If
            Next
            ' Exactly one status command goes to the main listener. It is a bad end if any account
            ' failed, even when others delivered mail. Otherwise it is a good end with a popup
            ' launch and a view refresh when MailCnt is above zero, and no-mail when it is not.
            If wkError = True Then
                RemotingSend("ClearMailCheckerMain", "MailChecKBadEnd")
            ElseIf MailCnt > 0 Then
                PopupOpen()
                RemotingSend("ClearMailCheckerMain", "MailCheckGoodEnd")
                RemotingSend("ClearMailCheckerView", "ClearMViewReflesh")
            Else
                RemotingSend("ClearMailCheckerMain", "MailCheckNomail")
            End If
            ' TKMPClose runs only when the loop and the messages finish without an exception. The
            ' Catch path reports a bad end and skips it.
            TKMPClose()
        Catch ex As Exception
            RemotingSend("ClearMailCheckerMain", "MailChecKBadEnd")
        End Try


    End Sub

    ''' <summary>
    ''' Checks a single account with the same stop, server and protocol rules as AllMailCheck. With
    ''' new mail it also tells the popup listener to refresh before starting the popup process. It
    ''' contains no TKMPClose call.
    ''' </summary>
    Public Sub AccountMailCheck(ByVal wkAccount As Integer)
        Dim wkError As Boolean

        Try

            If PubCheckStop(wkAccount) = False Then
                If Not pubServer(wkAccount) = "" Then
                    Dim wkStr As String = CStr(wkAccount)
                    If pubProtocol(wkAccount) = 2 Then
                        If CStr(MailCheck_Imap(wkAccount)) = -1 Then
                            wkError = True
                        End If
                    Else
                        If CStr(MailCheck(wkAccount)) = -1 Then
                            wkError = True
                        End If
                    End If
                End If
            End If
            If wkError = True Then
                RemotingSend("ClearMailCheckerMain", "MailChecKBadEnd")
            ElseIf MailCnt > 0 Then
                ' The refresh command goes out before PopupOpen, so an already open popup is told
                ' to refresh and a new one is started as well.
                RemotingSend("ClearMailCheckerPopup", "ClearMPopupReflesh")
                PopupOpen()
                RemotingSend("ClearMailCheckerMain", "MailCheckGoodEnd")
                RemotingSend("ClearMailCheckerView", "ClearMViewReflesh")
            Else
                RemotingSend("ClearMailCheckerMain", "MailCheckNomail")
            End If
        Catch ex As Exception
            RemotingSend("ClearMailCheckerMain", "MailChecKBadEnd")
        End Try
    End Sub

    ''' <summary>
    ''' Starts CLMpopup.exe from the application folder with focus. Wait is False, so the call
    ''' returns at once and the check does not wait for the popup to close.
    ''' </summary>
    Private Sub PopupOpen()
        Shell(GetAppPath() & "\CLMpopup.exe", AppWinStyle.NormalFocus, False, -1)
    End Sub

    ''' <summary>
    ''' Fetches new POP mail for one account and files each message. It loads the UIDs already
    ''' stored, connects, refreshes which stored rows are still on the server, and purges old rows
    ''' and files. Each unseen mail is then read, filtered, added to T_Popup if accepted, and
    ''' recorded in T_ReceivedMailList. Returns -1 on connection or body-read failure, or when a
    ''' mail cannot be recorded at all; otherwise it returns the Integer default 0.
    ''' </summary>
    Private Function MailCheck(ByVal Account As Integer) As Integer

        Dim ReReadFlg As Boolean
        ' Both arrays start with one slot, so UBound and the loops over them work even when no UID
        ' is loaded or matched.
        Dim wkMailIDs(0) As String
        Dim wkMatchUIDList(0) As String
        Dim EF1 As Integer = 0

        Dim delflg As Boolean

        Dim strReceiveduID As String
        ' Eleven filter result slots, reset to "0" for each mail. Slots 0 to 6 are set to "1" for
        ' a refusal word, refusal address, half-width subject, Received pattern, encoding, IP or
        ' country, and word score respectively. All eleven are joined into the stored flag string.
        Dim wkFilterFlg2(10) As String


        ' The connection lives for the whole account pass. Every Return and the jump to ErrEnd
        ' leave the Using block, so the connection is disposed on those paths too.
        Using cn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MyApplication.UserAppDataPath & "\ClearMC.mdb")
            cn.Open()
            Dim cm As OleDbCommand = cn.CreateCommand() ' SQL発行オブジェクト
            'どのアカウントに受け取ったか
            cm.CommandText = "SELECT * FROM T_ReceivedMailList WHERE [アカウント] =" & Account
            Dim rs1 As OleDbDataReader = cm.ExecuteReader()

            Dim allindex As Integer = 0

            ' Pre-setting slot 0 to an empty string keeps a one-entry list when the account has no
            ' stored rows. The first real UID read by ReDim Preserve overwrites it.
            wkMailIDs(0) = ""
            While rs1.Read
                ReDim Preserve wkMailIDs(allindex)
                wkMailIDs(allindex) = CStr(rs1.Item("UID"))
                allindex = allindex + 1
            End While
            rs1.Close()
            rs1 = Nothing
            ' A failed connection returns before anything is written, so the stored rows and their
            ' state values stay as they were.
            If CStr(TKMPConnect(Account)) = -1 Then
                Return -1
            End If
            ' Only unseen mails are processed below. Matched UIDs go to wkMatchUIDList for the
            ' state refresh.
            Dim ReceivedMail As MailData() = NoReadMails(pop(Account), wkMailIDs, wkMatchUIDList)

            ' Two-step state refresh. First every state '0' row of the account becomes '1'. Then
            ' the loop sets '0' on each stored row whose UID the server still lists, whatever its
            ' previous state.
            cm.CommandText = "UPDATE T_ReceivedMailList SET T_ReceivedMailList.状態 = '1' WHERE (((T_ReceivedMailList.状態)='0')) AND ([アカウント] =" & Account & ")"
            cm.ExecuteNonQuery()
            For wkCnt As Integer = 0 To UBound(wkMatchUIDList)
                cm.CommandText = "UPDATE T_ReceivedMailList SET T_ReceivedMailList.状態 = '0' WHERE (((T_ReceivedMailList.UID)='" & Replace(wkMatchUIDList(wkCnt), "'", "''") & "')) AND ([アカウント] =" & Account & ")"

                cm.ExecuteNonQuery()
            Next
            ' With auto delete on, rows in state '1' or '2' whose 追加日付 is at or before now minus
            ' PubKeeping days are removed. ReceivedFileDelete removes the saved files stamped
            ' before the same moment; for example, PubKeeping 30 puts the cutoff exactly 30 days
            ' before the current time.
            If pubAutoDelete = True Then
                Dim DeleteDate As Date
                DeleteDate = DateAdd(DateInterval.Day, PubKeeping * -1, Date.Now)
                cm.CommandText = "DELETE * " _
                                & "FROM T_ReceivedMailList " _
                                & "WHERE (((T_ReceivedMailList.状態='1') OR (T_ReceivedMailList.状態='2')) " _
                                & "AND (T_ReceivedMailList.追加日付)<=#" & DeleteDate & "#) " _
                                & "AND ([アカウント] =" & Account & ")"
                cm.ExecuteNonQuery()
                ReceivedFileDelete(DeleteDate)
            End If
            Dim ReceiveDate As Date
            Dim wkdate As Date
            Dim mailData As MailData

            Dim ReceivedID As String = ""
            Dim WorkID As String = ""
            Dim ReceivedEncode As Encoding = Nothing
            Dim BodyEncode As Encoding = Nothing
            Dim EncodeWeb As String = ""

            Dim mainText As String = ""
            Dim MailBody As String = ""

            Dim BodyLines As Integer = 0
            Dim WhiteWordFlg As Boolean = False
            Dim RefusalFlg As Boolean = False
            Dim Refusal2Flg As Boolean = False

            ' Each unseen mail passes through header read, optional full read, filtering and
            ' recording. Error paths jump straight to ListAdd, so the mail still gets a row, with
            ' an error text as subject and its ReceivedID as From.
            For wkmail As Integer = 0 To ReceivedMail.Length - 1
                ReceivedEncode = Nothing
                BodyEncode = Nothing
                Dim filterDel As Boolean = False
                Dim BodyReadFlg As Boolean = False
                Dim filterMulti As Boolean = False
                Dim IsFilter As Boolean
                Dim reader As TKMP.Reader.MailReader

                ' Flag slots, mainText and delflg are reset per mail, so results from the previous
                ' mail do not carry over.
                For wkCnt As Integer = 0 To UBound(wkFilterFlg2)
                    wkFilterFlg2(wkCnt) = "0"
                Next
                mainText = ""
                delflg = False
                wkdate = Date.Now
                ' ReceivedID is the current time to the second plus an "_" and a counter, and it
                ' also names the saved body file: two mails in one second give stamp_0.txt and
                ' stamp_1.txt. preMailID and IDadd are module fields, so the counter also
                ' continues across accounts within one run.
                ReceivedID = Format(wkdate, "yyyyMMddHHmmss")
                '前回と生成された時間が重複していたらカウンターを増やす
                If preMailID = ReceivedID Then
                    IDadd = IDadd + 1
                Else
                    IDadd = 0
                End If
                preMailID = ReceivedID
                'カウンタを付加してユニークなIDにする
                ReceivedID = ReceivedID & "_" & IDadd

                WorkID = ReceivedID & ".txt"
                mailData = ReceivedMail(wkmail)
                Dim subject As String
                Dim subject2 As String
                Dim strFrom As String
                Dim strRFrom As String
                Dim strReceived As String
                Dim mailHeader As String
                Dim strReceivedAddress As String
                ' When ReadHeader fails nothing else is tried for this mail. The Else branch spans
                ' the whole read-and-filter sequence, so control goes to ListAdd with the
                ' placeholder subject.
                If mailData.ReadHeader = False Then
                    subject = "ヘッダー読込みエラー"
                    strFrom = ReceivedID
                Else

                    Dim stream As Stream = mailData.HeaderStream


                    Try
                        ' The header reader stays in reader because IsSpam later takes its
                        ' Received header.
                        reader = New TKMP.Reader.MailReader(stream, True)
                        stream = Nothing
                        subject = reader.HeaderCollection("Subject")
                        subject2 = subject
                        strFrom = reader.HeaderCollection("From")
                        ' strRFrom keeps the raw From value for the fallback after decoding.
                        ' strReceivedAddress is the bare address used for the safe and refusal
                        ' address lookups.
                        strReceivedAddress = アドレス取得(strFrom)
                        strRFrom = strFrom

                        strReceived = reader.HeaderCollection("Received")
                        ' GetReceivedDate returns Now whenever the Received text cannot be parsed,
                        ' so ReceiveDate is always set on this path.
                        ReceiveDate = GetReceivedDate(strReceived)
                        mailHeader = reader.HeaderCollection("Content-Type")
                        If mailHeader = vbNullString Then mailHeader = ""
                        ' GetHeaderEncode returns Nothing when Content-Type has no charset or
                        ' names an unknown one. Later steps treat Nothing as an unknown encoding.
                        ReceivedEncode = GetHeaderEncode(mailHeader)

                    Catch ex As Exception
                        subject = "読込みエラー"
                        strFrom = ReceivedID
                        GoTo ListAdd
                    End Try


                    Try


                        ' Multipart mail must be downloaded now so its parts can be inspected. A
                        ' failed download abandons the whole account with -1.
                        If reader.ContentType.Types = TKMP.Reader.Header.ContentType.MIMETypes.multipart Then
                            If mailData.ReadBody() = False Then
                                Return -1
                            End If
                            BodyReadFlg = True
                            Dim wkreader As New TKMP.Reader.MailReader(mailData.DataStream, False)
                            ' Any attached file sets filterMulti, which is stored with the mail
                            ' and its popup entry. If the header already gave a charset, the part
                            ' scan is skipped.
                            If wkreader.FileCount > 0 Then
                                filterMulti = True
                                If Not ReceivedEncode Is Nothing Then
                                    GoTo Bodycharset
                                End If
                            End If
                            ' Part 0 is skipped. Later parts set filterMulti when their file name
                            ' has an extension, and the first part that yields a charset fills in
                            ' a missing header charset.
                            Dim wkCount As Integer = wkreader.PartCollection.Count

                            If wkCount > 1 Then
                                For wkm As Integer = 1 To wkCount - 1
                                    Dim pReader As TKMP.Reader.MailReader = wkreader.PartCollection(wkm)

                                    If Path.GetExtension(pReader.ContentType.FileName).Length > 0 Then
                                        filterMulti = True
                                    End If
                                    If ReceivedEncode Is Nothing Then
                                        mailHeader = pReader.HeaderCollection("Content-Type")
                                        ReceivedEncode = GetHeaderEncode(mailHeader)
                                    End If
                                Next
                            End If
                            wkreader = Nothing
                        End If
                    Catch ex As Exception
                        subject = "マルチパート読込みエラー"
                        strFrom = ReceivedID
                        GoTo ListAdd
                    End Try
Bodycharset:
                    ' EncodeWeb is the charset name stored and shown for the mail, with "不明" when
                    ' none was found. It is also the key for the T_Encode filter lookup.
                    If ReceivedEncode Is Nothing Then
                        EncodeWeb = "不明"
                    Else
                        EncodeWeb = ReceivedEncode.WebName
                    End If
                    ' Full processing happens only when pubAllReceive is on. With it off, subject
                    ' and From stay as the raw header values and mainText stays empty, so
                    ' body-based checks test an empty string.
                    If pubAllReceive = True Then
' ReadAll is also entered from the filter-result block when a flagged mail in mode 2 was not yet
' fully read. ReReadFlg then sends control back to ReadEnd after the header rescan.
ReadAll:
                        If BodyReadFlg = False Then
                            If mailData.ReadBody() = False Then
                                Return -1
                            End If
                        End If
                        ' With the encoding filter on, GetCode examines the raw bytes, and if that
                        ' throws the header encoding is used. The text for filtering comes from a
                        ' fresh reader whose charset is the detected body encoding, else the
                        ' header encoding, else iso-2022-jp.
                        If pubFilterEncode(Account) = True Then
                            '  本文のエンコードを検出
                            Dim BRead As BinaryReader = Nothing
                            Try
                                Dim buffer() As Byte
                                BRead = New BinaryReader(mailData.DataStream)
                                buffer = BRead.ReadBytes(CInt(mailData.DataStream.Length))
                                BodyEncode = GetCode(buffer)
                            Catch ex As Exception
                                BodyEncode = ReceivedEncode
                            End Try
                            Try
                                BRead.Close() : BRead = Nothing
                            Catch ex As Exception
                            End Try

                            Dim bReader As New TKMP.Reader.MailReader(mailData.DataStream, False)


                            If BodyEncode Is Nothing Then
                                If ReceivedEncode Is Nothing Then
                                    bReader.EncodeCharset = "iso-2022-jp"                     'デフォルトはjisとする
                                Else
                                    bReader.EncodeCharset = ReceivedEncode.WebName       '本文部のエンコードが不明の場合はヘッダー部から得る
                                End If
                            Else
                                bReader.EncodeCharset = BodyEncode.WebName               '本文部のエンコードを使用
                                EncodeWeb = BodyEncode.WebName
                            End If

                            mainText = bReader.MainText : bReader = Nothing
                            ' filterDel becomes True when both encodings are known and are not the
                            ' same Encoding object; Is compares references, not names. A True
                            ' value later raises flag slot 4.
                            filterDel = False
                            'ヘッダーと本文のエンコードを両方取得できた
                            If Not ReceivedEncode Is Nothing And Not BodyEncode Is Nothing Then
                                If Not ReceivedEncode Is BodyEncode Then          '両者のエンコードが異なっていた
                                    filterDel = True
                                Else
                                    filterDel = False
                                End If
                            End If
                        End If

                        ' From here on the detected body encoding wins over the header encoding,
                        ' and iso-2022-jp is the last resort. ReceivedEncode is therefore never
                        ' Nothing when the file is written.
                        If Not BodyEncode Is Nothing Then ReceivedEncode = BodyEncode
                        If ReceivedEncode Is Nothing Then
                            ReceivedEncode = Encoding.GetEncoding("iso-2022-jp")
                            BodyEncode = Encoding.GetEncoding("iso-2022-jp")
                        End If

                        '抽出したエンコードで本文部も読込みなおし
                        Dim BodyStr As String = ""

                        ' The raw data is decoded with the chosen encoding and written to
                        ' ReceivedMailData as <ReceivedID>.txt in the same encoding.
                        ' ReceivedFileDelete relies on that name beginning with the 14-digit
                        ' stamp.
                        Using rdr As New StreamReader(stream:=mailData.DataStream, encoding:=ReceivedEncode)
                            BodyStr = rdr.ReadToEnd
                            rdr.Close()
                        End Using
                        Using rdr As New StreamWriter(MyApplication.UserAppDataPath & "\ReceivedMailData\" & WorkID, False, ReceivedEncode)
                            rdr.WriteLine(BodyStr)
                            rdr.Close()

                        End Using
                        MailBody = ""
                        Dim MailFromWork As String = ""
                        Dim SubFrom As String = ""
                        Dim FromMailFlg As Integer = 0

                        Dim Mailsubject As String = ""
                        Dim SubWork2 As String = ""
                        Dim subFlg As Integer = 0
                        Dim EncodeFlg As Integer = 0

                        ' The charset search in the loop below runs only while EncodeFlg is not 3,
                        ' which requires EncodeWeb to be empty at this point.
                        If Not EncodeWeb = "" Then
                            EncodeFlg = 3
                        End If

                        ' Rescans the saved copy line by line through the header block only. The
                        ' loop ends at the first empty line, or once From, Subject and charset are
                        ' all settled. Each field has a small state: 0 not seen, 1 collecting, 3
                        ' done.
                        Using rdr As New StreamReader(MyApplication.UserAppDataPath & "\ReceivedMailData\" & WorkID, ReceivedEncode)
                            While rdr.Peek > -1
                                If FromMailFlg = 3 And subFlg = 3 And EncodeFlg = 3 Then
                                    Exit While
                                End If
                                MailBody = rdr.ReadLine()
                                If MailBody = "" Then
                                    Exit While
                                End If
                                'エンコードを探す
                                If Not EncodeFlg = 3 Then
                                    If MailBody.IndexOf("charset") >= 0 Then
                                        ReceivedEncode = GetHeaderEncode(MailBody)
                                        If Not ReceivedEncode Is Nothing Then
                                            EncodeFlg = 3
                                            EncodeWeb = ReceivedEncode.WebName
                                        End If
                                    End If
                                End If
                                'fromを探す
                                If Not FromMailFlg = 3 Then
                                    ' A line beginning "From:" or "from:" starts collecting. The
                                    ' next line ends collection if it contains a colon (a new
                                    ' header) or contains no "=?"; otherwise its trimmed text is
                                    ' appended as an encoded continuation. Example: "From:
                                    ' =?cs?B?p1?=", then " =?cs?B?p2?=", then "To: x" joins p1 and
                                    ' p2 before decoding.
                                    If MailBody.Length >= 5 Then
                                        If MailBody.Substring(0, 5) = "From:" Or
                                            MailBody.Substring(0, 5) = "from:" Then
                                            MailFromWork = MailBody.Substring(5)
                                            FromMailFlg = 1
                                        Else
                                            If MailBody.IndexOf(":") >= 0 And FromMailFlg = 1 Then
                                                FromMailFlg = 3
                                                MailFromWork = MIMEdecode(MailFromWork, ReceivedEncode)
                                                ' A decoded value of "-1" is replaced by the raw
                                                ' header From, and the bare address is recomputed
                                                ' from whichever value remains.
                                                If MailFromWork = "-1" Then MailFromWork = strRFrom
                                                strReceivedAddress = アドレス取得(MailFromWork)
                                            Else
                                                If MailBody.IndexOf("=?") = -1 And FromMailFlg = 1 Then
                                                    FromMailFlg = 3
                                                    MailFromWork = MIMEdecode(MailFromWork, ReceivedEncode)
                                                    If MailFromWork = "-1" Then MailFromWork = strRFrom
                                                    strReceivedAddress = アドレス取得(MailFromWork)
                                                Else
                                                    If MailBody.IndexOf("=?") >= 0 And FromMailFlg = 1 Then
                                                        SubFrom = MailBody.Trim
                                                        MailFromWork = MailFromWork & SubFrom
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                                'subjectを探す
                                If Not subFlg = 3 Then
                                    ' Subject uses the same states as From, but a following line
                                    ' counts as a new header only when it contains ": " (colon and
                                    ' space). Continuation lines with "=?" are appended trimmed.
                                    ' When collection ends the text is decoded, and "-1" falls
                                    ' back to the header subject.
                                    If MailBody.Length >= 8 Then
                                        If MailBody.Substring(0, 8) = "Subject:" Or
                                            MailBody.Substring(0, 8) = "subject:" Then
                                            Mailsubject = MailBody.Substring(8)
                                            subFlg = 1
                                        Else
                                            If MailBody.IndexOf(": ") >= 0 And subFlg = 1 Then
                                                subFlg = 3
                                                Mailsubject.Trim(vbCr, vbLf)
                                                Mailsubject = MIMEdecode(Mailsubject, ReceivedEncode)
                                                If Mailsubject = "-1" Then Mailsubject = subject2
                                            Else
                                                If MailBody.IndexOf("=?") = -1 And subFlg = 1 Then
                                                    subFlg = 3
                                                    Mailsubject.Trim(vbCr, vbLf)
                                                    Mailsubject = MIMEdecode(Mailsubject, ReceivedEncode)
                                                    If Mailsubject = "-1" Then Mailsubject = subject2
                                                Else
                                                    If MailBody.IndexOf("=?") >= 0 And subFlg = 1 Then
                                                        SubWork2 = MailBody.Trim
                                                        Mailsubject = Mailsubject & SubWork2
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End While
                            rdr.Close()
                        End Using


                        '取得データをフィルタリング処理に移す
                        subject = CStr(IIf(IsDBNull(Mailsubject) Or Mailsubject Is Nothing, subject, Mailsubject))

                        ' Only a Nothing Mailsubject keeps the header subject, so an empty decoded
                        ' subject replaces it. strFrom becomes the decoded From, which is empty
                        ' when no From line appeared before the blank line.
                        strFrom = MailFromWork
                        ' On the re-read path started from the filter-result block, control
                        ' returns to ReadEnd instead of running the filters a second time.
                        If ReReadFlg = True Then GoTo ReadEnd
                    Else
                        ' Without a full read, the header charset is kept, defaulting to
                        ' iso-2022-jp. EncodeWeb still shows the header result or "不明".
                        If ReceivedEncode Is Nothing Then
                            ReceivedEncode = Encoding.GetEncoding("iso-2022-jp")
                        End If
                    End If
NoFilter:
                    ' The filter chain runs only when pubFilter is not 0, and its order matters. A
                    ' safe address or a white word ends filtering with the mail accepted. The
                    ' first hit of any later check sets its slot and jumps to FilterWord, skipping
                    ' the remaining checks.
                    IsFilter = False
                    If Not pubFilter(Account) = 0 Then
                        Dim filterWord As String
                        Try
                            'まず、安全リストに登録されたアドレスをチェック
                            Dim SafeAddressFlg As Boolean = False
                            ' Looks up the full address or just its domain, meaning the text after
                            ' the first "@". With no "@", IndexOf gives -1, so the whole string is
                            ' used. When there is no row, CStr turns the Nothing from
                            ' ExecuteScalar into an empty string.
                            cm.CommandText = "SELECT * FROM T_SafeMailAddress WHERE MailAddress ='" & Replace(strReceivedAddress, "'", "''") &
                                            "' OR MailAddress ='" & Replace(strReceivedAddress.Substring(strReceivedAddress.IndexOf("@") + 1), "'", "''") & "'"
                            If CStr(cm.ExecuteScalar) <> "" Then
                                SafeAddressFlg = True
                            End If
                            ' A safe-listed sender skips every check and goes straight to
                            ' acceptance at Fw. An empty subject jumps past both word lists to the
                            ' address check, so the body is not tested against them either.
                            If SafeAddressFlg = True Then GoTo Fw
                            '次に、件名に適用されているか
                            If subject = "" Then GoTo LoadRuzisyo

                            Dim WwordFlg As Boolean = False

                            ' Each white word is tried against the subject, then the body text.
                            ' With pubFilterRegex the word is a regular expression; otherwise it
                            ' is a case-sensitive substring. Empty entries are skipped, and the
                            ' first hit ends the scan and accepts the mail.
                            cm.CommandText = "SELECT * FROM T_WhiteWord"
                            Using WWords As OleDbDataReader = cm.ExecuteReader()
                            While WWords.Read
                                filterWord = WWords(0)
                                If filterWord = "" Then Continue While

                                If pubFilterRegex = True Then

                                    If Regex.IsMatch(subject, filterWord) = True Then
                                        WwordFlg = True
                                        Exit While
                                    End If
                                    If Regex.IsMatch(mainText, filterWord) = True Then
                                        WwordFlg = True
                                        Exit While
                                    End If
                                Else
                                    If subject.IndexOf(filterWord) >= 0 Then
                                        WwordFlg = True
                                        Exit While
                                    End If
                                    If mainText.IndexOf(filterWord) >= 0 Then
                                        WwordFlg = True
                                        Exit While
                                    End If
                                End If
                            End While
                            WWords.Close()
                            End Using

                            If WwordFlg = True Then GoTo Fw
                        Catch ex As Exception
                            ' Any exception while reading or matching, such as an invalid regular
                            ' expression, records the mail with an error subject. Filtering stops,
                            ' so the mail is neither added to the popup list nor flagged.
                            subject = "ホワイトワード読込みエラー"
                            strFrom = ReceivedID
                            GoTo ListAdd
                        End Try

                        Try
                            Dim RefusalWordFlg As Boolean = False

                            ' Refusal words follow the same matching rules as white words. A hit
                            ' sets slot 0 and jumps to FilterWord.
                            cm.CommandText = "SELECT * FROM T_RefusalWord"
                            Using RWords As OleDbDataReader = cm.ExecuteReader()
                            While RWords.Read
                                filterWord = RWords(0)
                                If filterWord = "" Then Continue While
                                If pubFilterRegex = True Then

                                    If Regex.IsMatch(subject, filterWord) = True Then
                                        RefusalWordFlg = True
                                        Exit While
                                    End If
                                    If Regex.IsMatch(mainText, filterWord) = True Then
                                        RefusalWordFlg = True
                                        Exit While
                                    End If
                                Else
                                    If subject.IndexOf(filterWord) >= 0 Then
                                        RefusalWordFlg = True
                                        Exit While
                                    End If
                                    If mainText.IndexOf(filterWord) >= 0 Then
                                        RefusalWordFlg = True
                                        Exit While
                                    End If
                                End If
                            End While
                            RWords.Close()
                            End Using
                            If RefusalWordFlg = True Then
                                IsFilter = True
                                wkFilterFlg2(0) = "1"
                            End If
                            If IsFilter = True Then GoTo FilterWord
                        Catch ex As Exception
                            subject = "拒否ワード読込みエラー"
                            strFrom = ReceivedID
                            GoTo ListAdd
                        End Try

LoadRuzisyo:
                        ' Address refusal: a row in T_RefusalMailAddress matching the full address
                        ' or its domain sets slot 1. The inner test that pubFilter is at least 1
                        ' holds for any positive filter mode.
                        Dim filterFrom As Boolean
                        Try
                            'Fromでフィルタリング
                            If pubFilterRefusal(Account) = True Then
                                filterFrom = False
                                If pubFilter(Account) >= 1 Then
                                    cm.CommandText = "SELECT * FROM T_RefusalMailAddress WHERE MailAddress ='" & Replace(strReceivedAddress, "'", "''") &
                                                     "' OR MailAddress ='" & Replace(strReceivedAddress.Substring(strReceivedAddress.IndexOf("@") + 1), "'", "''") & "'"
                                    Dim strtmp As String = CStr(cm.ExecuteScalar)
                                    If Not strtmp = "" Then
                                        wkFilterFlg2(1) = "1"
                                        filterFrom = True
                                    End If
                                End If

                                If filterFrom = True Then IsFilter = True
                            End If
                            If IsFilter = True Then GoTo FilterWord
                        Catch ex As Exception
                            subject = "受信拒否リスト読込みエラー"
                            strFrom = ReceivedID
                            GoTo ListAdd
                        End Try

                        ' A non-empty subject in which every character takes one Shift_JIS byte,
                        ' as judged by IsZenkaku, sets slot 2. For example, "Hello" is flagged,
                        ' while a subject containing any full-width character is not.
                        If pubFilterHalfSizeFont(Account) = True Then   '半角フォントのタイトルをチェック
                            If subject = "" Then GoTo HalfF
                            If IsZenkaku(subject) = False Then
                                wkFilterFlg2(2) = "1"
                                IsFilter = True
                                GoTo FilterWord
                            End If
                        End If
HalfF:
                        If pubFilterSpoofing(Account) = True Then
                            ' IsSpam tests the header's Received text against patterns ending in
                            ' "by" followed by this account's server name. A match sets slot 3.
                            If IsSpam(reader, pubServer(Account)) = True Then
                                wkFilterFlg2(3) = "1"
                                IsFilter = True
                                GoTo FilterWord
                            End If
                        End If

                        ' Both encoding checks set slot 4. The first fires when the body and
                        ' header encodings differed. The second fires when T_Encode marks the
                        ' mail's EncodeWeb name with フィルタ = True. filterDel can only be True here
                        ' after a full read with the encoding filter on.
                        If pubFilterEncode(Account) = True Then

                            If filterDel = True Then
                                wkFilterFlg2(4) = "1"
                                IsFilter = True
                                GoTo FilterWord
                            End If

                        End If

                        If pubFilterEncode(Account) = True Then
                            cm.CommandText = "SELECT * FROM(T_Encode) " _
                                            & " WHERE(フィルタ = True And エンコード='" & EncodeWeb & "');"
                            Dim EFstr As String = CStr(cm.ExecuteScalar)
                            If Not EFstr = "" Then filterDel = True
                            If filterDel = True Then
                                wkFilterFlg2(4) = "1"
                                IsFilter = True
                                GoTo FilterWord
                            End If

                        End If

                        ' IP filter. The Received text is split on tabs; every entry is examined
                        ' when PubFilterIP2 is on, otherwise only the last one. The address is
                        ' taken from the last [...] before the last "by", else from the last
                        ' (...), else 0.0.0.0.
                        If PubFilterIP(Account) = True Then
                            Dim ValReceived() As String = Split(strReceived, vbTab)
                            Dim wkValueR As String
                            Dim wkStart As Integer
                            Dim wkEnd As Integer
                            Dim Strval As String
                            Dim strval2 As String
                            Dim strVal3() As String
                            Dim longVal As Long
                            Dim wkStartPos As Integer
                            Const wk16777216 As Double = 16777216             '2の二十四乗
                            Const wk65536 As Double = 65536                   '2の十六乗
                            Const wk256 As Double = 256                       '2の八乗

                            For wkCnt As Integer = 0 To UBound(ValReceived)
                                If PubFilterIP2(Account) = True Or wkCnt = UBound(ValReceived) Then
                                    Strval = ValReceived(wkCnt)
                                    wkStartPos = InStrRev(Strval, "by")
                                    If wkStartPos > 0 Then
                                        ' InStrRev returns a 1-based position p, so Substring(0, p
                                        ' - 1) keeps exactly the text before "by".
                                        strval2 = Strval.Substring(0, wkStartPos - 1)
                                    Else
                                        strval2 = Strval
                                    End If
                                    wkStart = InStrRev(strval2, "[")
                                    wkEnd = InStrRev(strval2, "]")

                                    If wkStart > 0 And wkEnd > 0 Then
                                        wkValueR = Strval.Substring(wkStart, wkEnd - wkStart - 1)
                                    Else
                                        wkStart = InStrRev(strval2, "(")
                                        wkEnd = InStrRev(strval2, ")")
                                        If wkStart > 0 And wkEnd > 0 Then
                                            wkValueR = Strval.Substring(wkStart, wkEnd - wkStart - 1)
                                        Else
                                            wkValueR = "0.0.0.0"
                                        End If

                                    End If
                                    strVal3 = Split(wkValueR, ".")
                                    If UBound(strVal3) = 3 Then
                                        Try
                                            longVal = CInt(strVal3(0)) * wk16777216 + (CInt(strVal3(1)) * wk65536) + (CInt(strVal3(2)) * wk256) + CInt(strVal3(3))
                                        Catch ex As Exception
                                            longVal = 0
                                        End Try
                                    Else
                                        longVal = 0
                                    End If
                                    Dim Prv As String
                                    ' The three private ranges do nothing. Any other value is
                                    ' looked up in T_IPlist with both bounds exclusive (N < value
                                    ' < B), whose first column gives a country code. A T_Country
                                    ' row for that code with フィルタ = 1 sets slot 5. T_IpListUser is
                                    ' then scanned with inclusive bounds.
                                    Select Case longVal

                                        Case 3232235520L To 3232301055L    '192.168.0.0 To 192.168.255.255
                                        Case 2886729728L To 2887778303L    '172.16.0.0 To 172.31.255.255
                                        Case 167772160L To 184549375L      '10.0.0.0 To 10.255.255.255
                                        Case Else
                                            Prv = ""
                                            cm.CommandText = "SELECT * FROM T_IPlist WHERE [N]<" & longVal & " AND [B] >" & longVal
                                            Prv = CStr(cm.ExecuteScalar)

                                            Dim tr As OleDbDataReader
                                            cm.CommandText = "SELECT 国コード,国名,フィルタ FROM(T_Country) " _
                                                            & " WHERE(国コード = '" & Replace(Prv, "'", "''") & "');"

                                            tr = cm.ExecuteReader
                                            While tr.Read
                                                ' A NULL フィルタ counts as 0. Each reader is closed
                                                ' before the next query because the same command
                                                ' object is reused.
                                                If IIf(IsDBNull(tr(2)), 0, tr(2)) = 1 Then
                                                    wkFilterFlg2(5) = "1"
                                                    IsFilter = True
                                                End If
                                            End While
                                            tr.Close()
                                            tr = Nothing
                                            If IsFilter = True Then GoTo FilterWord
                                            Dim tr2 As OleDbDataReader
                                            cm.CommandText = "SELECT * FROM T_IpListUser"
                                            tr2 = cm.ExecuteReader
                                            While tr2.Read
                                                If longVal >= tr2("N") And longVal <= tr2("B") Then
                                                    wkFilterFlg2(5) = "1"
                                                    IsFilter = True
                                                    Exit While
                                                End If
                                            End While
                                            tr2.Close()
                                            tr2 = Nothing
                                            If IsFilter = True Then GoTo FilterWord
                                    End Select
                                End If
                            Next
                            ValReceived = Nothing

                        End If
                    End If

FilterWord:
                    ' Word scoring runs both for mails that passed the chain and for mails already
                    ' flagged, since every flag jumps here. It needs pubAllReceive, otherwise
                    ' control goes to Fw. MeCab is looked for in two fixed install folders; if
                    ' neither exists, a message box appears and the empty text yields no words.
                    If PubFilterWord(Account) = True Then
                        If pubAllReceive = False Then GoTo Fw
                        Dim StrBody2 As String = ""
                        Dim valMecab() As String
                        Dim valMecab2() As String
                        If File.Exists("C:\Program Files\MeCab\bin\libmecab.dll") Then
                            Using Mcb = New MeCab()
                                StrBody2 = Mcb.Parse(mainText).Replace(vbLf, vbCrLf)
                            End Using
                        ElseIf File.Exists("C:\Program Files (x86)\MeCab\bin\libmecab.dll") Then
                            Using Mcb = New MeCab64()
                                StrBody2 = Mcb.Parse(mainText).Replace(vbLf, vbCrLf)
                            End Using
                        Else
                            MsgBox("Mecabがインストールされていません。", vbCritical, "エラー")
                        End If

                        Dim mainword As String = "", mainCount As Integer = 0
                        ' T_MailBody is a scratch table for the current mail's words. It is
                        ' emptied here and again after each mail is recorded.
                        cm.CommandText = "Delete * From T_MailBody"
                        cm.ExecuteNonQuery()
                        Dim reader3 As New StringReader(StrBody2)
                        ' MeCab prints one token per line as surface, tab, then nine
                        ' comma-separated features, and EOS at the end. Tokens tagged as particle,
                        ' verb, adverb, auxiliary, conjunction, prefix, interjection, adnominal or
                        ' symbol are dropped. So are tokens whose subtype is number, pronoun,
                        ' dependent or person name. The seventh feature of each kept token is
                        ' stored.
                        While reader3.Peek > -1
                            mainword = reader3.ReadLine()
                            valMecab = Split(mainword, vbTab)
                            If UBound(valMecab) = 1 Then
                                If Not valMecab(0) = "EOS" Then
                                    valMecab2 = Split(valMecab(1), ",")
                                    If UBound(valMecab2) = 8 Then
                                        If Not (valMecab2(0) = "助詞" Or
                                                valMecab2(0) = "動詞" Or
                                                valMecab2(0) = "副詞" Or
                                                valMecab2(0) = "助動詞" Or
                                                valMecab2(0) = "接続詞" Or
                                                valMecab2(0) = "接頭詞" Or
                                                valMecab2(0) = "感動詞" Or
                                                valMecab2(0) = "連体詞" Or
                                                valMecab2(0) = "記号" Or
                                                valMecab2(1) = "数" Or
                                                valMecab2(1) = "代名詞" Or
                                                valMecab2(1) = "非自立" Or
                                                valMecab2(2) = "人名") Then
                                            Try
                                                ' mainCount is incremented before the insert, so it
                                                ' counts kept tokens even when an insert fails and
                                                ' the error is swallowed.
                                                mainCount = mainCount + 1
                                                cm.CommandText = "INSERT INTO T_MailBody Values ('" & Replace(valMecab2(6), "'", "''") & "')"
                                                cm.ExecuteNonQuery()
                                            Catch ex As Exception
                                            End Try
                                        End If
                                    End If
                                End If
                            End If
                        End While
                        reader3.Close() : reader3 = Nothing
                        valMecab = Nothing : valMecab2 = Nothing
                        ' Two aggregates are taken over the words now in T_MailBody. The first
                        ' counts those also in T_FilterWord with a count above 2 and sums those
                        ' counts. The second does the same for T_IndefinableWord with a count
                        ' above 1. The inner join yields one row per stored token, so a word
                        ' repeated in the mail counts once per occurrence.
                        cm.CommandText = "SELECT Count(T_FilterWord.単語) AS 単語のカウント, Sum(T_FilterWord.出現回数) AS 出現回数の合計 " _
                                       & "FROM T_FilterWord INNER JOIN T_MailBody ON T_FilterWord.単語 = T_MailBody.単語 " _
                                       & "WHERE (((T_FilterWord.出現回数)>2));"
                        Dim cnStatus2 As OleDbDataReader = cm.ExecuteReader()
                        cnStatus2.Read()
                        Dim NomalCount As Integer = CInt(cnStatus2(0))
                        ' With no matching rows the Sum is NULL, which becomes 0 here.
                        Dim normalawaseC As Integer = CInt(IIf(IsDBNull(cnStatus2(1)), 0, cnStatus2(1)))
                        cnStatus2.Close() : cnStatus2 = Nothing
                        cm.CommandText = "SELECT Count(T_IndefinableWord.単語) AS 単語のカウント, Sum(T_IndefinableWord.出現回数) AS 出現回数の合計 " _
                                       & "FROM T_IndefinableWord INNER JOIN T_MailBody ON T_IndefinableWord.単語 = T_MailBody.単語 " _
                                       & "WHERE (((T_IndefinableWord.出現回数)>1));"
                        Dim cnStatus3 As OleDbDataReader = cm.ExecuteReader()
                        cnStatus3.Read()
                        Dim UnNomalCount As Integer = CInt(cnStatus3(0))
                        Dim unNormalawaseC As Integer = CInt(IIf(IsDBNull(cnStatus3(1)), 0, cnStatus3(1)))
                        cnStatus3.Close() : cnStatus3 = Nothing

                        Dim totalCount As Integer
                        ' With no kept tokens no score is computed, and the mail goes to Fw.
                        If mainCount = 0 Then GoTo Fw
                        totalCount = NomalCount - UnNomalCount
                        ' Slot 6 is set only when both ratios pass. Example: 20 tokens with 10
                        ' filter-word hits and 2 indefinable hits give 8/20 = 0.4, above 0.3. Hit
                        ' sums of 50 and 2 give 50/(2*10) = 2.5, above 2. VB "/" works in Double,
                        ' so an indefinable sum of 0 gives Infinity when the other sum is
                        ' positive, not an exception.
                        If (totalCount / mainCount) > 0.3 And
                           (normalawaseC / (unNormalawaseC * 10)) > 2 Then
                            wkFilterFlg2(6) = "1"
                            IsFilter = True
                        End If
                    End If

Fw:
                    'フィルタに引っかかっていない
                    If IsFilter = False Or pubFilter(Account) = 0 Then
                        ' Accepted mail is mail that is not flagged, or any mail when the filter
                        ' mode is 0. It counts toward MailCnt and gets a T_Popup row, with the
                        ' subject cut to 100 characters and the display name to 255. Popup insert
                        ' errors are ignored, and the mail is still recorded at ListAdd with EF1
                        ' 0.
                        EF1 = 0
                        MailCnt = MailCnt + 1
                        Dim tstr As String = ""

                        Try
                            Dim wkUID As String
                            Dim subwk2 As String
                            Dim subwk3 As String
                            Dim wkAccount As Integer

                            wkUID = mailData.UID.Replace("'", "''")
                            If subject = "" Then
                                subwk2 = ""
                            Else
                                subwk2 = Left(subject, 100).Replace("'", "''")
                            End If
                            If 表示名取得(strFrom) = "" Then
                                subwk3 = ""
                            Else
                                subwk3 = Left(表示名取得(strFrom), 255).Replace("'", "''")
                            End If
                            wkAccount = Account
                            tstr = "INSERT INTO T_Popup Values ('" & wkUID & "','" & subwk2 & "','" & subwk3 & "'," & wkAccount & "," & filterMulti & ")"
                            cm.CommandText = tstr
                            cm.ExecuteNonQuery()
                        Catch ex As Exception
                        End Try
                        GoTo ListAdd
                    End If

                    'フィルタ結果によって状況をセット
                    If pubFilter(Account) = 2 Then
                        ' For flagged mail, mode 2 marks it for deletion from the server and
                        ' records EF1 as 2, while other non-zero modes keep it on the server with
                        ' EF1 0. In mode 2, a mail not yet fully read first goes back through
                        ' ReadAll, so its text is written to disk before the server copy is
                        ' deleted.
                        If pubAllReceive = True Then GoTo HalfF2
                        ReReadFlg = True
                        GoTo ReadAll
ReadEnd:
                        ReReadFlg = False
HalfF2:
                        delflg = True
                        EF1 = 2
                    Else
                        EF1 = 0
                    End If

                    'ワードデータベースの作成
                    If PubFilterWord(Account) = True Then
                        ' This learning step runs only for flagged mail, because accepted mail
                        ' already left through GoTo ListAdd. Each stored token is added to
                        ' T_FilterWord with count 1, or has its count raised by 1. A separate
                        ' command object reads T_MailBody because cm runs the per-word queries
                        ' while that reader is open.
                        Dim TmpCmd As OleDbCommand = cn.CreateCommand

                        TmpCmd.CommandText = "SELECT * FROM T_MailBody"
                        Dim wkstr As OleDbDataReader = TmpCmd.ExecuteReader
                        While wkstr.Read
                            Dim wkWord As String = Replace(wkstr(0).ToString, "'", "''")
                            cm.CommandText = "SELECT count(*) FROM T_FilterWord WHERE 単語='" & wkWord & "'"
                            If CInt(cm.ExecuteScalar) = 0 Then
                                cm.CommandText = "INSERT INTO T_FilterWord Values ('" & wkWord & "',1)"
                                cm.ExecuteNonQuery()
                            Else
                                cm.CommandText = "UPDATE T_FilterWord SET T_FilterWord.出現回数 = [出現回数]+1 " _
                                           & "WHERE (((T_FilterWord.単語)='" & wkWord & "'));"
                                cm.ExecuteNonQuery()
                            End If
                        End While
                        wkstr.Close() : wkstr = Nothing
                    End If
                End If

                '受信リストに登録
ListAdd:
                ' The eleven slots are joined with ":"; for example, a refusal-address hit alone
                ' gives "0:1:0:0:0:0:0:0:0:0:0".
                Dim wkFilterFlg3 As String = wkFilterFlg2(0)
                For wkCnt As Integer = 1 To UBound(wkFilterFlg2)
                    wkFilterFlg3 = wkFilterFlg3 & ":" & wkFilterFlg2(wkCnt)
                Next
                Try

                    ' Single quotes in subject and From are replaced by the full-width ’, while
                    ' the UID has its quotes doubled. Either way, the values can sit inside the
                    ' quoted SQL literals.
                    If subject = Nothing Or subject = "" Then
                        subject = ""
                    Else
                        subject = subject.Replace("'", "’")
                    End If
                    If strFrom = Nothing Or strFrom = "" Then
                        strFrom = ""
                    Else
                        strFrom = strFrom.Replace("'", "’")
                    End If

                    strReceiveduID = mailData.UID.Replace("'", "''")
                    ' Cuts are by Shift_JIS byte length through fStrCut: 255 bytes for the subject
                    ' and 100 for From. They apply only when the character count already exceeds
                    ' the limit.
                    If subject.Length > 255 Then
                        subject = fStrCut(subject, 255)
                    End If
                    If strFrom.Length > 100 Then
                        strFrom = fStrCut(strFrom, 100)
                    End If

                    ' The VALUES order is UID, From, subject, received date, EF1, ReceivedID,
                    ' processing time, EncodeWeb, account, a constant 0, attachment flag and flag
                    ' string. Dates go between # delimiters in their default string form.
                    cm.CommandText = "INSERT INTO T_ReceivedMailList Values ('" & strReceiveduID & "','" & strFrom & "','" & subject & "',#" & ReceiveDate.ToString & "#," & EF1 & ",'" & ReceivedID & "',#" & wkdate & "#,'" & EncodeWeb & "'," & Account & ",0," & filterMulti & ",'" & wkFilterFlg3 & "')"

                    cm.ExecuteNonQuery()

                Catch ex As Exception

                    ' If the full insert fails, a row with a fixed error From and subject is tried
                    ' with the same other values. If that also fails, the mail stays unrecorded
                    ' and the account ends through ErrEnd with -1.
                    Try
                        strReceiveduID = mailData.UID.Replace("'", "''")
                        cm.CommandText = "INSERT INTO T_ReceivedMailList Values ('" & strReceiveduID & "','エラー','?件名読み込みに失敗しました',#" & ReceiveDate.ToString & "#," & EF1 & ",'" & ReceivedID & "',#" & wkdate & "#,'" & EncodeWeb & "'," & Account & ",0," & filterMulti & ",'" & wkFilterFlg3 & "')"
                        cm.ExecuteNonQuery()
                    Catch ex2 As Exception
                        GoTo ErrEnd
                    End Try

                End Try
                ' Clearing this mail's tokens lets the next mail start scoring and learning from
                ' an empty table.
                cm.CommandText = "Delete * From T_MailBody"
                cm.ExecuteNonQuery()
                ' Deletion from the server happens only after the mail has been recorded, and only
                ' when the filter-result block chose mode 2.
                If delflg = True Then
                    'サーバー上のデータを削除
                    mailData.Delete()
                End If

            Next

            ' On the normal end the POP session and the database are closed. Exit Function then
            ' returns the Integer default 0, which callers treat as success.
            pop(Account).Close()
            cn.Close()
            cm = Nothing
            ReceivedMail = Nothing
            mailData = Nothing
            wkMailIDs = Nothing
            wkMatchUIDList = Nothing

        End Using
        Exit Function

' ErrEnd is reached only from a failed fallback insert. The POP close is attempted with errors
' ignored, and leaving the Using block has already disposed the connection.
ErrEnd:
        Try
            pop(Account).Close()
        Catch ex As Exception
        End Try
        Return -1

    End Function

    ''' <summary>
    ''' Runs the same pass as MailCheck for an IMAP account, using TKMPConnect_Imap,
    ''' NoReadMails_Imap and imap(Account), with the same steps and return values. There are two
    ''' differences. The charset search lowercases each line before GetHeaderEncode. A line after
    ''' Subject counts as a new header on any colon, not only on colon plus space.
    ''' </summary>
    Private Function MailCheck_Imap(ByVal Account As Integer) As Integer

        Dim ReReadFlg As Boolean
        Dim wkMailIDs(0) As String
        Dim wkMatchUIDList(0) As String
        Dim EF1 As Integer = 0

        Dim delflg As Boolean

        Dim strReceiveduID As String
        ' Slot meanings match MailCheck: 0 refusal word, 1 refusal address, 2 half-width subject,
        ' 3 Received pattern, 4 encoding, 5 IP or country, 6 word score.
        Dim wkFilterFlg2(10) As String


        Using cn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MyApplication.UserAppDataPath & "\ClearMC.mdb")
            cn.Open()
            Dim cm As OleDbCommand = cn.CreateCommand() ' SQL発行オブジェクト
            'どのアカウントに受け取ったか
            cm.CommandText = "SELECT * FROM T_ReceivedMailList WHERE [アカウント] =" & Account
            Dim rs1 As OleDbDataReader = cm.ExecuteReader()

            Dim allindex As Integer = 0

            wkMailIDs(0) = ""
            While rs1.Read
                ReDim Preserve wkMailIDs(allindex)
                wkMailIDs(allindex) = CStr(rs1.Item("UID"))
                allindex = allindex + 1
            End While
            rs1.Close()
            rs1 = Nothing
            ' A failed IMAP connection returns -1 before any state value is changed.
            If CStr(TKMPConnect_Imap(Account)) = -1 Then
                Return -1
            End If
            ' The unseen IMAP mails drive the loop below, and the matched UIDs feed the state
            ' refresh.
            Dim ReceivedMail As MailData_Imap() = NoReadMails_Imap(imap(Account), wkMailIDs, wkMatchUIDList)

            ' This is the same two-step refresh as in MailCheck: state '0' rows become '1', then
            ' UIDs the IMAP server still lists go back to '0' whatever their state.
            cm.CommandText = "UPDATE T_ReceivedMailList SET T_ReceivedMailList.状態 = '1' WHERE (((T_ReceivedMailList.状態)='0')) AND ([アカウント] =" & Account & ")"
            cm.ExecuteNonQuery()
            For wkCnt As Integer = 0 To UBound(wkMatchUIDList)
                cm.CommandText = "UPDATE T_ReceivedMailList SET T_ReceivedMailList.状態 = '0' WHERE (((T_ReceivedMailList.UID)='" & Replace(wkMatchUIDList(wkCnt), "'", "''") & "')) AND ([アカウント] =" & Account & ")"

                cm.ExecuteNonQuery()
            Next
            ' The auto-delete cutoff is now minus PubKeeping days, applied to this account's state
            ' '1' and '2' rows and to saved files stamped earlier.
            If pubAutoDelete = True Then
                Dim DeleteDate As Date
                DeleteDate = DateAdd(DateInterval.Day, PubKeeping * -1, Date.Now)
                cm.CommandText = "DELETE * " _
                                & "FROM T_ReceivedMailList " _
                                & "WHERE (((T_ReceivedMailList.状態='1') OR (T_ReceivedMailList.状態='2')) " _
                                & "AND (T_ReceivedMailList.追加日付)<=#" & DeleteDate & "#) " _
                                & "AND ([アカウント] =" & Account & ")"
                cm.ExecuteNonQuery()
                ReceivedFileDelete(DeleteDate)
            End If
            Dim ReceiveDate As Date
            Dim wkdate As Date
            Dim mailData As MailData_Imap

            Dim ReceivedID As String = ""
            Dim WorkID As String = ""
            Dim ReceivedEncode As Encoding = Nothing
            Dim BodyEncode As Encoding = Nothing
            Dim EncodeWeb As String = ""

            Dim mainText As String = ""
            Dim MailBody As String = ""

            Dim BodyLines As Integer = 0
            Dim WhiteWordFlg As Boolean = False
            Dim RefusalFlg As Boolean = False
            Dim Refusal2Flg As Boolean = False

            For wkmail As Integer = 0 To ReceivedMail.Length - 1
                ReceivedEncode = Nothing
                BodyEncode = Nothing
                Dim filterDel As Boolean = False
                Dim BodyReadFlg As Boolean = False
                Dim filterMulti As Boolean = False
                Dim IsFilter As Boolean
                Dim reader As TKMP.Reader.MailReader

                For wkCnt As Integer = 0 To UBound(wkFilterFlg2)
                    wkFilterFlg2(wkCnt) = "0"
                Next
                mainText = ""
                delflg = False
                wkdate = Date.Now
                ' The ID counter is shared with MailCheck through the module fields, so POP and
                ' IMAP mails processed in the same second still get distinct suffixes.
                ReceivedID = Format(wkdate, "yyyyMMddHHmmss")
                '前回と生成された時間が重複していたらカウンターを増やす
                If preMailID = ReceivedID Then
                    IDadd = IDadd + 1
                Else
                    IDadd = 0
                End If
                preMailID = ReceivedID
                'カウンタを付加してユニークなIDにする
                ReceivedID = ReceivedID & "_" & IDadd

                WorkID = ReceivedID & ".txt"
                mailData = ReceivedMail(wkmail)
                Dim subject As String
                Dim subject2 As String
                Dim strFrom As String
                Dim strRFrom As String
                Dim strReceived As String
                Dim mailHeader As String
                Dim strReceivedAddress As String
                ' A failed header read skips straight to ListAdd with a placeholder subject, as in
                ' MailCheck.
                If mailData.ReadHeader = False Then
                    subject = "ヘッダー読込みエラー"
                    strFrom = ReceivedID
                Else

                    Dim stream As Stream = mailData.HeaderStream


                    Try
                        reader = New TKMP.Reader.MailReader(stream, True)
                        stream = Nothing
                        subject = reader.HeaderCollection("Subject")
                        subject2 = subject
                        strFrom = reader.HeaderCollection("From")
                        strReceivedAddress = アドレス取得(strFrom)
                        strRFrom = strFrom

                        strReceived = reader.HeaderCollection("Received")
                        ReceiveDate = GetReceivedDate(strReceived)
                        mailHeader = reader.HeaderCollection("Content-Type")
                        If mailHeader = vbNullString Then mailHeader = ""
                        ReceivedEncode = GetHeaderEncode(mailHeader)

                    Catch ex As Exception
                        subject = "読込みエラー"
                        strFrom = ReceivedID
                        GoTo ListAdd
                    End Try


                    Try


                        ' Multipart handling matches MailCheck. A failed body download abandons
                        ' the account with -1, attachments set filterMulti, and part charsets fill
                        ' in a missing header charset.
                        If reader.ContentType.Types = TKMP.Reader.Header.ContentType.MIMETypes.multipart Then
                            If mailData.ReadBody() = False Then
                                Return -1
                            End If
                            BodyReadFlg = True
                            Dim wkreader As New TKMP.Reader.MailReader(mailData.DataStream, False)
                            If wkreader.FileCount > 0 Then
                                filterMulti = True
                                If Not ReceivedEncode Is Nothing Then
                                    GoTo Bodycharset
                                End If
                            End If
                            Dim wkCount As Integer = wkreader.PartCollection.Count

                            If wkCount > 1 Then
                                For wkm As Integer = 1 To wkCount - 1
                                    Dim pReader As TKMP.Reader.MailReader = wkreader.PartCollection(wkm)

                                    If Path.GetExtension(pReader.ContentType.FileName).Length > 0 Then
                                        filterMulti = True
                                    End If
                                    If ReceivedEncode Is Nothing Then
                                        mailHeader = pReader.HeaderCollection("Content-Type")
                                        ReceivedEncode = GetHeaderEncode(mailHeader)
                                    End If
                                Next
                            End If
                            wkreader = Nothing
                        End If
                    Catch ex As Exception
                        subject = "マルチパート読込みエラー"
                        strFrom = ReceivedID
                        GoTo ListAdd
                    End Try
Bodycharset:
                    If ReceivedEncode Is Nothing Then
                        EncodeWeb = "不明"
                    Else
                        EncodeWeb = ReceivedEncode.WebName
                    End If
                    If pubAllReceive = True Then
' ReadAll is also the re-entry point when a flagged mail in mode 2 was not fully read before
' deletion.
ReadAll:
                        If BodyReadFlg = False Then
                            If mailData.ReadBody() = False Then
                                Return -1
                            End If
                        End If
                        ' Encoding choice matches MailCheck: the GetCode result first, the header
                        ' encoding next, iso-2022-jp last. Differing known encodings set
                        ' filterDel.
                        If pubFilterEncode(Account) = True Then
                            '  本文のエンコードを検出
                            Dim BRead As BinaryReader = Nothing
                            Try
                                Dim buffer() As Byte
                                BRead = New BinaryReader(mailData.DataStream)
                                buffer = BRead.ReadBytes(CInt(mailData.DataStream.Length))
                                BodyEncode = GetCode(buffer)
                            Catch ex As Exception
                                BodyEncode = ReceivedEncode
                            End Try
                            Try
                                BRead.Close() : BRead = Nothing
                            Catch ex As Exception
                            End Try

                            Dim bReader As New TKMP.Reader.MailReader(mailData.DataStream, False)


                            If BodyEncode Is Nothing Then
                                If ReceivedEncode Is Nothing Then
                                    bReader.EncodeCharset = "iso-2022-jp"                     'デフォルトはjisとする
                                Else
                                    bReader.EncodeCharset = ReceivedEncode.WebName       '本文部のエンコードが不明の場合はヘッダー部から得る
                                End If
                            Else
                                bReader.EncodeCharset = BodyEncode.WebName               '本文部のエンコードを使用
                                EncodeWeb = BodyEncode.WebName
                            End If

                            mainText = bReader.MainText : bReader = Nothing
                            filterDel = False
                            'ヘッダーと本文のエンコードを両方取得できた
                            If Not ReceivedEncode Is Nothing And Not BodyEncode Is Nothing Then
                                If Not ReceivedEncode Is BodyEncode Then          '両者のエンコードが異なっていた
                                    filterDel = True
                                Else
                                    filterDel = False
                                End If
                            End If
                        End If

                        If Not BodyEncode Is Nothing Then ReceivedEncode = BodyEncode
                        If ReceivedEncode Is Nothing Then
                            ReceivedEncode = Encoding.GetEncoding("iso-2022-jp")
                            BodyEncode = Encoding.GetEncoding("iso-2022-jp")
                        End If

                        '抽出したエンコードで本文部も読込みなおし
                        Dim BodyStr As String = ""

                        Using rdr As New StreamReader(stream:=mailData.DataStream, encoding:=ReceivedEncode)
                            BodyStr = rdr.ReadToEnd
                            rdr.Close()
                        End Using
                        ' The raw data is saved as <ReceivedID>.txt in the chosen encoding and
                        ' then reread for the header block.
                        Using rdr As New StreamWriter(MyApplication.UserAppDataPath & "\ReceivedMailData\" & WorkID, False, ReceivedEncode)
                            rdr.WriteLine(BodyStr)
                            rdr.Close()

                        End Using
                        MailBody = ""
                        Dim MailFromWork As String = ""
                        Dim SubFrom As String = ""
                        Dim FromMailFlg As Integer = 0

                        Dim Mailsubject As String = ""
                        Dim SubWork2 As String = ""
                        Dim subFlg As Integer = 0
                        Dim EncodeFlg As Integer = 0

                        If Not EncodeWeb = "" Then
                            EncodeFlg = 3
                        End If

                        ' The header-block rescan stops at the first empty line or once all three
                        ' fields are settled.
                        Using rdr As New StreamReader(MyApplication.UserAppDataPath & "\ReceivedMailData\" & WorkID, ReceivedEncode)
                            While rdr.Peek > -1
                                If FromMailFlg = 3 And subFlg = 3 And EncodeFlg = 3 Then
                                    Exit While
                                End If
                                MailBody = rdr.ReadLine()
                                If MailBody = "" Then
                                    Exit While
                                End If
                                'エンコードを探す
                                If Not EncodeFlg = 3 Then
                                    If MailBody.IndexOf("charset") >= 0 Then
                                        ' The line is lowercased before GetHeaderEncode parses it.
                                        ' The outer test still needs a lowercase "charset" in the
                                        ' original line.
                                        ReceivedEncode = GetHeaderEncode(MailBody.ToLower)
                                        If Not ReceivedEncode Is Nothing Then
                                            EncodeFlg = 3
                                            EncodeWeb = ReceivedEncode.WebName
                                        End If
                                    End If
                                End If
                                'fromを探す
                                If Not FromMailFlg = 3 Then
                                    If MailBody.Length >= 5 Then
                                        ' From collection works as in MailCheck. The next line
                                        ' ends it when it has a colon or no "=?"; otherwise the
                                        ' line is appended as an encoded continuation.
                                        If MailBody.Substring(0, 5) = "From:" Or
                                            MailBody.Substring(0, 5) = "from:" Then
                                            MailFromWork = MailBody.Substring(5)
                                            FromMailFlg = 1
                                        Else
                                            If MailBody.IndexOf(":") >= 0 And FromMailFlg = 1 Then
                                                FromMailFlg = 3
                                                MailFromWork = MIMEdecode(MailFromWork, ReceivedEncode)
                                                If MailFromWork = "-1" Then MailFromWork = strRFrom
                                                strReceivedAddress = アドレス取得(MailFromWork)
                                            Else
                                                If MailBody.IndexOf("=?") = -1 And FromMailFlg = 1 Then
                                                    FromMailFlg = 3
                                                    MailFromWork = MIMEdecode(MailFromWork, ReceivedEncode)
                                                    If MailFromWork = "-1" Then MailFromWork = strRFrom
                                                    strReceivedAddress = アドレス取得(MailFromWork)
                                                Else
                                                    If MailBody.IndexOf("=?") >= 0 And FromMailFlg = 1 Then
                                                        SubFrom = MailBody.Trim
                                                        MailFromWork = MailFromWork & SubFrom
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                                'subjectを探す
                                If Not subFlg = 3 Then
                                    If MailBody.Length >= 8 Then
                                        If MailBody.Substring(0, 8) = "Subject:" Or
                                            MailBody.Substring(0, 8) = "subject:" Then
                                            Mailsubject = MailBody.Substring(8)
                                            subFlg = 1
                                        Else
                                            ' Here any following line that contains a colon ends
                                            ' Subject collection, not only one containing colon
                                            ' and space.
                                            If MailBody.IndexOf(":") >= 0 And subFlg = 1 Then
                                                subFlg = 3
                                                Mailsubject.Trim(vbCr, vbLf)
                                                Mailsubject = MIMEdecode(Mailsubject, ReceivedEncode)
                                                If Mailsubject = "-1" Then Mailsubject = subject2
                                            Else
                                                If MailBody.IndexOf("=?") = -1 And subFlg = 1 Then
                                                    subFlg = 3
                                                    Mailsubject.Trim(vbCr, vbLf)
                                                    Mailsubject = MIMEdecode(Mailsubject, ReceivedEncode)
                                                    If Mailsubject = "-1" Then Mailsubject = subject2
                                                Else
                                                    If MailBody.IndexOf("=?") >= 0 And subFlg = 1 Then
                                                        SubWork2 = MailBody.Trim
                                                        Mailsubject = Mailsubject & SubWork2
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End While
                            rdr.Close()
                        End Using


                        '取得データをフィルタリング処理に移す
                        subject = CStr(IIf(IsDBNull(Mailsubject) Or Mailsubject Is Nothing, subject, Mailsubject))

                        strFrom = MailFromWork
                        If ReReadFlg = True Then GoTo ReadEnd
                    Else
                        If ReceivedEncode Is Nothing Then
                            ReceivedEncode = Encoding.GetEncoding("iso-2022-jp")
                        End If
                    End If
NoFilter:
                    ' The filter chain runs in the same order as MailCheck. A safe address or
                    ' white word accepts the mail. Refusal words, refusal address, half-width
                    ' subject, Received pattern, encoding and IP each set their slot and jump to
                    ' FilterWord.
                    IsFilter = False
                    If Not pubFilter(Account) = 0 Then
                        Dim filterWord As String
                        Try
                            'まず、安全リストに登録されたアドレスをチェック
                            Dim SafeAddressFlg As Boolean = False
                            ' The address or its domain is matched, with the whole string used
                            ' when there is no "@".
                            cm.CommandText = "SELECT * FROM T_SafeMailAddress WHERE MailAddress ='" & Replace(strReceivedAddress, "'", "''") &
                                            "' OR MailAddress ='" & Replace(strReceivedAddress.Substring(strReceivedAddress.IndexOf("@") + 1), "'", "''") & "'"
                            If CStr(cm.ExecuteScalar) <> "" Then
                                SafeAddressFlg = True
                            End If
                            If SafeAddressFlg = True Then GoTo Fw
                            '次に、件名に適用されているか
                            If subject = "" Then GoTo LoadRuzisyo

                            Dim WwordFlg As Boolean = False

                            cm.CommandText = "SELECT * FROM T_WhiteWord"
                            Using WWords As OleDbDataReader = cm.ExecuteReader()
                            While WWords.Read
                                filterWord = WWords(0)
                                If filterWord = "" Then Continue While

                                If pubFilterRegex = True Then

                                    If Regex.IsMatch(subject, filterWord) = True Then
                                        WwordFlg = True
                                        Exit While
                                    End If
                                    If Regex.IsMatch(mainText, filterWord) = True Then
                                        WwordFlg = True
                                        Exit While
                                    End If
                                Else
                                    If subject.IndexOf(filterWord) >= 0 Then
                                        WwordFlg = True
                                        Exit While
                                    End If
                                    If mainText.IndexOf(filterWord) >= 0 Then
                                        WwordFlg = True
                                        Exit While
                                    End If
                                End If
                            End While
                            WWords.Close()
                            End Using

                            If WwordFlg = True Then GoTo Fw
                        Catch ex As Exception
                            subject = "ホワイトワード読込みエラー"
                            strFrom = ReceivedID
                            GoTo ListAdd
                        End Try

                        Try
                            Dim RefusalWordFlg As Boolean = False

                            cm.CommandText = "SELECT * FROM T_RefusalWord"
                            Using RWords As OleDbDataReader = cm.ExecuteReader()
                            While RWords.Read
                                filterWord = RWords(0)
                                If filterWord = "" Then Continue While
                                If pubFilterRegex = True Then

                                    If Regex.IsMatch(subject, filterWord) = True Then
                                        RefusalWordFlg = True
                                        Exit While
                                    End If
                                    If Regex.IsMatch(mainText, filterWord) = True Then
                                        RefusalWordFlg = True
                                        Exit While
                                    End If
                                Else
                                    If subject.IndexOf(filterWord) >= 0 Then
                                        RefusalWordFlg = True
                                        Exit While
                                    End If
                                    If mainText.IndexOf(filterWord) >= 0 Then
                                        RefusalWordFlg = True
                                        Exit While
                                    End If
                                End If
                            End While
                            RWords.Close()
                            End Using
                            If RefusalWordFlg = True Then
                                IsFilter = True
                                wkFilterFlg2(0) = "1"
                            End If
                            If IsFilter = True Then GoTo FilterWord
                        Catch ex As Exception
                            subject = "拒否ワード読込みエラー"
                            strFrom = ReceivedID
                            GoTo ListAdd
                        End Try

LoadRuzisyo:
                        Dim filterFrom As Boolean
                        Try
                            'Fromでフィルタリング
                            If pubFilterRefusal(Account) = True Then
                                filterFrom = False
                                If pubFilter(Account) >= 1 Then
                                    cm.CommandText = "SELECT * FROM T_RefusalMailAddress WHERE MailAddress ='" & Replace(strReceivedAddress, "'", "''") &
                                                     "' OR MailAddress ='" & Replace(strReceivedAddress.Substring(strReceivedAddress.IndexOf("@") + 1), "'", "''") & "'"
                                    Dim strtmp As String = CStr(cm.ExecuteScalar)
                                    If Not strtmp = "" Then
                                        wkFilterFlg2(1) = "1"
                                        filterFrom = True
                                    End If
                                End If

                                If filterFrom = True Then IsFilter = True
                            End If
                            If IsFilter = True Then GoTo FilterWord
                        Catch ex As Exception
                            subject = "受信拒否リスト読込みエラー"
                            strFrom = ReceivedID
                            GoTo ListAdd
                        End Try

                        If pubFilterHalfSizeFont(Account) = True Then   '半角フォントのタイトルをチェック
                            If subject = "" Then GoTo HalfF
                            If IsZenkaku(subject) = False Then
                                wkFilterFlg2(2) = "1"
                                IsFilter = True
                                GoTo FilterWord
                            End If
                        End If
HalfF:
                        If pubFilterSpoofing(Account) = True Then
                            If IsSpam(reader, pubServer(Account)) = True Then
                                wkFilterFlg2(3) = "1"
                                IsFilter = True
                                GoTo FilterWord
                            End If
                        End If

                        If pubFilterEncode(Account) = True Then

                            If filterDel = True Then
                                wkFilterFlg2(4) = "1"
                                IsFilter = True
                                GoTo FilterWord
                            End If

                        End If

                        If pubFilterEncode(Account) = True Then
                            cm.CommandText = "SELECT * FROM(T_Encode) " _
                                            & " WHERE(フィルタ = True And エンコード='" & EncodeWeb & "');"
                            Dim EFstr As String = CStr(cm.ExecuteScalar)
                            If Not EFstr = "" Then filterDel = True
                            If filterDel = True Then
                                wkFilterFlg2(4) = "1"
                                IsFilter = True
                                GoTo FilterWord
                            End If

                        End If

                        ' IP extraction and lookup follow MailCheck. The last bracketed or
                        ' parenthesised address before the last "by" is packed into one number.
                        ' Private ranges are skipped, then the country and user range tables are
                        ' checked.
                        If PubFilterIP(Account) = True Then
                            Dim ValReceived() As String = Split(strReceived, vbTab)
                            Dim wkValueR As String
                            Dim wkStart As Integer
                            Dim wkEnd As Integer
                            Dim Strval As String
                            Dim strval2 As String
                            Dim strVal3() As String
                            Dim longVal As Long
                            Dim wkStartPos As Integer
                            Const wk16777216 As Double = 16777216             '2の二十四乗
                            Const wk65536 As Double = 65536                   '2の十六乗
                            Const wk256 As Double = 256                       '2の八乗

                            For wkCnt As Integer = 0 To UBound(ValReceived)
                                If PubFilterIP2(Account) = True Or wkCnt = UBound(ValReceived) Then
                                    Strval = ValReceived(wkCnt)
                                    wkStartPos = InStrRev(Strval, "by")
                                    If wkStartPos > 0 Then
                                        strval2 = Strval.Substring(0, wkStartPos - 1)
                                    Else
                                        strval2 = Strval
                                    End If
                                    wkStart = InStrRev(strval2, "[")
                                    wkEnd = InStrRev(strval2, "]")

                                    If wkStart > 0 And wkEnd > 0 Then
                                        wkValueR = Strval.Substring(wkStart, wkEnd - wkStart - 1)
                                    Else
                                        wkStart = InStrRev(strval2, "(")
                                        wkEnd = InStrRev(strval2, ")")
                                        If wkStart > 0 And wkEnd > 0 Then
                                            wkValueR = Strval.Substring(wkStart, wkEnd - wkStart - 1)
                                        Else
                                            wkValueR = "0.0.0.0"
                                        End If

                                    End If
                                    strVal3 = Split(wkValueR, ".")
                                    If UBound(strVal3) = 3 Then
                                        Try
                                            longVal = CInt(strVal3(0)) * wk16777216 + (CInt(strVal3(1)) * wk65536) + (CInt(strVal3(2)) * wk256) + CInt(strVal3(3))
                                        Catch ex As Exception
                                            longVal = 0
                                        End Try
                                    Else
                                        longVal = 0
                                    End If
                                    Dim Prv As String
                                    Select Case longVal

                                        Case 3232235520L To 3232301055L    '192.168.0.0 To 192.168.255.255
                                        Case 2886729728L To 2887778303L    '172.16.0.0 To 172.31.255.255
                                        Case 167772160L To 184549375L      '10.0.0.0 To 10.255.255.255
                                        Case Else
                                            Prv = ""
                                            cm.CommandText = "SELECT * FROM T_IPlist WHERE [N]<" & longVal & " AND [B] >" & longVal
                                            Prv = CStr(cm.ExecuteScalar)

                                            Dim tr As OleDbDataReader
                                            cm.CommandText = "SELECT 国コード,国名,フィルタ FROM(T_Country) " _
                                                            & " WHERE(国コード = '" & Replace(Prv, "'", "''") & "');"

                                            tr = cm.ExecuteReader
                                            While tr.Read
                                                If IIf(IsDBNull(tr(2)), 0, tr(2)) = 1 Then
                                                    wkFilterFlg2(5) = "1"
                                                    IsFilter = True
                                                End If
                                            End While
                                            tr.Close()
                                            tr = Nothing
                                            If IsFilter = True Then GoTo FilterWord
                                            Dim tr2 As OleDbDataReader
                                            cm.CommandText = "SELECT * FROM T_IpListUser"
                                            tr2 = cm.ExecuteReader
                                            While tr2.Read
                                                If longVal >= tr2("N") And longVal <= tr2("B") Then
                                                    wkFilterFlg2(5) = "1"
                                                    IsFilter = True
                                                    Exit While
                                                End If
                                            End While
                                            tr2.Close()
                                            tr2 = Nothing
                                            If IsFilter = True Then GoTo FilterWord
                                    End Select
                                End If
                            Next
                            ValReceived = Nothing

                        End If
                    End If

FilterWord:
                    ' Word scoring matches MailCheck. It needs pubAllReceive and a MeCab install
                    ' in one of the two fixed folders.
                    If PubFilterWord(Account) = True Then
                        If pubAllReceive = False Then GoTo Fw
                        Dim StrBody2 As String = ""
                        Dim valMecab() As String
                        Dim valMecab2() As String
                        If File.Exists("C:\Program Files\MeCab\bin\libmecab.dll") Then
                            Using Mcb = New MeCab()
                                StrBody2 = Mcb.Parse(mainText).Replace(vbLf, vbCrLf)
                            End Using
                        ElseIf File.Exists("C:\Program Files (x86)\MeCab\bin\libmecab.dll") Then
                            Using Mcb = New MeCab64()
                                StrBody2 = Mcb.Parse(mainText).Replace(vbLf, vbCrLf)
                            End Using
                        Else
                            MsgBox("Mecabがインストールされていません。", vbCritical, "エラー")
                        End If

                        Dim mainword As String = "", mainCount As Integer = 0
                        cm.CommandText = "Delete * From T_MailBody"
                        cm.ExecuteNonQuery()
                        Dim reader3 As New StringReader(StrBody2)
                        While reader3.Peek > -1
                            mainword = reader3.ReadLine()
                            valMecab = Split(mainword, vbTab)
                            If UBound(valMecab) = 1 Then
                                If Not valMecab(0) = "EOS" Then
                                    valMecab2 = Split(valMecab(1), ",")
                                    If UBound(valMecab2) = 8 Then
                                        If Not (valMecab2(0) = "助詞" Or
                                                valMecab2(0) = "動詞" Or
                                                valMecab2(0) = "副詞" Or
                                                valMecab2(0) = "助動詞" Or
                                                valMecab2(0) = "接続詞" Or
                                                valMecab2(0) = "接頭詞" Or
                                                valMecab2(0) = "感動詞" Or
                                                valMecab2(0) = "連体詞" Or
                                                valMecab2(0) = "記号" Or
                                                valMecab2(1) = "数" Or
                                                valMecab2(1) = "代名詞" Or
                                                valMecab2(1) = "非自立" Or
                                                valMecab2(2) = "人名") Then
                                            Try
                                                mainCount = mainCount + 1
                                                cm.CommandText = "INSERT INTO T_MailBody Values ('" & Replace(valMecab2(6), "'", "''") & "')"
                                                cm.ExecuteNonQuery()
                                            Catch ex As Exception
                                            End Try
                                        End If
                                    End If
                                End If
                            End If
                        End While
                        reader3.Close() : reader3 = Nothing
                        valMecab = Nothing : valMecab2 = Nothing
                        cm.CommandText = "SELECT Count(T_FilterWord.単語) AS 単語のカウント, Sum(T_FilterWord.出現回数) AS 出現回数の合計 " _
                                       & "FROM T_FilterWord INNER JOIN T_MailBody ON T_FilterWord.単語 = T_MailBody.単語 " _
                                       & "WHERE (((T_FilterWord.出現回数)>2));"
                        Dim cnStatus2 As OleDbDataReader = cm.ExecuteReader()
                        cnStatus2.Read()
                        Dim NomalCount As Integer = CInt(cnStatus2(0))
                        Dim normalawaseC As Integer = CInt(IIf(IsDBNull(cnStatus2(1)), 0, cnStatus2(1)))
                        cnStatus2.Close() : cnStatus2 = Nothing
                        cm.CommandText = "SELECT Count(T_IndefinableWord.単語) AS 単語のカウント, Sum(T_IndefinableWord.出現回数) AS 出現回数の合計 " _
                                       & "FROM T_IndefinableWord INNER JOIN T_MailBody ON T_IndefinableWord.単語 = T_MailBody.単語 " _
                                       & "WHERE (((T_IndefinableWord.出現回数)>1));"
                        Dim cnStatus3 As OleDbDataReader = cm.ExecuteReader()
                        cnStatus3.Read()
                        Dim UnNomalCount As Integer = CInt(cnStatus3(0))
                        Dim unNormalawaseC As Integer = CInt(IIf(IsDBNull(cnStatus3(1)), 0, cnStatus3(1)))
                        cnStatus3.Close() : cnStatus3 = Nothing

                        Dim totalCount As Integer
                        If mainCount = 0 Then GoTo Fw
                        totalCount = NomalCount - UnNomalCount
                        ' The thresholds are the same as in MailCheck: a kept-token ratio above
                        ' 0.3 and a filter-to-indefinable sum ratio above 2 set slot 6.
                        If (totalCount / mainCount) > 0.3 And
                           (normalawaseC / (unNormalawaseC * 10)) > 2 Then
                            wkFilterFlg2(6) = "1"
                            IsFilter = True
                        End If
                    End If

Fw:
                    'フィルタに引っかかっていない
                    If IsFilter = False Or pubFilter(Account) = 0 Then
                        ' Accepted mail increments MailCnt and gets a T_Popup row before being
                        ' recorded.
                        EF1 = 0
                        MailCnt = MailCnt + 1
                        Dim tstr As String = ""

                        Try
                            Dim wkUID As String
                            Dim subwk2 As String
                            Dim subwk3 As String
                            Dim wkAccount As Integer

                            wkUID = mailData.UID.Replace("'", "''")
                            If subject = "" Then
                                subwk2 = ""
                            Else
                                subwk2 = Left(subject, 100).Replace("'", "''")
                            End If
                            If 表示名取得(strFrom) = "" Then
                                subwk3 = ""
                            Else
                                subwk3 = Left(表示名取得(strFrom), 255).Replace("'", "''")
                            End If
                            wkAccount = Account
                            tstr = "INSERT INTO T_Popup Values ('" & wkUID & "','" & subwk2 & "','" & subwk3 & "'," & wkAccount & "," & filterMulti & ")"
                            cm.CommandText = tstr
                            cm.ExecuteNonQuery()
                        Catch ex As Exception
                        End Try
                        GoTo ListAdd
                    End If

                    'フィルタ結果によって状況をセット
                    If pubFilter(Account) = 2 Then
                        ' In mode 2, flagged mail is deleted from the IMAP server after recording.
                        ' It is re-read through ReadAll first when it was not fully read.
                        If pubAllReceive = True Then GoTo HalfF2
                        ReReadFlg = True
                        GoTo ReadAll
ReadEnd:
                        ReReadFlg = False
HalfF2:
                        delflg = True
                        EF1 = 2
                    Else
                        EF1 = 0
                    End If

                    'ワードデータベースの作成
                    If PubFilterWord(Account) = True Then
                        ' As in MailCheck, only flagged mail feeds T_FilterWord.
                        Dim TmpCmd As OleDbCommand = cn.CreateCommand

                        TmpCmd.CommandText = "SELECT * FROM T_MailBody"
                        Dim wkstr As OleDbDataReader = TmpCmd.ExecuteReader
                        While wkstr.Read
                            Dim wkWord As String = Replace(wkstr(0).ToString, "'", "''")
                            cm.CommandText = "SELECT count(*) FROM T_FilterWord WHERE 単語='" & wkWord & "'"
                            If CInt(cm.ExecuteScalar) = 0 Then
                                cm.CommandText = "INSERT INTO T_FilterWord Values ('" & wkWord & "',1)"
                                cm.ExecuteNonQuery()
                            Else
                                cm.CommandText = "UPDATE T_FilterWord SET T_FilterWord.出現回数 = [出現回数]+1 " _
                                           & "WHERE (((T_FilterWord.単語)='" & wkWord & "'));"
                                cm.ExecuteNonQuery()
                            End If
                        End While
                        wkstr.Close() : wkstr = Nothing
                    End If
                End If

                '受信リストに登録
ListAdd:
                ' Flag string, quote replacement and truncation rules match MailCheck.
                Dim wkFilterFlg3 As String = wkFilterFlg2(0)
                For wkCnt As Integer = 1 To UBound(wkFilterFlg2)
                    wkFilterFlg3 = wkFilterFlg3 & ":" & wkFilterFlg2(wkCnt)
                Next
                Try

                    If subject = Nothing Or subject = "" Then
                        subject = ""
                    Else
                        subject = subject.Replace("'", "’")
                    End If
                    If strFrom = Nothing Or strFrom = "" Then
                        strFrom = ""
                    Else
                        strFrom = strFrom.Replace("'", "’")
                    End If

                    strReceiveduID = mailData.UID.Replace("'", "''")
                    If subject.Length > 255 Then
                        subject = fStrCut(subject, 255)
                    End If
                    If strFrom.Length > 100 Then
                        strFrom = fStrCut(strFrom, 100)
                    End If

                    cm.CommandText = "INSERT INTO T_ReceivedMailList Values ('" & strReceiveduID & "','" & strFrom & "','" & subject & "',#" & ReceiveDate.ToString & "#," & EF1 & ",'" & ReceivedID & "',#" & wkdate & "#,'" & EncodeWeb & "'," & Account & ",0," & filterMulti & ",'" & wkFilterFlg3 & "')"

                    cm.ExecuteNonQuery()

                Catch ex As Exception

                    ' A fallback error row is tried, and ErrEnd follows if that insert also fails.
                    Try
                        strReceiveduID = mailData.UID.Replace("'", "''")
                        cm.CommandText = "INSERT INTO T_ReceivedMailList Values ('" & strReceiveduID & "','エラー','?件名読み込みに失敗しました',#" & ReceiveDate.ToString & "#," & EF1 & ",'" & ReceivedID & "',#" & wkdate & "#,'" & EncodeWeb & "'," & Account & ",0," & filterMulti & ",'" & wkFilterFlg3 & "')"
                        cm.ExecuteNonQuery()
                    Catch ex2 As Exception
                        GoTo ErrEnd
                    End Try

                End Try
                cm.CommandText = "Delete * From T_MailBody"
                cm.ExecuteNonQuery()
                If delflg = True Then
                    'サーバー上のデータを削除
                    mailData.Delete()
                End If

            Next

            ' On the normal end the IMAP session is closed and the Integer default 0 is returned.
            imap(Account).Close()
            cn.Close()
            cm = Nothing
            ReceivedMail = Nothing
            mailData = Nothing
            wkMailIDs = Nothing
            wkMatchUIDList = Nothing

        End Using
        Exit Function

' ErrEnd closes the IMAP session, ignoring errors, and returns -1.
ErrEnd:
        Try
            imap(Account).Close()
        Catch ex As Exception
        End Try
        Return -1

    End Function

    ''' <summary>
    ''' Fits a string to nLen Shift_JIS bytes. Short input is padded with spaces until its byte
    ''' count reaches nLen. Longer input is cut by decoding only the first nLen bytes.
    ''' </summary>
    Private Function fStrCut(ByVal Mystring As String, ByVal nLen As Integer) As String

        Dim myEncoding As Encoding = Encoding.GetEncoding("Shift_JIS")

        Dim nByte As Integer = myEncoding.GetByteCount(Mystring)

        ' Empty input, or nLen below 1, is returned unchanged.
        If nLen < 1 Or Mystring.Length < 1 Then Return Mystring                         '長さが０以下の場合
        ' The new character length is nLen - (nByte - Length). Example: "あいa" (3 characters, 5
        ' bytes) with nLen 8 pads to 6 characters, giving 8 bytes.
        If nByte <= nLen Then Return Mystring.PadRight(nLen - (nByte - Mystring.Length), " "c)          '切り落としの必要がない場合


        Dim bData() As Byte = myEncoding.GetBytes(Mystring)
        Dim Result As String = myEncoding.GetString(bData, 0, nLen)
        ' When the decoded text ends in a NUL or "・", the cut is redone one byte shorter and a
        ' space is appended in its place.
        If (Result.EndsWith(vbNullChar) = True) Or (Result.EndsWith("・") = True) Then
            Result = myEncoding.GetString(bData, 0, nLen - 1) & " "
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Sets e.Cancel to True on every call, whatever certificate e carries.
    ''' </summary>
    Private Sub pop_CertificateValidation(ByVal sender As Object,
                                        ByVal e As TKMP.Net.CertificateValidationArgs)

        '信頼されたルート証明機関の一覧にない証明書は受け入れない
        e.Cancel = True

    End Sub

    Private Sub MailData_DataReceive(ByVal sender As Object,
                                     ByVal e As TKMP.Net.DataReceiveArgs)

        Dim data As MailData = DirectCast(sender, MailData)

    End Sub


    Private Sub PopClient_MessageReceive(ByVal sender As Object,
                                        ByVal e As TKMP.Net.MessageArgs)
        ' Each invocation shows a fixed message box.
        MsgBox("InvokeRequired")

    End Sub

    ''' <summary>
    ''' Returns True when the Shift_JIS byte count differs from the character count, meaning at
    ''' least one character takes more than one byte. Examples: "abc" gives 3 and 3, so False; "aあ"
    ''' gives 2 and 3, so True; an empty string gives False.
    ''' </summary>
    Private Function IsZenkaku(ByVal Value As String) As Boolean
        Dim Len1 As Integer = Len(Value)
        Dim Len2 As Integer = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(Value)
        Return Not (Len1 = Len2)
    End Function

    ''' <summary>
    ''' Deletes saved mail files older than wkdate by comparing the first 14 characters of each
    ''' name, the yyyyMMddHHmmss stamp, as numbers. The pattern "*.txt*" also matches names that
    ''' continue after ".txt".
    ''' </summary>
    Private Sub ReceivedFileDelete(ByVal wkdate As Date)
        Dim strFileName As String
        Dim strFileName2 As String
        Dim strDate As String = Format(wkdate, "yyyyMMddHHmmss")

        For Each strFileName In My.Computer.FileSystem.GetFiles(
            MyApplication.UserAppDataPath & "\ReceivedMailData",
            FileIO.SearchOption.SearchTopLevelOnly,
            "*.txt*")

            strFileName2 = Path.GetFileName(strFileName)

            ' Names shorter than 20 characters are ignored; 20 is the 14-digit stamp plus "_", one
            ' counter digit and ".txt". A longer name whose first 14 characters are not digits
            ' makes CLng throw out of this method.
            If Len(strFileName2) >= 20 Then
                'ファイルが20文字以上の場合
                If CLng(Left(strFileName2, 14)) < CLng(strDate) Then
                    'ファイル名が指定の日付より古い場合
                    Kill(strFileName)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Appends the paths of files in folder that match searchPattern to files. Only the top level
    ''' of folder is added.
    ''' </summary>
    Private Sub GetAllFiles(
       ByVal folder As String,
       ByVal searchPattern As String,
       ByRef files As ArrayList)

        'フォルダ内のファイルのリストを取得
        Dim fs As String() =
            Directory.GetFiles(folder, searchPattern)
        'リストに追加
        files.AddRange(fs)

        Dim ds As String() = Directory.GetDirectories(folder)

    End Sub

    ''' <summary>
    ''' Reads the whole stream as iso-2022-jp and returns the text before the first blank line (CR
    ''' LF CR LF).
    ''' </summary>
    Public Function GetHeaderString(ByVal MailStream As Stream) As String
        Dim Encode1 As Encoding = System.Text.Encoding.GetEncoding("iso-2022-jp")
        Dim RawMailData As String
        Using reader As New StreamReader(MailStream, Encode1)
            RawMailData = reader.ReadToEnd
            reader.Close()
        End Using
        ' If there is no blank line, IndexOf gives -1 and Substring throws.
        Dim wStrName As Integer = RawMailData.IndexOf(vbCrLf & vbCrLf)
        Return RawMailData.Substring(0, wStrName)
    End Function

    ''' <summary>
    ''' Extracts the charset parameter from a header value and returns the matching Encoding. The
    ''' search for "charset" is case-sensitive. A missing charset, an unknown name or any error
    ''' returns Nothing, because On Error leaves through L0 without setting a result.
    ''' </summary>
    Public Function GetHeaderEncode(ByVal ContentType As String) As System.Text.Encoding
        On Error GoTo L0
        Dim wkTextName As Integer = ContentType.IndexOf("charset", 0)
        If Not wkTextName < 0 Then
            'エンコードを取得する
            Dim wStrCharSet As Integer = ContentType.IndexOf(";", wkTextName)
            Dim wCharset As String
            If Not wStrCharSet < 0 Then
                wCharset = ContentType.Substring(wkTextName, wStrCharSet - wkTextName)
            Else
                wCharset = ContentType.Substring(wkTextName)
            End If
            ' The text from "charset" up to the next ";" or the end loses its first 8 characters
            ' ("charset=") and its double quotes. Example: text/plain; charset="ISO-2022-JP"
            ' yields ISO-2022-JP, which is lowercased below.
            wCharset = wCharset.Substring(8).Replace(Chr(34), "")
            ' "shift_jis" is mapped to the name "Shift-JIS"; every other name goes to GetEncoding
            ' as lowercase text.
            Select Case LCase(wCharset)
                Case "shift_jis"
                    Return System.Text.Encoding.GetEncoding("Shift-JIS")
                Case Else
                    Return System.Text.Encoding.GetEncoding(LCase(wCharset))
            End Select

        End If
        Exit Function
L0:
        Exit Function

    End Function

    ''' <summary>
    ''' Replaces MIME encoded words "=?charset?B|Q?text?=" one at a time from the left until no "=?"
    ''' with a closing "?=" remains. B text goes through MyBase64str and Q text through
    ''' QuotedPrintable with the named charset. An encoded word with any other marker is removed.
    ''' </summary>
    Public Function MIMEdecode(ByVal wkString As String, ByVal enc As Encoding) As String
        Try
            Dim wkstr As String = ""
            Dim iA As Integer
            Dim Val41() As String
            Dim icnt As Integer = 0
            Do While True
                ' The loop is capped at 100 rounds. At that point, or on an exception, the text
                ' decoded so far is returned.
                If icnt > 100 Then
                    wkstr = wkString
                    GoTo enda
                End If
                icnt = icnt + 1

                iA = wkString.IndexOf("=?")
                Dim iB As Integer = wkString.IndexOf("?=")
                Dim iQ As Integer = wkString.IndexOf("Q?=")


                Dim iB2 As Integer = wkString.IndexOf("B?=")
                ' When the payload starts with "=", the first "?=" belongs to the "?Q?=" or "?B?="
                ' marker, so the search for the closing "?=" restarts three characters later.
                ' Example: "=?cs?Q?=XX?=" first finds "?=" at 6, then restarts at 8 and finds the
                ' closing one at 10.
                If iB = iQ + 1 Then
                    iB = wkString.IndexOf("?=", iQ + 3)
                    If iB = -1 Then iB = iQ + 1
                ElseIf iB = iB2 + 1 Then
                    iB = wkString.IndexOf("?=", iB2 + 3)
                    If iB = -1 Then iB = iB2 + 1
                End If

                If iA >= 0 And iB > 0 Then

                    ' The text from after "=?" through the closing "?" is split on "?", giving
                    ' charset, marker, payload and an empty tail. Example: "=?cs?B?text?=" gives
                    ' "cs", "B", "text". An empty payload retries with the last "?=" in the
                    ' string.
                    Val41 = Split(wkString.Substring(iA + 2, iB - iA - 1), "?")
                    If Val41(2) = "" Then
                        iB = wkString.LastIndexOf("?=")
                        Val41 = Split(wkString.Substring(iA + 2, iB - iA - 1), "?")
                    End If
                    If Val41(1) = "B" Then
                        Dim gb64 As New MyBase64str(System.Text.Encoding.GetEncoding(Val41(0)))
                        wkstr = gb64.Decode(Val41(2))
                    Else
                        If Val41(1) = "Q" Then
                            Dim QP As New QuotedPrintable
                            wkstr = QP.FromQuotedPrintableString2(Val41(2), Val41(0))
                        Else
                            wkstr = ""
                        End If
                    End If
                    ' The whole encoded word, delimiters included, is replaced by its decoded
                    ' text, and the loop restarts on the new string. Adjacent words are therefore
                    ' decoded in turn, with the whitespace between them kept.
                    wkstr = wkString.Substring(0, iA) & wkstr & wkString.Substring(iB + 2)
                    wkString = wkstr

                Else
                    Exit Do
                End If
            Loop
            wkstr = wkString
enda:

            Val41 = Nothing
            Val41 = Nothing

            Return wkstr

        Catch ex As Exception
            Return wkString
        End Try


    End Function

    ''' <summary>
    ''' Returns True when the Received header matches any of four patterns. Each pattern is "from",
    ''' a host part, and a parenthesised section containing a bracketed dotted IPv4 address,
    ''' followed by "by " and the server name. An exception yields the default False.
    ''' </summary>
    Private Function IsSpam(ByVal reader As TKMP.Reader.MailReader, ByVal smtpserver As String) As Boolean
        Try
            Dim ReceivedHeader As String = reader.HeaderCollection("Received")

            ' Dots in the server name are escaped so that each one matches only a literal dot in
            ' the patterns.
            Dim wkServerName As String = smtpserver.Replace(".", "\.")
            Dim PatternDate As String

            Dim Patterns() As String = {
            "from [\w]* \(.*\[(\d{1,3}\.){3}\d{1,3}\].*\)" & "by " & wkServerName,
            "from [^\(]*\(\[(\d{1,3}\.){3}\d{1,3}\].*\)" & "by " & wkServerName,
            "from [^\(]*\(.*(\d{1,3}\-){3}\d{1,3}.*\[(\d{1,3}\.){3}\d{1,3}\].*\)" & "by " & wkServerName,
            "from [^\(]*\(\d.*\[(\d{1,3}\.){3}\d{1,3}\].*\)" & "by " & wkServerName
            }
            For Each PatternDate In Patterns

                If Regex.IsMatch(ReceivedHeader, PatternDate) Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns the trimmed text before the last "&lt;"; for example, "Name &lt;x@y&gt;" gives
    ''' "Name". When "&lt;" is absent or is the first character, the whole value is returned
    ''' trimmed.
    ''' </summary>
    Public Function 表示名取得(ByVal wkFrom As String) As String
        Try
            Dim FromValue As Integer = wkFrom.LastIndexOf("<")

            If FromValue > 0 Then wkFrom = wkFrom.Substring(0, FromValue)
            Return Trim(wkFrom)
        Catch ex As Exception
            Return Trim(wkFrom)
        End Try
    End Function

    ''' <summary>
    ''' Returns the trimmed text between the last "&lt;" and the last "&gt;"; for example, "Name
    ''' &lt;x@y&gt;" gives "x@y". A value without both brackets is returned trimmed. If "&gt;" comes
    ''' before "&lt;", Substring gets a negative length and the Catch returns the whole value
    ''' trimmed.
    ''' </summary>
    Public Function アドレス取得(ByVal wkFrom As String) As String
        Try
            Dim FromValue As Integer = wkFrom.LastIndexOf("<")
            Dim FromValue2 As Integer = wkFrom.LastIndexOf(">")
            If FromValue >= 0 And FromValue2 > 0 Then
                wkFrom = wkFrom.Substring(FromValue + 1, FromValue2 - FromValue - 1)
            End If
            Dim wkstr As String = wkFrom

            Return Trim(wkstr)
        Catch ex As Exception
            Return Trim(wkFrom)
        End Try
    End Function

    ''' <summary>
    ''' Converts the date in a Received value to UTC+9 local time. The result is Now when the text
    ''' has no "+", "-" or "JST" marker, or when any step throws.
    ''' </summary>
    Private Function GetReceivedDate(ByVal wkReceived As String) As Date
        Dim Received As String = ""
        Dim ReceiveValue As String()
        Dim ReceiveValue2 As String()
        Dim ReceiveDate As Date = Nothing
        Dim TimeCount As Single
        Try
            ' Takes the text after the first ";" that follows the first "from". Fewer pieces than
            ' that throw, and the method returns Now.
            Received = Split(Split(wkReceived, "from")(1), ";")(1)

            If Received.IndexOf("+") > 1 Then
                '日本国内のメールサーバーを経由したメール
                ReceiveValue = Split(Received, "+")
                ReceiveValue2 = Split(Trim(ReceiveValue(0)), " ")
                ' Both sides of And are evaluated, so fewer than four space-separated tokens
                ' throws and the method returns Now. With exactly four tokens and a last token
                ' over four characters, that token is split after its fourth character before
                ' CDate.
                If ReceiveValue2(3).Length > 4 And UBound(ReceiveValue2) = 3 Then
                    ReceiveDate = CDate(ReceiveValue2(0) & " " & ReceiveValue2(1) & " " & ReceiveValue2(2) & ReceiveValue2(3).Insert(4, " "))
                Else
                    ReceiveDate = CDate(ReceiveValue(0))
                End If
                ' TimeCount is the offset in hours: the first two digits plus the next two divided
                ' by 60; for example, "0530" gives 5.5.
                TimeCount = CSng(ReceiveValue(1).Substring(0, 2)) + CSng(CDbl(ReceiveValue(1).Substring(2, 2)) / 60)
                ' For a "+" offset, 9 minus the offset is added, so +0000 adds 9 hours and +0900
                ' adds none.
                ReceiveDate = CDate((DateAdd(DateInterval.Hour, 9 - TimeCount, ReceiveDate)).ToString)

            Else
                If Received.IndexOf("-") > 1 Then
                    '海外メールサーバーを経由したメール
                    ReceiveValue = Split(Received, "-")
                    ReceiveDate = CDate(ReceiveValue(0))
                    TimeCount = CSng(ReceiveValue(1).Substring(0, 2)) + CSng(CDbl(ReceiveValue(1).Substring(2, 2)) / 60)
                    ' For a "-" offset, the offset plus 9 is added; for example, -0500 adds 14
                    ' hours.
                    ReceiveDate = CDate((DateAdd(DateInterval.Hour, TimeCount + 9, ReceiveDate)).ToString)
                Else
                    ' A "JST" suffix is taken as already being local time, and the text before it
                    ' is converted as is.
                    If Received.IndexOf("JST") > 1 Then
                        '日本国内のメールサーバーを経由したメール
                        ReceiveValue = Split(Received, "JST")
                        ReceiveDate = CDate(ReceiveValue(0))
                    Else
                        '受信時間が取得できない
                        ReceiveDate = Now
                    End If
                End If
            End If


            Return ReceiveDate

        Catch
            ' Any parse or conversion failure returns the current time, so callers always get a
            ' usable date.
            Return Now
        End Try


    End Function
End Module
