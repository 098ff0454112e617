' Shows context help for the sales-slip form and switches the form into add mode or into
' edit/delete mode. ShowSetumei takes the name of the focused control and picks a guidance
' sentence for lblSetumei; for a detail spreadsheet cell it first looks up the column's field id
' through SpdComm2.GetSpdFldIdx. SubModeAdd_1 gets a slip number from FK01.FK01_GetSaiban, clears
' the key fields and the customer state, and then calls SubChangeMode with AddNew. SubModeEdit_1
' clears the same state unless the form is already in EditingSlip or DeletingSlip, and then
' switches to the requested mode. In both mode methods the Finally block shows the form, moves
' focus and reports any error in a warning box.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

#Region " 定数 "

#End Region

#Region " 変数 "


    '--------------------------------------------------------------------------
    '-- Dim 締め日チェック関連
    '--------------------------------------------------------------------------

#End Region

    ''' <summary>
    ''' 明細項目説明の表示【共通】
    ''' </summary>
    ''' <param name="PI_CtrlName">（In）対象となる項目のコントロール名</param>
    ''' <param name="PI_Row">  （In）スプレッドの場合の行位置</param>
    ''' <param name="PI_Col">  （In）スプレッドの場合の列位置</param>
    ''' <remarks></remarks>
    Private Sub ShowSetumei(ByVal PI_CtrlName As String, Optional ByVal PI_Row As Integer = -1, Optional ByVal PI_Col As Integer = -1)

        ' intPst receives the field id that GetSpdFldIdx finds for the given row and column. It is
        ' read only in the Case Else branch.
        Dim intPst As Integer

        ' The label is cleared first, so a control or column with no matching case, or with a
        ' failed configuration check, ends with an empty label rather than the previous control's
        ' text.
        Me.lblSetumei.Text = ""                     'クリア

        ' ガイダンス文の表示
        Select Case PI_CtrlName
            '▼伝票部
            Case Me.txtDenNo.Name : Me.lblSetumei.Text = "【伝票No】新規時は自動採番されます。" & _
                                                         "修正・削除時は対象の伝票Noを入力します"
            ' Each Case value is a control's Name read at run time. Select Case takes the first
            ' matching branch, so a match depends on the control names being distinct.
            Case Me.OrderNoBox.Name : Me.lblSetumei.Text = "【受注No】新規時のみ入力可能です。" & _
                                                         "受注伝票からのリレー入力の場合に入力します。" & _
                                                         "伝票登録後の変更はできません"
            Case Me.txtTokskCd.Name : Me.lblSetumei.Text = "【得意先コード】新規時のみ必須項目です。" & _
                                                           "伝票登録後の変更はできません"
            ' A Case can list several controls, and those controls then share one guidance text.
            Case Me.txtTokskNm1.Name, Me.txtTokskNm2.Name : Me.lblSetumei.Text = "【得意先名１～２】得意先コード入力時にマスタの内容で自動設定されます。" & _
                                                                                 "伝票削除時以外は訂正入力も可能です"
            Case Me.cboTaxProcFl.Name : Me.lblSetumei.Text = "【税処理区分】新規時のみ選択可能です"
            Case Me.pnlApprove.Name : Me.lblSetumei.Text = "【承認状況】承認者へ伝票を申請する場合は「申請中」を選択します。" & _
                                                           "承認者によって「差戻」または「承認」へと変更されます。" & _
                                                           "マスタで『承認なし』設定の場合は「申請中」で更新することで承認済となります"
            Case Me.PostedCheckBox.Name : Me.lblSetumei.Text = "【売上計上】チェックONで売上として計上されます"
            Case Me.MobileShipmentCheck.Name : Me.lblSetumei.Text = "【出荷検品】チェックONで出荷検品済として処理されます。" & _
                                                           "通常はモバイル端末の出荷処理から更新されます。"
            Case Me.txtDenYmd.Name : Me.lblSetumei.Text = "【売上日】必須項目です"
            Case Me.txtSimeYmd.Name : Me.lblSetumei.Text = "【請求締日】売上日に応じて自動設定されます。必須項目です"
            Case Me.txtHaitYmd.Name : Me.lblSetumei.Text = "【出庫日】在庫が増減する日付です。"
            Case Me.txtTanCd.Name : Me.lblSetumei.Text = "【担当者】新規時は運用設定により得意先の担当者か、ログオン担当者の何れかが初期設定されます。" & _
                                                         "必須項目です"
            Case Me.txtGotantou.Name : Me.lblSetumei.Text = "【先方担当者】先方(得意先)の担当者の名前を入力します"
            Case Me.txtNounyuCd.Name : Me.lblSetumei.Text = "【納入先コード】任意項目です"
            Case Me.txtNounyuNm1.Name, Me.txtNounyuNm2.Name : Me.lblSetumei.Text = "【納入先名１～２】納入先コード入力時にマスタの内容で自動設定されます"
            Case Me.txtPostNo.Name : Me.lblSetumei.Text = "【納入先〒】納入先コード入力時にマスタの内容で自動設定されます"
            Case Me.txtAdr1.Name, Me.txtAdr2.Name, Me.txtAdr3.Name, Me.txtAdr4.Name : Me.lblSetumei.Text = "【納入先住所１～４】納入先コード入力時にマスタの内容で自動設定されます"
            Case Me.txtTelNo.Name : Me.lblSetumei.Text = "【納入先TEL】納入先コード入力時にマスタの内容で自動設定されます"
            Case Me.FaxBox.Name : Me.lblSetumei.Text = "【納入先FAX】納入先コード入力時にマスタの内容で自動設定されます"
            Case Me.txtNounyuGotantou.Name : Me.lblSetumei.Text = "【納入先ご担当者名】納入先コード入力時にマスタの内容で自動設定されます"
            Case Me.txtBusyoCd.Name : Me.lblSetumei.Text = "【部署コード】事前に部署マスタで登録しておいたコードを入力することで部署名の入力の手間を省きます"
            Case Me.txtBusyoNm.Name : Me.lblSetumei.Text = "【部署名】部署コード入力時にマスタの内容で自動設定されます"
            Case Me.txtTikuCd.Name : Me.lblSetumei.Text = "【地区】新規時は運用設定により得意先の地区が初期設定されます"
            Case Me.txtTokskTno.Name : Me.lblSetumei.Text = "【先方注文No】先方(得意先)側で管理している注文番号を入力します"
            Case Me.txtKenmei.Name : Me.lblSetumei.Text = "【件名】入力しておくことで伝票検索時の条件にして絞り込むことができます"
            Case Me.btnShipVia.Name : Me.lblSetumei.Text = "【Ship Via】海外取引先の場合の運送方法を入力します"
            Case Me.cboVesselNameTitle.Name : Me.lblSetumei.Text = "【船名等タイトル】見積書等の出力時はここで選んだ文言が印字されます"
            Case Me.btnVessel.Name : Me.lblSetumei.Text = "【船名等】海外取引先の場合の運送時の船便名等を入力します"
            Case Me.CurrencyCombo.Name : Me.lblSetumei.Text = "【通貨】海外取引先の場合の決済通貨を選択します"
            Case Me.txtRate.Name : Me.lblSetumei.Text = "【レート】選択した通貨の当月のレートが自動設定されます"
            Case Me.txtTekiCd.Name : Me.lblSetumei.Text = "【摘要コード】事前に摘要マスタで登録しておいたコードを入力することで摘要文の入力の手間を省きます"
            Case Me.txtTekiNm1.Name, Me.txtTekiNm2.Name : Me.lblSetumei.Text = "【摘要１～２】摘要コード入力時にマスタの内容で自動設定されます"
            Case Me.pnlGenkakeFl.Name : Me.lblSetumei.Text = "【現掛区分】変更すると、明細の伝区が対応するものに置き換わります"
            Case Me.btnMemo.Name : Me.lblSetumei.Text = "【メモ】メモ入力用の小画面が表示されます"
            Case Me.txtZeiSum.Name : Me.lblSetumei.Text = "【内/外税計】伝票毎消費税額が自動計算されます。伝票外税の場合のみ訂正入力可能です"

            '▼共通ファンクション行
            Case Me.btnF5.Name : Me.lblSetumei.Text = "【更新】伝票の新規登録 / 伝票の修正更新 / 伝票の削除 を行います。" & _
                                                      "最終的にこのボタンを押さない限り、システムには反映されません"
            Case Me.btnF6.Name : Me.lblSetumei.Text = "【取消】入力/変更内容を破棄して伝票指定に戻ります"
            Case Me.btnF7.Name : Me.lblSetumei.Text = "【新規】新たな伝票を入力するためのモードに移行します"
            Case Me.btnF8.Name : Me.lblSetumei.Text = "【修正】既存の伝票を修正するためのモードに移行します"
            Case Me.btnF9.Name : Me.lblSetumei.Text = "【削除】既存の伝票を削除するためのモードに移行します"
            Case Me.btnF10.Name : Me.lblSetumei.Text = "【複写】この伝票をコピーして新規伝票の入力作業を行います"
            Case Me.btnF11.Name : Me.lblSetumei.Text = "【明細拡大】基本情報を小さくして明細情報を広げます"
            Case Me.btnF12.Name : Me.lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"
            ' Any name that is not a header control or a function key is treated as a spreadsheet
            ' cell. PI_Row and PI_Col default to -1 when omitted and are passed on unchanged, so
            ' intPst then depends on what GetSpdFldIdx returns for them.
            Case Else
                'ここから下の項目は行列をチェックする

                ' チェックする項目の位置を検索／登録
                Call SpdComm2.GetSpdFldIdx(Me.m_SpdInfo, PI_Row, PI_Col, intPst, Nothing)

                '列位置により処理をわける
                Select Case intPst
                    '▼明細部

                    Case fldId.DelChk                             ' 行削除
                        Me.lblSetumei.Text = "【行削除】この行を削除する場合はチェックをつけて下さい"

                    Case fldId.JYU_NO                          ' 受注No＆行No
                        Me.lblSetumei.Text = "【(明細)受注No＆受注行No】明細ごとに異なる受注伝票からのリレー入力を行う場合に入力します。" & _
                                             "F4(space)=受注明細検索画面"

                    ' A column that resolves to JLINE_NO sets no text, so the label stays blank as
                    ' cleared above.
                    Case fldId.JLINE_NO                               ' 日付
                    Case fldId.DENKU_RM                                 ' 伝区
                        Me.lblSetumei.Text = "【伝区】リストから選択して下さい"
                    Case fldId.SYUKKA_RM                              ' 出荷区分
                        Me.lblSetumei.Text = "【出荷区分】受注明細に紐付く明細の場合のみ入力可能です。売上数量の入力時に自動変更されますので、通常は入力不要です"

                    Case fldId.HIN_CD                                 ' 商品コード
                        Me.lblSetumei.Text = "【商品コード】摘要以外の伝区で必須入力です。入力することで他の項目を入力できるようになります"

                    Case fldId.HIN_NM1                                 ' 品名
                        Me.lblSetumei.Text = "【品名】商品コード入力時にマスタの品名１が自動設定されます"
                    Case fldId.KIKAKU                               ' 型番・規格
                        Me.lblSetumei.Text = "【型番・規格】商品コード入力時にマスタの品名２が自動設定されます"
                    ' The hidden code column and the visible name column show the same warehouse
                    ' text. It appears only when the FK01.gunyUSE_SOUKO setting equals
                    ' genmKyokaKbn.Ari; otherwise the label stays blank.
                    Case fldId.SOUKO_CD, fldId.SOUKO_RM   ' 倉庫(コードは非表示列)
                        If (FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari) Then
                            Me.lblSetumei.Text = "【倉庫】商品コード入力時にマスタの倉庫が自動設定されます"
                        End If
                    ' The entry-quantity column and the case-count column below both depend on the
                    ' single setting gunyUSE_IRISU_CASE. When it is not Ari, neither column shows
                    ' any guidance.
                    Case fldId.IRI_SUR                                 ' 入数
                        If (FK01.gunyUSE_IRISU_CASE = FKDef.genmKyokaKbn.Ari) Then
                            Me.lblSetumei.Text = "【入数】商品コード入力時にマスタの標準入数が自動設定されます"
                        End If
                    Case fldId.CASE_SUR                                  ' ケース数
                        If (FK01.gunyUSE_IRISU_CASE = FKDef.genmKyokaKbn.Ari) Then
                            Me.lblSetumei.Text = "【ケース数】商品コード入力時に1が自動設定されます"
                        End If
                    Case fldId.HIN_SYU_RM                                ' 商品種別
                        Me.lblSetumei.Text = "【商品種別】商品コード入力時にマスタの商品種別が自動設定されます"

                    ' The quantity text says that editing this cell recalculates cost and amount.
                    ' That recalculation happens in the spreadsheet's change handling, not in this
                    ' method.
                    Case fldId.SUR                                ' 売上数量
                        Me.lblSetumei.Text = "【売上数量】入力すると原価および金額が自動的に再計算されます"
                    Case fldId.TANI_NM                                  ' 単位
                        Me.lblSetumei.Text = "【単位】商品コード入力時にマスタの単位が自動設定されます"

                    Case fldId.KAZEI_RM                                 ' 課税区分
                        Me.lblSetumei.Text = "【課税区分】商品コード入力時にマスタの売上用課税区分が自動設定されます"

                    Case fldId.GENTANKA                                  ' 売上原単価
                        Me.lblSetumei.Text = "【売上原単価】商品コード入力時にマスタの原価計算法に応じて自動設定されます"
                    Case fldId.GENKA                                  ' 売上原価
                        Me.lblSetumei.Text = "【売上原価】自動的に計算されますので基本的には入力不要です"
                    Case fldId.TANKA                                 ' 売上単価
                        Me.lblSetumei.Text = "【売上単価】商品コード入力時に運用設定や得意先の単価種類などに応じて自動設定されます。" & _
                                             "F3=売上単価履歴画面、F4(space)=売上単価計算画面"
                    Case fldId.KIN                                  ' 売上金額
                        Me.lblSetumei.Text = "【売上金額】自動的に計算されますので基本的には入力不要です"
                    Case fldId.GAI_TANKA                                ' 外貨単価
                        Me.lblSetumei.Text = "【外貨単価】商品コード入力時に運用設定や得意先の単価種類などに応じて自動設定されます。" & _
                                             "F4(space)=売上単価計算画面"
                    Case fldId.GAI_KIN                                ' 外貨金額
                        Me.lblSetumei.Text = "【外貨金額】自動的に計算されますので基本的には入力不要です"
                    Case fldId.BIKOU                                  ' 備考
                        Me.lblSetumei.Text = "【備考】この明細に関するコメント等を入力します"
                    Case fldId.SIRSK_CD                                ' 仕入先
                        Me.lblSetumei.Text = "【仕入先】この明細の商品の仕入先を入力します。仕入先を入力することで同時仕入処理の対象になります"
                    Case fldId.CHECK_MK                                 ' チェックマーク
                        Me.lblSetumei.Text = "【チェックマーク】付箋代わりとして利用します"
                    ' The purchase-existence column gets its explanation here even though users
                    ' only read it. The text also covers purchases linked through the parent order
                    ' line.
                    Case fldId.SIR_UMU
                        Me.lblSetumei.Text = "【仕入有無】この売上明細に紐付く仕入明細がある場合のみ「有」と表示されます。" & _
                                             "（親の受注明細に紐付く仕入明細がある場合も「有」と表示します）"

                    ' Columns that resolve to Count_All set no text, so the label stays blank for
                    ' them.
                    Case fldId.Count_All                                ' 品名1   ' これは非表示
                    Case fldId.Count_All                                ' 品名2   ' これは非表示

                    Case fldId.Count_All                                ' フリーテキスト１
                    Case fldId.Count_All                                ' フリーテキスト２
                    Case fldId.Count_All                                ' フリーテキスト３
                    Case fldId.Count_All                                ' フリーテキスト４
                    Case fldId.Count_All                                ' フリーテキスト５
                    Case fldId.Count_All                                ' フリーテキスト６
                    Case fldId.Count_All                              ' フリー数値１
                    Case fldId.Count_All                              ' フリー数値２

            End Select

        End Select
    End Sub

    ''' <summary>
    ''' 新規入力への移行処理を行う
    ''' </summary>
    Private Sub SubModeAdd_1()

        ' sMsg is passed to FK01_GetSaiban and is replaced by the exception text if anything
        ' throws. The Finally block shows a warning only when sMsg is non-empty.
        Dim sMsg As String = ""
        Dim sDENNO As String = ""
        ' ctlFocus is chosen according to the numbering method. If it is still Nothing when
        ' Finally runs, focus falls back to SetFocusToNextControl starting from pnlKey.
        Dim ctlFocus As Control = Nothing

        ' If FK01_GetSaiban returns non-zero, Exit Sub leaves before any field is cleared or the
        ' mode changes. Finally still runs, so the form is shown, focus is moved and any message
        ' is displayed.
        Try

            '---------------------------------------------------------------
            '-- 採番
            '--   * 伝票№の採番 / 登録を行う
            '---------------------------------------------------------------
            If FK01.FK01_GetSaiban(False, "5", Me.m_KjnDate.DefaultDenYmd _
                                 , Me.m_Saiban.SAIBANHOU _
                                 , Me.m_Saiban.DATA_NO _
                                 , Me.m_Saiban.DEN_NO _
                                 , sMsg _
                                 , Me.m_Saiban.MIN_NO _
                                 , Me.m_Saiban.MAX_NO) <> 0 Then
                'エラーの場合

                Exit Sub

            End If

            ' With the Nyuryoku numbering method the user types the slip number, so the box is
            ' left empty and gets focus. For example, any other method puts m_Saiban.DEN_NO into
            ' the box and sends focus to the order number or to the customer code.
            If Me.m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                '採番方法が「入力」の場合
                sDENNO = ""
                ctlFocus = Me.txtDenNo

            Else
                '採番方法が「入力外」の場合
                sDENNO = CStr(Me.m_Saiban.DEN_NO)
                ' OrderNoBox.TabStop is the test for whether relay entry from an order is
                ' available. It decides which box receives focus after numbering.
                If Me.OrderNoBox.TabStop Then
                    'リレー入力が「可能」の場合
                    ctlFocus = Me.OrderNoBox

                Else
                    'リレー入力が「不可」の場合
                    ctlFocus = Me.txtTokskCd

                End If

            End If

            ' The state from the previous slip is reset before SubChangeMode runs. This covers the
            ' target slip, the key boxes, the customer data, the closing-date check arguments, the
            ' sequence data and the collection code. Modified is set to False after each text
            ' assignment so the box stays marked as unedited.
            Me.m_Target.Initialize()                'D11_Target
            Me.txtDenNo.Text = sDENNO               : Me.txtDenNo.Modified = False
            Me.OrderNoBox.Text = ""                 : Me.OrderNoBox.Modified = False
            Me.txtTokskCd.Text = ""                 : Me.txtTokskCd.Modified = False
            Me.m_Toksk.Initialize()                 'm_Toksk
            Call Me.m_SimeYmdChkArgs.Initialize()   'm_SimeYmdChkArgs
            Call Me.m_Seqsk.Initialize()            'm_Seqsk
            Me.m_sKaisyuCd = ""
            Me.txtTokskNm1.Text = ""
            Me.txtTokskNm2.Text = ""
            ' The tax-processing combo is reset to SeiqSoto for every new slip. Its help text says
            ' it can be chosen only when a slip is new.
            Me.SetSelectedIndex_CboTaxProcFl(FKDef.genmTaxProcFl.SeiqSoto)

            '-------------------------------------------------------
            '-- モード変更
            '-------------------------------------------------------
            Call Me.SubChangeMode(SalesInputForm.MyMode.AddNew)

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method. The warning therefore shows the
            ' exception message followed by this class and method name.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            sMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name

        Finally
            ' This inner Try swallows exceptions from Show, Focus and the focus helper, so the
            ' warning box below is still reached.
            Try
                '画面再表示
                Me.Show()

                'フォーカス処理
                If ctlFocus IsNot Nothing AndAlso ctlFocus.Enabled = True Then
                    ' Focus goes to the chosen control only if it is enabled. If SubChangeMode has
                    ' disabled it, focus moves to the next control from pnlKey instead.
                    ctlFocus.Focus()

                Else
                    Call Com09.SetFocusToNextControl(Me, Me.pnlKey, True, True, True)

                End If

                'コントロール変数初期化
                ctlFocus = Nothing

            Catch ex As Exception

            End Try

            ' The message box comes after the focus handling, so focus has already been placed
            ' when it is dismissed.
            If sMsg <> "" Then
                MessageBox.Show(sMsg _
                              , SalesInputForm.C_GAMEN_NAME _
                              , MessageBoxButtons.OK _
                              , MessageBoxIcon.Warning)

            End If

        End Try

    End Sub

    ''' <summary>
    ''' 伝票修正⇒修正／削除、伝票削除⇒修正／削除(1)の移行処理を行う
    ''' </summary>
    ''' <param name="PI_Mode"></param>
    Private Sub SubModeEdit_1(ByVal PI_Mode As SalesInputForm.MyMode)

        Dim sMsg As String = ""
        Dim ctlFocus As Control = Nothing

        Try

            ' The clearing step is skipped when the form is already in EditingSlip or
            ' DeletingSlip. Switching between those two modes therefore keeps the slip number,
            ' customer and related state the user already entered. Coming from any other mode, all
            ' of this is cleared as in SubModeAdd_1, and the slip number box is emptied too.
            If Me.m_Mode <> SalesInputForm.MyMode.EditingSlip AndAlso _
               Me.m_Mode <> SalesInputForm.MyMode.DeletingSlip Then
            '動作モードが「修正／削除(1)」か「削除(1)」ではない場合
                Me.m_Target.Initialize()                    'D11_Target
                Me.txtDenNo.Text = "" : Me.txtDenNo.Modified = False
                Me.OrderNoBox.Text = "" : Me.OrderNoBox.Modified = False
                Me.txtTokskCd.Text = "" : Me.txtTokskCd.Modified = False
                Me.m_Toksk.Initialize()                     'm_Toksk
                Call Me.m_SimeYmdChkArgs.Initialize()       'm_SimeYmdChkArgs
                Call Me.m_Seqsk.Initialize()                'm_Seqsk
                Me.m_sKaisyuCd = ""
                Me.txtTokskNm1.Text = ""
                Me.txtTokskNm2.Text = ""
                Me.SetSelectedIndex_CboTaxProcFl(FKDef.genmTaxProcFl.SeiqSoto)
            End If

            ' In edit and delete modes focus always goes to the slip number box, because the
            ' target slip is named there.
            ctlFocus = Me.txtDenNo

            '-------------------------------------------------------
            '-- モード変更
            '-------------------------------------------------------
            Call Me.SubChangeMode(PI_Mode)

        Catch ex As Exception
            ' This builds the same warning text as SubModeAdd_1: the exception message followed by
            ' this method's class and name.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            sMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name

        Finally
            Try
                '画面再表示
                Me.Show()

                'フォーカス処理
                If ctlFocus IsNot Nothing AndAlso ctlFocus.Enabled = True Then
                    ctlFocus.Focus()

                Else
                    Call Com09.SetFocusToNextControl(Me, Me.pnlKey, True, True, True)

                End If

                'コントロール変数初期化
                ctlFocus = Nothing

            Catch ex As Exception

            End Try

            ' A warning appears only when an exception set sMsg. A normal mode change shows
            ' nothing.
            If sMsg <> "" Then
                MessageBox.Show(sMsg _
                              , SalesInputForm.C_GAMEN_NAME _
                              , MessageBoxButtons.OK _
                              , MessageBoxIcon.Warning)

            End If

        End Try


    End Sub

End Class
