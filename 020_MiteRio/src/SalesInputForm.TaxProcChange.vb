' Recalculates a sales slip's header and detail grid after the tax processing classification
' changes. It also provides two database lookups: the most frequent delivery destination for a
' customer, and the latest tax-excluded purchase unit price for an item. The recalculation reads
' each detail row group from spd1_Main and may remap slip category codes when GENKAKE_FL is forced
' from Cash to Kake. It then re-derives yen and display-currency prices and tax per row, writes
' them back and refreshes the tax total controls and totals. All three functions return 0 on
' success, or -255 with a message in the ByRef PO_ErrMsg; the delivery lookup can also return 15.
Imports FarPoint.Win.Spread.CellType
Imports System.Reflection
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

#Region "変数"

#End Region

    ''' <summary>
    ''' Expects m_Target.TAX_PROC_FL to already hold the new classification, with the previous one
    ''' passed in PI_TaxProcFl_Old. The form is disabled while rows are rewritten. An unexpected or
    ''' unknown slip category code stops the loop with -255; rows already processed stay rewritten,
    ''' and the totals refresh and editor restore are skipped.
    ''' </summary>
    Private Function RefreshHdAndBd_on_TaxProcFlChanged(ByVal PI_TaxProcFl_Old As FKDef.genmTaxProcFl, ByRef PO_ErrMsg As String) As Integer
        '****************************************************************************
        '処理   ：課税区分が変更された時のヘッダと明細データの再表示
        '         （画面表示もする）
        '引数(I)：PI_TaxProcFl_Old  変更前の課税区分
        '引数(IO):PO_ErrMsg　エラーメッセージ
        '返り値  ：0        - 正常終了
        '        :-255     - エラー
        '****************************************************************************
        Dim nRtn As Integer = -255
        ' Set only when DenSoto forces a Cash classification to Kake; it is the sole trigger for
        ' remapping each row's slip category code inside the loop.
        Dim bGenkakeFlChanged As Boolean = False

        ' Indexes into m_SpdInfo.Fld; each field's cell sits at row nRow + Fld(i).Dan and column
        ' Fld(i).Retu, because one detail line spans DanSuu grid rows.
        Const constDenkuCdIdx As Integer = 31 '[31]伝区コード
        Const constDenkuRmIdx As Integer = 3 '[3]伝区名
        Const constSyohinCdIdx As Integer = 5 '[5]商品コード
        Const constZeiRitIdx As Integer = 8 '[8]税率
        Const constHinSuuIdx As Integer = 12  '[12]数量
        Const constSirTnkIdx As Integer = 10 '[10]仕入単価
        Const constTnkIdx As Integer = 17 '[17]単価(円)
        Const constKinIdx As Integer = 18 '[18]金額(円)
        Const constTnk_TukaIdx As Integer = 19 '[19]単価(表示通貨)
        Const constKin_TukaIdx As Integer = 20 '[20]金額(表示通貨)
        Const constZeiRitsIdx As Integer = 33 '[33]税率区分
        Const constZeiRit_rItemIdx As Integer = 34 '[34]税率（マスタ）
        Const constKinZeiOffIdx As Integer = 35 '[35]税抜金額
        Const constZeiIdx As Integer = 36 '[36]消費税

        Dim nZeirit As Integer

        Dim nRow As Integer

        Dim strDenkuCd As String
        Dim nDenkuIdx As Integer
        Dim strHinCd As String = Nothing
        Dim strZeiRit As String
        Dim decSurycnt As Decimal = Nothing
        Dim decSirTnk_Org As Decimal
        Dim decSirTnk_Jpy As Decimal '単価(円)
        Dim decSirKin_Jpy As Decimal '金額(円)
        Dim decSirTnk As Decimal '単価(表示通貨)
        Dim decSirKin As Decimal '金額(表示通貨)
        ' Captured before any change so that yen values can be converted back with the currency
        ' and rate in effect when the method was entered.
        Dim nTukaIdx_Old As Integer = Me.CurrencyCombo.SelectedIndex
        Dim decRate_Old As Decimal = Me.txtRate.Value
        Dim decKingaku_ZeiOff As Decimal '税抜額
        Dim decZei As Decimal '税額
        Dim strZeiRits As String

        Try

            PO_ErrMsg = ""
            ' Re-enabled in the Finally block, so the form comes back even after an exception or
            ' an early error return.
            Me.Enabled = False

            ' Hides the cell editor before cells are overwritten; ShowEditor near the end reopens
            ' it at m_curRow/m_curCol.
            HideEditor(False)
            '-----------------------------------------------------------
            '処理：課税区分を設定
            '-----------------------------------------------------------
            SetSelectedIndex_CboTaxProcFl(Me.m_Target.TAX_PROC_FL)

            '-----------------------------------------------------------
            '処理：原掛区分をセット
            '-----------------------------------------------------------
            If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenSoto Then

                '課税区分：外税 の場合 、 原掛区分 の 現金 は使用不可
                If Me.m_Target.GENKAKE_FL = FKDef.genmGenKakeFl.Cash Then
                    ' Under DenSoto the Cash classification cannot stay, so it is switched to Kake
                    ' and the radio buttons and slip category list are updated to match.
                    Me.m_Target.GENKAKE_FL = FKDef.genmGenKakeFl.Kake

                    '原掛区分：掛
                    Call SetRadGenkakeFl(Me.m_Target.GENKAKE_FL)

                    '原掛区分の変更あり
                    bGenkakeFlChanged = True

                    '-----------------------------------------------------------
                    '処理：原掛区分毎の伝区ｺﾝﾎﾞ表示
                    '       初期伝区セット
                    '-----------------------------------------------------------
                    Call ChangeVisible_cboDenkuList(Me.m_Target.GENKAKE_FL)
                    ' GENKAKE_FL was just set to Kake, so only the Else branch runs here and the
                    ' initial slip category index becomes that of code 510 in m_DenkuUri.
                    Select Case Me.m_Target.GENKAKE_FL
                        Case FKDef.genmGenKakeFl.Cash ' 原掛区分　現金
                            Me.m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(Me.m_DenkuUri, "520")     ' 伝区初期値　現金
                        Case FKDef.genmGenKakeFl.Mae ' 原掛区分　前受金
                            Me.m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(Me.m_DenkuUri, "530")      ' 伝区初期値　前受
                        Case Else  ' 原掛区分　掛
                            Me.m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(Me.m_DenkuUri, "510")     ' 伝区初期値　掛
                    End Select

                End If

                '課税区分：外税 の場合 、 原掛区分 は使用不可
                With Me.radGenkakeFl_Cash
                    ' The cash radio button is hidden and disabled whenever the classification is
                    ' DenSoto, even if Cash was not selected before.
                    .Enabled = False
                    .Visible = False
                End With

            Else

                '課税区分：外税以外 の場合 、 原掛区分 は使用する
                With Me.radGenkakeFl_Cash
                    ' Every classification other than DenSoto makes the cash option available
                    ' again.
                    .Enabled = True
                    .Visible = True
                End With

            End If

            '-----------------------------------------------------------
            '処理：明細の各行に対し、処理を繰り返す
            '-----------------------------------------------------------
            With Me.m_SpdInfo
                ' Steps one detail line (DanSuu grid rows) at a time; for example, RowCount 6 and
                ' DanSuu 2 give nRow 0, 2, 4. With no rows the loop body never runs.
                For nRow = 0 To (Me.spd1_Main.RowCount - 1) - Me.m_SpdInfo.DanSuu + 1 Step Me.m_SpdInfo.DanSuu

                    ' All cell values are read up front; the loop then works on the local copies
                    ' and writes them back together at the end of the iteration.
                    strDenkuCd = SpdComm.GetCellValue_String(Me.spd1_Main, nRow + .Fld(constDenkuCdIdx).Dan, .Fld(constDenkuCdIdx).Retu)
                    strHinCd = SpdComm.GetCellValue_String(Me.spd1_Main, nRow + .Fld(constSyohinCdIdx).Dan, .Fld(constSyohinCdIdx).Retu)
                    strZeiRit = SpdComm.GetCellValue_String(Me.spd1_Main, nRow + .Fld(constZeiRitIdx).Dan, .Fld(constZeiRitIdx).Retu)
                    decSurycnt = SpdComm.GetCellValue_Decimal(Me.spd1_Main, nRow + .Fld(constHinSuuIdx).Dan, .Fld(constHinSuuIdx).Retu)
                    decSirTnk_Org = SpdComm.GetCellValue_Decimal(Me.spd1_Main, nRow + .Fld(constSirTnkIdx).Dan, .Fld(constSirTnkIdx).Retu)
                    decSirTnk_Jpy = SpdComm.GetCellValue_Decimal(Me.spd1_Main, nRow + .Fld(constTnkIdx).Dan, .Fld(constTnkIdx).Retu)
                    decSirKin_Jpy = SpdComm.GetCellValue_Decimal(Me.spd1_Main, nRow + .Fld(constKinIdx).Dan, .Fld(constKinIdx).Retu)
                    decSirTnk = SpdComm.GetCellValue_Decimal(Me.spd1_Main, nRow + .Fld(constTnk_TukaIdx).Dan, .Fld(constTnk_TukaIdx).Retu)
                    decSirKin = SpdComm.GetCellValue_Decimal(Me.spd1_Main, nRow + .Fld(constKin_TukaIdx).Dan, .Fld(constKin_TukaIdx).Retu)
                    strZeiRits = SpdComm.GetCellValue_String(Me.spd1_Main, nRow + .Fld(constZeiRitsIdx).Dan, .Fld(constZeiRitsIdx).Retu)
                    nZeirit = SpdComm.GetCellValue_Integer(Me.spd1_Main, nRow + .Fld(constZeiRit_rItemIdx).Dan, .Fld(constZeiRit_rItemIdx).Retu)

                    ' Slip category codes are only rewritten when the cash-to-Kake switch happened
                    ' above; otherwise each row keeps its code.
                    If bGenkakeFlChanged = True Then
                        '原掛区分の変更があった時のみ

                        '伝区を原掛区分に合わせて修正
                        Select Case strDenkuCd
                            ' Codes come in families sharing the last digit; the middle digit
                            ' follows the classification (Cash 2, Mae 3, otherwise 1). For
                            ' example, 521 under Kake becomes 511, and 533 under Cash becomes 523.
                            Case "510", "520", "530"
                                Select Case Me.m_Target.GENKAKE_FL
                                    Case FKDef.genmGenKakeFl.Cash
                                        strDenkuCd = "520"
                                    Case FKDef.genmGenKakeFl.Mae
                                        strDenkuCd = "530"
                                    Case Else
                                        strDenkuCd = "510"
                                End Select

                            Case "511", "521", "531"
                                Select Case Me.m_Target.GENKAKE_FL
                                    Case FKDef.genmGenKakeFl.Cash
                                        strDenkuCd = "521"
                                    Case FKDef.genmGenKakeFl.Mae
                                        strDenkuCd = "531"
                                    Case Else
                                        strDenkuCd = "511"
                                End Select

                            Case "512", "522", "532"
                                Select Case Me.m_Target.GENKAKE_FL
                                    Case FKDef.genmGenKakeFl.Cash
                                        strDenkuCd = "522"
                                    Case FKDef.genmGenKakeFl.Mae
                                        strDenkuCd = "532"
                                    Case Else
                                        strDenkuCd = "512"
                                End Select

                            Case "513", "523", "533"
                                Select Case Me.m_Target.GENKAKE_FL
                                    Case FKDef.genmGenKakeFl.Cash
                                        strDenkuCd = "523"
                                    Case FKDef.genmGenKakeFl.Mae
                                        strDenkuCd = "533"
                                    Case Else
                                        strDenkuCd = "513"
                                End Select

                            ' Codes 590 and 591 do not depend on the classification and pass
                            ' through unchanged.
                            Case "590", "591"
                                '変更なし

                            Case Else
                                ' Any other code aborts the whole refresh with -255; rows before
                                ' this one have already been rewritten.
                                PO_ErrMsg = "システムエラーです。" & vbCrLf & "表示中の伝票の明細に予期しない伝区「" & strDenkuCd & "」が設定されています。"
                                Return nRtn

                        End Select

                        ' FK07_GetDenkuIdx returns -1 when the remapped code is not in m_DenkuUri,
                        ' and that aborts the refresh the same way.
                        nDenkuIdx = FK07.FK07_GetDenkuIdx(Me.m_DenkuUri, strDenkuCd)
                        If nDenkuIdx = -1 Then
                            PO_ErrMsg = "システムエラーです。" & vbCrLf & "伝区マスタに伝区コード＝" & strDenkuCd & "のレコードがありません。"
                            Return nRtn
                        End If

                        ' Both the code and its short name (DENKU_RM from the master entry) are
                        ' written back so that the two columns agree.
                        SpdComm.SetCellValue_String(Me.spd1_Main, nRow + .Fld(constDenkuCdIdx).Dan, .Fld(constDenkuCdIdx).Retu, strDenkuCd, False)
                        SpdComm.SetCellValue_String(Me.spd1_Main, nRow + .Fld(constDenkuRmIdx).Dan, .Fld(constDenkuRmIdx).Retu, Me.m_DenkuUri(nDenkuIdx).DENKU_RM, False)

                    End If

                    '----------------------------------
                    ' 税率マスタから消費税率を取得
                    '----------------------------------
                    nZeirit = MDL_FK14.FK14_GetZeirit(Me.m_KazeiAll, strZeiRits, Me.m_KjnDate.TaxKjnYmd)

                    '内税 と 内税以外 の間で課税区分の変更があった場合
                    If (PI_TaxProcFl_Old = FKDef.genmTaxProcFl.DenUti AndAlso Me.m_Target.TAX_PROC_FL <> FKDef.genmTaxProcFl.DenUti) _
                        OrElse (PI_TaxProcFl_Old <> FKDef.genmTaxProcFl.DenUti AndAlso Me.m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti) Then

                        ' Unit prices are converted only when the change crosses the DenUti
                        ' boundary in either direction; a change between two other classifications
                        ' keeps prices and only recomputes tax below.
                        If PI_TaxProcFl_Old = FKDef.genmTaxProcFl.DenUti Then
                            '単価  ：内税 → 内税以外の場合、税抜単価にする
                            Call Com07.COM07_CalcZeiOff(decSirTnk_Jpy _
                                , nZeirit _
                                , Com07.TaxKind.Uti _
                                , Me.m_Toksk.TAX_HSU_FL _
                                , decKingaku_ZeiOff, decZei)
                            ' Leaving DenUti: the Uti split treats the price as tax-inclusive, and
                            ' its tax-excluded part becomes the new unit price.
                            decSirTnk_Jpy = decKingaku_ZeiOff
                        Else
                            '単価  ：内税以外 → 内税の場合、税込単価にする
                            Call Com07.COM07_CalcZeiOff(decSirTnk_Jpy _
                                , nZeirit _
                                , Com07.TaxKind.Soto _
                                , Me.m_Toksk.TAX_HSU_FL _
                                , decKingaku_ZeiOff, decZei)
                            ' Entering DenUti: the Soto split treats the price as tax-excluded,
                            ' and the new price is that part plus its tax; for example, a split of
                            ' 1000 and 100 gives 1100.
                            decSirTnk_Jpy = decKingaku_ZeiOff + decZei
                        End If

                        '金額  ：数量 × 単価
                        decSirKin_Jpy = Com07.COM07_RoundDecimal(decSurycnt * decSirTnk_Jpy, 0, Me.m_Toksk.KNG_HSU_FL, True)

                        '表示に金額を転送
                        If nTukaIdx_Old = m_nTukaIdx_Jpy Then

                            '前通貨が円だった場合
                            decSirTnk = decSirTnk_Jpy
                            ' When the entry currency was yen, the display values are simply the
                            ' recalculated yen values.
                            decSirKin = decSirKin_Jpy

                        Else
                            '外貨の場合

                            If decRate_Old = 0 Then
                                '為替レート = 0 の場合

                                '0 をセットする
                                decSirTnk = 0
                                ' A rate of zero yields zero display values instead of dividing by
                                ' zero. Otherwise the price is rounded to the old currency's
                                ' TANKA_KETA digits and the amount to KIN_KETA; for example, 1100
                                ' yen at rate 110 gives 10.
                                decSirKin = 0

                            Else
                                '為替レート <> 0 の場合

                                '単価  ：換算レート（為替レート）で除算する
                                decSirTnk = Com07.COM07_RoundDecimal(decSirTnk_Jpy / decRate_Old, Me._currencyList(nTukaIdx_Old).TANKA_KETA, Me.m_Toksk.KNG_HSU_FL, False)

                                '金額  ：換算レート（為替レート）で除算する
                                decSirKin = Com07.COM07_RoundDecimal(decSirKin_Jpy / decRate_Old, Me._currencyList(nTukaIdx_Old).KIN_KETA, Me.m_Toksk.KNG_HSU_FL, False)

                            End If
                        End If

                    End If

                    '行計算（行の税抜金額、消費税額）
                    Call AutoCalc_LineZei( _
                            decSirKin_Jpy _
                            , Me.m_Target.TAX_PROC_FL _
                            , Me.m_Toksk.TAX_HSU_FL _
                            , nZeirit _
                            , decKingaku_ZeiOff _
                            , decZei)

                    '----------------------------------
                    '明細にセット
                    '----------------------------------
                    SpdComm.SetCellValue_Decimal(Me.spd1_Main, nRow + .Fld(constTnkIdx).Dan, .Fld(constTnkIdx).Retu, decSirTnk_Jpy, False)
                    ' The yen price and amount are written even when no conversion happened, so
                    ' rows outside the DenUti boundary case keep their values.
                    SpdComm.SetCellValue_Decimal(Me.spd1_Main, nRow + .Fld(constKinIdx).Dan, .Fld(constKinIdx).Retu, decSirKin_Jpy, False)
                    ' The tax-excluded amount and tax come from AutoCalc_LineZei, which runs for
                    ' every row with the new TAX_PROC_FL, so these columns always match the new
                    ' classification.
                    SpdComm.SetCellValue_Decimal(Me.spd1_Main, nRow + .Fld(constKinZeiOffIdx).Dan, .Fld(constKinZeiOffIdx).Retu, decKingaku_ZeiOff, False)
                    SpdComm.SetCellValue_Decimal(Me.spd1_Main, nRow + .Fld(constZeiIdx).Dan, .Fld(constZeiIdx).Retu, decZei, False)
                    ' Display-currency cells change only if the boundary conversion above
                    ' recalculated them; otherwise the values read at the start are written back.
                    SpdComm.SetCellValue_Decimal(Me.spd1_Main, nRow + .Fld(constTnk_TukaIdx).Dan, .Fld(constTnk_TukaIdx).Retu, decSirTnk, False)
                    SpdComm.SetCellValue_Decimal(Me.spd1_Main, nRow + .Fld(constKin_TukaIdx).Dan, .Fld(constKin_TukaIdx).Retu, decSirKin, False)
                    SpdComm.SetCellValue_Integer(Me.spd1_Main, nRow + .Fld(constZeiRit_rItemIdx).Dan, .Fld(constZeiRit_rItemIdx).Retu, nZeirit, False)
                Next
            End With

            ' The tax total is zeroed and marked unmodified before its visibility and editability
            ' are set and totals are recomputed.
            Me.txtZeiSum.Value = 0
            Me.txtZeiSum.Modified = False

            '課税区分毎の 消費税計 タイトル の 表示有無
            Select Case m_Target.TAX_PROC_FL

                ' The tax total is editable only for DenSoto and DenMeisaiSoto, read-only but
                ' visible for DenUti, and hidden with an empty title for any other classification.
                Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                    '課税区分が伝票課税(外税)、明細課税(外税)の場合
                    Me.lblZeiSum_Title.Text = "外税計"
                    Me.lblZeiSum_Title.Visible = True

                    With Me.txtZeiSum
                        .ReadOnly = False
                        .Visible = True
                    End With

                Case FKDef.genmTaxProcFl.DenUti
                    '課税区分が伝票課税(内税)の場合
                    Me.lblZeiSum_Title.Text = "内税計"
                    Me.lblZeiSum_Title.Visible = True

                    With Me.txtZeiSum
                        .ReadOnly = True
                        .Visible = True
                    End With

                Case Else
                    '上記以外の場合
                    Me.lblZeiSum_Title.Text = ""
                    Me.lblZeiSum_Title.Visible = False

                    With Me.txtZeiSum
                        .ReadOnly = True
                        .Visible = False
                    End With

            End Select

            ' Totals are recomputed only after every row has been rewritten, so they include all
            ' the new row values.
            Call RefreshTotal(-1)

            Call ShowEditor(Me.m_curRow, Me.m_curCol, False, False)

            nRtn = 0

            Return nRtn

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names this class
            ' and function after the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            Me.Enabled = True

        End Try

        ' Reached only after the Catch block, so the value is still -255.
        Return nRtn

    End Function

    ''' <summary>
    ''' Returns the customer's active delivery destination with the highest HINDO value, ties going
    ''' to the smallest NOUNYU_CD because of the ORDER BY and TOP 1. Returns 0 with PO_Nounyu filled
    ''' in, 15 when ExecuteAdapter reports Inv with no message, or -255 with PO_ErrMsg on other
    ''' failures.
    ''' </summary>
    Private Function GetNounyusaki_HindoMax(ByVal PI_TokskCd As String, ByRef PO_Nounyu As FK02.gtypNounyu_Rec _
        , ByRef PO_ErrMsg As String) As Integer
        '****************************************************************************
        '処理   ：頻度が最大の納入先の値取得処理
        '引数(I)：PI_TokskCd            - 取引先コード
        '引数(O)：PO_Nounyu              - 納入先ﾚｺｰﾄﾞ構造体
        '引数(O)：PO_ErrMsg            - エラーメッセージ
        '返り値  ：0                 - 正常終了
        '        ：15                - 該当データなし
        '        ：-255              - エラー
        '****************************************************************************
        Dim nRtn As Integer = -255
        Dim nRet As Com01Def.Com01Err
        Dim strSQL As String = ""

        Dim dsData As DataSet = Nothing

        Dim drData As DataRow

        '----------------------------------
        '初期値
        '----------------------------------
        Try
            PO_ErrMsg = ""

            ' Every output field is blanked first, so a caller that gets 15 or -255 sees empty
            ' strings rather than stale data.
            PO_Nounyu.TOKSK_CD = ""             '取引先コード
            PO_Nounyu.NOUNYU_CD = ""            '納入先コード
            PO_Nounyu.NOUNYU_NM1 = ""           '納入先コード名1
            PO_Nounyu.NOUNYU_NM2 = ""           '納入先コード名2
            PO_Nounyu.NOUNYU_RM = ""            '納入先名(略称)
            PO_Nounyu.POST_NO = ""              '郵便番号
            PO_Nounyu.ADR1 = ""                 '住所1
            PO_Nounyu.ADR2 = ""                 '住所2
            PO_Nounyu.ADR3 = ""                 '住所3
            PO_Nounyu.ADR4 = ""                 '住所4
            PO_Nounyu.TELNO = ""                '電話番号
            PO_Nounyu.FAXNO = ""                'FAX番号
            PO_Nounyu.JIGYOU_CD = ""            '事業所コード
            PO_Nounyu.GOTANTOU = ""             '御担当

            strSQL = ""
            strSQL += "SELECT TOP 1"
            strSQL += " NN.TOKSK_CD, NN.NOUNYU_CD,"             '取引先、納入先コード
            strSQL += " NN.NOUNYU_KM, NN.NOUNYU_NM1, NN.NOUNYU_NM2, NN.NOUNYU_RM,"     '納入先名(カナ、漢字1、漢字2、略)
            strSQL += " NN.POST_NO, NN.ADR1, NN.ADR2, NN.ADR3, NN.ADR4, NN.TELNO, NN.FAXNO,"    '郵便番号、住所1～4、電話番号、FAX番号
            strSQL += " NN.JIGYOU_CD, NN.GOTANTOU "      '事業所コード,御担当
            strSQL += "FROM"
            strSQL += " M33_NOUNYUSAKI AS NN "

            strSQL += "WHERE"
            ' The customer code is trimmed and single quotes are doubled so it stays inside the
            ' SQL string literal.
            strSQL += " NN.TOKSK_CD = '" & Replace(Trim(PI_TokskCd), "'", "''") & "' AND"                       '取引先コード
            ' Only rows whose SIYO_KBN equals Siyozumi and that belong to the current company
            ' FK01.gstrKaiCd are candidates.
            strSQL += " NN.SIYO_KBN = " & FKDef.genmSiyoKbn.Siyozumi & " AND"												'使用区分
            strSQL += " NN.KAISYA_CD = '" & FK01.gstrKaiCd & "' "												'会社コード

            strSQL += "ORDER BY"
            ' For example, destinations with HINDO 5 (code 002), 5 (code 001) and 3 give code 001.
            strSQL += " NN.HINDO DESC, NN.NOUNYU_CD ASC "    '頻度で降順, 納入先コードで昇順

            dsData = New DataSet
            '----------------------------------
            '納入先データ取得処理の実行
            '----------------------------------
            nRet = FK01.gcnnMain.ExecuteAdapter(strSQL, dsData, "")
            If nRet <> Com01Def.Com01Err.Suc Then
                ' Inv is treated as "no destination found" and returns 15 without an error
                ' message; any other non-Suc result is a read failure.
                If nRet = Com01Def.Com01Err.Inv Then

                    '該当データなしの場合
                    nRtn = 15

                Else
                    '納入先データ読み込みエラー

                    PO_ErrMsg = "納入先マスタの読み込みに失敗しました。"
                End If
                Return nRtn
            End If

            ' Only the first row is read; TOP 1 limits the result to that row.
            drData = dsData.Tables(0).Rows(0)

            ' Each column is trimmed before it is stored, so padded database values come back
            ' without trailing blanks.
            PO_Nounyu.TOKSK_CD = Trim(drData.Item("TOKSK_CD"))             '取引先コード
            PO_Nounyu.NOUNYU_CD = Trim(drData.Item("NOUNYU_CD"))           '納入先コード
            PO_Nounyu.NOUNYU_NM1 = Trim(drData.Item("NOUNYU_NM1"))         '納入先名1
            PO_Nounyu.NOUNYU_NM2 = Trim(drData.Item("NOUNYU_NM2"))         '納入先名2
            PO_Nounyu.NOUNYU_RM = Trim(drData.Item("NOUNYU_RM"))           '納入先名(略称)
            PO_Nounyu.POST_NO = Trim(drData.Item("POST_NO"))               '郵便番号
            PO_Nounyu.ADR1 = Trim(drData.Item("ADR1"))                     '住所1
            PO_Nounyu.ADR2 = Trim(drData.Item("ADR2"))                     '住所2
            PO_Nounyu.ADR3 = Trim(drData.Item("ADR3"))                     '住所3
            PO_Nounyu.ADR4 = Trim(drData.Item("ADR4"))                     '住所4
            PO_Nounyu.TELNO = Trim(drData.Item("TELNO"))                   '電話番号
            PO_Nounyu.FAXNO = Trim(drData.Item("FAXNO"))                   'FAX番号
            PO_Nounyu.JIGYOU_CD = Trim(drData.Item("JIGYOU_CD"))           '事業所ｺｰﾄﾞ
            PO_Nounyu.GOTANTOU = Trim(drData.Item("GOTANTOU"))             '御担当

            nRtn = 0

            Return nRtn

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            '----------------------------------
            'データセットの廃棄
            '----------------------------------
            Try
                ' The DataSet is disposed whatever the outcome, and any exception during disposal
                ' is swallowed so it cannot replace the return value.
                If dsData IsNot Nothing Then
                    dsData.Dispose()
                    dsData = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try

        ' Reached only after the Catch block, which leaves -255.
        Return nRtn

    End Function

    ''' <summary>
    ''' Finds the most recent TANKA_ZEIOFF for the item across purchase slips, joined to their
    ''' header, slip category and supplier rows. It filters by unit price flag, company and an
    ''' optional cutoff date. If there is no such purchase, it returns 0 with PO_LastSirTnk at 0, so
    ''' a zero price is not an error. For DenUti the price is returned tax-inclusive.
    ''' </summary>
    Private Function GetLastSirTnk( _
         ByVal PI_HinCd As String _
        , ByVal PI_TaxProcFl As FKDef.genmTaxProcFl _
        , ByVal PI_Zeirit As Integer _
        , ByVal PI_TankaFl As FKDef.genmTankaFl _
        , ByVal PI_GenkaKjnYmd As String _
        , ByRef PO_LastSirTnk As Decimal _
        , ByRef PO_ErrMsg As String _
        ) As Integer

        '****************************************************************************
        '機能   ：指定した商品コードの最終仕入単価を取得する
        '引数(I)：PI_HinCd                - 商品コード
        '         PI_TaxProcFl            - 伝票課税区分
        '         PI_Zeirit               - 消費税率
        '引数(O)：PO_LastSirTnk           - 最終仕入単価
        '引数(O)：PO_ErrMsg               - エラーメッセージ
        '返り値  ：0                 - 正常終了
        '        ：-255              - エラー
        '****************************************************************************
        Dim decLastTnk As Decimal
        Dim nRtn As Integer = -255
        Dim nRet As Com01Def.Com01Err
        Dim strSQL As String = ""

        Dim dsData As DataSet = Nothing

        Dim drData As DataRow

        '----------------------------------
        '初期値
        '----------------------------------
        Try
            PO_LastSirTnk = 0
            PO_ErrMsg = ""

            strSQL = ""
            ' When PI_GenkaKjnYmd is not blank, an inclusive upper bound on SH.DEN_YMD is added,
            ' formatted by Com06_DayFmt; a blank value searches all dates.
            strSQL += "SELECT TOP 1 "
            strSQL += " SB.TANKA_ZEIOFF "
            strSQL += "FROM "
            strSQL += " D31_SIR_HD AS SH "
            ' These are inner joins, so a purchase line without a matching slip category or
            ' supplier record is never picked.
            strSQL += " INNER JOIN D32_SIR_BD AS SB ON "
            strSQL += "  (SH.KAISYA_CD = SB.KAISYA_CD AND "
            strSQL += "   SH.DATA_NO = SB.DATA_NO) "
            strSQL += " INNER JOIN C06_DENKU AS DN ON "
            strSQL += "  (SB.KAISYA_CD = DN.KAISYA_CD AND "
            strSQL += "   SB.DENKU_CD = DN.DENKU_CD) "
            strSQL += " INNER JOIN M42_SIRSK AS SR ON "
            strSQL += "  (SH.KAISYA_CD = SR.KAISYA_CD AND "
            strSQL += "   SH.SIRSK_CD = SR.SIRSK_CD) "
            strSQL += "WHERE "
            strSQL += " SB.HIN_CD = '" & Replace(Trim(PI_HinCd), "'", "''") & "' AND "		'品番
            ' PI_TankaFl is inserted as its numeric enum value, so only lines recorded with the
            ' same unit price flag match.
            strSQL += " SB.TANKA_FL = " & PI_TankaFl & " AND "			    '単価FL
            ' Lines whose slip category has TANKA_UPD_FL equal to NoTnkUpd are left out of the
            ' search.
            strSQL += " DN.TANKA_UPD_FL <> " & FKDef.genmTankaUpdFlKbn.NoTnkUpd & " AND "

            '原価計上期間指定無の場合は、原価計上期間を無視する
            If Trim(PI_GenkaKjnYmd) <> "" Then
                '原価計上期間-TO
                strSQL += " SH.DEN_YMD <= '" & Com06.Com06_DayFmt(PI_GenkaKjnYmd) & "' AND"
            End If

            strSQL += " SH.KAISYA_CD = '" & FK01.gstrKaiCd & "' "			'会社コード
            strSQL += "ORDER BY "
            ' Newest slip date first, then the highest slip number, line number and sequence, so
            ' TOP 1 gives the latest entered detail among same-day slips.
            strSQL += " SH.DEN_YMD DESC, SH.DATA_NO DESC, SB.LINE_NO DESC, SB.MEI_SEQ DESC "

            dsData = New DataSet
            '----------------------------------
            '伝票データ取得処理の実行
            '----------------------------------
            nRet = FK01.gcnnMain.ExecuteAdapter(strSQL, dsData, "")
            If nRet <> Com01Def.Com01Err.Suc Then
                ' Inv means no matching purchase; this counts as success, with PO_LastSirTnk left
                ' at 0 and no message.
                If nRet = Com01Def.Com01Err.Inv Then

                    '該当データなしの場合
                    nRtn = 0

                Else
                    '伝票データ読み込みエラー

                    PO_ErrMsg = "最終仕入単価の取得に失敗しました。" & vbCrLf & _
                                "（仕入データ、伝区マスタ、仕入先マスタの読み込みエラー）"
                End If
                Return nRtn
            End If

            drData = dsData.Tables(0).Rows(0)

            ' The stored price is tax-excluded, and the value is used as-is unless the slip
            ' classification is DenUti.
            decLastTnk = dsData.Tables(0).Rows(0).Item("TANKA_ZEIOFF")

            ' The price is scaled by (100 + rate) / 100 without rounding; for example, 1000 at
            ' rate 10 becomes 1100.
            If PI_TaxProcFl = FKDef.genmTaxProcFl.DenUti Then
                '----------------------------------
                '指定伝票課税区分が内税の場合、
                '単価を　内税　に変換
                '----------------------------------
                decLastTnk *= ((100 + PI_Zeirit) / 100)
            End If

            PO_LastSirTnk = decLastTnk

            nRtn = 0

            Return nRtn

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            '----------------------------------
            'データセットの廃棄
            '----------------------------------
            Try
                ' The DataSet is disposed whatever the outcome, and exceptions during disposal are
                ' ignored.
                If dsData IsNot Nothing Then
                    dsData.Dispose()
                    dsData = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try

        ' Reached only after the Catch block sets the message, so -255 is returned.
        Return nRtn

    End Function


End Class
