' Defines the record types the sales class works with, and reads per-line summary figures for
' sales data. gtypUriHd is a sales header that owns its lines in the Bd list of gtypUriBd, so
' Clone copies that list line by line. gtypSearch holds search ranges, and the other structures
' hold working values for numbering, order updates and collection schedules. ReadOther_SumData
' takes a table of read rows and collects their sales and order numbers. It then runs six grouped
' queries, each adding a named table to the caller's DataSet. The enmKouSiji members are Skip 0,
' Add 1, Upd 2 and Del -1, so Del is the only negative value.
Imports FK_Library
Imports GrapeCity.Win.Editors
Imports GrapeCity.Framework.Windows.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Windows.Forms

Partial Public Class CLS_D11_Uri

#Region " Const / Eunm / 内部クラス "

    'Const/Enum/内部クラスは、どのPartialにあっても何処でも参照できるが、
    'Enumの名前が今のままだと値が同じEnumがある場合コンパイルエラーになってしまう。



    ''' <summary>
    ''' 修正指示（明細行単位）
    ''' </summary>
    ''' <remarks>明細行レコードUpdateのSql文、データコピーの処理で使用</remarks>
    Public Enum enmKouSiji
        'Enum値が0以上の場合、実際に売上明細の入力処理が行われた事を表す為
        '実際に入力処理が行われる前に不具合を回避する為にはまず最初にレコードを
        '一意に特定する必要がある。一意に特定する為には明細SEQが必要。明細SEQは
        '最初にデータ（マスタは除く）を取得した時に採番するものとする。
        'また、一旦取得した明細SEQの値は入力処理中に変わる事は無い。
        'スキップされた明細行レコードについては正しい明細SEQを持っているが
        '入力処理に影響を与えてはいけないものとする。処理対象外という表し方で
        'スキップを表す



        '処理対象外（データが無い、または明細行を跨ぐデータコピー操作の場合）
        Skip = 0

        '明細行レコードの追加あり（1、追加行を持つデータコピー処理のみ。2、取引先支払先を
        'Updateする事による新レコードの並行Insertの場合）
        Add = 1

        '明細行レコードの更新あり
        Upd = 2

        '明細行レコードの削除あり（明細行を跨ぐデータコピー操作、または明細行専用Updateの場合）
        Del = -1
    End Enum


    ''' <summary>
    ''' 自動作成する回収予定データの種別
    ''' </summary>
    Public Enum enmAutoMakeKaisyuYotei
        ''' <summary>
        ''' None, DeleteOnly and ReMake take the implicit values 0, 1 and 2, and
        ''' gtypUriHd.Initialize starts a header at None.
        ''' </summary>
        None        '自動作成する回収予定データなし
        DeleteOnly  '既存のデータが残っている場合の削除のみ可能
        ReMake      '削除と新規作成を必要とする
        ''' <summary>
        ''' NotMake is an alias, not a fourth value. It equals None (0), so a test against either
        ''' name matches the same field value, and converting 0 to text gives one of the two names.
        ''' </summary>
        NotMake = None
    End Enum


    ''' <summary>
    ''' データ№採番方法
    ''' </summary>
    Private Structure typSaiban
        Dim DATA_NO As Integer                          '最終データ№
        Dim SAIBANHOU As FKDef.genmSaibanHou            '採番方法
        Dim DEN_NO As Integer                           '連番の現在番号
        Dim MIN_NO As Integer                           'ユーザー範囲外の最小値
        Dim MAX_NO As Integer                           'ユーザー範囲外の最大値
    End Structure


    ''' <summary>
    ''' 受注登録データ・ヘッダーCommand
    ''' </summary>
    Private Structure typJyuUpd
        Dim JDATA_NO As Integer                 '受注データNo
        Dim CNTER As Integer                    'カウンター
        ''' <summary>
        ''' The list is a reference inside a structure, so copying a typJyuUpd by assignment copies
        ''' only the reference. Both copies then add to the same list until Initialize gives one of
        ''' them a new one.
        ''' </summary>
        Dim JMEI_SEQ As List(Of Integer)        '受注明細SEq

        ''' <summary>
        ''' A default typJyuUpd holds Nothing in JMEI_SEQ, so Initialize must run before the list is
        ''' used. CNTER starts at -1 here rather than 0.
        ''' </summary>
        Public Sub Initialize()
            JDATA_NO = 0
            CNTER = -1
            ' A new list is made on every call, so a copy taken before the call keeps the old
            ' entries. The Clear that follows acts on a list that is already empty.
            JMEI_SEQ = New List(Of Integer)
            JMEI_SEQ.Clear()
        End Sub
    End Structure


    ''' <summary>
    ''' 回収状況更新データの場合の回収予定データを新規登録する場合に使用
    ''' </summary>
    Private Structure typKaisyuYotei
        Dim KAISYA_CD As String          '会社コード
        Dim SEQSK_CD As String          '請求先コード
        Dim DATA_NO As Integer          'データNo
        Dim SIME_YMD As String          '締日付
        Dim KAISYU_YMD As String        '回収日付
        Dim KAISYU_SYU_FL As FKDef.genmKaisyuSyuFl         '回収種別フラグ
        Dim KAISYU_KIN As Decimal       '回収金額
        ''' <summary>
        ''' The amount fields are Decimal, so adding and subtracting money keeps exact decimal
        ''' digits without binary rounding.
        ''' </summary>
        Dim SEIQ_ZAN As Decimal         '請求残

        ''' <summary>
        ''' Every string is set to an empty string rather than left as Nothing, so String members
        ''' such as Length can be called on a freshly initialized record.
        ''' </summary>
        Public Sub Initialize()
            KAISYA_CD = ""
            SEQSK_CD = ""
            DATA_NO = 0
            SIME_YMD = ""
            KAISYU_YMD = ""
            KAISYU_SYU_FL = FKDef.genmKaisyuSyuFl.Nasi
            KAISYU_KIN = 0
            SEIQ_ZAN = 0
        End Sub
    End Structure

#End Region


#Region "DB内で使うレコード型"

    ''' <summary>
    ''' 売上明細データの型定義
    ''' </summary>
    Public Structure gtypUriBd   '明細データの型定義

        Public DelChk As Boolean                                '論理削除チェック（表示用）

        Public MEI_SEQ As Integer                               '明細SEQ（キー）
        Public LINE_NO As Integer                                    '行No
        Public DENKU_CD As String                               '伝区
        Public JDATA_NO As Integer                              '受注データNo
        Public JYU_NO As String                                 '受注No
        ''' <summary>
        ''' CNTER_Jyu, like CNTER, starts at -1 in Initialize while other integers start at 0. This
        ''' keeps an initialized line apart from one whose counters were read as 0.
        ''' </summary>
        Public CNTER_Jyu As Integer                             '受注カウンター
        Public JMEI_SEQ As Integer                              '受注明細SEQ
        Public JLINE_NO As Integer                                   '受注行No
        Public SOUKO_CD As String                               '倉庫コード
        Public HIN_CD As String                                 '品番
        Public HIN_NM1 As String                                '品名
        Public KIKAKU As String                                 '規格
        Public HIN_SYU_CD As String                             '品種コード
        Public KAZEI_CD As String                               '課税コード
        Public ZEIRIT As Integer                                '税率
        ''' <summary>
        ''' Initialize sets TANKA_FL to parSur, so a new line carries that unit-price basis until it
        ''' is set otherwise.
        ''' </summary>
        Public TANKA_FL As FKDef.genmTankaFl                    '単価区分
        Public IRI_SUR As Decimal                               '入数
        Public CASE_SUR As Decimal                              'ケース数
        Public TANI_JUR As Decimal                              '単位重量
        Public SUR As Decimal                                   '数量
        Public TANI_NM As String                                '単位
        Public JUR As Decimal                                   '重量
        Public TANKA As Decimal                                 '単価
        Public KIN As Decimal                                   '金額
        Public ZEIOFF As Decimal                                '税抜き額
        Public ZEI As Decimal                                   '消費税額
        Public IKKATUZEI As Decimal                             '１括税額
        Public GENTANKA As Decimal                              '原単価
        Public GENKA As Decimal                                 '原価
        Public GEN_ZEIOFF As Decimal                            '原税抜き額
        Public GEN_ZEI As Decimal                               '原消費税額
        Public GAI_TANKA As Decimal                             '外貨単価
        Public GAI_KIN As Decimal                               '外貨金額
        Public BIKOU As String                                  '摘要
        Public CHECK_MK As Integer                              'チェック済区分（チェックマーク）
        Public TRK_YMD As String                                '登録日付
        Public MNT_YMD As String                                '訂正日付
        Public CHG_YMD As String                                '異動日付
        Public INPMAN As String                                 '入力者
        Public CNTER As Integer                                 'カウンター

        Public JyuSur As Decimal                                '受注出荷の時の合計出荷数
        Public JyuJur As Decimal                                '受注出荷の時の合計出荷重量
        Public JyuKin As Decimal                                '受注出荷の時の合計出荷金額

        Public SYUKKA_FL As FKDef.genmSyukkaFl                  '出荷フラグ

        Public SyukkaCnt_Other As Integer                       '受注出荷の時に紐づく他の仕入・在庫の出荷明細件数
        Public SyukkaSur_Other As Decimal                       '受注出荷の時に紐づく他の仕入・在庫の出荷数量
        Public SyukkaJur_Other As Decimal                       '受注出荷の時に紐づく他の仕入・在庫の出荷重量
        Public SyukkaKin_Other As Decimal                       '受注出荷の時に紐づく他の仕入・在庫の出荷金額

        Public TANKA_UPD_FL As FKDef.genmTankaUpdFl             '単価更新フラグ

        ''' <summary>
        ''' Initialize sets this to Skip, so a line stays outside any update until code marks it
        ''' Add, Upd or Del.
        ''' </summary>
        Public KousinSiji As enmKouSiji                         '修正指示

        Public KENPIN_SUMI_SUR As Decimal                       '検品済数量
        Public KENPIN_SUMI_FL As Integer                        '検品済フラグ

        Public DENKU_RM As String                               '伝区略名
        Public SOUKO_RM As String                               '倉庫略名
        Public Sou_JIGYOU_CD As String                          '倉庫事業コード
        Public HIN_SYU_RM As String                             '品種略名
        ''' <summary>
        ''' Initialize assigns 0 here directly instead of naming an FKDef.genmHinSyuBnr member.
        ''' </summary>
        Public HIN_SYU_BNR As FKDef.genmHinSyuBnr               '品種バナー
        Public KAZEI_RM As String                               '課税略名
        Public UriRelaySirMeiCnt As Integer                     '売上リレー仕入明細件数
        Public JyuRelayHtuMeiCnt As Integer                     '受注リレー発注明細件数
        Public JyuRelaySirMeiCnt As Integer                     '受注リレー仕入明細件数
        Public SIRSK_CD As String                               '仕入先コード（UC用、DBにはない項目）
        Public SIRSK_RM As String                               '仕入先略名（UC用、DBにはない項目）

        '品番マスタのコピー範囲
        Public Hin_TUKA_CD As String                            '品番マスタ_建値通貨コード
        Public Hin_JIGYOU_CD As String                          '品番マスタ_事業コード
        Public Hin_KAZEI_URICD As String                        '品番マスタ_課税コード（売上用）
        Public Hin_KAZEI_SIRCD As String                        '品番マスタ_課税コード（仕入用）
        Public Hin_HGEN_TNK_NUKI As Decimal                     '品番マスタ_標準原単価（税抜き）
        Public Hin_HGEN_TNK_KOMI As Decimal                     '品番マスタ_標準原単価（税込み）
        Public Hin_TANI_JUR As Decimal                          '品番マスタ_単位重量
        Public Hin_HIRI_SUR As Decimal                          '品番マスタ_標準入数
        Public Hin_ZAIKO_YOUHI As FKDef.genmZaikoYouhi          '品番マスタ_在庫用品
        Public Hin_GENKA_HOU As FKDef.genmGenkaHou              '品番マスタ_原価方法
        Public Hin_YOTEI_SUR_YOUHI As FKDef.genmYoteiSurYouhi   '品番マスタ_予定在庫引き落とし数用品
        Public Hin_YOTEI_SUR As Decimal                         '品番マスタ_予定在庫引き落とし数

        ''' <summary>
        ''' Three unit-cost sources are kept side by side. Initialize sets each of them to 0 and
        ''' sets Hin_GENKA_HOU to StandardCost.
        ''' </summary>
        Public GenTnk_Standard As Decimal                       '原単価マスタ_標準原単価
        Public GenTnk_LastSir As Decimal                        '原単価マスタ_前回仕入単価
        Public GenTnk_SoukoAvg As Decimal                       '原単価マスタ_倉庫別総平均単価


        ''' <summary>
        ''' Initialize gives every field a defined value: strings become empty, amounts 0, counters
        ''' -1 and enum fields a named default. A line declared with Dim but never initialized keeps
        ''' Nothing in its strings.
        ''' </summary>
        Public Sub Initialize()
            DelChk = False
            MEI_SEQ = 0
            LINE_NO = 0
            DENKU_CD = ""
            JDATA_NO = 0
            JYU_NO = ""
            CNTER_Jyu = -1
            JMEI_SEQ = 0
            JLINE_NO = 0
            SOUKO_CD = ""
            HIN_CD = ""
            HIN_NM1 = ""
            KIKAKU = ""
            HIN_SYU_CD = ""
            KAZEI_CD = ""
            ZEIRIT = 0
            TANKA_FL = FKDef.genmTankaFl.parSur
            IRI_SUR = 0
            CASE_SUR = 0
            TANI_JUR = 0
            SUR = 0
            TANI_NM = ""
            JUR = 0
            TANKA = 0
            KIN = 0
            ZEIOFF = 0
            ZEI = 0
            IKKATUZEI = 0
            GENTANKA = 0
            GENKA = 0
            GEN_ZEIOFF = 0
            GEN_ZEI = 0
            GAI_TANKA = 0
            GAI_KIN = 0
            BIKOU = ""
            CHECK_MK = 0
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            CNTER = -1
            JyuSur = 0
            JyuJur = 0
            JyuKin = 0
            SYUKKA_FL = FKDef.genmSyukkaFl.Mi
            SyukkaCnt_Other = 0
            SyukkaSur_Other = 0
            SyukkaJur_Other = 0
            SyukkaKin_Other = 0
            TANKA_UPD_FL = FKDef.genmTankaUpdFl.Nasi
            KousinSiji = enmKouSiji.Skip
            KENPIN_SUMI_SUR = 0
            KENPIN_SUMI_FL = 0
            DENKU_RM = ""
            SOUKO_RM = ""
            Sou_JIGYOU_CD = ""
            HIN_SYU_RM = ""
            HIN_SYU_BNR = 0
            KAZEI_RM = ""
            UriRelaySirMeiCnt = 0
            JyuRelayHtuMeiCnt = 0
            JyuRelaySirMeiCnt = 0
            SIRSK_CD = ""
            SIRSK_RM = ""
            Hin_TUKA_CD = ""
            Hin_JIGYOU_CD = ""
            Hin_KAZEI_URICD = ""
            Hin_KAZEI_SIRCD = ""
            Hin_HGEN_TNK_NUKI = 0
            Hin_HGEN_TNK_KOMI = 0
            Hin_TANI_JUR = 0
            Hin_HIRI_SUR = 0
            Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.NotNeed
            Hin_GENKA_HOU = FKDef.genmGenkaHou.StandardCost
            Hin_YOTEI_SUR_YOUHI = FKDef.genmYoteiSurYouhi.NotNeed
            Hin_YOTEI_SUR = 0
            GenTnk_Standard = 0
            GenTnk_LastSir = 0
            GenTnk_SoukoAvg = 0
        End Sub

        ''' <summary>
        ''' 値のコピーを行い、コピー内容を返す
        ''' </summary>
        ''' <returns>コピー内容</returns>
        Public Function Clone() As gtypUriBd
            ' MemberwiseClone on a structure works on a boxed copy and returns that copy as
            ' Object. The DirectCast below unboxes it back into a gtypUriBd.
            Dim objTypSiireBd As Object = MemberwiseClone()
            If objTypSiireBd Is Nothing Then
                Return New gtypUriBd
            Else
                ' Every field here is a string, number or enum, so this shallow copy gives a line
                ' independent of its source. Strings are immutable, so sharing them does not link
                ' the two. The header's Clone calls this once per line.
                Return DirectCast(objTypSiireBd, gtypUriBd)
            End If
        End Function
    End Structure


    ''' <summary>
    ''' 売上データヘッダーの型定義
    ''' </summary>
    Public Structure gtypUriHd

        'ヘッダーデータの型定義
        Public KAISYA_CD As String                              '会社コード
        Public DATA_NO As Integer                               'データNo
        Public SETL_YMD As String                               '決算期
        Public MON_SIMYMD As String                             '月締年月日
        Public APPROVAL_FL As FKDef.genmApprovalFl              '承認状態区分
        Public APPROVER_CD As String                            '承認者コード
        Public APPROVAL_YMD As String                           '承認日付
        Public DEN_YMD As String                                '伝票日付
        Public HAIT_YMD As String                               '配達日付
        Public TIKU_CD As String                                '地区コード
        Public DEN_NO As Integer                                '伝票番号
        Public SEQSK_CD As String                               '請求先コード
        Public TOKSK_CD As String                               '得意先コード
        Public TOKSK_NM1 As String                              '得意先名１
        Public TOKSK_NM2 As String                              '得意先名２
        Public UNSOU_CD As String                               '運送便コード
        Public SOUFU_CD As String                               '送付先コード
        Public KOSUU As Integer                                 '個数
        Public MAISUU As Integer                                '枚数
        Public GOTANTOU As String                               '御担当
        Public GENKAKE_FL As FKDef.genmGenKakeFl                '現掛区分
        Public TAX_PROC_FL As FKDef.genmTaxProcFl               '消費税処理区分
        Public JDATA_NO As Integer                              '受注データNo
        Public JYU_NO As String                                 '受注No
        Public TOKSK_TNO As String                              '得意先注文番号
        Public TAN_CD As String                                 '担当者コード
        Public BUKA_CD As String                                '部課コード
        Public JIGYOU_CD As String                              '事業コード
        Public PROJ_CD As String                                'プロジェクトコード
        Public KENMEI As String                                 '件名
        Public NOUNYU_CD As String                              '納入先コード
        Public NOUNYU_NM1 As String                             '納入先名１
        Public NOUNYU_NM2 As String                             '納入先名２
        Public POST_NO As String                                '納入先郵便番号
        Public ADR1 As String                                   '納入先住所１
        Public ADR2 As String                                   '納入先住所２
        Public ADR3 As String                                   '納入先住所３
        Public ADR4 As String                                   '納入先住所４
        Public TELNO As String                                  '納入先電話番号
        Public FAXNO As String                                  '納入先FAX番号
        Public NOUNYU_GOTANTOU As String                        '納入先担当者
        Public BUSYO_CD As String                               '納入先部署コード
        Public BUSYO_NM As String                               '納入先部署名
        Public SIME_YMD As String                               '請求締日付
        Public KEIJO_FL As FKDef.genmKeijoFl                    '計上区分
        Public TEKI_CD As String                               '摘要コード
        Public TEKI_NM1 As String                               '摘要内容１
        Public TEKI_NM2 As String                               '摘要内容２
        Public TUKA_CD As String                                '通貨コード
        Public RATE As Decimal                                  'レート
        Public SHIP_VIA As String                               '海外納期・船便
        Public VESSEL_NAME_TITLE As String                   'VESSEL_NAME_TITLE
        Public VESSEL_NAME As String                            'VESSEL_NAME
        Public MEMO As String                                   'MEMO
        Public CHECK_FL As Integer                              '得意先･仕入先確認区分
        Public DEN_FL As Integer                                '注文請書区分
        Public OKURI_FL As Integer                              '送状区分
        Public RABEL_FL As Integer                              'ラベル区分
        Public PACKLIST_FL As Integer                           'ﾊﾟｯｸﾘｽﾄ区分
        Public INVOICE_FL As Integer                            'ｲﾝﾎﾞｲｽ区分
        Public SYU_LIST_FL As Integer                           '出荷リスト区分
        Public TENSO_FL As FKDef.genmTensoFl                    '転送区分
        Public SEIQ_FL As Integer                               '請求書区分
        Public IMPORT_FL As Integer                             'インポートフラグ
        Public TRK_YMD As String                                '登録日付
        Public MNT_YMD As String                                '訂正日付
        Public CHG_YMD As String                                '異動日付
        Public INPMAN As String                                 '入力者
        Public CNTER As Integer                                 'カウンター
        Public CNTER_Jyu As Integer                             '受注カウンター（売上の場合は再読込みの時だけ値を取得する）
        Public KNG_HSU_FL As FKDef.genmKngHsuFl                 '金額端数処理区分
        Public TAX_HSU_FL As FKDef.genmTaxHsuFl                 '消費税端数処理区分
        ''' <summary>
        ''' CNTER_Tok also starts at -1 in Initialize, like the header's other two counters.
        ''' </summary>
        Public CNTER_Tok As Integer                             '得意先カウンター

        ''' <summary>
        ''' Bd is the header's only list. Assigning one gtypUriHd to another copies the reference,
        ''' so both headers share the same lines until Clone or Initialize replaces the list.
        ''' </summary>
        Public Bd As List(Of gtypUriBd)                         '明細データ
        Public KousinSiji As enmKouSiji                         'この値は受信時のみ使用（送信時は参照しない）
        Public SYU_EXIST As Integer                             '出荷区分
        Public SYU_FL As Integer                                '出荷フラグ
        Public SYU_MEI_SUR As Integer                           '出荷明細数（売上以外の明細行）
        Public SYU_SUMI_MEI_SUR As Integer                      '出荷済明細数（売上以外の明細行）
        Public SYU_LOCK_FL As Integer                           '出荷ロックフラグ
        Public KENPIN_SUR_SITEI_FL As Integer                   '検品数量指定フラグ

        Public TIKU_NM As String                                '地区名（UCのみで使う。検索用）
        Public TOKSK_RM As String                               '得意先略名（UCのみで使う。検索用）
        Public TAN_RM As String                                 '担当者略名（UCのみで使う。検索用）
        Public JIGYOU_RM As String                              '事業略名（UCのみで使う。検索用）
        Public INPMAN_RM As String                              '入力者略名（UCのみで使う。検索用）

        Public Max_MEI_SEQ As Integer                           '明細行が空の時に使う最大MEI_SEQ

        Public APPROVER_NM As String                           '承認者名（ＵＣのみで使用）
        Public SIME_TYPE As FKDef.genmSimeType                 '締日区分
        Public LINE_CNT As Integer                             '明細行の数

        ''' <summary>
        ''' Starts at None, which equals NotMake, so a header marks no collection-schedule work
        ''' until this is set to DeleteOnly or ReMake.
        ''' </summary>
        Public AutoMake_KaisyuYoteiData As enmAutoMakeKaisyuYotei '回収予定データ自動作成フラグ（プロパティのStr3が1の時、この変数が値を持つ）
        Public GokeiKin_for_KaisyuYoteiData As Decimal            '回収予定データの時の回収金額用変数

        ''' <summary>
        ''' This record belongs to another class's structure and is reset through that structure's
        ''' own Initialize, called from this header's Initialize.
        ''' </summary>
        Public KaisyuMstRec As CLS_M23_Kaisyu.gtypKaisyu          '回収マスタのレコード
        Public KAISYU_CD_TUDO As String
        ''' <summary>
        ''' Initialize resets every header field and replaces Bd with a new empty list. A header
        ''' made only with New or Dim has Bd Nothing, and Clone then fails on Bd.Count.
        ''' </summary>
        Public Sub Initialize()
            KAISYA_CD = ""
            DATA_NO = 0
            SETL_YMD = ""
            MON_SIMYMD = ""
            ' APPROVAL_FL starts at EndApprove, GENKAKE_FL at Kake and TAX_PROC_FL at SeiqSoto. A
            ' new header carries these values until they are set otherwise.
            APPROVAL_FL = FKDef.genmApprovalFl.EndApprove
            APPROVER_CD = ""
            APPROVAL_YMD = ""
            DEN_YMD = ""
            HAIT_YMD = ""
            TIKU_CD = ""
            DEN_NO = 0
            SEQSK_CD = ""
            TOKSK_CD = ""
            TOKSK_NM1 = ""
            TOKSK_NM2 = ""
            UNSOU_CD = ""
            SOUFU_CD = ""
            KOSUU = 0
            MAISUU = 0
            GOTANTOU = ""
            GENKAKE_FL = FKDef.genmGenKakeFl.Kake
            TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto
            JDATA_NO = 0
            JYU_NO = ""
            TOKSK_TNO = ""
            TAN_CD = ""
            BUKA_CD = ""
            JIGYOU_CD = ""
            PROJ_CD = ""
            KENMEI = ""
            NOUNYU_CD = ""
            NOUNYU_NM1 = ""
            NOUNYU_NM2 = ""
            POST_NO = ""
            ADR1 = ""
            ADR2 = ""
            ADR3 = ""
            ADR4 = ""
            TELNO = ""
            FAXNO = ""
            NOUNYU_GOTANTOU = ""
            BUSYO_CD = ""
            BUSYO_NM = ""
            SIME_YMD = ""
            KEIJO_FL = FKDef.genmKeijoFl.Mi
            TEKI_CD = ""
            TEKI_NM1 = ""
            TEKI_NM2 = ""
            ' A header that is never filled in carries currency JPY and a rate of 1, so the rate
            ' is never 0 after Initialize.
            TUKA_CD = "JPY"
            RATE = 1
            SHIP_VIA = ""
            ' This is the only field whose default is label text rather than an empty string.
            VESSEL_NAME_TITLE = "Vessel Name"
            VESSEL_NAME = ""
            MEMO = ""
            CHECK_FL = 0
            DEN_FL = 0
            OKURI_FL = 0
            RABEL_FL = 0
            PACKLIST_FL = 0
            INVOICE_FL = 0
            SYU_LIST_FL = 0
            TENSO_FL = FKDef.genmTensoFl.Mi
            SEIQ_FL = 0
            IMPORT_FL = 0
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            CNTER = -1
            CNTER_Jyu = -1
            ' Both rounding methods start at Down.
            KNG_HSU_FL = FKDef.genmKngHsuFl.Down
            TAX_HSU_FL = FKDef.genmTaxHsuFl.Down
            CNTER_Tok = -1

            ' A new list is made on each call, so a copy of this header taken earlier keeps its
            ' own lines.
            Bd = New List(Of gtypUriBd)
            Bd.Clear()

            KousinSiji = enmKouSiji.Skip
            SYU_EXIST = 0
            SYU_FL = 0
            SYU_MEI_SUR = 0
            SYU_SUMI_MEI_SUR = 0
            SYU_LOCK_FL = 0
            KENPIN_SUR_SITEI_FL = 0
            TIKU_NM = ""
            TOKSK_RM = ""
            TAN_RM = ""
            JIGYOU_RM = ""
            INPMAN_RM = ""

            Max_MEI_SEQ = 0

            APPROVER_NM = ""
            SIME_TYPE = FKDef.genmSimeType.Tuki

            LINE_CNT = 0
            AutoMake_KaisyuYoteiData = enmAutoMakeKaisyuYotei.None
            GokeiKin_for_KaisyuYoteiData = 0
            ' KaisyuMstRec is a structure field, so its own Initialize runs here on this header's
            ' copy.
            KaisyuMstRec.Initialize()
            KAISYU_CD_TUDO = ""
        End Sub

        ''' <summary>
        ''' 値のコピーを行い、コピー内容を返す
        ''' </summary>
        ''' <returns>コピー内容</returns>
        Public Function Clone() As gtypUriHd
            ' MemberwiseClone copies only the Bd reference, not the lines, which is why the loop
            ' below builds a new list for the copy.
            Dim objTypSiireHd As Object = MemberwiseClone()
            Dim HeadCopy As gtypUriHd
            If objTypSiireHd Is Nothing Then
                HeadCopy = New gtypUriHd
            Else
                HeadCopy = DirectCast(objTypSiireHd, gtypUriHd)
            End If

            Dim BdList01 As New List(Of gtypUriBd)
            ' Lines are cloned in order, so line i of the copy matches line i of the original.
            ' With three lines the copy gets three clones, and an empty Bd gives an empty new
            ' list.
            For i As Integer = 0 To Bd.Count - 1
                BdList01.Add(Bd(i).Clone)
            Next i
            ' MemberwiseClone left the original and the copy sharing one list, so the copy now gets
            ' its own list of cloned lines. The instance Clone is called on keeps its list, so
            ' anything holding that list still sees this record's lines.
            HeadCopy.Bd = BdList01

            ' The returned header shares no lines with the source, so changing a line in one
            ' leaves the other as it was.
            Return HeadCopy
        End Function
    End Structure

#End Region

#Region "検索用クラス"

    ''' <summary>
    ''' 検索に使われる検索条件項目が集められたクラス
    ''' </summary>
    ''' <remarks>得意先から売掛マスタの送付先、地区を検索対象としている</remarks>
    Public Structure gtypSearch

        ''' <summary>
        ''' Fields ending in _Fr and _To hold the two ends of a range. Data and order-data numbers
        ''' are Integer, while slip numbers, order numbers, codes and dates are held as strings.
        ''' </summary>
        Public DataNo_Fr As Integer
        Public DataNo_To As Integer
        Public DenNo_Fr As String
        Public DenNo_To As String
        Public GenkakeFl As FKDef.genmGenKakeFl
        Public JDataNo_Fr As Integer
        Public JDataNo_To As Integer
        Public JyuNo_Fr As String
        Public JyuNo_To As String
        Public SeqskCd As String
        Public TokskCd As String
        Public TanCd As String
        Public DenYmd_Fr As String
        Public DenYmd_To As String
        Public SimeYmd_Fr As String
        Public SimeYmd_To As String
        Public ImportFl As Integer
        Public Trk_Ymd_Fr As String
        Public Trk_Ymd_To As String
        Public Inpman As String

        ''' <summary>
        ''' OrderBy is plain text and starts empty.
        ''' </summary>
        Public OrderBy As String

        Public Sub Initialize()
            DataNo_Fr = 0
            DataNo_To = 0
            DenNo_Fr = ""
            DenNo_To = ""
            GenkakeFl = FKDef.genmGenKakeFl.None
            JDataNo_Fr = 0
            JDataNo_To = 0
            JyuNo_Fr = ""
            JyuNo_To = ""
            SeqskCd = ""
            TokskCd = ""
            TanCd = ""
            DenYmd_Fr = ""
            DenYmd_To = ""
            SimeYmd_Fr = ""
            SimeYmd_To = ""
            ' ImportFl starts at -1, unlike the other numeric conditions, which start at 0.
            ' GenkakeFl starts at its None member.
            ImportFl = -1
            Trk_Ymd_Fr = ""
            Trk_Ymd_To = ""
            Inpman = ""

            OrderBy = ""
        End Sub
    End Structure

#End Region

#Region "Read処理"

    ''' <summary>
    ''' 売上テーブルの集計項目を取得する
    ''' </summary>
    ''' <param name="PI_dt">読込対象データのリスト</param>
    ''' <param name="PI_ds">読込結果データセット</param>
    ''' <param name="PO_ErrMsg">エラー内容戻り値</param>
    ''' <returns>0:正常、 0以外：エラー</returns>
    Private Function ReadOther_SumData(ByRef PI_dt As DataTable, ByRef PI_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        ' The return stays -255 on every path except the two success paths at the end. Each
        ' failure exit and the Catch leave it unchanged, so any nonzero value means the summary
        ' tables may be incomplete.
        Dim RtnCod As Integer = -255
        Dim ComRtn As Com01Def.Com01Err
        Dim Sql As New System.Text.StringBuilder()
        ' Numbers are kept as text so they can be joined straight into the SQL without another
        ' conversion.
        Dim DataNoList As New List(Of String)
        Dim Dbstr As String = ""

        Dim JyuDataNoList As New List(Of String)
        Dim JyuDbStr As String = ""
        Try
            ' Cleared first, so a successful call always returns an empty message.
            PO_ErrMsg = ""

            '受注データNoのみのクエリパラメータを生成する
            For i As Integer = 0 To PI_dt.Rows.Count - 1
                ' The line's order number when lines are read, else the header's. The cell is
                ' converted to String. A DBNull here throws and is reported through the Catch below.
                Dim JDATA_NO As String = PI_dt.Rows(i)(If(PI_dt.Columns.Contains("Bd_JDATA_NO"), "Bd_JDATA_NO", "JDATA_NO"))
                ' The test compares text, so a row whose order number converts to "0" is left out.
                ' Sales data with no order adds nothing to the order-side queries.
                If JDATA_NO <> "0" Then
                    ' Duplicates are skipped. Rows with order numbers 5, 0, 5 and 7 give the list
                    ' 5, 7.
                    If Not JyuDataNoList.Contains(JDATA_NO) = True Then
                        JyuDataNoList.Add(JDATA_NO)
                    End If
                End If
            Next i


            ' Joins the list with commas: the list 5, 7 becomes "5,7". This string is used only
            ' when the list holds two or more numbers.
            For i As Integer = 0 To JyuDataNoList.Count - 1
                If JyuDbStr <> "" Then
                    JyuDbStr &= ","
                End If
                JyuDbStr &= JyuDataNoList(i)
            Next i


            'クエリパラメータを生成する
            For i As Integer = 0 To PI_dt.Rows.Count - 1
                ' Every row must have a DATA_NO column. Many line rows of one sales record
                ' collapse into one entry.
                Dim DATA_NO As String = PI_dt.Rows(i)("DATA_NO")
                If DataNoList.Contains(DATA_NO) = False Then
                    DataNoList.Add(DATA_NO)
                End If
            Next i

            ' With no rows there is nothing to query. The method leaves with -255 and an empty
            ' message, so the caller gets a nonzero result without text.
            If DataNoList.Count = 0 Then
                Exit Try
            End If

            'クエリパラメータ生成
            For i As Integer = 0 To DataNoList.Count - 1
                ' The same join as for orders. Dbstr feeds every sales-side IN list below.
                If Dbstr <> "" Then Dbstr &= ","
                Dbstr &= DataNoList(i)
            Next i


            ' One builder is reused for all six queries, so it is emptied before each one. Without
            ' this step a query would carry the previous one's text.
            Sql.Length = 0
            ' Gives one row per sales line that has an order number, with the count and totals of
            ' shipment history for its order line.
            Sql.AppendLine("SELECT ")
            Sql.AppendLine(" UB.DATA_NO, UB.MEI_SEQ, ")
            ' COUNT of a column skips NULLs, so a sales line with no matching shipment gets 0 and
            ' not 1.
            Sql.AppendLine(" COUNT(D08.SYUKKA_NO) AS SyukkaCnt, ")
            ' SUM over no rows is NULL, and IsNull turns it into 0. Shipments of 3 and 4 on the
            ' order line give SyukkaCnt 2 and SyukkaSur 7, and no shipments give 0 and 0.
            Sql.AppendLine(" IsNull( SUM(D08.URI_SUR), 0) AS SyukkaSur, ")
            Sql.AppendLine(" IsNull( SUM(D08.URI_JUR), 0) AS SyukkaJur, ")
            Sql.AppendLine(" IsNull( SUM(D08.URI_KIN), 0) AS SyukkaKin ")
            Sql.AppendLine("FROM ")
            Sql.AppendLine(" D12_URI_BD AS UB ")
            ' The company test sits in the ON clause, so it limits the joined shipments without
            ' dropping sales lines that have none.
            Sql.AppendLine(" LEFT JOIN D08_JYU_SYUKKA AS D08 ON ")
            Sql.AppendLine("   D08.JDATA_NO = UB.JDATA_NO AND ")
            Sql.AppendLine("   D08.JMEI_SEQ = UB.JMEI_SEQ AND ")
            Sql.AppendLine("   D08.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            Sql.AppendLine("WHERE ")
            Sql.AppendLine("  UB.JDATA_NO <> 0 AND ")
            ' One number uses "=" and several use IN. Both forms select the same rows.
            If DataNoList.Count = 1 Then
                Sql.AppendLine("   UB.DATA_NO = " & DataNoList(0) & " AND ")
            Else
                Sql.AppendLine("   UB.DATA_NO IN (" & Dbstr & ") AND ")
            End If
            Sql.AppendLine("   UB.KAISYA_CD  = '" & FK01.gstrKaiCd & "' ")
            Sql.AppendLine("GROUP BY ")
            Sql.AppendLine(" UB.DATA_NO, UB.MEI_SEQ ")
            ' The result is added to PI_ds as the table "Sum_Syukka". Each query below adds its
            ' own named table, and anything reading PI_ds must look up those names.
            ComRtn = m_Com01.ExecuteAdapter(Sql.ToString, PI_ds, "Sum_Syukka")
            Select Case ComRtn
                ' Both Ok and Inv let processing go on. Any other code sets the message and leaves
                ' with -255, skipping the queries that follow.
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                Case Else
                    PO_ErrMsg = "受注出荷履歴の集計に失敗しました。"
                    Exit Try
            End Select

            '売上リレー仕入明細
            Sql.Length = 0
            ' Counts the purchase lines that point back to each sales line. Grouping means only
            ' sales lines with at least one such purchase line appear in "Sum_SirBd".
            Sql.AppendLine("SELECT ")
            Sql.AppendLine(" SB.UDATA_NO, SB.UMEI_SEQ, ")
            Sql.AppendLine(" IsNull( COUNT(SB.MEI_SEQ), 0) AS UriRelaySirMeiCnt ")
            Sql.AppendLine("FROM ")
            Sql.AppendLine(" D32_SIR_BD AS SB ")
            Sql.AppendLine("WHERE ")
            If DataNoList.Count = 1 Then
                Sql.AppendLine("   SB.UDATA_NO = " & DataNoList(0) & " AND ")
            Else
                Sql.AppendLine("   SB.UDATA_NO IN (" & Dbstr & ") AND ")
            End If
            Sql.AppendLine("   SB.KAISYA_CD  = '" & FK01.gstrKaiCd & "' ")
            Sql.AppendLine("GROUP BY ")
            Sql.AppendLine(" SB.UDATA_NO, SB.UMEI_SEQ ")
            ComRtn = m_Com01.ExecuteAdapter(Sql.ToString, PI_ds, "Sum_SirBd")
            Select Case ComRtn
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                Case Else
                    PO_ErrMsg = "仕入明細の集計に失敗しました。"
                    Exit Try
            End Select

            '受注リレー発注明細
            Sql.Length = 0
            ' Counts purchase-order lines per order line for the orders collected above, leaving
            ' out purchase orders in the Pooling state.
            Sql.AppendLine("SELECT ")
            Sql.AppendLine(" HB.JDATA_NO, HB.JMEI_SEQ, ")
            Sql.AppendLine(" IsNull( COUNT(HB.HMEI_SEQ), 0) AS JyuRelayHtuMeiCnt ")
            Sql.AppendLine("FROM ")
            Sql.AppendLine(" D22_HTU_BD AS HB ")
            Sql.AppendLine(" LEFT JOIN D21_HTU_HD AS HH ON ")
            Sql.AppendLine("   HH.HDATA_NO = HB.HDATA_NO AND  ")
            Sql.AppendLine("   HH.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            Sql.AppendLine("WHERE ")
            ' This WHERE test on the joined header means a purchase-order line with no matching
            ' header drops out, because a NULL state fails the <> comparison.
            Sql.AppendLine("   HH.HTU_STATE <> " & CType(FKDef.genmHtuState.Pooling, Integer) & " AND ")
            If JyuDataNoList.Count = 0 Then
                ' With no order numbers an IN list would be empty and the SQL malformed. A fixed
                ' comparison keeps the statement valid, and rows are returned only if some line
                ' carries that number.
                Sql.AppendLine("   HB.JDATA_NO = -10000 AND ")
            ElseIf JyuDataNoList.Count = 1 Then
                Sql.AppendLine("   HB.JDATA_NO = " & JyuDataNoList(0) & " AND ")
            Else
                Sql.AppendLine("   HB.JDATA_NO IN (" & JyuDbStr & ") AND ")
            End If
            Sql.AppendLine("   HB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            Sql.AppendLine("GROUP BY ")
            Sql.AppendLine("  HB.JDATA_NO, HB.JMEI_SEQ ")
            ComRtn = m_Com01.ExecuteAdapter(Sql.ToString, PI_ds, "Sum_JyuRelay_HtuBd")
            Select Case ComRtn
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                Case Else
                    PO_ErrMsg = "受注リレー発注明細の集計に失敗しました。"
                    Exit Try
            End Select

            '受注リレー仕入明細
            Sql.Length = 0
            ' Counts purchase lines per order line. "Sum_JyuRelay_SirBd" is keyed by order number
            ' and order line, not by sales line.
            Sql.AppendLine("SELECT ")
            Sql.AppendLine(" SB.JDATA_NO, SB.JMEI_SEQ, ")
            Sql.AppendLine(" IsNull( COUNT(SB.MEI_SEQ), 0) AS JyuRelaySirMeiCnt ")
            Sql.AppendLine("FROM ")
            Sql.AppendLine(" D32_SIR_BD AS SB ")
            Sql.AppendLine("WHERE ")
            If JyuDataNoList.Count = 0 Then
                Sql.AppendLine("   SB.JDATA_NO = -10000 AND ")
            ElseIf JyuDataNoList.Count = 1 Then
                Sql.AppendLine("   SB.JDATA_NO = " & JyuDataNoList(0) & " AND ")
            Else
                Sql.AppendLine("   SB.JDATA_NO IN (" & JyuDbStr & ") AND ")
            End If
            Sql.AppendLine("   SB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            Sql.AppendLine("GROUP BY ")
            Sql.AppendLine("  SB.JDATA_NO, SB.JMEI_SEQ ")


            ComRtn = m_Com01.ExecuteAdapter(Sql.ToString, PI_ds, "Sum_JyuRelay_SirBd")
            Select Case ComRtn
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                Case Else
                    PO_ErrMsg = "受注リレー仕入明細の集計に失敗しました。"
                    Exit Try
            End Select


            '発注ボディ_最小発注データNoの集計  2017/12/19
            Sql.Length = 0
            ' For each order line, the inner query finds the lowest purchase-order data number.
            ' The outer joins then fetch that purchase order's supplier code and short name.
            Sql.AppendLine("SELECT ")
            Sql.AppendLine(" A.JDATA_NO, A.JMEI_SEQ, ")
            Sql.AppendLine(" IsNull(HH_2.SIRSK_CD, '') AS Htu_SIRSK_CD, ")
            Sql.AppendLine(" IsNull(SK.SIRSK_RM, '') AS Htu_SIRSK_RM ")
            Sql.AppendLine("FROM ")
            Sql.AppendLine("( ")

            Sql.AppendLine("SELECT ")
            Sql.AppendLine(" HB.JDATA_NO, HB.JMEI_SEQ, ")
            Sql.AppendLine(" MIN(HB.HDATA_NO) AS HDATA_NO_Min ")

            Sql.AppendLine("FROM ")

            Sql.AppendLine(" D22_HTU_BD AS HB ")
            Sql.AppendLine(" LEFT JOIN D21_HTU_HD AS HH ON ")
            Sql.AppendLine("   HH.HDATA_NO = HB.HDATA_NO AND  ")
            Sql.AppendLine("   HH.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            Sql.AppendLine("WHERE ")

            If JyuDataNoList.Count = 0 Then
                Sql.AppendLine("   HB.JDATA_NO = -10000 AND ")
            ElseIf JyuDataNoList.Count = 1 Then
                Sql.AppendLine("   HB.JDATA_NO = " & JyuDataNoList(0) & " AND ")
            Else
                Sql.AppendLine("   HB.JDATA_NO IN (" & JyuDbStr & ") AND ")
            End If
            Sql.AppendLine("  HB.KAISYA_CD  = '" & FK01.gstrKaiCd & "' ")
            ' The Pooling test is applied inside the grouping, so a pooled purchase order never
            ' becomes the lowest number.
            Sql.AppendLine("  AND HH.HTU_STATE <> " & CType(FKDef.genmHtuState.Pooling, Integer) & " ")
            Sql.AppendLine("GROUP BY ")
            Sql.AppendLine(" HB.JDATA_NO, HB.JMEI_SEQ ")
            Sql.AppendLine(") AS A ")

            ' LEFT JOINs keep each order line even when the header or supplier master row is
            ' missing, and IsNull then returns empty strings.
            Sql.AppendLine(" LEFT JOIN D21_HTU_HD AS HH_2 ON ")
            Sql.AppendLine("   HH_2.HDATA_NO = A.HDATA_NO_Min AND  ")
            Sql.AppendLine("   HH_2.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            Sql.AppendLine(" LEFT JOIN M42_SIRSK AS SK ON ")
            Sql.AppendLine("   SK.SIRSK_CD = HH_2.SIRSK_CD AND  ")
            Sql.AppendLine("   SK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            ComRtn = m_Com01.ExecuteAdapter(Sql.ToString, PI_ds, "Sum_MinHtu")
            Select Case ComRtn
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                Case Else
                    PO_ErrMsg = "発注ボディ_最小発注データNoの集計に失敗しました。"
                    Exit Try
            End Select


            '仕入ボディ_最小仕入データNoの集計  2017/12/19
            Sql.Length = 0
            ' Does for sales lines what the previous query does for order lines: it takes the
            ' supplier of the lowest-numbered purchase record linked to each sales line.
            Sql.AppendLine("SELECT ")
            Sql.AppendLine(" A.UDATA_NO, A.UMEI_SEQ, ")
            Sql.AppendLine(" IsNull(D31_2.SIRSK_CD, '') AS Sir_SIRSK_CD, ")
            Sql.AppendLine(" IsNull(SK.SIRSK_RM, '') AS Sir_SIRSK_RM ")
            Sql.AppendLine("FROM ")
            Sql.AppendLine("( ")

            Sql.AppendLine("SELECT ")
            Sql.AppendLine(" SB.UDATA_NO, SB.UMEI_SEQ, ")
            ' The lowest purchase data number decides which purchase header supplies the supplier.
            ' Purchase records 30 and 21 on one sales line give 21.
            Sql.AppendLine(" MIN(SB.DATA_NO) AS SDATA_NO_Min ")
            Sql.AppendLine("FROM ")
            Sql.AppendLine(" D32_SIR_BD AS SB ")

            Sql.AppendLine("WHERE ")
            If DataNoList.Count = 1 Then
                Sql.AppendLine("   SB.UDATA_NO = " & DataNoList(0) & " AND ")
            Else
                Sql.AppendLine("   SB.UDATA_NO IN (" & Dbstr & ") AND ")
            End If
            Sql.AppendLine("  SB.KAISYA_CD  = '" & FK01.gstrKaiCd & "' ")
            Sql.AppendLine("GROUP BY ")
            Sql.AppendLine(" SB.UDATA_NO, SB.UMEI_SEQ ")
            Sql.AppendLine(") AS A ")

            Sql.AppendLine(" LEFT JOIN D31_SIR_HD AS D31_2 ON ")
            ' A LEFT JOIN, so a sales line whose lowest purchase header or supplier is missing
            ' still appears, with empty supplier fields.
            Sql.AppendLine("   D31_2.DATA_NO = A.SDATA_NO_Min AND  ")
            Sql.AppendLine("   D31_2.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            Sql.AppendLine(" LEFT JOIN M42_SIRSK AS SK ON ")
            Sql.AppendLine("   SK.SIRSK_CD = D31_2.SIRSK_CD AND  ")
            Sql.AppendLine("   SK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            ComRtn = m_Com01.ExecuteAdapter(Sql.ToString, PI_ds, "Sum_MinSir")
            Select Case ComRtn
                ' Ok sets success and leaves directly. Inv falls through to the assignment below,
                ' so it succeeds too.
                Case Com01Def.Com01Err.Ok
                    RtnCod = 0
                    Exit Try

                Case Com01Def.Com01Err.Inv

                Case Else
                    PO_ErrMsg = "仕入ボディ_最小仕入データNoの集計に失敗しました。"
                    Exit Try
            End Select

            ' Reached only when the last query returned Inv.
            RtnCod = 0

        Catch ex As Exception
            'エラー発生時処理
            Dim Err As New System.Diagnostics.StackTrace()
            ' The StackTrace is built inside this method, so frame 0 is this method. The message
            ' adds the class and method name after a blank line.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & Err.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & Err.GetFrame(0).GetMethod.Name
        End Try

        ' 0 means all six tables were added to PI_ds. Any other value comes with the message in
        ' PO_ErrMsg, which is empty only when the input table had no rows.
        Return RtnCod
    End Function

#End Region


End Class
