Imports System.Text

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

#Region "スプレッド→内部テーブル"
    ''' <summary>
    ''' 明細スプレッドの各行を m_UriNew.Bd に読み込む (SetSpd_OneLine の逆)。行追加モードの最後の空行は読まない。
    ''' 読込済みの明細 (MEI_SEQ あり) は画面にない項目を m_UriOld から引き継ぐ。
    ''' 修正指示: 新しい明細は追加 (削除チェックありは対象外)、読込済みの明細は更新 (削除チェックありは削除)。
    ''' 行No は削除チェックのない明細の通し番号。
    ''' </summary>
    ''' <returns>0=正常、-255=エラー</returns>
    Private Function ReadSpdToList(ByRef PO_ErrMsg As String) As Integer
        ' Rtn stays -255 unless the loop finishes. An exception leaves m_UriNew.Bd as it was,
        ' because the list is assigned only at the end.
        Dim Rtn As Integer = -255
        Try
            PO_ErrMsg = ""
            Dim lst As New List(Of CLS_D11_Uri.gtypUriBd)
            ' When row adding is allowed, the last DanSuu rows hold the blank input record, so
            ' they are dropped from the range.
            Dim intMaxRow As Integer = spd1_Main.RowCount - 1
            If m_GamenKyoka.RowAdd Then intMaxRow -= m_SpdInfo.DanSuu
            Dim lineNo As Integer = 0

            ' Each record spans DanSuu rows, and i is its top row. For example, with RowCount 10,
            ' DanSuu 2 and RowAdd on, intMaxRow is 7, the bound is 6, and i takes 0, 2, 4 and 6;
            ' rows 8 and 9 are skipped. With RowAdd off the bound is 8, so five records are read.
            For i As Integer = 0 To intMaxRow - m_SpdInfo.DanSuu + 1 Step m_SpdInfo.DanSuu
                Dim bd As New CLS_D11_Uri.gtypUriBd
                bd.Initialize()
                ' MEI_SEQ 0 marks a line that has not been saved yet. A nonzero value is looked up
                ' among the lines loaded into m_UriOld.Bd.
                Dim meiSeq As Integer = CellInt(i, fldId.MEI_SEQ)
                ' A loaded line starts from its m_UriOld record, so fields not shown in the spread
                ' keep their loaded values. If no record matches, the freshly initialized bd is
                ' used.
                If meiSeq <> 0 AndAlso m_UriOld.Bd IsNot Nothing Then
                    For Each old As CLS_D11_Uri.gtypUriBd In m_UriOld.Bd
                        If old.MEI_SEQ = meiSeq Then
                            bd = old
                            Exit For
                        End If
                    Next
                End If

                With bd
                    .MEI_SEQ = meiSeq
                    ' DelChk is read straight from its checkbox cell at the record's top row plus
                    ' the field's Dan offset.
                    .DelChk = SpdComm.GetCellValue_Boolean(spd1_Main, i + m_SpdInfo.Fld(fldId.DelChk).Dan, m_SpdInfo.Fld(fldId.DelChk).Retu)
                    .JDATA_NO = CellInt(i, fldId.JDATA_NO)
                    .JYU_NO = CellStr(i, fldId.JYU_NO)
                    .CNTER_Jyu = CellInt(i, fldId.JCNTER)
                    .JMEI_SEQ = CellInt(i, fldId.JMEI_SEQ)
                    .JLINE_NO = CellInt(i, fldId.JLINE_NO)
                    .DENKU_CD = CellStr(i, fldId.DENKU_CD)
                    .DENKU_RM = CellStr(i, fldId.DENKU_RM)
                    .SYUKKA_FL = CType(CellInt(i, fldId.SYUKKA_FL), FKDef.genmSyukkaFl)
                    .HIN_CD = CellStr(i, fldId.HIN_CD)
                    .HIN_NM1 = CellStr(i, fldId.HIN_NM1)
                    .KIKAKU = CellStr(i, fldId.KIKAKU)
                    .SOUKO_CD = CellStr(i, fldId.SOUKO_CD)
                    .SOUKO_RM = CellStr(i, fldId.SOUKO_RM)
                    .Sou_JIGYOU_CD = CellStr(i, fldId.Sou_JIGYOU_CD)
                    .IRI_SUR = CellDec(i, fldId.IRI_SUR)
                    .CASE_SUR = CellDec(i, fldId.CASE_SUR)
                    .HIN_SYU_CD = CellStr(i, fldId.HIN_SYU_CD)
                    .HIN_SYU_RM = CellStr(i, fldId.HIN_SYU_RM)
                    .HIN_SYU_BNR = CType(CellInt(i, fldId.HIN_SYU_BNR), FKDef.genmHinSyuBnr)
                    .SUR = CellDec(i, fldId.SUR)
                    .TANI_NM = CellStr(i, fldId.TANI_NM)
                    .KAZEI_CD = CellStr(i, fldId.KAZEI_CD)
                    .KAZEI_RM = CellStr(i, fldId.KAZEI_RM)
                    .ZEIRIT = CellInt(i, fldId.ZEIRIT)
                    .GENTANKA = CellDec(i, fldId.GENTANKA)
                    .GENKA = CellDec(i, fldId.GENKA)
                    .TANKA = CellDec(i, fldId.TANKA)
                    .KIN = CellDec(i, fldId.KIN)
                    .GAI_TANKA = CellDec(i, fldId.GAI_TANKA)
                    .GAI_KIN = CellDec(i, fldId.GAI_KIN)
                    .BIKOU = CellStr(i, fldId.BIKOU)
                    .SIRSK_CD = CellStr(i, fldId.SIRSK_CD)
                    .SIRSK_RM = CellStr(i, fldId.SIRSK_RM)
                    ' The check mark is stored as 1 when checked and 0 otherwise.
                    .CHECK_MK = If(SpdComm.GetCellValue_Boolean(spd1_Main, i + m_SpdInfo.Fld(fldId.CHECK_MK).Dan, m_SpdInfo.Fld(fldId.CHECK_MK).Retu), 1, 0)
                    .ZEIOFF = CellDec(i, fldId.ZEIOFF)
                    .ZEI = CellDec(i, fldId.ZEI)
                    .GEN_ZEIOFF = CellDec(i, fldId.GEN_ZEIOFF)
                    .GEN_ZEI = CellDec(i, fldId.GEN_ZEI)
                    .SyukkaCnt_Other = CellInt(i, fldId.SyukkaCnt_Other)
                    .SyukkaSur_Other = CellDec(i, fldId.SyukkaSur_Other)
                    .SyukkaJur_Other = CellDec(i, fldId.SyukkaJur_Other)
                    .SyukkaKin_Other = CellDec(i, fldId.SyukkaKin_Other)
                    .JyuSur = CellDec(i, fldId.JyuSur)
                    .JyuJur = CellDec(i, fldId.JyuJur)
                    .JyuKin = CellDec(i, fldId.JyuKin)
                    .UriRelaySirMeiCnt = CellInt(i, fldId.UriRelaySirMeiCnt)
                    .JyuRelayHtuMeiCnt = CellInt(i, fldId.JyuRelayHtuMeiCnt)
                    .JyuRelaySirMeiCnt = CellInt(i, fldId.JyuRelaySirMeiCnt)
                    .Hin_TUKA_CD = CellStr(i, fldId.Hin_TUKA_CD)
                    .Hin_JIGYOU_CD = CellStr(i, fldId.Hin_JIGYOU_CD)
                    .Hin_TANI_JUR = CellDec(i, fldId.Hin_TANI_JUR)
                    .Hin_HIRI_SUR = CellDec(i, fldId.Hin_HIRI_SUR)
                    .Hin_ZAIKO_YOUHI = CType(CellInt(i, fldId.Hin_ZAIKO_YOUHI), FKDef.genmZaikoYouhi)
                    .Hin_GENKA_HOU = CType(CellInt(i, fldId.Hin_GENKA_HOU), FKDef.genmGenkaHou)
                    .Hin_HGEN_TNK_NUKI = CellDec(i, fldId.Hin_HGEN_TNK_NUKI)
                    .Hin_YOTEI_SUR_YOUHI = CType(CellInt(i, fldId.Hin_YOTEI_SUR_YOUHI), FKDef.genmYoteiSurYouhi)
                    .Hin_YOTEI_SUR = CellDec(i, fldId.Hin_YOTEI_SUR)
                    .JUR = CellDec(i, fldId.JUR)
                    .GenTnk_Standard = CellDec(i, fldId.GenTnk_Standard)
                    .GenTnk_LastSir = CellDec(i, fldId.GenTnk_LastSir)
                    .GenTnk_SoukoAvg = CellDec(i, fldId.GenTnk_SoukoAvg)

                    ' 画面にない項目
                    If .MEI_SEQ = 0 Then
                        ' Only new lines take TANI_JUR from the product value on screen and get
                        ' CNTER -1. Loaded lines keep the values taken from m_UriOld.
                        .TANI_JUR = .Hin_TANI_JUR
                        .CNTER = -1
                    End If
                    ' TANKA_UPD_FL follows the slip type in m_DenkuUri. An unknown DENKU_CD (index
                    ' below 0) leaves the inherited or initialized value.
                    Dim denkuIdx As Integer = FK07_GetDenkuIdx(m_DenkuUri, .DENKU_CD)
                    If denkuIdx >= 0 Then .TANKA_UPD_FL = m_DenkuUri(denkuIdx).TANKA_UPD_FL
                    ' Every line, loaded or new, is stamped with the current input user.
                    .INPMAN = gstrInpMan

                    ' Only lines without the delete check are numbered. For example, lines A, B
                    ' (checked) and C get LINE_NO 1, unchanged and 2.
                    If Not .DelChk Then
                        lineNo += 1
                        .LINE_NO = lineNo
                    End If

                    ' New line unchecked is Add, new line checked is Skip, loaded line unchecked
                    ' is Upd, and loaded line checked is Del.
                    If .MEI_SEQ = 0 Then
                        .KousinSiji = If(.DelChk, CLS_D11_Uri.enmKouSiji.Skip, CLS_D11_Uri.enmKouSiji.Add)
                    Else
                        .KousinSiji = If(.DelChk, CLS_D11_Uri.enmKouSiji.Del, CLS_D11_Uri.enmKouSiji.Upd)
                    End If
                End With
                ' Checked lines are still added to the list, so the Skip and Del instructions
                ' reach the later processing.
                lst.Add(bd)
            Next

            ' The body list is replaced as a whole, in spread order.
            m_UriNew.Bd = lst
            Rtn = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so its type and name are appended to the
            ' message.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try
        Return Rtn
    End Function

    ''' <summary>
    ''' 一括消費税伝票 (伝票No 999999999) の明細を読み込む。金額の列に出している一括税額だけが入力でき、
    ''' 他の項目は読込時の明細のまま。
    ''' </summary>
    ''' <returns>0=正常、-255=エラー</returns>
    Private Function ReadSpdToList_IkkatuZei(ByRef PO_ErrMsg As String) As Integer
        Dim Rtn As Integer = -255
        Try
            PO_ErrMsg = ""
            Dim lst As New List(Of CLS_D11_Uri.gtypUriBd)
            Dim intMaxRow As Integer = spd1_Main.RowCount - 1
            If m_GamenKyoka.RowAdd Then intMaxRow -= m_SpdInfo.DanSuu

            ' The range is the same as in ReadSpdToList, so the blank add record is skipped here
            ' too.
            For i As Integer = 0 To intMaxRow - m_SpdInfo.DanSuu + 1 Step m_SpdInfo.DanSuu
                Dim meiSeq As Integer = CellInt(i, fldId.MEI_SEQ)
                Dim found As Boolean = False
                ' Each displayed record must match a loaded line by MEI_SEQ.
                For Each old As CLS_D11_Uri.gtypUriBd In m_UriOld.Bd
                    If old.MEI_SEQ = meiSeq Then
                        Dim bd As CLS_D11_Uri.gtypUriBd = old
                        ' Only the bulk tax shown in the KIN column is taken from the screen.
                        ' Every other field is the loaded line's.
                        bd.IKKATUZEI = CellDec(i, fldId.KIN)
                        lst.Add(bd)
                        found = True
                        Exit For
                    End If
                Next
                ' The first record with no loaded match stops the read. It returns -255 with the
                ' message, and m_UriNew.Bd is left unchanged.
                If Not found Then
                    PO_ErrMsg = "読込時のボディデータの取得に失敗しました。(一括税)"
                    Return Rtn
                End If
            Next

            m_UriNew.Bd = lst
            Rtn = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try
        Return Rtn
    End Function

    ''' <summary>
    ''' The cell is at the record's top row plus the field's Dan, in column Retu. For example, Dan 1
    ''' and Retu 5 at top row 4 read row 5, column 5.
    ''' </summary>
    Private Function CellStr(ByVal PI_TopRow As Integer, ByVal PI_Fld As fldId) As String
        With m_SpdInfo.Fld(PI_Fld)
            Return SpdComm.GetCellValue_String(spd1_Main, PI_TopRow + .Dan, .Retu)
        End With
    End Function

    Private Function CellDec(ByVal PI_TopRow As Integer, ByVal PI_Fld As fldId) As Decimal
        With m_SpdInfo.Fld(PI_Fld)
            Return SpdComm.GetCellValue_Decimal(spd1_Main, PI_TopRow + .Dan, .Retu)
        End With
    End Function

    Private Function CellInt(ByVal PI_TopRow As Integer, ByVal PI_Fld As fldId) As Integer
        With m_SpdInfo.Fld(PI_Fld)
            Return SpdComm.GetCellValue_Integer(spd1_Main, PI_TopRow + .Dan, .Retu)
        End With
    End Function
#End Region

#Region "同時仕入"
    ''' <summary>
    ''' 受注明細に紐付く仕入明細の仕入伝票を、同時仕入の処理 (修正・削除) として予約する。
    ''' </summary>
    ''' <returns>0=正常、-255=エラー</returns>
    Private Function AddToDoujiSirSijiArray_AsEditOrDelete_ByJyuMeisai(ByVal PI_JDataNo As Integer, ByVal PI_JMeiSeq As Integer,
                                                                       ByVal PI_SyoriType As enmDoujiSirType, ByRef PO_ErrMsg As String) As Integer
        ' Passing 0 as the sales line sequence means no UMEI_SEQ is recorded for order-linked
        ' slips.
        Return AddToDoujiSirSijiArray_AsEditOrDelete("JDATA_NO", PI_JDataNo, "JMEI_SEQ", PI_JMeiSeq, PI_SyoriType, 0, PO_ErrMsg)
    End Function

    ''' <summary>
    ''' 売上明細に紐付く (売上中継の) 仕入明細の仕入伝票を、同時仕入の処理 (修正・削除) として予約する。
    ''' </summary>
    ''' <returns>0=正常、-255=エラー</returns>
    Private Function AddToDoujiSirSijiArray_AsEditOrDelete_ByUriMeisai(ByVal PI_UDataNo As Integer, ByVal PI_UMeiSeq As Integer,
                                                                       ByVal PI_SyoriType As enmDoujiSirType, ByRef PO_ErrMsg As String) As Integer
        ' The sales line sequence is used both as the query key and as the value recorded in
        ' UMEI_SEQ.
        Return AddToDoujiSirSijiArray_AsEditOrDelete("UDATA_NO", PI_UDataNo, "UMEI_SEQ", PI_UMeiSeq, PI_SyoriType, PI_UMeiSeq, PO_ErrMsg)
    End Function

    ''' <summary>指定の明細に紐付く仕入伝票ごとに、同じ処理・同じ仕入伝票の予約がなければ予約を足す。</summary>
    Private Function AddToDoujiSirSijiArray_AsEditOrDelete(ByVal PI_DataNoCol As String, ByVal PI_DataNo As Integer,
                                                           ByVal PI_SeqCol As String, ByVal PI_Seq As Integer,
                                                           ByVal PI_SyoriType As enmDoujiSirType, ByVal PI_UMeiSeq As Integer,
                                                           ByRef PO_ErrMsg As String) As Integer
        Dim Rtn As Integer = -255
        Dim ds As New DataSet
        Try
            PO_ErrMsg = ""
            ' The column names come from the two callers' fixed strings. The values are bound as
            ' @P1 to @P3 in the order given to ExecuteAdapter, and DISTINCT yields each slip once.
            Dim sql As String = "SELECT DISTINCT DATA_NO FROM D32_SIR_BD WHERE KAISYA_CD = @P1 AND " &
                                PI_DataNoCol & " = @P2 AND " & PI_SeqCol & " = @P3 ORDER BY DATA_NO"
            ' Ok goes on to the rows. Inv returns 0 without adding anything, and any other result
            ' is an error.
            Select Case gcnnMain.ExecuteAdapter(sql, ds, "D32", gstrKaiCd, PI_DataNo, PI_Seq)
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    Return 0
                Case Else
                    PO_ErrMsg = "仕入明細の読み込みに失敗しました。"
                    Return Rtn
            End Select

            ' Slips already added are reused, so calling this again for the same line adds no
            ' duplicate entries.
            For Each row As DataRow In ds.Tables("D32").Rows
                Dim sDataNo As Integer = CInt(row("DATA_NO"))
                Dim findIx As Integer = 0
                ' The search starts at index 1, so slot 0 is never matched. findIx 0 therefore
                ' means "not found".
                For ai As Integer = 1 To _simultaneousOrders.Length - 1
                    ' Entries are keyed by processing type and slip number together. The same slip
                    ' under another type gets its own entry.
                    If _simultaneousOrders(ai).SyoriType = PI_SyoriType AndAlso _simultaneousOrders(ai).SDATA_NO = sDataNo Then
                        findIx = ai
                        Exit For
                    End If
                Next
                If findIx = 0 Then
                    ' ReDim Preserve to the old Length adds exactly one slot at the end. For
                    ' example, Length 1 (slot 0 only) becomes Length 2 with the new entry at 1.
                    findIx = _simultaneousOrders.Length
                    ReDim Preserve _simultaneousOrders(findIx)
                    With _simultaneousOrders(findIx)
                        .Initialize()
                        .SyoriType = PI_SyoriType
                        .SDATA_NO = sDataNo
                    End With
                End If
                ' A zero sequence, from the order-line wrapper, records nothing. An existing
                ' sequence is not added again.
                If PI_UMeiSeq <> 0 AndAlso Not _simultaneousOrders(findIx).UMEI_SEQ.Contains(PI_UMeiSeq) Then
                    _simultaneousOrders(findIx).UMEI_SEQ.Add(PI_UMeiSeq)
                End If
            Next
            Rtn = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' ds is disposed on every path, including the early Return statements inside the
            ' Select.
            ds.Dispose()
        End Try
        Return Rtn
    End Function
#End Region

#Region "起動中の画面"
    ''' <summary>
    ''' 起動しようとする画面がこの端末で表示中なら前に出し、閉じるまで待つ (OK で確かめ直す、キャンセルで止める)。
    ''' </summary>
    ''' <returns>0=表示中でない、-255=キャンセル・エラー (エラー時は PO_ErrMsg)</returns>
    Private Function CheckHyojiPG(ByVal PI_TargetPgId As String, ByVal PI_TargetPgNm As String, ByVal PI_SyoriNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim hPgHwnd As IntPtr
        Try
            PO_ErrMsg = ""
            ' The loop ends only when the check returns 0, an error occurs, or the user cancels.
            Do
                ' 0 means the target screen is not open. 15 means it is open, and hPgHwnd holds
                ' its window. Any other result fails.
                Select Case FK01_FncCheckHyojiPG(PI_TargetPgId, hPgHwnd, PO_ErrMsg)
                    Case 0
                        Return 0
                    Case 15
                        ' The open screen is brought to the front before the prompt. If that
                        ' fails, -255 is returned.
                        If FK01_FncToTopGamen(hPgHwnd, PO_ErrMsg) < 0 Then Return -255
                        ' An empty PI_SyoriNm is replaced by "<screen name>画面の起動" in the prompt.
                        ' OK goes round the loop and checks again.
                        If MessageBox.Show(PI_TargetPgNm & "画面は表示中です。" & PI_TargetPgNm & "画面を閉じてからOKボタンをクリックしてください。" & vbCrLf &
                                           If(PI_SyoriNm = "", PI_TargetPgNm & "画面の起動", PI_SyoriNm) & "をしない場合は「キャンセル」をクリックしてください",
                                           C_GAMEN_NAME, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = DialogResult.Cancel Then
                            Return -255
                        End If
                    Case Else
                        Return -255
                End Select
            Loop
        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            ' An exception returns -255 with the message in PO_ErrMsg, the same code as a cancel.
            Return -255
        End Try
    End Function
#End Region

End Class
