' Sets up the column layout of the customer master grid spdMaster and decides which cells in a
' range of its rows can be edited. SetSpdDefine first sets how the sheet behaves and registers
' named cell styles through SpdComm. It then builds 128 columns with labels, widths, two-column
' header spans and visibility that depends on FK01 settings and the form's m_canUse flags, and
' stores the role column indices in form fields. SetSpdCellLock works on rows of that layout: it
' reads column 124 to tell new rows from saved ones and combines that with the m_kengen permission
' fields to set the delete column and the data columns. Both functions return -255 on failure and
' 0 on success.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Partial Public Class CustomerMasterForm
    Inherits FRM_COM01_001

#Region "定数定義"

#End Region

#Region "変数定義"

#End Region

#Region "Private"

    ''' <summary>
    ''' Configures the sheet once. A result of 0 means every step ran. Any other value is the -255
    ''' preset, meaning a style registration failed or an exception was caught; in that case the
    ''' Finally block has already shown any error text to the user.
    ''' </summary>
    Private Function SetSpdDefine() As Integer

        ' Collects error text from the SpdComm style calls or from the Catch block. The Finally
        ' block shows a message box only when this is non-empty, so a failed style call that
        ' leaves it empty exits silently with -255.
        Dim PI_ErrMsg As String = ""

        ' Holds each SpdComm style result: 0 is success, and any other value stops the setup.
        Dim SI_RtnOption As Integer = -255

        ' Preset to the failure code, so every early Exit Function and every caught exception
        ' returns -255. Only the assignment after the last column is set changes it to 0.
        SetSpdDefine = -255

        Try
            ' Sheet behaviour is set before any column work: no sheet tabs, SpdComm's focus
            ' indicator and numeric input map, no block selection, and A1 cell references.
            With spdMaster
                'タブストリップ非表示
                .TabStripPolicy = TabStripPolicy.Never

                'フォーカスインジケータの設定
                SpdComm.SetFocusIndicator(spdMaster)

                '数値入力のInputMap設定
                SpdComm.ChangeInputmap(spdMaster)

                'ブロックセレクトモード
                .SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None

                '参照スタイル
                .ActiveSheet.ReferenceStyle = ReferenceStyle.A1

                ' Only one cell can be selected at a time, never a block or whole rows.
                With .ActiveSheet.Models.Selection
                    '単一選択
                    .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                    'セル単位
                    .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
                End With

                '運用モードをシートモードに
                .ActiveSheet.OperationMode = OperationMode.Normal

                '### 20130207 ADD START ###
                '削除項目
                SI_RtnOption = SpdComm.AddNamedStyle_CheckBox(spdMaster, C_STYLENAME_DELCHK, PI_ErrMsg, False, CellHorizontalAlignment.Center, CellVerticalAlignment.Center)
                ' Exit Function inside Try still runs Finally, so any message SpdComm wrote into
                ' PI_ErrMsg is shown and -255 is returned. The column layout below is then never
                ' built.
                If SI_RtnOption <> 0 Then
                    Exit Function
                End If
                '### 20130207 ADD E N D ###

                'テキスト(左寄せ)
                SI_RtnOption = SpdComm.AddNamedStyle_Text(spdMaster, C_STYLENAME_TEXT, PI_ErrMsg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center)
                ' The styles are registered in a fixed order, and the first failure stops the
                ' remaining registrations and all column setup.
                If SI_RtnOption <> 0 Then
                    Exit Function
                End If

                'テキスト(右寄せ)
                SI_RtnOption = SpdComm.AddNamedStyle_Text(spdMaster, C_STYLENAME_TEXT_RIGHT, PI_ErrMsg, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center)
                If SI_RtnOption <> 0 Then
                    Exit Function
                End If
                '金額項目
                SI_RtnOption = SpdComm.AddNamedStyle_Currency(spdMaster, C_STYLENAME_INTEGER, 0, 0.0, 999999999.0, True, PI_ErrMsg,
                                                              True, True, True, CellHorizontalAlignment.Right,
                                                              CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
                ' The currency style gets the bounds 0.0 and 999999999.0. A failure here, as
                ' above, returns before any column is defined.
                If SI_RtnOption <> 0 Then
                    Exit Function
                End If

                ' Each With block sets only its own column, so their order does not matter. The
                ' exception is where a later line changes the visibility of a column already set.
                With .ActiveSheet
                    '列数
                    .ColumnCount = 128
                    ' ColumnCount 128 gives indices 0 to 127. That is why the last labelled column
                    ' is 127 and why ColumnCount - 1 in SetSpdCellLock reaches the update count
                    ' column. RowCount 0 leaves the sheet with no rows, so only column objects are
                    ' configured here.
                    .RowCount = 0

                    ' Column 0 is hidden, and its index is stored in m_chgCol at the end. Column 1
                    ' gets no label or width in this method, and its index is stored in m_delCol.
                    .Columns(0).Visible = False
                    With .Columns(2)
                        .Label = "ｺｰﾄﾞ"
                        .Width = 110
                    End With

                    With .Columns(3)
                        .Label = "名称１"
                        .Width = 290
                    End With

                    With .Columns(4)
                        .Label = "名称２"
                        .Width = 290
                    End With

                    With .Columns(5)
                        .Label = "敬称"
                        .Width = 60
                    End With

                    With .Columns(6)
                        .Label = "略名"
                        .Width = 150
                    End With

                    With .Columns(7)
                        .Label = "カナ"
                        .Width = 180
                    End With

                    .Columns(8).Visible = False

                    With .Columns(9)
                        .Label = "国内/海外"
                        .Width = 80
                    End With

                    With .Columns(10)
                        .Label = "通貨"
                        .Width = 70
                    End With

                    .Columns(11).Visible = False

                    ' When the foreign-use option is Not_Use, the domestic/overseas, currency and
                    ' address 3/4 columns are hidden. Columns 15 and 16 are hidden here before
                    ' they are labelled below. Setting Label and Width afterwards does not touch
                    ' Visible, so they stay hidden.
                    If FK01.gunyGAIKOKU_RIYO = FKDef.emKGAIKOKU_RIYO.Not_Use Then
                        '国内/海外
                        .Columns(9).Visible = False

                        '通貨
                        .Columns(10).Visible = False

                        '住所３
                        .Columns(15).Visible = False

                        '住所４
                        .Columns(16).Visible = False

                    End If

                    With .Columns(12)
                        .Label = "郵便番号"
                        .Width = 70
                    End With

                    With .Columns(13)
                        .Label = "住所１"
                        .Width = 290
                    End With

                    With .Columns(14)
                        .Label = "住所２"
                        .Width = 290
                    End With

                    With .Columns(15)
                        .Label = "住所３"
                        .Width = 290
                    End With

                    With .Columns(16)
                        .Label = "住所４"
                        .Width = 290
                    End With

                    With .Columns(17)
                        .Label = "電話番号"
                        .Width = 170
                    End With

                    With .Columns(18)
                        .Label = "FAX"
                        .Width = 170
                    End With

                    With .Columns(19)
                        .Label = "メール"
                        .Width = 200
                    End With

                    With .Columns(20)
                        .Label = "URL"
                        .Width = 200
                    End With

                    With .Columns(21)
                        .Label = "備考"
                        .Width = 290
                    End With

                    With .Columns(22)
                        .Label = "備考2"
                        .Width = 290
                    End With

                    With .Columns(23)
                        .Label = "備考3"
                        .Width = 290
                    End With

                    ' The header cell of column 111 spans five columns, 111 to 115. The single
                    ' label 得意先区分1～5 therefore sits over five narrow columns, each set to width
                    ' 25.
                    .ColumnHeader.Cells(0, 111).ColumnSpan = 5

                    With .Columns(111)
                        .Label = "得意先区分1～5"
                        .Width = 25
                    End With

                    ' Columns 112 to 115 get only a width; their header is covered by the span set
                    ' on 111.
                    .Columns(112).Width = 25
                    .Columns(113).Width = 25
                    .Columns(114).Width = 25
                    .Columns(115).Width = 25

                    .Columns(26).Visible = False
                    With .Columns(27)
                        .Label = "事業所"
                        .Width = 100
                    End With

                    '部門名関係 変更　START
                    .ColumnHeader.Cells(0, 101).ColumnSpan = 2
                    ' Each customer classification uses a pair of columns. The header cell spans
                    ' two columns, the left one (width 60) carries the label, and the right one
                    ' (width 150) has no label of its own. SetSpdCellLock makes the right-hand
                    ' column of each pair (102, 104, 106, 108, 110) uneditable.
                    With .Columns(101)
                        .Label = "得意先分類１"
                        .Width = 60
                    End With

                    .Columns(102).Width = 150

                    .ColumnHeader.Cells(0, 103).ColumnSpan = 2


                    With .Columns(103)
                        .Label = "得意先分類２"
                        .Width = 60
                    End With

                    .Columns(104).Width = 150

                    .ColumnHeader.Cells(0, 105).ColumnSpan = 2

                    With .Columns(105)
                        .Label = "得意先分類３"
                        .Width = 60
                    End With

                    .Columns(106).Width = 150

                    .ColumnHeader.Cells(0, 107).ColumnSpan = 2

                    With .Columns(107)
                        .Label = "得意先分類４"
                        .Width = 60
                    End With

                    .Columns(108).Width = 150

                    .ColumnHeader.Cells(0, 109).ColumnSpan = 2
                    With .Columns(109)
                        .Label = "得意先分類５"
                        .Width = 60
                    End With

                    .Columns(110).Width = 150
                    '部門名関係  変更　END

                    .ColumnHeader.Cells(0, 24).ColumnSpan = 2
                    ' The sales staff field uses the same pair layout: 24 carries the label, and
                    ' 25 is the unlabelled companion that SetSpdCellLock makes uneditable.
                    With .Columns(24)
                        .Label = "営業担当"
                        .Width = 60
                    End With

                    .Columns(25).Width = 100

                    '### 20130808 ADD START ###
                    .Columns(65).Visible = False
                    '### 20130808 ADD E N D ###

                    With .Columns(66)
                        .Label = "得意先種別"
                        .Width = 95
                    End With

                    ' The area field follows the pair layout too: 99 has the label, and 100 is
                    ' made uneditable by SetSpdCellLock.
                    .ColumnHeader.Cells(0, 99).ColumnSpan = 2

                    With .Columns(99)
                        .Label = "地区"
                        .Width = 60
                    End With

                    .Columns(100).Width = 100

                    .Columns(36).Visible = False

                    '請求先として使用[編集不可]
                    With .Columns(37)
                        .Label = "請求先として使用"
                        .Width = 100
                    End With
                    '請求先[編集不可]
                    With .Columns(38)
                        .Label = "請求先"
                        .Width = 125
                    End With
                    '入金ｸﾞﾙｰﾌﾟ
                    With .Columns(39)
                        .Label = "入金ｸﾞﾙｰﾌﾟ"
                        .Width = 110
                    End With
                    '締切形式　20170331
                    With .Columns(41)
                        .Label = "締切形式"
                        .Width = 300

                    End With
                    '非表示
                    .Columns(40).Visible = False
                    ' Columns 40 and 42 to 58 are hidden. Column 41, between them, stays visible
                    ' with the label set just above.
                    .Columns(42).Visible = False
                    .Columns(43).Visible = False
                    .Columns(44).Visible = False
                    .Columns(45).Visible = False
                    .Columns(46).Visible = False
                    .Columns(47).Visible = False
                    .Columns(48).Visible = False
                    .Columns(49).Visible = False
                    .Columns(50).Visible = False
                    .Columns(51).Visible = False
                    .Columns(52).Visible = False
                    .Columns(53).Visible = False
                    .Columns(54).Visible = False
                    .Columns(55).Visible = False
                    .Columns(56).Visible = False
                    .Columns(57).Visible = False
                    .Columns(58).Visible = False

                    '与信常備終了日
                    With .Columns(59)
                        .Label = "与信常備終了日"
                        .Width = 110
                    End With
                    '与信常備限度額
                    With .Columns(60)
                        .Label = "与信常備限度額"
                        .Width = 110
                    End With
                    '与信臨時終了日
                    With .Columns(61)
                        .Label = "与信臨時終了日"
                        .Width = 120
                    End With
                    '与信臨時限度額
                    With .Columns(62)
                        .Label = "与信臨時限度額"
                        .Width = 110
                    End With

                    .Columns(28).Visible = False

                    With .Columns(29)
                        .Label = "税処理区分"
                        .Width = 110
                    End With

                    .Columns(30).Visible = False

                    With .Columns(31)
                        .Label = "現掛区分"
                        .Width = 100
                    End With

                    .Columns(32).Visible = False

                    With .Columns(33)
                        .Label = "税端数区分"
                        .Width = 90
                    End With

                    .Columns(34).Visible = False

                    With .Columns(35)
                        .Label = "金額端数区分"
                        .Width = 95
                    End With

                    ' Several settings come as a hidden column followed by a labelled one (96/97,
                    ' 90/91, 92/93, 63/64, 94/95). Only the right-hand column of each pair is
                    ' shown. Column 98 (単価掛率) stands alone.
                    .Columns(96).Visible = False
                    With .Columns(97)
                        .Label = "単価種類"
                        .Width = 120
                    End With
                    With .Columns(98)
                        .Label = "単価掛率"
                        .Width = 70
                    End With
                    With .Columns(89)
                        .Label = "先方担当者"
                        .Width = 100
                    End With
                    .Columns(90).Visible = False
                    With .Columns(91)
                        .Label = "見積書種類"
                        .Width = 135
                    End With
                    .Columns(92).Visible = False
                    With .Columns(93)
                        .Label = "納品書種類"
                        .Width = 135
                    End With
                    .Columns(63).Visible = False
                    With .Columns(64)
                        .Label = "請求書種類"
                        .Width = 85
                    End With
                    .Columns(94).Visible = False
                    With .Columns(95)
                        .Label = "海外文書(受注)"
                        .Width = 135
                    End With

                    ' Column 95 is hidden after it is labelled. With the foreign option off it
                    ' keeps its label and width but is not shown.
                    If FK01.gunyGAIKOKU_RIYO = FKDef.emKGAIKOKU_RIYO.Not_Use Then
                        '海外文書(受注)
                        .Columns(95).Visible = False
                    End If

                    '運送会社
                    .ColumnHeader.Cells(0, 116).ColumnSpan = 2
                    With .Columns(116)
                        .Label = "運送会社"
                        .Width = 125
                    End With

                    .Columns(117).Width = 160
                    ' The carrier pair 116/117 is hidden only when m_canUseUnsou is False. When it
                    ' is True this code leaves their visibility unchanged.
                    If m_canUseUnsou = False Then
                        '運送会社
                        .Columns(116).Visible = False
                        '運送会社
                        .Columns(117).Visible = False
                    End If

                    '送付元
                    .ColumnHeader.Cells(0, 118).ColumnSpan = 2
                    With .Columns(118)
                        .Label = "送付元"
                        .Width = 125
                    End With

                    .Columns(119).Width = 160

                    ' The sender pair 118/119 follows the same rule with m_canUseSoufu.
                    If m_canUseSoufu = False Then
                        '送付元
                        .Columns(118).Visible = False
                        '送付元
                        .Columns(119).Visible = False
                    End If

                    '### 20130124 ADD START ###
                    .Columns(67).Visible = False

                    ' Only column 68's header cell is bottom-aligned. Its label below is split
                    ' over two lines with CR LF, as are the labels of columns 73, 76, 78, 81 and
                    ' 82.
                    .ColumnHeader.Cells(0, 68).VerticalAlignment = CellVerticalAlignment.Bottom

                    With .Columns(68)
                        .Label = "手数料" & ChrW(13) & ChrW(10) & "負担区分"
                        .Width = 85
                    End With
                    With .Columns(69)
                        .Label = "手形ｻｲﾄ"
                        .Width = 60
                    End With
                    ' The transaction account uses the pair layout: 70 carries the label under a
                    ' two-column header, and 71 (width 220) is the companion that SetSpdCellLock
                    ' makes uneditable.
                    .ColumnHeader.Cells(0, 70).ColumnSpan = 2
                    With .Columns(70)
                        .Label = "取引口座"
                        .Width = 80
                    End With
                    .Columns(71).Width = 220
                    With .Columns(72)
                        .Label = "振込依頼人名"
                        .Width = 200
                    End With
                    With .Columns(73)
                        .Label = "FB" & ChrW(13) & ChrW(10) & "振替依頼"
                        .Width = 70
                    End With
                    '### 20130124 ADD E N D ###

                    '### 20170117 ADD START <FKN_14> ###
                    .Columns(74).Visible = False  '### 20170117 ADD

                    '口座指定区分[編集不可]
                    With .Columns(75)
                        .Label = "引落口座指定"
                        .Width = 140
                    End With
                    '銀行ｺｰﾄﾞ[編集不可]
                    With .Columns(76)
                        .Label = "引落銀行" & ChrW(13) & ChrW(10) & "ｺｰﾄﾞ"
                        .Width = 70
                    End With
                    With .Columns(77)
                        .Label = "引落銀行名"
                        .Width = 120
                    End With
                    '支店ｺｰﾄﾞ[編集不可]
                    With .Columns(78)
                        .Label = "引落支店" & ChrW(13) & ChrW(10) & "ｺｰﾄﾞ"
                        .Width = 70
                    End With
                    With .Columns(79)
                        .Label = "引落支店名"
                        .Width = 120
                    End With
                    .Columns(80).Visible = False     '### 20170117 ADD

                    With .Columns(81)
                        .Label = "引落口座" & ChrW(13) & ChrW(10) & "種別"
                        .Width = 70
                    End With
                    With .Columns(82)
                        .Label = "引落口座" & ChrW(13) & ChrW(10) & "番号"
                        .Width = 70
                    End With
                    With .Columns(83)
                        .Label = "引落口座名義"
                        .Width = 180
                    End With

                    ' With the FB option Not_Use, the payer name, FB transfer and debit account
                    ' columns are hidden. Columns 74 and 80 were already hidden above whatever the
                    ' option, so every column from 72 to 83 is hidden. Columns 70 and 71 stay
                    ' visible.
                    If FK01.gunyFB_HIKI_NYUKIN_OPTION = FKDef.emFBSettingsOption.Not_Use Then
                        .Columns(72).Visible = False '振込依頼人名
                        .Columns(73).Visible = False
                        .Columns(75).Visible = False '口座指定区分
                        .Columns(76).Visible = False
                        .Columns(77).Visible = False '引落銀行名
                        .Columns(78).Visible = False '支店ｺｰﾄﾞ
                        .Columns(79).Visible = False '引落支店名

                        .Columns(81).Visible = False
                        .Columns(82).Visible = False
                        .Columns(83).Visible = False

                    End If
                    '### 20170117 ADD E N D <FKN_14> ###

                    '相殺仕入先  変更　START
                    .ColumnHeader.Cells(0, 84).ColumnSpan = 2

                    ' The offset supplier field uses the pair layout: 84 is labelled, and 85 is
                    ' the companion that SetSpdCellLock makes uneditable.
                    With .Columns(84)
                        .Label = "相殺仕入先"
                        .Width = 110
                    End With

                    .Columns(85).Width = 140
                    '相殺仕入先  変更　END


                    With .Columns(86)
                        .Label = "弥生補助"
                        .Width = 200
                    End With
                    ' Unlike the If blocks above, visibility here is assigned straight from the
                    ' flag, so True shows column 86 and False hides it. Columns 87 and 88 below
                    ' follow the same rule with their own flags.
                    .Columns(86).Visible = m_canUseYayoi
                    '### 20130304 ADD START ###
                    With .Columns(87)
                        .Label = "奉行取引先"
                        .Width = 130
                    End With
                    .Columns(87).Visible = m_canUseBugyo_i
                    '### 20130304 ADD E N D ###
                    '### 20170301 ADD START ###
                    With .Columns(88)
                        .Label = "大蔵大臣補助"
                        .Width = 100
                    End With
                    .Columns(88).Visible = m_canUseDaijin
                    '### 20170301 ADD E N D ###
                    .Columns(120).Visible = False
                    With .Columns(121)
                        .Label = "使用区分"
                        .Width = 100
                    End With

                    '### 20130826 ADD START ###
                    With .Columns(122)
                        .Label = "最終請求締切日"
                        .Width = 200
                    End With
                    With .Columns(123)
                        .Label = "最終請求確定日"
                        .Width = 200
                    End With
                    '### 20130826 ADD E N D ###
                    With .Columns(124)
                        ' Column 124 (登録日時) also serves as a marker: SetSpdCellLock treats empty
                        ' text in it as a row that has not been registered yet.
                        .Label = "登録日時"
                        .Width = 140
                    End With

                    With .Columns(125)
                        .Label = "更新日時"
                        .Width = 140
                    End With

                    With .Columns(126)
                        .Label = "入力担当者"
                        .Width = 95
                    End With

                    ' Column 127 is the last index that ColumnCount 128 allows.
                    With .Columns(127)
                        .Label = "更新回数"
                        .Width = 70
                    End With

                    'シート情報
                    m_chgCol = 0

                    ' These form fields name the role columns and must agree with the layout
                    ' above: 1 is the column SetSpdCellLock treats as the delete column, 2 the
                    ' code, 3 name 1 and 6 the short name.
                    m_delCol = 1
                    m_cdCol = 2
                    m_nmCol = 3
                    m_rmCol = 6

                    ' m_trkCol points at 124, the same column SetSpdCellLock reads by literal
                    ' index to detect new rows. Moving the timestamp column means changing both
                    ' places.
                    m_trkCol = 124

                End With

            End With

            ' Reached only when every style registration returned 0 and no exception was thrown.
            SetSpdDefine = 0

        Catch ex As Exception
            ' GetFrame(0) of a StackTrace created here is this method's own frame, so the message
            ' ends with the declaring type and the name SetSpdDefine.
            Dim trace As New System.Diagnostics.StackTrace()
            Dim frame As System.Diagnostics.StackFrame = trace.GetFrame(0)
            PI_ErrMsg = ex.Message & vbCrLf & vbCrLf & frame.GetMethod().ReflectedType.ToString & vbCrLf & frame.GetMethod().Name

        Finally
            ' Runs after success, after an early exit and after an exception. A message box
            ' appears only when some step wrote error text.
            If PI_ErrMsg <> "" Then
                MessageBox.Show(PI_ErrMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Sets editability for rows PI_FirstRow to PI_LastRow. It returns 0 on success and -255 on
    ''' failure, with PO_ErrMsg filled by the exception handler or by SetSpdCellLock_ByLine. Unlike
    ''' SetSpdDefine, it shows no message itself. Every decision reads PI_FirstRow only, so all rows
    ''' in the range get the treatment chosen for the first one.
    ''' </summary>
    Private Function SetSpdCellLock(PI_FirstRow As Integer, PI_LastRow As Integer, ByRef PO_ErrMsg As String) As Integer

        Dim Pi_UnEditable_Points As New List(Of Point)
        Dim PI_Editable_Points As New List(Of Point)
        Dim SI_Col As Integer
        Dim SI_ColLast As Integer

        ' Preset failure code. It becomes 0 only after every lock step, including
        ' SetSpdCellLock_ByLine, has finished.
        SetSpdCellLock = -255

        Try

            ' Delete column 1 is made editable and unlocked when the user has delete permission or
            ' the first row has no timestamp in column 124. Otherwise it is made uneditable and
            ' locked. Example: with m_kengenDel False, a new row still allows the delete check,
            ' but a saved row does not.
            PO_ErrMsg = ""

            '削除権限あり、または未登録行は削除可
            If (m_kengenDel = True) Or (spdMaster.ActiveSheet.Cells(PI_FirstRow, 124).Text = "") Then

                '########################################
                ' 削除可
                '########################################
                ' 削除列のみ編集可にする
                '削除項目
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 1, PI_LastRow, 1, SpdComm.genmCellState.Editable_Skip)

                '削除列のロックを解除する
                spdMaster.ActiveSheet.Cells(PI_FirstRow, 1, PI_LastRow, 1).Locked = False
            Else

                '########################################
                ' 削除不可
                '########################################
                ' 削除列のみ編集不可にする
                '削除項目
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 1, PI_LastRow, 1, SpdComm.genmCellState.UnEditable_Skip)

                '削除不可の場合、編集不可にする
                spdMaster.ActiveSheet.Cells(PI_FirstRow, 1, PI_LastRow, 1).Locked = True
            End If

            ' Columns 2 to 127 are opened when the row is new and the user may add, or when it is
            ' saved and the user may edit. VB's And and Or evaluate both sides, which does no harm
            ' here because the reads have no side effects. Example: with m_kengenAdd True and
            ' m_kengenEdt False, a new row opens for input, but a saved row falls to the Else
            ' branch and stays fully uneditable.
            If (m_kengenAdd = True And (spdMaster.ActiveSheet.Cells(PI_FirstRow, 124).Text = "")) Or _
               (m_kengenEdt = True And (spdMaster.ActiveSheet.Cells(PI_FirstRow, 124).Text <> "")) Then


                '### 20170117 ADD START <FKN_14> ###

                '全部編集に！
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 2, PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.Editable_NoSkip)
                '登録済の行はｺｰﾄﾞを編集不可
                If spdMaster.ActiveSheet.Cells(PI_FirstRow, 124).Text <> "" Then
                    'ｺｰﾄﾞ
                    SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 2, PI_LastRow, 2, SpdComm.genmCellState.UnEditable_Skip)
                End If
                '編集不可
                '営業担当名
                SI_Col = 25
                ' Order matters here. The whole range was first made editable, then these narrower
                ' calls override it, and a saved row's code column 2 was already closed just
                ' above. Columns 25, 102 to 110 (even), 100, 117, 119, 71 and 85 are the
                ' unlabelled halves of the two-column pairs set up in SetSpdDefine, and they stay
                ' uneditable even on editable rows.
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, SI_Col, PI_LastRow, SI_Col, SpdComm.genmCellState.UnEditable_Skip) '登録不可
                '得意先分類１名
                SI_Col = 102
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, SI_Col, PI_LastRow, SI_Col, SpdComm.genmCellState.UnEditable_Skip) '登録不可
                '得意先分類２名
                SI_Col = 104
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, SI_Col, PI_LastRow, SI_Col, SpdComm.genmCellState.UnEditable_Skip) '登録不可
                '得意先分類３名
                SI_Col = 106
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, SI_Col, PI_LastRow, SI_Col, SpdComm.genmCellState.UnEditable_Skip) '登録不可
                '得意先分類４名
                SI_Col = 108
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, SI_Col, PI_LastRow, SI_Col, SpdComm.genmCellState.UnEditable_Skip) '登録不可
                '得意先分類５名
                SI_Col = 110
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, SI_Col, PI_LastRow, SI_Col, SpdComm.genmCellState.UnEditable_Skip) '登録不可
                '地区名
                SI_Col = 100
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, SI_Col, PI_LastRow, SI_Col, SpdComm.genmCellState.UnEditable_Skip) '登録不可
                '運送会社名
                SI_Col = 117
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, SI_Col, PI_LastRow, SI_Col, SpdComm.genmCellState.UnEditable_Skip) '登録不可
                '送付元名
                SI_Col = 119
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, SI_Col, PI_LastRow, SI_Col, SpdComm.genmCellState.UnEditable_Skip) '登録不可
                '取引口座名
                SI_Col = 71
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, SI_Col, PI_LastRow, SI_Col, SpdComm.genmCellState.UnEditable_Skip) '登録不可
                '相殺仕入先名
                SI_Col = 85
                ' After column 85, a single range call covers 122 to 127: the last billing dates,
                ' the registration and update timestamps, the operator and the update count. None
                ' of them can be typed into, even on an editable row.
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, SI_Col, PI_LastRow, SI_Col, SpdComm.genmCellState.UnEditable_Skip) '登録不可

                '最終請求締切日
                SI_Col = 122

                '更新回数
                SI_ColLast = 127

                '編集不可
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, SI_Col, PI_LastRow, SI_ColLast, SpdComm.genmCellState.UnEditable_Skip) '登録不可

                ' The per-line rules run after all the range settings above, so they are applied
                ' last. A negative return leaves the result at -255, and whatever that call wrote
                ' into PO_ErrMsg is passed back.
                If SetSpdCellLock_ByLine(PI_FirstRow, PI_LastRow, PO_ErrMsg) < 0 Then
                    Exit Function
                End If

                '### 20170117 ADD E N D <FKN_14> ###

            Else

                '########################################
                ' 編集不可
                '########################################
                ' 削除列以外すべて編集不可にする
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 2, PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)

            End If

            ' Reached from either branch. The fully uneditable Else branch needs no per-line step.
            SetSpdCellLock = 0

        Catch ex As Exception
            ' The error message is built from frame 0 as in SetSpdDefine, but the text is only
            ' returned through PO_ErrMsg and the result stays -255.
            Dim trace As New System.Diagnostics.StackTrace()
            Dim frame As System.Diagnostics.StackFrame = trace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & frame.GetMethod().ReflectedType.ToString & vbCrLf & frame.GetMethod().Name

            Exit Function

        End Try

    End Function

#End Region

End Class
