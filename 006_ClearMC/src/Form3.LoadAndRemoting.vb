' Runs when the mail list window loads. It ends at once if another copy is running, and points the
' database at ClearMC.mdb in the user's app data folder. It then loads the settings and fills the
' mail grid, and builds the account box and five toolbar buttons from the shared per-account
' arrays, slots 0 to 4. Next it takes the host's first resolved address and registers a remoting
' server channel named ClearMailCheckerView. It then opens short-lived client channels to tell the
' ClearMailCheckerMain and ClearMailCheckerPopup endpoints that it has opened. The grid handlers
' open a mail on double-click and mark an unread row as read.
Imports System.Security.Permissions
Imports System.Net
Imports ClearMC.ClearMC_Remoting

Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    Private WithEvents remotingReceiveTimer As System.Windows.Forms.Timer

    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A second process with the same name ends here, before it touches the database or the
        ' channels.
        If Diagnostics.Process.GetProcessesByName(Diagnostics.Process.GetCurrentProcess.ProcessName).Length > 1 Then
            End
        End If
        '設定ファイルの出力
        Dim wkDbFlg As Integer = 0

        Dim builder As New OleDb.OleDbConnectionStringBuilder
        If wkDbFlg = 0 Then
            builder.ConnectionString = My.Settings.ClearMCConnectionString
            ' Only Data Source is replaced; every other key of the stored connection string is
            ' kept.
            builder.Item("Data Source") = MyApplication.UserAppDataPath & "\ClearMC.mdb"
        Else
        End If

        ' The rebuilt string goes back into the settings before the grid is filled below.
        My.Settings.ClearMCConnectionString = builder.ConnectionString
        builder = Nothing

        Call CryptoKeySet()

        '環境設定の読み込み
        Call KankyoSet()

        'メールIDの設定
        For wkAccount As Integer = 0 To 4
            ' A slot with an empty server is treated as unused and is not initialized.
            If pubServer(wkAccount) <> "" Then
                TKMPinitialize(wkAccount)
            End If
        Next
        'メール一覧の更新
        Me.T_ReceivedMailListTableAdapter.Fill(Me.ClearMCDataSet.T_ReceivedMailList, 0)
        ' The counts come from the grid right after the fill; for example, 12 loaded rows with one
        ' selected show 12 and 1.
        StatusStrip1.Items("ToolStripStatusLabel1").Text = "全メール件数:" _
                & Me.DataGridView1.Rows.Count _
                & "         選択メール件数:" _
                & Me.DataGridView1.SelectedRows.Count

        'アカウント設定
        For wkAccount As Integer = 0 To 4

            ' Stopped or unconfigured slots are skipped, so a list position can differ from the
            ' account number. AccountTB maps it back: if slot 0 is stopped and slot 1 is set, item
            ' 0 maps to account 1.
            If pubServer(wkAccount) <> "" And PubCheckStop(wkAccount) = False Then
                cboAccount.Items.Add(pubAccountName(wkAccount))
                AccountTB(cboAccount.Items.Count() - 1) = wkAccount
            End If
        Next
        Try
            ' This throws when no account was added, and the empty Catch leaves the box with
            ' nothing selected.
            cboAccount.SelectedIndex = 0
        Catch
        End Try

        Dim wkAC As Integer
        Dim wkTST As ToolStripButton
        wkAC = 0
        wkTST = tstAccount1
        ' Unlike the combo box, each button is tied to a fixed slot, tstAccount1 to slot 0 through
        ' tstAccount5 to slot 4.
        Call AccoutButtonSet(wkAC, wkTST)
        wkAC = 1
        wkTST = tstAccount2
        Call AccoutButtonSet(wkAC, wkTST)
        wkAC = 2
        wkTST = tstAccount3
        Call AccoutButtonSet(wkAC, wkTST)
        wkAC = 3
        wkTST = tstAccount4
        Call AccoutButtonSet(wkAC, wkTST)
        wkAC = 4
        wkTST = tstAccount5
        Call AccoutButtonSet(wkAC, wkTST)

        ' Mono gives a TextBox a menu of its own until ContextMenu is set; set to Nothing (as it
        ' already is on Windows), the preview shows its ContextMenuStrip2.
        txtPreView.ContextMenu = Nothing
        If PubPreView = True Then
            PubPreView = True
            txtPreView.Visible = True
            TableLayoutPanel1.RowStyles(2) = New RowStyle(SizeType.Percent, 60)
            TableLayoutPanel1.RowStyles(3) = New RowStyle(SizeType.Percent, 40)
            Button2.Text = "▼　プレビュー"
            プレビューウィンドToolStripMenuItem.Checked = True
            Call PreViewShow()
        End If
        If pubFilterWord(CInt(txtAccount.Text)) = True Then
            トレーニングを行うToolStripMenuItem.Enabled = True
        Else
            トレーニングを行うToolStripMenuItem.Enabled = False
        End If


        Dim hostName As String = System.Net.Dns.GetHostName
        Dim iphe As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(hostName)

        ' Only the first address is kept, and it may be IPv4 or IPv6. If the list is empty, wkIp
        ' keeps whatever value it held before.
        If 0 < iphe.AddressList.Length Then
            For Each ipa As System.Net.IPAddress In iphe.AddressList
                wkIp = ipa.ToString()
                Exit For
            Next
        End If

        '取得したIPアドレスの文字列をIPAddressオブジェクトに変換
        Dim localhost As System.Net.IPAddress = Nothing
        System.Net.IPAddress.TryParse(wkIp, localhost)
        ' If wkIp does not parse, no server channel is registered and no message is sent.
        If localhost IsNot Nothing Then
            Dim myChanelType As RemotingChannelType = RemotingChannelType.IPC
            Try
                RemotingServer.RegisterChannel(myChanelType, localhost, 18080, "ClearMailCheckerView", _
                                               "Torlalio/ClearMailChecker")
            Catch ex As Exception
                ' If registering the server channel fails, loading stops here, before the open
                ' check and the popup close message.
                Exit Sub
            End Try
            Call RemotingSendOpenCheck()
            Call RemotingSend("ClearMailCheckerPopup", "ClearMPopupClose")

        End If


    End Sub
    ''' <summary>
    ''' Any exception while connecting to ClearMailCheckerMain or sending OpenCheck is taken to mean
    ''' the main program is absent. The user is warned that this program cannot run alone, and the
    ''' process ends.
    ''' </summary>
    Private Sub RemotingSendOpenCheck()
        Try
            '相手の接続設定をする（クライアントchannelの設定）送信設定
            RemotingClientSet("ClearMailCheckerMain")
            'データ送信
            RemotingClient.AddData("OpenCheck")
        Catch ex As Exception
            MessageBox.Show(Me, "このプログラムは、単独では動作しません。", "",
            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End
        Finally
            'クライアント側チャンネルは破棄する
            RemotingClient.UnregisterChannel()
        End Try
    End Sub
    ''' <summary>
    ''' Sends one command to the named endpoint and ignores any failure, so an absent popup goes
    ''' unnoticed.
    ''' </summary>
    Private Sub RemotingSend(ByVal wkPortName As String, ByVal wkSendCommand As String)
        Try
            '相手の接続設定をする（クライアントchannelの設定）送信設定
            RemotingClientSet(wkPortName)
            'データ送信
            RemotingClient.AddData(wkSendCommand)
        Catch ex As Exception
        Finally
            'クライアント側チャンネルは破棄する
            RemotingClient.UnregisterChannel()
        End Try
    End Sub

    ''' <summary>
    ''' Registration errors are swallowed here, so a failed setup shows up, if at all, only from the
    ''' caller's AddData inside its own Try.
    ''' </summary>
    Private Sub RemotingClientSet(ByVal wkPortName As String)
        'IPアドレス設定
        Dim sv_ip As System.Net.IPAddress = Nothing
        System.Net.IPAddress.TryParse(wkIp, sv_ip)

        If sv_ip IsNot Nothing Then
            Dim myChanelType As RemotingChannelType = RemotingChannelType.IPC
            Try
                RemotingClient.RegisterChannel(myChanelType, sv_ip, 18080, wkPortName, _
                                               "Torlalio/ClearMailChecker")
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Colour codes 0 to 4 pick fixed images, 50 uses the account's popup colour and 99 uses white.
    ''' Any other code leaves the image and back colour unchanged. Visibility follows the same
    ''' server-and-stop rule as the account box.
    ''' </summary>
    Private Sub AccoutButtonSet(ByVal wkAccount As Integer, ByVal wkTst As ToolStripButton)
        wkTst.Text = pubAccountName(wkAccount)
        Select Case pubColor(wkAccount)
            Case 0
                wkTst.Image = My.Resources.blue
            Case 1
                wkTst.Image = My.Resources.red
            Case 2
                wkTst.Image = My.Resources.yellow
            Case 3
                wkTst.Image = My.Resources.green
            Case 4
                wkTst.Image = My.Resources.black
            Case 50
                wkTst.Image = My.Resources.ClearMail
                ' The stored integer is read as ARGB; for example, &HFFFF0000 gives opaque red.
                wkTst.BackColor = System.Drawing.Color.FromArgb(pubPopupColor(wkAccount))
            Case 99
                wkTst.Image = My.Resources.ClearMail
                wkTst.BackColor = System.Drawing.Color.White
        End Select
        If pubServer(wkAccount) = "" Or PubCheckStop(wkAccount) = True Then
            wkTst.Visible = False
        Else
            wkTst.Visible = True
        End If
    End Sub
    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    Private Sub DataGridView1_CellContentDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentDoubleClick
        ' Double-clicking a cell opens the mail through the same handler as the menu item.
        Call trsMailOpen_Click(sender, e)
    End Sub

    Private Sub DataGridView1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DataGridView1.MouseDown
        Try
            ' HitTest converts the mouse position into the row and column under the pointer.
            Dim ht As DataGridView.HitTestInfo = CType(sender, DataGridView).HitTest(e.X, e.Y)

            Select Case ht.Type
                Case DataGridViewHitTestType.Cell
                    ' Only clicks in column index 2 mark a mail read. Cell 0 holds the UID and
                    ' cell 10 holds the read flag, where 0 means unread. Any exception, such as
                    ' from converting a cell value, is swallowed by the empty Catch.
                    If ht.ColumnIndex = 2 Then
                        '既読処理
                        CurrentUID = DataGridView1.Rows(ht.RowIndex).Cells.Item(0).Value
                        CurrentIndex = ht.RowIndex
                        CurrentReadFlg = DataGridView1.Rows(CurrentIndex).Cells.Item(10).Value
                        If CurrentReadFlg = 0 Then
                            Call CheckOn()
                            ' The grid is repainted so the row shows its new read state.
                            DataGridView1.Refresh()
                        End If
                    End If

            End Select
        Catch
        End Try
    End Sub
End Class
