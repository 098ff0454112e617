' Chooses and sets up an in-place editor for the active cell of the spread grid, then writes the
' edited value back into the grid. SetEditor reads the key in column 0 of the current row and
' assigns one shared editor control to m_curEditor. That editor is the date box, the string box,
' the numeric box or the combo, with input rules set for that key. HideEditor calls
' CellUpdateFromEditor to copy the editor's text into columns 3 and 4, hides the editor and clears
' m_curEditor. m_curRow, m_curCol and m_curEditor are shared state, so SetEditor must run for a
' row before HideEditor writes to that same row. Errors are shown in a warning message box and are
' not rethrown.
Option Explicit On
Option Strict Off

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.InputMap
Imports FarPoint.Win.Spread.Model
Imports GrapeCity.Win

Partial Public Class FRM_C15_001
    Inherits MiteRio.FRM_COM01_001

    ''' <summary>
    ''' Clears m_curEditor first, so a row that gets no editor below leaves it Nothing and
    ''' HideEditor then does nothing.
    ''' </summary>
    Private Sub SetEditor()
        Dim sKey As String

        m_curEditor = Nothing
        With spdMain
            ' Only column 3 of a cell the spread reports as editable gets an editor; any other
            ' cell leaves m_curEditor as Nothing.
            If SpdComm.GetCellState_Editable(.ActiveSheet, m_curRow, m_curCol) = True AndAlso m_curCol = 3 Then
                ' The row's key comes from column 0 and decides the editor and its input rules.
                sKey = spdMain.ActiveSheet.Cells(m_curRow, 0).Text
                Select Case sKey
                    Case "KAISI_YMD"
                        m_curEditor = txtItiranDate
                        Exit Sub
                    Case "KESSAN_MD"            '　UI項目：期首月
                        ' txtItiranStr is one control shared by several keys, so each case sets
                        ' MaxLength, Format, ImeMode and AllowSpace again. Otherwise the limits
                        ' from the last row edited would carry over.
                        With txtItiranStr
                            .MaxLength = 4
                            .Format = "9"
                            .ImeMode = Windows.Forms.ImeMode.Disable
                            .AllowSpace = Editors.AllowSpace.None
                            .SideButtons.Clear()
                        End With
                        m_curEditor = txtItiranStr
                        Exit Sub
                    Case "INP_MIN_YMD", "INP_MIN_YMD_JYUHTU"
                        m_curEditor = txtItiranDate
                        Exit Sub
                    Case "INP_MAX_YMD", "INP_MAX_YMD_JYUHTU"
                        m_curEditor = txtItiranDate
                        Exit Sub
                    Case "TAX_LAST_LINE_NO"     '　UI項目：消費税行数
                        txtItiranNum.orgMaxValue = 256
                        txtItiranNum.orgMinValue = 1
                        m_curEditor = txtItiranNum
                        Exit Sub
                    ' These four keys have an empty case body, so control leaves the Select with
                    ' m_curEditor still Nothing and the row gets no editor.
                    Case "DLT_LOG_YMD", "DLT_SETL_YMD", "SEIQ_SIM_YMD", "SHA_SIM_YMD"
                    Case "TOKSK_KBN1", "TOKSK_KBN2", "TOKSK_KBN3", "TOKSK_KBN4", "TOKSK_KBN5", "SIRSK_KBN1", "SIRSK_KBN2", "SIRSK_KBN3", "SIRSK_KBN4", "SIRSK_KBN5",
                         "HIN_KBN1", "HIN_KBN2", "HIN_KBN3", "HIN_KBN4", "HIN_KBN5", "HIN_BNR1", "HIN_BNR2", "HIN_BNR3", "HIN_BNR4", "HIN_BNR5", "HIN_BNR6",
                         "KIKAKU_TITLE"
                        ' The category and title keys allow up to 10 characters with Hiragana IME,
                        ' spaces at both ends and no format limit.
                        With txtItiranStr
                            .MaxLength = 10
                            .Format = ""
                            .ImeMode = Windows.Forms.ImeMode.Hiragana
                            .AllowSpace = Editors.AllowSpace.Both
                            .SideButtons.Clear()
                        End With
                        m_curEditor = txtItiranStr
                        Exit Sub
                    Case "TOKHIN_TANKA_KBN", "SIRHIN_TANKA_KBN"
                        ' Fills the combo's list for this key and row before the combo becomes the
                        ' editor.
                        SetItiranCboList(sKey, m_curRow)
                        m_curEditor = cboItiranCombo
                        Exit Sub
                    Case "MAIL_PORT"
                        With txtItiranStr
                            .MaxLength = 4
                            .Format = "9"
                            .ImeMode = Windows.Forms.ImeMode.Disable
                            .AllowSpace = Editors.AllowSpace.None
                            .SideButtons.Clear()
                        End With
                        m_curEditor = txtItiranStr
                        Exit Sub
                    Case "SMTP_SERVER"
                        With txtItiranStr
                            .MaxLength = 255
                            ' SMTP_SERVER allows up to 255 characters with IME off and no spaces.
                            .Format = "Aa9#"
                            .ImeMode = Windows.Forms.ImeMode.Disable
                            .AllowSpace = Editors.AllowSpace.None
                            .SideButtons.Clear()
                        End With
                        m_curEditor = txtItiranStr
                        Exit Sub
                    Case "PRD_MAIL_TO"
                        With txtItiranStr
                            .MaxLength = 255
                            .Format = "H"
                            .ImeMode = Windows.Forms.ImeMode.Disable
                            .AllowSpace = Editors.AllowSpace.None
                            .SideButtons.Clear()
                        End With
                        m_curEditor = txtItiranStr
                        Exit Sub
                    Case "MST_SEARCH_TOP", "DEN_SEARCH_TOP"
                        ' txtItiranNum is also shared. TAX_LAST_LINE_NO sets only its orgMinValue
                        ' and orgMaxValue, so the alignment and alternate text set here stay in
                        ' force when that row is edited afterwards.
                        With txtItiranNum
                            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
                            .orgMinValue = 0
                            .orgMaxValue = 9999999
                            .ImeMode = Windows.Forms.ImeMode.Disable
                            .SideButtons.Clear()
                        End With
                        m_curEditor = txtItiranNum
                        ' With these four texts, an empty or zero value shows as 0 and is not left
                        ' blank.
                        txtItiranNum.AlternateText.DisplayNull.Text = "0"
                        txtItiranNum.AlternateText.DisplayZero.Text = "0"
                        txtItiranNum.AlternateText.Null.Text = "0"
                        txtItiranNum.AlternateText.Zero.Text = "0"

                        Exit Sub
                    Case "FB_NYUKIN_TESURYO_MIN", "FB_NYUKIN_TESURYO_MAX"
                        With txtItiranNum
                            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
                            ' These two keys set MinValue and MaxValue, not the orgMinValue and
                            ' orgMaxValue used by the other numeric keys.
                            .MinValue = 1
                            .MaxValue = 99999999999
                            .ImeMode = Windows.Forms.ImeMode.Disable
                            .SideButtons.Clear()
                        End With
                        m_curEditor = txtItiranNum
                        txtItiranNum.AlternateText.DisplayNull.Text = "0"
                        txtItiranNum.AlternateText.DisplayZero.Text = "0"
                        txtItiranNum.AlternateText.Null.Text = "0"
                        txtItiranNum.AlternateText.Zero.Text = "0"
                        Exit Sub
                    Case Else
                        ' Any key not listed above gets the combo, filled for that key and row.
                        SetItiranCboList(sKey, m_curRow)
                        m_curEditor = cboItiranCombo
                        Exit Sub
                End Select
            End If
        End With

    End Sub

    ''' <summary>
    ''' PI_SpdFocus decides whether focus goes back to spdMain once the editor is hidden.
    ''' </summary>
    Private Sub HideEditor(Optional PI_SpdFocus As Boolean = True)
        Dim GetMsg As String = ""

        Try
            If m_curEditor Is Nothing Then
                Exit Sub
            End If

            ' Writes back before hiding, so the value is saved while the editor still holds it.
            CellUpdateFromEditor()

            ' When the spread is to take focus, focus leaves the editor before Hide so it is not
            ' left on a hidden control.
            If PI_SpdFocus = True Then Me.ActiveControl = spdMain
            m_curEditor.Hide()
            ' Focus is set to the spread again after Hide so that it ends on the grid.
            If PI_SpdFocus = True Then
                Me.ActiveControl = spdMain
            End If
            ' Clearing the editor makes a second call exit at once and not write the row twice.
            m_curEditor = Nothing
        Catch ex As Exception
            ' Frame 0 is this method, so the message gives the exception text and then the
            ' declaring type and method name.
            With New StackTrace().GetFrame(0)
                GetMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                       + .GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                       + .GetMethod().Name
            End With
        Finally
            ' A message box appears only when the Catch filled GetMsg; a normal run shows nothing.
            If GetMsg <> "" Then
                MessageBox.Show(GetMsg, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Copies the current editor's text into the active sheet at m_curRow and marks the row header
    ''' when the row's value has changed.
    ''' </summary>
    Private Sub CellUpdateFromEditor()
        Dim GetMsg As String = ""

        Try

            If m_curEditor Is Nothing Then
                Exit Sub
            End If
            Me.ActiveControl = txtDummy     '　フォーカスを移動してcombo選択取得
            ' Focus returns to the editor after the move away, so the focus state is as it was
            ' before this method ran.
            Me.ActiveControl = m_curEditor

            With spdMain.ActiveSheet
                If TypeOf m_curEditor Is GrapeCity.Win.Editors.GcComboBox Then
                    'Combo
                    Dim Itiran As Editors.GcComboBox
                    Itiran = DirectCast(m_curEditor, Editors.GcComboBox)
                    ' If nothing is selected, SelectedItem is Nothing and the Catch reports the
                    ' error in a message box before either column is written.
                    Dim sTag As String = CType(Itiran.SelectedItem.Tag, String)
                    ' For the combo, column 3 gets the text shown and column 4 gets the Tag of the
                    ' selected item.
                    .Cells(m_curRow, 3).Text = Trim(m_curEditor.Text)
                    .Cells(m_curRow, 4).Text = sTag
                ElseIf TypeOf m_curEditor Is Editors.GcDateTime Then
                    '日付項目
                    .Cells(m_curRow, 3).Text = Com06_DayFmt(Trim(m_curEditor.Text))
                    ' For dates, column 3 holds the text formatted by Com06_DayFmt, and column 4
                    ' keeps the trimmed text as typed.
                    .Cells(m_curRow, 4).Text = Trim(m_curEditor.Text)
                Else
                    .Cells(m_curRow, 3).Text = Trim(m_curEditor.Text)
                    ' Other editors put the same trimmed text in both columns, so "  25 " becomes
                    ' "25" in column 3 and in column 4.
                    .Cells(m_curRow, 4).Text = Trim(m_curEditor.Text)
                End If

                ' Column 4 is compared with column 2. If column 2 holds "25" and the edit leaves
                ' "30", the header turns gcolorChangeRow. When they match, the color is left as it
                ' is and is not reset.
                If .Cells(m_curRow, 2).Text <> .Cells(m_curRow, 4).Text Then
                    .RowHeader.Rows(m_curRow).BackColor = gcolorChangeRow
                End If

            End With
        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                GetMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                      + .GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                      + .GetMethod().Name
            End With
        Finally
            ' This Finally shows the message only after an error, the same way HideEditor does.
            If GetMsg <> "" Then
                MessageBox.Show(GetMsg, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

End Class
