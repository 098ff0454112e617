' Computes per-line figures for slip entry (cost, amount, weight, quantity and line tax), builds
' per-tax-rate totals with their bulk-tax rounding differences, and reads unit prices from the
' database. The five AutoCalc routines share one pattern. Leaving the optional message argument at
' its default turns on a message box. Overflow or an out-of-range result zeroes the output and
' sets a fixed message, and any other exception puts the exception text and method name in the
' message. Line results can be passed to FK22_AddToTotalByZeirit or its _Sir variant, which group
' them by tax rate and tax code; FK22_CalcDenpyoZei or its _Sir variant then fills the bulk-tax
' and fraction fields of those groups.
Option Explicit On

Imports System.Text

Public Module FK22

    'ワーニングメッセージタイトル
    Private Const C_MSGBOX_TITLE As String = "FK22"

    ''=========================================================================================
    ''機能：行別の原価を自動で計算する
    ''引数：IN  PI_GenTanka:原単価
    ''          IN  PI_Sur:数量
    ''          OUT PO_Genka:原価
    '' 　　　　　OUT PO_ErrMsg:エラーメッセージ
    ''戻値：  0:正常
    ''          0以外:エラー
    ''備考：
    ''=========================================================================================
    Public Function FK22_AutoCalc_Genka(ByVal PI_GenTanka As Decimal, _
                                        ByVal PI_Sur As Decimal, _
                                        ByRef PO_Genka As Decimal, _
                                        Optional ByRef PO_ErrMsg As String = "エラー表示する" _
                                      ) As Integer
        ' Stays -255 unless both the calculation and the range check pass, so an exception or an
        ' overflow always returns a nonzero code.
        Dim intRtn As Integer = -255

        Dim blnWarning As Boolean = False
        ' Nothing on a Decimal is 0, so if the multiplication throws, the output still comes back
        ' as 0.
        Dim udtGenka As Decimal = Nothing
        Dim blnErrMsgDis As Boolean = False

        Try
            'オーバーフロー警告メッセージ要(ReturnWarningmessage)の場合は、警告メッセージ表示する
            If PO_ErrMsg = "エラー表示する" Then blnErrMsgDis = True

            ' The default text only acts as a flag. It is cleared before calculating, so any
            ' non-empty message afterwards means a warning or an error. The product of quantity
            ' and cost price is rounded to whole units and checked against ±99,999,999,999; for
            ' example, 200,000 × 600,000 = 120,000,000,000 is out of range and raises the warning.
            PO_ErrMsg = ""

            '行の原価を計算する
            udtGenka = COM07_RoundDecimal(PI_Sur * PI_GenTanka, 0, Com07_RoundKbn.UpDown, True)
            '値範囲のチェック
            If udtGenka < -99999999999@ OrElse 99999999999@ < udtGenka Then blnWarning = True : GoTo PROC_EXIT

            ' Reached only for an in-range result. On the out-of-range path the GoTo leaves the
            ' Try block, and VB still runs Finally before PROC_EXIT, so the warning handling
            ' applies there too.
            intRtn = 0

        Catch OverEx As OverflowException
            'ResultCodeAndWarningMessage タイプのオーバーフローエラー
            blnWarning = True
            '処理中断せず、エラーをスローしない
        Catch ex As Exception

            ' Frame 0 of a new StackTrace is this function, so the message ends with the module
            ' type and method name after the exception text; the return code stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally

            'オーバーフロー警告の場合の処理..
            If blnWarning = True Then

                ' Runs for both the range check and OverflowException. The output is forced to 0
                ' and this message replaces any earlier one, so the caller gets 0 together with a
                ' prompt to re-enter the values.
                udtGenka = 0
                'ResultCodeAndWarningMessage タイプのオーバーフローエラー
                PO_ErrMsg = "原価の自動計算でオーバーフローしました。" & vbCrLf & _
                            "数量、原単価を再入力して下さい。"

            End If
            '警告表示が指定されていて、メッセージが設定されてる場合
            If blnErrMsgDis = True AndAlso PO_ErrMsg.Trim <> "" Then
                'メッセージ表示する
                MessageBox.Show(PO_ErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
' Every path ends here, including the GoTo; the local result is copied to the ByRef output only at
' this point.
PROC_EXIT:

        PO_Genka = udtGenka
        Return intRtn

    End Function

    ''=========================================================================================
    ''機能：行別の消費税を計算する
    ''引数：IN  PI_Kin:行金額（税込/税抜）
    ''      IN  PI_TaxProcFl:消費税処理区分
    ''      IN  PI_TaxHsuFl:【画面】端数区分
    ''      IN  PI_Zeirit:【明細】税率
    ''      OUT PO_Zeioff:明細の税抜
    ''      OUT PO_Zei:明細の消費税
    '' 　　　　　OUT PO_ErrMsg:エラーメッセージ
    ''戻値：  0:正常
    ''          0以外:エラー
    ''備考：
    ''=========================================================================================
    Public Function FK22_AutoCalc_LineZei(ByVal PI_Kin As Decimal, _
                                          ByVal PI_TaxProcFl As FKDef.genmTaxProcFl, _
                                          ByVal PI_TaxHsuFl As FKDef.genmTaxHsuFl, _
                                          ByVal PI_Zeirit As Integer, _
                                          ByRef PO_Zeioff As Decimal, _
                                          ByRef PO_Zei As Decimal, _
                                          Optional ByRef PO_ErrMsg As String = "エラー表示する" _
                                         ) As Integer
        ' Stays -255 until both the tax and the tax-exclusive amount pass their range checks.
        Dim intRtn As Integer = -255

        Dim blnWarning As Boolean = False
        Dim udtZei As Decimal = Nothing
        Dim udtNuki As Decimal = Nothing
        Dim blnErrMsgDis As Boolean = False

        Try
            'オーバーフロー警告メッセージ要(ReturnWarningmessage)の場合は、警告メッセージ表示する
            If PO_ErrMsg = "エラー表示する" Then blnErrMsgDis = True

            ' Cleared after the default flag text has been tested, the same as in
            ' FK22_AutoCalc_Genka.
            PO_ErrMsg = ""

            '端数追加した消費税額を計算する

            Select Case PI_TaxProcFl

                ' Both exclusive-tax processing kinds add tax on top of PI_Kin. CType converts the
                ' rounding kind by numeric value, so genmTaxHsuFl and Com07_RoundKbn must keep the
                ' same numbers for the same rounding. COM07_CalcZeiOff fills udtNuki and udtZei.
                Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.MeiSoto

                    COM07_CalcZeiOff(PI_Kin, PI_Zeirit, Com07_Zeikbn.Soto, CType(PI_TaxHsuFl, Com07_RoundKbn), udtNuki, udtZei)

                Case FKDef.genmTaxProcFl.DenUti

                    ' DenUti treats PI_Kin as tax-inclusive and splits it into a tax-exclusive
                    ' amount and the tax.
                    COM07_CalcZeiOff(PI_Kin, PI_Zeirit, Com07_Zeikbn.Uti, CType(PI_TaxHsuFl, Com07_RoundKbn), udtNuki, udtZei)

                Case Else

                    ' Every other processing kind passes the amount through as tax-exclusive with
                    ' zero tax, and the range checks below still apply to it.
                    udtNuki = PI_Kin
                    udtZei = 0

            End Select

            '消費税の値範囲のチェック
            If udtZei < -99999999999@ OrElse 99999999999@ < udtZei Then blnWarning = True : GoTo PROC_EXIT
            '税抜額の値範囲のチェック
            If udtNuki < -99999999999@ OrElse 99999999999@ < udtNuki Then blnWarning = True : GoTo PROC_EXIT

            ' Both results are checked against ±99,999,999,999; if either check fails, the GoTo
            ' still passes through Finally.
            intRtn = 0

        Catch OverEx As OverflowException
            'ResultCodeAndWarningMessage タイプのオーバーフローエラー
            blnWarning = True
            '処理中断せず、エラーをスローしない
        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally

            'オーバーフロー警告の場合の処理..
            If blnWarning = True Then

                ' Both values are zeroed together, so the caller never receives a tax-exclusive
                ' amount without its matching tax.
                udtZei = 0
                udtNuki = 0
                'ResultCodeAndWarningMessage タイプのオーバーフローエラー
                PO_ErrMsg = "行別消費税の自動計算でオーバーフローしました。" & vbCrLf & _
                            "数量、単価を再入力して下さい。"

            End If
            '警告表示が指定されていて、メッセージが設定されてる場合
            If blnErrMsgDis = True AndAlso PO_ErrMsg.Trim <> "" Then
                'メッセージ表示する
                MessageBox.Show(PO_ErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
PROC_EXIT:

        ' The two ByRef outputs are written only here, after Finally has run.
        PO_Zei = udtZei
        PO_Zeioff = udtNuki
        Return intRtn

    End Function

    ''=========================================================================================
    ''機能：伝票計の消費税を計算する -->（br080む）
    ''引数：IN  PI_TaxProcFl:消費税処理区分
    ''      IN  PI_TaxHsuFl:【画面】端数区分
    ''     　IO  PI_TotalByZeirit: 消費税_税率単位別計情報
    ''     　
    ''備考：
    ''
    ''=========================================================================================
    Public Sub FK22_CalcDenpyoZei( _
                                  ByVal PI_TaxProcFl As FKDef.genmTaxProcFl, _
                                  ByVal PI_TaxHsuFl As FKDef.genmTaxHsuFl, _
                                  ByRef PI_TotalByZeirit As List(Of FKDef.gtypTotalByZeirit), _
                                  Optional ByVal blnHasuuOnly As Boolean = False _
                                  )

        Dim udtZei As Decimal = 0.00
        Dim udtIkka As Decimal = 0.00

        Dim udtHasuuZei As Decimal = 0.00

        ' Only the slip-level processing kinds DenSoto and DenUti get a bulk tax; for any other
        ' kind the list is left untouched.
        If PI_TaxProcFl <> FKDef.genmTaxProcFl.DenSoto AndAlso PI_TaxProcFl <> FKDef.genmTaxProcFl.DenUti Then

            'なにもしない

        Else

            If PI_TotalByZeirit.Count > 0 Then

                ' Each entry is one tax-rate and tax-code group, as built by
                ' FK22_AddToTotalByZeirit.
                For i As Integer = 0 To PI_TotalByZeirit.Count - 1

                    Dim usrByZei As FKDef.gtypTotalByZeirit = Nothing
                    usrByZei = PI_TotalByZeirit(i)

                    '一括消費税を求める（行毎の明細処理・商品売上書）
                    If Not blnHasuuOnly Then
                        ' Normally the bulk tax is recomputed from the group total KIN. With
                        ' blnHasuuOnly the stored IKKATUZEI is reused, so only the fraction is
                        ' refreshed against the current ZEI.
                        Select Case PI_TaxProcFl
                            Case FKDef.genmTaxProcFl.DenUti

                                ' Tax contained in a tax-inclusive total; for example, KIN 1,100
                                ' at ZEIRIT 10 gives 1,100 × 10 / 110 = 100. Decimal division
                                ' keeps any fraction until the rounding below.
                                udtIkka = (usrByZei.KIN * usrByZei.ZEIRIT) / (100 + usrByZei.ZEIRIT)

                            Case Else

                                ' Exclusive tax on the total; for example, KIN 1,000 at 10 gives
                                ' 100, and KIN 999 gives 99.9 before rounding.
                                udtIkka = (usrByZei.KIN * usrByZei.ZEIRIT) / 100

                        End Select
                    Else
                        udtIkka = usrByZei.IKKATUZEI
                    End If

                    udtZei = usrByZei.ZEI
                    ' Rounded to whole units using the screen's rounding kind; ZEI, the sum of the
                    ' line taxes, is used exactly as it was accumulated.
                    udtIkka = COM07_RoundDecimal(udtIkka, 0, PI_TaxHsuFl, False)
                    ' HasuuZei is the slip-level tax minus the sum of the line taxes. If 99.9
                    ' rounds to 100 and the lines summed to 99, HasuuZei is 1; it is negative
                    ' whenever ZEI exceeds the rounded bulk tax.
                    udtHasuuZei = udtIkka - udtZei

                    usrByZei.IKKATUZEI = udtIkka
                    usrByZei.HasuuZei = udtHasuuZei
                    ' The changed record is written back to slot i so that the list holds the new
                    ' values.
                    PI_TotalByZeirit(i) = usrByZei

                Next

            End If

        End If

    End Sub

    ''=========================================================================================
    ''機能：集計伝票向け伝票計の行別消費税を計算する -->（br080む）
    ''引数：IN  PI_TaxProcFl:消費税処理区分
    ''      IN  PI_TaxHsuFl:【画面】端数区分
    ''　　　　 IN  PI_GenkakeFl: 掛対象区分（未入力、掛のみ、掛以外)
    ''      IO  PI_TotalByZeirit:消費税_税率単位別計情報
    ''     　
    ''備考：
    ''
    ''=========================================================================================
    Public Sub FK22_CalcDenpyoZei_Sir( _
                                  ByVal PI_TaxProcFl As FKDef.genmTaxProcFl, _
                                  ByVal PI_TaxHsuFl As FKDef.genmTaxHsuFl, _
                                  ByVal PI_GenkakeFl As FKDef.genmGenKakeFl, _
                                  ByRef PI_TotalByZeirit As List(Of FKDef.gtypTotalByZeirit_Sir), _
                                  Optional ByVal blnHasuuOnly As Boolean = False _
                                  )

        Dim udtZei As Decimal = 0.00
        Dim udtIkka As Decimal = 0.00
        Dim udtKake_Ikka As Decimal = 0.00
        Dim udtSyokeihi_Ikka As Decimal = 0.00

        Dim udtHasuuZei As Decimal = 0.00
        ' These two fraction variables are declared outside the loop and assigned only in the Kake
        ' branch, so in any other mode they are stored as 0 for every group.
        Dim udtKake_HasuuZei As Decimal = 0.00
        Dim udtSyokeihi_HasuuZei As Decimal = 0.00

        Dim udtKake_Zei As Decimal = 0.00
        Dim udtSyokeihi_Zei As Decimal = 0.00

        ' Same gate as in FK22_CalcDenpyoZei: only DenSoto and DenUti are processed.
        If PI_TaxProcFl <> FKDef.genmTaxProcFl.DenSoto AndAlso PI_TaxProcFl <> FKDef.genmTaxProcFl.DenUti Then

            'なにもしない

        Else

            If PI_TotalByZeirit.Count > 0 Then

                For i As Integer = 0 To PI_TotalByZeirit.Count - 1

                    Dim usrByZei As FKDef.gtypTotalByZeirit_Sir = Nothing
                    usrByZei = PI_TotalByZeirit(i)

                    '一括消費税を求める（行毎の明細処理・商品売上書）
                    If Not blnHasuuOnly Then
                        ' Three bulk taxes are derived per group: overall, the Kake bucket and the
                        ' Syokeihi bucket, each from its own KIN at the group rate. For example,
                        ' DenUti with Kake_KIN 550 at 10 gives 50.
                        Select Case PI_TaxProcFl
                            Case FKDef.genmTaxProcFl.DenUti

                                udtIkka = (usrByZei.KIN * usrByZei.ZEIRIT) / (100 + usrByZei.ZEIRIT)
                                udtKake_Ikka = (usrByZei.Kake_KIN * usrByZei.ZEIRIT) / (100 + usrByZei.ZEIRIT)
                                udtSyokeihi_Ikka = (usrByZei.Syokeihi_KIN * usrByZei.ZEIRIT) / (100 + usrByZei.ZEIRIT)

                            Case Else

                                udtIkka = (usrByZei.KIN * usrByZei.ZEIRIT) / 100
                                udtKake_Ikka = (usrByZei.Kake_KIN * usrByZei.ZEIRIT) / 100
                                udtSyokeihi_Ikka = (usrByZei.Syokeihi_KIN * usrByZei.ZEIRIT) / 100

                        End Select
                    Else
                        ' Reuses the stored bulk values for all three buckets instead of
                        ' recomputing them from the amounts.
                        udtIkka = usrByZei.IKKATUZEI
                        udtKake_Ikka = usrByZei.Kake_IKKATUZEI
                        udtSyokeihi_Ikka = usrByZei.Syokeihi_IKKATUZEI
                    End If

                    udtZei = usrByZei.ZEI '合計値ではなく、一括値ベースで端数を計算するため

                    ' ZEI, Kake_ZEI and Syokeihi_ZEI are the line-tax sums accumulated by
                    ' FK22_AddToTotalByZeirit_Sir.
                    udtKake_Zei = usrByZei.Kake_ZEI
                    udtSyokeihi_Zei = usrByZei.Syokeihi_ZEI

                    '端数を求める(集計伝票の掛消計/掛消計に端数をプラス)　
                    '※掛消計、掛消費税計に端数を含めるため、ココでは一括消費税計と一括掛消費税計の総和を取るが、
                    '　掛消費税計と消費税計の合計は別々の画面項目のため、その差分で端数消費税を計算する。
                    udtKake_Ikka = COM07_RoundDecimal(udtKake_Ikka, 0, PI_TaxHsuFl, False)
                    ' Both bucket bulk taxes are rounded in every mode, so Kake_IKKATUZEI and
                    ' Syokeihi_IKKATUZEI are stored rounded even when PI_GenkakeFl is not Kake.
                    udtSyokeihi_Ikka = COM07_RoundDecimal(udtSyokeihi_Ikka, 0, PI_TaxHsuFl, False)
                    ' In Kake mode the overall bulk tax is the sum of the two rounded bucket
                    ' taxes, not a rounding of the overall KIN. Lines whose code falls in neither
                    ' bucket therefore add nothing to IKKATUZEI here. HasuuZei is the sum of the
                    ' bucket fractions; for example, Kake 50 against 49 and Syokeihi 30 against 31
                    ' give 1 + (-1) = 0.
                    If PI_GenkakeFl = FKDef.genmGenKakeFl.Kake Then
                        '掛のみ の場合
                        udtIkka = udtKake_Ikka + udtSyokeihi_Ikka
                        udtKake_HasuuZei = udtKake_Ikka - udtKake_Zei
                        udtSyokeihi_HasuuZei = udtSyokeihi_Ikka - udtSyokeihi_Zei
                        udtHasuuZei = udtKake_HasuuZei + udtSyokeihi_HasuuZei
                    Else
                        '未入力 or 掛以外 の場合
                        udtIkka = COM07_RoundDecimal(udtIkka, 0, PI_TaxHsuFl, False)
                        ' Other modes round the overall bulk tax once and compare it with the
                        ' overall line-tax sum ZEI.
                        udtHasuuZei = udtIkka - udtZei
                    End If

                    '端数をプラスした掛消費税計, 掛消費税計(掛消費税用)
                    usrByZei.IKKATUZEI = udtIkka  '掛以外,未入力の場合は、消費税計にプラス。掛のみの場合は、Null
                    usrByZei.Kake_IKKATUZEI = udtKake_Ikka 'すべて掛消費税に
                    usrByZei.Syokeihi_IKKATUZEI = udtSyokeihi_Ikka

                    '端数消費税額
                    usrByZei.HasuuZei = udtHasuuZei  '全体分。（掛以外、未入力の場合は、通常の消費税欄にプラス。掛のみの場合は、Null）
                    usrByZei.Kake_HasuuZei = udtKake_HasuuZei '掛消費税用
                    usrByZei.Syokeihi_HasuuZei = udtSyokeihi_HasuuZei

                    ' The updated record is stored back at index i.
                    PI_TotalByZeirit(i) = usrByZei

                Next

            End If

        End If

    End Sub

    ''=========================================================================================
    ''機能：登録済み商品集計対象に行別の情報を足す
    ''引数：IO:PO_TotalByZeirit: 消費税_税率単位別計情報
    ''      IN :PI_KazeiUriCd: 商品売上単位・課税区分コード 
    ''      IN :PI_KazeiUriRm: 商品売上単位・課税区分略称 
    ''      IN :PI_Zeirit: 税率 
    ''      IN :PI_Kin: 行計(行金額)
    ''      IN :PI_Zeioff: 行計対象額（行金額（税抜））
    ''      IN :PI_LineZei: 行別消費税の値
    ''備考：
    ''=========================================================================================
    Public Sub FK22_AddToTotalByZeirit( _
                                       ByRef PO_TotalByZeirit As List(Of FKDef.gtypTotalByZeirit), _
                                       ByVal PI_KazeiUriCd As String, _
                                       ByVal PI_KazeiUriRm As String, _
                                       ByVal PI_Zeirit As Integer, _
                                       ByVal PI_Kin As Decimal, _
                                       ByVal PI_Zeioff As Decimal, _
                                       ByVal PI_LineZei As Decimal _
                                       )

        ' -1 means that no matching group has been found yet.
        Dim intSyoNdx As Integer = -1

        ' Trimmed so that codes differing only by surrounding spaces share one group; the trimmed
        ' value is also what gets stored.
        PI_KazeiUriCd = PI_KazeiUriCd.Trim

        ' Lines with a blank tax code are not added to any total.
        If PI_KazeiUriCd <> "" Then

            '同じ課税区分コード、消費税率の項目がすでに登録されていないか調べる
            If PO_TotalByZeirit.Count > 0 Then

                For i As Integer = 0 To PO_TotalByZeirit.Count - 1

                    ' A match needs both the rate and the code. The first match wins, so a list
                    ' filled only by this method holds at most one entry per pair.
                    If PO_TotalByZeirit(i).ZEIRIT = PI_Zeirit AndAlso _
                       PO_TotalByZeirit(i).KAZEI_CD = PI_KazeiUriCd Then
                        intSyoNdx = i

                        Exit For
                    End If

                Next

            End If

            '消費税率、掛対象区分がすでに存在する場合、その項目に加算する
            Dim usrTotalByZeirit As FKDef.gtypTotalByZeirit = Nothing

            ' A new group starts from Initialize and takes this line's values as its first totals.
            ' The bulk-tax and fraction fields are filled later by FK22_CalcDenpyoZei.
            If intSyoNdx = -1 Then
                'なかったとき、１行分を追加する
                usrTotalByZeirit.Initialize()

                usrTotalByZeirit.ZEIRIT = PI_Zeirit
                usrTotalByZeirit.KAZEI_CD = PI_KazeiUriCd
                ' KAZEI_RM comes from the line that creates the group; later lines do not change
                ' it.
                usrTotalByZeirit.KAZEI_RM = PI_KazeiUriRm
                usrTotalByZeirit.KIN = PI_Kin
                usrTotalByZeirit.ZEIOFF = PI_Zeioff
                usrTotalByZeirit.ZEI = PI_LineZei

                PO_TotalByZeirit.Add(usrTotalByZeirit)

            Else
                '登録済みの行に足す
                usrTotalByZeirit = PO_TotalByZeirit(intSyoNdx)

                ' For an existing group only the three amounts are summed; the rate, code and name
                ' stay as first stored.
                usrTotalByZeirit.KIN += PI_Kin
                usrTotalByZeirit.ZEIOFF += PI_Zeioff
                usrTotalByZeirit.ZEI += PI_LineZei

                ' The summed record replaces the old one at the same index.
                PO_TotalByZeirit(intSyoNdx) = usrTotalByZeirit

            End If

        End If

    End Sub

    ''=========================================================================================
    ''機能：登録済み商品集計対象に行別の情報を足す（集計伝票）
    ''引数：IO:PO_TotalByZeirit: 消費税_税率単位別計情報
    ''      IN :PI_KazeiUriCd: 商品売上単位・課税区分コード 
    ''      IN :PI_KazeiUriRm: 商品売上単位・課税区分略称 
    ''      IN :PI_Zeirit: 税率 
    ''      IN :PI_Kin: 行計(行金額)
    ''      IN :PI_Zeioff: 行計対象額（行金額（税抜））
    ''      IN :PI_LineZei: 行別消費税の値
    ''備考：
    ''=========================================================================================
    Public Sub FK22_AddToTotalByZeirit_Sir( _
                                       ByRef PO_TotalByZeirit_Sir As List(Of FKDef.gtypTotalByZeirit_Sir), _
                                       ByVal PI_DenkuCd As String, _
                                       ByVal PI_KazeiUriCd As String, _
                                       ByVal PI_KazeiUriRm As String, _
                                       ByVal PI_Zeirit As Integer, _
                                       ByVal PI_Kin As Decimal, _
                                       ByVal PI_Zeioff As Decimal, _
                                       ByVal PI_LineZei As Decimal _
                                       )

        Dim intSyoNdx As Integer = -1

        ' Unlike FK22_AddToTotalByZeirit, a blank code is not skipped, so blank-coded lines are
        ' grouped together per rate.
        PI_KazeiUriCd = PI_KazeiUriCd.Trim

        '同じ課税区分コード、消費税率の項目がすでに登録されていないか調べる
        If PO_TotalByZeirit_Sir.Count > 0 Then

            For i As Integer = 0 To PO_TotalByZeirit_Sir.Count - 1

                ' Same rate-and-code match as FK22_AddToTotalByZeirit, and the first match wins.
                If PO_TotalByZeirit_Sir(i).ZEIRIT = PI_Zeirit AndAlso PO_TotalByZeirit_Sir(i).KAZEI_CD = PI_KazeiUriCd Then
                    intSyoNdx = i

                    Exit For
                End If
            Next
        End If

        '消費税率、掛対象区分がすでに存在する場合、その項目に加算する
        Dim usrTotalByZeirit_Sir As FKDef.gtypTotalByZeirit_Sir = Nothing

        If intSyoNdx = -1 Then
            'なかったとき、１行分を追加する
            usrTotalByZeirit_Sir.Initialize()

            usrTotalByZeirit_Sir.ZEIRIT = PI_Zeirit
            usrTotalByZeirit_Sir.KAZEI_CD = PI_KazeiUriCd
            usrTotalByZeirit_Sir.KAZEI_RM = PI_KazeiUriRm
            usrTotalByZeirit_Sir.KIN = PI_Kin
            usrTotalByZeirit_Sir.ZEIOFF = PI_Zeioff
            usrTotalByZeirit_Sir.ZEI = PI_LineZei

            ' PI_DenkuCd is trimmed only for this comparison. Codes "110" to "113" go to the Kake
            ' bucket and "114" to the Syokeihi bucket; any other code adds only to the overall
            ' KIN, ZEIOFF and ZEI.
            Select Case PI_DenkuCd.Trim

                Case "110", "111", "112", "113"

                    ' LineCnt counts the lines in each bucket and starts at 1 for the line that
                    ' creates the group.
                    usrTotalByZeirit_Sir.Kake_LineCnt = 1
                    usrTotalByZeirit_Sir.Kake_KIN = PI_Kin
                    usrTotalByZeirit_Sir.Kake_ZEIOFF = PI_Zeioff
                    usrTotalByZeirit_Sir.Kake_ZEI = PI_LineZei

                Case "114"

                    usrTotalByZeirit_Sir.Syokeihi_LineCnt = 1
                    usrTotalByZeirit_Sir.Syokeihi_KIN = PI_Kin
                    usrTotalByZeirit_Sir.Syokeihi_ZEIOFF = PI_Zeioff
                    usrTotalByZeirit_Sir.Syokeihi_ZEI = PI_LineZei

            End Select

            ' Appended as a new group; FK22_CalcDenpyoZei_Sir later fills its bulk-tax and
            ' fraction fields.
            PO_TotalByZeirit_Sir.Add(usrTotalByZeirit_Sir)

        Else
            '登録済みの行に足す
            usrTotalByZeirit_Sir = PO_TotalByZeirit_Sir(intSyoNdx)

            usrTotalByZeirit_Sir.KIN += PI_Kin
            usrTotalByZeirit_Sir.ZEIOFF += PI_Zeioff
            usrTotalByZeirit_Sir.ZEI += PI_LineZei

            ' Same bucket routing for an existing group; each bucket count grows by one per line.
            Select Case PI_DenkuCd.Trim

                Case "110", "111", "112", "113"

                    usrTotalByZeirit_Sir.Kake_LineCnt += 1
                    usrTotalByZeirit_Sir.Kake_KIN += PI_Kin
                    usrTotalByZeirit_Sir.Kake_ZEIOFF += PI_Zeioff
                    usrTotalByZeirit_Sir.Kake_ZEI += PI_LineZei

                Case "114"

                    usrTotalByZeirit_Sir.Syokeihi_LineCnt += 1
                    usrTotalByZeirit_Sir.Syokeihi_KIN += PI_Kin
                    usrTotalByZeirit_Sir.Syokeihi_ZEIOFF += PI_Zeioff
                    usrTotalByZeirit_Sir.Syokeihi_ZEI += PI_LineZei

            End Select

            ' The updated record replaces the old one at the same index.
            PO_TotalByZeirit_Sir(intSyoNdx) = usrTotalByZeirit_Sir

        End If

    End Sub

    ''=========================================================================================
    ''機能：行別の重量を自動で計算する
    ''引数：IN  PI_TaniJur:単位重量
    ''      IN  PI_Sur:数量
    ''      OUT PO_Jur:重量
    '' 　　　　　OUT PO_ErrMsg:エラーメッセージ
    ''備考：
    ''=========================================================================================
    Public Sub FK22_AutoCalc_Jur(ByVal PI_TaniJur As Decimal, _
                                 ByVal PI_Sur As Decimal, _
                                 ByRef PO_Jur As Decimal, _
                                 Optional ByRef PO_ErrMsg As String = "エラー表示する" _
                                )

        Dim blnWarning As Boolean = False
        Dim blnErrMsgDis As Boolean = False
        Dim udtJur As Decimal = Nothing

        Try
            'オーバーフロー警告メッセージ要(ReturnWarningmessage)の場合は、警告メッセージ表示する
            If PO_ErrMsg = "エラー表示する" Then blnErrMsgDis = True

            ' Same flag handling as FK22_AutoCalc_Genka: the default text turns on the message box
            ' and is then cleared.
            PO_ErrMsg = ""

            ' Quantity × unit weight is rounded to gKetaJUR_SYOSU_CALC decimal places and must
            ' stay within ±9,999,999; for example, 5,000 × 2,500 = 12,500,000 sets the warning.
            udtJur = COM07_RoundDecimal(PI_Sur * PI_TaniJur, gKetaJUR_SYOSU_CALC, Com07_RoundKbn.UpDown, False)
            '値範囲のチェック
            If udtJur < -9999999@ OrElse 9999999@ < udtJur Then blnWarning = True

        Catch OverEx As OverflowException
            'ResultCodeAndWarningMessage タイプのオーバーフローエラー
            blnWarning = True
            '処理中断せず、エラーをスローしない
        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally

            'オーバーフロー警告の場合の処理..
            If blnWarning = True Then

                ' This Sub has no return code, so callers can tell that it failed only through
                ' PO_ErrMsg.
                udtJur = 0
                'ResultCodeAndWarningMessage タイプのオーバーフローエラー
                PO_ErrMsg = "重量の自動計算でオーバーフローしました"

            End If
            '警告表示が指定されていて、メッセージが設定されてる場合
            If blnErrMsgDis = True AndAlso PO_ErrMsg.Trim <> "" Then
                'メッセージ表示する
                MessageBox.Show(PO_ErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
PROC_EXIT:

        ' The weight is copied to the ByRef output after Finally, so a warning delivers 0.
        PO_Jur = udtJur

    End Sub

    ''=========================================================================================
    ''機能：行別の金額を自動で計算する
    ''引数：IN  PI_Sur:数量
    ''      IN  PI_Tanka:単価
    ''      IN  PI_KngHsuFl:【画面】金額端数区分
    ''      OUT PO_Kin:金額
    '' 　　　　　OUT PO_ErrMsg:エラーメッセージ
    ''備考：
    ''=========================================================================================
    Public Sub FK22_AutoCalc_Kin(ByVal PI_Sur As Decimal, _
                                 ByVal PI_Tanka As Decimal, _
                                 ByVal PI_KngHsuFl As FKDef.genmKngHsuFl, _
                                 ByRef PO_Kin As Decimal, _
                                 Optional ByRef PO_ErrMsg As String = "エラー表示する" _
                                )

        Dim blnWarning As Boolean = False
        Dim blnErrMsgDis As Boolean = False
        Dim udtKin As Decimal = Nothing

        Try
            'オーバーフロー警告メッセージ要(ReturnWarningmessage)の場合は、警告メッセージ表示する
            If PO_ErrMsg = "エラー表示する" Then blnErrMsgDis = True

            ' The flag default is cleared before the calculation, so a non-empty message
            ' afterwards means a warning or an error.
            PO_ErrMsg = ""

            ' Quantity × unit price is rounded to whole units using the screen's amount rounding
            ' kind PI_KngHsuFl, and the result must stay within ±99,999,999,999.
            udtKin = COM07_RoundDecimal(PI_Sur * PI_Tanka, 0, PI_KngHsuFl, True)
            '値範囲のチェック
            If udtKin < -99999999999@ OrElse 99999999999@ < udtKin Then blnWarning = True

        Catch OverEx As OverflowException
            'ResultCodeAndWarningMessage タイプのオーバーフローエラー
            blnWarning = True
            '処理中断せず、エラーをスローしない
        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally

            'オーバーフロー警告の場合の処理..
            If blnWarning = True Then

                ' Out-of-range and overflow results both become 0 with the re-entry message.
                udtKin = 0
                'ResultCodeAndWarningMessage タイプのオーバーフローエラー
                PO_ErrMsg = "金額の自動計算でオーバーフローしました。" & vbCrLf & _
                            "数量、単価を再入力して下さい。"

            End If
            '警告表示が指定されていて、メッセージが設定されてる場合
            If blnErrMsgDis = True AndAlso PO_ErrMsg.Trim <> "" Then
                'メッセージ表示する
                MessageBox.Show(PO_ErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
PROC_EXIT:

        ' Written after Finally, so the caller sees either the rounded amount or 0.
        PO_Kin = udtKin

    End Sub

    ''=========================================================================================
    ''機能：行別の数量を自動で計算する
    ''引数：IN  PI_IriSur:入数
    ''      IN  PI_CaseSur:ケース数
    ''      OUT PO_Sur:数量
    '' 　　　　　OUT PO_ErrMsg:エラーメッセージ
    ''備考：
    ''=========================================================================================
    Public Sub FK22_AutoCalc_Sur(ByVal PI_IriSur As Decimal, _
                                 ByVal PI_CaseSur As Decimal, _
                                 ByRef PO_Sur As Decimal, _
                                 Optional ByRef PO_ErrMsg As String = "エラー表示する" _
                                )

        Dim blnWarning As Boolean = False
        Dim udtSur As Decimal = Nothing
        Dim blnErrMsgDis As Boolean = False

        Try
            'オーバーフロー警告メッセージ要(ReturnWarningmessage)の場合は、警告メッセージ表示する
            If PO_ErrMsg = "エラー表示する" Then blnErrMsgDis = True

            ' Pack quantity × case count gives the line quantity; for example, 24 per case × 10
            ' cases = 240. The result is rounded to gKetaSUR_SYOSU_CALC decimal places and must
            ' stay within ±9,999,999.
            PO_ErrMsg = ""

            '行の数量を計算する
            udtSur = COM07_RoundDecimal(PI_IriSur * PI_CaseSur, gKetaSUR_SYOSU_CALC, Com07_RoundKbn.UpDown, False)
            '値範囲のチェック
            If udtSur < -9999999@ OrElse 9999999@ < udtSur Then blnWarning = True

        Catch OverEx As OverflowException
            'ResultCodeAndWarningMessage タイプのオーバーフローエラー
            blnWarning = True
            '処理中断せず、エラーをスローしない
        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally

            'オーバーフロー警告の場合の処理..
            If blnWarning = True Then

                ' The quantity is zeroed and the message asks for the pack quantity and case count
                ' again.
                udtSur = 0
                'ResultCodeAndWarningMessage タイプのオーバーフローエラー
                PO_ErrMsg = "数量の自動計算でオーバーフローしました。" & vbCrLf & _
                            "入数、ケース数を再入力して下さい。"

            End If
            '警告表示が指定されていて、メッセージが設定されてる場合
            If blnErrMsgDis = True AndAlso PO_ErrMsg.Trim <> "" Then
                'メッセージ表示する
                MessageBox.Show(PO_ErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
PROC_EXIT:

        ' Copied to the ByRef output after Finally.
        PO_Sur = udtSur

    End Sub

    ''=========================================================================================
    ''機能：当該商品の最終仕入単価を取得する
    ''引数：IN:PI_HinCd: 商品コード 
    ''      IN:PI_GenkaKjnYmd: 原価基準日 
    ''      OUT:PO_LastSirTnk: 最終仕入単価
    ''      OUT:PO_ErrMsg: エラーメッセージ
    ''戻値：0:正常
    ''      0以外:エラー
    ''　備考：
    ''=========================================================================================
    Public Function FK22_GetLastSirTnk(ByVal PI_HinCd As String, _
                                       ByVal PI_GenkaKjnYmd As String, _
                                       ByRef PO_LastSirTnk As Decimal, _
                                       ByRef PO_ErrMsg As String _
                                       ) As Integer

        ' Stays -255 until a price is set or the read reports Inv.
        Dim intRtn As Integer = -255
        Dim udtDB As Com01Def.Com01Err = Nothing
        Dim udtSql As New StringBuilder

        Dim udtDataSet As DataSet = Nothing

        Try

            ' The outputs are reset first, so every early exit returns a price of 0 along with an
            ' empty or specific message.
            PO_LastSirTnk = 0
            PO_ErrMsg = ""
            udtSql.Length = 0

            ' Returns the product's row from M52_HIN for the company, with the latest qualifying
            ' purchase unit price joined on.
            udtSql.AppendLine("SELECT ")

            udtSql.AppendLine("M52.HIN_CD, ")
            ' ISNULL gives 0 when no purchase row qualifies, which triggers the fallback to
            ' HSIR_TNK_NUKI below.
            udtSql.AppendLine("ISNULL(LST_T.TANKA_ZEIOFF,0) AS TANKA_ZEIOFF , ")
            udtSql.AppendLine("M52.HSIR_TNK_NUKI ")

            udtSql.AppendLine("FROM  ")
            udtSql.AppendLine(" M52_HIN AS M52 ")

            udtSql.AppendLine("LEFT JOIN ")
            udtSql.AppendLine("( ")

            ' The derived table takes TOP 1 after ordering, and its WHERE already fixes the
            ' product code, so it yields this product's latest qualifying purchase line.
            udtSql.AppendLine("SELECT TOP 1 ")

            udtSql.AppendLine(" SB.HIN_CD, ")
            udtSql.AppendLine(" SB.TANKA_ZEIOFF ")

            udtSql.AppendLine("FROM ")
            udtSql.AppendLine(" D32_SIR_BD AS SB ")
            ' The header join matches on DATA_NO and company. The WHERE below tests SH columns, so
            ' body rows without a matching header drop out.
            udtSql.AppendLine(" LEFT JOIN D31_SIR_HD AS SH ON ")
            '2013/02/15(エラーコード：IS_LabMsg_18235 対応) ----- START -----------------------------------------------------------------------------
            udtSql.AppendLine("   SH.DATA_NO = SB.DATA_NO AND ")
            '2013/02/15(エラーコード：IS_LabMsg_18235 対応) ----- END -------------------------------------------------------------------------------
            udtSql.AppendLine("   SH.KAISYA_CD = '" & gstrKaiCd & "' ")

            udtSql.AppendLine("WHERE ")
            ' Single quotes in the product code are doubled before the code is embedded in the SQL
            ' text.
            udtSql.AppendLine(" SB.HIN_CD = '" & Replace(Trim(PI_HinCd), "'", "''") & "' AND ")
            ' Only body rows with DENKU_CD 110 or 120 are considered.
            udtSql.AppendLine(" SB.DENKU_CD IN ('110','120')  AND ")

            '原価基準日
            If Trim(PI_GenkaKjnYmd) <> "" Then
                ' With a base date, only slips dated on or before it count, and the date passes
                ' through Com06_99toDD first. Without a base date, the latest slip of all is used.
                udtSql.AppendLine(" SH.DEN_YMD <= '" & Replace(Com06_99toDD(PI_GenkaKjnYmd), "'", "''") & "' AND ")
            End If

            udtSql.AppendLine(" SH.KAISYA_CD = '" & gstrKaiCd & "' ")

            '2013/02/15(エラーコード：IS_LabMsg_18235 対応) ----- START -----------------------------------------------------------------------------
            udtSql.AppendLine("ORDER BY ")
            ' Newest slip date first; on equal dates the highest DATA_NO wins, then the highest
            ' LINE_NO, then the highest MEI_SEQ.
            udtSql.AppendLine(" SH.DEN_YMD DESC, SH.DATA_NO DESC, SB.LINE_NO DESC, SB.MEI_SEQ DESC ")
            '2013/02/15(エラーコード：IS_LabMsg_18235 対応) ----- END -------------------------------------------------------------------------------

            udtSql.AppendLine(") AS LST_T ON ")
            udtSql.AppendLine("LST_T.HIN_CD = M52.HIN_CD ")

            udtSql.AppendLine("WHERE ")
            udtSql.AppendLine("M52.HIN_CD = '" & Replace(Trim(PI_HinCd), "'", "''") & "' AND ")

            '会社コード
            udtSql.AppendLine("M52.KAISYA_CD = '" & gstrKaiCd & "' ")

            '仕入データセットを取得
            udtDataSet = New DataSet
            ' ExecuteAdapter fills udtDataSet and returns a Com01Err code.
            udtDB = gcnnMain.ExecuteAdapter(udtSql.ToString, udtDataSet, "")

            '読込失敗
            If udtDB <> Com01Def.Com01Err.Suc Then
                ' An Inv result counts as success, returning 0 with a price of 0. Any other
                ' non-success result returns -255 with a message. Both jumps still run the Finally
                ' block that disposes the DataSet.
                If udtDB = Com01Def.Com01Err.Inv Then
                    intRtn = 0 : GoTo PROC_EXIT
                Else
                    PO_ErrMsg = "最終仕入単価の取得に失敗しました" : GoTo PROC_EXIT
                End If
            End If

            Dim blnDRow As Decimal

            With udtDataSet.Tables(0).Rows(0)
                ' Only the first row is read. A price of 0, whether because no purchase was found
                ' or because the purchase was at 0, falls back to the product master's
                ' HSIR_TNK_NUKI.
                blnDRow = CDec(.Item("TANKA_ZEIOFF"))

                '負担金前の仕入単価をセットする
                If blnDRow = 0 Then
                    blnDRow = CDec(.Item("HSIR_TNK_NUKI"))
                End If

            End With

            ' The price is set before the code becomes 0, so a 0 return with a nonzero price means
            ' it was read from the data.
            PO_LastSirTnk = blnDRow
            intRtn = 0

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        Finally

            ' Disposal errors are swallowed so that they cannot replace the result or the message
            ' already set.
            Try

                If udtDataSet IsNot Nothing Then
                    udtDataSet.Dispose()
                    udtDataSet = Nothing
                End If

            Catch Ex As Exception
            End Try

        End Try

PROC_EXIT:
        Return intRtn

    End Function

    ''=========================================================================================
    ''機能：当該倉庫でその時点での当該商品の単価を計算し、返す
    ''引数：IN:PI_SoukoCd: 倉庫コード 
    ''      IN:PI_HinCd: 商品コード 
    ''      IN:PI_GenkaKjnYmd: 原価基準日 
    ''      IN:PI_Jogai_DenBnrCd: 今回ｸﾘｱしない伝票・番組コード
    ''      IN:PI_Jogai_DataNo: 今回ｸﾘｱしないデータ№
    ''      IN:PI_DenYmd_To_Fukumu: 原価基準日当日を含むか
    ''      OUT:PO_SoukoAvgTnk: 倉庫平均単価
    ''      OUT:PO_ErrMsg: エラーメッセージ
    ''戻値：0:正常
    ''      0以外:エラー
    ''　備考：
    ''=========================================================================================
    Public Function FK22_CalcSoukoAvgTnk(ByVal PI_SoukoCd As String, _
                                         ByVal PI_HinCd As String, _
                                         ByVal PI_GenkaKjnYmd As String, _
                                         ByVal PI_Jogai_DenBnrCd As String, _
                                         ByVal PI_Jogai_DataNo As Integer, _
                                         ByVal PI_DenYmd_To_Fukumu As Boolean, _
                                         ByRef PO_SoukoAvgTnk As Decimal, _
                                         ByRef PO_ErrMsg As String _
                                        ) As Integer

        ' -150 for a blank warehouse or product code, -255 for a read failure or an exception, and
        ' 0 on success.
        Dim intRtn As Integer = -255
        Dim udtBuf As Decimal
        Dim udtSql As New StringBuilder

        Try

            PO_SoukoAvgTnk = 0
            PO_ErrMsg = ""

            ' Both codes are trimmed before the blank check, so input made only of spaces counts
            ' as blank.
            PI_SoukoCd = Trim(PI_SoukoCd)
            PI_HinCd = Trim(PI_HinCd)

            If PI_SoukoCd = "" OrElse PI_HinCd = "" Then intRtn = -150 : GoTo PROC_EXIT

            udtSql.Length = 0
            ' Sums the quantity and tax-exclusive amount of the matching R31_SOUKO_HIN rows.
            ' ISNULL makes an empty set give 0 and 0 instead of nulls.
            udtSql.AppendLine("SELECT ")
            udtSql.AppendLine(" ISNULL(SUM(SHR.SUR), 0) AS SUR, ")
            udtSql.AppendLine(" ISNULL(SUM(SHR.ZEIOFF), 0) AS ZEIOFF ")
            udtSql.AppendLine("FROM ")
            udtSql.AppendLine(" R31_SOUKO_HIN AS SHR ")
            udtSql.AppendLine("WHERE ")

            udtSql.AppendLine(" SHR.SOUKO_CD = '" & Replace(Trim(PI_SoukoCd), "'", "''") & "' AND ")
            udtSql.AppendLine(" SHR.HIN_CD = '" & Replace(Trim(PI_HinCd), "'", "''") & "' AND ")

            ' When a stock start date is set, earlier rows are excluded. gunyZAIKO_KJN picks
            ' INOUT_YMD for HaitYmd and DEN_YMD otherwise, and the base-date bound below uses the
            ' same choice.
            If Trim(gunyZAIKO_KAISI_YMD) <> "" Then
                If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                    udtSql.AppendLine(" SHR.INOUT_YMD >= '" & gunyZAIKO_KAISI_YMD & "' AND ")
                Else
                    udtSql.AppendLine(" SHR.DEN_YMD >= '" & gunyZAIKO_KAISI_YMD & "' AND ")
                End If
            End If

            '再計活は、当日を含む。総額活は当日を含まない。
            If Trim(PI_GenkaKjnYmd) <> "" Then

                If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                    ' PI_DenYmd_To_Fukumu True includes rows on the base date itself (<=); False
                    ' stops at the day before (<).
                    If PI_DenYmd_To_Fukumu = True Then
                        '再計活の同一単価データについて
                        udtSql.AppendLine(" SHR.INOUT_YMD <= '" & Replace(PI_GenkaKjnYmd, "'", "''") & "' AND ")
                    Else
                        '総額活の同一単価データについて
                        udtSql.AppendLine(" SHR.INOUT_YMD < '" & Replace(PI_GenkaKjnYmd, "'", "''") & "' AND ")
                    End If
                Else
                    If PI_DenYmd_To_Fukumu = True Then
                        '再計活の同一単価データについて
                        udtSql.AppendLine(" SHR.DEN_YMD <= '" & Replace(PI_GenkaKjnYmd, "'", "''") & "' AND ")
                    Else
                        '総額活の同一単価データについて
                        udtSql.AppendLine(" SHR.DEN_YMD < '" & Replace(PI_GenkaKjnYmd, "'", "''") & "' AND ")
                    End If
                End If

            End If

            '今回削除しようとI/Oデータは集計対象外
            If Trim(PI_Jogai_DenBnrCd) <> "" And PI_Jogai_DataNo <> 0 Then

                ' When both a document code and a nonzero data number are given, that one
                ' document's rows are left out of the sums. A data number of 0 disables the
                ' exclusion even if a code is given.
                udtSql.AppendLine(" NOT (")

                '伝票・番組コード
                udtSql.AppendLine(" (SHR.DEN_BNR_CD = '" & Replace(Trim(PI_Jogai_DenBnrCd), "'", "''") & "') AND ")
                '伝票No
                udtSql.AppendLine(" (SHR.DATA_NO = " & PI_Jogai_DataNo & ") ")
                udtSql.AppendLine(" ) AND ")

            End If

            ' Every condition above ends in AND, so this company filter closes the WHERE clause.
            udtSql.AppendLine(" SHR.KAISYA_CD = '" & gstrKaiCd & "' ")

            Dim udtDataSet As New DataSet

            ' A negative result from ExecuteAdapter is treated as a read failure here.
            If gcnnMain.ExecuteAdapter(udtSql.ToString, udtDataSet, "") < 0 Then
                PO_ErrMsg = "倉庫商品累計の読み込みに失敗しました。" : GoTo PROC_EXIT
            End If

            udtBuf = 0

            If udtDataSet.Tables(0).Rows.Count > 0 Then
                If CDec(udtDataSet.Tables(0).Rows(0)("SUR")) <> 0 Then
                    ' Average = total amount / total quantity; for example, ZEIOFF 12,000 over SUR
                    ' 40 gives 300. A zero quantity sum leaves 0 instead of dividing. The result
                    ' is then rounded to gKetaTANKA_SYOSU_CALC decimal places.
                    udtBuf = CDec(udtDataSet.Tables(0).Rows(0)("ZEIOFF")) / CDec(udtDataSet.Tables(0).Rows(0)("SUR"))

                End If
            End If

            '-- 2017.10.31 四捨五入・五捨六入に修正 -----
            udtBuf = COM07_RoundDecimal(udtBuf, gKetaTANKA_SYOSU_CALC, Com07_RoundKbn.UpDown, False)
            '---------------------------------------------

            If udtBuf = 0 Then
                ' An average of 0, whether from no stock movement or from rounding, is replaced by
                ' the product master's HSIR_TNK_NUKI. That value is read from FK02.gusrFK02_Hin,
                ' so the search has to run first.
                FK02_Search_Hin(PI_HinCd, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0)
                udtBuf = FK02.gusrFK02_Hin.HSIR_TNK_NUKI
            End If

            ' The average, or the master fallback, is returned through the ByRef output.
            PO_SoukoAvgTnk = udtBuf

            intRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        End Try

' Early exits land here with PO_SoukoAvgTnk still 0, as reset at the start.
PROC_EXIT:
        Return intRtn

    End Function

End Module
