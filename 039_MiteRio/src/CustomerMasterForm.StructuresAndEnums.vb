' Declares two small structures and three enumerations for the CustomerMasterForm class. Each
' structure has an Initialize method that replaces the default string values with empty strings.
' The enumerations are a seven-value mode set with fixed numbers, a two-value selector, and a long
' list of consecutive integer members.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports System.Runtime.InteropServices.Marshal

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields


Partial Public Class CustomerMasterForm
    Inherits FRM_COM01_001

#Region "構造体"
    Public Structure hjoCheck
        Dim hjoCd As String
        Dim rowIdx As Integer
        ''' <summary>
        ''' A VB structure cannot declare its own parameterless constructor, so callers run
        ''' Initialize to replace the default Nothing string with an empty string. It also sets
        ''' rowIdx to -1, a value that no zero-based index can take.
        ''' </summary>
        Public Sub Initialize()
            Me.hjoCd = ""
            Me.rowIdx = -1
        End Sub
    End Structure
    Public Structure BtoBSiyoChechk
        Dim TokskCd As String
        Dim OldNm1 As String
        Dim OldNm2 As String
        Dim BtoBUserTokskCd As String
        Dim SiyoKbn As Boolean
        ''' <summary>
        ''' Only the four string fields are reset to empty strings; SiyoKbn keeps whatever value it
        ''' held, which is False for a freshly declared instance.
        ''' </summary>
        Public Sub Initialize()
            Me.TokskCd = ""
            Me.OldNm1 = ""
            Me.OldNm2 = ""
            Me.BtoBUserTokskCd = ""
        End Sub
    End Structure

#End Region
#Region "列挙体"
    ''' <summary>
    ''' Every value is explicit, 0 through 6, so each mode keeps its fixed integer even if members
    ''' are reordered.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        ItiranInit = 1
        ItiranChanged = 2
        KobetuInit = 3
        KobetuAdd = 4
        KobetuEdit = 5
        KobetuEditChanged = 6
    End Enum
    ''' <summary>
    ''' The members take implicit values, Itiran = 0 and Detail = 1.
    ''' </summary>
    Public Enum enmTaisyo
        Itiran
        Detail
    End Enum

    ''' <summary>
    ''' Only the first five members have explicit values; from KeisyoNm on, each member is one more
    ''' than the one before, so KeisyoNm = 5 and Rm = 6.
    ''' </summary>
    Public Enum enmCol

        HenkoFlg = 0
        DelBtn = 1
        Cd = 2
        Nm1 = 3
        Nm2 = 4
        KeisyoNm
        Rm
        Km
        GaikokuFl
        GaikokuFlNm
        TukaCd
        TukaNm
        PostNo
        Adr1
        Adr2
        Adr3
        Adr4
        Telno
        Faxno
        Mail
        Url
        Bikou
        Bikou2
        Bikou3
        EigTntCd
        EigTntRm
        JigyouCd
        JigyouRm
        TaxProcFl
        TaxProcFlNm
        GenkakeFl
        GenkakeFlNm
        TaxHsuFl
        TaxHsuFlNm
        KngHsuFl
        KngHsuFlNm
        OyaFl
        OyaFlNm
        SeqskCd
        NyukinGrpKbn
        SimeType
        SimeTypeNm
        KaisyuCdTudo
        KaisyuNmTudo
        SimeYmd1
        KaisyuCd1
        KaisyuNm1
        SimeYmd2
        KaisyuCd2
        KaisyuNm2
        SimeYmd3
        KaisyuCd3
        KaisyuNm3
        ChuketMd
        ChuketKaisyuCd
        ChuketKaisyuNm
        HonketMd
        HonketKaisyuCd
        HonketKaisyuNm
        Ysn_t_day
        Ysn_t_gak
        Ysn_r_day
        Ysn_r_gak
        SekPrnFl
        SekPrnFlNm
        TokskSyubetu
        TokskSyubetuNm
        TesuuryoFl
        TesuuryoFlNm
        TegataSite
        KozaCd
        KozaNm
        IraininNm
        JidoHikiYouhi
        JidoHikiKozaFl
        JidoHikiKozaFlNm
        JidoBankCd
        JidoBankNm
        JidoSitenCd
        JidoSitenNm
        JidoKozaSyu
        JidoKozaSyuNm
        JidoKozaNo
        JidoMeigi
        SousaiSirskCd
        SousaiSirskRm
        YayoiHjo
        BugyoTorisk
        DaijinHjo
        Gotantou
        MitPrnFl
        MitPrnFlNm
        NhnPrnFl
        NhnPrnFlNm
        GaiJyuPrnFl
        GaiJyuPrnFlNm
        TkaSyurui
        TkaSyuruiNm
        TkaKakeRate
        TikuCd
        TikuNm
        TokskBnrCd1
        TokskBnrNm1
        TokskBnrCd2
        TokskBnrNm2
        TokskBnrCd3
        TokskBnrNm3
        TokskBnrCd4
        TokskBnrNm4
        TokskBnrCd5
        TokskBnrNm5
        TokskKbn1
        TokskKbn2
        TokskKbn3
        TokskKbn4
        TokskKbn5
        UnsouCd
        UnsouNm
        SoufuCd
        SoufuRm
        SiyoKbn
        SiyoKbnNm
        SeiqSimYmd
        SeiqKakuteiYmd
        TrkYmd
        MntYmd
        Inpman
        ''' <summary>
        ''' Cnter is last and equals 127, one less than the 128 members. Inserting any member above
        ''' it shifts its value and every later value by one.
        ''' </summary>
        Cnter

    End Enum
#End Region

End Class
