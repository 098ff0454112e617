' Copies one sales detail record into the main spread grid (spd1_Main) and applies the editing and
' colour rules for that record. Each field is written at PI_FirstRow plus that field's row offset
' (Dan), in that field's column (Retu), both taken from the layout in m_SpdInfo, so one record can
' cover several physical rows. Besides copying values, the code derives display text for the
' shipping state and the relay marker, and it clears the supplier cells of saved rows that have no
' relay. It also decides whether the selection checkbox can be edited, colours the record's text,
' and then calls SpdSetCellState_OneLine to apply the shared colour and lock settings. Failures do
' not propagate: they come back as a nonzero result plus a message in PO_ErrMsg.
Imports System.Data.SqlClient
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports MiteRio.FkComFunc

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

    '---------------------------------------------------------------------
    '   定数定義
    '---------------------------------------------------------------------


    '---------------------------------------------------------------------
    '   クラス変数宣言
    '---------------------------------------------------------------------

    #Region "スプレッド初期値設定(1行分)"
    '''=========================================================================
    '''<summary>スプレッド初期値設定(1行分)</summary>
    ''' <param name="PI_FirstRow">(INT)スプレッドの行</param>
    ''' <param name="PI_OneBd">   (INT)設定する内容</param>
    ''' <param name="PO_ErrMsg">  (OUT)エラーメッセージ</param>
    ''' <returns>0=正常、0以外=異常</returns>
    '''=========================================================================
    Private Function SetSpd_OneLine(ByVal PI_FirstRow As Integer, ByVal PI_OneBd As CLS_D11_Uri.gtypUriBd, _
                                    ByRef PO_ErrMsg As String) As Integer

        ' The result starts at -255 so that any exception leaves a nonzero value. Only the
        ' assignment at the very end of the Try block sets 0. Callers tell success from failure by
        ' this value together with PO_ErrMsg.
        SetSpd_OneLine = -255

        ' Cells are written one after another with no rollback. If a write throws, the cells
        ' already filled for this record stay as they are, and the method returns with the error
        ' message.
        Try
            ' The message is cleared first, so a successful call hands back an empty string even
            ' when the caller passed in leftover text.
            PO_ErrMsg = ""

            ' m_SpdInfo describes the grid layout. Fld is indexed by a FldPos member, and each
            ' entry gives a row offset within the record (Dan) and a column (Retu). Example: if
            ' the record starts at row 6 and a field has Dan 1 and Retu 4, the value goes to cell
            ' (7, 4). DanSuu and ColCnt_Dsp, used near the end, give the record's row count and
            ' its displayed column count.
            With m_SpdInfo

                '----- 行NO -----
                spd1_Main.RowHeader.Cells(PI_FirstRow, 0).Value = PI_OneBd.LINE_NO

                '-----選択-----
                SpdComm.SetCellValue_Boolean(spd1_Main, (PI_FirstRow + .Fld(.FldPos.SELECT).Dan), .Fld(.FldPos.SELECT).Retu, False, False)

                '----- 受注連番データNO -----
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(.FldPos.JDATA_NO).Dan), .Fld(.FldPos.JDATA_NO).Retu, PI_OneBd.JDATA_NO, False)

                '----- 受注NO -----
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(.FldPos.JYU_NO).Dan), .Fld(.FldPos.JYU_NO).Retu, PI_OneBd.JYU_NO, False)

                '----- 受注納期（件単位） -----
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(.FldPos.CNTER_Jyu).Dan), .Fld(.FldPos.CNTER_Jyu).Retu, PI_OneBd.CNTER_Jyu, False)

                '----- 明細SEQ -----
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(.FldPos.JMEI_SEQ).Dan), .Fld(.FldPos.JMEI_SEQ).Retu, PI_OneBd.JMEI_SEQ, False)

                '----- 明細行No. -----
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(.FldPos.JLINE_NO).Dan), .Fld(.FldPos.JLINE_NO).Retu, PI_OneBd.JLINE_NO, False)

                '----- 伝区CD -----
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(.FldPos.DENKU_CD).Dan), .Fld(.FldPos.DENKU_CD).Retu, PI_OneBd.DENKU_CD, False)

                '----- 伝区名 -----
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(.FldPos.DENKU_RM).Dan), .Fld(.FldPos.DENKU_RM).Retu, PI_OneBd.DENKU_RM, False)

                '-----出荷区分-----
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(.FldPos.SYUKKA_FL).Dan), .Fld(.FldPos.SYUKKA_FL).Retu, PI_OneBd.SYUKKA_FL, False)

                ' The display text for the shipping state is derived from SYUKKA_FL. Only the All
                ' and Itibu members of genmSyukkaFl produce text. The raw flag goes into its own
                ' SYUKKA_FL column just above, so this column only carries the label.
                Dim sSyukka As String = ""
                Select Case PI_OneBd.SYUKKA_FL
                    Case genmSyukkaFl.All
                        sSyukka = "全数"
                    Case genmSyukkaFl.Itibu
                        sSyukka = "一部"
                    ' Any other flag value, including one outside the enum, shows an empty cell
                    ' rather than raising an error.
                    Case Else
                        sSyukka = ""
                End Select

                '----- 出荷有無 -----
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(.FldPos.SYUKKA_FL_DSP).Dan), .Fld(.FldPos.SYUKKA_FL_DSP).Retu, sSyukka, False)

                '----- 品CD -----
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(.FldPos.HIN_CD).Dan), .Fld(.FldPos.HIN_CD).Retu, PI_OneBd.HIN_CD, False)

                '----- 品名 -----
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(.FldPos.HIN_NM1).Dan), .Fld(.FldPos.HIN_NM1).Retu, PI_OneBd.HIN_NM1, False)

                '----- 規格 -----
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(.FldPos.KIKAKU).Dan), .Fld(.FldPos.KIKAKU).Retu, PI_OneBd.KIKAKU, False)

                ' 倉庫機能を使用するの時は表示
                If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
                    '----- 倉庫CD -----
                    SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(.FldPos.SOUKO_CD).Dan), .Fld(.FldPos.SOUKO_CD).Retu, PI_OneBd.SOUKO_CD, False)

                    '----- 倉庫名 -----
                    SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(.FldPos.SOUKO_RM).Dan), .Fld(.FldPos.SOUKO_RM).Retu, PI_OneBd.SOUKO_RM, False)

                    '----- 倉庫事業所CD -----
                    SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(.FldPos.Sou_JIGYOU_CD).Dan), .Fld(.FldPos.Sou_JIGYOU_CD).Retu, PI_OneBd.Sou_JIGYOU_CD, False)
                End If

                ' 入数、ケース数を使用するの時は表示
                If gunyUSE_IRISU_CASE = genmKyokaKbn.Ari Then
                    '----- 入数 -----
                    SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.IRI_SUR).Dan), .Fld(.FldPos.IRI_SUR).Retu, PI_OneBd.IRI_SUR, False)

                    '----- ケース数 -----
                    SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.CASE_SUR).Dan), .Fld(.FldPos.CASE_SUR).Retu, PI_OneBd.CASE_SUR, False)
                End If

                '------品種CD-----
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(.FldPos.HIN_SYU_CD).Dan), .Fld(.FldPos.HIN_SYU_CD).Retu, PI_OneBd.HIN_SYU_CD, False)

                '------品種名-----
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(.FldPos.HIN_SYU_RM).Dan), .Fld(.FldPos.HIN_SYU_RM).Retu, PI_OneBd.HIN_SYU_RM, False)

                '------品種分類-----
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(.FldPos.HIN_SYU_BNR).Dan), .Fld(.FldPos.HIN_SYU_BNR).Retu, PI_OneBd.HIN_SYU_BNR, False)

                '----- 数量 -----
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.SUR).Dan), .Fld(.FldPos.SUR).Retu, PI_OneBd.SUR, False)

                '----- 単位 -----
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(.FldPos.TANI_NM).Dan), .Fld(.FldPos.TANI_NM).Retu, PI_OneBd.TANI_NM, False)

                '----- 課税CD -----
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(.FldPos.KAZEI_CD).Dan), .Fld(.FldPos.KAZEI_CD).Retu, PI_OneBd.KAZEI_CD, False)

                '----- 課税 -----
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(.FldPos.KAZEI_RM).Dan), .Fld(.FldPos.KAZEI_RM).Retu, PI_OneBd.KAZEI_RM, False)

                '----- 原単価 -----
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.GENTANKA).Dan), .Fld(.FldPos.GENTANKA).Retu, PI_OneBd.GENTANKA, False)

                '----- 原価 -----
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.GENKA).Dan), .Fld(.FldPos.GENKA).Retu, PI_OneBd.GENKA, False)

                '----- 単価 -----
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.TANKA).Dan), .Fld(.FldPos.TANKA).Retu, PI_OneBd.TANKA, False)

                '----- 金額 -----
                If m_UriNew.DEN_NO = 999999999 Then
                    ' When the header slip number equals 999999999, the amount column shows
                    ' IKKATUZEI instead of KIN. The tax column below is forced to zero in the same
                    ' case. These two branches belong together, so a change to one needs a
                    ' matching check of the other.
                    SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.KIN).Dan), .Fld(.FldPos.KIN).Retu, PI_OneBd.IKKATUZEI, False)
                Else
                    ' For every other slip number, the amount column shows the line amount KIN as
                    ' it is.
                    SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.KIN).Dan), .Fld(.FldPos.KIN).Retu, PI_OneBd.KIN, False)
                End If

                '----- 外貨単価 -----
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.GAI_TANKA).Dan), .Fld(.FldPos.GAI_TANKA).Retu, PI_OneBd.GAI_TANKA, False)

                '----- 外貨金額 -----
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.GAI_KIN).Dan), .Fld(.FldPos.GAI_KIN).Retu, PI_OneBd.GAI_KIN, False)

                '----- 明細備考-----
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(.FldPos.BIKOU).Dan), .Fld(.FldPos.BIKOU).Retu, PI_OneBd.BIKOU, False)

                '----- 仕入先CD -----
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(.FldPos.SIRSK_CD).Dan), .Fld(.FldPos.SIRSK_CD).Retu, PI_OneBd.SIRSK_CD, False)

                '----- 仕入先 -----
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(.FldPos.SIRSK_RM).Dan), .Fld(.FldPos.SIRSK_RM).Retu, PI_OneBd.SIRSK_RM, False)

                '----- メイン -----
                SpdComm.SetCellValue_Boolean(spd1_Main, (PI_FirstRow + .Fld(.FldPos.CHECK_MK).Dan), .Fld(.FldPos.CHECK_MK).Retu, PI_OneBd.CHECK_MK <> 0, False)

                '----- 中継有 -----
                Dim sRelay As String = ""
                ' The relay marker is set when either the sales-side or the order-side relay
                ' supplier count is greater than zero. If both are zero or negative, the cell
                ' stays empty. JyuRelayHtuMeiCnt is written to its own column further down but
                ' plays no part in this test.
                If PI_OneBd.UriRelaySirMeiCnt > 0 OrElse PI_OneBd.JyuRelaySirMeiCnt > 0 Then
                    sRelay = "有"
                End If
                ' The marker text acts as a flag as well as a label. The block further down reads
                ' this cell back and clears the supplier cells when it is empty, so this write
                ' must come before that block.
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(.FldPos.RelaySir).Dan), .Fld(.FldPos.RelaySir).Retu, sRelay, False)

                '----- 明細SEQ -----
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(.FldPos.MEI_SEQ).Dan), .Fld(.FldPos.MEI_SEQ).Retu, PI_OneBd.MEI_SEQ, False)

                '----- 税率 -----
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(.FldPos.ZEIRIT).Dan), .Fld(.FldPos.ZEIRIT).Retu, PI_OneBd.ZEIRIT, False)

                '----- 内消費税 -----
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.ZEIOFF).Dan), .Fld(.FldPos.ZEIOFF).Retu, PI_OneBd.ZEIOFF, False)

                '----- 消費税 -----
                If m_UriNew.DEN_NO = 999999999 Then
                    ' Same slip number 999999999 case as the amount column: tax shows 0 while the
                    ' amount column shows IKKATUZEI.
                    SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.ZEI).Dan), .Fld(.FldPos.ZEI).Retu, 0D, False)
                Else
                    ' Otherwise the line's own tax value ZEI is shown.
                    SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.ZEI).Dan), .Fld(.FldPos.ZEI).Retu, PI_OneBd.ZEI, False)
                End If

                '----- 外貨内消費税 -----
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.GEN_ZEIOFF).Dan), .Fld(.FldPos.GEN_ZEIOFF).Retu, PI_OneBd.GEN_ZEIOFF, False)

                '----- 外貨消費税 -----
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.GEN_ZEI).Dan), .Fld(.FldPos.GEN_ZEI).Retu, PI_OneBd.GEN_ZEI, False)

                '----- 出荷数他-----
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(.FldPos.SyukkaCnt_Other).Dan), .Fld(.FldPos.SyukkaCnt_Other).Retu, PI_OneBd.SyukkaCnt_Other, False)

                '----- 出荷数量他-----
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.SyukkaSur_Other).Dan), .Fld(.FldPos.SyukkaSur_Other).Retu, PI_OneBd.SyukkaSur_Other, False)

                '----- 出荷重量他-----
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.SyukkaJur_Other).Dan), .Fld(.FldPos.SyukkaJur_Other).Retu, PI_OneBd.SyukkaJur_Other, False)

                '----- 出荷金額他-----
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.SyukkaKin_Other).Dan), .Fld(.FldPos.SyukkaKin_Other).Retu, PI_OneBd.SyukkaKin_Other, False)

                '----- 未出荷数量-----
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.JyuSur).Dan), .Fld(.FldPos.JyuSur).Retu, PI_OneBd.JyuSur, False)

                '----- 未出荷重量-----
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.JyuJur).Dan), .Fld(.FldPos.JyuJur).Retu, PI_OneBd.JyuJur, False)

                '----- 未出荷金額-----
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.JyuKin).Dan), .Fld(.FldPos.JyuKin).Retu, PI_OneBd.JyuKin, False)

                '----- 売上中継仕入先数-----
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(.FldPos.UriRelaySirMeiCnt).Dan), .Fld(.FldPos.UriRelaySirMeiCnt).Retu, PI_OneBd.UriRelaySirMeiCnt, False)

                '----- 受注中継非表示仕入先数-----
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(.FldPos.JyuRelayHtuMeiCnt).Dan), .Fld(.FldPos.JyuRelayHtuMeiCnt).Retu, PI_OneBd.JyuRelayHtuMeiCnt, False)

                '----- 受注中継仕入先数-----
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(.FldPos.JyuRelaySirMeiCnt).Dan), .Fld(.FldPos.JyuRelaySirMeiCnt).Retu, PI_OneBd.JyuRelaySirMeiCnt, False)

                '----- 品番-----
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(.FldPos.Hin_TUKA_CD).Dan), .Fld(.FldPos.Hin_TUKA_CD).Retu, PI_OneBd.Hin_TUKA_CD, False)

                '----- 事業所CD-----
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(.FldPos.Hin_JIGYOU_CD).Dan), .Fld(.FldPos.Hin_JIGYOU_CD).Retu, PI_OneBd.Hin_JIGYOU_CD, False)

                '----- 単位重量（品マスタより）-----
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.Hin_TANI_JUR).Dan), .Fld(.FldPos.Hin_TANI_JUR).Retu, PI_OneBd.Hin_TANI_JUR, False)

                '----- 秤量数（品マスタより）-----
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.Hin_HIRI_SUR).Dan), .Fld(.FldPos.Hin_HIRI_SUR).Retu, PI_OneBd.Hin_HIRI_SUR, False)

                '----- 在庫要否区分（品マスタより）-----
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(.FldPos.Hin_ZAIKO_YOUHI).Dan), .Fld(.FldPos.Hin_ZAIKO_YOUHI).Retu, PI_OneBd.Hin_ZAIKO_YOUHI, False)

                '----- 原価方法（品マスタより）-----
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(.FldPos.Hin_GENKA_HOU).Dan), .Fld(.FldPos.Hin_GENKA_HOU).Retu, PI_OneBd.Hin_GENKA_HOU, False)

                '----- 標準原価（品マスタより）-----
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.Hin_HGEN_TNK_NUKI).Dan), .Fld(.FldPos.Hin_HGEN_TNK_NUKI).Retu, PI_OneBd.Hin_HGEN_TNK_NUKI, False)

                '----- 予定数要否区分（品マスタより）-----
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(.FldPos.Hin_YOTEI_SUR_YOUHI).Dan), .Fld(.FldPos.Hin_YOTEI_SUR_YOUHI).Retu, PI_OneBd.Hin_YOTEI_SUR_YOUHI, False)

                '----- 予定数（品マスタより）-----
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.Hin_YOTEI_SUR).Dan), .Fld(.FldPos.Hin_YOTEI_SUR).Retu, PI_OneBd.Hin_YOTEI_SUR, False)

                '----- 重量（品マスタより）-----
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.JUR).Dan), .Fld(.FldPos.JUR).Retu, PI_OneBd.JUR, False)

                '----- 原単価（品マスタより）-----
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.GenTnk_Standard).Dan), .Fld(.FldPos.GenTnk_Standard).Retu, PI_OneBd.GenTnk_Standard, False)

                '----- 原単価（最終仕入）-----
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.GenTnk_LastSir).Dan), .Fld(.FldPos.GenTnk_LastSir).Retu, PI_OneBd.GenTnk_LastSir, False)

                '----- 原単価（倉庫平均）-----
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(.FldPos.GenTnk_SoukoAvg).Dan), .Fld(.FldPos.GenTnk_SoukoAvg).Retu, PI_OneBd.GenTnk_SoukoAvg, False)

                '中継有が空の時の処理
                With m_SpdInfo.Fld(m_SpdInfo.FldPos.RelaySir)
                    ' The choice is made from the grid cell as read back through
                    ' GetCellValue_String, not from the local sRelay. This means the block depends
                    ' on the relay marker having already been written above.
                    Select Case SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                        ' With no relay marker, a row whose MEI_SEQ is not 0 has its supplier code
                        ' and name, written earlier from the record, overwritten with empty
                        ' strings. Example: MEI_SEQ 3 with both relay counts 0 ends with blank
                        ' supplier cells. MEI_SEQ 0 keeps the SIRSK_CD and SIRSK_RM values from
                        ' the record.
                        Case ""
                            ' 中継仕入なし:仕入先CD・仕入先を空にする
                            If PI_OneBd.MEI_SEQ <> 0 Then   ' 新規データでない時
                                '----- 仕入先CD -----
                                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + m_SpdInfo.Fld(m_SpdInfo.FldPos.SIRSK_CD).Dan), m_SpdInfo.Fld(m_SpdInfo.FldPos.SIRSK_CD).Retu, "", False)

                                '----- 仕入先 -----
                                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + m_SpdInfo.Fld(m_SpdInfo.FldPos.SIRSK_RM).Dan), m_SpdInfo.Fld(m_SpdInfo.FldPos.SIRSK_RM).Retu, "", False)
                            End If

                        ' Any non-empty marker leaves the supplier cells exactly as they were
                        ' copied from the record.
                        Case Else
                            '処理なし

                    End Select
                End With


                '行削除可能で暫定伝票でない場合、選択できるようにする
                If m_GamenKyoka.RowDel = True AndAlso m_UriNew.DEN_NO <> 999999999 Then
                    '----- 選択 -----
                    spd1_Main.Cells((PI_FirstRow + .Fld(.FldPos.SELECT).Dan), .Fld(.FldPos.SELECT).Retu).Locked = False
                    ' The Locked property and the SpdComm editable state are set together for the
                    ' selection cell, so change them in step. The checkbox becomes usable only
                    ' when m_GamenKyoka.RowDel is True and the slip number is not 999999999. Its
                    ' value was already reset to False at the top of this method.
                    SpdComm.SetCellState_Editable(spd1_Main, (PI_FirstRow + .Fld(.FldPos.SELECT).Dan), .Fld(.FldPos.SELECT).Retu, True)
                Else
                    '----- 選択 -----
                    spd1_Main.Cells((PI_FirstRow + .Fld(.FldPos.SELECT).Dan), .Fld(.FldPos.SELECT).Retu).Locked = True
                    ' In every other case the selection checkbox is locked and shown as not
                    ' editable, so the user cannot tick this record.
                    SpdComm.SetCellState_Editable(spd1_Main, (PI_FirstRow + .Fld(.FldPos.SELECT).Dan), .Fld(.FldPos.SELECT).Retu, False)
                End If


                '伝区コードが「591:事業所使用」の時、青色で表示する
                If PI_OneBd.DENKU_CD = "591" Then
                    ' The colour range covers every physical row of the record, from PI_FirstRow
                    ' to PI_FirstRow + DanSuu - 1, and columns 0 to ColCnt_Dsp - 1. Example:
                    ' PI_FirstRow 6, DanSuu 2 and ColCnt_Dsp 20 colour rows 6 to 7 and columns 0
                    ' to 19. The test is an exact string comparison, so a code with extra spaces
                    ' around it does not match.
                    spd1_Main.Cells(PI_FirstRow, 0, PI_FirstRow + .DanSuu - 1, .ColCnt_Dsp - 1).ForeColor = Color.Blue
                Else
                    ' Black is set explicitly so that a grid row refilled with a different record
                    ' does not keep blue text from an earlier fill.
                    spd1_Main.Cells(PI_FirstRow, 0, PI_FirstRow + .DanSuu - 1, .ColCnt_Dsp - 1).ForeColor = Color.Black
                End If

            End With

            'スプレッドのセルのプロパティセット(一括)（色、ロック関連）
            SpdSetCellState_OneLine(PI_FirstRow)

            ' This is reached only after every cell write and SpdSetCellState_OneLine have
            ' finished without an exception. It is the only place where the result becomes 0.
            SetSpd_OneLine = 0

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this method. Its reflected type and method name are
            ' added to the message. The text layout is the exception message, a blank line, the
            ' type name, a line break, then the method name. The result stays -255.
            Dim objStackTrace As New StackTrace() ' スタックトレースオブジェクトのインスタンス生成 
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0) ' フレームオブジェクトを取り出し。0はこのメソッド自身 
            'システムエラーメッセージ退避（エラー箇所＋改行＋エラーメッセージ）
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString & vbCrLf & objStackFrame.GetMethod().Name

        End Try

    End Function
    #End Region

End Class
