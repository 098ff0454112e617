' Validates the staff rows of the spdMaster grid, and saves office and department rows from the
' same grid into their master tables. Every method walks the active sheet row by row and decides
' what to do from three cells: m_trkCol (empty means not yet stored), m_delCol (delete flag) and
' m_chgCol (1 means edited). FncErrCheckTanto returns RTN_OK or -255 and shows its own message.
' KousinJigyou and KousinBuka turn qualifying rows into a list of records and hand it to
' JigyouWriteList or BukaWriteList. Those two apply every entry inside a single transaction and
' commit only if all entries succeed.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win
Imports GrapeCity.Win.Editors

Partial Public Class StaffRegistrationForm
    Inherits FRM_COM01_001

    '***  エラーチェック
    ''' <summary>
    ''' 未入力チェック等 (担当者一覧)
    ''' </summary>
    ''' <returns>  0=OK, 0以外=理由</returns>
    ''' <remarks></remarks>
    Private Function FncErrCheckTanto() As Integer
        ' strErr collects the message shown in Finally. It stays empty on success, so a non-empty
        ' value at the end is what triggers a message box.
        Dim strErr As String = ""
        Dim i As Integer
        ' R_Row and R_Col stay -1 unless a particular grid cell is to blame. When both are set,
        ' Finally opens the editor on that cell before showing strErr.
        Dim R_Row As Integer = -1
        Dim R_Col As Integer = -1
        Dim tTn As CLS_M29_Tanto.gtypTanto
        tTn = New CLS_M29_Tanto.gtypTanto
        Dim bChk As Boolean
        Dim bChkKey As Boolean
        ' Holds the codes of new, non-deleted rows seen so far, to catch the same code entered
        ' twice in the grid. Stored rows are never added here; the database lookup covers them.
        Dim sCode1 As New Generic.List(Of String)

        ' -255 remains the result on every failure path, because each GoTo STP_END skips the
        ' RTN_OK assignment. Leaving the Try by GoTo still runs Finally.
        FncErrCheckTanto = -255
        Try
            With spdMaster.ActiveSheet
                ' The last grid row is not checked, as the bound is RowCount - 2, while the
                ' approver scan further down runs to RowCount - 1.
                For i = 0 To .RowCount - 2

                    bChk = False
                    bChkKey = False
                    ' An empty m_trkCol marks a row not yet stored. Such a row with its delete
                    ' flag set is skipped entirely, since nothing exists to delete.
                    If .Cells(i, m_trkCol).Text = "" Then           '追加
                        If CBool(.Cells(i, m_delCol).Value()) Then
                            '削除 （削除中は何もしない）
                        Else
                            ' bChk asks for the required-field checks at the bottom of the loop.
                            ' For a new row they run after the code checks below have passed.
                            bChk = True

                            ''コード必須チェック
                            If .Cells(i, m_cdCol).Text = "" Then
                                strErr = "担当者ｺｰﾄﾞを入力して下さい。"
                                R_Row = i : R_Col = m_cdCol
                                GoTo STP_END
                            Else
                                '削除ｺｰﾄﾞ重複チェック 2018/03/27 別のユーザーが登録している可能性
                                Select Case MDL_M29_Main.m_clsTn.GetOneTanto(spdMaster.ActiveSheet.Cells(i, m_cdCol).Text, tTn, strErr, MstDef.defFindSiyoKbn.All)
                                    ' GetOneTanto searches with defFindSiyoKbn.All. A negative
                                    ' result leaves strErr as the call left it and sets no cell
                                    ' position, so Finally shows the message without moving the
                                    ' editor.
                                    Case Is < 0        '例外エラー
                                        GoTo STP_END
                                    ' A result of 0 means the code already exists in the table,
                                    ' even if no such row is shown on screen. Any positive result
                                    ' falls through to the in-grid duplicate check.
                                    Case 0          '既に同じコードが登録済み
                                        strErr = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf & "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf & "画面に同じｺｰﾄﾞの担当者が表示されていない場合は他の端末で登録された可能性があります。" & vbCrLf & "一度、画面を閉じてから再度開いてください。"
                                        R_Row = i : R_Col = m_cdCol
                                        GoTo STP_END
                                End Select

                                '同一ｺｰﾄﾞチェック
                                If sCode1.IndexOf(.Cells(i, m_cdCol).Text) <> -1 Then
                                    strErr = "指定されたｺｰﾄﾞの前に同じｺｰﾄﾞが指定されてています。" & vbCrLf & "同じｺｰﾄﾞで登録する事は出来ません。"
                                    R_Row = i : R_Col = m_cdCol
                                    GoTo STP_END
                                Else
                                    sCode1.Add(.Cells(i, m_cdCol).Text)
                                End If
                            End If
                        End If
                    ElseIf CBool(.Cells(i, m_delCol).Value()) Then  '削除
                        '2018/03/28 一次承認者で使用されている場合は削除できない
                        For r As Integer = 0 To .RowCount - 1
                            ' For a stored row marked for deletion, every row that is not itself
                            ' being deleted is scanned. A row being deleted in the same save
                            ' therefore cannot block it.
                            If CBool(.Cells(r, m_delCol).Value()) Then
                                Continue For
                            End If
                            ' Going by the messages, columns 53, 54, 57 and 58 hold sales approver
                            ' codes and 73, 74, 77 and 78 hold purchase approver codes. Any match
                            ' blocks the deletion, and the message names both rows by their code
                            ' and column 6 text.
                            If spdMaster.ActiveSheet.Cells(i, m_cdCol).Text = .Cells(r, 53).Text Then
                                strErr = spdMaster.ActiveSheet.Cells(i, m_cdCol).Text & " : " _
                                    & spdMaster.ActiveSheet.Cells(i, 6).Text _
                                    & "は、" & vbCrLf _
                                    & .Cells(r, m_cdCol).Text & " : " _
                                    & .Cells(r, 6).Text _
                                    & "の売上一次承認者に設定されているため削除できません"
                                R_Row = i : R_Col = m_cdCol
                                GoTo STP_END
                            End If
                            If spdMaster.ActiveSheet.Cells(i, m_cdCol).Text = .Cells(r, 54).Text Then
                                strErr = spdMaster.ActiveSheet.Cells(i, m_cdCol).Text & " : " _
                                    & spdMaster.ActiveSheet.Cells(i, 6).Text _
                                    & "は、" & vbCrLf _
                                    & .Cells(r, m_cdCol).Text & " : " _
                                    & .Cells(r, 6).Text _
                                    & "の売上一次代理承認者に設定されているため削除できません"
                                R_Row = i : R_Col = m_cdCol
                                GoTo STP_END
                            End If
                            If spdMaster.ActiveSheet.Cells(i, m_cdCol).Text = .Cells(r, 57).Text Then
                                strErr = spdMaster.ActiveSheet.Cells(i, m_cdCol).Text & " : " _
                                    & spdMaster.ActiveSheet.Cells(i, 6).Text _
                                    & "は、" & vbCrLf _
                                    & .Cells(r, m_cdCol).Text & " : " _
                                    & .Cells(r, 6).Text _
                                    & "の売上最終承認者に設定されているため削除できません"
                                R_Row = i : R_Col = m_cdCol
                                GoTo STP_END
                            End If
                            If spdMaster.ActiveSheet.Cells(i, m_cdCol).Text = .Cells(r, 58).Text Then
                                strErr = spdMaster.ActiveSheet.Cells(i, m_cdCol).Text & " : " _
                                    & spdMaster.ActiveSheet.Cells(i, 6).Text _
                                    & "は、" & vbCrLf _
                                    & .Cells(r, m_cdCol).Text & " : " _
                                    & .Cells(r, 6).Text _
                                    & "の売上最終代理承認者に設定されているため削除できません"
                                R_Row = i : R_Col = m_cdCol
                                GoTo STP_END
                            End If
                            If spdMaster.ActiveSheet.Cells(i, m_cdCol).Text = .Cells(r, 73).Text Then
                                strErr = spdMaster.ActiveSheet.Cells(i, m_cdCol).Text & " : " _
                                    & spdMaster.ActiveSheet.Cells(i, 6).Text _
                                    & "は、" & vbCrLf _
                                    & .Cells(r, m_cdCol).Text & " : " _
                                    & .Cells(r, 6).Text _
                                    & "の仕入一次承認者に設定されているため削除できません"
                                R_Row = i : R_Col = m_cdCol
                                GoTo STP_END
                            End If
                            If spdMaster.ActiveSheet.Cells(i, m_cdCol).Text = .Cells(r, 74).Text Then
                                strErr = spdMaster.ActiveSheet.Cells(i, m_cdCol).Text & " : " _
                                    & spdMaster.ActiveSheet.Cells(i, 6).Text _
                                    & "は、" & vbCrLf _
                                    & .Cells(r, m_cdCol).Text & " : " _
                                    & .Cells(r, 6).Text _
                                    & "の仕入一次代理承認者に設定されているため削除できません"
                                R_Row = i : R_Col = m_cdCol
                                GoTo STP_END
                            End If
                            If spdMaster.ActiveSheet.Cells(i, m_cdCol).Text = .Cells(r, 77).Text Then
                                strErr = spdMaster.ActiveSheet.Cells(i, m_cdCol).Text & " : " _
                                    & spdMaster.ActiveSheet.Cells(i, 6).Text _
                                    & "は、" & vbCrLf _
                                    & .Cells(r, m_cdCol).Text & " : " _
                                    & .Cells(r, 6).Text _
                                    & "の仕入最終承認者に設定されているため削除できません"
                                R_Row = i : R_Col = m_cdCol
                                GoTo STP_END
                            End If
                            If spdMaster.ActiveSheet.Cells(i, m_cdCol).Text = .Cells(r, 78).Text Then
                                strErr = spdMaster.ActiveSheet.Cells(i, m_cdCol).Text & " : " _
                                    & spdMaster.ActiveSheet.Cells(i, 6).Text _
                                    & "は、" & vbCrLf _
                                    & .Cells(r, m_cdCol).Text & " : " _
                                    & .Cells(r, 6).Text _
                                    & "の仕入最終代理承認者に設定されているため削除できません"
                                R_Row = i : R_Col = m_cdCol
                                GoTo STP_END
                            End If
                        Next
                    ElseIf CInt(.Cells(i, m_chgCol).Value) = 1 Then
                        ' A stored row counts as edited only when m_chgCol is 1. It gets the
                        ' required-field checks but not the code checks; stored rows without that
                        ' flag are left alone.
                        bChk = True
                    Else
                        '更新 何もしない
                    End If

                    ' Column 2 is checked as the department code. The checks run in the order
                    ' department code, name, short name and stop at the first blank cell.
                    If bChk Or bChkKey Then
                        '空白の場合はエラー
                        If .Cells(i, 2).Text = "" Then
                            strErr = "部課コードを指定してください"
                            R_Row = i : R_Col = 2
                            GoTo STP_END
                        End If
                        '担当者名
                        If .Cells(i, m_nmCol).Text = "" Then
                            strErr = "担当者名を入力して下さい。"
                            R_Row = i : R_Col = m_nmCol
                            GoTo STP_END
                        End If
                        '担当者略名
                        If .Cells(i, m_rmCol).Text = "" Then
                            strErr = "担当者略名を入力して下さい。"
                            R_Row = i : R_Col = m_rmCol
                            GoTo STP_END
                        End If
                    End If
                Next
            End With

            FncErrCheckTanto = RTN_OK
        Catch ex As Exception
            ' On an exception, strErr gets the exception message plus the reflected type and
            ' method name of this frame. R_Row is normally still -1 here, so the second branch of
            ' Finally shows it.
            Dim frame As StackFrame = New StackTrace().GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & frame.GetMethod().ReflectedType.ToString() & vbCrLf & _
    frame.GetMethod().Name
        Finally
            ' When a cell is to blame, the form is re-enabled and the grid focused before
            ' ShowEditor opens that cell. strErr is cleared after its message box so the next
            ' check does not show it again.
            If R_Row <> -1 And R_Col <> -1 Then
                Me.Enabled = True
                Me.ActiveControl = spdMaster
                Call ShowEditor(R_Row, R_Col)
                If strErr <> "" Then
                    MessageBox.Show(strErr, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    strErr = ""
                End If
            End If

            If strErr <> "" Then
                MessageBox.Show(strErr, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

' The label sits after End Try, so every GoTo STP_END leaves the Try block and runs Finally before
' returning.
STP_END:
    End Function

    '事業所情報を更新する
    ''' <summary>
    ''' 事業所一覧追加、更新
    ''' </summary>
    ''' <returns>  0=OK, 0以外=NG</returns>
    ''' <remarks></remarks>
    Private Function KousinJigyou() As Integer
        ' Collects the write list's or the exception's message. Finally shows it when it is not
        ' empty.
        Dim strErr As String = ""
        Dim i As Integer

        Dim t_Jigyou As List(Of CLS_M20_Jigyou.gtypJigyou)
        Dim tJg As CLS_M20_Jigyou.gtypJigyou

        ' One entry per grid row that needs a write, kept in grid order; JigyouWriteList applies
        ' them in that same order.
        t_Jigyou = New List(Of CLS_M20_Jigyou.gtypJigyou)
        tJg = New CLS_M20_Jigyou.gtypJigyou

        ' Stays -255 unless both the write and the combo reload are reached.
        KousinJigyou = -255

        Try
            ' The column indexes used here differ from those of the staff check, so this expects
            ' the office list to be the active sheet of spdMaster.
            With spdMaster.ActiveSheet

                For i = 0 To .RowCount - 2
                    '更新データ初期化
                    tJg.Initialize()

                    ' Initialize runs first for each row, and only a KousinSiji other than None
                    ' leads to a write. Example: a stored row with delete unchecked and m_chgCol 1
                    ' becomes Upd. A stored row with delete checked becomes Del whatever m_chgCol
                    ' holds. A new row with delete checked produces nothing.
                    If .Cells(i, m_trkCol).Text = "" Then           '追加
                        If CBool(.Cells(i, m_delCol).Value()) Then
                            '削除 （削除中は何もしない）
                        Else
                            tJg.KousinSiji = MstDef.defKousin.Add
                        End If
                    ElseIf CBool(.Cells(i, m_delCol).Value()) Then      '削除
                        tJg.KousinSiji = MstDef.defKousin.Del
                    ElseIf CInt(.Cells(i, m_chgCol).Value) = 1 Then       '更新
                        tJg.KousinSiji = MstDef.defKousin.Upd
                    End If

                    If tJg.KousinSiji = MstDef.defKousin.None Then
                        '更新対象ではない
                    Else
                        ' A delete needs only the office code from column 2. Name, short name and
                        ' print texts 1 to 5 come from columns 3 to 9 and are filled only for Add
                        ' and Upd.
                        tJg.CD = .Cells(i, 2).Text                          '事業所ｺｰﾄﾞ
                        If tJg.KousinSiji = MstDef.defKousin.Add Or tJg.KousinSiji = MstDef.defKousin.Upd Then
                            tJg.NM = .Cells(i, 3).Text                      '事業所名
                            tJg.RM = .Cells(i, 4).Text                      '事業所略名
                            tJg.PRINT_MOJI1 = .Cells(i, 5).Text             '印刷用文字1
                            tJg.PRINT_MOJI2 = .Cells(i, 6).Text             '印刷用文字2
                            tJg.PRINT_MOJI3 = .Cells(i, 7).Text             '印刷用文字3
                            tJg.PRINT_MOJI4 = .Cells(i, 8).Text             '印刷用文字4
                            tJg.PRINT_MOJI5 = .Cells(i, 9).Text             '印刷用文字5
                            ' MNT_YMD is sent empty and INPMAN is taken from gstrInpMan for each
                            ' Add and Upd.
                            tJg.MNT_YMD = ""                                    '更新日付
                            tJg.INPMAN = gstrInpMan                             '更新者
                            If tJg.KousinSiji = MstDef.defKousin.Upd Then
                                ' Only updates carry CNTER, read from column 13 through CInt. A
                                ' non-numeric cell value throws and is reported by the Catch.
                                tJg.CNTER = CInt(.Cells(i, 13).Value)           'カウンタ
                            End If
                        End If
                        ' Only rows with a write instruction reach the list, so an unchanged grid
                        ' yields an empty list.
                        t_Jigyou.Add(tJg)
                    End If
                Next

            End With
            '事業所登録処理
            If JigyouWriteList(t_Jigyou, strErr) < 0 Then GoTo STP_END

            ' DivisionCombo is reloaded only after the office write succeeded, so it is built from
            ' the new office data.
            Call FK04.FK04_SetCombo_Jigyou(False, strErr, DivisionCombo)

            KousinJigyou = RTN_OK
' STP_END lies inside the Try here, so the failure jump keeps -255 and goes straight on to
' Finally.
STP_END:
        Catch ex As Exception
            Dim frame As StackFrame = New StackTrace().GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & frame.GetMethod().ReflectedType.ToString() & vbCrLf & _
    frame.GetMethod().Name

        Finally
            '失敗の場合はメッセージ表示
            If strErr <> "" Then
                ' JigyouWriteList reports its failures through strErr, so its message surfaces
                ' here under the same caption used for the staff checks.
                MessageBox.Show(strErr, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function
    ''' <summary>
    ''' 事業所を登録する
    ''' </summary>
    ''' <param name="PI_WriteData">(INPT)  登録するデータ</param>
    ''' <param name="PO_ErrMsg">  (OUTPUT) エラーメッセージ</param>
    ''' <returns>  0=OK, 0以外=NG</returns>
    ''' <remarks></remarks>
    Private Function JigyouWriteList(ByRef PI_WriteData As List(Of CLS_M20_Jigyou.gtypJigyou), ByRef PO_ErrMsg As String) As Integer
        Dim i As Integer
        Dim tJg As CLS_M20_Jigyou.gtypJigyou
        Dim iRtn As Integer
        Dim bTrans As Boolean
        ' -255 stays the result on any exit that does not reach RTN_OK, and Finally uses that to
        ' decide on a rollback.
        JigyouWriteList = -255
        Try
            PO_ErrMsg = ""
            ' A missing or empty list returns RTN_OK without opening a transaction.
            If PI_WriteData Is Nothing Then
                JigyouWriteList = RTN_OK
                GoTo STP_END
            End If
            If PI_WriteData.Count = 0 Then
                JigyouWriteList = RTN_OK
                GoTo STP_END
            End If
            'トランザクション開始
            If MDL_M29_Main.m_clsJg.m_Com01.BeginTrans() <> RTN_OK Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                GoTo STP_END
            End If
            ' bTrans tells Finally that a transaction is open. It is set only after BeginTrans
            ' succeeded.
            bTrans = True
            For i = 0 To PI_WriteData.Count - 1
                tJg = PI_WriteData(i)
                ' The operation log line is written before each database call, so a line exists
                ' even for an entry whose call then fails and is rolled back.
                Select Case tJg.KousinSiji
                    Case MstDef.defKousin.Del
                        FK01.FK01_WriteOpeLog("登録", "削除, 事業所：" & tJg.CD & " " & tJg.NM)
                        iRtn = MDL_M29_Main.m_clsJg.FncDelete(tJg.CD, False, PO_ErrMsg)
                        If iRtn <> RTN_OK Then
                            GoTo STP_END
                        End If
                    Case MstDef.defKousin.Add
                        FK01.FK01_WriteOpeLog("登録", "追加, 事業所：" & tJg.CD & " " & tJg.NM)
                        iRtn = MDL_M29_Main.m_clsJg.FncInsert(tJg, False, PO_ErrMsg)
                        If iRtn <> RTN_OK Then
                            GoTo STP_END
                        End If
                    Case MstDef.defKousin.Upd
                        FK01.FK01_WriteOpeLog("登録", "更新, 事業所：" & tJg.CD & " " & tJg.NM)
                        iRtn = MDL_M29_Main.m_clsJg.FncUpdate(tJg, False, PO_ErrMsg)
                        If iRtn <> RTN_OK Then
                            GoTo STP_END
                        End If
                End Select
            Next
            ' Commit is reached only when every entry returned RTN_OK. bTrans is cleared right
            ' after so Finally leaves the transaction alone.
            MDL_M29_Main.m_clsJg.m_Com01.Commit()
            bTrans = False
            JigyouWriteList = RTN_OK
STP_END:
        Catch ex As Exception
            Dim frame As StackFrame = New StackTrace().GetFrame(0)
            ' An exception leaves the result at -255, so Finally still rolls back.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & frame.GetMethod().ReflectedType.ToString() & vbCrLf & _
    frame.GetMethod().Name
        Finally
            ' Any exit without RTN_OK, whether a failed call, a GoTo or an exception, rolls back
            ' when a transaction is open.
            If JigyouWriteList <> RTN_OK And bTrans = True Then
                MDL_M29_Main.m_clsJg.m_Com01.RollBack()
                bTrans = False
            End If
        End Try
    End Function

    '部課情報を更新する
    ''' <summary>
    ''' 部課一覧追加、更新
    ''' </summary>
    ''' <returns>  0=OK, 0以外=NG</returns>
    ''' <remarks></remarks>
    Private Function KousinBuka() As Integer
        ' Collects the write list's or the exception's message for Finally.
        Dim strErr As String = ""
        Dim i As Integer

        Dim t_Buka As List(Of CLS_M28_Buka.gtypBuka)
        Dim tBk As CLS_M28_Buka.gtypBuka

        ' One entry per department row that needs a write, kept in grid order for BukaWriteList.
        t_Buka = New List(Of CLS_M28_Buka.gtypBuka)
        tBk = New CLS_M28_Buka.gtypBuka

        KousinBuka = -255

        Try
            With spdMaster.ActiveSheet

                ' The last grid row is excluded here too, and row state is decided by the same
                ' three cells as in the office save.
                For i = 0 To .RowCount - 2
                    '更新データ初期化
                    tBk.Initialize()

                    ' Example: a new row with delete unchecked becomes Add, a stored deleted row
                    ' becomes Del, and a stored row with m_chgCol 1 becomes Upd.
                    If .Cells(i, m_trkCol).Text = "" Then           '追加
                        If CBool(.Cells(i, m_delCol).Value()) Then
                            '削除 （削除中は何もしない）
                        Else
                            tBk.KousinSiji = MstDef.defKousin.Add
                        End If
                    ElseIf CBool(.Cells(i, m_delCol).Value()) Then      '削除
                        tBk.KousinSiji = MstDef.defKousin.Del
                    ElseIf CInt(.Cells(i, m_chgCol).Value) = 1 Then       '更新
                        tBk.KousinSiji = MstDef.defKousin.Upd
                    End If

                    If tBk.KousinSiji = MstDef.defKousin.None Then
                        '更新対象ではない
                    Else
                        ' The department code comes from column 4 and its office code from column
                        ' 2, a layout that differs from the office sheet.
                        tBk.CD = .Cells(i, 4).Text                          '部課ｺｰﾄﾞ
                        If tBk.KousinSiji = MstDef.defKousin.Add Or tBk.KousinSiji = MstDef.defKousin.Upd Then
                            tBk.NM = .Cells(i, 5).Text                          '部課名
                            tBk.RM = .Cells(i, 6).Text                          '部課略名
                            tBk.JIGYOU_CD = .Cells(i, 2).Text                   '事業所コード
                            ' YAYOI_BMN, BUGYO_BMN and DAIJIN_BMN are copied as text from columns
                            ' 7 to 9 with no check on their content.
                            tBk.YAYOI_BMN = .Cells(i, 7).Text                   '弥生部門
                            tBk.BUGYO_BMN = .Cells(i, 8).Text                   '奉行部門
                            tBk.DAIJIN_BMN = .Cells(i, 9).Text                  '大臣部門
                            ' TRK_YMD and MNT_YMD are sent empty, and INPMAN comes from
                            ' gstrInpMan.
                            tBk.TRK_YMD = ""                                    '登録日付
                            tBk.MNT_YMD = ""                                    '更新日付
                            tBk.INPMAN = gstrInpMan                             '更新者
                            If tBk.KousinSiji = MstDef.defKousin.Upd Then
                                ' Only updates carry CNTER from column 13; a non-numeric value
                                ' there throws and is reported by the Catch.
                                tBk.CNTER = CInt(.Cells(i, 13).Value)           'カウンタ
                            End If
                        End If
                        t_Buka.Add(tBk)
                    End If
                Next

            End With
            '部課登録処理
            If BukaWriteList(t_Buka, strErr) < 0 Then GoTo STP_END

            ' Unlike the office save, no combo is reloaded after the department write.
            KousinBuka = RTN_OK
STP_END:
        Catch ex As Exception
            Dim frame As StackFrame = New StackTrace().GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & frame.GetMethod().ReflectedType.ToString() & vbCrLf & _
    frame.GetMethod().Name

        Finally
            '失敗の場合はメッセージ表示
            If strErr <> "" Then
                ' A failure message from BukaWriteList or an exception is shown here under the
                ' staff registration caption.
                MessageBox.Show(strErr, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function
    ''' <summary>
    ''' 部課を登録する
    ''' </summary>
    ''' <param name="PI_WriteData">(INPT)  登録するデータ</param>
    ''' <param name="PO_ErrMsg">  (OUTPUT) エラーメッセージ</param>
    ''' <returns>  0=OK, 0以外=NG</returns>
    ''' <remarks></remarks>
    Private Function BukaWriteList(ByRef PI_WriteData As List(Of CLS_M28_Buka.gtypBuka), ByRef PO_ErrMsg As String) As Integer
        Dim i As Integer
        Dim tBk As CLS_M28_Buka.gtypBuka
        Dim iRtn As Integer
        Dim bTrans As Boolean
        ' -255 stays the result until the commit succeeds, which is what Finally checks before
        ' rolling back.
        BukaWriteList = -255
        Try
            PO_ErrMsg = ""
            ' A missing or empty list returns RTN_OK without opening a transaction.
            If PI_WriteData Is Nothing Then
                BukaWriteList = RTN_OK
                GoTo STP_END
            End If
            If PI_WriteData.Count = 0 Then
                BukaWriteList = RTN_OK
                GoTo STP_END
            End If
            'トランザクション開始
            If MDL_M29_Main.m_clsBk.m_Com01.BeginTrans() <> RTN_OK Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                GoTo STP_END
            End If
            bTrans = True
            For i = 0 To PI_WriteData.Count - 1
                tBk = PI_WriteData(i)
                ' Entries are applied in list order, with a log line written before each call; the
                ' first non-OK result jumps out and leaves the result at -255.
                Select Case tBk.KousinSiji
                    Case MstDef.defKousin.Del
                        FK01.FK01_WriteOpeLog("登録", "削除, 部課：" & tBk.CD & " " & tBk.NM)
                        iRtn = MDL_M29_Main.m_clsBk.FncDelete(tBk.CD, False, PO_ErrMsg)
                        If iRtn <> RTN_OK Then
                            GoTo STP_END
                        End If
                    Case MstDef.defKousin.Add
                        FK01.FK01_WriteOpeLog("登録", "追加, 部課：" & tBk.CD & " " & tBk.NM)
                        iRtn = MDL_M29_Main.m_clsBk.FncInsert(tBk, False, PO_ErrMsg)
                        If iRtn <> RTN_OK Then
                            GoTo STP_END
                        End If
                    Case MstDef.defKousin.Upd
                        FK01.FK01_WriteOpeLog("登録", "更新, 部課：" & tBk.CD & " " & tBk.NM)
                        iRtn = MDL_M29_Main.m_clsBk.FncUpdate(tBk, False, PO_ErrMsg)
                        If iRtn <> RTN_OK Then
                            GoTo STP_END
                        End If
                End Select
            Next
            ' Commit runs only after every entry succeeded, and bTrans is cleared so Finally does
            ' not roll back.
            MDL_M29_Main.m_clsBk.m_Com01.Commit()
            bTrans = False
            BukaWriteList = RTN_OK
STP_END:
        Catch ex As Exception
            Dim frame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & frame.GetMethod().ReflectedType.ToString() & vbCrLf & _
    frame.GetMethod().Name
        Finally
            ' A failed call, jump or exception with a transaction open rolls back every department
            ' change made in this call.
            If BukaWriteList <> RTN_OK And bTrans = True Then
                MDL_M29_Main.m_clsBk.m_Com01.RollBack()
                bTrans = False
            End If
        End Try
    End Function
End Class
