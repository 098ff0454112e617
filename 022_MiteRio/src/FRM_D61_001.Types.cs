/*
 * Declares the nested value types, enums and delegates that the rest of the FRM_D61_001 form works
 * with. typJyuMei caches one detail row: its values, the identifiers of the header it belongs to,
 * and item master values kept alongside them. The other structs carry per-screen permission flags,
 * stock figures, totals, reference dates, and the request and result data for background save and
 * launch work. Most structs have an Initialize method that should be called before use. A plain
 * struct has null strings, false flags, zero enums and, in typDoujiHtuSiji, a null list, while
 * Initialize sets empty strings and specific defaults.
 */
#region Declarations


using GrapeCity.Win.Editors;
using GrapeCity.Win.Editors.Fields;

using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Collections.Generic;
using System.Windows.Forms;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;

#endregion Declarations

namespace MiteRio
{
    public partial class FRM_D61_001 : FRM_COM01_001
    {
        #region 構造体

        /// <summary>
        /// One detail row held in memory. The Hd_ fields repeat the owning header's identifiers in
        /// every row, and the Hin_ fields copy item master values so they need no further lookup
        /// while the row is edited.
        /// </summary>
        struct typJyuMei
        {
            public int Hd_JDATA_NO; 		////  ﾍｯﾄﾞ部のJDATA_NO
            public string Hd_JYU_NO;        ////  ﾍｯﾄﾞ部のJYU_NO
            /// <summary>
            /// Initialize sets this to -1, unlike every other numeric field, which it sets to 0.
            /// </summary>
            public int Hd_CNTER; 			////  ﾍｯﾄﾞ部のｶｳﾝﾀｰ値

            public int JMEI_SEQ;            //  明細SEQ No
            public int LINE_NO;			    //  行no
            public string DENKU_CD;
            public FKDef.genmSyukkaFl SYUKKA_FL;	//  出荷FLG
            public string SOUKO_CD;
            public string HIN_CD;
            public string HIN_NM1;
            public string KIKAKU;
            public string HIN_SYU_CD;
            public string KAZEI_CD;
            public int ZEIRIT;
            public FKDef.genmTankaFl TANKA_FL;	//  単価FLG
            public decimal IRI_SUR;
            public decimal CASE_SUR;
            public decimal TANI_JUR;
            public decimal SUR;
            public string TANI_NM;
            public decimal JUR;
            public decimal TANKA;
            public decimal KIN;
            public decimal ZEIOFF;
            public decimal ZEI;
            public decimal IKKATUZEI;
            public decimal GENTANKA;
            public decimal GENKA;
            public decimal GEN_ZEIOFF;
            public decimal GEN_ZEI;
            public string NOUKI_YMD;
            public decimal GAI_TANKA;
            public decimal GAI_KIN;
            public string BIKOU;
            public int CHECK_MK;

            //  画面表示項目としてキャッシュしておく
            public string DENKU_RM;  //  納品区分略称
            public string SOUKO_RM;  //  倉庫名略称
            public string HIN_SYU_RM;    //  品種名略称
            public FKDef.genmHinSyuBnr HIN_SYU_BNR;  //  品種区分
            public string KAZEI_RM;  //  課税区分略称

            public string Hin_HIN_NM;    //  品名1
            public string Hin_HIN_NM2;   //  品名2
            public FKDef.genmKouseiFl Hin_KOUSEI_FL;  //  工程表フラグ
            public decimal Hin_HGEN_TNK_NUKI;    //  標準原価単価(原価の現在標準原価＝社内的な標準原価)
            public int Hin_LEAD_TIME; //  リードタイム
            public decimal Hin_TANI_JUR; //  単位重量
            public decimal Hin_HIRI_SUR; //  必要引合付き数
            public FKDef.genmZaikoYouhi Hin_ZAIKO_YOUHI; //  在庫要否区分
            public FKDef.genmGenkaHou Hin_GENKA_HOU; //  原価計算方法区分
            public FKDef.genmYoteiSurYouhi Hin_YOTEI_SUR_YOUHI;  //  予定数要否区分
            public decimal Hin_YOTEI_SUR; //  継続生産品などで使用する予定数

            /// <summary>
            /// Every string field is set to "" rather than left null, and each enum field is set to
            /// a named member. The exception is HIN_SYU_BNR, which gets default(), meaning
            /// whichever member has the value 0.
            /// </summary>
            public void Initialize()
            {
                Hd_JDATA_NO = 0;
                Hd_JYU_NO = "";
                Hd_CNTER = -1;
                JMEI_SEQ = 0;
                LINE_NO = 0;
                DENKU_CD = "";
                SYUKKA_FL = FKDef.genmSyukkaFl.Mi;
                SOUKO_CD = "";
                HIN_CD = "";
                HIN_NM1 = "";
                KIKAKU = "";
                HIN_SYU_CD = "";
                KAZEI_CD = "";
                ZEIRIT = 0;
                TANKA_FL = FKDef.genmTankaFl.parSur;
                IRI_SUR = 0;
                CASE_SUR = 0;
                TANI_JUR = 0;
                SUR = 0;
                TANI_NM = "";
                JUR = 0;
                TANKA = 0;
                KIN = 0;
                ZEIOFF = 0;
                ZEI = 0;
                IKKATUZEI = 0;
                GENTANKA = 0;
                GENKA = 0;
                GEN_ZEIOFF = 0;
                GEN_ZEI = 0;
                NOUKI_YMD = "";
                GAI_TANKA = 0;
                GAI_KIN = 0;
                BIKOU = "";
                CHECK_MK = 0;
                DENKU_RM = "";
                SOUKO_RM = "";
                HIN_SYU_RM = "";
                HIN_SYU_BNR = default(FKDef.genmHinSyuBnr);
                KAZEI_RM = "";
                Hin_HIN_NM = "";
                Hin_HIN_NM2 = "";
                Hin_KOUSEI_FL = FKDef.genmKouseiFl.Nasi;
                Hin_HGEN_TNK_NUKI = 0;
                Hin_LEAD_TIME = 0;
                Hin_TANI_JUR = 0;
                Hin_HIRI_SUR = 0;
                Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.NotNeed;
                Hin_GENKA_HOU = FKDef.genmGenkaHou.StandardCost;
                Hin_YOTEI_SUR_YOUHI = FKDef.genmYoteiSurYouhi.NotNeed;
                Hin_YOTEI_SUR = 0;
            }
        }

        /// <summary>
        /// （フォーム汎用ワーク構造体）
        /// </summary>
        struct typGamenKyoka
        {
            /// <summary>
            /// Initialize sets all seven flags to true, so every edit and row operation starts out
            /// allowed. A struct created without calling Initialize has all of them false.
            /// </summary>
            public bool EditValue;
            public bool RowAdd;
            public bool RowIns;
            public bool RowDel;
            public bool RowMov;
            public bool RowEdt;
            public bool DbKousin;

            public void Initialize()
            {
                EditValue = true;
                RowAdd = true;
                RowIns = true;
                RowDel = true;
                RowMov = true;
                RowEdt = true;
                DbKousin = true;
            }
        }

        /// <summary>
        /// Has no Initialize, so all three strings stay null until they are assigned.
        /// </summary>
        struct typZaikoChecked
        {
            public string SOUKO_CD;
            public string SOUKO_RM;
            public string HIN_CD;
        }


        /// <summary>
        /// Stock quantities and weights for one item. Initialize resets all six values to 0.
        /// </summary>
        struct typGenZaiko
        {
            public decimal JituSur;  //  実数
            public decimal JituJur;  //  実重量
            public decimal YukoSur;  //  有効数
            public decimal YukoJur;  //  有効重量
            public decimal SaiteiZai;    //  最低在庫数
            public decimal SaidaiZai;    //  最大在庫数

            public void Initialize()
            {
                JituSur = 0;
                JituJur = 0;
                YukoSur = 0;
                YukoJur = 0;
                SaiteiZai = 0;
                SaidaiZai = 0;
            }
        }

        /// <summary>
        /// A running row count and amount total. Initialize resets both to 0 before the total is
        /// accumulated again.
        /// </summary>
        struct typBdTotal
        {
            public int LineCnt;  //  行数
            public decimal KIN;  //  金額

            public void Initialize()
            {
                LineCnt = 0;
                KIN = 0;
            }
        }

        /// <summary>
        /// Initialize resets the three keys to 0 and the two state enums to the members Mi and
        /// Down.
        /// </summary>
        struct typTarget
        {
            public int DATA_NO;
            public int JDATA_NO;
            public int JMEI_SEQ;

            public FKDef.genmPrdState PRD_STATE;
            public FKDef.genmKngHsuFl KNG_HSU_FL;

            public void Initialize()
            {
                DATA_NO = 0;
                JDATA_NO = 0;
                JMEI_SEQ = 0;
                PRD_STATE = FKDef.genmPrdState.Mi;
                KNG_HSU_FL = FKDef.genmKngHsuFl.Down;
            }
        }

        /// <summary>
        /// Initialize clears the three date strings below but does not touch StartUpSysYmd, which
        /// keeps whatever value it already held.
        /// </summary>
        struct typKjnDate
        {
            //  ソフト立ち上げ年月日
            public string StartUpSysYmd;
            public string GenkaKjnYmd;
            public string ZaikoKjnYmd;
            public string DefaultDenYmd; //  画面を開いたタイミング、新規追加したタイミングの規定伝票日付

            public void Initialize()
            {
                GenkaKjnYmd = "";
                ZaikoKjnYmd = "";
                DefaultDenYmd = "";
            }
        }

        /// <summary>
        /// Holds earlier values of the two reference dates with the same names as in typKjnDate.
        /// Initialize blanks both.
        /// </summary>
        struct typPreVal
        {
            public string GenkaKjnYmd, ZaikoKjnYmd;

            public void Initialize()
            {
                GenkaKjnYmd = "";
                ZaikoKjnYmd = "";
            }
        }

        /// <summary>
        /// Has no Initialize, so all four permission flags are false until each is set.
        /// </summary>
        struct typKengen
        {
            public bool Syokai;
            public bool Add;

            public bool Edit;

            public bool Delete;

        }

        /// <summary>
        /// 保存処理（バックグラウンド処理）に引き渡す情報
        /// </summary>
        struct typBgKousinInfo
        {

            /// <summary>
            /// Starts as Empty after Initialize.
            /// </summary>
            public bgKousinType TaskType;
            public string MntYmd;
            /// <summary>
            /// Initialize sets this to Err, so a run that never assigns a result reads as failed
            /// rather than successful.
            /// </summary>
            public bgKousinResult Result;
            public string ErrMsg;
            public string SaiWrnMsg;
            public string DenNoMsg;
            /// <summary>
            /// FocusRow and FocusCol are -1 after Initialize, which lies outside every valid row
            /// and column index, and FocusCtl is null.
            /// </summary>
            public int FocusRow;
            public int FocusCol;
            public Control FocusCtl;

            public void Initialize()
            {
                TaskType = bgKousinType.Empty;
                MntYmd = "";
                Result = bgKousinResult.Err;
                ErrMsg = "";
                SaiWrnMsg = "";
                DenNoMsg = "";
                FocusRow = -1;
                FocusCol = -1;
                FocusCtl = null;
            }
        }

        /// <summary>
        /// 起動処理（バックグラウンド処理）に引き渡す情報
        /// </summary>
        struct typBgKickInfo
        {
            public bgKickType TaskType;
            public string TargetPgId;
            public string TargetPgNm;
            public string TargetExeNm;     // 二重実行起動防止確認用に取得する実行モジュール名称
            public string ExeFullPath;
            public string ExeCmdLine;
            public int DoujiHtuIdx;
            public bool IsEntryOk;         // 二重実行起動防止確認の結果 （False:起動済み、Ok:設定済み）
            public bool IsKickOk;
            public string ErrMsg;

            public void Initialize()
            {
                TaskType = bgKickType.Empty;
                TargetPgId = "";
                TargetPgNm = "";
                TargetExeNm = "";
                ExeFullPath = "";
                ExeCmdLine = "";
                // Initialize sets this to -1, which is not a valid list index.
                DoujiHtuIdx = -1;
                // Both result flags start false after Initialize, so neither check counts as
                // passed until it is set to true.
                IsEntryOk = false;
                IsKickOk = false;
                ErrMsg = "";
            }
        }

        struct typDoujiHtuSiji //  └ 発注画面へ表示する行暦を決定する指示を行うための情報
        {
            public enmDoujiHtuType SyoriType;
            public string SIRSK_CD;
            public List<int> MEI_SEQ; //  同時発注の追加が生じた時に、起動するTL21でそれらの行へ表示行を移動してよい…という指示情報の対象となるSEQ値
            public int HDATA_NO;

            /// <summary>
            /// Each call puts a new empty list into MEI_SEQ. Copies of the struct share one list
            /// reference, so a copy made before the call keeps the old list while this instance
            /// gets the new one.
            /// </summary>
            public void Initialize()
            {
                SyoriType = enmDoujiHtuType.Add;
                SIRSK_CD = "";
                MEI_SEQ = new List<int>();
                MEI_SEQ.Clear();
                HDATA_NO = 0;
            }
        }
        #endregion 構造体

        /// <summary>
        /// 処理状態を示す列挙型
        /// </summary>
        enum MyMode
        {
            /// <summary>
            /// InitErr is 0, so a MyMode field that has never been assigned reads as InitErr.
            /// Values 1–3 and 4–6 form two parallel Add/Edit/Delete sets.
            /// </summary>
            InitErr = 0,
            Add_1 = 1,      //  新規追加モード(注文になっている状態)
            Edit_1 = 2,     //  修正モード(注文になっている状態)
            Delete_1 = 3,   //  削除モード(注文になっている状態)
            Add_2 = 4,      //  新規追加モード(見積になっている状態)
            Edit_2 = 5,     //  修正モード(見積になっている状態)
            Delete_2 = 6    //  削除モード(見積になっている状態)
        }

        /// <summary>
        /// スプレッドのユーザー定義の列挙型を定義
        /// </summary>
        enum fldId
        {

            /// <summary>
            /// The members up to HTU_UMU number 0 to 17, so Count_Dsp is 18, the number of columns
            /// counted up to that point.
            /// </summary>
            DelChk,
            DENKU_RM,
            HIN_CD,
            HIN_NM1,
            KIKAKU,
            SOUKO_CD,

            SOUKO_RM,

            KOUSEI_SUR,
            SUR,

            HIN_SYU_RM,
            TANI_NM,
            TANKA,

            KIN,
            SIRSK_CD,
            SIRSK_RM,

            BIKOU,
            CHECK_MK,
            HTU_UMU,
            Count_Dsp,
            /// <summary>
            /// MEI_SEQ is pinned to 18, the same value as Count_Dsp, so it is the first column
            /// after the counted ones. If a member is added above Count_Dsp, Count_Dsp moves to 19
            /// but MEI_SEQ stays at 18 and then shares a value with HTU_UMU's successor.
            /// </summary>
            MEI_SEQ = 18,

            DENKU_CD,
            HIN_SYU_CD,

            HIN_SYU_BNR,

            Hin_TANI_JUR,
            Hin_HIRI_SUR,
            Hin_ZAIKO_YOUHI,
            Hin_GENKA_HOU,
            Hin_KNG_HSU_FL,
            JUR,
            GenTnk_Standard,
            GenTnk_LastSir,
            GenTnk_SoukoAvg,
            /// <summary>
            /// Follows GenTnk_SoukoAvg (30), so it equals 31, the total column count including the
            /// ones after Count_Dsp.
            /// </summary>
            Count_All
        }

        enum enmDoujiHtuType
        {
            /// <summary>
            /// Add is the zero value, and typDoujiHtuSiji.Initialize also selects it explicitly.
            /// </summary>
            Add,
            Edit,
            Delete
        }

        enum enmSokudenType
        {
            None,
            MitLst
        }

        /// <summary>
        /// 保存処理（バックグラウンド処理）の処理種別
        /// </summary>
        enum bgKousinType
        {
            /// <summary>
            /// Empty is the zero value, and typBgKousinInfo.Initialize assigns it.
            /// </summary>
            Empty,
            DataInsert,
            DataUpdate,
            DataDelete
        }

        /// <summary>
        /// 保存処理（バックグラウンド処理）の処理結果
        /// </summary>
        enum bgKousinResult
        {
            Ok,
            /// <summary>
            /// Result values stored in typBgKousinInfo.Result.
            /// </summary>
            Warikomi,
            Err

        }

        /// <summary>
        /// 起動処理（バックグラウンド処理）の処理種別
        /// </summary>
        enum bgKickType
        {
            /// <summary>
            /// Empty is the zero value, and typBgKickInfo.Initialize assigns it.
            /// </summary>
            Empty,
            Sokuden,       //  登録後起動：即伝
            HtuInp,        //  登録後起動：発注TLⅠ
            Mst_NoWait     //  即起動：登録系外部プログラム
        }

        /// <summary>
        /// 起動処理（バックグラウンド処理）の処理結果
        /// </summary>
        enum bgKickResult
        {
            Ok,
            Err
        }

        /// <summary>
        /// The sender is passed by ref, so a handler can replace the caller's reference to it, not
        /// just read it.
        /// </summary>
        public delegate void AfterBgwKousinEventHandler(ref object sender);

        public delegate void AfterBgwKickEventHandler(ref object sender);
    }
}
