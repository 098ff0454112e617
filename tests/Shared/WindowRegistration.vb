Imports NUnit.Framework

''' <summary>
''' A main form started as its Sub Main starts it (gstrPgID, then the form shown): its Load records the form's window in
''' this terminal's start record (C14_ACTIVE_PG), where the menu looks for the screens still shown (FK01_FncCheckHyojiPG).
''' </summary>
Public Module WindowRegistration

    Public Sub AssertShownFormRegistersItsWindow(ByVal PI_PgId As String, ByVal PI_Form As Form)
        Dim hwnd As IntPtr
        gstrPgID = PI_PgId
        Using PI_Form
            PI_Form.Show()
            Assert.That(FK01_FncCheckHyojiPG(PI_PgId, hwnd, ""), [Is].EqualTo(15), PI_PgId & " shows the menu no window")
            Assert.That(hwnd, [Is].EqualTo(PI_Form.Handle))
        End Using
    End Sub

End Module
