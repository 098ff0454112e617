namespace MiteRio
{
    /// <summary>
    /// この画面が使う戻り値の名前: 参照画面 (FK05/FK13.ShowSansyo) の選んだ / 閉じた、マスタ読込の正常 / 該当なし。
    /// 名前空間 MiteRio の中では Microsoft.VisualBasic.Constants より先にこちらが見つかるので、改行 vbCrLf もここに置く。
    /// </summary>
    internal static class Constants
    {
        public const string vbCrLf = Microsoft.VisualBasic.Constants.vbCrLf;
        public const int cFrmOK = FK13.FK13_SELECT;
        public const int cFrmEnd = FK13.FK13_CANCEL;
        public const int cReadOK = 0;
        public const int cNodat = 15;
    }

    /// <summary>共通関数の戻り値 (FK01 の採番など: 0 が正常)</summary>
    internal static class FKComFunc
    {
        internal static class RetCode
        {
            public const int Normal = 0;
        }
    }

    /// <summary>伝票複写の指定 (複写先の仕入先・担当者)。F10 複写のキー確定で入れ、ReplaceHdFields_ForSirskChanging が読む</summary>
    internal static class MDL_D06_001
    {
        internal struct typCopySetting
        {
            public string Old_SIRSK_CD;
            public string New_SIRSK_CD;
            public string New_TAN_CD;
            public string New_DEN_YMD;
        }

        internal static typCopySetting g_CopySetting;
    }
}
