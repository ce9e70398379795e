' Builds a borderless, always-on-top popup that lists each entry of Form6.lstPopup as a sender
' label, a subject label and a mail icon, sizes itself to the stacked rows, and places itself at a
' configured screen position. Mouse handlers on the form and its labels let the user drag the
' popup, resize it from a 10-pixel border band, or right-click to animate it open into a wider
' view that shows a read-only body text box and a close button. The handlers share state:
' MouseDownSw holds the active resize edge, dragging and draggingflg tell border presses and real
' drags apart from clicks, mousePoint holds the press point, and FormWidth/FormHeight hold the
' collapsed size that the shrink animation returns to. The background is either a flat colour
' painted as a gradient toward BackColor2 or a stretched image file, chosen per account.
Imports TKMP
Imports System.IO
Imports CLMCom
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Drawing.Design


Public Class ClearMCpopup2

    ''' <summary>
    ''' Resize mode: 0 means none, 1 right, 2 bottom, 3 bottom-right, 4 left, 5 top, 6 top-left, 7
    ''' bottom-left, 8 top-right. Only MouseMove sets it, after a border press, and MouseUp clears
    ''' it back to 0.
    ''' </summary>
    Private MouseDownSw As Integer
    ''' <summary>
    ''' True only while a left press that began inside the 10-px border band is held. It gates the
    ''' choice of a resize mode.
    ''' </summary>
    Private dragging As Boolean
    Private nowPt As Point
    ''' <summary>
    ''' Window bounds captured at the border press. The left and top resize cases compare against
    ''' them so the window stops sliding once it reaches minimum size.
    ''' </summary>
    Private memLeft As Integer
    Private memWidth As Integer
    Private memTop As Integer
    Private memHeight

    ''' <summary>
    ''' Collapsed outer size computed by the constructor. PopupMailView uses it as the base when
    ''' expanding and as the target when shrinking.
    ''' </summary>
    Private FormWidth As Integer
    Private FormHeight As Integer

    Protected Overrides ReadOnly Property CreateParams As System.Windows.Forms.CreateParams
        Get
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            ' The bit is ORed in so every extended style the base form already requests is kept.
            ' It takes effect when the window handle is created.
            cp.ExStyle = cp.ExStyle Or &H80
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' Reads Form6.lstPopup, pubFormWidth/pubFormHeight, nowAccount and pubAccountIndex, plus the
    ''' per-account arrays indexed by them, so these must be set before construction. With an empty
    ''' list no rows are built and the client height ends up as 10 px.
    ''' </summary>
    Public Sub New()


        dragging = False
        'ちらつきをなくす
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)

        '初期位置とサイズを指定する
        Me.SuspendLayout()
        Me.DoubleBuffered = True
        Me.ShowInTaskbar = False
        ' With no border the client size equals the window size, so the client dimensions computed
        ' below also serve as Width and Height.
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        'ポップアップが裏・背後に回ってしまうので最前面フラグとする
        Me.ShowIcon = False
        Me.TopMost = True
        Me.ControlBox = False
        Me.ClientSize = New System.Drawing.Size(Form6.pubFormWidth, Form6.pubFormHeight)
        Me.Name = "ClearMCpopup"

        dim pubHeight
        Dim pubWidth
        pubHeight = System.Windows.Forms.Screen.GetWorkingArea(Me).Height
        pubWidth = System.Windows.Forms.Screen.GetWorkingArea(Me).Width
        ' Starts outside the working area, so the brief Show further down happens away from the
        ' visible desktop.
        Me.SetDesktopLocation(pubWidth + 50, pubHeight + 50)

        ' Must run before the transparency block, because it sets PrvGrad, which that block reads.
        BackGroundImageSet()

        If pubOpacity = True Then
            Me.Opacity = 0.8
        End If

        '透過
        If PrvGrad = False Then
            ' Applies only to image backgrounds (PrvGrad False). Choices 1 and 2 give BackColor
            ' and TransparencyKey the same colour; 0 and any other value clear the key.
            Select Case pubOpacityColor
                Case 0
                    Me.TransparencyKey = Nothing
                Case 1
                    Me.BackColor = Color.White
                    Me.TransparencyKey = Color.White
                Case 2
                    Me.BackColor = Color.Magenta
                    Me.TransparencyKey = Color.Magenta
                Case Else
                    Me.TransparencyKey = Nothing
            End Select
        End If
        '件名と受信元
        dim wkHigh As Integer = 0            
        ' Running y offset. After each row it grows by that row's height, and it becomes the
        ' content height.
        dim pubMidasiIndex2 As Integer = 0
        dim wksw As Integer = 0
        ' A single entry gets wkHigh = 5, which spreads its row out. For example, with subject
        ' size 10 and body size 9 the subject label sits at y = 10+0+15+3+15 = 43 and the row
        ' advances 15+14+10+40 = 79 px, compared with 39 px per row for several entries.
        If Form6.lstPopup.Items.Count = 1 Then
            wkHigh = 5
        End If
        ' One row per list item. Every control in the row gets the item index i as its Tag.
        For i As Integer = 0 To Form6.lstPopup.Items.Count - 1

            ''受信元のLabel
            Dim lblFrom As Label = New Label()
            lblFrom.Location = New Point(40, 10 + pubMidasiIndex2 + wkHigh)
            lblFrom.Name = "lblFrom"
            lblFrom.AutoSize = False
            lblFrom.Width = Form6.pubFormWidth - 20
            lblFrom.Height = pubSubjectFontSize(Form6.nowAccount) + 5
            lblFrom.TabIndex = 0
            ' The font comes from the current account's face and subject size. The final argument
            ' is the GDI character set byte.
            lblFrom.Font = New System.Drawing.Font(pubFont(Form6.nowAccount), pubSubjectFontSize(Form6.nowAccount), _
             System.Drawing.FontStyle.Regular, _
             System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            lblFrom.ForeColor = Color.FromArgb(pubSubjectColor(Form6.nowAccount))
            ' A single entry shows Form6.pubFrom. For several entries the sender comes from the
            ' second column, with pubTitleText appended when pubTitle is set.
            If Form6.lstPopup.Items.Count = 1 Then
                lblFrom.Text = Form6.pubFrom
            else
                If pubTitle = True Then
                    lblFrom.Text = Form6.lstPopup.Items(i).SubItems(1).Text & " " & pubTitleText
                else
                    lblFrom.Text = Form6.lstPopup.Items(i).SubItems(1).Text
                End If
            End If
            ' ClearMCpopup_MouseClick copies this index into Form6.MailIndex.
            lblFrom.Tag = i
            lblFrom.BackColor = Color.Transparent
            Controls.Add(lblFrom)

            ' The labels share the form's mouse handlers, so pressing on a label drags the window.
            ' In MouseMove the cast of a Label sender to Form fails, so a label press never
            ' selects a resize mode.
            AddHandler lblFrom.Click, AddressOf ClearMCpopup_MouseClick
            AddHandler lblFrom.MouseDown, AddressOf ClearMCpopup2_MouseDown
            AddHandler lblFrom.MouseUp, AddressOf ClearMCpopup2_MouseUp
            AddHandler lblFrom.MouseMove, AddressOf ClearMCpopup2_MouseMove


            '件名のLabel
            Dim lblSubject As Label = New Label()
            ' The subject label sits below the sender label by the sender label's height plus 3
            ' px, with extra spacing when wkHigh is set.
            lblSubject.Location = New Point(45, 10 + pubMidasiIndex2 + pubSubjectFontSize(Form6.nowAccount) + 5 + 3 + (wkHigh * 3))
            lblSubject.Name = "lblSubject"
            lblSubject.AutoSize = False
            lblSubject.Width = Form6.pubFormWidth - 20
            lblSubject.Height = pubBodyFontSize(Form6.nowAccount) + 5 + (wkHigh * 4)
            lblSubject.TabIndex = 0
            lblSubject.Font = New System.Drawing.Font(pubFont(Form6.nowAccount), pubBodyFontSize(Form6.nowAccount), _
             System.Drawing.FontStyle.Regular, _
             System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            lblSubject.ForeColor = Color.FromArgb(pubBodyColor(Form6.nowAccount))
            lblSubject.TextAlign = Drawing.ContentAlignment.MiddleLeft
            lblSubject.Text = Form6.lstPopup.Items(i).SubItems(2).Text
            lblSubject.Tag = i
            lblSubject.BackColor = Color.Transparent
            Controls.Add(lblSubject)

            AddHandler lblSubject.Click, AddressOf ClearMCpopup_MouseClick
            AddHandler lblSubject.MouseDown, AddressOf ClearMCpopup2_MouseDown
            AddHandler lblSubject.MouseUp, AddressOf ClearMCpopup2_MouseUp
            AddHandler lblSubject.MouseMove, AddressOf ClearMCpopup2_MouseMove


            'メール
            Dim pctMail As PictureBox = New PictureBox()
            pctMail.Location = New Point(10, 15 + pubMidasiIndex2 + (wkHigh * 6))
            ' A value of -1 in the fifth column selects the newmail1 image; anything else gets
            ' newmail.
            If Form6.lstPopup.Items(i).SubItems(4).Text = -1 Then
                pctMail.Image = My.Resources.newmail1
            Else
                pctMail.Image = My.Resources.newmail
            End If

            pctMail.SizeMode = PictureBoxSizeMode.AutoSize
            pctMail.BackColor = Color.Transparent
            pctMail.Name = "pctMail"
            pctMail.Tag = i
            Me.Controls.Add(pctMail)

            ' Clicking the icon goes to the mailer-launch handler, not the row-selection handler
            ' the labels use.
            AddHandler pctMail.Click, AddressOf pictmail_MouseClick
            ' Each row advances by the two label heights (font size + 5 each) plus a 10 px gap,
            ' plus wkHigh*8 for a single entry.
            pubMidasiIndex2 = pubMidasiIndex2 + (pubSubjectFontSize(Form6.nowAccount) + 5) + (pubBodyFontSize(Form6.nowAccount) + 5) + 10 + (wkHigh * 8)
        Next i

        ' Caps the content height at 518 and adds 17 px of width. Rows that start beyond the cap
        ' are still created but lie outside the client area.
        If pubMidasiIndex2 >= 518 Then
            pubMidasiIndex2 = 518
            wksw = 17
        End If

        '閉じるボタン
        Dim pctClose As PictureBox = New PictureBox()
        ' Sits inside the collapsed width (pubFormWidth+22 < pubFormWidth+40). It stays hidden
        ' until PopupMailView expands the popup.
        pctClose.Location = New Point(Form6.pubFormWidth + 50 - 28, 5)
        pctClose.Image = My.Resources.btnclose
        pctClose.SizeMode = PictureBoxSizeMode.AutoSize
        pctClose.BackColor = Color.Transparent
        pctClose.Name = "pctClose"
        pctClose.Visible = False
        Me.Controls.Add(pctClose)

        AddHandler pctClose.Click, AddressOf pictclose_Mouseclick
        AddHandler pctClose.MouseMove, AddressOf pictclose_MouseMove

        'テキストボックス
        Dim lblbody As TextBox = New TextBox()
        lblbody.Visible = False
        ' Placed at x = pubFormWidth+40, the right edge of the collapsed client area, so it only
        ' becomes usable after expansion widens the window.
        lblbody.Location = New Point(30 + Form6.pubFormWidth + 10, 10)
        lblbody.Name = "lblbody"
        lblbody.AutoSize = False
        lblbody.Multiline = True
        lblbody.ScrollBars = ScrollBars.Vertical
        lblbody.Width = 195
        lblbody.Height = 300
        lblbody.Font = New System.Drawing.Font(pubFont(Form6.nowAccount), pubFromFontSize(Form6.nowAccount), _
         System.Drawing.FontStyle.Regular, _
         System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        lblbody.ForeColor = Color.FromArgb(pubFromColor(Form6.nowAccount))
        Dim cr As Color
        cr = Me.BackColor
        lblbody.BackColor = ColorTranslator.FromOle(RGB(cr.R + 50, cr.G + 50, cr.B + 50))
        ' This assignment replaces the lightened colour set just above, so the box ends up with
        ' the popup's own BackColor.
        lblbody.BackColor = Me.BackColor
        Me.Controls.Add(lblbody)
        ' The handler marks every key as handled, so the box shows text but accepts no typing.
        AddHandler lblbody.KeyPress, AddressOf TextBox1_KeyPress

        '◆ 親クラスに子クラスを登録する
        Me.ResumeLayout(False)
        Me.PerformLayout()
        ' Final size: the configured width plus a 40 px margin (plus 17 when capped), and the
        ' content height plus 10.
        Me.ClientSize = New System.Drawing.Size(Form6.pubFormWidth + 40 + wksw, pubMidasiIndex2 + 10)


        ' Showing the form creates the window and its children while it is still off the working
        ' area. The form is hidden again, so it leaves the constructor hidden.
        Me.Show()
        System.Threading.Thread.Sleep(100)

        dim Frmhight
        dim Frmwidth
        ' These repeat the client size just set and are stored as the collapsed size for
        ' PopupMailView.
        Frmhight = pubMidasiIndex2 + 10
        Frmwidth = Form6.pubFormWidth + 40 + wksw
        FormHeight = Frmhight
        FormWidth = Frmwidth

        Me.Hide()

        ' Positions relative to the working area: 0 and unknown values mean bottom-right, 1
        ' centred, 2 bottom-centre. For example, a 1920x1040 area and a 300x89 popup give (1610,
        ' 952) for case 0: 1920-300-10 and 1040-89+1.
        Select Case pubPopupPosition
            Case 0      '右下
                Me.SetDesktopLocation(pubWidth - Frmwidth - 10, pubHeight - Frmhight + 1)
            Case 1
                Me.SetDesktopLocation((pubWidth - Frmwidth) / 2 - 10, (pubHeight - Frmhight) / 2 + 1)
            Case 2
                Me.SetDesktopLocation((pubWidth - Frmwidth) / 2 - 10, pubHeight - Frmhight + 1)
            Case Else       '右下
                Me.SetDesktopLocation(pubWidth - Frmwidth - 10, pubHeight - Frmhight + 1)
        End Select


    End Sub

    '拡大縮小する
    Private Sub ClearMCpopup2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ShowInTaskbar = False
        ' A 20x20 floor bounds how small border dragging can make the window. The 20 px margins in
        ' the left and top resize cases rely on it.
        Me.MinimumSize = New Size(20, 20)
    End Sub

    ''' <summary>
    ''' Also receives label presses, so e.X/e.Y are relative to whichever control was pressed. A
    ''' left press resets draggingflg so the following Click can tell whether the pointer moved.
    ''' </summary>
    Private Sub ClearMCpopup2_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown

        If (e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
            draggingflg = False
            mousePoint = New Point(e.X, e.Y)

            ' And binds tighter than Or, so this ORs four bands: the left, right, top and bottom
            ' 10 px strips, inclusive at both ends.
            If mousePoint.X >= 0 And mousePoint.X <= 10 Or
                mousePoint.X >= Me.Width - 10 And mousePoint.X <= Me.Width Or
                mousePoint.Y >= 0 And mousePoint.Y <= 10 Or
                mousePoint.Y >= Me.Height - 10 And mousePoint.Y <= Me.Height Then
                dragging = True

                ' Bounds snapshot taken only for border presses. The left and top resize cases
                ' need it.
                memWidth = Me.Width
                memLeft = Me.Left
                memHeight = Me.Height
                memTop = Me.Top
            Else
                dragging = False

            End If
        ElseIf (e.Button And MouseButtons.Right) = MouseButtons.Right Then
            ' A right press toggles the expanded body view. ClearMCpopup_MouseClick deliberately
            ' ignores the right button.
            PopupMailView()
        End If

    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
    End Sub

    Private Sub ClearMCpopup2_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseUp

        ' Ends any resize. draggingflg is left alone, because Click is raised after MouseUp and
        ' still needs it.
        MouseDownSw = 0
        dragging = False

    End Sub

    ''' <summary>
    ''' Set once a held left button resizes the window or moves it more than 1 px. While it is True,
    ''' clicks on labels are ignored; the next left press clears it.
    ''' </summary>
    Private draggingflg As Boolean
    ''' <summary>
    ''' Last pointer x seen during a resize. It is substituted when the width has collapsed to 20 px
    ''' or less.
    ''' </summary>
    Private memX As Integer
    ''' <summary>
    ''' Press point relative to the pressed control. Move and resize deltas are measured from it.
    ''' </summary>
    Private mousePoint As Point

    ''' <summary>
    ''' Runs in two phases: first choose the cursor and, at most once per press, a resize mode; then
    ''' apply either a resize or a plain move while the left button is held.
    ''' </summary>
    Private Sub ClearMCpopup2_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove

        Dim NowX As Integer
        Dim NowY As Integer
        Dim MaxX As Integer
        Dim MaxY As Integer

        NowX = e.Location.X
        NowY = e.Location.Y
        MaxX = Me.Width
        MaxY = Me.Height

        ' Once a resize mode is chosen, the cursor and mode stay fixed until mouse-up.
        If MouseDownSw >= 1 Then
            'MouseDownが必要な作業中はカーソルの種類は変更せず
            If Me.Width <= 20 Then
                NowX = memX
            Else
                memX = e.Location.X
            End If
        Else
            'ホイールがスクロールしたときの e.Buttonの値が期待と異なっていることへの対応
            Dim castFailed As Boolean = False
            ' The cast fails when the event comes from a child label. The catch turns that into
            ' castFailed, so labels never show resize cursors.
            Try
                Dim frm As System.Windows.Forms.Form = _
                  DirectCast(sender, System.Windows.Forms.Form)
            Catch
                'キャストに失敗した時ダイアログとして処理
                castFailed = True
            End Try

            If castFailed Then
                Me.Cursor = Cursors.Default
            ElseIf (NowX >= 0 And NowX <= 10) And _
             (NowY >= 0 And NowY <= 10) Then

                Me.Cursor = Cursors.SizeNWSE
                ' Corners are tested before edges, so a corner band wins. A mode is taken only
                ' with the left button down, a border press recorded and no mode already active.
                If ((e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left) And dragging = True And MouseDownSw = 0 Then
                    MouseDownSw = 6
                End If
            ElseIf (NowX >= 0 And NowX <= 10) And _
            (NowY >= MaxY - 10 And NowY <= MaxY) Then
                Me.Cursor = Cursors.SizeNESW
                If ((e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left) And dragging = True And MouseDownSw = 0 Then
                    MouseDownSw = 7
                End If
            ElseIf (NowX >= MaxX - 10 And NowX <= MaxX) And _
             (NowY >= 0 And NowY <= 10) Then
                Me.Cursor = Cursors.SizeNESW
                If ((e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left) And dragging = True And MouseDownSw = 0 Then
                    MouseDownSw = 8
                End If
            ElseIf (NowX >= MaxX - 10 And NowX <= MaxX) And _
             (NowY >= MaxY - 10 And NowY <= MaxY) Then
                Me.Cursor = Cursors.SizeNWSE
                If ((e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left) And dragging = True And MouseDownSw = 0 Then
                    MouseDownSw = 3
                End If
            ElseIf (NowX >= 0 And NowX <= 10) Then
                Me.Cursor = Cursors.SizeWE
                If ((e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left) And dragging = True And MouseDownSw = 0 Then
                    MouseDownSw = 4
                End If
            ElseIf (NowX >= MaxX - 10 And NowX <= MaxX) Then
                Me.Cursor = Cursors.SizeWE
                If ((e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left) And dragging = True And MouseDownSw = 0 Then
                    MouseDownSw = 1
                End If
            ElseIf (NowY >= 0 And NowY <= 10) Then
                Me.Cursor = Cursors.SizeNS
                If ((e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left) And dragging = True And MouseDownSw = 0 Then
                    MouseDownSw = 5
                End If
            ElseIf (NowY >= MaxY - 10 And NowY <= MaxY) Then
                Me.Cursor = Cursors.SizeNS
                If ((e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left) And dragging = True And MouseDownSw = 0 Then
                    MouseDownSw = 2
                End If
            Else
                Me.Cursor = Cursors.Default
            End If
        End If

        If (e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then

            If MouseDownSw >= 1 Then

                draggingflg = True
                nowPt = New Point(e.X, e.Y)
                Dim pointerX As Integer = nowPt.X
                Dim pointerY As Integer = nowPt.Y
                Select Case MouseDownSw
                    Case 1 '右にドラッグ
                        ' Pointer coordinates are relative to the window's top-left, so for the
                        ' right and bottom edges the new size is simply the pointer position:
                        ' pointer x = 350 gives a width of 350.
                        Me.Width = pointerX
                    Case 2 '下にドラッグ
                        Me.Height = pointerY

                    Case 3 '右下にドラッグ
                        Me.Width = pointerX
                        Me.Height = pointerY

                    Case 4 '左にドラッグ
                        Dim moved As Integer
                        ' The window moves along with its left edge, so the press point stays the
                        ' reference. For example, press x = 5 and pointer x = 12 give moved = 7:
                        ' Width shrinks by 7 and Left grows by 7, keeping the right edge fixed.
                        moved = e.X - mousePoint.X
                        Me.Width -= moved
                        ' Shifts Left only while the original right edge is more than 20 px right
                        ' of it, or when growing. This stops the window from sliding once it
                        ' reaches minimum width.
                        If memLeft + memWidth > Me.Left + 20 Then
                            Me.Left += moved
                        ElseIf moved < 0 Then
                            Me.Left += moved
                        End If
                    Case 5 '上にドラッグ
                        Dim moved As Integer
                        ' The top edge mirrors the left-edge logic: Height shrinks by the delta
                        ' and Top follows unless minimum height has been reached.
                        moved = e.Y - mousePoint.Y
                        Me.Height -= moved
                        If memTop + memHeight > Me.Top + 20 Then
                            Me.Top += moved
                        ElseIf moved < 0 Then
                            Me.Top += moved
                        End If

                    ' The top-left corner applies the left-edge and top-edge adjustments
                    ' independently.
                    Case 6 '左上にドラッグ
                        Dim movedX, movedY As Integer
                        movedX = e.X - mousePoint.X
                        Me.Width -= movedX
                        If memLeft + memWidth > Me.Left + 20 Then
                            Me.Left += movedX
                        ElseIf movedX < 0 Then
                            Me.Left += movedX
                        End If
                        movedY = e.Y - mousePoint.Y
                        Me.Height -= movedY
                        If memTop + memHeight > Me.Top + 20 Then
                            Me.Top += movedY
                        ElseIf movedY < 0 Then
                            Me.Top += movedY
                        End If

                    ' The bottom-left corner combines the left-edge shift with a bottom edge that
                    ' follows the pointer directly.
                    Case 7 '左下にドラッグ
                        Dim moved As Integer
                        moved = e.X - mousePoint.X
                        Me.Width -= moved
                        If memLeft + memWidth > Me.Left + 20 Then
                            Me.Left += moved
                        ElseIf moved < 0 Then
                            Me.Left += moved
                        End If
                        Me.Height = pointerY
                    ' The top-right corner combines a right edge that follows the pointer with the
                    ' top-edge shift.
                    Case 8 '右上にドラッグ
                        Me.Width = pointerX

                        Dim moved As Integer
                        moved = e.Y - mousePoint.Y
                        Me.Height -= moved
                        If memTop + memHeight > Me.Top + 20 Then
                            Me.Top += moved
                        ElseIf moved < 0 Then
                            Me.Top += moved
                        End If
                End Select

                'textboxもリサイズする
                Dim lblbody As TextBox = DirectCast(Form6.FindControl(Me, "lblbody"), TextBox)
                ' Keeps the body box filling the added area: 10 px above the bottom, and width =
                ' window width minus its left of pubFormWidth+40 minus 15. For example, 600 - 300
                ' - 15 = 285 when pubFormWidth is 260.
                lblbody.Height = Me.Height - lblbody.Top - 10
                lblbody.Width = Me.Width - (30 + Form6.pubFormWidth + 10) - 15
                Me.Refresh()
            Else
                ' Plain drag: the window moves by the pointer's offset from the press point, so
                ' after each move the pointer is back near that point.
                Me.Left += e.X - mousePoint.X
                Me.Top += e.Y - mousePoint.Y
                ' Movement over 1 px on either axis counts as a drag, so the Click that follows is
                ' ignored.
                If Math.Abs(e.X - mousePoint.X) > 1 Or
                    Math.Abs(e.Y - mousePoint.Y) > 1 Then
                    draggingflg = True
                End If

            End If

        End If
    End Sub

    '背景設定
    Private Sub BackGroundImageSet()
        ' Picks the background from the account's pubColor code. Codes 0-4 are preset colours, 50
        ' is a custom ARGB value and 99 is an image file; only the image case clears PrvGrad. Any
        ' other code changes nothing.
        Select Case pubColor(Form6.pubAccountIndex)
            Case 0
                PrvGrad = True
                Me.BackColor = Color.LightBlue
                Me.BackgroundImage = Nothing
            Case 1
                PrvGrad = True
                Me.BackColor = Color.Pink
                Me.BackgroundImage = Nothing
            Case 2
                PrvGrad = True
                Me.BackColor = Color.FromArgb(250, 250, 170)
                Me.BackgroundImage = Nothing
            Case 3
                PrvGrad = True
                Me.BackColor = Color.FromArgb(190, 245, 190)
                Me.BackgroundImage = Nothing
            Case 4
                PrvGrad = True
                Me.BackColor = Color.FromArgb(200, 200, 200)
                Me.BackgroundImage = Nothing
            Case 50
                PrvGrad = True
                Me.BackColor = Color.FromArgb(pubPopupColor(Form6.pubAccountIndex))
                Me.BackgroundImage = Nothing
            Case 99
                PrvGrad = False
                Try
                    ' The image is stretched over the whole form. If loading fails, a message box
                    ' is shown and End terminates the application.
                    Me.BackgroundImage = System.Drawing.Image.FromFile(pubPopupFile(Form6.pubAccountIndex))
                    Me.BackgroundImageLayout = ImageLayout.Stretch
                Catch
                    MsgBox("ポップアップ画像の設定に失敗しました。", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "エラー")
                    End
                End Try
        End Select
        ' The gradient end colour is always white, so each colour preset fades into white in the
        ' GradientMode direction.
        BackColor2 = Color.White

    End Sub

    '起動する
    Private Sub pictmail_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Calls Form6.CheckOnAll and starts the mailer only if the file exists. End then
        ' terminates the application either way.
        If System.IO.File.Exists(pubMailerPath) Then
            Form6.CheckOnAll()
            System.Diagnostics.Process.Start(pubMailerPath)
        End If
        End
    End Sub

    ''' <summary>
    ''' Re-applies the background and replaces the text of only the first sender and subject labels
    ''' found. Controls.Find matches names without regard to case, so "lblsubject" finds lblSubject.
    ''' No value is assigned, so the function returns 0.
    ''' </summary>
    Function ClearPopupNext(ByVal wkFrom As String, ByVal wkSubject As String) As Integer

        Call BackGroundImageSet()

        Dim lblFrom As Control() = Me.Controls.Find("lblFrom", True)
        If lblFrom.Length > 0 Then
            DirectCast(lblFrom(0), Label).Text = wkFrom

        End If

        Dim lblSubject As Control() = Me.Controls.Find("lblsubject", True)
        If lblSubject.Length > 0 Then
            DirectCast(lblSubject(0), Label).Text = wkSubject

        End If


    End Function

    '閉じる
    Private Function pictclose_Mouseclick()
        End
    End Function

    '閉じるボタンMouseMove
    Private Function pictclose_MouseMove()
        ' Restores the default cursor over the close button, so a resize cursor from the form edge
        ' does not linger there.
        Me.Cursor = Cursors.Default
        pictclose_MouseMove = 0
    End Function

    'メール一覧を表示
    Private Sub ClearMCpopup_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' Left clicks only. Right presses are handled in the MouseDown handler.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' ClearMCpopup2_MouseDown has already shown or hidden the body for this right button.
        Else

            ' A press that moved or resized the window is not treated as a click.
            If draggingflg = False Then

                Dim lblbody As TextBox = DirectCast(Form6.FindControl(Me, "lblbody"), TextBox)

                ' While collapsed, clicking a row ends the application. While expanded, it selects
                ' that mail for display.
                If lblbody.Visible = False Then
                    End
                Else
                    Try
                        '選択されたメールの内容を表示
                        Form6.MailIndex = DirectCast(sender, System.Windows.Forms.Label).Tag
                        If Form6.BackgroundWorker4.IsBusy <> True Then
                            Form6.BackgroundWorker4.RunWorkerAsync()
                        End If

                    Catch
                    End Try
                End If
            End If
        End If
    End Sub

    'メール本文の表示・非表示を切り替える
    Private Sub PopupMailView()
        ' Toggles between the collapsed list and the expanded view with the body box. Both
        ' directions animate on the UI thread with 10 ms sleeps, so input waits until the
        ' animation finishes.
        Dim lblbody As TextBox = DirectCast(Form6.FindControl(Me, "lblbody"), TextBox)
        Dim pctClose As PictureBox = DirectCast(Form6.FindControl(Me, "pctClose"), PictureBox)
        Dim wkHeight, wkNewHeight, wkTop, wkNewTop, wkWidth, wkNewWidth, wkLeft, wkNewLeft, cntHeight, cntWidth As Integer
        Dim stepHeight, stepWidth As Single
        Dim targetHeight, targetWidth As Integer
        Dim speed, ratioHW, ratioWH As Single

        If lblbody.Visible = False Then
            '拡大する
            pctClose.Visible = True
            wkHeight = Me.Height
            wkTop = Me.Top
            wkWidth = Me.Width
            wkLeft = Me.Left
            cntHeight = 1
            cntWidth = 1

            ' Target size when the widths differ: the width becomes FormWidth+495 and the height
            ' keeps the ratio of the provisional box. For example, 300x89 gives a provisional
            ' height of 289, ratioHW ≈ 0.963, and a target of 795x289.
            If Form6.pubFormWidth <> FormWidth Then
                targetWidth = FormWidth
                targetHeight = CInt(IIf(FormHeight <= 200, FormHeight + 200, FormHeight))
                ratioHW = targetHeight / targetWidth
                ratioWH = targetWidth / targetHeight
                If targetWidth <= FormWidth Then
                    targetWidth = FormWidth + 495
                    targetHeight = CInt(FormWidth * ratioHW)
                End If
                ' If the scaled height would not exceed the collapsed height, the height stays at
                ' FormHeight and the width is derived from it plus 495.
                If targetHeight <= FormHeight Then
                    targetHeight = FormHeight
                    targetWidth = CInt(FormHeight * ratioWH + 495)
                End If
            Else
                targetHeight = FormHeight
                targetWidth = FormWidth
            End If

            ' Counts 1 plus the pixels still to grow on each axis, for example 201 and 496 for
            ' 89→289 and 300→795.
            Do Until wkHeight >= targetHeight And wkWidth >= targetWidth
                If wkHeight < targetHeight Then
                    wkTop -= 1
                    wkHeight += 1
                    cntHeight += 1
                End If
                If wkWidth < targetWidth Then
                    wkLeft -= 1
                    wkWidth += 1
                    cntWidth += 1
                End If
            Loop

            ' Both branches come out to each count divided by 50, giving about 50 base frames. In
            ' the example that is 4.02 px of height and 9.92 px of width per frame at speed 1.
            If cntHeight < cntWidth Then
                stepHeight = 1 * (cntHeight / 50)
                stepWidth = cntWidth / cntHeight * (cntHeight / 50)
            Else
                stepHeight = cntHeight / cntWidth * (cntWidth / 50)
                stepWidth = 1 * (cntWidth / 50)
            End If

            speed = 1
            ' Each frame grows Height and moves Top up by the same amount, keeping the bottom edge
            ' fixed; width and Left do the same for the right edge. When the next step would reach
            ' the target, the size snaps to it and the position shifts by the remainder.
            Do Until Me.Height >= targetHeight And Me.Width >= targetWidth
                wkNewHeight = CInt(Me.Height + 1 * stepHeight * speed)
                wkNewTop = CInt(Me.Top - 1 * stepHeight * speed)
                If wkNewHeight < targetHeight Then
                    ' At the screen top, Top is clamped to 0 and the window grows downward
                    ' instead.
                    If wkNewTop <= 0 Then
                        Me.Top = 0
                    Else
                        Me.Top = wkNewTop
                    End If
                    Me.Height = wkNewHeight
                Else
                    Me.Top -= targetHeight - Me.Height
                    Me.Height = targetHeight
                End If

                wkNewWidth = CInt(Me.Width + 1 * stepWidth * speed)
                wkNewLeft = CInt(Me.Left - 1 * stepWidth * speed)
                If wkNewWidth < targetWidth Then
                    If wkNewLeft <= 0 Then
                        Me.Left = 0
                    Else
                        Me.Left = wkNewLeft
                    End If
                    Me.Width = wkNewWidth
                Else
                    Me.Left -= targetWidth - Me.Width
                    Me.Width = targetWidth
                End If

                Me.Refresh()
                ' Speed rises by 0.05 each frame, so the animation accelerates.
                speed = speed + 0.05
                System.Threading.Thread.Sleep(10)
            Loop
            Me.Refresh()

            ' The body box is shown and filled only after the animation ends. It is sized 5 px
            ' narrower than in the border-resize path.
            lblbody.Visible = True
            If Form6.BackgroundWorker4.IsBusy <> True Then
                Form6.BackgroundWorker4.RunWorkerAsync()
            End If
            lblbody.Height = Me.Height - lblbody.Top - 10
            lblbody.Width = Me.Width - (30 + Form6.pubFormWidth + 10) - 15 - 5
            Me.Refresh()
        Else
            '元の大きさに戻す
            lblbody.Visible = False
            ' Collapsing hides the close button together with the body box, before the shrink
            ' animation starts.
            pctClose.Visible = False
            wkHeight = Me.Height
            wkTop = Me.Top
            wkWidth = Me.Width
            wkLeft = Me.Left
            cntHeight = 1
            cntWidth = 1

            ' Counts the pixels to remove on each axis, mirroring the expand count.
            Do Until wkHeight <= FormHeight And wkWidth <= FormWidth
                If wkHeight > FormHeight Then
                    wkTop += 1
                    wkHeight -= 1
                    cntHeight += 1
                End If
                If wkWidth > FormWidth Then
                    wkLeft += 1
                    wkWidth -= 1
                    cntWidth += 1
                End If
            Loop

            If cntHeight < cntWidth Then
                stepHeight = 1 * (cntHeight / 50)
                stepWidth = cntWidth / cntHeight * (cntHeight / 50)
            Else
                stepHeight = cntHeight / cntWidth * (cntWidth / 50)
                stepWidth = 1 * (cntWidth / 50)
            End If

            speed = 1
            ' Each frame shrinks Height and moves Top down by the same amount, keeping the bottom
            ' edge fixed. Once the next step would pass FormHeight or FormWidth, the size snaps to
            ' the collapsed value.
            Do Until Me.Height <= FormHeight And Me.Width <= FormWidth
                wkNewHeight = CInt(Me.Height - 1 * stepHeight * speed)
                wkNewTop = CInt(Me.Top + 1 * stepHeight * speed)
                If wkNewHeight > FormHeight Then
                    If wkNewTop <= 0 Then
                        Me.Top = 0
                    Else
                        Me.Top = wkNewTop
                    End If
                    Me.Height = wkNewHeight
                Else
                    Me.Top += Me.Height - FormHeight
                    Me.Height = FormHeight
                End If

                wkNewWidth = CInt(Me.Width - 1 * stepWidth * speed)
                wkNewLeft = CInt(Me.Left + 1 * stepWidth * speed)
                If wkNewWidth > FormWidth Then
                    If wkNewLeft <= 0 Then
                        Me.Left = 0
                    Else
                        Me.Left = wkNewLeft
                    End If
                    Me.Width = wkNewWidth
                Else
                    Me.Left += Me.Width - FormWidth
                    Me.Width = FormWidth
                End If

                Me.Refresh()
                speed = speed + 0.05
                System.Threading.Thread.Sleep(10)
            Loop
            Me.Refresh()
        End If
    End Sub


#Region "グラデーション背景"

    Dim PrvGrad As Boolean
    Dim _GradientMode As LinearGradientMode = LinearGradientMode.Vertical
    Dim _BackColor As Color
    Dim _BackColor2 As Color

    ''' <summary>
    ''' OnPaintBackgroundメソッドをオーバーライドする
    ''' </summary>
    ''' <param name="e"></param>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)

        ' A zero-height client rectangle cannot build a gradient brush, so painting is skipped.
        If Me.ClientRectangle.Height = 0 Then
            Exit Sub
        End If
        ' Image backgrounds use the standard painting, which draws the stretched BackgroundImage.
        If PrvGrad = False Then
            MyBase.OnPaintBackground(e)
            Exit Sub
        End If

        '背景色が透過かどうか調べる
        If Me.BackColor = Color.Transparent OrElse
           Me.BackColor2 = Color.Transparent Then
            ' If either gradient colour is transparent, the base background is painted first so it
            ' shows through the transparent parts.
            Call MyBase.OnPaintBackground(e)
        End If

        'グラデーションブラシを作成
        Using b As New System.Drawing.Drawing2D.LinearGradientBrush(
            Me.ClientRectangle, Me.BackColor, Me.BackColor2, Me.GradientMode)
            '塗りつぶす
            e.Graphics.FillRectangle(b, Me.ClientRectangle)
        End Using

        '縁取り
        Dim rect As Rectangle = Me.ClientRectangle
        ' Shrinks the rectangle by 1 px so the sunken 3D border is drawn just inside the client
        ' edge.
        rect.Inflate(-1, -1)
        ControlPaint.DrawBorder3D(e.Graphics, rect,
            Border3DStyle.Sunken)

    End Sub

    ''' <summary>
    ''' コンポーネントの背景色
    ''' </summary>
    Public Shadows Property BackColor As Color
        Get
            ' Shadows the form's BackColor, so values set here are stored only in _BackColor and
            ' drive the gradient. An unset value (Color.Empty) falls back to the parent's colour
            ' or the default.
            If _BackColor <> Nothing Then
                Return _BackColor
            Else
                If Me.Parent IsNot Nothing Then
                    Return Me.Parent.BackColor
                Else
                    Return Control.DefaultBackColor
                End If
            End If
        End Get
            Set(ByVal Value As Color)
                _BackColor = Value
                ' Invalidating repaints the gradient with the new start colour.
                Me.Invalidate()
            End Set
    End Property
    Public Overrides Sub ResetBackColor()
        ' Assigning Nothing stores Color.Empty, which makes the getter fall back again.
        Me.BackColor = Nothing
    End Sub

    ''' <summary>
    ''' シリアル化の必要があればYesを返す
    ''' </summary>
    Private Function ShouldSerializeBackColor() As Boolean
        ' Uses the ShouldSerialize naming pattern that the Windows Forms designer looks up by
        ' property name. It returns True only when a colour has been set.
        Return Me._BackColor <> Nothing
    End Function

    ''' <summary>
    ''' コンポーネントの背景色のグラデーションの終了色
    ''' </summary>
    <Category("表示")>
    <Description("コンポーネントの背景色のグラデーションの終了色です。")>
    Public Property BackColor2 As Color
        Get
            ' Same fallback as BackColor: an unset end colour takes the parent's colour or the
            ' default.
            If _BackColor2 <> Nothing Then
                Return _BackColor2
            Else
                If Me.Parent IsNot Nothing Then
                    Return Me.Parent.BackColor
                Else
                    Return Control.DefaultBackColor
                End If
            End If
        End Get
        Set(ByVal Value As Color)
            _BackColor2 = Value
            Me.Invalidate()
        End Set
    End Property
    Public Sub ResetBackColor2()
        Me.BackColor2 = Nothing
    End Sub

    ''' <summary>
    ''' シリアル化の必要があればYesを返す
    ''' </summary>

    Private Function ShouldSerializeBackColor2() As Boolean
        ' True only when an end colour has been set.
        Return Me._BackColor2 <> Nothing
    End Function

    ''' <summary>
    ''' コンポーネントの背景色のグラデーションの方向
    ''' </summary>
    <Category("表示")>
    <DefaultValue(GetType(LinearGradientMode), "Horizontal")>
    <Description("コンポーネントの背景色のグラデーションの方向です。")>
    Public Property GradientMode As LinearGradientMode
        Get
            Return Me._GradientMode
        End Get
        Set(ByVal value As LinearGradientMode)
            ' Changing the direction repaints the background immediately.
            Me._GradientMode = value
            Me.Invalidate()
        End Set
    End Property

#End Region

    'スクロールされた時の処理
    Private Sub ClearMCpopup2_Scroll(sender As Object, e As ScrollEventArgs) Handles Me.Scroll
        ' After a scroll the whole form is repainted, so the gradient and border are redrawn
        ' across the full client area.
        Me.Refresh()
    End Sub

End Class
