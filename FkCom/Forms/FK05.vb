''' <summary>
''' 一覧からの選択(照会)。ShowSansyo(呼出し元, 見出し, 列の設定, 行の一覧, 選んだ行) は列 Col_0～Col_8 に
''' 行の Fld_0～Fld_8 を並べた画面を開き、選ばれた行の一覧での位置を PO_SelIdx に入れて 0、選ばれなければ 100 を返す。
''' </summary>
Public Module FK05

    ''' <summary>列の設定。幅 0 の列は見せずに行と一緒に持つ。</summary>
    Public Structure gtypFK05Col
        ''' <summary>
        ''' HAlign defaults to Left. Initialize leaves Width 0 and Visible False, so an initialized
        ''' column is not shown.
        ''' </summary>
        Public Title As String
        Public HAlign As FarPoint.Win.Spread.CellHorizontalAlignment
        Public Width As Integer
        Public Visible As Boolean
        Public Sub Initialize()
            Title = ""
            HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
            Width = 0
            Visible = False
        End Sub
    End Structure

    Public Structure gtypFK05ColStyles
        ''' <summary>横に送っても見えたままの先頭の列数。</summary>
        Public FrozenColCnt As Integer
        ''' <summary>
        ''' Col_0 to Col_8 pair by position with Fld_0 to Fld_8 of each row.
        ''' </summary>
        Public Col_0 As gtypFK05Col
        Public Col_1 As gtypFK05Col
        Public Col_2 As gtypFK05Col
        Public Col_3 As gtypFK05Col
        Public Col_4 As gtypFK05Col
        Public Col_5 As gtypFK05Col
        Public Col_6 As gtypFK05Col
        Public Col_7 As gtypFK05Col
        Public Col_8 As gtypFK05Col
        ''' <summary>
        ''' Resets every column and unfreezes all columns.
        ''' </summary>
        Public Sub Initialize()
            FrozenColCnt = 0
            Col_0.Initialize()
            Col_1.Initialize()
            Col_2.Initialize()
            Col_3.Initialize()
            Col_4.Initialize()
            Col_5.Initialize()
            Col_6.Initialize()
            Col_7.Initialize()
            Col_8.Initialize()
        End Sub
        ''' <summary>
        ''' Returns copies in index order 0 to 8, since the column structures are value types.
        ''' Changing the array does not change the fields.
        ''' </summary>
        Friend Function Cols() As gtypFK05Col()
            Return New gtypFK05Col() {Col_0, Col_1, Col_2, Col_3, Col_4, Col_5, Col_6, Col_7, Col_8}
        End Function
    End Structure

    Public Structure gtypFK05Data
        Public Fld_0 As String
        Public Fld_1 As String
        Public Fld_2 As String
        Public Fld_3 As String
        Public Fld_4 As String
        Public Fld_5 As String
        Public Fld_6 As String
        Public Fld_7 As String
        Public Fld_8 As String
        ''' <summary>
        ''' Every field becomes "" rather than Nothing.
        ''' </summary>
        Public Sub Initialize()
            Fld_0 = ""
            Fld_1 = ""
            Fld_2 = ""
            Fld_3 = ""
            Fld_4 = ""
            Fld_5 = ""
            Fld_6 = ""
            Fld_7 = ""
            Fld_8 = ""
        End Sub
        ''' <summary>
        ''' Same order as Cols, so Flds()(i) is shown in the column described by Cols()(i).
        ''' </summary>
        Friend Function Flds() As String()
            Return New String() {Fld_0, Fld_1, Fld_2, Fld_3, Fld_4, Fld_5, Fld_6, Fld_7, Fld_8}
        End Function
    End Structure

    ''' <summary>
    ''' PI_ColStyles is a structure passed ByVal, so the form works on a copy of the caller's
    ''' settings.
    ''' </summary>
    Public Function ShowSansyo(ByRef PI_OwnerForm As Form, ByVal PI_Title As String, ByVal PI_ColStyles As gtypFK05ColStyles,
                               ByVal PI_DataLst As List(Of gtypFK05Data), ByRef PO_SelIdx As Integer) As Integer
        Try
            ' Using disposes the form on every exit, including the Return statements inside it.
            Using frm As New FRM_FK05(PI_Title, PI_ColStyles, PI_DataLst)
                ' On cancel, PO_SelIdx keeps whatever value the caller passed in.
                If frm.ShowDialog(PI_OwnerForm) <> DialogResult.OK Then Return 100
                PO_SelIdx = frm.SelectedIndex
                Return 0
            End Using
        Catch ex As Exception
            ' Any exception, including one from building the form, gives -255 after a warning box
            ' captioned FK05.
            MessageBox.Show(ex.Message, "FK05", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return -255
        End Try
    End Function

End Module
