Option Explicit On

Imports System.Text

''' <summary>請求書 (DL18): 条件、請求書データの読込み、発行済の更新、CSV の書出し</summary>
Module MDL_DL18_001

    ''' <summary>出力順 (請求先)</summary>
    Public Enum enmSort
        SeqskCd = 0     '請求先コード順
        SeqskKm = 1     '請求先カナ順
    End Enum

    ''' <summary>請求書の中の伝票の順</summary>
    Public Enum enmKoSort
        TokskYmd = 0    '得意先・日付順 (得意先ごとに売上合計)
        YmdToksk = 1    '日付・得意先順
    End Enum

    ''' <summary>伝票の種類</summary>
    Public Enum enmDataKbn
        Uriage = 0      '売上
        Nyukin = 1      '入金
    End Enum

    ''' <summary>数量・単価の小数部の印字</summary>
    Public Enum enmInjiDecimalZero
        Nasi = 0        '末尾の 0 を印字しない
        Zero = 1        '0 で埋める
        Space = 2       '空白で埋める
    End Enum

    ''' <summary>抽出・印字条件</summary>
    Public Structure Joken
        ''' <summary>
        ''' Joken is a Structure, so code that uses m_Joken changes the shared module field
        ''' directly. A copy put in a local variable is independent of it.
        ''' </summary>
        Public SimeYmd As String
        Public onlyPreSime As Boolean
        Public HakkoKbn As enmFk26HakkoKbn
        Public HakkoYmd As String
        Public Sort As enmSort
        Public SeqskCd As String
        Public JigyouCd As String
        Public NyukinGrpKbn As String
        '--- 詳細設定 (FRM_DL18_002)
        ''' <summary>合計請求書は売上だけ (残高・入金を印字しない)</summary>
        Public gokeiUriOnly As Boolean
        ''' <summary>今回請求額 0 の請求先も出す</summary>
        Public FuyoFukumu As Boolean
        ''' <summary>
        ''' Jogai is reset by Initialize but is not part of the INI-backed detail settings.
        ''' </summary>
        Public Jogai As Boolean
        Public TokskBnrCd1 As String
        Public TanCd As String
        ''' <summary>発行日を印字する</summary>
        Public injiHakkoYmd As Boolean
        Public koSort As enmKoSort
        ''' <summary>得意先ごとに改ページ</summary>
        Public tokuisakiBetu As Boolean
        ''' <summary>税率ごとの合計を印字する (区分記載)</summary>
        Public injiKubunKisai As Boolean
        ''' <summary>売上合計 (税抜・消費税・合計) を印字する</summary>
        Public injiUriGokei As Boolean
        Public injiHinCd As Boolean
        Public injiHinNm2 As Boolean
        Public SurInjiDecZero As enmInjiDecimalZero
        Public TankaInjiDecZero As enmInjiDecimalZero

        ''' <summary>既定の条件にし、詳細設定は INI (section FRM_DL18_002) から読む</summary>
        Public Sub Initialize()
            SimeYmd = "" : onlyPreSime = True : HakkoKbn = enmFk26HakkoKbn.Yet : HakkoYmd = ""
            Sort = enmSort.SeqskCd : SeqskCd = "" : JigyouCd = "" : NyukinGrpKbn = ""
            gokeiUriOnly = False : FuyoFukumu = False : Jogai = False : TokskBnrCd1 = "" : TanCd = ""
            injiHakkoYmd = True : koSort = enmKoSort.TokskYmd : tokuisakiBetu = False
            injiKubunKisai = True : injiUriGokei = True : injiHinCd = True : injiHinNm2 = True
            SurInjiDecZero = enmInjiDecimalZero.Nasi : TankaInjiDecZero = enmInjiDecimalZero.Nasi

            ' For example, GokeiUriOnly=1 gives True, GokeiUriOnly=0 gives False, and "yes" or a
            ' missing key keeps False.
            gokeiUriOnly = IniFlag("GokeiUriOnly", gokeiUriOnly)
            FuyoFukumu = IniFlag("FuyoFukumu", FuyoFukumu)
            TokskBnrCd1 = IniText("TokskBnrCd1", TokskBnrCd1)
            TanCd = IniText("TanCd", TanCd)
            injiHakkoYmd = IniFlag("InjiHakkoYmd", injiHakkoYmd)
            ' CType does no range check, so any integer found in the INI becomes the enum value as
            ' it is.
            koSort = CType(IniNum("KoSort", koSort), enmKoSort)
            tokuisakiBetu = IniFlag("TokuisakiBetu", tokuisakiBetu)
            injiKubunKisai = IniFlag("InjiKubunKisai", injiKubunKisai)
            injiUriGokei = IniFlag("InjiUriGokei", injiUriGokei)
            injiHinCd = IniFlag("InjiHinCd", injiHinCd)
            injiHinNm2 = IniFlag("InjiHinNm2", injiHinNm2)
            SurInjiDecZero = CType(IniNum("SurInjiDecZero", SurInjiDecZero), enmInjiDecimalZero)
            TankaInjiDecZero = CType(IniNum("TankaInjiDecZero", TankaInjiDecZero), enmInjiDecimalZero)
        End Sub
    End Structure

    ''' <summary>詳細設定の INI のセクション</summary>
    Public Const C_INI_SECTION_SYOSAI As String = "FRM_DL18_002"

    ''' <summary>
    ''' A return of 0 from Com05_IniGet counts as found, and the value is trimmed. Any other return
    ''' gives PI_Default. A key that exists but is empty returns "", not the default.
    ''' </summary>
    Private Function IniText(ByVal PI_Key As String, ByVal PI_Default As String) As String
        Dim v As String = ""
        If Com05.Com05_IniGet(gstrMyPgIniFullPath, C_INI_SECTION_SYOSAI, PI_Key, v) = 0 Then Return v.Trim
        Return PI_Default
    End Function

    ''' <summary>
    ''' IniText is given "" as its default, so a missing key falls to Case Else. Only an exact "1"
    ''' or "0" after trimming changes the flag.
    ''' </summary>
    Private Function IniFlag(ByVal PI_Key As String, ByVal PI_Default As Boolean) As Boolean
        Select Case IniText(PI_Key, "")
            Case "1" : Return True
            Case "0" : Return False
            Case Else : Return PI_Default
        End Select
    End Function

    ''' <summary>
    ''' TryParse fails on "" or on text such as "1.5", and then the default is returned. The value
    ''' was already trimmed, so " 2 " parses as 2.
    ''' </summary>
    Private Function IniNum(ByVal PI_Key As String, ByVal PI_Default As Integer) As Integer
        Dim n As Integer
        If Integer.TryParse(IniText(PI_Key, ""), n) Then Return n
        Return PI_Default
    End Function

    ''' <summary>詳細設定を INI に書く</summary>
    Public Sub WriteIni_Syosai()
        With m_Joken
            Com05.Com05_IniSet(gstrMyPgIniFullPath, C_INI_SECTION_SYOSAI, "GokeiUriOnly", If(.gokeiUriOnly, "1", "0"))
            Com05.Com05_IniSet(gstrMyPgIniFullPath, C_INI_SECTION_SYOSAI, "FuyoFukumu", If(.FuyoFukumu, "1", "0"))
            Com05.Com05_IniSet(gstrMyPgIniFullPath, C_INI_SECTION_SYOSAI, "TokskBnrCd1", .TokskBnrCd1)
            Com05.Com05_IniSet(gstrMyPgIniFullPath, C_INI_SECTION_SYOSAI, "TanCd", .TanCd)
            Com05.Com05_IniSet(gstrMyPgIniFullPath, C_INI_SECTION_SYOSAI, "InjiHakkoYmd", If(.injiHakkoYmd, "1", "0"))
            Com05.Com05_IniSet(gstrMyPgIniFullPath, C_INI_SECTION_SYOSAI, "KoSort", CStr(CInt(.koSort)))
            Com05.Com05_IniSet(gstrMyPgIniFullPath, C_INI_SECTION_SYOSAI, "TokuisakiBetu", If(.tokuisakiBetu, "1", "0"))
            Com05.Com05_IniSet(gstrMyPgIniFullPath, C_INI_SECTION_SYOSAI, "InjiKubunKisai", If(.injiKubunKisai, "1", "0"))
            Com05.Com05_IniSet(gstrMyPgIniFullPath, C_INI_SECTION_SYOSAI, "InjiUriGokei", If(.injiUriGokei, "1", "0"))
            Com05.Com05_IniSet(gstrMyPgIniFullPath, C_INI_SECTION_SYOSAI, "InjiHinCd", If(.injiHinCd, "1", "0"))
            Com05.Com05_IniSet(gstrMyPgIniFullPath, C_INI_SECTION_SYOSAI, "InjiHinNm2", If(.injiHinNm2, "1", "0"))
            Com05.Com05_IniSet(gstrMyPgIniFullPath, C_INI_SECTION_SYOSAI, "SurInjiDecZero", CStr(CInt(.SurInjiDecZero)))
            Com05.Com05_IniSet(gstrMyPgIniFullPath, C_INI_SECTION_SYOSAI, "TankaInjiDecZero", CStr(CInt(.TankaInjiDecZero)))
        End With
    End Sub

    ''' <summary>
    ''' m_dtPrintOn の請求先の、締日 m_Joken.SimeYmd の請求書の内容を m_dsSeq (SeqInfo, SeqUriage, SeqNyukin) と
    ''' m_dtSeqskDen (伝票) に読む。0: 正常。負: エラー (PO_ErrMsg)。
    ''' </summary>
    Public Function GetData_Seiqsyo(ByRef PO_ErrMsg As String) As Integer
        ' The customer codes are collected without duplicates, in the order they first appear.
        ' SEQSK_CD must not be DBNull, because CStr cannot convert it.
        Dim cds As New List(Of String)
        For Each r As DataRow In m_dtPrintOn.Rows
            Dim cd As String = CStr(r("SEQSK_CD"))
            If Not cds.Contains(cd) Then cds.Add(cd)
        Next
        Dim ds As DataSet = Nothing
        ' Any negative result maps to -255, and the message comes from FK26_GetData_Seiqsyo
        ' through PO_ErrMsg.
        If FK26_GetData_Seiqsyo(cds, m_Joken.SimeYmd, ds, PO_ErrMsg) < 0 Then Return -255
        ' A DataTable can belong to only one DataSet. SeqskDen is removed from ds so that
        ' m_dtSeqskDen stands alone, and m_dsSeq keeps only the remaining tables.
        m_dtSeqskDen = ds.Tables("SeqskDen")
        ds.Tables.Remove(m_dtSeqskDen)
        m_dsSeq = ds
        Return 0
    End Function

    ''' <summary>m_dtPrintOn の請求先の、締日 m_Joken.SimeYmd の請求書を発行済 (SEIQ_FL = 1) にする。0: 正常。負: エラー (PO_ErrMsg)。</summary>
    Public Function UpdateFl_SEIQ_FL(ByRef PO_ErrMsg As String) As Integer
        ' trnOpen becomes True only after BeginTrans succeeds, and False only after Commit
        ' succeeds. Every Return or exception in between therefore reaches RollBack in Finally.
        Dim trnOpen As Boolean = False
        Dim intRtn As Integer = -255
        PO_ErrMsg = ""
        Try
            If gcnnMain.BeginTrans() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Return intRtn
            End If
            trnOpen = True

            ' The closing date is converted once, outside the loop, and the same value is used as
            ' the SIME_YMD key for every customer.
            Dim sime As String = Com06_DDto99(m_Joken.SimeYmd)
            ' Unlike GetData_Seiqsyo, this loop does not remove duplicates, so a code that appears
            ' twice is updated twice and CNTER goes up by 2.
            For Each r As DataRow In m_dtPrintOn.Rows
                Dim cd As String = CStr(r("SEQSK_CD"))
                Dim cnt As Integer = 0
                ' @P1 to @P5 take Now, gstrInpMan, gstrKaiCd, cd and sime in that order. cnt
                ' receives the number of rows matched.
                Dim rtn As Com01Def.Com01Err = gcnnMain.RunSql("UPDATE LU10_SEIQ SET SEIQ_FL = 1, MNT_YMD = @P1, INPMAN = @P2, CNTER = CNTER + 1 " &
                                                               "WHERE KAISYA_CD = @P3 AND SEQSK_CD = @P4 AND SIME_YMD = @P5",
                                                               cnt, Now, gstrInpMan, gstrKaiCd, cd, sime)
                ' A lock conflict is tested first, so it gets its own message instead of the
                ' generic failure text. The first failing customer stops the loop, and nothing is
                ' committed.
                If rtn = Com01Def.Com01Err.LockErr Then
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません（請求先コード= " & cd & "）"
                    Return intRtn
                ElseIf rtn < 0 Then
                    PO_ErrMsg = "発行済の更新に失敗しました（請求先コード= " & cd & "）"
                    Return intRtn
                ElseIf cnt = 0 Then
                    PO_ErrMsg = "他の端末または他の処理により削除されています（請求先コード= " & cd & "）"
                    Return intRtn
                End If
            Next

            ' If Commit fails, trnOpen is still True, so Finally rolls back.
            If gcnnMain.Commit() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "発行済の更新に失敗しました。"
                Return intRtn
            End If
            trnOpen = False
            intRtn = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If trnOpen Then gcnnMain.RollBack()
        End Try
        Return intRtn
    End Function

    ''' <summary>
    ''' 表 PI_dt を CSV (Shift_JIS、値はダブルクォートで囲む) で PI_Path に書く。PI_Header なら 1 行目に列名。
    ''' 数値は値の桁で書く (55000.0000 → 55000)。
    ''' </summary>
    Public Sub ConvertDataTableToCsv(ByVal PI_dt As DataTable, ByVal PI_Path As String, ByVal PI_Header As Boolean)
        ' Code page 932 is Shift_JIS. If the runtime cannot supply it, GetEncoding throws and
        ' UTF-8 is used instead, which StreamWriter writes with a byte-order mark.
        Dim enc As Encoding
        Try
            enc = Encoding.GetEncoding(932)
        Catch
            enc = Encoding.UTF8
        End Try
        ' Every value is quoted, and any quote inside it is doubled: a"b becomes "a""b". Nothing
        ' and DBNull become "".
        Dim q = Function(v As Object) As String
                    Dim s As String
                    If v Is Nothing OrElse IsDBNull(v) Then
                        s = ""
                    ElseIf TypeOf v Is Decimal Then
                        ' Dividing by 1 written with 28 decimal places drops the trailing zeros,
                        ' so 1.2300 becomes 1.23. The invariant culture always gives "." as the
                        ' decimal separator.
                        s = (CDec(v) / 1.0000000000000000000000000000D).ToString(Globalization.CultureInfo.InvariantCulture)
                    Else
                        ' Other types go through CStr, which formats with the current culture.
                        s = CStr(v)
                    End If
                    Return """" & s.Replace("""", """""") & """"
                End Function
        ' False overwrites any existing file at PI_Path.
        Using sw As New IO.StreamWriter(PI_Path, False, enc)
            If PI_Header Then
                sw.WriteLine(String.Join(",", PI_dt.Columns.Cast(Of DataColumn).Select(Function(c) q(c.ColumnName))))
            End If
            For Each r As DataRow In PI_dt.Rows
                ' ItemArray lists values in column order, so each row lines up with the header.
                sw.WriteLine(String.Join(",", r.ItemArray.Select(Function(v) q(v))))
            Next
        End Using
    End Sub

End Module
