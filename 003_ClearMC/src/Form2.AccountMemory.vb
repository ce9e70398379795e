' Form2 keeps a server-response string, a tree-event flag, many five-slot arrays of strings,
' integers and booleans, and a string set to "MediaFile"; the constructor builds the designer
' controls, and Dispose releases the component container before the base form's cleanup.
Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。

    Dim strServerResponse As String = ""  'サーバーの返答
    Dim trvNoCheckFlg As Boolean = False  'ディレクトリツリーの選択状態が変化した際のイベント対応をonにする
    '//メモリ変数の宣言
    Dim MemoryAccountName(4) As String
    ''' <summary>
    ''' In VB the declared size is the upper bound, so each of these arrays has five elements,
    ''' indices 0 through 4, and an index above 4 throws IndexOutOfRangeException.
    ''' </summary>
    Dim MemoryServer(4) As String
    Dim MemoryUser(4) As String
    Dim MemoryPassword(4) As String
    Dim MemoryPort(4) As String
    Dim MemoryProtocol(4) As Integer
    Dim MemorySSL(4) As Integer
    Dim MemoryColor(4) As Integer
    Dim MemoryCheckStop(4) As Boolean
    Dim MemoryFilter(4) As Integer
    Dim MemoryFilterHalfSizeFont(4) As Boolean
    Dim MemoryFilterEncode(4) As Boolean
    Dim MemoryFilterSpoofing(4) As Boolean
    Dim MemoryFilterrefusal(4) As Boolean
    Dim MemoryFilterWord(4) As Boolean
    Dim MemoryFilterIP(4) As Boolean
    Dim MemoryFilterIP2(4) As Boolean
    Dim MemoryPopupFile(4) As String
    Dim MemoryPopupColor(4) As Integer
    Dim MemorySoundFile(4) As String
    Dim MemorySoundStartPos(4) As String
    Dim MemorySoundEndPos(4) As String
    Dim MemoryFont(4) As String
    Dim MemorySubjectFontSize(4) As Integer
    Dim MemoryBodyFontSize(4) As Integer
    Dim MemoryFromFontSize(4) As Integer
    Dim MemorySubjectColor(4) As Integer
    Dim MemoryBodyColor(4) As Integer
    Dim MemoryFromColor(4) As Integer

    Dim aliasName As String = "MediaFile"

    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose call, since disposing is False
            ' when the finalizer runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Finally makes the base form's cleanup run even if components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
