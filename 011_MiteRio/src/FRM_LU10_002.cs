/*
 * Shows a fixed dialog, laid out in code, for the customer held in MDL_Main.g_SansyoInfo. The
 * constructor first places eight caption and value label pairs and the close button, then calls
 * SetData. SetData runs two aggregate queries, one for the period's credit sales and tax and one
 * for signed credit payments, and then writes all eight labels. A failure code from SetData or any
 * exception ends in the finally block, which shows the message with a warning icon.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace MiteRio
{
    /// <summary>
    /// 請求額参考: MDL_Main.g_SansyoInfo の請求先について、開始残高に開始残高日の後から今回締切日までの
    /// 掛売上 (計上済、締日で) と掛の入金 (伝票日付で) を足し引きした今回の請求額を表示する。
    /// 読込に失敗したときはコンストラクタで DialogResult が Abort になる。
    /// </summary>
    public class FRM_LU10_002 : Form
    {
        private const string C_GAMEN_NAME = "請求額参考";

        private readonly Label lblSeqsk = new Label { Name = "lblSeqsk" };
        private readonly Label lblKaisiYmd = new Label { Name = "lblKaisiYmd" };
        private readonly Label lblKaisiKin = new Label { Name = "lblKaisiKin" };
        private readonly Label lblSimeYmd = new Label { Name = "lblSimeYmd" };
        private readonly Label lblUriKin = new Label { Name = "lblUriKin" };
        private readonly Label lblZei = new Label { Name = "lblZei" };
        private readonly Label lblNyuKin = new Label { Name = "lblNyuKin" };
        private readonly Label lblKonKin = new Label { Name = "lblKonKin" };
        private readonly Button btnClose = new Button { Name = "btnClose" };

        public FRM_LU10_002()
        {
            string msg = "";
            Text = C_GAMEN_NAME;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(400, 262);

            // Rows start at y 14 and step by 26, so the eight rows sit at 14, 40 … 196 and y
            // finishes at 222.
            int y = 14;
            foreach (var (cap, lbl) in new (string, Label)[] {
                ("請求先", lblSeqsk), ("開始残高日", lblKaisiYmd), ("開始残高", lblKaisiKin), ("今回締切日", lblSimeYmd),
                ("売上額(税抜)", lblUriKin), ("消費税額", lblZei), ("入金額", lblNyuKin), ("今回請求額", lblKonKin) })
            {
                var c = new Label { Text = cap, TextAlign = ContentAlignment.MiddleLeft };
                c.SetBounds(14, y, 120, 22);
                lbl.SetBounds(140, y, 244, 22);
                lbl.BorderStyle = BorderStyle.FixedSingle;
                // Only the customer label is left-aligned; the other labels hold dates or amounts
                // and are right-aligned.
                lbl.TextAlign = lbl == lblSeqsk ? ContentAlignment.MiddleLeft : ContentAlignment.MiddleRight;
                Controls.Add(c);
                Controls.Add(lbl);
                y += 26;
            }
            btnClose.Text = "閉じる";
            // With y at 222, the button spans 230 to 256, which fits inside the 262-pixel client
            // height.
            btnClose.SetBounds(294, y + 8, 90, 26);
            btnClose.Click += btnClose_Click;
            Controls.Add(btnClose);
            // Both Esc and Enter close the dialog.
            CancelButton = btnClose;
            AcceptButton = btnClose;

            try
            {
                SetData(ref msg);
            }
            catch (Exception ex)
            {
                // The message names the form and constructor with fixed text rather than a stack
                // frame.
                msg = ex.Message + "\r\n\r\nFRM_LU10_002\r\nNew";
            }
            finally
            {
                if (msg != "")
                {
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    DialogResult = DialogResult.Abort;
                }
            }
        }

        // 請求先の金額を読んで表示する。0: 正常、-255: エラー
        private int SetData(ref string PO_ErrMsg)
        {
            MDL_Main.gtypSansyoInfo info = MDL_Main.g_SansyoInfo;
            // Null dates become empty strings, so Trim and the date conversions below always
            // receive a string.
            string stYmd = (info.ST_SEZN_YMD ?? "").Trim();
            string konYmd = (info.KON_SIME_YMD ?? "").Trim();
            decimal uriKin = 0, zei = 0, nyuKin = 0;

            PO_ErrMsg = "";
            // 掛売上: 開始残高日の後の締日から今回締切日まで (消費税は一括税額: 明細の消費税は同じ税なので足さない)
            var ds = new DataSet();
            // ISNULL turns each sum into 0 when no slip matches, and the ungrouped aggregate
            // returns one row. Sales are selected by closing date: the start bound is exclusive
            // and the cutoff is inclusive.
            var err = FK01.gcnnMain.ExecuteAdapter(
                "SELECT ISNULL(SUM(UB.ZEIOFF), 0) AS ZEIOFF, " +
                "ISNULL(SUM(UB.IKKATUZEI), 0) AS ZEI " +
                "FROM D11_URI_HD AS UH INNER JOIN D12_URI_BD AS UB ON UB.KAISYA_CD = UH.KAISYA_CD AND UB.DATA_NO = UH.DATA_NO " +
                "WHERE UH.KAISYA_CD = @P1 AND UH.SEQSK_CD = @P2 AND UH.GENKAKE_FL = @P3 AND UH.KEIJO_FL = @P4 " +
                "AND UH.SIME_YMD > @P5 AND UH.SIME_YMD <= @P6",
                ref ds, "", FK01.gstrKaiCd, (info.SEQSK_CD ?? "").Trim(), (int)FKDef.genmGenKakeFl.Kake, (int)FKDef.genmKeijoFl.Keijo,
                stYmd == "" ? "" : Com06.Com06_DDto99(stYmd), Com06.Com06_DDto99(konYmd));
            if (err < 0)
            {
                PO_ErrMsg = "売上データの読み込みに失敗しました。";
                return -255;
            }
            // A non-negative result other than Ok leaves both amounts at zero.
            if (err == Com01Def.Com01Err.Ok)
            {
                uriKin = Convert.ToDecimal(ds.Tables[0].Rows[0]["ZEIOFF"]);
                zei = Convert.ToDecimal(ds.Tables[0].Rows[0]["ZEI"]);
            }

            // 掛の入金: 開始残高日の後から今回締切日まで
            ds = new DataSet();
            // Each detail amount is multiplied by its slip type's KNG_FUGO sign. The credit filter
            // applies to the slip type rather than the header. Payments are selected by slip date
            // with Com06_DayFmt bounds, unlike the sales query.
            err = FK01.gcnnMain.ExecuteAdapter(
                "SELECT ISNULL(SUM(NB.KIN * DK.KNG_FUGO), 0) AS KIN " +
                "FROM D71_NYUKN_HD AS NH INNER JOIN D72_NYUKN_BD AS NB ON NB.KAISYA_CD = NH.KAISYA_CD AND NB.DATA_NO = NH.DATA_NO " +
                "INNER JOIN C06_DENKU AS DK ON DK.KAISYA_CD = NB.KAISYA_CD AND DK.DENKU_CD = NB.DENKU_CD " +
                "WHERE NH.KAISYA_CD = @P1 AND NH.SEQSK_CD = @P2 AND DK.GENKAKE_FL = @P3 AND NH.DEN_YMD > @P4 AND NH.DEN_YMD <= @P5",
                ref ds, "", FK01.gstrKaiCd, (info.SEQSK_CD ?? "").Trim(), (int)FKDef.genmGenKakeFl.Kake,
                Com06.Com06_DayFmt(stYmd), Com06.Com06_DayFmt(konYmd));
            if (err < 0)
            {
                PO_ErrMsg = "入金データの読み込みに失敗しました。";
                return -255;
            }
            if (err == Com01Def.Com01Err.Ok)
            {
                nyuKin = Convert.ToDecimal(ds.Tables[0].Rows[0]["KIN"]);
            }

            // The code and short name are separated by two spaces.
            lblSeqsk.Text = (info.SEQSK_CD ?? "").Trim() + "  " + (info.SEQSK_RM ?? "").Trim();
            lblKaisiYmd.Text = Com06.Com06_DayFmt(stYmd);
            lblKaisiKin.Text = info.ST_SEZN_KIN.ToString("#,##0");
            lblSimeYmd.Text = Com06.Com06_DayFmt(konYmd);
            lblUriKin.Text = uriKin.ToString("#,##0");
            lblZei.Text = zei.ToString("#,##0");
            lblNyuKin.Text = nyuKin.ToString("#,##0");
            // Example: a start balance of 100,000 plus sales of 50,000 plus tax of 5,000 minus
            // payments of 30,000 gives 125,000. The total is computed before formatting, so with
            // fractional amounts the shown parts can differ from the shown total by rounding.
            lblKonKin.Text = (info.ST_SEZN_KIN + uriKin + zei - nyuKin).ToString("#,##0");
            return 0;
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
