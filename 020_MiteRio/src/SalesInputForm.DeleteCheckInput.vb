' Reacts to a row block's delete check in the spread. When checked, each cell right of the
' delete-check column in the block's rows is made non-editable and given the deleted-row color.
' When cleared, the color reverts and SpdSetCellState_OneLine restores the block. Row numbers and
' totals are recomputed either way, and errors are shown in a message box, not rethrown.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

    '------------------------------------------------------------------------------------------------
    '   定数宣言
    '------------------------------------------------------------------------------------------------

    ' スプレッドに定義した情報を格納する

    ''' <summary>
    ''' スプレッドの削除チェック項目処理
    ''' </summary>
    ''' <param name="PI_FirstRow">削除した行</param>
    Private Sub SpdInput_On_DelChk(ByVal PI_FirstRow As Integer)

        Dim wstrErrMsg As String

        wstrErrMsg = ""

        Try

            With m_SpdInfo
                '削除にチェックされているか
                If SpdComm.GetCellValue_Boolean(spd1_Main, PI_FirstRow + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu) = True Then

                    'スプレッドの該当行を非活性
                    For wRow As Integer = PI_FirstRow To PI_FirstRow + .DanSuu - 1
                        ' Columns run from just after the delete-check column to the last
                        ' displayed one. For example, with DanSuu 2, delete-check column 1 and
                        ' ColCnt_Dsp 10, rows PI_FirstRow and PI_FirstRow+1, columns 2 to 9, are
                        ' locked, and the same rectangle is recolored below.
                        For wColumn As Integer = .Fld(fldId.DelChk).Retu + 1 To .ColCnt_Dsp - 1
                            SpdComm.SetCellState_Editable(spd1_Main, wRow, wColumn, False)
                        Next wColumn
                    Next wRow

                    '削除にチェックがついていれば常にチェックは編集可能にしておく
                    With m_SpdInfo.Fld(fldId.CHECK_MK)
                        spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = True
                    End With

                    ' 削除された行部分に削除の色を付ける
                    spd1_Main.Cells(PI_FirstRow, .Fld(fldId.DelChk).Retu + 1, PI_FirstRow + .DanSuu - 1, .ColCnt_Dsp - 1).BackColor = SpdComm.spdDeathRowBackColor

                Else

                    ' 削除を外したので背景色を消す
                    spd1_Main.Cells(PI_FirstRow, .Fld(fldId.DelChk).Retu + 1, PI_FirstRow + .DanSuu - 1, .ColCnt_Dsp - 1).BackColor = CtlDef.lockedBackColor

                    'スプレッドの該当行を再び活性化
                    SpdSetCellState_OneLine(PI_FirstRow)

                End If
            End With

            'NO再採番
            SpdReNumber()

            '合計値の出し直し
            RefreshTotal(PI_FirstRow)

        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method, so the message names this class and
            ' method.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            wstrErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + sf.GetMethod().ReflectedType.ToString + ControlChars.CrLf + sf.GetMethod().Name
        Finally
            If wstrErrMsg <> "" Then
                MessageBox.Show(wstrErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

End Class
