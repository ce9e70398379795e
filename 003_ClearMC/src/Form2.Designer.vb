Partial Class Form2
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form2))
        Dim TreeNode12 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("アカウント")
        Dim TreeNode13 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("ポップアップ")
        Dim TreeNode14 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("サウンド")
        Dim TreeNode15 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("環境")
        Dim TreeNode16 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("迷惑メール対策")
        Me.txtServer = New System.Windows.Forms.TextBox()
        Me.txtUser = New System.Windows.Forms.TextBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkSSL = New System.Windows.Forms.CheckBox()
        Me.btnConnectionTest = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.rdbIMAP = New System.Windows.Forms.RadioButton()
        Me.rdbAPOP = New System.Windows.Forms.RadioButton()
        Me.rdbPOP3 = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.numInterval = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtSoundEndPos = New System.Windows.Forms.TextBox()
        Me.txtSoundStartPos = New System.Windows.Forms.TextBox()
        Me.btnSoundSelect = New System.Windows.Forms.Button()
        Me.btnSoundPlay = New System.Windows.Forms.Button()
        Me.btnSoundStop = New System.Windows.Forms.Button()
        Me.txtSoundFile = New System.Windows.Forms.TextBox()
        Me.chkNoSound = New System.Windows.Forms.CheckBox()
        Me.chkPopupLoop = New System.Windows.Forms.CheckBox()
        Me.chkAllReceive = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.numCheckDelay = New System.Windows.Forms.NumericUpDown()
        Me.chkCheckDelay = New System.Windows.Forms.CheckBox()
        Me.chkAutoDelete = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.numKeeping = New System.Windows.Forms.NumericUpDown()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.chkFilterIP = New System.Windows.Forms.CheckBox()
        Me.chkFilterSpoofing = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkFilterHalfSizeFont = New System.Windows.Forms.CheckBox()
        Me.chkFilterEncode = New System.Windows.Forms.CheckBox()
        Me.GroupBox24 = New System.Windows.Forms.GroupBox()
        Me.chkFilterWord = New System.Windows.Forms.CheckBox()
        Me.GroupBox23 = New System.Windows.Forms.GroupBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.chkFilterrefusal = New System.Windows.Forms.CheckBox()
        Me.rdbFilterOn2 = New System.Windows.Forms.RadioButton()
        Me.rdbFilterOff = New System.Windows.Forms.RadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnAddNew = New System.Windows.Forms.Button()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkFilterRegex = New System.Windows.Forms.CheckBox()
        Me.btn出力 = New System.Windows.Forms.Button()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.chkCheckStop = New System.Windows.Forms.CheckBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtAccountName = New System.Windows.Forms.TextBox()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.pnlCheck = New System.Windows.Forms.Panel()
        Me.btnPopupTest = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.chkPopupList = New System.Windows.Forms.CheckBox()
        Me.chkOpacity = New System.Windows.Forms.CheckBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.rdbBlue = New System.Windows.Forms.RadioButton()
        Me.cmbOpacity = New System.Windows.Forms.ComboBox()
        Me.rdbYellow = New System.Windows.Forms.RadioButton()
        Me.btnColorSelect = New System.Windows.Forms.Button()
        Me.rdbBlack = New System.Windows.Forms.RadioButton()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.rdbGreen = New System.Windows.Forms.RadioButton()
        Me.txtPopupFile = New System.Windows.Forms.TextBox()
        Me.rdbRed = New System.Windows.Forms.RadioButton()
        Me.rdbSelectBMP = New System.Windows.Forms.RadioButton()
        Me.rdbColor = New System.Windows.Forms.RadioButton()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.rdbDispCenter = New System.Windows.Forms.RadioButton()
        Me.rdbRightBottom = New System.Windows.Forms.RadioButton()
        Me.rdbCenterBottom = New System.Windows.Forms.RadioButton()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.rdbCenter = New System.Windows.Forms.RadioButton()
        Me.rdbSlide = New System.Windows.Forms.RadioButton()
        Me.rdbBlend = New System.Windows.Forms.RadioButton()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.cmbFromFontSize = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.txtFromColor = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.cmbBodyFontSize = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.cmbSubjectFontSize = New System.Windows.Forms.ComboBox()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.txtBodyColor = New System.Windows.Forms.TextBox()
        Me.txtSubjectColor = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.cmbFontSelect = New System.Windows.Forms.ComboBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.chkIconblink = New System.Windows.Forms.CheckBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.numPopUpwait = New System.Windows.Forms.NumericUpDown()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.chkTitle = New System.Windows.Forms.CheckBox()
        Me.pcbPopup = New System.Windows.Forms.PictureBox()
        Me.pnlKankyo = New System.Windows.Forms.Panel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.btnngen = New System.Windows.Forms.Button()
        Me.GroupBox20 = New System.Windows.Forms.GroupBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.btnMailerSelect = New System.Windows.Forms.Button()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtMailerPath = New System.Windows.Forms.TextBox()
        Me.rdbMailer = New System.Windows.Forms.RadioButton()
        Me.rdbViewer = New System.Windows.Forms.RadioButton()
        Me.btnSavedMailDelete = New System.Windows.Forms.Button()
        Me.chkPreView = New System.Windows.Forms.CheckBox()
        Me.pnlFilter = New System.Windows.Forms.Panel()
        Me.GroupBox25 = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.chkFilterOn2 = New System.Windows.Forms.CheckBox()
        Me.rdoAccount5 = New System.Windows.Forms.RadioButton()
        Me.rdoAccount4 = New System.Windows.Forms.RadioButton()
        Me.rdoAccount3 = New System.Windows.Forms.RadioButton()
        Me.rdoAccount2 = New System.Windows.Forms.RadioButton()
        Me.rdoAccount1 = New System.Windows.Forms.RadioButton()
        Me.txtAccount = New System.Windows.Forms.TextBox()
        Me.pnlList = New System.Windows.Forms.Panel()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.pnlAccount = New System.Windows.Forms.Panel()
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.フィルタDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.国コードDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.国名DataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TCountryBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.ClearMCDataSet = New ClearMC.ClearMCDataSet()
        Me.chkFilterIP2 = New System.Windows.Forms.CheckBox()
        Me.pnlList2 = New System.Windows.Forms.Panel()
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.pnlList3 = New System.Windows.Forms.Panel()
        Me.GroupBox22 = New System.Windows.Forms.GroupBox()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.trvEncode = New System.Windows.Forms.TreeView()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.OpenFileDialog3 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.pnlList4 = New System.Windows.Forms.Panel()
        Me.GroupBox26 = New System.Windows.Forms.GroupBox()
        Me.lstIpList = New System.Windows.Forms.ListBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btnIP削除 = New System.Windows.Forms.Button()
        Me.btnIPAddNew = New System.Windows.Forms.Button()
        Me.txtIPen4 = New System.Windows.Forms.TextBox()
        Me.txtIPen3 = New System.Windows.Forms.TextBox()
        Me.txtIPen2 = New System.Windows.Forms.TextBox()
        Me.txtIPen1 = New System.Windows.Forms.TextBox()
        Me.txtIPst4 = New System.Windows.Forms.TextBox()
        Me.txtIPst3 = New System.Windows.Forms.TextBox()
        Me.txtIPst2 = New System.Windows.Forms.TextBox()
        Me.txtIPst1 = New System.Windows.Forms.TextBox()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.TEncodeBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.TSafeMailAddressBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.T_SafeMailAddressTableAdapter = New ClearMC.ClearMCDataSetTableAdapters.T_SafeMailAddressTableAdapter()
        Me.TRefusalMailAddressBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.T_RefusalMailAddressTableAdapter = New ClearMC.ClearMCDataSetTableAdapters.T_RefusalMailAddressTableAdapter()
        Me.T_WhiteWordTableAdapter = New ClearMC.ClearMCDataSetTableAdapters.T_WhiteWordTableAdapter()
        Me.TRefusalWordBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.T_RefusalWordTableAdapter = New ClearMC.ClearMCDataSetTableAdapters.T_RefusalWordTableAdapter()
        Me.T_CountryTableAdapter = New ClearMC.ClearMCDataSetTableAdapters.T_CountryTableAdapter()
        Me.T_EncodeTableAdapter = New ClearMC.ClearMCDataSetTableAdapters.T_EncodeTableAdapter()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.btnWordAdd1 = New System.Windows.Forms.Button()
        Me.btnWordAdd = New System.Windows.Forms.Button()
        Me.btnWordDelete = New System.Windows.Forms.Button()
        Me.btnWordDel2 = New System.Windows.Forms.Button()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.pnlFilterWord = New System.Windows.Forms.Panel()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.lsvFilterWord2 = New System.Windows.Forms.ListView()
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lsvFilterWord = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.pnlSound = New System.Windows.Forms.Panel()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lstSafeAddress = New System.Windows.Forms.ListBox()
        Me.btnSoundDell = New System.Windows.Forms.Button()
        Me.btnSoundAdd = New System.Windows.Forms.Button()
        Me.btnSoundSelect2 = New System.Windows.Forms.Button()
        Me.lstSpecialMail = New System.Windows.Forms.ListBox()
        Me.btnSoundPlay2 = New System.Windows.Forms.Button()
        Me.btnSoundStop2 = New System.Windows.Forms.Button()
        Me.txtSpecialSoundFile = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog4 = New System.Windows.Forms.OpenFileDialog()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.TWhiteWordBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.ColorDialog2 = New System.Windows.Forms.ColorDialog()
        Me.SettingLoad = New System.Windows.Forms.Timer(Me.components)
        Me.timPopup = New System.Windows.Forms.Timer(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.pnllanguage = New System.Windows.Forms.Panel()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.btnChangeLanguage = New System.Windows.Forms.Button()
        Me.cboLanguage = New System.Windows.Forms.ComboBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.remotingReceiveTimer = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.numInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        CType(Me.numCheckDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numKeeping, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox24.SuspendLayout()
        Me.GroupBox23.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.pnlCheck.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.numPopUpwait, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pcbPopup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlKankyo.SuspendLayout()
        Me.GroupBox20.SuspendLayout()
        Me.pnlFilter.SuspendLayout()
        Me.GroupBox25.SuspendLayout()
        Me.pnlList.SuspendLayout()
        Me.pnlAccount.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TCountryBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClearMCDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlList2.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        Me.pnlList3.SuspendLayout()
        Me.GroupBox22.SuspendLayout()
        Me.pnlList4.SuspendLayout()
        Me.GroupBox26.SuspendLayout()
        CType(Me.TEncodeBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TSafeMailAddressBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TRefusalMailAddressBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TRefusalWordBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFilterWord.SuspendLayout()
        Me.pnlSound.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.TWhiteWordBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnllanguage.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtServer
        '
        Me.txtServer.Location = New System.Drawing.Point(95, 39)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(200, 19)
        Me.txtServer.TabIndex = 1
        '
        'txtUser
        '
        Me.txtUser.Location = New System.Drawing.Point(95, 65)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Size = New System.Drawing.Size(108, 19)
        Me.txtUser.TabIndex = 2
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(96, 91)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(107, 19)
        Me.txtPassword.TabIndex = 3
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(353, 279)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(88, 25)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(444, 279)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(88, 25)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "キャンセル"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(30, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 12)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "サーバー"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(30, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "ユーザー名"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(30, 98)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 12)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "パスワード"
        '
        'chkSSL
        '
        Me.chkSSL.AutoSize = True
        Me.chkSSL.Location = New System.Drawing.Point(32, 121)
        Me.chkSSL.Name = "chkSSL"
        Me.chkSSL.Size = New System.Drawing.Size(299, 16)
        Me.chkSSL.TabIndex = 4
        Me.chkSSL.Text = "このサーバーはセキュリティで保護された接続 (SSL) が必要"
        Me.chkSSL.UseVisualStyleBackColor = True
        '
        'btnConnectionTest
        '
        Me.btnConnectionTest.Location = New System.Drawing.Point(257, 83)
        Me.btnConnectionTest.Name = "btnConnectionTest"
        Me.btnConnectionTest.Size = New System.Drawing.Size(74, 26)
        Me.btnConnectionTest.TabIndex = 5
        Me.btnConnectionTest.Text = "接続テスト"
        Me.btnConnectionTest.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.rdbIMAP)
        Me.GroupBox5.Controls.Add(Me.rdbAPOP)
        Me.GroupBox5.Controls.Add(Me.rdbPOP3)
        Me.GroupBox5.Location = New System.Drawing.Point(179, 143)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(180, 40)
        Me.GroupBox5.TabIndex = 7
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "プロトコル"
        '
        'rdbIMAP
        '
        Me.rdbIMAP.AutoSize = True
        Me.rdbIMAP.Location = New System.Drawing.Point(121, 17)
        Me.rdbIMAP.Name = "rdbIMAP"
        Me.rdbIMAP.Size = New System.Drawing.Size(50, 16)
        Me.rdbIMAP.TabIndex = 3
        Me.rdbIMAP.TabStop = True
        Me.rdbIMAP.Text = "IMAP"
        Me.rdbIMAP.UseVisualStyleBackColor = True
        '
        'rdbAPOP
        '
        Me.rdbAPOP.AutoSize = True
        Me.rdbAPOP.Location = New System.Drawing.Point(62, 17)
        Me.rdbAPOP.Name = "rdbAPOP"
        Me.rdbAPOP.Size = New System.Drawing.Size(53, 16)
        Me.rdbAPOP.TabIndex = 2
        Me.rdbAPOP.TabStop = True
        Me.rdbAPOP.Text = "APOP"
        Me.rdbAPOP.UseVisualStyleBackColor = True
        '
        'rdbPOP3
        '
        Me.rdbPOP3.AutoSize = True
        Me.rdbPOP3.Location = New System.Drawing.Point(6, 17)
        Me.rdbPOP3.Name = "rdbPOP3"
        Me.rdbPOP3.Size = New System.Drawing.Size(51, 16)
        Me.rdbPOP3.TabIndex = 1
        Me.rdbPOP3.TabStop = True
        Me.rdbPOP3.Text = "POP3"
        Me.rdbPOP3.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.txtPort)
        Me.GroupBox4.Location = New System.Drawing.Point(30, 143)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(139, 40)
        Me.GroupBox4.TabIndex = 6
        Me.GroupBox4.TabStop = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(7, 18)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(57, 12)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "通信ポート"
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(70, 14)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(47, 19)
        Me.txtPort.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(30, 199)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(60, 12)
        Me.Label10.TabIndex = 11
        Me.Label10.Text = "チェック間隔"
        '
        'numInterval
        '
        Me.numInterval.Location = New System.Drawing.Point(96, 197)
        Me.numInterval.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.numInterval.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numInterval.Name = "numInterval"
        Me.numInterval.Size = New System.Drawing.Size(49, 19)
        Me.numInterval.TabIndex = 8
        Me.numInterval.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(153, 199)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(118, 12)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "分ごと  (アカウント共通)"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label21)
        Me.GroupBox6.Controls.Add(Me.Label16)
        Me.GroupBox6.Controls.Add(Me.txtSoundEndPos)
        Me.GroupBox6.Controls.Add(Me.txtSoundStartPos)
        Me.GroupBox6.Controls.Add(Me.btnSoundSelect)
        Me.GroupBox6.Controls.Add(Me.btnSoundPlay)
        Me.GroupBox6.Controls.Add(Me.btnSoundStop)
        Me.GroupBox6.Controls.Add(Me.txtSoundFile)
        Me.GroupBox6.Location = New System.Drawing.Point(10, 9)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(367, 70)
        Me.GroupBox6.TabIndex = 10
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "着信時サウンド"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(122, 44)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(53, 12)
        Me.Label21.TabIndex = 10
        Me.Label21.Text = "終了位置"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(7, 44)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(53, 12)
        Me.Label16.TabIndex = 9
        Me.Label16.Text = "開始位置"
        '
        'txtSoundEndPos
        '
        Me.txtSoundEndPos.Location = New System.Drawing.Point(181, 41)
        Me.txtSoundEndPos.Name = "txtSoundEndPos"
        Me.txtSoundEndPos.Size = New System.Drawing.Size(44, 19)
        Me.txtSoundEndPos.TabIndex = 8
        '
        'txtSoundStartPos
        '
        Me.txtSoundStartPos.Location = New System.Drawing.Point(66, 41)
        Me.txtSoundStartPos.Name = "txtSoundStartPos"
        Me.txtSoundStartPos.Size = New System.Drawing.Size(44, 19)
        Me.txtSoundStartPos.TabIndex = 7
        '
        'btnSoundSelect
        '
        Me.btnSoundSelect.Location = New System.Drawing.Point(288, 13)
        Me.btnSoundSelect.Name = "btnSoundSelect"
        Me.btnSoundSelect.Size = New System.Drawing.Size(65, 25)
        Me.btnSoundSelect.TabIndex = 6
        Me.btnSoundSelect.TabStop = False
        Me.btnSoundSelect.Text = "参照"
        Me.btnSoundSelect.UseVisualStyleBackColor = True
        '
        'btnSoundPlay
        '
        Me.btnSoundPlay.Image = CType(resources.GetObject("btnSoundPlay.Image"), System.Drawing.Image)
        Me.btnSoundPlay.Location = New System.Drawing.Point(257, 13)
        Me.btnSoundPlay.Name = "btnSoundPlay"
        Me.btnSoundPlay.Size = New System.Drawing.Size(25, 25)
        Me.btnSoundPlay.TabIndex = 3
        Me.btnSoundPlay.TabStop = False
        Me.btnSoundPlay.UseVisualStyleBackColor = True
        '
        'btnSoundStop
        '
        Me.btnSoundStop.Location = New System.Drawing.Point(231, 13)
        Me.btnSoundStop.Name = "btnSoundStop"
        Me.btnSoundStop.Size = New System.Drawing.Size(25, 25)
        Me.btnSoundStop.TabIndex = 4
        Me.btnSoundStop.TabStop = False
        Me.btnSoundStop.Text = "■"
        Me.btnSoundStop.UseVisualStyleBackColor = True
        '
        'txtSoundFile
        '
        Me.txtSoundFile.Location = New System.Drawing.Point(10, 19)
        Me.txtSoundFile.Name = "txtSoundFile"
        Me.txtSoundFile.Size = New System.Drawing.Size(215, 19)
        Me.txtSoundFile.TabIndex = 5
        Me.txtSoundFile.TabStop = False
        '
        'chkNoSound
        '
        Me.chkNoSound.AutoSize = True
        Me.chkNoSound.Location = New System.Drawing.Point(20, 93)
        Me.chkNoSound.Name = "chkNoSound"
        Me.chkNoSound.Size = New System.Drawing.Size(193, 16)
        Me.chkNoSound.TabIndex = 7
        Me.chkNoSound.TabStop = False
        Me.chkNoSound.Text = "着信音を鳴らさない(アカウント共通)"
        Me.chkNoSound.UseVisualStyleBackColor = True
        '
        'chkPopupLoop
        '
        Me.chkPopupLoop.AutoSize = True
        Me.chkPopupLoop.Location = New System.Drawing.Point(6, 65)
        Me.chkPopupLoop.Name = "chkPopupLoop"
        Me.chkPopupLoop.Size = New System.Drawing.Size(159, 16)
        Me.chkPopupLoop.TabIndex = 9
        Me.chkPopupLoop.TabStop = False
        Me.chkPopupLoop.Text = "ポップアップを自動的に閉じる"
        Me.chkPopupLoop.UseVisualStyleBackColor = True
        '
        'chkAllReceive
        '
        Me.chkAllReceive.AutoSize = True
        Me.chkAllReceive.Location = New System.Drawing.Point(16, 53)
        Me.chkAllReceive.Name = "chkAllReceive"
        Me.chkAllReceive.Size = New System.Drawing.Size(181, 16)
        Me.chkAllReceive.TabIndex = 5
        Me.chkAllReceive.TabStop = False
        Me.chkAllReceive.Text = "チェックの際メール全体を保存する"
        Me.chkAllReceive.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(17, 224)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(108, 22)
        Me.CheckBox1.TabIndex = 11
        Me.CheckBox1.TabStop = False
        Me.CheckBox1.Text = "スタートアップに登録"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(249, 10)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(61, 12)
        Me.Label11.TabIndex = 16
        Me.Label11.Text = "秒(1～300)"
        '
        'numCheckDelay
        '
        Me.numCheckDelay.Location = New System.Drawing.Point(198, 8)
        Me.numCheckDelay.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.numCheckDelay.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numCheckDelay.Name = "numCheckDelay"
        Me.numCheckDelay.Size = New System.Drawing.Size(46, 19)
        Me.numCheckDelay.TabIndex = 15
        Me.numCheckDelay.TabStop = False
        Me.numCheckDelay.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkCheckDelay
        '
        Me.chkCheckDelay.AutoSize = True
        Me.chkCheckDelay.Location = New System.Drawing.Point(15, 9)
        Me.chkCheckDelay.Name = "chkCheckDelay"
        Me.chkCheckDelay.Size = New System.Drawing.Size(177, 16)
        Me.chkCheckDelay.TabIndex = 14
        Me.chkCheckDelay.TabStop = False
        Me.chkCheckDelay.Text = "起動時のメールチェックを遅らせる"
        Me.chkCheckDelay.UseVisualStyleBackColor = True
        '
        'chkAutoDelete
        '
        Me.chkAutoDelete.AutoSize = True
        Me.chkAutoDelete.Location = New System.Drawing.Point(15, 104)
        Me.chkAutoDelete.Name = "chkAutoDelete"
        Me.chkAutoDelete.Size = New System.Drawing.Size(148, 16)
        Me.chkAutoDelete.TabIndex = 13
        Me.chkAutoDelete.TabStop = False
        Me.chkAutoDelete.Text = "受信リストを自動削除する"
        Me.chkAutoDelete.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(216, 107)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 12)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "日間保管する"
        '
        'numKeeping
        '
        Me.numKeeping.Enabled = False
        Me.numKeeping.Location = New System.Drawing.Point(164, 103)
        Me.numKeeping.Name = "numKeeping"
        Me.numKeeping.Size = New System.Drawing.Size(46, 19)
        Me.numKeeping.TabIndex = 10
        Me.numKeeping.TabStop = False
        '
        'Button13
        '
        Me.Button13.BackColor = System.Drawing.SystemColors.Control
        Me.Button13.Location = New System.Drawing.Point(25, 14)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(85, 20)
        Me.Button13.TabIndex = 15
        Me.Button13.TabStop = False
        Me.Button13.Text = "エンコード"
        Me.Button13.UseVisualStyleBackColor = False
        '
        'Button9
        '
        Me.Button9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button9.Location = New System.Drawing.Point(18, 18)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(85, 20)
        Me.Button9.TabIndex = 14
        Me.Button9.TabStop = False
        Me.Button9.Text = "国別IP拒否"
        Me.Button9.UseVisualStyleBackColor = False
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(130, 17)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(105, 20)
        Me.Button8.TabIndex = 13
        Me.Button8.TabStop = False
        Me.Button8.Text = "禁止ワード"
        Me.Button8.UseVisualStyleBackColor = False
        '
        'Button7
        '
        Me.Button7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button7.Location = New System.Drawing.Point(130, 17)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(105, 20)
        Me.Button7.TabIndex = 9
        Me.Button7.TabStop = False
        Me.Button7.Text = "受信拒否リスト"
        Me.Button7.UseVisualStyleBackColor = False
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(5, 17)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(105, 20)
        Me.Button6.TabIndex = 11
        Me.Button6.TabStop = False
        Me.Button6.Text = "ホワイトワード"
        Me.Button6.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Button20)
        Me.GroupBox2.Controls.Add(Me.GroupBox7)
        Me.GroupBox2.Controls.Add(Me.GroupBox1)
        Me.GroupBox2.Controls.Add(Me.GroupBox24)
        Me.GroupBox2.Controls.Add(Me.chkFilterWord)
        Me.GroupBox2.Controls.Add(Me.GroupBox23)
        Me.GroupBox2.Location = New System.Drawing.Point(7, 69)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(376, 162)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "フィルタ構成"
        '
        'Button20
        '
        Me.Button20.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button20.Location = New System.Drawing.Point(285, 122)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(85, 20)
        Me.Button20.TabIndex = 36
        Me.Button20.TabStop = False
        Me.Button20.Text = "単語学習"
        Me.Button20.UseVisualStyleBackColor = False
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Button19)
        Me.GroupBox7.Controls.Add(Me.Button9)
        Me.GroupBox7.Controls.Add(Me.chkFilterIP)
        Me.GroupBox7.Controls.Add(Me.chkFilterSpoofing)
        Me.GroupBox7.Location = New System.Drawing.Point(264, 14)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(106, 92)
        Me.GroupBox7.TabIndex = 36
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "サーバー"
        '
        'Button19
        '
        Me.Button19.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button19.Location = New System.Drawing.Point(18, 42)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(85, 20)
        Me.Button19.TabIndex = 17
        Me.Button19.TabStop = False
        Me.Button19.Text = "範囲IP拒否"
        Me.Button19.UseVisualStyleBackColor = False
        '
        'chkFilterIP
        '
        Me.chkFilterIP.AutoSize = True
        Me.chkFilterIP.Location = New System.Drawing.Point(2, 22)
        Me.chkFilterIP.Name = "chkFilterIP"
        Me.chkFilterIP.Size = New System.Drawing.Size(15, 14)
        Me.chkFilterIP.TabIndex = 16
        Me.chkFilterIP.TabStop = False
        Me.chkFilterIP.UseVisualStyleBackColor = True
        '
        'chkFilterSpoofing
        '
        Me.chkFilterSpoofing.AutoSize = True
        Me.chkFilterSpoofing.Checked = True
        Me.chkFilterSpoofing.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFilterSpoofing.Location = New System.Drawing.Point(3, 68)
        Me.chkFilterSpoofing.Name = "chkFilterSpoofing"
        Me.chkFilterSpoofing.Size = New System.Drawing.Size(100, 16)
        Me.chkFilterSpoofing.TabIndex = 11
        Me.chkFilterSpoofing.TabStop = False
        Me.chkFilterSpoofing.Text = "サーバー名偽造"
        Me.chkFilterSpoofing.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkFilterHalfSizeFont)
        Me.GroupBox1.Controls.Add(Me.Button13)
        Me.GroupBox1.Controls.Add(Me.chkFilterEncode)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 113)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(248, 43)
        Me.GroupBox1.TabIndex = 30
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "文字コード"
        '
        'chkFilterHalfSizeFont
        '
        Me.chkFilterHalfSizeFont.AutoSize = True
        Me.chkFilterHalfSizeFont.Checked = True
        Me.chkFilterHalfSizeFont.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFilterHalfSizeFont.Location = New System.Drawing.Point(116, 16)
        Me.chkFilterHalfSizeFont.Name = "chkFilterHalfSizeFont"
        Me.chkFilterHalfSizeFont.Size = New System.Drawing.Size(127, 16)
        Me.chkFilterHalfSizeFont.TabIndex = 10
        Me.chkFilterHalfSizeFont.TabStop = False
        Me.chkFilterHalfSizeFont.Text = "件名が半角文字のみ"
        Me.chkFilterHalfSizeFont.UseVisualStyleBackColor = True
        '
        'chkFilterEncode
        '
        Me.chkFilterEncode.AutoSize = True
        Me.chkFilterEncode.Checked = True
        Me.chkFilterEncode.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFilterEncode.Location = New System.Drawing.Point(6, 18)
        Me.chkFilterEncode.Name = "chkFilterEncode"
        Me.chkFilterEncode.Size = New System.Drawing.Size(15, 14)
        Me.chkFilterEncode.TabIndex = 14
        Me.chkFilterEncode.TabStop = False
        Me.chkFilterEncode.UseVisualStyleBackColor = True
        '
        'GroupBox24
        '
        Me.GroupBox24.Controls.Add(Me.Button6)
        Me.GroupBox24.Controls.Add(Me.Button8)
        Me.GroupBox24.Location = New System.Drawing.Point(10, 62)
        Me.GroupBox24.Name = "GroupBox24"
        Me.GroupBox24.Size = New System.Drawing.Size(248, 47)
        Me.GroupBox24.TabIndex = 14
        Me.GroupBox24.TabStop = False
        Me.GroupBox24.Text = "件名、本文"
        '
        'chkFilterWord
        '
        Me.chkFilterWord.AutoSize = True
        Me.chkFilterWord.Location = New System.Drawing.Point(267, 126)
        Me.chkFilterWord.Name = "chkFilterWord"
        Me.chkFilterWord.Size = New System.Drawing.Size(15, 14)
        Me.chkFilterWord.TabIndex = 12
        Me.chkFilterWord.TabStop = False
        Me.chkFilterWord.UseVisualStyleBackColor = True
        '
        'GroupBox23
        '
        Me.GroupBox23.Controls.Add(Me.Button5)
        Me.GroupBox23.Controls.Add(Me.chkFilterrefusal)
        Me.GroupBox23.Controls.Add(Me.Button7)
        Me.GroupBox23.Location = New System.Drawing.Point(9, 18)
        Me.GroupBox23.Name = "GroupBox23"
        Me.GroupBox23.Size = New System.Drawing.Size(249, 41)
        Me.GroupBox23.TabIndex = 29
        Me.GroupBox23.TabStop = False
        Me.GroupBox23.Text = "アドレス帳"
        '
        'Button5
        '
        Me.Button5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button5.Location = New System.Drawing.Point(5, 17)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(105, 20)
        Me.Button5.TabIndex = 10
        Me.Button5.TabStop = False
        Me.Button5.Text = "セーフリスト"
        Me.Button5.UseVisualStyleBackColor = False
        '
        'chkFilterrefusal
        '
        Me.chkFilterrefusal.AutoSize = True
        Me.chkFilterrefusal.Checked = True
        Me.chkFilterrefusal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFilterrefusal.Location = New System.Drawing.Point(115, 24)
        Me.chkFilterrefusal.Name = "chkFilterrefusal"
        Me.chkFilterrefusal.Size = New System.Drawing.Size(15, 14)
        Me.chkFilterrefusal.TabIndex = 15
        Me.chkFilterrefusal.TabStop = False
        Me.chkFilterrefusal.UseVisualStyleBackColor = True
        '
        'rdbFilterOn2
        '
        Me.rdbFilterOn2.AutoSize = True
        Me.rdbFilterOn2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdbFilterOn2.ForeColor = System.Drawing.Color.Black
        Me.rdbFilterOn2.Location = New System.Drawing.Point(81, 17)
        Me.rdbFilterOn2.Name = "rdbFilterOn2"
        Me.rdbFilterOn2.Size = New System.Drawing.Size(51, 17)
        Me.rdbFilterOn2.TabIndex = 2
        Me.rdbFilterOn2.Text = "有効"
        Me.rdbFilterOn2.UseVisualStyleBackColor = True
        '
        'rdbFilterOff
        '
        Me.rdbFilterOff.AutoSize = True
        Me.rdbFilterOff.Checked = True
        Me.rdbFilterOff.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdbFilterOff.Location = New System.Drawing.Point(14, 17)
        Me.rdbFilterOff.Name = "rdbFilterOff"
        Me.rdbFilterOff.Size = New System.Drawing.Size(51, 17)
        Me.rdbFilterOff.TabIndex = 0
        Me.rdbFilterOff.TabStop = True
        Me.rdbFilterOff.Text = "無効"
        Me.rdbFilterOff.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(197, 45)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(148, 11)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "※削除メールは保存されています"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(-11, 189)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(0, 12)
        Me.Label5.TabIndex = 3
        '
        'btnAddNew
        '
        Me.btnAddNew.Location = New System.Drawing.Point(276, 43)
        Me.btnAddNew.Name = "btnAddNew"
        Me.btnAddNew.Size = New System.Drawing.Size(84, 27)
        Me.btnAddNew.TabIndex = 1
        Me.btnAddNew.TabStop = False
        Me.btnAddNew.Text = "追加"
        Me.btnAddNew.UseVisualStyleBackColor = True
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(276, 76)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(84, 29)
        Me.btnUpdate.TabIndex = 2
        Me.btnUpdate.TabStop = False
        Me.btnUpdate.Text = "編集"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(276, 111)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(84, 28)
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.TabStop = False
        Me.btnDelete.Text = "削除"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "サウンド(*.wav;*.mp3;*.mid)|*.wav;*.mp3;*.mid"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkFilterRegex)
        Me.GroupBox3.Controls.Add(Me.btn出力)
        Me.GroupBox3.Controls.Add(Me.btnImport)
        Me.GroupBox3.Controls.Add(Me.ListBox1)
        Me.GroupBox3.Controls.Add(Me.lblMessage)
        Me.GroupBox3.Controls.Add(Me.btnUpdate)
        Me.GroupBox3.Controls.Add(Me.btnDelete)
        Me.GroupBox3.Controls.Add(Me.btnAddNew)
        Me.GroupBox3.Location = New System.Drawing.Point(25, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(378, 251)
        Me.GroupBox3.TabIndex = 18
        Me.GroupBox3.TabStop = False
        '
        'chkFilterRegex
        '
        Me.chkFilterRegex.AutoSize = True
        Me.chkFilterRegex.Location = New System.Drawing.Point(15, 231)
        Me.chkFilterRegex.Name = "chkFilterRegex"
        Me.chkFilterRegex.Size = New System.Drawing.Size(157, 16)
        Me.chkFilterRegex.TabIndex = 23
        Me.chkFilterRegex.Text = "正規表現を使用可能にする"
        Me.chkFilterRegex.UseVisualStyleBackColor = True
        '
        'btn出力
        '
        Me.btn出力.Location = New System.Drawing.Point(276, 213)
        Me.btn出力.Name = "btn出力"
        Me.btn出力.Size = New System.Drawing.Size(84, 27)
        Me.btn出力.TabIndex = 22
        Me.btn出力.TabStop = False
        Me.btn出力.Text = "エクスポート"
        Me.btn出力.UseVisualStyleBackColor = True
        '
        'btnImport
        '
        Me.btnImport.Location = New System.Drawing.Point(276, 180)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(84, 27)
        Me.btnImport.TabIndex = 21
        Me.btnImport.TabStop = False
        Me.btnImport.Text = "インポート"
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 12
        Me.ListBox1.Location = New System.Drawing.Point(15, 44)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.ListBox1.Size = New System.Drawing.Size(248, 184)
        Me.ListBox1.TabIndex = 20
        Me.ListBox1.TabStop = False
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Location = New System.Drawing.Point(3, 15)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(336, 12)
        Me.lblMessage.TabIndex = 17
        Me.lblMessage.Text = "登録されたワードを含む電子メールは、迷惑メールとして処理されません"
        '
        'chkCheckStop
        '
        Me.chkCheckStop.AutoSize = True
        Me.chkCheckStop.Location = New System.Drawing.Point(324, 14)
        Me.chkCheckStop.Name = "chkCheckStop"
        Me.chkCheckStop.Size = New System.Drawing.Size(48, 16)
        Me.chkCheckStop.TabIndex = 34
        Me.chkCheckStop.Text = "停止"
        Me.chkCheckStop.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(30, 17)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(61, 12)
        Me.Label29.TabIndex = 28
        Me.Label29.Text = "アカウント名"
        '
        'txtAccountName
        '
        Me.txtAccountName.Location = New System.Drawing.Point(96, 14)
        Me.txtAccountName.Name = "txtAccountName"
        Me.txtAccountName.Size = New System.Drawing.Size(100, 19)
        Me.txtAccountName.TabIndex = 0
        '
        'TreeView1
        '
        Me.TreeView1.Location = New System.Drawing.Point(12, 14)
        Me.TreeView1.Name = "TreeView1"
        TreeNode12.Name = "ノード0"
        TreeNode12.Tag = "pnlAccount"
        TreeNode12.Text = "アカウント"
        TreeNode13.Name = "ノード1"
        TreeNode13.Tag = "pnlCheck"
        TreeNode13.Text = "ポップアップ"
        TreeNode14.Name = "ノード0"
        TreeNode14.Tag = "pnlSound"
        TreeNode14.Text = "サウンド"
        TreeNode15.Name = "ノード2"
        TreeNode15.Tag = "pnlKankyo"
        TreeNode15.Text = "環境"
        TreeNode16.Name = "ノード8"
        TreeNode16.Tag = "pnlFilter"
        TreeNode16.Text = "迷惑メール対策"
        Me.TreeView1.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode12, TreeNode13, TreeNode14, TreeNode15, TreeNode16})
        Me.TreeView1.Size = New System.Drawing.Size(123, 260)
        Me.TreeView1.TabIndex = 0
        Me.TreeView1.TabStop = False
        '
        'pnlCheck
        '
        Me.pnlCheck.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCheck.Controls.Add(Me.btnPopupTest)
        Me.pnlCheck.Controls.Add(Me.TabControl1)
        Me.pnlCheck.Controls.Add(Me.pcbPopup)
        Me.pnlCheck.Location = New System.Drawing.Point(12, 329)
        Me.pnlCheck.Name = "pnlCheck"
        Me.pnlCheck.Size = New System.Drawing.Size(389, 235)
        Me.pnlCheck.TabIndex = 17
        Me.pnlCheck.Visible = False
        '
        'btnPopupTest
        '
        Me.btnPopupTest.Location = New System.Drawing.Point(296, 52)
        Me.btnPopupTest.Name = "btnPopupTest"
        Me.btnPopupTest.Size = New System.Drawing.Size(75, 23)
        Me.btnPopupTest.TabIndex = 36
        Me.btnPopupTest.Text = "動作テスト"
        Me.btnPopupTest.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Location = New System.Drawing.Point(6, 81)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(366, 149)
        Me.TabControl1.TabIndex = 35
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.chkPopupList)
        Me.TabPage2.Controls.Add(Me.chkOpacity)
        Me.TabPage2.Controls.Add(Me.Label22)
        Me.TabPage2.Controls.Add(Me.rdbBlue)
        Me.TabPage2.Controls.Add(Me.cmbOpacity)
        Me.TabPage2.Controls.Add(Me.rdbYellow)
        Me.TabPage2.Controls.Add(Me.btnColorSelect)
        Me.TabPage2.Controls.Add(Me.rdbBlack)
        Me.TabPage2.Controls.Add(Me.Button18)
        Me.TabPage2.Controls.Add(Me.rdbGreen)
        Me.TabPage2.Controls.Add(Me.txtPopupFile)
        Me.TabPage2.Controls.Add(Me.rdbRed)
        Me.TabPage2.Controls.Add(Me.rdbSelectBMP)
        Me.TabPage2.Controls.Add(Me.rdbColor)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(358, 123)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "デザイン"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'chkPopupList
        '
        Me.chkPopupList.AutoSize = True
        Me.chkPopupList.Location = New System.Drawing.Point(7, 99)
        Me.chkPopupList.Name = "chkPopupList"
        Me.chkPopupList.Size = New System.Drawing.Size(288, 16)
        Me.chkPopupList.TabIndex = 44
        Me.chkPopupList.Text = "リスト表示(複数のメールを同一ポップアップで表示します)"
        Me.chkPopupList.UseVisualStyleBackColor = True
        '
        'chkOpacity
        '
        Me.chkOpacity.AutoSize = True
        Me.chkOpacity.Location = New System.Drawing.Point(59, 67)
        Me.chkOpacity.Name = "chkOpacity"
        Me.chkOpacity.Size = New System.Drawing.Size(98, 16)
        Me.chkOpacity.TabIndex = 42
        Me.chkOpacity.Text = "半透明化(80%)"
        Me.chkOpacity.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(159, 67)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(41, 12)
        Me.Label22.TabIndex = 43
        Me.Label22.Text = "透明色"
        '
        'rdbBlue
        '
        Me.rdbBlue.AutoSize = True
        Me.rdbBlue.Location = New System.Drawing.Point(6, 15)
        Me.rdbBlue.Name = "rdbBlue"
        Me.rdbBlue.Size = New System.Drawing.Size(35, 16)
        Me.rdbBlue.TabIndex = 8
        Me.rdbBlue.Text = "青"
        Me.rdbBlue.UseVisualStyleBackColor = True
        '
        'cmbOpacity
        '
        Me.cmbOpacity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOpacity.FormattingEnabled = True
        Me.cmbOpacity.Items.AddRange(New Object() {"白", "マゼンダ", "なし"})
        Me.cmbOpacity.Location = New System.Drawing.Point(204, 64)
        Me.cmbOpacity.Name = "cmbOpacity"
        Me.cmbOpacity.Size = New System.Drawing.Size(70, 20)
        Me.cmbOpacity.TabIndex = 42
        '
        'rdbYellow
        '
        Me.rdbYellow.AutoSize = True
        Me.rdbYellow.Location = New System.Drawing.Point(82, 15)
        Me.rdbYellow.Name = "rdbYellow"
        Me.rdbYellow.Size = New System.Drawing.Size(35, 16)
        Me.rdbYellow.TabIndex = 10
        Me.rdbYellow.Text = "黄"
        Me.rdbYellow.UseVisualStyleBackColor = True
        '
        'btnColorSelect
        '
        Me.btnColorSelect.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnColorSelect.Location = New System.Drawing.Point(224, 10)
        Me.btnColorSelect.Name = "btnColorSelect"
        Me.btnColorSelect.Size = New System.Drawing.Size(50, 23)
        Me.btnColorSelect.TabIndex = 38
        Me.btnColorSelect.TabStop = False
        Me.btnColorSelect.Text = "色選択"
        Me.btnColorSelect.UseVisualStyleBackColor = True
        '
        'rdbBlack
        '
        Me.rdbBlack.AutoSize = True
        Me.rdbBlack.Location = New System.Drawing.Point(161, 15)
        Me.rdbBlack.Name = "rdbBlack"
        Me.rdbBlack.Size = New System.Drawing.Size(35, 16)
        Me.rdbBlack.TabIndex = 12
        Me.rdbBlack.Text = "黒"
        Me.rdbBlack.UseVisualStyleBackColor = True
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(276, 37)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(65, 25)
        Me.Button18.TabIndex = 36
        Me.Button18.TabStop = False
        Me.Button18.Text = "参照"
        Me.Button18.UseVisualStyleBackColor = True
        '
        'rdbGreen
        '
        Me.rdbGreen.AutoSize = True
        Me.rdbGreen.Location = New System.Drawing.Point(121, 15)
        Me.rdbGreen.Name = "rdbGreen"
        Me.rdbGreen.Size = New System.Drawing.Size(35, 16)
        Me.rdbGreen.TabIndex = 11
        Me.rdbGreen.Text = "緑"
        Me.rdbGreen.UseVisualStyleBackColor = True
        '
        'txtPopupFile
        '
        Me.txtPopupFile.Location = New System.Drawing.Point(57, 40)
        Me.txtPopupFile.Name = "txtPopupFile"
        Me.txtPopupFile.Size = New System.Drawing.Size(215, 19)
        Me.txtPopupFile.TabIndex = 35
        Me.txtPopupFile.TabStop = False
        '
        'rdbRed
        '
        Me.rdbRed.AutoSize = True
        Me.rdbRed.Location = New System.Drawing.Point(43, 15)
        Me.rdbRed.Name = "rdbRed"
        Me.rdbRed.Size = New System.Drawing.Size(35, 16)
        Me.rdbRed.TabIndex = 9
        Me.rdbRed.Text = "赤"
        Me.rdbRed.UseVisualStyleBackColor = True
        '
        'rdbSelectBMP
        '
        Me.rdbSelectBMP.AutoSize = True
        Me.rdbSelectBMP.Location = New System.Drawing.Point(6, 42)
        Me.rdbSelectBMP.Name = "rdbSelectBMP"
        Me.rdbSelectBMP.Size = New System.Drawing.Size(47, 16)
        Me.rdbSelectBMP.TabIndex = 34
        Me.rdbSelectBMP.Text = "任意"
        Me.rdbSelectBMP.UseVisualStyleBackColor = True
        '
        'rdbColor
        '
        Me.rdbColor.AutoSize = True
        Me.rdbColor.Location = New System.Drawing.Point(204, 15)
        Me.rdbColor.Name = "rdbColor"
        Me.rdbColor.Size = New System.Drawing.Size(14, 13)
        Me.rdbColor.TabIndex = 37
        Me.rdbColor.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GroupBox10)
        Me.TabPage4.Controls.Add(Me.GroupBox9)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(358, 123)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "動作"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.rdbDispCenter)
        Me.GroupBox10.Controls.Add(Me.rdbRightBottom)
        Me.GroupBox10.Controls.Add(Me.rdbCenterBottom)
        Me.GroupBox10.Location = New System.Drawing.Point(7, 47)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(228, 35)
        Me.GroupBox10.TabIndex = 54
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "表示位置"
        '
        'rdbDispCenter
        '
        Me.rdbDispCenter.AutoSize = True
        Me.rdbDispCenter.Location = New System.Drawing.Point(79, 13)
        Me.rdbDispCenter.Name = "rdbDispCenter"
        Me.rdbDispCenter.Size = New System.Drawing.Size(47, 16)
        Me.rdbDispCenter.TabIndex = 50
        Me.rdbDispCenter.TabStop = True
        Me.rdbDispCenter.Text = "中央"
        Me.rdbDispCenter.UseVisualStyleBackColor = True
        '
        'rdbRightBottom
        '
        Me.rdbRightBottom.AutoSize = True
        Me.rdbRightBottom.Location = New System.Drawing.Point(17, 13)
        Me.rdbRightBottom.Name = "rdbRightBottom"
        Me.rdbRightBottom.Size = New System.Drawing.Size(47, 16)
        Me.rdbRightBottom.TabIndex = 51
        Me.rdbRightBottom.TabStop = True
        Me.rdbRightBottom.Text = "右下"
        Me.rdbRightBottom.UseVisualStyleBackColor = True
        '
        'rdbCenterBottom
        '
        Me.rdbCenterBottom.AutoSize = True
        Me.rdbCenterBottom.Location = New System.Drawing.Point(142, 13)
        Me.rdbCenterBottom.Name = "rdbCenterBottom"
        Me.rdbCenterBottom.Size = New System.Drawing.Size(71, 16)
        Me.rdbCenterBottom.TabIndex = 52
        Me.rdbCenterBottom.TabStop = True
        Me.rdbCenterBottom.Text = "中央下側"
        Me.rdbCenterBottom.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.rdbCenter)
        Me.GroupBox9.Controls.Add(Me.rdbSlide)
        Me.GroupBox9.Controls.Add(Me.rdbBlend)
        Me.GroupBox9.Location = New System.Drawing.Point(7, 6)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(300, 40)
        Me.GroupBox9.TabIndex = 53
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "動作"
        '
        'rdbCenter
        '
        Me.rdbCenter.AutoSize = True
        Me.rdbCenter.Location = New System.Drawing.Point(162, 15)
        Me.rdbCenter.Name = "rdbCenter"
        Me.rdbCenter.Size = New System.Drawing.Size(98, 16)
        Me.rdbCenter.TabIndex = 49
        Me.rdbCenter.TabStop = True
        Me.rdbCenter.Text = "内側から徐々に"
        Me.rdbCenter.UseVisualStyleBackColor = True
        '
        'rdbSlide
        '
        Me.rdbSlide.AutoSize = True
        Me.rdbSlide.Location = New System.Drawing.Point(15, 15)
        Me.rdbSlide.Name = "rdbSlide"
        Me.rdbSlide.Size = New System.Drawing.Size(58, 16)
        Me.rdbSlide.TabIndex = 47
        Me.rdbSlide.TabStop = True
        Me.rdbSlide.Text = "スライド"
        Me.rdbSlide.UseVisualStyleBackColor = True
        '
        'rdbBlend
        '
        Me.rdbBlend.AutoSize = True
        Me.rdbBlend.Location = New System.Drawing.Point(81, 15)
        Me.rdbBlend.Name = "rdbBlend"
        Me.rdbBlend.Size = New System.Drawing.Size(75, 16)
        Me.rdbBlend.TabIndex = 48
        Me.rdbBlend.TabStop = True
        Me.rdbBlend.Text = "フェードイン"
        Me.rdbBlend.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.cmbFromFontSize)
        Me.TabPage3.Controls.Add(Me.Label30)
        Me.TabPage3.Controls.Add(Me.Button22)
        Me.TabPage3.Controls.Add(Me.txtFromColor)
        Me.TabPage3.Controls.Add(Me.Label28)
        Me.TabPage3.Controls.Add(Me.cmbBodyFontSize)
        Me.TabPage3.Controls.Add(Me.Label25)
        Me.TabPage3.Controls.Add(Me.cmbSubjectFontSize)
        Me.TabPage3.Controls.Add(Me.Button17)
        Me.TabPage3.Controls.Add(Me.txtBodyColor)
        Me.TabPage3.Controls.Add(Me.txtSubjectColor)
        Me.TabPage3.Controls.Add(Me.Button3)
        Me.TabPage3.Controls.Add(Me.Label27)
        Me.TabPage3.Controls.Add(Me.Label26)
        Me.TabPage3.Controls.Add(Me.Label23)
        Me.TabPage3.Controls.Add(Me.Label24)
        Me.TabPage3.Controls.Add(Me.cmbFontSelect)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(358, 123)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "フォント"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'cmbFromFontSize
        '
        Me.cmbFromFontSize.FormattingEnabled = True
        Me.cmbFromFontSize.Location = New System.Drawing.Point(207, 89)
        Me.cmbFromFontSize.Name = "cmbFromFontSize"
        Me.cmbFromFontSize.Size = New System.Drawing.Size(45, 20)
        Me.cmbFromFontSize.TabIndex = 23
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(172, 93)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(34, 12)
        Me.Label30.TabIndex = 22
        Me.Label30.Text = "サイズ"
        '
        'Button22
        '
        Me.Button22.Location = New System.Drawing.Point(130, 88)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(32, 22)
        Me.Button22.TabIndex = 21
        Me.Button22.Text = "..."
        Me.Button22.UseVisualStyleBackColor = True
        '
        'txtFromColor
        '
        Me.txtFromColor.Location = New System.Drawing.Point(63, 91)
        Me.txtFromColor.Name = "txtFromColor"
        Me.txtFromColor.Size = New System.Drawing.Size(61, 19)
        Me.txtFromColor.TabIndex = 20
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(6, 94)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(47, 12)
        Me.Label28.TabIndex = 19
        Me.Label28.Text = "本文-色"
        '
        'cmbBodyFontSize
        '
        Me.cmbBodyFontSize.FormattingEnabled = True
        Me.cmbBodyFontSize.Location = New System.Drawing.Point(207, 63)
        Me.cmbBodyFontSize.Name = "cmbBodyFontSize"
        Me.cmbBodyFontSize.Size = New System.Drawing.Size(45, 20)
        Me.cmbBodyFontSize.TabIndex = 18
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(172, 67)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(34, 12)
        Me.Label25.TabIndex = 17
        Me.Label25.Text = "サイズ"
        '
        'cmbSubjectFontSize
        '
        Me.cmbSubjectFontSize.FormattingEnabled = True
        Me.cmbSubjectFontSize.Location = New System.Drawing.Point(207, 39)
        Me.cmbSubjectFontSize.Name = "cmbSubjectFontSize"
        Me.cmbSubjectFontSize.Size = New System.Drawing.Size(45, 20)
        Me.cmbSubjectFontSize.TabIndex = 16
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(130, 62)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(32, 22)
        Me.Button17.TabIndex = 15
        Me.Button17.Text = "..."
        Me.Button17.UseVisualStyleBackColor = True
        '
        'txtBodyColor
        '
        Me.txtBodyColor.Location = New System.Drawing.Point(63, 65)
        Me.txtBodyColor.Name = "txtBodyColor"
        Me.txtBodyColor.Size = New System.Drawing.Size(61, 19)
        Me.txtBodyColor.TabIndex = 14
        '
        'txtSubjectColor
        '
        Me.txtSubjectColor.Location = New System.Drawing.Point(63, 40)
        Me.txtSubjectColor.Name = "txtSubjectColor"
        Me.txtSubjectColor.Size = New System.Drawing.Size(61, 19)
        Me.txtSubjectColor.TabIndex = 13
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(130, 38)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(32, 22)
        Me.Button3.TabIndex = 12
        Me.Button3.Text = "..."
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(6, 68)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(47, 12)
        Me.Label27.TabIndex = 11
        Me.Label27.Text = "件名-色"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(6, 43)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(59, 12)
        Me.Label26.TabIndex = 9
        Me.Label26.Text = "差出人-色"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(9, 11)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(38, 12)
        Me.Label23.TabIndex = 0
        Me.Label23.Text = "フォント"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(172, 43)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(34, 12)
        Me.Label24.TabIndex = 7
        Me.Label24.Text = "サイズ"
        '
        'cmbFontSelect
        '
        Me.cmbFontSelect.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFontSelect.FormattingEnabled = True
        Me.cmbFontSelect.Location = New System.Drawing.Point(53, 8)
        Me.cmbFontSelect.Name = "cmbFontSelect"
        Me.cmbFontSelect.Size = New System.Drawing.Size(109, 20)
        Me.cmbFontSelect.TabIndex = 4
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.chkIconblink)
        Me.TabPage1.Controls.Add(Me.Label41)
        Me.TabPage1.Controls.Add(Me.txtTitle)
        Me.TabPage1.Controls.Add(Me.numPopUpwait)
        Me.TabPage1.Controls.Add(Me.Label40)
        Me.TabPage1.Controls.Add(Me.chkPopupLoop)
        Me.TabPage1.Controls.Add(Me.chkTitle)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(358, 123)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "その他"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'chkIconblink
        '
        Me.chkIconblink.AutoSize = True
        Me.chkIconblink.Location = New System.Drawing.Point(7, 20)
        Me.chkIconblink.Name = "chkIconblink"
        Me.chkIconblink.Size = New System.Drawing.Size(177, 16)
        Me.chkIconblink.TabIndex = 12
        Me.chkIconblink.TabStop = False
        Me.chkIconblink.Text = "通知領域のアイコンを点滅させる"
        Me.chkIconblink.UseVisualStyleBackColor = True
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(44, 85)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(104, 12)
        Me.Label41.TabIndex = 18
        Me.Label41.Text = "ポップアップ表示時間"
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(139, 40)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(35, 19)
        Me.txtTitle.TabIndex = 20
        Me.txtTitle.TabStop = False
        '
        'numPopUpwait
        '
        Me.numPopUpwait.Enabled = False
        Me.numPopUpwait.Location = New System.Drawing.Point(152, 82)
        Me.numPopUpwait.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.numPopUpwait.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPopUpwait.Name = "numPopUpwait"
        Me.numPopUpwait.Size = New System.Drawing.Size(46, 19)
        Me.numPopUpwait.TabIndex = 13
        Me.numPopUpwait.TabStop = False
        Me.numPopUpwait.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(201, 86)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(49, 12)
        Me.Label40.TabIndex = 17
        Me.Label40.Text = "(1～500)"
        '
        'chkTitle
        '
        Me.chkTitle.AutoSize = True
        Me.chkTitle.Location = New System.Drawing.Point(7, 42)
        Me.chkTitle.Name = "chkTitle"
        Me.chkTitle.Size = New System.Drawing.Size(133, 16)
        Me.chkTitle.TabIndex = 19
        Me.chkTitle.TabStop = False
        Me.chkTitle.Text = "差出人に敬称を付ける"
        Me.chkTitle.UseVisualStyleBackColor = True
        '
        'pcbPopup
        '
        Me.pcbPopup.ErrorImage = Nothing
        Me.pcbPopup.Location = New System.Drawing.Point(6, 12)
        Me.pcbPopup.Name = "pcbPopup"
        Me.pcbPopup.Size = New System.Drawing.Size(270, 60)
        Me.pcbPopup.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pcbPopup.TabIndex = 34
        Me.pcbPopup.TabStop = False
        '
        'pnlKankyo
        '
        Me.pnlKankyo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlKankyo.Controls.Add(Me.Label20)
        Me.pnlKankyo.Controls.Add(Me.Label18)
        Me.pnlKankyo.Controls.Add(Me.Label17)
        Me.pnlKankyo.Controls.Add(Me.btnngen)
        Me.pnlKankyo.Controls.Add(Me.GroupBox20)
        Me.pnlKankyo.Controls.Add(Me.CheckBox1)
        Me.pnlKankyo.Controls.Add(Me.chkAutoDelete)
        Me.pnlKankyo.Controls.Add(Me.numKeeping)
        Me.pnlKankyo.Controls.Add(Me.btnSavedMailDelete)
        Me.pnlKankyo.Controls.Add(Me.Label7)
        Me.pnlKankyo.Controls.Add(Me.chkCheckDelay)
        Me.pnlKankyo.Controls.Add(Me.chkAllReceive)
        Me.pnlKankyo.Controls.Add(Me.numCheckDelay)
        Me.pnlKankyo.Controls.Add(Me.Label11)
        Me.pnlKankyo.Location = New System.Drawing.Point(12, 574)
        Me.pnlKankyo.Name = "pnlKankyo"
        Me.pnlKankyo.Size = New System.Drawing.Size(389, 254)
        Me.pnlKankyo.TabIndex = 18
        Me.pnlKankyo.Visible = False
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(201, 229)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(65, 12)
        Me.Label20.TabIndex = 22
        Me.Label20.Text = "高速起動用"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label18.Location = New System.Drawing.Point(34, 31)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(248, 12)
        Me.Label18.TabIndex = 21
        Me.Label18.Text = "無線LAN環境などで初回チェックが失敗する場合等"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label17.Location = New System.Drawing.Point(32, 75)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(340, 12)
        Me.Label17.TabIndex = 20
        Me.Label17.Text = "オン…チェックに時間がかかる プレビュー速度↑ 件名が文字化けしにくい"
        '
        'btnngen
        '
        Me.btnngen.Location = New System.Drawing.Point(268, 224)
        Me.btnngen.Name = "btnngen"
        Me.btnngen.Size = New System.Drawing.Size(89, 22)
        Me.btnngen.TabIndex = 19
        Me.btnngen.TabStop = False
        Me.btnngen.Text = "キャッシュ解除"
        Me.btnngen.UseVisualStyleBackColor = True
        '
        'GroupBox20
        '
        Me.GroupBox20.Controls.Add(Me.Label19)
        Me.GroupBox20.Controls.Add(Me.btnMailerSelect)
        Me.GroupBox20.Controls.Add(Me.Label33)
        Me.GroupBox20.Controls.Add(Me.txtMailerPath)
        Me.GroupBox20.Controls.Add(Me.rdbMailer)
        Me.GroupBox20.Controls.Add(Me.rdbViewer)
        Me.GroupBox20.Location = New System.Drawing.Point(15, 131)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Size = New System.Drawing.Size(341, 84)
        Me.GroupBox20.TabIndex = 17
        Me.GroupBox20.TabStop = False
        Me.GroupBox20.Text = "アイコントレイ　ダブルクリック動作"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.White
        Me.Label19.Location = New System.Drawing.Point(8, 62)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(236, 12)
        Me.Label19.TabIndex = 22
        Me.Label19.Text = "左クリック…受信一覧　　中クリック…メールチェック"
        '
        'btnMailerSelect
        '
        Me.btnMailerSelect.Location = New System.Drawing.Point(276, 38)
        Me.btnMailerSelect.Name = "btnMailerSelect"
        Me.btnMailerSelect.Size = New System.Drawing.Size(59, 23)
        Me.btnMailerSelect.TabIndex = 4
        Me.btnMailerSelect.TabStop = False
        Me.btnMailerSelect.Text = "参照"
        Me.btnMailerSelect.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(8, 43)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(70, 12)
        Me.Label33.TabIndex = 3
        Me.Label33.Text = "メーラーのパス"
        '
        'txtMailerPath
        '
        Me.txtMailerPath.Location = New System.Drawing.Point(81, 40)
        Me.txtMailerPath.Name = "txtMailerPath"
        Me.txtMailerPath.Size = New System.Drawing.Size(194, 19)
        Me.txtMailerPath.TabIndex = 2
        Me.txtMailerPath.TabStop = False
        '
        'rdbMailer
        '
        Me.rdbMailer.AutoSize = True
        Me.rdbMailer.Location = New System.Drawing.Point(58, 18)
        Me.rdbMailer.Name = "rdbMailer"
        Me.rdbMailer.Size = New System.Drawing.Size(126, 16)
        Me.rdbMailer.TabIndex = 1
        Me.rdbMailer.Text = "規定のメーラーを起動"
        Me.rdbMailer.UseVisualStyleBackColor = True
        '
        'rdbViewer
        '
        Me.rdbViewer.AutoSize = True
        Me.rdbViewer.Location = New System.Drawing.Point(10, 18)
        Me.rdbViewer.Name = "rdbViewer"
        Me.rdbViewer.Size = New System.Drawing.Size(42, 16)
        Me.rdbViewer.TabIndex = 0
        Me.rdbViewer.Text = "なし"
        Me.rdbViewer.UseVisualStyleBackColor = True
        '
        'btnSavedMailDelete
        '
        Me.btnSavedMailDelete.Location = New System.Drawing.Point(264, 48)
        Me.btnSavedMailDelete.Name = "btnSavedMailDelete"
        Me.btnSavedMailDelete.Size = New System.Drawing.Size(97, 23)
        Me.btnSavedMailDelete.TabIndex = 13
        Me.btnSavedMailDelete.TabStop = False
        Me.btnSavedMailDelete.Text = "保存メール削除"
        Me.btnSavedMailDelete.UseVisualStyleBackColor = True
        '
        'chkPreView
        '
        Me.chkPreView.AutoSize = True
        Me.chkPreView.Location = New System.Drawing.Point(558, 287)
        Me.chkPreView.Name = "chkPreView"
        Me.chkPreView.Size = New System.Drawing.Size(163, 16)
        Me.chkPreView.TabIndex = 18
        Me.chkPreView.TabStop = False
        Me.chkPreView.Text = "プレビューウィンドウを表示する"
        Me.chkPreView.UseVisualStyleBackColor = True
        Me.chkPreView.Visible = False
        '
        'pnlFilter
        '
        Me.pnlFilter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlFilter.Controls.Add(Me.GroupBox25)
        Me.pnlFilter.Controls.Add(Me.GroupBox2)
        Me.pnlFilter.Location = New System.Drawing.Point(558, 39)
        Me.pnlFilter.Name = "pnlFilter"
        Me.pnlFilter.Size = New System.Drawing.Size(389, 235)
        Me.pnlFilter.TabIndex = 19
        Me.pnlFilter.Visible = False
        '
        'GroupBox25
        '
        Me.GroupBox25.BackColor = System.Drawing.Color.White
        Me.GroupBox25.Controls.Add(Me.Label12)
        Me.GroupBox25.Controls.Add(Me.chkFilterOn2)
        Me.GroupBox25.Controls.Add(Me.Label8)
        Me.GroupBox25.Controls.Add(Me.rdbFilterOff)
        Me.GroupBox25.Controls.Add(Me.rdbFilterOn2)
        Me.GroupBox25.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.GroupBox25.Location = New System.Drawing.Point(7, 7)
        Me.GroupBox25.Name = "GroupBox25"
        Me.GroupBox25.Size = New System.Drawing.Size(367, 62)
        Me.GroupBox25.TabIndex = 29
        Me.GroupBox25.TabStop = False
        Me.GroupBox25.Text = "迷惑メールフィルタ"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(197, 34)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(161, 11)
        Me.Label12.TabIndex = 33
        Me.Label12.Text = "※迷惑メールを自動的に削除します"
        '
        'chkFilterOn2
        '
        Me.chkFilterOn2.AutoSize = True
        Me.chkFilterOn2.ForeColor = System.Drawing.Color.Red
        Me.chkFilterOn2.Location = New System.Drawing.Point(184, 15)
        Me.chkFilterOn2.Name = "chkFilterOn2"
        Me.chkFilterOn2.Size = New System.Drawing.Size(146, 16)
        Me.chkFilterOn2.TabIndex = 32
        Me.chkFilterOn2.TabStop = False
        Me.chkFilterOn2.Text = "メールサーバーから削除※"
        Me.chkFilterOn2.UseVisualStyleBackColor = True
        '
        'rdoAccount5
        '
        Me.rdoAccount5.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdoAccount5.AutoSize = True
        Me.rdoAccount5.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.rdoAccount5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdoAccount5.Location = New System.Drawing.Point(414, 13)
        Me.rdoAccount5.Name = "rdoAccount5"
        Me.rdoAccount5.Size = New System.Drawing.Size(67, 24)
        Me.rdoAccount5.TabIndex = 34
        Me.rdoAccount5.Text = "アカウント5"
        Me.rdoAccount5.UseVisualStyleBackColor = True
        '
        'rdoAccount4
        '
        Me.rdoAccount4.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdoAccount4.AutoSize = True
        Me.rdoAccount4.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.rdoAccount4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdoAccount4.Location = New System.Drawing.Point(345, 13)
        Me.rdoAccount4.Name = "rdoAccount4"
        Me.rdoAccount4.Size = New System.Drawing.Size(67, 24)
        Me.rdoAccount4.TabIndex = 33
        Me.rdoAccount4.Text = "アカウント4"
        Me.rdoAccount4.UseVisualStyleBackColor = True
        '
        'rdoAccount3
        '
        Me.rdoAccount3.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdoAccount3.AutoSize = True
        Me.rdoAccount3.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.rdoAccount3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdoAccount3.Location = New System.Drawing.Point(277, 13)
        Me.rdoAccount3.Name = "rdoAccount3"
        Me.rdoAccount3.Size = New System.Drawing.Size(67, 24)
        Me.rdoAccount3.TabIndex = 32
        Me.rdoAccount3.Text = "アカウント3"
        Me.rdoAccount3.UseVisualStyleBackColor = True
        '
        'rdoAccount2
        '
        Me.rdoAccount2.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdoAccount2.AutoSize = True
        Me.rdoAccount2.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.rdoAccount2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdoAccount2.Location = New System.Drawing.Point(209, 13)
        Me.rdoAccount2.Name = "rdoAccount2"
        Me.rdoAccount2.Size = New System.Drawing.Size(67, 24)
        Me.rdoAccount2.TabIndex = 31
        Me.rdoAccount2.Text = "アカウント2"
        Me.rdoAccount2.UseVisualStyleBackColor = True
        '
        'rdoAccount1
        '
        Me.rdoAccount1.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdoAccount1.AutoSize = True
        Me.rdoAccount1.Checked = True
        Me.rdoAccount1.FlatAppearance.CheckedBackColor = System.Drawing.Color.LightCyan
        Me.rdoAccount1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdoAccount1.Location = New System.Drawing.Point(141, 13)
        Me.rdoAccount1.Name = "rdoAccount1"
        Me.rdoAccount1.Size = New System.Drawing.Size(67, 24)
        Me.rdoAccount1.TabIndex = 30
        Me.rdoAccount1.TabStop = True
        Me.rdoAccount1.Text = "アカウント1"
        Me.rdoAccount1.UseVisualStyleBackColor = True
        '
        'txtAccount
        '
        Me.txtAccount.Location = New System.Drawing.Point(12, 285)
        Me.txtAccount.Name = "txtAccount"
        Me.txtAccount.Size = New System.Drawing.Size(46, 19)
        Me.txtAccount.TabIndex = 31
        Me.txtAccount.Visible = False
        '
        'pnlList
        '
        Me.pnlList.Controls.Add(Me.Button4)
        Me.pnlList.Controls.Add(Me.GroupBox3)
        Me.pnlList.Location = New System.Drawing.Point(851, 332)
        Me.pnlList.Name = "pnlList"
        Me.pnlList.Size = New System.Drawing.Size(420, 302)
        Me.pnlList.TabIndex = 20
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(297, 260)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(79, 25)
        Me.Button4.TabIndex = 21
        Me.Button4.TabStop = False
        Me.Button4.Text = "閉じる"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'pnlAccount
        '
        Me.pnlAccount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAccount.Controls.Add(Me.Label29)
        Me.pnlAccount.Controls.Add(Me.Label4)
        Me.pnlAccount.Controls.Add(Me.chkCheckStop)
        Me.pnlAccount.Controls.Add(Me.GroupBox5)
        Me.pnlAccount.Controls.Add(Me.Label3)
        Me.pnlAccount.Controls.Add(Me.txtUser)
        Me.pnlAccount.Controls.Add(Me.GroupBox4)
        Me.pnlAccount.Controls.Add(Me.chkSSL)
        Me.pnlAccount.Controls.Add(Me.txtAccountName)
        Me.pnlAccount.Controls.Add(Me.numInterval)
        Me.pnlAccount.Controls.Add(Me.Label2)
        Me.pnlAccount.Controls.Add(Me.txtServer)
        Me.pnlAccount.Controls.Add(Me.Label1)
        Me.pnlAccount.Controls.Add(Me.txtPassword)
        Me.pnlAccount.Controls.Add(Me.btnConnectionTest)
        Me.pnlAccount.Controls.Add(Me.Label10)
        Me.pnlAccount.Location = New System.Drawing.Point(141, 39)
        Me.pnlAccount.Name = "pnlAccount"
        Me.pnlAccount.Size = New System.Drawing.Size(391, 235)
        Me.pnlAccount.TabIndex = 1
        Me.pnlAccount.TabStop = True
        '
        'OpenFileDialog2
        '
        Me.OpenFileDialog2.Filter = "実行ファイル|*.exe"
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(305, 260)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(79, 25)
        Me.Button11.TabIndex = 24
        Me.Button11.Text = "閉じる"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoGenerateColumns = False
        Me.DataGridView1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView1.ColumnHeadersVisible = False
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.フィルタDataGridViewTextBoxColumn, Me.国コードDataGridViewTextBoxColumn, Me.国名DataGridViewTextBoxColumn})
        Me.DataGridView1.DataSource = Me.TCountryBindingSource
        Me.DataGridView1.Location = New System.Drawing.Point(17, 37)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(293, 150)
        Me.DataGridView1.TabIndex = 25
        Me.DataGridView1.TabStop = False
        '
        'フィルタDataGridViewTextBoxColumn
        '
        Me.フィルタDataGridViewTextBoxColumn.DataPropertyName = "フィルタ"
        Me.フィルタDataGridViewTextBoxColumn.HeaderText = "フィルタ"
        Me.フィルタDataGridViewTextBoxColumn.Name = "フィルタDataGridViewTextBoxColumn"
        Me.フィルタDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.フィルタDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.フィルタDataGridViewTextBoxColumn.Width = 30
        '
        '国コードDataGridViewTextBoxColumn
        '
        Me.国コードDataGridViewTextBoxColumn.DataPropertyName = "国コード"
        Me.国コードDataGridViewTextBoxColumn.HeaderText = "国コード"
        Me.国コードDataGridViewTextBoxColumn.Name = "国コードDataGridViewTextBoxColumn"
        Me.国コードDataGridViewTextBoxColumn.ReadOnly = True
        Me.国コードDataGridViewTextBoxColumn.Width = 30
        '
        '国名DataGridViewTextBoxColumn
        '
        Me.国名DataGridViewTextBoxColumn.DataPropertyName = "国名"
        Me.国名DataGridViewTextBoxColumn.HeaderText = "国名"
        Me.国名DataGridViewTextBoxColumn.Name = "国名DataGridViewTextBoxColumn"
        Me.国名DataGridViewTextBoxColumn.ReadOnly = True
        Me.国名DataGridViewTextBoxColumn.Width = 200
        '
        'TCountryBindingSource
        '
        Me.TCountryBindingSource.DataMember = "T_Country"
        Me.TCountryBindingSource.DataSource = Me.ClearMCDataSet
        '
        'ClearMCDataSet
        '
        Me.ClearMCDataSet.DataSetName = "ClearMCDataSet"
        Me.ClearMCDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'chkFilterIP2
        '
        Me.chkFilterIP2.AutoSize = True
        Me.chkFilterIP2.Location = New System.Drawing.Point(17, 222)
        Me.chkFilterIP2.Name = "chkFilterIP2"
        Me.chkFilterIP2.Size = New System.Drawing.Size(118, 16)
        Me.chkFilterIP2.TabIndex = 26
        Me.chkFilterIP2.TabStop = False
        Me.chkFilterIP2.Text = "中継した国も含める"
        Me.chkFilterIP2.UseVisualStyleBackColor = True
        '
        'pnlList2
        '
        Me.pnlList2.Controls.Add(Me.GroupBox21)
        Me.pnlList2.Controls.Add(Me.Button11)
        Me.pnlList2.Location = New System.Drawing.Point(953, 16)
        Me.pnlList2.Name = "pnlList2"
        Me.pnlList2.Size = New System.Drawing.Size(420, 302)
        Me.pnlList2.TabIndex = 27
        Me.pnlList2.Visible = False
        '
        'GroupBox21
        '
        Me.GroupBox21.Controls.Add(Me.Button10)
        Me.GroupBox21.Controls.Add(Me.Button12)
        Me.GroupBox21.Controls.Add(Me.Label34)
        Me.GroupBox21.Controls.Add(Me.chkFilterIP2)
        Me.GroupBox21.Controls.Add(Me.DataGridView1)
        Me.GroupBox21.Location = New System.Drawing.Point(21, 3)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(363, 251)
        Me.GroupBox21.TabIndex = 18
        Me.GroupBox21.TabStop = False
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(17, 193)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(113, 23)
        Me.Button10.TabIndex = 29
        Me.Button10.TabStop = False
        Me.Button10.Text = "日本以外チェック"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(136, 193)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(67, 23)
        Me.Button12.TabIndex = 28
        Me.Button12.TabStop = False
        Me.Button12.Text = "全て解除"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(15, 17)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(241, 12)
        Me.Label34.TabIndex = 27
        Me.Label34.Text = "チェックした国（IPアドレス）からのメールを拒否します"
        '
        'pnlList3
        '
        Me.pnlList3.Controls.Add(Me.GroupBox22)
        Me.pnlList3.Controls.Add(Me.Button16)
        Me.pnlList3.Location = New System.Drawing.Point(957, 329)
        Me.pnlList3.Name = "pnlList3"
        Me.pnlList3.Size = New System.Drawing.Size(420, 302)
        Me.pnlList3.TabIndex = 28
        Me.pnlList3.Visible = False
        '
        'GroupBox22
        '
        Me.GroupBox22.Controls.Add(Me.Button14)
        Me.GroupBox22.Controls.Add(Me.Button15)
        Me.GroupBox22.Controls.Add(Me.trvEncode)
        Me.GroupBox22.Controls.Add(Me.Label35)
        Me.GroupBox22.Location = New System.Drawing.Point(21, 3)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.Size = New System.Drawing.Size(363, 251)
        Me.GroupBox22.TabIndex = 18
        Me.GroupBox22.TabStop = False
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(13, 222)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(113, 23)
        Me.Button14.TabIndex = 31
        Me.Button14.TabStop = False
        Me.Button14.Text = "日本以外チェック"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(132, 222)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(67, 23)
        Me.Button15.TabIndex = 30
        Me.Button15.TabStop = False
        Me.Button15.Text = "全て解除"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'trvEncode
        '
        Me.trvEncode.BackColor = System.Drawing.SystemColors.Window
        Me.trvEncode.CheckBoxes = True
        Me.trvEncode.Location = New System.Drawing.Point(13, 32)
        Me.trvEncode.Name = "trvEncode"
        Me.trvEncode.Size = New System.Drawing.Size(263, 184)
        Me.trvEncode.TabIndex = 28
        Me.trvEncode.TabStop = False
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(15, 17)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(240, 12)
        Me.Label35.TabIndex = 27
        Me.Label35.Text = "チェックしたエンコードで書かれたメールを拒否します"
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(305, 260)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(79, 25)
        Me.Button16.TabIndex = 24
        Me.Button16.Text = "閉じる"
        Me.Button16.UseVisualStyleBackColor = True
        '
        'OpenFileDialog3
        '
        Me.OpenFileDialog3.FileName = "OpenFileDialog3"
        Me.OpenFileDialog3.Filter = "テキストファイル|*.txt"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "テキストファイル|*.txt"
        '
        'pnlList4
        '
        Me.pnlList4.Controls.Add(Me.GroupBox26)
        Me.pnlList4.Controls.Add(Me.Button21)
        Me.pnlList4.Location = New System.Drawing.Point(957, 644)
        Me.pnlList4.Name = "pnlList4"
        Me.pnlList4.Size = New System.Drawing.Size(420, 302)
        Me.pnlList4.TabIndex = 29
        Me.pnlList4.Visible = False
        '
        'GroupBox26
        '
        Me.GroupBox26.Controls.Add(Me.lstIpList)
        Me.GroupBox26.Controls.Add(Me.Label39)
        Me.GroupBox26.Controls.Add(Me.Label38)
        Me.GroupBox26.Controls.Add(Me.Label37)
        Me.GroupBox26.Controls.Add(Me.Label36)
        Me.GroupBox26.Controls.Add(Me.Label9)
        Me.GroupBox26.Controls.Add(Me.btnIP削除)
        Me.GroupBox26.Controls.Add(Me.btnIPAddNew)
        Me.GroupBox26.Controls.Add(Me.txtIPen4)
        Me.GroupBox26.Controls.Add(Me.txtIPen3)
        Me.GroupBox26.Controls.Add(Me.txtIPen2)
        Me.GroupBox26.Controls.Add(Me.txtIPen1)
        Me.GroupBox26.Controls.Add(Me.txtIPst4)
        Me.GroupBox26.Controls.Add(Me.txtIPst3)
        Me.GroupBox26.Controls.Add(Me.txtIPst2)
        Me.GroupBox26.Controls.Add(Me.txtIPst1)
        Me.GroupBox26.Location = New System.Drawing.Point(21, 3)
        Me.GroupBox26.Name = "GroupBox26"
        Me.GroupBox26.Size = New System.Drawing.Size(363, 251)
        Me.GroupBox26.TabIndex = 18
        Me.GroupBox26.TabStop = False
        '
        'lstIpList
        '
        Me.lstIpList.FormattingEnabled = True
        Me.lstIpList.ItemHeight = 12
        Me.lstIpList.Location = New System.Drawing.Point(13, 100)
        Me.lstIpList.Name = "lstIpList"
        Me.lstIpList.Size = New System.Drawing.Size(225, 136)
        Me.lstIpList.TabIndex = 41
        Me.lstIpList.TabStop = False
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label39.Location = New System.Drawing.Point(176, 35)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(69, 11)
        Me.Label39.TabIndex = 40
        Me.Label39.Text = "終了IPアドレス"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label38.Location = New System.Drawing.Point(18, 34)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(69, 11)
        Me.Label38.TabIndex = 39
        Me.Label38.Text = "開始IPアドレス"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label37.Location = New System.Drawing.Point(15, 72)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(338, 11)
        Me.Label37.TabIndex = 38
        Me.Label37.Text = "単一IPアドレスを追加する場合は、開始IPと終了IPを同じ値を入力して下さい"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(15, 15)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(244, 12)
        Me.Label36.TabIndex = 37
        Me.Label36.Text = "指定した範囲のIPアドレスからのメールを拒否します"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(154, 51)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(17, 12)
        Me.Label9.TabIndex = 36
        Me.Label9.Text = "～"
        '
        'btnIP削除
        '
        Me.btnIP削除.Location = New System.Drawing.Point(244, 100)
        Me.btnIP削除.Name = "btnIP削除"
        Me.btnIP削除.Size = New System.Drawing.Size(42, 23)
        Me.btnIP削除.TabIndex = 35
        Me.btnIP削除.Text = "削除"
        Me.btnIP削除.UseVisualStyleBackColor = True
        '
        'btnIPAddNew
        '
        Me.btnIPAddNew.Location = New System.Drawing.Point(309, 46)
        Me.btnIPAddNew.Name = "btnIPAddNew"
        Me.btnIPAddNew.Size = New System.Drawing.Size(42, 23)
        Me.btnIPAddNew.TabIndex = 34
        Me.btnIPAddNew.Text = "追加"
        Me.btnIPAddNew.UseVisualStyleBackColor = True
        '
        'txtIPen4
        '
        Me.txtIPen4.Location = New System.Drawing.Point(276, 48)
        Me.txtIPen4.Name = "txtIPen4"
        Me.txtIPen4.Size = New System.Drawing.Size(30, 19)
        Me.txtIPen4.TabIndex = 33
        '
        'txtIPen3
        '
        Me.txtIPen3.Location = New System.Drawing.Point(242, 48)
        Me.txtIPen3.Name = "txtIPen3"
        Me.txtIPen3.Size = New System.Drawing.Size(30, 19)
        Me.txtIPen3.TabIndex = 32
        '
        'txtIPen2
        '
        Me.txtIPen2.Location = New System.Drawing.Point(208, 48)
        Me.txtIPen2.Name = "txtIPen2"
        Me.txtIPen2.Size = New System.Drawing.Size(30, 19)
        Me.txtIPen2.TabIndex = 31
        '
        'txtIPen1
        '
        Me.txtIPen1.Location = New System.Drawing.Point(174, 48)
        Me.txtIPen1.Name = "txtIPen1"
        Me.txtIPen1.Size = New System.Drawing.Size(30, 19)
        Me.txtIPen1.TabIndex = 30
        '
        'txtIPst4
        '
        Me.txtIPst4.Location = New System.Drawing.Point(120, 48)
        Me.txtIPst4.Name = "txtIPst4"
        Me.txtIPst4.Size = New System.Drawing.Size(30, 19)
        Me.txtIPst4.TabIndex = 29
        '
        'txtIPst3
        '
        Me.txtIPst3.Location = New System.Drawing.Point(86, 48)
        Me.txtIPst3.Name = "txtIPst3"
        Me.txtIPst3.Size = New System.Drawing.Size(30, 19)
        Me.txtIPst3.TabIndex = 28
        '
        'txtIPst2
        '
        Me.txtIPst2.Location = New System.Drawing.Point(51, 48)
        Me.txtIPst2.Name = "txtIPst2"
        Me.txtIPst2.Size = New System.Drawing.Size(30, 19)
        Me.txtIPst2.TabIndex = 27
        '
        'txtIPst1
        '
        Me.txtIPst1.Location = New System.Drawing.Point(17, 48)
        Me.txtIPst1.Name = "txtIPst1"
        Me.txtIPst1.Size = New System.Drawing.Size(30, 19)
        Me.txtIPst1.TabIndex = 26
        '
        'Button21
        '
        Me.Button21.Location = New System.Drawing.Point(305, 260)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(79, 25)
        Me.Button21.TabIndex = 24
        Me.Button21.TabStop = False
        Me.Button21.Text = "閉じる"
        Me.Button21.UseVisualStyleBackColor = True
        '
        'TEncodeBindingSource
        '
        Me.TEncodeBindingSource.DataMember = "T_Encode"
        Me.TEncodeBindingSource.DataSource = Me.ClearMCDataSet
        '
        'TSafeMailAddressBindingSource
        '
        Me.TSafeMailAddressBindingSource.DataMember = "T_SafeMailAddress"
        Me.TSafeMailAddressBindingSource.DataSource = Me.ClearMCDataSet
        '
        'T_SafeMailAddressTableAdapter
        '
        Me.T_SafeMailAddressTableAdapter.ClearBeforeFill = True
        '
        'TRefusalMailAddressBindingSource
        '
        Me.TRefusalMailAddressBindingSource.DataMember = "T_RefusalMailAddress"
        Me.TRefusalMailAddressBindingSource.DataSource = Me.ClearMCDataSet
        '
        'T_RefusalMailAddressTableAdapter
        '
        Me.T_RefusalMailAddressTableAdapter.ClearBeforeFill = True
        '
        'T_WhiteWordTableAdapter
        '
        Me.T_WhiteWordTableAdapter.ClearBeforeFill = True
        '
        'TRefusalWordBindingSource
        '
        Me.TRefusalWordBindingSource.DataMember = "T_RefusalWord"
        Me.TRefusalWordBindingSource.DataSource = Me.ClearMCDataSet
        '
        'T_RefusalWordTableAdapter
        '
        Me.T_RefusalWordTableAdapter.ClearBeforeFill = True
        '
        'T_CountryTableAdapter
        '
        Me.T_CountryTableAdapter.ClearBeforeFill = True
        '
        'T_EncodeTableAdapter
        '
        Me.T_EncodeTableAdapter.ClearBeforeFill = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(210, 10)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(69, 12)
        Me.Label13.TabIndex = 38
        Me.Label13.Text = "誤検出ワード"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(9, 10)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(57, 12)
        Me.Label14.TabIndex = 39
        Me.Label14.Text = "検出ワード"
        '
        'btnWordAdd1
        '
        Me.btnWordAdd1.Location = New System.Drawing.Point(291, 230)
        Me.btnWordAdd1.Name = "btnWordAdd1"
        Me.btnWordAdd1.Size = New System.Drawing.Size(52, 26)
        Me.btnWordAdd1.TabIndex = 40
        Me.btnWordAdd1.TabStop = False
        Me.btnWordAdd1.Text = "追加"
        Me.btnWordAdd1.UseVisualStyleBackColor = True
        '
        'btnWordAdd
        '
        Me.btnWordAdd.Location = New System.Drawing.Point(0, 230)
        Me.btnWordAdd.Name = "btnWordAdd"
        Me.btnWordAdd.Size = New System.Drawing.Size(52, 26)
        Me.btnWordAdd.TabIndex = 41
        Me.btnWordAdd.TabStop = False
        Me.btnWordAdd.Text = "追加"
        Me.btnWordAdd.UseVisualStyleBackColor = True
        '
        'btnWordDelete
        '
        Me.btnWordDelete.Location = New System.Drawing.Point(53, 230)
        Me.btnWordDelete.Name = "btnWordDelete"
        Me.btnWordDelete.Size = New System.Drawing.Size(52, 26)
        Me.btnWordDelete.TabIndex = 44
        Me.btnWordDelete.TabStop = False
        Me.btnWordDelete.Text = "削除"
        Me.btnWordDelete.UseVisualStyleBackColor = True
        '
        'btnWordDel2
        '
        Me.btnWordDel2.Location = New System.Drawing.Point(343, 230)
        Me.btnWordDel2.Name = "btnWordDel2"
        Me.btnWordDel2.Size = New System.Drawing.Size(52, 26)
        Me.btnWordDel2.TabIndex = 45
        Me.btnWordDel2.TabStop = False
        Me.btnWordDel2.Text = "削除"
        Me.btnWordDel2.UseVisualStyleBackColor = True
        '
        'Button28
        '
        Me.Button28.Location = New System.Drawing.Point(319, 262)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(75, 26)
        Me.Button28.TabIndex = 46
        Me.Button28.Text = "閉じる"
        Me.Button28.UseVisualStyleBackColor = True
        '
        'pnlFilterWord
        '
        Me.pnlFilterWord.Controls.Add(Me.btnReset)
        Me.pnlFilterWord.Controls.Add(Me.lsvFilterWord2)
        Me.pnlFilterWord.Controls.Add(Me.Button28)
        Me.pnlFilterWord.Controls.Add(Me.btnWordAdd1)
        Me.pnlFilterWord.Controls.Add(Me.lsvFilterWord)
        Me.pnlFilterWord.Controls.Add(Me.btnWordAdd)
        Me.pnlFilterWord.Controls.Add(Me.btnWordDel2)
        Me.pnlFilterWord.Controls.Add(Me.Label14)
        Me.pnlFilterWord.Controls.Add(Me.Label13)
        Me.pnlFilterWord.Controls.Add(Me.btnWordDelete)
        Me.pnlFilterWord.Location = New System.Drawing.Point(435, 332)
        Me.pnlFilterWord.Name = "pnlFilterWord"
        Me.pnlFilterWord.Size = New System.Drawing.Size(404, 302)
        Me.pnlFilterWord.TabIndex = 47
        Me.pnlFilterWord.Visible = False
        '
        'btnReset
        '
        Me.btnReset.Location = New System.Drawing.Point(0, 264)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(75, 23)
        Me.btnReset.TabIndex = 51
        Me.btnReset.Text = "リセット"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'lsvFilterWord2
        '
        Me.lsvFilterWord2.BackColor = System.Drawing.Color.LightCyan
        Me.lsvFilterWord2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lsvFilterWord2.FullRowSelect = True
        Me.lsvFilterWord2.GridLines = True
        Me.lsvFilterWord2.Location = New System.Drawing.Point(195, 25)
        Me.lsvFilterWord2.Name = "lsvFilterWord2"
        Me.lsvFilterWord2.Size = New System.Drawing.Size(200, 205)
        Me.lsvFilterWord2.TabIndex = 50
        Me.lsvFilterWord2.UseCompatibleStateImageBehavior = False
        Me.lsvFilterWord2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "単語"
        Me.ColumnHeader3.Width = 130
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = ""
        Me.ColumnHeader4.Width = 40
        '
        'lsvFilterWord
        '
        Me.lsvFilterWord.BackColor = System.Drawing.Color.LavenderBlush
        Me.lsvFilterWord.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lsvFilterWord.FullRowSelect = True
        Me.lsvFilterWord.GridLines = True
        Me.lsvFilterWord.Location = New System.Drawing.Point(0, 25)
        Me.lsvFilterWord.Name = "lsvFilterWord"
        Me.lsvFilterWord.Size = New System.Drawing.Size(200, 205)
        Me.lsvFilterWord.TabIndex = 49
        Me.lsvFilterWord.UseCompatibleStateImageBehavior = False
        Me.lsvFilterWord.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "単語"
        Me.ColumnHeader1.Width = 130
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = ""
        Me.ColumnHeader2.Width = 40
        '
        'pnlSound
        '
        Me.pnlSound.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSound.Controls.Add(Me.chkNoSound)
        Me.pnlSound.Controls.Add(Me.GroupBox8)
        Me.pnlSound.Controls.Add(Me.GroupBox6)
        Me.pnlSound.Location = New System.Drawing.Point(435, 650)
        Me.pnlSound.Name = "pnlSound"
        Me.pnlSound.Size = New System.Drawing.Size(394, 235)
        Me.pnlSound.TabIndex = 48
        Me.pnlSound.Visible = False
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label15)
        Me.GroupBox8.Controls.Add(Me.lstSafeAddress)
        Me.GroupBox8.Controls.Add(Me.btnSoundDell)
        Me.GroupBox8.Controls.Add(Me.btnSoundAdd)
        Me.GroupBox8.Controls.Add(Me.btnSoundSelect2)
        Me.GroupBox8.Controls.Add(Me.lstSpecialMail)
        Me.GroupBox8.Controls.Add(Me.btnSoundPlay2)
        Me.GroupBox8.Controls.Add(Me.btnSoundStop2)
        Me.GroupBox8.Controls.Add(Me.txtSpecialSoundFile)
        Me.GroupBox8.Location = New System.Drawing.Point(8, 117)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(367, 101)
        Me.GroupBox8.TabIndex = 12
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "特別着信時サウンド(アカウント共通)"
        Me.GroupBox8.Visible = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(227, 15)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(57, 12)
        Me.Label15.TabIndex = 15
        Me.Label15.Text = "セーフリスト"
        '
        'lstSafeAddress
        '
        Me.lstSafeAddress.FormattingEnabled = True
        Me.lstSafeAddress.ItemHeight = 12
        Me.lstSafeAddress.Location = New System.Drawing.Point(224, 33)
        Me.lstSafeAddress.Name = "lstSafeAddress"
        Me.lstSafeAddress.Size = New System.Drawing.Size(137, 28)
        Me.lstSafeAddress.TabIndex = 14
        Me.lstSafeAddress.TabStop = False
        '
        'btnSoundDell
        '
        Me.btnSoundDell.Location = New System.Drawing.Point(152, 45)
        Me.btnSoundDell.Name = "btnSoundDell"
        Me.btnSoundDell.Size = New System.Drawing.Size(62, 21)
        Me.btnSoundDell.TabIndex = 13
        Me.btnSoundDell.TabStop = False
        Me.btnSoundDell.Text = "削除"
        Me.btnSoundDell.UseVisualStyleBackColor = True
        '
        'btnSoundAdd
        '
        Me.btnSoundAdd.Location = New System.Drawing.Point(152, 18)
        Me.btnSoundAdd.Name = "btnSoundAdd"
        Me.btnSoundAdd.Size = New System.Drawing.Size(62, 21)
        Me.btnSoundAdd.TabIndex = 12
        Me.btnSoundAdd.TabStop = False
        Me.btnSoundAdd.Text = "←登録"
        Me.btnSoundAdd.UseVisualStyleBackColor = True
        '
        'btnSoundSelect2
        '
        Me.btnSoundSelect2.Location = New System.Drawing.Point(292, 66)
        Me.btnSoundSelect2.Name = "btnSoundSelect2"
        Me.btnSoundSelect2.Size = New System.Drawing.Size(65, 25)
        Me.btnSoundSelect2.TabIndex = 6
        Me.btnSoundSelect2.TabStop = False
        Me.btnSoundSelect2.Text = "参照"
        Me.btnSoundSelect2.UseVisualStyleBackColor = True
        '
        'lstSpecialMail
        '
        Me.lstSpecialMail.FormattingEnabled = True
        Me.lstSpecialMail.ItemHeight = 12
        Me.lstSpecialMail.Location = New System.Drawing.Point(12, 18)
        Me.lstSpecialMail.Name = "lstSpecialMail"
        Me.lstSpecialMail.Size = New System.Drawing.Size(134, 40)
        Me.lstSpecialMail.TabIndex = 11
        Me.lstSpecialMail.TabStop = False
        '
        'btnSoundPlay2
        '
        Me.btnSoundPlay2.Image = CType(resources.GetObject("btnSoundPlay2.Image"), System.Drawing.Image)
        Me.btnSoundPlay2.Location = New System.Drawing.Point(263, 67)
        Me.btnSoundPlay2.Name = "btnSoundPlay2"
        Me.btnSoundPlay2.Size = New System.Drawing.Size(25, 25)
        Me.btnSoundPlay2.TabIndex = 3
        Me.btnSoundPlay2.TabStop = False
        Me.btnSoundPlay2.UseVisualStyleBackColor = True
        '
        'btnSoundStop2
        '
        Me.btnSoundStop2.Location = New System.Drawing.Point(234, 66)
        Me.btnSoundStop2.Name = "btnSoundStop2"
        Me.btnSoundStop2.Size = New System.Drawing.Size(25, 25)
        Me.btnSoundStop2.TabIndex = 4
        Me.btnSoundStop2.TabStop = False
        Me.btnSoundStop2.Text = "■"
        Me.btnSoundStop2.UseVisualStyleBackColor = True
        '
        'txtSpecialSoundFile
        '
        Me.txtSpecialSoundFile.Location = New System.Drawing.Point(12, 72)
        Me.txtSpecialSoundFile.Name = "txtSpecialSoundFile"
        Me.txtSpecialSoundFile.Size = New System.Drawing.Size(215, 19)
        Me.txtSpecialSoundFile.TabIndex = 5
        Me.txtSpecialSoundFile.TabStop = False
        '
        'OpenFileDialog4
        '
        Me.OpenFileDialog4.Filter = "画像ファイル(*.bmp;*.jpg;*.png)|*.bmp;*.jpg;*.png"
        '
        'ColorDialog1
        '
        Me.ColorDialog1.AnyColor = True
        Me.ColorDialog1.Color = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ColorDialog1.FullOpen = True
        '
        'TWhiteWordBindingSource
        '
        Me.TWhiteWordBindingSource.DataMember = "T_WhiteWord"
        Me.TWhiteWordBindingSource.DataSource = Me.ClearMCDataSet
        '
        'ColorDialog2
        '
        Me.ColorDialog2.AllowFullOpen = False
        Me.ColorDialog2.SolidColorOnly = True
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'pnllanguage
        '
        Me.pnllanguage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnllanguage.Controls.Add(Me.Label32)
        Me.pnllanguage.Controls.Add(Me.btnChangeLanguage)
        Me.pnllanguage.Controls.Add(Me.cboLanguage)
        Me.pnllanguage.Controls.Add(Me.Label31)
        Me.pnllanguage.Location = New System.Drawing.Point(847, 647)
        Me.pnllanguage.Name = "pnllanguage"
        Me.pnllanguage.Size = New System.Drawing.Size(389, 254)
        Me.pnllanguage.TabIndex = 49
        Me.pnllanguage.Visible = False
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(31, 14)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(234, 12)
        Me.Label32.TabIndex = 3
        Me.Label32.Text = "Clear MailCheckerの表示言語を切り替えます。"
        '
        'btnChangeLanguage
        '
        Me.btnChangeLanguage.Location = New System.Drawing.Point(238, 38)
        Me.btnChangeLanguage.Name = "btnChangeLanguage"
        Me.btnChangeLanguage.Size = New System.Drawing.Size(51, 24)
        Me.btnChangeLanguage.TabIndex = 2
        Me.btnChangeLanguage.Text = "切替"
        Me.btnChangeLanguage.UseVisualStyleBackColor = True
        '
        'cboLanguage
        '
        Me.cboLanguage.FormattingEnabled = True
        Me.cboLanguage.Items.AddRange(New Object() {"Japanease(日本語)", "English(英語)"})
        Me.cboLanguage.Location = New System.Drawing.Point(92, 41)
        Me.cboLanguage.Name = "cboLanguage"
        Me.cboLanguage.Size = New System.Drawing.Size(140, 20)
        Me.cboLanguage.TabIndex = 1
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(41, 45)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(29, 12)
        Me.Label31.TabIndex = 0
        Me.Label31.Text = "言語"
        '
        'remotingReceiveTimer
        '
        Me.remotingReceiveTimer.Enabled = True
        Me.remotingReceiveTimer.Interval = 250
        '
        'Form2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(543, 314)
        Me.Controls.Add(Me.pnllanguage)
        Me.Controls.Add(Me.pnlSound)
        Me.Controls.Add(Me.pnlFilterWord)
        Me.Controls.Add(Me.txtAccount)
        Me.Controls.Add(Me.pnlList)
        Me.Controls.Add(Me.pnlList4)
        Me.Controls.Add(Me.pnlList3)
        Me.Controls.Add(Me.chkPreView)
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.pnlList2)
        Me.Controls.Add(Me.pnlAccount)
        Me.Controls.Add(Me.pnlFilter)
        Me.Controls.Add(Me.pnlKankyo)
        Me.Controls.Add(Me.pnlCheck)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.rdoAccount5)
        Me.Controls.Add(Me.rdoAccount4)
        Me.Controls.Add(Me.rdoAccount3)
        Me.Controls.Add(Me.rdoAccount2)
        Me.Controls.Add(Me.rdoAccount1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "設定"
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.numInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.numCheckDelay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numKeeping, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox24.ResumeLayout(False)
        Me.GroupBox23.ResumeLayout(False)
        Me.GroupBox23.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.pnlCheck.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.numPopUpwait, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pcbPopup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlKankyo.ResumeLayout(False)
        Me.pnlKankyo.PerformLayout()
        Me.GroupBox20.ResumeLayout(False)
        Me.GroupBox20.PerformLayout()
        Me.pnlFilter.ResumeLayout(False)
        Me.GroupBox25.ResumeLayout(False)
        Me.GroupBox25.PerformLayout()
        Me.pnlList.ResumeLayout(False)
        Me.pnlAccount.ResumeLayout(False)
        Me.pnlAccount.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TCountryBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClearMCDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlList2.ResumeLayout(False)
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox21.PerformLayout()
        Me.pnlList3.ResumeLayout(False)
        Me.GroupBox22.ResumeLayout(False)
        Me.GroupBox22.PerformLayout()
        Me.pnlList4.ResumeLayout(False)
        Me.GroupBox26.ResumeLayout(False)
        Me.GroupBox26.PerformLayout()
        CType(Me.TEncodeBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TSafeMailAddressBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TRefusalMailAddressBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TRefusalWordBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFilterWord.ResumeLayout(False)
        Me.pnlFilterWord.PerformLayout()
        Me.pnlSound.ResumeLayout(False)
        Me.pnlSound.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        CType(Me.TWhiteWordBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnllanguage.ResumeLayout(False)
        Me.pnllanguage.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
