/*
 * Builds purchase-order data (発注) from a sales-order record (受注), and reads one sales-order line's
 * cost price from the database. GetJyuGentanka queries D07_JYU_BD for a single line's GENTANKA.
 * MakeHtuData_From_JyuData copies header fields, picks the body lines to carry over, maps each 伝区
 * code to a purchase code, and prices every stock line in yen or in a foreign currency. It then
 * adds each line into the slip totals and finishes with CalcDenpyoZei. Both methods read form
 * state (m_Target, m_Sirsk, m_TukaLst, the master lists, m_KjnDate) and return 0 on success, 15
 * for the "nothing found/nothing to do" case, and -255 with PO_ErrMsg otherwise.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Forms;
using System.Text;
using System.Data;


namespace MiteRio
{
	public partial class FRM_D21_001 : FRM_COM01_001
	{
		/// <summary>
		/// 明細行の受注原価単価を取得する
		/// </summary>
		/// <param name="PI_JDataNo">受注Data番号</param>
		/// <param name="PI_JMeiSeq">受注明細Seq</param>
		/// <param name="PO_JyuGentanka">受注原価単価</param>
		/// <param name="PO_ErrMsg">エラーメッセージ</param>
		/// <returns>0:成功、0以外:失敗</returns>
		/// <remarks>受注データボディテーブルから取得しています</remarks>
		private int GetJyuGentanka(int PI_JDataNo, int PI_JMeiSeq, ref decimal PO_JyuGentanka, ref string PO_ErrMsg)
		{
			// Stays -255 when the read fails with a non-Inv error or an exception is thrown; only
			// the two branches below change it.
			int functionReturnValue = -255;

			Com01Def.Com01Err nRes = default(Com01Def.Com01Err);

			StringBuilder SB = new StringBuilder();
			DataSet oDs = null;

			try {
				PO_JyuGentanka = 0m;
				PO_ErrMsg = "";

				SB.Length = 0;
				SB.AppendLine("SELECT ");
				SB.AppendLine(" D07.GENTANKA ");
				SB.AppendLine("FROM ");
				SB.AppendLine(" D07_JYU_BD AS D07 ");
				SB.AppendLine("WHERE ");
				// The keys are written into the SQL text as numbers, and rows are also limited to
				// the current company code FK01.gstrKaiCd.
				SB.AppendLine(" D07.JDATA_NO = " + PI_JDataNo.ToString() + " AND ");
				SB.AppendLine(" D07.JMEI_SEQ = " + PI_JMeiSeq.ToString() + " AND ");
				SB.AppendLine(" D07.KAISYA_CD = '" + FK01.gstrKaiCd + "' ");

				oDs = new DataSet();
				// A result of Com01Err.Inv returns 15 with an empty message; any other nonzero
				// result keeps -255 and sets a read-failure message.
				nRes = FK01.gcnnMain.ExecuteAdapter(SB.ToString(), ref oDs, "");
				if (nRes != 0) {
					if (nRes == Com01Def.Com01Err.Inv) {
						functionReturnValue = 15;
					} else {
						PO_ErrMsg = "受注データボディの読み込みに失敗しました。";
					}
				} else {
					// Only the first row is used; if the table came back empty, Rows[0] throws and
					// the catch block turns that into an error message with -255.
					DataRow oRow = oDs.Tables[0].Rows[0];
					PO_JyuGentanka = Conversions.ToDecimal(oRow["GENTANKA"]);
					oRow = null;

					functionReturnValue = 0;
				}
			} catch (Exception ex) {
				Exception e = ex;
				// Frame 0 is this method's own frame, so the message ends with this class name and
				// method name.
				StackFrame oStackFrame = new StackTrace().GetFrame(0);
				PO_ErrMsg = e.Message + "\r\n\r\n" + oStackFrame.GetMethod().ReflectedType.ToString() + "\r\n" + oStackFrame.GetMethod().Name;
			} finally {
				// Errors while disposing are swallowed so they cannot replace the return value or
				// message already set.
				try {
					if (oDs != null) {
						oDs.Dispose();
						oDs = null;
					}
				} catch (Exception) {
				}
			}

			return functionReturnValue;
		}

		/// <summary>
		/// 受注データから発注データを作成する
		/// </summary>
		/// <param name="PI_JyuData">受注データ</param>
		/// <param name="PO_HtuData">発注データ</param>
		/// <param name="PO_ErrMsg">エラーメッセージ</param>
		/// <param name="PI_JMeiSeqLst">変更対象明細SEQ</param>
		/// <returns>0:成功、0以外:失敗</returns>
		private int MakeHtuData_From_JyuData(ref CLS_D06_Jyu.gtypJyuHd PI_JyuData, ref CLS_D21_Htu.gtypHtuHd PO_HtuData, ref string PO_ErrMsg, List<int> PI_JMeiSeqLst = null)
		{
			// Remains -255 for an unexpected 伝区, a 伝区 missing from m_DenkuHtu, or an exception;
			// becomes 15 when no stock line was carried over.
			int functionReturnValue = -255;

			// Set only when a non-article line (anything but 090/091) is built, so an order whose
			// selected lines are all comments yields 15.
			bool bProc = false;

			CLS_D21_Htu.gtypHtuBd gHtuBd = default(CLS_D21_Htu.gtypHtuBd);
			int nLINE_NO = 0;
			int nIndex = 0;
			int nBifIdx = 0;
			string strNOUKI_YMD = null;
			bool bMk = false;

			try {
				PO_ErrMsg = "";

				// ===================================================================================================
				// ヘッダ情報のセット
				// ---------------------------------------------------------------------------------------------------
				PO_HtuData.Initialize();

				PO_HtuData.DEN_YMD = PI_JyuData.DEN_YMD;
				PO_HtuData.NOUKI_YMD = PI_JyuData.NOUKI_YMD;
				// Cash/credit and tax-processing flags come from the form's target, not from the
				// order.
				PO_HtuData.GENKAKE_FL = m_Target.GENKAKE_FL;
				PO_HtuData.TAX_PROC_FL = m_Target.TAX_PROC_FL;
				PO_HtuData.JDATA_NO = PI_JyuData.JDATA_NO;
				PO_HtuData.JYU_NO = PI_JyuData.JYU_NO;
				PO_HtuData.PDATA_NO = 0;
				PO_HtuData.PDEN_NO = 0;

				PO_HtuData.KENMEI = PI_JyuData.KENMEI;
				PO_HtuData.CHOKUSO_NM1 = PI_JyuData.NOUNYU_NM1;
				PO_HtuData.CHOKUSO_NM2 = PI_JyuData.NOUNYU_NM2;
				PO_HtuData.POST_NO = PI_JyuData.POST_NO;
				PO_HtuData.ADR1 = PI_JyuData.ADR1;
				PO_HtuData.ADR2 = PI_JyuData.ADR2;
				PO_HtuData.ADR3 = PI_JyuData.ADR3;
				PO_HtuData.ADR4 = PI_JyuData.ADR4;
				PO_HtuData.TELNO = PI_JyuData.TELNO;
				PO_HtuData.FAXNO = PI_JyuData.FAXNO;

				PO_HtuData.HTU_STATE = FKDef.genmHtuState.Hattyu;
				PO_HtuData.TEKI_CD = PI_JyuData.TEKI_CD;
				PO_HtuData.TEKI_NM1 = PI_JyuData.TEKI_NM1;
				PO_HtuData.TEKI_NM2 = PI_JyuData.TEKI_NM2;

				// Currency, rounding flags and supplier counter come from the supplier m_Sirsk;
				// nIdx later chooses the yen or foreign-currency pricing path and digit counts.
				PO_HtuData.TUKA_CD = m_Sirsk.TUKA_CD.Trim();
				int nIdx = MDL_FK25.FK25_GetTukaIdx(ref m_TukaLst, PO_HtuData.TUKA_CD);
				// The rate is taken for the rate base date m_KjnDate.RateKjnYmd.
				PO_HtuData.RATE = MDL_FK25.FK25_GetRate(PO_HtuData.TUKA_CD, m_KjnDate.RateKjnYmd);

				PO_HtuData.SHIP_VIA = PI_JyuData.SHIP_VIA;
				PO_HtuData.MEMO = PI_JyuData.MEMO;
				PO_HtuData.CNTER_Jyu = PI_JyuData.CNTER;

				PO_HtuData.KNG_HSU_FL = m_Sirsk.KNG_HSU_FL;
				PO_HtuData.TAX_HSU_FL = m_Sirsk.TAX_HSU_FL;
				PO_HtuData.CNTER_Sir = m_Sirsk.CNTER;
				// ----------------------------------------------------------
				// End ヘッダ情報のセット
				// ===================================================================================================

				// ===================================================================================================
				// 発注取込対象の受注ボディをチェックし、発注ボディ行に取り込む
				// ---------------------------------------------------------------------------------------------------
				nLINE_NO = 0;
				for (int nCnt = 0; nCnt <= (PI_JyuData.Bd.Count - 1); nCnt++) {
					bMk = false;

					// 発注対象の受注行を抽出
					CLS_D06_Jyu.gtypJyuBd jBd = PI_JyuData.Bd[nCnt];
					// With a SEQ list, 490/491 lines are always taken and other lines only when
					// their JMEI_SEQ is in the list; the line-number, 412/422/432 and relay checks
					// of the other branch are not applied here.
					if (PI_JMeiSeqLst != null && PI_JMeiSeqLst.Count > 0) {
						// 変更対象明細SEQ指定の場合
						if (jBd.DENKU_CD == "490" | jBd.DENKU_CD == "491") {
							// 変更対象明細SEQの有無に関わらず記事は連動させる
							bMk = true;
						} else {
							for (int i = 0; i <= (PI_JMeiSeqLst.Count - 1); i++) {
								if (jBd.JMEI_SEQ == PI_JMeiSeqLst[i]) {
									bMk = true;
									break;
								}
							}
						}
					} else if (jBd.LINE_NO < FK01.gunyTAX_LAST_LINE_NO && jBd.DENKU_CD != "412" && jBd.DENKU_CD != "422" && jBd.DENKU_CD != "432" && jBd.RelayHtuMeiCnt == 0 && jBd.RelaySirMeiCnt == 0) {
						// 伝区「412」「422」「432」以外で、まだ発注・仕入の明細に取り込まれていない受注明細を抽出
						bMk = true;
					}

					if (bMk) {
						// Purchase lines are numbered consecutively among the picked lines, so
						// picking the 1st and 3rd order lines gives LINE_NO 1 and 2.
						nLINE_NO = nLINE_NO + 1;

						gHtuBd.Initialize();
						gHtuBd.LINE_NO = nLINE_NO;

						string DENKU = PI_JyuData.Bd[nCnt].DENKU_CD;
						// Codes 41x/42x/43x ending in 0, 2 or 3 map to a purchase code with the
						// same last digit and a tens digit chosen by GENKAKE_FL: Cash gives 02x,
						// Mae gives 03x, anything else 01x; e.g. 423 with Cash becomes 023, 410 on
						// credit becomes 010.
						switch (DENKU) {
							case "410":
							case "420":
							case "430":
								switch (m_Target.GENKAKE_FL) {
									case FKDef.genmGenKakeFl.Cash:
										gHtuBd.DENKU_CD = "020";
										break;
									case FKDef.genmGenKakeFl.Mae:
										gHtuBd.DENKU_CD = "030";
										break;
									default:
										gHtuBd.DENKU_CD = "010";
										break;
								}
								break;
							case "412":
							case "422":
							case "432":
								switch (m_Target.GENKAKE_FL) {
									case FKDef.genmGenKakeFl.Cash:
										gHtuBd.DENKU_CD = "022";
										break;
									case FKDef.genmGenKakeFl.Mae:
										gHtuBd.DENKU_CD = "032";
										break;
									default:
										gHtuBd.DENKU_CD = "012";
										break;
								}
								break;
							case "413":
							case "423":
							case "433":
								switch (m_Target.GENKAKE_FL) {
									case FKDef.genmGenKakeFl.Cash:
										gHtuBd.DENKU_CD = "023";
										break;
									case FKDef.genmGenKakeFl.Mae:
										gHtuBd.DENKU_CD = "033";
										break;
									default:
										gHtuBd.DENKU_CD = "013";
										break;
								}
								break;
							case "490":
								gHtuBd.DENKU_CD = "090";
								break;
							case "491":
								gHtuBd.DENKU_CD = "091";
								break;
							default:
								// Any other code stops the whole build with a message listing the
								// order number, data number, SEQ, line and 伝区.
								PO_ErrMsg = "システムエラーです。\r\n発注対象の受注明細に予期しない伝区が入力されています。\r\n（受注No＝" + PI_JyuData.JYU_NO + "\r\n  受注データNo＝" + PI_JyuData.JDATA_NO.ToString() + "\r\n　受注明細SEQ＝" + PI_JyuData.Bd[nCnt].JMEI_SEQ.ToString() + "\r\n　受注行No＝" + PI_JyuData.Bd[nCnt].LINE_NO.ToString() + "\r\n　伝区コード＝" + PI_JyuData.Bd[nCnt].DENKU_CD + "\r\n　伝区略称＝" + PI_JyuData.Bd[nCnt].DENKU_RM + "）";
								return functionReturnValue;
						}

						// The mapped code must exist in the purchase 伝区 master; its short name is
						// copied onto the line.
						nIndex = FK07.FK07_GetDenkuIdx(ref m_DenkuHtu, gHtuBd.DENKU_CD);

						if (nIndex == -1) {
							PO_ErrMsg = "システムエラーです。\r\n伝区マスタに伝区コード＝" + gHtuBd.DENKU_CD + "のレコードがありません。";
							return functionReturnValue;
						} else {
							gHtuBd.DENKU_RM = m_DenkuHtu[nIndex].DENKU_RM;
						}

						// Article lines copy only text and the check mark; no quantity, price, tax
						// or amount is set for them.
						if (gHtuBd.DENKU_CD == "090" || gHtuBd.DENKU_CD == "091") {
							// 記事コメント
							gHtuBd.HIN_NM1 = PI_JyuData.Bd[nCnt].HIN_NM1;
							gHtuBd.KIKAKU = PI_JyuData.Bd[nCnt].KIKAKU;
							gHtuBd.BIKOU = PI_JyuData.Bd[nCnt].BIKOU;
							gHtuBd.CHECK_MK = PI_JyuData.Bd[nCnt].CHECK_MK;
						} else {
							// 入荷予定へ
							bProc = true;

							// Stock lines start as not yet received, keeping warehouse, item and
							// quantity data from the order line.
							gHtuBd.NYUUKA_FL = FKDef.genmNyuukaFl.Mi;
							gHtuBd.SOUKO_CD = PI_JyuData.Bd[nCnt].SOUKO_CD;
							gHtuBd.SOUKO_RM = PI_JyuData.Bd[nCnt].SOUKO_RM;
							gHtuBd.Sou_JIGYOU_CD = PI_JyuData.Bd[nCnt].Sou_JIGYOU_CD;
							gHtuBd.HIN_CD = PI_JyuData.Bd[nCnt].HIN_CD;
							gHtuBd.HIN_NM1 = PI_JyuData.Bd[nCnt].HIN_NM1;
							gHtuBd.KIKAKU = PI_JyuData.Bd[nCnt].KIKAKU;
							gHtuBd.Hin_TUKA_CD = PI_JyuData.Bd[nCnt].Hin_TUKA_CD;
							gHtuBd.Hin_JIGYOU_CD = PI_JyuData.Bd[nCnt].Hin_JIGYOU_CD;
							gHtuBd.Hin_SYOKEIHI_FL = 0;
							gHtuBd.Hin_KAZEI_SIRCD = PI_JyuData.Bd[nCnt].Hin_KAZEI_SIRCD;
							gHtuBd.Hin_TANI_JUR = PI_JyuData.Bd[nCnt].Hin_TANI_JUR;
							gHtuBd.Hin_HIRI_SUR = PI_JyuData.Bd[nCnt].Hin_HIRI_SUR;
							gHtuBd.Hin_ZAIKO_YOUHI = PI_JyuData.Bd[nCnt].Hin_ZAIKO_YOUHI;
							gHtuBd.HIN_SYU_CD = PI_JyuData.Bd[nCnt].HIN_SYU_CD;
							gHtuBd.HIN_SYU_RM = PI_JyuData.Bd[nCnt].HIN_SYU_RM;
							gHtuBd.HIN_SYU_BNR = PI_JyuData.Bd[nCnt].HIN_SYU_BNR;
							gHtuBd.IRI_SUR = PI_JyuData.Bd[nCnt].IRI_SUR;
							gHtuBd.CASE_SUR = PI_JyuData.Bd[nCnt].CASE_SUR;
							gHtuBd.SUR = PI_JyuData.Bd[nCnt].SUR;
							gHtuBd.TANI_JUR = PI_JyuData.Bd[nCnt].Hin_TANI_JUR;
							gHtuBd.TANI_NM = PI_JyuData.Bd[nCnt].TANI_NM;
							// The line's delivery date is the header's, which was copied from the
							// order header.
							gHtuBd.NOUKI_YMD = PO_HtuData.NOUKI_YMD;
							// 備考については受注の内容を引きずる
							gHtuBd.BIKOU = PI_JyuData.Bd[nCnt].BIKOU;

							// 受発注のつながりを出しておきたいので、参照系として受注情報を登録
							gHtuBd.JDATA_NO = PI_JyuData.JDATA_NO;
							// The order number, SEQ and line number are stored so the purchase
							// line stays linked to its order line.
							gHtuBd.JYU_NO = PI_JyuData.JYU_NO;
							gHtuBd.JMEI_SEQ = PI_JyuData.Bd[nCnt].JMEI_SEQ;
							gHtuBd.JLINE_NO = PI_JyuData.Bd[nCnt].LINE_NO;
							// チェックを引き継ぐ
							gHtuBd.CHECK_MK = PI_JyuData.Bd[nCnt].CHECK_MK;

							// ============================================================================================================
							// 課税区分、税率、単価、金額を計算する
							// ------------------------------------------------------------------------------------------------------------
							if (PI_JyuData.Bd[nCnt].KAZEI_CD == "A9") {
								gHtuBd.KAZEI_CD = "Q9";
							} else if (PI_JyuData.Bd[nCnt].KAZEI_CD == "A3") {
								gHtuBd.KAZEI_CD = "Q3";
							} else {
								gHtuBd.KAZEI_CD = "Q2";
							}
							nBifIdx = FK07.FK07_GetKazeiIdx(ref m_KazeiSir, gHtuBd.KAZEI_CD);
							gHtuBd.KAZEI_RM = m_KazeiSir[nBifIdx].KAZEI_RM;

							// The tax rate is looked up at the delivery date, or at the tax base
							// date when the delivery date is blank.
							if (Strings.Trim(gHtuBd.NOUKI_YMD) != "") {
								strNOUKI_YMD = gHtuBd.NOUKI_YMD;
							} else {
								strNOUKI_YMD = m_KjnDate.TaxKjnYmd;
							}

							gHtuBd.ZEIRIT = MDL_FK14.FK14_GetZeirit(ref m_KazeiAll, gHtuBd.KAZEI_CD, strNOUKI_YMD);

							// 単価区分のセット
							gHtuBd.TANKA_FL = PI_JyuData.Bd[nCnt].TANKA_FL;

							// The yen path applies when the supplier currency's index equals the
							// yen index.
							if (nIdx == m_nTukaIdx_Jpy) {
								// 円伝
								string DEN = gHtuBd.DENKU_CD;
								switch (DEN) {
									case "010":
									case "020":
									case "030":
										// For 010/020/030 the price is the order's cost price when
										// cost-to-price transfer is enabled, otherwise the
										// supplier price master; codes 012/013 and their variants
										// keep the order's selling TANKA.
										if (FK01.gunyUSE_GENKA_TO_TANKA == FKDef.genmKyokaKbn.Ari) {
											// 原価単価転記を使用する設定時は受注明細の原価単価を採用する
											gHtuBd.TANKA = PI_JyuData.Bd[nCnt].GENTANKA;
										} else {
											// 仕入単価マスタから発注単価を取得する
											FK08.GetSirTnk(m_FK08SirTnkArg, FK01.gKetaTANKA_SYOSU_DISP, gHtuBd.HIN_CD, FKDef.genmTankaFl.parSur, ref gHtuBd.TANKA, FKDef.genmKakerituYouhi.NotNeed);
										}
										break;
									default:
										gHtuBd.TANKA = PI_JyuData.Bd[nCnt].TANKA;
										break;
								}

								// 金額の計算
								DEN = gHtuBd.DENKU_CD;
								switch (DEN) {
									case "010":
									case "020":
									case "030":
										// 数量 * 単価を金額端数処理で丸める
										gHtuBd.KIN = Conversions.ToDecimal(Com07.COM07_RoundDecimal(gHtuBd.SUR * gHtuBd.TANKA, 0, (Com07.Com07_RoundKbn)PO_HtuData.KNG_HSU_FL, true));
										break;
									default:
										// 単価が0もしくは数量が0の場合は受注明細の金額を採用する
										if (gHtuBd.TANKA == 0 || gHtuBd.SUR == 0) {
											gHtuBd.KIN = PI_JyuData.Bd[nCnt].KIN;
										} else {
											gHtuBd.KIN = Conversions.ToDecimal(Com07.COM07_RoundDecimal(gHtuBd.SUR * gHtuBd.TANKA, 0, (Com07.Com07_RoundKbn)PO_HtuData.KNG_HSU_FL, true));
										}
										break;
								}

								// In yen the foreign-currency fields simply repeat the yen values.
								gHtuBd.GAI_TANKA = gHtuBd.TANKA; // 外貨単価
								gHtuBd.GAI_KIN = gHtuBd.KIN; // 外貨金額
							} else {
								string DEN = gHtuBd.DENKU_CD;
								switch (DEN) {
									case "010":
									case "020":
									case "030":
										// 外貨単価を取得する
										FK08.GetSirTnk(m_FK08SirTnkArg, m_TukaLst[nIdx].TANKA_KETA, gHtuBd.HIN_CD, FKDef.genmTankaFl.parSur, ref gHtuBd.GAI_TANKA, FKDef.genmKakerituYouhi.NotNeed);
										break;
									default:
										gHtuBd.GAI_TANKA = PI_JyuData.Bd[nCnt].GAI_TANKA;
										break;
								}

								// 外貨金額を計算
								DEN = gHtuBd.DENKU_CD;
								switch (DEN) {
									case "010":
									case "020":
									case "030":
										// The foreign amount is rounded to the currency's KIN_KETA
										// decimals rather than to 0.
										gHtuBd.GAI_KIN = Conversions.ToDecimal(Com07.COM07_RoundDecimal(gHtuBd.SUR * gHtuBd.GAI_TANKA, m_TukaLst[nIdx].KIN_KETA, (Com07.Com07_RoundKbn)PO_HtuData.KNG_HSU_FL, true));
										break;
									default:
										// 単価が0もしくは数量が0の場合は受注明細の金額を採用する
										if (gHtuBd.GAI_TANKA == 0 || gHtuBd.SUR == 0) {
											gHtuBd.GAI_KIN = PI_JyuData.Bd[nCnt].GAI_KIN;
										} else {
											gHtuBd.GAI_KIN = Conversions.ToDecimal(Com07.COM07_RoundDecimal(gHtuBd.SUR * gHtuBd.GAI_TANKA, m_TukaLst[nIdx].KIN_KETA, (Com07.Com07_RoundKbn)PO_HtuData.KNG_HSU_FL, true));
										}
										break;
								}

								// レートを掛けて自国通貨の単価を計算
								gHtuBd.TANKA = Conversions.ToDecimal(Com07.COM07_RoundDecimal(gHtuBd.GAI_TANKA * PO_HtuData.RATE, FK01.gKetaTANKA_SYOSU_DISP, (Com07.Com07_RoundKbn)m_Sirsk.KNG_HSU_FL, false));

								// レートを掛けて自国通貨の金額を計算
								gHtuBd.KIN = Conversions.ToDecimal(Com07.COM07_RoundDecimal(gHtuBd.GAI_KIN * PO_HtuData.RATE, 0, (Com07.Com07_RoundKbn)m_Sirsk.KNG_HSU_FL, false));
							}

							// Weight is unit weight × quantity, rounded to the calculation digits
							// for weight.
							gHtuBd.JUR = Conversions.ToDecimal(Com07.COM07_RoundDecimal(gHtuBd.TANI_JUR * gHtuBd.SUR, FK01.gKetaJUR_SYOSU_CALC, (Com07.Com07_RoundKbn)PO_HtuData.KNG_HSU_FL, false));

							// Line tax (ZEIOFF, ZEI) comes from the amount, tax processing flag,
							// tax rounding flag and rate; every picked line, articles included, is
							// then added to the per-rate slip totals before being appended.
							gHtuBd.IKKATUZEI = 0;
							// 明細の税額を計算して明細バッファに入れる
							AutoCalc_LineZei(gHtuBd.KIN, m_Target.TAX_PROC_FL, PO_HtuData.TAX_HSU_FL, gHtuBd.ZEIRIT, ref gHtuBd.ZEIOFF, ref gHtuBd.ZEI);
							// ----------------------------------------------------------
						}

						// ============================================================================================================
						// 伝票に集計金額を積み上げる
						// ------------------------------------------------------------------------------------------------------------
						AddToTotalByZeirit(gHtuBd.KAZEI_CD, gHtuBd.KAZEI_RM, gHtuBd.ZEIRIT, gHtuBd.KIN, gHtuBd.ZEIOFF, gHtuBd.ZEI);
						// ----------------------------------------------------------
						// End 伝票に集計金額を積み上げる
						// ============================================================================================================

						PO_HtuData.Bd.Add(gHtuBd);
					}
				}

				// Returning 15 here skips CalcDenpyoZei, so the slip-level tax and grand total are
				// computed only when at least one stock line exists, after all lines have been
				// totaled.
				if (bProc == false) {
					functionReturnValue = 15;
					return functionReturnValue;
				}

				// ============================================================================================================
				// 伝票の税額、総合計額を計算する
				// ------------------------------------------------------------------------------------------------------------
				CalcDenpyoZei(false);

				functionReturnValue = 0;
			} catch (Exception ex) {
				Exception e = ex;
				// Frame 0 is this method's frame, so the message names this class and method.
				StackFrame oStackFrame = new StackTrace().GetFrame(0);
				PO_ErrMsg = e.Message + "\r\n\r\n" + oStackFrame.GetMethod().ReflectedType.ToString() + "\r\n" + oStackFrame.GetMethod().Name;
			}

			return functionReturnValue;
		}
	}
}
