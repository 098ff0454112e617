namespace MiteRio.GS.SPR
{
    /// <summary>見積明細スプレッドの項目 (m_SpdInfo.Fld の添字)</summary>
    public enum SprFld_D01
    {
        flg_del,        // 行削除
        flgSY,          // 失注
        cboDataKbn,     // 伝区
        flgJyu,         // 受注済
        txtSyoCd,       // 商品コード
        txtSyoNm1,      // 品名
        txtSyoNm2,      // 型番・規格
        txtIrisuNum,    // 入数
        txtCaseNum,     // ケース数
        cboSyuKbn,      // 商品種別
        txtSyoNum,      // 見積数量
        txtBaraTani,    // 単位
        txtGent,        // 見積原単価
        txtGak,         // 見積原価
        txtTanka,       // 見積単価
        txtKin,         // 見積金額
        txtGaiTanka,    // 外貨単価
        txtGaiKin,      // 外貨金額
        txtSokuNm,      // 倉庫
        txtSirCd,       // 仕入先
        txtTegt,        // 備考
        txtZeiKbn,      // 課税区分
        txtCiCheckMark  // チェックマーク
    }
}
