/*
 * Builds the supplier ledger on spdMain from the search conditions. The button handler checks the
 * inputs, copies them into the shared MDL_LS31_Main.m_Joken and calls MakeMotocho. MakeMotocho
 * loads purchase and payment slips through ReadDenpyo and groups them by code. For each group it
 * works out the opening balances from ReadZan plus earlier slips, then appends a carry-forward
 * entry, one entry per slip in the period and a total entry. The fields m_denKei and m_sirKei hold
 * the amounts of the entry being written and are set before AddRowKei or AddRowKurikosi is called.
 * Failures come back as -255 with a message.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Linq;
using System.Windows.Forms;

namespace MiteRio
{
    // 仕入先元帳: 条件、伝票の読込と元帳の組立 (繰越・伝票ごとの計・仕入先の計の二行ずつ、罫線)
    public partial class FRM_LS31_001
    {
        private const string C_GAMEN_NAME = "仕入先元帳";
        private const int C_IKKATUZEI_DEN_NO = 999999999;     // 一括税伝票の伝票番号

        /// <summary>計の行の金額 (伝票の計 m_denKei、仕入先の計 m_sirKei)</summary>
        private struct KeiStruct
        {
            public string DataType;                 // "1" 仕入、"3" 支払
            public FKDef.genmTaxProcFl TaxProcFl;   // 税処理区分
            public decimal SirZei;                  // 掛仕入の消費税
            public decimal MaeZei;                  // 前払仕入の消費税 (前払残を減らす向き: 負)
            public decimal GenZei;                  // 現金仕入の消費税
            public decimal SirZeikomi;              // 税込
            public decimal MaeZeikomi;
            public decimal GenZeikomi;
            public decimal SirZeiOff;               // 税抜
            public decimal MaeZeiOff;
            public decimal GenZeiOff;
            public decimal MiKesiKin;               // 未消込額
            public decimal KaiShaKin;               // 買掛の支払 (買掛残を減らす向き: 負)
            public decimal MaeShaKin;               // 前払の支払 (前払残を増やす向き: 正)
            public decimal MaeFuriShaKin;           // 前払振替の支払
            public decimal KaiStartZan;             // 買掛の開始残
            public decimal MaeStartZan;             // 前払の開始残
            public int Genkake_Fl;                  // 1 掛、2 現金、3 前払 (仕入先の計は 0)
            public int Shaden_Syu_Fl;               // 支払伝票の種類 (0 通常、2 前払振替)
            public bool ExistOtherKesiYmd;          // 消込日がほかにもある
            public string KesiYmd;                  // 消込日
            public string KeiNm;                    // 計の名前
            public int DenNo;
            public int DataNo;
        }

        // 伝票の計、仕入先の計
        private KeiStruct m_denKei;
        /// <summary>
        /// Reset at the start of each code group. ReadZan then writes the opening balances into it,
        /// so the reset must come first, and Add accumulates each slip's amounts into it.
        /// </summary>
        private KeiStruct m_sirKei;

        /// <summary>読んだ伝票一枚 (仕入は DataType "1"、支払は "3")</summary>
        private class Denpyo
        {
            public string Cd;
            public string DenYmd;
            public string DataType;
            public int DenNo;
            public int DataNo;
            public int GenkakeFl;
            public int TaxProcFl;
            public decimal ZeiOff;
            public decimal Zei;
            public decimal ShaKin;      // 買掛の支払額
            public decimal MaeShaKin;   // 前払の支払額
        }

        public FRM_LS31_001()
        {
            InitializeComponent();
        }

        private void btnSearch_Click(object sender, EventArgs e)
        {
            SubSearchData();
        }

        /// <summary>条件を m_Joken に取り、元帳を組み立てる。</summary>
        private void SubSearchData()
        {
            string msg = "";
            try
            {
                // Each failed check sets msg and returns. The finally block then shows msg, and
                // focus has already moved to the field to correct.
                if (txtKikanFr.Value == null || txtKikanTo.Value == null)
                {
                    msg = "期間を入力してください。";
                    ActiveControl = txtKikanFr.Value == null ? txtKikanFr : txtKikanTo;
                    return;
                }
                // Value.Value is the entered date, and an equal start and end are allowed.
                if (txtKikanFr.Value.Value > txtKikanTo.Value.Value)
                {
                    msg = "期間の開始が終了より後です。";
                    ActiveControl = txtKikanFr;
                    return;
                }
                // At least one kind must be on, because ReadDenpyo builds a GENKAKE_FL IN (...)
                // list from these flags and an empty list would leave it blank.
                if (!chkGenkinSir.Checked && !chkKaikakeSir.Checked && !chkMaeHaraiSir.Checked)
                {
                    msg = "出力する仕入を選んでください。";
                    ActiveControl = chkKaikakeSir;
                    return;
                }

                // A ref local writes straight into the static struct field. With a plain var the
                // assignments would go to a copy, and MakeMotocho would read the old values.
                ref var jk = ref MDL_LS31_Main.m_Joken;
                // Stored as yyyy/MM/dd strings because later code compares them with
                // string.CompareOrdinal against DEN_YMD. That ordering holds only while both share
                // this shape.
                jk.KikanFr = txtKikanFr.Value.Value.ToString("yyyy/MM/dd");
                jk.KikanTo = txtKikanTo.Value.Value.ToString("yyyy/MM/dd");
                // Trimmed so a blank code box gives an empty string, which CdRange treats as no
                // bound.
                jk.SirskCdFr = txtSirskCd_Fr.Text.Trim();
                jk.SirskCdTo = txtSirskCd_To.Text.Trim();
                jk.GenkinSir = chkGenkinSir.Checked;
                jk.KaikakeSir = chkKaikakeSir.Checked;
                jk.MaeHaraiSir = chkMaeHaraiSir.Checked;
                jk.chkSirsk_Out = chkSirsk_Out.Checked;
                // Kai wins if it is checked, then Zensya; otherwise All.
                jk.Taisyo = radTaisyo_Kai.Checked ? MDL_LS31_001.Taisyo.Kai
                          : radTaisyo_Zensya.Checked ? MDL_LS31_001.Taisyo.Zensya : MDL_LS31_001.Taisyo.All;
                FK01.FK01_WriteOpeLog("検索", "期間: " + jk.KikanFr + "～" + jk.KikanTo);

                // Clear the sheet first, because MakeMotocho appends at sh.RowCount and old rows
                // would otherwise stay above the new ledger.
                spdMain.ActiveSheet.RowCount = 0;
                // On failure msg already holds the reason, and the finally block shows it.
                if (MakeMotocho(ref msg) < 0) return;
                if (spdMain.ActiveSheet.RowCount == 0)
                {
                    MessageBox.Show("該当するデータがありません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
            }
            catch (Exception ex)
            {
                // Frame 0 of a new stack trace is this method itself, so the message names
                // SubSearchData rather than the method that threw.
                var sf = new StackTrace().GetFrame(0);
                msg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                if (msg != "")
                {
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        /// 元帳を組み立てる: 支払先 (仕入先別なら仕入先) ごとに、繰越、期間の伝票ごとの計、仕入先の計。
        /// 繰越の残高は支払先残高と、その日の後で期間の前の伝票から。0: 正常、-255: エラー (PO_ErrMsg)。
        /// </summary>
        private int MakeMotocho(ref string PO_ErrMsg)
        {
            // A copy is enough here because the conditions are only read.
            var jk = MDL_LS31_Main.m_Joken;
            var dens = new List<Denpyo>();
            // dens arrives sorted by date, kind and slip number, and GroupBy keeps that order
            // within each group.
            if (ReadDenpyo(dens, ref PO_ErrMsg) < 0) return -255;

            var sh = spdMain.ActiveSheet;
            // Groups are keyed by payee code, or by supplier code when chkSirsk_Out is on, and are
            // written in ordinal code order.
            foreach (var grp in dens.GroupBy(d => d.Cd).OrderBy(g => g.Key, StringComparer.Ordinal))
            {
                // Slips on or after KikanFr form the ledger body, since ReadDenpyo already cut off
                // after KikanTo. A code with no slip in the period is skipped entirely, opening
                // balance included.
                var inKikan = grp.Where(d => string.CompareOrdinal(d.DenYmd, jk.KikanFr) >= 0).ToList();
                if (inKikan.Count == 0) continue;

                // 仕入先の計: 開始残は支払先残高 (支払先別のとき) に、その日の後で期間の前の伝票を足したもの
                m_sirKei = new KeiStruct { DataType = "", KesiYmd = "" };
                string kaiYmd = "", maeYmd = "";
                // Opening balances from M64_SIHSK_ZAN are read only for payee-wise output. For
                // supplier-wise output kaiYmd and maeYmd stay empty and the balances start at
                // zero.
                if (!jk.chkSirsk_Out && ReadZan(grp.Key, ref kaiYmd, ref maeYmd, ref PO_ErrMsg) < 0) return -255;
                // Slips before the period roll into the opening balances, each only if dated after
                // that side's balance date. An empty date compares lower than any slip date, so
                // every earlier slip counts when there is no balance row. Example: KaiStartZan
                // 10000, plus a later credit purchase of 1000 with 100 tax and a payment of 500,
                // gives 10000 + 1100 - 500 = 10600.
                foreach (var d in grp.Where(d => string.CompareOrdinal(d.DenYmd, jk.KikanFr) < 0))
                {
                    var k = ToKei(d);
                    if (string.CompareOrdinal(d.DenYmd, kaiYmd) > 0) m_sirKei.KaiStartZan += k.SirZeikomi + k.KaiShaKin + k.MaeFuriShaKin;
                    // On the prepayment side a prepaid purchase is negative and a prepayment
                    // positive. Example: start 3000, a prepaid purchase of 1100 and a prepayment
                    // of 2000 give 3000 - 1100 + 2000 = 3900.
                    if (string.CompareOrdinal(d.DenYmd, maeYmd) > 0) m_sirKei.MaeStartZan += k.MaeZeikomi + k.MaeShaKin + k.MaeFuriShaKin;
                }
                string nm = "", rm = "";
                int taxProc = 0;
                // If the master has no row, the name stays empty and tax processing is SeiqSoto.
                if (ReadSirsk(grp.Key, ref nm, ref rm, ref taxProc, ref PO_ErrMsg) < 0) return -255;
                m_sirKei.TaxProcFl = (FKDef.genmTaxProcFl)taxProc;
                // The total entry is named with the master's short name.
                m_sirKei.KeiNm = rm;

                // firstRow marks where this group starts, for the cell writes below and for the
                // ruling at the end.
                int firstRow = sh.RowCount;
                if (AddRowKurikosi(ref PO_ErrMsg) < 0) return -255;
                // The first row of the carry-forward entry gets the code in column 0 and the full
                // name in column 2.
                sh.Cells[firstRow, 0].Value = grp.Key;
                sh.Cells[firstRow, 2].Value = nm;

                // kai and mae are running balances. Each slip entry is given the balance before
                // that slip, and the slip's amounts are then added with the same formula as the
                // carry-forward step.
                decimal kai = m_sirKei.KaiStartZan, mae = m_sirKei.MaeStartZan;
                foreach (var d in inKikan)
                {
                    // m_denKei is filled before AddRowKei(false) is called, so the entry is
                    // written from this slip.
                    m_denKei = ToKei(d);
                    m_denKei.KaiStartZan = kai;
                    m_denKei.MaeStartZan = mae;
                    int row = sh.RowCount;
                    if (AddRowKei(false, ref PO_ErrMsg) < 0) return -255;
                    sh.Cells[row, 0].Value = d.DenYmd;
                    sh.Cells[row, 1].Value = d.DenNo;
                    kai += m_denKei.SirZeikomi + m_denKei.KaiShaKin + m_denKei.MaeFuriShaKin;
                    mae += m_denKei.MaeZeikomi + m_denKei.MaeShaKin + m_denKei.MaeFuriShaKin;
                    // Only the amount fields are summed into m_sirKei. Its opening balances, tax
                    // flag and name stay as set above.
                    Add(ref m_sirKei, m_denKei);
                }

                // keiRow is where the total entry starts; the block above it runs from firstRow.
                int keiRow = sh.RowCount;
                if (AddRowKei(true, ref PO_ErrMsg) < 0) return -255;
                // Rules the carry-forward and slip entries as one block. If each entry takes two
                // rows, one carry-forward and three slips give a height of 8.
                if (SpdWriteKeisen(false, firstRow, 0, keiRow - firstRow, sh.ColumnCount, true, true, true, false) < 0) return -255;
                // Rules the two-row total entry on its own.
                if (SpdWriteKeisen(true, keiRow, 0, 2, sh.ColumnCount, true, true, true, true) < 0) return -255;
            }
            return 0;
        }

        /// <summary>伝票一枚の計: 仕入は現掛区分で掛・前払・現金に、支払は買掛と前払に分ける。</summary>
        private static KeiStruct ToKei(Denpyo d)
        {
            // KesiYmd starts as an empty string rather than null; every amount starts at zero.
            var k = new KeiStruct { DataType = d.DataType, TaxProcFl = (FKDef.genmTaxProcFl)d.TaxProcFl, DenNo = d.DenNo, DataNo = d.DataNo, KesiYmd = "" };
            if (d.DataType == "1")
            {
                k.KeiNm = "仕入";
                k.Genkake_Fl = d.GenkakeFl;
                // Credit purchases add to the payable. Prepaid purchases are negated because they
                // use up the prepayment. Cash and any other value go to the cash fields.
                switch ((FKDef.genmGenKakeFl)d.GenkakeFl)
                {
                    case FKDef.genmGenKakeFl.Kake:
                        k.SirZeiOff = d.ZeiOff; k.SirZei = d.Zei; k.SirZeikomi = d.ZeiOff + d.Zei;
                        break;
                    case FKDef.genmGenKakeFl.Mae:
                        k.MaeZeiOff = -d.ZeiOff; k.MaeZei = -d.Zei; k.MaeZeikomi = -(d.ZeiOff + d.Zei);
                        break;
                    default:
                        k.GenZeiOff = d.ZeiOff; k.GenZei = d.Zei; k.GenZeikomi = d.ZeiOff + d.Zei;
                        break;
                }
            }
            else
            {
                k.KeiNm = "支払";
                // A payment is marked as a prepayment entry only when it has a prepaid amount and
                // no payable amount. Mixed or payable-only payments are marked as credit.
                k.Genkake_Fl = d.ShaKin == 0 && d.MaeShaKin != 0 ? (int)FKDef.genmGenKakeFl.Mae : (int)FKDef.genmGenKakeFl.Kake;
                // Payable payments are negated, so adding them to the payable balance lowers it.
                k.KaiShaKin = -d.ShaKin;
                k.MaeShaKin = d.MaeShaKin;
            }
            return k;
        }

        /// <summary>
        /// Adds each amount field of PI_Kei into PO_Kei. Opening balances, flags, names and numbers
        /// are not touched, so the caller's values for those survive.
        /// </summary>
        private static void Add(ref KeiStruct PO_Kei, KeiStruct PI_Kei)
        {
            PO_Kei.SirZei += PI_Kei.SirZei;
            PO_Kei.MaeZei += PI_Kei.MaeZei;
            PO_Kei.GenZei += PI_Kei.GenZei;
            PO_Kei.SirZeikomi += PI_Kei.SirZeikomi;
            PO_Kei.MaeZeikomi += PI_Kei.MaeZeikomi;
            PO_Kei.GenZeikomi += PI_Kei.GenZeikomi;
            PO_Kei.SirZeiOff += PI_Kei.SirZeiOff;
            PO_Kei.MaeZeiOff += PI_Kei.MaeZeiOff;
            PO_Kei.GenZeiOff += PI_Kei.GenZeiOff;
            PO_Kei.MiKesiKin += PI_Kei.MiKesiKin;
            PO_Kei.KaiShaKin += PI_Kei.KaiShaKin;
            PO_Kei.MaeShaKin += PI_Kei.MaeShaKin;
            PO_Kei.MaeFuriShaKin += PI_Kei.MaeFuriShaKin;
        }

        /// <summary>
        /// 期間の終わりまでの計上済の仕入 (選んだ現掛区分) と支払を、支払先 (仕入先別なら仕入先) の範囲で読む。
        /// 0: 正常、-255: エラー。
        /// </summary>
        private int ReadDenpyo(List<Denpyo> PO_Dens, ref string PO_ErrMsg)
        {
            var jk = MDL_LS31_Main.m_Joken;
            // Picks the code column that groups everything later: supplier for supplier-wise
            // output, payee otherwise.
            string key = jk.chkSirsk_Out ? "SIRSK_CD" : "SIHSK_CD";
            var kbns = new List<int>();
            // These integers are spliced into the SQL IN list; SubSearchData guarantees the list
            // is not empty.
            if (jk.GenkinSir) kbns.Add((int)FKDef.genmGenKakeFl.Cash);
            if (jk.KaikakeSir) kbns.Add((int)FKDef.genmGenKakeFl.Kake);
            if (jk.MaeHaraiSir) kbns.Add((int)FKDef.genmGenKakeFl.Mae);

            // 仕入
            var prms = new List<object> { FK01.gstrKaiCd, (int)FKDef.genmKeijoFl.Keijo, jk.KikanTo, C_IKKATUZEI_DEN_NO };
            // Parameters are positional. The four above are @P1 to @P4, and CdRange appends the
            // code bounds as @P5 and @P6, numbering each by the list count after adding it. Line
            // amounts are summed per slip header. Only booked slips up to KikanTo are read, with
            // no lower date bound, so earlier slips reach MakeMotocho for the opening balances.
            string sql =
                "SELECT H." + key + " AS CD, H.DEN_YMD, H.DEN_NO, H.DATA_NO, H.GENKAKE_FL, H.TAX_PROC_FL, " +
                "ISNULL(SUM(B.ZEIOFF), 0) AS ZEIOFF, ISNULL(SUM(CASE WHEN H.DEN_NO = @P4 THEN B.IKKATUZEI ELSE B.ZEI END), 0) AS ZEI " +
                "FROM D31_SIR_HD AS H INNER JOIN D32_SIR_BD AS B ON B.KAISYA_CD = H.KAISYA_CD AND B.DATA_NO = H.DATA_NO " +
                "WHERE H.KAISYA_CD = @P1 AND H.KEIJO_FL = @P2 AND H.DEN_YMD <= @P3 AND H.GENKAKE_FL IN (" +
                string.Join(", ", kbns) + ")" + CdRange("H." + key, jk, prms) +
                " GROUP BY H." + key + ", H.DEN_YMD, H.DEN_NO, H.DATA_NO, H.GENKAKE_FL, H.TAX_PROC_FL";
            var ds = new DataSet();
            // A negative result is a failure. Ok means rows came back, and any other result adds
            // nothing.
            var err = FK01.gcnnMain.ExecuteAdapter(sql, ref ds, "Sir", prms.ToArray());
            if (err < 0)
            {
                PO_ErrMsg = "仕入データの読み込みに失敗しました。";
                return -255;
            }
            if (err == Com01Def.Com01Err.Ok)
            {
                foreach (DataRow dr in ds.Tables[0].Rows)
                {
                    PO_Dens.Add(new Denpyo
                    {
                        Cd = Convert.ToString(dr["CD"]), DenYmd = Convert.ToString(dr["DEN_YMD"]), DataType = "1",
                        DenNo = Convert.ToInt32(dr["DEN_NO"]), DataNo = Convert.ToInt32(dr["DATA_NO"]),
                        GenkakeFl = Convert.ToInt32(dr["GENKAKE_FL"]), TaxProcFl = Convert.ToInt32(dr["TAX_PROC_FL"]),
                        ZeiOff = Convert.ToDecimal(dr["ZEIOFF"]), Zei = Convert.ToDecimal(dr["ZEI"])
                    });
                }
            }

            // 支払 (掛仕入を出すなら買掛の支払、前払仕入を出すなら前払の支払)
            if (jk.KaikakeSir || jk.MaeHaraiSir)
            {
                // Only three fixed parameters here, so the code bounds become @P4 and @P5.
                prms = new List<object> { FK01.gstrKaiCd, jk.KikanTo, (int)FKDef.genmGenKakeFl.Mae };
                // Each payment line is signed by its slip type's KNG_FUGO and routed by that
                // type's GENKAKE_FL: prepayment types go to MAE_KIN, all others to SHA_KIN.
                sql =
                    "SELECT H." + key + " AS CD, H.DEN_YMD, H.DEN_NO, H.DATA_NO, " +
                    "ISNULL(SUM(CASE WHEN DK.GENKAKE_FL = @P3 THEN 0 ELSE B.KIN * DK.KNG_FUGO END), 0) AS SHA_KIN, " +
                    "ISNULL(SUM(CASE WHEN DK.GENKAKE_FL = @P3 THEN B.KIN * DK.KNG_FUGO ELSE 0 END), 0) AS MAE_KIN " +
                    "FROM D81_SHA_HD AS H INNER JOIN D82_SHA_BD AS B ON B.KAISYA_CD = H.KAISYA_CD AND B.DATA_NO = H.DATA_NO " +
                    "INNER JOIN C06_DENKU AS DK ON DK.KAISYA_CD = B.KAISYA_CD AND DK.DENKU_CD = B.DENKU_CD " +
                    "WHERE H.KAISYA_CD = @P1 AND H.DEN_YMD <= @P2" + CdRange("H." + key, jk, prms) +
                    " GROUP BY H." + key + ", H.DEN_YMD, H.DEN_NO, H.DATA_NO";
                ds = new DataSet();
                err = FK01.gcnnMain.ExecuteAdapter(sql, ref ds, "Sha", prms.ToArray());
                if (err < 0)
                {
                    PO_ErrMsg = "支払データの読み込みに失敗しました。";
                    return -255;
                }
                if (err == Com01Def.Com01Err.Ok)
                {
                    foreach (DataRow dr in ds.Tables[0].Rows)
                    {
                        // The side whose purchase kind is not selected is zeroed, and a slip left
                        // with no amount is dropped. Payments carry tax processing Nasi.
                        var d = new Denpyo
                        {
                            Cd = Convert.ToString(dr["CD"]), DenYmd = Convert.ToString(dr["DEN_YMD"]), DataType = "3",
                            DenNo = Convert.ToInt32(dr["DEN_NO"]), DataNo = Convert.ToInt32(dr["DATA_NO"]), TaxProcFl = (int)FKDef.genmTaxProcFl.Nasi,
                            ShaKin = jk.KaikakeSir ? Convert.ToDecimal(dr["SHA_KIN"]) : 0,
                            MaeShaKin = jk.MaeHaraiSir ? Convert.ToDecimal(dr["MAE_KIN"]) : 0
                        };
                        if (d.ShaKin != 0 || d.MaeShaKin != 0) PO_Dens.Add(d);
                    }
                }
            }

            // 日付、仕入の後に支払、伝票No の順
            PO_Dens.Sort((a, b) =>
            {
                // Orders by date (ordinal), then DataType "1" before "3" so purchases precede
                // payments on the same day, then by slip number.
                int c = string.CompareOrdinal(a.DenYmd, b.DenYmd);
                if (c == 0) c = string.CompareOrdinal(a.DataType, b.DataType);
                return c != 0 ? c : a.DenNo.CompareTo(b.DenNo);
            });
            return 0;
        }

        // コードの範囲の条件 (値は PO_Prms に足す)
        private static string CdRange(string PI_Col, MDL_LS31_001.Joken PI_Joken, List<object> PO_Prms)
        {
            // An empty bound adds no condition. Example: From 100 and To 200, with four parameters
            // already present, give " AND H.SIHSK_CD >= @P5 AND H.SIHSK_CD <= @P6".
            string s = "";
            if (PI_Joken.SirskCdFr != "")
            {
                PO_Prms.Add(PI_Joken.SirskCdFr);
                s += " AND " + PI_Col + " >= @P" + PO_Prms.Count;
            }
            if (PI_Joken.SirskCdTo != "")
            {
                PO_Prms.Add(PI_Joken.SirskCdTo);
                s += " AND " + PI_Col + " <= @P" + PO_Prms.Count;
            }
            return s;
        }

        /// <summary>
        /// 支払先残高 (M64_SIHSK_ZAN): 買掛の開始残 (支払締の開始残高) と前払の開始残を m_sirKei に、その日付 (yyyy/MM/dd) を返す。
        /// 行がなければ残高 0 で日付は空。0: 正常、-255: エラー。
        /// </summary>
        private int ReadZan(string PI_Cd, ref string PO_KaiYmd, ref string PO_MaeYmd, ref string PO_ErrMsg)
        {
            var ds = new DataSet();
            var err = FK01.gcnnMain.ExecuteAdapter("SELECT ST_SHZN_YMD, ST_SHZN_KIN, ST_KAZN_YMD, ST_MAZN_KIN FROM M64_SIHSK_ZAN WHERE KAISYA_CD = @P1 AND SIHSK_CD = @P2",
                                                   ref ds, "Zan", FK01.gstrKaiCd, PI_Cd);
            if (err < 0)
            {
                PO_ErrMsg = "支払先残高の読み込みに失敗しました。";
                return -255;
            }
            // Dates are cleared before the read, so a missing row leaves them empty. The balances
            // then keep the zero they got when MakeMotocho reset m_sirKei.
            PO_KaiYmd = PO_MaeYmd = "";
            if (err == Com01Def.Com01Err.Ok)
            {
                // Only the first row is used.
                DataRow dr = ds.Tables[0].Rows[0];
                PO_KaiYmd = Com06.Com06_DayFmt(dr["ST_SHZN_YMD"]);
                PO_MaeYmd = Com06.Com06_DayFmt(dr["ST_KAZN_YMD"]);
                m_sirKei.KaiStartZan = Convert.ToDecimal(dr["ST_SHZN_KIN"]);
                m_sirKei.MaeStartZan = Convert.ToDecimal(dr["ST_MAZN_KIN"]);
            }
            return 0;
        }

        /// <summary>仕入先マスタの名称・略称・税処理区分。無ければ空。0: 正常、-255: エラー。</summary>
        private int ReadSirsk(string PI_Cd, ref string PO_Nm, ref string PO_Rm, ref int PO_TaxProcFl, ref string PO_ErrMsg)
        {
            var ds = new DataSet();
            var err = FK01.gcnnMain.ExecuteAdapter("SELECT SIRSK_NM1, SIRSK_RM, TAX_PROC_FL FROM M42_SIRSK WHERE KAISYA_CD = @P1 AND SIRSK_CD = @P2",
                                                   ref ds, "Sirsk", FK01.gstrKaiCd, PI_Cd);
            if (err < 0)
            {
                PO_ErrMsg = "仕入先マスタの読み込みに失敗しました。";
                return -255;
            }
            // Defaults are set after the error check, so they apply when the master has no row for
            // the code.
            PO_Nm = PO_Rm = "";
            PO_TaxProcFl = (int)FKDef.genmTaxProcFl.SeiqSoto;
            if (err == Com01Def.Com01Err.Ok)
            {
                DataRow dr = ds.Tables[0].Rows[0];
                PO_Nm = Convert.ToString(dr["SIRSK_NM1"]);
                PO_Rm = Convert.ToString(dr["SIRSK_RM"]);
                PO_TaxProcFl = Convert.ToInt32(dr["TAX_PROC_FL"]);
            }
            return 0;
        }

        /// <summary>元帳の最後に二行足す。0: 正常、-255: エラー (PO_ErrMsg)。</summary>
        private int AddSpdRow(ref string PO_ErrMsg)
        {
            // Cleared on entry, so a caller sees an empty message on success.
            PO_ErrMsg = "";
            try
            {
                var sh = spdMain.ActiveSheet;
                // Rows are appended at the end, two at a time.
                sh.AddRows(sh.RowCount, 2);
                return 0;
            }
            catch (Exception ex)
            {
                var sf = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
                return -255;
            }
        }
    }
}
