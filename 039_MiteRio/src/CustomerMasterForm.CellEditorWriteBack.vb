' Lets one shared floating editor stand in for a cell of the customer master grid, then writes its
' value back into the grid. SetEditor picks the editor from the current column: a string, numeric,
' date, master-code or combo control. It copies each column's input limits from the matching
' detail-form control. HideEditor commits through CellUpdateFromEditor, hides the editor, returns
' focus to spdMaster and clears m_curEditor. CellUpdateFromEditor writes only when the value
' differs, then flags the row, updates dependent columns and switches the form to changed mode.
' All three share m_curRow, m_curCol and m_curEditor, so SetEditor must run before HideEditor for
' the same cell.
Imports GrapeCity.Win.Editors

Partial Public Class CustomerMasterForm
    Inherits FRM_COM01_001

#Region "コントロールのフォーカス制御"
    ''' <summary>
    ''' アクティブなエディタを取得する処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetEditor()

        ' A cell that SpdComm reports as not editable leaves m_curEditor as Nothing, which
        ' HideEditor and CellUpdateFromEditor treat as nothing to commit.
        Dim mEditable As Boolean
        mEditable = SpdComm.GetCellState_Editable(spdMaster.ActiveSheet, m_curRow, m_curCol)

        If mEditable = False Then       ' 入力可能列でない場合
            m_curEditor = Nothing
            Exit Sub
        End If

        '空白区分
        txtItiranStr.AllowSpace = AllowSpace.Both
        'スプレッドの列位置により表示エディタ制御
        Select Case m_curCol
            ' The code column gets an editor only while column 124 of the row is empty; once
            ' column 124 holds text, the code cannot be edited even though the cell state allows
            ' it.
            Case 2
                If spdMaster.ActiveSheet.Cells(m_curRow, 124).Text <> "" Then
                    m_curEditor = Nothing
                Else
                    m_curEditor = txtItiranCd
                End If
            Case 3                                       '名称1
                ' The shared txtItiranStr takes MaxLength, ImeMode and Format from the detail-form
                ' field, so typing in the grid follows the same limits as the form. Every string
                ' case below repeats this pattern with its own source control.
                With txtNm1
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
                ' txtItiranKm is cleared, and the IME reading of what is typed is appended to it
                ' while txtItiranStr is active. When column 3 is written back, that reading is
                ' copied into column 7.
                txtItiranKm.Text = ""
                ImeComp.SetReadingStringOutput(txtItiranStr, New ReadingStringOutput(txtItiranKm, ReadingStringOutputMode.Append))
            Case 4                                      '名称2
                With txtNm2
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
                txtItiranKm.Text = ""
                ImeComp.SetReadingStringOutput(txtItiranStr, New ReadingStringOutput(txtItiranKm, ReadingStringOutputMode.Append))
            Case 5
                m_curEditor = cboItiranKeisyoNm
            Case 6
                With txtRm
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
            Case 7
                With KanaName
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With

                m_curEditor = txtItiranStr
            ' SetItiranCboList fills cboItiranCombo for this row and column before it is shown.
            ' Every column that uses cboItiranCombo calls it first, because the one combo serves
            ' many lists.
            Case 9
                Call SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo
            Case 10
                ' The single txtItiranMstCd is pointed at a different master per column through
                ' orgTargetMaster. On write-back, CdCheck looks the code up against that master
                ' and its name goes into the next column.
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tuka
                txtItiranMstCd.m_SeqSansyoGamen = False
                m_curEditor = txtItiranMstCd
            Case 12                                          '郵便1
                With txtPostNo
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
            Case 13                                         '住所1
                With txtAdr1
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
            Case 14                                         '住所2
                With txtAdr2
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
            Case 15                                         '住所3
                With txtAdr3
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
            Case 16                                         '住所4
                With txtAdr4
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
            Case 17                                          'TEL
                With txtTelno
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
            Case 18                                          'FAX
                With FaxNumber
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
            Case 19          'EMAIL
                With txtMail
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
            Case 20           'URL
                With txtUrl
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
            Case 21         'メモ１
                With txtBikou
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
            Case 22         'メモ2
                With txtBikou2
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
            Case 23         'メモ3
                With txtBikou3
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
            Case 111, 112, 113, 114, 115
                With txtTokskKbn1
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
            Case 27
                Call SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo
            Case 101
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.TokskBnr1
                txtItiranMstCd.m_SeqSansyoGamen = False
                m_curEditor = txtItiranMstCd
            Case 103
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.TokskBnr2
                txtItiranMstCd.m_SeqSansyoGamen = False
                m_curEditor = txtItiranMstCd
            Case 105
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.TokskBnr3
                txtItiranMstCd.m_SeqSansyoGamen = False
                m_curEditor = txtItiranMstCd
            Case 107
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.TokskBnr4
                txtItiranMstCd.m_SeqSansyoGamen = False
                m_curEditor = txtItiranMstCd
            Case 109
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.TokskBnr5
                txtItiranMstCd.m_SeqSansyoGamen = False
                m_curEditor = txtItiranMstCd
            Case 24
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
                txtItiranMstCd.m_SeqSansyoGamen = False
                m_curEditor = txtItiranMstCd
            Case 99
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tiku
                txtItiranMstCd.m_SeqSansyoGamen = False
                m_curEditor = txtItiranMstCd
            Case 38
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Seqsk
                txtItiranMstCd.m_SeqSansyoGamen = False
                m_curEditor = txtItiranMstCd
            Case 39   '入金ｸﾞﾙｰﾌﾟ
                ' Column 39 uses its own combo, which copies ImeMode and MaxLength from the detail
                ' combo. On write-back only its trimmed text is stored, not an item Tag.
                cboItiranNyukinGrpKbn.ImeMode = cboNyukinGrpKbn.ImeMode
                cboItiranNyukinGrpKbn.MaxLength = cboNyukinGrpKbn.MaxLength
                m_curEditor = cboItiranNyukinGrpKbn
            Case 41
                Call SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo
            ' Both date columns share txtItiranDate. Write-back compares against the cell text
            ' with slashes removed and reformats with Com06_DayFmt.
            Case 59, 61
                m_curEditor = txtItiranDate
            Case 60        '与信鮮度金額(手動)
                With txtYsn_t_gak
                    ' SetInputFields receives the integer and decimal digit counts of the detail
                    ' control, and min and max are copied too. The grid number editor therefore
                    ' enforces the same range as the form field.
                    txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                    txtItiranNum.orgMaxValue = .orgMaxValue
                    txtItiranNum.orgMinValue = .orgMinValue
                End With
                m_curEditor = txtItiranNum
            Case 62      '与信鮮度金額(自動)
                With txtYsn_r_gak
                    txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                    txtItiranNum.orgMaxValue = .orgMaxValue
                    txtItiranNum.orgMinValue = .orgMinValue
                End With
                m_curEditor = txtItiranNum
            Case 29, 31, 33, 35, 64, 66, 68, 91, 93, 95, 97
                Call SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo
            Case 98           '単価掛け率
                With txtTkaKakeRate
                    txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                    txtItiranNum.orgMaxValue = .orgMaxValue
                    txtItiranNum.orgMinValue = .orgMinValue
                End With
                m_curEditor = txtItiranNum
            Case 89          '御担当
                With txtGotantou
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
            Case 116               '運送便
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Unsou
                txtItiranMstCd.m_SeqSansyoGamen = False
                m_curEditor = txtItiranMstCd
            Case 118                    '送付区分
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Soufu
                txtItiranMstCd.m_SeqSansyoGamen = False
                m_curEditor = txtItiranMstCd
            Case 69                  '手形期間
                With txtTegataSite
                    txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                    txtItiranNum.orgMaxValue = .orgMaxValue
                    txtItiranNum.orgMinValue = .orgMinValue
                End With
                m_curEditor = txtItiranNum
            Case 70
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Koza
                txtItiranMstCd.m_SeqSansyoGamen = False
                m_curEditor = txtItiranMstCd
            Case 84   '振込先
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk
                ' Column 84 is the only master-code column that sets m_SeqSansyoGamen to True;
                ' every other master-code case sets it to False.
                txtItiranMstCd.m_SeqSansyoGamen = True
                m_curEditor = txtItiranMstCd
            Case 72                   '依頼人
                With txtIraininNm
                    ' AllowSpace was reset to Both before the Select. It is copied from the source
                    ' control only here and for columns 76, 77, 79, 82 and 83, so the other string
                    ' columns keep Both.
                    txtItiranStr.AllowSpace = .AllowSpace
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
            Case 75
                Call SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo
            Case 76                  '自動振込元金融機関コード
                With txtJidoBankCd
                    txtItiranStr.AllowSpace = .AllowSpace
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
            Case 77                  '自動振込元金融機関名
                With txtJidoBankNm
                    txtItiranStr.AllowSpace = .AllowSpace
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr

            Case 78                  '自動振込元支店コード
                With txtJidoSitenCd
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
            Case 79                  '自動振込元支店名
                With txtJidoSitenNm
                    txtItiranStr.AllowSpace = .AllowSpace
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
            Case 81                  '自動振込口座区分
                Call SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case 82                  '自動振込口座Ｎｏ
                With txtJidoKozaNo
                    txtItiranStr.AllowSpace = .AllowSpace
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
            Case 83                  '自動振込口座名義
                With txtJidoMeigi
                    txtItiranStr.AllowSpace = .AllowSpace
                    txtItiranStr.MaxLength = .MaxLength
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                End With
                m_curEditor = txtItiranStr
            Case 86
                ' Columns 86 to 88 use dedicated editors with no setup here. The column 86 editor
                ' is the one whose text is written back untrimmed.
                m_curEditor = txtItiranYayoiHjo
            Case 87
                m_curEditor = txtItiranBugyoTorisk
            Case 88
                m_curEditor = txtItiranDaijinHjo
            Case 37, 121
                Call SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case 73
            ' Any column not listed gets no editor, so clicking it opens nothing and commits
            ' nothing.
            Case Else
                m_curEditor = Nothing
        End Select

    End Sub

    ''' <summary>
    ''' エディタを表示前にし、スプレッドにフォーカスIN
    ''' </summary>
    ''' <param name="PI_SpdFocus"></param>
    ''' <remarks></remarks>
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)

        Dim msError As String

        msError = ""

        Try

            ' Write-back happens before the editor is hidden, because CellUpdateFromEditor reads
            ' m_curEditor.Text and moves focus onto the editor.
            If m_curEditor Is Nothing Then      'エディタが設定されていない場合　＝＞処理スキップ
                Exit Sub
            End If

            'スプレッドデータの更新
            CellUpdateFromEditor()

            ' Focus goes to the grid before the editor hides, whatever PI_SpdFocus says; the flag
            ' only controls the second assignment after Hide.
            Me.ActiveControl = spdMaster
            m_curEditor.Hide()

            If PI_SpdFocus Then
                Me.ActiveControl = spdMaster
            End If

            ' Clearing m_curEditor makes a second HideEditor call return at once instead of
            ' writing the same value again.
            m_curEditor = Nothing

        Catch ex As Exception

            ' A StackTrace built here has this method as frame 0. The message therefore names the
            ' declaring class and HideEditor beneath the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            Dim mss As String

            mss = ex.Message & vbNewLine & vbNewLine
            mss = mss & sf.GetMethod().ReflectedType.ToString & vbNewLine
            mss = mss & sf.GetMethod().Name                 'エラー発生関数名
            msError = mss

        Finally

            ' The message is shown from Finally, so it appears once, and only when msError is
            ' non-empty.
            If msError <> "" Then
                MessageBox.Show(msError, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' エディタの内容をスプレッドにセット
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CellUpdateFromEditor()

        Dim msError As String : msError = ""
        ' blUpdate turns True only when a cell value actually changed. Only then are the change
        ' flag, dependent columns, the extra row and the mode change applied.
        Dim blUpdate As Boolean = False

        '一覧を更新
        Try
            If m_curEditor Is Nothing Then
                Exit Sub
            End If

            ' Setting ActiveControl to txtPostNo and back makes the editor leave and re-enter
            ' focus before its Text is read.
            Me.ActiveControl = txtPostNo
            Me.ActiveControl = m_curEditor

            With spdMaster.ActiveSheet

                Select Case True
                    ' Combo columns except 41 are written here. Columns 5 and 39 compare and store
                    ' trimmed text. Any other combo column is compared by the selected item's Tag
                    ' against the column to its left. When they differ, the text goes into the
                    ' column and the Tag into the column before it. For example, editing column 37
                    ' stores the text in 37 and the Tag in 36.
                    Case TypeOf m_curEditor Is GcComboBox
                        Dim ocb As GcComboBox = DirectCast(m_curEditor, GcComboBox)
                        If m_curCol <> 41 Then
                            If m_curCol = 5 Or m_curCol = 39 Then
                                If .Cells(m_curRow, m_curCol).Text <> Trim(ocb.Text) Then
                                    blUpdate = True
                                    .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                                End If
                            Else
                                If .Cells(m_curRow, m_curCol - 1).Text <> CStr(ocb.SelectedItem.Tag) Then
                                    blUpdate = True
                                    .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                                    .Cells(m_curRow, m_curCol - 1).Text = CStr(ocb.SelectedItem.Tag)
                                End If
                            End If
                        End If
                    Case TypeOf m_curEditor Is GcDateTime
                        ' The cell shows a formatted date while the editor holds digits only, so
                        ' slashes are stripped before comparing; otherwise an unchanged date would
                        ' count as an edit.
                        If Replace(Trim(.Cells(m_curRow, m_curCol).Text), "/", "") <> Trim(m_curEditor.Text) Then
                            blUpdate = True
                            .Cells(m_curRow, m_curCol).Text = Com06_DayFmt(Trim(m_curEditor.Text))
                        End If
                    Case TypeOf m_curEditor Is GcNumber
                        ' Commas are stripped for the same reason. A cell showing 1,200 equals
                        ' editor text 1200, so nothing is written.
                        If Replace(Trim(.Cells(m_curRow, m_curCol).Text), ",", "") <> Trim(m_curEditor.Text) Then
                            blUpdate = True
                            .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                        End If
                    Case Else
                        ' For master-code columns the name lookup runs before the change test, so
                        ' the neighbouring name cell is refreshed even when the code is unchanged.
                        ' Column 70 takes m_Nm1 and the other columns take m_Rm; column 38 gets a
                        ' lookup but no name copy.
                        If m_curEditor Is txtItiranMstCd Then
                            ' The lookup is skipped only when column 38 holds the row's own code
                            ' from column 2 and column 124 is empty.
                            If Not (m_curCol = 38 And .Cells(m_curRow, 124).Text = "" And .Cells(m_curRow, 2).Text = m_curEditor.Text) Then
                                txtItiranMstCd.CdCheck()
                                If m_curCol <> 38 Then
                                    If m_curCol = 70 Then
                                        .Cells(m_curRow, m_curCol + 1).Value = txtItiranMstCd.m_Nm1    '名称を同時にセット
                                    Else
                                        .Cells(m_curRow, m_curCol + 1).Value = txtItiranMstCd.m_Rm    '名称を同時にセット
                                    End If
                                End If
                            End If
                        End If

                        ' Plain and master-code editors are compared after trimming both sides.
                        ' txtItiranYayoiHjo is then stored as typed, while the others are stored
                        ' trimmed.
                        If Trim(.Cells(m_curRow, m_curCol).Text) <> Trim(m_curEditor.Text) Then
                            blUpdate = True
                            If m_curEditor Is txtItiranYayoiHjo Then
                                .Cells(m_curRow, m_curCol).Text = m_curEditor.Text
                            Else
                                .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                            End If
                        End If
                End Select

                '行アクティブ化
                If blUpdate = True Then
                    ' m_chgCol is set to "1" and the row header is coloured, which marks the row
                    ' as edited.
                    .Cells(m_curRow, m_chgCol).Value = "1"
                    .RowHeader.Rows(m_curRow).BackColor = gcolorChangeRow

                    Select Case m_curCol
                        Case 2
                            ' When column 36 is 1, column 38 follows the code just entered in
                            ' column 2.
                            If CInt(.Cells(m_curRow, 36).Value) = 1 Then
                                .Cells(m_curRow, 38).Text = m_curEditor.Text
                            End If
                        Case 3        '名称１
                            ' The column 3 name is copied into m_rmCol through txtRm only when
                            ' that column is blank, so a value already there is kept.
                            If Trim(m_curEditor.Text) <> "" And Trim(.Cells(m_curRow, m_rmCol).Text) = "" Then
                                txtRm.Text = Trim(m_curEditor.Text)
                                .Cells(m_curRow, m_rmCol).Text = txtRm.Text
                            End If
                            ' The reading captured in this edit replaces column 7; with no reading
                            ' captured, column 7 keeps its reading.
                            If txtItiranKm.Text = "" Then txtItiranKm.Text = .Cells(m_curRow, 7).Text
                            .Cells(m_curRow, 7).Text = txtItiranKm.Text
                            ' While column 124 is empty, column 86 is also refilled from the new
                            ' name through YayoiAuxText.
                            If .Cells(m_curRow, 124).Text = "" Then
                                YayoiAuxText.Text = Trim(m_curEditor.Text)
                                .Cells(m_curRow, 86).Text = YayoiAuxText.Text
                            End If

                        Case 37
                            ' Column 37's combo stored its Tag in column 36. Row locks are
                            ' recomputed first, and a negative result ends the method. A Tag of 0
                            ' then blanks columns 38, 84 and 85; any other value copies the row's
                            ' code from column 2 into 38.
                            If SetSpdCellLock_ByLine(m_curRow, m_curRow, msError) < 0 Then
                                Exit Sub
                            End If
                            If CInt(.Cells(m_curRow, 36).Value) = 0 Then
                                spdMaster.ActiveSheet.Cells(m_curRow, 38).Text = ""
                                spdMaster.ActiveSheet.Cells(m_curRow, 84).Text = ""
                                spdMaster.ActiveSheet.Cells(m_curRow, 85).Text = ""
                            Else
                                spdMaster.ActiveSheet.Cells(m_curRow, 38).Text = spdMaster.ActiveSheet.Cells(m_curRow, 2).Text
                            End If

                        Case 38
                            ' A non-empty code in column 38 loads its dependent fields through
                            ' ReadOyaIzonKoumoku, and a negative result ends the method. Column 41
                            ' is then rebuilt from CreateSimeTypeString. Column 10 is locked when
                            ' column 8 is 0.
                            If .Cells(m_curRow, 38).Text <> "" Then
                                If ReadOyaIzonKoumoku(.Cells(m_curRow, 38).Text, m_curRow, msError) < 0 Then
                                    Exit Sub
                                End If
                                '締日区分を更新
                                .Cells(m_curRow, 41).Text = CreateSimeTypeString(m_curRow)
                                If CInt(.Cells(m_curRow, 8).Value) = 0 Then
                                    SpdComm.SetCellState(spdMaster_Sheet1, m_curRow, 10, SpdComm.genmCellState.UnEditable_Skip)
                                End If
                            End If

                        Case 9
                            ' Column 9's combo stored its Tag in column 8. A Tag of 0 locks column
                            ' 10 and sets it to JPY; any other value makes column 10 editable
                            ' again.
                            If CInt(spdMaster_Sheet1.Cells(m_curRow, 8).Value) = 0 Then
                                SpdComm.SetCellState(spdMaster_Sheet1, m_curRow, 10, SpdComm.genmCellState.UnEditable_Skip)
                                spdMaster_Sheet1.Cells(m_curRow, 10).Text = "JPY"
                            Else
                                SpdComm.SetCellState(spdMaster_Sheet1, m_curRow, 10, SpdComm.genmCellState.Editable_NoSkip)
                            End If

                        Case 75
                            ' Column 75's combo stored its Tag in column 74. After the row locks
                            ' are recomputed, a Tag of 0 blanks columns 76 to 79, 82 and 83.
                            If SetSpdCellLock_ByLine(m_curRow, m_curRow, msError) < 0 Then
                                Exit Sub
                            End If

                            If CInt(.Cells(m_curRow, 74).Value) = 0 Then
                                spdMaster.ActiveSheet.Cells(m_curRow, 76).Text = ""
                                spdMaster.ActiveSheet.Cells(m_curRow, 77).Text = ""
                                spdMaster.ActiveSheet.Cells(m_curRow, 78).Text = ""
                                spdMaster.ActiveSheet.Cells(m_curRow, 79).Text = ""
                                spdMaster.ActiveSheet.Cells(m_curRow, 82).Text = ""
                                spdMaster.ActiveSheet.Cells(m_curRow, 83).Text = ""
                            End If

                    End Select
                    ' Changing the last row appends a new row through SpdAddRow, so another blank
                    ' row follows the one just edited.
                    If m_curRow = .RowCount - 1 Then
                        SpdAddRow()
                    End If

                    ' Editing the code or either name refreshes the row's displayed name through
                    ' SetCurrentName.
                    If m_curCol = 2 Or m_curCol = 3 Or m_curCol = 4 Then
                        SetCurrentName(m_curRow)
                    End If
                    ' Any committed change moves the form into ItiranChanged mode.
                    Call SubChangeMode(MyMode.ItiranChanged)      '変更モード
                End If
            End With

        Catch ex As Exception

            ' Frame 0 of this trace names the class and CellUpdateFromEditor. The Exit Sub paths
            ' above also pass through Finally, so any text in msError at that point is shown as
            ' well.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            Dim mss As String

            mss = ex.Message & vbNewLine & vbNewLine
            mss = mss & sf.GetMethod().ReflectedType.ToString & vbNewLine
            mss = mss & sf.GetMethod().Name                 'エラー発生関数名
            msError = mss

        Finally

            If msError <> "" Then
                MessageBox.Show(msError, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region

End Class
