/*
 * Adds two integer-backed enumerations to the partial form class FRM_M34_001, which derives from
 * FRM_COM01_001.
 */
using System.Data.SqlClient;
using System.Windows.Forms;

namespace MiteRio
{
    public partial class FRM_M34_001 : FRM_COM01_001
    {
        #region "列挙体"
        public enum enmCol : int
        {
            /// <summary>
            /// Only HenkoFlg has an explicit value; each later member is one more than the one
            /// before, so DelBtn is 1, Cd is 2 and Cnter is 30.
            /// </summary>
            HenkoFlg = 0,
            /// <summary>
            /// Inserting or reordering a member here renumbers every member after it.
            /// </summary>
            DelBtn
            , Cd
            , Nm1
            , Nm2
            , KeisyoNm
            , Rm
            , Km
            , PostNo
            , Adr1
            , Adr2
            , Adr3
            , Adr4
            , Telno
            , Faxno
            , Mail
            , Url
            , SirskCd
            , SirskRm
            , JigyouCd
            , JigyouRm
            , UnsouCd
            , UnsouRm
            , Bikou
            , SiyoKbn
            , SiyoKbnNm
            , Hindo
            , TrkYmd
            , MntYmd
            , Inpman
            , Cnter
        }

        /// <summary>
        /// 対象データ
        /// </summary>
        public enum enmTaisyo : int
        {
            /// <summary>
            /// Itiran and Kobetu are set explicitly to 0 and 1.
            /// </summary>
            Itiran = 0,
            Kobetu = 1,
        }
        #endregion
    }
}
