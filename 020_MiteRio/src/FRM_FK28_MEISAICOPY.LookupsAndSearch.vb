' Builds the lookup dialogs for the FK28 copy form and runs its search and selection. The four
' ShowSansyoFor functions turn a list of header records into nine column styles and matching rows,
' pass them to FK05.ShowSansyo, and return 0 only when that call succeeds. SearchData empties the
' grid and m_DataToSpread and then starts SearchWorker. The worker's DoWork handler uses
' m_Target.DenpyoType to choose a SetHyojiData_From function, and reports the outcome through
' e.Result and m_sBgErrMsg. SelectData treats grid row n as m_DataToSpread(n), copies the selected
' entries into g_FK28MeisaiCopy.CopyLst, records the slip type and closes the form with OK.
Option Explicit On
Option Infer On
Option Strict On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Partial Public Class FRM_FK28_MEISAICOPY
    Inherits System.Windows.Forms.Form

#Region " 背景Job用 "
#End Region

#Region " 参照画面表示(拡張) "
    ''' <summary>
    ''' 参照画面表示(受注NOから)
    ''' </summary>
    ''' <param name="PI_DataLst">データリスト</param>
    ''' <param name="PO_SelIdx">選択されたインデックス</param>
    ''' <returns>0:参照OK， 0以外：エラー</returns>
    Private Function ShowSansyoForJyuNo(ByVal PI_DataLst As List(Of CLS_D06_Jyu.gtypJyuHd), ByRef PO_SelIdx As Integer) As Integer

        ' iRtn starts at -255 and is set to 0 only after FK05.ShowSansyo succeeds. Any exception
        ' or nonzero dialog result therefore returns -255, and callers should treat only 0 as a
        ' usable selection.
        Dim iRtn As Integer = -255
        Dim sMsg As String = ""

        Dim uColStyles As gtypFK05ColStyles = Nothing
        Dim uDataLst As New List(Of gtypFK05Data)
        Dim uDataData As New gtypFK05Data

        Try
            ' PO_SelIdx is reset to 0 before anything can fail, so every error path hands back 0
            ' rather than the caller's earlier value. The return code, not the index, tells
            ' whether a row was chosen.
            PO_SelIdx = 0

            uColStyles.Initialize()
            uColStyles.FrozenColCnt = 3

            With uColStyles.Col_0
                .Title = "受注データNo"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                ' Col_0 carries JDATA_NO with width 0 but Visible True. The key stays in each row
                ' without taking visible space in the dialog.
                .Width = 0
                .Visible = True
            End With

            With uColStyles.Col_1
                .Title = "受注No"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .Width = 70
                .Visible = True
            End With

            With uColStyles.Col_2
                .Title = "見積No"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .Width = 70
                .Visible = True
            End With

            With uColStyles.Col_3
                .Title = "受注日"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                .Width = 80
                .Visible = True
            End With
            With uColStyles.Col_4
                .Title = "件名"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 200
                .Visible = True
            End With
            With uColStyles.Col_5
                .Title = "納期"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                .Width = 80
                .Visible = True
            End With
            With uColStyles.Col_6
                .Title = "得意先名１"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            With uColStyles.Col_7
                .Title = "納入先名１"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With

            With uColStyles.Col_8
                .Title = "担当者略名"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 80
                .Visible = True
            End With

            ' The list is cleared before filling, so the dialog gets exactly one row per
            ' PI_DataLst entry, in PI_DataLst order. An empty input list produces a dialog with no
            ' rows rather than an error.
            With uDataLst
                .Clear()

                For ii As Integer = 0 To PI_DataLst.Count - 1

                    ' Initialize runs on each pass, so any field not assigned below, such as
                    ' Fld_7, starts from its initialized state for every entry.
                    uDataData.Initialize()

                    ' JDATA_NO goes through CStr because the grid fields take strings. The text
                    ' columns below are assigned directly.
                    uDataData.Fld_0 = CStr(PI_DataLst(ii).JDATA_NO)
                    uDataData.Fld_1 = PI_DataLst(ii).JYU_NO
                    uDataData.Fld_2 = PI_DataLst(ii).MIT_NO

                    uDataData.Fld_3 = PI_DataLst(ii).DEN_YMD
                    ' Only values exactly 8 characters long go through ToYMDFormat with SLASH_YMD.
                    ' Empty, shorter or longer values reach the grid unchanged. A Nothing value
                    ' would throw on Length and end up in the Catch block.
                    If uDataData.Fld_3.Length = 8 Then
                        uDataData.Fld_3 = ToYMDFormat(uDataData.Fld_3, FORMAT_DATE_TYPE.SLASH_YMD)
                    End If

                    uDataData.Fld_4 = PI_DataLst(ii).KENMEI

                    uDataData.Fld_5 = PI_DataLst(ii).NOUKI_YMD
                    ' NOUKI_YMD gets the same 8-character check as DEN_YMD, so a blank delivery
                    ' date stays blank.
                    If uDataData.Fld_5.Length = 8 Then
                        uDataData.Fld_5 = ToYMDFormat(uDataData.Fld_5, FORMAT_DATE_TYPE.SLASH_YMD)
                    End If

                    uDataData.Fld_6 = PI_DataLst(ii).TOKSK_NM1

                    uDataData.Fld_8 = PI_DataLst(ii).TAN_RM

                    .Add(uDataData)

                Next

            End With

            ' When FK05.ShowSansyo returns nonzero, the function exits with iRtn still -255 and
            ' sMsg empty. No message box appears here; the caller only sees the code.
            If FK05.ShowSansyo(Me, "受注No", uColStyles, uDataLst, PO_SelIdx) <> 0 Then Exit Try

            iRtn = 0

        Catch ex As Exception
            ' GetFrame(0) of a fresh StackTrace is the executing method, so the message shows the
            ' exception text, then this class and this function's name.
            With (New StackTrace).GetFrame(0)
                sMsg = ex.Message & vbCrLf & vbCrLf _
                        & .GetMethod.ReflectedType.ToString & vbCrLf _
                        & .GetMethod.Name
            End With

        Finally
            ' The message box is shown from Finally and only when the Catch filled sMsg. In that
            ' case the function still returns -255.
            If sMsg <> "" Then
                MessageBox.Show(sMsg, "", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return iRtn

    End Function
    ''' <summary>
    ''' 参照画面表示(売上伝票NOから)
    ''' </summary>
    ''' <param name="PI_DataLst">データリスト</param>
    ''' <param name="PO_SelIdx">選択されたインデックス</param>
    ''' <returns>0:参照OK， 0以外：エラー</returns>
    Private Function ShowSansyoForUriNo(ByVal PI_DataLst As List(Of CLS_D11_Uri.gtypUriHd), ByRef PO_SelIdx As Integer) As Integer

        ' Uses the same -255/0 return contract and the same error display as ShowSansyoForJyuNo.
        ' Only the column layout and field mapping differ.
        Dim iRtn As Integer = -255
        Dim sMsg As String = ""

        Dim uColStyles As gtypFK05ColStyles = Nothing
        Dim uDataLst As New List(Of gtypFK05Data)
        Dim uDataData As New gtypFK05Data

        Try
            PO_SelIdx = 0

            uColStyles.Initialize()
            uColStyles.FrozenColCnt = 3

            With uColStyles.Col_0
                .Title = "売上データNo"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .Width = 0
                .Visible = True
            End With

            ' Col_1 is hidden and the loop never assigns Fld_1. DEN_NO appears in Col_2 instead,
            ' so only one column titled with the slip number is visible.
            With uColStyles.Col_1
                .Title = "売上伝票No"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .Width = 70
                .Visible = False
            End With

            With uColStyles.Col_2
                .Title = "売上伝票No"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .Width = 70
                .Visible = True
            End With

            With uColStyles.Col_3
                .Title = "売上日"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                .Width = 80
                .Visible = True
            End With
            With uColStyles.Col_4
                .Title = "件名"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 200
                .Visible = True
            End With
            With uColStyles.Col_5
                ' In this dialog Col_5 holds TOKSK_CD rather than a date, which is why the loop
                ' does no 8-character date conversion on Fld_5.
                .Title = "得意先コード"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                .Width = 80
                .Visible = True
            End With
            With uColStyles.Col_6
                .Title = "得意先名１"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            With uColStyles.Col_7
                .Title = "納入先名１"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            With uColStyles.Col_8
                .Title = "担当者略名"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 80
                .Visible = True
            End With
            With uDataLst
                .Clear()

                For ii As Integer = 0 To PI_DataLst.Count - 1

                    uDataData.Initialize()

                    ' DATA_NO fills the zero-width Col_0 and DEN_NO fills the visible Col_2. Both
                    ' numeric values are converted with CStr for the string fields.
                    uDataData.Fld_0 = CStr(PI_DataLst(ii).DATA_NO)
                    uDataData.Fld_2 = CStr(PI_DataLst(ii).DEN_NO)

                    uDataData.Fld_3 = PI_DataLst(ii).DEN_YMD
                    ' Only the 8-character DEN_YMD is reformatted; any other length is shown as
                    ' stored.
                    If uDataData.Fld_3.Length = 8 Then
                        uDataData.Fld_3 = ToYMDFormat(uDataData.Fld_3, FORMAT_DATE_TYPE.SLASH_YMD)
                    End If

                    uDataData.Fld_4 = PI_DataLst(ii).KENMEI

                    uDataData.Fld_5 = PI_DataLst(ii).TOKSK_CD
                    uDataData.Fld_6 = PI_DataLst(ii).TOKSK_NM1

                    uDataData.Fld_8 = PI_DataLst(ii).TAN_RM

                    .Add(uDataData)

                Next
            End With

            If FK05.ShowSansyo(Me, "売上伝票No", uColStyles, uDataLst, PO_SelIdx) <> 0 Then Exit Try

            iRtn = 0

        Catch ex As Exception
            With (New StackTrace).GetFrame(0)
                sMsg = ex.Message & vbCrLf & vbCrLf _
                        & .GetMethod.ReflectedType.ToString & vbCrLf _
                        & .GetMethod.Name
            End With

        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, "", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return iRtn

    End Function
    ''' <summary>
    ''' 参照画面表示(発注NOから)
    ''' </summary>
    ''' <param name="PI_DataLst">データリスト</param>
    ''' <param name="PO_SelIdx">選択されたインデックス</param>
    ''' <returns>0:参照OK， 0以外：エラー</returns>
    Private Function ShowSansyoForHtuNo(ByVal PI_DataLst As List(Of CLS_D21_Htu.gtypHtuHd), ByRef PO_SelIdx As Integer) As Integer

        ' Same structure and -255/0 contract as the other lookup builders. Here Col_1 shows JYU_NO
        ' next to HTU_NO in Col_2, and Col_6 holds SIRSK_NM1.
        Dim iRtn As Integer = -255
        Dim sMsg As String = ""

        Dim uColStyles As gtypFK05ColStyles = Nothing
        Dim uDataLst As New List(Of gtypFK05Data)
        Dim uDataData As New gtypFK05Data

        Try
            PO_SelIdx = 0

            uColStyles.Initialize()
            uColStyles.FrozenColCnt = 3

            With uColStyles.Col_0
                .Title = "発注データNo"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .Width = 0
                .Visible = True
            End With

            With uColStyles.Col_1
                .Title = "受注No"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .Width = 70
                .Visible = True
            End With

            With uColStyles.Col_2
                .Title = "発注No"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .Width = 70
                .Visible = True
            End With

            With uColStyles.Col_3
                .Title = "発注日"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                .Width = 80
                .Visible = True
            End With
            With uColStyles.Col_4
                .Title = "件名"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 200
                .Visible = True
            End With
            With uColStyles.Col_5
                .Title = "納期"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                .Width = 80
                .Visible = True
            End With
            With uColStyles.Col_6
                .Title = "仕入先名１"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            With uColStyles.Col_7
                .Title = "直送先名１"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            With uColStyles.Col_8
                .Title = "担当者略名"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 80
                .Visible = True
            End With
            With uDataLst
                .Clear()

                For ii As Integer = 0 To PI_DataLst.Count - 1

                    uDataData.Initialize()

                    ' HDATA_NO is the hidden key for each row. JYU_NO and HTU_NO are already
                    ' strings and are assigned without conversion.
                    uDataData.Fld_0 = CStr(PI_DataLst(ii).HDATA_NO)
                    uDataData.Fld_1 = PI_DataLst(ii).JYU_NO
                    uDataData.Fld_2 = PI_DataLst(ii).HTU_NO

                    uDataData.Fld_3 = PI_DataLst(ii).DEN_YMD
                    ' DEN_YMD and NOUKI_YMD are each reformatted only when exactly 8 characters
                    ' long.
                    If uDataData.Fld_3.Length = 8 Then
                        uDataData.Fld_3 = ToYMDFormat(uDataData.Fld_3, FORMAT_DATE_TYPE.SLASH_YMD)
                    End If

                    uDataData.Fld_4 = PI_DataLst(ii).KENMEI

                    uDataData.Fld_5 = PI_DataLst(ii).NOUKI_YMD
                    If uDataData.Fld_5.Length = 8 Then
                        uDataData.Fld_5 = ToYMDFormat(uDataData.Fld_5, FORMAT_DATE_TYPE.SLASH_YMD)
                    End If

                    uDataData.Fld_6 = PI_DataLst(ii).SIRSK_NM1

                    uDataData.Fld_8 = PI_DataLst(ii).TAN_RM

                    .Add(uDataData)
                Next
            End With

            ' A nonzero dialog result exits with -255 and shows no message, as in the other
            ' builders.
            If FK05.ShowSansyo(Me, "発注No", uColStyles, uDataLst, PO_SelIdx) <> 0 Then Exit Try

            iRtn = 0

        Catch ex As Exception
            With (New StackTrace).GetFrame(0)
                sMsg = ex.Message & vbCrLf & vbCrLf _
                        & .GetMethod.ReflectedType.ToString & vbCrLf _
                        & .GetMethod.Name
            End With

        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, "", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return iRtn

    End Function
    ''' <summary>
    ''' 参照画面表示(仕入NOから)
    ''' </summary>
    ''' <param name="PI_DataLst">データリスト</param>
    ''' <param name="PO_SelIdx">選択されたインデックス</param>
    ''' <returns>0:参照OK， 0以外：エラー</returns>
    Private Function ShowSansyoForSirNo(ByVal PI_DataLst As List(Of CLS_D31_Sir.gtypSirHd), ByRef PO_SelIdx As Integer) As Integer

        ' Same -255/0 contract as the other builders. Rows come from CLS_D31_Sir.gtypSirHd
        ' entries: HTU_NO goes in Col_1 and DEN_NO in Col_2.
        Dim iRtn As Integer = -255
        Dim sMsg As String = ""

        Dim uColStyles As gtypFK05ColStyles = Nothing
        Dim uDataLst As New List(Of gtypFK05Data)
        Dim uDataData As New gtypFK05Data

        Try
            PO_SelIdx = 0

            uColStyles.Initialize()
            uColStyles.FrozenColCnt = 3

            With uColStyles.Col_0
                .Title = "仕入データNo"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .Width = 0
                .Visible = True
            End With

            With uColStyles.Col_1
                .Title = "発注No"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .Width = 70
                .Visible = True
            End With

            With uColStyles.Col_2
                .Title = "仕入伝票No"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .Width = 70
                .Visible = True
            End With

            With uColStyles.Col_3
                .Title = "仕入日"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                .Width = 80
                .Visible = True
            End With
            With uColStyles.Col_4
                .Title = "件名"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 200
                .Visible = True
            End With
            With uColStyles.Col_5
                .Title = "納期"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                .Width = 80
                .Visible = True
            End With
            With uColStyles.Col_6
                .Title = "仕入先名１"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            With uColStyles.Col_7
                .Title = "直送先名１"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            With uColStyles.Col_8
                .Title = "担当者略名"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 80
                .Visible = True
            End With
            With uDataLst
                .Clear()

                For ii As Integer = 0 To PI_DataLst.Count - 1

                    uDataData.Initialize()

                    ' DATA_NO and DEN_NO go through CStr, while HTU_NO is assigned as is. Each row
                    ' therefore shows HTU_NO beside its DEN_NO.
                    uDataData.Fld_0 = CStr(PI_DataLst(ii).DATA_NO)
                    uDataData.Fld_1 = PI_DataLst(ii).HTU_NO
                    uDataData.Fld_2 = CStr(PI_DataLst(ii).DEN_NO)

                    uDataData.Fld_3 = PI_DataLst(ii).DEN_YMD
                    If uDataData.Fld_3.Length = 8 Then
                        uDataData.Fld_3 = ToYMDFormat(uDataData.Fld_3, FORMAT_DATE_TYPE.SLASH_YMD)
                    End If

                    uDataData.Fld_4 = PI_DataLst(ii).KENMEI

                    uDataData.Fld_5 = ""
                    If uDataData.Fld_5.Length = 8 Then
                        uDataData.Fld_5 = ToYMDFormat(uDataData.Fld_5, FORMAT_DATE_TYPE.SLASH_YMD)
                    End If

                    uDataData.Fld_6 = PI_DataLst(ii).SIRSK_NM1

                    uDataData.Fld_8 = PI_DataLst(ii).TAN_RM

                    .Add(uDataData)

                Next

            End With

            ' The call and result handling match the other builders; only the dialog title
            ' differs.
            If FK05.ShowSansyo(Me, "仕入伝票No", uColStyles, uDataLst, PO_SelIdx) <> 0 Then Exit Try

            iRtn = 0

        Catch ex As Exception
            With (New StackTrace).GetFrame(0)
                sMsg = ex.Message & vbCrLf & vbCrLf _
                        & .GetMethod.ReflectedType.ToString & vbCrLf _
                        & .GetMethod.Name
            End With

        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, "", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return iRtn

    End Function
#End Region

#Region " 検索 "
    ''' <summary>
    ''' 検索ボタン押下時処理
    ''' </summary>
    ''' <remarks>データバインドを行う</remarks>
    Private Sub SearchData()

        Dim sMsg As String = ""
        Dim sCtlToSetFocus As Control = Nothing

        Dim bEndTryFlg As Boolean = False

        Try
            ' The whole form is disabled before the worker starts, so no second search can be
            ' launched. RunWorkerAsync raises InvalidOperationException if SearchWorker is still
            ' busy, and the disabled form keeps that call from being reached.
            Me.Enabled = False
            With Me.spd1_Main
                ' Grid rows and m_DataToSpread are emptied together before the worker runs. This
                ' keeps grid row n and m_DataToSpread(n) aligned, which SelectData relies on.
                .RowCount = 0
            End With
            m_DataToSpread.Clear()
            Me.SearchWorker.RunWorkerAsync()
            ' bEndTryFlg becomes True only after RunWorkerAsync returns without throwing. From
            ' then on this method leaves the form disabled, and the Finally block does nothing.
            bEndTryFlg = True
        Catch ex As Exception
            With (New StackTrace).GetFrame(0)
                sMsg = ex.Message & vbCrLf & vbCrLf _
                        & .GetMethod.ReflectedType.ToString & vbCrLf _
                        & .GetMethod.Name
            End With

        Finally
            ' Runs only when clearing or starting the worker threw. It empties the grid again,
            ' disables btnCopy, re-enables the form and shows the error under C_GAMEN_NAME. Each
            ' cleanup step has its own Try, so a failure in one step does not skip the others.
            If bEndTryFlg = False Then
                Try
                    With Me.spd1_Main
                        .RowCount = 0
                    End With
                    Me.btnCopy.Enabled = False
                Catch ex As Exception
                End Try

                ' 強制終了
                Me.Enabled = True

                Try
                    If Not sCtlToSetFocus Is Nothing Then
                        If sCtlToSetFocus.Enabled = True Then
                            sCtlToSetFocus.Focus()
                        End If
                    End If
                    sCtlToSetFocus = Nothing
                Catch ex As Exception
                End Try

                If sMsg <> "" Then
                    MessageBox.Show(sMsg, C_GAMEN_NAME, _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End Try

    End Sub
#End Region

#Region " 行選択 "
    ''' <summary>
    ''' 全行選択、全行未選択
    ''' </summary>
    ''' <param name="PI_Select">True:全行選択、False:全行未選択</param>
    Private Sub SelectRowsAllOrNone(ByVal PI_Select As Boolean)

        Dim sMsg As String = ""

        Try
            With Me.spd1_Main
                ' Selecting all first clears the selection, then adds one range from cell (0,0)
                ' covering RowCount rows and ColumnCount columns. With zero rows nothing is added,
                ' so both branches leave an empty selection.
                If PI_Select = True Then
                    .Models.Selection.ClearSelection()
                    If .RowCount > 0 Then
                        .Models.Selection.AddSelection(0, 0, .RowCount, .ColumnCount)
                    End If
                Else
                    .Models.Selection.ClearSelection()
                End If
            End With

        Catch ex As Exception
            With (New StackTrace).GetFrame(0)
                sMsg = ex.Message & vbCrLf & vbCrLf _
                        & .GetMethod.ReflectedType.ToString & vbCrLf _
                        & .GetMethod.Name
            End With

        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region

#Region " 選択ボタン押下時処理 "
    ''' <summary>
    ''' 選択ボタン押下時処理
    ''' </summary>
    Private Sub SelectData()

        Dim sMsg As String = ""

        Try
            With g_FK28MeisaiCopy
                ' Return values are reset before any check. If the grid is empty or nothing is
                ' selected, the Exit Try leaves ReturnDenpyoType as Empty and CopyLst empty, and
                ' the form stays open.
                .ReturnDenpyoType = genmFK28DenpyoType.Empty       ' 戻り値
                .ReturnDepyoTukaCd = ""
                .CopyLst.Clear()

                If Me.spd1_Main.RowCount = 0 Then Exit Try
                If Me.spd1_Main.SelectionCount = 0 Then Exit Try

                ' Each CellRange contributes rows Row through Row+RowCount-1, used directly as
                ' indexes into m_DataToSpread. For example, a range with Row 2 and RowCount 3 adds
                ' entries 2, 3 and 4. A row covered by two overlapping ranges is added twice, and
                ' CopyLst follows the order of the ranges from GetSelections.
                Dim cr() As CellRange = Me.spd1_Main.GetSelections()
                For ii As Integer = 0 To cr.Length - 1
                    With cr(ii)
                        For iRow As Integer = .Row To .Row + .RowCount - 1
                            Dim udataToSelLst As New gtypFK28CopyBd
                            udataToSelLst.Initialize()
                            udataToSelLst = m_DataToSpread(iRow)
                            g_FK28MeisaiCopy.CopyLst.Add(udataToSelLst)
                        Next
                    End With
                Next
            End With

            With g_FK28MeisaiCopy
                ' ReturnDenpyoType is set from m_Target.DenpyoType only after the copy loop
                ' finishes. If an exception occurs mid-loop, the type stays Empty while CopyLst
                ' may already hold some rows.
                .ReturnDenpyoType = m_Target.DenpyoType       ' 戻り値
                .ReturnDepyoTukaCd = ""
            End With

            ' DialogResult is set to OK before Close, so the code that opened this form can tell a
            ' completed selection from other ways of closing.
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
            With (New StackTrace).GetFrame(0)
                sMsg = ex.Message & vbCrLf & vbCrLf _
                        & .GetMethod.ReflectedType.ToString & vbCrLf _
                        & .GetMethod.Name
            End With

        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region

#Region " 背景Job用 "
    ''' <summary>
    ''' 背景処理実行
    ''' </summary>
    Private Sub bgwKnsk_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles SearchWorker.DoWork

        Try
            ' e.Result starts as Com01Def.Com01Err.Err and becomes 0 only on the last step. Every
            ' early exit or exception therefore reaches RunWorkerCompleted as a failure.
            e.Result = Com01Def.Com01Err.Err
            ' m_sBgErrMsg is cleared at the start of each run, so text from an earlier search
            ' cannot be reported for this one.
            m_sBgErrMsg = ""

            Dim iRet As Integer

            ' m_Target.DenpyoType selects which SetHyojiData_From function loads the data. Each
            ' one receives m_sBgErrMsg for its error text and returns nonzero on failure, which
            ' exits with e.Result still Err.
            Select Case m_Target.DenpyoType
                Case genmFK28DenpyoType.Mit
                    iRet = SetHyojiData_FromMit(m_sBgErrMsg)
                    If iRet <> 0 Then Exit Try
                Case genmFK28DenpyoType.Jyu
                    iRet = SetHyojiData_FromJyu(m_sBgErrMsg)
                    If iRet <> 0 Then Exit Try
                Case genmFK28DenpyoType.Uri
                    iRet = SetHyojiData_FromUri(m_sBgErrMsg)
                    If iRet <> 0 Then Exit Try
                Case genmFK28DenpyoType.Htu
                    iRet = SetHyojiData_FromHtu(m_sBgErrMsg)
                    If iRet <> 0 Then Exit Try
                Case genmFK28DenpyoType.Sir
                    iRet = SetHyojiData_FromSir(m_sBgErrMsg)
                    If iRet <> 0 Then Exit Try
                ' A DenpyoType outside the five handled values exits with a fixed message asking
                ' for exactly one of the slip numbers. e.Result stays Err.
                Case Else
                    '' ここに来る場合はプログラムミス
                    m_sBgErrMsg = "見積No/受注No/売上伝票No/発注No/仕入伝票Noのうち、いずれか１つを指定してください。"
                    Exit Try
            End Select

            ' This is the single check before success is recorded; every case above has already
            ' left on a nonzero iRet.
            If iRet <> 0 Then Exit Try

            e.Result = 0

        Catch ex As Exception
            ' The exception text is stored in m_sBgErrMsg instead of shown in a message box,
            ' because DoWork runs on a background thread rather than the UI thread.
            With (New StackTrace).GetFrame(0)
                m_sBgErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & .GetMethod.ReflectedType.ToString & vbCrLf _
                        & .GetMethod.Name
            End With
        End Try

    End Sub
    ''' <summary>
    ''' The DoWork shown above never calls ReportProgress, so this handler receives no events and
    ''' does nothing.
    ''' </summary>
    Private Sub bgwKnsk_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles SearchWorker.ProgressChanged
    End Sub
#End Region

End Class
