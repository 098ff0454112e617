Imports System.IO
Imports NUnit.Framework

''' <summary>Excel出力の後のマクロ実行（F11）</summary>
<TestFixture>
Public Class Com08Tests

    Private m_Dir As String
    Private m_File As String

    <SetUp>
    Public Sub SetUp()
        ' The "N" format gives 32 hex digits with no hyphens, so each test gets its own directory,
        ' and TearDown deletes it along with its contents.
        m_Dir = Path.Combine(Path.GetTempPath(), "com08_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(m_Dir)
        m_File = Path.Combine(m_Dir, "商品在庫一覧表.xlsx")
        ' The macro runs on a copy of the shipped design file in the temporary directory, so the
        ' template under Xls is never changed by a test.
        File.Copy(Path.Combine(XlsDir, "FkHb_ListFmtLZ11_商品在庫一覧表.xlsx"), m_File)
    End Sub

    <TearDown>
    Public Sub TearDown()
        Directory.Delete(m_Dir, True)
    End Sub

    Private Shared ReadOnly Property XlsDir As String
        Get
            Return Path.Combine(TestContext.CurrentContext.TestDirectory, "Xls")
        End Get
    End Property

    <Test>
    Public Sub RunMacro2_ShippedMacroBooks_Run()
        Dim msg As String = ""
        ' Each book name keeps its leading backslash, because the directory and the name are
        ' passed to COM08_RunMacro2 as separate arguments.
        For Each book As String In {"\FkHb_HenkanMacro.xlsm", "\SeldaFen_HenkanMacro.xlsm"}
            ' The arguments 47 and 9 are the same values as FillStockList's 47 rows per page and
            ' first detail row 9. Success means a return of 0 with an empty message.
            Assert.That(COM08_RunMacro2(XlsDir, book, "gSubConvert_FromVBReport", m_File, msg, {m_File, "47", "9"}), [Is].EqualTo(0), book)
            Assert.That(msg, [Is].Empty)
        Next
    End Sub

    <Test>
    Public Sub RunMacro2_MissingMacroBookOrFile_FailsWithMessage()
        Dim msg As String = ""
        ' m_Dir holds only the copied workbook, so the macro book cannot be found there. The test
        ' expects -255 and a message that names the book.
        Assert.That(COM08_RunMacro2(m_Dir, "\FkHb_HenkanMacro.xlsm", "gSubConvert_FromVBReport", m_File, msg, {m_File}), [Is].EqualTo(-255))
        StringAssert.Contains("FkHb_HenkanMacro.xlsm", msg)
        Dim missing As String = Path.Combine(m_Dir, "無い.xlsx")
        ' msg is reused from the first call, so the file name it now holds must come from this
        ' second failure.
        Assert.That(COM08_RunMacro2(XlsDir, "\FkHb_HenkanMacro.xlsm", "gSubConvert_FromVBReport", missing, msg, {missing}), [Is].EqualTo(-255))
        StringAssert.Contains("無い.xlsx", msg)
    End Sub

End Class
