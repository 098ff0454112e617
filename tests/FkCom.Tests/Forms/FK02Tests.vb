Imports System.Threading
Imports NUnit.Framework

''' <summary>FK02 のマスタ検索: コードでの読込み、使用区分、検索画面の絞込みと選んだ行の返却。</summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class FK02Tests

    ''' <summary>
    ''' Each test gets a fresh connection and opens a transaction on it. TearDown rolls the
    ''' transaction back, so the master rows inserted here never outlive the test. The company code
    ''' "T1" is set before any FK02 call.
    ''' </summary>
    <SetUp>
    Public Sub SetUp()
        FK01.gcnnMain = Com01Tests.OpenDb()
        FK01.gstrKaiCd = "T1"
        FK01.gcnnMain.BeginTrans()
        ' 担当者の事業所は部課(M28_BUKA)から
        For Each v As String In {"('T1','001','山田 太郎','ヤマダ','B1',1)", "('T1','002','鈴木 花子','スズキ','B2',1)",
                                 "('T1','003','佐藤 一郎','サトウ','B1',0)", "('T2','001','他社 担当','タシャ','B1',1)"}
            ' Staff 003 has SIYO_KBN 0. Company T2 reuses code 001 under another name, so looking
            ' up "001" for T1 only returns the expected name if the lookup keeps to the current
            ' company.
            FK01.gcnnMain.RunSql("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM, TAN_RM, BUKA_CD, SIYO_KBN) VALUES " & v)
        Next
        ' B1 maps to office J1 and B2 to J2. Only J1 gets an M20_JIGYOUSYO row, so only staff in
        ' B1 can show an office short name.
        FK01.gcnnMain.RunSql("INSERT INTO M28_BUKA (KAISYA_CD, BUKA_CD, JIGYOU_CD) VALUES ('T1','B1','J1'), ('T1','B2','J2')")
        FK01.gcnnMain.RunSql("INSERT INTO M20_JIGYOUSYO (KAISYA_CD, JIGYOU_CD, JIGYOU_NM, JIGYOU_RM) VALUES ('T1','J1','本社','本社')")
    End Sub

    <TearDown>
    Public Sub TearDown()
        ' RollBack has to run while the connection is still open. Closing first would leave the
        ' inserts without their transaction.
        FK01.gcnnMain.RollBack()
        FK01.gcnnMain.Close()
    End Sub

    <Test>
    Public Sub CodeLookupFillsTheResult_AndTellsNotFound()
        ' With the second argument False, no dialog opens. A found code returns 0 and fills
        ' gusrFK02_Tanto, including JIGYOU_RM, which comes from staff 001 through B1 and J1 to the
        ' office row.
        Assert.That(FK02.FK02_Search_Tanto("001", False, FK02.FK02Siyokbn.SiyoAll, "", ""), [Is].EqualTo(0))
        Assert.That(FK02.gusrFK02_Tanto.TAN_NM, [Is].EqualTo("山田 太郎"))
        Assert.That(FK02.gusrFK02_Tanto.JIGYOU_RM, [Is].EqualTo("本社"))
        ' A code with no row returns 15.
        Assert.That(FK02.FK02_Search_Tanto("009", False, FK02.FK02Siyokbn.SiyoAll, "", ""), [Is].EqualTo(15))
        ' 使用しない担当者は SiyoOn では見つからない
        Assert.That(FK02.FK02_Search_Tanto("003", False, FK02.FK02Siyokbn.SiyoAll, "", ""), [Is].EqualTo(0))
        ' The same inactive staff member is found under SiyoAll, but SiyoOn drops rows with
        ' SIYO_KBN 0.
        Assert.That(FK02.FK02_Search_Tanto("003", False, FK02.FK02Siyokbn.SiyoOn, "", ""), [Is].EqualTo(15))
    End Sub

    <Test>
    Public Sub DialogListsTheFilteredRows_AndReturnsTheChosenOne()
        ' Collects the TAN_CD of every grid row the dialog shows. The assertion after the modal
        ' call then compares them.
        Dim listed As New List(Of String)
        ' 画面が開いたら一覧を控えて、先頭の行を選ぶ
        Dim t As New System.Windows.Forms.Timer() With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim frm As FRM_FK02 = Application.OpenForms.OfType(Of FRM_FK02)().FirstOrDefault()
                               If frm Is Nothing OrElse Not frm.Visible Then Exit Sub
                               t.Stop()
                               For Each r As DataGridViewRow In frm.dgvList.Rows
                                   listed.Add(CStr(r.Cells("TAN_CD").Value))
                               Next
                               ' OK returns the current row, which is the first row here. The
                               ' Close fallback ends the modal loop even if OK left the form open,
                               ' so the test cannot hang.
                               frm.btnOK.PerformClick()
                               If frm.Visible Then frm.Close()
                           End Sub
        t.Start()
        ' 初期条件の事業所 J1 と使用区分で一覧が絞られる
        Assert.That(FK02.FK02_Search_Tanto("", True, FK02.FK02Siyokbn.SiyoOn, "", "J1"), [Is].EqualTo(0))
        Assert.That(listed, [Is].EqualTo({"001"}))
        Assert.That(FK02.gusrFK02_Tanto.TAN_NM, [Is].EqualTo("山田 太郎"))
        t.Dispose()

        ' 条件はコード前方一致か名称の部分一致
        t = New System.Windows.Forms.Timer() With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim frm As FRM_FK02 = Application.OpenForms.OfType(Of FRM_FK02)().FirstOrDefault()
                               If frm Is Nothing OrElse Not frm.Visible Then Exit Sub
                               t.Stop()
                               ' Typing a condition and calling ShowList re-runs the list. "花子" is
                               ' a part of 002's name only, so the first row after filtering is
                               ' 002 and OK returns it.
                               frm.txtJoken.Text = "花子"
                               frm.ShowList()
                               frm.btnOK.PerformClick()
                               If frm.Visible Then frm.Close()
                           End Sub
        t.Start()
        ' An empty code with True opens the dialog over all staff, whatever their use flag or
        ' office.
        Assert.That(FK02.FK02_Search_Tanto("", True, FK02.FK02Siyokbn.SiyoAll, "", ""), [Is].EqualTo(0))
        Assert.That(FK02.gusrFK02_Tanto.TAN_CD, [Is].EqualTo("002"))
        t.Dispose()
    End Sub

    <Test>
    Public Sub CancelledDialogReturnsNothingChosen()
        ' Clears the result first, so an empty TAN_CD afterwards proves the cancelled dialog wrote
        ' nothing.
        FK02.gusrFK02_Tanto.Initialize()
        Dim t As New System.Windows.Forms.Timer() With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim frm As FRM_FK02 = Application.OpenForms.OfType(Of FRM_FK02)().FirstOrDefault()
                               If frm Is Nothing OrElse Not frm.Visible Then Exit Sub
                               t.Stop()
                               frm.btnCancel.PerformClick()
                           End Sub
        t.Start()
        ' A code is passed, but dialog mode with Cancel still returns 100 and chooses nothing.
        Assert.That(FK02.FK02_Search_Tanto("001", True, FK02.FK02Siyokbn.SiyoAll, "", ""), [Is].EqualTo(100))
        Assert.That(FK02.gusrFK02_Tanto.TAN_CD, [Is].EqualTo(""))
        t.Dispose()
    End Sub

End Class
