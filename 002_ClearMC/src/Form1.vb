Imports System.IO
Imports System.Data.OleDb

''' <summary>
''' The form is the about box and also the owner of the tray icon. It stays hidden while the program
''' runs and starts separate executables (CLMchk.exe, CLMcfg.exe, CLMview.exe, CLMpopup.exe) to do
''' the work. It exchanges text commands with them over ClearMC_Remoting channels on port 18080.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' ANSI ShellExecute. The help menu item calls it to open the .chm file with whatever program
    ''' is associated with that file type.
    ''' </summary>
    Public Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" ( _
    ByVal hwnd As Integer, _
    ByVal lpOperation As String, _
    ByVal lpFile As String, _
    ByVal lpParameters As String, _
    ByVal lpDirectory As String, _
    ByVal nShowCmd As Integer) As Integer
    ''' <summary>
    ''' Frees the native icon handle that Bitmap.GetHicon creates. statusIcon and
    ''' ChangeAnimatedTasktrayIcon call it after each icon swap, so repeated tray updates do not
    ''' pile up GDI handles.
    ''' </summary>
    <System.Runtime.InteropServices.DllImportAttribute("user32.dll", EntryPoint:="DestroyIcon")> _
    Private Shared Function DestroyIcon(ByVal handle As IntPtr) As Boolean
    End Function


    ''' <summary>
    ''' True while the CLMcfg.exe process started by SettingFormShow is running, and reset in
    ''' p_Exited. Most menu and tray handlers do nothing while it is True, so settings cannot be
    ''' changed while other windows are opened or checks are started.
    ''' </summary>
    Public FormOpen As Boolean
    ''' <summary>
    ''' When True, AllMailCheck and AccountMailCheck return before launching CLMchk.exe, and Timer2
    ''' and Timer3 stop themselves on their next tick. Form1_Load sets it when the trial has run
    ''' out; OpenCheck and OpenCheck2 can clear it.
    ''' </summary>
    Public CheckStopFlg As Boolean
    Private LicenceSW As Boolean = False
    ''' <summary>
    ''' The two frames of the blinking new-mail icon, copied from ImageList1 images 2 and 3 in
    ''' Form1_Load. It is Nothing if they could not be built, and then the first blink fails and
    ''' stops Timer4.
    ''' </summary>
    Private tasktrayIcons() As Bitmap
    ''' <summary>
    ''' Which entry of tasktrayIcons the next Timer4 tick shows; it alternates between 0 and 1.
    ''' </summary>
    Public currentTasktrayIconIndex As Integer = 1
    ''' <summary>
    ''' The first local host address, filled in by BackgroundWorker1_DoWork. The server channel and
    ''' every client channel are registered on it. While it is still empty, TryParse fails and
    ''' RemotingClientSet registers nothing.
    ''' </summary>
    Private wkIP As String = ""
    ''' <summary>
    ''' Passed to CLMchk.exe as its /key= argument. Form1_Load copies it from cCryptoKey after
    ''' CryptoKeySet has run.
    ''' </summary>
    Public pubUID As String

    ''' <summary>
    ''' The ImageList1 index currently shown in the tray: 0 idle, 1 checking, 2 and 3 the new-mail
    ''' frames, 4 connection error. The "MailCheckNomail" command only resets the icon when this is
    ''' 1. A "PoPup" count redraws whatever index it holds.
    ''' </summary>
    Private IconState As Integer
    ''' <summary>
    ''' Lets Form1_FormClosing really close the form instead of hiding it. It is set by the exit
    ''' menu, by AutoUpdate and by the end-of-session message in WndProc.
    ''' </summary>
    Private flgClose As Boolean
    ''' <summary>
    ''' Tooltip text derived from the last "PoPup" command.
    ''' </summary>
    Private notifymes As String
    ''' <summary>
    ''' Fills the about box and migrates settings and environment data when UpdateRequired is set.
    ''' It points the database connection at a per-user copy and starts the remoting server in the
    ''' background. It then applies the licence and trial rules and arms Timer3 for the first check.
    ''' The form is hidden here and is only shown from the menu or when the trial has ended.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Set when this is the first start, either from the settings flag or a /first argument;
        ' the settings program is then opened at the end of Load.
        Dim FirstSW As Boolean


        ' Start in the idle icon before any check has run.
        statusIcon(0)

        Me.Visible = False

        '' バージョン情報 ''

        If My.Application.Info.Title <> "" Then
            Me.Text = String.Format("バージョン情報 {0}", My.Application.Info.Title)
        Else
            Me.Text = String.Format("バージョン情報 {0}", System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName))
        End If
        LabelProductName.Text = My.Application.Info.ProductName
        LabelVersion.Text = String.Format("バージョン {0}", My.Application.Info.Version.ToString)
        LabelCopyright.Text = My.Application.Info.Copyright
        LabelCompanyName.Text = My.Application.Info.CompanyName


        ' Upgrade copies the values kept by a previously installed version into the current
        ' settings. The flag is then cleared and saved straight away, so this branch runs only
        ' once per version.
        If My.Settings.UpdateRequired Then '初回起動

            My.Settings.Upgrade()
            My.Settings.UpdateRequired = False
            My.Settings.Save()

            ' パスワード保存キーセット
            CryptoKeySet()

            ' Which loader runs depends on the two flags. With XmlUpdate False, the oldest layout
            ' is read and rewritten, and both flags are set so the second step is skipped as well.
            ' With only XmlUpdate2 False, the intermediate layout is converted. Otherwise the data
            ' is read normally.
            If My.Settings.XmlUpdate = False Then '第二版初回起動チェック XMLアップデート

                ' 環境データ読込（Ver1.6以前用）
                KankyoSetold()
                ' 環境データ更新
                KankyoUpdate()

                My.Settings.XmlUpdate = True
                My.Settings.XmlUpdate2 = True
                My.Settings.Save()
            ElseIf My.Settings.XmlUpdate2 = False Then '第二版初回起動チェック XMLアップデート2

                ' 環境データ読込（Ver2.0未満用）
                KankyoSetold2()
                ' 環境データ更新
                KankyoUpdate()

                My.Settings.XmlUpdate2 = True
                My.Settings.Save()
            ElseIf My.Settings.XmlUpdate2 = True Then
                ' 環境データ読込
                KankyoSet()
            End If

            ' Writes the licence values read from the environment data back into user settings.
            ' The trial start date is stored through GetEncryptString rather than as plain text.
            My.Settings.UniqueKey = PubUniqueKey
            My.Settings.LicenceKey = PubLicenceKey
            My.Settings.TrialStartDate = GetEncryptString(CStr(PubTrialStartDate))
            My.Settings.Save()

            'NGENによるインストール
            Try
                ' Runs ngen install, using the running CLR's ngen.exe, on each of the program's
                ' executables and two DLLs so that native images exist. Shell does not wait for
                ' ngen. Any launch failure is ignored, so startup continues either way.
                Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory() & "ngen.exe install " & Chr(34) & GetAppPath() & "\ClearMC.exe" & Chr(34), AppWinStyle.Hide)
                Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory() & "ngen.exe install " & Chr(34) & GetAppPath() & "\CLMcfg.exe" & Chr(34), AppWinStyle.Hide)
                Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory() & "ngen.exe install " & Chr(34) & GetAppPath() & "\CLMchk.exe" & Chr(34), AppWinStyle.Hide)
                Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory() & "ngen.exe install " & Chr(34) & GetAppPath() & "\CLMpopup.exe" & Chr(34), AppWinStyle.Hide)
                Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory() & "ngen.exe install " & Chr(34) & GetAppPath() & "\CLMview.exe" & Chr(34), AppWinStyle.Hide)

                Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory() & "ngen.exe install " & Chr(34) & GetAppPath() & "\CLMCom.dll" & Chr(34), AppWinStyle.Hide)
                Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory() & "ngen.exe install " & Chr(34) & GetAppPath() & "\TKMP.dll" & Chr(34), AppWinStyle.Hide)

            Catch ex As Exception

            End Try

            ' Makes the end of Load open the settings program for initial configuration.
            FirstSW = True
        Else 'アップデート後初回起動

            ' パスワード保存キーセット
            CryptoKeySet()

            ' 環境データ読込
            KankyoSet()

        End If

        ' CLMchk.exeにはパスワード保存キーを渡す
        pubUID = cCryptoKey

        ' DBファイルコピー
        If File.Exists(MyApplication.UserAppDataPath & "\ClearMC.mdb") = False Then
            ' The template database shipped beside the executable is copied only when no per-user
            ' copy exists, so received mail data survives restarts and reinstalls.
            File.Copy(GetAppPath() & "\ClearMC.mdb", MyApplication.UserAppDataPath & "\ClearMC.mdb")
        End If
        ' The stored connection string keeps its provider and options; only Data Source is
        ' replaced with the per-user database path, and the result is written back to the setting.
        Dim wkDBUpdateSW As Integer = 0
        Dim ConnectionStringBuilder As New OleDbConnectionStringBuilder
        If wkDBUpdateSW = 0 Then

            ConnectionStringBuilder.ConnectionString = My.Settings.ClearMCConnectionString
            ConnectionStringBuilder.Item("Data Source") = MyApplication.UserAppDataPath & "\ClearMC.mdb"

        Else

        End If
        My.Settings.ClearMCConnectionString = ConnectionStringBuilder.ConnectionString
        ConnectionStringBuilder = Nothing


        'コマンドライン引数の取得
        Dim cmds As String() = System.Environment.GetCommandLineArgs()
        Dim cmd As String
        ' Arguments are compared exactly. "/first" runs ngen and opens settings; "/update" only
        ' runs ngen.
        For Each cmd In cmds
            If cmd = "/first" Then
                'NGENによるインストール
                Try
                    Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory() & "ngen.exe install " & Chr(34) & GetAppPath() & "\ClearMC.exe" & Chr(34), AppWinStyle.Hide)
                    Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory() & "ngen.exe install " & Chr(34) & GetAppPath() & "\CLMcfg.exe" & Chr(34), AppWinStyle.Hide)
                    Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory() & "ngen.exe install " & Chr(34) & GetAppPath() & "\CLMchk.exe" & Chr(34), AppWinStyle.Hide)
                    Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory() & "ngen.exe install " & Chr(34) & GetAppPath() & "\CLMpopup.exe" & Chr(34), AppWinStyle.Hide)
                    Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory() & "ngen.exe install " & Chr(34) & GetAppPath() & "\CLMview.exe" & Chr(34), AppWinStyle.Hide)

                    Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory() & "ngen.exe install " & Chr(34) & GetAppPath() & "\CLMCom.dll" & Chr(34), AppWinStyle.Hide)
                    Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory() & "ngen.exe install " & Chr(34) & GetAppPath() & "\TKMP.dll" & Chr(34), AppWinStyle.Hide)
                Catch ex As Exception
                End Try
                FirstSW = True
            ElseIf cmd = "/update" Then
                'NGENによるインストール
                Try
                    Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory() & "ngen.exe install " & Chr(34) & GetAppPath() & "\ClearMC.exe" & Chr(34), AppWinStyle.Hide)
                    Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory() & "ngen.exe install " & Chr(34) & GetAppPath() & "\CLMcfg.exe" & Chr(34), AppWinStyle.Hide)
                    Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory() & "ngen.exe install " & Chr(34) & GetAppPath() & "\CLMchk.exe" & Chr(34), AppWinStyle.Hide)
                    Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory() & "ngen.exe install " & Chr(34) & GetAppPath() & "\CLMpopup.exe" & Chr(34), AppWinStyle.Hide)
                    Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory() & "ngen.exe install " & Chr(34) & GetAppPath() & "\CLMview.exe" & Chr(34), AppWinStyle.Hide)

                    Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory() & "ngen.exe install " & Chr(34) & GetAppPath() & "\CLMCom.dll" & Chr(34), AppWinStyle.Hide)
                    Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory() & "ngen.exe install " & Chr(34) & GetAppPath() & "\TKMP.dll" & Chr(34), AppWinStyle.Hide)
                Catch ex As Exception
                End Try
            End If
        Next

        '受信済みファイル格納フォルダの作成
        If System.IO.Directory.Exists(MyApplication.UserAppDataPath & "\ReceivedMailData\") = False Then
            ' Folder under the per-user data path that holds received mail files.
            System.IO.Directory.CreateDirectory(MyApplication.UserAppDataPath & "\ReceivedMailData\")
        End If

        ' The host lookup and server channel registration run off the UI thread, so a slow DNS
        ' lookup does not delay Load. Until the work finishes, wkIP is empty.
        BackgroundWorker1.RunWorkerAsync()

        'ライセンスチェック
        If PubLicenceKey <> "" Then
            ライセンス登録ToolStripMenuItem.Visible = False '１回認証してたら表示しない
            サポートToolStripMenuItem.Visible = True

        Else
            '無認証
            If DateAdd(DateInterval.Day, 30, PubTrialStartDate) < Date.Now Then
                ' The trial ends once the start date plus 30 days is earlier than now. For
                ' example, a start 31 days ago gives start+30 one day in the past. Checks are then
                ' blocked and the about box is shown so the user can reach the licence menu.
                MsgBox("試用期間が終了しました。", MsgBoxStyle.OkOnly, "Clear MailChecker")
                CheckStopFlg = True
                Me.Opacity = 100
                Me.Show()
                Me.WindowState = FormWindowState.Normal
                Me.Activate()
            End If
        End If


        'アニメーションアイコン用のアイコンファイルチェック
        Try
            currentTasktrayIconIndex = 1
            ' Bitmap copies of ImageList1 images 2 and 3. Any failure, such as the image list
            ' holding fewer images, leaves the array Nothing.
            tasktrayIcons = New System.Drawing.Bitmap() { _
                New System.Drawing.Bitmap(ImageList1.Images(2)), _
                New System.Drawing.Bitmap(ImageList1.Images(3))}
        Catch
            tasktrayIcons = Nothing
        End Try

        ' The first check is armed only when the first account has a server configured. The delay
        ' is in seconds, so 15 becomes 15000 ms. With a delay of 0, Timer3 keeps the interval it
        ' already has.
        If pubServer(0) <> "" Then

            If pubCheckDelay > 0 Then
                Timer3.Interval = pubCheckDelay * 1000
                If Timer3.Enabled = False Then
                    Timer3.Start()
                End If
            Else
                If Timer3.Enabled = False Then
                    Timer3.Start()
                End If
            End If

        End If

        ' Runs after the trial check, so a matching stored licence key can clear CheckStopFlg
        ' again.
        OpenCheck()

        If FirstSW = True Then
            ' SettingFormShow stops Timer3 and Timer2. On a first start the delayed check is
            ' therefore dropped, and periodic checking begins when the settings program exits.
            SettingFormShow()
        End If

    End Sub
    ''' <summary>
    ''' Sends one command to the remoting port name of a child process. It registers a client
    ''' channel, sends, and always unregisters in Finally. Errors are swallowed, so a child that is
    ''' not running is skipped without notice.
    ''' </summary>
    Private Sub RemotingSend(ByVal wkPortName As String, ByVal wkSendCommand As String)

        Try

            RemotingClientSet(wkPortName)

            ClearMC_Remoting.RemotingClient.AddData(wkSendCommand)

        Catch ex As Exception

        Finally
            '終了処理
            ClearMC_Remoting.RemotingClient.UnregisterChannel()
        End Try

    End Sub
    ''' <summary>
    ''' Registers a client IPC channel on port 18080 under the given port name, only when wkIP
    ''' parses as an address. Registration errors are ignored.
    ''' </summary>
    Private Sub RemotingClientSet(ByVal wkPortName As String)

        Dim ipAddress As System.Net.IPAddress = Nothing

        System.Net.IPAddress.TryParse(wkIP, ipAddress)
        If Not ipAddress Is Nothing Then
            Dim channelType As ClearMC.ClearMC_Remoting.RemotingChannelType = ClearMC.ClearMC_Remoting.RemotingChannelType.IPC
            Try
                ClearMC_Remoting.RemotingClient.RegisterChannel(channelType, ipAddress, 18080, wkPortName, "Torlalio/ClearMailChecker")
            Catch ex As Exception
            End Try
        End If

    End Sub


    Private Sub OpenCheck()

        Dim wkUID As String

        '起動チェック
        Select Case True
            ' Only a stored licence key is verified. It must equal GetEncryptString applied to
            ' PubUniqueKey. A match clears CheckStopFlg; a mismatch warns and shows the licence
            ' menu again. With no key nothing changes, so the trial result from Load stands.
            Case PubLicenceKey <> ""
                '登録が完了している場合は認証しない
                Licence = True
                wkUID = GetEncryptString(PubUniqueKey)
                If PubLicenceKey = wkUID Then
                    'XMLからの復号化したキーと環境設定キーの一致で実行
                    CheckStopFlg = False
                Else
                    MsgBox("ライセンスキーが一致しません。", MsgBoxStyle.Exclamation, "ライセンスキー不一致")
                    ライセンス登録ToolStripMenuItem.Visible = True
                    サポートToolStripMenuItem.Visible = False
                End If
            Case Else
        End Select

    End Sub
    ''' <summary>
    ''' Called before the support page is opened. A registered key must also pass
    ''' Form5.UniqueIDCheck. The local LicenceSW hides the field of the same name, so the field is
    ''' not touched.
    ''' </summary>
    Private Sub OpenCheck2()

        Dim LicenceSW As Boolean
        '起動チェック

        If PubLicenceKey <> "" AndAlso PubUniqueKey <> "" Then
            ' A failed check only shows a message; CheckStopFlg keeps its current value.
            LicenceSW = Form5.UniqueIDCheck(PubUniqueKey)
            If LicenceSW = False Then
                MsgBox("ライセンス認証で使われたネットワークアダプタが見つかりませんでした。", MsgBoxStyle.Information, "ライセンス認証エラー")
            Else
                CheckStopFlg = False
            End If
        Else
            CheckStopFlg = False
        End If

    End Sub


    Private Sub 設定ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 設定ToolStripMenuItem.Click
        SettingFormShow()
    End Sub

    Private Sub メールチェックToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles メールチェックToolStripMenuItem.Click

        ' A manual check is refused while settings are open or no network adapter reports a
        ' connection.
        If FormOpen = False Then
            If System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable Then
                'ネットワークに接続されている
                AllMailCheck()
            Else
                'ネットワークに接続されていない
                MsgBox("ネットワークに接続されていません。", MsgBoxStyle.OkOnly, "メールチェック")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns an ImageList1 image into a tray icon through GetHicon, then disposes the bitmap and
    ''' destroys the handle. IconState records the requested index before the attempt. If the index
    ''' fails, for example because it is out of range, image 0 is shown instead.
    ''' </summary>
    Public Sub statusIcon(ByVal wkIconNo As Integer)

        Dim aIcon As Icon
        IconState = wkIconNo
        Try
            Dim aBm As New Bitmap(ImageList1.Images(wkIconNo))
            aIcon = Icon.FromHandle(aBm.GetHicon)
            NotifyIcon1.Icon = aIcon
            aBm.Dispose()
            DestroyIcon(aIcon.Handle)
        Catch ex As Exception
            Try
                Dim aBm As New Bitmap(ImageList1.Images(0))
                aIcon = Icon.FromHandle(aBm.GetHicon)
                NotifyIcon1.Icon = aIcon
                aBm.Dispose()
                DestroyIcon(aIcon.Handle)
            Catch
            End Try
        End Try

    End Sub

    Private Sub PopupOpen()

        Shell(GetAppPath() & "\CLMpopup.exe", AppWinStyle.NormalFocus)

    End Sub

    '''<summary>
    '''  全アカウントメールチェック
    '''</summary>
    '''<remarks>
    '''</remarks>
    Public Sub AllMailCheck()

        'トレイアイコンの変更（チェック中）
        statusIcon(1)

        Try

            '起動状態チェック＞チェック中止確認
            If CheckStopFlg = True Then
                ' The check itself runs in CLMchk.exe. Its outcome returns as remoting commands
                ' handled in remotingReceiveTimer_Tick, so this method does not wait for the
                ' process.
                Exit Sub
            End If

            Dim newProcess As New System.Diagnostics.Process
            Dim proInfo As System.Diagnostics.ProcessStartInfo = newProcess.StartInfo
            proInfo.CreateNoWindow = True
            proInfo.UseShellExecute = False
            ' For example, a key K gives the argument "/key=K".
            proInfo.Arguments = "/key=" & pubUID
            proInfo.FileName = GetAppPath() & "\CLMchk.exe"
            'CLMchk.exeの起動
            Call newProcess.Start()

            ' Forces a full collection, with finalizers run between the two passes, after the
            ' child has been started.
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()
            System.GC.Collect()

        Catch

        End Try

    End Sub

    '''<summary>
    '''  個別アカウントメールチェック
    '''</summary>
    '''<param name="wkAccount">メールチェックするアカウント番号(0-4)</param>
    '''<remarks>
    '''</remarks>
    Public Sub AccountMailCheck(ByVal wkAccount As Integer)

        'トレイアイコンの変更（チェック中）
        statusIcon(1)

        Try

            '起動状態チェック＞チェック中止確認
            If CheckStopFlg = True Then
                Exit Sub
            End If


            Dim newProcess As New System.Diagnostics.Process
            Dim proInfo As System.Diagnostics.ProcessStartInfo = newProcess.StartInfo
            proInfo.CreateNoWindow = True
            proInfo.UseShellExecute = False
            ' Adds the account number; account 2 gives "/key=K /A2". The documented range is 0 to
            ' 4.
            proInfo.Arguments = "/key=" & pubUID & " /A" & wkAccount
            proInfo.FileName = GetAppPath() & "\CLMchk.exe"
            'CLMchk.exeの起動
            Call newProcess.Start()

        Catch

        End Try

    End Sub

    Private Function fStrCut(ByVal Mystring As String, ByVal nLen As Integer) As String
        Dim sjisEnc As System.Text.Encoding = _
            System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim wkstring As String
        Dim byteCount As Integer
        Dim sjisBytes As Byte()
        'Shift JIS で表す
        byteCount = sjisEnc.GetByteCount(Mystring)
        If nLen < 1 Or Mystring.Length < 1 Then
            fStrCut = Mystring
        ElseIf byteCount <= nLen Then
            fStrCut = Mystring.PadRight(nLen - (byteCount - Mystring.Length), Chr(&H20))
        Else
            sjisBytes = sjisEnc.GetBytes(Mystring)
            wkstring = sjisEnc.GetString(sjisBytes, 0, nLen)
            If wkstring.EndsWith(vbNullChar) Or wkstring.EndsWith("・") Then
                wkstring = sjisEnc.GetString(sjisBytes, 0, nLen - 1) & " "
            End If
            fStrCut = wkstring
        End If
    End Function

    ''' <summary>
    ''' Timer2 is the periodic check, with an interval of pubInterval seconds. After CheckStopFlg
    ''' stops it, this tick still calls AllMailCheck, which returns early because of the flag.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick

        '起動状態チェック＞チェック中止確認
        If CheckStopFlg = True Then
            Timer2.Stop()
        End If
        If System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable Then
            'ネットワークに接続されている
            AllMailCheck()
        Else
            'ネットワークに接続されていない

        End If
    End Sub

    Private Sub プログラムの更新UToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles プログラムの更新UToolStripMenuItem.Click

        AutoUpdate()

    End Sub
    ''' <summary>
    ''' Only runs while settings are closed. It removes the tray icon and asks the viewer, popup and
    ''' settings processes to close. It then starts ClearMCUpdate.exe and exits. flgClose is set
    ''' first so that FormClosing lets the form close.
    ''' </summary>
    Private Sub AutoUpdate()

        Select Case MsgBox("アップデートしますか？" & vbCr & "※このアップデートでは、データベースの更新および最適化のみ行います。" & vbCr & _
                   "最新バージョンのプログラムはVectorのサイトからダウンロードして上書きインストールしてください。", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "確認")

            Case MsgBoxResult.Yes
                If FormOpen = False Then
                    NotifyIcon1.Visible = False
                    NotifyIcon1.Dispose()
                    'このプロセスを終了する
                    flgClose = True
                    RemotingSend("ClearMailCheckerView", "ClearMViewClose")
                    RemotingSend("ClearMailCheckerPopup", "ClearMPopupClose")
                    RemotingSend("ClearMailCheckerSetting", "ClearMSettingClose")
                    Shell(GetAppPath() & "\ClearMCUpdate.exe", AppWinStyle.NormalFocus)
                    Application.Exit()
                End If
        End Select

    End Sub

    Private Sub 受信メール一覧ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 受信メール一覧ToolStripMenuItem.Click

        ' The received-mail list is a separate process and is not opened while settings are open.
        If FormOpen = False Then
            Try
                Shell(GetAppPath() & "\CLMview.exe", AppWinStyle.NormalFocus)
            Catch
            End Try
        End If
    End Sub

    Private Sub バージョン情報ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles バージョン情報ToolStripMenuItem.Click
        ' Shows the hidden about box.
        Me.Visible = True
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        Me.Activate()
    End Sub

    ''' <summary>
    ''' Closes the child processes and removes the tray icon before exiting. flgClose lets
    ''' FormClosing pass, and End then ends the process at once.
    ''' </summary>
    Private Sub 閉じるToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 閉じるToolStripMenuItem.Click


        '子プロセス終了
        RemotingSend("ClearMailCheckerView", "ClearMViewClose")
        RemotingSend("ClearMailCheckerPopup", "ClearMPopupClose")
        RemotingSend("ClearMailCheckerSetting", "ClearMSettingClose")

        NotifyIcon1.Visible = False
        NotifyIcon1.Dispose()
        'このプロセスを終了する
        flgClose = True
        Application.Exit()
        End
    End Sub

    Private Sub ライセンス登録ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ライセンス登録ToolStripMenuItem.Click
        Form5.Show()
    End Sub

    Private Sub ヘルプHToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ヘルプHToolStripMenuItem.Click
        ' The path is quoted so that spaces survive. The working folder is the program folder, and
        ' 1 shows the viewer normally.
        ShellExecute(0, "Open", Chr(34) & GetAppPath() & "\ClearMC.chm" & Chr(34), Nothing, GetAppPath() & "\", 1)

    End Sub

    ''' <summary>
    ''' The support page opens only when the network is up and the HEAD probe succeeds. OpenCheck2
    ''' runs first, but its result does not block opening the page.
    ''' </summary>
    Private Sub サポートToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles サポートToolStripMenuItem.Click
        If System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable Then 'ネットワークに接続されている
            If IsInternetConnected() = True Then
                OpenCheck2()
                System.Diagnostics.Process.Start("http://homepage.example/")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows the current frame, then flips the index. IconState ends up holding the ImageList index
    ''' just shown: frame 0 is image 2 and frame 1 is image 3. If anything fails, such as
    ''' tasktrayIcons being Nothing, the index is reset and blinking stops.
    ''' </summary>
    Private Sub ChangeAnimatedTasktrayIcon()

        Try
            Dim tasktrayIcon As Icon = Icon.FromHandle(tasktrayIcons(currentTasktrayIconIndex).GetHicon)
            NotifyIcon1.Icon = tasktrayIcon
            DestroyIcon(tasktrayIcon.Handle)

            If currentTasktrayIconIndex = 0 Then
                currentTasktrayIconIndex = 1
                IconState = 2
            Else
                currentTasktrayIconIndex = 0
                IconState = 3
            End If
        Catch
            Try
                currentTasktrayIconIndex = 0
                Timer4.Stop()
            Catch

            End Try
        End Try

    End Sub

    Private Sub Timer4_Tick(sender As Object, e As EventArgs) Handles Timer4.Tick
        ChangeAnimatedTasktrayIcon()
    End Sub

    ''' <summary>
    ''' Sends a HEAD request to a fixed address. Any response without an exception counts as
    ''' connected; error statuses and timeouts throw and give False. The call blocks until one of
    ''' these happens, and Finally always closes the response.
    ''' </summary>
    Public Shared Function IsInternetConnected() As Boolean
        Dim isConnected As Boolean
        Dim targetUrl As String = "http://homepage.example/"
        Dim response As System.Net.HttpWebResponse = Nothing

        Try
            Dim req As System.Net.HttpWebRequest = System.Net.WebRequest.Create(targetUrl)
            req.Method = "HEAD"
            response = req.GetResponse()
            isConnected = True
        Catch
        Finally
            If Not response Is Nothing Then
                response.Close()
            End If
        End Try
        Return (isConnected)

    End Function
    ''' <summary>
    ''' One-shot delay before the viewer opens. It is stopped first so that it fires only once per
    ''' click.
    ''' </summary>
    Private Sub Timer6_Tick(sender As Object, e As EventArgs) Handles Timer6.Tick
        Timer6.Stop()
        Shell(GetAppPath() & "\CLMview.exe", AppWinStyle.NormalFocus)
    End Sub


    Private Sub SettingFormShow()

        ' FormOpen blocks a second settings process. Both check timers stop while CLMcfg.exe runs.
        If FormOpen = False Then

            Try
                Timer3.Stop()
                Timer2.Stop()
            Catch
            End Try


            Dim p As System.Diagnostics.Process = System.Diagnostics.Process.Start(GetAppPath() & "\CLMcfg.exe")
            '終了したことを通知するイベントハンドラを追加する
            ' ExitedイベントをHandleするには、EnableRaisingEventsをTrueにしておく必要がある
            p.EnableRaisingEvents = True
            'イベントがUIスレッドで処理されるように設定
            p.SynchronizingObject = Me
            AddHandler p.Exited, AddressOf p_Exited
            FormOpen = True
        Else

        End If

    End Sub
    ''' <summary>
    ''' Reloads environment data changed by the settings program and restarts the periodic check
    ''' with the new interval; pubInterval 300 gives 300000 ms. FormOpen is cleared even if
    ''' reloading fails. Timer3 is not restarted here.
    ''' </summary>
    Private Sub p_Exited(ByVal sender As Object, ByVal e As EventArgs)

        Try
            KankyoSet()
            Timer2.Interval = pubInterval * 1000
            Timer2.Start()

        Catch

        End Try

        FormOpen = False

    End Sub

#Region "プラグイン受信処理"


    ''' <summary>
    ''' Reads queued commands from the remoting server. The timer is stopped during processing and
    ''' restarted in Finally, including on the early exit when GetData fails, so ticks never
    ''' overlap. Each command is trimmed and compared exactly, case included, so senders must use
    ''' these spellings, such as "MailChecKBadEnd".
    ''' </summary>
    Private Sub remotingReceiveTimer_Tick(sender As Object, e As EventArgs) Handles remotingReceiveTimer.Tick

        Try
            remotingReceiveTimer.Stop()
            Dim wkCommand As Object()
            Dim wkCommandString As String

            'コマンド受信
            Try
                wkCommand = ClearMC_Remoting.RemotingServer.GetData
            Catch ex As Exception
                Exit Sub
            End Try


            'レコードあればデータ更新
            If wkCommand.Length > 0 Then
                Dim st As String = ""
                For Each st In wkCommand
                    wkCommandString = st
                    Select Case Trim(wkCommandString)
                        Case "OpenCheck"
                        ' "MailCheckStartN" checks only account N.
                        Case "MailCheckStart0"
                            AccountMailCheck(0)
                        Case "MailCheckStart1"
                            AccountMailCheck(1)
                        Case "MailCheckStart2"
                            AccountMailCheck(2)
                        Case "MailCheckStart3"
                            AccountMailCheck(3)
                        Case "MailCheckStart4"
                            AccountMailCheck(4)
                        Case "MailCheckAllStart"
                            AllMailCheck()
                        ' With blinking on, the idle icon is restored only when Timer4 is not
                        ' running, so an active new-mail blink stays. Without blinking, only the
                        ' checking icon (IconState 1) is reset, so a new-mail or error icon stays.
                        Case "MailCheckNomail"
                            If pubIconBlink Then
                                If Timer4.Enabled = True Then
                                Else
                                    Timer4.Stop()
                                    currentTasktrayIconIndex = 0
                                    NotifyIcon1.Text = "新着メールはありません"
                                    statusIcon(0)
                                End If
                            Else
                                If IconState <> 1 Then

                                Else
                                    NotifyIcon1.Text = "新着メールはありません"
                                    statusIcon(0)
                                End If

                            End If
                        Case "MailCheckGoodEnd"
                            '終了
                            RemotingSend("ClearMailCheckerPopup", "ClearMPopupReflesh")
                        Case "MailChecKBadEnd"
                            '終了
                            NotifyIcon1.Text = "接続エラー"
                            statusIcon(4)
                        Case "SettingOpen"
                            SettingFormShow()
                        Case "CheckAll"
                            'プラグイン設定変更に伴うメールチェック
                            '新着アイコンの破棄
                            Timer4.Stop()
                            currentTasktrayIconIndex = 0
                            NotifyIcon1.Text = "新着メールはありません"
                            statusIcon(0)
                            Me.Refresh()
                        Case "AboutBoxShow"
                            Me.Show()
                            Me.WindowState = FormWindowState.Normal
                            Me.Activate()


                        Case Else
                            ' A "PoPup" prefix carries the new-mail count. "PoPup3" sets the
                            ' tooltip to the count message, redraws IconState and enables Timer5
                            ' to start the new-mail display. "PoPup0" restores the idle icon. A
                            ' non-numeric suffix only sets a generic message and leaves the
                            ' tooltip as it was.
                            If Trim(wkCommandString).Substring(0, 5) = "PoPup" Then
                                Dim wkNewMailCount As Integer
                                'ポップアップ開始
                                '受信メール数取得
                                Try
                                    wkNewMailCount = CInt(Trim(wkCommandString).Substring(5))
                                Catch ex As Exception
                                    notifymes = "新着メールがあります"
                                    Continue For
                                End Try
                                If wkNewMailCount = 0 Then
                                    notifymes = "新着メールはありません"
                                    statusIcon(0)
                                    Me.Refresh()
                                    Continue For
                                Else
                                    notifymes = wkNewMailCount & "通の新着メールがあります"
                                    NotifyIcon1.Text = notifymes
                                    statusIcon(IconState)
                                    Timer5.Enabled = True

                                End If
                            End If

                    End Select
                Next

            End If


        Finally
            remotingReceiveTimer.Start()
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' First check after startup. The interval becomes 8000, so while the network is down it
    ''' retries every 8 seconds. Once the network is up it stops, checks once and hands over to
    ''' Timer2 at pubInterval seconds; 600 gives 600000 ms.
    ''' </summary>
    Private Sub Timer3_Tick(sender As Object, e As EventArgs) Handles Timer3.Tick

        If CheckStopFlg = True Then
            Timer3.Stop()
        End If

        Timer3.Interval = 8000


        If System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable Then
            'ネットワークに接続されている
            Timer3.Stop()
            AllMailCheck()
            Timer2.Interval = pubInterval * 1000
            Timer2.Start()
        Else
            'ネットワークに接続されていない

        End If
    End Sub

    ''' <summary>
    ''' With the built-in viewer setting (PubViewer 0), a left double-click cancels the viewer
    ''' launch queued by the first click. If the mail program exists (its path is tested with quotes
    ''' removed), 既読 is set to '-1' on every row. The icon is reset, the mail program is started
    ''' with the quoted path as stored, and the viewer is closed.
    ''' </summary>
    Private Sub NotifyIcon1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick

        If FormOpen = False Then

            If PubViewer = 0 Then
                '子プロセス終了
                RemotingSend("ClearMailCheckerPopup", "ClearMPopupClose")

                Try
                    Timer6.Stop()
                Catch
                End Try
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    If File.Exists(Replace(PubMailerPath, Chr(34), "")) Then
                        '既読処理
                        Dim cn As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MyApplication.UserAppDataPath & "\ClearMC.mdb")
                        Dim cm As OleDbCommand = cn.CreateCommand
                        cn.Open()
                        cm.CommandText = "UPDATE T_ReceivedMailList SET T_ReceivedMailList.既読 = '-1'"
                        cm.ExecuteNonQuery()

                        Try
                            NotifyIcon1.Text = "新着メールはありません"
                            Timer4.Stop()
                            currentTasktrayIconIndex = 1


                            statusIcon(0)

                            Me.Refresh()
                        Catch
                        End Try

                        cn.Close()
                        cn = Nothing
                        Process.Start(PubMailerPath)
                        RemotingSend("ClearMailCheckerView", "ClearMViewClose")

                    End If
                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' A left click opens the viewer through Timer6. With PubViewer 0 the 800 ms delay leaves time
    ''' for a double-click to cancel it; otherwise it opens after 1 ms. A running Timer6 is not
    ''' restarted. A middle click starts a full check.
    ''' </summary>
    Private Sub NotifyIcon1_MouseClick(sender As Object, e As MouseEventArgs) Handles NotifyIcon1.MouseClick

        If FormOpen = False Then
            If e.Button = Windows.Forms.MouseButtons.Left Then

                If PubViewer = 0 Then
                    '子プロセス終了
                    RemotingSend("ClearMailCheckerPopup", "ClearMPopupClose")

                    Timer6.Interval = 800
                    If Timer6.Enabled = False Then
                        Timer6.Start()

                    End If
                Else
                    Timer6.Interval = 1
                    If Timer6.Enabled = False Then
                        Timer6.Start()

                    End If
                End If

            ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
                AllMailCheck()
            Else

            End If
        End If
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        ' OK only hides the about box; the program keeps running in the tray.
        Me.Hide()
        Me.WindowState = FormWindowState.Minimized
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()
        System.GC.Collect()
    End Sub


    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' Unless flgClose is set, closing is cancelled and the form is hidden, so the window's
        ' close button never ends the program.
        If flgClose = False Then
            e.Cancel = True
            Me.WindowState = FormWindowState.Minimized
            Me.Hide()
        Else

        End If

    End Sub

    Private Sub Form1_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed

        Try
            ' Timers are disposed first so that no tick runs against a disposed tray icon.
            Timer2.Dispose()
            Timer3.Dispose()
            Timer4.Dispose()
            Timer6.Dispose()
            remotingReceiveTimer.Dispose()

        Catch
        End Try

        NotifyIcon1.Visible = False
        NotifyIcon1.Dispose()

        System.GC.Collect()
    End Sub


    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork


        ' Uses the first address listed for this host. The server channel is registered on it
        ' under the port name "ClearMailCheckerMain" on 18080. A registration failure is ignored,
        ' and then no commands arrive.
        Dim wkHost As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName())
        Dim ipAddr As System.Net.IPAddress
        If 0 < wkHost.AddressList.Length Then
            For Each ipAddr In wkHost.AddressList
                wkIP = ipAddr.ToString
                Exit For
            Next

        End If

        Dim ipAddress As System.Net.IPAddress = Nothing

        System.Net.IPAddress.TryParse(wkIP, ipAddress)
        If Not ipAddress Is Nothing Then
            Dim channelType As ClearMC.ClearMC_Remoting.RemotingChannelType = ClearMC.ClearMC_Remoting.RemotingChannelType.IPC
            Try
                ClearMC_Remoting.RemotingServer.RegisterChannel(channelType, ipAddress, 18080, "ClearMailCheckerMain", "Torlalio/ClearMailChecker")
            Catch ex As Exception
            End Try
        End If

    End Sub

    Private Sub RichTextBox1_LinkClicked(sender As Object, e As LinkClickedEventArgs) Handles RichTextBox1.LinkClicked
        ' Links in the about box open only after the same connectivity probe as the support menu.
        If System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable Then 'ネットワークに接続されている
            If IsInternetConnected() = True Then
                System.Diagnostics.Process.Start(e.LinkText)
            End If
        End If
    End Sub


    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        ' &H11 is WM_QUERYENDSESSION. Setting flgClose lets logoff or shutdown close the form
        ' instead of being cancelled by FormClosing.
        If m.Msg = &H11 Then
            flgClose = True
        End If

        MyBase.WndProc(m)
    End Sub


    ''' <summary>
    ''' One-shot step after a new-mail count arrives. It starts the blinking Timer4 if blinking is
    ''' on, otherwise shows the static new-mail image 3. It always disables itself.
    ''' </summary>
    Private Sub Timer5_Tick(sender As Object, e As EventArgs) Handles Timer5.Tick

        Try
            If pubIconBlink Then
                If Timer4.Enabled Then
                Else
                    Timer4.Start()
                End If
            Else
                statusIcon(3)
            End If
        Catch

        End Try
        Timer5.Enabled = False

    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
    End Sub

End Class
