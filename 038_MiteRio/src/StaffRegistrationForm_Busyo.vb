' Fills a spread grid with department (部局) or staff records and manages an overlay editor control
' that floats over the active cell. SetToSpreadBuka and SetToSpreadTanto first set the shared
' column index fields that ShowEditor reads later, then fill rows from m_bkData or m_tnData, apply
' styles and row locks, add padding rows, and move to the first row. Spread events send cell entry
' to ShowEditor, cell leave to HideEditor, and scroll or resize events to ResizeEditor, which
' keeps the editor over m_curRow and m_curCol. m_SpdMouseDownFlg is set on mouse down and cleared
' on Enter and EnterCell, so Enter only moves focus to the editor when the grid was entered
' without a click. Setup errors are returned through PO_ErrMsg, while ShowEditor shows its own
' message box.
Option Explicit On

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Partial Public Class StaffRegistrationForm
    Inherits FRM_COM01_001

    ' スタイル名定数.
    '　※スタイルはデザイン時にSpreadに定義済

    '列番号
    ''' <summary>
    ''' マスター[部局]シートの列設定.
    ''' </summary>
    Private Sub SetToSpreadBuka(ByRef PO_ErrMsg As String)
        Try
            PO_ErrMsg = ""

            ' These column indexes are shared with ShowEditor. A blank m_trkCol (column 10 here)
            ' marks a new row, and m_cdCol marks the code column, which stays read-only on
            ' existing rows.
            m_chgCol = 0
            m_delCol = 1
            m_cdCol = 4
            m_nmCol = 5
            m_rmCol = 6
            m_trkCol = 10
            m_cnterCol = 13

            With Me.spdMaster.ActiveSheet
                ' The row count equals the number of loaded records. Empty padding rows are added
                ' later by SpdAddRowBuka.
                .RowCount = m_bkData.Count

                .Cells(0, 1, .RowCount - 1, 1).StyleName = C_STYLENAME_DELCHK
                ' The text style covers column 2 through the last column, so the integer and
                ' right-aligned styles below must come after it to override columns 13, 8 and 9.
                ' Column 1 keeps the delete-check style because the text range starts at column 2.
                .Cells(0, 2, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                .Cells(0, 13, .RowCount - 1, 13).StyleName = C_STYLENAME_INTEGER
                .Cells(0, 8, .RowCount - 1, 8).StyleName = C_STYLENAME_TEXT_RIGHT
                .Cells(0, 9, .RowCount - 1, 9).StyleName = C_STYLENAME_TEXT_RIGHT

                For i As Integer = 0 To m_bkData.Count - 1

                    ' Most fields are trimmed before display. YAYOI_BMN, DAIJIN_BMN and INPMAN are
                    ' copied as they are, and the dates and counter are set as values, not text.
                    .Cells(i, 2).Text = Trim(m_bkData(i).JIGYOU_CD)
                    .Cells(i, 3).Text = Trim(m_bkData(i).JIGYOU_RM)
                    .Cells(i, 4).Text = Trim(m_bkData(i).CD)
                    .Cells(i, 5).Text = Trim(m_bkData(i).NM)
                    .Cells(i, 6).Text = Trim(m_bkData(i).RM)
                    .Cells(i, 7).Text = m_bkData(i).YAYOI_BMN
                    .Cells(i, 8).Text = Trim(m_bkData(i).BUGYO_BMN)
                    .Cells(i, 9).Text = m_bkData(i).DAIJIN_BMN
                    .Cells(i, 10).Value = m_bkData(i).TRK_YMD
                    .Cells(i, 11).Value = m_bkData(i).MNT_YMD
                    .Cells(i, 12).Text = m_bkData(i).INPMAN
                    .Cells(i, 13).Value = m_bkData(i).CNTER

                Next
                '行ロック設定
                If SetSpdCellLockBuka(0, .RowCount - 1, PO_ErrMsg) < 0 Then
                    ' If locking fails, PO_ErrMsg keeps the lock routine's message, and the max
                    ' lengths, padding rows and cursor placement are all skipped.
                    Exit Sub
                End If

                '各項目に最大長設定
                Me.txtItiranCd.MaxLength = 4
                ' Together with the 4-character code limit, these cap what each overlay text
                ' editor accepts on the department sheet.
                Me.txtItiranNm.MaxLength = 20
                Me.txtItiranRm.MaxLength = 10
                Me.txtItiranYayoiBmn.MaxLength = 24
                Me.txtItiranBugyoBmn.MaxLength = 4
                Me.txtItiranBugyoBmn_i.MaxLength = 4
                Me.txtItiranDaijinBmn.MaxLength = 4

            End With

            '行追加(一覧表示データ数が[gc_MIN_ROWS(15行)]に満たない場合に空行表示する)
            If SpdAddRowBuka() < 0 Then
                ' A negative result from the padding routine ends setup before any cell is
                ' activated.
                Exit Sub
            End If

            'セル位置設定.
            If Me.spdMaster.ActiveSheet.RowCount > 0 Then
                ' Column 6 is activated and shown at the top-left first, which scrolls the first
                ' row into view. The active cell then returns to the delete-check column 1.
                Me.spdMaster.ActiveSheet.SetActiveCell(0, 6)
                Me.spdMaster.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                Me.spdMaster.ActiveSheet.SetActiveCell(0, 1)
                Me.spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

                'ActiveCellを表示している場合は編集モードに
                ShowEditor(0, 1)
                ' ShowEditor refreshes the description only when the cell position changes, so
                ' this call refreshes it even when m_curRow and m_curCol were already 0 and 1.
                ShowSetumei(0, 1)
            End If


        Catch ex As Exception
            ' GetFrame(0) is this method's own frame, so the message names this class and method.
            ' The error is returned to the caller in PO_ErrMsg, not thrown.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try
    End Sub

    ''' <summary>
    ''' マスター[担当者]シートの列設定.
    ''' </summary>
    Private Sub SetToSpreadTanto(ByRef PO_ErrMsg As String)
        Try

            PO_ErrMsg = ""

            ' The staff layout moves the registration-date column to 25 and the counter to 28.
            ' ShowEditor's new-or-existing check follows m_trkCol automatically.
            m_chgCol = 0
            m_delCol = 1
            m_cdCol = 4
            m_nmCol = 5
            m_rmCol = 6
            m_trkCol = 25
            m_cnterCol = 28

            With Me.spdMaster.ActiveSheet
                .RowCount = m_tnData.Count

                .Cells(0, 1, .RowCount - 1, 1).StyleName = C_STYLENAME_DELCHK                       '削除チェックボックス

                .Cells(0, 2, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT          'テキスト：その他項目

                ' The password style goes on columns 9 and 22 after the general text style so that
                ' it overrides it. ShowEditor treats these same two columns specially.
                .Cells(0, 9, .RowCount - 1, 9).StyleName = C_STYLENAME_PASSWORD                     'パスワード
                .Cells(0, 22, .RowCount - 1, 22).StyleName = C_STYLENAME_PASSWORD                   'パスワード
                .Cells(0, 28, .RowCount - 1, 28).StyleName = C_STYLENAME_INTEGER                   '数値

                For i As Integer = 0 To m_tnData.Count - 1
                    .Cells(i, 2).Text = Trim(m_tnData(i).BUKA_CD)
                    .Cells(i, 3).Text = Trim(m_tnData(i).BUKA_RM)

                    .Cells(i, 4).Text = Trim(m_tnData(i).CD)
                    ' The untrimmed code is compared with "9999". That row's column 1 is restyled
                    ' as plain text, so it shows no delete checkbox.
                    If m_tnData(i).CD = "9999" Then
                        .Cells(i, 1).StyleName = C_STYLENAME_TEXT
                    End If

                    .Cells(i, 5).Text = Trim(m_tnData(i).NM)
                    .Cells(i, 6).Text = Trim(m_tnData(i).RM)
                    .Cells(i, 7).Text = Trim(m_tnData(i).ALPHA_NM)
                    .Cells(i, 8).Text = Trim(m_tnData(i).GAZO_FILE_NM)
                    ' The length is checked before trimming. An empty password stays empty; any
                    ' other value is trimmed and padded with spaces to 8 characters, e.g. "ab"
                    ' becomes "ab" plus six spaces. A value of only spaces becomes eight spaces,
                    ' and a longer value is not cut.
                    If m_tnData(i).PASS.Length = 0 Then
                        .Cells(i, 9).Value = ""
                    Else
                        .Cells(i, 9).Value = Trim(m_tnData(i).PASS).PadRight(8, " "c)
                    End If

                    .Cells(i, 20).Text = m_tnData(i).MAIL

                    .Cells(i, 21).Text = m_tnData(i).MAIL_ACCOUNT

                    ' The same rule applies to the mail password, but padded to 100 characters.
                    If m_tnData(i).MAIL_PASS.Length = 0 Then
                        .Cells(i, 22).Value = ""
                    Else
                        .Cells(i, 22).Value = Trim(m_tnData(i).MAIL_PASS).PadRight(100, " "c)
                    End If


                    ' The raw usage code goes to column 23. Column 24 gets its display name from
                    ' the usage list held in MDL_M29_Main.
                    .Cells(i, 23).Value = m_tnData(i).SIYO_KBN
                    .Cells(i, 24).Text = MstDef.GetValListNm(MDL_M29_Main.m_listSiyoKbn, m_tnData(i).SIYO_KBN)


                    '見積
                    Dim wintCount1 As Integer = 0
                    ' wintCount1 counts the main approvers (first and end) and wintCount2 counts
                    ' the substitutes (first and end). Both are reset before each of the five
                    ' approval sections.
                    Dim wintCount2 As Integer = 0

                    ' Each section stores its ten raw approval fields in a block of ten columns,
                    ' starting at 29 here and at 39, 49, 59 and 69 for the later sections. Its
                    ' summary combo value and text use the pair 10/11, then 12/13 up to 18/19.
                    .Cells(i, 29).Text = m_tnData(i).MIT_NOT_APPROVAL_FL
                    .Cells(i, 30).Value = m_tnData(i).MIT_NOT_APPROVAL_KIN
                    .Cells(i, 31).Text = m_tnData(i).MIT_FIRST_APPROVAL_FL
                    .Cells(i, 32).Value = m_tnData(i).MIT_FIRST_APPROVAL_KIN
                    .Cells(i, 33).Text = m_tnData(i).MIT_FIRST_APPROVER_MAIN
                    .Cells(i, 34).Text = m_tnData(i).MIT_FIRST_APPROVER_SUB
                    .Cells(i, 35).Text = m_tnData(i).MIT_END_APPROVAL_FL
                    .Cells(i, 36).Value = m_tnData(i).MIT_END_APPROVAL_KIN
                    .Cells(i, 37).Text = m_tnData(i).MIT_END_APPROVER_MAIN
                    .Cells(i, 38).Text = m_tnData(i).MIT_END_APPROVER_SUB

                    ' With no end main approver, the combo value is 0 and shows the not-set text;
                    ' otherwise it is 2 with a count summary. Example: first main and end main
                    ' set, only first sub set, gives 承認者：2名 代理承認者：1名. In the Else branch the end
                    ' main is non-blank, so the approver count is at least 1.
                    If m_tnData(i).MIT_END_APPROVER_MAIN.Trim = "" Then
                        .Cells(i, 10).Value = 0
                        .Cells(i, 11).Text = C_APPROVAL_COMBO_NOTSET
                    Else
                        If Not m_tnData(i).MIT_FIRST_APPROVER_MAIN.Trim = "" Then wintCount1 += 1
                        If Not m_tnData(i).MIT_END_APPROVER_MAIN.Trim = "" Then wintCount1 += 1
                        If Not m_tnData(i).MIT_FIRST_APPROVER_SUB.Trim = "" Then wintCount2 += 1
                        If Not m_tnData(i).MIT_END_APPROVER_SUB.Trim = "" Then wintCount2 += 1

                        .Cells(i, 10).Value = 2
                        .Cells(i, 11).Text = "承認者：" & wintCount1 & "名　代理承認者：" & wintCount2 & "名"
                    End If

                    '受注
                    wintCount1 = 0
                    ' Same rule as above, using raw columns 39–48 and summary columns 12 and 13.
                    wintCount2 = 0

                    .Cells(i, 39).Text = m_tnData(i).JYU_NOT_APPROVAL_FL
                    .Cells(i, 40).Value = m_tnData(i).JYU_NOT_APPROVAL_KIN
                    .Cells(i, 41).Text = m_tnData(i).JYU_FIRST_APPROVAL_FL
                    .Cells(i, 42).Value = m_tnData(i).JYU_FIRST_APPROVAL_KIN
                    .Cells(i, 43).Text = m_tnData(i).JYU_FIRST_APPROVER_MAIN
                    .Cells(i, 44).Text = m_tnData(i).JYU_FIRST_APPROVER_SUB
                    .Cells(i, 45).Text = m_tnData(i).JYU_END_APPROVAL_FL
                    .Cells(i, 46).Value = m_tnData(i).JYU_END_APPROVAL_KIN
                    .Cells(i, 47).Text = m_tnData(i).JYU_END_APPROVER_MAIN
                    .Cells(i, 48).Text = m_tnData(i).JYU_END_APPROVER_SUB

                    If m_tnData(i).JYU_END_APPROVER_MAIN.Trim = "" Then
                        .Cells(i, 12).Value = 0
                        .Cells(i, 13).Text = C_APPROVAL_COMBO_NOTSET
                    Else
                        If Not m_tnData(i).JYU_FIRST_APPROVER_MAIN.Trim = "" Then wintCount1 += 1
                        If Not m_tnData(i).JYU_END_APPROVER_MAIN.Trim = "" Then wintCount1 += 1
                        If Not m_tnData(i).JYU_FIRST_APPROVER_SUB.Trim = "" Then wintCount2 += 1
                        If Not m_tnData(i).JYU_END_APPROVER_SUB.Trim = "" Then wintCount2 += 1

                        .Cells(i, 12).Value = 2
                        .Cells(i, 13).Text = "承認者：" & wintCount1 & "名　代理承認者：" & wintCount2 & "名"
                    End If

                    '売上
                    wintCount1 = 0
                    ' Same rule, using raw columns 49–58 and summary columns 14 and 15.
                    wintCount2 = 0

                    .Cells(i, 49).Text = m_tnData(i).URI_NOT_APPROVAL_FL
                    .Cells(i, 50).Value = m_tnData(i).URI_NOT_APPROVAL_KIN
                    .Cells(i, 51).Text = m_tnData(i).URI_FIRST_APPROVAL_FL
                    .Cells(i, 52).Value = m_tnData(i).URI_FIRST_APPROVAL_KIN
                    .Cells(i, 53).Text = m_tnData(i).URI_FIRST_APPROVER_MAIN
                    .Cells(i, 54).Text = m_tnData(i).URI_FIRST_APPROVER_SUB
                    .Cells(i, 55).Text = m_tnData(i).URI_END_APPROVAL_FL
                    .Cells(i, 56).Value = m_tnData(i).URI_END_APPROVAL_KIN
                    .Cells(i, 57).Text = m_tnData(i).URI_END_APPROVER_MAIN
                    .Cells(i, 58).Text = m_tnData(i).URI_END_APPROVER_SUB

                    If m_tnData(i).URI_END_APPROVER_MAIN.Trim = "" Then
                        .Cells(i, 14).Value = 0
                        .Cells(i, 15).Text = C_APPROVAL_COMBO_NOTSET
                    Else
                        If Not m_tnData(i).URI_FIRST_APPROVER_MAIN.Trim = "" Then wintCount1 += 1
                        If Not m_tnData(i).URI_END_APPROVER_MAIN.Trim = "" Then wintCount1 += 1
                        If Not m_tnData(i).URI_FIRST_APPROVER_SUB.Trim = "" Then wintCount2 += 1
                        If Not m_tnData(i).URI_END_APPROVER_SUB.Trim = "" Then wintCount2 += 1

                        .Cells(i, 14).Value = 2
                        .Cells(i, 15).Text = "承認者：" & wintCount1 & "名　代理承認者：" & wintCount2 & "名"
                    End If

                    '発注
                    wintCount1 = 0
                    ' Same rule, using raw columns 59–68 and summary columns 16 and 17.
                    wintCount2 = 0

                    .Cells(i, 59).Text = m_tnData(i).HTU_NOT_APPROVAL_FL
                    .Cells(i, 60).Value = m_tnData(i).HTU_NOT_APPROVAL_KIN
                    .Cells(i, 61).Text = m_tnData(i).HTU_FIRST_APPROVAL_FL
                    .Cells(i, 62).Value = m_tnData(i).HTU_FIRST_APPROVAL_KIN
                    .Cells(i, 63).Text = m_tnData(i).HTU_FIRST_APPROVER_MAIN
                    .Cells(i, 64).Text = m_tnData(i).HTU_FIRST_APPROVER_SUB
                    .Cells(i, 65).Text = m_tnData(i).HTU_END_APPROVAL_FL
                    .Cells(i, 66).Value = m_tnData(i).HTU_END_APPROVAL_KIN
                    .Cells(i, 67).Text = m_tnData(i).HTU_END_APPROVER_MAIN
                    .Cells(i, 68).Text = m_tnData(i).HTU_END_APPROVER_SUB

                    If m_tnData(i).HTU_END_APPROVER_MAIN.Trim = "" Then
                        .Cells(i, 16).Value = 0
                        .Cells(i, 17).Text = C_APPROVAL_COMBO_NOTSET
                    Else
                        If Not m_tnData(i).HTU_FIRST_APPROVER_MAIN.Trim = "" Then wintCount1 += 1
                        If Not m_tnData(i).HTU_END_APPROVER_MAIN.Trim = "" Then wintCount1 += 1
                        If Not m_tnData(i).HTU_FIRST_APPROVER_SUB.Trim = "" Then wintCount2 += 1
                        If Not m_tnData(i).HTU_END_APPROVER_SUB.Trim = "" Then wintCount2 += 1

                        .Cells(i, 16).Value = 2
                        .Cells(i, 17).Text = "承認者：" & wintCount1 & "名　代理承認者：" & wintCount2 & "名"
                    End If

                    '仕入
                    wintCount1 = 0
                    ' Same rule, using raw columns 69–78 and summary columns 18 and 19.
                    wintCount2 = 0

                    .Cells(i, 69).Text = m_tnData(i).SIR_NOT_APPROVAL_FL
                    .Cells(i, 70).Value = m_tnData(i).SIR_NOT_APPROVAL_KIN
                    .Cells(i, 71).Text = m_tnData(i).SIR_FIRST_APPROVAL_FL
                    .Cells(i, 72).Value = m_tnData(i).SIR_FIRST_APPROVAL_KIN
                    .Cells(i, 73).Text = m_tnData(i).SIR_FIRST_APPROVER_MAIN
                    .Cells(i, 74).Text = m_tnData(i).SIR_FIRST_APPROVER_SUB
                    .Cells(i, 75).Text = m_tnData(i).SIR_END_APPROVAL_FL
                    .Cells(i, 76).Value = m_tnData(i).SIR_END_APPROVAL_KIN
                    .Cells(i, 77).Text = m_tnData(i).SIR_END_APPROVER_MAIN
                    .Cells(i, 78).Text = m_tnData(i).SIR_END_APPROVER_SUB

                    If m_tnData(i).SIR_END_APPROVER_MAIN.Trim = "" Then
                        .Cells(i, 18).Value = 0
                        .Cells(i, 19).Text = C_APPROVAL_COMBO_NOTSET
                    Else
                        If Not m_tnData(i).SIR_FIRST_APPROVER_MAIN.Trim = "" Then wintCount1 += 1
                        If Not m_tnData(i).SIR_END_APPROVER_MAIN.Trim = "" Then wintCount1 += 1
                        If Not m_tnData(i).SIR_FIRST_APPROVER_SUB.Trim = "" Then wintCount2 += 1
                        If Not m_tnData(i).SIR_END_APPROVER_SUB.Trim = "" Then wintCount2 += 1

                        .Cells(i, 18).Value = 2
                        .Cells(i, 19).Text = "承認者：" & wintCount1 & "名　代理承認者：" & wintCount2 & "名"
                    End If

                    ' These audit columns match m_trkCol (25) and m_cnterCol (28) set at the start
                    ' of this method.
                    .Cells(i, 25).Value = m_tnData(i).TRK_YMD
                    .Cells(i, 26).Value = m_tnData(i).MNT_YMD
                    .Cells(i, 27).Text = m_tnData(i).INPMAN
                    .Cells(i, 28).Value = m_tnData(i).CNTER
                Next
                '行ロック設定
                If SetSpdCellLockTanto(0, .RowCount - 1, PO_ErrMsg) < 0 Then
                    ' Lock failure leaves its message in PO_ErrMsg and skips the password
                    ' restriction, padding rows and cursor placement.
                    Exit Sub
                End If

                ' Unless the input user in FK01.gstrInpMan is 9999, both password columns are made
                ' uneditable and skipped on every row whose code differs from that user. Padding
                ' rows added after this loop are not affected.
                If FK01.gstrInpMan.Trim <> "9999" Then
                    For intIndex As Integer = 0 To Me.spdMaster.ActiveSheet.RowCount - 1
                        If FK01.gstrInpMan.Trim <> .Cells(intIndex, 4).Text.Trim Then
                            SpdComm.SetCellState(Me.spdMaster.ActiveSheet, intIndex, 9, intIndex, 9, SpdComm.genmCellState.UnEditable_Skip)
                            SpdComm.SetCellState(Me.spdMaster.ActiveSheet, intIndex, 22, intIndex, 22, SpdComm.genmCellState.UnEditable_Skip)
                        End If
                    Next
                End If

                '各項目に最大長設定
                Me.txtItiranCd.MaxLength = 4
                Me.txtItiranNm.MaxLength = 20
                Me.txtItiranRm.MaxLength = 10
                Me.txtItiranAlpha.MaxLength = 40
                Me.txtItiranAlpha.MaxLength = 40
                ' The staff password editor limit of 8 matches the width the stored password is
                ' padded to above.
                Me.txtItiranTanPass.MaxLength = 8

            End With

            '行追加(一覧表示データ数が[gc_MIN_ROWS(15行)]に満たない場合に空行表示する)
            If SpdAddRowTanto() < 0 Then
                Exit Sub
            End If

            'セル位置設定.
            If Me.spdMaster.ActiveSheet.RowCount > 0 Then
                ' Unlike the department setup, both calls scroll only as far as needed to show the
                ' cell.
                Me.spdMaster.ActiveSheet.SetActiveCell(0, 6)
                Me.spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
                Me.spdMaster.ActiveSheet.SetActiveCell(0, 1)
                Me.spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

                'ActiveCellを表示している場合は編集モードに
                ShowEditor(0, 1)
                ' This refreshes the description for the first cell even when ShowEditor saw no
                ' position change.
                ShowSetumei(0, 1)
            End If


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' The error is returned through PO_ErrMsg with this method's type and name appended.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try
    End Sub


#Region "スプレッドイベント"

    ''' <summary>
    ''' スプレッドコンボのクリック時.
    ''' </summary>
    Private Sub spdMaster_ButtonClicked(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles spdMaster.ButtonClicked
        ' A button or combo click in a cell counts as an edit: the row is recolored and the form
        ' switches to the list-changed mode.
        SetLineBackColor(e.Row)
        SubChangeMode(MyMode.ItiranChanged)
    End Sub

    ''' <summary>
    ''' Summary of m_sprMaster_mpgMst_ColumnWidthChanged.
    ''' </summary>
    Private Sub spdMaster_ColumnWidthChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spdMaster.ColumnWidthChanged
        ' Column widths move cell rectangles, so the overlay editor is re-placed over the current
        ' cell.
        ResizeEditor()
    End Sub

    ''' <summary>
    ''' Summary of m_sprMaster_mpgMst_RowHeightChanged.
    ''' </summary>
    Private Sub spdMaster_RowHeightChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.RowHeightChangedEventArgs) Handles spdMaster.RowHeightChanged
        ' Row height changes shift cell rectangles in the same way as width changes.
        ResizeEditor()
    End Sub

    ''' <summary>
    ''' Summary of m_sprMaster_mpgMst_Enter.
    ''' </summary>
    Private Sub spdMaster_Enter(sender As Object, e As EventArgs) Handles spdMaster.Enter
        ' Focus jumps to a visible, enabled editor only when the grid was entered without a mouse
        ' press. A click clears the flag through EnterCell or here.
        If Not m_SpdMouseDownFlg Then
            If (m_curEditor IsNot Nothing) AndAlso (m_curEditor.Visible = True) AndAlso (m_curEditor.Enabled = True) Then
                Me.ActiveControl = m_curEditor
            End If
        End If
        m_SpdMouseDownFlg = False
        ' The description follows the remembered cell, not the spread's active cell.
        ShowSetumei(m_curRow, m_curCol)
    End Sub

    ''' <summary>
    ''' Summary of m_sprMaster_mpgMst_EnterCell.
    ''' </summary>
    Private Sub spdMaster_EnterCell(sender As Object, e As EnterCellEventArgs) Handles spdMaster.EnterCell
        ' Entering a cell clears the mouse flag so a later Enter event can hand focus back to the
        ' editor.
        m_SpdMouseDownFlg = False
        ShowEditor(e.Row, e.Column)
    End Sub

    ''' <summary>
    ''' Summary of m_sprMaster_mpgMst_KeyDown.
    ''' </summary>
    Private Sub spdMaster_KeyDown(sender As Object, e As KeyEventArgs) Handles spdMaster.KeyDown
        ' All key handling for the grid is delegated to the shared list key routine.
        FncItiranKeyDown(sender, e)
    End Sub

    '''<summary>
    ''' セルフォーカスがはずれた後のイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub spdMaster_LeaveCell(sender As Object, e As LeaveCellEventArgs) Handles spdMaster.LeaveCell
        ' The editor is hidden on every cell leave. EnterCell then builds the editor for the new
        ' cell.
        HideEditor(True)
    End Sub

    ''' <summary>
    ''' Summary of m_sprMaster_mpgMst_LeftChange.
    ''' </summary>
    Private Sub spdMaster_LeftChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles spdMaster.LeftChange
        ' Frozen columns do not move on horizontal scroll, so only an editor over a scrollable
        ' column needs moving.
        If (m_curEditor IsNot Nothing) AndAlso (m_curCol >= spdMaster.ActiveSheet.FrozenColumnCount) Then
            ResizeEditor()
        End If
    End Sub

    ''' <summary>
    ''' Summary of m_sprMaster_mpgMst_MouseDown.
    ''' </summary>
    Private Sub spdMaster_MouseDown(sender As Object, e As MouseEventArgs) Handles spdMaster.MouseDown
        ' This flag stops spdMaster_Enter from pulling focus to the editor when the user clicks
        ' into the grid.
        m_SpdMouseDownFlg = True
    End Sub


    ''' <summary>
    ''' Summary og m_sprMaster_mpgMst_TopChange.
    ''' </summary>
    Private Sub spdMaster_TopChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.TopChangeEventArgs) Handles spdMaster.TopChange
        ' Same as LeftChange, but for frozen rows on vertical scroll.
        If (m_curEditor IsNot Nothing) AndAlso (m_curRow >= spdMaster.ActiveSheet.FrozenRowCount) Then
            ResizeEditor()
        End If
    End Sub

    ''' <summary>
    ''' スプレッドでCurrentCellChangedイベントは、コードからの移動でも発生する
    ''' </summary>
    ''' <param name="PI_Row">Rowインデックス</param>
    ''' <param name="PI_Col">Colインデックス</param>
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        ' Errors are collected here and shown in the Finally block, so this method never throws to
        ' its event callers.
        Dim stErr As String = ""
        Try
            '範囲外のセルの場合何もしない
            If PI_Row < 0 Or spdMaster.ActiveSheet.RowCount <= PI_Row Or
               PI_Col < 0 Or spdMaster.ActiveSheet.ColumnCount <= PI_Col Then
                ' Even on this early exit, the Finally block runs and moves focus to the existing
                ' editor or to the spread.
                Exit Sub
            End If

            'セル位置を保持
            If m_curCol <> PI_Col Or m_curRow <> PI_Row Then
                ' The position is updated before any permission check, so read-only cells still
                ' become the current cell.
                m_curCol = PI_Col
                m_curRow = PI_Row

                ShowSetumei(PI_Row, PI_Col)
            End If

            ' The editor is cleared before choosing a new one, so read-only paths end with none
            ' and Finally focuses the spread. Because it is Nothing here, the TopChange and
            ' LeftChange handlers skip ResizeEditor if ShowActiveCell raises them.
            m_curEditor = Nothing

            'セル位置を最前面に持ってくる
            spdMaster.ActiveSheet.SetActiveCell(PI_Row, PI_Col)
            ' The cell is activated and scrolled into view even when no editor follows.
            spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            '操作不可対象行はフォーカスを移すのみ
            If Me.spdMaster.ActiveSheet.Cells(PI_Row, m_trkCol).Text = "" Then
                ' A blank registration date in m_trkCol marks a new row, which needs add
                ' permission. An existing row needs edit permission instead.
                If MDL_M29_Main.m_kengenAdd = False Then Exit Sub
            Else
                ' On existing rows the code column only gets focus, because the code is the row's
                ' key.
                If MDL_M29_Main.m_kengenEdt = False Then Exit Sub
                '更新モード　コード編集不可
                If PI_Col = m_cdCol Then Exit Sub
            End If


            Dim rct As Rectangle

            ' The current sheet kind chooses which setter assigns m_curEditor. An unmatched kind,
            ' or a setter that assigns nothing, ends the method at the next check.
            Select Case m_curSht
                Case SheetKind.Division
                    SetEditorJigyou()
                Case SheetKind.Buka
                    SetEditorBuka()
                Case SheetKind.Tanto
                    SetEditorTanto()
            End Select

            'エディタが無ければ終了
            If (m_curEditor Is Nothing) Then
                Exit Sub
            End If

            ' Combo editors get no text copied here. On the staff sheet, the password columns 9
            ' and 22 copy the cell's Value, with Nothing becoming empty, while every other column
            ' copies the displayed Text.
            If Not (TypeOf (m_curEditor) Is GcComboBox) Then
                If m_curSht = SheetKind.Tanto Then
                    If m_curCol = 9 OrElse m_curCol = 22 Then
                        If spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Value Is Nothing Then
                            m_curEditor.Text = ""
                        Else
                            m_curEditor.Text = spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Value.ToString
                        End If
                    Else
                        m_curEditor.Text = spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Text
                    End If
                Else
                    m_curEditor.Text = spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Text
                End If

            End If

            ' The editor is inset 2 pixels on each side. For example, a cell at (100, 50) sized
            ' 80×20 gives an editor at (102, 52) sized 76×16.
            rct = SpdComm.GetCellRectangle(Me.spdMaster, Me.spdMaster.ActiveSheet, PI_Row, PI_Col)
            'エディタに表示
            m_curEditor.Top = rct.Top + 2
            m_curEditor.Left = rct.Left + 2
            m_curEditor.Width = rct.Width - 4
            m_curEditor.Height = rct.Height - 4
            m_curEditor.Show()
            m_curEditor.BringToFront()

            'フォーカス移動
            Me.ActiveControl = m_curEditor

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            stErr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Only a caught exception leaves stErr non-empty, so the message box appears only on
            ' failure.
            If stErr <> "" Then
                MessageBox.Show(stErr, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Focus always ends on the editor if one was chosen, and on the spread otherwise.
            If m_curEditor IsNot Nothing Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = Me.spdMaster
            End If
        End Try
    End Sub

    ''' <summary>
    ''' エディタのサイズ変更
    ''' </summary>
    Private Sub ResizeEditor()
        Dim rct As Rectangle

        ' A rectangle whose left or top is zero or less is treated as off-screen, so the editor is
        ' hidden instead of being moved.
        rct = SpdComm.GetCellRectangle(Me.spdMaster, Me.spdMaster.ActiveSheet, m_curRow, m_curCol)
        If rct.Left <= 0 Or rct.Top <= 0 Then
            HideEditor(True)
            Exit Sub
        End If

        If (m_curEditor Is Nothing) Then
            ' With no editor yet, ShowEditor is used instead, which applies the permission checks
            ' and may create one.
            ShowEditor(m_curRow, m_curCol)
            Exit Sub
        End If

        ' This uses the same 2-pixel inset as ShowEditor, so a repositioned editor lines up with a
        ' newly shown one.
        m_curEditor.Top = rct.Top + 2
        m_curEditor.Left = rct.Left + 2
        m_curEditor.Width = rct.Width - 4
        m_curEditor.Height = rct.Height - 4

    End Sub

#End Region

End Class
