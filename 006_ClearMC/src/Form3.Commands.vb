' Handles the commands of a received-mail list window. These delete mail locally or on the server,
' mark mail read, switch accounts, toggle the preview pane, run filter-word training, launch the
' mail client and send text messages to the main checker process through RemotingSend. Most
' handlers change the Jet database and then refill the grid through T_ReceivedMailListTableAdapter
' for the account number held in txtAccount. CheckOn, CheckOnAll, the training handler and
' FormClosing share the form-level Cn and SQLCm fields. CheckOn reads CurrentUID and CurrentIndex,
' so callers must set those fields before calling it.
Imports System.Data.OleDb

Partial Public Class Form3
    Inherits System.Windows.Forms.Form

#Region "変数"

#End Region

    ''' <summary>
    ''' Deletes the selected mails on the server, then sets their status column to '1' instead of
    ''' removing the rows. IMAP is used when the account's protocol is 2, POP otherwise.
    ''' </summary>
    Private Sub trsServerDel_Click(sender As Object, e As EventArgs) Handles trsServerDel.Click
        Dim i As Integer
        Dim L As String
        ' The account number text is converted implicitly to Integer and used as the index into
        ' pubProtocol, imap and pop.
        i = txtAccount.Text
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        If MsgBox("選択されているメールをサーバーから削除しますか？", vbQuestion + vbYesNo, "削除確認") = vbYes Then
            ' Marks the current mail read before connecting, which may also notify the main
            ' process when no unread mail is left.
            CheckOn()
            If pubProtocol(i) = 2 Then
                L = TKMPConnect_Imap(i)
            Else
                L = TKMPConnect(i)
            End If
            ' L is a String, so the connect result is compared numerically with -1, the failure
            ' value.
            If L = -1 Then
                MsgBox("接続失敗", MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If
            Dim Cn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & UserAppDataPath & "\ClearMC.mdb")
            Dim SQLCm As OleDbCommand = Cn.CreateCommand
            Dim UID As String
            Dim MD() As TKMP.Net.IMailData
            Dim MD_Imap As TKMP.Net.MailData_Imap
            Dim MD_Pop As TKMP.Net.MailData
            Dim j As Integer
            Cn.Open()
            If pubProtocol(i) = 2 Then
                ' Only rows whose status cell (column 6) is "0" are processed, so rows already
                ' deleted on the server are skipped if they are selected again.
                For Each WOW As DataGridViewRow In DataGridView1.SelectedRows
                    UID = WOW.Cells(0).Value
                    If CStr(WOW.Cells(6).Value) = "0" Then
                        ' The server's mail list is fetched again for each selected row, and every
                        ' message whose UID matches is deleted.
                        MD = imap(i).GetMailList()
                        For j = 0 To MD.Length - 1
                            MD_Imap = MD(j)
                            If MD_Imap.UID = UID Then
                                MD_Imap.Delete()
                            End If
                        Next j

                        ' Status '1' removes the row from the unread count in CheckOn, whose query
                        ' only counts status '0'.
                        SQLCm.CommandText = "UPDATE T_ReceivedMailList SET T_ReceivedMailList.状態 = '1' WHERE (((T_ReceivedMailList.UID)=?))"
                        ' The command is reused for each row, so the previous UID parameter is
                        ' cleared first.
                        SQLCm.Parameters.Clear()
                        SQLCm.Parameters.AddWithValue("UID", UID)
                        SQLCm.ExecuteNonQuery()
                    End If
                Next
                Cn.Close()
                Cn = Nothing
                imap(i).Close()
            Else
                For Each WOW As DataGridViewRow In DataGridView1.SelectedRows
                    UID = WOW.Cells(0).Value
                    If CStr(WOW.Cells(6).Value) = "0" Then
                        ' POP matches rows by walking the session's MailDatas collection instead
                        ' of fetching a list.
                        For Each PopMail As TKMP.Net.MailData In pop(i).MailDatas
                            MD_Pop = PopMail
                            If MD_Pop.UID = UID Then
                                MD_Pop.Delete()
                            End If
                        Next

                        SQLCm.CommandText = "UPDATE T_ReceivedMailList SET T_ReceivedMailList.状態 = '1' WHERE (((T_ReceivedMailList.UID)=?))"
                        SQLCm.Parameters.Clear()
                        SQLCm.Parameters.AddWithValue("UID", UID)
                        SQLCm.ExecuteNonQuery()
                    End If
                Next
                Cn.Close()
                Cn = Nothing
                pop(i).Close()
            End If

            ' Refills the grid so the changed status is shown for the current account.
            Me.T_ReceivedMailListTableAdapter.Fill(Me.ClearMCDataSet.T_ReceivedMailList, CInt(txtAccount.Text))
        End If
    End Sub


    ''' <summary>
    ''' Deletes the selected mails locally: first the stored body file named by column 7, then the
    ''' database row. The server is not contacted.
    ''' </summary>
    Private Sub trsDel_Click(sender As Object, e As EventArgs) Handles trsDel.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        If MsgBox("選択されたメールを削除しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "確認") = vbYes Then
            Dim UID As String
            Dim ReceivedDataPath As String

            For Each WOW As DataGridViewRow In DataGridView1.SelectedRows

                UID = WOW.Cells(0).Value
                ReceivedDataPath = Trim(WOW.Cells(7).Value)

                ' A blank column 7 means no body file was stored, so only the row is deleted.
                If ReceivedDataPath <> "" Then
                    ' Errors from Kill, such as a missing file, are ignored so that the database
                    ' row is still removed.
                    On Error Resume Next
                    Kill(UserAppDataPath & "\ReceivedMailData\" & ReceivedDataPath & ".txt")
                    On Error GoTo 0
                End If

                ' A new connection is opened and closed for each selected row.
                Dim Cn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & UserAppDataPath & "\ClearMC.mdb")
                Dim SQLCm As OleDbCommand = Cn.CreateCommand
                Cn.Open()
                SQLCm.CommandText = "DELETE UID FROM T_ReceivedMailList WHERE UID =?"
                SQLCm.Parameters.AddWithValue("UID", UID)
                SQLCm.ExecuteNonQuery()
                Cn.Close()
                Cn = Nothing
            Next

            ' Refills the grid so the deleted rows disappear.
            Me.T_ReceivedMailListTableAdapter.Fill(Me.ClearMCDataSet.T_ReceivedMailList, CInt(txtAccount.Text))
        End If

    End Sub

    Private Sub trsMeiwaku_Click(sender As Object, e As EventArgs) Handles trsMeiwaku.Click
        これは迷惑メールですToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub trsKyohiList_Click(sender As Object, e As EventArgs) Handles trsKyohiList.Click

        差出人を拒否リストに登録ToolStripMenuItem_Click(sender, e)

    End Sub

    Private Sub trsNotMeiwaku_Click(sender As Object, e As EventArgs) Handles trsNotMeiwaku.Click

        これは迷惑メールではありませんToolStripMenuItem_Click(sender, e)

    End Sub

    Private Sub trsSafeList_Click(sender As Object, e As EventArgs) Handles trsSafeList.Click
        差出人をセーフリストに登録ToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' AccountTB maps the combo index to an account number, which txtAccount holds for every later
    ''' query and array index. The grid is then refilled and the radio-button handler is rerun.
    ''' </summary>
    Private Sub cboAccount_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboAccount.SelectedIndexChanged
        txtAccount.Text = AccountTB(cboAccount.SelectedIndex)
        Form3Refresh()
        RadioButton1_CheckedChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Reloads the grid and status bar for the current account and clears the preview. The training
    ''' menu item is enabled only when PubFilterWord is set for this account.
    ''' </summary>
    Public Sub Form3Refresh()
        Try
            ' Stops any pending auto-read timer, so that a mail selected before the reload is not
            ' marked read afterwards.
            Timer2.Stop()
        Catch ex As Exception
        End Try
        ' CInt throws if txtAccount is blank or not numeric.
        Me.T_ReceivedMailListTableAdapter.Fill(Me.ClearMCDataSet.T_ReceivedMailList, CInt(txtAccount.Text))
        Try
            StatusStrip1.Items("ToolStripStatusLabel1").Text = "全メール件数:" & DataGridView1.Rows.Count & "         選択メール件数:" & DataGridView1.SelectedRows.Count
        Catch ex As Exception
        End Try
        txtPreView.Text = ""

        If PubFilterWord(CInt(txtAccount.Text)) Then
            トレーニングを行うToolStripMenuItem.Enabled = True
        Else
            Me.トレーニングを行うToolStripMenuItem.Enabled = False
        End If

        PreViewShow()

    End Sub

    ''' <summary>
    ''' Runs training over every received mail row, then normalises the word tables. The counts in
    ''' both tables are capped at 100, and filter words seen exactly once are deleted.
    ''' </summary>
    Private Sub トレーニングを行うToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles トレーニングを行うToolStripMenuItem.Click

        If MsgBox("トレーニングを行いますか？" & vbCr & vbCr & "(正常なメールの語句でフィルタワードにも登録されている場合、フィルタワードの出現率を減少させます。また誤検出ワードの影響を増加させます。)", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "トレーニング") = MsgBoxResult.Yes Then

            ' Uses the all-mail table, so training covers every account, not only the one shown.
            Me.T_ReceivedMailListAllTableAdapter.Fill(Me.ClearMCDataSet.T_ReceivedMailListAll)

            Cn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & UserAppDataPath & "\ClearMC.mdb")
            SQLCm = Cn.CreateCommand

            Dim Path As String
            Dim 既読 As String
            Dim MailCode As String
            Dim i As Integer


            Cn.Open()

            For i = 0 To Me.ClearMCDataSet.T_ReceivedMailListAll.Rows.Count - 1
                ' The body file name comes from column 6 of this table, not column 7 as in the
                ' grid.
                Path = UserAppDataPath & "\ReceivedMailData\" & Me.ClearMCDataSet.T_ReceivedMailListAll.Rows(i).Item(6) & ".txt"
                既読 = Me.ClearMCDataSet.T_ReceivedMailListAll.Rows(i).Item(5)
                MailCode = Me.ClearMCDataSet.T_ReceivedMailListAll.Rows(i).Item(8)
                ' A blank charset falls back to iso-2022-jp before the text is processed.
                If MailCode = "" Then
                    MailCode = "iso-2022-jp"
                End If

                ' Only rows whose column 5 is "0" or "1" and whose body file still exists are
                ' trained on.
                If 既読 = "0" OrElse 既読 = "1" Then
                    If System.IO.File.Exists(Path) Then
                        正常メール処理(Path, MailCode)
                    End If
                End If
            Next

            ' Caps the counts, so a filter word counted 250 times becomes 100 and a word counted
            ' 80 times is left unchanged.
            SQLCm.CommandText = "UPDATE T_FilterWord SET T_FilterWord.出現回数 = 100 WHERE (((T_FilterWord.出現回数)>100));"
            SQLCm.ExecuteNonQuery()

            SQLCm.CommandText = "UPDATE T_IndefinableWord SET T_IndefinableWord.出現回数 = 100 WHERE (((T_IndefinableWord.出現回数)>100));"
            SQLCm.ExecuteNonQuery()

            ' Words with a count of exactly 1 are removed after the capping.
            SQLCm.CommandText = "DELETE T_FilterWord.単語, T_FilterWord.出現回数 FROM (T_FilterWord) WHERE (((T_FilterWord.出現回数)=1));"
            SQLCm.ExecuteNonQuery()
            Cn.Close()
            Cn = Nothing
        End If
    End Sub

    ''' <summary>
    ''' KeyData includes modifier keys, so plain Delete deletes locally, while Ctrl+Delete matches
    ''' only the second test and deletes on the server.
    ''' </summary>
    Private Sub DataGridView1_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyDown
        If e.KeyData = Keys.Delete Then
            trsDel_Click(sender, e)
        End If
        If e.KeyData = Keys.Control + Keys.Delete Then
            trsServerDel_Click(sender, e)
        End If

    End Sub

    Private Sub プレビューウィンドToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles プレビューウィンドToolStripMenuItem.Click
        PreViewVisible()
    End Sub

    ''' <summary>
    ''' Toggles the preview pane by resizing the layout rows. When hidden, row 3 is collapsed to
    ''' zero height. When shown, rows 2 and 3 are split 60/40 by percent.
    ''' </summary>
    Private Sub PreViewVisible()
        If PubPreView Then
            PubPreView = False
            txtPreView.Visible = False

            TableLayoutPanel1.RowStyles.Item(3) = New RowStyle(SizeType.Absolute, 0F)

            Button2.Text = "▲　プレビュー"
            プレビューウィンドToolStripMenuItem.Checked = False
        Else
            PubPreView = True
            txtPreView.Visible = True

            TableLayoutPanel1.RowStyles.Item(2) = New RowStyle(SizeType.Percent, 60.0F)
            TableLayoutPanel1.RowStyles.Item(3) = New RowStyle(SizeType.Percent, 40.0F)

            Button2.Text = "▼　プレビュー"
            プレビューウィンドToolStripMenuItem.Checked = True
            PreViewShow()
            ' Stop followed by Start restarts the interval, so an unread mail (CurrentReadFlg 0)
            ' is marked read one full Timer2 interval after the preview appears.
            Try
                Timer2.Stop()
            Catch ex As Exception
            End Try

            If CurrentReadFlg = 0 Then
                If Timer2.Enabled = False Then Timer2.Start()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Toolbar buttons 1 to 5 select the combo entry whose AccountTB value is 0 to 4. For example,
    ''' if AccountTB(1) = 0, button 1 selects index 1. If no entry matches, the selection stays as
    ''' it is. Setting SelectedIndex raises cboAccount_SelectedIndexChanged only when the index
    ''' actually changes.
    ''' </summary>
    Private Sub tstAccount1_Click(sender As Object, e As EventArgs) Handles tstAccount1.Click
        Dim i As Integer
        For i = 0 To 4
            If AccountTB(i) = 0 Then
                cboAccount.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    Private Sub tstAccount2_Click(sender As Object, e As EventArgs) Handles tstAccount2.Click
        Dim i As Integer
        For i = 0 To 4
            If AccountTB(i) = 1 Then
                cboAccount.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    Private Sub tstAccount3_Click(sender As Object, e As EventArgs) Handles tstAccount3.Click
        Dim i As Integer
        For i = 0 To 4
            If AccountTB(i) = 2 Then
                cboAccount.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    Private Sub tstAccount4_Click(sender As Object, e As EventArgs) Handles tstAccount4.Click
        Dim i As Integer
        For i = 0 To 4
            If AccountTB(i) = 3 Then
                cboAccount.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    Private Sub tstAccount5_Click(sender As Object, e As EventArgs) Handles tstAccount5.Click
        Dim i As Integer
        For i = 0 To 4
            If AccountTB(i) = 4 Then
                cboAccount.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    Private Sub 閉じるToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 閉じるToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub trsMailCheck_Click(sender As Object, e As EventArgs) Handles trsMailCheck.Click
        ' The message carries the account number, e.g. "MailCheckStart2" for account 2.
        RemotingSend("ClearMailCheckerMain", "MailCheckStart" & txtAccount.Text)
    End Sub

    ''' <summary>
    ''' Marks mail in every account read, then starts the configured mail client and closes this
    ''' form. Nothing happens if the client's path does not exist.
    ''' </summary>
    Private Sub trsMailer_Click(sender As Object, e As EventArgs) Handles trsMailer.Click
        If System.IO.File.Exists(pubMailerPath) Then

            CheckOnAll()
            Me.TopMost = True
            If System.Environment.OSVersion.Platform = PlatformID.Win32NT Then
                Dim processor_architecture As String = System.Environment.GetEnvironmentVariable("PROCESSOR_ARCHITECTURE", EnvironmentVariableTarget.Machine)
                ' On a machine whose architecture is not x86, a failed direct start is retried
                ' through cmd.exe in sysnative. That path lets a 32-bit process reach the 64-bit
                ' system folder, and the client path is quoted for /C.
                If processor_architecture Is Nothing OrElse processor_architecture = "x86" Then
                    System.Diagnostics.Process.Start(pubMailerPath)
                Else
                    Try
                        System.Diagnostics.Process.Start(pubMailerPath)
                    Catch
                        System.Diagnostics.Process.Start("C:\Windows\sysnative\cmd.exe", "/C """ & pubMailerPath & """")
                    End Try
                End If
            Else
                System.Diagnostics.Process.Start(pubMailerPath)
            End If

            Me.Close()

        End If
    End Sub

    ''' <summary>
    ''' After asking the main process to open settings, End terminates this whole program, not just
    ''' the form.
    ''' </summary>
    Private Sub tsrSetting_Click(sender As Object, e As EventArgs) Handles tsrSetting.Click
        RemotingSend("ClearMailCheckerMain", "SettingOpen")
        End
    End Sub

    Private Sub Button2_Click_2(sender As Object, e As EventArgs) Handles Button2.Click
        PreViewVisible()
    End Sub

    Private Sub 設定ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles 設定ToolStripMenuItem1.Click
        RemotingSend("ClearMailCheckerMain", "SettingOpen")
        End
    End Sub

    Private Sub メールチェックToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles メールチェックToolStripMenuItem.Click
        RemotingSend("ClearMailCheckerMain", "MailCheckAllStart")
    End Sub

    Private Sub 規定のメーラーを起動するToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 規定のメーラーを起動するToolStripMenuItem.Click
        ' Same as trsMailer but without TopMost or the cmd.exe fallback.
        If System.IO.File.Exists(pubMailerPath) Then
            CheckOnAll()
            System.Diagnostics.Process.Start(pubMailerPath)
            Me.Close()
        End If
    End Sub

    Private Sub バージョン情報ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles バージョン情報ToolStripMenuItem.Click

        ' Failures to reach the main process are ignored here.
        Try
            RemotingSend("ClearMailCheckerMain", "AboutBoxShow")
        Catch ex As Exception
        End Try

    End Sub

    Private Sub サポートToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles サポートToolStripMenuItem.Click
        System.Diagnostics.Process.Start("http://mailtool-support.example/")
    End Sub

    Private Sub ヘルプマニュアルを開くToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ヘルプマニュアルを開くToolStripMenuItem.Click
        ' The help file path is quoted so that spaces survive, and the working folder is the
        ' application folder. A show command of 1 shows the window normally.
        Call ShellExecute(0, "Open", Chr(34) & GetAppPath() & "\ClearMC.chm" & Chr(34), Nothing, GetAppPath() & "\", 1)
    End Sub

    ''' <summary>
    ''' One-shot timer: it stops itself, then marks the current mail read and repaints the grid.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        Try
            Timer2.Stop()
        Catch ex As Exception
        End Try

        CheckOn()
        DataGridView1.Refresh()
    End Sub

    ''' <summary>
    ''' Marks the mail in CurrentUID read by setting its flag to '-1', and tells the main process
    ''' "CheckAll" when no unread mail is left. Any database error is swallowed.
    ''' </summary>
    Private Sub CheckOn()

        Try
            Cn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & UserAppDataPath & "\ClearMC.mdb")
            SQLCm = Cn.CreateCommand
            Cn.Open()

            Dim UID As String
            UID = CurrentUID

            SQLCm.CommandText = "UPDATE T_ReceivedMailList SET T_ReceivedMailList.既読 = '-1' WHERE (((T_ReceivedMailList.UID)=?))"
            SQLCm.Parameters.AddWithValue("UID", UID)
            SQLCm.ExecuteNonQuery()
            ' SQLCm is reused for the next command, which takes no parameters.
            SQLCm.Parameters.Clear()

            ' Counts rows with status '0' and read flag 0, grouped by the flag. With no such rows
            ' the query returns no row, so ExecuteScalar gives Nothing and CStr gives "". With 3
            ' unread rows it gives "3" and no message is sent.
            SQLCm.CommandText = "SELECT Count(T_ReceivedMailList.既読) AS 既読のカウント FROM(T_ReceivedMailList) WHERE(((T_ReceivedMailList.状態) = '0')) GROUP BY T_ReceivedMailList.既読 HAVING (((T_ReceivedMailList.既読)=0));"
            If CStr(SQLCm.ExecuteScalar) = "" Then
                '未読なしなら、送信
                RemotingSend("ClearMailCheckerMain", "CheckAll")
            End If

            Cn.Close()
            Cn = Nothing

        Catch ex As Exception
        End Try

        Try
            If DataGridView1.CurrentRow Is Nothing Then Exit Sub
            ' Updates the read cell of the grid row at CurrentIndex directly, so no refill is
            ' needed. An index outside the grid throws, and the exception is caught.
            DataGridView1.Rows(CurrentIndex).Cells(10).Value = "-1"
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Marks every unread row read with no account filter, then notifies the main process and sets
    ''' the read cell of every grid row to "-1".
    ''' </summary>
    Private Sub CheckOnAll()
        Cn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & UserAppDataPath & "\ClearMC.mdb")
        SQLCm = Cn.CreateCommand
        Dim i As Integer
        Cn.Open()
        SQLCm.CommandText = "UPDATE T_ReceivedMailList SET T_ReceivedMailList.既読 = '-1' WHERE T_ReceivedMailList.既読 = 0"
        SQLCm.ExecuteNonQuery()
        Try
            RemotingSend("ClearMailCheckerMain", "CheckAll")
        Catch ex As Exception
        End Try
        Cn.Close()
        Cn = Nothing

        For i = 0 To DataGridView1.Rows.Count - 1
            DataGridView1.Rows(i).Cells(10).Value = "-1"
        Next

        DataGridView1.Refresh()

    End Sub

    Private Sub Timer3_Tick(sender As Object, e As EventArgs) Handles Timer3.Tick
        ' Stopped first so that MailOpen runs only once per start.
        Timer3.Stop()
        MailOpen()
    End Sub

    Private Sub 既読チェックToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 既読チェックToolStripMenuItem.Click
        '既読にする
        For Each WOW As DataGridViewRow In DataGridView1.SelectedRows
            ' CheckOn reads these fields, so they are set per row. Each call opens its own
            ' connection.
            CurrentUID = WOW.Cells(0).Value
            CurrentIndex = WOW.Index
            CheckOn()
            DataGridView1.Refresh()
        Next
    End Sub

    Private Sub サーバーから削除ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles サーバーから削除ToolStripMenuItem2.Click
        trsServerDel_Click(sender, e)
    End Sub

    Private Sub 削除ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles 削除ToolStripMenuItem2.Click
        trsDel_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Closes the mail sessions and disposes the shared command and connection. If SQLCm was never
    ''' created, the exception is caught, and the connection cleanup still runs in its own Try
    ''' block.
    ''' </summary>
    Private Sub Form3_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Try
            TKMPClose()

            SQLCm.Dispose()
            SQLCm = Nothing

        Catch ex As Exception
        End Try

        If Cn IsNot Nothing Then
            Try
                Cn.Close()
                Cn.Dispose()
                Cn = Nothing
            Catch ex As Exception
            End Try
        End If


    End Sub

    Private Sub 全て既読にするToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 全て既読にするToolStripMenuItem.Click
        If MsgBox("全てのアカウントのメールを既読にしますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "確認") = vbYes Then
            ' The confirmation asks about all accounts because CheckOnAll updates every row, not
            ' only the current account.
            CheckOnAll()
        End If
    End Sub
End Class
