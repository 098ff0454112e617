/*
 * Shares one copy setting of four string codes through a static field.
 */
namespace MiteRio
{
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

        /// <summary>
        /// A struct value: each string stays null until assigned.
        /// </summary>
        internal static typCopySetting g_CopySetting;
    }
}
