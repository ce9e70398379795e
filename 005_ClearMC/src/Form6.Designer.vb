<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form6
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tmClose = New System.Windows.Forms.Timer(Me.components)
        Me.remotingReceiveTimer = New System.Windows.Forms.Timer(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.lstPopup = New System.Windows.Forms.ListView()
        Me.UID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.差出人 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.件名 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.アカウント = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.添付ファイル = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.BackgroundWorker3 = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorker2 = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorker4 = New System.ComponentModel.BackgroundWorker()
        Me.SuspendLayout()
        '
        'tmClose
        '
        Me.tmClose.Interval = 10000
        '
        'remotingReceiveTimer
        '
        Me.remotingReceiveTimer.Enabled = True
        Me.remotingReceiveTimer.Interval = 250
        '
        'BackgroundWorker1
        '
        '
        'lstPopup
        '
        Me.lstPopup.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.UID, Me.差出人, Me.件名, Me.アカウント, Me.添付ファイル})
        Me.lstPopup.GridLines = True
        Me.lstPopup.Location = New System.Drawing.Point(12, 12)
        Me.lstPopup.Name = "lstPopup"
        Me.lstPopup.Size = New System.Drawing.Size(487, 170)
        Me.lstPopup.TabIndex = 0
        Me.lstPopup.UseCompatibleStateImageBehavior = False
        Me.lstPopup.View = System.Windows.Forms.View.Details
        Me.lstPopup.Visible = False
        '
        'UID
        '
        Me.UID.Text = "UID"
        Me.UID.Width = 0
        '
        '差出人
        '
        Me.差出人.Text = "差出人"
        Me.差出人.Width = 201
        '
        '件名
        '
        Me.件名.Text = "件名"
        Me.件名.Width = 270
        '
        'アカウント
        '
        Me.アカウント.Text = "アカウント"
        Me.アカウント.Width = 0
        '
        '添付ファイル
        '
        Me.添付ファイル.Text = "添付ファイル"
        Me.添付ファイル.Width = 0
        '
        'BackgroundWorker3
        '
        Me.BackgroundWorker3.WorkerReportsProgress = True
        Me.BackgroundWorker3.WorkerSupportsCancellation = True
        '
        'BackgroundWorker2
        '
        '
        'BackgroundWorker4
        '
        '
        'Form6
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(506, 186)
        Me.Controls.Add(Me.lstPopup)
        Me.Name = "Form6"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "メールビューワ"
        Me.TopMost = True
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tmClose As Timer
    Private WithEvents remotingReceiveTimer As Timer
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents lstPopup As ListView
    Friend WithEvents UID As ColumnHeader
    Friend WithEvents 差出人 As ColumnHeader
    Friend WithEvents 件名 As ColumnHeader
    Friend WithEvents アカウント As ColumnHeader
    Friend WithEvents BackgroundWorker3 As System.ComponentModel.BackgroundWorker
    Friend WithEvents BackgroundWorker2 As System.ComponentModel.BackgroundWorker
    Friend WithEvents 添付ファイル As ColumnHeader
    Friend WithEvents BackgroundWorker4 As System.ComponentModel.BackgroundWorker
End Class
