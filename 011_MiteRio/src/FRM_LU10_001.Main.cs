/*
 * Drives the billing-cutoff list screen. The constructor fills the office and deposit-group combos
 * and sets whether the unapproved-sales column is visible. A radio click records monthly or weekly
 * closing in m_nSimeType. The search button builds three SQL pieces, reads the matching billing
 * customers into m_Result, empties the grid and calls SpdDataSetting. GetSankouBtnEnabled then
 * uses the active grid row as an index into m_Result to decide whether the reference button is
 * enabled. Each step reports an error by leaving text in msg for its own finally block to show.
 */
using System;
using System.Data;
using System.Diagnostics;
using System.Windows.Forms;

namespace MiteRio
{
    // 請求締切処理: 抽出条件の準備、締める請求先の検索と一覧、請求額参考
    public partial class FRM_LU10_001
    {
        private const string C_GAMEN_NAME = "請求締切処理";

        /// <summary>一覧の列</summary>
        private enum ColFix
        {
            /// <summary>
            /// Values are grid column indexes. The constructor casts ApprovalFl to int to pick the
            /// column it hides, so reordering members changes which column is affected.
            /// </summary>
            SeqSkCd = 0,    // 請求先コード
            SeqSkNm1,       // 請求先名１
            SeqSkNm2,       // 請求先名２
            SimeYmd,        // 前回締日
            KonSimeTime,    // 締処理日時
            SimeGoHenko,    // 締後変更
            NyuKingrpKbn,   // 入金グループ
            ApprovalFl      // 未承認の売上
        }

        /// <summary>検索した請求先 (一覧の行の順)</summary>
        private struct typResult
        {
            public string SEQSK_CD;
            public string SEQSK_NM1;
            public string SEQSK_NM2;
            public string SEQSK_RM;
            public string SEIQ_SIM_YMD;
            public string SIME_TIME;
            public int SIME_GO_HENKO_FL;
            public string NYUKIN_GRP_KBN;
            public int MI_APPROVAL_CNT;
            public string ST_SEZN_YMD;
            public decimal ST_SEZN_KIN;
        }

        // 締形式 (月締め・週締め)
        private FKDef.genmSimeType m_nSimeType = FKDef.genmSimeType.Tuki;
        /// <summary>
        /// Starts empty rather than null, so GetSankouBtnEnabled returns false before the first
        /// search.
        /// </summary>
        private typResult[] m_Result = new typResult[0];

        public FRM_LU10_001()
        {
            InitializeComponent();

            string msg = "";
            try
            {
                // 事業所と入金グループ (先頭の空行は条件なし)
                if (FK04.FK04_SetCombo_Jigyou(true, ref msg, cboJigyou) != 0) return;
                if (FK04.FK04_SetCombo_NyukinGrp(true, ref msg, cboNyukinGrpKbn) != 0) return;
                cboJigyou.SelectedIndex = 0;
                cboNyukinGrpKbn.SelectedIndex = 0;

                // 未承認の列は売上の承認を使うときだけ
                spd1_Main.Columns[(int)ColFix.ApprovalFl].Visible = FK01.gunyURI_APPROVAL_DENPYO == FKDef.genmSiyoKbn.SiyoOn;
            }
            catch (Exception ex)
            {
                // Frame 0 is this constructor, so the message names the form type and its
                // constructor method.
                var sf = new StackTrace().GetFrame(0);
                msg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                if (msg != "")
                {
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    // Abort is the value MDL_Main.Main checks to dispose the form instead of
                    // running it.
                    DialogResult = DialogResult.Abort;
                }
            }
        }

        private void radSimeType_Click(object sender, EventArgs e)
        {
            // Any sender other than radSimeType_Syu selects monthly closing.
            m_nSimeType = sender == radSimeType_Syu ? FKDef.genmSimeType.Syu : FKDef.genmSimeType.Tuki;
        }

        private void btnSearch_Click(object sender, EventArgs e)
        {
            SubSearchData();
        }

        private void btnSankou_Click(object sender, EventArgs e)
        {
            ShowSankou();
        }

        /// <summary>締める請求先を条件で読み、一覧に出す。</summary>
        private void SubSearchData()
        {
            string msg = "";
            try
            {
                // Stops before any logging or query when no cutoff date is entered. The finally
                // block shows the prompt, and focus is left on the date box.
                if (txtSimeYmd.Value == null)
                {
                    msg = "締切日を入力してください。";
                    ActiveControl = txtSimeYmd;
                    return;
                }
                FK01.FK01_WriteOpeLog("検索", "締切日: " + txtSimeYmd.Text);

                string sqlMst = "", sqlDen = "", sql = "";
                // The three builders run in order, and the last one combines the master and slip
                // SQL. Returning on a non-success result leaves msg for the finally block to show.
                if (MakeSqlRead_from_Mst(ref sqlMst, ref msg) != (int)FKDef.genmConstant.PROC_SUCCEED) return;
                if (MakeSqlRead_from_Denpyo(ref sqlDen, ref msg) != (int)FKDef.genmConstant.PROC_SUCCEED) return;
                if (MakeSqlRead(sqlMst, sqlDen, ref sql, ref msg) != (int)FKDef.genmConstant.PROC_SUCCEED) return;

                var ds = new DataSet();
                var err = FK01.gcnnMain.ExecuteAdapter(sql, ref ds, "Seqsk");
                if (err < 0)
                {
                    msg = "請求先の読み込みに失敗しました。";
                    return;
                }
                // Negative results were handled above. Any other result that is not Ok counts as
                // zero rows, so m_Result becomes empty and the no-match message appears.
                int cnt = err == Com01Def.Com01Err.Ok ? ds.Tables[0].Rows.Count : 0;
                m_Result = new typResult[cnt];
                for (int i = 0; i < cnt; i++)
                {
                    DataRow dr = ds.Tables[0].Rows[i];
                    // The names and the short name come from the TOKSK_ columns. Convert.ToInt32
                    // and Convert.ToDecimal throw on DBNull, so a null in the three numeric
                    // columns ends up in the catch block.
                    m_Result[i].SEQSK_CD = Convert.ToString(dr["SEQSK_CD"]);
                    m_Result[i].SEQSK_NM1 = Convert.ToString(dr["TOKSK_NM1"]);
                    m_Result[i].SEQSK_NM2 = Convert.ToString(dr["TOKSK_NM2"]);
                    m_Result[i].SEQSK_RM = Convert.ToString(dr["TOKSK_RM"]);
                    m_Result[i].SEIQ_SIM_YMD = Convert.ToString(dr["SEIQ_SIM_YMD"]);
                    m_Result[i].SIME_TIME = Convert.ToString(dr["SIME_TIME"]);
                    m_Result[i].SIME_GO_HENKO_FL = Convert.ToInt32(dr["SIME_GO_HENKO_FL"]);
                    m_Result[i].NYUKIN_GRP_KBN = Convert.ToString(dr["NYUKIN_GRP_KBN"]);
                    m_Result[i].MI_APPROVAL_CNT = Convert.ToInt32(dr["MI_APPROVAL_CNT"]);
                    m_Result[i].ST_SEZN_YMD = Convert.ToString(dr["ST_SEZN_YMD"]);
                    m_Result[i].ST_SEZN_KIN = Convert.ToDecimal(dr["ST_SEZN_KIN"]);
                }

                // Clears the previous search's rows before SpdDataSetting runs.
                spd1_Main.RowCount = 0;
                if (SpdDataSetting(ref msg) != (int)FKDef.genmConstant.PROC_SUCCEED) return;
                if (cnt > 0)
                {
                    spd1_Main.SetActiveCell(0, 0);
                }
                int row = 0;
                // The row index is discarded here; only the enabled state is used.
                btnSankou.Enabled = GetSankouBtnEnabled(ref row);
                if (cnt == 0)
                {
                    MessageBox.Show("該当する請求先はありません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
            }
            catch (Exception ex)
            {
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

        /// <summary>参考を開けるか: 一覧の現在行が検索した請求先なら true (PO_TargetRow にその行)。</summary>
        private bool GetSankouBtnEnabled(ref int PO_TargetRow)
        {
            PO_TargetRow = spd1_Main.ActiveRowIndex;
            // Example: with 3 results, an active row of 3 or -1 gives false, and row 2 gives true.
            return m_Result != null && spd1_Main.RowCount > 0 && PO_TargetRow >= 0 && PO_TargetRow < m_Result.Length;
        }
    }
}
