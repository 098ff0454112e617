Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields

''' <summary>数値入力（フォーカス・ロックで背景色が変わる。範囲・桁数・矢印キーの扱いを持つ）</summary>
Public Class Ctl_GcColorNum
    Inherits GcNumber

    Private m_NormalBackColor As Color = Color.Empty

    ''' <summary>矢印キー（↑↓）を値の増減に使わず、KeyDownArrow で知らせる</summary>
    Public Property orgDisableArrowKeys As Boolean = False

    ''' <summary>↑↓キー押下（orgDisableArrowKeys のとき、KeyDown の代わりに発生）</summary>
    Public Event KeyDownArrow As KeyEventHandler

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New(container)
    End Sub

    ''' <summary>入力可能な最小値</summary>
    Public Property orgMinValue As Decimal
        Get
            Return Me.MinValue
        End Get
        Set(ByVal value As Decimal)
            Me.MinValue = value
        End Set
    End Property

    ''' <summary>入力可能な最大値</summary>
    Public Property orgMaxValue As Decimal
        Get
            Return Me.MaxValue
        End Get
        Set(ByVal value As Decimal)
            Me.MaxValue = value
        End Set
    End Property

    ''' <summary>範囲外・不正な値の入力を確定したときの処理</summary>
    Public Property orgInvalidValueAction As ValueProcessOption
        Get
            Return Me.InvalidInputAction
        End Get
        Set(ByVal value As ValueProcessOption)
            Me.InvalidInputAction = value
        End Set
    End Property

    ''' <summary>入力の整数部桁数</summary>
    Public ReadOnly Property orgInputIntKeta As Integer
        Get
            ' Reads back what SetInputFields last wrote to the integer part's MaxDigits.
            Return Me.Fields.IntegerPart.MaxDigits
        End Get
    End Property

    ''' <summary>入力の小数部桁数</summary>
    Public ReadOnly Property orgInputDecKeta As Integer
        Get
            Return Me.Fields.DecimalPart.MaxDigits
        End Get
    End Property

    ''' <summary>入力書式：整数部・小数部の桁数と桁区切り（PI_Mask に "," があれば 3 桁区切り）</summary>
    Public Sub SetInputFields(ByVal PI_IntKeta As Integer, ByVal PI_DecKeta As Integer, ByVal PI_Mask As String)
        With Me.Fields
            ' MinDigits is always reset to 1, whatever the arguments.
            .IntegerPart.MaxDigits = PI_IntKeta
            .IntegerPart.MinDigits = 1
            ' Only the presence of a comma in PI_Mask matters; other mask characters are ignored
            ' and Nothing means no grouping. With grouping on, 1234567 is entered as 1,234,567;
            ' group size 0 with a null separator turns grouping off.
            If PI_Mask IsNot Nothing AndAlso PI_Mask.Contains(",") Then
                .IntegerPart.GroupSizes = New Integer() {3}
                .IntegerPart.GroupSeparator = ","c
            Else
                .IntegerPart.GroupSizes = New Integer() {0}
                .IntegerPart.GroupSeparator = ChrW(0)
            End If
            ' Min and max decimal digits are set equal so the decimal part is always full width,
            ' e.g. with PI_DecKeta 2 a value of 1.5 appears as 1.50.
            .DecimalPart.MaxDigits = PI_DecKeta
            .DecimalPart.MinDigits = PI_DecKeta
        End With
        ' Re-assigning the current value makes the control render it again under the new fields.
        Me.Value = Me.Value
    End Sub

    ''' <summary>表示書式：小数部の桁数（その桁まで 0 を表示）と整数部の桁区切り文字（空なら区切りなし）</summary>
    Public Sub SetDisplayFields(ByVal PI_DecKeta As Integer, ByVal PI_Separator As String)
        Dim intPart As New NumberIntegerPartDisplayField()
        ' Only the first character of PI_Separator is used, always in groups of three; Nothing or
        ' an empty string gives no separator.
        If String.IsNullOrEmpty(PI_Separator) Then
            intPart.GroupSizes = New Integer() {0}
            intPart.GroupSeparator = ChrW(0)
        Else
            intPart.GroupSizes = New Integer() {3}
            intPart.GroupSeparator = PI_Separator.Chars(0)
        End If
        ' The display fields are rebuilt from scratch in the order sign, integer part, then
        ' decimal separator and decimal part.
        Me.DisplayFields.Clear()
        Me.DisplayFields.Add(New NumberSignDisplayField())
        Me.DisplayFields.Add(intPart)
        ' When PI_DecKeta is 0 or negative, neither the separator nor the decimal part is added,
        ' so only the integer is shown.
        If PI_DecKeta > 0 Then
            Me.DisplayFields.Add(New NumberDecimalSeparatorDisplayField())
            Me.DisplayFields.Add(New NumberDecimalPartDisplayField() With {.MinDigits = PI_DecKeta, .MaxDigits = PI_DecKeta})
        End If
        Me.Value = Me.Value
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' keyData must equal Up or Down exactly, so combinations such as Shift+Up reach the base
        ' class unchanged.
        If orgDisableArrowKeys AndAlso (keyData = Keys.Up OrElse keyData = Keys.Down) Then
            Dim e As New KeyEventArgs(keyData)
            RaiseEvent KeyDownArrow(Me, e)
            ' Returning True marks the key as processed, so the base spin handling and the KeyDown
            ' event do not run; setting e.Handled in a handler has no effect.
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        CtlDef.ShowInputColor(Me, m_NormalBackColor, True, Me.ReadOnly)
        MyBase.OnGotFocus(e)
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        CtlDef.ShowInputColor(Me, m_NormalBackColor, False, Me.ReadOnly)
        MyBase.OnLostFocus(e)
    End Sub

    Protected Overrides Sub OnReadOnlyChanged(ByVal e As EventArgs)
        CtlDef.ShowInputColor(Me, m_NormalBackColor, Me.Focused, Me.ReadOnly)
        MyBase.OnReadOnlyChanged(e)
    End Sub

End Class
