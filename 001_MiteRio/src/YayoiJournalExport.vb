' Builds the journal work tables for the export and sets the progress-bar budget of each export
' step. The module-level typStepInfo fields hold each step's number, current value and maximum.
' SetStepInfo fills them from the transfer settings. The MakeWkData_ functions then add to
' m_Step_MakeWk.PbrVal as they work, so SetStepInfo has to run before them. Each MakeWkData_
' function inserts rows through its _Kuro insert. When g_nOutKbn is Unposted and the AKAKUROTENKI
' flag is Ari, it also adds _Aka rows for two sets of DATA_NO values: those read from its work
' table, and those from its header-log table.
Imports System.Globalization

Partial Module YayoiJournalExport
#Region "<< 宣言部 >>"
#Region "<< 共通変数 >>"
    'ステップ情報
    Dim m_Step_MakeWk As typStepInfo        '作業テーブル作成
    ''' <summary>
    ''' Budget for step 1. SetStepInfo gives it 500 units for each of the sales and purchase kinds
    ''' that is enabled.
    ''' </summary>
    Dim m_Step_SetKin As typStepInfo        '値段の設定
    ''' <summary>
    ''' Budget for step 2. Each enabled kind is weighted 200 when red/black transfer of unposted
    ''' data is active, and 100 otherwise.
    ''' </summary>
    Dim m_Step_ReadWk As typStepInfo        '作業テーブル読込
    ''' <summary>
    ''' Budget for step 3. It has a fixed base of 100, plus per-kind amounts that apply only when
    ''' g_nOutKbn is Unposted.
    ''' </summary>
    Dim m_Step_UpdateDb As typStepInfo      'ローカルＤＢ更新
    ''' <summary>
    ''' Budget for step 4. SetStepInfo always leaves its maximum at 0.
    ''' </summary>
    Dim m_Step_WriteTxt As typStepInfo      'テキストファイル出力

#End Region
#End Region

#Region "<< 関数群 (作業テーブル作成処理で使用しているFunction)>>"
#Region "弥生仕訳ワーク全件削除"
    '@更新1
    '機能      :弥生仕訳ワーク全件を削除する関数
    '            ※転送区分は問わず全件削除
    '
    '返り値    :0=正常終了, 0以外=エラー
    '
    '機能説明  :
    'データ状況:
    '
    '備考      :
    '***************************************************************************************
    Private Function Delete_WF21_SIWAKE_XXX_All(ByRef PO_ErrMsg As String) As Integer
        ' Starting at -255 means that any Exit Try or caught exception leaves an error code. Only
        ' reaching the end of the Try block replaces it with RTN_OK.
        Delete_WF21_SIWAKE_XXX_All = -255

        Try
            PO_ErrMsg = ""

            'DELETE用SQL文の編集
            Dim strSQL As String = ""

            '全レコードの弥生仕訳ワーク(売上)を削除する
            strSQL = ""
            strSQL += "DELETE FROM WF21_SIWAKE_URI "
            ' A lock conflict gets its own message, which names the table. Any other non-Ok result
            ' gets a generic failure message. Either way the method stops here, and the later
            ' tables are not touched.
            Select Case FK01.gcnnMain.RunSql(strSQL, 0)
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                "(弥生仕訳ワーク(売上))"
                    Exit Try
                Case Com01Def.Com01Err.Ok
                    '処理なし
                Case Else
                    PO_ErrMsg = "弥生仕訳ワーク(売上)の更新に失敗しました。"
                    Exit Try
            End Select

            '全レコードの弥生仕訳ワーク(入金)を削除する
            strSQL = ""
            ' The second table is emptied only after the first delete returned Ok. If it fails,
            ' the earlier table stays emptied, because nothing here restores it.
            strSQL += "DELETE FROM WF21_SIWAKE_NYK "
            Select Case FK01.gcnnMain.RunSql(strSQL, 0)
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                "(弥生仕訳ワーク(入金))"
                    Exit Try
                Case Com01Def.Com01Err.Ok
                    '処理なし
                Case Else
                    PO_ErrMsg = "弥生仕訳ワーク(入金)の更新に失敗しました。"
                    Exit Try
            End Select

            '全レコードの弥生仕訳ワーク(仕入)を削除する
            strSQL = ""
            ' The third table follows the same pattern: it runs only after both earlier deletes
            ' succeeded.
            strSQL += "DELETE FROM WF21_SIWAKE_SIR "
            Select Case FK01.gcnnMain.RunSql(strSQL, 0)
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                "(弥生仕訳ワーク(仕入))"
                    Exit Try
                Case Com01Def.Com01Err.Ok
                    '処理なし
                Case Else
                    PO_ErrMsg = "弥生仕訳ワーク(仕入)の更新に失敗しました。"
                    Exit Try
            End Select

            '全レコードの弥生仕訳ワーク(支払)を削除する
            strSQL = ""
            ' The last table is emptied the same way. Only when all four deletes return Ok does
            ' the method reach RTN_OK.
            strSQL += "DELETE FROM WF21_SIWAKE_SHA "
            Select Case FK01.gcnnMain.RunSql(strSQL, 0)
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                "(弥生仕訳ワーク(支払))"
                    Exit Try
                Case Com01Def.Com01Err.Ok
                    '処理なし
                Case Else
                    PO_ErrMsg = "弥生仕訳ワーク(支払)の更新に失敗しました。"
                    Exit Try
            End Select

            '正常終了
            Delete_WF21_SIWAKE_XXX_All = RTN_OK

        Catch exp As Exception
            ' Frame 0 of a new StackTrace is the current method. The error text is therefore the
            ' exception message followed by the declaring type and the method name, so the failing
            ' routine can be identified.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = exp.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        End Try

    End Function
#End Region

#Region "<< ステップ情報設定処理 >>"
    '機能      :ステップ情報設定処理
    '
    '返り値    :0=正常終了, 0以外=エラー
    '
    '機能説明  :処理ステップの配列にパラメータを格納する
    '
    '備考      :
    '***************************************************************************************
    Private Function SetStepInfo(ByRef PO_ErrMsg As String) As Integer
        ' Starts as an error code. Only a run with no exception reaches RTN_OK.
        SetStepInfo = -255

        Try
            PO_ErrMsg = ""

            ' Per-kind weight for steps 0 and 2. It is multiplied once for each of the four kinds
            ' whose transfer setting is not Nasi.
            Dim nOutScale As Integer    '明細書の件数に比例する処理内容の符号量
            ' Running total that becomes PbrMax for the step being set up. It is reset to zero or
            ' to a base value before each step.
            Dim nOutFixed As Integer    '明細書の件数に比例しない処理内容の符号量

            '売上仕訳の転送区分を見て件数に比例する処理の見込み量を求める
            If g_nOutKbn = genmOutKbn.Unposted And FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari Then
                nOutScale = 300     '見込み量の符号量
            Else
                nOutScale = 100     '見込み量の符号量
            End If
            nOutFixed = 0
            ' Each of the four transfer settings is checked on its own. A kind set to Nasi adds
            ' nothing, so with all four set to Nasi the maximum stays 0.
            If g_nUriTenkiKbn <> genmTenkiKbn.Nasi Then
                nOutFixed = nOutFixed + 1 * nOutScale
            End If
            If g_nNykTenkiKbn <> genmTenkiKbn.Nasi Then
                nOutFixed = nOutFixed + 1 * nOutScale
            End If
            If g_nSirTenkiKbn <> genmTenkiKbn.Nasi Then
                nOutFixed = nOutFixed + 1 * nOutScale
            End If
            If g_nShaTenkiKbn <> genmTenkiKbn.Nasi Then
                nOutFixed = nOutFixed + 1 * nOutScale
            End If

            '作業テーブル作成
            With m_Step_MakeWk
                ' Step numbers 0 to 4 are passed to ShowProgress together with the value and
                ' maximum, so that the form can tell which step is being shown.
                .StepNo = 0                         '0...作業テーブル作成
                .PbrVal = 0                         'パーセンテージバー進捗値
                .PbrMax = nOutFixed                 'パーセンテージバー最大値
            End With

            '値段の設定
            nOutFixed = 0
            ' Only the sales and purchase settings count for this step; receipts and payments add
            ' nothing. Example: with both enabled, PbrMax is 1000.
            If g_nUriTenkiKbn <> genmTenkiKbn.Nasi Then
                nOutFixed = nOutFixed + 1 * 500      '500...売上ファイルより品目マスタを読込む為の処理ステップ量
            End If
            If g_nSirTenkiKbn <> genmTenkiKbn.Nasi Then
                nOutFixed = nOutFixed + 1 * 500      '500...仕入ファイルより品目マスタを読込む為の処理ステップ量
            End If

            With m_Step_SetKin
                .StepNo = 1                         '1...値段の設定
                .PbrVal = 0                         'パーセンテージバー進捗値
                .PbrMax = nOutFixed                 'パーセンテージバー最大値
            End With

            '作業テーブル読込
            '売上仕訳の転送区分を見て件数に比例する処理の見込み量を求める
            If g_nOutKbn = genmOutKbn.Unposted And FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari Then
                nOutScale = 200     '処理ステップの一処置に要する符号量
            Else
                nOutScale = 100     '処理ステップの一処置に要する符号量
            End If
            nOutFixed = 0
            If g_nUriTenkiKbn <> genmTenkiKbn.Nasi Then
                nOutFixed = nOutFixed + 1 * nOutScale
            End If
            If g_nNykTenkiKbn <> genmTenkiKbn.Nasi Then
                nOutFixed = nOutFixed + 1 * nOutScale
            End If
            If g_nSirTenkiKbn <> genmTenkiKbn.Nasi Then
                nOutFixed = nOutFixed + 1 * nOutScale
            End If
            If g_nShaTenkiKbn <> genmTenkiKbn.Nasi Then
                nOutFixed = nOutFixed + 1 * nOutScale
            End If

            With m_Step_ReadWk
                .StepNo = 2                         '2...作業テーブル読込
                .PbrVal = 0                         'パーセンテージバー進捗値
                .PbrMax = nOutFixed                 'パーセンテージバー最大値
            End With

            'ローカルＤＢ更新
            '明細書の件数に比例しない処理の処理ステップの総量とする
            nOutFixed = 100      '作業テーブル作成完了の要する処理量
            '作業テーブルを作成した場合
            If g_nOutKbn = genmOutKbn.Unposted Then
                '弥生仕訳ワーク(売上)に転送区分が"転送する"に設定されたデータが存在する場合は
                If g_nUriTenkiKbn <> genmTenkiKbn.Nasi Then
                    ' Under Unposted, each enabled kind adds 100. With the flag Ari, sales and
                    ' purchases add 200 more, while receipts and payments add 100 more. Example:
                    ' all four enabled with Ari gives 100+400+200+100+200+100 = 1100. Without Ari
                    ' the total is 500, and when g_nOutKbn is not Unposted it is 100.
                    nOutFixed = nOutFixed + (1 * 100)     '100...要する処理量
                    If FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari Then
                        nOutFixed = nOutFixed + (2 * 100)     '200...要する処理量(黒赤転送)
                    End If
                End If
                '弥生仕訳ワーク(入金)に転送区分が"転送する"に設定されたデータが存在する場合は
                If g_nNykTenkiKbn <> genmTenkiKbn.Nasi Then
                    nOutFixed = nOutFixed + (1 * 100)     '100...要する処理量
                    If FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari Then
                        nOutFixed = nOutFixed + (1 * 100)     '100...要する処理量(黒赤転送)
                    End If
                End If
                '弥生仕訳ワーク(仕入)に転送区分が"転送する"に設定されたデータが存在する場合は
                If g_nSirTenkiKbn <> genmTenkiKbn.Nasi Then
                    nOutFixed = nOutFixed + (1 * 100)     '100...要する処理量
                    If FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari Then
                        nOutFixed = nOutFixed + (2 * 100)     '200...要する処理量(黒赤転送)
                    End If
                End If
                '弥生仕訳ワーク(支払)に転送区分が"転送する"に設定されたデータが存在する場合は
                If g_nShaTenkiKbn <> genmTenkiKbn.Nasi Then
                    nOutFixed = nOutFixed + (1 * 100)     '100...要する処理量
                    If FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari Then
                        nOutFixed = nOutFixed + (1 * 100)     '100...要する処理量(黒赤転送)
                    End If
                End If
            End If

            With m_Step_UpdateDb
                .StepNo = 3                         '3...ローカルＤＢ更新
                .PbrVal = 0                         'パーセンテージバー進捗値
                .PbrMax = nOutFixed                 'パーセンテージバー最大値
            End With

            'テキストファイル出力
            With m_Step_WriteTxt
                ' The text-output step gets no maximum here, so any progress for it must be sized
                ' somewhere else.
                .StepNo = 4                         '4...テキストファイル出力
                .PbrVal = 0                         'パーセンテージバー進捗値
                .PbrMax = 0                         'パーセンテージバー最大値
            End With

            '正常終了
            SetStepInfo = RTN_OK

        Catch exp As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = exp.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        End Try

    End Function
#End Region

#Region "<< 作業テーブル作成処理 (売上データ) >>"
    '@作業テーブルの作成処理【売上データ】
    '
    '返り値    :0=正常終了, 0以外=エラー
    '
    '機能説明  :売上仕訳に対してマスタ情報を取り込みながら作業テーブルに書込む
    '
    '備考      :
    '***************************************************************************************
    Private Function MakeWkData_Uri(ByRef PI_frmSyori As FRM_COM09_001, ByRef PO_ErrMsg As String) As Integer
        ' Preset error code. The cancel path overwrites it with -100, and full success overwrites
        ' it with RTN_OK.
        MakeWkData_Uri = -255

        ' Receives the value found by Seek_DR11_URI_HD_LOG for each DATA_NO. It is reused on every
        ' iteration and passed straight to the _Aka insert.
        Dim strNewDataNo As String = ""
        Dim ssData As DataSet = Nothing
        Dim dsList_HD_Log As DataSet = Nothing
        Dim nLoopCnt As Integer
        Dim strSQL As String = ""
        Dim strDelSQL As String = ""

        Try
            PO_ErrMsg = ""

            '売上ファイル全件をINSERT
            If Insert_WF21_SIWAKE_URI_Kuro(PO_ErrMsg) <> RTN_OK Then Exit Try

            '進行状況
            With PI_frmSyori
                ' First 100 units of the 300 or 100 per-kind budget that SetStepInfo allotted to
                ' this step.
                m_Step_MakeWk.PbrVal = m_Step_MakeWk.PbrVal + (1 * 100)
                .ShowProgress(m_Step_MakeWk.StepNo, m_Step_MakeWk.PbrVal, m_Step_MakeWk.PbrMax)
            End With

            '@売上データ(赤黒)
            '黒赤転送の場合
            If g_nOutKbn = genmOutKbn.Unposted And FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari Then
                '弥生仕訳ワーク(削除)から、データNo.の重複を除いたものを得る
                strDelSQL = ""
                ' DISTINCT makes each DATA_NO in WF21_SIWAKE_URI get one _Aka insert, even if the
                ' work table holds several rows for it. Only rows with LOG_FL Mi, TENSO_FL 2 and
                ' DATA_KBN 0 qualify.
                strDelSQL += "SELECT "
                strDelSQL += " DISTINCT SW.DATA_NO "
                strDelSQL += "FROM "
                strDelSQL += " WF21_SIWAKE_URI AS SW "
                strDelSQL += "WHERE "
                strDelSQL += " SW.LOG_FL = " & genmLogFrag.Mi & " AND "                 '（赤黒仕訳なので）０"未処理"
                strDelSQL += " SW.TENSO_FL = 2 AND "
                strDelSQL += " SW.DATA_KBN = 0 "                                         '(通常データなので)０"処理対象データ"

                ssData = New DataSet
                ' Both Ok and Inv let processing continue. Any other result aborts with a
                ' read-failure message for the sales work table.
                Select Case FK01.gcnnMain.ExecuteAdapter(strDelSQL, ssData, "")
                    Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                        '処理なし
                    Case Else
                        PO_ErrMsg = "弥生仕訳ワーク(売上)の読み込みに失敗しました。"
                        Exit Try
                End Select

                '弥生仕訳ワーク（赤黒）から得られた、重複しないデータNo.を基に回す
                For nLoopCnt = 0 To ssData.Tables(0).Rows.Count - 1
                    '最新のバージョンのTAG_KEYを取得する
                    If Seek_DR11_URI_HD_LOG(CInt(ssData.Tables(0).Rows(nLoopCnt)("DATA_NO")), strNewDataNo, PO_ErrMsg) <> RTN_OK Then
                        Exit Try
                    End If

                    ' Rows from this first loop are inserted as Rireki_NotDel with an empty last
                    ' argument. The header-log loop below passes a timestamp instead.
                    If Insert_WF21_SIWAKE_URI_Aka(CInt(ssData.Tables(0).Rows(nLoopCnt)("DATA_NO")), strNewDataNo, enmDataKbn.Rireki_NotDel, PO_ErrMsg, "") <> RTN_OK Then Exit Try

                    'プログレスバー表示
                    PI_frmSyori.ShowProgress(m_Step_MakeWk.StepNo, m_Step_MakeWk.PbrVal + CInt((nLoopCnt + 1) * 100 / ssData.Tables(0).Rows.Count), m_Step_MakeWk.PbrMax)

                    '実行中のイベントを処理
                    System.Windows.Forms.Application.DoEvents()

                    ' Cancellation is checked after each row has been inserted, so rows already
                    ' written stay in the work table. The method returns -100.
                    If PI_frmSyori.CancelClicked = True Then
                        MakeWkData_Uri = -100
                        PO_ErrMsg = "処理を中止しました。"
                        Exit Try
                    End If
                Next

                '進行状況
                With PI_frmSyori
                    ' Commits the first loop's 100 units to PbrVal, so that the next loop's
                    ' progress starts from the new base.
                    m_Step_MakeWk.PbrVal = m_Step_MakeWk.PbrVal + (1 * 100)
                    .ShowProgress(m_Step_MakeWk.StepNo, m_Step_MakeWk.PbrVal, m_Step_MakeWk.PbrMax)
                End With

                '弥生仕訳ワーク(追加)を取得
                'SQL文の作成
                strSQL = ""
                ' Reads the header-log rows for the current company that are flagged
                ' Syori_Ichiji_Ari with TENSO_FL 2. Each one becomes a Syorizumi _Aka row.
                strSQL += "SELECT "
                strSQL += " UHL.DATA_NO, UHL.MNT_YMD "
                strSQL += "FROM "
                strSQL += " DR11_URI_HD_LOG AS UHL "
                strSQL += "WHERE "
                strSQL += " UHL.LOG_FL = " & genmLogFrag.Syori_Ichiji_Ari & " AND "     '（赤黒仕訳なので）４"処理一時有り"
                strSQL += " UHL.TENSO_FL = 2 AND "
                ' Single quotes in the company code are doubled so the value stays inside the SQL
                ' string literal.
                strSQL += " UHL.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

                dsList_HD_Log = New DataSet
                Select Case FK01.gcnnMain.ExecuteAdapter(strSQL, dsList_HD_Log, "")
                    Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                        '処理なし
                    Case Else
                        PO_ErrMsg = "売上履歴データヘッダの読み込みに失敗しました。"
                        Exit Try
                End Select

                ' Each header-log DATA_NO goes through its own Seek, so a DATA_NO already handled
                ' in the first loop is looked up again here.
                For nLoopCnt = 0 To dsList_HD_Log.Tables(0).Rows.Count - 1
                    '最新のバージョンのTAG_KEYを取得する
                    If Seek_DR11_URI_HD_LOG(CInt(dsList_HD_Log.Tables(0).Rows(nLoopCnt)("DATA_NO")), strNewDataNo, PO_ErrMsg) <> RTN_OK Then
                        Exit Try
                    End If

                    ' MNT_YMD is formatted with the invariant culture as year/month/day and
                    ' 24-hour time with milliseconds. The separators and digits therefore do not
                    ' depend on the machine's regional settings.
                    If Insert_WF21_SIWAKE_URI_Aka(CInt(dsList_HD_Log.Tables(0).Rows(nLoopCnt)("DATA_NO")), strNewDataNo, enmDataKbn.Syorizumi, PO_ErrMsg, CDate(dsList_HD_Log.Tables(0).Rows(nLoopCnt)("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss.fff", DateTimeFormatInfo.InvariantInfo)) <> RTN_OK Then Exit Try

                    'プログレスバー表示
                    PI_frmSyori.ShowProgress(m_Step_MakeWk.StepNo, m_Step_MakeWk.PbrVal + CInt((nLoopCnt + 1) * 100 / dsList_HD_Log.Tables(0).Rows.Count), m_Step_MakeWk.PbrMax)

                    '実行中のイベントを処理
                    System.Windows.Forms.Application.DoEvents()

                    If PI_frmSyori.CancelClicked = True Then
                        MakeWkData_Uri = -100
                        PO_ErrMsg = "処理を中止しました。"
                        Exit Try
                    End If
                Next

                '進行状況
                With PI_frmSyori
                    ' This third 100 completes the 300 units that SetStepInfo budgets for sales in
                    ' the red/black case.
                    m_Step_MakeWk.PbrVal = m_Step_MakeWk.PbrVal + (1 * 100)
                    .ShowProgress(m_Step_MakeWk.StepNo, m_Step_MakeWk.PbrVal, m_Step_MakeWk.PbrMax)
                End With

            End If

            '正常終了
            MakeWkData_Uri = RTN_OK

        Catch exp As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = exp.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name

        Finally
            ' The datasets are disposed whether the method succeeded, failed or was cancelled.
            ' Errors during disposal are swallowed, so the return code and PO_ErrMsg already set
            ' are kept.
            Try
                If Not IsNothing(ssData) Then
                    ssData.Dispose()
                    ssData = Nothing
                End If
                If Not IsNothing(dsList_HD_Log) Then
                    dsList_HD_Log.Dispose()
                    dsList_HD_Log = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function
#End Region

#Region "<< 作業テーブル作成処理 (入金データ) >>"
    '@作業テーブルの作成処理【入金データ】
    '
    '返り値    :0=正常終了, 0以外=エラー
    '
    '機能説明  :入金仕訳に対してマスタ情報を取り込みながら作業テーブルに書込む
    '
    '備考      :
    '***************************************************************************************
    Private Function MakeWkData_Nyk(ByRef PI_frmSyori As FRM_COM09_001, ByRef PO_ErrMsg As String) As Integer
        ' Preset error code. It works the same way as in the sales version, with -100 on cancel.
        MakeWkData_Nyk = -255

        Dim strNewDataNo As String = ""
        Dim ssData As DataSet = Nothing
        Dim dsList_HD_Log As DataSet = Nothing
        Dim nLoopCnt As Integer
        Dim strSQL As String = ""
        Dim strDelSQL As String = ""

        Try
            PO_ErrMsg = ""

            '入金ファイル全件をINSERT
            If Insert_WF21_SIWAKE_NYK_Kuro(PO_ErrMsg) <> RTN_OK Then Exit Try

            '進行状況
            With PI_frmSyori
                m_Step_MakeWk.PbrVal = m_Step_MakeWk.PbrVal + (1 * 100)
                .ShowProgress(m_Step_MakeWk.StepNo, m_Step_MakeWk.PbrVal, m_Step_MakeWk.PbrMax)
            End With

            '@入金データ(赤黒)
            '黒赤転送の場合
            If g_nOutKbn = genmOutKbn.Unposted And FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari Then
                '弥生仕訳ワーク(削除)から、データNo.の重複を除いたものを得る
                strDelSQL = ""
                ' Distinct DATA_NO values with LOG_FL Mi, TENSO_FL 2 and DATA_KBN 0, taken from
                ' the receipts work table WF21_SIWAKE_NYK.
                strDelSQL += "SELECT "
                strDelSQL += " DISTINCT SW.DATA_NO "
                strDelSQL += "FROM "
                strDelSQL += " WF21_SIWAKE_NYK AS SW "
                strDelSQL += "WHERE "
                strDelSQL += " SW.LOG_FL = " & genmLogFrag.Mi & " AND "                 '（赤黒仕訳なので）０"未処理"
                strDelSQL += " SW.TENSO_FL = 2 AND "
                strDelSQL += " SW.DATA_KBN = 0 "                                         '(通常データなので)０"処理対象データ"

                ssData = New DataSet
                Select Case FK01.gcnnMain.ExecuteAdapter(strDelSQL, ssData, "")
                    Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                        '処理なし
                    Case Else
                        PO_ErrMsg = "弥生仕訳ワーク(入金)の読み込みに失敗しました。"
                        Exit Try
                End Select

                '弥生仕訳ワーク（赤黒）から得られた、重複しないデータNo.を基に回す
                For nLoopCnt = 0 To ssData.Tables(0).Rows.Count - 1
                    '最新のバージョンのTAG_KEYを取得する
                    If Seek_DR71_NYUKN_HD_LOG(CInt(ssData.Tables(0).Rows(nLoopCnt)("DATA_NO")), strNewDataNo, PO_ErrMsg) <> RTN_OK Then
                        Exit Try
                    End If

                    If Insert_WF21_SIWAKE_NYK_Aka(CInt(ssData.Tables(0).Rows(nLoopCnt)("DATA_NO")), strNewDataNo, enmDataKbn.Rireki_NotDel, PO_ErrMsg, "") <> RTN_OK Then Exit Try

                    'プログレスバー表示
                    PI_frmSyori.ShowProgress(m_Step_MakeWk.StepNo, m_Step_MakeWk.PbrVal + CInt((nLoopCnt + 1) * 100 / ssData.Tables(0).Rows.Count), m_Step_MakeWk.PbrMax)

                    '実行中のイベントを処理
                    System.Windows.Forms.Application.DoEvents()

                    ' Cancel is checked after each row and returns -100. Rows inserted up to that
                    ' point are not removed here.
                    If PI_frmSyori.CancelClicked = True Then
                        MakeWkData_Nyk = -100
                        PO_ErrMsg = "処理を中止しました。"
                        Exit Try
                    End If
                Next

                '進行状況
                With PI_frmSyori
                    m_Step_MakeWk.PbrVal = m_Step_MakeWk.PbrVal + (1 * 100)
                    .ShowProgress(m_Step_MakeWk.StepNo, m_Step_MakeWk.PbrVal, m_Step_MakeWk.PbrMax)
                End With

                '弥生仕訳ワーク(追加)を取得
                'SQL文の作成
                strSQL = ""
                strSQL += "SELECT "
                strSQL += " NHL.DATA_NO, NHL.MNT_YMD "
                strSQL += "FROM "
                ' Header-log rows for receipts come from DR71_NYUKN_HD_LOG, filtered by the same
                ' flag, transfer value and company code.
                strSQL += " DR71_NYUKN_HD_LOG AS NHL "
                strSQL += "WHERE "
                strSQL += " NHL.LOG_FL = " & genmLogFrag.Syori_Ichiji_Ari & " AND "     '（赤黒仕訳なので）４"処理一時有り"
                strSQL += " NHL.TENSO_FL = 2 AND "
                strSQL += " NHL.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

                dsList_HD_Log = New DataSet
                Select Case FK01.gcnnMain.ExecuteAdapter(strSQL, dsList_HD_Log, "")
                    Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                        '処理なし
                    Case Else
                        PO_ErrMsg = "入金履歴データヘッダの読み込みに失敗しました。"
                        Exit Try
                End Select

                For nLoopCnt = 0 To dsList_HD_Log.Tables(0).Rows.Count - 1
                    '最新のバージョンのTAG_KEYを取得する
                    If Seek_DR71_NYUKN_HD_LOG(CInt(dsList_HD_Log.Tables(0).Rows(nLoopCnt)("DATA_NO")), strNewDataNo, PO_ErrMsg) <> RTN_OK Then
                        Exit Try
                    End If

                    ' Syorizumi rows carry MNT_YMD, formatted with the invariant culture to
                    ' millisecond precision.
                    If Insert_WF21_SIWAKE_NYK_Aka(CInt(dsList_HD_Log.Tables(0).Rows(nLoopCnt)("DATA_NO")), strNewDataNo, enmDataKbn.Syorizumi, PO_ErrMsg, CDate(dsList_HD_Log.Tables(0).Rows(nLoopCnt)("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss.fff", DateTimeFormatInfo.InvariantInfo)) <> RTN_OK Then Exit Try

                    'プログレスバー表示
                    PI_frmSyori.ShowProgress(m_Step_MakeWk.StepNo, m_Step_MakeWk.PbrVal + CInt((nLoopCnt + 1) * 100 / dsList_HD_Log.Tables(0).Rows.Count), m_Step_MakeWk.PbrMax)

                    '実行中のイベントを処理
                    System.Windows.Forms.Application.DoEvents()

                    If PI_frmSyori.CancelClicked = True Then
                        MakeWkData_Nyk = -100
                        PO_ErrMsg = "処理を中止しました。"
                        Exit Try
                    End If
                Next

                '進行状況
                With PI_frmSyori
                    ' Final 100 units for receipts, bringing the total to 300.
                    m_Step_MakeWk.PbrVal = m_Step_MakeWk.PbrVal + (1 * 100)
                    .ShowProgress(m_Step_MakeWk.StepNo, m_Step_MakeWk.PbrVal, m_Step_MakeWk.PbrMax)
                End With

            End If

            '正常終了
            MakeWkData_Nyk = RTN_OK

        Catch exp As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = exp.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name

        Finally
            ' Disposal runs on every exit path, and any error it raises is ignored.
            Try
                If Not IsNothing(ssData) Then
                    ssData.Dispose()
                    ssData = Nothing
                End If
                If Not IsNothing(dsList_HD_Log) Then
                    dsList_HD_Log.Dispose()
                    dsList_HD_Log = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function
#End Region

#Region "<< 作業テーブル作成処理 (仕入データ) >>"
    '@作業テーブルの作成処理【仕入データ】
    '
    '返り値    :0=正常終了, 0以外=エラー
    '
    '機能説明  :仕入仕訳に対してマスタ情報を取り込みながら作業テーブルに書込む
    '
    '備考      :
    '***************************************************************************************
    Private Function MakeWkData_Sir(ByRef PI_frmSyori As FRM_COM09_001, ByRef PO_ErrMsg As String) As Integer
        ' Preset error code for the purchase version.
        MakeWkData_Sir = -255

        Dim strNewDataNo As String = ""
        Dim ssData As DataSet = Nothing
        Dim dsList_HD_Log As DataSet = Nothing
        Dim nLoopCnt As Integer
        Dim strSQL As String = ""
        Dim strDelSQL As String = ""

        Try
            PO_ErrMsg = ""

            '仕入ファイル全件をINSERT
            If Insert_WF21_SIWAKE_SIR_Kuro(PO_ErrMsg) <> RTN_OK Then Exit Try

            '進行状況
            With PI_frmSyori
                m_Step_MakeWk.PbrVal = m_Step_MakeWk.PbrVal + (1 * 100)
                .ShowProgress(m_Step_MakeWk.StepNo, m_Step_MakeWk.PbrVal, m_Step_MakeWk.PbrMax)
            End With

            '@仕入データ(赤黒)
            '黒赤転送の場合
            If g_nOutKbn = genmOutKbn.Unposted And FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari Then
                '弥生仕訳ワーク(削除)から、データNo.の重複を除いたものを得る
                strDelSQL = ""
                ' Reads distinct DATA_NO values from WF21_SIWAKE_SIR under the same LOG_FL,
                ' TENSO_FL and DATA_KBN filter.
                strDelSQL += "SELECT "
                strDelSQL += " DISTINCT SW.DATA_NO "
                strDelSQL += "FROM "
                strDelSQL += " WF21_SIWAKE_SIR AS SW "
                strDelSQL += "WHERE "
                strDelSQL += " SW.LOG_FL = " & genmLogFrag.Mi & " AND "                 '（赤黒仕訳なので）０"未処理"
                strDelSQL += " SW.TENSO_FL = 2 AND "
                strDelSQL += " SW.DATA_KBN = 0 "                                         '(通常データなので)０"処理対象データ"

                ssData = New DataSet
                Select Case FK01.gcnnMain.ExecuteAdapter(strDelSQL, ssData, "")
                    Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                        '処理なし
                    Case Else
                        PO_ErrMsg = "弥生仕訳ワーク(仕入)の読み込みに失敗しました。"
                        Exit Try
                End Select

                '弥生仕訳ワーク（赤黒）から得られた、重複しないデータNo.を基に回す
                For nLoopCnt = 0 To ssData.Tables(0).Rows.Count - 1
                    '最新のバージョンのTAG_KEYを取得する
                    If Seek_DR31_SIR_HD_LOG(CInt(ssData.Tables(0).Rows(nLoopCnt)("DATA_NO")), strNewDataNo, PO_ErrMsg) <> RTN_OK Then
                        Exit Try
                    End If

                    If Insert_WF21_SIWAKE_SIR_Aka(CInt(ssData.Tables(0).Rows(nLoopCnt)("DATA_NO")), strNewDataNo, enmDataKbn.Rireki_NotDel, PO_ErrMsg, "") <> RTN_OK Then Exit Try

                    'プログレスバー表示
                    PI_frmSyori.ShowProgress(m_Step_MakeWk.StepNo, m_Step_MakeWk.PbrVal + CInt((nLoopCnt + 1) * 100 / ssData.Tables(0).Rows.Count), m_Step_MakeWk.PbrMax)

                    '実行中のイベントを処理
                    System.Windows.Forms.Application.DoEvents()

                    ' A cancel detected here returns -100 with the stop message.
                    If PI_frmSyori.CancelClicked = True Then
                        MakeWkData_Sir = -100
                        PO_ErrMsg = "処理を中止しました。"
                        Exit Try
                    End If
                Next

                '進行状況
                With PI_frmSyori
                    m_Step_MakeWk.PbrVal = m_Step_MakeWk.PbrVal + (1 * 100)
                    .ShowProgress(m_Step_MakeWk.StepNo, m_Step_MakeWk.PbrVal, m_Step_MakeWk.PbrMax)
                End With

                '弥生仕訳ワーク(追加)を取得
                'SQL文の作成
                strSQL = ""
                strSQL += "SELECT "
                strSQL += " SHL.DATA_NO, SHL.MNT_YMD "
                strSQL += "FROM "
                ' Header-log rows for purchases come from DR31_SIR_HD_LOG.
                strSQL += " DR31_SIR_HD_LOG AS SHL "
                strSQL += "WHERE "
                strSQL += " SHL.LOG_FL = " & genmLogFrag.Syori_Ichiji_Ari & " AND "     '（赤黒仕訳なので）４"処理一時有り"
                strSQL += " SHL.TENSO_FL = 2 AND "
                strSQL += " SHL.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

                dsList_HD_Log = New DataSet
                Select Case FK01.gcnnMain.ExecuteAdapter(strSQL, dsList_HD_Log, "")
                    Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                        '処理なし
                    Case Else
                        PO_ErrMsg = "仕入履歴データヘッダの読み込みに失敗しました。"
                        Exit Try
                End Select

                For nLoopCnt = 0 To dsList_HD_Log.Tables(0).Rows.Count - 1
                    '最新のバージョンのTAG_KEYを取得する
                    If Seek_DR31_SIR_HD_LOG(CInt(dsList_HD_Log.Tables(0).Rows(nLoopCnt)("DATA_NO")), strNewDataNo, PO_ErrMsg) <> RTN_OK Then
                        Exit Try
                    End If

                    ' Each header-log row becomes a Syorizumi row, stamped with its MNT_YMD in the
                    ' invariant format.
                    If Insert_WF21_SIWAKE_SIR_Aka(CInt(dsList_HD_Log.Tables(0).Rows(nLoopCnt)("DATA_NO")), strNewDataNo, enmDataKbn.Syorizumi, PO_ErrMsg, CDate(dsList_HD_Log.Tables(0).Rows(nLoopCnt)("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss.fff", DateTimeFormatInfo.InvariantInfo)) <> RTN_OK Then Exit Try

                    'プログレスバー表示
                    PI_frmSyori.ShowProgress(m_Step_MakeWk.StepNo, m_Step_MakeWk.PbrVal + CInt((nLoopCnt + 1) * 100 / dsList_HD_Log.Tables(0).Rows.Count), m_Step_MakeWk.PbrMax)

                    '実行中のイベントを処理
                    System.Windows.Forms.Application.DoEvents()

                    If PI_frmSyori.CancelClicked = True Then
                        MakeWkData_Sir = -100
                        PO_ErrMsg = "処理を中止しました。"
                        Exit Try
                    End If
                Next

                '進行状況
                With PI_frmSyori
                    ' Completes the 300-unit share for purchases within the step 0 budget.
                    m_Step_MakeWk.PbrVal = m_Step_MakeWk.PbrVal + (1 * 100)
                    .ShowProgress(m_Step_MakeWk.StepNo, m_Step_MakeWk.PbrVal, m_Step_MakeWk.PbrMax)
                End With

            End If

            '正常終了
            MakeWkData_Sir = RTN_OK

        Catch exp As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = exp.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name

        Finally
            ' Releases both datasets without letting a disposal error change the result.
            Try
                If Not IsNothing(ssData) Then
                    ssData.Dispose()
                    ssData = Nothing
                End If
                If Not IsNothing(dsList_HD_Log) Then
                    dsList_HD_Log.Dispose()
                    dsList_HD_Log = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function
#End Region
#End Region
End Module
