Imports System.Threading
Imports NUnit.Framework

''' <summary>処理中表示 FRM_COM09_001: 作ると表示され、中止ボタンで CancelClicked になる(処理はそれを見て止まる)。</summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class FRM_COM09Tests

    <Test>
    Public Sub CancelButtonTellsTheRunningJobToStop()
        ' The owner is shown first. The progress form is visible straight after construction, with
        ' no Show call.
        Using owner As New Form()
            owner.Show()
            Dim frm As New FRM_COM09_001(owner, True, "データ取得中", "データ表示中")
            Assert.That(frm.Visible, [Is].True)
            ' Drives the bar and counter before any click. DoEvents lets the form process them,
            ' and the cancel flag is still False.
            frm.SetBarValue(3, 0, 0)
            frm.CountUp(1)
            Application.DoEvents()
            Assert.That(frm.CancelClicked, [Is].False)
            ' Single asserts the form has exactly one Button, the cancel button. Clicking it sets
            ' CancelClicked once the click has been processed.
            frm.Controls.OfType(Of Button)().Single().PerformClick()
            Application.DoEvents()
            Assert.That(frm.CancelClicked, [Is].True)
            frm.Close()
        End Using
    End Sub

End Class
