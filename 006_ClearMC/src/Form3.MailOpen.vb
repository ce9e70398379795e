' Lets the user browse, open, view and save received mail from a grid. The grid is bound to a
' filtered list whose "状態" column picks the folder shown, and each radio button switches that
' filter along with the colours, menu checks and enabled buttons. Row entry and the open command
' record the current UID, row, read flag and file path in shared fields, then restart Timer2 or
' Timer3. MailOpen reads those same fields. Opening, viewing source and saving each use the
' locally stored ".txt" copy under UserAppDataPath\ReceivedMailData when it exists. Otherwise they
' find the message by UID on the account's IMAP or POP connection and close that connection
' afterwards.
Imports System.IO
Imports System.Threading

Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws icons for the two image columns from the integer in the "既読" and "添付" columns: -1 and
    ''' 0 each get a fixed picture. A value that is not a boxed Integer leaves the cell untouched.
    ''' Any other integer keeps the default value but still gets the background colour. Every
    ''' exception is swallowed, so a missing column name never stops grid painting.
    ''' </summary>
    Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting
        Try
            Dim dgv As DataGridView = CType(sender, DataGridView)
            If dgv.Columns(e.ColumnIndex).Name = "Image" Then
                If e.RowIndex >= 0 AndAlso TypeOf dgv("既読", e.RowIndex).Value Is Integer Then
                    Dim status As Integer = CInt(dgv("既読", e.RowIndex).Value)
                    Select Case status
                        Case -1
                            e.Value = My.Resources.material_1170

                            e.FormattingApplied = True
                        Case 0
                            e.Value = My.Resources.material_1712

                            e.FormattingApplied = True

                    End Select
                    ' The image cell is painted to match the DefaultCellStyle colour that the
                    ' selected radio button's handler gave the rest of the grid, so the icon
                    ' columns don't show a white patch.
                    If RadioButton1.Checked = True Then
                        e.CellStyle.BackColor = Color.LightCyan
                    ElseIf RadioButton2.Checked = True Then
                        e.CellStyle.BackColor = Color.LightPink
                    Else
                        e.CellStyle.BackColor = Color.White
                    End If
                End If
            ElseIf dgv.Columns(e.ColumnIndex).Name = "Image2" Then
                ' Same scheme as the "Image" column, driven by "添付": -1 shows the clip picture and
                ' 0 shows the blank one.
                If e.RowIndex >= 0 AndAlso TypeOf dgv("添付", e.RowIndex).Value Is Integer Then
                    Dim status As Integer = CInt(dgv("添付", e.RowIndex).Value)
                    Select Case status
                        Case -1
                            e.Value = My.Resources.clip
                            e.FormattingApplied = True
                        Case 0
                            e.Value = My.Resources.nonImage
                            e.FormattingApplied = True
                    End Select
                    If RadioButton1.Checked = True Then
                        e.CellStyle.BackColor = Color.LightCyan
                    ElseIf RadioButton2.Checked = True Then
                        e.CellStyle.BackColor = Color.LightPink
                    Else
                        e.CellStyle.BackColor = Color.White
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Records the entered row's UID (cell 0) and read flag (cell 10) in the shared fields used
    ''' later by MailOpen. If the flag cannot be converted to Integer, it leaves before touching
    ''' Timer2, so the previous timer state stays.
    ''' </summary>
    Private Sub DataGridView1_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.RowEnter
        If DataGridView1.CurrentRow Is Nothing Then
            Exit Sub
        End If
        Dim intReadflg As Integer
        Try
            CurrentUID = DataGridView1.Rows(e.RowIndex).Cells(0).Value
            intReadflg = CInt(DataGridView1.Rows(e.RowIndex).Cells(10).Value)
            CurrentIndex = e.RowIndex
            CurrentReadFlg = intReadflg
        Catch
            Exit Sub
        End Try

        Try
            ' Timer2 is always stopped first and started again only for an unread row with
            ' PubPreView on. Moving quickly across several unread rows therefore restarts the
            ' countdown each time, and only a row that stays current for a full interval lets
            ' Timer2 tick.
            Timer2.Stop()
        Catch ex As Exception

        End Try

        If intReadflg = 0 And PubPreView = True Then
            If Timer2.Enabled = False Then
                Timer2.Start()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows the rows whose "状態" is '0', allows both delete commands and tints the grid light cyan.
    ''' The code after the If runs whether this button became checked or unchecked.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged

        If RadioButton1.Checked = True Then
            Try
                ' Stopping Timer2 keeps a pending tick from running after the filter has replaced
                ' the rows.
                Timer2.Stop()
            Catch ex As Exception

            End Try

            ' Filter is a string comparison on the bound column, so the value is quoted; changing
            ' it rebuilds the visible rows and the status-bar counts below.
            TReceivedMailListBindingSource.Filter = "状態='0'"
            trsServerDel.Enabled = True
            trsDel.Enabled = True

            DataGridView1.DefaultCellStyle.BackColor = Color.LightCyan

        End If
        サーバー内メールToolStripMenuItem.Checked = True
        迷惑メールToolStripMenuItem.Checked = False
        過去受信メールToolStripMenuItem.Checked = False
        cmbFilter.Visible = False

        Try
            ' Counts are read after the filter change, so they describe the rows now visible.
            ' Failure to find the status label is ignored.
            StatusStrip1.Items("ToolStripStatusLabel1").Text = "全メール件数:" & DataGridView1.Rows.Count & _
                            "         選択メール件数:" & DataGridView1.SelectedRows.Count
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows rows with "状態" '2', disables server deletion, tints the grid light pink and shows
    ''' cmbFilter, which is visible only in this view.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged

        If RadioButton2.Checked = True Then
            Try
                Timer2.Stop()
            Catch ex As Exception

            End Try


            TReceivedMailListBindingSource.Filter = "状態='2'"

            trsServerDel.Enabled = False
            trsDel.Enabled = True

            DataGridView1.DefaultCellStyle.BackColor = Color.LightPink

        End If

        サーバー内メールToolStripMenuItem.Checked = False
        迷惑メールToolStripMenuItem.Checked = True
        過去受信メールToolStripMenuItem.Checked = False

        cmbFilter.Visible = True

        Try
            StatusStrip1.Items("ToolStripStatusLabel1").Text = "全メール件数:" & DataGridView1.Rows.Count & _
                            "         選択メール件数:" & DataGridView1.SelectedRows.Count
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows rows with "状態" '1' on a white background. Only local deletion stays enabled.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged_1(sender As Object, e As EventArgs) Handles RadioButton3.CheckedChanged

        If RadioButton3.Checked = True Then

            TReceivedMailListBindingSource.Filter = "状態='1'"
            Try
                Timer2.Stop()
            Catch ex As Exception

            End Try
            trsServerDel.Enabled = False
            trsDel.Enabled = True
            DataGridView1.DefaultCellStyle.BackColor = Color.White

        End If
        サーバー内メールToolStripMenuItem.Checked = False
        迷惑メールToolStripMenuItem.Checked = False
        過去受信メールToolStripMenuItem.Checked = True

        cmbFilter.Visible = False
        Try
            StatusStrip1.Items("ToolStripStatusLabel1").Text = "全メール件数:" & DataGridView1.Rows.Count & _
                            "         選択メール件数:" & DataGridView1.SelectedRows.Count
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Forwards to trsMailOpen_Click so both entry points share one open path.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs)

        trsMailOpen_Click(sender, e)

    End Sub

    ''' <summary>
    ''' Builds the stored-file path from cell 7 and decides from cell 6 whether to open. An empty
    ''' value does nothing, "2" first asks a Yes/No confirmation, and anything else opens at once.
    ''' For example, cell 7 "  abc " becomes UserAppDataPath\ReceivedMailData\abc.txt.
    ''' </summary>
    Private Sub trsMailOpen_Click(sender As Object, e As EventArgs) Handles trsMailOpen.Click
        If DataGridView1.CurrentRow Is Nothing Then
            Exit Sub
        End If

        Dim intRow As Integer
        Dim mailPath As String

        intRow = DataGridView1.CurrentRow.Index
        mailPath = Trim(DataGridView1.Rows(intRow).Cells(7).Value) & ".txt"

        Dim strcheck As String
        strcheck = DataGridView1.Rows(intRow).Cells(6).Value.ToString

        Dim fullPath As String = MyApplication.UserAppDataPath & "\ReceivedMailData\" & mailPath

        If strcheck = "" Then
        ElseIf strcheck = "2" Then
            If MsgBox("このメールは安全でない可能性があります。開きますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "確認") = MsgBoxResult.Yes Then

                Try
                    ' Timer3 is stopped before CurrentMailPath and CurrentIndex are replaced, then
                    ' started again, so the restarted countdown always uses the newest row and
                    ' path.
                    Timer3.Stop()
                Catch ex As Exception

                End Try

                CurrentMailPath = fullPath
                CurrentIndex = DataGridView1.CurrentRow.Index
                If Timer3.Enabled = False Then
                    Timer3.Start()
                End If
            End If
        Else
            Try
                Timer3.Stop()
            Catch ex As Exception

            End Try

            CurrentMailPath = fullPath
            CurrentIndex = DataGridView1.CurrentRow.Index
            If Timer3.Enabled = False Then
                Timer3.Start()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the current mail through the shell as a temporary "ClearMC.eml" file. It depends on
    ''' CurrentMailPath, CurrentIndex, CurrentUID and CurrentReadFlg, which trsMailOpen_Click and
    ''' the RowEnter handler set before it runs.
    ''' </summary>
    Private Sub MailOpen()

        Dim appPath As String

        appPath = IO.Path.GetTempPath

        ' A local copy is preferred, and the server is contacted only when the stored file is
        ' absent.
        If File.Exists(CurrentMailPath) Then
            FileCopy(CurrentMailPath, appPath & "ClearMC.eml")

            ' Only an unread mail (flag 0) is marked through CheckOn, and the grid is refreshed so
            ' the read icon changes at once.
            If CurrentReadFlg = 0 Then
                CheckOn()
                DataGridView1.Refresh()
            End If

            ' The half-second pause and DoEvents let the copy and the grid repaint finish before
            ' the shell opens the file with the default handler for .eml. The application folder
            ' is the working directory.
            Thread.Sleep(500)
            Application.DoEvents()

            ShellExecute(0, "Open", appPath & "ClearMC.eml", Nothing, GetAppPath() + "\", SW_NORMAL)

        Else

            Dim AccNo As Integer

            Dim myUID As String = ""

            Dim myEnco As System.Text.Encoding = Nothing

            ' Cell 9 supplies the encoding name used for both reading the server stream and
            ' writing the temp file. Single quotes in the UID are doubled before it is compared
            ' with server UIDs.
            Dim encName As String = DataGridView1.Rows(CurrentIndex).Cells(9).Value
            myUID = CurrentUID.Replace("'", "''")

            ' txtAccount must hold an integer account index. It selects the protocol, connection
            ' and connect routine from the per-account arrays.
            AccNo = CInt(txtAccount.Text)

            ' Protocol 2 takes the IMAP branch and any other value takes POP. A failed connect
            ' (-1) shows "接続失敗" and returns without opening anything.
            If pubProtocol(AccNo) = 2 Then

                If imap(AccNo).Connected = False Then
                    If TKMPConnect_Imap(AccNo) = -1 Then
                        MsgBox("接続失敗", MsgBoxStyle.Exclamation, "")
                        Exit Sub
                    End If
                End If

                Dim mailList As TKMP.Net.IMailData() = imap(AccNo).GetMailList()
                ' The whole list is scanned with no early exit, so every server message whose UID
                ' matches is written to the same temp file and opened.
                For i As Integer = 0 To mailList.Length - 1
                    Dim mail1 As TKMP.Net.MailData_Imap = DirectCast(mailList(i), TKMP.Net.MailData_Imap)
                    If mail1.UID = myUID Then
                        'メールの本文読み込み
                        Dim MailBody As String
                        ' An unknown or missing encoding name makes GetEncoding throw, and the
                        ' code falls back to iso-2022-jp. The Nothing check covers the same
                        ' fallback.
                        Try
                            myEnco = System.Text.Encoding.GetEncoding(encName)
                        Catch ex As Exception
                            myEnco = System.Text.Encoding.GetEncoding("iso-2022-jp")
                        End Try
                        If (myEnco Is Nothing) = True Then
                            myEnco = System.Text.Encoding.GetEncoding("iso-2022-jp")
                        End If
                        mail1.ReadBody()
                        Using sr = New StreamReader(mail1.DataStream, myEnco)
                            MailBody = sr.ReadToEnd()
                            sr.Close()
                        End Using
                        ' Overwrites ClearMC.eml (append False) in the same encoding used to
                        ' decode the stream, so the bytes round-trip for that charset.
                        Using sw As StreamWriter = New StreamWriter(appPath & "ClearMC.eml", False, myEnco)
                            sw.WriteLine(MailBody)
                            sw.Close()
                        End Using

                        If CurrentReadFlg = 0 Then
                            CheckOn()
                            DataGridView1.Refresh()
                        End If

                        Thread.Sleep(500)
                        Application.DoEvents()

                        ShellExecute(0, "Open", appPath & "ClearMC.eml", Nothing, GetAppPath() + "\", SW_NORMAL)

                    End If
                Next

                ' The IMAP connection is closed after every lookup, so the next server access has
                ' to reconnect.
                imap(AccNo).Close()
            Else
                If pop(AccNo).Connected = False Then
                    If TKMPConnect(AccNo) = -1 Then
                        MsgBox("接続失敗", MsgBoxStyle.Exclamation, "")
                        Exit Sub
                    End If
                End If

                Dim pop1 As TKMP.Net.Pop3 = pop(AccNo)

                ' POP path mirrors the IMAP one: same UID match, encoding fallback, temp-file
                ' write, read marking and shell open, then the POP connection is closed.
                For Each mail1 As TKMP.Net.MailData In pop1.MailDatas
                    If mail1.UID = myUID Then

                        'メールの本文読み込み
                        Dim MailBody As String
                        Try
                            myEnco = System.Text.Encoding.GetEncoding(encName)
                        Catch ex As Exception
                            myEnco = System.Text.Encoding.GetEncoding("iso-2022-jp")
                        End Try
                        If (myEnco Is Nothing) = True Then
                            myEnco = System.Text.Encoding.GetEncoding("iso-2022-jp")
                        End If
                        mail1.ReadBody()
                        Using sr = New StreamReader(mail1.DataStream, myEnco)
                            MailBody = sr.ReadToEnd()
                            sr.Close()
                        End Using
                        Using sw As StreamWriter = New StreamWriter(appPath & "ClearMC.eml", False, myEnco)
                            sw.WriteLine(MailBody)
                            sw.Close()
                        End Using

                        If CurrentReadFlg = 0 Then
                            CheckOn()
                            DataGridView1.Refresh()
                        End If

                        Thread.Sleep(500)
                        Application.DoEvents()

                        ShellExecute(0, "Open", appPath & "ClearMC.eml", Nothing, GetAppPath() + "\", SW_NORMAL)

                    End If
                Next

                pop1.Close()
            End If


        End If

    End Sub

    ''' <summary>
    ''' Shows the raw text of the current mail in Form4, titled with the subject from cell 4. The
    ''' text comes from the stored file when it exists, otherwise from the server by UID.
    ''' </summary>
    Private Sub trsSource_Click(sender As Object, e As EventArgs) Handles trsSource.Click

        Dim myPath As String
        Dim MailSource As String = ""
        Dim intRow As Integer

        Dim Subject As String = ""
        Dim MailFile As String
        Dim myUID As String = ""
        Dim AccNo As Integer

        If DataGridView1.CurrentRow Is Nothing Then
            Exit Sub
        End If

        intRow = DataGridView1.CurrentRow.Index
        MailFile = Trim(DataGridView1.Rows(intRow).Cells(7).Value)
        Subject = DataGridView1.Rows(intRow).Cells(4).Value
        myUID = CStr(DataGridView1.Rows(intRow).Cells(0).Value)
        myUID = myUID.Replace("'", "''")
        ' encName is read here but the server branch decodes with iso-2022-jp regardless.
        Dim encName As String = DataGridView1.Rows(intRow).Cells(6).Value
        AccNo = CInt(txtAccount.Text)

        myPath = MyApplication.UserAppDataPath & "\ReceivedMailData\" & MailFile & ".txt"

        If File.Exists(myPath) = False Then

            If pubProtocol(AccNo) = "2" Then
                ' Unlike MailOpen, an exception while connecting is caught and reported with the
                ' same "接続失敗" message instead of propagating.
                Try
                    If imap(AccNo).Connected = False Then
                        If TKMPConnect_Imap(AccNo) = -1 Then
                            MsgBox("接続失敗", MsgBoxStyle.Exclamation, "")
                            Exit Sub
                        End If
                    End If
                Catch ex As Exception
                    MsgBox("接続失敗", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End Try

                Dim mailList As TKMP.Net.IMailData() = imap(AccNo).GetMailList()
                For i1 As Integer = 0 To mailList.Length - 1
                    Dim mail1 As TKMP.Net.MailData_Imap = DirectCast(mailList(i1), TKMP.Net.MailData_Imap)

                    ' Every matching message is read. If several share the UID, MailSource ends up
                    ' holding the last one read.
                    If mail1.UID = myUID Then
                        mail1.ReadBody()
                        Dim Enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("iso-2022-jp")
                        Using sr As New StreamReader(mail1.DataStream, Enc)
                            MailSource = sr.ReadToEnd()
                        End Using

                    End If
                Next

                imap(AccNo).Close()

            Else
                Try
                    If pop(AccNo).Connected = False Then
                        If TKMPConnect(AccNo) = -1 Then
                            MsgBox("接続失敗", MsgBoxStyle.Exclamation, "")
                            Exit Sub
                        End If
                    End If
                Catch ex As Exception
                    MsgBox("接続失敗", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End Try


                Dim pop1 As TKMP.Net.Pop3 = pop(AccNo)

                For Each mail1 As TKMP.Net.MailData In pop1.MailDatas
                    If mail1.UID = myUID Then
                        mail1.ReadBody()
                        Dim Enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("iso-2022-jp")
                        Using sr As New StreamReader(mail1.DataStream, Enc)
                            MailSource = sr.ReadToEnd()
                        End Using

                    End If
                Next

                pop1.Close()

            End If

        Else
            If File.Exists(myPath) = False Then
                Exit Sub
            End If

            ' The local file is read with the system default ANSI encoding, not the mail's own
            ' charset. ReadToEnd empties the reader, so the loop body runs once at most. An empty
            ' file leaves MailSource as "".
            Using sr = New StreamReader(myPath, System.Text.Encoding.Default)
                Do Until sr.Peek() = -1
                    MailSource = sr.ReadToEnd()
                Loop

                sr.Close()
            End Using

        End If

        ' Form4 is shown before its text box and caption are filled.
        Form4.Show()
        Form4.txtMailSource.Text = MailSource
        Form4.Text = Subject

    End Sub

    ''' <summary>
    ''' Saves the current mail to a user-chosen file, suggesting the desktop and the subject as the
    ''' name. A stored local copy is copied byte for byte. Otherwise the mail is fetched from the
    ''' server and written in its own encoding.
    ''' </summary>
    Private Sub trsSave_Click(sender As Object, e As EventArgs) Handles trsSave.Click

        If DataGridView1.CurrentRow Is Nothing Then
            Exit Sub
        End If

        SaveFileDialog1.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)

        Dim errpos As Integer

        Dim invalidChars As Char() = Path.GetInvalidFileNameChars()
        Dim Subject As String = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(4).Value.ToString
        Dim mailPath As String = Trim(DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(7).Value.ToString) & ".txt"
        ' A subject holding any character illegal in file names gets no suggested name. For
        ' example, "Re: test" contains ':', so the dialog starts empty.
        errpos = Subject.IndexOfAny(invalidChars)

        If errpos < 0 Then
            SaveFileDialog1.FileName = Subject
        Else
            SaveFileDialog1.FileName = ""
        End If
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If SaveFileDialog1.FileName = vbNullString Then
            Else

                If File.Exists(MyApplication.UserAppDataPath & "\ReceivedMailData\" & mailPath) Then
                    FileCopy(MyApplication.UserAppDataPath & "\ReceivedMailData\" & mailPath, SaveFileDialog1.FileName)
                Else

                    Dim AccNo As Integer

                    Dim myUID As String = ""

                    Dim myEnco As System.Text.Encoding = Nothing

                    ' Same server lookup as MailOpen, but the decoded body is written straight to
                    ' the chosen path instead of the temp file, and read state is left unchanged.
                    Dim encName As String = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(9).Value
                    myUID = CStr(DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(0).Value)
                    myUID = myUID.Replace("'", "''")

                    AccNo = CInt(txtAccount.Text)

                    If pubProtocol(AccNo) = "2" Then

                        If imap(AccNo).Connected = False Then
                            If TKMPConnect_Imap(AccNo) = -1 Then
                                MsgBox("接続失敗", MsgBoxStyle.Exclamation, "")
                                Exit Sub
                            End If
                        End If

                        Dim mailList As TKMP.Net.IMailData() = imap(AccNo).GetMailList()
                        For i As Integer = 0 To mailList.Length - 1 Step 1
                            Dim mail1 As TKMP.Net.MailData_Imap = DirectCast(mailList(i), TKMP.Net.MailData_Imap)
                            If mail1.UID = myUID Then
                                'メールの本文読み込み
                                Dim MailBody As String
                                Try
                                    myEnco = System.Text.Encoding.GetEncoding(encName)
                                Catch ex As Exception
                                    myEnco = System.Text.Encoding.GetEncoding("iso-2022-jp")
                                End Try
                                If (myEnco Is Nothing) = True Then
                                    myEnco = System.Text.Encoding.GetEncoding("iso-2022-jp")
                                End If
                                mail1.ReadBody()
                                Using sr = New StreamReader(mail1.DataStream, myEnco)
                                    MailBody = sr.ReadToEnd()
                                    sr.Close()
                                End Using
                                ' Each matching UID overwrites the chosen file (append False), so
                                ' only the last match remains when several share the UID.
                                Using sw As StreamWriter = New StreamWriter(SaveFileDialog1.FileName, False, myEnco)
                                    sw.WriteLine(MailBody)
                                    sw.Close()
                                End Using


                                Thread.Sleep(500)
                                Application.DoEvents()


                            End If
                        Next

                        imap(AccNo).Close()

                    Else
                        If pop(AccNo).Connected = False Then
                            If TKMPConnect(AccNo) = -1 Then
                                MsgBox("接続失敗", MsgBoxStyle.Exclamation, "")
                                Exit Sub
                            End If
                        End If

                        Dim pop1 As TKMP.Net.Pop3 = pop(AccNo)

                        For Each mail1 As TKMP.Net.MailData In pop1.MailDatas
                            If mail1.UID = myUID Then

                                'メールの本文読み込み
                                Dim MailBody As String
                                Try
                                    myEnco = System.Text.Encoding.GetEncoding(encName)
                                Catch ex As Exception
                                    myEnco = System.Text.Encoding.GetEncoding("iso-2022-jp")
                                End Try
                                If (myEnco Is Nothing) = True Then
                                    myEnco = System.Text.Encoding.GetEncoding("iso-2022-jp")
                                End If
                                mail1.ReadBody()
                                Using sr = New StreamReader(mail1.DataStream, myEnco)
                                    MailBody = sr.ReadToEnd()
                                    sr.Close()
                                End Using
                                Using sw As StreamWriter = New StreamWriter(SaveFileDialog1.FileName, False, myEnco)
                                    sw.WriteLine(MailBody)
                                    sw.Close()
                                End Using

                                Thread.Sleep(500)
                                Application.DoEvents()

                            End If
                        Next

                        pop1.Close()
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Closes this form.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Context-menu entries delegate to the toolbar handlers so both menus follow the same logic.
    ''' </summary>
    Private Sub ソースを開くToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ソースを開くToolStripMenuItem.Click
        trsSource_Click(sender, e)
    End Sub

    Private Sub Eml出力ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Eml出力ToolStripMenuItem.Click
        trsSave_Click(sender, e)
    End Sub

    Private Sub サーバーから削除するToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles サーバーから削除するToolStripMenuItem.Click
        trsServerDel_Click(sender, e)
    End Sub

    Private Sub 削除するToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 削除するToolStripMenuItem.Click
        trsDel_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Setting Checked routes through RadioButton1_CheckedChanged, which changes the filter,
    ''' colours and menu checks, so this item needs no logic of its own.
    ''' </summary>
    Private Sub サーバー内メールToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles サーバー内メールToolStripMenuItem.Click
        RadioButton1.Checked = True
    End Sub

    ''' <summary>
    ''' Goes through RadioButton2_CheckedChanged, which shows the '2' rows and cmbFilter.
    ''' </summary>
    Private Sub 迷惑メールToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 迷惑メールToolStripMenuItem.Click
        RadioButton2.Checked = True
    End Sub

    ''' <summary>
    ''' Goes through RadioButton3_CheckedChanged for the '1' rows.
    ''' </summary>
    Private Sub 過去受信メールToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 過去受信メールToolStripMenuItem.Click
        RadioButton3.Checked = True
    End Sub
End Class
