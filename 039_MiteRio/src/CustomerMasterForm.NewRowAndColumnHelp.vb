' Manages rows of the customer master spread grid spdMaster. SetLineBackColor either greys out and
' locks a row whose delete checkbox in column 1 is set, or hands the row to SetSpdCellLock.
' SpdAddRow appends one row, assigns a named style to each column, fills default code/name pairs
' from system settings, value lists and the office combo, then applies the same cell locking.
' ShowSetumei puts a help text for the current column into lblSetumei. All three use fixed column
' indexes on the active sheet, so a column layout change must be applied to each method; errors
' are shown in a message box rather than thrown.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields

Partial Public Class CustomerMasterForm
    Inherits FRM_COM01_001

#Region "メンバー定数宣言"

    ''' <summary>
    ''' Style names assigned through StyleName; the sheet must already hold named styles with these
    ''' names. styDelChk is used for the delete column 1 and also for the auto-debit checkbox column
    ''' 73.
    ''' </summary>
    Private Const C_STYLENAME_DELCHK As String = "styDelChk"
    Private Const C_STYLENAME_TEXT As String = "styText"                      '通常テキスト
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"           '右寄せテキスト
    Private Const C_STYLENAME_INTEGER As String = "styNum"                    '整数

#End Region

#Region "メンバー変数宣言"

#End Region

#Region "コントロール宣言"

#End Region

#Region "スプレッド行背景色設定「SetLineBackColor()」"
    '------------------------------------------------------------------------------------------------------
    '　機能：スプレッド行背景色設定
    '　引数：PI_Row↓：行インデックス
    '　戻値：
    '------------------------------------------------------------------------------------------------------
    Private Sub SetLineBackColor(ByVal PI_Row As Integer)

        ' Empty means no error. The Finally block shows a message only when this is non-empty, so
        ' it also carries any message that SetSpdCellLock writes.
        Dim L_STR_EMSG As String = ""              'エラーメッセージ

        Try
            ' Column 1 is the logical-delete checkbox; its Value is coerced to Boolean, so an
            ' empty cell counts as not deleted.
            With spdMaster.ActiveSheet
                '論理削除行の場合
                If .Cells(PI_Row, 1).Value Then
                    '行のグレー色と背景色を設定
                    SpdComm.SetCellState(spdMaster.ActiveSheet, PI_Row, 2, PI_Row, .ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
                    ' Only columns 2 to the last are locked and coloured; column 1 stays untouched
                    ' so the user can still clear the delete mark.
                    .Cells(PI_Row, 2, PI_Row, .ColumnCount - 1).BackColor = SpdComm.spdDeathRowBackColor

                    ' 選択行の背景色変更
                    .RowHeader.Rows(m_curRow).BackColor = FK01.gcolorChangeRow '選択行
                Else
                    'イベント時のセルが使用可能か取得
                    If SetSpdCellLock(PI_Row, PI_Row, L_STR_EMSG) < 0 Then Exit Sub
                End If
            End With
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names this class and
            ' method under the exception text.
            Dim objSf As StackFrame = (New StackTrace()).GetFrame(0)   'スタックフレーム
            L_STR_EMSG = ex.Message & vbCrLf & vbCrLf & objSf.GetMethod.ReflectedType.ToString() & vbCrLf & objSf.GetMethod.Name
        Finally
            ' A message box appears both for an exception and for an error message returned by
            ' SetSpdCellLock.
            If L_STR_EMSG <> "" Then MessageBox.Show(L_STR_EMSG, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
#End Region

#Region "スプレッド行追加「SpdAddRow()」"
    '------------------------------------------------------------------------------------------------------
    '　機能：スプレッド行追加
    '　引数：
    '　戻値：0：正常、-255：異常
    '------------------------------------------------------------------------------------------------------
    Private Function SpdAddRow() As Integer

        ' Return stays -255 unless the method reaches one of the two places that set it to 0.
        Dim L_STR_EMSG As String = ""                   'エラーメッセージ
        Dim L_STR_FORMAT As String                      '区分値入れ物
        Dim L_INT_ROW As Integer                        'スプレッドインデックス
        Dim L_INT_RET As Integer = -255                 '戻値

        Try
            '新規行追加権限チェック
            If m_kengenAdd = False Then
                ' Without add permission the method returns 0 and adds no row, so a 0 result alone
                ' does not show that a row was added.
                L_INT_RET = 0
                Exit Try
            End If
            With spdMaster.ActiveSheet
                '行追加
                .AddRows(.RowCount, 1)
                ' AddRows inserts at index RowCount, i.e. after the last row, so the new row is
                ' RowCount - 1. For example, 5 existing rows give a new row at index 5.
                L_INT_ROW = .RowCount - 1   '追加行インデックスを格納

                'スタイル設定
                .Cells(L_INT_ROW, 1).StyleName = C_STYLENAME_DELCHK             '削除チェックボックス
                ' The text style is applied to every column first and the lines below overwrite it
                ' for specific columns; reversing this order would reset the integer,
                ' right-aligned and checkbox cells to plain text.
                .Cells(L_INT_ROW, 2, L_INT_ROW, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT '全行テキスト型
                .Cells(L_INT_ROW, 60).StyleName = C_STYLENAME_INTEGER        '与信常備限度額は整数型
                .Cells(L_INT_ROW, 62).StyleName = C_STYLENAME_INTEGER        '与信臨時限度額は整数型
                .Cells(L_INT_ROW, 69).StyleName = C_STYLENAME_INTEGER        '手形ｻｲﾄは整数型
                .Cells(L_INT_ROW, 98).StyleName = C_STYLENAME_INTEGER        '単価掛率は整数型
                .Cells(L_INT_ROW, 127).StyleName = C_STYLENAME_INTEGER       '更新回数は整数型
                .Cells(L_INT_ROW, 87).StyleName = C_STYLENAME_TEXT_RIGHT     '奉行取引先は文字列右寄せ
                .Cells(L_INT_ROW, 88).StyleName = C_STYLENAME_TEXT_RIGHT     '大蔵大臣補助は文字列右寄せ
                .Cells(L_INT_ROW, 73).StyleName = C_STYLENAME_DELCHK         '自動引落はチェックボックス
                '初期設定
                L_STR_FORMAT = CStr(0)
                ' Coded fields use a pair of cells: the code goes in one column and the display
                ' name, looked up with MstDef.GetValListNm from the matching list, goes in the
                ' next. The same pattern repeats below.
                .Cells(L_INT_ROW, 8).Text = L_STR_FORMAT                                        '国内/海外
                .Cells(L_INT_ROW, 9).Text = MstDef.GetValListNm(m_listGaikokuFl, L_STR_FORMAT)   '国内/海外
                .Cells(L_INT_ROW, 10).Text = "JPY"                                      '通貨コード
                '事業所
                If cboItiranJigyou.SelectedItem.Text = "" Then  '全て
                    .Cells(L_INT_ROW, 26).Text = cboItiranJigyou.Items(1).Tag.ToString
                    .Cells(L_INT_ROW, 27).Text = cboItiranJigyou.Items(1).Text
                Else
                    ' Tag holds the office code for column 26 and Text the name for column 27.
                    .Cells(L_INT_ROW, 26).Text = cboItiranJigyou.SelectedItem.Tag.ToString
                    .Cells(L_INT_ROW, 27).Text = cboItiranJigyou.SelectedItem.Text
                End If
                L_STR_FORMAT = CStr(0)                                                  '得意先種別
                .Cells(L_INT_ROW, 65).Text = L_STR_FORMAT
                .Cells(L_INT_ROW, 66).Text = MstDef.GetValListNm(m_listTokskSyubetu, L_STR_FORMAT)

                L_STR_FORMAT = CStr(1)
                .Cells(L_INT_ROW, 36).Text = L_STR_FORMAT
                .Cells(L_INT_ROW, 37).Text = MstDef.GetValListNm(m_listSeqSiyoKbn, L_STR_FORMAT)

                ' The integer 0 is converted implicitly to the text "0".
                .Cells(L_INT_ROW, 40).Text = 0
                .Cells(L_INT_ROW, 44).Text = "99"
                .Cells(L_INT_ROW, 47).Text = "0"
                .Cells(L_INT_ROW, 50).Text = "0"
                '2022/12/15 Mod S
                .Cells(L_INT_ROW, 53).Text = "    "
                .Cells(L_INT_ROW, 56).Text = "    "
                '2022/12/15 Mod E
                '締切形式
                .Cells(L_INT_ROW, 41).Text = CreateSimeTypeString(L_INT_ROW)   '締切名称（請求先含む）

                ' The end-date columns 59 and 61 get eight spaces as blank placeholders; their
                ' amount columns 60 and 62 are integer-styled, so they are set through Value
                ' rather than Text.
                .Cells(L_INT_ROW, 59).Text = "        "     '与信常備終了日
                .Cells(L_INT_ROW, 60).Value = 0             '与信常備限度額
                .Cells(L_INT_ROW, 61).Text = "        "     '与信臨時終了日
                .Cells(L_INT_ROW, 62).Value = 0             '与信臨時限度額

                ' The default tax handling follows the system-wide setting
                ' FK01.gunyZEI_KEISAN: DenpyoUti gives 2, DenpyoSoto 1, DenMeisaiSoto 3,
                ' Nasi 9, and any other value 0.
                Select Case FK01.gunyZEI_KEISAN
                    Case FKDef.genmZeiKeisan.DenpyoUti
                        L_STR_FORMAT = CStr(2)
                    Case FKDef.genmZeiKeisan.DenpyoSoto
                        L_STR_FORMAT = CStr(1)
                    Case FKDef.genmZeiKeisan.DenMeisaiSoto
                        L_STR_FORMAT = CStr(3)
                    Case FKDef.genmZeiKeisan.Nasi
                        L_STR_FORMAT = CStr(9)
                    Case Else
                        L_STR_FORMAT = CStr(0)
                End Select

                ' For example, when FK01.gunyZEI_KEISAN is DenpyoSoto, column 28 gets "1" and
                ' column 29 gets the name that m_listTaxProcFl lists for "1".
                .Cells(L_INT_ROW, 28).Text = L_STR_FORMAT                                         '税処理区分
                .Cells(L_INT_ROW, 29).Text = MstDef.GetValListNm(m_listTaxProcFl, L_STR_FORMAT)

                L_STR_FORMAT = CStr(1)                     '現金掛区分
                .Cells(L_INT_ROW, 30).Text = L_STR_FORMAT
                .Cells(L_INT_ROW, 31).Text = MstDef.GetValListNm(m_listGenkakeFl, L_STR_FORMAT)

                L_STR_FORMAT = CStr(0)         '税端数区分
                .Cells(L_INT_ROW, 32).Text = L_STR_FORMAT
                .Cells(L_INT_ROW, 33).Text = MstDef.GetValListNm(m_listTaxHsuFl, L_STR_FORMAT)

                L_STR_FORMAT = CStr(0)      '金額端数区分
                .Cells(L_INT_ROW, 34).Text = L_STR_FORMAT
                .Cells(L_INT_ROW, 35).Text = MstDef.GetValListNm(m_listKngHsuFl, L_STR_FORMAT)

                L_STR_FORMAT = CStr(0)                             '単価種類
                .Cells(L_INT_ROW, 96).Text = L_STR_FORMAT
                .Cells(L_INT_ROW, 97).Text = MstDef.GetValListNm(m_listTkaSyurui, L_STR_FORMAT)

                ' Defaults the rate to 100. ShowSetumei reports the allowed range from
                ' txtTkaKakeRate.
                .Cells(L_INT_ROW, 98).Value = 100          '単価掛率

                L_STR_FORMAT = CStr(1)     '見積書印刷
                .Cells(L_INT_ROW, 90).Text = L_STR_FORMAT
                .Cells(L_INT_ROW, 91).Text = MstDef.GetValListNm(m_listMitPrnFl, L_STR_FORMAT)
                L_STR_FORMAT = CStr(1)     '納品書印刷
                .Cells(L_INT_ROW, 92).Text = L_STR_FORMAT
                .Cells(L_INT_ROW, 93).Text = MstDef.GetValListNm(m_listNhnPrnFl, L_STR_FORMAT)
                L_STR_FORMAT = CStr(1)     '請求書印刷
                .Cells(L_INT_ROW, 63).Text = L_STR_FORMAT
                .Cells(L_INT_ROW, 64).Text = MstDef.GetValListNm(m_listSekPrnFl, L_STR_FORMAT)
                L_STR_FORMAT = CStr(1)     '海外文書印刷
                .Cells(L_INT_ROW, 94).Text = L_STR_FORMAT
                .Cells(L_INT_ROW, 95).Text = MstDef.GetValListNm(m_listGaiJyuPrnFl, L_STR_FORMAT)

                L_STR_FORMAT = CStr(0)   '手数料負担区分
                .Cells(L_INT_ROW, 67).Text = L_STR_FORMAT
                .Cells(L_INT_ROW, 68).Text = MstDef.GetValListNm(m_listTesuuryoFl, L_STR_FORMAT)
                ' Integer-styled cell, so it is set through Value.
                .Cells(L_INT_ROW, 69).Value = 0                  '手形ｻｲﾄ

                L_STR_FORMAT = CStr(1)                            '使用区分
                .Cells(L_INT_ROW, 120).Text = L_STR_FORMAT
                .Cells(L_INT_ROW, 121).Text = MstDef.GetValListNm(m_listSiyoKbn, L_STR_FORMAT)

                ' Column 73 uses the checkbox style, so its value is a Boolean; new rows start
                ' without auto debit.
                .Cells(L_INT_ROW, 73).Value = False   '自動引落

                L_STR_FORMAT = "1"              '自動引落元口座
                ' This code cell is set through Value, unlike the Text assignments used for the
                ' other code columns.
                .Cells(L_INT_ROW, 74).Value = L_STR_FORMAT
                .Cells(L_INT_ROW, 75).Text = MstDef.GetValListNm(m_listJidoHikiKozaFl, L_STR_FORMAT)

                L_STR_FORMAT = CStr(1)              '引落口座種別
                .Cells(L_INT_ROW, 80).Value = L_STR_FORMAT
                .Cells(L_INT_ROW, 81).Text = MstDef.GetValListNm(m_listJidoKozaSyu, L_STR_FORMAT)

                '最終請求締切日
                .Cells(L_INT_ROW, 122).Text = CreateSeiqSimString("", 0)
                '最終請求確定日
                .Cells(L_INT_ROW, 123).Text = CreateSeiqKakuteiString("")
                '更新回数
                .Cells(L_INT_ROW, 127).Text = "0"

                'スプレッドセルロック設定
                If SetSpdCellLock(L_INT_ROW, L_INT_ROW, L_STR_EMSG) < 0 Then Exit Try

            End With
            '正常終了
            L_INT_RET = 0

        Catch ex As Exception
            Dim objSf As StackFrame = (New StackTrace()).GetFrame(0)   'スタックフレーム
            L_STR_EMSG = ex.Message & vbCrLf & vbCrLf & objSf.GetMethod.ReflectedType.ToString() & vbCrLf & objSf.GetMethod.Name
        Finally
            If L_STR_EMSG <> "" Then MessageBox.Show(L_STR_EMSG, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        '戻値設定
        Return L_INT_RET
    End Function
#End Region

#Region "スプレッド設定「ShowSetumei()」"
    ''' <summary>
    ''' Chooses the help text only from PI_Col; PI_Row is not used. Lengths are read from the
    ''' MaxLength of the form's edit controls, so the text follows those controls. The full-width
    ''' count is MaxLength / 2, which in VB is floating-point division: MaxLength 40 gives
    ''' "全角20文字、半角40文字", while an odd MaxLength such as 41 would show 20.5.
    ''' </summary>
    Private Sub ShowSetumei(ByVal PI_Row As Integer, ByVal PI_Col As Integer)

        Select Case PI_Col
            Case 1          '削除
                lblSetumei.Text = "【削除】この行を削除する場合はチェックをつけてください"
            Case 2          'コード
                ' Builds the text from txtCd.MaxLength, so the stated limit changes with that
                ' control.
                lblSetumei.Text = "【ｺｰﾄﾞ】新規登録時のみ半角英数字記号" & txtCd.MaxLength & "文字まで指定できます。登録後の変更はできません"
            Case 3          '名称１
                lblSetumei.Text = "【名称１】必須入力です。全角" & txtNm1.MaxLength / 2 & "文字、半角" & txtNm1.MaxLength & "文字まで指定できます"
            Case 4          '名称２
                lblSetumei.Text = "【名称２】全角" & txtNm2.MaxLength / 2 & "文字、半角" & txtNm2.MaxLength & "文字まで指定できます"
            Case 5          '敬称
                lblSetumei.Text = "【敬称】全角" & txtKeisyoNm.MaxLength / 2 & "文字、半角" & txtKeisyoNm.MaxLength & "文字まで指定できます"
            Case 6          '略名
                lblSetumei.Text = "【略名】必須入力です。全角" & txtRm.MaxLength / 2 & "文字、半角" & txtRm.MaxLength & "文字まで指定できます"
            Case 9          '国内/海外
                lblSetumei.Text = "【国内/海外】リストから選択してください"
            Case 10         '通貨
                lblSetumei.Text = "【通貨】必須入力です。国内得意先の場合は変更できません"
            Case 13         '住所１
                lblSetumei.Text = "【住所１】全角" & txtAdr1.MaxLength / 2 & "文字、半角" & txtAdr1.MaxLength & "文字まで指定できます"
            Case 14         '住所２
                lblSetumei.Text = "【住所２】全角" & txtAdr2.MaxLength / 2 & "文字、半角" & txtAdr2.MaxLength & "文字まで指定できます"
            Case 15         '住所３
                lblSetumei.Text = "【住所３】半角" & txtAdr3.MaxLength & "文字まで指定できます。海外文書のみ出力されます"
            Case 16         '住所４
                lblSetumei.Text = "【住所４】半角" & txtAdr4.MaxLength & "文字まで指定できます。海外文書のみ出力されます"
            Case 7          'カナ
                lblSetumei.Text = "【カナ】全角" & KanaName.MaxLength / 2 & "文字、半角" & KanaName.MaxLength & "文字まで指定できます"
            Case 12         '郵便番号
                lblSetumei.Text = "【郵便番号】" & txtPostNo.MaxLength & "文字まで指定できます"
            Case 17         '電話番号
                lblSetumei.Text = "【電話番号】" & txtTelno.MaxLength & "文字まで指定できます"
            Case 18         'ＦＡＸ番号
                lblSetumei.Text = "【FAX】" & FaxNumber.MaxLength & "文字まで指定できます"
            Case 19         'メールアドレス
                lblSetumei.Text = "【メール】" & txtMail.MaxLength & "文字まで指定できます"
            Case 20         'ＵＲＬ
                lblSetumei.Text = "【URL】" & txtUrl.MaxLength & "文字まで指定できます"
            Case 21         '備考
                lblSetumei.Text = "【備考】全角" & txtBikou.MaxLength / 2 & "文字、半角" & txtBikou.MaxLength & "文字まで指定できます"
            Case 22         '備考２
                lblSetumei.Text = "【備考】全角" & txtBikou2.MaxLength / 2 & "文字、半角" & txtBikou2.MaxLength & "文字まで指定できます"
            Case 23         '備考３
                lblSetumei.Text = "【備考】全角" & txtBikou3.MaxLength / 2 & "文字、半角" & txtBikou3.MaxLength & "文字まで指定できます"

            ' A Case list makes columns 111 to 115 share one text; the same applies to the column
            ' ranges below.
            Case 111, 112, 113, 114, 115        '得意先区分
                lblSetumei.Text = "【得意先区分】半角1文字を指定できます。検索に利用します"

            Case 27         '事業所
                lblSetumei.Text = "【事業所】事業所を指定すると検索の絞込みに利用できます。帳票によっては事業所ごとに出力・集計されます"

            Case 101, 102, 103, 104, 105, 106, 107, 108, 109, 110     '得意先分類
                lblSetumei.Text = "【得意先分類】帳票によっては得意先分類ごとに出力・集計されます"
            Case 24, 25     '営業担当
                ' Columns 24 and 25 share one text, so both cells of the sales staff pair show the
                ' same help.
                lblSetumei.Text = "【営業担当】必須入力です。得意先の主担当者です。帳票によってはこの担当者ごとに出力・集計されます"
            Case 66         '得意先種別
                lblSetumei.Text = "【得意先種別】リストから選択してください。請求先依存の項目です。請求先として使用する得意先のみ設定できます。"
            Case 99, 100    '地区
                lblSetumei.Text = "【地区】帳票によっては地区ごとに出力・集計されます"

            Case 38         '請求先
                lblSetumei.Text = "【請求先】必須入力です。請求書の宛先や残高（売掛/前受/請求）の集計単位になります。別得意先を請求先にする場合は登録済みの得意先コードを指定してください。"
            Case 39         '入金グループ
                lblSetumei.Text = "【入金ｸﾞﾙｰﾌﾟ】本社がまとめて入金するなど、本社・支店に同じ値を設定してグループ化すると、合計請求書の発行や入金振替処理ができます。"

            Case 41         '締切形式
                lblSetumei.Text = "【締切形式】締切形式を選択してください。変更、確認する場合はリストの「変更、確認」を選択してください。請求先依存の項目です。請求先として使用する得意先のみ設定できます。"

            Case 59         '与信常備終了日
                lblSetumei.Text = "【与信常備終了日】通常の与信管理終了日を入力してください。請求先として使用する得意先のみ設定できます。"
            Case 60         '与信常備限度額
                ' The {0:N0} format adds group separators to the allowed range, e.g. 10000000
                ' shows as 10,000,000 under the current culture.
                lblSetumei.Text = "【与信常備限度額】入力画面に表示されます。請求先として使用する得意先のみ設定できます。" & String.Format("{0:N0}", txtYsn_t_gak.orgMinValue) & "～" & String.Format("{0:N0}", txtYsn_t_gak.orgMaxValue) & "が指定できます"
            Case 61         '与信臨時終了日
                lblSetumei.Text = "【与信臨時終了日】臨時の与信管理終了日を入力してください。請求先として使用する得意先のみ設定できます。"
            Case 62         '与信臨時限度額
                lblSetumei.Text = "【与信臨時限度額】入力画面に表示されます。請求先として使用する得意先のみ設定できます。" & String.Format("{0:N0}", txtYsn_r_gak.orgMinValue) & "～" & String.Format("{0:N0}", txtYsn_r_gak.orgMaxValue) & "が指定できます"

            Case 29         '税処理区分
                lblSetumei.Text = "【税処理区分】リストから選択してください。請求時外税を選択した場合は現掛区分に現金は設定できません"
            Case 31         '現掛区分
                lblSetumei.Text = "【現掛区分】リストから選択してください。税処理区分が請求時外税の場合は現金を登録できません"

            Case 33         '税端数区分
                lblSetumei.Text = "【税端数区分】消費税の端数処理方法をリストから選択してください"
            Case 35         '金額端数区分
                lblSetumei.Text = "【金額端数区分】金額の端数処理方法をリストから選択してください"

            Case 97         '単価種類
                lblSetumei.Text = "【単価種類】売上時に商品に登録されているどの単価を採用するか、リストから選択してください"
            Case 98         '単価掛率
                ' Unlike the credit limits, the rate range is concatenated without N0 formatting.
                lblSetumei.Text = "【単価掛率】採用単価への掛率を設定します。" & txtTkaKakeRate.orgMinValue & "～" & txtTkaKakeRate.orgMaxValue & "が指定できます"

            Case 89         '先方担当者
                lblSetumei.Text = "【先方担当者】全角" & txtGotantou.MaxLength / 2 & "文字、半角" & txtGotantou.MaxLength & "文字まで指定できます"
            Case 91         '見積書種類
                lblSetumei.Text = "【見積書種類】リストから選択してください。国内得意先のみ利用します。"

            Case 93         '納品書種類
                lblSetumei.Text = "【納品書種類】リストから選択してください。国内得意先のみ利用します。"
            Case 64         '請求書種類
                lblSetumei.Text = "【請求書種類】リストから選択してください。請求先依存の項目です。請求先として使用する得意先のみ設定できます。国内得意先のみ利用します。"
            Case 95         '海外文書(受注)
                lblSetumei.Text = "【海外文書(受注)】リストから選択してください。海外得意先のみ利用します。"
            Case 116, 117   '運送会社
                lblSetumei.Text = "【運送会社】売上入力時に初期設定される運送会社です"
            Case 118, 119   '送付元
                lblSetumei.Text = "【送付元】売上入力時に初期設定される送付元です"

            Case 68         '手数料負担区分
                lblSetumei.Text = "【手数料負担区分】リストから選択してください。"

            Case 69         '手形ｻｲﾄ
                ' The bill site range is read from txtTegataSite and shown in days without number
                ' formatting.
                lblSetumei.Text = "【手形ｻｲﾄ】" & txtTegataSite.orgMinValue & "日～" & txtTegataSite.orgMaxValue & "日が指定できます"

            Case 70, 71     '取引口座
                lblSetumei.Text = "【取引口座】指定した口座が入金入力で初期表示されます"

            Case 84, 85     '相殺仕入先
                lblSetumei.Text = "【相殺仕入先】入金入力で相殺指定時に初期表示される仕入先です。請求先として使用する得意先のみ設定できます。"

            Case 72         '振込依頼人名
                lblSetumei.Text = "【振込依頼人名】FB入金ｲﾝﾎﾟｰﾄで請求先引当に利用します。半角" & txtIraininNm.MaxLength & "文字まで指定できます"

            Case 73         '自動引落チェックボックス
                lblSetumei.Text = "【FB振替依頼】FB振替依頼作成を作成する得意先の場合はチェックをつけます"
            Case 74, 75     '自動引落元口座
                lblSetumei.Text = "【引落口座指定】振替依頼（引落）をする口座の指定方法を選択します"
            Case 76         '自動引落銀行コード
                ' The bank and branch code texts say "exactly" this many digits, while the name
                ' texts say "up to".
                lblSetumei.Text = "【引落銀行ｺｰﾄﾞ】振替依頼（引落）をする口座の銀行ｺｰﾄﾞを指定します。半角数字 " & txtJidoBankCd.MaxLength & "文字を指定します"
            Case 77         '自動引落銀行名
                lblSetumei.Text = "【引落銀行名】振替依頼（引落）をする口座の銀行名を指定します。半角英数字ｶﾅ " & txtJidoBankNm.MaxLength & "文字まで指定できます"
            Case 78         '引落支店コード
                lblSetumei.Text = "【引落支店ｺｰﾄﾞ】振替依頼（引落）をする口座の支店ｺｰﾄﾞを指定します。半角数字 " & txtJidoSitenCd.MaxLength & "文字を指定します"
            Case 79         '引落支店名
                lblSetumei.Text = "【引落支店名】振替依頼（引落）をする口座の支店名を指定します。半角英数字ｶﾅ " & txtJidoSitenNm.MaxLength & "文字まで指定できます"
            Case 80, 81     '引落口座種別
                lblSetumei.Text = "【引落口座種別】振替依頼（引落）をする口座の種別を指定します"
            Case 82         '引落口座番号
                lblSetumei.Text = "【引落口座番号】振替依頼（引落）をする口座の口座番号を指定します。半角数字 " & txtJidoKozaNo.MaxLength & "文字まで指定できます"
            Case 83         '引落口座名義
                lblSetumei.Text = "【引落口座名義】振替依頼（引落）をする口座の名義を指定します。半角英数字ｶﾅ " & txtJidoMeigi.MaxLength & "文字まで指定できます"
            Case 86         '弥生補助
                lblSetumei.Text = "【弥生補助】弥生会計に転記する際の補助科目です。請求先依存の項目です。請求先として使用する得意先のみ設定できます。"
            Case 87         '奉行取引先
                lblSetumei.Text = "【奉行取引先】勘定奉行に転記する際の取引先コードです。請求先依存の項目です。請求先として使用する得意先のみ設定できます。"
            Case 88         '大蔵大臣補助
                lblSetumei.Text = "【大蔵大臣補助】大蔵大臣行に転記する際の補助科目です。請求先依存の項目です。請求先として使用する得意先のみ設定できます。"
            Case 120, 121   '使用区分
                ' Columns 120 and 121 hold the usage code and name that SpdAddRow defaults to "1".
                lblSetumei.Text = "【使用区分】「売上停止」は見積受注・売上入力時に検索表示されません。「使用しない」にすると全ての伝票入力時や検索時に表示されません。"
            Case 122        '最終請求締切日
                lblSetumei.Text = "【最終請求締切日】最終請求締切日と請求書発行状況です"
            Case 123        '最終請求確定日
                lblSetumei.Text = "【最終請求確定日】最終請求確定日です"
            Case 124        '登録日時
                lblSetumei.Text = "【登録日時】登録日時です"
            Case 125        '更新日時
                lblSetumei.Text = "【更新日時】最終更新日時です"
            Case 126        '入力担当者
                lblSetumei.Text = "【入力担当者】このデータを登録した担当者のコードです"
            Case 127        '更新回数
                lblSetumei.Text = "【更新回数】更新された回数です"
            Case Else
                ' Any unlisted column clears the label, for example code columns 8 and 28, which
                ' SpdAddRow fills. A stale text therefore never remains after moving to such a
                ' column.
                lblSetumei.Text = ""
        End Select
    End Sub
#End Region
End Class
