Imports GrapeCity.Win.Editors

''' <summary>入力コントロールの共通定義（色・ショートカットキー）</summary>
Public Module CtlDef

    ''' <summary>ロック（入力不可）項目の背景色</summary>
    Public ReadOnly lockedBackColor As Color = Color.FromArgb(219, 255, 150)
    ''' <summary>メモボタンの色（メモあり／なし）</summary>
    Public ReadOnly btnColorMemoOn As Color = Color.FromArgb(255, 255, 128)
    Public ReadOnly btnColorMemoOff As Color = SystemColors.Control
    ''' <summary>フォーカスのある入力項目の背景色</summary>
    Friend ReadOnly focusBackColor As Color = Color.FromArgb(255, 255, 192)

    ''' <summary>
    ''' フォーム上の入力コントロールに Enter（次項目）・Shift+Enter（前項目）のショートカットを設定する。
    ''' PI_Names に挙げたコントロールは対象外（自身の KeyDown で Enter を処理する）。
    ''' PI_Enter が False のときは何も登録しない（フォームの KeyDown が移動を受け持つ）。
    ''' </summary>
    Public Sub SetShortcuts(ByVal PI_Form As Form, ByVal PI_Shortcut As GcShortcut, ByVal PI_Names As String(), Optional ByVal PI_Enter As Boolean = True)
        Dim names As New List(Of String)
        ' Nothing means no control is excluded.
        If PI_Names IsNot Nothing Then names.AddRange(PI_Names)
        For Each ctl As Control In InputControls(PI_Form)
            If Not names.Contains(ctl.Name) Then
                ' No extra keys are passed here, so only Enter and Shift+Enter are set, and only
                ' when PI_Enter is True.
                SetShortcuts_Control(ctl, PI_Shortcut, Nothing, PI_Enter)
            End If
        Next
    End Sub

    ''' <summary>1 つのコントロールに Enter・Shift+Enter の移動を設定する（PI_Enter が True のとき）。PI_Keys は追加で次項目へ移るキー。</summary>
    Public Sub SetShortcuts_Control(ByVal PI_Control As Control, ByVal PI_Shortcut As GcShortcut, ByVal PI_Keys As Keys(), ByVal PI_Enter As Boolean)
        ' keys and actions are parallel lists, and entry n of each forms one shortcut.
        Dim keys As New List(Of Keys)
        Dim actions As New List(Of String)
        If PI_Enter Then
            keys.Add(Windows.Forms.Keys.Enter) : actions.Add("NextControl")
            keys.Add(Windows.Forms.Keys.Enter Or Windows.Forms.Keys.Shift) : actions.Add("PreviousControl")
        End If
        If PI_Keys IsNot Nothing Then
            For Each k As Keys In PI_Keys
                keys.Add(k) : actions.Add("NextControl")
            Next
        End If
        ' With PI_Enter False and no extra keys there is nothing to register.
        If keys.Count = 0 Then Exit Sub
        ' Every shortcut targets the GcShortcut itself, which carries out the named action.
        Dim targets(keys.Count - 1) As Object
        For i As Integer = 0 To targets.Length - 1
            targets(i) = PI_Shortcut
        Next
        PI_Shortcut.SetShortcuts(PI_Control, New ShortcutCollection(keys.ToArray(), targets, actions.ToArray()))
    End Sub

    ''' <summary>ドロップダウン（リスト・カレンダー）が開いているか</summary>
    Public Function GetCustomControlIsDroppedDown(ByVal PI_Control As Object) As Boolean
        Dim edt As EditBase = TryCast(PI_Control, EditBase)
        ' Anything that is not an EditBase counts as closed.
        Return edt IsNot Nothing AndAlso edt.DroppedDown
    End Function

    ''' <summary>フォーム配下の入力コントロール（InputMan・チェック・ラジオ）</summary>
    Private Iterator Function InputControls(ByVal PI_Parent As Control) As IEnumerable(Of Control)
        For Each ctl As Control In PI_Parent.Controls
            ' A matching control is returned without searching its children. Any other container
            ' is searched recursively to any depth.
            If TypeOf ctl Is EditBase OrElse TypeOf ctl Is CheckBox OrElse TypeOf ctl Is RadioButton Then
                Yield ctl
            ElseIf ctl.HasChildren Then
                For Each c As Control In InputControls(ctl)
                    Yield c
                Next
            End If
        Next
    End Function

    ''' <summary>入力項目の背景色：ロック中はロック色、フォーカス中はフォーカス色、他は通常色（PIO_Normal に保持）</summary>
    Friend Sub ShowInputColor(ByVal PI_Control As Control, ByRef PIO_Normal As Color, ByVal PI_Focused As Boolean, ByVal PI_Locked As Boolean)
        ' 今の色が制御の色でなければ、プログラム・デザイナーの設定した通常色
        If PI_Control.BackColor <> focusBackColor AndAlso PI_Control.BackColor <> lockedBackColor Then
            ' Example: a white box gains focus, so White is stored and the focus color is set. On
            ' leaving, the current color is the focus color, so White stays stored and is
            ' restored. A normal color equal to the focus or locked color is never stored.
            PIO_Normal = PI_Control.BackColor
        End If
        ' Locked takes precedence over focused.
        If PI_Locked Then
            PI_Control.BackColor = lockedBackColor
        ElseIf PI_Focused Then
            PI_Control.BackColor = focusBackColor
        ElseIf Not PIO_Normal.IsEmpty Then
            ' Until a normal color has been stored, the current color is left unchanged.
            PI_Control.BackColor = PIO_Normal
        End If
    End Sub

End Module
