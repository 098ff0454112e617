''' <summary>
''' 共通定義: 区分値の列挙とその構造体。値はマスタ・伝票の各区分列に入る値。
''' 一つの値を二通りに綴るファイルがあるので、その綴りはどれも同じ値を指す (None/Nasi ...)。
''' </summary>
Public Module FKDef

    '---------------- 戻り値 ----------------
    Public Const cRTN_OK As Integer = 0

    ''' <summary>
    ''' FK26's functions return exactly these two values, 0 for success and -255 for failure,
    ''' matching OK and Err.
    ''' </summary>
    Public Enum eRtn As Integer
        OK = 0
        ''' <summary>該当データなし (Com01Err.Inv と同じ値)</summary>
        InvalidKey_15 = 15
        Err = -255
    End Enum

    ''' <summary>
    ''' PROC_ERROR is -1, not the -255 of eRtn.Err, so a result must be compared with the enum it
    ''' came from.
    ''' </summary>
    Public Enum genmConstant As Integer
        PROC_SUCCEED = 0
        PROC_ERROR = -1
    End Enum

    '---------------- 運用設定 (C15_UNYO) ----------------
    ''' <summary>会計ソフト (0:なし 1～:各会計ソフト)</summary>
    Public Enum genmKaikeiSoft As Integer
        ''' <summary>
        ''' Where two names share a value, as None and Nasi do here, Enum.ToString may return either
        ''' name. Store and compare the number, not the name.
        ''' </summary>
        None = 0
        Nasi = 0
        Yayoi = 1
        Bugyo_OFF = 2
        Bugyo_i = 3
        Daijin = 4
    End Enum

    Public Enum emKGAIKOKU_RIYO As Integer
        Not_Use = 0
        Use = 1
    End Enum

    Public Enum emFBSettingsOption As Integer
        Not_Use = 0
        Use = 1
    End Enum

    ''' <summary>赤黒転記区分 (0:通常 1:会社定義)</summary>
    Public Enum genmAkakuroTenkiKbn As Integer
        Tujyou = 0
        Ari = 1
    End Enum

    ''' <summary>承認オプション (0:利用しない 1:利用する)</summary>
    Public Enum genmSyouninOption As Integer
        None = 0
        Nasi = 0
        Ari = 1
    End Enum

    Public Enum genmMiharaiOption As Integer
        None = 0
        Nasi = 0
        Ari = 1
    End Enum

    Public Enum genmMihaOption As Integer
        None = 0
        Ari = 1
    End Enum

    Public Enum genmBtobOption As Integer
        None = 0
        Ari = 1
    End Enum

    Public Enum genmGaikokuRiyo As Integer
        None = 0
        Nasi = 0
        Ari = 1
    End Enum

    Public Enum genmFB_HikiNyuOP As Integer
        None = 0
        Ari = 1
    End Enum

    Public Enum genmMobileSyukkaOption As Integer
        No = 0
        Ari = 1
    End Enum

    ''' <summary>伝票承認機能の利用 (0:利用しない 1:利用する)</summary>
    Public Enum genmApprovalDenpyoKbn As Integer
        NoUse = 0
        Use = 1
    End Enum

    Public Enum genmValChk As Integer
        Kinsi = 0
        Kyoka = 1
    End Enum

    ''' <summary>
    ''' Same 0/1 coding as genmRirekiKbn and EffectiveStockKind, so values pass between these three
    ''' unchanged.
    ''' </summary>
    Public Enum genmYesNo As Integer
        No = 0
        Yes = 1
    End Enum

    ''' <summary>許可区分 (0:なし 1:あり)</summary>
    Public Enum genmKyokaKbn As Integer
        Nasi = 0
        Ari = 1
    End Enum

    Public Enum genmRirekiKbn As Integer
        No = 0
        Yes = 1
    End Enum

    Public Enum genmCheck3Type As Integer
        None = 0
        Warning = 1
        Err = 2
    End Enum

    Public Enum genmZaikoKjn As Integer
        DenYmd = 0
        HaitYmd = 1
    End Enum

    Public Enum genmKnskInitJigyou As Integer
        All = 0
        LoginJigyou = 1
    End Enum

    Public Enum genmKnskInitUriHin As Integer
        All = 0
        TanJigyou = 1
        Toksk = 2
    End Enum

    Public Enum genmKnskInitUriNounyu As Integer
        All = 0
        TanJigyou = 1
        Toksk = 2
    End Enum

    ''' <summary>入力担当の初期値 (0:ログイン担当 1:マスタの担当)</summary>
    Public Enum genmInpTanKbn As Integer
        Login = 0
        master = 1
    End Enum

    Public Enum genmCalcLastSirTnk As Integer
        None = 0
        CalcTnk = 1
    End Enum

    Public Enum EffectiveStockKind As Integer
        No = 0
        Yes = 1
    End Enum

    Public Enum genmUseZeiDenpyu As Integer
        NoUse = 0
        Use = 1
    End Enum

    Public Enum genmMailSecurity As Integer
        None = 0
        SSL = 1
        TLS = 2
    End Enum

    Public Enum genmMailKbn As Integer
        Syanai = 0
        Syagai = 1
    End Enum

    Public Enum genmSimet3Henko As Integer
        HenkoNasi = 0
        HenkoAri = 1
    End Enum

    '---------------- 使用区分 ----------------
    ''' <summary>使用区分 (0:使用しない 1:使用する 2:停止)</summary>
    Public Enum genmSiyoKbn As Integer
        ''' <summary>
        ''' Four names share 0 and five share 1, so the name chosen never changes the stored value;
        ''' for example, SiyoOff = Siyousinai is True.
        ''' </summary>
        SiyoOff = 0
        SiyoNotUse = 0
        Siyousinai = 0
        Zennsippai = 0
        SiyoOn = 1
        SiyoUse = 1
        Siyousuru = 1
        Siyozumi = 1
        gftusiyou = 1
        ''' <summary>
        ''' 2 is the only value here with a single name.
        ''' </summary>
        Siyoutei = 2
    End Enum

    Public Enum genmHinSyuSiyo As Integer
        SiyoOff = 0
        SiyoOn = 1
    End Enum

    '---------------- 税 ----------------
    ''' <summary>
    ''' 税処理区分 (0:請求時外税 1:伝票毎外税 2:伝票毎内税 3:伝票明細毎外税 9:税計算なし)
    ''' </summary>
    Public Enum genmTaxProcFl As Integer
        ''' <summary>
        ''' Four names share 0, three share 1 and three share 3, while 2 has two names and 9 one. A
        ''' Select Case on any alias catches every row with that number.
        ''' </summary>
        SeiqSoto = 0
        Ryosyu = 0
        Toku_ZEIKOMI = 0
        TaxOffSotoZei = 0
        DenSoto = 1
        Soto = 1
        Denpyou_ZEINUKI = 1
        DenUti = 2
        Denpyou_ZEIKOMI = 2
        DenMeisaiSoto = 3
        MeiSoto = 3
        Meisai_ZEINUKI = 3
        Nasi = 9
    End Enum

    ''' <summary>
    ''' Uses the same codes as genmTaxProcFl (0, 1, 2, 3, 9), so CType converts between the two
    ''' without changing the value.
    ''' </summary>
    Public Enum taxProcFl As Integer
        hatyu = 0
        SeikyuJiGazei = 0
        DenSoto = 1
        DenUti = 2
        DenMeisaiSoto = 3
        nasi = 9
        ZeiKeisanNasi = 9
    End Enum

    ''' <summary>税処理区分の画面表示用の呼び名 (値は genmTaxProcFl と同じ)</summary>
    Public Enum genmTaxProcType As Integer
        Syaraikagai = 0
        Dempyoukagai = 1
        Dempyoukanai = 2
        Meisaikagai = 3
        Zeinasi = 9
    End Enum

    ''' <summary>
    ''' Numbered differently from genmTaxProcFl: here 1 is DenpyoUti and 2 is DenpyoSoto, the
    ''' reverse of DenSoto 1 and DenUti 2 there, and 0 has no member. A TAX_PROC_FL value cannot be
    ''' cast to this enum directly.
    ''' </summary>
    Public Enum genmZeiKeisan As Integer
        DenpyoUti = 1
        DenpyoSoto = 2
        DenMeisaiSoto = 3
        Nasi = 9
    End Enum

    ''' <summary>税額算出 (0:伝票合計 1:行毎)</summary>
    Public Enum genmZeiSansyutu As Integer
        Denpyo = 0
        Gyou = 1
    End Enum

    ''' <summary>課税区分の税分 (M01_KAZEI_HD.ZEIBUN 1:売上 2:仕入, as 024, 030 and 041 read it)</summary>
    Public Enum genmZeibun As Integer
        ''' <summary>
        ''' Only 1 has a member; a ZEIBUN of 2 has no name here and shows as the bare number.
        ''' </summary>
        Zei = 1
    End Enum

    ''' <summary>消費税端数区分 (0:切捨 1:切上 2:四捨五入)</summary>
    Public Enum genmTaxHsuFl As Integer
        Down = 0
        Kiritui = 0
        Kiriage = 1
        Up = 1
        Sisyagonyu = 2
        UpDown = 2
    End Enum

    ''' <summary>金額端数区分 (0:切捨 1:切上 2:四捨五入)</summary>
    Public Enum genmKngHsuFl As Integer
        Down = 0
        Kiritui = 0
        Setumage = 0
        Up = 1
        Kiriage = 1
        Setuage = 1
        Sisyagonyu = 2
        UpDown = 2
        ''' <summary>
        ''' Kiritui2 and Kiriage2 (3 and 4) lie outside the 0 to 2 range in the summary, so a check
        ''' that accepts only 0 to 2 rejects them.
        ''' </summary>
        Kiritui2 = 3
        Kiriage2 = 4
    End Enum

    ''' <summary>
    ''' Same 0/1/2 coding as the first three values of genmKngHsuFl.
    ''' </summary>
    Public Enum genmHasuuProcType As Integer
        Kirisute = 0
        Kiriage = 1
        Sisyagonyu = 2
    End Enum

    ''' <summary>M52_HIN.KNG_HSU_FL の端数処理 (genmKngHsuFl と同じ値: 1 切上げ、2 四捨五入、ほかは切捨て)</summary>
    Public Enum genmHsuKbn As Integer
        Setto = 1
        Roundup = 2
    End Enum

    Public Enum genmGaikokuFl As Integer
        Uti = 0
        Kokunai = 0
        Not_Soto = 0
        Soto = 1
        Kokugai = 1
    End Enum

    '---------------- 取引 ----------------
    ''' <summary>現掛区分 (0:なし 1:掛 2:現金 3:前受/前払)</summary>
    Public Enum genmGenKakeFl As Integer
        ''' <summary>
        ''' genmGenKakeFl, genkakeFl and genmKurikaesiFl agree on 1 and 2. 0 is named only here, 3
        ''' here and in genkakeFl, and genmKurikaesiFl stops at 2.
        ''' </summary>
        None = 0
        Kake = 1
        Cash = 2
        Genkin = 2
        Mae = 3
        Maeuke = 3
        Maebarai = 3
    End Enum

    Public Enum genkakeFl As Integer
        Kake = 1
        Genkin = 2
        Mae = 3
    End Enum

    Public Enum genmKurikaesiFl As Integer
        Kake = 1
        Genkin = 2
    End Enum

    ''' <summary>締形式 (0:月締 1:週締 2:都度)</summary>
    Public Enum genmSimeType As Integer
        Tuki = 0
        Get_Tugi = 0
        Syu = 1
        Shu_Tugi = 1
        Tudo = 2
    End Enum

    ''' <summary>採番方法 (0:年月 1:年 2:累計 3:入力)</summary>
    Public Enum genmSaibanHou As Integer
        YearMonth = 0
        Year = 1
        Ruikei = 2
        Nyuryoku = 3
    End Enum

    ''' <summary>承認状態 (0:保存/なし 1:依頼 2:差戻 3:一次承認 4:承認完了)</summary>
    Public Enum genmApprovalFl As Integer
        ''' <summary>
        ''' Davinition and Save share 0, FirstApprove and GeraApprove share 3, and four names share
        ''' 4, so any alias tests the same state.
        ''' </summary>
        Davinition = 0
        Save = 0
        Request = 1
        Back = 2
        FirstApprove = 3
        GeraApprove = 3
        EndApprove = 4
        EndRequest = 4
        ShoninZumi = 4
        Syonin_Kan = 4
    End Enum

    ''' <summary>
    ''' FK26_GetData_Seiqsyo passes CInt(Keijo), which is 1, to select posted sales; Sumi has the
    ''' same value.
    ''' </summary>
    Public Enum genmKeijoFl As Integer
        Mi = 0
        Sumi = 1
        Keijo = 1
    End Enum

    Public Enum genmTensoFl As Integer
        Mi = 0
        Sumi = 1
        Henko = 2
    End Enum

    Public Enum genmSyukkaFl As Integer
        Mi = 0
        Itibu = 1
        All = 2
    End Enum

    Public Enum genmNyuukaFl As Integer
        Mi = 0
        Itibu = 1
        All = 2
    End Enum

    Public Enum genmFlHkan As Integer
        Mi = 0
        Itibu = 1
        All = 2
    End Enum

    Public Enum genmJyuRelayFl As Integer
        Nasi = 0
        Ari = 1
    End Enum

    Public Enum genmJyuSumiFl As Integer
        Mi = 0
        JyutyuZumi = 1
    End Enum

    ''' <summary>
    ''' The codes differ from genmHtuState: here 0 is Mitumori and 2 is Sittyu, while there 0 is
    ''' Sicyu and 2 is Hattyu. The two enums cannot stand in for each other.
    ''' </summary>
    Public Enum genmMitState As Integer
        Mitumori = 0
        KariMitumori = 1
        Sittyu = 2
    End Enum

    ''' <summary>発注の状況 (HTU_STATE: 0:失注 1:見積 2:発注、注文書 DL21 と受注の発注状況が読む値)</summary>
    Public Enum genmHtuState As Integer
        Sicyu = 0
        Pooling = 1
        Hattyu = 2
    End Enum

    Public Enum genmHtuSta As Integer
        CheckMi = 0
        NyuKaRumi = 2
    End Enum

    Public Enum genmPrdState As Integer
        Mi = 0
        Start = 1
        Finish = 2
    End Enum

    Public Enum genmLogKbn As Integer
        Insert = 1
        Update = 2
        Delete = 3
    End Enum

    ''' <summary>
    ''' Only 0 and 4 are named; 1 to 3 have no member.
    ''' </summary>
    Public Enum genmLogFrag As Integer
        Mi = 0
        Syori_Ichiji_Ari = 4
    End Enum

    Public Enum genmTankaUpdFl As Integer
        Nasi = 0
        Ari = 1
    End Enum

    ''' <summary>伝区の単価更新フラグ (C06_DENKU.TANKA_UPD_FL: 1 で単価を更新する、genmTankaUpdFl と同じ値)</summary>
    Public Enum genmTankaUpdFlKbn As Integer
        NoTnkUpd = 0
        UpdTnk = 1
    End Enum

    Public Enum genmTnkKsnKbn As Integer
        NoUpd = 0
        UpdFl = 1
    End Enum

    '---------------- 商品・在庫 ----------------
    ''' <summary>単価区分 (0:数量単価 1:ケース単価)</summary>
    Public Enum genmTankaFl As Integer
        ''' <summary>
        ''' parSur and Sur are one value; genmCaseFlg uses the same 0/1 split.
        ''' </summary>
        parSur = 0
        Sur = 0
        parCase = 1
    End Enum

    Public Enum genmCaseFlg As Integer
        Su = 0
        [Case] = 1
    End Enum

    ''' <summary>在庫要否 (0:不要 1:要)</summary>
    Public Enum genmZaikoYouhi As Integer
        ''' <summary>
        ''' Need and Does share 1; StockNeedFlag and genmYoteiSurYouhi use the same 0/1 coding.
        ''' </summary>
        NotNeed = 0
        Need = 1
        Does = 1
    End Enum

    Public Enum StockNeedFlag As Integer
        NotNeed = 0
        Need = 1
    End Enum

    Public Enum genmYouhiKbn As Integer
        Fuyou = 0
        Youhi = 1
    End Enum

    Public Enum genmYoteiSurYouhi As Integer
        NotNeed = 0
        Need = 1
    End Enum

    Public Enum genmKakerituYouhi As Integer
        NotNeed = 0
        Need = 1
    End Enum

    ''' <summary>原価法 (0:標準原価 1:最終仕入 12:倉庫別移動平均; 030 の取込チェックと D51 が読む値)</summary>
    Public Enum genmGenkaHou As Integer
        ''' <summary>
        ''' genmGenkaHou, genmTanaHou and genmTanaHouKbn all use 0, 1 and 12, so their values
        ''' convert between one another unchanged. Values 2 to 11 have no member in any of them.
        ''' </summary>
        Hyoujun_Genka = 0
        StandardCost = 0
        Saisyuu_Sire = 1
        LastSir = 1
        SouIdou_Heikin = 12
        SoukoMovingAvg = 12
    End Enum

    ''' <summary>棚卸評価法 (0:標準原価 1:最終仕入 12:倉庫別移動平均)</summary>
    Public Enum genmTanaHou As Integer
        Hyoujun_Genka = 0
        Saisyuu_Sire = 1
        SouIdou_Heikin = 12
    End Enum

    ''' <summary>M52_HIN.TANA_HOU: 0 標準原価、1 最終仕入、12 倉庫移動平均</summary>
    Public Enum genmTanaHouKbn As Integer
        Hgen = 0
        GetTnk = 1
        SokoMtank = 12
    End Enum

    Public Enum genmTanaSurKbn As Integer
        Sur = 0
        Jur = 1
        Nagasa = 2
    End Enum

    Public Enum genmKouseiFl As Integer
        Nasi = 0
        SetHin = 1
        KanseiHin = 2
    End Enum

    ''' <summary>請求先(支払先)として使用 (1:使用する=親 0:使用しない=子。得意先・仕入先の一覧の「請求先として使用」)</summary>
    Public Enum genmOyaFl As Integer
        Oya = 1
        Ko = 0
    End Enum

    Public Enum genmHinSyuBnr As Integer
        Nasi = 0
    End Enum

    Public Enum genmSirhinTankaKbn As Integer
        Hin = 0
        SirHin = 1
    End Enum

    Public Enum genmTokhinTankaKbn As Integer
        Hin = 0
        TokHin = 1
        TokHinSur = 2
    End Enum

    Public Enum genmTankaSyurui As Integer
        Uriage = 0
        Sirsk = 1
        Genka = 2
    End Enum

    ''' <summary>
    ''' Each tier 1 to 4 has two names (UriTka and Dtl). 9 is a separate Dtl member without a number
    ''' suffix.
    ''' </summary>
    Public Enum genmTokskTkaSyurui As Integer
        HyojunUri = 0
        UriTka1 = 1
        Dtl1 = 1
        UriTka2 = 2
        Dtl2 = 2
        UriTka3 = 3
        Dtl3 = 3
        UriTka4 = 4
        Dtl4 = 4
        Dtl = 9
    End Enum

    Public Enum genmSirskTkaSyurui As Integer
        HyojunSir = 0
        HyojunGenka = 1
        HyojunUri = 2
    End Enum

    '---------------- 取引先 ----------------
    Public Enum genmTokskSyubetu As Integer
        Tuujyou = 0
        JisyaKeisan = 1
    End Enum

    Public Enum genmSirskSyubetu As Integer
        TuujousSirsk = 0
        Zisya = 1
    End Enum

    Public Enum genmKaisyuSyuFl As Integer
        Nasi = 0
        Genkin = 1
        Furikomi = 2
        Koufuri = 3
        Tegata = 4
    End Enum

    ''' <summary>
    ''' genmKozaSyu and genmFbKozaSyu share codes 1 and 2. FK26 reads KOZA_SYU as 0 when no account
    ''' row joins, a value neither enum names.
    ''' </summary>
    Public Enum genmKozaSyu As Integer
        Futu = 1
        Futuu = 1
        Touza = 2
    End Enum

    Public Enum genmFbKozaSyu As Integer
        Putuu = 1
        Tousa = 2
    End Enum

    Public Enum genmTesuuryoFl As Integer
        Toukata = 0
        Touhou = 0
        Sakata = 1
        Senpou = 1
    End Enum

    Public Enum genmFbFl As Integer
        Not_Fb = 0
        Sinai = 0
        Fb = 1
        Suru = 1
    End Enum

    Public Enum genmFbTakoFl As Integer
        Sougyou_second = 0
        Sougyou_not_second = 1
        Tako = 2
    End Enum

    ''' <summary>
    ''' genmFbTesuuryoFl and genmFbTesuryoFl differ only in spelling and carry identical values.
    ''' </summary>
    Public Enum genmFbTesuuryoFl As Integer
        Auto = 0
        Fix = 1
    End Enum

    Public Enum genmFbTesuryoFl As Integer
        Auto = 0
        Fix = 1
    End Enum

    Public Enum genmFbFuriHouFl As Integer
        ''' <summary>
        ''' Same 7 and 8 as genmFurikaeHouhou, so either enum reads the same stored value.
        ''' </summary>
        Dennsin = 7
        Mongon = 8
    End Enum

    Public Enum genmFurikaeHouhou As Integer
        Dennsin = 7
        Mongon = 8
    End Enum

    Public Enum genmHaibunHouFl As Integer
        Ritu = 0
        Over = 1
    End Enum

    Public Enum genmHikiotosiKouzaSitei As Integer
        Jisya = 0
        Toriks = 1
    End Enum

    Public Enum genmJidoHikiYouhi As Integer
        Hikisinai = 0
        Hikisuru = 1
    End Enum

    Public Enum genmTyuuninFl As Integer
        Hyoujun = 0
        Huyou = 1
    End Enum

    Public Enum genmMitPrnFl As Integer
        Hitsuyou = 0
        Soutei = 1
        Zeigun = 2
    End Enum

    Public Enum genmNhnPrnFl As Integer
        Hitsuyou = 0
        Uridennpyou = 1
        Tegata = 2
    End Enum

    Public Enum genmSekPrnFl As Integer
        Hitsuyou = 0
        Souzou = 1
    End Enum

    Public Enum genmChuPrnFL As Integer
        Fuyou = 0
        Hitsuyou = 1
    End Enum

    Public Enum genmGaiJyuPrnFl As Integer
        Fuyou = 0
        Hitsuyou = 1
    End Enum

    '---------------- 構造体 ----------------
    ''' <summary>税率別の合計</summary>
    ''' <summary>税率別の合計</summary>
    Public Structure gtypTotalByZeirit
        Public KAZEI_CD As String
        Public KAZEI_RM As String
        Public ZEIRIT As Decimal
        Public KIN As Decimal
        Public ZEIOFF As Decimal
        Public ZEI As Decimal
        Public IKKATUZEI As Decimal
        Public HasuuZei As Decimal
        Public Kake_KIN As Decimal
        Public Kake_ZEI As Decimal
        Public Kake_IKKATUZEI As Decimal
        Public Kake_HasuuZei As Decimal
        Public Syokeihi_KIN As Decimal
        Public Syokeihi_ZEI As Decimal
        Public Syokeihi_IKKATUZEI As Decimal
        Public Syokeihi_HasuuZei As Decimal

        ''' <summary>
        ''' Decimal fields already start at 0 in a new structure, but String fields start as
        ''' Nothing. Initialize sets the strings to "" and zeroes every total, so a reused instance
        ''' starts again from zero.
        ''' </summary>
        Public Sub Initialize()
            ZEIRIT = 0 : KIN = 0 : ZEIOFF = 0 : ZEI = 0 : IKKATUZEI = 0 : HasuuZei = 0
            Kake_KIN = 0 : Kake_ZEI = 0 : Kake_IKKATUZEI = 0 : Kake_HasuuZei = 0
            Syokeihi_KIN = 0 : Syokeihi_ZEI = 0 : Syokeihi_IKKATUZEI = 0 : Syokeihi_HasuuZei = 0
            KAZEI_CD = ""
            KAZEI_RM = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Purchase-side counterpart of gtypTotalByZeirit: it adds ZEIOFF and a line count to both the
    ''' Kake_ and Syokeihi_ breakdowns.
    ''' </summary>
    Public Structure gtypTotalByZeirit_Sir
        Public KAZEI_CD As String
        Public KAZEI_RM As String
        Public ZEIRIT As Decimal
        Public KIN As Decimal
        Public ZEIOFF As Decimal
        Public ZEI As Decimal
        Public IKKATUZEI As Decimal
        Public HasuuZei As Decimal
        '掛仕入・諸経費の内訳 (FK22_CalcDenpyoZei_Sir, FK22_AddToTotalByZeirit_Sir)
        Public Kake_LineCnt As Integer
        Public Kake_KIN As Decimal
        Public Kake_ZEIOFF As Decimal
        Public Kake_ZEI As Decimal
        Public Kake_IKKATUZEI As Decimal
        Public Kake_HasuuZei As Decimal
        Public Syokeihi_LineCnt As Integer
        Public Syokeihi_KIN As Decimal
        Public Syokeihi_ZEIOFF As Decimal
        Public Syokeihi_ZEI As Decimal
        Public Syokeihi_IKKATUZEI As Decimal
        Public Syokeihi_HasuuZei As Decimal

        ''' <summary>
        ''' Also resets both line counters, so counts and amounts restart together.
        ''' </summary>
        Public Sub Initialize()
            ZEIRIT = 0 : KIN = 0 : ZEIOFF = 0 : ZEI = 0 : IKKATUZEI = 0 : HasuuZei = 0
            Kake_LineCnt = 0 : Kake_KIN = 0 : Kake_ZEIOFF = 0 : Kake_ZEI = 0 : Kake_IKKATUZEI = 0 : Kake_HasuuZei = 0
            Syokeihi_LineCnt = 0 : Syokeihi_KIN = 0 : Syokeihi_ZEIOFF = 0 : Syokeihi_ZEI = 0 : Syokeihi_IKKATUZEI = 0 : Syokeihi_HasuuZei = 0
            KAZEI_CD = ""
            KAZEI_RM = ""
        End Sub
    End Structure

End Module
