' Handles the sales input form's load and close sequence and the shared events of its header input
' controls. Load runs a fixed chain: it registers the active page, sets shortcuts, loads the tax,
' currency, slip-type, product-type, unit and tax editor lists, sets dates and numbering, applies
' display settings, initializes the spread, restores the window position and size from the ini
' file, and reads related-screen permissions. It then picks a startup mode from the command
' parameters and rights. Any failing step leaves the sub early, and Finally switches to InitErr
' mode and shows any message. Shared key handlers turn Enter into focus movement, and turn
' drop-down opening, Space, F4 and the full-width space into calls to per-control KeyDown lookup
' handlers. The slip number lookup fills the header and m_Target and then enters edit or delete
' mode.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.Reflection
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

    '******************************************************************************
    '　処理概要   :   フォームロード処理
    '　引数       :   無し
    '　戻り値     :   無し
    '******************************************************************************
    Private Sub FRM_D11_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Called functions return 0 on success. The product, product-type, unit and tax list steps
        ' abort only on a negative value, and the active page step also checks only for a negative
        ' value. Every other step aborts on any nonzero value.
        Dim nRtn As Integer   '関数戻り値

        Dim strMsg As String = ""
        Dim strBuf As String = ""
        ' Set to True only at the very end of the Try. Every earlier exit or exception leaves it
        ' False, which Finally turns into InitErr mode.
        Dim bInitCondSuccess As Boolean = False   '初期条件取得成功したか

        Try

            'アクティブページの更新&取得
            nRtn = FK01_UpdateActivePG(gstrPgID, Me.Handle, strMsg)
            ' Exit Sub inside the Try still runs Finally, so an early exit here both sets InitErr
            ' mode and shows strMsg if the called function filled it.
            If nRtn < 0 Then Exit Sub

            '----- フォーム上の各項目へのショートカットを設定する ----->
            nRtn = SetShortcutsAll(strMsg)
            If nRtn <> 0 Then Exit Sub
            '<---- フォーム上の各項目へのショートカットを設定する -----

            nRtn = FK14_SetKazeiInfo(m_KazeiAll, strMsg)
            If nRtn <> 0 Then
                ' A return of 15 is replaced with a fixed system-error message about the empty
                ' master table. Any other nonzero value keeps whatever message the function wrote.
                If nRtn = 15 Then
                    strMsg = "システムエラーです。" & vbCrLf & "（課税区分マスタのデータが空です。）"
                End If
                Exit Sub
            End If

            'フォーム上の各コントロールの初期設定--

            '◆ 通貨コンボ
            nRtn = FK25_SetTukaLst(_currencyList, m_nTukaIdx_Jpy, strMsg, Me.CurrencyCombo)
            If nRtn = 0 Then
                ' The loader succeeded but found no yen entry. Loading stops because the layout
                ' logic compares the currency combo with this index.
                If m_nTukaIdx_Jpy = -1 Then
                    strMsg = "システムエラーです。" & vbCrLf & "（通貨マスタの日本円のデータが削除されています。）"
                    Exit Sub
                End If
            Else
                If nRtn = 15 Then
                    strMsg = "システムエラーです。" & vbCrLf & "（通貨マスタのデータが空です。）"
                End If
                Exit Sub
            End If
            '--------------------◆ 通貨コンボ

            ' 品種コード（売上欄用）
            nRtn = FK02_Search_Hin(gunyZEI_CD, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, "", 0, 0)
            ' On 0, the tax item's sales product type code is stored in m_sHinSyuCd_Zei. A
            ' positive result is tolerated and leaves it unchanged, and only a negative result
            ' aborts.
            If nRtn = 0 Then
                m_sHinSyuCd_Zei = gusrFK02_Hin.HIN_SYU_CD_URI
            ElseIf nRtn < 0 Then
                Exit Sub
            End If

            '◆ 売上欄エディタ（伝区）
            nRtn = FK07_SetDenkuLst("5", m_DenkuUri, cboEditor_Denku, strMsg, 1, "", False)
            If nRtn <> 0 Then
                If nRtn = 15 Then
                    strMsg = "システムエラーです。" & vbCrLf & "（伝区マスタのデータが不足しています。）"
                End If
                Exit Sub
            End If
            '--------------------◆ 売上欄エディタ（伝区）

            '◆ 売上欄エディタ（品種）
            nRtn = FK07_SetHinsyuLst("5", m_Hinsyu, cboEditor_Hinsyu, strMsg, "", True)
            If nRtn < 0 Then
                Exit Sub
            End If
            '--------------------◆ 売上欄エディタ（品種）

            '◆ 売上欄エディタ（単位）
            nRtn = FK07_SetTaniLst(m_Tani, cboEditor_Tani, strMsg, "", True)
            If nRtn < 0 Then
                Exit Sub
            End If
            '--------------------◆ 売上欄エディタ（単位）

            '◆ 売上欄エディタ（課税）
            nRtn = FK07_SetKazeiLst(FKDef.genmZeibun.Zei, m_KazeiUri, cboEditor_Kazei, strMsg, False)
            If nRtn < 0 Then
                Exit Sub
            End If
            '--------------------◆ 売上欄エディタ（課税）

            With m_KjnDate

                ' The start-up date comes from the server clock rather than the local PC. It
                ' becomes the default slip date and is also passed to the numbering call below.
                .Initialize()

                '起動時システム日付
                .StartUpSysYmd = gcnnMain.GetSvrTime(True)
                '初期伝票日付
                .DefaultDenYmd = .StartUpSysYmd

            End With

            'プロパティの初期化
            m_PreVal.Initialize()

            'プログラム権限の初期化
            m_GamenKyoka.Initialize()

            ' The initial business unit code is taken from the login input only under the
            ' LoginJigyou setting. Otherwise m_sKnskInitJigyouCd keeps its existing value.
            If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                m_sKnskInitJigyouCd = gstrInpJigyou
            End If

            '採番
            With m_Saiban
                ' Fills m_Saiban's numbering method, data number, slip number and range for slip
                ' type "5" through ByRef arguments. SAIBANHOU is checked later in txtDenNo_KeyDown
                ' to block the lookup when adding with manual numbering.
                nRtn = FK01_GetSaiban(False, "5", m_KjnDate.StartUpSysYmd, .SAIBANHOU, .DATA_NO, .DEN_NO, strMsg, .MIN_NO, .MAX_NO)
            End With

            If nRtn <> 0 Then
                Exit Sub
            End If

            '採否情報により表示を設定する
            nRtn = DispSetting_By_DenpyoKinou(strMsg)
            If nRtn <> 0 Then
                Exit Sub
            End If

            '初期に明細欄に表示する項目の設定
            nRtn = SkipSetting_By_C11_KOUMOKU(strMsg)
            If nRtn <> 0 Then
                Exit Sub
            End If

            '----- formToSettings()でデフォルト・オブジェクトが保存された直後に変更する値 ----->
            Me.spd1_Main.RowCount = 0
            '<---- formToSettings()でデフォルト・オブジェクトが保存された直後に変更する値 -----
            g_Settei.Initialize()     'イレギュラーだけど、フォームオブジェクト設定フォームをCommon関数で作れないために、ここで、初期化させてみている。

            '■F04運用設定により、ヘッダー欄、明細欄表示初期設定を行う
            ReadUnyo_Settei()
            ' The settings read by ReadUnyo_Settei are applied in this order: display items first,
            ' then the font size from g_Settei.
            ChangeFromSettei_Hyoji()
            ChangeFromSettei_FontSize(g_Settei.FromFontSize)

            'フォーム上のコントロールの余白部分を詰める
            nRtn = ShrinkHeaderPanel(strMsg)
            If nRtn <> 0 Then
                Exit Sub
            End If

            'F04運用設定によりヘッダー部を表示する・しないの設定によるもの
            Me.HeaderGroup.Visible = False
            Me.TotalsGroupBox.Visible = False

            'Spreadヘッダー初期設定
            nRtn = SpdInitialize(strMsg)
            If nRtn <> 0 Then
                Exit Sub
            End If

            '起動位置とフォームサイズを復元
            'WindowState
            nRtn = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strBuf)
            ' A saved Minimized state is ignored, so the form opens normally. Maximized restores
            ' only the state. Any other number restores Left, Top, Width and Height one at a time,
            ' skipping each key that is missing or not numeric.
            If nRtn = 0 Then
                If IsNumeric(strBuf) Then
                    Select Case CInt(strBuf)
                        Case FormWindowState.Minimized
                        Case FormWindowState.Maximized
                            Me.WindowState = FormWindowState.Maximized
                        Case Else

                            'Left
                            nRtn = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strBuf)
                            If nRtn = 0 Then
                                If IsNumeric(strBuf) Then
                                    Me.Left = CInt(strBuf)
                                Else
                                End If
                            Else
                            End If

                            'Top
                            nRtn = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strBuf)
                            If nRtn = 0 Then
                                If IsNumeric(strBuf) Then
                                    Me.Top = CInt(strBuf)
                                Else
                                End If
                            Else
                            End If

                            'Width
                            nRtn = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strBuf)
                            If nRtn = 0 Then
                                If IsNumeric(strBuf) Then
                                    Me.Width = CInt(strBuf)
                                Else
                                End If
                            Else
                            End If

                            'Height
                            nRtn = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strBuf)
                            If nRtn = 0 Then
                                If IsNumeric(strBuf) Then
                                    Me.Height = CInt(strBuf)
                                Else
                                End If
                            Else
                            End If

                    End Select
                Else
                End If
            Else
            End If

            '処理区分の獲得
            nRtn = FK01_GetKengen(C_TOKMST_PGID, gstrInpMan, m_nKyokaKbn_TokMst, strMsg)
            ' Permissions for six related screens are read into the m_nKyokaKbn_ fields, and each
            ' lookup must succeed before loading continues.
            If nRtn <> 0 Then
                Exit Sub
            End If

            nRtn = FK01_GetKengen(C_HINMST_PGID, gstrInpMan, m_nKyokaKbn_HinMst, strMsg)
            If nRtn <> 0 Then
                Exit Sub
            End If

            nRtn = FK01_GetKengen(C_SIRINP_PGID, gstrInpMan, m_nKyokaKbn_SirInp, strMsg)
            If nRtn <> 0 Then
                Exit Sub
            End If

            nRtn = FK01_GetKengen(C_NHNLST_PGID, gstrInpMan, m_nKyokaKbn_NhnLst, strMsg)
            If nRtn <> 0 Then
                Exit Sub
            End If

            nRtn = FK01_GetKengen(C_GAILST_URI_PGID, gstrInpMan, m_nKyokaKbn_GaiLstUri, strMsg)
            If nRtn <> 0 Then
                Exit Sub
            End If

            nRtn = FK01_GetKengen(C_JYUDSP_PGID, gstrInpMan, m_nKyokaKbn_JyuDsp, strMsg)
            If nRtn <> 0 Then
                Exit Sub
            End If

            'フォーム制御関連
            m_Target.Initialize()

            ' Clears the slip, order and customer fields and resets the related state before a
            ' mode is chosen. The tax processing combo defaults to SeiqSoto.
            Me.txtDenNo.Text = ""
            Me.OrderNoBox.Text = ""
            Me.txtTokskCd.Text = ""
            m_Toksk.Initialize()
            m_SimeYmdChkArgs.Initialize()
            m_Seqsk.Initialize()
            m_sKaisyuCd = ""
            Me.txtTokskNm1.Text = ""
            Me.txtTokskNm2.Text = ""
            SetSelectedIndex_CboTaxProcFl(genmTaxProcFl.SeiqSoto)

            '起動時モード
            If gstrAddParam.Length = 4 AndAlso _
                IsNumeric(gstrAddParam(1)) AndAlso _
                    gstrAddParam(2) = "即時修正" AndAlso _
                        IsNumeric(gstrAddParam(3)) AndAlso _
                            (m_Kengen.Edit Or m_Kengen.Syokai) Then    'パラメータがある場合(即時修正)

                ' The parameters must have exactly four entries. Entry 1 is a numeric caller
                ' window handle, entry 2 the mode keyword, and entry 3 a numeric key passed to the
                ' edit or reference routine. Edit or view rights are also required. The handle is
                ' kept so that closing the form brings the caller back to the front.
                m_Yobidasimoto_Handle = CInt(gstrAddParam(1))
                EnterQuickEditMode(CInt(gstrAddParam(3)), MyMode.EditCancelToSlipSearch)

            ElseIf gstrAddParam.Length = 4 AndAlso _
                IsNumeric(gstrAddParam(1)) AndAlso _
                    gstrAddParam(2) = "参照" AndAlso _
                        IsNumeric(gstrAddParam(3)) AndAlso _
                            (m_Kengen.Edit Or m_Kengen.Syokai) Then    'パラメータがある場合(参照)

                m_Yobidasimoto_Handle = CInt(gstrAddParam(1))
                SubModeRef(CInt(gstrAddParam(3)), MyMode.EditCancelToSlipSearch)

            ElseIf m_Kengen.Add Then
                ' Without valid parameters, the mode follows the rights in priority order: add,
                ' then edit or view, then delete. Having none of these rights ends with a message
                ' and InitErr mode.
                SubModeAdd_1()

            ElseIf m_Kengen.Edit Or m_Kengen.Syokai Then
                SubModeEdit_1(MyMode.EditingSlip)

            ElseIf m_Kengen.Delete Then
                SubModeEdit_1(MyMode.DeletingSlip)

            Else
                'エラー終了
                strMsg = "この画面の操作権限がありません。"
                Exit Sub

            End If

            'フォームの初期条件を満たしたことの印
            bInitCondSuccess = True

        Catch ex As Exception

            ' Frame 0 of a new StackTrace is this Load method, so the message names the form class
            ' and this handler.
            Dim er As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                        er.GetMethod.ReflectedType.ToString & vbCrLf & _
                        er.GetMethod.Name
        Finally
            If bInitCondSuccess = False Then
                ' Runs after every path, including Exit Sub and exceptions, so an incomplete load
                ' always leaves the form in InitErr mode.
                SubChangeMode(MyMode.InitErr)
            End If
            If strMsg <> "" Then
                '初期化がまだすんでいない場合があるので
                Me.Show()
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub    'フォームロード時

    ''' <summary>
    ''' EnabledプロパティからCursorプロパティを自動判断して設定する(有効である時はDeafault、無効である時はWaitCursor)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub FRM_D11_001_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged

        ' Disabling the form serves as the busy indicator. Setting Enabled to False switches to
        ' the wait cursor and starts the progress animation, and setting it back reverses both.
        If Me.Enabled Then
            Me.Cursor = Cursors.Default
            '----- Ver1.0.6 ----->
            ' ＡｎｉＰｒｏｇｒｅｓｓの動画表示終了
            Ani_ProgressRev1.EndDsp()
            '<---- Ver1.0.6 -----
        Else
            Me.Cursor = Cursors.WaitCursor
            '----- Ver1.0.6 ----->
            ' ＡｎｉＰｒｏｇｒｅｓｓに動画表示開始
            Ani_ProgressRev1.StartDsp()
            '<---- Ver1.0.6 -----
        End If

    End Sub

    ''' <summary>
    ''' イベントプロシージャ - フォームクロース
    ''' </summary>
    Private Sub FRM_D11_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Asks for confirmation only in the two cancel-to-slip-search modes and only while btnF5
        ' is enabled. Answering anything but Yes cancels the close before any logging or saving
        ' happens.
        Select Case m_Mode
            Case MyMode.EditCancelToSlipSearch, MyMode.DeleteCancelToSlipSearch
                If btnF5.Enabled Then
                    If MessageBox.Show("入力内容を破棄して、終了してもよろしいですか？", C_GAMEN_NAME, _
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                        e.Cancel = True
                        Return
                    End If
                End If
        End Select

        Try

            ' All cleanup below runs inside a Try that swallows errors, so logging, lookup cleanup
            ' or ini writes cannot stop the form from closing.
            FK01_WriteOpeLog("終了", "")

            FK03Uri.EndSansyo()
            FK03Jyu.EndSansyo()
            OrderDetailLookup.EndSansyo()

            '現在のフォームのサイズを保存する
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(WindowState))

            ' WindowState is saved as its integer value, which Load reads back with CInt. The
            ' position and size are saved even when maximized, but Load ignores them in that case.
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))

            '即時修正によって起動していた場合
            If m_Yobidasimoto_Handle <> 0 Then
                ' The handle is nonzero only when the form was started with the four-part
                ' parameters, and in that case the calling window is brought to the front.
                FK01_FncToTopGamenEx(CType(m_Yobidasimoto_Handle, IntPtr), "")
            End If

        Catch ex As Exception
            'エラーは無視
        End Try

    End Sub

    ''' <summary>
    ''' イベントプロシージャ - 入力コントロール用の DropDownOpeningイベント処理
    ''' </summary>
    ''' <remarks>
    ''' フォーカスのある入力コントロールをポップアップ処理を持つファンクションキーと同じ処理にして呼び出します。
    ''' クリック（マウス、キーボードいずれの場合も）されたときに DropDown が開くのを抑止します。
    ''' </remarks>
    Private Sub NrmCtrl_DropDownOpening(sender As Object, _
                                                e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles _
        txtTekiCd.DropDownOpening, _
        txtZeiSum.DropDownOpening, _
        OrderNoBox.DropDownOpening, _
        txtBusyoCd.DropDownOpening

        '処理中止
        e.Cancel = True

        'フォーカスのある項目に対してＦ４処理を実行
        Dim noKeyEvent = New KeyEventArgs(Keys.F4)
        ' The drop-down never opens because e.Cancel is set. Instead, the control's KeyDown
        ' handler is called with a synthetic F4 and the original sender, so the drop-down button
        ' behaves like the F4 lookup.
        Select Case CType(sender, Control).Name
            Case txtDenNo.Name
                txtDenNo_KeyDown(sender, noKeyEvent)
            Case OrderNoBox.Name
                txtJyuNo_KeyDown(sender, noKeyEvent)
            Case txtTokskCd.Name
                txtTokskCd_KeyDown(sender, noKeyEvent)
            Case txtTanCd.Name
                txtTanCd_KeyDown(sender, noKeyEvent)
            Case txtNounyuCd.Name
                txtNounyuCd_KeyDown(sender, noKeyEvent)
            Case txtBusyoCd.Name
                txtBusyoCd_KeyDown(sender, noKeyEvent)
            Case txtTekiCd.Name
                txtTekiCd_KeyDown(sender, noKeyEvent)
            Case txtZeiSum.Name
                txtZeiSum_KeyDown(sender, noKeyEvent)
        End Select

    End Sub

    ''' <summary>
    ''' イベントプロシージャ - 入力コントロール用の GotFocus イベント処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub NrmCtl_GotFocus(sender As Object, e As EventArgs) Handles _
        txtTelNo.GotFocus, txtTikuCd.GotFocus, txtTokskTno.GotFocus, txtTekiCd.GotFocus, txtTekiNm1.GotFocus, txtTekiNm2.GotFocus, btnMemo.GotFocus, _
        txtZeiSum.GotFocus, txtKenmei.GotFocus, PostedCheckBox.GotFocus, OrderNoBox.GotFocus, pnlGenkakeFl.Enter, cboTaxProcFl.GotFocus, _
        txtHaitYmd.GotFocus, FaxBox.GotFocus, txtBusyoNm.GotFocus, txtBusyoCd.GotFocus, _
        txtRate.GotFocus, CurrencyCombo.GotFocus, cboVesselNameTitle.GotFocus, txtTokskNm2.GotFocus, txtTokskNm1.GotFocus, _
        txtNounyuGotantou.GotFocus, txtAdr4.GotFocus, txtAdr3.GotFocus, txtGotantou.GotFocus, btnVessel.GotFocus, btnShipVia.GotFocus, MobileShipmentCheck.GotFocus, _
        pnlApprove.Enter, _
        btnF5.GotFocus, btnF6.GotFocus, btnF7.GotFocus, btnF8.GotFocus, btnF9.GotFocus, btnF10.GotFocus, btnF11.GotFocus, btnF12.GotFocus

        '説明表示
        ShowSetumei(CType(sender, Control).Name, -1, -1)

        ' For a date box with a value, selects two characters starting at position 4, the month
        ' part according to the existing note, so typing replaces the month.
        If TypeName(sender) = "Ctl_GcColorDate" Then
            'Ctl_GcColorDateは日付型。

            '----- チェックなし日付ボックスに対する処理 ----->
            Dim dtBox As Ctl_GcColorDate = CType(sender, Ctl_GcColorDate)

            '空でなければ
            If Not IsNothing(dtBox.Value) Then
                '月の入力位置
                dtBox.SelectionStart = 4
                '月の入力であることを示す
                dtBox.SelectionLength = 2
            End If
            '<---- チェックなし日付ボックスに対する処理 -----

            dtBox = Nothing

        End If

    End Sub

    ''' <summary>
    ''' イベントプロシージャ - ヘッダー部入力コントロール用の GotFocus イベント処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub hdCtl_GotFocus(sender As Object, e As EventArgs) Handles _
                                                                           txtTelNo.GotFocus, _
                        txtTikuCd.GotFocus, _
                        txtTokskTno.GotFocus, _
                        txtTekiCd.GotFocus, _
                        txtTekiNm1.GotFocus, _
                        txtTekiNm2.GotFocus, _
                        btnMemo.GotFocus, _
                        txtKenmei.GotFocus, _
                        PostedCheckBox.GotFocus, _
                        pnlGenkakeFl.Enter, _
                        txtHaitYmd.GotFocus, _
                        FaxBox.GotFocus, _
                        txtBusyoNm.GotFocus, _
                        txtBusyoCd.GotFocus, _
                        txtRate.GotFocus, _
                        CurrencyCombo.GotFocus, _
                        cboVesselNameTitle.GotFocus, _
                        txtNounyuGotantou.GotFocus, _
                        txtAdr4.GotFocus, txtAdr3.GotFocus, txtGotantou.GotFocus, btnVessel.GotFocus, btnShipVia.GotFocus, MobileShipmentCheck.GotFocus

        '入力欄を開く
        If Me.HeaderGroup.Visible = True AndAlso Me.HeaderGroup.Height = 0 Then
            ' A header that is visible but collapsed to height 0 is reopened to m_grpHdHeight, the
            ' height recorded by HideControls_On_GaikokuFl, whenever a header control gets focus.
            Me.HeaderGroup.Height = m_grpHdHeight
        End If

    End Sub

    ''' <summary>
    ''' イベントプロシージャ - 入力コントロール用の ModifiedChanged イベント処理
    ''' </summary>
    Private Sub NrmCtl_ModifiedChanged(sender As Object, e As EventArgs) Handles _
        txtTelNo.ModifiedChanged, txtTikuCd.ModifiedChanged, _
            txtTokskTno.ModifiedChanged, _
            txtTekiCd.ModifiedChanged, txtTekiNm1.ModifiedChanged, txtTekiNm2.ModifiedChanged, _
            txtZeiSum.ModifiedChanged, txtKenmei.ModifiedChanged, _
        OrderNoBox.ModifiedChanged, _
        cboTaxProcFl.ModifiedChanged, txtHaitYmd.ModifiedChanged, _
        FaxBox.ModifiedChanged, txtBusyoNm.ModifiedChanged, txtBusyoCd.ModifiedChanged, _
            txtRate.ModifiedChanged, CurrencyCombo.ModifiedChanged, _
                cboVesselNameTitle.ModifiedChanged, _
                txtTokskNm2.ModifiedChanged, txtTokskNm1.ModifiedChanged, _
        txtNounyuGotantou.ModifiedChanged, txtAdr4.ModifiedChanged, txtAdr3.ModifiedChanged, txtGotantou.ModifiedChanged

        ' Modified is read according to the sender's runtime type name. Types not listed leave it
        ' False, so they never enable the update button.
        Dim Modified As Boolean = False

        Select Case TypeName(sender)
            Case "Ctl_GcColorText"
                Modified = CType(sender, Ctl_GcColorText).Modified
            Case "Ctl_GcColorNum"
                Modified = CType(sender, Ctl_GcColorNum).Modified
            Case "Ctl_GcColorDate"
                Modified = CType(sender, Ctl_GcColorDate).Modified
            Case "Ctl_GcColorCombo"
                Modified = CType(sender, Ctl_GcColorCombo).Modified
            Case "Ctl_GcCdBox"
                Modified = CType(sender, Ctl_GcCdBox).Modified
        End Select

        If Modified Then
            ' Acts only when a control becomes modified. A change back to unmodified does not
            ' disable the button here.
            ChangeKosinBtnStateToCanUse()
        End If

    End Sub

    ''' <summary>
    ''' イベントプロシージャ - 入力コントロール用の KeyDown イベント処理
    ''' </summary>
    Private Sub NrmCtl_KeyDown(sender As Object, e As KeyEventArgs) Handles _
        txtTelNo.KeyDown, txtTikuCd.KeyDown, txtTokskTno.KeyDown, txtTekiNm1.KeyDown, txtTekiNm2.KeyDown, btnMemo.KeyDown, _
        txtZeiSum.KeyDown, txtKenmei.KeyDown, PostedCheckBox.KeyDown, _
        radGenkakeFl_Mae.KeyDown, _
        radGenkakeFl_Cash.KeyDown, radGenkakeFl_Kake.KeyDown, txtHaitYmd.KeyDown, _
        FaxBox.KeyDown, txtBusyoNm.KeyDown, txtBusyoCd.KeyDown, txtRate.KeyDown, _
            CurrencyCombo.KeyDown, _
                cboVesselNameTitle.KeyDown, _
                txtTokskNm2.KeyDown, txtTokskNm1.KeyDown, _
        txtNounyuGotantou.KeyDown, txtAdr4.KeyDown, txtAdr3.KeyDown, txtGotantou.KeyDown, btnVessel.KeyDown, btnShipVia.KeyDown, MobileShipmentCheck.KeyDown, _
        radApproval_Back.KeyDown, _
        radApproval_Save.KeyDown, radApproval_Approve.KeyDown, radApproval_Request.KeyDown

        'ポップアップ表示中の場合は処理しない
        If GetCustomControlIsDroppedDown(sender) Then
            ' While a popup is open, keys are left to the popup, so Enter does not move focus
            ' away.
            Exit Sub
        End If

        Select Case e.KeyCode

            'ENTER
            Case Keys.Enter
                '最終行から先へのカーソル移動否定問題
                e.Handled = True

                ' Enter moves focus forward and Shift+Enter moves it backward, because the
                ' direction argument is Not e.Shift.
                Call SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)

        End Select

    End Sub

    ''' <summary>
    ''' イベントプロシージャ - テキストボックス入力コントロール用の KeyPress イベント処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>全角スペースではポップアップ表示中の状態を無視してF3/F4を実行する</remarks>
    Private Sub txtNrmCtrl_KeyPress(sender As Object, e As KeyPressEventArgs) Handles _
        txtTekiCd.KeyPress, _
        txtZeiSum.KeyPress, _
        OrderNoBox.KeyPress, _
        txtBusyoCd.KeyPress

        '全角スペース以外のキーか
        If CStr(e.KeyChar) <> "　" Then
            '通常の処理
            Exit Sub
        End If

        'イベントをキャンセル
        e.Handled = True

        'ファンクションキー処理開始----->

        Dim noKeyEvent = New KeyEventArgs(Keys.Space)
        ' Calls the control's KeyDown handler with a synthetic Space, so the full-width space
        ' starts the same lookup as the half-width Space key.
        Select Case CType(sender, Control).Name
            Case OrderNoBox.Name
                txtJyuNo_KeyDown(sender, noKeyEvent)
            Case txtTokskCd.Name
                txtTokskCd_KeyDown(sender, noKeyEvent)
            Case txtTanCd.Name
                txtTanCd_KeyDown(sender, noKeyEvent)
            Case txtNounyuCd.Name
                txtNounyuCd_KeyDown(sender, noKeyEvent)
            Case txtBusyoCd.Name
                txtBusyoCd_KeyDown(sender, noKeyEvent)
            Case txtTekiCd.Name
                txtTekiCd_KeyDown(sender, noKeyEvent)
            Case txtZeiSum.Name
                txtZeiSum_KeyDown(sender, noKeyEvent)
        End Select

    End Sub

    ''' <summary>
    ''' イベントプロシージャ - 入力コントロール用の Validating イベント処理
    ''' </summary>
    Private Sub txtNrmCtl_Validating(sender As Object, e As CancelEventArgs) Handles _
        txtTelNo.Validating, txtTokskTno.Validating, _
    txtTekiNm1.Validating, _
    txtTekiNm2.Validating, _
        txtKenmei.Validating, _
    FaxBox.Validating, txtBusyoNm.Validating, _
                        txtTokskNm2.Validating, txtTokskNm1.Validating, _
    txtNounyuGotantou.Validating, txtAdr4.Validating, txtAdr3.Validating, txtGotantou.Validating

        ' String.Trim removes leading and trailing white space, which in .NET includes the
        ' full-width space, before the value is used.
        Dim txt As GcTextBox = CType(sender, GcTextBox)

        '値をTrim処理
        txt.Text = txt.Text.Trim

    End Sub

    ''' <summary>
    ''' イベントプロシージャ - 入力コントロール（シェア・配分区分の変更可・不可能プルダウン）用の KeyDown イベント処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>一番上が空行の変更不可のGCComboについて、BackSpace/Deleteによる
    ''' 内容クリアを行う。</remarks>
    Private Sub cboUnEditableFirstBlank_KeyDown(sender As Object, e As KeyEventArgs) Handles cboEditor_Hinsyu.KeyDown

        'ポップアップ表示中の場合は処理しない
        If GetCustomControlIsDroppedDown(sender) Then
            Exit Sub
        End If

        Select Case e.KeyCode

            'BackSpace, Delete
            Case Keys.Back, Keys.Delete

                e.Handled = True

                Dim cboUnEditable As Ctl_GcColorCombo = CType(sender, Ctl_GcColorCombo)

                If cboUnEditable.Enabled = True AndAlso _
                    cboUnEditable.ReadOnly = False Then

                    ' Index 0 is the blank first entry. The combo is reset and marked Modified
                    ' only if it was not already blank, so repeated Delete presses do not flag a
                    ' change. The key is swallowed even when the combo is disabled or read-only.
                    If cboUnEditable.SelectedIndex <> 0 Then
                        cboUnEditable.SelectedIndex = 0
                        cboUnEditable.Modified = True
                    End If
                End If

                cboUnEditable = Nothing

        End Select

    End Sub

    ''' <summary>
    ''' イベントプロシージャ - 伝票番号の KeyDown イベント処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub txtDenNo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtDenNo.KeyDown

        ' Filled by ShowSansyo, and only its first element is read, and only when the result is 0.
        Dim typSelRec As New List(Of FK03Uri.gtypFK03Uri)
        Dim rtn As Integer

        Select Case e.KeyCode

            'ENTER
            Case Keys.Enter

                ' Enter runs the slip lookup only in EditingSlip and DeletingSlip modes. In every
                ' other mode it just moves focus.
                Select Case m_Mode
                    Case MyMode.EditingSlip, MyMode.DeletingSlip
                        e.Handled = True

                        ' Called directly with Nothing as the event arguments, so
                        ' txtDenNo_Validating must not use e.
                        txtDenNo_Validating(sender, Nothing)

                        '伝票番号が未入力の場合はポップアップを表示
                        If Trim(Me.txtDenNo.Text) = "" Then

                            'ポップアップの表示
                            rtn = FK03Uri.ShowSansyo(Me, typSelRec, FK03Uri.genmFK03InitialCond_KeijoFl.Any, False, False, _
                                FK03Uri.genmFK03UriInitialCond_LogData.OutOfUse, FK03Uri.genmFK03UriApprovalStateBit.Any)

                            'メニュー前面化への対応
                            FK01_FncToTopGamen(Me.Handle, "")

                            ' A chosen slip fills the header boxes, and their Modified flags are
                            ' reset so these values do not count as user edits. Its keys and
                            ' header values are copied into m_Target. m_bAutoDenpyoBox records
                            ' whether the number came from the popup.
                            If rtn = 0 Then

                                '採用
                                With typSelRec(0)
                                    '伝票番号
                                    Me.txtDenNo.Text = CStr(.DEN_NO)
                                    Me.txtDenNo.Modified = False

                                    '受注番号
                                    Me.OrderNoBox.Text = .JYU_NO
                                    Me.OrderNoBox.Modified = False

                                    '得意先コード
                                    Me.txtTokskCd.Text = .TOKSK_CD
                                    Me.txtTokskCd.Modified = False

                                    Me.txtTokskNm1.Text = .TOKSK_NM1
                                    Me.txtTokskNm2.Text = .TOKSK_NM2
                                    SetSelectedIndex_CboTaxProcFl(.TAX_PROC_FL)
                                End With

                                With m_Target
                                    .DATA_NO = typSelRec(0).DATA_NO
                                    .JDATA_NO = typSelRec(0).JDATA_NO
                                    .GENKAKE_FL = typSelRec(0).GENKAKE_FL
                                    .TAX_PROC_FL = typSelRec(0).TAX_PROC_FL
                                    .MEMO = typSelRec(0).MEMO
                                    .SHIP_VIA = typSelRec(0).SHIP_VIA
                                    .VESSEL_NAME = typSelRec(0).VESSEL_NAME
                                End With

                                m_bAutoDenpyoBox = True
                            Else
                                m_bAutoDenpyoBox = False
                            End If

                        End If

                        ' Any non-blank number, whether typed or picked, switches to the
                        ' edit-cancel or delete-cancel mode that matches the current mode.
                        If Trim(Me.txtDenNo.Text) <> "" Then
                            If m_Mode = MyMode.EditingSlip Then
                                EnterEditMode(MyMode.EditCancelToSlipSearch)
                            Else
                                EnterEditMode(MyMode.DeleteCancelToSlipSearch)
                            End If
                        End If

                    Case Else
                        e.Handled = True

                        Call SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)

                End Select

            'SPACE, F4
            Case Keys.Space, Keys.F4
                ' The lookup is blocked when the box is read-only, or when adding a new slip under
                ' manual numbering (Nyuryoku). In that case the key is not marked handled.
                If Me.txtDenNo.ReadOnly OrElse _
                    (m_Mode = MyMode.AddNew AndAlso m_Saiban.SAIBANHOU = genmSaibanHou.Nyuryoku) Then

                    Exit Sub
                End If

                e.Handled = True

                '----- Ver1.0.7 ----->
                'ポップアップの表示
                rtn = FK03Uri.ShowSansyo(Me, typSelRec, FK03Uri.genmFK03InitialCond_KeijoFl.Any, False, False, _
                    FK03Uri.genmFK03UriInitialCond_LogData.OutOfUse, FK03Uri.genmFK03UriApprovalStateBit.Any)
                '<--- Ver1.0.7 -----

                'メニュー前面化への対応
                FK01_FncToTopGamen(Me.Handle, "")

                If rtn = 0 Then

                    '採用
                    '伝票番号
                    Me.txtDenNo.Text = CStr(typSelRec(0).DEN_NO)
                    Me.txtDenNo.Modified = False

                    ' In AddCancelToCustomer mode only the slip number is taken. The other header
                    ' fields and m_Target are left untouched.
                    If m_Mode <> MyMode.AddCancelToCustomer Then
                        With typSelRec(0)
                            '受注番号
                            Me.OrderNoBox.Text = .JYU_NO
                            Me.OrderNoBox.Modified = False

                            '得意先コード
                            Me.txtTokskCd.Text = .TOKSK_CD
                            Me.txtTokskCd.Modified = False

                            Me.txtTokskNm1.Text = .TOKSK_NM1
                            Me.txtTokskNm2.Text = .TOKSK_NM2
                            SetSelectedIndex_CboTaxProcFl(.TAX_PROC_FL)
                        End With

                        With m_Target
                            .DATA_NO = typSelRec(0).DATA_NO
                            .JDATA_NO = typSelRec(0).JDATA_NO
                            .GENKAKE_FL = typSelRec(0).GENKAKE_FL
                            .TAX_PROC_FL = typSelRec(0).TAX_PROC_FL
                            .MEMO = typSelRec(0).MEMO
                            .SHIP_VIA = typSelRec(0).SHIP_VIA
                            .VESSEL_NAME = typSelRec(0).VESSEL_NAME
                        End With
                    End If

                    m_bAutoDenpyoBox = True


                    ' Only EditingSlip and DeletingSlip switch modes here. In other modes the
                    ' picked number just fills the box.
                    Select Case m_Mode
                        Case MyMode.EditingSlip
                            EnterEditMode(MyMode.EditCancelToSlipSearch)
                        Case MyMode.DeletingSlip
                            EnterEditMode(MyMode.DeleteCancelToSlipSearch)
                    End Select
                Else
                    m_bAutoDenpyoBox = False
                End If

            ' Other keys pass through unhandled.
            Case Else


        End Select

    End Sub

End Class
