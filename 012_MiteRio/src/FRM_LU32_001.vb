Imports System.Globalization
Imports FarPoint.Win.Spread

''' <summary>
''' 前受残高一覧表: 画面の条件を m_Joken に移し、MDL_LU32_001 のワーク作成（FncMakeWkTbl_1/_2）と
''' GetData で得た請求先ごとの行、グループ計、会社計を一覧に出す。F5 集計、F12 終了。
''' </summary>
Public Class FRM_LU32_001

    ''' <summary>一覧の列見出し（GetData の列名。SORT_KEY1/2 は出さない）</summary>
    Private Shared ReadOnly s_ColLabel As New Dictionary(Of String, String) From {
        {"GROUP_CD", "グループ"}, {"GROUP_RM", "グループ名"}, {"SEQSK_CD", "請求先"}, {"TOKSK_RM", "得意先名"},
        {"TOKSK_KM", "カナ"}, {"ZEN_ZAN", "前残"}, {"URI_NUKI", "売上(税抜)"}, {"URI_URIAGE", "売上"},
        {"URI_HENPIN", "返品"}, {"URI_NEBIKI", "値引"}, {"URI_KEIHI", "諸経費"}, {"URI_ZEI", "消費税"},
        {"URI_GOKEI", "売上合計"}, {"NYK_GENYOKIN", "現預金"}, {"NYK_GENKIN", "現金"}, {"NYK_KOGITTE", "小切手"},
        {"NYK_FURIKOMI", "振込"}, {"NYK_TESUURYOU", "手数料"}, {"NYK_TEGATA", "手形"}, {"NYK_NEBIKI", "入金値引"},
        {"NYK_SOUSAI", "相殺"}, {"NYK_GOKEI", "入金合計"}, {"KON_ZAN", "今残"}}

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' If FK01_UpdateActivePG fails, the combos, the initial values and the buttons are left unset.
    ''' </summary>
    Private Sub FRM_LU32_001_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        'PG活性
        Dim strErrMsg As String = ""
        If FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg) < 0 Then
            MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' The items are added in enum order, so that SelectedIndex and the TyohyoSyu and
        ' JisyaSyuturyoku values match; the assignments below and SetJoken rely on this.
        cboTyohyo.AddList("請求先コード順", MDL_LU32_001.TyohyoSyu.Cd)
        cboTyohyo.AddList("得意先分類別", MDL_LU32_001.TyohyoSyu.Bnr1)
        cboTyohyo.AddList("担当者別", MDL_LU32_001.TyohyoSyu.Tanto)
        cboTyohyo.AddList("カナ順", MDL_LU32_001.TyohyoSyu.Kana)
        cboTyohyo.AddList("得意先分類別カナ順", MDL_LU32_001.TyohyoSyu.Bnr1Kana)
        cboTyohyo.AddList("担当者別カナ順", MDL_LU32_001.TyohyoSyu.TantoKana)
        cboTyohyo.AddList("地区別", MDL_LU32_001.TyohyoSyu.Tiku)
        cboJisya.AddList("有", MDL_LU32_001.JisyaSyuturyoku.Ari)
        cboJisya.AddList("無", MDL_LU32_001.JisyaSyuturyoku.Nasi)
        cboJisya.AddList("自社のみ", MDL_LU32_001.JisyaSyuturyoku.Nomi)

        '条件の初期値
        m_Joken.Initialize()
        cboTyohyo.SelectedIndex = m_Joken.Tyohyo
        txtJigyouCd.Text = m_Joken.TokJigyouCd
        cboJisya.SelectedIndex = m_Joken.Jisya
        chkDenkuSyosai.Checked = m_Joken.DenkuSyosai
        chkJogaiHassei0.Checked = m_Joken.Jogai_Hassei0
        chkJogaiStartZan0.Checked = m_Joken.Jogai_StartZan0
        chkJogaiEndZan0.Checked = m_Joken.Jogai_EndZan0
        chkJogaiAll0.Checked = m_Joken.Jogai_All0

        btnF5.Text = "集計"
        btnF6.Text = ""
        btnF9.Text = ""
        ' F6 to F11 are marked out of use, which leaves F5 for totalling.
        For Each idx As SyoriBtnIdxCom In New SyoriBtnIdxCom() {SyoriBtnIdxCom.F6, SyoriBtnIdxCom.F7, SyoriBtnIdxCom.F8,
                                                               SyoriBtnIdxCom.F9, SyoriBtnIdxCom.F10, SyoriBtnIdxCom.F11}
            SyoriBtnChg(idx, SyoriBtnState.OutOfUse)
        Next
        Me.ActiveControl = cboTyohyo
    End Sub

    ''' <summary>F5 集計: ワーク１、ワーク２を作り、一覧データを表示する。</summary>
    Protected Overrides Sub SubF5Syori()
        Dim strErrMsg As String = ""
        ' ds is local, so each run builds a new result, and only the grid keeps what it shows.
        Dim ds As New DataSet
        Try
            strErrMsg = FncErrCheck()
            If strErrMsg <> "" Then Exit Try

            SetJoken()
            FK01_WriteOpeLog("集計", "期間: " & m_Joken.KikanFr & " ～ " & m_Joken.KikanTo &
                             ", 請求先: " & m_Joken.SeqskCdFr & " ～ " & m_Joken.SeqskCdTo)

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            ' The processing form lists one step for each work table and is created before them;
            ' the module advances it through m_frmSyori.
            m_frmSyori = New FRM_COM09_001(Me, True, "ワーク１作成中", "ワーク２作成中")

            ' The order is fixed: work 1, then work 2, then GetData, and the first non-zero result
            ' stops the rest and has its message shown.
            If FncMakeWkTbl_1(strErrMsg) <> 0 Then Exit Try
            If FncMakeWkTbl_2(strErrMsg) <> 0 Then Exit Try
            If GetData(ds, strErrMsg) <> 0 Then Exit Try

            ShowData(ds.Tables(0))

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' The processing form is closed and the shared field cleared on every path, so the
            ' next run starts without a stale form.
            If m_frmSyori IsNot Nothing Then
                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Call FK01_FncToTopGamen(Me.Handle, "")
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>期間は必須（Joken.Initialize は空にするので画面で入れる）。不正ならメッセージを返す。</summary>
    Private Function FncErrCheck() As String
        ' Both period dates are required; focus goes to the missing date, or to the To date when
        ' From is later.
        If dtpKikanFr.Value Is Nothing Then
            Me.ActiveControl = dtpKikanFr
            Return "期間を指定してください"
        ElseIf dtpKikanTo.Value Is Nothing Then
            Me.ActiveControl = dtpKikanTo
            Return "期間を指定してください"
        ElseIf dtpKikanFr.Value.Value > dtpKikanTo.Value.Value Then
            Me.ActiveControl = dtpKikanTo
            Return "期間の範囲指定が不正です"
        End If
        Return ""
    End Function

    ''' <summary>画面の条件を m_Joken に移す。</summary>
    Private Sub SetJoken()
        ' This runs only after FncErrCheck has confirmed that both period dates are set, which the
        ' .Value.Value reads below rely on.
        With m_Joken
            .Tyohyo = CType(cboTyohyo.SelectedIndex, MDL_LU32_001.TyohyoSyu)
            ' Dates are written yyyy/MM/dd in the invariant culture, so the separator is "/"
            ' whatever the regional settings.
            .KikanFr = dtpKikanFr.Value.Value.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture)
            .KikanTo = dtpKikanTo.Value.Value.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture)
            .SeqskCdFr = Trim(txtSeqskCdFr.Text)
            .SeqskCdTo = Trim(txtSeqskCdTo.Text)
            .TokJigyouCd = Trim(txtJigyouCd.Text)
            .TokTanCd = Trim(txtTanCd.Text)
            .TokTikuCd = Trim(txtTikuCd.Text)
            .TokskKbn1 = Trim(txtKbn1.Text)
            .TokskKbn2 = Trim(txtKbn2.Text)
            .TokskKbn3 = Trim(txtKbn3.Text)
            .TokskKbn4 = Trim(txtKbn4.Text)
            .TokskKbn5 = Trim(txtKbn5.Text)
            .Jisya = CType(cboJisya.SelectedIndex, MDL_LU32_001.JisyaSyuturyoku)
            .DenkuSyosai = chkDenkuSyosai.Checked
            .Jogai_Hassei0 = chkJogaiHassei0.Checked
            .Jogai_StartZan0 = chkJogaiStartZan0.Checked
            .Jogai_EndZan0 = chkJogaiEndZan0.Checked
            .Jogai_All0 = chkJogaiAll0.Checked
        End With
    End Sub

    ''' <summary>GetData の行を一覧に出す。計の行（SORT_KEY2 が 0 以外）は合計色。</summary>
    Private Sub ShowData(ByVal PI_Dt As DataTable)
        Dim sht As SheetView = spdMain.ActiveSheet
        sht.RowCount = 0
        ' The first two result columns (SORT_KEY1 and SORT_KEY2) are not shown, so result column c
        ' goes to grid column c - 2; 25 result columns give 23 grid columns.
        sht.ColumnCount = PI_Dt.Columns.Count - 2
        sht.RowCount = PI_Dt.Rows.Count
        sht.OperationMode = OperationMode.ReadOnly
        For c As Integer = 2 To PI_Dt.Columns.Count - 1
            ' Names are upper-cased before the lookup; a name without a label is used as its own
            ' heading.
            Dim nm As String = PI_Dt.Columns(c).ColumnName.ToUpper
            Dim col As Column = sht.Columns(c - 2)
            col.Label = If(s_ColLabel.ContainsKey(nm), s_ColLabel(nm), nm)
            ' Text columns are 120 wide when the name ends in _RM or _KM and 60 otherwise; every
            ' other type becomes a right-aligned whole number with separators, 80 wide.
            If PI_Dt.Columns(c).DataType Is GetType(String) Then
                col.Width = If(nm.EndsWith("_RM") OrElse nm.EndsWith("_KM"), 120, 60)
            Else
                col.CellType = New CellType.NumberCellType With {.DecimalPlaces = 0, .ShowSeparator = True}
                col.HorizontalAlignment = CellHorizontalAlignment.Right
                col.Width = 80
            End If
        Next
        For r As Integer = 0 To PI_Dt.Rows.Count - 1
            Dim row As DataRow = PI_Dt.Rows(r)
            For c As Integer = 2 To PI_Dt.Columns.Count - 1
                ' DBNull becomes an empty cell.
                sht.Cells(r, c - 2).Value = If(IsDBNull(row(c)), Nothing, row(c))
            Next
            ' Column 1 is SORT_KEY2, and a non-zero value marks a total row, which gets the total
            ' colours.
            If CInt(row(1)) <> 0 Then
                sht.Rows(r).BackColor = gcolorGokeiBack
                sht.Rows(r).ForeColor = gcolorGokeiFore
            End If
        Next
    End Sub

End Class
