' Shows help text in lblSetumei when a detail field, search control or function key gets focus,
' and drives the small editors that sit over the spdMaster grid. Detail fields pick their help
' mostly by calling ShowSetumei, and a few build the text directly. Function keys and search
' controls are matched by control name instead. SetItiranCboList fills the one shared
' cboItiranCombo for the column being edited and records the cell in m_curRow/m_curCol.
' FncItiranKeyDown reads that same pair to move the editor from cell to cell, always hiding the
' current editor before showing the next one, while ProcessDialogKey sends Tab out of the grid
' editors.
Option Strict Off
Imports System.Math
Imports FarPoint.Win.Spread.CellType

Partial Public Class CustomerMasterForm
    Inherits FRM_COM01_001


    ''' <summary>
    ''' Shared Enter handler for the detail-pane inputs. It picks the help for whichever control
    ''' just got focus, mostly by passing that control's second argument to ShowSetumei and
    ''' sometimes by writing lblSetumei directly. Any control that matches no case clears the label.
    ''' </summary>
    Private Sub txtCd_Enter(sender As Object, e As System.EventArgs) Handles txtNm1.Enter, FaxNumber.Enter, txtTelno.Enter, txtAdr2.Enter, txtAdr1.Enter, txtPostNo.Enter,
                                                                            KanaName.Enter, txtRm.Enter, txtNm2.Enter, txtUrl.Enter, txtMail.Enter, txtEigTntCd.Enter,
                                                                            txtTikuCd.Enter, txtCd.Enter, txtBikou.Enter, txtBikou3.Enter, txtBikou2.Enter, txtTokskBnrCd1.Enter,
                                                                            cboTokskSyubetu.Enter, txtTokskKbn5.Enter, txtTokskKbn4.Enter, txtTokskKbn3.Enter, txtTokskKbn2.Enter,
                                                                            txtTokskKbn1.Enter, BillingCustomerCodeBox.Enter, cboTaxProcFl.Enter, cboGenkakeFl.Enter, cboTaxHsuFl.Enter,
                                                                            cboKngHsuFl.Enter, cboTkaSyurui.Enter, txtSoufuCd.Enter, txtTkaKakeRate.Enter, txtTegataSite.Enter,
                                                                            YayoiAuxText.Enter, cboNhnPrnFl.Enter, cboSekPrnFl.Enter, cboTesuuryoFl.Enter, cboSimeYmd3.Enter,
                                                                            cboSimeYmd2.Enter, cboSimeYmd1.Enter, cboJigyou.Enter, BankAccountCodeBox.Enter, radSimeTuki.Enter,
                                                                            radSimeSyu.Enter, radSimeTudo.Enter, cboKeisyoNm.Enter, cboChuketM.Enter, cboChuketD.Enter,
                                                                            cboHonketD.Enter, cboHonketM.Enter, txtBugyoTorisk.Enter, txtKaisyuCd1.Enter, txtSousaiSirskCd.Enter,
                                                                            txtKaisyuCd3.Enter, txtKaisyuCd2.Enter, txtHonketKaisyuCd.Enter, txtChuketKaisyuCd.Enter,
                                                                            txtYsn_t_gak.Enter, txtYsn_r_gak.Enter, txtYsn_r_day.Enter, txtYsn_t_day.Enter, ParentAccountCheck.Enter,
                                                                            PerInvoiceCollectionCodeBox.Enter, MinistryAuxText.Enter, txtAdr3.Enter, txtAdr4.Enter,
                                                                            radGaikoku_No.Enter, radGaikoku_Yes.Enter, txtTukaCd.Enter, txtGotantou.Enter, cboMitPrnFl.Enter,
                                                                            txtTokskBnrCd5.Enter, txtTokskBnrCd4.Enter, txtTokskBnrCd3.Enter, txtTokskBnrCd2.Enter,
                                                                            cboGaiJyuPrnFl.Enter, cboSiyoKbn.Enter, txtIraininNm.Enter, AutoDebitRequiredCheck.Enter,
                                                                            radJidoHikiKozaFl_KozaCd.Enter, radJidoHikiKozaFl_Toksk.Enter, txtJidoMeigi.Enter, txtJidoKozaNo.Enter,
                                                                            txtJidoSitenNm.Enter, txtJidoSitenCd.Enter, txtJidoBankNm.Enter, txtJidoBankCd.Enter
        ' Select Case True runs only the first Case whose expression is True. Each "sender Is X"
        ' is a reference comparison, so matching does not depend on control names. A
        ' comma-separated case matches if any one of its tests is True.
        Select Case True
            Case sender Is txtCd                    '得意先コード
                ShowSetumei(0, 2)

            Case sender Is txtNm1                   '名称１
                ShowSetumei(0, 3)
                ' Makes KanaName the ReadingStringOutput target for txtNm1, so the reading that
                ' ImeComp captures while this name is typed is written into the kana field.
                ImeComp.SetReadingStringOutput(txtNm1, New GrapeCity.Win.Editors.ReadingStringOutput(KanaName, CType(0, GrapeCity.Win.Editors.ReadingStringOutputMode)))

            Case sender Is txtNm2                   '名称２
                ShowSetumei(0, 4)
                ' Name 2 is wired to the same KanaName target as name 1, so whichever name field
                ' was typed in last supplies the reading.
                ImeComp.SetReadingStringOutput(txtNm2, New GrapeCity.Win.Editors.ReadingStringOutput(KanaName, CType(0, GrapeCity.Win.Editors.ReadingStringOutputMode)))

            Case sender Is cboKeisyoNm              '敬称
                ShowSetumei(0, 5)

            Case sender Is txtRm                    '略名
                ShowSetumei(0, 6)

            Case sender Is KanaName                   'カナ
                ShowSetumei(0, 7)

            ' Both overseas radio buttons share one help entry, so moving between them leaves the
            ' label unchanged.
            Case sender Is radGaikoku_Yes, sender Is radGaikoku_No      '国外
                ShowSetumei(0, 9)

            Case sender Is txtTukaCd                '通貨
                ShowSetumei(0, 10)

            Case sender Is txtPostNo                    '郵便番号
                ShowSetumei(0, 12)

            Case sender Is txtAdr1                      '住所1
                ShowSetumei(0, 13)

            Case sender Is txtAdr2                      '住所2
                ShowSetumei(0, 14)

            Case sender Is txtAdr3                      '住所3
                ShowSetumei(0, 15)

            Case sender Is txtAdr4                      '住所4
                ShowSetumei(0, 16)

            Case sender Is txtTelno                      '電話番号
                ShowSetumei(0, 17)

            Case sender Is FaxNumber                      'FAX
                ShowSetumei(0, 18)

            Case sender Is txtMail
                ShowSetumei(0, 19)

            Case sender Is txtUrl
                ShowSetumei(0, 20)

            Case sender Is txtBikou
                ShowSetumei(0, 21)

            Case sender Is txtBikou2
                ShowSetumei(0, 22)

            Case sender Is txtBikou3
                ShowSetumei(0, 23)

            Case sender Is cboSiyoKbn                     '使用区分
                ShowSetumei(0, 120)

            ' All five special-class fields share a single help entry rather than having one each.
            Case sender Is txtTokskKbn1, sender Is txtTokskKbn2, sender Is txtTokskKbn3, sender Is txtTokskKbn4, sender Is txtTokskKbn5  '特殊区分
                ShowSetumei(0, 111)

            Case sender Is cboJigyou             '事業所
                ShowSetumei(0, 27)

            ' The five special-category code fields likewise share one help entry.
            Case sender Is txtTokskBnrCd1, sender Is txtTokskBnrCd2, sender Is txtTokskBnrCd3, sender Is txtTokskBnrCd4, sender Is txtTokskBnrCd5           '特殊分類
                ShowSetumei(0, 101)

            Case sender Is txtEigTntCd
                ShowSetumei(0, 24)

            Case sender Is cboTokskSyubetu          '種別
                ShowSetumei(0, 66)

            Case sender Is txtTikuCd                '地区
                ShowSetumei(0, 99)

            Case sender Is ParentAccountCheck                 '請求先として使用する
                ' This help text is written inline rather than through ShowSetumei. It tells the
                ' user to tick the box to use this customer as its own billing destination, or to
                ' enter another customer's code to the right.
                lblSetumei.Text = "【請求先として使用】この得意先を請求先としても使用する場合はチェックをONにしてください。別の得意先を請求先にする場合はその得意先コードを右に指定して下さい。"

            Case sender Is BillingCustomerCodeBox               '請求先を指定する
                ShowSetumei(0, 38)

            Case sender Is cboNyukinGrpKbn               '入金消込まとめ区分
                ShowSetumei(0, 39)

            Case sender Is txtYsn_t_day        '売上入力有効期限
                ShowSetumei(0, 59)

            Case sender Is txtYsn_t_gak        '売上入力金額
                ShowSetumei(0, 60)

            Case sender Is txtYsn_r_day        '入金予定日有効期限
                ShowSetumei(0, 61)

            Case sender Is txtYsn_r_gak        '入金予定額
                ShowSetumei(0, 62)

            Case sender Is radSimeTuki, sender Is radSimeSyu, sender Is radSimeTudo '締形式
                ' The three closing-format radio buttons share one fixed text, which notes that
                ' the setting belongs to the billing destination.
                lblSetumei.Text = "【締切形式】締切形式を選択してください。請求先依存の項目です。請求先として使用する得意先のみ設定できます。"

            Case sender Is cboSimeYmd1, sender Is cboSimeYmd2, sender Is cboSimeYmd3   '締日
                ' The closing-day help depends on which closing format is checked. The monthly
                ' text says 99 means month end, and the weekly text lists 91 to 97 as Monday to
                ' Sunday. Only these two branches exist, so with radSimeTudo checked this case
                ' leaves the label as it was.
                If radSimeTuki.Checked = True Then
                    lblSetumei.Text = "【締日】リストから選択してください。末日は99です。締日１は必須入力です。請求先依存の項目です。請求先として使用する得意先のみ設定できます。"

                ElseIf radSimeSyu.Checked = True Then
                    lblSetumei.Text = "【締日】リストから選択してください。91=月曜、92=火曜、93=水曜、94=木曜、95=金曜、96=土曜、97=日曜です。請求先依存の項目です。請求先として使用する得意先のみ設定できます。"

                End If

            Case sender Is PerInvoiceCollectionCodeBox     '回収方法
                ' Appends the sender's m_Rm after the current-setting marker, so the help also
                ' shows what is now chosen. CType needs the sender to be a Ctl_GcCdBox, otherwise
                ' it throws.
                lblSetumei.Text = "【回収方法】回収方法を選択してください。請求先依存の項目です。請求先として使用する得意先のみ設定できます。" &
                                    "[現在の設定]" & CType(sender, Ctl_GcCdBox).m_Rm

            Case sender Is txtKaisyuCd1, sender Is txtKaisyuCd2, sender Is txtKaisyuCd3, sender Is txtChuketKaisyuCd, sender Is txtHonketKaisyuCd    '回収方法
                ' The five collection-method boxes share this text, but each one appends its own
                ' m_Rm through the same cast.
                lblSetumei.Text = "【回収方法】締めに対応する回収方法を選択してください。請求先依存の項目です。請求先として使用する得意先のみ設定できます。" &
                        "[現在の設定]" & CType(sender, Ctl_GcCdBox).m_Rm

            Case sender Is cboChuketM, sender Is cboChuketD      '中間決算日月
                ' The interim settlement month and day combos share one text, which says 99 means
                ' the last day of the month.
                lblSetumei.Text = "【中間決算日】通常の締日と別に締切を行う場合は中間決算日を指定してください。末日は99です。請求先依存の項目です。請求先として使用する得意先のみ設定できます。"

            Case sender Is cboHonketM, sender Is cboHonketD      '本決算日月
                ' The final settlement month and day combos follow the same pattern with their own
                ' text.
                lblSetumei.Text = "【本決算日】通常の締日と別に締切を行う場合は本決算日を指定してください。末日は99です。請求先依存の項目です。請求先として使用する得意先のみ設定できます。"

            Case sender Is cboTaxProcFl       '消費税処理区分
                ShowSetumei(0, 29)

            Case sender Is cboGenkakeFl       '現掛区分
                ShowSetumei(0, 31)

            Case sender Is cboTaxHsuFl       '消費税端数区分
                ShowSetumei(0, 33)

            Case sender Is cboKngHsuFl       '金額端数区分
                ShowSetumei(0, 35)

            Case sender Is cboTkaSyurui      '通貨種類
                ShowSetumei(0, 97)

            Case sender Is txtTkaKakeRate      '掛け率
                ShowSetumei(0, 98)

            Case sender Is txtGotantou     '御担当
                ShowSetumei(0, 89)

            Case sender Is cboMitPrnFl     ' 見積書
                ShowSetumei(0, 91)

            Case sender Is cboNhnPrnFl     '納品書
                ShowSetumei(0, 93)

            Case sender Is cboSekPrnFl     '請求書
                ShowSetumei(0, 64)

            Case sender Is cboGaiJyuPrnFl     '外税請求書
                ShowSetumei(0, 95)

            Case sender Is txtUnsouCd      '運送会社
                ShowSetumei(0, 116)

            Case sender Is txtSoufuCd      '送付先
                ShowSetumei(0, 118)

            Case sender Is cboTesuuryoFl     '手数料区分
                ShowSetumei(0, 68)

            Case sender Is txtTegataSite     '手形サイト
                ShowSetumei(0, 69)

            Case sender Is BankAccountCodeBox      '口座コード
                ShowSetumei(0, 70)

            Case sender Is txtSousaiSirskCd      '相殺
                ShowSetumei(0, 84)

            Case sender Is txtIraininNm     '依頼人名
                ShowSetumei(0, 72)

            Case sender Is AutoDebitRequiredCheck     '自動引き落とし利用
                ShowSetumei(0, 73)

            Case sender Is radJidoHikiKozaFl_KozaCd, sender Is radJidoHikiKozaFl_Toksk   '自動引き落とし口座
                ShowSetumei(0, 74)

            Case sender Is txtJidoBankCd     '銀行コード
                ShowSetumei(0, 76)

            Case sender Is txtJidoBankNm     '銀行名
                ShowSetumei(0, 77)

            Case sender Is txtJidoSitenCd     '支店コード
                ShowSetumei(0, 78)

            Case sender Is txtJidoSitenNm     '支店名
                ShowSetumei(0, 79)

            Case sender Is radJidoKozaSyu_Toza, sender Is radJidoKozaSyu_Futu  '口座種別
                ShowSetumei(0, 81)

            Case sender Is txtJidoKozaNo     '口座番号
                ShowSetumei(0, 82)

            Case sender Is txtJidoMeigi     '名義人
                ShowSetumei(0, 83)

            Case sender Is YayoiAuxText   '弥生補助摘要
                ShowSetumei(0, 86)

            Case sender Is txtBugyoTorisk   '部門取引先
                ShowSetumei(0, 87)

            Case sender Is MinistryAuxText   '代人入力区分
                ShowSetumei(0, 88)

            ' Clearing the label stops help left over from the previous control staying on screen
            ' for a control that has none.
            Case Else

                lblSetumei.Text = ""

        End Select

    End Sub

    ''' <summary>
    ''' Enter handler for the function-key buttons and the list search controls. Unlike the
    ''' detail-field handler, it matches on Control.Name strings, so a renamed control quietly falls
    ''' through to Case Else and clears the label.
    ''' </summary>
    Private Sub btnF5_Enter(sender As Object, e As System.EventArgs) Handles btnF10.Enter, btnF11.Enter, btnF12.Enter, btnF9.Enter, btnF8.Enter, btnF7.Enter, btnF6.Enter, btnF5.Enter,
                                                                            cboItiranJigyou.Enter, radSearchCd.Enter, radSearchNm.Enter, radSearchKm.Enter,
                                                                                        txtJoken.Enter, btnHyoji.Enter

        ' CType to Control throws if the sender is not a Control. The names below must match the
        ' designer names exactly, including case.
        Select Case CType(sender, Control).Name

            Case "btnF5"
                lblSetumei.Text = "【登録】入力内容を保存します"

            Case "btnF6"
                lblSetumei.Text = "【取消】入力内容を破棄して初期表示に戻ります"

            Case "btnF7"
                ' F7 has no help text, so the label is cleared.
                lblSetumei.Text = ""

            Case "btnF8"
                ' The text is built from btnF8's current caption, so the help follows whatever
                ' display mode the button names at the moment it gets focus.
                lblSetumei.Text = "【" & btnF8.Text & "】表示方法を" & btnF8.Text & "に変更します"

            Case "btnF9"
                lblSetumei.Text = "【削除】表示中の得意先を削除します"

            Case "btnF10"
                lblSetumei.Text = "【印刷、出力】得意先の印刷、エクセル出力、テキスト出力します"

            Case "btnF11"
                lblSetumei.Text = "【複写】現在選択中の得意先を新規得意先に複写します"

            Case "btnF12"
                lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"

            Case "cboItiranJigyou"
                lblSetumei.Text = "【事業所】指定した事業所で絞り込みます"

            Case "radSearchCd"
                lblSetumei.Text = "【コード】コードを指定して絞り込みます。あいまい検索します"

            Case "radSearchNm"
                lblSetumei.Text = "【名称】名称を指定して絞り込みます。名称１と２をあいまい検索します"

            Case "radSearchKm"
                lblSetumei.Text = "【カナ】カナを指定して絞り込みます。あいまい検索します"

            Case "txtJoken"
                lblSetumei.Text = "【絞込条件】絞り込む文字を入力してください"

            Case "btnHyoji"
                lblSetumei.Text = "【表示】クリックすると指定した条件で一覧表示します"

            Case Else
                lblSetumei.Text = ""

        End Select

    End Sub

    ''' <summary>
    ''' Rebuilds the shared grid combo for cell (PI_Row, PI_Col) and selects the entry whose code
    ''' matches the text in the column to its left. It also records that cell as the current cell,
    ''' which FncItiranKeyDown later uses as the starting point for navigation. Errors are reported
    ''' in a message box rather than thrown to the caller.
    ''' </summary>
    Private Sub SetItiranCboList(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        '************************************************************************************************
        '* 処理概要  一覧表示セルコンボボックスに値をセットする(共通処理)
        '* パラメータ >: Extent:     省略
        '*              IN:          PI_Row
        '*              IN:          PI_Col
        '* 備考      　: 
        '************************************************************************************************

        Dim WW_ErrMsg As String = ""
        ' Loop index reused by both fill loops below.
        Dim WW_Cnt As Integer

        ' WW_VALUE1 stays Nothing for columns that fill the combo themselves (Jigyou, Seq) and for
        ' columns with no matching case, and that skips the generic fill below.
        Dim WW_VALUE1 As List(Of MstDef.gtypValList) = Nothing


        Try

            'カレント行列の設定
            m_curCol = PI_Col
            ' The current cell is recorded before anything else, so keyboard navigation starts
            ' from this cell even if filling the combo fails.
            m_curRow = PI_Row

            'コンボクリア
            cboItiranCombo.Items.Clear()

            '項目毎のコンボセット設定
            Select Case m_curCol
                ' Most columns take their item list from a matching list on MDL_M32_Main, each
                ' item giving a display name and a value.
                Case chkCol.GaikokuFl
                    WW_VALUE1 = MDL_M32_Main.m_listGaikokuFl

                Case chkCol.Jigyou
                    ' The office column copies the text and tag pairs of the detail-pane
                    ' cboJigyou, so the grid and the detail pane offer the same offices in the
                    ' same order.
                    For WW_Cnt = 0 To cboJigyou.Items.Count - 1
                        cboItiranCombo.AddList(cboJigyou.Items(WW_Cnt).Text, cboJigyou.Items(WW_Cnt).Tag)
                    Next

                Case chkCol.GenkakeFl     '現掛区分
                    WW_VALUE1 = MDL_M32_Main.m_listGenkakeFl

                Case chkCol.TesuuryoFl     '手数料区分
                    WW_VALUE1 = MDL_M32_Main.m_listTesuuryoFl

                Case chkCol.MitPrnfl
                    WW_VALUE1 = MDL_M32_Main.m_listMitPrnFl

                Case chkCol.NhnPrnfl
                    WW_VALUE1 = MDL_M32_Main.m_listNhnPrnFl

                Case chkCol.SekPrnfl
                    WW_VALUE1 = MDL_M32_Main.m_listSekPrnFl

                Case chkCol.GaiJyuPrnfl
                    WW_VALUE1 = MDL_M32_Main.m_listGaiJyuPrnFl

                Case chkCol.TokskSyubetu        '種別
                    WW_VALUE1 = MDL_M32_Main.m_listTokskSyubetu

                Case chkCol.Seq       '請求先を指定する
                    ' The billing-destination column gets exactly two entries: the active cell's
                    ' current text with value "0", and a change/confirm entry with value "1". This
                    ' reads spdMaster's ActiveCell rather than PI_Row/PI_Col, so the active cell
                    ' must already be the cell being edited.
                    cboItiranCombo.AddList(spdMaster.ActiveSheet.ActiveCell.Text, "0")
                    cboItiranCombo.AddList("変更、確認", "1")


                Case chkCol.TaxProcFl  '課税区分
                    WW_VALUE1 = MDL_M32_Main.m_listTaxProcFl

                Case chkCol.TaxHsuFl  '消費税端数区分
                    WW_VALUE1 = MDL_M32_Main.m_listTaxHsuFl

                Case chkCol.KngHsuFl  '金額端数区分
                    WW_VALUE1 = MDL_M32_Main.m_listKngHsuFl

                Case chkCol.TkaSyurui  '通貨種類
                    WW_VALUE1 = MDL_M32_Main.m_listTkaSyurui

                ' SeqSiyoKbn and SiyoKbn are separate columns that take separate lists, even
                ' though both carry the usage-class comment.
                Case chkCol.SeqSiyoKbn     '使用区分
                    WW_VALUE1 = MDL_M32_Main.m_listSeqSiyoKbn

                Case chkCol.SiyoKbn     '使用区分
                    WW_VALUE1 = MDL_M32_Main.m_listSiyoKbn

                Case chkCol.JidoHikiKozaFl  '自動引き落とし口座
                    WW_VALUE1 = MDL_M32_Main.m_listJidoHikiKozaFl

                Case chkCol.JidoKozaSyu     '自動引落し預金種別
                    WW_VALUE1 = MDL_M32_Main.m_listJidoKozaSyu

            End Select

            ' Adds each list item in order, with nm as the display text and value as the item
            ' value. After filling, the selection is found by matching the text of column PI_Col -
            ' 1, so the grid keeps the code for each combo column just to its left.
            If WW_VALUE1 IsNot Nothing Then
                For WW_Cnt = 0 To WW_VALUE1.Count - 1
                    cboItiranCombo.AddList(WW_VALUE1(WW_Cnt).nm,
                                                      WW_VALUE1(WW_Cnt).value)
                Next
            End If

            'コンボのIndexをセット
            FK04.FK04_GetComboSelectIndex((cboItiranCombo), spdMaster.ActiveSheet.Cells(PI_Row, PI_Col - 1).Text, True, 0, 0)


        Catch ex As Exception
            ' StackTrace frame 0 is this method, so the message names the exception, the form's
            ' type and this method.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            WW_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + _
                    sf.GetMethod.ReflectedType.ToString + ControlChars.CrLf + _
                    sf.GetMethod.Name

        Finally
            ' WW_ErrMsg starts empty and is set only in Catch, so a box appears only after an
            ' exception. The exception is shown and then swallowed, not rethrown.
            If WW_ErrMsg <> "" Then
                MessageBox.Show(WW_ErrMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Sends KeyDown from every grid editor, plus KeyDownArrow of the numeric editor, to
    ''' FncItiranKeyDown. The Boolean result is not used here because the outcome is carried by
    ''' e.Handled.
    ''' </summary>
    Private Sub txtJigyouCd_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) _
                                Handles txtItiranCd.KeyDown, txtItiranNum.KeyDown, txtItiranNum.KeyDownArrow,
                                        txtItiranDate.KeyDown, cboItiranCombo.KeyDown, txtItiranStr.KeyDown,
                                        cboItiranKeisyoNm.KeyDown, txtItiranYmd.KeyDown, txtItiranMstCd.KeyDown,
                                        txtItiranYayoiHjo.KeyDown, txtItiranBugyoTorisk.KeyDown, txtItiranDaijinHjo.KeyDown,
                                        cboItiranNyukinGrpKbn.KeyDown

        Call FncItiranKeyDown(sender, e)

    End Sub

    ''' <summary>
    ''' Windows Forms calls this before a dialog key such as Tab moves focus. For controls whose
    ''' name starts with the nine characters "txtItiran" or "cboItiran", a plain Tab moves forward
    ''' to the next tab stop after spdMaster, searching nested controls and wrapping. The comparison
    ''' is with the whole keyData, so Shift+Tab (Keys.Tab Or Keys.Shift) does not match and goes to
    ''' the base class.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        '**********************************************************
        ' 処理概要 : 一覧表示項目のタブキーのキャンセル処理
        '      補足:      
        '　　　備考:      
        '**********************************************************

        If Mid(Me.ActiveControl.Name, 1, 9) = "txtItiran" _
            Or Mid(Me.ActiveControl.Name, 1, 9) = "cboItiran" Then

            '一覧の入力項目はtabキーを押された場合抑制する。
            If keyData = Keys.Tab Then
                'tabに対する処理処理はShift+tab で戻った際に制御できない
                Me.SelectNextControl(spdMaster, True, True, True, True)
                ' Returning True tells Windows Forms the key was processed, so the default Tab
                ' focus change does not also run.
                Return True
            End If
            ' Any other dialog key on a grid editor gets the default processing.
            Return MyBase.ProcessDialogKey(keyData)

        Else
            ' Controls outside the grid are unaffected by this override.
            Return MyBase.ProcessDialogKey(keyData)

        End If

    End Function

    ''' <summary>
    ''' Moves the grid editor between spdMaster cells for Enter, Up, Down, Left, Right, Home and End
    ''' pressed without Ctrl, Alt or Shift. Each move sets e.Handled, hides the current editor,
    ''' works out the target cell from m_curRow/m_curCol, then shows the editor there. Keys that do
    ''' not lead to a move leave e.Handled untouched so the control handles them itself.
    ''' </summary>
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
        '----------------------------------------------------------------------
        '機能：一覧の項目上でキーダウンした場合のイベント
        '
        '引数：sender 　：入力コントロール
        '戻値：False:処理終了せず　True:処理終了
        '
        '備考：
        '----------------------------------------------------------------------
        Dim WW_ErrMsg As String = ""

        ' Target cell for the move, filled in by SubSearchNextCell for Enter and worked out
        ' directly for the other keys.
        Dim WW_OutRow As Integer
        Dim WW_OutCol As Integer

        ' Every Exit Try below jumps straight to Finally with WW_ErrMsg still empty, so no message
        ' appears and e.Handled stays as it was.
        Try
            'ドロップダウン表示中の場合、処理を抜ける
            If CtlDef.GetCustomControlIsDroppedDown(sender) = True Then
                ' While a dropdown is open, the keys are left to it, so arrows and Enter act on
                ' the list instead of moving between cells.
                Exit Try
            End If

            Select Case e.KeyCode

                Case Keys.Enter   ''Enterキー= 下カーソル
                    ' Enter with no modifiers asks SpdComm.SubSearchNextCell for the next cell
                    ' after the current one. Ctrl, Alt or Shift with Enter is passed through
                    ' unchanged.
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        'SHIFT・CTRL・ALTが押下されていない場合
                        e.Handled = True
                        ' The current editor is hidden before the target's editor is shown, and
                        ' every move here follows that same order.
                        Call HideEditor(True)

                        Call SpdComm.SubSearchNextCell(spdMaster.ActiveSheet, m_curRow, m_curCol, WW_OutRow, WW_OutCol)
                        Call ShowEditor(WW_OutRow, WW_OutCol)
                    End If

                Case Keys.Up    ''上カーソル
                    ' Up is ignored on row 0. For example, with m_curRow = 0 the condition is
                    ' False and the key stays with the control.
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False _
                                        AndAlso m_curRow <> 0 Then
                        'SHIFT・CTRL・ALTが押下されていない場合
                        e.Handled = True
                        Call HideEditor(True)
                        WW_OutRow = m_curRow - 1
                        WW_OutCol = m_curCol
                        Call ShowEditor(WW_OutRow, WW_OutCol)
                    End If

                Case Keys.Down    ''下カーソル
                    ' Down is ignored on the last row (RowCount - 1). Otherwise the editor moves
                    ' to the same column one row below.
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False _
                                        AndAlso m_curRow <> spdMaster.ActiveSheet.RowCount - 1 Then
                        'SHIFT・CTRL・ALTが押下されていない場合
                        e.Handled = True
                        Call HideEditor(True)
                        WW_OutRow = m_curRow + 1
                        WW_OutCol = m_curCol
                        Call ShowEditor(WW_OutRow, WW_OutCol)
                    End If

                Case Keys.Left    ''左カーソル
                    ' In a text, number or date editor, Left moves to another cell only when the
                    ' caret is at position 0 with nothing selected. For example, with "ABC" and
                    ' the caret at 2, Exit Try leaves the key to move the caret inside the text.
                    ' Other editor types, such as the combos, move at once.
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False _
                                        AndAlso m_curCol <> 0 Then
                        If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            Dim WW_TextBox As GrapeCity.Win.Editors.GcTextBox
                            WW_TextBox = DirectCast(sender, GrapeCity.Win.Editors.GcTextBox)

                            ''SelectionLength = 0 テキストボックスが未選択の場合実行
                            ''Selection部分の説明
                            ''選択解除　　　left 0 selectionLength 0
                            ''選択解除　　　right 1文字目 0文字選択の場合 selectionLength 0
                            ''入力文字選択　left 0 selectionLength 入力文字数
                            ''入力文字選択　right 1文字目 0文字選択の場合 selectionLength 0 2文字選択の場合 selectionLength 2

                            If Not (WW_TextBox.SelectionStart = 0 And WW_TextBox.SelectionLength = 0) Then
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            Dim WW_TextBox As GrapeCity.Win.Editors.GcNumber
                            WW_TextBox = DirectCast(sender, GrapeCity.Win.Editors.GcNumber)

                            ''SelectionLength = 0 テキストボックスが未選択の場合実行
                            If Not (WW_TextBox.SelectionStart = 0 And WW_TextBox.SelectionLength = 0) Then
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcDateTime Then
                            Dim WW_TextBox As GrapeCity.Win.Editors.GcDateTime
                            WW_TextBox = DirectCast(sender, GrapeCity.Win.Editors.GcDateTime)

                            ''SelectionLength = 0 テキストボックスが未選択の場合実行
                            If Not (WW_TextBox.SelectionStart = 0 And WW_TextBox.SelectionLength = 0) Then
                                Exit Try
                            End If
                        End If

                        'SHIFT・CTRL・ALTが押下されていない場合
                        e.Handled = True
                        Call HideEditor(True)
                        WW_OutRow = m_curRow
                        WW_OutCol = m_curCol
                        '逆移動
                        For WW_CNT As Integer = m_curCol - 1 To 0 Step -1

                            ' Searches leftward for the nearest visible column, skipping hidden
                            ' ones. If none is visible, WW_OutCol stays at m_curCol and the editor
                            ' reopens in the same cell.
                            If spdMaster.ActiveSheet.Columns(WW_CNT).Visible = True Then
                                WW_OutCol = WW_CNT
                                Exit For
                            End If
                        Next

                        Call ShowEditor(WW_OutRow, WW_OutCol)
                    End If

                Case Keys.Right    ''右カーソル
                    ' Right mirrors Left. A text, number or date editor must have the caret at
                    ' Text.Length with no selection, so with "ABC" the caret must be at 3 before
                    ' the editor leaves the cell.
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False _
                                        AndAlso m_curCol <> spdMaster.ActiveSheet.ColumnCount - 1 Then
                        If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            Dim WW_TextBox As GrapeCity.Win.Editors.GcTextBox
                            WW_TextBox = DirectCast(sender, GrapeCity.Win.Editors.GcTextBox)

                            ''SelectionLength = 0 テキストボックスが未選択の場合実行
                            ''Selection部分の説明
                            ''選択解除　　　left 0 selectionLength 0
                            ''選択解除　　　right 1文字目 0文字選択の場合 selectionLength 0
                            ''入力文字選択　left 0 selectionLength 入力文字数
                            ''入力文字選択　right 1文字目 0文字選択の場合 selectionLength 0 2文字選択の場合 selectionLength 2

                            If Not (WW_TextBox.SelectionStart = WW_TextBox.Text.Length And WW_TextBox.SelectionLength = 0) Then
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            Dim WW_TextBox As GrapeCity.Win.Editors.GcNumber
                            WW_TextBox = DirectCast(sender, GrapeCity.Win.Editors.GcNumber)

                            ''SelectionLength = 0 テキストボックスが未選択の場合実行
                            If Not (WW_TextBox.SelectionStart = WW_TextBox.Text.Length And WW_TextBox.SelectionLength = 0) Then
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcDateTime Then
                            Dim WW_TextBox As GrapeCity.Win.Editors.GcDateTime
                            WW_TextBox = DirectCast(sender, GrapeCity.Win.Editors.GcDateTime)

                            ''SelectionLength = 0 テキストボックスが未選択の場合実行
                            If Not (WW_TextBox.SelectionStart = WW_TextBox.Text.Length And WW_TextBox.SelectionLength = 0) Then
                                Exit Try
                            End If
                        End If

                        'SHIFT・CTRL・ALTが押下されていない場合
                        e.Handled = True
                        Call HideEditor(True)
                        WW_OutRow = m_curRow
                        WW_OutCol = m_curCol
                        For WW_CNT As Integer = m_curCol + 1 To spdMaster.ActiveSheet.Columns.Count - 1

                            ' Searches rightward for the nearest visible column. If none is found,
                            ' the editor reopens in the current column.
                            If spdMaster.ActiveSheet.Columns(WW_CNT).Visible = True Then
                                WW_OutCol = WW_CNT
                                Exit For
                            End If
                        Next

                        Call ShowEditor(WW_OutRow, WW_OutCol)
                    End If

                Case Keys.Home  ' ←
                    ' Home uses the same caret-at-start rule as Left, then jumps to column 1 of
                    ' the same row without checking whether that column is visible.
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False _
                                        AndAlso m_curCol <> 0 Then
                        If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            Dim WW_TextBox As GrapeCity.Win.Editors.GcTextBox
                            WW_TextBox = DirectCast(sender, GrapeCity.Win.Editors.GcTextBox)

                            ''SelectionLength = 0 テキストボックスが未選択の場合実行
                            If Not (WW_TextBox.SelectionStart = 0 And WW_TextBox.SelectionLength = 0) Then
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            Dim WW_TextBox As GrapeCity.Win.Editors.GcNumber
                            WW_TextBox = DirectCast(sender, GrapeCity.Win.Editors.GcNumber)

                            ''SelectionLength = 0 テキストボックスが未選択の場合実行
                            If Not (WW_TextBox.SelectionStart = 0 And WW_TextBox.SelectionLength = 0) Then
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcDateTime Then
                            Dim WW_TextBox As GrapeCity.Win.Editors.GcDateTime
                            WW_TextBox = DirectCast(sender, GrapeCity.Win.Editors.GcDateTime)

                            ''SelectionLength = 0 テキストボックスが未選択の場合実行
                            If Not (WW_TextBox.SelectionStart = 0 And WW_TextBox.SelectionLength = 0) Then
                                Exit Try
                            End If
                        End If

                        'SHIFT・CTRL・ALTが押下されていない場合
                        e.Handled = True
                        Call HideEditor(True)
                        WW_OutRow = m_curRow
                        WW_OutCol = 1
                        Call ShowEditor(WW_OutRow, WW_OutCol)
                    End If

                Case Keys.End  '→
                    ' End uses the same caret-at-end rule as Right, then jumps to column index 127
                    ' of the same row without checking visibility.
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False _
                                        AndAlso m_curCol <> spdMaster.ActiveSheet.ColumnCount - 1 Then
                        If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            Dim WW_TextBox As GrapeCity.Win.Editors.GcTextBox
                            WW_TextBox = DirectCast(sender, GrapeCity.Win.Editors.GcTextBox)

                            ''SelectionLength = 0 テキストボックスが未選択の場合実行
                            If Not (WW_TextBox.SelectionStart = WW_TextBox.Text.Length And WW_TextBox.SelectionLength = 0) Then
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            Dim WW_TextBox As GrapeCity.Win.Editors.GcNumber
                            WW_TextBox = DirectCast(sender, GrapeCity.Win.Editors.GcNumber)

                            ''SelectionLength = 0 テキストボックスが未選択の場合実行
                            If Not (WW_TextBox.SelectionStart = WW_TextBox.Text.Length And WW_TextBox.SelectionLength = 0) Then
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcDateTime Then
                            Dim WW_TextBox As GrapeCity.Win.Editors.GcDateTime
                            WW_TextBox = DirectCast(sender, GrapeCity.Win.Editors.GcDateTime)

                            ''SelectionLength = 0 テキストボックスが未選択の場合実行
                            If Not (WW_TextBox.SelectionStart = WW_TextBox.Text.Length And WW_TextBox.SelectionLength = 0) Then
                                Exit Try
                            End If
                        End If

                        'SHIFT・CTRL・ALTが押下されていない場合
                        e.Handled = True
                        Call HideEditor(True)
                        WW_OutRow = m_curRow
                        WW_OutCol = 127
                        Call ShowEditor(WW_OutRow, WW_OutCol)
                    End If

            End Select


        Catch ex As Exception
            ' Builds the same message as in SetItiranCboList: the exception text, then the type
            ' and method taken from stack frame 0.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            WW_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + _
                    sf.GetMethod.ReflectedType.ToString + ControlChars.CrLf + _
                    sf.GetMethod.Name

        Finally
            If WW_ErrMsg <> "" Then
                MessageBox.Show(WW_ErrMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        ' Returns True once a move has started, because e.Handled is set before HideEditor. It
        ' returns False when the key was left to the control, including when an open dropdown
        ' caused an early exit.
        Return e.Handled
    End Function
End Class
