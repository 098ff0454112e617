Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win
Imports Microsoft.VisualBasic.CompilerServices
Imports MiteRio.CMN01_APL
Imports MiteRio.FRM_COM01_001.enmMode
Imports MiteRio.FRM_COM01_001.enmRtn
Imports MiteRio.FRM_M52_001.enmTaisyo
Imports GrapeCity.Win.Editors

Partial Friend Class FRM_M52_001
    Inherits MiteRio.FRM_COM01_001


#Region "変数定義"
    ''' <summary>
    ''' Members number from 0 in declaration order: HenkoFlg is 0, denCount 1, DelBtn 2, Cd 3.
    ''' Inserting, removing or reordering a member shifts every later value, so any grid column
    ''' addressed by these values moves with it.
    ''' </summary>
    Public Enum enmCol
        HenkoFlg
        denCount        'No
        DelBtn          '削除
        Cd              '商品コード
        Nm1             '品名
        Nm2             '規格
        Km
        Rm              '略名
        TaniNm          '単位名
        JigyouCd        '事業所コード
        JigyouRm        '事業所名
        Jan_Cd          'JANコード
        ''' <summary>
        ''' Where a code member has a matching name member, the name comes right after it, so its
        ''' value is the code's plus one, as with ZaikoYouhi and ZaikoYouhiNm.
        ''' </summary>
        ZaikoYouhi      '在庫要否
        ZaikoYouhiNm    '在庫要否
        SoukoCd         '倉庫コード
        SoukoRm         '倉庫名
        HinBnrCd1       '品分類コード1
        HinBnrNm1       '品分類名1
        HinBnrCd2       '品分類コード2
        HinBnrNm2       '品分類名2
        HinBnrCd3       '品分類コード3
        HinBnrNm3       '品分類名3
        HinBnrCd4       '品分類コード4
        HinBnrNm4       '品分類名4
        HinBnrCd5       '品分類コード5
        HinBnrNm5       '品分類名5
        HinBnrCd6       '品分類コード6
        HinBnrNm6       '品分類名6
        TukaCd          '通貨コード
        SyokeihiFl
        BugyoKariKmk    '部門科目
        YayoiKariKmk    '弥生用科目
        DaijinKariKmk   '大臣科目
        KariHjoFl       '貸借補助フラグ(0:無 1:有)
        BugyoKariHjo    '部門科目補助
        YayoiKariHjo    '弥生科目補助
        DaijinKariHjo   '大臣科目補助
        KazeiUriCd      '売上課税区分
        KazeiUriRm      '売上課税区分　略名
        KazeiSirCd      '仕入課税区分
        KazeiSirRm      '仕入課税区分　略名
        HinSyuCdHtu
        HinSyuCdHtuNm   '品種コード　発注
        HinSyuCdSir
        HinSyuCdSirNm   '品種コード　仕入
        HinSyuCdJyu
        HinSyuCdJyuNm   '品種コード　受注
        HinSyuCdUri
        HinSyuCdUriNm   '品種コード　売上
        HinSyuCdNsk
        HinSyuCdNskNm   '品種コード　日次
        HinSyuCdPrd
        HinSyuCdPrdNm   '品種コード　生産
        HinKbn1
        HinKbn2
        HinKbn3
        HinKbn4
        HinKbn5
        KngHsuFl
        KngHsuFlNm      '換算不要フラグ
        KakerituYouhi
        KakerituYouhiNm
        TanaHou         '棚卸方法
        TanaHouNm       '棚卸方法名
        GenkaHou        '原価方法
        GenkaHouNm      '原価方法名称
        YoteiSurYouhi   '予定数量要否
        YoteiSurYouhiNm '予定数量要否名称
        YoteiSur        '予定数量
        TankaFl         '単価フラグ
        TankaFlNm       '単価フラグ名称
        TokskCd         '得意先コード
        TokskRm         '得意先名略名
        SirskCd         '仕入先コード
        SirskRm         '仕入先名略名
        TaniJur         '重量単位
        JurTaniNm       '重量単位名称
        HiriSur         '商品比率
        HatuLotto       '発注ロットサイズ
        LeadTime        'LeadTime
        HgenTnkNuki     '品目原価単価（税抜）
        HgenCaseTnkNuki '品目原価単価（税抜・定番）
        HuriTnkNuki     '振替単価（税抜）
        HuriTnkKomi     '振替単価（税込）
        HuriCaseTnkNuki '振替単価（税抜・定番）
        HuriCaseTnkKomi '振替単価（税込・定番）
        UriTnk1_Nuki    '売上単価（税抜）
        UriTnk1_Komi    '売上単価（税込）
        UriTnk2_Nuki
        UriTnk2_Komi
        UriTnk3_Nuki
        UriTnk3_Komi
        UriTnk4_Nuki
        UriTnk4_Komi
        HsirTnkNuki
        HsirTnkKomi
        HsirCaseTnkNuki
        HsirCaseTnkKomi
        Bikou           '備考
        Bikou2          '備考2
        Bikou3          '備考3
        GazoPath        '画像パス
        SiyoKbn         '使用区分
        SiyoKbnNm       '使用区分名
        KouseiFlNm      '構成区分名
        TrkYmd          '登録年月日
        MntYmd
        Inpman          '入力者
        ''' <summary>
        ''' Cnter is last, at 108, so the enum spans 109 values, 0 through 108.
        ''' </summary>
        Cnter           '入力PC
    End Enum

    ''' <summary>
    ''' This enum is imported at the top of the file, so Itiran (0) and Kobetu (1) appear without
    ''' qualification. A new member sharing a name with a member of enmMode or enmRtn would make
    ''' those references ambiguous.
    ''' </summary>
    Public Enum enmTaisyo
        Itiran  '一覧画面
        Kobetu  '個別画面
    End Enum
#End Region

End Class
