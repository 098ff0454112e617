Imports System.Threading
Imports NUnit.Framework

''' <summary>単価選択画面 FRM_FK08: FK08.ShowUriTnkBox から開き、選んだ単価(掛率を使う商品は掛率を掛けた単価)を返す。</summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class FRM_FK08Tests

    <SetUp>
    Public Sub SetUp()
        ' Both products have the same prices, 1000 and 1200. Only H1 has KAKERITU_YOUHI 1, so only
        ' H1 should take the rate.
        FK01.gcnnMain = Com01Tests.OpenDb()
        FK01.gstrKaiCd = "T1"
        FK01.gcnnMain.BeginTrans()
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, URI_TNK1_NUKI, HURI_TNK_NUKI, KAKERITU_YOUHI, SIYO_KBN) VALUES" &
                             " ('T1','H1','掛率商品',1000,1200,1,1), ('T1','H2','定価商品',1000,1200,0,1)")
    End Sub

    <TearDown>
    Public Sub TearDown()
        FK01.gcnnMain.RollBack()
        FK01.gcnnMain.Close()
    End Sub

    ''' <summary>画面が開いたら初めに選ばれている行を選ぶ。</summary>
    Private Function ChooseShownRow(ByVal PI_HinCd As String) As Decimal
        ' Price kind UriTka1 with a rate of 85 and the product-based price class. Every call uses
        ' the same argument, so only the product code changes the result.
        Dim arg As New FK08.gtypFK08UriTnkArg
        arg.Initialize()
        arg.TKA_SYURUI = FKDef.genmTokskTkaSyurui.UriTka1
        arg.TKA_KAKE_RATE = 85
        arg.TOKHIN_TANKA_KBN = FKDef.genmTokhinTankaKbn.Hin
        Dim t As New System.Windows.Forms.Timer() With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim frm As FRM_FK08 = Application.OpenForms.OfType(Of FRM_FK08)().FirstOrDefault()
                               If frm Is Nothing OrElse Not frm.Visible Then Exit Sub
                               t.Stop()
                               ' Accepts whichever row is selected when the screen opens, without
                               ' moving the selection.
                               frm.btnOK.PerformClick()
                               If frm.Visible Then frm.Close()
                           End Sub
        t.Start()
        Dim tnk As Decimal
        Using owner As New Form()
            Assert.That(FK08.ShowUriTnkBox(owner, arg, 0, "", PI_HinCd, FKDef.genmTankaFl.parSur, 1, 0, tnk), [Is].EqualTo(0))
        End Using
        t.Dispose()
        ' The price ShowUriTnkBox handed back through its last ByRef argument.
        Return tnk
    End Function

    <Test>
    Public Sub ChosenPriceTakesTheRateOnlyWhereTheProductUsesIt()
        ' H1 takes the rate: 1000 × 85 / 100 = 850. H2 keeps 1000. In both cases the price comes
        ' from URI_TNK1_NUKI, not the 1200 of HURI_TNK_NUKI.
        Assert.That(ChooseShownRow("H1"), [Is].EqualTo(850D))
        Assert.That(ChooseShownRow("H2"), [Is].EqualTo(1000D))
    End Sub

End Class
