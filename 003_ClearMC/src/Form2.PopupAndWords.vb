Imports System.Data.OleDb
Imports System.IO
Imports System.Text

Imports ClearMC.ClearMC_Remoting

Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the word-list panel over the first account radio button and refills both list views
    ''' from T_FilterWord and T_IndefinableWord, highest occurrence count first; both lists are
    ''' cleared first, so reopening the panel never duplicates rows.
    ''' </summary>
    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click

        pnlFilterWord.Top = rdoAccount1.Top
        pnlFilterWord.Left = rdoAccount1.Left
        pnlFilterWord.Visible = True

        'フィルタ単語に追記
        lsvFilterWord.Items.Clear()
        lsvFilterWord2.Items.Clear()
        ' Each handler opens its own connection to ClearMC.mdb under the user's app-data folder,
        ' and the Using block closes it even when the handler exits early.
        Using acsdb As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + UserAppDataPath + "\ClearMC.mdb")
            'ファイルオープン
            acsdb.Open()

            'コマンド生成
            Dim cmd As OleDbCommand
            cmd = acsdb.CreateCommand()
            cmd.CommandText = "SELECT * FROM T_FilterWord ORDER BY 出現回数 DESC"

            'クエリ実行
            Dim odr As OleDbDataReader

            odr = cmd.ExecuteReader()
            Do While odr.Read
                ' Column 0 of each row becomes the item text (the word) and column 1 becomes the
                ' subitem (its occurrence count).
                lsvFilterWord.Items.Add(odr.Item(0))
                lsvFilterWord.Items(lsvFilterWord.Items.Count() - 1).SubItems.Add(odr.Item(1))
            Loop
            odr.Close()
            ' Sort re-orders the first list by the list view's own Sorting and ListViewItemSorter
            ' settings, so its final order is set there; the second list keeps the query's count
            ' order.
            lsvFilterWord.Sort()
            ' The command is reused on the same connection, so the previous reader has to be
            ' closed first; an OleDb connection allows only one open reader at a time.
            cmd.CommandText = "SELECT * FROM T_IndefinableWord ORDER BY 出現回数 DESC"
            odr = cmd.ExecuteReader()
            Do While odr.Read
                lsvFilterWord2.Items.Add(odr.Item(0))
                lsvFilterWord2.Items(lsvFilterWord2.Items.Count() - 1).SubItems.Add(odr.Item(1))
            Loop
            odr.Close()
            odr = Nothing

            cmd = Nothing
        End Using

    End Sub

    Private Sub Button28_Click(sender As Object, e As EventArgs) Handles Button28.Click
        pnlFilterWord.Visible = False
    End Sub

    ''' <summary>
    ''' Lets the user pick a popup background image and previews it in pcbPopup; cancelling the
    ''' dialog leaves the path and the preview unchanged.
    ''' </summary>
    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click
        'ファイル選択// 22/12/20
        OpenFileDialog4.InitialDirectory = txtPopupFile.Text
        OpenFileDialog4.FileName = System.IO.Path.GetFileName(txtPopupFile.Text)
        If OpenFileDialog4.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim wkFilePath As String = OpenFileDialog4.FileName
        txtPopupFile.Text = wkFilePath

        ' A missing file switches the popup style back to the blue preset instead of keeping a
        ' picture that can't be shown.
        If Not File.Exists(txtPopupFile.Text) Then
            MsgBox("画像ファイルが見つかりません。")
            rdbBlue.Checked = True
            Exit Sub
        End If
        ' The old image is disposed before it is replaced because an image from Bitmap.FromFile
        ' keeps its file locked and holds GDI resources until disposed.
        If pcbPopup.Image IsNot Nothing Then pcbPopup.Image.Dispose()
        pcbPopup.Image = Bitmap.FromFile(wkFilePath)
    End Sub

    Private Sub rdbSelectBMP_CheckedChanged(sender As Object, e As EventArgs) Handles rdbSelectBMP.CheckedChanged

    End Sub

    Private Sub rdbColor_CheckedChanged(sender As Object, e As EventArgs) Handles rdbColor.CheckedChanged

    End Sub

    Private Sub rdbBlue_CheckedChanged(sender As Object, e As EventArgs) Handles rdbBlue.CheckedChanged

    End Sub

    ''' <summary>
    ''' Marks the custom-colour option and opens the colour picker; the dialog result is ignored, so
    ''' cancelling keeps the previous ColorDialog1.Color, and the timer then repaints the preview
    ''' band in that colour.
    ''' </summary>
    Private Sub btnColorSelect_Click(sender As Object, e As EventArgs) Handles btnColorSelect.Click
        rdbColor.Checked = True
        ColorDialog1.ShowDialog()
        timPopup.Start()
    End Sub
    ''' <summary>
    ''' Paints a vertical gradient from wkColor1 at the top to wkColor2 at the bottom across the
    ''' whole picture box by drawing one line down its centre with a pen as wide as the box; for a
    ''' 200 by 50 box the line runs from (100,0) to (100,50) and its 200-pixel width covers x from 0
    ''' to 200.
    ''' </summary>
    Private Sub pictureboxPaint(wkColor1 As Color, wkColor2 As Color)
        '帯をピクチャーに表示 22/12/05
        Dim g2 As Graphics
        g2 = pcbPopup.CreateGraphics
        Dim wkHeigth As Integer = pcbPopup.Height
        Dim wkWidth As Integer = pcbPopup.Width
        Dim wkCenterX As Integer
        wkCenterX = CInt(wkWidth / 2)
        Dim lgb As System.Drawing.Drawing2D.LinearGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(
        New Point(wkCenterX, 0), New Point(wkCenterX, wkHeigth), wkColor1, wkColor2)
        ' The pen takes its colours from the gradient brush, so every point on the line gets the
        ' colour the brush gives for its height.
        Dim pn As Pen = New Pen(lgb, wkWidth)

        g2.DrawLine(pn, wkCenterX, 0, wkCenterX, wkHeigth)

        pn.Dispose()
        lgb.Dispose()
        g2.Dispose()
    End Sub

    Private Sub pcbPopup_Click(sender As Object, e As EventArgs) Handles pcbPopup.Click

    End Sub

    Private Sub GroupBox8_Enter(sender As Object, e As EventArgs) Handles GroupBox8.Enter

    End Sub

    Private Sub pnlFilterWord_Paint(sender As Object, e As PaintEventArgs) Handles pnlFilterWord.Paint

    End Sub

    ''' <summary>
    ''' Adds a word typed by the user to T_FilterWord with a count of 0 and appends it to the first
    ''' list; an empty entry or a cancelled input box adds nothing.
    ''' </summary>
    Private Sub btnWordAdd_Click(sender As Object, e As EventArgs) Handles btnWordAdd.Click
        Dim wordname As String = InputBox("追加する単語を入力してください。", "単語登録")
        If wordname = "" Then Exit Sub

        Using acsdb As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + UserAppDataPath + "\ClearMC.mdb")
            'ファイルオープン
            acsdb.Open()

            'コマンド生成
            Dim cmd As OleDbCommand
            cmd = acsdb.CreateCommand()
            cmd.CommandText = "SELECT * FROM T_FilterWord WHERE 単語=?"
            ' OleDb binds parameters by position, so the name is only a label; this single
            ' parameter fills the ? in this query and in the INSERT below.
            cmd.Parameters.AddWithValue("@単語", wordname)

            ' ExecuteScalar returns Nothing when no row matches; CStr passes Nothing through, and
            ' VB treats a Nothing string as equal to "", so only an existing word is reported as a
            ' duplicate.
            Dim collst As String = CStr(cmd.ExecuteScalar())
            If collst <> "" Then
                MsgBox("既に登録済みです。", vbOKOnly, "単語登録")
                Exit Sub
            End If

            ' The parameter added above is still attached to the command, so the same word fills
            ' the ? here and the count column starts at 0.
            cmd.CommandText = "INSERT INTO T_FilterWord Values(?,0)"
            cmd.ExecuteNonQuery()

            cmd = Nothing
        End Using

        ' The list view is only updated once the insert has run, so a database error leaves the
        ' list unchanged.
        lsvFilterWord.Items.Add(wordname)
        lsvFilterWord.Items(lsvFilterWord.Items.Count() - 1).SubItems.Add(0)


    End Sub

    ''' <summary>
    ''' Deletes the first selected word from T_FilterWord and from the list after the user confirms;
    ''' with nothing selected it does nothing.
    ''' </summary>
    Private Sub btnWordDelete_Click(sender As Object, e As EventArgs) Handles btnWordDelete.Click

        If lsvFilterWord.SelectedItems.Count() = 0 Then
            Exit Sub
        End If
        If MsgBox("選択した単語を削除しますか？", MsgBoxStyle.YesNo, "単語削除") = MsgBoxResult.Yes Then
            Using acsdb As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + UserAppDataPath + "\ClearMC.mdb")
                'ファイルオープン
                acsdb.Open()

                'コマンド生成
                Dim cmd As OleDbCommand
                cmd = acsdb.CreateCommand()
                cmd.CommandText = "DELETE FROM T_FilterWord WHERE 単語=?"
                cmd.Parameters.AddWithValue("@単語", lsvFilterWord.SelectedItems(0).Text)
                cmd.ExecuteNonQuery()

            End Using
            ' Only the first selected item is removed, matching the single row deleted by the
            ' query.
            lsvFilterWord.Items.RemoveAt(lsvFilterWord.SelectedItems(0).Index)
        End If

    End Sub

    ''' <summary>
    ''' Adds a word to T_IndefinableWord and the second list, using the same duplicate check and
    ''' zero starting count as the handler for the first list.
    ''' </summary>
    Private Sub btnWordAdd1_Click(sender As Object, e As EventArgs) Handles btnWordAdd1.Click
        Dim wordname As String = InputBox("追加する単語を入力してください。", "単語登録")
        If wordname = "" Then Exit Sub

        Using acsdb As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + UserAppDataPath + "\ClearMC.mdb")
            'ファイルオープン
            acsdb.Open()

            'コマンド生成
            Dim cmd As OleDbCommand
            cmd = acsdb.CreateCommand()
            cmd.CommandText = "SELECT * FROM T_IndefinableWord WHERE 単語=?"
            cmd.Parameters.AddWithValue("@単語", wordname)

            Dim collst As String = CStr(cmd.ExecuteScalar())
            If collst <> "" Then
                MsgBox("既に登録済みです。", vbOKOnly, "単語登録")
                Exit Sub
            End If

            cmd.CommandText = "INSERT INTO T_IndefinableWord Values(?,0)"
            cmd.ExecuteNonQuery()

            cmd = Nothing
        End Using

        lsvFilterWord2.Items.Add(wordname)
        lsvFilterWord2.Items(lsvFilterWord2.Items.Count() - 1).SubItems.Add(0)

    End Sub

    ''' <summary>
    ''' Deletes the first selected word of the second list from T_IndefinableWord and from the list
    ''' after confirmation.
    ''' </summary>
    Private Sub btnWordDel2_Click(sender As Object, e As EventArgs) Handles btnWordDel2.Click
        If lsvFilterWord2.SelectedItems.Count() = 0 Then
            Exit Sub
        End If
        If MsgBox("選択した単語を削除しますか？", MsgBoxStyle.YesNo, "単語削除") = MsgBoxResult.Yes Then
            Using acsdb As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + UserAppDataPath + "\ClearMC.mdb")
                'ファイルオープン
                acsdb.Open()

                'コマンド生成
                Dim cmd As OleDbCommand
                cmd = acsdb.CreateCommand()
                cmd.CommandText = "DELETE FROM T_IndefinableWord WHERE 単語=?"
                cmd.Parameters.AddWithValue("@単語", lsvFilterWord2.SelectedItems(0).Text)
                cmd.ExecuteNonQuery()

            End Using
            lsvFilterWord2.Items.RemoveAt(lsvFilterWord2.SelectedItems(0).Index)
        End If

    End Sub

    ''' <summary>
    ''' Scrolls the first list so that the word chosen in the second list, if it appears there too,
    ''' becomes the top visible item.
    ''' </summary>
    Private Sub lsvFilterWord2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lsvFilterWord2.SelectedIndexChanged
        '追加 22/12/11
        ' Removing the selected word leaves no focused item.
        If lsvFilterWord2.FocusedItem Is Nothing Then Exit Sub
        Dim random As String = lsvFilterWord2.FocusedItem.Text
        ' Only item texts are searched, since subitems are excluded, and the search begins at
        ' index 0.
        Dim lvi As ListViewItem = lsvFilterWord.FindItemWithText(
        random, False, 0, False)
        If lvi IsNot Nothing Then _
                lsvFilterWord.TopItem = lvi

    End Sub

    Private Sub rdoAccount2_CheckedChanged(sender As Object, e As EventArgs) Handles rdoAccount2.CheckedChanged

    End Sub

    Private Sub OpenFileDialog4_FileOk(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog4.FileOk

    End Sub

    Private Sub pnlCheck_Paint(sender As Object, e As PaintEventArgs) Handles pnlCheck.Paint

    End Sub

    ''' <summary>
    ''' Saves the current settings, queues a test entry in T_Popup for the current account, and
    ''' starts the popup program so the user can preview the popup.
    ''' </summary>
    Private Sub btnPopupTest_Click(sender As Object, e As EventArgs) Handles btnPopupTest.Click
        Call Savexml()

        '起動フラグ
        Using acsdb As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + UserAppDataPath + "\ClearMC.mdb")
            'ファイルオープン
            Dim cmd As OleDbCommand
            Dim uidlst As String = "TESTUID"
            Dim subjectlst As String = "テストデータ"
            Dim fromlst As String = "テスト"
            ' The account text is converted implicitly, so a non-numeric value throws here before
            ' any row is inserted.
            Dim wkaccount As Integer = txtAccount.Text
            acsdb.Open()
            cmd = acsdb.CreateCommand()
            ' The row values are UID, subject, sender, account number and 0; for account 2 the
            ' text becomes INSERT INTO T_Popup Values ('TESTUID','テストデータ','テスト',2,0).
            cmd.CommandText = "INSERT INTO T_Popup Values ('" & uidlst & "','" & subjectlst & "','" & fromlst &
                "'," & wkaccount & ",0)"
            cmd.ExecuteNonQuery()
        End Using

        Try
            ' The popup runs as a separate process in a normal window without taking focus; a
            ' launch failure is reported in a message box rather than thrown.
            Shell(GetAppPath() + "\CLMpopup.exe", AppWinStyle.NormalNoFocus)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' This tick handler is not wired to timPopup, which raises timPopup_Tick_1 instead; its body
    ''' draws the band once and stops the timer.
    ''' </summary>
    Private Sub timPopup_Tick(sender As Object, e As EventArgs)
        If rdbSelectBMP.Checked = False Then
            pictureboxPaint(ColorDialog1.Color, System.Drawing.Color.White)
        End If
        timPopup.Stop()
    End Sub

    Private Sub rdbGreen_CheckedChanged(sender As Object, e As EventArgs) Handles rdbGreen.CheckedChanged

    End Sub

    Private Sub rdoAccount3_CheckedChanged(sender As Object, e As EventArgs) Handles rdoAccount3.CheckedChanged

    End Sub

    Private Sub rdoAccount4_CheckedChanged(sender As Object, e As EventArgs) Handles rdoAccount4.CheckedChanged

    End Sub

    Private Sub Button3_Click_1(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Opens the colour picker preset to the subject colour stored as a signed ARGB integer in
    ''' txtSubjectColor, then writes the chosen colour back in the same form.
    ''' </summary>
    Private Sub Button3_Click_2(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            ' The text is converted to Integer implicitly, so empty or non-numeric text throws and
            ' the catch falls back to blue; for example the text -16776961 is 0xFF0000FF, which is
            ' opaque blue.
            ColorDialog2.Color = System.Drawing.Color.FromArgb(txtSubjectColor.Text)
        Catch
            ColorDialog2.Color = System.Drawing.Color.Blue
        End Try
        ColorDialog2.ShowDialog()
        ' ToArgb gives a signed value, so colours with full alpha are stored as negative numbers.
        txtSubjectColor.Text = CStr(ColorDialog2.Color.ToArgb)
    End Sub

    ''' <summary>
    ''' Same round trip as the subject colour, applied to the body text colour in txtBodyColor.
    ''' </summary>
    Private Sub Button17_Click_1(sender As Object, e As EventArgs) Handles Button17.Click

        'bodyの色選択
        Try
            ColorDialog2.Color = System.Drawing.Color.FromArgb(txtBodyColor.Text)
        Catch
            ColorDialog2.Color = System.Drawing.Color.Blue
        End Try
        ColorDialog2.ShowDialog()
        txtBodyColor.Text = CStr(ColorDialog2.Color.ToArgb)
    End Sub

    ''' <summary>
    ''' Copies the per-account settings held in the Memory arrays into the form controls, using the
    ''' account number in txtAccount as the index; it runs once, then stops itself and starts the
    ''' preview timer.
    ''' </summary>
    Private Sub SettingLoad_Tick(sender As Object, e As EventArgs) Handles SettingLoad.Tick

        Dim wkAcount As Integer = CInt(txtAccount.Text)

        txtAccountName.Text = MemoryAccountName(wkAcount)
        txtServer.Text = MemoryServer(wkAcount)
        txtUser.Text = MemoryUser(wkAcount)
        txtPassword.Text = MemoryPassword(wkAcount)
        txtPort.Text = CStr(MemoryPort(wkAcount))
        ' Protocol codes: 0 selects POP3, 1 APOP and 2 IMAP; any other value leaves all three
        ' buttons unchecked.
        rdbPOP3.Checked = IIf(MemoryProtocol(wkAcount) = 0, True, False)
        rdbAPOP.Checked = IIf(MemoryProtocol(wkAcount) = 1, True, False)
        rdbIMAP.Checked = IIf(MemoryProtocol(wkAcount) = 2, True, False)

        chkSSL.Checked = CBool(MemorySSL(wkAcount))
        ' Popup style codes: 0 to 4 are preset colours, 50 is a custom ARGB colour and 99 is a
        ' background image; any other value changes no radio button and keeps ColorDialog1's
        ' current colour.
        Select Case MemoryColor(wkAcount)
            Case 0
                rdbBlue.Checked = True
                ColorDialog1.Color = Color.LightCyan

            Case 1
                rdbRed.Checked = True
                ColorDialog1.Color = Color.Pink

            Case 2
                rdbYellow.Checked = True
                ColorDialog1.Color = Color.LightYellow

            Case 3
                rdbGreen.Checked = True
                ColorDialog1.Color = Color.LightGreen

            Case 4
                rdbBlack.Checked = True
                ColorDialog1.Color = Color.LightGray

            Case 50
                rdbColor.Checked = True
                ' A custom colour is stored as the signed ARGB integer produced by ToArgb.
                ColorDialog1.Color = System.Drawing.Color.FromArgb(MemoryPopupColor(wkAcount))

            Case 99
                rdbSelectBMP.Checked = True
                Try
                    ' Zoom scales the image to fit the box while keeping its aspect ratio.
                    pcbPopup.Image = Bitmap.FromFile(MemoryPopupFile(wkAcount))
                    pcbPopup.SizeMode = PictureBoxSizeMode.Zoom
                Catch
                    ' If the image can't be loaded, the popup falls back to the blue preset with
                    ' its light cyan band.
                    ColorDialog1.Color = Color.LightCyan
                    rdbBlue.Checked = True
                End Try
        End Select

        cmbFontSelect.Text = MemoryFont(wkAcount)
        cmbSubjectFontSize.Text = CStr(MemorySubjectFontSize(wkAcount))
        cmbBodyFontSize.Text = CStr(MemoryBodyFontSize(wkAcount))
        cmbFromFontSize.Text = CStr(MemoryFromFontSize(wkAcount))
        txtSubjectColor.Text = CStr(MemorySubjectColor(wkAcount))
        txtBodyColor.Text = CStr(MemoryBodyColor(wkAcount))
        txtFromColor.Text = CStr(MemoryFromColor(wkAcount))
        ' The path text is filled in after the image load above, so the load reads the path
        ' straight from the settings array instead of from this box.
        txtPopupFile.Text = MemoryPopupFile(wkAcount)

        chkCheckStop.Checked = MemoryCheckStop(wkAcount)

        ' Filter mode 0 turns filtering off, 1 selects rdbFilterOn2 with chkFilterOn2 cleared, and
        ' any other value selects it with the box checked.
        If MemoryFilter(wkAcount) = 0 Then
            rdbFilterOff.Checked = True
        ElseIf MemoryFilter(wkAcount) = 1 Then
            rdbFilterOn2.Checked = True
            chkFilterOn2.Checked = False
        Else
            rdbFilterOn2.Checked = True
            chkFilterOn2.Checked = True

        End If

        chkFilterHalfSizeFont.Checked = MemoryFilterHalfSizeFont(wkAcount)
        chkFilterEncode.Checked = MemoryFilterEncode(wkAcount)
        chkFilterSpoofing.Checked = MemoryFilterSpoofing(wkAcount)
        chkFilterrefusal.Checked = MemoryFilterrefusal(wkAcount)
        chkFilterWord.Checked = MemoryFilterWord(wkAcount)
        chkFilterIP.Checked = MemoryFilterIP(wkAcount)
        chkFilterIP2.Checked = MemoryFilterIP2(wkAcount)
        txtSoundFile.Text = MemorySoundFile(wkAcount)
        txtSoundStartPos.Text = MemorySoundStartPos(wkAcount)
        txtSoundEndPos.Text = MemorySoundEndPos(wkAcount)
        ' Stopping here makes the settings load a one-shot; the preview timer then draws the band
        ' for the colour chosen above.
        SettingLoad.Stop()
        timPopup.Start()

    End Sub

    ''' <summary>
    ''' The timer keeps running, so the band is redrawn on every tick; drawing made through
    ''' CreateGraphics is wiped whenever the picture box repaints itself, and the next tick restores
    ''' it.
    ''' </summary>
    Private Sub timPopup_Tick_1(sender As Object, e As EventArgs) Handles timPopup.Tick
        If rdbSelectBMP.Checked = False Then
            pictureboxPaint(ColorDialog1.Color, System.Drawing.Color.White)
        End If
    End Sub


    Private Sub rdbBlack_CheckedChanged(sender As Object, e As EventArgs) Handles rdbBlack.CheckedChanged

    End Sub

    ''' <summary>
    ''' Runs on a worker thread and reports progress every 100 ms so the playback and volume logic
    ''' in ProgressChanged runs on the UI thread; the loop ends once MusicStartSw becomes 1.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        While True
            If MusicStartSw = 1 Then Exit While
            BackgroundWorker1.ReportProgress(0)
            System.Threading.Thread.Sleep(100)
        End While

    End Sub

    ''' <summary>
    ''' Drives sound playback through MusicStartSw: 0 starts muted playback at the start position
    ''' and moves to -1, -1 polls the position and adjusts the volume, and 1 means finished.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        '音量をコントロールしながら再生開始 22/12/26
        '音量関連かも//22/08/14

        On Error GoTo L0
        ' Progress reports already queued before the worker stops can still arrive after playback
        ' has finished, and this check ignores them.
        If MusicStartSw = 1 Then Exit Sub

        Dim wkAcount As Integer = CInt(txtAccount.Text)
        Dim wkSTATUS As String
        Dim wkStartPos As Long = CLng(txtSoundStartPos.Text)
        Dim wkEndPos As Long = CLng(txtSoundEndPos.Text)

        ' Playback starts muted so the fade-in below can raise the volume step by step from 0.
        If MusicStartSw = 0 Then
            ' 音量を0に設定
            mciSendString("setaudio " & aliasName & " volume to 0", Nothing, 0, Nothing)

            ' ポジションを開始地点設定
            wkSTATUS = "play " & aliasName & " from " & wkStartPos
            mciSendString(wkSTATUS, Nothing, 0, IntPtr.Zero)
            MusicStartSw = -1
            Exit Sub
        End If

        Dim result As New StringBuilder(255)
        Dim wkPos As Long

        '再生ポジションを調査
        mciSendString("status " & aliasName & " position", result, 255, Nothing)
        ' The status reply is parsed as a number, so a non-numeric reply raises an error and jumps
        ' to L0, which stops playback.
        wkPos = CLng(result.ToString)

        ' Reaching the end position stops the sound and sets the finished state, which also ends
        ' the worker's loop.
        If wkPos >= wkEndPos Then
            wkSTATUS = "stop " & aliasName
            mciSendString(wkSTATUS, Nothing, 0, IntPtr.Zero)
            MusicStartSw = 1
            Exit Sub
        End If

        ' The fade-out range is tested first, so when the clip is shorter than 8000 units and the
        ' two fade ranges overlap, fading out wins.
        Select Case wkPos

            ' Fade-out sets the volume to a quarter of the distance left, on MCI's 0 to 1000
            ' scale; with end 60000 and position 58000 the volume is 500, falling to 0 at the end.
            Case wkEndPos - 4000 To wkEndPos
                mciSendString("setaudio " & aliasName & " volume to " & CStr(Math.Round((wkEndPos - wkPos) / 4)), Nothing, 0, Nothing)

            ' Before the start position the volume is left as it is.
            Case Is < wkStartPos


            ' Fade-in sets the volume to a quarter of the distance played; with start 10000 and
            ' position 11000 the volume is 250, and it reaches the full 1000 after 4000 units.
            Case wkStartPos To wkStartPos + 4000
                mciSendString("setaudio " & aliasName & " volume to " & CStr(Math.Round((wkPos - wkStartPos) / 4)), Nothing, 0, Nothing)

        End Select

        Exit Sub
' Any error, such as non-numeric position text, stops the sound and marks playback finished so the
' worker's loop can end.
L0:
        On Error Resume Next
        wkSTATUS = "stop " & aliasName
        mciSendString(wkSTATUS, Nothing, 0, IntPtr.Zero)

        MusicStartSw = 1
        On Error GoTo 0

    End Sub

    ''' <summary>
    ''' After confirmation, deletes every row from both word tables and clears both lists.
    ''' </summary>
    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        If MsgBox("単語学習で追加した単語を全て削除しますか？", MsgBoxStyle.YesNo, "確認") = MsgBoxResult.Yes Then

            Using acsdb As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + UserAppDataPath + "\ClearMC.mdb")
                'ファイルオープン
                acsdb.Open()

                'コマンド生成
                Dim cmd As OleDbCommand
                cmd = acsdb.CreateCommand()
                cmd.CommandText = "DELETE * FROM T_FilterWord"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "DELETE * FROM T_IndefinableWord"
                cmd.ExecuteNonQuery()

            End Using
            lsvFilterWord.Items.Clear()
            lsvFilterWord2.Items.Clear()

        End If


    End Sub

    ''' <summary>
    ''' Same round trip as the subject colour, applied to the sender text colour in txtFromColor.
    ''' </summary>
    Private Sub Button22_Click(sender As Object, e As EventArgs) Handles Button22.Click
        'fromの色選択//22/09/12
        Try
            ColorDialog2.Color = System.Drawing.Color.FromArgb(txtFromColor.Text)
        Catch
            ColorDialog2.Color = System.Drawing.Color.Blue
        End Try
        ColorDialog2.ShowDialog()
        txtFromColor.Text = CStr(ColorDialog2.Color.ToArgb)
    End Sub

    ''' <summary>
    ''' Polls the remoting server for messages from other processes and ends this application when
    ''' the close request arrives.
    ''' </summary>
    Private Sub remotingReceiveTimer_Tick(sender As Object, e As EventArgs) Handles remotingReceiveTimer.Tick

        Try
            ' The timer is stopped while messages are handled so ticks don't overlap; the Finally
            ' block restarts it on every path, including the early exit below.
            remotingReceiveTimer.Stop()
            Dim OtherDat As Object()

            Try
                OtherDat = RemotingServer.GetData()
            Catch ee As Exception
                ' A failed fetch skips this tick, and the next tick tries again.
                Exit Sub
            End Try

            If OtherDat.Length > 0 Then
                Dim GetMsg As String = ""
                For Each s As String In OtherDat
                    GetMsg = s

                    Dim dataline As String = Trim(GetMsg)
                    ' End terminates the whole process at once, without running the form's closing
                    ' events.
                    If dataline = "ClearMSettingClose" Then
                        End
                    End If
                Next

            End If
        Finally
            remotingReceiveTimer.Start()
        End Try

    End Sub
End Class

''' <summary>
''' Encrypts and decrypts strings with TripleDES and returns Base64 text; the Licence flag picks
''' between a key derived from the Windows user name and a fixed licence key, and each provider is
''' created once and cached.
''' </summary>
Friend Module mdlEncryption

    ''' <summary>
    ''' Set only by CryptoKeySet, which must run before the first encryption or decryption;
    ''' otherwise UTF8.GetBytes receives Nothing and throws.
    ''' </summary>
    Private cCryptoKey As String
    Private mCryptoProvider As System.Security.Cryptography.TripleDESCryptoServiceProvider
    Private mEncryptor As System.Security.Cryptography.ICryptoTransform
    Private mDecryptor As System.Security.Cryptography.ICryptoTransform

    Private cCryptoKeyLicence As String = "LICENCE_KEY_PLACEHOLDER"
    Private mCryptoProviderLicence As System.Security.Cryptography.TripleDESCryptoServiceProvider
    Private mEncryptorLicence As System.Security.Cryptography.ICryptoTransform
    Private mDecryptorLicence As System.Security.Cryptography.ICryptoTransform

    ''' <summary>
    ''' Selects the licence key set when True; a value has to be decrypted with the same setting it
    ''' was encrypted with.
    ''' </summary>
    Public Licence As Boolean = False

#Region "プロパティ"
    ''' <summary>
    ''' Builds the provider on first use and caches it, so a key set by CryptoKeySet after this
    ''' point has no effect; the key and the IV both come from the same key bytes.
    ''' </summary>
    Private Function CryptoProvider() As System.Security.Cryptography.TripleDESCryptoServiceProvider
        If mCryptoProvider IsNot Nothing Then Return mCryptoProvider
        mCryptoProvider = New System.Security.Cryptography.TripleDESCryptoServiceProvider
        Dim key As Byte() = Encoding.UTF8.GetBytes(cCryptoKey)
        ' TripleDES takes a 24-byte key and an 8-byte IV, so the key bytes are stretched or folded
        ' to each length.
        mCryptoProvider.Key = ResizeBytesArray(key, mCryptoProvider.Key.Length)
        mCryptoProvider.IV = ResizeBytesArray(key, mCryptoProvider.IV.Length)
        Return mCryptoProvider
    End Function

    Private Function CryptoProviderLicence() As System.Security.Cryptography.TripleDESCryptoServiceProvider
        If mCryptoProviderLicence IsNot Nothing Then Return mCryptoProviderLicence
        mCryptoProviderLicence = New System.Security.Cryptography.TripleDESCryptoServiceProvider
        Dim key As Byte() = Encoding.UTF8.GetBytes(cCryptoKeyLicence)
        mCryptoProviderLicence.Key = ResizeBytesArray(key, mCryptoProviderLicence.Key.Length)
        mCryptoProviderLicence.IV = ResizeBytesArray(key, mCryptoProviderLicence.IV.Length)
        Return mCryptoProviderLicence
    End Function

    Private Function Encryptor() As System.Security.Cryptography.ICryptoTransform
        ' A new transform each call: Mono's keeps its chaining state after the final block.
        mEncryptor = CryptoProvider.CreateEncryptor()
        Return mEncryptor
    End Function

    Private Function EncryptorLicence() As System.Security.Cryptography.ICryptoTransform
        ' A new transform each call: Mono's keeps its chaining state after the final block.
        mEncryptorLicence = CryptoProviderLicence.CreateEncryptor()
        Return mEncryptorLicence
    End Function


    Private Function Decryptor() As System.Security.Cryptography.ICryptoTransform
        ' A new transform each call: Mono's keeps its chaining state after the final block.
        mDecryptor = CryptoProvider.CreateDecryptor()
        Return mDecryptor
    End Function

    Private Function DecryptorLicence() As System.Security.Cryptography.ICryptoTransform
        ' A new transform each call: Mono's keeps its chaining state after the final block.
        mDecryptorLicence = CryptoProviderLicence.CreateDecryptor()
        Return mDecryptorLicence

    End Function
#End Region


    ''' <summary>
    ''' Fits data to newSize bytes: shorter input is repeated cyclically, so 10 bytes become bytes 0
    ''' to 9, 0 to 9, then 0 to 3 for 24; longer input is folded in with XOR, so for 8 bytes ret(0)
    ''' is d0 Xor d8, ret(1) is d1 Xor d9 and the rest are copied unchanged.
    ''' </summary>
    Private Function ResizeBytesArray(ByVal [data] As Byte(), ByVal newSize As Integer) As Byte()
        If data.Length = newSize Then Return data
        Dim ret As Byte() = New Byte((newSize) - 1) {}
        Dim keyPos As Integer = 0
        If data.Length <= newSize Then
            ' The key is repeated to fill: a block of zeros is a weak DES key Mono refuses.
            For i As Integer = 0 To newSize - 1
                ret(i) = data(i Mod data.Length)
            Next
        Else
            For i As Integer = 0 To data.Length - 1
                ret(keyPos) = CByte((ret(keyPos) Xor data(i)))
                keyPos += 1
                If keyPos >= ret.Length Then keyPos = 0
            Next
        End If
        Return ret
    End Function

    Public Function CryptoKeySet() As Boolean
        On Error GoTo L0
        Dim wk As String() = Split(My.User.Name.ToString, "\", , CompareMethod.Binary)
        Dim wkDomain As String = wk(0)
        Dim wkUser As String = wk(1)
        ' Each half is the last five characters of the fixed eight-character prefix joined to the
        ' domain or the user name, so the key is always ten characters, and names shorter than
        ' five characters are padded on the left from the prefix.
        cCryptoKey = Right("fensavan" & wkDomain, 5) & Right("fensavan" & wkUser, 5)

        Return False
L0:
        cCryptoKey = Right("fensavan", 5) & Right("fensavan", 5)
        Return True

    End Function

#Region "外部関数"
    ''' <summary>
    ''' Encodes the text as UTF-8, encrypts it through a CryptoStream into memory and returns the
    ''' ciphertext as Base64.
    ''' </summary>
    Public Function GetEncryptString(ByVal text As String) As String
        Dim EncryptingData As Byte() = Encoding.UTF8.GetBytes(text)
        Dim wkstream As IO.MemoryStream
        Dim outstream As System.Security.Cryptography.CryptoStream
        wkstream = New IO.MemoryStream
        If Licence = True Then
            outstream = New System.Security.Cryptography.CryptoStream(wkstream, EncryptorLicence(), System.Security.Cryptography.CryptoStreamMode.Write)
        Else
            outstream = New System.Security.Cryptography.CryptoStream(wkstream, Encryptor(), System.Security.Cryptography.CryptoStreamMode.Write)
        End If


        outstream.Write(EncryptingData, 0, EncryptingData.Length)
        ' FlushFinalBlock writes the padded last block; without it the output would be cut short
        ' and could not be decrypted.
        outstream.FlushFinalBlock()
        Dim ret As String = Convert.ToBase64String(wkstream.ToArray)
        outstream.Close()
        wkstream.Close()
        Return ret

    End Function

    ''' <summary>
    ''' Reverses GetEncryptString: Base64-decodes the text, decrypts it with the key set picked by
    ''' Licence and reads the result as UTF-8.
    ''' </summary>
    Public Function GetDecryptString(ByVal text As String) As String
        On Error GoTo L0
        Dim DecryptingData As Byte() = Convert.FromBase64String(text)
        Dim ret As String

        Using strm As New IO.MemoryStream(DecryptingData)
            Dim inStream As System.Security.Cryptography.CryptoStream

            If Licence = True Then
                inStream = New System.Security.Cryptography.CryptoStream(strm, DecryptorLicence(), System.Security.Cryptography.CryptoStreamMode.Read)
            Else
                inStream = New System.Security.Cryptography.CryptoStream(strm, Decryptor(), System.Security.Cryptography.CryptoStreamMode.Read)
            End If

            Using sr As New IO.StreamReader(inStream, System.Text.Encoding.UTF8)
                ret = sr.ReadToEnd
                sr.Close()
            End Using
            strm.Close()
            inStream.Close()
            inStream.Dispose()
        End Using
        Return ret
' Any failure, such as invalid Base64, a Nothing argument, bad padding or the wrong key set,
' returns an empty string instead of raising an error.
L0:
        Return ""

    End Function
#End Region


End Module
