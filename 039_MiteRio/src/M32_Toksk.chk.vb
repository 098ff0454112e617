Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports FarPoint.Win.Spread
Imports FarPoint.Win
Imports GrapeCity.Win.Editors
Partial Public Class CustomerMasterForm
    Inherits FRM_COM01_001

    Private Sub txtItiranMstCd_SansyoSelected(ByRef sender As Object, ByVal Cd As String) Handles txtItiranMstCd.SansyoSelected

        ' The active sheet is fetched once so that every case below writes into the same sheet the
        ' lookup was opened from.
        Dim spdSheet As SheetView = spdMaster.ActiveSheet

        ' m_curRow and m_curCol are the cell the lookup was opened from; columns not listed here
        ' get no name filled in.
        Select Case m_curCol
            Case COL_ITR_Eigyo_CD
                ' m_Rm on the lookup text box holds the short name for the code just picked, and
                ' it goes into the name column beside the code column.
                spdSheet.Cells(m_curRow, COL_ITR_Eigyo_RM).Text = Me.txtItiranMstCd.m_Rm
            Case COL_ITR_TokskBnrCd1
                spdSheet.Cells(m_curRow, COL_ITR_TokskBnrNm1).Text = Me.txtItiranMstCd.m_Rm
            Case COL_ITR_TokskBnrCd2
                spdSheet.Cells(m_curRow, COL_ITR_TokskBnrNm2).Text = Me.txtItiranMstCd.m_Rm
            Case COL_ITR_TokskBnrCd3
                spdSheet.Cells(m_curRow, COL_ITR_TokskBnrNm3).Text = Me.txtItiranMstCd.m_Rm
            Case COL_ITR_TokskBnrCd4
                spdSheet.Cells(m_curRow, COL_ITR_TokskBnrNm4).Text = Me.txtItiranMstCd.m_Rm
            Case COL_ITR_TokskBnrCd5
                spdSheet.Cells(m_curRow, COL_ITR_TokskBnrNm5).Text = Me.txtItiranMstCd.m_Rm
            Case COL_ITR_TIKU_CD
                spdSheet.Cells(m_curRow, COL_ITR_TIKU_NM).Text = Me.txtItiranMstCd.m_Rm
            Case COL_ITR_UNSOU_CD
                spdSheet.Cells(m_curRow, COL_ITR_UNSOU_NM).Text = Me.txtItiranMstCd.m_Rm
            Case COL_ITR_SOUFU_CD
                spdSheet.Cells(m_curRow, COL_ITR_SOUFU_RM).Text = Me.txtItiranMstCd.m_Rm

            ' The account name is taken from m_Nm1, while every other lookup writes m_Rm.
            Case COL_ITR_KOZA_CD
                spdSheet.Cells(m_curRow, COL_ITR_KOZA_NM).Text = txtItiranMstCd.m_Nm1
            Case COL_ITR_SOUSAI_SIRSK_CD
                spdSheet.Cells(m_curRow, COL_ITR_SOUSAI_SIRSK_RM).Text = Me.txtItiranMstCd.m_Rm

        End Select

        ' This only clears the local reference; the sheet itself stays owned by spdMaster.
        spdSheet = Nothing

    End Sub

    ''=========================================================================
    '''<summary>
    ''' 一覧表示
    ''' </summary>
    ''' <returns> 0=正常終了
    '''          -255=そのモードではない
    '''         </returns>
    ''' <history>
    '''  <para>2015/08/05　：　Ｆｋ（Ｈ）仕様複数化対応版</para>
    ''' </history>
    ''=========================================================================
    Private Function FncShowItiran() As Integer

        Dim ErrMsg As String = ""
        ' Starting at -255 means that every path leaving the Try early, whether by declining the
        ' prompt or by an exception, returns -255. Only a started search reaches the assignment of
        ' 0.
        Dim ret As Integer = -255

        Try
            ' F5 being enabled is taken to mean there are unsaved edits; choosing No reopens the
            ' editor on the active cell and returns -255 with the grid untouched.
            If Me.btnF5.Enabled = True Then
                Dim dr As DialogResult = MessageBox.Show("入力内容は登録されていません。破棄してもよろしいですか？",
                                                         "得意先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If dr = Windows.Forms.DialogResult.No Then
                    ShowEditor(spdMaster.ActiveSheet.ActiveRowIndex, spdMaster.ActiveSheet.ActiveColumnIndex)
                    Exit Try
                End If
            End If

            ' The operation log is written before the form is locked, and it records the office
            ' text shown in the list combo at the moment of the request.
            FK01.FK01_WriteOpeLog("一覧表示", "事業所コード: " & Me.cboItiranJigyou.Text)

            ' Any open cell editor is closed before the rows are removed, so no edit is left
            ' attached to a row that is about to disappear.
            HideEditor(True)
            Me.lblSetumei.Text = ""

            'ロック
            Me.Enabled = False
            ' This lock is not released here on success. bgWorkerHyoji_RunWorkerCompleted releases
            ' it in its Finally, so the form stays disabled for the whole background search.
            Me.Cursor = Cursors.WaitCursor
            Call Ani_ProgressRev1.StartDsp()

            ' The grid is emptied before the search starts, so rows from the previous load are
            ' never visible next to a failed or running search.
            Me.spdMaster.ActiveSheet.RowCount = 0
            Me.lblCurrentName.Text = ""


            ' RunWorkerAsync returns at once, so a return value of 0 means the search was started,
            ' not that rows were loaded.
            bgWorkerHyoji.RunWorkerAsync()

            ' Reaching this line means RunWorkerAsync did not throw.
            ret = 0

        Catch ex As Exception
            ' ErrMsg becomes non-empty only in this block, and the Finally uses that to decide
            ' between showing the message and switching the mode to InitErr.
            Dim st As New StackTrace() '呼び出し元を調べるためのオブジェクト作成
            ' Frame 0 is this method itself, so the message names the method where the exception
            ' was caught.
            Dim sf As StackFrame = st.GetFrame(0) '呼び出し元のメソッド名を取得
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

            'アンロック
            Me.Enabled = True
            ' The worker never started on this path, so its completion handler will not unlock the
            ' form. The lock taken above has to be undone here.
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

        Finally

            ' On the normal path and on the declined-prompt path ErrMsg is still empty, so no
            ' message box and no mode change happen.
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                ' InitErr is entered only when an exception was caught; declining the discard
                ' prompt leaves the mode as it was.
                SubChangeMode(MyMode.InitErr)
            End If

        End Try

        ' A caller can only tell "search started" from "not started": 0 versus -255.
        Return ret

    End Function


    ''=========================================================================
    '''<summary>
    ''' 一覧表示用
    ''' </summary>
    ''' <history>
    '''  <para>2015/06/17  : Fk(H)開発用に変更</para>
    ''' </history>
    ''=========================================================================
    Private Sub bgWorkerHyoji_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerHyoji.DoWork

        ' GetToksk fills this with its own error text, and the Catch below also writes to it. The
        ' Finally shows whichever message is present.
        Dim ErrMsg As String = ""

        Try
            ' Preset to failure so that any early Exit Try or caught exception reaches
            ' RunWorkerCompleted as a negative result, which sends the screen to InitErr instead
            ' of filling the grid.
            e.Result = -255

            '*****************************
            '検索処理
            '*****************************
            With m_clsToksk.m_Joken

                'まず初期化
                .Initialize()

                '現在指定がある検索項目を全部あてはめよう

                '指定状態初期化
                .SiyoKbn = MstDef.defFindSiyoKbn.All

                ' Each closing type adds its own power of two onto the value left by Initialize,
                ' so the sum names the whole set of boxes; monthly plus per-transaction gives 1 +
                ' 4 = 5.
                If Me.chkFindSimeTuki.Checked = True Then
                    ' Because Initialize runs first, each search starts from the same base. Values
                    ' from the previous search never build up across repeated list loads.
                    .SimeType += 1
                End If
                If Me.chkFindSimeSyu.Checked = True Then
                    .SimeType += 2
                End If
                If Me.chkFindSimeTudo.Checked = True Then
                    .SimeType += 4
                End If

                ' Same bit scheme, but the bits do not follow the box order: lump 1, exclusive 2,
                ' inclusive 4, none 8; exclusive plus none gives 2 + 8 = 10.
                If Me.chkFindTaxProcSoto.Checked = True Then
                    ' The exclusive-tax box contributes 2 even though it is checked before the
                    ' lump box. Only the sum matters, so the order of these If blocks does not
                    ' change the result.
                    .TaxProcKbn += 2
                End If
                If Me.chkFindTaxProcUti.Checked = True Then
                    .TaxProcKbn += 4
                End If
                If Me.chkFindTaxProcIkkatu.Checked = True Then
                    ' Lump processing is bit 1. Checking all four tax boxes gives 1 + 2 + 4 + 8 =
                    ' 15.
                    .TaxProcKbn += 1
                End If
                If Me.chkFindTaxProcNasi.Checked = True Then
                    .TaxProcKbn += 8
                End If


                ' With neither box checked GaikokuFl keeps whatever Initialize set, so no
                ' foreign/domestic value is applied here.
                If Me.chkFindGakikokuUti.Checked = True And Me.chkFindGakikokuSoto.Checked = True Then
                    ' Both boxes together map to the All value rather than to a sum, unlike the
                    ' closing and tax filters above.
                    .GaikokuFl = CLS_M32_Toksk.enmFindGaikokuFl.All
                ElseIf Me.chkFindGakikokuUti.Checked = True Then
                    .GaikokuFl = CLS_M32_Toksk.enmFindGaikokuFl.Uti
                ElseIf Me.chkFindGakikokuSoto.Checked = True Then
                    .GaikokuFl = CLS_M32_Toksk.enmFindGaikokuFl.Soto
                End If

                '条件指定があるものすべて検索条件にいれよう
                .SeqskCd = Me.txtFindSeqskCd.Text
                ' The closing-day text is passed as typed, without trimming.
                .SimeYmd_Any = Me.txtFindSimebi.Text
                ' The address is the only text filter trimmed here. The other code filters are
                ' copied from their boxes unchanged.
                .Adr_Like = Me.txtFindAdr.Text.Trim

                ' Each of the five classification codes is copied whether or not it is blank; how
                ' a blank code is treated is up to GetToksk.
                .TokskBnrCd1 = Me.txtFindTokskBnrCd1.Text
                .TokskBnrCd2 = Me.txtFindTokskBnrCd2.Text
                .TokskBnrCd3 = Me.txtFindTokskBnrCd3.Text
                .TokskBnrCd4 = Me.txtFindTokskBnrCd4.Text
                .TokskBnrCd5 = Me.txtFindTokskBnrCd5.Text

                ' The area code is passed straight through, with no trimming.
                .TikuCd = Me.txtFindTikuCd.Text

                ' A blank Tag on the selected office means no office filter, and JigyouCd keeps
                ' its value from Initialize.
                If CStr(Me.cboItiranJigyou.SelectedItem.Tag).Trim <> "" Then
                    ' The untrimmed Tag is stored, although the test above trims it. A Tag of
                    ' spaces counts as blank and leaves JigyouCd at its initial value.
                    .JigyouCd = CStr(Me.cboItiranJigyou.SelectedItem.Tag)
                End If

                ' Invoke runs the trim on the form's thread and waits for it to finish. The box
                ' itself then shows the trimmed text, and the read on the next line sees that
                ' trimmed value.
                Me.Invoke(New MethodInvoker(Sub() Me.txtJoken.Text = Trim(Me.txtJoken.Text)))
                If Me.txtJoken.Text <> "" Then
                    ' Only one text mode applies: code, then kana key; any other radio state falls
                    ' to the name search.
                    If Me.radSearchCd.Checked = True Then
                        ' The search text goes into exactly one of Cd_Like, Km_Like or Nm_Like,
                        ' chosen by the radio buttons.
                        .Cd_Like = Me.txtJoken.Text


                    ElseIf Me.radSearchKm.Checked = True Then
                        .Km_Like = Me.txtJoken.Text
                    Else
                        .Nm_Like = Me.txtJoken.Text
                    End If

                End If


                ' On a negative return e.Result stays -255, and the ErrMsg filled by GetToksk is
                ' shown by the Finally below.
                If m_clsToksk.GetToksk(m_tokskData, ErrMsg) < 0 Then
                    ' GetToksk writes the found records into m_tokskData.
                    ' bgWorkerHyoji_RunWorkerCompleted later reads that field to build the rows.
                    Exit Try
                End If


            End With
            ' This runs only when GetToksk returned zero or more. It is the single success signal
            ' the completion handler checks.
            e.Result = 0


        Catch ex As Exception
            Dim st As New StackTrace() '呼び出し元を調べるためのオブジェクト作成
            Dim sf As StackFrame = st.GetFrame(0) '呼び出し元のメソッド名を取得
            ' A caught exception leaves e.Result at the -255 preset at the top.
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If ErrMsg <> "" Then
                ' The message is raised from this worker method, before the completion handler
                ' runs.
                MessageBox.Show(ErrMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The body is empty, so any progress reported through bgWorkerHyoji changes nothing on screen.
    ''' </summary>
    Private Sub bgWorkerHyoji_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bgWorkerHyoji.ProgressChanged

    End Sub

    Private Sub bgWorkerHyoji_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerHyoji.RunWorkerCompleted

        ' ErrMsg starts empty and is passed to FK01_FncToTopGamenEx on the failure path. Any text
        ' it receives there is shown by the Finally.
        Dim ErrMsg As String = ""
        Dim FrmHandle As IntPtr

        Dim BtoBSiyoChechk As New BtoBSiyoChechk()

        Try

            ' DoWork leaves e.Result at 0 only when the search finished, so every other outcome
            ' ends here without touching the grid.
            If CInt(e.Result) < 0 Then
                ' The failed search switches the screen to InitErr before FK01_FncToTopGamenEx is
                ' called with this form's window handle.
                SubChangeMode(MyMode.InitErr)

                FrmHandle = Me.Handle
                FK01.FK01_FncToTopGamenEx(FrmHandle, ErrMsg)

                ' Leaving here still runs the Finally, which unlocks the form that FncShowItiran
                ' disabled.
                Exit Try
            End If

            With Me.spdMaster.ActiveSheet

                '一覧表示クリア
                .RowCount = m_tokskData.Count

                'BtoBコードクリア
                m_BtoBCheckList.Clear()

                ' With zero matches the ranges below would end at row -1, so styling, filling and
                ' locking are skipped; the blank entry row is still added further down.
                If .RowCount <> 0 Then

                    '削除項目にチェックボックスコントロールを設定
                    .Cells(0, COL_ITR_DEL_FL, .RowCount - 1, COL_ITR_DEL_FL).StyleName = C_STYLENAME_DELCHK

                    '背景を白くして、各セルタイプを設定する。
                    .Cells(0, COL_ITR_KEISHO_CD, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT

                    ' These integer styles, and the right-aligned and check styles after them,
                    ' must come after the broad text style set over every column from KEISHO_CD to
                    ' the last. Each later StyleName replaces the earlier one on its own column;
                    ' moved above, they would be overwritten by the text style.
                    .Cells(0, COL_ITR_YSN_T_GAK, .RowCount - 1, COL_ITR_YSN_T_GAK).StyleName = C_STYLENAME_INTEGER
                    .Cells(0, COL_ITR_YSN_R_GAK, .RowCount - 1, COL_ITR_YSN_R_GAK).StyleName = C_STYLENAME_INTEGER
                    .Cells(0, COL_ITR_TegataSite, .RowCount - 1, COL_ITR_TegataSite).StyleName = C_STYLENAME_INTEGER
                    .Cells(0, COL_ITR_TKA_KAKE_RATE, .RowCount - 1, COL_ITR_TKA_KAKE_RATE).StyleName = C_STYLENAME_INTEGER
                    .Cells(0, COL_ITR_CNTER, .RowCount - 1, COL_ITR_CNTER).StyleName = C_STYLENAME_INTEGER

                    .Cells(0, COL_ITR_DAIJIN_TORISK, .RowCount - 1, COL_ITR_DAIJIN_TORISK).StyleName = C_STYLENAME_TEXT_RIGHT
                    .Cells(0, COL_ITR_DAIJIN_HJO, .RowCount - 1, COL_ITR_DAIJIN_HJO).StyleName = C_STYLENAME_TEXT_RIGHT
                    ' The auto-debit flag column gets the same check-box style as the delete
                    ' column, so its Value below is shown as a check.
                    .Cells(0, COL_ITR_JIDO_HIKI_YOUHI, .RowCount - 1, COL_ITR_JIDO_HIKI_YOUHI).StyleName = C_STYLENAME_DELCHK

                    Dim i As Integer

                    ' Row i on the sheet is record i in m_tokskData, because RowCount was just set
                    ' to m_tokskData.Count.
                    For i = 0 To m_tokskData.Count - 1

                        ' The Trim function removes leading and trailing blanks from the
                        ' fixed-width record fields before display.
                        .Cells(i, COL_ITR_KEISHO_CD).Text = Trim(m_tokskData(i).CD)
                        .Cells(i, COL_ITR_KEISYO_NM).Text = Trim(m_tokskData(i).NM1)
                        .Cells(i, COL_ITR_KANA).Text = Trim(m_tokskData(i).NM2)
                        .Cells(i, COL_ITR_KEISHO_KBN_NM).Text = Trim(m_tokskData(i).KEISYO_NM)
                        .Cells(i, COL_ITR_RYAKU).Text = Trim(m_tokskData(i).RM)
                        .Cells(i, COL_ITR_KANA_KEY).Text = Trim(m_tokskData(i).KM)

                        ' The raw flag number is kept as text in the code column. The code column
                        ' and the name column stay paired.
                        .Cells(i, COL_ITR_GAIKOKU_FL).Text = CStr(m_tokskData(i).GAIKOKU_FL)
                        ' The numeric code goes into one column and its list name into the next;
                        ' both are filled from the same value so the pair stays consistent.
                        .Cells(i, COL_ITR_GAIKOKU_FL_Name).Text = GetValListNm(m_listGaikokuFl, CInt(m_tokskData(i).GAIKOKU_FL))
                        .Cells(i, COL_ITR_DEF_TUKA).Text = Trim(m_tokskData(i).TUKA_CD)

                        .Cells(i, COL_ITR_POST_NO).Text = Trim(m_tokskData(i).POST_NO)
                        .Cells(i, COL_ITR_ADR1).Text = Trim(m_tokskData(i).ADR1)
                        .Cells(i, COL_ITR_ADR2).Text = Trim(m_tokskData(i).ADR2)
                        .Cells(i, COL_ITR_ADR3).Text = Trim(m_tokskData(i).ADR3)
                        .Cells(i, COL_ITR_ADR4).Text = Trim(m_tokskData(i).ADR4)

                        .Cells(i, COL_ITR_TELNO).Text = Trim(m_tokskData(i).TELNO)
                        .Cells(i, COL_ITR_FAXNO).Text = Trim(m_tokskData(i).FAXNO)
                        .Cells(i, COL_ITR_MAIL).Text = Trim(m_tokskData(i).MAIL)
                        .Cells(i, COL_ITR_URL).Text = Trim(m_tokskData(i).URL)

                        .Cells(i, COL_ITR_Etc).Text = Trim(m_tokskData(i).BIKOU)
                        .Cells(i, COL_ITR_Etc2).Text = Trim(m_tokskData(i).BIKOU2)
                        .Cells(i, COL_ITR_Etc3).Text = Trim(m_tokskData(i).BIKOU3)

                        .Cells(i, COL_ITR_TOKSK_KBN1).Text = Trim(m_tokskData(i).TOKSK_KBN1)
                        .Cells(i, COL_ITR_TOKSK_KBN2).Text = Trim(m_tokskData(i).TOKSK_KBN2)
                        .Cells(i, COL_ITR_TOKSK_KBN3).Text = Trim(m_tokskData(i).TOKSK_KBN3)
                        .Cells(i, COL_ITR_TOKSK_KBN4).Text = Trim(m_tokskData(i).TOKSK_KBN4)
                        .Cells(i, COL_ITR_TOKSK_KBN5).Text = Trim(m_tokskData(i).TOKSK_KBN5)

                        .Cells(i, COL_ITR_JIGYOU_CD).Text = Trim(m_tokskData(i).JIGYOU_CD)
                        .Cells(i, COL_ITR_JIGYOU_RM).Text = Trim(m_tokskData(i).JIGYOU_RM)

                        .Cells(i, COL_ITR_TokskBnrCd1).Text = Trim(m_tokskData(i).TOKSK_BNR_CD1)
                        .Cells(i, COL_ITR_TokskBnrNm1).Text = Trim(m_tokskData(i).TOKSK_BNR_NM1)
                        .Cells(i, COL_ITR_TokskBnrCd2).Text = Trim(m_tokskData(i).TOKSK_BNR_CD2)
                        .Cells(i, COL_ITR_TokskBnrNm2).Text = Trim(m_tokskData(i).TOKSK_BNR_NM2)
                        .Cells(i, COL_ITR_TokskBnrCd3).Text = Trim(m_tokskData(i).TOKSK_BNR_CD3)
                        .Cells(i, COL_ITR_TokskBnrNm3).Text = Trim(m_tokskData(i).TOKSK_BNR_NM3)
                        .Cells(i, COL_ITR_TokskBnrCd4).Text = Trim(m_tokskData(i).TOKSK_BNR_CD4)
                        .Cells(i, COL_ITR_TokskBnrNm4).Text = Trim(m_tokskData(i).TOKSK_BNR_NM4)
                        .Cells(i, COL_ITR_TokskBnrCd5).Text = Trim(m_tokskData(i).TOKSK_BNR_CD5)
                        .Cells(i, COL_ITR_TokskBnrNm5).Text = Trim(m_tokskData(i).TOKSK_BNR_NM5)

                        .Cells(i, COL_ITR_Eigyo_CD).Text = Trim(m_tokskData(i).EIG_TNT_CD)
                        .Cells(i, COL_ITR_Eigyo_RM).Text = Trim(m_tokskData(i).EIG_TNT_RM)

                        .Cells(i, COL_ITR_TOKSK_SYUBETU).Text = CStr(m_tokskData(i).TOKSK_SYUBETU)
                        .Cells(i, COL_ITR_TOKSK_SYUBETU_NM).Text = GetValListNm(m_listTokskSyubetu, CInt(m_tokskData(i).TOKSK_SYUBETU))

                        .Cells(i, COL_ITR_TIKU_CD).Text = Trim(m_tokskData(i).TIKU_CD)
                        .Cells(i, COL_ITR_TIKU_NM).Text = Trim(m_tokskData(i).TIKU_NM)

                        .Cells(i, COL_ITR_OyaFl).Text = CStr(m_tokskData(i).OYA_FL)
                        .Cells(i, COL_ITR_OyaFl_Nm).Text = GetValListNm(m_listSeqSiyoKbn, CInt(m_tokskData(i).OYA_FL))
                        .Cells(i, COL_ITR_SeqskCd).Text = Trim(m_tokskData(i).SEQSK_CD)
                        .Cells(i, COL_ITR_NyukinGrpKbn).Text = Trim(m_tokskData(i).NYUKIN_GRP_KBN)

                        ' Value rather than Text is used for the closing type, dates and amounts.
                        ' The cell holds the typed value, and the cell's style formats it.
                        .Cells(i, COL_ITR_SIME_TYPE).Value = m_tokskData(i).SIME_TYPE

                        ' String.Trim is called directly on these fields, so they must not be
                        ' Nothing; the Trim() function used on the other columns returns an empty
                        ' string for Nothing.
                        .Cells(i, COL_ITR_KAISYU_CD_Tudo).Text = m_tokskData(i).KAISYU_CD_TUDO.Trim
                        .Cells(i, COL_ITR_KAISYU_NM_Tudo).Text = m_tokskData(i).KAISYU_NM_TUDO.Trim

                        ' Each of the three closing slots fills a date cell followed by the
                        ' collection code and name for that slot.
                        .Cells(i, COL_ITR_SIME_YMD1).Value = m_tokskData(i).SIME_YMD1
                        .Cells(i, COL_ITR_KAISYU_CD1).Text = m_tokskData(i).KAISYU_CD1.Trim
                        .Cells(i, COL_ITR_KAISYU_NM1).Text = m_tokskData(i).KAISYU_NM1.Trim

                        .Cells(i, COL_ITR_SIME_YMD2).Value = m_tokskData(i).SIME_YMD2
                        .Cells(i, COL_ITR_KAISYU_CD2).Text = m_tokskData(i).KAISYU_CD2.Trim
                        .Cells(i, COL_ITR_KAISYU_NM2).Text = m_tokskData(i).KAISYU_NM2.Trim

                        .Cells(i, COL_ITR_SIME_YMD3).Value = m_tokskData(i).SIME_YMD3
                        .Cells(i, COL_ITR_KAISYU_CD3).Text = m_tokskData(i).KAISYU_CD3.Trim
                        .Cells(i, COL_ITR_KAISYU_NM3).Text = m_tokskData(i).KAISYU_NM3.Trim

                        ' The two bill-settlement schedules, interim and final, each give a
                        ' month/day value plus a collection code and name.
                        .Cells(i, COL_ITR_DAY_CHUKET_MD).Value = m_tokskData(i).CHUKET_MD

                        .Cells(i, COL_ITR_KAISYU_CD_CHUKET).Text = m_tokskData(i).CHUKET_KAISYU_CD.Trim

                        .Cells(i, COL_ITR_KAISYU_NM_CHUKET).Text = m_tokskData(i).CHUKET_KAISYU_NM.Trim

                        .Cells(i, COL_ITR_DAY_HONKET_MD).Value = m_tokskData(i).HONKET_MD

                        .Cells(i, COL_ITR_KAISYU_CD_HONKET).Text = m_tokskData(i).HONKET_KAISYU_CD.Trim

                        .Cells(i, COL_ITR_KAISYU_NM_HONKET).Text = m_tokskData(i).HONKET_KAISYU_NM.Trim

                        '*******************************
                        '締日設定一覧表示文字列作成
                        '*******************************
                        .Cells(i, COL_ITR_SimebiSetteiList).Text = CreateSimeTypeString(i)

                        ' The raw day string is trimmed and then passed through Com06_DayFmt for
                        ' display. The amount beside it goes in as a typed Value.
                        .Cells(i, COL_ITR_YSN_T_DAY).Text = Com06.Com06_DayFmt(Trim(m_tokskData(i).YSN_T_DAY))

                        .Cells(i, COL_ITR_YSN_T_GAK).Value = m_tokskData(i).YSN_T_GAK

                        .Cells(i, COL_ITR_YSN_R_DAY).Text = Com06.Com06_DayFmt(Trim(m_tokskData(i).YSN_R_DAY))

                        .Cells(i, COL_ITR_YSN_R_GAK).Value = m_tokskData(i).YSN_R_GAK

                        ' Tax handling, rounding and price flags all follow the same pattern of
                        ' code text plus name from the matching value list.
                        .Cells(i, COL_ITR_TaxComCd_Fl).Text = CStr(m_tokskData(i).TAX_PROC_FL)
                        .Cells(i, COL_ITR_TaxComCd_Fl_nm).Text = GetValListNm(m_listTaxProcFl, CInt(m_tokskData(i).TAX_PROC_FL))
                        .Cells(i, COL_ITR_Def_GenKake).Text = CStr(m_tokskData(i).GENKAKE_FL)
                        .Cells(i, COL_ITR_Def_GenKake_nm).Text = GetValListNm(m_listGenkakeFl, CInt(m_tokskData(i).GENKAKE_FL))
                        .Cells(i, COL_ITR_TaxProcHsuFL).Text = CStr(m_tokskData(i).TAX_HSU_FL)
                        .Cells(i, COL_ITR_TaxProcHsuFL_Nm).Text = GetValListNm(m_listTaxHsuFl, CInt(m_tokskData(i).TAX_HSU_FL))
                        .Cells(i, COL_ITR_KngHsuFl).Text = CStr(m_tokskData(i).KNG_HSU_FL)
                        .Cells(i, COL_ITR_KngHsu_Nm).Text = GetValListNm(m_listKngHsuFl, CInt(m_tokskData(i).KNG_HSU_FL))


                        .Cells(i, COL_ITR_TkaSyurui).Text = CStr(m_tokskData(i).TKA_SYURUI)
                        .Cells(i, COL_ITR_TkaSyurui_NM).Text = GetValListNm(m_listTkaSyurui, CInt(m_tokskData(i).TKA_SYURUI))
                        ' The rate is set as a Value so the integer style applied above formats
                        ' it.
                        .Cells(i, COL_ITR_TKA_KAKE_RATE).Value = m_tokskData(i).TKA_KAKE_RATE

                        .Cells(i, COL_ITR_GOTANTOU).Text = Trim(m_tokskData(i).GOTANTOU)

                        ' The print flags for quotation, delivery, invoice and the remaining print
                        ' flag are each shown as a code plus a name from their own lists.
                        .Cells(i, COL_ITR_MitPrn_fl).Text = CStr(m_tokskData(i).MIT_PRN_FL)
                        .Cells(i, COL_ITR_MitPrn_fl_Nm).Text = GetValListNm(m_listMitPrnFl, CInt(m_tokskData(i).MIT_PRN_FL))
                        .Cells(i, COL_ITR_NhnPrnFl).Text = CStr(m_tokskData(i).NHN_PRN_FL)
                        .Cells(i, COL_ITR_NhnPrnFl_Nm).Text = GetValListNm(m_listNhnPrnFl, CInt(m_tokskData(i).NHN_PRN_FL))

                        .Cells(i, COL_ITR_SekPrnFL).Text = CStr(m_tokskData(i).SEK_PRN_FL)
                        .Cells(i, COL_ITR_SekPrnFl_Nm).Text = GetValListNm(m_listSekPrnFl, CInt(m_tokskData(i).SEK_PRN_FL))

                        .Cells(i, COL_ITR_GaiJyuPrnFl).Text = CStr(m_tokskData(i).GAI_JYU_PRN_FL)
                        .Cells(i, COL_ITR_GaiJyuPrnFl_Nm).Text = GetValListNm(m_listGaiJyuPrnFl, CInt(m_tokskData(i).GAI_JYU_PRN_FL))

                        .Cells(i, COL_ITR_UNSOU_CD).Text = Trim(m_tokskData(i).UNSOU_CD)
                        .Cells(i, COL_ITR_UNSOU_NM).Text = Trim(m_tokskData(i).UNSOU_NM)

                        .Cells(i, COL_ITR_SOUFU_CD).Text = Trim(m_tokskData(i).SOUFU_CD)
                        .Cells(i, COL_ITR_SOUFU_RM).Text = Trim(m_tokskData(i).SOUFU_RM)

                        .Cells(i, COL_ITR_TesuuryoFl).Text = CStr(m_tokskData(i).TESUURYO_FL)
                        .Cells(i, COL_ITR_TesuuryoFl_Nm).Text = GetValListNm(m_listTesuuryoFl, CInt(m_tokskData(i).TESUURYO_FL))
                        .Cells(i, COL_ITR_TegataSite).Value = m_tokskData(i).TEGATA_SITE

                        ' For the account code pair, the name here comes from the record's
                        ' KOZA_NM. The lookup handler at the top of the file fills the same cell
                        ' from m_Nm1.
                        .Cells(i, COL_ITR_KOZA_CD).Text = Trim(m_tokskData(i).KOZA_CD)
                        .Cells(i, COL_ITR_KOZA_NM).Text = Trim(m_tokskData(i).KOZA_NM)

                        .Cells(i, COL_ITR_SOUSAI_SIRSK_CD).Text = Trim(m_tokskData(i).SOUSAI_SIRSK_CD)
                        .Cells(i, COL_ITR_SOUSAI_SIRSK_RM).Text = Trim(m_tokskData(i).SOUSAI_SIRSK_RM)

                        .Cells(i, COL_ITR_IRAININ_NM).Text = Trim(m_tokskData(i).IRAININ_NM)

                        ' The auto-debit flag is set as a Value so the check-box style shows it
                        ' checked or unchecked.
                        .Cells(i, COL_ITR_JIDO_HIKI_YOUHI).Value = m_tokskData(i).JIDO_HIKI_YOUHI
                        .Cells(i, COL_ITR_JIDO_HIKI_KOZA_FL).Value = m_tokskData(i).JIDO_HIKI_KOZA_FL
                        .Cells(i, COL_ITR_JIDO_HIKI_KOZA_NM).Text = GetValListNm(m_listJidoHikiKozaFl, m_tokskData(i).JIDO_HIKI_KOZA_FL)

                        ' The bank, branch and account fields use the String.Trim method directly,
                        ' like the collection fields above.
                        .Cells(i, COL_ITR_JIDO_BANK_CD).Text = m_tokskData(i).JIDO_BANK_CD.Trim
                        .Cells(i, COL_ITR_JIDO_BANK_NM).Text = m_tokskData(i).JIDO_BANK_NM.Trim

                        .Cells(i, COL_ITR_JIDO_SITEN_CD).Text = m_tokskData(i).JIDO_SITEN_CD.Trim
                        .Cells(i, COL_ITR_JIDO_SITEN_NM).Text = m_tokskData(i).JIDO_SITEN_NM.Trim

                        .Cells(i, COL_ITR_JIDO_KOZA_SYU_CD).Text = CStr(m_tokskData(i).JIDO_KOZA_SYU)
                        .Cells(i, COL_ITR_JIDO_KOZA_SYU_NM).Text = GetValListNm(m_listJidoKozaSyu, CInt(m_tokskData(i).JIDO_KOZA_SYU))

                        .Cells(i, COL_ITR_JIDO_KOZA_NO).Text = m_tokskData(i).JIDO_KOZA_NO.Trim
                        .Cells(i, COL_ITR_JIDO_MEIGI_NM).Text = m_tokskData(i).JIDO_MEIGI.Trim

                        ' This value and the one in the DAIJIN_HJO column are assigned without
                        ' trimming, unlike the neighbouring columns.
                        .Cells(i, COL_ITR_YoHjo).Text = m_tokskData(i).YAYOI_HJO

                        .Cells(i, COL_ITR_DAIJIN_TORISK).Text = Trim(m_tokskData(i).BUGYO_TORISK)
                        .Cells(i, COL_ITR_DAIJIN_HJO).Text = m_tokskData(i).DAIJIN_HJO

                        .Cells(i, COL_ITR_SiyoKbn).Text = CStr(m_tokskData(i).SIYO_KBN)
                        .Cells(i, COL_ITR_SiyoKbn_Nm).Text = GetValListNm(m_listSiyoKbn, CInt(m_tokskData(i).SIYO_KBN))

                        '********************************************
                        '請求対象計上日付一覧表示用文字列作成
                        '********************************************
                        .Cells(i, COL_ITR_TOKSK_SEIQ_KEIJO_BI_Setti_List).Text = CreateSeiqSimString(m_tokskData(i).SEIQ_SIM_YMD, m_tokskData(i).SEIQ_FL)
                        '********************************************
                        '請求固定日一覧表示用文字列作成
                        '********************************************
                        .Cells(i, COL_ITR_SEIQ_KAKUTEI_NM).Text = CreateSeiqKakuteiString(m_tokskData(i).SEIQ_KAKUTEI_YMD)

                        ' The registration date, update date, entry user and counter are copied as
                        ' stored. The counter is set as a Value under the integer style.
                        .Cells(i, COL_ITR_TrkYmd).Text = m_tokskData(i).TRK_YMD
                        .Cells(i, COL_ITR_MntYmd).Text = m_tokskData(i).MNT_YMD
                        .Cells(i, COL_ITR_Inpman).Text = m_tokskData(i).INPMAN
                        .Cells(i, COL_ITR_CNTER).Value = m_tokskData(i).CNTER

                        'BtoBCDをリストにいれる
                        BtoBSiyoChechk.TokskCd = m_tokskData(i).CD.Trim
                        ' The original first and second names are kept on the check entry next to
                        ' the trimmed customer code.
                        BtoBSiyoChechk.OldNm1 = m_tokskData(i).NM1
                        BtoBSiyoChechk.OldNm2 = m_tokskData(i).NM2
                        BtoBSiyoChechk.BtoBUserTokskCd = m_tokskData(i).BtoBUserTokskCd

                        ' Only customers with a non-blank BtoB user code are added, into a list
                        ' that was cleared at the top of this load.
                        If BtoBSiyoChechk.BtoBUserTokskCd.Trim <> "" Then
                            m_BtoBCheckList.Add(BtoBSiyoChechk)
                        End If

                    Next

                    'アクティブ航は編集不可・背景色をグレーにする
                    If SetSpdCellLock(0, .RowCount - 1, ErrMsg) < 0 Then
                        ' A lock failure skips the blank row, the cursor placement and the mode
                        ' change. ErrMsg filled by SetSpdCellLock is shown in the Finally.
                        Exit Try
                    End If

                End If

            End With

            ' The deposit group list is cleared and refilled on every load.
            Me.cboItiranNyukinGrpKbn.Items.Clear()
            ' The return value is ignored. Any error text placed in ErrMsg still appears in the
            ' Finally, but loading carries on.
            Call FK04.FK04_SetCombo_NyukinGrp(True, ErrMsg, Me.cboItiranNyukinGrpKbn)
            '空行を作る  (一覧表示時には一番最後に一行空き行を準備する)
            If SpdAddRow() < 0 Then
                ' If SpdAddRow fails, the grid keeps the loaded rows and the mode is not changed
                ' to ItiranInit.
                Exit Try
            End If

            ' The current-name label, cleared in FncShowItiran, is refilled from whatever row is
            ' active after the reload.
            Call SetCurrentName(spdMaster.ActiveSheet.ActiveRowIndex)

            '初期行・項目にスクロール
            Me.spdMaster.ActiveSheet.SetActiveCell(0, COL_ITR_KANA)
            ' Scrolling to the top-left first puts row 0 at the top of the view, starting from the
            ' kana column.
            Me.spdMaster.ShowActiveCell(Spread.VerticalPosition.Top, Spread.HorizontalPosition.Left)

            'とりあえず'編集 ボタンを押したのが1行目の第一項目だった、ということにする。
            Me.spdMaster.ActiveSheet.SetActiveCell(0, COL_ITR_DEL_FL)
            ' Nearest moves the active cell to the delete column while keeping the scroll set just
            ' above, so the view does not jump.
            Me.spdMaster.ShowActiveCell(Spread.VerticalPosition.Nearest, Spread.HorizontalPosition.Nearest)

            ' When the search returned no rows, row 0 here is the blank row just added by
            ' SpdAddRow.
            ShowEditor(0, COL_ITR_DEL_FL)

            ' The help label cleared before the search is refilled for the cell that now holds the
            ' editor.
            Call ShowSetumei(0, COL_ITR_DEL_FL)

            ' Reached only when every step succeeded; any Exit Try above leaves the mode
            ' unchanged.
            SubChangeMode(MyMode.ItiranInit)

        Catch ex As Exception
            Dim st As New StackTrace() '呼び出し元を調べるためのオブジェクト作成
            Dim sf As StackFrame = st.GetFrame(0) '呼び出し元のメソッド名を取得
            ' The text built here holds the exception message and this method's declaring type and
            ' name.
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            'アンロック
            Me.Enabled = True
            ' This Finally runs on every outcome, success or failure. It is what releases the lock
            ' that FncShowItiran took before starting the worker.
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Save request: the open editor is closed, the form is locked, the list or the single record
    ''' is validated depending on m_curTaisyo, and then bgWorkerKousin is started to write the data.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

        Dim ErrMsg As String = ""
        Dim AniDsp As Boolean = False

        Try

            ' Closing the editor first commits the cell being typed in, so validation sees the
            ' final text.
            HideEditor(True)
            Me.lblSetumei.Text = ""

            'ロック
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()


            '入力チェック
            Select Case m_curTaisyo
                ' The Select has no Case Else, so a value of m_curTaisyo other than Itiran or
                ' Detail goes straight to the save with no input check.
                Case enmTaisyo.Itiran
                    ' A failed check exits before the save starts, so AniDsp stays False and the
                    ' Finally unlocks the form.
                    If FncErrCheckItiran() < 0 Then
                        Exit Try
                    End If
                Case enmTaisyo.Detail
                    If FncErrCheckKobetu() < 0 Then
                        Exit Try
                    End If
            End Select
            ' From here the lock outlives this method; the Finally releases it only when the
            ' update worker was never started.
            AniDsp = True
            ' The save runs in the background, and this method returns while the form is still
            ' locked.
            bgWorkerKousin.RunWorkerAsync()

        Catch ex As Exception
            Dim st As New StackTrace() '呼び出し元を調べるためのオブジェクト作成
            Dim sf As StackFrame = st.GetFrame(0) '呼び出し元のメソッド名を取得
            ' AniDsp is still False whenever this runs before RunWorkerAsync is reached, so the
            ' Finally unlocks the form.
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' True only once RunWorkerAsync has been called. Unlocking is then left to
            ' bgWorkerKousin's side, so the form is not re-enabled in the middle of a save.
            If AniDsp = False Then
                'アンロック
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Ani_ProgressRev1.EndDsp()
            End If

        End Try

    End Sub

End Class
