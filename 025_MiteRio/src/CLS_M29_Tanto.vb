Option Strict On
Option Explicit On

Imports System.Text

Public Class CLS_M29_Tanto

    Private Const C_CLASS_NAME As String = "CLS_M29_Tanto"

    ''' <summary>
    ''' Database helper that carries every query, command and transaction call in this class. The
    ''' constructor rejects Nothing, so no method here checks it again before use.
    ''' </summary>
    Public m_Com01 As Com01
    ''' <summary>
    ''' Holds the search conditions that FncMakeSqlRead turns into the WHERE and ORDER BY clauses.
    ''' Callers fill it before calling either GetTanto overload. GetOneTanto resets and overwrites
    ''' it, so any conditions set before a GetOneTanto call are gone afterwards.
    ''' </summary>
    Public m_Joken As gtypSearch


    '-------------------------------------------------------------------------------
    '  構造体定義
    '-------------------------------------------------------------------------------

#Region "構造体"
    ''' <summary>
    ''' 検索条件格納構造体
    ''' </summary>
    Public Structure gtypSearch
        ' 検索条件
        Dim Cd1 As String           '担当者コード(1)
        ''' <summary>
        ''' Cd1 and Cd2 form an inclusive range on TN.TAN_CD, using &gt;= and &lt;=. A blank end
        ''' leaves that side open. Setting both to the same code selects that one code, which is how
        ''' GetOneTanto finds a single record.
        ''' </summary>
        Dim Cd2 As String           '担当者コード(2)
        ''' <summary>
        ''' Produces TN.TAN_CD &lt;&gt; value, so it drops the one code given from the result. It
        ''' does not take a list.
        ''' </summary>
        Dim Cd_Not As String        '担当者コード(One Of)
        ''' <summary>
        ''' Nm_Like and Rm_Like are wrapped in % on both sides, so they match anywhere in TAN_NM or
        ''' TAN_RM. Their text passes through Com06_ForSql rather than FncSqlStr.
        ''' </summary>
        Dim Nm_Like As String       '担当者名称(部分一致)
        Dim Rm_Like As String       '担当者略称(部分一致)
        ''' <summary>
        ''' Compared with the staff row's own TN.BUKA_CD, using an exact match.
        ''' </summary>
        Dim BukaCd As String        '部課コード
        ''' <summary>
        ''' Compared with BK.JIGYOU_CD from the left-joined department row. A staff member whose
        ''' department has no match has NULL there, so that staff member never passes this filter
        ''' while it is set.
        ''' </summary>
        Dim JigyouCd As String      '事業所コード
        ''' <summary>
        ''' The value All adds no condition. Any other value is written as its numeric value inside
        ''' quotes and compared with TN.SIYO_KBN.
        ''' </summary>
        Dim SiyoKbn As MstDef.defFindSiyoKbn    '使用区分
        ''' <summary>
        ''' TrkDate1 and TrkDate2 are inclusive string bounds on TN.TRK_YMD, each escaped with
        ''' FncSqlStr. A blank bound leaves that side open. MntDate1 and MntDate2 work the same way
        ''' on TN.MNT_YMD.
        ''' </summary>
        Dim TrkDate1 As String      '登録日付(1)
        Dim TrkDate2 As String      '登録日付(2)
        Dim MntDate1 As String      '更新日付(1)
        Dim MntDate2 As String      '更新日付(2)
        ''' <summary>
        ''' Exact match on TN.INPMAN when not blank.
        ''' </summary>
        Dim Inpman As String        '入力者
        ''' <summary>
        ''' -1 means no counter filter. Any other value requires TN.CNTER to equal it and is written
        ''' unquoted.
        ''' </summary>
        Dim Cnter As Integer        'カウンタ

        ' ORDER条件
        Dim Junjo As Integer        '並び順

        ''' <summary>
        ''' 初期化
        ''' </summary>
        Public Sub Initialize()
            ' Puts every field back to its "no filter" value: blank strings, SiyoKbn All, Cnter -1
            ' and Junjo 0. After this, FncMakeSqlRead emits only the company condition and an
            ' ascending sort by code.
            Cd1 = ""
            Cd2 = ""
            Cd_Not = ""
            Nm_Like = ""
            Rm_Like = ""
            BukaCd = ""
            JigyouCd = ""
            SiyoKbn = MstDef.defFindSiyoKbn.All
            TrkDate1 = ""
            TrkDate2 = ""
            MntDate1 = ""
            MntDate2 = ""
            Inpman = ""
            Cnter = -1

            Junjo = 0
        End Sub

    End Structure

    ''' <summary>
    ''' メンバー構造体
    ''' </summary>
    Public Structure gtypTanto
        ''' <summary>
        ''' Staff code. Together with the global company code it identifies the row. FncInsert
        ''' writes it, and FncUpdate and FncDelete use it only in their WHERE clause, so an update
        ''' can never change it.
        ''' </summary>
        Dim CD As String                        '担当者コード
        Dim NM As String                        '担当者名
        Dim RM As String                        '備考
        Dim ALPHA_NM As String                  '担当者名（英字）
        Dim GAZO_FILE_NM As String              '画像ファイル名
        ''' <summary>
        ''' Only BUKA_CD is written back by FncInsert and FncUpdate. BUKA_RM, JIGYOU_CD and
        ''' JIGYOU_RM come from the joins in FncMakeSqlRead and are not written by either method.
        ''' </summary>
        Dim BUKA_CD As String                   '部課コード
        Dim BUKA_RM As String                   '部課略称
        Dim JIGYOU_CD As String                 '事業所コード
        Dim JIGYOU_RM As String                 '事業所略称
        Dim PASS As String                      'パスワード
        ''' <summary>
        ''' SetToStruct trims the three mail fields when reading. The other name and code strings
        ''' keep any trailing spaces as stored.
        ''' </summary>
        Dim MAIL As String                       'メールアドレス
        Dim MAIL_ACCOUNT As String               'メールアカウント
        Dim MAIL_PASS As String                  'メールパスワード
        ''' <summary>
        ''' Written unquoted as a number by FncInsert and FncUpdate. The read query also derives
        ''' SIYO_KBN_NM, giving one label for 1 and the other label for any other value.
        ''' </summary>
        Dim SIYO_KBN As Integer                 '使用区分

        ''' <summary>
        ''' The MIT, JYU, URI, HTU and SIR groups share the same ten-field shape: a not-required
        ''' flag and amount, then first-stage and final-stage flag, amount, main approver and
        ''' substitute approver. SetToStruct, FncInsert and FncUpdate all handle the five groups in
        ''' the same order, so a field added to one group must be added in all three methods.
        ''' </summary>
        Dim MIT_NOT_APPROVAL_FL As Integer          '見積承認金額不要フラグ
        Dim MIT_NOT_APPROVAL_KIN As Decimal         '見積承認金額不要金額
        Dim MIT_FIRST_APPROVAL_FL As Integer        '見積１次承認権限フラグ
        Dim MIT_FIRST_APPROVAL_KIN As Decimal       '見積１次承認権限金額
        ''' <summary>
        ''' Approver fields hold staff codes of other M29_TANTO rows. FncDeleteCheck searches all
        ''' twenty approver columns and refuses to delete a staff member named in any of them.
        ''' </summary>
        Dim MIT_FIRST_APPROVER_MAIN As String       '見積１次承認権限承認者
        Dim MIT_FIRST_APPROVER_SUB As String        '見積１次承認権限代理承認者
        Dim MIT_END_APPROVAL_FL As Integer          '見積最終承認権限フラグ
        Dim MIT_END_APPROVAL_KIN As Decimal         '見積最終承認権限金額
        Dim MIT_END_APPROVER_MAIN As String         '見積最終承認権限承認者
        Dim MIT_END_APPROVER_SUB As String          '見積最終承認権限代理承認者

        Dim JYU_NOT_APPROVAL_FL As Integer          '受注承認金額不要フラグ
        Dim JYU_NOT_APPROVAL_KIN As Decimal         '受注承認金額不要金額
        Dim JYU_FIRST_APPROVAL_FL As Integer        '受注１次承認権限フラグ
        Dim JYU_FIRST_APPROVAL_KIN As Decimal       '受注１次承認権限金額
        Dim JYU_FIRST_APPROVER_MAIN As String       '受注１次承認権限承認者
        Dim JYU_FIRST_APPROVER_SUB As String        '受注１次承認権限代理承認者
        Dim JYU_END_APPROVAL_FL As Integer          '受注最終承認権限フラグ
        Dim JYU_END_APPROVAL_KIN As Decimal         '受注最終承認権限金額
        Dim JYU_END_APPROVER_MAIN As String         '受注最終承認権限承認者
        Dim JYU_END_APPROVER_SUB As String          '受注最終承認権限代理承認者

        Dim URI_NOT_APPROVAL_FL As Integer          '売上承認金額不要フラグ
        Dim URI_NOT_APPROVAL_KIN As Decimal         '売上承認金額不要金額
        Dim URI_FIRST_APPROVAL_FL As Integer        '売上１次承認権限フラグ
        Dim URI_FIRST_APPROVAL_KIN As Decimal       '売上１次承認権限金額
        Dim URI_FIRST_APPROVER_MAIN As String       '売上１次承認権限承認者
        Dim URI_FIRST_APPROVER_SUB As String        '売上１次承認権限代理承認者
        Dim URI_END_APPROVAL_FL As Integer          '売上最終承認権限フラグ
        Dim URI_END_APPROVAL_KIN As Decimal         '売上最終承認権限金額
        Dim URI_END_APPROVER_MAIN As String         '売上最終承認権限承認者
        Dim URI_END_APPROVER_SUB As String          '売上最終承認権限代理承認者

        Dim HTU_NOT_APPROVAL_FL As Integer          '発注承認金額不要フラグ
        Dim HTU_NOT_APPROVAL_KIN As Decimal         '発注承認金額不要金額
        Dim HTU_FIRST_APPROVAL_FL As Integer        '発注１次承認権限フラグ
        Dim HTU_FIRST_APPROVAL_KIN As Decimal       '発注１次承認権限金額
        Dim HTU_FIRST_APPROVER_MAIN As String       '発注１次承認権限承認者
        Dim HTU_FIRST_APPROVER_SUB As String        '発注１次承認権限代理承認者
        Dim HTU_END_APPROVAL_FL As Integer          '発注最終承認権限フラグ
        Dim HTU_END_APPROVAL_KIN As Decimal         '発注最終承認権限金額
        Dim HTU_END_APPROVER_MAIN As String         '発注最終承認権限承認者
        Dim HTU_END_APPROVER_SUB As String          '発注最終承認権限代理承認者

        Dim SIR_NOT_APPROVAL_FL As Integer          '仕入承認金額不要フラグ
        Dim SIR_NOT_APPROVAL_KIN As Decimal         '仕入承認金額不要金額
        Dim SIR_FIRST_APPROVAL_FL As Integer        '仕入１次承認権限フラグ
        Dim SIR_FIRST_APPROVAL_KIN As Decimal       '仕入１次承認権限金額
        Dim SIR_FIRST_APPROVER_MAIN As String       '仕入１次承認権限承認者
        Dim SIR_FIRST_APPROVER_SUB As String        '仕入１次承認権限代理承認者
        Dim SIR_END_APPROVAL_FL As Integer          '仕入最終承認権限フラグ
        Dim SIR_END_APPROVAL_KIN As Decimal         '仕入最終承認権限金額
        Dim SIR_END_APPROVER_MAIN As String         '仕入最終承認権限承認者
        Dim SIR_END_APPROVER_SUB As String          '仕入最終承認権限代理承認者

        ''' <summary>
        ''' Date text as produced by SetToStruct. When FncInsert receives a blank TRK_YMD or
        ''' MNT_YMD, and when FncUpdate receives a blank MNT_YMD, the value from
        ''' gcnnMain.GetSvrTime(False) is used instead.
        ''' </summary>
        Dim TRK_YMD As String                   '登録日付
        Dim MNT_YMD As String                   '更新日付
        Dim INPMAN As String                    '入力者
        ''' <summary>
        ''' Row counter used for concurrency checks. SetToStruct reads it, FncUpdate hands it to
        ''' FncLockMyRec, which must find the same stored value, and the UPDATE then adds 1 to the
        ''' stored counter. FncInsert always stores 0.
        ''' </summary>
        Dim CNTER As Integer                    'カウンタ

        Dim KousinSiji As MstDef.defKousin      '更新指示

        ''' <summary>
        ''' 初期化
        ''' </summary>
        Public Sub Initialize()
            ' Resets every field to blank or zero, with SIYO_KBN SiyoOn, CNTER -1 and KousinSiji
            ' Skip. SetToStruct calls this first, so fields the row does not supply keep these
            ' defaults.
            CD = ""
            NM = ""
            RM = ""
            ALPHA_NM = ""
            GAZO_FILE_NM = ""
            BUKA_CD = ""
            BUKA_RM = ""
            JIGYOU_CD = ""
            JIGYOU_RM = ""
            PASS = ""
            MAIL = ""
            MAIL_ACCOUNT = ""
            MAIL_PASS = ""
            ' A freshly initialized record is marked as in use (SiyoOn) unless the caller changes
            ' it.
            SIYO_KBN = MstDef.defSiyoKBN.SiyoOn

            MIT_NOT_APPROVAL_FL = 0
            MIT_NOT_APPROVAL_KIN = Decimal.Zero
            MIT_FIRST_APPROVAL_FL = 0
            MIT_FIRST_APPROVAL_KIN = Decimal.Zero
            MIT_FIRST_APPROVER_MAIN = ""
            MIT_FIRST_APPROVER_SUB = ""
            MIT_END_APPROVAL_FL = 0
            MIT_END_APPROVAL_KIN = Decimal.Zero
            MIT_END_APPROVER_MAIN = ""
            MIT_END_APPROVER_SUB = ""

            JYU_NOT_APPROVAL_FL = 0
            JYU_NOT_APPROVAL_KIN = Decimal.Zero
            JYU_FIRST_APPROVAL_FL = 0
            JYU_FIRST_APPROVAL_KIN = Decimal.Zero
            JYU_FIRST_APPROVER_MAIN = ""
            JYU_FIRST_APPROVER_SUB = ""
            JYU_END_APPROVAL_FL = 0
            JYU_END_APPROVAL_KIN = Decimal.Zero
            JYU_END_APPROVER_MAIN = ""
            JYU_END_APPROVER_SUB = ""

            URI_NOT_APPROVAL_FL = 0
            URI_NOT_APPROVAL_KIN = Decimal.Zero
            URI_FIRST_APPROVAL_FL = 0
            URI_FIRST_APPROVAL_KIN = Decimal.Zero
            URI_FIRST_APPROVER_MAIN = ""
            URI_FIRST_APPROVER_SUB = ""
            URI_END_APPROVAL_FL = 0
            URI_END_APPROVAL_KIN = Decimal.Zero
            URI_END_APPROVER_MAIN = ""
            URI_END_APPROVER_SUB = ""

            HTU_NOT_APPROVAL_FL = 0
            HTU_NOT_APPROVAL_KIN = Decimal.Zero
            HTU_FIRST_APPROVAL_FL = 0
            HTU_FIRST_APPROVAL_KIN = Decimal.Zero
            HTU_FIRST_APPROVER_MAIN = ""
            HTU_FIRST_APPROVER_SUB = ""
            HTU_END_APPROVAL_FL = 0
            HTU_END_APPROVAL_KIN = Decimal.Zero
            HTU_END_APPROVER_MAIN = ""
            HTU_END_APPROVER_SUB = ""

            SIR_NOT_APPROVAL_FL = 0
            SIR_NOT_APPROVAL_KIN = Decimal.Zero
            SIR_FIRST_APPROVAL_FL = 0
            SIR_FIRST_APPROVAL_KIN = Decimal.Zero
            SIR_FIRST_APPROVER_MAIN = ""
            SIR_FIRST_APPROVER_SUB = ""
            SIR_END_APPROVAL_FL = 0
            SIR_END_APPROVAL_KIN = Decimal.Zero
            SIR_END_APPROVER_MAIN = ""
            SIR_END_APPROVER_SUB = ""

            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            ' -1 is the value FncLockMyRec treats as "do not compare counters". A record passed to
            ' FncUpdate without CNTER being filled from a read therefore skips the counter
            ' comparison.
            CNTER = -1

            KousinSiji = MstDef.defKousin.Skip
        End Sub

    End Structure
#End Region
    'New
    ' Return値 : NA
    ' 機能説明 : コンストラクタ
    Public Sub New(ByRef PI_Com01 As Com01)
        ' Fails construction immediately, so every method can call m_Com01 without a Nothing
        ' check.
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M29_Tanto初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
        ' Starts with no filters, so a GetTanto call right after construction returns every staff
        ' row of the current company sorted by code.
        Call m_Joken.Initialize()
    End Sub

    ''' <summary>
    ''' SQLの文字列リテラルに埋め込む値の単一引用符をエスケープする
    ''' </summary>
    ''' <param name="PI_Value">埋め込む値</param>
    ''' <returns>エスケープ後の値</returns>
    Private Shared Function FncSqlStr(ByVal PI_Value As String) As String
        ' Doubles each single quote so the value stays inside one '...' literal; for example ab'c
        ' becomes ab''c. This is applied to codes, approver codes and dates, while names and other
        ' free text go through Com06_ForSql instead.
        Return Replace(PI_Value, "'", "''")
    End Function

    ''' <summary>
    ''' 担当者データを指定された条件で取得し指定されたリストに格納する
    ''' </summary>
    ''' <param name="PO_DataList">格納先リスト(Nothing不可/Clearされる)</param>
    ''' <param name="PO_ErrMsg">エラー時メッセージ格納先</param>
    ''' <returns>0=正常終了  0以外=異常終了</returns>
    Public Function GetTanto(ByRef PO_DataList As List(Of gtypTanto), _
                             ByRef PO_ErrMsg As String) As Integer

        ' Validates the list, clears it, builds SQL from m_Joken, fills a fresh DataSet and copies
        ' each row into the list. Returns 0 on success and 15 when the query matches no rows. It
        ' returns -255 when the list is Nothing, the read fails or an exception occurs, and
        ' PO_ErrMsg is set in each of those cases.
        Dim udtAdp As Com01Def.Com01Err
        Dim strSQL As String
        Dim dsData As DataSet = Nothing
        Const THIS_METHOD_NAME As String = "GetTanto"
        ' One structure is reused for every row. Because gtypTanto is a Structure, List.Add stores
        ' a copy, so filling the next row does not change entries already added.
        Dim udtStruct As gtypTanto = Nothing

        ' Starting at -255 means every Exit Try taken before the success assignment returns a
        ' failure without extra code.
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""
            '----------------------------------------------------------------
            '   引数チェック
            '----------------------------------------------------------------
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "担当者データを設定するリストがNothingです"
                Exit Try
            End If
            '----------------------------------------------------------------
            '   データ取得
            '----------------------------------------------------------------
            PO_DataList.Clear()
            'データ取得
            strSQL = ""
            ' The SQL reflects m_Joken as it stands at this moment.
            strSQL = Me.FncMakeSqlRead()                 'sql文作成
            '----------------------------------------------------------------
            '   データ取得
            '----------------------------------------------------------------
            dsData = New DataSet
            ' The table name passed is empty, and the loop below reads Tables(0) of this DataSet.
            udtAdp = m_Com01.ExecuteAdapter(strSQL, dsData, "")
            ' Results below Ok are treated as read failures. Inv is not below Ok, so it is tested
            ' separately next as the no-matching-row case.
            If udtAdp < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "担当者マスタの読み込みに失敗しました。"
                Exit Try
            End If
            If udtAdp = Com01Def.Com01Err.Inv Then
                ' No rows gives 15 with the list already cleared, so callers see an empty list.
                intRtn = 15 : dsData.Dispose() : dsData = Nothing
                Exit Try
            End If
            '構造体に格納し出力用リストに追加
            For intIndex As Integer = 0 To dsData.Tables(0).Rows.Count - 1
                ' SetToStruct casts with CType, so a DBNull column throws. The Catch then returns
                ' -255, and the rows added before the failing one stay in the list.
                Call SetToStruct(dsData.Tables(0).Rows(intIndex), udtStruct)
                Call PO_DataList.Add(udtStruct)
            Next

            dsData.Dispose() : dsData = Nothing
            intRtn = 0
        Catch ex As Exception
            ' The message combines the exception text with the type and name of the method at
            ' stack frame 0, which is this method itself.
            Dim udtStack As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & udtStack.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                & udtStack.GetFrame(0).GetMethod.Name
        Finally
            Try
                ' Disposes the DataSet only when an early exit or exception left it set. Dispose
                ' errors are swallowed so they cannot replace the result already decided.
                If dsData IsNot Nothing Then dsData.Dispose()
            Catch ex As Exception
                '紐付く例外なし
            End Try
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' DataRowの内容をstructure(gtypTanto)にセットし直す
    ''' </summary>
    ''' <param name="PI_DataRow">(I) セット元のrow</param>
    ''' <param name="PO_Struct">(O) 設定先のStructure</param>
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypTanto)
        ' Initialize runs first so fields not present in the row, such as KousinSiji, get their
        ' defaults instead of values from the previous row. Every read uses the column names
        ' produced by FncMakeSqlRead: TN.* plus the BUKA_RM, JIGYOU_CD and JIGYOU_RM aliases,
        ' which IsNull turns into '' when a join finds nothing.
        PO_Struct.Initialize()
        With PI_DataRow
            PO_Struct.CD = CType(.Item("TAN_CD"), String)                                '担当者コード
            PO_Struct.NM = CType(.Item("TAN_NM"), String)                                '担当者名
            PO_Struct.RM = CType(.Item("TAN_RM"), String)                                '備考
            PO_Struct.ALPHA_NM = CType(.Item("ALPHA_NM"), String)                        '担当者名(英字)
            PO_Struct.GAZO_FILE_NM = CType(.Item("GAZO_FILE_NM"), String)                '画像ファイル名
            PO_Struct.BUKA_CD = CType(.Item("BUKA_CD"), String)                          '部課コード
            PO_Struct.BUKA_RM = CType(.Item("BUKA_RM"), String)                          '部課略称
            PO_Struct.JIGYOU_CD = CType(.Item("JIGYOU_CD"), String)                      '事業所コード
            PO_Struct.JIGYOU_RM = CType(.Item("JIGYOU_RM"), String)                      '事業所略称
            PO_Struct.PASS = CType(.Item("PASS"), String)                                'パスワード
            ' MAIL, MAIL_ACCOUNT, MAIL_PASS and all approver codes are trimmed on read. An
            ' approver code padded with spaces in storage therefore comes back without them.
            PO_Struct.MAIL = CType(.Item("MAIL"), String).Trim                           'メールアドレス
            PO_Struct.MAIL_ACCOUNT = CType(.Item("MAIL_ACCOUNT"), String).Trim           'メールアカウント
            PO_Struct.MAIL_PASS = CType(.Item("MAIL_PASS"), String).Trim                 'メールパスワード

            ' Flags are cast to Integer and amounts to Decimal. A NULL in any of these columns
            ' throws, because CType cannot convert DBNull.
            PO_Struct.MIT_NOT_APPROVAL_FL = CType(.Item("MIT_NOT_APPROVAL_FL"), Integer)            '見積承認金額不要
            PO_Struct.MIT_NOT_APPROVAL_KIN = CType(.Item("MIT_NOT_APPROVAL_KIN"), Decimal)          '見積承認金額不要金額
            PO_Struct.MIT_FIRST_APPROVAL_FL = CType(.Item("MIT_FIRST_APPROVAL_FL"), Integer)        '見積１次承認権限
            PO_Struct.MIT_FIRST_APPROVAL_KIN = CType(.Item("MIT_FIRST_APPROVAL_KIN"), Decimal)      '見積１次承認権限金額
            PO_Struct.MIT_FIRST_APPROVER_MAIN = CType(.Item("MIT_FIRST_APPROVER_MAIN"), String).Trim      '見積１次承認者
            PO_Struct.MIT_FIRST_APPROVER_SUB = CType(.Item("MIT_FIRST_APPROVER_SUB"), String).Trim        '見積１次代理承認者
            PO_Struct.MIT_END_APPROVAL_FL = CType(.Item("MIT_END_APPROVAL_FL"), Integer)            '見積最終承認権限
            PO_Struct.MIT_END_APPROVAL_KIN = CType(.Item("MIT_END_APPROVAL_KIN"), Decimal)          '見積最終承認権限金額
            PO_Struct.MIT_END_APPROVER_MAIN = CType(.Item("MIT_END_APPROVER_MAIN"), String).Trim          '見積最終承認者
            PO_Struct.MIT_END_APPROVER_SUB = CType(.Item("MIT_END_APPROVER_SUB"), String).Trim            '見積最終代理承認者

            PO_Struct.JYU_NOT_APPROVAL_FL = CType(.Item("JYU_NOT_APPROVAL_FL"), Integer)            '受注承認金額不要
            PO_Struct.JYU_NOT_APPROVAL_KIN = CType(.Item("JYU_NOT_APPROVAL_KIN"), Decimal)          '受注承認金額不要金額
            PO_Struct.JYU_FIRST_APPROVAL_FL = CType(.Item("JYU_FIRST_APPROVAL_FL"), Integer)        '受注１次承認権限
            PO_Struct.JYU_FIRST_APPROVAL_KIN = CType(.Item("JYU_FIRST_APPROVAL_KIN"), Decimal)      '受注１次承認権限金額
            PO_Struct.JYU_FIRST_APPROVER_MAIN = CType(.Item("JYU_FIRST_APPROVER_MAIN"), String).Trim      '受注１次承認者
            PO_Struct.JYU_FIRST_APPROVER_SUB = CType(.Item("JYU_FIRST_APPROVER_SUB"), String).Trim        '受注１次代理承認者
            PO_Struct.JYU_END_APPROVAL_FL = CType(.Item("JYU_END_APPROVAL_FL"), Integer)            '受注最終承認権限
            PO_Struct.JYU_END_APPROVAL_KIN = CType(.Item("JYU_END_APPROVAL_KIN"), Decimal)          '受注最終承認権限金額
            PO_Struct.JYU_END_APPROVER_MAIN = CType(.Item("JYU_END_APPROVER_MAIN"), String).Trim          '受注最終承認者
            PO_Struct.JYU_END_APPROVER_SUB = CType(.Item("JYU_END_APPROVER_SUB"), String).Trim            '受注最終代理承認者

            PO_Struct.URI_NOT_APPROVAL_FL = CType(.Item("URI_NOT_APPROVAL_FL"), Integer)            '売上承認金額不要
            PO_Struct.URI_NOT_APPROVAL_KIN = CType(.Item("URI_NOT_APPROVAL_KIN"), Decimal)          '売上承認金額不要金額
            PO_Struct.URI_FIRST_APPROVAL_FL = CType(.Item("URI_FIRST_APPROVAL_FL"), Integer)        '売上１次承認権限
            PO_Struct.URI_FIRST_APPROVAL_KIN = CType(.Item("URI_FIRST_APPROVAL_KIN"), Decimal)      '売上１次承認権限金額
            PO_Struct.URI_FIRST_APPROVER_MAIN = CType(.Item("URI_FIRST_APPROVER_MAIN"), String).Trim      '売上１次承認者
            PO_Struct.URI_FIRST_APPROVER_SUB = CType(.Item("URI_FIRST_APPROVER_SUB"), String).Trim        '売上１次代理承認者
            PO_Struct.URI_END_APPROVAL_FL = CType(.Item("URI_END_APPROVAL_FL"), Integer)            '売上最終承認権限
            PO_Struct.URI_END_APPROVAL_KIN = CType(.Item("URI_END_APPROVAL_KIN"), Decimal)          '売上最終承認権限金額
            PO_Struct.URI_END_APPROVER_MAIN = CType(.Item("URI_END_APPROVER_MAIN"), String).Trim          '売上最終承認者
            PO_Struct.URI_END_APPROVER_SUB = CType(.Item("URI_END_APPROVER_SUB"), String).Trim            '売上最終代理承認者

            PO_Struct.HTU_NOT_APPROVAL_FL = CType(.Item("HTU_NOT_APPROVAL_FL"), Integer)            '発注承認金額不要
            PO_Struct.HTU_NOT_APPROVAL_KIN = CType(.Item("HTU_NOT_APPROVAL_KIN"), Decimal)          '発注承認金額不要金額
            PO_Struct.HTU_FIRST_APPROVAL_FL = CType(.Item("HTU_FIRST_APPROVAL_FL"), Integer)        '発注１次承認権限
            PO_Struct.HTU_FIRST_APPROVAL_KIN = CType(.Item("HTU_FIRST_APPROVAL_KIN"), Decimal)      '発注１次承認権限金額
            PO_Struct.HTU_FIRST_APPROVER_MAIN = CType(.Item("HTU_FIRST_APPROVER_MAIN"), String).Trim      '発注１次承認者
            PO_Struct.HTU_FIRST_APPROVER_SUB = CType(.Item("HTU_FIRST_APPROVER_SUB"), String).Trim        '発注１次代理承認者
            PO_Struct.HTU_END_APPROVAL_FL = CType(.Item("HTU_END_APPROVAL_FL"), Integer)            '発注最終承認権限
            PO_Struct.HTU_END_APPROVAL_KIN = CType(.Item("HTU_END_APPROVAL_KIN"), Decimal)          '発注最終承認権限金額
            PO_Struct.HTU_END_APPROVER_MAIN = CType(.Item("HTU_END_APPROVER_MAIN"), String).Trim          '発注最終承認者
            PO_Struct.HTU_END_APPROVER_SUB = CType(.Item("HTU_END_APPROVER_SUB"), String).Trim            '発注最終代理承認者

            PO_Struct.SIR_NOT_APPROVAL_FL = CType(.Item("SIR_NOT_APPROVAL_FL"), Integer)            '仕入承認金額不要
            PO_Struct.SIR_NOT_APPROVAL_KIN = CType(.Item("SIR_NOT_APPROVAL_KIN"), Decimal)          '仕入承認金額不要金額
            PO_Struct.SIR_FIRST_APPROVAL_FL = CType(.Item("SIR_FIRST_APPROVAL_FL"), Integer)        '仕入１次承認権限
            PO_Struct.SIR_FIRST_APPROVAL_KIN = CType(.Item("SIR_FIRST_APPROVAL_KIN"), Decimal)      '仕入１次承認権限金額
            PO_Struct.SIR_FIRST_APPROVER_MAIN = CType(.Item("SIR_FIRST_APPROVER_MAIN"), String).Trim      '仕入１次承認者
            PO_Struct.SIR_FIRST_APPROVER_SUB = CType(.Item("SIR_FIRST_APPROVER_SUB"), String).Trim        '仕入１次代理承認者
            PO_Struct.SIR_END_APPROVAL_FL = CType(.Item("SIR_END_APPROVAL_FL"), Integer)            '仕入最終承認権限
            PO_Struct.SIR_END_APPROVAL_KIN = CType(.Item("SIR_END_APPROVAL_KIN"), Decimal)          '仕入最終承認権限金額
            PO_Struct.SIR_END_APPROVER_MAIN = CType(.Item("SIR_END_APPROVER_MAIN"), String).Trim          '仕入最終承認者
            PO_Struct.SIR_END_APPROVER_SUB = CType(.Item("SIR_END_APPROVER_SUB"), String).Trim            '仕入最終代理承認者

            PO_Struct.SIYO_KBN = CType(.Item("SIYO_KBN"), Integer)                       '使用区分
            ' Dates are formatted with the invariant culture as yyyy/MM/dd HH:mm:ss, so the text
            ' does not depend on the machine's regional settings. FncInsert and FncUpdate accept
            ' this same text back.
            PO_Struct.TRK_YMD = CType(.Item("TRK_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", Globalization.DateTimeFormatInfo.InvariantInfo)                    '登録日付
            PO_Struct.MNT_YMD = CType(.Item("MNT_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", Globalization.DateTimeFormatInfo.InvariantInfo)                    '更新日付
            PO_Struct.INPMAN = CType(.Item("INPMAN"), String)                            '入力者
            ' The counter read here is what FncUpdate later expects FncLockMyRec to find
            ' unchanged.
            PO_Struct.CNTER = CType(.Item("CNTER"), Integer)                             'カウンタ
        End With
    End Sub

    ''' <summary>
    ''' 担当者データを指定された条件で取得し指定されたDataSetにセットする
    ''' </summary>
    ''' <param name="PO_Ds">データセットを設定</param>
    ''' <param name="PI_TableNm">DataSetに設定するテーブル名</param>
    ''' <param name="PO_ErrMsg">エラー時メッセージ格納先</param>
    ''' <returns>0=正常終了  0以外=異常終了</returns>
    Public Function GetTanto(ByRef PO_Ds As DataSet, _
                             ByRef PI_TableNm As String, _
                             ByRef PO_ErrMsg As String) As Integer

        ' Same query as the list overload, but the rows go straight into the caller's DataSet
        ' under PI_TableNm instead of into structures. Return codes match the list overload: 0 for
        ' success, 15 for no rows and -255 otherwise. PO_ErrMsg is assigned only on the error
        ' paths.
        Dim udtAdp As Com01Def.Com01Err
        Dim strSQL As String
        Const THIS_METHOD_NAME As String = "GetTanto"

        Dim intRtn As Integer = -255

        Try
            '----------------------------------------------------------------
            '   引数チェック
            '----------------------------------------------------------------
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "担当者データを設定するDataSetがNothingです"
                Exit Try
            End If
            '----------------------------------------------------------------
            '   データ取得
            '----------------------------------------------------------------
            strSQL = ""
            ' The query again reflects the current m_Joken, so callers set conditions before
            ' calling this overload too.
            strSQL = Me.FncMakeSqlRead()                 'sql文作成
            '----------------------------------------------------------------
            '   データ取得
            '----------------------------------------------------------------
            udtAdp = m_Com01.ExecuteAdapter(strSQL, PO_Ds, PI_TableNm)
            If udtAdp < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "担当者マスタの読み込みに失敗しました。"
                Exit Try
            End If
            ' No matching rows returns 15. No message is set and the DataSet stays with the
            ' caller.
            If udtAdp = Com01Def.Com01Err.Inv Then
                intRtn = 15
                Exit Try
            End If

            intRtn = 0
        Catch ex As Exception
            Dim udtStack As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & udtStack.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                & udtStack.GetFrame(0).GetMethod.Name
        End Try

        Return intRtn
    End Function

    'FNC
    ' Return値 : String      (sql住所                       )
    ' 機能説明 : Sql文   作成
    Private Function FncMakeSqlRead() As String

        ' Copies m_Joken into a local structure, which is a value copy, so the whole builder reads
        ' one consistent set of conditions.
        Dim sb As New StringBuilder
        Dim udtJoken As gtypSearch = m_Joken
        'Sql文作成
        sb.Length = 0
        'FROM,SELECT
        sb.AppendLine(" SELECT DISTINCT ")
        ' TN.* supplies every staff column. The joined names are wrapped in IsNull so that staff
        ' without a matching department or office get '' rather than NULL, which SetToStruct could
        ' not cast. DISTINCT removes fully identical rows.
        sb.AppendLine(" TN.*, ")
        sb.AppendLine(" IsNull(BK.BUKA_RM, '') AS BUKA_RM, ")
        sb.AppendLine(" IsNull(BK.JIGYOU_CD, '') AS JIGYOU_CD, ")
        sb.AppendLine(" IsNull(JG.JIGYOU_RM, '') AS JIGYOU_RM, ")
        ' SIYO_KBN_NM maps 1 to one label and every other value to the other. SetToStruct does not
        ' read it, so it serves DataSet consumers of the second GetTanto overload.
        sb.AppendLine(" CASE TN.SIYO_KBN WHEN 1 THEN '使用する' ELSE '使用しない' END AS SIYO_KBN_NM ")
        sb.AppendLine("FROM ")
        sb.AppendLine(" M29_TANTO AS TN ")
        ' Departments are matched on code and company. The office is then reached through the
        ' department's JIGYOU_CD, so a staff member's office name depends on the department row.
        sb.AppendLine("LEFT JOIN M28_BUKA AS BK ON ")
        sb.AppendLine(" BK.BUKA_CD = TN.BUKA_CD AND ")
        sb.AppendLine(" BK.KAISYA_CD = TN.KAISYA_CD ")
        sb.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON ")
        sb.AppendLine(" JG.JIGYOU_CD = BK.JIGYOU_CD AND ")
        sb.AppendLine(" JG.KAISYA_CD = BK.KAISYA_CD ")

        'Where
        sb.AppendLine(" WHERE ")
        'Where-担当者コード
        If udtJoken.Cd1 <> "" Then                                                  ' 担当者コード(1)
            ' Every optional condition ends in AND, and the fixed company clause closes the chain,
            ' so the WHERE clause is valid with any mix of conditions. For example, with only Cd1
            ' = 100 and Junjo 0 the text becomes WHERE TN.TAN_CD >= '100' AND TN.KAISYA_CD =
            ' company ORDER BY TN.TAN_CD ASC.
            sb.AppendLine(" TN.TAN_CD >= '" & FncSqlStr(udtJoken.Cd1) & "' AND ")
        End If
        If udtJoken.Cd2 <> "" Then                                                  ' 担当者コード(2)
            sb.AppendLine(" TN.TAN_CD <= '" & FncSqlStr(udtJoken.Cd2) & "' AND ")
        End If
        If udtJoken.Cd_Not <> "" Then                                               ' 担当者コード(One Of)
            sb.AppendLine(" TN.TAN_CD <> '" & FncSqlStr(udtJoken.Cd_Not) & "' AND ")
        End If
        'Where-担当者名(部分一致)
        If udtJoken.Nm_Like <> "" Then
            ' The % on each side turns the escaped text into a contains match. A name containing
            ' the search text at any position qualifies.
            sb.AppendLine(" TN.TAN_NM LIKE '%" & Com06_ForSql(udtJoken.Nm_Like, False) & "%' AND ")    ' "%" + [変数] + "%"
        End If
        'Where-担当者略称(部分一致)
        If udtJoken.Rm_Like <> "" Then
            sb.AppendLine(" TN.TAN_RM LIKE '%" & Com06_ForSql(udtJoken.Rm_Like, False) & "%' AND ")    ' "%" + [変数] + "%"
        End If
        '-------------------------------------------------------------------------------
        '  Where-部課コード
        '-------------------------------------------------------------------------------
        If udtJoken.BukaCd <> "" Then                                               ' 部課コード
            sb.AppendLine(" TN.BUKA_CD = '" & FncSqlStr(udtJoken.BukaCd) & "' AND ")
        End If
        '-------------------------------------------------------------------------------
        '  Where-事業所コード
        '-------------------------------------------------------------------------------
        If udtJoken.JigyouCd <> "" Then                                               ' 事業所コード
            ' Filters on the joined department's office, not on any column of the staff row.
            sb.AppendLine(" BK.JIGYOU_CD = '" & FncSqlStr(udtJoken.JigyouCd) & "' AND ")
        End If
        '-------------------------------------------------------------------------------
        '  Where-使用区分
        '-------------------------------------------------------------------------------
        If udtJoken.SiyoKbn <> MstDef.defFindSiyoKbn.All Then                        ' 使用区分
            ' CStr of the enum gives its numeric value, which is written quoted and compared with
            ' SIYO_KBN.
            sb.AppendLine(" TN.SIYO_KBN = '" & CStr(udtJoken.SiyoKbn) & "' AND ")
        End If
        '-------------------------------------------------------------------------------
        '  Where-登録日付
        '-------------------------------------------------------------------------------
        If udtJoken.TrkDate1 <> "" Then                                             ' 登録日付(1)
            sb.AppendLine(" TN.TRK_YMD >= '" & FncSqlStr(udtJoken.TrkDate1) & "' AND ")
        End If
        If udtJoken.TrkDate2 <> "" Then                                             ' 登録日付(2)
            sb.AppendLine(" TN.TRK_YMD <= '" & FncSqlStr(udtJoken.TrkDate2) & "' AND ")
        End If
        '-------------------------------------------------------------------------------
        '  Where-更新日付
        '-------------------------------------------------------------------------------
        If udtJoken.MntDate1 <> "" Then                                             ' 更新日付(1)
            sb.AppendLine(" TN.MNT_YMD >= '" & FncSqlStr(udtJoken.MntDate1) & "' AND ")
        End If
        If udtJoken.MntDate2 <> "" Then                                             ' 更新日付(2)
            sb.AppendLine(" TN.MNT_YMD <= '" & FncSqlStr(udtJoken.MntDate2) & "' AND ")
        End If

        '-------------------------------------------------------------------------------
        '  Where-入力者
        '-------------------------------------------------------------------------------
        If udtJoken.Inpman <> "" Then                                               ' 入力者
            sb.AppendLine(" TN.INPMAN = '" & FncSqlStr(udtJoken.Inpman) & "' AND ")
        End If
        '-------------------------------------------------------------------------------
        '  Where-カウンタ
        '-------------------------------------------------------------------------------
        If udtJoken.Cnter <> -1 Then                                                ' カウンタ
            ' The counter is an Integer and is appended unquoted.
            sb.AppendLine(" TN.CNTER = " & udtJoken.Cnter & " AND ")
        End If

        '-------------------------------------------------------------------------------
        '  Where-その他固定項目
        '-------------------------------------------------------------------------------
        sb.AppendLine(" TN.KAISYA_CD = '" & gstrKaiCd & "' ")           ' 会社コード

        '-------------------------------------------------------------------------------
        '  OrderBy
        '-------------------------------------------------------------------------------
        Select Case udtJoken.Junjo
            ' Junjo 2 sorts first by the department's office code, so staff with no matching
            ' department (NULL office) sort together.
            Case 0      '順番(0=TanCd,ASC)
                sb.AppendLine(" ORDER BY TN.TAN_CD ASC ")
            Case 1      '順番(1=TanCd,DESC)
                sb.AppendLine(" ORDER BY TN.TAN_CD DESC ")
            Case 2      '順番(2=JigyouCd,BukaCd,TanCd,ASC)
                sb.AppendLine(" ORDER BY BK.JIGYOU_CD ASC, TN.BUKA_CD ASC, TN.TAN_CD ASC ")
            ' Any Junjo outside 0 to 2 leaves the query without an ORDER BY.
            Case Else
                'NOP
        End Select

        ' The returned text has the column list, joins, the WHERE chain ending in the company
        ' condition, and the optional ORDER BY.
        Return sb.ToString()
    End Function


    ''' <summary>
    ''' 担当者データを１件取得する
    ''' </summary>
    ''' <param name="PI_Cd">取得するデータの担当者コードを指定</param>
    ''' <param name="PO_Data">取得データを設定するためのStructを指定</param>
    ''' <param name="PO_ErrMsg">エラー時メッセージ格納先</param>
    ''' <returns>0=正常終了  0以外=異常終了</returns>
    Public Function GetOneTanto(ByVal PI_Cd As String,
                                ByRef PO_Data As gtypTanto,
                                ByRef PO_ErrMsg As String,
                                Optional ByRef PI_SiyoKbn As MstDef.defFindSiyoKbn = MstDef.defFindSiyoKbn.SiyoOn) As Integer
        ' Finds one staff record by exact code. It resets PO_Data and m_Joken, sets Cd1 and Cd2 to
        ' PI_Cd, and applies PI_SiyoKbn, which defaults to SiyoOn, so staff not marked as in use
        ' are not found unless the caller passes another value such as All. Returns 0 with PO_Data
        ' filled from the first row, 15 when nothing matches (PO_Data stays initialized) and -255
        ' on failure.
        Dim udtAdp As Com01Def.Com01Err
        Dim strSQL As String
        Dim dsData As DataSet = Nothing
        Const THIS_METHOD_NAME As String = "GetOneTanto"

        Dim intRtn As Integer = -255


        Try
            PO_ErrMsg = ""
            '----------------------------------------------------------------
            '   予約領域の初期化
            '----------------------------------------------------------------
            PO_Data.Initialize()
            ' Overwrites the shared search conditions. Whatever a caller had set for GetTanto is
            ' discarded and is not restored after this call.
            m_Joken.Initialize()
            '----------------------------------------------------------------
            '　条件作成
            '----------------------------------------------------------------
            m_Joken.Cd1 = PI_Cd
            ' Equal range ends turn the range into an exact code match.
            m_Joken.Cd2 = PI_Cd
            m_Joken.SiyoKbn = PI_SiyoKbn

            '----------------------------------------------------------------
            '   データ取得
            '----------------------------------------------------------------
            'データ取得
            strSQL = ""
            strSQL = Me.FncMakeSqlRead()                 'sql文作成

            '----------------------------------------------------------------
            '   データ取得
            '----------------------------------------------------------------
            dsData = New DataSet
            ' Reads into a local DataSet, separate from any DataSet the caller holds.
            udtAdp = m_Com01.ExecuteAdapter(strSQL, dsData, "")
            If udtAdp < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "担当者マスタの読み込みに失敗しました。"
                Exit Try
            End If
            ' No row returns 15. PO_ErrMsg stays empty, which lets callers tell "not found" apart
            ' from a failure.
            If udtAdp = Com01Def.Com01Err.Inv Then
                intRtn = 15
                dsData.Dispose() : dsData = Nothing
                Exit Try
            End If
            '構造体に格納
            Call SetToStruct(dsData.Tables(0).Rows(0), PO_Data)

            ' Only the first row is converted. With an exact code and company match, any further
            ' rows would come only from join duplicates that DISTINCT did not remove.
            dsData.Dispose() : dsData = Nothing
            intRtn = 0
            '----------------------------------------------------------------
        Catch ex As Exception
            Dim udtStack As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & udtStack.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                & udtStack.GetFrame(0).GetMethod.Name
        Finally
            Try
                If dsData IsNot Nothing Then dsData.Dispose()
            Catch ex As Exception
                '紐付く例外なし
            End Try
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' データを１件追加する。
    ''' </summary>
    ''' <param name="PI_AddStruct">追加するデータを設定したStructureを指定</param>
    ''' <param name="PI_CanCommit">トランザクション制御を行うかどうか指定
    '''     True:関数内でトランザクション制御を行う／False:関数内でトランザクション制御を行わない</param>
    ''' <param name="PO_ErrMsg">エラー時メッセージ格納先</param>
    ''' <returns>0=正常終了  0以外=異常終了</returns>
    Public Function FncInsert(ByRef PI_AddStruct As gtypTanto, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer
        ' With PI_CanCommit True, this method begins a transaction, commits on success and rolls
        ' back in Finally on any nonzero result. With False, the caller owns the transaction, and
        ' nothing is committed or rolled back here. Returns 0, -100 for a duplicate key, -115 for
        ' a lock conflict and -255 otherwise.
        Dim udtAdp As Com01Def.Com01Err
        Dim strSQL As String
        ' Records whether this call started a transaction, so Finally rolls back only a
        ' transaction this call opened.
        Dim blnTran As Boolean = False                          'True=Tran開始中
        Const THIS_METHOD_NAME As String = "FncInsert"

        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""
            '----------------------------------------------------------------
            '   トランザクション開始
            '----------------------------------------------------------------
            If PI_CanCommit = True Then
                ' A failed BeginTrans exits with -255 before blnTran is set, so nothing is rolled
                ' back.
                udtAdp = m_Com01.BeginTrans
                If udtAdp <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnTran = True
            End If
            '----------------------------------------------------------------
            '   SQL文作成
            '----------------------------------------------------------------
            strSQL = ""
            ' The 66 column names and the 66 values below are matched purely by position. Adding,
            ' removing or reordering a column requires the same change in both lists.
            strSQL = "INSERT INTO M29_TANTO ("
            strSQL &= " KAISYA_CD, "
            strSQL &= " TAN_CD, "
            strSQL &= " TAN_NM, "
            strSQL &= " TAN_RM, "
            strSQL &= " ALPHA_NM, "
            strSQL &= " GAZO_FILE_NM, "
            strSQL &= " BUKA_CD, "
            strSQL &= " PASS, "
            strSQL &= " SIYO_KBN, "
            strSQL &= " MAIL, "
            strSQL &= " MAIL_ACCOUNT, "
            strSQL &= " MAIL_PASS, "
            strSQL &= " MIT_NOT_APPROVAL_FL, "
            strSQL &= " MIT_NOT_APPROVAL_KIN, "
            strSQL &= " MIT_FIRST_APPROVAL_FL, "
            strSQL &= " MIT_FIRST_APPROVAL_KIN, "
            strSQL &= " MIT_FIRST_APPROVER_MAIN, "
            strSQL &= " MIT_FIRST_APPROVER_SUB, "
            strSQL &= " MIT_END_APPROVAL_FL, "
            strSQL &= " MIT_END_APPROVAL_KIN, "
            strSQL &= " MIT_END_APPROVER_MAIN, "
            strSQL &= " MIT_END_APPROVER_SUB, "
            strSQL &= " JYU_NOT_APPROVAL_FL, "
            strSQL &= " JYU_NOT_APPROVAL_KIN, "
            strSQL &= " JYU_FIRST_APPROVAL_FL, "
            strSQL &= " JYU_FIRST_APPROVAL_KIN, "
            strSQL &= " JYU_FIRST_APPROVER_MAIN, "
            strSQL &= " JYU_FIRST_APPROVER_SUB, "
            strSQL &= " JYU_END_APPROVAL_FL, "
            strSQL &= " JYU_END_APPROVAL_KIN, "
            strSQL &= " JYU_END_APPROVER_MAIN, "
            strSQL &= " JYU_END_APPROVER_SUB, "
            strSQL &= " URI_NOT_APPROVAL_FL, "
            strSQL &= " URI_NOT_APPROVAL_KIN, "
            strSQL &= " URI_FIRST_APPROVAL_FL, "
            strSQL &= " URI_FIRST_APPROVAL_KIN, "
            strSQL &= " URI_FIRST_APPROVER_MAIN, "
            strSQL &= " URI_FIRST_APPROVER_SUB, "
            strSQL &= " URI_END_APPROVAL_FL, "
            strSQL &= " URI_END_APPROVAL_KIN, "
            strSQL &= " URI_END_APPROVER_MAIN, "
            strSQL &= " URI_END_APPROVER_SUB, "
            strSQL &= " HTU_NOT_APPROVAL_FL, "
            strSQL &= " HTU_NOT_APPROVAL_KIN, "
            strSQL &= " HTU_FIRST_APPROVAL_FL, "
            strSQL &= " HTU_FIRST_APPROVAL_KIN, "
            strSQL &= " HTU_FIRST_APPROVER_MAIN, "
            strSQL &= " HTU_FIRST_APPROVER_SUB, "
            strSQL &= " HTU_END_APPROVAL_FL, "
            strSQL &= " HTU_END_APPROVAL_KIN, "
            strSQL &= " HTU_END_APPROVER_MAIN, "
            strSQL &= " HTU_END_APPROVER_SUB, "
            strSQL &= " SIR_NOT_APPROVAL_FL, "
            strSQL &= " SIR_NOT_APPROVAL_KIN, "
            strSQL &= " SIR_FIRST_APPROVAL_FL, "
            strSQL &= " SIR_FIRST_APPROVAL_KIN, "
            strSQL &= " SIR_FIRST_APPROVER_MAIN, "
            strSQL &= " SIR_FIRST_APPROVER_SUB, "
            strSQL &= " SIR_END_APPROVAL_FL, "
            strSQL &= " SIR_END_APPROVAL_KIN, "
            strSQL &= " SIR_END_APPROVER_MAIN, "
            strSQL &= " SIR_END_APPROVER_SUB, "
            strSQL &= " TRK_YMD, "
            strSQL &= " MNT_YMD, "
            strSQL &= " INPMAN, "
            strSQL &= " CNTER "
            strSQL &= ") VALUES ("
            ' The company code comes from the global gstrKaiCd. Every statement in this class
            ' scopes its reads and writes to that same company.
            strSQL &= "'" & gstrKaiCd & "', "                                                           ' 会社コード
            ' Staff and department codes go through FncSqlStr, while names, notes, image name,
            ' password and mail fields go through Com06_ForSql.
            strSQL &= "'" & FncSqlStr(PI_AddStruct.CD) & "', "                                          ' 担当者コード
            strSQL &= "'" & Com06_ForSql(PI_AddStruct.NM, False) & "', "                                ' 担当者名
            strSQL &= "'" & Com06_ForSql(PI_AddStruct.RM, False) & "', "                                ' 備考
            strSQL &= "'" & Com06_ForSql(PI_AddStruct.ALPHA_NM, False) & "', "                          ' 担当者名(英字)
            strSQL &= "'" & Com06_ForSql(PI_AddStruct.GAZO_FILE_NM, False) & "', "                      ' 画像ファイル名
            strSQL &= "'" & FncSqlStr(PI_AddStruct.BUKA_CD) & "', "                                     ' 部課コード
            strSQL &= "'" & Com06_ForSql(PI_AddStruct.PASS, False) & "', "                              ' パスワード
            ' Numeric fields, the usage flag and all approval flags and amounts, are appended
            ' without quotes.
            strSQL &= "" & PI_AddStruct.SIYO_KBN & ", "                                                 ' 使用区分
            strSQL &= "'" & Com06_ForSql(PI_AddStruct.MAIL, False) & "', "                              ' メールアドレス
            strSQL &= "'" & Com06_ForSql(PI_AddStruct.MAIL_ACCOUNT, False) & "', "                      ' メールアカウント
            strSQL &= "'" & Com06_ForSql(PI_AddStruct.MAIL_PASS, False) & "', "                         ' メールパスワード

            strSQL &= "" & PI_AddStruct.MIT_NOT_APPROVAL_FL & ", "                                      ' 見積承認金額不要フラグ
            strSQL &= "" & PI_AddStruct.MIT_NOT_APPROVAL_KIN & ", "                                     ' 見積承認金額不要金額
            strSQL &= "" & PI_AddStruct.MIT_FIRST_APPROVAL_FL & ", "                                    ' 見積１次承認権限フラグ
            strSQL &= "" & PI_AddStruct.MIT_FIRST_APPROVAL_KIN & ", "                                   ' 見積１次承認権限金額
            ' Approver codes are escaped with FncSqlStr and stored as given. Nothing here checks
            ' that they name an existing staff member.
            strSQL &= "'" & FncSqlStr(PI_AddStruct.MIT_FIRST_APPROVER_MAIN) & "', "                     ' 見積１次承認権限承認者
            strSQL &= "'" & FncSqlStr(PI_AddStruct.MIT_FIRST_APPROVER_SUB) & "', "                      ' 見積１次承認権限代理承認者
            strSQL &= "" & PI_AddStruct.MIT_END_APPROVAL_FL & ", "                                      ' 見積最終承認権限フラグ
            strSQL &= "" & PI_AddStruct.MIT_END_APPROVAL_KIN & ", "                                     ' 見積最終承認権限金額
            strSQL &= "'" & FncSqlStr(PI_AddStruct.MIT_END_APPROVER_MAIN) & "', "                       ' 見積最終承認権限承認者
            strSQL &= "'" & FncSqlStr(PI_AddStruct.MIT_END_APPROVER_SUB) & "', "                        ' 見積最終承認権限代理承認者
            strSQL &= "" & PI_AddStruct.JYU_NOT_APPROVAL_FL & ", "                                      ' 受注承認金額不要フラグ
            strSQL &= "" & PI_AddStruct.JYU_NOT_APPROVAL_KIN & ", "                                     ' 受注承認金額不要金額
            strSQL &= "" & PI_AddStruct.JYU_FIRST_APPROVAL_FL & ", "                                    ' 受注１次承認権限フラグ
            strSQL &= "" & PI_AddStruct.JYU_FIRST_APPROVAL_KIN & ", "                                   ' 受注１次承認権限金額
            strSQL &= "'" & FncSqlStr(PI_AddStruct.JYU_FIRST_APPROVER_MAIN) & "', "                     ' 受注１次承認権限承認者
            strSQL &= "'" & FncSqlStr(PI_AddStruct.JYU_FIRST_APPROVER_SUB) & "', "                      ' 受注１次承認権限代理承認者
            strSQL &= "" & PI_AddStruct.JYU_END_APPROVAL_FL & ", "                                      ' 受注最終承認権限フラグ
            strSQL &= "" & PI_AddStruct.JYU_END_APPROVAL_KIN & ", "                                     ' 受注最終承認権限金額
            strSQL &= "'" & FncSqlStr(PI_AddStruct.JYU_END_APPROVER_MAIN) & "', "                       ' 受注最終承認権限承認者
            strSQL &= "'" & FncSqlStr(PI_AddStruct.JYU_END_APPROVER_SUB) & "', "                        ' 受注最終承認権限代理承認者

            strSQL &= "" & PI_AddStruct.URI_NOT_APPROVAL_FL & ", "                                      ' 売上承認金額不要フラグ
            strSQL &= "" & PI_AddStruct.URI_NOT_APPROVAL_KIN & ", "                                     ' 売上承認金額不要金額
            strSQL &= "" & PI_AddStruct.URI_FIRST_APPROVAL_FL & ", "                                    ' 売上１次承認権限フラグ
            strSQL &= "" & PI_AddStruct.URI_FIRST_APPROVAL_KIN & ", "                                   ' 売上１次承認権限金額
            strSQL &= "'" & FncSqlStr(PI_AddStruct.URI_FIRST_APPROVER_MAIN) & "', "                     ' 売上１次承認権限承認者
            strSQL &= "'" & FncSqlStr(PI_AddStruct.URI_FIRST_APPROVER_SUB) & "', "                      ' 売上１次承認権限代理承認者
            strSQL &= "" & PI_AddStruct.URI_END_APPROVAL_FL & ", "                                      ' 売上最終承認権限フラグ
            strSQL &= "" & PI_AddStruct.URI_END_APPROVAL_KIN & ", "                                     ' 売上最終承認権限金額
            strSQL &= "'" & FncSqlStr(PI_AddStruct.URI_END_APPROVER_MAIN) & "', "                       ' 売上最終承認権限承認者
            strSQL &= "'" & FncSqlStr(PI_AddStruct.URI_END_APPROVER_SUB) & "', "                        ' 売上最終承認権限代理承認者
            strSQL &= "" & PI_AddStruct.HTU_NOT_APPROVAL_FL & ", "                                      ' 発注承認金額不要フラグ
            strSQL &= "" & PI_AddStruct.HTU_NOT_APPROVAL_KIN & ", "                                     ' 発注承認金額不要金額
            strSQL &= "" & PI_AddStruct.HTU_FIRST_APPROVAL_FL & ", "                                    ' 発注１次承認権限フラグ
            strSQL &= "" & PI_AddStruct.HTU_FIRST_APPROVAL_KIN & ", "                                   ' 発注１次承認権限金額
            strSQL &= "'" & FncSqlStr(PI_AddStruct.HTU_FIRST_APPROVER_MAIN) & "', "                     ' 発注１次承認権限承認者
            strSQL &= "'" & FncSqlStr(PI_AddStruct.HTU_FIRST_APPROVER_SUB) & "', "                      ' 発注１次承認権限代理承認者
            strSQL &= "" & PI_AddStruct.HTU_END_APPROVAL_FL & ", "                                      ' 発注最終承認権限フラグ
            strSQL &= "" & PI_AddStruct.HTU_END_APPROVAL_KIN & ", "                                     ' 発注最終承認権限金額
            strSQL &= "'" & FncSqlStr(PI_AddStruct.HTU_END_APPROVER_MAIN) & "', "                       ' 発注最終承認権限承認者
            strSQL &= "'" & FncSqlStr(PI_AddStruct.HTU_END_APPROVER_SUB) & "', "                        ' 発注最終承認権限代理承認者

            strSQL &= "" & PI_AddStruct.SIR_NOT_APPROVAL_FL & ", "                                      ' 仕入承認金額不要フラグ
            strSQL &= "" & PI_AddStruct.SIR_NOT_APPROVAL_KIN & ", "                                     ' 仕入承認金額不要金額
            strSQL &= "" & PI_AddStruct.SIR_FIRST_APPROVAL_FL & ", "                                    ' 仕入１次承認権限フラグ
            strSQL &= "" & PI_AddStruct.SIR_FIRST_APPROVAL_KIN & ", "                                   ' 仕入１次承認権限金額
            strSQL &= "'" & FncSqlStr(PI_AddStruct.SIR_FIRST_APPROVER_MAIN) & "', "                     ' 仕入１次承認権限承認者
            strSQL &= "'" & FncSqlStr(PI_AddStruct.SIR_FIRST_APPROVER_SUB) & "', "                      ' 仕入１次承認権限代理承認者
            strSQL &= "" & PI_AddStruct.SIR_END_APPROVAL_FL & ", "                                      ' 仕入最終承認権限フラグ
            strSQL &= "" & PI_AddStruct.SIR_END_APPROVAL_KIN & ", "                                     ' 仕入最終承認権限金額
            strSQL &= "'" & FncSqlStr(PI_AddStruct.SIR_END_APPROVER_MAIN) & "', "                       ' 仕入最終承認権限承認者
            strSQL &= "'" & FncSqlStr(PI_AddStruct.SIR_END_APPROVER_SUB) & "', "                        ' 仕入最終承認権限代理承認者

            ' A blank date takes the value of gcnnMain.GetSvrTime(False). A non-blank one is
            ' written as given, which lets a caller store the text produced by SetToStruct
            ' unchanged.
            If PI_AddStruct.TRK_YMD <> "" Then
                strSQL &= "'" & FncSqlStr(PI_AddStruct.TRK_YMD) & "', "                                 '登録日付
            Else
                strSQL &= "'" & gcnnMain.GetSvrTime(False) & "', "                                 ' 登録日付
            End If
            If PI_AddStruct.MNT_YMD <> "" Then
                strSQL &= "'" & FncSqlStr(PI_AddStruct.MNT_YMD) & "', "                                 '更新日付
            Else
                strSQL &= "'" & gcnnMain.GetSvrTime(False) & "', "                                 ' 更新日付
            End If
            strSQL &= "'" & FncSqlStr(PI_AddStruct.INPMAN) & "', "                                      ' 入力者
            ' New rows start with counter 0, which FncLockMyRec compares against during later
            ' updates.
            strSQL &= "0 "                                                                              ' カウンタ
            strSQL &= ") "
            '----------------------------------------------------------------
            '   追加処理実行
            '----------------------------------------------------------------
            udtAdp = m_Com01.RunSql(strSQL, 0)
            ' PrKeyErr means a row with this code and company already exists, which is reported as
            ' -100.
            If udtAdp = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                PO_ErrMsg &= "(担当者マスタ　担当者コード[" & PI_AddStruct.CD & "])"
                intRtn = -100
                Exit Try
            End If
            ' A lock conflict on insert is reported as -115.
            If udtAdp = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                PO_ErrMsg &= "(担当者マスタ　担当者コード[" & PI_AddStruct.CD & "])"
                intRtn = -115
                Exit Try
            End If
            ' Any other non-Ok result keeps -255 with a generic message that includes the code.
            If udtAdp <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "担当者マスタの追加に失敗しました。"
                PO_ErrMsg &= "(担当者マスタ　担当者コード[" & PI_AddStruct.CD & "])"
                Exit Try
            End If
            '----------------------------------------------------------------
            If PI_CanCommit = True Then m_Com01.Commit()
            ' The result becomes 0 only after the commit call, so Finally skips the rollback on
            ' success.
            intRtn = 0
            '----------------------------------------------------------------
        Catch ex As Exception
            Dim udtStack As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & udtStack.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                & udtStack.GetFrame(0).GetMethod.Name
        Finally
            ' Any nonzero result, including one left by an exception, rolls back, but only when
            ' this call both controls and actually started the transaction.
            If intRtn <> 0 Then
                If PI_CanCommit = True And blnTran = True Then
                    m_Com01.RollBack()
                    blnTran = False
                End If
            End If
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' データを１件更新する。
    ''' </summary>
    ''' <param name="PI_UpdStruct">更新するデータを設定したStructureを指定</param>
    ''' <param name="PI_CanCommit">トランザクション制御を行うかどうか指定
    '''     True:関数内でトランザクション制御を行う／False:関数内でトランザクション制御を行わない</param>
    ''' <param name="PO_ErrMsg">エラー時メッセージ格納先</param>
    ''' <returns>0=正常終了  0以外=異常終了</returns>
    ''' <remarks>PI_UpdStruct.CNTERに期待する値がセットされていない場合は排他エラーになります</remarks>
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypTanto, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer
        ' Optionally begins a transaction, then locks the row and checks its counter through
        ' FncLockMyRec. It then rewrites every editable column and requires exactly one affected
        ' row before committing. Returns 0 on success. Otherwise it returns FncLockMyRec's code
        ' (-100 counter mismatch, -150 row gone, -255), -115 for a lock conflict on the UPDATE, or
        ' -255.
        Dim udtAdp As Com01Def.Com01Err
        Dim strSQL As String
        ' RunSql fills this with the number of affected rows; anything other than 1 is a failure.
        Dim intSqlUpCount As Integer                            'Upd Sql処理件数
        Dim blnTran As Boolean = False                          'True=Tran開始中
        Const THIS_METHOD_NAME As String = "FncUpdate"

        Dim intLockRtn As Integer                               'ロック処理の戻り値
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""
            '----------------------------------------------------------------
            '   トランザクション処理
            '----------------------------------------------------------------
            If PI_CanCommit = True Then
                udtAdp = m_Com01.BeginTrans
                If udtAdp <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnTran = True
            End If
            '----------------------------------------------------------------
            ' ロック
            '----------------------------------------------------------------
            intLockRtn = Me.FncLockMyRec(PI_UpdStruct.CD, PO_ErrMsg, _
                                         PI_UpdStruct.CNTER)
            ' A nonzero lock result is returned as is, and PO_ErrMsg already holds FncLockMyRec's
            ' message. For example, if the record was read with CNTER 3 and someone else has since
            ' saved it to 4, this returns -100 and rolls back.
            If intLockRtn <> 0 Then
                intRtn = intLockRtn
                Exit Try
            End If

            '----------------------------------------------------------------
            '   SQL文作成
            '----------------------------------------------------------------
            strSQL = ""
            ' TAN_CD, KAISYA_CD and TRK_YMD are not in the SET list, so an update never changes
            ' the key or the registration date.
            strSQL = "UPDATE M29_TANTO SET "
            strSQL &= " TAN_NM = '" & Com06_ForSql(PI_UpdStruct.NM, False) & "', "                                ' 担当者名
            strSQL &= " TAN_RM = '" & Com06_ForSql(PI_UpdStruct.RM, False) & "', "                                ' 備考
            strSQL &= " ALPHA_NM = '" & Com06_ForSql(PI_UpdStruct.ALPHA_NM, False) & "', "                        ' 担当者名(英字)
            strSQL &= " GAZO_FILE_NM = '" & Com06_ForSql(PI_UpdStruct.GAZO_FILE_NM, False) & "', "                ' 画像ファイル名
            strSQL &= " BUKA_CD = '" & FncSqlStr(PI_UpdStruct.BUKA_CD) & "', "                                    ' 部課コード
            strSQL &= " PASS = '" & Com06_ForSql(PI_UpdStruct.PASS, False) & "', "                                ' パスワード
            strSQL &= " SIYO_KBN = " & PI_UpdStruct.SIYO_KBN & ", "                                               ' 使用区分
            strSQL &= " MAIL = '" & Com06_ForSql(PI_UpdStruct.MAIL, False) & "', "                                ' メールアドレス
            strSQL &= " MAIL_ACCOUNT = '" & Com06_ForSql(PI_UpdStruct.MAIL_ACCOUNT, False) & "', "                ' メールアカウント
            strSQL &= " MAIL_PASS = '" & Com06_ForSql(PI_UpdStruct.MAIL_PASS, False) & "', "                            ' メールパスワード
            strSQL &= " MIT_NOT_APPROVAL_FL = " & PI_UpdStruct.MIT_NOT_APPROVAL_FL & ", "                         ' 見積承認金額不要フラグ
            strSQL &= " MIT_NOT_APPROVAL_KIN = " & PI_UpdStruct.MIT_NOT_APPROVAL_KIN & ", "                       ' 見積承認金額不要金額
            strSQL &= " MIT_FIRST_APPROVAL_FL = " & PI_UpdStruct.MIT_FIRST_APPROVAL_FL & ", "                      ' 見積１次承認権限フラグ
            strSQL &= " MIT_FIRST_APPROVAL_KIN = " & PI_UpdStruct.MIT_FIRST_APPROVAL_KIN & ", "                    ' 見積１次承認権限金額
            strSQL &= " MIT_FIRST_APPROVER_MAIN = '" & FncSqlStr(PI_UpdStruct.MIT_FIRST_APPROVER_MAIN) & "', "    ' 見積１次承認権限承認者
            strSQL &= " MIT_FIRST_APPROVER_SUB = '" & FncSqlStr(PI_UpdStruct.MIT_FIRST_APPROVER_SUB) & "', "      ' 見積１次承認権限代理承認者
            strSQL &= " MIT_END_APPROVAL_FL = " & PI_UpdStruct.MIT_END_APPROVAL_FL & ", "                          ' 見積最終承認権限フラグ
            strSQL &= " MIT_END_APPROVAL_KIN = " & PI_UpdStruct.MIT_END_APPROVAL_KIN & ", "                        ' 見積最終承認権限金額
            strSQL &= " MIT_END_APPROVER_MAIN = '" & FncSqlStr(PI_UpdStruct.MIT_END_APPROVER_MAIN) & "', "        ' 見積最終承認権限承認者
            strSQL &= " MIT_END_APPROVER_SUB = '" & FncSqlStr(PI_UpdStruct.MIT_END_APPROVER_SUB) & "', "          ' 見積最終承認権限代理承認者

            strSQL &= " JYU_NOT_APPROVAL_FL = " & PI_UpdStruct.JYU_NOT_APPROVAL_FL & ", "                          ' 受注承認金額不要フラグ
            strSQL &= " JYU_NOT_APPROVAL_KIN = " & PI_UpdStruct.JYU_NOT_APPROVAL_KIN & ", "                        ' 受注承認金額不要金額
            strSQL &= " JYU_FIRST_APPROVAL_FL = " & PI_UpdStruct.JYU_FIRST_APPROVAL_FL & ", "                      ' 受注１次承認権限フラグ
            strSQL &= " JYU_FIRST_APPROVAL_KIN = " & PI_UpdStruct.JYU_FIRST_APPROVAL_KIN & ", "                    ' 受注１次承認権限金額
            strSQL &= " JYU_FIRST_APPROVER_MAIN = '" & FncSqlStr(PI_UpdStruct.JYU_FIRST_APPROVER_MAIN) & "', "    ' 受注１次承認権限承認者
            strSQL &= " JYU_FIRST_APPROVER_SUB = '" & FncSqlStr(PI_UpdStruct.JYU_FIRST_APPROVER_SUB) & "', "      ' 受注１次承認権限代理承認者
            strSQL &= " JYU_END_APPROVAL_FL = " & PI_UpdStruct.JYU_END_APPROVAL_FL & ", "                          ' 受注最終承認権限フラグ
            strSQL &= " JYU_END_APPROVAL_KIN = " & PI_UpdStruct.JYU_END_APPROVAL_KIN & ", "                        ' 受注最終承認権限金額
            strSQL &= " JYU_END_APPROVER_MAIN = '" & FncSqlStr(PI_UpdStruct.JYU_END_APPROVER_MAIN) & "', "        ' 受注最終承認権限承認者
            strSQL &= " JYU_END_APPROVER_SUB = '" & FncSqlStr(PI_UpdStruct.JYU_END_APPROVER_SUB) & "', "          ' 受注最終承認権限代理承認者

            strSQL &= " URI_NOT_APPROVAL_FL = " & PI_UpdStruct.URI_NOT_APPROVAL_FL & ", "                          ' 売上承認金額不要フラグ
            strSQL &= " URI_NOT_APPROVAL_KIN = " & PI_UpdStruct.URI_NOT_APPROVAL_KIN & ", "                        ' 売上承認金額不要金額
            strSQL &= " URI_FIRST_APPROVAL_FL = " & PI_UpdStruct.URI_FIRST_APPROVAL_FL & ", "                      ' 売上１次承認権限フラグ
            strSQL &= " URI_FIRST_APPROVAL_KIN = " & PI_UpdStruct.URI_FIRST_APPROVAL_KIN & ", "                    ' 売上１次承認権限金額
            strSQL &= " URI_FIRST_APPROVER_MAIN = '" & FncSqlStr(PI_UpdStruct.URI_FIRST_APPROVER_MAIN) & "', "    ' 売上１次承認権限承認者
            strSQL &= " URI_FIRST_APPROVER_SUB = '" & FncSqlStr(PI_UpdStruct.URI_FIRST_APPROVER_SUB) & "', "      ' 売上１次承認権限代理承認者
            strSQL &= " URI_END_APPROVAL_FL = " & PI_UpdStruct.URI_END_APPROVAL_FL & ", "                          ' 売上最終承認権限フラグ
            strSQL &= " URI_END_APPROVAL_KIN = " & PI_UpdStruct.URI_END_APPROVAL_KIN & ", "                        ' 売上最終承認権限金額
            strSQL &= " URI_END_APPROVER_MAIN = '" & FncSqlStr(PI_UpdStruct.URI_END_APPROVER_MAIN) & "', "        ' 売上最終承認権限承認者
            strSQL &= " URI_END_APPROVER_SUB = '" & FncSqlStr(PI_UpdStruct.URI_END_APPROVER_SUB) & "', "          ' 売上最終承認権限代理承認者

            strSQL &= " HTU_NOT_APPROVAL_FL = " & PI_UpdStruct.HTU_NOT_APPROVAL_FL & ", "                          ' 発注承認金額不要フラグ
            strSQL &= " HTU_NOT_APPROVAL_KIN = " & PI_UpdStruct.HTU_NOT_APPROVAL_KIN & ", "                        ' 発注承認金額不要金額
            strSQL &= " HTU_FIRST_APPROVAL_FL = " & PI_UpdStruct.HTU_FIRST_APPROVAL_FL & ", "                      ' 発注１次承認権限フラグ
            strSQL &= " HTU_FIRST_APPROVAL_KIN = " & PI_UpdStruct.HTU_FIRST_APPROVAL_KIN & ", "                    ' 発注１次承認権限金額
            strSQL &= " HTU_FIRST_APPROVER_MAIN = '" & FncSqlStr(PI_UpdStruct.HTU_FIRST_APPROVER_MAIN) & "', "    ' 発注１次承認権限承認者
            strSQL &= " HTU_FIRST_APPROVER_SUB = '" & FncSqlStr(PI_UpdStruct.HTU_FIRST_APPROVER_SUB) & "', "      ' 発注１次承認権限代理承認者
            strSQL &= " HTU_END_APPROVAL_FL = " & PI_UpdStruct.HTU_END_APPROVAL_FL & ", "                          ' 発注最終承認権限フラグ
            strSQL &= " HTU_END_APPROVAL_KIN = " & PI_UpdStruct.HTU_END_APPROVAL_KIN & ", "                        ' 発注最終承認権限金額
            strSQL &= " HTU_END_APPROVER_MAIN = '" & FncSqlStr(PI_UpdStruct.HTU_END_APPROVER_MAIN) & "', "        ' 発注最終承認権限承認者
            strSQL &= " HTU_END_APPROVER_SUB = '" & FncSqlStr(PI_UpdStruct.HTU_END_APPROVER_SUB) & "', "          ' 発注最終承認権限代理承認者

            strSQL &= " SIR_NOT_APPROVAL_FL = " & PI_UpdStruct.SIR_NOT_APPROVAL_FL & ", "                          ' 仕入承認金額不要フラグ
            strSQL &= " SIR_NOT_APPROVAL_KIN = " & PI_UpdStruct.SIR_NOT_APPROVAL_KIN & ", "                        ' 仕入承認金額不要金額
            strSQL &= " SIR_FIRST_APPROVAL_FL = " & PI_UpdStruct.SIR_FIRST_APPROVAL_FL & ", "                      ' 仕入１次承認権限フラグ
            strSQL &= " SIR_FIRST_APPROVAL_KIN = " & PI_UpdStruct.SIR_FIRST_APPROVAL_KIN & ", "                    ' 仕入１次承認権限金額
            strSQL &= " SIR_FIRST_APPROVER_MAIN = '" & FncSqlStr(PI_UpdStruct.SIR_FIRST_APPROVER_MAIN) & "', "    ' 仕入１次承認権限承認者
            strSQL &= " SIR_FIRST_APPROVER_SUB = '" & FncSqlStr(PI_UpdStruct.SIR_FIRST_APPROVER_SUB) & "', "      ' 仕入１次承認権限代理承認者
            strSQL &= " SIR_END_APPROVAL_FL = " & PI_UpdStruct.SIR_END_APPROVAL_FL & ", "                          ' 仕入最終承認権限フラグ
            strSQL &= " SIR_END_APPROVAL_KIN = " & PI_UpdStruct.SIR_END_APPROVAL_KIN & ", "                        ' 仕入最終承認権限金額
            strSQL &= " SIR_END_APPROVER_MAIN = '" & FncSqlStr(PI_UpdStruct.SIR_END_APPROVER_MAIN) & "', "        ' 仕入最終承認権限承認者
            strSQL &= " SIR_END_APPROVER_SUB = '" & FncSqlStr(PI_UpdStruct.SIR_END_APPROVER_SUB) & "', "          ' 仕入最終承認権限代理承認者

            ' A blank MNT_YMD takes the GetSvrTime(False) value, while a supplied value is written
            ' as given.
            If PI_UpdStruct.MNT_YMD <> "" Then
                strSQL &= " MNT_YMD = '" & FncSqlStr(PI_UpdStruct.MNT_YMD) & "', "                              '更新日付
            Else
                strSQL &= " MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "', "        ' 更新日付
            End If
            strSQL &= " INPMAN = '" & FncSqlStr(PI_UpdStruct.INPMAN) & "', "         ' 入力者
            ' The database increments its own stored counter, for example from 3 to 4, so any
            ' other holder of 3 now fails the lock check. The structure's CNTER is not updated
            ' here, so a second update needs a fresh read first.
            strSQL &= " CNTER = (CNTER + 1) "                                        ' カウンタ
            strSQL &= "WHERE "
            ' The WHERE clause uses only code and company, because the counter was already checked
            ' under the lock taken above.
            strSQL &= " TAN_CD = '" & FncSqlStr(PI_UpdStruct.CD) & "' AND "         ' 担当者コード
            strSQL &= " KAISYA_CD = '" & gstrKaiCd & "' "                ' 会社コード
            '----------------------------------------------------------------
            '   更新
            '----------------------------------------------------------------
            udtAdp = m_Com01.RunSql(strSQL, intSqlUpCount)

            ' LockErr is reported as -115, and any other non-Ok result as -255.
            If udtAdp = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg &= "(担当者マスタ　担当者コード[" & PI_UpdStruct.CD & "])"
                intRtn = -115
                Exit Try
            ElseIf udtAdp <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "担当者マスタの更新に失敗しました。"
                PO_ErrMsg &= "(担当者マスタ　担当者コード[" & PI_UpdStruct.CD & "])"
                Exit Try
            End If

            ' Zero rows, or more than one, counts as failure: the result stays -255 and the
            ' transaction rolls back.
            If intSqlUpCount <> 1 Then
                PO_ErrMsg = "更新データがありませんでした。"
                PO_ErrMsg &= "(担当者マスタ　担当者コード[" & PI_UpdStruct.CD & "])"
                Exit Try
            End If
            '----------------------------------------------------------------
            If PI_CanCommit = True Then
                ' Clearing blnTran after commit keeps Finally from trying a rollback.
                m_Com01.Commit()
                blnTran = False
            End If
            intRtn = 0
            '----------------------------------------------------------------
        Catch ex As Exception
            Dim udtStack As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & udtStack.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                & udtStack.GetFrame(0).GetMethod.Name
        Finally
            ' Only transactions opened by this call are rolled back. With PI_CanCommit False, the
            ' caller must roll back on a nonzero result.
            If intRtn <> 0 Then
                If PI_CanCommit = True And blnTran = True Then
                    m_Com01.RollBack()
                    blnTran = False
                End If
            End If
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' データを１件削除する
    ''' </summary>
    ''' <param name="PI_Cd">削除するデータの担当者コードを指定</param>
    ''' <param name="PI_CanCommit">トランザクション制御を行うかどうか指定
    '''     True:関数内でトランザクション制御を行う／False:関数内でトランザクション制御を行わない</param>
    ''' <param name="PO_ErrMsg">エラー時メッセージ格納先</param>
    ''' <returns>0=正常終了  0以外=異常終了</returns>
    Public Function FncDelete(ByVal PI_Cd As String, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer
        ' Runs the reference check first, outside any transaction. It then begins a transaction if
        ' requested, locks the row without a counter check, deletes it, and deletes the staff
        ' member's rows from four related tables before committing. A failure after the
        ' transaction starts rolls back the main delete and the related deletes together.
        Dim udtAdp As Com01Def.Com01Err
        Dim strSQL As String
        Dim blnTran As Boolean = False                          'True=Tran開始中
        Const THIS_METHOD_NAME As String = "FncDelete"

        Dim intLockRtn As Integer                               'ロック処理の戻り値
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""
            '----------------------------------------------------------------
            '   削除
            '----------------------------------------------------------------
            intLockRtn = Me.FncDeleteCheck(PI_Cd, _
                                           PO_ErrMsg)
            ' A negative result means the staff member is referenced somewhere or a check query
            ' failed. The method stops with -255 and the message from FncDeleteCheck, before any
            ' transaction is opened.
            If intLockRtn < 0 Then
                Exit Try
            ElseIf intLockRtn = 15 Then
                intRtn = -105
                Exit Try
            End If
            '----------------------------------------------------------------
            '   トランザクション処理
            '----------------------------------------------------------------
            If PI_CanCommit = True Then
                udtAdp = m_Com01.BeginTrans
                If udtAdp <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnTran = True
            End If
            '----------------------------------------------------------------
            ' ロック
            '----------------------------------------------------------------
            intLockRtn = Me.FncLockMyRec(PI_Cd, PO_ErrMsg)
            If intLockRtn <> 0 Then
                intRtn = intLockRtn
                Exit Try
            End If

            '----------------------------------------------------------------
            '   SQL文作成
            '----------------------------------------------------------------
            strSQL = ""
            ' Removes the single row for this code and company. The affected-row count is not
            ' checked, but the lock above has already confirmed the row exists.
            strSQL = "DELETE FROM M29_TANTO "
            strSQL &= "WHERE "
            strSQL &= " TAN_CD = '" & FncSqlStr(PI_Cd) & "' AND "         ' 担当者コード
            strSQL &= " KAISYA_CD = '" & gstrKaiCd & "' "       ' カイシャコード
            '----------------------------------------------------------------
            '   更新
            '----------------------------------------------------------------
            udtAdp = m_Com01.RunSql(strSQL, 0)

            ' Messages here reuse the update wording. The codes follow FncUpdate: -115 for a lock
            ' conflict and -255 otherwise.
            If udtAdp = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg &= "(担当者マスタ　担当者コード[" & PI_Cd & "])"
                intRtn = -115
                Exit Try
            ElseIf udtAdp <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "担当者マスタの更新に失敗しました。"
                PO_ErrMsg &= "(担当者マスタ　担当者コード[" & PI_Cd & "])"
                Exit Try
            End If
            ' Related rows are removed after the main row and inside the same transaction. A
            ' failure there returns -255, which also undoes the main delete when this call owns
            ' the transaction.
            intLockRtn = FncDeleteOtherMst(PI_Cd, PO_ErrMsg)
            If intLockRtn < 0 Then
                Exit Try
            End If

            '----------------------------------------------------------------
            If PI_CanCommit = True Then
                ' Both the main delete and the related-table deletes become permanent together
                ' here.
                m_Com01.Commit()
                blnTran = False
            End If
            intRtn = 0
            '----------------------------------------------------------------
        Catch ex As Exception
            Dim udtStack As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & udtStack.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                & udtStack.GetFrame(0).GetMethod.Name
        Finally
            If intRtn <> 0 Then
                If PI_CanCommit = True And blnTran = True Then
                    m_Com01.RollBack()
                    blnTran = False
                End If
            End If
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' デッドロックのかからないテーブルの排他制御を行う
    ''' </summary>
    ''' <param name="PI_Cd">排他制御をかけるデータのキーを指定</param>
    ''' <param name="PO_ErrMsg">エラー時メッセージ格納先</param>
    ''' <param name="PI_OldCnter">デフォルト値=-1
    '''		指定された場合そのカウンター値が更新済みかをチェック(更新作業で使用)
    '''		指定されない場合更新済みであってもチェックを行わない(読み込みのみの場合有用)</param>
    ''' <returns>0=正常終了  0以外=異常終了</returns>
    Public Function FncLockMyRec(ByVal PI_Cd As String, _
                                  ByRef PO_ErrMsg As String, _
                                  Optional ByVal PI_OldCnter As Integer = -1) As Integer
        ' Reads the row's CNTER with SQL Server's UPDLOCK hint. The lock is held until the
        ' enclosing transaction ends, so FncUpdate and FncDelete call this after beginning their
        ' transaction. Returns 0 when locked and, if requested, the counter matches; -150 when the
        ' row is gone; -100 on a counter mismatch; -255 on lock or other errors.
        Dim udtAdp As Com01Def.Com01Err
        Dim strSQL As String
        Dim dsData As DataSet = Nothing
        Const THIS_METHOD_NAME As String = "FncLockMyRec"

        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""
            '----------------------------------------------------------------
            '   SQL文作成
            '----------------------------------------------------------------
            strSQL = ""
            ' Only CNTER is selected, because the query exists to take the lock and fetch the
            ' counter.
            strSQL = "SELECT CNTER FROM M29_TANTO WITH (UPDLOCK) "
            strSQL &= "WHERE "
            strSQL &= " TAN_CD = '" & FncSqlStr(PI_Cd) & "' AND "         ' 担当者コード
            strSQL &= " KAISYA_CD = '" & gstrKaiCd & "'  "    ' 会社コード
            '----------------------------------------------------------------
            '   データ取得
            '----------------------------------------------------------------
            dsData = New DataSet
            udtAdp = m_Com01.ExecuteAdapter(strSQL, dsData, "")
            ' Ok continues to the counter check, LockErr gives -255, Inv (no matching row) gives
            ' -150, and any other result gives -255. PO_ErrMsg names the code in every error case.
            Select Case udtAdp
                Case Com01Def.Com01Err.Ok
                    'NOP
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                    PO_ErrMsg &= "(担当者マスタ　担当者コード[" & PI_Cd & "])"
                    Exit Try
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "他の端末または他の処理により削除されています。"
                    PO_ErrMsg &= "(担当者マスタ　担当者コード[" & PI_Cd & "])"
                    intRtn = -150
                    Exit Try
                Case Else
                    PO_ErrMsg = "ロックに失敗しました。"
                    PO_ErrMsg &= "(担当者マスタ　担当者コード=" & PI_Cd & ")"
                    Exit Try
            End Select
            ' -1 means "lock only". Any other value must equal the stored counter; for example,
            ' passing 5 while the row holds 6 returns -100.
            If PI_OldCnter <> -1 Then
                If CType(dsData.Tables(0).Rows(0).Item("CNTER"), Integer) <> PI_OldCnter Then
                    PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                    PO_ErrMsg &= "(担当者マスタ　担当者コード[" & PI_Cd & "])"
                    intRtn = -100
                    Exit Try
                End If
            End If

            ' The DataSet is released early on success, and Finally handles every other path.
            dsData.Dispose() : dsData = Nothing
            intRtn = 0
            '----------------------------------------------------------------
        Catch ex As Exception
            Dim udtStack As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & udtStack.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                & udtStack.GetFrame(0).GetMethod.Name
        Finally
            Try
                If dsData IsNot Nothing Then dsData.Dispose()
            Catch ex As Exception
                '紐付く例外なし
            End Try
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' データ参照先でidを使われていないかを調べる
    ''' </summary>
    ''' <param name="PI_DelCd">使用されているかをチェックするidを指定</param>
    ''' <param name="PO_ErrMsg">エラー時メッセージ格納先</param>
    ''' <returns>0=未使用  0以外=使用されているorエラー</returns>
    Public Function FncDeleteCheck(ByVal PI_DelCd As String, _
                                   ByRef PO_ErrMsg As String) As Integer
        ' Runs 32 queries, one per table and column pair, and stops at the first one that finds
        ' the code or fails. Returns 0 only when every query comes back Inv, meaning no matching
        ' row. A found row or a query error returns -255 with a message naming where the staff
        ' member is used or which check failed.
        Dim udtAdp As Com01Def.Com01Err
        Dim strSQL As String
        Dim dsChkU As DataSet = Nothing
        Const THIS_METHOD_NAME As String = "FncDeleteCheck"

        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""
            Dim strTableNm As String = ""
            Dim strItemNm As String = ""
            Dim strChkCd As String = ""

            ' Index 0 to 2 check the sales-staff columns of three masters. Index 3 to 11 check
            ' TAN_CD in nine transaction header tables. Index 12 to 31 check the twenty approver
            ' columns of M29_TANTO itself.
            For intIndex As Integer = 0 To 31
                Select Case intIndex
                    Case 0
                        strTableNm = "M32_TOKSK"
                        strChkCd = "EIG_TNT_CD"
                        strItemNm = "得意先マスタ"
                    Case 1
                        strTableNm = "M42_SIRSK"
                        strChkCd = "EIG_TNT_CD"
                        strItemNm = "仕入先マスタ"
                    Case 2
                        strTableNm = "M50_SOUKO"
                        strChkCd = "EIG_TNT_CD"
                        strItemNm = "倉庫マスタ"
                    Case 3
                        strTableNm = "D01_MIT_HD"
                        strChkCd = "TAN_CD"
                        strItemNm = "見積データ"
                    Case 4
                        strTableNm = "D06_JYU_HD"
                        strChkCd = "TAN_CD"
                        strItemNm = "受注データ"
                    Case 5
                        strTableNm = "D11_URI_HD"
                        strChkCd = "TAN_CD"
                        strItemNm = "売上データ"
                    Case 6
                        strTableNm = "D21_HTU_HD"
                        strChkCd = "TAN_CD"
                        strItemNm = "発注データ"
                    Case 7
                        strTableNm = "D31_SIR_HD"
                        strChkCd = "TAN_CD"
                        strItemNm = "仕入データ"
                    Case 8
                        strTableNm = "D41_NYUSYU_HD"
                        strChkCd = "TAN_CD"
                        strItemNm = "入出庫データ"
                    Case 9
                        strTableNm = "D61_PRD_HD"
                        strChkCd = "TAN_CD"
                        strItemNm = "生産データ"
                    Case 10
                        strTableNm = "D71_NYUKN_HD"
                        strChkCd = "TAN_CD"
                        strItemNm = "入金データ"
                    Case 11
                        strTableNm = "D81_SHA_HD"
                        strChkCd = "TAN_CD"
                        strItemNm = "支払データ"

                    ' These checks search the staff table itself. A staff member who is set as
                    ' their own approver also blocks their own deletion.
                    Case 12
                        strTableNm = "M29_TANTO"
                        strChkCd = "MIT_FIRST_APPROVER_MAIN"
                        strItemNm = "見積１次承認者"
                    Case 13
                        strTableNm = "M29_TANTO"
                        strChkCd = "MIT_FIRST_APPROVER_SUB"
                        strItemNm = "見積１次代理承認者"
                    Case 14
                        strTableNm = "M29_TANTO"
                        strChkCd = "MIT_END_APPROVER_MAIN"
                        strItemNm = "見積最終承認者"
                    Case 15
                        strTableNm = "M29_TANTO"
                        strChkCd = "MIT_END_APPROVER_SUB"
                        strItemNm = "見積最終代理承認者"

                    Case 16
                        strTableNm = "M29_TANTO"
                        strChkCd = "JYU_FIRST_APPROVER_MAIN"
                        strItemNm = "受注１次承認者"
                    Case 17
                        strTableNm = "M29_TANTO"
                        strChkCd = "JYU_FIRST_APPROVER_SUB"
                        strItemNm = "受注１次代理承認者"
                    Case 18
                        strTableNm = "M29_TANTO"
                        strChkCd = "JYU_END_APPROVER_MAIN"
                        strItemNm = "受注最終承認者"
                    Case 19
                        strTableNm = "M29_TANTO"
                        strChkCd = "JYU_END_APPROVER_SUB"
                        strItemNm = "受注最終代理承認者"

                    Case 20
                        strTableNm = "M29_TANTO"
                        strChkCd = "URI_FIRST_APPROVER_MAIN"
                        strItemNm = "売上１次承認者"
                    Case 21
                        strTableNm = "M29_TANTO"
                        strChkCd = "URI_FIRST_APPROVER_SUB"
                        strItemNm = "売上１次代理承認者"
                    Case 22
                        strTableNm = "M29_TANTO"
                        strChkCd = "URI_END_APPROVER_MAIN"
                        strItemNm = "売上最終承認者"
                    Case 23
                        strTableNm = "M29_TANTO"
                        strChkCd = "URI_END_APPROVER_SUB"
                        strItemNm = "売上最終代理承認者"

                    Case 24
                        strTableNm = "M29_TANTO"
                        strChkCd = "HTU_FIRST_APPROVER_MAIN"
                        strItemNm = "発注１次承認者"
                    Case 25
                        strTableNm = "M29_TANTO"
                        strChkCd = "HTU_FIRST_APPROVER_SUB"
                        strItemNm = "発注１次代理承認者"
                    Case 26
                        strTableNm = "M29_TANTO"
                        strChkCd = "HTU_END_APPROVER_MAIN"
                        strItemNm = "発注最終承認者"
                    Case 27
                        strTableNm = "M29_TANTO"
                        strChkCd = "HTU_END_APPROVER_SUB"
                        strItemNm = "発注最終代理承認者"

                    Case 28
                        strTableNm = "M29_TANTO"
                        strChkCd = "SIR_FIRST_APPROVER_MAIN"
                        strItemNm = "仕入１次承認者"
                    Case 29
                        strTableNm = "M29_TANTO"
                        strChkCd = "SIR_FIRST_APPROVER_SUB"
                        strItemNm = "仕入１次代理承認者"
                    Case 30
                        strTableNm = "M29_TANTO"
                        strChkCd = "SIR_END_APPROVER_MAIN"
                        strItemNm = "仕入最終承認者"
                    Case 31
                        strTableNm = "M29_TANTO"
                        strChkCd = "SIR_END_APPROVER_SUB"
                        strItemNm = "仕入最終代理承認者"
                End Select

                strSQL = ""
                ' Table and column names come only from the fixed Select Case above. Only the code
                ' being checked is user data, and it is escaped with FncSqlStr.
                strSQL &= "SELECT " & strChkCd & " FROM " & strTableNm & " WHERE " & strChkCd & " = '" & FncSqlStr(PI_DelCd) & "' "
                strSQL &= " AND KAISYA_CD = '" & gstrKaiCd & "' "
                dsChkU = New DataSet
                udtAdp = m_Com01.ExecuteAdapter(strSQL, dsChkU, "")
                ' Ok means at least one row still uses this code, so deletion is refused at the
                ' first hit.
                If udtAdp = Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "この担当者は" & strItemNm & "で使用されているため削除できません(担当者コード[" & PI_DelCd & "])"

                    Exit Try
                ElseIf udtAdp <> Com01Def.Com01Err.Inv Then
                    PO_ErrMsg = strItemNm & "での使用チェックに失敗しました(担当者コード[" & PI_DelCd & "])"

                    Exit Try
                End If
                ' Each iteration builds and disposes its own DataSet.
                dsChkU.Dispose()
            Next

            intRtn = 0
        Catch ex As Exception
            Dim udtStack As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & udtStack.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                & udtStack.GetFrame(0).GetMethod.Name
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' 他マスタからも担当者に関するデータを削除する
    ''' </summary>
    ''' <param name="PI_DelCd">削除する担当者のコードを指定</param>
    ''' <param name="PO_ErrMsg">エラー時メッセージ格納先</param>
    ''' <returns>0=正常終了  0以外=異常終了</returns>
    Public Function FncDeleteOtherMst(ByRef PI_DelCd As String, _
                                      ByRef PO_ErrMsg As String) As Integer
        ' Deletes rows with this TAN_CD and company from four related tables in a fixed order. It
        ' opens no transaction of its own and relies on its caller for atomicity. A table with no
        ' matching rows is not an error; only RunSql results below Ok are treated as failure.
        Dim strSQL As String
        Dim strTableName As String      '削除操作を行うテーブル名一時格納用
        Dim strMstName As String        '上記テーブルが使用しているデータ名格納用

        Const THIS_METHOD_NAME As String = "FncDeleteOtherMst"
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""
            ' 0 is item skip settings, 1 is operation settings, 2 is staff permissions and 3 is
            ' staff budgets.
            For intIndex As Integer = 0 To 3
                Select Case intIndex
                    Case 0          '項目スキップ
                        strTableName = "C11_KOUMOKU"
                        strMstName = "項目スキップ"
                    Case 1          '運用設定マスタ
                        strTableName = "C15_UNYO"
                        strMstName = "運用設定マスタ"
                    Case 2          '担当者権限マスタ
                        strTableName = "M30_KENGEN"
                        strMstName = "担当者権限マスタ"
                    Case 3          '担当者予算マスタ
                        strTableName = "M93_TANTO_YOSAN"
                        strMstName = "担当者予算マスタ"
                    Case Else
                        Exit For
                End Select

                strSQL = ""
                '削除SQLの作成
                strSQL = strSQL & "DELETE FROM " & strTableName & " WHERE "
                strSQL = strSQL & " TAN_CD = '" & FncSqlStr(PI_DelCd) & "' AND "
                strSQL = strSQL & " KAISYA_CD = '" & gstrKaiCd & "' "

                '削除処理の実行
                If m_Com01.RunSql(strSQL, 0) < Com01Def.Com01Err.Ok Then
                    ' Processing stops at the first failing table. Deletes already run on earlier
                    ' tables are not undone here, so undoing them relies on the caller's rollback.
                    PO_ErrMsg = strMstName & "からの削除に失敗しました(担当者コード[" & PI_DelCd & "])"
                    Exit Try
                End If
            Next
            ' Zero is returned once all four deletes have run without a failure result.
            intRtn = 0
        Catch ex As Exception
            Dim udtStack As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & udtStack.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                & udtStack.GetFrame(0).GetMethod.Name
        End Try

        Return intRtn
    End Function

End Class
