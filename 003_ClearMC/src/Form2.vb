' Declares the designer-held fields of a Windows Forms form: two list views with column headers,
' text boxes, combo boxes, grouped radio buttons, a picture box, colour and file dialogs, three UI
' timers and a background worker, followed by a few private state fields and a P/Invoke entry to
' the Windows multimedia library. Handlers and initialization code are expected to live in other
' parts of this partial class and reach these fields by name, so renaming or retyping a field here
' must be matched there.
Imports System.Security.Cryptography
Imports System.Net.NetworkInformation
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control field is declared WithEvents so that methods elsewhere in the class can attach
    ''' to its events with Handles clauses; assigning a new object to such a field moves those
    ''' handlers to the new object automatically.
    ''' </summary>
    Friend WithEvents OpenFileDialog4 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents lsvFilterWord2 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lsvFilterWord As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    ''' <summary>
    ''' Both position boxes hold free text, so any numeric use of them must parse the Text value and
    ''' deal with empty or non-numeric entries.
    ''' </summary>
    Friend WithEvents txtSoundEndPos As System.Windows.Forms.TextBox
    Friend WithEvents txtSoundStartPos As System.Windows.Forms.TextBox
    Friend WithEvents pcbPopup As System.Windows.Forms.PictureBox
    Friend WithEvents btnPopupTest As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents chkOpacity As System.Windows.Forms.CheckBox
    Friend WithEvents cmbFontSelect As System.Windows.Forms.ComboBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents txtBodyColor As System.Windows.Forms.TextBox
    Friend WithEvents txtSubjectColor As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ColorDialog2 As System.Windows.Forms.ColorDialog
    Friend WithEvents cmbSubjectFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    ''' <summary>
    ''' Radio buttons only exclude each other when they share a parent container, so which of these
    ''' behave as one choice depends on the layout code that places them.
    ''' </summary>
    Friend WithEvents rdbBlue As System.Windows.Forms.RadioButton
    Friend WithEvents cmbOpacity As System.Windows.Forms.ComboBox
    Friend WithEvents rdbYellow As System.Windows.Forms.RadioButton
    Friend WithEvents btnColorSelect As System.Windows.Forms.Button
    Friend WithEvents rdbBlack As System.Windows.Forms.RadioButton
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents rdbGreen As System.Windows.Forms.RadioButton
    Friend WithEvents txtPopupFile As System.Windows.Forms.TextBox
    Friend WithEvents rdbRed As System.Windows.Forms.RadioButton
    Friend WithEvents rdbSelectBMP As System.Windows.Forms.RadioButton
    Friend WithEvents rdbColor As System.Windows.Forms.RadioButton
    Friend WithEvents cmbBodyFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    ''' <summary>
    ''' These are Windows Forms timers, whose Tick events are raised on the UI thread, so their
    ''' handlers may touch controls directly but will stall the form if they block.
    ''' </summary>
    Friend WithEvents SettingLoad As System.Windows.Forms.Timer
    Friend WithEvents timPopup As System.Windows.Forms.Timer
    ''' <summary>
    ''' DoWork on this worker runs on a pool thread and must not touch controls; ProgressChanged and
    ''' RunWorkerCompleted return to the creating thread when the worker is created on the UI
    ''' thread.
    ''' </summary>
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbDispCenter As System.Windows.Forms.RadioButton
    Friend WithEvents rdbRightBottom As System.Windows.Forms.RadioButton
    Friend WithEvents rdbCenterBottom As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbCenter As System.Windows.Forms.RadioButton
    Friend WithEvents rdbSlide As System.Windows.Forms.RadioButton
    Friend WithEvents rdbBlend As System.Windows.Forms.RadioButton
    Friend WithEvents cmbFromFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Button22 As System.Windows.Forms.Button
    Friend WithEvents txtFromColor As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents chkFilterRegex As System.Windows.Forms.CheckBox
    Friend WithEvents chkPopupList As System.Windows.Forms.CheckBox
    Friend WithEvents rdbIMAP As System.Windows.Forms.RadioButton
    Friend WithEvents pnllanguage As System.Windows.Forms.Panel
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents btnChangeLanguage As System.Windows.Forms.Button
    Friend WithEvents cboLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents remotingReceiveTimer As System.Windows.Forms.Timer

    ''' <summary>
    ''' The Hashtable is untyped, so values read from it come back as Object and need a cast, and
    ''' reading a missing key yields Nothing instead of throwing.
    ''' </summary>
    Private MyControls As System.Collections.Hashtable
    Private wkIP As String
    Private FlgCheckOK As Boolean
    Private MusicStartSw As Integer

    ''' <summary>
    ''' With Declare Auto the runtime calls the ANSI or Unicode export of mciSendString to suit the
    ''' platform; the call returns zero on success or an MCI error code, writes any reply text into
    ''' buffer up to bufferSize characters, and needs a window handle only when a notify command is
    ''' used, IntPtr.Zero otherwise.
    ''' </summary>
    Private Declare Auto Function mciSendString Lib "winmm.dll" Alias _
    "mciSendString" (ByVal command As String, _
        ByVal buffer As System.Text.StringBuilder, _
        ByVal bufferSize As Integer, _
        ByVal hwndCallback As System.IntPtr) As Integer
End Class
