' Lets the user pick a source document and a set of its detail rows to copy. Typing a number in
' txtHtuNo or txtSirNo, or choosing from the FK03Sir picker, fills the shared m_Target with the
' document type, internal data number, supplier name and currency. SearchData and SelectData read
' that target to load DetailSpread and take the chosen rows. The setup routines must run in a set
' order: SpdMakeNamedStyle registers the named cell styles before SpdSetStyle assigns them to
' columns by name. Column widths are saved to and restored from the program's ini file, keyed by
' form name and colIdx member name.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports GrapeCity.Win.Editors

Partial Public Class FRM_FK28_MEISAICOPY
    Inherits System.Windows.Forms.Form

    '-------------------------------------
    '***** 他伝票検索画面(製作(-_-メ))
    '-------------------------------------
#Region "見出し部の検索によるデータセット"

    ''' <summary>
    ''' Looks up a Htu document by the typed number and stores the result in m_Target. The Modified
    ''' flag stops a repeat lookup each time focus leaves the box unchanged. On success the box text
    ''' is rewritten with the HTU_NO of the chosen header. On no match or any failure the box and
    ''' m_Target are both cleared. The e argument is never read, so the method can also be called
    ''' directly with Nothing.
    ''' </summary>
    Private Sub txtHtuNo_Validating(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHtuNo.Validating
        Dim strErrInf As String = ""
        Dim lngRtn As Integer
        Dim PL_HtuHd As New System.Collections.Generic.List(Of CLS_D21_Htu.gtypHtuHd) '発注データ取得用

        If txtHtuNo.Modified = False Then Exit Sub

        If Trim(txtHtuNo.Text) <> "" Then
            ' The from and to bounds are set to the same text, making this an exact-number search.
            ' Descending order puts the newest date first, and within a date the highest HDATA_NO
            ' first, so the default row 0 is the latest matching document.
            With _htuClass.m_Joken
                .Initialize()
                .HtuNo_Fr = txtHtuNo.Text
                .HtuNo_To = txtHtuNo.Text
                .OrderBy = "HH.DEN_YMD DESC, HH.HDATA_NO DESC"
            End With

            ' A result of zero is treated as success. Any other code clears the box and the
            ' target.
            lngRtn = _htuClass.GetDenpyoLst(PL_HtuHd, strErrInf, True)

            If lngRtn = 0 Then

                Dim intSelIdx As Integer = 0                'デフォは先頭行

                '対象データが複数件の場合、参照画面を開いて選択していただく
                If PL_HtuHd.Count > 1 Then
                    ' The row at intSelIdx is used afterwards without checking this call's return
                    ' code.
                    ShowSansyoForHtuNo(PL_HtuHd, intSelIdx)
                End If

                txtHtuNo.Text = PL_HtuHd(intSelIdx).HTU_NO

                With m_Target
                    .DenpyoType = MDL_FK28_MEISAICOPY.genmFK28DenpyoType.Htu
                    .DATA_NO = PL_HtuHd(intSelIdx).HDATA_NO
                    ' Both document types fill TORISK_NM1 from SIRSK_NM1, so the target always
                    ' holds a supplier name here.
                    .TORISK_NM1 = PL_HtuHd(intSelIdx).SIRSK_NM1
                    .TUKA_CD = PL_HtuHd(intSelIdx).TUKA_CD
                End With

            Else
                txtHtuNo.Text = ""
                m_Target.Initialize()
                ' An empty result clears the input silently. Only other failure codes show
                ' strErrInf.
                If lngRtn <> Pub.RtnCode.RECORD_NONE Then
                    MessageBox.Show(strErrInf, "売上入力", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        Else
            txtHtuNo.Text = ""
            m_Target.Initialize()
        End If

        ' Reset on every path, including the blank-input path, so the next Validating exits early
        ' unless the user edits the box again.
        txtHtuNo.Modified = False
    End Sub

    ''' <summary>
    ''' Enter validates and searches. Space and F4 open the FK03Sir picker. Any exception is turned
    ''' into a message in the Finally block. The header of that message comes from frame 0 of a
    ''' StackTrace built inside the Catch, so it always names this handler rather than the code that
    ''' threw.
    ''' </summary>
    Private Sub txtSirNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSirNo.KeyDown
        Dim strErrInf As String = ""
        Dim PL_Record As New System.Collections.Generic.List(Of FK03Sir.gtypFK03Sir) '仕入データ取得用

        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    If Not txtSirNo.ReadOnly Then
                        ' Enter does not move focus, so Validating would not fire yet. Calling it
                        ' here makes m_Target current before SearchData reads it.
                        Me.txtSirNo_Validating(sender, Nothing)

                        If txtSirNo.Text.Trim <> "" Then
                            e.Handled = True

                            Me.SearchData()
                        End If
                    End If

                    ' Reached when the box is read-only or the lookup left it blank. Focus then
                    ' moves on, and the direction flag passed is Not e.Shift, so it flips when
                    ' Shift is held.
                    If Not e.Handled Then
                        e.Handled = True
                        Call Com09.SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
                    End If

                Case Keys.Space, Keys.F4

                    ' Marked handled before the read-only check, so Space is never typed into the
                    ' box even when the picker is not shown.
                    e.Handled = True

                    If txtSirNo.ReadOnly Then Exit Sub
                    ' EndSansyo is called before the picker opens and again after it, whatever the
                    ' picker returns.
                    Call FK03Sir.EndSansyo() '先行で終了
                    If FK03Sir.ShowSansyo(Me, PL_Record, FK03Sir.genmFK03InitialCond_KeijoFl.Any, _
                                          False, False, FK03Sir.genmFK03SirInitialCond_LogData.OutOfUse, FK03Sir.genmFK03SirApprovalStateBit.Any) = Pub.RtnCode.NORMAL_END Then
                        txtSirNo.Text = PL_Record(0).DEN_NO
                        ' Clearing Modified after setting the text keeps the later Validating from
                        ' running its own query and overwriting the target filled just below.
                        txtSirNo.Modified = False

                        With m_Target
                            .DenpyoType = MDL_FK28_MEISAICOPY.genmFK28DenpyoType.Sir
                            .DATA_NO = PL_Record(0).DATA_NO
                            .TORISK_NM1 = PL_Record(0).SIRSK_NM1
                            .TUKA_CD = PL_Record(0).TUKA_CD
                        End With

                        SearchData()
                    End If

                    Call FK03Sir.EndSansyo() '終了
            End Select

        Catch ex As Exception
            Dim objStack As New StackTrace()
            Dim objFrame As StackFrame = objStack.GetFrame(0)

            strErrInf = ex.Message & vbCrLf & vbCrLf & _
                        objFrame.GetMethod().ReflectedType.ToString & vbCrLf & _
                        objFrame.GetMethod().Name

        Finally
            If strErrInf <> "" Then
                MessageBox.Show(strErrInf, "売上入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as txtHtuNo_Validating, but uses the Sir header list and DenNo bounds,
    ''' and fills m_Target with the Sir type and DEN_NO. With no number typed, or when the lookup
    ''' fails, the box and m_Target are cleared.
    ''' </summary>
    Private Sub txtSirNo_Validating(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSirNo.Validating
        Dim strErrInf As String = ""
        Dim lngRtn As Integer
        Dim PL_SirHd As New System.Collections.Generic.List(Of CLS_D31_Sir.gtypSirHd) '仕入データ取得用

        If txtSirNo.Modified = False Then Exit Sub

        If Trim(txtSirNo.Text) <> "" Then
            With _sirClass.m_Joken
                .Initialize()
                .DenNo_Fr = txtSirNo.Text
                .DenNo_To = txtSirNo.Text
                ' Sorting newest date first makes row 0 the default pick when several Sir headers
                ' share the number.
                .OrderBy = "SH.DEN_YMD DESC, SH.HDATA_NO DESC"
            End With

            lngRtn = _sirClass.GetDenpyoLst(PL_SirHd, strErrInf, True)

            If lngRtn = 0 Then

                Dim intSelIdx As Integer = 0                'デフォは先頭行

                '対象データが複数件の場合、参照画面を開いて選択していただく
                If PL_SirHd.Count > 1 Then
                    ShowSansyoForSirNo(PL_SirHd, intSelIdx)
                End If

                txtSirNo.Text = PL_SirHd(intSelIdx).DEN_NO

                With m_Target
                    .DenpyoType = MDL_FK28_MEISAICOPY.genmFK28DenpyoType.Sir
                    .DATA_NO = PL_SirHd(intSelIdx).DATA_NO
                    .TORISK_NM1 = PL_SirHd(intSelIdx).SIRSK_NM1
                    .TUKA_CD = PL_SirHd(intSelIdx).TUKA_CD
                End With

            Else
                txtSirNo.Text = ""
                m_Target.Initialize()
                If lngRtn <> Pub.RtnCode.RECORD_NONE Then
                    MessageBox.Show(strErrInf, "売上入力", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        Else
            txtSirNo.Text = ""
            m_Target.Initialize()
        End If

        txtSirNo.Modified = False
    End Sub

    '----------------------------------------------------------------------
    ' 検索ボタンクリック処理
    '----------------------------------------------------------------------
    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Me.SearchData()
    End Sub

#End Region

#Region "明細部のデータクリック"

    ''' <summary>
    ''' Double-click, the Enter key and btnCopy all lead to SelectData. Checking btnCopy.Enabled
    ''' makes the button's state the single gate for all three.
    ''' </summary>
    Private Sub spd1_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles DetailSpread.CellDoubleClick
        If Me.btnCopy.Enabled Then
            Me.SelectData()
        End If
    End Sub

    ''' <summary>
    ''' Enforces the minimum only on visible columns. Hidden columns keep whatever width they have,
    ''' including zero. For example, a visible column dragged below C_DISPCOL_WIDTH_MIN snaps back
    ''' to that minimum.
    ''' </summary>
    Private Sub spd1_ColumnWidthChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles DetailSpread.ColumnWidthChanged
        '【列幅が縮小しすぎた場合】列幅を最小値に戻す（最小は５とする）
        With spd1_Main
            For Each l_obj As FarPoint.Win.Spread.ColumnWidthChangeExtents In e.ColumnList
                For l_i As Integer = l_obj.FirstColumn To l_obj.LastColumn
                    With .Columns.Item(l_i)
                        If .Visible = True Then
                            If .Width < C_DISPCOL_WIDTH_MIN Then .Width = C_DISPCOL_WIDTH_MIN
                        End If
                    End With
                Next l_i
            Next l_obj
        End With
    End Sub

    ''' <summary>
    ''' Handling Enter stops the spread's own Enter action and takes the current selection instead,
    ''' but only while btnCopy is enabled.
    ''' </summary>
    Private Sub spd1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DetailSpread.KeyDown
        If e.KeyCode = Keys.Enter AndAlso Me.btnCopy.Enabled Then
            e.Handled = True
            Me.SelectData()
        End If
    End Sub

#End Region

#Region "フッタボタン処理"

    '----------------------------------------------------------------------
    ' 全選択ボタンクリック処理
    '----------------------------------------------------------------------
    Private Sub btnAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAll.Click
        SelectRowsAllOrNone(True)
        ' Focus returns to the spread so that a following Enter reaches spd1_KeyDown and copies
        ' the rows.
        DetailSpread.Focus()
    End Sub

    '----------------------------------------------------------------------
    ' 全解除ボタンクリック処理
    '----------------------------------------------------------------------
    Private Sub btnNone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNone.Click
        SelectRowsAllOrNone(False)
    End Sub

    '----------------------------------------------------------------------
    ' 選択ボタンクリック処理
    '----------------------------------------------------------------------
    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Me.SelectData()
    End Sub

    '----------------------------------------------------------------------
    ' キャンセルボタンクリック処理
    '----------------------------------------------------------------------
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' DialogResult is set before Close so the caller sees Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

#End Region

#Region "初期設定"

    '----------------------------------------------------------------------
    ' スプレッド名前付きセルスタイルの設定
    '----------------------------------------------------------------------
    Private Function SpdMakeNamedStyle(ByRef PO_ErrMsg As String) As Integer

        ' Starts as PROGRAM_ERROR and becomes NORMAL_END only after every style is added. The
        ' first failed add jumps to the exit with the callee's message left in PO_ErrMsg. These
        ' style names must exist before SpdSetStyle refers to them.
        Dim intRtn As Integer = Pub.RtnCode.PROGRAM_ERROR
        Dim intRet2 As Integer

        Try
            PO_ErrMsg = ""

            ' The three text styles differ only in horizontal alignment (left, center, right).
            ' Each has a length of 255.
            intRet2 = SpdComm.AddNamedStyle_Text(DetailSpread, C_STYLENAME_TEXT, PO_ErrMsg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center)
            If intRet2 <> Pub.RtnCode.NORMAL_END Then GoTo SpdMakeNamedStyle_Exit

            intRet2 = SpdComm.AddNamedStyle_Text(DetailSpread, C_STYLENAME_TEXT_MID, PO_ErrMsg, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center)
            If intRet2 <> Pub.RtnCode.NORMAL_END Then GoTo SpdMakeNamedStyle_Exit

            intRet2 = SpdComm.AddNamedStyle_Text(DetailSpread, C_STYLENAME_TEXT_RIGHT, PO_ErrMsg, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center)
            If intRet2 <> Pub.RtnCode.NORMAL_END Then GoTo SpdMakeNamedStyle_Exit

            ' Amounts: 0 decimals, ±99,999,999,999. The integer style below allows ±999,999,999.
            ' Quantity and unit price take their decimals from FK01. Both
            ' foreign-currency styles use a fixed 4 decimals.
            intRet2 = SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_KIN, 0, -99999999999.0, 99999999999.0, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.Yes)
            If intRet2 <> Pub.RtnCode.NORMAL_END Then GoTo SpdMakeNamedStyle_Exit

            ' Apart from the narrower range, this call differs from the KIN style only in its
            ' sixth argument, False instead of True.
            intRet2 = SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_INTEGER, 0, -999999999.0, 999999999.0, False, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.Yes)
            If intRet2 <> Pub.RtnCode.NORMAL_END Then GoTo SpdMakeNamedStyle_Exit

            intRet2 = SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, -9999999.0, 9999999.0, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.Yes)
            If intRet2 <> Pub.RtnCode.NORMAL_END Then GoTo SpdMakeNamedStyle_Exit

            intRet2 = SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, -999999999.0, 999999999.0, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.Yes)
            If intRet2 <> Pub.RtnCode.NORMAL_END Then GoTo SpdMakeNamedStyle_Exit

            intRet2 = SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_GAI_TANKA, 4, -999999999.0, 999999999.0, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.Yes)
            If intRet2 <> Pub.RtnCode.NORMAL_END Then GoTo SpdMakeNamedStyle_Exit

            intRet2 = SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_GAI_KIN, 4, -99999999999.0, 99999999999.0, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.Yes)
            If intRet2 <> Pub.RtnCode.NORMAL_END Then GoTo SpdMakeNamedStyle_Exit

            intRtn = Pub.RtnCode.NORMAL_END

        Catch ex As Exception
            Dim objStack As New StackTrace()
            Dim objFrame As StackFrame = objStack.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objFrame.GetMethod().ReflectedType.ToString & vbCrLf & _
                        objFrame.GetMethod().Name
        End Try

SpdMakeNamedStyle_Exit:
        Return intRtn
    End Function

    '----------------------------------------------------------------------
    ' スプレッドスタイル設定
    '----------------------------------------------------------------------
    Private Function SpdSetStyle(ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer = Pub.RtnCode.PROGRAM_ERROR

        Try
            PO_ErrMsg = ""

            ' The first three columns are addressed through colIdx. Columns 3 to 10 use literal
            ' positions, so reordering the grid means updating these numbers too. Columns 5 to 9
            ' get the quantity, unit price, amount and the two foreign-currency styles, in that
            ' order.
            With spd1_Main
                .Columns(colIdx.colIdx_HIDE_DETAIL_ID).StyleName = C_STYLENAME_INTEGER       '非表示：内部伝票明細ＩＤ
                .Columns(colIdx.colIdx_NO).StyleName = C_STYLENAME_TEXT_MID                 '番号
                .Columns(colIdx.colIdx_HINMEI_RYK).StyleName = C_STYLENAME_TEXT             '【見出し】品名
                .Columns(3).StyleName = C_STYLENAME_TEXT
                .Columns(4).StyleName = C_STYLENAME_TEXT
                .Columns(5).StyleName = C_STYLENAME_SUR
                .Columns(6).StyleName = C_STYLENAME_TANKA
                .Columns(7).StyleName = C_STYLENAME_KIN
                .Columns(8).StyleName = C_STYLENAME_GAI_TANKA
                .Columns(9).StyleName = C_STYLENAME_GAI_KIN
                .Columns(10).StyleName = C_STYLENAME_TEXT
            End With

            intRtn = Pub.RtnCode.NORMAL_END
        Catch ex As Exception
            Dim objStack As New StackTrace()
            Dim objFrame As StackFrame = objStack.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objFrame.GetMethod().ReflectedType.ToString & vbCrLf & _
                        objFrame.GetMethod().Name
        End Try

SpdSetStyle_Exit:
        Return intRtn
    End Function

    '----------------------------------------------------------------------
    ' 入力項目のフォーマット設定（汎用）
    '----------------------------------------------------------------------
    Private Sub SetNrmCtlProperty()

        ' txtMitNo, OrderNoBox and txtHtuNo share the FK01 document-number format and IME mode,
        ' with a limit of 9 characters.
        With txtMitNo
            .Format = FK01.gusrEditerCharSet_DenNo.Format
            .ImeMode = FK01.gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9            '全角9文字
        End With

        With OrderNoBox
            .Format = FK01.gusrEditerCharSet_DenNo.Format
            .ImeMode = FK01.gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9            '全角9文字
        End With

        With txtHtuNo
            .Format = FK01.gusrEditerCharSet_DenNo.Format
            .ImeMode = FK01.gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9            '全角9文字
        End With

        '子コントロールのAllowDrop = Trueに設定
        Call InitChildCtrlAllowDrop(pnlJoken)

    End Sub

    ''' <summary>
    ''' 子コントロールのAllowDrop = Trueに設定
    ''' </summary>
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Windows.Forms.Control)
        Dim i As Integer

        For i = 0 To PI_Container.Length - 1
            For Each l_obj As Windows.Forms.Control In PI_Container(i).Controls
                'ドラッグ＆ドロップ対応
                Select Case True
                    Case TypeOf l_obj Is Ctl_GcColorText
                        ' AndAlso stops Item(0) from being read when the SideButtons collection is
                        ' empty.
                        If CType(l_obj, Ctl_GcColorText).SideButtons.Count > 0 AndAlso _
                                CType(l_obj, Ctl_GcColorText).SideButtons.Item(0).Visible <> ButtonVisibility.NotShown Then
                            CType(l_obj, Ctl_GcColorText).DropDown.AllowDrop = True
                        End If

                    Case TypeOf l_obj Is Windows.Forms.Panel, TypeOf l_obj Is Windows.Forms.GroupBox
                        '子コントロールが存在する場合再起呼び出し
                        If l_obj.HasChildren = True Then Call InitChildCtrlAllowDrop(l_obj)

                End Select
            Next l_obj
        Next

    End Sub

    '----------------------------------------------------------------------
    ' ショートカットキーの設定
    '----------------------------------------------------------------------
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer

        ' Each box is added to the name list and registered on its own first. The form-wide
        ' SetShortcuts call then receives the full list of input controls.
        Dim intRtn As Integer = Pub.RtnCode.PROGRAM_ERROR
        Dim PL_ControlNames As New System.Collections.Generic.List(Of String)

        Try
            PO_ErrMsg = ""

            PL_ControlNames.Clear()

            '注意：　ここで入力域として指定されていないコントロールは予め無効にしておくこと
            Call PL_ControlNames.Add(txtMitNo.Name)
            Call CtlDef.SetShortcuts_Control(txtMitNo, GcShortcut1, Nothing, False)
            Call PL_ControlNames.Add(OrderNoBox.Name)
            Call CtlDef.SetShortcuts_Control(OrderNoBox, GcShortcut1, Nothing, False)
            Call PL_ControlNames.Add(txtUriNo.Name)
            Call CtlDef.SetShortcuts_Control(txtUriNo, GcShortcut1, Nothing, False)
            Call PL_ControlNames.Add(txtHtuNo.Name)
            Call CtlDef.SetShortcuts_Control(txtHtuNo, GcShortcut1, Nothing, False)
            Call PL_ControlNames.Add(txtSirNo.Name)
            Call CtlDef.SetShortcuts_Control(txtSirNo, GcShortcut1, Nothing, False)

            Call CtlDef.SetShortcuts(Me, GcShortcut1, PL_ControlNames.ToArray, True)

            intRtn = Pub.RtnCode.NORMAL_END
        Catch ex As Exception
            Dim objStack As New StackTrace()
            Dim objFrame As StackFrame = objStack.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objFrame.GetMethod().ReflectedType.ToString & vbCrLf & _
                        objFrame.GetMethod().Name
        End Try

SetShortcutsAll_Exit:
        Return intRtn
    End Function

    '----------------------------------------------------------------------
    ' 列幅設定を復元する
    '----------------------------------------------------------------------
    Private Sub RestoreColWidth()
        ' For each of columns 0 to 10 that is visible, reads a key such as "ColWidth_colIdx_NO"
        ' (the colIdx member name) from the section named after the form. Only numeric values at
        ' or above C_DISPCOL_WIDTH_MIN replace the designer width. A missing key, text such as
        ' "abc" or a value below the minimum leaves the width unchanged.
        Dim strErrInf As String = ""
        Dim strValue As String = ""

        Try
            Dim intIdx As Integer

            '列幅の復元
            For intIdx = 0 To 10
                With spd1_Main.Columns(intIdx)
                    If .Visible = True Then
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidth_" & CType(intIdx, colIdx).ToString() _
                                        , strValue) = 0 Then

                            If IsNumeric(strValue) = True Then
                                ' CInt rounds a decimal string such as "12.6" to 13. A numeric
                                ' string too large for Integer throws, and the Catch shows that as
                                ' a message.
                                If CInt(strValue) >= C_DISPCOL_WIDTH_MIN Then
                                    .Width = CInt(strValue)
                                End If
                            End If
                        End If
                    End If
                End With
            Next

        Catch ex As Exception
            Dim objStack As New StackTrace()
            Dim objFrame As StackFrame = objStack.GetFrame(0)

            strErrInf = ex.Message & vbCrLf & vbCrLf & _
                        objFrame.GetMethod().ReflectedType.ToString & vbCrLf & _
                        objFrame.GetMethod().Name

        Finally
            If strErrInf <> "" Then
                MessageBox.Show(strErrInf, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '----------------------------------------------------------------------
    ' 列幅設定を記録する
    '----------------------------------------------------------------------
    Private Sub SaveColWidth()

        ' Writes all 11 widths, hidden columns included, under the same key names that
        ' RestoreColWidth reads. Hidden columns are skipped on restore, so their saved width is
        ' not applied while they stay hidden. There is no error handling here, so a failure in
        ' Com05_IniSet reaches the caller.
        Dim intIdx As Integer

        '列幅の保存
        For intIdx = 0 To 10
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidth_" & CType(intIdx, colIdx).ToString() _
                                        , CStr(spd1_Main.Columns(intIdx).Width))
        Next

    End Sub

    '----------------------------------------------------------------------
    ' 条件項目の初期化
    '----------------------------------------------------------------------
    Private Sub InitJoken()

        Dim strErrInf As String = ""

        Try

            ' Each box's Modified flag is cleared along with its text, so the next Validating does
            ' not run a lookup on a blank box.
            txtMitNo.Text = ""
            txtMitNo.Modified = False
            OrderNoBox.Text = ""
            OrderNoBox.Modified = False
            txtUriNo.Text = ""
            txtUriNo.Modified = False
            txtHtuNo.Text = ""
            txtHtuNo.Modified = False
            txtSirNo.Text = ""
            txtSirNo.Modified = False

            m_Target.Initialize()

        Catch ex As Exception
            Dim objStack As New StackTrace()
            Dim objFrame As StackFrame = objStack.GetFrame(0)

            strErrInf = ex.Message & vbCrLf & vbCrLf & _
                        objFrame.GetMethod().ReflectedType.ToString & vbCrLf & _
                        objFrame.GetMethod().Name

        Finally
            If strErrInf <> "" Then
                MessageBox.Show(strErrInf, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "データ表示"

    '----------------------------------------------------------------------
    ' 見積データを検索  
    '----------------------------------------------------------------------
    Private Function ShowSansyoForMitNo(ByVal PI_DataLst As System.Collections.Generic.List(Of CLS_D01_Mit.gtypMitHd), ByRef PO_SelIdx As Integer) As Integer

        ' Fills an eight-column FK05 picker with the estimate headers and shows it. Returns
        ' NORMAL_END only when FK05.ShowSansyo does. Otherwise, or on an exception (which it
        ' reports itself), it returns PROGRAM_ERROR.
        Dim intRtn As Integer = Pub.RtnCode.PROGRAM_ERROR
        Dim strErrInf As String = ""

        Dim CH_Styles As New FK05.gtypFK05ColStyles
        Dim PL_Data As New System.Collections.Generic.List(Of FK05.gtypFK05Data)
        Dim CH_Data As New FK05.gtypFK05Data


        Try

            ' PO_SelIdx is reset first, so unless the picker writes another index, the caller
            ' falls back to row 0.
            PO_SelIdx = 0

            '横幅基本プロパティのセットアップ
            CH_Styles.Initialize()
            ' Freezes the first three columns, which are the hidden ID, the estimate number and
            ' the date.
            CH_Styles.FrozenColCnt = 3          '凍結列数の設定

            '***** デリゲート型のWidth設定　パターン *****
            '(見出し、幅、見出しAlign、項目Align)+n
            With CH_Styles.Col_0    '見積データNo
                .Title = "見積データNo"
                .HAlign = CellHorizontalAlignment.Right
                ' Column 0 is marked visible but has zero width. It carries MDATA_NO in each row
                ' without showing it to the user.
                .Width = 0
                .Visible = True
            End With

            With CH_Styles.Col_1    '見積No
                .Title = "見積No"
                .HAlign = CellHorizontalAlignment.Right
                .Width = 70
                .Visible = True
            End With

            With CH_Styles.Col_2     '見積日
                .Title = "見積日"
                .HAlign = CellHorizontalAlignment.Center
                .Width = 80
                .Visible = True
            End With

            With CH_Styles.Col_3     '状況
                .Title = "状況"
                .HAlign = CellHorizontalAlignment.Center
                .Width = 40
                .Visible = True
            End With

            With CH_Styles.Col_4     '件名
                .Title = "件名"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 200
                .Visible = True
            End With

            With CH_Styles.Col_5     '得意先名１
                .Title = "得意先名１"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With

            With CH_Styles.Col_6     '納入先名１
                .Title = "納入先名１"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With

            With CH_Styles.Col_7     '担当者略名
                .Title = "担当者略名"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 80
                .Visible = True
            End With

            With PL_Data
                .Clear()

                Dim intIdx As Integer

                For intIdx = 0 To PI_DataLst.Count - 1
                    With CH_Data
                        .Initialize()
                        .Fld_0 = CStr(PI_DataLst(intIdx).MDATA_NO)      '内部ＩＤ（非表示）
                        .Fld_1 = PI_DataLst(intIdx).MIT_NO              '見積No
                        .Fld_2 = PI_DataLst(intIdx).DEN_YMD             '見積日
                        ' Only an 8-character value is converted to the SLASH_YMD form. Any other
                        ' length is shown as stored.
                        If .Fld_2.Length = 8 Then    'ソート対応
                            .Fld_2 = Com06.ToYMDFormat(.Fld_2, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                        End If
                        ' States other than the three listed leave Fld_3 at whatever Initialize
                        ' set.
                        Select Case PI_DataLst(intIdx).MIT_STATE        '状況
                            Case FKDef.genmMitState.Mitumori
                                .Fld_3 = "見積"
                            Case FKDef.genmMitState.Sittyu
                                .Fld_3 = "失注"
                            Case FKDef.genmMitState.KariMitumori
                                .Fld_3 = "仮見積"
                        End Select
                        .Fld_4 = PI_DataLst(intIdx).KENMEI              '件名
                        .Fld_5 = PI_DataLst(intIdx).TOKSK_NM1           '得意先名１
                        .Fld_6 = PI_DataLst(intIdx).NOUNYU_NM1          '納入名先１
                        .Fld_7 = PI_DataLst(intIdx).TAN_RM              '担当者略名

                        PL_Data.Add(CH_Data)
                    End With
                Next

            End With

            ' The picker gets the rows in the same order as PI_DataLst, so the index it returns
            ' also indexes the caller's header list.
            If FK05.ShowSansyo(Me, "見積No", CH_Styles, PL_Data, PO_SelIdx) = Pub.RtnCode.NORMAL_END Then

                intRtn = Pub.RtnCode.NORMAL_END

            End If


        Catch ex As Exception
            Dim objStack As New StackTrace()
            Dim objFrame As StackFrame = objStack.GetFrame(0)

            strErrInf = ex.Message & vbCrLf & vbCrLf & _
                        objFrame.GetMethod().ReflectedType.ToString & vbCrLf & _
                        objFrame.GetMethod().Name

        Finally
            If strErrInf <> "" Then
                MessageBox.Show(strErrInf, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return intRtn

    End Function

#End Region

End Class
