''' <summary>
''' Starts the order-import application as a single instance and holds the module-wide state that
''' its form and routines share. It also supplies the query that reads cart rows waiting for import.
''' Main claims a named mutex, initializes the shared FK01 environment, runs OrderImportForm, and
''' releases the mutex only if it was obtained. GetCartList builds its filter from m_Joken and joins
''' each cart row with customer, staff, department and item masters. It returns the rows in a fixed
''' order, each with a row number. The typSpdHideFld defaults mirror the ISNULL fallbacks in that
''' query, so a row with no master data carries the same values as a freshly initialized structure.
''' </summary>
Module MDL_F90_Main
    '**********************************************************************************
    'モジュール名　　：　BtoB受注インポート(MDL_F90.vb)
    'ここで使用するPG　　：　BtoB受注インポート(OrderImportForm.vb)
    '**********************************************************************************
    '定数定義
    Public Const C_MSGBOX_TITLE As String = "BtoB受注インポート"
    Public Const C_PG_ID As String = "F90"

    '二重起動防止用ミューテックス
    Private m_mutex As System.Threading.Mutex

    '処理状況表示画面用変数
    Public m_frmSyori As FRM_COM09_001 = Nothing
    Public m_listSyori As New List(Of MstDef.gtypValList)


    ''' <summary>
    ''' Implicitly numbered 0 to 3 in declaration order; MakeLst and Insert share the same comment
    ''' text but are distinct values 1 and 2.
    ''' </summary>
    Public enum enmStepNo
        ReadItiran    '一覧読込
        MakeLst       '受注登録データ作成
        Insert        '受注登録データ作成
        UpCart        'カート一覧更新
    End Enum

    ''' <summary>
    ''' These are the numeric state codes used in SQL: Torikomi is 2, Horyu takes the next value 3,
    ''' Cancel is 9 and Del is 10. GetCartList reads only cart rows whose STATE equals Torikomi.
    ''' </summary>
    Public enum enmSyoriFl
        Torikomi = 2    '取込
        Horyu           '保留
        Cancel = 9      'キャンセル
        Del = 10         '一括削除

    End Enum


    ''' <summary>
    ''' Counters for one processing run. Because this is a structure, m_SyoriCnt holds the values
    ''' directly, so calling Initialize on that field resets them in place.
    ''' </summary>
    Public structure gtypSyoriCnt
        Dim ReadCnt As Integer                  '読込対象件数（カートリスト件数）
        Dim WriteCnt As Integer                 '登録更新件数
        Dim CartLstDel As Integer          '見積連携解除後、カートリストから削除件数（一括削除時に使用）
        Dim CartLstCancel As Integer           '見積連携解除後、カートリストの処理区分取込からキャンセルに更新件数（一括解除時に使用）
        Public Sub Initialize()
            ReadCnt = 0
            WriteCnt = 0
            CartLstDel = 0
            CartLstCancel = 0
        End Sub
    End Structure

    Public m_SyoriCnt As gtypSyoriCnt
    Public m_SpdHideFldLst As New List(Of typSpdHideFld)

    ''' <summary>
    ''' Holds, for one cart row, the customer (Tok_), item (Hin_) and delivery-address values; the
    ''' field names match the column aliases returned by GetCartList.
    ''' </summary>
    Public Structure typSpdHideFld
        Dim Tok_EIG_TNT_CD As String         '営業担当者コード
        Dim Tok_SEQSK_CD As String           '請求先コード
        Dim Tok_TOKSK_NM1 As String          '取引先名１
        Dim Tok_TOKSK_NM2 As String          '取引先名２
        Dim Tok_GENKAKE_FL As FKDef.genmGenKakeFl  '原価掛率フラグ　在庫連動フラグは取込時に表示するため項目無し
        Dim Tok_TAX_PROC_FL As FKDef.genmTaxProcFl '税処理フラグ
        Dim Tok_KNG_HSU_FL As FKDef.genmKngHsuFl  '金額端数処理フラグ　明細見積書の時も同じ
        Dim Tok_TAX_HSU_FL As FKDef.genmTaxHsuFl  '明細見積書の時も同じ   '消費税端数処理フラグ　
        Dim Tok_BUKA_CD As String           '部課コード
        Dim Tok_JIGYOU_CD As String         '事業コード
        Dim Hin_ZAIKO_YOUHI As FKDef.genmZaikoYouhi '在庫要否  在庫連動フラグは取込時に表示するため項目無し
        Dim Hin_SOUKO_CD As String          '倉庫コード
        Dim Hin_HIN_SYU_CD_JYU As String    '品種コード2
        Dim Hin_KAZEI_URICD As String       '課税売上先コード
        Dim Hin_GENKA_HOU As FKDef.genmGenkaHou   '原価方法　
        Dim Hin_HGEN_TNK_NUKI As Decimal     '品単価抜

        '直送先情報 納入先項目を流用
        Dim NOUNYU_NM1 As String    '納入先名１
        Dim NOUNYU_NM2 As String    '納入先名２
        Dim POST_NO As String       '郵便番号
        Dim ADR1 As String          '住所１
        Dim ADR2 As String          '住所２
        Dim TELNO As String         '電話番号

        ''' <summary>
        ''' These defaults must stay equal to the ISNULL fallbacks in GetCartList: GENKAKE_FL None,
        ''' TAX_PROC_FL SeiqSoto, both rounding flags Down, ZAIKO_YOUHI NotNeed, GENKA_HOU
        ''' StandardCost, and unit cost 0. That way an initialized entry and a row with no matching
        ''' master record look the same.
        ''' </summary>
        Public Sub Initialize()
            Tok_EIG_TNT_CD = ""         '営業担当者コード
            Tok_SEQSK_CD = ""           '請求先コード
            Tok_TOKSK_NM1 = ""          '取引先名１
            Tok_TOKSK_NM2 = ""          '取引先名２
            Tok_GENKAKE_FL = FKDef.genmGenKakeFl.None  '原価掛率フラグ
            Tok_TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto '税処理フラグ
            Tok_KNG_HSU_FL = FKDef.genmKngHsuFl.Down  '金額端数処理フラグ　明細見積書の時も同じ
            Tok_TAX_HSU_FL = FKDef.genmTaxHsuFl.Down  '明細見積書の時も同じ   '消費税端数処理フラグ　
            Tok_BUKA_CD = ""           '部課コード
            Tok_JIGYOU_CD = ""         '事業コード
            Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.NotNeed '在庫要否
            Hin_SOUKO_CD = ""          '倉庫コード
            Hin_HIN_SYU_CD_JYU = ""    '品種コード2
            Hin_KAZEI_URICD = ""       '課税売上先コード
            Hin_GENKA_HOU = FKDef.genmGenkaHou.StandardCost   '原価方法　
            Hin_HGEN_TNK_NUKI = 0     '品単価抜

            '直送先情報
            NOUNYU_NM1 = ""
            NOUNYU_NM2 = ""
            POST_NO = ""
            ADR1 = ""
            ADR2 = ""
            TELNO = ""
        End Sub

    End Structure

    Public g_clsJyu As CLS_D06_Jyu


    Public g_Errmsg As New List(Of OrderImport.gtypErrMsg)


    Public m_ds_ImpJyu As DataSet = Nothing
    '***************************************************************
    '機能：メイン処理
    '***************************************************************
    Sub Main()
        Dim strErrMsg As String = ""
        Dim strAppName As String
        Dim bFlgMutexHad As Boolean = False
        Dim frmMain As OrderImportForm

        Try
            ' The mutex name is the executable's full path with every backslash removed. For
            ' example, directory C:\Tools\Imp with assembly Imp gives C:\Tools\ImpImp.exe and then
            ' C:ToolsImpImp.exe. Removing the backslashes keeps Windows from reading them as a
            ' namespace separator, and copies run from different folders get different names.
            bFlgMutexHad = False

            'アプリケーション特定文字列を取得
            strAppName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            'Mutexオブジェクトを生成する
            m_mutex = New System.Threading.Mutex(False, strAppName)

            'ミューテックスの所有権を要求する
            If m_mutex.WaitOne(0, False) = False Then
                ' WaitOne with a zero timeout returns at once, and False means another process
                ' holds the mutex. The flag therefore stays False, so Finally does not release a
                ' mutex this process never owned.
                bFlgMutexHad = False
                MessageBox.Show(
                    "このアプリケーションを複数起動することはできません",
                    C_MSGBOX_TITLE,
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Exclamation)
                ' No message loop is running yet, so this only ends startup; Main then falls
                ' through to Finally.
                Application.Exit()
            Else
                bFlgMutexHad = True
                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)

                FK01.gstrPgID = C_PG_ID
                ' A non-zero result ends Main before the start log and the form. Exit Sub inside
                ' Try still runs Finally, so any message in strErrMsg is shown and the mutex is
                ' released, but FK01_Finalize is not called on this path.
                If FK01.FK01_Initialize(True, strErrMsg) <> 0 Then
                    Exit Sub
                End If

                Call FK01.FK01_WriteOpeLog("起動", "")

                'ﾒｲﾝﾌｫｰﾑ起動
                frmMain = New OrderImportForm()
                ' A form whose DialogResult is already Abort right after construction is disposed
                ' without being shown. Otherwise Application.Run blocks until the form closes.
                If frmMain.DialogResult = System.Windows.Forms.DialogResult.Abort Then
                    frmMain.Dispose()
                Else
                    Application.Run(frmMain)
                End If

                ' Reached after the form has closed or been discarded; it is skipped when an
                ' exception leaves the Try block.
                FK01.FK01_Finalize()

            End If

        Catch ex As Exception
            ' Frame 0 of a trace built here is Main itself, so the message becomes the exception
            ' text followed by Main's signature, which Finally then displays.
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            strErrMsg = ex.Message &
                vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ToString

        Finally
            ' Shows both initialization errors and caught exceptions in one place; an empty string
            ' means nothing went wrong.
            If strErrMsg <> "" Then
                MessageBox.Show(
                    strErrMsg,
                    C_MSGBOX_TITLE,
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Exclamation)
            End If

            ' ReleaseMutex must be called by the thread that acquired the mutex, which is this
            ' same Main thread.
            If bFlgMutexHad = True Then
                m_mutex.ReleaseMutex()
            End If
        End Try

    End Sub

End Module

Module ImportQuery

    ''' <summary>
    ''' Filter criteria read by GetCartList. An empty field adds no condition, and so does an
    ''' uninitialized one, because VB's &lt;&gt; treats a Nothing string as equal to "".
    ''' </summary>
    Public m_Joken As Joken

    '**********************************************************************************
    'モジュール名 :ImportQuery
    '関数名       :GetCartList
    '機能説明     :BotBオプション用のデータ取得
    '変数説明     :PO_Ds：取得データ
    '            :PO_ErrMsg:エラーメッセージ
    '戻り値       :0:成功、-255:失敗  
    '**********************************************************************************
    Public Function GetCartList(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New System.Text.StringBuilder
        ' Used both in the ROW_NUMBER window and in the final ORDER BY, so ROW_NO counts 1, 2, 3
        ' in the same order the rows are returned.
        Dim OrderByLine As String = " CL.TOKSK_CD,CL.HTU_YMD,CL.MIT_NO,CL.USER_NAME,CL.RECORD_NO"
        Dim intRtn As Integer = -255  '関数戻り値
        Try
            'パラメータの初期化
            PO_ErrMsg = ""
            strSQL.Length = 0


            'SQLを組み立て
            strSQL.AppendLine("SELECT  ")
            ' PARTITION BY 1 puts every row in a single partition, so numbering runs across the
            ' whole result instead of restarting for each customer.
            strSQL.AppendLine("ROW_NUMBER() OVER (PARTITION BY 1 ORDER BY" & OrderByLine & " ) AS ROW_NO, ")
            ' VB concatenates the enum as its number, giving the literal 2 AS SYORI_FL, so every
            ' returned row starts marked for import.
            strSQL.AppendLine(enmSyoriFl.Torikomi & " AS SYORI_FL, ")
            strSQL.AppendLine("ISNULL(CL.TOKSK_CD,'') AS TOKSK_CD, ")
            strSQL.AppendLine("ISNULL(M32.TOKSK_RM,'') AS TOKSK_RM, ")
            strSQL.AppendLine("ISNULL(CL.MIT_YMD,'') AS MIT_YMD, ")
            strSQL.AppendLine("ISNULL(CL.HTU_YMD,'') AS HTU_YMD, ")
            strSQL.AppendLine("ISNULL(CL.MIT_NO,'') AS MIT_NO, ")
            strSQL.AppendLine("ISNULL(CL.USER_NAME,'') AS USER_NAME, ")
            strSQL.AppendLine("ISNULL(CL.USER_MAIL,'') AS USER_MAIL, ")
            strSQL.AppendLine("ISNULL(CL.RECORD_NO,'') AS RECORD_NO, ")
            strSQL.AppendLine("ISNULL(CL.HIN_CD,'') AS HIN_CD, ")
            strSQL.AppendLine("ISNULL(CL.OUTHIN_NM,'') AS HIN_NM, ")
            strSQL.AppendLine("ISNULL(CL.OUTHIN_NM2,'') AS HIN_NM2, ")
            strSQL.AppendLine("ISNULL(CL.SUR,0) AS SUR, ")
            strSQL.AppendLine("ISNULL(CL.TANI_NM,'') AS TANI_NM, ")
            strSQL.AppendLine("ISNULL(CL.TANKA,0) AS TANKA, ")
            strSQL.AppendLine("ISNULL(CL.KIN,0) AS KIN, ")
            strSQL.AppendLine("ISNULL(M52.LEAD_TIME,0) AS LEAD_TIME, ")
            strSQL.AppendLine("ISNULL(CL.KIBOU_NOUKI_YMD,'') AS KIBOU_NOUKI_YMD, ")
            ' Empty placeholder column; the query supplies no value for it.
            strSQL.AppendLine("'' AS KAITOU_NOUKI, ")
            strSQL.AppendLine("ISNULL(CL.TANI_JUR,'') AS TANI_JUR, ")
            strSQL.AppendLine("ISNULL(CL.NOUNYU_NM1,'') AS NOUNYU_NM1, ")
            strSQL.AppendLine("ISNULL(CL.NOUNYU_NM2,'') AS NOUNYU_NM2, ")
            strSQL.AppendLine("ISNULL(CL.POST_NO,'') AS POST_NO, ")
            strSQL.AppendLine("ISNULL(CL.ADR1,'') AS ADR1, ")
            strSQL.AppendLine("ISNULL(CL.ADR2,'') AS ADR2, ")
            strSQL.AppendLine("ISNULL(CL.TELNO,'') AS TELNO, ")
            strSQL.AppendLine("ISNULL(M32.EIG_TNT_CD,'') AS Tok_EIG_TNT_CD, ")
            strSQL.AppendLine("ISNULL(M32.SEQSK_CD,'') AS Tok_SEQSK_CD, ")
            strSQL.AppendLine("ISNULL(M32.TOKSK_NM1,'') AS Tok_TOKSK_NM1, ")
            strSQL.AppendLine("ISNULL(M32.TOKSK_NM2,'') AS Tok_TOKSK_NM2, ")
            ' Enum defaults are written into the SQL as numbers that match
            ' typSpdHideFld.Initialize. A customer or item with no master row therefore gets the
            ' same flags as an initialized structure.
            strSQL.AppendLine("ISNULL(M32.GENKAKE_FL," & FKDef.genmGenKakeFl.None & ") AS Tok_GENKAKE_FL, ")
            strSQL.AppendLine("ISNULL(M32.TAX_PROC_FL," & FKDef.genmTaxProcFl.SeiqSoto & ") AS Tok_TAX_PROC_FL, ")
            strSQL.AppendLine("ISNULL(M32.KNG_HSU_FL," & FKDef.genmKngHsuFl.Down & ") AS Tok_KNG_HSU_FL, ")
            strSQL.AppendLine("ISNULL(M32.TAX_HSU_FL," & FKDef.genmTaxHsuFl.Down & ") AS Tok_TAX_HSU_FL, ")
            strSQL.AppendLine("ISNULL(M28.BUKA_CD,'') AS Tok_BUKA_CD, ")
            strSQL.AppendLine("ISNULL(M28.JIGYOU_CD,'') AS Tok_JIGYOU_CD, ")
            strSQL.AppendLine("ISNULL(M52.ZAIKO_YOUHI," & FKDef.genmZaikoYouhi.NotNeed & ") AS Hin_ZAIKO_YOUHI, ")
            strSQL.AppendLine("ISNULL(M52.SOUKO_CD,'') AS Hin_SOUKO_CD, ")
            strSQL.AppendLine("ISNULL(M52.HIN_SYU_CD_JYU,'') AS Hin_HIN_SYU_CD_JYU, ")
            strSQL.AppendLine("ISNULL(M52.KAZEI_URICD,'') AS Hin_KAZEI_URICD, ")
            strSQL.AppendLine("ISNULL(M52.GENKA_HOU," & FKDef.genmGenkaHou.StandardCost & ") AS Hin_GENKA_HOU, ")
            strSQL.AppendLine("ISNULL(M52.HGEN_TNK_NUKI,0) AS Hin_HGEN_TNK_NUKI ")
            strSQL.AppendLine("FROM App_CartList AS CL ")
            ' All joins are LEFT joins, so a cart row whose customer, staff, department or item is
            ' missing from the masters is still returned with fallback values. Each master is
            ' limited to the current company code.
            strSQL.AppendLine("LEFT JOIN M32_TOKSK AS M32 ON  ")
            strSQL.AppendLine("M32.TOKSK_CD = CL.TOKSK_CD AND  ")
            strSQL.AppendLine("M32.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            ' M29 contributes no columns; it only links the customer's sales staff code to the
            ' department in M28.
            strSQL.AppendLine("LEFT JOIN M29_TANTO AS M29 ON ")
            strSQL.AppendLine("M29.TAN_CD = M32.EIG_TNT_CD AND   ")
            strSQL.AppendLine("M29.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M28_BUKA AS M28 ON  ")
            strSQL.AppendLine("M28.BUKA_CD = M29.BUKA_CD AND ")
            strSQL.AppendLine("M28.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M52_HIN AS M52 ON  ")
            strSQL.AppendLine("M52.HIN_CD =CL.HIN_CD AND ")
            strSQL.AppendLine("M52.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            ' Each optional filter ends with AND, and the fixed conditions that follow always
            ' close the clause. The WHERE therefore never ends in a dangling AND, however many
            ' filters are set.
            strSQL.AppendLine("WHERE  ")
            With m_Joken
                If .TokskCdFrom <> "" Then
                    ' Single quotes are doubled before the value is placed in the literal, so a
                    ' code A'B becomes 'A''B'. Both bounds of each range are inclusive.
                    strSQL.AppendLine("CL.TOKSK_CD >= '" & Replace(.TokskCdFrom, "'", "''") & "' AND ")
                End If
                If .TokskCdTo <> "" Then
                    strSQL.AppendLine("CL.TOKSK_CD <= '" & Replace(.TokskCdTo, "'", "''") & "' AND ")
                End If
                If .HtuYmdFrom <> "" Then
                    strSQL.AppendLine("CL.HTU_YMD >= '" & Replace(.HtuYmdFrom, "'", "''") & "' AND ")
                End If
                If .HtuYmdTo <> "" Then
                    strSQL.AppendLine("CL.HTU_YMD <= '" & Replace(.HtuYmdTo, "'", "''") & "' AND ")
                End If
                If .MitNoAimai <> "" Then
                    ' Matches the text anywhere in MIT_NO, so 123 matches ABC1234.
                    strSQL.AppendLine("CL.MIT_NO LIKE  '%" & Replace(.MitNoAimai, "'", "''") & "%' AND ")
                End If
            End With
            ' Only rows still in the Torikomi state, with a non-empty MIT_NO and RECORD_NO, for
            ' the current company are read.
            strSQL.AppendLine("CL.STATE = " & enmSyoriFl.Torikomi & " AND ")
            strSQL.AppendLine("CL.MIT_NO <> '' AND  ")
            strSQL.AppendLine("CL.RECORD_NO <>'' AND ")
            strSQL.AppendLine("CL.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            strSQL.AppendLine("ORDER BY  ")
            strSQL.AppendLine(OrderByLine & " ")

            ' A negative result from ExecuteAdapter signals failure. intRtn keeps its -255, and
            ' PROC_EXIT returns it with the message set.
            If FK01.gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "カートリスト(BotBオプション用の取得に失敗しました"
                GoTo PROC_EXIT
            End If

            ' Reached only when the query succeeded; 0 is the success value.
            intRtn = 0

        Catch ex As Exception
            ' Frame 0 here is GetCartList, so the message adds its declaring module and method
            ' name. The return value stays -255.
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            PO_ErrMsg = ex.Message &
                vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString &
                vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try

PROC_EXIT:
        Return intRtn

    End Function


    ''' <summary>
    ''' Criteria for GetCartList: the From/To pairs are inclusive range bounds, and MitNoAimai is a
    ''' partial match on MIT_NO.
    ''' </summary>
    Public Structure Joken
        Dim TokskCdFrom As String
        Dim TokskCdTo As String
        Dim HtuYmdFrom As String
        Dim HtuYmdTo As String
        Dim MitNoAimai As String
        ''' <summary>
        ''' Sets every criterion to "", which means no filter is applied.
        ''' </summary>
        Public Sub Initialize()
            TokskCdFrom = ""
            TokskCdTo = ""
            HtuYmdFrom = ""
            HtuYmdTo = ""
            MitNoAimai = ""
        End Sub
    End Structure

End Module
