' Sets up the spdMaster supplier grid and decides which of its cells can be edited. SetSpdDefine
' runs the one-time setup: sheet behaviour, the named styles, and 113 columns with labels, widths,
' header spans and visibility. The foreign-use, payment-option and accounting-link settings decide
' which columns are visible, and the setup ends by storing key column indexes in the m_ column
' fields. SetSpdCellLock then sets the edit state for a range of rows from the delete, add and
' edit rights and from whether column 109 is empty, and calls SetSpdCellLock_ByLine and two
' further per-row routines. Column indexes are written as literals in both methods, so a layout
' change must be made in all of them. Each function returns 0 on success and -255 on failure, with
' the message either shown or passed back.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Partial Public Class FRM_M42_001

    Inherits FRM_COM01_001

    '共通定数宣言
    Private Const C_STYLENAME_DELCHK As String = "styDelChk"
    ''' <summary>
    ''' Keys under which SetSpdDefine registers its named styles on spdMaster; each name must stay
    ''' unique within the grid.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_YMD As String = "styYmd"
    Private Const C_STYLENAME_INTEGER As String = "styNum"

    ''' <summary>
    ''' スプレッドの定義 (列数の再定義や、セルの型の定義を行う)
    ''' </summary>
    Private Function SetSpdDefine() As Integer

        ' Any Exit Function before the last assignment leaves -255 as the result, so callers can
        ' treat any nonzero value as failure.
        Dim sErrMsg As String = ""
        SetSpdDefine = -255

        ' The Finally block also runs when Exit Function leaves from inside this Try, so a failed
        ' style registration still shows its sErrMsg.
        Try
            'タブストリップ制御
            spdMaster.TabStripPolicy = TabStripPolicy.Always

            'フォーカスインジケータを任意のものに置き換える
            SpdComm.SetFocusIndicator(spdMaster)

            'spdチェックボックスのIMEモード切り替え
            SpdComm.ChangeInputmap(spdMaster)

            'ブロック選択禁止
            spdMaster.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None
            '参照形式をR1C1に変更する
            spdMaster.ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1

            '選択モードなし
            With spdMaster.ActiveSheet.Models.Selection
                ' Together with SelectionBlockOptions.None, this limits selection to one cell at a
                ' time.
                .SelectionPolicy = SelectionPolicy.Single
                .SelectionUnit = SelectionUnit.Cell
            End With

            spdMaster.ActiveSheet.OperationMode = OperationMode.Normal

            '一覧の名前タグを追加
            If SpdComm.AddNamedStyle_CheckBox(spdMaster, C_STYLENAME_DELCHK, sErrMsg, False) <> 0 Then Exit Function
            ' Each AddNamedStyle call returns nonzero on failure and fills sErrMsg. Exit Function
            ' then stops the setup, leaving the result at -255 and the columns undefined, and the
            ' Finally block shows the message.
            If SpdComm.AddNamedStyle_Text(spdMaster, C_STYLENAME_TEXT, sErrMsg) <> 0 Then Exit Function
            If SpdComm.AddNamedStyle_Text(spdMaster, C_STYLENAME_TEXT_RIGHT, sErrMsg, , True, CellHorizontalAlignment.Right) <> 0 Then Exit Function
            If SpdComm.AddNamedStyle_DateTime(spdMaster, C_STYLENAME_YMD, sErrMsg) <> 0 Then Exit Function
            If SpdComm.AddNamedStyle_Currency(spdMaster, C_STYLENAME_INTEGER, 0, 0, 999999999, True, sErrMsg, True, True) <> 0 Then Exit Function

            ' ColumnCount 113 gives indexes 0 to 112, and every literal index below and in the
            ' lock routines must stay under that limit. RowCount 0 starts the grid with no rows.
            With spdMaster.ActiveSheet
                ''列数の再定義 (スプレッドの再デザイン)
                .ColumnCount = 113
                '------------------------------------------------
                ' 各列設定
                '------------------------------------------------
                '行カウンタ
                .RowCount = 0

                ' Hidden column 0 is the one recorded in m_chgCol at the end.
                .Columns(0).Visible = False
                .Columns(1).Label = "削除"
                .Columns(1).Width = 40

                .Columns(2).Label = "ｺｰﾄﾞ"
                .Columns(2).Width = 110

                .Columns(3).Label = "名称１"
                .Columns(3).Width = 290

                .Columns(4).Label = "名称２"
                .Columns(4).Width = 290

                .Columns(5).Label = "敬称"
                .Columns(5).Width = 60

                .Columns(6).Label = "略名"
                .Columns(6).Width = 150

                .Columns(7).Label = "カナ"
                .Columns(7).Width = 180

                .Columns(8).Visible = False

                .Columns(9).Label = "国内/海外"
                .Columns(9).Width = 80

                .Columns(10).Label = "通貨"
                .Columns(10).Width = 70

                .Columns(11).Visible = False 'ST1ADQ (UB表示の制御のためだけに存在)

                'グローバル表示制御
                If gunyGAIKOKU_RIYO = FKDef.genmGaikokuRiyo.None Then
                    ' These visibility changes survive the Label and Width settings made later for
                    ' columns 15 and 16, so the order does not matter here.
                    .Columns(9).Visible = False
                    .Columns(10).Visible = False
                    .Columns(15).Visible = False
                    .Columns(16).Visible = False
                End If

                .Columns(12).Label = "郵便番号"
                .Columns(12).Width = 70

                .Columns(13).Label = "住所１"
                .Columns(13).Width = 290

                .Columns(14).Label = "住所２"
                .Columns(14).Width = 290

                .Columns(15).Label = "住所３"
                .Columns(15).Width = 290

                .Columns(16).Label = "住所４"
                .Columns(16).Width = 290

                .Columns(17).Label = "電話番号"
                .Columns(17).Width = 170

                .Columns(18).Label = "FAX"
                .Columns(18).Width = 170

                .Columns(19).Label = "メール"
                .Columns(19).Width = 200

                .Columns(20).Label = "URL"
                .Columns(20).Width = 200

                .Columns(21).Label = "備考"
                .Columns(21).Width = 290

                .Columns(22).Label = "備考2"
                .Columns(22).Width = 290

                .Columns(23).Label = "備考3"
                .Columns(23).Width = 290

                ' The header cell of column 70 spans columns 70 to 74, so the single label set on
                ' column 70 sits over five narrow columns.
                .ColumnHeader.Cells(0, 70).ColumnSpan = 5
                .Columns(70).Label = "仕入先区分1～5"
                .Columns(70).Width = 25
                .Columns(71).Width = 25
                .Columns(72).Width = 25
                .Columns(73).Width = 25
                .Columns(74).Width = 25

                .Columns(26).Visible = False

                .Columns(27).Label = "事業所"
                .Columns(27).Width = 100
                ' Code/name pairs work the same way: the header spans two columns, the label and a
                ' narrow width go on the first (code) column, and the second column has no label.
                ' SetSpdCellLock locks that second column of each pair (25, 76, 78, 80, 82, 84,
                ' 86, 62, 64).
                .ColumnHeader.Cells(0, 75).ColumnSpan = 2
                .Columns(75).Label = "仕入先分類１"
                .Columns(75).Width = 60
                .Columns(76).Width = 150
                .ColumnHeader.Cells(0, 77).ColumnSpan = 2
                .Columns(77).Label = "仕入先分類２"
                .Columns(77).Width = 60
                .Columns(78).Width = 150
                .ColumnHeader.Cells(0, 79).ColumnSpan = 2
                .Columns(79).Label = "仕入先分類３"
                .Columns(79).Width = 60
                .Columns(80).Width = 150
                .ColumnHeader.Cells(0, 81).ColumnSpan = 2
                .Columns(81).Label = "仕入先分類４"
                .Columns(81).Width = 60
                .Columns(82).Width = 150
                .ColumnHeader.Cells(0, 83).ColumnSpan = 2
                .Columns(83).Label = "仕入先分類５"
                .Columns(83).Width = 60
                .Columns(84).Width = 150
                .ColumnHeader.Cells(0, 24).ColumnSpan = 2
                .Columns(24).Label = "営業担当"
                .Columns(24).Width = 60
                .Columns(25).Width = 100

                .Columns(65).Visible = False
                .Columns(66).Label = "仕入先種別"
                .Columns(66).Width = 95
                .ColumnHeader.Cells(0, 85).ColumnSpan = 2
                .Columns(85).Label = "地区"
                .Columns(85).Width = 60
                .Columns(86).Width = 100

                .Columns(28).Visible = False

                .Columns(29).Label = "支払先として使用"
                .Columns(29).Width = 100
                .Columns(30).Label = "支払先"
                .Columns(30).Width = 125
                .Columns(32).Label = "締切形式"
                .Columns(32).Width = 300
                .Columns(31).Visible = False
                .Columns(33).Visible = False
                .Columns(34).Visible = False
                .Columns(35).Visible = False
                .Columns(36).Visible = False
                .Columns(37).Visible = False
                .Columns(38).Visible = False
                .Columns(39).Visible = False
                .Columns(40).Visible = False
                .Columns(41).Visible = False
                .Columns(42).Visible = False
                .Columns(43).Visible = False
                .Columns(44).Visible = False

                .Columns(45).Label = "税処理区分"
                .Columns(45).Width = 110
                .Columns(46).Visible = False

                .Columns(47).Label = "現掛区分"
                .Columns(47).Width = 100
                .Columns(48).Visible = False

                .Columns(49).Label = "税端数区分"
                .Columns(49).Width = 90
                .Columns(50).Visible = False

                .Columns(51).Label = "金額端数区分"
                .Columns(51).Width = 95
                .Columns(52).Visible = False

                .Columns(53).Label = "単価種類"
                .Columns(53).Width = 120
                .Columns(54).Label = "単価掛率"
                .Columns(54).Width = 70
                .Columns(55).Label = "先方担当者"
                .Columns(55).Width = 100

                .Columns(56).Visible = False '伝票区分-1 (ヘッダ画面専用)
                .Columns(57).Label = "注文書種類"
                .Columns(57).Width = 85
                .Columns(58).Visible = False '伝票区分-2 (ヘッダ画面専用)

                ' The label holds a vbCrLf line break, so this header cell is bottom-aligned to
                ' line up with the single-line labels.
                .ColumnHeader.Cells(0, 59).VerticalAlignment = CellVerticalAlignment.Bottom
                .Columns(59).Label = "手数料" & vbCrLf & "負担区分"
                .Columns(59).Width = 85
                .Columns(60).Label = "手形ｻｲﾄ"
                .Columns(60).Width = 60

                .ColumnHeader.Cells(0, 61).ColumnSpan = 2
                .Columns(61).Label = "取引口座"
                .Columns(61).Width = 80
                .Columns(62).Width = 220

                .ColumnHeader.Cells(0, 63).ColumnSpan = 2
                .Columns(63).Label = "相殺得意先"
                .Columns(63).Width = 110
                .Columns(64).Width = 140

                .Columns(67).Label = "弥生補助"
                .Columns(67).Width = 200
                ' Columns 67 to 69 are shown only when their m_canUse flags are set.
                ' SetSpdCellLock_ByLine still changes their edit state whether they are visible or
                ' not.
                .Columns(67).Visible = m_canUseYayoi

                .Columns(68).Label = "奉行取引先"
                .Columns(68).Width = 130
                .Columns(68).Visible = m_canUseBugyo_i

                .Columns(69).Label = "大蔵大臣補助"
                .Columns(69).Width = 100
                .Columns(69).Visible = m_canUseDaijin

                .Columns(87).Visible = False 'ST1ADQ 

                .Columns(88).Label = "使用区分"
                .Columns(88).Width = 100

                ' With payment option Ari, columns 90 to 107 are visible except 98, 101, 103 and
                ' 106, and column 89 stays hidden. With any other value, all of 89 to 107 are
                ' hidden.
                If gunyMIHARAI_OPTION = FKDef.genmMiharaiOption.Ari Then
                    .Columns(89).Visible = False                                    'FB作成区分
                    .Columns(90).Label = "FB作成区分"
                    .Columns(90).Width = 100
                    .Columns(91).Label = "FB取引銀行番号"
                    .Columns(91).Width = 80
                    .Columns(92).Label = "FB銀行名"
                    .Columns(92).Width = 220
                    .Columns(93).Label = "FB銀行カナ"
                    .Columns(93).Width = 120
                    .Columns(94).Label = "FB銀行支店番号"
                    .Columns(94).Width = 80
                    .Columns(95).Label = "FB銀行支店名"
                    .Columns(95).Width = 220
                    .Columns(96).Label = "FB銀行支店カナ"
                    .Columns(96).Width = 120
                    .Columns(97).Label = "FB口座番号"
                    .Columns(97).Width = 100
                    .Columns(98).Visible = False                                    'FB振込依頼人コード
                    .Columns(99).Label = "FB口座種別"
                    .Columns(99).Width = 100
                    .Columns(100).Label = "FB口座名義カナ"
                    .Columns(100).Width = 120
                    .Columns(101).Visible = False                                   'ST1ADR (FBﾃﾞｰﾀ作成区分)
                    .Columns(102).Label = "自社口座との関係"
                    .Columns(102).Width = 120
                    .Columns(103).Visible = False                                   'ST1ADR (FBﾃﾞｰﾀ作成区分)
                    .Columns(104).Label = "FB手数料計算区分"
                    .Columns(104).Width = 120
                    .Columns(105).Label = "FB手数料"
                    .Columns(105).Width = 100
                    .Columns(106).Visible = False                                   'ST1ADR (DansaSeisan)
                    .Columns(107).Label = "FB振込方法"
                    .Columns(107).Width = 100
                Else
                    .Columns(89).Visible = False                                    'FB作成区分
                    .Columns(90).Visible = False                                    'FB作成区分
                    .Columns(90).Visible = False                                    'FB作成区分
                    .Columns(91).Visible = False                                    'FB取引銀行番号
                    .Columns(92).Visible = False                                    'FB銀行名
                    .Columns(93).Visible = False                                    'FB銀行カナ
                    .Columns(94).Visible = False                                    'FB銀行支店番号
                    .Columns(95).Visible = False                                    'FB銀行支店名
                    .Columns(96).Visible = False                                    'FB銀行支店カナ
                    .Columns(97).Visible = False                                    'FB口座番号
                    .Columns(98).Visible = False                                    'FB振込依頼人コード
                    .Columns(99).Visible = False                                    'FB口座種別
                    .Columns(100).Visible = False                                   'FB口座名義カナ
                    .Columns(101).Visible = False                                   'ST1ADR (FBﾃﾞｰﾀ作成区分)
                    .Columns(102).Visible = False                                   '自社口座との関係
                    .Columns(103).Visible = False                                   'ST1ADR (FBﾃﾞｰﾀ作成区分)
                    .Columns(104).Visible = False                                   'FB手数料計算区分
                    .Columns(105).Visible = False                                   'FB手数料
                    .Columns(106).Visible = False                                   'ST1ADR (DansaSeisan)
                    .Columns(107).Visible = False                                   'FB振込方法
                End If

                .Columns(108).Label = "最終支払締切日"
                .Columns(108).Width = 200

                .Columns(109).Label = "登録日時"
                .Columns(109).Width = 140

                .Columns(110).Label = "更新日時"
                .Columns(110).Width = 140

                .Columns(111).Label = "入力担当者"
                .Columns(111).Width = 95

                .Columns(112).Label = "更新回数"
                .Columns(112).Width = 70

            End With

            ' These indexes must match the layout above. m_trkCol (109) is the same column that
            ' SetSpdCellLock reads to tell unsaved rows from saved ones.
            m_chgCol = 0
            m_delCol = 1
            m_cdCol = 2
            m_nmCol = 3
            m_rmCol = 6
            m_trkCol = 109

            '完了
            SetSpdDefine = 0

        Catch ex As Exception
            ' GetFrame(0) of a StackTrace built here is this method's own frame, so the message
            ' names this class and SetSpdDefine.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name

        Finally
            ' Runs after success, Exit Function and exceptions alike. A message box appears only
            ' when some step filled sErrMsg.
            If sErrMsg <> "" Then
                '異常終了
                MessageBox.Show(sErrMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    'スプレッド行のロックを設定する
    Private Function SetSpdCellLock(ByVal PI_FirstRow As Integer, ByVal PI_LastRow As Integer, ByRef PO_ErrMsg As String) As Integer

        Dim GridDataLockCnt As New List(Of Point)
        Dim GridDataUnLockCnt As New List(Of Point)

        ' Stays -255 if a per-row routine fails or an exception is caught. No message box is shown
        ' here: the text goes back through PO_ErrMsg and the caller shows it.
        SetSpdCellLock = -255

        Try
            ' Cleared first so that a successful call never hands back an old message.
            PO_ErrMsg = ""

            'データ行ロック/解除
            If m_kengenDel = True Or
               spdMaster.ActiveSheet.Cells(PI_FirstRow, 109).Text = "" Then
                '閲覧権限ON or 追加行 の場合は、チェックボックスは解除
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 1, PI_LastRow, 1, SpdComm.genmCellState.Editable_Skip)
                ' The delete checkbox opens for any row when m_kengenDel is set, and for unsaved
                ' rows regardless of that right. Locked is set here as well as through SetCellState.
                spdMaster.ActiveSheet.Cells(PI_FirstRow, 1, PI_LastRow, 1).Locked = False
            Else
                ' For a saved row without delete right, the checkbox is locked and skipped by Tab.
                ' Locked is also set directly, the same way as in the branch above.
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 1, PI_LastRow, 1, SpdComm.genmCellState.UnEditable_Skip)
                spdMaster.ActiveSheet.Cells(PI_FirstRow, 1, PI_LastRow, 1).Locked = True
            End If

            ' And binds tighter than Or, so this reads (add right And row unsaved) Or (edit right
            ' And row saved). For example, a user with only the add right gets editable cells on
            ' an unsaved row but a fully locked row once it is saved. Only PI_FirstRow is tested,
            ' so every row in the range gets that row's treatment.
            If m_kengenAdd = True And spdMaster.ActiveSheet.Cells(PI_FirstRow, 109).Text = "" Or
               m_kengenEdt = True And spdMaster.ActiveSheet.Cells(PI_FirstRow, 109).Text <> "" Then

                'ロックされる列にロックをかける
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 2, PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.Editable_NoSkip)

                ' The code column stays editable only on unsaved rows. It is locked again after
                ' the broad unlock above.
                If spdMaster.ActiveSheet.Cells(PI_FirstRow, 109).Text <> "" Then
                    SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 2, PI_LastRow, 2, SpdComm.genmCellState.UnEditable_Skip)
                End If

                Dim tmpCol As Integer

                ' Locks the name half of each code/name pair set up in SetSpdDefine: 25, 76, 78,
                ' 80, 82, 84, 86, 62 and 64.
                tmpCol = 25
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, tmpCol, PI_LastRow, tmpCol, SpdComm.genmCellState.UnEditable_Skip) '25 営業担当

                tmpCol = 76
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, tmpCol, PI_LastRow, tmpCol, SpdComm.genmCellState.UnEditable_Skip) '76 仕入先分類１

                tmpCol = 78
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, tmpCol, PI_LastRow, tmpCol, SpdComm.genmCellState.UnEditable_Skip) '78 仕入先分類２

                tmpCol = 80
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, tmpCol, PI_LastRow, tmpCol, SpdComm.genmCellState.UnEditable_Skip) '80 仕入先分類３

                tmpCol = 82
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, tmpCol, PI_LastRow, tmpCol, SpdComm.genmCellState.UnEditable_Skip) '82 仕入先分類４

                tmpCol = 84
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, tmpCol, PI_LastRow, tmpCol, SpdComm.genmCellState.UnEditable_Skip) '84 仕入先分類５

                tmpCol = 86
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, tmpCol, PI_LastRow, tmpCol, SpdComm.genmCellState.UnEditable_Skip) '86　地区名

                tmpCol = 62
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, tmpCol, PI_LastRow, tmpCol, SpdComm.genmCellState.UnEditable_Skip) '62 取引口座

                tmpCol = 64
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, tmpCol, PI_LastRow, tmpCol, SpdComm.genmCellState.UnEditable_Skip) '64 相殺得意先

                Dim tmpColMin As Integer
                Dim tmpColMax As Integer

                ' Columns 108 to 112 are never editable in this branch. This range includes column
                ' 109, whose text decides whether a row counts as saved.
                tmpColMin = 108
                tmpColMax = 112
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, tmpColMin, PI_LastRow, tmpColMax, SpdComm.genmCellState.UnEditable_Skip)  '最終支払締切日～更新回数

                ' These run after the broad Editable_NoSkip above, so their per-cell states
                ' override it. They run in this order, and a negative result ends the method with
                ' -255 and the routine's own PO_ErrMsg.
                If (SetSpdCellLock_ByLine(PI_FirstRow, PI_LastRow, PO_ErrMsg) < 0) Then Exit Function
                If (SetSpdCellLock_ByLine_Tesu(PI_FirstRow, PI_LastRow, PO_ErrMsg) < 0) Then Exit Function
                If (SetSpdCellLock_ByLine_FBTesu(PI_FirstRow, PI_LastRow, PO_ErrMsg) < 0) Then Exit Function
            Else
                ' With no add or edit right for this row's state, every column from 2 is locked.
                ' The delete checkbox keeps the state set above.
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 2, PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
            End If

            ' Reached only when every step above succeeded.
            SetSpdCellLock = 0

        Catch ex As Exception
            ' Same message format as SetSpdDefine, but it is only returned through PO_ErrMsg, not
            ' shown.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        End Try
    End Function

    'スプレッド行のロックを設定する
    Private Function SetSpdCellLock_ByLine(ByVal PI_FirstRow As Integer, ByVal PI_LastRow As Integer, ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 if an exception leaves the Try, for example from CInt below.
        SetSpdCellLock_ByLine = -255

        ' Cells are gathered as Points with X as the column and Y as the row, then applied after
        ' the loop.
        Dim GridDataLockCnt As New List(Of Point)
        Dim GridDataUnLockCnt As New List(Of Point)

        Try
            PO_ErrMsg = ""

            ' Unlike the caller, each row here is decided by its own cell values.
            For k As Integer = PI_FirstRow To PI_LastRow

                ' CInt of an empty cell (Nothing) gives 0, so an empty column 28 takes this
                ' branch. Non-numeric text throws InvalidCastException, which is caught below. For
                ' example, with 0 here, column 30 opens while 8, 9, 31, 32, 63, 65 to 69 and 89 to
                ' 107 are locked.
                If CInt(spdMaster.ActiveSheet.Cells(k, 28).Value) = 0 Then
                    GridDataUnLockCnt.Add(New Point(30, k)) '支払先
                    GridDataLockCnt.Add(New Point(8, k))
                    GridDataLockCnt.Add(New Point(9, k))
                    GridDataLockCnt.Add(New Point(31, k))
                    GridDataLockCnt.Add(New Point(32, k))
                    GridDataLockCnt.Add(New Point(65, k))
                    GridDataLockCnt.Add(New Point(66, k))
                    GridDataLockCnt.Add(New Point(63, k))
                    GridDataLockCnt.Add(New Point(67, k)) '弥生補助
                    GridDataLockCnt.Add(New Point(68, k)) '奉行
                    GridDataLockCnt.Add(New Point(69, k)) '大臣
                    'FbInfo
                    GridDataLockCnt.Add(New Point(89, k))
                    GridDataLockCnt.Add(New Point(90, k))
                    GridDataLockCnt.Add(New Point(91, k))
                    GridDataLockCnt.Add(New Point(92, k))
                    GridDataLockCnt.Add(New Point(93, k))
                    GridDataLockCnt.Add(New Point(94, k))
                    GridDataLockCnt.Add(New Point(95, k))
                    GridDataLockCnt.Add(New Point(96, k))
                    GridDataLockCnt.Add(New Point(97, k))
                    GridDataLockCnt.Add(New Point(98, k))
                    GridDataLockCnt.Add(New Point(99, k))
                    GridDataLockCnt.Add(New Point(100, k))
                    GridDataLockCnt.Add(New Point(101, k))
                    GridDataLockCnt.Add(New Point(102, k))    '自社口座との関係
                    GridDataLockCnt.Add(New Point(103, k))
                    GridDataLockCnt.Add(New Point(104, k))
                    GridDataLockCnt.Add(New Point(105, k))
                    GridDataLockCnt.Add(New Point(106, k))
                    GridDataLockCnt.Add(New Point(107, k))

                Else
                    ' The mirror of the branch above: with a nonzero column 28, the same columns
                    ' open and column 30 is locked.
                    GridDataUnLockCnt.Add(New Point(8, k))
                    GridDataUnLockCnt.Add(New Point(9, k))
                    GridDataUnLockCnt.Add(New Point(31, k))
                    GridDataUnLockCnt.Add(New Point(32, k))
                    GridDataUnLockCnt.Add(New Point(65, k))
                    GridDataUnLockCnt.Add(New Point(66, k))
                    GridDataUnLockCnt.Add(New Point(63, k))
                    GridDataUnLockCnt.Add(New Point(67, k))  '弥生補助
                    GridDataUnLockCnt.Add(New Point(68, k))   '奉行
                    GridDataUnLockCnt.Add(New Point(69, k))   '大臣
                    GridDataLockCnt.Add(New Point(30, k)) '支払先

                    GridDataUnLockCnt.Add(New Point(89, k))
                    GridDataUnLockCnt.Add(New Point(90, k))
                    GridDataUnLockCnt.Add(New Point(91, k))
                    GridDataUnLockCnt.Add(New Point(92, k))
                    GridDataUnLockCnt.Add(New Point(93, k))
                    GridDataUnLockCnt.Add(New Point(94, k))
                    GridDataUnLockCnt.Add(New Point(95, k))
                    GridDataUnLockCnt.Add(New Point(96, k))
                    GridDataUnLockCnt.Add(New Point(97, k))
                    GridDataUnLockCnt.Add(New Point(98, k))
                    GridDataUnLockCnt.Add(New Point(99, k))
                    GridDataUnLockCnt.Add(New Point(100, k))
                    GridDataUnLockCnt.Add(New Point(101, k))
                    GridDataUnLockCnt.Add(New Point(102, k))
                    GridDataUnLockCnt.Add(New Point(103, k))
                    GridDataUnLockCnt.Add(New Point(104, k))
                    GridDataUnLockCnt.Add(New Point(105, k))
                    GridDataUnLockCnt.Add(New Point(106, k))
                    GridDataUnLockCnt.Add(New Point(107, k))
                End If


                ' Column 8 decides column 10: a value of 0, or an empty cell, locks it, and any
                ' other number opens it.
                If CInt(spdMaster.ActiveSheet.Cells(k, 8).Value) = 0 Then
                    GridDataLockCnt.Add(New Point(10, k))
                Else
                    GridDataUnLockCnt.Add(New Point(10, k))
                End If

            Next

            ' The single-cell SetCellState takes the row before the column, so Y goes first. Each
            ' cell appears in only one list per row, so applying the locks before the unlocks does
            ' not change the result.
            For i As Integer = 0 To GridDataLockCnt.Count - 1
                SpdComm.SetCellState(spdMaster.ActiveSheet, GridDataLockCnt.Item(i).Y, GridDataLockCnt.Item(i).X, SpdComm.genmCellState.UnEditable_Skip)
            Next
            ' Editable_NoSkip matches the state the caller gives the rest of the row, so opened
            ' cells stay in the Tab order.
            For i As Integer = 0 To GridDataUnLockCnt.Count - 1
                SpdComm.SetCellState(spdMaster.ActiveSheet, GridDataUnLockCnt.Item(i).Y, GridDataUnLockCnt.Item(i).X, SpdComm.genmCellState.Editable_NoSkip)
            Next
            ' Reached only after every row has been processed and both lists applied.
            SetSpdCellLock_ByLine = 0

        Catch ex As Exception
            ' GetFrame(0) names this method, so the message shows where the failure happened even
            ' though SetSpdCellLock passes it on.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        End Try
    End Function

End Class
