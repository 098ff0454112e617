''' <summary>
''' Imports product master rows from a tab-separated Shift-JIS text file into the product master,
''' all inside one database transaction. SetListHinItem lists the selectable columns with each MyId
''' in the item Tag, and m_arrID, holding MyId values in file column order, decides both which extra
''' masters GetOtherMaster loads and how CheckDataLine reads each field. Import_Hin loads the fixed
''' masters through GetMasterList_NeedAlways and the column-dependent ones through GetOtherMaster,
''' then for each row calls CheckDataLine to fill a gtypHin and Kousin to insert or update it.
''' CheckDataLine and Kousin share m_existMyRec, so for each row they must run in that order. A
''' failed row, an exception or a cancel click leaves the result at -255 and rolls back every row
''' written in that run.
''' </summary>
Module MDL_F01_Hin
    ''' <summary>
    ''' Set per row while the product code column is checked, and read by Kousin to choose FncInsert
    ''' or FncUpdate. It describes only the row most recently checked.
    ''' </summary>
    Private m_existMyRec As Boolean 'DB上にレコードが存在するかを保持する
    ''' <summary>
    ''' Rebuilt from m_arrID by GetOtherMaster on each import. When False, a product name column
    ''' also fills the short name (RM), because no column will supply it.
    ''' </summary>
    Private m_existIdRm As Boolean  'インポート項目にRM(商品略名)が含まれていればTrue

    ''' <summary>
    ''' Column IDs for the import file. m_arrID holds these numbers in file column order, and
    ''' SetListHinItem stores them in ListViewItem.Tag. Several Select Case blocks use ranges
    ''' (HIN_BNR_CD1 To HIN_BNR_CD6, HIN_SYU_CD_HTU To HIN_SYU_CD_PRD, HIN_KBN1 To HIN_KBN5,
    ''' HGEN_TNK_NUKI To URI_TNK4_KOMI). A member inserted inside one of those runs silently joins
    ''' that range. A member inserted anywhere shifts every later number.
    ''' </summary>
    Private Enum MyId
        ''' <summary>
        ''' HIN_CD is the first value SetListHinItem's loop visits and the one it always skips, so
        ''' the product code is never offered in the list. CheckDataLine's HIN_CD case is where a
        ''' row's code is validated and looked up in the database.
        ''' </summary>
        HIN_CD = 0
        HIN_KM
        HIN_NM
        HIN_NM2
        HIN_RM
        JIGYOU_CD
        SOUKO_CD
        ''' <summary>
        ''' The six classification members must stay consecutive. SetListHinItem numbers them by
        ''' subtracting HIN_BNR_CD1, so HIN_BNR_CD4 - HIN_BNR_CD1 + 1 gives the label and master
        ''' level 4.
        ''' </summary>
        HIN_BNR_CD1
        HIN_BNR_CD2
        HIN_BNR_CD3
        HIN_BNR_CD4
        HIN_BNR_CD5
        HIN_BNR_CD6
        TUKA_CD
        SYOKEIHI_FL
        BUGYO_KARI_KMK
        BUGYO_KARI_HJO_FL
        BUGYO_KARI_HJO
        YAYOI_KARI_KMK
        YAYOI_KARI_HJO_FL
        YAYOI_KARI_HJO
        DAIJIN_KARI_KMK
        DAIJIN_KARI_HJO_FL
        DAIJIN_KARI_HJO
        ZAIKO_YOUHI
        KAKERITU_YOUHI
        ''' <summary>
        ''' The six product-type members share one master list. GetOtherMaster loads it when any ID
        ''' from HIN_SYU_CD_HTU to HIN_SYU_CD_PRD is chosen, and each column then tests its own
        ''' SIYO_ flag.
        ''' </summary>
        HIN_SYU_CD_HTU
        HIN_SYU_CD_SIR
        HIN_SYU_CD_JYU
        HIN_SYU_CD_URI
        HIN_SYU_CD_NSK
        HIN_SYU_CD_PRD
        ''' <summary>
        ''' HIN_KBN1 to HIN_KBN5 are also numbered by subtraction in SetListHinItem, so HIN_KBN3 is
        ''' labelled 商品区分3.
        ''' </summary>
        HIN_KBN1
        HIN_KBN2
        HIN_KBN3
        HIN_KBN4
        HIN_KBN5
        KAZEI_URICD
        KAZEI_SIRCD
        TANA_HOU
        GENKA_HOU
        ''' <summary>
        ''' The thirteen price members from HGEN_TNK_NUKI to URI_TNK4_KOMI share one numeric check
        ''' in CheckDataLine, 0 to 999999999, and one tooltip in SetListHinItem. A member added
        ''' between them gets both.
        ''' </summary>
        HGEN_TNK_NUKI
        HSIR_TNK_NUKI
        HSIR_TNK_KOMI
        HURI_TNK_NUKI
        HURI_TNK_KOMI
        URI_TNK1_NUKI
        URI_TNK1_KOMI
        URI_TNK2_NUKI
        URI_TNK2_KOMI
        URI_TNK3_NUKI
        URI_TNK3_KOMI
        URI_TNK4_NUKI
        URI_TNK4_KOMI
        TANI_NM
        TOKSK_CD
        SIRSK_CD
        LEAD_TIME
        HIRI_SUR
        TANI_JUR
        JUR_TANI_NM
        KNG_HSU_FL
        BIKOU
        BIKOU2
        BIKOU3
        GAZO_PATH
        SIYO_KBN

        ''' <summary>
        ''' JAN_CD is the last member before ListEnd, so SetListHinItem adds it as the last list
        ''' item.
        ''' </summary>
        JAN_CD

        ''' <summary>
        ''' End marker, not a column. SetListHinItem lists IDs up to ListEnd - 1, so a new column
        ''' must be added before it to appear in the list.
        ''' </summary>
        ListEnd
    End Enum


    'マスタ系
    Private m_clsHin As CLS_M52_Hin = Nothing
    ''' <summary>
    ''' m_clsJigyou, m_clsToksk, m_clsSirsk and m_clsTuka are created by GetOtherMaster only when
    ''' their column is chosen. m_clsSouko, m_clsHinBnr and m_clsKazei are created by
    ''' GetMasterList_NeedAlways on each import. m_clsHinSyu is created only while it is Nothing.
    ''' </summary>
    Private m_clsJigyou As CLS_M20_Jigyou = Nothing
    Private m_clsSouko As CLS_M50_Souko = Nothing
    Private m_clsHinBnr As CLS_M51_HinBnr = Nothing
    Private m_clsHinSyu As CLS_M62_HinSyu = Nothing
    Private m_clsKazei As CLS_M01_Kazei = Nothing
    Private m_clsToksk As CLS_M32_Toksk = Nothing
    Private m_clsSirsk As CLS_M42_Sirsk = Nothing
    Private m_clsTuka As CLS_M65_Tuka = Nothing

    ''' <summary>
    ''' The lookup lists are filled by the master loaders and scanned from the start by
    ''' CheckDataLine for each field that needs one. The master CD is trimmed before it is compared
    ''' with the trimmed file value.
    ''' </summary>
    Private m_lstJigyou As New List(Of CLS_M20_Jigyou.gtypJigyou)
    Private m_lstSouko As New List(Of CLS_M50_Souko.gtypSouko)
    ''' <summary>
    ''' One list per classification level, so a level-2 code is checked only against m_lstHinBnr2.
    ''' </summary>
    Private m_lstHinBnr1 As New List(Of MstDef.gtypBnr)
    Private m_lstHinBnr2 As New List(Of MstDef.gtypBnr)
    Private m_lstHinBnr3 As New List(Of MstDef.gtypBnr)
    Private m_lstHinBnr4 As New List(Of MstDef.gtypBnr)
    Private m_lstHinBnr5 As New List(Of MstDef.gtypBnr)
    Private m_lstHinBnr6 As New List(Of MstDef.gtypBnr)
    ''' <summary>
    ''' One product-type list serves all six product-type columns. Each column accepts a code only
    ''' when its own usage flag on that record is SiyoOn.
    ''' </summary>
    Private m_lstHinSyu As New List(Of CLS_M62_HinSyu.gtypHinSyu)
    ''' <summary>
    ''' GetMasterList_NeedAlways fills this with sales, purchase and common tax records. ZEIBUN 1
    ''' entries are searched for sales codes and ZEIBUN 2 entries for purchase codes.
    ''' </summary>
    Private m_lstKazei As New List(Of CLS_M01_Kazei.gtypKazeiHd)
    Private m_lstToksk As New List(Of CLS_M32_Toksk.gtypToksk)
    Private m_lstSirsk As New List(Of CLS_M42_Sirsk.gtypSirsk)
    Private m_lstTuka As New List(Of CLS_M65_Tuka.gtypTuka)
    ''' <summary>
    ''' These defaults are set back to A2 and Q2 on every import before they are checked against the
    ''' tax master. CheckDataLine then copies them into each row before reading its fields.
    ''' </summary>
    Private m_defaultKazeiUriCd As String = "A2"
    Private m_defaultKazeiSirCd As String = "Q2"




    '**********************************************************************************
    '処理名　：インポート処理
    '
    '機能　　：マスタ取得や各種DB関連処理を記述するイメージ
    '
    '引数　　：PI_FilePath - （入）インポートファイルのパス
    '        ：PI_IdLineNo - （入）インポート項目IDの記述行  （0Start）
    '        ：PO_ErrMsg   - （出）エラーメッセージ        
    '
    '戻り値　：0    - 正常
    '　　　　：-255 - PO_ErrMsgセット済みのエラー
    '**********************************************************************************
    Public Function Import_Hin(ByVal PI_FilePath As String, _
                              ByVal PI_IdLineNo As Integer, _
                              ByRef PO_ErrMsg As String) As Integer

        Dim FncNm As String = "Import_Hin"
        Dim intRtn As Integer
        Dim tranStart As Boolean = False

        ' Starts as the error code so that every Exit Function path reports failure unless the
        ' final success line is reached.
        Import_Hin = -255

        ' Every Exit Function inside this Try still runs the Finally block. A failed import is
        ' rolled back there, never at the point of failure.
        Try

            ' The message starts empty, and the insert and update counters below start at zero for
            ' this run. A successful import therefore returns an empty message and counts for this
            ' file only.
            PO_ErrMsg = ""

            '---------------------------------------------------------------------------------------
            '新規登録件数、更新件数をカウントする変数を初期化
            m_insCnt = 0
            m_updCnt = 0
            '---------------------------------------------------------------------------------------

            '---------------------------------------------------------------------------------------
            '各種チェック

            If PI_FilePath = "" Then
                ' This check runs before the file is read, any master is loaded or a transaction
                ' opens, so nothing needs undoing.
                PO_ErrMsg = "商品マスタインポートのファイルパスが指定されていません"
                Exit Function
            End If
            '---------------------------------------------------------------------------------------

            '---------------------------------------------------------------------------------------
            '進捗バーの値および見出し設定
            '---------------------------------------------------------------------------------------
            m_frmSyori.SetBarValue(1, 0, 0)

            '---------------------------------------------------------------------------------------
            'テキストファイルの読み込み
            '文字コードはShift-JIS
            '---------------------------------------------------------------------------------------
            Dim lRecords() As String = System.IO.File.ReadAllLines(PI_FilePath, System.Text.Encoding.GetEncoding(932))
            '---------------------------------------------------------------------------------------

            '---------------------------------------------------------------------------------------
            'ファイル読み込み分でバーの値加算
            '---------------------------------------------------------------------------------------
            m_frmSyori.CountUp(0)
            ' DoEvents lets the cancel button's click be processed before CancelClicked is read.
            ' Cancelling here happens before any transaction exists.
            Application.DoEvents()
            '処理中止ボタンクリック時
            If m_frmSyori.CancelClicked Then
                '---------------------------------------------------------------------------------------
                'エラーメッセージを設定し、アンドゥ(処理中止)
                '---------------------------------------------------------------------------------------
                PO_ErrMsg = "処理を中止しました。"
                ' The whole file is already in memory, one array entry per line. No transaction
                ' exists yet, so exiting here needs no rollback.
                Exit Function
            End If

            '新規登録、更新レコード判定前に必要なマスタを読込み
            'ここではのちの新規登録、更新処理で毎回取得を必要としないもの（不変なもの）を対象とすること）
            intRtn = GetMasterList_NeedAlways(PO_ErrMsg)
            ' GetMasterList_NeedAlways also resets and confirms the A2 and Q2 defaults that
            ' CheckDataLine copies into every row. On failure it has already set PO_ErrMsg, so
            ' only the exit is needed here.
            If intRtn <> 0 Then
                Exit Function
            End If

            'その他のマスタ（新規登録、更新処理で数回しか参照されないもの）を読込み
            intRtn = GetOtherMaster(PO_ErrMsg)
            ' Both master loaders finish before BeginTrans. A missing or unreadable master
            ' therefore stops the import before any transaction is opened.
            If intRtn <> 0 Then
                Exit Function
            End If

            '---------------------------------------------------------------------------------------
            '進捗バーの値加算
            '---------------------------------------------------------------------------------------
            m_frmSyori.SetBarValue(lRecords.Length, 0, 0)   '※
            '---------------------------------------------------------------------------------------

            '---------------------------------------------------------------------------------------
            'トランザクション開始
            '---------------------------------------------------------------------------------------
            If gcnnMain.BeginTrans <> 0 Then
                ' BeginTrans reports success as 0. Any other result stops the import before a row
                ' is checked or written.
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            ' Set only after BeginTrans has succeeded, so Finally never rolls back a transaction
            ' that was not opened.
            tranStart = True            'コミットまたはロールバックの実行が必要

            'インポートデータチェック＋更新(インポート項目IDの記述行の次の行からスタート)
            ' Rows run from index PI_IdLineNo to the last line. Messages add 1, so they report
            ' 1-based file line numbers.
            For i As Integer = PI_IdLineNo To lRecords.Length - 1

                '-----------------------------------------------------------------------------------
                'チェック
                Dim myStruct As New CLS_M52_Hin.gtypHin
                ' One bad row ends the whole import. Import_Hin stays -255, so Finally rolls back
                ' every row already written and the file is applied all or nothing.
                intRtn = CheckDataLine(lRecords(i), myStruct, PO_ErrMsg)
                If intRtn <> 0 Then
                    ' The 1-based row number is put in front of the message so the user can find
                    ' the line in the file.
                    PO_ErrMsg = (i + 1).ToString & "行目" & vbCrLf & PO_ErrMsg
                    Exit Function
                End If

                '-----------------------------------------------------------------------------------
                '更新
                intRtn = Kousin(myStruct, PO_ErrMsg)
                ' Kousin runs straight after CheckDataLine for the same row because it reads
                ' m_existMyRec, which the HIN_CD check of this row set. A failed write leaves
                ' Import_Hin at -255, like a failed check.
                If intRtn <> 0 Then
                    ' Example: a write failing on lRecords index 4 reports 5行目, followed by the
                    ' message from Kousin on a new line.
                    PO_ErrMsg = (i + 1).ToString & "行目" & vbCrLf & PO_ErrMsg
                    Exit Function
                End If

                '-----------------------------------------------------------------------------------
                '進捗バーの値加算
                '1行UP
                m_frmSyori.CountUp(3)
                '画面の再描画
                Application.DoEvents()
                '処理中止ボタンクリック時
                If m_frmSyori.CancelClicked Then
                    '-------------------------------------------------------------------------------
                    'エラーメッセージを設定し、アンドゥ(処理中止)
                    '-------------------------------------------------------------------------------
                    PO_ErrMsg = "処理を中止しました。"
                    ' Cancelling mid-loop leaves Import_Hin at -255, so Finally rolls back all
                    ' rows written so far.
                    Exit Function
                    '-------------------------------------------------------------------------------
                End If
            Next i

            '---------------------------------------------------------------------------------------
            '成功終了時の処理
            '---------------------------------------------------------------------------------------
            'コミット
            gcnnMain.Commit()
            ' Cleared straight after Commit, so the Finally block cannot roll back work that is
            ' already committed.
            tranStart = False

            'メッセージの設定
            Import_Hin = 0
            ' Exit Function still passes through Finally. Import_Hin is 0 and tranStart is False,
            ' so no rollback runs.
            Exit Function

        Catch ex As Exception
            ' StackTrace(0) is built inside the Catch, so frame 0 is this method, not the place
            ' the exception was thrown. The message shows this type and method name.
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & _
                        vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod().ReflectedType.ToString & _
                        vbCrLf & _
                        st.GetFrame(0).GetMethod().Name
            ' Leaving here keeps the -255 result and the message built above. Finally then rolls
            ' back if a transaction is still open.
            Exit Function
        Finally
            'エラー発生時はロールバック（使いどころは注意）
            If Import_Hin <> 0 And tranStart Then
                ' This also covers an exception thrown by Commit itself. tranStart is still True
                ' and Import_Hin is still -255 in that case, so the rollback runs.
                gcnnMain.RollBack()
                tranStart = False
            End If
        End Try

    End Function
    '/*********************************************************************************/


    '**********************************************************************************
    '処理名　：マスタ取得
    '機能　　：新規登録/更新の判定処理に必要な前準備として、情報を予め取得()
    '引数　　: PO_ErrMsg - （出）エラーメッセージ
    '戻り値　：0    - 正常
    '　　　　：-255 - PO_ErrMsgセット済みのエラー
    '**********************************************************************************
    Private Function GetMasterList_NeedAlways(ByRef PO_ErrMsg As String) As Integer

        Dim fncNm As String = "GetMasterList_NeedAlways"
        Dim intRtn As Integer

        ' Every exit before the final Return 0 returns -255 with PO_ErrMsg set. That includes a
        ' cancel click, a loader error and a missing default tax code.
        GetMasterList_NeedAlways = -255

        Try
            PO_ErrMsg = ""

            '------------------------------------------------------------------------------------------------------------
            '進捗バー見出しと最大値設定
            '------------------------------------------------------------------------------------------------------------
            m_frmSyori.SetBarValue(6, 0, 0)

            ' CheckDataLine uses m_clsHin for every product code, so it must exist before the
            ' first row.
            m_clsHin = New CLS_M52_Hin(gcnnMain)

            '------------------------------------------------------------------------------------------------------------
            '進捗バーの値加算とキャンセル状態取得
            '------------------------------------------------------------------------------------------------------------
            m_frmSyori.CountUp(1)
            ' Each loading step is followed by this same DoEvents and cancel check, so a cancel
            ' click stops the load between two masters. No transaction is open yet.
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '------------------------------------------------------------------------------------------------------------

            m_clsSouko = New CLS_M50_Souko(gcnnMain)
            ' Only negative returns are errors. An empty warehouse master is accepted here, but
            ' then every non-empty warehouse code in the file is rejected as unregistered.
            intRtn = m_clsSouko.GetSouko(m_lstSouko, PO_ErrMsg)
            If intRtn < 0 Then Exit Function

            '------------------------------------------------------------------------------------------------------------
            '進捗バーの値加算とキャンセル状態取得
            '------------------------------------------------------------------------------------------------------------
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '------------------------------------------------------------------------------------------------------------
            m_clsHinBnr = New CLS_M51_HinBnr(gcnnMain)
            ' Classification levels "1" to "6" are loaded into separate lists, and HIN_BNR_CDn is
            ' checked only against list n. A code registered at another level fails.
            intRtn = m_clsHinBnr.GetHinBnr("1", m_lstHinBnr1, PO_ErrMsg)
            If intRtn < 0 Then Exit Function

            '------------------------------------------------------------------------------------------------------------
            '進捗バーの値加算とキャンセル状態取得
            '------------------------------------------------------------------------------------------------------------
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '------------------------------------------------------------------------------------------------------------
            intRtn = m_clsHinBnr.GetHinBnr("2", m_lstHinBnr2, PO_ErrMsg)
            ' Level 2, and each level after it, reuses the same m_clsHinBnr object and changes
            ' only the level string and the target list.
            If intRtn < 0 Then Exit Function

            '------------------------------------------------------------------------------------------------------------
            '進捗バーの値加算とキャンセル状態取得
            '------------------------------------------------------------------------------------------------------------
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '------------------------------------------------------------------------------------------------------------
            intRtn = m_clsHinBnr.GetHinBnr("3", m_lstHinBnr3, PO_ErrMsg)
            If intRtn < 0 Then Exit Function

            '------------------------------------------------------------------------------------------------------------
            '進捗バーの値加算とキャンセル状態取得
            '------------------------------------------------------------------------------------------------------------
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '------------------------------------------------------------------------------------------------------------
            intRtn = m_clsHinBnr.GetHinBnr("4", m_lstHinBnr4, PO_ErrMsg)
            If intRtn < 0 Then Exit Function

            '------------------------------------------------------------------------------------------------------------
            '進捗バーの値加算とキャンセル状態取得
            '------------------------------------------------------------------------------------------------------------
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '------------------------------------------------------------------------------------------------------------

            intRtn = m_clsHinBnr.GetHinBnr("5", m_lstHinBnr5, PO_ErrMsg)
            If intRtn < 0 Then Exit Function

            '------------------------------------------------------------------------------------------------------------
            '進捗バーの値加算とキャンセル状態取得
            '------------------------------------------------------------------------------------------------------------
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '------------------------------------------------------------------------------------------------------------
            intRtn = m_clsHinBnr.GetHinBnr("6", m_lstHinBnr6, PO_ErrMsg)
            If intRtn < 0 Then Exit Function

            '------------------------------------------------------------------------------------------------------------
            '進捗バーの値加算とキャンセル状態取得
            '------------------------------------------------------------------------------------------------------------
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '------------------------------------------------------------------------------------------------------------
            m_clsKazei = New CLS_M01_Kazei(gcnnMain)

            '課税区分：売上、仕入、共通全て取得
            intRtn = m_clsKazei.GetMstLst(m_lstKazei, True, PO_ErrMsg, True)
            ' A negative result means the read failed. Com01Err.Inv, tested next, is treated as an
            ' empty tax master, and any other result is accepted.
            If intRtn < 0 Then Exit Function
            '課税区分が１件も登録されていない場合
            If intRtn = Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "課税区分が１つも登録されていないので商品登録はできません"
                Exit Function
            End If

            '------------------------------------------------------------------------------------------------------------
            '進捗バーの値加算とキャンセル状態取得
            '------------------------------------------------------------------------------------------------------------
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '------------------------------------------------------------------------------------------------------------

            'インポート項目に「課税区分売上コード」「課税区分仕入コード」を指定しない場合のデフォルトの値がマスタに存在するか
            Dim blnExistA2 As Boolean = False
            ' The sales default A2 and the purchase default Q2 are tracked with separate flags
            ' because each must be found under its own ZEIBUN.
            Dim blnExistQ2 As Boolean = False
            ' Reset on every import, before the lookup below, so the defaults checked are always
            ' these two codes.
            m_defaultKazeiUriCd = "A2"
            m_defaultKazeiSirCd = "Q2"
            ' Example: a master holding A2 under ZEIBUN 1 and Q2 under ZEIBUN 2 sets both flags
            ' and ends the loop early. A2 registered only under ZEIBUN 2 leaves blnExistA2 False
            ' and the import stops.
            For i As Integer = 0 To m_lstKazei.Count - 1

                ' Sales codes are looked for with ZEIBUN 1 and purchase codes with ZEIBUN 2. The
                ' KAZEI_URICD and KAZEI_SIRCD column checks use the same split. KAZEI is trimmed
                ' before this comparison.
                If m_lstKazei(i).ZEIBUN = 1 And _
                    m_lstKazei(i).KAZEI.Trim = m_defaultKazeiUriCd Then
                    blnExistA2 = True
                End If

                If m_lstKazei(i).ZEIBUN = 2 And _
                    m_lstKazei(i).KAZEI.Trim = m_defaultKazeiSirCd Then
                    blnExistQ2 = True
                End If

                ' Stops scanning once both defaults have been found.
                If blnExistA2 And blnExistQ2 Then Exit For
            Next i

            ' This check runs even when the file supplies tax codes for every row. Without both
            ' defaults in the tax master, nothing can be imported.
            If blnExistA2 = False Then
                PO_ErrMsg = "課税マスタにA2が登録されていません"
                Exit Function
            End If

            If blnExistQ2 = False Then
                PO_ErrMsg = "課税マスタにQ2が登録されていません"
                Exit Function
            End If

            ' Reaching here means every fixed master has loaded and both default tax codes exist.
            Return 0

        Catch ex As Exception

            'メッセージの設定
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & _
                        vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod().ReflectedType.ToString & _
                        vbCrLf & _
                        st.GetFrame(0).GetMethod().Name

            Exit Function

        End Try

    End Function
    ''' <summary>
    ''' Loads only the masters whose columns appear in m_arrID, so lookup lists for columns that are
    ''' not imported stay as they were. m_arrID must already hold the chosen column IDs before
    ''' Import_Hin runs.
    ''' </summary>
    Private Function GetOtherMaster(ByRef PO_ErrMsg As String) As Integer

        Dim fncNm As String = "GetOtherMaster"
        Dim intRtn As Integer

        ' Stays -255 on any loader error or exception. A loader's own message is passed through in
        ' PO_ErrMsg.
        GetOtherMaster = -255

        Try
            PO_ErrMsg = ""


            ' Reset so that a column list from an earlier import cannot leave the flag set.
            m_existIdRm = False

            ' List(Of Integer) is a reference type, so arrID is the same list as m_arrID, not a
            ' copy.
            Dim arrID As List(Of Integer) = m_arrID

            ' One pass over the chosen IDs. An ID with no case below, such as a name, price or
            ' flag column, loads nothing here.
            For i As Integer = 0 To arrID.Count - 1

                ' Checked outside the Select Case so the flag is set no matter which case the ID
                ' also falls into.
                If arrID(i) = MyId.HIN_RM Then
                    m_existIdRm = True
                End If

                Select Case arrID(i)

                    ' A new office master object and list load are made on each import that
                    ' chooses JIGYOU_CD. Without that column m_lstJigyou is not refreshed, and
                    ' CheckDataLine reads it only in the JIGYOU_CD case.
                    Case MyId.JIGYOU_CD
                        m_clsJigyou = New CLS_M20_Jigyou(gcnnMain)
                        intRtn = m_clsJigyou.GetJigyou(m_lstJigyou, PO_ErrMsg)
                        If intRtn < 0 Then Exit Function

                    ' All six product-type columns use one master list. The Nothing guard makes
                    ' sure it is loaded only once, however many of those columns are present.
                    Case MyId.HIN_SYU_CD_HTU To MyId.HIN_SYU_CD_PRD

                        ' m_clsHinSyu is module-level and this function never sets it back to
                        ' Nothing. Once one import has loaded the product-type list, later imports
                        ' in the same session reuse that list without reading it again.
                        If m_clsHinSyu Is Nothing Then
                            m_clsHinSyu = New CLS_M62_HinSyu(gcnnMain)
                            intRtn = m_clsHinSyu.GetHinSyu(m_lstHinSyu, PO_ErrMsg)
                            If intRtn < 0 Then Exit Function
                        End If

                    ' The customer, supplier and currency masters follow the same pattern as the
                    ' office master: a fresh object and list load each time their column is in
                    ' m_arrID.
                    Case MyId.TOKSK_CD
                        m_clsToksk = New CLS_M32_Toksk(gcnnMain)
                        intRtn = m_clsToksk.GetToksk(m_lstToksk, PO_ErrMsg)
                        If intRtn < 0 Then Exit Function

                    Case MyId.SIRSK_CD
                        m_clsSirsk = New CLS_M42_Sirsk(gcnnMain)
                        intRtn = m_clsSirsk.GetSirsk(m_lstSirsk, PO_ErrMsg)
                        If intRtn < 0 Then Exit Function

                    Case MyId.TUKA_CD
                        m_clsTuka = New CLS_M65_Tuka(gcnnMain)
                        intRtn = m_clsTuka.GetTuka(m_lstTuka, PO_ErrMsg)
                        If intRtn < 0 Then Exit Function

                End Select

            Next i

            ' Reaching here means every master needed by the chosen columns has loaded.
            Return 0


        Catch ex As Exception

            'メッセージの設定
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & _
                        vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod().ReflectedType.ToString & _
                        vbCrLf & _
                        st.GetFrame(0).GetMethod().Name

            Exit Function

        End Try
    End Function

    '**********************************************************************************
    '処理名　：データ行単位のチェック
    '機能　　：
    '
    '引数　　：PI_Line    - （入）チェック対象としたいデータ行内容(CSV内容)
    '        ：PO_Struct  - （入出）
    '            　　　　  - （出）
    '        ：PO_ErrMsg  - （出）エラーメッセージ
    '
    '戻り値　：0    - 正常
    '　　　　：-255 - PO_ErrMsgセット済みのエラー
    '**********************************************************************************
    Private Function CheckDataLine(ByVal PI_Line As String, _
                               ByRef PO_Struct As CLS_M52_Hin.gtypHin, _
                               ByRef PO_ErrMsg As String) As Integer

        Dim FncNm As String = "CheckDataLine"
        Dim intRtn As Integer
        Dim itemName As String
        Dim blnFind As Boolean
        ' Used only to count bytes for the full-width checks.
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        ' Stays -255 for any rejected field or exception. The caller puts the row number in front
        ' of PO_ErrMsg.
        CheckDataLine = -255   '0=成功、-255=エラー

        Try

            PO_ErrMsg = ""

            '初期化
            PO_Struct.Initialize()

            '識別区分や名称、カナ名など指定されていない必須項目の場合、デフォルトで設定する値を指定
            PO_Struct.NM1 = "(名称なし)"
            ' The name and short name start as placeholders, so a row that imports neither still
            ' has a name to write. The placeholder stays only if no later step sets NM1 or RM.
            PO_Struct.RM = "(名称なし)"

            ' The defaults confirmed in GetMasterList_NeedAlways apply whenever the file has no
            ' tax-code column.
            PO_Struct.KAZEI_URICD = m_defaultKazeiUriCd
            PO_Struct.KAZEI_SIRCD = m_defaultKazeiSirCd

            ' Stock valuation and cost method start from the global settings, and stock control
            ' starts as NotNeed. A TANA_HOU, GENKA_HOU or ZAIKO_YOUHI column replaces them.
            PO_Struct.TANA_HOU = gunyTANA_HOU
            PO_Struct.GENKA_HOU = gunyGENKA_HOU
            PO_Struct.ZAIKO_YOUHI = FKDef.genmZaikoYouhi.NotNeed

            Dim lItems() As String = Nothing
            ' Every tab starts a new field, and quotes do not protect a tab inside a value.
            lItems = PI_Line.Split(vbTab)

            '対象項目の数が足りないなら
            If lItems.Length < m_arrID.Count Then
                ' Example: with five chosen columns, a line of four fields is rejected, while a
                ' line of seven passes and its last two fields are never read. An empty line
                ' splits into one empty field, so it fails whenever two or more columns are
                ' chosen.
                PO_ErrMsg = "ファイルの項目数が足りません"      '※=MSG000203
                Exit Function
            End If

            ' Field i of the line is always read as the column m_arrID(i). The file's column order
            ' must therefore match the order of m_arrID.
            For i As Integer = 0 To m_arrID.Count - 1

                ' The stored field and myVal are both trimmed, so later code sees the value
                ' without surrounding spaces.
                lItems(i) = lItems(i).Trim

                Dim myVal As String
                myVal = lItems(i).Trim


                ' Quotes are removed only after trimming, and at most one from each end, each
                ' independently. "ABC" gives ABC, "ABC gives ABC, and "" gives an empty string. "
                ' A " gives a space, A and a space, because the spaces inside the quotes are not
                ' trimmed again.
                If Not myVal = "" Then
                    '半角ｺｰﾃｰｼｮﾝが前後にあれば削除
                    If myVal.Substring(0, 1) = """" Then
                        myVal = myVal.Substring(1)
                    End If

                    ' AndAlso matters here. A field holding only one quote character is empty
                    ' after the leading quote is removed, and AndAlso keeps Substring from being
                    ' called with a start of -1.
                    If myVal <> "" AndAlso myVal.Substring(myVal.Length - 1, 1) = """" Then
                        myVal = myVal.Substring(0, myVal.Length - 1)
                    End If
                End If


                ' Each case sets only its own field. A column that is not in m_arrID keeps its
                ' default, or whatever GetOneHin left in it.
                Select Case m_arrID(i)

                    ' The product code passes, in order, an empty check, a full-width check, an
                    ' apostrophe check, the forbidden-symbol check, Com06_IsCdVal and a length
                    ' check. The first failure ends the row.
                    Case MyId.HIN_CD


                        ' (i + 1) makes the column number 1-based, so the third field on the line
                        ' is reported as 3列目. Every itemName below is built the same way.
                        itemName = "商品コード " & " (" & (i + 1).ToString & "列目" & ")  "

                        If myVal = "" Then
                            PO_ErrMsg = itemName & "が指定されていません" '※MSG000204
                            Exit Function
                        End If

                        '全角文字チェック
                        If enc.GetByteCount(myVal) <> myVal.Length Then
                            PO_ErrMsg = itemName & "に全角文字が入っています"
                            Exit Function
                        End If

                        'シングルクォーテエーションが含まれていないかチェック'20170126add
                        If myVal.IndexOf("'") >= 0 Then
                            PO_ErrMsg = itemName & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & "     値 = " & myVal
                            Exit Function
                        End If

                        ' Checked before Com06_IsCdVal so that these symbols get their own message
                        ' listing the forbidden set.
                        If myVal.IndexOf("*") >= 0 _
                            Or myVal.IndexOf("/") >= 0 _
                            Or myVal.IndexOf("!") >= 0 _
                            Or myVal.IndexOf("#") >= 0 _
                            Or myVal.IndexOf("&") >= 0 _
                            Or myVal.IndexOf("?") >= 0 _
                            Or myVal.IndexOf("@") >= 0 _
                            Or myVal.IndexOf("(") >= 0 _
                            Or myVal.IndexOf(")") >= 0 _
                            Or myVal.IndexOf("<") >= 0 _
                            Or myVal.IndexOf(">") >= 0 _
                            Or myVal.IndexOf("[") >= 0 _
                            Or myVal.IndexOf("]") >= 0 _
                            Or myVal.IndexOf("「") >= 0 _
                            Or myVal.IndexOf("」") >= 0 _
                            Or myVal.IndexOf("{") >= 0 _
                            Or myVal.IndexOf("}") >= 0 _
                            Or myVal.IndexOf("【") >= 0 _
                            Or myVal.IndexOf("】") >= 0 _
                            Or myVal.IndexOf("|") >= 0 _
                            Or myVal.IndexOf("~") >= 0 _
                            Or myVal.IndexOf("`") >= 0 _
                            Or myVal.IndexOf("^") >= 0 _
                            Or myVal.IndexOf("_") >= 0 _
                            Or myVal.IndexOf("=") >= 0 _
                            Or myVal.IndexOf(":") >= 0 _
                            Or myVal.IndexOf(";") >= 0 Then

                            PO_ErrMsg = itemName & "に下記いずれかの使用禁止記号が入っています" & vbCrLf & _
                            "* / ! # & ? @  () <> [] 「」{} 【】| ~ ` ^ _ = : ; " & vbCrLf & _
                            "値 = " & myVal
                            Exit Function
                        End If

                        If Not (Com06.Com06_IsCdVal(myVal)) Then
                            PO_ErrMsg = itemName & "に a～z、A～Z、0～9および、半角記号（+ - $ % \ , .）以外の文字が入っています" & "     値 = " & myVal
                            Exit Function
                        End If

                        '長さチェック
                        If myVal.Length > 14 Then
                            PO_ErrMsg = itemName & "が" & 14 & "ﾊﾞｲﾄを超えています" & "     値 = " & myVal
                            Exit Function
                        End If

                        '読み込んだ文字をシステム用コードに変換'20170126
                        PO_Struct.CD = myVal

                        '自分のレコードがDB上に存在するか（'20170127upd）
                        m_existMyRec = False
                        ' Return 0 means the product code already exists, so the row becomes an
                        ' update. -150 means it does not, so the row becomes an insert. Any other
                        ' value aborts the row with the message from FncLockMyRec. The -1 argument
                        ' is passed through as it stands.
                        intRtn = m_clsHin.FncLockMyRec(PO_Struct.CD, PO_ErrMsg, -1)
                        If intRtn = 0 Then
                            m_existMyRec = True
                            ' PO_Struct already holds the defaults set at the top of this function
                            ' when it is passed by reference to GetOneHin. Columns that come after
                            ' HIN_CD in the row are applied after this call.
                            intRtn = m_clsHin.GetOneHin(PO_Struct.CD, PO_Struct, PO_ErrMsg, MstDef.defFindSiyoKbn.All)
                            ' Only a negative GetOneHin result is treated as an error.
                            ' m_existMyRec is already True at that point, but the row is abandoned
                            ' with -255.
                            If intRtn < 0 Then Exit Function

                        ElseIf intRtn = -150 Then
                            m_existMyRec = False
                        Else
                            Exit Function

                        End If


                    Case MyId.HIN_KM
                        ' An empty kana name is accepted. Over-long text is cut by Com06_StrCut
                        ' rather than rejected, unlike the code columns.
                        myVal = Com06.Com06_StrCut(myVal, 40, "L", False)
                        PO_Struct.KM = myVal

                    Case MyId.HIN_NM

                        itemName = "品名 " & " (" & (i + 1).ToString & "列目" & ") "

                        ' An empty name is rejected only because the column was chosen. Without
                        ' the column, the placeholder name is kept.
                        If myVal = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & itemName & "は必ず値を指定してください"
                            Exit Function
                        End If

                        myVal = Com06.Com06_StrCut(myVal, 40, "L", False)
                        ' Whether the short name column comes earlier or later in the file,
                        ' m_existIdRm is True whenever it is chosen, so the name never fills RM in
                        ' that case. Its own column then supplies RM.
                        PO_Struct.NM1 = myVal

                        ' RM is filled only when no RM column is imported and RM is still the
                        ' placeholder or blank. A 25-character name gives an RM of the name cut by
                        ' Com06_StrCut to 20.
                        If m_existIdRm = False And (PO_Struct.RM.Trim = "(名称なし)" Or PO_Struct.RM.Trim = "") Then
                            PO_Struct.RM = Com06.Com06_StrCut(myVal, 20, "L", False)
                        End If

                    Case MyId.HIN_NM2
                        ' The second name may be empty and is passed through Com06_StrCut with a
                        ' limit of 20, without being rejected.
                        myVal = Com06.Com06_StrCut(myVal, 20, "L", False)
                        PO_Struct.NM2 = myVal

                    Case MyId.HIN_RM

                        itemName = "商品略名 " & " (" & (i + 1).ToString & "列目" & ") "

                        ' When the short-name column is chosen it must have a value. It is never
                        ' derived from the name in that case.
                        If myVal = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & itemName & "は必ず値を指定してください"
                            Exit Function
                        End If

                        myVal = Com06.Com06_StrCut(myVal, 20, "L", False)
                        PO_Struct.RM = myVal

                    Case MyId.JIGYOU_CD

                        '値が未設定でない場合、その事業所コードがマスタ上にあるか
                        If Not myVal = "" Then
                            ' The lookup walks the office list from the start and stops at the
                            ' first match. Every other code lookup below uses the same scan over
                            ' its own list.
                            blnFind = False
                            For ii As Integer = 0 To m_lstJigyou.Count - 1
                                If m_lstJigyou(ii).CD.Trim = myVal Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next
                            If Not blnFind Then
                                PO_ErrMsg = "事業所コード " & " (" & (i + 1).ToString & "列目" & ")  に未登録のコードが指定されています" & "     値 = " & myVal
                                Exit Function
                            End If
                        End If

                        '値をそのまま返す
                        PO_Struct.JIGYOU_CD = myVal

                    ' An empty JAN code skips every check below and is stored as empty. A
                    ' non-empty value must be exactly 13 half-width characters that IsNumeric
                    ' accepts.
                    Case MyId.JAN_CD
                        itemName = "JANコード" & " (" & (i + 1).ToString & "列目" & ")  "

                        '全角文字チェック
                        If enc.GetByteCount(myVal) <> myVal.Length Then
                            PO_ErrMsg = itemName & "に全角文字が入っています"
                            Exit Function
                        End If

                        '数字チェック
                        If myVal.Length > 0 And Not IsNumeric(myVal) Then
                            PO_ErrMsg = itemName & "が数字以外の値が入っています。　　 値 = " & myVal
                            Exit Function
                        End If

                        '長さチェック
                        If myVal.Length > 0 And myVal.Length > 13 Then
                            PO_ErrMsg = itemName & "が" & 13 & "ﾊﾞｲﾄを超えています" & "     値 = " & myVal
                            Exit Function
                        End If

                        ' Example: a 13-digit code passes both length checks, a 12-digit code is
                        ' rejected here, and a 14-digit code was already rejected by the check
                        ' above.
                        If myVal.Length > 0 And myVal.Length < 13 Then
                            PO_ErrMsg = itemName & "が" & 13 & "ﾊﾞｲﾄより小さいです" & "     値 = " & myVal
                            Exit Function
                        End If


                        PO_Struct.JAN_CD = myVal

                    Case MyId.SOUKO_CD

                        ' An empty warehouse code passes here. The check after the loop still
                        ' requires one when stock control is 必要.
                        If Not myVal = "" Then
                            blnFind = False
                            For j As Integer = 0 To m_lstSouko.Count - 1
                                If m_lstSouko(j).CD.Trim = myVal Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next
                            If Not blnFind Then
                                PO_ErrMsg = "倉庫コード " & " (" & (i + 1).ToString & "列目" & ")  に未登録のコードが指定されています" & "     値 = " & myVal
                                Exit Function
                            End If
                        End If

                        ' The warehouse code is stored as given even when empty. The stock-control
                        ' check after the loop tests that stored value.
                        PO_Struct.SOUKO_CD = myVal

                    Case MyId.HIN_BNR_CD1, MyId.HIN_BNR_CD2, MyId.HIN_BNR_CD3, MyId.HIN_BNR_CD4, _
                         MyId.HIN_BNR_CD5, MyId.HIN_BNR_CD6

                        ' Each level has the same rule: empty is allowed, otherwise the code must
                        ' be in that level's own list.
                        Select Case m_arrID(i)

                            Case MyId.HIN_BNR_CD1
                                itemName = "商品分類コード１" & " (" & (i + 1).ToString & "列目" & ")  "

                                If Not myVal = "" Then
                                    blnFind = False
                                    For ii As Integer = 0 To m_lstHinBnr1.Count - 1
                                        If m_lstHinBnr1(ii).CD.Trim = myVal Then
                                            blnFind = True
                                            Exit For
                                        End If
                                    Next
                                    If Not blnFind Then
                                        PO_ErrMsg = itemName & "に未登録のコードが指定されています" & "     値 = " & myVal
                                        Exit Function
                                    End If
                                End If

                                ' An empty value is stored as empty. For an existing product this
                                ' replaces whatever level-1 code GetOneHin put into PO_Struct. The
                                ' other levels behave the same way.
                                PO_Struct.HIN_BNR_CD1 = myVal

                            Case MyId.HIN_BNR_CD2
                                itemName = "商品分類コード２" & " (" & (i + 1).ToString & "列目" & ")  "

                                If Not myVal = "" Then
                                    blnFind = False
                                    For ii As Integer = 0 To m_lstHinBnr2.Count - 1
                                        If m_lstHinBnr2(ii).CD.Trim = myVal Then
                                            blnFind = True
                                            Exit For
                                        End If
                                    Next
                                    If Not blnFind Then
                                        PO_ErrMsg = itemName & "に未登録のコードが指定されています" & "     値 = " & myVal
                                        Exit Function
                                    End If
                                End If

                                PO_Struct.HIN_BNR_CD2 = myVal

                            Case MyId.HIN_BNR_CD3
                                itemName = "商品分類コード３" & " (" & (i + 1).ToString & "列目" & ")  "

                                If Not myVal = "" Then
                                    blnFind = False
                                    For ii As Integer = 0 To m_lstHinBnr3.Count - 1
                                        If m_lstHinBnr3(ii).CD.Trim = myVal Then
                                            blnFind = True
                                            Exit For
                                        End If
                                    Next
                                    If Not blnFind Then
                                        PO_ErrMsg = itemName & "に未登録のコードが指定されています" & "     値 = " & myVal
                                        Exit Function
                                    End If
                                End If

                                PO_Struct.HIN_BNR_CD3 = myVal

                            Case MyId.HIN_BNR_CD4
                                itemName = "商品分類コード４" & " (" & (i + 1).ToString & "列目" & ")  "

                                If Not myVal = "" Then
                                    blnFind = False
                                    For ii As Integer = 0 To m_lstHinBnr4.Count - 1
                                        If m_lstHinBnr4(ii).CD.Trim = myVal Then
                                            blnFind = True
                                            Exit For
                                        End If
                                    Next
                                    If Not blnFind Then
                                        PO_ErrMsg = itemName & "に未登録のコードが指定されています" & "     値 = " & myVal
                                        Exit Function
                                    End If
                                End If

                                PO_Struct.HIN_BNR_CD4 = myVal

                            Case MyId.HIN_BNR_CD5
                                itemName = "商品分類コード５" & " (" & (i + 1).ToString & "列目" & ")  "

                                If Not myVal = "" Then
                                    blnFind = False
                                    For ii As Integer = 0 To m_lstHinBnr5.Count - 1
                                        If m_lstHinBnr5(ii).CD.Trim = myVal Then
                                            blnFind = True
                                            Exit For
                                        End If
                                    Next
                                    If Not blnFind Then
                                        PO_ErrMsg = itemName & "に未登録のコードが指定されています" & "     値 = " & myVal
                                        Exit Function
                                    End If
                                End If

                                PO_Struct.HIN_BNR_CD5 = myVal

                            Case MyId.HIN_BNR_CD6
                                itemName = "商品分類コード６" & " (" & (i + 1).ToString & "列目" & ")  "

                                If Not myVal = "" Then
                                    blnFind = False
                                    For ii As Integer = 0 To m_lstHinBnr6.Count - 1
                                        If m_lstHinBnr6(ii).CD.Trim = myVal Then
                                            blnFind = True
                                            Exit For
                                        End If
                                    Next
                                    If Not blnFind Then
                                        PO_ErrMsg = itemName & "に未登録のコードが指定されています" & "     値 = " & myVal
                                        Exit Function
                                    End If
                                End If

                                PO_Struct.HIN_BNR_CD6 = myVal

                        End Select

                    Case MyId.TUKA_CD

                        itemName = "通貨コード" & " (" & (i + 1).ToString & "列目" & ")  "

                        If Not myVal = "" Then
                            blnFind = False
                            For ii As Integer = 0 To m_lstTuka.Count - 1
                                If m_lstTuka(ii).CD.Trim = myVal Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next
                            If Not blnFind Then
                                PO_ErrMsg = itemName & "に未登録のコードが指定されています" & "     値 = " & myVal
                                Exit Function
                            End If
                        End If

                        ' An empty currency code is stored as empty. A non-empty one must be in
                        ' m_lstTuka, which GetOtherMaster loaded because this column was chosen.
                        PO_Struct.TUKA_CD = myVal

                    Case MyId.SYOKEIHI_FL

                        '1とか0以外が指定されていたらエラー
                        If Not myVal = "1" And Not myVal = "0" Then
                            ' An empty field fails too, because only the exact strings 1 and 0
                            ' pass. After trimming, a value of space, 1, space becomes 1 and
                            ' passes.
                            PO_ErrMsg = "諸経費区分 " & " (" & (i + 1).ToString & "列目" & ")  に「1」「0」以外の値が指定されています" & "     値 = " & myVal
                            Exit Function
                        End If

                        ' CInt is reached only with 1 or 0, so this conversion cannot fail.
                        PO_Struct.SYOKEIHI_FL = CInt(myVal)


                    Case MyId.BUGYO_KARI_KMK

                        itemName = "奉行_借方科目" & " (" & (i + 1).ToString & "列目" & ")  "

                        '全角文字チェック
                        If enc.GetByteCount(myVal) <> myVal.Length Then
                            PO_ErrMsg = itemName & "に全角文字が入っています"
                            Exit Function
                        End If

                        '長さチェック
                        If myVal.Length > 4 Then
                            ' Example: 51234 has length 5 and is rejected, while 5123 passes.
                            ' Because the full-width check runs first, the length here equals the
                            ' Shift_JIS byte count.
                            PO_ErrMsg = itemName & "が" & 4 & "ﾊﾞｲﾄを超えています" & "     値 = " & myVal
                            Exit Function
                        End If

                        PO_Struct.BUGYO_KARI_KMK = myVal

                    Case MyId.BUGYO_KARI_HJO_FL

                        '1とか0以外が指定されていたらエラー
                        If Not myVal = "1" And Not myVal = "0" Then
                            PO_ErrMsg = "奉行_借方補助使用ﾌﾗｸﾞ " & " (" & (i + 1).ToString & "列目" & ")  に「1」「0」以外の値が指定されています" & "     値 = " & myVal
                            Exit Function
                        End If

                        ' As with the expense flag, only 1 or 0 reaches CInt. The value may still
                        ' be overwritten by the flag copy after the loop.
                        PO_Struct.BUGYO_KARI_HJO_FL = CInt(myVal)

                    Case MyId.BUGYO_KARI_HJO

                        itemName = "奉行_補助科目" & " (" & (i + 1).ToString & "列目" & ")  "

                        '全角文字チェック
                        If enc.GetByteCount(myVal) <> myVal.Length Then
                            PO_ErrMsg = itemName & "に全角文字が入っています"
                            Exit Function
                        End If

                        '長さチェック
                        If myVal.Length > 4 Then
                            PO_ErrMsg = itemName & "が" & 4 & "ﾊﾞｲﾄを超えています" & "     値 = " & myVal
                            Exit Function
                        End If

                        PO_Struct.BUGYO_KARI_HJO = myVal

                    ' Unlike the BUGYO and DAIJIN columns, this one has no full-width check, and
                    ' its limit is 24 on Length.
                    Case MyId.YAYOI_KARI_KMK

                        itemName = "弥生_借方科目" & " (" & (i + 1).ToString & "列目" & ")  "

                        '長さチェック
                        If myVal.Length > 24 Then
                            PO_ErrMsg = itemName & "が" & 24 & "ﾊﾞｲﾄを超えています" & "     値 = " & myVal
                            Exit Function
                        End If

                        PO_Struct.YAYOI_KARI_KMK = myVal

                    Case MyId.YAYOI_KARI_HJO_FL

                        '1とか0以外が指定されていたらエラー
                        If Not myVal = "1" And Not myVal = "0" Then
                            PO_ErrMsg = "弥生_借方補助使用ﾌﾗｸﾞ " & " (" & (i + 1).ToString & "列目" & ")  に「1」「0」以外の値が指定されています" & "     値 = " & myVal
                            Exit Function
                        End If

                        PO_Struct.YAYOI_KARI_HJO_FL = CInt(myVal)

                    Case MyId.YAYOI_KARI_HJO

                        itemName = "弥生_補助科目" & " (" & (i + 1).ToString & "列目" & ")  "

                        '長さチェック
                        If myVal.Length > 24 Then
                            PO_ErrMsg = itemName & "が" & 24 & "ﾊﾞｲﾄを超えています" & "     値 = " & myVal
                            Exit Function
                        End If

                        PO_Struct.YAYOI_KARI_HJO = myVal

                    Case MyId.DAIJIN_KARI_KMK

                        itemName = "大臣_借方科目" & " (" & (i + 1).ToString & "列目" & ")  "

                        '全角文字チェック
                        If enc.GetByteCount(myVal) <> myVal.Length Then
                            PO_ErrMsg = itemName & "に全角文字が入っています"
                            Exit Function
                        End If

                        '長さチェック
                        If myVal.Length > 4 Then
                            PO_ErrMsg = itemName & "が" & 4 & "ﾊﾞｲﾄを超えています" & "     値 = " & myVal
                            Exit Function
                        End If

                        ' The DAIJIN columns repeat the BUGYO rules: half-width only and at most 4
                        ' characters.
                        PO_Struct.DAIJIN_KARI_KMK = myVal

                    Case MyId.DAIJIN_KARI_HJO_FL

                        '1とか0以外が指定されていたらエラー
                        If Not myVal = "1" And Not myVal = "0" Then
                            PO_ErrMsg = "大臣_借方補助使用ﾌﾗｸﾞ " & " (" & (i + 1).ToString & "列目" & ")  に「1」「0」以外の値が指定されています" & "     値 = " & myVal
                            Exit Function
                        End If

                        PO_Struct.DAIJIN_KARI_HJO_FL = CInt(myVal)

                    Case MyId.DAIJIN_KARI_HJO

                        itemName = "大臣_補助科目" & " (" & (i + 1).ToString & "列目" & ")  "

                        '全角文字チェック
                        If enc.GetByteCount(myVal) <> myVal.Length Then
                            PO_ErrMsg = itemName & "に全角文字が入っています"
                            Exit Function
                        End If

                        '長さチェック
                        If myVal.Length > 4 Then
                            PO_ErrMsg = itemName & "が" & 4 & "ﾊﾞｲﾄを超えています" & "     値 = " & myVal
                            Exit Function
                        End If

                        PO_Struct.DAIJIN_KARI_HJO = myVal

                    Case MyId.ZAIKO_YOUHI

                        '"不要は"0"、"必要"は"1"に読み替える、それ以外の値が指定されていていたらエラー
                        If Not myVal = "不要" And Not myVal = "必要" Then
                            ' Only the exact words 不要 and 必要 pass. Digits such as 0 or 1 and an
                            ' empty field are rejected.
                            PO_ErrMsg = "在庫管理要否 " & " (" & (i + 1).ToString & "列目" & ")  に「不要」「必要」以外の値が指定されています" & "     値 = " & myVal
                            Exit Function
                        End If

                        ' 必要 maps to Need and 不要 to NotNeed. Need also makes the warehouse code
                        ' mandatory in the check after the loop.
                        If myVal = "必要" Then
                            PO_Struct.ZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need
                        Else
                            PO_Struct.ZAIKO_YOUHI = FKDef.genmZaikoYouhi.NotNeed
                        End If

                    ' Same 不要 or 必要 rule as stock control. No later check in this function depends
                    ' on this value.
                    Case MyId.KAKERITU_YOUHI

                        '"不要は"0"、"必要"は"1"に読み替える、それ以外の値が指定されていていたらエラー
                        If Not myVal = "不要" And Not myVal = "必要" Then
                            PO_ErrMsg = "掛率使用要否 " & " (" & (i + 1).ToString & "列目" & ")  に「不要」「必要」以外の値が指定されています" & "     値 = " & myVal
                            Exit Function
                        End If

                        If myVal = "必要" Then
                            PO_Struct.KAKERITU_YOUHI = FKDef.genmKakerituYouhi.Need
                        Else
                            PO_Struct.KAKERITU_YOUHI = FKDef.genmKakerituYouhi.NotNeed
                        End If

                    Case MyId.HIN_SYU_CD_HTU

                        If Not myVal = "" Then
                            blnFind = False
                            For j As Integer = 0 To m_lstHinSyu.Count - 1
                                ' The product type must exist and also have its ordering-use flag
                                ' on. A registered code with the flag off fails the same way as an
                                ' unknown code.
                                If m_lstHinSyu(j).SIYO_HTU = FKDef.genmHinSyuSiyo.SiyoOn And _
                                    m_lstHinSyu(j).CD.Trim = myVal Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next j
                            If Not blnFind Then
                                PO_ErrMsg = "商品種別(発注) " & " (" & (i + 1).ToString & "列目" & ")  に未登録、または発注で使用しないコードが指定されています" & "     値 = " & myVal
                                Exit Function
                            End If
                        End If

                        ' An empty value skips the lookup and is stored as empty.
                        PO_Struct.HIN_SYU_CD_HTU = myVal

                    Case MyId.HIN_SYU_CD_SIR

                        If Not myVal = "" Then
                            blnFind = False
                            For j As Integer = 0 To m_lstHinSyu.Count - 1
                                ' Same rule as the ordering column, but tested against SIYO_SIR.
                                ' Each of the six product-type columns tests its own usage flag on
                                ' the same list.
                                If m_lstHinSyu(j).SIYO_SIR = FKDef.genmHinSyuSiyo.SiyoOn And _
                                    m_lstHinSyu(j).CD.Trim = myVal Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next j
                            If Not blnFind Then
                                PO_ErrMsg = "商品種別(仕入) " & " (" & (i + 1).ToString & "列目" & ")  に未登録、または仕入で使用しないコードが指定されています" & "     値 = " & myVal
                                Exit Function
                            End If
                        End If

                        PO_Struct.HIN_SYU_CD_SIR = myVal

                    Case MyId.HIN_SYU_CD_JYU

                        If Not myVal = "" Then
                            blnFind = False
                            For j As Integer = 0 To m_lstHinSyu.Count - 1
                                If m_lstHinSyu(j).SIYO_JYU = FKDef.genmHinSyuSiyo.SiyoOn And _
                                    m_lstHinSyu(j).CD.Trim = myVal Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next j
                            If Not blnFind Then
                                PO_ErrMsg = "商品種別(受注) " & " (" & (i + 1).ToString & "列目" & ")  に未登録、または受注で使用しないコードが指定されています" & "     値 = " & myVal
                                Exit Function
                            End If
                        End If

                        PO_Struct.HIN_SYU_CD_JYU = myVal

                    Case MyId.HIN_SYU_CD_URI

                        If Not myVal = "" Then
                            blnFind = False
                            For j As Integer = 0 To m_lstHinSyu.Count - 1
                                If m_lstHinSyu(j).SIYO_URI = FKDef.genmHinSyuSiyo.SiyoOn And _
                                    m_lstHinSyu(j).CD.Trim = myVal Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next j
                            If Not blnFind Then
                                PO_ErrMsg = "商品種別(売上) " & " (" & (i + 1).ToString & "列目" & ")  に未登録、または売上で使用しないコードが指定されています" & "     値 = " & myVal
                                Exit Function
                            End If
                        End If

                        PO_Struct.HIN_SYU_CD_URI = myVal

                    Case MyId.HIN_SYU_CD_NSK

                        If Not myVal = "" Then
                            blnFind = False
                            For j As Integer = 0 To m_lstHinSyu.Count - 1
                                If m_lstHinSyu(j).SIYO_NSK = FKDef.genmHinSyuSiyo.SiyoOn And _
                                    m_lstHinSyu(j).CD.Trim = myVal Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next j
                            If Not blnFind Then
                                PO_ErrMsg = "商品種別(入出庫) " & " (" & (i + 1).ToString & "列目" & ")  に未登録、または入出庫で使用しないコードが指定されています" & "     値 = " & myVal
                                Exit Function
                            End If
                        End If

                        PO_Struct.HIN_SYU_CD_NSK = myVal

                    Case MyId.HIN_SYU_CD_PRD

                        If Not myVal = "" Then
                            blnFind = False
                            For j As Integer = 0 To m_lstHinSyu.Count - 1
                                If m_lstHinSyu(j).SIYO_PRD = FKDef.genmHinSyuSiyo.SiyoOn And _
                                    m_lstHinSyu(j).CD.Trim = myVal Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next j
                            If Not blnFind Then
                                PO_ErrMsg = "商品種別(生産) " & " (" & (i + 1).ToString & "列目" & ")  に未登録、または入出庫で使用しないコードが指定されています" & "     値 = " & myVal
                                Exit Function
                            End If
                        End If

                        PO_Struct.HIN_SYU_CD_PRD = myVal

                    ' The five product-class columns share one rule: half-width only, no
                    ' apostrophe, then passed through Com06_StrCut with a limit of 1. An empty
                    ' value passes every check and is stored as empty.
                    Case MyId.HIN_KBN1

                        itemName = "商品区分１ " & " (" & (i + 1).ToString & "列目" & ")  "

                        '全角文字チェック
                        If enc.GetByteCount(myVal) <> myVal.Length Then
                            PO_ErrMsg = itemName & "に全角文字が入っています"
                            Exit Function
                        End If

                        'シングルクォーテエーションが含まれていないかチェック'20170126add
                        If myVal.IndexOf("'") >= 0 Then
                            PO_ErrMsg = itemName & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & "     値 = " & myVal
                            Exit Function
                        End If
                        ' Only the first character is kept, after the full-width and apostrophe
                        ' checks.
                        myVal = Com06.Com06_StrCut(myVal, 1, "L", False)
                        PO_Struct.HIN_KBN1 = myVal

                    Case MyId.HIN_KBN2

                        itemName = "商品区分２ " & " (" & (i + 1).ToString & "列目" & ")  "

                        '全角文字チェック
                        If enc.GetByteCount(myVal) <> myVal.Length Then
                            PO_ErrMsg = itemName & "に全角文字が入っています" & "     値 = " & myVal
                            Exit Function
                        End If
                        'シングルクォーテエーションが含まれていないかチェック'20170126add
                        If myVal.IndexOf("'") >= 0 Then
                            PO_ErrMsg = itemName & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & "     値 = " & myVal
                            Exit Function
                        End If

                        myVal = Com06.Com06_StrCut(myVal, 1, "L", False)
                        PO_Struct.HIN_KBN2 = myVal

                    Case MyId.HIN_KBN3

                        itemName = "商品区分３ " & " (" & (i + 1).ToString & "列目" & ")  "

                        '全角文字チェック
                        If enc.GetByteCount(myVal) <> myVal.Length Then
                            PO_ErrMsg = itemName & "に全角文字が入っています" & "     値 = " & myVal
                            Exit Function
                        End If
                        'シングルクォーテエーションが含まれていないかチェック'20170126add
                        If myVal.IndexOf("'") >= 0 Then
                            PO_ErrMsg = itemName & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & "     値 = " & myVal
                            Exit Function
                        End If

                        myVal = Com06.Com06_StrCut(myVal, 1, "L", False)
                        PO_Struct.HIN_KBN3 = myVal

                    Case MyId.HIN_KBN4

                        itemName = "商品区分４ " & " (" & (i + 1).ToString & "列目" & ")  "

                        '全角文字チェック
                        If enc.GetByteCount(myVal) <> myVal.Length Then
                            PO_ErrMsg = itemName & "に全角文字が入っています" & "     値 = " & myVal
                            Exit Function
                        End If
                        'シングルクォーテエーションが含まれていないかチェック'20170126add
                        If myVal.IndexOf("'") >= 0 Then
                            PO_ErrMsg = itemName & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & "     値 = " & myVal
                            Exit Function
                        End If

                        myVal = Com06.Com06_StrCut(myVal, 1, "L", False)
                        PO_Struct.HIN_KBN4 = myVal

                    Case MyId.HIN_KBN5

                        itemName = "商品区分５ " & " (" & (i + 1).ToString & "列目" & ")  "

                        '全角文字チェック
                        If enc.GetByteCount(myVal) <> myVal.Length Then
                            PO_ErrMsg = itemName & "に全角文字が入っています" & "     値 = " & myVal
                            Exit Function
                        End If
                        'シングルクォーテエーションが含まれていないかチェック'20170126add
                        If myVal.IndexOf("'") >= 0 Then
                            PO_ErrMsg = itemName & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & "     値 = " & myVal
                            Exit Function
                        End If

                        myVal = Com06.Com06_StrCut(myVal, 1, "L", False)
                        PO_Struct.HIN_KBN5 = myVal

                    Case MyId.KAZEI_URICD

                        itemName = "課税区分売上コード " & " (" & (i + 1).ToString & "列目" & ")  "

                        ' When the column is present, a blank value is an error and is not
                        ' replaced by the default A2.
                        If myVal = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & itemName & "は必ず値を指定してください"
                            Exit Function
                        End If

                        blnFind = False
                        For ii As Integer = 0 To m_lstKazei.Count - 1
                            ' Only records with ZEIBUN 1 (sales) match here. A code registered
                            ' only for purchases is reported as unregistered.
                            If m_lstKazei(ii).ZEIBUN = 1 And m_lstKazei(ii).KAZEI = myVal Then
                                blnFind = True
                                Exit For
                            End If
                        Next
                        If Not blnFind Then
                            PO_ErrMsg = itemName & "に未登録のコードが指定されています" & "     値 = " & myVal
                            Exit Function
                        End If

                        ' A valid code replaces the A2 default set at the top of this function.
                        PO_Struct.KAZEI_URICD = myVal

                    Case MyId.KAZEI_SIRCD

                        itemName = "課税区分仕入コード " & " (" & (i + 1).ToString & "列目" & ")  "


                        If myVal = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & itemName & "は必ず値を指定してください"
                            Exit Function
                        End If

                        blnFind = False
                        For ii As Integer = 0 To m_lstKazei.Count - 1
                            ' Only records with ZEIBUN 2 (purchases) match here.
                            If m_lstKazei(ii).ZEIBUN = 2 And m_lstKazei(ii).KAZEI = myVal Then
                                blnFind = True
                                Exit For
                            End If
                        Next
                        If Not blnFind Then
                            PO_ErrMsg = itemName & "に未登録のコードが指定されています" & "     値 = " & myVal
                            Exit Function
                        End If

                        ' A valid code replaces the Q2 default set at the top of this function.
                        PO_Struct.KAZEI_SIRCD = myVal

                    Case MyId.TANA_HOU

                        '0か1か12でなかったらエラー
                        If Not myVal = CInt(FKDef.genmTanaHou.Hyoujun_Genka).ToString And _
                            Not myVal = CInt(FKDef.genmTanaHou.Saisyuu_Sire).ToString And _
                            Not myVal = CInt(FKDef.genmTanaHou.SouIdou_Heikin).ToString Then

                            ' The message builds its list of accepted numbers from the genmTanaHou
                            ' values, so it changes if the enum changes.
                            PO_ErrMsg = "棚卸評価法 " & " (" & (i + 1).ToString & "列目" & ")  に " & _
                                        CInt(FKDef.genmTanaHou.Hyoujun_Genka) & ", " & _
                                        CInt(FKDef.genmTanaHou.Saisyuu_Sire) & ", " & _
                                        CInt(FKDef.genmTanaHou.SouIdou_Heikin) & " 以外の値が指定されています" & _
                                        "     値 = " & myVal
                            Exit Function
                        End If

                        ' CType is reached only with one of the three accepted numbers, so the
                        ' stored value is always one of those three genmTanaHou members.
                        PO_Struct.TANA_HOU = CType(CInt(myVal), FKDef.genmTanaHou)

                    Case MyId.GENKA_HOU
                        '0か1か12でなかったらエラー
                        If Not myVal = CInt(FKDef.genmGenkaHou.Hyoujun_Genka).ToString And _
                           Not myVal = CInt(FKDef.genmGenkaHou.Saisyuu_Sire).ToString And _
                           Not myVal = CInt(FKDef.genmGenkaHou.SouIdou_Heikin).ToString Then

                            PO_ErrMsg = "売上原価計算法 " & " (" & (i + 1).ToString & "列目" & ")  に " & _
                                        CInt(FKDef.genmGenkaHou.Hyoujun_Genka) & ", " & _
                                        CInt(FKDef.genmGenkaHou.Saisyuu_Sire) & ", " & _
                                        CInt(FKDef.genmGenkaHou.SouIdou_Heikin) & " 以外の値が指定されています" & _
                                        "     値 = " & myVal
                            Exit Function
                        End If

                        PO_Struct.GENKA_HOU = CType(CInt(myVal), FKDef.genmGenkaHou)

                    ' One case covers all thirteen price columns. The first inner select picks the
                    ' label, the shared numeric and range checks follow, and the second inner
                    ' select stores into the matching field.
                    Case MyId.HGEN_TNK_NUKI To MyId.URI_TNK4_KOMI

                        Select Case m_arrID(i)
                            Case MyId.HGEN_TNK_NUKI
                                itemName = "標準原価単価(税抜) " & " (" & (i + 1).ToString & "列目" & ")  "
                            Case MyId.HSIR_TNK_NUKI
                                itemName = "標準仕入単価(税抜) " & " (" & (i + 1).ToString & "列目" & ")  "
                            Case MyId.HSIR_TNK_KOMI
                                itemName = "標準仕入単価(税込) " & " (" & (i + 1).ToString & "列目" & ")  "
                            Case MyId.HURI_TNK_NUKI
                                itemName = "標準売上単価(税抜) " & " (" & (i + 1).ToString & "列目" & ")  "
                            Case MyId.HURI_TNK_KOMI
                                itemName = "標準売上単価(税込) " & " (" & (i + 1).ToString & "列目" & ")  "

                            Case MyId.URI_TNK1_NUKI
                                itemName = "売上単価１(税抜) " & " (" & (i + 1).ToString & "列目" & ")  "
                            Case MyId.URI_TNK1_KOMI
                                itemName = "売上単価１(税込) " & " (" & (i + 1).ToString & "列目" & ")  "
                            Case MyId.URI_TNK2_NUKI
                                itemName = "売上単価２(税抜) " & " (" & (i + 1).ToString & "列目" & ")  "
                            Case MyId.URI_TNK2_KOMI
                                itemName = "売上単価２(税込) " & " (" & (i + 1).ToString & "列目" & ")  "
                            Case MyId.URI_TNK3_NUKI
                                itemName = "売上単価３(税抜) " & " (" & (i + 1).ToString & "列目" & ")  "
                            Case MyId.URI_TNK3_KOMI
                                itemName = "売上単価３(税込) " & " (" & (i + 1).ToString & "列目" & ")  "
                            Case MyId.URI_TNK4_NUKI
                                itemName = "売上単価４(税抜) " & " (" & (i + 1).ToString & "列目" & ")  "
                            ' Case Else can only be URI_TNK4_KOMI, the last member of the outer
                            ' range.
                            Case Else   'MyId.URI_TNK4_KOMI
                                itemName = "売上単価４(税込) " & " (" & (i + 1).ToString & "列目" & ")  "

                        End Select

                        '数値フォーマットチェック
                        If Not IsNumeric(myVal) Then
                            ' A blank price is rejected here as not numeric, so a chosen price
                            ' column needs a value on every row.
                            PO_ErrMsg = itemName & "が数値ではありません" & "     値 = " & myVal
                            Exit Function
                        End If

                        '範囲チェック
                        If CDec(myVal) < 0D Or CDec(myVal) > 999999999D Then
                            ' Example: 0 and 999999999 pass, while -1 and 1000000000 are rejected.
                            ' Decimal places are kept because CDec is used throughout.
                            PO_ErrMsg = itemName & "が範囲外(0～" & 999999999D & ")です" & "     値 = " & myVal
                            Exit Function
                        End If

                        Select Case m_arrID(i)
                            Case MyId.HGEN_TNK_NUKI
                                PO_Struct.HGEN_TNK_NUKI = CDec(myVal)
                            Case MyId.HSIR_TNK_NUKI
                                PO_Struct.HSIR_TNK_NUKI = CDec(myVal)
                            Case MyId.HSIR_TNK_KOMI
                                PO_Struct.HSIR_TNK_KOMI = CDec(myVal)
                            Case MyId.HURI_TNK_NUKI
                                PO_Struct.HURI_TNK_NUKI = CDec(myVal)
                            Case MyId.HURI_TNK_KOMI
                                PO_Struct.HURI_TNK_KOMI = CDec(myVal)

                            Case MyId.URI_TNK1_NUKI
                                PO_Struct.URI_TNK1_NUKI = CDec(myVal)
                            Case MyId.URI_TNK1_KOMI
                                PO_Struct.URI_TNK1_KOMI = CDec(myVal)
                            Case MyId.URI_TNK2_NUKI
                                PO_Struct.URI_TNK2_NUKI = CDec(myVal)
                            Case MyId.URI_TNK2_KOMI
                                PO_Struct.URI_TNK2_KOMI = CDec(myVal)
                            Case MyId.URI_TNK3_NUKI
                                PO_Struct.URI_TNK3_NUKI = CDec(myVal)
                            Case MyId.URI_TNK3_KOMI
                                PO_Struct.URI_TNK3_KOMI = CDec(myVal)
                            Case MyId.URI_TNK4_NUKI
                                PO_Struct.URI_TNK4_NUKI = CDec(myVal)
                            Case MyId.URI_TNK4_KOMI
                                PO_Struct.URI_TNK4_KOMI = CDec(myVal)

                        End Select

                    Case MyId.TANI_NM
                        ' The unit name may be empty and is passed through Com06_StrCut with a
                        ' limit of 4, without being rejected.
                        myVal = Com06.Com06_StrCut(myVal, 4, "L", False)
                        PO_Struct.TANI_NM = myVal

                    Case MyId.TOKSK_CD

                        If Not myVal = "" Then
                            blnFind = False
                            For ii As Integer = 0 To m_lstToksk.Count - 1
                                If m_lstToksk(ii).CD.Trim = myVal Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next
                            If Not blnFind Then
                                PO_ErrMsg = "得意先コード " & " (" & (i + 1).ToString & "列目" & ")  に未登録のコードが指定されています" & "     値 = " & myVal
                                Exit Function
                            End If
                        End If

                        ' An empty customer code is stored as empty. A non-empty one must be in
                        ' m_lstToksk. The supplier code below follows the same rule with
                        ' m_lstSirsk.
                        PO_Struct.TOKSK_CD = myVal

                    Case MyId.SIRSK_CD

                        If Not myVal = "" Then
                            blnFind = False
                            For ii As Integer = 0 To m_lstSirsk.Count - 1
                                If m_lstSirsk(ii).CD.Trim = myVal Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next
                            If Not blnFind Then
                                PO_ErrMsg = "仕入先コード " & " (" & (i + 1).ToString & "列目" & ")  に未登録のコードが指定されています" & "     値 = " & myVal
                                Exit Function
                            End If
                        End If

                        PO_Struct.SIRSK_CD = myVal

                    Case MyId.LEAD_TIME

                        itemName = "リードタイム " & " (" & (i + 1).ToString & "列目" & ")  "

                        '数値チェック
                        If Not IsNumeric(myVal) Then
                            ' A blank lead time is rejected as not numeric, so a chosen lead-time
                            ' column needs a value on every row.
                            PO_ErrMsg = itemName & "が数値ではありません" & "     値 = " & myVal
                            Exit Function
                        End If

                        '範囲チェック
                        If CInt(myVal) < 0 Or CInt(myVal) > 9999 Then
                            ' CInt rounds before both the range test and the stored value. For
                            ' example, 12.6 passes and is stored as 13.
                            PO_ErrMsg = itemName & "が範囲外です(指定可能範囲　0～" & 9999 & ")" & "     値 = " & myVal
                            Exit Function
                        End If

                        PO_Struct.LEAD_TIME = CInt(myVal)

                    Case MyId.HIRI_SUR

                        itemName = "標準入数 " & " (" & (i + 1).ToString & "列目" & ")  "

                        '数値チェック
                        If Not IsNumeric(myVal) Then
                            PO_ErrMsg = itemName & "が数値ではありません" & "     値 = " & myVal
                            Exit Function
                        End If

                        '範囲チェック
                        If CInt(myVal) < 0 Or CInt(myVal) > 999999 Then
                            PO_ErrMsg = itemName & "が範囲外です(指定可能範囲　0～" & 999999 & ")" & "     値 = " & myVal
                            Exit Function
                        End If

                        ' The range test uses CInt but the stored value uses CDec. For example,
                        ' 12.5 is rounded to 12 for the test, and 12.5 is stored.
                        PO_Struct.HIRI_SUR = CDec(myVal)

                    Case MyId.TANI_JUR

                        itemName = "単位重量 " & " (" & (i + 1).ToString & "列目" & ")  "

                        '数値チェック
                        If Not IsNumeric(myVal) Then
                            PO_ErrMsg = itemName & "が数値ではありません" & "     値 = " & myVal
                            Exit Function
                        End If

                        '範囲チェック
                        If CInt(myVal) < 0 Or CInt(myVal) > 9999999D Then
                            PO_ErrMsg = itemName & "が範囲外です(指定可能範囲　0～" & 9999999D & ")" & "     値 = " & myVal
                            Exit Function
                        End If

                        ' The unit weight follows the same pattern as the standard quantity. CDec
                        ' keeps the decimal places in the stored value.
                        PO_Struct.TANI_JUR = CDec(myVal)

                    Case MyId.JUR_TANI_NM
                        myVal = Com06.Com06_StrCut(myVal, 4, "L", False)
                        PO_Struct.JUR_TANI_NM = myVal

                    Case MyId.KNG_HSU_FL

                        '0,1,2以外であればエラーとする
                        If ((Not myVal = CInt(FKDef.genmKngHsuFl.Setumage).ToString) And _
                            (Not myVal = CInt(FKDef.genmKngHsuFl.Setuage).ToString) And _
                            (Not myVal = CInt(FKDef.genmKngHsuFl.Sisyagonyu).ToString)) Then

                            PO_ErrMsg = "金額端数区分 " & " (" & (i + 1).ToString & "列目" & ")  に " & _
                                        CInt(FKDef.genmKngHsuFl.Setumage) & ", " & _
                                        CInt(FKDef.genmKngHsuFl.Setuage) & ", " & _
                                        CInt(FKDef.genmKngHsuFl.Sisyagonyu) & " 以外の値が指定されています" & _
                                        "     値 = " & myVal
                            Exit Function

                        Else
                            ' The value is stored only in the Else branch, after it has matched
                            ' one of the three genmKngHsuFl numbers.
                            PO_Struct.KNG_HSU_FL = CType(CInt(myVal), FKDef.genmKngHsuFl)

                        End If

                    Case MyId.BIKOU
                        ' The three remarks and the image path allow empty values. Over-long text
                        ' goes through Com06_StrCut with limits of 200 and 100, without being
                        ' rejected.
                        myVal = Com06.Com06_StrCut(myVal, 200, "L", False)
                        PO_Struct.BIKOU = myVal
                    Case MyId.BIKOU2
                        myVal = Com06.Com06_StrCut(myVal, 200, "L", False)
                        PO_Struct.BIKOU2 = myVal
                    Case MyId.BIKOU3
                        myVal = Com06.Com06_StrCut(myVal, 200, "L", False)
                        PO_Struct.BIKOU3 = myVal
                    Case MyId.GAZO_PATH
                        myVal = Com06.Com06_StrCut(myVal, 100, "L", False)
                        PO_Struct.GAZO_PATH = myVal

                    Case MyId.SIYO_KBN

                        '0と1以外はエラー
                        If (Not myVal = CInt(FKDef.genmSiyoKbn.SiyoNotUse).ToString) And _
                           (Not myVal = CInt(FKDef.genmSiyoKbn.SiyoUse).ToString) Then

                            PO_ErrMsg = "使用区分 " & " (" & (i + 1).ToString & "列目" & ")  に " & _
                                        CInt(FKDef.genmSiyoKbn.SiyoNotUse) & ", " & _
                                        CInt(FKDef.genmSiyoKbn.SiyoUse) & " 以外の値が指定されています" & _
                                        "     値 = " & myVal
                            Exit Function

                        Else
                            ' The value is stored only after it has matched SiyoNotUse or SiyoUse,
                            ' so CType gets one of those two numbers.
                            PO_Struct.SIYO_KBN = CType(CInt(myVal), FKDef.genmSiyoKbn)

                        End If

                    Case Else
                        ' An ID with no case here stops the row, so every ID that SetListHinItem
                        ' can offer needs a case above.
                        PO_ErrMsg = "指定された項目IDが見つかりません ID=" & m_arrID(i)
                        Exit Function

                End Select

            Next

            '在庫管理要否がONなのに倉庫コードが設定されていないのはNG
            If PO_Struct.ZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need And PO_Struct.SOUKO_CD.Trim = "" Then
                ' This runs after every field, so column order does not matter. It tests whatever
                ' PO_Struct holds by then, including values GetOneHin filled in.
                PO_ErrMsg = "在庫管理が必要な場合は倉庫コードを必ず指定してください"
                Exit Function
            End If

            '-------------------------------------------------------------------------------------------------------
            '20170520add
            'ここで諸経費関連項目のチェックを行う
            '-------------------------------------------------------------------------------------------------------
            If gunyMIHARAI_OPTION <> FKDef.genmMiharaiOption.Ari OrElse PO_Struct.SYOKEIHI_FL = 0 Then

                '未払オプション【なし】、または通常商品（諸経費区分＝０）の場合は諸経費関連項目を全てクリア
                PO_Struct.BUGYO_KARI_KMK = ""
                ' When the unpaid option is not Ari, or the row is an ordinary product with
                ' SYOKEIHI_FL 0, all nine accounting fields are blanked. This happens even if the
                ' file supplied values for them.
                PO_Struct.BUGYO_KARI_HJO_FL = 0
                PO_Struct.BUGYO_KARI_HJO = ""
                PO_Struct.YAYOI_KARI_KMK = ""
                PO_Struct.YAYOI_KARI_HJO_FL = 0
                PO_Struct.YAYOI_KARI_HJO = ""
                PO_Struct.DAIJIN_KARI_KMK = ""
                PO_Struct.DAIJIN_KARI_HJO_FL = 0
                PO_Struct.DAIJIN_KARI_HJO = ""

            Else
                ' This is reached only when the unpaid option is Ari and SYOKEIHI_FL is not 0. The
                ' file column itself can supply only 0 or 1.
                If gunyMIHARAI_OPTION = FKDef.genmMiharaiOption.Ari Then

                    '未払オプション【あり】の場合

                    If PO_Struct.SYOKEIHI_FL = 1 Then

                        '1の場合：設定している場会計ソフトの借方科目が指定されているかチェックする
                        If (gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Bugyo_i AndAlso PO_Struct.BUGYO_KARI_KMK.Trim = "") _
                                OrElse _
                           (gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Yayoi AndAlso PO_Struct.YAYOI_KARI_KMK.Trim = "") _
                                OrElse _
                           (gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Daijin AndAlso PO_Struct.DAIJIN_KARI_KMK.Trim = "") _
                                Then
                            'エラー
                            PO_ErrMsg = "諸経費商品（諸経費区分＝１）の場合、借方科目を必ず指定してください"
                            ' Only the debit account of the configured accounting software is
                            ' required. The columns of the other two may stay blank.
                            Exit Function

                        End If

                    Else
                        '1以外の場合：会計ソフトの借方科目をクリア
                        PO_Struct.BUGYO_KARI_KMK = ""
                        ' A non-zero SYOKEIHI_FL other than 1 clears the three debit accounts. The
                        ' sub-account fields are left to the rules below.
                        PO_Struct.YAYOI_KARI_KMK = ""
                        PO_Struct.DAIJIN_KARI_KMK = ""

                    End If

                    '設定している場会計ソフトの補助使用フラグをそれ以外の会計ソフト項目に展開
                    Select Case gunyKAIKEI_SOFT

                        ' Example: with Bugyo_i configured and BUGYO_KARI_HJO_FL 1, the YAYOI and
                        ' DAIJIN flags also become 1, whatever the file gave them.
                        Case FKDef.genmKaikeiSoft.Bugyo_i
                            PO_Struct.YAYOI_KARI_HJO_FL = PO_Struct.BUGYO_KARI_HJO_FL
                            PO_Struct.DAIJIN_KARI_HJO_FL = PO_Struct.BUGYO_KARI_HJO_FL

                        Case FKDef.genmKaikeiSoft.Yayoi
                            PO_Struct.BUGYO_KARI_HJO_FL = PO_Struct.YAYOI_KARI_HJO_FL
                            PO_Struct.DAIJIN_KARI_HJO_FL = PO_Struct.YAYOI_KARI_HJO_FL

                        Case FKDef.genmKaikeiSoft.Daijin
                            PO_Struct.BUGYO_KARI_HJO_FL = PO_Struct.DAIJIN_KARI_HJO_FL
                            PO_Struct.YAYOI_KARI_HJO_FL = PO_Struct.DAIJIN_KARI_HJO_FL

                        ' For any other software setting the flags are not copied. None of the
                        ' three tests below can match either, so the sub-account fields are kept
                        ' as they are.
                        Case Else
                            'Nothing

                    End Select

                    ' When the configured software's sub-account flag is 1, its sub-account code
                    ' must not be blank. This is checked after the flag copy above, so a flag
                    ' given only in the configured software's column is enough.
                    If (gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Bugyo_i AndAlso PO_Struct.BUGYO_KARI_HJO_FL = 1 AndAlso PO_Struct.BUGYO_KARI_HJO.Trim = "") _
                      OrElse _
                       (gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Yayoi AndAlso PO_Struct.YAYOI_KARI_HJO_FL = 1 AndAlso PO_Struct.YAYOI_KARI_HJO.Trim = "") _
                      OrElse _
                       (gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Daijin AndAlso PO_Struct.DAIJIN_KARI_HJO_FL = 1 AndAlso PO_Struct.DAIJIN_KARI_HJO.Trim = "") _
                         Then
                        'エラー
                        PO_ErrMsg = "補助使用ﾌﾗｸﾞ=1の場合、補助科目を必ず指定してください"
                        ' This check uses the flag after the copy above. A row missing the
                        ' configured software's sub-account code is rejected even if the other
                        ' software columns have one.
                        Exit Function

                    End If

                    ' A flag of 0 for the configured software clears the sub-account codes of all
                    ' three software columns, even those the file filled in.
                    If (gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Bugyo_i AndAlso PO_Struct.BUGYO_KARI_HJO_FL = 0) _
                          OrElse _
                       (gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Yayoi AndAlso PO_Struct.YAYOI_KARI_HJO_FL = 0) _
                          OrElse _
                       (gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Daijin AndAlso PO_Struct.DAIJIN_KARI_HJO_FL = 0) _
                           Then
                        '0の場合、補助科目をクリア
                        PO_Struct.BUGYO_KARI_HJO = ""
                        PO_Struct.YAYOI_KARI_HJO = ""
                        PO_Struct.DAIJIN_KARI_HJO = ""

                    End If

                End If
            End If
            '-------------------------------------------------------------------------------------------------------
            '/*******************************************************************************************************/

            '----------------------------------------------------------------------
            '正常終了
            '----------------------------------------------------------------------
            PO_ErrMsg = ""

            ' An update refreshes only the maintenance date and operator. An insert also sets the
            ' registration date.
            If m_existMyRec Then
                ' Each GetSvrTime(False) is a separate call. On an insert, MNT_YMD and TRK_YMD
                ' therefore come from two calls.
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = gstrInpMan
            Else
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.TRK_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = gstrInpMan
            End If

            ' Success returns 0 with PO_ErrMsg empty, as set just above.
            Return 0

        Catch ex As Exception

            'メッセージの設定
            Dim st As New StackTrace(0)
            ' Example: a lead time of 99999999999 passes IsNumeric, but CInt overflows. The row
            ' then ends here with the exception text instead of the range message.
            PO_ErrMsg = ex.Message & _
                        vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod().ReflectedType.ToString & _
                        vbCrLf & _
                        st.GetFrame(0).GetMethod().Name

            Exit Function

        End Try

    End Function
    '/*********************************************************************************/

    '**********************************************************************************
    '処理名　：商品マスタの更新処理
    '
    '機能　　：データ行ごとの処理
    '
    '引数　　：PI_Struct - （入）
    '        ：PO_ErrMsg - （出）エラーメッセージ        
    '
    '戻り値　：0    - 正常
    '　　　　：-255 - PO_ErrMsgセット済みのエラー
    '**********************************************************************************
    Private Function Kousin(ByRef PI_Struct As CLS_M52_Hin.gtypHin, ByRef PO_ErrMsg As String) As Integer

        Dim FncNm As String = "Kousin"
        Dim intRtn As Integer

        ' Stays -255 unless the insert or update returns a non-negative result.
        Kousin = -255

        Try
            PO_ErrMsg = ""

            ' m_existMyRec is whatever the latest CheckDataLine call set while checking this row's
            ' code. False inserts and True updates.
            If Not m_existMyRec Then
                'インサートする（※）
                intRtn = m_clsHin.FncInsert(PI_Struct, False, PO_ErrMsg)
                ' Counters increase only after a successful write, so a failing row is never
                ' counted.
                If intRtn < 0 Then Exit Function
                'New登録フラグをUP
                m_insCnt += 1
            Else
                'アップデートする（※）
                intRtn = m_clsHin.FncUpdate(PI_Struct, False, PO_ErrMsg)
                If intRtn < 0 Then Exit Function
                '更新フラグを+1
                m_updCnt += 1
            End If

            ' m_insCnt and m_updCnt are not reduced when Import_Hin later rolls back. After a
            ' failed import they still count the rows written before the failure.
            Return 0

        Catch ex As Exception

            'メッセージの設定
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & _
                        vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod().ReflectedType.ToString & _
                        vbCrLf & _
                        st.GetFrame(0).GetMethod().Name


            Exit Function

        End Try
    End Function
    '/*********************************************************************************/

    '**********************************************************************************
    '処理名　：インポート項目一覧の作成
    '機能　　：FK01の指定によりリストにデータを作成する。
    '引数　　：POlv - （出）データを作成するリストビューを渡す
    '　　　　：PO_ErrMsg - （出）エラーメッセージ
    '戻り値　：0    - 正常
    '　　　　：-255 - PO_ErrMsgセット済みのエラー
    '**********************************************************************************
    Public Function SetListHinItem(ByRef PO_ListView As ListView, ByRef PO_ErrMsg As String) As Integer

        Dim fncNm As String = "SetListHinItem"

        ' Returns 0 once every ID has been processed. Because the list is cleared first, an
        ' exception part way leaves only the items added before it.
        SetListHinItem = -255

        Try
            PO_ErrMsg = ""

            ' An empty list cannot be built without a target.
            If PO_ListView Is Nothing Then
                ' The check on PO_ListView comes before the list is cleared, so a Nothing target
                ' fails without touching anything.
                PO_ErrMsg = "システムエラーです。インポート項目の設定先がNothingです"
                Exit Function
            End If

            '初期化
            PO_ListView.Items.Clear()

            '項目ID=0から昇順でリストに設定してゆく
            Dim lvi As ListViewItem
            ' Walks every column ID in enum order up to, but not including, ListEnd, so the list
            ' follows the enum order.
            For cntID As Integer = MyId.HIN_CD To MyId.ListEnd - 1

                ' A fresh item is made for every ID. An item skipped by Continue For is discarded
                ' and never added.
                lvi = New ListViewItem

                Select Case cntID

                    Case MyId.HIN_CD
                        ' The product code never appears as a choice. Every other ID gets an item
                        ' unless a Continue For below skips it.
                        Continue For

                    Case MyId.HIN_KM
                        lvi.Text = "商品カナ名"
                        ' A new item's ToolTipText starts empty, so plain = here and &= elsewhere
                        ' give the same text. Every tooltip begins with a line break.
                        lvi.ToolTipText = vbCrLf & 40 & " ﾊﾞｲﾄまで"

                    Case MyId.HIN_NM
                        lvi.Text = "品名"
                        lvi.ToolTipText = vbCrLf & 40 & " ﾊﾞｲﾄまで"

                    Case MyId.HIN_NM2
                        ' The label for the second name comes from gstrKIKAKU_TITLE rather than a
                        ' fixed string.
                        lvi.Text = gstrKIKAKU_TITLE
                        lvi.ToolTipText = vbCrLf & 20 & " ﾊﾞｲﾄまで"

                    Case MyId.HIN_RM
                        lvi.Text = "商品略名"
                        lvi.ToolTipText = vbCrLf & 20 & " ﾊﾞｲﾄまで"


                    Case MyId.JIGYOU_CD
                        lvi.Text = "事業所コード"
                        lvi.ToolTipText &= vbCrLf & "事業所マスタに登録済みのコードを指定"

                    Case MyId.SOUKO_CD
                        lvi.Text = "倉庫コード"
                        lvi.ToolTipText &= vbCrLf & "倉庫マスタに登録済みのコードを指定"
                    Case MyId.HIN_BNR_CD1 To MyId.HIN_BNR_CD6
                        ' Example: for HIN_BNR_CD3, cntID - HIN_BNR_CD1 + 1 is 3, giving 商品分類コード3
                        ' and a tooltip pointing at classification master 3.
                        lvi.Text = "商品分類コード" & (cntID - MyId.HIN_BNR_CD1 + 1).ToString
                        lvi.ToolTipText &= vbCrLf & "商品分類マスタ" & (cntID - MyId.HIN_BNR_CD1 + 1).ToString & "に登録済みのコードを指定"

                    Case MyId.TUKA_CD
                        ' The currency column is hidden when foreign currency is not in use.
                        ' CheckDataLine still accepts TUKA_CD if it is in m_arrID.
                        If gunyGAIKOKU_RIYO = False Then Continue For
                        lvi.Text = "通貨コード"
                        lvi.ToolTipText &= vbCrLf & "通貨マスタに登録済みのコードを指定"

                    Case MyId.SYOKEIHI_FL
                        ' The expense flag is offered only with the unpaid option Ari. Without it,
                        ' CheckDataLine clears all the accounting fields anyway.
                        If gunyMIHARAI_OPTION <> FKDef.genmMiharaiOption.Ari Then Continue For
                        lvi.Text = "諸経費区分"
                        lvi.ToolTipText &= vbCrLf & "数字を指定"
                        lvi.ToolTipText &= vbCrLf & "　0:通常商品　1:諸経費商品"
                    Case MyId.BUGYO_KARI_KMK, MyId.BUGYO_KARI_HJO_FL, MyId.BUGYO_KARI_HJO
                        ' Only the three columns of the configured accounting software are
                        ' offered. Those are the only accounting fields CheckDataLine checks as
                        ' required.
                        If (gunyMIHARAI_OPTION <> FKDef.genmMiharaiOption.Ari) OrElse _
                            (gunyKAIKEI_SOFT <> FKDef.genmKaikeiSoft.Bugyo_i) Then Continue For
                        ' The inner select sets the label and tooltip for each of the three BUGYO
                        ' columns once the filter above has let them through.
                        Select Case cntID
                            Case MyId.BUGYO_KARI_KMK
                                lvi.Text = "奉行_借方科目"
                                lvi.ToolTipText &= vbCrLf & "半角文字のみ。" & 4 & "ﾊﾞｲﾄまで"
                                lvi.ToolTipText &= vbCrLf & "諸経費商品（諸経費区分＝１）のみ指定有効"
                                lvi.ToolTipText &= vbCrLf & "諸経費商品（諸経費区分＝１）の場合指定必須"
                            Case MyId.BUGYO_KARI_HJO_FL
                                lvi.Text = "奉行_借方補助使用ﾌﾗｸﾞ"
                                lvi.ToolTipText &= vbCrLf & "数字を指定"
                                lvi.ToolTipText &= vbCrLf & "　0:使用しない　1:使用する"
                            Case MyId.BUGYO_KARI_HJO
                                lvi.Text = "奉行_借方補助"
                                lvi.ToolTipText &= vbCrLf & "半角文字のみ。" & 4 & "ﾊﾞｲﾄまで"
                                lvi.ToolTipText &= vbCrLf & "奉行_借方補助使用ﾌﾗｸﾞを使用する（＝１）場合のみ有効"
                                lvi.ToolTipText &= vbCrLf & "奉行_借方補助使用ﾌﾗｸﾞを使用する（＝１）場合は指定必須"
                        End Select

                    Case MyId.YAYOI_KARI_KMK, MyId.YAYOI_KARI_HJO_FL, MyId.YAYOI_KARI_HJO
                        ' Same filter as the BUGYO block: these columns are shown only with the
                        ' unpaid option Ari and YAYOI configured.
                        If (gunyMIHARAI_OPTION <> FKDef.genmMiharaiOption.Ari) OrElse _
                            (gunyKAIKEI_SOFT <> FKDef.genmKaikeiSoft.Yayoi) Then Continue For
                        Select Case cntID
                            Case MyId.YAYOI_KARI_KMK
                                lvi.Text = "弥生_借方科目"
                                lvi.ToolTipText &= vbCrLf & 4 & "ﾊﾞｲﾄまで"
                                lvi.ToolTipText &= vbCrLf & "諸経費商品（諸経費区分＝１）のみ指定有効"
                                lvi.ToolTipText &= vbCrLf & "諸経費商品（諸経費区分＝１）の場合指定必須"
                            Case MyId.YAYOI_KARI_HJO_FL
                                lvi.Text = "弥生_借方補助使用ﾌﾗｸﾞ"
                                lvi.ToolTipText &= vbCrLf & "数字を指定"
                                lvi.ToolTipText &= vbCrLf & "　0:使用しない　1:使用する"
                            Case MyId.YAYOI_KARI_HJO
                                lvi.Text = "弥生_借方補助"
                                lvi.ToolTipText &= vbCrLf & 24 & "ﾊﾞｲﾄまで"
                                lvi.ToolTipText &= vbCrLf & "弥生_借方補助使用ﾌﾗｸﾞを使用する（＝１）場合のみ有効"
                                lvi.ToolTipText &= vbCrLf & "弥生_借方補助使用ﾌﾗｸﾞを使用する（＝１）場合は指定必須"
                        End Select

                    Case MyId.DAIJIN_KARI_KMK, MyId.DAIJIN_KARI_HJO_FL, MyId.DAIJIN_KARI_HJO
                        ' Same filter for DAIJIN: shown only with the unpaid option Ari and DAIJIN
                        ' configured.
                        If (gunyMIHARAI_OPTION <> FKDef.genmMiharaiOption.Ari) OrElse _
                             (gunyKAIKEI_SOFT <> FKDef.genmKaikeiSoft.Daijin) Then Continue For
                        Select Case cntID
                            Case MyId.DAIJIN_KARI_KMK
                                lvi.Text = "大臣_借方科目"
                                lvi.ToolTipText &= vbCrLf & "半角文字のみ。" & 4 & "ﾊﾞｲﾄまで"
                                lvi.ToolTipText &= vbCrLf & "諸経費商品（諸経費区分＝１）のみ指定有効"
                                lvi.ToolTipText &= vbCrLf & "諸経費商品（諸経費区分＝１）の場合指定必須"
                            Case MyId.DAIJIN_KARI_HJO_FL
                                lvi.Text = "大臣_借方補助使用ﾌﾗｸﾞ"
                                lvi.ToolTipText &= vbCrLf & "数字を指定"
                                lvi.ToolTipText &= vbCrLf & "　0:使用しない　1:使用する"
                            Case MyId.DAIJIN_KARI_HJO
                                lvi.Text = "大臣_借方補助"
                                lvi.ToolTipText &= vbCrLf & "半角文字のみ。" & 4 & "ﾊﾞｲﾄまで"
                                lvi.ToolTipText &= vbCrLf & "奉行_借方補助使用ﾌﾗｸﾞを使用する（＝１）場合のみ有効"
                                lvi.ToolTipText &= vbCrLf & "奉行_借方補助使用ﾌﾗｸﾞを使用する（＝１）場合は指定必須"
                        End Select


                    ' The tooltip names the only two words CheckDataLine accepts for this column.
                    Case MyId.ZAIKO_YOUHI
                        lvi.Text = "在庫管理要否"
                        lvi.ToolTipText &= vbCrLf & "「不要」か「必要」のいずれかを指定"

                    Case MyId.KAKERITU_YOUHI
                        lvi.Text = "掛率使用要否"
                        lvi.ToolTipText &= vbCrLf & "「不要」か「必要」のいずれかを指定"

                    Case MyId.HIN_SYU_CD_HTU
                        lvi.Text = "商品種別(発注)"
                        lvi.ToolTipText &= vbCrLf & "商品種別マスタに登録済みのコードを指定"

                    Case MyId.HIN_SYU_CD_SIR
                        lvi.Text = "商品種別(仕入)"
                        lvi.ToolTipText &= vbCrLf & "商品種別マスタに登録済みのコードを指定"

                    Case MyId.HIN_SYU_CD_JYU
                        lvi.Text = "商品種別(受注)"
                        lvi.ToolTipText &= vbCrLf & "商品種別マスタに登録済みのコードを指定"

                    Case MyId.HIN_SYU_CD_URI
                        lvi.Text = "商品種別(売上)"
                        lvi.ToolTipText &= vbCrLf & "商品種別マスタに登録済みのコードを指定"

                    Case MyId.HIN_SYU_CD_NSK
                        lvi.Text = "商品種別(入出庫)"
                        lvi.ToolTipText &= vbCrLf & "商品種別マスタに登録済みのコードを指定"

                    Case MyId.HIN_SYU_CD_PRD
                        lvi.Text = "商品種別(生産)"
                        lvi.ToolTipText &= vbCrLf & "商品種別マスタに登録済みのコードを指定"

                    ' Example: for HIN_KBN4, cntID - HIN_KBN1 + 1 is 4, giving the label 商品区分4.
                    Case MyId.HIN_KBN1 To MyId.HIN_KBN5
                        lvi.Text = "商品区分" & (cntID - MyId.HIN_KBN1 + 1).ToString
                        lvi.ToolTipText &= vbCrLf & "半角1文字のみ"

                    Case MyId.KAZEI_URICD
                        lvi.Text = "課税区分売上コード"
                        lvi.ToolTipText &= vbCrLf & "登録済みの課税区分コードを指定"
                        ' The tooltip names A2 and A9, but CheckDataLine accepts any ZEIBUN 1 code
                        ' in the tax master.
                        lvi.ToolTipText &= vbCrLf & "A2:課税売上　A9:非課税売上"

                    Case MyId.KAZEI_SIRCD
                        lvi.Text = "課税区分仕入コード"
                        lvi.ToolTipText &= vbCrLf & "登録済みの課税区分コードを指定"
                        lvi.ToolTipText &= vbCrLf & "Q2:課税仕入　Q9:非課税仕入"

                    Case MyId.TANA_HOU
                        lvi.Text = "棚卸評価法"
                        lvi.ToolTipText &= vbCrLf & "数字を指定"
                        ' The numbers in the tooltip come from the genmTanaHou values, the same
                        ' numbers CheckDataLine accepts.
                        lvi.ToolTipText &= vbCrLf & CInt(FKDef.genmTanaHou.Hyoujun_Genka).ToString & ":標準原価　" & _
                                                    CInt(FKDef.genmTanaHou.Saisyuu_Sire).ToString & ":最終仕入　" & _
                                                    CInt(FKDef.genmTanaHou.SouIdou_Heikin).ToString & ":倉庫別移動平均"

                    Case MyId.GENKA_HOU
                        lvi.Text = "売上原価計算法"
                        lvi.ToolTipText &= vbCrLf & "数字を指定"
                        lvi.ToolTipText &= vbCrLf & CInt(FKDef.genmTanaHou.Hyoujun_Genka).ToString & ":標準原価　" & _
                                                    CInt(FKDef.genmTanaHou.Saisyuu_Sire).ToString & ":最終仕入　" & _
                                                    CInt(FKDef.genmTanaHou.SouIdou_Heikin).ToString & ":倉庫別移動平均"

                    ' All thirteen price columns get their own label from the inner select and
                    ' share the tooltip below.
                    Case MyId.HGEN_TNK_NUKI To MyId.URI_TNK4_KOMI
                        Select Case cntID
                            Case MyId.HGEN_TNK_NUKI
                                lvi.Text = "標準原価単価(税抜)"
                            Case MyId.HSIR_TNK_NUKI
                                lvi.Text = "標準仕入単価(税抜)"
                            Case MyId.HSIR_TNK_KOMI
                                lvi.Text = "標準仕入単価(税込)"
                            Case MyId.HURI_TNK_NUKI
                                lvi.Text = "標準売上単価(税抜)"
                            Case MyId.HURI_TNK_KOMI
                                lvi.Text = "標準売上単価(税込)"

                            Case MyId.URI_TNK1_NUKI
                                lvi.Text = "売上単価１(税抜)"
                            Case MyId.URI_TNK1_KOMI
                                lvi.Text = "売上単価１(税込)"
                            Case MyId.URI_TNK2_NUKI
                                lvi.Text = "売上単価２(税抜)"
                            Case MyId.URI_TNK2_KOMI
                                lvi.Text = "売上単価２(税込)"
                            Case MyId.URI_TNK3_NUKI
                                lvi.Text = "売上単価３(税抜)"
                            Case MyId.URI_TNK3_KOMI
                                lvi.Text = "売上単価３(税込)"
                            Case MyId.URI_TNK4_NUKI
                                lvi.Text = "売上単価４(税抜)"
                            Case MyId.URI_TNK4_KOMI
                                lvi.Text = "売上単価４(税込)"
                        End Select

                        ' The range shown matches the limit checked in CheckDataLine.
                        lvi.ToolTipText &= vbCrLf & "数値を指定"
                        lvi.ToolTipText &= vbCrLf & "0～" & 999999999D

                    Case MyId.TANI_NM
                        lvi.Text = "単位"
                        lvi.ToolTipText = vbCrLf & 4 & " ﾊﾞｲﾄまで"

                    Case MyId.TOKSK_CD
                        lvi.Text = "得意先コード"
                        lvi.ToolTipText &= vbCrLf & "得意先マスタに登録済みのコードを指定"

                    Case MyId.SIRSK_CD
                        lvi.Text = "仕入先コード"
                        lvi.ToolTipText &= vbCrLf & "仕入先マスタに登録済みのコードを指定"

                    Case MyId.LEAD_TIME
                        lvi.Text = "リードタイム"
                        lvi.ToolTipText &= vbCrLf & "数値を指定"
                        lvi.ToolTipText &= vbCrLf & "0～9999"

                    Case MyId.HIRI_SUR
                        lvi.Text = "標準入数"
                        lvi.ToolTipText &= vbCrLf & "数値を指定"
                        ' The ranges in these tooltips match the limits CheckDataLine tests for
                        ' the lead time, standard quantity and unit weight.
                        lvi.ToolTipText &= vbCrLf & "0～" & 999999

                    Case MyId.TANI_JUR
                        lvi.Text = "単位重量"
                        lvi.ToolTipText &= vbCrLf & "数値を指定"
                        lvi.ToolTipText &= vbCrLf & "0～" & 9999999D

                    Case MyId.JUR_TANI_NM
                        lvi.Text = "重量単位"
                        lvi.ToolTipText = vbCrLf & 4 & " ﾊﾞｲﾄまで"

                    Case MyId.KNG_HSU_FL
                        lvi.Text = "金額端数区分"

                        lvi.ToolTipText &= vbCrLf & "数字を指定"
                        ' The numbers in the tooltip come from genmKngHsuFl, the same enum
                        ' CheckDataLine checks the column against.
                        lvi.ToolTipText &= vbCrLf & CInt(FKDef.genmKngHsuFl.Setumage).ToString & ":切捨 " & _
                                                    CInt(FKDef.genmKngHsuFl.Setuage).ToString & ":切上 " & _
                                                    CInt(FKDef.genmKngHsuFl.Sisyagonyu).ToString & ":四捨五入"

                    Case MyId.BIKOU
                        lvi.Text = "備考"
                        lvi.ToolTipText &= vbCrLf & 200 & " ﾊﾞｲﾄまで"

                    Case MyId.BIKOU2
                        lvi.Text = "備考2"
                        lvi.ToolTipText &= vbCrLf & 200 & " ﾊﾞｲﾄまで"

                    Case MyId.BIKOU3
                        lvi.Text = "備考3"
                        lvi.ToolTipText &= vbCrLf & 200 & " ﾊﾞｲﾄまで"

                    Case MyId.GAZO_PATH
                        lvi.Text = "画像パス"
                        lvi.ToolTipText &= vbCrLf & 100 & " ﾊﾞｲﾄまで"

                    Case MyId.SIYO_KBN
                        lvi.Text = "使用区分"
                        lvi.ToolTipText &= vbCrLf & "数字を指定"
                        lvi.ToolTipText &= vbCrLf & CInt(FKDef.genmSiyoKbn.SiyoNotUse).ToString & ":使用しない　" & _
                                                     CInt(FKDef.genmSiyoKbn.SiyoUse).ToString & ":使用する"

                    ' The tooltip states the rule CheckDataLine enforces: thirteen digits or an
                    ' empty value.
                    Case MyId.JAN_CD
                        lvi.Text = "JANコード"
                        lvi.ToolTipText &= vbCrLf & "13桁の数字 "
                        lvi.ToolTipText &= vbCrLf & "(JANコードがない場合は、空白にしてください。)"

                End Select

                ' Tag holds the MyId number, the same numbering CheckDataLine switches on. Every
                ' item that reaches this line is added.
                lvi.Tag = cntID
                PO_ListView.Items.Add(lvi)

            Next cntID

            ' Reaching here means every offered column has an item whose Tag holds its MyId.
            Return 0

        Catch ex As Exception

            'メッセージの設定
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & _
                        vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod().ReflectedType.ToString & _
                        vbCrLf & _
                        st.GetFrame(0).GetMethod().Name

            Exit Function

        End Try

    End Function

End Module
