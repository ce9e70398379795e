' Runs as a hidden popup process for new mail: on load it quits if another copy is running, copies
' the queued rows of the T_Popup table in the per-user ClearMC.mdb into lstPopup, empties that
' table, and calls NextPopup, which shows the first row in a ClearMCpopup1 or ClearMCpopup2 window
' depending on pubPopupList. NextPopup also plays the account's sound through MCI, and for a clip
' with start and end positions BackgroundWorker3 and its progress handler fade it in and out.
' NextPopup then starts BackgroundWorker2 or BackgroundWorker4 to fill the popup's body from a
' saved file or from the mail server via TKMP. BackgroundWorker1 registers this process as a
' remoting server, remotingReceiveTimer polls it for commands, and RemotingSend tells the main
' program and the viewer about read state and queue size. PopupOpenStartSw, waveSw and
' MusicStartSw carry state between these calls, and tmClose or the close command ends the process.
Imports System.Data.OleDb
Imports System.IO
Imports System.Net
Imports TKMP
Imports TKMP.Net
Imports TKMP.Reader
Imports System.Threading

Public Class Form6

    ''' <summary>
    ''' Single MCI alias used by every stop, close, open, play, setaudio and status command, so
    ''' opening a new sound file first has to stop and close whatever is playing under this name.
    ''' </summary>
    Private aliasName As String = "MediaFile"
    Protected rectWorkArea As Rectangle
    ''' <summary>
    ''' Values match the user32 AnimateWindow flags; the code combines a direction or effect with
    ''' AW_SLIDE or AW_BLEND, adding AW_ACTIVATE to show a window and AW_HIDE to hide it.
    ''' </summary>
    <Flags()>
    Private Enum AnimateWindowFlags
        AW_HOR_POSITIVE = &H1
        AW_HOR_NEGATIVE = &H2
        AW_VER_POSITIVE = &H4
        AW_VER_NEGATIVE = &H8
        AW_CENTER = &H10
        AW_HIDE = &H10000
        AW_ACTIVATE = &H20000
        AW_SLIDE = &H40000
        AW_BLEND = &H80000
    End Enum

    ' ****************************************************************************************************************
    ' Window Api declarations
    ' ****************************************************************************************************************
    Private Declare Function AnimateWindow Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal time As Int32, ByVal flags As AnimateWindowFlags) As Boolean

    ''' <summary>
    ''' NextPopup creates taskbarNotifier2 when pubPopupList is 0 and taskbarNotifier3 when it is 1,
    ''' and each popup type has its own body-loading worker.
    ''' </summary>
    Private WithEvents taskbarNotifier2 As ClearMCpopup1
    Private WithEvents taskbarNotifier3 As ClearMCpopup2

    ''' <summary>
    ''' Row of lstPopup whose body BackgroundWorker2 and BackgroundWorker4 load; this file leaves it
    ''' at 0, so the first queued mail is used unless another caller changes it.
    ''' </summary>
    Public MailIndex As Integer = 0
    Public TimerSt As Boolean
    ''' <summary>
    ''' Gates the popup sound: it is set True before the first popup and when the account changes,
    ''' and cleared once playback starts or when sound is muted, so later mails pushed into the same
    ''' window stay silent.
    ''' </summary>
    Private waveSw As Boolean
    Public FormOpen As Boolean
    Public pubPopupClicked As Boolean

    Private Declare Auto Function mciSendString Lib "winmm.dll" Alias "mciSendString" (ByVal command As String, ByVal buffer As Text.StringBuilder,
                    ByVal bufferSize As Integer, ByVal hwndCallback As IntPtr) As Integer

    Private popupOpenCnt As Integer
    ''' <summary>
    ''' True means the next NextPopup call must create and animate a fresh window; False means a
    ''' window is open, and the next mail is either pushed into it or makes it be replaced.
    ''' </summary>
    Private PopupOpenStartSw As Boolean
    Private NowUid As String = ""
    ''' <summary>
    ''' Local address set by BackgroundWorker1; RemotingClientSet registers a client channel only
    ''' when this parses, so a send made before that worker has set it registers nothing.
    ''' </summary>
    Private WKIP As String
    Public wkUID As String
    Public pubFrom As String
    Public pubSubject As String
    ''' <summary>
    ''' Popup size chosen by NextPopup from pubColor: 352 by 84 for styles 0 to 4, the image's own
    ''' size for style 99, and left unchanged for any other value.
    ''' </summary>
    Public pubFormHeight As Integer
    Public pubFormWidth As Integer
    Public pubAccountIndex As Integer
    ''' <summary>
    ''' preAccount holds the account index of the open popup window; NextPopup compares the next
    ''' row's index with it to choose between updating that window and replacing it.
    ''' </summary>
    Private preAccount As Integer
    Public nowAccount As Integer
    ''' <summary>
    ''' Handle of the popup last opened, kept so tmClose can run the hide animation whichever popup
    ''' type is in use.
    ''' </summary>
    Private PopupHandle As Integer
    ''' <summary>
    ''' Clip state shared with BackgroundWorker3: 0 asks the progress handler to start playback, -1
    ''' means playing with volume ramps, and 1 means stopped, which also ends the worker's loop.
    ''' </summary>
    Private MusicStartSw As Integer

    ''' <summary>
    ''' Startup order matters: the connection string is fixed before PopupRead opens the database,
    ''' and NextPopup needs the rows PopupRead loads.
    ''' </summary>
    Private Sub Form6_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The form itself stays hidden; what the user sees are the separate popup windows
        ' NextPopup creates.
        Me.Visible = False
        Me.Hide()

        '多重起動確認
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            'すでに起動していると判断する
            End
        End If

        'DB切り分け
        Dim DB_MODE As Integer = 0
        ' Only the Access branch sets anything: the Data Source is pointed at ClearMC.mdb under
        ' the user's application data folder, and the rebuilt string is written back to
        ' My.Settings.
        Dim wkcon As OleDb.OleDbConnectionStringBuilder = New OleDb.OleDbConnectionStringBuilder

        If DB_MODE = 0 Then
            'アクセスDBモードの場合****************************************************************************************
            wkcon.ConnectionString = My.Settings.ClearMCConnectionString

            ' 接続文字列を設定する
            wkcon("Data Source") = MyApplication.UserAppDataPath + "\ClearMC.mdb"

        Else

        End If

        '接続文字列を取得する
        My.Settings.ClearMCConnectionString = wkcon.ConnectionString
        wkcon = Nothing

        Call CryptoKeySet()   '暗号化キーセット

        KankyoSet()             '環境設定呼び出し

        'ポップアップデータの読み込み
        PopupRead()

        ' PopupRead adds one row per T_Popup record, so an empty table means nothing to show; End
        ' halts the process without raising FormClosing.
        If lstPopup.Items.Count = 0 Then
            End
        End If

        '各ポップを表示
        waveSw = True
        ' Both flags must be True before the first NextPopup so that it creates the window and
        ' plays the sound.
        PopupOpenStartSw = True
        NextPopup()

        ' Server registration runs off the UI thread, after the first popup has been started.
        BackgroundWorker1.RunWorkerAsync()


    End Sub
    ''' <summary>
    ''' Teardown tolerates failures: TKMP close errors are swallowed, and if the database or worker
    ''' calls throw, Application.Exit is called instead.
    ''' </summary>
    Private Sub Form6_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing


        'TKMPエラー回避
        Try
            Call TKMPClose()
        Catch ex As Exception

        End Try

        Try
            ' Empties the queue so the same records are not read again by PopupRead when the
            ' process next starts.
            Using cn As OleDb.OleDbConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + MyApplication.UserAppDataPath + "\ClearMC.mdb")
                cn.Open()
                ' ＯｌｅＤｂコマンドの作成
                Dim cmd As OleDb.OleDbCommand = cn.CreateCommand
                ' ＳＱＬを設定
                cmd.CommandText = "DELETE * FROM T_Popup"
                ' SQL コマンドを実行
                cmd.ExecuteNonQuery()
            End Using

            'BackgroundWorker1が実行中なら停止
            'キャンセルを通知する
            Me.BackgroundWorker1.WorkerSupportsCancellation = True

            'キャンセルする
            Me.BackgroundWorker1.CancelAsync()
            ' CancelAsync only raises a flag, and it throws unless WorkerSupportsCancellation is
            ' True, which is why that is set first; BackgroundWorker1_DoWork never reads
            ' CancellationPending.
            Me.BackgroundWorker1.Dispose()
        Catch
            Application.Exit()
        End Try

    End Sub

    ''' <summary>
    ''' Hides only the ClearMCpopup1 window, so it expects taskbarNotifier2 to have been created, as
    ''' it is in pubPopupList mode 0.
    ''' </summary>
    Public Sub NotiferVisible()
        taskbarNotifier2.Visible = False
    End Sub

    ''' <summary>
    ''' One-shot send: registers a client channel for the named receiver, adds the command, and
    ''' unregisters in Finally on every path; send failures are swallowed, so callers learn nothing
    ''' about delivery.
    ''' </summary>
    Private Sub RemotingSend(wkPortName As String, wkSendCommand As String)

        Try
            Call RemotingClientSet(wkPortName)

            ' メッセージの送信
            ClearMC_Remoting.RemotingClient.AddData(wkSendCommand)
        Catch ex As Exception

        Finally
            ' クライアントのチャネル登録解除
            ClearMC_Remoting.RemotingClient.UnregisterChannel()
        End Try

    End Sub

    ''' <summary>
    ''' Uses the IPC channel type with WKIP, port 18080 and the given port name; nothing is
    ''' registered when WKIP does not parse, and registration errors are ignored.
    ''' </summary>
    Private Sub RemotingClientSet(wkPortName As String)
        Dim wkIPAddress As IPAddress = Nothing
        IPAddress.TryParse(WKIP, wkIPAddress)
        If Not IsNothing(wkIPAddress) Then
            ' チャネルの種類
            Dim Type As ClearMC_Remoting.RemotingChannelType = ClearMC_Remoting.RemotingChannelType.IPC
            Try
                ' クライアントのチャネル登録
                ClearMC_Remoting.RemotingClient.RegisterChannel(Type, wkIPAddress, 18080, wkPortName, "Torlalio/ClearMailChecker")
            Catch ex As Exception
                '接続失敗
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Marks one mail as read by UID, then tells the main program either that everything is read or
    ''' how many popups remain, and finally asks the viewer to refresh.
    ''' </summary>
    Sub CheckOn(wkUID As String)
        '既読フラグを黙読（-1）にする
        Dim cn As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + MyApplication.UserAppDataPath + "\ClearMC.mdb")
        Dim cmd As System.Data.OleDb.OleDbCommand = cn.CreateCommand
        Dim cn2 As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + MyApplication.UserAppDataPath + "\ClearMC.mdb")
        cmd = cn2.CreateCommand

        cn2.Open()

        ' The UID is bound as a positional OLE DB parameter; a Nothing argument is bound as an
        ' empty string.
        cmd.CommandText = "UPDATE T_ReceivedMailList SET T_ReceivedMailList.既読 = '-1' WHERE (((T_ReceivedMailList.UID)=?))"
        cmd.Parameters.AddWithValue("?", If(wkUID, ""))

        'クエリの実行　件数が戻る
        cmd.ExecuteNonQuery()
        cmd.Parameters.Clear()


        '新着を表示する
        cmd.CommandText = "SELECT Count(T_ReceivedMailList.既読) AS 既読のカウント FROM(T_ReceivedMailList) WHERE(((T_ReceivedMailList.状態) = '0')) GROUP BY T_ReceivedMailList.既読 HAVING (((T_ReceivedMailList.既読)=0));"
        ' The query groups state-0 rows by 既読 and keeps only the 既読 = 0 group, so it returns a
        ' count when unread mail exists and no row otherwise; then ExecuteScalar gives Nothing,
        ' CStr turns it into an empty string, and CheckAll is sent. In the other case subtraction
        ' binds tighter than &, so with 3 rows in lstPopup the message is PoPup2, leaving out the
        ' popup just handled.
        If CStr(cmd.ExecuteScalar()) = "" Then
            '全て既読モード
            Call RemotingSend("ClearMailCheckerMain", "CheckAll")
        Else
            '未読モード
            'ポップアップは残数分を指示
            Call RemotingSend("ClearMailCheckerMain", "PoPup" & lstPopup.Items.Count - 1)
        End If
        cn2.Close()

        'メインビューを更新する
        Call RemotingSend("ClearMailCheckerView", "ClearMViewReflesh")

    End Sub

    ''' <summary>
    ''' Appends each T_Popup record to lstPopup and then empties the table, so each record is read
    ''' once; rows already in the list stay, and NextPopup always shows row 0.
    ''' </summary>
    Private Sub PopupRead()

        ' OLE DBに接続する
        Using con As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + MyApplication.UserAppDataPath + "\ClearMC.mdb")
            con.Open()
            ' ＯｌｅＤｂコマンドの作成
            Dim cmd As OleDbCommand = con.CreateCommand
            ' ＳＱＬを設定
            cmd.CommandText = "SELECT * FROM T_Popup"
            ' SQL コマンドを実行
            Dim dr As OleDbDataReader = cmd.ExecuteReader
            'ポップアップDB読込 ---------------------------------------
            Dim Cnt As Integer
            Dim StData() As String
            ' Each record becomes a five-column row with record fields 1 and 2 swapped, so list
            ' column 1 holds field 2 and column 2 holds field 1; column 3, the account index, keys
            ' the per-account settings.
            Do While dr.Read()
                'UID,fromname,subject,アカウントindex,添付ファイル
                StData = New String(4) {dr(0), dr(2), dr(1), dr(3), dr(4)}
                Call lstPopup.Items.Add(New ListViewItem(StData))
                Cnt = Cnt + 1
            Loop
            dr.Close()
            dr = Nothing
            ' With no new records there is nothing to delete, and any open popup is left as it is.
            If Cnt = 0 Then
                Exit Sub
            End If

            'setting.ini内 ポップリストモード
            If pubPopupList = 1 Then
                Try
                    ' On the first load taskbarNotifier3 is still Nothing, so Close throws. The
                    ' Catch then skips this NextPopup, and Form6_Load opens the first window
                    ' itself.
                    taskbarNotifier3.Close()
                    taskbarNotifier3 = Nothing
                    ' On a reload after startup the window has been closed, and resetting both
                    ' flags makes NextPopup build a new one from lstPopup's first row, with sound.
                    ' Mode 0 has no such branch, so its open window is not rebuilt here.
                    waveSw = True
                    PopupOpenStartSw = True
                    Call NextPopup()
                Catch

                End Try
            End If

            'データクリア
            cmd.CommandText = "DELETE * FROM T_Popup"
            cmd.ExecuteNonQuery()
            cmd = Nothing

        End Using

    End Sub

    ''' <summary>
    ''' Shows lstPopup's first row: builds the caption text, optionally plays the account's sound,
    ''' sizes the popup, then opens a new window, updates the open one, or replaces it when the
    ''' account differs, and starts the body loader.
    ''' </summary>
    Public Sub NextPopup()

        ' An empty list ends the process, since there is nothing left to show.
        If lstPopup.Items.Count = 0 Then
            End
        End If

        Dim pubUID As String
        Dim pubFromName As String
        Dim wkSubject As String
        Dim pubTitleS As String = ""
        ' pubUID takes column 3, the account index; it keys pubSoundFile, pubSoundStartPos,
        ' pubColor, pubPopupFile and pubProtocol.
        pubUID = lstPopup.Items(0).SubItems(3).Text
        pubFromName = lstPopup.Items(0).SubItems(1).Text
        wkSubject = lstPopup.Items(0).SubItems(2).Text

        'setting.ini内　ポップ選択
        If pubTitle = True Then
            pubTitleS = pubTitleText
        End If

        ' pubTitleText is inserted between the sender and the fixed phrase only when pubTitle is
        ' True.
        pubFrom = pubFromName & pubTitleS & "からメールが届きました。"
        pubSubject = "件名:" & wkSubject
        ' Column 3 must hold numeric text for this conversion to Integer.
        pubAccountIndex = pubUID

        'ポップアップサウンド****************************************************

        Dim WKSoundFilePath As String
        Dim RT As Integer
        'サウンド再生

        'setting.ini内  　ポップアップサウンドMUTE
        If pubNoSound Then
            waveSw = False
        Else
            If waveSw = True Then
                WKSoundFilePath = pubSoundFile(pubUID)
                If System.IO.File.Exists(WKSoundFilePath) Then
                    Try

                        Dim fPath As String = WKSoundFilePath
                        Dim myCom1 As String

                        ' Cleared before playback starts, so even a failed attempt below leaves
                        ' sound off for later mails in this window.
                        waveSw = False

                        ' Stopping and closing the alias first frees it for the new open; RT from
                        ' these two calls is not checked, so they may fail quietly when nothing is
                        ' open.
                        RT = mciSendString("stop " & aliasName, Nothing, 0, IntPtr.Zero)
                        ' MCI デバイスを閉じる
                        RT = mciSendString("close " & aliasName, Nothing, 0, IntPtr.Zero)

                        'エイリアスMediaFileで開区間を開き、Playする
                        myCom1 = "open """ & fPath & """ alias " & aliasName
                        RT = mciSendString(myCom1, Nothing, 0, IntPtr.Zero)
                        ' If MCI cannot open the file, the method returns before sizing or showing
                        ' any popup.
                        If RT <> 0 Then
                            Exit Sub
                        End If

                        'フルで鳴らす
                        If pubSoundStartPos(pubUID) = "" Or pubSoundEndPos(pubUID) = "" Then
                            ' 再生
                            RT = mciSendString("play " & aliasName, Nothing, 0, IntPtr.Zero)

                        Else

                            ' With both positions set, BackgroundWorker3 and its progress handler
                            ' play from the start position with a fade-in and stop at the end
                            ' position; if either position is empty, the whole file is played
                            ' instead.
                            MusicStartSw = 0

                            ' A worker still running from an earlier clip is reused: setting
                            ' MusicStartSw to 0 makes its next progress report start the new clip.
                            If BackgroundWorker3.IsBusy <> True Then

                                ' 非同期処理を開始する
                                BackgroundWorker3.RunWorkerAsync()

                            End If
                        End If

                    Catch ex As Exception
                        ' Any error while playing, or a missing file below, shows a message and
                        ' calls Application.Exit.
                        MsgBox("サウンドファイルの再生に失敗しました", , "Clear MailChecker")
                        Application.Exit()
                    End Try

                Else
                    MsgBox("サウンドファイルが見つかりません", , "Clear MailChecker")
                    Application.Exit()
                End If
            End If
        End If

        'ポップアップサイズを取得
        Dim wkPopupSize As Integer = pubColor(pubUID)

        ' pubColor also serves as the popup style: 0 to 4 are fixed styles of 352 by 84, 99 takes
        ' the size of the image in pubPopupFile, and 50 or any other value keeps the previous
        ' size.
        Select Case wkPopupSize
            Case 0, 1, 2, 3, 4
                pubFormWidth = 352
                pubFormHeight = 84
            Case 50

            Case 99
                Try
                    ' Using disposes the image at once so the file is not held open; only its
                    ' width and height are needed.
                    Using popupImage As Image = Image.FromFile(pubPopupFile(pubUID))
                        pubFormHeight = popupImage.Height
                        pubFormWidth = popupImage.Width
                    End Using

                Catch
                    MsgBox("ポップアップ画像の設定に失敗しました。", MsgBoxStyle.Critical, "エラー")
                    End

                End Try

        End Select

        'setting.ini内　ポップ選択
        Select Case pubPopupList
            ' Mode 0 uses ClearMCpopup1 and BackgroundWorker2; mode 1 below mirrors it with
            ' ClearMCpopup2 and BackgroundWorker4, and also turns on AutoScroll.
            Case 0 '全てのメールをポップアップする
                'Anti -----------------------------
                If PopupOpenStartSw = True Then
                    preAccount = pubUID
                    nowAccount = pubUID
                    ' Windowの生成
                    taskbarNotifier2 = New ClearMCpopup1()
                    PopupOpenStartSw = False
                    'ポップアップスピードモード（速い、中、遅い）
                    'アニメーション時間
                    Select Case pubPopupAct
                        ' AnimateWindow with AW_ACTIVATE shows the window before Show runs: 0
                        ' slides up over 800 ms, 1 fades in over 1200 ms, and 2 grows from the
                        ' centre over 1200 ms; any other pubPopupAct value shows it without
                        ' animation.
                        Case 0
                            ' アニメーションの表示
                            Call AnimateWindow(taskbarNotifier2.Handle, 800, AnimateWindowFlags.AW_ACTIVATE Or
                                                           AnimateWindowFlags.AW_VER_NEGATIVE Or
                                                           AnimateWindowFlags.AW_SLIDE)
                        Case 1
                            ' アニメーションの表示
                            Call AnimateWindow(taskbarNotifier2.Handle, 1200, AnimateWindowFlags.AW_ACTIVATE Or
                                                           AnimateWindowFlags.AW_HOR_NEGATIVE Or
                                                           AnimateWindowFlags.AW_BLEND)
                        Case 2
                            ' アニメーションの表示
                            Call AnimateWindow(taskbarNotifier2.Handle, 1200, AnimateWindowFlags.AW_ACTIVATE Or
                                                           AnimateWindowFlags.AW_CENTER Or
                                                           AnimateWindowFlags.AW_SLIDE)
                    End Select

                    taskbarNotifier2.Show()

                    PopupHandle = taskbarNotifier2.Handle

                    'ポップアップモード（起動中、5秒ほど表示、2分ほど表示）
                    If pubPopupLoop = False Then
                        'ポップアップを表示する秒数
                        tmClose.Interval = pubPopupwait * 1000
                        ' After pubPopupwait seconds tmClose closes the popup and ends the
                        ' process; for example, 5 gives an Interval of 5000 ms. With pubPopupLoop
                        ' True the timer is not started, and the popup stays until closed some
                        ' other way.
                        tmClose.Start()
                    End If

                Else
                    ' Same account: the open window gets the new sender and subject through
                    ' ClearPopupNext, with no new animation or timer.
                    If preAccount = pubUID Then
                        taskbarNotifier2.ClearPopupNext(pubFrom, pubSubject)
                    Else
                        ' Different account: the window is torn down and NextPopup recurses with
                        ' both flags set, so the new window gets its own sound, size and animation
                        ' for that account.
                        PopupOpenStartSw = True
                        taskbarNotifier2.Close()
                        taskbarNotifier2 = Nothing
                        '次のポップアップ
                        waveSw = True
                        nowAccount = pubUID
                        NextPopup()
                        ' The call above opened the new window and started its worker.
                        Exit Sub
                    End If
                End If

                ' RunWorkerAsync requires that BackgroundWorker2 is no longer busy with the
                ' previous mail.
                BackgroundWorker2.RunWorkerAsync()

            Case 1 '未読の最新のメールのみをポップアップする

                If PopupOpenStartSw = True Then
                    preAccount = pubUID
                    nowAccount = pubUID
                    ' Windowの生成
                    taskbarNotifier3 = New ClearMCpopup2()
                    PopupOpenStartSw = False
                    'ポップアップスピードモード（速い、中、遅い）
                    'アニメーション時間
                    Select Case pubPopupAct
                        Case 0
                            ' アニメーションの表示
                            Call AnimateWindow(taskbarNotifier3.Handle, 800, AnimateWindowFlags.AW_ACTIVATE Or
                                                           AnimateWindowFlags.AW_VER_NEGATIVE Or
                                                           AnimateWindowFlags.AW_SLIDE)
                        Case 1
                            ' アニメーションの表示
                            Call AnimateWindow(taskbarNotifier3.Handle, 1200, AnimateWindowFlags.AW_ACTIVATE Or
                                                           AnimateWindowFlags.AW_HOR_NEGATIVE Or
                                                           AnimateWindowFlags.AW_BLEND)
                        Case 2
                            ' アニメーションの表示
                            Call AnimateWindow(taskbarNotifier3.Handle, 1200, AnimateWindowFlags.AW_ACTIVATE Or
                                                           AnimateWindowFlags.AW_CENTER Or
                                                           AnimateWindowFlags.AW_SLIDE)
                    End Select

                    taskbarNotifier3.Show()
                    '自動スクロール
                    taskbarNotifier3.AutoScroll = True

                    PopupHandle = taskbarNotifier3.Handle

                    'ポップアップモード（起動中、5秒ほど表示、2分ほど表示）
                    If pubPopupLoop = False Then
                        'ポップアップを表示する秒数
                        tmClose.Interval = pubPopupwait * 1000
                        tmClose.Start()
                    End If

                Else
                    If preAccount = pubUID Then
                        taskbarNotifier3.ClearPopupNext(pubFrom, pubSubject)
                    Else
                        PopupOpenStartSw = True
                        taskbarNotifier3.Close()
                        taskbarNotifier3 = Nothing
                        '次のポップアップ
                        waveSw = True
                        nowAccount = pubUID
                        NextPopup()
                        Exit Sub
                    End If
                End If

                ' Mode 1 counterpart of BackgroundWorker2, filling the body of ClearMCpopup2.
                BackgroundWorker4.RunWorkerAsync()

        End Select


    End Sub

    ''' <summary>
    ''' Polling receiver: the timer is stopped while a batch is handled so ticks cannot overlap, and
    ''' Finally restarts it on every path, including the early Exit Sub when GetData throws.
    ''' </summary>
    Private Sub remotingReceiveTimer_Tick(sender As Object, e As EventArgs) Handles remotingReceiveTimer.Tick
        Try
            ' タイマーの停止 
            remotingReceiveTimer.Stop()

            ' メッセージの受信
            Dim DataList As Object()
            Try
                DataList = ClearMC_Remoting.RemotingServer.GetData()
            Catch ex As Exception
                Exit Sub
            End Try

            ' 受信したメッセージがある場合
            If DataList.Length > 0 Then
                Dim splitS As String = ""
                For Each Msg In DataList
                    ' Msgをforeachして処理
                    splitS = Msg
                    ' Commands are matched after trimming; ClearMPopupOpen is accepted but does
                    ' nothing, ClearMPopupClose ends the process at once, and unknown text is
                    ' ignored.
                    Select Case Trim(splitS)
                        Case "ClearMPopupOpen" 'ポップアップ表示
                        Case "ClearMPopupReflesh" 'ポップアップDB再読込
                            ' Reloads queued rows; in mode 1 this also rebuilds the open popup.
                            PopupRead()
                        Case "ClearMPopupClose" 'ポップアップ終了
                            End
                        Case "ClearMPopupReloadSetting" '環境ファイル再読込
                            KankyoSet()
                    End Select

                Next
            End If

        Finally
            ' タイマースタート
            remotingReceiveTimer.Start()
        End Try
    End Sub

    ''' <summary>
    ''' Takes the first address of the local host entry, registers this process as the remoting
    ''' server named ClearMailCheckerPopup on the IPC channel, and then reports the queue length to
    ''' the main program; if registration fails, nothing is reported.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim hostEntry = System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName())
        '**************************************************************
        If 0 < hostEntry.AddressList.Length Then
            ' Exit For after the first item keeps only AddressList(0); with an empty list WKIP
            ' stays Nothing, and TryParse below fails.
            For Each ipAddress As System.Net.IPAddress In hostEntry.AddressList
                WKIP = ipAddress.ToString()
                Exit For
            Next
        End If

        Dim wkIPAddress As IPAddress = Nothing
        IPAddress.TryParse(WKIP, wkIPAddress)
        If Not IsNothing(wkIPAddress) Then
            ' チャネルの種類
            Dim Type As ClearMC_Remoting.RemotingChannelType = ClearMC_Remoting.RemotingChannelType.IPC
            Try
                ' サーバーのチャネル登録
                ClearMC_Remoting.RemotingServer.RegisterChannel(Type, wkIPAddress, 18080, "ClearMailCheckerPopup", "Torlalio/ClearMailChecker")
            Catch ex As Exception
                '接続失敗
                Exit Sub
            End Try
            ' Sends the full list count, so 2 rows give PoPup2, whereas CheckOn sends the count
            ' minus one.
            Call RemotingSend("ClearMailCheckerMain", "PoPup" & lstPopup.Items.Count)

        End If
        '**************************************************************

    End Sub

    ''' <summary>
    ''' Starts CLMview.exe from the folder GetAppPath returns, with normal focus; launch failures
    ''' are ignored.
    ''' </summary>
    Private Sub btnViewrOpen_Click(sender As Object, e As EventArgs)

        Try
            Shell(GetAppPath() + "\CLMview.exe", AppWinStyle.NormalFocus)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Fires once after the display time: hides the popup with the closing animation that matches
    ''' pubPopupAct, empties T_Popup, and ends the process.
    ''' </summary>
    Private Sub tmClose_Tick(sender As Object, e As EventArgs) Handles tmClose.Tick

        '閉じる
        Select Case pubPopupAct
            Case 0
                ' アニメーションの表示
                Call AnimateWindow(PopupHandle, 1000, AnimateWindowFlags.AW_HIDE Or
                                                       AnimateWindowFlags.AW_SLIDE Or
                                                       AnimateWindowFlags.AW_VER_POSITIVE)

            Case 1
                ' アニメーションの表示
                Call AnimateWindow(PopupHandle, 1000, AnimateWindowFlags.AW_HIDE Or
                                                       AnimateWindowFlags.AW_BLEND Or
                                                       AnimateWindowFlags.AW_HOR_NEGATIVE)

            Case 2
                ' アニメーションの表示
                Call AnimateWindow(PopupHandle, 1000, AnimateWindowFlags.AW_HIDE Or
                                                       AnimateWindowFlags.AW_SLIDE Or
                                                       AnimateWindowFlags.AW_CENTER)
        End Select

        'アプリ終了

        'ポップアップDBクリア
        Try
            Using cn As OleDb.OleDbConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + MyApplication.UserAppDataPath + "\ClearMC.mdb")
                cn.Open()
                ' ＯｌｅＤｂコマンドの作成
                Dim cmd As OleDb.OleDbCommand = cn.CreateCommand
                ' ＳＱＬを設定
                cmd.CommandText = "DELETE * FROM T_Popup"
                ' SQL コマンドを実行
                cmd.ExecuteNonQuery()
            End Using
        Catch

        End Try

        ' Close raises FormClosing, which closes TKMP and deletes T_Popup again before End halts
        ' the process.
        Me.Close()

        End

    End Sub

    ''' <summary>
    ''' Runs the clip playback: it reports progress every 100 ms until MusicStartSw becomes 1, and
    ''' each report runs BackgroundWorker3_ProgressChanged on the form's thread, where the MCI calls
    ''' are made.
    ''' </summary>
    Private Sub BackgroundWorker3_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker3.DoWork

        Do While True

            If MusicStartSw = 1 Then

                Exit Do
            Else
                BackgroundWorker3.ReportProgress(0)

                System.Threading.Thread.Sleep(100)

            End If
        Loop

    End Sub

    ''' <summary>
    ''' For a clip with start and end positions: when MusicStartSw is 0 it mutes, plays from the
    ''' start and sets -1; each later report reads the position, ramps the volume up over the first
    ''' 4000 units and down over the last 4000, and at the end stops and sets 1.
    ''' </summary>
    Private Sub BackgroundWorker3_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker3.ProgressChanged

        On Error GoTo L_Error
        'ポップアップ出力中にBGMが止まらないバグ対策
        If MusicStartSw = 1 Then
            Exit Sub
        End If

        Dim RT As Integer
        Dim wkPopupSoundPos As Long
        Dim wkPopupSoundMaxPos As Long
        Dim wkPopupSoundStartPos As Long
        Dim wkPopupSoundEndPos As Long
        Dim wkS As String
        Dim wkAccountIndex As Integer
        ' Uses row 0, the same row NextPopup played the sound for.
        wkAccountIndex = lstPopup.Items(0).SubItems(3).Text
        ' Both positions must be set, and the conversions to Long below need numeric text; a
        ' failure jumps to L_Error.
        If pubSoundStartPos(wkAccountIndex) = "" Or pubSoundEndPos(wkAccountIndex) = "" Then
            Exit Sub
        End If

        wkPopupSoundStartPos = pubSoundStartPos(wkAccountIndex)
        wkPopupSoundEndPos = pubSoundEndPos(wkAccountIndex)
        'キャプション再生中に音量を上げる機能
        If MusicStartSw = 0 Then
            'mp3を即時に再生
            RT = mciSendString("setaudio " & aliasName & " volume to " & 0, Nothing, 0, 0)
            wkS = "play " & aliasName & " from " & wkPopupSoundStartPos

            RT = mciSendString(wkS, Nothing, 0, IntPtr.Zero)
            ' Set after starting, so later reports skip the start step and only manage the volume.
            MusicStartSw = -1

        End If

        '現在再生されている時間を取得
        Dim sb As New System.Text.StringBuilder(255)
        RT = mciSendString("status " & aliasName & " position", sb, 255, 0)
        ' A non-numeric status reply makes CLng throw, which goes to L_Error and stops playback.
        wkPopupSoundPos = CLng(sb.ToString())

        '現在再生されている時間がpubPopupSoundEndPos=秒以上なら停止する
        If wkPopupSoundPos >= wkPopupSoundEndPos Then
            wkS = "stop " & aliasName
            RT = mciSendString(wkS, Nothing, 0, IntPtr.Zero)
            MusicStartSw = 1
            Exit Sub
        End If
        ' Example with start 10000 and end 30000: at 12000 the volume is Round(2000 / 4) = 500,
        ' and at 14000 it reaches 1000; at 28000 it is Round(2000 / 4) = 500, and at 30000
        ' playback stops. Between 14000 and 26000 no case matches, so the volume stays where the
        ' fade-in left it. The fade-out case is tested first, so it wins when the two ranges
        ' overlap.
        Select Case wkPopupSoundPos
            Case wkPopupSoundEndPos - 4000 To wkPopupSoundEndPos '終了二秒前からは下がっていく
                RT = mciSendString("setaudio " & aliasName & " volume to " & Math.Round((wkPopupSoundEndPos - wkPopupSoundPos) / 4), Nothing, 0, 0)
            ' Positions before the start are left alone.
            Case Is < wkPopupSoundStartPos
            Case wkPopupSoundStartPos To wkPopupSoundStartPos + 4000
                RT = mciSendString("setaudio " & aliasName & " volume to " & Math.Round((wkPopupSoundPos - wkPopupSoundStartPos) / 4), Nothing, 0, 0)
        End Select
        Exit Sub
L_Error:
        ' Any runtime error stops the clip and sets MusicStartSw to 1 so the worker loop ends;
        ' Resume Next keeps a failing stop from raising a second error.
        On Error Resume Next
        wkS = "stop " & aliasName
        RT = mciSendString(wkS, Nothing, 0, IntPtr.Zero)

        MusicStartSw = 1
        On Error GoTo 0

    End Sub

    ''' <summary>
    ''' Loads the body of row MailIndex into the popup's lblbody, but only while that label is
    ''' visible: first from the saved text file named in T_ReceivedMailList, and when that file is
    ''' missing, from the server over IMAP (pubProtocol 2) or POP3.
    ''' </summary>
    Private Sub BackgroundWorker2_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker2.DoWork

        Dim wkFile As String
        Dim wkUID As String
        Dim wkEncode As String
        Dim wkString = ""
        If FindControl(taskbarNotifier2, "lblbody").Visible = True Then

            wkUID = lstPopup.Items(MailIndex).SubItems(0).Text
            ' Quotes are doubled because the UID is embedded in SQL string literals below.
            wkUID = wkUID.Replace("'", "''")
            Dim wkindex As String = lstPopup.Items(MailIndex).SubItems(3).Text


            ' The account index from column 3 is what TKMPinitialize, the connect helpers and the
            ' pop and imap collections are keyed by.
            Call TKMPinitialize(wkindex)  'TKMP初期化
            ' OLE DBに接続する
            Using con As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + MyApplication.UserAppDataPath + "\ClearMC.mdb")

            ' ＯｌｅＤｂコマンドの作成
            Dim cmd As OleDbCommand = con.CreateCommand

            con.Open()

            '保存ファイル名を取得
            cmd.CommandText = "SELECT 保存ファイル名 FROM T_ReceivedMailList WHERE UID='" & wkUID & "'"
            ' When no row matches, ExecuteScalar returns Nothing, which concatenates as empty, so
            ' the path ends in ReceivedMailData\.txt; unless such a file exists, the server branch
            ' runs.
            wkFile = MyApplication.UserAppDataPath + "\ReceivedMailData\" & cmd.ExecuteScalar() & ".txt"

            'エンコードタイプを取得
            cmd.CommandText = "SELECT エンコード FROM T_ReceivedMailList WHERE UID='" & wkUID & "'"
            wkEncode = cmd.ExecuteScalar()

            con.Close()
            End Using

            'メール本体の取り出し
            If File.Exists(wkFile) = False Then

                '新版　レシーバー取り出し
                If pubProtocol(wkindex) = "2" Then
                    'imap
                    If TKMPConnect_Imap(wkindex) = -1 Then
                        ' A return of -1 from the connect helper means no connection, and the body
                        ' is left unset.
                        Exit Sub
                    End If
                    Try

                        ' Every message header is listed and each one whose UID matches has its
                        ' body read; the loop does not stop at a match, so the last match sets
                        ' wkString.
                        Dim wkMsgData() As MailData_Imap = imap(wkindex).GetMailList()

                        'ヘッダー取得
                        For i As Integer = 0 To wkMsgData.Length - 1

                            '指定UIDだったら
                            If wkMsgData(i).UID = wkUID Then
                                wkMsgData(i).ReadBody()
                                Dim bodyStream As System.IO.Stream = Nothing
                                bodyStream = wkMsgData(i).DataStream
                                Dim tempMailReader As New TKMP.Reader.MailReader(bodyStream, False)
                                wkString = tempMailReader.MainText

                            End If
                        Next

                        ' 切断
                        imap(wkindex).Close()   '切断

                    Catch ex As Exception

                    End Try

                Else
                    'pop3
                    If pop(wkindex).Connected = False Then
                        ' An existing POP3 connection is reused; a new one is made only when it is
                        ' not connected.
                        If TKMPConnect(wkindex) = -1 Then
                            Exit Sub
                        End If
                    End If

                    Try
                        'ヘッダー取得
                        Dim datas() As MailData = pop(wkindex).MailDatas
                        For Each data As MailData In datas

                            '指定UIDだったら
                            If data.UID = wkUID Then
                                data.ReadBody()
                                wkString = (New MailReader(data.DataStream, False)).MainText
                                Exit For
                            End If
                        Next
                        ' 切断
                        pop(wkindex).Close()

                    Catch
                        ' On error the session is still closed, and a failure to close is ignored.
                        Try
                            pop(wkindex).Close()
                        Catch ex As Exception
                        End Try
                    End Try
                End If


            Else
                ' 読み込んでテキスト表示（TextBoxコントロール）
                Dim reader As New TKMP.Reader.MailReader(wkFile, False)

                ' A stored encoding overrides the reader's charset; an empty or Nothing value
                ' leaves the reader's default.
                If Not (wkEncode = "") Then
                    reader.EncodeCharset = wkEncode
                End If

                'メール本体
                wkString = reader.MainText
                reader = Nothing

            End If

            ' The box belongs to the popup's thread, so its text is set there.
            taskbarNotifier2.Invoke(New Action(Sub() FindControl(taskbarNotifier2, "lblbody").Text = wkString))

        End If

    End Sub

    ''' <summary>
    ''' Depth-first search by Name: each child's descendants are searched before the child itself is
    ''' compared, and the first match is returned; Nothing comes back when no control has the name.
    ''' </summary>
    Public Shared Function FindControl(ByVal hParent As Control, ByVal stName As String) As Control
        For Each hControl As Control In hParent.Controls
            If hControl.HasChildren Then
                Dim wkFc As Control = FindControl(hControl, stName)
                If wkFc IsNot Nothing Then
                    Return wkFc
                End If
            End If

            If hControl.Name = stName Then
                Return hControl
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Same body loader as BackgroundWorker2, but for the mode-1 popup taskbarNotifier3.
    ''' </summary>
    Private Sub BackgroundWorker4_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker4.DoWork

        Dim wkFile As String
        Dim wkUID As String
        Dim wkEncode As String
        Dim wkString = ""


        If FindControl(taskbarNotifier3, "lblbody").Visible = True Then

            wkUID = lstPopup.Items(MailIndex).SubItems(0).Text
            wkUID = wkUID.Replace("'", "''")
            Dim wkindex As String = lstPopup.Items(MailIndex).SubItems(3).Text


            Call TKMPinitialize(wkindex)  'TKMP初期化
            ' OLE DBに接続する
            Using con As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + MyApplication.UserAppDataPath + "\ClearMC.mdb")

            ' ＯｌｅＤｂコマンドの作成
            Dim cmd As OleDbCommand = con.CreateCommand

            con.Open()

            '保存ファイル名を取得
            cmd.CommandText = "SELECT 保存ファイル名 FROM T_ReceivedMailList WHERE UID='" & wkUID & "'"
            wkFile = MyApplication.UserAppDataPath + "\ReceivedMailData\" & cmd.ExecuteScalar() & ".txt"

            'エンコードタイプを取得
            cmd.CommandText = "SELECT エンコード FROM T_ReceivedMailList WHERE UID='" & wkUID & "'"
            wkEncode = cmd.ExecuteScalar()

            con.Close()
            End Using

            'メール本体の取り出し
            If File.Exists(wkFile) = False Then

                '新版　レシーバー取り出し
                If pubProtocol(wkindex) = "2" Then
                    'imap
                    If TKMPConnect_Imap(wkindex) = -1 Then
                        Exit Sub
                    End If
                    Try

                        Dim wkMsgData() As MailData_Imap = imap(wkindex).GetMailList()

                        'ヘッダー取得
                        For i As Integer = 0 To wkMsgData.Length - 1

                            '指定UIDだったら
                            If wkMsgData(i).UID = wkUID Then
                                wkMsgData(i).ReadBody()
                                Dim bodyStream As System.IO.Stream = Nothing
                                bodyStream = wkMsgData(i).DataStream
                                Dim tempMailReader As New TKMP.Reader.MailReader(bodyStream, False)
                                wkString = tempMailReader.MainText

                            End If
                        Next

                        ' 切断
                        imap(wkindex).Close()   '切断

                    Catch ex As Exception

                    End Try

                Else
                    'pop3
                    If pop(wkindex).Connected = False Then
                        If TKMPConnect(wkindex) = -1 Then
                            Exit Sub
                        End If
                    End If

                    Try
                        'ヘッダー取得
                        Dim datas() As MailData = pop(wkindex).MailDatas
                        For Each data As MailData In datas

                            '指定UIDだったら
                            If data.UID = wkUID Then
                                data.ReadBody()
                                wkString = (New MailReader(data.DataStream, False)).MainText
                                Exit For
                            End If
                        Next
                        ' 切断
                        pop(wkindex).Close()

                    Catch
                        Try
                            pop(wkindex).Close()
                        Catch ex As Exception
                        End Try
                    End Try
                End If


            Else
                ' 読み込んでテキスト表示（TextBoxコントロール）
                Dim reader As New TKMP.Reader.MailReader(wkFile, False)

                If Not (wkEncode = "") Then
                    reader.EncodeCharset = wkEncode
                End If

                'メール本体
                wkString = reader.MainText
                reader = Nothing

            End If

            ' Invoke runs the text assignment on the thread that owns taskbarNotifier3.
            taskbarNotifier3.Invoke(New Action(Sub() FindControl(taskbarNotifier3, "lblbody").Text = wkString))

        End If

    End Sub

    ''' <summary>
    ''' Marks every unread row (既読 = 0) as -1 in one update, then tells the main program that all
    ''' mail is read.
    ''' </summary>
    Sub CheckOnAll()
        '既読フラグを黙読（-1）にする
        Dim cn As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + MyApplication.UserAppDataPath + "\ClearMC.mdb")
        Dim cmd As System.Data.OleDb.OleDbCommand = cn.CreateCommand
        cn.Open()
        cmd.CommandText = "UPDATE T_ReceivedMailList SET T_ReceivedMailList.既読 = '-1' WHERE T_ReceivedMailList.既読 = 0"

        'クエリの実行　件数が戻る
        cmd.ExecuteNonQuery()

        Try
            '全て既読モード
            Call RemotingSend("ClearMailCheckerMain", "CheckAll")
        Catch

        End Try

        cn.Close()
        cn = Nothing

    End Sub

    Private Sub lstPopup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstPopup.SelectedIndexChanged

    End Sub
End Class
