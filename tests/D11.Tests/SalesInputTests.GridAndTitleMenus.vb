Imports NUnit.Framework

Partial Public Class SalesInputTests

    ''' <summary>
    ''' Each slip line spans two sheet rows, so lines start at rows 0, 2 and 4. Row 2 is the second
    ''' line.
    ''' </summary>
    <Test>
    Public Sub GridMenu_MovesInsertsAndChecksEveryLineForDeletion()
        Start()
        TypeEnter("txtTokskCd", "000001")
        TypeCell(0, 5, "100001")
        TypeCell(2, 5, "100002")
        ' 2行目を上へ
        CallForm("ShowEditor", 2, 3, True, False)
        CallForm("mnuRowUp_Click", Nothing, EventArgs.Empty)
        Assert.That(Cell(0, 5), [Is].EqualTo("100002"))
        Assert.That(Cell(2, 5), [Is].EqualTo("100001"))
        ' 1行目の前に空行
        CallForm("ShowEditor", 0, 3, True, False)
        CallForm("mnuRowIns_Click", Nothing, EventArgs.Empty)
        ' Two item lines plus the blank new-line row made 3. The blank line inserted before the
        ' first line makes 4 and moves the items to rows 2 and 4.
        Assert.That(Lines, [Is].EqualTo(4))
        Assert.That(CStr(Cell(0, 5)), [Is].Empty)
        Assert.That(Cell(2, 5), [Is].EqualTo("100002"))
        ' 全行削除チェック: 合計から外れる
        CallForm("mnuAllRowDel_Click", Nothing, EventArgs.Empty)
        ' Column 0 holds the delete tick. Once every line is ticked, none counts toward the amount
        ' total, which reads "0".
        Assert.That(CBool(Cell(2, 0)) AndAlso CBool(Cell(4, 0)), [Is].True)
        Assert.That(Ctl(Of Label)("lblInpKinSum").Text, [Is].EqualTo("0"))
    End Sub

    <Test>
    Public Sub DeleteTick_TheLinesRowHeaderShowsNoNumber()
        Start()
        TypeEnter("txtTokskCd", "000001")
        TypeCell(0, 5, "100001")
        TypeCell(2, 5, "100002")
        Dim sh = Ctl(Of FarPoint.Win.Spread.SheetView)("spd1_Main")
        ClickRow(sh, 2, 0)      '2行目の削除
        ' Calls the spread's own HeaderText through reflection, with the sheet, its row-header
        ' model, the row and column 0. This gives the text that would be drawn in the row header.
        Dim shown = Function(r As Integer) GetType(FarPoint.Win.Spread.FpSpread).GetMethod("HeaderText", BF).Invoke(sh.FpSpread,
                        {sh, Priv(Priv(sh, "model"), "RowHeader"), r, 0, False})     '行ヘッダーに描く文字
        ' The untouched first line keeps its number "1". The line ticked for deletion at row 2
        ' shows an empty header.
        Assert.That({shown(0), shown(2)}, [Is].EqualTo({"1", ""}))
    End Sub

    <Test>
    Public Sub TitleMenu_FontSizeIsChangedAndKeptForTheUser()
        ' The Finally removes the stored FormFontSize for user 0001, so each run starts from the
        ' default size.
        Try
            Start()
            Dim size As Single = m_frm.Font.Size
            Dim other As ToolStripMenuItem = m_frm.titleMenu.Items.OfType(Of ToolStripMenuItem).First(Function(i) i.Text = "その他(&O)")
            other.DropDownItems.OfType(Of ToolStripItem).First(Function(i) i.Text = "フォントサイズ大(&B)").PerformClick()
            Application.DoEvents()
            Assert.That(m_frm.Font.Size, [Is].EqualTo(size + 1))
            Dim ds As New DataSet
            ' The new size must be saved per user: the C15_UNYO row for TAN_CD '0001' must hold
            ' the size plus one.
            Assert.That(m_cn.ExecuteAdapter("SELECT UNYO_VAL FROM C15_UNYO WHERE KAISYA_CD = @P1 AND PG_ID = 'D11' AND TAN_CD = '0001' AND UNYO_KEY = 'FormFontSize'", ds, "", gstrKaiCd),
                        [Is].EqualTo(Com01Def.Com01Err.Ok))
            Assert.That(CSng(ds.Tables(0).Rows(0)(0)), [Is].EqualTo(size + 1))
        Finally
            m_cn.RunSql("DELETE FROM C15_UNYO WHERE KAISYA_CD = @P1 AND PG_ID = 'D11' AND TAN_CD = '0001' AND UNYO_KEY = 'FormFontSize'", 0, gstrKaiCd)
        End Try
    End Sub

    <Test>
    Public Sub F9_DeleteModeShowsTheSlip_F7_BackToANewSlip()
        Start()
        Ctl(Of Button)("btnF9").PerformClick()
        Application.DoEvents()
        Assert.That(Mode, [Is].EqualTo("DeletingSlip"))
        TypeEnter("txtDenNo", "1003")
        ' The joined messages become the failure text, so a rejected slip number shows why the
        ' mode did not change.
        Assert.That(Mode, [Is].EqualTo("DeleteCancelToSlipSearch"), String.Join("/", m_msg.Messages))
        Assert.That(Cell(0, 5), [Is].EqualTo("000003"))
        ' F6 is pressed before F7; the test expects AddNew after the pair.
        Ctl(Of Button)("btnF6").PerformClick()
        Application.DoEvents()
        Ctl(Of Button)("btnF7").PerformClick()
        Application.DoEvents()
        Assert.That(Mode, [Is].EqualTo("AddNew"))
    End Sub

End Class
