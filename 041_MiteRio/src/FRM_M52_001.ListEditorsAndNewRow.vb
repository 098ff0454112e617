' Drives in-grid editing of the spdMaster sheet. SetEditor picks one shared GrapeCity editor
' control for the current cell (m_curRow, m_curCol) and configures it from the matching
' detail-form field. HideEditor commits and hides that editor, and CellUpdateFromEditor writes its
' value back into the cell and into any paired key, name or reading column. The field m_curEditor
' carries the chosen editor between these calls and is Nothing when no editor applies. A committed
' change flags the row, recolours its header and switches the form to ItiranChanged mode; on the
' last row it also calls SpdAddRow, which appends a row with default styles and values, while
' SetLineBackColor reapplies the locked or unlocked look of one row.
Imports GrapeCity.Win.Editors

Partial Friend Class FRM_M52_001
    Inherits FRM_COM01_001

#Region " 定数部 "

    '↓2014/01/23 ADD START
    'スプレッドの列の位置が挿入、削除元になりにくいようにスタイル名を取得し
    'スプレッドの列によってスタイルを設定するように変更
    '========================スタイル LIST========================
    'デフォルトスタイル　

    '=============================================================

#End Region

#Region " 変数部 "

#End Region

#Region " Private メソッド "

#Region " エディタのフォーカス処理 "

    ''' <summary>
    ''' 入力エディタセット
    ''' </summary>
    ''' <remarks>
    ''' スプレッドもしくは行追加・削除ボタンからカレントセル情報を貰って、
    ''' 処理列に該当する入力エディタを開き、値のセットをする
    ''' </remarks>
    Private Sub SetEditor()

        With Me.spdMaster 'メインスプレッドをアクティブに。イベントから呼んでるけど一応
            ' A cell that SpdComm reports as not editable gets no editor, and clearing m_curEditor
            ' makes HideEditor and CellUpdateFromEditor do nothing for it later.
            If Not SpdComm.GetCellState_Editable(.ActiveSheet, m_curRow, m_curCol) Then
                m_curEditor = Nothing
                Exit Sub
            End If
        End With

        ' Each case picks a shared editor by column index. For text and number columns it copies
        ' MaxLength, ImeMode and Format (or digit counts and range) from the detail field for the
        ' same item, so one grid editor enforces that item's input rules. Several columns reuse
        ' the same editor control, so its settings are rewritten on every call before it is shown.
        Select Case m_curCol
            Case 3 'ITEM_SKU
                ' Column 3 gets an editor only while column 105 of the same row is empty; any text
                ' there leaves the cell without an editor.
                If Me.spdMaster.ActiveSheet.Cells(m_curRow, 105).Text = "" Then
                    m_curEditor = Me.txtItiranCd
                Else
                    m_curEditor = Nothing
                End If
            Case 4 'ITEM_NAME_1
                With Me.txtNm1
                    Me.txtItiranStr.MaxLength = .MaxLength
                    Me.txtItiranStr.ImeMode = .ImeMode
                    Me.txtItiranStr.Format = .Format
                End With
                m_curEditor = Me.txtItiranStr
                ' txtItiranKm is emptied, and the IME reading of what is typed into txtItiranStr
                ' is appended to it. CellUpdateFromEditor later writes this reading into column 6
                ' when column 4 changes. Only this case sets up the reading output.
                Me.txtItiranKm.Text = ""
                Me.ImeComp.SetReadingStringOutput(Me.txtItiranStr, New ReadingStringOutput(Me.txtItiranKm, ReadingStringOutputMode.Append))
            Case 5 'ITEM_NAME_2
                With Me.txtNm2
                    Me.txtItiranStr.MaxLength = .MaxLength
                    Me.txtItiranStr.ImeMode = .ImeMode
                    Me.txtItiranStr.Format = .Format
                End With
                m_curEditor = Me.txtItiranStr
            Case 6 'KANA
                With Me.txtKm
                    Me.txtItiranStr.MaxLength = .MaxLength
                    Me.txtItiranStr.ImeMode = .ImeMode
                    Me.txtItiranStr.Format = .Format
                End With
                m_curEditor = Me.txtItiranStr
            Case 7 'REMARKS
                With Me.txtRm
                    Me.txtItiranStr.MaxLength = .MaxLength
                    Me.txtItiranStr.ImeMode = .ImeMode
                    Me.txtItiranStr.Format = .Format
                End With
                m_curEditor = Me.txtItiranStr
            Case 8 'UNIT_NAME
                ' Unit-name columns 8 and 76 use cboItiranTaniNm without a list refresh. On
                ' commit, its text is stored in the column itself rather than in a key column.
                m_curEditor = Me.cboItiranTaniNm
            Case 10 '事業区分
                ' SetItiranCboList fills cboItiranCombo for this row and column before it is
                ' shown. On commit, the selected item's Tag goes to the column on the left, here
                ' column 9.
                Call SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = Me.cboItiranCombo
            Case 11 'JANコード
                With Me.txtJanCd
                    Me.txtItiranStr.MaxLength = .MaxLength
                    Me.txtItiranStr.ImeMode = .ImeMode
                    Me.txtItiranStr.Format = .Format
                End With
                m_curEditor = Me.txtItiranStr
            Case 14 '倉庫マスタ
                ' orgTargetMaster selects the master type txtItiranMstCd works with. The same
                ' control serves columns 14, 16 to 26, 28, 71 and 73, so it is reset on every
                ' call. On commit, CdCheck runs and m_Rm is written to the next column, here 15.
                Me.txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Souko
                m_curEditor = Me.txtItiranMstCd
            Case 38, 40 '消費税
                Call SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = Me.cboItiranCombo
            Case 16 '品区分マスタ1
                Me.txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr1
                m_curEditor = Me.txtItiranMstCd
            Case 18 '品区分マスタ2
                Me.txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr2
                m_curEditor = Me.txtItiranMstCd
            Case 20 '品区分マスタ3
                Me.txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr3
                m_curEditor = Me.txtItiranMstCd
            Case 22 '品区分マスタ4
                Me.txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr4
                m_curEditor = Me.txtItiranMstCd
            Case 24 '品区分マスタ5
                Me.txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr5
                m_curEditor = Me.txtItiranMstCd
            Case 26 '品区分マスタ6
                Me.txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr6
                m_curEditor = Me.txtItiranMstCd
            Case 28 '通貨
                Me.txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tuka
                m_curEditor = Me.txtItiranMstCd
            Case 30 '奉行仮勘定科目
                With Me.txtBugyoKariKmk
                    Me.txtItiranBugyoKmk.MaxLength = .MaxLength
                    Me.txtItiranBugyoKmk.ImeMode = .ImeMode
                    Me.txtItiranBugyoKmk.Format = .Format
                End With
                m_curEditor = Me.txtItiranBugyoKmk
            Case 31 '弥生仮勘定科目
                ' Column 31 configures txtItiranYayoiHjo, the same control column 35 uses, from
                ' txtYayoiKariKmk; because every call rewrites its settings, the configuration
                ' from the latest call applies.
                With Me.txtYayoiKariKmk
                    Me.txtItiranYayoiHjo.MaxLength = .MaxLength
                    Me.txtItiranYayoiHjo.ImeMode = .ImeMode
                    Me.txtItiranYayoiHjo.Format = .Format
                End With
                m_curEditor = Me.txtItiranYayoiHjo
            Case 32 '大臣仮勘定科目
                With Me.txtDaijinKariKmk
                    Me.txtItiranDaijinKmk.MaxLength = .MaxLength
                    Me.txtItiranDaijinKmk.ImeMode = .ImeMode
                    Me.txtItiranDaijinKmk.Format = .Format
                End With
                m_curEditor = Me.txtItiranDaijinKmk
            Case 34 '奉行仮勘定補助
                With Me.txtBugyoKariHjo
                    Me.txtItiranBugyoHjo.MaxLength = .MaxLength
                    Me.txtItiranBugyoHjo.ImeMode = .ImeMode
                    Me.txtItiranBugyoHjo.Format = .Format
                End With
                m_curEditor = Me.txtItiranBugyoHjo
            Case 35 '弥生仮勘定補助
                With Me.txtYayoiKariHjo
                    Me.txtItiranYayoiHjo.MaxLength = .MaxLength
                    Me.txtItiranYayoiHjo.ImeMode = .ImeMode
                    Me.txtItiranYayoiHjo.Format = .Format
                End With
                m_curEditor = Me.txtItiranYayoiHjo
            Case 36 '大臣仮勘定補助
                With Me.txtDaijinKariHjo
                    Me.txtItiranDaijinHjo.MaxLength = .MaxLength
                    Me.txtItiranDaijinHjo.ImeMode = .ImeMode
                    Me.txtItiranDaijinHjo.Format = .Format
                End With
                m_curEditor = Me.txtItiranDaijinHjo
            Case 42, 44, 46, 48, 50, 52 '取崩VIEW 取崩 取崩BIG 取崩HC 取崩改良 取崩CB
                'コンボボックス
                Call SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = Me.cboItiranCombo
            Case 53, 54, 55, 56, 57 '品区分1～5
                With Me.txtHinKbn1 'スタイルスプレッド情報引っ張ればいいんだけど
                    Me.txtItiranStr.MaxLength = .MaxLength
                    Me.txtItiranStr.ImeMode = .ImeMode
                    Me.txtItiranStr.Format = .Format
                End With
                m_curEditor = Me.txtItiranStr
            Case 75 '単位仕入
                With Me.txtTaniJur
                    ' SetInputFields copies the integer and decimal digit counts, and
                    ' orgMaxValue/orgMinValue copy the allowed range, so txtItiranNum accepts what
                    ' txtTaniJur would.
                    Me.txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                    Me.txtItiranNum.orgMaxValue = .orgMaxValue
                    Me.txtItiranNum.orgMinValue = .orgMinValue
                End With
                m_curEditor = Me.txtItiranNum
            Case 76 '単位
                m_curEditor = Me.cboItiranTaniNm
            Case 77 '入数
                With Me.txtHiriSur
                    Me.txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                    Me.txtItiranNum.orgMaxValue = .orgMaxValue
                    Me.txtItiranNum.orgMinValue = .orgMinValue
                End With
                m_curEditor = Me.txtItiranNum
            Case 78 '発注ロット
                With Me.txtHatuLotto
                    Me.txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                    Me.txtItiranNum.orgMaxValue = .orgMaxValue
                    Me.txtItiranNum.orgMinValue = .orgMinValue
                End With
                m_curEditor = Me.txtItiranNum
            Case 79 '標準リードタイム
                With Me.txtLeadTime
                    Me.txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                    Me.txtItiranNum.orgMaxValue = .orgMaxValue
                    Me.txtItiranNum.orgMinValue = .orgMinValue
                End With
                m_curEditor = Me.txtItiranNum
            Case 13, 59, 61, 63, 65, 67, 70 '在庫要否 金額端数 掛率 棚卸方法 原価方法 予定数量率利用有無 単価フラグ
                'コンボボックス
                Call SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = Me.cboItiranCombo
            Case 68 '予定数量率
                With Me.txtYoteiSur
                    Me.txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                    Me.txtItiranNum.orgMaxValue = .orgMaxValue
                    Me.txtItiranNum.orgMinValue = .orgMinValue
                End With
                m_curEditor = Me.txtItiranNum
            Case 71 '得意先マスタ
                Me.txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
                m_curEditor = Me.txtItiranMstCd
            Case 73 '仕入先マスタ
                Me.txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk
                m_curEditor = Me.txtItiranMstCd
            Case 80, 81, 82, 83, 84, 85, 86, 87, 88, 89, 90, 91, 92, 93, 94, 95, 96, 97 '価格系
                With Me.txtHgenTnkNuki
                    ' All eighteen price columns, 80 to 97, share the digit limits and range of
                    ' txtHgenTnkNuki.
                    Me.txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                    Me.txtItiranNum.orgMaxValue = .orgMaxValue
                    Me.txtItiranNum.orgMinValue = .orgMinValue
                End With
                m_curEditor = Me.txtItiranNum
            Case 98 '備考
                With Me.txtBikou
                    Me.txtItiranStr.MaxLength = .MaxLength
                    Me.txtItiranStr.ImeMode = .ImeMode
                    Me.txtItiranStr.Format = .Format
                End With
                m_curEditor = Me.txtItiranStr
            Case 99 '備考2
                With Me.txtBikou2
                    Me.txtItiranStr.MaxLength = .MaxLength
                    Me.txtItiranStr.ImeMode = .ImeMode
                    Me.txtItiranStr.Format = .Format
                End With
                m_curEditor = Me.txtItiranStr
            Case 100 '備考3
                With Me.txtBikou3
                    Me.txtItiranStr.MaxLength = .MaxLength
                    Me.txtItiranStr.ImeMode = .ImeMode
                    Me.txtItiranStr.Format = .Format
                End With
                m_curEditor = Me.txtItiranStr
            Case 101 '画像パス
                With Me.txtGazoPath
                    Me.txtItiranStr.MaxLength = .MaxLength
                    Me.txtItiranStr.ImeMode = .ImeMode
                    Me.txtItiranStr.Format = .Format
                End With
                m_curEditor = Me.txtItiranStr
            Case 103 '使用区分
                'コンボボックス
                Call SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = Me.cboItiranCombo
            ' Checkbox columns 29 and 33 assign nothing, so m_curEditor keeps whatever value it
            ' held when SetEditor was entered.
            Case 29, 33 'チェックボックス
            Case Else
                m_curEditor = Nothing
                Exit Sub
        End Select

    End Sub
    '↑2014/01/23 ADD E N D

    ''' <summary>
    ''' 表示していたエディタを隠す
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        ' strMSG stays empty unless an exception is caught. The Finally block shows it in a
        ' message box, so errors are reported to the user and not rethrown.
        Dim strMSG As String = ""   'エラーメッセージ

        Try

            ' With no editor open there is nothing to commit. Exit Try still runs Finally, which
            ' shows nothing because strMSG is empty.
            If Me.m_curEditor Is Nothing Then Exit Try

            'セルにデータ反映
            Call CellUpdateFromEditor()
            ' The value is committed first, while m_curEditor still points at the editor, and
            ' focus then moves to the grid before Hide. Focus reaches spdMaster at this line
            ' whatever PI_SpdFocus is, so the flag only decides whether the assignment is repeated
            ' after hiding.
            Me.ActiveControl = Me.spdMaster
            m_curEditor.Hide()
            If PI_SpdFocus Then
                Me.ActiveControl = Me.spdMaster
            End If

            ' Clearing m_curEditor turns a repeated HideEditor or CellUpdateFromEditor call into a
            ' no-op until SetEditor chooses a new editor.
            m_curEditor = Nothing

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the method that created it, so the message names this
            ' method and its declaring type after the exception text.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)

            strMSG = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                sf.GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                sf.GetMethod.Name

        Finally
            If strMSG <> "" Then
                System.Windows.Forms.MessageBox.Show(strMSG, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' 入力エディタからの値をスプレッド行にセット
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CellUpdateFromEditor()
        Dim strMSG As String = ""   'エラーメッセージ
        ' chgFlg is set only when the cell really differs from the editor. The row flag, header
        ' colour, row append and mode change further down all depend on it.
        Dim chgFlg As Boolean = False   '該当行データに更新があってフラグON

        Try
            If Me.m_curEditor Is Nothing Then Exit Try

            '最後にアクティブだったコントロールを探してくれないので、
            '片っ端から最後に移す
            ActiveControl = Me.txtRm
            ActiveControl = Me.m_curEditor

            With Me.spdMaster.ActiveSheet   'スプレッドの入力処理行を更新するかどうか = chgFlg
                'フォーカスしたコントロールによって
                If TypeOf Me.m_curEditor Is GcComboBox Then
                    'コンボボックスチェック
                    Dim cbo As GcComboBox

                    ' In this branch m_curEditor is either cboItiranTaniNm or cboItiranCombo, as
                    ' chosen by SetEditor.
                    cbo = Me.m_curEditor

                    'コンボボックス
                    '******************************************************************************
                    If Me.m_curCol = 8 Or Me.m_curCol = 76 Then
                        ' Unit-name columns compare and store the trimmed combo text in the column
                        ' itself, since they have no key column.
                        If .Cells(Me.m_curRow, m_curCol).Text <> Trim(cbo.Text) Then
                            'データセット
                            chgFlg = True
                            .Cells(Me.m_curRow, Me.m_curCol).Text = Trim(Me.m_curEditor.Text)
                        End If
                    Else
                        ' Other combo columns keep the item key in the column to the left and the
                        ' display text in the current one, and the key, not the text, decides
                        ' whether a change happened. Example: after SpdAddRow, column 12 holds
                        ' "1"; choosing an item with Tag "0" in column 13 writes "0" to column 12
                        ' and the item's text to column 13. With no selected item, reading
                        ' SelectedItem.Tag raises an exception, which the Catch below turns into a
                        ' message.
                        If .Cells(Me.m_curRow, Me.m_curCol - 1).Text <> CType(cbo.SelectedItem.Tag, String) Then
                            'データセット
                            chgFlg = True
                            .Cells(Me.m_curRow, Me.m_curCol).Text = Trim(Me.m_curEditor.Text)
                            .Cells(Me.m_curRow, Me.m_curCol - 1).Text = CType(cbo.SelectedItem.Tag, String)
                        End If
                    End If
                    '******************************************************************************

                ElseIf TypeOf Me.m_curEditor Is GcNumber Then
                    '数値チェック
                    '******************************************************************************
                    If Replace(Trim(.Cells(Me.m_curRow, Me.m_curCol).Text), ",", "") <> Trim(Me.m_curEditor.Text) Then
                        'データセット
                        chgFlg = True
                        ' The comparison above strips commas from the cell first, so a cell
                        ' showing "1,200" and an editor holding "1200" count as equal and nothing
                        ' is written.
                        .Cells(Me.m_curRow, Me.m_curCol).Text = Trim(Me.m_curEditor.Text)
                    End If
                    '******************************************************************************

                Else
                    '******************************************************************************
                    If Me.m_curEditor.Name = "txtItiranMstCd" Then
                        ' CdCheck runs before the cell is compared and updated, so the m_Rm value
                        ' read further down comes after the check.
                        Me.txtItiranMstCd.CdCheck()
                    End If

                    ' Text editors and the code box compare trimmed cell text with trimmed editor
                    ' text, so leading or trailing spaces alone never count as a change.
                    If Trim(.Cells(Me.m_curRow, Me.m_curCol).Text) <> Trim(Me.m_curEditor.Text) Then
                        'データセット
                        chgFlg = True
                        .Cells(Me.m_curRow, Me.m_curCol).Text = Trim(Me.m_curEditor.Text)

                        ' The short-name column m_rmCol is filled from the new name only when the
                        ' name is non-empty and the short-name cell is blank, so an existing short
                        ' name is never overwritten. txtRm is set as well, keeping the detail
                        ' field in step with the cell.
                        If Me.m_curCol = Me.m_nmCol Then    '商品名１変更なら
                            If Trim(Me.m_curEditor.Text) <> "" And (Trim(.Cells(Me.m_curRow, m_rmCol).Text) = "") Then '商品名１に値があって略名に値がなかったら
                                Me.txtRm.Text = Trim(Me.m_curEditor.Text)
                                .Cells(Me.m_curRow, m_rmCol).Text = Me.txtRm.Text
                            End If
                            ' The reading that the IME collected into txtItiranKm replaces the
                            ' reading in column 6; with no reading collected, column 6 keeps its
                            ' reading.
                            If Me.txtItiranKm.Text = "" Then Me.txtItiranKm.Text = .Cells(Me.m_curRow, 6).Text
                            ' This runs only when the name text actually changed; editing column 4
                            ' without changing its text leaves column 6 as it was.
                            .Cells(Me.m_curRow, 6).Text = Me.txtItiranKm.Text
                        End If

                        ' For master-code columns the name from the code box goes to the column on
                        ' the right; for example, a code in column 71 puts its name in column 72.
                        ' Column 28 is excluded, so its neighbour, checkbox column 29, is not
                        ' overwritten.
                        If Me.m_curEditor.Name = "txtItiranMstCd" AndAlso m_curCol <> 28 Then
                            '次の列に名称転記 通貨は除く
                            .Cells(Me.m_curRow, Me.m_curCol + 1).Value = txtItiranMstCd.m_Rm
                        End If

                    End If
                    '******************************************************************************
                End If

                '******************************************************************************
                If chgFlg Then  '<<該当行データ変更がある場合
                    '変更フラグON
                    .Cells(Me.m_curRow, Me.m_chgCol).Value = "1"
                    ' m_chgCol receives "1" and the row header takes the change colour, marking
                    ' the row as edited.
                    .RowHeader.Rows(Me.m_curRow).BackColor = FK01.gcolorChangeRow

                    ' A committed change in the last row appends another row after it. SpdAddRow
                    ' adds nothing when m_kengenAdd is False, and its return value is not checked
                    ' here.
                    If m_curRow = .RowCount - 1 Then
                        '行追加
                        Call Me.SpdAddRow()
                    End If

                    ' Changes to the SKU column or either name column refresh the name display
                    ' through SetCurrentName.
                    If m_curCol = 3 Or m_curCol = 4 Or m_curCol = 5 Then
                        '商品名表示設定
                        Call Me.SetCurrentName(m_curRow)
                    End If

                    ' The mode switch follows every committed change, after any row has been
                    ' appended.
                    Call Me.SubChangeMode(MyMode.ItiranChanged)
                End If
                '******************************************************************************

            End With

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)

            strMSG = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                sf.GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                sf.GetMethod.Name

        Finally
            If strMSG <> "" Then
                System.Windows.Forms.MessageBox.Show(strMSG, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region

#Region " 表示制御 "

    ''' <summary>
    ''' ロック時のBackColor戻し
    ''' </summary>
    ''' <param name="PI_Row"></param>
    ''' <remarks></remarks>
    Private Sub SetLineBackColor(ByVal PI_Row As Integer)
        Dim strMSG As String = ""   'エラーメッセージ

        Try
            With Me.spdMaster.ActiveSheet
                ' The Boolean value in column 2 decides the row's look. True makes columns 3 to
                ' the last column uneditable and skipped, paints them with spdDeathRowBackColor
                ' and gives the header the change colour.
                If CType(.Cells(PI_Row, 2).Value, Boolean) = True Then
                    'ロックの場合
                    SpdComm.SetCellState(Me.spdMaster.ActiveSheet, PI_Row, 3, PI_Row, .ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
                    .Cells(PI_Row, 3, PI_Row, .ColumnCount - 1).BackColor = SpdComm.spdDeathRowBackColor
                    .RowHeader.Rows(PI_Row).BackColor = FK01.gcolorChangeRow
                Else
                    ' Otherwise SetSpdCellLock restores the row's normal lock state, and a
                    ' negative result means it failed and put its message in strMSG. Exit Sub
                    ' inside Try still runs Finally, so that message is shown.
                    If SetSpdCellLock(PI_Row, PI_Row, strMSG) < 0 Then
                        Exit Sub
                    End If

                End If

            End With

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)

            strMSG = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                sf.GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                sf.GetMethod.Name

        Finally
            If strMSG <> "" Then
                System.Windows.Forms.MessageBox.Show(strMSG, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

#End Region

#Region " スプレッドロウ操作 "

    ''' <summary>
    ''' Appends one row at the end of the sheet, styles it and fills its default values. Returns 0
    ''' on success and also when m_kengenAdd is False, in which case no row is added. Returns -255
    ''' after an exception or a failed SetSpdCellLock, once the message has been shown.
    ''' </summary>
    Private Function SpdAddRow() As Integer
        Dim strMSG As String = ""   'エラーメッセージ
        Dim rtn As Integer = -255

        Try
            '行追加権限が無ければ終了
            If Not m_kengenAdd Then
                Return 0
            End If

            With Me.spdMaster.ActiveSheet
                ' AddRows at index RowCount adds after the last row, so i is the index of the new
                ' row.
                .AddRows(.RowCount, 1)
                Dim i As Integer = .RowCount - 1
                '******************************************************************************
                ' ↓2014/01/23 ADD START

                'スタイルサンプルスプレッド位置スタイルコピー
                'デフォルトスタイル　
                .Cells(i, 2).StyleName = C_STYLENAME_DELCHK 'チェックボックス
                ' Every column from 3 onward first gets the left-aligned text style, and the
                ' assignments after this one override single columns. This line must therefore
                ' stay before them.
                .Cells(i, 3, i, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT '左詰テキスト
                .Cells(i, 75).StyleName = C_STYLENAME_JUR 'JUR系セル
                .Cells(i, 77).StyleName = C_STYLENAME_IRISUR 'IRISUR系セル
                .Cells(i, 68).StyleName = C_STYLENAME_SUR 'SUR系セル
                .Cells(i, 29).StyleName = C_STYLENAME_DELCHK 'チェックボックス
                .Cells(i, 30).StyleName = C_STYLENAME_TEXT_RIGHT '右詰テキスト
                .Cells(i, 32).StyleName = C_STYLENAME_TEXT_RIGHT '右詰テキスト
                .Cells(i, 33).StyleName = C_STYLENAME_DELCHK 'チェックボックス
                .Cells(i, 34).StyleName = C_STYLENAME_TEXT_RIGHT '右詰テキスト
                .Cells(i, 36).StyleName = C_STYLENAME_TEXT_RIGHT '右詰テキスト
                .Cells(i, 78).StyleName = C_STYLENAME_INTEGER '数値のセル(整数)
                .Cells(i, 79).StyleName = C_STYLENAME_INTEGER '数値のセル(整数)
                ' Unlike the other style lines, this one spans rows 0 to the last row, restyling
                ' price columns 80 to 97 on every existing row as well as the new one.
                .Cells(0, 80, .RowCount - 1, 97).StyleName = C_STYLENAME_TANKA '単価のセル
                .Cells(i, 108).StyleName = C_STYLENAME_INTEGER '数値のセル(整数)

                ' Columns 9 and 10 take the Tag and text of cboItiranJigyou's current selection.
                ' If nothing is selected, SelectedItem is Nothing and the exception path returns
                ' -255.
                .Cells(i, 9).Text = CType(Me.cboItiranJigyou.SelectedItem.Tag, String) '事業区分キー 初期値は先頭 後できちんと設定
                .Cells(i, 10).Text = Me.cboItiranJigyou.SelectedItem.Text '事業区分テキスト
                .Cells(i, 11).Text = "" 'JANコード
                Dim val As String
                ' Combo columns are filled in key/display pairs: the key goes to the left column,
                ' and MstDef.GetValListNm turns it into display text from the matching list.
                ' CellUpdateFromEditor reads the key from m_curCol - 1 in the same layout.
                ' Example: column 12 gets "1", and column 13 gets the name listed for "1" in
                ' m_listZaikoYouhi.
                val = CType(1, String)
                .Cells(i, 12).Text = val
                .Cells(i, 13).Text = MstDef.GetValListNm(MDL_M52_Main.m_listZaikoYouhi, val)

                val = "JPY" '通貨
                .Cells(i, 28).Text = val
                .Cells(i, 29).Value = False
                .Cells(i, 33).Value = False
                ' Columns 37 and 39 start from the FK01 defaults gunyKAZEI_URI_CD and
                ' gunyKAZEI_SIR_CD, and each is paired with its display column, 38 and 40.
                val = FK01.gunyKAZEI_URI_CD
                .Cells(i, 37).Text = val
                .Cells(i, 38).Text = MstDef.GetValListNm(MDL_M52_Main.m_listKazeiUri, val)
                val = FK01.gunyKAZEI_SIR_CD
                .Cells(i, 39).Text = val
                .Cells(i, 40).Text = MstDef.GetValListNm(MDL_M52_Main.m_listKazeiSir, val)
                val = CType(0, String)
                .Cells(i, 58).Text = val
                .Cells(i, 59).Text = MstDef.GetValListNm(MDL_M52_Main.m_listKngHsuFl, val)
                val = CType(1, String)  '"1:利用する"
                .Cells(i, 60).Text = val
                .Cells(i, 61).Text = MstDef.GetValListNm(MDL_M52_Main.m_listKakerituYouhi, val)
                val = CType(FK01.gunyTANA_HOU, String) '"1:先入先出法"
                .Cells(i, 62).Text = val
                .Cells(i, 63).Text = MstDef.GetValListNm(MDL_M52_Main.m_listTanaHou, val)
                val = CType(FK01.gunyGENKA_HOU, String) '"1:先入先出法"
                .Cells(i, 64).Text = val
                .Cells(i, 65).Text = MstDef.GetValListNm(MDL_M52_Main.m_listGenkaHou, val)
                val = CType(0, String) '"0:利用しない"
                .Cells(i, 66).Text = val
                .Cells(i, 67).Text = MstDef.GetValListNm(MDL_M52_Main.m_listYoteiSurYouhi, val)
                .Cells(i, 68).Value = 0
                val = CType(0, String) '単価ﾌﾗｸﾞ "1:単価を持つ"   "0:都度入力"
                .Cells(i, 69).Text = val
                .Cells(i, 70).Text = MstDef.GetValListNm(MDL_M52_Main.m_listTankaFl, val)

                ' Numeric columns 75 and 77 to 79 and price columns 80 to 97 start at 0, as column
                ' 68 does above.
                .Cells(i, 75).Value = 0
                .Cells(i, 77).Value = 0
                .Cells(i, 78).Value = 0
                .Cells(i, 79).Value = 0
                .Cells(i, 80).Value = 0
                .Cells(i, 81).Value = 0
                .Cells(i, 82).Value = 0
                .Cells(i, 83).Value = 0
                .Cells(i, 84).Value = 0
                .Cells(i, 85).Value = 0
                .Cells(i, 86).Value = 0
                .Cells(i, 87).Value = 0
                .Cells(i, 88).Value = 0
                .Cells(i, 89).Value = 0
                .Cells(i, 90).Value = 0
                .Cells(i, 91).Value = 0
                .Cells(i, 92).Value = 0
                .Cells(i, 93).Value = 0
                .Cells(i, 94).Value = 0
                .Cells(i, 95).Value = 0
                .Cells(i, 96).Value = 0
                .Cells(i, 97).Value = 0
                val = CType(1, String) '使用区分  1:標準 0:非標準
                .Cells(i, 102).Text = val
                .Cells(i, 103).Text = MstDef.GetValListNm(MDL_M52_Main.m_listSiyoKbn, val)
                .Cells(i, 104).Text = "関係なし"
                '↑2014/01/23 ADD E N D
                '******************************************************************************

                If SetSpdCellLock(i, i, strMSG) < 0 Then
                    ' A failed SetSpdCellLock leaves its message in strMSG. Exit Try skips Return
                    ' 0, so after Finally shows the message the function returns -255 with the row
                    ' already added.
                    Exit Try
                End If

            End With

            Return 0
        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)

            strMSG = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                sf.GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                sf.GetMethod.Name

        Finally
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        ' Reached only after an exception or a failed lock setup, since rtn is never changed from
        ' -255.
        Return rtn

    End Function

#End Region

#End Region

End Class
