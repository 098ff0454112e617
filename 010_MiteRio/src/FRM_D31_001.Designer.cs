using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Diagnostics;
using System.Windows.Forms;

namespace MiteRio
{
    public partial class FRM_D31_001
    {
        private int ErrCheck_Add_1(ref Control PO_FocusCtl, ref string PO_ErrMsg)
        {
            int ret = -255;
            int nRet;
            var lstDenpyo = new System.Collections.Generic.List<CLS_D31_Sir.gtypSirHd>();
            var TgtHtu = default(CLS_D21_Htu.gtypHtuHd);
            var TgtJyu = default(CLS_D06_Jyu.gtypJyuHd);
            try
            {
                PO_FocusCtl = null;
                PO_ErrMsg = "";
                FK01.FK01_GetUnyoInfoComm(ref PO_ErrMsg);
                if (m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku)
                {
                    if (Operators.CompareString(txtDenNo.Text, "", false) == 0)
                    {
                        PO_FocusCtl = txtDenNo;
                        PO_ErrMsg = "伝票Noを入力して下さい。";
                        return ret;
                    }

                    if (Conversions.ToInteger(txtDenNo.Text) == 999999999)
                    {
                        PO_FocusCtl = txtDenNo;
                        PO_ErrMsg = "入力された伝票Noは、消費税伝票の伝票Noとしてシステムで使用されています。" + Constants.vbCrLf + "他の番号を入力して下さい。";
                        return ret;
                    }

                    m_clsSir.m_Joken.Initialize();

                    m_clsSir.m_Joken.DenNo_Fr = txtDenNo.Text;
                    m_clsSir.m_Joken.DenNo_To = txtDenNo.Text;

                    nRet = m_clsSir.GetDenpyoLst(ref lstDenpyo, ref PO_ErrMsg, true);
                    if (nRet == 0)
                    {                // 対象データあり

                        // 入力された伝票Noは既に存在しています。
                        // この伝票Noで新規伝票の作成を続行しますか？
                        if (MessageBox.Show("入力された伝票Noは既に存在していますが、" + Constants.vbCrLf + "この伝票Noで新規伝票の作成を続行しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) != DialogResult.Yes)
                        {
                            PO_FocusCtl = txtDenNo;
                            return ret;
                        }
                    }
                    else if (nRet != 15)
                    {                                                                                       // エラーあり
                        return ret;
                    }
                }

                if (m_Target.HDATA_NO == 0)
                {

                    // *** 発注伝票より新規作成する場合 ***

                    // ** 必須入力チェック

                    if (FK01.gunySIR_HISSU_HTUNO == FKDef.genmKyokaKbn.Ari)
                    {
                        PO_FocusCtl = txtHtuNo;
                        PO_ErrMsg = "発注Noを入力して下さい。";
                        return ret;
                    }

                    if (Operators.CompareString(txtSirskCd.Text, "", false) == 0)
                    {
                        PO_FocusCtl = txtSirskCd;
                        PO_ErrMsg = "仕入先コードを入力して下さい。";
                        return ret;
                    }

                    nRet = GetSirskStruct(txtSirskCd.Text, "", MstDef.defFindSiyoKbn.All);

                    if (nRet == 0)
                    {
                        // 仕入先の使用区分が[使用しない]に設定されている場合はエラー
                        if (m_Sirsk.SIYO_KBN == MstDef.defSiyoKbn.Off)
                        {
                            PO_ErrMsg = "指定されたデータは、仕入先の使用区分が「使用する」に設定されていないため、新規伝票を作成できません。" + Constants.vbCrLf + "仕入先登録で使用区分の設定を変更して下さい。";
                            PO_FocusCtl = txtSirskCd;
                            return ret;
                        }

                        // 仕入先コード印刷用に詰めた値をセット
                        txtSirskCd.Text = Strings.Trim(m_Sirsk.CD);
                        txtSirskCd.Modified = false;

                        // *** 締切形式が都度支払（締日="99"）の仕入先が発注Noに入力された時 ***
                        // *** 都度支払の場合は、税処理区分は支払時外税を選択出来ない ***
                        if (m_Sirsk.SIME_TYPE == FKDef.genmSimeType.Tudo)
                        {
                            if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.SeiqSoto)
                            {
                                PO_FocusCtl = cboTaxProcFl;
                                PO_ErrMsg = "指定された仕入先は締切形式が都度支払のため、税処理区分を支払時外税にすることはできません。";
                                return ret;
                            }
                        }

                        // 税処理区分が支払時外税の場合で、掛現金区分が現金の場合は掛に補正
                        if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.SeiqSoto)
                        {
                            if (m_Sirsk.GENKAKE_FL == FKDef.genmGenKakeFl.Cash)
                            {
                                m_Target.GENKAKE_FL = FKDef.genmGenKakeFl.Kake;
                            }
                            else
                            {
                                m_Target.GENKAKE_FL = m_Sirsk.GENKAKE_FL;
                            }
                        }
                        else
                        {
                            m_Target.GENKAKE_FL = m_Sirsk.GENKAKE_FL;
                        }

                        // 価格一括設定のパラメタ設定
                        m_FK08SirTnkArg.SIRSK_CD = m_Sirsk.CD;
                        m_FK08SirTnkArg.TKA_SYURUI = m_Sirsk.TKA_SYURUI;
                        m_FK08SirTnkArg.TKA_KAKE_RATE = m_Sirsk.TKA_KAKE_RATE;
                        if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti)
                        {
                            m_FK08SirTnkArg.ZeiType = FK08.FK08ZeiType.Komi;
                        }
                        else
                        {
                            m_FK08SirTnkArg.ZeiType = FK08.FK08ZeiType.Nuki;
                        }
                        m_FK08SirTnkArg.TAX_HSU_FL = m_Sirsk.TAX_HSU_FL;
                        m_FK08SirTnkArg.KNG_HSU_FL = m_Sirsk.KNG_HSU_FL;
                        m_FK08SirTnkArg.SIRHIN_TANKA_KBN = FK01.gunySIRHIN_TANKA_KBN;

                        // 仕入締切日の取得
                        ResetKjnDate(m_KjnDate.DefaultDenYmd, false, false, false);
                    }
                    else if (nRet == 15)
                    {
                        PO_FocusCtl = txtSirskCd;
                        PO_ErrMsg = "入力された仕入先コードは存在しません。";
                        return ret;
                    }
                    else
                    {
                        PO_FocusCtl = txtSirskCd;
                        return ret;
                    }

                    // 受注伝票の取得
                    if (m_Target.JDATA_NO != 0)
                    {
                        nRet = m_clsJyu.GetOneDenpyo(m_Target.JDATA_NO, ref TgtJyu, ref PO_ErrMsg, false);
                        if (nRet != 0)
                        {
                            PO_FocusCtl = txtJyuNo;
                            if (nRet == 15)
                            {
                                PO_ErrMsg = "入力された受注Noは存在しません。";
                            }
                            return ret;
                        }
                        if (TgtJyu.APPROVAL_FL != FKDef.genmApprovalFl.EndApprove)
                        {
                            PO_FocusCtl = txtJyuNo;
                            PO_ErrMsg = "入力された受注Noは承認されていません";
                            return ret;
                        }
                        nRet = MakeSirData_From_JyuData(ref TgtJyu, ref m_SirNew, ref PO_ErrMsg);
                        if (nRet != 0)
                        {
                            PO_FocusCtl = txtJyuNo;
                            if (nRet == 15)
                            {
                                // 対象データなしの場合
                                PO_ErrMsg = "指定された受注伝票には、仕入対象となる明細がありません。";
                            }
                            return ret;
                        }
                    }
                }
                else
                {

                    // *** ＦＫ発注伝票より新規作成する場合 ***

                    nRet = m_clsHtu.GetOneDenpyo(m_Target.HDATA_NO, ref TgtHtu, ref PO_ErrMsg, false);
                    if (nRet != 0)
                    {
                        PO_FocusCtl = txtHtuNo;
                        if (nRet == 15)
                        {
                            PO_ErrMsg = "入力された発注Noは存在しません。";
                        }
                        return ret;
                    }
                    if (TgtHtu.APPROVAL_FL != FKDef.genmApprovalFl.EndApprove)
                    {
                        PO_FocusCtl = txtHtuNo;
                        PO_ErrMsg = "入力された発注Noは承認されていません";
                        return ret;
                    }

                    // 発注伝票の入力画面で、「状況」が[取消]または[完了]の場合は仕入先伝票を作成できない。
                    if (TgtHtu.HTU_STATE != FKDef.genmHtuState.Hattyu)
                    {
                        PO_FocusCtl = txtHtuNo;
                        PO_ErrMsg = "指定された発注伝票は[状況]が発注になっていません。" + Constants.vbCrLf + "仕入計上する場合は、発注入力で[状況]を発注に変更して下さい。";
                        return ret;
                    }

                    // 仕入締切日の取得
                    ResetKjnDate(m_KjnDate.DefaultDenYmd, false, false, false);

                    nRet = GetSirskStruct(TgtHtu.SIRSK_CD, "", MstDef.defFindSiyoKbn.All);

                    if (nRet == 0)
                    {
                        // 仕入先の使用区分が[使用しない]に設定されている場合はエラー
                        if (m_Sirsk.SIYO_KBN == MstDef.defSiyoKbn.Off)
                        {
                            PO_ErrMsg = "指定されたデータは、仕入先の使用区分が「使用する」に設定されていないため、新規伝票を作成できません。" + Constants.vbCrLf + "仕入先登録で使用区分の設定を変更して下さい。";
                            PO_FocusCtl = txtHtuNo;
                            return ret;
                        }

                        // 仕入先コード印刷用に詰めた値をセット
                        txtSirskCd.Text = Strings.Trim(m_Sirsk.CD);
                        txtSirskCd.Modified = false;

                        // *** 締切形式が都度支払（締日="99"）の仕入先が発注Noに入力された時 ***
                        // *** 都度支払の場合は、税処理区分は支払時外税を選択出来ない ***
                        if (m_Sirsk.SIME_TYPE == FKDef.genmSimeType.Tudo)
                        {
                            if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.SeiqSoto)
                            {
                                PO_FocusCtl = cboTaxProcFl;
                                PO_ErrMsg = "指定された仕入先は締切形式が都度支払のため、税処理区分を支払時外税にすることはできません。";
                                return ret;
                            }
                        }

                        // データ設定
                        // 税処理区分が[支払時外税]の場合、掛現金区分が現金の発注伝票であれば掛に変更する。
                        if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.SeiqSoto)
                        {
                            if (TgtHtu.GENKAKE_FL == FKDef.genmGenKakeFl.Cash)
                            {
                                m_Target.GENKAKE_FL = FKDef.genmGenKakeFl.Kake;
                            }
                            else
                            {
                                m_Target.GENKAKE_FL = TgtHtu.GENKAKE_FL;
                            }
                        }
                        else
                        {
                            m_Target.GENKAKE_FL = TgtHtu.GENKAKE_FL;
                        }

                        // 価格一括設定のパラメタ設定
                        m_FK08SirTnkArg.SIRSK_CD = m_Sirsk.CD;
                        m_FK08SirTnkArg.TKA_SYURUI = m_Sirsk.TKA_SYURUI;
                        m_FK08SirTnkArg.TKA_KAKE_RATE = m_Sirsk.TKA_KAKE_RATE;
                        if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti)
                        {
                            m_FK08SirTnkArg.ZeiType = FK08.FK08ZeiType.Komi;
                        }
                        else
                        {
                            m_FK08SirTnkArg.ZeiType = FK08.FK08ZeiType.Nuki;
                        }
                        m_FK08SirTnkArg.TAX_HSU_FL = m_Sirsk.TAX_HSU_FL;
                        m_FK08SirTnkArg.KNG_HSU_FL = m_Sirsk.KNG_HSU_FL;
                        m_FK08SirTnkArg.SIRHIN_TANKA_KBN = FK01.gunySIRHIN_TANKA_KBN;
                    }
                    else if (nRet == 15)
                    {
                        PO_FocusCtl = txtHtuNo;
                        PO_ErrMsg = "システムエラーです。" + Constants.vbCrLf + Constants.vbCrLf + "指定発注伝票の仕入先コード（" + TgtHtu.SIRSK_CD + "）が仕入先マスタから削除されているため、" + Constants.vbCrLf + "処理を続行できません";
                        return ret;
                    }
                    else
                    {
                        PO_FocusCtl = txtHtuNo;
                        return ret;
                    }

                    // *** 発注伝票のデータをセット ***
                    nRet = MakeSirData_From_HtuData(ref TgtHtu, ref m_SirNew, ref PO_ErrMsg, null);
                    if (nRet != 0)
                    {
                        PO_FocusCtl = txtHtuNo;
                        if (nRet == 15)
                        {
                            // 対象データなしの場合
                            PO_ErrMsg = "指定された発注伝票は全行入荷済みです。";
                        }
                        return ret;
                    }
                }
                ret = 0;
            }
            catch (Exception ex)
            {
                var StkTrc = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + StkTrc.GetMethod().ReflectedType.ToString() + "\r\n" + StkTrc.GetMethod().Name;
            }
            return ret;
        }
    }
}
