' Shows a borderless, always-on-top popup with a sender label, a subject label and a hidden body
' box, laid out from per-account font, colour and size settings. The constructor builds the
' controls, shows the form once off the working area, hides it and places it by pubPopupPosition;
' ClearPopupNext later refreshes the background and label texts. Form and label mouse events share
' one state: MouseDown records the press, MouseMove resizes from an edge or moves the window, and
' MouseUp clears it. A right click animates between the configured size and a larger one that
' reveals the body, and an undragged left click advances Form6's popup queue.
Imports System.ComponentModel

Public Class ClearMCpopup1
    ' ------------------------------------------------------------------------------
    Dim MouseDownSw As Integer        ' フォームのリサイズ 
    ''' <summary>
    ''' MouseDown sets this True only when the left press lands within 10 px of an edge, and
    ''' MouseMove requires it before it picks a resize edge.
    ''' </summary>
    Dim dragging As Boolean = False   ' フォームの移動 True:移動する False:移動しない
    Dim nowPt As Point             ' 現在のマウスの座標
    ''' <summary>
    ''' memLeft, memWidth, memTop and memHeight hold the bounds at the press, so the left and top
    ''' resize rules can compare the moving edge against the saved right or bottom edge.
    ''' </summary>
    Dim memLeft As Integer            ' 拡大時の左座標
    Dim memWidth As Integer           ' 拡大時の幅
    Dim memTop As Integer             ' 拡大時の上座標
    Dim memHeight                     ' 拡大時の高さ
    ''' <summary>
    ''' Press position relative to whichever control raised MouseDown. Because the form moves along
    ''' with the pointer, e minus this point gives the offset of each step.
    ''' </summary>
    Dim mousePoint As Point           ' マウス押下時の座標
    Dim memX As Integer               ' 縮小されたフォームの座標
    ''' <summary>
    ''' Set once a press has actually moved or resized the form, so the click raised on release is
    ''' not taken as a request to open the next item.
    ''' </summary>
    Dim draggingflg As Boolean

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            ' Adds one more extended window style bit to the ones the base form already requests,
            ' before the window handle is created.
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ExStyle = cp.ExStyle Or &H80
            Return cp
        End Get
    End Property

    Public Sub New()
        dragging = False
        ' ダブルバッファリングを有効にし、ちらつきを低減する
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        ' コントロールのスタイルにWmPaintメッセージ(背景の塗りつぶし)を無視するよう指定する
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        ' Layout is suspended while the form and its three child controls are configured, and
        ' resumed once before the first Show.
        SuspendLayout()
        ShowInTaskbar = False
        FormBorderStyle = FormBorderStyle.None
        ShowIcon = False
        TopMost = True
        ControlBox = False
        ' The starting size comes from Form6's configured popup width and height, and the
        ' right-click collapse shrinks back to this size.
        ClientSize = New System.Drawing.Size(Form6.pubFormWidth, Form6.pubFormHeight)
        Name = "ClearMCpopup"

        Dim sH = System.Windows.Forms.Screen.GetWorkingArea(Me).Height
        Dim sW = System.Windows.Forms.Screen.GetWorkingArea(Me).Width

        ' Placed just past the bottom-right of the working area for the brief Show below; the real
        ' position is set only after Hide.
        SetDesktopLocation(sW + 50, sH + 50)
        ' This must run before the transparency block, because it sets PrvGrad, which decides
        ' whether a transparency key applies.
        BackGroundImageSet()
        If pubOpacity = True Then
            Me.Opacity = 0.8
        End If

        ' Only an image background (PrvGrad False) gets a transparency key: 1 and 2 pick the key
        ' colour, while 0 and other values clear it.
        If PrvGrad = False Then
            Select Case pubOpacityColor
                Case 0
                    Me.TransparencyKey = Color.Empty
                Case 1
                    Me.BackColor = Color.White
                    Me.TransparencyKey = Color.White
                Case 2
                    Me.BackColor = Color.Magenta
                    Me.TransparencyKey = Color.Magenta
                Case Else
                    Me.TransparencyKey = Color.Empty
            End Select
        End If

        'ラベル作成
        Dim lblFrom As New Label
        lblFrom.Location = New System.Drawing.Point(10, 10)
        lblFrom.Name = "lblFrom"
        lblFrom.AutoSize = False 'サイズ変動可を有効にする
        lblFrom.Width = Form6.pubFormWidth - 15
        ' The sender label is two lines of the subject font size tall, starting 10 px from the
        ' top: a size of 10 gives (10 + 1) * 2 = 22 px.
        lblFrom.Height = (pubSubjectFontSize(Form6.nowAccount) + 1) * 2
        lblFrom.TabIndex = 0
        lblFrom.Font = New Font(pubFont(Form6.nowAccount), pubSubjectFontSize(Form6.nowAccount), FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        lblFrom.ForeColor = Color.FromArgb(pubSubjectColor(Form6.nowAccount))
        lblFrom.Text = Form6.pubFrom
        lblFrom.BackColor = Color.Transparent
        Me.Controls.Add(lblFrom)
        ' Each label forwards click and mouse events to the form's handlers, so dragging, resizing
        ' and clicking also work over the text; the event coordinates are then relative to the
        ' label.
        AddHandler lblFrom.Click, AddressOf Me.ClearMCpopup_MouseClick
        AddHandler lblFrom.MouseDown, AddressOf Me.ClearMCpopup1_MouseDown
        AddHandler lblFrom.MouseUp, AddressOf Me.ClearMCpopup1_MouseUp
        AddHandler lblFrom.MouseMove, AddressOf Me.ClearMCpopup1_MouseMove

        'ラベル作成
        Dim lblSubject As New Label
        ' The subject label starts 20 px below the sender label's height: with subject size 10 and
        ' body size 9 it starts at y = 42 and is (9 + 1) * 3 = 30 px tall.
        lblSubject.Location = New System.Drawing.Point(10, (pubSubjectFontSize(Form6.nowAccount) + 1) * 2 + 20)
        lblSubject.Name = "lblSubject"
        lblSubject.AutoSize = False 'サイズ変動可を有効にする
        lblSubject.Width = Form6.pubFormWidth - 15
        lblSubject.Height = (pubBodyFontSize(Form6.nowAccount) + 1) * 3
        lblSubject.TabIndex = 0
        lblSubject.Font = New Font(pubFont(Form6.nowAccount), pubBodyFontSize(Form6.nowAccount), FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        lblSubject.ForeColor = Color.FromArgb(pubBodyColor(Form6.nowAccount))
        lblSubject.TextAlign = ContentAlignment.MiddleCenter
        lblSubject.Text = Form6.pubSubject
        lblSubject.BackColor = Color.Transparent
        Me.Controls.Add(lblSubject)
        AddHandler lblSubject.Click, AddressOf Me.ClearMCpopup_MouseClick
        AddHandler lblSubject.MouseDown, AddressOf Me.ClearMCpopup1_MouseDown
        AddHandler lblSubject.MouseUp, AddressOf Me.ClearMCpopup1_MouseUp
        AddHandler lblSubject.MouseMove, AddressOf Me.ClearMCpopup1_MouseMove

        '本文テキストボックス作成
        Dim MyTextBox As New TextBox
        ' The body box stays hidden until a right click expands the form, and other methods find
        ' it by the Name lblbody, so that name must stay as it is.
        MyTextBox.Visible = False
        ' With the same sizes, the top is 22 + 30 + 30 = 82.
        MyTextBox.Location = New System.Drawing.Point(10, (pubSubjectFontSize(Form6.nowAccount) + 1) * 2 + (pubBodyFontSize(Form6.nowAccount) + 1) * 3 + 20 + 10)
        MyTextBox.Name = "lblbody"
        MyTextBox.AutoSize = False 'サイズ変動可を有効にする
        MyTextBox.Multiline = True
        MyTextBox.ScrollBars = ScrollBars.Vertical
        MyTextBox.Width = Form6.pubFormWidth - 15
        ' The height leaves a 10 px bottom margin: Me.Height - (22 + 30 + 40) puts the bottom edge
        ' at Me.Height - 10, the same rule the resize code applies again later.
        MyTextBox.Height = Me.Height - ((pubSubjectFontSize(Form6.nowAccount) + 1) * 2 + (pubBodyFontSize(Form6.nowAccount) + 1) * 3 + 10 + 30)
        ' Body text uses the From font size and colour settings, while the two labels above use
        ' the subject and body settings.
        MyTextBox.Font = New Font(pubFont(Form6.nowAccount), pubFromFontSize(Form6.nowAccount), FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        MyTextBox.ForeColor = Color.FromArgb(pubFromColor(Form6.nowAccount))
        ' Lightens each channel of the current background by 50, so a grey of 200 becomes 250.
        MyTextBox.BackColor = ColorTranslator.FromOle(RGB(BackColor.R + 50, BackColor.G + 50, BackColor.B + 50))
        Me.Controls.Add(MyTextBox)
        ' Typed characters are discarded by TextBox1_KeyPress.
        AddHandler MyTextBox.KeyPress, AddressOf Me.TextBox1_KeyPress

        ResumeLayout(False)
        PerformLayout()
        Show()
        Threading.Thread.Sleep(100)

        Dim bkHeight = Form6.pubFormHeight
        Dim bkWidth = Form6.pubFormWidth

        Me.Hide()
        'タスクトレイの場所を配置
        Select Case pubPopupPosition
            Case 0
                SetDesktopLocation(sW - bkWidth - 10, sH - bkHeight + 1)
            Case 1
                SetDesktopLocation((sW - bkWidth) / 2 - 10, (sH - bkHeight) / 2 + 1)
            Case 2
                SetDesktopLocation((sW - bkWidth) / 2 - 10, sH - bkHeight + 1)
            Case Else
                SetDesktopLocation(sW - bkWidth - 10, sH - bkHeight + 1)
        End Select

    End Sub
#Region "マウスクリックによるリサイズ"
    ''' <summary>
    ''' Handles each left press. It clears draggingflg so every press starts as a possible click,
    ''' and only a press in the 10 px band along any edge arms resizing and saves the bounds; any
    ''' other press will move the window.
    ''' </summary>
    Private Sub ClearMCpopup1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            draggingflg = False
            mousePoint = New Point(e.X, e.Y)
            ' The bands include both ends: on a 352 px wide form, X values 0-10 and 342-352 count
            ' as edges.
            If (mousePoint.X >= 0 And mousePoint.X <= 10) Or (mousePoint.X >= Me.Width - 10 And mousePoint.X <= Me.Width) Or (mousePoint.Y >= 0 And mousePoint.Y <= 10) Or (mousePoint.Y >= Me.Height - 10 And mousePoint.Y <= Me.Height) Then
                dragging = True
                memWidth = Me.Width
                memLeft = Me.Left
                memHeight = Me.Height
                memTop = Me.Top
            Else
                dragging = False
            End If
        End If
    End Sub
    '入力を受け付けない
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        e.Handled = True '何もしない
    End Sub

    Private Sub ClearMCpopup1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        ' Releasing the button drops both the chosen edge and the resize arm, so the next press
        ' starts fresh.
        MouseDownSw = 0
        dragging = False
    End Sub

    ''' <summary>
    ''' Runs on every pointer move over the form or a label. When no edge is latched it sets the
    ''' edge cursor; with the left button held it then either resizes by MouseDownSw or moves the
    ''' form.
    ''' </summary>
    Private Sub ClearMCpopup1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove

        Dim EX As Integer = e.Location.X 'マウスのX座標
        Dim EY As Integer = e.Location.Y 'マウスのY座標
        Dim DX As Integer = Me.Width '現在のフォーム幅
        Dim DY As Integer = Me.Height '現在のフォーム高さ
        '----------------------------------------------------------------------------------
        If MouseDownSw > 0 Then '縮小時処理
            If Me.Width <= 20 Then
                EX = memX
            Else
                memX = e.Location.X
            End If
        Else '(マウスのカーソルがオブジェクト上にある場合の処理)
            Try
                ' The cast fails when the event comes from a label, so over the text the Catch
                ' shows the default cursor and no edge is chosen.
                With DirectCast(sender, System.Windows.Forms.Form)
                    ' Corners are tested before single edges, so a point inside two bands gets the
                    ' diagonal cursor and the corner code.
                    If (EX >= 0) And (EX <= 10) And (EY >= 0) And (EY <= 10) Then
                        Me.Cursor = Cursors.SizeNWSE
                        ' An edge is latched only on the first move of an armed press, so crossing
                        ' into another band during the drag does not switch modes.
                        If ((e.Button And MouseButtons.Left) = MouseButtons.Left) And (dragging = True) And (MouseDownSw = 0) Then
                            MouseDownSw = 6
                        End If
                    ElseIf (EX >= 0) And (EX <= 10) And (EY >= (DY - 10)) And (EY <= DY) Then
                        Me.Cursor = Cursors.SizeNESW
                        If ((e.Button And MouseButtons.Left) = MouseButtons.Left) And (dragging = True) And (MouseDownSw = 0) Then
                            MouseDownSw = 7
                        End If
                    ElseIf (EX >= (DX - 10)) And (EX <= DX) And (EY >= 0) And (EY <= 10) Then
                        Me.Cursor = Cursors.SizeNESW
                        If ((e.Button And MouseButtons.Left) = MouseButtons.Left) And (dragging = True) And (MouseDownSw = 0) Then
                            MouseDownSw = 8
                        End If
                    ElseIf (EX >= (DX - 10)) And (EX <= DX) And (EY >= (DY - 10)) And (EY <= DY) Then
                        Me.Cursor = Cursors.SizeNWSE
                        If ((e.Button And MouseButtons.Left) = MouseButtons.Left) And (dragging = True) And (MouseDownSw = 0) Then
                            MouseDownSw = 3
                        End If
                    ElseIf (EX >= 0) And (EX <= 10) Then
                        Me.Cursor = Cursors.SizeWE
                        If ((e.Button And MouseButtons.Left) = MouseButtons.Left) And (dragging = True) And (MouseDownSw = 0) Then
                            MouseDownSw = 4
                        End If
                    ElseIf (EX >= (DX - 10)) And (EX <= DX) Then
                        Me.Cursor = Cursors.SizeWE
                        If ((e.Button And MouseButtons.Left) = MouseButtons.Left) And (dragging = True) And (MouseDownSw = 0) Then
                            MouseDownSw = 1
                        End If
                    ElseIf (EY >= 0) And (EY <= 10) Then
                        Me.Cursor = Cursors.SizeNS
                        If ((e.Button And MouseButtons.Left) = MouseButtons.Left) And (dragging = True) And (MouseDownSw = 0) Then
                            MouseDownSw = 5
                        End If
                    ElseIf (EY >= (DY - 10)) And (EY <= DY) Then
                        Me.Cursor = Cursors.SizeNS
                        If ((e.Button And MouseButtons.Left) = MouseButtons.Left) And (dragging = True) And (MouseDownSw = 0) Then
                            MouseDownSw = 2
                        End If
                    Else
                        Me.Cursor = Cursors.Default
                    End If

                End With
            Catch
                Me.Cursor = Cursors.Default
            End Try

        End If

        '----------------------------------------------------------------------------------
        'マウスがクリックされ、dragging=Trueの時

        If ((e.Button And MouseButtons.Left) = MouseButtons.Left) Then
            If MouseDownSw > 0 Then

                'オブジェクトリサイズ処理
                draggingflg = True
                nowPt = New Point(e.X, e.Y) '現在のマウスの座標位置

                Dim wkX = nowPt.X
                Dim wkY = nowPt.Y

                Select Case MouseDownSw
                    'オブジェクトのサイズ変更
                    Case 1
                        ' Right and bottom edges follow the pointer directly, because a client X
                        ' or Y equals the distance from the form's left or top edge.
                        Me.Width = wkX
                    Case 2
                        Me.Height = wkY
                    Case 3
                        Me.Width = wkX
                        Me.Height = wkY
                    Case 4
                        ' Left edge: the form shrinks by the pointer's offset from the grip and
                        ' shifts left by the same amount, so the right edge stays put. Once the
                        ' left edge comes within 20 px of the saved right edge, it shifts only
                        ' while growing. Example: a saved left of 100 and width of 300 put the
                        ' right edge at 400, so shrinking stops moving the form at left 380.
                        Dim vx As Integer = e.X - mousePoint.X
                        Me.Width -= vx
                        If memLeft + memWidth > Me.Left + 20 Then
                            '縮小中
                            Me.Left += vx
                        ElseIf vx < 0 Then
                            '拡大中
                            Me.Left += vx
                        End If

                    Case 5
                        ' The top edge follows the same rule as the left edge, using the saved top
                        ' and height.
                        Dim vy As Integer = e.Y - mousePoint.Y
                        Me.Height -= vy
                        If memTop + memHeight > Me.Top + 20 Then
                            '縮小中
                            Me.Top += vy
                        ElseIf vy < 0 Then
                            '拡大中
                            Me.Top += vy
                        End If
                    Case 6
                        ' Top-left applies the left-edge rule and then the top-edge rule.
                        Dim vx As Integer = e.X - mousePoint.X
                        Me.Width -= vx
                        If memLeft + memWidth > Me.Left + 20 Then
                            '縮小中
                            Me.Left += vx
                        ElseIf vx < 0 Then
                            '拡大中
                            Me.Left += vx
                        End If

                        Dim vy As Integer = e.Y - mousePoint.Y
                        Me.Height -= vy
                        If memTop + memHeight > Me.Top + 20 Then
                            '縮小中
                            Me.Top += vy
                        ElseIf vy < 0 Then
                            '拡大中
                            Me.Top += vy
                        End If
                    Case 7
                        ' Bottom-left uses the left-edge rule for the width, while the bottom edge
                        ' follows the pointer.
                        Dim vx As Integer = e.X - mousePoint.X
                        Me.Width -= vx
                        If memLeft + memWidth > Me.Left + 20 Then
                            '縮小中
                            Me.Left += vx
                        ElseIf vx < 0 Then
                            '拡大中
                            Me.Left += vx
                        End If

                        Me.Height = wkY
                    Case 8

                        ' Top-right lets the right edge follow the pointer and uses the top-edge
                        ' rule for the height.
                        Me.Width = wkX

                        Dim vy As Integer = e.Y - mousePoint.Y
                        Me.Height -= vy
                        If memTop + memHeight > Me.Top + 20 Then
                            '縮小中
                            Me.Top += vy
                        ElseIf vy < 0 Then
                            '拡大中
                            Me.Top += vy
                        End If
                End Select

                ' After any resize the body box is refitted to keep a 10 px bottom margin and a 15
                ' px width margin, even while it is hidden.
                Dim mlbl As TextBox = Form6.FindControl(Me, "lblbody")

                mlbl.Height = Me.Height - mlbl.Top - 10
                mlbl.Width = Me.Width - 15
                Me.Refresh()
                '----------------------------------------------------------------------------------
            Else
                'オブジェクト移動処理

                Me.Left += e.X - mousePoint.X
                ' Moving the form by the pointer's offset from the grip keeps the grip under the
                ' pointer, so each event sees only the newest step.
                Me.Top += e.Y - mousePoint.Y
                ' Movement of more than 1 px on either axis marks the press as a drag, so the
                ' click raised on release does not open the item.
                If Math.Abs(e.X - mousePoint.X) > 1 Or Math.Abs(e.Y - mousePoint.Y) > 1 Then
                    draggingflg = True
                End If
            End If
        End If

    End Sub
#End Region
    Private PrvGrad As Boolean
    ''' <summary>
    ''' Applies the account's background choice. Codes 0-4 are preset colours and 50 is a custom
    ''' ARGB value, each drawn as a gradient (PrvGrad True); 99 is a stretched image file drawn by
    ''' the base painter (PrvGrad False). Any other code leaves the previous background and PrvGrad
    ''' unchanged, and BackColor2 always ends as White, the gradient's end colour.
    ''' </summary>
    Private Sub BackGroundImageSet()
        Select Case pubColor(Form6.pubAccountIndex)
            Case 0
                PrvGrad = True
                Me.BackColor = System.Drawing.Color.LightBlue
                Me.BackgroundImage = Nothing
            Case 1
                PrvGrad = True
                Me.BackColor = System.Drawing.Color.Pink
                Me.BackgroundImage = Nothing
            Case 2
                PrvGrad = True
                Me.BackColor = System.Drawing.Color.FromArgb(250, 250, 170)
                Me.BackgroundImage = Nothing
            Case 3
                PrvGrad = True
                Me.BackColor = System.Drawing.Color.FromArgb(190, 245, 190)
                Me.BackgroundImage = Nothing
            Case 4
                PrvGrad = True
                Me.BackColor = System.Drawing.Color.FromArgb(200, 200, 200)
                Me.BackgroundImage = Nothing
            Case 50
                PrvGrad = True
                Me.BackColor = System.Drawing.Color.FromArgb(pubPopupColor(Form6.pubAccountIndex))
                Me.BackgroundImage = Nothing
            Case 99

                Try
                    PrvGrad = False
                    ' The old image is disposed before the next one loads, so repeated calls from
                    ' ClearPopupNext do not keep every file's image alive.
                    If Me.BackgroundImage IsNot Nothing Then Me.BackgroundImage.Dispose()
                    Me.BackgroundImage = System.Drawing.Image.FromFile(pubPopupFile(Form6.pubAccountIndex))
                    Me.BackgroundImageLayout = ImageLayout.Stretch
                Catch
                    ' A missing or unreadable image ends the whole application after this message,
                    ' not just this popup.
                    MsgBox("ポップアップ画像の設定に失敗しました。", vbCritical, "エラー")
                    End
                End Try
        End Select
        Me.BackColor2 = System.Drawing.Color.White

    End Sub

    ''' <summary>
    ''' Reuses the open popup for a new message: it applies the background again and replaces both
    ''' label texts, skipping any label it cannot find. The returned flag is never assigned, so the
    ''' result is always 0.
    ''' </summary>
    Public Function ClearPopupNext(wkFrom As String, wkSubject As String) As Integer
        Dim wkEndFlg As Integer
        BackGroundImageSet()

        Dim lbls As Control() = Me.Controls.Find("lblFrom", True)
        If lbls.Length > 0 Then
            DirectCast(lbls(0), Label).Text = wkFrom
        End If

        Dim lbls2 As Control() = Me.Controls.Find("lblsubject", True)
        If lbls2.Length > 0 Then
            DirectCast(lbls2(0), Label).Text = wkSubject
        End If

        Return wkEndFlg
    End Function

    ''' <summary>
    ''' A right click toggles between the expanded and collapsed sizes with a short animation and
    ''' then returns. Any other click, unless the press was a drag, marks the first queued popup
    ''' item through Form6 and moves on to the next.
    ''' </summary>
    Private Sub ClearMCpopup_MouseClick(ByVal sender As System.Object, ByVal e As MouseEventArgs) Handles Me.MouseClick
        '右クリックされた時の処理

        If e.Button = MouseButtons.Right Then
            '開く閉じる画面処理

            Dim mlbl As TextBox = Form6.FindControl(Me, "lblbody")

            Dim bkHeight As Integer
            Dim nowHeight As Integer
            Dim bkTop As Integer
            Dim nowTop As Integer
            Dim bkWidth As Integer
            Dim nowWidth As Integer
            Dim bkLeft As Integer
            Dim nowLeft As Integer

            ' The collapsed state is read from the body box's visibility, which each branch flips.
            If mlbl.Visible = False Then
                bkHeight = Me.Height
                bkTop = Me.Top
                bkWidth = Me.Width
                bkLeft = Me.Left

                Dim stepH As Integer = 1
                Dim stepW As Integer = 1
                Dim maxw As Integer
                Dim maxh As Integer
                ' Target size: the default 352 px width expands to 400 x 300. Other widths keep
                ' their aspect ratio, first widening to 400 if narrower, then growing to a height
                ' of 300 if still shorter. Example: 300 x 100 gives 400 x 133, which then becomes
                ' 900 x 300.
                If Not Form6.pubFormWidth = 352 Then

                    maxw = Form6.pubFormWidth
                    maxh = Form6.pubFormHeight
                    Dim sH As Single = maxh / maxw
                    Dim sW As Single = maxw / maxh
                    If Form6.pubFormWidth <= 400 Then
                        maxw = 400 : maxh = 400 * sH
                    End If
                    If maxh <= 300 Then
                        maxh = 300 : maxw = 300 * sW
                    End If

                Else
                    maxh = 300 : maxw = 400

                End If
                ' Counts the pixels to grow on each axis without touching the form: stepH ends as
                ' 1 plus the missing height, and stepW as 1 plus the missing width. Growing 352 x
                ' 120 to 400 x 300 gives stepH 181 and stepW 49.
                Do
                    If bkHeight >= maxh And bkWidth >= maxw Then
                        Exit Do
                    End If
                    If bkHeight < maxh Then
                        bkTop -= 1
                        bkHeight += 1
                        stepH += 1
                    End If
                    If bkWidth < maxw Then
                        bkLeft -= 1
                        bkWidth += 1
                        stepW += 1
                    End If
                Loop

                Dim ratioH As Single
                Dim ratioW As Single
                ' Both branches reduce to ratioH = stepH / 50 and ratioW = stepW / 50, so each
                ' axis covers its distance in about the same number of frames; the example starts
                ' at 3.62 and 0.98 px per frame.
                If stepH < stepW Then
                    ratioH = 1 * (stepH / 50)
                    ratioW = stepW / stepH * (stepH / 50)
                Else
                    ratioH = stepH / stepW * (stepW / 50)
                    ratioW = 1 * (stepW / 50)
                End If

                ' br starts at 1 and rises by 0.05 each 10 ms frame, so the steps grow and the
                ' animation speeds up; fractional sizes are rounded when stored in the Integer
                ' variables.
                Dim br As Single = 1
                Do
                    If Me.Height >= maxh And Me.Width >= maxw Then
                        Me.Refresh()
                        Exit Do
                    End If

                    ' Height grows upward: the top moves up by the same amount so the bottom edge
                    ' stays fixed, but never above 0, and the last step snaps exactly to the
                    ' target.
                    nowHeight = Me.Height + (1 * ratioH * br)
                    nowTop = Me.Top - (1 * ratioH * br)
                    If nowHeight < maxh Then
                        If nowTop <= 0 Then
                            Me.Top = 0
                        Else
                            Me.Top = nowTop
                        End If
                        Me.Height = nowHeight
                    Else

                        Me.Top -= maxh - Me.Height
                        Me.Height = maxh
                    End If

                    ' Width grows leftward in the same way, keeping the right edge fixed and
                    ' stopping the left edge at 0.
                    nowWidth = Me.Width + (1 * ratioW * br)
                    nowLeft = Me.Left - (1 * ratioW * br)
                    If nowWidth < maxw Then
                        If nowLeft <= 0 Then
                            Me.Left = 0
                        Else
                            Me.Left = nowLeft
                        End If
                        Me.Width = nowWidth
                    Else
                        Me.Left -= maxw - Me.Width
                        Me.Width = maxw
                    End If

                    Me.Refresh()
                    br += 0.05
                    System.Threading.Thread.Sleep(10)
                Loop
                mlbl.Visible = True
                ' Starts Form6's BackgroundWorker2 on each expansion unless it is already running,
                ' since calling RunWorkerAsync on a busy worker throws.
                If Form6.BackgroundWorker2.IsBusy <> True Then
                    Form6.BackgroundWorker2.RunWorkerAsync()
                End If

                ' The body box is fitted only after the animation, so it fills the final size with
                ' the usual 10 px and 15 px margins.
                mlbl.Height = Me.Height - mlbl.Top - 10
                mlbl.Width = Me.Width - 15
                Me.Refresh()
            Else
                ' Collapsing hides the body first, then shrinks back to the configured size with
                ' the same counting and easing, moving the top and left edges down and right so
                ' the bottom-right corner stays fixed.
                mlbl.Visible = False

                bkHeight = Me.Height
                bkTop = Me.Top
                bkWidth = Me.Width
                bkLeft = Me.Left

                Dim stepH As Integer = 1
                Dim stepW As Integer = 1

                Do
                    If bkHeight <= Form6.pubFormHeight And bkWidth <= Form6.pubFormWidth Then
                        Exit Do
                    End If
                    If bkHeight > Form6.pubFormHeight Then
                        bkTop += 1
                        bkHeight -= 1
                        stepH += 1
                    End If
                    If bkWidth > Form6.pubFormWidth Then
                        bkLeft += 1
                        bkWidth -= 1
                        stepW += 1
                    End If
                Loop

                Dim ratioH As Single
                Dim ratioW As Single
                If stepH < stepW Then
                    ratioH = 1 * (stepH / 50)
                    ratioW = stepW / stepH * (stepH / 50)
                Else
                    ratioH = stepH / stepW * (stepW / 50)
                    ratioW = 1 * (stepW / 50)
                End If

                Dim br As Single = 1
                Do
                    If Me.Height <= Form6.pubFormHeight And Me.Width <= Form6.pubFormWidth Then
                        Me.Refresh()
                        Exit Do
                    End If

                    nowHeight = Me.Height - (1 * ratioH * br)
                    nowTop = Me.Top + (1 * ratioH * br)
                    If nowHeight > Form6.pubFormHeight Then
                        If nowTop <= 0 Then
                            Me.Top = 0
                        Else
                            Me.Top = nowTop
                        End If
                        Me.Top = nowTop
                        Me.Height = nowHeight
                    Else

                        Me.Top += Me.Height - Form6.pubFormHeight
                        Me.Height = Form6.pubFormHeight
                    End If

                    nowWidth = Me.Width - (1 * ratioW * br)
                    nowLeft = Me.Left + (1 * ratioW * br)
                    If nowWidth > Form6.pubFormWidth Then
                        If nowLeft <= 0 Then
                            Me.Left = 0
                        Else
                            Me.Left = nowLeft
                        End If
                        Me.Width = nowWidth
                    Else
                        Me.Left += Me.Width - Form6.pubFormWidth
                        Me.Width = Form6.pubFormWidth
                    End If

                    Me.Refresh()
                    br += 0.05
                    System.Threading.Thread.Sleep(10)
                Loop
            End If
            ' Right clicks stop here, so they never advance the popup queue.
            Exit Sub
        End If

        ' Skipped after a drag. The first item's text is stored in Form6.wkUID and passed to
        ' CheckOn with single quotes doubled, as in SQL string literals; the item is then removed
        ' and NextPopup is called. An empty list or any failure in these calls is swallowed.
        If draggingflg = False Then
            Try
                Form6.wkUID = Form6.lstPopup.Items(0).Text
                Dim wkSql = Form6.wkUID
                wkSql = wkSql.Replace("'", "''")
                Form6.CheckOn(wkSql)
                Form6.lstPopup.Items.RemoveAt(0)

                Form6.NextPopup()

            Catch ex As Exception

            End Try

        End If

    End Sub

    ' ------------------------------------------------------------------------------
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Image mode leaves the background to the base painter. Gradient mode fills the client
        ' area from BackColor to BackColor2 in GradientMode's direction, then draws a sunken 3D
        ' border 1 px inside the edge. A client area of zero height is not painted.
        Dim rect As Rectangle = Me.ClientRectangle
        'ClientRectangleが空の時は描画しない
        If Not rect.Height = 0 Then
            If Not PrvGrad Then
                MyBase.OnPaintBackground(e)
            Else

                ' When either gradient colour is transparent, the base background is painted first
                ' so it shows underneath.
                If Me.BackColor = Color.Transparent OrElse Me.BackColor2 = Color.Transparent Then
                    MyBase.OnPaintBackground(e)
                End If
                Using gb As New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.BackColor, Me.BackColor2, Me.GradientMode)
                    e.Graphics.FillRectangle(gb, Me.ClientRectangle)
                End Using
                Dim rc As Rectangle = Me.ClientRectangle
                rc.Inflate(-1, -1)
                ControlPaint.DrawBorder3D(e.Graphics, rc, Border3DStyle.Sunken)
            End If
        End If
    End Sub
    ' ------------------------------------------------------------------------------
    Private _BackColor As Color
    Private _BackColor2 As Color
    ''' <summary>
    ''' The gradient runs top to bottom unless GradientMode is changed, and BackGroundImageSet never
    ''' changes it.
    ''' </summary>
    Private _GradientMode As Drawing2D.LinearGradientMode = Drawing2D.LinearGradientMode.Vertical
    ' ------------------------------------------------------------------------------
    Public Shadows Property BackColor() As Color
        Get
            ' This shadows the form's BackColor. An unset (Empty) value falls back to the parent's
            ' BackColor, then to the default control colour.
            If _BackColor <> Color.Empty Then
                Return _BackColor
            ElseIf Not Me.Parent Is Nothing Then
                Return Me.Parent.BackColor
            Else
                Return Control.DefaultBackColor
            End If
        End Get
        Set(ByVal value As Color)
            ' Only the private field changes, not the base form's BackColor, and Invalidate
            ' repaints the form with the new gradient start colour.
            _BackColor = value
            Me.Invalidate()
        End Set
    End Property
    ' ------------------------------------------------------------------------------
    Public Overrides Sub ResetBackColor()
        ' Clearing to Empty brings back the fallback chain in the getter.
        Me.BackColor = Color.Empty
    End Sub
    ' ------------------------------------------------------------------------------
    Private Function ShouldSerializeBackColor() As Boolean
        ' Designer serialization writes BackColor only when an explicit colour is stored.
        Return Me._BackColor <> Color.Empty
    End Function
    ' ------------------------------------------------------------------------------
    <Category("表示"), Description("コンポーネントの背景色のグラデーションの終了色です。")> _
    Public Property BackColor2() As Color
        Get
            ' Same fallback as BackColor; BackGroundImageSet always stores White here.
            If _BackColor2 <> Color.Empty Then
                Return _BackColor2
            ElseIf Not Me.Parent Is Nothing Then
                Return Me.Parent.BackColor
            Else
                Return Control.DefaultBackColor
            End If
        End Get
        Set(ByVal value As Color)
            _BackColor2 = value
            Me.Invalidate()
        End Set
    End Property
    ' ------------------------------------------------------------------------------
    Public Sub ResetBackColor2()
        ' Clearing to Empty makes the end colour fall back to the parent's or the default colour.
        Me.BackColor2 = Color.Empty
    End Sub
    ' ------------------------------------------------------------------------------
    Private Function ShouldSerializeBackColor2() As Boolean
        Return Me._BackColor2 <> Color.Empty
    End Function
    ' ------------------------------------------------------------------------------
    <Category("表示"), DefaultValue(GetType(Drawing2D.LinearGradientMode), "Horizontal"), Description("コンポーネントの背景色のグラデーションの方向です。")> _
    Public Property GradientMode() As Drawing2D.LinearGradientMode
        Get
            Return _GradientMode
        End Get
        Set(ByVal value As Drawing2D.LinearGradientMode)
            ' Changing the direction repaints the form at once.
            _GradientMode = value
            Me.Invalidate()
        End Set
    End Property
    ' ------------------------------------------------------------------------------

    Private Sub ClearMCpopup1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The 20 x 20 minimum set here is the floor that the 20 px threshold in the left and top
        ' resize rules assumes.
        Me.ShowInTaskbar = False
        '最小化時の大きさ
        Me.MinimumSize = New Size(20, 20)
    End Sub
End Class
