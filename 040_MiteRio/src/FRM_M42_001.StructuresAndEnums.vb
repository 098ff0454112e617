Option Strict On
Option Explicit On

Imports FarPoint.Win.Spread

Partial Public Class FRM_M42_001
    Inherits MiteRio.FRM_COM01_001

    Private WithEvents spdMaster_Sheet1 As FarPoint.Win.Spread.SheetView

    '============================================================================================================================================
    '   構造体定義
    '============================================================================================================================================
    Public Structure hjoCheck
        ''' <summary>
        ''' Default structure value leaves hjoCd as Nothing and rowIdx as 0, which is a real row
        ''' index, so call Initialize before use.
        ''' </summary>
        Dim hjoCd As String
        Dim rowIdx As Integer

        Public Sub Initialize()
            hjoCd = ""
            ' -1 marks that no row is held, because 0 is a valid index.
            rowIdx = -1
        End Sub
    End Structure

    '============================================================================================================================================
    '   列挙体定義
    '============================================================================================================================================
    'フォーム状態
    Private Enum MyMode
        ''' <summary>
        ''' InitErr is 0, so an unassigned MyMode field reads as InitErr.
        ''' </summary>
        InitErr = 0
        ItiranInit = 1
        ItiranChanged = 2
        KobetuInit = 3
        KobetuAdd = 4
        KobetuEdit = 5
        KobetuEditChanged = 6
    End Enum

    'スプレッド列定義
    Public Enum enmCol
        ''' <summary>
        ''' Members after HenkoFlg take consecutive values with no gaps, so each value equals its
        ''' position in this list (DelBtn = 1, Cd = 2, Nm1 = 3).
        ''' </summary>
        HenkoFlg = 0            '変更フラグ
        DelBtn                  '削除ボタン
        Cd                      '取引先コード
        Nm1                     '取引先名
        Nm2                     '取引先名２
        KeisyoNm                '敬称名
        Rm                      '略名
        Km                      'カナ検索キー
        ''' <summary>
        ''' Code columns and their name columns sit side by side, so the name member is always the
        ''' code member plus one (GaikokuFl, then GaikokuFlNm).
        ''' </summary>
        GaikokuFl               '外国人フラグ
        GaikokuFlNm             '外国人フラグ名称
        TukaCd                  '通貨コード
        TukaNm                  '通貨名称
        PostNo                  '郵便番号
        Adr1                    '住所１
        Adr2                    '住所２
        Adr3                    '住所３
        Adr4                    '住所４
        Telno                   '電話番号
        Faxno                   'FAX番号
        Mail                    'メールアドレス
        Url                     'URL
        Bikou                   '備考
        Bikou2                  '備考２
        Bikou3                  '備考３
        EigTntCd                '営業担当者コード
        EigTntRm                '営業担当者略名
        JigyouCd                '事業所コード
        JigyouRm                '事業所略名
        OyaFl                   '親フラグ
        OyaFlNm                 '親フラグ名称
        SihskCd                 '支払先コード
        SimeType                '請求〆区分
        SimeTypeNm              '請求〆区分名称
        KaisyuCdTudo            '回収サイト通常振込区分
        KaisyuNmTudo            '回収サイト通常振込区分名称
        SimeYmd1                '請求〆日_1
        KaisyuCd1               '回収サイト_1
        KaisyuNm1               '回収サイト名_1
        SimeYmd2                '請求〆日_2
        KaisyuCd2               '回収サイト_2
        KaisyuNm2               '回収サイト名_2
        SimeYmd3                '請求〆日_3
        KaisyuCd3               '回収サイト_3
        KaisyuNm3               '回収サイト名_3
        TaxProcFl               '外税計算区分
        TaxProcFlNm             '外税計算区分名称
        GenkakeFl               '現掛区分
        GenkakeFlNm             '現掛区分名称
        TaxHsuFl                '端数処理区分ー消費税
        TaxHsuFlNm              '端数処理区分ー消費税名称
        KngHsuFl                '端数処理区分ー金額
        KngHsuFlNm              '端数処理区分ー金額名称
        TkaSyurui               '手形種類
        TkaSyuruiNm             '手形種類名称
        TkaKakeRate             '手形掛率
        Gotantou                '御担当者
        ChuPrnFl                '注文書印字区分
        ChuPrnFlNm              '注文書印字区分名称
        TesuuryoFl              '手数料区分
        TesuuryoFlNm            '手数料区分名称
        TegataSite              '手形サイト
        KozaCd                  '口座コード
        KozaNm                  '口座名称
        SousaiTokskCd           '相殺金取引先コード
        SousaiTokskRm           '相殺金取引先略名
        SirskSyubetu            '債務種別
        SirskSyubetuNm          '債務種別名称
        YayoiHjo                '弥生補助科目
        ''' <summary>
        ''' These members follow the same consecutive numbering as those with comments.
        ''' </summary>
        BugyoTorisk
        DaijinHjo
        SirskKbn1
        SirskKbn2
        SirskKbn3
        SirskKbn4
        SirskKbn5
        SirskBnrCd1
        SirskBnrNm1
        SirskBnrCd2
        SirskBnrNm2
        SirskBnrCd3
        SirskBnrNm3
        SirskBnrCd4
        SirskBnrNm4
        SirskBnrCd5
        SirskBnrNm5
        TikuCd                  '地区コード
        TikuNm                  '地区名称
        SiyoKbn                 '使用区分
        ''' <summary>
        ''' SiyoKbnNm is a separate member from SiyoKbn and has its own value, one higher.
        ''' </summary>
        SiyoKbnNm               '使用区分
        FbFl                    'FB取引区分
        FbFlNm                  'FB取引区分名称
        FbBankCd                '銀行コード
        FbBankNm                '銀行名称
        FbBankKn                '銀行名称カナ
        FbSitenCd               '支店コード
        FbSitenNm               '支店名称
        FbSitenKn               '支店名称カナ
        FbKozaNo                '口座番号
        FbKozaSyu               '預金種目
        FbKozaSyuNm             '預金種目
        FbKozaKn                '口座名称カナ
        FbTakoFl                '他行扱い区分
        FbTakoFlNm              '他行扱い区分
        FbTesuryoFl             '手数料負担区分
        FbTesuryoFlNm           '手数料負担区分
        FbTesuryo               '支払手数料
        FbFuriHouFl             '振込報告区分
        FbFuriHouFlNm           '振込報告区分
        ShaSimYmd               '社内〆日
        TrkYmd                  '登録日付
        MntYmd                  '更新日付
        Inpman                  '入力者
        ''' <summary>
        ''' Cnter is the last member and has the highest value in this list.
        ''' </summary>
        Cnter                   '端末名
    End Enum

    Public Enum enmTaisyo
        ''' <summary>
        ''' Itiran is 0, so an unassigned enmTaisyo value reads as Itiran.
        ''' </summary>
        Itiran = 0              '一覧
        Kobetu = 1              '個別
    End Enum

End Class
