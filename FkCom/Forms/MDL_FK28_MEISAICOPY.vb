''' <summary>
''' 他伝票から明細コピー (FRM_FK28_MEISAICOPY) の受け渡し。
''' 呼ぶ画面が g_FK28MeisaiCopy を Initialize して呼出し元の伝票種類と外国フラグを入れ、画面を開く。
''' OK で閉じると、選んだ明細が CopyLst に、コピー元の伝票種類が ReturnDenpyoType に入っている。
''' </summary>
Public Module MDL_FK28_MEISAICOPY

    ''' <summary>伝票の種類。Empty=未指定。</summary>
    Public Enum genmFK28DenpyoType As Integer
        ''' <summary>
        ''' Empty is what Initialize puts in both YobidasiDenpyoType and ReturnDenpyoType, so a
        ''' value still at Empty shows that nothing has set it since the last Initialize.
        ''' </summary>
        Empty = 0
        Mit = 1     '見積
        Jyu = 2     '受注
        Uri = 3     '売上
        Htu = 4     '発注
        Sir = 5     '仕入
    End Enum

    ''' <summary>明細の伝区の種別 (伝区コードから FRM_FK28_MEISAICOPY.ReturnDenkuType が決める)。</summary>
    Public Enum genmFK28DenkuType As Integer
        Main = 0            '通常
        Nebiki = 1          '値引
        Keihi = 2           '経費
        KeihiMiharai = 3    '経費未払
        Tekiyou = 4         '摘要
        Memo = 5            'メモ
    End Enum

    ''' <summary>コピーする明細一行。</summary>
    Public Structure gtypFK28CopyBd
        Public DenkuType As genmFK28DenkuType
        Public LINE_NO As Integer
        Public DENKU_RM As String
        Public HIN_CD As String
        Public HIN_NM1 As String
        Public KIKAKU As String
        Public SOUKO_CD As String
        Public SOUKO_RM As String
        Public Sou_JIGYOU_CD As String
        Public HIN_SYU_CD As String
        Public KAZEI_CD As String
        Public SUR As Decimal
        Public IRI_SUR As Decimal
        Public CASE_SUR As Decimal
        Public TANI_NM As String
        Public JUR As Decimal
        Public TANKA As Decimal
        Public KIN As Decimal
        Public GENTANKA As Decimal
        Public GENKA As Decimal
        Public GAI_TANKA As Decimal
        Public GAI_KIN As Decimal
        Public BIKOU As String

        ''' <summary>
        ''' Strings are reset to an empty string rather than Nothing and numbers to zero, so a row
        ''' built from Initialize can be compared or concatenated without null checks; the line kind
        ''' falls back to Main.
        ''' </summary>
        Public Sub Initialize()
            DenkuType = genmFK28DenkuType.Main
            LINE_NO = 0
            DENKU_RM = ""
            HIN_CD = ""
            HIN_NM1 = ""
            KIKAKU = ""
            SOUKO_CD = ""
            SOUKO_RM = ""
            Sou_JIGYOU_CD = ""
            HIN_SYU_CD = ""
            KAZEI_CD = ""
            SUR = 0
            IRI_SUR = 0
            CASE_SUR = 0
            TANI_NM = ""
            JUR = 0
            TANKA = 0
            KIN = 0
            GENTANKA = 0
            GENKA = 0
            GAI_TANKA = 0
            GAI_KIN = 0
            BIKOU = ""
        End Sub
    End Structure

    ''' <summary>呼出し時の指定と戻り値。</summary>
    Public Structure gtypFK28MeisaiCopy
        Public YobidasiDenpyoType As genmFK28DenpyoType     '呼出し元の伝票種類
        Public YobidasiGaikokuFl As FKDef.genmGaikokuFl     '呼出し元の取引先の外国フラグ (外国なら外貨の列を見せる)
        Public ReturnDenpyoType As genmFK28DenpyoType       'コピー元の伝票種類
        Public ReturnDepyoTukaCd As String                  'コピー元の通貨
        Public CopyLst As List(Of gtypFK28CopyBd)           '選んだ明細

        ''' <summary>
        ''' Call this before opening the screen each time: it clears the previous call's return
        ''' values along with the caller settings.
        ''' </summary>
        Public Sub Initialize()
            YobidasiDenpyoType = genmFK28DenpyoType.Empty
            YobidasiGaikokuFl = FKDef.genmGaikokuFl.Uti
            ReturnDenpyoType = genmFK28DenpyoType.Empty
            ReturnDepyoTukaCd = ""
            ' A List field in a structure starts as Nothing, so until Initialize runs, CopyLst.Add
            ' or CopyLst.Count would throw; this line gives each call a new, empty list.
            CopyLst = New List(Of gtypFK28CopyBd)
        End Sub
    End Structure

    ''' <summary>
    ''' A single module-level value is shared by every caller, so one call's settings and results
    ''' stay here until the next Initialize; copying the structure into a local copies the fields,
    ''' but the copy's CopyLst still refers to the same list.
    ''' </summary>
    Public g_FK28MeisaiCopy As gtypFK28MeisaiCopy

End Module
