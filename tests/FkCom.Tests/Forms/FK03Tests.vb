Imports System.Threading
Imports NUnit.Framework

''' <summary>FK03 の伝票参照: 出荷し終えていない最終承認済みの受注だけを一覧し、選んだ受注を返す。</summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class FK03Tests

    ''' <summary>
    ''' Three order headers share one customer. Only APPROVAL_FL and the shipping flags of their
    ''' lines differ.
    ''' </summary>
    <SetUp>
    Public Sub SetUp()
        FK01.gcnnMain = Com01Tests.OpenDb()
        FK01.gstrKaiCd = "T1"
        FK01.gcnnMain.BeginTrans()
        ' 1: 承認済み・未出荷明細あり、2: 保存のみ、3: 承認済み・出荷済み
        FK01.gcnnMain.RunSql("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, DEN_YMD, TOKSK_CD, TOKSK_NM1, APPROVAL_FL, GENKAKE_FL) VALUES" &
                             " ('T1', 1, 901, '2024/04/01', 'C1', '得意先一', 4, 1), ('T1', 2, 902, '2024/04/02', 'C1', '得意先一', 0, 1)," &
                             " ('T1', 3, 903, '2024/04/03', 'C1', '得意先一', 4, 1)")
        ' Order 1 has lines with SYUKKA_FL 2 and 1, so one line is still open. Order 2's only line
        ' is 0. Every line of order 3 is 2, which counts as shipped.
        FK01.gcnnMain.RunSql("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, SYUKKA_FL) VALUES" &
                             " ('T1', 1, 1, 2), ('T1', 1, 2, 1), ('T1', 2, 1, 0), ('T1', 3, 1, 2)")
    End Sub

    <TearDown>
    Public Sub TearDown()
        FK01.gcnnMain.RollBack()
        FK01.gcnnMain.Close()
    End Sub

    <Test>
    Public Sub OrderLookupListsUnshippedApprovedOrders_AndReturnsTheChosenOne()
        Dim listed As New List(Of String)
        ' The order lookup shows an FRM_FK02 form as well. It is found and driven the same way as
        ' in the staff tests, reading the JYU_NO column.
        Dim t As New System.Windows.Forms.Timer() With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim frm As FRM_FK02 = Application.OpenForms.OfType(Of FRM_FK02)().FirstOrDefault()
                               If frm Is Nothing OrElse Not frm.Visible Then Exit Sub
                               t.Stop()
                               For Each r As DataGridViewRow In frm.dgvList.Rows
                                   listed.Add(CStr(r.Cells("JYU_NO").Value))
                               Next
                               frm.btnOK.PerformClick()
                               If frm.Visible Then frm.Close()
                           End Sub
        t.Start()
        ' ShowSansyo adds the chosen orders to this list. The assertions below read them after the
        ' dialog closes.
        Dim lst As New List(Of FK03Jyu.gtypFK03Jyu)
        Using owner As New Form()
            ' 売上入力が受注から起こす時の条件: 未出荷、最終承認済み(ロック)
            Assert.That(FK03Jyu.ShowSansyo(owner, lst, FK03Jyu.genmFK03InitialCond_SyukkaFl.Mi, False, False,
                                           FK03Jyu.genmFK03JyuInitialCond_LogData.OutOfUse, CType(144, FK03Jyu.genmFK03JyuApprovalStateBit)), [Is].EqualTo(0))
        End Using
        t.Dispose()
        ' 902 is dropped by the approval condition. 903 is dropped because none of its lines is
        ' unshipped.
        Assert.That(listed, [Is].EqualTo({"901"}))
        ' The returned entry carries the data key as a number, the order number as text, and
        ' GENKAKE_FL 1 as Kake.
        Assert.That(lst(0).JDATA_NO, [Is].EqualTo(1))
        Assert.That(lst(0).JYU_NO, [Is].EqualTo("901"))
        Assert.That(lst(0).GENKAKE_FL, [Is].EqualTo(FKDef.genmGenKakeFl.Kake))
    End Sub

End Class
