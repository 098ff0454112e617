' Turns the rows of m_ds_ImpJyu into order headers with body lines, writes them, and then deletes
' or marks the matching App_CartList rows, all driven from DataImportJyu. MakeJyuLst sorts the
' rows, groups them by MIT_NO, and for each group calls SetJyuStructForAdd, SetJyuBdStructForAdd,
' UpdateJyuStruct and UpdateJyuStruct_Approval in that order. Row problems are collected in
' m_ImpErrLst rather than stopping the run. Only when that list is empty does DataImportJyu open a
' transaction, insert every order and update the cart list, then commit or roll back both
' together. Module fields such as m_Saiban, m_KazeiAll, m_BdTotal and m_TotalByZeirit carry state
' from one step to the next, so the steps must run in this order.
Imports System.Text

Module OrderImport
#Region "構造体定義"
    '-- 税込一括計上用行別消費税
    Private Structure typTaxLine
        '-- 明細SEQ
        Dim MeiSeq As Integer
        '-- 行別消費税
        Dim LineZei As Decimal
        '-- 一括消費税
        Dim IkkatuZei As Decimal
        Public Sub Initialize()
            MeiSeq = 0
            LineZei = 0
            IkkatuZei = 0
        End Sub
    End Structure

    '-- 行情報合計用
    Private Structure typBdTotal
        '-- 行数
        Dim LineCnt As Integer
        '-- 金額
        Dim KIN As Decimal
        '-- 金額（税抜）
        Dim ZEIOFF As Decimal
        '-- 行別消費税
        Dim ZEI As Decimal
        '-- 一括消費税
        Dim IKKATUZEI As Decimal
        ''' <summary>
        ''' UpdateJyuStruct resets these sums once per order before totalling its lines, and
        ''' UpdateJyuStruct_Approval later reads ZEIOFF, so the reset must come before either of
        ''' them.
        ''' </summary>
        Public Sub Initialize()
            LineCnt = 0
            KIN = 0
            ZEIOFF = 0
            ZEI = 0
            IKKATUZEI = 0
        End Sub
    End Structure

    '-- 消費税算出用構造体
    Private Structure typTotalByZeirit
        '-- 消費税率
        Dim ZEIRIT As Decimal
        '-- 課税区分
        Dim KAZEI_CD As String
        '-- 課税区分略名
        Dim KAZEI_RM As String
        '-- 一括消費税
        Dim IKKATUZEI As Decimal
        '-- 端数消費税（一括-行別）
        Dim HasuuZei As Decimal
        '-- 金額
        Dim KIN As Decimal
        '-- 金額（税抜）
        Dim ZEIOFF As Decimal
        '-- 行別消費税
        Dim ZEI As Decimal
        ''' <summary>
        ''' One entry exists per distinct pair of KAZEI_CD and ZEIRIT. AddToTotalByZeirit fills KIN,
        ''' ZEIOFF and ZEI, AutoCalcDenpyoZei then adds IKKATUZEI and HasuuZei, and UpdateJyuStruct
        ''' reads the result.
        ''' </summary>
        Public Sub Initialize()
            ZEIRIT = 0
            KAZEI_CD = ""
            KAZEI_RM = ""
            IKKATUZEI = 0
            HasuuZei = 0
            KIN = 0
            ZEIOFF = 0
            ZEI = 0
        End Sub
    End Structure

    '-- 取込エラーリスト用構造体
    Private Structure typImpErr
        '-- 行番号
        Dim LineNo As Integer
        '-- 伝票番号
        Dim DenNo As String
        '-- エラーメッセージ
        Dim Errors As List(Of String)
        ''' <summary>
        ''' Errors must be a fresh list for each entry, because AddToImpErrLst adds messages through
        ''' a copy of the structure. A structure that was not initialized has Errors set to Nothing,
        ''' and Add on it would throw.
        ''' </summary>
        Public Sub Initialize()
            LineNo = 0
            DenNo = ""
            Errors = New List(Of String)
            Errors.Clear()
        End Sub
    End Structure

    '-- 取込エラーリスト用構造体
    Public Structure typImpErr_Den
        Dim Imp_Key As String
        Public Sub Initialize()
            Imp_Key = ""
        End Sub
    End Structure

    '-- エラーメッセージテーブル
    Public Structure gtypErrMsg
        Dim strErrMsg As String
        Public Sub Initialize()
            strErrMsg = ""
        End Sub
    End Structure


    ''' <summary>
    ''' FK01_GetSaiban fills all five fields in DataImportJyu, but within this module only SAIBANHOU
    ''' is read later, to choose where JYU_NO comes from.
    ''' </summary>
    Private Structure typSaiban
        '-- データNo
        Dim DATA_NO As Integer
        '-- 採番方法
        Dim SAIBANHOU As FKDef.genmSaibanHou
        '-- 伝票番号
        Dim DEN_NO As Integer
        '-- 最低値
        Dim MIN_NO As Integer
        '-- 最大値
        Dim MAX_NO As Integer
    End Structure

#End Region

#Region "変数定義"
    '-- 行情報合計用
    Private m_BdTotal As typBdTotal

    '-- 採番情報
    Private m_Saiban As typSaiban

    '-- 消費税算出用構造体（一括計上用）
    Private m_TotalByZeirit As New List(Of typTotalByZeirit)

    '-- 受注リスト（データ）
    Private m_JyuHdLst As New List(Of CLS_D06_Jyu.gtypJyuHd)

    '-- 取込エラーリスト
    Private m_ImpErrLst As New List(Of typImpErr)
    '-- 取込警告リスト
    Private m_ImpWrnLst As New List(Of typImpErr)


    '-- エラーメッセージ
    Private m_OneErrMsg As gtypErrMsg

    '-- 課税区分情報
    Private m_KazeiAll() As gtypFK14Kazei
    '-- 伝区
    Private m_DenkuAll() As FK07.gtypFK07Denku

    ''' <summary>
    ''' Module-level, so the value survives between imports. DataImportJyu overwrites it only when
    ''' the tax item lookup returns 0, and UpdateJyuStruct copies it into every tax line it appends.
    ''' </summary>
    Private m_sHinSyuCd_Zei As String = ""

#End Region

#Region "受注データ取込"
    ''' <summary>
    ''' 受注データの取込
    ''' </summary>
    ''' <param name="PI_OwnerForm"></param>
    ''' <param name="PI_ErrLogFullPath"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <param name="PO_SaiWrnMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DataImportJyu(ByVal PI_OwnerForm As Form,
                                 ByVal PI_ErrLogFullPath As String,
                                 ByRef PO_ErrMsg As String,
                                 ByRef PO_SaiWrnMsg As String) As Integer

        ' Stays -255 for any failure that sets no other code. Callers otherwise see -50 for
        ' rejected import data (log written), 100 for a cancel, -100 or -150 from the insert step,
        ' 10 when committed with warnings, and 0 when committed cleanly.
        DataImportJyu = -255

        Dim bln_BeginTrance As Boolean = False
        Dim iRet As Integer
        Dim sw_ImpErrLog As System.IO.StreamWriter = Nothing

        Try
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""


            '-- 処理件数エリアの初期化
            m_SyoriCnt.Initialize()


            '-- 取込データのリストをクリア
            m_JyuHdLst.Clear()

            '-- 取込エラーデータのリストをクリア
            m_ImpErrLst.Clear()
            m_ImpWrnLst.Clear()

            '-- エラーメッセージ構造体のクリア
            g_Errmsg.Clear()

            '-- 採番処理
            iRet = FK01_GetSaiban(False, _
                                  "4", _
                                  gcnnMain.GetSvrTime(True), _
                                  m_Saiban.SAIBANHOU, m_Saiban.DATA_NO, m_Saiban.DEN_NO, PO_ErrMsg, _
                                  m_Saiban.MIN_NO, m_Saiban.MAX_NO)
            ' m_Saiban must be filled before MakeJyuLst runs, because SetJyuStructForAdd reads
            ' SAIBANHOU to decide whether JYU_NO is cut from MIT_NO or left empty.
            If iRet <> 0 Then
                Exit Try
            End If

            '-- 消費税BL起動（使用中の商品マスタで消費税の商品コードを求める）
            iRet = FK02_Search_Hin(gunyZEI_CD, False, FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, "", 0, 0)
            ' A zero result stores the item kind used for appended tax lines. A positive result
            ' leaves m_sHinSyuCd_Zei as it was, which is empty or the value from an earlier run,
            ' and only a negative result stops the import.
            If iRet = 0 Then
                m_sHinSyuCd_Zei = gusrFK02_Hin.HIN_SYU_CD_JYU
            ElseIf iRet < 0 Then
                Exit Try
            End If

            '-- 伝区マスタ読み込み
            iRet = FK07_SetDenkuLst("4", m_DenkuAll, Nothing, PO_ErrMsg, 1, "", False)
            If iRet <> 0 Then
                ' Result 15 from the master loaders is reported as insufficient master data. Any
                ' other nonzero result keeps the text the loader put into PO_ErrMsg.
                If iRet = 15 Then
                    PO_ErrMsg = "システムエラーです。" & vbCrLf & _
                                "（受注伝区マスタのデータが不足しています。）"
                End If

                Exit Try
            End If


            '-- 課税区分情報の読み込み
            iRet = FK14_SetKazeiInfo(m_KazeiAll, PO_ErrMsg)
            If iRet <> 0 Then
                If iRet = 15 Then
                    PO_ErrMsg = "システムエラーです。" & vbCrLf & _
                                "（課税区分マスタのデータが空です。）"
                End If

                Exit Try
            End If

            '-- 受注リスト作成
            iRet = MakeJyuLst(m_frmSyori, PO_ErrMsg)

            ' MakeJyuLst returns 0 even when rows failed validation, so the error list is checked
            ' here. A single logged row error stops the import before a transaction opens, and
            ' nothing is written.
            Select Case iRet
                Case 0
                    '-- 取込エラーがある場合処理抜け
                    If m_ImpErrLst.Count > 0 Then
                        DataImportJyu = -50
                        m_OneErrMsg.Initialize()
                        ' This message goes into g_Errmsg, not PO_ErrMsg. It names the log path
                        ' only when MakeErrLogFile returned 0.
                        If MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0 Then
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbCrLf & _
                                                    "エラーログを作成できませんでした。"
                        Else
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbCrLf & _
                                                    "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                        End If
                        m_OneErrMsg.strErrMsg = m_OneErrMsg.strErrMsg & vbCrLf & _
                                                "取込処理を中断します。"
                        g_Errmsg.Add(m_OneErrMsg)
                        Exit Try
                    End If

                    Exit Select
                Case 100
                    DataImportJyu = 100
                    Exit Try
                Case Else
                    Exit Try
            End Select


            '-- トランザクション開始
            If gcnnMain.BeginTrans <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            ' The flag is set only after BeginTrans succeeds, so Finally rolls back exactly the
            ' transaction opened here, including when Commit itself fails.
            bln_BeginTrance = True


            '-- データ更新
            iRet = InsertJyuDataFromList(m_frmSyori, PO_ErrMsg, PO_SaiWrnMsg)
            ' The inserts and the cart-list update share this one transaction. If DeleteCartList
            ' fails or is cancelled after every order was inserted, the rollback in Finally undoes
            ' those orders too.
            Select Case iRet
                Case 0
                    '-- データ登録は成功

                Case -100, -150
                    '-- データロックエラー用
                    DataImportJyu = iRet
                    Exit Try

                Case 100
                    '-- 処理中止
                    DataImportJyu = iRet
                    Exit Try
                Case Else
                    Exit Try

            End Select

            '-- カートリストの更新
            iRet = DeleteCartList(m_frmSyori, PO_ErrMsg)
            If iRet <> 0 Then
                If iRet = 100 Then
                    DataImportJyu = 100
                End If
                Exit Try
            End If

            '-- トランザクション終了
            If gcnnMain.Commit() <> 0 Then
                PO_ErrMsg = "トランザクションの確定に失敗しました。"
                Exit Try
            End If
            ' Clearing the flag after Commit keeps Finally from rolling back work that is already
            ' committed.
            bln_BeginTrance = False

            '-- 取込警告がある場合ログを出力
            If m_ImpWrnLst.Count > 0 Then
                ' Warnings do not block the commit; they only change the result to 10. They are
                ' written to the same path as errors, replacing any earlier log there.
                DataImportJyu = 10
                If MakeErrLogFile(m_ImpWrnLst, PI_ErrLogFullPath) <> 0 Then
                    PO_ErrMsg = "取込データに警告がありましたが、" & vbCrLf & _
                                "エラーログを作成できませんでした。"
                Else
                    PO_ErrMsg = "取込データに警告がありました。" & vbCrLf & _
                                "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                End If
            Else
                DataImportJyu = 0
            End If

        Catch ex As Exception
            ' A StackTrace created inside the Catch starts at the current method, so frame 0 names
            ' this method rather than the method that threw. The other methods here follow the
            ' same pattern.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            '-- ロールバック処理
            If bln_BeginTrance = True Then
                ' Reached on every exit taken before Commit succeeded, including exceptions and
                ' cancels, so a partly inserted run is never left open.
                gcnnMain.RollBack()
                bln_BeginTrance = False
            End If

            Try
                ' The progress form is closed and set to Nothing on every exit, so each import
                ' needs m_frmSyori assigned again. Any error raised while closing it is ignored.
                If m_frmSyori IsNot Nothing Then
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex2 As Exception

            End Try

            Try
                If sw_ImpErrLog IsNot Nothing Then
                    sw_ImpErrLog.Close()
                    sw_ImpErrLog = Nothing
                End If
            Catch ex As Exception

            End Try

        End Try

    End Function


    ''' <summary>
    ''' 受注の取込リストの作成
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeJyuLst(ByRef PI_frmSyori As FRM_COM09_001, _
                                 ByRef PO_ErrMsg As String) As Integer

        Dim iRet As Integer
        Dim gTypJyuHd As CLS_D06_Jyu.gtypJyuHd = New CLS_D06_Jyu.gtypJyuHd
        Dim gTypJyuBd As CLS_D06_Jyu.gtypJyuBd = New CLS_D06_Jyu.gtypJyuBd
        Dim sMitNo As String = ""
        ' Body lines are numbered from 1. After the body loop, iReadCnt is one past the last line;
        ' with three rows it ends at 4, which UpdateJyuStruct uses as the first JMEI_SEQ of any
        ' tax line.
        Dim iReadCnt As Integer = 1

        Dim dt_ImpData As New DataTable

        MakeJyuLst = -255

        Try

            m_JyuHdLst.Clear()

            PO_ErrMsg = ""

            ' Sorting by customer, send date, MIT_NO and RECORD_NO puts the rows of one MIT_NO
            ' next to each other in normal input. It also fixes the order in which orders are
            ' built and later inserted.
            Dim drw_ImpData_Sort() As DataRow = _
                m_ds_ImpJyu.Tables(0).Select(Nothing, "TOKSK_CD ASC,HTU_YMD ASC,MIT_NO ASC,RECORD_NO ASC ")
            Dim sMitNo_Mae As String = ""

            '-- ソート後の取込データのコピーを作成
            dt_ImpData = m_ds_ImpJyu.Tables(0).Clone()
            For Each drw_ImpData_One As DataRow In drw_ImpData_Sort
                dt_ImpData.ImportRow(drw_ImpData_One)

                '-- 件数カウントアップ（受注）
                If sMitNo_Mae <> drw_ImpData_One("MIT_NO").ToString Then
                    ' ReadCnt counts each run of equal MIT_NO in the sorted order, whatever the
                    ' SYORI_FL. Rows of one MIT_NO separated by a different TOKSK_CD or HTU_YMD
                    ' are counted once per run.
                    m_SyoriCnt.ReadCnt += 1
                    sMitNo_Mae = drw_ImpData_One("MIT_NO").ToString
                End If
            Next

            PI_frmSyori.ShowProgress(1, 0, dt_ImpData.Rows.Count)
            '-- データ分ループ
            For i As Integer = 0 To dt_ImpData.Rows.Count - 1

                '-- 追加データの場合
                If CInt(dt_ImpData.Rows(i)("SYORI_FL")) = MDL_F90_Main.enmSyoriFl.Torikomi Then
                    ' Only Torikomi rows start an order, and only when their MIT_NO differs from
                    ' the last order built; later rows with that MIT_NO were already taken in by
                    ' the Select below. A MIT_NO that reappears after a different one starts a
                    ' second order.
                    If dt_ImpData.Rows(i)("MIT_NO").ToString <> sMitNo Then

                        '------------------------------
                        '-- ヘッダ構造体の編集        --
                        '------------------------------
                        iRet = SetJyuStructForAdd(dt_ImpData.Rows(i), gTypJyuHd, PO_ErrMsg)

                        ' SetJyuStructForAdd logs fiscal-period and customer problems to
                        ' m_ImpErrLst yet still returns 0, so only an exception inside it ends the
                        ' loop here.
                        If iRet <> 0 Then
                            Exit Try
                        End If

                        sMitNo = dt_ImpData.Rows(i)("MIT_NO").ToString
                        ' The filter doubles single quotes so that a MIT_NO containing one still
                        ' matches. The selected rows are not filtered by SYORI_FL, so every row
                        ' with this MIT_NO becomes a body line.
                        iReadCnt = 1

                        '-- 同じ番号の行を取得
                        Dim drw() As DataRow = dt_ImpData.Select("MIT_NO = '" & sMitNo.Replace("'", "''") & "'", "")

                        '-- ボディがあればそれを追加
                        For i0 As Integer = 0 To drw.Length - 1

                            '------------------------------
                            '-- ボディ構造体の編集      --
                            '------------------------------
                            iRet = SetJyuBdStructForAdd(drw(i0), gTypJyuHd, gTypJyuBd, iReadCnt, PO_ErrMsg)

                            ' -50 means the line was built but its validation errors are already
                            ' logged. The line is still added so numbering and totals stay
                            ' complete, and the non-empty error list stops DataImportJyu later.
                            If iRet <> 0 And iRet <> -50 Then
                                Exit Try
                            End If

                            gTypJyuHd.Bd.Add(gTypJyuBd)
                            iReadCnt = iReadCnt + 1

                        Next

                        '------------------------------
                        '-- ヘッダとボディの合計      --
                        '------------------------------
                        '-- 合計部構造体の編集
                        iRet = UpdateJyuStruct(gTypJyuHd, iReadCnt, PO_ErrMsg)

                        ' UpdateJyuStruct must run after every body line is in Bd, because it
                        ' totals them and appends tax lines behind them.
                        If iRet <> 0 Then
                            Exit Try
                        End If

                        '-- 受注承認欄の構造体の編集
                        iRet = UpdateJyuStruct_Approval(gTypJyuHd, PO_ErrMsg)
                        ' This must follow UpdateJyuStruct, because it decides approval from
                        ' m_BdTotal, which that call has just filled for this order.
                        If iRet <> 0 Then
                            Exit Try
                        End If


                        '-- エラーがない場合受注リストに追加
                        m_JyuHdLst.Add(gTypJyuHd)

                    End If

                    ' Progress updates and the cancel check run only for Torikomi rows. DoEvents
                    ' lets the form handle a cancel click while this loop holds the UI thread.
                    PI_frmSyori.ShowProgress(1, i + 1, dt_ImpData.Rows.Count)

                    '-- 中止ボタンが押された場合処理終了
                    System.Windows.Forms.Application.DoEvents()
                    If PI_frmSyori.CancelClicked = True Then
                        MakeJyuLst = 100
                        PO_ErrMsg = "処理を中止しました。"
                        Exit Try
                    End If

                End If

            Next

            MakeJyuLst = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' 受注ヘッダの構造体の編集（追加行）
    ''' </summary>
    ''' <param name="PI_ImpData"></param>
    ''' <param name="PO_HdStruct"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetJyuStructForAdd(ByVal PI_ImpData As DataRow, _
                                        ByRef PO_HdStruct As CLS_D06_Jyu.gtypJyuHd, _
                                        ByRef PO_ErrMsg As String) As Integer

        SetJyuStructForAdd = -255

        Try
            PO_ErrMsg = ""

            ' MakeJyuLst passes the same header variable for every order, so it is reset here
            ' before this order's fields are set.
            PO_HdStruct.Initialize()


            '------------------------------
            '-- ヘッダの項目          --
            '------------------------------
            '-- 会社コード
            PO_HdStruct.KAISYA_CD = gstrKaiCd
            '-- 受注No
            If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                ' Takes every character from index 21 onward. A MIT_NO of exactly 21 characters
                ' yields an empty number, and a shorter one makes Substring throw, which ends
                ' MakeJyuLst with -255.
                PO_HdStruct.JYU_NO = PI_ImpData("MIT_NO").ToString.Substring(21)
            Else
                PO_HdStruct.JYU_NO = ""
            End If

            '-- 伝票日付
            PO_HdStruct.DEN_YMD = gcnnMain.GetSvrTime(True)

            '-- 仮決算期を求める
            Dim iRet As Integer = FK01_CalcKessanYmd(PO_HdStruct.DEN_YMD, PO_HdStruct.SETL_YMD)
            ' A failure to find the fiscal period is logged against this row, and the header is
            ' still completed. -100 means DEN_YMD lies before the oldest registered sales period.
            If iRet <> 0 Then
                If iRet = -100 Then
                    PO_ErrMsg = "登録されている販売年度情報の最古の決算期より古い日付を" & vbCrLf & _
                                "受注日に入力することはできません。"
                Else
                    PO_ErrMsg = "決算期の取得に失敗しました。"
                End If
                If iRet <> 0 Then
                    AddToImpErrLst(m_ImpErrLst, PI_ImpData("ROW_NO"), PO_ErrMsg)
                End If
            End If

            '-- 決算期
            PO_HdStruct.SETL_YMD = PO_HdStruct.SETL_YMD

            '-- 納期日
            PO_HdStruct.NOUKI_YMD = PO_HdStruct.DEN_YMD

            '-- 納品書名称１、２
            PO_HdStruct.NOUNYU_NM1 = PI_ImpData("NOUNYU_NM1").ToString
            PO_HdStruct.NOUNYU_NM2 = PI_ImpData("NOUNYU_NM2").ToString

            '-- 郵便番号
            PO_HdStruct.POST_NO = PI_ImpData("POST_NO").ToString

            '-- 住所１、２
            PO_HdStruct.ADR1 = PI_ImpData("ADR1").ToString
            PO_HdStruct.ADR2 = PI_ImpData("ADR2").ToString

            '-- TEL
            PO_HdStruct.TELNO = PI_ImpData("TELNO").ToString

            '-- 得意先コード
            PO_HdStruct.TOKSK_CD = PI_ImpData("TOKSK_CD").ToString

            '-- ふくろう販売のコードになっていないデータの場合
            If PI_ImpData("Tok_SEQSK_CD").ToString = "" Then
                ' An empty Tok_SEQSK_CD marks a customer code with no master match, and the header
                ' is still built after logging. If the Tok_ columns hold DBNull, the CInt
                ' conversions below throw, and MakeJyuLst ends with -255 instead of logging a row
                ' error.
                PO_ErrMsg = "ふくろう販売に登録されていない得意先です"
                AddToImpErrLst(m_ImpErrLst, PI_ImpData("ROW_NO"), PO_ErrMsg)
            End If

            '-- 得意先名称１、２
            PO_HdStruct.TOKSK_NM1 = PI_ImpData("Tok_TOKSK_NM1").ToString
            PO_HdStruct.TOKSK_NM2 = PI_ImpData("Tok_TOKSK_NM2").ToString

            '-- 現掛区分
            PO_HdStruct.GENKAKE_FL = CInt(PI_ImpData("Tok_GENKAKE_FL"))

            '-- 税処理区分
            PO_HdStruct.TAX_PROC_FL = CInt(PI_ImpData("Tok_TAX_PROC_FL"))

            '-- 金額・消費税端数処理区分
            PO_HdStruct.KNG_HSU_FL = CInt(PI_ImpData("Tok_KNG_HSU_FL"))
            ' These customer flags drive later steps. GENKAKE_FL picks the body and tax-line DENKU
            ' codes, TAX_PROC_FL and TAX_HSU_FL decide how line and slip tax are split and
            ' rounded, and KNG_HSU_FL rounds cost.
            PO_HdStruct.TAX_HSU_FL = CInt(PI_ImpData("Tok_TAX_HSU_FL"))

            '-- 入力担当区分が「マスタ」の時
            If gunyINP_TAN_KBN = FKDef.genmInpTanKbn.master Then
                '-- 得意先マスタの営業担当者コード
                PO_HdStruct.TAN_CD = PI_ImpData("Tok_EIG_TNT_CD").ToString
                '-- 得意先マスタの部課コード
                PO_HdStruct.BUKA_CD = PI_ImpData("Tok_BUKA_CD").ToString
                '-- 得意先マスタの事業所コード
                PO_HdStruct.JIGYOU_CD = PI_ImpData("Tok_JIGYOU_CD").ToString
            Else
                '-- ログイン者のコードを初期値にする
                PO_HdStruct.TAN_CD = gstrInpMan
                '-- ログイン者の部課コードを初期値にする
                PO_HdStruct.BUKA_CD = gstrInpBuka
                '-- ログイン者の事業所コードを初期値にする
                PO_HdStruct.JIGYOU_CD = gstrInpJigyou
            End If

            ' TAN_CD, chosen above from the customer or the login, also decides approval in
            ' UpdateJyuStruct_Approval, which loads the staff record for that code.
            PO_HdStruct.VESSEL_NAME_TITLE = ""

            '-- 確認フラグ(読取時（確認状態）0固定))
            PO_HdStruct.CHECK_FL = 0
            '-- 電波フラグ(読取時（未送信）0固定)
            PO_HdStruct.DENHA_FL = 0
            '-- 入力者
            PO_HdStruct.INPMAN = gstrInpMan
            '-- 得意先コンテナインデックス
            PO_HdStruct.CNTER_Tok = -1
            '-- 行更新指示
            PO_HdStruct.KousinSiji = CLS_D06_Jyu.enmKouSiji.Add

            SetJyuStructForAdd = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' 受注ボディの構造体の編集
    ''' </summary>
    ''' <param name="PO_ImpData">取込データ行</param>
    ''' <param name="PO_HdStruct">ヘッダデータ構造体</param>
    ''' <param name="PO_BdStruct">ボディデータ構造体</param>
    ''' <param name="PI_BodySeq">明細SEQ</param>
    ''' <param name="PO_ErrMsg">エラーの場合メッセージ</param>
    ''' <returns>0:正常終了 -50:取込エラーあり それ以外:異常終了</returns>
    ''' <remarks></remarks>
    Private Function SetJyuBdStructForAdd(ByRef PO_ImpData As DataRow, _
                                           ByRef PO_HdStruct As CLS_D06_Jyu.gtypJyuHd, _
                                           ByRef PO_BdStruct As CLS_D06_Jyu.gtypJyuBd, _
                                           ByVal PI_BodySeq As Integer, _
                                           ByRef PO_ErrMsg As String) As Integer

        SetJyuBdStructForAdd = -255
        Dim str_KaitouKjnYmd As String = ""

        Dim iRet As Integer

        ' Each validation below sets this flag instead of returning early, so one call logs every
        ' problem of a row and the result becomes -50 at the end.
        Dim bln_ControlError As Boolean = False

        Try
            PO_ErrMsg = ""


            '------------------------------
            '-- ボディの項目    --
            '------------------------------
            PO_BdStruct.Initialize()

            '-- 削除チェック
            PO_BdStruct.DelChk = False


            '-- 明細ＳＥＱ
            PO_BdStruct.JMEI_SEQ = PI_BodySeq
            '-- 行番号
            PO_BdStruct.LINE_NO = PI_BodySeq

            '-- 伝区コード
            If PO_HdStruct.GENKAKE_FL = FKDef.genmGenKakeFl.Kake Then
                ' Credit customers get body code 410 and all others 420. Tax lines use a separate
                ' set of codes in UpdateJyuStruct.
                PO_BdStruct.DENKU_CD = "410"
            Else
                PO_BdStruct.DENKU_CD = "420"
            End If

            '-- 出荷済区分
            PO_BdStruct.SYUKKA_FL = FKDef.genmSyukkaFl.Mi

            '-- 倉庫コード
            If CInt(PO_ImpData("Hin_ZAIKO_YOUHI")) = FKDef.genmZaikoYouhi.Need Then
                ' The warehouse is filled only for items that need stock. When it is empty,
                ' CalcSoukoAvgTnk returns -150 with price 0.
                PO_BdStruct.SOUKO_CD = PO_ImpData("Hin_SOUKO_CD").ToString.Trim
            Else
                PO_BdStruct.SOUKO_CD = ""
            End If

            '-- 商品コード
            PO_BdStruct.HIN_CD = PO_ImpData("HIN_CD").ToString.Trim

            '-- ふくろう販売のコードになっていないデータの場合
            If PO_BdStruct.HIN_CD.Trim = "" Then
                PO_ErrMsg = "ふくろう販売に登録されていない商品ｺｰﾄﾞです"
                AddToImpErrLst(m_ImpErrLst, PO_ImpData("ROW_NO"), PO_ErrMsg)
                bln_ControlError = True
            End If

            '-- 商品名１
            PO_BdStruct.HIN_NM1 = PO_ImpData("HIN_NM").ToString.Trim
            '-- 規格
            PO_BdStruct.KIKAKU = PO_ImpData("HIN_NM2").ToString.Trim

            '-- 商品種類
            PO_BdStruct.HIN_SYU_CD = PO_ImpData("Hin_HIN_SYU_CD_JYU").ToString.Trim

            '-- 課税区分コード
            PO_BdStruct.KAZEI_CD = PO_ImpData("Hin_KAZEI_URICD").ToString.Trim

            '-- 納期日
            PO_BdStruct.NOUKI_YMD = PO_ImpData("KAITOU_NOUKI").ToString.Trim
            ' An empty KAITOU_NOUKI also fails the comparison below, because an empty string sorts
            ' before any non-empty DEN_YMD, so such a row gets both messages.
            If PO_ImpData("KAITOU_NOUKI").ToString.Trim = "" Then
                PO_ErrMsg = "回答納期が設定されていません"
                AddToImpErrLst(m_ImpErrLst, PO_ImpData("ROW_NO"), PO_ErrMsg)
                bln_ControlError = True
            End If

            ' This is a plain string comparison. It follows date order only while both values use
            ' the same fixed-width digit format; a KAITOU_NOUKI written with separators is
            ' compared character by character.
            If PO_ImpData("KAITOU_NOUKI").ToString < PO_HdStruct.DEN_YMD Then
                PO_ErrMsg = "回答納期はシステム日付以降の日付を入力してください"
                AddToImpErrLst(m_ImpErrLst, PO_ImpData("ROW_NO"), PO_ErrMsg)
                bln_ControlError = True
            End If

            ' The tax rate is looked up at the delivery date when there is one, and at the slip
            ' date otherwise. A rate change between the two dates is therefore taken from the
            ' delivery date.
            If PO_BdStruct.NOUKI_YMD <> "" Then
                str_KaitouKjnYmd = PO_BdStruct.NOUKI_YMD
            Else
                str_KaitouKjnYmd = PO_HdStruct.DEN_YMD
            End If

            '-- 消費税率
            PO_BdStruct.ZEIRIT = FK14_GetZeirit(m_KazeiAll, PO_BdStruct.KAZEI_CD, str_KaitouKjnYmd)

            '-- 単位重量
            PO_BdStruct.TANI_JUR = PO_ImpData("TANI_JUR")
            '-- 数量
            PO_BdStruct.SUR = PO_ImpData("SUR")
            '-- 単位名
            PO_BdStruct.TANI_NM = PO_ImpData("TANI_NM").ToString.Trim
            '-- 単価
            PO_BdStruct.TANKA = PO_ImpData("TANKA")
            '-- 金額
            PO_BdStruct.KIN = PO_ImpData("KIN")


            '-- 行別消費税の自動計算（金額があれば求める）
            iRet = AutoCalc_LineZei(PO_BdStruct.KIN, PO_HdStruct.TAX_PROC_FL, PO_HdStruct.TAX_HSU_FL, PO_BdStruct.ZEIRIT, PO_BdStruct.ZEIOFF, PO_BdStruct.ZEI, PO_ErrMsg)
            ' Line tax and cost are rounded by the customer's TAX_HSU_FL and KNG_HSU_FL. A tax
            ' error is logged and the line goes on.
            If iRet <> 0 Then
                AddToImpErrLst(m_ImpErrLst, PO_ImpData("ROW_NO"), PO_ErrMsg)
                bln_ControlError = True
            End If


            '-- 一括消費税
            PO_BdStruct.IKKATUZEI = 0

            ' The cost unit price starts from the master value. Hin_GENKA_HOU then replaces it
            ' with the last purchase price or the warehouse average, and at most one of the two
            ' lookups runs per line.
            Dim decGenTnk As Decimal = 0
            Dim decGenTnk_Last As Decimal = 0
            Dim decGenTnk_SoukoAvg As Decimal = 0

            '-- 原単価（マスタ）
            decGenTnk = PO_ImpData("Hin_HGEN_TNK_NUKI")

            ' Both lookups set their output to 0 before doing any work, so if either fails, the
            ' Select below picks 0 as GENTANKA.
            If CInt(PO_ImpData("Hin_GENKA_HOU")) = FKDef.genmGenkaHou.LastSir Then
                iRet = GetLastSirTnk(PO_BdStruct.HIN_CD, _
                                     PO_HdStruct.TAX_PROC_FL, PO_BdStruct.ZEIRIT, _
                                     FKDef.genmTankaFl.parSur, PO_BdStruct.NOUKI_YMD, _
                                     decGenTnk_Last, PO_ErrMsg)
            Else
                decGenTnk_Last = 0
            End If

            ' When warehouses are not in use, decGenTnk_SoukoAvg stays 0, and an item with the
            ' warehouse-average method still gets 0 from the Select below rather than the master
            ' price.
            If CInt(PO_ImpData("Hin_GENKA_HOU")) = FKDef.genmGenkaHou.SoukoMovingAvg _
                AndAlso gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                iRet = CalcSoukoAvgTnk(PO_BdStruct.SOUKO_CD, PO_BdStruct.HIN_CD, _
                                       FKDef.genmTankaFl.parSur, 0, PO_HdStruct.TAX_PROC_FL, PO_BdStruct.ZEIRIT, _
                                       PO_BdStruct.NOUKI_YMD, decGenTnk_SoukoAvg, PO_ErrMsg)
            Else
                decGenTnk_SoukoAvg = 0
            End If

            Select Case CInt(PO_ImpData("Hin_GENKA_HOU"))
                Case FKDef.genmGenkaHou.LastSir
                    PO_BdStruct.GENTANKA = decGenTnk_Last
                Case FKDef.genmGenkaHou.SoukoMovingAvg
                    PO_BdStruct.GENTANKA = decGenTnk_SoukoAvg
                Case Else
                    PO_BdStruct.GENTANKA = decGenTnk
            End Select

            '-- 原価の自動計算
            iRet = AutoCalc_Genka(PO_BdStruct.SUR, PO_BdStruct.GENTANKA, PO_HdStruct.KNG_HSU_FL, _
                                  PO_BdStruct.GENKA, PO_ErrMsg)
            ' The cost then goes through AutoCalc_LineZei with the customer's tax mode, so
            ' GEN_ZEIOFF and GEN_ZEI follow the same inclusive or exclusive split as the sales
            ' amount.
            If iRet <> 0 Then
                AddToImpErrLst(m_ImpErrLst, PO_ImpData("ROW_NO"), PO_ErrMsg)
                bln_ControlError = True
            End If

            '-- 行別消費税の自動計算（原価用）
            iRet = AutoCalc_LineZei(PO_BdStruct.GENKA, PO_HdStruct.TAX_PROC_FL, PO_HdStruct.TAX_HSU_FL, PO_BdStruct.ZEIRIT, _
                                    PO_BdStruct.GEN_ZEIOFF, PO_BdStruct.GEN_ZEI, PO_ErrMsg)
            If iRet <> 0 Then
                AddToImpErrLst(m_ImpErrLst, PO_ImpData("ROW_NO"), PO_ErrMsg)
                bln_ControlError = True
            End If

            '------------------------------
            '-- 独自項目              --
            '------------------------------
            '-- 元番号
            PO_BdStruct.B_MIT_NO = PO_ImpData("MIT_NO").ToString

            '-- 元レコードNo
            PO_BdStruct.B_RECORD_NO = PO_ImpData("RECORD_NO").ToString

            '-- 得意先納期
            Dim strKibouNouki As String = PO_ImpData("KIBOU_NOUKI_YMD").ToString.Replace("/", "")
            ' Slashes are removed first, so a 10-character slash-separated value shrinks to 8
            ' characters and is kept. A result of 1 to 7 characters is logged as an error, and an
            ' empty value leaves the field as Initialize set it. B_MIT_YMD and B_HTU_YMD below
            ' only lose their slashes and get no length check.
            If strKibouNouki.Length >= 8 Then
                PO_BdStruct.B_KIBOU_NOUKI_YMD = strKibouNouki.Substring(0, 8)
            ElseIf strKibouNouki <> "" Then
                PO_ErrMsg = "得意先納期が正しく設定されていません"
                AddToImpErrLst(m_ImpErrLst, PO_ImpData("ROW_NO"), PO_ErrMsg)
                bln_ControlError = True
            End If

            '-- 発注日
            PO_BdStruct.B_MIT_YMD = PO_ImpData("MIT_YMD").ToString.Replace("/", "")

            '-- 発注送信日時
            PO_BdStruct.B_HTU_YMD = PO_ImpData("HTU_YMD").ToString.Replace("/", "")

            '-- 発注者
            PO_BdStruct.B_USER_NAME = PO_ImpData("USER_NAME").ToString

            '-- 発注者メールアドレス
            PO_BdStruct.B_USER_MAIL = PO_ImpData("USER_MAIL").ToString

            PO_BdStruct.INPMAN = gstrInpMan

            '-- 行更新指示
            PO_BdStruct.KousinSiji = CLS_D06_Jyu.enmKouSiji.Add

            ' The line is complete even when the result is -50; the caller adds it to Bd either
            ' way.
            If bln_ControlError = True Then
                SetJyuBdStructForAdd = -50
            Else
                SetJyuBdStructForAdd = 0
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try

    End Function


    ''' <summary>
    ''' 受注データ構造体の編集（合計・消費税）
    ''' </summary>
    ''' <param name="PO_HdStruct">ヘッダデータ構造体</param>
    ''' <param name="PI_MaxBodySeq">最大行Seq</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常終了 0以外 異常終了</returns>
    ''' <remarks></remarks>
    Private Function UpdateJyuStruct(ByRef PO_HdStruct As CLS_D06_Jyu.gtypJyuHd, _
                                      ByVal PI_MaxBodySeq As Integer, _
                                      ByRef PO_ErrMsg As String) As Integer

        UpdateJyuStruct = -255
        Dim gTypJyuBd As CLS_D06_Jyu.gtypJyuBd = New CLS_D06_Jyu.gtypJyuBd
        Dim bln_ReCalcHead As Boolean = False
        Dim str_DenbetuCd As String = ""
        ' Tax lines take LINE_NO from gunyTAX_LAST_LINE_NO and count up from there, while their
        ' JMEI_SEQ continues from PI_MaxBodySeq. Both advance only when a tax line is actually
        ' added.
        Dim iTaxLastLineNo As Integer = gunyTAX_LAST_LINE_NO

        Try
            PO_ErrMsg = ""


            '----------------------------------------------------
            '-- ヘッダ部の合計計算                             --
            '----------------------------------------------------

            '-- 合計構造体を初期化
            m_BdTotal.Initialize()
            ' A new list for each order keeps one order's rate groups out of the next.
            ' AddToTotalByZeirit and AutoCalcDenpyoZei both work on this module field.
            m_TotalByZeirit = New List(Of typTotalByZeirit)


            '-- ヘッダの行数、合計金額等を求める
            For i As Integer = 0 To PO_HdStruct.Bd.Count - 1

                ' Header totals are summed from the lines as built, before the HasuuZei adjustment
                ' below, so m_BdTotal does not include the rounding difference that is later moved
                ' into a line.
                gTypJyuBd = PO_HdStruct.Bd(i)

                '-- 行数に１を加算
                m_BdTotal.LineCnt += 1
                '-- 金額に明細の金額を加算
                m_BdTotal.KIN += gTypJyuBd.KIN
                '-- 金額（税抜）に明細の金額（税抜）を加算
                m_BdTotal.ZEIOFF += gTypJyuBd.ZEIOFF
                '-- 行別消費税に明細の行別消費税を加算
                m_BdTotal.ZEI += gTypJyuBd.ZEI
                '-- 一括消費税に明細の一括消費税を加算
                m_BdTotal.IKKATUZEI += gTypJyuBd.IKKATUZEI

                '-- 一括計算用のテーブルへの加算
                If AddToTotalByZeirit(gTypJyuBd.KAZEI_CD, gTypJyuBd.KAZEI_RM, gTypJyuBd.ZEIRIT, _
                                      gTypJyuBd.KIN, gTypJyuBd.ZEIOFF, gTypJyuBd.ZEI, PO_ErrMsg) <> 0 Then
                    Exit Try
                End If

            Next

            '-- 税処理区分によって消費税を計算（一括計上のみ計算）
            Select Case PO_HdStruct.TAX_PROC_FL

                ' Under DenUti, the per-group slip tax is recomputed and its difference is later
                ' pushed into a body line. Under DenSoto and DenMeisaiSoto, it is computed for the
                ' tax lines appended below. Any other mode leaves IKKATUZEI and HasuuZei at 0 in
                ' every group.
                Case FKDef.genmTaxProcFl.DenUti
                    '-- 伝票計上時に行別消費税再計算を行うか否かのフラグをセット
                    If AutoCalcDenpyoZei(PO_HdStruct.TAX_PROC_FL, PO_HdStruct.TAX_HSU_FL, PO_ErrMsg) <> 0 Then
                        Exit Try
                    End If
                    bln_ReCalcHead = True

                Case FKDef.genmTaxProcFl.DenSoto _
                    , FKDef.genmTaxProcFl.DenMeisaiSoto
                    '-- 消費税の端数計算
                    If AutoCalcDenpyoZei(PO_HdStruct.TAX_PROC_FL, PO_HdStruct.TAX_HSU_FL, PO_ErrMsg) <> 0 Then
                        Exit Try
                    End If

            End Select

            '-- 一括計上の場合
            If bln_ReCalcHead = True Then
                '-- データ部の総数と税率ごとの消費税集計テーブルを回す
                For i As Integer = 0 To m_TotalByZeirit.Count - 1
                    '-- 消費税率がある場合
                    If m_TotalByZeirit(i).ZEIRIT <> 0 Then
                        '-- データ部の中で消費税集計と同じ課税区分のものを見つける
                        For j As Integer = 0 To PO_HdStruct.Bd.Count - 1
                            gTypJyuBd = PO_HdStruct.Bd(j)

                            ' Only the first line matching the group's KAZEI_CD and ZEIRIT absorbs
                            ' HasuuZei, so the group's line taxes then add up to the rounded slip
                            ' tax. For example, if line taxes come out as 90 and 90 and the slip
                            ' tax rounds to 181, HasuuZei is 1, and the first line goes from ZEI
                            ' 90 and ZEIOFF 910 to ZEI 91 and ZEIOFF 909.
                            If gTypJyuBd.KAZEI_CD = m_TotalByZeirit(i).KAZEI_CD _
                                AndAlso gTypJyuBd.ZEIRIT = m_TotalByZeirit(i).ZEIRIT Then

                                If PO_HdStruct.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                                    gTypJyuBd.ZEIOFF = gTypJyuBd.ZEIOFF - m_TotalByZeirit(i).HasuuZei
                                    '-- 行別消費税に端数分を加算
                                    gTypJyuBd.ZEI = gTypJyuBd.ZEI + m_TotalByZeirit(i).HasuuZei
                                    ' The matched line also carries the whole group's IKKATUZEI.
                                    ' Other lines of the group keep the 0 they were given when
                                    ' they were built.
                                    gTypJyuBd.IKKATUZEI = m_TotalByZeirit(i).IKKATUZEI
                                Else
                                    gTypJyuBd.ZEI = gTypJyuBd.ZEI + m_TotalByZeirit(i).HasuuZei
                                End If


                                ' The changed line is written back into Bd(j) so the adjustment is
                                ' stored in the list itself.
                                PO_HdStruct.Bd(j) = gTypJyuBd
                                '-- きりが付くのでループ脱出
                                Exit For
                            End If
                        Next
                    End If
                Next
            End If

            '-- 伝区コードの編集
            Select Case PO_HdStruct.GENKAKE_FL
                ' These codes apply only to appended tax lines: cash gets 971, advance gets 981,
                ' and anything else gets 961.
                Case FKDef.genmGenKakeFl.Cash
                    str_DenbetuCd = "971"
                Case FKDef.genmGenKakeFl.Mae
                    str_DenbetuCd = "981"
                Case Else
                    str_DenbetuCd = "961"

            End Select

            '-- 消費税行作成(外税の場合)
            If FKDef.genmTaxProcFl.DenSoto = PO_HdStruct.TAX_PROC_FL _
                OrElse FKDef.genmTaxProcFl.DenMeisaiSoto = PO_HdStruct.TAX_PROC_FL Then

                If m_TotalByZeirit.Count > 0 Then

                    ' Groups are ordered by KAZEI_CD and then ZEIRIT, so tax lines come out in a
                    ' stable order. Groups with rate 0 produce no line.
                    Dim gTyp_SumByZeirit_Zee() As typTotalByZeirit = (From TotalByZeirit As typTotalByZeirit In m_TotalByZeirit Order By TotalByZeirit.KAZEI_CD, TotalByZeirit.ZEIRIT).ToArray
                    For i As Integer = 0 To gTyp_SumByZeirit_Zee.Count - 1 Step 1
                        '-- 消費税行を作成
                        If gTyp_SumByZeirit_Zee(i).ZEIRIT <> 0 Then
                            ' The variable left over from the loops above is reset for each tax
                            ' line. Only the code, name, kind, tax class, rate and IKKATUZEI are
                            ' set, so the amount fields keep the values Initialize gives them.
                            gTypJyuBd.Initialize()
                            gTypJyuBd.JMEI_SEQ = PI_MaxBodySeq
                            gTypJyuBd.LINE_NO = iTaxLastLineNo '-- 行番号
                            gTypJyuBd.DENKU_CD = str_DenbetuCd
                            gTypJyuBd.HIN_CD = FK01.gunyZEI_CD
                            gTypJyuBd.HIN_NM1 = "消費税"
                            gTypJyuBd.HIN_SYU_CD = m_sHinSyuCd_Zei
                            gTypJyuBd.KAZEI_CD = gTyp_SumByZeirit_Zee(i).KAZEI_CD  '-- 課税区分は暫定

                            gTypJyuBd.ZEIRIT = gTyp_SumByZeirit_Zee(i).ZEIRIT  '-- 消費税率

                            '-- 一括消費税
                            gTypJyuBd.IKKATUZEI = gTyp_SumByZeirit_Zee(i).IKKATUZEI

                            '-- 入力者
                            gTypJyuBd.INPMAN = gstrInpMan

                            gTypJyuBd.KousinSiji = CLS_D06_Jyu.enmKouSiji.Add


                            PO_HdStruct.Bd.Add(gTypJyuBd)

                            ' PI_MaxBodySeq is passed ByVal, so advancing it here does not affect
                            ' the caller. For example, with three body lines it arrives as 4, and
                            ' two tax lines get JMEI_SEQ 4 and 5.
                            PI_MaxBodySeq = PI_MaxBodySeq + 1

                            iTaxLastLineNo += 1

                        End If

                    Next

                End If
            End If

            UpdateJyuStruct = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try

    End Function


    ''' <summary>
    ''' 受注データ構造体の編集（承認関連）
    ''' </summary>
    ''' <param name="PO_HdStruct"></param>
    ''' <param name="PO_ErrMsg">エラーの場合メッセージ</param>
    ''' <returns>0:正常終了 0以外 異常終了</returns>
    ''' <remarks></remarks>
    Private Function UpdateJyuStruct_Approval(ByRef PO_HdStruct As CLS_D06_Jyu.gtypJyuHd, _
                                                 ByRef PO_ErrMsg As String) As Integer

        UpdateJyuStruct_Approval = -255


        Try
            ' The result of the staff lookup is not used. The conditions below read gusrFK02_Tanto
            ' as it stands after the call, together with m_BdTotal from UpdateJyuStruct.
            PO_ErrMsg = ""

            '-- 受注入力者情報取得
            FK02_Search_Tanto(PO_HdStruct.TAN_CD, False, FK02Siyokbn.SiyoAll, "", "")

            '-- 承認情報
            If gunyJYU_APPROVAL_DENPYO = FKDef.genmValChk.Kinsi Then
                '-- 承認機能なし
                PO_HdStruct.APPROVAL_FL = FKDef.genmApprovalFl.EndApprove
            ElseIf gusrFK02_Tanto.JYU_NOT_APPROVAL_FL = 1 And _
                    (-gusrFK02_Tanto.JYU_NOT_APPROVAL_KIN <= m_BdTotal.ZEIOFF) And _
                    (m_BdTotal.ZEIOFF <= gusrFK02_Tanto.JYU_NOT_APPROVAL_KIN) Then
                '-- 受注入力者マスタに設定された金額範囲の場合は
                '-- 「承認経由者なし」と同じ扱い
                PO_HdStruct.APPROVAL_FL = FKDef.genmApprovalFl.EndApprove
            ElseIf gusrFK02_Tanto.JYU_END_APPROVER_MAIN = "" Then
                '-- 受注入力者に最終承認者がセットされていない場合、
                '-- 承認者が存在しないものとする
                PO_HdStruct.APPROVAL_FL = FKDef.genmApprovalFl.EndApprove

            Else
                '-- 保存
                PO_HdStruct.APPROVAL_FL = FKDef.genmApprovalFl.Save
            End If

            ' An order skips approval when the feature is off, when the entrant's exemption flag
            ' is 1 and the tax-exclusive total lies within plus or minus JYU_NOT_APPROVAL_KIN, or
            ' when no final approver is set. With a limit of 100,000, totals of -80,000 and
            ' 100,000 pass but 100,001 does not. Such orders record the entrant as approver; the
            ' rest stay saved with no approver.
            If PO_HdStruct.APPROVAL_FL = FKDef.genmApprovalFl.EndApprove Then
                PO_HdStruct.APPROVER_CD = PO_HdStruct.TAN_CD
            Else
                PO_HdStruct.APPROVER_CD = ""
            End If

            UpdateJyuStruct_Approval = 0


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 受注データの書き込み
    ''' </summary>
    ''' <param name="PI_frmSyori"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <param name="PO_SaiWrnMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function InsertJyuDataFromList(ByRef PI_frmSyori As FRM_COM09_001, _
                                             ByRef PO_ErrMsg As String, _
                                             ByRef PO_SaiWrnMsg As String) As Integer

        InsertJyuDataFromList = -255

        Try
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            Dim iRet As Integer
            ' One server time is taken for the whole run, so every slip written here carries the
            ' same commit timestamp.
            Dim strCommitTime As String = gcnnMain.GetSvrTime(False)

            '-- 行数分ループ
            PI_frmSyori.ShowProgress(2, 0, m_JyuHdLst.Count)


            For i As Integer = 0 To m_JyuHdLst.Count - 1
                ' Each order is inserted inside the caller's transaction. -100 and -150 are passed
                ' through unchanged as lock errors, and any other failure returns -255 with the
                ' message the insert set.
                iRet = g_clsJyu.InsertOneDenpyo(m_JyuHdLst(i), strCommitTime, False, PO_ErrMsg, PO_SaiWrnMsg)
                Select Case iRet
                    Case 0
                        '-- データ登録は成功
                    Case -150, -100
                        InsertJyuDataFromList = iRet
                        Exit Function
                    Case Else
                        Exit Function
                End Select

                PI_frmSyori.ShowProgress(2, i + 1, m_JyuHdLst.Count)

                '-- 中止ボタンが押された場合処理終了
                System.Windows.Forms.Application.DoEvents()
                ' A cancel returns 100, and DataImportJyu then rolls back the orders already
                ' inserted. WriteCnt is raised after this check, so the order inserted just before
                ' a cancel is not counted.
                If PI_frmSyori.CancelClicked = True Then
                    InsertJyuDataFromList = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Function
                End If

                '-- 件数カウントアップ（受注）
                m_SyoriCnt.WriteCnt += 1

            Next

            InsertJyuDataFromList = 0


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' エラーログファイル作成
    ''' </summary>
    ''' <param name="PI_ErrLst"></param>
    ''' <param name="PI_ErrLogFullPath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeErrLogFile(ByVal PI_ErrLst As List(Of typImpErr), ByVal PI_ErrLogFullPath As String) As Integer

        Dim sw_ImpErrLog As System.IO.StreamWriter = Nothing


        ' The file is created or overwritten in the system's default ANSI code page. Any exception
        ' leaves the result at -255, and Finally still closes the writer.
        MakeErrLogFile = -255

        Try
            '-- エラーログファイルの作成
            sw_ImpErrLog = My.Computer.FileSystem.OpenTextFileWriter(PI_ErrLogFullPath, False, System.Text.Encoding.Default)

            '-- エラーデータ数だけループ
            For i As Integer = 0 To PI_ErrLst.Count - 1
                '-- 行番号
                sw_ImpErrLog.WriteLine("")
                ' Each entry is written as a blank line, a heading holding the row number, and
                ' then one bullet line per message; a row with two messages gives three lines
                ' after the blank one. DenNo is not written.
                sw_ImpErrLog.WriteLine("<" & PI_ErrLst(i).LineNo & "行目>")

                Dim typImpErr_Temp As typImpErr = PI_ErrLst(i)

                '-- エラーメッセージ数だけループ
                For i2 As Integer = 0 To typImpErr_Temp.Errors.Count - 1
                    '-- エラーメッセージ
                    sw_ImpErrLog.WriteLine("・" & typImpErr_Temp.Errors(i2))
                Next

                typImpErr_Temp = Nothing
            Next

            MakeErrLogFile = 0

        Catch ex As Exception

        Finally
            Try
                If sw_ImpErrLog IsNot Nothing Then
                    sw_ImpErrLog.Close()
                    sw_ImpErrLog = Nothing
                End If
            Catch ex As Exception

            End Try

        End Try

    End Function
#End Region

#Region "消費税関連"
    ''' <summary>
    ''' 消費税の端数処理によって発生した端数消費税の自動計算（伝票単位）
    ''' </summary>
    ''' <param name="PI_TaxProcFl">税処理区分</param>
    ''' <param name="PI_TaxHsuFl">消費税端数処理フラグ</param>
    ''' <param name="PO_ErrMsg">エラーの場合メッセージ</param>
    ''' <returns>0:正常終了 0以外 異常終了</returns>
    ''' <remarks></remarks>
    Private Function AutoCalcDenpyoZei(ByVal PI_TaxProcFl As FKDef.genmTaxProcFl, _
                                       ByVal PI_TaxHsuFl As FKDef.genmTaxHsuFl, _
                                       ByRef PO_ErrMsg As String, _
                                       Optional blnHasuuOnly As Boolean = False) As Integer

        ' Fills IKKATUZEI and HasuuZei for every group in m_TotalByZeirit, so AddToTotalByZeirit
        ' must already have summed the current order's lines. An empty list returns 0 and changes
        ' nothing.
        AutoCalcDenpyoZei = -255

        '-- 消費税額（一括）
        Dim decIkkatuZei As Decimal = 0
        '-- 消費税額（行内消費税の合計）
        Dim decLineTotalZei As Decimal = 0
        '-- 端数消費税（一括消費税 - 行別消費税）
        Dim decHasuu As Decimal = 0

        Try
            '-- 行別消費税がある場合
            If m_TotalByZeirit.Count > 0 Then

                '-- 端数消費税（一括消費税）の作成
                For i As Integer = 0 To m_TotalByZeirit.Count - 1

                    Dim Typ_TotalByZeirit As New typTotalByZeirit
                    Typ_TotalByZeirit = m_TotalByZeirit(i)

                    '-- 一括計上のときのみ再計算
                    If blnHasuuOnly = False Then
                        ' DenUti takes the tax out of a tax-inclusive total: KIN 11,000 at rate 10
                        ' gives 11,000 × 10 / 110 = 1,000. DenMeisaiSoto keeps the summed line
                        ' tax. Other modes add tax on top: KIN 10,000 at rate 10 gives 1,000.
                        Select Case PI_TaxProcFl
                            Case FKDef.genmTaxProcFl.DenUti
                                '-- 一括消費税の自動計算（伝票計上の時）
                                decIkkatuZei = (Typ_TotalByZeirit.KIN * Typ_TotalByZeirit.ZEIRIT) / _
                                               (100 + Typ_TotalByZeirit.ZEIRIT)

                            Case FKDef.genmTaxProcFl.DenMeisaiSoto
                                decIkkatuZei = Typ_TotalByZeirit.ZEI

                            Case Else
                                '-- 一括消費税の自動計算（伝票計上でない時）
                                decIkkatuZei = (Typ_TotalByZeirit.KIN * Typ_TotalByZeirit.ZEIRIT) / 100
                        End Select
                    Else
                        ' With blnHasuuOnly set, the stored IKKATUZEI is only rounded again and
                        ' compared with the line tax, and no new slip tax is computed.
                        decIkkatuZei = Typ_TotalByZeirit.IKKATUZEI
                    End If
                    '-- 行別消費税の合計
                    decLineTotalZei = Typ_TotalByZeirit.ZEI
                    '-- 消費税額の端数処理
                    decIkkatuZei = COM07_RoundDecimal(decIkkatuZei, 0, PI_TaxHsuFl, False)
                    '-- 端数消費税（一括消費税 - 行別消費税）の計算
                    decHasuu = decIkkatuZei - decLineTotalZei
                    '-- データをセット
                    Typ_TotalByZeirit.IKKATUZEI = decIkkatuZei
                    ' HasuuZei is the rounded slip tax minus the summed line tax. For example,
                    ' 1,000.4 rounding to 1,000 against line taxes totalling 998 leaves 2. Under
                    ' DenMeisaiSoto, a whole-number line sum rounds to itself and leaves 0.
                    Typ_TotalByZeirit.HasuuZei = decHasuu


                    ' typTotalByZeirit is a structure and the list indexer returns a copy, so the
                    ' changed copy must be written back by index or the update is lost.
                    m_TotalByZeirit(i) = Typ_TotalByZeirit

                Next

            End If

            '-- 終了
            AutoCalcDenpyoZei = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 行別消費税を集計するテーブルへの追加
    ''' </summary>
    ''' <param name="PI_KazeiCd">課税区分コード</param>
    ''' <param name="PI_KazeiRm">課税区分略名</param>
    ''' <param name="PI_Zeirit">消費税率</param>
    ''' <param name="PI_Kin">金額</param>
    ''' <param name="PI_Zeioff">金額（税抜）</param>
    ''' <param name="PI_LineZei">行別消費税</param>
    ''' <param name="PO_ErrMsg">エラーの場合メッセージ</param>
    ''' <returns>0:正常終了 0以外 異常終了</returns>
    ''' <remarks></remarks>
    Private Function AddToTotalByZeirit(ByVal PI_KazeiCd As String, _
                                       ByVal PI_KazeiRm As String, _
                                       ByVal PI_Zeirit As Integer, _
                                       ByVal PI_Kin As Decimal, _
                                       ByVal PI_Zeioff As Decimal, _
                                       ByVal PI_LineZei As Decimal, _
                                       ByRef PO_ErrMsg As String) As Integer

        Dim iWkPos As Integer = -1

        AddToTotalByZeirit = -255


        Try
            Dim typWkTotal As New typTotalByZeirit

            If m_TotalByZeirit.Count > 0 Then

                For i As Integer = 0 To m_TotalByZeirit.Count - 1

                    ' Groups are keyed by rate and KAZEI_CD together. PI_Zeirit is declared
                    ' Integer, so every group holds a whole-number rate.
                    If m_TotalByZeirit(i).ZEIRIT = PI_Zeirit _
                        AndAlso m_TotalByZeirit(i).KAZEI_CD = PI_KazeiCd Then
                        iWkPos = i
                        Exit For
                    End If

                Next

            End If

            ' Lines of 1,000 and 2,000 with the same tax class and rate 10 end up as one group
            ' with KIN 3,000. KAZEI_RM is kept from the first line of a group, and later lines add
            ' only KIN, ZEIOFF and ZEI.
            If iWkPos = -1 Then
                '-- 見つからなかった場合（追加）
                typWkTotal.Initialize()
                typWkTotal.ZEIRIT = PI_Zeirit
                typWkTotal.KAZEI_CD = PI_KazeiCd
                typWkTotal.KAZEI_RM = PI_KazeiRm
                typWkTotal.KIN = PI_Kin
                typWkTotal.ZEIOFF = PI_Zeioff
                typWkTotal.ZEI = PI_LineZei
                m_TotalByZeirit.Add(typWkTotal)

            Else
                '-- 見つかった場合（加算）
                typWkTotal = m_TotalByZeirit(iWkPos)
                '-- 金額
                typWkTotal.KIN += PI_Kin
                '-- 金額（税抜）
                typWkTotal.ZEIOFF += PI_Zeioff
                '-- 消費税
                typWkTotal.ZEI += PI_LineZei

                m_TotalByZeirit(iWkPos) = typWkTotal
            End If

            AddToTotalByZeirit = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try

    End Function


    ''' <summary>
    ''' 行別消費税の自動計算
    ''' </summary>
    ''' <param name="PI_Kin">金額</param>
    ''' <param name="PI_TaxProcFl">税処理区分</param>
    ''' <param name="PI_TaxHsuFl">消費税端数処理区分</param>
    ''' <param name="PI_Zeirit">消費税率</param>
    ''' <param name="PO_Zeioff">金額（税抜）</param>
    ''' <param name="PO_Zei">行別消費税</param>
    ''' <param name="PO_ErrMsg">エラーの場合メッセージ</param>
    ''' <returns>0:正常終了 0以外 異常終了</returns>
    ''' <remarks></remarks>
    Public Function AutoCalc_LineZei(ByVal PI_Kin As Decimal, _
                                     ByVal PI_TaxProcFl As FKDef.genmTaxProcFl, _
                                     ByVal PI_TaxHsuFl As FKDef.genmTaxHsuFl, _
                                     ByVal PI_Zeirit As Integer, _
                                     ByRef PO_Zeioff As Decimal, _
                                     ByRef PO_Zei As Decimal, _
                                     ByRef PO_ErrMsg As String) As Integer

        AutoCalc_LineZei = -255

        Dim bln_OverFlww As Boolean = False

        Dim decZei As Decimal = 0
        Dim decZeiOff As Decimal = 0

        Try
            ' DenUti treats the amount as tax-inclusive, and the three exclusive modes add tax
            ' outside it. Any other TAX_PROC_FL counts as untaxed, with ZEIOFF equal to the amount
            ' and ZEI 0.
            Select Case PI_TaxProcFl
                Case FKDef.genmTaxProcFl.DenUti
                    '-- 内税
                    Call COM07_CalcZeiOff(PI_Kin, PI_Zeirit, Com07_Zeikbn.Uti, PI_TaxHsuFl, decZeiOff, decZei)

                Case FKDef.genmTaxProcFl.SeiqSoto, FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                    '-- 外税
                    Call COM07_CalcZeiOff(PI_Kin, PI_Zeirit, Com07_Zeikbn.Soto, PI_TaxHsuFl, decZeiOff, decZei)

                Case Else
                    '-- 免税
                    decZeiOff = PI_Kin
                    decZei = 0

            End Select
            ' A result outside plus or minus 99,999,999,999 counts as overflow. Exit Try skips the
            ' success code, so the result stays -255, and Finally zeroes both values and sets the
            ' overflow message.
            If decZei < -99999999999D OrElse decZei > 99999999999D OrElse _
               decZeiOff < -99999999999D OrElse decZeiOff > 99999999999D Then
                bln_OverFlww = True
                Exit Try
            End If


            AutoCalc_LineZei = 0

        Catch ex As System.OverflowException
            ' Overflow raised by the arithmetic itself is handled the same way as the range check.
            bln_OverFlww = True

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            ' The outputs are assigned after the Try on every path, so callers always receive
            ' values. After an overflow, both are 0.
            If bln_OverFlww = True Then
                decZei = 0
                decZeiOff = 0
                PO_ErrMsg = "行別消費税の自動計算でオーバーフローしました。" & vbCrLf & _
                            "員数、重量、単価、原単価を確認して下さい。"
            End If
        End Try

        '-- 金額（税抜）
        PO_Zeioff = decZeiOff

        '-- 行別消費税
        PO_Zei = decZei

    End Function
#End Region

#Region "原単価試算関連"
    ''' <summary>
    ''' 最終仕入単価の取得
    ''' </summary>
    ''' <param name="PI_HinCd">商品コード</param>
    ''' <param name="PI_TaxProcFl">税処理区分</param>
    ''' <param name="PI_Zeirit">消費税率</param>
    ''' <param name="PI_TankaFl">単価フラグ</param>
    ''' <param name="PI_GenkaKjnYmd">原価試算基準日付</param>
    ''' <param name="PO_LastSirTnk"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Private Function GetLastSirTnk(ByVal PI_HinCd As String, _
                                    ByVal PI_TaxProcFl As FKDef.genmTaxProcFl, ByVal PI_Zeirit As Integer, _
                                    ByVal PI_TankaFl As FKDef.genmTankaFl, ByVal PI_GenkaKjnYmd As String, _
                                    ByRef PO_LastSirTnk As Decimal, ByRef PO_ErrMsg As String) As Integer

        GetLastSirTnk = -255

        Dim iRet As Integer
        Dim ssql As String

        Dim ds_WorkSir As System.Data.DataSet = Nothing

        Dim decSirTnk As Decimal = 0

        Try
            PO_LastSirTnk = 0
            PO_ErrMsg = ""

            '-- 最終仕入単価を求める
            ssql = ""
            ' TOP 1 together with the ORDER BY below picks this item's newest purchase line: the
            ' latest slip date first, then the highest DATA_NO, LINE_NO and MEI_SEQ.
            ssql += "SELECT TOP 1 "
            ssql += " SB.TANKA_ZEIOFF "
            ssql += "FROM "
            ssql += " D31_SIR_HD AS SH "
            ssql += " INNER JOIN D32_SIR_BD AS SB ON "
            ssql += "  (SH.KAISYA_CD = SB.KAISYA_CD AND "
            ssql += "   SH.DATA_NO = SB.DATA_NO) "
            ssql += " INNER JOIN C06_DENKU AS DN ON "
            ssql += "  (SB.KAISYA_CD = DN.KAISYA_CD AND "
            ssql += "   SB.DENKU_CD = DN.DENKU_CD) "
            ssql += " INNER JOIN M42_SIRSK AS SR ON "
            ssql += "  (SH.KAISYA_CD = SR.KAISYA_CD AND "
            ssql += "   SH.SIRSK_CD = SR.SIRSK_CD) "
            ssql += "WHERE "
            ssql += " SB.HIN_CD = '" & Trim(PI_HinCd).Replace("'", "''") & "' AND "
            ssql += " SB.TANKA_FL = " & CInt(PI_TankaFl) & " AND "
            ' The unit flag must match PI_TankaFl, and lines whose slip class has TANKA_UPD_FL
            ' equal to NoTnkUpd never count as the last purchase.
            ssql += " DN.TANKA_UPD_FL <> " & FKDef.genmTankaUpdFlKbn.NoTnkUpd & " AND "

            '-- 原価試算基準日付が指定されている場合
            If Trim(PI_GenkaKjnYmd) <> "" Then
                '-- 仕入データの伝票日付が原価試算基準日付以前のもの
                ssql += " SH.DEN_YMD <= '" & Com06_DayFmt(Com06_99toDD(PI_GenkaKjnYmd)).Replace("'", "''") & "' AND "
            End If

            '-- 会社コードが自社のもの
            ssql += " SH.KAISYA_CD = '" & gstrKaiCd & "' "
            ssql += "ORDER BY "
            ssql += " SH.DEN_YMD DESC, SH.DATA_NO DESC, SB.LINE_NO DESC, SB.MEI_SEQ DESC "

            ds_WorkSir = New System.Data.DataSet
            iRet = gcnnMain.ExecuteAdapter(ssql, ds_WorkSir, "")
            If iRet <> 0 Then
                ' Inv, which DeleteCartList treats as no matching row, counts as success with
                ' price 0. An item never purchased therefore gets cost 0 instead of an error.
                If iRet = Com01Def.Com01Err.Inv Then
                    GetLastSirTnk = 0
                    Exit Try
                Else
                    PO_ErrMsg = "最終仕入単価の取得に失敗しました。" & vbCrLf & _
                                "（仕入データ、伝区マスタ、仕入先マスタの読み込みエラー）"
                    Exit Try
                End If
            End If

            decSirTnk = ds_WorkSir.Tables(0).Rows(0)("TANKA_ZEIOFF")

            '-- 一括計上時は消費税込みの単価にする
            If PI_TaxProcFl = FKDef.genmTaxProcFl.DenUti Then
                ' TANKA_ZEIOFF is tax-exclusive. Under DenUti it is grossed up to match
                ' tax-inclusive sales amounts: 1,000 at rate 10 gives 1,100.
                decSirTnk = decSirTnk * (1 + (PI_Zeirit / 100))
            End If

            PO_LastSirTnk = decSirTnk
            GetLastSirTnk = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            Try
                If ds_WorkSir IsNot Nothing Then
                    ds_WorkSir.Dispose()
                    ds_WorkSir = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

    End Function

    ''' <summary>
    ''' 倉庫総平均単価の取得（在庫月報）
    ''' </summary>
    ''' <param name="PI_SoukoCd"></param>
    ''' <param name="PI_HinCd"></param>
    ''' <param name="PI_TankaFl"></param>
    ''' <param name="PI_IriSur"></param>
    ''' <param name="PI_TaxProcFl"></param>
    ''' <param name="PI_Zeirit"></param>
    ''' <param name="PI_GenkaKjnYmd"></param>
    ''' <param name="PO_SoukoAvgTnk"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CalcSoukoAvgTnk(ByVal PI_SoukoCd As String, ByVal PI_HinCd As String, _
                                      ByVal PI_TankaFl As FKDef.genmTankaFl, ByVal PI_IriSur As Decimal, _
                                      ByVal PI_TaxProcFl As FKDef.genmTaxProcFl, ByVal PI_Zeirit As Integer, _
                                      ByVal PI_GenkaKjnYmd As String, _
                                      ByRef PO_SoukoAvgTnk As Decimal, ByRef PO_ErrMsg As String) As Integer

        Dim iRet As Integer
        Dim gtypFK11ZaikoM As FK11.gtypFK11ZaikoM = New FK11.gtypFK11ZaikoM
        Dim gtypFK11RuikeiSum As FK11.gtypFK11RuikeiSum = New FK11.gtypFK11RuikeiSum

        Dim typZaikoYouhi As FKDef.genmZaikoYouhi

        Dim decSoukoHeihka As Decimal = 0

        CalcSoukoAvgTnk = -255

        Try
            '-- 初期化
            PO_SoukoAvgTnk = 0
            PO_ErrMsg = ""


            ' Codes are trimmed before the empty check, so codes made only of spaces also return
            ' -150 with price 0.
            PI_SoukoCd = Trim(PI_SoukoCd)
            PI_HinCd = Trim(PI_HinCd)

            '-- 倉庫コードまたは商品コードが空文字の場合処理終了
            If PI_SoukoCd = "" OrElse (PI_HinCd = "") Then
                CalcSoukoAvgTnk = -150
                Exit Try
            End If

            '-- 倉庫コードと商品コードを元に、在庫要否区分と在庫月報を求める
            iRet = FK11.Read_M53_SOUKO_HIN(PI_SoukoCd, PI_HinCd, gtypFK11ZaikoM, typZaikoYouhi, PO_ErrMsg)
            Select Case iRet
                ' Results 0 and 15 both go on to compute the average from the stock record as
                ' read. Any other result returns -255 with the message the read set.
                Case 0, 15
                    '-- 在庫月報から計算して取得を試みる

                    '-- 期首残以降の累計情報を取得
                    iRet = FK11.GetRuikeiSum(PI_SoukoCd, PI_HinCd, _
                                        gtypFK11ZaikoM.ST_KAZN_YMD, PI_GenkaKjnYmd, _
                                        gtypFK11RuikeiSum, PO_ErrMsg, "", 0, True)
                    ' Only a negative GetRuikeiSum result stops here. Positive results continue
                    ' with the sums as returned.
                    If iRet < 0 Then
                        Exit Try
                    End If

                    '-- 単価フラグによって、倉庫総平均単価を取得
                    Select Case PI_TankaFl
                        Case FKDef.genmTankaFl.parSur
                            '-- 総平均単価
                            If (gtypFK11ZaikoM.ST_KAZN_SUR + gtypFK11RuikeiSum.SUR) = 0 Then
                                decSoukoHeihka = 0
                            Else
                                ' The average is the opening tax-exclusive amount plus cumulative
                                ' ZEIOFF, divided by the opening quantity plus cumulative
                                ' quantity. For example, 10 units for 1,000 plus 5 units for 650
                                ' gives 1,650 / 15 = 110. A total quantity of zero gives 0 instead
                                ' of dividing.
                                decSoukoHeihka = (gtypFK11ZaikoM.ST_KAZN_KIN_NUKI + gtypFK11RuikeiSum.ZEIOFF) / _
                                                 (gtypFK11ZaikoM.ST_KAZN_SUR + gtypFK11RuikeiSum.SUR)
                            End If
                        ' Any other unit flag leaves the average at 0, so the case multiplication
                        ' below also yields 0.
                        Case Else
                    End Select


                    '-- 一括計上の場合は、消費税を求めて加算（必要かどうかは使われてみないと分からないが取り敢えず）
                    If PI_TaxProcFl = FKDef.genmTaxProcFl.DenUti Then
                        ' Under DenUti, an average of 110 at rate 10 becomes 121.
                        decSoukoHeihka = decSoukoHeihka * (1 + (PI_Zeirit / 100))
                    End If

                    '-- 小数点以下の端数処理
                    decSoukoHeihka = COM07_RoundDecimal(decSoukoHeihka, gKetaTANKA_SYOSU_CALC, Com07_RoundKbn.UpDown, False)

                    '-- ケース単位の場合は入数増し
                    If PI_TankaFl = FKDef.genmTankaFl.parCase Then
                        ' The per-unit average was rounded to gKetaTANKA_SYOSU_CALC decimals
                        ' before this multiplication, so the case price is the rounded unit price
                        ' times the count per case.
                        decSoukoHeihka = decSoukoHeihka * PI_IriSur
                    End If

                    '-- 値をセット
                    PO_SoukoAvgTnk = decSoukoHeihka

                    '-- 正常終了
                    CalcSoukoAvgTnk = 0
                    Exit Try

                Case Else
                    Exit Try

            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try


    End Function


    ''' <summary>
    '''  自動計算（原価）
    ''' </summary>
    ''' <param name="PI_Sur">数量</param>
    ''' <param name="PI_GenTanka">原単価（仕入原価）</param>
    ''' <param name="PI_KngHsuFl">金額端数処理フラグ</param>
    ''' <param name="PO_Genka">原価</param>
    ''' <param name="PO_ErrMsg">エラーの場合メッセージ</param>
    ''' <returns>0:正常終了 0以外 異常終了</returns>
    ''' <remarks></remarks>
    Public Function AutoCalc_Genka(ByVal PI_Sur As Decimal, _
                                   ByVal PI_GenTanka As Decimal, _
                                   ByVal PI_KngHsuFl As FKDef.genmKngHsuFl, _
                                   ByRef PO_Genka As Decimal, _
                                   ByRef PO_ErrMsg As String) As Integer

        Dim bln_OverFlww As Boolean = False

        AutoCalc_Genka = -255

        Dim decGenka As Decimal = 0

        Try
            ' Quantity times cost unit price is rounded to a whole amount by PI_KngHsuFl. For
            ' example, 3 × 123.45 = 370.35 becomes 370 or 371 depending on that mode.
            decGenka = COM07_RoundDecimal(PI_Sur * PI_GenTanka, 0, PI_KngHsuFl, False)

            ' The limit is the same plus or minus 99,999,999,999 as in AutoCalc_LineZei. Beyond
            ' it, the cost becomes 0 and the result stays -255.
            If decGenka < -99999999999D OrElse decGenka > 99999999999D Then
                bln_OverFlww = True
                Exit Try
            End If

            AutoCalc_Genka = 0

        Catch ex As System.OverflowException
            bln_OverFlww = True

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If bln_OverFlww = True Then
                decGenka = 0
                PO_ErrMsg = "原価の自動計算でオーバーフローしました。" & vbCrLf & _
                            "数量、原単価を確認して下さい。"
            End If
        End Try

        PO_Genka = decGenka

    End Function
#End Region

#Region "共通処理"
    ''' <summary>
    ''' 取込エラーリストへの追加
    ''' </summary>
    ''' <param name="PO_ImpErrLst"></param>
    ''' <param name="PI_LineNo"></param>
    ''' <param name="PI_ErrMsg"></param>
    ''' <remarks></remarks>
    Private Sub AddToImpErrLst(ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_LineNo As Integer, ByVal PI_ErrMsg As String)

        Dim itmErr As New typImpErr
        Dim iWkPos As Integer = -1

        ' Messages are grouped by row number: the first message for a row creates an entry, and
        ' later ones join it, so the log lists each row once.
        For i As Integer = 0 To PO_ImpErrLst.Count - 1
            If PO_ImpErrLst(i).LineNo = PI_LineNo Then
                iWkPos = i
                Exit For
            End If
        Next

        ' PO_ImpErrLst(iWkPos) returns a copy of the structure, but the copy shares the same
        ' Errors list object, so adding a message to it reaches the stored entry.
        If iWkPos = -1 Then
            '-- 見つからなかったので追加
            itmErr.Initialize()
            itmErr.LineNo = PI_LineNo
            itmErr.Errors.Add(PI_ErrMsg)
            PO_ImpErrLst.Add(itmErr)
        Else
            '-- 見つかった場合
            PO_ImpErrLst(iWkPos).Errors.Add(PI_ErrMsg)
        End If

    End Sub
#End Region

#Region "カートリスト削除"
    ''' <summary>
    ''' カートリストのデータ削除
    ''' </summary>
    ''' <param name="PI_frmSyori">処理中フォーム</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常終了 0以外 異常終了</returns>
    ''' <remarks></remarks>
    Private Function DeleteCartList(ByRef PI_frmSyori As FRM_COM09_001, _
                                    ByRef PO_ErrMsg As String) As Integer

        Dim iRet As Integer

        Dim i As Integer

        Dim lst_UpdRecordNo_Syori1 As New List(Of String)
        Dim lst_UpdRecordNo_Syori2 As New List(Of String)

        Dim ssql As New StringBuilder

        DeleteCartList = -255

        Try
            PO_ErrMsg = ""


            ' Every imported row is walked, not just the rows that became orders, so cancel and
            ' delete rows are also settled here. The bar starts at stage 2 scaled to the order
            ' count, then reports stage 3 per row against the row count.
            PI_frmSyori.ShowProgress(2, 0, m_JyuHdLst.Count)

            '-- 取込データ分ループ
            For i = 0 To m_ds_ImpJyu.Tables(0).Rows.Count - 1

                ' One StringBuilder serves every query in the loop, so it is emptied before each
                ' statement is built.
                ssql.Length = 0

                '-- カートリストの存在確認
                ssql.AppendLine("SELECT RECORD_NO FROM App_CartList WHERE RECORD_NO = '" & m_ds_ImpJyu.Tables(0).Rows(i)("RECORD_NO").ToString.Replace("'", "''") & "' ")

                Dim ds_Ctl As New DataSet

                ' The SELECT confirms the cart row still exists. LockErr means another process
                ' holds it, and Inv means it is gone; either stops the run with that RECORD_NO in
                ' the message, and DataImportJyu rolls everything back.
                iRet = gcnnMain.ExecuteAdapter(ssql.ToString, ds_Ctl, "")
                If iRet = Com01Def.Com01Err.LockErr Then
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません（レコードNo= " & m_ds_ImpJyu.Tables(0).Rows(i)("RECORD_NO") & "）"
                    Exit Try
                ElseIf iRet = Com01Def.Com01Err.Inv Then
                    '-- データがない
                    PO_ErrMsg = "他の端末または他の処理により削除されています（レコードNo= " & m_ds_ImpJyu.Tables(0).Rows(i)("RECORD_NO") & "）"
                    Exit Try
                ElseIf iRet <> 0 Then
                    PO_ErrMsg = "カートリストのロックに失敗しました（レコードNo= " & m_ds_ImpJyu.Tables(0).Rows(i)("RECORD_NO") & "）"
                    Exit Try
                End If

                ds_Ctl.Dispose()
                ds_Ctl = Nothing

                ' Cancel rows are kept with STATE 9, Torikomi and Del rows are deleted, and any
                ' other SYORI_FL leaves the cart row untouched.
                Select Case CType(m_ds_ImpJyu.Tables(0).Rows(i)("SYORI_FL"), MDL_F90_Main.enmSyoriFl)
                    Case MDL_F90_Main.enmSyoriFl.Cancel
                        ssql.Length = 0

                        ssql.AppendLine("UPDATE App_CartList SET STATE = 9 WHERE RECORD_NO = '" & m_ds_ImpJyu.Tables(0).Rows(i)("RECORD_NO").ToString.Replace("'", "''") & "'")

                        Dim ExecCnt As Integer = 0
                        iRet = gcnnMain.RunSql(ssql.ToString, ExecCnt)
                        If iRet <> 0 Then
                            PO_ErrMsg = "カートリストの状況の更新に失敗しました"
                            Exit Try
                        End If
                        '-- 件数カウントアップ（取消）
                        m_SyoriCnt.CartLstCancel += 1
                    Case MDL_F90_Main.enmSyoriFl.Torikomi, MDL_F90_Main.enmSyoriFl.Del

                        '-- 取込または削除の場合

                        ssql.Length = 0
                        ssql.AppendLine("DELETE FROM App_CartList WHERE RECORD_NO = '" & m_ds_ImpJyu.Tables(0).Rows(i)("RECORD_NO").ToString.Replace("'", "''") & "'")

                        Dim ExecCnt As Integer = 0
                        iRet = gcnnMain.RunSql(ssql.ToString, ExecCnt)
                        If iRet <> 0 Then
                            PO_ErrMsg = "カートリストの削除に失敗しました"
                            Exit Try
                        End If
                        '-- 件数カウントアップ（削除）
                        If CInt(m_ds_ImpJyu.Tables(0).Rows(i)("SYORI_FL")) = MDL_F90_Main.enmSyoriFl.Del Then
                            ' Only Del rows raise CartLstDel; deleting a Torikomi row adds to no
                            ' counter here.
                            m_SyoriCnt.CartLstDel += 1
                        End If

                    Case Else
                        '-- 何もしない

                End Select

                PI_frmSyori.ShowProgress(3, i + 1, m_ds_ImpJyu.Tables(0).Rows.Count)

                '-- 中止ボタンが押された場合処理終了
                System.Windows.Forms.Application.DoEvents()
                ' A cancel here also returns 100, and because this runs inside the import
                ' transaction, the orders inserted earlier are rolled back with it.
                If PI_frmSyori.CancelClicked = True Then
                    DeleteCartList = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If

            Next


            DeleteCartList = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

#End Region

End Module
