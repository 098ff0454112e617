' Computes the derived values of a sales detail line and starts registration of the whole slip.
' Each AutoCalc routine multiplies its inputs, rounds through Com07, and checks the result against
' a fixed range. On overflow it hands back zero, and on any other exception it shows the exception
' text, so callers always receive an output instead of an exception. SubDataInsert runs the input
' pipeline from the grid to internal lists and the header struct, prepares the collection-schedule
' and simultaneous-purchase settings, asks for confirmation when the billing period is already
' closed, and then starts bgwKousin. Any exit before the worker starts fills m_BgKousin with an
' error result and passes it to SubAfterKousinBtn.
Option Strict On
Option Explicit On

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

#Region "Constant"
#End Region

#Region "コントロール"
#End Region

#Region "クラス内変数宣言"

#End Region

#Region "原価再計算関連"
    '発生条件：以下の項目のいずれかを編集
    '          原単価，数量
    Private Sub AutoCalc_Genka(ByVal PI_GenTanka As Decimal, ByVal PI_Sur As Decimal, ByVal PI_KngHsuFl As FKDef.genmKngHsuFl, ByRef PO_Genka As Decimal)

        Const C_SUB_NAME As String = "AutoCalc_Genka"


        Dim Msg As String = ""
        Dim bOverflow As Boolean = False
        Dim Genka As Decimal = 0

        Try
            ' Cost is quantity times unit cost, rounded to 0 decimals with the fixed UpDown kind
            ' and False as the last argument. For example, 1,000,000 × 200,000 = 200,000,000,000
            ' is outside the ±99,999,999,999 range and is treated as overflow.
            Genka = CType(Com07.COM07_RoundDecimal(PI_Sur * PI_GenTanka, 0, Com07.Com07_RoundKbn.UpDown, False), Decimal)
            If Genka < -99999999999D OrElse 99999999999D < Genka Then bOverflow = True
        Catch ex As System.OverflowException
            '###259
            bOverflow = True

        Catch ex As System.Exception
            ' Frame 0 of a newly created StackTrace is this method, so the message shows this
            ' class and method name under the exception text; the other routines here build their
            ' messages the same way.
            Dim st As New System.Diagnostics.StackTrace
            '呼び出し元のメソッド情報を取得する
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            Msg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Overflow replaces any other message with the re-entry prompt and forces the result
            ' to 0. Only one message box is shown, with whichever text remains.
            If bOverflow Then
                Genka = 0
                Msg = "原価の自動計算でオーバーフローしました。" & vbCrLf & "数量、原単価を再入力して下さい。"
            End If

            If Msg <> "" Then
                MessageBox.Show(Msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' The output is written after the Try in every case, so a failed calculation still
        ' overwrites the caller's previous value.
        PO_Genka = Genka
    End Sub
#End Region

#Region "金額計算処理 "

    '# 金額再計算処理（計上金額を新規計算する)
    '# 発生条件：以下の項目のいずれかを編集
    '# 数量
    '# 単価
    Private Sub AutoCalc_Kin(ByVal PI_Sur As Decimal, ByVal PI_Tanka As Decimal, ByVal PI_KngHsuFl As FKDef.genmKngHsuFl, ByRef PO_Kin As Decimal)

        Const C_SUB_NAME As String = "AutoCalc_Kin"

        Dim Msg As String = ""
        Dim bOverflow As Boolean = False
        Dim Kin As Decimal = 0

        Try
            ' PI_KngHsuFl is cast directly to Com07_RoundKbn, so the two enums must keep matching
            ' numeric values. The last argument here is True, while the cost calculation passes
            ' False.
            Kin = CType(Com07.COM07_RoundDecimal(PI_Sur * PI_Tanka, 0, CType(PI_KngHsuFl, Com07.Com07_RoundKbn), True), Decimal)
            If Kin < -99999999999D OrElse 99999999999D < Kin Then bOverflow = True
        Catch ex As System.OverflowException
            '###259
            bOverflow = True

        Catch ex As System.Exception
            Dim st As New System.Diagnostics.StackTrace
            '呼び出し元のメソッド情報を取得する
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            Msg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If bOverflow Then
                Kin = 0
                Msg = "金額の自動計算でオーバーフローしました。" & vbCrLf & "数量、単価を再入力して下さい。"
            End If

            If Msg <> "" Then
                MessageBox.Show(Msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        PO_Kin = Kin
    End Sub

    '# 概要 : 外貨金額自動計算処理
    '# 条件 :
    '# 数量
    '# 外貨単価
    '# 処理 : 外貨単価*数量（小数桁数は指定桁数)
    '#      : 端数処理設定は金額端数処理設定を使用する
    Private Sub AutoCalc_GaiKin(ByVal PI_Sur As Decimal, ByVal PI_GaiTanka As Decimal, ByVal PI_KngHsuFl As FKDef.genmKngHsuFl, ByVal PI_DecimalPlace As Integer, ByRef PO_GaiKin As Decimal)

        Const C_SUB_NAME As String = "AutoCalc_GaiKin"


        Dim Msg As String = ""
        Dim bOverflow As Boolean = False
        Dim nGaiKin As Decimal = 0


        Try
            ' The result keeps PI_DecimalPlace fraction digits. For example, 3 × 1.2345 = 3.7035
            ' with 2 places is rounded to two decimals using the amount rounding kind, and the
            ' same ±99,999,999,999 bound applies whatever the decimal count.
            nGaiKin = CType(Com07.COM07_RoundDecimal(PI_Sur * PI_GaiTanka, PI_DecimalPlace, CType(PI_KngHsuFl, Com07.Com07_RoundKbn), True), Decimal)
            If nGaiKin < -99999999999D OrElse 99999999999D < nGaiKin Then bOverflow = True

        Catch ex As System.OverflowException
            '###259
            bOverflow = True

        Catch ex As System.Exception
            Dim st As New System.Diagnostics.StackTrace
            '呼び出し元のメソッド情報を取得する
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            Msg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If bOverflow Then
                nGaiKin = 0
                Msg = "外貨金額の自動計算でオーバーフローしました。" & vbCrLf & "数量、外貨単価を再入力して下さい。"
            End If

            If Msg <> "" Then
                MessageBox.Show(Msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        PO_GaiKin = nGaiKin
    End Sub

    '# 概要 : 消費税、外税抜金額自動計算処理
    '# 条件 :
    '# 金額
    '# 処理 : 税処理区分に従って税抜金額，消費税額を計算する
    Private Sub AutoCalc_LineZei( _
                    ByVal PI_Kin As Decimal, _
                    ByVal PI_TaxProcFl As FKDef.genmTaxProcFl, _
                    ByVal PI_TaxHsuFl As FKDef.genmTaxHsuFl, _
                    ByVal PI_Zeirit As Integer, _
                    ByRef PO_Zeioff As Decimal, _
                    ByRef PO_Zei As Decimal)

        Const C_SUB_NAME As String = "AutoCalc_LineZei"


        Dim nZeirit As Decimal = 0
        Dim dZei As Decimal = 0
        Dim dZeiOff As Decimal = 0
        Dim Msg As String = ""
        Dim bOverflow As Boolean = False

        Try
            '# 税抜金額，消費税額計算
            Select Case PI_TaxProcFl
                ' DenUti uses TaxKind.Uti, and the three Soto kinds (DenSoto, DenMeisaiSoto,
                ' SeiqSoto) use TaxKind.Soto. Both pass PI_Zeirit and the tax rounding kind cast
                ' from PI_TaxHsuFl, and COM07_CalcZeiOff fills dZeiOff and dZei.
                Case FKDef.genmTaxProcFl.DenUti
                    Call Com07.COM07_CalcZeiOff(PI_Kin, PI_Zeirit, Com07.TaxKind.Uti, CType(PI_TaxHsuFl, Com07.Com07_RoundKbn), dZeiOff, dZei)

                Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto, FKDef.genmTaxProcFl.SeiqSoto
                    Call Com07.COM07_CalcZeiOff(PI_Kin, PI_Zeirit, Com07.TaxKind.Soto, CType(PI_TaxHsuFl, Com07.Com07_RoundKbn), dZeiOff, dZei)

                ' Any other processing kind gives the line no tax: the tax-excluded amount equals
                ' PI_Kin. For example, 5,000 gives 5,000 and 0.
                Case Else
                    dZeiOff = PI_Kin
                    dZei = 0
            End Select

            ' Both outputs are checked against the same range, and if either one is outside it,
            ' Finally sets both to 0.
            If dZei < -99999999999D OrElse 99999999999D < dZei OrElse _
               dZeiOff < -99999999999D OrElse 99999999999D < dZeiOff Then
                bOverflow = True
            End If

        Catch ex As System.OverflowException
            '###259
            bOverflow = True

        Catch ex As System.Exception
            Dim st As New System.Diagnostics.StackTrace
            '呼び出し元のメソッド情報を取得する
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            Msg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If bOverflow Then
                dZei = 0
                dZeiOff = 0
                Msg = "行別消費税の自動計算でオーバーフローしました。" & vbCrLf & "数量、単価を再入力して下さい。"
            End If

            If Msg <> "" Then
                MessageBox.Show(Msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        PO_Zei = dZei
        PO_Zeioff = dZeiOff
    End Sub

    '# 概要 : 重量自動計算処理
    '# 条件 :
    '# 数量
    '# 単位重量
    '# 処理 : 単位重量*数量（重量小数桁数）
    Private Sub AutoCalc_Jur(ByVal PI_TaniJur As Decimal, ByVal PI_Sur As Decimal, ByRef PO_Jur As Decimal)

        Const C_SUB_NAME As String = "AutoCalc_Jur"


        Dim Msg As String = ""
        Dim bOverflow As Boolean = False
        Dim dJur As Decimal = 0
        ' The number of weight decimals comes from the global FK01.gKetaJUR_SYOSU_CALC setting,
        ' not from a parameter, and rounding uses the fixed UpDown kind.
        Dim nJurSyosu As Integer = FK01.gKetaJUR_SYOSU_CALC

        Try

            dJur = CType(Com07.COM07_RoundDecimal(PI_Sur * PI_TaniJur, nJurSyosu, Com07.Com07_RoundKbn.UpDown, False), Decimal)
            ' Weight has a narrower bound of ±9,999,999. For example, 2.5 per unit × 4,000,000
            ' units = 10,000,000 is out of range.
            If dJur < -9999999D OrElse 9999999D < dJur Then
                bOverflow = True
            End If

        Catch ex As System.OverflowException
            '###259
            bOverflow = True

        Catch ex As System.Exception
            Dim st As New System.Diagnostics.StackTrace
            '呼び出し元のメソッド情報を取得する
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            Msg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Unlike the other routines, overflow here sets no message, so the weight becomes 0
            ' without a message box. Only other exceptions are shown.
            If bOverflow Then
                dJur = 0
            End If

            If Msg <> "" Then
                MessageBox.Show(Msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        PO_Jur = dJur
    End Sub
#End Region

#Region "登録ボタン処理"

    '# 概要 : 入力内容を検証し、登録処理をバックグラウンドで起動する
    '# 　　 : SPD->内部テーブル->更新
    Private Sub SubDataInsert()

        Const C_SUB_NAME As String = "SubDataInsert"


        Dim Msg As String = ""
        Dim nRet As Integer
        Dim sExecMsg As String = ""
        Dim ObjFocus As Control = Nothing
        Dim nColFocus As Integer = -1
        Dim nRowFocus As Integer = -1
        Dim bFinishSuccess As Boolean = False

        ' GetMinyuuHtuOnJMeiSeq fills this list for each row that needs one, and the same list
        ' object is passed for every such row.
        Dim MinyuuHtuArray_OnMJKai As New List(Of typMinyuuHtu)

        Try

            ' The quick-slip type starts at None and is set further down only when the checkbox
            ' and the permissions allow it.
            m_nSokudenType = enmSokudenType.None

            '# 2015/08/04 モバイル連携対応 ---------------- Add ---------------- Start
            If FK01.gunyMOBILE_SYUKKA_OPTION = FKDef.genmMobileSyukkaOption.Ari Then
                ' m_nSokudenSyuKenType becomes SyuKenLst only when the mobile shipment option is
                ' Ari; otherwise it is None.
                m_nSokudenSyuKenType = enmSokudenSyuKenType.SyuKenLst
            Else
                m_nSokudenSyuKenType = enmSokudenSyuKenType.None
            End If
            '# 2015/08/04 モバイル連携対応 ---------------- Add ---------------- End

            m_bLetDoujiSir = False
            ReDim _simultaneousOrders(0) '# １件目は常に空エントリにしておく

            CellUpdateFromEditor(btnF5)
            ' This method never sets Enabled back to True, neither after starting the worker nor
            ' on the error path.
            Me.Enabled = False

            ' The operation log records the customer code and the trimmed slip date before any
            ' validation, so an attempt is logged even if it fails later.
            Call FK01.FK01_WriteOpeLog("追加", "得意先コード: " & txtTokskCd.Text & ", 伝票日付: " & txtDenYmd.Text.Trim)

            '------------------------
            '-- SPD→内部テーブル移動
            '------------------------
            nRet = ReadSpdToList(Msg)
            ' Each step must succeed before the next one runs: the grid is copied to internal
            ' lists, then validated, and validation reports the row, column or control to focus.
            ' Next the header controls are stored and the detail list is updated. Any nonzero
            ' return exits with Msg, and Finally passes Msg and the focus targets to the error
            ' path.
            If nRet <> 0 Then
                Return
            End If

            '-- Spread上でのＥＲＲＣＨＥＣＫ
            nRet = ValidateSalesSlip(ObjFocus, nRowFocus, nColFocus, Msg)
            If nRet <> 0 Then
                Return
            End If

            '# ヘッダ部コントロール→構造体格納処理
            nRet = ReadHdControlsToStruct(Msg)
            If nRet <> 0 Then
                Return
            End If

            nRet = UpdateBdList(Msg)
            If nRet <> 0 Then
                Return
            End If

            '# 回収予定データの作成区分
            If m_UriNew.GENKAKE_FL = FKDef.genmGenKakeFl.Kake AndAlso _
               m_Toksk.SIME_TYPE = FKDef.genmSimeType.Tudo AndAlso _
               m_UriNew.KEIJO_FL = FKDef.genmKeijoFl.Sumi Then
                '#   都度締切の掛売上計上済なので、回収予定を再作成する
                With m_UriNew
                    ' The schedule is rebuilt only for a Kake sale to a customer with SIME_TYPE
                    ' Tudo that is already KEIJO_FL Sumi. Every other slip goes to the Else
                    ' branch, which asks only for deletion with a zero total and an initialized
                    ' master record.
                    .AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.ReMake
                    .GokeiKin_for_KaisyuYoteiData = m_BdTotal.KIN

                    ' The tax box is added to the target total only for DenSoto and DenMeisaiSoto.
                    ' For example, 100,000 of lines with 10,000 in txtZeiSum gives 110,000, while
                    ' every other kind uses 100,000 alone.
                    If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenSoto OrElse _
                       m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenMeisaiSoto Then
                        .GokeiKin_for_KaisyuYoteiData += txtZeiSum.Value.Value
                    End If

                    .KaisyuMstRec.Initialize()
                End With
                ' GetOneKaisyu fills KaisyuMstRec for m_sKaisyuCd at that total. A result of 15
                ' replaces Msg with guidance naming the code and the amount, and any other nonzero
                ' result keeps the Msg it returned; both exit through the error path.
                nRet = m_clsKaisyu.GetOneKaisyu(m_sKaisyuCd, _
                                                m_UriNew.GokeiKin_for_KaisyuYoteiData, _
                                                m_UriNew.KaisyuMstRec, _
                                                Msg)
                If nRet <> 0 Then
                    If nRet = 15 Then
                        Msg = _
                            "回収・支払方法マスタのデータが不足しているため、" & vbCrLf & _
                            "都度締切の回収予定データを作成できません。" & vbCrLf & _
                            "（回収方法コード[" & m_sKaisyuCd & "]　対象金額[" & m_UriNew.GokeiKin_for_KaisyuYoteiData & "]）" & vbCrLf & _
                            vbCrLf & _
                            "一旦、この画面を終了し、[メニュー]→[回収・支払方法登録]で" & vbCrLf & _
                            "回収・支払方法登録画面を開き、この回収方法コードでこの対象金額が" & vbCrLf & _
                            "範囲内になるデータが登録されているか確認して下さい。"
                    End If
                    Return
                End If
            Else
                With m_UriNew
                    .AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.DeleteOnly
                    .GokeiKin_for_KaisyuYoteiData = 0
                    .KaisyuMstRec.Initialize()
                End With
            End If

            '# 請求確定処理を行っている日付以前の締日では登録できない
            If Trim(m_Seqsk.SEIQ_KAKUTEI_YMD) <> "" Then
                ' Registration is refused when the billing confirmation date is on or after the
                ' closing date. Both dates pass through Com06_99toDD and are compared as strings,
                ' so the order holds only when both come out in the same fixed-width form.
                Dim sKakuteiYmd As String = Com06.Com06_99toDD(m_Seqsk.SEIQ_KAKUTEI_YMD)
                Dim sSimeYmd As String = Com06.Com06_99toDD(txtSimeYmd.Text)
                Dim sSimeYmdFmt As String = Com06.ToYMDFormat(txtSimeYmd.Text, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                If sKakuteiYmd >= sSimeYmd Then

                    Msg &= sSimeYmdFmt & "の請求確定済みのため、登録できません。"
                    Return
                End If
            End If

            'UPD 2007/02/19 システム化100号 ---------------------------------- Start --------------------------------------
            If Trim(m_Seqsk.SEIQ_SIM_YMD) <> "" Then

                ' This check only warns. When the billing close date equals the closing date, or
                ' is later than it, a text chosen by SEIQ_FL and SEK_PRN_FL is added to sExecMsg;
                ' an earlier billing close date adds nothing.
                Dim sSeiqSimYmd As String = Com06.Com06_99toDD(m_Seqsk.SEIQ_SIM_YMD)
                Dim sSimeYmd As String = Com06.Com06_99toDD(txtSimeYmd.Text)
                ' The warnings show the control's formatted DisplayText rather than the raw value
                ' used in the comparison.
                Dim sSimeYmdDisp As String = ((CType(Me.txtSimeYmd, GrapeCity.Win.Editors.FieldsEditorControl)).DisplayText)

                Select Case sSeiqSimYmd
                    Case sSimeYmd
                        Select Case m_Seqsk.SEIQ_FL
                            Case 1
                                Select Case m_Seqsk.SEK_PRN_FL
                                    Case 0
                                        sExecMsg &= sSimeYmdDisp & "の請求締切済みです。" & vbCrLf & _
                                        "（[はい]を押下した場合は、再度" & sSimeYmdDisp & "の請求締切処理を行って下さい。）" & vbCrLf & vbCrLf
                                    Case Else
                                        sExecMsg &= sSimeYmdDisp & "の請求締切済み、請求書発行済みです。" & vbCrLf & _
                                        "（[はい]を押下した場合は、再度" & sSimeYmdDisp & "の請求締切処理及び請求書発行を行って下さい。）" & vbCrLf & vbCrLf
                                End Select
                            Case Else
                                Select Case m_Seqsk.SEK_PRN_FL
                                    Case 0
                                        sExecMsg &= sSimeYmdDisp & "の請求締切済みです。" & vbCrLf & _
                                        "（[はい]を押下した場合は、再度" & sSimeYmdDisp & "の請求締切処理を行って下さい。）" & vbCrLf & vbCrLf
                                    Case Else
                                        sExecMsg &= sSimeYmdDisp & "の請求締切済み、請求書未発行です。" & vbCrLf & _
                                        "（[はい]を押下した場合は、再度" & sSimeYmdDisp & "の請求締切処理を行って下さい。）" & vbCrLf & vbCrLf
                                End Select
                        End Select
                    Case Is > sSimeYmd
                        Select Case m_Seqsk.SEK_PRN_FL
                            Case 0
                                sExecMsg &= sSimeYmdDisp & "の請求締切済みです。" & vbCrLf & _
                                "（[はい]を押下した場合は、再度" & sSimeYmdDisp & "の請求締切処理を行って下さい。）" & vbCrLf & vbCrLf
                            Case Else
                                sExecMsg &= sSimeYmdDisp & "の請求締切済みです。" & vbCrLf & _
                                "（[はい]を押下した場合は、再度" & sSimeYmdDisp & "の請求締切処理及び請求書発行を行って下さい。）" & vbCrLf & vbCrLf
                        End Select
                End Select
            End If
            'UPD 2007/02/19 システム化100号 ---------------------------------- End --------------------------------------

            '# 処理実行可否確認
            If sExecMsg <> "" AndAlso MessageBox.Show(sExecMsg & "この内容で登録しますか？" _
                                                     , C_GAMEN_NAME _
                                                     , MessageBoxButtons.YesNo _
                                                     , MessageBoxIcon.Question _
                                                     , MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                ' The question appears only when a warning was collected, and its default button
                ' is No. Any answer other than Yes returns here and goes through the error path
                ' with an empty Msg.
                Return
            End If

            '# 即伝処理要否確認
            If chkSokuden_Uri.Checked Then
                ' A quick slip is set only when the checkbox is on and the user holds the
                ' permission for the customer's kind: GaiLstUri when GAIKOKU_FL is Soto, NhnLst
                ' otherwise. Without that permission the type stays None and no message is shown.
                If m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Soto Then
                    If FK01.FK01_Kengen_CanUse(m_nKyokaKbn_GaiLstUri) Then
                        m_nSokudenType = enmSokudenType.GaiLstUri
                    End If
                Else
                    If FK01.FK01_Kengen_CanUse(m_nKyokaKbn_NhnLst) Then
                        m_nSokudenType = enmSokudenType.NhnLst
                    End If
                End If
            End If

            '# 追加する売上明細に連携する同時仕入れの処理を予約する
            If FK01.gunyURI_USE_DOJISIR = FKDef.genmKyokaKbn.Ari Then

                ' Reservations are made only for rows being added. A row with order-linked
                ' purchase details is reserved as Edit if the user has edit permission. A row
                ' linked only to order POs reserves each unreceived PO returned for it. An
                ' unlinked row with a trimmed supplier code is reserved as a sales-linked add if
                ' the user has add permission.
                For Row As Integer = 0 To m_UriNew.Bd.Count - 1

                    Select Case m_UriNew.Bd(Row).KousinSiji
                            ' 追加の時のみ
                        Case CLS_D11_Uri.enmKouSiji.Add

                            If m_UriNew.Bd(Row).JyuRelayHtuMeiCnt > 0 OrElse m_UriNew.Bd(Row).JyuRelaySirMeiCnt > 0 Then
                                '受注連携の発注明細または仕入明細がある場合

                                If m_UriNew.Bd(Row).JyuRelaySirMeiCnt > 0 Then
                                    '受注連携の仕入明細がある

                                    If FK01.FK01_Kengen_CanEdit(m_nKyokaKbn_SirInp) Then

                                        '同時処理仕入れ登録
                                        With m_UriNew.Bd(Row)
                                            nRet = AddToDoujiSirSijiArray_AsEditOrDelete_ByJyuMeisai(.JDATA_NO, .JMEI_SEQ, enmDoujiSirType.Edit, Msg)
                                        End With
                                        If nRet <> 0 Then
                                            Return
                                        End If
                                    End If
                                Else

                                    '# 受注明細にひもづく未入荷発注データ一覧を取得
                                    With m_UriNew.Bd(Row)
                                        nRet = GetMinyuuHtuOnJMeiSeq(.JDATA_NO, .JMEI_SEQ, MinyuuHtuArray_OnMJKai, Msg)
                                    End With

                                    ' A lookup result of 15 adds nothing and moves on to the next
                                    ' row. A result of 0 reserves every listed order when add
                                    ' permission and a supplier code exist. Any other value exits
                                    ' through the error path with the lookup's Msg.
                                    Select Case nRet
                                        Case 15
                                            'Nop
                                        Case 0
                                            If FK01.FK01_Kengen_CanAdd(m_nKyokaKbn_SirInp) AndAlso m_UriNew.Bd(Row).SIRSK_CD <> "" Then

                                                For nFor01 = 0 To MinyuuHtuArray_OnMJKai.Count - 1

                                                    '# 関連する発注データをすべて予約する
                                                    AddToDoujiSirSijiArray_AsHtuRelayAdd(MinyuuHtuArray_OnMJKai(nFor01))
                                                Next nFor01
                                            End If
                                        Case Else
                                            Return
                                    End Select
                                End If
                            Else

                                If m_UriNew.Bd(Row).SIRSK_CD.Trim <> "" AndAlso _
                                   FK01.FK01_Kengen_CanAdd(m_nKyokaKbn_SirInp) Then

                                    '# 仕入先指定のある明細は売上連携の仕入れ追加として予約する
                                    With m_UriNew.Bd(Row)
                                        AddToDoujiSirSijiArray_AsUriRelayAdd(.SIRSK_CD.Trim, .MEI_SEQ)
                                    End With
                                End If
                            End If
                    End Select
                Next Row
            End If

            ' Slot 0 is the empty entry created by the ReDim, so a length above 1 means at least
            ' one reservation was added.
            If _simultaneousOrders.Length > 1 Then
                m_bLetDoujiSir = True
            End If

            '# 設定
            With m_BgKousin

                .Initialize()

                .TaskType = bgKousinType.DataInsert

                .MntYmd = FK01.gcnnMain.GetSvrTime(False)

            End With

            ' m_BgKousin and m_BgKick_WithWait are reset before the worker starts. RunWorkerAsync
            ' throws InvalidOperationException if bgwKousin is already running, and that exception
            ' lands in the Catch and then the error path.
            m_BgKick_WithWait.Initialize()

            bgwKousin.RunWorkerAsync()

            '###226
            bFinishSuccess = True

            ' Reaching this Return with bFinishSuccess set is the only way to skip the error path
            ' in Finally; every earlier Return or exception leaves the flag False.
            Return

        Catch ex As System.Exception

            Dim st As New System.Diagnostics.StackTrace
            '呼び出し元のメソッド情報を取得する
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            Msg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally

            ' On failure, m_BgKousin is rebuilt from scratch with result Err, the current Msg and
            ' the focus targets, which stay -1, -1 and Nothing unless validation set them.
            ' SubAfterKousinBtn is then called directly on this thread.
            If Not bFinishSuccess Then
                With m_BgKousin
                    .Initialize()
                    .TaskType = bgKousinType.DataInsert
                    .Result = bgKousinResult.Err
                    .ErrMsg = Msg
                    .FocusRow = nRowFocus
                    .FocusCol = nColFocus
                    .FocusCtl = ObjFocus
                End With

                Call SubAfterKousinBtn()
            End If

        End Try
    End Sub
#End Region

End Class
