' Applies per-user item skip settings to the sales input screen and tidies the header layout.
' SkipSetting_By_C11_KOUMOKU reads C11_KOUMOKU rows for the current input person and company,
' falling back to rows with a blank TAN_CD, and for each row with CHECK_FL = 1 it takes the named
' header control out of the tab order or marks the matching grid field as skipped through
' m_SpdInfo. ShrinkHeaderPanel hides header panels that have no visible child, then resizes
' HeaderGroup to the lowest panel still shown, so visibility must already be set before it is
' called. ChangeVisible_cboDenkuList filters the slip category dropdown by the GENKAKE_FL value.
' Both functions return 0 on success, or -255 with text in PO_ErrMsg on failure.
Partial Public Class SalesInputForm
    Inherits FRM_COM01_001


    '----------------------------------------------------------------------------------------------------------------------
    '　機能：項目スキップテーブルの設定に基づいて、
    'スキップ設定
    '　引数：PO_ErrMsg - (OUT) エラーメッセージ
    '　戻値：0                  = 正常
    '　　　：not 0             = 異常
    '----------------------------------------------------------------------------------------------------------------------
    Private Function SkipSetting_By_C11_KOUMOKU(ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As String                '汎用クエリ
        Dim cmdCom01 As Com01Def.Com01Err   'ExecuteAdapter関数の返り値
        Dim tyih_C11_KOUMOKU As DataSet     '項目スキップテーブル

        ' A CHECK_FL value other than 1 leaves that item exactly as it was; the row is read but
        ' nothing is changed.
        Const C_CHECK_FL_YES As Integer = 1 '項目スキップテーブル.CHECK_FL=1:チェックする

        Try

            'エラーメッセージを初期化
            PO_ErrMsg = ""

            '汎用クエリを初期化
            strSQL = ""

            '* 項目スキップテーブルから当画面の項目に対応するレコードを取得する
            '<項目スキップテーブル（ヘッダー項目）のSQL文>
            strSQL = strSQL & "SELECT"
            strSQL = strSQL & " A.* "
            strSQL = strSQL & "FROM"
            strSQL = strSQL & " C11_KOUMOKU AS A "
            strSQL = strSQL & "WHERE"
            ' Only rows for slip category '5' with SIYO_KBN = 1 are read, and both values are
            ' fixed in the query; the person and company codes have their single quotes doubled so
            ' that a quote inside either value stays within the string literal.
            strSQL = strSQL & " A.DEN_BNR_CD = '5' AND"
            strSQL = strSQL & " A.TAN_CD = '" & Replace(FK01.gstrInpMan, "'", "''") & "' AND"
            strSQL = strSQL & " A.SIYO_KBN = 1 AND"
            strSQL = strSQL & " A.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            '項目スキップテーブルのデータを返すdatasetを初期化する
            tyih_C11_KOUMOKU = New DataSet

            'SQL文実行
            cmdCom01 = FK01.gcnnMain.ExecuteAdapter(strSQL, tyih_C11_KOUMOKU, "")

            ' Any result other than Suc leaves the main path. Inv from the person-specific query
            ' is not treated as an error: it leads to a second query for rows whose TAN_CD is
            ' blank. Every other result is reported as a read failure.
            If Not cmdCom01 = Com01Def.Com01Err.Suc Then

                If cmdCom01 = Com01Def.Com01Err.Inv Then

                    '<項目スキップテーブル（ヘッダー項目）のSQL文>
                    strSQL = ""
                    strSQL = strSQL & "SELECT"
                    strSQL = strSQL & " A.* "
                    strSQL = strSQL & "FROM"
                    strSQL = strSQL & " C11_KOUMOKU AS A "
                    strSQL = strSQL & "WHERE"
                    strSQL = strSQL & " A.DEN_BNR_CD = '5' AND"
                    ' RTRIM makes a TAN_CD padded with spaces compare equal to blank, so these
                    ' rows act as the company-wide set used when the person-specific query returns
                    ' Inv.
                    strSQL = strSQL & " RTRIM(A.TAN_CD) = '' AND"
                    strSQL = strSQL & " A.SIYO_KBN = 1 AND"
                    strSQL = strSQL & " A.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

                    '項目スキップテーブルのデータを返すdatasetを初期化する
                    tyih_C11_KOUMOKU = New DataSet

                    'SQL文実行
                    cmdCom01 = FK01.gcnnMain.ExecuteAdapter(strSQL, tyih_C11_KOUMOKU, "")

                    If Not cmdCom01 = Com01Def.Com01Err.Suc Then
                        ' Inv from the fallback query is also treated as success. Returning 0
                        ' here, before the loop, means no tab stop and no grid skip flag is
                        ' changed.
                        If cmdCom01 = Com01Def.Com01Err.Inv Then
                            Return 0
                        Else
                            PO_ErrMsg = "項目スキップテーブルの読み込みに失敗しました。"
                            Return -255
                        End If
                    End If
                Else
                    ' Any other failure of the first query returns -255 without trying the
                    ' fallback. The Finally block still disposes the DataSet on this and every
                    ' other Return.
                    PO_ErrMsg = "項目スキップテーブルの読み込みに失敗しました。"
                    Return -255
                End If

            End If

            '読み込んだDBのデータをスキップ設定
            With tyih_C11_KOUMOKU

                ' Rows are applied in table order, and each match only turns skipping on. Nothing
                ' here sets TabStop back to True or clears IsSkip, so items not listed keep
                ' whatever state they already had.
                For spdRowi = 0 To .Tables(0).Rows.Count - 1

                    ' CInt throws on a null or non-numeric CHECK_FL. That exception goes to the
                    ' Catch below and the call returns -255, while rows processed before it stay
                    ' applied.
                    If CInt(.Tables(0).Rows(spdRowi).Item("CHECK_FL")) = C_CHECK_FL_YES Then

                        ' KOUMOKU is trimmed before matching, so padded names still reach their
                        ' Case, and names with no Case are ignored without a message. Header items
                        ' clear a control's TabStop and detail items set IsSkip on an m_SpdInfo
                        ' field. Several keys map to a field id with a different name (DENKU_CD to
                        ' DENKU_RM, SYUKKA_KBN to SYUKKA_RM, HIN_SYU_CD to HIN_SYU_RM, KAZEI_CD to
                        ' KAZEI_RM), so a new item needs its own Case here.
                        Select Case Trim(CStr(.Tables(0).Rows(spdRowi).Item("KOUMOKU")))
                            Case "JYU_NO"             '受注No
                                OrderNoBox.TabStop = False

                            Case "KEIJO_FL"           '計上FL
                                PostedCheckBox.TabStop = False

                            Case "SYU_FL"
                                MobileShipmentCheck.TabStop = False

                            Case "DEN_YMD"            '伝票日付
                                txtDenYmd.TabStop = False

                            Case "SIME_YMD"           '締め処理日付
                                txtSimeYmd.TabStop = False

                            Case "HAIT_YMD"
                                txtHaitYmd.TabStop = False

                            Case "TAN_CD"             '担当者
                                txtTanCd.TabStop = False

                            Case "GOTANTOU"           '御担当者
                                txtGotantou.TabStop = False

                            Case "NOUNYU_CD"          '納入先
                                txtNounyuCd.TabStop = False

                            Case "NOUNYU_NM1"         '納入先1
                                txtNounyuNm1.TabStop = False

                            Case "NOUNYU_NM2"         '納入先2
                                txtNounyuNm2.TabStop = False

                            Case "POST_NO"            '郵便番号(納入先)
                                txtPostNo.TabStop = False

                            Case "ADR1"               '住所１(納入先)
                                txtAdr1.TabStop = False

                            Case "ADR2"               '住所２(納入先)
                                txtAdr2.TabStop = False

                            Case "TELNO"              '電話番号(納入先)
                                txtTelNo.TabStop = False

                            Case "ADR3"               '住所３(納入先)
                                txtAdr3.TabStop = False

                            Case "ADR4"               '住所４(納入先)
                                txtAdr4.TabStop = False

                            Case "FAXNO"              'FAX番号(納入先)
                                FaxBox.TabStop = False

                            Case "NOUNYU_GOTANTOU"    '納入先御担当
                                txtNounyuGotantou.TabStop = False

                            Case "BUSYO_CD"           '部署
                                txtBusyoCd.TabStop = False

                            Case "BUSYO_NM"           '部署名
                                txtBusyoNm.TabStop = False

                            Case "TIKU_CD"           '地区コード
                                txtTikuCd.TabStop = False

                            Case "TOKSK_TNO"
                                txtTokskTno.TabStop = False

                            Case "KENMEI"             '件名
                                txtKenmei.TabStop = False

                            Case "SHIP_VIA"
                                btnShipVia.TabStop = False

                            Case "VESSEL_NAME_TITLE"
                                cboVesselNameTitle.TabStop = False

                            Case "VESSEL_NAME"
                                btnVessel.TabStop = False

                            Case "TUKA_CD"            '通貨
                                CurrencyCombo.TabStop = False

                            Case "RATE"               'レート
                                txtRate.TabStop = False

                            Case "TEKI_CD"            '摘要
                                txtTekiCd.TabStop = False

                            Case "TEKI_NM1"           '摘要名1
                                txtTekiNm1.TabStop = False

                            Case "TEKI_NM2"           '摘要名2
                                txtTekiNm2.TabStop = False

                            ' GENKAKE_FL covers three radio buttons, and all of them lose their
                            ' tab stop. It is the only header item that also sets a form-level
                            ' flag, m_IsSkip_GenkakeFl.
                            Case "GENKAKE_FL"         '現掛FL
                                radGenkakeFl_Kake.TabStop = False
                                radGenkakeFl_Cash.TabStop = False
                                radGenkakeFl_Mae.TabStop = False

                                m_IsSkip_GenkakeFl = True

                            Case "MEMO"               'メモ
                                btnMemo.TabStop = False

                            Case "DENKU_CD"
                                m_SpdInfo.Fld(fldId.DENKU_RM).IsSkip = True

                            Case "SYUKKA_KBN"
                                m_SpdInfo.Fld(fldId.SYUKKA_RM).IsSkip = True

                            Case "HIN_NM1"
                                m_SpdInfo.Fld(fldId.HIN_NM1).IsSkip = True

                            Case "KIKAKU"
                                m_SpdInfo.Fld(fldId.KIKAKU).IsSkip = True

                            Case "SOUKO_CD"
                                m_SpdInfo.Fld(fldId.SOUKO_CD).IsSkip = True

                            Case "IRI_SUR"
                                m_SpdInfo.Fld(fldId.IRI_SUR).IsSkip = True

                            Case "CASE_SUR"
                                m_SpdInfo.Fld(fldId.CASE_SUR).IsSkip = True

                            Case "SUR"
                                m_SpdInfo.Fld(fldId.SUR).IsSkip = True

                            Case "HIN_SYU_CD"
                                m_SpdInfo.Fld(fldId.HIN_SYU_RM).IsSkip = True

                            Case "TANI_NM"
                                m_SpdInfo.Fld(fldId.TANI_NM).IsSkip = True

                            Case "KAZEI_CD"
                                m_SpdInfo.Fld(fldId.KAZEI_RM).IsSkip = True

                            Case "GENTANKA"
                                m_SpdInfo.Fld(fldId.GENTANKA).IsSkip = True

                            Case "TANKA"
                                m_SpdInfo.Fld(fldId.TANKA).IsSkip = True

                            Case "GENKA"
                                m_SpdInfo.Fld(fldId.GENKA).IsSkip = True

                            Case "KIN"
                                m_SpdInfo.Fld(fldId.KIN).IsSkip = True

                            Case "GAI_TANKA"
                                m_SpdInfo.Fld(fldId.GAI_TANKA).IsSkip = True

                            Case "GAI_KIN"
                                m_SpdInfo.Fld(fldId.GAI_KIN).IsSkip = True

                            Case "BIKOU"
                                m_SpdInfo.Fld(fldId.BIKOU).IsSkip = True

                            Case "SIRSK_CD"
                                m_SpdInfo.Fld(fldId.SIRSK_CD).IsSkip = True

                            Case "CHECK_MK"
                                m_SpdInfo.Fld(fldId.CHECK_MK).IsSkip = True

                            ' IKKATUZEI targets txtZeiSum, a header control, even though it
                            ' follows the grid field cases.
                            Case "IKKATUZEI"
                                txtZeiSum.TabStop = False
                        End Select

                    End If
                Next
            End With

            Return 0

        Catch ex As Exception
            ' Frame 0 of a newly created StackTrace is this method, so the message ends with this
            ' class name and this method name after the exception text.
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

            Return -255

        Finally
            ' Errors during disposal are swallowed so that cleanup can never replace the return
            ' value or the message already set.
            Try
                '後処理
                If Not tyih_C11_KOUMOKU Is Nothing Then
                    tyih_C11_KOUMOKU.Dispose()
                    tyih_C11_KOUMOKU = Nothing

                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    '----------------------------------------------------------------------------------------------------------------------
    '　機能：ヘッダーパネルの項目のうち、表示でないコントロールを持つパネルを非表示にする
    '　引数：PO_ErrMsg - (OUT) エラーメッセージ
    '　戻値：0                  = 正常
    '　　　：not 0             = 異常
    '----------------------------------------------------------------------------------------------------------------------
    Private Function ShrinkHeaderPanel(ByRef PO_ErrMsg As String) As Integer

        Dim ctlPanel As Control = New Control   'パネルコントロールである間借りコントロール
        Dim ctlMem As Control = New Control     'パネル配下のコントロール
        Dim PanelDisplayFl As Boolean           'パネルには、表示なコントロールがひとつ以上含まれればTrue
        Dim MaxCurrentBottom As Integer         '現時点で判明している、表示されているパネルのうち、一番下にあるもの

        Try
            'エラーメッセージを初期化
            PO_ErrMsg = ""

            ' Starting from 0 means that when no panel stays visible, HeaderGroup ends up only 37
            ' high.
            MaxCurrentBottom = 0

            'Panel プロパティ「Visible」を変更
            For Each ctlPanel In Me.HeaderPanel.Controls
                ' The test compares the exact runtime type name, so only plain Panel controls are
                ' handled. Other direct children of HeaderPanel, including classes derived from
                ' Panel, are left untouched.
                If ctlPanel.GetType.Name = "Panel" Then

                    PanelDisplayFl = False

                    ' A panel counts as shown if any direct child reads Visible = True.
                    ' Control.Visible also reads False when a parent is hidden, so once a panel
                    ' has been hidden, all its children read False and it stays hidden on a later
                    ' call.
                    For Each ctlMem In ctlPanel.Controls
                        If ctlMem.Visible = True Then
                            PanelDisplayFl = True
                            Exit For
                        End If
                    Next

                    'PanelDisplayFl=True (Panel内に、表示なコントロールがひとつ以上含まれる) ならばTrue
                    If PanelDisplayFl = False Then
                        ctlPanel.Visible = False
                    Else
                        ctlPanel.Visible = True
                    End If

                End If
            Next

            'Visible=TrueなPanelのうち一番下にあるもの、を求める
            For Each ctlPanel In Me.HeaderPanel.Controls
                ' The Visible value read here is the one the first loop just set, and the bottom
                ' is Top + Height in HeaderPanel coordinates. For example, panels ending at 40 and
                ' 88 with the 88 one hidden give 40, so HeaderGroup becomes 40 + 37 = 77.
                If ctlPanel.GetType.Name = "Panel" And ctlPanel.Visible = True Then
                    With ctlPanel
                        If .Top + .Height > MaxCurrentBottom Then MaxCurrentBottom = .Top + .Height
                    End With
                End If
            Next

            'グループボックスの設定
            Me.HeaderGroup.Height = MaxCurrentBottom + 37

            Return 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

            Return -255

        End Try

    End Function

    ''' <summary>
    ''' 伝票区分リストの表示/非表示を設定する
    ''' </summary>
    ''' <param name="PI_GenkakeFl">現金掛フラグ</param>
    Private Sub ChangeVisible_cboDenkuList(ByVal PI_GenkakeFl As FKDef.genmGenKakeFl)

        Dim intListIndex As Integer
        ' m_DenkuUri and the cboEditor_Denku items are matched by index, so both must list the
        ' same entries in the same order. If the combo holds fewer items than m_DenkuUri.Length,
        ' Items.Item throws, and this method has no Try.
        Dim intListCnt As Integer = m_DenkuUri.Length

        For intListIndex = 0 To intListCnt - 1
            Select Case m_DenkuUri(intListIndex).GENKAKE_FL
                ' Entries flagged Mae are shown whatever flag is passed. For example, PI_GenkakeFl
                ' = Kake shows the Mae and Kake entries and hides all others, while passing Mae
                ' shows only the Mae entries.
                Case FKDef.genmGenKakeFl.Mae, PI_GenkakeFl
                    '現金掛表示：前、指定されている方なら表示
                    Me.cboEditor_Denku.Items.Item(intListIndex).Visible = True
                Case Else
                    Me.cboEditor_Denku.Items.Item(intListIndex).Visible = False
            End Select
        Next
    End Sub

End Class
