#Region "Imports"

Imports System.Net
Imports System.Net.Dns
Imports System.Net.Sockets
Imports TKMP.Net
Imports System.IO

#End Region

Partial Public Class Form2
    Inherits System.Windows.Forms.Form

#Region "メンバー変数"

#End Region

#Region "コントロール"

#End Region

#Region "接続テスト"

    ''' <summary>
    ''' The test uses the values currently typed on the form, not a stored account. It resolves the
    ''' server name to an IPv4 address, builds the logon and client for the checked protocol, and
    ''' tries one connection. On success it closes at once and reports it; on failure it shows the
    ''' send/receive log gathered by the event handlers.
    ''' </summary>
    Private Sub ConnectionTest(ByVal Account As Integer) 'アカウントテスト
        Dim host As IPHostEntry
        Dim server As String = txtServer.Text
        Dim serverIPV4 As IPAddress = Nothing
        ' The text is converted implicitly, so an empty or non-numeric port throws
        ' InvalidCastException before any connection is tried.
        Dim port As Integer = txtPort.Text
        Dim user As String = txtUser.Text
        Dim pass As String = txtPassword.Text
        Dim logon As IPopLogon
        Dim IMAPlogon As BasicImapLogon
        Dim client As PopClient
        Dim IMAPclient As ImapClient

        ' The log is cleared so that a failure dialog shows only this attempt's exchange.
        strServerResponse = ""

        ' This is a DNS lookup, and an unknown host name throws SocketException out of this
        ' method.
        host = GetHostEntry(server)

        ' The loop keeps the last IPv4 address in the list. If the host has only IPv6 addresses,
        ' serverIPV4 stays Nothing and is passed to the client as it is.
        For Each ip As IPAddress In host.AddressList
            If ip.AddressFamily = AddressFamily.InterNetwork Then
                serverIPV4 = ip
            End If
        Next

        If rdbAPOP.Checked Then '' APOPの場合

            MsgBox(port)
            logon = New APopLogon(user, pass)
            ' The four branches differ only in the logon and client types. APOP uses APopLogon,
            ' POP3 and the fallback with no radio checked use BasicPopLogon, and IMAP uses
            ' BasicImapLogon with ImapClient.
            client = New PopClient(logon, serverIPV4, port)

            ' これらのイベント ハンドラは省略可能です
            ' POP サーバーから、またはサーバーに送受信されるデータを表示できます
            AddHandler client.MessageSend, AddressOf pop_MessageSend
            ' Both handlers append to strServerResponse, which is what the failure dialog shows.
            AddHandler client.MessageReceive, AddressOf pop_MessageReceive
            ' SSL または TLS が有効な場合、サーバーの証明書は
            ' CertificateValidation イベントで検証の結果どおりに扱われます
            If chkSSL.Checked Then
                ' The protocol must be set before Connect, because it applies only to the
                ' connection that is opened afterwards.
                client.AuthenticationProtocol = AuthenticationProtocols.SSL

                AddHandler client.CertificateValidation, AddressOf pop_CertificateValidation
            End If

            ' connect
            If Not client.Connect() Then
                MsgBox("接続失敗", MsgBoxStyle.Exclamation, "")
                MsgBox(strServerResponse)
                Exit Sub
            Else

                ' The session is closed as soon as it opens; nothing is fetched from the server.
                client.Close()

                MsgBox("接続成功", MsgBoxStyle.OkOnly, "接続テスト")

            End If

        ElseIf rdbPOP3.Checked Then
            ' Same sequence as the APOP branch, with a plain user/password logon.
            logon = New BasicPopLogon(user, pass)
            client = New PopClient(logon, serverIPV4, port)

            ' これらのイベント ハンドラは省略可能です
            ' POP サーバーから、またはサーバーに送受信されるデータを表示できます
            AddHandler client.MessageSend, AddressOf pop_MessageSend
            AddHandler client.MessageReceive, AddressOf pop_MessageReceive
            ' SSL または TLS が有効な場合、サーバーの証明書は
            ' CertificateValidation イベントで検証の結果どおりに扱われます
            If chkSSL.Checked Then
                client.AuthenticationProtocol = AuthenticationProtocols.SSL

                AddHandler client.CertificateValidation, AddressOf pop_CertificateValidation
            End If

            ' connect
            If Not client.Connect() Then
                MsgBox("接続失敗", MsgBoxStyle.Exclamation, "")
                MsgBox(strServerResponse)
                Exit Sub
            Else

                client.Close()

                MsgBox("接続成功", MsgBoxStyle.OkOnly, "接続テスト")

            End If

        ElseIf rdbIMAP.Checked Then
            ' The IMAP client reuses the POP log and certificate handlers, since they take the
            ' same argument types.
            IMAPlogon = New BasicImapLogon(user, pass)
            IMAPclient = New ImapClient(IMAPlogon, serverIPV4, port)

            ' これらのイベント ハンドラは省略可能です
            ' IMAP サーバーから、またはサーバーに送受信されるデータを表示できます
            AddHandler IMAPclient.MessageSend, AddressOf pop_MessageSend
            AddHandler IMAPclient.MessageReceive, AddressOf pop_MessageReceive
            ' SSL または TLS が有効な場合、サーバーの証明書は
            ' CertificateValidation イベントで検証の結果どおりに扱われます
            If chkSSL.Checked Then
                IMAPclient.AuthenticationProtocol = AuthenticationProtocols.SSL

                AddHandler IMAPclient.CertificateValidation, AddressOf pop_CertificateValidation
            End If

            ' connect
            If Not IMAPclient.Connect() Then
                MsgBox("接続失敗", MsgBoxStyle.Exclamation, "")
                MsgBox(strServerResponse)
                Exit Sub
            Else

                IMAPclient.Close()

                MsgBox("接続成功", MsgBoxStyle.OkOnly, "接続テスト")

            End If
        Else
            ' With no protocol radio checked, the test falls back to plain POP3.
            logon = New BasicPopLogon(user, pass)
            client = New PopClient(logon, serverIPV4, port)

            ' これらのイベント ハンドラは省略可能です
            ' POP サーバーから、またはサーバーに送受信されるデータを表示できます
            AddHandler client.MessageSend, AddressOf pop_MessageSend
            AddHandler client.MessageReceive, AddressOf pop_MessageReceive
            ' SSL または TLS が有効な場合、サーバーの証明書は
            ' CertificateValidation イベントで検証の結果どおりに扱われます
            If chkSSL.Checked Then
                client.AuthenticationProtocol = AuthenticationProtocols.SSL

                AddHandler client.CertificateValidation, AddressOf pop_CertificateValidation
            End If

            ' connect
            If Not client.Connect() Then
                MsgBox("接続失敗", MsgBoxStyle.Exclamation, "")
                MsgBox(strServerResponse)
                Exit Sub
            Else

                client.Close()

                MsgBox("接続成功", MsgBoxStyle.OkOnly, "接続テスト")

            End If
        End If
    End Sub

    Private Sub pop_MessageSend(ByVal sender As Object, ByVal e As MessageArgs)
        Debug.WriteLine(">" & e.Message)
        ' Lines the client sends are marked with ">" and each entry ends with vbCr, so the failure
        ' dialog shows one line per message.
        strServerResponse &= ">" & e.Message & vbCr
        ' クライアントからサーバーへのデータを記録
    End Sub

    Private Sub pop_MessageReceive(ByVal sender As Object, ByVal e As MessageArgs)
        Debug.WriteLine(e.Message)
        ' Server lines have no prefix, which tells them apart from the ">" lines the client sent.
        strServerResponse &= e.Message & vbCr
        ' サーバーからクライアントへのデータを記録
    End Sub

    Private Sub pop_CertificateValidation(ByVal sender As Object, ByVal e As CertificateValidationArgs)
        ' 証明書の検証で誤りがあれば (e.Cancel = True) 接続を拒否します。
    End Sub

#End Region

    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        ' Each tree node's Tag holds the key of its panel in MyControls. All panels are hidden
        ' first, so only the selected one remains visible.
        Dim myPanel As Panel = MyControls.Item(TreeView1.SelectedNode.Tag)
        PanelOff()
        myPanel.Visible = True
        ' pnlKankyo and pnllanguage are placed at rdoAccount1's position and brought to the front.
        ' Every other panel goes to pnlAccount's position, and pnlCheck also starts timPopup.
        If TreeView1.SelectedNode.Tag = "pnlKankyo" Or TreeView1.SelectedNode.Tag = "pnllanguage" Then
            myPanel.Top = rdoAccount1.Top
            myPanel.Left = rdoAccount1.Left
            myPanel.BringToFront()
        Else
            If TreeView1.SelectedNode.Tag = "pnlCheck" Then
                myPanel.Top = pnlAccount.Top
                myPanel.Left = pnlAccount.Left
                timPopup.Start()
            Else
                myPanel.Top = pnlAccount.Top
                myPanel.Left = pnlAccount.Left
            End If

        End If
    End Sub

    ''' <summary>
    ''' The ten panels hidden here do not include pnlList3; only Button16 hides that one.
    ''' </summary>
    Private Sub PanelOff()
        pnlAccount.Visible = False
        pnlCheck.Visible = False
        pnlFilter.Visible = False
        pnlKankyo.Visible = False
        pnlList.Visible = False
        pnlList2.Visible = False
        pnlList4.Visible = False
        pnlSound.Visible = False
        pnlFilterWord.Visible = False
        pnllanguage.Visible = False
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        pnlList.Visible = False
    End Sub

    Private Sub Button8_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Dim lngCount As Integer
        ' The list is cleared first so that reopening the panel does not repeat the words.
        ListBox1.Items.Clear()
        pnlList.Top = rdoAccount1.Top
        pnlList.Left = rdoAccount1.Left
        pnlList.Visible = True
        GroupBox3.Text = "禁止ワード"
        ' GroupBox3's caption and Tag record which word list pnlList is currently showing; "3" is
        ' the refusal word list.
        GroupBox3.Tag = "3"
        lblMessage.Text = "件名に登録されたワードを含む電子メールは、迷惑メールとして処理されます"
        ' Refresh paints the panel before the database read starts.
        Me.Refresh()

        T_RefusalWordTableAdapter.Fill(Me.ClearMCDataSet.T_RefusalWord)
        For lngCount = 0 To ClearMCDataSet.T_RefusalWord.Rows.Count - 1
            ' Only the first column of each row, the word itself, is added to the list box.
            ListBox1.Items.Add(ClearMCDataSet.T_RefusalWord.Rows(lngCount).Item(0))
        Next

        chkFilterRegex.Visible = True
    End Sub

#Region "環境設定"

    Private Sub chkAllReceive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllReceive.CheckedChanged
        ' Unchecking asks for confirmation. Yes also turns off chkFilterWord; No re-checks the
        ' box. Re-checking raises this handler again, but with Checked True it does nothing.
        If chkAllReceive.Checked = False Then
            If MsgBox("○単語学習機能が無効になります。" + vbCr + "○プレビューの速度が低下します。" + vbCr + "○件名、アドレスが文字化けする場合があります。" + vbCr + vbCr + "無効にしてよろしいですか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "確認") = MsgBoxResult.Yes Then
                chkFilterWord.Checked = False
            Else
                chkAllReceive.Checked = True
            End If
        End If
    End Sub

    Private Sub btnMailerSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMailerSelect.Click
        ' With an empty path the dialog starts at C:\; otherwise it starts in the folder of the
        ' current path.
        If txtMailerPath.Text = "" Then
            OpenFileDialog2.InitialDirectory = "C:\"
        Else
            OpenFileDialog2.InitialDirectory = System.IO.Path.GetDirectoryName(txtMailerPath.Text)
        End If
        OpenFileDialog2.FileName = txtMailerPath.Text
        OpenFileDialog2.ShowDialog()
        ' FileName is preset to the current path, so Cancel leaves the text unchanged. Quotes are
        ' stripped from the chosen name.
        txtMailerPath.Text = OpenFileDialog2.FileName.Replace("""", "")
    End Sub

    Private Sub btnSavedMailDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSavedMailDelete.Click
        Dim strFileName As String
        Dim strFilenameArray() As String
        Dim lngCount As Integer

        If MsgBox("保存しているメールを削除しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "確認") = MsgBoxResult.Yes Then
            ' Every .txt file under ReceivedMailData is deleted, subfolders included. A missing
            ' folder makes GetFiles throw before any file is deleted.
            strFilenameArray = Directory.GetFiles(MyApplication.UserAppDataPath & "\ReceivedMailData\", "*.txt", SearchOption.AllDirectories)
            ' With no files, UBound is -1, so the loop does not run and the success message still
            ' appears.
            For lngCount = 0 To UBound(strFilenameArray)
                strFileName = strFilenameArray(lngCount)
                Try
                    Kill(strFileName)
                Catch exx As Exception
                    MsgBox(exx.Message, MsgBoxStyle.Exclamation, "保存メール削除")
                    ' The first file that cannot be deleted stops the whole run. Files deleted
                    ' before it stay deleted, and the files after it are kept.
                    Exit Sub
                End Try
            Next
            MsgBox("保存しているメールを削除しました。", MsgBoxStyle.OkOnly, "保存メール削除")
        End If

    End Sub

#End Region

#Region "送信設定"
    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter

    End Sub

#End Region

#Region "フィルタリング設定"
#Region "IP"

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        pnlList2.Visible = False
        ' Hiding the panel saves the country table's changes. The adapter finds each row by its
        ' first column, 国コード.
        T_CountryTableAdapter.Update(ClearMCDataSet.T_Country)
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        ' Filling first discards any unsaved grid edits, so the panel always opens on the stored
        ' values.
        T_CountryTableAdapter.Fill(ClearMCDataSet.T_Country)
        pnlList2.Top = rdoAccount1.Top
        pnlList2.Left = rdoAccount1.Left
        pnlList2.Visible = True
        Me.Refresh()
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        ' Both EndEdit calls commit a cell still being edited before the loop overwrites the
        ' column. The second call needs a current row.
        DataGridView1.EndEdit()
        CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).EndEdit()
        For lngCount As Integer = 0 To DataGridView1.RowCount - 1
            ' Grid column 0 is the check column; setting it to False unchecks every country.
            DataGridView1.Item(0, lngCount).Value = False
        Next
    End Sub

    Private Sub Button10_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        DataGridView1.EndEdit()
        CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).EndEdit()
        For lngCount As Integer = 0 To DataGridView1.RowCount - 1
            ' Grid column 1 holds the country code. Every country except "JP" is checked, so a row
            ' with code US becomes True and the JP row becomes False.
            If DataGridView1.Item(1, lngCount).Value = "JP" Then
                DataGridView1.Item(0, lngCount).Value = False
            Else
                DataGridView1.Item(0, lngCount).Value = True
            End If
        Next
    End Sub

    Private Sub chkFilterIP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilterIP.CheckedChanged
        If chkFilterIP.Checked = True Then
            ' The country-list buttons are usable only while the IP filter is on.
            Button9.Enabled = True
            Button19.Enabled = True
        Else
            Button9.Enabled = False
            Button19.Enabled = False
        End If
    End Sub
#End Region
#Region "エンコード"

    Private Sub chkFilterrefusal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilterrefusal.CheckedChanged
        If chkFilterrefusal.Checked = True Then
            ' Button7 follows the refusal filter checkbox in the same way.
            Button7.Enabled = True
        Else
            Button7.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The encoding rows are loaded into a two-level tree. Consecutive rows with the same 管理番号 form
    ''' one parent node, named after 言語 or "その他" when 言語 is null. Each child reads "表示名 / エンコード" and
    ''' is checked from フィルタ. The table needs at least one row, because row 0 is read before the
    ''' loop.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        Dim IntEncodeTemp As Integer = 0
        Dim StrZennou As String = ""
        Dim strZennou2 As String = ""
        Dim ChkSet As Boolean
        Dim NeedCheck As Integer = 0
        Dim ChkNoFlg As Boolean = False
        Dim ChkYesFlg As Boolean = False

        T_EncodeTableAdapter.Fill(ClearMCDataSet.T_Encode)
        ' The flag stops trvEncode_AfterCheck from cascading while the tree is built from stored
        ' values.
        trvNoCheckFlg = True
        trvEncode.Nodes.Clear()
        IntEncodeTemp = TEncodeBindingSource.Item(0).Item(0) '管理番号取得
        StrZennou = IIf(IsDBNull(TEncodeBindingSource.Item(0).Item(2)), "その他", TEncodeBindingSource.Item(0).Item(2))
        trvEncode.Nodes.Add(StrZennou)  '親ノード
        strZennou2 = TEncodeBindingSource.Item(0).Item(3) & " / " & TEncodeBindingSource.Item(0).Item(1)
        trvEncode.Nodes(NeedCheck).Nodes.Add(strZennou2)
        If Not IsDBNull(TEncodeBindingSource.Item(0).Item(4)) Then
            ' A null フィルタ leaves ChkSet False. The loop below gets the same result with AndAlso.
            ChkSet = TEncodeBindingSource.Item(0).Item(4)
        End If
        trvEncode.Nodes(NeedCheck).Nodes(trvEncode.Nodes(NeedCheck).Nodes.Count - 1).Checked = ChkSet
        ' A child's Tag is its row's position in TEncodeBindingSource. Button16 uses it to write
        ' the check back to that row, so the first row gets 0.
        trvEncode.Nodes(NeedCheck).Nodes(trvEncode.Nodes(NeedCheck).Nodes.Count - 1).Tag = 0
        If ChkSet = False Then
            ChkNoFlg = True
        End If
        If ChkSet = True Then
            ChkYesFlg = True
        End If
        For lngCount As Integer = 1 To TEncodeBindingSource.Count - 1
            ' A change in 管理番号 closes the current group. Its parent is colored, the flags are
            ' reset and a new parent is started. Without the adapter's ORDER BY 管理番号, one group
            ' could be split into several parents.
            If IntEncodeTemp <> TEncodeBindingSource.Item(lngCount).Item(0) Then

                ' Children [True, False] give a LightYellow parent that stays unchecked. Children
                ' [True, True] give a checked, LightPink parent, which replaces the yellow.
                ' Children [False, False] leave the parent unchecked and uncolored.
                If ChkYesFlg = True Then
                    trvEncode.Nodes(NeedCheck).BackColor = Color.LightYellow
                End If
                If ChkNoFlg = False Then
                    trvEncode.Nodes(NeedCheck).Checked = True
                    trvEncode.Nodes(NeedCheck).BackColor = Color.LightPink
                End If
                ChkNoFlg = False
                ChkYesFlg = False
                NeedCheck += 1
                IntEncodeTemp = TEncodeBindingSource.Item(lngCount).Item(0)
                StrZennou = IIf(IsDBNull(TEncodeBindingSource.Item(lngCount).Item(2)), "その他", TEncodeBindingSource.Item(lngCount).Item(2))
                trvEncode.Nodes.Add(StrZennou)
                strZennou2 = TEncodeBindingSource.Item(lngCount).Item(3) & " / " & TEncodeBindingSource.Item(lngCount).Item(1)
                trvEncode.Nodes(NeedCheck).Nodes.Add(strZennou2)
                ChkSet = Not IsDBNull(TEncodeBindingSource.Item(lngCount).Item(4)) AndAlso TEncodeBindingSource.Item(lngCount).Item(4)
                trvEncode.Nodes(NeedCheck).Nodes(trvEncode.Nodes(NeedCheck).Nodes.Count - 1).Checked = ChkSet
                trvEncode.Nodes(NeedCheck).Nodes(trvEncode.Nodes(NeedCheck).Nodes.Count - 1).Tag = lngCount
                If ChkSet = False Then
                    ChkNoFlg = True
                End If
                If ChkSet = True Then
                    ChkYesFlg = True
                End If


            Else
                strZennou2 = TEncodeBindingSource.Item(lngCount).Item(3) & " / " & TEncodeBindingSource.Item(lngCount).Item(1)
                trvEncode.Nodes(NeedCheck).Nodes.Add(strZennou2)
                ChkSet = Not IsDBNull(TEncodeBindingSource.Item(lngCount).Item(4)) AndAlso TEncodeBindingSource.Item(lngCount).Item(4)
                trvEncode.Nodes(NeedCheck).Nodes(trvEncode.Nodes(NeedCheck).Nodes.Count - 1).Checked = ChkSet
                trvEncode.Nodes(NeedCheck).Nodes(trvEncode.Nodes(NeedCheck).Nodes.Count - 1).Tag = lngCount
                If ChkSet = False Then
                    ChkNoFlg = True
                End If
                If ChkSet = True Then
                    ChkYesFlg = True
                End If
            End If
        Next
        ' No later row closes the last group, so it is colored here after the loop.
        If ChkYesFlg = True Then
            trvEncode.Nodes(NeedCheck).BackColor = Color.LightYellow
        End If
        If ChkNoFlg = False Then
            trvEncode.Nodes(NeedCheck).Checked = True
            trvEncode.Nodes(NeedCheck).BackColor = Color.LightPink
        End If

        pnlList3.Top = rdoAccount1.Top
        pnlList3.Left = rdoAccount1.Left
        pnlList3.Visible = True
        Me.Refresh()
        ' The flag is cleared so that checks made by the user cascade through trvEncode_AfterCheck
        ' again.
        trvNoCheckFlg = False
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        pnlList3.Visible = False
        For lngCountA As Integer = 0 To trvEncode.Nodes.Count - 1
            For lngCountB As Integer = 0 To trvEncode.Nodes(lngCountA).Nodes.Count - 1
                ' Each child's check is written to column 4 (フィルタ) of the row its Tag points to.
                ' Update then sends each modified row keyed on its original エンコード.
                TEncodeBindingSource.Item(trvEncode.Nodes(lngCountA).Nodes(lngCountB).Tag).Item(4) = trvEncode.Nodes(lngCountA).Nodes(lngCountB).Checked
            Next
        Next
        T_EncodeTableAdapter.Update(ClearMCDataSet.T_Encode)
    End Sub

    Private Sub trvEncode_AfterCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvEncode.AfterCheck
        Dim ChkYesFlg As Boolean = False
        Dim ChkNoFlg As Boolean = False

        ' Setting Checked inside this handler raises AfterCheck again. The flag makes those nested
        ' calls return at once, so only the node the user clicked drives the cascade.
        If trvNoCheckFlg = False Then
            trvNoCheckFlg = True
            ' Checking a parent sets all of its children to the same state and colors it
            ' LightPink, or White when unchecked.
            If e.Node.Parent Is Nothing = True Then
                If e.Node.Checked = True Then
                    For lngCount As Integer = 0 To e.Node.Nodes.Count - 1
                        e.Node.Nodes(lngCount).Checked = True
                    Next
                    e.Node.BackColor = Color.LightPink
                Else
                    For lngCount As Integer = 0 To e.Node.Nodes.Count - 1
                        e.Node.Nodes(lngCount).Checked = False
                    Next
                    e.Node.BackColor = Color.White
                End If
            Else
                ' A child change recomputes its parent from all siblings. Mixed checks color the
                ' parent LightYellow and leave its check as it is. All checked checks the parent
                ' and colors it LightPink; none checked unchecks it and colors it White.
                For lngCount As Integer = 0 To trvEncode.Nodes(e.Node.Parent.Index).Nodes.Count - 1
                    If trvEncode.Nodes(e.Node.Parent.Index).Nodes(lngCount).Checked = True Then
                        ChkYesFlg = True
                    End If
                    If trvEncode.Nodes(e.Node.Parent.Index).Nodes(lngCount).Checked = False Then
                        ChkNoFlg = True
                    End If
                Next
                If ChkYesFlg = True And ChkNoFlg = True Then
                    trvEncode.Nodes(e.Node.Parent.Index).BackColor = Color.LightYellow
                End If
                If ChkYesFlg = True And ChkNoFlg = False Then
                    trvEncode.Nodes(e.Node.Parent.Index).Checked = True
                    trvEncode.Nodes(e.Node.Parent.Index).BackColor = Color.LightPink
                End If
                If ChkYesFlg = False And ChkNoFlg = True Then
                    trvEncode.Nodes(e.Node.Parent.Index).Checked = False
                    trvEncode.Nodes(e.Node.Parent.Index).BackColor = Color.White
                End If
            End If
            trvNoCheckFlg = False
        End If
    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        For Each nodex As TreeNode In trvEncode.Nodes
            ' Every group is checked except those whose name contains "日本" or "Unicode". Each
            ' parent change raises AfterCheck, which sets all of that group's children too.
            If nodex.Text.IndexOf("日本") >= 0 Or nodex.Text.IndexOf("Unicode") >= 0 Then
                nodex.Checked = False
            Else
                nodex.Checked = True
            End If
        Next

    End Sub

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        For Each nodex As TreeNode In trvEncode.Nodes
            ' Unchecking each parent cascades through AfterCheck, so every child ends up
            ' unchecked.
            nodex.Checked = False
        Next
    End Sub
    Private Sub chkFilterEncode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilterEncode.CheckedChanged
        ' The encoding tree can be opened only while the encoding filter is on.
        If chkFilterEncode.Checked = True Then
            Button13.Enabled = True
        Else
            Button13.Enabled = False
        End If
    End Sub

#End Region
#End Region

#Region "お知らせ設定"

    Private Sub txtSoundFile_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSoundFile.Leave
        ' An empty name also fails File.Exists. Either case turns on chkNoSound, so no missing
        ' file is played.
        If File.Exists(txtSoundFile.Text) = False Or txtSoundFile.Text = "" Then
            MsgBox("サウンドファイルが見つかりません。", MsgBoxStyle.OkOnly, "")
            chkNoSound.Checked = True
        End If
    End Sub
#End Region
End Class
