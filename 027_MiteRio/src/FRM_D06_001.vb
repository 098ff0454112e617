''' <summary>
''' 受注入力の画面 (受注の読込と明細の一覧だけ): 受注No で受注を読み、明細を選んで F7 (またはダブルクリック) で在庫割り当て
''' (FRM_D06_005)、F8 で受注発注一覧 (FRM_D06_008) を開く。在庫割り当ての結果 (g_ZaiWariBox) はその明細に持つ。
''' </summary>
Public Class FRM_D06_001

    ''' <summary>
    ''' C_PRD_PGID and C_SIR_PGID are the program IDs passed to FK01_GetKengen in SubF7Syori, which
    ''' fills the dialog's KyokaKbn_PrdDsp and KyokaKbn_SirDsp permissions for the current input
    ''' user.
    ''' </summary>
    Private Const C_PRD_PGID As String = "D61"
    Private Const C_SIR_PGID As String = "D31"

    ''' <summary>
    ''' m_clsJyu is built on gcnnMain in the constructor, and ReadJyu reuses its m_Joken search
    ''' condition for each lookup by order number.
    ''' </summary>
    Private m_clsJyu As CLS_D06_Jyu
    ''' <summary>表示中の受注 (JDATA_NO = 0 なら無し)。明細の割当は在庫割り当てで変わる。</summary>
    Private m_JyuHd As CLS_D06_Jyu.gtypJyuHd

    Public Sub New()
        MyBase.New()
        InitializeComponent()

        lblFrmTitle.Text = C_MSGBOX_TITLE
        btnF7.Text = "在庫割当"
        btnF8.Text = "発注一覧"
        ' Only F7 and F8 are used on this screen; ChangeBtn toggles those two, while F5, F6 and F9
        ' to F11 stay blank and disabled.
        For Each btn As Button In New Button() {btnF5, btnF6, btnF9, btnF10, btnF11}
            btn.Text = ""
            btn.Enabled = False
        Next
        ' Each entry holds the column name, the header text and the width, and the width is parsed
        ' with CInt.
        For Each col As String() In New String()() {
                New String() {"LINE_NO", "行", "40"}, New String() {"HIN_CD", "商品コード", "90"}, New String() {"HIN_NM1", "商品名", "170"},
                New String() {"KIKAKU", "規格", "90"}, New String() {"SUR", "数量", "70"}, New String() {"TANKA", "単価", "80"},
                New String() {"KIN", "金額", "90"}, New String() {"WARI_SUR", "在庫割当数", "90"}}
            dgvMeisai.Columns.Add(col(0), col(1))
            dgvMeisai.Columns(col(0)).Width = CInt(col(2))
            ' The three text columns keep the default alignment, and every numeric column is
            ' right-aligned.
            If col(0) <> "HIN_CD" AndAlso col(0) <> "HIN_NM1" AndAlso col(0) <> "KIKAKU" Then
                dgvMeisai.Columns(col(0)).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End If
        Next

        m_clsJyu = New CLS_D06_Jyu(gcnnMain)
        ' After Initialize, JDATA_NO is 0, so ChangeBtn disables F7 and F8 until an order has been
        ' read.
        m_JyuHd.Initialize()
        ChangeBtn()
    End Sub

    Private Sub FRM_D06_001_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim strMsg As String = ""
        ' A negative result only shows a warning, and the form still opens.
        If FK01_UpdateActivePG(gstrPgID, Me.Handle, strMsg) < 0 Then
            MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        ' 他の画面から "0 参照 <受注データNo>" で開かれた時はその受注を読む
        If gstrAddParam.Length > 3 AndAlso IsNumeric(gstrAddParam(3)) Then
            ReadJyu("", CInt(gstrAddParam(3)))
        End If
    End Sub

    Private Sub btnHyoji_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHyoji.Click
        ' A blank box falls through to the "enter an order number" message in ReadJyu, with a
        ' result of -1.
        ReadJyu(txtJyuNo.Text.Trim, 0)
    End Sub

    Private Sub txtJyuNo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtJyuNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            ReadJyu(txtJyuNo.Text.Trim, 0)
        End If
    End Sub

    Private Sub dgvMeisai_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvMeisai.CellDoubleClick
        ' The header row (-1) is ignored, and SubF7Syori acts on the current row, not on
        ' e.RowIndex.
        If e.RowIndex >= 0 Then SubF7Syori()
    End Sub

    ''' <summary>受注を受注No (PI_DataNo = 0 の時) か受注データNo で読み、明細を一覧する。0: 読んだ。</summary>
    Public Function ReadJyu(ByVal PI_JyuNo As String, ByVal PI_DataNo As Integer) As Integer
        Dim strMsg As String = ""
        Dim nRet As Integer
        Dim hd As New CLS_D06_Jyu.gtypJyuHd
        hd.Initialize()

        ' A nonzero data number takes precedence over the order number.
        If PI_DataNo <> 0 Then
            nRet = m_clsJyu.GetOneDenpyo(PI_DataNo, hd, strMsg)
        ElseIf PI_JyuNo <> "" Then
            Dim lst As New List(Of CLS_D06_Jyu.gtypJyuHd)
            ' The condition is reset first, and From and To are set to the same number so the
            ' range search targets that one order; the first match is used.
            m_clsJyu.m_Joken.Initialize()
            m_clsJyu.m_Joken.JyuNo_Fr = PI_JyuNo
            m_clsJyu.m_Joken.JyuNo_To = PI_JyuNo
            nRet = m_clsJyu.GetDenpyoLst(lst, strMsg)
            If nRet = 0 Then hd = lst(0)
        Else
            strMsg = "受注Noを入力してください"
            nRet = -1
        End If
        ' A result of 15 replaces any returned message with the no-data message.
        If nRet = 15 Then strMsg = "受注データがありません"

        ' On any failure the previously shown order is cleared rather than kept, so the grid, the
        ' labels and the F7/F8 buttons all reset.
        If nRet = 0 Then
            m_JyuHd = hd
            FK01_WriteOpeLog("表示", "受注No: " & hd.JYU_NO.Trim)
        Else
            m_JyuHd.Initialize()
        End If
        ' The screen is always refreshed from m_JyuHd, so a failed read also blanks the number box
        ' and the customer label.
        txtJyuNo.Text = m_JyuHd.JYU_NO.Trim
        lblTokskNm.Text = m_JyuHd.TOKSK_NM1 & " " & m_JyuHd.TOKSK_NM2
        ShowMeisai()
        ChangeBtn()

        ' After an error, focus returns to the number box; otherwise it moves to the list if the
        ' list has rows.
        If strMsg <> "" Then
            MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtJyuNo.Focus()
        ElseIf dgvMeisai.Rows.Count > 0 Then
            dgvMeisai.Focus()
        End If
        ' Returns 0 when the order was read, -1 when no number was entered, and otherwise the
        ' result of the data class.
        Return nRet
    End Function

    ''' <summary>明細 (削除行を除く) を一覧する。行の Tag は m_JyuHd.Bd の位置。</summary>
    Private Sub ShowMeisai()
        Dim curIdx As Integer = SelectedBdIndex()
        dgvMeisai.Rows.Clear()
        For i As Integer = 0 To m_JyuHd.Bd.Count - 1
            Dim bd As CLS_D06_Jyu.gtypJyuBd = m_JyuHd.Bd(i)
            If bd.DelChk Then Continue For
            Dim r As Integer = dgvMeisai.Rows.Add(bd.LINE_NO, bd.HIN_CD, bd.HIN_NM1, bd.KIKAKU,
                                                  bd.SUR.ToString(gstrFmtSurSyosuDisp), bd.TANKA.ToString(gstrFmtTankaSyosuDisp),
                                                  bd.KIN.ToString("#,##0"), bd.WARI_SUR.ToString(gstrFmtSurSyosuDisp))
            dgvMeisai.Rows(r).Tag = i
            ' This keeps the same line selected after a redraw, such as the one after F7.
            If i = curIdx Then dgvMeisai.CurrentCell = dgvMeisai.Rows(r).Cells(0)
        Next
    End Sub

    ''' <summary>選んでいる明細の m_JyuHd.Bd での位置 (無ければ -1)。</summary>
    Public Function SelectedBdIndex() As Integer
        ' ShowMeisai sets Tag on every row it adds, so CInt always receives a Bd index.
        If dgvMeisai.CurrentRow Is Nothing Then Return -1
        Return CInt(dgvMeisai.CurrentRow.Tag)
    End Function

    Private Sub ChangeBtn()
        Dim hasJyu As Boolean = m_JyuHd.JDATA_NO <> 0
        SyoriBtnChg(SyoriBtnIdxCom.F7, If(hasJyu, SyoriBtnState.CanUse, SyoriBtnState.OutOfUse))
        SyoriBtnChg(SyoriBtnIdxCom.F8, If(hasJyu, SyoriBtnState.CanUse, SyoriBtnState.OutOfUse))
    End Sub

    ''' <summary>F7 在庫割当: 選んでいる明細を g_ZaiWariBox に渡して在庫割り当て画面を開き、OK ならその割当を明細に持つ。</summary>
    Protected Overrides Sub SubF7Syori()
        Dim idx As Integer = SelectedBdIndex()
        If idx < 0 Then Exit Sub
        ' The edited line is written back at the same idx only when the dialog returns OK.
        Dim bd As CLS_D06_Jyu.gtypJyuBd = m_JyuHd.Bd(idx)
        Dim strMsg As String = ""

        ' g_ZaiWariBox is shared state. It must be reset and filled before FRM_D06_005 opens, and
        ' its IsOkClick, JyuZaikoLst and WARI_SUR are read after that dialog closes.
        g_ZaiWariBox.Initialize()
        With g_ZaiWariBox
            .HIN_CD = bd.HIN_CD.Trim
            .HIN_NM1 = bd.HIN_NM1
            .KIKAKU = bd.KIKAKU
            .JYU_SUR = bd.SUR
            .JyuZaikoLst.AddRange(bd.JyuZaikoLst)
            .WARI_SUR = bd.WARI_SUR
            .GENTANKA_Def = bd.GENTANKA
            .KNG_HSU_FL = m_JyuHd.KNG_HSU_FL
            .CanEdit = FK01_Kengen_CanEdit(gintKyokaKbn)
            ' OrElse stops at the first failure, shows its message and skips the dialog, so the
            ' line is left unchanged.
            If FK01_GetKengen(C_PRD_PGID, gstrInpMan, .KyokaKbn_PrdDsp, strMsg) <> 0 OrElse
               FK01_GetKengen(C_SIR_PGID, gstrInpMan, .KyokaKbn_SirDsp, strMsg) <> 0 OrElse
               GetZaikoArg(bd, .ZaikoArg, strMsg) <> 0 Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End With

        Using frm As New FRM_D06_005()
            ' The dialog is shown only if its DialogResult is not Abort once it has been
            ' constructed.
            If frm.DialogResult <> DialogResult.Abort Then frm.ShowDialog(Me)
        End Using

        If g_ZaiWariBox.IsOkClick Then
            ' A new list is built so the line does not share the global box's list, which the next
            ' F7 resets.
            bd.JyuZaikoLst = New List(Of CLS_D06_Jyu.gtypJyuZaiko)(g_ZaiWariBox.JyuZaikoLst)
            bd.WARI_SUR = g_ZaiWariBox.WARI_SUR
            m_JyuHd.Bd(idx) = bd
            ShowMeisai()
        End If
    End Sub

    ''' <summary>F8 発注一覧: この受注の発注を受注発注一覧に出す。</summary>
    Protected Overrides Sub SubF8Syori()
        ' This check is kept in addition to ChangeBtn disabling the button.
        If m_JyuHd.JDATA_NO = 0 Then Exit Sub
        Using frm As New FRM_D06_008(m_JyuHd)
            If frm.DialogResult <> DialogResult.Abort Then frm.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>品目の倉庫別在庫 (実在庫・発注残・受注残・有効在庫) を在庫一覧 (FK13) の引数にする。0: 正常。</summary>
    Private Function GetZaikoArg(ByVal PI_Bd As CLS_D06_Jyu.gtypJyuBd, ByRef PO_Arg As FK13.gtypFK13ZaikoArg, ByRef PO_ErrMsg As String) As Integer
        ' The argument is initialised first, so every early return leaves it cleared apart from
        ' the item code and name.
        PO_Arg.Initialize()
        PO_Arg.HIN_CD = PI_Bd.HIN_CD.Trim
        PO_Arg.HIN_NM1 = PI_Bd.HIN_NM1
        ' An empty item code returns 0 with no warehouse rows.
        If PO_Arg.HIN_CD = "" Then Return 0

        Dim ds As New DataSet
        Dim ret As Com01Def.Com01Err = gcnnMain.ExecuteAdapter(
            "SELECT M53.SOUKO_CD, M53.ST_KAZN_YMD, M53.ST_KAZN_SUR, M53.ST_KAZN_JUR, M50.SOUKO_RM FROM M53_SOUKO_HIN AS M53 " &
            "INNER JOIN M50_SOUKO AS M50 ON M50.KAISYA_CD = M53.KAISYA_CD AND M50.SOUKO_CD = M53.SOUKO_CD " &
            "WHERE M53.KAISYA_CD = @P1 AND M53.HIN_CD = @P2 ORDER BY M53.SOUKO_CD", ds, "", gstrKaiCd, PO_Arg.HIN_CD)
        If ret < 0 Then
            PO_ErrMsg = "倉庫別商品在庫マスタの読み込みに失敗しました。"
            Return -255
        End If
        ' A result equal to Com01Err.Inv also returns 0 without any rows.
        If ret = Com01Def.Com01Err.Inv Then Return 0

        ' One server time is used as the end date for every warehouse, so all rows are summed up
        ' to the same moment.
        Dim kjnYmd As String = gcnnMain.GetSvrTime(True)
        ' The array is sized to the row count so that Meisai(i) matches row i.
        ReDim PO_Arg.Meisai(ds.Tables(0).Rows.Count - 1)
        For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
            Dim row As DataRow = ds.Tables(0).Rows(i)
            Dim sum As FK11.gtypFK11RuikeiSum = Nothing
            Dim htuSur, htuJur, jyuSur, jyuJur As Decimal
            Dim soukoCd As String = CStr(row("SOUKO_CD")).Trim
            ' If any helper fails, the function returns -255 with that helper's message, and
            ' earlier Meisai entries stay filled.
            If FK11.GetRuikeiSum(soukoCd, PO_Arg.HIN_CD, CStr(row("ST_KAZN_YMD")), kjnYmd, sum, PO_ErrMsg) < 0 OrElse
               FK11.GetHtuZanSur(soukoCd, PO_Arg.HIN_CD, "", "", htuSur, htuJur, PO_ErrMsg) < 0 OrElse
               FK11.GetJyuZanSur(soukoCd, PO_Arg.HIN_CD, jyuSur, jyuJur, PO_ErrMsg) < 0 Then
                Return -255
            End If
            With PO_Arg.Meisai(i)
                .Initialize()
                .SOUKO_CD = soukoCd
                .SOUKO_RM = CStr(row("SOUKO_RM")).Trim
                ' Actual stock is the quantity at ST_KAZN_YMD plus the movements summed from that
                ' date up to kjnYmd.
                .JituSur = CDec(row("ST_KAZN_SUR")) + sum.SUR
                .JituJur = CDec(row("ST_KAZN_JUR")) + sum.JUR
                .HtuZanSur = htuSur : .HtuZanJur = htuJur
                .SouHtuZanSur = htuSur : .SouHtuZanJur = htuJur
                .JyuZanSur = jyuSur : .JyuZanJur = jyuJur
                ' Effective stock is actual stock minus the open order quantity, and outstanding
                ' purchases are not added. For example, 100 actual minus 30 ordered gives 70.
                .YukoSur = .JituSur - jyuSur : .YukoJur = .JituJur - jyuJur
                ' Total accumulates each warehouse's figures across the loop.
                PO_Arg.Total.JituSur += .JituSur : PO_Arg.Total.JituJur += .JituJur
                PO_Arg.Total.HtuZanSur += .HtuZanSur : PO_Arg.Total.HtuZanJur += .HtuZanJur
                PO_Arg.Total.SouHtuZanSur += .SouHtuZanSur : PO_Arg.Total.SouHtuZanJur += .SouHtuZanJur
                PO_Arg.Total.JyuZanSur += .JyuZanSur : PO_Arg.Total.JyuZanJur += .JyuZanJur
                PO_Arg.Total.YukoSur += .YukoSur : PO_Arg.Total.YukoJur += .YukoJur
            End With
        Next
        Return 0
    End Function

    Private Sub FRM_D06_001_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' The closing operation is logged on every close.
        FK01_WriteOpeLog("終了", "")
    End Sub

End Class
