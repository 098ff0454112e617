' Configures the product-master grid spdMaster and decides, for a range of rows, which of its
' cells a user may change. SetSpdDefine runs first. It registers named cell styles, fixes the
' sheet at 109 columns with no rows, labels and sizes the columns, hides columns according to
' accounting settings in FK01, and records key column indexes in the m_*Col fields. SetSpdCellLock
' depends on that layout: it reads the registration timestamp in column 105 to tell new rows from
' saved ones and combines that with the add, edit and delete permission flags. Both return 0 on
' success and -255 otherwise; SetSpdDefine shows its own error in a message box, while
' SetSpdCellLock passes its message back through PO_ErrMsg.
Partial Class FRM_M52_001
    Inherits FRM_COM01_001

#Region "定数定義"

#End Region

#Region "変数"

#End Region

#Region "スプレッド定義処理"
    ''' <summary>
    ''' Builds the whole grid layout and has to finish before SetSpdCellLock runs, because that
    ''' method addresses columns by fixed index up to 108 and relies on the column count set here.
    ''' </summary>
    Private Function SetSpdDefine() As Integer

        ' Passed to every style helper call and filled by the Catch block; the Finally block
        ' treats any non-empty value as an error to show, so it starts empty.
        Dim strErrMsg As String = ""

        ' Pessimistic default: every early Exit Function and any exception leave -255 as the
        ' result, and only the last statement of the Try block sets 0.
        SetSpdDefine = -255

        Try
            '--------------------------------------------------------------------------
            With spdMaster
                ' Hides the sheet tab strip, since every setting below works on the active sheet
                ' only.
                .TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Never

                'ます目スタイルの設定
                SpdComm.SetFocusIndicator(spdMaster)
                'マルチライン入力ＯＮ
                SpdComm.ChangeInputmap(spdMaster)
                'ブロックモード
                .SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None
                ' R1C1 referencing makes the sheet express cell references as row and column
                ' numbers instead of lettered columns.
                .ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
                With .ActiveSheet.Models.Selection
                    ' With the cell selection unit below, the user can select only one cell at a
                    ' time, in line with SelectionBlockOptions.None set above.
                    .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                    .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
                End With
                ' Normal mode keeps cells individually editable; SetSpdCellLock later restricts
                ' them cell by cell rather than making the whole sheet read-only.
                .ActiveSheet.OperationMode = FarPoint.Win.Spread.OperationMode.Normal

                '***** 削除用チェックボックス *****
                If SpdComm.AddNamedStyle_CheckBox(spdMaster, C_STYLENAME_DELCHK, strErrMsg, False, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                    ' Each style registration is checked in turn. A non-zero result leaves here
                    ' with the result still -255 and no columns defined. The Finally block still
                    ' runs, so any text in strErrMsg is shown.
                    Exit Function
                End If

                '****** ﾃｷｽﾄｽﾀｲﾙ *************
                If SpdComm.AddNamedStyle_Text(spdMaster, C_STYLENAME_TEXT, strErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                    Exit Function
                End If

                '****** ﾃｷｽﾄｽﾀｲﾙ *************
                If SpdComm.AddNamedStyle_Text(spdMaster, C_STYLENAME_TEXT_RIGHT, strErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                    ' This right-aligned text style differs from the previous one only in
                    ' horizontal alignment; all other arguments, including 255, are the same.
                    Exit Function
                End If

                '****** YMD日付   ******
                If SpdComm.AddNamedStyle_DateTime(spdMaster, C_STYLENAME_YMD, strErrMsg, FarPoint.Win.Spread.CellType.DateTimeFormat.LongDate, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                    ' The date style uses the long date format and is centred in both directions.
                    Exit Function
                End If

                '****** 整数 *************
                '数値最大：999999999
                '小数点桁数:0
                If SpdComm.AddNamedStyle_Currency(spdMaster, C_STYLENAME_INTEGER, 0, 0.0, 999999999.0, True, strErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
                    ' Read against the comments above, the arguments give 0 decimal places and a
                    ' range of 0 to 999999999, right-aligned with a leading zero.
                    Exit Function
                End If

                '****** 入数 double型 *************
                If SpdComm.AddNamedStyle_Currency(spdMaster, C_STYLENAME_IRISUR, FK01.gKetaNAGASA_SYOSU_DISP, 0.0, 999999.0, True, strErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
                    ' The argument that is 0 for the integer style comes here from
                    ' FK01.gKetaNAGASA_SYOSU_DISP, so the decimal places follow that global
                    ' setting; the ceiling is 999999.
                    Exit Function
                End If

                '****** 数量 double型 **********
                If SpdComm.AddNamedStyle_Currency(spdMaster, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, 0.0, 9999999.0, True, strErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
                    ' Same pattern with FK01.gKetaSUR_SYOSU_DISP and a 9999999 ceiling; the weight
                    ' style below differs only in its digit setting.
                    Exit Function
                End If

                '****** 重量 double型 **********
                If SpdComm.AddNamedStyle_Currency(spdMaster, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP, 0.0, 9999999.0, True, strErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
                    Exit Function
                End If

                '****** 単価 double型 **********
                If SpdComm.AddNamedStyle_Currency(spdMaster, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, 0.0, 999999999.0, True, strErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
                    ' The price style allows up to 999999999 with FK01.gKetaTANKA_SYOSU_DISP
                    ' decimal places; a failure here, like the earlier ones, stops before any
                    ' column is configured.
                    Exit Function
                End If

                'シートビュー基本
                With .ActiveSheet
                    ' 109 columns means indexes 0 to 108. Every fixed index in this method and in
                    ' SetSpdCellLock stays within that range.
                    .ColumnCount = 109
                    ' The sheet starts with no rows; SetSpdCellLock is applied to rows by range
                    ' after they exist.
                    .RowCount = 0

                    '=============================================================================
                    .Columns(0).Visible = False       '一覧用選択フラグ（非表示）
                    ' Columns 0 and 1 hold per-row bookkeeping values and are not shown; column 0
                    ' is recorded below as the change column.
                    .Columns(1).Visible = False       '更新モード（非表示）

                    '-----------------------------------------------
                    '固定列
                    '-----------------------------------------------
                    '=====================================================================================
                    '****************************************
                    'No1 変更チェック(隠し項目)
                    'No2 削除チェックボックス
                    'No3 商品コード
                    'No4 商品名
                    'No5 規格
                    'No6 商品名（カナ）
                    'No7 商品名（略称）
                    'No8 単位
                    'No9 事業所区分
                    'No10 事業所（コード・名称）
                    'No11 JANコード
                    'No12 アイテムコード
                    'No13 在庫管理要否
                    'No14 在庫引当対象倉庫（コード・名称）
                    'No15 倉庫ロケーション
                    'No16 品番管理1
                    'No17 品番名1
                    'No18 品番管理2
                    'No19 品番名2
                    'No20 品番管理3
                    'No21 品番名3
                    'No22 品番管理4
                    'No23 品番名4
                    'No24 品番管理5
                    'No25 品番名5
                    'No26 品番管理6
                    'No27 品番名6
                    'No28 通貨名（コード・名称）
                    'No29 諸経費区分
                    'No30 借方科目コード
                    'No31 借方科目名
                    'No32 借方科目枝番
                    'No33 借方科目部門使用要否
                    'No34 借方科目部門コード
                    'No35 借方科目部門名
                    'No36 借方科目部門枝番
                    'No37 諸経費区分
                    'No38 課税区分（売上）
                    'No39 パラメータ番号
                    'No40 課税区分（仕入）
                    'No41 パラメータ番号
                    'No42 商品種別（発注）
                    'No43 パラメータ番号
                    'No44 商品種別（仕入）
                    'No45 パラメータ番号
                    'No46 商品種別（受注）
                    'No47 パラメータ番号
                    'No48 商品種別（売上）
                    'No49 パラメータ番号
                    'No50 商品種別（入出庫）
                    'No51 パラメータ番号
                    'No52 商品種別（生産）
                    'No53 パラメータ番号
                    'No54 商品区分1
                    'No55 商品区分2
                    'No56 商品区分3
                    'No57 商品区分4
                    'No58 商品区分5
                    'No59 支払区分
                    'No60 金額端数区分
                    'No61 支払サイクル
                    'No62 掛率使用要否
                    'No63 掛率ランク
                    'No64 棚卸評価法
                    'No65 パラメータ番号
                    'No66 売上原価計算法
                    'No67 パラメータ番号
                    'No68 予定数量管理要否
                    'No69 償却予定数量
                    'No70 単価区分
                    'No71 得意先コード
                    'No72 得意先名
                    'No73 仕入先コード
                    'No74 仕入先名
                    'No75 単位重量
                    'No76 単位重量の単位
                    'No77 パラメータ番号
                    'No78 標準入数
                    'No79 発注ロット
                    'No80 リードタイム（日）
                    'No81 標準原価単価（抜）
                    'No82 標準原価単価（込）
                    'No83 標準原価ケース単価（抜）
                    'No84 標準原価ケース単価（込）
                    'No85 標準売上単価（抜）
                    'No86 標準売上単価（込）
                    'No87 標準売上ケース単価（抜）
                    'No88 標準売上ケース単価（込）
                    'No89 売上単価１（抜）
                    'No90 売上単価１（込）
                    'No91 売上単価２（抜）
                    'No92 売上単価２（込）
                    'No93 売上単価３（抜）
                    'No94 売上単価３（込）
                    'No95 売上単価４（抜）
                    'No96 売上単価４（込）
                    'No97 標準仕入単価（抜）
                    'No98 標準仕入単価（込）
                    'No99 標準仕入ケース単価（抜）
                    'No100 標準仕入ケース単価（込）
                    'No101 商品備考
                    'No102 商品備考2
                    'No103 商品備考3
                    'No104 画像
                    'No105 画像パス
                    'No106 使用区分
                    'No107 完成品・セット品区分
                    'No108 登録日時
                    'No109 更新日時
                    'No110 入力担当者
                    'No111 更新回数
                    '****************************************

                    '****************************************
                    'No1 変更チェック(隠し項目)
                    'No2 削除チェックボックス
                    'No3 商品コード
                    'No4 商品名
                    'No5 規格
                    'No6 商品名（カナ）
                    'No7 商品名（略称）
                    'No8 単位
                    'No9 事業所区分
                    'No10 事業所（コード・名称）
                    'No11 JANコード
                    .Columns(3).Label = "ｺｰﾄﾞ" : .Columns(3).Width = 110
                    ' Column 4, with columns 3 and 7, is among the columns whose indexes are
                    ' stored in m_cdCol, m_nmCol and m_rmCol at the end of this method.
                    .Columns(4).Label = "品名" : .Columns(4).Width = 300
                    ' The header text comes from FK01.gstrKIKAKU_TITLE rather than a literal, so
                    ' the label follows that global setting.
                    .Columns(5).Label = FK01.gstrKIKAKU_TITLE : .Columns(5).Width = 150
                    .Columns(6).Label = "カナ" : .Columns(6).Width = 300
                    .Columns(7).Label = "略名" : .Columns(7).Width = 150
                    .Columns(8).Label = "単位" : .Columns(8).Width = 60
                    ' Column 9 is hidden while column 10 shows the office. Column 11 is made
                    ' visible explicitly before it is labelled.
                    .Columns(9).Visible = False
                    .Columns(10).Label = "事業所" : .Columns(10).Width = 100
                    .Columns(11).Visible = True
                    .Columns(11).Label = "JANコード" : .Columns(11).Width = 100
                    .Columns(12).Visible = False
                    '****************************************
                    'No13 在庫管理要否
                    'No14 在庫引当対象倉庫（コード・名称）
                    'No15 倉庫ロケーション
                    'No16 品番管理1
                    'No17 品番名1
                    'No18 品番管理2
                    'No19 品番名2
                    'No20 品番管理3
                    'No21 品番名3
                    'No22 品番管理4
                    'No23 品番名4
                    'No24 品番管理5
                    'No25 品番名5
                    'No26 品番管理6
                    'No27 品番名6
                    'No28 通貨名（コード・名称）
                    .Columns(13).Label = "在庫管理要否" : .Columns(13).Width = 95
                    ' ColumnSpan 2 on header row 0 merges column 14's header with column 15, so
                    ' one label covers both; column 15 gets only a width. The same pairing repeats
                    ' for the six part-number pairs below.
                    .ColumnHeader.Cells(0, 14).ColumnSpan = 2 'section
                    .Columns(14).Label = "倉庫" : .Columns(14).Width = 55
                    .Columns(15).Width = 100
                    .ColumnHeader.Cells(0, 16).ColumnSpan = 2 'section
                    ' The part-number headings come from FK01.gstrHIN_BNR1 to gstrHIN_BNR6. The
                    ' second column of each pair (17, 19, … 27) is made read-only by
                    ' SetSpdCellLock.
                    .Columns(16).Label = FK01.gstrHIN_BNR1 : .Columns(16).Width = 60
                    .Columns(17).Width = 150
                    .ColumnHeader.Cells(0, 18).ColumnSpan = 2 'section
                    .Columns(18).Label = FK01.gstrHIN_BNR2 : .Columns(18).Width = 60
                    .Columns(19).Width = 150
                    .ColumnHeader.Cells(0, 20).ColumnSpan = 2 'section
                    .Columns(20).Label = FK01.gstrHIN_BNR3 : .Columns(20).Width = 60
                    .Columns(21).Width = 150
                    .ColumnHeader.Cells(0, 22).ColumnSpan = 2 'section
                    .Columns(22).Label = FK01.gstrHIN_BNR4 : .Columns(22).Width = 60
                    .Columns(23).Width = 150
                    .ColumnHeader.Cells(0, 24).ColumnSpan = 2 'section
                    .Columns(24).Label = FK01.gstrHIN_BNR5 : .Columns(24).Width = 60
                    .Columns(25).Width = 150
                    .ColumnHeader.Cells(0, 26).ColumnSpan = 2 'section
                    .Columns(26).Label = FK01.gstrHIN_BNR6 : .Columns(26).Width = 60
                    .Columns(27).Width = 100
                    .Columns(28).Label = "通貨" : .Columns(28).Width = 60
                    .Columns(29).Label = "諸経費区分" : .Columns(29).Width = 50
                    .Columns(30).Label = "借方科目" : .Columns(30).Width = 60
                    .Columns(31).Label = "借方科目" : .Columns(31).Width = 160
                    .Columns(32).Label = "借方科目" : .Columns(32).Width = 60
                    .Columns(33).Label = "借方補助使用" : .Columns(33).Width = 60
                    .Columns(34).Label = "借方補助" : .Columns(34).Width = 60
                    .Columns(35).Label = "借方補助" : .Columns(35).Width = 160
                    .Columns(36).Label = "借方補助" : .Columns(36).Width = 60
                    ' Columns 29 to 36 stay visible only when FK01 has the unpaid option and the
                    ' configured package is Yayoi, Bugyo_i or Daijin. Example: with Yayoi, columns
                    ' 30, 34, 32 and 36 are hidden, and 29, 31, 33 and 35 stay.
                    If FK01.gunyMIHARAI_OPTION = FKDef.genmMiharaiOption.Ari Then
                        If FK01.gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Yayoi _
                        OrElse FK01.gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Bugyo_i _
                        OrElse FK01.gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Daijin Then
                            .Columns(29).Visible = True

                            ' Column 29 is shown and column 33 is not touched. Of the three column
                            ' pairs, Bugyo_i keeps 30 and 34, Yayoi keeps 31 and 35, and Daijin
                            ' keeps 32 and 36.
                            If FK01.gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Bugyo_i Then
                                .Columns(31).Visible = False
                                .Columns(35).Visible = False
                                .Columns(32).Visible = False
                                .Columns(36).Visible = False
                            ElseIf FK01.gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Yayoi Then
                                .Columns(30).Visible = False
                                .Columns(34).Visible = False
                                .Columns(32).Visible = False
                                .Columns(36).Visible = False
                            ElseIf FK01.gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Daijin Then
                                .Columns(30).Visible = False
                                .Columns(34).Visible = False
                                .Columns(31).Visible = False
                                .Columns(35).Visible = False
                            End If
                        Else
                            ' The range form hides all eight columns, 29 to 36, in one call when
                            ' another package is configured.
                            .Columns(29, 36).Visible = False
                        End If
                    Else
                        ' Without the unpaid option the accounting columns are hidden, whatever
                        ' the package.
                        .Columns(29, 36).Visible = False
                    End If
                    '****************************************
                    'No37 諸経費区分
                    'No38 課税区分（売上）
                    'No39 パラメータ番号
                    'No40 課税区分（仕入）
                    'No41 パラメータ番号
                    'No42 商品種別（発注）
                    'No43 パラメータ番号
                    'No44 商品種別（仕入）
                    'No45 パラメータ番号
                    'No46 商品種別（受注）
                    'No47 パラメータ番号
                    'No48 商品種別（売上）
                    'No49 パラメータ番号
                    'No50 商品種別（入出庫）
                    'No51 パラメータ番号
                    'No52 商品種別（生産）
                    'No53 パラメータ番号
                    'No54 商品区分1
                    'No55 商品区分2
                    'No56 商品区分3
                    'No57 商品区分4
                    'No58 商品区分5
                    'No59 支払区分
                    .Columns(37).Visible = False
                    ' Bottom alignment keeps the two-line headers built with vbCrLf level. Each
                    ' shown type column is followed by a hidden odd-numbered column, from 39 to
                    ' 51.
                    .ColumnHeader.Cells(0, 38).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
                    .Columns(38).Label = "課税区分" & vbCrLf & "(売上)" : .Columns(38).Width = 70
                    .Columns(39).Visible = False
                    .ColumnHeader.Cells(0, 40).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
                    .Columns(40).Label = "課税区分" & vbCrLf & "(仕入)" : .Columns(40).Width = 70
                    .Columns(41).Visible = False
                    .ColumnHeader.Cells(0, 42).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
                    .Columns(42).Label = "商品種別" & vbCrLf & "(発注)" : .Columns(42).Width = 70
                    .Columns(43).Visible = False
                    .ColumnHeader.Cells(0, 44).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
                    .Columns(44).Label = "商品種別" & vbCrLf & "(仕入)" : .Columns(44).Width = 70
                    .Columns(45).Visible = False
                    .ColumnHeader.Cells(0, 46).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
                    .Columns(46).Label = "商品種別" & vbCrLf & "(受注)" : .Columns(46).Width = 70
                    .Columns(47).Visible = False
                    .ColumnHeader.Cells(0, 48).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
                    .Columns(48).Label = "商品種別" & vbCrLf & "(売上)" : .Columns(48).Width = 70
                    .Columns(49).Visible = False
                    .ColumnHeader.Cells(0, 50).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
                    .Columns(50).Label = "商品種別" & vbCrLf & "(入出庫)" : .Columns(50).Width = 70
                    .Columns(51).Visible = False
                    .ColumnHeader.Cells(0, 52).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
                    .Columns(52).Label = "商品種別" & vbCrLf & "(生産)" : .Columns(52).Width = 70
                    ' One header spans columns 53 to 57, so the five narrow 25-wide category
                    ' columns share the single label 商品区分1～5.
                    .ColumnHeader.Cells(0, 53).ColumnSpan = 5
                    .Columns(53).Label = "商品区分1～5" : .Columns(53).Width = 25
                    .Columns(54).Width = 25
                    .Columns(55).Width = 25
                    .Columns(56).Width = 25
                    .Columns(57).Width = 25
                    .Columns(58).Visible = False
                    .Columns(59).Label = "金額端数区分" : .Columns(59).Width = 95
                    .Columns(60).Visible = False
                    .Columns(61).Label = "掛率使用要否" : .Columns(61).Width = 95
                    .Columns(62).Visible = False
                    .Columns(63).Label = "棚卸評価法" : .Columns(63).Width = 130
                    .Columns(64).Visible = False
                    .Columns(65).Label = "売上原価計算法" : .Columns(65).Width = 130
                    .Columns(66).Visible = False
                    .Columns(67).Label = "予定数量管理要否" : .Columns(67).Width = 80
                    .Columns(68).Label = "償却予定数量" : .Columns(68).Width = 100
                    .Columns(69).Visible = False
                    .Columns(70).Label = "単価区分" : .Columns(70).Width = 75
                    ' Column 70 gets a label and width but is then hidden, so it does not appear.
                    .Columns(70).Visible = False
                    '****************************************
                    'No71 得意先コード
                    'No72 得意先名
                    'No73 仕入先コード
                    'No74 仕入先名
                    'No75 単位重量
                    'No76 単位重量の単位
                    'No77 パラメータ番号
                    'No78 標準入数
                    'No79 発注ロット
                    'No80 リードタイム（日）
                    'No81 標準原価単価（抜）
                    'No82 標準原価単価（込）
                    'No83 標準原価ケース単価（抜）
                    'No84 標準原価ケース単価（込）
                    'No85 標準売上単価（抜）
                    'No86 標準売上単価（込）
                    'No87 標準売上ケース単価（抜）
                    'No88 標準売上ケース単価（込）
                    'No89 売上単価１（抜）
                    'No90 売上単価１（込）
                    'No91 売上単価２（抜）
                    'No92 売上単価２（込）
                    'No93 売上単価３（抜）
                    'No94 売上単価３（込）
                    'No95 売上単価４（抜）
                    'No96 売上単価４（込）
                    'No97 標準仕入単価（抜）
                    'No98 標準仕入単価（込）
                    'No99 標準仕入ケース単価（抜）
                    'No100 標準仕入ケース単価（込）
                    'No101 商品備考
                    'No102 商品備考2
                    'No103 商品備考3
                    'No104 画像
                    'No105 画像パス
                    'No106 使用区分
                    'No107 完成品・セット品区分
                    'No108 登録日時
                    'No109 更新日時
                    'No110 入力担当者
                    'No111 更新回数
                    .ColumnHeader.Cells(0, 71).ColumnSpan = 2
                    ' The customer and supplier headers each span their code column and the
                    ' following name column (72 and 74); SetSpdCellLock makes those name columns
                    ' read-only.
                    .Columns(71).Label = "得意先" : .Columns(71).Width = 125
                    .Columns(72).Width = 160
                    .ColumnHeader.Cells(0, 73).ColumnSpan = 2
                    .Columns(73).Label = "仕入先" : .Columns(73).Width = 125
                    .Columns(74).Width = 160
                    .Columns(75).Label = "単位重量" : .Columns(75).Width = 90
                    .ColumnHeader.Cells(0, 76).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
                    .Columns(76).Label = "重量" & vbCrLf & "単位" : .Columns(76).Width = 60
                    .Columns(77).Label = "標準入数" : .Columns(77).Width = 90
                    .Columns(78).Label = "発注ﾛｯﾄ" : .Columns(78).Width = 70
                    .Columns(79).Label = "ﾘｰﾄﾞﾀｲﾑ" : .Columns(79).Width = 70
                    .ColumnHeader.Cells(0, 80).ColumnSpan = 2
                    .Columns(80).Label = "標準原価単価(税抜)" : .Columns(80).Width = 100
                    .ColumnHeader.Cells(0, 81).ColumnSpan = 2
                    .Columns(81).Label = "標準原価ｹｰｽ単価(税抜)" : .Columns(81).Width = 100
                    ' Column 81 is hidden after being labelled. Columns 84, 85, 96 and 97 below
                    ' are hidden the same way, so they stay in the layout without being displayed.
                    .Columns(81).Visible = False
                    .ColumnHeader.Cells(0, 82).ColumnSpan = 2
                    .Columns(82).Label = "標準売上単価(抜、込)" : .Columns(82).Width = 100
                    .Columns(83).Width = 100
                    .ColumnHeader.Cells(0, 84).ColumnSpan = 2
                    .Columns(84).Label = "標準売上ｹｰｽ単価(抜、込)" : .Columns(84).Width = 100
                    .Columns(85).Width = 100
                    .Columns(84).Visible = False
                    .Columns(85).Visible = False
                    .ColumnHeader.Cells(0, 86).ColumnSpan = 2
                    .Columns(86).Label = "売上単価１(抜、込)" : .Columns(86).Width = 100
                    .Columns(87).Width = 100
                    .ColumnHeader.Cells(0, 88).ColumnSpan = 2
                    .Columns(88).Label = "売上単価２(抜、込)" : .Columns(88).Width = 100
                    .Columns(89).Width = 100
                    .ColumnHeader.Cells(0, 90).ColumnSpan = 2
                    .Columns(90).Label = "売上単価３(抜、込)" : .Columns(90).Width = 100
                    .Columns(91).Width = 100
                    .ColumnHeader.Cells(0, 92).ColumnSpan = 2
                    .Columns(92).Label = "売上単価４(抜、込)" : .Columns(92).Width = 100
                    .Columns(93).Width = 100
                    .ColumnHeader.Cells(0, 94).ColumnSpan = 2
                    .Columns(94).Label = "標準仕入単価(抜、込)" : .Columns(94).Width = 100
                    .Columns(95).Width = 100
                    .ColumnHeader.Cells(0, 96).ColumnSpan = 2
                    .Columns(96).Label = "標準仕入ｹｰｽ単価(抜、込)" : .Columns(96).Width = 100
                    .Columns(97).Width = 100
                    .Columns(96).Visible = False
                    .Columns(97).Visible = False

                    ' The remark and image columns are 300 wide; column 102, after the image
                    ' column, is hidden.
                    .Columns(98).Label = "備考" : .Columns(98).Width = 300
                    .Columns(99).Label = "備考2" : .Columns(99).Width = 300
                    .Columns(100).Label = "備考3" : .Columns(100).Width = 300
                    .Columns(101).Label = "画像" : .Columns(101).Width = 300
                    .Columns(102).Visible = False
                    .Columns(103).Label = "使用区分" : .Columns(103).Width = 100
                    .Columns(104).Label = "完成品/ｾｯﾄ品" : .Columns(104).Width = 100
                    ' Column 105, the registration timestamp, also marks new rows: SetSpdCellLock
                    ' treats an empty value here as a row not yet saved.
                    .Columns(105).Label = "登録日時" : .Columns(105).Width = 140
                    .Columns(106).Label = "更新日時" : .Columns(106).Width = 140
                    .Columns(107).Label = "入力担当者" : .Columns(107).Width = 95
                    .Columns(108).Label = "更新回数" : .Columns(108).Width = 70
                End With
            End With

            '対象項目の列位置をｸﾞﾛｰﾊﾞﾙ変数に設定
            m_chgCol = 0
            ' These fields tell other code which columns are the change flag (0), delete checkbox
            ' (2), code (3), name (4), short name (7) and registration timestamp (105). They have
            ' to match the labels above if columns move.
            m_delCol = 2
            m_cdCol = 3
            m_nmCol = 4
            m_rmCol = 7
            m_trkCol = 105

            ' Reached only when every style registration succeeded and nothing threw.
            SetSpdDefine = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message adds this form's type and
            ' the name SetSpdDefine after the exception text.
            strErrMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbNewLine & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            ' Runs on success, on early exit and after the Catch. A non-empty message is shown in
            ' a warning box titled 商品登録; on success strErrMsg is still empty and nothing is shown.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Function
#End Region

#Region "セルロック処理"
    ''' <summary>
    ''' Sets editability for rows PI_FirstRow to PI_LastRow. The new-or-saved decision reads only
    ''' PI_FirstRow's column 105 and applies to the whole range, so the range is handled as one kind
    ''' of row.
    ''' </summary>
    Private Function SetSpdCellLock(ByVal PI_FirstRow As Integer, ByVal PI_LastRow As Integer, ByRef PO_ErrMsg As String) As Integer

        Dim i_ColNo As Integer
        Dim i_ColNoTo As Integer

        ' The result stays -255 unless the Try block finishes; on an exception PO_ErrMsg carries
        ' the description, and nothing is shown here.
        SetSpdCellLock = -255

        Try

            ' Cleared at entry so the caller sees text only when this call failed;
            ' SetSpdCellLock_ByVal later receives the same variable.
            PO_ErrMsg = ""

            '登録日時がまだない→新規行
            If MDL_M52_Main.m_kengenDel = True Or spdMaster.ActiveSheet.Cells(PI_FirstRow, 105).Text = "" Then ' 2018.08.28
                ' The delete checkbox in column 2 is editable when the user has the delete
                ' permission or the row has no timestamp yet. Example: with m_kengenDel False and
                ' a timestamp in column 105, the else branch locks it.
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 2, PI_LastRow, 2, SpdComm.genmCellState.Editable_Skip)
                ' Besides the helper's cell state, the Spread Locked flag is set directly on the
                ' same cells; the else branch mirrors both settings.
                spdMaster.ActiveSheet.Cells(PI_FirstRow, 2, PI_LastRow, 2).Locked = False
            Else
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 2, PI_LastRow, 2, SpdComm.genmCellState.UnEditable_Skip)
                spdMaster.ActiveSheet.Cells(PI_FirstRow, 2, PI_LastRow, 2).Locked = True

            End If
            ' Editing opens for a new row with the add permission, or for a saved row with the
            ' edit permission; otherwise columns 3 onward become uneditable. Example: m_kengenAdd
            ' True and m_kengenEdt False on a saved row takes the else branch.
            If (m_kengenAdd = True And spdMaster.ActiveSheet.Cells(PI_FirstRow, 105).Text = "") _
            Or (m_kengenEdt = True And spdMaster.ActiveSheet.Cells(PI_FirstRow, 105).Text <> "") Then

                ' Opens every column from 3 to the last first; the calls below then close specific
                ' columns, so reversing this order would reopen them.
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 3, PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.Editable_NoSkip)
                ' A saved row keeps its product code fixed, so column 3 is closed again only when
                ' column 105 is filled.
                If spdMaster.ActiveSheet.Cells(PI_FirstRow, 105).Text <> "" Then
                    SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 3, PI_LastRow, 3, SpdComm.genmCellState.UnEditable_Skip)
                End If
                ' From here on, the location column, the name column of each part-number pair, the
                ' customer and supplier name columns, and the completed/set column become
                ' uneditable even when the row is otherwise open.
                i_ColNo = 15                                            '入庫場所
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, i_ColNo, PI_LastRow, i_ColNo, SpdComm.genmCellState.UnEditable_Skip)
                i_ColNo = 17                                            '品番名-1
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, i_ColNo, PI_LastRow, i_ColNo, SpdComm.genmCellState.UnEditable_Skip)
                i_ColNo = 19                                            '品番名-2
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, i_ColNo, PI_LastRow, i_ColNo, SpdComm.genmCellState.UnEditable_Skip)
                i_ColNo = 21                                            '品番名-3
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, i_ColNo, PI_LastRow, i_ColNo, SpdComm.genmCellState.UnEditable_Skip)
                i_ColNo = 23                                            '品番名-4
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, i_ColNo, PI_LastRow, i_ColNo, SpdComm.genmCellState.UnEditable_Skip)
                i_ColNo = 25                                            '品番名-5
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, i_ColNo, PI_LastRow, i_ColNo, SpdComm.genmCellState.UnEditable_Skip)
                i_ColNo = 27                                            '品番名-6
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, i_ColNo, PI_LastRow, i_ColNo, SpdComm.genmCellState.UnEditable_Skip)
                i_ColNo = 72                                            '得意先-名称
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, i_ColNo, PI_LastRow, i_ColNo, SpdComm.genmCellState.UnEditable_Skip)
                i_ColNo = 74                                            '仕入先-名称
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, i_ColNo, PI_LastRow, i_ColNo, SpdComm.genmCellState.UnEditable_Skip)
                i_ColNo = 104                                           '完成品/ｾｯﾄ品
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, i_ColNo, PI_LastRow, i_ColNo, SpdComm.genmCellState.UnEditable_Skip)
                ' One call covers columns 105 to 108: the registration and update timestamps, the
                ' entry person and the update count.
                i_ColNo = 105                                           '登録日時
                i_ColNoTo = 108                                         '更新回数
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, i_ColNo, PI_LastRow, i_ColNoTo, SpdComm.genmCellState.UnEditable_Skip)

                ' Called last, after the general and fixed column settings, so this method does
                ' not overwrite the states it sets; it shares PO_ErrMsg with this call.
                SetSpdCellLock_ByVal(PI_FirstRow, PI_LastRow, PO_ErrMsg)
            Else
                ' This range starts at column 3, after the delete checkbox, which keeps the state
                ' the first branch gave it.
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 3, PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
            End If

            ' Reached from either branch once the cell states are applied.
            SetSpdCellLock = 0

        Catch ex As Exception
            ' Uses the same message format as SetSpdDefine, built from frame 0 so it names
            ' SetSpdCellLock, but hands it to the caller instead of showing it.
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbNewLine & New StackTrace().GetFrame(0).GetMethod().Name
        End Try

    End Function
#End Region

End Class
