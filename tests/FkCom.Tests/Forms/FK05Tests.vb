Imports System.Threading
Imports NUnit.Framework

''' <summary>FK05.ShowSansyo: 選ばれた行の一覧での位置を返す。取消は 100。</summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class FK05Tests

    ''' <summary>
    ''' Builds two column styles and three rows (Fld_0 "101" to "103", Fld_1 "1" to "3"). It then
    ''' opens FK05.ShowSansyo under a throwaway owner and lets PI_Choose act on the dialog. The
    ''' ShowSansyo result is returned, and the chosen index comes back through PO_SelIdx.
    ''' </summary>
    Private Function Show(ByVal PI_Choose As Action(Of FRM_FK05), ByRef PO_SelIdx As Integer) As Integer
        Dim cols As New FK05.gtypFK05ColStyles
        cols.Initialize()
        cols.Col_0.Title = "データNo" : cols.Col_0.Width = 0 : cols.Col_0.Visible = True
        cols.Col_1.Title = "伝票No" : cols.Col_1.Width = 70 : cols.Col_1.Visible = True
        Dim lst As New List(Of FK05.gtypFK05Data)
        For i As Integer = 1 To 3
            Dim d As New FK05.gtypFK05Data
            d.Initialize()
            d.Fld_0 = CStr(100 + i) : d.Fld_1 = CStr(i)
            lst.Add(d)
        Next
        Dim t As New System.Windows.Forms.Timer() With {.Interval = 100}
        ' Polls until the dialog is up, runs the caller's action once, and closes the form if the
        ' action left it open.
        AddHandler t.Tick, Sub()
                               Dim frm As FRM_FK05 = Application.OpenForms.OfType(Of FRM_FK05)().FirstOrDefault()
                               If frm Is Nothing OrElse Not frm.Visible Then Exit Sub
                               t.Stop()
                               PI_Choose(frm)
                               If frm.Visible Then frm.Close()
                           End Sub
        t.Start()
        Using owner As New Form()
            Show = FK05.ShowSansyo(owner, "伝票No", cols, lst, PO_SelIdx)
        End Using
        t.Dispose()
    End Function

    <Test>
    Public Sub ReturnsThePlaceOfTheChosenRow()
        ' Preset to -1 so the test can see whether ShowSansyo wrote the index.
        Dim idx As Integer = -1
        Assert.That(Show(Sub(f)
                             ' Moves the current cell to the second row. OK then reports 1, the
                             ' zero-based place in the list.
                             f.dgvList.CurrentCell = f.dgvList.Rows(1).Cells(1)
                             f.btnOK.PerformClick()
                         End Sub, idx), [Is].EqualTo(0))
        Assert.That(idx, [Is].EqualTo(1))
        idx = -1
        ' Cancel returns 100 and leaves the index at its preset -1.
        Assert.That(Show(Sub(f) f.btnCancel.PerformClick(), idx), [Is].EqualTo(100))
        Assert.That(idx, [Is].EqualTo(-1))
    End Sub

End Class
