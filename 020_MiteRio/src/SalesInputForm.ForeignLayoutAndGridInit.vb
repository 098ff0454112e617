' Adjusts the sales input form's layout for a domestic or overseas slip, prepares the detail
' spread's columns, and enables or disables the detail context menu items based on permissions and
' row position. Each function returns -255 until its last step succeeds and then returns 0. On an
' exception, each function writes the message plus the reflected type and method name into
' PO_ErrMsg and leaves the result at -255. HideControls_On_GaikokuFl stores the final header group
' height in m_grpHdHeight, and the header GotFocus handler uses that value to reopen a collapsed
' header. SpdInitialize and ChangeMenuEnabled depend on m_SpdInfo already holding the column
' counts, field positions and rows-per-record count (DanSuu).
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports System.Math
Imports MiteRio.FKDef
Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

#Region " Windows フォーム デザイナで必要です。 "

#End Region

    '明細スプレッドの入力・表示情報(tag,color...)
    '現在行
    '現在列
    '画面権限レコード
    '通貨の区分がJPYの通貨Idx値
    'ヘッダーのグループの高さ
#Region "Form関連プロシージャー"

    Private Function HideControls_On_GaikokuFl(ByVal PI_GaikokuFl As FKDef.genmGaikokuFl, ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 if an exception is caught, because only reaching the end of the
        ' Try sets it to 0.
        HideControls_On_GaikokuFl = -255

        Dim Tmp_Control As Control = New Control

        Dim objControl As Control = New Control
        ' Tracks the largest bottom edge (Top + Height) among the visible panels. It starts at 0,
        ' so if no panel is visible the header group ends up 37 high.
        Dim tmp_Hi As Integer = 0
        Try
            'エラーメッセージの初期化
            PO_ErrMsg = ""

            If PI_GaikokuFl = genmGaikokuFl.Soto Then
                '海外用画面表示設定

                '①②
                pnlHdLine_6.Visible = True
                HeaderDividerPanel9.Visible = True

                'メインスプレッド
                '①②
                With m_SpdInfo.Fld(fldId.GAI_TANKA)
                    spd1_Main.Columns(.Retu).Visible = True
                End With

                Me.txtNounyuNm1.ImeMode = ImeMode.Off
                Me.txtNounyuNm2.ImeMode = ImeMode.Off
                Me.txtAdr1.ImeMode = ImeMode.Off
                Me.txtAdr2.ImeMode = ImeMode.Off
                Me.txtAdr3.ImeMode = ImeMode.Off
                Me.txtAdr4.ImeMode = ImeMode.Off
                Me.txtNounyuGotantou.ImeMode = ImeMode.Off
                Me.txtBusyoNm.ImeMode = ImeMode.Off
                Me.txtGotantou.ImeMode = ImeMode.Off
                Me.txtKenmei.ImeMode = ImeMode.Off
                Me.txtTekiNm1.ImeMode = ImeMode.Off
                Me.txtTekiNm2.ImeMode = ImeMode.Off
            Else
                '国内用画面表示設定
                '①②
                Me.txtAdr3.Enabled = False
                Me.txtAdr4.Enabled = False

                Me.txtNounyuGotantou.Enabled = False

                Me.btnShipVia.Enabled = False
                Me.cboVesselNameTitle.Enabled = False
                Me.btnVessel.Enabled = False

                pnlHdLine_6.Visible = False
                ' In domestic mode, the divider and the foreign unit price column depend on the
                ' selected currency. They are hidden only when the combo sits at the JPY index
                ' m_nTukaIdx_Jpy, so a domestic slip in another currency still shows the foreign
                ' price.
                If Me.CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy Then
                    HeaderDividerPanel9.Visible = False
                Else
                    HeaderDividerPanel9.Visible = True
                End If

                'メインスプレッド
                '①②
                With m_SpdInfo.Fld(fldId.GAI_TANKA)
                    spd1_Main.Columns(.Retu).Visible = _
                        Not (Me.CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy)
                End With

                Me.txtNounyuNm1.ImeMode = ImeMode.Hiragana
                Me.txtNounyuNm2.ImeMode = ImeMode.Hiragana
                Me.txtAdr1.ImeMode = ImeMode.Hiragana
                Me.txtAdr2.ImeMode = ImeMode.Hiragana
                Me.txtAdr3.ImeMode = ImeMode.Hiragana
                Me.txtAdr4.ImeMode = ImeMode.Hiragana
                Me.txtNounyuGotantou.ImeMode = ImeMode.Hiragana
                Me.txtBusyoNm.ImeMode = ImeMode.Hiragana
                Me.txtGotantou.ImeMode = ImeMode.Hiragana
                Me.txtKenmei.ImeMode = ImeMode.Hiragana
                Me.txtTekiNm1.ImeMode = ImeMode.Hiragana
                Me.txtTekiNm2.ImeMode = ImeMode.Hiragana
            End If


            'ヘッダーグループの高さ調整
            For Each Tmp_Control In HeaderPanel.Controls
                ' Only controls whose runtime type name is exactly Panel are counted, and hidden
                ' ones are skipped. For example, pnlHdLine_6 hidden in domestic mode does not
                ' stretch the group.
                If Tmp_Control.GetType.Name = "Panel" And Tmp_Control.Visible = True Then
                    With Tmp_Control
                        If .Top + .Height > tmp_Hi Then
                            tmp_Hi = .Top + .Height + 0
                        End If
                    End With
                End If
            Next

            ' Example: if the lowest visible panel has Top 120 and Height 25, then tmp_Hi is 145
            ' and the group becomes 182 high. The same value is kept in m_grpHdHeight so a header
            ' collapsed to height 0 can be restored later.
            HeaderGroup.Height = tmp_Hi + 37
            m_grpHdHeight = Me.HeaderGroup.Height

            HideControls_On_GaikokuFl = 0

        Catch ex As Exception
            'エラーメッセージの設定
            With New StackTrace().GetFrame(0) : PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
            & .GetMethod().ReflectedType.ToString & vbNewLine & .GetMethod().Name
            End With

        End Try

    End Function

    ''' <summary>
    ''' Configures the spread's selection, sizing and input behaviour, creates all m_SpdInfo
    ''' columns, and leaves visible only the displayable columns covered by a field marked IsDisp.
    ''' </summary>
    Private Function SpdInitialize(ByRef PO_ErrMsg As String) As Integer

        Dim lopCnt As Integer

        Dim arrColHasData() As Boolean
        Dim lopFld As Integer

        Dim bTxtSet As Boolean

        Dim strFieldName As String

        SpdInitialize = -255

        Try

            PO_ErrMsg = ""

            ' With TabStripPolicy Always, the sheet tab strip shows even for a single sheet. Dock
            ' Fill makes the spread take the rest of the client area.
            Me.SalesSpread.TabStripPolicy = TabStripPolicy.Always
            Me.SalesSpread.Dock = System.Windows.Forms.DockStyle.Fill


            'フォーカスインジケータセット
            SpdComm.SetFocusIndicator(Me.SalesSpread)

            'ＩＭＥモード制御（コード：Disabled　名称：全角）
            SpdComm.ChangeInputmap(Me.SalesSpread)

            ' Prevents whole-row, whole-column or whole-sheet block selection, so the user can
            ' select only individual cells.
            Me.SalesSpread.SelectionBlockOptions = SelectionBlockOptions.None

            With Me.spd1_Main

                '参照方法セット
                .ReferenceStyle = ReferenceStyle.R1C1

                '選択枠単位セット
                .SelectionPolicy = SelectionPolicy.Single

                '選択単位セット
                .SelectionUnit = SelectionUnit.Cell
                .OperationMode = OperationMode.Normal
                '列・行大きさ固定
                '列ヘッダーのサイズを固定
                .RowHeader.Columns(-1).Resizable = False
                'データ行の高さ
                .Rows.Default.Height = 20
                'データ行すべてのサイズを固定
                .Rows(-1).Resizable = False
                'すべての列ヘッダーのサイズを既定より狭くなるよう、また広くなるよう調節されますか。
                .ColumnHeader.Rows(-1).Resizable = False

                '列数の設定
                .ColumnCount = m_SpdInfo.ColCnt_All
                ' Columns from ColCnt_Dsp up to ColCnt_All - 1 are created but always hidden. Only
                ' the first ColCnt_Dsp columns can ever be shown.
                .Columns(m_SpdInfo.ColCnt_Dsp, m_SpdInfo.ColCnt_All - 1).Visible = False

                ' Holds one flag per displayable column, indexed by spread column number.
                ReDim arrColHasData(m_SpdInfo.ColCnt_Dsp - 1)

                For lopCnt = 0 To arrColHasData.Length - 1
                    arrColHasData(lopCnt) = False
                Next

                ' Fields 0 to 26 are scanned, and each displayed field marks ColSpan columns
                ' starting at Retu. Example: Retu 3 with ColSpan 2 marks columns 3 and 4. A span
                ' reaching ColCnt_Dsp or beyond throws, and the error path is taken.
                For lopFld = 0 To 26

                    With m_SpdInfo.Fld(lopFld)

                        If .IsDisp = True Then
                            For lopCnt = .Retu To .Retu + .ColSpan - 1
                                arrColHasData(lopCnt) = True
                            Next
                        End If

                    End With
                Next

                ' Hides any displayable column that no displayed field covers, so gaps left by
                ' hidden fields do not appear.
                For lopCnt = 0 To arrColHasData.Length - 1
                    If arrColHasData(lopCnt) = False Then
                        Me.spd1_Main.Columns(lopCnt).Visible = False
                    End If
                Next

            End With

            SpdInitialize = 0

        Catch ex As Exception
            'エラーメッセージの設定
            With New StackTrace().GetFrame(0) : PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
            & .GetMethod().ReflectedType.ToString & vbNewLine & .GetMethod().Name
            End With
        End Try

    End Function

    ''' <summary>
    ''' Moves the editor to the same offset within the record of the clicked row. It then enables
    ''' each context menu item only when the screen permissions allow it and, for insert and move,
    ''' when the row lies within the allowed range.
    ''' </summary>
    Private Function ChangeMenuEnabled(ByVal PI_Row As Integer, ByRef PO_ErrMsg As String) As Integer

        '------------------------------------------------------------------------------
        '機能：コンテキストメニューの制御
        '
        '備考：
        '------------------------------------------------------------------------------
        Dim def_curRow As Integer
        Dim tg_RowNum As Integer
        Dim i As Integer
        Dim lastRow As Integer

        ChangeMenuEnabled = -255

        Try
            'エラーメッセージの初期化
            PO_ErrMsg = ""

            'デフォルト行
            def_curRow = m_curRow - m_curRow Mod m_SpdInfo.DanSuu
            '対象行
            tg_RowNum = PI_Row - PI_Row Mod m_SpdInfo.DanSuu

            Call HideEditor(True)
            '行№のセット
            Call ShowEditor((m_curRow + (tg_RowNum - def_curRow)), m_curCol, True, False)

            '行挿入の制限判断
            lastRow = spd1_Main.RowCount - 1
            ' When rows can be added, the last DanSuu rows form the blank entry record and are
            ' excluded. Example: RowCount 10 and DanSuu 2 give lastRow 7.
            If m_GamenKyoka.RowAdd Then
                lastRow = lastRow - m_SpdInfo.DanSuu
            End If

            ' Single-row insert needs edit and insert rights plus a row no later than lastRow.
            ' Multi-row insert needs only the two rights.
            If m_GamenKyoka.EditValue = True And m_GamenKyoka.RowIns = True _
            And PI_Row <= lastRow Then
                Me.mnuRowIns.Enabled = True
            Else
                Me.mnuRowIns.Enabled = False
            End If

            If m_GamenKyoka.EditValue = True And m_GamenKyoka.RowIns = True Then
                Me.mnuMultiRowIns.Enabled = True
            Else
                Me.mnuMultiRowIns.Enabled = False
            End If


            '行移動(上)の制限判断
            If m_GamenKyoka.EditValue = True And m_GamenKyoka.RowMov = True _
            And m_SpdInfo.DanSuu - 1 < PI_Row And PI_Row <= lastRow Then
                ' Move up is refused for the first record (rows 0 to DanSuu - 1) and for rows
                ' after lastRow.
                Me.mnuRowUp.Enabled = True
            Else
                Me.mnuRowUp.Enabled = False
            End If

            '行移動(下)の制限判断
            If m_GamenKyoka.EditValue = True And m_GamenKyoka.RowMov = True _
            And 0 <= PI_Row And PI_Row <= (lastRow - m_SpdInfo.DanSuu) Then
                ' Move down is allowed only up to one record before lastRow. Example: lastRow 7
                ' and DanSuu 2 allow rows 0 to 5.
                Me.mnuRowDown.Enabled = True
            Else
                Me.mnuRowDown.Enabled = False
            End If

            '一行毎で行削除
            If m_GamenKyoka.EditValue = True And m_GamenKyoka.RowDel = True Then
                ' Delete-all and copy-from-another-slip depend only on permissions, not on the
                ' clicked row.
                Me.mnuAllRowDel.Enabled = True
            Else
                Me.mnuAllRowDel.Enabled = False
            End If

            '別伝票から明細コピー
            If m_GamenKyoka.EditValue = True And m_GamenKyoka.RowIns = True Then
                Me.mnuAnotherDenMeisaiCopy.Enabled = True
            Else
                Me.mnuAnotherDenMeisaiCopy.Enabled = False
            End If

            ChangeMenuEnabled = 0

        Catch ex As Exception
            'エラーメッセージの設定
            With New StackTrace().GetFrame(0) : PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
            & .GetMethod().ReflectedType.ToString & vbNewLine & .GetMethod().Name
            End With

        End Try

    End Function
#End Region

End Class
