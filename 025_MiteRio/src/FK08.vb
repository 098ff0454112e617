' Looks up unit prices for sales and purchases, either computing one price directly or filling
' shared state for the FRM_FK08 selection dialog. GetUriTnk tries a chain of sources in order:
' quantity-tier prices for customer plus delivery destination, quantity-tier prices without a
' destination, per-customer product prices, then the product master read through FK02. GetSirTnk
' does the same with per-supplier product prices, then the product master. Only prices taken from
' the product master are scaled by a percentage rate, and every result goes through
' Com07.COM07_RoundDecimal. ShowUriTnkBox and ShowSirTnkBox reset and fill the module-level
' m_FK08Info, show FRM_FK08, then read the chosen price back from m_FK08Info. All public functions
' return 0 on success and keep -255 on failure; the private readers return 15 when no row exists,
' and the dialog functions return 100 when no price was chosen.
#Region " Option（Namespaceの前に記述する） "
Option Explicit On
Option Strict On
#End Region

''' <summary>
''' FK08 汎用単価取得
''' </summary>
Public Module FK08
#Region " 定数宣言 "
    ''' <summary>
    ''' Used as the MessageBox caption in every Finally block that reports an error from this
    ''' module.
    ''' </summary>
    Private Const C_MODULE_NAME As String = "FK08"

    ''' <summary>
    ''' Row indexes into gtypFK08TnkCalcInfo.Rows for the sales dialog; the enum values are the
    ''' array positions. RowCnt is not a row but the count, so ReDim Rows(RowCnt - 1) gives indexes
    ''' 0 to 7, which is 8 rows.
    ''' </summary>
    Private Enum rowIdUri
        URI_TNK1 = 0
        URI_TNK2 = 1
        URI_TNK3 = 2
        URI_TNK4 = 3
        HURI_TNK = 4
        T_H_TNK = 5
        T_H_SUR_TNK = 6
        T_N_H_SUR_TNK = 7
        RowCnt = 8
    End Enum
    ''' <summary>
    ''' Row indexes for the purchase dialog, sized the same way: RowCnt 4 gives Rows(0 To 3).
    ''' HURI_TNK here is index 0, unlike rowIdUri.HURI_TNK at 4, so the two enums cannot be mixed on
    ''' one Rows array.
    ''' </summary>
    Private Enum rowIdSir
        HURI_TNK = 0
        HSIR_TNK = 1
        HGEN_TNK = 2
        S_H_TNK = 3
        RowCnt = 4
    End Enum

    ''' <summary>
    ''' Column indexes for the dialog grid; TrkTnk is the only column, so every InitColIdx
    ''' assignment in this module sets 0.
    ''' </summary>
    Public Enum FK08ColIdx
        TrkTnk = 0
    End Enum

#End Region

#Region " グローバル変数 "
    ''' <summary>
    ''' 実体（計算情報）
    ''' </summary>
    ''' <remarks></remarks>
    Public m_FK08Info As gtypFK08TnkCalcInfo
#End Region

#Region " 列挙体 "
    ''' <summary>
    ''' 売上単価の取得元テーブル
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum FK08GetUriTnk_SorceTable
        ''' <summary>
        ''' Reported through PO_SourceTable by GetUriTnk; None stays set when no source matched or
        ''' when the product code is absent from the master. The later members take the implicit
        ''' values 1, 2 and 3.
        ''' </summary>
        None = 0        '取得元なし
        Hin             'M02_HIN
        TokHinTnk       'M54_TOKSK_HIN_TNK
        SurTnk          'M56_T_N_HIN_SUR_TNK
    End Enum

    ''' <summary>
    ''' 税区分(0:税抜き 1:税込み）
    ''' </summary>
    Public Enum FK08ZeiType
        ''' <summary>
        ''' Implicit values 0 and 1; each lookup compares against Komi and treats every other value
        ''' as tax-exclusive, so it reads the NUKI columns.
        ''' </summary>
        Nuki            'Nuki = 0
        Komi            'Komi = 1
    End Enum

    ''' <summary>
    ''' 売上単価計算か、仕入単価計算か
    ''' </summary>
    Public Enum FK08TnkType
        ''' <summary>
        ''' Implicit values 0 and 1; set by InitializeForUri or InitializeForSir to record which row
        ''' layout Rows currently holds.
        ''' </summary>
        Uri
        Sir
    End Enum
#End Region

#Region " 構造体 "
    ''' <summary>
    ''' 売上単価計算引数
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypFK08UriTnkArg
        ''' <summary>
        ''' 得意先コード
        ''' </summary>
        ''' <remarks></remarks>
        Public TOKSK_CD As String
        ''' <summary>
        ''' 価格種類
        ''' </summary>
        ''' <remarks></remarks>
        Public TKA_SYURUI As FKDef.genmTokskTkaSyurui
        ''' <summary>
        ''' 掛率
        ''' </summary>
        ''' <remarks></remarks>
        Public TKA_KAKE_RATE As Integer
        ''' <summary>
        ''' 税区分
        ''' </summary>
        ''' <remarks></remarks>
        Public ZeiType As FK08ZeiType
        ''' <summary>
        ''' 消費税端数計算区分
        ''' </summary>
        ''' <remarks></remarks>
        Public TAX_HSU_FL As FKDef.genmTaxHsuFl
        ''' <summary>
        ''' 金額端数計算区分
        ''' </summary>
        ''' <remarks></remarks>
        Public KNG_HSU_FL As FKDef.genmKngHsuFl
        ''' <summary>
        ''' 得意先別単価区分
        ''' </summary>
        ''' <remarks></remarks>
        Public TOKHIN_TANKA_KBN As FKDef.genmTokhinTankaKbn

        ''' <summary>
        ''' Resets to defaults: a rate of 100 leaves master prices unchanged, since they are
        ''' multiplied by the rate and divided by 100. TOKHIN_TANKA_KBN is compared with &gt;= in
        ''' the lookups, so its value decides which per-customer tables are searched.
        ''' </summary>
        Public Sub Initialize()
            TOKSK_CD = ""
            TKA_SYURUI = FKDef.genmTokskTkaSyurui.HyojunUri
            TKA_KAKE_RATE = 100
            ZeiType = FK08ZeiType.Nuki
            TAX_HSU_FL = FKDef.genmTaxHsuFl.Down
            KNG_HSU_FL = FKDef.genmKngHsuFl.Down
            TOKHIN_TANKA_KBN = FKDef.genmTokhinTankaKbn.TokHin
        End Sub
    End Structure

    ''' <summary>
    ''' 仕入単価計算引数
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypFK08SirTnkArg
        ''' <summary>
        ''' 仕入先コード
        ''' </summary>
        ''' <remarks></remarks>
        Public SIRSK_CD As String
        ''' <summary>
        ''' 仕入単価用単価種類
        ''' </summary>
        ''' <remarks></remarks>
        Public TKA_SYURUI As FKDef.genmSirskTkaSyurui
        ''' <summary>
        ''' 掛率
        ''' </summary>
        ''' <remarks></remarks>
        Public TKA_KAKE_RATE As Integer
        ''' <summary>
        ''' 税区分
        ''' </summary>
        ''' <remarks></remarks>
        Public ZeiType As FK08ZeiType
        ''' <summary>
        ''' 消費税端数計算区分
        ''' </summary>
        ''' <remarks></remarks>
        Public TAX_HSU_FL As FKDef.genmTaxHsuFl
        ''' <summary>
        ''' 金額端数計算区分
        ''' </summary>
        ''' <remarks></remarks>
        Public KNG_HSU_FL As FKDef.genmKngHsuFl
        ''' <summary>
        ''' 仕入先別単価区分
        ''' </summary>
        ''' <remarks></remarks>
        Public SIRHIN_TANKA_KBN As FKDef.genmSirhinTankaKbn

        ''' <summary>
        ''' The purchase counterpart of gtypFK08UriTnkArg.Initialize, with the same rate 100 and
        ''' tax-exclusive defaults. SIRHIN_TANKA_KBN at SirHin or above enables the per-supplier
        ''' table lookup.
        ''' </summary>
        Public Sub Initialize()
            SIRSK_CD = ""
            TKA_SYURUI = FKDef.genmSirskTkaSyurui.HyojunUri
            TKA_KAKE_RATE = 100
            ZeiType = FK08ZeiType.Nuki
            TAX_HSU_FL = FKDef.genmTaxHsuFl.Down
            KNG_HSU_FL = FKDef.genmKngHsuFl.Down
            SIRHIN_TANKA_KBN = FKDef.genmSirhinTankaKbn.SirHin
        End Sub
    End Structure

    ''' <summary>
    ''' One price cell of a dialog row: the rounded price, whether the rate may be applied to it,
    ''' and whether the cell can be picked. The dialog functions set IsUseKakeRate only for
    ''' product-master rows; rows filled from per-customer, quantity-tier or per-supplier tables
    ''' keep the False from Initialize.
    ''' </summary>
    Public Structure gtypFK08TnkInfo
        ''' <summary>
        ''' 金額
        ''' </summary>
        ''' <remarks></remarks>
        Public Kin As Decimal
        ''' <summary>
        ''' 掛率を適用可能フラグ
        ''' </summary>
        ''' <remarks></remarks>
        Public IsUseKakeRate As Boolean
        ''' <summary>
        ''' 選択可能フラグ
        ''' </summary>
        ''' <remarks></remarks>
        Public CanSelect As Boolean

        ''' <summary>
        ''' Zero price and both flags off: a row the lookups never fill stays unselectable.
        ''' </summary>
        Public Sub Initialize()
            Kin = 0
            IsUseKakeRate = False
            CanSelect = False
        End Sub
    End Structure

    ''' <summary>
    ''' One dialog row: its title, its visibility, and its single price cell, which
    ''' FK08ColIdx.TrkTnk addresses.
    ''' </summary>
    Public Structure gtypFK08RowInfo
        ''' <summary>
        ''' 単価タイトル
        ''' </summary>
        ''' <remarks></remarks>
        Public Title As String
        ''' <summary>
        ''' 行の表示可否
        ''' </summary>
        ''' <remarks></remarks>
        Public IsVisible As Boolean
        ''' <summary>
        ''' 単価
        ''' </summary>
        ''' <remarks></remarks>
        Public TrkTnk As gtypFK08TnkInfo

        ''' <summary>
        ''' Also resets the nested price cell, so a reused Rows element loses its previous price.
        ''' </summary>
        Public Sub Initialize()
            Title = ""
            IsVisible = False
            TrkTnk.Initialize()
        End Sub
    End Structure

    ''' <summary>
    ''' State shared between the Show functions and FRM_FK08 through m_FK08Info. The Show functions
    ''' fill everything above SelectedTnk before opening the dialog, and afterward read IsSelected
    ''' and SelectedTnk. Within this module those two are only reset by the initializers, so a
    ''' success result depends on what the dialog writes back.
    ''' </summary>
    Public Structure gtypFK08TnkCalcInfo
        ''' <summary>
        ''' 売上単価計算か、仕入単価計算か
        ''' </summary>
        ''' <remarks></remarks>
        Public TnkType As FK08TnkType
        ''' <summary>
        ''' 税区分
        ''' </summary>
        ''' <remarks></remarks>
        Public ZeiType As FK08ZeiType
        ''' <summary>
        ''' 単価区分
        ''' </summary>
        ''' <remarks></remarks>
        Public TANKA_FL As FKDef.genmTankaFl
        ''' <summary>
        ''' 予定数
        ''' </summary>
        ''' <remarks></remarks>
        Public YoteiSur As String
        ''' <summary>
        ''' 売上累積数
        ''' </summary>
        ''' <remarks></remarks>
        Public UriRuiSur As String
        ''' <summary>
        ''' 掛率
        ''' </summary>
        ''' <remarks></remarks>
        Public TKA_KAKE_RATE As Integer
        ''' <summary>
        ''' 金額端数処理区分
        ''' </summary>
        ''' <remarks></remarks>
        Public KNG_HSU_FL As FKDef.genmKngHsuFl
        ''' <summary>
        ''' 小数点以下桁数
        ''' </summary>
        ''' <remarks></remarks>
        Public DecimalPlace As Integer
        ''' <summary>
        ''' 各行情報
        ''' </summary>
        ''' <remarks></remarks>
        Public Rows() As gtypFK08RowInfo
        ''' <summary>
        ''' 初期選択行インデックス
        ''' </summary>
        ''' <remarks></remarks>
        Public InitRowIdx As Integer
        ''' <summary>
        ''' 初期選択列インデックス
        ''' </summary>
        ''' <remarks></remarks>
        Public InitColIdx As Integer
        ''' <summary>
        ''' 選択された単価
        ''' </summary>
        ''' <remarks></remarks>
        Public SelectedTnk As Decimal
        ''' <summary>
        ''' 単価が選択されているか否か
        ''' </summary>
        ''' <remarks></remarks>
        Public IsSelected As Boolean
        ''' <summary>
        ''' 得意先商品別単価で掛率を持っていたか否か
        ''' </summary>
        ''' <remarks></remarks>
        Public TokKakeRate As Boolean

        ''' <summary>
        ''' Must run before any Rows access in ShowUriTnkBox, because the ReDim below creates the
        ''' array that later code indexes by rowIdUri. It receives the caller's TANKA_FL before
        ''' normalization, so only an exact parSur value makes rows URI_TNK1 to URI_TNK4 visible.
        ''' </summary>
        Public Sub InitializeForUri(PI_TankaFl As FKDef.genmTankaFl)
            'メンバを初期化
            TnkType = FK08TnkType.Uri
            ZeiType = FK08ZeiType.Nuki
            TANKA_FL = PI_TankaFl
            YoteiSur = ""
            UriRuiSur = ""
            TKA_KAKE_RATE = 100
            KNG_HSU_FL = FKDef.genmKngHsuFl.Down
            DecimalPlace = 0

            '各行情報を初期化
            ReDim Rows(rowIdUri.RowCnt - 1)

            ' Each row is initialized inside With on the array element itself, so the changes land
            ' in Rows, not in a copy of the structure.
            With Rows(rowIdUri.URI_TNK1)
                .Initialize()
                If PI_TankaFl = FKDef.genmTankaFl.parSur Then
                    .Title = "売上単価1"
                    .IsVisible = True
                End If
            End With
            With Rows(rowIdUri.URI_TNK2)
                .Initialize()
                If PI_TankaFl = FKDef.genmTankaFl.parSur Then
                    .Title = "売上単価2"
                    .IsVisible = True
                End If
            End With
            With Rows(rowIdUri.URI_TNK3)
                .Initialize()
                If PI_TankaFl = FKDef.genmTankaFl.parSur Then
                    .Title = "売上単価3"
                    .IsVisible = True
                End If
            End With
            With Rows(rowIdUri.URI_TNK4)
                .Initialize()
                If PI_TankaFl = FKDef.genmTankaFl.parSur Then
                    .Title = "売上単価4"
                    .IsVisible = True
                End If
            End With
            ' The standard sales row is the only sales row visible for every TANKA_FL; the case
            ' and loose titles differ only in wording.
            With Rows(rowIdUri.HURI_TNK)
                .Initialize()
                If PI_TankaFl = FKDef.genmTankaFl.parCase Then
                    .Title = "標準売上ケース単価"
                Else
                    .Title = "標準売上単価"
                End If
                .IsVisible = True
            End With
            ' The remaining three rows start hidden; ShowUriTnkBox makes each one visible only
            ' when its table returned a row.
            With Rows(rowIdUri.T_H_TNK)
                .Initialize()
                If PI_TankaFl = FKDef.genmTankaFl.parCase Then
                    .Title = "得意先商品別ケース単価"
                Else
                    .Title = "得意先商品別単価"
                End If
            End With
            ' Row for quantity-tier prices looked up with a blank delivery destination (Space(14)
            ' in the callers).
            With Rows(rowIdUri.T_H_SUR_TNK)
                .Initialize()
                If PI_TankaFl = FKDef.genmTankaFl.parCase Then
                    .Title = "数量別ケース単価(納入先無)"
                Else
                    .Title = "数量別単価(納入先無)"
                End If
            End With
            ' Row for quantity-tier prices for the given delivery destination; it is filled only
            ' when a destination code is passed.
            With Rows(rowIdUri.T_N_H_SUR_TNK)
                .Initialize()
                If PI_TankaFl = FKDef.genmTankaFl.parCase Then
                    .Title = "数量別ケース単価(納入先有)"
                Else
                    .Title = "数量別単価(納入先有)"
                End If
            End With

            '初期選択行インデックス、初期選択列インデックスを初期化
            InitRowIdx = 0
            ' Index 0 is URI_TNK1 for sales and HURI_TNK for purchases; each Show function
            ' overwrites this as it finds better sources.
            InitColIdx = 0
            SelectedTnk = 0
            IsSelected = False
            TokKakeRate = False
        End Sub

        ''' <summary>
        ''' Same reset as InitializeForUri but with a four-row layout. Here the three standard-price
        ''' rows are visible from the start, and only the per-supplier row waits for a table hit.
        ''' </summary>
        Public Sub InitializeForSir(PI_TankaFl As FKDef.genmTankaFl)
            'メンバを初期化
            TnkType = FK08TnkType.Sir
            ZeiType = FK08ZeiType.Nuki
            TANKA_FL = PI_TankaFl
            YoteiSur = ""
            UriRuiSur = ""
            TKA_KAKE_RATE = 100
            KNG_HSU_FL = FKDef.genmKngHsuFl.Down
            DecimalPlace = 0

            '各行情報を初期化
            ReDim Rows(rowIdSir.RowCnt - 1)

            ' In the purchase layout the standard sales, purchase and cost rows are always
            ' visible; all three are titled by case or loose.
            With Rows(rowIdSir.HURI_TNK)
                .Initialize()
                If PI_TankaFl = FKDef.genmTankaFl.parCase Then
                    .Title = "標準売上ケース単価"
                Else
                    .Title = "標準売上単価"
                End If
                .IsVisible = True
            End With
            With Rows(rowIdSir.HSIR_TNK)
                .Initialize()
                If PI_TankaFl = FKDef.genmTankaFl.parCase Then
                    .Title = "標準仕入ケース単価"
                Else
                    .Title = "標準仕入単価"
                End If
                .IsVisible = True
            End With
            With Rows(rowIdSir.HGEN_TNK)
                .Initialize()
                If PI_TankaFl = FKDef.genmTankaFl.parCase Then
                    .Title = "標準原価ケース単価"
                Else
                    .Title = "標準原価単価"
                End If
                .IsVisible = True
            End With
            ' Hidden until ShowSirTnkBox finds a per-supplier row in M55_SIRSK_HIN_TNK.
            With Rows(rowIdSir.S_H_TNK)
                .Initialize()
                If PI_TankaFl = FKDef.genmTankaFl.parCase Then
                    .Title = "仕入先商品別ケース単価"
                Else
                    .Title = "仕入先商品別単価"
                End If
            End With

            '初期選択行インデックス、初期選択列インデックスを初期化
            InitRowIdx = 0
            InitColIdx = 0
            SelectedTnk = 0
            IsSelected = False
        End Sub
    End Structure

    ''' <summary>
    ''' マスタ単価読込用
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure typMstTnk
        ''' <summary>
        ''' Common carrier for all three table readers. M54_KAKE_RATE is filled only by
        ''' Read_M54_TOKSK_HIN_TNK; the M56 and M55 readers leave it at the 0 set by Initialize.
        ''' TRK_TNK_* hold the sales price columns for M54 and M56 and the purchase price columns
        ''' for M55.
        ''' </summary>
        Public M54_KAKE_RATE As Integer
        Public TRK_TNK_NUKI As Decimal
        Public TRK_TNK_KOMI As Decimal

        ''' <summary>
        ''' Each reader calls this first, so a 15 (not found) or failure leaves all three values at
        ''' 0.
        ''' </summary>
        Public Sub Initialize()
            M54_KAKE_RATE = 0
            TRK_TNK_NUKI = 0
            TRK_TNK_KOMI = 0
        End Sub
    End Structure
#End Region

#Region " # # # METHODS # # # "
#Region "売上単価取得"
    ''' <summary>
    ''' 売上単価取得
    ''' </summary>
    ''' <param name="PI_UriTnkArg">売上単価計算 引数</param>
    ''' <param name="PI_DecimalPlace">小数点以下桁数</param>
    ''' <param name="PI_NounyuCd">納入先コード</param>
    ''' <param name="PI_HinCd">商品コード</param>
    ''' <param name="PI_TankaFl">単価区分(0:バラ 1:ケース)</param>
    ''' <param name="PI_UriSur">売上数(バラ数)</param>
    ''' <param name="PI_CaseSur">売上数(ケース数)</param>
    ''' <param name="PO_UriTnk">売上単価</param>
    ''' <param name="PO_SourceTable">取得元テーブル(FK08GetUriTnk_SorceTable)</param>
    ''' <param name="PI_KakerituYouhi">掛率要否</param>
    ''' <returns>エラーコード</returns>
    ''' <remarks>
    ''' 得意先別数量単価（納入先あり）、得意先別数量単価（納入先なし）、得意先別商品単価、商品マスタの順に参照する。
    ''' </remarks>
    Public Function GetUriTnk(
                         PI_UriTnkArg As gtypFK08UriTnkArg _
                         , PI_DecimalPlace As Integer _
                         , PI_NounyuCd As String _
                         , PI_HinCd As String _
                         , PI_TankaFl As FKDef.genmTankaFl _
                         , PI_UriSur As Decimal _
                         , PI_CaseSur As Decimal _
                         , ByRef PO_UriTnk As Decimal _
                         , ByRef PO_SourceTable As FK08GetUriTnk_SorceTable _
                         , Optional ByVal PI_KakerituYouhi As FKDef.genmKakerituYouhi = CType(-1, FKDef.genmKakerituYouhi) _
                         ) As Integer
        ' Works through sources by priority and stops at the first hit, which blnHitFg records. A
        ' quantity-tier or per-customer hit returns that table's price unchanged; only the
        ' product-master fallback multiplies by a rate. The result is rounded once at the end.
        Dim lngRtnHin As Integer
        ' Stays -255 on any Exit Try or exception, so a caller sees -255 for every failure and 0
        ' only after the rounding step completes.
        Dim lngResult As Integer = -255
        Dim strErrMsg As String = ""
        Dim lngRtn As Integer
        Dim typTnk As typMstTnk
        Dim T_N_H_SUR_TNK As typMstTnk

        ' The percentage applied to product-master prices. It stays 100, meaning no scaling,
        ' unless the rate is allowed or a per-customer row supplies its own rate.
        Dim OriginalTka_Kake As Integer = 100
        Dim blnKakeRateOK As Boolean = True         '掛率使用フラグ
        Dim blnHitFg As Boolean = False             '該当有り無しフラグ
        ' Remembers that FK02_Search_Hin already ran, so the product-master step can reuse
        ' lngRtnHin instead of searching again.
        Dim blnHinKakeRateExe As Boolean = False    '商品マスタ検索済みフラグ

        Dim decUriTnk As Decimal = 0                ' 売上単価（戻り値）
        ' Holds a rate found in M54_TOKSK_HIN_TNK. A non-zero value means that table had a rate
        ' rather than a price, and the rate is carried into the product-master step.
        Dim intTokKakeRate As Integer = 0

        Try

            ' Outputs are cleared first, so every failure path returns 0 and None.
            PO_UriTnk = 0
            PO_SourceTable = FK08GetUriTnk_SorceTable.None

            'パラメータ数量を補正する
            If PI_TankaFl = FKDef.genmTankaFl.parCase Then
                ' For case pricing, the quantity used by the tier lookups becomes the case count.
                ' Read_M56_T_N_HIN_SUR_TNK also picks PI_CaseSur by itself when TANKA_FL is
                ' parCase.
                PI_UriSur = PI_CaseSur
            End If
            '単価区分
            If PI_TankaFl <> FKDef.genmTankaFl.parCase Then
                ' Any value other than parCase is treated as loose. Later Select Case blocks and
                ' the TANKA_FL filters in the SQL therefore see only these two values.
                PI_TankaFl = FKDef.genmTankaFl.parSur
            End If

            '掛率要否の判定
            If CInt(PI_KakerituYouhi) = -1 Then
                '掛率要否引数がない場合は商品マスタ掛率要否を優先する
                lngRtnHin = FK02.FK02_Search_Hin(PI_HinCd, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, "", 0, 0)

                ' With no rate argument passed, the product master decides: KAKERITU_YOUHI = 0
                ' disables the rate. If the search fails or finds nothing, the rate stays enabled,
                ' and lngRtnHin keeps that code for the master step.
                If lngRtnHin = 0 Then
                    '商品マスタから掛率要否を判断
                    If FK02.gusrFK02_Hin.KAKERITU_YOUHI = 0 Then blnKakeRateOK = False
                End If
                ' Set whatever lngRtnHin was, so a failed search here is not retried later; the
                ' master step below then exits on the same code.
                blnHinKakeRateExe = True
            ElseIf PI_KakerituYouhi = FKDef.genmKakerituYouhi.NotNeed Then
                ' An explicit NotNeed disables the caller's rate; any other explicit value leaves
                ' it enabled.
                blnKakeRateOK = False
            End If

            ' 掛率を設定
            If blnKakeRateOK Then
                ' Example: TKA_KAKE_RATE 80 with the rate enabled makes the master fallback charge
                ' 80% of the master price.
                OriginalTka_Kake = PI_UriTnkArg.TKA_KAKE_RATE
            End If

            ' 得意先別数量単価
            If PI_UriTnkArg.TOKHIN_TANKA_KBN >= FKDef.genmTokhinTankaKbn.TokHinSur Then
                ' The destination-specific tier table is searched only when a non-blank
                ' destination code is given. The Not blnHitFg test is always true here, because
                ' this is the first source tried.
                If Not blnHitFg And Trim(PI_NounyuCd) <> "" Then
                    ' 得意先別数量単価（納入先あり）テーブル検索
                    lngRtn = Read_M56_T_N_HIN_SUR_TNK(PI_UriTnkArg.TOKSK_CD, PI_NounyuCd, PI_HinCd, PI_TankaFl, PI_UriSur, PI_CaseSur, T_N_H_SUR_TNK, strErrMsg)
                    If lngRtn = 0 Then
                        ' A row counts as a hit only when the price in the requested tax column is
                        ' non-zero. A row whose price is 0 in that column falls through to the
                        ' next source, as if no row existed.
                        If PI_UriTnkArg.ZeiType = FK08ZeiType.Komi Then
                            ' 該当あり
                            If T_N_H_SUR_TNK.TRK_TNK_KOMI <> 0 Then
                                ' 税込 単価あり
                                decUriTnk = T_N_H_SUR_TNK.TRK_TNK_KOMI
                                PO_SourceTable = FK08GetUriTnk_SorceTable.SurTnk
                                blnHitFg = True
                            End If

                        Else
                            ' 該当あり
                            If T_N_H_SUR_TNK.TRK_TNK_NUKI <> 0 Then
                                ' 税抜 単価あり
                                decUriTnk = T_N_H_SUR_TNK.TRK_TNK_NUKI
                                PO_SourceTable = FK08GetUriTnk_SorceTable.SurTnk
                                blnHitFg = True

                            End If
                        End If

                    ElseIf lngRtn = 15 Then
                        ' 該当なし
                    Else
                        ' A read error other than 15 ends the lookup with -255; the reader's
                        ' message in strErrMsg is shown by the Finally block.
                        Exit Try
                    End If
                End If
                ' Fallback to tier rows stored with a blank destination, matched by a NOUNYU_CD of
                ' 14 spaces. This runs also when no destination code was given.
                If Not blnHitFg Then

                    ' 得意先別数量単価（納入先なし）テーブル検索
                    lngRtn = Read_M56_T_N_HIN_SUR_TNK(PI_UriTnkArg.TOKSK_CD, Space(14), PI_HinCd, PI_TankaFl, PI_UriSur, PI_CaseSur, T_N_H_SUR_TNK, strErrMsg)
                    ' Same rule as the destination-specific search: a non-zero price in the
                    ' requested tax column is a hit, and a zero price falls through.
                    If lngRtn = 0 Then
                        If PI_UriTnkArg.ZeiType = FK08ZeiType.Komi Then
                            ' 該当あり
                            If T_N_H_SUR_TNK.TRK_TNK_KOMI <> 0 Then
                                ' 税込 単価あり
                                decUriTnk = T_N_H_SUR_TNK.TRK_TNK_KOMI
                                PO_SourceTable = FK08GetUriTnk_SorceTable.SurTnk
                                blnHitFg = True
                            End If

                        Else
                            ' 該当あり
                            If T_N_H_SUR_TNK.TRK_TNK_NUKI <> 0 Then
                                ' 税抜 単価あり
                                decUriTnk = T_N_H_SUR_TNK.TRK_TNK_NUKI
                                PO_SourceTable = FK08GetUriTnk_SorceTable.SurTnk
                                blnHitFg = True

                            End If
                        End If
                    ElseIf lngRtn = 15 Then
                        ' 該当なし
                    Else
                        Exit Try
                    End If
                End If
            End If

            ' 得意先別商品単価
            If PI_UriTnkArg.TOKHIN_TANKA_KBN >= FKDef.genmTokhinTankaKbn.TokHin Then
                ' Per-customer product price, tried only when neither tier table produced a price.
                If Not blnHitFg Then

                    ' 得意先別 単価テーブル検索
                    lngRtn = Read_M54_TOKSK_HIN_TNK(PI_UriTnkArg.TOKSK_CD, PI_HinCd, PI_TankaFl, typTnk, strErrMsg)
                    ' A row may carry a price, a rate, or both. A non-zero rate wins: the price is
                    ' ignored and the rate is kept for the master step. A row with both 0 is
                    ' treated as no row.
                    If lngRtn = 0 Then
                        If PI_UriTnkArg.ZeiType = FK08ZeiType.Komi Then
                            '税込
                            If typTnk.TRK_TNK_KOMI = 0 And typTnk.M54_KAKE_RATE = 0 Then
                                ' 掛率もなく、単価もない場合は、スルー
                            Else
                                ' Example: price 500 with rate 0 returns 500 unscaled from M54.
                                ' Price 500 with rate 90 ignores the 500 and computes 90% of the
                                ' master price instead.
                                If typTnk.M54_KAKE_RATE = 0 Then
                                    ' 掛率登録なしの場合、単価をセット
                                    decUriTnk = typTnk.TRK_TNK_KOMI
                                    PO_SourceTable = FK08GetUriTnk_SorceTable.TokHinTnk
                                    blnHitFg = True
                                Else
                                    ' 掛率登録ありの場合
                                    intTokKakeRate = typTnk.M54_KAKE_RATE
                                End If
                            End If

                        Else
                            ' 税抜
                            If typTnk.TRK_TNK_NUKI = 0 And typTnk.M54_KAKE_RATE = 0 Then
                                ' 掛率もなく、単価もない場合は、スルー
                            Else
                                ' Same price-or-rate rule for the tax-exclusive column.
                                If typTnk.M54_KAKE_RATE = 0 Then
                                    ' 掛率登録なしの場合、単価をセット
                                    decUriTnk = typTnk.TRK_TNK_NUKI
                                    PO_SourceTable = FK08GetUriTnk_SorceTable.TokHinTnk
                                    blnHitFg = True
                                Else
                                    ' 掛率登録ありの場合
                                    intTokKakeRate = typTnk.M54_KAKE_RATE
                                End If
                            End If
                        End If

                    ElseIf lngRtn = 15 Then
                        ' 該当なし
                    Else
                        ' Read failure other than not-found aborts with -255 and the reader's
                        ' message.
                        Exit Try
                    End If
                End If
            End If

            ' 商品マスタの単価
            If Not blnHitFg Then
                ' 得意先別商品単価に掛率が登録されている場合は、その掛率を用いる
                If intTokKakeRate <> 0 Then
                    ' A rate from M54_TOKSK_HIN_TNK replaces the caller's rate here, whether or
                    ' not blnKakeRateOK is set. Example: M54 rate 90 with master HURI_TNK_NUKI
                    ' 1000 gives 900.
                    OriginalTka_Kake = intTokKakeRate
                End If
                ' 商品マスタ未検索の場合は検索する
                If Not blnHinKakeRateExe Then
                    ' Only reached when a rate argument was passed, since the product master was
                    ' not read for the rate decision.
                    lngRtnHin = FK02.FK02_Search_Hin(PI_HinCd, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, "", 0, 0)

                End If

                ' The product-master values are read from FK02.gusrFK02_Hin only after the search
                ' returned 0 for this product code.
                If lngRtnHin = 0 Then
                    ' PI_TankaFl was normalized above, so Case Else here means loose pricing.
                    Select Case PI_TankaFl

                        Case genmTankaFl.parCase
                            'ケース
                            If PI_UriTnkArg.ZeiType = FK08ZeiType.Komi Then
                                ' For case pricing every price kind uses the standard case price.
                                ' Both branches compute the same value, so TKA_SYURUI has no
                                ' effect here.
                                Select Case PI_UriTnkArg.TKA_SYURUI
                                    Case genmTokskTkaSyurui.HyojunUri
                                        ' 標準単価
                                        decUriTnk = (FK02.gusrFK02_Hin.HURI_CASE_TNK_KOMI * OriginalTka_Kake) / 100
                                    Case Else
                                        ' 標準単価
                                        decUriTnk = (FK02.gusrFK02_Hin.HURI_CASE_TNK_KOMI * OriginalTka_Kake) / 100
                                End Select
                            Else
                                Select Case PI_UriTnkArg.TKA_SYURUI
                                    Case genmTokskTkaSyurui.HyojunUri
                                        ' 標準単価
                                        decUriTnk = (FK02.gusrFK02_Hin.HURI_CASE_TNK_NUKI * OriginalTka_Kake) / 100
                                    Case Else
                                        ' 標準単価
                                        decUriTnk = (FK02.gusrFK02_Hin.HURI_CASE_TNK_NUKI * OriginalTka_Kake) / 100
                                End Select
                            End If
                            ' Marked as a product-master hit even when the master price is 0, so
                            ' the result is 0 with source Hin rather than a failure.
                            PO_SourceTable = FK08GetUriTnk_SorceTable.Hin
                            blnHitFg = True

                        ' Loose pricing: TKA_SYURUI chooses between the standard price and sales
                        ' prices 1 to 4. A kind outside these five matches no Case, so decUriTnk
                        ' stays 0 while the source is still reported as Hin.
                        Case Else
                            'バラ
                            If PI_UriTnkArg.ZeiType = FK08ZeiType.Komi Then
                                '税込
                                Select Case PI_UriTnkArg.TKA_SYURUI
                                    ' Each Case scales by the rate: price × rate / 100. Example:
                                    ' URI_TNK1_KOMI 1234 at rate 80 gives 987.2 before rounding.
                                    Case genmTokskTkaSyurui.HyojunUri
                                        decUriTnk = (FK02.gusrFK02_Hin.HURI_TNK_KOMI * OriginalTka_Kake) / 100
                                    Case genmTokskTkaSyurui.UriTka1
                                        decUriTnk = (FK02.gusrFK02_Hin.URI_TNK1_KOMI * OriginalTka_Kake) / 100
                                    Case genmTokskTkaSyurui.UriTka2
                                        decUriTnk = (FK02.gusrFK02_Hin.URI_TNK2_KOMI * OriginalTka_Kake) / 100
                                    Case genmTokskTkaSyurui.UriTka3
                                        decUriTnk = (FK02.gusrFK02_Hin.URI_TNK3_KOMI * OriginalTka_Kake) / 100
                                    Case genmTokskTkaSyurui.UriTka4
                                        decUriTnk = (FK02.gusrFK02_Hin.URI_TNK4_KOMI * OriginalTka_Kake) / 100
                                End Select
                            Else
                                '税抜
                                Select Case PI_UriTnkArg.TKA_SYURUI
                                    Case genmTokskTkaSyurui.HyojunUri
                                        decUriTnk = (FK02.gusrFK02_Hin.HURI_TNK_NUKI * OriginalTka_Kake) / 100
                                    Case genmTokskTkaSyurui.UriTka1
                                        decUriTnk = (FK02.gusrFK02_Hin.URI_TNK1_NUKI * OriginalTka_Kake) / 100
                                    Case genmTokskTkaSyurui.UriTka2
                                        decUriTnk = (FK02.gusrFK02_Hin.URI_TNK2_NUKI * OriginalTka_Kake) / 100
                                    Case genmTokskTkaSyurui.UriTka3
                                        decUriTnk = (FK02.gusrFK02_Hin.URI_TNK3_NUKI * OriginalTka_Kake) / 100
                                    Case genmTokskTkaSyurui.UriTka4
                                        decUriTnk = (FK02.gusrFK02_Hin.URI_TNK4_NUKI * OriginalTka_Kake) / 100
                                End Select
                            End If
                            PO_SourceTable = FK08GetUriTnk_SorceTable.Hin
                            blnHitFg = True

                    End Select

                ElseIf lngRtnHin = 15 Then
                    ' A product missing from the master is not an error here: the price is 0, the
                    ' source stays None, and the function returns 0.
                    decUriTnk = 0
                    blnHitFg = True
                Else
                    ' Any other search result ends with -255. strErrMsg is still empty on this
                    ' path, so no message box appears.
                    Exit Try
                End If
            End If

            ' The single rounding point for every source. PI_DecimalPlace sets the digits kept,
            ' and KNG_HSU_FL is cast to Com07_RoundKbn, so the two enums must keep matching
            ' values.
            decUriTnk = CDec(Com07.COM07_RoundDecimal(decUriTnk, PI_DecimalPlace, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
            PO_UriTnk = decUriTnk

            '正常終了
            lngResult = 0
            Exit Try
        Catch ex As Exception
            '例外エラーが発生
            Dim objFrame As StackFrame = (New StackTrace()).GetFrame(0)
            ' Frame 0 of a fresh StackTrace is this method, so the message names this module's
            ' type and the function.
            strErrMsg = ex.Message + vbCrLf + vbCrLf + objFrame.GetMethod().ReflectedType.ToString() + vbCrLf + objFrame.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                ' Runs on every exit path, but shows a box only if a reader or the exception
                ' handler left a message.
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return lngResult
    End Function

    ''' <summary>
    ''' 売上単価計算ダイアログ表示
    ''' </summary>
    ''' <param name="PI_OwnerForm">親フォーム</param>
    ''' <param name="PI_UriTnkArg">売上単価計算 引数</param>
    ''' <param name="PI_DecimalPlace">小数点以下桁数</param>
    ''' <param name="PI_NounyuCd">納入先コード</param>
    ''' <param name="PI_HinCd">商品コード</param>
    ''' <param name="PI_TankaFl">単価区分(0:バラ 1:ケース)</param>
    ''' <param name="PI_UriSur">売上数(バラ数)</param>
    ''' <param name="PI_CaseSur">売上数(ケース数)</param>
    ''' <param name="PO_UriTnk">売上単価</param>
    ''' <returns>エラーコード（0:選択 100:未選択）</returns>
    ''' <remarks></remarks>
    Public Function ShowUriTnkBox(
                             ByRef PI_OwnerForm As Form _
                             , PI_UriTnkArg As gtypFK08UriTnkArg _
                             , PI_DecimalPlace As Integer _
                             , PI_NounyuCd As String _
                             , PI_HinCd As String _
                             , PI_TankaFl As FKDef.genmTankaFl _
                             , PI_UriSur As Decimal _
                             , PI_CaseSur As Decimal _
                             , ByRef PO_UriTnk As Decimal _
                             ) As Integer
        ' Unlike GetUriTnk, this fills every available source into m_FK08Info, with no stopping at
        ' the first hit, and lets the user pick. The sources are filled from lowest to highest
        ' priority. Each later hit with a non-zero price overwrites InitRowIdx, so the initial
        ' selection lands on the same source GetUriTnk would pick.
        Dim lngResult As Integer = -255
        Dim strErrMsg As String = ""
        Dim lngRtn As Integer
        Dim lngRtnHin As Integer
        Dim typTnk As typMstTnk
        Dim typTkaKbnTnk As typMstTnk
        Dim blnKakeRateOK As Boolean = True
        ' Kept outside the Try so the Finally block can dispose a form that was created but not
        ' shown.
        Dim pFrmFk08 As FRM_FK08 = Nothing

        Try
            PO_UriTnk = 0

            '計算用データを初期化する
            With m_FK08Info
                ' Re-initializes the shared m_FK08Info on every call, so nothing from a previous
                ' dialog carries over. The caller's rate, rounding flag and decimal places are
                ' stored for the dialog to use.
                .InitializeForUri(PI_TankaFl)
                .ZeiType = PI_UriTnkArg.ZeiType
                .TKA_KAKE_RATE = PI_UriTnkArg.TKA_KAKE_RATE
                .KNG_HSU_FL = PI_UriTnkArg.KNG_HSU_FL
                .DecimalPlace = PI_DecimalPlace
            End With

            '単価区分
            If PI_TankaFl <> genmTankaFl.parCase Then
                ' Normalized only after InitializeForUri has used the raw value for titles and
                ' visibility.
                PI_TankaFl = genmTankaFl.parSur
            End If

            '掛率要否の判定
            lngRtnHin = FK02.FK02_Search_Hin(PI_HinCd, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, "", 0, 0)
            ' There is no rate argument here: the product master's KAKERITU_YOUHI alone decides
            ' whether master rows allow the rate.
            If lngRtnHin = 0 Then
                If FK02.gusrFK02_Hin.KAKERITU_YOUHI = 0 Then blnKakeRateOK = False

                ' Master prices are stored rounded but not scaled by the rate; IsUseKakeRate
                ' passes the permission to the dialog.
                Select Case PI_TankaFl

                    Case genmTankaFl.parCase
                        If PI_UriTnkArg.ZeiType = FK08ZeiType.Komi Then
                            ' For case pricing only the standard case row is filled; rows URI_TNK1
                            ' to URI_TNK4 stay hidden and unselectable.
                            With m_FK08Info.Rows(rowIdUri.HURI_TNK).TrkTnk
                                .Kin = FK02.gusrFK02_Hin.HURI_CASE_TNK_KOMI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .IsUseKakeRate = blnKakeRateOK
                                .CanSelect = True
                            End With
                            ' With only the standard case row filled, every price kind selects it
                            ' initially.
                            Select Case PI_UriTnkArg.TKA_SYURUI
                                Case Else
                                    ' 標準単価
                                    m_FK08Info.InitRowIdx = rowIdUri.HURI_TNK
                                    m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk
                            End Select
                        Else
                            With m_FK08Info.Rows(rowIdUri.HURI_TNK).TrkTnk
                                .Kin = FK02.gusrFK02_Hin.HURI_CASE_TNK_NUKI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .IsUseKakeRate = blnKakeRateOK
                                .CanSelect = True
                            End With
                            Select Case PI_UriTnkArg.TKA_SYURUI
                                Case Else
                                    ' 標準単価
                                    m_FK08Info.InitRowIdx = rowIdUri.HURI_TNK
                                    m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk
                            End Select
                        End If

                    Case Else
                        If PI_UriTnkArg.ZeiType = FK08ZeiType.Komi Then
                            ' Loose pricing fills all five master rows in the requested tax
                            ' column, each rounded the same way as GetUriTnk's result.
                            With m_FK08Info.Rows(rowIdUri.URI_TNK1).TrkTnk
                                .Kin = FK02.gusrFK02_Hin.URI_TNK1_KOMI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .IsUseKakeRate = blnKakeRateOK
                                .CanSelect = True
                            End With
                            With m_FK08Info.Rows(rowIdUri.URI_TNK2).TrkTnk
                                .Kin = FK02.gusrFK02_Hin.URI_TNK2_KOMI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .IsUseKakeRate = blnKakeRateOK
                                .CanSelect = True
                            End With
                            With m_FK08Info.Rows(rowIdUri.URI_TNK3).TrkTnk
                                .Kin = FK02.gusrFK02_Hin.URI_TNK3_KOMI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .IsUseKakeRate = blnKakeRateOK
                                .CanSelect = True
                            End With
                            With m_FK08Info.Rows(rowIdUri.URI_TNK4).TrkTnk
                                .Kin = FK02.gusrFK02_Hin.URI_TNK4_KOMI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .IsUseKakeRate = blnKakeRateOK
                                .CanSelect = True
                            End With
                            With m_FK08Info.Rows(rowIdUri.HURI_TNK).TrkTnk
                                .Kin = FK02.gusrFK02_Hin.HURI_TNK_KOMI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .IsUseKakeRate = blnKakeRateOK
                                .CanSelect = True
                            End With
                            With m_FK08Info
                                ' Preselects the master row matching the caller's price kind. Any
                                ' other kind leaves InitRowIdx at 0, which is URI_TNK1.
                                Select Case PI_UriTnkArg.TKA_SYURUI
                                    Case genmTokskTkaSyurui.HyojunUri
                                        ' 標準単価
                                        .InitRowIdx = rowIdUri.HURI_TNK
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmTokskTkaSyurui.UriTka1
                                        .InitRowIdx = rowIdUri.URI_TNK1
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmTokskTkaSyurui.UriTka2
                                        .InitRowIdx = rowIdUri.URI_TNK2
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmTokskTkaSyurui.UriTka3
                                        .InitRowIdx = rowIdUri.URI_TNK3
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmTokskTkaSyurui.UriTka4
                                        .InitRowIdx = rowIdUri.URI_TNK4
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                End Select
                            End With
                        Else
                            With m_FK08Info.Rows(rowIdUri.URI_TNK1).TrkTnk
                                .Kin = FK02.gusrFK02_Hin.URI_TNK1_NUKI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .IsUseKakeRate = blnKakeRateOK
                                .CanSelect = True
                            End With
                            With m_FK08Info.Rows(rowIdUri.URI_TNK2).TrkTnk
                                .Kin = FK02.gusrFK02_Hin.URI_TNK2_NUKI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .IsUseKakeRate = blnKakeRateOK
                                .CanSelect = True
                            End With
                            With m_FK08Info.Rows(rowIdUri.URI_TNK3).TrkTnk
                                .Kin = FK02.gusrFK02_Hin.URI_TNK3_NUKI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .IsUseKakeRate = blnKakeRateOK
                                .CanSelect = True
                            End With
                            With m_FK08Info.Rows(rowIdUri.URI_TNK4).TrkTnk
                                .Kin = FK02.gusrFK02_Hin.URI_TNK4_NUKI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .IsUseKakeRate = blnKakeRateOK
                                .CanSelect = True
                            End With
                            With m_FK08Info.Rows(rowIdUri.HURI_TNK).TrkTnk
                                .Kin = FK02.gusrFK02_Hin.HURI_TNK_NUKI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .IsUseKakeRate = blnKakeRateOK
                                .CanSelect = True
                            End With
                            With m_FK08Info
                                Select Case PI_UriTnkArg.TKA_SYURUI
                                    Case genmTokskTkaSyurui.HyojunUri
                                        ' 標準単価
                                        .InitRowIdx = rowIdUri.HURI_TNK
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmTokskTkaSyurui.UriTka1
                                        .InitRowIdx = rowIdUri.URI_TNK1
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmTokskTkaSyurui.UriTka2
                                        .InitRowIdx = rowIdUri.URI_TNK2
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmTokskTkaSyurui.UriTka3
                                        .InitRowIdx = rowIdUri.URI_TNK3
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmTokskTkaSyurui.UriTka4
                                        .InitRowIdx = rowIdUri.URI_TNK4
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                End Select
                            End With
                        End If

                End Select

            ElseIf lngRtnHin = 15 Then
                ' 該当なし
                strErrMsg = "商品マスタに存在しない商品コードのため、" + vbCrLf _
                          + "単価計算ダイアログを表示できません。"
                ' Unlike GetUriTnk, a missing product is an error here: the dialog is not shown,
                ' the message is displayed, and the result is -255.
                Exit Try
            Else
                ' Other search failures also end with -255, without a message.
                Exit Try
            End If

            '予定数・売上累積数を取得する
            If FK02.gusrFK02_Hin.YOTEI_SUR_YOUHI = FKDef.genmYoteiSurYouhi.Need Then
                ' Expected and cumulative sales quantities are shown only for products flagged as
                ' needing them, formatted with the shared quantity display format.
                m_FK08Info.YoteiSur = Format$(FK02.gusrFK02_Hin.YOTEI_SUR, FK01.gstrFmtSurSyosuDisp)
                Dim decUriRuiSur As Decimal = 0
                ' A failure to read the cumulative quantity aborts before the dialog opens; the
                ' message FK11 returns through strErrMsg is shown.
                lngRtn = FK11.GetUriRuiSur(PI_HinCd, decUriRuiSur, 0, strErrMsg)
                If lngRtn <> 0 Then
                    Exit Try
                Else
                    m_FK08Info.UriRuiSur = Format$(decUriRuiSur, FK01.gstrFmtSurSyosuDisp)
                End If
            End If

            ' 得意先別商品単価
            If PI_UriTnkArg.TOKHIN_TANKA_KBN >= FKDef.genmTokhinTankaKbn.TokHin Then
                ' 得意先別 単価テーブル検索
                lngRtn = Read_M54_TOKSK_HIN_TNK(PI_UriTnkArg.TOKSK_CD, PI_HinCd, PI_TankaFl, typTnk, strErrMsg)
                ' When the per-customer row exists, it is shown and selectable even if its price
                ' is 0. Only the initial selection and the rate depend on its contents.
                If lngRtn = 0 Then
                    If PI_UriTnkArg.ZeiType = FK08ZeiType.Komi Then
                        '税込
                        With m_FK08Info.Rows(rowIdUri.T_H_TNK)
                            ' The row becomes visible here; InitializeForUri left it hidden.
                            .IsVisible = True
                            With .TrkTnk
                                .Kin = typTnk.TRK_TNK_KOMI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))

                                .CanSelect = True
                            End With
                        End With
                        ' Mirrors GetUriTnk: a non-zero rate outranks the price. With a rate, the
                        ' row is not preselected, and the rate replaces the caller's TKA_KAKE_RATE
                        ' in m_FK08Info; TokKakeRate records that for the dialog.
                        If typTnk.TRK_TNK_KOMI <> 0 Then
                            If typTnk.M54_KAKE_RATE = 0 Then
                                ' 掛率なしの場合
                                m_FK08Info.InitRowIdx = rowIdUri.T_H_TNK
                                m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk
                            Else
                                ' 掛率ありの場合
                                m_FK08Info.TKA_KAKE_RATE = typTnk.M54_KAKE_RATE
                                m_FK08Info.TokKakeRate = True
                            End If
                        Else
                            ' A rate with a zero price still overrides the caller's rate; a row
                            ' with both 0 changes nothing but is still shown.
                            If typTnk.M54_KAKE_RATE <> 0 Then
                                ' 掛率ありの場合
                                m_FK08Info.TKA_KAKE_RATE = typTnk.M54_KAKE_RATE
                                m_FK08Info.TokKakeRate = True
                            End If
                        End If
                    Else
                        ' 税抜
                        With m_FK08Info.Rows(rowIdUri.T_H_TNK)
                            .IsVisible = True
                            With .TrkTnk
                                .Kin = typTnk.TRK_TNK_NUKI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .CanSelect = True
                            End With
                        End With
                        If typTnk.TRK_TNK_NUKI <> 0 Then
                            If typTnk.M54_KAKE_RATE = 0 Then
                                ' 掛率なしの場合
                                m_FK08Info.InitRowIdx = rowIdUri.T_H_TNK
                                m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk
                            Else
                                ' 掛率ありの場合
                                m_FK08Info.TKA_KAKE_RATE = typTnk.M54_KAKE_RATE
                                m_FK08Info.TokKakeRate = True
                            End If
                        Else
                            If typTnk.M54_KAKE_RATE <> 0 Then
                                ' 掛率ありの場合
                                m_FK08Info.TKA_KAKE_RATE = typTnk.M54_KAKE_RATE
                                m_FK08Info.TokKakeRate = True
                            End If
                        End If
                    End If
                ElseIf lngRtn = 15 Then
                    ' 該当なし
                Else
                    Exit Try
                End If
            End If

            ' 得意先別数量単価
            If PI_UriTnkArg.TOKHIN_TANKA_KBN >= FKDef.genmTokhinTankaKbn.TokHinSur Then

                ' 得意先別数量単価（納入先なし）テーブル検索
                lngRtn = Read_M56_T_N_HIN_SUR_TNK(PI_UriTnkArg.TOKSK_CD, Space(14), PI_HinCd, PI_TankaFl, PI_UriSur, PI_CaseSur, typTkaKbnTnk, strErrMsg)
                ' The no-destination tier row is filled before the destination tier row, so the
                ' destination row, checked last, wins the initial selection when both have
                ' non-zero prices.
                If lngRtn = 0 Then
                    If PI_UriTnkArg.ZeiType = FK08ZeiType.Komi Then
                        ' 税込
                        With m_FK08Info.Rows(rowIdUri.T_H_SUR_TNK)
                            ' Shown and selectable on any found row; preselected only when its
                            ' price in the requested tax column is non-zero.
                            .IsVisible = True
                            With .TrkTnk
                                .Kin = typTkaKbnTnk.TRK_TNK_KOMI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .CanSelect = True
                            End With
                        End With
                        ' Preselection here overrides any master or per-customer preselection made
                        ' above.
                        If typTkaKbnTnk.TRK_TNK_KOMI <> 0 Then
                            m_FK08Info.InitRowIdx = rowIdUri.T_H_SUR_TNK
                            m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk
                        End If

                    Else
                        ' 税抜
                        With m_FK08Info.Rows(rowIdUri.T_H_SUR_TNK)
                            .IsVisible = True
                            With .TrkTnk
                                .Kin = typTkaKbnTnk.TRK_TNK_NUKI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .CanSelect = True
                            End With
                        End With
                        If typTkaKbnTnk.TRK_TNK_NUKI <> 0 Then
                            m_FK08Info.InitRowIdx = rowIdUri.T_H_SUR_TNK
                            m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk
                        End If
                    End If

                ElseIf lngRtn = 15 Then
                    ' 該当なし
                Else
                    Exit Try
                End If
                ' 納入先の指定がある場合
                If Trim(PI_NounyuCd) <> "" Then
                    ' 得意先別数量単価（納入先あり）テーブル検索
                    lngRtn = Read_M56_T_N_HIN_SUR_TNK(PI_UriTnkArg.TOKSK_CD, PI_NounyuCd, PI_HinCd, PI_TankaFl, PI_UriSur, PI_CaseSur, typTkaKbnTnk, strErrMsg)
                    ' Reuses typTkaKbnTnk; the reader re-initializes it, so nothing from the
                    ' no-destination lookup leaks into this row.
                    If lngRtn = 0 Then
                        If PI_UriTnkArg.ZeiType = FK08ZeiType.Komi Then
                            ' 税込
                            With m_FK08Info.Rows(rowIdUri.T_N_H_SUR_TNK)
                                .IsVisible = True
                                With .TrkTnk
                                    .Kin = typTkaKbnTnk.TRK_TNK_KOMI
                                    .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                    .CanSelect = True
                                End With
                            End With
                            ' The last preselection step, so a non-zero destination tier price is
                            ' the final InitRowIdx.
                            If typTkaKbnTnk.TRK_TNK_KOMI <> 0 Then
                                m_FK08Info.InitRowIdx = rowIdUri.T_N_H_SUR_TNK
                                m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk
                            End If
                        Else
                            ' 税抜
                            With m_FK08Info.Rows(rowIdUri.T_N_H_SUR_TNK)
                                .IsVisible = True
                                With .TrkTnk
                                    .Kin = typTkaKbnTnk.TRK_TNK_NUKI
                                    .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                    .CanSelect = True
                                End With
                            End With
                            If typTkaKbnTnk.TRK_TNK_NUKI <> 0 Then
                                m_FK08Info.InitRowIdx = rowIdUri.T_N_H_SUR_TNK
                                m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk
                            End If
                        End If

                    ElseIf lngRtn = 15 Then
                        ' 該当なし
                    Else
                        Exit Try
                    End If
                End If
            End If

            '単価計算ダイアログの表示
            pFrmFk08 = New FRM_FK08
            ' If the new form already reports Abort, the dialog is skipped, the result stays -255,
            ' and the Finally block disposes the form.
            If pFrmFk08.DialogResult = DialogResult.Abort Then
                Exit Try
            Else
                ' Modal call; m_FK08Info must be fully prepared before this line. The form is
                ' disposed and cleared here, so the Finally block skips it.
                pFrmFk08.ShowDialog(PI_OwnerForm)
                pFrmFk08.Dispose()
                pFrmFk08 = Nothing
            End If

            ' The outcome is read from the shared state after the dialog closes; nothing is
            ' returned by the form itself.
            If m_FK08Info.IsSelected Then
                '正常終了
                lngResult = 0
                PO_UriTnk = m_FK08Info.SelectedTnk
            Else
                ' 100 means the dialog closed without a choice; PO_UriTnk stays 0.
                lngResult = 100
            End If
            Exit Try

        Catch ex As Exception
            '例外エラーが発生
            Dim objFrame As StackFrame = (New StackTrace()).GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + objFrame.GetMethod().ReflectedType.ToString() + vbCrLf + objFrame.GetMethod().Name
        Finally
            ' Disposes a form left alive by an early exit or an exception; errors during disposal
            ' are ignored so the message below still shows.
            If Not pFrmFk08 Is Nothing Then
                Try
                    pFrmFk08.Dispose()
                    pFrmFk08 = Nothing
                Catch ex As Exception
                    '何もしない
                End Try
            End If
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return lngResult
    End Function

#Region " マスタ取得関数 "
    ''' <summary>
    ''' 得意先別商品単価(M54_TOKSK_HIN_TNK)読込処理
    ''' </summary>
    ''' <param name="PI_TokskCd">得意先コード</param>
    ''' <param name="PI_HinCd">商品コード</param>
    ''' <param name="PI_TankaFl">単価区分(0:バラ 1:ケース)</param>
    ''' <param name="PO_Struct">構造体(typMstTnk)</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ用出力引数</param>
    ''' <returns>エラーコード（0:正常 15:該当なし）</returns>
    ''' <remarks></remarks>
    Private Function Read_M54_TOKSK_HIN_TNK( _
                                ByVal PI_TokskCd As String _
                                , ByVal PI_HinCd As String _
                                , ByVal PI_TankaFl As genmTankaFl _
                                , ByRef PO_Struct As typMstTnk _
                                , ByRef PO_ErrMsg As String _
                                ) As Integer

        ' Reads at most the first returned row for customer, product, pricing unit and company
        ' code. Returns 15 when the helper reports Com01Err.Inv, 0 on success, and -255 with
        ' PO_ErrMsg set otherwise.
        Dim lngResult As Integer = -255
        Dim udtRtn As Com01Def.Com01Err
        Dim strSQL As String
        Dim objDs As DataSet = Nothing

        Try
            'ゼロクリア
            PO_ErrMsg = ""
            ' Cleared first, so a not-found result returns zeros and an empty message.
            PO_Struct.Initialize()

            'SELECT文設定
            strSQL = ""
            strSQL += "SELECT "
            strSQL += " THT.KAKE_RATE AS M54_KAKE_RATE, "
            strSQL += " THT.URI_TNK_NUKI, THT.URI_TNK_KOMI "

            'FROM句
            strSQL += "FROM"
            strSQL += " M54_TOKSK_HIN_TNK AS THT "

            'WHERE句
            strSQL += "WHERE "
            ' Single quotes in codes are doubled before being embedded in the SQL literal; the
            ' company code limits rows to the current company.
            strSQL += " THT.TOKSK_CD = '" & Replace(PI_TokskCd, "'", "''") & "' AND "
            strSQL += " THT.HIN_CD = '" & Replace(PI_HinCd, "'", "''") & "' AND "
            strSQL += " THT.TANKA_FL = " & CInt(PI_TankaFl) & " AND "
            strSQL += " THT.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            'SQL文実行（ヘルパー使用）
            objDs = New DataSet
            ' The helper fills objDs and reports a status; only Inv is treated as not found, and
            ' every other non-zero status is a read failure.
            udtRtn = FK01.gcnnMain.ExecuteAdapter(strSQL, objDs, "")
            If udtRtn <> 0 Then
                If udtRtn = Com01Def.Com01Err.Inv Then
                    ' The Return inside Try still runs the Finally block, so the dataset is
                    ' disposed on this path too.
                    Return 15
                Else
                    PO_ErrMsg = "得意先別商品単価マスタの読み込みに失敗しました。"
                    Exit Try
                End If
            End If

            ' Only Rows(0) is read; the column alias M54_KAKE_RATE from the SELECT is the name
            ' used here.
            PO_Struct.M54_KAKE_RATE = CInt(objDs.Tables(0).Rows(0)("M54_KAKE_RATE"))
            PO_Struct.TRK_TNK_NUKI = CDec(objDs.Tables(0).Rows(0)("URI_TNK_NUKI"))
            PO_Struct.TRK_TNK_KOMI = CDec(objDs.Tables(0).Rows(0)("URI_TNK_KOMI"))

            '正常終了
            lngResult = 0
        Catch ex As Exception
            '例外が発生時
            Dim objFrame As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + objFrame.GetMethod().ReflectedType.ToString() + vbCrLf + objFrame.GetMethod().Name
        Finally
            Try
                ' Disposal errors are swallowed so they cannot replace the function's result.
                If Not objDs Is Nothing Then
                    objDs.Dispose()
                    objDs = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
        Return lngResult
    End Function

    ''' <summary>
    ''' 得意先納入先別商品数量単価(M56_T_N_HIN_SUR_TNK)読込処理
    ''' </summary>
    ''' <param name="PI_TokskCd">得意先コード</param>
    ''' <param name="PI_NounyuCd">納入先コード</param>
    ''' <param name="PI_HinCd">商品コード</param>
    ''' <param name="PI_TankaFl">単価区分</param>
    ''' <param name="PI_UriSur">売上数</param>
    ''' <param name="PI_CaseSur">売上数(ケース用)</param>
    ''' <param name="PO_Struct">構造体(typMstTnk)</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ用出力引数</param>
    ''' <returns>エラーコード（0:正常 15:該当なし）</returns>
    ''' <remarks></remarks>
    Private Function Read_M56_T_N_HIN_SUR_TNK( _
                            ByVal PI_TokskCd As String, _
                            ByVal PI_NounyuCd As String, _
                            ByVal PI_HinCd As String, _
                            ByVal PI_TankaFl As genmTankaFl, _
                            ByVal PI_UriSur As Decimal, _
                            ByVal PI_CaseSur As Decimal, _
                            ByRef PO_Struct As typMstTnk, _
                            ByRef PO_ErrMsg As String) As Integer

        ' Finds the quantity tier that covers the requested quantity. The filter keeps tiers whose
        ' upper bound TO_SUR is at least the quantity, and the ascending sort with TOP 1 takes the
        ' smallest such bound. Return codes follow Read_M54_TOKSK_HIN_TNK: 0, 15 or -255.
        Dim lngResult As Integer = -255
        Dim udtRtn As Com01Def.Com01Err
        Dim strSQL As String
        Dim objDs As DataSet = Nothing

        Try
            'ゼロクリア
            PO_ErrMsg = ""
            ' Cleared first, so callers see zero prices whenever the result is not 0.
            PO_Struct.Initialize()

            'SELECT文設定
            strSQL = ""
            ' TOP 1 relies on the ORDER BY below to choose the tightest tier rather than an
            ' arbitrary one.
            strSQL += "SELECT TOP 1 "
            strSQL += " TNHT.URI_TNK_NUKI, TNHT.URI_TNK_KOMI "

            'FROM句
            strSQL += "FROM "
            strSQL += " M56_T_N_HIN_SUR_TNK AS TNHT "

            'WHERE句
            strSQL += "WHERE "
            strSQL += " TNHT.TOKSK_CD = '" & Replace(PI_TokskCd, "'", "''") & "' AND "
            ' Callers pass Space(14) for the no-destination search, so those rows are matched by a
            ' NOUNYU_CD of 14 spaces.
            strSQL += " TNHT.NOUNYU_CD = '" & Replace(PI_NounyuCd, "'", "''") & "' AND "
            strSQL += " TNHT.HIN_CD = '" & Replace(PI_HinCd, "'", "''") & "' AND "
            strSQL += " TNHT.TANKA_FL = " & CInt(PI_TankaFl) & " AND "
            If PI_TankaFl = FKDef.genmTankaFl.parCase Then
                ' The absolute value lets a negative quantity use the same tier as its positive
                ' counterpart. Example: tiers with TO_SUR 10, 50 and 100 and a quantity of -30
                ' match 50 and 100, and the sort picks 50.
                strSQL &= " TNHT.TO_SUR >= " & Math.Abs(PI_CaseSur) & " AND "
            Else
                strSQL &= " TNHT.TO_SUR >= " & Math.Abs(PI_UriSur) & " AND "
            End If
            strSQL += " TNHT.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            'Top1を取得するため昇順にする
            strSQL += "ORDER BY "
            ' Ascending TO_SUR puts the smallest covering upper bound first. A quantity above
            ' every TO_SUR matches no row, which the helper reports as not found.
            strSQL += " TNHT.TO_SUR "

            'SQL文実行（ヘルパー使用）
            objDs = New DataSet
            udtRtn = FK01.gcnnMain.ExecuteAdapter(strSQL, objDs, "")
            If udtRtn <> 0 Then
                If udtRtn = Com01Def.Com01Err.Inv Then
                    ' Not found returns 15 directly; the callers treat it as a miss and continue
                    ' to the next source.
                    Return 15
                Else
                    PO_ErrMsg = "得意先納入先商品数量別単価マスタの読み込みに失敗しました。"
                    Exit Try
                End If
            End If

            ' Only the two price columns are read; M54_KAKE_RATE stays 0, so tier prices are never
            ' rate-scaled.
            PO_Struct.TRK_TNK_NUKI = CDec(objDs.Tables(0).Rows(0)("URI_TNK_NUKI"))
            PO_Struct.TRK_TNK_KOMI = CDec(objDs.Tables(0).Rows(0)("URI_TNK_KOMI"))

            '正常終了
            lngResult = 0
        Catch ex As Exception
            '例外が発生時
            Dim objFrame As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + objFrame.GetMethod().ReflectedType.ToString() + vbCrLf + objFrame.GetMethod().Name
        Finally
            Try
                If Not objDs Is Nothing Then
                    objDs.Dispose()
                    objDs = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
        Return lngResult
    End Function
#End Region
#End Region

#Region "仕入単価取得"
    ''' <summary>
    ''' 仕入単価取得
    ''' </summary>
    ''' <param name="PI_SirTnkArg">仕入単価計算 引数</param>
    ''' <param name="PI_DecimalPlace">小数点以下桁数</param>
    ''' <param name="PI_HinCd">商品コード</param>
    ''' <param name="PI_TankaFl">単価区分(0:バラ 1:ケース)</param>
    ''' <param name="PO_SirTnk">仕入単価</param>
    ''' <param name="PI_KakerituYouhi">掛率要否</param>
    ''' <returns>エラーコード</returns>
    ''' <remarks>
    ''' 仕入先別商品単価、商品マスタの順に参照する。
    ''' </remarks>
    Public Function GetSirTnk(
                         PI_SirTnkArg As gtypFK08SirTnkArg _
                         , PI_DecimalPlace As Integer _
                         , PI_HinCd As String _
                         , PI_TankaFl As FKDef.genmTankaFl _
                         , ByRef PO_SirTnk As Decimal _
                         , Optional ByVal PI_KakerituYouhi As FKDef.genmKakerituYouhi = CType(-1, FKDef.genmKakerituYouhi) _
                         ) As Integer

        ' The purchase counterpart of GetUriTnk with two sources: the per-supplier product price,
        ' then the product master scaled by the rate. There is no quantity tier and no
        ' table-supplied rate.
        Dim lngRtnHin As Integer
        Dim lngResult As Integer = -255
        Dim strErrMsg As String = ""
        Dim lngRtn As Integer
        Dim typTnk As typMstTnk
        Dim OriginalTka_Kake As Integer = 100
        Dim blnKakeRateOK As Boolean = True     '掛率使用フラグ
        Dim blnHitFg As Boolean = False         '該当有り無しフラグ
        Dim blnHinKakeRateExe As Boolean = False    '商品マスタ検索済みフラグ
        Dim decSirTnk As Decimal = 0            '仕入単価（戻り値）

        Try
            PO_SirTnk = 0

            '単価区分
            If PI_TankaFl <> genmTankaFl.parCase Then
                ' Normalizes any non-case value to loose, so the master Select Case and the SQL
                ' TANKA_FL filter see only two values.
                PI_TankaFl = genmTankaFl.parSur
            End If

            '掛率要否の判定
            If CInt(PI_KakerituYouhi) = -1 Then
                '掛率要否引数がない場合は商品マスタ掛率要否を優先する
                lngRtnHin = FK02.FK02_Search_Hin(PI_HinCd, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, "", 0, 0)

                If lngRtnHin = 0 Then
                    '商品マスタから掛率要否を判断
                    If FK02.gusrFK02_Hin.KAKERITU_YOUHI = 0 Then blnKakeRateOK = False
                End If
                ' Set whatever the search returned, so the master step reuses lngRtnHin and exits
                ' on a failed search instead of searching again.
                blnHinKakeRateExe = True
            ElseIf PI_KakerituYouhi = FKDef.genmKakerituYouhi.NotNeed Then
                blnKakeRateOK = False
            End If

            ' 掛率を設定
            If blnKakeRateOK Then
                ' The caller's rate applies only when allowed; otherwise master prices keep rate
                ' 100, meaning unscaled.
                OriginalTka_Kake = PI_SirTnkArg.TKA_KAKE_RATE
            End If

            ' 仕入先別商品単価
            If PI_SirTnkArg.SIRHIN_TANKA_KBN >= FKDef.genmSirhinTankaKbn.SirHin Then
                ' blnHitFg is always False at this point; the test keeps the same shape as the
                ' sales cascade.
                If Not blnHitFg Then
                    '仕入先別商品単価テーブル検索
                    lngRtn = Read_M55_SIRSK_HIN_TNK(PI_SirTnkArg.SIRSK_CD, PI_HinCd, PI_TankaFl, typTnk, strErrMsg)
                    If lngRtn = 0 Then
                        If PI_SirTnkArg.ZeiType = FK08ZeiType.Komi Then
                            ' 税込
                            If typTnk.TRK_TNK_KOMI <> 0 Then

                                ' A per-supplier hit needs a non-zero price in the requested tax
                                ' column, and it is returned unscaled.
                                decSirTnk = typTnk.TRK_TNK_KOMI
                                blnHitFg = True
                            End If
                        Else
                            ' 税抜
                            If typTnk.TRK_TNK_NUKI <> 0 Then

                                decSirTnk = typTnk.TRK_TNK_NUKI
                                blnHitFg = True

                            End If
                        End If

                    ElseIf lngRtn = 15 Then
                        ' 該当なし
                    Else
                        Exit Try
                    End If
                End If
            End If

            ' 商品マスタの単価
            If Not blnHitFg Then
                ' 商品マスタ未検索の場合は検索する
                If Not blnHinKakeRateExe Then
                    ' Searched only when a rate argument was given; otherwise the earlier search
                    ' result is reused.
                    lngRtnHin = FK02.FK02_Search_Hin(PI_HinCd, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, "", 0, 0)

                End If

                If lngRtnHin = 0 Then
                    Select Case PI_TankaFl

                        Case genmTankaFl.parCase
                            If PI_SirTnkArg.ZeiType = FK08ZeiType.Komi Then
                                ' 税込
                                Select Case PI_SirTnkArg.TKA_SYURUI

                                    ' 標準売上単価
                                    Case genmSirskTkaSyurui.HyojunUri
                                        ' Case pricing: TKA_SYURUI picks the standard sales,
                                        ' purchase or cost case price, each scaled by the rate. A
                                        ' kind outside the three leaves the price at 0.
                                        decSirTnk = (FK02.gusrFK02_Hin.HURI_CASE_TNK_KOMI * OriginalTka_Kake) / 100

                                    ' 標準仕入単価
                                    Case genmSirskTkaSyurui.HyojunSir
                                        decSirTnk = (FK02.gusrFK02_Hin.HSIR_CASE_TNK_KOMI * OriginalTka_Kake) / 100

                                    ' 標準原価単価
                                    ' 税込の標準原価単価は使用しない
                                    Case genmSirskTkaSyurui.HyojunGenka
                                        ' Tax-inclusive cost prices are not used: the result is 0
                                        ' but still counts as a hit.
                                        decSirTnk = 0

                                End Select
                            Else
                                Select Case PI_SirTnkArg.TKA_SYURUI
                                    Case genmSirskTkaSyurui.HyojunUri
                                        decSirTnk = (FK02.gusrFK02_Hin.HURI_CASE_TNK_NUKI * OriginalTka_Kake) / 100
                                    Case genmSirskTkaSyurui.HyojunSir
                                        decSirTnk = (FK02.gusrFK02_Hin.HSIR_CASE_TNK_NUKI * OriginalTka_Kake) / 100
                                    Case genmSirskTkaSyurui.HyojunGenka
                                        decSirTnk = (FK02.gusrFK02_Hin.HGEN_CASE_TNK_NUKI * OriginalTka_Kake) / 100
                                End Select
                            End If
                            ' Any found master record ends the lookup, even with a zero price, so
                            ' the function returns 0.
                            blnHitFg = True

                        Case Else
                            If PI_SirTnkArg.ZeiType = FK08ZeiType.Komi Then
                                ' 税込
                                Select Case PI_SirTnkArg.TKA_SYURUI

                                    ' 標準売上単価
                                    Case genmSirskTkaSyurui.HyojunUri
                                        decSirTnk = (FK02.gusrFK02_Hin.HURI_TNK_KOMI * OriginalTka_Kake) / 100

                                    ' 標準仕入単価
                                    Case genmSirskTkaSyurui.HyojunSir
                                        decSirTnk = (FK02.gusrFK02_Hin.HSIR_TNK_KOMI * OriginalTka_Kake) / 100
                                    ' 標準原価単価
                                    ' 税込の標準原価単価は使用しない
                                    Case genmSirskTkaSyurui.HyojunGenka
                                        ' Same rule for loose pricing: tax-inclusive standard cost
                                        ' gives 0.
                                        decSirTnk = 0

                                End Select
                            Else
                                Select Case PI_SirTnkArg.TKA_SYURUI
                                    ' 標準売上単価
                                    Case genmSirskTkaSyurui.HyojunUri
                                        decSirTnk = (FK02.gusrFK02_Hin.HURI_TNK_NUKI * OriginalTka_Kake) / 100
                                    ' 標準仕入単価
                                    Case genmSirskTkaSyurui.HyojunSir
                                        decSirTnk = (FK02.gusrFK02_Hin.HSIR_TNK_NUKI * OriginalTka_Kake) / 100
                                    ' 標準原価単価
                                    Case genmSirskTkaSyurui.HyojunGenka
                                        decSirTnk = (FK02.gusrFK02_Hin.HGEN_TNK_NUKI * OriginalTka_Kake) / 100

                                End Select
                            End If
                            blnHitFg = True

                    End Select
                ElseIf lngRtnHin = 15 Then
                    ' A product missing from the master yields 0 with success, as in GetUriTnk.
                    decSirTnk = 0
                    blnHitFg = True
                Else
                    Exit Try
                End If
            End If

            ' Rounded with the same helper and flag cast as the sales price; KNG_HSU_FL must stay
            ' compatible with Com07_RoundKbn.
            decSirTnk = CDec(Com07.COM07_RoundDecimal(decSirTnk, PI_DecimalPlace, CType(PI_SirTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
            PO_SirTnk = decSirTnk

            '正常終了
            lngResult = 0
            Exit Try

        Catch ex As Exception
            '例外エラーが発生
            Dim objFrame As StackFrame = (New StackTrace()).GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + objFrame.GetMethod().ReflectedType.ToString() + vbCrLf + objFrame.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return lngResult

    End Function

    ''' <summary>
    ''' 仕入単価計算ダイアログ表示
    ''' </summary>
    ''' <param name="PI_OwnerForm">親フォーム</param>
    ''' <param name="PI_SirTnkArg">仕入単価計算 引数</param>
    ''' <param name="PI_DecimalPlace">小数点以下桁数</param>
    ''' <param name="PI_HinCd">商品コード</param>
    ''' <param name="PI_TankaFl">単価区分(0:バラ 1:ケース)</param>
    ''' <param name="PO_SirTnk">仕入単価</param>
    ''' <returns>エラーコード（0:選択 100:未選択）</returns>
    ''' <remarks></remarks>
    Public Function ShowSirTnkBox(
                             ByRef PI_OwnerForm As Form _
                             , PI_SirTnkArg As gtypFK08SirTnkArg _
                             , PI_DecimalPlace As Integer _
                             , PI_HinCd As String _
                             , PI_TankaFl As FKDef.genmTankaFl _
                             , ByRef PO_SirTnk As Decimal _
                             ) As Integer

        ' Fills the four-row purchase layout of m_FK08Info and shows FRM_FK08. The master's three
        ' standard prices come first, and the per-supplier price is added last, so a non-zero
        ' per-supplier price takes the initial selection.
        Dim lngResult As Integer = -255
        Dim strErrMsg As String = ""
        Dim lngRtn As Integer
        Dim lngRtnHin As Integer
        Dim typTnk As typMstTnk
        Dim blnKakeRateOK As Boolean = True       ' 掛率使用フラグ
        Dim pFrmFk08 As FRM_FK08 = Nothing

        Try
            PO_SirTnk = 0

            '計算用データを初期化する
            With m_FK08Info
                ' Resets the shared state to the purchase layout before any Rows access; the raw
                ' TANKA_FL decides the titles.
                .InitializeForSir(PI_TankaFl)
                .ZeiType = PI_SirTnkArg.ZeiType
                .TKA_KAKE_RATE = PI_SirTnkArg.TKA_KAKE_RATE
                .KNG_HSU_FL = PI_SirTnkArg.KNG_HSU_FL
                .DecimalPlace = PI_DecimalPlace
            End With

            '単価区分
            If PI_TankaFl <> genmTankaFl.parCase Then
                PI_TankaFl = genmTankaFl.parSur
            End If

            '掛率要否の判定
            lngRtnHin = FK02.FK02_Search_Hin(PI_HinCd, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, "", 0, 0)
            If lngRtnHin = 0 Then
                ' KAKERITU_YOUHI = 0 in the product master marks all three master rows as not
                ' rate-adjustable in the dialog.
                If FK02.gusrFK02_Hin.KAKERITU_YOUHI = 0 Then blnKakeRateOK = False

                Select Case PI_TankaFl

                    Case genmTankaFl.parCase
                        If PI_SirTnkArg.ZeiType = FK08ZeiType.Komi Then
                            With m_FK08Info.Rows(rowIdSir.HURI_TNK).TrkTnk
                                .Kin = FK02.gusrFK02_Hin.HURI_CASE_TNK_KOMI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_SirTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .IsUseKakeRate = blnKakeRateOK
                                .CanSelect = True
                            End With
                            With m_FK08Info.Rows(rowIdSir.HSIR_TNK).TrkTnk
                                .Kin = FK02.gusrFK02_Hin.HSIR_CASE_TNK_KOMI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_SirTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .IsUseKakeRate = blnKakeRateOK
                                .CanSelect = True
                            End With
                            ' The cost row stays selectable with price 0 in tax-inclusive mode,
                            ' consistent with GetSirTnk returning 0 for that case.
                            With m_FK08Info.Rows(rowIdSir.HGEN_TNK).TrkTnk
                                '税込の標準原価単価は使用しない
                                .Kin = 0
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_SirTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .IsUseKakeRate = blnKakeRateOK
                                .CanSelect = True
                            End With
                            With m_FK08Info
                                ' Preselects the master row matching the caller's price kind. An
                                ' unmatched kind keeps InitRowIdx 0, which is the standard sales
                                ' row in this layout.
                                Select Case PI_SirTnkArg.TKA_SYURUI
                                    Case genmSirskTkaSyurui.HyojunUri
                                        ' 標準売上単価
                                        .InitRowIdx = rowIdSir.HURI_TNK
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmSirskTkaSyurui.HyojunSir
                                        ' 標準仕入単価
                                        .InitRowIdx = rowIdSir.HSIR_TNK
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmSirskTkaSyurui.HyojunGenka
                                        ' 標準原価単価
                                        .InitRowIdx = rowIdSir.HGEN_TNK
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                End Select
                            End With
                        Else
                            With m_FK08Info.Rows(rowIdSir.HURI_TNK).TrkTnk
                                .Kin = FK02.gusrFK02_Hin.HURI_CASE_TNK_NUKI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_SirTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .IsUseKakeRate = blnKakeRateOK
                                .CanSelect = True
                            End With
                            With m_FK08Info.Rows(rowIdSir.HSIR_TNK).TrkTnk
                                .Kin = FK02.gusrFK02_Hin.HSIR_CASE_TNK_NUKI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_SirTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .IsUseKakeRate = blnKakeRateOK
                                .CanSelect = True
                            End With
                            With m_FK08Info.Rows(rowIdSir.HGEN_TNK).TrkTnk
                                .Kin = FK02.gusrFK02_Hin.HGEN_CASE_TNK_NUKI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_SirTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .IsUseKakeRate = blnKakeRateOK
                                .CanSelect = True
                            End With
                            With m_FK08Info
                                Select Case PI_SirTnkArg.TKA_SYURUI
                                    Case genmSirskTkaSyurui.HyojunUri
                                        ' 標準売上単価
                                        .InitRowIdx = rowIdSir.HURI_TNK
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmSirskTkaSyurui.HyojunSir
                                        ' 標準仕入単価
                                        .InitRowIdx = rowIdSir.HSIR_TNK
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmSirskTkaSyurui.HyojunGenka
                                        ' 標準原価単価
                                        .InitRowIdx = rowIdSir.HGEN_TNK
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                End Select
                            End With
                        End If

                    Case Else
                        If PI_SirTnkArg.ZeiType = FK08ZeiType.Komi Then
                            With m_FK08Info.Rows(rowIdSir.HURI_TNK).TrkTnk
                                .Kin = FK02.gusrFK02_Hin.HURI_TNK_KOMI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_SirTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .IsUseKakeRate = blnKakeRateOK
                                .CanSelect = True
                            End With
                            With m_FK08Info.Rows(rowIdSir.HSIR_TNK).TrkTnk
                                .Kin = FK02.gusrFK02_Hin.HSIR_TNK_KOMI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_SirTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .IsUseKakeRate = blnKakeRateOK
                                .CanSelect = True
                            End With
                            With m_FK08Info.Rows(rowIdSir.HGEN_TNK).TrkTnk
                                '税込の標準原価単価は使用しない
                                .Kin = 0
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_SirTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .IsUseKakeRate = blnKakeRateOK
                                .CanSelect = True
                            End With
                            With m_FK08Info
                                Select Case PI_SirTnkArg.TKA_SYURUI
                                    Case genmSirskTkaSyurui.HyojunUri
                                        ' 標準売上単価
                                        .InitRowIdx = rowIdSir.HURI_TNK
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmSirskTkaSyurui.HyojunSir
                                        ' 標準仕入単価
                                        .InitRowIdx = rowIdSir.HSIR_TNK
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmSirskTkaSyurui.HyojunGenka
                                        ' 標準原価単価
                                        .InitRowIdx = rowIdSir.HGEN_TNK
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                End Select
                            End With
                        Else
                            With m_FK08Info.Rows(rowIdSir.HURI_TNK).TrkTnk
                                .Kin = FK02.gusrFK02_Hin.HURI_TNK_NUKI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_SirTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .IsUseKakeRate = blnKakeRateOK
                                .CanSelect = True
                            End With
                            With m_FK08Info.Rows(rowIdSir.HSIR_TNK).TrkTnk
                                .Kin = FK02.gusrFK02_Hin.HSIR_TNK_NUKI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_SirTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .IsUseKakeRate = blnKakeRateOK
                                .CanSelect = True
                            End With
                            With m_FK08Info.Rows(rowIdSir.HGEN_TNK).TrkTnk
                                .Kin = FK02.gusrFK02_Hin.HGEN_TNK_NUKI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_SirTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .IsUseKakeRate = blnKakeRateOK
                                .CanSelect = True
                            End With
                            With m_FK08Info
                                Select Case PI_SirTnkArg.TKA_SYURUI
                                    Case genmSirskTkaSyurui.HyojunUri
                                        ' 標準売上単価
                                        .InitRowIdx = rowIdSir.HURI_TNK
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmSirskTkaSyurui.HyojunSir
                                        ' 標準仕入単価
                                        .InitRowIdx = rowIdSir.HSIR_TNK
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmSirskTkaSyurui.HyojunGenka
                                        ' 標準原価単価
                                        .InitRowIdx = rowIdSir.HGEN_TNK
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                End Select
                            End With
                        End If

                End Select

            ElseIf lngRtnHin = 15 Then
                ' 該当なし

                strErrMsg = "商品マスタに存在しない商品コードのため、" + vbCrLf _
                          + "単価計算ダイアログを表示できません。"
                Exit Try
            Else
                Exit Try
            End If

            ' 仕入先別商品単価
            If PI_SirTnkArg.SIRHIN_TANKA_KBN >= FKDef.genmSirhinTankaKbn.SirHin Then
                ' The per-supplier row is read after the master rows, so it can override their
                ' preselection.
                lngRtn = Read_M55_SIRSK_HIN_TNK(PI_SirTnkArg.SIRSK_CD, PI_HinCd, PI_TankaFl, typTnk, strErrMsg)
                If lngRtn = 0 Then
                    If PI_SirTnkArg.ZeiType = FK08ZeiType.Komi Then
                        '税込
                        With m_FK08Info.Rows(rowIdSir.S_H_TNK)
                            ' Shown and selectable whenever the row exists, even with a zero
                            ' price.
                            .IsVisible = True
                            With .TrkTnk
                                .Kin = typTnk.TRK_TNK_KOMI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_SirTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .CanSelect = True
                            End With
                        End With
                        ' Only a non-zero price moves the initial selection to the per-supplier
                        ' row.
                        If typTnk.TRK_TNK_KOMI <> 0 Then
                            m_FK08Info.InitRowIdx = rowIdSir.S_H_TNK
                            m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk
                        End If
                    Else
                        ' 税抜
                        With m_FK08Info.Rows(rowIdSir.S_H_TNK)
                            .IsVisible = True
                            With .TrkTnk
                                .Kin = typTnk.TRK_TNK_NUKI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, PI_DecimalPlace, CType(PI_SirTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False))
                                .CanSelect = True
                            End With
                        End With
                        If typTnk.TRK_TNK_NUKI <> 0 Then
                            m_FK08Info.InitRowIdx = rowIdSir.S_H_TNK
                            m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk
                        End If
                    End If
                ElseIf lngRtn = 15 Then
                    ' 該当なし
                Else
                    Exit Try
                End If

            End If

            '単価計算ダイアログの表示
            pFrmFk08 = New FRM_FK08
            ' Same guard as ShowUriTnkBox: an already aborted form is never shown and is disposed
            ' in Finally, and the result stays -255.
            If pFrmFk08.DialogResult = DialogResult.Abort Then
                Exit Try
            Else
                pFrmFk08.ShowDialog(PI_OwnerForm)
                pFrmFk08.Dispose()
                pFrmFk08 = Nothing
            End If

            ' The chosen price comes back through m_FK08Info; 100 means the dialog closed without
            ' a choice, and PO_SirTnk stays 0.
            If m_FK08Info.IsSelected Then
                '正常終了
                lngResult = 0
                PO_SirTnk = m_FK08Info.SelectedTnk
            Else
                lngResult = 100
            End If
            Exit Try

        Catch ex As Exception
            '例外エラーが発生
            Dim objFrame As StackFrame = (New StackTrace()).GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + objFrame.GetMethod().ReflectedType.ToString() + vbCrLf + objFrame.GetMethod().Name
        Finally
            If Not pFrmFk08 Is Nothing Then
                Try
                    pFrmFk08.Dispose()
                    pFrmFk08 = Nothing
                Catch ex As Exception
                    '何もしない
                End Try
            End If
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return lngResult

    End Function

    ''' <summary>
    ''' 仕入先別商品単価(M55_SIRSK_HIN_TNK)読込処理
    ''' </summary>
    ''' <param name="PI_SirskCd">仕入先コード</param>
    ''' <param name="PI_HinCd">商品コード</param>
    ''' <param name="PI_TankaFl">単価区分(0:バラ 1:ケース)</param>
    ''' <param name="PO_Struct">構造体(typMstTnk)</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ用出力引数</param>
    ''' <returns>エラーコード（0:正常 15:該当なし）</returns>
    ''' <remarks></remarks>
    Private Function Read_M55_SIRSK_HIN_TNK( _
                                ByVal PI_SirskCd As String _
                                , ByVal PI_HinCd As String _
                                , ByVal PI_TankaFl As genmTankaFl _
                                , ByRef PO_Struct As typMstTnk _
                                , ByRef PO_ErrMsg As String _
                                ) As Integer

        ' Reads the per-supplier purchase prices for supplier, product, pricing unit and company.
        ' It follows the other readers' contract: 15 for not found, 0 for success, -255 with a
        ' message for failure.
        Dim lngResult As Integer = -255
        Dim udtRtn As Com01Def.Com01Err
        Dim strSQL As String
        Dim objDs As DataSet = Nothing

        Try
            'ゼロクリア
            PO_ErrMsg = ""
            PO_Struct.Initialize()

            'SELECT文設定
            strSQL = ""
            strSQL += "SELECT "
            strSQL += " SHT.SIR_TNK_NUKI, SHT.SIR_TNK_KOMI "

            'FROM句
            strSQL += "FROM"
            strSQL += " M55_SIRSK_HIN_TNK AS SHT "

            'WHERE句
            strSQL += "WHERE "
            strSQL += " SHT.SIRSK_CD = '" & Replace(PI_SirskCd, "'", "''") & "' AND "
            strSQL += " SHT.HIN_CD = '" & Replace(PI_HinCd, "'", "''") & "' AND "
            strSQL += " SHT.TANKA_FL = " & CInt(PI_TankaFl) & " AND "
            strSQL += " SHT.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            'SQL文実行（ヘルパー使用）
            objDs = New DataSet
            udtRtn = FK01.gcnnMain.ExecuteAdapter(strSQL, objDs, "")
            If udtRtn <> 0 Then
                If udtRtn = Com01Def.Com01Err.Inv Then
                    Return 15
                Else
                    PO_ErrMsg = "仕入先別商品単価マスタの読み込みに失敗しました。"
                    Exit Try
                End If
            End If

            ' The SIR_TNK columns go into the shared TRK_TNK fields, so callers use one structure
            ' for all three tables.
            PO_Struct.TRK_TNK_NUKI = CDec(objDs.Tables(0).Rows(0)("SIR_TNK_NUKI"))
            PO_Struct.TRK_TNK_KOMI = CDec(objDs.Tables(0).Rows(0)("SIR_TNK_KOMI"))

            '正常終了
            lngResult = 0
        Catch ex As Exception
            '例外が発生時
            Dim objFrame As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + objFrame.GetMethod().ReflectedType.ToString() + vbCrLf + objFrame.GetMethod().Name
        Finally
            Try
                If Not objDs Is Nothing Then
                    objDs.Dispose()
                    objDs = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
        Return lngResult
    End Function
#End Region
#End Region
End Module
