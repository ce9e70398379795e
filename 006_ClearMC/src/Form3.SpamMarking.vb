' Handles the mail list's context menus: marking the selected mails as spam or not spam, adding
' senders to the refusal or safe lists, and passing open, source and export commands on to
' existing handlers. To mark a mail, the code reads its stored text file, splits the body into
' words with MeCab and stages the kept base forms in T_MailBody. It then walks that table to
' adjust per-word counts in T_FilterWord and T_IndefinableWord. The two marking handlers open the
' form-level Cn and SQLCm before calling their helper, which uses that same open connection and
' command. The row's 状態 then moves from '0' or '1' to '2', or from '2' back to '1'.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.IO
Imports System.Net.Mail
Imports CLMCom
Imports System.Runtime.Remoting
Imports System.Text.RegularExpressions
Partial Public Class Form3
    Inherits System.Windows.Forms.Form

#Region "BackgroundWorkerできること"

#End Region
#Region "Designerで定義"

#End Region

    ''' <summary>
    ''' Marks every selected row whose 状態 is '0' or '1'. It learns the row's words as spam when
    ''' PubFilterWord is set for the account, deletes a '0' mail from pop's mail list, and sets 状態
    ''' to '2'. Rows already at '2' are skipped, so repeating the command does not count the same
    ''' mail twice.
    ''' </summary>
    Private Sub これは迷惑メールですToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles これは迷惑メールですToolStripMenuItem.Click
        ' The account id comes from txtAccount and indexes both pop and PubFilterWord. The same
        ' text box filters the grid refill at the end.
        Dim wkNowID As Integer = txtAccount.Text
        If DataGridView1.CurrentRow Is Nothing Then
            Exit Sub
        End If
        If MsgBox("選択されているメールを迷惑メールとして処理します。よろしいですか？", vbQuestion + vbYesNo, "削除確認") = vbNo Then
            Exit Sub
        End If
        ' A return of -1 from TKMPConnect is treated as failure and stops the handler before the
        ' database is opened, so nothing is changed.
        If TKMPConnect(wkNowID) = -1 Then
            MessageBox.Show("接続失敗")
            Exit Sub
        End If

        ' Cn and SQLCm are form-level fields, not locals. 迷惑メール処理 runs its queries through them,
        ' so they must be open before it is called.
        Cn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MyApplication.UserAppDataPath & "\ClearMC.mdb")
        SQLCm = Cn.CreateCommand()
        Cn.Open()

        For Each wkRow As DataGridViewRow In DataGridView1.SelectedRows
            ' Cell 0 holds the UID. Doubling its single quotes lets it sit inside the quoted
            ' literal of the UPDATE below. Cell 6 is 状態, cell 7 is the stored file name without
            ' its .txt extension, and cell 9 is the charset.
            Dim wkUID As String = wkRow.Cells(0).Value '行が選択された時
            wkUID = wkUID.Replace("'", "''")
            Dim wkState As String = wkRow.Cells(6).Value
            Dim wkFileName As String = MyApplication.UserAppDataPath & "\ReceivedMailData\" & Trim(wkRow.Cells(7).Value) & ".txt"
            Dim wkEncode As String = wkRow.Cells(9).Value
            If wkState = "0" Or wkState = "1" Then
                'フィルタリング後受信

                If PubFilterWord(wkNowID) = True Then
                    '迷惑メールデータを読み込む
                    迷惑メール処理(wkFileName, wkEncode)
                End If

                ' Only state '0' rows are matched against pop's mail list by UID and deleted
                ' there. State '1' rows only get their words learned and 状態 changed.
                If wkState = "0" Then
                    For Each wkMail In pop(wkNowID).MailDatas
                        If wkMail.UID = wkUID Then
                            wkMail.Delete()
                        End If
                    Next
                End If

                ' This runs after the helper, which clears SQLCm.Parameters when it finishes, so
                ' the concatenated statement executes with no leftover parameter.
                SQLCm.CommandText = "UPDATE T_ReceivedMailList SET T_ReceivedMailList.状態 = '2' WHERE (((T_ReceivedMailList.UID)='" & wkUID & "'))"
                SQLCm.ExecuteNonQuery()
            End If
        Next

        pop(wkNowID).Close()

        ' Counts unread rows in state '0'. With no such rows the HAVING clause yields no row at
        ' all, so ExecuteScalar returns Nothing, and Nothing compares equal to "" in VB.
        ' RemotingSend therefore fires only when no unread state-'0' mail remains, and any
        ' exception it throws is ignored.
        SQLCm.CommandText = "SELECT Count(T_ReceivedMailList.既読) AS 既読のカウント FROM(T_ReceivedMailList) WHERE(((T_ReceivedMailList.状態) = '0')) GROUP BY T_ReceivedMailList.既読 HAVING (((T_ReceivedMailList.既読)=0));"
        Dim wkCount As String = SQLCm.ExecuteScalar
        If wkCount = "" Then
            Try
                RemotingSend("ClearMailCheckerMain", "CheckAll")
            Catch ex As Exception
            End Try
        End If

        Cn.Close()
        Cn = Nothing
        ' Reloads the grid's table for the current account so the changed 状態 values show.
        T_ReceivedMailListTableAdapter.Fill(ClearMCDataSet.T_ReceivedMailList, txtAccount.Text)

    End Sub
    ''' <summary>
    ''' Reads the mail body in the given charset and splits it into words. For each kept word it
    ''' raises the T_FilterWord count and lowers the T_IndefinableWord count. The caller must
    ''' already have Cn open and SQLCm created.
    ''' </summary>
    Private Sub 迷惑メール処理(wkFileName As String, wkEncode As String)
        Dim MR As New TKMP.Reader.MailReader(wkFileName, False)
        If wkEncode <> "" Then
            MR.EncodeCharset = wkEncode
        Else
            MR.EncodeCharset = "iso-2022-jp"
        End If
        Dim msg As String = MR.MainText
        Dim parse As String = ""
        ' The DLL under Program Files selects the MeCab wrapper, and the one under Program Files
        ' (x86) selects MeCab64. If neither is found, only a message is shown and parse stays
        ' empty, so the steps below clear T_MailBody and change no counts.
        If File.Exists("C:\Program Files\MeCab\bin\libmecab.dll") = True Then
            Using mecabParser As New MeCab()
                parse = mecabParser.Parse(msg).Replace(vbLf, vbCrLf)
            End Using
        ElseIf File.Exists("C:\Program Files (x86)\MeCab\bin\libmecab.dll") = True Then
            Using mecab As New MeCab64()
                parse = mecab.Parse(msg).Replace(vbLf, vbCrLf)
            End Using
        Else
            MsgBox("Mecabがインストールされていません。", vbOKOnly + vbCritical, "エラー")
        End If

        Dim i As Integer = 0
        ' T_MailBody is a scratch table holding only the current mail's words. It is emptied
        ' before each mail so that words from earlier mails are not counted again.
        SQLCm.CommandText = "Delete * From T_MailBody"
        SQLCm.ExecuteNonQuery()
        Dim rea As New StringReader(parse)
        Dim line As String
        Dim term() As String
        Dim info() As String
        Do While rea.Peek > -1
            line = rea.ReadLine()
            ' A MeCab output line is the surface form, a tab, then comma-separated features. Lines
            ' without exactly one tab are skipped, and so is the EOS sentence marker.
            term = Split(line, vbTab)
            If UBound(term) = 1 Then
                If term(0) = "EOS" Then Continue Do
                info = Split(term(1), ",")
                ' Only lines with nine feature fields are used. info(0) to info(2) are the
                ' part-of-speech levels tested below, and info(6) is the base form that gets
                ' stored. For example, a line whose info(0) is 名詞 and info(1) is 一般 passes the
                ' filter, and its base form is inserted.
                If UBound(info) = 8 Then
                    ' Drops particles, verbs, adverbs, auxiliaries, conjunctions, prefixes,
                    ' interjections, adnominals, symbols, numbers, pronouns, non-independent words
                    ' and person names. Words such as ordinary nouns and adjectives are kept.
                    If info(0) = "助詞" Or _
                        info(0) = "動詞" Or _
                        info(0) = "副詞" Or _
                        info(0) = "助動詞" Or _
                        info(0) = "接続詞" Or _
                        info(0) = "接頭詞" Or _
                        info(0) = "感動詞" Or _
                        info(0) = "連体詞" Or _
                        info(0) = "記号" Or _
                        info(1) = "数" Or _
                        info(1) = "代名詞" Or _
                        info(1) = "非自立" Or _
                        info(2) = "人名" Then
                        Continue Do
                    End If
                    ' Each token is inserted separately, so a word appearing three times adds
                    ' three rows and is counted three times in the pass below. An insert failure
                    ' is swallowed, and that token is simply not counted. i is only incremented
                    ' and never read.
                    Try
                        i += 1
                        SQLCm.CommandText = "INSERT INTO T_MailBody Values (?)"
                        SQLCm.Parameters.Clear()
                        SQLCm.Parameters.AddWithValue("@単語", info(6))
                        SQLCm.ExecuteNonQuery()
                    Catch ex As Exception

                    End Try
                End If
            End If
        Loop
        ' Clearing here keeps the word parameter from carrying over into the next statement run on
        ' SQLCm.
        SQLCm.Parameters.Clear()
        rea.Close()
        term = Nothing
        info = Nothing

        ' A second command reads T_MailBody so that SQLCm stays free for the lookups and updates
        ' issued while the reader is open.
        Dim SQLCm2 As OleDbCommand = Cn.CreateCommand()
        SQLCm2.CommandText = "SELECT * FROM T_MailBody"
        Dim SQLDR As OleDbDataReader = SQLCm2.ExecuteReader
        Do While SQLDR.Read
            ' One positional parameter is bound per word and reused by every statement in this
            ' iteration, since each of them has a single ?.
            SQLCm.Parameters.Clear()
            SQLCm.Parameters.AddWithValue("@単語", SQLDR(0))

            SQLCm.CommandText = "SELECT count(*) FROM T_FilterWord WHERE 単語=?"
            ' A word not yet in T_FilterWord is inserted with a count of 1. Otherwise its count
            ' rises by one.
            If CInt(SQLCm.ExecuteScalar) = 0 Then
                SQLCm.CommandText = "INSERT INTO T_FilterWord Values (?,1)"
                SQLCm.ExecuteNonQuery()
            Else
                SQLCm.CommandText = "UPDATE T_FilterWord SET T_FilterWord.出現回数 = [出現回数]+1 WHERE (((T_FilterWord.単語)=?));"
                SQLCm.ExecuteNonQuery()
            End If

            SQLCm.CommandText = "SELECT 出現回数 FROM T_IndefinableWord WHERE 単語=?"
            ' A missing T_IndefinableWord row makes ExecuteScalar return Nothing, which CInt turns
            ' into 0, and the UPDATE then matches no row. A count of exactly 1 removes the row
            ' instead of leaving it at 0. For example, 3 becomes 2, while 1 is deleted.
            If CInt(SQLCm.ExecuteScalar) = 1 Then
                SQLCm.CommandText = "DELETE *  FROM T_IndefinableWord WHERE (((T_IndefinableWord.単語)=?));"
                Debug.Print(SQLDR(0))
                SQLCm.ExecuteNonQuery()
            Else
                SQLCm.CommandText = "UPDATE T_IndefinableWord SET T_IndefinableWord.出現回数 = [出現回数]-1 WHERE (((T_IndefinableWord.単語)=?));"
                SQLCm.ExecuteNonQuery()
            End If
        Loop
        ' Leaves SQLCm without parameters for the caller's concatenated UPDATE.
        SQLCm.Parameters.Clear()
        SQLDR.Close()
        SQLDR = Nothing

    End Sub

    ''' <summary>
    ''' Every selection change asks for a preview. PreViewShow ignores the request while
    ''' BackgroundWorker1 is still running, so a change made during a run does not start another
    ''' one.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        PreViewShow()
    End Sub

    Private Sub PreViewShow()
        If BackgroundWorker1.IsBusy <> True Then
            ' 非同期処理を開始する
            BackgroundWorker1.RunWorkerAsync()
        End If
    End Sub

    Private Sub 設定ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' The reverse of the spam command. Only rows whose 状態 is '2' are processed: their words are
    ''' unlearned when PubFilterWord is set for the account, and 状態 becomes '1'. No server
    ''' connection is made, and the Cn and SQLCm fields are opened first for 正常メール処理.
    ''' </summary>
    Private Sub これは迷惑メールではありませんToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles これは迷惑メールではありませんToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then
            Exit Sub
        End If
        If MsgBox("選択されたメールを迷惑メールではないメールとしてマークしますか？", vbQuestion + vbYesNo, "確認") = vbNo Then
            Exit Sub
        End If
        Cn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MyApplication.UserAppDataPath & "\ClearMC.mdb")
        SQLCm = Cn.CreateCommand()
        Cn.Open()

        For Each wkRow As DataGridViewRow In DataGridView1.SelectedRows
            Dim wkUID As String = wkRow.Cells(0).Value '行が選択された時
            wkUID = wkUID.Replace("'", "''")

            Dim wkState As String = wkRow.Cells(6).Value
            Dim wkFileName As String = MyApplication.UserAppDataPath & "\ReceivedMailData\" & Trim(wkRow.Cells(7).Value) & ".txt"
            Dim wkEncode As String = wkRow.Cells(9).Value
            If wkState = "2" Then

                If PubFilterWord(txtAccount.Text) = True Then
                    '正常メールデータを読み込む
                    正常メール処理(wkFileName, wkEncode)
                End If
                ' The helper clears SQLCm.Parameters on exit, so this concatenated UPDATE runs
                ' with no parameters.
                SQLCm.CommandText = "UPDATE T_ReceivedMailList SET T_ReceivedMailList.状態 = '1' WHERE (((T_ReceivedMailList.UID)='" & wkUID & "'))"
                SQLCm.ExecuteNonQuery()
            End If
        Next

        Cn.Close()
        Cn = Nothing
        T_ReceivedMailListTableAdapter.Fill(ClearMCDataSet.T_ReceivedMailList, txtAccount.Text)

    End Sub
    ''' <summary>
    ''' Uses the same splitting and staging as 迷惑メール処理. Only the count adjustment in the second pass
    ''' differs.
    ''' </summary>
    Private Sub 正常メール処理(wkFileName As String, wkEncode As String)
        Dim MR As New TKMP.Reader.MailReader(wkFileName, False)
        ' An empty charset column falls back to iso-2022-jp, as when the mail was marked.
        If wkEncode <> "" Then
            MR.EncodeCharset = wkEncode
        Else
            MR.EncodeCharset = "iso-2022-jp"
        End If
        Dim msg As String = MR.MainText
        Dim parse As String = ""
        If File.Exists("C:\Program Files\MeCab\bin\libmecab.dll") = True Then
            Using mecabParser As New MeCab()
                parse = mecabParser.Parse(msg).Replace(vbLf, vbCrLf)
            End Using
        ElseIf File.Exists("C:\Program Files (x86)\MeCab\bin\libmecab.dll") = True Then
            Using mecab As New MeCab64()
                parse = mecab.Parse(msg).Replace(vbLf, vbCrLf)
            End Using
        Else
            MsgBox("Mecabがインストールされていません。", vbOKOnly + vbCritical, "エラー")
        End If

        Dim i As Integer = 0
        SQLCm.CommandText = "Delete * From T_MailBody"
        SQLCm.ExecuteNonQuery()
        Dim rea As New StringReader(parse)
        Dim line As String
        Dim term() As String
        Dim info() As String
        Do While rea.Peek > -1
            line = rea.ReadLine()
            term = Split(line, vbTab)
            If UBound(term) = 1 Then
                If term(0) = "EOS" Then Continue Do
                info = Split(term(1), ",")
                If UBound(info) = 8 Then
                    If info(0) = "助詞" Or _
                        info(0) = "動詞" Or _
                        info(0) = "副詞" Or _
                        info(0) = "助動詞" Or _
                        info(0) = "接続詞" Or _
                        info(0) = "接頭詞" Or _
                        info(0) = "感動詞" Or _
                        info(0) = "連体詞" Or _
                        info(0) = "記号" Or _
                        info(1) = "数" Or _
                        info(1) = "代名詞" Or _
                        info(1) = "非自立" Or _
                        info(2) = "人名" Then
                        Continue Do
                    End If
                    Try
                        i += 1
                        SQLCm.CommandText = "INSERT INTO T_MailBody Values (?)"
                        SQLCm.Parameters.Clear()
                        SQLCm.Parameters.AddWithValue("@単語", info(6))
                        SQLCm.ExecuteNonQuery()
                    Catch ex As Exception

                    End Try
                End If
            End If
        Loop
        SQLCm.Parameters.Clear()
        rea.Close()
        term = Nothing
        info = Nothing

        Dim SQLCm2 As OleDbCommand = Cn.CreateCommand()
        SQLCm2.CommandText = "SELECT * FROM T_MailBody"
        Dim SQLDR As OleDbDataReader = SQLCm2.ExecuteReader
        Do While SQLDR.Read
            SQLCm.Parameters.Clear()
            SQLCm.Parameters.AddWithValue("@単語", SQLDR(0))

            SQLCm.CommandText = "SELECT 出現回数 FROM T_FilterWord WHERE 単語=?"
            ' wkCount holds the word's T_FilterWord count before the change. A missing row gives 0
            ' through the Integer conversion of Nothing.
            Dim wkCount As Integer = SQLCm.ExecuteScalar
            ' A count of 1 deletes the row, and any other value is decremented. With no row, the
            ' UPDATE matches nothing.
            If wkCount = 1 Then
                SQLCm.CommandText = "DELETE *  FROM T_FilterWord WHERE (((T_FilterWord.単語)=?));"
                SQLCm.ExecuteNonQuery()
            Else
                SQLCm.CommandText = "UPDATE T_FilterWord SET T_FilterWord.出現回数 = [出現回数]-1 WHERE (((T_FilterWord.単語)=?));"
                SQLCm.ExecuteNonQuery()
            End If
            ' The T_IndefinableWord change depends on the old count. Above 1, the word is inserted
            ' with a count of 1 or its count rises by one. At 1 or 0, its T_IndefinableWord row is
            ' removed. For example, an old count of 3 leaves T_FilterWord at 2 and adds one to
            ' T_IndefinableWord.
            If wkCount > 1 Then
                SQLCm.CommandText = "SELECT count(*) FROM T_IndefinableWord WHERE 単語=?"
                If CInt(SQLCm.ExecuteScalar) = 0 Then
                    SQLCm.CommandText = "INSERT INTO T_IndefinableWord Values (?,1)"
                    SQLCm.ExecuteNonQuery()
                Else
                    SQLCm.CommandText = "UPDATE T_IndefinableWord SET T_IndefinableWord.出現回数 = [出現回数]+1 WHERE (((T_IndefinableWord.単語)=?));"
                    SQLCm.ExecuteNonQuery()
                End If
            Else
                SQLCm.CommandText = "DELETE *  FROM T_IndefinableWord WHERE (((T_IndefinableWord.単語)=?));"
                SQLCm.ExecuteNonQuery()
            End If
        Loop
        SQLCm.Parameters.Clear()
        SQLDR.Close()
        SQLDR = Nothing

    End Sub

    ''' <summary>
    ''' A second menu entry for the same command. sender and e are passed through unchanged.
    ''' </summary>
    Private Sub このメールは迷惑メールではありませんToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles このメールは迷惑メールではありませんToolStripMenuItem.Click
        これは迷惑メールではありませんToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' A second menu entry for the spam command. The handler still reads the grid's current
    ''' selection.
    ''' </summary>
    Private Sub このメールは迷惑メールですToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles このメールは迷惑メールですToolStripMenuItem.Click
        これは迷惑メールですToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Adds the sender of each selected row to T_RefusalMailAddress unless it is already present,
    ''' showing one message per row. Cn and SQLCm here are locals that shadow the form fields, so
    ''' the marking handlers' connection is not touched.
    ''' </summary>
    Private Sub 差出人を拒否リストに登録ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 差出人を拒否リストに登録ToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then
            Exit Sub
        End If
        If MsgBox("選択されている差出人を受信拒否リストに追加しますか？", vbQuestion + vbYesNo, "確認") = vbNo Then
            Exit Sub
        End If
        Dim wkMailAddress As String
        Dim Cn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MyApplication.UserAppDataPath & "\ClearMC.mdb")
        Dim SQLCm As OleDbCommand = Cn.CreateCommand()
        Cn.Open()

        For Each wkRow As DataGridViewRow In DataGridView1.SelectedRows
            ' Cell 3 goes through アドレス取得, and its result is both the lookup key and the stored
            ' value.
            wkMailAddress = アドレス取得(wkRow.Cells(3).Value)
            SQLCm.Parameters.Clear()
            SQLCm.Parameters.AddWithValue("@MailAddress", wkMailAddress)
            SQLCm.CommandText = "SELECT count(*) FROM T_RefusalMailAddress WHERE MailAddress=?"
            ' Checking the count first keeps one row per address. Two selected mails from the same
            ' sender give one 登録しました message and one すでに登録されています message.
            If CInt(SQLCm.ExecuteScalar) = 0 Then
                SQLCm.CommandText = "INSERT INTO T_RefusalMailAddress Values (?)"
                SQLCm.ExecuteNonQuery()
                MsgBox("登録しました。", vbOKOnly, "確認")
            Else
                MsgBox("すでに登録されています。", vbExclamation + vbOKOnly, "確認")
            End If
        Next

        Cn.Close()
        Cn = Nothing

    End Sub

    ''' <summary>
    ''' Same flow as the refusal-list handler, but the addresses are written to T_SafeMailAddress
    ''' instead.
    ''' </summary>
    Private Sub 差出人をセーフリストに登録ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 差出人をセーフリストに登録ToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then
            Exit Sub
        End If
        If MsgBox("選択されている差出人をセーフリストに追加しますか？", vbQuestion + vbYesNo, "確認") = vbNo Then
            Exit Sub
        End If
        Dim wkMailAddress As String
        Dim Cn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MyApplication.UserAppDataPath & "\ClearMC.mdb")
        Dim SQLCm As OleDbCommand = Cn.CreateCommand()
        Cn.Open()

        For Each wkRow As DataGridViewRow In DataGridView1.SelectedRows
            wkMailAddress = アドレス取得(wkRow.Cells(3).Value)
            SQLCm.Parameters.Clear()
            SQLCm.Parameters.AddWithValue("@MailAddress", wkMailAddress)
            SQLCm.CommandText = "SELECT count(*) FROM T_SafeMailAddress WHERE MailAddress=?"
            If CInt(SQLCm.ExecuteScalar) = 0 Then
                SQLCm.CommandText = "INSERT INTO T_SafeMailAddress Values (?)"
                SQLCm.ExecuteNonQuery()
                MsgBox("登録しました。", vbOKOnly, "確認")
            Else
                MsgBox("すでに登録されています。", vbExclamation + vbOKOnly, "確認")
            End If
        Next

        Cn.Close()
        Cn = Nothing

    End Sub

    ''' <summary>
    ''' Menu aliases from here on only forward to existing handlers, so the behaviour lives in
    ''' trsMailOpen_Click, trsSource_Click and trsSave_Click.
    ''' </summary>
    Private Sub メールを開くToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles メールを開くToolStripMenuItem.Click
        trsMailOpen_Click(sender, e)
    End Sub

    Private Sub ソースを開くToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles ソースを開くToolStripMenuItem1.Click
        trsSource_Click(sender, e)
    End Sub

    Private Sub Eml形式に出力ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles Eml形式に出力ToolStripMenuItem.Click
        trsSave_Click(sender, e)
    End Sub

    Private Sub 開くToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 開くToolStripMenuItem.Click
        trsMailOpen_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Forwards to the safe-list handler, which reads the grid selection itself.
    ''' </summary>
    Private Sub 差出人をセーフリストに登録ToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles 差出人をセーフリストに登録ToolStripMenuItem1.Click
        差出人をセーフリストに登録ToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Forwards to the refusal-list handler, so both menu entries add to T_RefusalMailAddress.
    ''' </summary>
    Private Sub 差出人を受信拒否リストに登録ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 差出人を受信拒否リストに登録ToolStripMenuItem.Click
        差出人を拒否リストに登録ToolStripMenuItem_Click(sender, e)
    End Sub


End Class
