' Builds rows in the journal work tables for the export, and provides lookups of the newest
' history timestamp for each slip. MakeWkData_Sha is the payment driver. It first calls
' Insert_WF21_SIWAKE_SHA_Kuro. For unposted output with red/black transfer set to Ari, it then
' reads slip numbers back from WF21_SIWAKE_SHA and from the DR81 log. For each slip it fetches the
' newest MNT_YMD through Seek_DR81_SHA_HD_LOG and hands it to Insert_WF21_SIWAKE_SHA_Aka. The four
' Seek_ functions share one pattern over different history header tables, and
' Insert_WF21_SIWAKE_URI_Kuro fills the sales work table with a single INSERT ... SELECT. Each
' function reports through an integer result plus an error-message argument, and most queries are
' limited to the company code in FK01.gstrKaiCd.
Option Strict Off
Option Explicit On

Imports System.Text

Partial Module YayoiJournalExport

#Region "売上ワークへの書込み関連の処理"
    '''=========================================================================
    '''<summary>弥生データ用ワークの作成</summary>
    '''<param name="PI_frmSyori">(INP)実行中画面インスタンス</param>
    '''<param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    '''<returns>0:成功、0以外:失敗</returns>
    '''=========================================================================
    Private Function MakeWkData_Sha(ByRef PI_frmSyori As FRM_COM09_001,
                                    ByRef PO_ErrMsg As String) As Integer

        ' -255 is the result for every exit that does not reach the success assignment. A GoTo
        ' PrcErr or an exception leaves it in place (or -100 on cancel), because PrcErr sits after
        ' the Exit Function.
        MakeWkData_Sha = -255

        Dim rtn As Com01Def.Com01Err        'COM01関数の戻り値

        Dim strSQL As String                '実行用SQL文
        ' Both data sets start as Nothing so the Finally block can tell which ones were actually
        ' created before disposing them.
        Dim DR As DataSet = Nothing
        Dim DR2 As DataSet = Nothing

        ' Receives the newest history timestamp from Seek_DR81_SHA_HD_LOG and is reused in both
        ' loops. Each Seek call clears it before querying, so one slip's value is never carried
        ' into the next slip's insert.
        Dim MntYmd As String = ""        '最終更新日時

        Try

            PO_ErrMsg = ""

            '-----------------------------------------------------------------------------------------------------
            '①データベースから弥生仕訳ワークへデータをインサート（黒伝票データ）
            '-----------------------------------------------------------------------------------------------------

            '弥生仕訳ワーク(支払)インサート（黒伝票データ）
            If Insert_WF21_SIWAKE_SHA_Kuro(PO_ErrMsg) <> 0 Then
                ' This insert has to come first, because the red-slip step below reads its slip
                ' numbers back from WF21_SIWAKE_SHA and so depends on the rows written here.
                GoTo PrcErr
            End If

            'ここからはタスクプログレスバーを100進める
            m_Step_MakeWk.PbrVal += 100
            ' Progress runs in blocks of 100 units per stage. This advance marks the black-slip
            ' insert as done, and each loop below fills the next 100 before its own advance.
            PI_frmSyori.ShowProgress(m_Step_MakeWk.StepNo, m_Step_MakeWk.PbrVal, m_Step_MakeWk.PbrMax)

            ' Red-slip rows are built only when output covers unposted data and red/black transfer
            ' is Ari. For processed-only output, or without red/black transfer, the black insert
            ' above is the only work done.
            If g_nOutKbn = genmOutKbn.Unposted And FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari Then
                '-----------------------------------------------------------------------------------------------------
                '②赤伝票・黒伝票データを１度s弥生仕訳ワークへインサート（赤伝票データ（該当伝票が赤・黒伝票の場合しか計算されない））
                '-----------------------------------------------------------------------------------------------------

                '支払履歴データヘッダーテーブル（DR81_SHA_HD_LOG）の該当レコードの割り出し
                '   赤・黒伝票の仕訳が正として計算されるので該当レコードの割り出し条件は以下とする
                '   支払履歴データヘッダーテーブル.履歴区分＝０ AND
                '   支払履歴データヘッダーテーブル.転送時更新区分＝２

                strSQL = ""
                ' DISTINCT collapses the many detail lines of one slip into a single DATA_NO, so
                ' each slip gets exactly one history lookup and one red-slip insert in the loop
                ' below.
                strSQL = strSQL & "SELECT "
                strSQL = strSQL & " DISTINCT SW.DATA_NO "
                strSQL = strSQL & "FROM "
                strSQL = strSQL & " WF21_SIWAKE_SHA AS SW "
                strSQL = strSQL & "WHERE "
                ' Picks only black rows (DATA_KBN 0) with normal log flag 0 and transfer flag 2
                ' from the work table itself. This query carries no company-code condition of its
                ' own.
                strSQL = strSQL & " SW.LOG_FL = " & 0 & " AND "
                strSQL = strSQL & " SW.TENSO_FL = " & 2 & " AND "
                strSQL = strSQL & " SW.DATA_KBN = " & 0 & " "

                'SQL実行
                DR = New DataSet
                ' ExecuteAdapter fills DR with the result set. Inv is accepted together with Ok,
                ' and any other code stops the run with the work-table read message.
                rtn = FK01.gcnnMain.ExecuteAdapter(strSQL, DR, "")
                Select Case rtn
                    Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                        'O.K.

                    Case Else
                        PO_ErrMsg = "弥生仕訳ワーク(支払)の読み込みに失敗しました。"
                        GoTo PrcErr
                End Select

                '支払履歴データヘッダーテーブル（DR81_SHA_HD_LOG）から該当レコードの読み出し
                For i As Integer = 0 To DR.Tables(0).Rows.Count - 1

                    '支払履歴データヘッダーテーブルの読み込み
                    '   支払データヘッダーテーブルにすでにレコードが無い場合があり,その場合Traceを出して次のレコードの処理へ
                    '   処理を詰まらせないための処理なので不正データかもしれない（Trace調査）
                    If Seek_DR81_SHA_HD_LOG(DR.Tables(0).Rows(i)("DATA_NO"), MntYmd, PO_ErrMsg) <> 0 Then
                        ' Any nonzero lookup result ends the whole run with the message
                        ' Seek_DR81_SHA_HD_LOG built, including 15, the documented deleted-history
                        ' case. The loop does not move on to the next slip.
                        GoTo PrcErr
                    End If

                    '弥生仕訳ワークへ赤伝票データを追加
                    If Insert_WF21_SIWAKE_SHA_Aka(DR.Tables(0).Rows(i)("DATA_NO"), MntYmd, enmDataKbn.Rireki_NotDel, PO_ErrMsg, "") <> 0 Then
                        ' The slip number and the looked-up MntYmd go to the red-slip insert
                        ' tagged Rireki_NotDel. The last argument is empty here, whereas the
                        ' deleted-slip loop below passes the log row's own MNT_YMD.
                        GoTo PrcErr
                    End If

                    'プログレスバー更新
                    PI_frmSyori.ShowProgress(m_Step_MakeWk.StepNo, m_Step_MakeWk.PbrVal + CInt(((i + 1) * 100) / DR.Tables(0).Rows.Count), m_Step_MakeWk.PbrMax)
                    ' The progress call above adds this loop's share to the stage base. With 3
                    ' slips, i = 0 gives base + CInt(33.33) = base + 33, i = 1 gives base +
                    ' CInt(66.67) = base + 67, and the last row reaches base + 100. An empty
                    ' result skips the loop, so the division never sees zero. DoEvents lets the
                    ' form repaint and register a cancel click between slips.
                    Application.DoEvents()

                    'キャンセルチェック
                    If PI_frmSyori.CancelClicked = True Then
                        ' Cancellation is checked once per slip, after the progress update. The
                        ' value -100 distinguishes a user stop from the -255 failure code.
                        MakeWkData_Sha = -100
                        PO_ErrMsg = "処理を中止しました。"
                        GoTo PrcErr
                    End If
                Next i

                'ここからはタスクプログレスバーを100進める
                m_Step_MakeWk.PbrVal += 100
                ' Closes the red-slip stage with the second 100-unit block, before the
                ' deleted-slip stage starts from this new base.
                PI_frmSyori.ShowProgress(m_Step_MakeWk.StepNo, m_Step_MakeWk.PbrVal, m_Step_MakeWk.PbrMax)

                '-----------------------------------------------------------------------------------------------------
                '④　転送時に削除された支払データのログ情報を弥生仕訳ワーク(支払)にインサートする（売上残ログデータ）
                '-----------------------------------------------------------------------------------------------------

                '支払履歴データヘッダーテーブル（DR81_SHA_HD_LOG）から該当レコードの割り出し
                '   UA01でデータを残した支払データを弥生に連動するか判断するため,
                '   UA01で消してDR81_SHA_HD_LOGに残された支払データを

                strSQL = ""
                ' Reads straight from the payment history header rather than the work table. It
                ' selects log rows with LOG_FL 4 and TENSO_FL 2 for the current company, each with
                ' its own MNT_YMD. There is no DISTINCT here, so a slip with several such log rows
                ' is processed once per row.
                strSQL = strSQL & "SELECT "
                strSQL = strSQL & " SHL.DATA_NO, SHL.MNT_YMD "
                strSQL = strSQL & "FROM "
                strSQL = strSQL & " DR81_SHA_HD_LOG AS SHL "
                strSQL = strSQL & "WHERE "
                strSQL = strSQL & " SHL.LOG_FL = " & 4 & " AND "           '売上残ログ
                strSQL = strSQL & " SHL.TENSO_FL = " & 2 & " AND "         '弥生連動で使う2のデータ
                ' Replace doubles any single quote in the company code so the value stays inside
                ' the SQL string literal.
                strSQL = strSQL & " SHL.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

                'SQL実行
                DR2 = New DataSet
                ' Same result handling as the first query: Ok and Inv both continue, and any other
                ' code stops with the history-read message.
                rtn = FK01.gcnnMain.ExecuteAdapter(strSQL, DR2, "")
                Select Case rtn
                    Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                        'O.K.

                    Case Else
                        PO_ErrMsg = "支払履歴データヘッダの読み込みに失敗しました。"
                        GoTo PrcErr
                End Select

                '支払履歴データヘッダーテーブル（DR81_SHA_HD_LOG）から該当レコードの読み出し
                For i As Integer = 0 To DR2.Tables(0).Rows.Count - 1

                    '支払履歴データヘッダーテーブルの読み込み
                    '   支払データヘッダーテーブルにすでにレコードが無い場合があり,その場合Traceを出して次のレコードの処理へ
                    '   処理を詰まらせないための処理なので不正データかもしれない（Trace調査）
                    If Seek_DR81_SHA_HD_LOG(DR2.Tables(0).Rows(i)("DATA_NO"), MntYmd, PO_ErrMsg) <> 0 Then
                        ' As in the first loop, a nonzero lookup stops the run. The timestamp
                        ' found is the newest TENSO_FL 1 header for the slip, which is a different
                        ' header row from the LOG_FL 4, TENSO_FL 2 row whose MNT_YMD is passed
                        ' next.
                        GoTo PrcErr
                    End If

                    '弥生仕訳ワークへ赤伝票データを追加
                    If Insert_WF21_SIWAKE_SHA_Aka(DR2.Tables(0).Rows(i)("DATA_NO"), MntYmd, enmDataKbn.DelRirekiMnt, PO_ErrMsg, CDate(DR2.Tables(0).Rows(i)("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss.fff", System.Globalization.DateTimeFormatInfo.InvariantInfo)) <> 0 Then
                        ' The insert is tagged DelRirekiMnt. The log row's MNT_YMD is formatted
                        ' with the invariant culture so the separators stay '/' and ':' under any
                        ' regional setting, and milliseconds are kept, in the same layout
                        ' PO_MntYmd uses.
                        GoTo PrcErr
                    End If

                    'プログレスバー更新
                    PI_frmSyori.ShowProgress(m_Step_MakeWk.StepNo, m_Step_MakeWk.PbrVal + CInt(((i + 1) * 100) / DR2.Tables(0).Rows.Count), m_Step_MakeWk.PbrMax)
                    ' Same progress formula as the first loop, computed over DR2's row count.
                    Application.DoEvents()

                    'キャンセルチェック
                    If PI_frmSyori.CancelClicked = True Then
                        MakeWkData_Sha = -100
                        PO_ErrMsg = "処理を中止しました。"
                        GoTo PrcErr
                    End If
                Next i

                'ここからはタスクプログレスバーを100進める
                m_Step_MakeWk.PbrVal += 100
                PI_frmSyori.ShowProgress(m_Step_MakeWk.StepNo, m_Step_MakeWk.PbrVal, m_Step_MakeWk.PbrMax)


            End If

            ' Reached only when no stage jumped to PrcErr. Exit Function then leaves before the
            ' label, and Finally still disposes both data sets.
            MakeWkData_Sha = 0
            Exit Function

        Catch ex As Exception
            ' GetFrame(0) is this method's own frame, so the message appends MakeWkData_Sha and
            ' its declaring type after the exception text. The result stays -255.
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & stkFrame.GetMethod.ReflectedType.ToString & vbNewLine & stkFrame.GetMethod.Name
        Finally
            ' Disposal runs on every exit, including GoTo jumps out of the Try. Errors while
            ' disposing are swallowed so they cannot replace the result or message already set.
            Try
                If DR IsNot Nothing Then
                    DR.Dispose()
                    DR = Nothing
                End If
                If DR2 IsNot Nothing Then
                    DR2.Dispose()
                    DR2 = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

' Failure target: control lands here with the result still at -255 or -100 and PO_ErrMsg filled
' in, then the function returns.
PrcErr:

    End Function

#End Region


#Region "履歴データヘッダテーブルの取得（更新日時）"

    '''=========================================================================
    '''<summary>売上履歴データヘッダーテーブルの読込み(UPDATE用)</summary>
    '''<param name="PI_DataNo">(INP)伝票Ｎｏ</param>
    '''<param name="PO_MntYmd">(OUT)最終更新年月日</param>
    '''<param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    '''<returns>0:該当データあり、15:該当データ削除済　0,15以外:失敗</returns>
    '''=========================================================================
    Private Function Seek_DR11_URI_HD_LOG(ByVal PI_DataNo As Integer,
                                          ByRef PO_MntYmd As String,
                                          ByRef PO_ErrMsg As String) As Integer

        ' 15 is set only for the Inv result, and 0 only after the timestamp is read, so every
        ' other path returns -255.
        Seek_DR11_URI_HD_LOG = -255

        Dim rtn As Com01Def.Com01Err             'COM01関数の戻り値

        Dim DR As DataSet = Nothing                 'データリーダー
        Dim strSQL As String                        '実行用SQL文

        Try

            ' Outputs are cleared first so a failing call never leaves a previous slip's timestamp
            ' or message in the caller's variables.
            PO_MntYmd = ""
            PO_ErrMsg = ""

            '-----------------------------------------------------------------------------------------------------
            '売上履歴データヘッダーテーブルの読込み(UPDATE用)
            '-----------------------------------------------------------------------------------------------------
            strSQL = ""
            ' TOP 1 with ORDER BY MNT_YMD DESC returns only the newest header for the slip among
            ' rows with transfer flag 1, posted flag 1 and the current company. The other Seek_
            ' functions differ in the table and in whether KEIJO_FL is filtered.
            strSQL = strSQL & "SELECT TOP 1 "
            strSQL = strSQL & " UHL.MNT_YMD "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & " DR11_URI_HD_LOG AS UHL "
            strSQL = strSQL & "WHERE "
            ' PI_DataNo is an Integer, so it is concatenated into the SQL without quotes.
            strSQL = strSQL & " UHL.DATA_NO = " & PI_DataNo & " AND "
            strSQL = strSQL & " UHL.TENSO_FL = " & 1 & " AND "               '売上連動データ
            strSQL = strSQL & " UHL.KEIJO_FL = " & 1 & " AND "               '計上済み
            strSQL = strSQL & " UHL.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
            strSQL = strSQL & "ORDER BY "
            strSQL = strSQL & " UHL.MNT_YMD DESC "

            'SQL実行
            DR = New DataSet
            rtn = FK01.gcnnMain.ExecuteAdapter(strSQL, DR, "")
            Select Case rtn
                Case Com01Def.Com01Err.Ok
                    'O.K.

                Case Com01Def.Com01Err.Inv
                    ' Inv is treated as the deleted-history case: the function returns 15 with a
                    ' system-error message that names the slip number. By contrast, MakeWkData_Sha
                    ' accepts Inv on its own queries as success.
                    Seek_DR11_URI_HD_LOG = 15       '削除済み
                    PO_ErrMsg = "システムエラーです。" & vbNewLine &
                                "転記後修正/削除した売上データの履歴データが削除されています。" & vbNewLine &
                                "（売上データNo＝" & PI_DataNo & "）" & vbNewLine &
                                "システム管理者に連絡して下さい。"
                    ' Exit Try skips the timestamp read and the 0 assignment, but Finally still
                    ' runs.
                    Exit Try

                Case Else
                    PO_ErrMsg = "売上履歴データヘッダの読み込みに失敗しました。"
                    Exit Try
            End Select

            ' Rows(0) is read only on the Ok path. The invariant-culture format fixes the date and
            ' time separators and keeps milliseconds.
            PO_MntYmd = CDate(DR.Tables(0).Rows(0)("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss.fff", System.Globalization.DateTimeFormatInfo.InvariantInfo)

            '-----------------------------------------------------------------------------------------------------
            '終了
            '-----------------------------------------------------------------------------------------------------
            Seek_DR11_URI_HD_LOG = 0

        Catch ex As Exception
            ' The message names this method through its own stack frame, and the result stays
            ' -255.
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & stkFrame.GetMethod.ReflectedType.ToString & vbNewLine & stkFrame.GetMethod.Name
        Finally
            Try
                If DR IsNot Nothing Then
                    DR.Dispose()
                    DR = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

    End Function

    '''=========================================================================
    '''<summary>入金履歴データヘッダーテーブルの読込み(UPDATE用)</summary>
    '''<param name="PI_DataNo">(INP)伝票Ｎｏ</param>
    '''<param name="PO_MntYmd">(OUT)最終更新年月日</param>
    '''<param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    '''<returns>0:該当データあり、15:該当データ削除済　0,15以外:失敗</returns>
    '''=========================================================================
    Private Function Seek_DR71_NYUKN_HD_LOG(ByVal PI_DataNo As Integer,
                                            ByRef PO_MntYmd As String,
                                            ByRef PO_ErrMsg As String) As Integer

        ' Same contract as Seek_DR11_URI_HD_LOG, over the receipt history header: 0 with the
        ' newest MNT_YMD, 15 on Inv, -255 otherwise.
        Seek_DR71_NYUKN_HD_LOG = -255

        Dim rtn As Com01Def.Com01Err             'COM01関数の戻り値

        Dim DR As DataSet = Nothing                 'データリーダー
        Dim strSQL As String                        '実行用SQL文

        Try

            PO_MntYmd = ""
            PO_ErrMsg = ""

            '-----------------------------------------------------------------------------------------------------
            '入金履歴データヘッダーテーブルの読込み(UPDATE用)
            '-----------------------------------------------------------------------------------------------------
            strSQL = ""
            strSQL = strSQL & "SELECT TOP 1 "
            strSQL = strSQL & " NHL.MNT_YMD "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & " DR71_NYUKN_HD_LOG AS NHL "
            strSQL = strSQL & "WHERE "
            ' Unlike the sales and purchase lookups there is no KEIJO_FL condition, so the newest
            ' transfer-flag-1 row is returned whether or not it is posted.
            strSQL = strSQL & " NHL.DATA_NO = " & PI_DataNo & " AND "
            strSQL = strSQL & " NHL.TENSO_FL = " & 1 & " AND "               '入金連動データ
            strSQL = strSQL & " NHL.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
            strSQL = strSQL & "ORDER BY "
            strSQL = strSQL & " NHL.MNT_YMD DESC "

            'SQL実行
            DR = New DataSet
            rtn = FK01.gcnnMain.ExecuteAdapter(strSQL, DR, "")
            Select Case rtn
                Case Com01Def.Com01Err.Ok
                    'O.K.

                Case Com01Def.Com01Err.Inv
                    Seek_DR71_NYUKN_HD_LOG = 15       '削除済み
                    PO_ErrMsg = "システムエラーです。" & vbNewLine &
                                "転記後修正/削除した入金データの履歴データが削除されています。" & vbNewLine &
                                "（入金データNo＝" & PI_DataNo & "）" & vbNewLine &
                                "システム管理者に連絡して下さい。"
                    Exit Try

                Case Else
                    PO_ErrMsg = "入金履歴データヘッダの読み込みに失敗しました。"
                    Exit Try
            End Select

            ' Same fixed invariant format as the other lookups, so callers receive one timestamp
            ' layout from every Seek_ function.
            PO_MntYmd = CDate(DR.Tables(0).Rows(0)("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss.fff", System.Globalization.DateTimeFormatInfo.InvariantInfo)

            '-----------------------------------------------------------------------------------------------------
            '終了
            '-----------------------------------------------------------------------------------------------------
            Seek_DR71_NYUKN_HD_LOG = 0

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & stkFrame.GetMethod.ReflectedType.ToString & vbNewLine & stkFrame.GetMethod.Name
        Finally
            Try
                If DR IsNot Nothing Then
                    DR.Dispose()
                    DR = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

    End Function

    '''=========================================================================
    '''<summary>仕入履歴データヘッダーテーブルの読込み(UPDATE用)</summary>
    '''<param name="PI_DataNo">(INP)伝票Ｎｏ</param>
    '''<param name="PO_MntYmd">(OUT)最終更新年月日</param>
    '''<param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    '''<returns>0:該当データあり、15:該当データ削除済　0,15以外:失敗</returns>
    '''=========================================================================
    Private Function Seek_DR31_SIR_HD_LOG(ByVal PI_DataNo As Integer,
                                          ByRef PO_MntYmd As String,
                                          ByRef PO_ErrMsg As String) As Integer

        ' Purchase history counterpart. Like the sales version, it also requires KEIJO_FL = 1.
        Seek_DR31_SIR_HD_LOG = -255

        Dim rtn As Com01Def.Com01Err             'COM01関数の戻り値

        Dim DR As DataSet = Nothing                 'データリーダー
        Dim strSQL As String                        '実行用SQL文

        Try

            PO_MntYmd = ""
            PO_ErrMsg = ""

            '-----------------------------------------------------------------------------------------------------
            '仕入履歴データヘッダーテーブルの読込み(UPDATE用)
            '-----------------------------------------------------------------------------------------------------
            strSQL = ""
            strSQL = strSQL & "SELECT TOP 1 "
            strSQL = strSQL & " SHL.MNT_YMD "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & " DR31_SIR_HD_LOG AS SHL "
            strSQL = strSQL & "WHERE "
            ' The slip number is an Integer and goes in unquoted, and the company code has its
            ' quotes doubled.
            strSQL = strSQL & " SHL.DATA_NO = " & PI_DataNo & " AND "
            strSQL = strSQL & " SHL.TENSO_FL = " & 1 & " AND "               '仕入連動データ
            strSQL = strSQL & " SHL.KEIJO_FL = " & 1 & " AND "               '計上済み
            strSQL = strSQL & " SHL.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
            strSQL = strSQL & "ORDER BY "
            strSQL = strSQL & " SHL.MNT_YMD DESC "

            'SQL実行
            DR = New DataSet
            rtn = FK01.gcnnMain.ExecuteAdapter(strSQL, DR, "")
            Select Case rtn
                Case Com01Def.Com01Err.Ok
                    'O.K.

                Case Com01Def.Com01Err.Inv
                    Seek_DR31_SIR_HD_LOG = 15       '削除済み
                    PO_ErrMsg = "システムエラーです。" & vbNewLine &
                                "転記後修正/削除した仕入データの履歴データが削除されています。" & vbNewLine &
                                "（仕入データNo＝" & PI_DataNo & "）" & vbNewLine &
                                "システム管理者に連絡して下さい。"
                    Exit Try

                Case Else
                    PO_ErrMsg = "仕入履歴データヘッダの読み込みに失敗しました。"
                    Exit Try
            End Select

            PO_MntYmd = CDate(DR.Tables(0).Rows(0)("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss.fff", System.Globalization.DateTimeFormatInfo.InvariantInfo)

            '-----------------------------------------------------------------------------------------------------
            '終了
            '-----------------------------------------------------------------------------------------------------
            Seek_DR31_SIR_HD_LOG = 0

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & stkFrame.GetMethod.ReflectedType.ToString & vbNewLine & stkFrame.GetMethod.Name
        Finally
            Try
                If DR IsNot Nothing Then
                    DR.Dispose()
                    DR = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

    End Function

    '''=========================================================================
    '''<summary>支払履歴データヘッダーテーブルの読込み(UPDATE用)</summary>
    '''<param name="PI_DataNo">(INP)伝票Ｎｏ</param>
    '''<param name="PO_MntYmd">(OUT)最終更新年月日</param>
    '''<param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    '''<returns>0:該当データあり、15:該当データ削除済　0,15以外:失敗</returns>
    '''=========================================================================
    Private Function Seek_DR81_SHA_HD_LOG(ByVal PI_DataNo As Integer,
                                          ByRef PO_MntYmd As String,
                                          ByRef PO_ErrMsg As String) As Integer

        ' Payment history counterpart, used by MakeWkData_Sha in both of its loops. Like the
        ' receipt version, it has no KEIJO_FL condition.
        Seek_DR81_SHA_HD_LOG = -255

        Dim rtn As Com01Def.Com01Err             'COM01関数の戻り値

        Dim DR As DataSet = Nothing                 'データリーダー
        Dim strSQL As String                        '実行用SQL文

        Try

            PO_MntYmd = ""
            PO_ErrMsg = ""

            '-----------------------------------------------------------------------------------------------------
            '支払履歴データヘッダーテーブルの読込み(UPDATE用)
            '-----------------------------------------------------------------------------------------------------
            strSQL = ""
            strSQL = strSQL & "SELECT TOP 1 "
            strSQL = strSQL & " SHL.MNT_YMD "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & " DR81_SHA_HD_LOG AS SHL "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " SHL.DATA_NO = " & PI_DataNo & " AND "
            ' Even for the LOG_FL 4 rows selected with TENSO_FL 2 in MakeWkData_Sha, this lookup
            ' searches TENSO_FL 1 headers of the same slip.
            strSQL = strSQL & " SHL.TENSO_FL = " & 1 & " AND "               '支払連動データ
            strSQL = strSQL & " SHL.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
            strSQL = strSQL & "ORDER BY "
            strSQL = strSQL & " SHL.MNT_YMD DESC "

            'SQL実行
            DR = New DataSet
            rtn = FK01.gcnnMain.ExecuteAdapter(strSQL, DR, "")
            Select Case rtn
                Case Com01Def.Com01Err.Ok
                    'O.K.

                Case Com01Def.Com01Err.Inv
                    ' MakeWkData_Sha treats any nonzero value as fatal, so returning 15 here
                    ' aborts the whole payment run with this message.
                    Seek_DR81_SHA_HD_LOG = 15       '削除済み
                    PO_ErrMsg = "システムエラーです。" & vbNewLine &
                                "転記後修正/削除した支払データの履歴データが削除されています。" & vbNewLine &
                                "（支払データNo＝" & PI_DataNo & "）" & vbNewLine &
                                "システム管理者に連絡して下さい。"
                    Exit Try

                Case Else
                    PO_ErrMsg = "支払履歴データヘッダの読み込みに失敗しました。"
                    Exit Try
            End Select

            ' The formatted string becomes MntYmd in MakeWkData_Sha and is passed on to
            ' Insert_WF21_SIWAKE_SHA_Aka.
            PO_MntYmd = CDate(DR.Tables(0).Rows(0)("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss.fff", System.Globalization.DateTimeFormatInfo.InvariantInfo)

            '-----------------------------------------------------------------------------------------------------
            '終了
            '-----------------------------------------------------------------------------------------------------
            Seek_DR81_SHA_HD_LOG = 0

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & stkFrame.GetMethod.ReflectedType.ToString & vbNewLine & stkFrame.GetMethod.Name
        Finally
            Try
                If DR IsNot Nothing Then
                    DR.Dispose()
                    DR = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

    End Function

#End Region


#Region "弥生仕訳ワークへの追加"

    '''=========================================================================
    '''<summary>弥生仕訳ワーク(売上)インサート（黒伝票データ）</summary>
    '''<param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    '''<returns>0:成功、0以外:失敗</returns>
    '''=========================================================================
    Private Function Insert_WF21_SIWAKE_URI_Kuro(ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 until the insert succeeds. GoTo PrcErr jumps past the 0 assignment, so every
        ' database error code returns -255 with its own message.
        Insert_WF21_SIWAKE_URI_Kuro = -255

        Dim rtn As Com01Def.Com01Err        'COM01関数の戻り値

        ' StringBuilder for the statement; setting Length to 0 below clears it before building.
        Dim strSQL As New StringBuilder     '実行用SQL文

        Try

            PO_ErrMsg = ""

            '----------------------------------------------------------------------------------------------------------
            '弥生仕訳ワーク(売上)インサート（黒伝票データ）
            '----------------------------------------------------------------------------------------------------------
            strSQL.Length = 0
            ' The column list and the SELECT list below are matched by position, not by name, so
            ' adding or moving a column means changing both lists at the same place.
            strSQL.AppendLine("INSERT INTO WF21_SIWAKE_URI (")								'弥生仕訳ワーク(売上)
            strSQL.AppendLine(" DATA_KBN, ")									            'データ区分
            strSQL.AppendLine(" DATA_NO, ")										            '伝票番号
            strSQL.AppendLine(" MEI_SEQ, ")										            '明細sq
            strSQL.AppendLine(" LINE_NO, ")										            '行sq
            strSQL.AppendLine(" DEN_YMD, ")										            '売上年月日
            strSQL.AppendLine(" DEN_NO, ")										            '売上番号
            strSQL.AppendLine(" TOKSK_CD, ")									            '相手先CD
            strSQL.AppendLine(" TAX_PROC_FL, ")									            '税抜処理区分
            strSQL.AppendLine(" M32_YAYOI_HJO, ")								            '相手先マスタ.弥生補助科目
            strSQL.AppendLine(" M28_YAYOI_BMN, ")								            '部課マスタ.弥生部門
            strSQL.AppendLine(" TEKI_NM1, ")									            '摘要名1（相手科目）
            strSQL.AppendLine(" TEKI_NM2, ")								   	            '摘要名2（税込処理区分により補われたりする）
            strSQL.AppendLine(" KEIJO_FL, ")									            '計上済みフラグ
            strSQL.AppendLine(" TENSO_FL, ")									            '転送済みフラグ
            strSQL.AppendLine(" LOG_FL, ")										            'ログフラグ
            strSQL.AppendLine(" MNT_YMD, ")									                '最終更新日時
            strSQL.AppendLine(" DENKU_CD, ")									            '伝票区分CD
            strSQL.AppendLine(" DENKU_RM, ")									            '伝票区分名
            strSQL.AppendLine(" ZEIDEN_FL, ")									            '〃_課税伝票フラグ
            strSQL.AppendLine(" GENKAKE_FL, ")									            '〃_掛け売上フラグ
            strSQL.AppendLine(" SUR_FUGO, ")									            '〃_数量計算符号
            strSQL.AppendLine(" TANKA_FUGO, ")									            '〃_単価計算符号
            strSQL.AppendLine(" KNG_FUGO, ")									            '〃_金額計算符号
            strSQL.AppendLine(" KAZEI_CD, ")									            '課税区分CD
            strSQL.AppendLine(" ZEIRIT, ")									               	'税率
            strSQL.AppendLine(" KIN, ")										                '一般科目(金額)
            strSQL.AppendLine(" ZEIOFF, ")										            '税抜額
            strSQL.AppendLine(" ZEI, ")											            '消費税
            strSQL.AppendLine(" IKKATUZEI, ")									            '一括税額
            strSQL.AppendLine(" KARI_KMK , ")									            '借方科目
            strSQL.AppendLine(" KASI_KMK ")								                    '貸方科目
            strSQL.AppendLine(") ")
            strSQL.AppendLine("SELECT ")
            ' The constant 0 marks every row written here as a black row, and LOG_FL is likewise
            ' fixed to 0 further down.
            strSQL.AppendLine(" " & 0 & " AS DATA_KBN, ")						            'データ区分　0:黒（売上）データ
            strSQL.AppendLine(" D11.DATA_NO, ")									            '伝票番号
            strSQL.AppendLine(" D12.MEI_SEQ, ")									            '明細sq
            strSQL.AppendLine(" D12.LINE_NO, ")									            '行sq
            strSQL.AppendLine(" D11.DEN_YMD, ")									            '売上年月日
            strSQL.AppendLine(" D11.DEN_NO, ")									            '売上番号
            strSQL.AppendLine(" D11.TOKSK_CD, ")								            '相手先CD
            strSQL.AppendLine(" D11.TAX_PROC_FL, ")								            '税抜処理区分
            strSQL.AppendLine(" M32.YAYOI_HJO AS M32_YAYOI_HJO, ")		                    '相手先マスタ.弥生補助科目
            strSQL.AppendLine(" M28.YAYOI_BMN AS M28_YAYOI_BMN, ")				            '部課マスタ.弥生部門
            strSQL.AppendLine(" D11.TEKI_NM1, ")								            '摘要名1（相手科目）
            strSQL.AppendLine(" D11.TEKI_NM2, ")							            	'摘要名2（強制税込区分により補われたりする）
            strSQL.AppendLine(" D11.KEIJO_FL, ")								            '計上済みフラグ
            strSQL.AppendLine(" D11.TENSO_FL, ")								            '転送済みフラグ
            strSQL.AppendLine(" " & 0 & " AS LOG_FL, ")							            'ログフラグ:0(通常)固定
            strSQL.AppendLine(" D11.MNT_YMD, ")								                '最終更新日時
            strSQL.AppendLine(" D12.DENKU_CD, ")								            '伝票区分CD
            strSQL.AppendLine(" C06.DENKU_RM, ")								            '伝票区分名
            strSQL.AppendLine(" C06.ZEIDEN_FL, ")								            '〃_課税伝票フラグ
            strSQL.AppendLine(" C06.GENKAKE_FL, ")								            '〃_掛け売上フラグ
            strSQL.AppendLine(" C06.SUR_FUGO, ")								            '〃_数量計算符号
            strSQL.AppendLine(" C06.TANKA_FUGO, ")								            '〃_単価計算符号
            strSQL.AppendLine(" C06.KNG_FUGO, ")								            '〃_金額計算符号
            strSQL.AppendLine(" D12.KAZEI_CD, ")								            '課税区分CD
            strSQL.AppendLine(" D12.ZEIRIT, ")							                	'税率
            strSQL.AppendLine(" D12.KIN, ")										            '一般科目(金額)
            strSQL.AppendLine(" D12.ZEIOFF, ")									            '税抜額
            strSQL.AppendLine(" D12.ZEI, ")										            '消費税
            strSQL.AppendLine(" D12.IKKATUZEI, ")								            '一括税額
            strSQL.AppendLine(" C81.KARI_KMK, ")							                '借方科目
            strSQL.AppendLine(" C81.KASI_KMK ")								                '貸方科目
            strSQL.AppendLine("FROM ")
            ' All five tables are joined with INNER JOIN, so a detail line is left out when its
            ' slip category has no C06 or C81 row, or when its customer (M32) or department (M28)
            ' row is missing. C81 rows are further limited by TENKI_KBN below.
            strSQL.AppendLine(" D11_URI_HD AS D11 ")							            '売上データヘッダー
            strSQL.AppendLine(" INNER JOIN D12_URI_BD AS D12 ON ")								'売上データ管理データ
            strSQL.AppendLine("  (D11.KAISYA_CD = D12.KAISYA_CD AND ")
            strSQL.AppendLine("   D11.DATA_NO = D12.DATA_NO) ")
            strSQL.AppendLine(" INNER JOIN C06_DENKU AS C06 ON ")								'伝票区分マスタ
            strSQL.AppendLine("  (D12.KAISYA_CD = C06.KAISYA_CD AND ")
            strSQL.AppendLine("   D12.DENKU_CD = C06.DENKU_CD) ")
            strSQL.AppendLine(" INNER JOIN C81_YAYOI AS C81 ON ")				                '弥生科目
            strSQL.AppendLine("  (C06.KAISYA_CD = C81.KAISYA_CD AND ")
            strSQL.AppendLine("   C06.DENKU_CD = C81.DENKU_CD) ")
            strSQL.AppendLine(" INNER JOIN M32_TOKSK AS M32 ON ")
            strSQL.AppendLine("  (D11.KAISYA_CD = M32.KAISYA_CD AND ")								'相手先マスタ
            strSQL.AppendLine("   D11.TOKSK_CD = M32.TOKSK_CD) ")
            strSQL.AppendLine(" INNER JOIN M28_BUKA AS M28 ON ")
            strSQL.AppendLine("  (D11.KAISYA_CD = M28.KAISYA_CD AND ")								'部課マスタ
            strSQL.AppendLine("   D11.BUKA_CD = M28.BUKA_CD) ")
            strSQL.AppendLine("WHERE ")
            ' Every condition fragment ends in AND because the company-code condition is always
            ' appended last without one. A new condition must go before that final line, or the
            ' SQL will end in a dangling AND.
            strSQL.AppendLine(" C06.SIWAKE_FL = " & 1 & " AND ")					                            '仕訳フラグ
            ' Customers whose subaccount equals this fixed dash string are excluded from the
            ' insert.
            strSQL.AppendLine(" M32.YAYOI_HJO <> '------------------------' AND ")                             '相手先マスタ.弥生補助科目
            ' Three selections by output range. Processed output takes only transferred and posted
            ' slips (TENSO_FL 1, KEIJO_FL 1). Otherwise untransferred posted slips are taken, and
            ' with red/black transfer set to Ari, slips with TENSO_FL 2 and KEIJO_FL 0 are added
            ' as well.
            If g_nOutKbn = genmOutKbn.Sumi Then
                '出力対象範囲＝処理済
                strSQL.AppendLine(" D11.TENSO_FL = " & 1 & " AND ")               '売上データヘッダ.転送済み
                strSQL.AppendLine(" D11.KEIJO_FL = " & 1 & " AND ")               '売上データヘッダ.計上済み
            Else
                If FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari Then
                    '赤黒伝票適用
                    strSQL.AppendLine(" (")
                    ' The outer parentheses keep the OR from mixing with the surrounding ANDs.
                    ' Without them, AND binds tighter: the first branch would lose the date,
                    ' TENKI_KBN and company filters that follow, and the second would lose the
                    ' SIWAKE_FL and subaccount filters before it.
                    strSQL.AppendLine(" (")
                    strSQL.AppendLine(" D11.TENSO_FL <> " & 1 & " AND ")        '売上データヘッダ.転送済みではない計上済みの売上
                    strSQL.AppendLine(" D11.KEIJO_FL = " & 1 & " ")         '売上データヘッダ.計上済み
                    strSQL.AppendLine(" ) OR ( ")
                    strSQL.AppendLine(" D11.TENSO_FL = " & 2 & " AND ")         '売上データヘッダ.転送済みではない売上残の情報のみ
                    strSQL.AppendLine(" D11.KEIJO_FL = " & 0 & " ")             '売上データヘッダ.未計上
                    strSQL.AppendLine(" )")
                    strSQL.AppendLine(" ) AND ")
                Else
                    ' Without red/black transfer, only posted slips not yet transferred are taken,
                    ' and the TENSO_FL 2 unposted slips are not selected.
                    strSQL.AppendLine(" D11.TENSO_FL <> " & 1 & " AND ")        '売上データヘッダ.転送済みでない計上済み
                    strSQL.AppendLine(" D11.KEIJO_FL = " & 1 & " AND ")         '売上データヘッダ.計上済み
                End If
            End If
            ' Date bounds are optional and inclusive, and a blank or whitespace-only value adds no
            ' condition. DEN_YMD is compared with a quoted string, with any quotes in the input
            ' doubled.
            If VoucherDateFrom.Trim <> "" Then
                strSQL.AppendLine(" D11.DEN_YMD >= '" & Replace(VoucherDateFrom, "'", "''") & "' AND ")         '売上データヘッダ.売上年月日
            End If
            If VoucherDateTo.Trim <> "" Then
                strSQL.AppendLine(" D11.DEN_YMD <= '" & Replace(VoucherDateTo, "'", "''") & "' AND ")         '売上データヘッダ.売上年月日
            End If
            ' g_nUriTenkiKbn is concatenated as a number, without quotes, and selects which C81
            ' rows join.
            strSQL.AppendLine(" C81.TENKI_KBN = " & g_nUriTenkiKbn & " AND ")      'UA02で指定された転記区分に合う弥生科目マスタ.転送区分
            ' Final condition with no trailing AND; every fragment appended above relies on this
            ' line closing the WHERE clause.
            strSQL.AppendLine(" D11.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")		            '会社CD

            'SQL実行
            rtn = FK01.gcnnMain.RunSql(strSQL.ToString, 0)
            ' RunSql executes the INSERT ... SELECT as one statement. Primary-key and lock errors
            ' get their own messages, Ok continues, and any other code gets the generic insert
            ' failure.
            Select Case rtn
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbNewLine &
                                "(弥生仕訳ワーク(売上))"
                    GoTo PrcErr

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbNewLine &
                                "(弥生仕訳ワーク(売上))"
                    GoTo PrcErr

                Case Com01Def.Com01Err.Ok
                    'O.K.

                Case Else
                    PO_ErrMsg = "弥生仕訳ワーク(売上)の追加に失敗しました。"
                    GoTo PrcErr

            End Select

            '-----------------------------------------------------------------------------------------------------
            '終了
            '-----------------------------------------------------------------------------------------------------
            Insert_WF21_SIWAKE_URI_Kuro = 0

        Catch ex As Exception
            ' Exceptions from building or running the statement land here. The message includes
            ' this method's name, and the result stays -255.
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & stkFrame.GetMethod.ReflectedType.ToString & vbNewLine & stkFrame.GetMethod.Name
        End Try
' This function has no Finally block, so GoTo jumps straight here and returns the -255 result with
' the message already set.
PrcErr:

    End Function

#End Region

End Module
