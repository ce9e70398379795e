Partial Class Form3
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form3))
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Image2 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Image = New System.Windows.Forms.DataGridViewImageColumn()
        Me.差出人DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.件名DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.受信日時DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.状態DataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.保存ファイル名DataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.追加日付 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.エンコード = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.既読 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.添付 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.既読チェックToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.メールを開くToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ソースを開くToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Eml形式に出力ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.サーバーから削除ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.削除ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.迷惑メール1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.これは迷惑メールではありませんToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.差出人をセーフリストに登録ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.これは迷惑メールですToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.差出人を拒否リストに登録ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TReceivedMailListBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.ClearMCDataSet = New ClearMC.ClearMCDataSet()
        Me.UID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.差出人DataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.件名DataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.受信日時DataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.状態 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.保存ファイル名 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ファイルToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.開くToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ソースを開くToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.Eml出力ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.閉じるToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.編集ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.サーバーから削除するToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.削除するToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.サーバー内メールToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.迷惑メールToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.過去受信メールToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.プレビューウィンドToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.迷惑メールToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.このメールは迷惑メールではありませんToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.差出人をセーフリストに登録ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.このメールは迷惑メールですToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.差出人を受信拒否リストに登録ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.トレーニングを行うToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ツールToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.メールチェックToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.規定のメーラーを起動するToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.全て既読にするToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.発信元IP表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.設定ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ヘルプToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ヘルプマニュアルを開くToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.バージョン情報ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.サポートToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.trsMailOpen = New System.Windows.Forms.ToolStripButton()
        Me.trsSource = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.trsSave = New System.Windows.Forms.ToolStripButton()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.trsServerDel = New System.Windows.Forms.ToolStripButton()
        Me.trsDel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.trsNotMeiwaku = New System.Windows.Forms.ToolStripButton()
        Me.trsSafeList = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.trsMeiwaku = New System.Windows.Forms.ToolStripButton()
        Me.trsKyohiList = New System.Windows.Forms.ToolStripButton()
        Me.txtAccount = New System.Windows.Forms.TextBox()
        Me.cboAccount = New System.Windows.Forms.ComboBox()
        Me.txtPreView = New System.Windows.Forms.TextBox()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.コピーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ホワイトワードに登録ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.禁止ワードに登録ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.tstAccount1 = New System.Windows.Forms.ToolStripButton()
        Me.tstAccount2 = New System.Windows.Forms.ToolStripButton()
        Me.tstAccount3 = New System.Windows.Forms.ToolStripButton()
        Me.tstAccount4 = New System.Windows.Forms.ToolStripButton()
        Me.tstAccount5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip5 = New System.Windows.Forms.ToolStrip()
        Me.trsMailCheck = New System.Windows.Forms.ToolStripButton()
        Me.trsMailer = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsrSetting = New System.Windows.Forms.ToolStripButton()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.remotingReceiveTimer = New System.Windows.Forms.Timer(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.ToolStrip6 = New System.Windows.Forms.ToolStrip()
        Me.cmbFilter = New System.Windows.Forms.ComboBox()
        Me.T_ReceivedMailListTableAdapter = New ClearMC.ClearMCDataSetTableAdapters.T_ReceivedMailListTableAdapter()
        Me.TReceivedMailListAllBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.T_ReceivedMailListAllTableAdapter = New ClearMC.ClearMCDataSetTableAdapters.T_ReceivedMailListAllTableAdapter()
        Me.DataGridViewImageColumn1 = New System.Windows.Forms.DataGridViewImageColumn()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.TReceivedMailListBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClearMCDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        Me.ToolStrip5.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.TReceivedMailListAllBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AutoGenerateColumns = False
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.LightGray
        Me.DataGridView1.CausesValidation = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Image2, Me.Image, Me.差出人DataGridViewTextBoxColumn1, Me.件名DataGridViewTextBoxColumn1, Me.受信日時DataGridViewTextBoxColumn1, Me.状態DataGridViewTextBoxColumn, Me.保存ファイル名DataGridViewTextBoxColumn, Me.追加日付, Me.エンコード, Me.既読, Me.添付})
        Me.TableLayoutPanel1.SetColumnSpan(Me.DataGridView1, 8)
        Me.DataGridView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.DataGridView1.DataSource = Me.TReceivedMailListBindingSource
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.LightCyan
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(3, 63)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersWidth = 25
        Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(691, 438)
        Me.DataGridView1.TabIndex = 24
        '
        'Column1
        '
        Me.Column1.DataPropertyName = "UID"
        Me.Column1.HeaderText = "UID"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Visible = False
        '
        'Image2
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle2.NullValue = resources.GetObject("DataGridViewCellStyle1.NullValue")
        Me.Image2.DefaultCellStyle = DataGridViewCellStyle2
        Me.Image2.HeaderText = ""
        Me.Image2.Name = "Image2"
        Me.Image2.ReadOnly = True
        Me.Image2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Image2.Width = 20
        '
        'Image
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle3.NullValue = resources.GetObject("DataGridViewCellStyle2.NullValue")
        Me.Image.DefaultCellStyle = DataGridViewCellStyle3
        Me.Image.HeaderText = ""
        Me.Image.Name = "Image"
        Me.Image.ReadOnly = True
        Me.Image.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Image.Width = 18
        '
        '差出人DataGridViewTextBoxColumn1
        '
        Me.差出人DataGridViewTextBoxColumn1.DataPropertyName = "差出人"
        Me.差出人DataGridViewTextBoxColumn1.HeaderText = "差出人"
        Me.差出人DataGridViewTextBoxColumn1.Name = "差出人DataGridViewTextBoxColumn1"
        Me.差出人DataGridViewTextBoxColumn1.ReadOnly = True
        Me.差出人DataGridViewTextBoxColumn1.Width = 200
        '
        '件名DataGridViewTextBoxColumn1
        '
        Me.件名DataGridViewTextBoxColumn1.DataPropertyName = "件名"
        Me.件名DataGridViewTextBoxColumn1.HeaderText = "件名"
        Me.件名DataGridViewTextBoxColumn1.Name = "件名DataGridViewTextBoxColumn1"
        Me.件名DataGridViewTextBoxColumn1.ReadOnly = True
        Me.件名DataGridViewTextBoxColumn1.Width = 300
        '
        '受信日時DataGridViewTextBoxColumn1
        '
        Me.受信日時DataGridViewTextBoxColumn1.DataPropertyName = "受信日時"
        Me.受信日時DataGridViewTextBoxColumn1.HeaderText = "受信日時"
        Me.受信日時DataGridViewTextBoxColumn1.Name = "受信日時DataGridViewTextBoxColumn1"
        Me.受信日時DataGridViewTextBoxColumn1.ReadOnly = True
        Me.受信日時DataGridViewTextBoxColumn1.Width = 105
        '
        '状態DataGridViewTextBoxColumn
        '
        Me.状態DataGridViewTextBoxColumn.DataPropertyName = "状態"
        Me.状態DataGridViewTextBoxColumn.HeaderText = "状態"
        Me.状態DataGridViewTextBoxColumn.Name = "状態DataGridViewTextBoxColumn"
        Me.状態DataGridViewTextBoxColumn.ReadOnly = True
        Me.状態DataGridViewTextBoxColumn.Visible = False
        '
        '保存ファイル名DataGridViewTextBoxColumn
        '
        Me.保存ファイル名DataGridViewTextBoxColumn.DataPropertyName = "保存ファイル名"
        Me.保存ファイル名DataGridViewTextBoxColumn.HeaderText = "保存ファイル名"
        Me.保存ファイル名DataGridViewTextBoxColumn.Name = "保存ファイル名DataGridViewTextBoxColumn"
        Me.保存ファイル名DataGridViewTextBoxColumn.ReadOnly = True
        Me.保存ファイル名DataGridViewTextBoxColumn.Visible = False
        '
        '追加日付
        '
        Me.追加日付.DataPropertyName = "追加日付"
        Me.追加日付.HeaderText = "追加日付"
        Me.追加日付.Name = "追加日付"
        Me.追加日付.ReadOnly = True
        Me.追加日付.Visible = False
        '
        'エンコード
        '
        Me.エンコード.DataPropertyName = "エンコード"
        Me.エンコード.HeaderText = "エンコード"
        Me.エンコード.Name = "エンコード"
        Me.エンコード.ReadOnly = True
        Me.エンコード.Visible = False
        '
        '既読
        '
        Me.既読.DataPropertyName = "既読"
        Me.既読.HeaderText = "既読"
        Me.既読.Name = "既読"
        Me.既読.ReadOnly = True
        Me.既読.Visible = False
        '
        '添付
        '
        Me.添付.DataPropertyName = "添付"
        Me.添付.HeaderText = "添付"
        Me.添付.Name = "添付"
        Me.添付.ReadOnly = True
        Me.添付.Visible = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.既読チェックToolStripMenuItem, Me.ToolStripSeparator13, Me.メールを開くToolStripMenuItem, Me.ソースを開くToolStripMenuItem1, Me.Eml形式に出力ToolStripMenuItem, Me.ToolStripSeparator3, Me.サーバーから削除ToolStripMenuItem2, Me.削除ToolStripMenuItem2, Me.ToolStripSeparator4, Me.迷惑メール1ToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(154, 176)
        '
        '既読チェックToolStripMenuItem
        '
        Me.既読チェックToolStripMenuItem.Image = My.Resources.Resources.material_1170
        Me.既読チェックToolStripMenuItem.Name = "既読チェックToolStripMenuItem"
        Me.既読チェックToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.既読チェックToolStripMenuItem.Text = "既読チェック"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(150, 6)
        '
        'メールを開くToolStripMenuItem
        '
        Me.メールを開くToolStripMenuItem.Image = My.Resources.Resources.material_1712
        Me.メールを開くToolStripMenuItem.Name = "メールを開くToolStripMenuItem"
        Me.メールを開くToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.メールを開くToolStripMenuItem.Text = "メールを開く"
        '
        'ソースを開くToolStripMenuItem1
        '
        Me.ソースを開くToolStripMenuItem1.Image = My.Resources.Resources.material_349
        Me.ソースを開くToolStripMenuItem1.Name = "ソースを開くToolStripMenuItem1"
        Me.ソースを開くToolStripMenuItem1.Size = New System.Drawing.Size(153, 22)
        Me.ソースを開くToolStripMenuItem1.Text = "ソースを開く"
        '
        'Eml形式に出力ToolStripMenuItem
        '
        Me.Eml形式に出力ToolStripMenuItem.Image = My.Resources.Resources.material_1185
        Me.Eml形式に出力ToolStripMenuItem.Name = "Eml形式に出力ToolStripMenuItem"
        Me.Eml形式に出力ToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.Eml形式に出力ToolStripMenuItem.Text = "eml形式に出力"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(150, 6)
        '
        'サーバーから削除ToolStripMenuItem2
        '
        Me.サーバーから削除ToolStripMenuItem2.Image = My.Resources.Resources.serverdel
        Me.サーバーから削除ToolStripMenuItem2.Name = "サーバーから削除ToolStripMenuItem2"
        Me.サーバーから削除ToolStripMenuItem2.Size = New System.Drawing.Size(153, 22)
        Me.サーバーから削除ToolStripMenuItem2.Text = "サーバーから削除"
        '
        '削除ToolStripMenuItem2
        '
        Me.削除ToolStripMenuItem2.Image = My.Resources.Resources.del
        Me.削除ToolStripMenuItem2.Name = "削除ToolStripMenuItem2"
        Me.削除ToolStripMenuItem2.Size = New System.Drawing.Size(153, 22)
        Me.削除ToolStripMenuItem2.Text = "削除"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(150, 6)
        '
        '迷惑メール1ToolStripMenuItem
        '
        Me.迷惑メール1ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.これは迷惑メールではありませんToolStripMenuItem, Me.差出人をセーフリストに登録ToolStripMenuItem, Me.ToolStripSeparator1, Me.これは迷惑メールですToolStripMenuItem, Me.差出人を拒否リストに登録ToolStripMenuItem})
        Me.迷惑メール1ToolStripMenuItem.Name = "迷惑メール1ToolStripMenuItem"
        Me.迷惑メール1ToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.迷惑メール1ToolStripMenuItem.Text = "迷惑メール"
        '
        'これは迷惑メールではありませんToolStripMenuItem
        '
        Me.これは迷惑メールではありませんToolStripMenuItem.Image = My.Resources.Resources.material_526
        Me.これは迷惑メールではありませんToolStripMenuItem.Name = "これは迷惑メールではありませんToolStripMenuItem"
        Me.これは迷惑メールではありませんToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.これは迷惑メールではありませんToolStripMenuItem.Text = "このメールは迷惑メールではありません"
        '
        '差出人をセーフリストに登録ToolStripMenuItem
        '
        Me.差出人をセーフリストに登録ToolStripMenuItem.Image = My.Resources.Resources.material_1251
        Me.差出人をセーフリストに登録ToolStripMenuItem.Name = "差出人をセーフリストに登録ToolStripMenuItem"
        Me.差出人をセーフリストに登録ToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.差出人をセーフリストに登録ToolStripMenuItem.Text = "差出人をセーフリストに登録"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(242, 6)
        '
        'これは迷惑メールですToolStripMenuItem
        '
        Me.これは迷惑メールですToolStripMenuItem.Image = My.Resources.Resources.material_350
        Me.これは迷惑メールですToolStripMenuItem.Name = "これは迷惑メールですToolStripMenuItem"
        Me.これは迷惑メールですToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.これは迷惑メールですToolStripMenuItem.Text = "このメールは迷惑メールです"
        '
        '差出人を拒否リストに登録ToolStripMenuItem
        '
        Me.差出人を拒否リストに登録ToolStripMenuItem.Image = My.Resources.Resources.material_1169
        Me.差出人を拒否リストに登録ToolStripMenuItem.Name = "差出人を拒否リストに登録ToolStripMenuItem"
        Me.差出人を拒否リストに登録ToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.差出人を拒否リストに登録ToolStripMenuItem.Text = "差出人を拒否リストに登録"
        '
        'TReceivedMailListBindingSource
        '
        Me.TReceivedMailListBindingSource.DataMember = "T_ReceivedMailList"
        Me.TReceivedMailListBindingSource.DataSource = Me.ClearMCDataSet
        '
        'ClearMCDataSet
        '
        Me.ClearMCDataSet.DataSetName = "ClearMCDataSet"
        Me.ClearMCDataSet.EnforceConstraints = False
        Me.ClearMCDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'UID
        '
        Me.UID.DataPropertyName = "UID"
        Me.UID.HeaderText = "UID"
        Me.UID.Name = "UID"
        Me.UID.Visible = False
        '
        '差出人DataGridViewTextBoxColumn
        '
        Me.差出人DataGridViewTextBoxColumn.DataPropertyName = "差出人"
        Me.差出人DataGridViewTextBoxColumn.HeaderText = "差出人"
        Me.差出人DataGridViewTextBoxColumn.Name = "差出人DataGridViewTextBoxColumn"
        Me.差出人DataGridViewTextBoxColumn.Width = 150
        '
        '件名DataGridViewTextBoxColumn
        '
        Me.件名DataGridViewTextBoxColumn.DataPropertyName = "件名"
        Me.件名DataGridViewTextBoxColumn.HeaderText = "件名"
        Me.件名DataGridViewTextBoxColumn.Name = "件名DataGridViewTextBoxColumn"
        Me.件名DataGridViewTextBoxColumn.Width = 350
        '
        '受信日時DataGridViewTextBoxColumn
        '
        Me.受信日時DataGridViewTextBoxColumn.DataPropertyName = "受信日時"
        Me.受信日時DataGridViewTextBoxColumn.HeaderText = "受信日時"
        Me.受信日時DataGridViewTextBoxColumn.Name = "受信日時DataGridViewTextBoxColumn"
        Me.受信日時DataGridViewTextBoxColumn.Width = 120
        '
        '状態
        '
        Me.状態.DataPropertyName = "状態"
        Me.状態.HeaderText = "状態"
        Me.状態.Name = "状態"
        Me.状態.Visible = False
        '
        '保存ファイル名
        '
        Me.保存ファイル名.DataPropertyName = "保存ファイル名"
        Me.保存ファイル名.HeaderText = "保存ファイル名"
        Me.保存ファイル名.Name = "保存ファイル名"
        Me.保存ファイル名.Visible = False
        '
        'RadioButton1
        '
        Me.RadioButton1.Appearance = System.Windows.Forms.Appearance.Button
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.BackColor = System.Drawing.Color.LightCyan
        Me.RadioButton1.Checked = True
        Me.RadioButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RadioButton1.Location = New System.Drawing.Point(3, 507)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(95, 22)
        Me.RadioButton1.TabIndex = 39
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "サーバー内メール"
        Me.RadioButton1.UseVisualStyleBackColor = False
        '
        'RadioButton2
        '
        Me.RadioButton2.Appearance = System.Windows.Forms.Appearance.Button
        Me.RadioButton2.BackColor = System.Drawing.Color.Pink
        Me.RadioButton2.Location = New System.Drawing.Point(106, 507)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(92, 22)
        Me.RadioButton2.TabIndex = 40
        Me.RadioButton2.Text = "迷惑メール"
        Me.RadioButton2.UseVisualStyleBackColor = False
        '
        'RadioButton3
        '
        Me.RadioButton3.Appearance = System.Windows.Forms.Appearance.Button
        Me.RadioButton3.Location = New System.Drawing.Point(204, 507)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(95, 22)
        Me.RadioButton3.TabIndex = 41
        Me.RadioButton3.Text = "過去受信メール"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "メール|*.eml"
        '
        'MenuStrip1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.MenuStrip1, 8)
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ファイルToolStripMenuItem, Me.編集ToolStripMenuItem, Me.表示ToolStripMenuItem, Me.迷惑メールToolStripMenuItem1, Me.ツールToolStripMenuItem, Me.ヘルプToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(697, 28)
        Me.MenuStrip1.TabIndex = 44
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ファイルToolStripMenuItem
        '
        Me.ファイルToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.開くToolStripMenuItem, Me.ソースを開くToolStripMenuItem, Me.ToolStripSeparator6, Me.Eml出力ToolStripMenuItem, Me.ToolStripSeparator7, Me.閉じるToolStripMenuItem})
        Me.ファイルToolStripMenuItem.Name = "ファイルToolStripMenuItem"
        Me.ファイルToolStripMenuItem.Size = New System.Drawing.Size(53, 24)
        Me.ファイルToolStripMenuItem.Text = "ファイル"
        '
        '開くToolStripMenuItem
        '
        Me.開くToolStripMenuItem.Image = My.Resources.Resources.material_1712
        Me.開くToolStripMenuItem.Name = "開くToolStripMenuItem"
        Me.開くToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.開くToolStripMenuItem.Text = "開く"
        '
        'ソースを開くToolStripMenuItem
        '
        Me.ソースを開くToolStripMenuItem.Image = My.Resources.Resources.material_349
        Me.ソースを開くToolStripMenuItem.Name = "ソースを開くToolStripMenuItem"
        Me.ソースを開くToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.ソースを開くToolStripMenuItem.Text = "ソースを開く"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(125, 6)
        '
        'Eml出力ToolStripMenuItem
        '
        Me.Eml出力ToolStripMenuItem.Image = My.Resources.Resources.material_1185
        Me.Eml出力ToolStripMenuItem.Name = "Eml出力ToolStripMenuItem"
        Me.Eml出力ToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.Eml出力ToolStripMenuItem.Text = "eml出力"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(125, 6)
        '
        '閉じるToolStripMenuItem
        '
        Me.閉じるToolStripMenuItem.Name = "閉じるToolStripMenuItem"
        Me.閉じるToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.閉じるToolStripMenuItem.Text = "閉じる"
        '
        '編集ToolStripMenuItem
        '
        Me.編集ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.サーバーから削除するToolStripMenuItem, Me.削除するToolStripMenuItem})
        Me.編集ToolStripMenuItem.Name = "編集ToolStripMenuItem"
        Me.編集ToolStripMenuItem.Size = New System.Drawing.Size(43, 24)
        Me.編集ToolStripMenuItem.Text = "削除"
        '
        'サーバーから削除するToolStripMenuItem
        '
        Me.サーバーから削除するToolStripMenuItem.Image = My.Resources.Resources.serverdel
        Me.サーバーから削除するToolStripMenuItem.Name = "サーバーから削除するToolStripMenuItem"
        Me.サーバーから削除するToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.サーバーから削除するToolStripMenuItem.Text = "サーバーから削除する"
        '
        '削除するToolStripMenuItem
        '
        Me.削除するToolStripMenuItem.Image = My.Resources.Resources.del
        Me.削除するToolStripMenuItem.Name = "削除するToolStripMenuItem"
        Me.削除するToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.削除するToolStripMenuItem.Text = "削除する"
        '
        '表示ToolStripMenuItem
        '
        Me.表示ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.サーバー内メールToolStripMenuItem, Me.迷惑メールToolStripMenuItem, Me.過去受信メールToolStripMenuItem, Me.ToolStripSeparator9, Me.プレビューウィンドToolStripMenuItem})
        Me.表示ToolStripMenuItem.Name = "表示ToolStripMenuItem"
        Me.表示ToolStripMenuItem.Size = New System.Drawing.Size(43, 24)
        Me.表示ToolStripMenuItem.Text = "表示"
        '
        'サーバー内メールToolStripMenuItem
        '
        Me.サーバー内メールToolStripMenuItem.Name = "サーバー内メールToolStripMenuItem"
        Me.サーバー内メールToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.サーバー内メールToolStripMenuItem.Text = "サーバー内メール"
        '
        '迷惑メールToolStripMenuItem
        '
        Me.迷惑メールToolStripMenuItem.Name = "迷惑メールToolStripMenuItem"
        Me.迷惑メールToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.迷惑メールToolStripMenuItem.Text = "迷惑メール"
        '
        '過去受信メールToolStripMenuItem
        '
        Me.過去受信メールToolStripMenuItem.Name = "過去受信メールToolStripMenuItem"
        Me.過去受信メールToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.過去受信メールToolStripMenuItem.Text = "過去受信メール"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(146, 6)
        '
        'プレビューウィンドToolStripMenuItem
        '
        Me.プレビューウィンドToolStripMenuItem.CheckOnClick = True
        Me.プレビューウィンドToolStripMenuItem.Name = "プレビューウィンドToolStripMenuItem"
        Me.プレビューウィンドToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.プレビューウィンドToolStripMenuItem.Text = "プレビューウィンド"
        '
        '迷惑メールToolStripMenuItem1
        '
        Me.迷惑メールToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.このメールは迷惑メールではありませんToolStripMenuItem, Me.差出人をセーフリストに登録ToolStripMenuItem1, Me.ToolStripSeparator5, Me.このメールは迷惑メールですToolStripMenuItem, Me.差出人を受信拒否リストに登録ToolStripMenuItem, Me.ToolStripSeparator8, Me.トレーニングを行うToolStripMenuItem})
        Me.迷惑メールToolStripMenuItem1.Name = "迷惑メールToolStripMenuItem1"
        Me.迷惑メールToolStripMenuItem1.Size = New System.Drawing.Size(69, 24)
        Me.迷惑メールToolStripMenuItem1.Text = "迷惑メール"
        '
        'このメールは迷惑メールではありませんToolStripMenuItem
        '
        Me.このメールは迷惑メールではありませんToolStripMenuItem.Image = My.Resources.Resources.material_526
        Me.このメールは迷惑メールではありませんToolStripMenuItem.Name = "このメールは迷惑メールではありませんToolStripMenuItem"
        Me.このメールは迷惑メールではありませんToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.このメールは迷惑メールではありませんToolStripMenuItem.Text = "このメールは迷惑メールではありません"
        '
        '差出人をセーフリストに登録ToolStripMenuItem1
        '
        Me.差出人をセーフリストに登録ToolStripMenuItem1.Image = My.Resources.Resources.material_1251
        Me.差出人をセーフリストに登録ToolStripMenuItem1.Name = "差出人をセーフリストに登録ToolStripMenuItem1"
        Me.差出人をセーフリストに登録ToolStripMenuItem1.Size = New System.Drawing.Size(245, 22)
        Me.差出人をセーフリストに登録ToolStripMenuItem1.Text = "差出人をセーフリストに登録"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(242, 6)
        '
        'このメールは迷惑メールですToolStripMenuItem
        '
        Me.このメールは迷惑メールですToolStripMenuItem.Image = My.Resources.Resources.material_350
        Me.このメールは迷惑メールですToolStripMenuItem.Name = "このメールは迷惑メールですToolStripMenuItem"
        Me.このメールは迷惑メールですToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.このメールは迷惑メールですToolStripMenuItem.Text = "このメールは迷惑メールです"
        '
        '差出人を受信拒否リストに登録ToolStripMenuItem
        '
        Me.差出人を受信拒否リストに登録ToolStripMenuItem.Image = My.Resources.Resources.material_1169
        Me.差出人を受信拒否リストに登録ToolStripMenuItem.Name = "差出人を受信拒否リストに登録ToolStripMenuItem"
        Me.差出人を受信拒否リストに登録ToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.差出人を受信拒否リストに登録ToolStripMenuItem.Text = "差出人を受信拒否リストに登録"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(242, 6)
        '
        'トレーニングを行うToolStripMenuItem
        '
        Me.トレーニングを行うToolStripMenuItem.Image = My.Resources.Resources.icon_danbel
        Me.トレーニングを行うToolStripMenuItem.Name = "トレーニングを行うToolStripMenuItem"
        Me.トレーニングを行うToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.トレーニングを行うToolStripMenuItem.Text = "トレーニングを行う"
        '
        'ツールToolStripMenuItem
        '
        Me.ツールToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.メールチェックToolStripMenuItem, Me.規定のメーラーを起動するToolStripMenuItem, Me.ToolStripSeparator12, Me.全て既読にするToolStripMenuItem, Me.ToolStripSeparator14, Me.発信元IP表示ToolStripMenuItem, Me.ToolStripSeparator15, Me.設定ToolStripMenuItem1})
        Me.ツールToolStripMenuItem.Name = "ツールToolStripMenuItem"
        Me.ツールToolStripMenuItem.Size = New System.Drawing.Size(46, 24)
        Me.ツールToolStripMenuItem.Text = "ツール"
        '
        'メールチェックToolStripMenuItem
        '
        Me.メールチェックToolStripMenuItem.Image = My.Resources.Resources.material_1142
        Me.メールチェックToolStripMenuItem.Name = "メールチェックToolStripMenuItem"
        Me.メールチェックToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.メールチェックToolStripMenuItem.Text = "メールチェック"
        '
        '規定のメーラーを起動するToolStripMenuItem
        '
        Me.規定のメーラーを起動するToolStripMenuItem.Image = My.Resources.Resources.Mailer
        Me.規定のメーラーを起動するToolStripMenuItem.Name = "規定のメーラーを起動するToolStripMenuItem"
        Me.規定のメーラーを起動するToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.規定のメーラーを起動するToolStripMenuItem.Text = "規定のメーラーを起動する"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(189, 6)
        '
        '全て既読にするToolStripMenuItem
        '
        Me.全て既読にするToolStripMenuItem.Image = My.Resources.Resources.material_1170
        Me.全て既読にするToolStripMenuItem.Name = "全て既読にするToolStripMenuItem"
        Me.全て既読にするToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.全て既読にするToolStripMenuItem.Text = "全て既読にする"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(189, 6)
        '
        '発信元IP表示ToolStripMenuItem
        '
        Me.発信元IP表示ToolStripMenuItem.Image = My.Resources.Resources.search_message_16x16x8b
        Me.発信元IP表示ToolStripMenuItem.Name = "発信元IP表示ToolStripMenuItem"
        Me.発信元IP表示ToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.発信元IP表示ToolStripMenuItem.Text = "発信元IP表示"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(189, 6)
        '
        '設定ToolStripMenuItem1
        '
        Me.設定ToolStripMenuItem1.Image = My.Resources.Resources.material_1116_2
        Me.設定ToolStripMenuItem1.Name = "設定ToolStripMenuItem1"
        Me.設定ToolStripMenuItem1.Size = New System.Drawing.Size(192, 22)
        Me.設定ToolStripMenuItem1.Text = "設定"
        '
        'ヘルプToolStripMenuItem
        '
        Me.ヘルプToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ヘルプマニュアルを開くToolStripMenuItem, Me.バージョン情報ToolStripMenuItem, Me.サポートToolStripMenuItem})
        Me.ヘルプToolStripMenuItem.Name = "ヘルプToolStripMenuItem"
        Me.ヘルプToolStripMenuItem.Size = New System.Drawing.Size(48, 24)
        Me.ヘルプToolStripMenuItem.Text = "ヘルプ"
        '
        'ヘルプマニュアルを開くToolStripMenuItem
        '
        Me.ヘルプマニュアルを開くToolStripMenuItem.Image = My.Resources.Resources.material_1176
        Me.ヘルプマニュアルを開くToolStripMenuItem.Name = "ヘルプマニュアルを開くToolStripMenuItem"
        Me.ヘルプマニュアルを開くToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.ヘルプマニュアルを開くToolStripMenuItem.Text = "ヘルプマニュアルを開く"
        '
        'バージョン情報ToolStripMenuItem
        '
        Me.バージョン情報ToolStripMenuItem.Image = My.Resources.Resources.material_1177
        Me.バージョン情報ToolStripMenuItem.Name = "バージョン情報ToolStripMenuItem"
        Me.バージョン情報ToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.バージョン情報ToolStripMenuItem.Text = "バージョン情報"
        '
        'サポートToolStripMenuItem
        '
        Me.サポートToolStripMenuItem.Name = "サポートToolStripMenuItem"
        Me.サポートToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.サポートToolStripMenuItem.Text = "サポート（作者ホームページ）"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.trsMailOpen, Me.trsSource, Me.ToolStripSeparator2, Me.trsSave})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(87, 25)
        Me.ToolStrip2.TabIndex = 50
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'trsMailOpen
        '
        Me.trsMailOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.trsMailOpen.Image = My.Resources.Resources.material_1712
        Me.trsMailOpen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.trsMailOpen.ImageTransparentColor = System.Drawing.Color.Black
        Me.trsMailOpen.Name = "trsMailOpen"
        Me.trsMailOpen.Size = New System.Drawing.Size(23, 22)
        Me.trsMailOpen.Text = "メールを開く"
        '
        'trsSource
        '
        Me.trsSource.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.trsSource.Image = My.Resources.Resources.material_349
        Me.trsSource.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.trsSource.Name = "trsSource"
        Me.trsSource.Size = New System.Drawing.Size(23, 22)
        Me.trsSource.Text = "ソースを開く"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'trsSave
        '
        Me.trsSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.trsSave.Image = My.Resources.Resources.material_1185
        Me.trsSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.trsSave.Name = "trsSave"
        Me.trsSave.Size = New System.Drawing.Size(23, 22)
        Me.trsSave.Text = "eml形式に出力"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(588, 507)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(105, 22)
        Me.Button1.TabIndex = 46
        Me.Button1.Text = "閉じる"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.StatusStrip1, 8)
        Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 537)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(697, 23)
        Me.StatusStrip1.TabIndex = 47
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(31, 18)
        Me.ToolStripStatusLabel1.Text = "件数"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.trsServerDel, Me.trsDel})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolStrip1.Location = New System.Drawing.Point(636, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(47, 23)
        Me.ToolStrip1.TabIndex = 51
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'trsServerDel
        '
        Me.trsServerDel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.trsServerDel.Image = My.Resources.Resources.serverdel
        Me.trsServerDel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.trsServerDel.Name = "trsServerDel"
        Me.trsServerDel.Size = New System.Drawing.Size(23, 20)
        Me.trsServerDel.Text = "サーバーから削除(Ctrl+Del)"
        '
        'trsDel
        '
        Me.trsDel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.trsDel.Image = My.Resources.Resources.del
        Me.trsDel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.trsDel.Name = "trsDel"
        Me.trsDel.Size = New System.Drawing.Size(23, 20)
        Me.trsDel.Text = "削除(Del)"
        '
        'ToolStrip3
        '
        Me.ToolStrip3.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip3.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.trsNotMeiwaku, Me.trsSafeList, Me.ToolStripSeparator10, Me.trsMeiwaku, Me.trsKyohiList})
        Me.ToolStrip3.Location = New System.Drawing.Point(89, 0)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(110, 25)
        Me.ToolStrip3.TabIndex = 52
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'trsNotMeiwaku
        '
        Me.trsNotMeiwaku.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.trsNotMeiwaku.Image = My.Resources.Resources.material_526
        Me.trsNotMeiwaku.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.trsNotMeiwaku.Name = "trsNotMeiwaku"
        Me.trsNotMeiwaku.Size = New System.Drawing.Size(23, 22)
        Me.trsNotMeiwaku.Text = "迷惑メールでない"
        '
        'trsSafeList
        '
        Me.trsSafeList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.trsSafeList.Image = My.Resources.Resources.material_1251
        Me.trsSafeList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.trsSafeList.Name = "trsSafeList"
        Me.trsSafeList.Size = New System.Drawing.Size(23, 22)
        Me.trsSafeList.Text = "セーフリストに登録"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 25)
        '
        'trsMeiwaku
        '
        Me.trsMeiwaku.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.trsMeiwaku.Image = My.Resources.Resources.material_350
        Me.trsMeiwaku.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.trsMeiwaku.Name = "trsMeiwaku"
        Me.trsMeiwaku.Size = New System.Drawing.Size(23, 22)
        Me.trsMeiwaku.Text = "迷惑メール"
        '
        'trsKyohiList
        '
        Me.trsKyohiList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.trsKyohiList.Image = My.Resources.Resources.material_1169
        Me.trsKyohiList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.trsKyohiList.Name = "trsKyohiList"
        Me.trsKyohiList.Size = New System.Drawing.Size(23, 22)
        Me.trsKyohiList.Text = "拒否リストに登録"
        '
        'txtAccount
        '
        Me.txtAccount.Location = New System.Drawing.Point(566, 3)
        Me.txtAccount.Name = "txtAccount"
        Me.txtAccount.Size = New System.Drawing.Size(37, 19)
        Me.txtAccount.TabIndex = 53
        Me.txtAccount.Text = "0"
        Me.txtAccount.Visible = False
        '
        'cboAccount
        '
        Me.cboAccount.FormattingEnabled = True
        Me.cboAccount.Location = New System.Drawing.Point(296, 3)
        Me.cboAccount.Name = "cboAccount"
        Me.cboAccount.Size = New System.Drawing.Size(132, 20)
        Me.cboAccount.TabIndex = 55
        '
        'txtPreView
        '
        Me.txtPreView.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel1.SetColumnSpan(Me.txtPreView, 8)
        Me.txtPreView.ContextMenuStrip = Me.ContextMenuStrip2
        Me.txtPreView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPreView.Location = New System.Drawing.Point(3, 507)
        Me.txtPreView.Multiline = True
        Me.txtPreView.Name = "txtPreView"
        Me.txtPreView.ReadOnly = True
        Me.txtPreView.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtPreView.Size = New System.Drawing.Size(691, 1)
        Me.txtPreView.TabIndex = 56
        Me.txtPreView.Visible = False
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.コピーToolStripMenuItem, Me.ホワイトワードに登録ToolStripMenuItem, Me.禁止ワードに登録ToolStripMenuItem})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(169, 70)
        '
        'コピーToolStripMenuItem
        '
        Me.コピーToolStripMenuItem.Name = "コピーToolStripMenuItem"
        Me.コピーToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.コピーToolStripMenuItem.Text = "コピー"
        '
        'ホワイトワードに登録ToolStripMenuItem
        '
        Me.ホワイトワードに登録ToolStripMenuItem.Image = My.Resources.Resources.material_1251
        Me.ホワイトワードに登録ToolStripMenuItem.Name = "ホワイトワードに登録ToolStripMenuItem"
        Me.ホワイトワードに登録ToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.ホワイトワードに登録ToolStripMenuItem.Text = "ホワイトワードに登録"
        '
        '禁止ワードに登録ToolStripMenuItem
        '
        Me.禁止ワードに登録ToolStripMenuItem.Image = My.Resources.Resources.material_1169
        Me.禁止ワードに登録ToolStripMenuItem.Name = "禁止ワードに登録ToolStripMenuItem"
        Me.禁止ワードに登録ToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.禁止ワードに登録ToolStripMenuItem.Text = "禁止ワードに登録"
        '
        'ToolStrip4
        '
        Me.ToolStrip4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ToolStrip4.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip4.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tstAccount1, Me.tstAccount2, Me.tstAccount3, Me.tstAccount4, Me.tstAccount5})
        Me.ToolStrip4.Location = New System.Drawing.Point(441, 0)
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.Size = New System.Drawing.Size(111, 25)
        Me.ToolStrip4.TabIndex = 57
        Me.ToolStrip4.Text = "ToolStrip4"
        '
        'tstAccount1
        '
        Me.tstAccount1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstAccount1.Image = CType(resources.GetObject("tstAccount1.Image"), System.Drawing.Image)
        Me.tstAccount1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstAccount1.Name = "tstAccount1"
        Me.tstAccount1.Size = New System.Drawing.Size(23, 22)
        Me.tstAccount1.Text = "ToolStripButton1"
        Me.tstAccount1.Visible = False
        '
        'tstAccount2
        '
        Me.tstAccount2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstAccount2.Image = CType(resources.GetObject("tstAccount2.Image"), System.Drawing.Image)
        Me.tstAccount2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstAccount2.Name = "tstAccount2"
        Me.tstAccount2.Size = New System.Drawing.Size(23, 22)
        Me.tstAccount2.Text = "ToolStripButton2"
        Me.tstAccount2.Visible = False
        '
        'tstAccount3
        '
        Me.tstAccount3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstAccount3.Image = CType(resources.GetObject("tstAccount3.Image"), System.Drawing.Image)
        Me.tstAccount3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstAccount3.Name = "tstAccount3"
        Me.tstAccount3.Size = New System.Drawing.Size(23, 22)
        Me.tstAccount3.Text = "ToolStripButton3"
        Me.tstAccount3.Visible = False
        '
        'tstAccount4
        '
        Me.tstAccount4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstAccount4.Image = CType(resources.GetObject("tstAccount4.Image"), System.Drawing.Image)
        Me.tstAccount4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstAccount4.Name = "tstAccount4"
        Me.tstAccount4.Size = New System.Drawing.Size(23, 22)
        Me.tstAccount4.Text = "ToolStripButton4"
        Me.tstAccount4.Visible = False
        '
        'tstAccount5
        '
        Me.tstAccount5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstAccount5.Image = CType(resources.GetObject("tstAccount5.Image"), System.Drawing.Image)
        Me.tstAccount5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstAccount5.Name = "tstAccount5"
        Me.tstAccount5.Size = New System.Drawing.Size(23, 22)
        Me.tstAccount5.Text = "ToolStripButton5"
        Me.tstAccount5.Visible = False
        '
        'ToolStrip5
        '
        Me.ToolStrip5.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip5.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.trsMailCheck, Me.trsMailer, Me.ToolStripSeparator11, Me.tsrSetting})
        Me.ToolStrip5.Location = New System.Drawing.Point(202, 0)
        Me.ToolStrip5.Name = "ToolStrip5"
        Me.ToolStrip5.Size = New System.Drawing.Size(87, 25)
        Me.ToolStrip5.TabIndex = 58
        Me.ToolStrip5.Text = "ToolStrip5"
        '
        'trsMailCheck
        '
        Me.trsMailCheck.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.trsMailCheck.Image = My.Resources.Resources.material_1142
        Me.trsMailCheck.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.trsMailCheck.Name = "trsMailCheck"
        Me.trsMailCheck.Size = New System.Drawing.Size(23, 22)
        Me.trsMailCheck.Text = "メールチェック"
        '
        'trsMailer
        '
        Me.trsMailer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.trsMailer.Image = My.Resources.Resources.Mailer
        Me.trsMailer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.trsMailer.Name = "trsMailer"
        Me.trsMailer.Size = New System.Drawing.Size(23, 22)
        Me.trsMailer.Text = "規定のメーラーを開く"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 25)
        '
        'tsrSetting
        '
        Me.tsrSetting.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsrSetting.Image = My.Resources.Resources.material_1116_2
        Me.tsrSetting.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsrSetting.Name = "tsrSetting"
        Me.tsrSetting.Size = New System.Drawing.Size(23, 22)
        Me.tsrSetting.Text = "設定"
        '
        'Button2
        '
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button2.Location = New System.Drawing.Point(477, 507)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(91, 20)
        Me.Button2.TabIndex = 59
        Me.Button2.Text = "▲　プレビュー"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Timer2
        '
        Me.Timer2.Interval = 1800
        '
        'remotingReceiveTimer
        '
        Me.remotingReceiveTimer.Enabled = True
        Me.remotingReceiveTimer.Interval = 250
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 8
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 103.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 98.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 102.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 168.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 111.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 112.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.StatusStrip1, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.RadioButton1, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.RadioButton2, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.txtPreView, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.MenuStrip1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.RadioButton3, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.DataGridView1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Button1, 7, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Button2, 6, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.ToolStrip6, 5, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbFilter, 4, 4)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 0.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(697, 560)
        Me.TableLayoutPanel1.TabIndex = 60
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 7
        Me.TableLayoutPanel1.SetColumnSpan(Me.TableLayoutPanel2, 8)
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 89.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 113.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 91.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 138.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 132.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.ToolStrip3, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.ToolStrip5, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cboAccount, 3, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.txtAccount, 5, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.ToolStrip4, 4, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.ToolStrip1, 6, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.ToolStrip2, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 31)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(691, 26)
        Me.TableLayoutPanel2.TabIndex = 61
        '
        'ToolStrip6
        '
        Me.ToolStrip6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ToolStrip6.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip6.GripMargin = New System.Windows.Forms.Padding(0)
        Me.ToolStrip6.ImageScalingSize = New System.Drawing.Size(13, 13)
        Me.ToolStrip6.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolStrip6.Location = New System.Drawing.Point(479, 504)
        Me.ToolStrip6.Name = "ToolStrip6"
        Me.ToolStrip6.Padding = New System.Windows.Forms.Padding(0)
        Me.ToolStrip6.Size = New System.Drawing.Size(0, 0)
        Me.ToolStrip6.TabIndex = 62
        Me.ToolStrip6.Text = "ToolStrip6"
        '
        'cmbFilter
        '
        Me.cmbFilter.FormattingEnabled = True
        Me.cmbFilter.Items.AddRange(New Object() {"全て", "禁止ワード", "受信拒否リスト", "半角英数字", "サーバー名偽造", "エンコード", "IPアドレス", "単語学習"})
        Me.cmbFilter.Location = New System.Drawing.Point(314, 507)
        Me.cmbFilter.Name = "cmbFilter"
        Me.cmbFilter.Size = New System.Drawing.Size(81, 20)
        Me.cmbFilter.TabIndex = 63
        '
        'T_ReceivedMailListTableAdapter
        '
        Me.T_ReceivedMailListTableAdapter.ClearBeforeFill = True
        '
        'TReceivedMailListAllBindingSource
        '
        Me.TReceivedMailListAllBindingSource.DataMember = "T_ReceivedMailListAll"
        Me.TReceivedMailListAllBindingSource.DataSource = Me.ClearMCDataSet
        '
        'T_ReceivedMailListAllTableAdapter
        '
        Me.T_ReceivedMailListAllTableAdapter.ClearBeforeFill = True
        '
        'DataGridViewImageColumn1
        '
        Me.DataGridViewImageColumn1.DataPropertyName = "添付"
        Me.DataGridViewImageColumn1.HeaderText = ""
        Me.DataGridViewImageColumn1.Image = My.Resources.Resources.clip
        Me.DataGridViewImageColumn1.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Stretch
        Me.DataGridViewImageColumn1.Name = "DataGridViewImageColumn1"
        Me.DataGridViewImageColumn1.ReadOnly = True
        Me.DataGridViewImageColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewImageColumn1.Width = 10
        '
        'Form3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(697, 560)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form3"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "受信メール一覧"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.TReceivedMailListBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClearMCDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.ToolStrip5.ResumeLayout(False)
        Me.ToolStrip5.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.TReceivedMailListAllBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
