/*
 * Builds a purchase-order dataset from a production dataset for the FRM_D21_001 form. The header
 * takes its dates, currency, rate and calculation flags from the production header, the supplier
 * record m_Sirsk and the base dates in m_KjnDate. Several of the same values are written into the
 * form-level m_Target, because the line-tax call reads m_Target.TAX_PROC_FL and the flag switch
 * reads m_Target.GENKAKE_FL. Each selected production line becomes an order line with a mapped
 * slip code, price, amount, weight and line tax, and is added to the per-rate totals; the slip tax
 * is then worked out from those totals. The method returns 0 on success, 15 when no material line
 * was produced, and -255 with PO_ErrMsg set on any error.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Forms;
using GrapeCity.Win.Editors;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio
{
    public partial class FRM_D21_001 : FRM_COM01_001
    {
        // ============================================================
        // ■関　数　名：MakeHtuData_From_PrdData
        // ■概　　　要：生産データから発注データを作成する
        // ============================================================

        // 入力：PI_PrdData：生産データセット（単項目定義、明細構造型）
        // 　　　PI_PMeiSeqLst：生産明細SEQのリスト
        // 出力：PO_HtuData：発注データセット（単項目定義、明細構造型）
        private int MakeHtuData_From_PrdData(ref CLS_D61_Prd.gtypPrdHd PI_PrdData, ref CLS_D21_Htu.gtypHtuHd PO_HtuData, ref string PO_ErrMsg, List<int> PI_PMeiSeqLst = null)
        {
            // Stays -255 on every error path (unexpected slip code, missing slip master record,
            // exception). It only changes to 15 or 0 near the end.
            int functionReturnValue = -255;
            // Per-line selection flag. It is reset at the top of each iteration, so a match on one
            // line never carries over to the next.
            bool Flg = false;
            // One working line record, reused for every selected production line and
            // re-initialised before each line is filled.
            CLS_D21_Htu.gtypHtuBd Bd = default(CLS_D21_Htu.gtypHtuBd);
            var Bd_wLineNo = 0;
            int wTukaIdx;
            int wDenkuIdx;
            int wKazeiIdx;
            string wZeirit_YMD;
            // Set true only when a line other than 090/091 is transferred. If it is still false
            // after the loop, the method returns 15.
            bool bHikaeResult = false;

            // エラー発生時スキップ ON
            try
            {
                // ---------------------------------------
                // 変数初期化
                // ---------------------------------------
                PO_ErrMsg = "";

                // ---------------------------------------
                // 発注データに移送
                // ---------------------------------------
                PO_HtuData.Initialize();                                // 発注データ初期化
                PO_HtuData.DEN_YMD = PI_PrdData.DEN_YMD;                    // 伝票日付
                // The delivery date is the system start-up date, not a production date. Each
                // material line copies it, and it then becomes the date used to look up the tax
                // rate.
                PO_HtuData.NOUKI_YMD = m_KjnDate.StartUpSysYmd;                        // 納期日付
                PO_HtuData.GENKAKE_FL = m_Sirsk.GENKAKE_FL;                 // 原価掛区分
                PO_HtuData.TAX_PROC_FL = m_Sirsk.TAX_PROC_FL;               // 税計算方式
                // The order is not linked to a sales order. The link back to production is held in
                // PDATA_NO and PDEN_NO instead.
                PO_HtuData.JDATA_NO = 0;                                    // 受注データNO
                PO_HtuData.JYU_NO = "";                                     // 受注NO
                PO_HtuData.PDATA_NO = PI_PrdData.DATA_NO;                    // 生産データNO
                PO_HtuData.PDEN_NO = PI_PrdData.DEN_NO;                      // 生産伝票NO
                                                                 // m_Targetも更新する　※この後　関数や月日決定呼んでるので
                m_Target.JDATA_NO = 0;                                    // 受注データNO
                m_Target.PDATA_NO = PI_PrdData.DATA_NO;                   // 生産データNO
                // m_Target also takes the supplier's GENKAKE_FL and TAX_PROC_FL, so it matches
                // PO_HtuData.
                m_Target.GENKAKE_FL = m_Sirsk.GENKAKE_FL;                 // 原価掛区分
                m_Target.TAX_PROC_FL = m_Sirsk.TAX_PROC_FL;               // 税計算方式
                m_Target.HTU_STATE = FKDef.genmHtuState.Hattyu;        // 発注状況=発注
                PO_HtuData.KENMEI = "";                                     // 見積件名
                PO_HtuData.CHOKUSO_NM1 = "";                                // 直送先名１
                PO_HtuData.CHOKUSO_NM2 = "";                                // 直送先名２
                PO_HtuData.POST_NO = "";                                    // 郵便番号
                PO_HtuData.ADR1 = "";                                       // 住所１
                PO_HtuData.ADR2 = "";                                       // 住所２
                PO_HtuData.ADR3 = "";                                       // 住所３
                PO_HtuData.ADR4 = "";                                       // 住所４
                PO_HtuData.TELNO = "";                                      // ＴＥＬ
                PO_HtuData.FAXNO = "";                                      // ＦＡＸ
                PO_HtuData.HTU_STATE = m_Target.HTU_STATE;                  // 発注状況
                PO_HtuData.TEKI_CD = "";                                    // 摘要コード
                PO_HtuData.TEKI_NM1 = "";                                   // 摘要名１
                PO_HtuData.TEKI_NM2 = "";                                   // 摘要名２
                PO_HtuData.TUKA_CD = m_Sirsk.TUKA_CD.Trim();           // 通貨コード
                // The index of the supplier currency in m_TukaLst. It is later compared with
                // m_nTukaIdx_Jpy to choose yen or foreign pricing, and used to read that
                // currency's price decimals. The rate is taken on the rate base date.
                wTukaIdx = MDL_FK25.FK25_GetTukaIdx(ref m_TukaLst, PO_HtuData.TUKA_CD);    // 通貨Idx
                PO_HtuData.RATE = MDL_FK25.FK25_GetRate(PO_HtuData.TUKA_CD, m_KjnDate.RateKjnYmd);
                PO_HtuData.SHIP_VIA = "";                                   // 配送方法
                PO_HtuData.MEMO = "";                                       // 備考
                // -1 means no customer is attached to this order.
                PO_HtuData.CNTER_Jyu = -1;                                  // 得意先
                PO_HtuData.KNG_HSU_FL = m_Sirsk.KNG_HSU_FL;                // 金額計算方式
                PO_HtuData.TAX_HSU_FL = m_Sirsk.TAX_HSU_FL;                // 消費税計算区分
                PO_HtuData.CNTER_Sir = m_Sirsk.CNTER;                      // 仕入先

                // ---------------------------------------
                // ループ
                // ---------------------------------------
                // 発注明細データに移送
                for (int i = 0, loopTo = PI_PrdData.Bd.Count - 1; i <= loopTo; i++)
                {
                    Flg = false;
                    var PrdBdData = PI_PrdData.Bd[i];
                    // There are two selection modes. With a non-empty PI_PMeiSeqLst, only lines
                    // whose MEI_SEQ is in the list are taken, plus every A90/A91 line. For
                    // example, the list {5, 7} takes the lines with MEI_SEQ 5 and 7 and any label
                    // or outside-processing lines. A null or empty list falls through to the
                    // RelayHtuMeiCnt test.
                    if (PI_PMeiSeqLst != null && PI_PMeiSeqLst.Count > 0)
                    {
                        // 移送対象の生産明細sqが引数に渡されていたら対象を絞る。(チェック入り行追加時など一部だけ取得する場合)
                        if (PrdBdData.DENKU_CD == "A90" | PrdBdData.DENKU_CD == "A91")
                        {
                            // ラベルと機外加工費は、常に対象とする
                            Flg = true;
                        }
                        else
                        {
                            // A linear search that stops at the first match, so duplicate values
                            // in the list select a line only once.
                            for (int prdmeiseqcnt = 0, loopTo1 = PI_PMeiSeqLst.Count - 1; prdmeiseqcnt <= loopTo1; prdmeiseqcnt++)
                            {
                                if (PrdBdData.MEI_SEQ == PI_PMeiSeqLst[prdmeiseqcnt])
                                {
                                    Flg = true;
                                    break;
                                }
                            }
                        }
                    }
                    // または、呼び出し元で、発注作成数<製造数時の中間品から発注作成の時、中間品で不足している分のみを
                    // 新規作成扱いで発注作成したい。
                    // この時の不足数は、親プログラムで不足数>0からの作成であることが確定しているので、ここでの処理は不要。
                    else if (PrdBdData.RelayHtuMeiCnt == 0)
                    {
                        // Without a list, only lines whose RelayHtuMeiCnt is 0 are taken; lines
                        // with any other count are skipped.
                        Flg = true;
                    }

                    if (Flg)
                    {
                        // 移送対象の生産明細なので、移送する
                        Bd_wLineNo = Bd_wLineNo + 1;
                        // Bd is reused across iterations, so it is re-initialised before this
                        // line's fields are set.
                        Bd.Initialize();
                        Bd.LINE_NO = Bd_wLineNo;        // 行No

                        // 伝区コード
                        // 生産明細の伝区が「A11（資材）」だったら発注データの伝区コードは「010品目」にする
                        // ただし、原価掛区分が現金全部の時は「020現金」にする、前受全部の時は「030前受」にする
                        switch (PrdBdData.DENKU_CD ?? "")
                        {
                            // The mapping is A11 to 010/020/030 depending on the cost flag, A90 to
                            // 090 and A91 to 091. The ?? "" sends a null code to the default error
                            // branch.
                            case "A11":
                                {
                                    // m_Target.GENKAKE_FL was copied from m_Sirsk just above, so
                                    // this matches the header's flag.
                                    switch (m_Target.GENKAKE_FL)
                                    {
                                        // 仕入先マスタの現金仕入可にチェックがあるか、無い場合は現金掛でもここに来る
                                        case FKDef.genmGenKakeFl.Cash:
                                            {
                                                Bd.DENKU_CD = "020";        // 伝区 020:現金
                                                break;
                                            }

                                        // 現金掛で仕入先マスタの現金仕入可にチェックがあり、単価名称が現金になっている時
                                        case FKDef.genmGenKakeFl.Mae:
                                            {
                                                Bd.DENKU_CD = "030";        // 伝区 030:前受
                                                break;
                                            }

                                        default:
                                            {
                                                Bd.DENKU_CD = "010";        // 伝区 010:品目
                                                break;
                                            }
                                    }

                                    break;
                                }
                            // ラベル
                            case "A90":
                                {
                                    Bd.DENKU_CD = "090";        // 伝区 090:ラベル
                                    break;
                                }
                            // 機外加工費
                            case "A91":
                                {
                                    Bd.DENKU_CD = "091";        // 伝区 091:機外加工費
                                    break;
                                }

                            // それ以外は、エラーにしたいので、処理行わない
                            default:
                                {
                                    // An unknown code stops the whole build with -255. The message
                                    // names the production slip, data number, line SEQ, line
                                    // number, code and abbreviation. Lines transferred before this
                                    // one remain in PO_HtuData.Bd, so callers must check the
                                    // return value.
                                    PO_ErrMsg = "システムエラーです。" + "\r\n" + "発注対象の生産明細に予期しない伝区が入力されています。" + "\r\n" + "（生産伝票No＝" + Conversions.ToString(PI_PrdData.DEN_NO) + "\r\n" + "  生産データNo＝" + Conversions.ToString(PI_PrdData.DATA_NO) + "\r\n" + "　生産明細SEQ＝" + Conversions.ToString(PI_PrdData.Bd[i].MEI_SEQ) + "\r\n" + "　生産行No＝" + Conversions.ToString(PI_PrdData.Bd[i].LINE_NO) + "\r\n" + "　伝区コード＝" + PI_PrdData.Bd[i].DENKU_CD + "\r\n" + "　伝区略称＝" + PI_PrdData.Bd[i].DENKU_RM + "）";
                                    return functionReturnValue;
                                }
                        }

                        // 伝区略称
                        wDenkuIdx = FK07.FK07_GetDenkuIdx(ref m_DenkuHtu, Bd.DENKU_CD);
                        // -1 means the mapped code has no record in the order slip master
                        // m_DenkuHtu, which is also treated as a stopping error.
                        if (wDenkuIdx == -1)
                        {
                            PO_ErrMsg = "システムエラーです。" + "\r\n" + "伝区マスタに伝区コード＝" + Bd.DENKU_CD + "のレコードがありません。";
                            return functionReturnValue;
                        }
                        Bd.DENKU_RM = m_DenkuHtu[wDenkuIdx].DENKU_RM;

                        // ラベル、機外加工費は一部データ部が違う
                        if (Bd.DENKU_CD == "090" | Bd.DENKU_CD == "091")
                        {
                            // Label and outside-processing lines carry only name, spec, note and
                            // check mark. No quantity, price or line tax is set for them here, and
                            // they do not set bHikaeResult. They still reach AddToTotalByZeirit
                            // with whatever tax fields Initialize left.
                            Bd.HIN_NM1 = PI_PrdData.Bd[i].HIN_NM1;          // 品番/資材名称
                            Bd.KIKAKU = PI_PrdData.Bd[i].KIKAKU;            // 規格
                            Bd.BIKOU = PI_PrdData.Bd[i].BIKOU;              // 備考
                            Bd.CHECK_MK = PI_PrdData.Bd[i].CHECK_MK;        // チェック
                        }
                        else
                        {
                            // Marks that at least one material line was produced.
                            bHikaeResult = true;

                            // New order lines always start as not yet arrived.
                            Bd.NYUUKA_FL = FKDef.genmNyuukaFl.Mi;           // 入荷区分は「未入荷」にしておく
                            Bd.SOUKO_CD = PI_PrdData.Bd[i].SOUKO_CD;        // 倉庫
                            Bd.SOUKO_RM = PI_PrdData.Bd[i].SOUKO_RM;        // 倉庫
                            Bd.Sou_JIGYOU_CD = "";
                            Bd.HIN_CD = PI_PrdData.Bd[i].HIN_CD;            // 品番
                            Bd.HIN_NM1 = PI_PrdData.Bd[i].HIN_NM1;          // 品名
                            Bd.KIKAKU = PI_PrdData.Bd[i].KIKAKU;            // 規格
                            Bd.Hin_TUKA_CD = PI_PrdData.Bd[i].Hin_TUKA_CD;    // 通貨コード
                            Bd.Hin_JIGYOU_CD = "";
                            Bd.Hin_SYOKEIHI_FL = 0;
                            Bd.Hin_KAZEI_SIRCD = PI_PrdData.Bd[i].Hin_KAZEI_SIRCD;     // 課税区分（仕入）
                            Bd.Hin_TANI_JUR = PI_PrdData.Bd[i].Hin_TANI_JUR;    // 単位重量
                            Bd.Hin_HIRI_SUR = PI_PrdData.Bd[i].Hin_HIRI_SUR;    // 端数処理区分
                            Bd.Hin_ZAIKO_YOUHI = PI_PrdData.Bd[i].Hin_ZAIKO_YOUHI;    // 在庫要否
                            Bd.HIN_SYU_CD = PI_PrdData.Bd[i].HIN_SYU_CD;    // 品種コード
                            Bd.HIN_SYU_RM = PI_PrdData.Bd[i].HIN_SYU_RM;    // 品種略称
                            Bd.HIN_SYU_BNR = PI_PrdData.Bd[i].HIN_SYU_BNR;    // 品種分析コード
                            Bd.IRI_SUR = 0;                                 // 入投数
                            Bd.CASE_SUR = 0;                                 // 箱数
                            Bd.SUR = PI_PrdData.Bd[i].SUR;                  // 数量
                            // The weight uses the item master unit weight, not the production
                            // line's own weight.
                            Bd.TANI_JUR = PI_PrdData.Bd[i].Hin_TANI_JUR;    // 重量（発注では肉捨時の単位重量はとってこない）
                            Bd.TANI_NM = PI_PrdData.Bd[i].TANI_NM;          // 単位
                            Bd.NOUKI_YMD = PO_HtuData.NOUKI_YMD;            // 納期
                            Bd.BIKOU = PI_PrdData.Bd[i].BIKOU;              // 備考
                            Bd.JDATA_NO = 0;                                // 受注データNo
                            Bd.JYU_NO = "";                                 // 受注No
                            Bd.JMEI_SEQ = 0;                                // 受注明細SEQ
                            Bd.JLINE_NO = 0;                                // 受注行No
                            Bd.PDATA_NO = PI_PrdData.DATA_NO;                // 生産データNo
                            Bd.PMEI_SEQ = PI_PrdData.Bd[i].MEI_SEQ;          // 生産明細SEQ
                            Bd.CHECK_MK = PI_PrdData.Bd[i].CHECK_MK;        // チェック

                            // 課税区分
                            Bd.KAZEI_CD = Bd.Hin_KAZEI_SIRCD;
                            wKazeiIdx = FK07.FK07_GetKazeiIdx(ref m_KazeiSir, Bd.KAZEI_CD);
                            Bd.KAZEI_RM = m_KazeiSir[wKazeiIdx].KAZEI_RM;

                            // 税率は基準日から取ってくる
                            if (Strings.Trim(Bd.NOUKI_YMD) != "")
                            {
                                // The tax-rate date is the line delivery date (the start-up date)
                                // unless it is blank. In that case the tax base date is used.
                                wZeirit_YMD = Bd.NOUKI_YMD;
                            }
                            else
                            {
                                wZeirit_YMD = m_KjnDate.TaxKjnYmd;     // 取れなかった時
                            }

                            // The rate is looked up by tax code and the date chosen above, so the
                            // same code can yield different rates on different dates.
                            Bd.ZEIRIT = MDL_FK14.FK14_GetZeirit(ref m_KazeiAll, Bd.KAZEI_CD, wZeirit_YMD);

                            // 単価取得
                            Bd.TANKA_FL = FKDef.genmTankaFl.parSur;       // 単価は数量単価にしておく
                            // A yen supplier prices directly in yen. Any other currency is priced
                            // in that currency and then converted at PO_HtuData.RATE.
                            if (wTukaIdx == m_nTukaIdx_Jpy)
                            {
                                // 日本円の場合
                                // 生産データの単価を持ってくる設定かどうか
                                if (FK01.gunyUSE_GENKA_TO_TANKA == FKDef.genmKyokaKbn.Ari)
                                {
                                    // When the setting is Ari, the production line's unit price is
                                    // copied as is. Otherwise the supplier unit price is looked up
                                    // with display decimals and written straight into Bd.TANKA.
                                    Bd.TANKA = PI_PrdData.Bd[i].TANKA;     // 生産データの単価を持ってくるので、そのまま
                                }
                                else
                                {
                                    FK08.GetSirTnk(m_FK08SirTnkArg, FK01.gKetaTANKA_SYOSU_DISP, Bd.HIN_CD, FKDef.genmTankaFl.parSur, ref Bd.TANKA, FKDef.genmKakerituYouhi.NotNeed);
                                }

                                // The amount is quantity × unit price rounded to 0 decimals using
                                // the supplier's amount-rounding method. In yen, the
                                // foreign-currency fields simply mirror the yen values.
                                Bd.KIN = Conversions.ToDecimal(Com07.COM07_RoundDecimal(Bd.SUR * Bd.TANKA, 0, (Com07.Com07_RoundKbn)PO_HtuData.KNG_HSU_FL, true));
                                Bd.GAI_TANKA = Bd.TANKA;
                                Bd.GAI_KIN = Bd.KIN;
                            }
                            // 外貨の場合
                            else
                            {
                                // The foreign unit price is rounded to the currency's own price
                                // decimals from m_TukaLst.
                                FK08.GetSirTnk(m_FK08SirTnkArg, m_TukaLst[wTukaIdx].TANKA_KETA, Bd.HIN_CD, FKDef.genmTankaFl.parSur, ref Bd.GAI_TANKA, FKDef.genmKakerituYouhi.NotNeed);
                                Bd.GAI_KIN = Conversions.ToDecimal(Com07.COM07_RoundDecimal(Bd.SUR * Bd.GAI_TANKA, 0, (Com07.Com07_RoundKbn)PO_HtuData.KNG_HSU_FL, true));
                                Bd.TANKA = Conversions.ToDecimal(Com07.COM07_RoundDecimal(Bd.GAI_TANKA * PO_HtuData.RATE, FK01.gKetaTANKA_SYOSU_DISP, (Com07.Com07_RoundKbn)m_Sirsk.KNG_HSU_FL, false));
                                // The yen amount comes from the already rounded foreign amount
                                // times the rate, not from TANKA × SUR. If GAI_KIN rounds to 13,
                                // KIN is 1950.
                                Bd.KIN = Conversions.ToDecimal(Com07.COM07_RoundDecimal(Bd.GAI_KIN * PO_HtuData.RATE, 0, (Com07.Com07_RoundKbn)m_Sirsk.KNG_HSU_FL, false));
                            }

                            // 重量計算
                            Bd.JUR = Conversions.ToDecimal(Com07.COM07_RoundDecimal(Bd.TANI_JUR * Bd.SUR, FK01.gKetaJUR_SYOSU_CALC, (Com07.Com07_RoundKbn)PO_HtuData.KNG_HSU_FL, false));

                            // 一括課税の金額は0で作成する
                            Bd.IKKATUZEI = 0;

                            // 行税で金額と税額を決定
                            AutoCalc_LineZei(Bd.KIN, m_Target.TAX_PROC_FL, PO_HtuData.TAX_HSU_FL, Bd.ZEIRIT, ref Bd.ZEIOFF, ref Bd.ZEI);
                        }

                        // 消費税計算
                        AddToTotalByZeirit(Bd.KAZEI_CD, Bd.KAZEI_RM, Bd.ZEIRIT, Bd.KIN, Bd.ZEIOFF, Bd.ZEI);

                        // 発注明細レコード格納
                        PO_HtuData.Bd.Add(Bd);

                    }
                }

                // 納品可能資材のみの場合エラーとする
                if (bHikaeResult == false)
                {
                    // This is reached when every selected line was a label or outside-processing
                    // line, or when no line was selected at all. Any lines and per-rate totals
                    // already built remain, and the slip tax is not calculated.
                    functionReturnValue = 15;   // 都合入力チェック失敗(表示なし)
                    return functionReturnValue;
                }

                // ------------------------------
                // 消費税計算
                // ------------------------------
                // 伝票の合計消費税を計算
                CalcDenpyoZei(false);

                // 0 is returned only after the slip total tax has been calculated from the
                // per-rate totals gathered in the loop.
                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                // Frame 0 of a new StackTrace is this method. Its type and name are appended to
                // the exception message, and the return value stays -255.
                var st = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
            }

            // Callers treat 0 as success, 15 as "only non-material lines", and -255 as an error
            // described in PO_ErrMsg.
            return functionReturnValue;
        }
    }
}
