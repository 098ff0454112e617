Imports System.IO
Imports FarPoint.Win.Spread

''' <summary>
''' 生産明細表の画面。条件 (標準の 8 つと保存したユーザー条件) を選ぶと m_Joken に読み、並べ替え・生産状況・
''' 検索条件に出す (伝票日付・完成予定日・完成日の期間は保存する条件に入らず、画面の値のまま)。F5 で検索し、明細は表示項目 (Hyoji_1/Hyoji_2 の 1 行か 2 行) の形で、合計表は
''' キー別の合計と小計・総合計で一覧に出す。条件保存は保存名で C15_UNYO に書き、一覧から選び直して読み戻す。
''' F9 は出力項目で選んだ列 (並べ替え順・降順) を CSV ファイルに書く。
''' </summary>
Public Class FRM_LZ62_001

    ''' <summary>検索条件の行: 見出し, m_Joken の項目 (開始), 範囲の終了の項目 ("" は単独), 種類 (D 日付, N 数値, J 受注No, T 文字)。</summary>
    Private ReadOnly m_JokenItems As New List(Of String())

    ''' <summary>出力項目: 見出し, SQL の列 (ProductionReport.GetExportData の結合の別名で)。</summary>
    Private ReadOnly m_ExportItems As New List(Of String())

    ''' <summary>条件の一覧を作り直している間は選択の変更で読まない。</summary>
    Private m_bLoading As Boolean

    ''' <summary>
    ''' Builds both grids in the same order as m_JokenItems and m_ExportItems, because later code
    ''' matches grid row ii to list entry ii by index alone.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()

        lblFrmTitle.Text = C_MSGBOX_TITLE
        btnF5.Text = "検索"
        btnF9.Text = "出力"
        ' F6–F8, F10 and F11 have no function on this screen, so they are blanked and disabled.
        For Each btn As Button In New Button() {btnF6, btnF7, btnF8, btnF10, btnF11}
            btn.Text = ""
            btn.Enabled = False
        Next

        ' m_Joken is initialized before any grid row is read or written, since SetJokenList and
        ' GetJoken both work on it.
        m_Joken.Initialize()
        SetSortCombo(cboKey1, cboKey2, cboKey3)

        '検索条件
        For Each item As String() In New String()() {
                New String() {"伝票No", "DenNoFr", "DenNoTo", "N"},
                New String() {"受注No", "JyuNoFr", "JyuNoTo", "J"},
                New String() {"完成品コード", "KanseiHinCd", "", "T"},
                New String() {"完成品名", "KanseiHinmei_Like", "", "T"},
                New String() {"完成品" & gstrKIKAKU_TITLE, "KanseiHinNm2_Like", "", "T"},
                New String() {"事業所コード", "JigyouCd", "", "T"},
                New String() {"部課コード", "BukaCd", "", "T"},
                New String() {"担当者コード", "TanCd", "", "T"},
                New String() {"完成品倉庫コード", "KanseiSoukoCd", "", "T"},
                New String() {"メモ", "Memo_Like", "", "T"},
                New String() {"生産数量", "KanseiSurFr", "KanseiSurTo", "N"},
                New String() {"受入単価", "UkeTankaFr", "UkeTankaTo", "N"},
                New String() {"受入金額", "UkeKinFr", "UkeKinTo", "N"},
                New String() {"入力者コード", "InpmanCd", "", "T"},
                New String() {"更新日", "ChgYmdFr", "ChgYmdTo", "D"},
                New String() {"伝区コード", "DenkuCd", "", "T"},
                New String() {"部品倉庫コード", "SoukoCd", "", "T"},
                New String() {"部品コード", "HinCd", "", "T"},
                New String() {"部品名", "Hinmei_Like", "", "T"},
                New String() {"部品" & gstrKIKAKU_TITLE, "HinNm2_Like", "", "T"},
                New String() {"商品種別コード", "HinSyuCd", "", "T"},
                New String() {"構成数量", "KouseiSurFr", "KouseiSurTo", "N"},
                New String() {"所要数量", "SurFr", "SurTo", "N"},
                New String() {"払出単価", "TankaFr", "TankaTo", "N"},
                New String() {"払出金額", "KinFr", "KinTo", "N"},
                New String() {"備考", "Bikou_Like", "", "T"},
                New String() {"マーク (1:○)", "Mark", "", "N"},
                New String() {"商品区分１", "HinKbn1", "", "T"},
                New String() {"商品区分２", "HinKbn2", "", "T"},
                New String() {"商品区分３", "HinKbn3", "", "T"},
                New String() {"商品区分４", "HinKbn4", "", "T"},
                New String() {"商品区分５", "HinKbn5", "", "T"},
                New String() {"完成品" & gstrHIN_BNR1 & "コード", "HinBnrCd1", "", "T"},
                New String() {"完成品" & gstrHIN_BNR2 & "コード", "HinBnrCd2", "", "T"},
                New String() {"完成品" & gstrHIN_BNR3 & "コード", "HinBnrCd3", "", "T"},
                New String() {"完成品" & gstrHIN_BNR4 & "コード", "HinBnrCd4", "", "T"},
                New String() {"完成品" & gstrHIN_BNR5 & "コード", "HinBnrCd5", "", "T"},
                New String() {"完成品" & gstrHIN_BNR6 & "コード", "HinBnrCd6", "", "T"}}
            ' Each entry is caption, start field, end field and type. The field names must match
            ' public fields of ProductionReport.Joken exactly, because JokenField and
            ' SetJokenField look them up by name through reflection.
            m_JokenItems.Add(item)
            Dim iRow As Integer = dgvJoken.Rows.Add(item(0), "", "")
            ' A row with no end field holds a single value, so its end cell is locked and grayed.
            If item(2) = "" Then
                dgvJoken.Rows(iRow).Cells(colJokenTo.Index).ReadOnly = True
                dgvJoken.Rows(iRow).Cells(colJokenTo.Index).Style.BackColor = SystemColors.Control
            End If
        Next

        '出力項目 (初めは伝票・完成品・部品の主な列を出す)
        For Each item As String() In New String()() {
                New String() {"伝票No", "H.DEN_NO", "1"},
                New String() {"伝票日付", "H.DEN_YMD", "1"},
                New String() {"状況", "(CASE H.PRD_STATE WHEN 0 THEN '未着手' WHEN 1 THEN '生産中' WHEN 2 THEN '完了' ELSE '' END)", "1"},
                New String() {"完成予定日", "H.YOTEI_YMD", "0"},
                New String() {"開始日", "H.START_YMD", "0"},
                New String() {"完成日", "H.END_YMD", "1"},
                New String() {"受注No", "H.JYU_NO", "0"},
                New String() {"完成品ｺｰﾄﾞ", "H.KANSEIHIN_CD", "1"},
                New String() {"完成品名", "KanHN.HIN_NM", "1"},
                New String() {"完成品規格", "KanHN.HIN_NM2", "0"},
                New String() {"完成品倉庫", "KanSO.SOUKO_RM", "0"},
                New String() {"生産数量", "H.SUR", "1"},
                New String() {"受入単価", "H.TANKA", "0"},
                New String() {"受入金額", "H.KIN", "0"},
                New String() {"担当者ｺｰﾄﾞ", "H.TAN_CD", "0"},
                New String() {"担当者名", "TN.TAN_NM", "0"},
                New String() {"事業所", "JG.JIGYOU_NM", "0"},
                New String() {"部課", "BK.BUKA_NM", "0"},
                New String() {"メモ", "H.MEMO", "0"},
                New String() {"行No", "B.LINE_NO", "1"},
                New String() {"伝区", "DN.DENKU_RM", "0"},
                New String() {"部品ｺｰﾄﾞ", "B.HIN_CD", "1"},
                New String() {"部品名", "B.HIN_NM1", "1"},
                New String() {"部品型番・規格", "B.KIKAKU", "0"},
                New String() {"部品倉庫", "SO.SOUKO_RM", "0"},
                New String() {"構成数量", "B.KOUSEI_SUR", "0"},
                New String() {"所要数量", "B.SUR", "1"},
                New String() {"単位", "B.TANI_NM", "0"},
                New String() {"種別", "HNS.HIN_SYU_RM", "0"},
                New String() {"払出単価", "B.TANKA", "0"},
                New String() {"払出金額", "B.KIN", "0"},
                New String() {"備考", "B.BIKOU", "0"},
                New String() {"ﾏｰｸ", "B.CHECK_MK", "0"},
                New String() {gstrHIN_BNR1, "KanHNB1.HIN_BNR_NM", "0"},
                New String() {gstrHIN_BNR2, "KanHNB2.HIN_BNR_NM", "0"},
                New String() {gstrHIN_BNR3, "KanHNB3.HIN_BNR_NM", "0"},
                New String() {gstrHIN_BNR4, "KanHNB4.HIN_BNR_NM", "0"},
                New String() {gstrHIN_BNR5, "KanHNB5.HIN_BNR_NM", "0"},
                New String() {gstrHIN_BNR6, "KanHNB6.HIN_BNR_NM", "0"},
                New String() {"受注数量", "JB.SUR", "0"},
                New String() {"受注単価", "JB.TANKA", "0"},
                New String() {"受注金額", "JB.KIN", "0"},
                New String() {"受注納期", "JB.NOUKI_YMD", "0"}}
            ' Each entry is caption, SQL expression, and "1" when the column is ticked for output
            ' at start.
            m_ExportItems.Add(item)
            ' The grid columns are output tick, caption, sort number (blank) and descending (off).
            dgvExport.Rows.Add(item(2) = "1", item(0), "", False)
        Next
    End Sub

    Private Sub FRM_LZ62_001_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        'PG活性
        Dim strErrMsg As String = ""
        ' If registering the active program fails, the output path and the condition list are not
        ' set up.
        If FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg) < 0 Then
            MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' The default CSV goes to the user's temporary folder, or to the program folder when that
        ' setting is blank.
        txtOutFile.Text = Path.Combine(If(gstrMyTmpDirNm <> "", gstrMyTmpDirNm, gstrExeDirNm), "生産明細表.csv")
        ' An empty name matches no user condition, so the first standard condition is selected and
        ' loaded.
        SetJokenList("")
    End Sub

    '---------------------------------------------------------------- 条件の選択と保存

    ''' <summary>条件の一覧 (標準の条件、保存したユーザー条件の順) を作り、PI_SelNm (ない時は最初) を選んで読む。</summary>
    Friend Sub SetJokenList(ByVal PI_SelNm As String)
        Dim strMsg As String = ""
        Dim ds As DataSet = Nothing
        ' The flag blocks cboJoken_SelectedIndexChanged while the list is cleared and refilled.
        ' LoadJoken then runs once at the end instead of on each change.
        m_bLoading = True
        Try
            cboJoken.Items.Clear()
            ' The standard names are re-added on every rebuild. Their count marks where user
            ' conditions begin in cboJoken, and LoadJoken uses that boundary to choose between
            ' SetDefaultJoken and SetUserJoken.
            m_defaultJoken.Clear()
            m_defaultJoken.AddRange(New String() {C_DEFAULT_JOKEN_DEN_2, C_DEFAULT_JOKEN_KAN_2, C_DEFAULT_JOKEN_BHN_2,
                                                  C_DEFAULT_JOKEN_DEN_1, C_DEFAULT_JOKEN_KAN_1, C_DEFAULT_JOKEN_BHN_1,
                                                  C_DEFAULT_JOKEN_GOKEI_KAN, C_DEFAULT_JOKEN_GOKEI_BHN})
            m_DefaultJokenCount = m_defaultJoken.Count
            For Each strNm As String In m_defaultJoken
                cboJoken.AddList(strNm, strNm)
            Next

            'ユーザー条件 (Joken{n}_JokenNm の値が名前) を番号の順に
            Dim intRtn As Integer = ReadUserJoken("Joken", ds, strMsg)
            If intRtn < 0 Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ElseIf intRtn = 0 Then
                Dim lstUser As New SortedList(Of Integer, String)
                For Each dr As DataRow In ds.Tables(0).Rows
                    ' Only keys of the form Joken{n}_JokenNm give a name, and other saved keys are
                    ' skipped. For example, "Joken12_JokenNm" yields number 12.
                    Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(CStr(dr("UNYO_KEY")), "^Joken([0-9]+)_JokenNm$")
                    ' The SortedList orders by number, so Joken2 comes before Joken10. A repeated
                    ' number keeps the last name read.
                    If m.Success Then lstUser(CInt(m.Groups(1).Value)) = CStr(dr("UNYO_VAL"))
                Next
                For Each strNm As String In lstUser.Values
                    cboJoken.AddList(strNm, strNm)
                Next
            End If

            Dim intSel As Integer = 0
            ' Only user entries are searched, so a standard name passed in is never matched. With
            ' no match, index 0 (the first standard condition) is selected.
            For ii As Integer = m_DefaultJokenCount To cboJoken.Items.Count - 1
                If CStr(cboJoken.Items(ii).Tag) = PI_SelNm Then intSel = ii : Exit For
            Next
            ' Setting the index raises SelectedIndexChanged, which is ignored while m_bLoading is
            ' set.
            cboJoken.SelectedIndex = intSel
        Finally
            m_bLoading = False
            If ds IsNot Nothing Then ds.Dispose()
        End Try
        ' This runs after Finally has cleared the flag, so the selected condition is loaded
        ' exactly once per rebuild.
        LoadJoken()
    End Sub

    Private Sub cboJoken_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboJoken.SelectedIndexChanged
        If m_bLoading Then Exit Sub
        LoadJoken()
    End Sub

    ''' <summary>選ばれた条件を m_Joken に読み (標準は SetDefaultJoken、保存した条件は SetUserJoken)、画面に出す。</summary>
    Private Sub LoadJoken()
        ' With nothing selected, the screen and m_Joken stay as they are.
        If cboJoken.SelectedIndex < 0 Then Exit Sub
        Dim strNm As String = CStr(cboJoken.SelectedItem.Tag)
        Dim strMsg As String = ""
        Dim intRtn As Integer
        ' Indexes below m_DefaultJokenCount are standard conditions, and their save name is
        ' cleared. A user condition puts its own name in the box, so saving again uses that name.
        If cboJoken.SelectedIndex < m_DefaultJokenCount Then
            intRtn = SetDefaultJoken(strNm, strMsg)
            txtJokenNm.Text = ""
        Else
            intRtn = SetUserJoken(strNm, strMsg)
            txtJokenNm.Text = strNm
        End If
        ' After an error the screen is still refreshed from whatever m_Joken holds.
        If intRtn < 0 Then
            MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        ShowJoken()
        ' Results from the previous condition are cleared, so the list never shows rows fetched
        ' under a different condition.
        ClearList()
    End Sub

    Private Sub btnJokenSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnJokenSave.Click
        Dim strNm As String = txtJokenNm.Text.Trim
        Dim strMsg As String = ""
        If strNm = "" Then
            MessageBox.Show("保存名を入力してください", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtJokenNm.Focus()
            Exit Sub
        End If
        ' GetJoken validates the screen and copies it into m_Joken, and m_Joken is what gets
        ' saved.
        If Not GetJoken(strMsg) Then
            MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        m_Joken.JokenNm = strNm

        ' Starting at -255 makes a failed BeginTrans fall through to the error message below.
        Dim intRtn As Integer = -255
        If gcnnMain.BeginTrans() <> Com01Def.Com01Err.Ok Then
            strMsg = "トランザクションを開始できませんでした。"
        Else
            intRtn = SaveUserJoken(strNm, m_Joken, strMsg)
            ' Only a successful save is committed. A failed save is rolled back, and a failed
            ' commit is reported as an error.
            If intRtn = 0 Then
                If gcnnMain.Commit() <> Com01Def.Com01Err.Ok Then
                    intRtn = -255
                    strMsg = "運用設定マスタの更新に失敗しました。"
                End If
            Else
                gcnnMain.RollBack()
            End If
        End If
        If intRtn <> 0 Then
            MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' The log entry is written only after the commit succeeded.
        FK01_WriteOpeLog("条件保存", strNm)

        '保存した条件を一覧から選び直して読み戻す
        SetJokenList(strNm)
        MessageBox.Show("条件「" & strNm & "」を保存しました", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    '---------------------------------------------------------------- 画面と m_Joken

    ''' <summary>m_Joken を画面 (並べ替え・生産状況・メモ行・検索条件) に出す。</summary>
    Private Sub ShowJoken()
        Dim cbos() As Ctl_GcColorCombo = {cboKey1, cboKey2, cboKey3}
        ' Each sort combo selects the item whose Tag equals Key(ii), with keys numbered 1 to 3. A
        ' key that is not in the list selects index 0.
        For ii As Integer = 1 To 3
            Dim intSel As Integer = 0
            For jj As Integer = 0 To cbos(ii - 1).Items.Count - 1
                If CStr(cbos(ii - 1).Items(jj).Tag) = m_Joken.Key(ii) Then intSel = jj : Exit For
            Next
            cbos(ii - 1).SelectedIndex = intSel
        Next
        chkPrdStateMi.Checked = m_Joken.PrdStateMi
        chkPrdStateStart.Checked = m_Joken.PrdStateStart
        chkPrdStateEnd.Checked = m_Joken.PrdStateEnd
        chkMeisaiMemo.Checked = m_Joken.MeisaiMemo

        ' Row ii is filled from the fields named in m_JokenItems(ii). Single-value rows show "" in
        ' the end cell.
        For ii As Integer = 0 To m_JokenItems.Count - 1
            dgvJoken.Rows(ii).Cells(colJokenFr.Index).Value = JokenField(m_JokenItems(ii)(1))
            dgvJoken.Rows(ii).Cells(colJokenTo.Index).Value = If(m_JokenItems(ii)(2) = "", "", JokenField(m_JokenItems(ii)(2)))
        Next
    End Sub

    ''' <summary>画面の並べ替え・生産状況・メモ行・期間・検索条件を m_Joken に入れる。日付は yyyy/MM/dd、受注No は 9 桁右寄せにする。</summary>
    Friend Function GetJoken(ByRef PO_ErrMsg As String) As Boolean
        PO_ErrMsg = ""
        ' EndEdit commits a cell that is still being edited, so its typed value is read below.
        dgvJoken.EndEdit()
        Dim cbos() As Ctl_GcColorCombo = {cboKey1, cboKey2, cboKey3}
        For ii As Integer = 1 To 3
            m_Joken.Key(ii) = If(cbos(ii - 1).SelectedItem Is Nothing, "", CStr(cbos(ii - 1).SelectedItem.Tag))
        Next
        m_Joken.PrdStateMi = chkPrdStateMi.Checked
        m_Joken.PrdStateStart = chkPrdStateStart.Checked
        m_Joken.PrdStateEnd = chkPrdStateEnd.Checked
        m_Joken.MeisaiMemo = chkMeisaiMemo.Checked
        '期間 (保存する条件に入らないので、条件を選び直しても画面の値のまま)
        m_Joken.DenYmdFr = YmdOf(txtDenYmdFr) : m_Joken.DenYmdTo = YmdOf(txtDenYmdTo)
        m_Joken.YoteiYmdFr = YmdOf(txtYoteiYmdFr) : m_Joken.YoteiYmdTo = YmdOf(txtYoteiYmdTo)
        m_Joken.EndYmdFr = YmdOf(txtEndYmdFr) : m_Joken.EndYmdTo = YmdOf(txtEndYmdTo)

        ' Each row's start and end cells are handled in order, and a blank end field is skipped.
        ' Each value is validated, normalized, written back to its cell and stored in m_Joken.
        For ii As Integer = 0 To m_JokenItems.Count - 1
            Dim item As String() = m_JokenItems(ii)
            For Each col As DataGridViewColumn In New DataGridViewColumn() {colJokenFr, colJokenTo}
                Dim strField As String = If(col Is colJokenFr, item(1), item(2))
                If strField = "" Then Continue For
                Dim cell As DataGridViewCell = dgvJoken.Rows(ii).Cells(col.Index)
                ' An empty cell stores "" into its field, which clears any earlier value.
                Dim strVal As String = If(cell.Value Is Nothing, "", CStr(cell.Value)).Trim
                If strVal <> "" Then
                    Select Case item(3)
                        Case "D"
                            ' The error is noted and the value is still formatted. The check below
                            ' then stops the loop.
                            If Com06_CheckYmd(strVal) <> 0 Then PO_ErrMsg = item(0) & "は正しい日付ではありません"
                            strVal = Com06_DayFmt(strVal)
                        Case "N"
                            If Not IsNumeric(strVal) Then PO_ErrMsg = item(0) & "は数値で入力してください"
                        Case "J"
                            ' Order numbers are right-aligned to 9 characters, so "123" becomes
                            ' six spaces followed by "123".
                            strVal = strVal.PadLeft(9)
                    End Select
                    ' The first bad cell stops the loop and gets focus. Fields of the rows before
                    ' it have already been written into m_Joken.
                    If PO_ErrMsg <> "" Then
                        tabMain.SelectedTab = tpJoken
                        dgvJoken.CurrentCell = cell
                        Return False
                    End If
                End If
                ' The cell shows the trimmed value while m_Joken receives the untrimmed one. A
                ' padded order number is therefore stored with its spaces but shown without them.
                cell.Value = strVal.Trim
                SetJokenField(strField, strVal)
            Next
        Next
        Return True
    End Function

    Private Shared Function YmdOf(ByVal PI_Ctl As Ctl_GcColorDate) As String
        ' The invariant culture keeps "/" as the separator whatever the regional settings are. An
        ' empty control gives "".
        Return If(PI_Ctl.Value.HasValue, PI_Ctl.Value.Value.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "")
    End Function

    Private Function JokenField(ByVal PI_Field As String) As String
        ' Reads a public field of the current m_Joken by name through reflection, so the name must
        ' exist as a public field of ProductionReport.Joken.
        Return CStr(GetType(ProductionReport.Joken).GetField(PI_Field).GetValue(m_Joken))
    End Function

    Private Sub SetJokenField(ByVal PI_Field As String, ByVal PI_Val As String)
        ' ValueType で持つ (Object の変数は VB が渡すたびに箱を写すので、写しに入ってしまう)
        Dim o As ValueType = m_Joken
        GetType(ProductionReport.Joken).GetField(PI_Field).SetValue(o, PI_Val)
        ' SetValue changed only the boxed copy, so the box is unboxed back into m_Joken.
        m_Joken = DirectCast(o, ProductionReport.Joken)
    End Sub

    '---------------------------------------------------------------- 検索

    ''' <summary>F5 検索: 合計表は GetGokeiData (進捗と中止は m_frmSyori)、ほかは GetData の行を一覧に出す。</summary>
    Protected Overrides Sub SubF5Syori()
        Dim strMsg As String = ""
        ' The screen is read and validated first. On an error nothing is searched and the list
        ' keeps its rows.
        If Not GetJoken(strMsg) Then
            MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim ds As New DataSet
        Dim intRtn As Integer
        ' The F5 button is marked in use and restored in Finally, even if the search throws.
        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.InUse)
        Me.Cursor = Cursors.WaitCursor
        Try
            If m_Joken.SyukeiGokei Then
                ' GetGokeiData reports progress and cancellation through the module-level
                ' m_frmSyori, so the form is created just before that call.
                m_frmSyori = New FRM_COM09_001(Me, True, "データ取得中")
                Try
                    intRtn = GetGokeiData(ds, strMsg)
                Finally
                    ' The form is closed in Finally so it never stays open after a failure or an
                    ' exception.
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End Try
            Else
                intRtn = GetData(ds, strMsg)
            End If
        Finally
            Me.Cursor = Cursors.Default
            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
        End Try

        If intRtn < 0 Then
            ClearList()
            ' 行を読めた後の小計の失敗と中止は SetOtherValue が自分で知らせている
            Dim bShown As Boolean = m_Joken.SyukeiGokei AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0
            ' For every other failure, including a summary query that read no rows, the message is
            ' shown here.
            If Not bShown Then MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' A successful search with no table or no rows clears the list and reports that nothing
        ' matched.
        If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
            ClearList()
            MessageBox.Show("該当するデータがありません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If m_Joken.SyukeiGokei Then
            ShowGokei(ds.Tables(0))
        Else
            ShowMeisai(ds.Tables(0))
        End If
        tabMain.SelectedTab = tpList
    End Sub

    Private Sub ClearList()
        ' Resetting the header to one row undoes the two-row header that ShowMeisai may have set.
        spdList_Sheet1.RowCount = 0
        spdList_Sheet1.ColumnCount = 0
        spdList_Sheet1.ColumnHeader.RowCount = 1
    End Sub

    ''' <summary>明細: 1 件を表示項目の行数 (1 行形式は 1、2 行形式は 2) の行に、表示項目の見出し・幅で出す。</summary>
    Private Sub ShowMeisai(ByVal PI_dt As DataTable)
        Dim lines As New List(Of List(Of ProductionReport.CellDef))
        lines.Add(m_Joken.Hyoji_1)
        ' A second line is used only when LineCount is 2 and Hyoji_2 has items. Otherwise each
        ' record takes one row.
        If m_Joken.LineCount = 2 AndAlso m_Joken.Hyoji_2.Count > 0 Then lines.Add(m_Joken.Hyoji_2)
        Dim intCols As Integer = 0
        For Each line As List(Of ProductionReport.CellDef) In lines
            intCols = Math.Max(intCols, line.Count)
        Next

        With spdList_Sheet1
            .RowCount = 0
            .ColumnCount = intCols
            .ColumnHeader.RowCount = lines.Count
            For cc As Integer = 0 To intCols - 1
                Dim intWidth As Integer = 0
                For ll As Integer = 0 To lines.Count - 1
                    If cc < lines(ll).Count Then
                        .ColumnHeader.Cells(ll, cc).Text = lines(ll)(cc).JpnNm
                        ' Each column gets the widest cellWidth among the items shown in it.
                        intWidth = Math.Max(intWidth, lines(ll)(cc).cellWidth)
                    Else
                        .ColumnHeader.Cells(ll, cc).Text = ""
                    End If
                Next
                .Columns(cc).Width = intWidth
            Next
            .RowCount = PI_dt.Rows.Count * lines.Count
            For rr As Integer = 0 To PI_dt.Rows.Count - 1
                For ll As Integer = 0 To lines.Count - 1
                    For cc As Integer = 0 To lines(ll).Count - 1
                        Dim def As ProductionReport.CellDef = lines(ll)(cc)
                        Dim cell As Cell = .Cells(rr * lines.Count + ll, cc)
                        cell.Text = CellText(PI_dt.Rows(rr), def)
                        ' LeftTxt keeps the sheet's default alignment, CenterTxt is centered, and
                        ' every other type is right-aligned.
                        If def.cellType <> ProductionReport.enmCellType.LeftTxt Then
                            cell.HorizontalAlignment = If(def.cellType = ProductionReport.enmCellType.CenterTxt, CellHorizontalAlignment.Center, CellHorizontalAlignment.Right)
                        End If
                    Next
                Next
            Next
        End With
    End Sub

    ''' <summary>表示項目 1 つの文字: 日付は yyyy/MM/dd、数量・単価は小数まで、金額は整数で桁区切り。</summary>
    Private Function CellText(ByVal PI_dr As DataRow, ByVal PI_Def As ProductionReport.CellDef) As String
        ' A blank field name, or a column the query did not return, gives an empty cell instead of
        ' an error.
        If PI_Def.fieldNm = "" OrElse Not PI_dr.Table.Columns.Contains(PI_Def.fieldNm) Then Return ""
        Dim v As Object = PI_dr(PI_Def.fieldNm)
        If IsDBNull(v) Then Return ""
        ' The date format is checked before the cell type, so a date item is never formatted as a
        ' number.
        If PI_Def.format = ProductionReport.enmOutFormat.day Then Return Com06_DayFmt(v)
        Select Case PI_Def.cellType
            Case ProductionReport.enmCellType.Sur, ProductionReport.enmCellType.Tnk
                ' Quantities and unit prices keep up to four decimals, so 1234.5 shows as
                ' "1,234.5".
                Return CDec(v).ToString("#,##0.####")
            Case ProductionReport.enmCellType.Kin
                ' Amounts show no decimals, so 12345.6 shows as "12,346".
                Return CDec(v).ToString("#,##0")
        End Select
        Return CStr(v).Trim
    End Function

    ''' <summary>合計表: キーごとにコードと名称の列、数量と金額。小計 (KEY_KEI_FL 1) と総合計の行は色を付ける。</summary>
    Private Sub ShowGokei(ByVal PI_dt As DataTable)
        Dim lstCol As New List(Of String())        '見出し, 列, 幅
        For ii As Integer = 1 To 3
            ' Only keys that are set get columns. For example, keys 1 and 3 give KEY1_CD, KEY1_NM,
            ' KEY3_CD and KEY3_NM, then quantity and amount, six columns in all.
            If m_Joken.Key(ii) = "" Then Continue For
            ' The code column's header text is the key value itself.
            lstCol.Add(New String() {m_Joken.Key(ii), "KEY" & ii & "_CD", "120"})
            lstCol.Add(New String() {"名称", "KEY" & ii & "_NM", "150"})
        Next
        lstCol.Add(New String() {"数量", "SUR", "100"})
        lstCol.Add(New String() {"金額", "TARGET_KIN", "110"})

        With spdList_Sheet1
            .RowCount = 0
            .ColumnCount = lstCol.Count
            .ColumnHeader.RowCount = 1
            For cc As Integer = 0 To lstCol.Count - 1
                .ColumnHeader.Cells(0, cc).Text = lstCol(cc)(0)
                .Columns(cc).Width = CInt(lstCol(cc)(2))
            Next
            .RowCount = PI_dt.Rows.Count
            For rr As Integer = 0 To PI_dt.Rows.Count - 1
                Dim dr As DataRow = PI_dt.Rows(rr)
                ' A row is highlighted when its KEY_KEI_FL is 1 (a subtotal) or when it is the
                ' last row, which holds the grand total.
                Dim bKei As Boolean = CInt(dr("KEY_KEI_FL")) = 1 OrElse rr = PI_dt.Rows.Count - 1
                For cc As Integer = 0 To lstCol.Count - 1
                    Dim v As Object = dr(lstCol(cc)(1))
                    Dim cell As Cell = .Cells(rr, cc)
                    Select Case lstCol(cc)(1)
                        Case "SUR"
                            cell.Text = CDec(v).ToString("#,##0.####")
                            cell.HorizontalAlignment = CellHorizontalAlignment.Right
                        Case "TARGET_KIN"
                            cell.Text = CDec(v).ToString("#,##0")
                            cell.HorizontalAlignment = CellHorizontalAlignment.Right
                        Case Else
                            ' Key columns show trimmed text, and DBNull shows as blank.
                            cell.Text = If(IsDBNull(v), "", CStr(v).Trim)
                    End Select
                    If bKei Then cell.BackColor = Color.FromArgb(255, 255, 204)
                Next
            Next
        End With
    End Sub

    '---------------------------------------------------------------- ファイル出力

    Private Sub btnOutFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOutFile.Click
        Dim strPath As String = ""
        Dim strMsg As String = ""
        Dim strDir As String = ""
        Try
            ' GetDirectoryName throws on a malformed path. The error is ignored and strDir stays
            ' empty.
            strDir = Path.GetDirectoryName(txtOutFile.Text.Trim)
        Catch ex As Exception
        End Try
        ' A result of 0 means a file was chosen. Any other result with no message leaves the box
        ' unchanged.
        If COM08_ShowOpenFileDialog_CSV("出力ファイル", Path.GetFileName(txtOutFile.Text.Trim), strDir, strPath, strMsg) = 0 Then
            txtOutFile.Text = strPath
        ElseIf strMsg <> "" Then
            MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>F9 出力: 出力項目で選んだ列を、選んだ並べ替えで GetExportData から読み、CSV (Shift_JIS、見出し付き) に書く。</summary>
    Protected Overrides Sub SubF9Syori()
        Dim strMsg As String = ""
        ' OrElse skips SetColSelect when GetJoken has already failed, so only the first error is
        ' shown.
        If Not GetJoken(strMsg) OrElse Not SetColSelect(strMsg) Then
            MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Dim strFile As String = txtOutFile.Text.Trim
        If strFile = "" Then
            MessageBox.Show("出力ファイルを入力してください", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            tabMain.SelectedTab = tpExport
            txtOutFile.Focus()
            Exit Sub
        End If

        Dim ds As New DataSet
        Dim intRtn As Integer
        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.InUse)
        Me.Cursor = Cursors.WaitCursor
        Try
            intRtn = GetExportData(ds, strMsg)
            ' The file is written only when rows were found, so an empty result leaves any
            ' existing file untouched.
            If intRtn = 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                Try
                    WriteCsv(ds.Tables(0), strFile)
                Catch ex As Exception
                    ' A write failure is turned into an ordinary error result so the message below
                    ' reports it.
                    intRtn = -255
                    strMsg = "ファイルに書き込めませんでした" & vbCrLf & ex.Message
                End Try
            End If
        Finally
            Me.Cursor = Cursors.Default
            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)
        End Try

        If intRtn < 0 Then
            MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ElseIf ds.Tables(0).Rows.Count = 0 Then
            MessageBox.Show("該当するデータがありません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            ' A successful export is logged with the file path and the row count.
            FK01_WriteOpeLog("ファイル出力", strFile & " (" & ds.Tables(0).Rows.Count & "件)")
            MessageBox.Show(ds.Tables(0).Rows.Count & "件を出力しました" & vbCrLf & strFile, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' 出力項目の選択を FK12 の globals に入れる: 出力する列 (並び順)、並べ替え順 1～3 の列と ASC/DESC。
    ''' 並べ替えの列は出力する列でなければならない (GetExportData は SELECT DISTINCT)。
    ''' </summary>
    Friend Function SetColSelect(ByRef PO_ErrMsg As String) As Boolean
        PO_ErrMsg = ""
        ' EndEdit commits a tick or sort number that is still being edited.
        dgvExport.EndEdit()
        Dim lstCol As New List(Of gtypFK12_ColSelect)
        Dim strSortCol() As String = {"", "", ""}
        Dim strSortType() As String = {"", "", ""}
        For ii As Integer = 0 To m_ExportItems.Count - 1
            Dim row As DataGridViewRow = dgvExport.Rows(ii)
            ' An untouched cell can hold Nothing, which counts as unticked or blank.
            Dim bOut As Boolean = CBool(If(row.Cells(colExpOut.Index).Value, False))
            Dim strSort As String = CStr(If(row.Cells(colExpSort.Index).Value, ""))
            If strSort <> "" Then
                ' Sort numbers 1 to 3 map to slots 0 to 2, so "2" fills slot 1.
                Dim intNo As Integer = CInt(strSort) - 1
                ' A sort item that is not ticked for output, or a sort slot already taken, stops
                ' the check at that row and focuses its sort cell.
                If Not bOut Then
                    PO_ErrMsg = m_ExportItems(ii)(0) & "は並べ替えに使うので、出力する項目にしてください"
                ElseIf strSortCol(intNo) <> "" Then
                    PO_ErrMsg = "並べ替え順 " & strSort & " が重なっています"
                End If
                If PO_ErrMsg <> "" Then
                    tabMain.SelectedTab = tpExport
                    dgvExport.CurrentCell = row.Cells(colExpSort.Index)
                    Return False
                End If
                ' The slot gets the SQL expression rather than the caption, with DESC when the
                ' descending box is ticked and ASC otherwise. Unused slots stay "".
                strSortCol(intNo) = m_ExportItems(ii)(1)
                strSortType(intNo) = If(CBool(If(row.Cells(colExpDesc.Index).Value, False)), "DESC", "ASC")
            End If
            ' Output columns keep the grid's row order, which becomes the column order of the CSV.
            If bOut Then
                Dim col As New gtypFK12_ColSelect
                col.ColNm = m_ExportItems(ii)(0)
                col.SqlColNm = m_ExportItems(ii)(1)
                lstCol.Add(col)
            End If
        Next
        ' At least one output column is required.
        If lstCol.Count = 0 Then
            PO_ErrMsg = "出力する項目を選んでください"
            tabMain.SelectedTab = tpExport
            Return False
        End If
        ' The globals are set only after every row has passed, so a failed check leaves the
        ' previous selection in place.
        gusrFK12_ColSelect = lstCol.ToArray()
        gintFK12_SortCol = strSortCol
        gstrFK12_SortType = strSortType
        Return True
    End Function

    ''' <summary>GetExportData の行を CSV に書く。先頭の 2 列 (DATA_NO, LINE_NO) は行を分けるためのもので書かない。</summary>
    Private Sub WriteCsv(ByVal PI_dt As DataTable, ByVal PI_Path As String)
        Dim enc As System.Text.Encoding
        Try
            ' Code page 932 is Shift_JIS. Where the runtime cannot supply it, the file is written
            ' as UTF-8 instead.
            enc = System.Text.Encoding.GetEncoding(932)
        Catch ex As Exception
            enc = System.Text.Encoding.UTF8
        End Try
        ' Every field is quoted and inner quotes are doubled, so ab"c becomes "ab""c".
        Dim q = Function(s As String) """" & s.Replace("""", """""") & """"
        ' False overwrites any existing file rather than appending to it.
        Using sw As New StreamWriter(PI_Path, False, enc)
            ' Header captions come from gusrFK12_ColSelect in the order SetColSelect built,
            ' matching the data columns from index 2 on.
            sw.WriteLine(String.Join(",", gusrFK12_ColSelect.Select(Function(c) q(c.ColNm))))
            For Each dr As DataRow In PI_dt.Rows
                Dim vals As New List(Of String)
                For cc As Integer = 2 To PI_dt.Columns.Count - 1
                    Dim v As Object = dr(cc)
                    If IsDBNull(v) Then
                        vals.Add(q(""))
                    ElseIf TypeOf v Is Decimal Then
                        ' Decimals use the invariant culture, with "." as the decimal point, no
                        ' grouping and up to four places, so 1500.2500 becomes "1500.25".
                        vals.Add(q(CDec(v).ToString("0.####", Globalization.CultureInfo.InvariantCulture)))
                    Else
                        ' Other values are written as trimmed text.
                        vals.Add(q(CStr(v).Trim))
                    End If
                Next
                sw.WriteLine(String.Join(",", vals))
            Next
        End Using
    End Sub

End Class
