Imports System.Threading
Imports NUnit.Framework

''' <summary>基底フォーム FRM_COM01_001: F キーとボタン、ボタン状態、F12 終了。</summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class BaseFormTests

    ''' <summary>業務画面の代わり: 呼ばれた SubFnSyori を記録する。</summary>
    Private Class TestForm
        Inherits FRM_COM01_001
        ''' <summary>
        ''' Records the overridden handlers that ran, in call order.
        ''' </summary>
        Public Called As New List(Of String)
        Public HandleF5InKeyDown As Boolean
        ''' <summary>
        ''' txtCd goes on the base form's pnl1 so it takes part in focus and validation.
        ''' </summary>
        Public WithEvents txtCd As New TextBox()

        Public Sub New()
            pnl1.Controls.Add(txtCd)
        End Sub

        ' 入力中の項目の検証: "NG" は通さない
        Private Sub txtCd_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtCd.Validating
            ' The text "NG" fails validation. The base form then runs no F key while that field is
            ' being left.
            e.Cancel = (txtCd.Text = "NG")
        End Sub

        Public Sub PressKey(ByVal PI_Key As Keys)
            ' Calls OnKeyDown directly, which raises KeyDown as a real key press would.
            OnKeyDown(New KeyEventArgs(PI_Key))
        End Sub

        Private Sub TestForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
            If HandleF5InKeyDown AndAlso e.KeyCode = Keys.F5 Then e.Handled = True
        End Sub

        Protected Overrides Sub SubF5Syori()
            Called.Add("F5")
        End Sub
        Protected Overrides Sub SubF8Syori()
            Called.Add("F8")
        End Sub
        Protected Overrides Sub SubF11Syori()
            Called.Add("F11")
        End Sub
    End Class

    <Test>
    Public Sub FKeysPressTheirButtons()
        Using frm As New TestForm()
            frm.lblFrmTitle.Text = "テスト画面"
            frm.Show()
            ' F4 has no override, so nothing is recorded for it. Clicking btnF8 runs the same
            ' handler as the F8 key, giving {"F5", "F11", "F8"}.
            frm.PressKey(Keys.F5)
            frm.PressKey(Keys.F11)
            frm.btnF8.PerformClick()
            frm.PressKey(Keys.F4)
            Assert.That(frm.Called, [Is].EqualTo({"F5", "F11", "F8"}))
            ' The title label's text also becomes the form caption.
            Assert.That(frm.Text, [Is].EqualTo("テスト画面"))
        End Using
    End Sub

    <Test>
    Public Sub ButtonStateDecidesWhetherTheKeyRuns()
        Using frm As New TestForm()
            frm.Show()
            ' OutOfUse disables btnF5, and the key does nothing.
            frm.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
            frm.PressKey(Keys.F5)
            Assert.That(frm.btnF5.Enabled, [Is].False)
            frm.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.InUse)
            frm.PressKey(Keys.F5)
            ' InUse alone did not make F5 run either.
            Assert.That(frm.Called, [Is].Empty)
            ' 呼び出し元は権限の真偽から CInt(True) * -1 = 1 を状態として渡す
            frm.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, CType(CInt(True) * -1, FRM_COM01_001.SyoriBtnState))
            frm.PressKey(Keys.F5)
            Assert.That(frm.Called, [Is].EqualTo({"F5"}))
            Assert.That(frm.btnF5.Enabled, [Is].True)
        End Using
    End Sub

    <Test>
    Public Sub KeyHandledByTheFormIsNotPressedAgain()
        ' The form's own KeyDown handler marks F5 handled, so the base form does not run it.
        Using frm As New TestForm() With {.HandleF5InKeyDown = True}
            frm.Show()
            frm.PressKey(Keys.F5)
            Assert.That(frm.Called, [Is].Empty)
        End Using
    End Sub

    <Test>
    Public Sub KeyRunsOnlyWhenTheFieldBeingTypedPassesItsCheck()
        Using frm As New TestForm()
            frm.Show()
            frm.Activate()
            frm.txtCd.Focus()
            ' DoEvents lets the focus change take effect. Assume skips the test rather than
            ' failing it when focus is not given.
            Application.DoEvents()
            Assume.That(frm.txtCd.Focused, "the form needs the keyboard focus")
            frm.txtCd.Text = "NG"
            frm.PressKey(Keys.F5)
            ' The "NG" field fails its check, so F5 does not run.
            Assert.That(frm.Called, [Is].Empty)
            frm.txtCd.Text = "OK"
            frm.PressKey(Keys.F5)
            Assert.That(frm.Called, [Is].EqualTo({"F5"}))
            ' After a passing check, F5 runs and the focus stays in the field.
            Assert.That(frm.txtCd.Focused, [Is].True)
        End Using
    End Sub

    <Test>
    Public Sub F12ClosesTheForm()
        Dim frm As New TestForm()
        Dim closed As Boolean
        ' The flag is set from FormClosed, since PressKey returns only after F12 has been handled.
        AddHandler frm.FormClosed, Sub() closed = True
        frm.Show()
        frm.PressKey(Keys.F12)
        Assert.That(closed, [Is].True)
        ' The form is not in a Using block, so it is disposed here.
        frm.Dispose()
    End Sub

End Class
