' Shows a license registration dialog that reports the remaining trial days and lists the
' IP-enabled network adapters found through WMI. It derives a user ID from the selected adapter's
' MAC address. It accepts a license key only if that key equals the encrypted form of the
' displayed ID. Adapter names and MAC addresses are kept in two parallel lists, so a combo-box
' index also picks the matching MAC.
Imports System.Management
Public Class Form5


    Private Sub Form5_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim wkDay As Date
        Dim wkDayCount As Integer
        ' The trial ends 30 days after PubTrialStartDate. If the trial started today, DateDiff
        ' gives 30 and the +1 shows 31 days. If it started 31 days ago, the result is 0 and the
        ' expired message is shown.
        wkDay = DateAdd(DateInterval.Day, 30, PubTrialStartDate)
        wkDayCount = DateDiff("D", Date.Now, wkDay) + 1
        If wkDayCount >= 1 Then
            lblTrialEndDay.Text = "残り" & wkDayCount & "日間、試用できます。"
        Else
            lblTrialEndDay.Text = "使用期間が終了しました。"
            lblTrialEndDay.ForeColor = Color.Red
        End If
        EnumNetworkAdapters()
        ' With no adapters, SelectedIndex is never set, so no ID is generated.
        If cboNetworkAdapter.Items.Count = 0 Then
            MsgBox("ネットワークに接続する必要があります。", , "ライセンス登録")
        Else
            cboNetworkAdapter.SelectedIndex = 0
        End If

    End Sub


    ''' <summary>
    ''' Compares the ID derived from each MAC-bearing adapter with wkUniqueID and returns on the
    ''' first match.
    ''' </summary>
    Function UniqueIDCheck(ByVal wkUniqueID) As Boolean

        Dim objMc As Management.ManagementClass
        Dim objMc2 As Management.ManagementClass
        Dim objMOC As Management.ManagementObjectCollection 'MacAddress

        Try
            Dim objsearch As New Management.ManagementObjectSearcher _
            ("SELECT * FROM Win32_NetworkAdapterConfiguration WHERE MACAddress is not null")
            objMOC = objsearch.Get

            For Each objMO As Management.ManagementObject In objMOC

                If MacAddressIDChange(objMO("MacAddress")) = wkUniqueID Then
                    objsearch.Dispose()
                    objsearch = Nothing
                    Return True

                End If
            Next
            'オブジェクトを解放
            objsearch.Dispose()
            objsearch = Nothing
            Return False


        Catch ex As System.Runtime.InteropServices.COMException
            ' For this COM error code the search is retried by recursion after a 3-second pause.
            ' Other COM errors give False, and non-COM exceptions propagate.
            If ex.ErrorCode = &H80010002L Then 'ロック中の場合は再実行
                Threading.Thread.Sleep(3000)
                Return UniqueIDCheck(wkUniqueID)
            Else
                Return False
            End If
        End Try

    End Function

    ''' <summary>
    ''' The shared Licence flag is raised only around the GetEncryptString call. The encrypted text
    ''' must be at least 14 characters long, because characters 3 to 14 are taken.
    ''' </summary>
    Private Function MacAddressIDChange(ByVal wkMacAddress As String) As String
        Licence = True
        MacAddressIDChange = UCase(GetEncryptString(wkMacAddress)).Substring(2, 12)
        Licence = False
    End Function
    Private Sub EnumNetworkAdapters()
        'IPが有効となっているネットワークアダプタを列挙します。

        Dim objsearch As New Management.ManagementObjectSearcher _
            ("SELECT * FROM Win32_NetworkAdapterConfiguration WHERE MACAddress is not null")
        Dim objMOC As Management.ManagementObjectCollection = objsearch.Get

        For Each objMO As Management.ManagementObject In objMOC
            If CBool(objMO("IPEnabled")) = True Then
                Dim adrsIP() As String = CType(objMO("IPAddress"), String())
                Dim adrsSNM() As String = CType(objMO("IPSubnet"), String())

                ' Both lists are filled in the same order, which keeps their indexes aligned.
                cboNetworkAdapter.Items.Add(objMO("Description"))
                lstMacAddress.Items.Add(objMO("MacAddress"))
            End If
        Next
        objsearch.Dispose()
        objsearch = Nothing

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        '登録
        Try
            Licence = True
            ' The key must equal the encryption of the whole ID text, not the 12-character slice
            ' used to build the ID.
            If txtLicenceKey.Text = GetEncryptString(txtMacAddress.Text) Then
                Licence = False
                PubLicenceKey = txtLicenceKey.Text
                PubUniqueKey = txtMacAddress.Text
                KankyoUpdate()
                MsgBox("ご登録ありがとうございます。", , "登録完了")
                ' On success the registration menu on Form1 is hidden and the support menu is
                ' shown.
                Form1.ライセンス登録ToolStripMenuItem.Visible = False
                Form1.サポートToolStripMenuItem.Visible = True
                Me.Close()
            Else
                Licence = False
                MsgBox("ライセンスキーが一致しませんでした。", MsgBoxStyle.Exclamation, "登録失敗")
            End If
        Catch
            MsgBox("ライセンスキーが一致しませんでした。", MsgBoxStyle.Exclamation, "登録失敗")
        Finally
            ' Finally clears Licence even when GetEncryptString throws.
            Licence = False
        End Try


    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub txtMacAddress_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtMacAddress.KeyPress
        ' Any typed character outside '0' to '9' is swallowed, control keys included. Text set
        ' from code is not affected.
        If e.KeyChar < "0"c Or "9"c < e.KeyChar Then
            e.Handled = True
        End If
    End Sub

    Private Sub cboNetworkAdapter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboNetworkAdapter.SelectedIndexChanged
        txtMacAddress.Text = MacAddressIDChange(lstMacAddress.Items(cboNetworkAdapter.SelectedIndex))
    End Sub

    Private Sub lstMacAddress_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstMacAddress.SelectedIndexChanged

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Clipboard.SetText(txtMacAddress.Text)
        MsgBox("クリップボードにユーザーIDをコピーしました。", , "")
    End Sub
End Class
