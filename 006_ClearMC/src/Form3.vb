' Declares the Windows Forms controls and private fields of Form3 that the designer and the form's
' code share: menu items, two timers, a background worker, a context menu, a filter combo box and
' grid columns. The fields hold string, integer and array state together with an OLE DB connection
' and command. Because every control is declared WithEvents, handlers written with Handles clauses
' bind to whatever instance the field holds.
Imports TKMP
Imports System.Data.OleDb
Imports CLMCom
Imports System.Runtime.Remoting

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Assigning a new object to any WithEvents field detaches Handles-bound handlers from the old
    ''' control and attaches them to the new one.
    ''' </summary>
    Friend WithEvents ヘルプマニュアルを開くToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Windows Forms timers raise Tick on the UI thread, so their handlers can touch controls
    ''' directly.
    ''' </summary>
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents 既読チェックToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents サーバーから削除ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 削除ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 全て既読にするToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 発信元IP表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DataGridViewImageColumn1 As System.Windows.Forms.DataGridViewImageColumn
    ''' <summary>
    ''' DoWork runs on a thread-pool thread, so controls must be reached through ReportProgress or
    ''' RunWorkerCompleted, which run on the UI thread.
    ''' </summary>
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents コピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ホワイトワードに登録ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 禁止ワードに登録ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ToolStrip6 As System.Windows.Forms.ToolStrip
    Friend WithEvents cmbFilter As System.Windows.Forms.ComboBox
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Image2 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Image As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents 差出人DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 件名DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 受信日時DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 状態DataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 保存ファイル名DataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 追加日付 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents エンコード As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 既読 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 添付 As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' Class-level Dim makes these fields Private; strings and objects start as Nothing and
    ''' integers as 0.
    ''' </summary>
    Dim CurrentUID As String
    Dim CurrentIndex As Integer
    Dim CurrentReadFlg As Integer
    Dim CurrentMailPath As String
    ''' <summary>
    ''' A Visual Basic array bound is the upper index, so AccountTB holds five strings, indexes 0
    ''' through 4.
    ''' </summary>
    Dim AccountTB(4) As String
    ''' <summary>
    ''' Cn stays Nothing until assigned, and it must be opened before any command on it executes.
    ''' </summary>
    Dim Cn As OleDbConnection
    Dim SQLCm As OleDbCommand
    Dim wkIp As String
End Class
