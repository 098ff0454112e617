/*
 * Builds purchase slips for the purchase entry screen from orders placed, orders received or
 * sales. GetSirskStruct loads the supplier into m_Sirsk and the payee into m_Sihsk, and
 * ResetKjnDate sets the base date. Each MakeSirData_From_ method then calls SetSirHdFromTarget,
 * which reads those three values, and copies eligible source lines into new purchase lines
 * numbered from 1. Each line's slip-type code is converted with ToSirDenku, and amounts and tax
 * are recomputed through SetLineKin. The finder methods turn a slip, order or received-order
 * number into its internal data number. FindJDataNo returns 15 when nothing matches and -255 on a
 * read failure, while the other two pass on their list call's result.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Windows.Forms;

namespace MiteRio
{
    // 仕入入力: 仕入先・基準日付の取得、発注・受注・売上からの仕入データ作成
    public partial class FRM_D31_001
    {
        /// <summary>
        /// 仕入先を m_Sirsk に、支払先を m_Sihsk に読む (支払先コード省略時は仕入先の支払先)。
        /// 読めないときは自分でメッセージを出す。
        /// </summary>
        /// <returns>0:正常 15:仕入先なし -255:エラー</returns>
        private int GetSirskStruct(string PI_SirskCd, string PI_SihskCd, MstDef.defFindSiyoKbn PI_FindSiyoKbn)
        {
            int ret = -255;
            string msg = "";
            try
            {
                // Both records are reset first, so after a 15 or an error they hold initialized
                // values rather than a previous supplier.
                m_Sirsk.Initialize();
                m_Sihsk.Initialize();
                // The caller's usage filter applies only to the supplier. The payee lookup below
                // searches all usage kinds.
                int r = m_clsSirsk.GetOneSirsk((PI_SirskCd ?? "").Trim(), ref msg, PI_FindSiyoKbn);
                // 15 is returned without a message of its own. Any text the lookup placed in msg
                // is still shown by the finally block.
                if (r == 15) return 15;
                if (r != 0) return ret;
                // m_Sirsk is copied before any second lookup, because that lookup overwrites
                // myData on the same m_clsSirsk object.
                m_Sirsk = ToSirsk(m_clsSirsk.myData);

                string sihskCd = (PI_SihskCd ?? "").Trim();
                // There are three cases. A blank payee, or the supplier's own payee code, uses the
                // supplier's parent record, or the supplier itself when the parent code is blank.
                // The supplier's own code uses the supplier. Any other code is read separately.
                if (sihskCd == "" || sihskCd == m_Sirsk.SIHSK_CD.Trim())
                {
                    // 仕入先の支払先 (親がなければ自分)
                    m_Sihsk = m_clsSirsk.OyaData.CD != null && m_clsSirsk.OyaData.CD.Trim() != "" ? ToSirsk(m_clsSirsk.OyaData) : m_Sirsk;
                }
                else if (sihskCd == m_Sirsk.CD.Trim())
                {
                    m_Sihsk = m_Sirsk;
                }
                else
                {
                    r = m_clsSirsk.GetOneSirsk(sihskCd, ref msg, MstDef.defFindSiyoKbn.All);
                    // Here 15 means the payee named by existing purchase data has gone from the
                    // master. It is reported as a system error and returned as -255.
                    if (r == 15)
                    {
                        msg = "システムエラーです。\r\n処理対象の仕入データの支払先のマスタのデータが削除されています。";
                        return ret;
                    }
                    if (r != 0) return ret;
                    m_Sihsk = ToSirsk(m_clsSirsk.myData);
                }
                ret = 0;
            }
            catch (Exception ex)
            {
                msg = ErrText(ex);
            }
            finally
            {
                if (msg != "")
                {
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
            return ret;
        }

        /// <summary>
        /// Copies a master record into the screen's supplier struct, turning null strings into
        /// empty strings and integer codes into enum values.
        /// </summary>
        private static typSirsk ToSirsk(CLS_M42_Sirsk.gtypSirsk PI_Mst)
        {
            var s = new typSirsk();
            s.Initialize();
            s.CD = PI_Mst.CD ?? "";
            s.NM1 = PI_Mst.NM1 ?? "";
            s.NM2 = PI_Mst.NM2 ?? "";
            s.SIHSK_CD = PI_Mst.SIHSK_CD ?? "";
            s.GENKAKE_FL = PI_Mst.GENKAKE_FL;
            s.TAX_PROC_FL = PI_Mst.TAX_PROC_FL;
            s.TAX_HSU_FL = (FKDef.genmTaxHsuFl)PI_Mst.TAX_HSU_FL;
            s.KNG_HSU_FL = (FKDef.genmKngHsuFl)PI_Mst.KNG_HSU_FL;
            s.SIME_TYPE = (FKDef.genmSimeType)PI_Mst.SIME_TYPE;
            s.SIME_YMD1 = PI_Mst.SIME_YMD1;
            s.SIME_YMD2 = PI_Mst.SIME_YMD2;
            s.SIME_YMD3 = PI_Mst.SIME_YMD3;
            s.TKA_SYURUI = (FKDef.genmSirskTkaSyurui)PI_Mst.TKA_SYURUI;
            s.TKA_KAKE_RATE = (int)PI_Mst.TKA_KAKE_RATE;
            s.SIYO_KBN = (MstDef.defSiyoKbn)PI_Mst.SIYO_KBN;
            s.SHA_SIM_YMD = PI_Mst.SHA_SIM_YMD ?? "";
            s.CNTER = PI_Mst.CNTER;
            return s;
        }

        /// <summary>
        /// 伝票日付から消費税率・為替レートの基準日付を決める (伝票日付が空ならシステム日付)。
        /// 明細の税率・外貨・原単価の取り直しの指定は、明細を入力しないこの画面では使わない。
        /// </summary>
        private void ResetKjnDate(string PI_DenYmd, bool PI_ResetZeirit_AllLine, bool PI_ResetGaiTankaAndGaiKin_AllLine, bool PI_ResetGentnk_AllLine)
        {
            // A blank date falls back to the system date taken at startup. The tax and
            // exchange-rate base dates are always set to the same value.
            string ymd = (PI_DenYmd ?? "").Trim();
            if (ymd == "") ymd = m_KjnDate.StartUpSysYmd;
            m_KjnDate.TaxKjnYmd = ymd;
            m_KjnDate.RateKjnYmd = ymd;
        }

        /// <summary>税処理区分のコンボを選ぶ (並びはコンストラクタの AddList の順、その他は不課税)</summary>
        private void SetSelectedIndex_CboTaxProcFl(FKDef.genmTaxProcFl PI_TaxProcFl)
        {
            switch (PI_TaxProcFl)
            {
                case FKDef.genmTaxProcFl.SeiqSoto:
                    cboTaxProcFl.SelectedIndex = 0;
                    break;
                case FKDef.genmTaxProcFl.DenSoto:
                    cboTaxProcFl.SelectedIndex = 1;
                    break;
                case FKDef.genmTaxProcFl.DenMeisaiSoto:
                    cboTaxProcFl.SelectedIndex = 2;
                    break;
                case FKDef.genmTaxProcFl.DenUti:
                    cboTaxProcFl.SelectedIndex = 3;
                    break;
                default:
                    cboTaxProcFl.SelectedIndex = 4;
                    break;
            }
        }

        /// <summary>
        /// 編集対象 m_SirNew の明細から消費税行 (行No が消費税行番号以上) を外し、m_TaxLineOldData に取っておく。
        /// </summary>
        private int PullOutTaxInfoFromBdList(ref string PO_ErrMsg)
        {
            int ret = -255;
            try
            {
                PO_ErrMsg = "";
                // The store is cleared first so that it holds only the tax lines of the current
                // slip.
                m_TaxLineOldData.Clear();
                for (int i = m_SirNew.Bd.Count - 1; i >= 0; i--)
                {
                    if (m_SirNew.Bd[i].LINE_NO >= FK01.gunyTAX_LAST_LINE_NO)
                    {
                        m_TaxLineOldData.Insert(0, m_SirNew.Bd[i]);
                        m_SirNew.Bd.RemoveAt(i);
                    }
                }
                ret = 0;
            }
            catch (Exception ex)
            {
                PO_ErrMsg = ErrText(ex);
            }
            return ret;
        }

        #region 仕入データの作成

        /// <summary>新しい仕入伝票のヘッダ: 画面の対象・仕入先・支払先とログイン担当者から</summary>
        private void SetSirHdFromTarget(ref CLS_D31_Sir.gtypSirHd PO_SirData)
        {
            PO_SirData.Initialize();
            PO_SirData.KAISYA_CD = FK01.gstrKaiCd;
            // 伝票日付は ResetKjnDate で決めた日付 (同時仕入は売上の日付、ほかは既定の伝票日付)
            PO_SirData.DEN_YMD = m_KjnDate.TaxKjnYmd;
            // m_Sirsk and m_Sihsk must already be loaded by GetSirskStruct. Codes are trimmed and
            // names are copied as they are.
            PO_SirData.SIRSK_CD = m_Sirsk.CD.Trim();
            PO_SirData.SIRSK_NM1 = m_Sirsk.NM1;
            PO_SirData.SIRSK_NM2 = m_Sirsk.NM2;
            PO_SirData.SIHSK_CD = m_Sihsk.CD.Trim();
            PO_SirData.GENKAKE_FL = m_Target.GENKAKE_FL;
            PO_SirData.TAX_PROC_FL = m_Target.TAX_PROC_FL;
            PO_SirData.HDATA_NO = m_Target.HDATA_NO;
            PO_SirData.JDATA_NO = m_Target.JDATA_NO;
            // The person, section and site come from the login, not from the source slip.
            PO_SirData.TAN_CD = FK01.gstrInpMan;
            PO_SirData.BUKA_CD = FK01.gstrInpBuka;
            PO_SirData.JIGYOU_CD = FK01.gstrInpJigyou;
            PO_SirData.KEIJO_FL = FKDef.genmKeijoFl.Sumi;
            PO_SirData.KNG_HSU_FL = (int)m_Sirsk.KNG_HSU_FL;
            PO_SirData.TAX_HSU_FL = (int)m_Sirsk.TAX_HSU_FL;
            PO_SirData.SIME_TYPE = m_Sihsk.SIME_TYPE;
            PO_SirData.CNTER_Sir = m_Sihsk.CNTER;

            // 支払先の締日から、伝票日付の締切日 (月末は日 99)
            string sime = "";
            // Index 0 is left empty so entries 1 to 3 line up with SIME_YMD1 to SIME_YMD3.
            string[] simeYmd = { "", m_Sihsk.SIME_YMD1.ToString(), m_Sihsk.SIME_YMD2.ToString(), m_Sihsk.SIME_YMD3.ToString() };
            // If the closing date can't be computed, SIME_YMD keeps the value Initialize gave it.
            if (FK01.FK01_CalcSimeYmd(PO_SirData.DEN_YMD, (int)m_Sihsk.SIME_TYPE, simeYmd, null, ref sime) == 0)
            {
                PO_SirData.SIME_YMD = Com06.Com06_DDto99(sime);
            }
        }

        // 発注・受注・売上の伝区 (分類 + 現掛 + 種類) を仕入の伝区にする。記事 (x90, x91) は現掛によらない
        private string ToSirDenku(string PI_DenkuCd)
        {
            string cd = (PI_DenkuCd ?? "").Trim();
            // Any code that is not three characters long yields an empty code.
            if (cd.Length != 3) return "";
            // Memo codes keep their last two digits, so 290 becomes 190.
            if (cd.Substring(1) == "90" || cd.Substring(1) == "91") return "1" + cd.Substring(1);
            // Other codes take 1, the target's GENKAKE_FL value and the source's last digit,
            // dropping the source's middle digit. For example, 213 with GENKAKE_FL 2 gives 123.
            return "1" + ((int)m_Target.GENKAKE_FL).ToString() + cd.Substring(2);
        }

        // 仕入明細の伝区略称を伝区マスタから引く。なければメッセージ
        private bool SetDenkuRm(ref CLS_D31_Sir.gtypSirBd PIO_Bd, ref string PO_ErrMsg)
        {
            // When the code is missing, the message is set and false is returned; the Make methods
            // then stop with -255.
            int idx = FK07.FK07_GetDenkuIdx(ref m_DenkuSir, PIO_Bd.DENKU_CD);
            if (idx < 0)
            {
                PO_ErrMsg = "システムエラーです。\r\n伝区マスタに伝区コード＝" + PIO_Bd.DENKU_CD + "のレコードがありません。";
                return false;
            }
            PIO_Bd.DENKU_RM = m_DenkuSir[idx].DENKU_RM;
            return true;
        }

        // 記事の伝区か
        private static bool IsKiji(string PI_DenkuCd)
        {
            string cd = (PI_DenkuCd ?? "").Trim();
            // A memo code is any three-character code ending in 90 or 91, whatever its first
            // digit.
            return cd.Length == 3 && (cd.Substring(1) == "90" || cd.Substring(1) == "91");
        }

        /// <summary>金額と税率から、税処理区分と消費税端数処理で税抜金額と消費税を出す</summary>
        private void CalcLineZei(ref CLS_D31_Sir.gtypSirBd PIO_Bd)
        {
            decimal zeioff = 0m, zei = 0m;
            // With no tax, the whole amount is the net amount and the tax stays 0. DenUti treats
            // KIN as tax-inclusive; every other kind treats it as tax-exclusive.
            if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.Nasi)
            {
                zeioff = PIO_Bd.KIN;
            }
            else
            {
                Com07.COM07_CalcZeiOff(PIO_Bd.KIN, PIO_Bd.ZEIRIT,
                    m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti ? Com07.Com07_Zeikbn.Uti : Com07.Com07_Zeikbn.Soto,
                    (Com07.Com07_RoundKbn)(int)m_Sirsk.TAX_HSU_FL, ref zeioff, ref zei);
            }
            PIO_Bd.ZEIOFF = zeioff;
            PIO_Bd.ZEI = zei;
        }

        // 数量を変えた行の金額・重量・外貨金額 (数量が元と同じなら元の金額のまま)
        private void SetLineKin(ref CLS_D31_Sir.gtypSirBd PIO_Bd, decimal PI_OrgSur, decimal PI_OrgKin, decimal PI_OrgJur, decimal PI_OrgGaiKin)
        {
            // An unchanged quantity keeps the source amounts, so a full-quantity copy matches the
            // source with no rounding drift.
            if (PIO_Bd.SUR == PI_OrgSur)
            {
                PIO_Bd.KIN = PI_OrgKin;
                PIO_Bd.JUR = PI_OrgJur;
                PIO_Bd.GAI_KIN = PI_OrgGaiKin;
            }
            else
            {
                var kbn = (Com07.Com07_RoundKbn)(int)m_Sirsk.KNG_HSU_FL;
                // The amount rounds to whole units and the foreign amount to 2 decimals, both with
                // the supplier's amount rounding; the weight is not rounded. For example, TANKA
                // 123.4 × SUR 3 gives 370.2, which becomes 370, or 371 when rounding up.
                PIO_Bd.KIN = Com07.COM07_RoundDecimal(PIO_Bd.TANKA * PIO_Bd.SUR, 0, kbn, true);
                PIO_Bd.JUR = PIO_Bd.TANI_JUR * PIO_Bd.SUR;
                PIO_Bd.GAI_KIN = Com07.COM07_RoundDecimal(PIO_Bd.GAI_TANKA * PIO_Bd.SUR, 2, kbn, true);
            }
            // Tax is recomputed in both branches, because source tax is never copied.
            CalcLineZei(ref PIO_Bd);
        }

        /// <summary>
        /// 受注伝票から仕入伝票を作る: 発注・仕入に取り込まれていない、仕入先がこの仕入先か空の明細を、
        /// 原単価で仕入する。
        /// </summary>
        /// <returns>0:正常 15:仕入対象の明細なし -255:エラー</returns>
        private int MakeSirData_From_JyuData(ref CLS_D06_Jyu.gtypJyuHd PI_JyuData, ref CLS_D31_Sir.gtypSirHd PO_SirData, ref string PO_ErrMsg)
        {
            int ret = -255;
            bool bProc = false;
            try
            {
                PO_ErrMsg = "";
                SetSirHdFromTarget(ref PO_SirData);
                PO_SirData.JDATA_NO = PI_JyuData.JDATA_NO;
                PO_SirData.JYU_NO = PI_JyuData.JYU_NO;
                PO_SirData.KENMEI = PI_JyuData.KENMEI;
                PO_SirData.PROJ_CD = PI_JyuData.PROJ_CD;
                PO_SirData.SHIP_VIA = PI_JyuData.SHIP_VIA;
                PO_SirData.MEMO = PI_JyuData.MEMO;

                // Lines are renumbered from 1 in source order, and MEI_SEQ and LINE_NO stay equal.
                int lineNo = 0;
                foreach (var j in PI_JyuData.Bd)
                {
                    bool kiji = IsKiji(j.DENKU_CD);
                    // Tax lines are never copied. Memo lines are copied without the checks below.
                    if (j.LINE_NO >= FK01.gunyTAX_LAST_LINE_NO) continue;
                    if (!kiji)
                    {
                        // Lines already taken into an order or a purchase are skipped, as are
                        // lines for another supplier. A line with a blank supplier is kept.
                        if (j.RelayHtuMeiCnt != 0 || j.RelaySirMeiCnt != 0) continue;
                        string sirskCd = (j.SIRSK_CD ?? "").Trim();
                        if (sirskCd != "" && sirskCd != m_Sirsk.CD.Trim()) continue;
                    }
                    var b = new CLS_D31_Sir.gtypSirBd();
                    b.Initialize();
                    lineNo++;
                    b.MEI_SEQ = lineNo;
                    b.LINE_NO = lineNo;
                    b.KousinSiji = CLS_D31_Sir.enmKouSiji.Add;
                    b.DENKU_CD = ToSirDenku(j.DENKU_CD);
                    // A missing slip-type code stops with -255, and any lines already added stay
                    // in PO_SirData.
                    if (!SetDenkuRm(ref b, ref PO_ErrMsg)) return ret;
                    b.HIN_NM1 = j.HIN_NM1;
                    b.KIKAKU = j.KIKAKU;
                    b.BIKOU = j.BIKOU;
                    b.CHECK_MK = j.CHECK_MK;
                    b.JDATA_NO = PI_JyuData.JDATA_NO;
                    b.JYU_NO = PI_JyuData.JYU_NO;
                    b.JMEI_SEQ = j.JMEI_SEQ;
                    if (!kiji)
                    {
                        bProc = true;
                        b.SOUKO_CD = j.SOUKO_CD;
                        b.SOUKO_RM = j.SOUKO_RM;
                        b.HIN_CD = j.HIN_CD;
                        b.HIN_SYU_CD = j.HIN_SYU_CD;
                        b.HIN_SYU_RM = j.HIN_SYU_RM;
                        b.HIN_SYU_BNR = j.HIN_SYU_BNR;
                        // The item's purchase tax code takes priority over the line's tax code
                        // when it is set.
                        b.KAZEI_CD = j.Hin_KAZEI_SIRCD != null && j.Hin_KAZEI_SIRCD.Trim() != "" ? j.Hin_KAZEI_SIRCD : j.KAZEI_CD;
                        b.ZEIRIT = j.ZEIRIT;
                        b.TANKA_FL = j.TANKA_FL;
                        b.IRI_SUR = j.IRI_SUR;
                        b.CASE_SUR = j.CASE_SUR;
                        b.TANI_JUR = j.TANI_JUR;
                        b.SUR = j.SUR;
                        b.TANI_NM = j.TANI_NM;
                        b.TANKA = j.GENTANKA;
                        b.Hin_TUKA_CD = j.Hin_TUKA_CD;
                        b.Hin_JIGYOU_CD = j.Hin_JIGYOU_CD;
                        b.Hin_KAZEI_SIRCD = j.Hin_KAZEI_SIRCD;
                        b.Hin_TANI_JUR = j.Hin_TANI_JUR;
                        b.Hin_HIRI_SUR = j.Hin_HIRI_SUR;
                        b.Hin_ZAIKO_YOUHI = j.Hin_ZAIKO_YOUHI;
                        // The original quantity equals SUR here, so KIN is always the source cost
                        // GENKA and the foreign amount is 0.
                        SetLineKin(ref b, j.SUR, j.GENKA, j.JUR, 0m);
                    }
                    PO_SirData.Bd.Add(b);
                }
                // Memo lines alone don't count. A slip with only memo lines returns 15 even though
                // PO_SirData holds them.
                ret = bProc ? 0 : 15;
            }
            catch (Exception ex)
            {
                PO_ErrMsg = ErrText(ex);
            }
            return ret;
        }

        /// <summary>
        /// 発注伝票から仕入伝票を作る: 未入荷の数量を仕入する。PI_HMeiSeqLst を渡せばその明細だけ
        /// (記事は常に)、渡さなければ入荷が残る明細すべて。
        /// </summary>
        /// <returns>0:正常 15:仕入対象の明細なし -255:エラー</returns>
        private int MakeSirData_From_HtuData(ref CLS_D21_Htu.gtypHtuHd PI_HtuData, ref CLS_D31_Sir.gtypSirHd PO_SirData, ref string PO_ErrMsg, List<int> PI_HMeiSeqLst)
        {
            int ret = -255;
            bool bProc = false;
            try
            {
                PO_ErrMsg = "";
                SetSirHdFromTarget(ref PO_SirData);
                PO_SirData.HDATA_NO = PI_HtuData.HDATA_NO;
                PO_SirData.HTU_NO = PI_HtuData.HTU_NO;
                PO_SirData.JDATA_NO = PI_HtuData.JDATA_NO;
                PO_SirData.JYU_NO = PI_HtuData.JYU_NO;
                PO_SirData.GOTANTOU = PI_HtuData.GOTANTOU;
                PO_SirData.KENMEI = PI_HtuData.KENMEI;
                PO_SirData.PROJ_CD = PI_HtuData.PROJ_CD;
                PO_SirData.TEKI_CD = PI_HtuData.TEKI_CD;
                PO_SirData.TEKI_NM1 = PI_HtuData.TEKI_NM1;
                PO_SirData.TEKI_NM2 = PI_HtuData.TEKI_NM2;
                PO_SirData.TUKA_CD = PI_HtuData.TUKA_CD;
                PO_SirData.RATE = PI_HtuData.RATE;
                PO_SirData.SHIP_VIA = PI_HtuData.SHIP_VIA;
                PO_SirData.MEMO = PI_HtuData.MEMO;

                int lineNo = 0;
                foreach (var h in PI_HtuData.Bd)
                {
                    bool kiji = IsKiji(h.DENKU_CD);
                    if (h.LINE_NO >= FK01.gunyTAX_LAST_LINE_NO) continue;
                    // The remaining quantity is ordered minus received; 10 ordered and 4 received
                    // gives 6.
                    decimal zan = h.SUR - h.NYUUKA_SUR;
                    if (!kiji)
                    {
                        // A null or empty list selects every non-memo line. Memo lines ignore the
                        // list.
                        if (PI_HMeiSeqLst != null && PI_HMeiSeqLst.Count > 0)
                        {
                            if (!PI_HMeiSeqLst.Contains(h.HMEI_SEQ)) continue;
                        }
                        // Fully received lines and lines with nothing remaining are skipped.
                        if (h.NYUUKA_FL == FKDef.genmNyuukaFl.All || zan <= 0m) continue;
                    }
                    var b = new CLS_D31_Sir.gtypSirBd();
                    b.Initialize();
                    lineNo++;
                    b.MEI_SEQ = lineNo;
                    b.LINE_NO = lineNo;
                    b.KousinSiji = CLS_D31_Sir.enmKouSiji.Add;
                    b.DENKU_CD = ToSirDenku(h.DENKU_CD);
                    if (!SetDenkuRm(ref b, ref PO_ErrMsg)) return ret;
                    b.HIN_NM1 = h.HIN_NM1;
                    b.KIKAKU = h.KIKAKU;
                    b.BIKOU = h.BIKOU;
                    b.CHECK_MK = h.CHECK_MK;
                    b.HDATA_NO = PI_HtuData.HDATA_NO;
                    b.HTU_NO = PI_HtuData.HTU_NO;
                    b.HMEI_SEQ = h.HMEI_SEQ;
                    b.HLINE_NO = h.LINE_NO;
                    b.JDATA_NO = h.JDATA_NO;
                    b.JYU_NO = h.JYU_NO;
                    b.JMEI_SEQ = h.JMEI_SEQ;
                    if (!kiji)
                    {
                        bProc = true;
                        b.SOUKO_CD = h.SOUKO_CD;
                        b.SOUKO_RM = h.SOUKO_RM;
                        b.HIN_CD = h.HIN_CD;
                        b.HIN_SYU_CD = h.HIN_SYU_CD;
                        b.HIN_SYU_RM = h.HIN_SYU_RM;
                        b.HIN_SYU_BNR = h.HIN_SYU_BNR;
                        b.KAZEI_CD = h.KAZEI_CD;
                        b.KAZEI_RM = h.KAZEI_RM;
                        b.ZEIRIT = h.ZEIRIT;
                        b.TANKA_FL = h.TANKA_FL;
                        b.IRI_SUR = h.IRI_SUR;
                        b.CASE_SUR = h.CASE_SUR;
                        b.TANI_JUR = h.TANI_JUR;
                        b.SUR = zan;
                        b.TANI_NM = h.TANI_NM;
                        b.TANKA = h.TANKA;
                        b.GAI_TANKA = h.GAI_TANKA;
                        b.Hin_TUKA_CD = h.Hin_TUKA_CD;
                        b.Hin_JIGYOU_CD = h.Hin_JIGYOU_CD;
                        b.Hin_KAZEI_SIRCD = h.Hin_KAZEI_SIRCD;
                        b.Hin_TANI_JUR = h.Hin_TANI_JUR;
                        b.Hin_HIRI_SUR = h.Hin_HIRI_SUR;
                        b.Hin_ZAIKO_YOUHI = h.Hin_ZAIKO_YOUHI;
                        // The ordered SUR is passed as the original quantity. With nothing
                        // received yet, the order's KIN and GAI_KIN carry over; for 6 of 10 they
                        // are recomputed from the price.
                        SetLineKin(ref b, h.SUR, h.KIN, h.JUR, h.GAI_KIN);
                    }
                    PO_SirData.Bd.Add(b);
                }
                ret = bProc ? 0 : 15;
            }
            catch (Exception ex)
            {
                PO_ErrMsg = ErrText(ex);
            }
            return ret;
        }

        /// <summary>
        /// 売上伝票の指定明細 (売上明細SEQ) から仕入伝票を作る (同時仕入)。原単価で仕入する。
        /// </summary>
        /// <returns>0:正常 15:対象の明細なし -255:エラー</returns>
        private int MakeSirData_From_UriData(ref CLS_D11_Uri.gtypUriHd PI_UriData, List<int> PI_UMeiSeqLst, ref CLS_D31_Sir.gtypSirHd PO_SirData, ref string PO_ErrMsg)
        {
            int ret = -255;
            bool bProc = false;
            try
            {
                PO_ErrMsg = "";
                SetSirHdFromTarget(ref PO_SirData);
                // The sales date replaces the base date set by SetSirHdFromTarget.
                PO_SirData.DEN_YMD = PI_UriData.DEN_YMD;
                PO_SirData.JDATA_NO = PI_UriData.JDATA_NO;
                PO_SirData.JYU_NO = PI_UriData.JYU_NO;

                int lineNo = 0;
                foreach (var u in PI_UriData.Bd)
                {
                    // Unlike the order and received-order sources, memo lines are dropped here.
                    if (u.LINE_NO >= FK01.gunyTAX_LAST_LINE_NO || IsKiji(u.DENKU_CD)) continue;
                    // A null list selects nothing, so the result is 15.
                    if (PI_UMeiSeqLst == null || !PI_UMeiSeqLst.Contains(u.MEI_SEQ)) continue;
                    var b = new CLS_D31_Sir.gtypSirBd();
                    b.Initialize();
                    lineNo++;
                    bProc = true;
                    b.MEI_SEQ = lineNo;
                    b.LINE_NO = lineNo;
                    b.KousinSiji = CLS_D31_Sir.enmKouSiji.Add;
                    b.DENKU_CD = ToSirDenku(u.DENKU_CD);
                    if (!SetDenkuRm(ref b, ref PO_ErrMsg)) return ret;
                    b.SOUKO_CD = u.SOUKO_CD;
                    b.SOUKO_RM = u.SOUKO_RM;
                    b.HIN_CD = u.HIN_CD;
                    b.HIN_NM1 = u.HIN_NM1;
                    b.KIKAKU = u.KIKAKU;
                    b.HIN_SYU_CD = u.HIN_SYU_CD;
                    b.HIN_SYU_RM = u.HIN_SYU_RM;
                    b.HIN_SYU_BNR = u.HIN_SYU_BNR;
                    b.KAZEI_CD = u.KAZEI_CD;
                    b.KAZEI_RM = u.KAZEI_RM;
                    b.ZEIRIT = u.ZEIRIT;
                    b.TANKA_FL = u.TANKA_FL;
                    b.IRI_SUR = u.IRI_SUR;
                    b.CASE_SUR = u.CASE_SUR;
                    b.TANI_JUR = u.TANI_JUR;
                    b.SUR = u.SUR;
                    b.TANI_NM = u.TANI_NM;
                    b.TANKA = u.GENTANKA;
                    b.BIKOU = u.BIKOU;
                    b.CHECK_MK = u.CHECK_MK;
                    b.JDATA_NO = u.JDATA_NO;
                    b.JYU_NO = u.JYU_NO;
                    b.JMEI_SEQ = u.JMEI_SEQ;
                    // UDATA_NO and UMEI_SEQ tie each purchase line back to its sales line.
                    b.UDATA_NO = PI_UriData.DATA_NO;
                    b.UMEI_SEQ = u.MEI_SEQ;
                    SetLineKin(ref b, u.SUR, u.GENKA, u.JUR, 0m);
                    PO_SirData.Bd.Add(b);
                }
                ret = bProc ? 0 : 15;
            }
            catch (Exception ex)
            {
                PO_ErrMsg = ErrText(ex);
            }
            return ret;
        }

        // 現掛区分を明細の伝区 (十の位) に合わせる。PI_IsUpd: 変えた行を更新にする
        private void SetDenkuGenkake(ref CLS_D31_Sir.gtypSirHd PIO_SirData, bool PI_IsUpd)
        {
            for (int i = 0; i < PIO_SirData.Bd.Count; i++)
            {
                var b = PIO_SirData.Bd[i];
                string cd = (b.DENKU_CD ?? "").Trim();
                // Only codes whose middle digit is 1, 2 or 3 are rewritten. Memo codes and codes
                // of other lengths stay as they are.
                if (cd.Length != 3 || IsKiji(cd) || "123".IndexOf(cd[1]) < 0) continue;
                string newCd = ToSirDenku(cd);
                // A code that is unchanged, or whose new value is absent from the master, is left
                // as it was.
                if (newCd == cd || FK07.FK07_GetDenkuIdx(ref m_DenkuSir, newCd) < 0) continue;
                b.DENKU_CD = newCd;
                b.DENKU_RM = m_DenkuSir[FK07.FK07_GetDenkuIdx(ref m_DenkuSir, newCd)].DENKU_RM;
                // Only lines marked Skip become Upd; Add lines stay Add.
                if (PI_IsUpd && b.KousinSiji == CLS_D31_Sir.enmKouSiji.Skip) b.KousinSiji = CLS_D31_Sir.enmKouSiji.Upd;
                // Writing b back stores the change in the list. If the element is a struct, edits
                // to b alone would not reach the list.
                PIO_SirData.Bd[i] = b;
            }
        }

        #endregion

        #region 番号からデータNoを引く

        // 仕入伝票No → データNo (同じ伝票Noが複数あれば最初)
        private int FindDataNo(string PI_DenNo, ref int PO_DataNo, ref string PO_ErrMsg)
        {
            var lst = new List<CLS_D31_Sir.gtypSirHd>();
            m_clsSir.m_Joken.Initialize();
            // Setting both ends of the range to the trimmed number searches for that number alone.
            m_clsSir.m_Joken.DenNo_Fr = PI_DenNo.Trim();
            m_clsSir.m_Joken.DenNo_To = PI_DenNo.Trim();
            int r = m_clsSir.GetDenpyoLst(ref lst, ref PO_ErrMsg, true);
            // The data number is read only on 0; any other result is passed back unchanged.
            if (r == 0) PO_DataNo = lst[0].DATA_NO;
            return r;
        }

        // 発注No → 発注データNo
        private int FindHDataNo(string PI_HtuNo, ref int PO_HDataNo, ref string PO_ErrMsg)
        {
            var lst = new List<CLS_D21_Htu.gtypHtuHd>();
            m_clsHtu.m_Joken.Initialize();
            m_clsHtu.m_Joken.HtuNo_Fr = PI_HtuNo.Trim();
            m_clsHtu.m_Joken.HtuNo_To = PI_HtuNo.Trim();
            int r = m_clsHtu.GetDenpyoLst(ref lst, ref PO_ErrMsg, true);
            if (r == 0) PO_HDataNo = lst[0].HDATA_NO;
            return r;
        }

        // 受注No → 受注データNo
        private int FindJDataNo(string PI_JyuNo, ref int PO_JDataNo, ref string PO_ErrMsg)
        {
            var ds = new DataSet();
            // The number is padded on the left to 9 characters, so 123 is searched as six spaces
            // followed by 123. ORDER BY makes the first row the smallest JDATA_NO.
            switch (FK01.gcnnMain.ExecuteAdapter("SELECT JDATA_NO FROM D06_JYU_HD WHERE KAISYA_CD = @P1 AND JYU_NO = @P2 ORDER BY JDATA_NO",
                                                ref ds, "", FK01.gstrKaiCd, PI_JyuNo.Trim().PadLeft(9)))
            {
                case Com01Def.Com01Err.Ok:
                    PO_JDataNo = Convert.ToInt32(ds.Tables[0].Rows[0]["JDATA_NO"]);
                    return 0;
                // Inv becomes 15, and any other result becomes -255 with a message.
                case Com01Def.Com01Err.Inv:
                    return 15;
                default:
                    PO_ErrMsg = "受注データの読み込みに失敗しました。";
                    return -255;
            }
        }

        #endregion
    }
}
