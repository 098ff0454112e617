/*
 * Loads master data for this form and shows its pick-list lookups. One method reads a staff
 * member's approval settings from M29_TANTO. Another reads goods, warehouse and date cells from
 * one record of the main spread, works out stock and opens the FK13 stock lookup. Three methods
 * turn order, received-order and production header lists into FK05 grid rows and return the chosen
 * row index. The last one fills the shared m_Sirsk and m_Sihsk records through m_clsSirsk. Each
 * method catches its own exceptions and returns -255 on any path that does not succeed.
 */
using System;
using System.Collections.Generic;

using System.Data;
using System.Diagnostics;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using GrapeCity.Win.Editors;

using FarPoint.Win;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;

namespace MiteRio {
    public partial class FRM_D21_001 : FRM_COM01_001 {

        /// <summary>
        /// 担当者マスタから読み込み
        /// </summary>
        /// <param name="PI_TanCd">担当者CD</param>
        /// <param name="PO_NOT_APP_FL">未承諾使用フラグ</param>
        /// <param name="PO_DENTAN_KIN_FROM">電算使用時下限</param>
        /// <param name="PO_DENTAN_KIN_TO">電算使用時上限</param>
        /// <param name="PO_END_SYOUNIN_CD">最終承認者CD</param>
        /// <param name="PO_ErrMsg"></param>
        /// <returns>0:正常 0未満:エラー</returns>
        private int Read_M29_TANTO(string PI_TanCd, ref int PO_NOT_APP_FL
            , ref decimal PO_DENTAN_KIN_FROM, ref decimal PO_DENTAN_KIN_TO, ref string PO_END_SYOUNIN_CD
            , ref string PO_ErrMsg) {
            const string THIS_METHOD_NAME = " Read_M29_TANTO()";

            // Starts at -255, so any return before the final assignment of 0 reports an error; 15
            // is only returned when the adapter reports Inv.
            int functionReturnValue = -255;
            Com01Def.Com01Err errcd;
            string strSQL;
            DataSet ds = null;
            try {
                // Reset the out values first so a failed read leaves them at empty and zero.
                // PO_END_SYOUNIN_CD is not reset and is only written on success.
                PO_ErrMsg = "";
                PO_NOT_APP_FL = 0;
                PO_DENTAN_KIN_FROM = 0;
                PO_DENTAN_KIN_TO = 0;

                strSQL = "";
                strSQL = strSQL + "SELECT ";
                strSQL = strSQL + " M29.HTU_NOT_APPROVAL_FL, ";
                strSQL = strSQL + " M29.HTU_NOT_APPROVAL_KIN, ";
                strSQL = strSQL + " M29.HTU_END_APPROVER_MAIN ";
                strSQL = strSQL + "FROM ";
                strSQL = strSQL + " M29_TANTO AS M29 ";
                strSQL = strSQL + "WHERE ";
                // Single quotes are doubled so that a code such as O'K becomes O''K inside the SQL
                // literal. A null code is treated as an empty string.
                strSQL = strSQL + " M29.TAN_CD = '" + (PI_TanCd ?? "").Replace("'", "''") + "'" + " AND ";
                // The staff code is matched within the logged-in company held in FK01.gstrKaiCd,
                // so the same code in another company is not read.
                strSQL = strSQL + " M29.KAISYA_CD = '" + (FK01.gstrKaiCd ?? "").Replace("'", "''") + "' ";
                ds = new DataSet();
                errcd = FK01.gcnnMain.ExecuteAdapter(strSQL, ref ds, "");
                if (errcd != Com01Def.Com01Err.Nml) {
                    // Inv returns 15 with no message. Any other adapter failure keeps -255 and
                    // sets PO_ErrMsg for the caller to show, because this method shows no message
                    // box itself.
                    if (errcd == Com01Def.Com01Err.Inv) {
                        functionReturnValue = 15;
                    }else{
                        PO_ErrMsg = "担当者マスタの読み込みに失敗しました。";
                    }
                    return functionReturnValue;
                }

                // Only the first returned row is used.
                DataRow dr = ds.Tables[0].Rows[0];
                PO_NOT_APP_FL = Conversions.ToInteger(dr["HTU_NOT_APPROVAL_FL"]);
                // One amount column gives a symmetric range: HTU_NOT_APPROVAL_KIN of 50000 yields
                // FROM = -50000 and TO = 50000.
                PO_DENTAN_KIN_FROM = -Conversions.ToDecimal(dr["HTU_NOT_APPROVAL_KIN"]);
                PO_DENTAN_KIN_TO = Conversions.ToDecimal(dr["HTU_NOT_APPROVAL_KIN"]);
                // The final approver code is trimmed so padded CHAR values compare equal to codes
                // typed without padding.
                PO_END_SYOUNIN_CD = Conversions.ToString(dr["HTU_END_APPROVER_MAIN"]).Trim();
                dr = null;
                functionReturnValue = 0;
                return functionReturnValue;
            }

            catch ( Exception ex ) {
                // Frame 0 is this method, so the message ends with the form type and the method
                // name. The method then falls through and returns -255.
                StackFrame sf = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally {
                // Disposal errors are swallowed so they cannot replace the return value or the
                // message already set.
                try{
                    if (ds != null) {
                        ds.Dispose();
                        ds = null;
                    }
                }catch(Exception ex1){
                }
            }
            return functionReturnValue;
        }

        /// <summary>
        /// Reads the goods, warehouse and date cells of the row starting at PI_FirstRow, works out
        /// stock and shows the stock lookup. It returns Nml on OK, FK13_CANCEL if the lookup was closed
        /// with that code, and -255 otherwise. PO_SelSouko is cleared whenever the result is not
        /// OK.
        /// </summary>
        private int ShowZaikoBox(int PI_FirstRow, bool PI_CanSelect, ref FK13.gtypFK13SelData PO_SelSouko) {
            const string THIS_METHOD_NAME = " ShowZaikoBox()";

            int functionReturnValue = -255;
            int intRetCD;
            string strMsg = "";

            string PI_GoodsCd = "";
            string PI_SoukoCd = "";
            string inKenKjnYmdDB = "";
            FK13.gtypFK13ZaikoArg clsArg = default(FK13.gtypFK13ZaikoArg);
            try{
                // Cleared before any work, so every early return hands back an empty selection.
                PO_SelSouko.Initialize();

                //スプレッドから取得
                SheetView spdMain = spd1_Main;
                // Fld[n].Dan is the sub-row offset inside a multi-row record and Retu is the
                // column. With PI_FirstRow 6 and Dan 1, the cell is read from row 7.
                PI_GoodsCd = SpdComm.GetCellValue_String(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[5].Dan, m_SpdInfo.Fld[5].Retu);
                // The sheet is passed by ref through a local and written back after each read, so
                // whatever the helper leaves in the reference reaches spd1_Main before the next
                // read.
                spd1_Main = spdMain;
                spdMain = spd1_Main;
                PI_SoukoCd = SpdComm.GetCellValue_String(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[8].Dan, m_SpdInfo.Fld[8].Retu);
                spd1_Main = spdMain;
                spdMain = spd1_Main;
                // The date cell is read as a date string and passed to the stock calculation
                // together with the stock base date m_KjnDate.ZaikoKjnYmd.
                inKenKjnYmdDB = SpdComm.GetCellValue_Date(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[10].Dan, m_SpdInfo.Fld[10].Retu);
                spd1_Main = spdMain;

                // clsArg is filled by the calculation. A negative result returns -255, and any
                // message it put in strMsg is shown by the finally block.
                intRetCD = CalcAllZaiko(PI_GoodsCd, m_KjnDate.ZaikoKjnYmd, inKenKjnYmdDB, ref clsArg, ref strMsg);
                if (intRetCD < 0) {
                    return functionReturnValue;
                }

                //参照画面共通項目
                clsArg.CanSelect = PI_CanSelect;
                // The warehouse from the row is passed so the lookup can start with that warehouse
                // chosen. PI_CanSelect controls whether the user may pick one.
                clsArg.InitSel_SOUKO_CD = PI_SoukoCd;

                Form frm = this;
                intRetCD = FK13.ShowSansyo(ref frm, clsArg, ref PO_SelSouko);
                // Any result other than select clears the selection. Cancel is passed back as
                // FK13_CANCEL, and every other result as -255.
                if (intRetCD != FK13.FK13_SELECT) {
                    if(intRetCD == FK13.FK13_CANCEL){
                        functionReturnValue = FK13.FK13_CANCEL;
                    }
                    PO_SelSouko.Initialize();
                    return functionReturnValue;
                }

                functionReturnValue = (int)Com01Def.Com01Err.Nml;
                return functionReturnValue;
            }

            catch ( Exception ex ) {
                StackFrame sf = new StackTrace().GetFrame(0);
                strMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally {
                // This runs on every exit, including success, so a non-empty message set by
                // CalcAllZaiko is still shown.
                if (strMsg != "") {
                    MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }

            return functionReturnValue;
        }


        /// <summary>
        /// 発注参照画面を表示して選択された発注Noを返します。
        /// </summary>
        /// <param name="PI_DataLst">呼出元画面で検索して取得したACPオーダーヘッダのデータ</param>
        /// <param name="PO_SelIdx">参照で選択された行</param>
        /// <returns>0:OKボタン押下,-255:それ以外</returns>
        private int ShowSansyoForHtuNo(List<CLS_D21_Htu.gtypHtuHd> PI_DataLst, ref int PO_SelIdx) {
            const string THIS_METHOD_NAME = "ShowSansyoForHtuNo()";

            int functionReturnValue = -255;
            string strMsg = "";
            FK05.gtypFK05ColStyles gtyp5Cols;
            gtyp5Cols = new FK05.gtypFK05ColStyles();
            List<FK05.gtypFK05Data> colDataLst = new List<FK05.gtypFK05Data>();
            FK05.gtypFK05Data clsData = new FK05.gtypFK05Data();
            
            //スペックを作成
            try{
            // Reset to 0 so a lookup that fails or is closed still leaves a defined index.
            PO_SelIdx = 0;
            gtyp5Cols.Initialize();
            // The first four columns stay fixed while the wide name columns scroll.
            gtyp5Cols.FrozenColCnt = 4;
            //列0
            gtyp5Cols.Col_0.Title = "データNo";
            gtyp5Cols.Col_0.HAlign = CellHorizontalAlignment.Right;
            // Width 0 keeps the data number in the grid data but takes up no screen space, even
            // though Visible is true.
            gtyp5Cols.Col_0.Width = (0);
            gtyp5Cols.Col_0.Visible = true;
            //列1
            gtyp5Cols.Col_1.Title = "発注No";
            gtyp5Cols.Col_1.HAlign = CellHorizontalAlignment.Right;
            gtyp5Cols.Col_1.Width = (70);
            gtyp5Cols.Col_1.Visible = true;
            //列2
            gtyp5Cols.Col_2.Title = "受注No";
            gtyp5Cols.Col_2.HAlign = CellHorizontalAlignment.Right;
            gtyp5Cols.Col_2.Width = (70);
            gtyp5Cols.Col_2.Visible = true;
            //列3
            gtyp5Cols.Col_3.Title = "発注日";
            gtyp5Cols.Col_3.HAlign = CellHorizontalAlignment.Center;
            gtyp5Cols.Col_3.Width = (80);
            gtyp5Cols.Col_3.Visible = true;
            //列4
            gtyp5Cols.Col_4.Title = "件名";
            gtyp5Cols.Col_4.HAlign = CellHorizontalAlignment.Left;
            gtyp5Cols.Col_4.Width = (200);
            gtyp5Cols.Col_4.Visible = true;
            //列5
            gtyp5Cols.Col_5.Title = "納入期日";
            gtyp5Cols.Col_5.HAlign = CellHorizontalAlignment.Center;
            gtyp5Cols.Col_5.Width = (80);
            gtyp5Cols.Col_5.Visible = true;
            //列6
            gtyp5Cols.Col_6.Title = "仕入先名１";
            gtyp5Cols.Col_6.HAlign = CellHorizontalAlignment.Left;
            gtyp5Cols.Col_6.Width = (120);
            gtyp5Cols.Col_6.Visible = true;
            //列7
            gtyp5Cols.Col_7.Title = "直送先名１";
            gtyp5Cols.Col_7.HAlign = CellHorizontalAlignment.Left;
            gtyp5Cols.Col_7.Width = (120);
            gtyp5Cols.Col_7.Visible = true;
            //列8
            gtyp5Cols.Col_8.Title = "担当者略名";
            gtyp5Cols.Col_8.HAlign = CellHorizontalAlignment.Left;
            gtyp5Cols.Col_8.Width = (80);
            gtyp5Cols.Col_8.Visible = true;

                //データ摘要
                {
                    // The list is rebuilt from PI_DataLst in order, so the index returned in
                    // PO_SelIdx points at the same position in PI_DataLst.
                    var withBlock = colDataLst;
                    withBlock.Clear();
                    for (int intIdx = 0; intIdx <= PI_DataLst.Count - 1; intIdx++) {
                        // clsData is reused for every row, and Initialize clears the fields set by
                        // the previous row before new values are copied in.
                        clsData.Initialize();
                        clsData.Fld_0 = Conversions.ToString(PI_DataLst[intIdx].HDATA_NO);
                        clsData.Fld_1 = PI_DataLst[intIdx].HTU_NO;
                        clsData.Fld_2 = PI_DataLst[intIdx].JYU_NO;
                        clsData.Fld_3 = PI_DataLst[intIdx].DEN_YMD;
                        // Only 8-character dates are reformatted to the slash form. Values of any
                        // other length, including empty, are shown as stored.
                        if (clsData.Fld_3.Length == 8) {
                            clsData.Fld_3 = Com06.ToYMDFormat(clsData.Fld_3, Com06.FORMAT_DATE_TYPE.SLASH_YMD);
                        }
                        clsData.Fld_4 = PI_DataLst[intIdx].KENMEI;
                        clsData.Fld_5 = PI_DataLst[intIdx].NOUKI_YMD;
                        if (clsData.Fld_5.Length == 8) {
                            clsData.Fld_5 = Com06.ToYMDFormat(clsData.Fld_5, Com06.FORMAT_DATE_TYPE.SLASH_YMD);
                        }
                        clsData.Fld_6 = PI_DataLst[intIdx].SIRSK_NM1;
                        clsData.Fld_7 = PI_DataLst[intIdx].CHOKUSO_NM1;
                        clsData.Fld_8 = PI_DataLst[intIdx].TAN_RM;
                        withBlock.Add(clsData);
                    }
                }
                Form frm = this;
                // FK05's result is compared with FK13's select code, and anything else returns
                // -255 with no message.
                if (FK05.ShowSansyo(ref frm, "発注No", gtyp5Cols, colDataLst, ref PO_SelIdx) != FK13.FK13_SELECT) {
                    return functionReturnValue;
                }

                functionReturnValue = (int)Com01Def.Com01Err.Nml;
                return functionReturnValue;
            }
            catch (Exception ex) {
                StackFrame sf = new StackTrace().GetFrame(0);
                // On an exception the message, with this type and method name, is shown once in
                // the finally block and -255 is returned.
                strMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally{
                if (strMsg != "") {
                    MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
            return functionReturnValue;
        }
        
        
        /// <summary>
        /// 受注参照画面を表示して選択された受注Noを返します。
        /// </summary>
        /// <param name="PI_DataLst">呼出元画面で検索して取得した受注オーダーヘッダのデータ</param>
        /// <param name="PO_SelIdx">参照で選択された行</param>
        /// <returns>0:OKボタン押下,-255:それ以外</returns>
        private int ShowSansyoForJyuNo(List<CLS_D06_Jyu.gtypJyuHd> PI_DataLst, ref int PO_SelIdx) {
            const string THIS_METHOD_NAME = "ShowSansyoForJyuNo()";

            int functionReturnValue = -255;
            string strMsg = "";
            FK05.gtypFK05ColStyles gtyp5Cols;
            gtyp5Cols = new FK05.gtypFK05ColStyles();
            List<FK05.gtypFK05Data> colDataLst = new List<FK05.gtypFK05Data>();
            FK05.gtypFK05Data clsData = new FK05.gtypFK05Data();
            
            
            //スペックを作成
            try{
                // Reset before building the grid so a cancelled or failed lookup returns index 0.
                PO_SelIdx = 0;
                gtyp5Cols.Initialize();
                // Three columns stay frozen here: data No, received-order No and estimate No.
                gtyp5Cols.FrozenColCnt = 3;
                //列0
                gtyp5Cols.Col_0.Title = "受注データNo";
                gtyp5Cols.Col_0.HAlign = CellHorizontalAlignment.Right;
                // Width 0 keeps the received-order data number in each row without showing it.
                gtyp5Cols.Col_0.Width = (0);
                gtyp5Cols.Col_0.Visible = true;
                //列1
                gtyp5Cols.Col_1.Title = "受注No";
                gtyp5Cols.Col_1.HAlign = CellHorizontalAlignment.Right;
                gtyp5Cols.Col_1.Width = (70);
                gtyp5Cols.Col_1.Visible = true;
                //列2
                gtyp5Cols.Col_2.Title = "見積No";
                gtyp5Cols.Col_2.HAlign = CellHorizontalAlignment.Right;
                gtyp5Cols.Col_2.Width = (70);
                gtyp5Cols.Col_2.Visible = true;
                //列3
                gtyp5Cols.Col_3.Title = "受注日";
                gtyp5Cols.Col_3.HAlign = CellHorizontalAlignment.Center;
                gtyp5Cols.Col_3.Width = (80);
                gtyp5Cols.Col_3.Visible = true;
                //列4
                gtyp5Cols.Col_4.Title = "件名";
                gtyp5Cols.Col_4.HAlign = CellHorizontalAlignment.Left;
                gtyp5Cols.Col_4.Width = (200);
                gtyp5Cols.Col_4.Visible = true;
                //列5
                gtyp5Cols.Col_5.Title = "納期";
                gtyp5Cols.Col_5.HAlign = CellHorizontalAlignment.Center;
                gtyp5Cols.Col_5.Width = (80);
                gtyp5Cols.Col_5.Visible = true;
                //列6
                gtyp5Cols.Col_6.Title = "得意先名１";
                gtyp5Cols.Col_6.HAlign = CellHorizontalAlignment.Left;
                gtyp5Cols.Col_6.Width = (120);
                gtyp5Cols.Col_6.Visible = true;
                //列7
                gtyp5Cols.Col_7.Title = "納入先名１";
                gtyp5Cols.Col_7.HAlign = CellHorizontalAlignment.Left;
                gtyp5Cols.Col_7.Width = (120);
                gtyp5Cols.Col_7.Visible = true;
                //列8
                gtyp5Cols.Col_8.Title = "担当者略名";
                gtyp5Cols.Col_8.HAlign = CellHorizontalAlignment.Left;
                gtyp5Cols.Col_8.Width = (80);
                gtyp5Cols.Col_8.Visible = true;

                //データ作成
                {
                    var withBlock = colDataLst;
                    withBlock.Clear();
                    // Each header becomes one row at the same index, which lets the caller use
                    // PO_SelIdx directly on PI_DataLst.
                    for (int intIdx = 0; intIdx <= PI_DataLst.Count - 1; intIdx++) {
                        clsData.Initialize();
                        clsData.Fld_0 = Conversions.ToString(PI_DataLst[intIdx].JDATA_NO);
                        clsData.Fld_1 = PI_DataLst[intIdx].JYU_NO;
                        clsData.Fld_2 = PI_DataLst[intIdx].MIT_NO;
                        clsData.Fld_3 = PI_DataLst[intIdx].DEN_YMD;
                        // 8-character dates are given slashes, and other lengths pass through
                        // unchanged.
                        if (clsData.Fld_3.Length == 8) {
                            clsData.Fld_3 = Com06.ToYMDFormat(clsData.Fld_3, Com06.FORMAT_DATE_TYPE.SLASH_YMD);
                        }
                        clsData.Fld_4 = PI_DataLst[intIdx].KENMEI;
                        clsData.Fld_5 = PI_DataLst[intIdx].NOUKI_YMD;
                        if (clsData.Fld_5.Length == 8) {
                            clsData.Fld_5 = Com06.ToYMDFormat(clsData.Fld_5, Com06.FORMAT_DATE_TYPE.SLASH_YMD);
                        }
                        // Only the first customer name and the staff short name fill columns 6 and
                        // 8. Column 7 keeps whatever Initialize set.
                        clsData.Fld_6 = PI_DataLst[intIdx].TOKSK_NM1;
                        clsData.Fld_8 = PI_DataLst[intIdx].TAN_RM;
                        withBlock.Add(clsData);
                    }
                }
                Form frm = this;
                // Only the select code gives Nml. Closing the lookup any other way returns -255.
                if (FK05.ShowSansyo(ref frm, "受注No", gtyp5Cols, colDataLst, ref PO_SelIdx) != FK13.FK13_SELECT) {
                    return functionReturnValue;
                }
                functionReturnValue = (int)Com01Def.Com01Err.Nml;
                return functionReturnValue;
            }

            catch (Exception ex) {
                StackFrame sf = new StackTrace().GetFrame(0);
                strMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally{
                if (strMsg != "") {
                    // Unlike the other lookups, this message box has an empty caption.
                    MessageBox.Show(strMsg, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
            return functionReturnValue;
        }
        
        /// <summary>
        /// 生産参照画面を表示して選択された生産Noを返します。
        /// </summary>
        /// <param name="PI_DataLst">呼出元画面で検索して取得した受注オーダーヘッダのデータ</param>
        /// <param name="PO_SelIdx">参照で選択された行</param>
        /// <returns>0:OKボタン押下,-255:それ以外</returns>
        private int ShowSansyoForPrdNo(List<CLS_D61_Prd.gtypPrdHd> PI_DataLst, ref int PO_SelIdx) {
            const string THIS_METHOD_NAME = "ShowSansyoForPrdNo()";

            int functionReturnValue = -255;
            string strMsg = "";
            FK05.gtypFK05ColStyles gtyp5Cols;
            gtyp5Cols = new FK05.gtypFK05ColStyles();
            List<FK05.gtypFK05Data> colDataLst = new List<FK05.gtypFK05Data>();
            FK05.gtypFK05Data clsData = new FK05.gtypFK05Data();

            
            //スペックを作成
            try{
                // Index starts at 0 so non-select exits still return a defined value.
                PO_SelIdx = 0;
                gtyp5Cols.Initialize();
                // Data No, production No and slip date stay frozen.
                gtyp5Cols.FrozenColCnt = 3;
                //列0
                gtyp5Cols.Col_0.Title = "データNo";
                gtyp5Cols.Col_0.HAlign = CellHorizontalAlignment.Right;
                // The data No column has width 0, so it is carried in the rows but not seen.
                gtyp5Cols.Col_0.Width = (0);
                gtyp5Cols.Col_0.Visible = true;
                //列1
                gtyp5Cols.Col_1.Title = "生産No";
                gtyp5Cols.Col_1.HAlign = CellHorizontalAlignment.Right;
                gtyp5Cols.Col_1.Width = (70);
                gtyp5Cols.Col_1.Visible = true;
                //列2
                gtyp5Cols.Col_2.Title = "伝票日付";
                gtyp5Cols.Col_2.HAlign = CellHorizontalAlignment.Center;
                gtyp5Cols.Col_2.Width = (80);
                gtyp5Cols.Col_2.Visible = true;
                //列3
                gtyp5Cols.Col_3.Title = "状況";
                gtyp5Cols.Col_3.HAlign = CellHorizontalAlignment.Center;
                gtyp5Cols.Col_3.Width = (40);
                gtyp5Cols.Col_3.Visible = true;
                //列4
                gtyp5Cols.Col_4.Title = "担当者略名";
                gtyp5Cols.Col_4.HAlign = CellHorizontalAlignment.Left;
                gtyp5Cols.Col_4.Width = (80);
                gtyp5Cols.Col_4.Visible = true;
                //列5
                gtyp5Cols.Col_5.Visible = false;
                //列6
                gtyp5Cols.Col_6.Visible = false;
                //列7
                gtyp5Cols.Col_7.Visible = false;
                //列8
                gtyp5Cols.Col_8.Visible = false;


                //データ作成
                {
                    var withBlock = colDataLst;
                    withBlock.Clear();
                    // One row per production header, in list order, so the returned index maps
                    // straight back to PI_DataLst.
                    for (int intIdx = 0; intIdx <= PI_DataLst.Count - 1; intIdx++) {
                        clsData.Initialize();
                        clsData.Fld_0 = Conversions.ToString(PI_DataLst[intIdx].DATA_NO);
                        // The slip number is converted to text because the grid fields hold
                        // strings.
                        clsData.Fld_1 = Conversions.ToString(PI_DataLst[intIdx].DEN_NO);
                        clsData.Fld_2 = PI_DataLst[intIdx].DEN_YMD;
                        // Slip dates of 8 characters get slashes, and anything else is shown as
                        // stored.
                        if (clsData.Fld_2.Length == 8) {
                            clsData.Fld_2 = Com06.ToYMDFormat(clsData.Fld_2, Com06.FORMAT_DATE_TYPE.SLASH_YMD);
                        }
                        // Only the Mi, Start and Finish states get a label. Any other state leaves
                        // the status field at its Initialize value.
                        switch( PI_DataLst[intIdx].PRD_STATE){
                            case FKDef.genmPrdState.Mi:
                                clsData.Fld_3 = "未着手";
                                break;
                            case FKDef.genmPrdState.Start:
                                clsData.Fld_3 = "生産中";
                                break;
                            case FKDef.genmPrdState.Finish:
                                clsData.Fld_3 = "完了";
                                break;
                        }
                        clsData.Fld_4 = PI_DataLst[intIdx].TAN_RM;
                        withBlock.Add(clsData);
                    }
                }
                Form frm = this;
                // Any result other than select returns -255, and the caller should then ignore
                // PO_SelIdx.
                if (FK05.ShowSansyo(ref frm, "生産No", gtyp5Cols, colDataLst, ref PO_SelIdx) != FK13.FK13_SELECT) {
                    return functionReturnValue;
                }
                functionReturnValue = (int)Com01Def.Com01Err.Nml;
                return functionReturnValue;
            }

            catch (Exception ex) {
                StackFrame sf = new StackTrace().GetFrame(0);
                strMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally{
                if (strMsg != "") {
                    // Only an exception sets strMsg here, so the box appears only for unexpected
                    // failures.
                    MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
            return functionReturnValue;
        }
        
        #region マスタ摘要取得

        /// <summary>
        /// 仕入先、支払先を取得します。
        /// (強結合:スプレッド,クラス,共通型)
        /// </summary>
        /// <param name="PI_SirskCd">仕入先CD</param>
        /// <param name="PI_SihskCd">支払先CD</param>
        /// <returns>0:正常 15:該当データなし 0未満:異常</returns>

        private int GetSirskStruct(string PI_SirskCd, string PI_SihskCd, MstDef.defFindSiyoKbn PI_FindSiyoKbn = MstDef.defFindSiyoKbn.SiyoOn) {
            // Fills m_Sirsk and m_Sihsk for a supplier and payee pair. It returns Nml on success,
            // Inv if the supplier is not found, and -255 otherwise. On Inv neither record is
            // filled beyond Initialize.
            const string THIS_METHOD_NAME = " GetSirskStruct()";

            // -255 remains for any failure other than a missing supplier.
            int functionReturnValue = -255;
            int intRetCD;
            string strMsg = "";

            try{
                // Both shared records are cleared first, so callers never see a previous pair
                // after an early return.
                m_Sirsk.Initialize();
                m_Sihsk.Initialize();
                
                //仕入先取得
                intRetCD = m_clsSirsk.GetOneSirsk(PI_SirskCd, ref strMsg, PI_FindSiyoKbn);
                // GetOneSirsk reports success as Ok, while this method reports success as Nml.
                if (intRetCD == (int)Com01Def.Com01Err.Ok) {
                    // The supplier is copied out at once, because a second GetOneSirsk call below
                    // replaces myData with the payee.
                    m_Sirsk = m_clsSirsk.myData;
                }else if(intRetCD == (int)Com01Def.Com01Err.Inv){
                    functionReturnValue = (int)Com01Def.Com01Err.Inv;
                    return functionReturnValue;
                }else{
                    return functionReturnValue;
                }

                //支払先は上記で取得できた
                if(PI_SihskCd.Trim() == ""){
                    m_Sihsk = m_clsSirsk.OyaData;
                    
                //支払先は仕入れ先と同じ       
                }else if(PI_SihskCd.Trim() == PI_SirskCd.Trim()){
                    m_Sihsk = m_Sirsk;
                    
                //支払先CDと親データのマスタCDが同じなら取得済みを使用
                } else if (PI_SihskCd.Trim() == m_Sirsk.SIHSK_CD.Trim()) {
                    m_Sihsk = m_clsSirsk.OyaData;
                    
                    
                //支払先は取得が必要
                } else {
                    // The payee is searched with All, so it is found regardless of its usage flag.
                    MstDef.defFindSiyoKbn findSiyoKbn = MstDef.defFindSiyoKbn.All;
                    intRetCD = m_clsSirsk.GetOneSirsk(PI_SihskCd, ref strMsg, findSiyoKbn);
                    if (intRetCD == (int)Com01Def.Com01Err.Ok) {
                        m_Sihsk = m_clsSirsk.myData;
                    } else if (intRetCD == (int)Com01Def.Com01Err.Inv) {
                        // A missing payee is treated as a system error, not as Inv: the method
                        // returns -255 with the message shown.
                        strMsg = "システムエラーです。\r\n処理対象の発注データの支払先のマスタのデータが削除されています。";
                        return functionReturnValue;
                    } else {
                        return functionReturnValue;
                    }
                }

                // Reached only when both m_Sirsk and m_Sihsk hold a record.
                functionReturnValue = (int)Com01Def.Com01Err.Nml;
                return functionReturnValue;
            }
            catch (Exception ex) {
                StackFrame sf = new StackTrace().GetFrame(0);
                strMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally{
                // Messages from GetOneSirsk, the missing-payee text or an exception are all shown
                // here once, with the form name as caption.
                if (strMsg != "") {
                    MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
            return functionReturnValue;
        }
        #endregion

    }
}
