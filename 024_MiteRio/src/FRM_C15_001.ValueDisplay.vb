' Turns one stored settings value into the text shown in column 3 of a given row of a FarPoint
' Spread sheet, with the setting's key deciding how. A key gets one of three treatments: its raw
' value is copied as is, its value goes through Com06_DayFmt, or its value is looked up through
' MstDef.GetValListNm in one of the form's m_list fields. Many keys share the same list. The
' caller passes the sheet, key, value and target row for each setting, and the m_list fields are
' read at call time, so their contents decide the names shown. Any exception raised while writing
' is reported in a message box and not passed to the caller.
Partial Class FRM_C15_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Only column 3 of PI_Row is written. When the key matches no Case, nothing is written and the
    ''' cell keeps its previous text, so a new setting key needs its own Case here before it can
    ''' appear.
    ''' </summary>
    Private Sub SetUnyoValHyoji(ByRef PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_UnyoKey As String,
                                ByVal PI_UnyoVal As String, ByVal PI_Row As Integer)
        ' An empty string means no error occurred. The Finally block uses this to decide whether
        ' to show a message, so only the Catch block gives it a value.
        Dim ERR_MSG As String = ""
        Try

            ' Every .Cells call below refers to the sheet passed in.
            With PI_Sheet

                ' Keys listed together on one Case line get identical handling, and each key leads
                ' to exactly one of the three treatments.
                Select Case PI_UnyoKey

                    ' This date value is passed through Com06_DayFmt instead of being shown raw.
                    ' The minimum and maximum input dates and the later *_YMD keys get the same
                    ' treatment.
                    Case "KAISI_YMD"
                        .Cells(PI_Row, 3).Text = Com06_DayFmt(PI_UnyoVal)

                    ' This value is copied unchanged, unlike the neighbouring keys that go through
                    ' Com06_DayFmt.
                    Case "KESSAN_MD"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    ' The _JYUHTU key shares the base key's handling, so both rows come out
                    ' formatted the same way.
                    Case "INP_MIN_YMD", "INP_MIN_YMD_JYUHTU"
                        .Cells(PI_Row, 3).Text = Com06_DayFmt(PI_UnyoVal)

                    Case "INP_MAX_YMD", "INP_MAX_YMD_JYUHTU"
                        .Cells(PI_Row, 3).Text = Com06_DayFmt(PI_UnyoVal)

                    ' For coded values, GetValListNm looks the stored value up in the given list
                    ' and returns the cell text, so what appears depends on that list's contents
                    ' when the call is made.
                    Case "ZEI_SANSYUTU"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listZeiSansyutu, PI_UnyoVal)

                    Case "ZEI_KEISAN"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listZeiKeisan, PI_UnyoVal)

                    ' This number is shown as stored, with no lookup.
                    Case "TAX_LAST_LINE_NO"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "KAZEI_URI_CD"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listKazeiUriCd, PI_UnyoVal)

                    Case "KAZEI_SIR_CD"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listKazeiSirCd, PI_UnyoVal)

                    Case "HIKZI_URI_CD"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listHikziUriCd, PI_UnyoVal)

                    Case "HIKZI_SIR_CD"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listHikziSirCd, PI_UnyoVal)

                    ' Each of the following keys up to ZAIKO_KJN and the KNSK_INIT_* group has its
                    ' own dedicated list.
                    Case "INP_TAN_KBN"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listInpTanKbn, PI_UnyoVal)

                    Case "YUKOUZAIKO_KBN"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listYukoZaikoKbn, PI_UnyoVal)

                    Case "TOKHIN_TANKA_KBN"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listTokhinTankaKbn, PI_UnyoVal)

                    Case "SIRHIN_TANKA_KBN"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSirhinTankaKbn, PI_UnyoVal)

                    Case "TANA_HOU"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listTanaHou, PI_UnyoVal)

                    Case "CALC_LAST_SIR_TNK"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listCalcLastSirTnk, PI_UnyoVal)

                    Case "GENKA_HOU"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listGenkaHou, PI_UnyoVal)

                    Case "ZAIKO_KJN"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listZaikoKjn, PI_UnyoVal)

                    Case "KNSK_INIT_JIGYOU"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listKnskInitJigyou, PI_UnyoVal)

                    Case "KNSK_INIT_URI_NOUNYU"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listKnskInitUriNounyu, PI_UnyoVal)

                    Case "KNSK_INIT_URI_HIN"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listKnskInitUriHin, PI_UnyoVal)

                    Case "KNSK_INIT_SIR_CHOKUSO"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listKnskInitSirChokuso, PI_UnyoVal)

                    Case "KNSK_INIT_SIR_HIN"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listKnskInitSirHin, PI_UnyoVal)

                    ' From here on, a long run of keys all resolve against m_listSuruSinai, so
                    ' editing that one list changes the text of every one of these rows at once.
                    Case "DENPYO_KENSAKU_INIT_ON"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    Case "USE_SOUKO"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    Case "USE_IRISU_CASE"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    Case "USE_RELAY_SOUKO_HENKO"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    Case "USE_NYUKN_KESI"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    Case "USE_SHA_KESI"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    Case "SIHAKYOKA_KBN"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    Case "JYU_YOSHIN_CHECK"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    Case "HYOJI_SETTEI_TANTO"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    Case "PRIORITY_YUKOZAIKO"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    Case "JYU_USE_MITGENKA"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    Case "JYU_USE_DOJIHTU"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    Case "URI_AUTO_SYUKKAKBN"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    Case "URI_HISSU_JYUNO"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    Case "URI_USE_JYUGENKA"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    Case "URI_USE_DOJISIR"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    Case "HTU_HISSU_JYUNO"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    Case "SIR_HISSU_HTUNO"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    Case "SIR_AUTO_SYUKKAKBN"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    Case "PRD_USE_DOJIHTU"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    Case "USE_ZEIDENPYU"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    Case "USE_GENKA_TO_TANKA"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    ' The three CHECK_* settings share m_listCheck3Type rather than
                    ' m_listSuruSinai.
                    Case "CHECK_GENKAWARE"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listCheck3Type, PI_UnyoVal)

                    Case "CHECK_ZAIKO"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listCheck3Type, PI_UnyoVal)

                    Case "CHECK_YOSINGAKU"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listCheck3Type, PI_UnyoVal)

                    ' The three *_SYOSU_DISP settings share m_listSyosuKeta.
                    Case "TANKA_SYOSU_DISP"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSyosuKeta, PI_UnyoVal)

                    Case "SUR_SYOSU_DISP"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSyosuKeta, PI_UnyoVal)

                    Case "JUR_SYOSU_DISP"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSyosuKeta, PI_UnyoVal)

                    ' The numbered KBN and BNR keys and KIKAKU_TITLE are shown verbatim, with no
                    ' lookup.
                    Case "TOKSK_KBN1"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "TOKSK_KBN2"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "TOKSK_KBN3"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "TOKSK_KBN4"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "TOKSK_KBN5"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "SIRSK_KBN1"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "SIRSK_KBN2"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "SIRSK_KBN3"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "SIRSK_KBN4"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "SIRSK_KBN5"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "HIN_KBN1"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "HIN_KBN2"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "HIN_KBN3"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "HIN_KBN4"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "HIN_KBN5"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "HIN_BNR1"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "HIN_BNR2"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "HIN_BNR3"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "HIN_BNR4"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "HIN_BNR5"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "HIN_BNR6"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "KIKAKU_TITLE"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    ' The mail settings and search-limit settings are copied unchanged. A value
                    ' such as a port number appears exactly as it is stored.
                    Case "MAIL_PORT"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "SMTP_SERVER"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "PRD_MAIL_TO"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "MST_SEARCH_TOP"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "DEN_SEARCH_TOP"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    ' Unlike the other copied counts, this key is resolved through its own list,
                    ' m_listPrdKaisoCount.
                    Case "PRD_KAISO_COUNT"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listPrdKaisoCount, PI_UnyoVal)

                    ' Each of the five *_APPROVAL_DENPYO keys resolves against m_listSuruSinai,
                    ' like the USE_* flags above.
                    Case "MIT_APPROVAL_DENPYO"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    Case "JYU_APPROVAL_DENPYO"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    Case "URI_APPROVAL_DENPYO"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    Case "HTU_APPROVAL_DENPYO"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    Case "SIR_APPROVAL_DENPYO"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    ' These four *_YMD keys are date values formatted through Com06_DayFmt, like
                    ' KAISI_YMD.
                    Case "SEIQ_SIM_YMD"
                        .Cells(PI_Row, 3).Text = Com06_DayFmt(PI_UnyoVal)

                    Case "SHA_SIM_YMD"
                        .Cells(PI_Row, 3).Text = Com06_DayFmt(PI_UnyoVal)

                    Case "DLT_LOG_YMD"
                        .Cells(PI_Row, 3).Text = Com06_DayFmt(PI_UnyoVal)

                    Case "DLT_SETL_YMD"
                        .Cells(PI_Row, 3).Text = Com06_DayFmt(PI_UnyoVal)

                    ' Two of the FB_NYUKIN keys have dedicated lists, while the automatic flag
                    ' uses m_listSuruSinai.
                    Case "FB_NYUKIN_FORMAT"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listFbNyukinFormat, PI_UnyoVal)

                    Case "FB_NYUKIN_SEARCH_SEQSK"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listFbNyukinSearch, PI_UnyoVal)

                    Case "FB_NYUKIN_TESURYO_AUTO"
                        .Cells(PI_Row, 3).Text = MstDef.GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    ' The minimum and maximum amounts share one Case and are copied as stored.
                    Case "FB_NYUKIN_TESURYO_MIN", "FB_NYUKIN_TESURYO_MAX"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                End Select
            End With

        Catch ex As Exception
            ' A StackTrace created here has this method as frame 0, so the message names this
            ' form's class and SetUnyoValHyoji.
            Dim st As New StackTrace()
            ' For example, an exception with the message X produces X, a blank line, the class
            ' name, and then the method name on its own line.
            ERR_MSG = ex.Message & vbCrLf & vbCrLf &
                st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf &
                st.GetFrame(0).GetMethod().Name

        Finally
            ' This runs on both paths. Without an exception ERR_MSG is still empty, so nothing is
            ' shown.
            If ERR_MSG <> "" Then
                ' The exception ends here, and the caller returns normally without any error
                ' signal.
                MessageBox.Show(ERR_MSG, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

End Class
