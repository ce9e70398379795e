' Handles Form3's preview pane, its sender-IP lookup, word registration and list filtering. Mail
' text and headers come from a cached file under ReceivedMailData named after grid column 7. When
' that file is absent, they come straight from the server, over IMAP when the account's protocol
' is "2" and over POP otherwise, using the account number in txtAccount. The IP lookup walks every
' entry of the Received header, labels each address local or looks its country up in ClearMC.mdb,
' and shows them all in one message box. A polling timer acts on commands read from the remoting
' server, and the filter handlers rewrite the binding source filter over the 迷惑メール判定 flag string.
Imports System.IO
Imports TKMP
Imports TKMP.Net
Imports System.Data.OleDb
Imports System.Text

Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one message listing the origin and relay IPs of the current row's mail. The Received
    ''' header comes from the cached file when it exists and from the server otherwise; with no
    ''' current row or an empty header, nothing is shown.
    ''' </summary>
    Private Sub 発信元IP表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 発信元IP表示ToolStripMenuItem.Click
        Dim wkAccountNo As Integer
        Dim wkFilename As String
        Dim MsgBoxWord As String = ""
        Dim UID As String = ""
        Dim FromAddress As String
        Dim MailCode As String
        Dim wkReceived As String = ""

        If DataGridView1.CurrentRow IsNot Nothing Then
            ' Column 7 is the cache-file key, column 0 the UID matched against the server's list,
            ' and column 9 the charset applied to the cached file.
            FromAddress = Trim(DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(7).Value)
            MailCode = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(4).Value

            UID = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(0).Value
            UID = UID.Replace("'", "''")

            Dim wkCode As String = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(6).Value
            Dim MailCharset As String = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(9).Value

            ' CInt throws if txtAccount does not hold a number, and nothing in this handler
            ' catches it.
            wkAccountNo = CInt(txtAccount.Text)

            wkFilename = UserAppDataPath & "\ReceivedMailData\" & FromAddress & ".txt"

            ' A cached copy is used in preference to any server access, and only its header is
            ' read.
            If IO.File.Exists(wkFilename) Then
                If Not IO.File.Exists(wkFilename) Then
                    Exit Sub
                Else
                    Dim wkMailReader As TKMP.Reader.MailReader
                    wkMailReader = New TKMP.Reader.MailReader(wkFilename, False)

                    ' An empty charset leaves the reader's own decoding in place.
                    If MailCharset <> "" Then
                        wkMailReader.EncodeCharset = MailCharset
                    End If

                    wkReceived = wkMailReader.HeaderCollection("Received")

                    wkMailReader = Nothing
                End If
            ElseIf pubProtocol(wkAccountNo) = "2" Then
                If imap(wkAccountNo).Connected = False Then
                    If TKMPConnect_Imap(wkAccountNo) = -1 Then
                        MsgBox("接続失敗", MsgBoxStyle.Exclamation, "")

                        Exit Sub
                    End If
                End If

                ' Every message in the list is checked, so if several share the UID the last one's
                ' header is kept.
                For Each Mail As MailData_Imap In imap(wkAccountNo).GetMailList
                    If Mail.UID = UID Then
                        Mail.ReadHeader()

                        Dim wkStream As System.IO.Stream
                        wkStream = Mail.HeaderStream

                        Dim wkMailReader As TKMP.Reader.MailReader
                        wkMailReader = New TKMP.Reader.MailReader(wkStream, True)
                        wkStream = Nothing

                        wkReceived = wkMailReader.HeaderCollection("Received")


                    End If
                Next

            Else
                ' POP always starts a fresh session: any open one is closed first, and a failed
                ' connect shows 接続失敗 and stops.
                If pop(wkAccountNo).Connected = True Then

                    TKMPClose()

                End If

                If TKMPConnect(wkAccountNo) = -1 Then
                    MsgBox("接続失敗", MsgBoxStyle.Exclamation, "")

                    Exit Sub
                End If

                For Each Mail As MailData In pop(wkAccountNo).MailDatas
                    If Mail.UID = UID Then
                        Mail.ReadHeader()

                        Dim wkStream As System.IO.Stream
                        wkStream = Mail.HeaderStream

                        Dim wkMailReader As TKMP.Reader.MailReader
                        wkMailReader = New TKMP.Reader.MailReader(wkStream, True)
                        wkStream = Nothing

                        wkReceived = wkMailReader.HeaderCollection("Received")


                    End If
                Next

                ' The POP session is closed after the search, whether or not the UID was found.
                pop(wkAccountNo).Close()

            End If

            If Not wkReceived = "" Then

                Dim wk1 As String
                Dim wkRcvArray() As String
                Dim wk As String
                Dim pos3 As Integer
                Dim pos1 As Integer
                Dim pos2 As Integer
                Dim wkIP As String
                Dim wkArray() As String
                Dim wkIP2 As Long
                Dim wkConnect1 As OleDbConnection
                Dim DB_Reader1 As OleDbDataReader
                Dim wkCountryName As String
                wkCountryName = ""
                '23.09.05 Receivedが複数の時のセミコロンは、タブに変更
                wkRcvArray = Split(wkReceived, vbTab)
                ' Entries are handled in order and each line is prepended to MsgBoxWord. The final
                ' entry, labelled as the sending IP, therefore ends up at the top, with the
                ' earlier entries listed below it as relays.
                For k = 0 To UBound(wkRcvArray)
                    wk = wkRcvArray(k)

                    '「によって」「(サーバ関連のホスト名)」があればその1つ前、
                    '無ければ最後のIPアドレスを、身元確認できる送信元IPアドレスとする

                    pos3 = InStrRev(wk, "by")

                    ' Only text before the last "by" is searched, so an address in the by-part is
                    ' skipped. InStrRev is 1-based, so Substring(0, pos3 - 1) keeps exactly the
                    ' characters before the "b".
                    If pos3 > 0 Then
                        wk1 = wk.Substring(0, pos3 - 1)
                    Else
                        wk1 = wk
                    End If

                    pos1 = InStrRev(wk1, "[")
                    pos2 = InStrRev(wk1, "]")

                    If pos1 > 0 And pos2 > 0 Then
                        wkIP = wk.Substring(pos1, pos2 - pos1 - 1)
                    Else
                        pos1 = InStrRev(wk1, "(")
                        pos2 = InStrRev(wk1, ")")

                        If pos1 > 0 And pos2 > 0 Then
                            wkIP = wk.Substring(pos1, pos2 - pos1 - 1)
                        Else
                            wkIP = "0.0.0.0"
                        End If
                    End If

                    wkArray = Split(wkIP, ".")

                    ' Only a value with exactly four dot-separated parts is converted; any other
                    ' shape, or a part CInt rejects, yields 0.
                    If UBound(wkArray) = 3 Then

                        Try
                            wkIP2 = CInt(wkArray(0)) * 256 ^ 3 + CInt(wkArray(1)) * 256 ^ 2 + CInt(wkArray(2)) * 256 ^ 1 + CInt(wkArray(3))
                        Catch
                            wkIP2 = 0
                        End Try

                    Else
                        wkIP2 = 0
                    End If

                    Select Case wkIP2
                        Case 3232235520 To 3232301055, 2886729728 To 2887778303, 167772160 To 184549375

                            If k = UBound(wkRcvArray) Then
                                MsgBoxWord = "発信IPは、" & wkIP & "(local)です。" & vbCr & MsgBoxWord
                            Else
                                MsgBoxWord = "   【中継IPは、" & wkIP & "(local)】" & vbCr & MsgBoxWord
                            End If

                        Case Else

                            Dim wkCountryCode As String = ""
                            ' A new connection is opened for each non-local entry. T_IPlist is
                            ' searched for a row whose N and B columns strictly bracket the
                            ' number, ExecuteScalar takes the first column of the first match, and
                            ' & "" turns a missing result into an empty string.
                            wkConnect1 = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & UserAppDataPath & "\ClearMC.mdb")
                            Dim DB_Command1 As OleDbCommand = wkConnect1.CreateCommand()
                            wkConnect1.Open()
                            DB_Command1.CommandText = "SELECT * FROM T_IPlist WHERE [N]<" & wkIP2 & " AND [B] >" & wkIP2
                            wkCountryCode = DB_Command1.ExecuteScalar & ""
                            '================================
                            DB_Command1.CommandText = "SELECT 国コード,国名,フィルタ FROM(T_Country) " & _
                                                    " WHERE(国コード = ?);"
                            DB_Command1.Parameters.AddWithValue("@国コード", wkCountryCode)
                            '================================
                            DB_Reader1 = DB_Command1.ExecuteReader()

                            ' If no country row matches, the label stays 不明; otherwise the last
                            ' row read wins, shown as the code followed directly by the name.
                            wkCountryName = "不明"
                            Do While DB_Reader1.Read()
                                wkCountryName = DB_Reader1.Item(0) & DB_Reader1.Item(1)
                            Loop

                            If k = UBound(wkRcvArray) Then
                                MsgBoxWord = "発信IPは、" & wkIP & "(" & wkCountryName & ")です。" & vbCr & MsgBoxWord
                            Else
                                MsgBoxWord = "   【中継IPは、" & wkIP & "(" & wkCountryName & ")】" & vbCr & MsgBoxWord
                            End If
                            DB_Reader1.Close()
                            DB_Reader1 = Nothing
                            wkConnect1.Close()
                            wkConnect1 = Nothing

                    End Select


                Next
                ' This is the normal end of the lookup; an empty Received header skips the message
                ' box entirely.
                MsgBox(MsgBoxWord, MsgBoxStyle.Information, "発信元IP表示")
                Exit Sub
            End If
        Else
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Returns the text between the last "&lt;" and the last "&gt;", trimmed, so "Name &lt;box&gt;"
    ''' yields "box". Input lacking either bracket comes back trimmed as is. If "&gt;" comes before
    ''' "&lt;", Substring gets a negative length, and the Catch shows a message and returns the
    ''' trimmed input.
    ''' </summary>
    Public Function アドレス取得(ByVal wkFrom As String) As String
        Dim cnt As Integer
        Dim cnt2 As Integer

        '------------------------------------------------------------------------------
        ' E-Mailアドレス抽出
        '-----------------------------------------------------------------------------
        Try
            cnt = wkFrom.LastIndexOf("<")
            cnt2 = wkFrom.LastIndexOf(">")
            If cnt >= 0 And cnt2 > 0 Then
                wkFrom = wkFrom.Substring(cnt + 1, cnt2 - cnt - 1)
            End If

            アドレス取得 = Trim(wkFrom)
        Catch
            MsgBox("アドレス取得失敗")
            アドレス取得 = Trim(wkFrom)
        End Try
    End Function

    ''' <summary>
    ''' Polls the remoting server for queued commands. The timer stays stopped for the whole tick
    ''' and is restarted in Finally, even after the early Exit Sub, so ticks never overlap while
    ''' Form3Refresh runs.
    ''' </summary>
    Private Sub remotingReceiveTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles remotingReceiveTimer.Tick

        Try
            remotingReceiveTimer.Stop()

            Dim wkData() As Object

            Try
                ' If the server cannot be reached, this tick is simply skipped.
                wkData = ClearMC_Remoting.RemotingServer.GetData()

            Catch ex As Exception
                Exit Sub
            End Try

            If 0 < wkData.Length Then
                Dim str As String = ""

                For Each item As Object In wkData

                    str = item

                    ' Each item is compared after trimming and unknown strings are ignored. The
                    ' refresh command reloads the view, and the close command ends the whole
                    ' application through End.
                    Select Case Trim(str)

                        Case "ClearMViewReflesh"

                            Call Form3Refresh()

                        Case "ClearMViewClose"

                            End

                    End Select

                Next
            End If

        Finally

            remotingReceiveTimer.Start()

        End Try

    End Sub

    ''' <summary>
    ''' When PubPreView is on, shows the current row's body in txtPreView, then updates the status
    ''' counts. Any exception lands in the empty outer Catch, leaving the preview as far as it got.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        Dim wkFilename As String
        Dim UID As String = ""
        Dim MailCharset As String
        Dim wkAccountNo As Integer

        Dim Preview As String = ""
        Dim wkMailReader As TKMP.Reader.MailReader
        wkMailReader = Nothing
        ' The preview reads and fills the form's controls, so it runs on their thread.
        If InvokeRequired Then Invoke(New Action(Sub() BackgroundWorker1_DoWork(sender, e))) : Exit Sub

        Try
            ' With preview off, only the status-bar update at the end runs.
            If PubPreView = True Then
                txtPreView.Text = ""

                If DataGridView1.CurrentRow Is Nothing Then
                    Exit Sub
                Else
                    ' Same cache-file key as the IP lookup: column 7 plus .txt under
                    ' ReceivedMailData.
                    wkFilename = UserAppDataPath & "\ReceivedMailData\" & Trim(DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(7).Value) & ".txt"

                    If Not IO.File.Exists(wkFilename) Then

                        UID = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(0).Value
                        UID = UID.Replace("'", "''")

                        Dim wkCode As String = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(6).Value
                        wkAccountNo = CInt(txtAccount.Text)

                        ' wkCode is a string, so it is converted for this numeric comparison; a
                        ' non-numeric value throws into the outer Catch. Only code 0 fetches from
                        ' the server, and a non-zero code with no file falls through to the file
                        ' read below.
                        If wkCode = 0 Then

                            If pubProtocol(wkAccountNo) = 2 Then

                                '-------------------------------------------------------------------------------------
                                'IMAP
                                '-------------------------------------------------------------------------------------
                                If imap(wkAccountNo).Connected = False Then
                                    If TKMPConnect_Imap(wkAccountNo) = -1 Then
                                        Exit Sub
                                    End If
                                End If

                                Try
                                    ' Each pass searches for the current row's UID; the iterated
                                    ' Row itself is not read.
                                    For Each Row As System.Windows.Forms.DataGridViewRow In DataGridView1.SelectedRows
                                        Dim MailList As TKMP.Net.MailData_Imap()
                                        MailList = imap(wkAccountNo).GetMailList

                                        For i = 0 To MailList.Length - 1
                                            If MailList(i).UID = UID Then

                                                MailList(i).ReadBody()
                                                Dim wkStream As System.IO.Stream = Nothing

                                                wkStream = MailList(i).DataStream

                                                wkMailReader = New TKMP.Reader.MailReader(wkStream, False)

                                                ' Every match overwrites the preview, and the reader
                                                ' is released once MainText has been copied.
                                                txtPreView.Text = wkMailReader.MainText
                                                wkMailReader = Nothing
                                                txtPreView.Refresh()

                                            End If
                                        Next
                                    Next

                                    ' The IMAP session is closed after the preview and again in
                                    ' the Catch, where errors from Close are ignored.
                                    imap(wkAccountNo).Close()

                                Catch
                                    Try
                                        imap(wkAccountNo).Close()
                                    Catch ex As Exception

                                    End Try
                                End Try
                                '-------------------------------------------------------------------------------------

                            Else

                                '------------------------------------------------------------------------------------
                                'POP
                                '------------------------------------------------------------------------------------
                                If pop(wkAccountNo).Connected = False Then
                                    If TKMPConnect(wkAccountNo) = -1 Then
                                        Exit Sub
                                    End If
                                End If

                                Try

                                    ' The POP search runs at most once: a match jumps to end_p,
                                    ' and Exit For stops after the first selected row either way.
                                    For Each Row As System.Windows.Forms.DataGridViewRow In DataGridView1.SelectedRows
                                        For Each Mail As TKMP.Net.MailData In pop(wkAccountNo).MailDatas
                                            If Mail.UID = UID Then
                                                Mail.ReadBody()
                                                wkMailReader = New TKMP.Reader.MailReader(Mail.DataStream, False)

                                                Preview = wkMailReader.MainText

                                                txtPreView.Text = Preview
                                                txtPreView.Refresh()

                                                GoTo end_p
                                            End If
                                        Next
                                        Exit For
                                    Next
end_p:

                                    ' Reached after both a match and a miss, so the session is
                                    ' closed in every non-exception case.
                                    pop(wkAccountNo).Close()


                                Catch
                                    Try
                                        pop(wkAccountNo).Close()
                                    Catch ex As Exception

                                    End Try
                                End Try

                            End If
                            ' Returning here skips the status-bar update for server fetches.
                            Exit Sub

                        End If
                    End If

                    ' Cached-file path: the column 9 charset replaces the reader's decoding only
                    ' when it is non-empty.
                    MailCharset = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(9).Value
                    wkMailReader = New TKMP.Reader.MailReader(wkFilename, False)

                    If MailCharset <> "" Then
                        wkMailReader.EncodeCharset = MailCharset
                    End If

                    Preview = wkMailReader.MainText

                    txtPreView.Text = Preview
                    txtPreView.Refresh()

                    wkMailReader = Nothing
                End If
            End If

            ' The total comes from the binding source's list, while the filter handlers below
            ' count DataGridView1.Rows instead.
            StatusStrip1.Items("ToolStripStatusLabel1").Text = "全メール件数:" & TReceivedMailListBindingSource.List.Count & "         選択メール件数:" & DataGridView1.SelectedRows.Count


        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Clipboard.SetText rejects an empty string, so nothing is copied when no text is selected.
    ''' </summary>
    Private Sub コピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コピーToolStripMenuItem.Click

        '************************************
        'Fun:	クリップボードに文字列をコピーする
        '************************************
        If txtPreView.SelectedText <> "" Then System.Windows.Forms.Clipboard.SetText(txtPreView.SelectedText)

    End Sub

    ''' <summary>
    ''' Adds the preview's selected text to T_WhiteWord after a Yes/No confirmation, and refuses an
    ''' exact duplicate with a warning.
    ''' </summary>
    Private Sub ホワイトワードに登録ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ホワイトワードに登録ToolStripMenuItem.Click

        Dim wkString As String = ""

        wkString = txtPreView.SelectedText

        If Not wkString = "" Then
            If MsgBox(wkString & "をホワイトワードに追加しますか？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "確認") = MsgBoxResult.Yes Then

                Dim wkConnect As OleDbConnection
                wkConnect = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & UserAppDataPath & "\ClearMC.mdb")
                Dim DB_Command As OleDbCommand = wkConnect.CreateCommand()
                wkConnect.Open()

                DB_Command.CommandText = "SELECT count(*) FROM T_WhiteWord WHERE 単語=?"
                DB_Command.Parameters.AddWithValue("@単語", wkString)

                ' The @単語 parameter added for the count stays on the command, so the INSERT's
                ' single ? receives the same word as the row's only value.
                If CInt(DB_Command.ExecuteScalar) = 0 Then
                    DB_Command.CommandText = "INSERT INTO T_WhiteWord Values (?)"
                    DB_Command.ExecuteNonQuery()

                    MsgBox("登録しました。", MsgBoxStyle.OkOnly, "確認")
                Else
                    MsgBox("すでに登録されています。", MsgBoxStyle.Exclamation, "確認")
                End If
                wkConnect.Close()
            End If

        End If


    End Sub

    ''' <summary>
    ''' Same flow as the white-word handler, but against T_RefusalWord: confirm, count, and insert
    ''' only when the count is 0.
    ''' </summary>
    Private Sub 禁止ワードに登録ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 禁止ワードに登録ToolStripMenuItem.Click

        Dim wkString As String = ""

        wkString = txtPreView.SelectedText

        If Not wkString = "" Then
            If MsgBox(wkString & "を禁止ワードに追加しますか？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "確認") = MsgBoxResult.Yes Then
                Dim wkConnect As OleDbConnection
                wkConnect = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & UserAppDataPath & "\ClearMC.mdb")
                Dim DB_Command As OleDbCommand = wkConnect.CreateCommand()

                wkConnect.Open()

                DB_Command.CommandText = "SELECT count(*) FROM T_RefusalWord WHERE 単語=?"
                DB_Command.Parameters.AddWithValue("@単語", wkString)

                If CInt(DB_Command.ExecuteScalar) = 0 Then
                    DB_Command.CommandText = "INSERT INTO T_RefusalWord Values (?)"
                    DB_Command.ExecuteNonQuery()

                    MsgBox("登録しました。", MsgBoxStyle.OkOnly, "確認")
                Else
                    MsgBox("すでに登録されています。", MsgBoxStyle.Exclamation, "確認")
                End If
                wkConnect.Close()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Each of these seven button handlers keeps only 状態 '2' rows whose 迷惑メール判定 character at one
    ''' odd position is '1'. Buttons 1 to 7 use positions 1, 3, 5, 7, 9, 11 and 13, so the flags sit
    ''' on every other character.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            ' Timer2 is stopped before the filter changes and is not restarted here; errors from
            ' Stop are ignored.
            Timer2.Stop()
        Catch ex As Exception

        End Try

        ' Position 1, the first flag.
        TReceivedMailListBindingSource.Filter = "状態='2' AND SUBSTRING(迷惑メール判定,1,1) LIKE '1'"

        Try
            ' Rows.Count is read after the filter is set, so it counts only the matching rows.
            StatusStrip1.Items("ToolStripStatusLabel1").Text = "全メール件数:" & DataGridView1.Rows.Count & "         選択メール件数:" & DataGridView1.SelectedRows.Count
        Catch

        End Try

    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            Timer2.Stop()
        Catch ex As Exception

        End Try

        ' Position 3, the second flag.
        TReceivedMailListBindingSource.Filter = "状態='2' AND SUBSTRING(迷惑メール判定,3,1) LIKE '1'"

        Try
            StatusStrip1.Items("ToolStripStatusLabel1").Text = "全メール件数:" & DataGridView1.Rows.Count & "         選択メール件数:" & DataGridView1.SelectedRows.Count
        Catch

        End Try
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            Timer2.Stop()
        Catch ex As Exception

        End Try

        ' Position 5, the third flag.
        TReceivedMailListBindingSource.Filter = "状態='2' AND SUBSTRING(迷惑メール判定,5,1) LIKE '1'"

        Try
            StatusStrip1.Items("ToolStripStatusLabel1").Text = "全メール件数:" & DataGridView1.Rows.Count & "         選択メール件数:" & DataGridView1.SelectedRows.Count
        Catch

        End Try
    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            Timer2.Stop()
        Catch ex As Exception

        End Try

        ' Position 7, the fourth flag.
        TReceivedMailListBindingSource.Filter = "状態='2' AND SUBSTRING(迷惑メール判定,7,1) LIKE '1'"

        Try
            StatusStrip1.Items("ToolStripStatusLabel1").Text = "全メール件数:" & DataGridView1.Rows.Count & "         選択メール件数:" & DataGridView1.SelectedRows.Count
        Catch

        End Try
    End Sub

    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            Timer2.Stop()
        Catch ex As Exception

        End Try

        ' Position 9, the fifth flag.
        TReceivedMailListBindingSource.Filter = "状態='2' AND SUBSTRING(迷惑メール判定,9,1) LIKE '1'"

        Try
            StatusStrip1.Items("ToolStripStatusLabel1").Text = "全メール件数:" & DataGridView1.Rows.Count & "         選択メール件数:" & DataGridView1.SelectedRows.Count
        Catch

        End Try
    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            Timer2.Stop()
        Catch ex As Exception

        End Try

        ' Position 11, the sixth flag.
        TReceivedMailListBindingSource.Filter = "状態='2' AND SUBSTRING(迷惑メール判定,11,1) LIKE '1'"

        Try
            StatusStrip1.Items("ToolStripStatusLabel1").Text = "全メール件数:" & DataGridView1.Rows.Count & "         選択メール件数:" & DataGridView1.SelectedRows.Count
        Catch

        End Try
    End Sub

    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            Timer2.Stop()
        Catch ex As Exception

        End Try
        ' Position 13, the seventh flag.
        TReceivedMailListBindingSource.Filter = "状態='2' AND SUBSTRING(迷惑メール判定,13,1) LIKE '1'"

        Try
            StatusStrip1.Items("ToolStripStatusLabel1").Text = "全メール件数:" & DataGridView1.Rows.Count & "         選択メール件数:" & DataGridView1.SelectedRows.Count
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Maps the combo index to a filter. Index 0 shows every 状態 '2' row, and index n from 1 to 7
    ''' tests the flag at position 2n - 1, so index 4 checks character 7. Any other index, such as
    ''' -1 when nothing is selected, leaves the filter unchanged.
    ''' </summary>
    Private Sub cmbFilter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFilter.SelectedIndexChanged
        Try
            Timer2.Stop()
        Catch ex As Exception

        End Try

        Select Case cmbFilter.SelectedIndex
            Case 0
                TReceivedMailListBindingSource.Filter = "状態='2'"
            Case 1
                TReceivedMailListBindingSource.Filter = "状態='2' AND SUBSTRING(迷惑メール判定,1,1) LIKE '1'"
            Case 2
                TReceivedMailListBindingSource.Filter = "状態='2' AND SUBSTRING(迷惑メール判定,3,1) LIKE '1'"
            Case 3
                TReceivedMailListBindingSource.Filter = "状態='2' AND SUBSTRING(迷惑メール判定,5,1) LIKE '1'"
            Case 4
                TReceivedMailListBindingSource.Filter = "状態='2' AND SUBSTRING(迷惑メール判定,7,1) LIKE '1'"
            Case 5
                TReceivedMailListBindingSource.Filter = "状態='2' AND SUBSTRING(迷惑メール判定,9,1) LIKE '1'"
            Case 6
                TReceivedMailListBindingSource.Filter = "状態='2' AND SUBSTRING(迷惑メール判定,11,1) LIKE '1'"
            Case 7
                TReceivedMailListBindingSource.Filter = "状態='2' AND SUBSTRING(迷惑メール判定,13,1) LIKE '1'"
        End Select

        Try
            ' The counts reflect the new filter, and a failure while writing the label is ignored.
            StatusStrip1.Items("ToolStripStatusLabel1").Text = "全メール件数:" & DataGridView1.Rows.Count & "         選択メール件数:" & DataGridView1.SelectedRows.Count
        Catch

        End Try
    End Sub

End Class
