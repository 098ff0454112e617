''' <summary>フォームの位置とフォーカス移動。</summary>
Public Module Com09

    Public Enum Com09_PosH As Integer
        Left = 0
        Center = 1
        Right = 2
    End Enum

    Public Enum Com09_PosV As Integer
        Top = 0
        Middle = 1
        Bottom = 2
    End Enum

    ''' <summary>フォームをその画面の作業領域の端 (または中央) に置く。</summary>
    Public Sub COM09_LocateForm(ByVal PI_Form As Form, ByVal PI_PosH As Com09_PosH, ByVal PI_PosV As Com09_PosV)
        If PI_Form Is Nothing Then Exit Sub
        ' The working area of the screen holding the form leaves out the taskbar, so the edges
        ' used below are the usable edges.
        Dim area As Rectangle = Screen.FromControl(PI_Form).WorkingArea
        Dim x As Integer, y As Integer
        Select Case PI_PosH
            Case Com09_PosH.Right : x = area.Right - PI_Form.Width
            ' Example: a 1920-wide area at x 0 and an 800-wide form give x = (1920 - 800) \ 2 =
            ' 560.
            Case Com09_PosH.Center : x = area.Left + (area.Width - PI_Form.Width) \ 2
            Case Else : x = area.Left
        End Select
        Select Case PI_PosV
            Case Com09_PosV.Bottom : y = area.Bottom - PI_Form.Height
            Case Com09_PosV.Middle : y = area.Top + (area.Height - PI_Form.Height) \ 2
            Case Else : y = area.Top
        End Select
        ' Manual start position stops a later Show from moving the form away from this location.
        PI_Form.StartPosition = FormStartPosition.Manual
        ' A form larger than the area is pinned to its left or top edge instead of starting
        ' off-screen.
        PI_Form.Location = New Point(Math.Max(area.Left, x), Math.Max(area.Top, y))
    End Sub

    ''' <summary>次 (PI_Forward=False なら前) のコントロールへフォーカスを移す。</summary>
    Public Function SetFocusToNextControl(ByVal PI_Form As Control, ByVal PI_Ctl As Control, Optional ByVal PI_Forward As Boolean = True,
                                          Optional ByVal PI_TabStopOnly As Boolean = True, Optional ByVal PI_Wrap As Boolean = True) As Boolean
        If PI_Form Is Nothing Then Return False
        ' Nested children are included. The result is False when no control could take the focus.
        Return PI_Form.SelectNextControl(PI_Ctl, PI_Forward, PI_TabStopOnly, True, PI_Wrap)
    End Function

End Module
