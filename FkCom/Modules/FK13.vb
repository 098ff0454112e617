''' <summary>倉庫別の在庫を一覧して倉庫を選ぶ (引数と結果の形、画面の呼び出し)。</summary>
Public Module FK13

    ''' <summary>ShowSansyo の結果: 選んだ</summary>
    Public Const FK13_SELECT As Integer = 0
    ''' <summary>ShowSansyo の結果: 選ばずに閉じた</summary>
    Public Const FK13_CANCEL As Integer = 1

    ''' <summary>倉庫一行の在庫 (実在庫、発注残、受注残、出荷済、有効在庫、総発注残)</summary>
    Public Structure gtypFK13ZaikoMeisai
        Public SOUKO_CD As String
        Public SOUKO_RM As String
        Public Souko_JIGYOU_CD As String
        Public Souko_JIGYOU_RM As String
        Public CanSelect As Boolean
        Public JituSur As Decimal
        Public JituJur As Decimal
        Public HtuZanSur As Decimal
        Public HtuZanJur As Decimal
        Public JyuZanSur As Decimal
        Public JyuZanJur As Decimal
        Public SyukkaSumiSur As Decimal
        Public SyukkaSumiJur As Decimal
        Public YukoSur As Decimal
        Public YukoJur As Decimal
        Public SouHtuZanSur As Decimal
        Public SouHtuZanJur As Decimal

        ''' <summary>
        ''' Initialize resets every amount to zero, clears every string and sets CanSelect to False,
        ''' so the row starts from a known state.
        ''' </summary>
        Public Sub Initialize()
            CanSelect = False
            JituSur = 0 : JituJur = 0 : HtuZanSur = 0 : HtuZanJur = 0 : JyuZanSur = 0 : JyuZanJur = 0
            SyukkaSumiSur = 0 : SyukkaSumiJur = 0 : YukoSur = 0 : YukoJur = 0 : SouHtuZanSur = 0 : SouHtuZanJur = 0
            SOUKO_CD = "" : SOUKO_RM = "" : Souko_JIGYOU_CD = "" : Souko_JIGYOU_RM = ""
        End Sub
    End Structure

    ''' <summary>品目の倉庫別在庫 (画面に渡す)</summary>
    Public Structure gtypFK13ZaikoArg
        Public HIN_CD As String
        Public HIN_NM1 As String
        Public Hin_JIGYOU_CD As String
        Public Hin_JIGYOU_RM As String
        Public CanSelect As Boolean
        Public InitSel_SOUKO_CD As String
        ''' <summary>
        ''' Entries are indexed in the same order the dialog reports SelectedIndex. ShowSansyo maps
        ''' the selected index straight back to this array.
        ''' </summary>
        Public Meisai() As gtypFK13ZaikoMeisai
        Public Total As gtypFK13ZaikoMeisai

        Public Sub Initialize()
            HIN_CD = "" : HIN_NM1 = "" : Hin_JIGYOU_CD = "" : Hin_JIGYOU_RM = ""
            CanSelect = False
            InitSel_SOUKO_CD = ""
            ' An empty array is used rather than Nothing, so Meisai.Length is 0 when there are no
            ' warehouses.
            Meisai = New gtypFK13ZaikoMeisai() {}
            ' Total is a structure field, so Initialize clears it in place.
            Total.Initialize()
        End Sub
    End Structure

    ''' <summary>選んだ倉庫</summary>
    Public Structure gtypFK13SelData
        Public SOUKO_CD As String
        Public SOUKO_RM As String
        Public Souko_JIGYOU_CD As String
        Public Souko_JIGYOU_RM As String

        Public Sub Initialize()
            SOUKO_CD = "" : SOUKO_RM = "" : Souko_JIGYOU_CD = "" : Souko_JIGYOU_RM = ""
        End Sub
    End Structure

    ''' <summary>最後に選んだ倉庫</summary>
    Public gusrFK13SelData As gtypFK13SelData

    ''' <summary>
    ''' 倉庫別在庫の画面を開き、選んだ倉庫を PO_Sel に返す。
    ''' FK13_SELECT: 選んだ。FK13_CANCEL: 選ばずに閉じた。負: エラー。
    ''' </summary>
    Public Function ShowSansyo(ByRef PI_Owner As Form, ByVal PI_Arg As gtypFK13ZaikoArg, ByRef PO_Sel As gtypFK13SelData) As Integer
        ' PO_Sel is cleared first, so a cancel or an error returns empty codes and names.
        PO_Sel.Initialize()
        Try
            Using dlg As New FRM_FK13(PI_Arg)
                ' A dialog that closes with OK but no selected row (negative index) is treated as
                ' a cancel.
                If dlg.ShowDialog(PI_Owner) <> DialogResult.OK OrElse dlg.SelectedIndex < 0 Then Return FK13_CANCEL
                ' The index must fall within PI_Arg.Meisai. An out-of-range index raises an
                ' exception, which the Catch turns into a message box and -1.
                Dim m As gtypFK13ZaikoMeisai = PI_Arg.Meisai(dlg.SelectedIndex)
                PO_Sel.SOUKO_CD = m.SOUKO_CD
                PO_Sel.SOUKO_RM = m.SOUKO_RM
                PO_Sel.Souko_JIGYOU_CD = m.Souko_JIGYOU_CD
                PO_Sel.Souko_JIGYOU_RM = m.Souko_JIGYOU_RM
                ' The module-wide last selection is updated only when a warehouse is actually
                ' chosen. A cancel or an error leaves the previous value.
                gusrFK13SelData = PO_Sel
                Return FK13_SELECT
            End Using
        Catch ex As Exception
            MessageBox.Show("倉庫別在庫を表示できませんでした。" & vbCrLf & ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return -1
        End Try
    End Function

End Module
