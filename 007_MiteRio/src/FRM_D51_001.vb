Imports FarPoint.Win.Spread.CellType

<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("D51.Tests")>

''' <summary>
''' 棚卸入力の画面: 倉庫・棚卸日 (と商品・分類の絞り込み) を m_Joken に入れ、「表示」でこの端末の棚卸ワークを作り直し、
''' 倉庫の商品ごとに帳簿数・最終仕入単価・倉庫平均単価と棚卸ワークの合計を一覧に出す。
''' 一覧の入力数を入れて F5 で棚卸ワークに行を足し、商品ごとの合計を出し直す。
''' </summary>
Public Class FRM_D51_001

    ''' <summary>一覧の列 (入力数だけ入力できる)</summary>
    Friend Enum enmCol
        ''' <summary>
        ''' The values are sheet column indexes starting at 0, so their order must match the columns
        ''' of spdMain.
        ''' </summary>
        HinCd = 0
        HinNm
        TaniNm
        ChoboSur
        LastSirTnk
        SoukoAvgTnk
        TanaHouNm
        HyokaTnk
        TanaSur
        TanaKin
        InpSur
    End Enum

    ''' <summary>棚卸評価法 (M52_HIN.TANA_HOU: 0 標準原価、1 最終仕入、12 倉庫別移動平均)</summary>
    Private Const C_TANA_HOU_SAISYU_SIRE As Integer = 1
    ''' <summary>
    ''' Any TANA_HOU other than these two is treated as standard cost by HyokaTnk and TanaHouNm.
    ''' </summary>
    Private Const C_TANA_HOU_SOUKO_IDOU As Integer = 12

    ''' <summary>表示中の一覧: MakeSqlRead の行に単価の列を足したもの。行の並びは一覧と同じ。</summary>
    Private m_dtList As DataTable

    Public Sub New()
        MyBase.New()
        InitializeComponent()

        lblFrmTitle.Text = C_MSGBOX_TITLE
        btnF5.Text = "登録"
        For Each btn As Button In New Button() {btnF6, btnF7, btnF8, btnF9, btnF10, btnF11}
            btn.Text = ""
            btn.Enabled = False
        Next
        ' F5 stays unusable until a 表示 succeeds.
        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)

        With spdMain_Sheet1
            .Protect = True
            For c As Integer = 0 To .ColumnCount - 1
                ' With the sheet protected, only the InpSur column can be edited.
                .Columns(c).Locked = (c <> enmCol.InpSur)
            Next
            For Each c As enmCol In New enmCol() {enmCol.ChoboSur, enmCol.TanaSur, enmCol.InpSur}
                .Columns(c).CellType = New NumberCellType With {.DecimalPlaces = gKetaSUR_SYOSU_DISP, .ShowSeparator = True}
            Next
            For Each c As enmCol In New enmCol() {enmCol.LastSirTnk, enmCol.SoukoAvgTnk, enmCol.HyokaTnk}
                .Columns(c).CellType = New NumberCellType With {.DecimalPlaces = gKetaTANKA_SYOSU_DISP, .ShowSeparator = True}
            Next
            ' The amount shows no decimals because TanaKin rounds it to whole yen.
            .Columns(enmCol.TanaKin).CellType = New NumberCellType With {.DecimalPlaces = 0, .ShowSeparator = True}
        End With
    End Sub

    Private Sub FRM_D51_001_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        'PG活性
        Dim strErrMsg As String = ""
        ' If activation fails, the form stays open but the date default below is not set.
        If FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg) < 0 Then
            MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' Invariant culture keeps the slash separator whatever the machine's date settings are.
        txtDenYmd.Text = Date.Today.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)
    End Sub

    Private Sub btnHyoji_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHyoji.Click
        Dim strErrMsg As String = ""
        Dim ctlErr As Control = CheckInput(strErrMsg)
        If ctlErr IsNot Nothing Then
            MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ctlErr.Focus()
            Exit Sub
        End If
        ' m_Joken is only filled after CheckInput passes.
        SetJoken()

        Me.Cursor = Cursors.WaitCursor
        Dim nRet As Integer
        Try
            nRet = ShowList(strErrMsg)
        Finally
            Me.Cursor = Cursors.Default
        End Try
        If nRet <> 0 Then
            ' No data (Inv) is shown as information, and any other failure as a warning.
            MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, If(nRet = Com01Def.Com01Err.Inv, MessageBoxIcon.Information, MessageBoxIcon.Exclamation))
        End If
        ' F5 is enabled only after a fully successful list. After any failure it stays disabled.
        SyoriBtnChg(SyoriBtnIdxCom.F5, If(nRet = 0, SyoriBtnState.CanUse, SyoriBtnState.OutOfUse))
    End Sub

    ''' <summary>F5 登録: 入力数のある行を棚卸ワークに足し、合計を出し直す。</summary>
    Protected Overrides Sub SubF5Syori()
        Dim strErrMsg As String = ""
        ' This commits a value still being typed, so UpdateWk reads it.
        spdMain.StopCellEditing()
        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.InUse)
        Me.Cursor = Cursors.WaitCursor
        Dim nRet As Integer
        Try
            nRet = UpdateWk(strErrMsg)
        Finally
            Me.Cursor = Cursors.Default
            ' F5 goes back to usable even when the update failed.
            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
        End Try
        If nRet <> 0 Then
            MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>入力チェック。誤りのある項目 (なければ Nothing) と PO_ErrMsg を返す。</summary>
    Friend Function CheckInput(ByRef PO_ErrMsg As String) As Control
        PO_ErrMsg = ""
        If txtSoukoCd.Text.Trim = "" Then
            PO_ErrMsg = "倉庫コードを入力して下さい。"
            Return txtSoukoCd
        End If
        If Not txtSoukoCd.CdCheck() Then
            PO_ErrMsg = "倉庫コードが倉庫マスタに登録されていません。"
            Return txtSoukoCd
        End If
        If txtDenYmd.Text.Trim = "" Then
            PO_ErrMsg = "棚卸日を入力して下さい。"
            Return txtDenYmd
        End If
        If Com06_CheckYmd(txtDenYmd.Text) <> 0 Then
            PO_ErrMsg = "棚卸日が正しい日付ではありません。"
            Return txtDenYmd
        End If
        ' The range is checked only when both ends are given. The check is ordinal, so "B01" to
        ' "A99" is rejected.
        If txtHinCdFr.Text.Trim <> "" AndAlso txtHinCdTo.Text.Trim <> "" AndAlso
           String.CompareOrdinal(txtHinCdFr.Text.Trim, txtHinCdTo.Text.Trim) > 0 Then
            PO_ErrMsg = "商品コードの範囲指定が不正です。"
            Return txtHinCdFr
        End If
        Return Nothing
    End Function

    ''' <summary>画面の条件を m_Joken に入れる。</summary>
    Friend Sub SetJoken()
        m_Joken.Initialize()
        m_Joken.SoukoCd = txtSoukoCd.Text.Trim
        m_Joken.DenYmd = ToYMDFormat(txtDenYmd.Text.Trim, FORMAT_DATE_TYPE.SLASH_YMD)
        m_Joken.HinCd_Fr = txtHinCdFr.Text.Trim
        m_Joken.HinCd_To = txtHinCdTo.Text.Trim
        m_Joken.HinBnrCd = txtHinBnrCd.Text.Trim
    End Sub

    ''' <summary>
    ''' 棚卸ワークを作り直し、在庫の一覧を読んで単価を出し、棚卸ワークの合計と一緒に一覧に出す。
    ''' 0: 正常、15: 該当なし、その他: エラー (PO_ErrMsg)。
    ''' </summary>
    Friend Function ShowList(ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' The grid and m_dtList are cleared first, so a failure below leaves nothing for UpdateWk
        ' to register.
        spdMain_Sheet1.RowCount = 0
        m_dtList = Nothing

        ' The work table is rebuilt before the stock read, so totals from an earlier 表示 are
        ' discarded.
        If FncMakeWk_All(PO_ErrMsg) <> 0 Then Return -255

        Dim ds As New DataSet
        Dim ComErr As Com01Def.Com01Err = gcnnMain.ExecuteAdapter(MakeSqlRead(), ds, "")
        If ComErr = Com01Def.Com01Err.Inv Then
            PO_ErrMsg = "該当するデータはありませんでした"
            ' Returning Inv rather than -255 lets btnHyoji_Click show the no-data message as
            ' information.
            Return Com01Def.Com01Err.Inv
        ElseIf ComErr <> Com01Def.Com01Err.Suc Then
            PO_ErrMsg = "在庫データの読み込みに失敗しました"
            Return -255
        End If

        Dim dt As DataTable = ds.Tables(0)
        ' These columns must be filled before HyokaTnk runs, because it reads LAST_SIR_TNK and
        ' SOUKO_AVG_TNK from the same row.
        dt.Columns.Add("LAST_SIR_TNK", GetType(Decimal))
        dt.Columns.Add("SOUKO_AVG_TNK", GetType(Decimal))
        dt.Columns.Add("HYOKA_TNK", GetType(Decimal))
        For Each dr As DataRow In dt.Rows
            Dim tankaFl As genmTankaFl = CType(CInt(dr("TANKA_FL")), genmTankaFl)
            Dim decLast As Decimal
            Dim decAvg As Decimal
            ' A failure for any one product aborts the whole list, and m_dtList stays Nothing.
            If GetLastSirTnk(CStr(dr("HIN_CD")), genmTaxProcFl.DenSoto, 0, tankaFl, m_Joken.DenYmd, decLast, PO_ErrMsg) <> 0 Then Return -255
            If CalcSoukoAvgTnk(tankaFl, CDec(dr("HIRI_SUR")), CDec(dr("ST_KAZN_SUR")), CDec(dr("ST_KAZN_KIN_NUKI")),
                               CDec(dr("RUIKEI_SUR")), CDec(dr("RUIKEI_ZEIOFF")), decAvg, PO_ErrMsg) <> 0 Then Return -255
            dr("LAST_SIR_TNK") = decLast
            dr("SOUKO_AVG_TNK") = decAvg
            dr("HYOKA_TNK") = HyokaTnk(dr)
        Next
        ' m_dtList is set only after every row has its prices.
        m_dtList = dt

        With spdMain_Sheet1
            .RowCount = dt.Rows.Count
            For i As Integer = 0 To dt.Rows.Count - 1
                Dim dr As DataRow = dt.Rows(i)
                .Cells(i, enmCol.HinCd).Value = CStr(dr("HIN_CD")).Trim
                .Cells(i, enmCol.HinNm).Value = CStr(dr("HIN_NM")).Trim
                .Cells(i, enmCol.TaniNm).Value = CStr(dr("TANI_NM")).Trim
                ' Book quantity is start stock plus the running total. For example, 100 + (-30) =
                ' 70.
                .Cells(i, enmCol.ChoboSur).Value = CDec(dr("ST_KAZN_SUR")) + CDec(dr("RUIKEI_SUR"))
                .Cells(i, enmCol.LastSirTnk).Value = dr("LAST_SIR_TNK")
                .Cells(i, enmCol.SoukoAvgTnk).Value = dr("SOUKO_AVG_TNK")
                .Cells(i, enmCol.TanaHouNm).Value = TanaHouNm(CInt(dr("TANA_HOU")))
                .Cells(i, enmCol.HyokaTnk).Value = dr("HYOKA_TNK")
            Next
        End With

        ' The work totals are filled last. If this fails the grid already shows stock rows, but F5
        ' stays disabled.
        Return ShowTanaWk(PO_ErrMsg)
    End Function

    ''' <summary>棚卸ワークの商品ごとの合計 (GetTanaWK) を一覧の棚卸数・棚卸金額に出す。</summary>
    Private Function ShowTanaWk(ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        If GetTanaWK(ds, PO_ErrMsg) <> 0 Then Return -255
        ' Keys are trimmed product codes. If one code appears twice, the later row replaces the
        ' earlier one.
        Dim dicSum As New Dictionary(Of String, DataRow)
        ' With no dataset, every row falls to the Else branch and its totals are cleared.
        If ds IsNot Nothing Then
            For Each dr As DataRow In ds.Tables(0).Rows
                dicSum(CStr(dr("HIN_CD")).Trim) = dr
            Next
        End If
        With spdMain_Sheet1
            For i As Integer = 0 To .RowCount - 1
                Dim dr As DataRow = Nothing
                ' The cell holds the trimmed code written in ShowList, so it matches the trimmed
                ' keys.
                If dicSum.TryGetValue(CStr(.Cells(i, enmCol.HinCd).Value), dr) Then
                    ' A DBNull total is shown as 0.
                    .Cells(i, enmCol.TanaSur).Value = If(IsDBNull(dr("SUR")), 0D, CDec(dr("SUR")))
                    .Cells(i, enmCol.TanaKin).Value = If(IsDBNull(dr("ZEIOFF")), 0D, CDec(dr("ZEIOFF")))
                Else
                    ' Products with no work rows show blank rather than 0.
                    .Cells(i, enmCol.TanaSur).Value = Nothing
                    .Cells(i, enmCol.TanaKin).Value = Nothing
                End If
            Next
        End With
        Return 0
    End Function

    ''' <summary>入力数のある行を FncUpdateWK で棚卸ワークに足し、入力数を消して合計を出し直す。</summary>
    Friend Function UpdateWk(ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' Before a successful 表示 there is nothing to register, and this counts as success.
        If m_dtList Is Nothing Then Return 0
        With spdMain_Sheet1
            For i As Integer = 0 To .RowCount - 1
                Dim objSur As Object = .Cells(i, enmCol.InpSur).Value
                ' Empty or blank cells are skipped, so only rows with an entry are registered.
                If objSur Is Nothing OrElse IsDBNull(objSur) OrElse CStr(objSur).Trim = "" Then Continue For
                Dim decSur As Decimal = CDec(objSur)
                ' Grid row i is read as table row i, which relies on the grid and m_dtList keeping
                ' the same row order.
                Dim dr As DataRow = m_dtList.Rows(i)
                ' On failure, rows already registered have their input cleared but the totals are
                ' not refreshed. The failing row and the rows after it keep their input.
                If FncUpdateWK(CStr(CInt(dr("TANA_HOU"))), CStr(dr("HIN_CD")).Trim, decSur, TanaKin(dr, decSur), PO_ErrMsg) <> 0 Then Return -255
                ' Clearing the input after success stops the next F5 from adding the same quantity
                ' again.
                .Cells(i, enmCol.InpSur).Value = Nothing
            Next
        End With
        Return ShowTanaWk(PO_ErrMsg)
    End Function

    ''' <summary>
    ''' 商品の棚卸評価法による単価 (商品の単価区分の単位: ケースならケース単価)。
    ''' 最終仕入は仕入がなければ標準原価、倉庫別移動平均は倉庫平均単価、その他は標準原価。
    ''' </summary>
    Private Shared Function HyokaTnk(ByVal PI_Dr As DataRow) As Decimal
        ' Standard cost is used per case when the product is priced by case, otherwise per piece.
        Dim decHgen As Decimal = CDec(If(CInt(PI_Dr("TANKA_FL")) = genmTankaFl.parCase, PI_Dr("HGEN_CASE_TNK_NUKI"), PI_Dr("HGEN_TNK_NUKI")))
        Select Case CInt(PI_Dr("TANA_HOU"))
            Case C_TANA_HOU_SAISYU_SIRE
                Dim decLast As Decimal = CDec(PI_Dr("LAST_SIR_TNK"))
                ' A last purchase price of 0 means no purchase, so standard cost is used instead.
                Return If(decLast = 0, decHgen, decLast)
            Case C_TANA_HOU_SOUKO_IDOU
                Return CDec(PI_Dr("SOUKO_AVG_TNK"))
            Case Else
                Return decHgen
        End Select
    End Function

    ''' <summary>棚卸数の金額: 数量 × 評価単価 (ケース単価は入数で割る)、商品の金額端数区分で円に丸める。</summary>
    Private Shared Function TanaKin(ByVal PI_Dr As DataRow, ByVal PI_Sur As Decimal) As Decimal
        ' Example: 5 at a case price of 1200 with HIRI_SUR 12 gives 5 × 1200 / 12 = 500 before
        ' rounding.
        Dim decKin As Decimal = PI_Sur * CDec(PI_Dr("HYOKA_TNK"))
        ' When HIRI_SUR is 0, the division is skipped and the amount stays undivided.
        If CInt(PI_Dr("TANKA_FL")) = genmTankaFl.parCase AndAlso CDec(PI_Dr("HIRI_SUR")) <> 0 Then
            decKin = decKin / CDec(PI_Dr("HIRI_SUR"))
        End If
        ' The amount is rounded to 0 decimals using the rounding kind held in the product's
        ' KNG_HSU_FL.
        Return COM07_RoundDecimal(decKin, 0, CType(CInt(PI_Dr("KNG_HSU_FL")), Com07_RoundKbn))
    End Function

    Private Shared Function TanaHouNm(ByVal PI_TanaHou As Integer) As String
        Select Case PI_TanaHou
            Case C_TANA_HOU_SAISYU_SIRE : Return "最終仕入"
            Case C_TANA_HOU_SOUKO_IDOU : Return "倉庫別移動平均"
            ' Any unknown method code is labelled as standard cost, which matches HyokaTnk.
            Case Else : Return "標準原価"
        End Select
    End Function

End Class
