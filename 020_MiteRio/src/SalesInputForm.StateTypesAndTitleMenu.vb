' Keeps the private state structures for a sales slip entry screen and handles its title menu and
' its stored display settings. Each structure groups related values, such as permissions, stock
' figures, approval, body totals, the target slip, reference dates and a detail line, and has an
' Initialize that resets them to fixed defaults. A menu click either opens another program named
' by the item's Tag or is routed by caption to a tax change, receivables display, the slip
' settings dialog or a font size step. After the dialog closes with OK, ChangeFromSettei_Hyoji
' applies g_Settei's display flags to controls and spreadsheet columns and saves each one, then
' ChangeFromSettei_Kinou saves the function flags. ReadUnyo_Settei does the reverse, loading
' stored values into g_Settei. Every method catches its own exceptions and reports them in a
' message box from Finally.
Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

#Region "初期処理"
    'Private 変数群（FRM_D11_CLS00）
    Private Structure typGamenKyoka
        Public EditValue As Boolean '編集可否
        Public RowAdd As Boolean    '行追加可否
        Public RowIns As Boolean   '行挿入可否
        Public RowDel As Boolean    '行削除可否
        Public RowMov As Boolean    '行移動可否
        Public DbKousin As Boolean  'DB更新可否
        ''' <summary>
        ''' Sets every permission to True, so a reset value allows editing, all row operations and
        ''' DB update. A plain New leaves Booleans False, so without this call everything would be
        ''' refused until set.
        ''' </summary>
        Public Sub Initialize()
            EditValue = True
            RowAdd = True
            RowIns = True
            RowDel = True
            RowMov = True
            DbKousin = True
        End Sub
    End Structure

    '現在庫・有効在庫の構造体
    Private Structure typGenZaiko
        Public JituSur As Decimal   '実在庫数量
        Public JituJur As Decimal   '実在庫重量
        Public YukoSur As Decimal   '有効在庫数量
        Public YukoJur As Decimal   '有効在庫重量
        Public SaiteiZai As Decimal '最低在庫数
        Public SaidaiZai As Decimal '最大在庫数
        ''' <summary>
        ''' Zeroes all six figures. That matches a new value's defaults, so the call only matters
        ''' when an existing instance is reused.
        ''' </summary>
        Public Sub Initialize()
            JituSur = 0
            JituJur = 0
            YukoSur = 0
            YukoJur = 0
            SaiteiZai = 0
            SaidaiZai = 0
        End Sub
    End Structure

    '承認状態の構造体
    Private Structure typApprove
        Public ApprovalFl As FKDef.genmApprovalFl '承認区分
        Public ApproverCd As String '入力/承認者コード
        Public ApproverNm As String '入力/承認者名
        Public ApproveYMD As String '入力/承認日付
        ''' <summary>
        ''' The approval flag resets to EndApprove, not to the enum's default value. The strings
        ''' become "" rather than Nothing, so string members can be called on them without a null
        ''' check.
        ''' </summary>
        Public Sub Initialize()
            ApprovalFl = FKDef.genmApprovalFl.EndApprove
            ApproverCd = ""
            ApproverNm = ""
            ApproveYMD = ""
        End Sub
    End Structure

    Private Structure typBdTotal
        Public LineCnt As Integer   '行数
        Public GENKA As Decimal     '原価計
        Public KIN As Decimal       '金額計
        Public ZEIOFF As Decimal    '後部税オフ計
        Public ZEI As Decimal       '後部税計
        Public GAI_KIN As Decimal   '合計金額
        ''' <summary>
        ''' Resets the line count and the five amount totals to zero, so totals can be summed again
        ''' from scratch.
        ''' </summary>
        Public Sub Initialize()
            LineCnt = 0
            GENKA = 0
            KIN = 0
            ZEIOFF = 0
            ZEI = 0
            GAI_KIN = 0
        End Sub
    End Structure

    Private Structure typTarget
        Public DATA_NO As Integer       '伝票キー
        Public JDATA_NO As Integer      '受注データＮｏ
        Public GENKAKE_FL As FKDef.genmGenKakeFl    '現金掛け区分
        Public TAX_PROC_FL As FKDef.genmTaxProcFl   '消費税処理区分
        Public MEMO As String           'メモ
        Public SHIP_VIA As String       '出荷経由
        Public VESSEL_NAME As String    '船名
        ''' <summary>
        ''' A reset target has no slip or order number (0), uses the Kake cash/credit setting and
        ''' SeiqSoto tax processing, and has empty memo and shipping texts.
        ''' </summary>
        Public Sub Initialize()
            DATA_NO = 0
            JDATA_NO = 0
            GENKAKE_FL = FKDef.genmGenKakeFl.Kake
            TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto
            MEMO = ""
            SHIP_VIA = ""
            VESSEL_NAME = ""
        End Sub
    End Structure

    Private Structure typKjnDate
        Public StartUpSysYmd As String  'システム起動年月日
        Public TaxKjnYmd As String      '消費税基準日付
        Public RateKjnYmd As String     '為替レート基準日付
        Public GenkaKjnYmd As String    '原価情報基準日付
        Public ZaikoKjnYmd As String    '在庫情報基準日付
        Public DefaultDenYmd As String  '伝票入力デフォルト日
        ''' <summary>
        ''' StartUpSysYmd is not reset here, so the system start-up date survives Initialize; on a
        ''' fresh value it stays Nothing until assigned.
        ''' </summary>
        Public Sub Initialize()
            TaxKjnYmd = ""
            RateKjnYmd = ""
            GenkaKjnYmd = ""
            ZaikoKjnYmd = ""
            DefaultDenYmd = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Carries the same four reference dates as typKjnDate, without the start-up and default slip
    ''' dates.
    ''' </summary>
    Private Structure typPreVal
        Public TaxKjnYmd As String      '消費税基準日付
        Public RateKjnYmd As String     '為替レート基準日付
        Public GenkaKjnYmd As String    '原価情報基準日付
        Public ZaikoKjnYmd As String    '在庫情報基準日付
        Public Sub Initialize()
            TaxKjnYmd = ""
            RateKjnYmd = ""
            GenkaKjnYmd = ""
            ZaikoKjnYmd = ""
        End Sub
    End Structure

    '入荷検収入力の初期条件
    Private Structure typNounyuKnskInitJoken
        ''' <summary>
        ''' Has the same two fields and reset as typHinKnskInitJoken below; only the type name tells
        ''' them apart.
        ''' </summary>
        Public JigyouCd As String      '事業所コード
        Public TokskCd As String       '得意先コード
        Public Sub Initialize()
            JigyouCd = ""
            TokskCd = ""
        End Sub
    End Structure

    '品名検収の初期条件
    Private Structure typHinKnskInitJoken
        Public JigyouCd As String      '事業所コード
        Public TokskCd As String       '得意先コード
        Public Sub Initialize()
            JigyouCd = ""
            TokskCd = ""
        End Sub
    End Structure

    'Private 変数群（FRM_D11_CLS02）
    '明細情報の構造体（行を特定する項目のみ）
    Private Structure typMeiJLineNoInput
        Public Hd_JDATA_NO As Integer     '受注データNo
        Public Hd_JYU_NO As String        '受注NO
        ''' <summary>
        ''' Initialize sets this counter to -1 while every other numeric field starts at 0, so a
        ''' reset line can be told apart from one with counter 0.
        ''' </summary>
        Public Hd_CNTER As Integer        '受注データカウンター
        Public JMEI_SEQ As Integer        '明細SEQ
        Public LINE_NO As Integer
        Public DENKU_CD As String         '伝区コード
        Public SYUKKA_FL As FKDef.genmSyukkaFl '出荷済みFL
        Public SOUKO_CD As String         '倉庫コード
        Public HIN_CD As String           '品名コード
        Public HIN_NM1 As String          '品名
        Public KIKAKU As String           '規格
        Public HIN_SYU_CD As String       '品種コード
        Public KAZEI_CD As String         '課税コード
        Public ZEIRIT As Integer          '消費税率
        Public TANKA_FL As FKDef.genmTankaFl '単価区分
        Public IRI_SUR As Decimal         '入数
        Public CASE_SUR As Decimal        'ケース数
        Public TANI_JUR As Decimal        '単位重量
        Public SUR As Decimal             '数量
        Public TANI_NM As String          '単位名
        Public JUR As Decimal             '重量
        Public TANKA As Decimal           '単価
        Public KIN As Decimal             '金額
        Public ZEIOFF As Decimal          '消費税オフ金額
        Public ZEI As Decimal             '消費税額
        Public IKKATUZEI As Decimal       '一括税額
        Public GENTANKA As Decimal        '原単価
        Public GENKA As Decimal           '原価額
        Public GEN_ZEIOFF As Decimal      '原価額税オフ金額
        Public GEN_ZEI As Decimal         '原価額消費税額
        Public NOUKI_YMD As String        '納期年月日
        Public GAI_TANKA As Decimal       '外貨単価
        Public GAI_KIN As Decimal         '外貨金額
        Public BIKOU As String            '備考
        Public CHECK_MK As Integer        'チェックマーク
        Public DENKU_RM As String         '伝区名称
        Public SOUKO_RM As String         '倉庫名称
        Public Sou_JIGYOU_CD As String    '倉庫所属事業所コード
        Public HIN_SYU_RM As String       '品種名称
        Public HIN_SYU_BNR As FKDef.genmHinSyuBnr '品種番号
        Public KAZEI_RM As String         '課税名称
        '引当関連
        Public SyukkaCnt As Integer       '出荷済み件数
        Public SyukkaSur As Decimal       '出荷済み数量
        Public SyukkaJur As Decimal       '出荷済み重量
        Public SyukkaKin As Decimal       '出荷済み金額
        '発生関連
        Public RelayHtuMeiCnt As Integer
        Public RelaySirMeiCnt As Integer
        Public SIRSK_CD As String     '仕入先コード
        Public SIRSK_RM As String     '仕入先名
        '品名マスタの情報
        Public Hin_TUKA_CD As String      '通貨コード
        Public Hin_JIGYOU_CD As String    '事業所コード
        Public Hin_KAZEI_URICD As String  '品名課税可否売上（課税）
        Public Hin_KAZEI_SIRCD As String  '品名課税可否仕入（課税）
        Public Hin_HGEN_TNK_NUKI As Decimal   '品名_品予定原単価
        Public Hin_LEAD_TIME As Integer       '品名_リードタイム
        Public Hin_TANI_JUR As Decimal        '品名_単位重量
        Public Hin_HIRI_SUR As Decimal        '品名_荷姿数量
        Public Hin_ZAIKO_YOUHI As FKDef.StockNeedFlag '品名_在庫計上要否
        Public Hin_GENKA_HOU As FKDef.genmGenkaHou  '原価処理方法
        Public Hin_YOTEI_SUR_YOUHI As FKDef.genmYoteiSurYouhi   '予定数量の要否
        Public Hin_YOTEI_SUR As Decimal     '品名_予数
        ''' <summary>
        ''' Resets every field, including the Hin_* values copied from the product master. The enum
        ''' fields get named defaults: not shipped, per-quantity price, stock not needed, standard
        ''' cost, planned quantity not needed.
        ''' </summary>
        Public Sub Initialize()
            Hd_JDATA_NO = 0
            Hd_JYU_NO = ""
            Hd_CNTER = -1
            JMEI_SEQ = 0
            LINE_NO = 0
            DENKU_CD = ""
            SYUKKA_FL = FKDef.genmSyukkaFl.Mi
            SOUKO_CD = ""
            HIN_CD = ""
            HIN_NM1 = ""
            KIKAKU = ""
            HIN_SYU_CD = ""
            KAZEI_CD = ""
            ZEIRIT = 0
            TANKA_FL = FKDef.genmTankaFl.parSur
            IRI_SUR = 0
            CASE_SUR = 0
            TANI_JUR = 0
            SUR = 0
            TANI_NM = ""
            JUR = 0
            TANKA = 0
            KIN = 0
            ZEIOFF = 0
            ZEI = 0
            IKKATUZEI = 0
            GENTANKA = 0
            GENKA = 0
            GEN_ZEIOFF = 0
            GEN_ZEI = 0
            NOUKI_YMD = ""
            GAI_TANKA = 0
            GAI_KIN = 0
            BIKOU = ""
            CHECK_MK = 0
            DENKU_RM = ""
            SOUKO_RM = ""
            Sou_JIGYOU_CD = ""
            HIN_SYU_RM = ""
            ' Unlike the other enum fields, this one is reset with the literal 0, not a named
            ' member.
            HIN_SYU_BNR = 0
            KAZEI_RM = ""
            SyukkaCnt = 0
            SyukkaSur = 0
            SyukkaJur = 0
            SyukkaKin = 0
            RelayHtuMeiCnt = 0
            RelaySirMeiCnt = 0
            SIRSK_CD = ""
            SIRSK_RM = ""
            Hin_TUKA_CD = ""
            Hin_JIGYOU_CD = ""
            Hin_KAZEI_URICD = ""
            Hin_KAZEI_SIRCD = ""
            Hin_HGEN_TNK_NUKI = 0
            Hin_LEAD_TIME = 0
            Hin_TANI_JUR = 0
            Hin_HIRI_SUR = 0
            Hin_ZAIKO_YOUHI = FKDef.StockNeedFlag.NotNeed
            Hin_GENKA_HOU = FKDef.genmGenkaHou.StandardCost
            Hin_YOTEI_SUR_YOUHI = FKDef.genmYoteiSurYouhi.NotNeed
            Hin_YOTEI_SUR = 0
        End Sub
    End Structure

    '同時仕入発注用
    Partial Private Structure SimultaneousOrder
        Public SyoriType As enmDoujiSirType
        Public MinyuuHtu As typMinyuuHtu
        Public SIRSK_CD As String
        ''' <summary>
        ''' UMEI_SEQ is a List reference, so a new value of this structure holds Nothing here until
        ''' a list is assigned; Add on it before then throws.
        ''' </summary>
        Public UMEI_SEQ As List(Of Integer)
        Public SDATA_NO As Integer
    End Structure

#End Region

#Region "メニューの処理"

    '処理名ボタンのクリック
    Private Sub TitleMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Acts as both error text and error flag: Finally shows a message only when this is
        ' non-empty.
        Dim W_MsgText As String = ""
        Try
            ' A sender that is not a ToolStripMenuItem makes DirectCast throw. A Nothing sender
            ' makes the Tag access below throw. Both are caught and reported by the Catch.
            Dim objItem As System.Windows.Forms.ToolStripMenuItem = DirectCast(sender, System.Windows.Forms.ToolStripMenuItem)

            ' Any item with a Tag is a program launcher: the Tag is passed as a string to
            ' FK01_OpenPg, and Exit Try skips the caption dispatch while Finally still runs.
            If Not (objItem.Tag Is Nothing) Then
                '子画面表示
                Me.Cursor = Cursors.WaitCursor
                Call FK01_OpenPg(CType(objItem.Tag, String))
                ' Blocks the UI thread for one second, so the wait cursor stays visible after the
                ' launch call returns.
                System.Threading.Thread.Sleep(1000)
                Me.Cursor = Cursors.Default

                Exit Try
            End If

            ' Items are matched by their exact caption, including the &-access key. A renamed item
            ' falls through every Case and does nothing.
            Select Case objItem.Text
                Case "税処理区分変更(&Z)"
                    ' Runs the tax change button's own handler, passing Nothing for both sender
                    ' and arguments.
                    btnChangeTaxProcFl_Click(Nothing, Nothing)

                Case "得意先債権情報を表示(&U)"
                    Me.Cursor = Cursors.WaitCursor
                    Call GetSaikenInfo(True, Nothing)
                    System.Threading.Thread.Sleep(1000)
                    Me.Cursor = Cursors.Default

                Case "伝票設定(&D)"
                    ' Ends any cell edit and moves the active cell to the delete-check column of
                    ' the current row before the modal dialog opens.
                    Call HideEditor(True)
                    SalesSpread.ActiveSheet.SetActiveCell(m_curRow, m_SpdInfo.Fld(fldId.DelChk).Retu)

                    Dim tmpDenSetting As New FRM_D11_011()
                    ' Settings are reapplied and saved only when the dialog returns OK; any other
                    ' result leaves the screen unchanged.
                    If tmpDenSetting.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Call ChangeFromSettei_Hyoji()
                        If HeaderGroup.Visible Then
                            ' The header is shrunk only when the header group is visible and the
                            ' mode is none of None, AddNew, EditingSlip or DeletingSlip. In AddNew
                            ' mode, for example, the header keeps its current size.
                            If m_Mode <> MyMode.None AndAlso _
                                m_Mode <> MyMode.AddNew AndAlso _
                                m_Mode <> MyMode.EditingSlip AndAlso _
                                m_Mode <> MyMode.DeletingSlip Then

                                Call ShrinkHeaderPanel(W_MsgText)
                                ' Reapplies the hiding that depends on the current customer's
                                ' foreign flag, since the visibility pass above may have shown
                                ' controls again.
                                Call HideControls_On_GaikokuFl(m_Toksk.GAIKOKU_FL, "")
                            End If
                        End If
                        ' Function flags are saved after the display flags on every OK, whichever
                        ' header branch ran.
                        Call ChangeFromSettei_Kinou()
                    End If
                Case "フォントサイズ大(&B)"
                    ' Steps the size by one point from the current form font, for example 9 to 10,
                    ' with no upper bound checked here.
                    Call ChangeFromSettei_FontSize(Me.Font.Size + 1)

                Case "フォントサイズ小(&S)"
                    ' Going below 1 asks for a font size of 0. The Font constructor rejects that
                    ' with an exception, which ChangeFromSettei_FontSize's Catch reports.
                    Call ChangeFromSettei_FontSize(Me.Font.Size - 1)

            End Select

        Catch ex As Exception
            '例外が発生した時の処理
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            ' GetFrame(0) of a new StackTrace is this method itself, so the message names this
            ' method and its class, not the frame where the exception began.
            W_MsgText = ex.Message + vbCrLf + vbCrLf
            W_MsgText = W_MsgText + st.GetMethod().ReflectedType.ToString() + vbCrLf
            W_MsgText = W_MsgText + st.GetMethod().Name

        Finally
            If W_MsgText <> "" Then
                MessageBox.Show(W_MsgText, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    Private Sub ChangeFromSettei_Hyoji()
        Dim W_MsgText As String = ""

        Try
            '項目の表示・非表示ON-OFF
            With g_Settei
                ' The loop index selects the control group through the Case numbers 0 to 14, so
                ' Hyoji_ItemName must stay in that order. An index above 14 is only saved, not
                ' applied.
                For i As Integer = 0 To .Hyoji_ItemName.Count - 1
                    ' Hyoji_ItemValue is read with the same index as Hyoji_ItemName. If the value
                    ' list is shorter, this throws and the rest of the loop is skipped.
                    Dim bolVal As Boolean = .Hyoji_ItemValue(i)
                    Dim ctl1 As Control = Nothing
                    Dim ctl2 As Control = Nothing
                    'ラベルやグループボックスの表示を切り替え
                    Select Case i
                        Case 0  'ご担当者
                            lblGotantou_Title.Visible = bolVal
                            lblGotantou_Sama.Visible = bolVal
                            txtGotantou.Visible = bolVal
                            ' ctl1 is the title control whose parent container is made visible
                            ' below when the item is switched on.
                            ctl1 = lblGotantou_Title
                        Case 1  '納入先
                            lblNounyu_Title.Visible = bolVal
                            txtNounyuCd.Visible = bolVal
                            txtNounyuNm1.Visible = bolVal
                            txtNounyuNm2.Visible = bolVal
                            ctl1 = lblNounyu_Title
                        Case 2  'TEL/FAX
                            lblTelFaxNo_Title.Visible = bolVal
                            txtTelNo.Visible = bolVal
                            FaxBox.Visible = bolVal
                            ctl1 = lblTelFaxNo_Title
                        Case 3  '住所
                            lblAdr_Title.Visible = bolVal
                            txtPostNo.Visible = bolVal
                            txtAdr1.Visible = bolVal
                            txtAdr2.Visible = bolVal
                            ctl1 = lblAdr_Title
                            txtAdr3.Visible = bolVal
                            txtAdr4.Visible = bolVal
                            lblNounyuGotantou_Title.Visible = bolVal
                            txtNounyuGotantou.Visible = bolVal
                            lblNounyuGotantou_Sama.Visible = bolVal
                            ' The later address lines and delivery contact sit in a separate
                            ' container, reached through ctl2 and subject to the foreign-only rule
                            ' below.
                            ctl2 = txtAdr3
                        Case 4  '部署
                            lblBusyo_Title.Visible = bolVal
                            txtBusyoCd.Visible = bolVal
                            txtBusyoNm.Visible = bolVal
                            ctl1 = lblBusyo_Title
                        Case 5  '地区
                            lblTiku_Title.Visible = bolVal
                            txtTikuCd.Visible = bolVal
                            ZoneNameLabel.Visible = bolVal
                            ctl1 = lblTiku_Title
                        Case 6  '現金掛け
                            lblGenkakeFl_Title.Visible = bolVal
                            pnlGenkakeFl.Visible = bolVal
                            ctl1 = lblGenkakeFl_Title
                        Case 7  '件名
                            lblKenmei_Title.Visible = bolVal
                            txtKenmei.Visible = bolVal
                            ctl1 = lblKenmei_Title
                        Case 8  '得意先注文No
                            lblTokskTno_Title.Visible = bolVal
                            txtTokskTno.Visible = bolVal
                            ctl1 = lblTokskTno_Title
                        Case 9  '摘要
                            lblTekiyou_Title.Visible = bolVal
                            txtTekiCd.Visible = bolVal
                            txtTekiNm1.Visible = bolVal
                            txtTekiNm2.Visible = bolVal
                            ctl1 = lblTekiyou_Title
                        Case 10  'メモ
                            btnMemo.Visible = bolVal
                            lblMemo.Visible = bolVal
                            ctl1 = btnMemo
                        Case 11  '単価
                            Dim tmpList As New List(Of SpdComm2.gtypSpdFldInfo)
                            tmpList.Add(m_SpdInfo.Fld(fldId.GENTANKA))
                            tmpList.Add(m_SpdInfo.Fld(fldId.GENKA))
                            For i2 As Integer = 0 To tmpList.Count - 1
                                ' Nothing is hidden here: the header text of the GENTANKA and
                                ' GENKA columns is painted transparent when off, and the columns
                                ' keep their width and cell data.
                                spd1_Main.ColumnHeader.Cells(tmpList(i2).Dan, tmpList(i2).Retu).ForeColor = If(bolVal = True, Color.Black, Color.Transparent)
                            Next
                        Case 12  '発注残(品名検収）
                            ' Cases 12 to 14 hide or show whole spreadsheet columns, found through
                            ' their Retu index.
                            spd1_Main.Columns(m_SpdInfo.Fld(fldId.SIRSK_RM).Retu).Visible = bolVal
                        Case 13  '納品/外貨
                            spd1_Main.Columns(m_SpdInfo.Fld(fldId.BIKOU).Retu).Visible = bolVal
                            spd1_Main.Columns(m_SpdInfo.Fld(fldId.CHECK_MK).Retu).Visible = bolVal
                        Case 14  '原価
                            spd1_Main.Columns(m_SpdInfo.Fld(fldId.SIR_UMU).Retu).Visible = bolVal
                    End Select
                    '表示切替
                    If ctl1 IsNot Nothing Then
                        ' Containers are only ever made visible here. Switching an item off hides
                        ' its own controls but leaves the parent container shown.
                        If bolVal Then ctl1.Parent.Visible = True
                    End If
                    If ctl2 IsNot Nothing Then
                        If bolVal Then
                            ' A container tagged "海外" is shown only for a Soto (foreign) customer.
                            ' For a domestic customer it stays hidden even when the address item
                            ' is on.
                            If CStr(ctl2.Parent.Tag) = "海外" Then
                                If m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Soto Then ctl2.Parent.Visible = True
                            Else
                                ctl2.Parent.Visible = True
                            End If
                        End If
                    End If

                    Dim strKeyName As String = .Hyoji_ItemName(i)
                    ' Display flags are saved as "1"/"0" under the user's own code when per-user
                    ' settings are allowed, otherwise under the shared code "9999".
                    ' ReadUnyo_Settei reads with the same choice.
                    If gunyHYOJI_SETTEI_TANTO = FKDef.genmKyokaKbn.Ari Then
                        Call FK01_WriteUnyoInfo("D11", gstrInpMan, strKeyName, If(bolVal = True, "1", "0"), "", True, True, "", "", "", "")
                    Else
                        Call FK01_WriteUnyoInfo("D11", "9999", strKeyName, If(bolVal = True, "1", "0"), "", True, True, "", "", "", "")
                    End If
                Next
            End With

            '非表示項目を反映
            For i3 As Integer = 0 To spd1_Main.RowCount - 1 Step m_SpdInfo.DanSuu
                ' The loop steps by DanSuu because each logical line spans DanSuu spreadsheet
                ' rows. With DanSuu 2 and RowCount 6, for example, lines start at rows 0, 2 and 4.
                Call SpdSetCellState_OneLine(i3)
            Next

        Catch ex As Exception
            '例外が発生した時の処理
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            W_MsgText = ex.Message + vbCrLf + vbCrLf
            W_MsgText = W_MsgText + st.GetMethod().ReflectedType.ToString() + vbCrLf
            W_MsgText = W_MsgText + st.GetMethod().Name

        Finally
            If W_MsgText <> "" Then
                MessageBox.Show(W_MsgText, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub ChangeFromSettei_Kinou()
        Dim W_MsgText As String = ""

        Try
            With g_Settei
                ' Function flags are always saved under the current user's code, never the shared
                ' "9999", even when display flags are shared.
                For i As Integer = 0 To .Kinou_ItemName.Count - 1
                    Dim bolVal As Boolean = .Kinou_ItemValue(i)
                    Dim strKeyName As String = .Kinou_ItemName(i)

                    Call FK01_WriteUnyoInfo("D11", gstrInpMan, strKeyName, If(bolVal = True, "1", "0"), "", True, True, "", "", "", "")
                Next
            End With
        Catch ex As Exception
            '例外が発生した時の処理
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            W_MsgText = ex.Message + vbCrLf + vbCrLf
            W_MsgText = W_MsgText + st.GetMethod().ReflectedType.ToString() + vbCrLf
            W_MsgText = W_MsgText + st.GetMethod().Name

        Finally
            If W_MsgText <> "" Then
                MessageBox.Show(W_MsgText, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    'フォームのフォントサイズ変更
    Private Sub ChangeFromSettei_FontSize(ByVal PI_fontSize As Single)
        Dim W_MsgText As String = ""
        Try
            Call HideEditor(True)
            ' Parks the active cell as the menu handler does, so no cell editor is open while the
            ' form font changes.
            SalesSpread.ActiveSheet.SetActiveCell(m_curRow, m_SpdInfo.Fld(fldId.DelChk).Retu)

            Dim tmpFont As System.Drawing.Font = Me.Font
            ' Only the font name and the new size carry over, so style such as bold is dropped.
            ' Child controls without their own font follow the form font. The size is then saved
            ' per user under "FormFontSize".
            Me.Font = New System.Drawing.Font(tmpFont.Name, PI_fontSize)

            '-----------------------------------------------------------------------------------
            '運用情報ファイルへ書込み
            Call FK01_WriteUnyoInfo("D11", gstrInpMan, "FormFontSize", CStr(Me.Font.Size), "", True, True, "", "", "", "")

        Catch ex As Exception
            '例外が発生した時の処理
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            W_MsgText = ex.Message + vbCrLf + vbCrLf
            W_MsgText = W_MsgText + st.GetMethod().ReflectedType.ToString() + vbCrLf
            W_MsgText = W_MsgText + st.GetMethod().Name

        Finally
            If W_MsgText <> "" Then
                MessageBox.Show(W_MsgText, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "運用情報からの変更を読み込み"
    '運用情報から設定情報の変更を読み込み
    Private Sub ReadUnyo_Settei()
        Dim W_MsgText As String = ""
        Dim UnyoInfo As New List(Of FK01.gtypUnyoInfo)

        Try
            With g_Settei
                '-----------------------------------------------------------------------------------
                'スプレッドの項目の表示・非表示を運用情報ファイルより設定する
                '-----------------------------------------------------------------------------------
                Dim W_PGID As String = "D11"
                ' This starting value is replaced in both branches below.
                Dim strINPMAN As String = gstrInpMan
                If gunyHYOJI_SETTEI_TANTO = FKDef.genmKyokaKbn.Ari Then
                    '個人毎に設定する場合
                    strINPMAN = gstrInpMan
                Else
                    '全員一律に設定する場合
                    strINPMAN = "9999"
                End If
                ' The first read loads display flags from the same user or shared record that
                ' ChangeFromSettei_Hyoji writes to.
                Call FK01_GetUnyoInfo(W_PGID, strINPMAN, "", UnyoInfo, W_MsgText)

                For i As Integer = 0 To UnyoInfo.Count - 1
                    Dim strKeyName As String = UnyoInfo(i).UNYO_KEY             '項目名
                    ' Only the exact text "1" means shown; "0", an empty value or anything else
                    ' means hidden.
                    Dim bolHyoji As Boolean = If(UnyoInfo(i).UNYO_VAL = "1", True, False)  '表示・非表示

                    For ii As Integer = 0 To .Hyoji_ItemName.Count - 1
                        ' Stored keys not found among Hyoji_ItemName are ignored. If a key appears
                        ' twice in UnyoInfo, the later entry wins.
                        If strKeyName = .Hyoji_ItemName(ii) Then
                            .Hyoji_ItemValue(ii) = bolHyoji
                            Exit For
                        End If
                    Next
                Next

                ' The second read always uses the user's own code, matching where
                ' ChangeFromSettei_Kinou and the font step save.
                Call FK01_GetUnyoInfo(W_PGID, gstrInpMan, "", UnyoInfo, W_MsgText)
                For i As Integer = 0 To UnyoInfo.Count - 1
                    Dim strKeyName As String = UnyoInfo(i).UNYO_KEY           '項目名
                    Dim bolHyoji As Boolean = If(UnyoInfo(i).UNYO_VAL = "1", True, False)  '表示・非表示

                    ' A non-numeric stored size makes CSng throw, which skips every remaining
                    ' entry and reports the error. A value such as "10.5" becomes 10.5, parsed
                    ' with the current culture.
                    If strKeyName = "FormFontSize" Then
                        'フォントサイズを設定する
                        .FromFontSize = CSng(UnyoInfo(i).UNYO_VAL)
                    Else
                        'その他の機能情報を設定する
                        For ii As Integer = 0 To .Kinou_ItemName.Count - 1
                            ' Keys matching neither "FormFontSize" nor any Kinou_ItemName are
                            ' skipped without effect.
                            If strKeyName = .Kinou_ItemName(ii) Then
                                .Kinou_ItemValue(ii) = bolHyoji
                                Exit For
                            End If
                        Next
                    End If

                Next

            End With

        Catch ex As Exception
            '例外が発生した時の処理
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            W_MsgText = ex.Message + vbCrLf + vbCrLf
            W_MsgText = W_MsgText + st.GetMethod().ReflectedType.ToString() + vbCrLf
            W_MsgText = W_MsgText + st.GetMethod().Name


        Finally
            If W_MsgText <> "" Then
                MessageBox.Show(W_MsgText, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region

End Class
