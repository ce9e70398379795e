<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form5
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form5))
        Me.txtLicenceKey = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboNetworkAdapter = New System.Windows.Forms.ComboBox()
        Me.txtMacAddress = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.lstMacAddress = New System.Windows.Forms.ListBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblTrialEndDay = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtLicenceKey
        '
        Me.txtLicenceKey.Location = New System.Drawing.Point(11, 109)
        Me.txtLicenceKey.Name = "txtLicenceKey"
        Me.txtLicenceKey.Size = New System.Drawing.Size(318, 19)
        Me.txtLicenceKey.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(159, 144)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(82, 22)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 94)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(162, 12)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "ライセンスキーを入力してください。"
        '
        'cboNetworkAdapter
        '
        Me.cboNetworkAdapter.FormattingEnabled = True
        Me.cboNetworkAdapter.Location = New System.Drawing.Point(12, 30)
        Me.cboNetworkAdapter.Name = "cboNetworkAdapter"
        Me.cboNetworkAdapter.Size = New System.Drawing.Size(283, 20)
        Me.cboNetworkAdapter.TabIndex = 6
        '
        'txtMacAddress
        '
        Me.txtMacAddress.BackColor = System.Drawing.Color.Azure
        Me.txtMacAddress.Location = New System.Drawing.Point(73, 56)
        Me.txtMacAddress.Name = "txtMacAddress"
        Me.txtMacAddress.Size = New System.Drawing.Size(123, 19)
        Me.txtMacAddress.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 12)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "ネットワークアダプタ"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(247, 144)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(82, 22)
        Me.Button2.TabIndex = 9
        Me.Button2.Text = "キャンセル"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'lstMacAddress
        '
        Me.lstMacAddress.FormattingEnabled = True
        Me.lstMacAddress.ItemHeight = 12
        Me.lstMacAddress.Location = New System.Drawing.Point(159, 8)
        Me.lstMacAddress.Name = "lstMacAddress"
        Me.lstMacAddress.Size = New System.Drawing.Size(57, 16)
        Me.lstMacAddress.TabIndex = 10
        Me.lstMacAddress.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 59)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 12)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "ユーザーID"
        '
        'lblTrialEndDay
        '
        Me.lblTrialEndDay.AutoSize = True
        Me.lblTrialEndDay.ForeColor = System.Drawing.Color.Green
        Me.lblTrialEndDay.Location = New System.Drawing.Point(8, 149)
        Me.lblTrialEndDay.Name = "lblTrialEndDay"
        Me.lblTrialEndDay.Size = New System.Drawing.Size(133, 12)
        Me.lblTrialEndDay.TabIndex = 12
        Me.lblTrialEndDay.Text = "残り*日間　試用できます。"
        '
        'Button3
        '
        Me.Button3.BackgroundImage = My.Resources.Resources.material_342
        Me.Button3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Button3.Location = New System.Drawing.Point(202, 53)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(28, 25)
        Me.Button3.TabIndex = 13
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(200, 81)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(113, 12)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "↑クリップボードにコピー"
        '
        'Form5
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(334, 173)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.lblTrialEndDay)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lstMacAddress)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtMacAddress)
        Me.Controls.Add(Me.cboNetworkAdapter)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.txtLicenceKey)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form5"
        Me.Text = "ライセンス登録"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtLicenceKey As TextBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents cboNetworkAdapter As ComboBox
    Friend WithEvents txtMacAddress As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Button2 As Button
    Friend WithEvents lstMacAddress As ListBox
    Friend WithEvents Label3 As Label
    Friend WithEvents lblTrialEndDay As Label
    Friend WithEvents Button3 As Button
    Friend WithEvents Label4 As Label
End Class
