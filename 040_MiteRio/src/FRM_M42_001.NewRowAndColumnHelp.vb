' Handles two grid jobs for this form's master spread, spdMaster. SpdAddRow appends one row to the
' active sheet, styles its cells and fills it with default codes. Most defaults are stored as a
' code in one column with the name from MstDef.GetValListNm in the next column. After filling, it
' applies per-cell locks through SetSpdCellLock and reports any failure in a message box.
' ShowSetumei maps a column index to help text in lblSetumei, taking length limits from the
' matching edit controls' MaxLength or their orgMinValue/orgMaxValue so the text follows those
' controls.
Partial Public Class FRM_M42_001
    Inherits MiteRio.FRM_COM01_001

    '------------------------------------------------------------------------------------
    '   定数定義
    ' ------------------------------------------------------------------------------------
    ' スプレッドのセルスタイル名称

    ' ------------------------------------------------------------------------------------
    '   変数定義
    ' ------------------------------------------------------------------------------------

    ''' <summary>
    ''' 行追加処理
    ''' </summary>
    ''' <returns>0=正常, -255=エラー</returns>
    Private Function SpdAddRow() As Integer

        Dim strMsg As String = ""
        ' Starts at -255 so every exit that does not reach Return 0 reports an error, including
        ' the Exit Function after a failed SetSpdCellLock.
        SpdAddRow = -255

        Try

            ' 権限がなかったらエラー（※通らないルート）
            If MDL_M42_Main.m_kengenAdd = False Then
                ' Without add permission the method returns 0 and adds no row, so callers see a
                ' normal end.
                SpdAddRow = 0   '権限ない場合は正常終了
                Exit Function
            End If

            Dim shAdd As FarPoint.Win.Spread.SheetView
            '------------------------------------------------------------
            '   スプレッドにシート追加
            '------------------------------------------------------------
            shAdd = spdMaster.ActiveSheet
            ' Inserting at index RowCount appends after the last row; with 10 existing rows the
            ' new row gets index 10, which is what RowCount - 1 yields on the next line.
            shAdd.AddRows(shAdd.RowCount, 1)
            Dim AddRow As Integer = shAdd.RowCount - 1

            '------------------------------------------------------------
            '   セルスタイルの設定
            '------------------------------------------------------------
            shAdd.Cells(AddRow, 1).StyleName = C_STYLENAME_DELCHK
            ' Gives every column from 2 to the last the text style first, so the per-column styles
            ' on the lines below must come after this one or they would be overwritten.
            shAdd.Cells(AddRow, 2, AddRow, shAdd.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
            shAdd.Cells(AddRow, 60).StyleName = C_STYLENAME_INTEGER     ' 手形サイト
            shAdd.Cells(AddRow, 54).StyleName = C_STYLENAME_INTEGER     ' 単価掛率
            shAdd.Cells(AddRow, 105).StyleName = C_STYLENAME_INTEGER    ' 相殺得意先コード
            shAdd.Cells(AddRow, 112).StyleName = C_STYLENAME_INTEGER    ' 更新回数
            shAdd.Cells(AddRow, 68).StyleName = C_STYLENAME_TEXT_RIGHT  ' 取引口座１
            shAdd.Cells(AddRow, 69).StyleName = C_STYLENAME_TEXT_RIGHT  ' 取引口座２

            '------------------------------------------------------------
            '   DB項目の初期セット
            '------------------------------------------------------------
            Dim sVal As String

            ' 国内海外FL ※0:国内, 1:海外, 9:その他 [ﾃｷｽﾄ：INTEGER]
            sVal = CStr(0)
            ' Code/name pairs sit in adjacent columns, here 8 and 9. The code goes in the left
            ' column and the display name for that code goes in the right one. The same layout
            ' repeats below, for example 65/66, 28/29 and 44/45.
            shAdd.Cells(AddRow, 8).Text = sVal
            shAdd.Cells(AddRow, 9).Text = MstDef.GetValListNm(MDL_M42_Main.m_listGaikokuFl, sVal)

            ' 通貨ＣＤ(デフォルト JPY) [ﾃｷｽﾄ：CHAR]
            shAdd.Cells(AddRow, 10).Text = "JPY"

            ' 事業所（初期値）
            If cboItiranJigyou.SelectedItem.Text = "" Then
                ' When the selected item's text is empty, the item at index 1 is used instead, so
                ' the combo must hold at least two items in that case or Items(1) throws and the
                ' Catch reports it.
                shAdd.Cells(AddRow, 26).Text = cboItiranJigyou.Items(1).Tag.ToString()
                shAdd.Cells(AddRow, 27).Text = cboItiranJigyou.Items(1).Text
            Else
                ' Otherwise the selected item supplies both the code, from its Tag, and the
                ' display text.
                shAdd.Cells(AddRow, 26).Text = cboItiranJigyou.SelectedItem.Tag.ToString()
                shAdd.Cells(AddRow, 27).Text = cboItiranJigyou.SelectedItem.Text
            End If

            ' 仕入先分類１ [ﾃｷｽﾄ：CHAR]（※デフォルトは得意先分類マスタの上位とする）
            sVal = m_DefaultSirskBnrCd
            shAdd.Cells(AddRow, 75).Text = sVal
            ' The default code goes through txtSirskBnrCd1 and its CdCheck. Column 76 is then
            ' filled from lblSirskBnrNm1, so the name stored is whatever that label holds after
            ' CdCheck. Moving these lines out of this order would store a stale name.
            txtSirskBnrCd1.Text = sVal
            txtSirskBnrCd1.CdCheck()
            shAdd.Cells(AddRow, 76).Text = lblSirskBnrNm1.Text    ' 仕入先分類１名称（名称をセットしたらカスタムフラグを立てる）

            ' 仕入種別(デフォルト０：得意先) [ﾃｷｽﾄ：CHAR]
            sVal = CStr(0)
            shAdd.Cells(AddRow, 65).Text = sVal
            shAdd.Cells(AddRow, 66).Text = MstDef.GetValListNm(MDL_M42_Main.m_listSirskSyubetu, sVal)

            ' 残高集計区分(デフォルト１：する) [ﾃｷｽﾄ：CHAR]
            sVal = CStr(1)
            shAdd.Cells(AddRow, 28).Text = sVal
            shAdd.Cells(AddRow, 29).Text = MstDef.GetValListNm(MDL_M42_Main.m_listSihSiyoKbn, sVal)

            ' 締切形式 [ﾃｷｽﾄ：CHAR]
            shAdd.Cells(AddRow, 31).Text = CStr(0)

            ' 計上日区分  デフォルト９（９：なし） [ﾃｷｽﾄ：CHAR]
            shAdd.Cells(AddRow, 35).Text = "99"

            ' 支払期間 締切日加算日数 [ﾃｷｽﾄ：CHAR]
            ' 支払期間 支払月区分
            ' 支払期間 支払日（デフォルト０） [ﾃｷｽﾄ：CHAR]
            shAdd.Cells(AddRow, 38).Text = "0"
            ' Columns 38 and 41 both start as "0". Column 35 starts as "99" and column 31 as "0".
            shAdd.Cells(AddRow, 41).Text = "0"

            ' 支払期間 締切形式表示名称[ﾃｷｽﾄ：CHAR]
            shAdd.Cells(AddRow, 32).Text = CreateSimeTypeString(AddRow)

            '------------------------------------------------------------
            '   基本設定項目　初期設定
            '------------------------------------------------------------
            ' 外税内税区分[ﾃｷｽﾄ：CHAR]
            Select Case FK01.gunyZEI_KEISAN       '伝票入力：（デフォルト：伝票毎設定の内税）※13_Fkny00相当
                ' The mapping is not one-to-one with the setting's own numbering. DenpyoUti
                ' (commented as 1) stores 2, DenpyoSoto (2) stores 1, DenMeisaiSoto stores 3 and
                ' Nasi stores 9. Any other value stores 0.
                Case FKDef.genmZeiKeisan.DenpyoUti                '1:伝票毎設定の内税
                    sVal = CStr(2)
                Case FKDef.genmZeiKeisan.DenpyoSoto               '2:伝票毎設定の外税
                    sVal = CStr(1)
                Case FKDef.genmZeiKeisan.DenMeisaiSoto            '3:伝票毎・明細毎設定の外税
                    sVal = CStr(3)
                Case FKDef.genmZeiKeisan.Nasi                     '9:なし（税額発生なし）
                    sVal = CStr(9)
                Case Else
                    sVal = CStr(0)
            End Select
            ' The chosen code goes to column 44 and its list name to column 45, following the same
            ' pair layout.
            shAdd.Cells(AddRow, 44).Text = sVal
            shAdd.Cells(AddRow, 45).Text = MstDef.GetValListNm(MDL_M42_Main.m_listTaxProcFl, sVal)

            ' 消費税計算区分　（デフォルト１：請求書ごと）[ﾃｷｽﾄ：CHAR]
            sVal = CStr(1)
            shAdd.Cells(AddRow, 46).Text = sVal
            shAdd.Cells(AddRow, 47).Text = MstDef.GetValListNm(MDL_M42_Main.m_listGenkakeFl, sVal)

            ' 消費税端数処理区分　デフォルト０：切り捨て) [ﾃｷｽﾄ：CHAR]
            sVal = CStr(0)
            shAdd.Cells(AddRow, 48).Text = sVal
            shAdd.Cells(AddRow, 49).Text = MstDef.GetValListNm(MDL_M42_Main.m_listTaxHsuFl, sVal)

            ' 金額端数処理区分 デフォルト(0:切り捨て) [ﾃｷｽﾄ：CHAR]
            sVal = CStr(0)
            shAdd.Cells(AddRow, 50).Text = sVal
            shAdd.Cells(AddRow, 51).Text = MstDef.GetValListNm(MDL_M42_Main.m_listKngHsuFL, sVal)

            ' 単価種類 デフォルト１：売上単価１ [ﾃｷｽﾄ：CHAR]
            sVal = CStr(1)
            shAdd.Cells(AddRow, 52).Text = sVal
            shAdd.Cells(AddRow, 53).Text = MstDef.GetValListNm(MDL_M42_Main.m_listTkaSyurui, sVal)

            ' 単価掛率（デフォルト：100％） [数値：DEC,3,0]
            shAdd.Cells(AddRow, 54).Value = CInt(100)

            ' 注文書印刷区分（デフォルト：発注書を印刷）[ﾃｷｽﾄ：CHAR]
            '情報
            sVal = CStr(1)
            shAdd.Cells(AddRow, 56).Text = sVal
            shAdd.Cells(AddRow, 57).Text = MstDef.GetValListNm(MDL_M42_Main.m_listChuPrnFl, sVal)

            ' 手数料負担区分  （デフォルト：1）[ﾃｷｽﾄ：CHAR]
            '情報
            sVal = CStr(1)
            shAdd.Cells(AddRow, 58).Text = sVal
            shAdd.Cells(AddRow, 59).Text = MstDef.GetValListNm(MDL_M42_Main.m_listTesuuryoFl, sVal)

            ' 手形サイト区分　数値 
            shAdd.Cells(AddRow, 60).Value = CInt(0)

            '------------------------------------------------------------
            '   管理情報
            '------------------------------------------------------------
            ' 使用区分　(デフォルト：1)[ﾃｷｽﾄ：CHAR]
            sVal = CStr(1)
            shAdd.Cells(AddRow, 87).Text = sVal
            shAdd.Cells(AddRow, 88).Text = MstDef.GetValListNm(MDL_M42_Main.m_listSiyoKbn, sVal)

            '------------------------------------------------------------
            '   FB設定
            '------------------------------------------------------------
            ' FB作成フラグ デフォルト０ [ﾃｷｽﾄ：CHAR]
            sVal = CStr(0)
            shAdd.Cells(AddRow, 89).Text = sVal
            shAdd.Cells(AddRow, 90).Text = MstDef.GetValListNm(MDL_M42_Main.m_listFbFl, sVal)

            ' FB口座-自社口座関係（デフォルト：2:無し(送金依頼書にする)）[ﾃｷｽﾄ：CHAR]
            sVal = CStr(2)
            shAdd.Cells(AddRow, 101).Text = sVal
            shAdd.Cells(AddRow, 102).Text = MstDef.GetValListNm(MDL_M42_Main.m_listFbTakoFl, sVal)

            ' 手数料計算区分（デフォルト：0:定額）[ﾃｷｽﾄ：CHAR]
            sVal = CStr(0)
            shAdd.Cells(AddRow, 103).Text = sVal
            shAdd.Cells(AddRow, 104).Text = MstDef.GetValListNm(MDL_M42_Main.m_listFbTesuryoFl, sVal)

            ' FB通常払い区分 デフォルト：定額（0:定額）[ﾃｷｽﾄ：CHAR]
            sVal = CStr(0)
            shAdd.Cells(AddRow, 106).Text = sVal
            shAdd.Cells(AddRow, 107).Text = MstDef.GetValListNm(MDL_M42_Main.m_listFbFuriHouFl, sVal)

            ' FB取引口座種別　（デフォルト：2:普通預金）[ﾃｷｽﾄ：CHAR]
            sVal = CStr(2)
            shAdd.Cells(AddRow, 98).Text = sVal
            shAdd.Cells(AddRow, 99).Text = MstDef.GetValListNm(MDL_M42_Main.m_listFbKozaSyu, sVal)

            ' FB手数料金額 デフォルト０ [数値：]
            shAdd.Cells(AddRow, 105).Value = CInt(0)

            '------------------------------------------------------------
            '   統制情報項目セット
            '------------------------------------------------------------
            ' 請求画面締め日　直近の締め日を表示
            shAdd.Cells(AddRow, 108).Text = CreateSeiqSimString("", 0)

            ' 更新回数 数値 
            shAdd.Cells(AddRow, 112).Text = "0"


            '------------------------------------------------------------
            '   セル個別ロック設定
            '------------------------------------------------------------
            ' 追加分
            If SetSpdCellLock(AddRow, AddRow, strMsg) < 0 Then
                Exit Function
            End If

            shAdd = Nothing

            Return 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method. The message therefore names the
            ' declaring type and method after the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            ' strMsg stays "" on every path that raises no exception and leaves it untouched, so
            ' the box appears only after an exception or when text was put into strMsg.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    ''' <summary>選択列の説明を表示する</summary>
    ''' <param name="PI_Row">行</param>
    ''' <param name="PI_Col">列</param>
    Private Sub ShowSetumei(ByVal PI_Row As Integer, ByVal PI_Col As Integer)

        ' Matching is by value, so the cases need not be in column order. Columns 7 and 12 appear
        ' after 16 without effect. Columns with no case fall to Case Else and clear the label.
        Select Case PI_Col
            Case 1  '於：削除列
                lblSetumei.Text = "【削除】この行を削除する場合はチェックをつけてください"

            Case 2  '於：コード
                ' The character limit comes from txtCd.MaxLength, so changing that control's
                ' MaxLength changes this text too.
                lblSetumei.Text = "【ｺｰﾄﾞ】新規登録時のみ半角英数字記号" & txtCd.MaxLength & "文字まで指定できます。登録後の変更はできません"

            Case 3  '於：名称
                ' The half-width limit is MaxLength and the full-width limit is MaxLength / 2. The
                ' / operator does floating division, so an odd MaxLength such as 25 shows 12.5
                ' full-width characters. The same formula is reused in many cases below.
                lblSetumei.Text = "【名称１】必須入力です。全角" & txtNm1.MaxLength / 2 & "文字、半角" & txtNm1.MaxLength & "文字まで指定できます"

            Case 4  '於：名称２
                lblSetumei.Text = "【名称２】全角" & txtNm2.MaxLength / 2 & "文字、半角" & txtNm2.MaxLength & "文字まで指定できます"

            Case 5  '於：敬称
                lblSetumei.Text = "【敬称】全角" & txtKeisyoNm.MaxLength / 2 & "文字、半角" & txtKeisyoNm.MaxLength & "文字まで指定できます"

            Case 6  '於：略名
                lblSetumei.Text = "【略名】必須入力です。全角" & txtRm.MaxLength / 2 & "文字、半角" & txtRm.MaxLength & "文字まで指定できます"

            Case 9  '於：国内/海外
                lblSetumei.Text = "【国内/海外】リストから選択してください"

            Case 10  '於：通貨
                lblSetumei.Text = "【通貨】必須入力です。国内得意先の場合は変更できません"

            Case 13  '於：住所１
                lblSetumei.Text = "【住所１】全角" & txtAdr1.MaxLength / 2 & "文字、半角" & txtAdr1.MaxLength & "文字まで指定できます"

            Case 14  '於：住所２
                lblSetumei.Text = "【住所２】全角" & txtAdr2.MaxLength / 2 & "文字、半角" & txtAdr2.MaxLength & "文字まで指定できます"

            Case 15  '於：住所３
                lblSetumei.Text = "【住所３】半角" & txtAdr3.MaxLength & "文字まで指定できます。海外文書のみ出力されます"

            Case 16  '於：住所４
                lblSetumei.Text = "【住所４】半角" & txtAdr4.MaxLength & "文字まで指定できます。海外文書のみ出力されます"

            Case 7  '於：カナ
                lblSetumei.Text = "【カナ】全角" & txtKm.MaxLength / 2 & "文字、半角" & txtKm.MaxLength & "文字まで指定できます"

            Case 12  '於：郵便番号
                lblSetumei.Text = "【郵便番号】" & txtPostNo.MaxLength & "文字まで指定できます"

            Case 17  '於：電話番号
                lblSetumei.Text = "【電話番号】" & txtTelno.MaxLength & "文字まで指定できます"

            Case 18  '於：FAX
                lblSetumei.Text = "【FAX】" & txtFaxno.MaxLength & "文字まで指定できます"

            Case 19  '於：メール
                lblSetumei.Text = "【メール】" & txtMail.MaxLength & "文字まで指定できます"

            Case 20  '於：url
                lblSetumei.Text = "【URL】" & txtUrl.MaxLength & "文字まで指定できます"

            Case 21  '於：備考１
                lblSetumei.Text = "【備考】全角" & txtBikou.MaxLength / 2 & "文字、半角" & txtBikou.MaxLength & "文字まで指定できます"

            Case 22  '於：備考2
                lblSetumei.Text = "【備考】全角" & txtBikou2.MaxLength / 2 & "文字、半角" & txtBikou2.MaxLength & "文字まで指定できます"

            Case 23  '於：備考3
                lblSetumei.Text = "【備考】全角" & txtBikou3.MaxLength / 2 & "文字、半角" & txtBikou3.MaxLength & "文字まで指定できます"

            ' Columns 70 through 74 all share one text.
            Case 70, 71, 72, 73, 74   '於：得意先区分
                lblSetumei.Text = "【仕入先区分】半角1文字を指定できます。検索に利用できます"

            Case 27 '於：事業所ＣＤ
                lblSetumei.Text = "【事業所】事業所を指定すると検索の絞込みに利用できます。" &
                                "帳票によっては事業所ごとに出力・集計されます"

            ' Each of these multi-column cases (75/76, 77-84, 24/25, 85/86 and later pairs) shows
            ' one text for both the code column and its name column.
            Case 75, 76 '於：分類1
                lblSetumei.Text = "【仕入先分類１】必須入力です。" &
                                "帳票によっては仕入先分類ごとに出力・集計されます。"

            Case 77, 78, 79, 80, 81, 82, 83, 84 '於：分類2以降
                lblSetumei.Text = "【仕入先分類２～５】帳票によっては仕入先分類ごとに出力・集計されます。"

            Case 24, 25 '於：営業担当
                lblSetumei.Text = "【営業担当】必須入力です。仕入先の主担当者です。" &
                                "帳票によってはこの担当者ごとに出力・集計されます"

            Case 66      '於：仕入先種別
                lblSetumei.Text = "【仕入先種別】リストから選択してください。支払先依存の項目です。支払先として使用する仕入先のみ設定できます。"

            Case 85, 86 '於：支払先
                lblSetumei.Text = "【地区】帳票によっては地区ごとに出力・集計されます"

            Case 30  '於:支払先
                lblSetumei.Text = "【支払先】必須入力です。残高（買掛/前払/支払）の集計先になります。別仕入先を支払先にする場合は登録済みの仕入先コードを指定してください。"

            Case 32      '於：締切形式
                lblSetumei.Text = "【締切形式】締切形式を選択してください。変更、確認する場合はリストの「変更、確認」を選択してください。支払先依存の項目です。支払先として使用する仕入先のみ設定できます。"

            Case 45     '於：税処理区分
                lblSetumei.Text = "【税処理区分】リストから選択してください。支払時外税を選択した場合は現掛区分に現金は設定できません"

            Case 47     '於：現掛区分
                lblSetumei.Text = "【現掛区分】リストから選択してください。税処理区分が支払時外税の場合は現金を登録できません"

            Case 49     '於：税端数処理区分
                lblSetumei.Text = "【税端数区分】消費税の端数処理方法をリストから選択してください"

            Case 51     '於：金額端数処理区分
                lblSetumei.Text = "【金額端数区分】金額の端数処理方法をリストから選択してください"

            Case 53     '於：単価種類
                lblSetumei.Text = "【単価種類】仕入時に商品に登録されているどの単価を採用するか、リストから選択してください"

            Case 54     '於：単価掛率
                ' The range shown comes from txtTkaKakeRate.orgMinValue and orgMaxValue, not from
                ' fixed numbers.
                lblSetumei.Text = "【単価掛率】採用単価への掛率を設定します。" & txtTkaKakeRate.orgMinValue & "～" & txtTkaKakeRate.orgMaxValue & "が指定できます"

            Case 55     '於：先方担当
                lblSetumei.Text = "【先方担当者】全角" & txtGotantou.MaxLength / 2 & "文字、半角" & txtGotantou.MaxLength & "文字まで指定できます"

            Case 57     '於：注文書種類
                lblSetumei.Text = "【注文書種類】リストから選択してください。"

            Case 59     '於：手数料負担区分
                lblSetumei.Text = "【手数料負担】リストから選択してください。"

            Case 60     '於：手形サイト
                ' The day range comes from txtTegataSite's orgMinValue and orgMaxValue in the same
                ' way.
                lblSetumei.Text = "【手形ｻｲﾄ】" & txtTegataSite.orgMinValue & "日～" & txtTegataSite.orgMaxValue & "日が指定できます"

            Case 61, 62     '於:取引口座
                lblSetumei.Text = "【取引口座】指定した口座が支払入力で初期表示されます"

            Case 63, 64
                lblSetumei.Text = "【相殺得意先】支払入力で相殺指定時に初期表示される得意先です。支払先として使用する仕入先のみ設定できます。"

            Case 67     '於：弥生補助
                lblSetumei.Text = "【弥生補助】弥生会計に転記する際の補助科目です。支払先依存の項目です。支払先として使用する仕入先のみ設定できます。"

            Case 68     '於：奉行取引先
                lblSetumei.Text = "【奉行取引先】勘定奉行に転記する際の取引先コードです。支払先依存の項目です。支払先として使用する仕入先のみ設定できます。"

            Case 69     '於：大蔵大臣補助
                lblSetumei.Text = "【大蔵大臣補助】大蔵大臣行に転記する際の補助科目です。支払先依存の項目です。支払先として使用する仕入先のみ設定できます。"

            Case 87, 88   '於：使用区分
                lblSetumei.Text = "【使用区分】「仕入停止」は発注・仕入入力時に検索表示されません。「使用しない」にすると全ての伝票入力時や検索時に表示されません。"

            Case 89, 90   '於：FB作成区分
                lblSetumei.Text = "【FB作成区分】FB作成する場合はチェックをつけます。"

            Case 91   '於：FB取引銀行番号
                ' Digit counts for the FB bank, branch and account number fields come straight
                ' from each control's MaxLength.
                lblSetumei.Text = "【FB取引銀行番号】FB取引銀行番号を入力します。数字" & txtFbBankCd.MaxLength & "桁を指定します。"

            Case 92   '於：FB取引銀行名
                lblSetumei.Text = "【FB取引銀行名】FB取引銀行名を入力します。全角" & txtFbBankNm.MaxLength / 2 & "文字、半角" & txtFbBankNm.MaxLength & "文字まで指定できます。"

            Case 93   '於：FB取引銀行カナ
                ' Unlike the plain MaxLength / 2 cases, the half is passed to COM07_RoundDecimal
                ' with 0 decimals and Com07_RoundKbn.Down and then converted with CDec. A
                ' MaxLength of 15 gives 7.5 before that call, instead of being shown as 7.5
                ' directly.
                lblSetumei.Text = "【FB取引銀行カナ】FB取引銀行カナ名を入力します。全角" & CDec(Com07.COM07_RoundDecimal(txtFbBankkn.MaxLength / 2, 0, Com07.Com07_RoundKbn.Down, False)) & "文字、半角" & txtFbBankkn.MaxLength & "文字まで指定できます。"

            Case 94   '於：FB取引支店番号
                lblSetumei.Text = "【FB取引支店番号】FB取引支店番号を入力します。数字" & txtFbSitenCd.MaxLength & "桁を指定します。"

            Case 95   '於：FB取引支店名
                lblSetumei.Text = "【FB取引支店名】FB取引支店名を入力します。全角" & txtFbSitenNm.MaxLength / 2 & "文字、半角" & txtFbSitenNm.MaxLength & "文字まで指定できます。"

            Case 96   '於：FB取引支店カナ
                ' The branch kana text uses the same rounding call, on txtFbSitenKn.MaxLength.
                lblSetumei.Text = "【FB取引支店カナ】FB取引支店カナ名を入力します。全角" & CDec(Com07.COM07_RoundDecimal(txtFbSitenKn.MaxLength / 2, 0, Com07.Com07_RoundKbn.Down, False)) & "文字、半角" & txtFbSitenKn.MaxLength & "文字まで指定できます。"

            Case 97   '於：FB取引口座番号
                lblSetumei.Text = "【FB取引口座番号】FB取引口座番号を入力します。数字" & txtFbKozaNo.MaxLength & "桁を指定します。"

            Case 98, 99   '於：FB取引口座種別
                lblSetumei.Text = "【FB取引口座種別】FB取引口座種別をリストから選択してください。"

            Case 100   '於：FB口座名義カナ
                ' The account-holder kana text uses the plain MaxLength / 2 without the rounding
                ' call, so an odd limit shows a fraction here.
                lblSetumei.Text = "【FB口座名義カナ】FB口座名義カナ名を入力します。全角" & txtFbKozaKn.MaxLength / 2 & "文字、半角" & txtFbKozaKn.MaxLength & "文字まで指定できます。"

            Case 101, 102   '於：自社口座との関係
                lblSetumei.Text = "【自社口座との関係】仕入先のFB口座と自社口座との関係をリストから選択してください。" &
                                     "支払手数料の算出に利用されます。"

            Case 103, 104   '於：FB手数料計算区分
                lblSetumei.Text = "【FB手数料計算区分】手数料負担が「先方」の場合のみ指定できます。リストから選択してください。"

            Case 105   '於：FB手数料
                lblSetumei.Text = "【FB手数料】FB手数料計算区分が「固定」の場合のみ指定できます。"

            Case 106, 107   '於：FB振込方法
                lblSetumei.Text = "【FB振込方法】FB振込方法ををリストから選択してください。"

            Case 108   '於:請求画面を最後に締めた日
                lblSetumei.Text = "【最終支払締切日】最終支払締切日です"

            Case 109  '於:登録日時
                lblSetumei.Text = "【登録日時】登録日時です"

            Case 110  '於:最終更新時刻
                lblSetumei.Text = "【更新日時】最終更新日時です"

            Case 111  '於:最終更新者
                lblSetumei.Text = "【入力担当者】このデータを登録した担当者のコードです"

            Case 112  '於:更新回数
                lblSetumei.Text = "【更新回数】更新された回数です"

            Case Else
                ' Clearing the label keeps help text from the previous column from staying visible
                ' on a column that has none.
                lblSetumei.Text = ""
        End Select


    End Sub

End Class
