' Runs in-place editing of the supplier master spread. It picks which shared editor control serves
' the active cell, copies the finished value back into the sheet and recolours rows. SetEditor
' reads m_curRow and m_curCol and sets m_curEditor. HideEditor then calls CellUpdateFromEditor,
' hides the editor and clears m_curEditor, so the write-back does nothing unless SetEditor chose
' an editor first. On a change, CellUpdateFromEditor marks the row, runs column-specific
' follow-ups, may append a row and switches the screen mode. SetLineBackColor locks and paints
' rows ticked for deletion and otherwise reapplies normal locking; every method reports exceptions
' in a message box instead of rethrowing.
Imports System.Data.SqlClient
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports MiteRio.Ctl_GcCdBox

Partial Public Class FRM_M42_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Chooses the editor for the cell at m_curRow, m_curCol and stores it in m_curEditor.
    ''' Read-only cells and unlisted columns leave it Nothing, which makes HideEditor and
    ''' CellUpdateFromEditor return at once. Shown code here only configures the editor; it does not
    ''' show it or load the cell value into it.
    ''' </summary>
    Private Sub SetEditor()
        If SpdComm.GetCellState_Editable(spdMaster.ActiveSheet, m_curRow, m_curCol) = False Then
            m_curEditor = Nothing
        Else
            Select Case m_curCol
                Case 2
                    ' Column 2 gets an editor only while column 109 of the row is blank; with any
                    ' text there the code column stays uneditable even if its cell state allows
                    ' editing.
                    If spdMaster.ActiveSheet.Cells(m_curRow, 109).Text = "" Then
                        m_curEditor = txtItiranCd
                    Else
                        m_curEditor = Nothing
                    End If
                Case 3
                    ' txtItiranStr is one editor shared by many columns, so each string case
                    ' copies MaxLength, ImeMode and Format from the matching detail-panel control.
                    ' If a case skipped a property, the previous column's value would carry over.
                    With txtNm1
                        txtItiranStr.MaxLength = .MaxLength
                        txtItiranStr.ImeMode = .ImeMode
                        txtItiranStr.Format = .Format
                    End With
                    m_curEditor = txtItiranStr
                    ' Clearing txtItiranKm and routing the IME reading into it as hiragana means
                    ' it holds only the reading typed in this edit, which CellUpdateFromEditor
                    ' uses for column 7.
                    txtItiranKm.Text = ""
                    ImeComp.SetReadingStringOutput(txtItiranStr, New ReadingStringOutput(txtItiranKm, ReadingStringOutputMode.Hirakana))
                Case 4
                    With txtNm2
                        txtItiranStr.MaxLength = .MaxLength
                        txtItiranStr.ImeMode = .ImeMode
                        txtItiranStr.Format = .Format
                    End With
                    m_curEditor = txtItiranStr
                    ' Column 4 captures a reading too, but CellUpdateFromEditor copies txtItiranKm
                    ' into column 7 only for column 3, so this reading is not written to the
                    ' sheet.
                    txtItiranKm.Text = ""
                    ImeComp.SetReadingStringOutput(txtItiranStr, New ReadingStringOutput(txtItiranKm, ReadingStringOutputMode.Hirakana))
                Case 5
                    ' Column 5 is a combo whose trimmed text is written straight into column 5;
                    ' unlike other combo columns, no Tag goes into the column to its left.
                    m_curEditor = cboItiranKeisyoNm
                Case 6
                    With txtRm
                        txtItiranStr.MaxLength = .MaxLength
                        txtItiranStr.ImeMode = .ImeMode
                        txtItiranStr.Format = .Format
                    End With
                    m_curEditor = txtItiranStr
                Case 7
                    With txtKm
                        txtItiranStr.MaxLength = .MaxLength
                        txtItiranStr.ImeMode = .ImeMode
                        txtItiranStr.Format = .Format
                    End With
                    m_curEditor = txtItiranStr
                Case 9
                    ' SetItiranCboList fills cboItiranCombo for this row and column before it
                    ' becomes the editor. On write-back the selected item's Tag goes into column
                    ' m_curCol - 1.
                    SetItiranCboList(m_curRow, m_curCol)
                    m_curEditor = cboItiranCombo
                Case 10 ' 通貨CD
                    ' The code box is shared, so each code case sets both the master to look up
                    ' (orgTargetMaster) and m_SeqSansyoGamen. Column 63 is the only case that sets
                    ' the latter to True.
                    txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tuka
                    txtItiranMstCd.m_SeqSansyoGamen = False
                    m_curEditor = txtItiranMstCd
                Case 12
                    With txtPostNo
                        txtItiranStr.MaxLength = .MaxLength
                        txtItiranStr.ImeMode = .ImeMode
                        txtItiranStr.Format = .Format
                    End With
                    m_curEditor = txtItiranStr
                Case 13
                    With txtAdr1
                        txtItiranStr.MaxLength = .MaxLength
                        txtItiranStr.ImeMode = .ImeMode
                        txtItiranStr.Format = .Format
                    End With
                    m_curEditor = txtItiranStr
                Case 14
                    With txtAdr2
                        txtItiranStr.MaxLength = .MaxLength
                        txtItiranStr.ImeMode = .ImeMode
                        txtItiranStr.Format = .Format
                    End With
                    m_curEditor = txtItiranStr
                Case 15
                    With txtAdr3
                        txtItiranStr.MaxLength = .MaxLength
                        txtItiranStr.ImeMode = .ImeMode
                        txtItiranStr.Format = .Format
                    End With
                    m_curEditor = txtItiranStr
                Case 16
                    With txtAdr4
                        txtItiranStr.MaxLength = .MaxLength
                        txtItiranStr.ImeMode = .ImeMode
                        txtItiranStr.Format = .Format
                    End With
                    m_curEditor = txtItiranStr
                Case 17
                    With txtTelno
                        txtItiranStr.MaxLength = .MaxLength
                        txtItiranStr.ImeMode = .ImeMode
                        txtItiranStr.Format = .Format
                    End With
                    m_curEditor = txtItiranStr
                Case 18
                    With txtFaxno
                        txtItiranStr.MaxLength = .MaxLength
                        txtItiranStr.ImeMode = .ImeMode
                        txtItiranStr.Format = .Format
                    End With
                    m_curEditor = txtItiranStr
                Case 19
                    With txtMail
                        txtItiranStr.MaxLength = .MaxLength
                        txtItiranStr.ImeMode = .ImeMode
                        txtItiranStr.Format = .Format
                    End With
                    m_curEditor = txtItiranStr
                Case 20
                    With txtUrl
                        txtItiranStr.MaxLength = .MaxLength
                        txtItiranStr.ImeMode = .ImeMode
                        txtItiranStr.Format = .Format
                    End With
                    m_curEditor = txtItiranStr
                Case 21
                    With txtBikou
                        txtItiranStr.MaxLength = .MaxLength
                        txtItiranStr.ImeMode = .ImeMode
                        txtItiranStr.Format = .Format
                    End With
                    m_curEditor = txtItiranStr
                Case 22
                    With txtBikou2
                        txtItiranStr.MaxLength = .MaxLength
                        txtItiranStr.ImeMode = .ImeMode
                        txtItiranStr.Format = .Format
                    End With
                    m_curEditor = txtItiranStr
                Case 23
                    With txtBikou3
                        txtItiranStr.MaxLength = .MaxLength
                        txtItiranStr.ImeMode = .ImeMode
                        txtItiranStr.Format = .Format
                    End With
                    m_curEditor = txtItiranStr
                ' All five columns 70 to 74 take their limits from txtSirskKbn1.
                Case 70 To 74 '仕入先区分1-5
                    With txtSirskKbn1
                        txtItiranStr.MaxLength = .MaxLength
                        txtItiranStr.ImeMode = .ImeMode
                        txtItiranStr.Format = .Format
                    End With
                    m_curEditor = txtItiranStr
                Case 27
                    SetItiranCboList(m_curRow, m_curCol)
                    m_curEditor = cboItiranCombo
                Case 75 ' 仕入先分類1CD
                    txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.SirskBnr1
                    txtItiranMstCd.m_SeqSansyoGamen = False
                    m_curEditor = txtItiranMstCd
                Case 77 ' 仕入先分類2CD
                    txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.SirskBnr2
                    txtItiranMstCd.m_SeqSansyoGamen = False
                    m_curEditor = txtItiranMstCd
                Case 79 ' 仕入先分類3CD
                    txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.SirskBnr3
                    txtItiranMstCd.m_SeqSansyoGamen = False
                    m_curEditor = txtItiranMstCd
                Case 81 ' 仕入先分類4CD
                    txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.SirskBnr4
                    txtItiranMstCd.m_SeqSansyoGamen = False
                    m_curEditor = txtItiranMstCd
                Case 83 ' 仕入先分類5CD
                    txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.SirskBnr5
                    txtItiranMstCd.m_SeqSansyoGamen = False
                    m_curEditor = txtItiranMstCd
                Case 24
                    txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
                    txtItiranMstCd.m_SeqSansyoGamen = False
                    m_curEditor = txtItiranMstCd
                Case 85 ' 地区CD
                    txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tiku
                    txtItiranMstCd.m_SeqSansyoGamen = False
                    m_curEditor = txtItiranMstCd
                Case 30 ' 親コード
                    txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sihsk
                    txtItiranMstCd.m_SeqSansyoGamen = False
                    m_curEditor = txtItiranMstCd
                ' Column 32 gets a combo, but CellUpdateFromEditor never writes combo values back
                ' for column 32; a parent-code change in column 30 rebuilds it instead.
                Case 32
                    SetItiranCboList(m_curRow, m_curCol)
                    m_curEditor = cboItiranCombo
                Case 45, 47, 49, 51, 53, 57, 59, 66, 99, 104, 107
                    SetItiranCboList(m_curRow, m_curCol)
                    m_curEditor = cboItiranCombo

                Case 54 '掛率
                    With txtTkaKakeRate
                        ' Numeric columns copy integer digits, decimal digits and max/min values
                        ' from the detail-panel control into the shared txtItiranNum.
                        txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                        txtItiranNum.orgMaxValue = .orgMaxValue
                        txtItiranNum.orgMinValue = .orgMinValue
                    End With
                    m_curEditor = txtItiranNum
                Case 55 ' 担当
                    With txtGotantou
                        txtItiranStr.MaxLength = .MaxLength
                        txtItiranStr.ImeMode = .ImeMode
                        txtItiranStr.Format = .Format
                    End With
                    m_curEditor = txtItiranStr
                Case 60 ' 手形サイト
                    With txtTegataSite
                        txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                        txtItiranNum.orgMaxValue = .orgMaxValue
                        txtItiranNum.orgMinValue = .orgMinValue
                    End With
                    m_curEditor = txtItiranNum
                Case 61 ' 口座
                    txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Koza
                    txtItiranMstCd.m_SeqSansyoGamen = False
                    m_curEditor = txtItiranMstCd
                Case 63 ' 特殊仕入先
                    txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
                    ' Only this lookup sets m_SeqSansyoGamen to True.
                    txtItiranMstCd.m_SeqSansyoGamen = True
                    m_curEditor = txtItiranMstCd
                Case 67 ' 弥生補助コード
                    ' Columns 67, 68 and 69 use their own editors, so no properties are copied.
                    m_curEditor = txtItiranYayoiHjo
                Case 68
                    m_curEditor = txtItiranBugyoTorisk
                Case 69
                    m_curEditor = txtItiranDaijinHjo
                Case 29,
                     88,
                     90,
                     102
                    SetItiranCboList(m_curRow, m_curCol)
                    m_curEditor = cboItiranCombo


                Case 91 ' ＦＢ銀行番号
                    With txtFbBankCd
                        txtItiranStr.MaxLength = .MaxLength
                        txtItiranStr.ImeMode = .ImeMode
                        txtItiranStr.Format = .Format
                    End With
                    m_curEditor = txtItiranStr
                Case 92 ' ＦＢ銀行名
                    With txtFbBankNm
                        txtItiranStr.MaxLength = .MaxLength
                        txtItiranStr.ImeMode = .ImeMode
                        txtItiranStr.Format = .Format
                    End With
                    m_curEditor = txtItiranStr
                Case 93 ' ＦＢ銀行名(半角カナ)
                    With txtFbBankkn
                        txtItiranStr.MaxLength = .MaxLength
                        txtItiranStr.ImeMode = .ImeMode
                        txtItiranStr.Format = .Format
                    End With
                    m_curEditor = txtItiranStr
                Case 94 ' FB支店番号
                    With txtFbSitenCd
                        txtItiranStr.MaxLength = .MaxLength
                        txtItiranStr.ImeMode = .ImeMode
                        txtItiranStr.Format = .Format
                    End With
                    m_curEditor = txtItiranStr
                Case 95 ' FB支店名
                    With txtFbSitenNm
                        txtItiranStr.MaxLength = .MaxLength
                        txtItiranStr.ImeMode = .ImeMode
                        txtItiranStr.Format = .Format
                    End With
                    m_curEditor = txtItiranStr
                Case 96 ' FB支店名(半角カナ)
                    With txtFbSitenKn
                        txtItiranStr.MaxLength = .MaxLength
                        txtItiranStr.ImeMode = .ImeMode
                        txtItiranStr.Format = .Format
                    End With
                    m_curEditor = txtItiranStr
                Case 97 ' FB口座番号
                    With txtFbKozaNo
                        txtItiranStr.MaxLength = .MaxLength
                        txtItiranStr.ImeMode = .ImeMode
                        txtItiranStr.Format = .Format
                    End With
                    m_curEditor = txtItiranStr

                Case 100 ' FB口座カナ
                    With txtFbKozaKn
                        txtItiranStr.MaxLength = .MaxLength
                        txtItiranStr.ImeMode = .ImeMode
                        txtItiranStr.Format = .Format
                    End With
                    m_curEditor = txtItiranStr

                Case 105 ' FB手数料
                    With txtFbTesuryo
                        txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                        txtItiranNum.orgMaxValue = .orgMaxValue
                        txtItiranNum.orgMinValue = .orgMinValue
                    End With
                    m_curEditor = txtItiranNum


                ' Columns not listed, such as 8 and 28, get no editor, so clicking them ends any
                ' edit without a write-back.
                Case Else
                    m_curEditor = Nothing
            End Select
        End If
    End Sub

    ''' <summary>
    ''' セル上にあるエディットボックス系コントロールを隠します
    ''' </summary>
    ''' <param name="PI_SpdFocus">スプレッドにフォーカスを戻す場合True</param>
    ''' <remarks></remarks>
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        'SHEET1(マスタ)のセルの値をEditorのデータに更新し、Editorを非表示にする
        '---------------------------------------------------------------------------------------
        Dim msgbuf As String = ""
        Try
            ' With no active editor there is nothing to write back; this also makes a second call
            ' after the first a no-op.
            If m_curEditor Is Nothing Then Exit Sub
            ' Write-back must run before Hide and before m_curEditor is cleared, because
            ' CellUpdateFromEditor reads m_curEditor and its Text.
            CellUpdateFromEditor()  ' Editor入力個所をセルに反映
            ' Focus leaves the editor for the spread before it is hidden, whatever PI_SpdFocus
            ' says.
            Me.ActiveControl = spdMaster  ' エディタをフォーカスアウト
            m_curEditor.Hide()
            If PI_SpdFocus = True Then
                Me.ActiveControl = spdMaster
            End If
            ' Clearing the editor makes later calls return early until SetEditor chooses again.
            m_curEditor = Nothing
        Catch ex As Exception
            ' A StackTrace built here has this method as frame 0, so the message names the form
            ' type and HideEditor; the Finally block shows it only when an exception filled
            ' msgbuf.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            msgbuf = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally
            If msgbuf <> "" Then
                MessageBox.Show(msgbuf, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Editorのデータをセルに反映
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CellUpdateFromEditor()
        Dim msgbuf As String = ""
        Dim ChangeFlag As Boolean = False
        Try
            If m_curEditor Is Nothing Then Exit Sub
            ' Moving focus to txtPostNo and back to the editor makes WinForms raise the editor's
            ' focus events before its Text is read.
            Me.ActiveControl = txtPostNo
            Me.ActiveControl = m_curEditor
            Dim curSheet As FarPoint.Win.Spread.SheetView = spdMaster.ActiveSheet

            ' Combo branch. Column 32 is never written. Column 5 compares and stores trimmed text.
            ' Every other combo column compares the hidden code in m_curCol - 1 with the selected
            ' item's Tag, and on a difference writes the text to m_curCol and the Tag to m_curCol
            ' - 1. For example, editing column 29 stores its Tag in column 28, which the follow-up
            ' for column 29 tests.
            If TypeOf m_curEditor Is GcComboBox Then  'GcComboBoxの場合、
                Dim cbo As GcComboBox = DirectCast(m_curEditor, GcComboBox)
                If m_curCol <> 32 Then
                    If m_curCol = 5 Then
                        If curSheet.Cells(m_curRow, m_curCol).Text <> Trim(cbo.Text) Then
                            ChangeFlag = True
                            curSheet.Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                        End If
                    Else
                        If curSheet.Cells(m_curRow, m_curCol - 1).Text <> CStr(cbo.SelectedItem.Tag) Then
                            ChangeFlag = True
                            curSheet.Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                            curSheet.Cells(m_curRow, m_curCol - 1).Text = cbo.SelectedItem.Tag
                        End If
                    End If
                End If
            Else
                ' The code box first checks the code and puts the looked-up name one column to the
                ' right. That is m_Nm1 for column 61 (so column 62), m_Rm for others such as 75
                ' into 76, and no name for column 30. The code itself is written by the comparison
                ' below.
                If m_curEditor.Name = "txtItiranMstCd" Then
                    ' The lookup is skipped only when all three hold: column 30, column 109 blank,
                    ' and the editor text equal to the row's own code in column 2.
                    If ((m_curCol = 30) And (curSheet.Cells(m_curRow, 109).Text = "") And (curSheet.Cells(m_curRow, 2).Text = m_curEditor.Text)) = False Then   '行移動で前行と変わらない分は、チェックしない
                        txtItiranMstCd.CdCheck()
                        '一覧にマスター値設定
                        If m_curCol <> 30 Then  '親コード以外は名称セット。

                            If m_curCol = 61 Then   '口座の時
                                curSheet.Cells(m_curRow, m_curCol + 1).Value = txtItiranMstCd.m_Nm1
                            Else
                                curSheet.Cells(m_curRow, m_curCol + 1).Value = txtItiranMstCd.m_Rm
                            End If

                        End If
                    End If
                End If

                'NUMERIC、STRING、MSK（未入力文字長を含めて比較）
                If Trim(curSheet.Cells(m_curRow, m_curCol).Text) <> Trim(m_curEditor.Text) Then    'データに変更がある場合、行色変更・変更有りマーク立て
                    ChangeFlag = True
                    If m_curEditor Is txtItiranYayoiHjo Then
                        curSheet.Cells(m_curRow, m_curCol).Text = m_curEditor.Text
                    Else
                        curSheet.Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                    End If

                End If
            End If
            ' Everything below runs only for a real change.
            If ChangeFlag = True Then   '変更有りの場合の処理

                ' m_chgCol set to "1" marks the row modified, and the row header is painted
                ' gcolorChangeRow.
                curSheet.Cells(m_curRow, m_chgCol).Value = "1" '変更有り
                curSheet.RowHeader.Rows(m_curRow).BackColor = gcolorChangeRow

                Select Case m_curCol
                    Case 2
                        ' When column 28 is 1, a new code in column 2 is copied into parent code
                        ' column 30.
                        If CInt(curSheet.Cells(m_curRow, 28).Value) = 1 Then
                            curSheet.Cells(m_curRow, 30).Text = m_curEditor.Text  '同じ値を適用
                        End If
                    Case 3
                        ' A new name 1 fills m_rmCol, through txtRm, only while that column is
                        ' still blank; an existing value there is kept.
                        If (Trim(m_curEditor.Text) <> "" And Trim(curSheet.Cells(m_curRow, m_rmCol).Text) = "") Then
                            txtRm.Text = Trim(m_curEditor.Text)
                            curSheet.Cells(m_curRow, m_rmCol).Text = txtRm.Text
                        End If

                        ' txtItiranKm was cleared in SetEditor, so it holds only the reading typed
                        ' in this edit. That reading replaces column 7; with no reading typed,
                        ' column 7 keeps its reading.
                        If txtItiranKm.Text = "" Then txtItiranKm.Text = curSheet.Cells(m_curRow, 7).Text
                        curSheet.Cells(m_curRow, 7).Text = txtItiranKm.Text
                        ' With column 109 blank, name 1 is also copied into column 67 through
                        ' txtYayoiHjo, replacing what was there.
                        If (curSheet.Cells(m_curRow, 109).Text = "") Then
                            txtYayoiHjo.Text = Trim(m_curEditor.Text)
                            curSheet.Cells(m_curRow, 67).Text = txtYayoiHjo.Text
                        End If
                    Case 29     '支払条件区分はコンボボックスなので、そのまま被る

                        ' SetSpdCellLock_ByLine reapplies lock states for this single row. A
                        ' negative result ends the method here, skipping row append,
                        ' SetCurrentName and SubChangeMode, although the change mark and header
                        ' colour are already set; Finally shows any msgbuf it filled.
                        If SetSpdCellLock_ByLine(m_curRow, m_curRow, msgbuf) < 0 Then Exit Sub ' Barashi1AddRow2Edit(m_curRow) の中の処理のみ実施

                        ' Column 28 now holds the Tag just chosen. At 0, parent code column 30,
                        ' columns 63 and 64, the FB columns 91 to 97 and 100 are blanked and
                        ' column 105 is set to 0. Otherwise the parent code becomes the row's own
                        ' code from column 2.
                        If CInt(curSheet.Cells(m_curRow, 28).Value) = 0 Then
                            spdMaster.ActiveSheet.Cells(m_curRow, 30).Text = ""
                            spdMaster.ActiveSheet.Cells(m_curRow, 63).Text = ""
                            spdMaster.ActiveSheet.Cells(m_curRow, 64).Text = ""
                            spdMaster.ActiveSheet.Cells(m_curRow, 91).Text = ""
                            spdMaster.ActiveSheet.Cells(m_curRow, 92).Text = ""
                            spdMaster.ActiveSheet.Cells(m_curRow, 93).Text = ""
                            spdMaster.ActiveSheet.Cells(m_curRow, 94).Text = ""
                            spdMaster.ActiveSheet.Cells(m_curRow, 95).Text = ""
                            spdMaster.ActiveSheet.Cells(m_curRow, 96).Text = ""
                            spdMaster.ActiveSheet.Cells(m_curRow, 97).Text = ""
                            spdMaster.ActiveSheet.Cells(m_curRow, 100).Text = ""
                            spdMaster.ActiveSheet.Cells(m_curRow, 105).Value = 0
                        Else
                            spdMaster.ActiveSheet.Cells(m_curRow, 30).Text = spdMaster.ActiveSheet.Cells(m_curRow, 2).Text
                        End If
                    Case 59
                        ' Same pattern for column 59: relock the row, then when column 58 is 0
                        ' blank the FB columns and zero column 105.
                        If SetSpdCellLock_ByLine_Tesu(m_curRow, m_curRow, msgbuf) < 0 Then Exit Sub ' Barashi1AddRow2Edit(m_curRow) の中の処理のみ実施

                        If CInt(curSheet.Cells(m_curRow, 58).Value) = 0 Then
                            spdMaster.ActiveSheet.Cells(m_curRow, 91).Text = ""
                            spdMaster.ActiveSheet.Cells(m_curRow, 92).Text = ""
                            spdMaster.ActiveSheet.Cells(m_curRow, 93).Text = ""
                            spdMaster.ActiveSheet.Cells(m_curRow, 94).Text = ""
                            spdMaster.ActiveSheet.Cells(m_curRow, 95).Text = ""
                            spdMaster.ActiveSheet.Cells(m_curRow, 96).Text = ""
                            spdMaster.ActiveSheet.Cells(m_curRow, 97).Text = ""
                            spdMaster.ActiveSheet.Cells(m_curRow, 100).Text = ""
                            spdMaster.ActiveSheet.Cells(m_curRow, 105).Value = 0
                        End If

                    Case 104
                        ' For column 104, relock the row and zero column 105 when column 103 is 0.
                        If SetSpdCellLock_ByLine_FBTesu(m_curRow, m_curRow, msgbuf) < 0 Then Exit Sub ' Barashi1AddRow2Edit(m_curRow) の中の処理のみ実施
                        If CInt(curSheet.Cells(m_curRow, 103).Value) = 0 Then
                            spdMaster.ActiveSheet.Cells(m_curRow, 105).Value = 0
                        End If

                    Case 30     '親コード変更
                        ' A blank parent code skips all of this. Otherwise dependent fields are
                        ' reloaded for the parent, column 32 is rebuilt by CreateSimeTypeString,
                        ' and currency column 10 is locked when column 8 is 0.
                        If curSheet.Cells(m_curRow, 30).Text <> "" Then
                            If ReadOyaIzonKoumoku(curSheet.Cells(m_curRow, 30).Text, m_curRow, msgbuf) < 0 Then Exit Sub  ' 支払条件区分変化だけ読み込むのは無駄もあるので、読み直し

                            'コード区分が支払条件区分の名称が変わる集計設定の名前に上書き
                            curSheet.Cells(m_curRow, 32).Text = CreateSimeTypeString(m_curRow)

                            If CInt(curSheet.Cells(m_curRow, 8).Value) = 0 Then
                                SpdComm.SetCellState(spdMaster_Sheet1, m_curRow, 10, SpdComm.genmCellState.UnEditable_Skip)
                            End If
                        End If
                    Case 9      '通貨CD行変更
                        ' Column 8 at 0 locks currency column 10 and sets it to "JPY"; any other
                        ' value makes column 10 editable again without changing its text.
                        If CInt(spdMaster_Sheet1.Cells(m_curRow, 8).Value) = 0 Then ' 国内取引先の場合
                            SpdComm.SetCellState(spdMaster_Sheet1, m_curRow, 10, SpdComm.genmCellState.UnEditable_Skip)
                            spdMaster_Sheet1.Cells(m_curRow, 10).Text = "JPY"
                        Else
                            SpdComm.SetCellState(spdMaster_Sheet1, m_curRow, 10, SpdComm.genmCellState.Editable_NoSkip)
                        End If
                End Select

                '最終行の場合、次の行を追加
                '-----------------------------
                If m_curRow = curSheet.RowCount - 1 Then    '一覧の次の行に移動するもの 
                    SpdAddRow()
                End If

                'コード、名称の場合、名称表示を更新
                '-------------------------------------
                If m_curCol = 2 Or m_curCol = 3 Or m_curCol = 4 Then
                    SetCurrentName(m_curRow)
                End If

                ' The screen switches to the list-changed mode only after a real change.
                SubChangeMode(MyMode.ItiranChanged)
            End If
            curSheet = Nothing
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            msgbuf = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally
            If msgbuf <> "" Then
                MessageBox.Show(msgbuf, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' 行の背景色を設定
    ''' </summary>
    ''' <param name="PI_Row"></param>
    ''' <remarks></remarks>
    Private Sub SetLineBackColor(ByVal PI_Row As Integer)
        Dim msgBuf As String = ""
        Dim MstCellRenge As New List(Of Point)
        Try
            Dim cur_sheet As FarPoint.Win.Spread.SheetView
            cur_sheet = spdMaster.ActiveSheet
            ' Column 1 holds the deletion tick.
            If CBool(cur_sheet.Cells(PI_Row, 1).Value) Then   '削除マークチェック済み

                'LOCKなど設定解除
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_Row, 2, PI_Row, cur_sheet.ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
                cur_sheet.Cells(PI_Row, 2, PI_Row, cur_sheet.ColumnCount - 1).BackColor = SpdComm.spdDeathRowBackColor

                ' 変更有りの場合
                cur_sheet.RowHeader.Rows(PI_Row).BackColor = gcolorChangeRow  '行色を変更
            Else
                ' LOCKをセット
                If SetSpdCellLock(PI_Row, PI_Row, msgBuf) < 0 Then Exit Sub   '通常行の色つけ

            End If

            cur_sheet = Nothing
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            msgBuf = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally
            If msgBuf <> "" Then
                MessageBox.Show(msgBuf, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

End Class
