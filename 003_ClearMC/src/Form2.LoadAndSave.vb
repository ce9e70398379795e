' Loads the settings form and writes its edits back to the shared settings. On load, the shared
' pub* values for five accounts (indices 0 to 4) are copied into Memory* working arrays, and the
' global options are pushed into the controls. rdbSettingSave writes the controls into the Memory*
' slot named by txtAccount. Savexml then copies every slot back to pub* and calls KankyoUpdate, so
' pending edits reach pub* only through the OK button. Load also registers a remoting server
' channel and sends "OpenCheck" to the main process, ending the program if that send fails. Sound
' test buttons drive MCI commands on aliasName and share MusicStartSw with BackgroundWorker1.
Option Explicit On

Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.IO
Imports System.Net
Imports System.Threading
Imports System.Threading.Thread

Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a map from control name to control over the whole tree under Container, so controls
    ''' can be found by name string; Form2_Load stores the result for this form.
    ''' </summary>
    Public Shared Function CreateControlCollection(ByVal Container As Control) As Hashtable
        Dim Hash As New Hashtable
        AppendControlCollection(Container, Hash)
        Return Hash
    End Function

    ''' <summary>
    ''' Walks depth-first, so a control's children are added before the control itself.
    ''' </summary>
    Private Shared Sub AppendControlCollection(ByVal Container As Control, ByVal Hash As Hashtable)
        For Each ctl As Control In Container.Controls
            If ctl.Controls.Count > 0 Then
                ' 子コントロールがある場合は再帰処理
                AppendControlCollection(ctl, Hash)
            End If
            ' The indexer assignment replaces an existing entry instead of throwing, so when two
            ' controls share a name, the one visited last wins.
            Hash(ctl.Name) = ctl
        Next
    End Sub

    ''' <summary>
    ''' Only acts while MusicStartSw is -1. Exceptions are swallowed so a failing MCI call cannot
    ''' block closing the form.
    ''' </summary>
    Private Sub Form2_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            '動作中のサウンドを停止する
            If MusicStartSw = -1 Then
                ' Sets MusicStartSw to 1, the same value the other stop paths set before sending
                ' stop and close to the alias.
                MusicStartSw = 1
                Dim ret As Int32
                ret = mciSendString("stop " & aliasName, Nothing, 0, IntPtr.Zero)
                ret = mciSendString("close " & aliasName, Nothing, 0, IntPtr.Zero)
            End If
        Catch
            '処理なし
        End Try
    End Sub

    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Any other running process with this process name counts as an earlier instance, and End
        ' terminates this one immediately.
        If System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName).Length > 1 Then
            'すでに起動していると判断する
            End
        End If

        ' The value is fixed at 0, so only the first branch below ever runs.
        Dim DataSourceType As Integer = 0

        Dim ocsb As Data.OleDb.OleDbConnectionStringBuilder = New Data.OleDb.OleDbConnectionStringBuilder
        If DataSourceType = 0 Then
            ' Starts from the saved connection string and replaces only its Data Source, pointing
            ' it at ClearMC.mdb under the user application-data folder.
            ocsb.ConnectionString = My.Settings.ClearMCConnectionString
            ocsb("Data Source") = MyApplication.UserAppDataPath & "\ClearMC.mdb"
        Else
        End If


        ' Writes the rewritten string back into the settings so later connections use the per-user
        ' database path.
        My.Settings.ClearMCConnectionString = ocsb.ConnectionString


        ocsb = Nothing

        '暗号化セット
        Call CryptoKeySet()

        '環境設定呼び出し
        Call KankyoSet()

        'コントロールのコレクション作成
        MyControls = CreateControlCollection(Me)

        ' Selects account 0 first; rdbSettingSave later converts this text into the Memory* array
        ' index.
        txtAccount.Text = "0"
        ' Edits touch only these Memory* copies, so closing without OK leaves the pub* settings
        ' unchanged.
        For loop1 = 0 To 4
            MemoryAccountName(loop1) = pubAccountName(loop1)
            MemoryServer(loop1) = pubServer(loop1)
            MemoryUser(loop1) = pubUser(loop1)
            MemoryPassword(loop1) = pubPassword(loop1)
            MemoryPort(loop1) = pubPort(loop1)
            MemoryProtocol(loop1) = pubProtocol(loop1)
            MemorySSL(loop1) = pubSSL(loop1)
            MemoryColor(loop1) = pubColor(loop1)
            MemoryCheckStop(loop1) = PubCheckStop(loop1)
            MemorySoundFile(loop1) = pubSoundFile(loop1)
            MemoryPopupColor(loop1) = pubPopupColor(loop1)
            MemorySoundStartPos(loop1) = pubSoundStartPos(loop1)
            MemorySoundEndPos(loop1) = pubSoundEndPos(loop1)
            MemoryFont(loop1) = pubFont(loop1)
            MemorySubjectFontSize(loop1) = pubSubjectFontSize(loop1)
            MemoryBodyFontSize(loop1) = pubBodyFontSize(loop1)
            MemoryFromFontSize(loop1) = pubFromFontSize(loop1)
            MemorySubjectColor(loop1) = pubSubjectColor(loop1)
            MemoryBodyColor(loop1) = pubBodyColor(loop1)
            MemoryFromColor(loop1) = pubFromColor(loop1)
        Next
        '条件設定読み込み
        Try
            ' pubInterval is kept in seconds and shown in minutes, so 600 shows as 10. If the
            ' value falls outside the control's range, the assignment throws and 10 is used
            ' instead.
            numInterval.Value = pubInterval / 60
        Catch
            numInterval.Value = 10
        End Try
        chkAllReceive.Checked = pubAllReceive
        chkTitle.Checked = pubTitle
        txtTitle.Text = pubTitleText
        If pubTitle = True Then
            txtTitle.Enabled = True
        Else
            txtTitle.Enabled = False
        End If
        chkNoSound.Checked = pubNoSound
        txtMailerPath.Text = pubMailerPath
        numKeeping.Value = PubKeeping
        chkAutoDelete.Checked = pubAutoDelete
        ' A pubCheckDelay of -1 means no delay and disables the number box. Any other value checks
        ' chkCheckDelay and shows that number.
        If pubCheckDelay = -1 Then
            numCheckDelay.Enabled = False
        Else
            numCheckDelay.Enabled = True
            chkCheckDelay.Checked = True
            numCheckDelay.Value = pubCheckDelay
        End If
        ' -1 selects the viewer option and any other value selects the mailer; Savexml writes back
        ' only -1 or 0.
        If PubViewer = -1 Then
            rdbViewer.Checked = True
        Else
            rdbMailer.Checked = True
        End If
        chkPreView.Checked = PubPreView
        If pubAutoDelete = True Then
            numKeeping.Enabled = True
        Else
            numKeeping.Enabled = False
        End If
        ' The checkbox holds the inverse of pubPopupLoop, and the wait box is enabled only when
        ' looping is off. Savexml inverts it again on save.
        chkPopupLoop.Checked = IIf(pubPopupLoop = False, True, False)
        numPopUpwait.Value = pubPopupwait
        If pubPopupLoop = False Then
            numPopUpwait.Enabled = True
        Else
            numPopUpwait.Enabled = False
        End If
        ' Zero unchecks the box and any nonzero value checks it; saving writes back 1 or 0.
        If pubPopupList = 0 Then
            chkPopupList.Checked = False
        Else
            chkPopupList.Checked = True
        End If
        For loop1 = 0 To 4
            MemoryPopupFile(loop1) = pubPopupFile(loop1)
        Next
        ' Unknown codes fall back to the first option, the same default Savexml uses when no radio
        ' button is checked.
        Select Case pubPopupAct
            Case 0 : rdbSlide.Checked = True
            Case 1 : rdbBlend.Checked = True
            Case 2 : rdbCenter.Checked = True
            Case Else
                rdbSlide.Checked = True

        End Select
        Select Case pubPopupPosition
            Case 0 : rdbRightBottom.Checked = True
            Case 1 : rdbDispCenter.Checked = True
            Case 2 : rdbCenterBottom.Checked = True
            Case Else
                rdbRightBottom.Checked = True
        End Select
        chkIconblink.Checked = pubIconBlink
        For loop1 = 0 To 4
            MemoryFilter(loop1) = pubFilter(loop1)
            MemoryFilterHalfSizeFont(loop1) = pubFilterHalfSizeFont(loop1)
            MemoryFilterSpoofing(loop1) = pubFilterSpoofing(loop1)
            MemoryFilterEncode(loop1) = pubFilterEncode(loop1)
            MemoryFilterrefusal(loop1) = pubFilterRefusal(loop1)
            MemoryFilterWord(loop1) = PubFilterWord(loop1)
            MemoryFilterIP(loop1) = PubFilterIP(loop1)
            MemoryFilterIP2(loop1) = PubFilterIP2(loop1)
        Next
        chkFilterRegex.Checked = pubFilterRegex
        '条件設定読み込み
        Call rdbSettingload()
        ' These buttons follow their filter checkboxes as they stand once rdbSettingload has been
        ' called.
        If chkFilterEncode.Checked = True Then
            Button13.Enabled = True
        Else
            Button13.Enabled = False
        End If
        If chkFilterIP.Checked = True Then
            Button9.Enabled = True
            Button19.Enabled = True
        Else
            Button9.Enabled = False
            Button19.Enabled = False
        End If
        If chkFilterrefusal.Checked = True Then
            Button7.Enabled = True
        Else
            Button7.Enabled = False
        End If

        chkOpacity.Checked = pubOpacity
        ' Maps the stored code to the combo text; Savexml maps the text back to the strings "0" to
        ' "2", and any unknown value becomes white.
        Select Case pubOpacityColor
            Case 0 : cmbOpacity.Text = "なし"
            Case 1 : cmbOpacity.Text = "白"
            Case 2 : cmbOpacity.Text = "マゼンダ"
            Case Else
                cmbOpacity.Text = "白"
        End Select

        ' The checkbox reflects whether a shortcut exists in the current user's Startup folder; it
        ' is only ever set to checked here.
        If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\ClearMC.lnk") Then
            CheckBox1.Checked = True
        End If

        'Remoting設定
        Dim IpData As IPHostEntry = Dns.GetHostEntry(Dns.GetHostName)
        ' Keeps just the first address in the host's DNS entry, which may be IPv4 or IPv6. wkIP is
        ' reused later by RemotingClientSet.
        If 0 < IpData.AddressList.Length Then
            For Each HostIp As IPAddress In IpData.AddressList
                wkIP = HostIp.ToString
                Exit For
            Next
        End If

        Dim IP As IPAddress = Nothing
        ' If wkIP does not parse, the whole remaining setup is skipped: font lists, language
        ' selection and the OpenCheck send.
        IPAddress.TryParse(wkIP, IP)
        If IP IsNot Nothing Then
            Dim Channel As ClearMC_Remoting.RemotingChannelType = ClearMC_Remoting.RemotingChannelType.IPC
            Try
                ' If server registration throws, Load returns at once, leaving the font and size
                ' lists empty.
                ClearMC_Remoting.RemotingServer.RegisterChannel(Channel, IP, 18080, "ClearMailCheckerSetting", "Torlalio/ClearMailChecker")
            Catch ex As Exception
                Exit Sub
            End Try

            cmbFontSelect.DataSource = FontFamily.Families
            cmbFontSelect.DisplayMember = "Name"

            ' Adds sizes 5 through 20 inclusive, 16 entries per list.
            For loop1 = 5 To 20
                cmbSubjectFontSize.Items.Add(loop1)
                cmbBodyFontSize.Items.Add(loop1)
                cmbFromFontSize.Items.Add(loop1)

            Next
            cboLanguage.SelectedIndex = 0
            Refresh()

            FlgCheckOK = True   '起動直後のHeaderチェックOKに変更
            ' Runs only after the server channel is registered and FlgCheckOK is set.
            Call RemotingSendOpenCheck()
            txtAccountName.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Connects to the "ClearMailCheckerMain" endpoint and sends "OpenCheck". Any exception shows
    ''' the message that the program cannot run alone, then ends the process.
    ''' </summary>
    Private Sub RemotingSendOpenCheck()
        Try
            RemotingClientSet("ClearMailCheckerMain")

            ClearMC_Remoting.RemotingClient.AddData("OpenCheck")
        Catch ex As Exception
            MessageBox.Show(Me, "このプログラムは、単独では動作しません。", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        Finally
            'Remotingを切断する
            ClearMC_Remoting.RemotingClient.UnregisterChannel()
        End Try

    End Sub

    ''' <summary>
    ''' Sends one command to the named endpoint and ignores every failure; the channel is
    ''' unregistered after each send, so every call registers afresh.
    ''' </summary>
    Private Sub RemotingSend(ByVal wkPortName As String, ByVal wkSendCommand As String)
        Try
            RemotingClientSet(wkPortName)
            ClearMC_Remoting.RemotingClient.AddData(wkSendCommand)
        Catch ex As Exception
        Finally
            'Remotingを切断する
            ClearMC_Remoting.RemotingClient.UnregisterChannel()
        End Try

    End Sub

    ''' <summary>
    ''' Registers a client channel toward wkPortName at the address in wkIP. An unparsable address
    ''' or a registration error returns silently.
    ''' </summary>
    Private Sub RemotingClientSet(ByVal wkPortName As String)
        Dim IP As IPAddress = Nothing
        IPAddress.TryParse(wkIP, IP)
        If IP IsNot Nothing Then
            Dim Channel As ClearMC_Remoting.RemotingChannelType = ClearMC_Remoting.RemotingChannelType.IPC
            Try
                ClearMC_Remoting.RemotingClient.RegisterChannel(Channel, IP, 18080, wkPortName, "Torlalio/ClearMailChecker")
            Catch ex As Exception
                Exit Sub
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Copies the current controls into the Memory* slot indexed by txtAccount, so "0" writes slot
    ''' 0. A non-numeric value, or one outside 0 to 4, makes the conversion or array access throw.
    ''' </summary>
    Private Sub rdbSettingSave()
        Dim NumberKey As Integer
        NumberKey = txtAccount.Text
        MemoryAccountName(NumberKey) = txtAccountName.Text
        MemoryServer(NumberKey) = txtServer.Text
        MemoryUser(NumberKey) = txtUser.Text
        MemoryPassword(NumberKey) = txtPassword.Text
        MemoryPort(NumberKey) = txtPort.Text
        ' POP3 maps to 0, APOP to 1, and anything else to 2.
        MemoryProtocol(NumberKey) = IIf(rdbPOP3.Checked = True, 0, IIf(rdbAPOP.Checked = True, 1, 2))
        MemorySSL(NumberKey) = chkSSL.Checked
        ' The fixed colors map to 0 through 4, the custom option to 50, and no selection to 99.
        If rdbBlue.Checked = True Then
            MemoryColor(NumberKey) = 0
        ElseIf rdbRed.Checked = True Then
            MemoryColor(NumberKey) = 1
        ElseIf rdbYellow.Checked = True Then
            MemoryColor(NumberKey) = 2
        ElseIf rdbGreen.Checked = True Then
            MemoryColor(NumberKey) = 3
        ElseIf rdbBlack.Checked = True Then
            MemoryColor(NumberKey) = 4
        ElseIf rdbColor.Checked = True Then
            MemoryColor(NumberKey) = 50
        Else
            MemoryColor(NumberKey) = 99
        End If

        MemoryPopupFile(NumberKey) = txtPopupFile.Text
        ' Stores ColorDialog1's current color as an ARGB integer.
        MemoryPopupColor(NumberKey) = ColorDialog1.Color.ToArgb
        MemoryCheckStop(NumberKey) = chkCheckStop.Checked
        MemoryFont(NumberKey) = cmbFontSelect.Text
        MemorySubjectFontSize(NumberKey) = cmbSubjectFontSize.Text
        MemoryBodyFontSize(NumberKey) = cmbBodyFontSize.Text
        MemoryFromFontSize(NumberKey) = cmbFromFontSize.Text
        MemorySubjectColor(NumberKey) = txtSubjectColor.Text
        MemoryBodyColor(NumberKey) = txtBodyColor.Text
        MemoryFromColor(NumberKey) = txtFromColor.Text
        'Filter status
        If rdbFilterOff.Checked = True Then
            ' Off gives 0. rdbFilterOn2 gives 2 with chkFilterOn2 checked and 1 otherwise. With
            ' neither radio checked, the slot keeps its previous value.
            MemoryFilter(NumberKey) = 0
        ElseIf rdbFilterOn2.Checked = True Then
            If chkFilterOn2.Checked = True Then
                MemoryFilter(NumberKey) = 2
            Else
                MemoryFilter(NumberKey) = 1
            End If
        End If
        MemoryFilterHalfSizeFont(NumberKey) = chkFilterHalfSizeFont.Checked
        MemoryFilterEncode(NumberKey) = chkFilterEncode.Checked
        MemoryFilterSpoofing(NumberKey) = chkFilterSpoofing.Checked
        MemoryFilterrefusal(NumberKey) = chkFilterrefusal.Checked
        MemoryFilterWord(NumberKey) = chkFilterWord.Checked
        MemoryFilterIP(NumberKey) = chkFilterIP.Checked
        MemoryFilterIP2(NumberKey) = chkFilterIP2.Checked
        MemorySoundFile(NumberKey) = txtSoundFile.Text
        MemorySoundStartPos(NumberKey) = txtSoundStartPos.Text
        MemorySoundEndPos(NumberKey) = txtSoundEndPos.Text

        ' Stops any running test playback: MusicStartSw is set to 1, the worker is cancelled, and
        ' a 100 ms pause gives it time to react.
        If BackgroundWorker1.IsBusy Then
            MusicStartSw = 1
            '取り消し
            BackgroundWorker1.CancelAsync()
            System.Threading.Thread.Sleep(100)
        End If
    End Sub

    Private Sub rdbSettingload()
        SettingLoad.Start()
    End Sub

    ''' <summary>
    ''' Saves first, so the settings are written before the form closes.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Savexml()
        Close()
    End Sub

    Private Sub Savexml()
        ' Must come first, or edits on the account page being shown would be missing from the copy
        ' below.
        Call rdbSettingSave()

        '環境設定書き込み
        Dim loop2 As Integer
        ' Copies every slot, including accounts that were never opened.
        For loop1 = 0 To 4
            pubAccountName(loop1) = MemoryAccountName(loop1)
            pubServer(loop1) = MemoryServer(loop1)
            pubUser(loop1) = MemoryUser(loop1)
            pubPassword(loop1) = MemoryPassword(loop1)
            Try
                ' MemoryPort holds the text typed in txtPort. If conversion fails, port 110 is
                ' stored, so "abc" becomes 110 while "995" stays 995.
                pubPort(loop1) = MemoryPort(loop1)
            Catch
                pubPort(loop1) = 110
            End Try
            pubProtocol(loop1) = MemoryProtocol(loop1)
            pubSSL(loop1) = MemorySSL(loop1)
            pubColor(loop1) = MemoryColor(loop1)
            PubCheckStop(loop1) = MemoryCheckStop(loop1)
            pubSoundFile(loop1) = MemorySoundFile(loop1)
            pubSoundStartPos(loop1) = MemorySoundStartPos(loop1)
            pubSoundEndPos(loop1) = MemorySoundEndPos(loop1)
            pubPopupColor(loop1) = MemoryPopupColor(loop1)
        Next loop1

        ' Converts minutes back to seconds, so 10 becomes 600, the inverse of the load step.
        pubInterval = numInterval.Value * 60


        For loop2 = 0 To 4
            pubFilter(loop2) = MemoryFilter(loop2)
            pubFilterHalfSizeFont(loop2) = MemoryFilterHalfSizeFont(loop2)
            pubFilterSpoofing(loop2) = MemoryFilterSpoofing(loop2)
            pubFilterEncode(loop2) = MemoryFilterEncode(loop2)
            pubFilterRefusal(loop2) = MemoryFilterrefusal(loop2)
            PubFilterWord(loop2) = MemoryFilterWord(loop2)
            PubFilterIP(loop2) = MemoryFilterIP(loop2)
            PubFilterIP2(loop2) = MemoryFilterIP2(loop2)
            pubFont(loop2) = MemoryFont(loop2)
            pubSubjectFontSize(loop2) = MemorySubjectFontSize(loop2)
            pubBodyFontSize(loop2) = MemoryBodyFontSize(loop2)
            pubFromFontSize(loop2) = MemoryFromFontSize(loop2)
            pubSubjectColor(loop2) = MemorySubjectColor(loop2)
            pubBodyColor(loop2) = MemoryBodyColor(loop2)
            pubFromColor(loop2) = MemoryFromColor(loop2)
            pubPopupFile(loop2) = MemoryPopupFile(loop2)
        Next loop2
        pubFilterRegex = chkFilterRegex.Checked
        pubAllReceive = chkAllReceive.Checked
        pubTitle = chkTitle.Checked
        pubTitleText = txtTitle.Text
        pubNoSound = chkNoSound.Checked
        pubMailerPath = txtMailerPath.Text
        pubAutoDelete = chkAutoDelete.Checked
        PubKeeping = numKeeping.Value
        pubAutoDelete = chkAutoDelete.Checked
        ' An unchecked box stores the -1 sentinel that Form2_Load treats as no delay.
        If chkCheckDelay.Checked = True Then
            pubCheckDelay = numCheckDelay.Value
        Else
            pubCheckDelay = -1
        End If
        PubViewer = IIf(rdbViewer.Checked, -1, 0)
        PubPreView = chkPreView.Checked
        ' Stores the inverse of the checkbox, matching how Form2_Load reads it.
        pubPopupLoop = IIf(chkPopupLoop.Checked = True, False, True)
        pubPopupwait = numPopUpwait.Value
        pubPopupList = IIf(chkPopupList.Checked = True, 1, 0)
        If rdbSlide.Checked = True Then
            pubPopupAct = 0
        ElseIf rdbBlend.Checked = True Then
            pubPopupAct = 1
        ElseIf rdbCenter.Checked = True Then
            pubPopupAct = 2
        Else
            pubPopupAct = 0
        End If
        If rdbRightBottom.Checked = True Then
            pubPopupPosition = 0
        ElseIf rdbDispCenter.Checked = True Then
            pubPopupPosition = 1
        ElseIf rdbCenterBottom.Checked = True Then
            pubPopupPosition = 2
        Else
            pubPopupPosition = 0
        End If
        pubIconBlink = chkIconblink.Checked
        pubOpacity = chkOpacity.Checked
        ' Unrecognized combo text saves as "1", the same white default used on load.
        Select Case cmbOpacity.Text
            Case "なし" : pubOpacityColor = "0"
            Case "白" : pubOpacityColor = "1"
            Case "マゼンダ" : pubOpacityColor = "2"
            Case Else
                pubOpacityColor = "1"
        End Select

        '環境設定書き込み
        Call KankyoUpdate()

    End Sub

    ''' <summary>
    ''' Closes without Savexml, so Memory* edits are discarded and pub* stays as it was.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Close()
    End Sub

    ''' <summary>
    ''' サウンドファイルテスト再生
    ''' </summary>
    Private Sub btnSoundPlay_Click(sender As Object, e As EventArgs) Handles btnSoundPlay.Click
        Try

            Dim wkWavFile As String = txtSoundFile.Text


            Dim ret As Int32
            ' A running ranged playback is cancelled first so it does not send commands to the
            ' alias while it is reopened.
            If BackgroundWorker1.IsBusy Then
                MusicStartSw = 1
                '取り消し
                BackgroundWorker1.CancelAsync()
                System.Threading.Thread.Sleep(100)
            End If

            ' Stops and closes the alias before opening the new file under the same name. The path
            ' is quoted so spaces survive, and a nonzero MCI return ends the test silently.
            ret = mciSendString("stop " & aliasName, Nothing, 0, IntPtr.Zero)

            ret = mciSendString("close " & aliasName, Nothing, 0, IntPtr.Zero)
            ret = mciSendString("open """ & wkWavFile & """ alias " & aliasName, Nothing, 0, IntPtr.Zero)
            If ret <> 0 Then Exit Sub

            ' If either position box is empty, the file plays from the start. Otherwise
            ' MusicStartSw is cleared to 0 and playback is handed to BackgroundWorker1.
            If txtSoundStartPos.Text = "" Or txtSoundEndPos.Text = "" Then
                ret = mciSendString("play " & aliasName, Nothing, 0, IntPtr.Zero)
            Else
                MusicStartSw = 0
                BackgroundWorker1.RunWorkerAsync()
            End If

        Catch
            ' Any exception in the test, such as the worker being busy, ends in this single
            ' failure message.
            MsgBox("サウンドファイルの再生に失敗しました", MsgBoxStyle.OkOnly, "Clear MailChecker")
        End Try
    End Sub

    ''' <summary>
    ''' サウンドファイルテスト再生停止処理
    ''' </summary>
    Private Sub btnSoundStop_Click(sender As Object, e As EventArgs) Handles btnSoundStop.Click
        ' Setting MusicStartSw to 1 before stop and close mirrors the other stop paths, so a
        ' ranged playback also sees the stop state.
        Dim ret As Int32
        MusicStartSw = 1
        ret = mciSendString("stop " & aliasName, Nothing, 0, IntPtr.Zero)
        ret = mciSendString("close " & aliasName, Nothing, 0, IntPtr.Zero)
    End Sub

End Class
