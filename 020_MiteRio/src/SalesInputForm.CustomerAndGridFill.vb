' Loads the customer and billing-customer master data into form state and refills the main detail
' grid. GetTokskStruct fills m_Toksk, m_Seqsk and the closing and collection settings in
' m_SimeYmdChkArgs, which are taken from the billing customer, and it reports errors in a message
' box. SetSpdFromList clears spd1_Main and, for each detail, adds a grid line through SpdAddNewRow
' and fills it with SetSpd_OneLine. It then adds a blank line when row adding is allowed, locks
' everything when editing is not allowed, and moves to the first editable cell. SpdAddNewRow sets
' the currency decimal places, the default DENKU values and the delete-cell state for one line.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType


Partial Public Class SalesInputForm
    Inherits FRM_COM01_001


#Region " 定数、変数 "

    '------------------------------------------------
    ' スプレッド定数、変数
    '------------------------------------------------

    '------------------------------------------------
    '   スプレッドカレント行、列
    '------------------------------------------------

    '------------------------------------------------
    ' 権限
    '------------------------------------------------


    '------------------------------------------------
    ' その他利用項目
    '------------------------------------------------
    '対象

    '得意先マスタ

    '-------------------------------------------------------------------------------
    '   得意先情報取得
    '-------------------------------------------------------------------------------
    Private Function GetTokskStruct(PI_TokskCd As String, _
                        PI_SeqskCd As String, _
                        Optional ByVal PI_FindSiyoKbn As MstDef.defFindSiyoKbn = MstDef.defFindSiyoKbn.SiyoOn _
                        ) As Integer

        ' -255 is the default result; 15 is returned only when the first customer lookup gives 15,
        ' and 0 only on full success.
        GetTokskStruct = -255

        Dim COM_ErrMsg As String = ""
        Dim rtn As Integer = 0

        Try
            ' All three structures are reset first, so a failed lookup leaves them blank rather
            ' than holding the previous customer.
            Call m_Toksk.Initialize()
            Call m_SimeYmdChkArgs.Initialize()
            Call m_Seqsk.Initialize()

            rtn = m_clsToksk.GetOneToksk(PI_TokskCd, COM_ErrMsg, PI_FindSiyoKbn)
            If rtn = 0 Then
                m_Toksk = m_clsToksk.myData
            Else
                ' Any other non-zero code keeps -255. The GoTo leaves the Try, so the Finally
                ' block still shows any message that GetOneToksk put into COM_ErrMsg.
                If rtn = 15 Then
                    GetTokskStruct = 15
                End If
                GoTo PROC_EXIT
            End If

            ' The billing customer is resolved in order. A blank code uses OyaData, a code equal
            ' to the customer's own code uses m_Toksk, and a code equal to the customer's SEQSK_CD
            ' uses OyaData. Any other code needs a separate lookup.
            If PI_SeqskCd.Trim = "" Then
                m_Seqsk = m_clsToksk.OyaData

            ElseIf PI_SeqskCd.Trim = PI_TokskCd.Trim Then
                m_Seqsk = m_Toksk

            ElseIf PI_SeqskCd.Trim = m_Toksk.SEQSK_CD.Trim Then
                m_Seqsk = m_clsToksk.OyaData

            Else
                ' This lookup uses the All search kind instead of PI_FindSiyoKbn.
                rtn = m_clsToksk.GetOneToksk(PI_SeqskCd, COM_ErrMsg, MstDef.defFindSiyoKbn.All)
                If rtn = 0 Then
                    m_Seqsk = m_clsToksk.myData
                Else
                    ' Here a 15 returns -255 with a system-error message, which the Finally block
                    ' displays.
                    If rtn = 15 Then
                        COM_ErrMsg = "システムエラーです。" & vbCrLf & "処理対象の売上データの請求先のマスタのデータが削除されています。"
                    End If
                    GoTo PROC_EXIT
                End If

            End If

            ' Closing and collection settings come from the billing customer, not from the
            ' customer.
            With m_SimeYmdChkArgs
                .SIME_TYPE = m_Seqsk.SIME_TYPE

                '回収日
                .KAISYU_CD(0) = Trim(m_Seqsk.KAISYU_CD_TUDO)
                .KAISYU_NM(0) = Trim(m_Seqsk.KAISYU_NM_TUDO)
                '手形日(1)
                .SIME_YMD(1) = CStr(m_Seqsk.SIME_YMD1).PadLeft(2, "0"c)
                .KAISYU_CD(1) = Trim(m_Seqsk.KAISYU_CD1)
                .KAISYU_NM(1) = Trim(m_Seqsk.KAISYU_NM1)
                '手形日(2)
                .SIME_YMD(2) = CStr(m_Seqsk.SIME_YMD2).PadLeft(2, "0"c)
                .KAISYU_CD(2) = Trim(m_Seqsk.KAISYU_CD2)
                .KAISYU_NM(2) = Trim(m_Seqsk.KAISYU_NM2)
                '手形日(3)
                .SIME_YMD(3) = CStr(m_Seqsk.SIME_YMD3).PadLeft(2, "0"c)
                .KAISYU_CD(3) = Trim(m_Seqsk.KAISYU_CD3)
                .KAISYU_NM(3) = Trim(m_Seqsk.KAISYU_NM3)

                '手形決済
                .KET_MD(0) = Trim(m_Seqsk.CHUKET_MD)
                .KET_KAISYU_CD(0) = Trim(m_Seqsk.CHUKET_KAISYU_CD)
                .KET_KAISYU_NM(0) = Trim(m_Seqsk.CHUKET_KAISYU_NM)
                .KET_MD(1) = Trim(m_Seqsk.HONKET_MD)
                .KET_KAISYU_CD(1) = Trim(m_Seqsk.HONKET_KAISYU_CD)
                .KET_KAISYU_NM(1) = Trim(m_Seqsk.HONKET_KAISYU_NM)
            End With

            ' Return inside the Try still runs the Finally block, which shows nothing unless
            ' COM_ErrMsg was filled.
            Return 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            COM_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If COM_ErrMsg <> "" Then
                MessageBox.Show(COM_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
PROC_EXIT:
    End Function


    '-------------------------------------------------------------------------------
    '   検索結果をスプレッドにセット
    '           spd1_Main 専用
    '-------------------------------------------------------------------------------
    Private Function SetSpdFromList(PI_Bd As List(Of CLS_D11_Uri.gtypUriBd), _
                                    ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 when SetSpd_OneLine fails or an exception occurs; only the end of the Try
        ' returns 0.
        SetSpdFromList = -255


        Try
            Dim i As Integer
            Dim rtn As Integer
            Dim dspRow As Integer

            PO_ErrMsg = ""              'エラーメッセージ初期化

            '----------------------------------------------------------------------
            '   スプレッド再表示
            '----------------------------------------------------------------------
            spd1_Main.RowCount = 0
            ' Each detail occupies m_SpdInfo.DanSuu sheet rows, so detail i starts at i times
            ' DanSuu; for example, with DanSuu 2, detail 3 starts at row 6.
            For i = 0 To PI_Bd.Count - 1
                ' The currency combo's selected index is used as the index into _currencyList for
                ' the decimal places.
                Call SpdAddNewRow(spd1_Main.RowCount, CurrencyCombo.SelectedIndex)
                dspRow = i * m_SpdInfo.DanSuu

                rtn = SetSpd_OneLine(dspRow, PI_Bd(i), PO_ErrMsg)
                ' Stops at the first line that fails; lines already added stay in the grid.
                If rtn <> 0 Then
                    GoTo PROC_EXIT
                End If
            Next


            '●行追加可の時
            If m_GamenKyoka.RowAdd = True Then
                '---------------------------------
                '   空行を作成 
                '---------------------------------

                Call SpdAddNewRow(spd1_Main.RowCount, CurrencyCombo.SelectedIndex)

            End If

            ' When editing is not allowed, every displayed column of every line is locked and
            ' marked as uneditable and skipped.
            If m_GamenKyoka.EditValue = False Then
                '---------------------------------
                '   セルを全てロックする
                '---------------------------------
                With spd1_Main
                    If .RowCount > 0 Then
                        .Cells(0, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1).Locked = True
                        SpdComm.SetCellState(spd1_Main, 0, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1, SpdComm.genmCellState.UnEditable_Skip)
                    End If
                End With
            End If

            ' The active cell is first placed at the first unfrozen cell of SalesSpread. It then
            ' moves to the first editable cell found searching from the top-left.
            If spd1_Main.RowCount > 0 Then

                With SalesSpread
                    Dim posX As Integer = 0
                    Dim posY As Integer = 0
                    With .ActiveSheet
                        If .FrozenRowCount > 0 Then
                            posY = .FrozenRowCount
                        End If

                        If .FrozenColumnCount > 0 Then
                            posX = .FrozenColumnCount
                        End If

                        .SetActiveCell(posY, posX)
                    End With

                    .ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
                End With

                '最初の入力可能セルへ移動
                With SalesSpread
                    ' The search writes its result into m_curRow and m_curCol, which ShowEditor
                    ' uses next.
                    Call SpdComm2.SearchNextCell(m_SpdInfo, .ActiveSheet, 0, 0, SpdComm2.SearchDirection.NextEditableNoSkip, m_curRow, m_curCol)
                    .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    .ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
                End With

                Call ShowEditor(m_curRow, m_curCol, False, False)
            End If

            Return 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try
PROC_EXIT:
    End Function

    '-------------------------------------------------------------------------------
    '   スプレッド用
    '   新しい行を追加するサブルーチン
    '
    '   ▼通貨インデックスを与えて、列ごとの有効小数点設定を行う
    '-------------------------------------------------------------------------------
    Private Sub SpdAddNewRow(ByVal PI_RowPos As Integer, _
                             ByVal PI_TukaIdx As Integer)
        ' Failures are only shown in a message box; the caller gets no error code.
        Dim COM_ErrMsg As String = ""

        Try

            ' The new line gets a top border for a detail line and a "*" marker.
            Call SpdComm2.AddNewRow(m_SpdInfo, spd1_Main, PI_RowPos, SpdComm2.cellBorderType.Meisai_Top, "*")

            'フィールド書式設定・数値整形
            With m_SpdInfo
                '○単価
                CType(spd1_Main.Cells(PI_RowPos + .Fld(fldId.GAI_TANKA).Dan, .Fld(fldId.GAI_TANKA).Retu).CellType, CurrencyCellType).DecimalPlaces = _currencyList(PI_TukaIdx).TANKA_KETA

                '○金額
                CType(spd1_Main.Cells(PI_RowPos + .Fld(fldId.GAI_KIN).Dan, .Fld(fldId.GAI_KIN).Retu).CellType, CurrencyCellType).DecimalPlaces = _currencyList(PI_TukaIdx).KIN_KETA

                '○"電区コード"
                Call SpdComm.SetCellValue_String(spd1_Main, PI_RowPos + .Fld(fldId.DENKU_CD).Dan, .Fld(fldId.DENKU_CD).Retu, m_DenkuUri(m_nInitDenkuIdx).DENKU_CD, False)
                '○"電区名"
                Call SpdComm.SetCellValue_String(spd1_Main, PI_RowPos + .Fld(fldId.DENKU_RM).Dan, .Fld(fldId.DENKU_RM).Retu, m_DenkuUri(m_nInitDenkuIdx).DENKU_RM, False)

                '------------------------------------------------------
                '   JDATA_NO が 0 以外の時
                '------------------------------------------------------
                If m_Target.JDATA_NO <> 0 Then
                    'セル位置　入力可能
                    Call SpdComm.SetCellState_Editable(spd1_Main, PI_RowPos + .Fld(fldId.JYU_NO).Dan, .Fld(fldId.JYU_NO).Retu, True)
                End If

                '------------------------------------------------------
                '   削除可の場合は表示
                '       行追加の時は、空行は行削除できない
                '------------------------------------------------------
                If m_GamenKyoka.RowDel = True Then
                    ' Only a line that is not the last in the grid gets an enabled delete cell.
                    ' For example, with DanSuu 2 and RowCount 6 after appending at row 4, the test
                    ' is 4 < 4, so the appended last line stays locked.
                    If PI_RowPos < spd1_Main.RowCount - .DanSuu Then
                        '削除ボタン
                        spd1_Main.Cells(PI_RowPos + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu).Locked = False
                        Call SpdComm.SetCellState_Editable(spd1_Main, PI_RowPos + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu, True)
                    Else
                        spd1_Main.Cells(PI_RowPos + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu).Locked = True
                        Call SpdComm.SetCellState_Editable(spd1_Main, PI_RowPos + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu, False)
                    End If

                Else
                    ' When row deletion is not allowed, every line's delete cell is locked.
                    spd1_Main.Cells(PI_RowPos + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu).Locked = True
                    Call SpdComm.SetCellState_Editable(spd1_Main, PI_RowPos + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu, False)

                End If

            End With

            'スプレッドのセル状態設定
            Call SpdSetCellState_OneLine(PI_RowPos)

            ' Leaving normally still runs the Finally block, where an empty COM_ErrMsg shows
            ' nothing.
            Exit Sub

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            COM_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If COM_ErrMsg <> "" Then
                MessageBox.Show(COM_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


#End Region

End Class
