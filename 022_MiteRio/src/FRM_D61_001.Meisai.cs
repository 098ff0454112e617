using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;
using GrapeCity.Win.Editors;

namespace MiteRio
{
    // 生産入力: 明細 (部材の行) のスプレッドとエディタ、行の操作、入力時の計算、受注明細・構成・原価・在庫の読込
    public partial class FRM_D61_001
    {
        /// <summary>コードが項目を指す名前 (添字は fldId と同じ)</summary>
        enum ENUM_SPD_RETU
        {
            /// <summary>
            /// Each member takes its value from fldId, so a member can be cast to int and used as
            /// the same field index as the matching fldId value.
            /// </summary>
            SEIHIN_DEL = (int)fldId.DelChk,
            SEIHIN_HIN_CD = (int)fldId.HIN_CD,
            SEIHIN_MEISHOU = (int)fldId.HIN_NM1,
            SEIHIN_HIN_MEISHOU_KBN = (int)fldId.DENKU_CD,
            SEIHIN_KIKAKU = (int)fldId.KIKAKU,
            SEIHIN_SOUKO_CD = (int)fldId.SOUKO_CD,
            SEIHIN_SURYO = (int)fldId.SUR,
            SEIHIN_TANKA = (int)fldId.TANKA,
            SEIHIN_KINGAKU = (int)fldId.KIN,
            SEIHIN_SIRSK_CD = (int)fldId.SIRSK_CD,
            SEIHIN_CMNT = (int)fldId.BIKOU,
            SEIHIN_CMNT_BTN = (int)fldId.CHECK_MK
        }

        /// <summary>
        /// Fields below C_FLD_DSP get a caption and width in SpdInitialize and may be visible;
        /// fields from C_FLD_DSP up to C_FLD_ALL are hidden work columns holding item and cost
        /// values for the calculations, and the caps and widths arrays need at least C_FLD_DSP
        /// entries.
        /// </summary>
        private const int C_FLD_DSP = (int)fldId.Count_Dsp;
        private const int C_FLD_ALL = (int)fldId.Count_All;
        // 伝区: 部材、記事 (商品コード欄で摘要を引く)、メモ
        private const string C_DENKU_BUZAI = "A11";
        /// <summary>
        /// On C_DENKU_KIJI rows the HIN_CD column stays editable (see SpdSetCellState_OneLine) and
        /// its value seeds txtTekiCd when a text editor opens.
        /// </summary>
        private const string C_DENKU_KIJI = "A90";

        /// <summary>
        /// Layout shared by all cell helpers: Fld[i].Dan and Fld[i].Retu give the sheet row offset
        /// and column of a field, and DanSuu is the number of sheet rows per detail line, so loops
        /// step by DanSuu and a line's top row is row - row % DanSuu.
        /// </summary>
        private SpdComm2.gtypSpdInfo m_SpdInfo;
        /// <summary>
        /// -1 means no current cell yet; ShowEditor sets both, and ReadSpdToList moves them to the
        /// row with a missing part code when it fails.
        /// </summary>
        private int m_curRow = -1;
        private int m_curCol = -1;
        /// <summary>
        /// Null while no editor is shown; its Tag holds the fldId index set by SetEditor and read
        /// back by EditorUpdateFromCell.
        /// </summary>
        private Control m_curEditor;
        private bool m_SpdMouseDownFlg;
        /// <summary>
        /// Start as empty arrays so the index lookups can run before the lists are loaded; every
        /// use checks the index against Length.
        /// </summary>
        private FK07.gtypFK07Denku[] m_Denku = new FK07.gtypFK07Denku[0];
        private FK07.gtypFK07Hinsyu[] m_Hinsyu = new FK07.gtypFK07Hinsyu[0];
        /// <summary>
        /// Index into m_Denku that SpdAddNewRow uses to prefill the row type; -1 or any index
        /// outside m_Denku leaves the new row's type blank.
        /// </summary>
        private int m_nInitDenkuIdx = -1;
        // エディタで選んだ・引いたマスタの値
        private FK02.gtypHin_Rec m_MeisaiInput_Hin;
        private FK02.gtypSirsk_Rec m_MeisaiInput_Sirsk;
        private FK13.gtypFK13SelData m_MeisaiInput_Souko;

        #region 項目とスプレッドの準備

        /// <summary>
        /// Builds m_SpdInfo with one field per fldId value, the column equal to the enum index and
        /// one sheet row per line; the style names picked by the switch must match those registered
        /// in SpdInitialize, which runs after this.
        /// </summary>
        private void SetSpdInfo()
        {
            m_SpdInfo.DanSuu = 1;
            m_SpdInfo.FldCnt_Dsp = C_FLD_DSP;
            m_SpdInfo.FldCnt_All = C_FLD_ALL;
            m_SpdInfo.ColCnt_Dsp = C_FLD_DSP;
            m_SpdInfo.ColCnt_All = C_FLD_ALL;
            m_SpdInfo.BlankCellValue = null;
            m_SpdInfo.Fld = new SpdComm2.gtypSpdFldInfo[C_FLD_ALL];
            // Warehouse columns are shown and active only when warehouse use is enabled; the same
            // test gates warehouse editing in SpdSetCellState_OneLine, the warehouse values filled
            // on item input, and the moving-average cost in GetGenTnk.
            bool souko = FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari;
            for (int i = 0; i < C_FLD_ALL; i++)
            {
                var f = (fldId)i;
                m_SpdInfo.Fld[i].Initialize();
                m_SpdInfo.Fld[i].Nm = f.ToString();
                m_SpdInfo.Fld[i].Retu = i;
                m_SpdInfo.Fld[i].IsDisp = i < C_FLD_DSP;
                switch (f)
                {
                    case fldId.DelChk:
                    case fldId.CHECK_MK:
                        m_SpdInfo.Fld[i].CellStyleNm = "D61_Check";
                        break;
                    case fldId.KOUSEI_SUR:
                    case fldId.SUR:
                        m_SpdInfo.Fld[i].CellStyleNm = "D61_Sur";
                        break;
                    case fldId.TANKA:
                    case fldId.GenTnk_Standard:
                    case fldId.GenTnk_LastSir:
                    case fldId.GenTnk_SoukoAvg:
                        m_SpdInfo.Fld[i].CellStyleNm = "D61_Tanka";
                        break;
                    case fldId.KIN:
                        m_SpdInfo.Fld[i].CellStyleNm = "D61_Kin";
                        break;
                    case fldId.MEI_SEQ:
                    case fldId.HIN_SYU_BNR:
                    case fldId.Hin_ZAIKO_YOUHI:
                    case fldId.Hin_GENKA_HOU:
                    case fldId.Hin_KNG_HSU_FL:
                        m_SpdInfo.Fld[i].CellStyleNm = "D61_Int";
                        break;
                    case fldId.Hin_TANI_JUR:
                    case fldId.Hin_HIRI_SUR:
                    case fldId.JUR:
                        m_SpdInfo.Fld[i].CellStyleNm = "D61_Jur";
                        break;
                    default:
                        m_SpdInfo.Fld[i].CellStyleNm = "D61_Text";
                        break;
                }
            }
            // Name and order-mark columns are filled from lookups, not typed, so they are flagged
            // IsSkip; in SpdSetCellState_OneLine they also fall to the default branch and become
            // uneditable.
            foreach (var f in new[] { fldId.SOUKO_RM, fldId.HIN_SYU_RM, fldId.SIRSK_RM, fldId.HTU_UMU })
            {
                m_SpdInfo.Fld[(int)f].IsSkip = true;
            }
            foreach (var f in new[] { fldId.SOUKO_CD, fldId.SOUKO_RM })
            {
                m_SpdInfo.Fld[(int)f].IsDisp = souko;
                m_SpdInfo.Fld[(int)f].IsYuko = souko;
            }
        }

        /// <summary>
        /// Registers the named styles used by SetSpdInfo, then sizes the sheet to C_FLD_ALL columns
        /// with no rows; returns -1 with PO_ErrMsg set at the first registration that returns
        /// nonzero, and the later styles are then not added.
        /// </summary>
        private int SpdInitialize(ref string PO_ErrMsg)
        {
            var spd = spd1;
            if (SpdComm.AddNamedStyle_Text(ref spd, "D61_Text", ref PO_ErrMsg, 60, false) != 0) return -1;
            if (SpdComm.AddNamedStyle_CheckBox(ref spd, "D61_Check", ref PO_ErrMsg) != 0) return -1;
            // Quantity, unit price and weight styles take their decimal places from the FK01 digit
            // settings while amount and integer styles use 0; the limits match those SetEditor
            // gives the numeric editor for the same fields.
            if (SpdComm.AddNamedStyle_Currency(ref spd, "D61_Sur", FK01.gKetaSUR_SYOSU_DISP, -9999999, 9999999, true, ref PO_ErrMsg, true, false) != 0) return -1;
            if (SpdComm.AddNamedStyle_Currency(ref spd, "D61_Tanka", FK01.gKetaTANKA_SYOSU_DISP, -999999999, 999999999, true, ref PO_ErrMsg, true, false) != 0) return -1;
            if (SpdComm.AddNamedStyle_Currency(ref spd, "D61_Kin", 0, -99999999999, 99999999999, true, ref PO_ErrMsg, true, false) != 0) return -1;
            if (SpdComm.AddNamedStyle_Currency(ref spd, "D61_Int", 0, -999999999, 999999999, false, ref PO_ErrMsg, true, false) != 0) return -1;
            if (SpdComm.AddNamedStyle_Currency(ref spd, "D61_Jur", FK01.gKetaJUR_SYOSU_CALC, -9999999, 9999999, true, ref PO_ErrMsg, true, false) != 0) return -1;

            spd1_Main.RowCount = 0;
            spd1_Main.ColumnCount = C_FLD_ALL;
            spd1_Main.RowHeader.ColumnCount = 1;
            string[] caps = { "削", "伝区", "部品コード", "品名", "型番・規格", "倉庫", "倉庫名", "構成数量", "所要数量", "種別", "単位",
                              "払出単価", "払出金額", "仕入先", "仕入先名", "備考", "ﾁｪｯｸ", "発注" };
            int[] widths = { 28, 80, 90, 170, 110, 50, 70, 70, 70, 50, 40, 80, 90, 60, 90, 120, 36, 36 };
            for (int i = 0; i < C_FLD_ALL; i++)
            {
                // Only display fields get a caption and width; a display field can still be hidden
                // by IsDisp, as the warehouse columns are when warehouse use is off.
                if (i < C_FLD_DSP)
                {
                    spd1_Main.ColumnHeader.Cells[0, i].Value = caps[i];
                    spd1_Main.Columns[i].Width = widths[i];
                    spd1_Main.Columns[i].Visible = m_SpdInfo.Fld[i].IsDisp;
                }
                else
                {
                    spd1_Main.Columns[i].Visible = false;
                }
            }
            return 0;
        }

        #endregion

        #region 明細の表示と読取り

        /// <summary>明細のリストをスプレッドに出す (入力できるときは最後に空の行)</summary>
        private int SetSpdFromList(List<CLS_D61_Prd.gtypPrdBd> PI_Lst, ref string PO_ErrMsg)
        {
            // HideEditor runs first so a pending editor value is written to the old rows before
            // the grid is emptied.
            try
            {
                HideEditor(false);
                spd1_Main.RowCount = 0;
                // A null list shows no lines, and lines already marked Del are skipped so deleted
                // details never reappear.
                foreach (var b in PI_Lst ?? new List<CLS_D61_Prd.gtypPrdBd>())
                {
                    if (b.KousinSiji == CLS_D61_Prd.enmKouSiji.Del) continue;
                    int row = spd1_Main.RowCount;
                    SpdAddNewRow(row);
                    SetSpd_OneLine(row, b);
                }
                // The trailing blank row is added only when row adding and value editing are both
                // allowed; ReadSpdToList ignores it because its code, name, remark and amount are
                // all empty.
                if (m_GamenKyoka.RowAdd && m_GamenKyoka.EditValue)
                {
                    SpdAddNewRow(spd1_Main.RowCount);
                }
                SpdReNumber();
                return 0;
            }
            catch (Exception ex)
            {
                // Any exception becomes a message and -255; rows added before it stay in the grid.
                PO_ErrMsg = ErrText(ex);
                return -255;
            }
        }

        /// <summary>
        /// Writes one detail into the grid row. The type name comes from m_Denku when the code is
        /// found there, else from the detail's own DENKU_RM, and the shown text is code, a space
        /// and name, trimmed so a blank name leaves just the code.
        /// </summary>
        private void SetSpd_OneLine(int PI_Row, CLS_D61_Prd.gtypPrdBd b)
        {
            int di = FK07.FK07_GetDenkuIdx(ref m_Denku, b.DENKU_CD);
            string denkuRm = di >= 0 && di < m_Denku.Length ? m_Denku[di].DENKU_RM : b.DENKU_RM;
            SetCellStr(PI_Row, fldId.DENKU_CD, b.DENKU_CD);
            SetCellStr(PI_Row, fldId.DENKU_RM, (b.DENKU_CD + " " + denkuRm).Trim());
            SetCellStr(PI_Row, fldId.HIN_CD, b.HIN_CD);
            SetCellStr(PI_Row, fldId.HIN_NM1, b.HIN_NM1);
            SetCellStr(PI_Row, fldId.KIKAKU, b.KIKAKU);
            SetCellStr(PI_Row, fldId.SOUKO_CD, b.SOUKO_CD);
            SetCellStr(PI_Row, fldId.SOUKO_RM, b.SOUKO_RM);
            SetCellDec(PI_Row, fldId.KOUSEI_SUR, b.KOUSEI_SUR);
            SetCellDec(PI_Row, fldId.SUR, b.SUR);
            SetCellStr(PI_Row, fldId.HIN_SYU_CD, b.HIN_SYU_CD);
            SetCellStr(PI_Row, fldId.HIN_SYU_RM, b.HIN_SYU_RM);
            SetCellDec(PI_Row, fldId.HIN_SYU_BNR, (int)b.HIN_SYU_BNR);
            SetCellStr(PI_Row, fldId.TANI_NM, b.TANI_NM);
            SetCellDec(PI_Row, fldId.TANKA, b.TANKA);
            SetCellDec(PI_Row, fldId.KIN, b.KIN);
            SetCellStr(PI_Row, fldId.SIRSK_CD, b.SIRSK_CD);
            SetCellStr(PI_Row, fldId.SIRSK_RM, b.SIRSK_RM);
            SetCellStr(PI_Row, fldId.BIKOU, b.BIKOU);
            // CHECK_MK is stored as a number; any nonzero value shows as a ticked box.
            spd1_Main.Cells[PI_Row, (int)fldId.CHECK_MK].Value = b.CHECK_MK != 0;
            // The order mark is set when RelayHtuMeiCnt is above 0; SpdSetCellState_OneLine reads
            // it to lock the delete check, the row type and the part code of a parts row.
            SetCellStr(PI_Row, fldId.HTU_UMU, b.RelayHtuMeiCnt > 0 ? "有" : "");
            SetCellDec(PI_Row, fldId.MEI_SEQ, b.MEI_SEQ);
            SetCellDec(PI_Row, fldId.Hin_TANI_JUR, b.Hin_TANI_JUR);
            SetCellDec(PI_Row, fldId.Hin_HIRI_SUR, b.Hin_HIRI_SUR);
            SetCellDec(PI_Row, fldId.Hin_ZAIKO_YOUHI, (int)b.Hin_ZAIKO_YOUHI);
            SetCellDec(PI_Row, fldId.Hin_GENKA_HOU, (int)b.Hin_GENKA_HOU);
            // Weight is recomputed from the line rather than stored: quantity 3 with a unit weight
            // of 1.5 gives 4.5.
            SetCellDec(PI_Row, fldId.JUR, b.SUR * b.Hin_TANI_JUR);
            SetCellDec(PI_Row, fldId.GenTnk_Standard, b.GenTnk_Standard);
            SetCellDec(PI_Row, fldId.GenTnk_LastSir, b.GenTnk_LastSir);
            SetCellDec(PI_Row, fldId.GenTnk_SoukoAvg, b.GenTnk_SoukoAvg);
            // Non-parts rows get their number cells blanked after they were written, so such a row
            // never shows quantities or amounts.
            if (b.DENKU_CD != C_DENKU_BUZAI) ClearNumCells(PI_Row);
            // Runs last because it reads the row type, delete check and order mark written above.
            SpdSetCellState_OneLine(PI_Row);
        }

        // 記事・メモの行は数量・単価・金額を空欄にする
        private void ClearNumCells(int PI_Row)
        {
            foreach (var f in new[] { fldId.KOUSEI_SUR, fldId.SUR, fldId.TANKA, fldId.KIN, fldId.JUR })
            {
                // Cells are set to null rather than 0 so they display empty.
                spd1_Main.Cells[PI_Row + m_SpdInfo.Fld[(int)f].Dan, m_SpdInfo.Fld[(int)f].Retu].Value = null;
            }
        }

        /// <summary>
        /// スプレッドの明細を PO_Lst にする。元の伝票の明細 (m_PrdOld) は明細SEQで引き継ぎ、新しい行は追加、削除チェックの行は削除の指示にする。
        /// 空の行は読まない。部材の行に部品コードがなければエラー (PO_Ctl はスプレッド)。
        /// </summary>
        private int ReadSpdToList(ref List<CLS_D61_Prd.gtypPrdBd> PO_Lst, ref Control PO_Ctl, ref string PO_ErrMsg)
        {
            var oldLst = m_PrdOld.Bd ?? new List<CLS_D61_Prd.gtypPrdBd>();
            var lst = new List<CLS_D61_Prd.gtypPrdBd>();
            var seen = new List<int>();
            int maxSeq = 0;
            // maxSeq starts above every MEI_SEQ in the loaded document and in the grid, so a
            // number handed to a new row cannot clash with either; old numbers 1 to 3 and a grid
            // row holding 5 give 6 to the first new row.
            foreach (var o in oldLst) maxSeq = Math.Max(maxSeq, o.MEI_SEQ);
            for (int r = 0; r < spd1_Main.RowCount; r += m_SpdInfo.DanSuu)
            {
                maxSeq = Math.Max(maxSeq, (int)CellDec(r, fldId.MEI_SEQ));
            }
            int lineNo = 0;
            for (int r = 0; r < spd1_Main.RowCount; r += m_SpdInfo.DanSuu)
            {
                int seq = (int)CellDec(r, fldId.MEI_SEQ);
                string denku = CellStr(r, fldId.DENKU_CD);
                // Every type other than C_DENKU_KIJI and "A91" counts as a parts row here, so such
                // a row needs a part code.
                bool buzai = denku != C_DENKU_KIJI && denku != "A91";
                // seq 0 marks a row that was never numbered; other rows are matched to the loaded
                // detail with the same MEI_SEQ, and a row with no match starts from a fresh
                // Initialize.
                int oldIdx = seq == 0 ? -1 : oldLst.FindIndex(o => o.MEI_SEQ == seq);
                var b = oldIdx >= 0 ? oldLst[oldIdx] : new CLS_D61_Prd.gtypPrdBd();
                if (oldIdx < 0) b.Initialize();
                // seen collects every nonzero seq in the grid, checked-delete and empty rows
                // included, so the closing loop does not add a second delete for them.
                if (seq != 0) seen.Add(seq);
                // A checked row becomes a Del instruction only when it matches a loaded detail; an
                // unsaved checked row is simply dropped.
                if (CellBool(r, fldId.DelChk))
                {
                    if (oldIdx >= 0)
                    {
                        b.KousinSiji = CLS_D61_Prd.enmKouSiji.Del;
                        lst.Add(b);
                    }
                    continue;
                }
                string hinCd = buzai ? CellStr(r, fldId.HIN_CD) : "";
                // A row with no code, name and remark and a zero amount counts as empty and is
                // treated like a deleted one; on non-parts rows the code column is ignored because
                // hinCd is forced blank.
                if (hinCd == "" && CellStr(r, fldId.HIN_NM1) == "" && CellStr(r, fldId.BIKOU) == "" && CellDec(r, fldId.KIN) == 0m)
                {
                    if (oldIdx >= 0)
                    {
                        b.KousinSiji = CLS_D61_Prd.enmKouSiji.Del;
                        lst.Add(b);
                    }
                    continue;
                }
                if (buzai && hinCd == "")
                {
                    spd1_Main.SetActiveCell(r, (int)fldId.HIN_CD);
                    m_curRow = r;
                    m_curCol = (int)fldId.HIN_CD;
                    PO_Ctl = spd1;
                    PO_ErrMsg = (r / m_SpdInfo.DanSuu + 1) + "行目の部品コードを入力して下さい。";
                    return -1;
                }
                // LINE_NO counts only kept rows, so line numbers stay consecutive when empty or
                // deleted rows sit between them.
                b.LINE_NO = ++lineNo;
                b.DENKU_CD = denku;
                b.HIN_CD = hinCd;
                b.HIN_NM1 = CellStr(r, fldId.HIN_NM1);
                b.KIKAKU = CellStr(r, fldId.KIKAKU);
                b.SOUKO_CD = CellStr(r, fldId.SOUKO_CD);
                b.HIN_SYU_CD = CellStr(r, fldId.HIN_SYU_CD);
                b.KOUSEI_SUR = CellDec(r, fldId.KOUSEI_SUR);
                b.SUR = CellDec(r, fldId.SUR);
                b.TANI_NM = CellStr(r, fldId.TANI_NM);
                b.TANKA = CellDec(r, fldId.TANKA);
                b.KIN = CellDec(r, fldId.KIN);
                b.BIKOU = CellStr(r, fldId.BIKOU);
                b.CHECK_MK = CellBool(r, fldId.CHECK_MK) ? 1 : 0;
                b.SIRSK_CD = CellStr(r, fldId.SIRSK_CD);
                if (oldIdx >= 0)
                {
                    b.KousinSiji = CLS_D61_Prd.enmKouSiji.Upd;
                }
                else
                {
                    // 構成から作った行は明細SEQを持つ。入力で足した行は新しい明細SEQ
                    b.MEI_SEQ = seq != 0 ? seq : ++maxSeq;
                    b.JDATA_NO = m_PrdNew.JDATA_NO;
                    b.JMEI_SEQ = m_PrdNew.JMEI_SEQ;
                    b.KousinSiji = CLS_D61_Prd.enmKouSiji.Add;
                    // Writing the number back into the grid means a later read finds the same
                    // nonzero seq and keeps it instead of taking another new number.
                    SetCellDec(r, fldId.MEI_SEQ, b.MEI_SEQ);
                }
                lst.Add(b);
            }
            // Loaded details whose MEI_SEQ never appeared in the grid are added as Del
            // instructions after the grid rows.
            foreach (var o in oldLst)
            {
                if (seen.Contains(o.MEI_SEQ)) continue;
                var d = o;
                d.KousinSiji = CLS_D61_Prd.enmKouSiji.Del;
                lst.Add(d);
            }
            PO_Lst = lst;
            return 0;
        }

        #endregion

        #region 行の追加・番号・状態

        /// <summary>PI_RowPos に入力用の行を 1 つ挿入する (伝区は部材)</summary>
        private void SpdAddNewRow(int PI_RowPos)
        {
            var sheet = spd1_Main;
            // AddNewRow takes the sheet by ref, so the reference is stored back into spd1_Main
            // after the call.
            SpdComm2.AddNewRow(ref m_SpdInfo, ref sheet, PI_RowPos, SpdComm2.cellBorderType.Meisai_Top, "");
            spd1_Main = sheet;
            if (m_nInitDenkuIdx >= 0 && m_nInitDenkuIdx < m_Denku.Length)
            {
                SetCellStr(PI_RowPos, fldId.DENKU_CD, m_Denku[m_nInitDenkuIdx].DENKU_CD);
                SetCellStr(PI_RowPos, fldId.DENKU_RM, m_Denku[m_nInitDenkuIdx].DENKU_CD + " " + m_Denku[m_nInitDenkuIdx].DENKU_RM);
            }
            // Unticked check boxes and MEI_SEQ 0 mark the row as unsaved, which ReadSpdToList
            // relies on to treat it as a new line.
            spd1_Main.Cells[PI_RowPos, (int)fldId.DelChk].Value = false;
            spd1_Main.Cells[PI_RowPos, (int)fldId.CHECK_MK].Value = false;
            SetCellDec(PI_RowPos, fldId.MEI_SEQ, 0);
            SpdSetCellState_OneLine(PI_RowPos);
        }

        /// <summary>行見出しの番号を 1 から振り直す</summary>
        private void SpdReNumber()
        {
            for (int r = 0; r < spd1_Main.RowCount; r += m_SpdInfo.DanSuu)
            {
                // The header shows the line number, not the sheet row; with DanSuu 1 sheet row 2
                // is labelled "3".
                spd1_Main.RowHeader.Cells[r, 0].Value = (r / m_SpdInfo.DanSuu + 1).ToString();
            }
        }

        /// <summary>
        /// 行のセルの入力可否: 部材の行は部材の項目、記事・メモの行は品名・備考・チェック (記事は商品コード欄に摘要コード)。
        /// 削除チェックの行は削除チェックだけ、発注済の行は削除できない。
        /// </summary>
        private void SpdSetCellState_OneLine(int PI_Row)
        {
            var sheet = spd1_Main;
            string denku = CellStr(PI_Row, fldId.DENKU_CD);
            bool kiji = denku == C_DENKU_KIJI;
            bool buzai = !kiji && denku != "A91";
            bool del = CellBool(PI_Row, fldId.DelChk);
            bool htuSumi = CellStr(PI_Row, fldId.HTU_UMU) != "";
            // edit is false on a checked-delete row, so on such a row only the delete box itself
            // can stay editable.
            bool edit = m_GamenKyoka.EditValue && !del;
            for (int i = 0; i < C_FLD_DSP; i++)
            {
                bool e;
                switch ((fldId)i)
                {
                    case fldId.DelChk:
                        // The delete box needs value editing, row-delete permission and no order
                        // mark, so an ordered line cannot be marked for deletion.
                        e = m_GamenKyoka.EditValue && m_GamenKyoka.RowDel && !htuSumi;
                        break;
                    case fldId.DENKU_RM:
                        e = edit && !htuSumi;
                        break;
                    case fldId.HIN_CD:
                        // On C_DENKU_KIJI rows the code column stays open even with an order mark;
                        // on parts rows it closes once the line is ordered.
                        e = edit && (kiji || (buzai && !htuSumi));
                        break;
                    case fldId.HIN_NM1:
                    case fldId.BIKOU:
                    case fldId.CHECK_MK:
                        e = edit;
                        break;
                    case fldId.SOUKO_CD:
                        e = edit && buzai && FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari;
                        break;
                    case fldId.KIKAKU:
                    case fldId.KOUSEI_SUR:
                    case fldId.SUR:
                    case fldId.TANI_NM:
                    case fldId.TANKA:
                    case fldId.KIN:
                    case fldId.SIRSK_CD:
                        e = edit && buzai;
                        break;
                    default:
                        e = false;
                        break;
                }
                // Editable cells get Editable_NoSkip and all others UnEditable_Skip; SetEditor
                // later reads this state to choose or withhold an editor.
                SpdComm.SetCellState(ref sheet, PI_Row, i, e ? SpdComm.genmCellState.Editable_NoSkip : SpdComm.genmCellState.UnEditable_Skip);
            }
            // Checked-delete rows are greyed; the colour is reset to black when the check is
            // removed.
            spd1_Main.Rows[PI_Row].ForeColor = del ? Color.Gray : Color.Black;
        }

        #endregion

        #region エディタ (セルに重ねる入力項目)

        /// <summary>
        /// セル (行, 列) をアクティブにし、その項目のエディタをセルに重ねて出す。PI_EditorFocus: エディタにフォーカス、
        /// PI_SelectAll: 値を全選択する
        /// </summary>
        private void ShowEditor(int PI_Row, int PI_Col, bool PI_EditorFocus, bool PI_SelectAll)
        {
            string msg = "";
            try
            {
                // Out-of-range rows and negative columns return without changing the current cell.
                if (PI_Row < 0 || PI_Row >= spd1_Main.RowCount || PI_Col < 0) return;
                m_curRow = PI_Row;
                m_curCol = PI_Col;
                m_curEditor = null;
                if (PI_EditorFocus) ShowSetumei("", PI_Row, PI_Col);
                spd1_Main.SetActiveCell(PI_Row, PI_Col);
                spd1.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest);

                // SetEditor may leave m_curEditor null for cells with no editor; the active cell
                // has then still moved but nothing is overlaid.
                SetEditor();
                if (m_curEditor == null) return;
                // The value is loaded and the editor sized before it is shown, so it never appears
                // with the previous cell's value or position.
                EditorUpdateFromCell();
                ResizeEditor();
                m_curEditor.Show();
                m_curEditor.BringToFront();
                if (PI_EditorFocus) m_curEditor.Focus();
                if (PI_SelectAll && m_curEditor is TextBoxBase tb) tb.SelectAll();
            }
            catch (Exception ex)
            {
                msg = ErrText(ex);
            }
            finally
            {
                // Errors are reported in a message box here rather than passed to the caller.
                if (msg != "") MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        /// <summary>今のセルの項目のエディタを決める (入力できないセルは、コードの項目だけ読取専用で出す)</summary>
        private void SetEditor()
        {
            m_curEditor = null;
            int fld = -1, top = 0;
            // GetSpdFldIdx turns the current row and column into a field index; the editable test
            // uses the state set by SpdSetCellState_OneLine.
            SpdComm2.GetSpdFldIdx(ref m_SpdInfo, m_curRow, m_curCol, ref fld, ref top);
            var sheet = spd1_Main;
            bool editable = SpdComm.GetCellState_Editable(ref sheet, m_curRow, m_curCol);
            switch ((fldId)fld)
            {
                case fldId.DENKU_RM:
                    if (editable) m_curEditor = cboEditor_Denku;
                    break;
                case fldId.HIN_CD:
                case fldId.SOUKO_CD:
                case fldId.SIRSK_CD:
                    // Code fields get an editor even when locked, as read-only; a code field
                    // hidden by IsDisp, as the warehouse is when warehouse use is off, gets none.
                    if (!m_SpdInfo.Fld[fld].IsDisp) break;
                    // Part codes allow 20 characters, warehouse and supplier codes 10.
                    txtEditorStr_Cd.MaxLength = (fldId)fld == fldId.HIN_CD ? 20 : 10;
                    txtEditorStr_Cd.ReadOnly = !editable;
                    m_curEditor = txtEditorStr_Cd;
                    break;
                case fldId.HIN_NM1:
                case fldId.KIKAKU:
                case fldId.BIKOU:
                case fldId.TANI_NM:
                    if (!editable) break;
                    // The unit name allows 4 characters and the other text fields 40.
                    txtEditorStr_Nm.MaxLength = (fldId)fld == fldId.TANI_NM ? 4 : 40;
                    txtEditorStr_Nm.ReadOnly = false;
                    m_curEditor = txtEditorStr_Nm;
                    break;
                case fldId.KOUSEI_SUR:
                case fldId.SUR:
                    if (!editable) break;
                    // One numeric editor is reconfigured per field; its first input argument grows
                    // with the limit, 7 for ±9999999, 9 for ±999999999 and 11 for ±99999999999,
                    // matching the cell styles in SpdInitialize.
                    txtEditorNum.SetInputFields(7, FK01.gKetaSUR_SYOSU_DISP, "");
                    txtEditorNum.SetDisplayFields(FK01.gKetaSUR_SYOSU_DISP, ",");
                    txtEditorNum.orgMinValue = -9999999;
                    txtEditorNum.orgMaxValue = 9999999;
                    m_curEditor = txtEditorNum;
                    break;
                case fldId.TANKA:
                    if (!editable) break;
                    txtEditorNum.SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "");
                    txtEditorNum.SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",");
                    txtEditorNum.orgMinValue = -999999999;
                    txtEditorNum.orgMaxValue = 999999999;
                    m_curEditor = txtEditorNum;
                    break;
                case fldId.KIN:
                    if (!editable) break;
                    txtEditorNum.SetInputFields(11, 0, "");
                    txtEditorNum.SetDisplayFields(0, ",");
                    txtEditorNum.orgMinValue = -99999999999m;
                    txtEditorNum.orgMaxValue = 99999999999m;
                    m_curEditor = txtEditorNum;
                    break;
            }
            // The field index in Tag tells EditorUpdateFromCell which cell to load.
            if (m_curEditor != null) m_curEditor.Tag = fld;
        }

        /// <summary>出しているエディタに今のセルの値を入れる (変更済みの印は消す)</summary>
        private void EditorUpdateFromCell()
        {
            if (m_curEditor == null) return;
            int fld = Convert.ToInt32(m_curEditor.Tag);
            // Values are read from the line's top row; the cell helpers add each field's own row
            // offset.
            int top = m_curRow - m_curRow % m_SpdInfo.DanSuu;
            if (m_curEditor is Ctl_GcColorNum num)
            {
                num.ValueSign = ValueSignControl.Both;
                num.Value = CellDec(top, (fldId)fld);
                num.Modified = false;
            }
            else if (m_curEditor is Ctl_GcColorCombo cbo)
            {
                // The combo position is the index of the row's type code in m_Denku, which is -1
                // when the code is not found there.
                cbo.SelectedIndex = FK07.FK07_GetDenkuIdx(ref m_Denku, CellStr(top, fldId.DENKU_CD));
                cbo.Modified = false;
            }
            else if (m_curEditor is Ctl_GcColorText txt)
            {
                txt.Text = CellStr(top, (fldId)fld);
                // Modified is cleared after loading so only later typing marks the editor as
                // changed.
                txt.Modified = false;
                // 倉庫は打ったコードを引き直す。記事の行は摘要の検索の初期値
                if ((fldId)fld == fldId.SOUKO_CD) m_MeisaiInput_Souko.Initialize();
                // On C_DENKU_KIJI rows txtTekiCd is seeded with the code already in the row; on
                // other rows it is cleared.
                txtTekiCd.Text = CellStr(top, fldId.DENKU_CD) == C_DENKU_KIJI ? CellStr(top, fldId.HIN_CD) : "";
            }
        }

        /// <summary>エディタを今のセルの位置と大きさに合わせる</summary>
        private void ResizeEditor()
        {
            if (m_curEditor == null) return;
            var spd = spd1;
            var sheet = spd1_Main;
            Rectangle rct = SpdComm.GetCellRectangle(ref spd, ref sheet, m_curRow, m_curCol);
            if (rct.IsEmpty) return;
            // The editor sits one pixel inside the cell and is never smaller than 10 by 10: an 80
            // by 20 cell gives a 78 by 18 editor at its left + 1, top + 1.
            m_curEditor.SetBounds(rct.Left + 1, rct.Top + 1, Math.Max(10, rct.Width - 2), Math.Max(10, rct.Height - 2));
        }

        /// <summary>エディタの値をセルに入れてエディタを隠す。PI_SpdFocus: スプレッドにフォーカスを戻す</summary>
        private void HideEditor(bool PI_SpdFocus)
        {
            if (m_curEditor == null) return;
            // The editor's value is written back before hiding; the second null test covers a
            // write-back that leaves no current editor.
            CellUpdateFromEditor(null);
            if (m_curEditor == null) return;
            m_curEditor.Hide();
            m_curEditor = null;
            if (PI_SpdFocus && spd1.CanFocus) spd1.Focus();
        }

        private void cboEditor_Denku_KeyDown(object sender, KeyEventArgs e)
        {
            FncItiranKeyDown(sender, e);
        }

        #endregion

        #region 行メニュー

        /// <summary>行メニューの項目を、行 (右クリックした行見出し・入力中の行) と入力の許可で使えるものにする (0:正常)</summary>
        private int ChangeMenuEnabled(int PI_Row, ref string PO_ErrMsg)
        {
            PO_ErrMsg = "";
            // Choosing a different row from the row header commits the editor and makes that row
            // current; the column falls back to the part code when none was set.
            if (PI_Row >= 0 && PI_Row < spd1_Main.RowCount && PI_Row != m_curRow)
            {
                HideEditor(false);
                m_curRow = PI_Row;
                if (m_curCol < 0) m_curCol = (int)fldId.HIN_CD;
            }
            // A negative row gives top -1, which disables every item through has.
            int top = PI_Row < 0 ? -1 : PI_Row - PI_Row % m_SpdInfo.DanSuu;
            bool has = top >= 0 && top < spd1_Main.RowCount && m_GamenKyoka.RowEdt;
            mnuRowIns.Enabled = has && m_GamenKyoka.RowIns;
            mnuMultiRowIns.Enabled = has && m_GamenKyoka.RowIns;
            // Moving up needs a line above (top at least DanSuu) and moving down a line below; the
            // trailing blank row counts as a line here.
            mnuRowUp.Enabled = has && m_GamenKyoka.RowMov && top >= m_SpdInfo.DanSuu;
            mnuRowDown.Enabled = has && m_GamenKyoka.RowMov && top + m_SpdInfo.DanSuu < spd1_Main.RowCount;
            mnuAllRowDel.Enabled = has && m_GamenKyoka.RowDel;
            return 0;
        }

        // Ctrl+U: 行を一つ上へ
        private void mnuRowUp_Click(object sender, EventArgs e)
        {
            MoveRow(-1);
        }

        // Ctrl+D: 行を一つ下へ
        private void mnuRowDown_Click(object sender, EventArgs e)
        {
            MoveRow(1);
        }

        private void MoveRow(int PI_Dir)
        {
            // Swaps the current line with its neighbour: current row 3 with PI_Dir -1 swaps with
            // row 2, and a move past either end returns without change.
            int top = m_curRow - m_curRow % m_SpdInfo.DanSuu;
            int other = top + PI_Dir * m_SpdInfo.DanSuu;
            if (top < 0 || other < 0 || other >= spd1_Main.RowCount) return;
            int col = m_curCol;
            HideEditor(false);
            // All C_FLD_ALL columns are swapped, hidden ones included, so MEI_SEQ, the order mark
            // and the cost values travel with the line.
            for (int d = 0; d < m_SpdInfo.DanSuu; d++)
            {
                for (int c = 0; c < C_FLD_ALL; c++)
                {
                    object v = spd1_Main.Cells[top + d, c].Value;
                    spd1_Main.Cells[top + d, c].Value = spd1_Main.Cells[other + d, c].Value;
                    spd1_Main.Cells[other + d, c].Value = v;
                }
            }
            // Cell state depends on each row's own values, so both rows are recomputed after the
            // swap.
            SpdSetCellState_OneLine(top);
            SpdSetCellState_OneLine(other);
            SpdReNumber();
            // The editor reopens on the moved line at the same row offset and column, so the user
            // keeps working on the same line.
            ShowEditor(other + (m_curRow - top), col, true, false);
            ChangeKosinBtnStateToCanUse();
        }

        // Ctrl+L: すべての行に削除チェックを付ける (発注済の行を除く)
        private void mnuAllRowDel_Click(object sender, EventArgs e)
        {
            HideEditor(false);
            var sheet = spd1_Main;
            for (int r = 0; r < spd1_Main.RowCount; r += m_SpdInfo.DanSuu)
            {
                // Rows whose delete box is locked (no permission, no editing, or an order mark)
                // and rows already ticked are left alone.
                if (!SpdComm.GetCellState_Editable(ref sheet, r, (int)fldId.DelChk) || CellBool(r, fldId.DelChk)) continue;
                spd1_Main.Cells[r, (int)fldId.DelChk].Value = true;
                // Each ticked row is greyed and locked; RefreshTotal(-1) afterwards totals the
                // whole grid once more.
                SpdInput_On_DelChk(r);
            }
            RefreshTotal(-1);
            ChangeKosinBtnStateToCanUse();
        }

        #endregion

        #region セル入力時の処理

        // 削除チェック: 行の入力可否を変え、合計を出し直す
        private void SpdInput_On_DelChk(int PI_Row)
        {
            // Works from the line's top row, so a click on any sheet row of the line is accepted;
            // rows outside the grid are ignored.
            int top = PI_Row - PI_Row % m_SpdInfo.DanSuu;
            if (top < 0 || top >= spd1_Main.RowCount) return;
            SpdSetCellState_OneLine(top);
            RefreshTotal(top);
        }

        // 伝区: 記事・メモの行にしたら部材の項目を空にする
        private void SpdInput_On_Denku(int PI_Row, bool PI_ReCalc, bool PI_RefreshTotal)
        {
            string denku = CellStr(PI_Row, fldId.DENKU_CD);
            // Any type other than C_DENKU_BUZAI clears the part fields and numbers; switching back
            // to a parts row does not restore them.
            if (denku != C_DENKU_BUZAI)
            {
                foreach (var f in new[] { fldId.HIN_CD, fldId.KIKAKU, fldId.SOUKO_CD, fldId.SOUKO_RM, fldId.HIN_SYU_CD, fldId.HIN_SYU_RM,
                                          fldId.TANI_NM, fldId.SIRSK_CD, fldId.SIRSK_RM })
                {
                    SetCellStr(PI_Row, f, "");
                }
                ClearNumCells(PI_Row);
                m_MeisaiInput_Hin.Initialize();
            }
            // State is updated in both cases because the row type decides which cells are
            // editable.
            SpdSetCellState_OneLine(PI_Row);
            if (PI_RefreshTotal) RefreshTotal(PI_Row);
        }

        // 部品コードを消した: 部材の行は商品から出した項目を空にする (記事・メモの行の品名は残す)
        private void SpdInput_On_HinCd_Clear(int PI_Row, bool PI_ReCalc, bool PI_RefreshTotal)
        {
            // Non-parts rows are left untouched, so a name typed on such a row survives clearing
            // its code.
            if (CellStr(PI_Row, fldId.DENKU_CD) != C_DENKU_BUZAI) return;
            foreach (var f in new[] { fldId.HIN_NM1, fldId.KIKAKU, fldId.SOUKO_CD, fldId.SOUKO_RM, fldId.HIN_SYU_CD, fldId.HIN_SYU_RM, fldId.TANI_NM })
            {
                SetCellStr(PI_Row, f, "");
            }
            // Number and item fields are set to 0 rather than blank, so quantity, price, amount
            // and the hidden item values all reset.
            foreach (var f in new[] { fldId.KOUSEI_SUR, fldId.SUR, fldId.TANKA, fldId.KIN, fldId.JUR, fldId.HIN_SYU_BNR, fldId.Hin_TANI_JUR,
                                      fldId.Hin_HIRI_SUR, fldId.Hin_ZAIKO_YOUHI, fldId.Hin_GENKA_HOU, fldId.Hin_KNG_HSU_FL,
                                      fldId.GenTnk_Standard, fldId.GenTnk_LastSir, fldId.GenTnk_SoukoAvg })
            {
                SetCellDec(PI_Row, f, 0m);
            }
            if (PI_RefreshTotal) RefreshTotal(PI_Row);
        }

        // 部品コードを入れた: 商品マスタの品名・規格・倉庫・種別・単位、構成数量 (なければ 1)、所要数量、原価の払出単価と金額
        private void SpdInput_On_HinCd_Input(int PI_Row, FK02.gtypHin_Rec PI_Hin, bool PI_ReCalc, bool PI_RefreshTotal)
        {
            string msg = "";
            // Item data is only applied to C_DENKU_BUZAI rows; on other rows the looked-up item is
            // ignored.
            if (CellStr(PI_Row, fldId.DENKU_CD) != C_DENKU_BUZAI) return;
            SetCellStr(PI_Row, fldId.HIN_NM1, PI_Hin.HIN_NM);
            SetCellStr(PI_Row, fldId.KIKAKU, PI_Hin.HIN_NM2);
            SetCellStr(PI_Row, fldId.TANI_NM, PI_Hin.TANI_NM);
            // Warehouse values are taken from the item only when warehouse use is enabled.
            if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
            {
                SetCellStr(PI_Row, fldId.SOUKO_CD, PI_Hin.SOUKO_CD);
                SetCellStr(PI_Row, fldId.SOUKO_RM, PI_Hin.M50_SOUKO_RM);
            }
            // The item type name and class come from m_Hinsyu; a type code not found there gives
            // an empty name and class 0.
            int hi = FK07.FK07_GetHinsyuIdx(ref m_Hinsyu, PI_Hin.HIN_SYU_CD_PRD);
            SetCellStr(PI_Row, fldId.HIN_SYU_CD, PI_Hin.HIN_SYU_CD_PRD);
            SetCellStr(PI_Row, fldId.HIN_SYU_RM, hi >= 0 && hi < m_Hinsyu.Length ? m_Hinsyu[hi].HIN_SYU_RM : "");
            SetCellDec(PI_Row, fldId.HIN_SYU_BNR, hi >= 0 && hi < m_Hinsyu.Length ? (int)m_Hinsyu[hi].HIN_SYU_BNR : 0);
            SetCellDec(PI_Row, fldId.Hin_TANI_JUR, PI_Hin.TANI_JUR);
            SetCellDec(PI_Row, fldId.Hin_HIRI_SUR, PI_Hin.HIRI_SUR);
            SetCellDec(PI_Row, fldId.Hin_ZAIKO_YOUHI, PI_Hin.ZAIKO_YOUHI);
            SetCellDec(PI_Row, fldId.Hin_GENKA_HOU, PI_Hin.GENKA_HOU);
            SetCellDec(PI_Row, fldId.Hin_KNG_HSU_FL, (int)PI_Hin.KNG_HSU_FL);
            // The standard cost is stored before ResetGentanka_Line, which reads it back from the
            // row as the fallback price.
            SetCellDec(PI_Row, fldId.GenTnk_Standard, PI_Hin.HGEN_TNK_NUKI);
            // A zero composition quantity becomes 1, so with a production quantity of 10 the
            // required quantity becomes 10.
            if (CellDec(PI_Row, fldId.KOUSEI_SUR) == 0m) SetCellDec(PI_Row, fldId.KOUSEI_SUR, 1m);
            // A cost lookup error is shown but entry continues; the row's unit price then keeps
            // the value it had.
            if (ResetGentanka_Line(PI_Row, m_KjnDate.GenkaKjnYmd, ref msg) < 0)
            {
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            // The chain runs with PI_RefreshTotal false so totals are recomputed once at the end
            // of this method.
            SpdInput_On_KouseiSur(PI_Row, PI_ReCalc, false);
            m_MeisaiInput_Souko.SOUKO_CD = PI_Hin.SOUKO_CD;
            m_MeisaiInput_Souko.SOUKO_RM = PI_Hin.M50_SOUKO_RM;
            m_MeisaiInput_Souko.Souko_JIGYOU_CD = PI_Hin.M50_JIGYOU_CD;

            // 最後の行に入れたら、次の入力用の行を足す
            if (PI_Row + m_SpdInfo.DanSuu >= spd1_Main.RowCount && m_GamenKyoka.RowAdd)
            {
                SpdAddNewRow(spd1_Main.RowCount);
                SpdReNumber();
            }
            if (PI_RefreshTotal) RefreshTotal(PI_Row);
        }

        // 倉庫: 倉庫別移動平均の商品は払出単価を決め直す
        private void SpdInput_On_Souko(int PI_Row, bool PI_ReCalc, bool PI_RefreshTotal)
        {
            string msg = "";
            // Only rows with a part code whose costing method is the warehouse moving average are
            // repriced; other rows keep their price when the warehouse changes.
            if (CellStr(PI_Row, fldId.HIN_CD) == "") return;
            if ((FKDef.genmGenkaHou)(int)CellDec(PI_Row, fldId.Hin_GENKA_HOU) != FKDef.genmGenkaHou.SoukoMovingAvg) return;
            if (ResetGentanka_Line(PI_Row, m_KjnDate.GenkaKjnYmd, ref msg) < 0)
            {
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            SpdInput_On_Tanka(PI_Row, PI_RefreshTotal);
        }

        // 構成数量: 所要数量 = 構成数量 × 生産数量 (構成数量が 0 の行はそのまま)、金額
        private void SpdInput_On_KouseiSur(int PI_Row, bool PI_ReCalc, bool PI_RefreshTotal)
        {
            decimal kousei = CellDec(PI_Row, fldId.KOUSEI_SUR);
            // A zero composition quantity keeps the typed required quantity; otherwise required
            // quantity is recomputed from the production quantity txtSur.
            if (kousei != 0m)
            {
                // A composition quantity of 2.5 with a production quantity of 4 gives 10, rounded
                // to gKetaSUR_SYOSU_CALC decimals; an empty production quantity counts as 0 and
                // gives 0.
                decimal sur = Com07.COM07_RoundDecimal(kousei * (txtSur.Value ?? 0m), FK01.gKetaSUR_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, true);
                SetCellDec(PI_Row, fldId.SUR, sur);
            }
            SpdInput_On_Sur(PI_Row, PI_ReCalc, PI_RefreshTotal);
        }

        // 所要数量: 重量と金額
        private void SpdInput_On_Sur(int PI_Row, bool PI_ReCalc, bool PI_RefreshTotal)
        {
            // Weight is quantity times the item's unit weight held in a hidden column: 4 × 0.25
            // gives 1.
            SetCellDec(PI_Row, fldId.JUR, CellDec(PI_Row, fldId.SUR) * CellDec(PI_Row, fldId.Hin_TANI_JUR));
            SpdInput_On_Tanka(PI_Row, PI_RefreshTotal);
        }

        // 払出単価: 金額 = 所要数量 × 単価 (完成品の金額端数処理)
        private void SpdInput_On_Tanka(int PI_Row, bool PI_RefreshTotal)
        {
            SetCellDec(PI_Row, fldId.KIN, CalcKin(CellDec(PI_Row, fldId.SUR), CellDec(PI_Row, fldId.TANKA)));
            if (PI_RefreshTotal) RefreshTotal(PI_Row);
        }

        private decimal CalcKin(decimal PI_Sur, decimal PI_Tanka)
        {
            // Amounts have no decimals and use the rounding kind from m_Target.KNG_HSU_FL, set in
            // Read_M52_HIN_Buzai from the finished item; 3 × 120.5 = 361.5 is rounded to a whole
            // number by that kind.
            return Com07.COM07_RoundDecimal(PI_Sur * PI_Tanka, 0, (Com07.Com07_RoundKbn)(int)m_Target.KNG_HSU_FL, true);
        }

        /// <summary>払出金額の合計 (削除チェックの行を除く) と完成品単価 (合計 ÷ 生産数量) を出す。PI_Row は変わった行 (-1 は全行)</summary>
        private void RefreshTotal(int PI_Row)
        {
            // The total is rebuilt from every row each time rather than adjusted for one row.
            m_BdTotal.Initialize();
            for (int r = 0; r < spd1_Main.RowCount; r += m_SpdInfo.DanSuu)
            {
                if (CellBool(r, fldId.DelChk)) continue;
                // Rows with neither code nor name, such as blank rows or remark-only rows, are not
                // counted.
                if (CellStr(r, fldId.HIN_CD) == "" && CellStr(r, fldId.HIN_NM1) == "") continue;
                m_BdTotal.LineCnt++;
                m_BdTotal.KIN += CellDec(r, fldId.KIN);
            }
            decimal sur = txtSur.Value ?? 0m;
            // With no rows and a zero production quantity both labels are blanked instead of
            // showing 0.
            if (spd1_Main.RowCount == 0 && sur == 0m)
            {
                lblKin.Text = "";
                lblTanka.Text = "";
                return;
            }
            SetNumericLabelText(lblKin, m_BdTotal.KIN);
            // Unit price is the total divided by the production quantity, rounded to
            // gKetaTANKA_SYOSU_CALC decimals: 1000 over 3 gives 333.33… cut to that many places; a
            // zero quantity shows 0.
            SetNumericLabelText(lblTanka, sur == 0m ? 0m : Com07.COM07_RoundDecimal(m_BdTotal.KIN / sur, FK01.gKetaTANKA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, false));
        }

        /// <summary>何か変えたら更新 (F5) を使えるようにする (新規・修正で、更新できる伝票のとき)</summary>
        private void ChangeKosinBtnStateToCanUse()
        {
            // F5 is enabled only in the Add_2 and Edit_2 modes and only when the document may be
            // updated; otherwise the call changes nothing.
            if ((m_Mode == MyMode.Add_2 || m_Mode == MyMode.Edit_2) && m_GamenKyoka.DbKousin)
            {
                SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse);
            }
        }

        #endregion

        #region 受注明細・構成・原価・在庫の読込

        /// <summary>受注明細 1 行を読む (0:正常 15:なし (受注データNo 0 を含む) 負:エラー)</summary>
        private int Read_D07_JYU_BD(int PI_JDataNo, int PI_JMeiSeq, ref typJyuMei PO_JyuMei, ref string PO_ErrMsg)
        {
            PO_JyuMei.Initialize();
            // Data number 0 returns 15 without reading, and PO_JyuMei stays initialized.
            if (PI_JDataNo == 0) return 15;
            string msg = "";
            var hd = new CLS_D06_Jyu.gtypJyuHd();
            int ret = m_clsJyu.GetOneDenpyo(PI_JDataNo, ref hd, ref msg);
            if (ret != 0)
            {
                // A return of 15 from the read leaves PO_ErrMsg untouched; only other failures
                // pass the message on.
                if (ret != 15) PO_ErrMsg = msg;
                return ret;
            }
            // A document without the requested line also returns 15.
            int idx = hd.Bd.FindIndex(x => x.JMEI_SEQ == PI_JMeiSeq);
            if (idx < 0) return 15;
            var jb = hd.Bd[idx];
            PO_JyuMei.Hd_JDATA_NO = hd.JDATA_NO;
            // The order number and part code are trimmed; the other fields are copied as read.
            PO_JyuMei.Hd_JYU_NO = hd.JYU_NO.Trim();
            PO_JyuMei.Hd_CNTER = hd.CNTER;
            PO_JyuMei.JMEI_SEQ = jb.JMEI_SEQ;
            PO_JyuMei.LINE_NO = jb.LINE_NO;
            PO_JyuMei.DENKU_CD = jb.DENKU_CD;
            PO_JyuMei.SYUKKA_FL = jb.SYUKKA_FL;
            PO_JyuMei.SOUKO_CD = jb.SOUKO_CD;
            PO_JyuMei.HIN_CD = jb.HIN_CD.Trim();
            PO_JyuMei.HIN_NM1 = jb.HIN_NM1;
            PO_JyuMei.KIKAKU = jb.KIKAKU;
            PO_JyuMei.HIN_SYU_CD = jb.HIN_SYU_CD;
            PO_JyuMei.KAZEI_CD = jb.KAZEI_CD;
            PO_JyuMei.ZEIRIT = jb.ZEIRIT;
            PO_JyuMei.TANKA_FL = jb.TANKA_FL;
            PO_JyuMei.IRI_SUR = jb.IRI_SUR;
            PO_JyuMei.CASE_SUR = jb.CASE_SUR;
            PO_JyuMei.TANI_JUR = jb.TANI_JUR;
            PO_JyuMei.SUR = jb.SUR;
            PO_JyuMei.TANI_NM = jb.TANI_NM;
            PO_JyuMei.JUR = jb.JUR;
            PO_JyuMei.TANKA = jb.TANKA;
            PO_JyuMei.KIN = jb.KIN;
            PO_JyuMei.ZEIOFF = jb.ZEIOFF;
            PO_JyuMei.ZEI = jb.ZEI;
            PO_JyuMei.IKKATUZEI = jb.IKKATUZEI;
            PO_JyuMei.GENTANKA = jb.GENTANKA;
            PO_JyuMei.GENKA = jb.GENKA;
            PO_JyuMei.GEN_ZEIOFF = jb.GEN_ZEIOFF;
            PO_JyuMei.GEN_ZEI = jb.GEN_ZEI;
            PO_JyuMei.NOUKI_YMD = jb.NOUKI_YMD;
            PO_JyuMei.GAI_TANKA = jb.GAI_TANKA;
            PO_JyuMei.GAI_KIN = jb.GAI_KIN;
            PO_JyuMei.BIKOU = jb.BIKOU;
            PO_JyuMei.CHECK_MK = jb.CHECK_MK;
            PO_JyuMei.DENKU_RM = jb.DENKU_RM;
            PO_JyuMei.SOUKO_RM = jb.SOUKO_RM;
            PO_JyuMei.HIN_SYU_RM = jb.HIN_SYU_RM;
            PO_JyuMei.HIN_SYU_BNR = jb.HIN_SYU_BNR;
            PO_JyuMei.KAZEI_RM = jb.KAZEI_RM;
            return 0;
        }

        /// <summary>
        /// 完成品の構成 (M59_KOUSEI_BD) から部材の明細を作る: 所要数量 = 構成数量 × 生産数量、払出単価は商品の原価計算方法の原価。
        /// 完成品の金額端数処理を m_Target に取る。戻値 0:正常 (構成がなければ明細なし)、負:エラー
        /// </summary>
        private int Read_M52_HIN_Buzai(string PI_HinCd, int PI_JDataNo, string PI_JyuNo, int PI_JMeiSeq, decimal PI_PrdSur,
                                       ref List<CLS_D61_Prd.gtypPrdBd> PO_Lst, ref string PO_ErrMsg)
        {
            try
            {
                PO_Lst = new List<CLS_D61_Prd.gtypPrdBd>();
                // The finished item's rounding kind is set before any row is built, because
                // CalcKin reads m_Target.KNG_HSU_FL for every amount.
                m_Target.KNG_HSU_FL = m_Kanseihin.KNG_HSU_FL;
                var ds = new DataSet();
                // The INNER JOIN drops composition lines whose item is missing from M52_HIN, the
                // LEFT JOINs leave warehouse and type names empty when not found, and rows come
                // ordered by line number then item code.
                var ret = FK01.gcnnMain.ExecuteAdapter(
                    "SELECT KB.LINE_NO, KB.HIN_CD, KB.KOUSEI_SUR, HN.HIN_NM, HN.HIN_NM2, HN.TANI_NM, HN.SOUKO_CD, SU.SOUKO_RM, HN.HIN_SYU_CD_PRD, " +
                    "HS.HIN_SYU_RM, HS.HIN_SYU_BNR, HN.TANI_JUR, HN.HIRI_SUR, HN.ZAIKO_YOUHI, HN.GENKA_HOU, HN.HGEN_TNK_NUKI, HN.TUKA_CD, HN.KAZEI_SIRCD " +
                    "FROM M59_KOUSEI_BD AS KB " +
                    "INNER JOIN M52_HIN AS HN ON HN.KAISYA_CD = KB.KAISYA_CD AND HN.HIN_CD = KB.HIN_CD " +
                    "LEFT JOIN M50_SOUKO AS SU ON SU.KAISYA_CD = HN.KAISYA_CD AND SU.SOUKO_CD = HN.SOUKO_CD " +
                    "LEFT JOIN M62_HIN_SYU AS HS ON HS.KAISYA_CD = HN.KAISYA_CD AND HS.HIN_SYU_CD = HN.HIN_SYU_CD_PRD " +
                    "WHERE KB.KAISYA_CD = @P1 AND KB.KANSEIHIN_CD = @P2 ORDER BY KB.LINE_NO, KB.HIN_CD",
                    ref ds, "", FK01.gstrKaiCd, (PI_HinCd ?? "").Trim());
                if (ret < 0)
                {
                    PO_ErrMsg = "構成商品マスタの読み込みに失敗しました。";
                    return -255;
                }
                // A negative result is an error; any other result than Ok returns 0 with an empty
                // list.
                if (ret != Com01Def.Com01Err.Ok) return 0;
                bool souko = FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari;
                foreach (DataRow r in ds.Tables[0].Rows)
                {
                    var b = new CLS_D61_Prd.gtypPrdBd();
                    b.Initialize();
                    // Detail numbers and line numbers both run 1, 2, 3 in query order.
                    b.MEI_SEQ = PO_Lst.Count + 1;
                    b.LINE_NO = b.MEI_SEQ;
                    b.DENKU_CD = C_DENKU_BUZAI;
                    b.HIN_CD = Str(r, "HIN_CD");
                    b.HIN_NM1 = Str(r, "HIN_NM");
                    b.KIKAKU = Str(r, "HIN_NM2");
                    b.SOUKO_CD = souko ? Str(r, "SOUKO_CD") : "";
                    b.SOUKO_RM = souko ? Str(r, "SOUKO_RM") : "";
                    b.HIN_SYU_CD = Str(r, "HIN_SYU_CD_PRD");
                    b.HIN_SYU_RM = Str(r, "HIN_SYU_RM");
                    b.HIN_SYU_BNR = (FKDef.genmHinSyuBnr)(int)Dec(r, "HIN_SYU_BNR");
                    b.KOUSEI_SUR = Dec(r, "KOUSEI_SUR");
                    // Required quantity is composition quantity times production quantity: 0.5 per
                    // unit with 12 produced gives 6.
                    b.SUR = Com07.COM07_RoundDecimal(b.KOUSEI_SUR * PI_PrdSur, FK01.gKetaSUR_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, true);
                    b.TANI_NM = Str(r, "TANI_NM");
                    b.Hin_TUKA_CD = Str(r, "TUKA_CD");
                    b.Hin_KAZEI_SIRCD = Str(r, "KAZEI_SIRCD");
                    b.Hin_TANI_JUR = Dec(r, "TANI_JUR");
                    b.Hin_HIRI_SUR = Dec(r, "HIRI_SUR");
                    b.Hin_ZAIKO_YOUHI = (FKDef.genmZaikoYouhi)(int)Dec(r, "ZAIKO_YOUHI");
                    b.Hin_GENKA_HOU = (FKDef.genmGenkaHou)(int)Dec(r, "GENKA_HOU");
                    b.GenTnk_Standard = Dec(r, "HGEN_TNK_NUKI");
                    decimal last = 0m, avg = 0m;
                    // GetGenTnk writes the unit price straight into b.TANKA; a failure returns
                    // -255 and PO_Lst keeps the rows built before it.
                    if (GetGenTnk(b.HIN_CD, b.SOUKO_CD, b.Hin_GENKA_HOU, b.GenTnk_Standard, m_KjnDate.GenkaKjnYmd, ref last, ref avg, ref b.TANKA, ref PO_ErrMsg) < 0) return -255;
                    b.GenTnk_LastSir = last;
                    b.GenTnk_SoukoAvg = avg;
                    b.KIN = CalcKin(b.SUR, b.TANKA);
                    b.JDATA_NO = PI_JDataNo;
                    b.JMEI_SEQ = PI_JMeiSeq;
                    b.KousinSiji = CLS_D61_Prd.enmKouSiji.Add;
                    PO_Lst.Add(b);
                }
                return 0;
            }
            catch (Exception ex)
            {
                PO_ErrMsg = ErrText(ex);
                return -255;
            }
        }

        /// <summary>明細の部材に原価 (標準・前回仕入・倉庫別移動平均) を入れる。払出単価は伝票のまま。戻値 0:正常 負:エラー</summary>
        private int SetGenTnkToBdList(ref string PO_ErrMsg)
        {
            PO_ErrMsg = "";
            if (m_PrdNew.Bd == null) return 0;
            for (int i = 0; i < m_PrdNew.Bd.Count; i++)
            {
                var b = m_PrdNew.Bd[i];
                // Only parts rows with a part code get cost values.
                if (b.DENKU_CD != C_DENKU_BUZAI || b.HIN_CD.Trim() == "") continue;
                decimal last = 0m, avg = 0m, tanka = 0m;
                // The computed price goes to tanka and is discarded, so each detail keeps the unit
                // price stored on the document.
                if (GetGenTnk(b.HIN_CD, b.SOUKO_CD, b.Hin_GENKA_HOU, b.GenTnk_Standard, m_KjnDate.GenkaKjnYmd, ref last, ref avg, ref tanka, ref PO_ErrMsg) < 0) return -255;
                b.GenTnk_LastSir = last;
                b.GenTnk_SoukoAvg = avg;
                // b is stored back at index i so the new cost values are held in m_PrdNew.Bd.
                m_PrdNew.Bd[i] = b;
            }
            return 0;
        }

        /// <summary>原価の基準日が変わった: 部材の行の払出単価と金額を原価で決め直す。戻値は単価が変わった行の数 (負はエラー)</summary>
        private int ResetGentanka_AllLine(string PI_GenkaKjnYmd)
        {
            string msg = "";
            int cnt = 0;
            for (int r = 0; r < spd1_Main.RowCount; r += m_SpdInfo.DanSuu)
            {
                // Non-parts rows, rows without a code and checked-delete rows are skipped.
                if (CellStr(r, fldId.DENKU_CD) != C_DENKU_BUZAI || CellStr(r, fldId.HIN_CD) == "" || CellBool(r, fldId.DelChk)) continue;
                decimal before = CellDec(r, fldId.TANKA);
                int ret = ResetGentanka_Line(r, PI_GenkaKjnYmd, ref msg);
                // The first failure shows its message and returns; rows before it have already
                // been repriced.
                if (ret < 0)
                {
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return ret;
                }
                // The amount is recomputed only when the price changed, and only those rows are
                // counted; totals are not refreshed here, so the caller must call RefreshTotal.
                if (CellDec(r, fldId.TANKA) != before)
                {
                    SpdInput_On_Tanka(r, false);
                    cnt++;
                }
            }
            return cnt;
        }

        // 行の原価を基準日で引き直し、払出単価にする
        private int ResetGentanka_Line(int PI_Row, string PI_GenkaKjnYmd, ref string PO_ErrMsg)
        {
            decimal last = 0m, avg = 0m, tanka = 0m;
            // Reads code, warehouse, costing method and standard cost from the row's cells; on
            // failure no cell is written.
            if (GetGenTnk(CellStr(PI_Row, fldId.HIN_CD), CellStr(PI_Row, fldId.SOUKO_CD), (FKDef.genmGenkaHou)(int)CellDec(PI_Row, fldId.Hin_GENKA_HOU),
                          CellDec(PI_Row, fldId.GenTnk_Standard), PI_GenkaKjnYmd, ref last, ref avg, ref tanka, ref PO_ErrMsg) < 0) return -255;
            SetCellDec(PI_Row, fldId.GenTnk_LastSir, last);
            SetCellDec(PI_Row, fldId.GenTnk_SoukoAvg, avg);
            SetCellDec(PI_Row, fldId.TANKA, tanka);
            return 0;
        }

        /// <summary>
        /// 商品の原価: 前回仕入 (基準日までの最後の単価更新の仕入) と倉庫別移動平均を引き、原価計算方法の原価を PO_Tanka に返す
        /// (見つからなければ標準原価)。戻値 0:正常 負:エラー
        /// </summary>
        private int GetGenTnk(string PI_HinCd, string PI_SoukoCd, FKDef.genmGenkaHou PI_GenkaHou, decimal PI_Standard, string PI_KjnYmd,
                              ref decimal PO_LastSir, ref decimal PO_SoukoAvg, ref decimal PO_Tanka, ref string PO_ErrMsg)
        {
            PO_LastSir = 0m;
            PO_SoukoAvg = 0m;
            // The standard cost is the default price, kept whenever no other cost is found.
            PO_Tanka = PI_Standard;
            // A blank formatted date drops the date condition from the purchase query.
            string ymd = Com06.Com06_DayFmt(PI_KjnYmd);
            if (PI_GenkaHou == FKDef.genmGenkaHou.LastSir)
            {
                var ds = new DataSet();
                // Takes the latest purchase line, ordered by date, data number and line number,
                // among lines whose row type has TANKA_UPD_FL equal to UpdTnk, and reads its price
                // excluding tax.
                var ret = FK01.gcnnMain.ExecuteAdapter(
                    "SELECT TOP 1 SB.TANKA_ZEIOFF FROM D31_SIR_HD AS SH " +
                    "INNER JOIN D32_SIR_BD AS SB ON SB.KAISYA_CD = SH.KAISYA_CD AND SB.DATA_NO = SH.DATA_NO " +
                    "INNER JOIN C06_DENKU AS DN ON DN.KAISYA_CD = SB.KAISYA_CD AND DN.DENKU_CD = SB.DENKU_CD " +
                    "WHERE SH.KAISYA_CD = @P1 AND SB.HIN_CD = @P2 AND DN.TANKA_UPD_FL = @P3" + (ymd != "" ? " AND SH.DEN_YMD <= @P4" : "") +
                    " ORDER BY SH.DEN_YMD DESC, SH.DATA_NO DESC, SB.LINE_NO DESC",
                    ref ds, "", FK01.gstrKaiCd, PI_HinCd.Trim(), (int)FKDef.genmTankaUpdFlKbn.UpdTnk, ymd);
                if (ret < 0)
                {
                    PO_ErrMsg = "前回仕入単価の取得に失敗しました。（仕入データの読み込みエラー）";
                    return -255;
                }
                // Only the first row is read; a zero last purchase price falls back to the
                // standard cost on the next line.
                if (ret == Com01Def.Com01Err.Ok) PO_LastSir = Dec(ds.Tables[0].Rows[0], "TANKA_ZEIOFF");
                if (PO_LastSir != 0m) PO_Tanka = PO_LastSir;
            }
            else if (PI_GenkaHou == FKDef.genmGenkaHou.SoukoMovingAvg && FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari && PI_SoukoCd.Trim() != "")
            {
                var zm = new FK11.gtypFK11ZaikoM();
                var youhi = FKDef.genmZaikoYouhi.NotNeed;
                if (FK11.Read_M53_SOUKO_HIN(PI_SoukoCd, PI_HinCd, ref zm, ref youhi, ref PO_ErrMsg) < 0) return -255;
                var sum = new FK11.gtypFK11RuikeiSum();
                if (FK11.GetRuikeiSum(PI_SoukoCd, PI_HinCd, zm.ST_KAZN_YMD ?? "", PI_KjnYmd, ref sum, ref PO_ErrMsg, "A", m_PrdOld.DATA_NO) < 0) return -255;
                // Quantity and amount are carry-over plus movements up to the base date:
                // carry-over 10 for 1000 and movements 5 for 500 give (1000 + 500) / 15 = 100.
                decimal sur = zm.ST_KAZN_SUR + sum.SUR;
                // A zero total quantity leaves the average at 0, and the price then stays at the
                // standard cost.
                if (sur != 0m)
                {
                    PO_SoukoAvg = Com07.COM07_RoundDecimal((zm.ST_KAZN_KIN_NUKI + sum.ZEIOFF) / sur, FK01.gKetaTANKA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, false);
                }
                if (PO_SoukoAvg != 0m) PO_Tanka = PO_SoukoAvg;
            }
            return 0;
        }

        /// <summary>明細の行の商品の倉庫別在庫を出し、倉庫を選ぶ (FK13_SELECT:選んだ)</summary>
        private int ShowZaikoBox(int PI_Row, bool PI_CanSelect, ref FK13.gtypFK13SelData PO_Sel)
        {
            string msg = "";
            string hinCd = CellStr(PI_Row, fldId.HIN_CD);
            // Without a part code the dialog is not opened and the cancel code is returned.
            if (hinCd == "")
            {
                MessageBox.Show("部品コードを入力して下さい。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return FK13.FK13_CANCEL;
            }
            var arg = new FK13.gtypFK13ZaikoArg();
            // A stock calculation error is shown and returns -255 without opening the dialog.
            if (CalcAllZaiko(hinCd, m_KjnDate.ZaikoKjnYmd, ref arg, ref msg) != 0)
            {
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return -255;
            }
            arg.CanSelect = PI_CanSelect;
            // The row's current warehouse is passed as the initial selection.
            arg.InitSel_SOUKO_CD = CellStr(PI_Row, fldId.SOUKO_CD);
            Form frm = this;
            // The dialog's result is returned as is, and PO_Sel carries the chosen warehouse.
            return FK13.ShowSansyo(ref frm, arg, ref PO_Sel);
        }

        /// <summary>商品の倉庫ごとの在庫 (実在庫 = 繰越 + 基準日までの入出庫、発注残、受注残、有効在庫)。この伝票の分は除く</summary>
        private int CalcAllZaiko(string PI_HinCd, string PI_ZaikoYmd, ref FK13.gtypFK13ZaikoArg PO_Arg, ref string PO_ErrMsg)
        {
            PO_Arg.Initialize();
            PO_Arg.HIN_CD = PI_HinCd.Trim();
            // The item name is read from the current line, or from row 0 when there is no current
            // row.
            PO_Arg.HIN_NM1 = CellStr(m_curRow < 0 ? 0 : m_curRow - m_curRow % m_SpdInfo.DanSuu, fldId.HIN_NM1);
            var ds = new DataSet();
            // Every warehouse of the company is listed, including those with no stock of this
            // item.
            var ret = FK01.gcnnMain.ExecuteAdapter("SELECT SU.SOUKO_CD, SU.SOUKO_RM, SU.JIGYOU_CD FROM M50_SOUKO AS SU WHERE SU.KAISYA_CD = @P1 ORDER BY SU.SOUKO_CD",
                                                   ref ds, "", FK01.gstrKaiCd);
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
                    m.SOUKO_CD = Str(r, "SOUKO_CD");
                    m.SOUKO_RM = Str(r, "SOUKO_RM");
                    m.Souko_JIGYOU_CD = Str(r, "JIGYOU_CD");
                    m.CanSelect = true;
                    var zm = new FK11.gtypFK11ZaikoM();
                    var youhi = FKDef.genmZaikoYouhi.NotNeed;
                    if (FK11.Read_M53_SOUKO_HIN(m.SOUKO_CD, PO_Arg.HIN_CD, ref zm, ref youhi, ref PO_ErrMsg) < 0) return -255;
                    var sum = new FK11.gtypFK11RuikeiSum();
                    if (FK11.GetRuikeiSum(m.SOUKO_CD, PO_Arg.HIN_CD, zm.ST_KAZN_YMD ?? "", PI_ZaikoYmd, ref sum, ref PO_ErrMsg, "A", m_PrdOld.DATA_NO) < 0) return -255;
                    // Actual stock is the warehouse carry-over plus movements up to the base date;
                    // shipped amounts come from the same sum.
                    m.JituSur = zm.ST_KAZN_SUR + sum.SUR;
                    m.JituJur = zm.ST_KAZN_JUR + sum.JUR;
                    m.SyukkaSumiSur = sum.SYUKKA_SUR;
                    m.SyukkaSumiJur = sum.SYUKKA_JUR;
                    decimal s = 0m, j = 0m;
                    // s and j are reused for both queries; each query overwrites them before use.
                    if (FK11.GetHtuZanSur(m.SOUKO_CD, PO_Arg.HIN_CD, "", "", ref s, ref j, ref PO_ErrMsg) < 0) return -255;
                    m.HtuZanSur = s;
                    m.HtuZanJur = j;
                    // The SouHtuZan fields receive the same values as HtuZan.
                    m.SouHtuZanSur = s;
                    m.SouHtuZanJur = j;
                    if (FK11.GetJyuZanSur(m.SOUKO_CD, PO_Arg.HIN_CD, ref s, ref j, ref PO_ErrMsg) < 0) return -255;
                    m.JyuZanSur = s;
                    m.JyuZanJur = j;
                    // Available stock is actual plus ordered remaining minus order remaining: 50 +
                    // 20 - 30 gives 40.
                    m.YukoSur = m.JituSur + m.HtuZanSur - m.JyuZanSur;
                    m.YukoJur = m.JituJur + m.HtuZanJur - m.JyuZanJur;
                    lst.Add(m);
                    // Each warehouse's figures are added into the total row shown under the list.
                    total.JituSur += m.JituSur; total.JituJur += m.JituJur;
                    total.HtuZanSur += m.HtuZanSur; total.HtuZanJur += m.HtuZanJur;
                    total.JyuZanSur += m.JyuZanSur; total.JyuZanJur += m.JyuZanJur;
                    total.SyukkaSumiSur += m.SyukkaSumiSur; total.SyukkaSumiJur += m.SyukkaSumiJur;
                    total.YukoSur += m.YukoSur; total.YukoJur += m.YukoJur;
                    total.SouHtuZanSur += m.SouHtuZanSur; total.SouHtuZanJur += m.SouHtuZanJur;
                }
            }
            // With no warehouse rows the list is empty and the total stays at its initialized
            // values.
            PO_Arg.Meisai = lst.ToArray();
            PO_Arg.Total = total;
            return 0;
        }

        /// <summary>複写: 明細を新しい伝票の明細にする (発注・受注とのつながりと更新の印を外し、原価を引き直す)</summary>
        private int ClearBdList_ForCopyAdd(ref string PO_ErrMsg)
        {
            PO_ErrMsg = "";
            // m_PrdNew.Bd must already be set; each detail loses its order links and save stamps
            // and becomes an Add instruction.
            for (int i = 0; i < m_PrdNew.Bd.Count; i++)
            {
                var b = m_PrdNew.Bd[i];
                b.JDATA_NO = 0;
                b.JMEI_SEQ = 0;
                b.RelayHtuMeiCnt = 0;
                b.TRK_YMD = "";
                b.MNT_YMD = "";
                b.INPMAN = "";
                // CNTER is set to -1 for every copied detail.
                b.CNTER = -1;
                b.KousinSiji = CLS_D61_Prd.enmKouSiji.Add;
                m_PrdNew.Bd[i] = b;
            }
            // Cost values are then reloaded for the copy, while the copied unit prices stay.
            return SetGenTnkToBdList(ref PO_ErrMsg);
        }

        #endregion

        #region セルの読み書き

        /// <summary>
        /// All cell helpers add the field's Dan offset to the row and use its Retu column, so
        /// callers pass the top row of the line; strings are returned trimmed.
        /// </summary>
        private string CellStr(int PI_Row, fldId PI_Fld)
        {
            var sheet = spd1_Main;
            return SpdComm.GetCellValue_String(ref sheet, PI_Row + m_SpdInfo.Fld[(int)PI_Fld].Dan, m_SpdInfo.Fld[(int)PI_Fld].Retu).Trim();
        }

        private decimal CellDec(int PI_Row, fldId PI_Fld)
        {
            var sheet = spd1_Main;
            return SpdComm.GetCellValue_Decimal(ref sheet, PI_Row + m_SpdInfo.Fld[(int)PI_Fld].Dan, m_SpdInfo.Fld[(int)PI_Fld].Retu);
        }

        private bool CellBool(int PI_Row, fldId PI_Fld)
        {
            var sheet = spd1_Main;
            return SpdComm.GetCellValue_Boolean(ref sheet, PI_Row + m_SpdInfo.Fld[(int)PI_Fld].Dan, m_SpdInfo.Fld[(int)PI_Fld].Retu);
        }

        private void SetCellStr(int PI_Row, fldId PI_Fld, string PI_Value)
        {
            var sheet = spd1_Main;
            bool upd = false;
            // Null is written as an empty string and every value is trimmed; the change flag is
            // not used.
            SpdComm.SetCellValue_String(ref sheet, PI_Row + m_SpdInfo.Fld[(int)PI_Fld].Dan, m_SpdInfo.Fld[(int)PI_Fld].Retu, (PI_Value ?? "").Trim(), ref upd);
        }

        private void SetCellDec(int PI_Row, fldId PI_Fld, decimal PI_Value)
        {
            var sheet = spd1_Main;
            bool upd = false;
            SpdComm.SetCellValue_Decimal(ref sheet, PI_Row + m_SpdInfo.Fld[(int)PI_Fld].Dan, m_SpdInfo.Fld[(int)PI_Fld].Retu, PI_Value, ref upd);
        }

        private static string Str(DataRow PI_Row, string PI_Col)
        {
            // A DBNull column reads as an empty string and text is trimmed.
            return PI_Row.IsNull(PI_Col) ? "" : Convert.ToString(PI_Row[PI_Col]).Trim();
        }

        private static decimal Dec(DataRow PI_Row, string PI_Col)
        {
            // A DBNull column reads as 0.
            return PI_Row.IsNull(PI_Col) ? 0m : Convert.ToDecimal(PI_Row[PI_Col]);
        }

        #endregion
    }
}
