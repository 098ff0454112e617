' Shows context help in lblSetumei whenever a detail field, function-key button or list-search
' control gains focus, and runs the grid's floating editors and the list search. SetItiranCboList
' records the grid cell being edited in m_curRow and m_curCol, fills the shared cboItiranCombo for
' that column and selects the entry that matches the neighbouring cell. Key presses in any
' floating editor go to FncItiranKeyDown, which reads those same two fields, commits the edit with
' HideEditor(True) and reopens the editor on the target cell with ShowEditor. The Tab key is
' caught in ProcessDialogKey, and a reference lookup copies the looked-up name into the paired
' name column. FncShowItiran confirms that unsaved input may be discarded, clears the grid, locks
' the form and starts bgWorkerHyoji.
Option Explicit On
Option Strict Off

Imports VB = Microsoft.VisualBasic
Imports FarPoint.Win                            'アクティブシートの設定に必要

Imports System.IO                               'ファイル操作に必要
Imports System.Text                             'Encodingに必要
Imports System.Data.SqlClient                   'データベース関連

Partial Public Class FRM_M42_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Shared Enter handler for every detail-panel input. It compares sender by reference with Is,
    ''' and the first matching branch wins. Most branches hand ShowSetumei the KobetuAdd mode and
    ''' the enmCol value of the grid column that holds the same item. A few branches write fixed
    ''' text straight into lblSetumei. A control added to the Handles list but not to this chain
    ''' falls through to the final Else and blanks the label.
    ''' </summary>
    Private Sub txtCd_Enter(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles txtCd.Enter, _
                txtNm1.Enter, _
                txtNm2.Enter, _
                cboKeisyoNm.Enter, _
                txtRm.Enter, _
                txtKm.Enter, _
                radGaikoku_Yes.Enter, radGaikoku_No.Enter, _
                txtTukaCd.Enter, _
                txtPostNo.Enter, _
                txtAdr1.Enter, _
                txtAdr2.Enter, _
                txtAdr3.Enter, _
                txtAdr4.Enter, _
                txtTelno.Enter, _
                txtFaxno.Enter, _
                txtMail.Enter, _
                txtUrl.Enter, _
                txtBikou.Enter, _
                txtBikou2.Enter, _
                txtBikou3.Enter, _
                cboSiyoKbn.Enter, _
                txtSirskKbn1.Enter, _
                txtSirskKbn2.Enter, _
                txtSirskKbn3.Enter, _
                txtSirskKbn4.Enter, _
                txtSirskKbn5.Enter, _
                cboJigyou.Enter, _
                txtSirskBnrCd1.Enter, _
                txtSirskBnrCd2.Enter, _
                txtSirskBnrCd3.Enter, _
                txtSirskBnrCd4.Enter, _
                txtSirskBnrCd5.Enter, _
                txtEigTntCd.Enter, _
                cboSirskSyubetu.Enter, _
                txtTikuCd.Enter, _
                chkOyaFl.Enter, _
                txtSihskCd.Enter, _
                radSimeTuki.Enter, radSimeSyu.Enter, radSimeTudo.Enter, _
                cboSimeYmd1.Enter, cboSimeYmd2.Enter, cboSimeYmd3.Enter, _
                txtKaisyuCdTudo.Enter, txtKaisyuCd1.Enter, txtKaisyuCd2.Enter, txtKaisyuCd3.Enter, _
                cboTaxProcFl.Enter, _
                cboGenkakeFl.Enter, _
                cboTaxHsuFl.Enter, _
                cboKngHsuFl.Enter, _
                cboTkaSyurui.Enter, _
                txtTkaKakeRate.Enter, _
                txtGotantou.Enter, _
                cboChuPrnFl.Enter, _
                cboTesuuryoFl.Enter, _
                txtTegataSite.Enter, _
                txtKozaCd.Enter, _
                txtSousaiTokskCd.Enter, _
                txtYayoiHjo.Enter, _
                txtBugyoTorisk.Enter, _
                txtDaijinHjo.Enter, _
                chkFbFl.Enter, _
                txtFbBankCd.Enter, _
                txtFbBankNm.Enter, _
                txtFbBankkn.Enter, _
                txtFbSitenCd.Enter, _
                txtFbSitenNm.Enter, _
                txtFbSitenKn.Enter, _
                txtFbKozaNo.Enter, _
                cboFbKozaSyu.Enter, _
                txtFbKozaKn.Enter, _
                cboFbTakoFl.Enter, _
                cboFbTesuryoFl.Enter, _
                txtFbTesuryo.Enter, _
                cboFbFuriHouFl.Enter

        ' Reference comparison, so the sender must be the exact control instance, not a copy or
        ' another control with the same name.
        If sender Is txtCd Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.Cd)
        ElseIf sender Is txtNm1 Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.Nm1)
            ' Each time the first name field gains focus, the IME reading output of txtNm1 is
            ' pointed at txtKm with mode Delete, so the kana field is tied to whichever name field
            ' was entered last.
            ImeComp.SetReadingStringOutput(txtNm1, New GrapeCity.Win.Editors.ReadingStringOutput(txtKm, GrapeCity.Win.Editors.ReadingStringOutputMode.Delete))
        ElseIf sender Is txtNm2 Then
            ' Sets the same reading-output link as the first name field, but for txtNm2, so typing
            ' in either name field feeds txtKm.
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.Nm2)
            '#1148 №5 2020/12/18 ---start-------------------------
            ImeComp.SetReadingStringOutput(txtNm2, New GrapeCity.Win.Editors.ReadingStringOutput(txtKm, GrapeCity.Win.Editors.ReadingStringOutputMode.Delete))
            '#1148 №5 2020/12/18 ---end---------------------------
        ElseIf sender Is cboKeisyoNm Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.KeisyoNm)
        ElseIf sender Is txtRm Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.Rm)
        ElseIf sender Is txtKm Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.Km)
        ElseIf (sender Is radGaikoku_Yes) _
            Or (sender Is radGaikoku_No) Then
            ' Both radio buttons share the single GaikokuFlNm column, so either one shows the same
            ' help.
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.GaikokuFlNm)
        ElseIf sender Is txtTukaCd Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.TukaCd)
        ElseIf sender Is txtPostNo Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.PostNo)
        ElseIf sender Is txtAdr1 Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.Adr1)
        ElseIf sender Is txtAdr2 Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.Adr2)
        ElseIf sender Is txtAdr3 Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.Adr3)
        ElseIf sender Is txtAdr4 Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.Adr4)
        ElseIf sender Is txtTelno Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.Telno)
        ElseIf sender Is txtFaxno Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.Faxno)
        ElseIf sender Is txtMail Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.Mail)
        ElseIf sender Is txtUrl Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.Url)
        ElseIf sender Is txtBikou Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.Bikou)
        ElseIf sender Is txtBikou2 Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.Bikou2)
        ElseIf sender Is txtBikou3 Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.Bikou3)
        ElseIf sender Is cboSiyoKbn Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.SiyoKbnNm)
        ElseIf (sender Is txtSirskKbn1) _
            Or (sender Is txtSirskKbn2) _
            Or (sender Is txtSirskKbn3) _
            Or (sender Is txtSirskKbn4) _
            Or (sender Is txtSirskKbn5) Then
            ' All five category boxes map to the SirskKbn1 column, so boxes 2 to 5 show the help
            ' of the first one.
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.SirskKbn1)
        ElseIf sender Is cboJigyou Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.JigyouRm)
        ElseIf sender Is txtSirskBnrCd1 Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.SirskBnrCd1)
        ElseIf sender Is txtSirskBnrCd2 Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.SirskBnrCd2)
        ElseIf sender Is txtSirskBnrCd3 Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.SirskBnrCd3)
        ElseIf sender Is txtSirskBnrCd4 Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.SirskBnrCd4)
        ElseIf sender Is txtSirskBnrCd5 Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.SirskBnrCd5)
        ElseIf sender Is txtEigTntCd Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.EigTntCd)
        ElseIf sender Is cboSirskSyubetu Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.SirskSyubetuNm)
        ElseIf sender Is txtTikuCd Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.TikuCd)
        ElseIf sender Is chkOyaFl Then
            ' The payee checkbox gets inline text instead of a ShowSetumei call. The text tells
            ' the user to tick it to use this supplier as its own payee, or to enter another
            ' supplier code in the field to its right.
            lblSetumei.Text = "【支払先として使用】" & _
                            "この仕入先を支払先としても使用する場合はチェックをONにしてください。" & _
                            "別の仕入先を支払先にする場合はその仕入先コードを右に指定して下さい。"
        ElseIf sender Is txtSihskCd Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.SihskCd)
        ElseIf (sender Is radSimeTuki) _
            Or (sender Is radSimeSyu) _
            Or (sender Is radSimeTudo) Then
            ' The three closing-type radio buttons share one fixed message.
            lblSetumei.Text = "【締切形式】締切形式を選択してください。支払先依存の項目です。支払先として使用する仕入先のみ設定できます。"
        ElseIf (sender Is cboSimeYmd1) _
            Or (sender Is cboSimeYmd2) _
            Or (sender Is cboSimeYmd3) Then
            ' The help text depends on which closing type is checked at the moment of entry. When
            ' radSimeTudo is checked, neither branch runs and lblSetumei keeps whatever text it
            ' showed before.
            If radSimeTuki.Checked Then
                lblSetumei.Text = "【締日】リストから選択してください。末日は99です。締日１は必須入力です。支払先依存の項目です。支払先として使用する仕入先のみ設定できます。"
            ElseIf radSimeSyu.Checked Then
                lblSetumei.Text = "【締日】リストから選択してください。91=月曜、92=火曜、93=水曜、94=木曜、95=金曜、96=土曜、97=日曜です。支払先依存の項目です。支払先として使用する仕入先のみ設定できます。"
            End If
        ElseIf sender Is txtKaisyuCdTudo Then
            ' The cast assumes that the sender is a Ctl_GcCdBox. Its m_Rm value is appended after
            ' the "[現在の設定]" label so the help shows the current setting.
            lblSetumei.Text = "【支払方法方法】支払方法を選択してください。支払先依存の項目です。支払先として使用する仕入先のみ設定できます。[現在の設定]" & CType(sender, Ctl_GcCdBox).m_Rm
        ElseIf (sender Is txtKaisyuCd1) _
            Or (sender Is txtKaisyuCd2) _
            Or (sender Is txtKaisyuCd3) Then
            ' The three per-closing payment-method boxes share this text, and each one appends its
            ' own m_Rm value.
            lblSetumei.Text = "【支払方法】締めに対応する支払方法を選択してください。支払先依存の項目です。支払先として使用する仕入先のみ設定できます。[現在の設定]" & CType(sender, Ctl_GcCdBox).m_Rm
        ElseIf sender Is cboTaxProcFl Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.TaxProcFlNm)
        ElseIf sender Is cboGenkakeFl Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.GenkakeFlNm)
        ElseIf sender Is cboTaxHsuFl Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.TaxHsuFlNm)
        ElseIf sender Is cboKngHsuFl Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.KngHsuFlNm)
        ElseIf sender Is cboTkaSyurui Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.TkaSyuruiNm)
        ElseIf sender Is txtTkaKakeRate Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.TkaKakeRate)
        ElseIf sender Is txtGotantou Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.Gotantou)
        ElseIf sender Is cboChuPrnFl Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.ChuPrnFlNm)
        ElseIf sender Is cboTesuuryoFl Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.TesuuryoFlNm)
        ElseIf sender Is txtTegataSite Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.TegataSite)
        ElseIf sender Is txtKozaCd Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.KozaCd)
        ElseIf sender Is txtSousaiTokskCd Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.SousaiTokskCd)
        ElseIf sender Is txtYayoiHjo Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.YayoiHjo)
        ElseIf sender Is txtBugyoTorisk Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.BugyoTorisk)
        ElseIf sender Is txtDaijinHjo Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.DaijinHjo)
        ElseIf sender Is chkFbFl Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.FbFlNm)
        ElseIf sender Is txtFbBankCd Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.FbBankCd)
        ElseIf sender Is txtFbBankNm Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.FbBankNm)
        ElseIf sender Is txtFbBankkn Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.FbBankKn)
        ElseIf sender Is txtFbSitenCd Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.FbSitenCd)
        ElseIf sender Is txtFbSitenNm Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.FbSitenNm)
        ElseIf sender Is txtFbSitenKn Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.FbSitenKn)
        ElseIf sender Is txtFbKozaNo Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.FbKozaNo)
        ElseIf sender Is cboFbKozaSyu Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.FbKozaSyuNm)
        ElseIf sender Is txtFbKozaKn Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.FbKozaKn)
        ElseIf sender Is cboFbTakoFl Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.FbTakoFlNm)
        ElseIf sender Is cboFbTesuryoFl Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.FbTesuryoFlNm)
        ElseIf sender Is txtFbTesuryo Then
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.FbTesuryo)
        ElseIf sender Is cboFbFuriHouFl Then
            '2.20.0 20171114 start
            ShowSetumei(FRM_M42_001.MyMode.KobetuAdd, FRM_M42_001.enmCol.FbFuriHouFlNm)
            '2.20.0 2017/11/14 End
        Else
            ' Any sender not matched above clears the help label rather than leaving stale text.
            lblSetumei.Text = ""
        End If


    End Sub

    ''' <summary>
    ''' Help handler for the F5 to F12 buttons and the list-search controls. It dispatches on the
    ''' control's Name string, so renaming a control moves it to Case Else and its help disappears
    ''' without any error.
    ''' </summary>
    Private Sub btnF5_Enter(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnF5.Enter, btnF6.Enter, btnF7.Enter, btnF8.Enter, btnF9.Enter, btnF10.Enter, btnF11.Enter, btnF12.Enter, _
        txtJoken.Enter, btnHyoji.Enter, cboItiranJigyou.Enter, radSearchCd.Enter, radSearchNm.Enter, radSearchKm.Enter

        ' The cast requires every handled sender to be a Control. All controls in the Handles
        ' clause are.
        Select Case CType(sender, System.Windows.Forms.Control).Name

            Case "btnF5"
                lblSetumei.Text = "【登録】入力内容を保存します"

            Case "btnF6"
                lblSetumei.Text = "【取消】入力内容を破棄して初期表示に戻ります"

            Case "btnF7"
                ' F7 has no help text, so the label is blanked.
                lblSetumei.Text = ""

            Case "btnF8"
                ' Reads btnF8.Text at the moment of focus, so the help always matches the caption
                ' the button currently shows.
                lblSetumei.Text = "【" & btnF8.Text & "】" & "表示方法を" & btnF8.Text & "に変更します"

            Case "btnF9"
                lblSetumei.Text = "【削除】表示中の仕入先を削除します"

            Case "btnF10"
                lblSetumei.Text = "【印刷、出力】仕入先の印刷、エクセル出力、テキスト出力します"

            Case "btnF11"
                lblSetumei.Text = "【複写】現在選択中の仕入先を新規仕入先に複写します"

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

            ' Catches handled controls whose names are not listed above.
            Case Else
                lblSetumei.Text = ""

        End Select

    End Sub

    ''' <summary>
    ''' 一覧の選択セルのコンボデータを設定します
    ''' </summary>
    ''' <param name="PI_Row">行位置</param>
    ''' <param name="PI_Col">列位置</param>
    Private Sub SetItiranCboList(ByVal PI_Row As Integer, _
                                 ByVal PI_Col As Integer)


        ' Stays empty unless the Catch block fills it. The Finally block shows a message only when
        ' it is non-empty.
        Dim wkMsg As String = ""
        Dim wkIdx As Integer
        ' Starts as Nothing so that columns filled directly, or not listed at all, skip the shared
        ' loop below.
        Dim objList As List(Of MstDef.gtypValList) = Nothing

        Try

            ' Stores the edited cell in the form-level fields that FncItiranKeyDown and
            ' txtItiranMstCd_SansyoSelected later read as the current position.
            m_curCol = PI_Col
            m_curRow = PI_Row

            ' Removes the previous column's items before the new list is built, so lists never
            ' mix.
            cboItiranCombo.Items.Clear()

            ' Each code-name column chooses one of the value lists held in MDL_M42_Main. A column
            ' not listed here leaves the combo empty.
            Select Case m_curCol

                Case enmCol.GaikokuFlNm
                    objList = MDL_M42_Main.m_listGaikokuFl

                Case enmCol.JigyouRm
                    ' Combo型の時の事業所リストデータ取得
                    For wkIdx = 0 To Me.cboJigyou.Items.Count - 1
                        ' The office list is copied item by item from the detail-panel cboJigyou,
                        ' keeping its Text and Tag, so the grid and the panel offer the same
                        ' offices.
                        Me.cboItiranCombo.AddList(Me.cboJigyou.Items(wkIdx).Text, Me.cboJigyou.Items(wkIdx).Tag)
                    Next wkIdx

                Case enmCol.GenkakeFlNm
                    objList = MDL_M42_Main.m_listGenkakeFl

                Case enmCol.TesuuryoFlNm
                    objList = MDL_M42_Main.m_listTesuuryoFl

                Case enmCol.ChuPrnFlNm
                    objList = MDL_M42_Main.m_listChuPrnFl

                Case enmCol.SirskSyubetuNm
                    objList = MDL_M42_Main.m_listSirskSyubetu

                Case enmCol.SimeTypeNm
                    ' The closing-type column offers only two entries: the active cell's current
                    ' text as value "0" and "変更、確認" as value "1". It reads spdMaster's active
                    ' cell, not the PI_Row and PI_Col cell.
                    Me.cboItiranCombo.AddList(spdMaster.ActiveSheet.ActiveCell.Text, "0")
                    Me.cboItiranCombo.AddList("変更、確認", "1")

                Case enmCol.TaxProcFlNm
                    objList = MDL_M42_Main.m_listTaxProcFl

                Case enmCol.TaxHsuFlNm
                    objList = MDL_M42_Main.m_listTaxHsuFl

                Case enmCol.KngHsuFlNm
                    objList = MDL_M42_Main.m_listKngHsuFL

                Case enmCol.TkaSyuruiNm
                    objList = MDL_M42_Main.m_listTkaSyurui

                Case enmCol.OyaFlNm
                    objList = MDL_M42_Main.m_listSihSiyoKbn

                Case enmCol.SiyoKbnNm
                    objList = MDL_M42_Main.m_listSiyoKbn

                Case enmCol.FbFlNm
                    objList = MDL_M42_Main.m_listFbFl

                Case enmCol.FbKozaSyuNm
                    objList = MDL_M42_Main.m_listFbKozaSyu

                Case enmCol.FbTakoFlNm
                    objList = MDL_M42_Main.m_listFbTakoFl

                Case enmCol.FbTesuryoFlNm
                    objList = MDL_M42_Main.m_listFbTesuryoFl

                Case enmCol.FbFuriHouFlNm
                    objList = MDL_M42_Main.m_listFbFuriHouFl

            End Select

            ' Lists are loaded in their stored order, with nm as the display text and value as the
            ' item value.
            If objList IsNot Nothing Then
                For wkIdx = 0 To objList.Count - 1
                    Me.cboItiranCombo.AddList(objList.Item(wkIdx).nm, objList.Item(wkIdx).value)
                Next wkIdx
            End If

            ' The entry to select is looked up from the text of the cell one column to the left of
            ' PI_Col. For example, when editing TaxProcFlNm, the text of column TaxProcFlNm - 1 is
            ' used.
            FK04_GetComboSelectIndex(Me.cboItiranCombo, spdMaster.ActiveSheet.Cells(PI_Row, PI_Col - 1).Text, True, 0, 0)

        Catch ex As Exception
            ' Frame 0 is this method, so the message names the form type and the method that
            ' failed. The error is shown in Finally and not re-thrown.
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            wkMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name
        Finally
            If wkMsg <> "" Then
                MessageBox.Show(wkMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Every floating grid editor, including the arrow-key event of txtItiranNum, sends key presses
    ''' to FncItiranKeyDown. Its Boolean result is ignored here, because the decision travels back
    ''' through e.Handled.
    ''' </summary>
    Private Sub txtJigyouCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
         Handles txtItiranMstCd.KeyDown, txtItiranStr.KeyDown, txtItiranCd.KeyDown, txtItiranNum.KeyDown, txtItiranNum.KeyDownArrow, _
                 txtItiranDate.KeyDown, cboItiranCombo.KeyDown, cboItiranKeisyoNm.KeyDown, _
                 txtItiranYayoiHjo.KeyDown, txtItiranBugyoTorisk.KeyDown, txtItiranDaijinHjo.KeyDown

        FncItiranKeyDown(sender, e)

    End Sub

    ''' <summary>
    ''' Tab is consumed by dialog-key processing before KeyDown fires, so it cannot reach
    ''' FncItiranKeyDown. It is handled here instead, but only when the active control's name begins
    ''' with the nine-character prefix txtItiran or cboItiran.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        '一覧項目Keydown事象の制御
        '一覧でテキストボックスがアクティブの時にタブキーが効かないので処理追加

        If Mid(ActiveControl.Name, 1, 9) = "txtItiran" Or Mid(ActiveControl.Name, 1, 9) = "cboItiran" Then
            ' Keys other than plain Tab, including Shift+Tab (whose keyData carries the Shift
            ' flag), go to the base form's normal handling.
            If keyData = Keys.Tab Then
                ' Moves focus to the next tab-stop control after spdMaster, searching nested
                ' controls and wrapping around. Returning True stops the Tab from being processed
                ' again.
                SelectNextControl(spdMaster, True, True, True, True)
                Return True
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        Else

            ' Outside the grid editors, dialog keys behave as the base form defines.
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function
    ''' <summary>
    ''' Moves the floating editor between grid cells for Enter, arrow, Home and End keys pressed
    ''' without Ctrl, Alt or Shift. Each move commits the current text with HideEditor(True) and
    ''' then calls ShowEditor on the target row and column worked out from m_curRow and m_curCol.
    ''' Any key that does not move the editor is left unhandled and reaches the control itself.
    ''' </summary>
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
        '----------------------------------------------------------------------
        ' 機能      : 一覧入力項目KeyDown処理
        '
        ' 返り値    : 処理済み＝True
        '
        ' 機能説明  : 一覧入力項目KeyDown処理
        '----------------------------------------------------------------------
        Dim wkMsg As String = ""
        ' Target cell filled by the branch that handles the key and then passed to ShowEditor.
        Dim wkTgRow As Integer
        Dim wkTgCol As Integer
        Dim wkIdx As Integer

        Try

            'ドロップダウン中は処理しない
            If CtlDef.GetCustomControlIsDroppedDown(sender) Then
                ' Exit Try skips straight to Finally, so while a drop-down is open the arrow keys
                ' and Enter go to the list instead of moving cells.
                Exit Try
            End If

            '押されているキーをみる
            Select Case e.KeyCode

                ' Enter always moves. SpdComm.SubSearchNextCell chooses the next cell from the
                ' current position and returns it through wkTgRow and wkTgCol.
                Case Keys.Enter
                    '未コントロールキー
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        e.Handled = True                        'もう親には渡さない
                        '現在のテキストをRTに書き込み
                        HideEditor(True)
                        '次の入力/移動先セルを取得
                        SpdComm.SubSearchNextCell(Me.spdMaster.ActiveSheet, Me.m_curRow, Me.m_curCol, wkTgRow, wkTgCol)
                        '目的セルを再表示
                        ShowEditor(wkTgRow, wkTgCol)
                    End If

                ' Up does nothing on row 0, and then the key is not marked handled.
                Case Keys.Up

                    '未コントロールキー
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        '一番上じゃない
                        If Me.m_curRow <> 0 Then
                            'スルー
                            e.Handled = True                        'もう親には渡さない
                            '現在のテキストをRTに書き込み
                            HideEditor(True)
                            ' Same column, one row higher.
                            wkTgRow = Me.m_curRow - 1
                            wkTgCol = Me.m_curCol
                            '目的セルを再表示
                            ShowEditor(wkTgRow, wkTgCol)
                        End If
                    End If

                ' The last row is RowCount - 1. On that row Down is left to the control.
                Case Keys.Down
                    '未コントロールキー
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        '一番下じゃない
                        If Me.m_curRow <> Me.spdMaster.ActiveSheet.RowCount - 1 Then
                            'スルー
                            e.Handled = True                        'もう親には渡さない
                            '現在のテキストをRTに書き込み
                            HideEditor(True)
                            ' Same column, one row lower.
                            wkTgRow = Me.m_curRow + 1
                            wkTgCol = Me.m_curCol
                            '目的セルを再表示
                            ShowEditor(wkTgRow, wkTgCol)
                        End If
                    End If

                ' Left leaves the cell only when the caret sits at position 0 with nothing
                ' selected. The caret check applies to GcTextBox and GcNumber senders only, so
                ' other editors such as the combos move at once.
                Case Keys.Left

                    '未コントロールキー
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        '一番左じゃない
                        If Me.m_curCol <> 0 Then
                            '入力文字の先頭か検査
                            If TypeOf (sender) Is GrapeCity.Win.Editors.GcTextBox Then
                                ' Exit Select below leaves the key unhandled, so inside the text
                                ' Left just moves the caret.
                                Dim wkText As GrapeCity.Win.Editors.GcTextBox = CType(sender, GrapeCity.Win.Editors.GcTextBox)
                                '入力文字の先頭でない
                                If Not (wkText.SelectionStart = 0 And wkText.SelectionLength = 0) Then
                                    Exit Select
                                End If

                            ElseIf TypeOf (sender) Is GrapeCity.Win.Editors.GcNumber Then

                                Dim wkText As GrapeCity.Win.Editors.GcNumber = CType(sender, GrapeCity.Win.Editors.GcNumber)
                                '入力文字の先頭でない
                                If Not (wkText.SelectionStart = 0 And wkText.SelectionLength = 0) Then
                                    Exit Select
                                End If
                            End If

                            'スルー
                            e.Handled = True                        'もう親には渡さない
                            '現在のテキストをRTに書き込み
                            HideEditor(True)

                            ' The target starts as the current cell, so if no visible column
                            ' exists to the left, ShowEditor reopens the same cell.
                            wkTgRow = Me.m_curRow
                            wkTgCol = Me.m_curCol
                            '左セル
                            For wkIdx = Me.m_curCol - 1 To 0 Step -1
                                '表示されている場合
                                If Me.spdMaster.ActiveSheet.Columns(wkIdx).Visible = True Then
                                    '選択行/列を記憶
                                    wkTgCol = wkIdx
                                    ' The scan stops at the nearest visible column. For example,
                                    ' from column 5 with columns 4 and 3 hidden and column 2
                                    ' visible, the target is column 2.
                                    Exit For
                                End If
                            Next
                            '目的セルを再表示
                            ShowEditor(wkTgRow, wkTgCol)

                        End If
                    End If

                ' Right leaves the cell only when the caret is at the end of the text with nothing
                ' selected. It does nothing on the last column, ColumnCount - 1.
                Case Keys.Right

                    '未コントロールキー
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        '一番右じゃない
                        If Me.m_curCol <> Me.spdMaster.ActiveSheet.ColumnCount - 1 Then
                            '入力文字の最後尾か検査
                            If TypeOf (sender) Is GrapeCity.Win.Editors.GcTextBox Then
                                ' Caret at the end means SelectionStart equals Text.Length. For
                                ' example, with the text "ABC", the caret must be at 3.
                                Dim wkText As GrapeCity.Win.Editors.GcTextBox = CType(sender, GrapeCity.Win.Editors.GcTextBox)
                                '最後尾でない
                                If Not (wkText.SelectionStart = wkText.Text.Length And wkText.SelectionLength = 0) Then
                                    Exit Select
                                End If

                            ElseIf TypeOf (sender) Is GrapeCity.Win.Editors.GcNumber Then

                                Dim wkText As GrapeCity.Win.Editors.GcNumber = CType(sender, GrapeCity.Win.Editors.GcNumber)
                                '最後尾でない
                                If Not (wkText.SelectionStart = wkText.Text.Length And wkText.SelectionLength = 0) Then
                                    Exit Select
                                End If
                            End If

                            'スルー
                            e.Handled = True                        'もう親には渡さない
                            '現在のテキストをRTに書き込み
                            HideEditor(True)

                            ' As with Left, the current cell is the fallback when every column to
                            ' the right is hidden.
                            wkTgRow = Me.m_curRow
                            wkTgCol = Me.m_curCol
                            '右セル
                            For wkIdx = Me.m_curCol + 1 To Me.spdMaster.ActiveSheet.Columns.Count - 1
                                '表示されている場合
                                If Me.spdMaster.ActiveSheet.Columns(wkIdx).Visible = True Then
                                    '選択行/列を記憶
                                    wkTgCol = wkIdx
                                    ' The first visible column to the right becomes the target.
                                    Exit For
                                End If
                            Next
                            '目的セルを再表示
                            ShowEditor(wkTgRow, wkTgCol)

                        End If
                    End If

                ' Home needs the same caret-at-start condition as Left before it leaves the cell.
                Case Keys.Home

                    '未コントロールキー
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        '一番左じゃない
                        If Me.m_curCol <> 0 Then

                            '入力文字の先頭か検査
                            If TypeOf (sender) Is GrapeCity.Win.Editors.GcTextBox Then
                                Dim wkText As GrapeCity.Win.Editors.GcTextBox = CType(sender, GrapeCity.Win.Editors.GcTextBox)
                                '文字位置が先頭でない
                                If Not (wkText.SelectionStart = 0 And wkText.SelectionLength = 0) Then
                                    Exit Select
                                End If

                            ElseIf TypeOf (sender) Is GrapeCity.Win.Editors.GcNumber Then

                                Dim wkText As GrapeCity.Win.Editors.GcNumber = CType(sender, GrapeCity.Win.Editors.GcNumber)
                                '文字位置が先頭でない
                                If Not (wkText.SelectionStart = 0 And wkText.SelectionLength = 0) Then
                                    Exit Select
                                End If

                            End If

                            'スルー
                            e.Handled = True                        'もう親には渡さない
                            '現在のテキストをRTに書き込み
                            HideEditor(True)

                            wkTgRow = Me.m_curRow
                            ' Home always goes to column 1 of the same row, whatever the current
                            ' column, and does not check whether that column is visible.
                            wkTgCol = 1
                            '目的セルを再表示
                            ShowEditor(wkTgRow, wkTgCol)

                        End If
                    End If

                ' End needs the caret at the end of the text, like Right, before it jumps.
                Case Keys.End

                    '未コントロールキー
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        '一番右じゃない
                        If Me.m_curCol <> Me.spdMaster.ActiveSheet.ColumnCount - 1 Then
                            '入力文字の最後尾か検査
                            If TypeOf (sender) Is GrapeCity.Win.Editors.GcTextBox Then
                                ' Same caret-at-end test as for Right.
                                Dim wkText As GrapeCity.Win.Editors.GcTextBox = CType(sender, GrapeCity.Win.Editors.GcTextBox)
                                '最後尾でない
                                If Not (wkText.SelectionStart = wkText.Text.Length And wkText.SelectionLength = 0) Then
                                    Exit Select
                                End If

                            ElseIf TypeOf (sender) Is GrapeCity.Win.Editors.GcNumber Then

                                Dim wkText As GrapeCity.Win.Editors.GcNumber = CType(sender, GrapeCity.Win.Editors.GcNumber)
                                '最後尾でない
                                If Not (wkText.SelectionStart = wkText.Text.Length And wkText.SelectionLength = 0) Then
                                    Exit Select
                                End If

                            End If

                            'スルー
                            e.Handled = True                        'もう親には渡さない
                            '現在のテキストをRTに書き込み
                            HideEditor(True)

                            wkTgRow = Me.m_curRow
                            ' End jumps to the enmCol.Rm column, not to the last column of
                            ' the sheet. The guard above still compares against ColumnCount - 1.
                            wkTgCol = enmCol.Rm

                            '目的セルを再表示
                            ShowEditor(wkTgRow, wkTgCol)

                        End If
                    End If


            End Select

        Catch ex As Exception
            ' Builds the error text. It is shown in Finally and the exception is not re-thrown.
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            wkMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name
        Finally
            If wkMsg <> "" Then
                MessageBox.Show(wkMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' True only when one of the branches moved the editor, or when the Control, Alt and Shift
        ' state let Enter through.
        Return e.Handled

    End Function
    ''' <summary>
    ''' Runs when a reference lookup in the shared code editor picks a code. It copies the looked-up
    ''' name into the name column paired with the current code column on m_curRow. Code columns not
    ''' listed here get no name written.
    ''' </summary>
    Private Sub txtItiranMstCd_SansyoSelected(ByRef sender As Object, ByVal Cd As String) Handles txtItiranMstCd.SansyoSelected
        '参照呼出イベント
        ' ●名称などを設定する
        With spdMaster.ActiveSheet
            ' m_curCol must still point at the column being edited, as set by SetItiranCboList.
            Select Case m_curCol
                Case enmCol.EigTntCd
                    ' Each code column has its own display-name column. The short name m_Rm is
                    ' copied.
                    .Cells(m_curRow, enmCol.EigTntRm).Text = Me.txtItiranMstCd.m_Rm
                Case enmCol.SirskBnrCd1
                    .Cells(m_curRow, enmCol.SirskBnrNm1).Text = Me.txtItiranMstCd.m_Rm
                Case enmCol.SirskBnrCd2
                    .Cells(m_curRow, enmCol.SirskBnrNm2).Text = Me.txtItiranMstCd.m_Rm
                Case enmCol.SirskBnrCd3
                    .Cells(m_curRow, enmCol.SirskBnrNm3).Text = Me.txtItiranMstCd.m_Rm
                Case enmCol.SirskBnrCd4
                    .Cells(m_curRow, enmCol.SirskBnrNm4).Text = Me.txtItiranMstCd.m_Rm
                Case enmCol.SirskBnrCd5
                    .Cells(m_curRow, enmCol.SirskBnrNm5).Text = Me.txtItiranMstCd.m_Rm
                Case enmCol.TikuCd
                    .Cells(m_curRow, enmCol.TikuNm).Text = Me.txtItiranMstCd.m_Rm
                Case enmCol.KozaCd
                    ' The account column takes m_Nm1 instead of the short name m_Rm used by the
                    ' other columns.
                    .Cells(m_curRow, enmCol.KozaNm).Text = Me.txtItiranMstCd.m_Nm1
                Case enmCol.JigyouRm
                    ' The office column shows the name itself, so its own cell is overwritten with
                    ' m_Rm.
                    .Cells(m_curRow, enmCol.JigyouRm).Text = Me.txtItiranMstCd.m_Rm
            End Select
        End With

    End Sub
    ''' <summary>
    ''' Starts loading the list. It returns 0 once the background worker has been started, and -255
    ''' when the user cancels or an exception occurs.
    ''' </summary>
    Private Function FncShowItiran() As Integer
        '----------------------------------------------------------------------
        ' 機能      : 一覧表示
        '----------------------------------------------------------------------
        Dim wkMsg As String = ""

        ' Error and cancel result. Both paths return this same value.
        Const ciErrSts = -255

        ' The failure value is set first, so every early exit returns it unless the end of the Try
        ' block is reached.
        FncShowItiran = ciErrSts

        Try

            ' An enabled register button (F5) is taken to mean the detail holds unsaved input.
            If btnF5.Enabled = True Then
                ' 編集モードの場合

                If MessageBox.Show("入力内容は登録されていません。破棄してもよろしいですか？", "仕入先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    ' On No, the editor is reopened on the sheet's active cell so editing can
                    ' continue where it was.
                    ShowEditor(spdMaster.ActiveSheet.ActiveRowIndex, spdMaster.ActiveSheet.ActiveColumnIndex)
                    ' Leaves with -255. Nothing has been cleared or disabled at this point.
                    Exit Function
                End If

            End If

            ' 操作履歴ログ書き込み
            FK01_WriteOpeLog("一覧表示", _
                             "事業所コード: " & Me.cboItiranJigyou.Text)

            ' Commits any open cell editor before the rows are removed.
            HideEditor(True)
            lblSetumei.Text = ""
            ' The form stays disabled and shows the wait cursor after this method returns. In this
            ' method, only the Catch path restores it.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            ' Drops every existing row before the background load starts.
            spdMaster.ActiveSheet.RowCount = 0

            'debug.start 2021/2/2
            lblCurrentName.Text = ""
            'debug.end 2021/2/2

            bgWorkerHyoji.RunWorkerAsync()


            ' Success means the worker has been started, not that the list has finished loading.
            FncShowItiran = 0

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            wkMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name
            ' Undoes the disabled form, wait cursor and progress display so the screen stays
            ' usable after a failure.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

        Finally
            If wkMsg <> "" Then
                MessageBox.Show(wkMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' The InitErr mode is set only after an error message has been shown, not after a
                ' user cancel.
                SubChangeMode(MyMode.InitErr)
            End If
        End Try

    End Function

End Class
