Imports System.IO

<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("FkCom.Tests")>

''' <summary>Start-up and the globals that every program shares.</summary>
''' <remarks>
''' Command line: "KaiCd InpMan Tanmatu TanmatuName [more...]". The extra words land in
''' gstrAddParam(1..n); gstrAddParam(0) stays "" (so a program started with two extra words
''' has gstrAddParam.Length = 3).
''' Ini file FkHanbai.ini beside the exe: [DIR] XLS, IMG, TMP, LOG (folders, relative to the
''' exe folder), [DB] UDL (the .udl file, relative to the exe folder).
''' </remarks>
Public Module FK01

    '---------------- 起動情報 ----------------
    Public gcnnMain As Com01
    ''' <summary>
    ''' Empty until a program sets it before initialising. FK01_SetDirectories picks the per-program
    ''' ini from it, and FK01_InitializeWith skips the permission and name lookups while it is
    ''' empty.
    ''' </summary>
    Public gstrPgID As String = ""
    Public gstrPgNm As String = ""
    Public gstrKaiCd As String = ""
    Public gstrKaiMei As String = ""
    Public gstrKaiRyk As String = ""
    Public gstrInpMan As String = ""
    Public gstrInpBuka As String = ""
    Public gstrInpJigyou As String = ""
    Public gstrTanmatu As String = ""
    Public gstrTanmatuName As String = ""
    ''' <summary>
    ''' Starts with one "" so index 0 exists before FK01_SetCommandLine replaces the array.
    ''' </summary>
    Public gstrAddParam() As String = New String() {""}
    Public gstrFormCaption As String = ""

    ''' <summary>会社コード (gstrKaiCd)</summary>
    Public ReadOnly Property CompanyCode As String
        Get
            Return gstrKaiCd
        End Get
    End Property
    ''' <summary>この画面の許可区分 (FK01_Kengen_Can* に -1 を渡したときに使う)</summary>
    Public gintKyokaKbn As Integer = 0

    '---------------- フォルダ・ファイル ----------------
    Public gstrExeDirNm As String = ""
    ''' <summary>
    ''' FK01_SetDirectories sets this, gstrRegDirNm and gstrExeDirNm to the same exe folder, without
    ''' trailing separators.
    ''' </summary>
    Public gstrDirNm As String = ""
    Public gstrRegDirNm As String = ""
    Public gstrXlsDirNm As String = ""
    Public gstrImgDirNm As String = ""
    Public gstrMyTmpDirNm As String = ""
    Public gstrMyLogDirNm As String = ""
    ''' <summary>
    ''' Full path of FkHanbai.ini in gstrRegDirNm. IniDir, the [DB] UDL lookup and GetFAQ_Url all
    ''' read it, so it must be set before they run.
    ''' </summary>
    Public gstrMyIniFullPath As String = ""
    ''' <summary>
    ''' FkHb_&lt;PG_ID&gt;.ini, or FkHb_Menu.ini when no program ID was set before initialising.
    ''' </summary>
    Public gstrMyPgIniFullPath As String = ""
    Public gstrUdlFullPath As String = ""
    Public gstrDefaultPrinterNm As String = ""

    ''' <summary>
    ''' The [DB] UDL entry replaces C_UDL_FILE_NM when present and not blank.
    ''' </summary>
    Public Const C_INI_FILE_NM As String = "FkHanbai.ini"
    Public Const C_UDL_FILE_NM As String = "FkHanbai.udl"

    '---------------- 表示用 ----------------
    Public gstrFAQ_Url As String = ""
    ''' <summary>
    ''' SetUnyoComm fills this and gstrFAQ_UserId from the company-wide settings keys FAQ_VerNo and
    ''' FAQ_UserId.
    ''' </summary>
    Public gstrFAQ_VerNo As String = ""
    Public gstrFAQ_UserId As String = ""
    Public gstrTsutiDenpyo As String = ""
    Public gstrKIKAKU_TITLE As String = ""
    Public gstrHIN_BNR1 As String = ""
    Public gstrHIN_BNR2 As String = ""
    Public gstrHIN_BNR3 As String = ""
    Public gstrHIN_BNR4 As String = ""
    Public gstrHIN_BNR5 As String = ""
    Public gstrHIN_BNR6 As String = ""
    Public gstrHIN_KBN1 As String = ""
    Public gstrHIN_KBN2 As String = ""
    Public gstrHIN_KBN3 As String = ""
    Public gstrHIN_KBN4 As String = ""
    Public gstrHIN_KBN5 As String = ""
    Public gstrTOKSK_KBN1 As String = ""
    Public gstrTOKSK_KBN2 As String = ""
    Public gstrTOKSK_KBN3 As String = ""
    Public gstrTOKSK_KBN4 As String = ""
    Public gstrTOKSK_KBN5 As String = ""
    Public gstrSIRSK_KBN1 As String = ""
    Public gstrSIRSK_KBN2 As String = ""
    Public gstrSIRSK_KBN3 As String = ""
    Public gstrSIRSK_KBN4 As String = ""
    Public gstrSIRSK_KBN5 As String = ""

    '---------------- 桁数 (C15_UNYO) ----------------
    Public gKetaTANKA_SYOSU_DISP As Integer = 0
    ''' <summary>
    ''' The *_DISP counts become the gstrFmt* strings through NumFormat; the *_CALC counts are only
    ''' stored here.
    ''' </summary>
    Public gKetaSUR_SYOSU_DISP As Integer = 0
    Public gKetaJUR_SYOSU_DISP As Integer = 0
    Public gKetaNAGASA_SYOSU_DISP As Integer = 0
    Public gKetaTANKA_SYOSU_CALC As Integer = 0
    Public gKetaSUR_SYOSU_CALC As Integer = 0
    Public gKetaJUR_SYOSU_CALC As Integer = 0
    Public gKetaNAGASA_SYOSU_CALC As Integer = 0
    ''' <summary>
    ''' These hold "#,##0" until SetUnyoComm rebuilds them from the display digit counts.
    ''' </summary>
    Public gstrFmtTankaSyosuDisp As String = "#,##0"
    Public gstrFmtSurSyosuDisp As String = "#,##0"
    Public gstrFmtJurSyosuDisp As String = "#,##0"
    Public gstrFmtNagasaSyosuDisp As String = "#,##0"
    Public gstrEditMaskStrInt As String = "#,##0"
    Public gstrEditMaskStrDec As String = "#,##0"

    '---------------- 色 ----------------
    Public gcolorButtonBack As Color = Color.FromArgb(51, 153, 153)      '選択されていない切替ボタンの色 (デザイナの色)
    Public gcolorChangeRow As Color = Color.FromArgb(255, 255, 192)
    Public gcolorGokeiBack As Color = Color.FromArgb(204, 255, 204)
    Public gcolorGokeiFore As Color = Color.Black
    Public gcolorLabelBack As Color = Color.FromArgb(192, 222, 255)
    Public gcolorLightBlue As Color = Color.FromArgb(224, 240, 255)
    Public gcolorModeNew As Color = Color.FromArgb(255, 192, 128)
    Public gcolorModeEdt As Color = Color.FromArgb(128, 255, 128)
    Public gcolorModeDel As Color = Color.FromArgb(255, 128, 128)

    '---------------- 運用設定 (C15_UNYO, 会社共通) ----------------
    Public gunyKAISI_YMD As String = ""
    ''' <summary>
    ''' MMdd with 99 meaning month end. FK01_CalcKessanYmd uses all of it; FK01_CalcMonSimYmd uses
    ''' only the day part.
    ''' </summary>
    Public gunyKESSAN_MD As String = ""
    Public gunyINP_MIN_YMD As String = ""
    Public gunyINP_MAX_YMD As String = ""
    Public gunyINP_MIN_YMD_JYUHTU As String = ""
    Public gunyINP_MAX_YMD_JYUHTU As String = ""
    ''' <summary>
    ''' The enum settings are cast from integers without checking, so a missing key becomes the
    ''' member with value 0 and an unknown number is kept as is.
    ''' </summary>
    Public gunyZEI_SANSYUTU As genmZeiSansyutu
    Public gunyZEI_KEISAN As genmZeiKeisan
    Public gunyZEI_CD As String = ""
    Public gunyTAX_LAST_LINE_NO As Integer = 0
    Public gunyKAZEI_URI_CD As String = ""
    Public gunyKAZEI_SIR_CD As String = ""
    Public gunyHIKZI_URI_CD As String = ""
    Public gunyHIKZI_SIR_CD As String = ""
    Public gunyINP_TAN_KBN As genmInpTanKbn
    Public gunyYUKOUZAIKO_KBN As EffectiveStockKind
    Public gunyTOKHIN_TANKA_KBN As genmTokhinTankaKbn
    Public gunySIRHIN_TANKA_KBN As genmSirhinTankaKbn
    Public gunyUSE_SOUKO As genmKyokaKbn
    Public gunyUSE_IRISU_CASE As genmKyokaKbn
    Public gunyRIREKI_KBN As genmRirekiKbn
    Public gunyTANA_SUR_KBN As genmTanaSurKbn
    Public gunyTANA_HOU As genmTanaHou
    Public gunyGENKA_HOU As genmGenkaHou
    Public gunyZAIKO_KJN As genmZaikoKjn
    Public gunyZAIKO_KAISI_YMD As String = ""
    Public gunySEIQKYOKA_KBN As genmKyokaKbn
    Public gunySIHAKYOKA_KBN As genmKyokaKbn
    Public gunyTANAKYOKA_KBN As genmKyokaKbn
    Public gunyTENKIKYOKA_KBN As genmKyokaKbn
    Public gunyKNSK_INIT_JIGYOU As genmKnskInitJigyou
    Public gunyKNSK_INIT_URI_NOUNYU As genmKnskInitUriNounyu
    Public gunyKNSK_INIT_URI_HIN As genmKnskInitUriHin
    Public gunyCHECK_GENKAWARE As genmCheck3Type
    Public gunyCHECK_ZAIKO As genmCheck3Type
    Public gunyCHECK_YOSINGAKU As genmCheck3Type
    Public gunyJYU_YOSHIN_CHECK As Integer = 0
    Public gunyPRIORITY_YUKOZAIKO As genmKyokaKbn
    Public gunyUSE_RELAY_SOUKO_HENKO As genmKyokaKbn
    Public gunyURI_AUTO_SYUKKAKBN As Integer = 0
    Public gunyURI_HISSU_JYUNO As genmKyokaKbn
    Public gunyURI_USE_JYUGENKA As genmKyokaKbn
    Public gunyURI_USE_DOJISIR As genmKyokaKbn
    Public gunySIR_HISSU_HTUNO As genmKyokaKbn
    Public gunyUSE_ZEIDENPYU As genmUseZeiDenpyu
    Public gunyUSE_GENKA_TO_TANKA As genmKyokaKbn
    Public gunyCALC_LAST_SIR_TNK As genmCalcLastSirTnk
    Public gunyHYOJI_SETTEI_TANTO As genmKyokaKbn
    Public gunyMIT_APPROVAL_DENPYO As genmSiyoKbn
    Public gunyJYU_APPROVAL_DENPYO As genmSiyoKbn
    Public gunyURI_APPROVAL_DENPYO As genmSiyoKbn
    Public gunyHTU_APPROVAL_DENPYO As genmSiyoKbn
    Public gunySIR_APPROVAL_DENPYO As genmSiyoKbn
    Public gunyMAIL_PORT As Integer = 0
    Public gunySMTP_SERVER As String = ""
    Public gunyMAIL_SECURITY As genmMailSecurity
    Public gunySEIQ_CSV As genmSiyoKbn
    Public gunyKAIKEI_SOFT As genmKaikeiSoft
    Public gunyAKAKUROTENKI_KBN As genmAkakuroTenkiKbn
    Public gunySYOUNIN_OPTION As genmSyouninOption
    Public gunyMIHARAI_OPTION As genmMiharaiOption
    Public gunyBTOB_OPTION As genmBtobOption
    Public gunyGAIKOKU_RIYO As genmGaikokuRiyo
    Public gunyFB_HIKI_NYUKIN_OPTION As genmFB_HikiNyuOP
    Public gunyMOBILE_SYUKKA_OPTION As genmMobileSyukkaOption

    '---------------- 構造体 ----------------
    ''' <summary>運用設定の一行</summary>
    Public Structure gtypUnyoInfo
        ''' <summary>
        ''' Each field is trimmed from its C15_UNYO column, with DBNull becoming "".
        ''' </summary>
        Public TAN_CD As String
        Public PGID As String
        Public KEY_NM As String
        Public UNYO_KEY As String
        Public UNYO_VAL As String
        ''' <summary>
        ''' True only when the column holds exactly 1; DBNull and any other value give False.
        ''' </summary>
        Public HENKO_OK As Boolean
        Public HYOJI_OK As Boolean
        Public BIKOU_1 As String
        Public BIKOU_2 As String
        Public BIKOU_3 As String
    End Structure

    ''' <summary>締日チェックの引数: 締形式、締日(1～3, "99"=月末)、回収方法、手形決済月日</summary>
    Public Structure gtypSimeYmdChkArgs
        ''' <summary>
        ''' Compared with genmSimeType: Tudo, Syu, or anything else for monthly closing.
        ''' </summary>
        Public SIME_TYPE As Integer
        ''' <summary>
        ''' Index 0 is not read as a closing day. Indexes 1 to 3 hold monthly closing days ("99" for
        ''' month end), and index 1 holds the weekday code for weekly closing.
        ''' </summary>
        Public SIME_YMD() As String
        ''' <summary>
        ''' KAISYU_CD and KAISYU_NM pair with SIME_YMD by index; index 0 is the one used for Tudo.
        ''' </summary>
        Public KAISYU_CD() As String
        Public KAISYU_NM() As String
        ''' <summary>
        ''' MMdd dates that pair by index with KET_KAISYU_CD and KET_KAISYU_NM.
        ''' </summary>
        Public KET_MD() As String
        Public KET_KAISYU_CD() As String
        Public KET_KAISYU_NM() As String
        ''' <summary>
        ''' FK01_CheckSimeYmd copies its return value and message into Stat and Msg.
        ''' </summary>
        Public Stat As Integer
        Public Msg As String

        ''' <summary>
        ''' Sizes the arrays: four entries for index 0 plus three closing days, and two for the bill
        ''' dates. FK01_CheckSimeYmd calls this when SIME_YMD is Nothing.
        ''' </summary>
        Public Sub Initialize()
            SIME_TYPE = 0
            SIME_YMD = New String() {"", "", "", ""}
            KAISYU_CD = New String() {"", "", "", ""}
            KAISYU_NM = New String() {"", "", "", ""}
            KET_MD = New String() {"", ""}
            KET_KAISYU_CD = New String() {"", ""}
            KET_KAISYU_NM = New String() {"", ""}
            Stat = 0
            Msg = ""
        End Sub
    End Structure

    ''' <summary>コード入力欄の文字の種類 (入力コントロールの Format) と IME</summary>
    Public Structure typEditerCharSet
        ''' <summary>
        ''' Only the two instances below show the codes used ("9", "9Aa@"); their summaries give
        ''' what each accepts.
        ''' </summary>
        Public Format As String
        Public ImeMode As ImeMode
    End Structure

    ''' <summary>伝票No: 数字だけ</summary>
    Public gusrEditerCharSet_DenNo As New typEditerCharSet With {.Format = "9", .ImeMode = ImeMode.Disable}
    ''' <summary>マスタコード: 英数字と記号 (+ - $ % \ , .)</summary>
    Public gusrEditerCharSet_MstCd As New typEditerCharSet With {.Format = "9Aa@", .ImeMode = ImeMode.Disable}

    Public Structure typSaiban
        ''' <summary>
        ''' Same values FK01_GetSaiban returns through its ByRef outputs.
        ''' </summary>
        Public DATA_NO As Integer
        Public SAIBANHOU As genmSaibanHou
        Public DEN_NO As Integer
        Public MIN_NO As Integer
        Public MAX_NO As Integer
    End Structure

    '---------------- 許可区分のビット ----------------
    Public Const KENGEN_USE As Integer = 1
    Public Const KENGEN_ADD As Integer = 2
    Public Const KENGEN_EDIT As Integer = 4
    Public Const KENGEN_DELETE As Integer = 8
    Public Const KENGEN_SYOKAI As Integer = 16
    Public Const KENGEN_EXECUTE As Integer = 32
    ''' <summary>
    ''' All six bits OR'ed together (1+2+4+8+16+32). FK01_GetKengen gives this to staff code 9999.
    ''' </summary>
    Public Const KENGEN_ALL As Integer = 63

    '=====================================================================
    ' 起動・終了
    '=====================================================================

    ''' <summary>
    ''' コマンドライン、ini、.udl を読み、gcnnMain を開き、運用設定と権限を読む。
    ''' </summary>
    ''' <param name="PI_DbOpen">True: データベースを開く</param>
    ''' <returns>0:正常 それ以外:エラー (PO_ErrMsg)</returns>
    Public Function FK01_Initialize(ByVal PI_DbOpen As Boolean, ByRef PO_ErrMsg As String) As Integer
        ' Index 0 of GetCommandLineArgs is the program path, so the loop starts at 1.
        Dim args() As String = Environment.GetCommandLineArgs()
        Dim words As New List(Of String)
        For i As Integer = 1 To args.Length - 1
            ' 空の引数 ("") もその位置の語 (LZ11 が LZ12 に渡す倉庫コードなど)
            If args(i) = "" Then words.Add("") : Continue For
            ' Each argument is also split on spaces. A quoted "A B" becomes two words and shifts
            ' the words after it, so a terminal name containing a space ends up spread into
            ' gstrAddParam.
            words.AddRange(args(i).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries))
        Next
        ' BaseDirectory is the exe folder and usually ends with a separator, which
        ' FK01_SetDirectories trims.
        Return FK01_InitializeWith(words.ToArray(), AppDomain.CurrentDomain.BaseDirectory, PI_DbOpen, PO_ErrMsg)
    End Function

    ''' <summary>FK01_Initialize の本体: コマンドラインの語と exe のフォルダから始める。</summary>
    Friend Function FK01_InitializeWith(ByVal PI_Words() As String, ByVal PI_ExeDir As String, ByVal PI_DbOpen As Boolean, ByRef PO_ErrMsg As String) As Integer
        ' The result starts at -255, so every Exit Function below reports failure; only reaching
        ' the final assignment returns 0.
        FK01_InitializeWith = -255
        PO_ErrMsg = ""
        Try
            ' Order matters: the command line supplies gstrKaiCd for every query, the directories
            ' supply gstrUdlFullPath for FK01_OpenDb, and the settings and login reads need
            ' gcnnMain open.
            If FK01_SetCommandLine(PI_Words, PO_ErrMsg) <> 0 Then Exit Function

            If FK01_SetDirectories(PI_ExeDir, PO_ErrMsg) <> 0 Then Exit Function

            If PI_DbOpen Then
                If FK01_OpenDb(PO_ErrMsg) <> 0 Then Exit Function
                If FK01_GetUnyoInfoComm(PO_ErrMsg) < 0 Then Exit Function
                If FK01_ReadLoginInfo(PO_ErrMsg) < 0 Then Exit Function
                ' Permissions and the program name are read only when the caller set gstrPgID
                ' before initialising.
                If gstrPgID <> "" Then
                    If FK01_GetKengen(gstrPgID, gstrInpMan, gintKyokaKbn, PO_ErrMsg) <> 0 Then Exit Function
                    Dim ds As New DataSet
                    ' If no program row is found, that is not an error; gstrPgNm simply stays as
                    ' it was.
                    If gcnnMain.ExecuteAdapter("SELECT PG_NM FROM C12_PROGRAM WHERE KAISYA_CD = @P1 AND PG_ID = @P2", ds, "", gstrKaiCd, gstrPgID) = Com01Def.Com01Err.Ok Then
                        gstrPgNm = CStr(NzDb(ds.Tables(0).Rows(0)("PG_NM"), "")).Trim
                    End If
                End If
            End If

            FK01_InitializeWith = 0
        Catch ex As Exception
            ' An exception keeps the -255 result and adds the exception text to the message.
            PO_ErrMsg = "初期処理に失敗しました。" & vbCrLf & ex.Message
        End Try
    End Function

    ''' <summary>"KaiCd InpMan Tanmatu TanmatuName [more...]" を globals に入れる。</summary>
    Public Function FK01_SetCommandLine(ByVal PI_Words() As String, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' With fewer than four words nothing is assigned, so the globals keep their previous
        ' values.
        If PI_Words Is Nothing OrElse PI_Words.Length < 4 Then
            PO_ErrMsg = "起動パラメータが不足しています。" & vbCrLf & "(会社コード 担当者コード 端末ID 端末名)"
            Return -1
        End If
        gstrKaiCd = PI_Words(0)
        gstrInpMan = PI_Words(1)
        gstrTanmatu = PI_Words(2)
        gstrTanmatuName = PI_Words(3)
        ' 追加パラメータは 1 から (0 は空)
        Dim add(PI_Words.Length - 4) As String
        add(0) = ""
        For i As Integer = 4 To PI_Words.Length - 1
            add(i - 3) = PI_Words(i)
        Next
        gstrAddParam = add
        Return 0
    End Function

    ''' <summary>exe のフォルダと ini からフォルダ・ファイルの globals を決める。</summary>
    Public Function FK01_SetDirectories(ByVal PI_ExeDir As String, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' Trailing separators are removed so Com05_PathBuild and Path.Combine do not double them.
        gstrExeDirNm = PI_ExeDir.TrimEnd("\"c, "/"c)
        gstrDirNm = gstrExeDirNm
        gstrRegDirNm = gstrExeDirNm
        Call Com05_PathBuild(gstrRegDirNm, C_INI_FILE_NM, gstrMyIniFullPath)
        ' Example: gstrPgID "F10" gives FkHb_F10.ini. Because gstrPgID is read here, it must be
        ' set before FK01_Initialize for the per-program file to be chosen.
        Dim pgIniNm As String = If(gstrPgID = "", "FkHb_Menu.ini", "FkHb_" & gstrPgID & ".ini")
        Call Com05_PathBuild(gstrRegDirNm, pgIniNm, gstrMyPgIniFullPath)

        ' IniDir reads gstrMyIniFullPath, so these calls must stay after that path is built.
        gstrXlsDirNm = IniDir("XLS", "Xls")
        gstrImgDirNm = IniDir("IMG", "Img")
        gstrMyTmpDirNm = IniDir("TMP", "Tmp")
        gstrMyLogDirNm = IniDir("LOG", "Log")
        ' Only the TMP and LOG folders are created, and creation errors are ignored; the XLS and
        ' IMG folders are not checked.
        For Each d As String In New String() {gstrMyTmpDirNm, gstrMyLogDirNm}
            Try
                If Not Directory.Exists(d) Then Directory.CreateDirectory(d)
            Catch
            End Try
        Next

        Dim udl As String = ""
        ' The result code is not checked: a missing file or key leaves udl as "", which falls back
        ' to the default name.
        Com05_IniGet(gstrMyIniFullPath, "DB", "UDL", udl)
        If udl.Trim = "" Then udl = C_UDL_FILE_NM
        ' A relative entry is resolved against the exe folder; a rooted one is used as written.
        gstrUdlFullPath = If(Path.IsPathRooted(udl), udl, Path.Combine(gstrExeDirNm, udl))
        Return 0
    End Function

    ''' <summary>
    ''' Example: with no [DIR] XLS entry, the default "Xls" becomes &lt;exe folder&gt;\Xls. The
    ''' combined path is not normalised, so "..\Xls" stays in that form.
    ''' </summary>
    Private Function IniDir(ByVal PI_Key As String, ByVal PI_Default As String) As String
        Dim v As String = ""
        Com05_IniGet(gstrMyIniFullPath, "DIR", PI_Key, v)
        If v.Trim = "" Then v = PI_Default
        If Path.IsPathRooted(v) Then Return v.TrimEnd("\"c, "/"c)
        Return Path.Combine(gstrExeDirNm, v).TrimEnd("\"c, "/"c)
    End Function

    ''' <summary>.udl から接続文字列を読み gcnnMain を開く。</summary>
    Public Function FK01_OpenDb(ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' The new connection replaces gcnnMain only after it opens, so a failed open leaves the
        ' previous value (possibly Nothing).
        Dim cn As New Com01
        If cn.OpenUdl(gstrUdlFullPath) <> Com01Def.Com01Err.Ok Then
            PO_ErrMsg = "データベースへの接続に失敗しました。" & vbCrLf & "(" & gstrUdlFullPath & ")"
            Return -1
        End If
        gcnnMain = cn
        Return 0
    End Function

    ''' <summary>会社名、ログイン担当者の部課・事業所と入力可能期間を読む。</summary>
    Public Function FK01_ReadLoginInfo(ByRef PO_ErrMsg As String) As Integer
        Dim ds As New DataSet
        ' Cleared first, so a missing staff row or a failed query leaves them empty rather than
        ' stale.
        gstrInpBuka = "" : gstrInpJigyou = ""
        ' Com01Err.Inv is the no-row result for these queries. A missing company row is an error
        ' here, while a missing staff row below is not.
        Select Case gcnnMain.ExecuteAdapter("SELECT KAISYA_NM, KAISYA_RYK FROM M02_KAISYA WHERE KAISYA_CD = @P1", ds, "", gstrKaiCd)
            Case Com01Def.Com01Err.Ok
                gstrKaiMei = CStr(NzDb(ds.Tables(0).Rows(0)("KAISYA_NM"), "")).Trim
                gstrKaiRyk = CStr(NzDb(ds.Tables(0).Rows(0)("KAISYA_RYK"), "")).Trim
            Case Com01Def.Com01Err.Inv
                PO_ErrMsg = "会社コード[" & gstrKaiCd & "]は会社マスタに登録されていません。"
                Return -1
            Case Else
                PO_ErrMsg = "会社マスタの読み込みに失敗しました。"
                Return -1
        End Select
        ds = New DataSet
        Select Case gcnnMain.ExecuteAdapter("SELECT T.BUKA_CD, ISNULL(B.JIGYOU_CD, '') AS JIGYOU_CD FROM M29_TANTO AS T " &
                                            "LEFT JOIN M28_BUKA AS B ON B.KAISYA_CD = T.KAISYA_CD AND B.BUKA_CD = T.BUKA_CD " &
                                            "WHERE T.KAISYA_CD = @P1 AND T.TAN_CD = @P2", ds, "", gstrKaiCd, gstrInpMan)
            Case Com01Def.Com01Err.Ok
                gstrInpBuka = CStr(NzDb(ds.Tables(0).Rows(0)("BUKA_CD"), "")).Trim
                gstrInpJigyou = CStr(NzDb(ds.Tables(0).Rows(0)("JIGYOU_CD"), "")).Trim
            ' No staff row is accepted; department and office stay "".
            Case Com01Def.Com01Err.Inv
            Case Else
                PO_ErrMsg = "担当者マスタの読み込みに失敗しました。"
                Return -1
        End Select
        Return 0
    End Function

    ''' <summary>終了処理: この端末のこの画面の起動登録を消し、接続を閉じる。</summary>
    Public Sub FK01_Finalize()
        Try
            ' The registration is deleted before Close because the delete needs the open
            ' connection. Each step swallows its own error so the close still runs.
            If gcnnMain IsNot Nothing AndAlso gstrPgID <> "" Then
                Dim msg As String = ""
                FK01_FncClear_PGID(gstrPgID, msg)
            End If
        Catch
        End Try
        Try
            If gcnnMain IsNot Nothing Then gcnnMain.Close()
        Catch
        End Try
        ' Cleared even if Close threw, so later FK01_WriteOpeLog calls see no connection and
        ' return.
        gcnnMain = Nothing
    End Sub

    '=====================================================================
    ' ログ
    '=====================================================================

    ''' <summary>操作ログ (C16_OPERATION_LOG) に一行書く。失敗は無視する。</summary>
    Public Sub FK01_WriteOpeLog(ByVal PI_Syori As String, ByVal PI_Naiyou As String)
        Try
            If gcnnMain Is Nothing Then Exit Sub
            ' The client clock (Now) is used, not the server time. The action text is cut to 50
            ' characters, and any failure is ignored.
            gcnnMain.RunSql("INSERT INTO C16_OPERATION_LOG (OPE_DATE, KAISYA_CD, TANID, TANID_NM, INPMAN, PG_ID, SYORI, NAIYOU) " &
                            "VALUES (@P1, @P2, @P3, @P4, @P5, @P6, @P7, @P8)", 0,
                            Now, gstrKaiCd, gstrTanmatu, gstrTanmatuName, gstrInpMan, gstrPgID, Left(PI_Syori, 50), PI_Naiyou)
        Catch
        End Try
    End Sub

    ''' <summary>実行ログ (ログフォルダの JikkoLog_yyyyMMdd.txt) に一行書く。</summary>
    Public Sub FK01_WriteJikkoLog(ByVal PI_Msg As String)
        Try
            ' Before FK01_SetDirectories runs, lines go to the exe base folder. There is one
            ' tab-separated file per day, named by the client date.
            Dim dir As String = If(gstrMyLogDirNm = "", AppDomain.CurrentDomain.BaseDirectory, gstrMyLogDirNm)
            If Not Directory.Exists(dir) Then Directory.CreateDirectory(dir)
            File.AppendAllText(Path.Combine(dir, "JikkoLog_" & Now.ToString("yyyyMMdd") & ".txt"),
                               Now.ToString("yyyy/MM/dd HH:mm:ss") & vbTab & gstrPgID & vbTab & gstrInpMan & vbTab & PI_Msg & vbCrLf,
                               System.Text.Encoding.UTF8)
        Catch
        End Try
    End Sub

    '=====================================================================
    ' 運用設定 (C15_UNYO)
    '=====================================================================

    ''' <summary>会社共通の運用設定 (PG_ID='' TAN_CD='') を guny*/gKeta*/gstr* に読む。</summary>
    Public Function FK01_GetUnyoInfoComm(ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        Try
            Dim ds As New DataSet
            ' Company-wide rows are the ones with empty PG_ID and TAN_CD.
            Dim ret = gcnnMain.ExecuteAdapter("SELECT UNYO_KEY, UNYO_VAL FROM C15_UNYO WHERE KAISYA_CD = @P1 AND PG_ID = '' AND TAN_CD = ''", ds, "", gstrKaiCd)
            ' Only a negative result fails. No rows still calls SetUnyoComm with an empty
            ' dictionary, which resets every setting to "" or 0.
            If ret < 0 Then
                PO_ErrMsg = "運用設定マスタの読み込みに失敗しました。"
                Return -1
            End If
            ' Keys match case-insensitively; if a key appears more than once, the last row read
            ' wins.
            Dim vals As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            If ret = Com01Def.Com01Err.Ok Then
                For Each r As DataRow In ds.Tables(0).Rows
                    vals(CStr(r("UNYO_KEY")).Trim) = CStr(NzDb(r("UNYO_VAL"), "")).Trim
                Next
            End If
            SetUnyoComm(vals)
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "運用設定マスタの読み込みに失敗しました。" & vbCrLf & ex.Message
            Return -1
        End Try
    End Function

    Private Sub SetUnyoComm(ByVal v As Dictionary(Of String, String))
        ' A missing key reads as "".
        Dim S = Function(k As String) As String
                    Dim x As String = ""
                    If v.TryGetValue(k, x) Then Return x
                    Return ""
                End Function
        ' A missing or non-integer value reads as 0: "2.5" gives 0.
        Dim N = Function(k As String) As Integer
                    Dim x As Integer = 0
                    Integer.TryParse(S(k), x)
                    Return x
                End Function

        gunyKAISI_YMD = S("KAISI_YMD")
        gunyKESSAN_MD = S("KESSAN_MD")
        gunyINP_MIN_YMD = S("INP_MIN_YMD")
        gunyINP_MAX_YMD = S("INP_MAX_YMD")
        gunyINP_MIN_YMD_JYUHTU = S("INP_MIN_YMD_JYUHTU")
        gunyINP_MAX_YMD_JYUHTU = S("INP_MAX_YMD_JYUHTU")
        gunyZEI_SANSYUTU = CType(N("ZEI_SANSYUTU"), genmZeiSansyutu)
        gunyZEI_KEISAN = CType(N("ZEI_KEISAN"), genmZeiKeisan)
        gunyZEI_CD = S("ZEI_CD")
        gunyTAX_LAST_LINE_NO = N("TAX_LAST_LINE_NO")
        gunyKAZEI_URI_CD = S("KAZEI_URI_CD")
        gunyKAZEI_SIR_CD = S("KAZEI_SIR_CD")
        gunyHIKZI_URI_CD = S("HIKZI_URI_CD")
        gunyHIKZI_SIR_CD = S("HIKZI_SIR_CD")
        gunyINP_TAN_KBN = CType(N("INP_TAN_KBN"), genmInpTanKbn)
        gunyYUKOUZAIKO_KBN = CType(N("YUKOUZAIKO_KBN"), EffectiveStockKind)
        gunyTOKHIN_TANKA_KBN = CType(N("TOKHIN_TANKA_KBN"), genmTokhinTankaKbn)
        gunySIRHIN_TANKA_KBN = CType(N("SIRHIN_TANKA_KBN"), genmSirhinTankaKbn)
        gunyUSE_SOUKO = CType(N("USE_SOUKO"), genmKyokaKbn)
        gunyUSE_IRISU_CASE = CType(N("USE_IRISU_CASE"), genmKyokaKbn)
        gunyRIREKI_KBN = CType(N("RIREKI_KBN"), genmRirekiKbn)
        gunyTANA_SUR_KBN = CType(N("TANA_SUR_KBN"), genmTanaSurKbn)
        gunyTANA_HOU = CType(N("TANA_HOU"), genmTanaHou)
        gunyGENKA_HOU = CType(N("GENKA_HOU"), genmGenkaHou)
        gunyZAIKO_KJN = CType(N("ZAIKO_KJN"), genmZaikoKjn)
        gunyZAIKO_KAISI_YMD = S("ZAIKO_KAISI_YMD")
        gunySEIQKYOKA_KBN = CType(N("SEIQKYOKA_KBN"), genmKyokaKbn)
        gunySIHAKYOKA_KBN = CType(N("SIHAKYOKA_KBN"), genmKyokaKbn)
        gunyTANAKYOKA_KBN = CType(N("TANAKYOKA_KBN"), genmKyokaKbn)
        gunyTENKIKYOKA_KBN = CType(N("TENKIKYOKA_KBN"), genmKyokaKbn)
        gunyKNSK_INIT_JIGYOU = CType(N("KNSK_INIT_JIGYOU"), genmKnskInitJigyou)
        gunyKNSK_INIT_URI_NOUNYU = CType(N("KNSK_INIT_URI_NOUNYU"), genmKnskInitUriNounyu)
        gunyKNSK_INIT_URI_HIN = CType(N("KNSK_INIT_URI_HIN"), genmKnskInitUriHin)
        gunyCHECK_GENKAWARE = CType(N("CHECK_GENKAWARE"), genmCheck3Type)
        gunyCHECK_ZAIKO = CType(N("CHECK_ZAIKO"), genmCheck3Type)
        gunyCHECK_YOSINGAKU = CType(N("CHECK_YOSINGAKU"), genmCheck3Type)
        gunyJYU_YOSHIN_CHECK = N("JYU_YOSHIN_CHECK")
        gunyPRIORITY_YUKOZAIKO = CType(N("PRIORITY_YUKOZAIKO"), genmKyokaKbn)
        gunyUSE_RELAY_SOUKO_HENKO = CType(N("USE_RELAY_SOUKO_HENKO"), genmKyokaKbn)
        gunyURI_AUTO_SYUKKAKBN = N("URI_AUTO_SYUKKAKBN")
        gunyURI_HISSU_JYUNO = CType(N("URI_HISSU_JYUNO"), genmKyokaKbn)
        gunyURI_USE_JYUGENKA = CType(N("URI_USE_JYUGENKA"), genmKyokaKbn)
        gunyURI_USE_DOJISIR = CType(N("URI_USE_DOJISIR"), genmKyokaKbn)
        gunySIR_HISSU_HTUNO = CType(N("SIR_HISSU_HTUNO"), genmKyokaKbn)
        gunyUSE_ZEIDENPYU = CType(N("USE_ZEIDENPYU"), genmUseZeiDenpyu)
        gunyUSE_GENKA_TO_TANKA = CType(N("USE_GENKA_TO_TANKA"), genmKyokaKbn)
        gunyCALC_LAST_SIR_TNK = CType(N("CALC_LAST_SIR_TNK"), genmCalcLastSirTnk)
        gunyHYOJI_SETTEI_TANTO = CType(N("HYOJI_SETTEI_TANTO"), genmKyokaKbn)
        gunyMIT_APPROVAL_DENPYO = CType(N("MIT_APPROVAL_DENPYO"), genmSiyoKbn)
        gunyJYU_APPROVAL_DENPYO = CType(N("JYU_APPROVAL_DENPYO"), genmSiyoKbn)
        gunyURI_APPROVAL_DENPYO = CType(N("URI_APPROVAL_DENPYO"), genmSiyoKbn)
        gunyHTU_APPROVAL_DENPYO = CType(N("HTU_APPROVAL_DENPYO"), genmSiyoKbn)
        gunySIR_APPROVAL_DENPYO = CType(N("SIR_APPROVAL_DENPYO"), genmSiyoKbn)
        gunyMAIL_PORT = N("MAIL_PORT")
        gunySMTP_SERVER = S("SMTP_SERVER")
        gunyMAIL_SECURITY = CType(N("MAIL_SECURITY"), genmMailSecurity)
        gunySEIQ_CSV = CType(N("SEIQ_CSV"), genmSiyoKbn)
        gunyKAIKEI_SOFT = CType(N("KAIKEI_SOFT"), genmKaikeiSoft)
        gunyAKAKUROTENKI_KBN = CType(N("AKAKUROTENKI_KBN"), genmAkakuroTenkiKbn)
        gunySYOUNIN_OPTION = CType(N("SYOUNIN_OPTION"), genmSyouninOption)
        gunyMIHARAI_OPTION = CType(N("MIHARAI_OPTION"), genmMiharaiOption)
        gunyBTOB_OPTION = CType(N("BTOB_OPTION"), genmBtobOption)
        gunyGAIKOKU_RIYO = CType(N("GAIKOKU_RIYO"), genmGaikokuRiyo)
        gunyFB_HIKI_NYUKIN_OPTION = CType(N("FB_HIKI_NYUKIN_OPTION"), genmFB_HikiNyuOP)
        gunyMOBILE_SYUKKA_OPTION = CType(N("MOBILE_SYUKKA_OPTION"), genmMobileSyukkaOption)

        gKetaTANKA_SYOSU_DISP = N("TANKA_SYOSU_DISP")
        gKetaSUR_SYOSU_DISP = N("SUR_SYOSU_DISP")
        gKetaJUR_SYOSU_DISP = N("JUR_SYOSU_DISP")
        gKetaNAGASA_SYOSU_DISP = N("NAGASA_SYOSU_DISP")
        gKetaTANKA_SYOSU_CALC = N("TANKA_SYOSU_CALC")
        gKetaSUR_SYOSU_CALC = N("SUR_SYOSU_CALC")
        gKetaJUR_SYOSU_CALC = N("JUR_SYOSU_CALC")
        gKetaNAGASA_SYOSU_CALC = N("NAGASA_SYOSU_CALC")
        ' Example: TANKA_SYOSU_DISP 2 gives "#,##0.00" for unit prices.
        gstrFmtTankaSyosuDisp = NumFormat(gKetaTANKA_SYOSU_DISP)
        gstrFmtSurSyosuDisp = NumFormat(gKetaSUR_SYOSU_DISP)
        gstrFmtJurSyosuDisp = NumFormat(gKetaJUR_SYOSU_DISP)
        gstrFmtNagasaSyosuDisp = NumFormat(gKetaNAGASA_SYOSU_DISP)
        gstrEditMaskStrInt = "#,##0"
        ' The decimal edit mask follows the unit-price display digits, not the quantity digits.
        gstrEditMaskStrDec = NumFormat(gKetaTANKA_SYOSU_DISP)

        gstrKIKAKU_TITLE = S("KIKAKU_TITLE")
        gstrHIN_BNR1 = S("HIN_BNR1") : gstrHIN_BNR2 = S("HIN_BNR2") : gstrHIN_BNR3 = S("HIN_BNR3")
        gstrHIN_BNR4 = S("HIN_BNR4") : gstrHIN_BNR5 = S("HIN_BNR5") : gstrHIN_BNR6 = S("HIN_BNR6")
        gstrHIN_KBN1 = S("HIN_KBN1") : gstrHIN_KBN2 = S("HIN_KBN2") : gstrHIN_KBN3 = S("HIN_KBN3")
        gstrHIN_KBN4 = S("HIN_KBN4") : gstrHIN_KBN5 = S("HIN_KBN5")
        gstrTOKSK_KBN1 = S("TOKSK_KBN1") : gstrTOKSK_KBN2 = S("TOKSK_KBN2") : gstrTOKSK_KBN3 = S("TOKSK_KBN3")
        gstrTOKSK_KBN4 = S("TOKSK_KBN4") : gstrTOKSK_KBN5 = S("TOKSK_KBN5")
        gstrSIRSK_KBN1 = S("SIRSK_KBN1") : gstrSIRSK_KBN2 = S("SIRSK_KBN2") : gstrSIRSK_KBN3 = S("SIRSK_KBN3")
        gstrSIRSK_KBN4 = S("SIRSK_KBN4") : gstrSIRSK_KBN5 = S("SIRSK_KBN5")
        gstrFAQ_VerNo = S("FAQ_VerNo")
        gstrFAQ_UserId = S("FAQ_UserId")
    End Sub

    ''' <summary>小数桁数から表示書式 ("#,##0.00" ...) を作る。</summary>
    Public Function NumFormat(ByVal PI_Keta As Integer) As String
        ' 0 or a negative count gives the integer format; 3 gives "#,##0.000".
        If PI_Keta <= 0 Then Return "#,##0"
        Return "#,##0." & New String("0"c, PI_Keta)
    End Function

    ''' <summary>運用設定を一件読む。行がなければ PO_Val は "" のまま 0 を返す。</summary>
    Public Function FK01_GetUnyoInfoOne(ByVal PI_PgId As String, ByVal PI_TanCd As String, ByVal PI_Key As String,
                                        ByRef PO_Val As String, ByRef PO_ErrMsg As String,
                                        Optional ByRef PO_KeyNm As String = "",
                                        Optional ByRef PO_HenkoOk As String = "",
                                        Optional ByRef PO_HyojiOk As String = "") As Integer
        PO_ErrMsg = ""
        Try
            Dim lst As New List(Of gtypUnyoInfo)
            ' PO_Val is not assigned when no row exists, so it keeps the caller's value;
            ' FK01_ReadUnyo_SaveLogMonth passes "".
            If FK01_GetUnyoInfo(PI_PgId, PI_TanCd, PI_Key, lst, PO_ErrMsg) < 0 Then Return -1
            If lst.Count = 0 Then Return 0
            PO_Val = lst(0).UNYO_VAL
            PO_KeyNm = lst(0).KEY_NM
            ' The flags come back as the strings "1" and "0", not Booleans.
            PO_HenkoOk = If(lst(0).HENKO_OK, "1", "0")
            PO_HyojiOk = If(lst(0).HYOJI_OK, "1", "0")
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "運用設定マスタの読み込みに失敗しました。" & vbCrLf & ex.Message
            Return -1
        End Try
    End Function

    ''' <summary>画面・担当者ごとの運用設定を読む。PI_Key = "" なら全キー。</summary>
    Public Function FK01_GetUnyoInfo(ByVal PI_PgId As String, ByVal PI_TanCd As String, ByVal PI_Key As String,
                                     ByRef PO_UnyoInfo As List(Of gtypUnyoInfo), ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' The list is created if needed and cleared before the query, so an error leaves it empty.
        If PO_UnyoInfo Is Nothing Then PO_UnyoInfo = New List(Of gtypUnyoInfo)
        PO_UnyoInfo.Clear()
        Try
            Dim sql As String = "SELECT TAN_CD, PG_ID, KEY_NM, UNYO_KEY, UNYO_VAL, HENKO_OK, HYOJI_OK, BIKOU_1, BIKOU_2, BIKOU_3 " &
                                "FROM C15_UNYO WHERE KAISYA_CD = @P1 AND PG_ID = @P2 AND TAN_CD = @P3"
            ' The @P4 filter is added only for a non-empty key; PI_Key is still passed as the
            ' fourth parameter.
            If PI_Key <> "" Then sql &= " AND UNYO_KEY = @P4"
            sql &= " ORDER BY UNYO_KEY"
            Dim ds As New DataSet
            ' The program and staff codes are trimmed before matching; the key is not.
            Dim ret = gcnnMain.ExecuteAdapter(sql, ds, "", gstrKaiCd, Trim(PI_PgId), Trim(PI_TanCd), PI_Key)
            If ret < 0 Then
                PO_ErrMsg = "運用設定マスタの読み込みに失敗しました。"
                Return -1
            End If
            If ret = Com01Def.Com01Err.Ok Then
                For Each r As DataRow In ds.Tables(0).Rows
                    Dim u As New gtypUnyoInfo
                    u.TAN_CD = CStr(NzDb(r("TAN_CD"), "")).Trim
                    u.PGID = CStr(NzDb(r("PG_ID"), "")).Trim
                    u.KEY_NM = CStr(NzDb(r("KEY_NM"), "")).Trim
                    u.UNYO_KEY = CStr(NzDb(r("UNYO_KEY"), "")).Trim
                    u.UNYO_VAL = CStr(NzDb(r("UNYO_VAL"), "")).Trim
                    u.HENKO_OK = CInt(NzDb(r("HENKO_OK"), 0)) = 1
                    u.HYOJI_OK = CInt(NzDb(r("HYOJI_OK"), 0)) = 1
                    u.BIKOU_1 = CStr(NzDb(r("BIKOU_1"), "")).Trim
                    u.BIKOU_2 = CStr(NzDb(r("BIKOU_2"), "")).Trim
                    u.BIKOU_3 = CStr(NzDb(r("BIKOU_3"), "")).Trim
                    PO_UnyoInfo.Add(u)
                Next
            End If
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "運用設定マスタの読み込みに失敗しました。" & vbCrLf & ex.Message
            Return -1
        End Try
    End Function

    ''' <summary>運用設定を一件書く (あれば更新、なければ追加)。備考１～３は F70 が履歴の日時・担当者と名称を書き、ReadRireki が読む欄。</summary>
    Public Function FK01_WriteUnyoInfo(ByVal PI_PgId As String, ByVal PI_TanCd As String, ByVal PI_Key As String,
                                       ByVal PI_Val As String, ByRef PO_ErrMsg As String,
                                       ByVal PI_HenkoOk As Boolean, ByVal PI_HyojiOk As Boolean,
                                       ByVal PI_Bikou1 As String, ByVal PI_Bikou2 As String, ByVal PI_Bikou3 As String,
                                       Optional ByVal PI_KeyNm As String = "") As Integer
        PO_ErrMsg = ""
        Try
            ' The server's time is used for both the update and insert dates.
            Dim now As String = gcnnMain.GetSvrTime(False)
            Dim cnt As Integer = 0
            ' An existing row changes only its value, date, user and counter. KEY_NM, HENKO_OK,
            ' HYOJI_OK and BIKOU_1..3 keep their stored values and the matching arguments are
            ' ignored.
            Dim ret = gcnnMain.RunSql("UPDATE C15_UNYO SET UNYO_VAL = @P5, MNT_YMD = @P6, INPMAN = @P7, CNTER = CNTER + 1 " &
                                      "WHERE KAISYA_CD = @P1 AND PG_ID = @P2 AND TAN_CD = @P3 AND UNYO_KEY = @P4", cnt,
                                      gstrKaiCd, Trim(PI_PgId), Trim(PI_TanCd), PI_Key, PI_Val, now, gstrInpMan)
            If ret < 0 Then
                PO_ErrMsg = "運用設定マスタの更新に失敗しました。"
                Return -1
            End If
            ' The insert runs only when the update matched no row. @P12 appears twice, so TRK_YMD
            ' equals MNT_YMD, and CNTER starts at 0.
            If cnt = 0 Then
                ret = gcnnMain.RunSql("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, KEY_NM, UNYO_VAL, HENKO_OK, HYOJI_OK, " &
                                      "BIKOU_1, BIKOU_2, BIKOU_3, TRK_YMD, MNT_YMD, INPMAN, CNTER) " &
                                      "VALUES (@P1, @P2, @P3, @P4, @P5, @P6, @P7, @P8, @P9, @P10, @P11, @P12, @P12, @P13, 0)", 0,
                                      gstrKaiCd, Trim(PI_PgId), Trim(PI_TanCd), PI_Key, PI_KeyNm, PI_Val,
                                      If(PI_HenkoOk, 1, 0), If(PI_HyojiOk, 1, 0), PI_Bikou1, PI_Bikou2, PI_Bikou3, now, gstrInpMan)
                If ret < 0 Then
                    PO_ErrMsg = "運用設定マスタの登録に失敗しました。"
                    Return -1
                End If
            End If
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "運用設定マスタの更新に失敗しました。" & vbCrLf & ex.Message
            Return -1
        End Try
    End Function

    ''' <summary>操作ログの保存月数 (運用設定 LOGSAVE_MONTH、C15 が書く)。なければ ""。</summary>
    Public Sub FK01_ReadUnyo_SaveLogMonth(ByRef PO_SaveLogMonth As String)
        PO_SaveLogMonth = ""
        Dim msg As String = ""
        Dim v As String = ""
        ' Reads the company-wide row (empty program and staff codes). Only numeric values are
        ' kept: "12" gives "12", and "abc" or a missing row gives "".
        If FK01_GetUnyoInfoOne("", "", "LOGSAVE_MONTH", v, msg) = 0 AndAlso IsNumeric(v) Then
            PO_SaveLogMonth = v.Trim
        End If
    End Sub

    '=====================================================================
    ' 権限 (M30_KENGEN.KYOKA_KBN: 1 使用 2 追加 4 変更 8 削除 16 照会 32 実行)
    '=====================================================================

    ''' <summary>担当者の画面の許可区分を読む。担当者 9999 は全権限。行がなければ 0。</summary>
    Public Function FK01_GetKengen(ByVal PI_PgId As String, ByVal PI_TanCd As String, ByRef PO_KyokaKbn As Integer, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        PO_KyokaKbn = 0
        Try
            ' Staff code 9999 gets every permission without reading M30_KENGEN.
            If Trim(PI_TanCd) = "9999" Then
                PO_KyokaKbn = KENGEN_ALL
                Return 0
            End If
            Dim ds As New DataSet
            Select Case gcnnMain.ExecuteAdapter("SELECT KYOKA_KBN FROM M30_KENGEN WHERE KAISYA_CD = @P1 AND TAN_CD = @P2 AND PG_ID = @P3",
                                                ds, "", gstrKaiCd, Trim(PI_TanCd), Trim(PI_PgId))
                Case Com01Def.Com01Err.Ok
                    ' With no row, PO_KyokaKbn stays 0 and every FK01_Kengen_Can* check returns
                    ' False.
                    PO_KyokaKbn = CInt(NzDb(ds.Tables(0).Rows(0)("KYOKA_KBN"), 0))
                Case Com01Def.Com01Err.Inv
                Case Else
                    PO_ErrMsg = "担当者権限マスタの読み込みに失敗しました。"
                    Return -1
            End Select
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "担当者権限マスタの読み込みに失敗しました。" & vbCrLf & ex.Message
            Return -1
        End Try
    End Function

    Private Function KengenOf(ByVal PI_KyokaKbn As Integer) As Integer
        ' -1 means this screen's permission, read into gintKyokaKbn during FK01_Initialize.
        If PI_KyokaKbn = -1 Then Return gintKyokaKbn
        Return PI_KyokaKbn
    End Function

    ''' <summary>使用可 (-1: この画面の許可区分)</summary>
    Public Function FK01_Kengen_CanUse(ByVal PI_KyokaKbn As Integer) As Boolean
        ' Only this check looks at the use bit alone; each check below needs the use bit as well
        ' as its own.
        Return (KengenOf(PI_KyokaKbn) And KENGEN_USE) <> 0
    End Function

    Public Function FK01_Kengen_CanAdd(ByVal PI_KyokaKbn As Integer) As Boolean
        Dim k As Integer = KengenOf(PI_KyokaKbn)
        ' Example: 3 (use + add) allows adding; 2 alone does not, because the use bit is off.
        Return (k And KENGEN_USE) <> 0 AndAlso (k And KENGEN_ADD) <> 0
    End Function

    Public Function FK01_Kengen_CanEdit(ByVal PI_KyokaKbn As Integer) As Boolean
        Dim k As Integer = KengenOf(PI_KyokaKbn)
        ' Example: 5 (use + edit) allows editing but not adding.
        Return (k And KENGEN_USE) <> 0 AndAlso (k And KENGEN_EDIT) <> 0
    End Function

    Public Function FK01_Kengen_CanDelete(ByVal PI_KyokaKbn As Integer) As Boolean
        Dim k As Integer = KengenOf(PI_KyokaKbn)
        ' Example: 9 (use + delete) allows deleting; 8 alone does not.
        Return (k And KENGEN_USE) <> 0 AndAlso (k And KENGEN_DELETE) <> 0
    End Function

    Public Function FK01_Kengen_CanSyokai(ByVal PI_KyokaKbn As Integer) As Boolean
        Dim k As Integer = KengenOf(PI_KyokaKbn)
        ' Example: 17 (use + view) allows viewing.
        Return (k And KENGEN_USE) <> 0 AndAlso (k And KENGEN_SYOKAI) <> 0
    End Function

    Public Function FK01_Kengen_CanExecute(ByVal PI_KyokaKbn As Integer) As Boolean
        Dim k As Integer = KengenOf(PI_KyokaKbn)
        ' Example: 33 (use + run) allows running, as does KENGEN_ALL.
        Return (k And KENGEN_USE) <> 0 AndAlso (k And KENGEN_EXECUTE) <> 0
    End Function

    '=====================================================================
    ' 起動中の画面 (C14_ACTIVE_PG)
    '=====================================================================

    ''' <summary>
    ''' この端末での画面の起動を登録する。
    ''' 0: 登録した。1: この端末で同じ画面が起動中 (PO_SelfStartup=True)、または他の端末で
    ''' 単独起動の画面が起動中 (PO_TanId/PO_PgNm にその端末・画面)。負: エラー。
    ''' </summary>
    Public Function FK01_FncEntry_PGID(ByVal PI_PgId As String, ByRef PO_TanId As String, ByRef PO_PgNm As String,
                                       ByRef PO_ErrMsg As String, ByRef PO_SelfStartup As Boolean) As Integer
        PO_ErrMsg = ""
        PO_TanId = ""
        PO_PgNm = ""
        ' All outputs are reset first so a caller sees clean values on every path.
        PO_SelfStartup = False
        Try
            Dim ds As New DataSet
            ' The query matches this company, program and this terminal (gstrTanmatu). A row found
            ' means the screen is already registered here.
            Dim ret = gcnnMain.ExecuteAdapter("SELECT C14.TANID, C14.PG_ID, C12.PG_NM FROM C14_ACTIVE_PG AS C14 " &
                                              "LEFT JOIN C12_PROGRAM AS C12 ON C12.PG_ID = C14.PG_ID AND C12.KAISYA_CD = C14.KAISYA_CD " &
                                              "WHERE C14.KAISYA_CD = @P1 AND C14.PG_ID = @P2 AND C14.TANID = @P3",
                                              ds, "", gstrKaiCd, Trim(PI_PgId), gstrTanmatu)
            If ret < 0 Then
                PO_ErrMsg = "起動中プログラムの読み込みに失敗しました。"
                Return -1
            End If
            If ret = Com01Def.Com01Err.Ok Then
                Dim r As DataRow = ds.Tables(0).Rows(0)
                PO_TanId = CStr(NzDb(r("TANID"), "")).Trim
                ' The program ID stands in for the name when the join finds no program row or the
                ' name is blank.
                PO_PgNm = CStr(NzDb(r("PG_NM"), PI_PgId)).Trim
                If PO_PgNm = "" Then PO_PgNm = PI_PgId
                PO_SelfStartup = True
                Return 1
            End If
            ' The row is inserted with HWND 0. FK01_FncCheckHyojiPG ignores HWND 0 rows until
            ' FK01_UpdateActivePG records the window.
            ret = gcnnMain.RunSql("INSERT INTO C14_ACTIVE_PG (KAISYA_CD, TANID, PG_ID, HWND, INPMAN, TRK_YMD) VALUES (@P1, @P2, @P3, 0, @P4, @P5)", 0,
                                  gstrKaiCd, gstrTanmatu, Trim(PI_PgId), gstrInpMan, gcnnMain.GetSvrTime(False))
            If ret < 0 Then
                PO_ErrMsg = "起動中プログラムの登録に失敗しました。"
                Return -1
            End If
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "起動中プログラムの登録に失敗しました。" & vbCrLf & ex.Message
            Return -1
        End Try
    End Function

    ''' <summary>この端末の起動登録を消す。PI_PgId = "" ならこの端末の全部。</summary>
    Public Function FK01_FncClear_PGID(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        Try
            Dim ret As Com01Def.Com01Err
            ' A blank program ID removes every registration of this terminal for this company.
            If Trim(PI_PgId) = "" Then
                ret = gcnnMain.RunSql("DELETE FROM C14_ACTIVE_PG WHERE KAISYA_CD = @P1 AND TANID = @P2", 0, gstrKaiCd, gstrTanmatu)
            Else
                ret = gcnnMain.RunSql("DELETE FROM C14_ACTIVE_PG WHERE KAISYA_CD = @P1 AND TANID = @P2 AND PG_ID = @P3", 0, gstrKaiCd, gstrTanmatu, Trim(PI_PgId))
            End If
            If ret < 0 Then
                PO_ErrMsg = "起動中プログラムの削除に失敗しました。"
                Return -1
            End If
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "起動中プログラムの削除に失敗しました。" & vbCrLf & ex.Message
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' この端末で画面が表示中か。15: 表示中 (PO_Hwnd にそのウィンドウ)。0: 表示していない。負: エラー。
    ''' PI_PgId = "" ならこの端末のどれかの画面。
    ''' </summary>
    Public Function FK01_FncCheckHyojiPG(ByVal PI_PgId As String, ByRef PO_Hwnd As IntPtr, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        PO_Hwnd = IntPtr.Zero
        Try
            ' HWND <> 0 leaves out programs that are registered but have not yet recorded a
            ' window.
            Dim sql As String = "SELECT PG_ID, HWND FROM C14_ACTIVE_PG WHERE KAISYA_CD = @P1 AND TANID = @P2 AND HWND <> 0"
            If Trim(PI_PgId) <> "" Then sql &= " AND PG_ID = @P3"
            sql &= " ORDER BY PG_ID"
            Dim ds As New DataSet
            Dim ret = gcnnMain.ExecuteAdapter(sql, ds, "", gstrKaiCd, gstrTanmatu, Trim(PI_PgId))
            If ret < 0 Then
                PO_ErrMsg = "起動中プログラムの読み込みに失敗しました。"
                Return -1
            End If
            ' When several rows match, the first in PG_ID order supplies the window handle.
            If ret = Com01Def.Com01Err.Inv Then Return 0
            ' The handle is stored as a number and rebuilt as a 64-bit IntPtr.
            PO_Hwnd = New IntPtr(CLng(ds.Tables(0).Rows(0)("HWND")))
            Return 15
        Catch ex As Exception
            PO_ErrMsg = "起動中プログラムの読み込みに失敗しました。" & vbCrLf & ex.Message
            Return -1
        End Try
    End Function

    ''' <summary>この画面のウィンドウを起動登録に記録する (登録がなければ登録する)。</summary>
    Public Function FK01_UpdateActivePG(ByVal PI_PgId As String, ByVal PI_Hwnd As IntPtr, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        Try
            Dim cnt As Integer = 0
            Dim ret = gcnnMain.RunSql("UPDATE C14_ACTIVE_PG SET HWND = @P4 WHERE KAISYA_CD = @P1 AND TANID = @P2 AND PG_ID = @P3", cnt,
                                      gstrKaiCd, gstrTanmatu, Trim(PI_PgId), PI_Hwnd.ToInt64())
            ' The insert runs only when the update succeeded but matched no row, so a failed
            ' update is reported rather than followed by an insert.
            If ret >= 0 AndAlso cnt = 0 Then
                ret = gcnnMain.RunSql("INSERT INTO C14_ACTIVE_PG (KAISYA_CD, TANID, PG_ID, HWND, INPMAN, TRK_YMD) VALUES (@P1, @P2, @P3, @P4, @P5, @P6)", 0,
                                      gstrKaiCd, gstrTanmatu, Trim(PI_PgId), PI_Hwnd.ToInt64(), gstrInpMan, gcnnMain.GetSvrTime(False))
            End If
            If ret < 0 Then
                PO_ErrMsg = "起動中プログラムの更新に失敗しました。"
                Return -1
            End If
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "起動中プログラムの更新に失敗しました。" & vbCrLf & ex.Message
            Return -1
        End Try
    End Function

    ''' <summary>ウィンドウを前面に出す。この処理のフォームなら Activate、他の処理のウィンドウは前面化を OS に頼む。</summary>
    Public Function FK01_FncToTopGamen(ByVal PI_Hwnd As IntPtr, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        Try
            ' FromHandle returns a control only for windows owned by this process; a handle from
            ' another program gives Nothing and takes the Else branch.
            Dim f As Control = Control.FromHandle(PI_Hwnd)
            If TypeOf f Is Form Then
                Dim frm As Form = DirectCast(f, Form)
                ' A minimised form is restored before it is activated.
                If frm.WindowState = FormWindowState.Minimized Then frm.WindowState = FormWindowState.Normal
                frm.Activate()
                frm.BringToFront()
            Else
                Try
                    ' On a system without user32.dll the call throws, and the X11 path is used
                    ' instead.
                    SetForegroundWindow(PI_Hwnd)
                Catch ex As Exception When TypeOf ex Is DllNotFoundException OrElse TypeOf ex Is EntryPointNotFoundException
                    X11RaiseWindow(PI_Hwnd)
                End Try
            End If
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "画面を前面に表示できませんでした。" & vbCrLf & ex.Message
            Return -1
        End Try
    End Function

    ''' <summary>FK01_FncToTopGamen と同じ (最小化されていれば元に戻す)。</summary>
    Public Function FK01_FncToTopGamenEx(ByVal PI_Hwnd As IntPtr, ByRef PO_ErrMsg As String) As Integer
        Return FK01_FncToTopGamen(PI_Hwnd, PO_ErrMsg)
    End Function

    <System.Runtime.InteropServices.DllImport("user32.dll")>
    Private Function SetForegroundWindow(ByVal hWnd As IntPtr) As Boolean
    End Function

    ' Mono の画面は X11 のウィンドウ: 窓のハンドルはその中身で、前面に出すのは親 (枠) のほう。
    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal name As IntPtr) As IntPtr
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal display As IntPtr) As Integer
    Private Declare Function XQueryTree Lib "libX11.so.6" (ByVal display As IntPtr, ByVal w As IntPtr, ByRef root As IntPtr, ByRef parent As IntPtr, ByRef children As IntPtr, ByRef n As Integer) As Integer
    Private Declare Function XMapRaised Lib "libX11.so.6" (ByVal display As IntPtr, ByVal w As IntPtr) As Integer
    Private Declare Function XFree Lib "libX11.so.6" (ByVal data As IntPtr) As Integer

    Private Sub X11RaiseWindow(ByVal PI_Hwnd As IntPtr)
        ' A zero display name opens the default display. If none can be opened, the method returns
        ' without raising the window and without error.
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        If display = IntPtr.Zero Then Exit Sub
        Try
            Dim root, parent, children As IntPtr, n As Integer
            ' A nonzero result from XQueryTree means success. The child list it allocates is freed
            ' right away because only parent and root are used.
            If XQueryTree(display, PI_Hwnd, root, parent, children, n) <> 0 Then
                If children <> IntPtr.Zero Then XFree(children)
                ' The parent frame is raised unless the window is already top-level (its parent is
                ' the root).
                XMapRaised(display, If(parent = root, PI_Hwnd, parent))
            End If
        Finally
            ' The display connection is closed on every path, including when an X11 call throws.
            XCloseDisplay(display)
        End Try
    End Sub

    ''' <summary>画面 FkHb_[PG_ID].exe を起動登録して起動する。</summary>
    Public Function FK01_OpenPg(ByVal PI_PgId As String) As Integer
        Dim msg As String = ""
        Try
            Dim hwnd As IntPtr
            ' A screen already showing on this terminal is brought to the front instead of started
            ' again.
            If FK01_FncCheckHyojiPG(PI_PgId, hwnd, msg) = 15 Then
                Return FK01_FncToTopGamen(hwnd, msg)
            End If
            Dim tanId As String = "", pgNm As String = "", self As Boolean
            Dim ret As Integer = FK01_FncEntry_PGID(PI_PgId, tanId, pgNm, msg, self)
            ' A positive result means the screen is already registered here; that result is
            ' returned and the message shown.
            If ret > 0 Then
                msg = "『" & pgNm & "』 が表示中のため、起動することはできません。"
                Return ret
            ElseIf ret < 0 Then
                Return ret
            End If
            Dim exe As String = ""
            ' The exe is looked for only in the exe folder. If it is missing, the registration
            ' just made is removed so the screen can be started later.
            Com05_PathBuild(gstrExeDirNm, "FkHb_" & PI_PgId & ".exe", exe)
            If Not File.Exists(exe) Then
                FK01_FncClear_PGID(PI_PgId, msg)
                msg = "プログラムが見つかりません。" & vbCrLf & exe
                Return -1
            End If
            ' Only the four base words are passed, so extra parameters are not forwarded. The
            ' started program splits its arguments on spaces in FK01_Initialize.
            Process.Start(exe, gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName)
            Return 0
        Catch ex As Exception
            ' If starting fails, the registration is removed here as well.
            FK01_FncClear_PGID(PI_PgId, "")
            msg = "プログラムの起動に失敗しました。" & vbCrLf & ex.Message
            Return -1
        Finally
            ' Any message set on the way, including ones filled in by the called functions, is
            ' shown once here.
            If msg <> "" Then MessageBox.Show(msg, "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Function

    '=====================================================================
    ' メニュー
    '=====================================================================

    ''' <summary>タイトルメニューを空にする (画面が自分の項目を足す)。</summary>
    Public Sub FK01_SetTitleMenu(ByVal PI_Menu As MenuStrip)
        If PI_Menu Is Nothing Then Exit Sub
        PI_Menu.Items.Clear()
    End Sub

    ''' <summary>メニューの中から表示名が PI_Text の項目を探し、使用可否を切り替える。</summary>
    Public Sub FK01_SetMenuItemEnable(ByVal PI_Menu As ToolStrip, ByVal PI_Text As String, ByVal PI_Enable As Boolean)
        If PI_Menu Is Nothing Then Exit Sub
        SetItemEnable(PI_Menu.Items, PI_Text, PI_Enable)
    End Sub

    Private Sub SetItemEnable(ByVal PI_Items As ToolStripItemCollection, ByVal PI_Text As String, ByVal PI_Enable As Boolean)
        ' The search recurses into drop-down items and changes every item whose text matches, not
        ' just the first.
        For Each it As ToolStripItem In PI_Items
            If it.Text = PI_Text Then it.Enabled = PI_Enable
            If TypeOf it Is ToolStripDropDownItem Then
                SetItemEnable(DirectCast(it, ToolStripDropDownItem).DropDownItems, PI_Text, PI_Enable)
            End If
        Next
    End Sub

    ''' <summary>FAQ ページのアドレス (ini [FAQ] URL にバージョンと利用者を付ける)。</summary>
    Public Function GetFAQ_Url(ByVal PI_VerNo As String, ByVal PI_UserId As String) As String
        Dim baseUrl As String = ""
        Com05_IniGet(gstrMyIniFullPath, "FAQ", "URL", baseUrl)
        ' With no [FAQ] URL entry, the result is "".
        If baseUrl.Trim = "" Then Return ""
        ' Both values are trimmed and escaped: version "1.2" and user "a b" give
        ' "?ver=1.2&user=a%20b".
        Return baseUrl.Trim & "?ver=" & Uri.EscapeDataString(Trim(PI_VerNo)) & "&user=" & Uri.EscapeDataString(Trim(PI_UserId))
    End Function

    '=====================================================================
    ' 採番 (C05_SAIBAN)
    '=====================================================================

    ''' <summary>
    ''' 伝票分類の採番。PI_CountUp=False なら次の番号を見るだけ、True なら番号を取って採番
    ''' 管理マスタを更新する (呼び出し元のトランザクションの中で、行を UPDLOCK する)。
    ''' 伝票No: 年月採番 yyMM×100000+連番、年採番 yy×10000000+連番、累計 連番、入力 0。
    ''' </summary>
    Public Function FK01_GetSaiban(ByVal PI_CountUp As Boolean, ByVal PI_DenBnr As String, ByVal PI_Ymd As String,
                                   ByRef PO_SaibanHou As genmSaibanHou, ByRef PO_DataNo As Integer, ByRef PO_DenNo As Integer,
                                   ByRef PO_ErrMsg As String, ByRef PO_MinNo As Integer, ByRef PO_MaxNo As Integer) As Integer
        PO_ErrMsg = ""
        Try
            Dim sql As String = "SELECT SAIBANHOU, KIKAN, DATA_NO, DEN_NO, MIN_NO, MAX_NO FROM C05_SAIBAN"
            ' UPDLOCK is added only when a number is taken, so a read-only peek does not block
            ' other terminals.
            If PI_CountUp Then sql &= " WITH (UPDLOCK)"
            sql &= " WHERE KAISYA_CD = @P1 AND DEN_BNR = @P2"
            Dim ds As New DataSet
            Select Case gcnnMain.ExecuteAdapter(sql, ds, "", gstrKaiCd, PI_DenBnr)
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "採番管理マスタに伝票分類[" & PI_DenBnr & "]が登録されていません。"
                    ' The return codes match RTN_SEARCH_NO_DATA, RTN_LOCK_ERR and C_ERR.
                    Return -150
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末で採番中です。しばらくしてから再度実行してください。"
                    Return -100
                Case Else
                    PO_ErrMsg = "採番管理マスタの読み込みに失敗しました。"
                    Return -255
            End Select
            Dim r As DataRow = ds.Tables(0).Rows(0)
            PO_SaibanHou = CType(CInt(r("SAIBANHOU")), genmSaibanHou)
            PO_MinNo = CInt(NzDb(r("MIN_NO"), 0))
            PO_MaxNo = CInt(NzDb(r("MAX_NO"), 0))
            ' KIKAN records the period of the last number. When the period changes, the sequence
            ' restarts at 1.
            Dim kikan As String = SaibanKikan(PO_SaibanHou, PI_Ymd)
            Dim lastDen As Integer = CInt(NzDb(r("DEN_NO"), 0))
            ' Example: stored KIKAN "202403" with DEN_NO 57, PI_Ymd 20240405 and YearMonth give
            ' kikan "202404". lastDen becomes 0, so PO_DenNo is 2404 × 100000 + 1 = 240400001.
            If CStr(NzDb(r("KIKAN"), "")).Trim <> kikan Then lastDen = 0
            ' DATA_NO never restarts with the period and is raised to at least MIN_NO.
            PO_DataNo = Math.Max(CInt(NzDb(r("DATA_NO"), 0)) + 1, PO_MinNo)
            PO_DenNo = SaibanDenNo(PO_SaibanHou, kikan, lastDen + 1)
            ' MAX_NO 0 means no upper limit. Only DATA_NO is checked against it.
            If PO_MaxNo <> 0 AndAlso PO_DataNo > PO_MaxNo Then
                PO_ErrMsg = "採番できる番号がありません。(伝票分類[" & PI_DenBnr & "] 最大値[" & PO_MaxNo & "])"
                Return -255
            End If
            ' A peek returns the next numbers without writing them, so repeated peeks give the
            ' same numbers.
            If Not PI_CountUp Then Return 0

            ' For Nyuryoku the stored DEN_NO is left unchanged, since its PO_DenNo is 0.
            Dim ret = gcnnMain.RunSql("UPDATE C05_SAIBAN SET DATA_NO = @P3, DEN_NO = @P4, KIKAN = @P5, MNT_YMD = @P6, INPMAN = @P7, CNTER = CNTER + 1 " &
                                      "WHERE KAISYA_CD = @P1 AND DEN_BNR = @P2", 0,
                                      gstrKaiCd, PI_DenBnr, PO_DataNo,
                                      If(PO_SaibanHou = genmSaibanHou.Nyuryoku, lastDen, lastDen + 1), kikan,
                                      gcnnMain.GetSvrTime(False), gstrInpMan)
            If ret < 0 Then
                PO_ErrMsg = "採番管理マスタの更新に失敗しました。"
                Return -255
            End If
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "採番に失敗しました。" & vbCrLf & ex.Message
            Return -255
        End Try
    End Function

    ''' <summary>採番方法に応じた期間キー (年月 yyyyMM、年 yyyy、累計・入力 "")。</summary>
    Private Function SaibanKikan(ByVal PI_Hou As genmSaibanHou, ByVal PI_Ymd As String) As String
        Dim d As String = DigitsOf(PI_Ymd)
        ' Digits are taken from the date, so "2024/04/05" and "20240405" both work. Fewer than 8
        ' digits falls back to today's client date.
        If d.Length < 8 Then d = Now.ToString("yyyyMMdd")
        Select Case PI_Hou
            Case genmSaibanHou.YearMonth : Return d.Substring(0, 6)
            Case genmSaibanHou.Year : Return d.Substring(0, 4)
            Case Else : Return ""
        End Select
    End Function

    Private Function SaibanDenNo(ByVal PI_Hou As genmSaibanHou, ByVal PI_Kikan As String, ByVal PI_Seq As Integer) As Integer
        Select Case PI_Hou
            ' The first two digits of the year are dropped: kikan "202404" with sequence 12 gives
            ' 2404 × 100000 + 12.
            Case genmSaibanHou.YearMonth : Return CInt(PI_Kikan.Substring(2, 4)) * 100000 + PI_Seq
            ' Example: kikan "2024" with sequence 5 gives 24 × 10000000 + 5 = 240000005.
            Case genmSaibanHou.Year : Return CInt(PI_Kikan.Substring(2, 2)) * 10000000 + PI_Seq
            Case genmSaibanHou.Ruikei : Return PI_Seq
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' 受注・発注で共通の採番 (伝票分類 "J")。PI_CheckData/PI_CheckDen なら受注 (D06) と
    ''' 発注 (D21) にまだない番号になるまで進める。PI_JyuHtuKbn は 0:発注 1:受注。
    ''' </summary>
    Public Function FK01_GetSaiban_JyuHtu(ByVal isCountUp As Boolean, ByVal PI_JyuHtuKbn As String,
                                          ByVal PI_CheckData As Boolean, ByVal PI_CheckDen As Boolean, ByVal PI_DefaultYmd As String,
                                          ByRef POUT_SAIBANHOU As genmSaibanHou, ByRef POUT_DATA_NO As Integer, ByRef POUT_DEN_NO As Integer,
                                          ByRef POUT_ERR_MSG As String, ByRef POUT_MIN_NO As Integer, ByRef POUT_MAX_NO As Integer) As Integer
        Dim ret As Integer
        ' At most 1000 attempts are made. In counting mode each attempt takes and stores a number,
        ' so skipped numbers are used up.
        For tries As Integer = 1 To 1000
            ret = FK01_GetSaiban(isCountUp, "J", PI_DefaultYmd, POUT_SAIBANHOU, POUT_DATA_NO, POUT_DEN_NO, POUT_ERR_MSG, POUT_MIN_NO, POUT_MAX_NO)
            If ret <> 0 Then Return ret
            Dim used As Boolean = False
            If PI_CheckData Then
                ' A data number counts as used if either the order-received or the purchase-order
                ' header table already has it.
                used = ExistsNo("SELECT 1 FROM D06_JYU_HD WHERE KAISYA_CD = @P1 AND JDATA_NO = @P2", POUT_DATA_NO) OrElse
                       ExistsNo("SELECT 1 FROM D21_HTU_HD WHERE KAISYA_CD = @P1 AND HDATA_NO = @P2", POUT_DATA_NO)
            End If
            ' Slip numbers are checked only when the method produces one; Nyuryoku gives 0.
            If Not used AndAlso PI_CheckDen AndAlso POUT_SAIBANHOU <> genmSaibanHou.Nyuryoku Then
                used = ExistsNo("SELECT 1 FROM D06_JYU_HD WHERE KAISYA_CD = @P1 AND JYU_NO = @P2", POUT_DEN_NO) OrElse
                       ExistsNo("SELECT 1 FROM D21_HTU_HD WHERE KAISYA_CD = @P1 AND HTU_NO = @P2", POUT_DEN_NO)
            End If
            If Not used Then Return 0
            ' A peek cannot step past a used number, so it returns that number with success.
            If Not isCountUp Then
                ' 見るだけのときは使用中の番号を飛ばせないので、そのまま返す
                Return 0
            End If
        Next
        POUT_ERR_MSG = "採番できる番号がありません。"
        Return -255
    End Function

    Private Function ExistsNo(ByVal PI_Sql As String, ByVal PI_No As Integer) As Boolean
        Dim ds As New DataSet
        ' A result of Ok means at least one row matched.
        Return gcnnMain.ExecuteAdapter(PI_Sql, ds, "", gstrKaiCd, PI_No) = Com01Def.Com01Err.Ok
    End Function

    '=====================================================================
    ' 日付 (締日・回収予定日・決算日)
    '=====================================================================

    ''' <summary>
    ''' 伝票日付と締形式から締日を出す (yyyyMMdd、入力がスラッシュ区切りなら yyyy/MM/dd)。
    ''' 月締: 締日(1～3) のうち伝票日付以後の最初 (なければ翌月の最初)。"99" は月末。
    ''' 週締: 締日(1) の曜日 (0:日～6:土、マスタの 91:月～97:日) の伝票日付以後の最初。都度: 伝票日付。
    ''' 手形決済月日 (MMdd) が伝票日付とその締日の間にあればそれを締日とする。
    ''' </summary>
    Public Function FK01_CalcSimeYmd(ByVal PI_DenYmd As String, ByVal PI_SimeType As Integer,
                                     ByVal PI_SimeYmd() As String, ByVal PI_KetMd() As String,
                                     ByRef PO_SimeYmd As String) As Integer
        Dim den As Date
        ' An unreadable slip date returns -1 and leaves PO_SimeYmd unchanged.
        If Not TryYmd(PI_DenYmd, den) Then Return -1
        Dim sime As Date = den
        Select Case PI_SimeType
            Case genmSimeType.Tudo
                sime = den
            Case genmSimeType.Syu
                Dim dow As Integer = 0
                ' Weekly closing reads its weekday code from index 1.
                If PI_SimeYmd Is Nothing OrElse PI_SimeYmd.Length < 2 OrElse Not Integer.TryParse(PI_SimeYmd(1), dow) Then Return -1
                ' Example: a Wednesday (3) with code 5 (Friday) gives (5 - 3 + 7) Mod 7 = 2 days
                ' later. A slip on the closing weekday itself closes that same day.
                sime = den.AddDays((WeekDayOf(dow) - CInt(den.DayOfWeek) + 7) Mod 7)
            Case Else
                Dim days As New List(Of Integer)
                If PI_SimeYmd IsNot Nothing Then
                    ' Only indexes 1 to 3 are read. Non-numeric or non-positive entries are
                    ' skipped, and 99 is capped to the month end by DayInMonth.
                    For i As Integer = 1 To Math.Min(3, PI_SimeYmd.Length - 1)
                        Dim d As Integer
                        If Integer.TryParse(Trim(PI_SimeYmd(i)), d) AndAlso d > 0 Then days.Add(d)
                    Next
                End If
                If days.Count = 0 Then Return -1
                Dim found As Boolean = False
                ' The slip month is tried, then the next. Example: slip 2024/01/25 with days 10
                ' and 20 has no January candidate on or after it, so the result is 2024/02/10.
                For m As Integer = 0 To 1
                    Dim first As New Date(den.Year, den.Month, 1)
                    first = first.AddMonths(m)
                    Dim cands As New List(Of Date)
                    For Each d As Integer In days
                        cands.Add(DayInMonth(first, d))
                    Next
                    cands.Sort()
                    For Each c As Date In cands
                        If c >= den Then
                            sime = c
                            found = True
                            Exit For
                        End If
                    Next
                    If found Then Exit For
                Next
                If Not found Then Return -1
        End Select

        ' Bill dates never apply to Tudo. For the other types the earliest one on or after the
        ' slip date and strictly before the closing date replaces it.
        If PI_KetMd IsNot Nothing AndAlso PI_SimeType <> genmSimeType.Tudo Then
            For Each md As String In PI_KetMd
                Dim k As Date
                ' The second KetDate runs only when the first fails, which happens only for a
                ' malformed MMdd. In practice the date is built in the slip's year.
                If KetDate(md, den.Year, k) OrElse KetDate(md, den.Year + 1, k) Then
                    ' Example: slip 2024/12/20 and "0110" give 2024/01/10, which is earlier, so it
                    ' moves to 2025/01/10.
                    If k < den Then KetDate(md, den.Year + 1, k)
                    If k >= den AndAlso k < sime Then sime = k
                End If
            Next
        End If
        ' The result uses the slash form only when the slip date did.
        PO_SimeYmd = FormatLike(PI_DenYmd, sime)
        Return 0
    End Function

    Private Function KetDate(ByVal PI_Md As String, ByVal PI_Year As Integer, ByRef PO_Date As Date) As Boolean
        ' Only the digits are read, so "01/10" and "0110" are the same. The month must be 1 to 12,
        ' and a day past the month's length becomes the month end.
        Dim md As String = DigitsOf(PI_Md)
        If md.Length <> 4 Then Return False
        Dim mm As Integer = CInt(md.Substring(0, 2)), dd As Integer = CInt(md.Substring(2, 2))
        If mm < 1 OrElse mm > 12 OrElse dd < 1 Then Return False
        PO_Date = DayInMonth(New Date(PI_Year, mm, 1), dd)
        Return True
    End Function

    ''' <summary>その月の dd 日 (dd が月の日数を超えるか 99 なら月末)。</summary>
    Private Function DayInMonth(ByVal PI_First As Date, ByVal PI_Day As Integer) As Date
        ' Example: day 31 in February 2024 gives the 29th; 99 also gives the last day.
        Dim last As Integer = Date.DaysInMonth(PI_First.Year, PI_First.Month)
        Return New Date(PI_First.Year, PI_First.Month, Math.Min(PI_Day, last))
    End Function

    ''' <summary>
    ''' 締日がその得意先の締日か調べ、その締日の回収方法を返す。
    ''' 0: 正しい締日。-1: 日付ではない、-100: その締日ではない (PO_ErrMsg)。
    ''' </summary>
    Public Function FK01_CheckSimeYmd(ByVal PI_SimeYmd As String, ByRef PI_Args As gtypSimeYmdChkArgs,
                                      ByRef PO_KaisyuCd As String, ByRef PO_KaisyuNm As String, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        PO_KaisyuCd = ""
        PO_KaisyuNm = ""
        Dim sime As Date
        If Not TryYmd(PI_SimeYmd, sime) Then
            PO_ErrMsg = "締日が正しくありません。"
            PI_Args.Stat = -1 : PI_Args.Msg = PO_ErrMsg
            Return -1
        End If
        ' PI_Args is passed ByRef, so initialising it here also changes the caller's structure.
        If PI_Args.SIME_YMD Is Nothing Then PI_Args.Initialize()

        ' 手形決済月日
        If PI_Args.KET_MD IsNot Nothing Then
            For i As Integer = 0 To PI_Args.KET_MD.Length - 1
                Dim k As Date
                ' A bill date is compared within the closing date's year, and a match wins before
                ' the closing type is checked.
                If KetDate(PI_Args.KET_MD(i), sime.Year, k) AndAlso k = sime Then
                    PO_KaisyuCd = Item(PI_Args.KET_KAISYU_CD, i)
                    PO_KaisyuNm = Item(PI_Args.KET_KAISYU_NM, i)
                    PI_Args.Stat = 0 : PI_Args.Msg = ""
                    Return 0
                End If
            Next
        End If

        Select Case PI_Args.SIME_TYPE
            Case genmSimeType.Tudo
                ' Tudo accepts any valid date and uses the index 0 collection method.
                PO_KaisyuCd = Item(PI_Args.KAISYU_CD, 0)
                PO_KaisyuNm = Item(PI_Args.KAISYU_NM, 0)
                PI_Args.Stat = 0 : PI_Args.Msg = ""
                Return 0
            Case genmSimeType.Syu
                Dim dow As Integer
                ' The weekly rule matches when the closing date falls on the weekday of index 1,
                ' after the 91 to 97 codes are mapped.
                If Integer.TryParse(Item(PI_Args.SIME_YMD, 1), dow) AndAlso WeekDayOf(dow) = CInt(sime.DayOfWeek) Then
                    PO_KaisyuCd = Item(PI_Args.KAISYU_CD, 1)
                    PO_KaisyuNm = Item(PI_Args.KAISYU_NM, 1)
                    PI_Args.Stat = 0 : PI_Args.Msg = ""
                    Return 0
                End If
            Case Else
                For i As Integer = 1 To 3
                    Dim d As Integer
                    ' Monthly days are capped to the month end, so in February 2024 either 30 or
                    ' 99 matches the 29th.
                    If Integer.TryParse(Item(PI_Args.SIME_YMD, i), d) AndAlso d > 0 AndAlso
                       DayInMonth(New Date(sime.Year, sime.Month, 1), d) = sime Then
                        PO_KaisyuCd = Item(PI_Args.KAISYU_CD, i)
                        PO_KaisyuNm = Item(PI_Args.KAISYU_NM, i)
                        PI_Args.Stat = 0 : PI_Args.Msg = ""
                        Return 0
                    End If
                Next
        End Select
        ' Every rule has been tried without a match.
        PO_ErrMsg = "指定された日付は締日ではありません。"
        PI_Args.Stat = -100 : PI_Args.Msg = PO_ErrMsg
        Return -100
    End Function

    ''' <summary>週締の締日の曜日 (0:日～6:土)。マスタの 91:月～97:日 もその曜日にする。</summary>
    Private Function WeekDayOf(ByVal PI_Dow As Integer) As Integer
        ' Example: 97 becomes 7 and then 0 (Sunday); 3 stays 3 (Wednesday).
        If PI_Dow > 90 Then PI_Dow -= 90
        Return PI_Dow Mod 7
    End Function

    Private Function Item(ByVal PI_Arr() As String, ByVal PI_Idx As Integer) As String
        ' Nothing, a short array or a Nothing entry all give "", so partly filled arguments do not
        ' throw.
        If PI_Arr Is Nothing OrElse PI_Idx < 0 OrElse PI_Idx >= PI_Arr.Length OrElse PI_Arr(PI_Idx) Is Nothing Then Return ""
        Return PI_Arr(PI_Idx).Trim
    End Function

    ''' <summary>回収 (支払) 予定日: 締日の月 + 加算月の dd 日 (99 または月の日数超は月末)。yyyyMMdd。</summary>
    Public Function FK01_CalcYoteiYmd(ByVal PI_SimeYmd As String, ByVal PI_AddMonth As Integer, ByVal PI_Day As Integer,
                                      ByRef PO_YoteiYmd As String) As Integer
        Dim sime As Date
        ' Example: 20240131 plus 1 month on day 31 gives February 2024 capped to 20240229. The
        ' result is always 8 digits, whatever the input form.
        If Not TryYmd(PI_SimeYmd, sime) OrElse PI_Day <= 0 OrElse PI_AddMonth < 0 Then Return -1
        Dim first As Date = New Date(sime.Year, sime.Month, 1).AddMonths(PI_AddMonth)
        PO_YoteiYmd = DayInMonth(first, PI_Day).ToString("yyyyMMdd")
        Return 0
    End Function

    ''' <summary>決算日: 日付以後の最初の決算月日 (運用設定 KESSAN_MD、MMdd、99=月末)。yyyyMMdd。</summary>
    Public Function FK01_CalcKessanYmd(ByVal PI_Ymd As String, ByRef PO_KessanYmd As String) As Integer
        Dim d As Date
        ' A bad date and an unusable KESSAN_MD both return -100.
        If Not TryYmd(PI_Ymd, d) Then Return -100
        Dim k As Date
        If Not KetDate(gunyKESSAN_MD, d.Year, k) Then Return -100
        ' Example: KESSAN_MD "0331" and date 2024/04/10 give 2024/03/31, which is earlier, so the
        ' result is 2025/03/31.
        If k < d Then KetDate(gunyKESSAN_MD, d.Year + 1, k)
        PO_KessanYmd = k.ToString("yyyyMMdd")
        Return 0
    End Function

    ''' <summary>月締日: 日付以後の最初の「決算月日の日」(99=月末)。yyyyMMdd。</summary>
    Public Function FK01_CalcMonSimYmd(ByVal PI_Ymd As String, ByRef PO_MonSimYmd As String) As Integer
        Dim d As Date
        If Not TryYmd(PI_Ymd, d) Then Return -100
        ' Only the day part of KESSAN_MD is used. A missing or malformed value leaves dd at 99,
        ' the month end.
        Dim md As String = DigitsOf(gunyKESSAN_MD)
        Dim dd As Integer = 99
        If md.Length = 4 Then dd = CInt(md.Substring(2, 2))
        ' Day "00" also means month end.
        If dd <= 0 Then dd = 99
        Dim s As Date = DayInMonth(New Date(d.Year, d.Month, 1), dd)
        ' Example: KESSAN_MD "0320" and date 2024/04/25 give April 20, which is earlier, so the
        ' result is 20240520.
        If s < d Then s = DayInMonth(New Date(d.Year, d.Month, 1).AddMonths(1), dd)
        PO_MonSimYmd = s.ToString("yyyyMMdd")
        Return 0
    End Function

    '---------------- 日付の下請け ----------------
    Friend Function DigitsOf(ByVal PI_Str As String) As String
        ' Nothing gives "".
        If PI_Str Is Nothing Then Return ""
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In PI_Str
            If c >= "0"c AndAlso c <= "9"c Then sb.Append(c)
        Next
        Return sb.ToString
    End Function

    ''' <summary>"yyyyMMdd" / "yyyy/MM/dd" / "yyyy/M/d" を日付にする。日 99 は月末。</summary>
    Friend Function TryYmd(ByVal PI_Ymd As String, ByRef PO_Date As Date) As Boolean
        If PI_Ymd Is Nothing Then Return False
        Dim s As String = PI_Ymd.Trim
        ' "/", "-" and "." all split parts, and "yyyy/M/d" works. Only the first two characters of
        ' the day are read, so "2024/04/05 10:00" still gives the 5th.
        Dim parts() As String = s.Split(New Char() {"/"c, "-"c, "."c})
        Dim y, m, d As Integer
        If parts.Length = 3 Then
            If Not (Integer.TryParse(parts(0), y) AndAlso Integer.TryParse(parts(1), m) AndAlso Integer.TryParse(Left(parts(2), 2).Trim, d)) Then Return False
        Else
            ' Without three parts, the first 8 digits are used, so "2024040512" reads as
            ' 2024/04/05 and anything shorter fails.
            Dim g As String = DigitsOf(s)
            If g.Length < 8 Then Return False
            y = CInt(g.Substring(0, 4)) : m = CInt(g.Substring(4, 2)) : d = CInt(g.Substring(6, 2))
        End If
        If y < 1 OrElse y > 9999 OrElse m < 1 OrElse m > 12 OrElse d < 1 Then Return False
        ' Day 99 becomes the month end before the range check, so days 32 to 98 fail.
        If d = 99 Then d = Date.DaysInMonth(y, m)
        If d > Date.DaysInMonth(y, m) Then Return False
        PO_Date = New Date(y, m, d)
        Return True
    End Function

    ''' <summary>入力と同じ書式 (スラッシュ区切りか 8 桁か) で日付を返す。</summary>
    Private Function FormatLike(ByVal PI_Sample As String, ByVal PI_Date As Date) As String
        ' Only a "/" in the sample selects the slash form; "2024-04-05" gives 8 digits.
        If PI_Sample IsNot Nothing AndAlso PI_Sample.Contains("/") Then Return PI_Date.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)
        Return PI_Date.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>DBNull を既定値にする。</summary>
    Friend Function NzDb(ByVal PI_Val As Object, ByVal PI_Default As Object) As Object
        ' Nothing and DBNull both give the default; every other value, including "", passes
        ' through.
        If PI_Val Is Nothing OrElse IsDBNull(PI_Val) Then Return PI_Default
        Return PI_Val
    End Function

End Module
