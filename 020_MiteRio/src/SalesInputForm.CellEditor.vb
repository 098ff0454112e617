' Drives the floating editor controls placed over the sales grid cells. ShowEditor records the
' target cell in m_curRow and m_curCol, SetEditor picks and configures one control for that cell's
' field and stores it in m_curEditor, EditorUpdateFromCell loads the cell value into it, and
' ResizeEditor places it over the cell; HideEditor writes the value back through
' CellUpdateFromEditor, hides the control and clears m_curEditor. The order matters because each
' step reads the shared state the previous one set, and a cell without a matching editor leaves
' m_curEditor as Nothing so the later steps stop early. The editor controls are shared between
' fields, so any property a field's branch does not set keeps the value left by the previous
' field. ShowEditor, SetEditor, EditorUpdateFromCell and HideEditor each catch their own errors
' and show them in a message box; ResizeEditor's errors reach ShowEditor's handler.
Option Strict Off

Imports System.Math
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

    '------------------------------------------------------------------------------------------
    '   定義
    '------------------------------------------------------------------------------------------

    '入力クラス用パラメータ
    '画面への入力データの保持
    '汎用フラグ

#Region "画面全体の処理"
#Region "入力クラス"

    '------------------------------------------------------------------------------------------
    '   機能：指定したセルの上にエディタを表示する
    '   返値：なし
    '   備考：Not　PI_EditorFocus And Not　PI_AutoSanshoの時にエラーが発生
    '         エラーが発生し、エディタが非表示になるのを防ぐため、エラーメッセージは
    '         常にここで出力する。
    '------------------------------------------------------------------------------------------
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer,
                           Optional ByVal PI_EditorFocus As Boolean = True, Optional ByVal PI_AutoSansyo As Boolean = False)
        Dim strerr As String = ""
        Dim keya As KeyEventArgs
        Try
            '変数を初期化
            m_curCol = PI_Col
            m_curRow = PI_Row
            ' Cleared first so that, when SetEditor finds nothing, no control from the previous
            ' cell is shown or resized.
            m_curEditor = Nothing

            'セルにフォーカスを移動する
            If PI_EditorFocus Then
                ' The explanation area is updated only when the editor is going to take focus.
                Call ShowSetumei("", PI_Row, PI_Col)           '20161201 明細部
            End If
            ' Negative coordinates skip activation; SetEditor then returns without an editor, so
            ' the call ends at the check below.
            If m_curRow >= 0 AndAlso m_curCol >= 0 Then
                With SalesSpread
                    ' The cell is made active and scrolled to the nearest visible position before
                    ' ResizeEditor measures it, so the rectangle reflects the scrolled view.
                    .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    .ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
                End With
            End If

            'セルに対応するエディタを取得する
            Call SetEditor()
            ' Fields without an editor end here, as do most fields whose cell is not editable;
            ' Finally still runs but has no message to show.
            If m_curEditor Is Nothing Then Exit Sub

            '変数を初期化
            Call EditorUpdateFromCell()

            ' Sizing needs m_curEditor, m_curRow and m_curCol set above; it has no handler of its
            ' own, so its errors land in this method's Catch.
            ResizeEditor()

            '※エディタを表示してフォーカスを設定する順番（エディットでF4が設定されてしまう点を回避）
            m_curEditor.Show()
            m_curEditor.BringToFront()
            If PI_EditorFocus Then
                m_curEditor.Focus()
            End If

            ' An automatic F4 is raised only when setting item 0 is on, the editor's Tag (which
            ' SetEditor fills with the field id) equals 17, the editor really holds focus and the
            ' caller asked for it. The key event is passed straight to txtEditorNum's KeyDown
            ' handler rather than sent through the keyboard.
            If g_Settei.Kinou_ItemValue(0) Then
                If IsNumeric(m_curEditor.Tag) Then
                    If CInt(m_curEditor.Tag) = 17 Then
                        If m_curEditor.Focused Then
                            If PI_AutoSansyo Then               '20190226 採番で再照会メッセージを表示すると採番がされない為
                                keya = New KeyEventArgs(Keys.F4)
                                Call txtEditorNum_KeyDown(txtEditorNum, keya)
                            End If
                        End If
                    End If
                End If
            End If
            '------------------------------------------------------
        Catch ex As Exception
            Dim st = New Diagnostics.StackTrace(0)
            ' The rebuilt message appends this class and method name; it is shown in Finally, and
            ' the editor is left in whatever state it had reached.
            ex = New Exception(ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name)
            strerr = ex.Message
        Finally
            If strerr <> "" Then
                MessageBox.Show(strerr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    '------------------------------------------------------------------------------------------
    '   機能：表示すべきエディタを取得する
    '   返値：なし
    '------------------------------------------------------------------------------------------
    Private Sub SetEditor()

        Dim strerr As String = ""
        Dim nFldNo As Integer
        Dim bEditable As Boolean = False
        Dim nSyukkaFl As Integer                                '出荷フラグ
        Dim nBaseRow As Integer                                 '明細の先頭行
        Dim strDenku As String                                  '伝区コード
        Try
            ' Cleared so that any field not handled below, or handled but not editable, returns
            ' with no editor.
            m_curEditor = Nothing

            If m_curRow < 0 OrElse m_curCol < 0 Then
                Exit Sub
            End If

            '変換テーブルをもとにセルの位置を設定(dan)
            Call SpdComm2.GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, nFldNo, 0)

            ' Most branches offer an editor only when this is True; the item code and warehouse
            ' code branches also open a read-only editor on a locked cell.
            bEditable = SpdComm.GetCellState_Editable(spd1_Main, m_curRow, m_curCol)

            ' First row of the current line: row 7 with DanSuu 3 gives 7 - 7 Mod 3 = 6.
            nBaseRow = m_curRow - m_curRow Mod m_SpdInfo.DanSuu
            strDenku = ""
            strDenku = SpdComm.GetCellValue_String(spd1_Main, nBaseRow + m_SpdInfo.Fld(fldId.DENKU_CD).Dan, m_SpdInfo.Fld(fldId.DENKU_CD).Retu)
            ' nSyukkaFl holds the line's JMEI_SEQ value; a nonzero value narrows the DENKU list
            ' below.
            nSyukkaFl = SpdComm.GetCellValue_Integer(spd1_Main, nBaseRow + m_SpdInfo.Fld(fldId.JMEI_SEQ).Dan, m_SpdInfo.Fld(fldId.JMEI_SEQ).Retu)

            Select Case nFldNo
                Case fldId.JYU_NO      '4　伝票番号
                    '------------------------------------------
                    '　伝票番号テキストボックス
                    '　入力の前にマスタ読込を行う
                    '------------------------------------------
                    If bEditable Then                                                           '255 コード入力
                        'txtEditerが数値入力のため注意
                        With txtEditorStr_Cd
                            ' Nine characters, right aligned, no spaces, IME disabled.
                            .MaxLength = 9
                            .ContentAlignment = ContentAlignment.MiddleRight
                            .AllowSpace = AllowSpace.No
                            .Format = FK01.gusrEditerCharSet_DenNo.Format
                            .ImeMode = ImeMode.Disable
                            .SideButtons(0).Visible = ButtonVisibility.ShowAlways
                            ' The box is read-only while its side button is shown and enabled, so
                            ' the button stays usable though typing is blocked.
                            .ReadOnly = True
                            .SideButtons(0).Enabled = True
                        End With
                        m_curEditor = txtEditorStr_Cd
                    End If

                Case fldId.DENKU_RM      '14　伝区
                    '------------------------------------------
                    '　伝区
                    '------------------------------------------
                    If bEditable Then
                        ' The DENKU list is first adjusted for the target's GENKAKE_FL; for a line
                        ' with a nonzero JMEI_SEQ every item whose Tag is not one of the six codes
                        ' is then hidden. Nothing in this method shows hidden items again.
                        Call ChangeVisible_cboDenkuList(m_Target.GENKAKE_FL)
                        '20180517
                        If nSyukkaFl <> 0 Then
                            For Each item As ListItem In cboEditor_Denku.Items
                                Select Case CStr(item.Tag)
                                    Case "510", "520", "530", "511", "521", "531"
                                    Case Else
                                        item.Visible = False
                                End Select
                            Next
                        End If
                        m_curEditor = cboEditor_Denku
                    End If

                Case fldId.SYUKKA_RM      '15　出荷
                    '------------------------------------------
                    '　出荷フラグ　コンボボックス
                    '------------------------------------------
                    If bEditable Then
                        ' The shipping combo needs no setup here; its selection is made in
                        ' EditorUpdateFromCell.
                        m_curEditor = cboEditor_Syukka
                    End If

                Case fldId.HIN_CD      '255　コード入力
                    '------------------------------------------
                    '　コードテキストボックス
                    '　入力の前にマスタ読込を行う
                    '------------------------------------------
                    If m_SpdInfo.Fld(fldId.HIN_CD).IsYuko AndAlso m_SpdInfo.Fld(fldId.HIN_CD).IsDisp Then
                        With txtEditorStr_Cd
                            ' Fourteen characters, with the format and IME mode taken from the
                            ' shared master code settings.
                            .MaxLength = 14
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .AllowSpace = AllowSpace.No
                            .Format = FK01.gusrEditerCharSet_MstCd.Format
                            .ImeMode = FK01.gusrEditerCharSet_MstCd.ImeMode
                            If bEditable Then
                                .SideButtons(0).Visible = ButtonVisibility.ShowAlways
                                .ReadOnly = False
                            Else
                                .SideButtons(0).Visible = ButtonVisibility.NotShown
                                .ReadOnly = True
                            End If
                        End With
                        m_curEditor = txtEditorStr_Cd
                    End If

                Case fldId.HIN_NM1      '16　得意先名称
                    '------------------------------------------
                    '　得意先名称テキストボックス
                    '　20180712 入力支援
                    '------------------------------------------
                    If bEditable Then
                        ' Forty characters; spaces are allowed anywhere and no pattern restricts
                        ' the text.
                        With txtEditorStr_Nm
                            .MaxLength = 40
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""                                        '文字列の書式(正規表現にて指定)
                            .AllowSpace = AllowSpace.Both                       '空白単独使用の可否
                            ' IME is turned off for a customer whose GAIKOKU_FL is Soto and starts
                            ' in Hiragana otherwise; the same rule is repeated for the other name
                            ' fields and the unit combo.
                            If m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Soto Then     '20180914
                                .ImeMode = ImeMode.Off
                            Else
                                .ImeMode = ImeMode.Hiragana
                            End If
                            ' The side button is offered only on lines whose DENKU code is 590.
                            If strDenku = "590" Then
                                .SideButtons(0).Visible = ButtonVisibility.ShowAlways
                            Else
                                .SideButtons(0).Visible = ButtonVisibility.NotShown
                            End If
                            .ReadOnly = False                                   '読取専用(コントロール内の値が変更できなくなる)
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If

                Case fldId.KIKAKU      '39　略名
                    '------------------------------------------
                    '　得意先略名テキストボックス
                    '------------------------------------------
                    If bEditable Then
                        ' Same shared name box as above, cut to 20 characters and without a side
                        ' button.
                        With txtEditorStr_Nm
                            .MaxLength = 20
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""                                        '文字列の書式(正規表現にて指定)
                            .AllowSpace = AllowSpace.Both                       '空白単独使用の可否
                            If m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Soto Then     '20180914
                                .ImeMode = ImeMode.Off
                            Else
                                .ImeMode = ImeMode.Hiragana
                            End If
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False                                   '読取専用(コントロール内の値が変更できなくなる)
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If

                Case fldId.SOUKO_CD      '261　得意先伝票番号
                    '------------------------------------------
                    '　得意先伝票番号テキストボックス
                    '------------------------------------------
                    If m_SpdInfo.Fld(fldId.SOUKO_CD).IsYuko AndAlso m_SpdInfo.Fld(fldId.SOUKO_CD).IsDisp Then
                        With txtEditorStr_Cd
                            ' Four characters, IME disabled.
                            .MaxLength = 4
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .AllowSpace = AllowSpace.No
                            .Format = FK01.gusrEditerCharSet_MstCd.Format
                            .ImeMode = ImeMode.Disable
                            .SideButtons(0).Visible = ButtonVisibility.ShowAlways
                            .ReadOnly = Not bEditable
                            .SideButtons(0).Enabled = True
                        End With
                        m_curEditor = txtEditorStr_Cd
                    End If

                Case fldId.IRI_SUR     '格納数
                    '------------------------------------------
                    '　格納数テキストボックス
                    '------------------------------------------
                    If bEditable Then
                        With txtEditorNum
                            ' txtEditorNum is shared by every numeric field, so each branch sets
                            ' range, input digits, display digits, side button and read-only
                            ' again. Here: 0 to 999999, six integer digits, no decimals.
                            .orgMinValue = 0
                            .orgMaxValue = 999999
                            .SetInputFields(6, 0, "")       'コントロールの入力書式
                            .SetDisplayFields(0, ",")       'コントロールの表示書式
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If

                Case fldId.CASE_SUR     '数量
                    '------------------------------------------
                    '　数量テキストボックス
                    '------------------------------------------
                    If bEditable Then
                        With txtEditorNum
                            ' Negative entries are allowed: -99999 to 99999 with five integer
                            ' digits.
                            .orgMinValue = -99999
                            .orgMaxValue = 99999
                            .SetInputFields(5, 0, "")       'コントロールの入力書式
                            .SetDisplayFields(0, ",")       'コントロールの表示書式
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If

                Case fldId.HIN_SYU_RM     '17　品種
                    '------------------------------------------
                    '　品種コンボボックス
                    '------------------------------------------
                    If bEditable Then
                        ' The product type combo needs no setup here; its selection is made from
                        ' the line's product type code in EditorUpdateFromCell.
                        m_curEditor = cboEditor_Hinsyu
                    End If

                Case fldId.SUR     '18　数量の検算情報
                    '------------------------------------------
                    '　数量の検算テキストボックス
                    '------------------------------------------
                    If bEditable Then
                        With txtEditorNum
                            ' Seven integer digits, with the configured quantity decimals for both
                            ' input and display.
                            .orgMinValue = -9999999
                            .orgMaxValue = 9999999
                            .SetInputFields(7, FK01.gKetaSUR_SYOSU_DISP, "")       'コントロールの入力書式
                            .SetDisplayFields(FK01.gKetaSUR_SYOSU_DISP, ",")       'コントロールの表示書式
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If

                Case fldId.TANI_NM     '19　単位
                    '------------------------------------------
                    '　単位
                    '------------------------------------------
                    If bEditable Then
                        If m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Soto Then     '20180912
                            cboEditor_Tani.ImeMode = ImeMode.Off
                        Else
                            cboEditor_Tani.ImeMode = ImeMode.Hiragana
                        End If
                        ' The unit combo's text, not an index, is loaded from the cell in
                        ' EditorUpdateFromCell.
                        m_curEditor = cboEditor_Tani
                    End If

                Case fldId.KAZEI_RM     '9　課税区分
                    '------------------------------------------
                    '　課税区分
                    '------------------------------------------
                    If bEditable Then
                        m_curEditor = cboEditor_Kazei
                    End If

                Case fldId.GENTANKA     '20　単価
                    '------------------------------------------
                    '　単価テキストボックス
                    '------------------------------------------
                    If bEditable Then
                        With txtEditorNum
                            ' Nine integer digits with the configured unit price decimals.
                            .orgMinValue = -999999999
                            .orgMaxValue = 999999999
                            .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")       'コントロールの入力書式  20190424
                            .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",")       'コントロールの表示書式
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If

                Case fldId.GENKA     '21　金額
                    '------------------------------------------
                    '　金額テキストボックス
                    '------------------------------------------
                    If bEditable Then
                        With txtEditorNum
                            ' Amount fields allow eleven integer digits and no decimals.
                            .orgMinValue = -99999999999D
                            .orgMaxValue = 99999999999D
                            .SetInputFields(11, 0, "")              'コントロールの入力書式
                            .SetDisplayFields(0, ",")               'コントロールの表示書式
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If

                Case fldId.TANKA     '単価基本単価(原価計上で使用される)
                    If bEditable Then

                        With txtEditorNum
                            .orgMinValue = -999999999
                            .orgMaxValue = 999999999
                            .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")       'コントロールの入力書式
                            .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",")       'コントロールの表示書式
                            ' The side button is shown only when the selected currency is yen; the
                            ' foreign unit price field below does the opposite.
                            If CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy Then
                                .SideButtons(0).Visible = ButtonVisibility.ShowAlways
                            Else
                                .SideButtons(0).Visible = ButtonVisibility.NotShown
                            End If
                            .ReadOnly = False
                        End With

                        m_curEditor = txtEditorNum
                    End If


                Case fldId.KIN     '基本金額
                    '------------------------------------------
                    '　基本金額テキストボックス
                    '------------------------------------------
                    If bEditable Then
                        ' Same limits as the cost amount field.
                        With txtEditorNum
                            .orgMinValue = -99999999999D
                            .orgMaxValue = 99999999999D
                            .SetInputFields(11, 0, "")              'コントロールの入力書式
                            .SetDisplayFields(0, ",")               'コントロールの表示書式
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If

                Case fldId.GAI_TANKA     '6　売上単価
                    '------------------------------------------
                    '　売上単価テキストボックス
                    '------------------------------------------
                    If bEditable Then
                        With txtEditorNum
                            .orgMinValue = -999999999
                            .orgMaxValue = 999999999
                            ' Decimals follow the selected currency's TANKA_KETA, the same digits
                            ' ResetGaiTankaAndGaiKin_AllLine puts on the column's cell type.
                            .SetInputFields(9, _currencyList(CurrencyCombo.SelectedIndex).TANKA_KETA, "")       'コントロールの入力書式
                            .SetDisplayFields(_currencyList(CurrencyCombo.SelectedIndex).TANKA_KETA, ",")       'コントロールの表示書式

                            If CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy Then
                                .SideButtons(0).Visible = ButtonVisibility.NotShown
                            Else
                                .SideButtons(0).Visible = ButtonVisibility.ShowAlways
                            End If
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If

                Case fldId.GAI_KIN     '7　売上金額
                    '------------------------------------------
                    '　売上金額テキストボックス
                    '------------------------------------------
                    If bEditable Then
                        With txtEditorNum
                            .orgMinValue = -99999999999D
                            .orgMaxValue = 99999999999D
                            ' Decimals follow the selected currency's KIN_KETA.
                            .SetInputFields(11, _currencyList(CurrencyCombo.SelectedIndex).KIN_KETA, "")          'コントロールの入力書式
                            .SetDisplayFields(_currencyList(CurrencyCombo.SelectedIndex).KIN_KETA, ",")       'コントロールの表示書式
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If

                Case fldId.BIKOU     '117　商品名入力
                    ' Reuses the shared name box with 20 characters and no side button.
                    If bEditable Then
                        With txtEditorStr_Nm
                            .MaxLength = 20
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""                                        '文字列の書式(正規表現にて指定)
                            .AllowSpace = AllowSpace.Both                       '空白単独使用の可否
                            If m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Soto Then     '20180914
                                .ImeMode = ImeMode.Off
                            Else
                                .ImeMode = ImeMode.Hiragana
                            End If
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False                                   '読取専用(コントロール内の値が変更できなくなる)
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If

                Case fldId.SIRSK_CD     '118　品コードの検算情報
                    If bEditable Then
                        ' Fourteen characters with master code format and IME; the side button is
                        ' shown and the box is writable.
                        With txtEditorStr_Cd
                            .MaxLength = 14
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .AllowSpace = AllowSpace.No
                            .Format = FK01.gusrEditerCharSet_MstCd.Format
                            .ImeMode = FK01.gusrEditerCharSet_MstCd.ImeMode
                            .SideButtons(0).Visible = ButtonVisibility.ShowAlways
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorStr_Cd
                    End If

            End Select

            ' For the two text editors the drop-down is allowed only when a first side button
            ' exists and is visible.
            If m_curEditor Is txtEditorStr_Cd OrElse
                m_curEditor Is txtEditorStr_Nm Then

                With DirectCast(m_curEditor, Ctl_GcColorText)
                    If .SideButtons.Count > 0 AndAlso .SideButtons(0).Visible <> ButtonVisibility.NotShown Then
                        .DropDown.AllowDrop = True
                    Else
                        .DropDown.AllowDrop = False
                    End If
                End With
            End If

            ' The field id is stored in Tag; ShowEditor compares it with 17 to decide on the
            ' automatic F4.
            If Not m_curEditor Is Nothing Then
                '------------------------------------------
                '　転記を行うフィールドを設定(dan)
                '------------------------------------------
                m_curEditor.Tag = nFldNo       '20160616
            End If
            '------------------------------------------

        Catch ex As Exception
            Dim st = New Diagnostics.StackTrace(0)
            ex = New Exception(ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name)
            strerr = ex.Message
        Finally
            If strerr <> "" Then
                MessageBox.Show(strerr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    '------------------------------------------------------------------------------------------
    '   機能：表示中のエディタに現在のセルの値を転記する
    '   返値：なし
    '------------------------------------------------------------------------------------------
    Private Sub EditorUpdateFromCell()
        Dim strerr As String = ""
        Dim nTgtFld As Integer
        Dim nFldNo As Integer
        Dim nlidx As Integer = 0
        Dim nDenkuIdx As Integer
        Dim nHinsyuIdx As Integer
        Dim nKazeIdx As Integer
        Dim strDenkuCd As String
        Dim strHinsyuCd As String
        Dim strKazeCd As String
        Dim dbl As Decimal                                  '数量計算用
        Dim ValueSign As ValueSignControl = ValueSignControl.Both

        Try

            ' Runs only after SetEditor has picked an editor.
            If m_curEditor Is Nothing Then Exit Sub

            '　転記元のフィールドを設定(spd)
            Call SpdComm2.GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, nTgtFld, nFldNo)
            ' GetSpdFldIdx fills nTgtFld with the field id and nFldNo with a value added to the
            ' Dan offsets here as the line's first row. The line's DENKU index drives the sign
            ' checks and the DENKU combo.
            strDenkuCd = SpdComm.GetCellValue_String(spd1_Main, nFldNo + m_SpdInfo.Fld(fldId.DENKU_CD).Dan, m_SpdInfo.Fld(fldId.DENKU_CD).Retu)
            nDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, strDenkuCd)

            ' Dispatch is on the runtime class name of the editor, so a control of any other class
            ' is left without a value.
            Select Case TypeName(m_curEditor)
                Case "Ctl_GcColorText"                              'テキストボックス
                    With DirectCast(m_curEditor, Ctl_GcColorText)
                        ' Text editors take the cell's string as is.
                        .Text = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                        .Modified = False
                    End With

                Case "Ctl_GcColorNum"                               '数値テキストボックス
                    dbl = SpdComm.GetCellValue_Decimal(spd1_Main, m_curRow, m_curCol)
                    ' Sign marking is skipped when DEN_NO equals 999999999, leaving ValueSign at
                    ' Both.
                    If Not (m_UriNew.DEN_NO = 999999999) Then
                        Select Case nTgtFld
                            Case fldId.IRI_SUR                                         '格納数
                                ' Packing quantity is marked Positive for 0 or more; a negative
                                ' value keeps Both.
                                If dbl >= 0 Then ValueSign = ValueSignControl.Positive

                            Case fldId.CASE_SUR, fldId.SUR                                     '数量, 検算
                                ' With a negative quantity sign for the DENKU, a value of 0 or
                                ' less is marked Negative; a positive value keeps Both.
                                If m_DenkuUri(nDenkuIdx).SUR_FUGO = -1 Then
                                    'マイナスのときに赤枠
                                    If dbl <= 0 Then ValueSign = ValueSignControl.Negative
                                Else
                                    ValueSign = ValueSignControl.Both
                                End If

                            Case fldId.GENTANKA, fldId.TANKA, fldId.GAI_TANKA                                 '単価, 基本単価,売上単価
                                ' Unit prices follow the same rule using the DENKU's unit price
                                ' sign.
                                If m_DenkuUri(nDenkuIdx).TANKA_FUGO = -1 Then
                                    'マイナスのときに赤枠
                                    If dbl <= 0 Then ValueSign = ValueSignControl.Negative
                                Else
                                    ValueSign = ValueSignControl.Both
                                End If

                            Case fldId.GENKA, fldId.KIN, fldId.GAI_KIN                                 '金額, 基本金額,売上金額
                                Dim nFugo As Integer
                                ' The amount sign is the quantity sign times the unit price sign,
                                ' with KNG_FUGO used when the product is 0. Example: SUR_FUGO -1
                                ' and TANKA_FUGO 1 give -1, so 0 or less is marked Negative;
                                ' SUR_FUGO 0 gives 0 and KNG_FUGO decides.
                                nFugo = m_DenkuUri(nDenkuIdx).SUR_FUGO * m_DenkuUri(nDenkuIdx).TANKA_FUGO
                                If nFugo = 0 Then nFugo = m_DenkuUri(nDenkuIdx).KNG_FUGO
                                If nFugo = -1 Then
                                    'マイナスのときに赤枠
                                    If dbl <= 0 Then ValueSign = ValueSignControl.Negative
                                Else
                                    ValueSign = ValueSignControl.Both
                                End If

                            Case Else
                                ValueSign = ValueSignControl.Both

                        End Select
                    End If
                    With DirectCast(m_curEditor, Ctl_GcColorNum)
                        .ValueSign = ValueSign
                        .Value = dbl
                        ' Modified is cleared after loading so the loaded value itself is not
                        ' flagged as changed.
                        .Modified = False
                    End With

                Case "Ctl_GcColorDate"                              '日付入力
                    With DirectCast(m_curEditor, Ctl_GcColorDate)
                        ' Date editors take the cell's date value as text.
                        .Text = SpdComm.GetCellValue_Date(spd1_Main, m_curRow, m_curCol)
                        .Modified = False
                    End With

                Case "Ctl_GcColorCombo"                             'コンボボックス
                    Select Case nTgtFld
                        Case fldId.DENKU_RM                                      '伝区
                            ' The combo index is the DENKU's position in m_DenkuUri, so the combo
                            ' items must be in the same order.
                            nlidx = nDenkuIdx
                            With DirectCast(m_curEditor, Ctl_GcColorCombo)
                                .SelectedIndex = nlidx
                                .Modified = False
                            End With

                        Case fldId.SYUKKA_RM                                      '出荷
                            ' Example: a SYUKKA_FL of 1 selects combo item 0.
                            nlidx = SpdComm.GetCellValue_Integer(spd1_Main, nFldNo + m_SpdInfo.Fld(fldId.SYUKKA_FL).Dan, m_SpdInfo.Fld(fldId.SYUKKA_FL).Retu)
                            nlidx = nlidx - 1                       'チェック欄が前段に有るため、ひとつインデックス下げる
                            With DirectCast(m_curEditor, Ctl_GcColorCombo)
                                ' The flag is True only while this selection is made, so code
                                ' reading it can tell this programmatic selection from a user's.
                                m_bEventPass_cboSyukkaFl = True
                                .SelectedIndex = nlidx
                                m_bEventPass_cboSyukkaFl = False
                                .Modified = False
                            End With

                        Case fldId.HIN_SYU_RM                                     '品種
                            strHinsyuCd = SpdComm.GetCellValue_String(spd1_Main, nFldNo + m_SpdInfo.Fld(fldId.HIN_SYU_CD).Dan, m_SpdInfo.Fld(fldId.HIN_SYU_CD).Retu)
                            ' The product type and tax class combos are positioned the same way,
                            ' by the code's index in m_Hinsyu and m_KazeiUri.
                            nHinsyuIdx = FK07.FK07_GetHinsyuIdx(m_Hinsyu, strHinsyuCd)
                            nlidx = nHinsyuIdx
                            With DirectCast(m_curEditor, Ctl_GcColorCombo)
                                .SelectedIndex = nlidx
                                .Modified = False
                            End With

                        Case fldId.TANI_NM                                         '単位
                            With DirectCast(m_curEditor, Ctl_GcColorCombo)
                                .Text = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                                .Modified = False
                            End With

                        Case fldId.KAZEI_RM                                     '課税区分
                            strKazeCd = SpdComm.GetCellValue_String(spd1_Main, nFldNo + m_SpdInfo.Fld(fldId.KAZEI_CD).Dan, m_SpdInfo.Fld(fldId.KAZEI_CD).Retu)
                            nKazeIdx = FK07.FK07_GetKazeiIdx(m_KazeiUri, strKazeCd)
                            nlidx = nKazeIdx
                            With DirectCast(m_curEditor, Ctl_GcColorCombo)
                                .SelectedIndex = nlidx
                                .Modified = False
                            End With
                    End Select
            End Select
            ' These four input holders are reset each time an editor is loaded, whatever the
            ' field.
            m_MeisaiInput_JLineNo.Initialize()
            m_MeisaiInput_Hin.Initialize()
            m_MeisaiInput_Souko.Initialize()
            m_MeisaiInput_Sirsk.Initialize()
        Catch ex As Exception
            Dim st = New Diagnostics.StackTrace(0)
            ex = New Exception(ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name)
            strerr = ex.Message
        Finally
            If strerr <> "" Then
                MessageBox.Show(strerr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    '------------------------------------------------------------------------------------------
    '   機能：表示中のエディタのサイズ・位置を変更する
    '   返値：なし
    '------------------------------------------------------------------------------------------
    Private Sub ResizeEditor()

        Dim rct As Rectangle

        '変数を初期化
        rct = New Rectangle()

        ' The editor is inset by 2 pixels on each side: a cell at 50,30 sized 100 by 20 gives an
        ' editor at 52,32 sized 96 by 16.
        With m_curEditor
            ' The Nothing check sits inside With; no member is touched before it exits.
            If m_curEditor Is Nothing Then Exit Sub
            rct = SpdComm.GetCellRectangle(SalesSpread, spd1_Main, m_curRow, m_curCol)

            'エディタのサイズを変更する
            .Width = rct.Width - 4
            .Height = rct.Height - 4

            'エディタの位置を変更する
            .Left = rct.Left + 2
            .Top = rct.Top + 2

        End With

    End Sub
    '------------------------------------------------------------------------------------------
    '   機能：表示中のエディタを非表示にする
    '   返値：なし
    '------------------------------------------------------------------------------------------
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)

        Dim strerr As String = ""                           'エラーメッセージ

        Try
            ' With no editor open there is nothing to write back or hide. The value is written
            ' back before hiding; if that throws, the remaining steps are skipped, so the editor
            ' stays visible and m_curEditor stays set.
            If m_curEditor Is Nothing Then Exit Sub

            'エディタの内容を転記する
            CellUpdateFromEditor(Nothing)

            '■エディタを非表示にする
            m_curEditor.Hide()
            ' Moving focus to the grid is optional; m_curEditor is cleared either way, which lets
            ' ShowEditor and HideEditor tell that no editor is open.
            If PI_SpdFocus Then
                SalesSpread.Focus()
            End If
            '変数を初期化
            m_curEditor = Nothing
        Catch ex As Exception
            Dim st = New Diagnostics.StackTrace(0)
            ex = New Exception(ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name)
            strerr = ex.Message
        Finally
            If strerr <> "" Then
                MessageBox.Show(strerr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub
#End Region
#End Region

End Class
