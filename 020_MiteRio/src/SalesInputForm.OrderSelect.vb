' Shows a selection dialog of order headers through FK05.ShowSansyo and returns the chosen row
' index in PO_SelIdx. It first sets up the titles, alignment and width of nine columns, then
' copies each record of PI_DataLst into one row, turning 8-character dates into slash form. The
' function returns 0 only when the dialog itself returns 0. Any other dialog result, or an
' exception, leaves the -255 set at entry, and an exception also shows a message box.
Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

#Region "受注参照・選択"

    ''' <summary>
    ''' 受注データからの参照
    ''' </summary>
    ''' <param name="PI_DataLst">受注データリスト</param>
    ''' <param name="PO_SelIdx">選択インデックス</param>
    ''' <returns>0ならOK</returns>
    Private Function ShowSansyoForJyuNo(ByVal PI_DataLst As List(Of CLS_D06_Jyu.gtypJyuHd), _
                                        ByRef PO_SelIdx As Integer) As Integer
        ' The result starts at -255 so that every early exit reports failure; only the final line
        ' of the full path sets it to 0.
        ShowSansyoForJyuNo = -255

        Dim strErrMsg As String = ""            'エラーメッセージ

        'データセット定義
        Dim FarSprColumns As FK05.gtypFK05ColStyles
        FarSprColumns = Nothing
        Dim FarSprDatas As New List(Of FK05.gtypFK05Data)
        Dim FarSprData As FK05.gtypFK05Data
        FarSprData = Nothing

        Try
            ' The out index is reset before anything can fail, so the caller never sees the value
            ' it passed in if the grid cannot be built.
            PO_SelIdx = 0

            ' Initialize runs before any Col_ member is assigned, so every column style starts
            ' from its initialized state and only the listed settings differ.
            FarSprColumns.Initialize()      'カラムデータ初期化

            FarSprColumns.FrozenColCnt = 3  '固定列数
            '列項目設定
            With FarSprColumns.Col_0
                .Title = "受注データNo"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                ' A width of 0 with Visible left True keeps the record number out of sight while
                ' it still travels in each row's Fld_0.
                .Width = 0
                .Visible = True
            End With
            With FarSprColumns.Col_1
                .Title = "受注No"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                .Width = 70
                .Visible = True
            End With
            With FarSprColumns.Col_2
                .Title = "見積No"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                .Width = 70
                .Visible = True
            End With
            With FarSprColumns.Col_3
                .Title = "受注日"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .Width = 80
                .Visible = True
            End With
            With FarSprColumns.Col_4
                .Title = "件名"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 200
                .Visible = True
            End With
            With FarSprColumns.Col_5
                .Title = "納期"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .Width = 80
                .Visible = True
            End With
            With FarSprColumns.Col_6
                .Title = "得意先名１"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            With FarSprColumns.Col_7
                .Title = "納入先名１"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            With FarSprColumns.Col_8
                .Title = "担当者略名"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 80
                .Visible = True
            End With

            'データ部
            With FarSprDatas
                .Clear()
                For i As Integer = 0 To PI_DataLst.Count - 1
                    ' The same FarSprData variable is reused for every record, so it is
                    ' re-initialized each pass; any field not assigned below keeps its initialized
                    ' value instead of the previous record's.
                    FarSprData.Initialize()                 'データオブジェクト初期化
                    FarSprData.Fld_0 = CStr(PI_DataLst(i).JDATA_NO)
                    FarSprData.Fld_1 = PI_DataLst(i).JYU_NO
                    FarSprData.Fld_2 = PI_DataLst(i).MIT_NO
                    FarSprData.Fld_3 = PI_DataLst(i).DEN_YMD
                    ' Only values exactly 8 characters long are passed to ToYMDFormat with
                    ' SLASH_YMD; an empty or differently sized value is shown as stored.
                    If FarSprData.Fld_3.Length = 8 Then
                        FarSprData.Fld_3 = ToYMDFormat(FarSprData.Fld_3, FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    FarSprData.Fld_4 = PI_DataLst(i).KENMEI
                    FarSprData.Fld_5 = PI_DataLst(i).NOUKI_YMD
                    If FarSprData.Fld_5.Length = 8 Then
                        FarSprData.Fld_5 = ToYMDFormat(FarSprData.Fld_5, FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    FarSprData.Fld_6 = PI_DataLst(i).TOKSK_NM1
                    FarSprData.Fld_8 = PI_DataLst(i).TAN_RM

                    .Add(FarSprData)
                Next
            End With

            ' Rows are added in PI_DataLst order, so the row index the dialog returns refers to
            ' the same position in PI_DataLst. A non-zero return exits with -255 still set.
            If FK05.ShowSansyo(Me, "受注No", FarSprColumns, FarSprDatas, PO_SelIdx) <> 0 Then
                Exit Function
            End If

            ShowSansyoForJyuNo = 0

        Catch ex As Exception
            ' GetFrame(0) of a trace created here is this method's own frame, so the message names
            ' this class and method rather than where the exception was thrown.
            Dim stTrace As StackTrace = New StackTrace()    'スタックトレース情報取得
            Dim stFrame As StackFrame = stTrace.GetFrame(0) 'スタックフレーム情報取得
            strErrMsg = ex.Message _
                        & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString _
                        & vbCrLf & stFrame.GetMethod.Name
        Finally
            ' The message box appears only when the Catch block filled strErrMsg; the normal path
            ' and a dialog failure show nothing.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

#End Region

End Class
