' Moves values typed into the floating input editors back into the sales spread and handles
' keyboard navigation while an editor is active. CellUpdateFromEditor reads the active editor,
' writes the value into the cell tied to the editor's Tag, and calls the matching SpdInput_On_*
' routine so dependent cells follow. FncItiranKeyDown calls it first on Enter, then moves the
' active cell with SpdComm2.SearchNextCell and swaps the editor with HideEditor/ShowEditor. All of
' this shares the form state m_curEditor, m_curRow, m_curCol and m_SpdInfo, where each detail line
' spans DanSuu spread rows.
Option Strict On
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

#Region "基本関数"

    ''' <summary>
    ''' アクティブ入力コントローラで管理している値をスプレッドに更新します。
    ''' </summary>
    ''' <param name="PI_NewFocusCtl">処理後にフォーカスを設定するコントロール。省略可。</param>
    ''' <remarks></remarks>
    Private Sub CellUpdateFromEditor(Optional ByVal PI_NewFocusCtl As Control = Nothing)

        ' Every Try block below reports through strErrMsg: any text left in it is shown in a
        ' message box in Finally, so an early Exit Sub after setting it still shows the error.
        Dim strErrMsg As String = ""
        Dim FldNo As Integer = -1
        Dim intTopRow As Integer
        ' Stays False unless the editor reports an edit, and then nothing is written to the
        ' spread.
        Dim Ctrl_Modified As Boolean = False '入力コントローラが編集状態かのフラグ
        Dim strCtrlValue_String As String = ""
        Dim decCtrlValue_Decimal As Decimal = 0
        Dim intCtrlValue_ComboSelectedIndex As Integer = 0
        Dim strCtrlValue_ComboHinsyuCd As String = ""
        Dim strCtrlValue_ComboHinsyuRm As String = ""
        Dim strDenkuIdx As String
        ' Set True only by the JYU_NO branch; every other branch passes it to the SpdComm
        ' code-cell write, and only a True result lets the name cells, dependent recalculation and
        ' update-button change go ahead.
        Dim blnUpdate As Boolean = False

        Try
            ' With no editor showing there is nothing to commit.
            If m_curEditor Is Nothing Then
                Exit Sub
            End If

            'フォーカスをスプレッドから外しておく(PostCellChangedイベントを発生させるため)
            Me.ActiveControl = Me.btnF12

            '次にフォーカスを設定するコントロールが指定された場合は、そのコントロールにフォーカスを設定
            If PI_NewFocusCtl Is Nothing Then
                ' Focus returns to the same editor unless the caller names another control, so the
                ' spread never keeps focus after this call.
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = PI_NewFocusCtl
            End If
            ' Rounds the current row down to the first row of its detail block, e.g. DanSuu 3 and
            ' m_curRow 7 give 7 - 1 = 6; every cell address below is this top row plus a field's
            ' Dan offset.
            intTopRow = m_curRow - m_curRow Mod m_SpdInfo.DanSuu

            ' The editor's Tag holds the fldId index of the cell it edits; a non-numeric Tag
            ' leaves FldNo at -1.
            If IsNumeric(m_curEditor.Tag) Then
                FldNo = CInt(m_curEditor.Tag)
            End If
            If FldNo = -1 Then
                strErrMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf & "m_curEditor.Tag = " & CStr(m_curEditor.Tag)
                Exit Sub
            End If

            ' Dispatches on the runtime type name, so each editor kind fills only its own value
            ' variable and the others keep their defaults.
            Select Case TypeName(m_curEditor)
                Case "Ctl_GcColorText"
                    Dim TmpEditor As Ctl_GcColorText = CType(m_curEditor, Ctl_GcColorText)
                    Ctrl_Modified = TmpEditor.Modified
                    strCtrlValue_String = TmpEditor.Text
                Case "Ctl_GcColorNum"
                    Dim TmpEditor As Ctl_GcColorNum = CType(m_curEditor, Ctl_GcColorNum)
                    Ctrl_Modified = TmpEditor.Modified
                    ' Reads the inner value of the nullable Value, so an empty number editor makes
                    ' this line throw and the Catch block reports it.
                    decCtrlValue_Decimal = TmpEditor.Value.Value
                Case "Ctl_GcColorDate"
                    Dim TmpEditor As Ctl_GcColorDate = CType(m_curEditor, Ctl_GcColorDate)
                    Ctrl_Modified = TmpEditor.Modified
                    ' An empty date editor leaves strCtrlValue_String as an empty string.
                    If TmpEditor.Value IsNot Nothing Then
                        strCtrlValue_String = Trim(TmpEditor.Text)
                    End If
                Case "Ctl_GcColorCombo"
                    Dim TmpEditor As Ctl_GcColorCombo = CType(m_curEditor, Ctl_GcColorCombo)
                    Ctrl_Modified = TmpEditor.Modified
                    ' A DropDownList combo gives the selected index, the item's Tag as the code
                    ' and its Text as the display name; an editable combo gives only its trimmed
                    ' text.
                    If TmpEditor.DropDownStyle = ComboBoxStyle.DropDownList Then
                        intCtrlValue_ComboSelectedIndex = TmpEditor.SelectedIndex
                        strCtrlValue_ComboHinsyuCd = CType(TmpEditor.SelectedItem.Tag, String)
                        strCtrlValue_ComboHinsyuRm = TmpEditor.SelectedItem.Text
                    Else
                        strCtrlValue_String = Trim(TmpEditor.Text)
                    End If
            End Select

            ' An unmodified editor means the cell already holds this value, so the method leaves
            ' without touching the spread.
            If Ctrl_Modified = False Then Exit Sub

            '伝区インデックス取得
            SpdComm.GetCellValue_Integer(spd1_Main, intTopRow + m_SpdInfo.Fld(fldId.JDATA_NO).Dan, m_SpdInfo.Fld(fldId.JDATA_NO).Retu)
            ' Reads the line's DENKU_CD cell from the top row of the block before FK07_GetDenkuIdx
            ' is called with it.
            strDenkuIdx = SpdComm.GetCellValue_String(spd1_Main, intTopRow + m_SpdInfo.Fld(fldId.DENKU_CD).Dan, m_SpdInfo.Fld(fldId.DENKU_CD).Retu)
            FK07.FK07_GetDenkuIdx(m_DenkuUri, strDenkuIdx)

            'スプレッドに値をセット
            Select Case FldNo
                ' This branch makes no cell write of its own: blnUpdate is forced True, and
                ' m_MeisaiInput_JLineNo decides between clearing the linked line data (JMEI_SEQ 0)
                ' and filling it in.
                Case fldId.JYU_NO
                    blnUpdate = True
                    If m_MeisaiInput_JLineNo.JMEI_SEQ = 0 Then
                        SpdInput_On_JLineNo_Clear(intTopRow, True, True)
                    Else
                        SpdInput_On_JLineNo_Input(intTopRow, m_MeisaiInput_JLineNo, True, True)
                    End If
                    ' Lets pending window messages run so the cells filled just above are
                    ' processed before the method goes on.
                    Application.DoEvents()

                Case fldId.DENKU_RM
                    ' The combo's Tag code goes into the DENKU_CD cell; the DENKU_RM cell and the
                    ' SpdInput_On_Denku follow-up run only after that write succeeds.
                    SpdComm.SetCellValue_String(spd1_Main, intTopRow + m_SpdInfo.Fld(fldId.DENKU_CD).Dan, m_SpdInfo.Fld(fldId.DENKU_CD).Retu, strCtrlValue_ComboHinsyuCd, blnUpdate)
                    If blnUpdate = True Then 'スプレッドの更新が確定してから詳細データを更新する。(ロックされている場合などすべてこの方法でOK)
                        SpdComm.SetCellValue_String(spd1_Main, intTopRow + m_SpdInfo.Fld(fldId.DENKU_RM).Dan, m_SpdInfo.Fld(fldId.DENKU_RM).Retu, strCtrlValue_ComboHinsyuRm, False)
                        SpdInput_On_Denku(intTopRow, True, True)
                    End If

                Case fldId.SYUKKA_RM
                    ' CInt on the combo Tag code stores an integer in the SYUKKA_FL cell; a
                    ' non-numeric Tag throws and is reported by the Catch block.
                    SpdComm.SetCellValue_Integer(spd1_Main, intTopRow + m_SpdInfo.Fld(fldId.SYUKKA_FL).Dan, m_SpdInfo.Fld(fldId.SYUKKA_FL).Retu, CInt(strCtrlValue_ComboHinsyuCd), blnUpdate)
                    If blnUpdate = True Then
                        SpdComm.SetCellValue_String(spd1_Main, intTopRow + m_SpdInfo.Fld(fldId.SYUKKA_RM).Dan, m_SpdInfo.Fld(fldId.SYUKKA_RM).Retu, strCtrlValue_ComboHinsyuRm, False)
                    End If

                Case fldId.HIN_CD
                    ' Three cases: empty input resets the cached item record, an unchanged code
                    ' keeps it as is, and a new code is looked up.
                    If strCtrlValue_String = "" Then
                        m_MeisaiInput_Hin.Initialize()
                    ElseIf strCtrlValue_String = m_MeisaiInput_Hin.HIN_CD Then
                    Else
                        ' A return of 0 means the lookup found the item and its record is kept in
                        ' m_MeisaiInput_Hin; any other result empties the editor and the cache so
                        ' an empty code is written below.
                        If FK02.FK02_Search_Hin(strCtrlValue_String, False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, 0, 0, "", 0, 0) = 0 Then
                            m_MeisaiInput_Hin = FK02.gusrFK02_Hin
                        Else
                            CType(m_curEditor, Ctl_GcColorText).Text = ""
                            CType(m_curEditor, Ctl_GcColorText).Modified = False
                            m_MeisaiInput_Hin.Initialize()
                            strCtrlValue_String = ""
                        End If
                    End If
                    ' The code cell is always written, even when empty, and its result decides
                    ' whether the dependent item cells are cleared or filled.
                    SpdComm.SetCellValue_String(spd1_Main, intTopRow + m_SpdInfo.Fld(fldId.HIN_CD).Dan, m_SpdInfo.Fld(fldId.HIN_CD).Retu, strCtrlValue_String, blnUpdate)
                    If blnUpdate = True Then
                        If strCtrlValue_String = "" Then
                            SpdInput_On_HinCd_Clear(intTopRow, True, True)
                        Else
                            SpdInput_On_HinCd_Input(intTopRow, m_MeisaiInput_Hin, True, True)
                        End If
                        Application.DoEvents()
                    End If

                Case fldId.SOUKO_CD
                    ' A lookup runs only when no warehouse code is cached; the code, name and
                    ' JIGYOU_CD taken from FK02.gusrFK02_Souko are then written to three cells.
                    If m_MeisaiInput_Souko.SOUKO_CD.Trim = "" Then
                        FK02.FK02_Search_Souko(txtEditorStr_Cd.Text.Trim, False, FK02.FK02Siyokbn.SiyoAll, "")
                        m_MeisaiInput_Souko.SOUKO_CD = FK02.gusrFK02_Souko.SOUKO_CD
                        m_MeisaiInput_Souko.SOUKO_RM = FK02.gusrFK02_Souko.SOUKO_RM
                        m_MeisaiInput_Souko.Souko_JIGYOU_CD = FK02.gusrFK02_Souko.JIGYOU_CD
                    End If
                    SpdComm.SetCellValue_String(spd1_Main, intTopRow + m_SpdInfo.Fld(fldId.SOUKO_CD).Dan, m_SpdInfo.Fld(fldId.SOUKO_CD).Retu, m_MeisaiInput_Souko.SOUKO_CD, blnUpdate)
                    If blnUpdate = True Then 'スプレッドの更新が確定してから詳細データを更新する。(ロックされている場合などすべてこの方法でOK)
                        SpdComm.SetCellValue_String(spd1_Main, intTopRow + m_SpdInfo.Fld(fldId.SOUKO_RM).Dan, m_SpdInfo.Fld(fldId.SOUKO_RM).Retu, m_MeisaiInput_Souko.SOUKO_RM, False)
                        SpdComm.SetCellValue_String(spd1_Main, intTopRow + m_SpdInfo.Fld(fldId.Sou_JIGYOU_CD).Dan, m_SpdInfo.Fld(fldId.Sou_JIGYOU_CD).Retu, m_MeisaiInput_Souko.Souko_JIGYOU_CD, False)
                        SpdInput_On_Souko(intTopRow, True, True)
                    End If

                ' Both quantity fields share one write because the cell is found from FldNo
                ' itself, and both recalculate through SpdInput_On_IriSur_CaseSur.
                Case fldId.IRI_SUR, fldId.CASE_SUR
                    SpdComm.SetCellValue_Decimal(spd1_Main, intTopRow + m_SpdInfo.Fld(FldNo).Dan, m_SpdInfo.Fld(FldNo).Retu, decCtrlValue_Decimal, blnUpdate)
                    If blnUpdate = True Then
                        SpdInput_On_IriSur_CaseSur(intTopRow, True, True)
                    End If

                Case fldId.HIN_SYU_RM
                    ' The combo's selected index is used as an index into m_Hinsyu, so the combo
                    ' items and m_Hinsyu must be in the same order; the code, name and BNR cells
                    ' all come from that one entry.
                    SpdComm.SetCellValue_String(spd1_Main, intTopRow + m_SpdInfo.Fld(fldId.HIN_SYU_CD).Dan, m_SpdInfo.Fld(fldId.HIN_SYU_CD).Retu, m_Hinsyu(intCtrlValue_ComboSelectedIndex).HIN_SYU_CD, blnUpdate)
                    If blnUpdate = True Then
                        SpdComm.SetCellValue_String(spd1_Main, intTopRow + m_SpdInfo.Fld(fldId.HIN_SYU_RM).Dan, m_SpdInfo.Fld(fldId.HIN_SYU_RM).Retu, m_Hinsyu(intCtrlValue_ComboSelectedIndex).HIN_SYU_RM, False)
                        SpdComm.SetCellValue_Integer(spd1_Main, intTopRow + m_SpdInfo.Fld(fldId.HIN_SYU_BNR).Dan, m_SpdInfo.Fld(fldId.HIN_SYU_BNR).Retu, m_Hinsyu(intCtrlValue_ComboSelectedIndex).HIN_SYU_BNR, False)
                    End If

                Case fldId.SUR
                    SpdComm.SetCellValue_Decimal(spd1_Main, intTopRow + m_SpdInfo.Fld(fldId.SUR).Dan, m_SpdInfo.Fld(fldId.SUR).Retu, decCtrlValue_Decimal, blnUpdate)
                    If blnUpdate = True Then
                        SpdInput_On_Sur(intTopRow, True, True)
                    End If

                Case fldId.TANI_NM
                    ' Com06_StrCut is called with 4 and "L" and the result trimmed before the text
                    ' is stored in TANI_NM.
                    strCtrlValue_String = Com06.Com06_StrCut(strCtrlValue_String, 4, "L", False).Trim
                    SpdComm.SetCellValue_String(spd1_Main, intTopRow + m_SpdInfo.Fld(fldId.TANI_NM).Dan, m_SpdInfo.Fld(fldId.TANI_NM).Retu, strCtrlValue_String, blnUpdate)

                Case fldId.KAZEI_RM
                    ' Same pattern as DENKU: Tag code to KAZEI_CD, then the name cell and
                    ' SpdInput_On_Kazei only after a successful write.
                    SpdComm.SetCellValue_String(spd1_Main, intTopRow + m_SpdInfo.Fld(fldId.KAZEI_CD).Dan, m_SpdInfo.Fld(fldId.KAZEI_CD).Retu, strCtrlValue_ComboHinsyuCd, blnUpdate)
                    If blnUpdate = True Then
                        SpdComm.SetCellValue_String(spd1_Main, intTopRow + m_SpdInfo.Fld(fldId.KAZEI_RM).Dan, m_SpdInfo.Fld(fldId.KAZEI_RM).Retu, strCtrlValue_ComboHinsyuRm, False)
                        SpdInput_On_Kazei(intTopRow, True)
                    End If

                Case fldId.GENTANKA
                    SpdComm.SetCellValue_Decimal(spd1_Main, intTopRow + m_SpdInfo.Fld(fldId.GENTANKA).Dan, m_SpdInfo.Fld(fldId.GENTANKA).Retu, decCtrlValue_Decimal, blnUpdate)
                    If blnUpdate = True Then
                        SpdInput_On_GenTanka(intTopRow, True)
                    End If

                Case fldId.GENKA
                    SpdComm.SetCellValue_Decimal(spd1_Main, intTopRow + m_SpdInfo.Fld(fldId.GENKA).Dan, m_SpdInfo.Fld(fldId.GENKA).Retu, decCtrlValue_Decimal, blnUpdate)
                    If blnUpdate = True Then
                        SpdInput_On_Genka(intTopRow, True)
                    End If

                Case fldId.TANKA
                    SpdComm.SetCellValue_Decimal(spd1_Main, intTopRow + m_SpdInfo.Fld(fldId.TANKA).Dan, m_SpdInfo.Fld(fldId.TANKA).Retu, decCtrlValue_Decimal, blnUpdate)
                    If blnUpdate = True Then
                        SpdInput_On_Tanka(intTopRow, True)
                    End If

                Case fldId.KIN
                    SpdComm.SetCellValue_Decimal(spd1_Main, intTopRow + m_SpdInfo.Fld(fldId.KIN).Dan, m_SpdInfo.Fld(fldId.KIN).Retu, decCtrlValue_Decimal, blnUpdate)
                    If blnUpdate = True Then
                        ' When m_UriNew.DEN_NO holds 999999999, the total label is rebuilt here
                        ' from the spread instead of calling SpdInput_On_Kin.
                        If m_UriNew.DEN_NO = 999999999 Then
                            Dim intDanCnt As Integer = 0
                            Dim decGokeiKin01 As Decimal = 0
                            Dim decTmpKin As Decimal = 0

                            ' Walks the top row of each block, e.g. RowCount 9 and DanSuu 3 visit
                            ' rows 0, 3 and 6; a KIN cell that is not editable adds nothing to the
                            ' total.
                            Do Until intDanCnt > spd1_Main.RowCount - m_SpdInfo.DanSuu
                                decTmpKin = 0 'NullをCDecしてエラーにならないようにクリア
                                If SpdComm.GetCellState_Editable(spd1_Main, intDanCnt + m_SpdInfo.Fld(fldId.KIN).Dan, m_SpdInfo.Fld(fldId.KIN).Retu) = True Then '非表示時はカウントしない。
                                    decTmpKin = SpdComm.GetCellValue_Decimal(spd1_Main, intDanCnt + m_SpdInfo.Fld(fldId.KIN).Dan, m_SpdInfo.Fld(fldId.KIN).Retu)
                                    decGokeiKin01 += decTmpKin
                                End If
                                intDanCnt += m_SpdInfo.DanSuu
                            Loop
                            ' Shows the summed amount of all editable KIN cells in
                            ' TotalAmountLabel.
                            SetNumericLabelText(TotalAmountLabel, decGokeiKin01)
                        Else
                            SpdInput_On_Kin(intTopRow, True)
                        End If
                    End If

                Case fldId.GAI_TANKA
                    SpdComm.SetCellValue_Decimal(spd1_Main, intTopRow + m_SpdInfo.Fld(fldId.GAI_TANKA).Dan, m_SpdInfo.Fld(fldId.GAI_TANKA).Retu, decCtrlValue_Decimal, blnUpdate)
                    If blnUpdate = True Then
                        SpdInput_On_GaiTanka(intTopRow, True)
                    End If
                Case fldId.GAI_KIN
                    SpdComm.SetCellValue_Decimal(spd1_Main, intTopRow + m_SpdInfo.Fld(fldId.GAI_KIN).Dan, m_SpdInfo.Fld(fldId.GAI_KIN).Retu, decCtrlValue_Decimal, blnUpdate)
                    If blnUpdate = True Then
                        SpdInput_On_GaiKin(intTopRow, True)
                    End If
                Case fldId.SIRSK_CD
                    ' Same lookup rules as HIN_CD: empty resets, an unchanged code keeps the
                    ' cache, a failed lookup empties the editor and writes an empty code.
                    If strCtrlValue_String = "" Then
                        m_MeisaiInput_Sirsk.Initialize()
                    ElseIf strCtrlValue_String = m_MeisaiInput_Sirsk.SIRSK_CD Then
                    Else
                        If FK02.FK02_Search_Sirsk(strCtrlValue_String, False, FK02.FK02Siyokbn.SiyoOn, "", 0, 0) = 0 Then
                            m_MeisaiInput_Sirsk = FK02.gusrFK02_Sirsk
                        Else
                            CType(m_curEditor, Ctl_GcColorText).Text = ""
                            CType(m_curEditor, Ctl_GcColorText).Modified = False
                            m_MeisaiInput_Sirsk.Initialize()
                            strCtrlValue_String = ""
                        End If
                    End If
                    SpdComm.SetCellValue_String(spd1_Main, intTopRow + m_SpdInfo.Fld(fldId.SIRSK_CD).Dan, m_SpdInfo.Fld(fldId.SIRSK_CD).Retu, strCtrlValue_String, blnUpdate)
                    If blnUpdate = True Then
                        ' Only the supplier name cell depends on the code, so no SpdInput_On_*
                        ' routine is called here.
                        SpdComm.SetCellValue_String(spd1_Main, intTopRow + m_SpdInfo.Fld(fldId.SIRSK_RM).Dan, m_SpdInfo.Fld(fldId.SIRSK_RM).Retu, m_MeisaiInput_Sirsk.SIRSK_RM, False)
                    End If

                ' Free-text fields are stored as typed, with no lookup or follow-up.
                Case fldId.HIN_NM1, fldId.KIKAKU, fldId.BIKOU
                    SpdComm.SetCellValue_String(spd1_Main, intTopRow + m_SpdInfo.Fld(FldNo).Dan, m_SpdInfo.Fld(FldNo).Retu, strCtrlValue_String, blnUpdate)

                Case Else
                    ' An editor Tag that matches no branch above is reported the same way as a
                    ' non-numeric one.
                    strErrMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf & "m_curEditor.Tag = " & CStr(m_curEditor.Tag)
                    Exit Sub
            End Select
            ' Any successful cell write, or the JYU_NO branch, makes the update button usable.
            If blnUpdate = True Then
                'セル値を更新した時は、更新ボタンの表示状態を可能に変更する
                ChangeKosinBtnStateToCanUse()
            End If

        Catch ex As Exception

            ' Frame 0 is this method, so the message names the class and method where the
            ' exception was caught.
            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & objStackFrame.GetMethod.ReflectedType.ToString & vbNewLine & objStackFrame.GetMethod.Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 仕入JデータNo、仕入J明細Seqの値から対応する明細が存在する行を検索します。
    ''' </summary>
    ''' <param name="PI_JDataNo">検索する仕入JデータNo値。</param>
    ''' <param name="PI_JMeiSeq">検索する仕入J明細Seq値。</param>
    ''' <param name="PI_JogaiFirstRow">検索を除外する開始行インデックス。</param>
    ''' <returns>
    ''' 0 = 正常終了(対応する行が見つかった)
    ''' 15 = キー値に対応する行なし
    ''' -255 = 想定外異常
    ''' </returns>
    ''' <remarks>PI_JogaiFirstRowで指定した行は検索対象から除外されます。</remarks>
    Private Function SearchJMeiSeq_In_SpdRows(ByVal PI_JDataNo As Integer, _
            ByVal PI_JMeiSeq As Integer, _
            ByVal PI_JogaiFirstRow As Integer) As Integer

        ' Finds another detail block whose JDATA_NO and JMEI_SEQ cells match the given pair,
        ' skipping the block starting at PI_JogaiFirstRow; returns 0 if found, 15 if not, and -255
        ' if an exception stops the search.
        Dim strErrMsg As String = ""
        Dim rtn As Integer = -255
        Dim intDenRow As Integer
        Dim intJDataNo As Integer
        Dim intJMeiSeq As Integer
        Dim lastRow As Integer

        Try

            lastRow = spd1_Main.RowCount - 1
            ' When rows may be added, the final block is left out of the search.
            If m_GamenKyoka.RowAdd Then
                lastRow = lastRow - m_SpdInfo.DanSuu
            End If

            ' Steps through the top row of each block, e.g. RowCount 12, DanSuu 3 and RowAdd give
            ' lastRow 8 and visit rows 0, 3 and 6, leaving rows 9 to 11 unsearched.
            For intDenRow = 0 To lastRow - m_SpdInfo.DanSuu + 1 Step m_SpdInfo.DanSuu

                ' PI_JogaiFirstRow is compared with block top rows, so it must be a top row to
                ' skip a block.
                If intDenRow <> PI_JogaiFirstRow Then
                    intJDataNo = SpdComm.GetCellValue_Integer(spd1_Main, intDenRow + m_SpdInfo.Fld(fldId.JDATA_NO).Dan, m_SpdInfo.Fld(fldId.JDATA_NO).Retu)
                    intJMeiSeq = SpdComm.GetCellValue_Integer(spd1_Main, intDenRow + m_SpdInfo.Fld(fldId.JMEI_SEQ).Dan, m_SpdInfo.Fld(fldId.JMEI_SEQ).Retu)

                    If intJDataNo = PI_JDataNo And _
                            intJMeiSeq = PI_JMeiSeq Then

                        rtn = 0
                        ' Exit Try skips the rtn = 15 line, and the Finally block runs before rtn
                        ' is returned.
                        Exit Try

                    End If
                End If
            Next

            ' Reached only when the loop ends without a match.
            rtn = 15

        Catch ex As Exception

            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & objStackFrame.GetMethod.ReflectedType.ToString & vbNewLine & objStackFrame.GetMethod.Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtn
    End Function

    ''' <summary>
    ''' 入力エディタ上での[Tab]キー処理
    ''' </summary>
    ''' <param name="keyData"></param>
    ''' <remarks></remarks>
    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean

        Dim rtn As Boolean

        ' Takes characters 4 to 9 of the active control's name, so a name such as txtEditorStr_Cd
        ' counts as an editor.
        If Mid(Me.ActiveControl.Name, 4, 6) = "Editor" Then
            If keyData = Keys.Tab Then
                ' Tab in an editor goes through Com09.SetFocusToNextControl with SalesSpread, and
                ' returning True stops the default Tab handling.
                Com09.SetFocusToNextControl(Me, SalesSpread, True, True, True)
                Return True
            Else
                ' Every other key, and any key outside an editor, gets the default dialog-key
                ' handling.
                rtn = MyBase.ProcessDialogKey(keyData)
            End If
        Else
            rtn = MyBase.ProcessDialogKey(keyData)
        End If

        Return rtn

    End Function

    ''' <summary>
    ''' アクティブセルがスプレッド一覧系の機能
    ''' [Enter][↑][↓][←][→][Ctrl+I][Ctrl+A][Ctrl+U][Ctrl+D][Ctrl+L][Ctrl+W]
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncItiranKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean

        ' Returns True only when a branch set e.Handled, telling the caller that the key moved the
        ' cell or ran a menu command.
        Dim strErrMsg As String = ""
        Dim intNextRow As Integer
        Dim intNextCol As Integer

        Try

            ' While the editor's drop-down list is open the keys belong to that list, so no
            ' navigation happens.
            If CtlDef.GetCustomControlIsDroppedDown(sender) Then
                Exit Try
            End If

            Select Case e.KeyCode
                Case Keys.Enter
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' The edit is committed before the search so the current cell holds the
                        ' new value when the editor moves.
                        CellUpdateFromEditor()
                        ' Enter looks for the next editable cell; if the search returns the
                        ' current cell there is nowhere to go and e.Handled stays False.
                        SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.NextEditableNoSkip, intNextRow, intNextCol)

                        If intNextRow = m_curRow AndAlso intNextCol = m_curCol Then
                            Exit Try
                        End If
                        e.Handled = True
                        ' Each move follows the same order: hide the editor, set the spread's
                        ' active cell, then show the editor at the new cell.
                        HideEditor(True)
                        spd1_Main.SetActiveCell(intNextRow, intNextCol)
                        ShowEditor(intNextRow, intNextCol, True, True)
                    End If
                Case Keys.Up
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' On row 0 an Up key has nowhere to go and is left unhandled.
                        If m_curRow <> 0 Then
                            SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Up, intNextRow, intNextCol)

                            If intNextRow = m_curRow AndAlso intNextCol = m_curCol Then
                                Exit Try
                            End If
                            e.Handled = True
                            HideEditor(True)
                            spd1_Main.SetActiveCell(intNextRow, intNextCol)
                            ShowEditor(intNextRow, intNextCol, True, False)
                        End If
                    End If
                Case Keys.Down
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' On the last spread row a Down key is left unhandled.
                        If spd1_Main.RowCount - 1 <> m_curRow Then
                            SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Down, intNextRow, intNextCol)

                            If intNextRow = m_curRow AndAlso intNextCol = m_curCol Then
                                Exit Try
                            End If
                            e.Handled = True
                            HideEditor(True)
                            spd1_Main.SetActiveCell(intNextRow, intNextCol)
                            ShowEditor(intNextRow, intNextCol, True, False)
                        End If
                    End If
                Case Keys.Left
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' Left leaves the cell only from column 1 onward, and only when the text
                        ' or number editor is read-only or its caret sits at position 0 with
                        ' nothing selected; otherwise the key moves the caret inside the editor.
                        If 0 <> m_curCol Then
                            If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then

                                If CType(sender, GrapeCity.Win.Editors.GcTextBox).ReadOnly = True OrElse (CType(sender, GrapeCity.Win.Editors.GcTextBox).SelectionStart = 0 And CType(sender, GrapeCity.Win.Editors.GcTextBox).SelectionLength = 0) = True Then
                                    'OK
                                Else
                                    Exit Try
                                End If

                            ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                                If CType(sender, GrapeCity.Win.Editors.GcNumber).ReadOnly = True OrElse (CType(sender, GrapeCity.Win.Editors.GcNumber).SelectionStart = 0 And CType(sender, GrapeCity.Win.Editors.GcNumber).SelectionLength = 0) = True Then
                                    'OK
                                Else
                                    Exit Try
                                End If

                            End If
                            SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Left, intNextRow, intNextCol)

                            If intNextRow = m_curRow AndAlso intNextCol = m_curCol Then
                                Exit Try
                            End If
                            e.Handled = True
                            HideEditor(True)
                            spd1_Main.SetActiveCell(intNextRow, intNextCol)
                            ShowEditor(intNextRow, intNextCol, True, False)
                        End If
                    End If
                Case Keys.Right
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' Right mirrors Left: it stops at the last displayed column, and leaves
                        ' the cell only when the editor is read-only or its caret is at the end of
                        ' the text with nothing selected.
                        If m_SpdInfo.ColCnt_Dsp - 1 <> m_curCol Then
                            If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then

                                If CType(sender, GrapeCity.Win.Editors.GcTextBox).ReadOnly = True OrElse (CType(sender, GrapeCity.Win.Editors.GcTextBox).SelectionStart = CType(sender, GrapeCity.Win.Editors.GcTextBox).Text.Length And CType(sender, GrapeCity.Win.Editors.GcTextBox).SelectionLength = 0) = True Then
                                    'OK
                                Else
                                    Exit Try
                                End If

                            ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                                If CType(sender, GrapeCity.Win.Editors.GcNumber).ReadOnly = True OrElse (CType(sender, GrapeCity.Win.Editors.GcNumber).SelectionStart = CType(sender, GrapeCity.Win.Editors.GcNumber).Text.Length And CType(sender, GrapeCity.Win.Editors.GcNumber).SelectionLength = 0) = True Then
                                    'OK
                                Else
                                    Exit Try
                                End If

                            End If

                            SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Right, intNextRow, intNextCol)

                            If intNextRow = m_curRow AndAlso intNextCol = m_curCol Then
                                Exit Try
                            End If

                            e.Handled = True
                            HideEditor(True)
                            spd1_Main.SetActiveCell(intNextRow, intNextCol)
                            ShowEditor(intNextRow, intNextCol, True, False)
                        End If
                    End If
                Case Keys.I
                    ' The Ctrl shortcuts are marked handled first, so the key is consumed even
                    ' when the matching menu item turns out to be disabled.
                    If e.Control = True And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        ' ChangeMenuEnabled sets the row menu items' enabled state for the current
                        ' row; a non-zero result stops here, and any text it puts in strErrMsg is
                        ' shown by Finally.
                        If ChangeMenuEnabled(m_curRow, strErrMsg) <> 0 Then
                            Exit Try
                        End If
                        ' The shortcut runs the menu handler directly, but only when the menu item
                        ' would be clickable.
                        If mnuRowIns.Enabled = True Then
                            mnuRowIns_Click(mnuRowIns, Nothing)
                        End If
                    End If
                Case Keys.A
                    If e.Control = True And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        If ChangeMenuEnabled(m_curRow, strErrMsg) <> 0 Then
                            Exit Try
                        End If
                        If mnuMultiRowIns.Enabled = True Then
                            mnuMultiRowIns_Click(mnuMultiRowIns, Nothing)
                        End If
                    End If
                Case Keys.U
                    If e.Control = True And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        If ChangeMenuEnabled(m_curRow, strErrMsg) <> 0 Then
                            Exit Try
                        End If
                        If mnuRowUp.Enabled = True Then
                            mnuRowUp_Click(mnuRowUp, Nothing)
                        End If
                    End If
                Case Keys.D
                    If e.Control = True And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        If ChangeMenuEnabled(m_curRow, strErrMsg) <> 0 Then
                            Exit Try
                        End If
                        If mnuRowDown.Enabled = True Then
                            mnuRowDown_Click(mnuRowUp, Nothing)
                        End If
                    End If
                Case Keys.L
                    If e.Control = True And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        If ChangeMenuEnabled(m_curRow, strErrMsg) <> 0 Then
                            Exit Try
                        End If
                        If mnuAllRowDel.Enabled = True Then
                            mnuAllRowDel_Click(mnuAllRowDel, Nothing)
                        End If
                    End If
                Case Keys.W
                    If e.Control = True And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        If ChangeMenuEnabled(m_curRow, strErrMsg) <> 0 Then
                            Exit Try
                        End If
                        If mnuAnotherDenMeisaiCopy.Enabled = True Then
                            mnuAnotherDenMeisaiCopy_Click(mnuAnotherDenMeisaiCopy, Nothing)
                        End If
                    End If
                Case Else
                    '該当なし
            End Select

        Catch ex As Exception

            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & objStackFrame.GetMethod.ReflectedType.ToString & vbNewLine & objStackFrame.GetMethod.Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' Left False by branches that did not move the cell or run a menu command.
        Return e.Handled

    End Function

#End Region

End Class
