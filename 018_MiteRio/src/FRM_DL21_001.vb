Imports System.Globalization
Imports FarPoint.Win.Spread

''' <summary>
''' 注文書・見積依頼書: 画面の条件（帳票、発行区分、発注日、発注No、仕入先、納期）で発注を一覧し（GetData_Denpyo）、
''' 発行にチェックした発注を帳票のシートに印字して印刷し（GetData_Meisai）、注文書は DENHA_FL、見積依頼書は
''' CHECK_FL で発行済にする。共有設定（コメント、印字のしかた）は運用設定から読み、印刷の時に書く。
''' F5 検索、F6 全選択、F7 全解除、F10 印刷、F12 終了。
''' </summary>
Public Class FRM_DL21_001

    ''' <summary>一覧の列（先頭の発行チェックの後）: GetData_Denpyo の列と見出し</summary>
    Private Shared ReadOnly s_Cols As String(,) = {{"DEN_YMD", "発注日"}, {"HTU_NO", "発注No"}, {"JYU_NO", "受注No"}, {"SIRSK_CD", "仕入先"},
        {"SIRSK_NM1", "仕入先名"}, {"CHOKUSO_NM1", "直送先名"}, {"NOUKI_YMD", "納期"}, {"TAN_RM", "担当者"}, {"INPMAN_RM", "入力者"}}
    ''' <summary>1ページに印字する明細の行数（テンプレートの明細欄）</summary>
    Private Const C_MEISAI_ROWS As Integer = 10
    ''' <summary>帳票種別ごとのシート名（帳票名）</summary>
    Private Shared ReadOnly s_SheetNm As String() = {"注文書", "見積依頼書"}

    ''' <summary>
    ''' Shared by GetData_Denpyo and GetData_Meisai as the DataSet they read into.
    ''' </summary>
    Private ReadOnly m_ds As New DataSet

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' If PG activation fails, the method returns before the lists, settings and grid are set up.
    ''' </summary>
    Private Sub FRM_DL21_001_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        'PG活性
        Dim strErrMsg As String = ""
        If FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg) < 0 Then
            MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' The order of items matters, because SetJoken casts SelectedIndex directly to enmTyohyo
        ' and s_SheetNm is indexed by that value.
        cboTyohyo.AddList("注文書", MDL_DL21_001.enmTyohyo.Chyumon)
        cboTyohyo.AddList("見積依頼書", MDL_DL21_001.enmTyohyo.Irai)
        cboHakkoKbn.AddList("すべて", MDL_DL21_001.enmHakkoKbn.All)
        cboHakkoKbn.AddList("未発行", MDL_DL21_001.enmHakkoKbn.Yet)
        cboHakkoKbn.AddList("発行済", MDL_DL21_001.enmHakkoKbn.Already)
        ' Both decimal-print combos get the same three items in the same order, since their
        ' SelectedIndex is cast to enmInjiDecimalZero.
        For Each cbo As Ctl_GcColorCombo In New Ctl_GcColorCombo() {cboSurInjiDecZero, cboTankaInjiDecZero}
            cbo.AddList("右詰", MDL_DL21_001.enmInjiDecimalZero.Nasi)
            cbo.AddList("0を印字", MDL_DL21_001.enmInjiDecimalZero.Zero)
            cbo.AddList("ｽﾍﾟｰｽ埋め", MDL_DL21_001.enmInjiDecimalZero.Space)
        Next
        If gstrKIKAKU_TITLE <> "" Then chkInjiHinNm2.Text = gstrKIKAKU_TITLE & "を印字"

        '条件の初期値（共有設定は運用設定から）
        m_Joken.Initialize()
        With m_Joken
            cboTyohyo.SelectedIndex = .Tyohyo
            cboHakkoKbn.SelectedIndex = .HakkoKbn
            txtComment.Text = .Comment
            chkChumonNotPrintTnkKin.Checked = .Chumon_NotPrint_TnkKin
            chkIraiNotPrintNebiki.Checked = .Irai_NotPrint_Nebiki
            ' A stored value outside 0 to 2 falls back to the first item instead of selecting an
            ' index that does not exist.
            cboSurInjiDecZero.SelectedIndex = If(.SurInjiDecZero < 0 OrElse .SurInjiDecZero > 2, 0, .SurInjiDecZero)
            cboTankaInjiDecZero.SelectedIndex = If(.TankaInjiDecZero < 0 OrElse .TankaInjiDecZero > 2, 0, .TankaInjiDecZero)
            chkInjiHinCd.Checked = .InjiHinCd
            chkInjiHinNm2.Checked = .InjiHinNm2
        End With
        ' Preview is checked by default, so F10 shows the document rather than printing it
        ' directly.
        chkPreview.Checked = True

        btnF5.Text = "検索"
        btnF6.Text = "全選択"
        btnF7.Text = "全解除"
        btnF9.Text = ""
        btnF10.Text = "印刷"
        ' Disables F8, F9 and F11.
        For Each idx As SyoriBtnIdxCom In New SyoriBtnIdxCom() {SyoriBtnIdxCom.F8, SyoriBtnIdxCom.F9, SyoriBtnIdxCom.F11}
            SyoriBtnChg(idx, SyoriBtnState.OutOfUse)
        Next
        SetSpdDefine()
        Me.ActiveControl = cboTyohyo
    End Sub

    ''' <summary>一覧の列: 発行チェックと発注の列（読み取りのみ）</summary>
    Private Sub SetSpdDefine()
        Dim sht As SheetView = spdBody.ActiveSheet
        sht.RowCount = 0
        ' Column 0 is the editable issue check box; columns 1 to 9 map to s_Cols rows 0 to 8 and
        ' are locked.
        sht.ColumnCount = s_Cols.GetLength(0) + 1
        sht.Columns(0).Label = "発行"
        sht.Columns(0).CellType = New CellType.CheckBoxCellType()
        sht.Columns(0).Width = 40
        For c As Integer = 0 To s_Cols.GetLength(0) - 1
            sht.Columns(c + 1).Label = s_Cols(c, 1)
            sht.Columns(c + 1).Locked = True
            ' Name columns ending in _NM1 are 150 px wide; all other columns are 85 px.
            sht.Columns(c + 1).Width = If(s_Cols(c, 0).EndsWith("_NM1"), 150, 85)
        Next
    End Sub

    ''' <summary>F5 検索</summary>
    Protected Overrides Sub SubF5Syori()
        Dim strErrMsg As String = ""
        Try
            strErrMsg = FncErrCheck()
            If strErrMsg <> "" Then Exit Try

            ' SetJoken runs only after validation, so m_Joken keeps the last valid conditions when
            ' the check fails.
            SetJoken()
            FK01_WriteOpeLog("検索", "帳票: " & cboTyohyo.Text & ", 発行区分: " & cboHakkoKbn.Text)

            Me.Cursor = Cursors.WaitCursor
            If ReadData(strErrMsg) <> 0 Then Exit Try
            ' The grid has already been cleared by ReadData at this point, so the message follows
            ' an empty list.
            If m_dtDenpyo.Rows.Count = 0 Then strErrMsg = "該当するデータがありません"

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names this class
            ' and method.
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

    Private Sub SetCheckAll(ByVal PI_Check As Boolean)
        Dim sht As SheetView = spdBody.ActiveSheet
        ' With no rows loaded this does nothing.
        For r As Integer = 0 To sht.RowCount - 1
            sht.Cells(r, 0).Value = PI_Check
        Next
    End Sub

    ''' <summary>
    ''' F10 印刷: 共有設定を保存し、チェックした発注を一覧の帳票（注文書／見積依頼書）でプレビュー（または既定の
    ''' プリンタ）に出し、発行済にする
    ''' </summary>
    Protected Overrides Sub SubF10Syori()
        Dim strErrMsg As String = ""
        Dim frmPreview As FRM_COM01_Preview = Nothing
        Dim isDone As Boolean = False
        Try
            ' SetPrintOn also refreshes m_dtPrintOn, which GetData_Meisai, the log line and the
            ' flag updates all rely on.
            If SetPrintOn() = 0 Then
                strErrMsg = "出力対象データが選択されていません　一覧の発行にチェックを付けてください"
                Exit Try
            End If

            'デザインファイル
            Dim xlsPath As String = gstrXlsDirNm & "\FkHb_ListFmt" & gstrPgID & "_" & gstrPgNm & ".xlsx"
            ' The design file name is built from the program ID and name under gstrXlsDirNm.
            If Com05_CheckFileExist(xlsPath, False) <> 0 Then
                strErrMsg = "デザインファイルがありません" & vbCrLf & "(" & xlsPath & ")"
                Exit Try
            End If

            '既定のプリンタ
            Dim strPrinterNm As String = ""
            Com02_CheckWanPrinter("", strPrinterNm, False)
            ' Without a printer, preview is still allowed; only direct printing is stopped.
            If strPrinterNm = "" AndAlso chkPreview.Checked = False Then
                strErrMsg = "使えるプリンタがありませんでした。印刷を中止します" & vbCrLf & "プリンタを設定してください"
                Exit Try
            End If

            '共有設定を保存する
            SetKyoyu()
            ' The shared settings are saved before printing, so they are kept even if a later step
            ' fails.
            WriteUnyo_Kyoyu()

            ' The form is disabled during printing and re-enabled in the Finally block in every
            ' case.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' PrintData filters m_dtMeisai by each chosen order's HDATA_NO.
            If GetData_Meisai(m_ds, strErrMsg) <> 0 Then Exit Try
            If m_dtMeisai.Rows.Count = 0 Then
                strErrMsg = "印刷する明細がありません"
                Exit Try
            End If

            ' The document name is used as the sheet name, the preview title and the temp file
            ' name.
            Dim strDocNm As String = s_SheetNm(m_Joken.Tyohyo)
            ' The log records only the first chosen order number and the count of chosen orders.
            FK01_WriteOpeLog("発行", strDocNm & ", 1行目の発注No: " & CStr(m_dtPrintOn.Rows(0)("HTU_NO")).Trim & ", 指定伝票件数: " & m_dtPrintOn.Rows.Count)

            If PrintData(xlsPath, strDocNm, strErrMsg) <> 0 Then Exit Try

            frmPreview = New FRM_COM01_Preview(strDocNm, gstrMyTmpDirNm & "\" & strDocNm, strPrinterNm)
            frmPreview.SetDocument(XlsxReport1.GetDocument(strDocNm))
            If chkPreview.Checked Then
                frmPreview.ShowDialog(Me)
            Else
                frmPreview.PrintDirect()
            End If

            '発行済にする（注文書は発行フラグ、見積依頼書はチェックフラグ）
            If m_Joken.Tyohyo = MDL_DL21_001.enmTyohyo.Chyumon Then
                If UpdateFl_DENHA_FL(strErrMsg) <> 0 Then Exit Try
            Else
                If UpdateFl_CHECK_FL(strErrMsg) <> 0 Then Exit Try
            End If
            ' Set only when the flags were updated without error; it gates the reload below.
            isDone = True

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Dispose runs in the Finally block, so the preview form is released even on error.
            If frmPreview IsNot Nothing Then frmPreview.Dispose()
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        '発行区分を反映した一覧に読み直す
        If isDone Then
            ' The reload runs after the Finally block has re-enabled the form. It clears all check
            ' boxes and applies the issue filter to the new flags.
            If ReadData(strErrMsg) <> 0 Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If
    End Sub

    ''' <summary>範囲の条件の確認。不正ならメッセージを返す</summary>
    Private Function FncErrCheck() As String
        ' Each range is checked only when both ends are given, and focus moves to the "to" field
        ' that must change.
        If dtpHtuYmdFr.Value.HasValue AndAlso dtpHtuYmdTo.Value.HasValue AndAlso dtpHtuYmdFr.Value.Value > dtpHtuYmdTo.Value.Value Then
            Me.ActiveControl = dtpHtuYmdTo
            Return "発注日の範囲指定が不正です"
        End If
        ' Left padding to 9 makes the string comparison follow numeric length: "95" and "120"
        ' become "       95" < "      120", whereas unpadded "95" > "120".
        If Trim(txtHtuNoFr.Text) <> "" AndAlso Trim(txtHtuNoTo.Text) <> "" AndAlso
           Trim(txtHtuNoFr.Text).PadLeft(9) > Trim(txtHtuNoTo.Text).PadLeft(9) Then
            Me.ActiveControl = txtHtuNoTo
            Return "発注Noの範囲指定が不正です"
        End If
        If dtpNoukiYmdFr.Value.HasValue AndAlso dtpNoukiYmdTo.Value.HasValue AndAlso dtpNoukiYmdFr.Value.Value > dtpNoukiYmdTo.Value.Value Then
            Me.ActiveControl = dtpNoukiYmdTo
            Return "納期の範囲指定が不正です"
        End If
        Return ""
    End Function

    ''' <summary>画面の条件と共有設定を m_Joken に移す。発注Noは伝票の右詰めの形</summary>
    Private Sub SetJoken()
        With m_Joken
            .Tyohyo = CType(cboTyohyo.SelectedIndex, MDL_DL21_001.enmTyohyo)
            .HakkoKbn = CType(cboHakkoKbn.SelectedIndex, MDL_DL21_001.enmHakkoKbn)
            .HtuYmdFr = YmdText(dtpHtuYmdFr)
            .HtuYmdTo = YmdText(dtpHtuYmdTo)
            .HtuNoFr = If(Trim(txtHtuNoFr.Text) = "", "", Trim(txtHtuNoFr.Text).PadLeft(9))
            .HtuNoTo = If(Trim(txtHtuNoTo.Text) = "", "", Trim(txtHtuNoTo.Text).PadLeft(9))
            .SirskCd = Trim(txtSirskCd.Text)
            .NoukiYmdFr = YmdText(dtpNoukiYmdFr)
            .NoukiYmdTo = YmdText(dtpNoukiYmdTo)
        End With
        ' SetJoken also copies the shared settings, while F10 calls SetKyoyu on its own so that
        ' edits made after the last search are printed and saved.
        SetKyoyu()
    End Sub

    ''' <summary>共有設定の欄を m_Joken に移す</summary>
    Private Sub SetKyoyu()
        With m_Joken
            .Comment = txtComment.Text
            .Chumon_NotPrint_TnkKin = chkChumonNotPrintTnkKin.Checked
            .Irai_NotPrint_Nebiki = chkIraiNotPrintNebiki.Checked
            .SurInjiDecZero = CType(cboSurInjiDecZero.SelectedIndex, MDL_DL21_001.enmInjiDecimalZero)
            .TankaInjiDecZero = CType(cboTankaInjiDecZero.SelectedIndex, MDL_DL21_001.enmInjiDecimalZero)
            .InjiHinCd = chkInjiHinCd.Checked
            .InjiHinNm2 = chkInjiHinNm2.Checked
        End With
    End Sub

    Private Shared Function YmdText(ByVal PI_Date As Ctl_GcColorDate) As String
        ' With no date the result is "", which SetJoken stores as an open end of the range.
        If Not PI_Date.Value.HasValue Then Return ""
        ' The invariant culture fixes "/" as the separator regardless of the machine's settings.
        Return PI_Date.Value.Value.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>m_Joken で発注を読み、一覧に出す（発行チェックは外す）</summary>
    Private Function ReadData(ByRef PO_ErrMsg As String) As Integer
        ' The function's own name is used as the return value, so Exit Function returns
        ' GetData_Denpyo's nonzero code.
        ReadData = GetData_Denpyo(m_ds, PO_ErrMsg)
        If ReadData <> 0 Then Exit Function

        Dim sht As SheetView = spdBody.ActiveSheet
        ' Setting RowCount to 0 first drops the old rows' cells and checks before the new size is
        ' applied.
        sht.RowCount = 0
        sht.RowCount = m_dtDenpyo.Rows.Count
        For r As Integer = 0 To m_dtDenpyo.Rows.Count - 1
            sht.Cells(r, 0).Value = False
            For c As Integer = 0 To s_Cols.GetLength(0) - 1
                sht.Cells(r, c + 1).Value = Txt(m_dtDenpyo.Rows(r), s_Cols(c, 0))
            Next
        Next
    End Function

    ''' <summary>発行にチェックした行を m_dtPrintOn に入れる。戻り値はその件数</summary>
    Private Function SetPrintOn() As Integer
        If m_dtDenpyo Is Nothing Then Return 0
        ' Clone copies only the schema, so m_dtPrintOn starts empty on every call.
        m_dtPrintOn = m_dtDenpyo.Clone
        Dim sht As SheetView = spdBody.ActiveSheet
        ' Math.Min keeps the loop within both the grid and m_dtDenpyo if their row counts differ.
        For r As Integer = 0 To Math.Min(sht.RowCount, m_dtDenpyo.Rows.Count) - 1
            ' An empty cell value counts as unchecked.
            If CBool(If(sht.Cells(r, 0).Value, False)) Then m_dtPrintOn.ImportRow(m_dtDenpyo.Rows(r))
        Next
        Return m_dtPrintOn.Rows.Count
    End Function

    ''' <summary>発注ごとにシート PI_SheetNm を写して印字する（明細が1ページを越えたら次のページ）</summary>
    Private Function PrintData(ByVal PI_XlsPath As String, ByVal PI_SheetNm As String, ByRef PO_ErrMsg As String) As Integer
        ' -255 is returned for any exception; 0 is set only after the report has ended.
        PrintData = -255
        '注文書で単価・金額を印字しない
        Dim isTnkKin As Boolean = Not (m_Joken.Tyohyo = MDL_DL21_001.enmTyohyo.Chyumon AndAlso m_Joken.Chumon_NotPrint_TnkKin)
        Try
            With XlsxReport1
                .FileName = PI_XlsPath
                .Report.Start(PI_SheetNm)
                .Report.File()
                For Each drDen As DataRow In m_dtPrintOn.Rows
                    ' HDATA_NO is put in the filter unquoted, and the rows are sorted by LINE_NO.
                    ' An order with no detail rows produces no page at all.
                    Dim drs() As DataRow = m_dtMeisai.Select("HDATA_NO = " & CStr(drDen("HDATA_NO")), "LINE_NO ASC")
                    Dim total As Decimal = 0
                    For i As Integer = 0 To drs.Length - 1
                        ' A new page starts every 10 rows, with the header taken from the first
                        ' row. For example, 23 rows give pages 1 to 3, and row i = 10 prints as
                        ' row 0 of page 2 (10 \ 10 + 1).
                        If i Mod C_MEISAI_ROWS = 0 Then
                            If i = 0 Then .Page.Start(PI_SheetNm, "1") Else .Page.Next()
                            PrintHeader(drs(0), i \ C_MEISAI_ROWS + 1)
                        End If
                        PrintMeisai(drs(i), i Mod C_MEISAI_ROWS, isTnkKin)
                        ' The total is summed even when price and amount are not printed.
                        total += Dec(drs(i)("KIN"))
                    Next
                    If drs.Length > 0 Then
                        ' This runs after the row loop, so the total appears only on the order's
                        ' last page.
                        If isTnkKin Then .Cell("**合計金額").Value = total.ToString("#,##0")
                        .Page.End()
                    End If
                Next
                .Report.End()
            End With
            PrintData = 0
        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Ending the page and report again here closes them when an exception interrupted
            ' printing. Any error these calls raise is ignored, so the original message is kept.
            Try
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>見出し: 発注、仕入先、直送先、自社。注文書にはコメント</summary>
    Private Sub PrintHeader(ByVal PI_Dr As DataRow, ByVal PI_Page As Integer)
        With XlsxReport1
            .Cell("**発注No").Value = Txt(PI_Dr, "HTU_NO")
            .Cell("**発注日").Value = Txt(PI_Dr, "DEN_YMD")
            .Cell("**納期").Value = Txt(PI_Dr, "NOUKI_YMD")
            .Cell("**仕入先名１").Value = Txt(PI_Dr, "SIRSK_NM1")
            .Cell("**仕入先名２").Value = Trim(Txt(PI_Dr, "SIRSK_NM2") & "　" & Txt(PI_Dr, "KEISYO_NM"))
            .Cell("**御担当").Value = Txt(PI_Dr, "GOTANTOU")
            If m_Joken.Tyohyo = MDL_DL21_001.enmTyohyo.Chyumon Then .Cell("**コメント").Value = m_Joken.Comment
            .Cell("**直送先名").Value = Trim(Txt(PI_Dr, "CHOKUSO_NM1") & " " & Txt(PI_Dr, "CHOKUSO_NM2"))
            .Cell("**直送先住所").Value = Trim(Txt(PI_Dr, "CHOKUSO_POST_NO") & " " & Txt(PI_Dr, "CHOKUSO_ADR1") & " " & Txt(PI_Dr, "CHOKUSO_ADR2"))
            .Cell("**直送先電話").Value = Txt(PI_Dr, "CHOKUSO_TEL")
            .Cell("**件名").Value = Txt(PI_Dr, "KENMEI")
            .Cell("**受注No").Value = Txt(PI_Dr, "JYU_NO")
            .Cell("**担当者").Value = Txt(PI_Dr, "TAN_NM")
            .Cell("**会社名").Value = Txt(PI_Dr, "KAISYA_NM")
            .Cell("**事業所名").Value = Txt(PI_Dr, "JIGYOU_NM")
            ' Copies PRINT_MOJI1 to PRINT_MOJI5 into cells 印字文字1 to 印字文字5.
            For i As Integer = 1 To 5
                .Cell("**印字文字" & i).Value = Txt(PI_Dr, "PRINT_MOJI" & i)
            Next
            .Cell("**摘要").Value = Trim(Txt(PI_Dr, "TEKI_NM1") & " " & Txt(PI_Dr, "TEKI_NM2"))
            .Cell("**ページ").Value = PI_Page
        End With
    End Sub

    ''' <summary>明細の1行。仕入先の印字用の品（M10）があればそのコードと名前。摘要の行（090）は品名だけ</summary>
    Private Sub PrintMeisai(ByVal PI_Dr As DataRow, ByVal PI_Row As Integer, ByVal PI_TnkKin As Boolean)
        ' A nonempty OUTHIN_CD switches the code, name and spec to the supplier's print item.
        Dim isOut As Boolean = Txt(PI_Dr, "OUTHIN_CD") <> ""
        With XlsxReport1
            ' The row offset PI_Row (0 to 9) places the value within the template's detail block.
            .Cell("**明細_品名", 0, PI_Row).Value = If(isOut, Txt(PI_Dr, "OUTHIN_NM1"), Txt(PI_Dr, "HIN_NM1"))
            .Cell("**明細_備考", 0, PI_Row).Value = Txt(PI_Dr, "BIKOU")
            ' For DENKU_CD "090", only the name and remark are printed.
            If Txt(PI_Dr, "DENKU_CD") = "090" Then Exit Sub
            If m_Joken.InjiHinCd Then .Cell("**明細_商品コード", 0, PI_Row).Value = If(isOut, Txt(PI_Dr, "OUTHIN_CD"), Txt(PI_Dr, "HIN_CD"))
            If m_Joken.InjiHinNm2 Then .Cell("**明細_規格", 0, PI_Row).Value = If(isOut, Txt(PI_Dr, "OUTHIN_NM2"), Txt(PI_Dr, "KIKAKU"))
            ' A zero quantity leaves both the quantity and the unit blank.
            If Dec(PI_Dr("SUR")) <> 0 Then
                .Cell("**明細_数量", 0, PI_Row).Value = FmtInji(PI_Dr("SUR"), gKetaSUR_SYOSU_DISP, m_Joken.SurInjiDecZero)
                .Cell("**明細_単位", 0, PI_Row).Value = Txt(PI_Dr, "TANI_NM")
            End If
            If PI_TnkKin Then
                ' A zero unit price is left blank, but the amount is always printed when PI_TnkKin
                ' is True, even when it is 0.
                If Dec(PI_Dr("TANKA")) <> 0 Then .Cell("**明細_単価", 0, PI_Row).Value = FmtInji(PI_Dr("TANKA"), gKetaTANKA_SYOSU_DISP, m_Joken.TankaInjiDecZero)
                .Cell("**明細_金額", 0, PI_Row).Value = Dec(PI_Dr("KIN")).ToString("#,##0")
            End If
            .Cell("**明細_納期", 0, PI_Row).Value = Txt(PI_Dr, "MEI_NOUKI_YMD")
        End With
    End Sub

    ''' <summary>
    ''' 小数 PI_Keta 桁の数の印字。小数以下が全て0のとき、右詰（Nasi）は整数だけ、ｽﾍﾟｰｽ埋めは小数の桁を空白、
    ''' 0を印字は0のまま。
    ''' </summary>
    Friend Shared Function FmtInji(ByVal PI_Val As Object, ByVal PI_Keta As Integer, ByVal PI_Mode As MDL_DL21_001.enmInjiDecimalZero) As String
        ' The value is rounded away from zero to PI_Keta places, and a negative PI_Keta is treated
        ' as 0. For example, 12.005 with 2 places gives 12.01.
        Dim v As Decimal = Math.Round(Dec(PI_Val), Math.Max(PI_Keta, 0), MidpointRounding.AwayFromZero)
        ' The special modes apply only when there are decimal places and the rounded value is
        ' whole; otherwise NumFormat decides.
        If PI_Keta > 0 AndAlso v = Decimal.Truncate(v) Then
            Select Case PI_Mode
                Case MDL_DL21_001.enmInjiDecimalZero.Nasi
                    Return v.ToString("#,##0", CultureInfo.InvariantCulture)
                Case MDL_DL21_001.enmInjiDecimalZero.Space
                    ' Keta + 1 spaces stand in for the point and the decimals so the digits line
                    ' up. For example, 1234 with 2 places gives "1,234" followed by three spaces.
                    Return v.ToString("#,##0", CultureInfo.InvariantCulture) & New String(" "c, PI_Keta + 1)
            End Select
        End If
        Return v.ToString(NumFormat(PI_Keta), CultureInfo.InvariantCulture)
    End Function

    Private Shared Function Txt(ByVal PI_Dr As DataRow, ByVal PI_Col As String) As String
        ' DBNull gives "", and any other value is converted and trimmed.
        If IsDBNull(PI_Dr(PI_Col)) Then Return ""
        Return CStr(PI_Dr(PI_Col)).Trim
    End Function

    Private Shared Function Dec(ByVal PI_Val As Object) As Decimal
        ' Nothing and DBNull both count as 0; any other value goes through CDec, which throws on
        ' non-numeric text.
        If PI_Val Is Nothing OrElse IsDBNull(PI_Val) Then Return 0D
        Return CDec(PI_Val)
    End Function

End Class
