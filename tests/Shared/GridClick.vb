''' <summary>Clicks on a grid as the user makes them: the left button's down and up messages, with the keys held.</summary>
Public Module GridClick
    ''' <summary>A click on row PI_Row of PI_Sheet with the keys of its message PI_Keys (4 Shift, 8 Ctrl).</summary>
    Public Sub ClickRow(ByVal PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer, ByVal PI_Keys As Integer)
        Dim r As Rectangle = PI_Sheet.FpSpread.GetCellRectangle(0, 0, PI_Row, 0)
        Dim xy As New IntPtr((r.Y + r.Height \ 2) << 16 Or (r.X + 4))
        For Each m As Integer In {&H201, &H202}
            GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(PI_Sheet.FpSpread,
                {Message.Create(PI_Sheet.FpSpread.Handle, m, New IntPtr(If(m = &H201, 1, 0) Or PI_Keys), xy)})
        Next
    End Sub
End Module
