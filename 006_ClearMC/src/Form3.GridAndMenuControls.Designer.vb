Partial Class Form3
    Inherits System.Windows.Forms.Form

    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ClearMCDataSet As ClearMCDataSet
    Friend WithEvents TReceivedMailListBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents T_ReceivedMailListTableAdapter As ClearMC.ClearMCDataSetTableAdapters.T_ReceivedMailListTableAdapter
    Friend WithEvents UID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 差出人DataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 件名DataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 受信日時DataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 状態 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 保存ファイル名 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents ContentTypeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ファイルToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 開くToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ソースを開くToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Eml出力ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents サーバー内メールToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 迷惑メールToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 過去受信メールToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 編集ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents サーバーから削除するToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 削除するToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 閉じるToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents trsMailOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents trsSource As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents trsSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents メールを開くToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ソースを開くToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Eml形式に出力ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 迷惑メール1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 差出人を拒否リストに登録ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents これは迷惑メールですToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 差出人をセーフリストに登録ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents これは迷惑メールではありませんToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
