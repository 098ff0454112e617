''' <summary>
''' Imports supplier master records from a tab-separated text file, and builds the list of columns a
''' user can choose for that import. SetListSirskItem fills a ListView with one item per selectable
''' MyId value. m_arrID gives the MyId of each file column, in file order. Import_Sirsk first calls
''' GetMasterList_NeedAlways and GetOtherMaster, which create the master classes and fill the lookup
''' lists and flags that CheckDataLine reads, so both must run before any row is checked. Inside one
''' transaction each row then passes through CheckDataLine, FncErrCheck and Kousin, and m_existMyRec
''' carries the insert-or-update choice from the first call to the last.
''' </summary>
Module MDL_F01_Sirsk
#Region "型定義"
    ''' <summary>
    ''' The values are the item IDs held in m_arrID and in the list Tags. Their order sets the
    ''' listing order and the KBN and BNR range cases.
    ''' </summary>
    Private Enum MyId
        ''' <summary>
        ''' As the first member, this has value 0. SetListSirskItem gives it no list item.
        ''' CheckDataLine requires a non-blank value for it and uses it to look up an existing
        ''' record before any later column is applied.
        ''' </summary>
        SIRSK_CD                '仕入先コード
        SIRSK_KM                '仕入先カナ名
        SIRSK_NM1               '仕入先名１
        SIRSK_NM2               '仕入先名２
        KEISYO_NM               '敬称
        SIRSK_RM                '仕入先略名
        ''' <summary>
        ''' YAYOI_HJO, BUGYO_TORISK and DAIJIN_HJO are each listed only when gunyKAIKEI_SOFT matches
        ''' their accounting software. Each duplicate prompt in CheckDataLine runs only under that
        ''' same setting.
        ''' </summary>
        YAYOI_HJO               '弥生補助
        BUGYO_TORISK            '奉行取引先
        DAIJIN_HJO              '大臣補助
        TIKU_CD                 '地区コード
        POST_NO                 '郵便番号
        ADR1                    '住所１
        ADR2                    '住所２
        ''' <summary>
        ''' ADR3 and ADR4, like GAIKOKU_FL and TUKA_CD, are left out of the selectable list when
        ''' gunyGAIKOKU_RIYO is 0.
        ''' </summary>
        ADR3                    '住所３
        ADR4                    '住所４
        TELNO                   '電話番号        
        FAXNO                   'ＦＡＸ番号
        MAIL                    'メールアドレス
        URL                     'URL
        GOTANTOU                '先方担当者
        SIME_TYPE               '締切形式
        KAISYU_CD_TUDO          '都度用回収方法コード
        ''' <summary>
        ''' Of the three closing days, only SIME_YMD1 has no range check in CheckDataLine. SIME_YMD2
        ''' and SIME_YMD3 allow only 0 to 27 or 99.
        ''' </summary>
        SIME_YMD1               '締め日１
        KAISYU_CD1              '決済方法コード１
        SIME_YMD2               '締め日２
        KAISYU_CD2              '決済方法コード２
        SIME_YMD3               '締め日３
        KAISYU_CD3              '決済方法コード３
        GENKAKE_FL              '現掛区分
        TESUURYO_FL             '手数料負担区分
        TEGATA_SITE             '手形サイト
        CHU_PRN_FL              '注文書印刷区分
        SIRSK_SYUBETU           '仕入先種別
        ''' <summary>
        ''' KBN1 to KBN5 must stay adjacent and in this order. SetListSirskItem handles them as one
        ''' Case range and numbers each by its offset from SIRSK_KBN1, so a member inserted between
        ''' them would be labeled as a category.
        ''' </summary>
        SIRSK_KBN1              '仕入先区分１
        SIRSK_KBN2              '仕入先区分２
        SIRSK_KBN3              '仕入先区分３
        SIRSK_KBN4              '仕入先区分４
        SIRSK_KBN5              '仕入先区分５
        KNG_HSU_FL              '金額端数区分
        JIGYOU_CD               '事業所コード
        EIG_TNT_CD              '営業担当コード
        GAIKOKU_FL              '国内／海外区分
        ''' <summary>
        ''' BNR_CD1 to BNR_CD5 follow the same adjacency rule. CheckDataLine matches each against
        ''' its own list, m_lstSirskBnr1 to m_lstSirskBnr5.
        ''' </summary>
        SIRSK_BNR_CD1           '仕入先分類コード１
        SIRSK_BNR_CD2           '仕入先分類コード２
        SIRSK_BNR_CD3           '仕入先分類コード３
        SIRSK_BNR_CD4           '仕入先分類コード４
        SIRSK_BNR_CD5           '仕入先分類コード５
        ''' <summary>
        ''' When imported, this value decides OYA_FL at the end of CheckDataLine. A value equal to
        ''' the supplier code gives Oya, and anything else gives Ko.
        ''' </summary>
        SIHSK_CD                '支払先コード
        TKA_SYURUI              '単価種類
        TKA_KAKE_RATE           '単価掛率
        TAX_PROC_FL             '税処理区分
        TAX_HSU_FL              '税端数区分
        KOZA_CD                 '口座コード
        SOUSAI_TOKSK_CD         '相殺得意先コード
        TUKA_CD                 '通貨コード
        BIKOU                   '備考
        BIKOU2                  '備考2
        BIKOU3                  '備考3
        SIYO_KBN                '使用区分
        ''' <summary>
        ''' Each member from FB_FL to FB_FURI_HOU_FL is listed only when gunyMIHARAI_OPTION is Ari.
        ''' </summary>
        FB_FL                   'FB作成区分
        FB_BANK_CD              'FB取引銀行番号
        FB_BANK_NM              'FB銀行名
        FB_BANK_KN              'FB銀行カナ
        FB_SITEN_CD             'FB銀行支店番号
        FB_SITEN_NM             'FB銀行支店名
        FB_SITEN_KN             'FB銀行支店カナ
        FB_KOZA_NO              'FB口座番号
        FB_KOZA_SYU             'FB口座種別
        FB_KOZA_KN              'FB口座名義カナ
        FB_TAKO_FL              '自社口座との関係
        FB_TESURYO_FL           'FB手数料計算区分
        FB_TESURYO              'FB手数料
        ''' <summary>
        ''' SetListSirskItem's loop ends at this member. A new listable member must be placed before
        ''' ListEnd, and the loop bound must reach it, or it never appears in the list.
        ''' </summary>
        FB_FURI_HOU_FL          'FB振込方法

        ''' <summary>
        ''' This lies outside the range that SetListSirskItem lists.
        ''' </summary>
        ListEnd
    End Enum
#End Region
    ''' <summary>
    ''' GetMasterList_NeedAlways creates this on each import. CheckDataLine then uses it for
    ''' locking, reading and duplicate checks, Import_Sirsk for FncErrCheck, and Kousin for the
    ''' write, so it must exist before the first row.
    ''' </summary>
    Private m_clsSirsk As CLS_M42_Sirsk
    ''' <summary>
    ''' The Jigyou, Koza, Tiku and Toksk classes are created only in GetOtherMaster, and only when
    ''' their code column is among the selected items.
    ''' </summary>
    Private m_clsJigyou As CLS_M20_Jigyou                       '事業所クラス
    ''' <summary>
    ''' m_clsKaisyu, m_clsTanto, m_clsSirskBnr and m_clsTuka are created by GetMasterList_NeedAlways
    ''' on each import, whether or not their columns are selected.
    ''' </summary>
    Private m_clsKaisyu As CLS_M23_Kaisyu                       '回収方法クラス
    Private m_clsKoza As CLS_M24_Koza                           '口座クラス
    Private m_clsTiku As CLS_M27_Tiku                           '地区クラス
    Private m_clsTanto As CLS_M29_Tanto                         '担当者クラス
    Private m_clsToksk As CLS_M32_Toksk                         '得意先クラス
    ''' <summary>
    ''' Unlike the other class fields, this one starts as Nothing. GetMasterList_NeedAlways assigns
    ''' a new instance, and GetOtherMaster assigns another one when TUKA_CD is a selected column.
    ''' </summary>
    Private m_clsTuka As CLS_M65_Tuka = Nothing                         '通貨クラス
    Private m_clsSirskBnr As CLS_M41_SirskBnr                   '仕入先分類クラス
    ''' <summary>
    ''' The lookup lists are module fields created once with the module. Each import passes these
    ''' same list objects to the Get methods, and CheckDataLine only reads them.
    ''' </summary>
    Private m_lstJigyou As List(Of CLS_M20_Jigyou.gtypJigyou) = New List(Of CLS_M20_Jigyou.gtypJigyou)
    Private m_lstKaisyu As List(Of CLS_M23_Kaisyu.gtypKaisyu) = New List(Of CLS_M23_Kaisyu.gtypKaisyu)
    Private m_lstKoza As List(Of CLS_M24_Koza.gtypKoza) = New List(Of CLS_M24_Koza.gtypKoza)
    ''' <summary>
    ''' District codes use the same MstDef.gtypBnr element type as the five category lists. Each
    ''' lookup compares the trimmed CD with the field value.
    ''' </summary>
    Private m_lstTiku As List(Of MstDef.gtypBnr) = New List(Of MstDef.gtypBnr)                       '地区
    Private m_lstTanto As List(Of CLS_M29_Tanto.gtypTanto) = New List(Of CLS_M29_Tanto.gtypTanto)       '担当者
    Private m_lstSirskBnr1 As List(Of MstDef.gtypBnr) = New List(Of MstDef.gtypBnr)                    '仕入先分類１
    Private m_lstSirskBnr2 As List(Of MstDef.gtypBnr) = New List(Of MstDef.gtypBnr)                    '仕入先分類２
    Private m_lstSirskBnr3 As List(Of MstDef.gtypBnr) = New List(Of MstDef.gtypBnr)                    '仕入先分類３
    Private m_lstSirskBnr4 As List(Of MstDef.gtypBnr) = New List(Of MstDef.gtypBnr)                    '仕入先分類４
    Private m_lstSirskBnr5 As List(Of MstDef.gtypBnr) = New List(Of MstDef.gtypBnr)                    '仕入先分類５
    ''' <summary>
    ''' The customer list is loaded only when SOUSAI_TOKSK_CD is a selected column, and
    ''' CheckDataLine reads it only in that same case.
    ''' </summary>
    Private m_lstToksk As List(Of CLS_M32_Toksk.gtypToksk) = New List(Of CLS_M32_Toksk.gtypToksk)       '得意先
    ''' <summary>
    ''' GetMasterList_NeedAlways fills this list on each import. GetOtherMaster passes it to GetTuka
    ''' again when TUKA_CD is a selected column.
    ''' </summary>
    Private m_lstTuka As List(Of CLS_M65_Tuka.gtypTuka) = New List(Of CLS_M65_Tuka.gtypTuka)       '通貨
    ''' <summary>
    ''' This is set per row in the SIRSK_CD case of CheckDataLine. Kousin reads it right after to
    ''' choose insert or update for that same row.
    ''' </summary>
    Private m_existMyRec As Boolean                                     'データレコード存在フラグ
    ''' <summary>
    ''' This is True when the short-name column is selected. GetOtherMaster sets it before any row
    ''' is read, and the SIRSK_NM1 case then stops filling RM from name 1.
    ''' </summary>
    Private m_existIdRm As Boolean                                      '名称項目選択フラグ
    ''' <summary>
    ''' This is True when the Yayoi column is selected. It keeps the SIRSK_NM1 case from filling
    ''' YAYOI_HJO, so the column's own value stands whichever of the two columns comes first.
    ''' </summary>
    Private m_existIdYayoiHjo As Boolean                                '弥生補助項目選択フラグ
    ''' <summary>
    ''' Set in GetMasterList_NeedAlways and copied into all three collection codes of each new row.
    ''' </summary>
    Private m_defaultKaisyuCd As String = "" '取得した回収方法マスタの最初の値をデフォルト値とする

    ''' <summary>
    ''' 仕入先のインポート
    ''' </summary>
    ''' <param name="PI_FilePath">ファイルパス</param>
    ''' <param name="PI_IdLineNo">項目設定行位置</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常 -100:キャンセルボタン押下 </returns>
    ''' <remarks></remarks>
    Public Function Import_Sirsk(ByVal PI_FilePath As String, ByVal PI_IdLineNo As Integer, ByRef PO_ErrMsg As String) As Integer
        ' Reads the whole file, loads the master lists, then checks and writes each data row in
        ' one transaction. A row error, a declined duplicate prompt, a cancel or an exception
        ' rolls back every row written so far. The result is 0 only after commit. Every other
        ' outcome leaves -255, with the reason in PO_ErrMsg, which is empty after a declined
        ' prompt.
        Dim aryItem() As String
        ' Holds each callee's result. Every check below treats any non-zero value as a stop.
        Dim iRet As Integer
        ' Starts at -255 and becomes 0 only after the commit, so every Exit Try path returns -255.
        Dim rtnCode As Integer = -255
        ' True only while a transaction begun here is still open. Finally reads it to decide
        ' whether to roll back.
        Dim blnTrans As Boolean = False
        Dim line As Integer

        Try
            '初期処理
            PO_ErrMsg = ""
            ' Kousin increments these counters. After a rollback they still hold the rows written
            ' before the failure.
            m_insCnt = 0
            m_updCnt = 0
            ' The path is checked before the progress bar or the file is touched. An empty path
            ' returns -255 with only the counters reset.
            If PI_FilePath = "" Then
                PO_ErrMsg = "仕入先マスタインポートのファイルパスが指定されていません"
                Exit Try
            End If

            'プログレスバーの初期化
            m_frmSyori.SetBarValue(1, 0, 0)

            'ファイルのロード
            aryItem = System.IO.File.ReadAllLines(PI_FilePath, System.Text.Encoding.GetEncoding(932))
            m_frmSyori.CountUp(0)   'ファイルのロード状態反映
            ' DoEvents lets the processing form handle a cancel click before CancelClicked is
            ' read. The same pattern follows each later step.
            Application.DoEvents()
            ' A cancel here ends the import before any master is read or any transaction is begun,
            ' so there is nothing to roll back.
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            'マスタリスト取得
            iRet = GetMasterList_NeedAlways(PO_ErrMsg)
            If iRet <> 0 Then
                Exit Try
            End If

            '必要に応じて他マスタからリスト取得
            iRet = GetOtherMaster(PO_ErrMsg)
            If iRet <> 0 Then
                Exit Try
            End If

            'プログレスバーの初期化
            m_frmSyori.SetBarValue(aryItem.Length, 0, 0)

            'トランザクション開始
            If gcnnMain.BeginTrans() <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            ' Set only after a successful BeginTrans, so Finally never rolls back a transaction
            ' that was not opened.
            blnTrans = True

            'データ行のインポート
            For line = PI_IdLineNo To aryItem.Length - 1
                ' Each row starts from a new structure, so no field carries over from the previous
                ' row.
                Dim typLine As CLS_M42_Sirsk.gtypSirsk = New CLS_M42_Sirsk.gtypSirsk
                'データ行の項目チェック
                iRet = CheckDataLine(line, aryItem(line), typLine, PO_ErrMsg)
                ' CheckDataLine may lock and load an existing record, set m_existMyRec and show a
                ' Yes/No dialog, all while the transaction is open. Any non-zero result ends the
                ' whole import.
                If iRet <> 0 Then
                    ' -100 means the user declined a duplicate prompt. Its message is empty, so no
                    ' row number is added.
                    If iRet <> -100 Then
                        '基本的なチェックエラー
                        PO_ErrMsg = CStr(line + 1) & "行目" & vbNewLine & PO_ErrMsg
                    End If
                    Exit Try
                End If

                'デフォルトデータ補完後チェック
                Dim resultList As List(Of MstDef.gtypMstErrCheck) = m_clsSirsk.FncErrCheck(typLine, PO_ErrMsg)
                If resultList.Count <> 0 Then
                    PO_ErrMsg = CStr(line + 1) & "行目" & vbNewLine & "登録前チェックでエラー"
                    ' Each entry adds its own line after the row heading. For example, two entries
                    ' give three lines below the row number.
                    For i As Integer = 0 To resultList.Count - 1
                        PO_ErrMsg = PO_ErrMsg & vbNewLine & "・" & resultList(i).ErrMsg
                    Next
                    Exit Try
                End If

                ' Kousin relies on m_existMyRec from the CheckDataLine call just above, so no
                ' other row may be checked between the two calls.
                iRet = Kousin(typLine, PO_ErrMsg)       'インポートしたデータの更新
                ' Kousin clears PO_ErrMsg at its start and fills it on failure, so only the row
                ' heading is added here.
                If iRet <> 0 Then
                    '更新処理時点のエラー
                    PO_ErrMsg = CStr(line + 1) & "行目" & vbNewLine & PO_ErrMsg
                    Exit Try
                End If
                'プログレスバーを進める
                m_frmSyori.CountUp(3)
                Application.DoEvents()
                ' Cancel is checked only between rows. A row already written stays in the
                ' transaction until the rollback in Finally.
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            Next
            'コミット
            gcnnMain.Commit()
            ' Clearing the flag after commit keeps Finally from rolling back a committed import.
            blnTrans = False

            ' Reached only after every row was checked and written, and after the commit ran.
            rtnCode = 0
        Catch ex As Exception
            ' GetFrame(0) is the current method, so the message names this method and its type,
            ' not the frame where the exception was raised.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' An exception thrown in this method, for example by ReadAllLines or FncErrCheck, gets
            ' no row heading. Exceptions inside CheckDataLine and Kousin are caught there and
            ' returned as -255, so they come back through the normal path with the row number
            ' added.
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        Finally
            ' Finally runs after Exit Try and after an exception alike, and rtnCode is 0 only on
            ' the commit path.
            If rtnCode <> 0 And blnTrans = True Then
                gcnnMain.RollBack()
                blnTrans = False
            End If
        End Try
        ' The function name is assigned once after the Try, so every path, including the Catch,
        ' returns rtnCode.
        Import_Sirsk = rtnCode
    End Function

    ''' <summary>
    ''' インポート時に必ず必要なマスタのリストと行を読む
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常 </returns>
    ''' <remarks></remarks>
    Private Function GetMasterList_NeedAlways(ByRef PO_ErrMsg As String) As Integer
        ' Creates m_clsSirsk and loads the lists every import needs. A Get result of 15 is treated
        ' as "no rows". That is fatal for collection methods and staff, because every record needs
        ' them. For supplier categories and currencies only a negative result fails, so those
        ' lists may be empty, and any code given in those columns is then reported as
        ' unregistered.
        Dim iRet As Integer
        ' Stays -255 unless every required list loads and no cancel is seen.
        Dim rtnCode As Integer = -255
        ' Counts 1 to 5 in the category loop below.
        Dim bnrno As Integer

        Try
            '初期処理
            PO_ErrMsg = ""

            'プログレスバーの初期化
            m_frmSyori.SetBarValue(3, 0, 0)

            '仕入先クラスのインスタンス生成
            m_clsSirsk = New CLS_M42_Sirsk(gcnnMain)
            ' m_clsSirsk was just created on gcnnMain, the same connection on which Import_Sirsk
            ' later begins its transaction.
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            ' Each cancel check between loads returns -255 with the cancel message. Nothing has
            ' been written yet, and Import_Sirsk has not begun its transaction.
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '必ず必要な回収方法のリストを読む　決済方法項目のマスタ存在チェックに使用
            m_clsKaisyu = New CLS_M23_Kaisyu(gcnnMain)
            ' After this check m_lstKaisyu holds at least one entry, which the index 0 read below
            ' relies on.
            iRet = m_clsKaisyu.GetKaisyu(m_lstKaisyu, PO_ErrMsg, "", 0)
            ' A negative result keeps the message GetKaisyu left in PO_ErrMsg, and Import_Sirsk
            ' passes it on unchanged.
            If iRet < 0 Then
                '取得処理でエラー
                Exit Try
            ElseIf iRet = Com01Def.Com01Err.Inv Then
                '取得データ0
                PO_ErrMsg = "回収方法が１つも登録されていないので仕入先登録はできません"
                Exit Try
            Else
                '正常
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '必ず必要な担当者のリストを読む　営業担当コード項目のマスタ存在チェックに使用
            m_clsTanto = New CLS_M29_Tanto(gcnnMain)
            ' Only the EIG_TNT_CD case reads this list. It is still loaded when that column is not
            ' selected, and an empty staff master stops the import.
            iRet = m_clsTanto.GetTanto(m_lstTanto, PO_ErrMsg)
            If iRet < 0 Then
                '取得処理でエラー
                Exit Try
            ElseIf iRet = Com01Def.Com01Err.Inv Then
                '取得データ0
                PO_ErrMsg = "担当者が１つも登録されていないので仕入先登録はできません"
                Exit Try
            Else
                '正常
                '処理なし
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '必ず必要な仕入先分類（１～５）のリストを読む　"仕入先分類コードｎ"項目のマスタ存在チェックに使用
            m_clsSirskBnr = New CLS_M41_SirskBnr(gcnnMain)
            ' The loop counter picks both the category key passed as "1" to "5" and the matching
            ' list.
            For bnrno = 1 To 5
                ' Each call fills a separate list. The key string and the target list must stay
                ' paired, because CheckDataLine checks category n only against m_lstSirskBnr n.
                Select Case bnrno
                    Case 1
                        iRet = m_clsSirskBnr.GetSirskBnr("1", m_lstSirskBnr1, PO_ErrMsg)
                    Case 2
                        iRet = m_clsSirskBnr.GetSirskBnr("2", m_lstSirskBnr2, PO_ErrMsg)
                    Case 3
                        iRet = m_clsSirskBnr.GetSirskBnr("3", m_lstSirskBnr3, PO_ErrMsg)
                    Case 4
                        iRet = m_clsSirskBnr.GetSirskBnr("4", m_lstSirskBnr4, PO_ErrMsg)
                    Case 5
                        iRet = m_clsSirskBnr.GetSirskBnr("5", m_lstSirskBnr5, PO_ErrMsg)
                End Select
                ' The result is checked after each call, so a failure in category 3 returns before
                ' categories 4 and 5 are read. A non-negative result lets the loop go on, even for
                ' a category with no codes.
                If iRet < 0 Then
                    '取得処理でエラー
                    Exit Try
                End If
            Next
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '必ず必要な通貨のリストを読む　通貨コード項目のマスタ存在チェックに使用
            m_clsTuka = New CLS_M65_Tuka(gcnnMain)
            iRet = m_clsTuka.GetTuka(m_lstTuka, PO_ErrMsg)
            ' An empty currency master does not stop the import. New records still get TUKA_CD
            ' "JPY" from CheckDataLine, whether or not that code is in this list.
            If iRet < 0 Then
                '取得処理でエラー
                Exit Try
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If
            'デフォルトの決済方法コードを選択する
            Dim blnFind As Boolean = False
            m_defaultKaisyuCd = "" '一旦クリア
            For i As Integer = 0 To m_lstKaisyu.Count - 1
                ' m_defaultKaisyuCd was just cleared, so this loop only matches a master code that
                ' trims to blank. If one exists, the default stays blank. Otherwise the first
                ' listed code becomes the default for new records.
                If m_lstKaisyu(i).KAISYU_CD.Trim = m_defaultKaisyuCd Then
                    blnFind = True
                    Exit For
                End If
            Next
            '通常の設定ならリストの最先端をデフォルトに設定
            If blnFind = False Then
                ' This index is safe because an empty collection-method list already ended the
                ' method above.
                m_defaultKaisyuCd = m_lstKaisyu(0).KAISYU_CD.Trim
            End If

            ' Reached only after all loads and the default choice succeed.
            rtnCode = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' The message has the same layout as in the other methods: the exception text, a blank
            ' line, then this module's type name and method name.
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        End Try
        ' Import_Sirsk treats any non-zero result as a stop and uses PO_ErrMsg as it is.
        GetMasterList_NeedAlways = rtnCode
    End Function

    ''' <summary>
    ''' インポート項目が選択されている場合に読むマスタのリストと行を読む
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常 </returns>
    ''' <remarks></remarks>
    Private Function GetOtherMaster(ByRef PO_ErrMsg As String) As Integer
        ' Scans m_arrID, the item ID of each file column in order. It records whether the short
        ' name and Yayoi columns are present, and loads only the masters whose code columns
        ' appear.
        Dim iRet As Integer
        ' Stays -255 unless every selected master loads.
        Dim rtnCode As Integer = -255
        ' Indexes m_arrID, one entry per file column.
        Dim j As Integer

        Try
            '初期処理
            PO_ErrMsg = ""
            ' These are module fields that outlive a call, so they are reset for every import.
            m_existIdRm = False
            m_existIdYayoiHjo = False
            ' With no selected items the loop is skipped, both flags stay False, and the result is
            ' 0.
            For j = 0 To m_arrID.Count - 1
                ' The flags are set wherever the column sits in the list, not only before
                ' SIRSK_NM1, because this runs before any row is read.
                If m_arrID(j) = MyId.SIRSK_RM Then
                    m_existIdRm = True
                End If
                If m_arrID(j) = MyId.YAYOI_HJO Then
                    m_existIdYayoiHjo = True
                End If
                '対応するマスタの読み込み
                Select Case m_arrID(j)
                    Case MyId.TIKU_CD           '地区コード
                        ' A new class instance is created for each load, so nothing is taken from
                        ' an earlier import's instance.
                        m_clsTiku = New CLS_M27_Tiku(gcnnMain)
                        iRet = m_clsTiku.GetTiku(m_lstTiku, PO_ErrMsg)
                        ' Only a negative result ends the load. If the list ends up with no
                        ' entries, any non-blank district code in the file is reported as
                        ' unregistered.
                        If iRet < 0 Then
                            '取得処理でエラー
                            Exit Try
                        End If

                    Case MyId.JIGYOU_CD         '事業所コード
                        m_clsJigyou = New CLS_M20_Jigyou(gcnnMain)
                        ' Same rule as the district load: only a negative result stops the import.
                        iRet = m_clsJigyou.GetJigyou(m_lstJigyou, PO_ErrMsg)
                        If iRet < 0 Then
                            '取得処理でエラー
                            Exit Try
                        End If

                    Case MyId.KOZA_CD           '口座
                        '口座マスタあり
                        m_clsKoza = New CLS_M24_Koza(gcnnMain)
                        ' The account list is read only because KOZA_CD is a selected column, and
                        ' only a negative result stops.
                        iRet = m_clsKoza.GetKoza(m_lstKoza, PO_ErrMsg)
                        If iRet < 0 Then
                            '取得処理でエラー
                            Exit Try
                        End If

                    Case MyId.SOUSAI_TOKSK_CD         '相殺得意先コード
                        m_clsToksk = New CLS_M32_Toksk(gcnnMain)
                        ' The customer list is read only for the offset customer column, and only
                        ' a negative result stops.
                        iRet = m_clsToksk.GetToksk(m_lstToksk, PO_ErrMsg)
                        If iRet < 0 Then
                            '取得処理でエラー
                            Exit Try
                        End If

                    Case MyId.TUKA_CD           '通貨コード
                        m_clsTuka = New CLS_M65_Tuka(gcnnMain)
                        ' This is a second GetTuka call for the same import, after the one in
                        ' GetMasterList_NeedAlways.
                        iRet = m_clsTuka.GetTuka(m_lstTuka, PO_ErrMsg)
                        If iRet < 0 Then
                            '取得処理でエラー
                            Exit Try
                        End If

                End Select
            Next

            ' Reached after every selected master has loaded.
            rtnCode = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        End Try
        GetOtherMaster = rtnCode
    End Function

    '''<summary>ファイルから読み込み新しい構造体に格納し,チェックする</summary>
    '''<param name="PI_LineNo">行番号 </param>
    '''<param name="PI_Line">インポートファイルの行データ</param>
    '''<param name="PO_Struct">格納構造体</param>
    '''<param name="PO_ErrMsg">エラーメッセージ</param>
    '''<returns>0:正常    </returns>
    '''<remarks></remarks>
    Private Function CheckDataLine(ByVal PI_LineNo As Integer, ByVal PI_Line As String, ByRef PO_Struct As CLS_M42_Sirsk.gtypSirsk, ByRef PO_ErrMsg As String) As Integer
        ' Parses one line into PO_Struct, mapping file column i to m_arrID(i). Returns 0 on
        ' success, -100 when the user declines a duplicate prompt, and -255 on any other failure.
        ' It may lock and load an existing record, sets m_existMyRec, and may show dialogs.
        Dim strItem() As String
        ' Holds the results of the lock, read and duplicate-check calls.
        Dim iRet As Integer
        ' Stays -255 for any failure. Only a declined duplicate prompt sets -100 before leaving.
        Dim rtnCode As Integer = -255
        ' A Shift_JIS byte count equals the character count only when every character is
        ' single-byte. For example, "AB1" is 3 bytes for 3 characters and passes, while "Ａ1" is 3
        ' bytes for 2 characters and is rejected.
        Dim objEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        ' i is both the file column index and the m_arrID index. Messages show it as i + 1.
        Dim i As Integer
        Dim prefix As String
        ' Shared by every master-lookup case. Each search sets it to False before looking.
        Dim flg As Boolean

        Try
            ' Cleared so that a successful row returns an empty message.
            PO_ErrMsg = ""
            '構造体の初期化
            PO_Struct.Initialize()

            PO_Struct.Initialize()
            ' These defaults survive only for a new record. For an existing code the structure is
            ' replaced by the stored record.
            PO_Struct.NM1 = "(名称なし)"
            ' RM starts as the same placeholder as NM1. The SIRSK_NM1 case replaces RM only while
            ' it still holds this placeholder or is blank.
            PO_Struct.RM = "(名称なし)"
            ' All three collection codes share the default chosen in GetMasterList_NeedAlways,
            ' which is the first listed master code unless a blank code exists.
            PO_Struct.KAISYU_CD1 = m_defaultKaisyuCd         '先頭のレコードの回収方法マスタコードをデフォルトとする
            PO_Struct.KAISYU_CD2 = m_defaultKaisyuCd         '先頭のレコードの回収方法マスタコードをデフォルトとする
            PO_Struct.KAISYU_CD3 = m_defaultKaisyuCd         '先頭のレコードの回収方法マスタコードをデフォルトとする
            ' Used when the sales staff column is not imported.
            PO_Struct.EIG_TNT_CD = gstrInpMan               'デフォルト入力担当者コードをセットする
            ' New records default to JPY, whether or not JPY is in m_lstTuka.
            PO_Struct.TUKA_CD = "JPY"


            '文字列を分離し構造体メンバに格納
            strItem = Nothing
            ' Fields are split at every tab, quoted or not, so a tab inside quotes starts a new
            ' column. For example, a line with 5 tabs gives 6 fields.
            strItem = PI_Line.Split(vbTab)
            ' Fewer columns than selected items is an error. Extra trailing columns are ignored.
            If strItem.Length < m_arrID.Count Then
                'ファイルの項目数が足りない
                PO_ErrMsg = "ファイルの項目数が足りません"
                Exit Try
            End If
            'ある属性だけが必須のような場合、属性の組み合わせは起こりえず、固定されている（ひと組）
            For i = 0 To m_arrID.Count - 1
                '項目値を取り出す
                strItem(i) = strItem(i).Trim
                ' The trimmed value is written back into the array, and wkstrItem gets the same
                ' text to have its quotes stripped.
                Dim wkstrItem As String
                wkstrItem = strItem(i).Trim
                ' This empty check keeps Substring(0, 1) from throwing on an empty field.
                If wkstrItem <> "" Then
                    ' One leading and one trailing double quote are removed independently, and
                    ' inner quotes are kept. For example, "ab""c" becomes ab""c. Trimming happens
                    ' before stripping, so spaces inside the quotes survive.
                    If wkstrItem.Substring(0, 1) = """" Then
                        wkstrItem = wkstrItem.Substring(1)
                    End If
                    ' The second empty check covers a field that was a single double quote, which
                    ' becomes empty after the first strip.
                    If wkstrItem <> "" AndAlso wkstrItem.Substring(wkstrItem.Length - 1, 1) = """" Then
                        wkstrItem = wkstrItem.Substring(0, wkstrItem.Length - 1)
                    End If
                End If
                '属性ごとの処理
                Select Case m_arrID.Item(i)
                    ' Each case checks wkstrItem and writes one field. Cases run in column order,
                    ' so a later case sees what earlier columns and the stored record already set.
                    Case MyId.SIRSK_CD                          '仕入先コード
                        ' prefix carries the one-based column number into every message for this
                        ' column. For example, column index 0 is shown as 1.
                        prefix = "仕入先コード (" & CStr(i + 1) & "列目) "
                        ' The supplier code is required on every row, because it decides insert or
                        ' update.
                        If wkstrItem = "" Then
                            PO_ErrMsg = prefix & "が指定されていません"
                            Exit Try
                        End If
                        ' Once multi-byte characters are rejected here, the Length > 14 check
                        ' below counts bytes, matching its message.
                        If objEncoding.GetByteCount(wkstrItem) <> wkstrItem.Length Then
                            PO_ErrMsg = prefix & "に全角文字が入っています     値 = " & wkstrItem
                            Exit Try
                        End If
                        ' A single quote is rejected on its own, with its own message.
                        If wkstrItem.IndexOf("'") >= 0 Then
                            PO_ErrMsg = prefix & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています     値 = " & wkstrItem
                            Exit Try
                        End If
                        ' Any one of these characters rejects the code. The message lists the same
                        ' set for the user.
                        If wkstrItem.IndexOf("*") >= 0 _
                            Or wkstrItem.IndexOf("/") >= 0 _
                            Or wkstrItem.IndexOf("!") >= 0 _
                            Or wkstrItem.IndexOf("#") >= 0 _
                            Or wkstrItem.IndexOf("&") >= 0 _
                            Or wkstrItem.IndexOf("?") >= 0 _
                            Or wkstrItem.IndexOf("@") >= 0 _
                            Or wkstrItem.IndexOf("(") >= 0 _
                            Or wkstrItem.IndexOf(")") >= 0 _
                            Or wkstrItem.IndexOf("<") >= 0 _
                            Or wkstrItem.IndexOf(">") >= 0 _
                            Or wkstrItem.IndexOf("[") >= 0 _
                            Or wkstrItem.IndexOf("]") >= 0 _
                            Or wkstrItem.IndexOf("「") >= 0 _
                            Or wkstrItem.IndexOf("」") >= 0 _
                            Or wkstrItem.IndexOf("{") >= 0 _
                            Or wkstrItem.IndexOf("}") >= 0 _
                            Or wkstrItem.IndexOf("【") >= 0 _
                            Or wkstrItem.IndexOf("】") >= 0 _
                            Or wkstrItem.IndexOf("|") >= 0 _
                            Or wkstrItem.IndexOf("~") >= 0 _
                            Or wkstrItem.IndexOf("`") >= 0 _
                            Or wkstrItem.IndexOf("^") >= 0 _
                            Or wkstrItem.IndexOf("_") >= 0 _
                            Or wkstrItem.IndexOf("=") >= 0 _
                            Or wkstrItem.IndexOf(":") >= 0 _
                            Or wkstrItem.IndexOf(";") >= 0 Then
                            PO_ErrMsg = prefix & "に下記いずれかの使用禁止記号が入っています" & vbNewLine
                            PO_ErrMsg = PO_ErrMsg & "* / ! # & ? @  () <> [] 「」{} 【】| ~ ` ^ _ = : ; " & vbNewLine
                            PO_ErrMsg = PO_ErrMsg & "値 = " & wkstrItem
                            Exit Try
                        End If
                        ' Com06_IsCdVal must return True as the last character check. Its message
                        ' names the characters it allows.
                        If Com06_IsCdVal(wkstrItem) = False Then            'FK02 改
                            PO_ErrMsg = prefix & "に a～z、A～Z、0～9および、半角記号（+ - $ % \ , .）以外の文字が入っています     値 = " & wkstrItem
                            Exit Try
                        End If
                        ' For example, a 15-character code is rejected and a 14-character code is
                        ' kept.
                        If wkstrItem.Length > 14 Then
                            PO_ErrMsg = prefix & "が" & 14 & "ﾊﾞｲﾄを超えています     値 = " & wkstrItem
                            Exit Try
                        End If
                        '文字列をセットする
                        PO_Struct.CD = wkstrItem
                        ' The payee defaults to the supplier's own code. An existing record
                        ' replaces it with the stored value, and a later SIHSK_CD column overrides
                        ' it.
                        PO_Struct.SIHSK_CD = PO_Struct.CD
                        'データの存在チェック
                        m_existMyRec = False
                        ' A return of 0 means the record exists and the lock was taken. -150 means
                        ' there is no such record, so the row becomes an insert. Anything else
                        ' (locked elsewhere or an error) stops the row with the message
                        ' FncLockMyRec left in PO_ErrMsg.
                        iRet = m_clsSirsk.FncLockMyRec(PO_Struct.CD, PO_ErrMsg, -1)
                        If iRet = 0 Then
                            ' データあり
                            m_existMyRec = True
                            'ロック成功＝レコードが更新可能の場合、レコードの読み込み
                            iRet = m_clsSirsk.GetOneSirsk(PO_Struct.CD, PO_ErrMsg, MstDef.defFindSiyoKbn.All)
                            ' A negative read result stops the row with the message GetOneSirsk
                            ' left.
                            If iRet < 0 Then
                                Exit Try
                            Else
                                ' The whole structure is replaced by the stored record. Any field
                                ' set from a column before SIRSK_CD is lost, and so are the
                                ' defaults set above. SIRSK_CD must therefore come before the
                                ' other columns for them to take effect. Fields with no column in
                                ' the file keep their stored values.
                                PO_Struct = m_clsSirsk.myData
                            End If
                        ElseIf iRet = -150 Then
                            ' チェック時にデータ無し
                            m_existMyRec = False
                        Else
                            ' チェック時にロック中またはエラー発生
                            Exit Try
                        End If
                        '------------------------------------------------------------------
                    Case MyId.SIRSK_KM          '仕入先カナ名
                        ' Overlong text is not reported as an error. It passes through
                        ' Com06_StrCut with limit 100, the same limit the list tooltip shows.
                        wkstrItem = Com06_StrCut(wkstrItem, 100, "L", False)
                        PO_Struct.KM = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.SIRSK_NM1         '仕入先名１ 完全な必須項目ではなく、名称マスタが選択された場合にチェック
                        'インポート項目なので必要な値として入っているかチェック
                        prefix = "仕入先名１ (" & CStr(i + 1) & "列目) "
                        ' A selected name column must carry a value on every row. An empty field
                        ' stops the import rather than keeping the placeholder.
                        If wkstrItem = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & prefix & "は必ず値を指定してください"
                            Exit Try
                        End If
                        '文字列をセットする
                        wkstrItem = Com06_StrCut(wkstrItem, 100, "L", False)
                        PO_Struct.NM1 = wkstrItem
                        ' The short name is copied from name 1, cut to 20, only when the
                        ' short-name column is absent and the current short name is the
                        ' placeholder or blank. A real stored short name is kept.
                        If m_existIdRm = False And (PO_Struct.RM.Trim = "(名称なし)" Or PO_Struct.RM.Trim = "") Then
                            '仕入先名１がセットされたとき名称マスタは仮セットする
                            PO_Struct.RM = Com06_StrCut(wkstrItem, 20, "L", False)
                        End If
                        ' Under Yayoi, the Yayoi subaccount is copied from name 1, cut to 24, only
                        ' when its column is absent and the current value is blank.
                        If m_existIdYayoiHjo = False And PO_Struct.YAYOI_HJO.Trim = "" And gunyKAIKEI_SOFT = genmKaikeiSoft.Yayoi Then
                            '仕入先名１がセットされたとき弥生補助は仮セットする
                            PO_Struct.YAYOI_HJO = Com06_StrCut(wkstrItem, 24, "L", False)
                        End If
                        '--------------------------------------------------------------------------
                    Case MyId.SIRSK_NM2         '仕入先名２
                        ' Name 2 may be blank, and a blank value clears a stored name 2 on an
                        ' existing record.
                        wkstrItem = Com06_StrCut(wkstrItem, 100, "L", False)
                        PO_Struct.NM2 = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.KEISYO_NM         '敬称    
                        ' The honorific may be blank and is limited to 4 through Com06_StrCut.
                        wkstrItem = Com06_StrCut(wkstrItem, 4, "L", False)
                        PO_Struct.KEISYO_NM = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.SIRSK_RM          '仕入先略名 完全な必須項目ではなく、名称マスタが選択されていない場合にチェック
                        'インポート項目なので必要な値として入っているかチェック
                        prefix = "仕入先略名 (" & CStr(i + 1) & "列目) "
                        ' A selected short-name column must carry a value on every row. Its value
                        ' also keeps the SIRSK_NM1 case from filling RM, through m_existIdRm.
                        If wkstrItem = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & prefix & "は必ず値を指定してください"
                            Exit Try
                        End If
                        '文字列をセットする
                        wkstrItem = Com06_StrCut(wkstrItem, 20, "L", False)
                        PO_Struct.RM = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.YAYOI_HJO         '弥生補助 完全な必須項目ではなく、会計ソフトが弥生の場合だけ必要でなない
                        '文字列をセットする
                        wkstrItem = Com06_StrCut(wkstrItem, 24, "L", False)
                        Dim existCd As String = ""
                        ' The check runs only under Yayoi and for a non-blank value. -100 means
                        ' another supplier already uses the value, and existCd holds that
                        ' supplier's code. "No" returns -100 with an empty message, so the whole
                        ' import rolls back. "Yes" keeps the duplicate. The dialog waits for the
                        ' user while the transaction is open.
                        If gunyKAIKEI_SOFT = genmKaikeiSoft.Yayoi And wkstrItem <> "" Then
                            '指定の弥生補助は他マスタですでに使われていないかチェック
                            iRet = m_clsSirsk.FncCheckYayoiHjo(PO_Struct.CD, wkstrItem, existCd, PO_ErrMsg)
                            If iRet = -100 Then
                                ' The prompt names the one-based row, the value, and the supplier
                                ' already using it.
                                If MessageBox.Show(CStr(PI_LineNo + 1) & "行目" & vbNewLine & "弥生補助「" & wkstrItem & "」は他の仕入先「" & existCd & "」で既に使用されていますがよろしいですか？" & vbNewLine & vbNewLine & "続行する場合は「はい」をクリックしてください", "マスタインポート", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                                    PO_ErrMsg = ""
                                    rtnCode = -100
                                    Exit Try
                                Else
                                    'Yesボタンが押されたので処理を続行
                                End If
                            ElseIf iRet < 0 Then
                                ' Any other negative result stops the row with the message
                                ' FncCheckYayoiHjo left.
                                Exit Try
                            End If
                        End If
                        'ユーザーがOKボタンを押したもの、重複していないものはここから
                        PO_Struct.YAYOI_HJO = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.BUGYO_TORISK      '奉行取引先 
                        '文字列チェック（半角、記号チェック）
                        prefix = "奉行取引先 (" & CStr(i + 1) & "列目) "
                        ' The byte and quote checks run on the full value, before the cut to 13.
                        If objEncoding.GetByteCount(wkstrItem) <> wkstrItem.Length Then
                            PO_ErrMsg = prefix & "に全角文字が入っています     値 = " & wkstrItem
                            Exit Try
                        End If
                        If wkstrItem.IndexOf("'") >= 0 Then
                            PO_ErrMsg = prefix & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています     値 = " & wkstrItem
                            Exit Try
                        End If
                        '文字列をセットする
                        wkstrItem = Com06_StrCut(wkstrItem, 13, "L", False)
                        ' Unlike YAYOI_HJO and DAIJIN_HJO, the value is stored before the
                        ' duplicate check. A declined prompt still ends the whole import, so the
                        ' outcome is the same.
                        PO_Struct.BUGYO_TORISK = wkstrItem
                        Dim existCd As String = ""
                        ' This follows the same duplicate-prompt rule as YAYOI_HJO, but only when
                        ' the accounting software is Bugyo_i.
                        If gunyKAIKEI_SOFT = genmKaikeiSoft.Bugyo_i And wkstrItem <> "" Then
                            '指定の値は他マスタですでに使われていないかチェック
                            iRet = m_clsSirsk.FncCheckBugyoTorisk(PO_Struct.CD, wkstrItem, existCd, PO_ErrMsg)
                            If iRet = -100 Then
                                If MessageBox.Show(CStr(PI_LineNo + 1) & "行目" & vbNewLine & "奉行取引先「" & wkstrItem & "」は他の仕入先「" & existCd & "」で既に使用されていますがよろしいですか？" & vbNewLine & vbNewLine & "続行する場合は「はい」をクリックしてください", "マスタインポート", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                                    PO_ErrMsg = ""
                                    rtnCode = -100
                                    Exit Try
                                Else
                                    'Yesボタンが押されたので処理を続行
                                End If
                            ElseIf iRet < 0 Then
                                Exit Try
                            End If
                        End If
                        'ユーザーがOKボタンを押したもの、重複していないものはここから
                        '--------------------------------------------------------------------------
                    Case MyId.DAIJIN_HJO        '大臣補助 
                        '文字列チェック（半角、記号チェック）
                        prefix = "大臣補助 (" & CStr(i + 1) & "列目) "
                        ' Same half-width and quote checks as BUGYO_TORISK, then a cut to 4
                        ' through Com06_StrCut.
                        If objEncoding.GetByteCount(wkstrItem) <> wkstrItem.Length Then
                            PO_ErrMsg = prefix & "に全角文字が入っています     値 = " & wkstrItem
                            Exit Try
                        End If
                        If wkstrItem.IndexOf("'") >= 0 Then
                            PO_ErrMsg = prefix & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています     値 = " & wkstrItem
                            Exit Try
                        End If
                        '文字列をセットする
                        wkstrItem = Com06_StrCut(wkstrItem, 4, "L", False)
                        Dim existCd As String = ""
                        ' This follows the same duplicate-prompt rule as YAYOI_HJO, but only when
                        ' the accounting software is Daijin.
                        If gunyKAIKEI_SOFT = genmKaikeiSoft.Daijin And wkstrItem <> "" Then
                            '指定の値は他マスタですでに使われていないかチェック
                            iRet = m_clsSirsk.FncCheckDaijinHjo(PO_Struct.CD, wkstrItem, existCd, PO_ErrMsg)
                            If iRet = -100 Then
                                If MessageBox.Show(CStr(PI_LineNo + 1) & "行目" & vbNewLine & "大臣補助「" & wkstrItem & "」は他の仕入先「" & existCd & "」で既に使用されていますがよろしいですか？" & vbNewLine & vbNewLine & "続行する場合は「はい」をクリックしてください", "マスタインポート", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                                    PO_ErrMsg = ""
                                    rtnCode = -100
                                    Exit Try
                                Else
                                    'Yesボタンが押されたので処理を続行
                                End If
                            ElseIf iRet < 0 Then
                                Exit Try
                            End If
                        End If
                        'ユーザーがOKボタンを押したもの、重複していないものはここから
                        PO_Struct.DAIJIN_HJO = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.TIKU_CD           '地区コード　空白は許可する
                        '地区コードマスタに存在する値であることをチェックする
                        If wkstrItem <> "" Then
                            flg = False
                            For k As Integer = 0 To m_lstTiku.Count - 1
                                ' Each trimmed master code is compared with the value exactly, so
                                ' letter case and inner spaces must match.
                                If m_lstTiku(k).CD.Trim = wkstrItem Then
                                    flg = True
                                    Exit For
                                End If
                            Next
                            If flg = False Then
                                PO_ErrMsg = "地区コード (" & CStr(i + 1) & "列目) に未登録のコードが指定されています     値 = " & wkstrItem
                                Exit Try
                            End If
                        End If
                        ' A blank value reaches here without a lookup, and it clears a stored
                        ' district code on an existing record.
                        PO_Struct.TIKU_CD = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.POST_NO           '郵便番号
                        ' The postal code is limited to 8 and has no format check.
                        wkstrItem = Com06_StrCut(wkstrItem, 8, "L", False)
                        PO_Struct.POST_NO = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.ADR1              '住所１
                        wkstrItem = Com06_StrCut(wkstrItem, 100, "L", False)
                        PO_Struct.ADR1 = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.ADR2              '住所２
                        wkstrItem = Com06_StrCut(wkstrItem, 100, "L", False)
                        PO_Struct.ADR2 = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.ADR3              '住所３
                        wkstrItem = Com06_StrCut(wkstrItem, 100, "L", False)
                        PO_Struct.ADR3 = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.ADR4              '住所４
                        wkstrItem = Com06_StrCut(wkstrItem, 100, "L", False)
                        PO_Struct.ADR4 = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.TELNO             '電話番号     
                        ' Phone and fax numbers are limited to 20 and have no format check.
                        wkstrItem = Com06_StrCut(wkstrItem, 20, "L", False)
                        PO_Struct.TELNO = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.FAXNO             'ＦＡＸ番号   
                        wkstrItem = Com06_StrCut(wkstrItem, 20, "L", False)
                        PO_Struct.FAXNO = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.MAIL              'メールアドレス
                        ' Mail address and URL are limited to 50 and have no format check.
                        wkstrItem = Com06_StrCut(wkstrItem, 50, "L", False)
                        PO_Struct.MAIL = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.URL               'URL
                        wkstrItem = Com06_StrCut(wkstrItem, 50, "L", False)
                        PO_Struct.URL = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.GOTANTOU          '先方担当者 
                        wkstrItem = Com06_StrCut(wkstrItem, 100, "L", False)
                        PO_Struct.GOTANTOU = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.SIME_TYPE         '締切形式  
                        ' Values are compared as exact strings, so CInt cannot fail here; for
                        ' example, "01" is rejected.
                        If wkstrItem <> "0" And wkstrItem <> "1" And wkstrItem <> "2" Then
                            PO_ErrMsg = "締切形式 (" & CStr(i + 1) & "列目) に 0,1,2 以外の値が指定されています     値 = " & wkstrItem
                            Exit Try
                        End If
                        PO_Struct.SIME_TYPE = CInt(wkstrItem)
                        '--------------------------------------------------------------------------
                    Case MyId.KAISYU_CD_TUDO    '都度用回収方法コード
                        ' A blank value is allowed and written as blank. A non-blank value must
                        ' match a loaded master code exactly after trimming.
                        If wkstrItem <> "" Then
                            flg = False
                            For k As Integer = 0 To m_lstKaisyu.Count - 1
                                If m_lstKaisyu(k).KAISYU_CD.Trim = wkstrItem Then
                                    flg = True
                                    Exit For
                                End If
                            Next
                            If flg = False Then
                                PO_ErrMsg = "決済方法コード都度支払用 (" & CStr(i + 1) & "列目) に未登録のコードが指定されています     値 = " & wkstrItem
                                Exit Try
                            End If
                        End If
                        ' A blank value clears a stored code on an existing record.
                        PO_Struct.KAISYU_CD_TUDO = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.SIME_YMD1         '締め日１
                        prefix = "締日1 (" & CStr(i + 1) & "列目) "
                        ' IsNumeric("") is False, so a blank value is rejected. A number beyond
                        ' the Integer range makes CInt throw, and the Catch reports it under the
                        ' row number.
                        If IsNumeric(wkstrItem) = False Then
                            PO_ErrMsg = prefix & "が数値ではありません     値 = " & wkstrItem
                            Exit Try
                        End If
                        ' IsNumeric also accepts decimals, and CInt rounds them to the nearest
                        ' even integer, so 12.5 is stored as 12 and 13.5 as 14. No range check
                        ' follows, so a value such as 95 passes here.
                        PO_Struct.SIME_YMD1 = CInt(wkstrItem)
                        '--------------------------------------------------------------------------
                    Case MyId.KAISYU_CD1        '決済方法コード１
                        ' A blank value is stored as blank. This replaces m_defaultKaisyuCd set at
                        ' the start, or the stored code for an existing record.
                        If wkstrItem <> "" Then
                            flg = False
                            For k As Integer = 0 To m_lstKaisyu.Count - 1
                                If m_lstKaisyu(k).KAISYU_CD.Trim = wkstrItem Then
                                    flg = True
                                    Exit For
                                End If
                            Next
                            If flg = False Then
                                PO_ErrMsg = "決済方法コード１ (" & CStr(i + 1) & "列目) に未登録のコードが指定されています     値 = " & wkstrItem
                                Exit Try
                            End If
                        End If
                        PO_Struct.KAISYU_CD1 = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.SIME_YMD2         '締め日２
                        prefix = "締日2 (" & CStr(i + 1) & "列目) "
                        If IsNumeric(wkstrItem) = False Then
                            PO_ErrMsg = prefix & "が数値ではありません     値 = " & wkstrItem
                            Exit Try
                        End If
                        ' Accepted values are 0 to 27 and 99; for example, 28 is rejected and 99
                        ' passes.
                        If (CInt(wkstrItem) < 0 Or CInt(wkstrItem) > 27) And CInt(wkstrItem) <> 99 Then
                            PO_ErrMsg = prefix & "が範囲外です(指定可能範囲　0～27または99)     値 = " & wkstrItem
                            Exit Try
                        End If
                        ' The range check converts with the same CInt rounding, so 27.4 rounds to
                        ' 27 and passes, while 27.6 rounds to 28 and is rejected.
                        PO_Struct.SIME_YMD2 = CInt(wkstrItem)
                        '--------------------------------------------------------------------------
                    Case MyId.KAISYU_CD2        '決済方法コード２
                        If wkstrItem <> "" Then
                            flg = False
                            For k As Integer = 0 To m_lstKaisyu.Count - 1
                                If m_lstKaisyu(k).KAISYU_CD.Trim = wkstrItem Then
                                    flg = True
                                    Exit For
                                End If
                            Next
                            If flg = False Then
                                PO_ErrMsg = "決済方法コード２ (" & CStr(i + 1) & "列目) に未登録のコードが指定されています     値 = " & wkstrItem
                                Exit Try
                            End If
                        End If
                        PO_Struct.KAISYU_CD2 = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.SIME_YMD3         '締め日３
                        prefix = "締日3 (" & CStr(i + 1) & "列目) "
                        If IsNumeric(wkstrItem) = False Then
                            PO_ErrMsg = prefix & "が数値ではありません     値 = " & wkstrItem
                            Exit Try
                        End If
                        ' Same rule as SIME_YMD2: after rounding, only 0 to 27 or 99 pass.
                        If (CInt(wkstrItem) < 0 Or CInt(wkstrItem) > 27) And CInt(wkstrItem) <> 99 Then
                            PO_ErrMsg = prefix & "が範囲外です(指定可能範囲　0～27または99)     値 = " & wkstrItem
                            Exit Try
                        End If
                        PO_Struct.SIME_YMD3 = CInt(wkstrItem)
                        '--------------------------------------------------------------------------
                    Case MyId.KAISYU_CD3        '決済方法コード３
                        If wkstrItem <> "" Then
                            flg = False
                            For k As Integer = 0 To m_lstKaisyu.Count - 1
                                If m_lstKaisyu(k).KAISYU_CD.Trim = wkstrItem Then
                                    flg = True
                                    Exit For
                                End If
                            Next
                            If flg = False Then
                                PO_ErrMsg = "決済方法コード３ (" & CStr(i + 1) & "列目) に未登録のコードが指定されています     値 = " & wkstrItem
                                Exit Try
                            End If
                        End If
                        PO_Struct.KAISYU_CD3 = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.GENKAKE_FL        '現掛区分 
                        prefix = "現掛区分 (" & CStr(i + 1) & "列目) "
                        ' Only the exact strings 1, 2 and 3 are accepted. 0, blank and 01 are
                        ' rejected.
                        If wkstrItem <> "1" And wkstrItem <> "2" And wkstrItem <> "3" Then
                            PO_ErrMsg = prefix & "に 1,2,3 以外の値が指定されています     値 = " & wkstrItem
                            Exit Try
                        End If
                        PO_Struct.GENKAKE_FL = CInt(wkstrItem)
                        '--------------------------------------------------------------------------
                    Case MyId.TESUURYO_FL       '手数料負担区分 
                        ' Only the exact strings 0 and 1 are accepted. Blank is rejected, because
                        ' the column is selected.
                        If wkstrItem <> "0" And wkstrItem <> "1" Then
                            PO_ErrMsg = "手数料負担区分 (" & CStr(i + 1) & "列目) に 0,1 以外の値が指定されています     値 = " & wkstrItem
                            Exit Try
                        End If
                        PO_Struct.TESUURYO_FL = CInt(wkstrItem)
                        '--------------------------------------------------------------------------
                    Case MyId.TEGATA_SITE       '手形サイト
                        prefix = "手形サイト (" & CStr(i + 1) & "列目) "
                        ' Blank and text are rejected first. A number beyond the Integer range
                        ' throws in CInt and is reported through the Catch.
                        If IsNumeric(wkstrItem) = False Then
                            PO_ErrMsg = prefix & "が数値ではありません     値 = " & wkstrItem
                            Exit Try
                        End If
                        ' For example, -1 and 1000 are rejected, while 0 and 999 pass.
                        If CInt(wkstrItem) < 0 Or CInt(wkstrItem) > 999 Then
                            PO_ErrMsg = prefix & "が範囲外です(指定可能範囲　0～999)     値 = " & wkstrItem
                            Exit Try
                        End If
                        PO_Struct.TEGATA_SITE = CInt(wkstrItem)
                        '--------------------------------------------------------------------------
                    Case MyId.CHU_PRN_FL        '注文書印刷区分
                        ' Only the exact strings 0 and 1 are accepted. The message uses the list
                        ' label 注文書種類 for this column.
                        If wkstrItem <> "0" And wkstrItem <> "1" Then
                            PO_ErrMsg = "注文書種類 (" & CStr(i + 1) & "列目) に 0,1 以外の値が指定されています     値 = " & wkstrItem
                            Exit Try
                        End If
                        PO_Struct.CHU_PRN_FL = CInt(wkstrItem)
                        '--------------------------------------------------------------------------
                    Case MyId.SIRSK_SYUBETU     '仕入先種別
                        If wkstrItem <> "0" And wkstrItem <> "1" Then
                            PO_ErrMsg = "仕入先種別 (" & CStr(i + 1) & "列目) に 0,1 以外の値が指定されています     値 = " & wkstrItem
                            Exit Try
                        End If
                        PO_Struct.SIRSK_SYUBETU = CInt(wkstrItem)
                        '--------------------------------------------------------------------------
                    Case MyId.SIRSK_KBN1        '仕入先区分１
                        prefix = "仕入先区分１  " & "(" & CStr(i + 1) & "列目)  "
                        ' A blank value passes both checks, because 0 bytes equal 0 characters,
                        ' and it is stored as blank.
                        If objEncoding.GetByteCount(wkstrItem) <> wkstrItem.Length Then
                            PO_ErrMsg = prefix & "に全角文字が入っています     値 = " & wkstrItem
                            Exit Try
                        End If
                        If wkstrItem.IndexOf("'") >= 0 Then
                            PO_ErrMsg = prefix & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています     値 = " & wkstrItem
                            Exit Try
                        End If
                        ' Longer values are not rejected. They pass through Com06_StrCut with
                        ' limit 1, matching the one-character tooltip.
                        wkstrItem = Com06_StrCut(wkstrItem, 1, "L", False)
                        PO_Struct.SIRSK_KBN1 = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.SIRSK_KBN2        '仕入先区分２
                        prefix = "仕入先区分２  " & "(" & CStr(i + 1) & "列目)  "
                        ' KBN2 to KBN5 repeat the KBN1 rules and differ only in the message label
                        ' and the target field.
                        If objEncoding.GetByteCount(wkstrItem) <> wkstrItem.Length Then
                            PO_ErrMsg = prefix & "に全角文字が入っています     値 = " & wkstrItem
                            Exit Try
                        End If
                        If wkstrItem.IndexOf("'") >= 0 Then
                            PO_ErrMsg = prefix & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています     値 = " & wkstrItem
                            Exit Try
                        End If
                        wkstrItem = Com06_StrCut(wkstrItem, 1, "L", False)
                        PO_Struct.SIRSK_KBN2 = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.SIRSK_KBN3        '仕入先区分３
                        prefix = "仕入先区分３  " & "(" & CStr(i + 1) & "列目)  "
                        If objEncoding.GetByteCount(wkstrItem) <> wkstrItem.Length Then
                            PO_ErrMsg = prefix & "に全角文字が入っています     値 = " & wkstrItem
                            Exit Try
                        End If
                        If wkstrItem.IndexOf("'") >= 0 Then
                            PO_ErrMsg = prefix & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています     値 = " & wkstrItem
                            Exit Try
                        End If
                        wkstrItem = Com06_StrCut(wkstrItem, 1, "L", False)
                        PO_Struct.SIRSK_KBN3 = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.SIRSK_KBN4        '仕入先区分４
                        prefix = "仕入先区分４  " & "(" & CStr(i + 1) & "列目)  "
                        If objEncoding.GetByteCount(wkstrItem) <> wkstrItem.Length Then
                            PO_ErrMsg = prefix & "に全角文字が入っています     値 = " & wkstrItem
                            Exit Try
                        End If
                        If wkstrItem.IndexOf("'") >= 0 Then
                            PO_ErrMsg = prefix & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています     値 = " & wkstrItem
                            Exit Try
                        End If
                        wkstrItem = Com06_StrCut(wkstrItem, 1, "L", False)
                        PO_Struct.SIRSK_KBN4 = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.SIRSK_KBN5        '仕入先区分５
                        prefix = "仕入先区分５  " & "(" & CStr(i + 1) & "列目)  "
                        If objEncoding.GetByteCount(wkstrItem) <> wkstrItem.Length Then
                            PO_ErrMsg = prefix & "に全角文字が入っています     値 = " & wkstrItem
                            Exit Try
                        End If
                        If wkstrItem.IndexOf("'") >= 0 Then
                            PO_ErrMsg = prefix & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています     値 = " & wkstrItem
                            Exit Try
                        End If
                        wkstrItem = Com06_StrCut(wkstrItem, 1, "L", False)
                        PO_Struct.SIRSK_KBN5 = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.KNG_HSU_FL        '金額端数区分
                        ' Accepted values are exactly 0, 1, 2, 11 and 12.
                        If wkstrItem <> "0" And wkstrItem <> "1" And wkstrItem <> "2" And wkstrItem <> "11" And wkstrItem <> "12" Then
                            PO_ErrMsg = "金額端数区分 (" & CStr(i + 1) & "列目) に 0,1,2,11,12 以外の値が指定されています     値 = " & wkstrItem
                            Exit Try
                        End If
                        ' The string check guarantees that CInt gets 0, 1, 2, 11 or 12. For
                        ' example, 11 is stored as the integer 11.
                        PO_Struct.KNG_HSU_FL = CInt(wkstrItem)
                        '--------------------------------------------------------------------------
                    Case MyId.JIGYOU_CD         '事業所コード 必須ではない、空でもOK
                        If wkstrItem <> "" Then
                            flg = False
                            For k As Integer = 0 To m_lstJigyou.Count - 1
                                If m_lstJigyou(k).CD.Trim = wkstrItem Then
                                    flg = True
                                    Exit For
                                End If
                            Next
                            If flg = False Then
                                PO_ErrMsg = "事業所コード (" & CStr(i + 1) & "列目) に未登録のコードが指定されています     値 = " & wkstrItem
                                Exit Try
                            End If
                        End If
                        ' The office code may be blank, which clears it on an existing record.
                        PO_Struct.JIGYOU_CD = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.EIG_TNT_CD        '営業担当コード オプションの項目、入力必須
                        '文字列チェック（半角、記号チェック）
                        prefix = "営業担当コード (" & CStr(i + 1) & "列目)  "
                        ' When this column is selected it is required. Without the column, the
                        ' operator code set at the start remains.
                        If wkstrItem = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & prefix & "は必ず値を指定してください"
                            Exit Try
                        End If
                        ' The staff code must match a trimmed code in m_lstTanto, which
                        ' GetMasterList_NeedAlways has loaded.
                        flg = False
                        For k As Integer = 0 To m_lstTanto.Count - 1
                            If m_lstTanto(k).CD.Trim = wkstrItem Then
                                flg = True
                                Exit For
                            End If
                        Next
                        If flg = False Then
                            PO_ErrMsg = prefix & "に未登録のコードが指定されています     値 = " & wkstrItem
                            Exit Try
                        End If
                        ' This replaces the operator code set at the start, or the stored staff
                        ' code of an existing record.
                        PO_Struct.EIG_TNT_CD = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.GAIKOKU_FL        '国内／海外区分
                        If wkstrItem <> "0" And wkstrItem <> "1" Then
                            PO_ErrMsg = "国内/海外区分 (" & CStr(i + 1) & "列目) に 0,1 以外の値が指定されています     値 = " & wkstrItem
                            Exit Try
                        End If
                        ' This column is only offered in the list when gunyGAIKOKU_RIYO is not 0.
                        PO_Struct.GAIKOKU_FL = CInt(wkstrItem)
                        '--------------------------------------------------------------------------
                    Case MyId.SIRSK_BNR_CD1     '仕入先分類コード１
                        prefix = "仕入先分類コード" & " １(" & CStr(i + 1) & "列目)  "
                        ' Category codes may be blank. A non-blank code must be in its own list,
                        ' so a code that exists only in category 1 is rejected in category 2.
                        If wkstrItem <> "" Then
                            flg = False
                            For k As Integer = 0 To m_lstSirskBnr1.Count - 1
                                If m_lstSirskBnr1(k).CD.Trim = wkstrItem Then
                                    flg = True
                                    Exit For
                                End If
                            Next
                            If flg = False Then
                                PO_ErrMsg = prefix & "に未登録のコードが指定されています     値 = " & wkstrItem
                                Exit Try
                            End If
                        End If
                        ' A blank value clears the stored category 1 code on an existing record.
                        PO_Struct.SIRSK_BNR_CD1 = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.SIRSK_BNR_CD2    '仕入先分類コード２
                        prefix = "仕入先分類２コード (" & CStr(i + 1) & "列目)  "
                        ' Same rule as category 1, checked against m_lstSirskBnr2. Only the
                        ' message labels differ between categories.
                        If wkstrItem <> "" Then
                            flg = False
                            For k As Integer = 0 To m_lstSirskBnr2.Count - 1
                                If m_lstSirskBnr2(k).CD.Trim = wkstrItem Then
                                    flg = True
                                    Exit For
                                End If
                            Next
                            If flg = False Then
                                PO_ErrMsg = prefix & "に未登録のコードが指定されています     値 = " & wkstrItem
                                Exit Try
                            End If
                        End If
                        PO_Struct.SIRSK_BNR_CD2 = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.SIRSK_BNR_CD3    '仕入先分類コード３
                        prefix = "仕入先分類コード３ (" & CStr(i + 1) & "列目)  "
                        If wkstrItem <> "" Then
                            flg = False
                            For k As Integer = 0 To m_lstSirskBnr3.Count - 1
                                If m_lstSirskBnr3(k).CD.Trim = wkstrItem Then
                                    flg = True
                                    Exit For
                                End If
                            Next
                            If flg = False Then
                                PO_ErrMsg = prefix & "に未登録のコードが指定されています     値 = " & wkstrItem
                                Exit Try
                            End If
                        End If
                        PO_Struct.SIRSK_BNR_CD3 = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.SIRSK_BNR_CD4    '仕入先分類コード４
                        prefix = "仕入先分類コード ４" & "(" & CStr(i + 1) & "列目)  "
                        If wkstrItem <> "" Then
                            flg = False
                            For k As Integer = 0 To m_lstSirskBnr4.Count - 1
                                If m_lstSirskBnr4(k).CD.Trim = wkstrItem Then
                                    flg = True
                                    Exit For
                                End If
                            Next
                            If flg = False Then
                                PO_ErrMsg = prefix & "に未登録のコードが指定されています     値 = " & wkstrItem
                                Exit Try
                            End If
                        End If
                        PO_Struct.SIRSK_BNR_CD4 = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.SIRSK_BNR_CD5    '仕入先分類コード５
                        prefix = "仕入先分類コード ５" & "(" & CStr(i + 1) & "列目)  "
                        If wkstrItem <> "" Then
                            flg = False
                            For k As Integer = 0 To m_lstSirskBnr5.Count - 1
                                If m_lstSirskBnr5(k).CD.Trim = wkstrItem Then
                                    flg = True
                                    Exit For
                                End If
                            Next
                            If flg = False Then
                                PO_ErrMsg = prefix & "に未登録のコードが指定されています     値 = " & wkstrItem
                                Exit Try
                            End If
                        End If
                        PO_Struct.SIRSK_BNR_CD5 = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.SIHSK_CD          '支払先コード　FK02 改
                        prefix = "支払先コード (" & CStr(i + 1) & "列目)  "
                        ' A selected payee column must carry a value. Blank is rejected, rather
                        ' than falling back to the supplier's own code.
                        If wkstrItem = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & prefix & "は必ず値を指定してください"
                            Exit Try
                        End If
                        ' The supplier's own code is accepted without a lookup, so a new supplier
                        ' can name itself as payee. Any other code must make FK02_Search_Sihsk
                        ' return 0.
                        If wkstrItem <> PO_Struct.CD.Trim Then
                            iRet = FK02.FK02_Search_Sihsk(wkstrItem, False, FK02.FK02Siyokbn.SiyoAll, "", 0, 0)         'FK02 改 使用区分指定のチェック
                            ' Any non-zero search result, including an error from the search, is
                            ' reported as an unregistered code.
                            If iRet <> 0 Then
                                PO_ErrMsg = prefix & "に未登録のコードが指定されています     値 = " & wkstrItem
                                Exit Try
                            End If
                        End If
                        ' After the loop, this value sets OYA_FL: Oya when it equals the
                        ' supplier's own code, Ko otherwise.
                        PO_Struct.SIHSK_CD = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.TKA_SYURUI        '単価種類
                        If wkstrItem <> "0" And wkstrItem <> "1" And wkstrItem <> "2" Then
                            PO_ErrMsg = "単価種類 (" & CStr(i + 1) & "列目) に 0,1,2 以外の値が指定されています     値 = " & wkstrItem
                            Exit Try
                        End If
                        ' Only the exact strings 0, 1 and 2 reach this conversion.
                        PO_Struct.TKA_SYURUI = CInt(wkstrItem)
                        '--------------------------------------------------------------------------
                    Case MyId.TKA_KAKE_RATE     '単価掛率
                        prefix = "単価掛率 (" & CStr(i + 1) & "列目) "
                        If IsNumeric(wkstrItem) = False Then
                            PO_ErrMsg = prefix & "が数値ではありません     値 = " & wkstrItem
                            Exit Try
                        End If
                        ' Accepted values are 0 to 255; for example, 256 is rejected.
                        If CInt(wkstrItem) < 0 Or CInt(wkstrItem) > 255 Then
                            PO_ErrMsg = prefix & "が範囲外です(指定可能範囲　0～255)     値 = " & wkstrItem
                            Exit Try
                        End If
                        ' CInt rounds a decimal rate, so 10.5 is stored as 10.
                        PO_Struct.TKA_KAKE_RATE = CInt(wkstrItem)
                        '--------------------------------------------------------------------------
                    Case MyId.TAX_PROC_FL       '税処理区分
                        ' Only the exact strings 0, 1, 2, 3 and 9 are accepted. For example, 4 or
                        ' 09 is rejected.
                        If wkstrItem <> "0" And wkstrItem <> "1" And wkstrItem <> "2" And wkstrItem <> "3" And wkstrItem <> "9" Then
                            PO_ErrMsg = "税処理区分 (" & CStr(i + 1) & "列目) に 0,1,2,3,9 以外の値が指定されています     値 = " & wkstrItem
                            Exit Try
                        End If
                        PO_Struct.TAX_PROC_FL = CInt(wkstrItem)
                        '--------------------------------------------------------------------------
                    Case MyId.TAX_HSU_FL        '税端数区分
                        If wkstrItem <> "0" And wkstrItem <> "1" And wkstrItem <> "2" Then
                            PO_ErrMsg = "税端数区分 (" & CStr(i + 1) & "列目) に 0,1,2 以外の値が指定されています     値 = " & wkstrItem
                            Exit Try
                        End If
                        PO_Struct.TAX_HSU_FL = CInt(wkstrItem)
                        '--------------------------------------------------------------------------
                    Case MyId.KOZA_CD           '口座コード
                        ' Account codes may be blank. A non-blank code must be in m_lstKoza, which
                        ' GetOtherMaster loaded because this column is selected.
                        If wkstrItem <> "" Then
                            flg = False
                            For k As Integer = 0 To m_lstKoza.Count - 1
                                If m_lstKoza(k).CD.Trim = wkstrItem Then
                                    flg = True
                                    Exit For
                                End If
                            Next
                            If flg = False Then
                                PO_ErrMsg = "口座コード (" & CStr(i + 1) & "列目) に未登録のコードが指定されています     値 = " & wkstrItem
                                Exit Try
                            End If
                        End If
                        PO_Struct.KOZA_CD = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.SOUSAI_TOKSK_CD         '相殺得意先コード　FK02 改
                        ' The offset customer code may be blank, which clears it. A non-blank code
                        ' must exist in m_lstToksk.
                        If wkstrItem <> "" Then         '指定入力の場合
                            flg = False
                            For k As Integer = 0 To m_lstToksk.Count - 1
                                If m_lstToksk(k).CD.Trim = wkstrItem Then       '得意先存在チェック
                                    flg = True
                                    Exit For
                                End If
                            Next
                            If flg = False Then
                                PO_ErrMsg = "相殺得意先コード (" & CStr(i + 1) & "列目) に未登録のコードが指定されています     値 = " & wkstrItem
                                Exit Try
                            End If
                        End If
                        PO_Struct.SOUSAI_TOKSK_CD = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.TUKA_CD           '通貨コード
                        ' A blank value leaves TUKA_CD as it was: "JPY" for a new record or the
                        ' stored code for an existing one. Unlike the other code columns, blank
                        ' does not clear it.
                        If wkstrItem <> "" Then                 '入力指定の場合
                            flg = False
                            For k As Integer = 0 To m_lstTuka.Count - 1
                                If m_lstTuka(k).CD.Trim = wkstrItem Then
                                    flg = True
                                    Exit For
                                End If
                            Next
                            If flg = False Then
                                PO_ErrMsg = "通貨コード (" & CStr(i + 1) & "列目) に未登録のコードが指定されています     値 = " & wkstrItem
                                Exit Try
                            End If
                            PO_Struct.TUKA_CD = wkstrItem
                        End If
                        '--------------------------------------------------------------------------
                    Case MyId.BIKOU             '備考
                        ' Each remark may be blank and is limited to 200 through Com06_StrCut.
                        wkstrItem = Com06_StrCut(wkstrItem, 200, "L", False)
                        PO_Struct.BIKOU = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.BIKOU2            '備考2
                        wkstrItem = Com06_StrCut(wkstrItem, 200, "L", False)
                        PO_Struct.BIKOU2 = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.BIKOU3            '備考3
                        wkstrItem = Com06_StrCut(wkstrItem, 200, "L", False)
                        PO_Struct.BIKOU3 = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.SIYO_KBN          '使用区分
                        ' Only the exact strings 0 and 1 are accepted.
                        If wkstrItem <> "0" And wkstrItem <> "1" Then
                            PO_ErrMsg = "使用区分 (" & CStr(i + 1) & "列目) に 0,1 以外の値が指定されています"
                            Exit Try
                        End If
                        PO_Struct.SIYO_KBN = CInt(wkstrItem)
                        '--------------------------------------------------------------------------
                    Case MyId.FB_FL            'FB作成区分
                        If wkstrItem <> "0" And wkstrItem <> "1" Then
                            PO_ErrMsg = "FB作成区分 (" & CStr(i + 1) & "列目) に 0,1 以外の値が指定されています     値 = " & wkstrItem
                            Exit Try
                        End If
                        ' Only the exact strings 0 and 1 reach this conversion.
                        PO_Struct.FB_FL = CInt(wkstrItem)
                        '--------------------------------------------------------------------------
                    Case MyId.FB_BANK_CD        'FB取引銀行番号
                        ' IsNumeric rejects blank, so this column needs a value when selected.
                        ' Length is checked before padding.
                        If IsNumeric(wkstrItem) = False OrElse System.Text.RegularExpressions.Regex.IsMatch(wkstrItem, "\A[0-9]+\z") = False Then
                            PO_ErrMsg = "FB取引銀行番号 (" & CStr(i + 1) & "列目) に数字以外の値が指定されています     値 = " & wkstrItem
                            Exit Try
                        End If
                        If wkstrItem.Length > 4 Then
                            PO_ErrMsg = "FB取引銀行番号 (" & CStr(i + 1) & "列目) が" & 4 & "文字を超えています     値 = " & wkstrItem
                            Exit Try
                        End If
                        ' For example, "5" becomes "0005", and "12345" was already rejected above.
                        wkstrItem = wkstrItem.PadLeft(4, "0"c)       '先頭0詰め
                        ' After the checks above, the padded value always has exactly 4 digits.
                        PO_Struct.FB_BANK_CD = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.FB_BANK_NM        'FB銀行名
                        wkstrItem = Com06_StrCut(wkstrItem, 30, "L", False)
                        PO_Struct.FB_BANK_NM = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.FB_BANK_KN        'FB銀行カナ
                        ' Com06_IsZenginString must accept the whole value before it is cut to 15.
                        If Com06_IsZenginString(wkstrItem) = False Then
                            PO_ErrMsg = "FB銀行カナ (" & CStr(i + 1) & "列目) に全銀フォーマットで使用できない値が指定されています     値 = " & wkstrItem
                            Exit Try
                        End If
                        wkstrItem = Com06_StrCut(wkstrItem, 15, "L", False)
                        PO_Struct.FB_BANK_KN = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.FB_SITEN_CD       'FB銀行支店番号
                        ' Same digit rule as the bank number, with a limit of 3.
                        If IsNumeric(wkstrItem) = False OrElse System.Text.RegularExpressions.Regex.IsMatch(wkstrItem, "\A[0-9]+\z") = False Then
                            PO_ErrMsg = "FB銀行支店番号 (" & CStr(i + 1) & "列目) に数字以外の値が指定されています     値 = " & wkstrItem
                            Exit Try
                        End If
                        ' For example, 1234 is rejected before padding.
                        If wkstrItem.Length > 3 Then
                            PO_ErrMsg = "FB銀行支店番号 (" & CStr(i + 1) & "列目) が" & 3 & "文字を超えています     値 = " & wkstrItem
                            Exit Try
                        End If
                        ' For example, "12" becomes "012".
                        wkstrItem = wkstrItem.PadLeft(3, "0"c)       '先頭0詰め
                        PO_Struct.FB_SITEN_CD = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.FB_SITEN_NM       'FB銀行支店名
                        wkstrItem = Com06_StrCut(wkstrItem, 30, "L", False)
                        PO_Struct.FB_SITEN_NM = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.FB_SITEN_KN       'FB銀行支店カナ
                        If Com06_IsZenginString(wkstrItem) = False Then
                            PO_ErrMsg = "FB銀行支店カナ (" & CStr(i + 1) & "列目) に全銀フォーマットで使用できない値が指定されています     値 = " & wkstrItem
                            Exit Try
                        End If
                        wkstrItem = Com06_StrCut(wkstrItem, 15, "L", False)
                        PO_Struct.FB_SITEN_KN = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.FB_KOZA_NO        'FB口座番号
                        ' Digits only, up to 7, then padded to exactly 7.
                        If IsNumeric(wkstrItem) = False OrElse System.Text.RegularExpressions.Regex.IsMatch(wkstrItem, "\A[0-9]+\z") = False Then
                            PO_ErrMsg = "FB口座番号 (" & CStr(i + 1) & "列目) に数字以外の値が指定されています     値 = " & wkstrItem
                            Exit Try
                        End If
                        If wkstrItem.Length > 7 Then
                            PO_ErrMsg = "FB口座番号 (" & CStr(i + 1) & "列目) が" & 7 & "文字を超えています     値 = " & wkstrItem
                            Exit Try
                        End If
                        ' For example, "1234" becomes "0001234".
                        wkstrItem = wkstrItem.PadLeft(7, "0"c)       '先頭0詰め
                        PO_Struct.FB_KOZA_NO = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.FB_KOZA_SYU       'FB口座種別
                        ' Only the exact strings 1 and 2 are accepted. 0 is rejected.
                        If wkstrItem <> "1" And wkstrItem <> "2" Then
                            PO_ErrMsg = "FB口座種別 (" & CStr(i + 1) & "列目) に 1,2 以外の値が指定されています     値 = " & wkstrItem
                            Exit Try
                        End If
                        ' The stored value is 1 or 2.
                        PO_Struct.FB_KOZA_SYU = CInt(wkstrItem)
                        '--------------------------------------------------------------------------
                    Case MyId.FB_KOZA_KN      'FB口座名義カナ
                        If Com06_IsZenginString(wkstrItem) = False Then
                            PO_ErrMsg = "FB口座名義カナ (" & CStr(i + 1) & "列目) に全銀フォーマットで使用できない値が指定されています     値 = " & wkstrItem
                            Exit Try
                        End If
                        wkstrItem = Com06_StrCut(wkstrItem, 30, "L", False)
                        PO_Struct.FB_KOZA_KN = wkstrItem
                        '--------------------------------------------------------------------------
                    Case MyId.FB_TAKO_FL        '自社口座との関係
                        If wkstrItem <> "" Then          '未入力許可
                            ' A non-blank value must be exactly 0, 1 or 2.
                            If wkstrItem <> "0" And wkstrItem <> "1" And wkstrItem <> "2" Then
                                PO_ErrMsg = "自社口座との関係 (" & CStr(i + 1) & "列目) に 0,1,2 以外の値が指定されています     値 = " & wkstrItem
                                Exit Try
                            End If
                        Else
                            ' Blank is allowed here and becomes 2.
                            wkstrItem = "2"     '2:他行をデフォルト設定
                        End If
                        ' For example, blank is stored as 2 and "1" as 1.
                        PO_Struct.FB_TAKO_FL = CInt(wkstrItem)
                        '--------------------------------------------------------------------------
                    Case MyId.FB_TESURYO_FL        'FB手数料計算区分
                        If wkstrItem <> "0" And wkstrItem <> "1" Then
                            PO_ErrMsg = "FB手数料計算区分 (" & CStr(i + 1) & "列目) に 0,1 以外の値が指定されています     値 = " & wkstrItem
                            Exit Try
                        End If
                        PO_Struct.FB_TESURYO_FL = CInt(wkstrItem)
                        '--------------------------------------------------------------------------
                    Case MyId.FB_TESURYO        'FB手数料
                        prefix = "FB手数料 (" & CStr(i + 1) & "列目) "
                        If IsNumeric(wkstrItem) = False Then
                            PO_ErrMsg = prefix & "が数値ではありません     値 = " & wkstrItem
                            Exit Try
                        End If
                        ' For example, 999999 passes and 1000000 is rejected. A value beyond the
                        ' Integer range throws in CInt and is reported through the Catch.
                        If CInt(wkstrItem) < 0 Or CInt(wkstrItem) > 999999 Then
                            PO_ErrMsg = prefix & "が範囲外です(指定可能範囲　0～999999)     値 = " & wkstrItem
                            Exit Try
                        End If
                        PO_Struct.FB_TESURYO = CInt(wkstrItem)
                        '--------------------------------------------------------------------------
                    Case MyId.FB_FURI_HOU_FL        'FB振込方法
                        If wkstrItem <> "0" And wkstrItem <> "1" Then
                            PO_ErrMsg = "FB振込方法 (" & CStr(i + 1) & "列目) に 0,1 以外の値が指定されています     値 = " & wkstrItem
                            Exit Try
                        End If
                        ' Only the exact strings 0 and 1 reach this conversion.
                        PO_Struct.FB_FURI_HOU_FL = CInt(wkstrItem)
                        '--------------------------------------------------------------------------
                    Case Else       '定義されていない項目IDがセットされている
                        ' Any ID without a case here stops the row, so a new MyId member needs its
                        ' own case.
                        PO_ErrMsg = "指定された項目IDが見つかりません ID=" & CStr(m_arrID.Item(i))
                        Exit Try
                End Select
            Next
            '親仕入先の有無の判断
            If PO_Struct.CD.Trim = PO_Struct.SIHSK_CD.Trim Then
                '支払先CD=仕入先CDなら、親とする
                PO_Struct.OYA_FL = genmOyaFl.Oya
            Else
                ' Ko is chosen when the trimmed codes differ, for example CD A100 with SIHSK_CD
                ' B200. Equal trimmed codes give Oya above. Without a SIHSK_CD column, a new
                ' record copies CD in the SIRSK_CD case and so becomes Oya.
                PO_Struct.OYA_FL = genmOyaFl.Ko
            End If
            ' MNT_YMD is set for both paths. TRK_YMD is set only for a new record, so an existing
            ' record keeps its stored registration time.
            If m_existMyRec = True Then
                ''既存のマスタレコードに読込データを反映させる場合
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)   '更新日時
                ' The importing operator replaces the stored INPMAN on an existing record.
                PO_Struct.INPMAN = gstrInpMan          '入力担当
            Else
                ''新規マスタレコードに読込データを格納する場合
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)   '更新日時
                PO_Struct.TRK_YMD = gcnnMain.GetSvrTime(False)   '登録日時
                PO_Struct.INPMAN = gstrInpMan            '入力担当
            End If
            ' Reached only when every selected column passed.
            rtnCode = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' An exception here, such as a CInt overflow, leaves rtnCode at -255, so Import_Sirsk
            ' adds the row number to this message.
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        End Try
        ' -100 can only come from the YAYOI_HJO, BUGYO_TORISK and DAIJIN_HJO prompts. All other
        ' failures return -255.
        CheckDataLine = rtnCode
    End Function

    '''<summary>PO_Structをワークテーブルに更新する</summary>
    '''<param name="PI_Struct"></param>
    '''<param name="PO_ErrMsg"></param>
    '''<returns>0:正常</returns>
    '''<remarks></remarks>
    Private Function Kousin(ByRef PI_Struct As CLS_M42_Sirsk.gtypSirsk, ByRef PO_ErrMsg As String) As Integer
        ' Inserts or updates according to m_existMyRec for the row just checked. Only a negative
        ' result counts as failure, and the counters rise only on success.
        Dim iRet As Integer
        ' Stays -255 unless the write succeeds.
        Dim rtnCode As Integer = -255

        Try
            PO_ErrMsg = ""
            ' m_existMyRec must still hold the value CheckDataLine set for this same row.
            If m_existMyRec = False Then
                ' FncInsert gets the structure exactly as CheckDataLine built it and FncErrCheck
                ' accepted it.
                iRet = m_clsSirsk.FncInsert(PI_Struct, False, PO_ErrMsg)        'FK02画面更新にともない追加
                ' A zero or positive result counts as success.
                If iRet < 0 Then
                    Exit Try
                End If
                ' The counter rises only after a successful insert, so it counts rows written in
                ' this transaction.
                m_insCnt += 1
            Else
                ' The update goes to the code that CheckDataLine found and loaded for this row.
                iRet = m_clsSirsk.FncUpdate(PI_Struct, False, PO_ErrMsg)        'FK02画面更新にともない追加
                If iRet < 0 Then
                    Exit Try
                End If
                m_updCnt += 1
            End If
            rtnCode = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' An exception leaves rtnCode at -255, and Import_Sirsk then rolls back.
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        End Try
        Kousin = rtnCode
    End Function

    '''<summary>インポート項目リストを設定する</summary>
    '''<param name="PO_ListView">設定先リストビュー</param>
    '''<param name="PO_ErrMsg">エラーメッセージ</param>
    Public Function SetListSirskItem(ByRef PO_ListView As ListView, ByRef PO_ErrMsg As String) As Integer
        ' Fills the list of selectable columns in MyId order, with each item's Tag holding its
        ' MyId value. Columns for inactive accounting software, foreign-use fields when
        ' gunyGAIKOKU_RIYO is 0, and FB fields without the payable option are not listed.
        Dim rtnCode As Integer = -255

        Try
            PO_ErrMsg = ""
            ' A missing ListView returns -255 before anything else is touched.
            If PO_ListView Is Nothing Then
                PO_ErrMsg = "システムエラーです。インポート項目の設定先がNothingです"
                Exit Try
            End If
            ' Clearing first means each call rebuilds the whole list, with no leftover items.
            PO_ListView.Items.Clear()
            Dim lv As ListViewItem
            ' Members after FB_FURI_HOU_FL, such as ListEnd, are never listed. A member inside
            ' this range with no case below is listed with blank text.
            For idx As Integer = MyId.SIRSK_CD To MyId.FB_FURI_HOU_FL
                ' A new item is created for every index, including indexes that are then skipped
                ' and never added.
                lv = New ListViewItem
                Select Case idx
                    Case MyId.SIRSK_CD
                        '仕入先コード
                        Continue For
                    Case MyId.SIRSK_KM
                        '仕入先カナ名
                        lv.Text = "仕入先カナ名"
                        ' Every tooltip begins with a line break. Later cases append with +=,
                        ' which starts from the empty default tooltip.
                        lv.ToolTipText = vbNewLine & 100 & " ﾊﾞｲﾄまで"
                    Case MyId.SIRSK_NM1
                        '仕入先名１
                        lv.Text = "仕入先名１"
                        lv.ToolTipText = vbNewLine & 100 & " ﾊﾞｲﾄまで"
                    Case MyId.SIRSK_NM2
                        '仕入先名２
                        lv.Text = "仕入先名２"
                        lv.ToolTipText = vbNewLine & 100 & " ﾊﾞｲﾄまで"
                    Case MyId.KEISYO_NM
                        '敬称
                        lv.Text = "敬称"
                        lv.ToolTipText = vbNewLine & 4 & " ﾊﾞｲﾄまで"
                    Case MyId.SIRSK_RM
                        '仕入先略名
                        lv.Text = "仕入先略名"
                        lv.ToolTipText = vbNewLine & 20 & " ﾊﾞｲﾄまで"
                    Case MyId.YAYOI_HJO
                        '弥生補助
                        If gunyKAIKEI_SOFT <> genmKaikeiSoft.Yayoi Then
                            ' Continue For skips both the Tag assignment and the Add below, so the
                            ' item is dropped.
                            Continue For
                        End If
                        lv.Text = "弥生補助"
                        lv.ToolTipText = vbNewLine & 24 & " ﾊﾞｲﾄまで"
                    Case MyId.BUGYO_TORISK
                        '奉行取引先
                        If gunyKAIKEI_SOFT <> genmKaikeiSoft.Bugyo_i Then
                            Continue For
                        End If
                        lv.Text = "奉行取引先"
                        lv.ToolTipText = vbNewLine & "半角文字のみ"
                        lv.ToolTipText += vbNewLine & 13 & " ﾊﾞｲﾄまで"
                    Case MyId.DAIJIN_HJO
                        '大臣補助
                        If gunyKAIKEI_SOFT <> genmKaikeiSoft.Daijin Then
                            Continue For
                        End If
                        lv.Text = "大臣補助"
                        lv.ToolTipText = vbNewLine & "半角文字のみ"
                        lv.ToolTipText += vbNewLine & 4 & " ﾊﾞｲﾄまで"
                    Case MyId.TIKU_CD
                        '地区コード
                        lv.Text = "地区コード"
                        ' Code columns get a tooltip naming the master their value must match.
                        lv.ToolTipText += vbNewLine & "地区マスタに登録済みのコードを指定"
                    Case MyId.POST_NO
                        '郵便番号
                        lv.Text = "郵便番号"
                        lv.ToolTipText += vbNewLine & 8 & " ﾊﾞｲﾄまで"
                    Case MyId.ADR1
                        '住所１
                        lv.Text = "住所１"
                        lv.ToolTipText += vbNewLine & 100 & " ﾊﾞｲﾄまで"
                    Case MyId.ADR2
                        '住所２
                        lv.Text = "住所２"
                        lv.ToolTipText += vbNewLine & 100 & " ﾊﾞｲﾄまで"
                    Case MyId.ADR3
                        '住所３
                        If gunyGAIKOKU_RIYO = 0 Then
                            Continue For
                        End If
                        lv.Text = "住所３"
                        lv.ToolTipText += vbNewLine & 100 & " ﾊﾞｲﾄまで"
                    Case MyId.ADR4
                        '住所４
                        If gunyGAIKOKU_RIYO = 0 Then
                            Continue For
                        End If
                        lv.Text = "住所４"
                        lv.ToolTipText += vbNewLine & 100 & " ﾊﾞｲﾄまで"
                    Case MyId.TELNO
                        '電話番号   
                        lv.Text = "電話番号   "
                        lv.ToolTipText += vbNewLine & 20 & " ﾊﾞｲﾄまで"
                    Case MyId.FAXNO
                        'ＦＡＸ番号 
                        lv.Text = "ＦＡＸ番号"
                        lv.ToolTipText += vbNewLine & 20 & " ﾊﾞｲﾄまで"
                    Case MyId.MAIL
                        'メールアドレス
                        lv.Text = "メールアドレス"
                        lv.ToolTipText += vbNewLine & 50 & " ﾊﾞｲﾄまで"
                    Case MyId.URL
                        'URL
                        lv.Text = "URL"
                        lv.ToolTipText += vbNewLine & 50 & " ﾊﾞｲﾄまで"
                    Case MyId.GOTANTOU
                        '先方担当者
                        lv.Text = "先方担当者"
                        lv.ToolTipText += vbNewLine & 100 & " ﾊﾞｲﾄまで"
                    Case MyId.SIME_TYPE
                        '締切形式
                        lv.Text = "締切形式"
                        lv.ToolTipText += vbNewLine & "数字を指定"
                        ' The tooltip codes 0, 1 and 2 are the exact strings CheckDataLine accepts
                        ' for this column.
                        lv.ToolTipText += vbNewLine & "0:月締め　1:週締め　2:都度支払"
                    Case MyId.KAISYU_CD_TUDO
                        '回収方法コード都度用
                        lv.Text = "決済方法都度請求用"
                        lv.ToolTipText += vbNewLine & "回収・決済方法マスタに登録済みのコードを指定"
                    Case MyId.SIME_YMD1
                        '締め日１
                        lv.Text = "締日1"
                        lv.ToolTipText += vbNewLine & "数字を指定"
                        lv.ToolTipText += vbNewLine & "月締めの場合1～27または99（末日）、週締めの場合、91～97、都度の場合は0"
                    Case MyId.KAISYU_CD1
                        '決済方法コード１
                        lv.Text = "決済方法コード1"
                        lv.ToolTipText += vbNewLine & "回収・決済方法マスタに登録済みのコードを指定"
                    Case MyId.SIME_YMD2
                        '締め日２
                        lv.Text = "締日2"
                        lv.ToolTipText += vbNewLine & "数字を指定"
                        lv.ToolTipText += vbNewLine & "月締めの場合1～27または99（末日）、週締めの場合、91～97、都度の場合は0"
                    Case MyId.KAISYU_CD2
                        '決済方法コード２
                        lv.Text = "決済方法コード2"
                        lv.ToolTipText += vbNewLine & "回収・決済方法マスタに登録済みのコードを指定"
                    Case MyId.SIME_YMD3
                        '締め日３
                        lv.Text = "締日3"
                        lv.ToolTipText += vbNewLine & "数字を指定"
                        lv.ToolTipText += vbNewLine & "月締めの場合1～27または99（末日）、週締めの場合、91～97、都度の場合は0"
                    Case MyId.KAISYU_CD3
                        '決済方法コード３
                        lv.Text = "決済方法コード3"
                        lv.ToolTipText += vbNewLine & "回収・決済方法マスタに登録済みのコードを指定"
                    Case MyId.GENKAKE_FL
                        '現掛区分
                        lv.Text = "現掛区分"
                        lv.ToolTipText += vbNewLine & "数字を指定"
                        lv.ToolTipText += vbNewLine & "1:掛仕入　2:現金仕入　3:前払仕入"
                    Case MyId.TESUURYO_FL
                        '手数料負担区分
                        lv.Text = "手数料負担区分"
                        lv.ToolTipText += vbNewLine & "数字を指定"
                        lv.ToolTipText += vbNewLine & "0:当方　1:先方"
                    Case MyId.TEGATA_SITE
                        '手形サイト
                        lv.Text = "手形サイト"
                        lv.ToolTipText += vbNewLine & "数値を指定"
                        lv.ToolTipText += vbNewLine & "0～999"
                    Case MyId.CHU_PRN_FL
                        '注文書種類
                        lv.Text = "注文書種類"
                        lv.ToolTipText += vbNewLine & "数字を指定"
                        lv.ToolTipText += vbNewLine & "0:不要　1:標準"
                    Case MyId.SIRSK_SYUBETU
                        '仕入先種別
                        lv.Text = "仕入先種別"
                        lv.ToolTipText += vbNewLine & "数字を指定"
                        lv.ToolTipText += vbNewLine & "0:通常仕入先　1:自社"
                    ' This relies on KBN1 to KBN5 being consecutive in MyId; for example,
                    ' SIRSK_KBN3 gives 3.
                    Case MyId.SIRSK_KBN1 To MyId.SIRSK_KBN5
                        '仕入先区分1～5
                        lv.Text = "仕入先区分" & CStr(idx - MyId.SIRSK_KBN1 + 1)
                        lv.ToolTipText += vbNewLine & "半角1文字のみ"
                    Case MyId.KNG_HSU_FL
                        '金額端数区分
                        lv.Text = "金額端数区分"
                        lv.ToolTipText += vbNewLine & "数字を指定"
                        lv.ToolTipText += vbNewLine & "0:切捨 1:切上 2:四捨五入"
                    Case MyId.JIGYOU_CD
                        '事業所コード
                        lv.Text = "事業所コード"
                        lv.ToolTipText += vbNewLine & "事業所マスタに登録済みのコードを指定"
                    Case MyId.EIG_TNT_CD
                        '営業担当コード
                        lv.Text = "営業担当コード"
                        lv.ToolTipText += vbNewLine & "担当者マスタに登録済みのコードを指定"
                    Case MyId.GAIKOKU_FL
                        '国内/海外区分
                        If gunyGAIKOKU_RIYO = 0 Then
                            Continue For
                        End If
                        lv.Text = "国内/海外区分"
                        lv.ToolTipText += vbNewLine & "数字を指定"
                        lv.ToolTipText += vbNewLine & "0:国内、1:海外"
                    ' This relies on BNR_CD1 to BNR_CD5 being consecutive in MyId; for example,
                    ' SIRSK_BNR_CD2 gives 2.
                    Case MyId.SIRSK_BNR_CD1 To MyId.SIRSK_BNR_CD5
                        '仕入先分類コード１～５
                        lv.Text = "仕入先分類コード" & CStr(idx - MyId.SIRSK_BNR_CD1 + 1)
                        ' The same offset gives the master number in the tooltip, so category 2
                        ' names master 2.
                        lv.ToolTipText += vbNewLine & "仕入先分類マスタ" & CStr(idx - MyId.SIRSK_BNR_CD1 + 1) & "に登録済みのコードを指定"
                    Case MyId.SIHSK_CD
                        '支払先コード
                        lv.Text = "支払先コード"
                        lv.ToolTipText += vbNewLine & "自仕入先コードまたは登録済みの支払先コードを指定"
                    Case MyId.TKA_SYURUI
                        '単価種類
                        lv.Text = "単価種類"
                        lv.ToolTipText += vbNewLine & "数字を指定"
                        lv.ToolTipText += vbNewLine & "0:標準売上単価　1:標準仕入単価　2:標準原価単価"
                    Case MyId.TKA_KAKE_RATE
                        '単価掛率
                        lv.Text = "単価掛率"
                        lv.ToolTipText += vbNewLine & "数値を指定"
                        lv.ToolTipText += vbNewLine & "0～255"
                    Case MyId.TAX_PROC_FL
                        '税処理区分
                        lv.Text = "税処理区分"
                        lv.ToolTipText += vbNewLine & "数値を指定"
                        lv.ToolTipText += vbNewLine & "0:支払時外税　1:伝票毎外税　2:伝票毎内税　3:伝票明細毎外税　9:税計算なし"
                    Case MyId.TAX_HSU_FL
                        '税端数区分
                        lv.Text = "税端数区分"
                        lv.ToolTipText += vbNewLine & "数字を指定"
                        lv.ToolTipText += vbNewLine & "0:切捨 1:切上 2:四捨五入"
                    Case MyId.KOZA_CD
                        '口座コード
                        lv.Text = "口座コード"
                        lv.ToolTipText += vbNewLine & "口座マスタに登録済みのコードを指定"
                    Case MyId.SOUSAI_TOKSK_CD         '相殺得意先コード
                        lv.Text = "相殺得意先コード"
                        lv.ToolTipText += vbNewLine & "得意先マスタに登録済みのコードを指定"
                    Case MyId.TUKA_CD
                        '通貨コード
                        If gunyGAIKOKU_RIYO = 0 Then
                            Continue For
                        End If
                        lv.Text = "通貨コード"
                        lv.ToolTipText += vbNewLine & "通貨マスタに登録済みのコードを指定"
                    Case MyId.BIKOU
                        '備考
                        lv.Text = "備考"
                        lv.ToolTipText += vbNewLine & 200 & " ﾊﾞｲﾄまで"
                    Case MyId.BIKOU2
                        '備考2
                        lv.Text = "備考2"
                        lv.ToolTipText += vbNewLine & 200 & " ﾊﾞｲﾄまで"
                    Case MyId.BIKOU3
                        '備考3
                        lv.Text = "備考3"
                        lv.ToolTipText += vbNewLine & 200 & " ﾊﾞｲﾄまで"
                    Case MyId.SIYO_KBN
                        '使用区分
                        lv.Text = "使用区分"
                        lv.ToolTipText += vbNewLine & "数字を指定"
                        lv.ToolTipText += vbNewLine & "0:使用しない　1:使用する"
                    Case MyId.FB_FL
                        'FB関連項目
                        If gunyMIHARAI_OPTION <> genmMiharaiOption.Ari Then
                            Continue For
                        End If
                        lv.Text = "FB作成区分"
                        lv.ToolTipText += vbNewLine & "数字を指定"
                        lv.ToolTipText += vbNewLine & "0:作成しない　1:作成する"
                    Case MyId.FB_BANK_CD
                        'FB関連項目
                        If gunyMIHARAI_OPTION <> genmMiharaiOption.Ari Then
                            Continue For
                        End If
                        lv.Text = "FB取引銀行番号"
                        lv.ToolTipText += vbNewLine & "数字のみ"
                        lv.ToolTipText += vbNewLine & 4 & " ﾊﾞｲﾄ"
                    Case MyId.FB_BANK_NM
                        'FB関連項目
                        If gunyMIHARAI_OPTION <> genmMiharaiOption.Ari Then
                            Continue For
                        End If
                        lv.Text = "FB銀行名"
                        lv.ToolTipText += vbNewLine & 30 & " ﾊﾞｲﾄまで"
                    Case MyId.FB_BANK_KN
                        'FB関連項目
                        If gunyMIHARAI_OPTION <> genmMiharaiOption.Ari Then
                            Continue For
                        End If
                        lv.Text = "FB銀行カナ"
                        lv.ToolTipText += vbNewLine & "半角ｶﾅのみ"
                        lv.ToolTipText += vbNewLine & 15 & " ﾊﾞｲﾄまで"
                    Case MyId.FB_SITEN_CD
                        'FB関連項目
                        If gunyMIHARAI_OPTION <> genmMiharaiOption.Ari Then
                            Continue For
                        End If
                        lv.Text = "FB銀行支店番号"
                        lv.ToolTipText += vbNewLine & "数字のみ"
                        lv.ToolTipText += vbNewLine & 3 & " ﾊﾞｲﾄ"
                    Case MyId.FB_SITEN_NM
                        'FB関連項目
                        If gunyMIHARAI_OPTION <> genmMiharaiOption.Ari Then
                            Continue For
                        End If
                        lv.Text = "FB銀行支店名"
                        lv.ToolTipText += vbNewLine & 30 & " ﾊﾞｲﾄまで"
                    Case MyId.FB_SITEN_KN
                        'FB関連項目
                        If gunyMIHARAI_OPTION <> genmMiharaiOption.Ari Then
                            Continue For
                        End If
                        lv.Text = "FB銀行支店カナ"
                        lv.ToolTipText += vbNewLine & "半角ｶﾅのみ"
                        lv.ToolTipText += vbNewLine & 15 & " ﾊﾞｲﾄまで"
                    Case MyId.FB_KOZA_NO
                        'FB関連項目
                        If gunyMIHARAI_OPTION <> genmMiharaiOption.Ari Then
                            Continue For
                        End If
                        lv.Text = "FB口座番号"
                        lv.ToolTipText += vbNewLine & "数字のみ"
                        lv.ToolTipText += vbNewLine & 7 & " ﾊﾞｲﾄ"
                    Case MyId.FB_KOZA_SYU
                        'FB関連項目
                        If gunyMIHARAI_OPTION <> genmMiharaiOption.Ari Then
                            Continue For
                        End If
                        lv.Text = "FB口座種別"
                        lv.ToolTipText += vbNewLine & "数字を指定"
                        lv.ToolTipText += vbNewLine & "1:当座  2:普通"
                    Case MyId.FB_KOZA_KN
                        'FB関連項目
                        If gunyMIHARAI_OPTION <> genmMiharaiOption.Ari Then
                            Continue For
                        End If
                        lv.Text = "FB口座名義カナ"
                        lv.ToolTipText += vbNewLine & "半角ｶﾅのみ"
                        lv.ToolTipText += vbNewLine & 30 & " ﾊﾞｲﾄまで"
                    Case MyId.FB_TAKO_FL
                        'FB関連項目
                        If gunyMIHARAI_OPTION <> genmMiharaiOption.Ari Then
                            Continue For
                        End If
                        lv.Text = "自社口座との関係"
                        lv.ToolTipText += vbNewLine & "数字を指定"
                        lv.ToolTipText += vbNewLine & "0:同行同店、1:同行他店、2:他行"
                        lv.ToolTipText += vbNewLine & "支払手数料の算出に利用されます。"
                    Case MyId.FB_TESURYO_FL
                        'FB関連項目
                        If gunyMIHARAI_OPTION <> genmMiharaiOption.Ari Then
                            Continue For
                        End If
                        lv.Text = "FB手数料計算区分"
                        lv.ToolTipText += vbNewLine & "数字を指定"
                        lv.ToolTipText += vbNewLine & "0:自動、1:固定"
                        lv.ToolTipText += vbNewLine & "手数料負担が「1:先方」の場合のみ設定できます。"
                        lv.ToolTipText += vbNewLine & "「0:当方」の場合にFB手数料計算区分を設定しても無効です（自動になります）"
                    Case MyId.FB_TESURYO
                        'FB関連項目
                        If gunyMIHARAI_OPTION <> genmMiharaiOption.Ari Then
                            Continue For
                        End If
                        lv.Text = "FB手数料"
                        lv.ToolTipText += vbNewLine & "数値を指定"
                        lv.ToolTipText += vbNewLine & "0～999999"
                        lv.ToolTipText += vbNewLine & "FB手数料計算区分が「1:固定」の場合のみ設定できます。"
                        lv.ToolTipText += vbNewLine & "「0:自動」の場合にFB手数料を指定しても無効です（0になります）"
                    Case MyId.FB_FURI_HOU_FL
                        'FB振込方法
                        If gunyMIHARAI_OPTION <> genmMiharaiOption.Ari Then
                            Continue For
                        End If
                        lv.Text = "FB振込方法"
                        lv.ToolTipText += vbNewLine & "数字を指定"
                        lv.ToolTipText += vbNewLine & "0:電信、1:文書"
                End Select
                'プロパティ値設定
                lv.Tag = idx
                ' The Tag set just above holds idx as an Integer, the same MyId value that
                ' CheckDataLine later matches through m_arrID.
                PO_ListView.Items.Add(lv)
            Next

            rtnCode = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' Same message layout as the other Catch blocks: the exception text, a blank line,
            ' then this module's type name and method name.
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        End Try
        ' 0 only when every index in the range was handled without an exception.
        SetListSirskItem = rtnCode
    End Function

End Module
