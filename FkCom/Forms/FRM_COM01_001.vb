''' <summary>
''' 全プログラムのメイン画面の基底フォーム。
''' タイトル(pnlTitle/lblFrmTitle/titleMenu)、本体(pnl1)、フッタ(pnlFoot)のファンクションボタン btnF5～btnF12 を持つ。
''' F5～F12 キーは対応するボタンを押し、ボタンは SubF5Syori～SubF12Syori を呼ぶ。F12 は画面を閉じる。
''' </summary>
Partial Public Class FRM_COM01_001

    ''' <summary>SyoriBtnChg で状態を変えるボタン。</summary>
    Public Enum SyoriBtnIdxCom As Integer
        ''' <summary>
        ''' Values equal the key numbers, so SyoriBtnChg maps F8 to Keys.F5 + 3 = Keys.F8. There is
        ''' no F12 entry, so the close button cannot be changed through SyoriBtnChg.
        ''' </summary>
        F5 = 5
        F6 = 6
        F7 = 7
        F8 = 8
        F9 = 9
        F10 = 10
        F11 = 11
    End Enum

    ''' <summary>ボタンの状態。OutOfUse=使用不可、CanUse=使用可、InUse=押下中(押せない)。</summary>
    Public Enum SyoriBtnState As Integer
        OutOfUse = 0
        CanUse = 1
        InUse = 2
    End Enum

    ''' <summary>
    ''' Back color that marks a button as InUse. The other states restore SystemColors.Control.
    ''' </summary>
    Private Shared ReadOnly s_colorInUse As Color = Color.FromArgb(255, 224, 160)

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Handles ではなく AddHandler で結ぶ: 派生側がボタンのプロパティを上書きしても効くように。
        For Each btn As Button In FKeyButtons()
            ' The loop covers btnF12 too, so clicking it reaches SubF12Syori.
            AddHandler btn.Click, AddressOf btnFKey_Click
        Next
    End Sub

    ''' <summary>btnF5～btnF12 の順のボタン。</summary>
    Private Function FKeyButtons() As Button()
        ' The order matters because GetFKeyButton indexes this array by the key's offset from F5.
        Return New Button() {btnF5, btnF6, btnF7, btnF8, btnF9, btnF10, btnF11, btnF12}
    End Function

    ''' <summary>キーに当たるファンクションボタン。F5～F12 以外は Nothing。</summary>
    Protected Function GetFKeyButton(ByVal PI_Key As Keys) As Button
        ' Keys.F5 to Keys.F12 are consecutive values, so F9 gives index 4, which is btnF9. A key
        ' value carrying modifier bits falls outside the range and gives Nothing.
        If PI_Key < Keys.F5 OrElse PI_Key > Keys.F12 Then Return Nothing
        Return FKeyButtons()(PI_Key - Keys.F5)
    End Function

    ''' <summary>処理ボタンの状態を変える。</summary>
    Public Sub SyoriBtnChg(ByVal PI_Idx As SyoriBtnIdxCom, ByVal PI_State As SyoriBtnState)
        Dim btn As Button = GetFKeyButton(CType(Keys.F5 + (PI_Idx - SyoriBtnIdxCom.F5), Keys))
        ' Nothing only for an index outside F5 to F12.
        If btn Is Nothing Then Exit Sub
        Select Case PI_State
            Case SyoriBtnState.CanUse
                btn.Enabled = True
                btn.BackColor = SystemColors.Control
            Case SyoriBtnState.InUse
                btn.Enabled = False
                btn.BackColor = s_colorInUse
            ' OutOfUse, and any undefined state, disable the button with the normal color.
            Case Else
                btn.Enabled = False
                btn.BackColor = SystemColors.Control
        End Select
    End Sub

    ''' <summary>F5～F12 キーで対応するボタンを押す。派生画面の KeyDown が Handled にしたキーは押さない。</summary>
    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        ' Raises KeyDown first, so a derived screen's handler can set Handled and keep the key.
        MyBase.OnKeyDown(e)
        ' Keys pressed with Shift, Ctrl or Alt, and any key on a disabled form, are left alone.
        If e.Handled OrElse e.Modifiers <> Keys.None OrElse Not Me.Enabled Then Exit Sub
        Dim btn As Button = GetFKeyButton(e.KeyCode)
        If btn Is Nothing OrElse Not btn.Enabled OrElse Not btn.Visible Then Exit Sub
        e.Handled = True
        ' ボタンを押した時と同じく、入力中の項目の検証(フォーカス移動で起きる)が通らなければ押さない。
        ' 処理の後もフォーカスがボタンにあれば、入力していた項目に戻す。
        Dim prev As Control = Me.ActiveControl
        ' Descends through nested containers to the control that actually holds focus, so it can
        ' be refocused afterwards.
        While TypeOf prev Is ContainerControl AndAlso CType(prev, ContainerControl).ActiveControl IsNot Nothing
            prev = CType(prev, ContainerControl).ActiveControl
        End While
        ' Moving focus to the button fires the previous control's validation. If validation is
        ' cancelled, focus stays put and the key is dropped.
        If Me.ContainsFocus AndAlso Not btn.Focused Then
            btn.Focus()
            If Not btn.Focused Then Exit Sub
        End If
        ' Calls the same dispatcher as a mouse click, so both routes run the same SubFnSyori.
        btnFKey_Click(btn, EventArgs.Empty)
        ' Refocuses only if the handler left focus on the button, so a handler that moved focus
        ' keeps its choice. A control that cannot take focus is skipped.
        If btn.Focused AndAlso prev IsNot Nothing AndAlso prev IsNot btn AndAlso prev.CanFocus Then prev.Focus()
    End Sub

    Private Sub btnFKey_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Select Case True takes the first branch whose button is the sender. An unknown sender
        ' does nothing.
        Select Case True
            Case sender Is btnF5 : SubF5Syori()
            Case sender Is btnF6 : SubF6Syori()
            Case sender Is btnF7 : SubF7Syori()
            Case sender Is btnF8 : SubF8Syori()
            Case sender Is btnF9 : SubF9Syori()
            Case sender Is btnF10 : SubF10Syori()
            Case sender Is btnF11 : SubF11Syori()
            Case sender Is btnF12 : SubF12Syori()
        End Select
    End Sub

    ''' <summary>
    ''' Empty by default, so derived screens override only the keys they use.
    ''' </summary>
    Protected Overridable Sub SubF5Syori()
    End Sub

    Protected Overridable Sub SubF6Syori()
    End Sub

    Protected Overridable Sub SubF7Syori()
    End Sub

    Protected Overridable Sub SubF8Syori()
    End Sub

    Protected Overridable Sub SubF9Syori()
    End Sub

    Protected Overridable Sub SubF10Syori()
    End Sub

    Protected Overridable Sub SubF11Syori()
    End Sub

    ''' <summary>F12 終了: 画面を閉じる。</summary>
    Protected Overridable Sub SubF12Syori()
        ' Close raises the usual FormClosing, so a derived screen can still cancel it there.
        Me.Close()
    End Sub

    ''' <summary>ウィンドウの表題はタイトルラベルの文字。</summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' Set before MyBase.OnLoad, so Load handlers run afterwards and may replace the caption.
        ' An empty label keeps the designer caption.
        If lblFrmTitle.Text <> "" Then Me.Text = lblFrmTitle.Text
        MyBase.OnLoad(e)
    End Sub

    ''' <summary>
    ''' Mono では Application.Run の画面を読込中 (Load) に使用不可にすると、ウィンドウが使用不可のまま残り
    ''' Enabled = True でも戻らない (クリックがすべて画面自体に行く)。使用可に戻った時にウィンドウにも伝える。
    ''' </summary>
    Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
        MyBase.OnEnabledChanged(e)
        ' Disabling needs no action here. The IsHandleCreated check keeps Me.Handle from creating
        ' a handle early.
        If Not Me.Enabled OrElse Not Me.IsHandleCreated Then Exit Sub
        ' XplatUI is looked up by name with reflection. Where the type or its EnableWindow method
        ' is not found, nothing is done.
        Dim xplat As Type = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUI")
        Dim mi As Reflection.MethodInfo = If(xplat Is Nothing, Nothing, xplat.GetMethod("EnableWindow", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public))
        ' Passes the window handle and True, enabling the native window again.
        If mi IsNot Nothing Then mi.Invoke(Nothing, New Object() {Me.Handle, True})
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Disposes the designer-created components, and the base Dispose still runs if that
            ' throws.
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
