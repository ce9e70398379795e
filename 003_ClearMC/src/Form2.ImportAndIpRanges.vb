' Imports, exports and shows the form's four text lists and its user IP ranges, and handles
' several settings controls. GroupBox3.Tag picks the list. Import adds each new, non-blank line of
' a text file to the matching DataSet table, refills ListBox1 from that table and writes the table
' back through its table adapter. Export writes whatever ListBox1 holds, so it depends on import
' or other code having filled the box. IP ranges are kept as numeric start/end pairs in the Jet
' table T_IpListUser and shown in lstIpList as "start～end" text. Deletion parses that text back
' through IPencode, so the display format, IPencode and IPdecode must stay in step.
Imports ClearMC.mdlKankyo
Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        ' GroupBox3.Tag picks the list: 0 white words, 1 sender safe list, 2 refused addresses, 3
        ' refused words. Any other Tag value does nothing.
        Select Case GroupBox3.Tag
            Case 0
                '*************ホワイトワード取込***********
                Dim fileName As String
                OpenFileDialog3.Title = "ホワイトワード取込"
                OpenFileDialog3.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
                ' FileName is cleared first so that cancelling the dialog leaves it empty.
                ' File.Exists then fails and nothing is imported, even though the ShowDialog
                ' result is ignored.
                OpenFileDialog3.FileName = ""
                OpenFileDialog3.ShowDialog()
                fileName = OpenFileDialog3.FileName
                If System.IO.File.Exists(fileName) Then
                    Using sr As New System.IO.StreamReader(fileName)
                        Dim stextline As String
                        Dim drw As DataTable
                        Dim RefusalRow As DataRow
                        ' Peek returns -1 only at the end of the stream, so every line is read,
                        ' including a last line with no trailing newline.
                        Do While sr.Peek() > -1
                            stextline = sr.ReadLine
                            ' A blank line is skipped.
                            If stextline = "" Then Continue Do

                            drw = Me.ClearMCDataSet.Tables("T_WhiteWord")
                            ' Single quotes are doubled so the word stays inside the filter's
                            ' string literal; O'Neil becomes 単語='O''Neil'. Select also sees rows
                            ' added earlier in this loop, so a word repeated within the file
                            ' counts as a duplicate too.
                            Dim fdrws As DataRow() = drw.Select("単語='" & stextline.Replace("'", "''") & "'")
                            ' The loop body runs only when a duplicate exists. OK skips this line
                            ' and reads the next one. Cancel ends the reading; the lines added so
                            ' far are listed and saved.
                            For Each row As DataRow In fdrws
                                Dim r = MsgBox(stextline & ":すでにワードが存在します。", MsgBoxStyle.Information + MsgBoxStyle.OkCancel, "ワード追加")
                                If r = MsgBoxResult.Cancel Then
                                    Exit Do
                                Else
                                    Continue Do
                                End If
                            Next

                            ' Only column 0 gets the line text; any other columns keep the table's
                            ' defaults.
                            RefusalRow = drw.NewRow()
                            RefusalRow(0) = stextline
                            drw.Rows.Add(RefusalRow)
                        Loop
                        RefusalRow = Nothing
                        drw = Nothing
                        Me.Validate()
                        ' ListBox1 is rebuilt from the whole table, so it shows both the earlier
                        ' rows and the ones just added, in table row order.
                        ListBox1.Items.Clear()
                        Dim z As Integer
                        For z = 0 To ClearMCDataSet.T_WhiteWord.Rows.Count - 1
                            ListBox1.Items.Add(ClearMCDataSet.T_WhiteWord.Rows(z)(0))
                        Next
                        Me.Validate()
                        ' EndEdit commits pending edits on the binding source before Update, so
                        ' Update sends the added rows to the database as inserts.
                        TWhiteWordBindingSource.EndEdit()
                        Me.T_WhiteWordTableAdapter.Update(ClearMCDataSet.T_WhiteWord)
                    End Using
                End If
            ' Same flow as case 0, but against T_SafeMailAddress. Duplicates are matched on its
            ' MailAddress column.
            Case 1
                '*************セーフリスト取込***********
                Dim fileName As String
                OpenFileDialog3.Title = "差出人セーフリスト取込"
                OpenFileDialog3.FileName = ""
                OpenFileDialog3.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
                OpenFileDialog3.ShowDialog()
                fileName = OpenFileDialog3.FileName
                If System.IO.File.Exists(fileName) Then
                    Using sr As New System.IO.StreamReader(fileName)
                        Dim stextline As String
                        Dim RefusalRow As DataRow
                        Dim drw As DataTable

                        Do While sr.Peek() > -1
                            stextline = sr.ReadLine
                            If stextline = "" Then Continue Do

                            drw = Me.ClearMCDataSet.Tables("T_SafeMailAddress")
                            ' The quote doubling keeps an address containing an apostrophe from
                            ' breaking the filter expression.
                            Dim fdrws As DataRow() = drw.Select("MailAddress='" & stextline.Replace("'", "''") & "'")

                            For Each row As DataRow In fdrws
                                Dim r = MsgBox(stextline & ":すでにアドレスが存在します。", MsgBoxStyle.Information + MsgBoxStyle.OkCancel, "アドレス追加")
                                If r = MsgBoxResult.Cancel Then
                                    Exit Do
                                Else
                                    Continue Do
                                End If
                            Next

                            RefusalRow = drw.NewRow
                            RefusalRow(0) = stextline
                            drw.Rows.Add(RefusalRow)
                        Loop
                        RefusalRow = Nothing
                        drw = Nothing
                        Me.Validate()
                        ListBox1.Items.Clear()
                        Dim z As Integer
                        For z = 0 To ClearMCDataSet.T_SafeMailAddress.Rows.Count - 1
                            ListBox1.Items.Add(ClearMCDataSet.T_SafeMailAddress.Rows(z)(0))
                        Next
                        Me.Validate()
                        TSafeMailAddressBindingSource.EndEdit()
                        ' Without this Update, the imported addresses would exist only in the
                        ' in-memory DataSet.
                        Me.T_SafeMailAddressTableAdapter.Update(ClearMCDataSet.T_SafeMailAddress)
                    End Using
                End If
            ' Same flow as case 1, against T_RefusalMailAddress and its MailAddress column.
            Case 2
                '************拒否メールアドレス取込***********
                Dim fileName As String
                OpenFileDialog3.Title = "拒否リスト取込"
                OpenFileDialog3.FileName = ""
                OpenFileDialog3.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
                OpenFileDialog3.ShowDialog()
                fileName = OpenFileDialog3.FileName
                If System.IO.File.Exists(fileName) Then
                    Using sr As New System.IO.StreamReader(fileName)
                        Dim stextline As String
                        Dim RefusalRow As DataRow
                        Dim drw As DataTable

                        Do While sr.Peek() > -1
                            stextline = sr.ReadLine
                            If stextline = "" Then Continue Do

                            drw = Me.ClearMCDataSet.Tables("T_RefusalMailAddress")
                            Dim fdrws As DataRow() = drw.Select("MailAddress='" & stextline.Replace("'", "''") & "'")

                            For Each row As DataRow In fdrws
                                Dim r = MsgBox(stextline & ":すでにアドレスが存在します。", MsgBoxStyle.Information + MsgBoxStyle.OkCancel, "アドレス追加")
                                If r = MsgBoxResult.Cancel Then
                                    Exit Do
                                Else
                                    Continue Do
                                End If
                            Next

                            RefusalRow = drw.NewRow
                            RefusalRow(0) = stextline
                            drw.Rows.Add(RefusalRow)
                        Loop
                        RefusalRow = Nothing
                        drw = Nothing
                        Me.Validate()
                        ListBox1.Items.Clear()

                        Dim z As Integer
                        For z = 0 To ClearMCDataSet.T_RefusalMailAddress.Rows.Count - 1
                            ListBox1.Items.Add(ClearMCDataSet.T_RefusalMailAddress.Rows(z)(0))
                        Next
                        Me.Validate()
                        TRefusalMailAddressBindingSource.EndEdit()
                        ' Writes the newly added refused-address rows back to the database.
                        Me.T_RefusalMailAddressTableAdapter.Update(ClearMCDataSet.T_RefusalMailAddress)
                    End Using
                End If
            ' Same flow as case 0, against T_RefusalWord and its 単語 column.
            Case 3
                '***********拒否ワード取込*************
                Dim fileName As String

                OpenFileDialog3.Title = "拒否ワード取込"
                OpenFileDialog3.FileName = ""
                OpenFileDialog3.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
                OpenFileDialog3.ShowDialog()
                fileName = OpenFileDialog3.FileName
                If System.IO.File.Exists(fileName) Then
                    Using sr As New System.IO.StreamReader(fileName)
                        Dim stextline As String
                        Dim drw As DataTable
                        Dim RefusalRow As DataRow

                        Do While sr.Peek() > -1
                            stextline = sr.ReadLine
                            If stextline = "" Then Continue Do

                            drw = Me.ClearMCDataSet.Tables("T_RefusalWord")
                            Dim fdrws As DataRow() = drw.Select("単語='" & stextline.Replace("'", "''") & "'")
                            For Each row As DataRow In fdrws
                                Dim r = MsgBox(stextline & ":すでにワードが存在します。", MsgBoxStyle.Information + MsgBoxStyle.OkCancel, "ワード追加")
                                If r = MsgBoxResult.Cancel Then
                                    Exit Do
                                Else
                                    Continue Do
                                End If
                            Next

                            RefusalRow = drw.NewRow
                            RefusalRow(0) = stextline
                            drw.Rows.Add(RefusalRow)
                        Loop
                        RefusalRow = Nothing
                        drw = Nothing
                        Me.Validate()
                        ListBox1.Items.Clear()

                        Dim z As Integer
                        For z = 0 To ClearMCDataSet.T_RefusalWord.Rows.Count - 1
                            ListBox1.Items.Add(ClearMCDataSet.T_RefusalWord.Rows(z)(0))
                        Next
                        Me.Validate()
                        TRefusalWordBindingSource.EndEdit()
                        ' Writes the newly added refused-word rows back to the database.
                        Me.T_RefusalWordTableAdapter.Update(ClearMCDataSet.T_RefusalWord)
                    End Using
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Export writes the current ListBox1 items, one per line, rather than reading the table. What
    ''' is saved is exactly what the box shows for the list chosen by GroupBox3.Tag.
    ''' </summary>
    Private Sub btn出力_Click(sender As Object, e As EventArgs) Handles btn出力.Click
        Dim z As Integer
        Select Case GroupBox3.Tag
            Case 0
                'ホワイトワード出力
                SaveFileDialog1.Title = "ホワイトワード出力"
                SaveFileDialog1.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
                ' Clearing FileName means a cancelled dialog leaves it empty, so the check below
                ' skips writing.
                SaveFileDialog1.FileName = ""
                SaveFileDialog1.ShowDialog()

                If SaveFileDialog1.FileName <> "" Then
                    ' StreamWriter(path) overwrites an existing file and writes UTF-8, which the
                    ' StreamReader used by import reads back by default. An exported file can
                    ' therefore be imported again.
                    Using sw As New System.IO.StreamWriter(SaveFileDialog1.FileName)
                        For z = 0 To ListBox1.Items.Count - 1
                            sw.WriteLine(ListBox1.Items.Item(z))
                        Next
                    End Using
                    MsgBox("ホワイトワードを出力しました", vbOKOnly, "ワード出力")
                End If
            Case 1
                '差出人セーフリスト出力
                SaveFileDialog1.Title = "差出人セーフリスト出力"
                SaveFileDialog1.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
                SaveFileDialog1.FileName = ""
                SaveFileDialog1.ShowDialog()

                If SaveFileDialog1.FileName <> "" Then
                    ' Same export as case 0; only the dialog title and message differ.
                    Using sw As New System.IO.StreamWriter(SaveFileDialog1.FileName)
                        For z = 0 To ListBox1.Items.Count - 1
                            sw.WriteLine(ListBox1.Items.Item(z))
                        Next
                    End Using
                    MsgBox("差出人セーフリストを出力しました", vbOKOnly, "アドレス出力")
                End If
            Case 2
                '拒否アドレス出力
                SaveFileDialog1.Title = "拒否リスト出力"
                SaveFileDialog1.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
                SaveFileDialog1.FileName = ""
                SaveFileDialog1.ShowDialog()

                If SaveFileDialog1.FileName <> "" Then
                    ' Same export as case 0; only the dialog title and message differ.
                    Using sw As New System.IO.StreamWriter(SaveFileDialog1.FileName)
                        For z = 0 To ListBox1.Items.Count - 1
                            sw.WriteLine(ListBox1.Items.Item(z))
                        Next
                    End Using
                    MsgBox("拒否リストを出力しました", vbOKOnly, "アドレス出力")
                End If
            Case 3
                '拒否ワード出力
                SaveFileDialog1.Title = "拒否ワード出力"
                SaveFileDialog1.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
                SaveFileDialog1.FileName = ""
                SaveFileDialog1.ShowDialog()

                If SaveFileDialog1.FileName <> "" Then
                    ' Same export as case 0; only the dialog title and message differ.
                    Using sw As New System.IO.StreamWriter(SaveFileDialog1.FileName)
                        For z = 0 To ListBox1.Items.Count - 1
                            sw.WriteLine(ListBox1.Items.Item(z))
                        Next
                    End Using
                    MsgBox("拒否ワードを出力しました", vbOKOnly, "ワード出力")
                End If
        End Select
    End Sub
    Private Sub Button17_Click(sender As Object, e As EventArgs)

    End Sub


    Public Function IPdecode(ByVal wkIP As String) As String
        Dim wk, mywork As String
        ' The number is written in binary and left-padded with zeros to 32 characters, so each
        ' octet always occupies a fixed 8-character slice.
        wk = Strings.Right(New String("0"c, 32) & Convert.ToString(CLng(wkIP), 2), 32)
        ' Each 8-bit slice, from the most significant down, is read back as one decimal octet.
        mywork = Convert.ToInt32(wk.Substring(0, 8), 2) & "." & Convert.ToInt32(wk.Substring(8, 8), 2) & "." & Convert.ToInt32(wk.Substring(16, 8), 2) & "." & Convert.ToInt32(wk.Substring(24, 8), 2)
        Return mywork
    End Function

    ''' <summary>
    ''' Packs a dotted address into one number, octet 1 × 2^24 + octet 2 × 2^16 + octet 3 × 2^8 +
    ''' octet 4. A Double holds the full range up to 4294967295, which does not fit in an Integer.
    ''' </summary>
    Public Function IPencode(ByVal wkIP As String) As Double
        Dim cols() As String
        Dim iWk As Double
        ' *** ドット区切りでデータを取り出す ***
        cols = Split(wkIP, ".")
        ' Only text with exactly four dot-separated parts is encoded; anything else yields 0.
        If UBound(cols) = 3 Then
            Try
                iWk = CInt(cols(0)) * 16777216.0 + CInt(cols(1)) * 65536.0 + CInt(cols(2)) * 256.0 + CInt(cols(3))
            Catch
                ' A part that CInt cannot convert, such as "a", makes the whole result 0.
                iWk = 0
            End Try
        Else
            iWk = 0
        End If
        Return iWk
    End Function

    Private Sub Button21_Click(sender As Object, e As EventArgs) Handles Button21.Click
        pnlList4.Visible = False
    End Sub

    Private Sub btnIPAddNew_Click(sender As Object, e As EventArgs) Handles btnIPAddNew.Click
        ' All eight octet boxes, four for the start and four for the end, must pass ipNumCheck
        ' before anything is stored.
        If ipNumCheck(txtIPen1.Text) And ipNumCheck(txtIPen2.Text) And ipNumCheck(txtIPen3.Text) And ipNumCheck(txtIPen4.Text) And ipNumCheck(txtIPst1.Text) And ipNumCheck(txtIPst2.Text) And ipNumCheck(txtIPst3.Text) And ipNumCheck(txtIPst4.Text) Then
        Else
            MsgBox("IPアドレスが不正です。", vbExclamation, "IPアドレス")
            Exit Sub
        End If

        ' The dotted start and end texts are kept both for encoding and for the list entry, which
        ' btnIP削除 later splits and re-encodes.
        Dim mystIP As String = txtIPst1.Text & "." & txtIPst2.Text & "." & txtIPst3.Text & "." & txtIPst4.Text
        Dim mystIPD As Double = IPencode(mystIP)
        Dim myenIP As String = txtIPen1.Text & "." & txtIPen2.Text & "." & txtIPen3.Text & "." & txtIPen4.Text
        Dim myenIPD As Double = IPencode(myenIP)

        '迷惑アドレスをデーターベースに挿入する
        Using Myadr As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MyApplication.UserAppDataPath & "\ClearMC.mdb")
            Myadr.Open()
            Dim Mycmd As System.Data.OleDb.OleDbCommand = Myadr.CreateCommand
            ' OleDb binds ? placeholders by position and ignores the parameter names. The start
            ' value must therefore be added first and the end value second, matching the table's
            ' column order N, B.
            Mycmd.CommandText = "INSERT INTO T_IpListUser VALUES(?, ?)"
            Mycmd.Parameters.AddWithValue("@N", mystIPD)
            Mycmd.Parameters.AddWithValue("@B", myenIPD)
            Mycmd.ExecuteNonQuery()
            Mycmd = Nothing
        End Using

        ' The "start～end" text is the format btnIP削除 splits on ～ to rebuild the key of the stored
        ' row.
        lstIpList.Items.Add(mystIP & "～" & myenIP)

        ' All eight boxes are emptied and focus returns to the first start octet, ready for the
        ' next range.
        txtIPen1.Text = ""
        txtIPen2.Text = ""
        txtIPen3.Text = ""
        txtIPen4.Text = ""
        txtIPst1.Text = ""
        txtIPst2.Text = ""
        txtIPst3.Text = ""
        txtIPst4.Text = ""
        txtIPst1.Focus()
    End Sub


    ''' <summary>
    ''' Accepts whole numbers from 0 up to 255, and rejects empty, fractional or non-numeric text.
    ''' </summary>
    Private Function ipNumCheck(ByVal wkNum As Object) As Boolean
        If IsNumeric(wkNum) = False Then
            ipNumCheck = False
        ElseIf wkNum < 256 And wkNum >= 0 And wkNum = Int(CDbl(wkNum)) Then
            ipNumCheck = True
        Else
            ipNumCheck = False
        End If
    End Function
    Private Sub btnIP削除_Click(sender As Object, e As EventArgs) Handles btnIP削除.Click
        ' With no entry selected there is no range to delete.
        If lstIpList.SelectedIndex = -1 Then Exit Sub
        ' The entry text has the form "start～end", so element 0 is the start address and element 1
        ' the end address.
        Dim mySign() As String = Split(CStr(lstIpList.Items(lstIpList.SelectedIndex)), "～")
        Dim myStSign As String = mySign(0)
        ' The encoded value is held as text here and turned back into a Double with CDbl when it
        ' is bound as a parameter.
        Dim myStSignD As String = IPencode(myStSign)
        Dim myEnSign As String = mySign(1)
        Dim myEnSignD As String = IPencode(myEnSign)

        Using myadr As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MyApplication.UserAppDataPath & "\ClearMC.mdb")
            myadr.Open()
            Dim Mycmd As System.Data.OleDb.OleDbCommand = myadr.CreateCommand
            ' A row is matched on both encoded ends, so a range is found only if start and end
            ' both equal the stored values.
            Mycmd.CommandText = "DELETE FROM T_IpListUser WHERE N=? AND B=?"
            Mycmd.Parameters.AddWithValue("@N", CDbl(myStSignD))
            Mycmd.Parameters.AddWithValue("@B", CDbl(myEnSignD))
            Mycmd.ExecuteNonQuery()
        End Using
        ' The list entry is removed after the database delete, keeping the list in step with the
        ' table.
        lstIpList.Items.RemoveAt(lstIpList.SelectedIndex)
    End Sub
    Private Sub chkPopupLoop_CheckedChanged(sender As Object, e As EventArgs) Handles chkPopupLoop.CheckedChanged
        ' The wait value can be edited only while the repeat box is checked.
        If chkPopupLoop.Checked Then
            numPopUpwait.Enabled = True
        Else
            numPopUpwait.Enabled = False
        End If
    End Sub
    Private Sub btnngen_Click(sender As Object, e As EventArgs) Handles btnngen.Click
        ' The ngen.exe in the running runtime's directory is asked to uninstall the native images
        ' of each of the application's assemblies in the GetAppPath() folder.
        If MsgBox("アプリケーションの高速起動するためのキャッシュをクリアしますか？", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            Try
                ' Shell starts each process hidden and returns without waiting. The success
                ' message can therefore appear before ngen has finished, and a failed launch is
                ' silently swallowed by the empty Catch.
                Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory & "ngen.exe uninstall " & """" & GetAppPath() & "\ClearMC.exe""", AppWinStyle.Hide)
                Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory & "ngen.exe uninstall " & """" & GetAppPath() & "\CLMcfg.exe""", AppWinStyle.Hide)
                Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory & "ngen.exe uninstall " & """" & GetAppPath() & "\CLMchk.exe""", AppWinStyle.Hide)
                Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory & "ngen.exe uninstall " & """" & GetAppPath() & "\CLMpopup.exe""", AppWinStyle.Hide)
                Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory & "ngen.exe uninstall " & """" & GetAppPath() & "\CLMview.exe""", AppWinStyle.Hide)
                Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory & "ngen.exe uninstall " & """" & GetAppPath() & "\CLMCom.dll""", AppWinStyle.Hide)
                Shell(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory & "ngen.exe uninstall " & """" & GetAppPath() & "\TKMP.dll""", AppWinStyle.Hide)

                MsgBox("キャッシュをクリアしました。", vbOKOnly, "")
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The numeric keypad decimal key or Enter moves to the next octet box. SuppressKeyPress keeps
    ''' the key from also being typed into this box.
    ''' </summary>
    Private Sub txtIPst1_KeyDown(sender As Object, e As KeyEventArgs) Handles txtIPst1.KeyDown
        If e.KeyCode = Keys.Decimal Or e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            txtIPst2.Focus()
        End If
    End Sub

    Private Sub txtIPst2_KeyDown(sender As Object, e As KeyEventArgs) Handles txtIPst2.KeyDown
        If e.KeyCode = Keys.Decimal Or e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            txtIPst3.Focus()
        End If
    End Sub

    Private Sub txtIPst3_KeyDown(sender As Object, e As KeyEventArgs) Handles txtIPst3.KeyDown
        If e.KeyCode = Keys.Decimal Or e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            txtIPst4.Focus()
        End If
    End Sub

    ''' <summary>
    ''' In the last start box only Enter is handled; it moves on to the first end-address box.
    ''' </summary>
    Private Sub txtIPst4_KeyDown(sender As Object, e As KeyEventArgs) Handles txtIPst4.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            txtIPen1.Focus()
        End If
    End Sub

    Private Sub txtIPen1_KeyDown(sender As Object, e As KeyEventArgs) Handles txtIPen1.KeyDown
        If e.KeyCode = Keys.Decimal Or e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            txtIPen2.Focus()
        End If
    End Sub

    Private Sub txtIPen2_KeyDown(sender As Object, e As KeyEventArgs) Handles txtIPen2.KeyDown
        If e.KeyCode = Keys.Decimal Or e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            txtIPen3.Focus()
        End If
    End Sub

    Private Sub txtIPen3_KeyDown(sender As Object, e As KeyEventArgs) Handles txtIPen3.KeyDown
        If e.KeyCode = Keys.Decimal Or e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            txtIPen4.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Enter in the last end box moves focus to the add button, so a following Enter or Space adds
    ''' the range.
    ''' </summary>
    Private Sub txtIPen4_KeyDown(sender As Object, e As KeyEventArgs) Handles txtIPen4.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            btnIPAddNew.Focus()
        End If
    End Sub
    Private Sub chkTitle_CheckedChanged(sender As Object, e As EventArgs) Handles chkTitle.CheckedChanged
        ' The title text can be edited only while the title box is checked.
        If chkTitle.Checked Then
            txtTitle.Enabled = True
        Else
            txtTitle.Enabled = False
        End If
    End Sub
    Private Sub rdoAccount1_Click(sender As Object, e As EventArgs) Handles rdoAccount1.Click
        ' rdbSettingSave runs while txtAccount still holds the previous account number, and
        ' rdbSettingload runs after it holds the new one. The two calls therefore see the old and
        ' new value in that order.
        If FlgCheckOK Then
            rdbSettingSave()
            txtAccount.Text = "0"
            rdbSettingload()
        End If
        ' The preview is repainted here even when FlgCheckOK is false.
        pictureboxPaint(pcbPopup.BackColor, Color.White)
    End Sub
    ''' <summary>
    ''' Account numbers in txtAccount run 0 to 4, matching rdoAccount1 to rdoAccount5.
    ''' </summary>
    Private Sub rdoAccount2_Click(sender As Object, e As EventArgs) Handles rdoAccount2.Click
        If FlgCheckOK Then
            rdbSettingSave()
            txtAccount.Text = "1"
            rdbSettingload()
            ' Unlike rdoAccount1, this account repaints the preview only when FlgCheckOK is true.
            pictureboxPaint(pcbPopup.BackColor, Color.White)
        End If
    End Sub
    ''' <summary>
    ''' Same save-then-load switch as rdoAccount1, without repainting the preview.
    ''' </summary>
    Private Sub rdoAccount3_Click(sender As Object, e As EventArgs) Handles rdoAccount3.Click
        If FlgCheckOK Then
            rdbSettingSave()
            txtAccount.Text = "2"
            rdbSettingload()
        End If
    End Sub
    ''' <summary>
    ''' Same save-then-load switch as rdoAccount1, without repainting the preview.
    ''' </summary>
    Private Sub rdoAccount4_Click(sender As Object, e As EventArgs) Handles rdoAccount4.Click
        If FlgCheckOK Then
            rdbSettingSave()
            txtAccount.Text = "3"
            rdbSettingload()
        End If
    End Sub
    ''' <summary>
    ''' Same save-then-load switch as rdoAccount1, without repainting the preview.
    ''' </summary>
    Private Sub rdoAccount5_Click(sender As Object, e As EventArgs) Handles rdoAccount5.Click
        If FlgCheckOK Then
            rdbSettingSave()
            txtAccount.Text = "4"
            rdbSettingload()
        End If
    End Sub

    ''' <summary>
    ''' Each preset color button stores its color in ColorDialog1.Color and starts timPopup.
    ''' </summary>
    Private Sub rdbBlue_Click(sender As Object, e As EventArgs) Handles rdbBlue.Click
        ColorDialog1.Color = Color.LightBlue
        timPopup.Start()
    End Sub

    Private Sub rdbRed_Click(sender As Object, e As EventArgs) Handles rdbRed.Click
        ColorDialog1.Color = Color.Pink
        timPopup.Start()
    End Sub

    Private Sub rdbGreen_Click(sender As Object, e As EventArgs) Handles rdbGreen.Click
        ColorDialog1.Color = Color.FromArgb(190, 245, 190)
        timPopup.Start()
    End Sub

    Private Sub rdbYellow_Click(sender As Object, e As EventArgs) Handles rdbYellow.Click
        ColorDialog1.Color = Color.FromArgb(250, 250, 170)
        timPopup.Start()
    End Sub

    Private Sub rdbBlack_Click(sender As Object, e As EventArgs) Handles rdbBlack.Click
        ColorDialog1.Color = Color.FromArgb(200, 200, 200)
        timPopup.Start()
    End Sub
    Private Sub rdbColor_Click(sender As Object, e As EventArgs) Handles rdbColor.Click
        ' MemoryPopupColor is indexed by the current account number in txtAccount, and its value
        ' is read as a packed ARGB integer. txtAccount must hold a number for CInt to succeed.
        ColorDialog1.Color = Color.FromArgb(MemoryPopupColor(CInt(txtAccount.Text)))
        timPopup.Start()
    End Sub

    Private Sub rdbSelectBMP_Click(sender As Object, e As EventArgs) Handles rdbSelectBMP.Click
        ' Image.FromFile keeps the file open while the image is in use, so the previous image is
        ' disposed before the new one replaces it.
        If System.IO.File.Exists(txtPopupFile.Text) Then
            If pcbPopup.Image IsNot Nothing Then pcbPopup.Image.Dispose()
            pcbPopup.Image = Image.FromFile(txtPopupFile.Text)
        End If
        ' Zoom fits the picture inside the box while keeping its aspect ratio. These two settings
        ' apply even when the file does not exist.
        pcbPopup.SizeMode = PictureBoxSizeMode.Zoom
        pcbPopup.BackColor = SystemColors.Control
    End Sub

    ''' <summary>
    ''' Shows the IP range panel in rdoAccount1's position and hides pnlList2. The Refresh draws the
    ''' panel before the database read below.
    ''' </summary>
    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click

        pnlList2.Visible = False
        pnlList4.Top = rdoAccount1.Top
        pnlList4.Left = rdoAccount1.Left
        pnlList4.Visible = True
        Me.Refresh()
        ' The list is rebuilt from the table each time, so it reflects the stored ranges rather
        ' than any earlier contents.
        lstIpList.Items.Clear()
        Using myadr As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MyApplication.UserAppDataPath & "\ClearMC.mdb")
            myadr.Open()
            Dim mycmd As OleDb.OleDbCommand = myadr.CreateCommand
            Dim myReader As OleDb.OleDbDataReader
            mycmd.CommandText = "SELECT * FROM T_IpListUser"
            myReader = mycmd.ExecuteReader()
            While myReader.Read()
                ' N and B hold the encoded start and end numbers. CStr produces their digit text,
                ' which IPdecode parses back into dotted form, using the same "start～end" layout
                ' that btnIPAddNew adds.
                Dim mystIP As String = IPdecode(CStr(myReader.Item("N")))
                Dim myenIP As String = IPdecode(CStr(myReader.Item("B")))
                lstIpList.Items.Add(mystIP & "～" & myenIP)
            End While
            myReader.Close()
            myReader = Nothing
            txtIPst1.Focus()
        End Using
    End Sub
End Class
