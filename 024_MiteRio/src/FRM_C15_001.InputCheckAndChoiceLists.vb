' Validates the edited rows of the spdMain settings grid and builds the value/name choice lists
' that the settings combo boxes use. FncErrCheck reads the sheet twice. The first pass collects
' the four range bounds by the key in column 0. The second pass checks only rows whose column 4
' differs from column 2, and the log-retention textbox is checked last. The first failure opens
' the editor on that grid cell or shows a message, and the method returns -255. MakeSentakuList
' fills shared lists in MDL_C15_Main, partly with fixed entries and partly from the tax master.
' SetComboItem copies one such list into a combo, with the name as the text and the value as the
' Tag.
Option Explicit On

Partial Public Class FRM_C15_001
    Inherits FRM_COM01_001

    ''' <summary>
    '''     チェック処理 (Fnction)</summary>
    ''' <returns>
    '''     0    =OK        ：チェックOK</returns>
    ''' <remarks>
    ''' </remarks>
    Private Function FncErrCheck() As Integer
        ' Whatever text is left here when Finally runs is shown in a message box; an empty string
        ' means nothing is shown.
        Dim strMessage As String = ""
        Dim intRow As Integer  'Loop用
        ' These stay -1 unless a grid check fails; Finally moves the editor only when both are
        ' set, so exceptions and textbox errors never move focus.
        Dim intActiveRow As Integer = -1
        Dim intActiveCol As Integer = -1
        Dim strKoumoku As String
        Dim strData As String
        ' -255 survives every Exit Try and every exception; only the final statement of the Try
        ' block sets 0.
        Dim RtnInteger As Integer = -255

        Try


            ' The bounds are compared as strings, not as dates, so the ordering holds only when
            ' both values share one width and layout. An empty From never fails the check, while
            ' an empty To fails against any non-empty From.
            Dim datFrom_F As String  '入力可能年月FROM
            Dim datTo_F As String    '入力可能年月To
            Dim datFrom_J As String  '入力[受渡可能月FROM
            Dim datTo_J As String    '入力[受渡可能月To

            With spdMain.ActiveSheet
                datFrom_F = ""
                datTo_F = ""
                datFrom_J = ""
                datTo_J = ""

                ' This pass must finish before the checking pass, because a range check on either
                ' bound's row needs both values, whichever row comes first in the sheet.
                For intRow = 0 To .RowCount - 1
                    ' Column 0 holds the setting key that both Select blocks switch on.
                    strKoumoku = .Cells(intRow, 0).Text

                    Select Case strKoumoku

                        Case "INP_MIN_YMD"
                            datFrom_F = .Cells(intRow, 4).Text

                        Case "INP_MAX_YMD"
                            datTo_F = .Cells(intRow, 4).Text

                        Case "INP_MIN_YMD_JYUHTU"
                            datFrom_J = .Cells(intRow, 4).Text

                        Case "INP_MAX_YMD_JYUHTU"
                            datTo_J = .Cells(intRow, 4).Text

                    End Select
                Next

                ' Rows whose column 4 text equals column 2 are skipped entirely, so an unchanged
                ' row is never re-validated here.
                For intRow = 0 To .RowCount - 1
                    If .Cells(intRow, 2).Text <> .Cells(intRow, 4).Text Then
                        strKoumoku = .Cells(intRow, 0).Text
                        strData = .Cells(intRow, 4).Text

                        Select Case strKoumoku

                            ' Worked cases: "0399" gives month 3 and day text "99", which is
                            ' accepted. "0230" gives day 30, which is outside 1–27 and not "99",
                            ' so it is rejected. "1315" is rejected on the month.
                            Case "KESSAN_MD"
                                If strData = "" Then
                                    '「決算月日を入力してください」
                                    strMessage = "決算月日を指定してください"
                                    intActiveRow = intRow
                                    ' The editor is opened on column 3 even though the value was
                                    ' read from column 4; every grid error in this method targets
                                    ' column 3.
                                    intActiveCol = 3
                                    ' Exit Try jumps straight to Finally, so the remaining rows
                                    ' and the textbox check are skipped and only the first error
                                    ' is reported.
                                    Exit Try
                                ElseIf Not (CInt(Microsoft.VisualBasic.Left(strData, 2)) >= 1 And CInt(Microsoft.VisualBasic.Left(strData, 2)) <= 12) Then
                                    strMessage = "決算月日はmmddの形式で指定してください。月部分は01～12が指定できます(例：1月15日の場合0115、3月末の場合0399）"
                                    intActiveRow = intRow
                                    intActiveCol = 3
                                    Exit Try
                                ElseIf Not (CInt(Microsoft.VisualBasic.Mid(strData, 3)) >= 1 And CInt(Microsoft.VisualBasic.Mid(strData, 3)) <= 27) And Microsoft.VisualBasic.Mid(strData, 3) <> "99" Then
                                    strMessage = "決算月日はmmddの形式で指定してください。日部分は01～27,99が指定できます(例：1月15日の場合0115、3月末の場合0399）"
                                    intActiveRow = intRow
                                    intActiveCol = 3
                                    Exit Try
                                End If

                            Case "ZEI_SANSYUTU"
                                ' This notice is informational and shows on every check pass in
                                ' which this row differs from column 2. It appears before the
                                ' blank default is applied, and validation continues after it.
                                System.Windows.Forms.MessageBox.Show("赤黒仕訳ありで会計連動をしている場合、税算出法を変更すると変更前に登録した" _
                                & vbCrLf & "伝票を修正・削除した時に会計側と消費税の不一致が発生する場合があります。" _
                                & vbCrLf & "ご注意ください",
                                        "運用設定",
                                        System.Windows.Forms.MessageBoxButtons.OK,
                                        System.Windows.Forms.MessageBoxIcon.Information)

                                ' A blank entry puts the default into column 4, the value saved.
                                If strData = "" Then
                                    ' The default is written back into the grid during validation,
                                    ' so a blank entry leaves the sheet holding "ZEIKIN" after the
                                    ' check.
                                    .Cells(intRow, 4).Text = "ZEIKIN"
                                End If

                            Case "TAX_LAST_LINE_NO"
                                If strData = "" Then
                                    ' A blank entry likewise becomes "256" in column 4 as a side
                                    ' effect of checking.
                                    .Cells(intRow, 4).Text = "256"
                                End If

                            ' Both bound rows carry the same test, so the error is raised on
                            ' whichever bound was edited, and the cursor lands on that row.
                            Case "INP_MIN_YMD"
                                If datFrom_F > datTo_F Then
                                    strMessage = "入力可能年月日の範囲が正しくありません"
                                    intActiveRow = intRow
                                    intActiveCol = 3
                                    Exit Try
                                End If

                            Case "INP_MAX_YMD"
                                If datFrom_F > datTo_F Then
                                    strMessage = "入力可能年月日の範囲が正しくありません"
                                    intActiveRow = intRow
                                    intActiveCol = 3
                                    Exit Try
                                End If

                            ' This is the same pair test for the second range, using the values
                            ' collected in the first pass.
                            Case "INP_MIN_YMD_JYUHTU"
                                If datFrom_J > datTo_J Then
                                    strMessage = "入力可能年月日の範囲が正しくありません"
                                    intActiveRow = intRow
                                    intActiveCol = 3
                                    Exit Try
                                End If

                            Case "INP_MAX_YMD_JYUHTU"
                                If datFrom_J > datTo_J Then
                                    strMessage = "入力可能年月日の範囲が正しくありません"
                                    intActiveRow = intRow
                                    intActiveCol = 3
                                    Exit Try
                                End If
                        End Select
                    End If
                Next
            End With

            'ログ保持期間1～12
            If IsNumeric(txtOpelogSaveMo.Text) = False Then
                ' IsNumeric accepts decimal text, and CInt below rounds it, so "12.4" becomes 12
                ' and passes both checks.
                strMessage = "ログ保持期間は1～12の整数で入力してください"
                ' No grid cell is recorded for textbox errors, so Finally only shows the message.
                Exit Try
            End If

            ' Or evaluates both CInt calls; the text has already passed IsNumeric, so the
            ' conversion is only reached for numeric text.
            If (CInt(txtOpelogSaveMo.Text) < 1 Or CInt(txtOpelogSaveMo.Text) > 12) Then
                strMessage = "ログ保持期間月数は1～12の範囲で入力してください"
                Exit Try
            End If

            'チェックOK
            RtnInteger = 0

        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method itself, so the message gets this form's
            ' type name and "FncErrCheck" appended.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMessage = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            ' For grid errors the form is re-enabled and spdMain focused before ShowEditor, so the
            ' editor opens on the offending cell before the message appears.
            If intActiveRow <> -1 And intActiveCol <> -1 Then
                Me.Enabled = True
                Me.ActiveControl = spdMain
                Call ShowEditor(intActiveRow, intActiveCol)
                If strMessage <> "" Then
                    ' システムエラーメッセージ 表示
                    System.Windows.Forms.MessageBox.Show(strMessage, "運用設定",
                                           MessageBoxButtons.OK,
                                           MessageBoxIcon.Exclamation)
                    ' Clearing the text stops the second block below from showing the same message
                    ' again.
                    strMessage = ""
                End If
            End If
            ' This block runs for textbox errors and caught exceptions, which have text but no
            ' cell to select.
            If strMessage <> "" Then    ' システムエラーメッセージ 表示
                System.Windows.Forms.MessageBox.Show(strMessage, "運用設定",
                                       MessageBoxButtons.OK,
                                       MessageBoxIcon.Exclamation)
            End If
        End Try

        ' Callers get 0 when every check passed and -255 for any check failure or exception.
        Return RtnInteger
    End Function

    ''' <summary>
    '''     選択リスト生成</summary>
    Private Sub MakeSentakuList()
        Dim listColValue As New List(Of MstDef.gtypValList)   'カラム用
        ' One work variable is reused for every entry; both value and nm are reassigned before
        ' each Add, so no entry takes a field from the previous one.
        Dim objWkVal As MstDef.gtypValList
        Dim strRetMsg As String = ""
        Dim listKazeiHd As List(Of CLS_M01_Kazei.gtypKazeiHd)  '課税取引データ

        '■税計算区分
        With MDL_C15_Main.m_listZeiSansyutu
            ' Each list is cleared before it is filled, so calling this method again rebuilds the
            ' lists rather than appending duplicates.
            .Clear()
            '0=一括計算、1=調整計算
            objWkVal.value = 0
            objWkVal.nm = "一括税"
            .Add(objWkVal)
            objWkVal.value = 1
            objWkVal.nm = "調整税"
            .Add(objWkVal)
        End With

        '■税計算区分
        With MDL_C15_Main.m_listZeiKeisan
            .Clear()
            '0=請求(支払)額外税、1=伝票毎内税、2=伝票毎外税、3=伝票明細毎外税、9=税計算なし
            objWkVal.value = 0
            objWkVal.nm = "請求(支払)時外税"
            .Add(objWkVal)
            ' Entries are added in display order 0, 2, 1, 3, 9, not in value order. The second
            ' combo item therefore carries value 2, and SetComboItem keeps the value in Tag rather
            ' than relying on the index.
            objWkVal.value = 2
            objWkVal.nm = "伝票毎外税"
            .Add(objWkVal)
            objWkVal.value = 1
            objWkVal.nm = "伝票毎内税"
            .Add(objWkVal)
            objWkVal.value = 3
            objWkVal.nm = "伝票明細毎外税"
            .Add(objWkVal)
            objWkVal.value = 9
            objWkVal.nm = "税計算なし"
            .Add(objWkVal)
        End With

        '■課税取引区分、非課税取引区分(売上・仕入)
        MDL_C15_Main.m_listKazeiUriCd.Clear()
        ' All four master-driven lists are emptied together before the master is read, so a reload
        ' never mixes old and new codes.
        MDL_C15_Main.m_listHikziUriCd.Clear()
        MDL_C15_Main.m_listKazeiSirCd.Clear()
        MDL_C15_Main.m_listHikziSirCd.Clear()
        listKazeiHd = New List(Of CLS_M01_Kazei.gtypKazeiHd)
        ' The master rows come back in listKazeiHd. strRetMsg is not examined afterward, so the
        ' loop uses whatever rows the list holds, and none if it is empty.
        MDL_C15_Main.m_clsKazei.GetMstLst(listKazeiHd, True, strRetMsg, True)

        For iCnt As Integer = 0 To listKazeiHd.Count - 1
            ' ZEIBUN 1 rows go to both sales lists and ZEIBUN 2 rows to both purchase lists; any
            ' other ZEIBUN is skipped. The taxable and non-taxable lists of each side end up with
            ' identical candidates.
            If listKazeiHd(iCnt).ZEIBUN = 1 Then         '売上
                objWkVal.value = listKazeiHd(iCnt).KAZEI
                objWkVal.nm = listKazeiHd(iCnt).KAZEI_RM
                MDL_C15_Main.m_listKazeiUriCd.Add(objWkVal)
                MDL_C15_Main.m_listHikziUriCd.Add(objWkVal)
            ElseIf listKazeiHd(iCnt).ZEIBUN = 2 Then       '仕入
                objWkVal.value = listKazeiHd(iCnt).KAZEI
                objWkVal.nm = listKazeiHd(iCnt).KAZEI_RM
                MDL_C15_Main.m_listKazeiSirCd.Add(objWkVal)
                MDL_C15_Main.m_listHikziSirCd.Add(objWkVal)
            End If
        Next

        '■入力担当者区分
        With MDL_C15_Main.m_listInpTanKbn
            .Clear()
            '0=マスター設定担当者、1=ログイン担当者
            objWkVal.value = 0
            objWkVal.nm = "マスター設定担当者"
            .Add(objWkVal)
            objWkVal.value = 1
            objWkVal.nm = "ログイン担当者"
            .Add(objWkVal)
        End With

        '■有効在庫区分
        With MDL_C15_Main.m_listYukoZaikoKbn
            .Clear()
            '0=含まない、1=含む
            objWkVal.value = 0
            objWkVal.nm = "含まない"
            .Add(objWkVal)
            objWkVal.value = 1
            objWkVal.nm = "含む"
            .Add(objWkVal)
        End With

        '■得意先別商品単価使用区分
        With MDL_C15_Main.m_listTokhinTankaKbn
            .Clear()
            '0=使用しない、1=得意先別商品単価を使用する $02
            objWkVal.value = 0
            objWkVal.nm = "使用しない"
            .Add(objWkVal)
            objWkVal.value = 1
            objWkVal.nm = "得意先別商品単価を使用する"   '得意先別商品単価を使用する
            .Add(objWkVal)
            objWkVal.value = 2
            objWkVal.nm = "数量別売上単価を使用する"    '数量別売上単価を使用する $01
            .Add(objWkVal)
        End With

        '■仕入先別商品単価使用区分
        With MDL_C15_Main.m_listSirhinTankaKbn
            .Clear()
            '0=使用しない、1=仕入先別商品単価を使用する
            objWkVal.value = 0
            objWkVal.nm = "使用しない"
            .Add(objWkVal)
            objWkVal.value = 1
            objWkVal.nm = "仕入先別商品単価を使用する"  '仕入先別商品単価を使用する
            .Add(objWkVal)
        End With

        '■棚卸方法
        With MDL_C15_Main.m_listTanaHou
            .Clear()
            '標準原価(0)、最終仕入(1)、倉庫別移動平均(12)
            objWkVal.value = 0
            objWkVal.nm = "標準原価"
            .Add(objWkVal)
            objWkVal.value = 1
            objWkVal.nm = "最終仕入"
            .Add(objWkVal)
            ' The third method is stored as 12, not 2, so the item index and the stored value
            ' differ here.
            objWkVal.value = 12                          '$05倉庫別移動平均は「12」
            objWkVal.nm = "倉庫別移動平均"
            .Add(objWkVal)
        End With

        '■最終仕入単価の計算方法 $09
        With MDL_C15_Main.m_listCalcLastSirTnk
            .Clear()
            '入力単価、計算値
            objWkVal.value = 0
            objWkVal.nm = "明細入力単価"
            .Add(objWkVal)
            objWkVal.value = 1
            objWkVal.nm = "計算値"
            .Add(objWkVal)
        End With

        '■原価方法
        With MDL_C15_Main.m_listGenkaHou
            .Clear()
            '標準原価(0)、最終仕入(1)、倉庫別移動平均(12)
            objWkVal.value = 0
            objWkVal.nm = "標準原価"
            .Add(objWkVal)
            objWkVal.value = 1
            objWkVal.nm = "最終仕入"
            .Add(objWkVal)
            ' This matches the stock-take list above, including the value 12 for the third entry.
            objWkVal.value = 12                        '$05倉庫別移動平均は「12」
            objWkVal.nm = "倉庫別移動平均"
            .Add(objWkVal)
        End With

        '■在庫基準
        With MDL_C15_Main.m_listZaikoKjn
            .Clear()
            '0=伝票発行日、1=配達（入出荷）日
            objWkVal.value = 0
            objWkVal.nm = "伝票発行日"
            .Add(objWkVal)
            objWkVal.value = 1
            objWkVal.nm = "配達(入出荷)日"
            .Add(objWkVal)
        End With

        '■金額初期値
        With MDL_C15_Main.m_listKnskInitJigyou
            ' Each of these lists offers "no filter" as value 0, followed by the narrowing options
            ' as 1 and 2.
            .Clear()
            '0=絞り込みなし、1=ログイン事業所
            objWkVal.value = 0
            objWkVal.nm = "絞り込みなし"
            .Add(objWkVal)
            objWkVal.value = 1
            objWkVal.nm = "ログイン担当者の事業所"
            .Add(objWkVal)
        End With
        With MDL_C15_Main.m_listKnskInitUriNounyu
            .Clear()
            '0=絞り込みなし、1=事業所で絞込み、2=得意先で絞り込み
            objWkVal.value = 0
            objWkVal.nm = "絞り込みなし"
            .Add(objWkVal)
            objWkVal.value = 1
            objWkVal.nm = "事業所で絞込み"
            .Add(objWkVal)
            objWkVal.value = 2
            objWkVal.nm = "得意先で絞込み"
            .Add(objWkVal)
        End With
        With MDL_C15_Main.m_listKnskInitUriHin
            .Clear()
            '0=絞り込みなし、1=事業所で絞込み、2=得意先で絞り込み
            objWkVal.value = 0
            objWkVal.nm = "絞り込みなし"
            .Add(objWkVal)
            objWkVal.value = 1
            objWkVal.nm = "事業所で絞込み"
            .Add(objWkVal)
            objWkVal.value = 2
            objWkVal.nm = "得意先で絞込み"
            .Add(objWkVal)
        End With
        With MDL_C15_Main.m_listKnskInitSirChokuso
            .Clear()
            '0=絞り込みなし、1=事業所で絞込み、2=仕入先で絞り込み
            objWkVal.value = 0
            objWkVal.nm = "絞り込みなし"
            .Add(objWkVal)
            objWkVal.value = 1
            objWkVal.nm = "事業所で絞込み"
            .Add(objWkVal)
            objWkVal.value = 2
            objWkVal.nm = "仕入先で絞込み"
            .Add(objWkVal)
        End With
        With MDL_C15_Main.m_listKnskInitSirHin
            .Clear()
            '0=絞り込みなし、1=事業所で絞込み、2=仕入先で絞り込み
            objWkVal.value = 0
            objWkVal.nm = "絞り込みなし"
            .Add(objWkVal)
            objWkVal.value = 1
            objWkVal.nm = "事業所で絞込み"
            .Add(objWkVal)
            objWkVal.value = 2
            objWkVal.nm = "仕入先で絞込み"
            .Add(objWkVal)
        End With

        '■小数桁数
        With MDL_C15_Main.m_listSyosuKeta
            .Clear()
            ' Here value receives CStr text ("0" to "4") instead of a numeric literal, and nm
            ' shows the same digits.
            objWkVal.value = CStr(0)
            objWkVal.nm = CStr(0)
            .Add(objWkVal)
            objWkVal.value = CStr(1)
            objWkVal.nm = CStr(1)
            .Add(objWkVal)
            objWkVal.value = CStr(2)
            objWkVal.nm = CStr(2)
            .Add(objWkVal)
            objWkVal.value = CStr(3)
            objWkVal.nm = CStr(3)
            .Add(objWkVal)
            objWkVal.value = CStr(4)
            objWkVal.nm = CStr(4)
            .Add(objWkVal)
        End With

        '■周期発注回数 
        With MDL_C15_Main.m_listPrdKaisoCount
            .Clear()
            ' These offer counts "1" to "5", again assigned as text for both value and name.
            objWkVal.value = CStr(1)
            objWkVal.nm = CStr(1)
            .Add(objWkVal)
            objWkVal.value = CStr(2)
            objWkVal.nm = CStr(2)
            .Add(objWkVal)
            objWkVal.value = CStr(3)
            objWkVal.nm = CStr(3)
            .Add(objWkVal)
            objWkVal.value = CStr(4)
            objWkVal.nm = CStr(4)
            .Add(objWkVal)
            objWkVal.value = CStr(5)
            objWkVal.nm = CStr(5)
            .Add(objWkVal)
        End With

        '■する・しない(0:しない  1:する)台帳履歴でのコメントの改行有無
        With MDL_C15_Main.m_listSuruSinai
            .Clear()
            ' Value 0 means "no" and 1 means "yes", both assigned as text.
            objWkVal.value = CStr(0)
            objWkVal.nm = "しない"
            .Add(objWkVal)
            objWkVal.value = CStr(1)
            objWkVal.nm = "する"
            .Add(objWkVal)
        End With

        '■重複チェック区分
        With MDL_C15_Main.m_listCheck3Type
            .Clear()
            ' This gives three levels: 0 means no check, 1 a warning and 2 an error.
            objWkVal.value = 0
            objWkVal.nm = "しない"
            .Add(objWkVal)
            objWkVal.value = 1
            objWkVal.nm = "警告"
            .Add(objWkVal)
            objWkVal.value = 2
            objWkVal.nm = "エラー"
            .Add(objWkVal)
        End With

        '-- 入金照合画面 --
        '■FB入金フォーマット
        With MDL_C15_Main.m_listFbNyukinFormat
            ' These two-entry lists feed the payment-matching options, with 0 and 1 as values.
            .Clear()
            objWkVal.value = 0
            objWkVal.nm = "入出金明細"
            .Add(objWkVal)
            objWkVal.value = 1
            objWkVal.nm = "振込入金明細"
            .Add(objWkVal)
        End With
        '■FB入金検索方法
        With MDL_C15_Main.m_listFbNyukinSearch
            .Clear()
            objWkVal.value = 0
            objWkVal.nm = "振込依頼人名"
            .Add(objWkVal)
            objWkVal.value = 1
            objWkVal.nm = "口座情報"
            .Add(objWkVal)
        End With

    End Sub

    ''' <summary>
    ''' コンボボックス要素取得</summary>
    ''' <param name="PI_List">項目候補リスト</param>
    ''' <param name="PO_Cbo">コンボボックス</param>
    ''' <remarks></remarks>
    Private Sub SetComboItem(ByRef PI_List As List(Of MstDef.gtypValList), ByRef PO_Cbo As Ctl_GcColorCombo)
        Dim iCnt As Integer
        Dim objSubItem As GrapeCity.Win.Editors.SubItem
        Dim objItem As GrapeCity.Win.Editors.ListItem
        ' The combo is cleared first, so after the loop its items match the list one-to-one and in
        ' the same order. An empty list leaves the combo empty.
        PO_Cbo.Items.Clear()
        For iCnt = 0 To PI_List.Count - 1
            ' Only nm becomes visible text; value is never displayed.
            objSubItem = New GrapeCity.Win.Editors.SubItem(PI_List(iCnt).nm, "", ContentAlignment.MiddleLeft, False, True)
            objItem = New GrapeCity.Win.Editors.ListItem(objSubItem)
            PO_Cbo.Items.Add(objItem)
            ' The Tag is set on the item just added, the last one, which keeps value with its
            ' item; code reading a selection should use Tag, since values such as 2 or 12 do not
            ' equal the item index.
            PO_Cbo.Items.Item(PO_Cbo.Items.Count - 1).Tag = PI_List(iCnt).value
        Next
    End Sub

End Class
