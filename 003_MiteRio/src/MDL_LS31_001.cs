/*
 * Defines the search conditions shared through MDL_LS31_Main.m_Joken. Taisyo selects which balance
 * applies. Joken carries the period as yyyy/MM/dd strings, the code bounds and the output flags.
 */
namespace MiteRio
{
    /// <summary>
    /// 仕入先元帳の条件の型
    /// </summary>
    public static class MDL_LS31_001
    {
        /// <summary>残高の対象</summary>
        public enum Taisyo
        {
            Kai = 0,        // 買掛のみ
            Zensya = 1,     // 前払のみ
            All = 2         // 買掛と前払
        }

        /// <summary>抽出条件</summary>
        public struct Joken
        {
            public string KikanFr;          // 期間開始 (yyyy/MM/dd)
            public string KikanTo;          // 期間終了
            public string SirskCdFr;        // 仕入先 (支払先) コード Fr
            public string SirskCdTo;        // To
            public bool GenkinSir;          // 現金仕入を出す
            public bool KaikakeSir;         // 掛仕入を出す
            public bool MaeHaraiSir;        // 前払仕入を出す
            public bool chkSirsk_Out;       // 仕入先別に出す (残高は出さない)。外すと支払先別で残高を出す
            public Taisyo Taisyo;           // 残高の対象

            /// <summary>
            /// Sets the startup defaults: empty strings, which CdRange reads as no bound, all three
            /// purchase kinds on, payee-wise output and both balances.
            /// </summary>
            public void Initialize()
            {
                KikanFr = "";
                KikanTo = "";
                SirskCdFr = "";
                SirskCdTo = "";
                GenkinSir = true;
                KaikakeSir = true;
                MaeHaraiSir = true;
                chkSirsk_Out = false;
                Taisyo = Taisyo.All;
            }
        }
    }
}
