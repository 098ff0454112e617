' Checks the rows of the customer master spread before a save, stopping at the first problem it
' finds. FncErrCheckItiran walks the sheet row by row and applies field, billing, tax, credit,
' account-transfer and collection-method rules to new rows and to changed existing rows. Along the
' way it collects each row's accounting-link code in a list. ErrCheckItiranYayoiHjo and
' ErrCheckItiranBugyoTorisk use that list to look for clashes with earlier rows, and they also
' check the database. The two helpers share the m_targetHjo field with the FindSameHjoIdx
' predicate, so the field must be set before each search. On an error the focus moves to the
' offending cell, and the message is shown from the Finally blocks.
Option Explicit On
Option Strict On

Imports MiteRio.MDL_M32_Main
Imports MiteRio.CLS_M32_Toksk

Partial Public Class CustomerMasterForm
    Inherits FRM_COM01_001

#Region "スプレッドカラム"
#End Region

#Region "ふくろうBtoBオプションあり事業者検索用クラス"

#End Region

#Region "エラーチェック一覧"
    ''' <summary>
    ''' エラーチェック
    ''' </summary>
    ''' <returns>0:正常 0以外:失敗</returns>
    ''' <remarks>保存確認時に実行</remarks>
    Private Function FncErrCheckItiran() As Integer

        ' Holds the text shown to the user. It is also passed to the lookup calls, which can fill
        ' it with their own text. Whatever is still in it when the Finally block runs is shown
        ' once.
        Dim strMsg As String = ""

        ' Both values stay -1 until a check fails on a specific cell. The Finally block focuses a
        ' cell only when both have been set.
        Dim intErrRow As Integer = -1
        Dim intErrCol As Integer = -1
        Dim FncRtn As Integer
        Dim ReadRowCnt As Integer
        Dim blnChg As Boolean
        Dim blnDel As Boolean

        ' Codes of new rows that have already passed their checks in this pass, so a repeated code
        ' is reported on the later row.
        Dim strCdList As New List(Of String)
        Dim clsToksk As New CLS_M32_Toksk(FK01.gcnnMain)

        ' Code and row pairs for the accounting-link code of each checked new or changed row,
        ' added in grid order. Because a row is added before its own helper check runs, a clash is
        ' found only against rows above it.
        Dim hjoList As New List(Of hjoCheck)

        ' Any Exit Try before the success line, and any exception, returns -255.
        FncErrCheckItiran = -255 'とりあえず例外

        ' A single object is reused for the BtoB lookup of every changed row.
        Dim BtoBSiyoObj As New BtoBSiyoChechk()

        Try

            With spdMaster.ActiveSheet
                ' The loop ends at RowCount - 2, so the last sheet row is never checked.
                For ReadRowCnt = 0 To .RowCount - 2

                    blnChg = False
                    blnDel = False

                    ' An empty m_trkCol cell marks a new row. Any text there means the row is an
                    ' existing record.
                    Select Case .Cells(ReadRowCnt, m_trkCol).Text
                        Case ""
                            '--------------------------------
                            '登録
                            '--------------------------------

                            If CBool(.Cells(ReadRowCnt, m_delCol).Value) = False Then

                                blnChg = True

                                '得意先コード
                                If .Cells(ReadRowCnt, m_cdCol).Text = "" Then
                                    strMsg = "得意先ｺｰﾄﾞを入力して下さい。"
                                    intErrRow = ReadRowCnt
                                    intErrCol = m_cdCol
                                    Exit Try
                                ' This exact code is refused for new rows. Only the untrimmed text
                                ' is compared.
                                ElseIf .Cells(ReadRowCnt, m_cdCol).Text = "99999999999999" Then
                                    strMsg = "99999999999999 はシステムで使用するため登録できません"
                                    intErrRow = ReadRowCnt
                                    intErrCol = m_cdCol
                                    Exit Try
                                Else
                                    '既に登録されている得意先か？
                                    FncRtn = clsToksk.GetOneToksk(.Cells(ReadRowCnt, m_cdCol).Text, strMsg, MstDef.defFindSiyoKbn.All)
                                    If FncRtn < 0 Then
                                        Exit Try
                                    ElseIf FncRtn = 0 Then

                                        strMsg = "指定されたｺｰﾄﾞは既に登録されています。" &
                                                 vbCrLf & "同じｺｰﾄﾞで登録する事は出来ません。" &
                                                 vbCrLf & vbCrLf & "画面に同じｺｰﾄﾞの得意先が表示されていない場合は検索条件に一致しないため表示されていないか、" &
                                                 vbCrLf & "他の端末で登録された可能性があります。" &
                                                 vbCrLf & "検索条件を確認後、表示ボタンをクリックして再表示してください。"
                                        intErrRow = ReadRowCnt
                                        intErrCol = m_cdCol
                                        Exit Try
                                    End If

                                    ' A result of -100 means a code differing only in letter case
                                    ' is registered. Other negative results exit with whatever
                                    ' message the callee set, and no cell is focused.
                                    FncRtn = m_clsToksk.CheckCd_Lower(.Cells(ReadRowCnt, m_cdCol).Text, strMsg)
                                    If FncRtn < 0 Then
                                        If FncRtn = -100 Then
                                            strMsg = "大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません"
                                            intErrRow = ReadRowCnt
                                            intErrCol = m_cdCol
                                        End If

                                        Exit Try
                                    End If

                                    '------------------
                                    '同画面での重複
                                    '------------------

                                    For i As Integer = 0 To strCdList.Count - 1
                                        ' List entries are trimmed and lowercased, while the cell
                                        ' text is only lowercased. So a row "AB" followed by a row
                                        ' "ab" rejects the second row.
                                        If strCdList(i).Trim.ToLower = .Cells(ReadRowCnt, m_cdCol).Text.ToLower Then

                                            strMsg = "指定されたｺｰﾄﾞの前に同じｺｰﾄﾞが指定されています。" &
                                                    vbCrLf & "同じｺｰﾄﾞで登録する事は出来ません。"
                                            intErrRow = ReadRowCnt
                                            intErrCol = m_cdCol

                                            Exit Try
                                        End If
                                    Next

                                    ' The code is added only after every code check has passed, so
                                    ' a rejected row never blocks later rows.
                                    strCdList.Add(.Cells(ReadRowCnt, m_cdCol).Text)
                                End If

                                '取引先コード重複チェック
                                '弥生補助コード
                                If m_canUseYayoi Or m_canUseBugyo_i Or m_canUseDaijin Then
                                    Dim newHjo As New hjoCheck

                                    If m_canUseYayoi Then
                                        newHjo.hjoCd = .Cells(ReadRowCnt, 86).Text
                                    ElseIf m_canUseBugyo_i Then
                                        newHjo.hjoCd = .Cells(ReadRowCnt, 87).Text
                                    Else
                                        newHjo.hjoCd = .Cells(ReadRowCnt, 88).Text
                                    End If

                                    newHjo.rowIdx = ReadRowCnt

                                    hjoList.Add(newHjo)
                                End If

                            End If

                        ' An existing row is checked only when it is not marked deleted and its
                        ' change flag is 1. Deleted or unchanged existing rows skip every check,
                        ' including the common ones below.
                        Case Else
                            '--------------------------------
                            '更新
                            '--------------------------------


                            If CBool(.Cells(ReadRowCnt, m_delCol).Value) = False Then
                                '削除チェックなし

                                If CInt(.Cells(ReadRowCnt, m_chgCol).Value) = 1 Then
                                    '変更あり

                                    blnChg = True


                                    ' Column 36 = 0 means this customer is not used as a billing
                                    ' target. FncCheckOyaSiyo returns -100 when other customers
                                    ' still name it as their billing target, and fills
                                    ' strBefUseTok with them.
                                    If CInt(.Cells(ReadRowCnt, 36).Value) = 0 Then
                                        '請求先として使用しない場合

                                        Dim strBefUseTok As String = ""

                                        FncRtn = m_clsToksk.FncCheckOyaSiyo(.Cells(ReadRowCnt, 2).Text, strBefUseTok, strMsg)

                                        If FncRtn < 0 Then
                                            If FncRtn = -100 Then

                                                strMsg = "この得意先は" & vbCrLf & strBefUseTok & vbCrLf & "で請求先に指定されています" & vbCrLf &
                                                         "他の得意先から請求先に指定されている場合は請求先として「使用しない」にはできません"

                                                intErrRow = ReadRowCnt
                                                intErrCol = m_cdCol
                                            End If
                                            Exit Try
                                        End If
                                    End If

                                    If m_canUseYayoi Or m_canUseBugyo_i Or m_canUseDaijin Then
                                        Dim newHjo As New hjoCheck

                                        If m_canUseYayoi Then
                                            newHjo.hjoCd = .Cells(ReadRowCnt, 86).Text
                                        ElseIf m_canUseBugyo_i Then
                                            newHjo.hjoCd = .Cells(ReadRowCnt, 87).Text
                                        ElseIf m_canUseDaijin Then
                                            newHjo.hjoCd = .Cells(ReadRowCnt, 88).Text
                                        End If

                                        newHjo.rowIdx = ReadRowCnt

                                        hjoList.Add(newHjo)

                                    End If

                                    ' The query is deferred and runs in the For Each below. It
                                    ' matches the row's code in column 2 against entries whose
                                    ' SiyoKbn is True.
                                    Dim BtoBTokskCheck = From BtoBTokskCheck1 In m_BtoBCheckList
                                                         Where BtoBTokskCheck1.TokskCd = .Cells(ReadRowCnt, 2).Text And
                                                               BtoBTokskCheck1.SiyoKbn = True

                                    ' The object is reset before each lookup. If several entries
                                    ' match, the last one assigned is used.
                                    BtoBSiyoObj.Initialize()

                                    For Each BtoBOne In BtoBTokskCheck
                                        BtoBSiyoObj = BtoBOne
                                    Next

                                    ' A confirmation is asked only when the entry has a BtoB user
                                    ' code and either name column differs from its stored old
                                    ' value.
                                    If BtoBSiyoObj.BtoBUserTokskCd <> "" AndAlso (BtoBSiyoObj.OldNm1 <> .Cells(ReadRowCnt, 3).Text _
                                      Or BtoBSiyoObj.OldNm2 <> .Cells(ReadRowCnt, 4).Text) Then

                                        ' No is the default button. On No, the cursor goes to
                                        ' column 3 when the first name changed, otherwise to
                                        ' column 4. No message is shown, because strMsg is still
                                        ' empty.
                                        If MessageBox.Show("当得意先（ｺｰﾄﾞ " & BtoBSiyoObj.TokskCd & " は、ふくろうBtoBオプションの得意先として使用されていますが、得意先名を変更してもよろしいですか？ ", "得意先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                                            If BtoBSiyoObj.OldNm2 <> .Cells(ReadRowCnt, 4).Text Then
                                                intErrRow = ReadRowCnt
                                                intErrCol = 4
                                            End If
                                            If BtoBSiyoObj.OldNm1 <> .Cells(ReadRowCnt, 3).Text Then
                                                intErrRow = ReadRowCnt
                                                intErrCol = 3
                                            End If
                                            Exit Try
                                        End If
                                    End If

                                End If

                            End If

                    End Select

                    ' The common checks below run for new and changed rows. They stop at the first
                    ' failing field, in the order written.
                    If blnChg = True Or blnDel = True Then

                        '通貨
                        If .Cells(ReadRowCnt, 10).Text = "" Then
                            strMsg = "通貨を入力して下さい。"
                            intErrRow = ReadRowCnt
                            intErrCol = 10
                            Exit Try
                        End If

                        '得意先名 
                        If .Cells(ReadRowCnt, m_nmCol).Text = "" Then
                            strMsg = "得意先名を入力して下さい。"
                            intErrRow = ReadRowCnt
                            intErrCol = m_nmCol
                            Exit Try
                        End If

                        '得意先略名 
                        If .Cells(ReadRowCnt, m_rmCol).Text = "" Then
                            strMsg = "得意先略名を入力して下さい。"
                            intErrRow = ReadRowCnt
                            intErrCol = m_rmCol
                            Exit Try
                        End If

                        '営業担当者
                        If .Cells(ReadRowCnt, 24).Text = "" Then
                            strMsg = "営業担当者を入力して下さい。"
                            intErrRow = ReadRowCnt
                            intErrCol = 24
                            Exit Try
                        End If

                        '請求先コード
                        If CInt(.Cells(ReadRowCnt, 36).Value) = 1 Then
                            '請求先として使用
                            '自分を請求先として指定することにする
                            .Cells(ReadRowCnt, 38).Text = .Cells(ReadRowCnt, 2).Text
                        Else
                            '請求先として使用しない
                            If .Cells(ReadRowCnt, 38).Text = "" Then
                                strMsg = "請求先を指定してください。"
                                intErrRow = ReadRowCnt
                                intErrCol = 38
                                Exit Try
                            ElseIf .Cells(ReadRowCnt, 2).Text = .Cells(ReadRowCnt, 38).Text Then
                                strMsg = "請求先として使用する場合は「請求先として使用」で「使用する」を選択してください" & vbCrLf & "別の得意先を請求先にする場合は別コードの得意先を請求先に指定してください"
                                intErrRow = ReadRowCnt
                                intErrCol = 37
                                Exit Try
                            End If
                        End If

                        ' Column 8 = 1 is the overseas setting, which expects column 40 = 2 and
                        ' column 28 = 9. Example: column 40 = 2 and column 28 = 0 brings up the
                        ' prompt, and No focuses column 29. If the user answers Yes, the next
                        ' check rejects that same pair anyway.
                        If CInt(.Cells(ReadRowCnt, 8).Value) = 1 Then
                            If CInt(.Cells(ReadRowCnt, 40).Value) <> 2 OrElse
                                Not CInt(.Cells(ReadRowCnt, 28).Value) = 9 Then
                                If MessageBox.Show("得意先 " & .Cells(ReadRowCnt, 3).Text & " は海外の設定ですが「税処理区分＝税計算なし」「締切形式＝都度」になっていません。よろしいですか？", "得意先登録",
                                MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then

                                    ' The cursor goes to column 41 when column 40 is the mismatch,
                                    ' otherwise to column 29.
                                    If CInt(.Cells(ReadRowCnt, 40).Value) <> 2 Then
                                        intErrRow = ReadRowCnt
                                        intErrCol = 41
                                    Else
                                        '税処理区分
                                        intErrRow = ReadRowCnt
                                        intErrCol = 29
                                    End If
                                    Exit Try
                                End If

                            End If
                        End If

                        ' This is a hard rule with no confirmation: column 40 = 2 together with
                        ' column 28 = 0 is always refused.
                        If CInt(.Cells(ReadRowCnt, 40).Value) = 2 And _
                                CInt(.Cells(ReadRowCnt, 28).Value) = 0 Then
                            strMsg = "都度請求の場合、税処理区分で請求時外税は選択できません"
                            intErrRow = ReadRowCnt
                            intErrCol = 29
                            Exit Try
                        End If

                        ' Column 28 = 0 together with column 30 = 2 is refused, and the cursor
                        ' goes to column 31.
                        If CInt(.Cells(ReadRowCnt, 28).Value) = 0 And _
                                CInt(.Cells(ReadRowCnt, 30).Value) = 2 Then
                            strMsg = "税処理区分が請求時一括の場合、現掛区分に現金は設定できません"
                            intErrRow = ReadRowCnt
                            intErrCol = 31
                            Exit Try
                        End If

                        ' Everything from here on applies only to rows used as a billing target.
                        If CInt(.Cells(ReadRowCnt, 36).Value) = 1 Then
                            '請求先として使用のコードの場合
                            If CInt(.Cells(ReadRowCnt, 40).Value) = 0 And _
                             .Cells(ReadRowCnt, 45).Text = "" Then

                                '締日1で回収方法指定なし、締切方法コード指定ありの場合
                                strMsg = "締日１の回収方法を指定してください"
                                intErrRow = ReadRowCnt
                                intErrCol = 41
                                Exit Try
                            End If

                            ' Each accounting-code check runs only when its flag is on and its
                            ' code cell is not blank. The helpers show their own messages, so a
                            ' negative result here simply exits.
                            If m_canUseYayoi And Trim(.Cells(ReadRowCnt, 86).Text) <> "" Then
                                FncRtn = ErrCheckItiranYayoiHjo(ReadRowCnt, hjoList)
                                If FncRtn < 0 Then
                                    Exit Try
                                End If
                            End If

                            If m_canUseBugyo_i And Trim(.Cells(ReadRowCnt, 87).Text) <> "" Then
                                FncRtn = ErrCheckItiranBugyoTorisk(ReadRowCnt, hjoList)
                                If FncRtn < 0 Then
                                    Exit Try
                                End If
                            End If

                            If m_canUseDaijin And Trim(.Cells(ReadRowCnt, 88).Text) <> "" Then
                                '大臣補助 
                                FncRtn = ErrCheckItiranDaijinHjo(ReadRowCnt, hjoList)
                                If FncRtn < 0 Then
                                    Exit Try
                                End If
                            End If

                            '与信管理の通常終了日は臨時終了日より前の日付にする
                            If Trim(.Cells(ReadRowCnt, 59).Text) <> "" AndAlso Trim(.Cells(ReadRowCnt, 61).Text) <> "" Then
                                '与信通常終了日に値が入っている＆与信臨時終了日に値が入っている
                                If Trim(.Cells(ReadRowCnt, 59).Text) <= Trim(.Cells(ReadRowCnt, 61).Text) Then

                                    strMsg = "与信臨時終了日には、与信通常終了日より前の日付を指定してください"

                                    intErrRow = ReadRowCnt
                                    intErrCol = 61

                                    Exit Try

                                End If
                            End If

                            '引落口座チェック
                            Dim chkFlg As Boolean
                            ' A checked column 73 turns on the account-transfer checks for this
                            ' row.
                            chkFlg = CBool(.Cells(ReadRowCnt, 73).Value)
                            If chkFlg = True Then

                                ' When column 74 is 0, the trading account in column 70 is
                                ' required. Any other value requires the separate withdrawal
                                ' account fields instead.
                                If CInt(.Cells(ReadRowCnt, 74).Value) = 0 Then
                                    '口振を行う場合
                                    '取引口座指定あり
                                    If .Cells(ReadRowCnt, 70).Text.Trim = "" Then
                                        strMsg = "振替依頼で引落の口座に取引口座を使用する場合は取引口座を指定してください"
                                        intErrRow = ReadRowCnt
                                        intErrCol = 70
                                        Exit Try
                                    End If

                                Else
                                    ' All six fields must be filled before any length is tested.
                                    ' The cursor always goes to column 76, whichever field is
                                    ' blank.
                                    If .Cells(ReadRowCnt, 76).Text.Trim = "" _
                                    OrElse .Cells(ReadRowCnt, 77).Text.Trim = "" _
                                    OrElse .Cells(ReadRowCnt, 78).Text.Trim = "" _
                                    OrElse .Cells(ReadRowCnt, 79).Text.Trim = "" _
                                    OrElse .Cells(ReadRowCnt, 82).Text.Trim = "" _
                                    OrElse .Cells(ReadRowCnt, 83).Text.Trim = "" Then

                                        strMsg = "引落口座の情報が抜けています。銀行コード～口座名義まで全て指定してください"
                                        intErrRow = ReadRowCnt
                                        intErrCol = 76
                                        Exit Try

                                    End If

                                    ' Lengths are counted after trimming, and only characters are
                                    ' counted. A value of the right length passes even if it holds
                                    ' non-digits.
                                    If .Cells(ReadRowCnt, 76).Text.Trim.Length <> 4 Then
                                        '銀行コード
                                        strMsg = "引落口座の銀行ｺｰﾄﾞは" & 4 & "桁を指定してください"
                                        intErrRow = ReadRowCnt
                                        intErrCol = 76
                                        Exit Try

                                    End If

                                    If .Cells(ReadRowCnt, 78).Text.Trim.Length <> 3 Then
                                        '支店コード
                                        strMsg = "引落口座の支店ｺｰﾄﾞは" & 3 & "桁を指定してください"
                                        intErrRow = ReadRowCnt
                                        intErrCol = 78
                                        Exit Try

                                    End If

                                    If .Cells(ReadRowCnt, 82).Text.Trim.Length <> 7 Then
                                        strMsg = "引落口座の口座番号は" & 7 & "桁を指定してください"
                                        intErrRow = ReadRowCnt
                                        intErrCol = 82
                                        Exit Try

                                    End If

                                End If

                                '回収方法チェック
                                For kaiCnt As Integer = 0 To 5
                                    ' 回収方法１～５、現金区分
                                    Dim chkIndex As Integer
                                    Select Case kaiCnt
                                        Case 0
                                            If CInt(.Cells(ReadRowCnt, 44).Value) = 0 Then
                                                Continue For
                                            Else
                                                chkIndex = 45
                                            End If
                                        Case 1
                                            If CInt(.Cells(ReadRowCnt, 47).Value) = 0 Then
                                                Continue For
                                            Else
                                                chkIndex = 48
                                            End If
                                        Case 2
                                            If CInt(.Cells(ReadRowCnt, 50).Value) = 0 Then
                                                Continue For
                                            Else
                                                chkIndex = 51
                                            End If
                                        Case 3
                                            If .Cells(ReadRowCnt, 53).Text.Trim = "" Then
                                                Continue For
                                            Else
                                                chkIndex = 54
                                            End If
                                        Case 4
                                            If .Cells(ReadRowCnt, 56).Text.Trim = "" Then
                                                Continue For
                                            Else
                                                chkIndex = 57
                                            End If
                                        Case 5
                                            If CInt(.Cells(ReadRowCnt, 40).Value) <> 2 Then
                                                Continue For                    ' 締切区分！=都度の場合は対象外 
                                            Else
                                                chkIndex = 42
                                            End If
                                    End Select

                                    Dim kaiList = New List(Of CLS_M23_Kaisyu.gtypKaisyu)
                                    ' Any non-zero return is treated as a failure, and a fixed
                                    ' message replaces whatever text the callee put in strMsg.
                                    FncRtn = m_clsKaisyu.GetKaisyu(kaiList, strMsg, .Cells(ReadRowCnt, chkIndex).Text.Trim, 0)
                                    If FncRtn <> 0 Then
                                        strMsg = "回収方法マスタのチェックに失敗しました"
                                        intErrRow = ReadRowCnt
                                        intErrCol = 41
                                        Exit Try
                                    End If

                                    ' The code must resolve to a single row whose type is Koufuri.
                                    ' Every failure in this loop points the cursor at column 41.
                                    If kaiList.Count > 1 Then
                                        strMsg = "口座振替をする得意先の場合、回収方法コードには回収方法が１行のみのコードを指定してください"
                                        intErrRow = ReadRowCnt
                                        intErrCol = 41
                                        Exit Try
                                    End If

                                    If kaiList.Item(0).KAISYU_SYU_FL_1 <> FKDef.genmKaisyuSyuFl.Koufuri Then
                                        strMsg = "口座振替をする得意先の場合、回収種別が「口振」の回収方法コードを指定してください"
                                        intErrRow = ReadRowCnt
                                        intErrCol = 41
                                        Exit Try
                                    End If

                                Next
                            End If
                        End If

                    End If

                Next

            End With

            FncErrCheckItiran = 0

        Catch ex As Exception
            ' The message joins the exception text with the declaring type and name of the current
            ' method. The error cell stays unset, so only the Finally message appears.
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf & _
                    objFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                    objFrame.GetMethod.Name

        Finally

            ' Finally runs after every Exit Try. When a cell is known, the form is re-enabled, the
            ' spread is focused and the editor is opened before the message box. Clearing strMsg
            ' afterwards stops the same text from being shown twice.
            If intErrRow <> -1 And intErrCol <> -1 Then
                Me.Enabled = True
                Me.ActiveControl = spdMaster
                ShowEditor(intErrRow, intErrCol)
                If strMsg <> "" Then
                    MessageBox.Show(strMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    strMsg = ""
                End If

            End If
            ' Errors with no cell, such as lookup failures and exceptions, are shown here.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

#End Region

#Region "弥生補助番号エラーチェック"

    ''' <summary>
    ''' Checks one row's Yayoi code (column 86), first against the database and then against earlier
    ''' rows in the list. The user may accept a duplicate. Returns 0 when there is no clash or the
    ''' user answers Yes, and -255 on No, on a lookup failure or on an exception.
    ''' </summary>
    Private Function ErrCheckItiranYayoiHjo(PI_RowIdx As Integer, ByRef PI_HjoList As List(Of hjoCheck)) As Integer

        Dim strMsg As String = ""
        Dim FncRtn As Integer
        Dim inUseTok As String = "" 'すでに使用している、事業者コードと得意先コード

        Dim sameHjoIdx As Integer

        ErrCheckItiranYayoiHjo = -255

        Try

            With spdMaster.ActiveSheet

                ' The field must be set before FindIndex, because FindSameHjoIdx reads the target
                ' from this field rather than from a parameter.
                m_targetHjo = New hjoCheck
                m_targetHjo.hjoCd = .Cells(PI_RowIdx, 86).Text
                m_targetHjo.rowIdx = PI_RowIdx

                ' A result of -100 means another customer in the database already uses this code,
                ' and inUseTok is filled with that customer.
                FncRtn = m_clsToksk.FncCheckYayoiHjo(.Cells(PI_RowIdx, m_cdCol).Text, m_targetHjo.hjoCd, inUseTok, strMsg)

                If FncRtn = -100 Then
                    'すでに使用しているコードが存在する場合

                    Me.Enabled = True
                    Me.ActiveControl = spdMaster
                    ShowEditor(PI_RowIdx, 86)
                    If MessageBox.Show("弥生補助「" & m_targetHjo.hjoCd & "」は他の得意先「" & inUseTok & "」で既に使用されていますがよろしいですか？",
                        "得意先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then

                        Exit Try
                    End If

                    HideEditor(True)
                    Me.Enabled = False

                ElseIf FncRtn < 0 Then
                    Exit Try

                Else
                    '取引先コードの重複をチェック
                    sameHjoIdx = PI_HjoList.FindIndex(AddressOf FindSameHjoIdx)

                    If sameHjoIdx <> -1 Then
                        ' The label shown to the user is the matched row's column 2 text and
                        ' column 6 text, separated by a space.
                        inUseTok = .Cells(PI_HjoList.Item(sameHjoIdx).rowIdx, 2).Text + " " + .Cells(PI_HjoList.Item(sameHjoIdx).rowIdx, 6).Text

                        Me.Enabled = True
                        Me.ActiveControl = spdMaster
                        ShowEditor(PI_RowIdx, 86)

                        If MessageBox.Show("弥生補助「" & m_targetHjo.hjoCd & "」は他の得意先「" & inUseTok & "」で既に使用されていますがよろしいですか？",
                        "得意先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then

                            Exit Try
                        End If

                        HideEditor(True)
                        Me.Enabled = False
                    End If
                End If

            End With

            ErrCheckItiranYayoiHjo = 0

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf & _
                    objFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                    objFrame.GetMethod.Name

        Finally

            ' Only failure text reaches this point. A No answer leaves strMsg empty, so no second
            ' dialog appears.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function


    ''' <summary>
    ''' True for an entry from a different row whose code is exactly equal, with case counting.
    ''' </summary>
    Private Function FindSameHjoIdx(item As hjoCheck) As Boolean
        Return Not item.rowIdx = m_targetHjo.rowIdx And item.hjoCd = m_targetHjo.hjoCd
    End Function

#End Region

#Region "奉行取引先エラーチェック"

    ''' <summary>
    ''' Works the same way as the Yayoi check, but for the Bugyo code in column 87, using
    ''' FncCheckBugyoTorisk for the database side.
    ''' </summary>
    Private Function ErrCheckItiranBugyoTorisk(PI_RowIdx As Integer, ByRef PI_HjoList As List(Of hjoCheck)) As Integer

        Dim strMsg As String = ""
        Dim FncRtn As Integer
        Dim inUseTok As String = "" 'すでに使用している、事業者コードと得意先コード

        Dim sameHjoIdx As Integer

        ErrCheckItiranBugyoTorisk = -255

        Try
            With spdMaster.ActiveSheet

                ' Uses the same m_targetHjo field and FindSameHjoIdx predicate as the Yayoi check,
                ' so it too must set the field before searching.
                m_targetHjo = New hjoCheck
                m_targetHjo.hjoCd = .Cells(PI_RowIdx, 87).Text
                m_targetHjo.rowIdx = PI_RowIdx

                FncRtn = m_clsToksk.FncCheckBugyoTorisk(.Cells(PI_RowIdx, m_cdCol).Text, m_targetHjo.hjoCd, inUseTok, strMsg)

                If FncRtn = -100 Then
                    'すでに使用しているコードが存在する場合

                    Me.Enabled = True
                    Me.ActiveControl = spdMaster
                    ShowEditor(PI_RowIdx, 87)
                    If MessageBox.Show("奉行取引先「" & m_targetHjo.hjoCd & "」は他の得意先「" & inUseTok & "」で既に使用されていますがよろしいですか？",
                        "得意先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then

                        Exit Try
                    End If

                    HideEditor(True)
                    Me.Enabled = False

                ElseIf FncRtn < 0 Then
                    Exit Try

                Else
                    '取引先コードの重複をチェック
                    sameHjoIdx = PI_HjoList.FindIndex(AddressOf FindSameHjoIdx)

                    If sameHjoIdx <> -1 Then
                        ' The label shown to the user is the matched row's column 2 text and
                        ' column 6 text, separated by a space.
                        inUseTok = .Cells(PI_HjoList.Item(sameHjoIdx).rowIdx, 2).Text + " " + .Cells(PI_HjoList.Item(sameHjoIdx).rowIdx, 6).Text
                        Me.Enabled = True
                        Me.ActiveControl = spdMaster
                        ShowEditor(PI_RowIdx, 87)
                        If MessageBox.Show("奉行取引先「" & m_targetHjo.hjoCd & "」は他の得意先「" & inUseTok & "」で既に使用されていますがよろしいですか？",
                        "得意先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then

                            Exit Try
                        End If

                        HideEditor(True)
                        Me.Enabled = False
                    End If
                End If

            End With

            ErrCheckItiranBugyoTorisk = 0

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf & _
                    objFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                    objFrame.GetMethod.Name

        Finally

            ' The callee's failure text or the exception details are shown here. A No answer shows
            ' nothing more.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

#End Region


End Class
