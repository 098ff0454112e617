' Builds the product stock list (商品在庫一覧表) and lets a row open the product ledger program.
' GetZanItiranData copies the search criteria from the form into the shared MDL_LZ11_Main.m_Joken,
' fills m_ds with tables through the loader for the chosen report type, and then edits those
' tables in place. ShowData then clones the hidden template sheet 0 of spdMain once for each
' non-empty table and writes its rows. A double-click reads codes from the clicked row, starts
' m_exePath_Zaidai with them and the m_Joken criteria as arguments, and then polls C14_ACTIVE_PG
' through ReadPgHandle until that program appears. ShowData and the double-click handler both
' depend on m_Joken and m_ds having been set first, and the long steps report progress and check
' for cancel through m_frmSyori.
Imports FarPoint.Win.Spread

Partial Public Class FRM_LZ11_001
    Inherits MiteRio.FRM_COM01_001

    '=========================================================
    '　プログラム名　　　：商品在庫一覧表（FRM_LZ11_001.vb）
    '
    '　機能・目的　　　　：商品在庫一覧表
    '
    '　作成情報　　　　　：v1.0.0
    '
    '=========================================================

    '----------------------------------------------------------------------------------------------
    '   機能      :   画面への表示処理を行う
    '   返り値    :   INTEGER　　0:正常終了　0以外：エラーあり
    '----------------------------------------------------------------------------------------------
    Private Function ShowData() As Integer

        'メッセージ変数
        Dim sErrMsg As String = ""

        Dim nRet As Integer
        ' Stays -255 on every exit except the normal Return, including cancel and a failed sheet
        ' copy.
        Dim nRtn As Integer = -255
        Try
            Dim sp As SheetView

            sp = spdMain.Sheets(0)
            ' Sheet 0 is the template that each copy is made from, so it stays in spdMain but
            ' hidden; the header texts set next are carried into every copy.
            sp.Visible = False
            sp.SheetName = C_XLS_SHEET_NM

            ' For HinSouko, columns 5 and 6 are headed as warehouse code and short name; otherwise
            ' column 5 follows HinJun (code order gives 商品コード, any other order gives 商品カナ) and
            ' column 6 is the product name.
            If MDL_LZ11_Main.m_Joken.Tyohyo = MDL_LZ11_001.TyohyoSyu.HinSouko Then
                sp.ColumnHeader.Cells(0, 5).Text = "倉庫コード"
                sp.ColumnHeader.Cells(0, 6).Text = "倉庫略名"
            Else
                If MDL_LZ11_Main.m_Joken.HinJun = MDL_LZ11_001.HinNarabi.Cd Then
                    sp.ColumnHeader.Cells(0, 5).Text = "商品コード"
                Else
                    sp.ColumnHeader.Cells(0, 5).Text = "商品カナ"
                End If
                sp.ColumnHeader.Cells(0, 6).Text = "商品名"
            End If
            sp = Nothing

            ' The bar is sized by the table count and is advanced once per table, including tables
            ' with no rows.
            MDL_LZ11_Main.m_frmSyori.SetBarValue(m_ds.Tables.Count, 0, 0)

            ' nRet counts the sheets added so far, and sheet 0 is the template, so after each Add
            ' the new sheet sits at index nRet.
            nRet = 0
            For i As Integer = 0 To m_ds.Tables.Count - 1
                ' An empty table adds no sheet, but it still advances the progress bar and checks
                ' for cancel below.
                If m_ds.Tables(i).Rows.Count <> 0 Then
                    nRet = nRet + 1

                    Dim NewSheet As SheetView = Nothing

                    '今表示されているのと同じシートを作成
                    NewSheet = CType((FarPoint.Win.Serializer.LoadObjectXml(GetType(SheetView),
                                    FarPoint.Win.Serializer.GetObjectXml(spdMain.Sheets(0), "CopySheet"), "CopySheet")), SheetView)
                    ' The copy is made by writing sheet 0 to XML and reading it back, so it keeps
                    ' the template's columns, styles and headers; if no sheet comes back, the
                    ' method ends with the message and -255.
                    If NewSheet Is Nothing Then
                        sErrMsg = "シートのコピーに失敗しました"
                        Exit Try
                    End If

                    ' Grouped reports name the sheet from the first row's GROUP_NM through
                    ' CheckSameSheetNm; the plain product report passes a full-width space
                    ' instead.
                    If MDL_LZ11_Main.m_Joken.Tyohyo <> MDL_LZ11_001.TyohyoSyu.Hin Then
                        NewSheet.SheetName = SpdComm.CheckSameSheetNm(spdMain, m_ds.Tables(i).Rows(0)("GROUP_NM"), False, 0)
                    Else
                        NewSheet.SheetName = SpdComm.CheckSameSheetNm(spdMain, "　", False, 0)
                    End If
                    NewSheet.Visible = True

                    spdMain.Sheets.Add(NewSheet)

                    ' Refers to the sheet just added, by the index explained where nRet is reset.
                    With spdMain.Sheets(nRet)

                        Dim nDtlRow As Integer = 0

                        For j As Integer = 0 To m_ds.Tables(i).Rows.Count - 1
                            ' One sheet row is appended per DataRow, so the sheet ends with the
                            ' same row order as the table, including the table's trailing total
                            ' rows.
                            .AddRows(.RowCount, 1)
                            nDtlRow = .RowCount - 1

                            ' Codes, names and dates get the text style, columns 10-15 the
                            ' quantity style, 9 and 17 the unit-price style, and 7, 16 and 18-24
                            ' the integer style.
                            .Cells(nDtlRow, 2, nDtlRow, 6).StyleName = C_STYLENAME_TEXT
                            .Cells(nDtlRow, 8).StyleName = C_STYLENAME_TEXT
                            .Cells(nDtlRow, 25).StyleName = C_STYLENAME_TEXT
                            .Cells(nDtlRow, 26).StyleName = C_STYLENAME_TEXT
                            .Cells(nDtlRow, 10, nDtlRow, 15).StyleName = C_STYLENAME_SUR
                            .Cells(nDtlRow, 9).StyleName = C_STYLENAME_TANKA
                            .Cells(nDtlRow, 17).StyleName = C_STYLENAME_TANKA
                            .Cells(nDtlRow, 7).StyleName = C_STYLENAME_INTEGER
                            .Cells(nDtlRow, 16).StyleName = C_STYLENAME_INTEGER
                            .Cells(nDtlRow, 18, nDtlRow, 24).StyleName = C_STYLENAME_INTEGER

                            ' Column 2 holds HIN_CD_HIHYOJI, which the double-click handler reads
                            ' back as the product code to pass on.
                            .Cells(nDtlRow, 2).Text = m_ds.Tables(i).Rows(j)("HIN_CD_HIHYOJI").ToString
                            .Cells(nDtlRow, 3).Text = m_ds.Tables(i).Rows(j)("GROUP_CD").ToString
                            .Cells(nDtlRow, 4).Text = m_ds.Tables(i).Rows(j)("GROUP_NM").ToString
                            .Cells(nDtlRow, 5).Text = m_ds.Tables(i).Rows(j)("HIN_CD").ToString
                            .Cells(nDtlRow, 6).Text = m_ds.Tables(i).Rows(j)("HIN_NM").ToString
                            ' Numbers go in through Value so that the number styles format them,
                            ' while codes, names and dates go in as Text.
                            .Cells(nDtlRow, 7).Value = m_ds.Tables(i).Rows(j)("HIRI_SUR")
                            .Cells(nDtlRow, 8).Text = m_ds.Tables(i).Rows(j)("TANA_HOU_NM").ToString
                            .Cells(nDtlRow, 9).Value = m_ds.Tables(i).Rows(j)("TANKA")
                            .Cells(nDtlRow, 10).Value = m_ds.Tables(i).Rows(j)("ZEN_ZAN_SUR")
                            .Cells(nDtlRow, 11).Value = m_ds.Tables(i).Rows(j)("SIR_SUR")
                            .Cells(nDtlRow, 12).Value = m_ds.Tables(i).Rows(j)("URI_SUR")
                            .Cells(nDtlRow, 13).Value = m_ds.Tables(i).Rows(j)("NYU_SUR")
                            .Cells(nDtlRow, 14).Value = m_ds.Tables(i).Rows(j)("SYU_SUR")
                            .Cells(nDtlRow, 15).Value = m_ds.Tables(i).Rows(j)("KON_ZAN_SUR")
                            .Cells(nDtlRow, 16).Value = m_ds.Tables(i).Rows(j)("KON_ZAN_KIN")
                            .Cells(nDtlRow, 17).Value = m_ds.Tables(i).Rows(j)("CASE_TANKA")
                            .Cells(nDtlRow, 18).Value = m_ds.Tables(i).Rows(j)("CASE_ZEN_ZAN_SUR")
                            .Cells(nDtlRow, 19).Value = m_ds.Tables(i).Rows(j)("CASE_SIR_SUR")
                            .Cells(nDtlRow, 20).Value = m_ds.Tables(i).Rows(j)("CASE_URI_SUR")
                            .Cells(nDtlRow, 21).Value = m_ds.Tables(i).Rows(j)("CASE_NYU_SUR")
                            .Cells(nDtlRow, 22).Value = m_ds.Tables(i).Rows(j)("CASE_SYU_SUR")
                            .Cells(nDtlRow, 23).Value = m_ds.Tables(i).Rows(j)("CASE_KON_ZAN_SUR")
                            .Cells(nDtlRow, 24).Value = m_ds.Tables(i).Rows(j)("CASE_KON_ZAN_KIN")
                            .Cells(nDtlRow, 25).Text = m_ds.Tables(i).Rows(j)("LAST_SIR_YMD").ToString
                            .Cells(nDtlRow, 26).Text = m_ds.Tables(i).Rows(j)("LAST_URI_YMD").ToString
                        Next j

                        ' On grouped reports the last table ends with two total rows, while every
                        ' other table ends with one; those rows are frozen at the bottom so they
                        ' stay visible when scrolling, and they take the total colours.
                        If MDL_LZ11_Main.m_Joken.Tyohyo <> MDL_LZ11_001.TyohyoSyu.Hin _
                            And i = m_ds.Tables.Count - 1 Then

                            .FrozenTrailingRowCount = 2
                            .Cells((.RowCount - 2), 0, (.RowCount - 1), .ColumnCount - 1).BackColor = gcolorGokeiBack
                            .Cells((.RowCount - 2), 0, (.RowCount - 1), .ColumnCount - 1).ForeColor = gcolorGokeiFore
                        Else
                            .FrozenTrailingRowCount = 1
                            .Cells((.RowCount - 1), 0, (.RowCount - 1), .ColumnCount - 1).BackColor = gcolorGokeiBack
                            .Cells((.RowCount - 1), 0, (.RowCount - 1), .ColumnCount - 1).ForeColor = gcolorGokeiFore
                        End If

                    End With

                End If

                MDL_LZ11_Main.m_frmSyori.CountUp(2)
                Application.DoEvents()

                ' Cancelling between tables ends with the 中止 message and -255, leaving the sheets
                ' added so far in place.
                If MDL_LZ11_Main.m_frmSyori.CancelClicked = True Then
                    sErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            Next i

            ' Reached only when every table was processed; the Return skips the Finally message
            ' because sErrMsg is still empty.
            nRtn = C_OK

            Return nRtn

        Catch ex As System.Exception
            ' Frame 0 of a new StackTrace is this method, so the message ends with the class and
            ' method name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name
        Finally
            ' All failures, cancel included, are reported here once; callers only see the return
            ' code.
            If sErrMsg <> "" Then
                'エラーメッセージボックスを表示する
                MessageBox.Show(sErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return nRtn

    End Function

    ''' <summary>
    ''' Opens the product ledger for the double-clicked row, passing the row's codes and the current
    ''' criteria as command-line arguments.
    ''' </summary>
    Private Sub spdMain_CellDoubleClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdMain.CellDoubleClick
        'メッセージ変数
        Dim sErrMsg As String = ""
        Dim nCtr As Integer
        Dim nRet As Integer
        Dim nPgHandle As IntPtr
        Dim sArg As String
        Dim sPcName As String
        Dim sPgId As String

        Try
            ' Without the permission for the ledger, the click does nothing and shows no message.
            If FK01_Kengen_CanUse(m_nKyokaKbn_Zaidai) = False Then
                Exit Sub
            End If

            Dim strGroupCd As String
            Dim strHinCdHyoji As String

            ' Where the codes come from depends on the report type: SoukoHin takes the group code
            ' from column 3, and HinSouko takes it from column 5, which that report heads as the
            ' warehouse code. A row with no code in column 2, such as a total row, is ignored.
            If MDL_LZ11_Main.m_Joken.Tyohyo = MDL_LZ11_001.TyohyoSyu.SoukoHin Then
                strGroupCd = Trim(spdMain.ActiveSheet.Cells(e.Row, 3).Text)
                strHinCdHyoji = Trim(spdMain.ActiveSheet.Cells(e.Row, 2).Text)
                If strHinCdHyoji = "" Then Exit Sub
            ElseIf MDL_LZ11_Main.m_Joken.Tyohyo = MDL_LZ11_001.TyohyoSyu.HinSouko Then
                strHinCdHyoji = Trim(spdMain.ActiveSheet.Cells(e.Row, 2).Text)
                If strHinCdHyoji = "" Then Exit Sub
                strGroupCd = Trim(spdMain.ActiveSheet.Cells(e.Row, 5).Text)
            Else
                ' Two double-quote characters, so that the group slot of the space-separated
                ' argument list stays an empty argument rather than disappearing.
                strGroupCd = """"""
                strHinCdHyoji = Trim(spdMain.ActiveSheet.Cells(e.Row, 2).Text)
                If strHinCdHyoji = "" Then Exit Sub
            End If

            ' The form stays disabled until the Finally block, which runs even on the early Exit
            ' Sub paths.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            Dim strSokJcd As String = ""
            ' An empty warehouse business code is sent as the word Blank so that the last argument
            ' position is still filled.
            If MDL_LZ11_Main.m_Joken.SokJigyouCd = "" Then
                strSokJcd = "Blank"
            Else
                strSokJcd = MDL_LZ11_Main.m_Joken.SokJigyouCd
            End If

            ' Argument order: company, input user, terminal, terminal name, a fixed 0, group code,
            ' product code, period from, period to, HinJun as a number, warehouse business code.
            sArg = gstrKaiCd & Space(1) &
                gstrInpMan & Space(1) &
                gstrTanmatu & Space(1) &
                gstrTanmatuName & Space(1) & "0" & Space(1) &
                strGroupCd & Space(1) &
                strHinCdHyoji & Space(1) &
                MDL_LZ11_Main.m_Joken.KikanFr & Space(1) &
                MDL_LZ11_Main.m_Joken.KikanTo & Space(1) &
                CStr(MDL_LZ11_Main.m_Joken.HinJun) & Space(1) &
                strSokJcd

            '商品台帳は起動しているかチェックする
            nRet = FK01_FncCheckHyojiPG(C_HINDAI_PGID, nPgHandle, sErrMsg)
            ' A negative result is an error whose text, if any, FK01_FncCheckHyojiPG left in
            ' sErrMsg for the Finally block.
            If nRet < C_OK Then
                Exit Sub
            End If
            ' A result of 15 means the ledger is already on screen here, so a second copy is not
            ' started.
            If nRet = 15 Then
                MessageBox.Show("商品台帳は表示中です。先に閉じてください", C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            sPcName = ""
            sPgId = ""

            nRet = FK01_FncEntry_PGID(C_HINDAI_PGID, sPcName, sPgId, sErrMsg, False)
            If nRet <> C_OK Then
                ' A positive result means another terminal holds the program entry, and sPgId
                ' names it in the message.
                If nRet > C_OK Then
                    sErrMsg = "他の端末で 『" & sPgId & "』 が起動されているため、" & vbNewLine &
                                "この端末で 『商品台帳』 を起動することはできません。"
                End If
                Exit Sub
            End If

            Dim pc As System.Diagnostics.Process
            pc = Process.Start(m_exePath_Zaidai, sArg)
            ' Process.Start can return Nothing when no new process is started; this is treated as
            ' a failure.
            If pc Is Nothing Then
                sErrMsg = "プログラムの起動に失敗しました。" & vbNewLine & sErrMsg
                Exit Sub
            End If
            ' Disposing only releases the Process object; the launched program keeps running.
            pc.Dispose()

            ' Polls every 100 ms. Each "not yet" (15) counts once, and the loop gives up after 51
            ' of them, about 5 seconds, without a message.
            nCtr = 0
            Do
                Call System.Threading.Thread.Sleep(100)
                nRet = ReadPgHandle(C_HINDAI_PGID, sErrMsg)
                If nRet = C_OK Then
                    Exit Do
                ElseIf nRet = 15 Then
                    nCtr = nCtr + 1
                    If nCtr > 50 Then
                        Exit Do
                    End If
                Else
                    'エラーの場合は復帰（復帰前にエラーメッセージ出力）
                    sErrMsg = ""
                    ' ReadPgHandle has already shown its own message box, which is why sErrMsg was
                    ' cleared so the Finally block does not show a second one.
                    Exit Sub
                End If
            Loop

        Catch ex As System.Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name
        Finally
            ' Re-enables the form and restores the cursor on every exit path, including permission
            ' and validation exits.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If sErrMsg <> "" Then
                'エラーメッセージボックスを表示する
                MessageBox.Show(sErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '----------------------------------------------------------------------------------------------
    '   機能      :   共有のc14_active_pgテーブルにアクセス
    '               対象PG(この場合、商品台帳)を起動しているか確認
    '   引数      :   IN   PI_PgId     プログラムID
    '               INOUT  PO_ErrMsg   エラー時：エラーメッセージ
    '   返り値    :   INTEGER　　0:正常終了　15：未起動（エラーではない）0以外：エラーあり
    '----------------------------------------------------------------------------------------------
    Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer

        Dim ds As DataSet = Nothing

        Dim strSql As String
        Dim ret As Com01Err
        Dim nRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            ' A blank ID, even after trimming, is rejected with a message and the -255 result.
            PI_PgId = Trim(PI_PgId)

            PO_ErrMsg = ""

            'エラーチェック
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If

            'アクティブPGから、対象PGがあるか調査
            strSql = ""
            ' Looks for a row for this program, terminal and company with a non-zero handle; the
            ' dataset is never read, and only the result code from ExecuteAdapter matters.
            strSql = strSql & "SELECT HWND FROM C14_ACTIVE_PG "
            strSql = strSql & " WHERE"
            strSql = strSql & "   HWND <> 0 AND "
            ' Single quotes are doubled so that each value stays inside its SQL string literal.
            strSql = strSql & "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSql = strSql & "   TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
            strSql = strSql & "   KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            ds = New DataSet
            ret = gcnnMain.ExecuteAdapter(strSql, ds, "")
            ' Any code below Com01Err.Suc is a read failure and returns -255 with a message.
            If ret < Com01Err.Suc Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Try
            End If

            ' Com01Err.Inv is mapped to 15, which the double-click loop treats as "not started
            ' yet" and retries.
            If ret = Com01Err.Inv Then
                nRtn = 15
                Exit Try
            End If

            nRtn = C_OK

            Return nRtn

        Catch ex As System.Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name
        Finally
            ' Shows its own message box on error, so callers must not show the same text again.
            If PO_ErrMsg <> "" Then
                'エラーメッセージボックスを表示する
                MessageBox.Show(PO_ErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return nRtn

    End Function

    '----------------------------------------------------------------------------------------------
    '   機能      :   メイン出力選択データを取得する
    '               ※<主処理>使用
    '   返り値    :   INTEGER　　0:正常終了　0以外：エラーあり
    '----------------------------------------------------------------------------------------------
    Private Function GetZanItiranData() As Integer
        'メッセージ変数
        Dim sErrMsg As String = ""

        Dim nRet As Integer
        Dim nRtn As Integer = -255

        Try
            '入力条件エリアの設定
            MDL_LZ11_Main.m_Joken.Tyohyo = cboTyohyo.SelectedIndex
            ' Tyohyo on the previous line and HinJun here are combo box indexes, so the item order
            ' in cboTyohyo and cboHinNarabi must match the TyohyoSyu and HinNarabi values.
            MDL_LZ11_Main.m_Joken.HinJun = cboHinNarabi.SelectedIndex
            MDL_LZ11_Main.m_Joken.KikanFr = Trim$(txtKikanFr.Text)
            MDL_LZ11_Main.m_Joken.KikanTo = Trim$(txtKikanTo.Text)
            MDL_LZ11_Main.m_Joken.HinCdFr = Trim$(txtHinCdFr.Text)
            MDL_LZ11_Main.m_Joken.HinCdTo = Trim$(txtHinCdTo.Text)

            ' The indexes 1-6 line up with the levels that the Bnr1Hin to Bnr6Hin cases pass to
            ' GetData_BnrHin.
            MDL_LZ11_Main.m_Joken.BnrCd(1) = Trim$(txtBnrCd1.Text)
            MDL_LZ11_Main.m_Joken.BnrCd(2) = Trim$(txtBnrCd2.Text)
            MDL_LZ11_Main.m_Joken.BnrCd(3) = Trim$(txtBnrCd3.Text)
            MDL_LZ11_Main.m_Joken.BnrCd(4) = Trim$(txtBnrCd4.Text)
            MDL_LZ11_Main.m_Joken.BnrCd(5) = Trim$(txtBnrCd5.Text)
            MDL_LZ11_Main.m_Joken.BnrCd(6) = Trim$(txtBnrCd6.Text)

            ' The work table has to be built before any GetData loader runs; on failure its
            ' message is shown and -255 returned.
            nRet = FncMakeWkTbl_1(sErrMsg)
            If nRet <> C_OK Then
                Exit Try
            End If

            MDL_LZ11_Main.m_frmSyori.SetBarValue(1, 0, 0)

            ' The previous result set is released before reloading, so ShowData only ever sees the
            ' tables from this run.
            If Not m_ds Is Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
            m_ds = New DataSet

            ' Classification reports share one loader and differ only in the level number passed.
            Select Case MDL_LZ11_Main.m_Joken.Tyohyo
                Case Is = MDL_LZ11_001.TyohyoSyu.Hin
                    nRet = GetData_Hin(m_ds, sErrMsg)

                Case Is = MDL_LZ11_001.TyohyoSyu.SoukoHin
                    nRet = GetData_SoukoHin(m_ds, sErrMsg)

                Case Is = MDL_LZ11_001.TyohyoSyu.HinSouko
                    nRet = GetData_HinSouko(m_ds, sErrMsg)

                Case Is = MDL_LZ11_001.TyohyoSyu.Bnr1Hin
                    nRet = GetData_BnrHin(1, m_ds, sErrMsg)

                Case Is = MDL_LZ11_001.TyohyoSyu.Bnr2Hin
                    nRet = GetData_BnrHin(2, m_ds, sErrMsg)

                Case Is = MDL_LZ11_001.TyohyoSyu.Bnr3Hin
                    nRet = GetData_BnrHin(3, m_ds, sErrMsg)

                Case Is = MDL_LZ11_001.TyohyoSyu.Bnr4Hin
                    nRet = GetData_BnrHin(4, m_ds, sErrMsg)

                Case Is = MDL_LZ11_001.TyohyoSyu.Bnr5Hin
                    nRet = GetData_BnrHin(5, m_ds, sErrMsg)

                Case Is = MDL_LZ11_001.TyohyoSyu.Bnr6Hin
                    nRet = GetData_BnrHin(6, m_ds, sErrMsg)

            End Select

            ' Only a negative result stops here; a report type outside these cases leaves nRet at
            ' the C_OK from FncMakeWkTbl_1, and m_ds stays without tables.
            If nRet < 0 Then
                Exit Try
            End If

            MDL_LZ11_Main.m_frmSyori.CountUp(1)
            Application.DoEvents()

            If MDL_LZ11_Main.m_frmSyori.CancelClicked = True Then
                sErrMsg = "処理を中止しました。"
                Exit Try
            End If

            ' When a digit count is set, rows are merged by the leading part of the product code
            ' before the unit prices are edited.
            If MDL_LZ11_Main.m_Joken.Keta <> "" Then
                If MDL_LZ11_Main.m_Joken.Tyohyo <> MDL_LZ11_001.TyohyoSyu.HinSouko Then
                    EditData_KetaSyukei()
                Else
                    EditData_KetaSyukei_HinSouko()
                End If
            End If

            ' Product and classification reports use EditData_Tanka, and warehouse-based reports
            ' use the per-warehouse version.
            Select Case MDL_LZ11_Main.m_Joken.Tyohyo
                Case MDL_LZ11_001.TyohyoSyu.Hin,
                     MDL_LZ11_001.TyohyoSyu.Bnr1Hin, MDL_LZ11_001.TyohyoSyu.Bnr2Hin, MDL_LZ11_001.TyohyoSyu.Bnr3Hin,
                     MDL_LZ11_001.TyohyoSyu.Bnr4Hin, MDL_LZ11_001.TyohyoSyu.Bnr5Hin, MDL_LZ11_001.TyohyoSyu.Bnr6Hin

                    EditData_Tanka()

                Case Else

                    EditData_Tanka_SoukoBetu()

            End Select

            ' Case totals are filled only when the case-quantity option is enabled.
            If gunyUSE_IRISU_CASE = genmKyokaKbn.Ari Then

                EditData_CaseKei()

            End If

            ' Dates are formatted last, after all merging, so the rows that ShowData writes are
            ' final.
            EditData_DayFormat()

            nRtn = C_OK

            Return nRtn

        Catch ex As System.Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name
        Finally
            If sErrMsg <> "" Then
                'エラーメッセージボックスを表示する
                MessageBox.Show(sErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return nRtn

    End Function


    '----------------------------------------------------------------------------------------------
    '   機能      :   商品ごとを工夫した品番ごとにLoop
    '               ※<主処理>使用
    '----------------------------------------------------------------------------------------------
    Private Sub EditData_KetaSyukei()
        ' This initial value is always overwritten from row 0 before it is compared.
        Dim strHinCdKai As String = "12345678901234567890"
        Dim nRowCount As Integer = 0

        For i As Integer = 0 To m_ds.Tables.Count - 1
            With m_ds.Tables(i)
                nRowCount = 0
                ' Each table needs at least one row, since row 0 opens the first group. Keta is a
                ' string, converted here to the prefix length.
                strHinCdKai = Strings.Left(.Rows(0)("HIN_CD"), MDL_LZ11_Main.m_Joken.Keta)
                Dim k As Integer = 1
                ' k only advances when a row is not merged, because RemoveAt moves the next row
                ' into position k.
                Do While k < .Rows.Count
                    ' A blank HIN_CD marks the start of the total rows, which are never merged.
                    If Trim$(.Rows(k)("HIN_CD")) = "" Then
                        '合計行にきた
                        Exit Do
                    ElseIf strHinCdKai = Strings.Left(.Rows(k)("HIN_CD"), MDL_LZ11_Main.m_Joken.Keta) Then
                        '同じ品番なら集計
                        .Rows(nRowCount)("ZEN_ZAN_SUR") = Decimal.Add(.Rows(nRowCount)("ZEN_ZAN_SUR"), .Rows(k)("ZEN_ZAN_SUR"))
                        ' Only these seven quantity and amount columns are summed; HIRI_SUR, the
                        ' unit prices and the CASE_ columns keep the group head's values.
                        .Rows(nRowCount)("SIR_SUR") = Decimal.Add(.Rows(nRowCount)("SIR_SUR"), .Rows(k)("SIR_SUR"))
                        .Rows(nRowCount)("URI_SUR") = Decimal.Add(.Rows(nRowCount)("URI_SUR"), .Rows(k)("URI_SUR"))
                        .Rows(nRowCount)("NYU_SUR") = Decimal.Add(.Rows(nRowCount)("NYU_SUR"), .Rows(k)("NYU_SUR"))
                        .Rows(nRowCount)("SYU_SUR") = Decimal.Add(.Rows(nRowCount)("SYU_SUR"), .Rows(k)("SYU_SUR"))
                        .Rows(nRowCount)("KON_ZAN_SUR") = Decimal.Add(.Rows(nRowCount)("KON_ZAN_SUR"), .Rows(k)("KON_ZAN_SUR"))
                        .Rows(nRowCount)("KON_ZAN_KIN") = Decimal.Add(.Rows(nRowCount)("KON_ZAN_KIN"), .Rows(k)("KON_ZAN_KIN"))
                        .Rows.RemoveAt(k)
                    Else
                        ' A new group opens only while k is below Count - 2; a row in the last two
                        ' positions is stepped over without becoming a group head. Example with
                        ' Keta 3 and codes ABC01, ABC02, ABD01, ABD02 and a blank: ABC02 merges
                        ' into row 0, ABD01 opens a group at k = 1, ABD02 merges into it, and the
                        ' blank ends the loop.
                        If k < .Rows.Count - 2 Then
                            '次の品番にきた
                            nRowCount = k
                            strHinCdKai = Strings.Left(.Rows(nRowCount)("HIN_CD"), MDL_LZ11_Main.m_Joken.Keta)
                        End If
                        k = k + 1
                    End If
                Loop
                '表示品番変換
                For k = 0 To .Rows.Count - 1
                    ' Every remaining row, including the total rows, is cut to the prefix, so the
                    ' example above shows ABC and ABD.
                    .Rows(k)("HIN_CD") = Strings.Left(.Rows(k)("HIN_CD"), MDL_LZ11_Main.m_Joken.Keta)
                    ' A zero current balance skips the division and leaves the loaded TANKA;
                    ' otherwise the unit price becomes amount divided by quantity (e.g. 1000 / 3 =
                    ' 333.33…), passed to COM07_RoundDecimal with the display decimals and
                    ' Com07_RoundKbn.Down.
                    If CDec(.Rows(k)("KON_ZAN_SUR")) <> 0 Then
                        .Rows(k)("TANKA") = COM07_RoundDecimal(CDec(.Rows(k)("KON_ZAN_KIN")) / CDec(.Rows(k)("KON_ZAN_SUR")), gKetaTANKA_SYOSU_DISP, Com07_RoundKbn.Down, False)
                    End If
                Next k
            End With
        Next i

    End Sub

End Class
