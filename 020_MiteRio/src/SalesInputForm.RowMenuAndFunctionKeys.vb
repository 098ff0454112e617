' Handles the row context menu, function keys F5 to F11 and one-time setup for the sales input
' screen's header controls and detail spread. Each detail record spans m_SpdInfo.DanSuu
' consecutive spread rows, so the row actions first round m_curRow down to the first row of its
' block and then work in whole blocks. After they change the rows, they renumber, move the editor
' to the new position and enable the update button. The event handlers catch any exception, build
' a message from its text plus the current class and method, and show it in Finally. The setup
' functions instead return 0 on success or -255 with PO_ErrMsg filled, and stop at the first
' failed step.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports ClsComN

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

#Region "定数定義"

    ''' <summary>
    ''' Names under which SpdMakeNamedStyle registers each cell style on SalesSpread.
    ''' </summary>
    Private Const C_STYLENAME_CHK As String = "styChk"

    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_MID As String = "styTextMid"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"

    Private Const C_STYLENAME_YMD As String = "styYmd"

    Private Const C_STYLENAME_KIN As String = "styKin"
    Private Const C_STYLENAME_INTEGER As String = "styNum"
    Private Const C_STYLENAME_INTEGER_HIDE_ZERO As String = "styNum_HideZero"

    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"

    Private Const C_STYLENAME_TANKA As String = "styTanka"
    Private Const C_STYLENAME_GAI_TANKA As String = "styGaiTanka"

    Private Const C_STYLENAME_GAI_KIN As String = "styGaiKin"

    Private Const C_STYLENAME_GEN_TANKA As String = "styGenTanka"

    Private Const C_STYLENAME_GENKA As String = "styGenka"

#End Region

#Region "変数定義"

    'モード

    '得意先マスタクラス
    'データ部分の旧データ
    '取得した得意先情報

#End Region

#Region "コントロール"

#End Region

#Region "イベント"
    ''' <summary>
    ''' Moves the current record's whole block of rows up by one block, swapping it with the block
    ''' above, and keeps the editor on the moved record.
    ''' </summary>
    Private Sub mnuRowUp_Click(sender As Object, e As EventArgs) Handles mnuRowUp.Click

        Dim strErrMsg As String = ""

        Try

            ' Rounds down to the first row of the current block, for example DanSuu 2 and m_curRow
            ' 5 give 5 - 1 = 4, so rows 4 and 5 swap with rows 2 and 3.
            Dim i As Integer = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            ' The column arguments of -1 make the swap take whole rows, and False leaves cell
            ' styles where they are.
            spd1_Main.SwapRange(i, -1, i - m_SpdInfo.DanSuu, -1, m_SpdInfo.DanSuu, -1, False)

            ' Renumbering runs after the swap so that it sees the new order.
            Call SpdReNumber()

            Call HideEditor(True)
            ' The editor reopens one block higher in the same column, so it keeps the same offset
            ' within the record it was editing.
            Call ShowEditor(m_curRow - m_SpdInfo.DanSuu, m_curCol, True, False)

            Call ChangeKosinBtnStateToCanUse()

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this method, so the message names this handler and
            ' not the place where the exception was raised.
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & ST.GetMethod.ReflectedType.ToString & vbCrLf & ST.GetMethod.Name
        Finally
            ' The message is shown only when a step failed, and only once, whichever path left the
            ' Try.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Mirror of mnuRowUp: swaps the current block with the block below and moves the editor down
    ''' by DanSuu rows.
    ''' </summary>
    Private Sub mnuRowDown_Click(sender As Object, e As EventArgs) Handles mnuRowDown.Click

        Dim strErrMsg As String = ""

        Try

            ' Example: DanSuu 3 and m_curRow 4 give i = 3, so rows 3 to 5 swap with rows 6 to 8.
            Dim i As Integer = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            spd1_Main.SwapRange(i, -1, i + m_SpdInfo.DanSuu, -1, m_SpdInfo.DanSuu, -1, False)

            Call SpdReNumber()

            Call HideEditor(True)
            Call ShowEditor(m_curRow + m_SpdInfo.DanSuu, m_curCol, True, False)

            Call ChangeKosinBtnStateToCanUse()

        Catch ex As Exception
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & ST.GetMethod.ReflectedType.ToString & vbCrLf & ST.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Lets the user pick details from another slip in the FRM_FK28_MEISAICOPY dialog. It converts
    ''' the returned copy list to sales detail records, writes one new block per record starting at
    ''' the current block, and then refreshes numbering, editor position and totals.
    ''' </summary>
    Private Sub mnuAnotherDenMeisaiCopy_Click(sender As Object, e As EventArgs) Handles mnuAnotherDenMeisaiCopy.Click

        Dim strErrMsg As String = ""

        Dim intTopRow As Integer
        Dim intTargetRow As Integer

        Dim frmMeisaiCopy As FRM_FK28_MEISAICOPY = Nothing

        Dim lstUriBd As New List(Of CLS_D11_Uri.gtypUriBd)

        Try

            ' Top row of the current block; the first copied record goes here.
            intTopRow = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            With MDL_FK28_MEISAICOPY.g_FK28MeisaiCopy

                ' The shared g_FK28MeisaiCopy object is initialized and filled before the dialog
                ' is created. After the dialog closes, its results are read back from the same
                ' object.
                .Initialize()

                .YobidasiDenpyoType = MDL_FK28_MEISAICOPY.genmFK28DenpyoType.Uri

                .YobidasiGaikokuFl = m_Toksk.GAIKOKU_FL

            End With

            frmMeisaiCopy = New FRM_FK28_MEISAICOPY

            frmMeisaiCopy.ShowDialog(Me)

            ' Cancel leaves through Exit Try with no message, because strErrMsg is still empty;
            ' Finally disposes the dialog.
            If frmMeisaiCopy.DialogResult <> DialogResult.OK Then
                Exit Try
            End If

            frmMeisaiCopy.Dispose()
            ' Setting the variable to Nothing after disposing keeps Finally from disposing the
            ' dialog a second time.
            frmMeisaiCopy = Nothing

            With MDL_FK28_MEISAICOPY.g_FK28MeisaiCopy

                ' A non-zero result stops the copy before any row is added, and the message that
                ' the conversion filled in is shown.
                If Me.MakeUriBdLst_From_MeisaiCopyLst(.ReturnDenpyoType, .ReturnDepyoTukaCd, .CopyLst, lstUriBd, strErrMsg) <> 0 Then
                    Exit Try
                End If

            End With

            For intTargetCount As Integer = 0 To lstUriBd.Count - 1

                ' Blocks follow one another, for example intTopRow 6 and DanSuu 2 put three
                ' records at rows 6, 8 and 10.
                intTargetRow = intTopRow + (intTargetCount * m_SpdInfo.DanSuu)

                Call SpdAddNewRow(intTargetRow, CurrencyCombo.SelectedIndex)

                ' A failure stops the loop, but blocks already written stay in the spread, and the
                ' remaining steps (renumbering, totals, enabling the update button) are skipped.
                If SetSpd_OneLine(intTargetRow, lstUriBd(intTargetCount), strErrMsg) <> 0 Then
                    Exit Try
                End If

            Next

            Call SpdReNumber()

            Call HideEditor(True)
            ' The editor goes to the HIN_CD field of the first copied record: its row is intTopRow
            ' plus that field's Dan offset and its column is its Retu.
            Call ShowEditor(intTopRow + m_SpdInfo.Fld(fldId.HIN_CD).Dan, m_SpdInfo.Fld(fldId.HIN_CD).Retu, True, False)
            ' Totals are refreshed once, after all copied rows are set, instead of once per row.
            Call RefreshTotal(-1)

            Call ChangeKosinBtnStateToCanUse()

        Catch ex As Exception
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & ST.GetMethod.ReflectedType.ToString & vbCrLf & ST.GetMethod.Name
        Finally

            ' Covers cancel and exception paths; errors while disposing are swallowed so that the
            ' original message can still be shown.
            If frmMeisaiCopy IsNot Nothing Then
                Try
                    frmMeisaiCopy.Dispose()
                    frmMeisaiCopy = Nothing
                Catch ex As Exception
                End Try
            End If

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Shows a fixed help text for the detail grid's shortcuts and context-menu items; it reads and
    ''' changes no state.
    ''' </summary>
    Private Sub mnuHint_Click(sender As Object, e As EventArgs) Handles mnuHint.Click

        MessageBox.Show("【受注No/受注行No】" & vbCrLf _
                      & "  ・伝票機能(売上)の「受注Noを明細単位で入力する」がONで、且つ" & vbCrLf _
                      & "　　ヘッダの受注Noを入力した場合のみ、この列が表示されます。" & vbCrLf _
                      & "  ・直接手入力はできません。入力したい場合は Space もしくは F4 キーで" & vbCrLf _
                      & "    受注明細検索画面から選択して下さい。" & vbCrLf _
                      & "  ・クリアしたい場合は Delete キーを押して下さい。" & vbCrLf _
                      & vbCrLf _
                      & "【前行コピー】" & vbCrLf _
                      & "  ・品名、備考、仕入先のセルで、Ctrl＋F キーを押すと、一つ上の行の内容を" & vbCrLf _
                      & "  　コピー入力できます。" & vbCrLf _
                      & vbCrLf _
                      & "【行の挿入】" & vbCrLf _
                      & "  ・最終行以外のセルで、Ctrl＋I キーを押すか、もしくは、" & vbCrLf _
                      & "  　行ヘッダを右クリック→行の挿入 で、新規入力行を挿入します。" & vbCrLf _
                      & vbCrLf _
                      & "【複数行の挿入】" & vbCrLf _
                      & "　・Ctrl＋A キーを押すか、もしくは、" & vbCrLf _
                      & "  　行ヘッダを右クリック→複数行の挿入 で、複数の新規入力行を挿入します。" & vbCrLf _
                      & vbCrLf _
                      & "【行を上に移動】" & vbCrLf _
                      & "  ・先頭行以外のセルで、Ctrl＋U キーを押すか、もしくは、" & vbCrLf _
                      & "  　行ヘッダを右クリック→行を上に移動 で、行ごと上に移動できます。" & vbCrLf _
                      & vbCrLf _
                      & "【行を下に移動】" & vbCrLf _
                      & "  ・最終行以外のセルで、Ctrl＋D キーを押すか、もしくは、" & vbCrLf _
                      & "  　行ヘッダを右クリック→行を下に移動 で、行ごと下に移動できます。" & vbCrLf _
                      & vbCrLf _
                      & "【全行削除チェックON】" & vbCrLf _
                      & "　・Ctrl＋L キーを押すか、もしくは、" & vbCrLf _
                      & "  　行ヘッダを右クリック→全行削除チェックON で、全ての行の削除チェックをONにします。" & vbCrLf _
                      & vbCrLf _
                      & "【他伝票から明細コピー】" & vbCrLf _
                      & "　・Ctrl＋W キーを押すか、もしくは、" & vbCrLf _
                      & "  　行ヘッダを右クリック→他伝票から明細コピー で、他伝票から明細コピー画面が表示されます。", "明細の入力ヒント",
                      MessageBoxButtons.OK, MessageBoxIcon.None)

    End Sub

#End Region

#Region "ボタン制御"

    ''' <summary>
    ''' F5 commits the slip according to m_Mode: insert when adding, update or delete when editing
    ''' or deleting; any other mode does nothing.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

        Select Case m_Mode

            Case MyMode.AddCancelToCustomer
                Call SubDataInsert()
            Case MyMode.EditCancelToSlipSearch
                ' A loaded slip whose DEN_NO equals 999999999 is updated through the _IkkatuZei
                ' routine, and any other slip through the regular one.
                If m_UriOld.DEN_NO = 999999999 Then
                    Call SubDataUpdate_IkkatuZei()
                Else
                    Call SubDataUpdate()
                End If
            Case MyMode.DeleteCancelToSlipSearch
                ' The same DEN_NO test chooses between the two delete routines.
                If m_UriOld.DEN_NO = 999999999 Then
                    Call SubDataDelete_IkkatuZei()
                Else
                    Call SubDataDelete()
                End If
            Case Else
                ' 処理なし

        End Select

    End Sub

    ''' <summary>
    ''' F6 resets the screen through SubModeInit.
    ''' </summary>
    Protected Overrides Sub SubF6Syori()

        Call SubModeInit()

    End Sub

    ''' <summary>
    ''' F7 starts a new slip through SubModeAdd_1.
    ''' </summary>
    Protected Overrides Sub SubF7Syori()

        Call SubModeAdd_1()

    End Sub

    ''' <summary>
    ''' F8 and F9 share SubModeEdit_1 and differ only in the mode they pass, EditingSlip or
    ''' DeletingSlip.
    ''' </summary>
    Protected Overrides Sub SubF8Syori()

        Call SubModeEdit_1(MyMode.EditingSlip)

    End Sub

    Protected Overrides Sub SubF9Syori()

        Call SubModeEdit_1(MyMode.DeletingSlip)

    End Sub

    ''' <summary>
    ''' F10 copies the loaded slip. It fills g_CopySetting with the old header values and the
    ''' current customer, shows FRM_D11_004, and on OK calls StartCopyAdd.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()

        Dim strErrMsg As String = ""

        Dim myForm As FRM_D11_004 = Nothing

        Try

            ' 複写に渡すヘッダ項目クラスの作成
            With g_CopySetting

                ' The Old_ fields all come from m_UriOld, the header of the loaded slip.
                .Old_DATA_NO = m_UriOld.DATA_NO
                .Old_TOKSK_CD = m_UriOld.TOKSK_CD
                .Old_TOKSK_NM1 = m_UriOld.TOKSK_NM1
                .Old_TOKSK_NM2 = m_UriOld.TOKSK_NM2
                .Old_TAX_PROC_FL = m_UriOld.TAX_PROC_FL
                .Old_GENKAKE_FL = m_UriOld.GENKAKE_FL
                .Old_SEQSK_CD = m_UriOld.SEQSK_CD
                .Old_DEN_YMD = m_UriOld.DEN_YMD
                .Old_TAN_CD = m_UriOld.TAN_CD
                .Old_TAN_RM = m_UriOld.TAN_RM

                ' The new customer code and names are trimmed values from m_Toksk, while the new
                ' date and staff fields are copied from the old slip.
                .New_TOKSK_CD = m_Toksk.CD.Trim
                .New_TOKSK_NM1 = m_Toksk.NM1.Trim
                .New_TOKSK_NM2 = m_Toksk.NM2.Trim
                .New_TAX_PROC_FL = m_Toksk.TAX_PROC_FL
                .New_GENKAKE_FL = m_Toksk.GENKAKE_FL
                .New_DEN_YMD = m_UriOld.DEN_YMD
                .New_TAN_CD = m_UriOld.TAN_CD
                .New_TAN_RM = m_UriOld.TAN_RM

            End With

            '画面インスタンスの作成
            myForm = New FRM_D11_004(m_clsToksk)

            '画面表示
            myForm.ShowDialog(Me)

            'キャンセルの場合、終了
            If myForm.DialogResult <> DialogResult.OK Then
                Exit Try
            End If

            'インスタンスの破棄
            myForm.Dispose()
            ' Cleared after disposal so that Finally does not dispose the form again; StartCopyAdd
            ' therefore runs after the dialog is gone.
            myForm = Nothing

            'データに変換して登録処理
            Call StartCopyAdd()

        Catch ex As Exception
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & ST.GetMethod.ReflectedType.ToString & vbCrLf & ST.GetMethod.Name
        Finally
            ' Disposes the form on cancel or on an exception; a disposal error is ignored so that
            ' the main message still appears.
            If myForm IsNot Nothing Then
                Try
                    myForm.Dispose()
                    myForm = Nothing
                Catch ex As Exception

                End Try
            End If
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' F11 toggles the header panel. When the panel becomes visible, it adjusts row heights in the
    ''' three active modes and moves the row marker.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()

        Dim strErrMsg As String = ""

        Try

            ' Visibility is flipped first, so the test that follows checks the new state.
            HeaderGroup.Visible = Not HeaderGroup.Visible

            If HeaderGroup.Visible Then

                ' Row heights are adjusted only in the add, edit and delete modes; in other modes
                ' the panel is only shown.
                If m_Mode = MyMode.AddCancelToCustomer _
                    OrElse m_Mode = MyMode.DeleteCancelToSlipSearch OrElse m_Mode = MyMode.EditCancelToSlipSearch Then

                    ' ヘッダを表示した時に行の高さを調整
                    Call ShrinkHeaderPanel(strErrMsg)

                End If

                ' フォーカスがある場合、行マーカーを移動
                spd1_Enter(Nothing, Nothing)

            End If

        Catch ex As Exception
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & ST.GetMethod.ReflectedType.ToString & vbCrLf & ST.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#Region "コントロール設定"

    ''' <summary>
    ''' Sets input formats, IME modes, maximum lengths and value ranges for the header controls,
    ''' then enables drop handling on the children of grpKey and HeaderGroup.
    ''' </summary>
    Private Sub SetNrmCtlProperty()

        With OrderNoBox
            .Format = FK01.gusrEditerCharSet_DenNo.Format
            .ImeMode = FK01.gusrEditerCharSet_DenNo.ImeMode
        End With
        OrderNoBox.MaxLength = 9

        With txtTokskCd
            .Format = FK01.gusrEditerCharSet_MstCd.Format
            .ImeMode = FK01.gusrEditerCharSet_MstCd.ImeMode
            .MaxLength = 14
        End With
        txtTokskNm1.MaxLength = 100
        txtTokskNm2.MaxLength = 100

        With txtDenYmd
            ' All date boxes here share the range 1901/01/01 to 2999/12/31.
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With txtSimeYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With txtHaitYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        txtTanCd.MaxLength = 4
        txtGotantou.MaxLength = 100

        With txtNounyuCd
            .Format = FK01.gusrEditerCharSet_MstCd.Format
            .ImeMode = FK01.gusrEditerCharSet_MstCd.ImeMode
            .MaxLength = 14
        End With
        txtNounyuNm1.MaxLength = 100
        txtNounyuNm2.MaxLength = 100
        txtPostNo.MaxLength = 8
        txtAdr1.MaxLength = 100
        txtAdr2.MaxLength = 100
        txtAdr3.MaxLength = 100
        txtAdr4.MaxLength = 100
        txtTelNo.MaxLength = 20
        FaxBox.MaxLength = 20
        txtNounyuGotantou.MaxLength = 100
        txtBusyoCd.MaxLength = 7
        txtBusyoNm.MaxLength = 60
        txtTikuCd.MaxLength = 4
        txtTokskTno.MaxLength = 60
        txtKenmei.MaxLength = 40

        ' The rate allows 4 integer and 4 decimal digits, which matches the maximum of 9999.9999,
        ' and displays 4 decimals with comma grouping.
        With txtRate
            .orgMinValue = 0D
            .orgMaxValue = 9999.9999D
            .SetInputFields(4, 4, "")
            .SetDisplayFields(4, ",")
        End With

        txtTekiCd.MaxLength = 7
        txtTekiNm1.MaxLength = 20
        txtTekiNm2.MaxLength = 20

        ' The tax total is an integer of up to 11 digits, from -99,999,999,999 to 99,999,999,999,
        ' with no decimals.
        With txtZeiSum
            .orgMinValue = -99999999999D
            .orgMaxValue = 99999999999D
            .SetInputFields(11, 0, "")
            .SetDisplayFields(0, ",")
        End With

        With txtEditorYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        Call InitChildCtrlAllowDrop(New Control() {grpKey})
        Call InitChildCtrlAllowDrop(New Control() {HeaderGroup})

    End Sub

    ''' <summary>
    ''' Fills the fixed-choice combos. Each list is cleared before it is filled, so calling this
    ''' again does not duplicate entries.
    ''' </summary>
    Private Function SetStaticCombo(ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer = -255

        Try

            PO_ErrMsg = ""

            ' The order of these entries must match the positions 0 to 4 used in
            ' SetSelectedIndex_CboTaxProcFl.
            With cboTaxProcFl
                .Items.Clear()
                .AddList("請求時外税", FKDef.genmTaxProcFl.SeiqSoto)
                .AddList("伝票毎外税", FKDef.genmTaxProcFl.DenSoto)
                .AddList("伝票明細毎外税", FKDef.genmTaxProcFl.DenMeisaiSoto)
                .AddList("伝票毎内税", FKDef.genmTaxProcFl.DenUti)
                .AddList("税計算なし", FKDef.genmTaxProcFl.Nasi)
            End With

            With cboVesselNameTitle
                .Items.Clear()
                .AddList("Vessel Name", enmCboVesselNameTitleLstIdx.VesselName)
                .AddList("Tracking Number", enmCboVesselNameTitleLstIdx.TrackingNumber)
            End With

            With cboEditor_Syukka
                .Items.Clear()
                .AddList("全数", FKDef.genmSyukkaFl.All)
                .AddList("一部", FKDef.genmSyukkaFl.Itibu)
            End With

            ' Reached only if all three lists were built; otherwise intRtn stays -255.
            intRtn = 0

        Catch ex As Exception
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & ST.GetMethod.ReflectedType.ToString & vbCrLf & ST.GetMethod.Name
        End Try

        Return intRtn

    End Function

    ''' <summary>
    ''' Selects a tax processing entry by its position in the list, not by its value. Any value not
    ''' named here, including Nasi, selects position 4.
    ''' </summary>
    Private Sub SetSelectedIndex_CboTaxProcFl(ByVal PI_TaxProcFl As FKDef.genmTaxProcFl)

        Select Case PI_TaxProcFl
            Case FKDef.genmTaxProcFl.SeiqSoto
                cboTaxProcFl.SelectedIndex = 0
            Case FKDef.genmTaxProcFl.DenSoto
                cboTaxProcFl.SelectedIndex = 1
            Case FKDef.genmTaxProcFl.DenMeisaiSoto
                cboTaxProcFl.SelectedIndex = 2
            Case FKDef.genmTaxProcFl.DenUti
                cboTaxProcFl.SelectedIndex = 3
            Case Else
                cboTaxProcFl.SelectedIndex = 4
        End Select

    End Sub

    ''' <summary>
    ''' Registers every named cell style on SalesSpread in a fixed order and stops at the first
    ''' helper that returns non-zero. Styles after that one stay unregistered, and PO_ErrMsg holds
    ''' the helper's message.
    ''' </summary>
    Private Function SpdMakeNamedStyle(ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer = -255

        Try

            PO_ErrMsg = ""

            If SpdComm.AddNamedStyle_CheckBox(SalesSpread, C_STYLENAME_CHK, PO_ErrMsg, False, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If

            If SpdComm.AddNamedStyle_Text(SalesSpread, C_STYLENAME_TEXT, PO_ErrMsg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If

            If SpdComm.AddNamedStyle_Text(SalesSpread, C_STYLENAME_TEXT_MID, PO_ErrMsg, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If

            If SpdComm.AddNamedStyle_Text(SalesSpread, C_STYLENAME_TEXT_RIGHT, PO_ErrMsg, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If

            If SpdComm.AddNamedStyle_DateTime(SalesSpread, C_STYLENAME_YMD, PO_ErrMsg, DateTimeFormat.ShortDate, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If

            ' KIN, GAI_KIN and GENKA share 0 decimals and a range of plus or minus 99,999,999,999.
            If SpdComm.AddNamedStyle_Currency(SalesSpread, C_STYLENAME_KIN, 0, -99999999999.0, 99999999999.0, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.Yes) <> 0 Then
                Exit Try
            End If

            ' The two integer styles share a range of plus or minus 999,999,999; the HIDE_ZERO
            ' style differs only in its eighth argument and in LeadingZero.No.
            If SpdComm.AddNamedStyle_Currency(SalesSpread, C_STYLENAME_INTEGER, 0, -999999999.0, 999999999.0, False, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.Yes) <> 0 Then
                Exit Try
            End If

            If SpdComm.AddNamedStyle_Currency(SalesSpread, C_STYLENAME_INTEGER_HIDE_ZERO, 0, -999999999.0, 999999999.0, False, PO_ErrMsg, False, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.No) <> 0 Then
                Exit Try
            End If

            ' Decimal places for quantity and price styles come from FK01, so they can
            ' change without a change here.
            If SpdComm.AddNamedStyle_Currency(SalesSpread, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, -9999999.0, 9999999.0, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.Yes) <> 0 Then
                Exit Try
            End If

            If SpdComm.AddNamedStyle_Currency(SalesSpread, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP, -9999999.0, 9999999.0, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.Yes) <> 0 Then
                Exit Try
            End If

            ' TANKA, GAI_TANKA and GEN_TANKA use the same decimal count from
            ' FK01.gKetaTANKA_SYOSU_DISP and a range of plus or minus 999,999,999, while the SUR
            ' and JUR quantity styles use plus or minus 9,999,999.
            If SpdComm.AddNamedStyle_Currency(SalesSpread, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, -999999999.0, 999999999.0, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.Yes) <> 0 Then
                Exit Try
            End If

            If SpdComm.AddNamedStyle_Currency(SalesSpread, C_STYLENAME_GAI_TANKA, FK01.gKetaTANKA_SYOSU_DISP, -999999999.0, 999999999.0, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.Yes) <> 0 Then
                Exit Try
            End If

            If SpdComm.AddNamedStyle_Currency(SalesSpread, C_STYLENAME_GAI_KIN, 0, -99999999999.0, 99999999999.0, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.Yes) <> 0 Then
                Exit Try
            End If

            If SpdComm.AddNamedStyle_Currency(SalesSpread, C_STYLENAME_GENKA, 0, -99999999999.0, 99999999999.0, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.Yes) <> 0 Then
                Exit Try
            End If

            If SpdComm.AddNamedStyle_Currency(SalesSpread, C_STYLENAME_GEN_TANKA, FK01.gKetaTANKA_SYOSU_DISP, -999999999.0, 999999999.0, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.Yes) <> 0 Then
                Exit Try
            End If

            ' Reached only when every style was registered.
            intRtn = 0

        Catch ex As Exception
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & ST.GetMethod.ReflectedType.ToString & vbCrLf & ST.GetMethod.Name
        End Try

        Return intRtn

    End Function

#End Region

End Class
