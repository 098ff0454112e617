/*
 * Runs the detail grid of the purchase-order entry form. It defines one grid column per TBL_IDX
 * member, writes order detail records into rows with each record kept in the row's Tag, and reads
 * the rows back into m_HtuNew.Bd with add, update, delete or skip instructions. A cell's text is
 * saved when the cursor enters it (m_curCellText) and compared when the cursor leaves. On a
 * change, SpdInput passes it to a per-field handler that looks up masters, fills dependent cells
 * and recomputes amounts. RefreshTotal rebuilds m_TotalByZeirit from all live rows and shows the
 * slip totals. SetSpdInfo and SpdInitialize must run before any row is added.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;

namespace MiteRio
{
    // 発注入力: 明細スプレッド (項目、行の追加・移動・削除、セル入力時の計算、合計、明細⇔発注データ)
    public partial class FRM_D21_001
    {
        /// <summary>明細の項目 (m_SpdInfo.Fld の添字。明細は 1 段、項目ごとに 1 列。DENKU_RM から後ろは非表示)</summary>
        private enum TBL_IDX
        {
            /// <summary>
            /// Member order is the column order. SetSpdInfo maps each member's ordinal to its
            /// column and takes its field name from Enum.GetNames. The caption and width arrays in
            /// SpdInitialize follow the same order up to KAZEI_CD.
            /// </summary>
            DEL_FL,             // 行削除
            JYU_LINE,           // 受注No-受注行No
            LINE_NO,            // 行No
            DENKU_CD,           // 伝区
            NYUUKA_FL,          // 入荷区分
            HIN_CD,             // 商品コード
            HIN_NM1,            // 品名
            KIKAKU,             // 型番・規格
            SOUKO_CD,           // 倉庫
            SOUKO_RM,           // 倉庫略称
            NOUKI_YMD,          // 明細納期
            IRI_SUR,            // 入数
            CASE_SUR,           // ケース数
            SUR,                // 発注数量
            HIN_SYU_CD,         // 商品種別
            TANI_NM,            // 単位
            TANKA,              // 発注単価
            KIN,                // 発注金額
            GAI_TANKA,          // 外貨単価
            GAI_KIN,            // 外貨金額
            BIKOU,              // 備考
            CHECK_MK,           // チェックマーク
            KAZEI_CD,           // 課税区分
            /// <summary>
            /// First hidden field. Its ordinal (23) becomes C_FLD_DSP, so every member from here on
            /// is a value-only column that the user never sees or edits.
            /// </summary>
            DENKU_RM,
            HIN_SYU_RM,
            HIN_SYU_BNR,
            KAZEI_RM,
            ZEI_RITU,
            ZEI,
            GAI_ZEI,
            CASE,               // 重量
            KOS_CALC_FLG,       // 構成品の計算中
            Hin_TUKA_CD,
            Hin_JIGYOU_CD,
            Hin_IN_HYO_CD,
            Hin_TANI_JUR,
            Hin_HIRI_SUR,
            Hin_ZAIKO_YOUHI,
            Sou_JIGYOU_CD
        }

        /// <summary>
        /// Number of visible fields, 23, taken from the position of DENKU_RM. Moving a member
        /// across that boundary changes which columns are shown, captioned and editable.
        /// </summary>
        private const int C_FLD_DSP = (int)TBL_IDX.DENKU_RM;
        /// <summary>
        /// Number of all fields (39 members). It is the grid's column count and the size of
        /// m_SpdInfo.Fld.
        /// </summary>
        private static readonly int C_FLD_ALL = Enum.GetValues(typeof(TBL_IDX)).Length;

        /// <summary>消費税率・課税区分ごとの合計</summary>
        private struct typTotalByZeirit
        {
            /// <summary>
            /// Entries are keyed by the pair of ZEIRIT and KAZEI_CD in AddToTotalByZeirit. KAZEI_RM
            /// is the name taken from the first row added for that pair.
            /// </summary>
            public string KAZEI_CD;
            public string KAZEI_RM;
            public decimal ZEIRIT;
            /// <summary>
            /// Sum of the KIN cells of all live rows with this rate and tax code.
            /// </summary>
            public decimal KIN;
            public decimal ZEIOFF;
            /// <summary>
            /// Sum of the per-line taxes that AutoCalc_LineZei computed for those rows.
            /// </summary>
            public decimal ZEI;
            /// <summary>
            /// Slip-level tax for the pair, rounded to whole units by CalcDenpyoZei with the
            /// supplier's tax rounding flag.
            /// </summary>
            public decimal IKKATUZEI;
            /// <summary>
            /// IKKATUZEI minus ZEI: the rounding difference between the slip tax and the sum of the
            /// line taxes.
            /// </summary>
            public decimal HasuuZei;
        }

        /// <summary>
        /// Field layout handed to SpdComm2.AddNewRow and used by every cell helper to find a
        /// field's row offset and column. It is filled once by SetSpdInfo.
        /// </summary>
        private SpdComm2.gtypSpdInfo m_SpdInfo;
        /// <summary>
        /// Row and column being edited. spd1_EnterCell and ShowEditor set them, and the row menus,
        /// F4 and CellUpdateFromEditor act on them.
        /// </summary>
        private int m_curRow = 0;
        private int m_curCol = 0;
        /// <summary>
        /// Row under the last right-click, or -1 when there is none. cmsSpd_Opening uses it once
        /// and resets it.
        /// </summary>
        private int m_MenuRow = -1;
        // 入力位置のセルに入ったときの値 (離れるときに変わったかを見る)
        private string m_curCellText = null;
        /// <summary>
        /// Rebuilt from scratch on every RefreshTotal. GetSlipTotal reads it as the last refresh
        /// left it.
        /// </summary>
        private List<typTotalByZeirit> m_TotalByZeirit = new List<typTotalByZeirit>();

        #region 項目とスプレッドの準備

        private void SetSpdInfo()
        {
            // One tier per grid row. Each field's column (Retu) is set to its ordinal in the loop
            // below.
            m_SpdInfo.DanSuu = 1;
            m_SpdInfo.FldCnt_Dsp = C_FLD_DSP;
            m_SpdInfo.FldCnt_All = C_FLD_ALL;
            m_SpdInfo.ColCnt_Dsp = C_FLD_DSP;
            m_SpdInfo.ColCnt_All = C_FLD_ALL;
            m_SpdInfo.BlankCellValue = null;
            m_SpdInfo.Fld = new SpdComm2.gtypSpdFldInfo[C_FLD_ALL];
            string[] names = Enum.GetNames(typeof(TBL_IDX));
            for (int i = 0; i < C_FLD_ALL; i++)
            {
                m_SpdInfo.Fld[i].Initialize();
                m_SpdInfo.Fld[i].Nm = names[i];
                m_SpdInfo.Fld[i].Retu = i;
                // Only the first C_FLD_DSP fields are shown and may be typed into on a new row.
                // The rest only carry values for calculation and saving.
                m_SpdInfo.Fld[i].IsDisp = i < C_FLD_DSP;
                m_SpdInfo.Fld[i].CanEditAsNewRow = i < C_FLD_DSP;
                m_SpdInfo.Fld[i].CellStyleNm = "D21_Text";
            }
            // Row number, arrival status and warehouse name are display-only, so cursor movement
            // skips them and a new row cannot edit them.
            foreach (var f in new[] { TBL_IDX.LINE_NO, TBL_IDX.NYUUKA_FL, TBL_IDX.SOUKO_RM })
            {
                m_SpdInfo.Fld[(int)f].IsSkip = true;
                m_SpdInfo.Fld[(int)f].CanEditAsNewRow = false;
            }
            // The style names set below refer to the named styles that SpdInitialize registers;
            // every other field keeps D21_Text.
            foreach (var f in new[] { TBL_IDX.DEL_FL, TBL_IDX.CHECK_MK })
            {
                m_SpdInfo.Fld[(int)f].CellStyleNm = "D21_Check";
            }
            m_SpdInfo.Fld[(int)TBL_IDX.NOUKI_YMD].CellStyleNm = "D21_Date";
            foreach (var f in new[] { TBL_IDX.IRI_SUR, TBL_IDX.CASE_SUR, TBL_IDX.SUR })
            {
                m_SpdInfo.Fld[(int)f].CellStyleNm = "D21_Sur";
            }
            foreach (var f in new[] { TBL_IDX.TANKA, TBL_IDX.GAI_TANKA })
            {
                m_SpdInfo.Fld[(int)f].CellStyleNm = "D21_Tanka";
            }
            foreach (var f in new[] { TBL_IDX.KIN, TBL_IDX.GAI_KIN, TBL_IDX.ZEI, TBL_IDX.GAI_ZEI })
            {
                m_SpdInfo.Fld[(int)f].CellStyleNm = "D21_Kin";
            }
            // Integer codes, such as the enum values HIN_SYU_BNR and Hin_ZAIKO_YOUHI, are held as
            // numbers with no decimals and cast back to their enums when read.
            foreach (var f in new[] { TBL_IDX.LINE_NO, TBL_IDX.ZEI_RITU, TBL_IDX.HIN_SYU_BNR, TBL_IDX.KOS_CALC_FLG, TBL_IDX.Hin_IN_HYO_CD, TBL_IDX.Hin_ZAIKO_YOUHI })
            {
                m_SpdInfo.Fld[(int)f].CellStyleNm = "D21_Int";
            }
            foreach (var f in new[] { TBL_IDX.CASE, TBL_IDX.Hin_TANI_JUR, TBL_IDX.Hin_HIRI_SUR })
            {
                m_SpdInfo.Fld[(int)f].CellStyleNm = "D21_Jur";
            }
        }

        private int SpdInitialize(ref string PO_ErrMsg)
        {
            var spd = spd1;
            // Registers the named styles that SetSpdInfo refers to. The first failure stops setup
            // with -1, and PO_ErrMsg holds the message from SpdComm.
            if (SpdComm.AddNamedStyle_Text(ref spd, "D21_Text", ref PO_ErrMsg, 60, false) != 0) return -1;
            if (SpdComm.AddNamedStyle_CheckBox(ref spd, "D21_Check", ref PO_ErrMsg) != 0) return -1;
            if (SpdComm.AddNamedStyle_DateTime(ref spd, "D21_Date", ref PO_ErrMsg, DateTimeFormat.ShortDate, false) != 0) return -1;
            // Quantity and price styles use the configured display decimals. Amounts (D21_Kin) are
            // whole numbers within ±99,999,999,999, the same bound that AutoCalc_Kin enforces.
            if (SpdComm.AddNamedStyle_Currency(ref spd, "D21_Sur", FK01.gKetaSUR_SYOSU_DISP, -9999999, 9999999, true, ref PO_ErrMsg, true, false) != 0) return -1;
            if (SpdComm.AddNamedStyle_Currency(ref spd, "D21_Tanka", FK01.gKetaTANKA_SYOSU_DISP, -999999999, 999999999, true, ref PO_ErrMsg, true, false) != 0) return -1;
            if (SpdComm.AddNamedStyle_Currency(ref spd, "D21_Kin", 0, -99999999999, 99999999999, true, ref PO_ErrMsg, true, false) != 0) return -1;
            if (SpdComm.AddNamedStyle_Currency(ref spd, "D21_Int", 0, -999999999, 999999999, false, ref PO_ErrMsg, true, false) != 0) return -1;
            if (SpdComm.AddNamedStyle_Currency(ref spd, "D21_Jur", FK01.gKetaJUR_SYOSU_CALC, -9999999, 9999999, true, ref PO_ErrMsg, true, false) != 0) return -1;

            // Clears all rows. Rows are created only later, by ShowBd and the insert paths.
            spd1_Main.RowCount = 0;
            spd1_Main.ColumnCount = C_FLD_ALL;
            // Captions and widths have one entry per visible field (23) in TBL_IDX order. Adding a
            // visible field without extending both arrays puts the index out of range in the loop
            // below.
            string[] caps = { "削", "受注No-行", "No", "伝区", "入荷", "商品コード", "品名", "型番・規格", "倉庫", "倉庫名", "納期",
                              "入数", "ケース数", "数量", "種別", "単位", "単価", "金額", "外貨単価", "外貨金額", "備考", "ﾁｪｯｸ", "課税" };
            int[] widths = { 28, 80, 32, 40, 40, 80, 180, 120, 50, 70, 80, 50, 56, 70, 50, 40, 80, 90, 80, 90, 110, 36, 40 };
            for (int i = 0; i < C_FLD_ALL; i++)
            {
                if (i < C_FLD_DSP)
                {
                    spd1_Main.ColumnHeader.Cells[0, i].Value = caps[i];
                    spd1_Main.Columns[i].Width = widths[i];
                }
                else
                {
                    spd1_Main.Columns[i].Visible = false;
                }
            }
            // The pack-quantity and case columns, and the two warehouse columns, are hidden unless
            // their feature setting is Ari. The cells still exist and keep their values.
            bool irisu = FK01.gunyUSE_IRISU_CASE == FKDef.genmKyokaKbn.Ari;
            spd1_Main.Columns[(int)TBL_IDX.IRI_SUR].Visible = irisu;
            spd1_Main.Columns[(int)TBL_IDX.CASE_SUR].Visible = irisu;
            bool souko = FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari;
            spd1_Main.Columns[(int)TBL_IDX.SOUKO_CD].Visible = souko;
            spd1_Main.Columns[(int)TBL_IDX.SOUKO_RM].Visible = souko;
            return 0;
        }

        #endregion

        #region 明細の表示と読取り

        // 入力する行 (最後の空の行を除く) の数
        private int DataRowCount()
        {
            // Only the last row is checked. Rows A and B plus a trailing blank row give 3, reduced
            // to 2. A blank row in the middle still counts.
            int n = spd1_Main.RowCount;
            if (n > 0 && IsBlankRow(n - 1)) n--;
            return n;
        }

        private bool IsBlankRow(int PI_Row)
        {
            // A row is blank only if it has no stored record (Tag null), no 伝区, product code or
            // name, and a zero amount. A loaded or copied row is therefore never blank.
            return spd1_Main.Rows[PI_Row].Tag == null && CellStr(PI_Row, TBL_IDX.DENKU_CD) == "" && CellStr(PI_Row, TBL_IDX.HIN_CD) == ""
                && CellStr(PI_Row, TBL_IDX.HIN_NM1) == "" && CellDec(PI_Row, TBL_IDX.KIN) == 0m;
        }

        /// <summary>明細を一覧に出す (行を足せるときは最後に入力用の空の行)</summary>
        private void ShowBd(List<CLS_D21_Htu.gtypHtuBd> PI_Bd)
        {
            // Resets the grid and the saved edit text, so no change is detected against rows that
            // no longer exist.
            spd1_Main.RowCount = 0;
            m_curRow = 0;
            m_curCol = 0;
            m_curCellText = null;
            if (PI_Bd != null)
            {
                int row = 0;
                foreach (var b in PI_Bd)
                {
                    // Records already marked for deletion are not shown, so the grid row index can
                    // lag behind the list index.
                    if (b.KousinSiji == CLS_D21_Htu.enmKouSiji.Del) continue;
                    SpdAddNewRow(row, cboTuka.SelectedIndex);
                    SetSpd_OneLine(row, b);
                    row++;
                }
                // The trailing input row is added only when adding and editing are allowed and the
                // form is in one of the listed modes. Otherwise the grid shows only the loaded
                // lines.
                if (m_GamenKyoka.RowAdd && m_GamenKyoka.EditValue && (m_Mode == MyMode.Add_1 || m_Mode == MyMode.Add_2 || m_Mode == MyMode.Edit_1 || m_Mode == MyMode.Edit_2 || m_Mode == MyMode.Copy_1))
                {
                    SpdAddNewRow(row, cboTuka.SelectedIndex);
                }
                // Numbering and cell locking run after all rows exist, because locking reads each
                // row's 伝区 and stored record.
                SpdReNumber();
                for (int r = 0; r < spd1_Main.RowCount; r++)
                {
                    SpdSetCellState_OneLine(r);
                }
                RefreshTotal(-1);
            }
            // With no detail list the grid stays read-only, even when editing is allowed.
            spd1_Main.OperationMode = m_GamenKyoka.EditValue && PI_Bd != null ? OperationMode.Normal : OperationMode.ReadOnly;
        }

        /// <summary>発注明細 1 行をスプレッドの行に書く (キーなどの値は行の Tag に持つ)</summary>
        private void SetSpd_OneLine(int PI_Row, CLS_D21_Htu.gtypHtuBd PI_Bd)
        {
            // The record is kept in Tag so that keys with no column, such as HMEI_SEQ and the
            // order links, survive until ReadSpdToList.
            spd1_Main.Rows[PI_Row].Tag = PI_Bd;
            SetCellBool(PI_Row, TBL_IDX.DEL_FL, PI_Bd.DelChk);
            // Shows "order number-line" only when the line is linked to an order (JDATA_NO
            // nonzero). For example, JYU_NO " 123" with JLINE_NO 4 gives "123-4".
            SetCellStr(PI_Row, TBL_IDX.JYU_LINE, PI_Bd.JDATA_NO != 0 ? (PI_Bd.JYU_NO ?? "").Trim() + "-" + PI_Bd.JLINE_NO : "");
            SetCellStr(PI_Row, TBL_IDX.DENKU_CD, PI_Bd.DENKU_CD);
            SetCellStr(PI_Row, TBL_IDX.DENKU_RM, PI_Bd.DENKU_RM);
            // Arrival status text is fully received for All and partly received for Itibu.
            // Anything else shows as not received, except on 090/091 rows, which show nothing.
            SetCellStr(PI_Row, TBL_IDX.NYUUKA_FL, PI_Bd.NYUUKA_FL == FKDef.genmNyuukaFl.All ? "完納" : PI_Bd.NYUUKA_FL == FKDef.genmNyuukaFl.Itibu ? "一部" : (PI_Bd.DENKU_CD == "090" || PI_Bd.DENKU_CD == "091" ? "" : "未納"));
            SetCellStr(PI_Row, TBL_IDX.HIN_CD, PI_Bd.HIN_CD);
            SetCellStr(PI_Row, TBL_IDX.HIN_NM1, PI_Bd.HIN_NM1);
            SetCellStr(PI_Row, TBL_IDX.KIKAKU, PI_Bd.KIKAKU);
            SetCellStr(PI_Row, TBL_IDX.SOUKO_CD, PI_Bd.SOUKO_CD);
            SetCellStr(PI_Row, TBL_IDX.SOUKO_RM, PI_Bd.SOUKO_RM);
            SetCellStr(PI_Row, TBL_IDX.Sou_JIGYOU_CD, PI_Bd.Sou_JIGYOU_CD);
            var spd = spd1_Main;
            var fld = m_SpdInfo.Fld[(int)TBL_IDX.NOUKI_YMD];
            bool changed = false;
            // The delivery date goes through the date setter of SpdComm, matching the D21_Date
            // style of that cell, not through SetCellStr.
            SpdComm.SetCellValue_Date(ref spd, PI_Row + fld.Dan, fld.Retu, PI_Bd.NOUKI_YMD, ref changed);
            SetCellStr(PI_Row, TBL_IDX.BIKOU, PI_Bd.BIKOU);
            SetCellBool(PI_Row, TBL_IDX.CHECK_MK, PI_Bd.CHECK_MK != 0);
            // 記事・メモの行は品名・規格・備考とチェックだけ
            if (PI_Bd.DENKU_CD == "090" || PI_Bd.DENKU_CD == "091") return;
            // Reached only for rows other than 090/091. On those rows the quantity, price, amount,
            // tax and product-detail cells keep what the inserted row held.
            SetCellDec(PI_Row, TBL_IDX.IRI_SUR, PI_Bd.IRI_SUR);
            SetCellDec(PI_Row, TBL_IDX.CASE_SUR, PI_Bd.CASE_SUR);
            SetCellDec(PI_Row, TBL_IDX.SUR, PI_Bd.SUR);
            SetCellStr(PI_Row, TBL_IDX.HIN_SYU_CD, PI_Bd.HIN_SYU_CD);
            SetCellStr(PI_Row, TBL_IDX.HIN_SYU_RM, PI_Bd.HIN_SYU_RM);
            // Enum codes are written as numbers here and cast back in ReadSpdToList.
            SetCellDec(PI_Row, TBL_IDX.HIN_SYU_BNR, (int)PI_Bd.HIN_SYU_BNR);
            SetCellStr(PI_Row, TBL_IDX.TANI_NM, PI_Bd.TANI_NM);
            SetCellDec(PI_Row, TBL_IDX.TANKA, PI_Bd.TANKA);
            SetCellDec(PI_Row, TBL_IDX.KIN, PI_Bd.KIN);
            SetCellDec(PI_Row, TBL_IDX.GAI_TANKA, PI_Bd.GAI_TANKA);
            SetCellDec(PI_Row, TBL_IDX.GAI_KIN, PI_Bd.GAI_KIN);
            SetCellStr(PI_Row, TBL_IDX.KAZEI_CD, PI_Bd.KAZEI_CD);
            SetCellStr(PI_Row, TBL_IDX.KAZEI_RM, PI_Bd.KAZEI_RM);
            SetCellDec(PI_Row, TBL_IDX.ZEI_RITU, PI_Bd.ZEIRIT);
            SetCellDec(PI_Row, TBL_IDX.ZEI, PI_Bd.ZEI);
            SetCellDec(PI_Row, TBL_IDX.CASE, PI_Bd.JUR);
            SetCellStr(PI_Row, TBL_IDX.Hin_TUKA_CD, PI_Bd.Hin_TUKA_CD);
            SetCellStr(PI_Row, TBL_IDX.Hin_JIGYOU_CD, PI_Bd.Hin_JIGYOU_CD);
            SetCellDec(PI_Row, TBL_IDX.Hin_TANI_JUR, PI_Bd.Hin_TANI_JUR);
            SetCellDec(PI_Row, TBL_IDX.Hin_HIRI_SUR, PI_Bd.Hin_HIRI_SUR);
            SetCellDec(PI_Row, TBL_IDX.Hin_ZAIKO_YOUHI, (int)PI_Bd.Hin_ZAIKO_YOUHI);
        }

        /// <summary>行の発注明細 (Tag に持つ値。新しい行は初期値)</summary>
        private CLS_D21_Htu.gtypHtuBd RowBd(int PI_Row)
        {
            // A row with a stored record returns it. A new row gets a freshly initialized record
            // with no HMEI_SEQ, which ReadSpdToList treats as an addition. Callers that change the
            // record store it back into Tag themselves.
            if (spd1_Main.Rows[PI_Row].Tag is CLS_D21_Htu.gtypHtuBd b) return b;
            var n = new CLS_D21_Htu.gtypHtuBd();
            n.Initialize();
            return n;
        }

        /// <summary>
        /// スプレッドの明細を m_HtuNew.Bd にする (更新指示: 新しい行は追加、元の行は更新、削除チェックの行は削除)。
        /// 行No は削除チェックのない行に 1 から振り、税抜金額・消費税は計算し直す。元の伝票にあって画面にない行は削除。
        /// </summary>
        private int ReadSpdToList(ref string PO_ErrMsg)
        {
            PO_ErrMsg = "";
            try
            {
                var lst = new List<CLS_D21_Htu.gtypHtuBd>();
                var seen = new HashSet<int>();
                int lineNo = 0;
                int maxSeq = 0;
                // The highest detail sequence in the original slip is the base for numbering new
                // lines.
                foreach (var o in m_HtuOld.Bd ?? new List<CLS_D21_Htu.gtypHtuBd>())
                {
                    maxSeq = Math.Max(maxSeq, o.HMEI_SEQ);
                }
                // DataRowCount stops the loop before the trailing blank row.
                for (int r = 0; r < DataRowCount(); r++)
                {
                    // A row with no 伝区, product code or name is dropped. If it held an original
                    // line, that line's sequence never enters seen, so the loop below deletes it.
                    if (CellStr(r, TBL_IDX.DENKU_CD) == "" && CellStr(r, TBL_IDX.HIN_CD) == "" && CellStr(r, TBL_IDX.HIN_NM1) == "") continue;
                    var b = RowBd(r);
                    b.DelChk = CellBool(r, TBL_IDX.DEL_FL);
                    b.DENKU_CD = CellStr(r, TBL_IDX.DENKU_CD);
                    b.DENKU_RM = CellStr(r, TBL_IDX.DENKU_RM);
                    b.HIN_CD = CellStr(r, TBL_IDX.HIN_CD);
                    b.HIN_NM1 = CellStr(r, TBL_IDX.HIN_NM1);
                    b.KIKAKU = CellStr(r, TBL_IDX.KIKAKU);
                    b.SOUKO_CD = CellStr(r, TBL_IDX.SOUKO_CD);
                    b.SOUKO_RM = CellStr(r, TBL_IDX.SOUKO_RM);
                    b.Sou_JIGYOU_CD = CellStr(r, TBL_IDX.Sou_JIGYOU_CD);
                    var spd = spd1_Main;
                    var fld = m_SpdInfo.Fld[(int)TBL_IDX.NOUKI_YMD];
                    // The date cell's value is formatted by Com06_DayFmt before it is stored.
                    b.NOUKI_YMD = Com06.Com06_DayFmt(SpdComm.GetCellValue_Date(ref spd, r + fld.Dan, fld.Retu));
                    b.IRI_SUR = CellDec(r, TBL_IDX.IRI_SUR);
                    b.CASE_SUR = CellDec(r, TBL_IDX.CASE_SUR);
                    b.SUR = CellDec(r, TBL_IDX.SUR);
                    b.HIN_SYU_CD = CellStr(r, TBL_IDX.HIN_SYU_CD);
                    b.HIN_SYU_RM = CellStr(r, TBL_IDX.HIN_SYU_RM);
                    b.HIN_SYU_BNR = (FKDef.genmHinSyuBnr)(int)CellDec(r, TBL_IDX.HIN_SYU_BNR);
                    b.TANI_NM = CellStr(r, TBL_IDX.TANI_NM);
                    b.TANKA = CellDec(r, TBL_IDX.TANKA);
                    b.KIN = CellDec(r, TBL_IDX.KIN);
                    b.GAI_TANKA = CellDec(r, TBL_IDX.GAI_TANKA);
                    b.GAI_KIN = CellDec(r, TBL_IDX.GAI_KIN);
                    b.BIKOU = CellStr(r, TBL_IDX.BIKOU);
                    b.CHECK_MK = CellBool(r, TBL_IDX.CHECK_MK) ? 1 : 0;
                    b.KAZEI_CD = CellStr(r, TBL_IDX.KAZEI_CD);
                    b.KAZEI_RM = CellStr(r, TBL_IDX.KAZEI_RM);
                    b.ZEIRIT = CellDec(r, TBL_IDX.ZEI_RITU);
                    b.JUR = CellDec(r, TBL_IDX.CASE);
                    b.Hin_TUKA_CD = CellStr(r, TBL_IDX.Hin_TUKA_CD);
                    b.Hin_JIGYOU_CD = CellStr(r, TBL_IDX.Hin_JIGYOU_CD);
                    b.Hin_TANI_JUR = CellDec(r, TBL_IDX.Hin_TANI_JUR);
                    b.Hin_HIRI_SUR = CellDec(r, TBL_IDX.Hin_HIRI_SUR);
                    b.Hin_ZAIKO_YOUHI = (FKDef.genmZaikoYouhi)(int)CellDec(r, TBL_IDX.Hin_ZAIKO_YOUHI);
                    // A record without its own unit weight takes the product's unit weight.
                    if (b.TANI_JUR == 0m) b.TANI_JUR = b.Hin_TANI_JUR;
                    // Rows 090/091 carry no tax. Every other row gets its tax-exclusive amount and
                    // line tax recomputed from amount and rate, using the target's tax method and
                    // the supplier's tax rounding.
                    if (b.DENKU_CD == "090" || b.DENKU_CD == "091")
                    {
                        b.ZEIOFF = 0m;
                        b.ZEI = 0m;
                    }
                    else
                    {
                        AutoCalc_LineZei(b.KIN, m_Target.TAX_PROC_FL, m_Sirsk.TAX_HSU_FL, b.ZEIRIT, ref b.ZEIOFF, ref b.ZEI);
                    }
                    // Slip-level tax is not kept per line, so it is cleared on every line here.
                    b.IKKATUZEI = 0m;
                    b.INPMAN = FK01.gstrInpMan;

                    // Sequences are recorded before the delete check, so a line marked for
                    // deletion is not added again by the vanished-line loop below.
                    if (b.HMEI_SEQ != 0) seen.Add(b.HMEI_SEQ);
                    if (b.DelChk)
                    {
                        // A checked line that has no sequence yet is skipped. A checked existing
                        // line is deleted. Neither gets a line number.
                        b.KousinSiji = b.HMEI_SEQ == 0 ? CLS_D21_Htu.enmKouSiji.Skip : CLS_D21_Htu.enmKouSiji.Del;
                    }
                    else
                    {
                        // Line numbers count only kept lines. Rows that are kept, checked for
                        // deletion, then kept get 1, none, and 2.
                        lineNo++;
                        b.LINE_NO = lineNo;
                        if (b.HMEI_SEQ == 0)
                        {
                            // New lines get sequences above the original maximum. With original
                            // sequences 1, 2 and 5, two new lines get 6 and 7.
                            maxSeq++;
                            b.HMEI_SEQ = maxSeq;
                            b.KousinSiji = CLS_D21_Htu.enmKouSiji.Add;
                        }
                        else
                        {
                            b.KousinSiji = CLS_D21_Htu.enmKouSiji.Upd;
                        }
                    }
                    lst.Add(b);
                }
                // 画面から消えた元の行 (消費税行を除く) は削除する
                foreach (var o in m_HtuOld.Bd ?? new List<CLS_D21_Htu.gtypHtuBd>())
                {
                    // Skips original lines with no sequence, lines still on screen, and lines
                    // numbered at or above gunyTAX_LAST_LINE_NO. The remaining ones were removed
                    // from the grid and are sent as deletions.
                    if (o.HMEI_SEQ == 0 || seen.Contains(o.HMEI_SEQ) || o.LINE_NO >= FK01.gunyTAX_LAST_LINE_NO) continue;
                    var d = o;
                    d.KousinSiji = CLS_D21_Htu.enmKouSiji.Del;
                    lst.Add(d);
                }
                // The list replaces m_HtuNew.Bd only after the whole pass succeeds. On an
                // exception the previous list stays, and -255 is returned with the message.
                m_HtuNew.Bd = lst;
                return 0;
            }
            catch (Exception ex)
            {
                PO_ErrMsg = ErrText(ex);
                return -255;
            }
        }

        #endregion

        #region 行の追加・番号・状態

        /// <summary>PI_RowPos に入力用の行を 1 つ挿入する (外貨の単価・金額は通貨の小数桁)</summary>
        private void SpdAddNewRow(int PI_RowPos, int PI_TukaIdx)
        {
            var spd = spd1_Main;
            // Inserts at PI_RowPos and pushes that row and those below it down. The new row has no
            // record in Tag, so it counts as blank until something is entered.
            SpdComm2.AddNewRow(ref m_SpdInfo, ref spd, PI_RowPos, SpdComm2.cellBorderType.Meisai_Top, "");
            spd1_Main.Rows[PI_RowPos].Tag = null;
            // For a valid currency other than yen, the foreign price and amount cells get that
            // currency's decimal places. Yen or no selection keeps the style defaults.
            if (PI_TukaIdx >= 0 && PI_TukaIdx < m_TukaLst.Count && PI_TukaIdx != m_nTukaIdx_Jpy)
            {
                spd1_Main.Cells[PI_RowPos, (int)TBL_IDX.GAI_TANKA].CellType = new CurrencyCellType { DecimalPlaces = m_TukaLst[PI_TukaIdx].TANKA_KETA, ShowSeparator = true, ShowCurrencySymbol = false };
                spd1_Main.Cells[PI_RowPos, (int)TBL_IDX.GAI_KIN].CellType = new CurrencyCellType { DecimalPlaces = m_TukaLst[PI_TukaIdx].KIN_KETA, ShowSeparator = true, ShowCurrencySymbol = false };
            }
        }

        /// <summary>行No を 1 から振り直す</summary>
        private void SpdReNumber()
        {
            // Numbers every grid row, including the trailing blank one, in both the LINE_NO cell
            // and the row header. ReadSpdToList assigns the stored line numbers separately and
            // skips deleted lines.
            for (int r = 0; r < spd1_Main.RowCount; r++)
            {
                SetCellDec(r, TBL_IDX.LINE_NO, r + 1);
                spd1_Main.RowHeader.Cells[r, 0].Value = (r + 1).ToString();
            }
        }

        /// <summary>行のセルの入力可否: 記事・メモの行は品名・規格・備考・チェックだけ、仕入済の行は削除できない</summary>
        private void SpdSetCellState_OneLine(int PI_FirstRow)
        {
            var spd = spd1_Main;
            // Call after any change to a row's 伝区, order link or stored record, because the
            // locking below depends on them.
            string denku = CellStr(PI_FirstRow, TBL_IDX.DENKU_CD);
            bool kiji = denku == "090" || denku == "091";
            // A line with linked purchase details (RelaySirMeiCnt > 0) cannot be deleted, and its
            // order link and product code are locked.
            bool sirSumi = RowBd(PI_FirstRow).RelaySirMeiCnt > 0;
            // Foreign price and amount are editable only when a currency other than yen is
            // selected.
            bool gaika = cboTuka.SelectedIndex >= 0 && cboTuka.SelectedIndex != m_nTukaIdx_Jpy;
            for (int i = 0; i < C_FLD_DSP; i++)
            {
                var f = (TBL_IDX)i;
                // Each field starts from the form-level edit permission, so nothing becomes
                // editable when editing is not allowed.
                bool edit = m_GamenKyoka.EditValue;
                switch (f)
                {
                    case TBL_IDX.LINE_NO:
                    case TBL_IDX.NYUUKA_FL:
                    case TBL_IDX.SOUKO_RM:
                        edit = false;
                        break;
                    case TBL_IDX.DEL_FL:
                        edit = edit && m_GamenKyoka.RowDel && !sirSumi;
                        break;
                    // These fields stay editable on every row, including 090/091 rows, as long as
                    // editing is allowed.
                    case TBL_IDX.DENKU_CD:
                    case TBL_IDX.HIN_NM1:
                    case TBL_IDX.KIKAKU:
                    case TBL_IDX.BIKOU:
                    case TBL_IDX.CHECK_MK:
                        break;
                    case TBL_IDX.GAI_TANKA:
                    case TBL_IDX.GAI_KIN:
                        edit = edit && !kiji && gaika;
                        break;
                    case TBL_IDX.JYU_LINE:
                    case TBL_IDX.HIN_CD:
                        edit = edit && !kiji && !sirSumi;
                        break;
                    // Every other visible field, such as quantity, price, amount, warehouse, date
                    // and tax code, is locked on 090/091 rows.
                    default:
                        edit = edit && !kiji;
                        break;
                }
                // Locked cells are also skipped by cursor movement.
                SpdComm.SetCellState(ref spd, PI_FirstRow, i, edit ? SpdComm.genmCellState.Editable_NoSkip : SpdComm.genmCellState.UnEditable_Skip);
            }
        }

        #endregion

        #region 入力位置 (エディタ)

        /// <summary>明細の入力位置を (行, 列) にする。PI_SetActive: アクティブセルも移す</summary>
        private void ShowEditor(int PI_Row, int PI_Col, bool PI_SetActive, bool isEditorValueSelectAll)
        {
            // A row outside the grid is ignored and the current position stays as it was.
            if (PI_Row < 0 || PI_Row >= spd1_Main.RowCount) return;
            m_curRow = PI_Row;
            m_curCol = PI_Col;
            // Saves the cell's text. CheckCellChanged compares against it, so a value already
            // present here is not treated as input.
            m_curCellText = CellText(PI_Row, PI_Col);
            if (PI_SetActive) spd1_Main.SetActiveCell(PI_Row, PI_Col);
            if (!spd1.Focused) spd1.Focus();
            ShowSetumei(spd1.Name, PI_Row, PI_Col);
        }

        /// <summary>明細のセルの入力を終える (入力した値はセルに残す)</summary>
        private void HideEditor(bool PI_SpdFocus)
        {
            // Only ends editing so the typed value is committed to the cell. Unlike
            // CellUpdateFromEditor, it runs no change handler.
            spd1.StopCellEditing();
        }

        /// <summary>入力中のセルの値を確定し、変わっていれば入力時の処理 (計算など) をする</summary>
        private void CellUpdateFromEditor(Control PI_NewFocusCtl = null)
        {
            // Commits the edit first, so CheckCellChanged reads the committed value of the current
            // cell and its handler runs before the caller continues.
            spd1.StopCellEditing();
            CheckCellChanged(m_curRow, m_curCol);
        }

        private void CheckCellChanged(int PI_Row, int PI_Col)
        {
            // Nothing happens without saved text or outside the visible fields, so hidden columns
            // never trigger handlers.
            if (m_curCellText == null || PI_Row < 0 || PI_Row >= spd1_Main.RowCount || PI_Col < 0 || PI_Col >= C_FLD_DSP) return;
            string now = CellText(PI_Row, PI_Col);
            if (now == m_curCellText) return;
            // The saved text is updated before the handler runs, so a second check of the same
            // cell does not run it again.
            m_curCellText = now;
            SpdInput(PI_Row, (TBL_IDX)PI_Col);
        }

        private void spd1_EnterCell(object sender, EnterCellEventArgs e)
        {
            // Saves the text whenever the cursor arrives, whether by key, mouse or SetActiveCell.
            m_curRow = e.Row;
            m_curCol = e.Column;
            m_curCellText = CellText(e.Row, e.Column);
            ShowSetumei(spd1.Name, e.Row, e.Column);
        }

        private void spd1_LeaveCell(object sender, LeaveCellEventArgs e)
        {
            // Runs the handler when the cursor leaves a cell whose text changed since entry.
            CheckCellChanged(e.Row, e.Column);
        }

        // チェックボックス (行削除・チェックマーク)
        private void spd1_ButtonClicked(object sender, EditorNotifyEventArgs e)
        {
            // Saves the text again after a checkbox click, so leaving the cell does not run the
            // handler a second time. A delete check is totalled at once; the check-mark column has
            // no handler.
            m_curCellText = CellText(e.Row, e.Column);
            if (e.Column == (int)TBL_IDX.DEL_FL)
            {
                RefreshTotal(e.Row);
            }
        }

        // 明細のキー: F4 は受注明細・倉庫別在庫の参照、その他は FncItiranKeyDown
        private void spd1_KeyDown(object sender, KeyEventArgs e)
        {
            // F4 without modifiers is handled here only while the grid is editable. Every other
            // key goes to FncItiranKeyDown.
            if (e.KeyCode == Keys.F4 && e.Modifiers == Keys.None && spd1_Main.OperationMode == OperationMode.Normal)
            {
                e.Handled = true;
                // Commits the pending edit before any lookup dialog, so its handler runs against
                // the current values first.
                CellUpdateFromEditor(null);
                // On an unlocked order-link cell, F4 opens the order-line picker. On a warehouse
                // column of a row with a product, it opens the warehouse stock view, passing
                // whether the warehouse cell is unlocked. A returned warehouse is written with its
                // name and business unit.
                if (m_curCol == (int)TBL_IDX.JYU_LINE && !spd1_Main.Cells[m_curRow, m_curCol].Locked)
                {
                    SansyoJyuLine(m_curRow);
                }
                else if ((m_curCol == (int)TBL_IDX.SOUKO_CD || m_curCol == (int)TBL_IDX.SOUKO_RM) && CellStr(m_curRow, TBL_IDX.HIN_CD) != "")
                {
                    var sel = new FK13.gtypFK13SelData();
                    if (ShowZaikoBox(m_curRow, !spd1_Main.Cells[m_curRow, (int)TBL_IDX.SOUKO_CD].Locked, ref sel) == 0 && sel.SOUKO_CD != "")
                    {
                        SetCellStr(m_curRow, TBL_IDX.SOUKO_CD, sel.SOUKO_CD);
                        SetCellStr(m_curRow, TBL_IDX.SOUKO_RM, sel.SOUKO_RM);
                        SetCellStr(m_curRow, TBL_IDX.Sou_JIGYOU_CD, sel.Souko_JIGYOU_CD);
                    }
                }
                // Saves the text after the lookup, so values it set are not treated as typed input
                // when the cursor leaves.
                m_curCellText = CellText(m_curRow, m_curCol);
                return;
            }
            FncItiranKeyDown(sender, e);
        }

        private void spd1_CellClick(object sender, CellClickEventArgs e)
        {
            // Only right-clicks on body cells record a row for the context menu.
            if (e.ColumnHeader || e.Button != MouseButtons.Right) return;
            m_MenuRow = e.Row;
        }

        // メニュー: 右クリックした明細 (なければ入力位置の明細) で使えるものにする
        private void cmsSpd_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            string msg = "";
            // Uses the right-clicked row if there is one, else the current row. Clearing m_MenuRow
            // makes a later keyboard-opened menu use the current row.
            int row = m_MenuRow >= 0 ? m_MenuRow : m_curRow;
            m_MenuRow = -1;
            // Commits the pending edit and moves the editing position to the clicked row, so the
            // menu commands act on that row.
            if (row != m_curRow && row >= 0 && row < spd1_Main.RowCount)
            {
                CellUpdateFromEditor(null);
                ShowEditor(row, m_curCol, true, isEditorValueSelectAll: false);
            }
            // ChangeMenuEnabled returns only 0, so this message is not shown.
            if (ChangeMenuEnabled(row, ref msg) != 0)
            {
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        /// <summary>行メニューの使用可否を行に合わせる (0:正常)</summary>
        private int ChangeMenuEnabled(int PI_Row, ref string PO_ErrMsg)
        {
            PO_ErrMsg = "";
            // Menu commands are enabled only in modes Add_2 and Edit_2 with editing allowed.
            bool edit = (m_Mode == MyMode.Add_2 || m_Mode == MyMode.Edit_2) && m_GamenKyoka.EditValue;
            bool inRow = PI_Row >= 0 && PI_Row < spd1_Main.RowCount;
            int dataRows = DataRowCount();
            mnuRowIns.Enabled = edit && inRow && m_GamenKyoka.RowIns;
            mnuMultiRowIns.Enabled = edit && inRow && m_GamenKyoka.RowIns;
            // Moves stay inside the data rows. With 3 data rows plus the blank one, Up is enabled
            // on rows 1 and 2, and Down on rows 0 and 1.
            mnuRowUp.Enabled = edit && m_GamenKyoka.RowMov && PI_Row > 0 && PI_Row < dataRows;
            mnuRowDown.Enabled = edit && m_GamenKyoka.RowMov && PI_Row >= 0 && PI_Row < dataRows - 1;
            // Delete-all needs at least one data row.
            mnuAllRowDel.Enabled = edit && m_GamenKyoka.RowDel && dataRows > 0;
            mnuAnotherDenMeisaiCopy.Enabled = edit && m_GamenKyoka.RowAdd;
            return 0;
        }

        #endregion

        #region 行メニュー

        // 行の挿入
        private void mnuRowIns_Click(object sender, EventArgs e)
        {
            // Inserts above the current row (row 0 if none) and puts the cursor on the new row's
            // 伝区 cell.
            CellUpdateFromEditor(null);
            int row = Math.Max(0, m_curRow);
            SpdAddNewRow(row, cboTuka.SelectedIndex);
            SpdSetCellState_OneLine(row);
            SpdReNumber();
            ShowEditor(row, m_SpdInfo.Fld[(int)TBL_IDX.DENKU_CD].Retu, true, isEditorValueSelectAll: true);
        }

        // 複数行の挿入: 入力した行数 (1～255) を入力位置に挿入する
        private void mnuMultiRowIns_Click(object sender, EventArgs e)
        {
            CellUpdateFromEditor(null);
            int row = Math.Max(0, m_curRow);
            // Cancel returns an empty string, which ends the command without a message.
            string s = Microsoft.VisualBasic.Interaction.InputBox("挿入する行数を入力して下さい\r\n(1以上255以下の整数)", "挿入行数入力ダイアログ");
            if (s.Trim() == "") return;
            int cnt;
            // Rejects text that is not an integer from 1 to 255, such as "0" or "300", and inserts
            // nothing.
            if (!int.TryParse(s, out cnt) || cnt < 1 || cnt > 255)
            {
                MessageBox.Show("1以上255以下の整数を入力して下さい", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            // Each insert at the same position pushes the previous ones down. All the rows are
            // blank, so their order does not matter.
            for (int i = 0; i < cnt; i++)
            {
                SpdAddNewRow(row, cboTuka.SelectedIndex);
                SpdSetCellState_OneLine(row);
            }
            SpdReNumber();
            ShowEditor(row, m_SpdInfo.Fld[(int)TBL_IDX.DENKU_CD].Retu, true, isEditorValueSelectAll: true);
        }

        // 行を上に移動
        private void mnuRowUp_Click(object sender, EventArgs e)
        {
            CellUpdateFromEditor(null);
            // Only data rows can move up. The trailing blank row is never swapped.
            if (m_curRow <= 0 || m_curRow >= DataRowCount()) return;
            SwapRows(m_curRow - 1, m_curRow);
            ShowEditor(m_curRow - 1, m_curCol, true, isEditorValueSelectAll: false);
        }

        // 行を下に移動
        private void mnuRowDown_Click(object sender, EventArgs e)
        {
            CellUpdateFromEditor(null);
            // The last data row cannot move down into the blank input row.
            if (m_curRow < 0 || m_curRow >= DataRowCount() - 1) return;
            SwapRows(m_curRow, m_curRow + 1);
            ShowEditor(m_curRow + 1, m_curCol, true, isEditorValueSelectAll: false);
        }

        private void SwapRows(int PI_Row1, int PI_Row2)
        {
            // Swaps every column value except LINE_NO, so numbers stay with positions. The stored
            // records in Tag are then swapped too.
            for (int c = 0; c < C_FLD_ALL; c++)
            {
                if (c == (int)TBL_IDX.LINE_NO) continue;
                object v = spd1_Main.Cells[PI_Row1, c].Value;
                spd1_Main.Cells[PI_Row1, c].Value = spd1_Main.Cells[PI_Row2, c].Value;
                spd1_Main.Cells[PI_Row2, c].Value = v;
            }
            object t = spd1_Main.Rows[PI_Row1].Tag;
            spd1_Main.Rows[PI_Row1].Tag = spd1_Main.Rows[PI_Row2].Tag;
            spd1_Main.Rows[PI_Row2].Tag = t;
            // Locking is recomputed for both rows, because it follows each row's content and
            // record.
            SpdSetCellState_OneLine(PI_Row1);
            SpdSetCellState_OneLine(PI_Row2);
        }

        // 全行削除チェックON
        private void mnuAllRowDel_Click(object sender, EventArgs e)
        {
            CellUpdateFromEditor(null);
            // Checks delete on every data row whose delete cell is unlocked, so lines with linked
            // purchases stay unchecked.
            for (int r = 0; r < DataRowCount(); r++)
            {
                if (!spd1_Main.Cells[r, (int)TBL_IDX.DEL_FL].Locked) SetCellBool(r, TBL_IDX.DEL_FL, true);
            }
            // Saves the text again so the checks made in code are not treated as typed input. The
            // totals then drop all checked rows.
            m_curCellText = CellText(m_curRow, m_curCol);
            RefreshTotal(-1);
        }

        // 他伝票から明細コピー: 選んだ明細を入力位置の行から挿入する
        private void mnuAnotherDenMeisaiCopy_Click(object sender, EventArgs e)
        {
            string msg = "";
            FRM_FK28_MEISAICOPY frm = null;
            var lstBd = new List<CLS_D21_Htu.gtypHtuBd>();
            try
            {
                CellUpdateFromEditor(null);
                // The insert position is clamped to 0..DataRowCount(), so copied lines never land
                // below the trailing blank row.
                int topRow = Math.Max(0, Math.Min(m_curRow, DataRowCount()));
                // The shared copy arguments are reset, then set for a purchase-order slip with the
                // supplier's foreign flag, before the dialog opens.
                MDL_FK28_MEISAICOPY.g_FK28MeisaiCopy.Initialize();
                MDL_FK28_MEISAICOPY.g_FK28MeisaiCopy.YobidasiDenpyoType = MDL_FK28_MEISAICOPY.genmFK28DenpyoType.Htu;
                MDL_FK28_MEISAICOPY.g_FK28MeisaiCopy.YobidasiGaikokuFl = (FKDef.genmGaikokuFl)m_Sirsk.GAIKOKU_FL;
                frm = new FRM_FK28_MEISAICOPY();
                frm.ShowDialog(this);
                // On cancel the finally block disposes the dialog. On OK it is disposed here and
                // cleared, so finally does not dispose it again.
                if (frm.DialogResult != DialogResult.OK) return;
                frm.Dispose();
                frm = null;

                var copy = MDL_FK28_MEISAICOPY.g_FK28MeisaiCopy;
                var copyLst = copy.CopyLst;
                // Turns the selected lines into order detail records. A nonzero result ends the
                // copy, and msg is shown by the finally block.
                if (MakeHtuBdLst_From_MeisaiCopyLst(copy.ReturnDenpyoType, copy.ReturnDepyoTukaCd, ref copyLst, ref lstBd, ref msg) != 0) return;

                for (int i = 0; i < lstBd.Count; i++)
                {
                    int row = topRow + i;
                    SpdAddNewRow(row, cboTuka.SelectedIndex);
                    var b = lstBd[i];
                    // Copied lines are new to this slip. Having no HMEI_SEQ, they are numbered as
                    // additions by ReadSpdToList.
                    b.KousinSiji = CLS_D21_Htu.enmKouSiji.Add;
                    SetSpd_OneLine(row, b);
                    SpdSetCellState_OneLine(row);
                }
                SpdReNumber();
                ShowEditor(topRow, m_SpdInfo.Fld[(int)TBL_IDX.HIN_CD].Retu, true, isEditorValueSelectAll: false);
                RefreshTotal(-1);
            }
            catch (Exception ex)
            {
                // Any exception becomes the message shown by the finally block.
                msg = ErrText(ex);
            }
            finally
            {
                if (frm != null) frm.Dispose();
                if (msg != "")
                {
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        #endregion

        #region セル入力時の処理

        private void SpdInput(int PI_Row, TBL_IDX PI_Fld)
        {
            // NOUKI_YMD shares the tax-code handler because the tax rate depends on the delivery
            // date. Amount fields recompute their row and then the totals. Fields not listed, such
            // as names, remarks, pack quantity and case count, have no handler.
            switch (PI_Fld)
            {
                case TBL_IDX.DEL_FL:
                    RefreshTotal(PI_Row);
                    break;
                case TBL_IDX.JYU_LINE:
                    SpdInput_On_JyuLine(PI_Row);
                    break;
                case TBL_IDX.DENKU_CD:
                    SpdInput_On_Denku(PI_Row);
                    break;
                case TBL_IDX.HIN_CD:
                    SpdInput_On_HinCd(PI_Row);
                    break;
                case TBL_IDX.SOUKO_CD:
                    SpdInput_On_Souko(PI_Row);
                    break;
                case TBL_IDX.KAZEI_CD:
                case TBL_IDX.NOUKI_YMD:
                    SpdInput_On_Kazei(PI_Row);
                    break;
                case TBL_IDX.SUR:
                case TBL_IDX.TANKA:
                case TBL_IDX.GAI_TANKA:
                case TBL_IDX.KIN:
                case TBL_IDX.GAI_KIN:
                    SpdInput_On_Kin(PI_Row, PI_Fld);
                    RefreshTotal(PI_Row);
                    break;
            }
        }

        // 最後の行に入力したら、入力用の行を足す
        private void AddInputRowIfLast(int PI_Row)
        {
            // A row is added only when adding is allowed, the edited row is the last row, and it
            // now has content. The new row gets locking and the grid is renumbered.
            if (m_GamenKyoka.RowAdd && PI_Row == spd1_Main.RowCount - 1 && !IsBlankRow(PI_Row))
            {
                SpdAddNewRow(spd1_Main.RowCount, cboTuka.SelectedIndex);
                SpdSetCellState_OneLine(spd1_Main.RowCount - 1);
                SpdReNumber();
            }
        }

        // 伝区の略称
        private void SpdInput_On_Denku(int PI_Row)
        {
            // Looks the code up in the loaded 伝区 table. An unknown code leaves the name blank and
            // warns, but the code stays in the cell.
            int idx = FK07.FK07_GetDenkuIdx(ref m_DenkuHtu, CellStr(PI_Row, TBL_IDX.DENKU_CD));
            SetCellStr(PI_Row, TBL_IDX.DENKU_RM, idx >= 0 ? m_DenkuHtu[idx].DENKU_RM : "");
            if (idx < 0 && CellStr(PI_Row, TBL_IDX.DENKU_CD) != "")
            {
                MessageBox.Show("伝区マスタにない伝区です。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            // Locking is redone because 090/091 lock most cells. Totals are redone because those
            // rows, and rows without 伝区, are excluded.
            SpdSetCellState_OneLine(PI_Row);
            AddInputRowIfLast(PI_Row);
            RefreshTotal(PI_Row);
        }

        // 受注No-受注行No: 受注明細から行を作る
        private void SpdInput_On_JyuLine(int PI_Row)
        {
            string s = CellStr(PI_Row, TBL_IDX.JYU_LINE);
            var b = RowBd(PI_Row);
            // Clearing the text unlinks the row from its order line, and the cleared keys are
            // stored back into Tag.
            if (s == "")
            {
                b.JDATA_NO = 0; b.JYU_NO = ""; b.JMEI_SEQ = 0; b.JLINE_NO = 0;
                spd1_Main.Rows[PI_Row].Tag = b;
                return;
            }
            // Expects "order number-line number", such as "123-4". Text that does not split into
            // exactly two parts, a line that is not an integer, or a failed lookup shows a message
            // and leaves the row unchanged.
            string[] p = s.Split('-');
            int lineNo;
            int jdataNo = 0, jmeiSeq = 0;
            string msg = "";
            if (p.Length != 2 || !int.TryParse(p[1].Trim(), out lineNo) || FindJyuLine(p[0].Trim(), lineNo, ref jdataNo, ref jmeiSeq, ref msg) != 0)
            {
                MessageBox.Show(msg != "" ? msg : "受注No-受注行No で入力された受注明細がありません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            SetJyuLine(PI_Row, jdataNo, jmeiSeq, p[0].Trim(), lineNo);
        }

        // 受注明細を行に入れる (キーを行に持ち、SpdInput_On_JLineNo_Input で項目を出す)
        private void SetJyuLine(int PI_Row, int PI_JDataNo, int PI_JMeiSeq, string PI_JyuNo, int PI_JLineNo)
        {
            // Stores the order keys in the row's record before the other cells are filled from the
            // order line. The row is then relocked, and an input row is added if needed.
            var b = RowBd(PI_Row);
            b.JDATA_NO = PI_JDataNo;
            b.JYU_NO = PI_JyuNo;
            b.JMEI_SEQ = PI_JMeiSeq;
            b.JLINE_NO = PI_JLineNo;
            spd1_Main.Rows[PI_Row].Tag = b;
            SetCellStr(PI_Row, TBL_IDX.JYU_LINE, PI_JyuNo + "-" + PI_JLineNo);
            // An empty exchange rate is passed as 0.
            decimal rate = txtRate.Value ?? 0m;
            SpdInput_On_JLineNo_Input(PI_Row, PI_JDataNo, PI_JMeiSeq, cboTuka.SelectedIndex, rate);
            SpdSetCellState_OneLine(PI_Row);
            AddInputRowIfLast(PI_Row);
        }

        // 受注No と受注行No から受注データNo・受注明細SEQ を引く
        private int FindJyuLine(string PI_JyuNo, int PI_LineNo, ref int PO_JDataNo, ref int PO_JMeiSeq, ref string PO_ErrMsg)
        {
            var ds = new DataSet();
            // The order number is left-padded with spaces to 9 characters before the lookup, so
            // "123" is searched as six spaces followed by "123".
            var ret = FK01.gcnnMain.ExecuteAdapter("SELECT JDATA_NO, JMEI_SEQ FROM D07_JYU_BD WHERE KAISYA_CD = @P1 AND JYU_NO = @P2 AND LINE_NO = @P3",
                                                   ref ds, "", FK01.gstrKaiCd, PI_JyuNo.PadLeft(9), PI_LineNo);
            // An Inv result is reported as 15 (not found); any other result but Ok as -255 with a
            // message. The first matching row supplies the keys.
            if (ret == Com01Def.Com01Err.Inv) return 15;
            if (ret != Com01Def.Com01Err.Ok)
            {
                PO_ErrMsg = "受注データボディの読み込みに失敗しました。";
                return -255;
            }
            PO_JDataNo = Convert.ToInt32(ds.Tables[0].Rows[0]["JDATA_NO"]);
            PO_JMeiSeq = Convert.ToInt32(ds.Tables[0].Rows[0]["JMEI_SEQ"]);
            return 0;
        }

        // F4: 受注明細 (キー部の受注No、なければ全受注のまだ発注していない明細) から選ぶ
        private void SansyoJyuLine(int PI_Row)
        {
            string msg = "";
            var lst = new List<CLS_D06_Jyu.gtypJyuHd>();
            m_clsJyu.m_Joken.Initialize();
            // With an order number in the header, only that order is listed. Otherwise the
            // condition stays at its initialized state.
            if (txtJyuNo.Text.Trim() != "")
            {
                m_clsJyu.m_Joken.JyuNo_Fr = txtJyuNo.Text.Trim();
                m_clsJyu.m_Joken.JyuNo_To = txtJyuNo.Text.Trim();
            }
            if (m_clsJyu.GetDenpyoLst(ref lst, ref msg) != 0)
            {
                if (msg != "") MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            var cols = new FK05.gtypFK05ColStyles();
            cols.Initialize();
            cols.Col_0.Title = "受注No"; cols.Col_0.Width = 70; cols.Col_0.Visible = true;
            cols.Col_1.Title = "行"; cols.Col_1.Width = 40; cols.Col_1.Visible = true;
            cols.Col_2.Title = "商品コード"; cols.Col_2.Width = 90; cols.Col_2.Visible = true;
            cols.Col_3.Title = "品名"; cols.Col_3.Width = 200; cols.Col_3.Visible = true;
            cols.Col_4.Title = "数量"; cols.Col_4.Width = 70; cols.Col_4.Visible = true; cols.Col_4.HAlign = CellHorizontalAlignment.Right;
            cols.Col_5.Title = "得意先"; cols.Col_5.Width = 140; cols.Col_5.Visible = true;
            cols.Col_6.Visible = false; cols.Col_7.Visible = false; cols.Col_8.Visible = false;
            var data = new List<FK05.gtypFK05Data>();
            var keys = new List<CLS_D06_Jyu.gtypJyuBd>();
            var nos = new List<string>();
            var jdatas = new List<int>();
            foreach (var h in lst)
            {
                foreach (var jb in h.Bd)
                {
                    // Lists only lines that have a product code, are numbered below
                    // gunyTAX_LAST_LINE_NO, and are not yet linked to a purchase order.
                    if (jb.HIN_CD.Trim() == "" || jb.LINE_NO >= FK01.gunyTAX_LAST_LINE_NO || jb.RelayHtuMeiCnt > 0) continue;
                    var d = new FK05.gtypFK05Data();
                    d.Initialize();
                    d.Fld_0 = h.JYU_NO.Trim();
                    d.Fld_1 = jb.LINE_NO.ToString();
                    d.Fld_2 = jb.HIN_CD;
                    d.Fld_3 = jb.HIN_NM1;
                    d.Fld_4 = jb.SUR.ToString(FK01.gstrFmtSurSyosuDisp);
                    d.Fld_5 = h.TOKSK_NM1;
                    data.Add(d);
                    // keys, nos and jdatas grow in step with data, so the picked index finds the
                    // matching order line, number and slip.
                    keys.Add(jb);
                    nos.Add(h.JYU_NO.Trim());
                    jdatas.Add(h.JDATA_NO);
                }
            }
            if (data.Count == 0)
            {
                MessageBox.Show("発注できる受注明細がありません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            Form frm = this;
            int sel = 0;
            // Anything other than a selection leaves the row unchanged.
            if (FK05.ShowSansyo(ref frm, "受注明細", cols, data, ref sel) != FK13.FK13_SELECT) return;
            SetJyuLine(PI_Row, jdatas[sel], keys[sel].JMEI_SEQ, nos[sel], keys[sel].LINE_NO);
        }

        // 商品コード: 商品マスタから品名・単位・課税区分・単価などを出す
        private void SpdInput_On_HinCd(int PI_Row)
        {
            string hinCd = CellStr(PI_Row, TBL_IDX.HIN_CD);
            // An empty code does nothing. An unknown code warns and leaves the row's other cells
            // as they were.
            if (hinCd == "") return;
            if (FK02.FK02_Search_Hin(hinCd, false, FK02.FK02Siyokbn.SiyoAll) != 0)
            {
                MessageBox.Show("入力された商品コードは存在しません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            var hin = FK02.gusrFK02_Hin;
            // A row without 伝区 gets a default chosen by m_Target.GENKAKE_FL: Cash gives "020", Mae
            // gives "030", and any other value "010".
            if (CellStr(PI_Row, TBL_IDX.DENKU_CD) == "")
            {
                SetCellStr(PI_Row, TBL_IDX.DENKU_CD, m_Target.GENKAKE_FL == FKDef.genmGenKakeFl.Cash ? "020" : m_Target.GENKAKE_FL == FKDef.genmGenKakeFl.Mae ? "030" : "010");
                int di = FK07.FK07_GetDenkuIdx(ref m_DenkuHtu, CellStr(PI_Row, TBL_IDX.DENKU_CD));
                SetCellStr(PI_Row, TBL_IDX.DENKU_RM, di >= 0 ? m_DenkuHtu[di].DENKU_RM : "");
            }
            SetCellStr(PI_Row, TBL_IDX.HIN_NM1, hin.HIN_NM);
            SetCellStr(PI_Row, TBL_IDX.KIKAKU, hin.HIN_NM2);
            SetCellStr(PI_Row, TBL_IDX.TANI_NM, hin.TANI_NM);
            SetCellStr(PI_Row, TBL_IDX.Hin_TUKA_CD, hin.TUKA_CD);
            SetCellStr(PI_Row, TBL_IDX.Hin_JIGYOU_CD, hin.JIGYOU_CD);
            SetCellDec(PI_Row, TBL_IDX.Hin_TANI_JUR, hin.TANI_JUR);
            SetCellDec(PI_Row, TBL_IDX.Hin_HIRI_SUR, hin.HIRI_SUR);
            SetCellDec(PI_Row, TBL_IDX.Hin_ZAIKO_YOUHI, hin.ZAIKO_YOUHI);
            // The product's warehouse is filled only when warehouses are in use and the product
            // names one. Otherwise the row keeps its warehouse.
            if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari && (hin.SOUKO_CD ?? "").Trim() != "")
            {
                SetCellStr(PI_Row, TBL_IDX.SOUKO_CD, hin.SOUKO_CD.Trim());
                SetCellStr(PI_Row, TBL_IDX.SOUKO_RM, hin.M50_SOUKO_RM);
                SetCellStr(PI_Row, TBL_IDX.Sou_JIGYOU_CD, hin.M50_JIGYOU_CD);
            }
            int hsIdx = FK07.FK07_GetHinsyuIdx(ref m_Hinsyu, hin.HIN_SYU_CD_HTU);
            SetCellStr(PI_Row, TBL_IDX.HIN_SYU_CD, hin.HIN_SYU_CD_HTU);
            SetCellStr(PI_Row, TBL_IDX.HIN_SYU_RM, hsIdx >= 0 ? m_Hinsyu[hsIdx].HIN_SYU_RM : "");
            SetCellDec(PI_Row, TBL_IDX.HIN_SYU_BNR, hsIdx >= 0 ? (int)m_Hinsyu[hsIdx].HIN_SYU_BNR : 0);
            var spd = spd1_Main;
            var fld = m_SpdInfo.Fld[(int)TBL_IDX.NOUKI_YMD];
            // An empty delivery date takes the header delivery date, before the tax rate is looked
            // up from it below.
            if (SpdComm.GetCellValue_Date(ref spd, PI_Row + fld.Dan, fld.Retu) == "")
            {
                bool changed = false;
                SpdComm.SetCellValue_Date(ref spd, PI_Row + fld.Dan, fld.Retu, FmtYmd(txtNoukiYmd.Value), ref changed);
            }
            // The tax code comes from the product, or from the system default when the product has
            // none.
            SetCellStr(PI_Row, TBL_IDX.KAZEI_CD, (hin.KAZEI_SIRCD ?? "").Trim() != "" ? hin.KAZEI_SIRCD.Trim() : FK01.gunyKAZEI_SIR_CD);
            // Quantity defaults to 1, so the amount computed below is not zero.
            if (CellDec(PI_Row, TBL_IDX.SUR) == 0m) SetCellDec(PI_Row, TBL_IDX.SUR, 1m);

            // 単価 (仕入単価マスタ・商品マスタから、円か外貨か)
            decimal tnk = 0m;
            int tukaIdx = cboTuka.SelectedIndex;
            // For yen or no currency, the looked-up price goes into TANKA at the yen price digits.
            // Otherwise it goes into GAI_TANKA at the currency's price digits. Either way
            // SpdInput_On_Kin then runs as if the price had been typed.
            if (tukaIdx == m_nTukaIdx_Jpy || tukaIdx < 0)
            {
                FK08.GetSirTnk(m_FK08SirTnkArg, FK01.gKetaTANKA_SYOSU_DISP, hinCd, FKDef.genmTankaFl.parSur, ref tnk, (FKDef.genmKakerituYouhi)hin.KAKERITU_YOUHI);
                SetCellDec(PI_Row, TBL_IDX.TANKA, tnk);
                SpdInput_On_Kin(PI_Row, TBL_IDX.TANKA);
            }
            else
            {
                FK08.GetSirTnk(m_FK08SirTnkArg, m_TukaLst[tukaIdx].TANKA_KETA, hinCd, FKDef.genmTankaFl.parSur, ref tnk, (FKDef.genmKakerituYouhi)hin.KAKERITU_YOUHI);
                SetCellDec(PI_Row, TBL_IDX.GAI_TANKA, tnk);
                SpdInput_On_Kin(PI_Row, TBL_IDX.GAI_TANKA);
            }
            // Runs after the amount, so the tax rate and the total it refreshes see the new
            // amount.
            SpdInput_On_Kazei(PI_Row);
            SpdSetCellState_OneLine(PI_Row);
            AddInputRowIfLast(PI_Row);
        }

        // 倉庫: 倉庫マスタから略称を出す
        private void SpdInput_On_Souko(int PI_Row)
        {
            string cd = CellStr(PI_Row, TBL_IDX.SOUKO_CD);
            // Name and business unit are cleared first, so an empty or unknown code leaves them
            // blank.
            SetCellStr(PI_Row, TBL_IDX.SOUKO_RM, "");
            SetCellStr(PI_Row, TBL_IDX.Sou_JIGYOU_CD, "");
            if (cd == "") return;
            if (FK02.FK02_Search_Souko(cd, false, FK02.FK02Siyokbn.SiyoAll) == 0)
            {
                SetCellStr(PI_Row, TBL_IDX.SOUKO_RM, FK02.gusrFK02_Souko.SOUKO_RM);
                SetCellStr(PI_Row, TBL_IDX.Sou_JIGYOU_CD, FK02.gusrFK02_Souko.JIGYOU_CD);
            }
            else
            {
                MessageBox.Show("入力された倉庫コードは存在しません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        // 課税区分・明細納期: 略称と税率 (納期、なければ税の基準日の税率)
        private void SpdInput_On_Kazei(int PI_Row)
        {
            string cd = CellStr(PI_Row, TBL_IDX.KAZEI_CD);
            // An unknown code gives a blank name, but the rate is still requested from
            // FK14_GetZeirit for that code.
            int idx = FK07.FK07_GetKazeiIdx(ref m_KazeiSir, cd);
            SetCellStr(PI_Row, TBL_IDX.KAZEI_RM, idx >= 0 ? m_KazeiSir[idx].KAZEI_RM : "");
            var spd = spd1_Main;
            var fld = m_SpdInfo.Fld[(int)TBL_IDX.NOUKI_YMD];
            string ymd = SpdComm.GetCellValue_Date(ref spd, PI_Row + fld.Dan, fld.Retu);
            // Uses the rate at the row's delivery date, or at the tax base date when the row has
            // no date.
            SetCellDec(PI_Row, TBL_IDX.ZEI_RITU, MDL_FK14.FK14_GetZeirit(ref m_KazeiAll, cd, ymd != "" ? ymd : m_KjnDate.TaxKjnYmd));
            RefreshTotal(PI_Row);
        }

        // 数量・単価・金額: 金額 (外貨なら外貨金額からレートで円) と重量を計算する
        private void SpdInput_On_Kin(int PI_Row, TBL_IDX PI_Fld)
        {
            // The field that was typed decides the calculation: a quantity or price recomputes the
            // amount, while a typed amount is kept.
            decimal sur = CellDec(PI_Row, TBL_IDX.SUR);
            int tukaIdx = cboTuka.SelectedIndex;
            decimal rate = txtRate.Value ?? 0m;
            // Yen: amount = quantity × price, rounded to whole yen with the supplier's rounding.
            // It is then copied into the foreign columns so they match.
            if (tukaIdx == m_nTukaIdx_Jpy || tukaIdx < 0)
            {
                decimal kin = CellDec(PI_Row, TBL_IDX.KIN);
                if (PI_Fld != TBL_IDX.KIN && PI_Fld != TBL_IDX.GAI_KIN)
                {
                    AutoCalc_Kin(sur, CellDec(PI_Row, TBL_IDX.TANKA), m_Sirsk.KNG_HSU_FL, ref kin);
                    SetCellDec(PI_Row, TBL_IDX.KIN, kin);
                }
                SetCellDec(PI_Row, TBL_IDX.GAI_TANKA, CellDec(PI_Row, TBL_IDX.TANKA));
                SetCellDec(PI_Row, TBL_IDX.GAI_KIN, kin);
            }
            else
            {
                // Foreign currency: foreign amount = quantity × foreign price at the currency's
                // decimals, and the yen price and amount are converted at the rate. Quantity 3,
                // foreign price 12.50 and rate 150 give foreign amount 37.50, price 1875 and
                // amount 5625.
                var tuka = m_TukaLst[tukaIdx];
                decimal gaiKin = CellDec(PI_Row, TBL_IDX.GAI_KIN);
                if (PI_Fld != TBL_IDX.KIN && PI_Fld != TBL_IDX.GAI_KIN)
                {
                    AutoCalc_GaiKin(sur, CellDec(PI_Row, TBL_IDX.GAI_TANKA), m_Sirsk.KNG_HSU_FL, tuka.KIN_KETA, ref gaiKin);
                    SetCellDec(PI_Row, TBL_IDX.GAI_KIN, gaiKin);
                }
                SetCellDec(PI_Row, TBL_IDX.TANKA, Com07.COM07_RoundDecimal(CellDec(PI_Row, TBL_IDX.GAI_TANKA) * rate, FK01.gKetaTANKA_SYOSU_DISP, (Com07.Com07_RoundKbn)m_Sirsk.KNG_HSU_FL, false));
                // A typed yen amount is left alone. Otherwise the amount is the foreign amount
                // times the rate, rounded to whole yen.
                if (PI_Fld != TBL_IDX.KIN)
                {
                    SetCellDec(PI_Row, TBL_IDX.KIN, Com07.COM07_RoundDecimal(gaiKin * rate, 0, (Com07.Com07_RoundKbn)m_Sirsk.KNG_HSU_FL, false));
                }
            }
            // Weight is the product's unit weight times the quantity, at the weight calculation
            // digits, recomputed on every call.
            SetCellDec(PI_Row, TBL_IDX.CASE, Com07.COM07_RoundDecimal(CellDec(PI_Row, TBL_IDX.Hin_TANI_JUR) * sur, FK01.gKetaJUR_SYOSU_CALC, (Com07.Com07_RoundKbn)m_Sirsk.KNG_HSU_FL, false));
        }

        #endregion

        #region 計算

        /// <summary>数量 × 単価を金額の端数処理で丸める</summary>
        private void AutoCalc_Kin(decimal PI_Sur, decimal PI_Tanka, int PI_KngHsuFl, ref decimal PO_Kin)
        {
            // Rounded to whole units. A result outside ±99,999,999,999, the amount cell's range,
            // becomes 0 with a warning; quantity 9,999,999 × price 999,999,999 is one such case.
            decimal kin = Com07.COM07_RoundDecimal(PI_Sur * PI_Tanka, 0, (Com07.Com07_RoundKbn)PI_KngHsuFl, true);
            if (kin < -99999999999m || 99999999999m < kin)
            {
                kin = 0m;
                MessageBox.Show("金額の自動計算でオーバーフローしました。\r\n数量、単価を再入力して下さい。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            PO_Kin = kin;
        }

        /// <summary>数量 × 外貨単価を通貨の小数桁で金額の端数処理で丸める</summary>
        private void AutoCalc_GaiKin(decimal PI_Sur, decimal PI_GaiTanka, int PI_KngHsuFl, int PI_DecimalPlace, ref decimal PO_GaiKin)
        {
            // Same as AutoCalc_Kin, but rounded to the currency's decimals.
            decimal kin = Com07.COM07_RoundDecimal(PI_Sur * PI_GaiTanka, PI_DecimalPlace, (Com07.Com07_RoundKbn)PI_KngHsuFl, true);
            if (kin < -99999999999m || 99999999999m < kin)
            {
                kin = 0m;
                MessageBox.Show("外貨金額の自動計算でオーバーフローしました。\r\n数量、外貨単価を再入力して下さい。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            PO_GaiKin = kin;
        }

        /// <summary>税処理区分に従って明細の税抜金額と消費税を出す (内税は税込の金額から、不課税は税なし)</summary>
        private void AutoCalc_LineZei(decimal PI_Kin, FKDef.genmTaxProcFl PI_TaxProcFl, int PI_TaxHsuFl, decimal PI_Zeirit, ref decimal PO_Zeioff, ref decimal PO_Zei)
        {
            decimal zeioff = 0m, zei = 0m;
            // DenUti treats the amount as tax-inclusive. DenSoto, DenMeisaiSoto and SeiqSoto treat
            // it as tax-exclusive. Any other method keeps the whole amount as tax-exclusive with
            // no tax.
            switch (PI_TaxProcFl)
            {
                case FKDef.genmTaxProcFl.DenUti:
                    Com07.COM07_CalcZeiOff(PI_Kin, PI_Zeirit, Com07.TaxKind.Uti, PI_TaxHsuFl, ref zeioff, ref zei);
                    break;
                case FKDef.genmTaxProcFl.DenSoto:
                case FKDef.genmTaxProcFl.DenMeisaiSoto:
                case FKDef.genmTaxProcFl.SeiqSoto:
                    Com07.COM07_CalcZeiOff(PI_Kin, PI_Zeirit, Com07.TaxKind.Soto, PI_TaxHsuFl, ref zeioff, ref zei);
                    break;
                default:
                    zeioff = PI_Kin;
                    zei = 0m;
                    break;
            }
            PO_Zeioff = zeioff;
            PO_Zei = zei;
        }

        private void ClearTotalByZeirit()
        {
            m_TotalByZeirit.Clear();
        }

        /// <summary>明細の金額・税抜金額・行消費税を、税率と課税区分の組の合計に足す</summary>
        private void AddToTotalByZeirit(string PI_KazeiCd, string PI_KazeiRm, decimal PI_Zeirit, decimal PI_Kin, decimal PI_Zeioff, decimal PI_LineZei)
        {
            // Entries are keyed by rate and tax code together, so the same rate under two codes
            // gives two entries.
            int i = m_TotalByZeirit.FindIndex(t => t.ZEIRIT == PI_Zeirit && t.KAZEI_CD == PI_KazeiCd);
            if (i < 0)
            {
                m_TotalByZeirit.Add(new typTotalByZeirit { KAZEI_CD = PI_KazeiCd, KAZEI_RM = PI_KazeiRm, ZEIRIT = PI_Zeirit, KIN = PI_Kin, ZEIOFF = PI_Zeioff, ZEI = PI_LineZei });
            }
            else
            {
                // The struct is taken out, changed and stored back. List<T>'s indexer returns a
                // copy, so changing it in place would be lost.
                var t = m_TotalByZeirit[i];
                t.KIN += PI_Kin;
                t.ZEIOFF += PI_Zeioff;
                t.ZEI += PI_LineZei;
                m_TotalByZeirit[i] = t;
            }
        }

        /// <summary>
        /// 税率ごとの伝票の消費税 (内税は金額から、明細毎外税は行消費税の合計、その他は金額 × 税率) を仕入先の端数処理で丸め、
        /// 行消費税の合計との差を端数とする。PI_HasuuOnly は求めた伝票消費税を丸め直すだけ。
        /// </summary>
        private void CalcDenpyoZei(bool PI_HasuuOnly)
        {
            // For each entry, PI_HasuuOnly re-rounds IKKATUZEI. Otherwise DenUti takes the tax out
            // of the inclusive amount, DenMeisaiSoto uses the line-tax sum, and other methods
            // apply the rate. Under DenUti, 11,000 at 10 gives 1,000; under the others, 10,000 at
            // 10 gives 1,000.
            for (int i = 0; i < m_TotalByZeirit.Count; i++)
            {
                var t = m_TotalByZeirit[i];
                decimal zei;
                if (PI_HasuuOnly)
                {
                    zei = t.IKKATUZEI;
                }
                else if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti)
                {
                    zei = t.KIN * t.ZEIRIT / (100m + t.ZEIRIT);
                }
                else if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenMeisaiSoto)
                {
                    zei = t.ZEI;
                }
                else
                {
                    zei = t.KIN * t.ZEIRIT / 100m;
                }
                t.IKKATUZEI = Com07.COM07_RoundDecimal(zei, 0, (Com07.Com07_RoundKbn)m_Sirsk.TAX_HSU_FL, false);
                // If the line taxes sum to 999 and the slip tax is 1,000, HasuuZei is 1.
                t.HasuuZei = t.IKKATUZEI - t.ZEI;
                m_TotalByZeirit[i] = t;
            }
        }

        /// <summary>明細から合計 (金額計・内/外税計・合計) を計算し直して表示する</summary>
        private void RefreshTotal(int PI_Row)
        {
            // Recomputed from every data row on each call, so the result never depends on which
            // row changed.
            ClearTotalByZeirit();
            for (int r = 0; r < DataRowCount(); r++)
            {
                // Rows checked for deletion, rows without 伝区, and 090/091 rows are excluded from
                // the totals.
                if (CellBool(r, TBL_IDX.DEL_FL)) continue;
                string denku = CellStr(r, TBL_IDX.DENKU_CD);
                if (denku == "" || denku == "090" || denku == "091") continue;
                decimal kin = CellDec(r, TBL_IDX.KIN);
                decimal zeirit = CellDec(r, TBL_IDX.ZEI_RITU);
                decimal zeioff = 0m, zei = 0m;
                AutoCalc_LineZei(kin, m_Target.TAX_PROC_FL, m_Sirsk.TAX_HSU_FL, zeirit, ref zeioff, ref zei);
                // Writes the line tax back to the hidden ZEI cell so it matches the current amount
                // and rate.
                SetCellDec(r, TBL_IDX.ZEI, zei);
                AddToTotalByZeirit(CellStr(r, TBL_IDX.KAZEI_CD), CellStr(r, TBL_IDX.KAZEI_RM), zeirit, kin, zeioff, zei);
            }
            CalcDenpyoZei(false);
            decimal kinSum = 0m, zeiSum = 0m;
            foreach (var t in m_TotalByZeirit)
            {
                kinSum += t.KIN;
                zeiSum += SlipZei(t);
            }
            lblKinSum.Text = kinSum.ToString("#,##0");
            txtZeiSum.Value = zeiSum;
            // The grand total adds the tax to the amount sum, except under DenUti, where the
            // amounts already include tax.
            lblGokei.Text = (kinSum + (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti ? 0m : zeiSum)).ToString("#,##0");
        }

        // 伝票の消費税: 支払時外税・不課税は伝票に税を持たない
        private decimal SlipZei(typTotalByZeirit PI_Total)
        {
            // Only DenSoto, DenUti and DenMeisaiSoto put the slip tax on the slip. Every other
            // method contributes 0.
            switch (m_Target.TAX_PROC_FL)
            {
                case FKDef.genmTaxProcFl.DenSoto:
                case FKDef.genmTaxProcFl.DenUti:
                case FKDef.genmTaxProcFl.DenMeisaiSoto:
                    return PI_Total.IKKATUZEI;
                default:
                    return 0m;
            }
        }

        /// <summary>伝票の合計 (承認の金額): 金額計に外税の消費税を足したもの</summary>
        private decimal GetSlipTotal()
        {
            // Uses m_TotalByZeirit as the last RefreshTotal left it, so call RefreshTotal first if
            // the grid has changed since.
            decimal kin = 0m, zei = 0m;
            foreach (var t in m_TotalByZeirit)
            {
                kin += t.KIN;
                zei += SlipZei(t);
            }
            return kin + (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti ? 0m : zei);
        }

        #endregion

        #region 受注明細・在庫の読込

        /// <summary>受注明細 1 行を読む (0:正常 15:なし 負:エラー)</summary>
        private int Read_D07_JYU_BD(int PI_JDataNo, int PI_JMeiSeq, ref CLS_D06_Jyu.gtypJyuBd PO_JyuBd, ref string PO_ErrMsg)
        {
            var hd = new CLS_D06_Jyu.gtypJyuHd();
            // Loads the whole order slip and scans its lines for the sequence. It returns 15 when
            // there is no slip or no such line. Other nonzero results pass through with the
            // message from GetOneDenpyo.
            int ret = m_clsJyu.GetOneDenpyo(PI_JDataNo, ref hd, ref PO_ErrMsg);
            if (ret != 0)
            {
                if (ret == 15) PO_ErrMsg = "指定された受注明細がありません。";
                return ret;
            }
            foreach (var b in hd.Bd)
            {
                if (b.JMEI_SEQ == PI_JMeiSeq)
                {
                    PO_JyuBd = b;
                    return 0;
                }
            }
            PO_ErrMsg = "指定された受注明細がありません。";
            return 15;
        }

        /// <summary>
        /// 品目の倉庫ごとの在庫 (実在庫 = 繰越 + 在庫基準日までの入出庫、発注残、受注残、有効在庫) を倉庫別在庫の引数に入れる。
        /// 発注残は入荷予定日までのもの。戻値 0:正常 負:エラー
        /// </summary>
        private int CalcAllZaiko(string PI_HinCd, string PI_ZaikoYmd, string PI_NyukaYmd, ref FK13.gtypFK13ZaikoArg PO_ZaikoArg, ref string PO_ErrMsg)
        {
            PO_ErrMsg = "";
            // The argument is reset first, so values from an earlier call do not remain.
            PO_ZaikoArg.Initialize();
            PO_ZaikoArg.HIN_CD = (PI_HinCd ?? "").Trim();
            var ds = new DataSet();
            var ret = FK01.gcnnMain.ExecuteAdapter("SELECT HN.HIN_NM, HN.JIGYOU_CD, ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM FROM M52_HIN AS HN " +
                                                   "LEFT JOIN M20_JIGYOUSYO AS JG ON JG.KAISYA_CD = HN.KAISYA_CD AND JG.JIGYOU_CD = HN.JIGYOU_CD " +
                                                   "WHERE HN.KAISYA_CD = @P1 AND HN.HIN_CD = @P2", ref ds, "", FK01.gstrKaiCd, PO_ZaikoArg.HIN_CD);
            // A read failure stops with -255. Any other result but Ok leaves the product name and
            // business unit at their initialized values and carries on.
            if (ret < 0)
            {
                PO_ErrMsg = "商品マスタの読み込みに失敗しました。";
                return -255;
            }
            if (ret == Com01Def.Com01Err.Ok)
            {
                var r = ds.Tables[0].Rows[0];
                PO_ZaikoArg.HIN_NM1 = Convert.ToString(r["HIN_NM"]);
                PO_ZaikoArg.Hin_JIGYOU_CD = Convert.ToString(r["JIGYOU_CD"]);
                PO_ZaikoArg.Hin_JIGYOU_RM = Convert.ToString(r["JIGYOU_RM"]);
            }
            ds = new DataSet();
            // Every warehouse of the company is listed in code order, and each one is selectable.
            ret = FK01.gcnnMain.ExecuteAdapter("SELECT SU.SOUKO_CD, SU.SOUKO_RM, SU.JIGYOU_CD, ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM FROM M50_SOUKO AS SU " +
                                               "LEFT JOIN M20_JIGYOUSYO AS JG ON JG.KAISYA_CD = SU.KAISYA_CD AND JG.JIGYOU_CD = SU.JIGYOU_CD " +
                                               "WHERE SU.KAISYA_CD = @P1 ORDER BY SU.SOUKO_CD", ref ds, "", FK01.gstrKaiCd);
            if (ret < 0)
            {
                PO_ErrMsg = "倉庫マスタの読み込みに失敗しました。";
                return -255;
            }
            var lst = new List<FK13.gtypFK13ZaikoMeisai>();
            var total = new FK13.gtypFK13ZaikoMeisai();
            total.Initialize();
            if (ret == Com01Def.Com01Err.Ok)
            {
                foreach (DataRow r in ds.Tables[0].Rows)
                {
                    var m = new FK13.gtypFK13ZaikoMeisai();
                    m.Initialize();
                    m.SOUKO_CD = Convert.ToString(r["SOUKO_CD"]).Trim();
                    m.SOUKO_RM = Convert.ToString(r["SOUKO_RM"]).Trim();
                    m.Souko_JIGYOU_CD = Convert.ToString(r["JIGYOU_CD"]).Trim();
                    m.Souko_JIGYOU_RM = Convert.ToString(r["JIGYOU_RM"]).Trim();
                    m.CanSelect = true;
                    var zm = new FK11.gtypFK11ZaikoM();
                    var youhi = FKDef.genmZaikoYouhi.NotNeed;
                    // Any failing read inside the loop returns -255 at once with its message. The
                    // argument then keeps the product fields but gets no warehouse rows.
                    if (FK11.Read_M53_SOUKO_HIN(m.SOUKO_CD, PO_ZaikoArg.HIN_CD, ref zm, ref youhi, ref PO_ErrMsg) < 0) return -255;
                    var sum = new FK11.gtypFK11RuikeiSum();
                    // Actual stock = ST_KAZN_SUR plus the movements from ST_KAZN_YMD to
                    // PI_ZaikoYmd. This order's HDATA_NO is passed to the call.
                    if (FK11.GetRuikeiSum(m.SOUKO_CD, PO_ZaikoArg.HIN_CD, zm.ST_KAZN_YMD ?? "", PI_ZaikoYmd, ref sum, ref PO_ErrMsg, "0", m_Target.HDATA_NO) < 0) return -255;
                    m.JituSur = zm.ST_KAZN_SUR + sum.SUR;
                    m.JituJur = zm.ST_KAZN_JUR + sum.JUR;
                    m.SyukkaSumiSur = sum.SYUKKA_SUR;
                    m.SyukkaSumiJur = sum.SYUKKA_JUR;
                    decimal s = 0m, j = 0m;
                    // Order backlog is read twice: up to PI_NyukaYmd for HtuZan, and with no date
                    // limit for SouHtuZan.
                    if (FK11.GetHtuZanSur(m.SOUKO_CD, PO_ZaikoArg.HIN_CD, "", PI_NyukaYmd, ref s, ref j, ref PO_ErrMsg, m_Target.HDATA_NO) < 0) return -255;
                    m.HtuZanSur = s;
                    m.HtuZanJur = j;
                    if (FK11.GetHtuZanSur(m.SOUKO_CD, PO_ZaikoArg.HIN_CD, "", "", ref s, ref j, ref PO_ErrMsg, m_Target.HDATA_NO) < 0) return -255;
                    m.SouHtuZanSur = s;
                    m.SouHtuZanJur = j;
                    if (FK11.GetJyuZanSur(m.SOUKO_CD, PO_ZaikoArg.HIN_CD, ref s, ref j, ref PO_ErrMsg) < 0) return -255;
                    m.JyuZanSur = s;
                    m.JyuZanJur = j;
                    // Available = actual + order backlog − customer-order backlog. For example,
                    // 100 + 30 − 50 = 80.
                    m.YukoSur = m.JituSur + m.HtuZanSur - m.JyuZanSur;
                    m.YukoJur = m.JituJur + m.HtuZanJur - m.JyuZanJur;
                    lst.Add(m);
                    // Total sums each figure over all warehouses.
                    total.JituSur += m.JituSur; total.JituJur += m.JituJur;
                    total.HtuZanSur += m.HtuZanSur; total.HtuZanJur += m.HtuZanJur;
                    total.JyuZanSur += m.JyuZanSur; total.JyuZanJur += m.JyuZanJur;
                    total.SyukkaSumiSur += m.SyukkaSumiSur; total.SyukkaSumiJur += m.SyukkaSumiJur;
                    total.YukoSur += m.YukoSur; total.YukoJur += m.YukoJur;
                    total.SouHtuZanSur += m.SouHtuZanSur; total.SouHtuZanJur += m.SouHtuZanJur;
                }
            }
            PO_ZaikoArg.Meisai = lst.ToArray();
            PO_ZaikoArg.Total = total;
            return 0;
        }

        #endregion

        #region セルの読み書き

        private string CellText(int PI_Row, int PI_Col)
        {
            // Raw value as invariant-culture text, used only for change detection, so the
            // comparison does not depend on the display format.
            object v = spd1_Main.Cells[PI_Row, PI_Col].Value;
            return v == null ? "" : Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture);
        }

        private string CellStr(int PI_Row, TBL_IDX PI_Fld)
        {
            var spd = spd1_Main;
            var f = m_SpdInfo.Fld[(int)PI_Fld];
            // Trimmed, so padded codes compare equal to typed ones and a cell of spaces reads as
            // empty.
            return SpdComm.GetCellValue_String(ref spd, PI_Row + f.Dan, f.Retu).Trim();
        }

        private decimal CellDec(int PI_Row, TBL_IDX PI_Fld)
        {
            var spd = spd1_Main;
            var f = m_SpdInfo.Fld[(int)PI_Fld];
            return SpdComm.GetCellValue_Decimal(ref spd, PI_Row + f.Dan, f.Retu);
        }

        private bool CellBool(int PI_Row, TBL_IDX PI_Fld)
        {
            var spd = spd1_Main;
            var f = m_SpdInfo.Fld[(int)PI_Fld];
            return SpdComm.GetCellValue_Boolean(ref spd, PI_Row + f.Dan, f.Retu);
        }

        private void SetCellStr(int PI_Row, TBL_IDX PI_Fld, string PI_Value)
        {
            var spd = spd1_Main;
            var f = m_SpdInfo.Fld[(int)PI_Fld];
            bool changed = false;
            // Null becomes empty, and values are trimmed before they are written.
            SpdComm.SetCellValue_String(ref spd, PI_Row + f.Dan, f.Retu, (PI_Value ?? "").Trim(), ref changed);
        }

        private void SetCellDec(int PI_Row, TBL_IDX PI_Fld, decimal PI_Value)
        {
            var spd = spd1_Main;
            var f = m_SpdInfo.Fld[(int)PI_Fld];
            bool changed = false;
            SpdComm.SetCellValue_Decimal(ref spd, PI_Row + f.Dan, f.Retu, PI_Value, ref changed);
        }

        private void SetCellBool(int PI_Row, TBL_IDX PI_Fld, bool PI_Value)
        {
            var spd = spd1_Main;
            var f = m_SpdInfo.Fld[(int)PI_Fld];
            bool changed = false;
            SpdComm.SetCellValue_Boolean(ref spd, PI_Row + f.Dan, f.Retu, PI_Value, ref changed);
        }

        #endregion
    }
}
