/*
 * Builds and rewrites the body rows and header of the form's working slip m_HtuNew.
 * MakeHtuBdLst_From_MeisaiCopyLst turns copied source rows into new body rows: it picks a DENKU_CD
 * from the row type and m_Target.GENKAKE_FL, fills item, tax and price fields, and converts
 * between yen and the currency chosen in cboTuka at txtRate. PullOutTaxInfoFromBdList recomputes
 * line tax and per-rate totals, then moves rows at or beyond the tax line limit into
 * m_TaxLineOldData. ReplaceHdFields_ForSirskChanging reloads header fields from m_Sirsk and a
 * newly searched person in charge. ReplaceDenku_ForGenkakeFlChanging remaps existing rows'
 * DENKU_CD when GENKAKE_FL changes.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Forms;
using MiteRio;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic;

namespace MiteRio
{
    public partial class FRM_D21_001 : FRM_COM01_001
    {

        /// <summary>
        /// Converts each entry of PI_CopyLst, in order, into one row of PO_BdLst and returns 0 on
        /// success or -255 on failure, with the reason in PO_ErrMsg. PI_ReturnDenpyoType decides
        /// whether source prices and tax codes are copied as they are (Htu or Sir) or rebuilt from
        /// cost prices. PI_ReturnDenpyoTukaCd is compared with the currency in cboTuka to choose
        /// how prices are converted. It reads the form's m_Target, m_Sirsk, m_DenkuHtu, m_Hinsyu,
        /// m_KazeiSir, m_KazeiAll, m_TukaLst, cboTuka and txtRate, so those must be loaded before
        /// the call.
        /// </summary>
        private int MakeHtuBdLst_From_MeisaiCopyLst(MDL_FK28_MEISAICOPY.genmFK28DenpyoType PI_ReturnDenpyoType, string PI_ReturnDenpyoTukaCd, ref System.Collections.Generic.List<MDL_FK28_MEISAICOPY.gtypFK28CopyBd> PI_CopyLst, ref System.Collections.Generic.List<CLS_D21_Htu.gtypHtuBd> PO_BdLst, ref string PO_ErrMsg)
        {
            // -255 is the failure code. It stays in place for every early return and for the catch
            // block, and it is replaced by 0 only after the whole list has been built.
            int functionReturnValue = -255;

            // A single row buffer reused for every source entry. It is filled field by field and
            // then appended to PO_BdLst.
            CLS_D21_Htu.gtypHtuBd tBd = default;
            int iDenkuIdx = -1;
            int iKazeiIdx = -1;
            int iHinsyuIdx = -1;

            try
            {
                PO_ErrMsg = "";

                // 出力パラメータの初期化
                PO_BdLst.Clear();

                // コピー元明細１件ずつの処理 ----------
                var loopTo = PI_CopyLst.Count - 1;
                for (int iCopIdx = 0; iCopIdx <= loopTo; iCopIdx++)
                {
                    // Resets the reused buffer, so fields that a row type does not set, such as
                    // prices on memo rows, do not carry over from the previous entry.
                    tBd.Initialize();
                    tBd.DelChk = false; // ※１

                    // タイプを見て伝区コードを決定
                    switch (PI_CopyLst[iCopIdx].DenkuType)
                    {
                        // Each row type maps to a set of three codes, and GENKAKE_FL picks one of
                        // them. For example, Main with Cash gives "020", and Main with any flag
                        // other than Cash or Mae gives "010".
                        case MDL_FK28_MEISAICOPY.genmFK28DenkuType.Main
                       :
                            {
                                switch (m_Target.GENKAKE_FL)
                                {
                                    case FKDef.genmGenKakeFl.Cash
                                   :
                                        {
                                            tBd.DENKU_CD = "020"; // ※２
                                            break;
                                        }
                                    case FKDef.genmGenKakeFl.Mae
                                   :
                                        {
                                            tBd.DENKU_CD = "030"; // ※２
                                            break;
                                        }
                                    default:
                                        {
                                            tBd.DENKU_CD = "010"; // ※２
                                            break;
                                        }
                                }

                                break;
                            }
                        case MDL_FK28_MEISAICOPY.genmFK28DenkuType.Nebiki
                       :
                            {
                                switch (m_Target.GENKAKE_FL)
                                {
                                    case FKDef.genmGenKakeFl.Cash
                                   :
                                        {
                                            tBd.DENKU_CD = "022"; // ※２
                                            break;
                                        }
                                    case FKDef.genmGenKakeFl.Mae
                                   :
                                        {
                                            tBd.DENKU_CD = "032"; // ※２
                                            break;
                                        }
                                    default:
                                        {
                                            tBd.DENKU_CD = "012"; // ※２
                                            break;
                                        }
                                }

                                break;
                            }
                        case MDL_FK28_MEISAICOPY.genmFK28DenkuType.Keihi
                       :
                            {
                                switch (m_Target.GENKAKE_FL)
                                {
                                    case FKDef.genmGenKakeFl.Cash     // S_Kanri
                                   :
                                        {
                                            tBd.DENKU_CD = "023"; // ※２
                                            break;
                                        }
                                    case FKDef.genmGenKakeFl.Mae     // M_Kanri
                                   :
                                        {
                                            tBd.DENKU_CD = "033"; // ※２
                                            break;
                                        }
                                    default:
                                        {
                                            tBd.DENKU_CD = "013"; // ※２
                                            break;
                                        }
                                }

                                break;
                            }
                        // KeihiMiharai shares "023" and "033" with Keihi for Cash and Mae. It
                        // differs from Keihi only in its default code, "014".
                        case MDL_FK28_MEISAICOPY.genmFK28DenkuType.KeihiMiharai
                       :
                            {
                                switch (m_Target.GENKAKE_FL)
                                {
                                    case FKDef.genmGenKakeFl.Cash     // S_Kanri
                                   :
                                        {
                                            tBd.DENKU_CD = "023"; // ※２
                                            break;
                                        }
                                    case FKDef.genmGenKakeFl.Mae     // M_Kanri
                                   :
                                        {
                                            tBd.DENKU_CD = "033"; // ※２
                                            break;
                                        }
                                    default:
                                        {
                                            tBd.DENKU_CD = "014"; // ※２
                                            break;
                                        }
                                }

                                break;
                            }
                        case MDL_FK28_MEISAICOPY.genmFK28DenkuType.Tekiyou
                       :
                            {
                                tBd.DENKU_CD = "090"; // ※２
                                break;
                            }
                        case MDL_FK28_MEISAICOPY.genmFK28DenkuType.Memo
                       :
                            {
                                tBd.DENKU_CD = "091"; // ※２
                                break;
                            }
                        // An unknown row type stops the whole build. Rows converted before this
                        // one are already in PO_BdLst, so the caller must ignore the list when
                        // -255 comes back.
                        default:
                            {
                                PO_ErrMsg = "システムエラーです。" + "\r\n" + "コピー対象の明細に予期しない伝区が入力されています。" + "\r\n" + "（伝区タイプ＝" + PI_CopyLst[iCopIdx].DenkuType.ToString() + "）";
                                return functionReturnValue;
                            }
                    }

                    // ＦＫ０７伝区マスタを検索。見つからなかったら - エラー --> 終了
                    iDenkuIdx = FK07.FK07_GetDenkuIdx(ref m_DenkuHtu, tBd.DENKU_CD);
                    // Every chosen code must exist in m_DenkuHtu. Its index is kept in iDenkuIdx
                    // because TANKA_FUGO is read from the same master row further down.
                    if (iDenkuIdx == -1)
                    {
                        PO_ErrMsg = "システムエラーです。" + "\r\n" + "伝区マスタに伝区コード＝" + tBd.DENKU_CD + "のレコードがありません。";
                        return functionReturnValue;
                    }

                    tBd.DENKU_RM = m_DenkuHtu[iDenkuIdx].DENKU_RM;

                    // 入荷フラグ、品名、規格、備考をセットする　※２
                    tBd.NYUUKA_FL = FKDef.genmNyuukaFl.Mi;
                    tBd.HIN_NM1 = PI_CopyLst[iCopIdx].HIN_NM1;
                    tBd.KIKAKU = PI_CopyLst[iCopIdx].KIKAKU;
                    tBd.BIKOU = PI_CopyLst[iCopIdx].BIKOU;

                    // 品目に関する項目　※２
                    if (Operators.CompareString(tBd.DENKU_CD, "090", false) != 0 && Operators.CompareString(tBd.DENKU_CD, "091", false) != 0)
                    {
                        // 品目マスタ検索
                        tBd.HIN_CD = PI_CopyLst[iCopIdx].HIN_CD;
                        // The search result is not checked. The fields below, and also TANI_JUR,
                        // HIN_SYU_CD_HTU and KAKERITU_YOUHI further down, are all read from
                        // FK02.gusrFK02_Hin, so no other item search may run between this call and
                        // the end of the row.
                        FK02.FK02_Search_Hin(tBd.HIN_CD, false, FK02.FK02Siyokbn.SiyoAll);
                        tBd.Hin_TUKA_CD = FK02.gusrFK02_Hin.TUKA_CD;
                        tBd.Hin_JIGYOU_CD = FK02.gusrFK02_Hin.JIGYOU_CD;
                        tBd.Hin_SYOKEIHI_FL = FK02.gusrFK02_Hin.SYOKEIHI_FL;
                        tBd.Hin_KAZEI_SIRCD = FK02.gusrFK02_Hin.KAZEI_SIRCD;
                        tBd.Hin_TANI_JUR = FK02.gusrFK02_Hin.TANI_JUR;
                        tBd.Hin_HIRI_SUR = FK02.gusrFK02_Hin.HIRI_SUR;
                        tBd.Hin_ZAIKO_YOUHI = (FKDef.genmZaikoYouhi)FK02.gusrFK02_Hin.ZAIKO_YOUHI;

                        // 品種、品種ブランチ（無ければ品目マスタの発注用品種）
                        iHinsyuIdx = -1;
                        tBd.HIN_SYU_CD = PI_CopyLst[iCopIdx].HIN_SYU_CD;
                        // The source item class is used only when it is not blank. When it is not
                        // found in m_Hinsyu, the item master's HIN_SYU_CD_HTU is used instead.
                        // When the source code is blank, iHinsyuIdx stays -1, and HIN_SYU_RM and
                        // HIN_SYU_BNR keep their initialized values.
                        if (Operators.CompareString(tBd.HIN_SYU_CD.Trim(), "", false) != 0)
                        {
                            iHinsyuIdx = FK07.FK07_GetHinsyuIdx(ref m_Hinsyu, tBd.HIN_SYU_CD);
                            if (iHinsyuIdx == -1)
                            {
                                tBd.HIN_SYU_CD = FK02.gusrFK02_Hin.HIN_SYU_CD_HTU;
                                iHinsyuIdx = FK07.FK07_GetHinsyuIdx(ref m_Hinsyu, tBd.HIN_SYU_CD);
                            }
                        }

                        // The name and branch are set only when one of the lookups found a row,
                        // either the source class or its fallback.
                        if (iHinsyuIdx >= 0)
                        {
                            tBd.HIN_SYU_RM = m_Hinsyu[iHinsyuIdx].HIN_SYU_RM;
                            tBd.HIN_SYU_BNR = m_Hinsyu[iHinsyuIdx].HIN_SYU_BNR;
                        }

                        tBd.SOUKO_CD = PI_CopyLst[iCopIdx].SOUKO_CD;
                        tBd.SOUKO_RM = PI_CopyLst[iCopIdx].SOUKO_RM;
                        tBd.Sou_JIGYOU_CD = PI_CopyLst[iCopIdx].Sou_JIGYOU_CD;

                        // 課税コードは、
                        // 発注、仕入の明細なら、そのまま持って来る
                        // それ以外の明細なら、課税仕入のコードに置き換える
                        if (PI_ReturnDenpyoType == MDL_FK28_MEISAICOPY.genmFK28DenpyoType.Htu | PI_ReturnDenpyoType == MDL_FK28_MEISAICOPY.genmFK28DenpyoType.Sir) 
                        {
                            tBd.KAZEI_CD = PI_CopyLst[iCopIdx].KAZEI_CD;
                        }
                        else
                        {
                            // The code kept in this branch is decided by the A9/A3 check that
                            // follows. A source "A9" becomes "Q9", "A3" becomes "Q3", and any
                            // other source code becomes "Q2".
                            if (Operators.CompareString(PI_CopyLst[iCopIdx].KAZEI_CD, FK01.gunyHIKZI_URI_CD, false) == 0)
                            {
                                tBd.KAZEI_CD = FK01.gunyHIKZI_SIR_CD;
                            }
                            else
                            {
                                tBd.KAZEI_CD = FK01.gunyKAZEI_SIR_CD;
                            }

                            // ※２ 軽減対応
                            if (Operators.CompareString(PI_CopyLst[iCopIdx].KAZEI_CD, "A9", false) == 0)
                            {
                                tBd.KAZEI_CD = "Q9";
                            }
                            else if (Operators.CompareString(PI_CopyLst[iCopIdx].KAZEI_CD, "A3", false) == 0)
                            {
                                tBd.KAZEI_CD = "Q3";
                            }
                            else
                            {
                                tBd.KAZEI_CD = "Q2";
                            }
                        }

                        // 課税コードで検索
                        iKazeiIdx = FK07.FK07_GetKazeiIdx(ref m_KazeiSir, tBd.KAZEI_CD);
                        // The tax name is looked up in m_KazeiSir by the final KAZEI_CD. The tax
                        // rate is then taken from m_KazeiAll for the tax base date
                        // m_KjnDate.TaxKjnYmd, and the line tax is computed from that rate once
                        // KIN is known.
                        tBd.KAZEI_RM = m_KazeiSir[iKazeiIdx].KAZEI_RM;

                        // 税率
                        tBd.ZEIRIT = MDL_FK14.FK14_GetZeirit(ref m_KazeiAll, tBd.KAZEI_CD, m_KjnDate.TaxKjnYmd );

                        // 単価以外は、そのままセットする
                        tBd.IRI_SUR = PI_CopyLst[iCopIdx].IRI_SUR;
                        tBd.CASE_SUR = PI_CopyLst[iCopIdx].CASE_SUR;
                        // The unit quantity comes from the item master found above, not from the
                        // source row. Every other quantity field here is copied from the source.
                        tBd.TANI_JUR = FK02.gusrFK02_Hin.TANI_JUR;
                        tBd.SUR = PI_CopyLst[iCopIdx].SUR;
                        tBd.TANI_NM = PI_CopyLst[iCopIdx].TANI_NM;
                        tBd.JUR = PI_CopyLst[iCopIdx].JUR;
                        // Only Main rows get the delivery date typed on the screen. Other rows
                        // keep the value set by Initialize.
                        if (PI_CopyLst[iCopIdx].DenkuType == MDL_FK28_MEISAICOPY.genmFK28DenkuType.Main) // メイン明細の納期は画面の納期
                        {
                            tBd.NOUKI_YMD = txtNoukiYmd.Text.Trim();
                        }

                        // For Htu and Sir, the source's own prices are reused and only converted.
                        // Any other source type takes the else branch and works from GENTANKA and
                        // GENKA instead. In every branch, m_TukaLst is indexed by
                        // cboTuka.SelectedIndex, so the combo items must line up with that list.
                        if (PI_ReturnDenpyoType == MDL_FK28_MEISAICOPY.genmFK28DenpyoType.Htu | PI_ReturnDenpyoType == MDL_FK28_MEISAICOPY.genmFK28DenpyoType.Sir)
                        {
                            // 複写先コンボ欄が円なら
                            if (cboTuka.SelectedIndex == m_nTukaIdx_Jpy)
                            {
                                // 単価、金額は複写元をそのまま採用する
                                tBd.TANKA = PI_CopyLst[iCopIdx].TANKA;
                                // With yen selected, the foreign-currency fields mirror the yen
                                // fields, so GAI_TANKA equals TANKA and GAI_KIN equals KIN.
                                tBd.KIN = PI_CopyLst[iCopIdx].KIN;
                                tBd.GAI_TANKA = tBd.TANKA;
                                tBd.GAI_KIN = tBd.KIN;
                            }
                            // コンボ欄の通貨とリターン先の通貨が同じなら
                            else if (Operators.CompareString(m_TukaLst[cboTuka.SelectedIndex].TUKA_CD.Trim(), PI_ReturnDenpyoTukaCd.Trim(), false) == 0)
                            {
                                // The selected currency matches the return slip's currency, so the
                                // foreign values are taken as they are and the yen values are
                                // derived from them. For example, GAI_TANKA 12.5 and GAI_KIN 125
                                // at rate 110 give TANKA 1375 and KIN 13750.
                                tBd.GAI_TANKA = PI_CopyLst[iCopIdx].GAI_TANKA;
                                tBd.GAI_KIN = PI_CopyLst[iCopIdx].GAI_KIN;

                                // レートがゼロだったら
                                if (txtRate.Value == 0m)
                                {
                                    // A zero rate cannot convert foreign values to yen, so the yen
                                    // fields are zeroed instead of multiplied.
                                    tBd.TANKA = 0m;
                                    tBd.KIN = 0m;
                                }
                                else
                                {
                                    // Unit price is rounded to FK01.gKetaTANKA_SYOSU_DISP decimals
                                    // and amount to whole yen, both using the supplier's
                                    // KNG_HSU_FL rounding rule.
                                    tBd.TANKA = Conversions.ToDecimal(Com07.COM07_RoundDecimal(tBd.GAI_TANKA * (decimal)txtRate.Value, FK01.gKetaTANKA_SYOSU_DISP, (Com07.Com07_RoundKbn)m_Sirsk.KNG_HSU_FL));
                                    tBd.KIN = Conversions.ToDecimal(Com07.COM07_RoundDecimal(tBd.GAI_KIN * (decimal)txtRate.Value, 0, (Com07.Com07_RoundKbn)m_Sirsk.KNG_HSU_FL));
                                }
                            }
                            // 外貨建てで、リターン先の通貨と違っていたら
                            else
                            {
                                // The selected foreign currency differs from the source's
                                // currency, so the yen unit price is taken as the base. The
                                // foreign price is derived from it, and KIN is then rebuilt from
                                // the new GAI_KIN rather than copied from the source.
                                tBd.TANKA = PI_CopyLst[iCopIdx].TANKA;

                                // レートがゼロだったら
                                if (txtRate.Value == 0m)
                                {
                                    // The zero-rate check comes before the division, so TANKA /
                                    // rate is never evaluated with a zero rate.
                                    tBd.GAI_TANKA = 0m;
                                }
                                else
                                {
                                    // For example, TANKA 1500 at rate 150 gives GAI_TANKA 10,
                                    // rounded to the selected currency's TANKA_KETA decimals.
                                    tBd.GAI_TANKA = Conversions.ToDecimal(Com07.COM07_RoundDecimal(tBd.TANKA / (decimal)txtRate.Value, m_TukaLst[cboTuka.SelectedIndex].TANKA_KETA, (Com07.Com07_RoundKbn)m_Sirsk.KNG_HSU_FL));
                                }

                                // GAI_KIN is recomputed from SUR and the new GAI_TANKA with the
                                // currency's KIN_KETA. If that gives 30 at rate 150, KIN becomes
                                // 4500 below.
                                AutoCalc_GaiKin(tBd.SUR, tBd.GAI_TANKA, m_Sirsk.KNG_HSU_FL, m_TukaLst[cboTuka.SelectedIndex].KIN_KETA, ref tBd.GAI_KIN);

                                // レートがゼロだったら
                                if (txtRate.Value == 0m)
                                {
                                    tBd.KIN = 0m;
                                }
                                else
                                {
                                    tBd.KIN = Conversions.ToDecimal(Com07.COM07_RoundDecimal(tBd.GAI_KIN * (decimal)txtRate.Value, 0, (Com07.Com07_RoundKbn)m_Sirsk.KNG_HSU_FL));
                                }
                            }
                        }
                        else
                        {
                            // 複写元の原価単価が入っていれば
                            if (PI_CopyLst[iCopIdx].GENTANKA != 0m)
                            {
                                // 原価単価、原価金額はそのまま流し込む
                                tBd.TANKA = PI_CopyLst[iCopIdx].GENTANKA;
                                // A nonzero GENTANKA takes precedence. Cost price and cost amount
                                // become TANKA and KIN, and a source with GENTANKA 0 falls through
                                // to the Main-row price lookup instead.
                                tBd.KIN = PI_CopyLst[iCopIdx].GENKA;

                                // もし複写先コンボ欄が "円" だったら
                                if (cboTuka.SelectedIndex == m_nTukaIdx_Jpy)
                                {
                                    tBd.GAI_TANKA = tBd.TANKA;
                                    tBd.GAI_KIN = tBd.KIN;
                                }
                                // 複写先コンボ欄が、外貨を指していれば
                                else
                                {

                                    // 外貨単価、外貨金額を計算する

                                    // レートがゼロだったら
                                    if (txtRate.Value == 0m)
                                    {
                                        // With a zero rate the foreign fields are zeroed, and the
                                        // yen cost values stay as copied.
                                        tBd.GAI_TANKA = 0m;
                                        tBd.GAI_KIN = 0m;
                                    }
                                    else
                                    {
                                        // Both yen values are divided by the rate. Unit price is
                                        // rounded to the currency's TANKA_KETA decimals and amount
                                        // to its KIN_KETA decimals.
                                        tBd.GAI_TANKA = Conversions.ToDecimal(Com07.COM07_RoundDecimal(tBd.TANKA / (decimal)txtRate.Value, m_TukaLst[cboTuka.SelectedIndex].TANKA_KETA, (Com07.Com07_RoundKbn)m_Sirsk.KNG_HSU_FL));
                                        tBd.GAI_KIN = Conversions.ToDecimal(Com07.COM07_RoundDecimal(tBd.KIN / (decimal)txtRate.Value, m_TukaLst[cboTuka.SelectedIndex].KIN_KETA, (Com07.Com07_RoundKbn)m_Sirsk.KNG_HSU_FL));
                                    }
                                }
                            }
                            // 原価単価が無いメイン明細は、仕入単価を取得する
                            else if (PI_CopyLst[iCopIdx].DenkuType == MDL_FK28_MEISAICOPY.genmFK28DenkuType.Main)
                            {
                                // Only Main rows without a cost price get a fetched purchase
                                // price. Other row types in that situation keep TANKA, KIN and the
                                // foreign fields at their initialized values.
                                decimal SirTnk = 0m;
                                // The selected currency's TANKA_KETA and the item's
                                // KAKERITU_YOUHI, read from the earlier item search, are passed
                                // along with the item code. The price is returned through SirTnk.
                                FK08.GetSirTnk(m_FK08SirTnkArg, m_TukaLst[cboTuka.SelectedIndex].TANKA_KETA, tBd.HIN_CD, FKDef.genmTankaFl.parSur, ref SirTnk, (FKDef.genmKakerituYouhi)FK02.gusrFK02_Hin.KAKERITU_YOUHI);
                                // The sign comes from the denku master, not from the fetched
                                // price. For example, a fetched -200 with TANKA_FUGO 1 becomes
                                // 200, and 200 with TANKA_FUGO -1 becomes -200.
                                SirTnk = Math.Abs(SirTnk) * (decimal)m_DenkuHtu[iDenkuIdx].TANKA_FUGO;
                                if (cboTuka.SelectedIndex == m_nTukaIdx_Jpy)
                                {
                                    tBd.TANKA = SirTnk;
                                    // In yen the fetched price is TANKA, and KIN is computed from
                                    // SUR with the supplier's rounding rule.
                                    AutoCalc_Kin(tBd.SUR, tBd.TANKA, m_Sirsk.KNG_HSU_FL, ref tBd.KIN);

                                    tBd.GAI_TANKA = tBd.TANKA;
                                    tBd.GAI_KIN = tBd.KIN;
                                }
                                // 複写先が外貨だったら
                                else
                                {
                                    // In a foreign currency the fetched price is taken as
                                    // GAI_TANKA. The yen values are derived from it in the same
                                    // way as the same-currency case above.
                                    tBd.GAI_TANKA = SirTnk;
                                    AutoCalc_GaiKin(tBd.SUR, tBd.GAI_TANKA, m_Sirsk.KNG_HSU_FL, m_TukaLst[cboTuka.SelectedIndex].KIN_KETA, ref tBd.GAI_KIN);

                                    // レートがゼロだったら
                                    if (txtRate.Value == 0m)
                                    {
                                        tBd.TANKA = 0m;
                                        tBd.KIN = 0m;
                                    }
                                    else
                                    {
                                        tBd.TANKA = Conversions.ToDecimal(Com07.COM07_RoundDecimal(tBd.GAI_TANKA * (decimal)txtRate.Value, FK01.gKetaTANKA_SYOSU_DISP, (Com07.Com07_RoundKbn)m_Sirsk.KNG_HSU_FL));
                                        tBd.KIN = Conversions.ToDecimal(Com07.COM07_RoundDecimal(tBd.GAI_KIN * (decimal)txtRate.Value, 0, (Com07.Com07_RoundKbn)m_Sirsk.KNG_HSU_FL));
                                    }
                                }
                            }
                        }

                        // 一括税額を強制ゼロで初期化しておく,　※２
                        tBd.IKKATUZEI = 0m;

                        // 消費税の自動計算 ※２　消費税の端数処理にも合わせる
                        AutoCalc_LineZei(tBd.KIN, m_Target.TAX_PROC_FL, m_Sirsk.TAX_HSU_FL, tBd.ZEIRIT, ref tBd.ZEIOFF, ref tBd.ZEI);
                    }

                    // 明細１行の情報が固まったら、明細リストに入れる。
                    PO_BdLst.Add(tBd);
                }

                // This line is reached only when every source entry became a row. At that point
                // PO_BdLst holds exactly one row per PI_CopyLst entry, in the same order.
                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                // Frame 0 is this method, so the message carries the exception text followed by
                // the declaring type and this method's name.
                var frame = new System.Diagnostics.StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
            }

            return functionReturnValue;
        }

        /// <summary>
        /// Recomputes line tax for each row of m_HtuNew.Bd that is below FK01.gunyTAX_LAST_LINE_NO
        /// and adds it to the per-rate totals through AddToTotalByZeirit. It then moves the
        /// remaining rows into m_TaxLineOldData and, when tax is computed per slip, runs
        /// CalcDenpyoZei(false). It returns 0 on success and -255 with PO_ErrMsg set on an
        /// exception.
        /// </summary>
        private int PullOutTaxInfoFromBdList(ref string PO_ErrMsg)
        {
            int functionReturnValue = -255;

            CLS_D21_Htu.gtypHtuBd tBd = new CLS_D21_Htu.gtypHtuBd();
            // Holds the HMEI_SEQ of rows to move. Removal waits until after the tax loop so that
            // index i in that loop stays valid.
            var TmpLstOut = new List<int>();

            try
            {
                PO_ErrMsg = "";
                {
                    var withBlock = m_HtuNew;
                    var loopTo = withBlock.Bd.Count - 1;
                    for (int i = 0; i <= loopTo; i++)
                    {
                        tBd = withBlock.Bd[i];
                        // Rows at or past the limit get no tax recomputation and are not added to
                        // the totals.
                        if (tBd.LINE_NO >= FK01.gunyTAX_LAST_LINE_NO)
                        {
                            // 対象外のリストに格納しておいて、後でクリアする
                            TmpLstOut.Add(tBd.HMEI_SEQ);
                        }
                        else
                        {
                            // 消費税の自動計算 ※２　消費税の端数処理にも合わせる
                            AutoCalc_LineZei(tBd.KIN, m_Target.TAX_PROC_FL, m_Sirsk.TAX_HSU_FL, tBd.ZEIRIT, ref tBd.ZEIOFF, ref tBd.ZEI);
                            // Totals are fed with the freshly computed ZEIOFF and ZEI of the row,
                            // together with its tax code, name and rate.
                            AddToTotalByZeirit(tBd.KAZEI_CD, tBd.KAZEI_RM, tBd.ZEIRIT, tBd.KIN, tBd.ZEIOFF, tBd.ZEI);
                        }

                        // The row is read into a local copy, so the recomputed ZEIOFF and ZEI
                        // reach the list only through this write-back. Excluded rows are written
                        // back unchanged.
                        m_HtuNew.Bd[i] = tBd;
                    }

                    // データ処理の後に行を削除
                    if (TmpLstOut.Count > 0)
                    {
                        // 対象外の行は退避してから、明細リストから除外する
                        var loopTo1 = TmpLstOut.Count - 1;
                        // Each collected sequence number removes at most one row. The inner loop
                        // recounts the list every time, because earlier removals shrink it.
                        for (int iOut = 0; iOut <= loopTo1; iOut++)
                        {
                            var loopTo2 = withBlock.Bd.Count - 1;
                            // The search runs from the end, so when several rows share a HMEI_SEQ,
                            // the last one is the row taken.
                            for (int iNum = loopTo2; iNum >= 0; iNum -= 1)
                            {
                                var tmpBd = new CLS_D21_Htu.gtypHtuBd();
                                tmpBd = withBlock.Bd[iNum];
                                if (tmpBd.HMEI_SEQ == TmpLstOut[iOut])
                                {
                                    // The row is appended to m_TaxLineOldData before removal, so
                                    // it is kept rather than lost. This method does not clear
                                    // m_TaxLineOldData, so repeated calls keep appending.
                                    m_TaxLineOldData.Add(tmpBd);
                                    withBlock.Bd.RemoveAt(iNum);
                                    break;
                                }
                            }
                        }
                    }
                }

                // The slip-level tax is recalculated only when TAX_PROC_FL is DenUti, and only
                // after the excluded rows are gone.
                if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti)
                {
                    CalcDenpyoZei(false);
                }

                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                var frame = new System.Diagnostics.StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
            }

            return functionReturnValue;
        }

        /// <summary>
        /// Overwrites the header of m_HtuNew with the current m_Sirsk values and with the person in
        /// charge from MDL_D06_001.g_CopySetting.New_TAN_CD. It returns 0 on success. It returns
        /// -255 when that person is not found or when an exception occurs.
        /// </summary>
        private int ReplaceHdFields_ForSirskChanging(ref string PO_ErrMsg)
        {
            int functionReturnValue = -255;

            // 取引先を置き換えた時だけ置き換える項目
            try
            {
                // 取引先情報の置き換え
                ref CLS_D21_Htu.gtypHtuHd withBlock = ref m_HtuNew;
                // withBlock is a ref alias of m_HtuNew, so each assignment here changes the form's
                // header directly. Supplier names and codes are stored trimmed.
                withBlock.SIRSK_CD = m_Sirsk.CD.Trim();
                withBlock.SIRSK_NM1 = m_Sirsk.NM1.Trim();
                withBlock.SIRSK_NM2 = m_Sirsk.NM2.Trim();
                withBlock.SIRSK_RM = m_Sirsk.RM.Trim();
                withBlock.KNG_HSU_FL = m_Sirsk.KNG_HSU_FL;
                withBlock.TAX_HSU_FL = m_Sirsk.TAX_HSU_FL;
                withBlock.CNTER_Sir = m_Sirsk.CNTER;

                // 担当情報の置き換え
                withBlock.TAN_CD = MDL_D06_001.g_CopySetting.New_TAN_CD;
                // A failed search returns -255 without writing PO_ErrMsg. The supplier fields and
                // TAN_CD already assigned stay in m_HtuNew.
                if (FK02.FK02_Search_Tanto(withBlock.TAN_CD) < 0)
                {
                    return functionReturnValue;
                }

                // m_Tanto is refreshed from the search result, so the form and the header both use
                // the new person. TAN_RM, BUKA_CD and the JIGYOU fields are taken from that
                // record.
                m_Tanto = FK02.gusrFK02_Tanto;
                withBlock.TAN_RM = m_Tanto.TAN_RM;
                withBlock.BUKA_CD = m_Tanto.BUKA_CD;
                withBlock.JIGYOU_CD = m_Tanto.JIGYOU_CD;
                withBlock.JIGYOU_RM = m_Tanto.JIGYOU_RM;
                withBlock.GOTANTOU = m_Sirsk.GOTANTOU;
                // Area code and name come from the supplier record and are trimmed. TUKA_CD is
                // copied without trimming.
                withBlock.TIKU_CD = Strings.Trim(m_Sirsk.TIKU_CD);
                withBlock.TIKU_NM = Strings.Trim(m_Sirsk.TIKU_NM);
                withBlock.TUKA_CD = m_Sirsk.TUKA_CD;
                // MEMO and PROJ_CD are cleared instead of kept from the source slip.
                withBlock.MEMO = "";
                withBlock.PROJ_CD = "";

                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                var frame = new System.Diagnostics.StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
            }

            return functionReturnValue;
        }

        /// <summary>
        /// Re-maps DENKU_CD on every row of m_HtuNew.Bd to the code that matches the current
        /// m_Target.GENKAKE_FL, and refreshes DENKU_RM from m_DenkuHtu. It returns 0 on success. It
        /// returns -255 with PO_ErrMsg set on an unknown code, a missing master row or an
        /// exception.
        /// </summary>
        private int ReplaceDenku_ForGenkakeFlChanging(ref string PO_ErrMsg)
        {
            int functionReturnValue = -255;

            CLS_D21_Htu.gtypHtuBd tBd = default;
            bool boKeihiFl;
            int iIdx = -1;
            boKeihiFl = false;
            try
            {
                // Rows are read through withBlock, but each changed row is stored back through
                // m_HtuNew.Bd at the end of the loop.
                var withBlock = m_HtuNew;

                // リストの全体をループ
                var loopTo = withBlock.Bd.Count - 1;
                for (int iGyoCnt = 0; iGyoCnt <= loopTo; iGyoCnt++)
                {
                    tBd = withBlock.Bd[iGyoCnt];
                    // The flag is reset for each row, so a "965"-group row does not make the next
                    // row skip its master lookup.
                    boKeihiFl = false;

                    // 伝区コードを見て置き換える伝区コードを決定
                    switch (tBd.DENKU_CD ?? "")
                    {
                        // Any code of a set of three is replaced by the member for the current
                        // flag. For example, "020" under Mae becomes "030", and "030" under a flag
                        // other than Cash or Mae becomes "010". These sets match the codes chosen
                        // in MakeHtuBdLst_From_MeisaiCopyLst, and the two must be kept in step.
                        case "010":
                        case "020":
                        case "030":
                            {
                                switch (m_Target.GENKAKE_FL)
                                {
                                    case FKDef.genmGenKakeFl.Cash:
                                        {
                                            tBd.DENKU_CD = "020"; // ※２
                                            break;
                                        }
                                    case FKDef.genmGenKakeFl.Mae:
                                        {
                                            tBd.DENKU_CD = "030"; // ※２
                                            break;
                                        }
                                    default:
                                        {
                                            tBd.DENKU_CD = "010"; // ※２
                                            break;
                                        }
                                }

                                break;
                            }

                        case "012":
                        case "022":
                        case "032":
                            {
                                switch (m_Target.GENKAKE_FL)
                                {
                                    case FKDef.genmGenKakeFl.Cash:
                                        {
                                            tBd.DENKU_CD = "022"; // ※２
                                            break;
                                        }
                                    case FKDef.genmGenKakeFl.Mae:
                                        {
                                            tBd.DENKU_CD = "032"; // ※２
                                            break;
                                        }
                                    default:
                                        {
                                            tBd.DENKU_CD = "012"; // ※２
                                            break;
                                        }
                                }

                                break;
                            }

                        case "013":
                        case "023":
                        case "033":
                            {
                                switch (m_Target.GENKAKE_FL)
                                {
                                    case FKDef.genmGenKakeFl.Cash:     // S_Kanri
                                        {
                                            tBd.DENKU_CD = "023"; // ※２
                                            break;
                                        }
                                    case FKDef.genmGenKakeFl.Mae:     // M_Kanri
                                        {
                                            tBd.DENKU_CD = "033"; // ※２
                                            break;
                                        }
                                    default:
                                        {
                                            tBd.DENKU_CD = "013"; // ※２
                                            break;
                                        }
                                }

                                break;
                            }

                        // These codes are left unchanged, but boKeihiFl stays false, so their
                        // DENKU_RM is still reloaded from m_DenkuHtu.
                        case "014":
                        case "090":
                        case "091":
                            {
                                // なんにもしない
                                break;
                            }

                        // This set is re-mapped in the same way, but its rows skip the m_DenkuHtu
                        // lookup and get an empty DENKU_RM.
                        case "965":
                        case "975":
                        case "985":
                            {
                                switch (m_Target.GENKAKE_FL) // 現預金
                                {
                                    case FKDef.genmGenKakeFl.Cash:
                                        {
                                            tBd.DENKU_CD = "975"; // ※２
                                            break;
                                        }
                                    case FKDef.genmGenKakeFl.Mae:
                                        {
                                            tBd.DENKU_CD = "985"; // ※２
                                            break;
                                        }

                                    default:
                                        {
                                            tBd.DENKU_CD = "965"; // ※２
                                            break;
                                        }
                                }

                                boKeihiFl = true;
                                break;
                            }

                        // A null code is treated as "" by the switch and also lands here. Rows
                        // before this one have already been rewritten in m_HtuNew.Bd when -255 is
                        // returned.
                        default:
                            {
                                PO_ErrMsg = "システムエラーです。" + "\r\n" + "複写元の伝票の明細に" + "予期しない伝区「" + tBd.DENKU_CD + "」が設定されています。";
                                return functionReturnValue;
                            }
                    }

                    // Only codes outside the "965" set must exist in m_DenkuHtu. A missing one
                    // stops the loop, with the earlier rows already changed.
                    if (boKeihiFl == false)
                    {
                        // ＦＫ０７伝区マスタを検索。見つからなかったら - エラー --> 終了
                        iIdx = FK07.FK07_GetDenkuIdx(ref m_DenkuHtu, tBd.DENKU_CD);
                        if (iIdx == -1)
                        {
                            PO_ErrMsg = "システムエラーです。" + "\r\n" + "伝区マスタに伝区コード＝" + tBd.DENKU_CD + "のレコードがありません。";
                            return functionReturnValue;
                        }

                        tBd.DENKU_RM = m_DenkuHtu[iIdx].DENKU_RM;
                    }
                    else
                    {
                        tBd.DENKU_RM = "";
                    }

                    // The row is written back, because tBd is a local copy of the list entry.
                    m_HtuNew.Bd[iGyoCnt] = tBd;
                }

                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                var frame = new System.Diagnostics.StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
            }

            return functionReturnValue;
        }
    }
}
