Imports System.Globalization
Imports FarPoint.Win.Spread

''' <summary>
''' 出荷指示書: 画面の条件（発行区分、納期、受注No、変更日）と詳細設定（FRM_DL02_002）の条件で受注を一覧し
''' （GetData_Denpyo）、発行にチェックした受注の出荷指示書をテンプレートに印字して印刷し（GetData_Meisai）、
''' 発行済にする（Update_DENHA_FL）。F5 検索、F6 全選択、F7 全解除、F10 印刷、F12 終了。
''' </summary>
Public Class FRM_DL02_001

    ''' <summary>一覧の列（先頭の発行チェックの後）: GetData_Denpyo の列と見出し</summary>
    Private Shared ReadOnly s_Cols As String(,) = {{"DEN_YMD", "受注日"}, {"JYU_NO", "受注No"}, {"TOKSK_CD", "得意先"},
        {"TOKSK_NM1", "得意先名"}, {"NOUNYU_NM1", "納入先名"}, {"NOUKI_YMD", "納期"}, {"TAN_RM", "担当者"}, {"INPMAN_RM", "入力者"}}
    ''' <summary>1ページに印字する明細の行数（テンプレートの明細欄）</summary>
    Private Const C_MEISAI_ROWS As Integer = 10
    ''' <summary>テンプレートのシート名、帳票名</summary>
    Private Const C_SHEET_NM As String = "出荷指示書"

    Private ReadOnly m_ds As New DataSet

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub FRM_DL02_001_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        'PG活性
        Dim strErrMsg As String = ""
        If FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg) < 0 Then
            MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' The items are added in enmHakkoKbn order, so a combo index and an enum value stand for
        ' each other: the assignment below sets the index from the enum, and SetJoken casts the
        ' index back.
        cboHakkoKbn.AddList("すべて", MDL_DL02_001.enmHakkoKbn.All)
        cboHakkoKbn.AddList("未発行", MDL_DL02_001.enmHakkoKbn.Yet)
        cboHakkoKbn.AddList("発行済", MDL_DL02_001.enmHakkoKbn.Already)

        '条件の初期値（共有設定は運用設定から）
        m_Joken.Initialize()
        cboHakkoKbn.SelectedIndex = m_Joken.HakkoKbn
        chkPreview.Checked = True

        btnF5.Text = "検索"
        btnF6.Text = "全選択"
        btnF7.Text = "全解除"
        btnF9.Text = ""
        btnF10.Text = "印刷"
        ' F8, F9 and F11 are marked out of use; F5, F6, F7 and F10 keep the handlers below.
        For Each idx As SyoriBtnIdxCom In New SyoriBtnIdxCom() {SyoriBtnIdxCom.F8, SyoriBtnIdxCom.F9, SyoriBtnIdxCom.F11}
            SyoriBtnChg(idx, SyoriBtnState.OutOfUse)
        Next
        ' The columns are defined once, at load; ReadData later changes only the row count and the
        ' cell values.
        SetSpdDefine()
        Me.ActiveControl = cboHakkoKbn
    End Sub

    ''' <summary>一覧の列: 発行チェックと受注の列（読み取りのみ）</summary>
    Private Sub SetSpdDefine()
        ' Column 0 is the issue check box and the s_Cols entries start at column 1, so eight
        ' entries give nine columns; every loop over s_Cols adds one to its index.
        Dim sht As SheetView = spdBody.ActiveSheet
        sht.RowCount = 0
        sht.ColumnCount = s_Cols.GetLength(0) + 1
        sht.Columns(0).Label = "発行"
        sht.Columns(0).CellType = New CellType.CheckBoxCellType()
        sht.Columns(0).Width = 40
        For c As Integer = 0 To s_Cols.GetLength(0) - 1
            sht.Columns(c + 1).Label = s_Cols(c, 1)
            ' Only column 0 stays editable, so the user can tick rows but cannot change order
            ' data.
            sht.Columns(c + 1).Locked = True
            ' Columns whose key ends in "_NM1" (TOKSK_NM1, NOUNYU_NM1) are 170 wide; the others
            ' are 90.
            sht.Columns(c + 1).Width = If(s_Cols(c, 0).EndsWith("_NM1"), 170, 90)
        Next
    End Sub

    ''' <summary>詳細設定: OK なら一覧を読み直す</summary>
    Private Sub btnSyosai_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSyosai.Click
        Using frm As New FRM_DL02_002
            ' If the new dialog already carries Abort before it is shown, it is disposed without
            ' being displayed.
            If frm.DialogResult = DialogResult.Abort Then Exit Sub
            ' Only OK re-runs the search, so conditions changed in the dialog show in the list at
            ' once; any other result leaves the list as it is.
            If frm.ShowDialog(Me) = DialogResult.OK Then SubF5Syori()
        End Using
    End Sub

    ''' <summary>F5 検索</summary>
    Protected Overrides Sub SubF5Syori()
        ' Every failure sets strErrMsg and leaves the Try; the Finally block is the single place
        ' that restores the cursor and shows the message.
        Dim strErrMsg As String = ""
        Try
            strErrMsg = FncErrCheck()
            If strErrMsg <> "" Then Exit Try

            ' SetJoken must run before ReadData, because GetData_Denpyo reads its conditions from
            ' m_Joken.
            SetJoken()
            FK01_WriteOpeLog("検索", "発行区分: " & cboHakkoKbn.Text)

            Me.Cursor = Cursors.WaitCursor
            If ReadData(strErrMsg) <> cFRS_NORMAL Then Exit Try
            ' An empty result is not a failure: ReadData has already emptied the grid, and this
            ' only adds a notice.
            If m_dtDenpyo.Rows.Count = 0 Then strErrMsg = "該当するデータがありません"

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message adds this class and
            ' method name to the exception text.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>F6 全選択</summary>
    Protected Overrides Sub SubF6Syori()
        SetCheckAll(True)
    End Sub

    ''' <summary>F7 全解除</summary>
    Protected Overrides Sub SubF7Syori()
        SetCheckAll(False)
    End Sub

    ''' <summary>
    ''' Sets column 0 of every row already in the grid: True for F6 and False for F7.
    ''' </summary>
    Private Sub SetCheckAll(ByVal PI_Check As Boolean)
        Dim sht As SheetView = spdBody.ActiveSheet
        For r As Integer = 0 To sht.RowCount - 1
            sht.Cells(r, 0).Value = PI_Check
        Next
    End Sub

    ''' <summary>F10 印刷: チェックした受注の出荷指示書をプレビュー（またはプリンタ）に出し、発行済にする</summary>
    Protected Overrides Sub SubF10Syori()
        ' isDone decides whether the list is reloaded after the Finally block; it becomes True
        ' only when output and the issued update have both succeeded.
        Dim strErrMsg As String = ""
        Dim frmPreview As FRM_COM01_Preview = Nothing
        Dim isDone As Boolean = False
        Try
            ' SetPrintOn rebuilds m_dtPrintOn, which the log line and PrintData read later, so it
            ' must run before them.
            If SetPrintOn() = 0 Then
                strErrMsg = "出力対象データが選択されていません　一覧の発行にチェックを付けてください"
                Exit Try
            End If

            'デザインファイル
            Dim xlsPath As String = gstrXlsDirNm & "\FkHb_ListFmt" & gstrPgID & "_" & gstrPgNm & ".xlsx"
            ' The template path is built from the folder, the program ID and the program name;
            ' with ID DL02 the file is FkHb_ListFmtDL02_ followed by the name and .xlsx.
            If Com05_CheckFileExist(xlsPath, False) <> 0 Then
                strErrMsg = "デザインファイルがありません" & vbCrLf & "(" & xlsPath & ")"
                Exit Try
            End If

            'プリンタ（詳細設定で選んだもの。使えなければ既定のプリンタ）
            Dim strPrinterNm As String = ""
            ' The printer name comes from the ini section named after this form (Me.Name), under
            ' the key m_iniKeyPrinterNm(0).
            Com05_IniGet(gstrMyPgIniFullPath, Me.Name, m_iniKeyPrinterNm(0), strPrinterNm)
            Dim strDefault As String = ""
            Dim isFind As Boolean = False
            ' Com02_CheckWanPrinter returns the name to use and also reports a default name; when
            ' the returned name is empty, that default is used.
            strPrinterNm = Com02_CheckWanPrinter(strPrinterNm, strDefault, isFind)
            If strPrinterNm = "" Then strPrinterNm = strDefault
            ' With no printer at all, only direct printing is stopped; the preview can still be
            ' shown.
            If strPrinterNm = "" AndAlso chkPreview.Checked = False Then
                strErrMsg = "使えるプリンタがありませんでした。印刷を中止します" & vbCrLf & "プリンタを設定してください"
                Exit Try
            End If

            ' The form is disabled while data is read, laid out and output, so no other key can
            ' start midway; Finally enables it again on every path.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' No detail rows means nothing to print, and the issued flags are left untouched.
            If GetData_Meisai(m_ds, strErrMsg) <> cFRS_NORMAL Then Exit Try
            If m_dtMeisai.Rows.Count = 0 Then
                strErrMsg = "印刷する明細がありません"
                Exit Try
            End If

            ' The log records the first chosen order number and the number of chosen orders.
            FK01_WriteOpeLog("発行", "1行目の受注No: " & CStr(m_dtPrintOn.Rows(0)("JYU_NO")).Trim & ", 指定伝票件数: " & m_dtPrintOn.Rows.Count)

            If PrintData(xlsPath, strErrMsg) <> cFRS_NORMAL Then Exit Try

            ' The preview form receives the sheet name, a path in the temp folder named after the
            ' sheet, and the printer name, which may be empty when previewing.
            frmPreview = New FRM_COM01_Preview(C_SHEET_NM, gstrMyTmpDirNm & "\" & C_SHEET_NM, strPrinterNm)
            frmPreview.SetDocument(XlsxReport1.GetDocument(C_SHEET_NM))
            ' With preview on, the dialog is modal, so the issued update below waits until it
            ' closes; otherwise the document goes straight to the printer.
            If chkPreview.Checked Then
                frmPreview.ShowDialog(Me)
            Else
                frmPreview.PrintDirect()
            End If

            '発行済にする
            If Update_DENHA_FL(strErrMsg) <> cFRS_NORMAL Then Exit Try
            ' This point is reached only after output and Update_DENHA_FL have both succeeded; any
            ' earlier Exit Try leaves the chosen orders unissued and the list is not reloaded.
            isDone = True

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' The preview form is disposed here because it is created inside the Try, and any
            ' later step can fail.
            If frmPreview IsNot Nothing Then frmPreview.Dispose()
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        '発行区分を反映した一覧に読み直す
        If isDone Then
            ' The reload uses the m_Joken from the last search, not screen edits made since, and
            ' it clears every check; it runs outside the Try, so its failure gets a message of its
            ' own.
            If ReadData(strErrMsg) <> cFRS_NORMAL Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If
    End Sub

    ''' <summary>範囲の条件の確認。不正ならメッセージを返す</summary>
    Private Function FncErrCheck() As String
        ' Each range is checked only when both ends are set, and an empty end means no limit; on
        ' failure, focus moves to the To field of that range.
        If dtpNoukiYmdFr.Value.HasValue AndAlso dtpNoukiYmdTo.Value.HasValue AndAlso dtpNoukiYmdFr.Value.Value > dtpNoukiYmdTo.Value.Value Then
            Me.ActiveControl = dtpNoukiYmdTo
            Return "納期の範囲指定が不正です"
        End If
        ' Order numbers are compared right-aligned to nine characters: "99" and "100" become "
        ' 99" and "      100", and a space sorts before "1", so 99 comes first, as it does
        ' numerically.
        If Trim(txtJyuNoFr.Text) <> "" AndAlso Trim(txtJyuNoTo.Text) <> "" AndAlso
           Trim(txtJyuNoFr.Text).PadLeft(9) > Trim(txtJyuNoTo.Text).PadLeft(9) Then
            Me.ActiveControl = txtJyuNoTo
            Return "受注Noの範囲指定が不正です"
        End If
        If dtpChgYmdFr.Value.HasValue AndAlso dtpChgYmdTo.Value.HasValue AndAlso dtpChgYmdFr.Value.Value > dtpChgYmdTo.Value.Value Then
            Me.ActiveControl = dtpChgYmdTo
            Return "変更日の範囲指定が不正です"
        End If
        Return ""
    End Function

    ''' <summary>画面の条件を m_Joken に移す（他は詳細設定の条件）。受注Noは伝票の右詰めの形</summary>
    Private Sub SetJoken()
        With m_Joken
            .HakkoKbn = CType(cboHakkoKbn.SelectedIndex, MDL_DL02_001.enmHakkoKbn)
            .NoukiYmdFr = YmdText(dtpNoukiYmdFr)
            .NoukiYmdTo = YmdText(dtpNoukiYmdTo)
            ' A blank field stays blank; otherwise it is padded on the left to nine characters,
            ' for example "123" becomes six spaces followed by "123".
            .JyuNoFr = If(Trim(txtJyuNoFr.Text) = "", "", Trim(txtJyuNoFr.Text).PadLeft(9))
            .JyuNoTo = If(Trim(txtJyuNoTo.Text) = "", "", Trim(txtJyuNoTo.Text).PadLeft(9))
            .ChgYmdFr = YmdText(dtpChgYmdFr)
            .ChgYmdTo = YmdText(dtpChgYmdTo)
        End With
    End Sub

    ''' <summary>
    ''' An unset date gives "", and a set date is written yyyy/MM/dd in the invariant culture, so
    ''' the separator is "/" whatever the regional settings.
    ''' </summary>
    Private Shared Function YmdText(ByVal PI_Date As Ctl_GcColorDate) As String
        If Not PI_Date.Value.HasValue Then Return ""
        Return PI_Date.Value.Value.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>m_Joken で受注を読み、一覧に出す（発行チェックは外す）</summary>
    Private Function ReadData(ByRef PO_ErrMsg As String) As Integer
        ' The result is the one from GetData_Denpyo; on failure the grid is left as it was.
        ReadData = GetData_Denpyo(m_ds, PO_ErrMsg)
        If ReadData <> cFRS_NORMAL Then Exit Function

        Dim sht As SheetView = spdBody.ActiveSheet
        ' Setting RowCount to 0 first discards the old rows, their values and their checks, before
        ' the new count is applied.
        sht.RowCount = 0
        sht.RowCount = m_dtDenpyo.Rows.Count
        For r As Integer = 0 To m_dtDenpyo.Rows.Count - 1
            sht.Cells(r, 0).Value = False
            For c As Integer = 0 To s_Cols.GetLength(0) - 1
                ' Each cell gets trimmed text, and DBNull becomes an empty cell (see Txt).
                sht.Cells(r, c + 1).Value = Txt(m_dtDenpyo.Rows(r), s_Cols(c, 0))
            Next
        Next
    End Function

    ''' <summary>発行にチェックした行を m_dtPrintOn に入れる。戻り値はその件数</summary>
    Private Function SetPrintOn() As Integer
        ' Before any search, m_dtDenpyo is Nothing and the count is 0, which F10 reports as
        ' nothing selected.
        If m_dtDenpyo Is Nothing Then Return 0
        ' Clone copies only the columns, giving an empty table with the same schema to receive
        ' ImportRow.
        m_dtPrintOn = m_dtDenpyo.Clone
        Dim sht As SheetView = spdBody.ActiveSheet
        ' Grid row r matches m_dtDenpyo row r because ReadData fills both in the same order; Min
        ' keeps the loop inside both.
        For r As Integer = 0 To Math.Min(sht.RowCount, m_dtDenpyo.Rows.Count) - 1
            ' A cell that was never ticked can hold Nothing, and that counts as unticked.
            If CBool(If(sht.Cells(r, 0).Value, False)) Then m_dtPrintOn.ImportRow(m_dtDenpyo.Rows(r))
        Next
        Return m_dtPrintOn.Rows.Count
    End Function

    ''' <summary>受注ごとにテンプレートのシートを写して印字する（明細が1ページを越えたら次のページ）</summary>
    Private Function PrintData(ByVal PI_XlsPath As String, ByRef PO_ErrMsg As String) As Integer
        ' The result stays cERR_TRAP unless the whole report has been built.
        PrintData = cERR_TRAP
        Try
            With XlsxReport1
                .FileName = PI_XlsPath
                ' One report is started for all orders, and each order adds its own pages to it.
                .Report.Start(C_SHEET_NM)
                .Report.File()
                For Each drDen As DataRow In m_dtPrintOn.Rows
                    Dim drs() As DataRow = m_dtMeisai.Select("JDATA_NO = " & CStr(drDen("JDATA_NO")), "LINE_NO ASC")
                    Dim total As Decimal = 0
                    For i As Integer = 0 To drs.Length - 1
                        ' A page opens every C_MEISAI_ROWS rows: 23 details open pages 1, 2 and 3
                        ' at rows 0, 10 and 20, and row i goes to slot i Mod 10. An order's first
                        ' page uses Page.Start and the later ones use Page.Next.
                        If i Mod C_MEISAI_ROWS = 0 Then
                            If i = 0 Then .Page.Start(C_SHEET_NM, "1") Else .Page.Next()
                            ' Every page repeats the header from the order's first detail row,
                            ' with page number i \ 10 + 1.
                            PrintHeader(drs(0), i \ C_MEISAI_ROWS + 1)
                        End If
                        PrintMeisai(drs(i), i Mod C_MEISAI_ROWS)
                        total += Dec(drs(i)("KIN"))
                    Next
                    ' The total covers all of the order's details and is written once, on its last
                    ' page; an order without details adds no page.
                    If drs.Length > 0 Then
                        .Cell("**合計金額").Value = total.ToString("#,##0")
                        .Page.End()
                    End If
                Next
                .Report.End()
            End With
            PrintData = cFRS_NORMAL
        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Ending the page and the report again here closes them after a failure midway; any
            ' exception from these calls is ignored.
            Try
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>見出し: 受注、得意先、納入先、自社</summary>
    Private Sub PrintHeader(ByVal PI_Dr As DataRow, ByVal PI_Page As Integer)
        ' All header values come from one detail row, so every row of m_dtMeisai carries the
        ' order, customer, delivery-place and company columns.
        With XlsxReport1
            .Cell("**受注No").Value = Txt(PI_Dr, "JYU_NO")
            .Cell("**受注日").Value = Txt(PI_Dr, "DEN_YMD")
            .Cell("**納期").Value = Txt(PI_Dr, "NOUKI_YMD")
            .Cell("**得意先名１").Value = Txt(PI_Dr, "TOKSK_NM1")
            ' The parts are joined with spaces (a full-width space before the honorific) and then
            ' trimmed, so an empty first part leaves no leading space, for example " addr1 addr2"
            ' becomes "addr1 addr2".
            .Cell("**得意先名２").Value = Trim(Txt(PI_Dr, "TOKSK_NM2") & "　" & Txt(PI_Dr, "TOKSK_KEISYO_NM"))
            .Cell("**得意先住所").Value = Trim(Txt(PI_Dr, "TOKSK_POST_NO") & " " & Txt(PI_Dr, "TOKSK_ADR1") & " " & Txt(PI_Dr, "TOKSK_ADR2"))
            .Cell("**得意先電話").Value = Txt(PI_Dr, "TOKSK_TELNO")
            .Cell("**納入先名").Value = Trim(Txt(PI_Dr, "NOUNYU_NM1") & " " & Txt(PI_Dr, "NOUNYU_NM2"))
            .Cell("**納入先住所").Value = Trim(Txt(PI_Dr, "NOUNYU_POST_NO") & " " & Txt(PI_Dr, "NOUNYU_ADR1") & " " & Txt(PI_Dr, "NOUNYU_ADR2"))
            .Cell("**納入先電話").Value = Txt(PI_Dr, "NOUNYU_TELNO")
            .Cell("**件名").Value = Txt(PI_Dr, "KENMEI")
            .Cell("**注文No").Value = Txt(PI_Dr, "TOKSK_TNO")
            .Cell("**御担当").Value = Txt(PI_Dr, "GOTANTOU")
            .Cell("**担当者").Value = Txt(PI_Dr, "TAN_NM")
            .Cell("**会社名").Value = Txt(PI_Dr, "JISYA_KAISYA_NM")
            .Cell("**自社住所").Value = Trim(Txt(PI_Dr, "JISYA_POST_NO") & " " & Txt(PI_Dr, "JISYA_ADR1") & " " & Txt(PI_Dr, "JISYA_ADR2"))
            .Cell("**自社電話").Value = "TEL " & Txt(PI_Dr, "JISYA_TELNO") & "  FAX " & Txt(PI_Dr, "JISYA_FAXNO")
            .Cell("**事業所名").Value = Txt(PI_Dr, "JIGYOU_NM")
            For i As Integer = 1 To 5
                .Cell("**印字文字" & i).Value = Txt(PI_Dr, "PRINT_MOJI" & i)
            Next
            .Cell("**摘要").Value = Trim(Txt(PI_Dr, "TEKI_NM1") & " " & Txt(PI_Dr, "TEKI_NM2"))
            .Cell("**メモ").Value = Txt(PI_Dr, "MEMO")
            ' The page number restarts at 1 for each order.
            .Cell("**ページ").Value = PI_Page
        End With
    End Sub

    ''' <summary>明細の1行。得意先の印字用の品（M09）があればそのコードと名前。摘要・メモの行は品名だけ</summary>
    Private Sub PrintMeisai(ByVal PI_Dr As DataRow, ByVal PI_Row As Integer)
        ' When OUTHIN_CD is set, the customer's print item code, name and spec replace the item's
        ' own.
        Dim isOut As Boolean = Txt(PI_Dr, "OUTHIN_CD") <> ""
        With XlsxReport1
            ' PI_Row is the 0-based slot (0 to 9) on the current page and is passed as the row
            ' offset of each named cell.
            .Cell("**明細_品名", 0, PI_Row).Value = If(isOut, Txt(PI_Dr, "OUTHIN_NM1"), Txt(PI_Dr, "HIN_NM1"))
            .Cell("**明細_備考", 0, PI_Row).Value = Txt(PI_Dr, "BIKOU")
            ' Rows with DENKU_CD 490 or 491 stop after the name and the remark, so no code,
            ' quantity, price or amount is printed for them.
            Select Case Txt(PI_Dr, "DENKU_CD")
                Case "490", "491"
                    Exit Sub
            End Select
            If m_Joken.InjiHinCd Then .Cell("**明細_商品コード", 0, PI_Row).Value = If(isOut, Txt(PI_Dr, "OUTHIN_CD"), Txt(PI_Dr, "HIN_CD"))
            If m_Joken.InjiHinNm2 Then .Cell("**明細_規格", 0, PI_Row).Value = If(isOut, Txt(PI_Dr, "OUTHIN_NM2"), Txt(PI_Dr, "KIKAKU"))
            .Cell("**明細_倉庫", 0, PI_Row).Value = Txt(PI_Dr, "SOUKO_RM")
            ' Quantity, weight and price use the decimal places from the global display settings
            ' and the zero-decimal style chosen in m_Joken.
            .Cell("**明細_数量", 0, PI_Row).Value = FmtInji(PI_Dr("SUR"), gKetaSUR_SYOSU_DISP, m_Joken.SurInjiDecZero)
            .Cell("**明細_単位", 0, PI_Row).Value = Txt(PI_Dr, "TANI_NM")
            ' Weight stays blank when it is zero or missing; otherwise its unit name is appended.
            If Dec(PI_Dr("JUR")) <> 0 Then
                .Cell("**明細_重量", 0, PI_Row).Value = FmtInji(PI_Dr("JUR"), gKetaJUR_SYOSU_DISP, m_Joken.JurInjiDecZero) & Txt(PI_Dr, "JUR_TANI_NM")
            End If
            .Cell("**明細_単価", 0, PI_Row).Value = FmtInji(PI_Dr("TANKA"), gKetaTANKA_SYOSU_DISP, m_Joken.TankaInjiDecZero)
            ' The amount is printed whole with separators, for example 12345 becomes "12,345".
            .Cell("**明細_金額", 0, PI_Row).Value = Dec(PI_Dr("KIN")).ToString("#,##0")
            .Cell("**明細_納期", 0, PI_Row).Value = Txt(PI_Dr, "MEI_NOUKI_YMD")
        End With
    End Sub

    ''' <summary>
    ''' 小数 PI_Keta 桁の数の印字。小数以下が全て0のとき、右詰（Nasi）は整数だけ、ｽﾍﾟｰｽ埋めは小数の桁を空白、
    ''' 0を印字は0のまま。
    ''' </summary>
    Friend Shared Function FmtInji(ByVal PI_Val As Object, ByVal PI_Keta As Integer, ByVal PI_Mode As MDL_DL02_001.enmInjiDecimalZero) As String
        ' The value is rounded away from zero to PI_Keta places (a negative PI_Keta is treated as
        ' 0), so with 2 places 2.345 becomes 2.35 and 3.004 becomes 3.00.
        Dim v As Decimal = Math.Round(Dec(PI_Val), Math.Max(PI_Keta, 0), MidpointRounding.AwayFromZero)
        ' The zero styles apply only when decimals are shown and all of them are 0. With 3.00 and
        ' 2 places, Nasi gives "3" and Space gives "3" plus three spaces, one for the point and
        ' one for each digit; any other mode uses the normal format.
        If PI_Keta > 0 AndAlso v = Decimal.Truncate(v) Then
            Select Case PI_Mode
                Case MDL_DL02_001.enmInjiDecimalZero.Nasi
                    Return v.ToString("#,##0", CultureInfo.InvariantCulture)
                Case MDL_DL02_001.enmInjiDecimalZero.Space
                    Return v.ToString("#,##0", CultureInfo.InvariantCulture) & New String(" "c, PI_Keta + 1)
            End Select
        End If
        Return v.ToString(NumFormat(PI_Keta), CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Values are trimmed, so right-aligned order numbers lose their leading spaces.
    ''' </summary>
    Private Shared Function Txt(ByVal PI_Dr As DataRow, ByVal PI_Col As String) As String
        If IsDBNull(PI_Dr(PI_Col)) Then Return ""
        Return CStr(PI_Dr(PI_Col)).Trim
    End Function

    ''' <summary>
    ''' Nothing and DBNull count as 0, so a missing amount adds nothing to a total.
    ''' </summary>
    Private Shared Function Dec(ByVal PI_Val As Object) As Decimal
        If PI_Val Is Nothing OrElse IsDBNull(PI_Val) Then Return 0D
        Return CDec(PI_Val)
    End Function

End Class
