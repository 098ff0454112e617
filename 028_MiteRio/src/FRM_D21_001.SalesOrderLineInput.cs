/*
 * Fills one line block of the spd1_Main grid from a stored order line, selected by data number and
 * line sequence and read by Read_D07_JYU_BD. The line's slip code is mapped to a new slip code
 * that also depends on m_Target.GENKAKE_FL. Its tax code is mapped to FK01.gunyHIKZI_SIR_CD or
 * FK01.gunyKAZEI_SIR_CD, and a delivery date is derived by moving the due date back by the item's
 * lead time. Item, warehouse, quantity and tax cells are written through SpdComm, each at
 * PI_FirstRow plus the field's Dan offset, in the field's Retu column from m_SpdInfo. Prices and
 * amounts are computed in yen, or in another currency and then converted with the given rate,
 * before line tax, weight, cell states, an optional new input row and totals are handled, and any
 * error text is shown once by the finally block.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Diagnostics;
using System.Windows.Forms;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;
using FarPoint.Win.Spread.Model;
using System.Data.SqlClient;

namespace MiteRio
{
    public partial class FRM_D21_001 : FRM_COM01_001
    {
        /// <summary>
        /// PI_FirstRow is the first sheet row of the line block, and PI_JDataNo with PI_JMeiSeq
        /// selects the order line. PI_TukaIdx indexes m_TukaLst and is compared with m_nTukaIdx_Jpy
        /// to choose the yen or foreign-currency calculation. PI_Rate multiplies the foreign price
        /// and amount into yen, and PI_RefreshTotal decides whether RefreshTotal runs at the end.
        /// Nothing is returned; failures surface only as a message box.
        /// </summary>
        private void SpdInput_On_JLineNo_Input(int PI_FirstRow, int PI_JDataNo, int PI_JMeiSeq, int PI_TukaIdx, decimal PI_Rate, bool PI_RefreshTotal = true, bool PI_RefreshGenZaiko = true)
        {
            // 1行の入力に対する処理

            decimal nGaiTanka = default;
            decimal nGaiKin;

            // nTanka, nZei and nGaikaZei are passed by ref to GetSirTnk and AutoCalc_LineZei, so
            // they get a zero start value for the same definite-assignment reason.
            decimal nTanka = default;
            decimal nZei = default;
            decimal nGaikaZei = default;
            string strErrMsg = "";
            CLS_D06_Jyu.gtypJyuBd gJuchBd;
            // gJuchBd is set to its default so it can be passed by ref to Read_D07_JYU_BD, which
            // fills it with the order line that every later step reads.
            gJuchBd = default;

            // Every early return below sets strErrMsg or leaves it empty. The finally block shows
            // a dialog only when it is non-empty, so a blank message means a silent exit.
            try
            {
                string strDenkuCd;
                string strNykYmd;
                string strKazeiCd;
                string strKjnDate;
                int nDenkuIdx;
                int nKazeiIdxSir;
                int nProcResult;
                decimal nKosu;
                decimal nKingak;
                decimal nCaseSur;
                FarPoint.Win.Spread.SheetView spdMain;
                bool blnChanged;

                // A nonzero flag in this row's KOS_CALC_FLG cell makes the method return at once,
                // leaving the row untouched and showing no message.
                ref var argFld = ref m_SpdInfo.Fld[(int)TBL_IDX.KOS_CALC_FLG];
                spdMain = spd1_Main;
                // SpdComm takes the sheet by ref, so each call is made through the local spdMain
                // and then copied back into spd1_Main. The same copy-in, copy-back pattern repeats
                // for every cell write below.
                nProcResult = SpdComm.GetCellValue_Integer(ref spdMain, PI_FirstRow + argFld.Dan, argFld.Retu);
                spd1_Main = spdMain;
                if (nProcResult != 0)
                {
                    return;
                }

                // 受注データを取得
                if (Read_D07_JYU_BD(PI_JDataNo, PI_JMeiSeq, ref gJuchBd, ref strErrMsg) != 0)
                {
                    // strErrMsg went to Read_D07_JYU_BD by ref, so whatever text that call left in
                    // it is what the finally block shows on this return; if it left none, the exit
                    // is silent.
                    return;
                }

                // '*** 伝区 ***
                switch (gJuchBd.DENKU_CD ?? "")
                {
                    // Codes ending in 0 in the 41x, 42x and 43x groups map to a code whose middle
                    // digit is 2 for Cash, 3 for Mae and 1 otherwise, so 410, 420 and 430 all give
                    // 020 under Cash. The middle digit of the incoming code plays no part. A null
                    // DENKU_CD becomes an empty string through the ?? operator and falls to the
                    // default case.
                    case "410":
                    case "420":
                    case "430":
                    {
                        switch (m_Target.GENKAKE_FL)
                        {
                            case FKDef.genmGenKakeFl.Cash:
                                {
                                    strDenkuCd = "020";
                                    break;
                                }

                            case FKDef.genmGenKakeFl.Mae:
                                {
                                    strDenkuCd = "030";
                                    break;
                                }

                            default:
                                {
                                    strDenkuCd = "010";
                                    break;
                                }
                        }

                        break;
                    }

                    // The same rule applies to codes ending in 2: for example, 422 gives 032 under
                    // Mae and 012 under any flag other than Cash or Mae.
                    case "412":
                    case "422":
                    case "432":
                    {
                        switch (m_Target.GENKAKE_FL)
                        {
                            case FKDef.genmGenKakeFl.Cash:
                                {
                                    strDenkuCd = "022";
                                    break;
                                }

                            case FKDef.genmGenKakeFl.Mae:
                                {
                                    strDenkuCd = "032";
                                    break;
                                }

                            default:
                                {
                                    strDenkuCd = "012";
                                    break;
                                }
                        }

                        break;
                    }

                    // The same rule applies to codes ending in 3, and the final 3 is kept: 413,
                    // 423 and 433 each give 023, 033 or 013.
                    case "413":
                    case "423":
                    case "433":
                    {
                        switch (m_Target.GENKAKE_FL)
                        {
                            case FKDef.genmGenKakeFl.Cash:
                                {
                                    strDenkuCd = "023";
                                    break;
                                }

                            case FKDef.genmGenKakeFl.Mae:
                                {
                                    strDenkuCd = "033";
                                    break;
                                }

                            default:
                                {
                                    strDenkuCd = "013";
                                    break;
                                }
                        }

                        break;
                    }

                    // 490 and 491 map to 090 and 091 whatever GENKAKE_FL holds.
                    case "490":
                        {
                            strDenkuCd = "090";
                            break;
                        }

                    case "491":
                        {
                            strDenkuCd = "091";
                            break;
                        }

                    // Any other sales slip code is reported as a system error naming the order
                    // number, line sequence and slip code. No cell is written in that case.
                    default:
                        {
                            strErrMsg = "システムエラーです。\r\n指定されたの受注明細に予期しない伝区が入力されています。\r\n（受注データNo＝" + Conversions.ToString(PI_JDataNo) + "\r\n　受注明細SEQ＝" + Conversions.ToString(PI_JMeiSeq) + "\r\n　伝区コード＝" + gJuchBd.DENKU_CD + "\r\n　伝区略称＝" + gJuchBd.DENKU_RM + "）";
                            return;
                        }
                }

                // ***** 伝発区分 *****

                nDenkuIdx = FK07.FK07_GetDenkuIdx(ref m_DenkuHtu, strDenkuCd);
                // A purchase code that the mapping produces but that has no row in m_DenkuHtu
                // stops processing before any cell is written.
                if (nDenkuIdx == -1)
                {
                    strErrMsg = "システムエラーです。\r\n伝区マスタに伝区コード＝" + strDenkuCd + "のレコードがありません。";
                    return;
                }

                // ***** 納入日 *****

                if (Operators.CompareString(gJuchBd.NOUKI_YMD.Trim(), "", false) != 0)
                {
                    // When the due date is non-blank after trimming, it is parsed as
                    // year-month-day text and moved back by the item's lead time in days. A lead
                    // time of 3 moves it three calendar days earlier, crossing month and year ends
                    // as DateTime does, and a negative lead time moves it later.
                    DateTime argDate = Com06.Com06_ToDate(gJuchBd.NOUKI_YMD, Com06.DATESTR_TYPE.YMD);
                    // The checked negation throws OverflowException only for int.MinValue. That
                    // exception lands in the catch block and is shown as a message.
                    DateTime tempVar = argDate.AddDays(checked(gJuchBd.Hin_LEAD_TIME * -1));
                    // InvariantInfo keeps the yyyyMMdd text in Gregorian digits whatever the
                    // user's culture is.
                    strNykYmd = tempVar.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo);
                }
                else
                {
                    // With no due date the delivery date text stays empty, which makes the tax
                    // rate below use m_KjnDate.TaxKjnYmd instead.
                    strNykYmd = "";
                }

                // " ***** 課税区分 *****

                if (Operators.CompareString(gJuchBd.KAZEI_CD, FK01.gunyHIKZI_URI_CD, false) == 0)
                {
                    // Only the non-taxable sales code maps to the non-taxable code here; every
                    // other KAZEI_CD value becomes gunyKAZEI_SIR_CD.
                    strKazeiCd = FK01.gunyHIKZI_SIR_CD;
                }
                else
                {
                    strKazeiCd = FK01.gunyKAZEI_SIR_CD;
                }

                // The index found here selects the short name written to the KAZEI_RM cell, so the
                // code and its name come from the same m_KazeiSir entry.
                nKazeiIdxSir = FK07.FK07_GetKazeiIdx(ref m_KazeiSir, strKazeiCd);

                // *****　税率 *****

                if (Operators.CompareString(Strings.Trim(strNykYmd), "", false) != 0)
                {
                    // The rate is looked up for the delivery date when there is one, otherwise for
                    // the screen's tax base date. A line whose delivery date lies on the other
                    // side of a rate change therefore gets the rate valid on its delivery date.
                    strKjnDate = strNykYmd;
                }
                else
                {
                    strKjnDate = m_KjnDate.TaxKjnYmd;
                }

                // The rate comes back as an int and feeds both the ZEI_RITU cell and
                // AutoCalc_LineZei. It depends on the mapped tax code, not on the order line's own
                // code.
                int nZeiRitu = MDL_FK14.FK14_GetZeirit(ref m_KazeiAll, strKazeiCd, strKjnDate);

                // ***** 伝区コードを表示 *****

                ref var argFld1 = ref m_SpdInfo.Fld[(int)TBL_IDX.DENKU_CD];
                spdMain = spd1_Main;
                blnChanged = false;
                // The cell receives the mapped code, not the order line's DENKU_CD.
                SpdComm.SetCellValue_String(ref spdMain, PI_FirstRow + argFld1.Dan, argFld1.Retu, strDenkuCd, ref blnChanged);
                spd1_Main = spdMain;

                // ' ***** 伝区略称を表示 *****

                ref var argFld2 = ref m_SpdInfo.Fld[(int)TBL_IDX.DENKU_RM];
                spdMain = spd1_Main;
                blnChanged = false;
                // nDenkuIdx was checked against -1 above, so this index points at the master
                // record found for strDenkuCd.
                SpdComm.SetCellValue_String(ref spdMain, PI_FirstRow + argFld2.Dan, argFld2.Retu, m_DenkuHtu[nDenkuIdx].DENKU_RM, ref blnChanged);
                spd1_Main = spdMain;

                // ' ***** 品目コード *****

                ref var argFld3 = ref m_SpdInfo.Fld[(int)TBL_IDX.HIN_CD];
                spdMain = spd1_Main;
                blnChanged = false;
                SpdComm.SetCellValue_String(ref spdMain, PI_FirstRow + argFld3.Dan, argFld3.Retu, gJuchBd.HIN_CD, ref blnChanged);
                spd1_Main = spdMain;

                // ' ***** 品目名称1 *****

                ref var argFld4 = ref m_SpdInfo.Fld[(int)TBL_IDX.HIN_NM1];
                spdMain = spd1_Main;
                blnChanged = false;
                SpdComm.SetCellValue_String(ref spdMain, PI_FirstRow + argFld4.Dan, argFld4.Retu, gJuchBd.HIN_NM1, ref blnChanged);
                spd1_Main = spdMain;

                // ' ***** 規格 *****

                ref var argFld5 = ref m_SpdInfo.Fld[(int)TBL_IDX.KIKAKU];
                spdMain = spd1_Main;
                blnChanged = false;
                SpdComm.SetCellValue_String(ref spdMain, PI_FirstRow + argFld5.Dan, argFld5.Retu, gJuchBd.KIKAKU, ref blnChanged);
                spd1_Main = spdMain;

                // ' ***** 品目の購入通貨コード *****

                ref var argFld6 = ref m_SpdInfo.Fld[(int)TBL_IDX.Hin_TUKA_CD];
                spdMain = spd1_Main;
                blnChanged = false;
                SpdComm.SetCellValue_String(ref spdMain, PI_FirstRow + argFld6.Dan, argFld6.Retu, gJuchBd.Hin_TUKA_CD, ref blnChanged);
                spd1_Main = spdMain;

                // ' ***** 品目を取扱う事業所コード *****

                ref var argFld7 = ref m_SpdInfo.Fld[(int)TBL_IDX.Hin_JIGYOU_CD];
                spdMain = spd1_Main;
                blnChanged = false;
                SpdComm.SetCellValue_String(ref spdMain, PI_FirstRow + argFld7.Dan, argFld7.Retu, gJuchBd.Hin_JIGYOU_CD, ref blnChanged);
                spd1_Main = spdMain;

                // ' ***** 表用品目コード *****

                ref var argFld8 = ref m_SpdInfo.Fld[(int)TBL_IDX.Hin_IN_HYO_CD];
                spdMain = spd1_Main;
                blnChanged = false;
                // The table item code is always reset to 0 here; it is not copied from the sales
                // line.
                SpdComm.SetCellValue_Integer(ref spdMain, PI_FirstRow + argFld8.Dan, argFld8.Retu, 0, ref blnChanged);
                spd1_Main = spdMain;

                // ' ***** 品目の数量単位重量 *****

                ref var argFld9 = ref m_SpdInfo.Fld[(int)TBL_IDX.Hin_TANI_JUR];
                spdMain = spd1_Main;
                blnChanged = false;
                SpdComm.SetCellValue_Decimal(ref spdMain, PI_FirstRow + argFld9.Dan, argFld9.Retu, gJuchBd.Hin_TANI_JUR, ref blnChanged);
                spd1_Main = spdMain;

                // ' ***** 品目の数量単位比率 *****

                ref var argFld10 = ref m_SpdInfo.Fld[(int)TBL_IDX.Hin_HIRI_SUR];
                spdMain = spd1_Main;
                blnChanged = false;
                SpdComm.SetCellValue_Decimal(ref spdMain, PI_FirstRow + argFld10.Dan, argFld10.Retu, gJuchBd.Hin_HIRI_SUR, ref blnChanged);
                spd1_Main = spdMain;

                // ' ***** 品目の在庫要否 *****

                ref var argFld11 = ref m_SpdInfo.Fld[(int)TBL_IDX.Hin_ZAIKO_YOUHI];
                spdMain = spd1_Main;
                blnChanged = false;
                // The stock-needed value is stored in its integer form; HIN_SYU_BNR below is cast
                // the same way.
                SpdComm.SetCellValue_Integer(ref spdMain, PI_FirstRow + argFld11.Dan, argFld11.Retu, (int)gJuchBd.Hin_ZAIKO_YOUHI, ref blnChanged);
                spd1_Main = spdMain;

                // ***** 在庫使用権限があるかチェック *****

                if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
                {
                    // ' ***** 倉庫コード *****

                    ref var argFld12 = ref m_SpdInfo.Fld[(int)TBL_IDX.SOUKO_CD];
                    // The three warehouse cells are written only when FK01.gunyUSE_SOUKO is Ari;
                    // otherwise they keep whatever they held before this call.
                    spdMain = spd1_Main;
                    blnChanged = false;
                    SpdComm.SetCellValue_String(ref spdMain, PI_FirstRow + argFld12.Dan, argFld12.Retu, gJuchBd.SOUKO_CD, ref blnChanged);
                    spd1_Main = spdMain;

                    // ' ***** 倉庫略称 *****

                    ref var argFld13 = ref m_SpdInfo.Fld[(int)TBL_IDX.SOUKO_RM];
                    spdMain = spd1_Main;
                    blnChanged = false;
                    SpdComm.SetCellValue_String(ref spdMain, PI_FirstRow + argFld13.Dan, argFld13.Retu, gJuchBd.SOUKO_RM, ref blnChanged);
                    spd1_Main = spdMain;

                    // ' ***** 倉庫の事業所コード *****

                    ref var argFld14 = ref m_SpdInfo.Fld[(int)TBL_IDX.Sou_JIGYOU_CD];
                    spdMain = spd1_Main;
                    blnChanged = false;
                    SpdComm.SetCellValue_String(ref spdMain, PI_FirstRow + argFld14.Dan, argFld14.Retu, gJuchBd.Sou_JIGYOU_CD, ref blnChanged);
                    spd1_Main = spdMain;
                }

                // ' ***** 納入日 *****

                ref var argFld15 = ref m_SpdInfo.Fld[(int)TBL_IDX.NOUKI_YMD];
                spdMain = spd1_Main;
                blnChanged = false;
                // At this point strNykYmd is either an eight-digit yyyyMMdd string or empty.
                SpdComm.SetCellValue_Date(ref spdMain, PI_FirstRow + argFld15.Dan, argFld15.Retu, strNykYmd, ref blnChanged);
                spd1_Main = spdMain;

                // ***** 入数使用権限があるかチェック *****

                if (FK01.gunyUSE_IRISU_CASE == FKDef.genmKyokaKbn.Ari)
                {
                    // ' ***** 入数 *****

                    ref var argFld16 = ref m_SpdInfo.Fld[(int)TBL_IDX.IRI_SUR];
                    // The per-case quantity and the case count are copied only when
                    // FK01.gunyUSE_IRISU_CASE is Ari; otherwise those cells are left as they were.
                    spdMain = spd1_Main;
                    blnChanged = false;
                    SpdComm.SetCellValue_Decimal(ref spdMain, PI_FirstRow + argFld16.Dan, argFld16.Retu, gJuchBd.IRI_SUR, ref blnChanged);
                    spd1_Main = spdMain;

                    // ' ***** ケース数量 *****

                    ref var argFld17 = ref m_SpdInfo.Fld[(int)TBL_IDX.CASE_SUR];
                    spdMain = spd1_Main;
                    blnChanged = false;
                    SpdComm.SetCellValue_Decimal(ref spdMain, PI_FirstRow + argFld17.Dan, argFld17.Retu, gJuchBd.CASE_SUR, ref blnChanged);
                    spd1_Main = spdMain;
                }

                // ' ***** 品種コード *****

                ref var argFld18 = ref m_SpdInfo.Fld[(int)TBL_IDX.HIN_SYU_CD];
                spdMain = spd1_Main;
                blnChanged = false;
                SpdComm.SetCellValue_String(ref spdMain, PI_FirstRow + argFld18.Dan, argFld18.Retu, gJuchBd.HIN_SYU_CD, ref blnChanged);
                spd1_Main = spdMain;

                // ' ***** 品種略称 *****

                ref var argFld19 = ref m_SpdInfo.Fld[(int)TBL_IDX.HIN_SYU_RM];
                spdMain = spd1_Main;
                blnChanged = false;
                SpdComm.SetCellValue_String(ref spdMain, PI_FirstRow + argFld19.Dan, argFld19.Retu, gJuchBd.HIN_SYU_RM, ref blnChanged);
                spd1_Main = spdMain;

                // ' ***** 品種起案区分 *****

                ref var argFld20 = ref m_SpdInfo.Fld[(int)TBL_IDX.HIN_SYU_BNR];
                spdMain = spd1_Main;
                blnChanged = false;
                SpdComm.SetCellValue_Integer(ref spdMain, PI_FirstRow + argFld20.Dan, argFld20.Retu, (int)gJuchBd.HIN_SYU_BNR, ref blnChanged);
                spd1_Main = spdMain;

                // ' ***** 数量 *****

                // SpdInput_Input内のREFRESH_KINGAKUの場合で、
                // 既存計算方法を変更するとき、
                // この部分も書き換えが必要かもしれないので注意してください
                nKosu = gJuchBd.SUR;

                ref var argFld21 = ref m_SpdInfo.Fld[(int)TBL_IDX.SUR];
                spdMain = spd1_Main;
                blnChanged = false;
                // nKosu is taken from the order line unchanged and reused for both amount
                // calculations and for the weight below, so those results match the quantity shown
                // in this cell.
                SpdComm.SetCellValue_Decimal(ref spdMain, PI_FirstRow + argFld21.Dan, argFld21.Retu, nKosu, ref blnChanged);
                spd1_Main = spdMain;

                // ' ***** 単位名称 *****

                ref var argFld22 = ref m_SpdInfo.Fld[(int)TBL_IDX.TANI_NM];
                spdMain = spd1_Main;
                blnChanged = false;
                SpdComm.SetCellValue_String(ref spdMain, PI_FirstRow + argFld22.Dan, argFld22.Retu, gJuchBd.TANI_NM, ref blnChanged);
                spd1_Main = spdMain;

                // ***** 課税区分 *****

                ref var argFld23 = ref m_SpdInfo.Fld[(int)TBL_IDX.KAZEI_CD];
                spdMain = spd1_Main;
                blnChanged = false;
                // The tax code cell shows the code chosen by the mapping above, and the next cell
                // shows the short name from m_KazeiSir at nKazeiIdxSir.
                SpdComm.SetCellValue_String(ref spdMain, PI_FirstRow + argFld23.Dan, argFld23.Retu, strKazeiCd, ref blnChanged);
                spd1_Main = spdMain;

                // ***** 課税区分略称 *****

                ref var argFld24 = ref m_SpdInfo.Fld[(int)TBL_IDX.KAZEI_RM];
                spdMain = spd1_Main;
                blnChanged = false;
                SpdComm.SetCellValue_String(ref spdMain, PI_FirstRow + argFld24.Dan, argFld24.Retu, m_KazeiSir[nKazeiIdxSir].KAZEI_RM, ref blnChanged);
                spd1_Main = spdMain;

                // ***** 備考 *****

                ref var argFld25 = ref m_SpdInfo.Fld[(int)TBL_IDX.BIKOU];
                spdMain = spd1_Main;
                blnChanged = false;
                SpdComm.SetCellValue_String(ref spdMain, PI_FirstRow + argFld25.Dan, argFld25.Retu, gJuchBd.BIKOU, ref blnChanged);
                spd1_Main = spdMain;

                // ***** チェックマーク *****

                ref var argFld26 = ref m_SpdInfo.Fld[(int)TBL_IDX.CHECK_MK];
                spdMain = spd1_Main;
                blnChanged = false;
                // A nonzero CHECK_MK on the sales line shows as a ticked box.
                SpdComm.SetCellValue_Boolean(ref spdMain, PI_FirstRow + argFld26.Dan, argFld26.Retu, gJuchBd.CHECK_MK != 0, ref blnChanged);
                spd1_Main = spdMain;

                // ***** 税率 *****

                ref var argFld27 = ref m_SpdInfo.Fld[(int)TBL_IDX.ZEI_RITU];
                spdMain = spd1_Main;
                blnChanged = false;
                SpdComm.SetCellValue_Integer(ref spdMain, PI_FirstRow + argFld27.Dan, argFld27.Retu, nZeiRitu, ref blnChanged);
                spd1_Main = spdMain;
                // In the yen branch, the foreign-currency price and amount are set equal to the
                // yen ones.
                if (PI_TukaIdx == m_nTukaIdx_Jpy)
                {
                    // ***** 単価 *****

                    if (Operators.CompareString(strDenkuCd, "010", false) == 0 | Operators.CompareString(strDenkuCd, "020", false) == 0 | Operators.CompareString(strDenkuCd, "030", false) == 0)
                    {
                        // Only the 010, 020 and 030 codes, which come from the order codes ending
                        // in 0, get a fresh unit price. That price is the order line's GENTANKA
                        // when FK01.gunyUSE_GENKA_TO_TANKA is Ari; otherwise it comes from
                        // FK08.GetSirTnk for the item with gKetaTANKA_SYOSU_DISP decimals. Every
                        // other code keeps the order line's TANKA.
                        if (FK01.gunyUSE_GENKA_TO_TANKA == FKDef.genmKyokaKbn.Ari)
                        {
                            nTanka = gJuchBd.GENTANKA;
                        }
                        else
                        {
                            // ***** 仕入単価取得 *****

                            FK08.GetSirTnk(m_FK08SirTnkArg, FK01.gKetaTANKA_SYOSU_DISP, gJuchBd.HIN_CD, FKDef.genmTankaFl.parSur, ref nTanka, FKDef.genmKakerituYouhi.NotNeed);
                        }
                    }
                    else
                    {
                        nTanka = gJuchBd.TANKA;
                    }

                    // ***** 金額 *****

                    if (Operators.CompareString(strDenkuCd, "010", false) == 0 | Operators.CompareString(strDenkuCd, "020", false) == 0 | Operators.CompareString(strDenkuCd, "030", false) == 0)
                    {
                        // For 010, 020 and 030 the amount is always recomputed as quantity times
                        // price, rounded to whole yen by the rounding kind in m_Sirsk.KNG_HSU_FL.
                        // For example, 3 × 123.45 = 370.35 becomes 370 or 371 depending on that
                        // kind.
                        nKingak = Conversions.ToDecimal(Com07.COM07_RoundDecimal(nKosu * nTanka, 0, (Com07.Com07_RoundKbn)m_Sirsk.KNG_HSU_FL, true));
                    }
                    else if (nTanka == 0m | nKosu == 0m)
                    {
                        // For other codes, a zero price or zero quantity keeps the order line's
                        // stored KIN instead of computing zero. The non-short-circuit | evaluates
                        // both comparisons, which gives the same result here as ||.
                        nKingak = gJuchBd.KIN;
                    }
                    else
                    {
                        // Otherwise the amount is recomputed the same way as for 010, 020 and 030,
                        // so the stored KIN survives only in the zero case.
                        nKingak = Conversions.ToDecimal(Com07.COM07_RoundDecimal(nKosu * nTanka, 0, (Com07.Com07_RoundKbn)m_Sirsk.KNG_HSU_FL, true));
                    }

                    // ***** 外貨単価 *****

                    nGaiTanka = nTanka;

                    // ***** 外貨金額 *****

                    nGaiKin = nKingak;
                }
                else
                {
                    // ***** 外貨単価 *****

                    if (Operators.CompareString(strDenkuCd, "010", false) == 0 | Operators.CompareString(strDenkuCd, "020", false) == 0 | Operators.CompareString(strDenkuCd, "030", false) == 0)
                    {
                        // In a foreign-currency line the foreign price comes first: for 010, 020
                        // and 030 it is looked up with the currency's own TANKA_KETA decimals, and
                        // otherwise it is copied from GAI_TANKA. After the foreign amount is set,
                        // the yen price and yen amount are derived by multiplying the foreign
                        // price and the foreign amount by PI_Rate. The price is rounded to
                        // gKetaTANKA_SYOSU_DISP decimals and the amount to whole yen, so the yen
                        // amount comes from the foreign amount, not from yen price times quantity.
                        FK08.GetSirTnk(m_FK08SirTnkArg, m_TukaLst[PI_TukaIdx].TANKA_KETA, gJuchBd.HIN_CD, FKDef.genmTankaFl.parSur, ref nGaiTanka, FKDef.genmKakerituYouhi.NotNeed);
                    }
                    else
                    {
                        nGaiTanka = gJuchBd.GAI_TANKA;
                    }

                    // ***** 外貨金額 *****

                    if (Operators.CompareString(strDenkuCd, "010", false) == 0 | Operators.CompareString(strDenkuCd, "020", false) == 0 | Operators.CompareString(strDenkuCd, "030", false) == 0)
                    {
                        // The foreign amount is rounded to the currency's KIN_KETA decimals: 2 ×
                        // 10.005 = 20.010 gives 20.01 with two decimals. At rate 150 that later
                        // yields 3001.5, rounded to 3001 or 3002.
                        nGaiKin = Conversions.ToDecimal(Com07.COM07_RoundDecimal(nKosu * nGaiTanka, m_TukaLst[PI_TukaIdx].KIN_KETA, (Com07.Com07_RoundKbn)m_Sirsk.KNG_HSU_FL, true));
                    }
                    else if (nGaiTanka == 0m | nKosu == 0m)
                    {
                        // As in the yen branch, a zero foreign price or zero quantity keeps the
                        // stored GAI_KIN, and only for codes other than 010, 020 and 030.
                        nGaiKin = gJuchBd.GAI_KIN;
                    }
                    else
                    {
                        nGaiKin = Conversions.ToDecimal(Com07.COM07_RoundDecimal(nKosu * nGaiTanka, m_TukaLst[PI_TukaIdx].KIN_KETA, (Com07.Com07_RoundKbn)m_Sirsk.KNG_HSU_FL, true));
                    }

                    // ***** 単価 *****

                    nTanka = Conversions.ToDecimal(Com07.COM07_RoundDecimal(nGaiTanka * PI_Rate, FK01.gKetaTANKA_SYOSU_DISP, (Com07.Com07_RoundKbn)m_Sirsk.KNG_HSU_FL, false));

                    // ***** 金額 *****

                    nKingak = Conversions.ToDecimal(Com07.COM07_RoundDecimal(nGaiKin * PI_Rate, 0, (Com07.Com07_RoundKbn)m_Sirsk.KNG_HSU_FL, false));
                }

                // ***** 単価 *****

                ref var argFld28 = ref m_SpdInfo.Fld[(int)TBL_IDX.TANKA];
                spdMain = spd1_Main;
                blnChanged = false;
                // Price, amount, foreign price and foreign amount are written in that order after
                // the two branches, so each branch must leave all four variables set.
                SpdComm.SetCellValue_Decimal(ref spdMain, PI_FirstRow + argFld28.Dan, argFld28.Retu, nTanka, ref blnChanged);
                spd1_Main = spdMain;

                // ***** 金額 *****

                ref var argFld29 = ref m_SpdInfo.Fld[(int)TBL_IDX.KIN];
                spdMain = spd1_Main;
                blnChanged = false;
                SpdComm.SetCellValue_Decimal(ref spdMain, PI_FirstRow + argFld29.Dan, argFld29.Retu, nKingak, ref blnChanged);
                spd1_Main = spdMain;

                // ***** 外貨単価 *****

                ref var argFld30 = ref m_SpdInfo.Fld[(int)TBL_IDX.GAI_TANKA];
                spdMain = spd1_Main;
                blnChanged = false;
                SpdComm.SetCellValue_Decimal(ref spdMain, PI_FirstRow + argFld30.Dan, argFld30.Retu, nGaiTanka, ref blnChanged);
                spd1_Main = spdMain;

                // ***** 外貨金額 *****

                ref var argFld31 = ref m_SpdInfo.Fld[(int)TBL_IDX.GAI_KIN];
                spdMain = spd1_Main;
                blnChanged = false;
                SpdComm.SetCellValue_Decimal(ref spdMain, PI_FirstRow + argFld31.Dan, argFld31.Retu, nGaiKin, ref blnChanged);
                spd1_Main = spdMain;

                // ***** 消費税計算 *****

                AutoCalc_LineZei(nKingak, m_Target.TAX_PROC_FL, m_Sirsk.TAX_HSU_FL, nZeiRitu, ref nZei, ref nGaikaZei);

                // ***** 消費税 *****

                ref var argFld32 = ref m_SpdInfo.Fld[(int)TBL_IDX.ZEI];
                // nZei and nGaikaZei were filled by AutoCalc_LineZei from the yen amount nKingak,
                // the target's TAX_PROC_FL, the TAX_HSU_FL rounding kind and nZeiRitu. nGaiKin is
                // not among its arguments.
                spdMain = spd1_Main;
                blnChanged = false;
                SpdComm.SetCellValue_Decimal(ref spdMain, PI_FirstRow + argFld32.Dan, argFld32.Retu, nZei, ref blnChanged);
                spd1_Main = spdMain;

                // ***** 外貨消費税 *****

                ref var argFld33 = ref m_SpdInfo.Fld[(int)TBL_IDX.GAI_ZEI];
                spdMain = spd1_Main;
                blnChanged = false;
                SpdComm.SetCellValue_Decimal(ref spdMain, PI_FirstRow + argFld33.Dan, argFld33.Retu, nGaikaZei, ref blnChanged);
                spd1_Main = spdMain;

                // ***** 重量 *****

                nCaseSur = Conversions.ToDecimal(Com07.COM07_RoundDecimal(gJuchBd.Hin_TANI_JUR * nKosu, FK01.gKetaJUR_SYOSU_CALC, (Com07.Com07_RoundKbn)m_Sirsk.KNG_HSU_FL, false));
                // The value written to the CASE cell is the item's unit weight times the quantity,
                // rounded to gKetaJUR_SYOSU_CALC decimals with the amount rounding kind; for
                // example, 0.25 × 12 gives 3.00.
                ref var argFld34 = ref m_SpdInfo.Fld[(int)TBL_IDX.CASE];
                spdMain = spd1_Main;
                blnChanged = false;
                SpdComm.SetCellValue_Decimal(ref spdMain, PI_FirstRow + argFld34.Dan, argFld34.Retu, nCaseSur, ref blnChanged);
                spd1_Main = spdMain;

                // ***** 計算表示色の制御 *****

                SpdSetCellState_OneLine(PI_FirstRow);

                // ***** 発注入力行追加可？ *****

                if (m_GamenKyoka.RowAdd && PI_FirstRow == checked(spd1_Main.RowCount - m_SpdInfo.DanSuu))
                {
                    // ***** 行削除可能かチェック *****

                    if (m_GamenKyoka.RowDel && nProcResult == 0)
                    {
                        // ***** １行削除可能にする *****

                        ref var argFld35 = ref m_SpdInfo.Fld[(int)TBL_IDX.DEL_FL];
                        // The row's delete flag is unlocked and made editable before a further row
                        // is appended.
                        spd1_Main.Cells[PI_FirstRow + argFld35.Dan, argFld35.Retu].Locked = false;
                        // This block and the row append below run only when row adding is allowed
                        // and PI_FirstRow is the last line block, that is, equal to RowCount minus
                        // DanSuu. With 2 rows per line and 10 rows, only PI_FirstRow 8 qualifies.
                        // The new block is added at RowCount using the currency index selected in
                        // cboTuka, SpdReNumber then renumbers the rows, and the delete flag is
                        // unlocked before the grid grows.
                        spdMain = spd1_Main;
                        SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + argFld35.Dan, argFld35.Retu, true);
                        spd1_Main = spdMain;
                    }

                    // ***** 入力用の行を追加 *****

                    SpdAddNewRow(spd1_Main.RowCount, cboTuka.SelectedIndex);

                    // ***** ＮＯを再付番 *****

                    SpdReNumber();
                }

                // ***** 合計の再計算 *****

                if (PI_RefreshTotal)
                {
                    // RefreshTotal receives this row and runs only when PI_RefreshTotal is true;
                    // passing false leaves the total cells as they were.
                    RefreshTotal(PI_FirstRow);
                }

                // The finally block still runs after this return, but strErrMsg is empty on this
                // path, so no dialog appears.
                return;
            }
            catch (Exception ex)
            {
                // SetProjectError records the exception in the Visual Basic Err object, and
                // ClearProjectError resets it once the message text is built.
                ProjectData.SetProjectError(ex);
                Exception exc = ex;
                StackFrame sf = new StackTrace().GetFrame(0);
                // The shown message carries the exception text plus the declaring type and method
                // name of this handler.
                strErrMsg = exc.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                // This check runs on every exit: after early returns, after normal completion and
                // after the catch block.
                if (Operators.CompareString(strErrMsg, "", false) != 0)
                {
                    // The dialog uses the screen name constant C_GAMEN_NAME as its caption and
                    // offers only an OK button.
                    MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }
    }
}
