Partial Class ClearMCpopup2
    Inherits System.Windows.Forms.Form

    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Private components As System.ComponentModel.IContainer
    Friend WithEvents コピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ホワイトワードに登録ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 拒否ワードに登録ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.コピーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ホワイトワードに登録ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.拒否ワードに登録ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.コピーToolStripMenuItem, Me.ホワイトワードに登録ToolStripMenuItem, Me.拒否ワードに登録ToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(197, 70)
        '
        'コピーToolStripMenuItem
        '
        Me.コピーToolStripMenuItem.Name = "コピーToolStripMenuItem"
        Me.コピーToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.コピーToolStripMenuItem.Text = "コピー"
        '
        'ホワイトワードに登録ToolStripMenuItem
        '
        Me.ホワイトワードに登録ToolStripMenuItem.Image = My.Resources.material_1251
        Me.ホワイトワードに登録ToolStripMenuItem.Name = "ホワイトワードに登録ToolStripMenuItem"
        Me.ホワイトワードに登録ToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.ホワイトワードに登録ToolStripMenuItem.Text = "ホワイトワードに登録"
        '
        '拒否ワードに登録ToolStripMenuItem
        '
        Me.拒否ワードに登録ToolStripMenuItem.Image = My.Resources.material_1169
        Me.拒否ワードに登録ToolStripMenuItem.Name = "拒否ワードに登録ToolStripMenuItem"
        Me.拒否ワードに登録ToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.拒否ワードに登録ToolStripMenuItem.Text = "拒否ワードに登録"
        '
        'ClearMCpopup2
        '
        Me.ClientSize = New System.Drawing.Size(268, 162)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "ClearMCpopup2"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
