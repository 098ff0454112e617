Imports System.IO
Imports System.Reflection
Imports NUnit.Framework

''' <summary>
''' D11 売上入力: SalesInputForm as FkHb_D11.exe joins it, on the seeded company 0001 (customers 000001 and 3001,
''' products 100001/100002, order 90011, sales slips 1001-1004), at terminal "T11". The tests write no slips.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class SalesInputTests

    ''' <summary>
    ''' Used for every reflection lookup, so the form's private members can be reached.
    ''' </summary>
    Private Const BF As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
    Private m_cn As Com01
    Private m_frm As SalesInputForm
    Private m_msg As ModalCatcher

    <SetUp>
    Public Sub SetUp()
        m_cn = New Com01
        Assert.That(m_cn.OpenUdl(Path.Combine(TestContext.CurrentContext.TestDirectory, "FkHanbai.udl")), [Is].EqualTo(Com01Def.Com01Err.Ok))
        gcnnMain = m_cn
        gstrKaiCd = "0001"
        gstrInpMan = "0001"
        gstrTanmatu = "T11"
        gstrPgID = "D11"
        gstrAddParam = New String() {""}
        gintKyokaKbn = KENGEN_ALL
        gstrMyPgIniFullPath = Path.Combine(TestContext.CurrentContext.WorkDirectory, "D11Test.ini")
        Dim msg As String = ""
        ' Runs after the globals above are set. 0 means success, and msg becomes the failure text.
        Assert.That(FK01_GetUnyoInfoComm(msg), [Is].EqualTo(0), msg)
        m_msg = New ModalCatcher
    End Sub

    <TearDown>
    Public Sub TearDown()
        If m_frm IsNot Nothing Then m_frm.Dispose()
        m_frm = Nothing
        m_msg.Dispose()
        ' Removes rows for terminal T11 left in C14_ACTIVE_PG, so each test starts without them.
        m_cn.RunSql("DELETE FROM C14_ACTIVE_PG WHERE KAISYA_CD = @P1 AND TANID = @P2", 0, gstrKaiCd, gstrTanmatu)
        m_cn.Close()
    End Sub

#Region "helpers"
    ''' <summary>The form as the program starts it: made, shown, its Load run.</summary>
    Private Function Start() As SalesInputForm
        m_frm = New SalesInputForm
        m_frm.Show()
        ' Five passes of the message loop let Load, and anything it queues, run before the test
        ' acts.
        For i As Integer = 0 To 4
            Application.DoEvents()
        Next
        Return m_frm
    End Function

    Private Function Fld(ByVal PI_Name As String) As Object
        ' SalesInputForm is searched first, then FRM_COM01_001. With DeclaredOnly, only members
        ' declared on one of these two types are found, and fields are tried before properties.
        For Each t As Type In {GetType(SalesInputForm), GetType(FRM_COM01_001)}
            Dim f As FieldInfo = t.GetField(PI_Name, BF Or BindingFlags.DeclaredOnly)
            If f IsNot Nothing Then Return f.GetValue(m_frm)
            Dim p As PropertyInfo = t.GetProperty(PI_Name, BF Or BindingFlags.DeclaredOnly)
            If p IsNot Nothing Then Return p.GetValue(m_frm)
        Next
        ' A wrong name fails at once instead of giving Nothing.
        Throw New MissingMemberException("SalesInputForm", PI_Name)
    End Function

    Private Function Ctl(Of T)(ByVal PI_Name As String) As T
        Return CType(Fld(PI_Name), T)
    End Function

    Private Function CallForm(ByVal PI_Method As String, ByVal ParamArray PI_Args() As Object) As Object
        Return GetType(SalesInputForm).GetMethod(PI_Method, BF).Invoke(m_frm, PI_Args)
    End Function

    Private Function Mode() As String
        Return Fld("m_Mode").ToString
    End Function

    ''' <summary>Types into a box and presses Enter on it, as the user does.</summary>
    Private Sub TypeEnter(ByVal PI_Box As String, ByVal PI_Text As String)
        Dim box As Control = Ctl(Of Control)(PI_Box)
        box.Focus()
        box.Text = PI_Text
        ' Modified is set through reflection, since the box type is known only at run time, so the
        ' box looks as if it was typed in.
        box.GetType().GetProperty("Modified").SetValue(box, True)
        Dim h As String = PI_Box & "_KeyDown"
        ' The handler is named after the box, except OrderNoBox, whose handler is
        ' txtJyuNo_KeyDown.
        Select Case PI_Box
            Case "OrderNoBox" : h = "txtJyuNo_KeyDown"
        End Select
        ' The form's handler is invoked directly with an Enter key event instead of sending a key.
        CallForm(h, box, New KeyEventArgs(Keys.Enter))
        Application.DoEvents()
    End Sub

    ''' <summary>Enters a value into a grid cell through its editor, as the grid does on leaving the cell.</summary>
    Private Sub TypeCell(ByVal PI_TopRow As Integer, ByVal PI_Fld As Integer, ByVal PI_Text As String)
        Dim info As SpdComm2.gtypSpdInfo = Ctl(Of SpdComm2.gtypSpdInfo)("m_SpdInfo")
        ' The layout field maps to a sheet cell at row (line's top row + Dan) and column Retu. For
        ' field 12 of the second line, the row is 2 plus the Dan of field 12.
        CallForm("ShowEditor", PI_TopRow + info.Fld(PI_Fld).Dan, info.Fld(PI_Fld).Retu, True, False)
        Dim ed As Control = Ctl(Of Control)("m_curEditor")
        Assert.That(ed, [Is].Not.Null, "editor of field " & PI_Fld)
        ed.Text = PI_Text
        ed.GetType().GetProperty("Modified").SetValue(ed, True)
        ' Committing the editor runs the update that leaving a cell runs.
        CallForm("CellUpdateFromEditor", New Object() {Nothing})
        Application.DoEvents()
    End Sub

    ''' <summary>A grid cell of a line (first row of the line, field index of the layout).</summary>
    Private Function Cell(ByVal PI_TopRow As Integer, ByVal PI_Fld As Integer) As Object
        Dim info As SpdComm2.gtypSpdInfo = Ctl(Of SpdComm2.gtypSpdInfo)("m_SpdInfo")
        Return Ctl(Of FarPoint.Win.Spread.SheetView)("spd1_Main").Cells(PI_TopRow + info.Fld(PI_Fld).Dan, info.Fld(PI_Fld).Retu).Value
    End Function

    Private Function Lines() As Integer
        ' Each line takes two sheet rows, so integer division gives the line count; 3 rows count
        ' as 1 line.
        Return Ctl(Of FarPoint.Win.Spread.SheetView)("spd1_Main").RowCount \ 2
    End Function
#End Region

    ' 0 削除, 1 受注No, 3 伝区, 5 商品コード, 6 品名, 12 数量, 14 単位, 15 原単価, 16 原価, 17 単価, 18 金額, 26 税区分, 27 MEI_SEQ
    <Test>
    Public Sub MenuStart_AddModeByRights_CustomerThenProductLine()
        Start()
        Assert.That(Mode, [Is].EqualTo("AddNew"))
        Assert.That(m_frm.Text, [Is].EqualTo("売上入力"))

        TypeEnter("txtTokskCd", "000001")
        Assert.That(Mode, [Is].EqualTo("AddCancelToCustomer"), String.Join("/", m_msg.Messages))
        Assert.That(Ctl(Of Control)("txtTokskNm1").Text, [Is].EqualTo("見本商事株式会社"))
        ' Only the empty new-line row is present.
        Assert.That(Lines, [Is].EqualTo(1), "the new-line row")

        TypeCell(0, 5, "100001")
        Assert.That(Cell(0, 6), [Is].EqualTo("コピー用紙 A4"))
        Assert.That(Cell(0, 14), [Is].EqualTo("箱"))
        Assert.That(CDec(Cell(0, 17)), [Is].EqualTo(2500D))
        Assert.That(Lines, [Is].EqualTo(2), "a new-line row after the product")

        TypeCell(0, 12, "3")
        ' 3 × 2500 = 7500, and the cost of 5400 is 1800 a unit.
        Assert.That(CDec(Cell(0, 18)), [Is].EqualTo(7500D))
        Assert.That(CDec(Cell(0, 16)), [Is].EqualTo(5400D))
        Assert.That(m_msg.Messages, [Is].Empty)
    End Sub

End Class
