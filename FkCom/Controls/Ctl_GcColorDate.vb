Imports GrapeCity.Win.Editors

''' <summary>日付入力（フォーカス・ロックで背景色が変わる。範囲を yyyy/MM/dd の文字列で持つ）</summary>
Public Class Ctl_GcColorDate
    Inherits GcDateTime

    Private m_NormalBackColor As Color = Color.Empty

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New(container)
    End Sub

    ''' <summary>入力可能な最小日付（yyyy/MM/dd）</summary>
    Public Property orgMinValue As String
        Get
            ' Formatted with the invariant culture so the slashes stay literal and the result is
            ' always yyyy/MM/dd, whatever the regional settings.
            Return Me.MinDate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)
        End Get
        Set(ByVal value As String)
            ' Text that ToDate cannot parse, including Nothing or an empty string, falls back to
            ' the default passed here, which removes any practical lower limit.
            Me.MinDate = ToDate(value, New Date(1, 1, 1))
        End Set
    End Property

    ''' <summary>入力可能な最大日付（yyyy/MM/dd）</summary>
    Public Property orgMaxValue As String
        Get
            Return Me.MaxDate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)
        End Get
        Set(ByVal value As String)
            ' Unparsable or empty text falls back to the last day of year 9999, which lifts the
            ' upper limit.
            Me.MaxDate = ToDate(value, New Date(9999, 12, 31))
        End Set
    End Property

    ''' <summary>範囲外・不正な日付の入力を確定したときの処理</summary>
    Public Property orgInvalidValueAction As ValueProcessOption
        Get
            Return Me.InvalidInputAction
        End Get
        Set(ByVal value As ValueProcessOption)
            Me.InvalidInputAction = value
        End Set
    End Property

    ''' <summary>
    ''' Accepts three exact layouts: zero-padded with slashes, one-digit month and day with slashes,
    ''' and eight digits with no separators; any other form, such as hyphens, returns PI_Default.
    ''' The value is trimmed first because DateTimeStyles.None rejects surrounding spaces, and
    ''' Nothing is treated as an empty string.
    ''' </summary>
    Private Shared Function ToDate(ByVal PI_Value As String, ByVal PI_Default As Date) As Date
        Dim d As Date
        If Date.TryParseExact(If(PI_Value, "").Trim(), New String() {"yyyy/MM/dd", "yyyy/M/d", "yyyyMMdd"}, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then
            Return d
        End If
        Return PI_Default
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
        ' Uses Me.Focused so a control that is locked or unlocked while it has focus keeps its
        ' focused colour state.
        CtlDef.ShowInputColor(Me, m_NormalBackColor, Me.Focused, Me.ReadOnly)
        MyBase.OnReadOnlyChanged(e)
    End Sub

End Class
