' Handles the settings form's controls: checkboxes that enable their numeric inputs, the
' notification sound picker, the startup shortcut toggle, a connection test, and the editing of
' four lists (white words, safe sender addresses, refused addresses and refused words), each held
' in its own table of ClearMCDataSet with its own table adapter. A list button shows pnlList,
' stores a list code in GroupBox3.Tag and fills ListBox1 from that list's table. The add, delete
' and rename handlers then branch on that same Tag. Each changes rows in the in-memory table,
' rebuilds ListBox1 from the rows not marked Deleted, and writes the changes to the database
' through the adapter's Update. A list button therefore has to run before those handlers, so that
' Tag names a list and its table holds the loaded rows.
Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    Private Sub btnSoundSelect_Click(sender As System.Object, e As System.EventArgs) Handles btnSoundSelect.Click
        ' The dialog opens at the current sound path, and only the file-name part is preselected,
        ' so an existing choice appears highlighted.
        OpenFileDialog1.InitialDirectory = txtSoundFile.Text
        OpenFileDialog1.FileName = System.IO.Path.GetFileName(txtSoundFile.Text)
        ' Cancel keeps the sound file as it was; only an empty name falls back to the default sound.
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim n As String
        n = OpenFileDialog1.FileName
        If n = "" Then
            n = mdlKankyo.GetNotifySound()
        End If
        txtSoundFile.Text = n
        ' A chosen path that does not exist turns chkNoSound on rather than leaving sound enabled
        ' for a missing file.
        If System.IO.File.Exists(txtSoundFile.Text) = False Then
            MsgBox("サウンドファイルが見つかりません。")
            chkNoSound.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' numKeeping can only be edited while auto delete is checked; disabling it does not clear its
    ''' value.
    ''' </summary>
    Private Sub chkAutoDelete_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAutoDelete.CheckedChanged
        If chkAutoDelete.Checked = True Then
            numKeeping.Enabled = True
        Else
            numKeeping.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Enabling the word filter has two preconditions, checked in order: the MeCab library must be
    ''' present, and full-message receiving must be on.
    ''' </summary>
    Private Sub chkFilterWord_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilterWord.CheckedChanged
        If chkFilterWord.Checked = True Then
            ' Looks for libmecab.dll in the two fixed Program Files folders, one for 64-bit and
            ' one for 32-bit installs; either file is enough. Unchecking the box here raises
            ' CheckedChanged again with Checked False, and that call falls past the outer If and
            ' does nothing.
            If (System.IO.File.Exists("C:\Program Files\MeCab\bin\libmecab.dll") Or _
            System.IO.File.Exists("C:\Program Files (x86)\MeCab\bin\libmecab.dll")) = False Then
                MsgBox("この機能を有効にするにはMecabをインストールする必要があります。詳しくはHPをご覧下さい。", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "確認")
                chkFilterWord.Checked = False
                Return
            End If

            ' When full receiving is off, the user is asked to turn it on. Yes checks
            ' chkAllReceive and keeps the filter on; No unchecks the filter instead.
            If chkAllReceive.Checked = False Then
                If MsgBox("この機能を有効にするには、受信時にメール全体を受信する必要があります。よろしいですか？" + vbCr + _
                          "チェックの際メール全体を保存するにチェックが入ります。", vbQuestion + vbYesNo, "確認") = vbYes Then
                    chkAllReceive.Checked = True
                Else
                    chkFilterWord.Checked = False
                    Return
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the safe sender list. Tag "1" is what the add, delete and rename handlers read to pick
    ''' the T_SafeMailAddress table and its adapter.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Me.ListBox1.Items.Clear()
        ' The panel is moved to the position of rdoAccount1, so it sits over that area of the
        ' form.
        pnlList.Top = rdoAccount1.Top
        pnlList.Left = rdoAccount1.Left
        pnlList.Visible = True
        Me.GroupBox3.Text = "差出人セーフリスト"
        Me.GroupBox3.Tag = "1"
        Me.lblMessage.Text = "登録されたアドレスやドメイン名からの電子メールは、" + vbCr + "迷惑メールとして処理されません"
        ' Repaints the panel and its new caption before Fill, so the form does not look stale
        ' while the table loads.
        Me.Refresh()

        ' Loads the table from the database, then adds each row's first column to ListBox1 in
        ' table order.
        Me.T_SafeMailAddressTableAdapter.Fill(Me.ClearMCDataSet.T_SafeMailAddress)
        For i As Integer = 0 To Me.ClearMCDataSet.T_SafeMailAddress.Rows.Count - 1
            Me.ListBox1.Items.Add(Me.ClearMCDataSet.T_SafeMailAddress.Rows(i).Item(0))
        Next

        ' The regex option is shown only for the white word list; both address lists hide it.
        chkFilterRegex.Visible = False
    End Sub
    ''' <summary>
    ''' Opens the refused address list with Tag "2", using the same steps as the safe list but the
    ''' T_RefusalMailAddress table.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Me.ListBox1.Items.Clear()
        pnlList.Top = rdoAccount1.Top
        pnlList.Left = rdoAccount1.Left
        pnlList.Visible = True
        Me.GroupBox3.Text = "受信拒否リスト"
        Me.GroupBox3.Tag = "2"
        Me.lblMessage.Text = "登録されたアドレスやドメイン名からの電子メールは、" + vbCr + "迷惑メールとして処理されます"
        Me.Refresh()

        Me.T_RefusalMailAddressTableAdapter.Fill(Me.ClearMCDataSet.T_RefusalMailAddress)
        For i As Integer = 0 To Me.ClearMCDataSet.T_RefusalMailAddress.Rows.Count - 1
            Me.ListBox1.Items.Add(Me.ClearMCDataSet.T_RefusalMailAddress.Rows(i).Item(0))
        Next
        chkFilterRegex.Visible = False
    End Sub
    ''' <summary>
    ''' Opens the white word list with Tag "0", backed by T_WhiteWord.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Me.ListBox1.Items.Clear()
        pnlList.Top = rdoAccount1.Top
        pnlList.Left = rdoAccount1.Left
        pnlList.Visible = True
        Me.GroupBox3.Text = "ホワイトワード"
        Me.GroupBox3.Tag = "0"
        Me.lblMessage.Text = "件名に登録されたワードを含む電子メールは、迷惑メールとして処理されません"
        Me.Refresh()
        Me.T_WhiteWordTableAdapter.Fill(Me.ClearMCDataSet.T_WhiteWord)
        For i As Integer = 0 To Me.ClearMCDataSet.T_WhiteWord.Rows.Count - 1
            Me.ListBox1.Items.Add(Me.ClearMCDataSet.T_WhiteWord.Rows(i).Item(0))
        Next
        chkFilterRegex.Visible = True
    End Sub
    ''' <summary>
    ''' Adds one entry to the list named by GroupBox3.Tag. Tag holds a string such as "0", and the
    ''' Case values are numbers, so the Select relies on VB's late-bound numeric comparison of the
    ''' two.
    ''' </summary>
    Private Sub btnAddNew_Click(sender As System.Object, e As System.EventArgs) Handles btnAddNew.Click
        Dim tmpStr As String
        Dim tbl As DataTable
        Dim nr As DataRow
        Select Case Me.GroupBox3.Tag
            Case 0
                ' InputBox returns an empty string both on Cancel and on blank input, so either
                ' case adds nothing.
                tmpStr = InputBox("登録するワードを入力して下さい")
                If tmpStr <> "" Then

                    tbl = Me.ClearMCDataSet.Tables("T_WhiteWord")
                    ' Looks for an existing row with the same value in the 単語 column. Single
                    ' quotes are doubled so that the input stays one literal in the filter; for
                    ' example O'Neil becomes 'O''Neil'. Any match shows the already-exists message
                    ' and leaves the sub before a row is added.
                    For Each r As DataRow In tbl.Select("単語='" + tmpStr.Replace("'", "''") + "'")
                        MsgBox("すでにワードが存在します。", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "ワード追加")
                        Exit Sub
                    Next
                    ' The new row goes into column 0 and is added in the Added state, which Update
                    ' later sends as an insert.
                    nr = tbl.NewRow
                    nr(0) = tmpStr
                    tbl.Rows.Add(nr)
                    nr = Nothing
                    tbl = Nothing
                    Me.Validate()

                    ' ListBox1 is rebuilt from the whole table, so the new row appears at its
                    ' position in Rows, at the end.
                    Me.ListBox1.Items.Clear()
                    For i As Integer = 0 To Me.ClearMCDataSet.T_WhiteWord.Rows.Count - 1
                        Me.ListBox1.Items.Add(Me.ClearMCDataSet.T_WhiteWord.Rows(i).Item(0))
                    Next
                    ' Validate and EndEdit commit any pending edit from controls bound through the
                    ' binding source before Update reads the table's changes.
                    Me.Validate()
                    Me.TWhiteWordBindingSource.EndEdit()

                    Me.T_WhiteWordTableAdapter.Update(Me.ClearMCDataSet.T_WhiteWord)
                End If
            ' Same steps for safe sender addresses, using the MailAddress column for the duplicate
            ' check.
            Case 1
                tmpStr = InputBox("登録するメールアドレスまたはドメイン名を入力して下さい")
                If tmpStr <> "" Then
                    tbl = Me.ClearMCDataSet.Tables("T_SafeMailAddress")
                    For Each r As DataRow In tbl.Select("MailAddress='" + tmpStr.Replace("'", "''") + "'")
                        MsgBox("すでにアドレスが存在します。", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "アドレス追加")
                        Exit Sub
                    Next
                    nr = tbl.NewRow
                    nr(0) = tmpStr
                    tbl.Rows.Add(nr)
                    nr = Nothing
                    tbl = Nothing
                    Me.Validate()

                    Me.ListBox1.Items.Clear()
                    For i As Integer = 0 To Me.ClearMCDataSet.T_SafeMailAddress.Rows.Count - 1
                        Me.ListBox1.Items.Add(Me.ClearMCDataSet.T_SafeMailAddress.Rows(i).Item(0))
                    Next

                    Me.Validate()
                    Me.TSafeMailAddressBindingSource.EndEdit()

                    Me.T_SafeMailAddressTableAdapter.Update(Me.ClearMCDataSet.T_SafeMailAddress)
                End If
            ' Same steps for refused addresses, again matching on MailAddress.
            Case 2
                tmpStr = InputBox("登録するメールアドレスまたはドメイン名を入力して下さい")
                If tmpStr <> "" Then
                    tbl = Me.ClearMCDataSet.Tables("T_RefusalMailAddress")
                    For Each r As DataRow In tbl.Select("MailAddress='" + tmpStr.Replace("'", "''") + "'")
                        MsgBox("すでにアドレスが存在します。", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "アドレス追加")
                        Exit Sub
                    Next
                    nr = tbl.NewRow
                    nr(0) = tmpStr
                    tbl.Rows.Add(nr)
                    nr = Nothing
                    tbl = Nothing
                    Me.Validate()

                    Me.ListBox1.Items.Clear()
                    For i As Integer = 0 To Me.ClearMCDataSet.T_RefusalMailAddress.Rows.Count - 1
                        Me.ListBox1.Items.Add(Me.ClearMCDataSet.T_RefusalMailAddress.Rows(i).Item(0))
                    Next
                    Me.Validate()
                    Me.TRefusalMailAddressBindingSource.EndEdit()

                    Me.T_RefusalMailAddressTableAdapter.Update(Me.ClearMCDataSet.T_RefusalMailAddress)

                End If
            ' Same steps for refused words, matching on the 単語 column of T_RefusalWord.
            Case 3
                tmpStr = InputBox("登録するワードを入力して下さい")
                If tmpStr <> "" Then
                    tbl = Me.ClearMCDataSet.Tables("T_RefusalWord")
                    For Each r As DataRow In tbl.Select("単語='" + tmpStr.Replace("'", "''") + "'")
                        MsgBox("すでにワードが存在します。", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "ワード追加")
                        Exit Sub
                    Next
                    nr = tbl.NewRow
                    nr(0) = tmpStr
                    tbl.Rows.Add(nr)
                    nr = Nothing
                    tbl = Nothing
                    Me.Validate()

                    Me.ListBox1.Items.Clear()
                    For i As Integer = 0 To Me.ClearMCDataSet.T_RefusalWord.Rows.Count - 1
                        Me.ListBox1.Items.Add(Me.ClearMCDataSet.T_RefusalWord.Rows(i).Item(0))
                    Next

                    Me.Validate()
                    Me.TRefusalWordBindingSource.EndEdit()

                    Me.T_RefusalWordTableAdapter.Update(Me.ClearMCDataSet.T_RefusalWord)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Deletes every selected entry of the current list after a single confirmation, then saves the
    ''' table.
    ''' </summary>
    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        Dim intRow As Integer    'データ行インデックス
        Dim tmpStr As String

        ' SelectedIndex is -1 when nothing is selected.
        If ListBox1.SelectedIndex = -1 Then Exit Sub

        ' The selected texts are copied first because ListBox1 is cleared later in this sub. The
        ' array's upper bound is Count - 1, so three selected items fill tmpArr(0) to tmpArr(2).
        Dim tmpArr(ListBox1.SelectedItems.Count - 1) As String
        For i As Integer = 0 To ListBox1.SelectedItems.Count - 1
            tmpArr(i) = CStr(ListBox1.SelectedItems(i))
        Next
        ' With one item selected, the confirmation names that item; with several, it uses a
        ' generic message.
        If ListBox1.SelectedItems.Count = 1 Then
            tmpStr = tmpArr(0) & "を削除しますか？"
        Else
            tmpStr = "選択された項目を削除しますか？"
        End If
        Select Case Me.GroupBox3.Tag
            Case 0
                ' Answering No leaves the sub with nothing marked for deletion.
                If MsgBox(tmpStr, MsgBoxStyle.YesNo + MsgBoxStyle.Question, "ワード削除") = MsgBoxResult.No Then Exit Sub
                For i As Integer = 0 To UBound(tmpArr)
                    ' For each selected text, the rows are scanned in order. Rows already marked
                    ' Deleted are skipped, because reading Item on a deleted row throws. Only the
                    ' first matching row is deleted, and Exit For leaves just the inner loop, so
                    ' selecting "a" and "b" runs two separate scans.
                    For intRow = 0 To Me.ClearMCDataSet.T_WhiteWord.Rows.Count - 1
                        If Me.ClearMCDataSet.T_WhiteWord.Rows(intRow).RowState <> DataRowState.Deleted Then
                            If Me.ClearMCDataSet.T_WhiteWord.Rows(intRow).Item(0) = tmpArr(i) Then
                                Me.ClearMCDataSet.T_WhiteWord.Rows(intRow).Delete()
                                Exit For
                            End If
                        End If
                    Next
                Next

                Me.Validate()

                Me.ListBox1.Items.Clear()
                ' Deleted rows stay in Rows until Update accepts the changes, so the rebuild must
                ' skip them or the removed entries would reappear, or the read would throw.
                For intRow = 0 To Me.ClearMCDataSet.T_WhiteWord.Rows.Count - 1
                    If Me.ClearMCDataSet.T_WhiteWord.Rows(intRow).RowState <> DataRowState.Deleted Then
                        Me.ListBox1.Items.Add(Me.ClearMCDataSet.T_WhiteWord.Rows(intRow).Item(0))
                    End If
                Next
                Me.Validate()
                Me.TWhiteWordBindingSource.EndEdit()

                ' Update sends the rows marked Deleted to the database as deletes.
                Me.T_WhiteWordTableAdapter.Update(Me.ClearMCDataSet.T_WhiteWord)
            ' Same deletion steps for the safe sender table.
            Case 1
                If MsgBox(tmpStr, MsgBoxStyle.YesNo + MsgBoxStyle.Question, "アドレス削除") = MsgBoxResult.No Then Exit Sub
                For i As Integer = 0 To UBound(tmpArr)
                    For intRow = 0 To Me.ClearMCDataSet.T_SafeMailAddress.Rows.Count - 1
                        If Me.ClearMCDataSet.T_SafeMailAddress.Rows(intRow).RowState <> DataRowState.Deleted Then
                            If Me.ClearMCDataSet.T_SafeMailAddress.Rows(intRow).Item(0) = tmpArr(i) Then
                                Me.ClearMCDataSet.T_SafeMailAddress.Rows(intRow).Delete()
                                Exit For
                            End If
                        End If
                    Next
                Next

                Me.Validate()
                Me.ListBox1.Items.Clear()
                For intRow = 0 To Me.ClearMCDataSet.T_SafeMailAddress.Rows.Count - 1
                    If Me.ClearMCDataSet.T_SafeMailAddress.Rows(intRow).RowState <> DataRowState.Deleted Then
                        Me.ListBox1.Items.Add(Me.ClearMCDataSet.T_SafeMailAddress.Rows(intRow).Item(0))
                    End If
                Next
                Me.Validate()
                Me.TSafeMailAddressBindingSource.EndEdit()

                Me.T_SafeMailAddressTableAdapter.Update(Me.ClearMCDataSet.T_SafeMailAddress)
            ' Same deletion steps for the refused address table.
            Case 2
                If MsgBox(tmpStr, MsgBoxStyle.YesNo + MsgBoxStyle.Question, "アドレス削除") = MsgBoxResult.No Then Exit Sub
                For i As Integer = 0 To UBound(tmpArr)
                    For intRow = 0 To Me.ClearMCDataSet.T_RefusalMailAddress.Rows.Count - 1
                        If Me.ClearMCDataSet.T_RefusalMailAddress.Rows(intRow).RowState <> DataRowState.Deleted Then
                            If Me.ClearMCDataSet.T_RefusalMailAddress.Rows(intRow).Item(0) = tmpArr(i) Then
                                Me.ClearMCDataSet.T_RefusalMailAddress.Rows(intRow).Delete()
                                Exit For
                            End If
                        End If
                    Next
                Next

                Me.Validate()
                Me.ListBox1.Items.Clear()
                For intRow = 0 To Me.ClearMCDataSet.T_RefusalMailAddress.Rows.Count - 1
                    If Me.ClearMCDataSet.T_RefusalMailAddress.Rows(intRow).RowState <> DataRowState.Deleted Then
                        Me.ListBox1.Items.Add(Me.ClearMCDataSet.T_RefusalMailAddress.Rows(intRow).Item(0))
                    End If
                Next
                Me.Validate()
                Me.TRefusalMailAddressBindingSource.EndEdit()
                Me.T_RefusalMailAddressTableAdapter.Update(Me.ClearMCDataSet.T_RefusalMailAddress)
            ' Same deletion steps for the refused word table.
            Case 3
                If MsgBox(tmpStr, MsgBoxStyle.YesNo + MsgBoxStyle.Question, "ワード削除") = MsgBoxResult.No Then Exit Sub
                For i As Integer = 0 To UBound(tmpArr)
                    For intRow = 0 To Me.ClearMCDataSet.T_RefusalWord.Rows.Count - 1
                        If Me.ClearMCDataSet.T_RefusalWord.Rows(intRow).RowState <> DataRowState.Deleted Then
                            If Me.ClearMCDataSet.T_RefusalWord.Rows(intRow).Item(0) = tmpArr(i) Then
                                Me.ClearMCDataSet.T_RefusalWord.Rows(intRow).Delete()
                                Exit For
                            End If
                        End If
                    Next
                Next

                Me.Validate()
                Me.ListBox1.Items.Clear()
                For intRow = 0 To Me.ClearMCDataSet.T_RefusalWord.Rows.Count - 1
                    If Me.ClearMCDataSet.T_RefusalWord.Rows(intRow).RowState <> DataRowState.Deleted Then
                        Me.ListBox1.Items.Add(Me.ClearMCDataSet.T_RefusalWord.Rows(intRow).Item(0))
                    End If
                Next
                Me.Validate()
                Me.TRefusalWordBindingSource.EndEdit()

                Me.T_RefusalWordTableAdapter.Update(Me.ClearMCDataSet.T_RefusalWord)
        End Select
    End Sub
    ''' <summary>
    ''' Renames the selected entry of the current list to text entered by the user, then saves the
    ''' table.
    ''' </summary>
    Private Sub btnUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdate.Click
        Dim intRow As Integer    'データ行インデックス
        Dim orgTxt As String
        Dim tmpStr As String

        If ListBox1.SelectedIndex = -1 Then Exit Sub

        ' ListBox1.Text gives the selected item's text; with several items selected, it is the
        ' first of them.
        tmpStr = ListBox1.Text
        orgTxt = tmpStr

        ' Tags 0 and 3 (white and refused words) ask for a word; the address lists use the
        ' address prompt.
        If GroupBox3.Tag = 0 Or GroupBox3.Tag = 3 Then
            tmpStr = InputBox("変更するワード名を入力してください。", "ワード名称変更", tmpStr)
        Else
            tmpStr = InputBox("変更するアドレス名を入力してください。", "アドレス名称変更", tmpStr)
        End If

        ' Cancel or blank input gives an empty string, and unchanged text needs no update, so both
        ' return without touching the table.
        If tmpStr = "" Then Exit Sub
        If orgTxt = tmpStr Then Exit Sub

        Select Case Me.GroupBox3.Tag
            Case 0
                ' Every non-deleted row equal to the old text is renamed, because the loop does
                ' not stop at the first match. If setting the value throws, for example on a
                ' constraint violation, the already-exists message is shown and that row keeps its
                ' old value.
                For intRow = 0 To Me.ClearMCDataSet.T_WhiteWord.Rows.Count - 1
                    If Me.ClearMCDataSet.T_WhiteWord.Rows(intRow).RowState <> DataRowState.Deleted Then
                        If Me.ClearMCDataSet.T_WhiteWord.Rows(intRow).Item(0) = orgTxt Then
                            Try
                                Me.ClearMCDataSet.T_WhiteWord.Rows(intRow).Item(0) = tmpStr
                            Catch
                                MsgBox("すでに存在します")
                            End Try
                        End If
                    End If
                Next

                ' The list is rebuilt from the table, so it shows whatever the rename loop
                ' actually stored.
                Me.ListBox1.Items.Clear()
                For intRow = 0 To Me.ClearMCDataSet.T_WhiteWord.Rows.Count - 1
                    If Me.ClearMCDataSet.T_WhiteWord.Rows(intRow).RowState <> DataRowState.Deleted Then
                        Me.ListBox1.Items.Add(Me.ClearMCDataSet.T_WhiteWord.Rows(intRow).Item(0))
                    End If
                Next
                Me.Validate()
                Me.TWhiteWordBindingSource.EndEdit()

                ' Update sends the modified rows to the database.
                Me.T_WhiteWordTableAdapter.Update(Me.ClearMCDataSet.T_WhiteWord)
            ' Same rename steps for the safe sender table.
            Case 1
                For intRow = 0 To Me.ClearMCDataSet.T_SafeMailAddress.Rows.Count - 1
                    If Me.ClearMCDataSet.T_SafeMailAddress.Rows(intRow).RowState <> DataRowState.Deleted Then
                        If Me.ClearMCDataSet.T_SafeMailAddress.Rows(intRow).Item(0) = orgTxt Then
                            Try
                                Me.ClearMCDataSet.T_SafeMailAddress.Rows(intRow).Item(0) = tmpStr
                            Catch
                                MsgBox("すでに存在します")
                            End Try
                        End If
                    End If
                Next

                Me.ListBox1.Items.Clear()
                For intRow = 0 To Me.ClearMCDataSet.T_SafeMailAddress.Rows.Count - 1
                    If Me.ClearMCDataSet.T_SafeMailAddress.Rows(intRow).RowState <> DataRowState.Deleted Then
                        Me.ListBox1.Items.Add(Me.ClearMCDataSet.T_SafeMailAddress.Rows(intRow).Item(0))
                    End If
                Next
                Me.Validate()
                Me.TSafeMailAddressBindingSource.EndEdit()

                Me.T_SafeMailAddressTableAdapter.Update(Me.ClearMCDataSet.T_SafeMailAddress)
            ' Same rename steps for the refused address table.
            Case 2
                For intRow = 0 To Me.ClearMCDataSet.T_RefusalMailAddress.Rows.Count - 1
                    If Me.ClearMCDataSet.T_RefusalMailAddress.Rows(intRow).RowState <> DataRowState.Deleted Then
                        If Me.ClearMCDataSet.T_RefusalMailAddress.Rows(intRow).Item(0) = orgTxt Then
                            Try
                                Me.ClearMCDataSet.T_RefusalMailAddress.Rows(intRow).Item(0) = tmpStr
                            Catch
                                MsgBox("すでに存在します")
                            End Try
                        End If
                    End If
                Next

                Me.Validate()
                Me.ListBox1.Items.Clear()
                For intRow = 0 To Me.ClearMCDataSet.T_RefusalMailAddress.Rows.Count - 1
                    If Me.ClearMCDataSet.T_RefusalMailAddress.Rows(intRow).RowState <> DataRowState.Deleted Then
                        Me.ListBox1.Items.Add(Me.ClearMCDataSet.T_RefusalMailAddress.Rows(intRow).Item(0))
                    End If
                Next
                Me.Validate()
                Me.TRefusalMailAddressBindingSource.EndEdit()

                Me.T_RefusalMailAddressTableAdapter.Update(Me.ClearMCDataSet.T_RefusalMailAddress)
            ' Same rename steps for the refused word table.
            Case 3
                For intRow = 0 To Me.ClearMCDataSet.T_RefusalWord.Rows.Count - 1
                    If Me.ClearMCDataSet.T_RefusalWord.Rows(intRow).RowState <> DataRowState.Deleted Then
                        If Me.ClearMCDataSet.T_RefusalWord.Rows(intRow).Item(0) = orgTxt Then
                            Try
                                Me.ClearMCDataSet.T_RefusalWord.Rows(intRow).Item(0) = tmpStr
                            Catch
                                MsgBox("すでに存在します")
                            End Try
                        End If
                    End If
                Next

                Me.ListBox1.Items.Clear()
                For intRow = 0 To Me.ClearMCDataSet.T_RefusalWord.Rows.Count - 1
                    If Me.ClearMCDataSet.T_RefusalWord.Rows(intRow).RowState <> DataRowState.Deleted Then
                        Me.ListBox1.Items.Add(Me.ClearMCDataSet.T_RefusalWord.Rows(intRow).Item(0))
                    End If
                Next
                Me.Validate()
                Me.TRefusalWordBindingSource.EndEdit()

                Me.T_RefusalWordTableAdapter.Update(Me.ClearMCDataSet.T_RefusalWord)
        End Select
    End Sub

    ''' <summary>
    ''' Checking the box puts a ClearMC.lnk shortcut in the user's Startup folder, and unchecking it
    ''' removes that file.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Dim objShell As Object
        Dim targetPath As String
        Dim objLink As Object

        targetPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Startup) & "\ClearMC.lnk"

        If CheckBox1.Checked = True Then
            '登録されていない場合
            If System.IO.File.Exists(targetPath) = False Then
                ' Creates the shortcut through the late-bound WScript.Shell COM object.
                ' CreateShortcut only builds the object; nothing is written until Save. The target
                ' is ClearMC.exe in the folder returned by mdlKankyo.GetAppPath.
                objShell = CreateObject("WScript.Shell")

                objLink = objShell.CreateShortcut(targetPath)

                objLink.Description = ""
                objLink.TargetPath = mdlKankyo.GetAppPath() & "\ClearMC.exe"

                objLink.Save()
                MsgBox("登録しました。", MsgBoxStyle.OkOnly, "スタートアップ登録")
            End If
        Else
            ' Kill deletes the shortcut file, and only if it exists. With the box checked and a
            ' shortcut already present, the existing one is kept and no message appears.
            If System.IO.File.Exists(targetPath) = True Then
                'スタートアップから削除
                Kill(targetPath)
            End If
        End If

    End Sub

    ''' <summary>
    ''' numCheckDelay is editable only while the delay option is checked.
    ''' </summary>
    Private Sub chkCheckDelay_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkCheckDelay.CheckedChanged
        If chkCheckDelay.Checked = True Then
            numCheckDelay.Enabled = True
        Else
            numCheckDelay.Enabled = False
        End If
    End Sub

    Private Sub btnConnectionTest_Click(sender As System.Object, e As System.EventArgs) Handles btnConnectionTest.Click
        ' CInt parses the account text; text that is not numeric throws before ConnectionTest is
        ' called.
        ConnectionTest(CInt(txtAccount.Text))
    End Sub
End Class
