Imports System.Threading
Imports NUnit.Framework

''' <summary>コード入力 Ctl_GcCdBox：マスタでの確認と名称の表示（FK02 の検索を通して、db/setup.sh のデータベースで）。</summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class CdBoxTests

    ''' <summary>
    ''' The connection and company code are process-wide values on FK01 that other fixtures also
    ''' use, so SetUp saves them here and TearDown puts them back.
    ''' </summary>
    Private m_SaveCn As Com01
    Private m_SaveKaiCd As String
    Private m_Form As Form
    Private m_Cd As Ctl_GcCdBox
    Private m_LblRm As Label
    Private m_Other As TextBox

    <SetUp>
    Public Sub SetUp()
        m_SaveCn = FK01.gcnnMain
        m_SaveKaiCd = FK01.gstrKaiCd
        FK01.gcnnMain = Com01Tests.OpenDb()
        ' The company code "0001" is what makes code 03 unknown: that row exists in the table, but
        ' under company 0002.
        FK01.gstrKaiCd = "0001"
        ' 地区マスタ：この接続だけの一時表
        FK01.gcnnMain.RunSql("CREATE TEMP TABLE M27_TIKU (KAISYA_CD VARCHAR(10), TIKU_CD VARCHAR(10), TIKU_NM VARCHAR(40))")
        ' There are two areas for the current company and one for another company. A code can
        ' therefore be present in the table and still be refused because it belongs to another
        ' company.
        FK01.gcnnMain.RunSql("INSERT INTO M27_TIKU VALUES ('0001', '01', '関東'), ('0001', '02', '関西'), ('0002', '03', '他社')")
        m_Form = New Form()
        m_LblRm = New Label()
        m_Other = New TextBox()
        ' orgLabelRm ties m_LblRm to the box, and the tests expect that label to show the same
        ' name as m_Rm.
        m_Cd = New Ctl_GcCdBox() With {.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tiku, .orgLabelRm = m_LblRm, .MaxLength = 4}
        ' m_Other gives focus somewhere to go, so leaving the box can be done by focusing it.
        m_Form.Controls.AddRange(New Control() {m_Cd, m_LblRm, m_Other})
    End Sub

    <TearDown>
    Public Sub TearDown()
        ' The form is disposed before the connection is closed, and the globals are restored last.
        m_Form.Dispose()
        FK01.gcnnMain.Close()
        FK01.gcnnMain = m_SaveCn
        FK01.gstrKaiCd = m_SaveKaiCd
    End Sub

    <Test>
    Public Sub CdCheckShowsTheNameOfAKnownCode()
        m_Cd.Text = "02"
        ' A known code must make CdCheck return True and fill both the name field and the linked
        ' label.
        Assert.That(m_Cd.CdCheck(), [Is].True)
        Assert.That(m_Cd.m_Rm, [Is].EqualTo("関西"))
        Assert.That(m_LblRm.Text, [Is].EqualTo("関西"))
    End Sub

    <TestCase(False, "03")>
    <TestCase(True, "")>
    Public Sub CdCheckOfAnUnknownCodeClearsTheNames(ByVal PI_InvalidCdClear As Boolean, ByVal PI_TextAfter As String)
        ' With orgInvalidCdClear False the refused code stays in the box as "03". With True the
        ' box is emptied to "".
        m_Cd.orgInvalidCdClear = PI_InvalidCdClear
        m_Cd.Text = "01"
        ' A valid code is checked first so that the names are filled. Their clearing by the
        ' refused code can then be observed.
        m_Cd.CdCheck()
        ' 03 は他の会社の地区
        m_Cd.Text = "03"
        Assert.That(m_Cd.CdCheck(), [Is].False)
        Assert.That(m_Cd.m_Rm, [Is].Empty)
        Assert.That(m_LblRm.Text, [Is].Empty)
        Assert.That(m_Cd.Text, [Is].EqualTo(PI_TextAfter))
    End Sub

    <Test>
    Public Sub LookupPutsTheChosenCodeAndRaisesSansyoSelected()
        Dim selected As New List(Of String)
        ' Each code the event hands over is recorded, and exactly one "02" is expected.
        AddHandler m_Cd.SansyoSelected, Sub(ByRef s As Object, cd As String) selected.Add(cd)
        ' 参照画面が開いたら 02 の行を選んで OK を押す
        Dim tmr As New Windows.Forms.Timer() With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 Dim dlg As FRM_FK02 = Application.OpenForms.OfType(Of FRM_FK02)().FirstOrDefault()
                                 ' Until the dialog is open and its grid has rows, the tick does
                                 ' nothing and waits for the next one, 100 ms later.
                                 If dlg Is Nothing OrElse dlg.dgvList.Rows.Count = 0 Then Exit Sub
                                 ' The timer is stopped before OK is clicked, so no later tick can
                                 ' act on the dialog again.
                                 tmr.Stop()
                                 For Each row As DataGridViewRow In dlg.dgvList.Rows
                                     ' Cell values are trimmed before they are compared. If no row
                                     ' matches, OK takes whatever cell is current.
                                     If CStr(row.Cells(0).Value).Trim() = "02" Then dlg.dgvList.CurrentCell = row.Cells(0)
                                 Next
                                 dlg.btnOK.PerformClick()
                             End Sub
        m_Form.Show()
        tmr.Start()
        m_Cd.ShowSansyo(New KeyEventArgs(Keys.F4))
        tmr.Dispose()
        Assert.That(selected, [Is].EqualTo({"02"}))
        Assert.That(m_Cd.Text, [Is].EqualTo("02"))
        Assert.That(m_LblRm.Text, [Is].EqualTo("関西"))
        ' A code put in by the lookup is expected to count as a change, just like typing.
        Assert.That(m_Cd.Modified, [Is].True)
    End Sub

    <Test>
    Public Sub LeavingTheBoxChecksTheTypedCode()
        m_Form.Show()
        m_Cd.Focus()
        ' DoEvents lets the focus change be processed before the text is put in.
        Application.DoEvents()
        ' The text goes in through SelectedText, the way typing would, and the next assert expects
        ' this to mark the box modified.
        m_Cd.SelectedText = "01"
        Assert.That(m_Cd.Modified, [Is].True)
        m_Other.Focus()
        Application.DoEvents()
        ' No CdCheck call is made here: moving focus to m_Other is expected on its own to check
        ' the code and show its name.
        Assert.That(m_LblRm.Text, [Is].EqualTo("関東"))
    End Sub
End Class
