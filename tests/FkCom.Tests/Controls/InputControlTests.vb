Imports System.Threading
Imports GrapeCity.Win.Editors
Imports NUnit.Framework

''' <summary>入力コントロール：数値・日付の入力の読み取りと範囲外の扱い。</summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class InputControlTests

    ''' <summary>
    ''' m_Other is where Type sends focus after typing, so each control's leave processing runs.
    ''' </summary>
    Private m_Form As Form
    Private m_Other As TextBox

    <SetUp>
    Public Sub SetUp()
        m_Form = New Form()
        m_Other = New TextBox()
        m_Form.Controls.Add(m_Other)
    End Sub

    <TearDown>
    Public Sub TearDown()
        m_Form.Dispose()
    End Sub

    ''' <summary>利用者の入力：コントロールにフォーカスを移し、文字を打ち、次の項目へ移る。</summary>
    Private Sub Type(ByVal PI_Ctl As Control, ByVal PI_Text As String)
        ' Focus can only move onto a shown form, so the form is shown on the first call.
        If Not m_Form.Visible Then m_Form.Show()
        PI_Ctl.Focus()
        Application.DoEvents()
        ' Without focus, the typing and leaving below would test nothing, so this fails early.
        Assert.That(PI_Ctl.ContainsFocus, [Is].True, "focus")
        ' Every control passed in must derive from TextBoxBase, or DirectCast throws.
        Dim tb As TextBoxBase = DirectCast(PI_Ctl, TextBoxBase)
        tb.SelectAll()
        ' After SelectAll, SelectedText replaces the whole content, as overtyping does.
        tb.SelectedText = PI_Text
        m_Other.Focus()
        ' DoEvents runs the leave and validation work before the caller's asserts read the value.
        Application.DoEvents()
    End Sub

    <Test>
    Public Sub NumberTakesTypedDigitsAndShowsItsDisplayForm()
        Dim num As New Ctl_GcColorNum()
        m_Form.Controls.Add(num)
        num.SetInputFields(4, 2, "")
        num.SetDisplayFields(2, ",")
        num.orgMinValue = 0D
        num.orgMaxValue = 9999.99D
        Type(num, "1234.5")
        Assert.That(num.Value, [Is].EqualTo(1234.5D))
        Assert.That(num.Modified, [Is].True)
        ' The typed 1234.5 keeps its value, while the display form adds the separator and pads to
        ' two decimals: "1,234.50".
        Assert.That(num.DisplayText, [Is].EqualTo("1,234.50"))
    End Sub

    ''' <summary>
    ''' With Clear an out-of-range entry leaves no value. With Restore it returns to the 12 set
    ''' before typing.
    ''' </summary>
    <TestCase(ValueProcessOption.Clear, Nothing)>
    <TestCase(ValueProcessOption.Restore, 12)>
    Public Sub NumberOutOfRangeFollowsTheInvalidValueAction(ByVal PI_Action As ValueProcessOption, ByVal PI_Expected As Object)
        Dim num As New Ctl_GcColorNum()
        m_Form.Controls.Add(num)
        num.SetInputFields(6, 0, "")
        num.orgMinValue = 0D
        num.orgMaxValue = 999D
        num.orgInvalidValueAction = PI_Action
        num.Value = 12
        ' 1,000 is above the maximum of 999, and the next entry, -3, is below the minimum of 0.
        ' Both must give the same outcome.
        Type(num, "1,000")
        ' The If takes the type Decimal?, so Nothing compares as an empty value rather than as
        ' decimal zero.
        Assert.That(num.Value, [Is].EqualTo(If(PI_Expected Is Nothing, Nothing, CType(CDec(PI_Expected), Decimal?))))
        Type(num, "-3")
        Assert.That(num.Value, [Is].EqualTo(If(PI_Expected Is Nothing, Nothing, CType(CDec(PI_Expected), Decimal?))))
    End Sub

    <Test>
    Public Sub DateReadsShortFormsAndKeepsItsTextInInputForm()
        Dim dt As New Ctl_GcColorDate()
        m_Form.Controls.Add(dt)
        ' The extra day-of-week part appears only in DisplayText; Text keeps the input form, as
        ' the asserts show.
        dt.DisplayFields.AddRange("yyyy/MM/dd(ddd)")
        ' Eight digits are expected to be read as year, month and day.
        Type(dt, "20240105")
        Assert.That(dt.Value, [Is].EqualTo(New Date(2024, 1, 5)))
        Assert.That(dt.Text, [Is].EqualTo("2024/01/05"))
        Assert.That(dt.DisplayText, [Is].EqualTo("2024/01/05(金)"))
        ' Month and day without a year take the current year.
        Type(dt, "2/3")
        Assert.That(dt.Value, [Is].EqualTo(New Date(Today.Year, 2, 3)))
        ' A single number is read as the day in the current year and month.
        Type(dt, "9")
        Assert.That(dt.Value, [Is].EqualTo(New Date(Today.Year, Today.Month, 9)))
    End Sub

    <Test>
    Public Sub DateOutsideItsRangeOrNoDateIsCleared()
        Dim dt As New Ctl_GcColorDate()
        m_Form.Controls.Add(dt)
        dt.orgMinValue = "2000/01/01"
        dt.orgMaxValue = "2099/12/31"
        ' SetToNull empties the value when the entry is refused.
        dt.orgInvalidValueAction = ValueProcessOption.SetToNull
        ' A value is set first, so a null afterwards proves the entry cleared it.
        dt.Value = New Date(2024, 1, 5)
        Type(dt, "1999/12/31")
        Assert.That(dt.Value, [Is].Null)
        dt.Value = New Date(2024, 1, 5)
        ' This day does not exist in its month, so it counts as no date: both the value and the
        ' text end up empty.
        Type(dt, "2024/02/30")
        Assert.That(dt.Value, [Is].Null)
        Assert.That(dt.Text, [Is].EqualTo(""))
    End Sub

    <Test>
    Public Sub ComboListGivesTheTagOfTheChosenText()
        Dim cbo As New Ctl_GcColorCombo()
        m_Form.Controls.Add(cbo)
        cbo.DropDownStyle = ComboBoxStyle.DropDownList
        ' Each list entry carries a tag beside its text.
        cbo.AddList("税込", 1)
        cbo.AddList("税抜", 2)
        ' In DropDownList style, setting Text selects the matching entry: "税抜" is the second
        ' entry, index 1, with tag 2.
        cbo.Text = "税抜"
        Assert.That(cbo.SelectedIndex, [Is].EqualTo(1))
        Assert.That(cbo.SelectedItem.Tag, [Is].EqualTo(2))
        ' A selection made from code is not counted as a change.
        Assert.That(cbo.Modified, [Is].False)
        cbo.Items.Clear()
        Assert.That(cbo.SelectedIndex, [Is].EqualTo(-1))
        Assert.That(cbo.Text, [Is].EqualTo(""))
    End Sub

    ''' <summary>キー押下：フォーカスのあるコントロールへ WM_KEYDOWN を送る。</summary>
    Private Shared Sub Press(ByVal PI_Ctl As Control, ByVal PI_Key As Keys)
        ' Only the key code goes into the message parameter; Keys.KeyCode masks off the modifier
        ' bits. The full key, modifiers included, reaches OnKeyDown below.
        Dim msg As Message = Message.Create(PI_Ctl.Handle, &H100, New IntPtr(CInt(PI_Key And Keys.KeyCode)), IntPtr.Zero)
        ' PreProcessMessage lets the control and its form handle command keys first, as the
        ' message loop would. Only a key they do not take goes on to KeyDown.
        If Not PI_Ctl.PreProcessMessage(msg) Then
            Dim e As New KeyEventArgs(PI_Key)
            ' OnKeyDown is protected, so it is reached through reflection.
            GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(PI_Ctl, New Object() {e})
        End If
    End Sub

    <Test>
    Public Sub ArrowKeysOfANumberGoToKeyDownArrowWhenDisabled()
        Dim num As New Ctl_GcColorNum()
        m_Form.Controls.Add(num)
        Dim arrows As New List(Of Keys), downs As New List(Of Keys)
        AddHandler num.KeyDownArrow, Sub(s, e) arrows.Add(e.KeyCode)
        AddHandler num.KeyDown, Sub(s, e) downs.Add(e.KeyCode)
        num.Value = 5
        m_Form.Show()
        num.Focus()
        ' While arrows are enabled, Up spins the value by one, from 5 to 6.
        Press(num, Keys.Up)
        Assert.That(num.Value, [Is].EqualTo(6D), "spins while arrows are enabled")
        num.orgDisableArrowKeys = True
        ' Once arrows are disabled, Down leaves the value at 6. It is raised as KeyDownArrow only,
        ' never as KeyDown.
        Press(num, Keys.Down)
        Assert.That(num.Value, [Is].EqualTo(6D))
        Assert.That(arrows, [Is].EqualTo({Keys.Down}))
        Assert.That(downs, [Is].Empty)
    End Sub

    <Test>
    Public Sub EnterMovesToTheNextControlExceptForListedNames()
        Dim sc As New GcShortcut()
        Dim txt1 As New Ctl_GcColorText() With {.Name = "txt1", .TabIndex = 1}
        Dim txt2 As New Ctl_GcColorText() With {.Name = "txt2", .TabIndex = 2}
        Dim chk As New Ctl_ColorCheck() With {.Name = "chk", .TabIndex = 3}
        ' The TabIndex values set the Enter order: txt1, txt2, chk, then m_Other.
        m_Other.TabIndex = 4
        m_Form.Controls.AddRange(New Control() {txt1, txt2, chk})
        ' "txt2" is the one name in the exception list; Enter is expected to move focus from the
        ' other controls only.
        CtlDef.SetShortcuts(m_Form, sc, New String() {"txt2"}, True)
        m_Form.Show()
        txt1.Focus()
        Press(txt1, Keys.Enter)
        Assert.That(txt2.Focused, [Is].True)
        Press(txt2, Keys.Enter)
        ' txt2 is on the list, so Enter leaves focus there.
        Assert.That(txt2.Focused, [Is].True, "a listed control keeps Enter for its own KeyDown")
        txt1.Focus()
        Press(txt1, Keys.Enter Or Keys.Shift)
        ' Only that focus leaves txt1 is checked here; which control receives it is not asserted.
        Assert.That(txt1.Focused, [Is].False)
    End Sub
End Class
