' Declares the private structures, enums and delegates that the rest of SalesInputForm shares:
' records with Initialize methods that reset each field to a fixed default, result and task-kind
' enums for background update and launch work, and the fldId index map for line fields. The
' records carry state between foreground code and background tasks. Initialize gives every field a
' defined value before a record is filled again.
Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

    Partial Private Structure SimultaneousOrder
        ''' <summary>
        ''' Resets the record for a new use: the kind goes back to UriRelayAdd, the nested MinyuuHtu
        ''' is reset through its own Initialize, and UMEI_SEQ gets a fresh empty list.
        ''' </summary>
        Sub Initialize()
            SyoriType = enmDoujiSirType.UriRelayAdd
            MinyuuHtu.Initialize()
            SIRSK_CD = ""
            UMEI_SEQ = New List(Of Integer)
            UMEI_SEQ.Clear()
            SDATA_NO = 0
        End Sub
    End Structure

    Private Structure typMinyuuHtu
        Dim HDATA_NO As Integer
        Dim HMEI_SEQ As List(Of Integer)
        ''' <summary>
        ''' Assigning a new list rather than clearing the old one means a copy of this structure
        ''' taken before the call keeps its own list untouched.
        ''' </summary>
        Sub Initialize()
            HDATA_NO = 0
            HMEI_SEQ = New List(Of Integer)
            HMEI_SEQ.Clear()
        End Sub
    End Structure

    '登録等、バックグラウンドで動かす用
    Private Structure typBgKousinInfo
        Dim TaskType As bgKousinType
        Dim MntYmd As String
        Dim Result As bgKousinResult
        Dim ErrMsg As String
        Dim SaiWrnMsg As String
        Dim DenNoMsg As String
        Dim FocusRow As Integer
        Dim FocusCol As Integer
        Dim FocusCtl As Control

        ''' <summary>
        ''' Result starts as Err, so a task that ends without setting it reads as failed. FocusRow
        ''' and FocusCol start at -1, which no zero-based row or column index can take.
        ''' </summary>
        Sub Initialize()
            TaskType = bgKousinType.Empty
            MntYmd = ""
            Result = bgKousinResult.Err
            ErrMsg = ""
            SaiWrnMsg = ""
            DenNoMsg = ""
            FocusRow = -1
            FocusCol = -1
            FocusCtl = Nothing
        End Sub
    End Structure

    '起動関連
    Private Structure typBgKickInfo
        Dim TaskType As bgKickType
        Dim TargetPgId As String
        Dim TargetPgNm As String
        Dim TargetExeNm As String
        Dim ExeFullPath As String
        Dim ExeCmdLine As String
        Dim DoujiSirIdx As Integer
        Dim IsEntryOk As Boolean
        Dim IsKickOk As Boolean
        Dim ErrMsg As String

        ''' <summary>
        ''' DoujiSirIdx starts at -255, and IsEntryOk and IsKickOk start False, so nothing counts as
        ''' entered or launched until the task sets them.
        ''' </summary>
        Sub Initialize()
            TaskType = bgKickType.Empty
            TargetPgId = ""
            TargetPgNm = ""
            TargetExeNm = ""
            ExeFullPath = ""
            ExeCmdLine = ""
            DoujiSirIdx = -255
            IsEntryOk = False
            IsKickOk = False
            ErrMsg = ""
        End Sub
    End Structure

    ''' <summary>
    ''' The explicit values 0 to 4 tie each member to a fixed integer position.
    ''' </summary>
    Private Enum enmCboTaxProcFlLstIdx
        SeiqSoto = 0
        DenSoto = 1
        DenMeisaiSoto = 2
        DenUti = 3
        Nasi = 4
    End Enum

    Private Enum enmCboVesselNameTitleLstIdx
        VesselName = 0
        TrackingNumber = 1
    End Enum

    Private Structure typKengen
        Dim Syokai As Boolean
        Dim Add As Boolean
        Dim Edit As Boolean
        Dim Delete As Boolean
    End Structure

    ''' <summary>
    ''' Members up to Count_Dsp number up from 0, so Count_Dsp is 27, the count of displayed fields.
    ''' MEI_SEQ is then set to 27 as well, so the hidden fields continue straight after the
    ''' displayed ones.
    ''' </summary>
    Private Enum fldId
        DelChk = 0

        JYU_NO
        JLINE_NO
        DENKU_RM
        SYUKKA_RM
        HIN_CD
        HIN_NM1
        KIKAKU
        SOUKO_CD
        SOUKO_RM
        IRI_SUR
        CASE_SUR
        SUR
        HIN_SYU_RM
        TANI_NM
        GENTANKA
        GENKA
        TANKA
        KIN
        GAI_TANKA
        GAI_KIN
        BIKOU
        SIRSK_CD
        SIRSK_RM
        CHECK_MK
        SIR_UMU
        KAZEI_RM
        Count_Dsp

        '非表示項目はこれ以降で定義===========================
        MEI_SEQ = 27
        JDATA_NO
        JCNTER
        JMEI_SEQ
        DENKU_CD
        Sou_JIGYOU_CD
        KAZEI_CD
        ZEIRIT
        ZEIOFF
        ZEI

        GEN_ZEIOFF
        GEN_ZEI
        HIN_SYU_CD
        HIN_SYU_BNR

        SYUKKA_FL
        SyukkaCnt_Other
        SyukkaSur_Other
        SyukkaJur_Other
        SyukkaKin_Other
        JyuSur
        JyuJur
        JyuKin

        UriRelaySirMeiCnt
        JyuRelayHtuMeiCnt
        JyuRelaySirMeiCnt
        Hin_TUKA_CD
        Hin_JIGYOU_CD

        Hin_TANI_JUR
        Hin_HIRI_SUR
        Hin_ZAIKO_YOUHI
        Hin_GENKA_HOU
        Hin_HGEN_TNK_NUKI
        Hin_YOTEI_SUR_YOUHI
        Hin_YOTEI_SUR

        'テキストで持つ必要のある項目
        JUR
        GenTnk_Standard
        GenTnk_LastSir
        GenTnk_SoukoAvg

        ''' <summary>
        ''' Counting on from MEI_SEQ at 27 gives Count_All the value 64, the total of displayed and
        ''' hidden fields.
        ''' </summary>
        Count_All
    End Enum

    Private Structure typZaikoChecked
        Dim SOUKO_CD As String
        Dim SOUKO_RM As String
        Dim HIN_CD As String
    End Structure
    ''' <summary>
    ''' None is an alias of InitErr, and both are 0, so a stored 0 cannot tell the two apart.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        None = InitErr
        AddNew = 1
        EditingSlip = 2
        DeletingSlip = 3
        AddCancelToCustomer = 4
        EditCancelToSlipSearch = 5
        DeleteCancelToSlipSearch = 6
    End Enum
    'バックグラウンド処理結果
    Private Enum bgKickResult
        Ok
        Err
    End Enum

    'バックグラウンド処理種別
    Private Enum bgKickType
        Empty
        Sokuden
        SirInp
        Mst_NoWait
    End Enum

    'バックグラウンド処理結果
    Private Enum bgKousinResult
        Ok
        Warikomi
        Err
        DupErr      '伝票Noが重複して登録できなかった
        NG          '登録できなかった
        KenGen      '権限なし
    End Enum

    'バックグラウンド処理種別
    Private Enum bgKousinType
        Empty
        DataInsert
        DataUpdate
        DataUpdate_IkkatuZei
        DataDelete
        DataDelete_IkkatuZei
    End Enum

    Private Enum enmSokudenType
        None
        NhnLst
        GaiLstUri
    End Enum

    Private Enum enmSokudenSyuKenType
        None
        SyuKenLst
    End Enum

    Private Enum enmDoujiSirType
        HtuRelayAdd '発注中継明細を伴う仕入明細を追加
        UriRelayAdd '売上中継明細を伴う仕入明細を追加
        Edit '仕入明細を編集
        Delete '売上中継明細を伴う仕入明細を削除
    End Enum

    ''' <summary>
    ''' Both delegates take sender ByRef, so a handler can replace the caller's reference.
    ''' </summary>
    Public Delegate Sub AfterBgwKickEventHandler(ByRef sender As Object)
    Public Delegate Sub AfterBgwKousinEventHandler(ByRef sender As Object)
End Class
