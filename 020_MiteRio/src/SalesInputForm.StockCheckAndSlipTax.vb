' Handles stock checks and consumption-tax rows for the sales input form, and collects order links
' for later processing. ZaikoCheck compares current stock for each warehouse and product pair
' against its minimum and maximum, and records checked pairs in m_ZaikoChecked so each pair is
' evaluated once. UpdateBdList calls CalcDenpyoZei(True), then uses g_TotalByZeirit to spread
' rounding remainders onto detail rows of m_UriNew, renumber new rows, and add, reuse or delete
' tax rows against m_TaxLineOldData. UpdateUriNewStruct_IkkatuZei adjusts each row's tax by
' matching it to m_UriOld. The remaining methods read unreceived order bodies and merge them into
' _simultaneousOrders.
Option Strict On
Option Explicit On

Imports System.Text
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win
Imports FarPoint.Win.Spread.Model
Imports GrapeCity.Win.Editors

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

#Region "[定数]"

    '--------------------------------------------------------------------------
    '   売上・発注明細の消費税行に使用する商品名称
    '--------------------------------------------------------------------------
    Private Const C_URI_DENPYOUZEI_HINMEI As String = "消費税"

#End Region

#Region "[メンバー変数]"

#End Region

#Region "在庫チェック"

    '--------------------------------------------------------------------------
    '   在庫チェック
    '--------------------------------------------------------------------------
    Private Function ZaikoCheck(ByVal PI_SoukoCd As String, ByVal PI_SoukoRm As String, ByVal PI_HinCd As String, ByRef PO_ErrMsg As String) As Integer
        ' Rtn stays -255 on an exception or a failed stock calculation; otherwise 0 means no
        ' problem or already checked, 100 means below minimum and 200 means above maximum.
        Dim Rtn As Integer = -255
        Dim gtypGenZaiko As typGenZaiko

        Try
            PO_ErrMsg = ""

            ' Codes are trimmed before the cache lookup, so padded and unpadded codes count as the
            ' same pair.
            PI_SoukoCd = Trim(PI_SoukoCd)
            PI_SoukoRm = Trim(PI_SoukoRm)
            PI_HinCd = Trim(PI_HinCd)

            'チェック済かを確認
            For di As Integer = 1 To m_ZaikoChecked.Length - 1
                ' The scan starts at index 1, so slot 0 is never compared or filled. A pair
                ' matches on warehouse code and product code only; the warehouse name plays no
                ' part. A match returns 0, so a later call for the same pair raises no warning
                ' again.
                If m_ZaikoChecked(di).SOUKO_CD = PI_SoukoCd AndAlso
                    m_ZaikoChecked(di).HIN_CD = PI_HinCd Then
                    Rtn = 0
                    Return Rtn
                End If
            Next

            ' ReDim Preserve to the old Length adds exactly one slot, e.g. Length 3 becomes
            ' indexes 0..3 and the new pair goes to index 3. The pair is recorded before the
            ' calculation, so even a failed or warning result counts as checked for later calls.
            Dim di2 As Integer = m_ZaikoChecked.Length
            ReDim Preserve m_ZaikoChecked(di2)

            With m_ZaikoChecked(di2)
                .SOUKO_CD = PI_SoukoCd
                .SOUKO_RM = PI_SoukoRm
                .HIN_CD = PI_HinCd
            End With

            '現在一般在庫計算
            Dim ret As Integer = CalcGenZaiko(PI_SoukoCd, PI_HinCd, m_KjnDate.ZaikoKjnYmd, gtypGenZaiko, PO_ErrMsg)
            ' A -255 from CalcGenZaiko is passed on with whatever message it set. Any other
            ' non-zero result is treated as nothing to check, and the method returns 0.
            If ret = -255 Then
                Return Rtn
            ElseIf ret <> 0 Then
                Rtn = 0
                Return Rtn
            End If

            Dim sGenZaikoSur As String
            Dim sYukoZaikoSur As String

            ' The stock unit setting picks weight fields (Jur) or quantity fields (Sur). Both
            ' current and effective values are formatted for the message whichever one is
            ' compared.
            Select Case gunyTANA_SUR_KBN
                Case FKDef.genmTanaSurKbn.Jur
                    sGenZaikoSur = Format(gtypGenZaiko.JituJur, m_sZaikoSurFormat)
                    sYukoZaikoSur = Format(gtypGenZaiko.YukoJur, m_sZaikoSurFormat)

                    '有効在庫を優先する場合
                    If gunyPRIORITY_YUKOZAIKO = FKDef.genmKyokaKbn.Ari Then
                        '最低在庫のチェック
                        If gtypGenZaiko.SaiteiZai > gtypGenZaiko.YukoJur Then
                            ' The minimum check is a strict greater-than. When the minimum is 0,
                            ' failing it means the stock is negative, so the message says negative
                            ' instead of below minimum. E.g. SaiteiZai 0 and YukoJur -5 gives 100
                            ' with "negative"; SaiteiZai 10 and YukoJur 4 gives 100 with "below
                            ' minimum".
                            Rtn = 100
                            If gtypGenZaiko.SaiteiZai = 0 Then
                                PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & " の商品の有効在庫重量が、" & vbNewLine _
                                            & "マイナスになっています。" & vbNewLine _
                                            & "（最新実在庫重量＝ " & sGenZaikoSur & " 、有効在庫重量＝ " & sYukoZaikoSur & " ）"
                            Else
                                PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & " の商品の有効在庫重量が、" & vbNewLine _
                                    & "最低在庫を割り込んでいます。" & vbNewLine _
                                    & "（最新実在庫重量＝ " & sGenZaikoSur & " 、有効在庫重量＝ " & sYukoZaikoSur & " ）"
                            End If
                            Return Rtn
                        ElseIf gtypGenZaiko.SaidaiZai <> 0 Then
                            '最大在庫のチェック
                            If gtypGenZaiko.YukoJur > gtypGenZaiko.SaidaiZai Then
                                ' The maximum check only runs when SaidaiZai is non-zero, so 0
                                ' means no upper limit. It is skipped entirely once the minimum
                                ' check fails. E.g. SaidaiZai 50 and YukoJur 60 returns 200.
                                Rtn = 200
                                PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & " の商品の有効在庫重量が、" & vbNewLine _
                                    & "最大在庫を超過しています。" & vbNewLine _
                                    & "（最新実在庫重量＝ " & sGenZaikoSur & " 、有効在庫重量＝ " & sYukoZaikoSur & " ）"
                                Return Rtn
                            End If
                        End If
                    Else
                        '最低在庫のチェック
                        If gtypGenZaiko.SaiteiZai > gtypGenZaiko.JituJur Then
                            ' Without the effective-stock priority setting, the same minimum and
                            ' maximum rules are applied to the latest actual stock (JituJur)
                            ' instead.
                            Rtn = 100
                            If gtypGenZaiko.SaiteiZai = 0 Then
                                PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & " の商品の最新実在庫重量が、" & vbNewLine _
                                        & "マイナスになっています。" & vbNewLine _
                                        & "（最新実在庫重量＝ " & sGenZaikoSur & " 、有効在庫重量＝ " & sYukoZaikoSur & " ）"
                            Else
                                PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & " の商品の最新実在庫重量が、" & vbNewLine _
                                    & "最低在庫を割り込んでいます。" & vbNewLine _
                                    & "（最新実在庫重量＝ " & sGenZaikoSur & " 、有効在庫重量＝ " & sYukoZaikoSur & " ）"
                            End If
                            Return Rtn
                        ElseIf gtypGenZaiko.SaidaiZai <> 0 Then
                            '最大在庫のチェック
                            If gtypGenZaiko.JituJur > gtypGenZaiko.SaidaiZai Then
                                Rtn = 200
                                PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & " の商品の最新実在庫重量が、" & vbNewLine _
                                    & "最大在庫を超過しています。" & vbNewLine _
                                    & "（最新実在庫重量＝ " & sGenZaikoSur & " 、有効在庫重量＝ " & sYukoZaikoSur & " ）"
                                Return Rtn
                            End If
                        End If
                    End If

                Case Else
                    ' Every unit setting other than weight uses the quantity fields, with the same
                    ' four-way branching as the weight case.
                    sGenZaikoSur = Format(gtypGenZaiko.JituSur, m_sZaikoSurFormat)
                    sYukoZaikoSur = Format(gtypGenZaiko.YukoSur, m_sZaikoSurFormat)

                    '有効在庫を優先する場合
                    If gunyPRIORITY_YUKOZAIKO = FKDef.genmKyokaKbn.Ari Then
                        '最低在庫のチェック
                        If gtypGenZaiko.SaiteiZai > gtypGenZaiko.YukoSur Then
                            Rtn = 100
                            If gtypGenZaiko.SaiteiZai = 0 Then
                                PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & " の商品の有効在庫数量が、" & vbNewLine _
                                            & "マイナスになっています。" & vbNewLine _
                                            & "（最新実在庫数量＝ " & sGenZaikoSur & " 、有効在庫数量＝ " & sYukoZaikoSur & " ）"
                            Else
                                PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & " の商品の有効在庫数量が、" & vbNewLine _
                                    & "最低在庫を割り込んでいます。" & vbNewLine _
                                    & "（最新実在庫数量＝ " & sGenZaikoSur & " 、有効在庫数量＝ " & sYukoZaikoSur & " ）"
                            End If
                            Return Rtn
                        ElseIf gtypGenZaiko.SaidaiZai <> 0 Then
                            '最大在庫のチェック
                            If gtypGenZaiko.YukoSur > gtypGenZaiko.SaidaiZai Then
                                Rtn = 200
                                PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & " の商品の有効在庫数量が、" & vbNewLine _
                                    & "最大在庫を超過しています。" & vbNewLine _
                                    & "（最新実在庫数量＝ " & sGenZaikoSur & " 、有効在庫数量＝ " & sYukoZaikoSur & " ）"
                                Return Rtn
                            End If
                        End If
                    Else
                        '最低在庫のチェック
                        If gtypGenZaiko.SaiteiZai > gtypGenZaiko.JituSur Then
                            Rtn = 100
                            If gtypGenZaiko.SaiteiZai = 0 Then
                                PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & " の商品の最新実在庫数量が、" & vbNewLine _
                                        & "マイナスになっています。" & vbNewLine _
                                        & "（最新実在庫数量＝ " & sGenZaikoSur & " 、有効在庫数量＝ " & sYukoZaikoSur & " ）"
                            Else
                                PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & " の商品の最新実在庫数量が、" & vbNewLine _
                                    & "最低在庫を割り込んでいます。" & vbNewLine _
                                    & "（最新実在庫数量＝ " & sGenZaikoSur & " 、有効在庫数量＝ " & sYukoZaikoSur & " ）"
                            End If
                            Return Rtn
                        ElseIf gtypGenZaiko.SaidaiZai <> 0 Then
                            '最大在庫のチェック
                            If gtypGenZaiko.JituSur > gtypGenZaiko.SaidaiZai Then
                                Rtn = 200
                                PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & " の商品の最新実在庫数量が、" & vbNewLine _
                                    & "最大在庫を超過しています。" & vbNewLine _
                                    & "（最新実在庫数量＝ " & sGenZaikoSur & " 、有効在庫数量＝ " & sYukoZaikoSur & " ）"
                                Return Rtn
                            End If
                        End If
                    End If

            End Select

            ' Reached only when no minimum or maximum rule failed.
            Rtn = 0

        Catch ex As Exception
            ' A new StackTrace's frame 0 is this method, so the message carries the exception text
            ' plus this class and method name; Rtn stays -255.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                sf.GetMethod.ReflectedType.ToString + vbCrLf +
                sf.GetMethod.Name
        End Try

        Return Rtn

    End Function
#End Region

#Region "売上消費税の再計算"

    '----------------------------------------------------------------------
    '   消費税明細更新
    '----------------------------------------------------------------------
    Private Function UpdateBdList(ByRef PO_ErrMsg As String) As Integer

        Dim Rtn As Integer = -255
        Dim typBdDtl As New CLS_D11_Uri.gtypUriBd
        Dim MaxSeq As Integer                       'シーケンスの最大値
        Dim DenkuCd As String = ""                  '伝区コード
        ' Tax rows take their line numbers from this base value, and each later tax row counts up
        ' from it.
        Dim Line_No As Integer = gunyTAX_LAST_LINE_NO

        Try
            PO_ErrMsg = ""

            'シーケンスの最大値を取得
            If m_Mode = MyMode.AddCancelToCustomer Then
                ' Numbering starts after m_UriOld.Max_MEI_SEQ so new sequences never reuse stored
                ' ones. In the AddCancelToCustomer mode there is no stored slip to follow, so
                ' numbering starts from 1.
                MaxSeq = 0
            Else
                MaxSeq = m_UriOld.Max_MEI_SEQ
            End If

            ' Must run before g_TotalByZeirit is read below, because both the remainder loop and
            ' the tax-row loop use its per-rate totals.
            CalcDenpyoZei(True)

            ' Rounding remainders are only distributed in the three slip-level tax modes.
            If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenSoto _
                OrElse m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti _
                OrElse m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenMeisaiSoto _
                    Then
                '伝票一括消費税
                If g_TotalByZeirit.Count > 0 Then

                    ' For each tax group, only the first undeleted row with the same KAZEI_CD and
                    ' ZEIRIT receives HasuuZei; the Exit For keeps the remainder from being added
                    ' twice.
                    For gj As Integer = 0 To g_TotalByZeirit.Count - 1
                        For bj As Integer = 0 To m_UriNew.Bd.Count - 1
                            If Not m_UriNew.Bd(bj).DelChk Then
                                typBdDtl = m_UriNew.Bd(bj)
                                If g_TotalByZeirit(gj).KAZEI_CD = typBdDtl.KAZEI_CD _
                                    AndAlso g_TotalByZeirit(gj).ZEIRIT = typBdDtl.ZEIRIT Then

                                    If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                                        ' In slip-inclusive mode the remainder moves from ZEIOFF
                                        ' into ZEI, so their sum is unchanged, e.g. ZEIOFF 1000.0
                                        ' and ZEI 90.0 with HasuuZei 0.4 become 999.6 and 90.4.
                                        ' The group's IKKATUZEI is copied onto the row.
                                        typBdDtl.ZEIOFF -= g_TotalByZeirit(gj).HasuuZei
                                        typBdDtl.ZEI += g_TotalByZeirit(gj).HasuuZei '少数点第一位まで端数を消費税に入れる

                                        typBdDtl.IKKATUZEI = g_TotalByZeirit(gj).IKKATUZEI

                                    Else
                                        ' In the exclusive slip modes only ZEI grows by the
                                        ' remainder.
                                        typBdDtl.ZEI += g_TotalByZeirit(gj).HasuuZei '少数点第一位まで端数を消費税に入れる
                                    End If
                                    ' The changed row is assigned back so that m_UriNew.Bd holds
                                    ' the new values.
                                    m_UriNew.Bd(bj) = typBdDtl
                                    Exit For
                                End If
                            End If
                        Next
                    Next
                End If


            End If

            '再付番
            For ix As Integer = 0 To m_UriNew.Bd.Count - 1
                ' Deleted rows are left alone. Undeleted rows with MEI_SEQ 0 get the next number,
                ' e.g. MaxSeq 7 and two new rows give 8 and 9. Rows that already have a sequence
                ' keep it.
                If Not m_UriNew.Bd(ix).DelChk Then
                    typBdDtl = m_UriNew.Bd(ix)
                    If typBdDtl.MEI_SEQ = 0 Then
                        MaxSeq += 1
                        typBdDtl.MEI_SEQ = MaxSeq
                    End If
                    m_UriNew.Bd(ix) = typBdDtl
                End If
            Next


            '伝票区分設定
            Select Case m_Target.GENKAKE_FL
                Case FKDef.genmGenKakeFl.Cash        '現金
                    ' The slip category code depends only on GENKAKE_FL; any value other than the
                    ' two named cases falls to the credit-sale code.
                    DenkuCd = "971"
                Case FKDef.genmGenKakeFl.Mae         '前払
                    DenkuCd = "981"
                Case Else                               '掛売
                    DenkuCd = "961"
            End Select

            '追加処理
            '伝票一括の場合、消費税合算行は毎回追加する為、MEI_SEQ = 0
            If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenSoto OrElse
                m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenMeisaiSoto Then
                ' Only the exclusive slip modes rebuild tax rows here. Slip-inclusive and every
                ' other mode go to the Else branch, which only deletes stored tax rows.
                If g_TotalByZeirit.Count > 0 Then

                    '課税コード・税率順に並べる
                    Dim sortedTotals() As MDL_Main.typTotalByZeirit = g_TotalByZeirit.OrderBy(Function(n) n.KAZEI_CD).ThenBy(Function(n) n.ZEIRIT).ToArray()

                    ' Groups were sorted by KAZEI_CD then ZEIRIT, so tax-row line numbers follow
                    ' that order.
                    For gj As Integer = 0 To sortedTotals.Count - 1
                        Dim FindFlg As Boolean = False
                        ' Groups with a zero tax rate get no tax row and do not advance Line_No.
                        If sortedTotals(gj).ZEIRIT <> 0 Then
                            ' Looks for a stored tax row with the same KAZEI_CD and ZEIRIT; on a
                            ' match typBdDtl keeps that row, including its MEI_SEQ.
                            For i As Integer = 0 To m_TaxLineOldData.Count - 1
                                typBdDtl = m_TaxLineOldData(i)
                                If typBdDtl.KAZEI_CD = sortedTotals(gj).KAZEI_CD _
                                    AndAlso typBdDtl.ZEIRIT = sortedTotals(gj).ZEIRIT Then
                                    FindFlg = True
                                    Exit For
                                End If
                            Next
                            ' A matching stored row is reused with its old MEI_SEQ and marked Upd,
                            ' or Del when the slip is being deleted. In the AddCancelToCustomer
                            ' mode a new row is always built instead.
                            If m_Mode <> MyMode.AddCancelToCustomer AndAlso FindFlg = True Then
                                ' The first sorted group uses the base line number and each later
                                ' group adds one, e.g. three taxed groups at indexes 0, 1 and 2
                                ' get base, base+1 and base+2.
                                If gj <> 0 Then
                                    Line_No += 1
                                End If
                                typBdDtl.LINE_NO = Line_No
                                typBdDtl.DENKU_CD = DenkuCd
                                typBdDtl.HIN_CD = gunyZEI_CD        '消費税商品コード
                                typBdDtl.HIN_NM1 = C_URI_DENPYOUZEI_HINMEI
                                typBdDtl.HIN_SYU_CD = m_sHinSyuCd_Zei

                                typBdDtl.KAZEI_CD = sortedTotals(gj).KAZEI_CD
                                typBdDtl.ZEIRIT = sortedTotals(gj).ZEIRIT
                                typBdDtl.IKKATUZEI = sortedTotals(gj).IKKATUZEI

                                typBdDtl.INPMAN = gstrInpMan
                                If m_Mode = MyMode.DeleteCancelToSlipSearch Then
                                    typBdDtl.KousinSiji = CLS_D11_Uri.enmKouSiji.Del
                                Else
                                    typBdDtl.KousinSiji = CLS_D11_Uri.enmKouSiji.Upd
                                End If
                            Else
                                ' A new row starts from an initialized record and takes the next
                                ' MaxSeq after the renumbering above. It is marked Add, or Skip in
                                ' delete mode so nothing is written for it.
                                typBdDtl.Initialize()

                                MaxSeq += 1
                                If gj <> 0 Then
                                    Line_No += 1
                                End If
                                typBdDtl.MEI_SEQ = MaxSeq
                                typBdDtl.LINE_NO = Line_No
                                typBdDtl.DENKU_CD = DenkuCd
                                typBdDtl.HIN_CD = gunyZEI_CD        '消費税商品コード
                                typBdDtl.HIN_NM1 = C_URI_DENPYOUZEI_HINMEI
                                typBdDtl.HIN_SYU_CD = m_sHinSyuCd_Zei

                                typBdDtl.KAZEI_CD = sortedTotals(gj).KAZEI_CD
                                typBdDtl.ZEIRIT = sortedTotals(gj).ZEIRIT
                                typBdDtl.IKKATUZEI = sortedTotals(gj).IKKATUZEI

                                typBdDtl.INPMAN = gstrInpMan
                                If m_Mode = MyMode.DeleteCancelToSlipSearch Then
                                    typBdDtl.KousinSiji = CLS_D11_Uri.enmKouSiji.Skip
                                Else
                                    typBdDtl.KousinSiji = CLS_D11_Uri.enmKouSiji.Add
                                End If
                            End If
                            ' Reused and new tax rows alike are appended after the existing rows
                            ' of m_UriNew.Bd.
                            m_UriNew.Bd.Add(typBdDtl)
                        End If
                    Next
                End If


                '伝票一括の場合、消費税行は毎回作成するので既存でかつ、新行追加に存在しない行は削除行
                For i As Integer = 0 To m_TaxLineOldData.Count - 1
                    ' A stored tax row whose MEI_SEQ no longer appears in m_UriNew.Bd belongs to a
                    ' tax group that has disappeared, so it is appended with Del. Reused rows were
                    ' added with their old MEI_SEQ, so they are not deleted here.
                    Dim IsDelRow As Boolean = True
                    typBdDtl = m_TaxLineOldData(i)
                    For nbIx As Integer = 0 To m_UriNew.Bd.Count - 1
                        If typBdDtl.MEI_SEQ = m_UriNew.Bd(nbIx).MEI_SEQ Then
                            IsDelRow = False
                            Exit For
                        End If
                    Next
                    If IsDelRow Then
                        typBdDtl.KousinSiji = CLS_D11_Uri.enmKouSiji.Del
                        m_UriNew.Bd.Add(typBdDtl)
                    End If
                Next
            Else
                ' Outside the exclusive slip modes no tax row is kept, so every stored tax row is
                ' appended as Del unless there is no stored slip.
                If m_Mode <> MyMode.AddCancelToCustomer AndAlso m_TaxLineOldData.Count > 0 Then
                    For i As Integer = 0 To m_TaxLineOldData.Count - 1
                        typBdDtl = m_TaxLineOldData(i)
                        typBdDtl.KousinSiji = CLS_D11_Uri.enmKouSiji.Del
                        m_UriNew.Bd.Add(typBdDtl)
                    Next
                End If
            End If

            Rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                sf.GetMethod.ReflectedType.ToString + vbCrLf +
                sf.GetMethod.Name

        End Try

        Return Rtn

    End Function

#End Region

#Region "返品作成時の伝票一括消費税再計算"
    '--------------------------------------------------------------------------------------------------------
    '   BDデータの一括消費税を再計算する(返品作成)
    '--------------------------------------------------------------------------------------------------------
    Private Function UpdateUriNewStruct_IkkatuZei(ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 after every row is updated, or -255 with a message on a missing stored row or
        ' an exception.
        Dim Rtn As Integer = -255

        Dim typUriBd As New CLS_D11_Uri.gtypUriBd           '売上Bodyデータ
        Dim typUriBdOld As New CLS_D11_Uri.gtypUriBd        '売上Bodyデータ
        Dim Find As Boolean = False

        Try
            PO_ErrMsg = ""

            ' Header settings: with the red-black transfer setting on, an already-sent slip is
            ' marked changed; otherwise the old transfer flag is copied. SEIQ_FL is reset to 0 and
            ' the header is marked for update.
            With m_UriNew
                .InpMan = gstrInpMan

                '赤黒転記ありの場合
                If gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari Then
                    '転送済の場合、変更にする
                    If m_UriOld.TENSO_FL = FKDef.genmTensoFl.Sumi Then
                        .TENSO_FL = FKDef.genmTensoFl.Henko
                    Else
                        .TENSO_FL = m_UriOld.TENSO_FL           '転送区分
                    End If
                Else
                    .TENSO_FL = m_UriOld.TENSO_FL
                End If

                .SEIQ_FL = 0
                .KousinSiji = CLS_D11_Uri.enmKouSiji.Upd

                'ボディ用ループ
                For ni As Integer = 0 To .Bd.Count - 1
                    ' Both work records and Find are reset each pass, so nothing from the previous
                    ' row carries over.
                    typUriBd.Initialize()
                    typUriBdOld.Initialize()
                    Find = False
                    typUriBd = .Bd(ni)
                    'ワーク領域からシーケンスが一致するデータを取得
                    For li As Integer = 0 To m_UriOld.Bd.Count - 1
                        ' Rows are paired by MEI_SEQ, and the first stored row with the same
                        ' sequence is used.
                        If typUriBd.MEI_SEQ = m_UriOld.Bd(li).MEI_SEQ Then
                            typUriBdOld = m_UriOld.Bd(li)
                            Find = True
                            Exit For
                        End If
                    Next
                    ' Any new row without a stored counterpart stops the method with -255. Rows
                    ' processed before it have already been written back to m_UriNew.Bd.
                    If Not Find Then
                        PO_ErrMsg = "読込時のボディデータの取得に失敗しました。(一括税)"
                        Return Rtn
                    End If
                    'ワーク更新
                    With typUriBd
                        ' ZEI moves by the change in IKKATUZEI, e.g. old ZEI 100 and old IKKATUZEI
                        ' 30 with new IKKATUZEI 25 gives ZEI 95. CNTER is set to -1 and the row is
                        ' marked Upd.
                        .ZEI = typUriBdOld.ZEI + (.IKKATUZEI - typUriBdOld.IKKATUZEI)
                        .INPMAN = gstrInpMan
                        .CNTER = -1
                        .KousinSiji = CLS_D11_Uri.enmKouSiji.Upd
                    End With
                    'ボディ設定
                    .Bd(ni) = typUriBd
                Next
            End With

            Rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                sf.GetMethod.ReflectedType.ToString + vbCrLf +
                sf.GetMethod.Name

        End Try

        Return Rtn

    End Function


    '--------------------------------------------------------------------------
    '   未入出荷登録からの紐付け内容を取得する②(売上発注紐付登録)
    '--------------------------------------------------------------------------
    ''' <summary>
    '''   未入出荷登録からの紐付け内容を取得する②(売上発注紐付登録)
    ''' </summary>
    Private Function GetMinyuuHtuOnJMeiSeq(ByVal PI_JDataNo As Integer,
                                         ByVal PI_JMeiSeq As Integer,
                                         ByRef PO_MinyuuHtuLst As List(Of typMinyuuHtu),
                          ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 on success, 15 for a zero key or no matching data, and -255 with a message on
        ' a read failure or an exception.
        Dim Rtn As Integer = -255

        Dim errNo As Com01Def.Com01Err

        Dim strSQL As New StringBuilder
        Dim ds As DataSet = Nothing

        Dim nowHDATA_NO As Integer = 0
        Dim typMinyuu As New typMinyuuHtu

        Try
            ' The caller's list is cleared first, so earlier contents are lost even when the
            ' method then fails.
            PO_MinyuuHtuLst.Clear()
            PO_ErrMsg = ""

            'データ取得
            'SQL文の組み立て
            'SELECT文

            '引数のUDATA_NOとUMEI_SEQでD22.JDATA_NOとD22.JMEI_SEQを指定してD22発注データBodyで検索し、発注データHeadとデータを結合します。
            '全レコードに対し、下記の内容をSELECTを行います。
            If PI_JDataNo = 0 OrElse PI_JMeiSeq = 0 Then
                ' A zero in either key is rejected before any query is run.
                Rtn = 15        'パラメーター不正
                Return Rtn
            End If

            ' The query selects order bodies linked to the given JDATA_NO and JMEI_SEQ, leaving
            ' out the tax last-line number and the two listed DENKU_CD values. It keeps only
            ' headers in NyuKaRumi state and bodies with NYUUKA_FL Mi for the current company.
            ' Ordering by HDATA_NO then HMEI_SEQ is required by the grouping loop below.
            strSQL.Length = 0
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" D22.HDATA_NO, D22.HMEI_SEQ ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D21_HTU_HD AS D21 ")
            strSQL.AppendLine(" INNER JOIN D22_HTU_BD AS D22 ON ")
            strSQL.AppendLine("  (D21.KAISYA_CD = D22.KAISYA_CD AND ")
            strSQL.AppendLine("   D21.HDATA_NO = D22.HDATA_NO) ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" D22.JDATA_NO = " & PI_JDataNo & " AND ")
            strSQL.AppendLine(" D22.JMEI_SEQ = " & PI_JMeiSeq & " AND ")
            strSQL.AppendLine(" D22.LINE_NO <> " & gunyTAX_LAST_LINE_NO & " AND ")
            '消費税行を発注伝票登録から削除されていた場合　2016/09/12 追加
            strSQL.AppendLine(" D22.DENKU_CD NOT IN ('090', '091') AND ")
            strSQL.AppendLine(" D21.HTU_STATE = " & FKDef.genmHtuSta.NyuKaRumi & " AND ")
            strSQL.AppendLine(" D22.NYUUKA_FL = " & FKDef.genmFlHkan.Mi & " AND ")
            ' Single quotes in the company code are doubled so it stays one SQL string literal.
            strSQL.AppendLine(" D22.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            strSQL.AppendLine("ORDER BY ")
            strSQL.AppendLine(" D22.HDATA_NO, D22.HMEI_SEQ ")

            ds = New DataSet
            ' Inv from the adapter is treated as no data and returns 15; any other non-success
            ' code returns -255.
            errNo = gcnnMain.ExecuteAdapter(strSQL.ToString, ds, "")
            If errNo <> Com01Def.Com01Err.Suc Then
                If errNo = Com01Def.Com01Err.Inv Then
                    '該当データなしの場合
                    Rtn = 15        'パラメーター不正
                    Return Rtn
                Else
                    PO_ErrMsg = "発注データボディの読み込みに失敗しました。"
                    Return Rtn
                End If
            End If

            'データ件数分繰り返し
            For di As Integer = 0 To ds.Tables(0).Rows.Count - 1
                'データ行
                With ds.Tables(0).Rows(di)
                    'KEYセット
                    If CInt(.Item("HDATA_NO")) <> nowHDATA_NO Then
                        '発注番号(仮)が変わる時
                        If nowHDATA_NO <> 0 Then
                            '登録情報格納
                            PO_MinyuuHtuLst.Add(typMinyuu)
                        End If

                        'キー情報退避
                        nowHDATA_NO = CInt(.Item("HDATA_NO"))

                        ' Rows arrive sorted by HDATA_NO, so a group ends when the number changes
                        ' and the finished group is added first. E.g. rows (5,1), (5,2), (7,1)
                        ' give two entries: 5 with [1,2] and 7 with [1]. nowHDATA_NO 0 means no
                        ' group has been started yet.
                        typMinyuu.Initialize()
                        typMinyuu.HDATA_NO = nowHDATA_NO
                    End If
                    typMinyuu.HMEI_SEQ.Add(CInt(.Item("HMEI_SEQ")))
                End With
            Next

            ' The last group is added after the loop; if the query returns no rows with a success
            ' code, the unfilled typMinyuu is appended.
            PO_MinyuuHtuLst.Add(typMinyuu)

            Rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        sf.GetMethod.ReflectedType.ToString + vbCrLf +
                        sf.GetMethod.Name
            ' The exception path returns -255 directly; the Finally block still disposes the
            ' DataSet on every path.
            Return Rtn

        Finally
            Try
                ' Errors while disposing are swallowed so they cannot replace the method's result
                ' or message.
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
                'dispose失敗は無視
            End Try

        End Try

        Return Rtn

    End Function

#End Region

#Region "売上・発注紐付の発注同時処理配列関連の処理"

    '--------------------------------------------------------------------------
    '   売上・発注紐づけの 発注同時処理配列へデータを追加 (HtuRelayAdd)
    '--------------------------------------------------------------------------
    Private Sub AddToDoujiSirSijiArray_AsHtuRelayAdd(ByVal PI_MinyuuHtu As typMinyuuHtu)
        ' findIx 0 means not found, because slot 0 of _simultaneousOrders is never searched or
        ' filled.
        Dim findIx As Integer = 0
        ' Looks for an existing HtuRelayAdd entry with the same HDATA_NO, so each order number has
        ' at most one entry.
        For ai As Integer = 1 To _simultaneousOrders.Length - 1
            If _simultaneousOrders(ai).SyoriType = enmDoujiSirType.HtuRelayAdd Then
                If _simultaneousOrders(ai).MinyuuHtu.HDATA_NO = PI_MinyuuHtu.HDATA_NO Then
                    findIx = ai
                    Exit For
                End If
            End If
        Next

        If findIx = 0 Then
            ' The array grows by one slot at the old Length, and the new entry takes the order
            ' number and sequence list from the argument.
            findIx = _simultaneousOrders.Length
            ReDim Preserve _simultaneousOrders(findIx)
            With _simultaneousOrders(findIx)
                .Initialize()
                .SyoriType = enmDoujiSirType.HtuRelayAdd
                With .MinyuuHtu
                    .HDATA_NO = PI_MinyuuHtu.HDATA_NO
                    .HMEI_SEQ = PI_MinyuuHtu.HMEI_SEQ
                End With
            End With
        Else
            Dim Ix As Integer
            ' Merges into the existing entry: each incoming HMEI_SEQ not already present is
            ' appended, e.g. existing [1,3] plus incoming [3,4] gives [1,3,4].
            For aj As Integer = 0 To PI_MinyuuHtu.HMEI_SEQ.Count - 1
                Ix = -1
                With _simultaneousOrders(findIx).MinyuuHtu
                    For bj As Integer = 0 To .HMEI_SEQ.Count - 1
                        If .HMEI_SEQ(bj) = PI_MinyuuHtu.HMEI_SEQ(aj) Then
                            Ix = bj
                            Exit For
                        End If
                    Next
                    If Ix = -1 Then
                        'Ixが-1のままの時はNewデータ
                        _simultaneousOrders(findIx).MinyuuHtu.HMEI_SEQ.Add(PI_MinyuuHtu.HMEI_SEQ(aj))
                    End If
                End With
            Next

        End If
    End Sub

    '--------------------------------------------------------------------------
    '   売上・発注紐づけの 発注同時処理配列へデータを追加 (UriRelayAdd)            2016/11/01　追加
    '--------------------------------------------------------------------------
    Private Sub AddToDoujiSirSijiArray_AsUriRelayAdd(ByVal PI_SirskCd As String, ByVal PI_UMeiSeq As Integer)
        ' Finds the UriRelayAdd entry whose trimmed SIRSK_CD equals the trimmed argument, so each
        ' code has one entry.
        Dim findIx As Integer = 0
        findIx = 0
        For ai As Integer = 1 To _simultaneousOrders.Length - 1
            If _simultaneousOrders(ai).SyoriType = enmDoujiSirType.UriRelayAdd Then
                If _simultaneousOrders(ai).SIRSK_CD.Trim = PI_SirskCd.Trim Then
                    findIx = ai
                    Exit For
                End If
            End If
        Next

        ' When no entry exists, one is appended with the untrimmed code. Either way the sales
        ' sequence is then appended to UMEI_SEQ with no duplicate check, unlike the HtuRelayAdd
        ' merge.
        If findIx = 0 Then
            findIx = _simultaneousOrders.Length
            ReDim Preserve _simultaneousOrders(findIx)
            With _simultaneousOrders(findIx)
                .Initialize()
                .SyoriType = enmDoujiSirType.UriRelayAdd
                .SIRSK_CD = PI_SirskCd
            End With
        End If

        '#228 紐づけられた行の売上番号を発注同時処理配列へセット
        _simultaneousOrders(findIx).UMEI_SEQ.Add(PI_UMeiSeq)

    End Sub

#End Region

End Class
