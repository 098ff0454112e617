' Writes a Japanese help message for a column index into lblSetumei, as part of the FRM_M52_001
' form that inherits FRM_COM01_001. One Select Case picks the text. Several messages compute their
' character limits from the MaxLength of the form's text boxes, so the help stays in step with
' those limits when they change. Any index without a message clears the label.
Option Explicit On

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Grid
Imports FarPoint.Win.Spread


Partial Class FRM_M52_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Only PI_Col decides which text is shown; PI_Row plays no part in the choice. Each call fully
    ''' replaces lblSetumei.Text, so the label never holds text from an earlier column.
    ''' </summary>
    Private Sub ShowSetumei(ByVal PI_Row As Integer, ByVal PI_Col As Integer)

        ' Select Case matches by value, so the cases can be listed in any order. Cases 11 and 59
        ' to 79, for example, are out of numeric order, and this does not change the result
        ' because no index appears in two cases.
        Select Case PI_Col

            Case 2  '削除
                lblSetumei.Text = "【削除】この行を削除する場合はチェックをつけてください"
            ' Only the half-width limit is shown here, taken directly from txtCd.MaxLength. If
            ' txtCd.MaxLength were 10, the text would read "10文字まで".
            Case 3  'コード
                lblSetumei.Text = "【ｺｰﾄﾞ】新規登録時のみ半角英数字記号" & txtCd.MaxLength & "文字まで指定できます。登録後の変更はできません"
            ' The full-width limit is MaxLength / 2 because a full-width character counts as two
            ' half-width ones. For example, a MaxLength of 40 gives "全角20文字、半角40文字". The same
            ' pattern repeats for the kana, short-name, unit and remark columns.
            Case 4  '品名
                lblSetumei.Text = "【品名】必須入力です。全角" & txtNm1.MaxLength / 2 & "文字、半角" & txtNm1.MaxLength & "文字まで指定できます"
            ' The heading comes from gstrKIKAKU_TITLE rather than fixed text, so the title in
            ' brackets follows that global's current value. The length limits still come from
            ' txtNm2.
            Case 5  '規格
                lblSetumei.Text = "【" & gstrKIKAKU_TITLE & "】全角" & txtNm2.MaxLength / 2 & "文字、半角" & txtNm2.MaxLength & "文字まで指定できます"
            Case 6  'カナ
                lblSetumei.Text = "【カナ】全角" & txtKm.MaxLength / 2 & "文字、半角" & txtKm.MaxLength & "文字まで指定できます"
            Case 7  '略名
                lblSetumei.Text = "【略名】全角" & txtRm.MaxLength / 2 & "文字、半角" & txtRm.MaxLength & "文字まで指定できます"
            Case 8  '単位
                lblSetumei.Text = "【単位】全角" & txtTaniNm.MaxLength / 2 & "文字、半角" & txtTaniNm.MaxLength & "文字まで指定できます"
            Case 10 '事業所
                lblSetumei.Text = "【事業所】事業所を指定すると検索の絞込みに利用できます。帳票によっては事業所ごとに出力・集計されます"
            Case 13 '在庫管理要否
                lblSetumei.Text = "【在庫管理要否】この商品を在庫管理する場合は「必要」を選択してください"
            ' Several adjacent indexes share one message here and in later cases, such as 16 to 21
            ' and 30 to 32. Moving the cursor between those columns leaves the label text
            ' unchanged.
            Case 14, 15   '倉庫
                lblSetumei.Text = "【倉庫】商品の主倉庫です。伝票入力時に初期設定されます。在庫管理が必要な場合は必須入力です"
            Case 11 'JAN
                lblSetumei.Text = "【JANコード】商品の13桁のJANコードです。必須入力ではないですが、入力時に必ず数字の13桁にしてください。"
            Case 16, 17, 18, 19, 20, 21  '商品分類
                lblSetumei.Text = "【商品分類】必須入力です。帳票によっては商品分類ごとに出力・集計されます"
            Case 28    '通貨
                lblSetumei.Text = "【通貨】必須入力です。伝票入力時には基本情報の通貨コードと同じかチェックされます"
            Case 29    '諸経費区分
                lblSetumei.Text = "【諸経費区分】未払金管理を行う場合に発注伝票、仕入伝票で伝区が「諸経費」の場合に使用できる商品を登録します。ONにすると借方科目を指定できます。伝票で使用された後は変更できません"
            Case 30, 31, 32  '借方科目
                lblSetumei.Text = "【借方科目】諸経費区分がONの場合に指定できます。直接入力するか、会計ソフトに登録されている借方科目を参照画面より選択できます"
            Case 33  '補助科目使用
                lblSetumei.Text = "【補助科目使用】諸経費区分がONの場合に使用できます。ONにすると借方科目の補助科目を指定できます"
            Case 34, 35, 36   '借方補助科目
                lblSetumei.Text = "【補助科目】補助科目「使用する」ONの場合に指定できます。直接入力するか、会計ソフトに登録されている補助科目を参照画面より選択できます"
            Case 38    '課税区分売上
                lblSetumei.Text = "【課税区分売上】商品の売上時の税率を設定している課税区分を設定します"
            Case 40    '課税区分仕入
                lblSetumei.Text = "【課税区分仕入】商品の仕入時の税率を設定している課税区分を設定します"
            ' Only the even indexes from 42 to 52 show this message. The odd ones in between, such
            ' as 43 and 45, fall to Case Else and clear the label.
            Case 42, 44, 46, 48, 50, 52  '商品種別
                lblSetumei.Text = "【商品種別】各伝票の入力時に初期設定される商品種別を設定します"
            Case 53, 54, 55, 56, 57  '商品区分
                lblSetumei.Text = "【商品区分】半角1文字を指定できます。検索に利用できます"
            Case 75    '単位重量
                lblSetumei.Text = "【単位重量】商品１つあたりの重量です"
            Case 76    '重量単位
                lblSetumei.Text = "【重量単位】重量の単位です"
            Case 77    '標準入数
                lblSetumei.Text = "【標準入数】商品１ケースあたりの入数です"
            Case 78    '発注ロット
                lblSetumei.Text = "【発注ﾛｯﾄ】発注ﾛｯﾄを入力します"
            Case 79    'リードタイム
                lblSetumei.Text = "【ﾘｰﾄﾞﾀｲﾑ】受注入力から同時発注する時、受注納期からﾘｰﾄﾞﾀｲﾑ(日)前の日付が発注の納入期日に初期設定されます"

            Case 59    '金額端数区分
                lblSetumei.Text = "【金額端数区分】金額の端数処理方法をリストから選択してください"
            Case 61    '掛率使用要否
                lblSetumei.Text = "【掛率使用要否】得意先マスタ、仕入先マスタの単価掛率を使用リストから選択してください"
            Case 63    '棚卸評価法
                lblSetumei.Text = "【棚卸評価法】在庫金額の計算方法をリストから選択してください"
            Case 65    '売上原価計算法
                lblSetumei.Text = "【売上原価計算法】売上原価の計算方法をリストから選択してください"
            Case 67    '予定数量管理要否
                lblSetumei.Text = "【予定数量管理要否】受注/売上入力で償却予定数量を超えたときに警告を表示する場合は「必要」を選択してください"
            Case 68    '償却予定数量
                lblSetumei.Text = "【償却予定数量】予定数量管理をしている場合この数量を超えると警告メッセージが表示されます"
            Case 70    '単価区分
                lblSetumei.Text = "【単価区分】初期設定される単価区分をリストから選択してください"
            Case 71, 72  '主得意先
                lblSetumei.Text = "【得意先】この商品の主得意先です。検索に利用できます"
            Case 73, 74   '主仕入先
                lblSetumei.Text = "【仕入先】この商品の主仕入先です。検索に利用できます"

            Case 80  '標準原価単価
                lblSetumei.Text = "【標準原価単価】売上原価計算法で標準原価を選択していると初期設定されます。棚卸評価法で標準原価を選択していると採用されます"
            Case 81  '標準原価ケース単価
                lblSetumei.Text = "【標準原価ｹｰｽ単価】売上原価計算法で標準原価を選択していると初期設定されます。棚卸評価法で標準原価を選択していると採用されます"
            Case 82, 83  '標準売上単価
                lblSetumei.Text = "【標準売上単価】得意先マスタ、仕入先マスタで単価種類に標準売上単価を指定している場合初期設定されます"
            Case 84, 85  '標準売上ケース単価
                lblSetumei.Text = "【標準売上ｹｰｽ単価】得意先マスタ、仕入先マスタで単価種類に標準売上単価を指定している場合初期設定されるｹｰｽ単価です"
            Case 86, 87  '売上単価１
                lblSetumei.Text = "【売上単価１】得意先マスタで単価種類に売上単価１を指定している場合初期設定されます"
            Case 88, 89  '売上単価2
                lblSetumei.Text = "【売上単価２】得意先マスタで単価種類に売上単価２を指定している場合初期設定されます"
            Case 90, 91  '売上単価3
                lblSetumei.Text = "【売上単価３】得意先マスタで単価種類に売上単価３を指定している場合初期設定されます"
            Case 92, 93  '売上単価4
                lblSetumei.Text = "【売上単価４】得意先マスタで単価種類に売上単価４を指定している場合初期設定されます"
            Case 94, 95  '仕入単価1
                lblSetumei.Text = "【標準仕入単価】仕入先マスタで単価種類に標準仕入単価を指定している場合初期設定されます"

            ' Each remark column reads its own text box (txtBikou, txtBikou2, txtBikou3), so the
            ' three limits can differ from one another.
            Case 98  '備考１
                lblSetumei.Text = "【備考】全角" & txtBikou.MaxLength / 2 & "文字、半角" & txtBikou.MaxLength & "文字まで指定できます"
            Case 99  '備考2
                lblSetumei.Text = "【備考】全角" & txtBikou2.MaxLength / 2 & "文字、半角" & txtBikou2.MaxLength & "文字まで指定できます"
            Case 100  '備考3
                lblSetumei.Text = "【備考】全角" & txtBikou3.MaxLength / 2 & "文字、半角" & txtBikou3.MaxLength & "文字まで指定できます"

            Case 101  '画像
                lblSetumei.Text = "【画像】画像パスまたは画像URLを指定します"
            Case 102, 103  '使用区分
                lblSetumei.Text = "【使用区分】「使用しない」にすると伝票入力時や検索時に表示されません"
            Case 104  '完成品/ｾｯﾄ品
                lblSetumei.Text = "【完成品/ｾｯﾄ品】構成品登録で完成品またはｾｯﾄ品として登録されている場合は表示されます。商品登録では変更できません"
            Case 105  '登録日時
                lblSetumei.Text = "【登録日時】登録日時です"
            Case 106  '更新日時
                lblSetumei.Text = "【更新日時】最終更新日時です"
            Case 107  '登録担当者
                lblSetumei.Text = "【登録担当者】このデータを登録した担当者のコードです"
            Case 108  '更新回数
                lblSetumei.Text = "【更新回数】更新された回数です"

            ' Indexes with no case, such as 1, 9, 12, 22 to 27 and anything above 108, land here.
            ' Setting an empty string keeps the previous column's help from staying on screen.
            Case Else
                lblSetumei.Text = ""
        End Select

    End Sub


End Class
