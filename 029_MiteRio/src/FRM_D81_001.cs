using System.Windows.Forms;

namespace MiteRio
{
    public partial class FRM_D81_001 : MiteRio.FRM_COM01_001
    {
        #region 列挙体・構造体など
        /// <summary>列挙体：列位置</summary>
        private enum fldId
        {
            /// <summary>削除</summary>
            DelChk = 0,
            /// <summary>電区名称</summary>
            DENKU_RM,
            /// <summary>科目名称</summary>
            KOZA_NM,
            /// <summary>手形番号</summary>
            TEG_NO,
            /// <summary>振出日</summary>
            FUR_YMD,
            /// <summary>手形期日</summary>
            TEG_YMD,
            /// <summary>科目種名称</summary>
            KOZA_SYU_NM,
            /// <summary>金額</summary>
            KIN,
            /// <summary>未払金額</summary>
            MIHA_KIN,
            /// <summary>備考</summary>
            BIKOU,
            /// <summary>取引先名称</summary>
            TOKSK_RM,
            /// <summary>チェックマーク</summary>
            CHECK_MK,
            /// <summary>遷移可能なフィールドの総数</summary>
            Count_Dsp,

            /// <summary>明細連番</summary>
            MEI_SEQ = 12,
            /// <summary>電区コード</summary>
            DENKU_CD,
            /// <summary>科目コード</summary>
            KOZA_CD,
            /// <summary>取引先コード</summary>
            TOKSK_CD,
            /// <summary>フィールドの総数</summary>
            Count_All
        }

        /// <summary> 共催他社関連の項目 </summary>
        private struct typDoujiSousai
        {
            /// <summary>取引先コード</summary>
            public string TOKSK_CD;
            /// <summary>取引先名称</summary>
            public string TOKSK_RM;
        }

        /// <summary> 権限の設定状態 </summary>
        private struct typKengen
        {
            /// <summary>初回参照時の権限</summary>
            public bool Syokai;
            /// <summary>追加権限</summary>
            public bool Add;
            /// <summary>修正権限</summary>
            public bool Edit;
            /// <summary>削除権限</summary>
            public bool Delete;
        }
        #endregion    // E.O.D <<<<< 列挙体・構造体など
    }
}
