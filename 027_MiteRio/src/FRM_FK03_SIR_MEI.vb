''' <summary>
''' 仕入明細の参照画面 (FK03SirMei.ShowSansyo が開く)。仕入伝票の明細を、初期条件の仕入先・計上区分・商品で絞って
''' 一覧し、条件欄の文字で伝票No前方一致・仕入先名/商品名の部分一致に絞る。選ばれた明細は FK03SirMei.m_SansyoInfo に入る。
''' 初期条件は画面を作る時だけ効く (FK03SirMei は画面を次の呼び出しまで残す)。
''' </summary>
Public Class FRM_FK03_SIR_MEI
    Inherits FRM_FK02

    ''' <summary>
    ''' Each column key must match a column name returned by ReadSirMei, so the supplier column uses
    ''' the alias SIRSK_NM rather than a table column.
    ''' </summary>
    Private Shared ReadOnly s_Cols() As FRM_FK02.gtypCol = {
        New FRM_FK02.gtypCol("DEN_NO", "伝票No", 60), New FRM_FK02.gtypCol("DEN_YMD", "仕入日", 78),
        New FRM_FK02.gtypCol("LINE_NO", "行", 30), New FRM_FK02.gtypCol("SIRSK_NM", "仕入先", 100),
        New FRM_FK02.gtypCol("HIN_CD", "商品コード", 70), New FRM_FK02.gtypCol("HIN_NM1", "商品名", 100),
        New FRM_FK02.gtypCol("SUR", "数量", 55), New FRM_FK02.gtypCol("TANKA", "単価", 55), New FRM_FK02.gtypCol("KIN", "金額", 60)}

    Public Sub New(ByVal PI_Cond As FK03SirMei.gtypFK03SirMeiInitialCond)
        ' The lambda captures PI_Cond, so the initial conditions are fixed when the screen is
        ' built, and each search passes only the condition text as joken.
        MyBase.New("仕入明細", s_Cols, Function(joken) ReadSirMei(PI_Cond, joken), "", "")
    End Sub

    ''' <summary>仕入明細の一覧 (失敗は Nothing)。</summary>
    Private Shared Function ReadSirMei(ByVal PI_Cond As FK03SirMei.gtypFK03SirMeiInitialCond, ByVal PI_Joken As String) As DataTable
        ' Parameters are named by list position: the company code is always @P1, and each
        ' condition appends "@P" & prms.Count right after its Add. For example, with a supplier
        ' and a product set and KeijoFl Any, the names are company @P1, supplier @P2 and product
        ' @P3.
        Dim prms As New List(Of Object) From {FK01.gstrKaiCd}
        Dim sql As New System.Text.StringBuilder
        sql.Append("SELECT H.KAISYA_CD, H.DATA_NO, H.DEN_NO, H.DEN_YMD, B.MEI_SEQ, B.LINE_NO, B.HIN_CD, B.HIN_NM1, B.SUR, B.TANKA, B.KIN, ")
        ' When the LEFT JOIN finds no supplier master row, the supplier code is shown instead of
        ' the short name.
        sql.Append("ISNULL(S.SIRSK_RM, H.SIRSK_CD) AS SIRSK_NM ")
        sql.Append("FROM D31_SIR_HD AS H INNER JOIN D32_SIR_BD AS B ON B.KAISYA_CD = H.KAISYA_CD AND B.DATA_NO = H.DATA_NO ")
        sql.Append("LEFT JOIN M42_SIRSK AS S ON S.KAISYA_CD = H.KAISYA_CD AND S.SIRSK_CD = H.SIRSK_CD ")
        sql.Append("WHERE H.KAISYA_CD = @P1")
        If PI_Cond.Default_SirskCd <> "" Then
            prms.Add(PI_Cond.Default_SirskCd)
            sql.Append(" AND H.SIRSK_CD = @P" & prms.Count)
        End If
        If PI_Cond.Default_KeijoFl <> FK03SirMei.genmFK03InitialCond_KeijoFl.Any Then
            prms.Add(CInt(PI_Cond.Default_KeijoFl))
            sql.Append(" AND H.KEIJO_FL = @P" & prms.Count)
        End If
        If PI_Cond.Default_HinCd <> "" Then
            prms.Add(PI_Cond.Default_HinCd)
            sql.Append(" AND B.HIN_CD = @P" & prms.Count)
        End If
        If Not String.IsNullOrEmpty(PI_Joken) Then
            prms.Add(PI_Joken & "%")
            ' The condition text adds two parameters: a prefix pattern for the document number,
            ' and one contains-pattern shared by both name columns. For example, "12" becomes
            ' "12%" and "%12%".
            sql.Append(" AND (CAST(H.DEN_NO AS VARCHAR(20)) LIKE @P" & prms.Count)
            prms.Add("%" & PI_Joken & "%")
            sql.Append(" OR S.SIRSK_RM LIKE @P" & prms.Count & " OR B.HIN_NM1 LIKE @P" & prms.Count & ")")
        End If
        sql.Append(" ORDER BY H.DEN_YMD DESC, H.DEN_NO DESC, B.LINE_NO")
        Dim ds As New DataSet
        ' A negative return from ExecuteAdapter makes the list Nothing.
        If FK01.gcnnMain.ExecuteAdapter(sql.ToString, ds, "FK03", prms.ToArray) < 0 Then Return Nothing
        Return ds.Tables("FK03")
    End Function

    ''' <summary>選択で閉じた時、選ばれた明細を FK03SirMei.m_SansyoInfo に入れる。</summary>
    Private Sub FRM_FK03_SIR_MEI_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Dim r As DataRow = Me.SelectedRow
        ' SelectedRow is Nothing when the form closes without a choice, and then m_SansyoInfo is
        ' not touched.
        If r Is Nothing Then Exit Sub
        With FK03SirMei.m_SansyoInfo
            ' KAISYA_CD, DATA_NO and MEI_SEQ are selected in ReadSirMei but not shown in the grid;
            ' they must stay in the SELECT for these reads.
            .SelData.KAISYA_CD = CStr(r("KAISYA_CD")).Trim
            .SelData.DATA_NO = CInt(r("DATA_NO"))
            .SelData.DEN_NO = CInt(r("DEN_NO"))
            .SelData.MEI_SEQ = CInt(r("MEI_SEQ"))
            .SelData.LINE_NO = CInt(r("LINE_NO"))
            .IsSelected = True
        End With
    End Sub

End Class
