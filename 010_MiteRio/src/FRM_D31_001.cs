/*
 * Prepares the purchase form for three ways of starting work: checking an existing purchase slip
 * before edit or delete, building a new purchase from chosen sales lines, and building one from
 * chosen order lines. Each check method reads its source slip through m_clsSir, m_clsUri or
 * m_clsHtu. It looks up the supplier with GetSirskStruct, fills the header boxes, copies supplier
 * pricing inputs into m_FK08SirTnkArg and calls ResetKjnDate with a slip date. They write shared
 * form state (m_Target, m_SirNew, m_GamenKyoka) that the rest of the form reads. Each returns 0 on
 * success, or a nonzero code with PO_ErrMsg filled; on the edit path many rule failures only clear
 * m_GamenKyoka flags and show a dialog, so callers must read those flags as well as the return
 * value. SetRadGenkakeFl maps a genmGenKakeFl value onto three radio buttons.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Diagnostics;
using System.Windows.Forms;

namespace MiteRio
{
    public partial class FRM_D31_001 : FRM_COM01_001
    {

        /// <summary>
        /// モードが「編集」または「削除」のときの、編集対象データがシステムの運用に
        /// 適合しているかどうかのチェック
        /// </summary>
        /// <param name="PO_FocusCtl">(OUT)入力エラー時のフォーカス位置</param>
        /// <param name="PO_ErrMsg">(OUT)入力エラーメッセージ</param>
        /// <param name="PI_IsQuickEdit">(IN)一覧からの直接編集かどうか</param>
        private int ErrCheck_Edit_1(ref Control PO_FocusCtl, ref string PO_ErrMsg, bool PI_IsQuickEdit = false)
        {
            // Starts at -255 and becomes 0 only after every step has run, so every early return
            // and the catch block report -255; this method never returns any other failure code.
            int FUNCTION_RETURN = -255;

            // Set by the numbering-range check in either mode branch; true means DATA_NO lies
            // outside the m_Saiban window.
            bool bOutOfRange;

            // Reused for each call's result; most branches give a specific message only for 15 and
            // otherwise keep the text the called method wrote.
            int nRet;

            // Display labels for the supplier's current tax handling and the slip's stored one,
            // filled only when the two differ.
            string sTaxProcFl;
            string sTaxProcFl_New;


            try
            {
                // Both out values are cleared first, so a successful call never leaves a focus
                // target or message from an earlier call.
                PO_FocusCtl = null;
                PO_ErrMsg = "";

                // 運用情報を保持
                FK01.FK01_GetUnyoInfoComm(ref PO_ErrMsg);

                // ●チェック１：入力チェック
                if ((PI_IsQuickEdit == false) && Operators.CompareString(txtDenNo.Text, "", false) == 0)
                {
                    // Only a normal edit needs the slip number typed; a quick edit from the list
                    // already carries m_Target.DATA_NO, so the empty-box check is skipped for it.
                    PO_FocusCtl = txtDenNo;
                    PO_ErrMsg = "伝票Noを入力して下さい。";
                    return FUNCTION_RETURN;
                }

                // ●チェック２：指定データの存在チェック
                nRet = m_clsSir.GetOneDenpyo(m_Target.DATA_NO, ref m_SirOld, ref PO_ErrMsg, false);
                if (nRet != 0)
                {
                    // Any nonzero result fails with focus on the slip number; only 15 gets a
                    // message written here, while any other code keeps whatever GetOneDenpyo
                    // placed in PO_ErrMsg.
                    PO_FocusCtl = txtDenNo;
                    if (nRet == 15)
                    {
                        if (PI_IsQuickEdit)
                        {
                            // From the list the user picked an existing row, so 15 is reported as
                            // already deleted with its data number; from typed input it is
                            // reported as a number that does not exist.
                            PO_ErrMsg = "指定された仕入伝票は既に削除されています。" + "\r\n" + "（仕入データヘッダ　データNo[" + Conversions.ToString(m_Target.DATA_NO) + "]）";
                        }
                        else
                        {
                            PO_ErrMsg = "入力された伝票Noは存在しません。";
                        }
                    }
                    return FUNCTION_RETURN;
                }

                // ＜一覧からの直接編集時のみ＞
                if (PI_IsQuickEdit)
                {
                    // 伝票Noをフォームに表示する
                    txtDenNo.Text = Conversions.ToString(m_SirOld.DEN_NO);
                    // 編集開始前の入力値は、伝票Noのみ
                    txtDenNo.Modified = false;

                }

                // 編集直前の最新値を保持 
                m_SirNew = m_SirOld.Clone();

                // 取得したヘッダの値を対象レコードに引継ぐ
                m_Target.HDATA_NO = m_SirNew.HDATA_NO;
                // m_Target takes these header fields from the fetched slip, so its TAX_PROC_FL is
                // the slip's stored value; the tax-mismatch notice and the ZeiType choice below
                // compare against that value, not the supplier master.
                m_Target.JDATA_NO = m_SirNew.JDATA_NO;
                m_Target.GENKAKE_FL = m_SirNew.GENKAKE_FL;
                m_Target.TAX_PROC_FL = m_SirNew.TAX_PROC_FL;
                m_Target.MEMO = m_SirNew.MEMO;
                m_Target.SHIP_VIA = m_SirNew.SHIP_VIA;

                // sirHd is the same m_SirNew record under a shorter name; it is read, not changed,
                // below.
                var sirHd = m_SirNew;  // 仕入ヘッダ
                // Each box is filled from the fetched header and its Modified flag cleared, so the
                // loaded values form the starting state and only later user edits mark a box as
                // changed.
                txtHtuNo.Text = sirHd.HTU_NO;  // 発注No
                txtHtuNo.Modified = false;
                txtJyuNo.Text = sirHd.JYU_NO;  // 受注No
                txtJyuNo.Modified = false;
                txtSirskCd.Text = sirHd.SIRSK_CD;  // 仕入先
                txtSirskCd.Modified = false;
                txtSirskNm1.Text = sirHd.SIRSK_NM1;
                txtSirskNm2.Text = sirHd.SIRSK_NM2;
                // Passes the slip's stored TAX_PROC_FL, not the supplier's current one, to
                // SetSelectedIndex_CboTaxProcFl.
                SetSelectedIndex_CboTaxProcFl(sirHd.TAX_PROC_FL);

                // 仕入先情報取得・表示
                nRet = GetSirskStruct(m_SirNew.SIRSK_CD, m_SirNew.SIHSK_CD, MstDef.defFindSiyoKbn.All);
                // A result of 15 gets a message naming the slip's supplier code as removed from
                // the master; any nonzero result stops the check with focus on the slip number.
                if (nRet != 0)
                {
                    PO_FocusCtl = txtDenNo;
                    if (nRet == 15)
                    {
                        PO_ErrMsg = "システムエラーです。" + "\r\n" + "\r\n" + "指定伝票の仕入先コード（" + m_SirNew.SIRSK_CD + "）が仕入先マスタから削除されているため、" + "\r\n" + "処理を続行できません";
                    }
                    return FUNCTION_RETURN;
                }

                // When the supplier's tax handling differs from the slip's, the user is only told;
                // nothing is blocked and m_Target keeps the slip's own value.
                if (m_Sirsk.TAX_PROC_FL != m_Target.TAX_PROC_FL)
                {
                    // Both switches map a tax value to its label the same way; any value outside
                    // the four listed cases gets the default label 不課税.
                    switch (m_Sirsk.TAX_PROC_FL)
                    {
                        case FKDef.genmTaxProcFl.SeiqSoto:
                            {
                                sTaxProcFl = "支払時外税";
                                break;
                            }
                        case FKDef.genmTaxProcFl.DenSoto:
                            {
                                sTaxProcFl = "伝票毎外税";
                                break;
                            }
                        case FKDef.genmTaxProcFl.DenUti:
                            {
                                sTaxProcFl = "伝票毎内税";
                                break;
                            }
                        case FKDef.genmTaxProcFl.DenMeisaiSoto:
                            {
                                sTaxProcFl = "明細毎外税";
                                break;
                            }
                        default:
                            {
                                sTaxProcFl = "不課税";
                                break;
                            }
                    }
                    switch (m_Target.TAX_PROC_FL)
                    {
                        case FKDef.genmTaxProcFl.SeiqSoto:
                            {
                                sTaxProcFl_New = "支払時外税";
                                break;
                            }
                        case FKDef.genmTaxProcFl.DenSoto:
                            {
                                sTaxProcFl_New = "伝票毎外税";
                                break;
                            }
                        case FKDef.genmTaxProcFl.DenUti:
                            {
                                sTaxProcFl_New = "伝票毎内税";
                                break;
                            }
                        case FKDef.genmTaxProcFl.DenMeisaiSoto:
                            {
                                sTaxProcFl_New = "明細毎外税";
                                break;
                            }
                        default:
                            {
                                sTaxProcFl_New = "不課税";
                                break;
                            }
                    }
                    // The notice names the slip's value first and the supplier's second; it is
                    // shown with the Information icon and the method then carries on.
                    MessageBox.Show("【注意】" + "\r\n" + "この伝票の税処理区分は " + sTaxProcFl_New + " ですが、" + "\r\n" + "仕入先の税処理区分は " + sTaxProcFl + " に変更されています。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information);
                }

                // 仕入先単価再取得を行うための引数情報をセット
                ref var argFK08SirTnkArg = ref m_FK08SirTnkArg;
                // argFK08SirTnkArg is a ref local, so each assignment writes straight into the
                // m_FK08SirTnkArg field instead of a copy.
                argFK08SirTnkArg.SIRSK_CD = m_Sirsk.CD;
                argFK08SirTnkArg.TKA_SYURUI = m_Sirsk.TKA_SYURUI;
                argFK08SirTnkArg.TKA_KAKE_RATE = m_Sirsk.TKA_KAKE_RATE;
                // ZeiType follows the slip's tax handling in m_Target, not the supplier's; a slip
                // saved as DenUti gets Komi even if the supplier has since moved to DenSoto, and
                // every other value gets Nuki.
                if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti)
                {
                    // 伝票毎内税の場合のみ込
                    argFK08SirTnkArg.ZeiType = FK08.FK08ZeiType.Komi;
                }
                else
                {
                    // それ以外は非税込
                    argFK08SirTnkArg.ZeiType = FK08.FK08ZeiType.Nuki;
                }
                argFK08SirTnkArg.TAX_HSU_FL = m_Sirsk.TAX_HSU_FL;
                argFK08SirTnkArg.KNG_HSU_FL = m_Sirsk.KNG_HSU_FL;
                // SIRHIN_TANKA_KBN comes from the global FK01 setting rather than from the
                // supplier record.
                argFK08SirTnkArg.SIRHIN_TANKA_KBN = FK01.gunySIRHIN_TANKA_KBN;

                // 指定伝票の締切日付を取得する
                ResetKjnDate(m_SirNew.DEN_YMD, false, false, false);

                // ●「入力可能登録状態チェック」
                // ・編集対象データが支払時一括消費税データでないこと
                if (m_SirNew.DEN_NO != 999999999)
                {
                    // 明細リストから税情報を取得する
                    nRet = PullOutTaxInfoFromBdList(ref PO_ErrMsg);
                    // A failure reading tax data from the line list stops the check, keeping the
                    // message PullOutTaxInfoFromBdList wrote; slips with DEN_NO 999999999 never
                    // reach this call.
                    if (nRet != 0)
                    {
                        PO_FocusCtl = txtDenNo;
                        return FUNCTION_RETURN;
                    }
                }

                // 操作ログ出力
                FK01.FK01_WriteOpeLog("表示", "仕入No: " + txtDenNo.Text + ", " + "仕入先コード: " + txtSirskCd.Text + ", " + "伝票日付: " + m_SirNew.DEN_YMD);

                // From here on no rule returns an error: each one clears flags in m_GamenKyoka,
                // shows its own dialog and lets the next rule run, so one slip can raise several
                // dialogs and the method still returns 0. Edit_1 and Edit_2 share the first
                // branch; every other mode takes the default branch.
                switch (m_Mode)
                {
                    case MyMode.Edit_1:
                    case MyMode.Edit_2:
                        {
                            // Without edit rights none of the edit-mode rules run and m_GamenKyoka
                            // is left as it was.
                            if (m_Kengen.Edit)
                            {
                                // ●「入力可能年月日範囲逸脱」チェック
                                // ＜取得データ日付が権限最小年月日自未満＞
                                if (Operators.CompareString(Strings.Trim(FK01.gunyINP_MIN_YMD), "", false) != 0 && Operators.CompareString(FK01.gunyINP_MIN_YMD, m_SirNew.DEN_YMD, false) > 0)
                                {
                                    // Reached when a minimum is set and sorts after DEN_YMD; a
                                    // blank minimum means no lower bound. CompareString with false
                                    // is a binary string compare, so it follows date order only
                                    // while both values share one fixed-width digit layout.
                                    m_GamenKyoka.EditValue = false;
                                    m_GamenKyoka.RowAdd = false;
                                    m_GamenKyoka.RowIns = false;
                                    m_GamenKyoka.RowDel = false;
                                    m_GamenKyoka.RowMov = false;
                                    m_GamenKyoka.DbKousin = false;
                                    if (PI_IsQuickEdit)
                                    {
                                        // For a quick edit from the list the form is shown first,
                                        // so the warning appears together with it.
                                        Show();
                                    }
                                    MessageBox.Show("指定されたデータは、入力可能年月日自(" + Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")" + "未満のため、修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                                }

                                // ＜取得データ日付が権限最大年月日至超＞
                                if (Operators.CompareString(Strings.Trim(FK01.gunyINP_MAX_YMD), "", false) != 0 && Operators.CompareString(m_SirNew.DEN_YMD, FK01.gunyINP_MAX_YMD, false) > 0)
                                {
                                    // Same rule for the upper bound: a blank maximum means no
                                    // limit, and a slip dated after it loses every edit
                                    // permission.
                                    m_GamenKyoka.EditValue = false;
                                    m_GamenKyoka.RowAdd = false;
                                    m_GamenKyoka.RowIns = false;
                                    m_GamenKyoka.RowDel = false;
                                    m_GamenKyoka.RowMov = false;
                                    m_GamenKyoka.DbKousin = false;
                                    if (PI_IsQuickEdit)
                                    {
                                        Show();
                                    }
                                    MessageBox.Show("指定されたデータは、入力可能年月日至(" + Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")" + "超のため、修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                                }


                                // ●「採番管理チェック」を行なう
                                bOutOfRange = false;

                                // MAX_NO 0 means the window has no upper end. With MIN_NO 1000 and
                                // MAX_NO 1999, DATA_NO 2500 is out of range; with MAX_NO 0 the
                                // same 2500 passes and only numbers below 1000 fail.
                                if (m_Saiban.MAX_NO != 0)
                                {
                                    if (m_Saiban.MIN_NO > m_SirNew.DATA_NO || m_SirNew.DATA_NO > m_Saiban.MAX_NO)
                                    {
                                        bOutOfRange = true;
                                    }
                                }
                                else
                                {
                                    if (m_Saiban.MIN_NO > m_SirNew.DATA_NO)
                                    {
                                        bOutOfRange = true;
                                    }
                                }

                                if (bOutOfRange == true)
                                {
                                    m_GamenKyoka.EditValue = false;
                                    m_GamenKyoka.RowAdd = false;
                                    m_GamenKyoka.RowIns = false;
                                    m_GamenKyoka.RowDel = false;
                                    m_GamenKyoka.RowMov = false;
                                    m_GamenKyoka.DbKousin = false;
                                    if (PI_IsQuickEdit)
                                    {
                                        Show();
                                    }
                                    MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、修正できません。" + "\r\n" + "\r\n" + "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" + "\r\n" + "　拠点間で採番範囲が重複しないように設定されています。）", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                                }


                                // ●「支払時一括消費税データであるかの判定」
                                if (m_SirNew.DEN_NO == 999999999)
                                {
                                    // For the DEN_NO 999999999 slip, row add, insert, delete and
                                    // move are blocked in every case; value editing and the
                                    // database update stay allowed unless gunyUSE_ZEIDENPYU is
                                    // NoUse.
                                    m_GamenKyoka.RowAdd = false;
                                    m_GamenKyoka.RowIns = false;
                                    m_GamenKyoka.RowDel = false;
                                    m_GamenKyoka.RowMov = false;

                                    // 税伝票を使用しない運用の場合は修正不可
                                    if (FK01.gunyUSE_ZEIDENPYU == FKDef.genmUseZeiDenpyu.NoUse)
                                    {
                                        m_GamenKyoka.EditValue = false;
                                        m_GamenKyoka.DbKousin = false;
                                        if (PI_IsQuickEdit)
                                        {
                                            Show();
                                        }
                                        MessageBox.Show("指定されたデータは支払時一括消費税データです。" + "\r\n" + "現在の運用設定では、この画面で修正することはできません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                                    }
                                }

                                // 支払締切済みかどうかのチェック
                                if (Operators.CompareString(Strings.Trim(m_Sihsk.SHA_SIM_YMD), "", false) != 0)
                                {
                                    // Runs only when the payee record has a non-blank SHA_SIM_YMD.
                                    // Both dates pass through Com06_99toDD before the string
                                    // compare, and the slip is treated as closed when the payee's
                                    // date is on or after the slip's SIME_YMD.
                                    var wHASEI_SIM_YMD = Com06.Com06_99toDD(m_Sihsk.SHA_SIM_YMD);
                                    var wSIME_YMD = Com06.Com06_99toDD(m_SirNew.SIME_YMD);
                                    var wSIME_YMD_E = Com06.ToYMDFormat(wSIME_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD);

                                    if (Operators.CompareString(wHASEI_SIM_YMD, wSIME_YMD, false) >= 0)
                                    {
                                        // Equal and later dates lead to the same lockout and
                                        // differ only in the message wording; if the payee date is
                                        // earlier nothing happens, and with gunySIHAKYOKA_KBN set
                                        // to Ari neither case blocks anything.
                                        if (Operators.CompareString(wHASEI_SIM_YMD, wSIME_YMD, false) == 0)
                                        {
                                            if (FK01.gunySIHAKYOKA_KBN != FKDef.genmKyokaKbn.Ari)
                                            {
                                                m_GamenKyoka.EditValue = false;
                                                m_GamenKyoka.RowAdd = false;
                                                m_GamenKyoka.RowIns = false;
                                                m_GamenKyoka.RowDel = false;
                                                m_GamenKyoka.RowMov = false;
                                                m_GamenKyoka.DbKousin = false;
                                                if (PI_IsQuickEdit)
                                                {
                                                    Show();
                                                }
                                                MessageBox.Show(wSIME_YMD_E + "の支払締切済みですので修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                                            }
                                        }
                                        else
                                        {
                                            if (FK01.gunySIHAKYOKA_KBN != FKDef.genmKyokaKbn.Ari)
                                            {
                                                m_GamenKyoka.EditValue = false;
                                                m_GamenKyoka.RowAdd = false;
                                                m_GamenKyoka.RowIns = false;
                                                m_GamenKyoka.RowDel = false;
                                                m_GamenKyoka.RowMov = false;
                                                m_GamenKyoka.DbKousin = false;
                                                if (PI_IsQuickEdit)
                                                {
                                                    Show();
                                                }
                                                MessageBox.Show(wSIME_YMD_E + "の支払締切済みです。" + "\r\n" + "修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                                            }
                                        }
                                    }
                                }

                                // ●「転記済みかどうかの判定」
                                if (m_SirNew.TENSO_FL == FKDef.genmTensoFl.Sumi && FK01.gunyTENKIKYOKA_KBN != FKDef.genmKyokaKbn.Ari)
                                {
                                    // A slip whose TENSO_FL is Sumi is locked unless
                                    // gunyTENKIKYOKA_KBN is Ari.
                                    m_GamenKyoka.EditValue = false;
                                    m_GamenKyoka.RowAdd = false;
                                    m_GamenKyoka.RowIns = false;
                                    m_GamenKyoka.RowDel = false;
                                    m_GamenKyoka.RowMov = false;
                                    m_GamenKyoka.DbKousin = false;
                                    if (PI_IsQuickEdit)
                                    {
                                        Show();
                                    }
                                    MessageBox.Show("指定されたデータは転記済みのため、修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                                }

                                // 仕入先の使用区分が「使用しない」と設定されていないか（入力不可にする）
                                if (m_Sirsk.SIYO_KBN == MstDef.defSiyoKbn.Off)
                                {
                                    // Reads m_Sirsk after the lookup above; a supplier whose
                                    // SIYO_KBN is Off blocks editing of its existing slips.
                                    m_GamenKyoka.EditValue = false;
                                    m_GamenKyoka.RowAdd = false;
                                    m_GamenKyoka.RowIns = false;
                                    m_GamenKyoka.RowDel = false;
                                    m_GamenKyoka.RowMov = false;
                                    m_GamenKyoka.DbKousin = false;
                                    if (PI_IsQuickEdit)
                                    {
                                        Show();
                                    }
                                    MessageBox.Show("指定されたデータは、仕入先の使用区分が「使用する」に設定されていないため、修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                                }
                            }

                            break;
                        }

                    // Runs the same rules as the edit branch but without checking m_Kengen.Edit,
                    // and each failure clears only DbKousin, leaving the other permission flags as
                    // they were.
                    default:
                        {
                            // ●「入力可能年月日範囲逸脱」チェック
                            // ＜取得データ日付が権限最小年月日自未満＞
                            if (Operators.CompareString(Strings.Trim(FK01.gunyINP_MIN_YMD), "", false) != 0 && Operators.CompareString(FK01.gunyINP_MIN_YMD, m_SirNew.DEN_YMD, false) > 0)
                            {
                                m_GamenKyoka.DbKousin = false;
                                MessageBox.Show("指定されたデータは、入力可能年月日自(" + Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")" + "未満のため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                            }

                            // ＜取得データ日付が権限最大年月日至超＞
                            if (Operators.CompareString(Strings.Trim(FK01.gunyINP_MAX_YMD), "", false) != 0 && Operators.CompareString(m_SirNew.DEN_YMD, FK01.gunyINP_MAX_YMD, false) > 0)
                            {
                                m_GamenKyoka.DbKousin = false;
                                MessageBox.Show("指定されたデータは、入力可能年月日至(" + Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")" + "超のため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                            }


                            // ●「採番管理チェック」を行なう
                            bOutOfRange = false;

                            // Same range rule as the edit branch: MAX_NO 0 leaves only the lower
                            // bound.
                            if (m_Saiban.MAX_NO != 0)
                            {
                                if (m_Saiban.MIN_NO > m_SirNew.DATA_NO || m_SirNew.DATA_NO > m_Saiban.MAX_NO)
                                {
                                    bOutOfRange = true;
                                }
                            }
                            else
                            {
                                if (m_Saiban.MIN_NO > m_SirNew.DATA_NO)
                                {
                                    bOutOfRange = true;
                                }
                            }

                            if (bOutOfRange == true)
                            {
                                m_GamenKyoka.DbKousin = false;
                                MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、削除できません。" + "\r\n" + "\r\n" + "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" + "\r\n" + "　拠点間で採番範囲が重複しないように設定されています。）", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                            }

                            // ●「支払時一括消費税データであるかの判定」
                            if (m_SirNew.DEN_NO == 999999999 && FK01.gunyUSE_ZEIDENPYU == FKDef.genmUseZeiDenpyu.NoUse)
                            {
                                // Here the DEN_NO 999999999 slip blocks the database update only
                                // under NoUse, and no row flags are touched in this branch.
                                m_GamenKyoka.DbKousin = false;
                                MessageBox.Show("指定されたデータは支払時一括消費税データです。" + "\r\n" + "現在の運用設定では、この画面で削除することはできません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                            }

                            // 支払締切済みかどうかのチェック
                            if (Operators.CompareString(Strings.Trim(m_Sihsk.SHA_SIM_YMD), "", false) != 0)
                            {
                                // Same closing-date comparison as the edit branch, with the delete
                                // wording; Ari in gunySIHAKYOKA_KBN again lets the slip through.
                                var wHASEI_SIM_YMD = Com06.Com06_99toDD(m_Sihsk.SHA_SIM_YMD);
                                var wSIME_YMD = Com06.Com06_99toDD(m_SirNew.SIME_YMD);
                                var wSIME_YMD_E = Com06.ToYMDFormat(wSIME_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD);

                                if (Operators.CompareString(wHASEI_SIM_YMD, wSIME_YMD, false) >= 0)
                                {
                                    if (Operators.CompareString(wHASEI_SIM_YMD, wSIME_YMD, false) == 0)
                                    {
                                        if (FK01.gunySIHAKYOKA_KBN != FKDef.genmKyokaKbn.Ari)
                                        {
                                            m_GamenKyoka.DbKousin = false;
                                            MessageBox.Show(wSIME_YMD_E + "の支払締切済みですので削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                                        }
                                    }
                                    else
                                    {
                                        if (FK01.gunySIHAKYOKA_KBN != FKDef.genmKyokaKbn.Ari)
                                        {
                                            m_GamenKyoka.DbKousin = false;
                                            MessageBox.Show(wSIME_YMD_E + "の支払締切済みです。" + "\r\n" + "削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                                        }
                                    }
                                }
                            }


                            // ●「転記済みかどうかの判定」
                            if (m_SirNew.TENSO_FL == FKDef.genmTensoFl.Sumi && FK01.gunyTENKIKYOKA_KBN != FKDef.genmKyokaKbn.Ari)
                            {
                                // A slip whose TENSO_FL is Sumi cannot be deleted unless
                                // gunyTENKIKYOKA_KBN is Ari.
                                m_GamenKyoka.DbKousin = false;
                                MessageBox.Show("指定されたデータは転記済みのため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                            }

                            // 仕入先の使用区分が「使用しない」と設定されていないか（入力不可にする）
                            if (m_Sirsk.SIYO_KBN == MstDef.defSiyoKbn.Off)
                            {
                                m_GamenKyoka.DbKousin = false;
                                // This is the only rule in the default branch that calls Show
                                // before its dialog for a quick edit.
                                if (PI_IsQuickEdit)
                                {
                                    Show();
                                }
                                MessageBox.Show("指定されたデータは、仕入先の使用区分が「使用する」に設定されていないため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                            }
                            break;
                        }
                }

                // Reached after all rules have run, whatever they disabled; whether editing or
                // deletion may go ahead is read from m_GamenKyoka, not from this 0.
                FUNCTION_RETURN = 0;
            }
            catch (Exception exp)
            {
                // A StackTrace built here has this method as frame 0, so the message ends with
                // this class and method name; FUNCTION_RETURN stays -255.
                var st = new StackTrace().GetFrame(0);
                PO_ErrMsg = exp.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
            }

            return FUNCTION_RETURN;
        }

        /// <summary>
        /// 同時仕入モードのときの、編集対象データがシステムの運用に適合しているかどうかのチェック
        /// </summary>
        /// <param name="PI_SirskCd">(IN)仕入先コード</param>
        /// <param name="PI_UriDataNo">(IN)編集対象売上データNo</param>
        /// <param name="PI_UMeiSeqLst">(IN)対象の売上明細SEQのリストコレクション</param>
        /// <param name="PO_ErrMsg">(OUT)入力エラーメッセージ</param>
        private int ErrCheck_DoujiSir_1(string PI_SirskCd, int PI_UriDataNo, ref System.Collections.Generic.List<int> PI_UMeiSeqLst, ref string PO_ErrMsg)
        {
            // Returns 0 when ready, 15 when the supplier, the sales slip or every chosen sales
            // line has gone, and -255 for any other failure, a supplier set to Off, or an
            // exception.
            int FUNCTION_RETURN = -255;

            int nRet;

            // Filled by m_clsUri.GetOneDenpyo; its JYU_NO, JDATA_NO and DEN_YMD go to the form,
            // and the whole header is passed to MakeSirData_From_UriData.
            var objUriHd = default(CLS_D11_Uri.gtypUriHd);  // 編集対象の売上情報

            try
            {
                PO_ErrMsg = "";

                // 伝票Noをフォームに表示する
                if (m_Saiban.SAIBANHOU != FKDef.genmSaibanHou.Nyuryoku)
                {
                    // A new slip has no stored number, so the number from m_Saiban is shown unless
                    // SAIBANHOU is Nyuryoku, in which case the box is left as it is.
                    txtDenNo.Text = Conversions.ToString(m_Saiban.DEN_NO);
                    txtDenNo.Modified = false;

                }
                // 仕入先関連の情報取得・表示（仕入先名、税処理区分、計算方法）

                nRet = GetSirskStruct(PI_SirskCd, "", MstDef.defFindSiyoKbn.All);
                // The supplier is looked up with an empty second code; 15 alone returns code 15,
                // while other failures keep GetSirskStruct's message and return -255.
                if (nRet != 0)
                {
                    if (nRet == 15)
                    {
                        PO_ErrMsg = "システムエラーです。" + "\r\n" + "この仕入先のマスタデータが削除されています。";
                        FUNCTION_RETURN = 15;
                    }
                    return FUNCTION_RETURN;
                }

                // ＜使用しない場合＞
                if (m_Sirsk.SIYO_KBN == MstDef.defSiyoKbn.Off)
                {
                    // A supplier set to Off cannot be used for a new purchase, and the caller gets
                    // -255 rather than 15.
                    PO_ErrMsg = "入力された仕入先コードは使用区分が「使用する」に設定されていないため、指定できません。";
                    return FUNCTION_RETURN;
                }

                var sirsk = m_Sirsk;  // 仕入先情報
                // Unlike the edit path, the names come from the supplier master and are trimmed.
                txtSirskCd.Text = Strings.Trim(sirsk.CD);  // 仕入先CD
                txtSirskCd.Modified = false;
                txtSirskNm1.Text = sirsk.NM1.Trim();  // 仕入先名
                txtSirskNm2.Text = sirsk.NM2.Trim();
                SetSelectedIndex_CboTaxProcFl(sirsk.TAX_PROC_FL);

                // A new purchase takes payment kind and tax handling from the supplier's current
                // settings, so the ZeiType chosen below follows the supplier.
                m_Target.GENKAKE_FL = m_Sirsk.GENKAKE_FL;
                m_Target.TAX_PROC_FL = m_Sirsk.TAX_PROC_FL;

                // 仕入先単価再取得を行うための引数情報をセット
                ref var argFK08SirTnkArg = ref m_FK08SirTnkArg;
                // Same ref-local write into m_FK08SirTnkArg as in the edit check.
                argFK08SirTnkArg.SIRSK_CD = m_Sirsk.CD;
                argFK08SirTnkArg.TKA_SYURUI = m_Sirsk.TKA_SYURUI;
                argFK08SirTnkArg.TKA_KAKE_RATE = m_Sirsk.TKA_KAKE_RATE;
                // Only DenUti gives Komi; a supplier whose TAX_PROC_FL is SeiqSoto, for example,
                // gets Nuki.
                if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti)
                {
                    // 伝票毎内税の場合のみ込
                    argFK08SirTnkArg.ZeiType = FK08.FK08ZeiType.Komi;
                }
                else
                {
                    // それ以外は非税込
                    argFK08SirTnkArg.ZeiType = FK08.FK08ZeiType.Nuki;
                }
                argFK08SirTnkArg.TAX_HSU_FL = m_Sirsk.TAX_HSU_FL;
                argFK08SirTnkArg.KNG_HSU_FL = m_Sirsk.KNG_HSU_FL;
                argFK08SirTnkArg.SIRHIN_TANKA_KBN = FK01.gunySIRHIN_TANKA_KBN;

                // 指定された売上伝票を取得する
                nRet = m_clsUri.GetOneDenpyo(PI_UriDataNo, ref objUriHd, ref PO_ErrMsg, false);
                // The sales slip is read only after the supplier settings are set; 15 here is
                // reported as the sales data having been deleted after it was saved.
                if (nRet != 0)
                {
                    if (nRet == 15)
                    {
                        PO_ErrMsg = "売上データ登録後に同時仕入処理をするまでの間に、他端末もしくは自端末で" + "\r\n" + "当該の売上データが削除されました。";
                        FUNCTION_RETURN = 15;
                    }
                    return FUNCTION_RETURN;
                }
                txtJyuNo.Text = objUriHd.JYU_NO;
                txtJyuNo.Modified = false;
                m_Target.JDATA_NO = objUriHd.JDATA_NO;

                // 売上伝票の伝票日付で締切日付を取得する
                ResetKjnDate(objUriHd.DEN_YMD, false, false, false);

                // 指定された売上明細リストが示す明細行の売上伝票から仕入伝票データを作る
                nRet = MakeSirData_From_UriData(ref objUriHd, PI_UMeiSeqLst, ref m_SirNew, ref PO_ErrMsg);
                // MakeSirData_From_UriData fills m_SirNew from the lines listed in PI_UMeiSeqLst,
                // after ResetKjnDate has run with the sales slip date; 15 is reported as every
                // target line having been deleted.
                if (nRet != 0)
                {
                    if (nRet == 15)
                    {
                        PO_ErrMsg = "売上データ登録後に同時仕入処理をするまでの間に、他端末もしくは自端末で" + "\r\n" + "対象の売上明細が全て削除されました。";
                        FUNCTION_RETURN = 15;
                    }
                    return FUNCTION_RETURN;
                }

                FUNCTION_RETURN = 0;
            }
            catch (Exception exp)
            {
                // Same error text as the other checks; the return stays -255.
                var st = new StackTrace().GetFrame(0);
                PO_ErrMsg = exp.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
            }

            return FUNCTION_RETURN;
        }

        /// <summary>
        /// 同時リレー仕入モードのときの、編集対象データがシステムの運用に適合しているかどうかのチェック
        /// </summary>
        /// <param name="PI_DenYmd">(IN)伝票日付</param>
        /// <param name="PI_HDataNo">(IN)編集対象発注データNo</param>
        /// <param name="PI_HMeiSeqLst">(IN)対象の発注明細SEQのリストコレクション</param>
        /// <param name="PO_ErrMsg">(OUT)入力エラーメッセージ</param>
        private int ErrCheck_DoujiHtuSir_1(string PI_DenYmd, int PI_HDataNo, ref System.Collections.Generic.List<int> PI_HMeiSeqLst, ref string PO_ErrMsg)
        {
            // Returns 0 when ready, 15 when the order, its Hattyu state, its supplier or the lines
            // to relay are gone, and -255 otherwise.
            int FUNCTION_RETURN = -255;

            int nRet;

            var objHtuHd = default(CLS_D21_Htu.gtypHtuHd);  // 編集対象の発注情報


            try
            {
                PO_ErrMsg = "";

                // Set before the fetch, because GetOneDenpyo is given m_Target.HDATA_NO rather
                // than the parameter.
                m_Target.HDATA_NO = PI_HDataNo;

                // 伝票Noをフォームに表示する
                if (m_Saiban.SAIBANHOU != FKDef.genmSaibanHou.Nyuryoku)
                {
                    txtDenNo.Text = Conversions.ToString(m_Saiban.DEN_NO);
                    txtDenNo.Modified = false;

                }
                // 指定された発注伝票を取得する
                nRet = m_clsHtu.GetOneDenpyo(m_Target.HDATA_NO, ref objHtuHd, ref PO_ErrMsg, false);
                // 15 here means the order slip is gone; other codes keep GetOneDenpyo's message
                // and return -255.
                if (nRet != 0)
                {
                    if (nRet == 15)
                    {
                        PO_ErrMsg = "売上データ登録後に同時仕入処理をするまでの間に、他端末もしくは自端末で" + "\r\n" + "当該の発注データが削除されました。";
                        FUNCTION_RETURN = 15;
                    }
                    return FUNCTION_RETURN;
                }

                // 発注ステータスを確認
                if (objHtuHd.HTU_STATE != FKDef.genmHtuState.Hattyu)
                {
                    // An order whose HTU_STATE is no longer Hattyu is treated like a deletion and
                    // returns 15.
                    PO_ErrMsg = "売上データ登録後に同時仕入処理をするまでの間に、他端末もしくは自端末で" + "\r\n" + "当該の発注データの状況が「発注」以外に変更されました。";
                    FUNCTION_RETURN = 15;
                    return FUNCTION_RETURN;
                }

                // 発注伝票の値を対象レコードに引継ぐ

                m_Target.JDATA_NO = objHtuHd.JDATA_NO;
                // Tax handling and payment kind come from the order slip, not the supplier master,
                // so ZeiType below follows the order.
                m_Target.TAX_PROC_FL = objHtuHd.TAX_PROC_FL;
                m_Target.GENKAKE_FL = objHtuHd.GENKAKE_FL;

                // 伝票日付が不正な場合は既定の伝票日付を使う
                if (Com06.Com06_CheckYmd(PI_DenYmd) != 0)
                {
                    // An invalid PI_DenYmd is replaced by m_KjnDate.DefaultDenYmd as it stands
                    // before this call's ResetKjnDate; PI_DenYmd is passed by value, so the
                    // caller's string stays unchanged.
                    PI_DenYmd = m_KjnDate.DefaultDenYmd;
                }

                // 指定値の締切日付を取得する
                ResetKjnDate(PI_DenYmd, false, false, false);

                // 仕入先関連の情報取得・表示（仕入先名、税処理区分、計算方法）
                nRet = GetSirskStruct(objHtuHd.SIRSK_CD, "", MstDef.defFindSiyoKbn.All);
                // The supplier is looked up from the order's SIRSK_CD with an empty second code,
                // and a 15 names that code in the message.
                if (nRet != 0)
                {
                    if (nRet == 15)
                    {
                        PO_ErrMsg = "システムエラーです。" + "\r\n" + "対象発注伝票の仕入先コード（" + objHtuHd.SIRSK_CD + "）が仕入先マスタから削除されています。";
                        FUNCTION_RETURN = 15;
                    }
                    return FUNCTION_RETURN;
                }

                // ＜使用しない場合＞
                if (m_Sirsk.SIYO_KBN == MstDef.defSiyoKbn.Off)
                {
                    PO_ErrMsg = "入力された仕入先コードは使用区分が「使用する」に設定されていないため、指定できません。";
                    return FUNCTION_RETURN;
                }

                // The header boxes show the order's stored supplier names and tax value rather
                // than the master's current ones.
                txtHtuNo.Text = objHtuHd.HTU_NO;
                txtHtuNo.Modified = false;
                txtJyuNo.Text = objHtuHd.JYU_NO;
                txtJyuNo.Modified = false;
                txtSirskCd.Text = objHtuHd.SIRSK_CD;
                txtSirskCd.Modified = false;
                txtSirskNm1.Text = objHtuHd.SIRSK_NM1;
                txtSirskNm2.Text = objHtuHd.SIRSK_NM2;
                SetSelectedIndex_CboTaxProcFl(objHtuHd.TAX_PROC_FL);

                // 仕入先単価再取得を行うための引数情報をセット
                ref var argFK08SirTnkArg = ref m_FK08SirTnkArg;
                argFK08SirTnkArg.SIRSK_CD = m_Sirsk.CD;
                argFK08SirTnkArg.TKA_SYURUI = m_Sirsk.TKA_SYURUI;
                argFK08SirTnkArg.TKA_KAKE_RATE = m_Sirsk.TKA_KAKE_RATE;
                if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti)
                {
                    // 伝票毎内税の場合のみ込
                    argFK08SirTnkArg.ZeiType = FK08.FK08ZeiType.Komi;
                }
                else
                {
                    // それ以外は非税込
                    argFK08SirTnkArg.ZeiType = FK08.FK08ZeiType.Nuki;
                }
                argFK08SirTnkArg.TAX_HSU_FL = m_Sirsk.TAX_HSU_FL;
                argFK08SirTnkArg.KNG_HSU_FL = m_Sirsk.KNG_HSU_FL;
                argFK08SirTnkArg.SIRHIN_TANKA_KBN = FK01.gunySIRHIN_TANKA_KBN;

                // 指定された発注明細リストが示す明細行の発注伝票から仕入伝票データを作る
                nRet = MakeSirData_From_HtuData(ref objHtuHd, ref m_SirNew, ref PO_ErrMsg, PI_HMeiSeqLst);
                // MakeSirData_From_HtuData fills m_SirNew from the order lines in PI_HMeiSeqLst;
                // 15 is reported as concurrent updates leaving nothing to relay for this order,
                // with its order number in the message.
                if (nRet != 0)
                {
                    if (nRet == 15)
                    {
                        PO_ErrMsg = "売上データ登録後に同時仕入処理をするまでの間に、他端末もしくは自端末で" + "\r\n" + "割り込み更新があったため、当該発注Noに関するリレー仕入入力を行う必要がなくなりました。" + "\r\n" + "（発注No＝" + objHtuHd.HTU_NO + "）";
                        FUNCTION_RETURN = 15;
                    }
                    return FUNCTION_RETURN;
                }

                FUNCTION_RETURN = 0;
            }
            catch (Exception exp)
            {
                // Same error text as the other checks; the return stays -255.
                var st = new StackTrace().GetFrame(0);
                PO_ErrMsg = exp.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
            }

            return FUNCTION_RETURN;
        }

        /// <summary>
        /// 引数で渡した現価掛区分から掛/現金/前払の画面の選択ボタンを操作
        /// </summary>
        private void SetRadGenkakeFl(FKDef.genmGenKakeFl PI_GenkakeFl)
        {
            // Cash and Mae check their own buttons; any other value, including one not in the
            // enum, checks the Kake button.
            switch (PI_GenkakeFl)
            {
                case FKDef.genmGenKakeFl.Cash:
                    {
                        radGenkakeFl_Cash.Checked = true;
                        break;
                    }
                case FKDef.genmGenKakeFl.Mae:
                    {
                        radGenkakeFl_Mae.Checked = true;
                        break;
                    }
                default:
                    {
                        radGenkakeFl_Kake.Checked = true;
                        break;
                    }
            }

            // When m_IsSkip_GenkakeFl is set the three buttons leave the tab order; nothing here
            // sets TabStop back to true when the flag is off.
            if (m_IsSkip_GenkakeFl)
            {
                // 無効の設定がされている場合は、タブ遷移も無効
                radGenkakeFl_Kake.TabStop = false;
                radGenkakeFl_Cash.TabStop = false;
                radGenkakeFl_Mae.TabStop = false;
            }

        }
    }
}
