<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Timer6 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer4 = New System.Windows.Forms.Timer(Me.components)
        Me.remotingReceiveTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.メールチェックToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.受信メール一覧ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ライセンス登録ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.サポートToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.プログラムの更新UToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.バージョン情報ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ヘルプHToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.閉じるToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.LabelProductName = New System.Windows.Forms.Label()
        Me.LabelVersion = New System.Windows.Forms.Label()
        Me.TableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.LogoPictureBox = New System.Windows.Forms.PictureBox()
        Me.LabelCopyright = New System.Windows.Forms.Label()
        Me.LabelCompanyName = New System.Windows.Forms.Label()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.Timer5 = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMenuStrip1.SuspendLayout()
        Me.TableLayoutPanel.SuspendLayout()
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Timer6
        '
        '
        'Timer4
        '
        Me.Timer4.Interval = 1000
        '
        'remotingReceiveTimer
        '
        Me.remotingReceiveTimer.Enabled = True
        Me.remotingReceiveTimer.Interval = 250
        '
        'Timer2
        '
        Me.Timer2.Interval = 100000
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.NotifyIcon1.Text = "Clear Mail Checker"
        Me.NotifyIcon1.Visible = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.BackgroundImage = My.Resources.Resources.Menu
        Me.ContextMenuStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.メールチェックToolStripMenuItem, Me.受信メール一覧ToolStripMenuItem, Me.設定ToolStripMenuItem, Me.ライセンス登録ToolStripMenuItem, Me.サポートToolStripMenuItem, Me.プログラムの更新UToolStripMenuItem, Me.バージョン情報ToolStripMenuItem, Me.ヘルプHToolStripMenuItem, Me.閉じるToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ContextMenuStrip1.ShowItemToolTips = False
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(149, 229)
        '
        'メールチェックToolStripMenuItem
        '
        Me.メールチェックToolStripMenuItem.Image = My.Resources.Resources.material_1142
        Me.メールチェックToolStripMenuItem.Margin = New System.Windows.Forms.Padding(25, 6, 0, 0)
        Me.メールチェックToolStripMenuItem.Name = "メールチェックToolStripMenuItem"
        Me.メールチェックToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.メールチェックToolStripMenuItem.Text = "メールチェック"
        '
        '受信メール一覧ToolStripMenuItem
        '
        Me.受信メール一覧ToolStripMenuItem.Image = My.Resources.Resources.material_319
        Me.受信メール一覧ToolStripMenuItem.Margin = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.受信メール一覧ToolStripMenuItem.Name = "受信メール一覧ToolStripMenuItem"
        Me.受信メール一覧ToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.受信メール一覧ToolStripMenuItem.Text = "受信メール一覧"
        '
        '設定ToolStripMenuItem
        '
        Me.設定ToolStripMenuItem.Image = My.Resources.Resources.material_1116_2
        Me.設定ToolStripMenuItem.Margin = New System.Windows.Forms.Padding(25, 3, 0, 0)
        Me.設定ToolStripMenuItem.Name = "設定ToolStripMenuItem"
        Me.設定ToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.設定ToolStripMenuItem.Text = "設定"
        '
        'ライセンス登録ToolStripMenuItem
        '
        Me.ライセンス登録ToolStripMenuItem.Image = My.Resources.Resources.material_342
        Me.ライセンス登録ToolStripMenuItem.Margin = New System.Windows.Forms.Padding(25, 3, 0, 0)
        Me.ライセンス登録ToolStripMenuItem.Name = "ライセンス登録ToolStripMenuItem"
        Me.ライセンス登録ToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.ライセンス登録ToolStripMenuItem.Text = "ライセンス登録"
        '
        'サポートToolStripMenuItem
        '
        Me.サポートToolStripMenuItem.Margin = New System.Windows.Forms.Padding(25, 3, 0, 0)
        Me.サポートToolStripMenuItem.Name = "サポートToolStripMenuItem"
        Me.サポートToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.サポートToolStripMenuItem.Text = "サポート"
        Me.サポートToolStripMenuItem.Visible = False
        '
        'プログラムの更新UToolStripMenuItem
        '
        Me.プログラムの更新UToolStripMenuItem.Image = My.Resources.Resources.material_1260
        Me.プログラムの更新UToolStripMenuItem.Margin = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.プログラムの更新UToolStripMenuItem.Name = "プログラムの更新UToolStripMenuItem"
        Me.プログラムの更新UToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.プログラムの更新UToolStripMenuItem.Text = "アップデート"
        '
        'バージョン情報ToolStripMenuItem
        '
        Me.バージョン情報ToolStripMenuItem.Image = My.Resources.Resources.material_1177
        Me.バージョン情報ToolStripMenuItem.Margin = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.バージョン情報ToolStripMenuItem.Name = "バージョン情報ToolStripMenuItem"
        Me.バージョン情報ToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.バージョン情報ToolStripMenuItem.Text = "バージョン情報"
        '
        'ヘルプHToolStripMenuItem
        '
        Me.ヘルプHToolStripMenuItem.Image = My.Resources.Resources._1184741898
        Me.ヘルプHToolStripMenuItem.Margin = New System.Windows.Forms.Padding(25, 3, 0, 0)
        Me.ヘルプHToolStripMenuItem.Name = "ヘルプHToolStripMenuItem"
        Me.ヘルプHToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.ヘルプHToolStripMenuItem.Text = "ヘルプ"
        '
        '閉じるToolStripMenuItem
        '
        Me.閉じるToolStripMenuItem.Image = My.Resources.Resources.material_1199
        Me.閉じるToolStripMenuItem.Margin = New System.Windows.Forms.Padding(25, 3, 0, 6)
        Me.閉じるToolStripMenuItem.Name = "閉じるToolStripMenuItem"
        Me.閉じるToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.閉じるToolStripMenuItem.Text = "終了"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Empty
        Me.ImageList1.Images.SetKeyName(0, "blue email.ico")
        Me.ImageList1.Images.SetKeyName(1, "reply new.ico")
        Me.ImageList1.Images.SetKeyName(2, "email shadow2.ico")
        Me.ImageList1.Images.SetKeyName(3, "email high priority.ico")
        Me.ImageList1.Images.SetKeyName(4, "emailshadow1.ico")
        '
        'LabelProductName
        '
        Me.LabelProductName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelProductName.Location = New System.Drawing.Point(141, 0)
        Me.LabelProductName.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.LabelProductName.MaximumSize = New System.Drawing.Size(0, 16)
        Me.LabelProductName.Name = "LabelProductName"
        Me.LabelProductName.Size = New System.Drawing.Size(266, 16)
        Me.LabelProductName.TabIndex = 0
        Me.LabelProductName.Text = "製品名"
        Me.LabelProductName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelVersion
        '
        Me.LabelVersion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelVersion.Location = New System.Drawing.Point(141, 27)
        Me.LabelVersion.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.LabelVersion.MaximumSize = New System.Drawing.Size(0, 16)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.Size = New System.Drawing.Size(266, 16)
        Me.LabelVersion.TabIndex = 0
        Me.LabelVersion.Text = "バージョン"
        Me.LabelVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TableLayoutPanel
        '
        Me.TableLayoutPanel.ColumnCount = 2
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 67.0!))
        Me.TableLayoutPanel.Controls.Add(Me.LogoPictureBox, 0, 0)
        Me.TableLayoutPanel.Controls.Add(Me.LabelProductName, 1, 0)
        Me.TableLayoutPanel.Controls.Add(Me.LabelVersion, 1, 1)
        Me.TableLayoutPanel.Controls.Add(Me.LabelCopyright, 1, 2)
        Me.TableLayoutPanel.Controls.Add(Me.LabelCompanyName, 1, 3)
        Me.TableLayoutPanel.Controls.Add(Me.OKButton, 1, 5)
        Me.TableLayoutPanel.Controls.Add(Me.RichTextBox1, 1, 4)
        Me.TableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel.Name = "TableLayoutPanel"
        Me.TableLayoutPanel.RowCount = 6
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel.Size = New System.Drawing.Size(410, 277)
        Me.TableLayoutPanel.TabIndex = 1
        '
        'LogoPictureBox
        '
        Me.LogoPictureBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LogoPictureBox.ErrorImage = Nothing
        Me.LogoPictureBox.Image = CType(resources.GetObject("LogoPictureBox.Image"), System.Drawing.Image)
        Me.LogoPictureBox.InitialImage = Nothing
        Me.LogoPictureBox.Location = New System.Drawing.Point(3, 3)
        Me.LogoPictureBox.Name = "LogoPictureBox"
        Me.TableLayoutPanel.SetRowSpan(Me.LogoPictureBox, 6)
        Me.LogoPictureBox.Size = New System.Drawing.Size(129, 271)
        Me.LogoPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.LogoPictureBox.TabIndex = 0
        Me.LogoPictureBox.TabStop = False
        '
        'LabelCopyright
        '
        Me.LabelCopyright.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCopyright.Location = New System.Drawing.Point(141, 54)
        Me.LabelCopyright.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.LabelCopyright.MaximumSize = New System.Drawing.Size(0, 16)
        Me.LabelCopyright.Name = "LabelCopyright"
        Me.LabelCopyright.Size = New System.Drawing.Size(266, 16)
        Me.LabelCopyright.TabIndex = 0
        Me.LabelCopyright.Text = "著作権"
        Me.LabelCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelCompanyName
        '
        Me.LabelCompanyName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCompanyName.Location = New System.Drawing.Point(141, 81)
        Me.LabelCompanyName.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.LabelCompanyName.MaximumSize = New System.Drawing.Size(0, 16)
        Me.LabelCompanyName.Name = "LabelCompanyName"
        Me.LabelCompanyName.Size = New System.Drawing.Size(266, 16)
        Me.LabelCompanyName.TabIndex = 0
        Me.LabelCompanyName.Text = "会社名"
        Me.LabelCompanyName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OKButton
        '
        Me.OKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OKButton.Location = New System.Drawing.Point(332, 251)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "&OK"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.SystemColors.Control
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Location = New System.Drawing.Point(138, 111)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.Size = New System.Drawing.Size(269, 132)
        Me.RichTextBox1.TabIndex = 1
        Me.RichTextBox1.Text = "作者ホームページ" & Global.Microsoft.VisualBasic.ChrW(10) & "http://homepage.example/" & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(10) & "Vector ソフト紹介ページ" & Global.Microsoft.VisualBasic.ChrW(10) & "http://www.vector.co.jp/soft" & _
    "/winnt/net/se478559.html"
        '
        'BackgroundWorker1
        '
        '
        'Timer5
        '
        Me.Timer5.Interval = 200
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(410, 277)
        Me.Controls.Add(Me.TableLayoutPanel)
        Me.Name = "Form1"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Clear Mail Checker"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.TableLayoutPanel.ResumeLayout(False)
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Timer6 As System.Windows.Forms.Timer
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents メールチェックToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 受信メール一覧ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 設定ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ライセンス登録ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents サポートToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents プログラムの更新UToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents バージョン情報ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ヘルプHToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 閉じるToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer4 As System.Windows.Forms.Timer
    Private WithEvents remotingReceiveTimer As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents NotifyIcon1 As NotifyIcon
    Public WithEvents ImageList1 As ImageList
    Friend WithEvents LogoPictureBox As PictureBox
    Friend WithEvents TableLayoutPanel As TableLayoutPanel
    Friend WithEvents LabelProductName As Label
    Friend WithEvents LabelVersion As Label
    Friend WithEvents LabelCopyright As Label
    Friend WithEvents LabelCompanyName As Label
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents OKButton As Button
    Friend WithEvents RichTextBox1 As RichTextBox
    Friend WithEvents Timer5 As System.Windows.Forms.Timer
End Class
