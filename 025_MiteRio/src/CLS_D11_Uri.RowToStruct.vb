' Copies database rows into the sales header structure and its line list. SetToStructHd resets the
' header and fills it from one row. SetToStructBd builds one line from a row and adds figures
' looked up in the DataSet's summary tables. Those lookups use keys from the header and from the
' line itself. It then appends the line to the header's Bd list and records the highest line
' sequence number. Every read column must exist and be non-null, because the indexer throws on an
' unknown column name and CStr, CInt, CDec and CDate throw on DBNull.
Option Explicit On

Imports FKCom.FKDB

Partial Public Class CLS_D11_Uri

#Region "データ移送メソッド(Struct・DataTable⇒Struct)"

  ''' <summary>
  ''' データ移送(DataTable⇒Struct) 1行分
  ''' </summary>
  ''' <param name="PI_dr">DataRow</param>
  ''' <param name="PO_Struct">gtypUriHd</param>
  Private Shadows Sub SetToStructHd(ByRef PI_dr As DataRow, ByRef PO_Struct As gtypUriHd)

    ' PO_Struct is passed ByRef, so the assignments made inside this With block reach the caller's
    ' variable.
    With PO_Struct

      ' Initialize runs before any column is read, so every assignment below overwrites what it
      ' set.
      .Initialize()

      ' Text columns have leading and trailing spaces removed with Trim.
      .KAISYA_CD = CStr(PI_dr("KAISYA_CD")).Trim
      ' CInt rounds a fractional value to the nearest integer, with halves going to the even
      ' number. It throws OverflowException when the value is outside the Integer range.
      .DATA_NO = CInt(PI_dr("DATA_NO"))
      .SETL_YMD = CStr(PI_dr("SETL_YMD")).Trim
      .MON_SIMYMD = CStr(PI_dr("MON_SIMYMD")).Trim
      .APPROVAL_FL = CInt(PI_dr("APPROVAL_FL"))
      .APPROVER_CD = CStr(PI_dr("APPROVER_CD")).Trim
      .APPROVAL_YMD = CStr(PI_dr("APPROVAL_YMD")).Trim
      .APPROVER_NM = CStr(PI_dr("APPROVER_NM")).Trim
      .DEN_YMD = CStr(PI_dr("DEN_YMD")).Trim
      .HAIT_YMD = CStr(PI_dr("HAIT_YMD")).Trim
      .TIKU_CD = CStr(PI_dr("TIKU_CD")).Trim
      .DEN_NO = CInt(PI_dr("DEN_NO"))
      .SEQSK_CD = CStr(PI_dr("SEQSK_CD")).Trim
      .TOKSK_CD = CStr(PI_dr("TOKSK_CD")).Trim
      .TOKSK_NM1 = CStr(PI_dr("TOKSK_NM1")).Trim
      .TOKSK_NM2 = CStr(PI_dr("TOKSK_NM2")).Trim
      .UNSOU_CD = CStr(PI_dr("UNSOU_CD")).Trim
      .SOUFU_CD = CStr(PI_dr("SOUFU_CD")).Trim
      .KOSUU = CInt(PI_dr("KOSUU"))
      .MAISUU = CInt(PI_dr("MAISUU"))
      .GOTANTOU = CStr(PI_dr("GOTANTOU")).Trim
      .GENKAKE_FL = CInt(PI_dr("GENKAKE_FL"))
      .TAX_PROC_FL = CInt(PI_dr("TAX_PROC_FL"))
      .JDATA_NO = CInt(PI_dr("JDATA_NO"))
      .JYU_NO = CStr(PI_dr("JYU_NO")).Trim
      .TOKSK_TNO = CStr(PI_dr("TOKSK_TNO")).Trim
      .TAN_CD = CStr(PI_dr("TAN_CD")).Trim
      .BUKA_CD = CStr(PI_dr("BUKA_CD")).Trim
      .JIGYOU_CD = CStr(PI_dr("JIGYOU_CD")).Trim
      .PROJ_CD = CStr(PI_dr("PROJ_CD")).Trim
      .KENMEI = CStr(PI_dr("KENMEI")).Trim
      .NOUNYU_CD = CStr(PI_dr("NOUNYU_CD")).Trim
      .NOUNYU_NM1 = CStr(PI_dr("NOUNYU_NM1")).Trim
      .NOUNYU_NM2 = CStr(PI_dr("NOUNYU_NM2")).Trim
      .POST_NO = CStr(PI_dr("POST_NO")).Trim
      .ADR1 = CStr(PI_dr("ADR1")).Trim
      .ADR2 = CStr(PI_dr("ADR2")).Trim
      .ADR3 = CStr(PI_dr("ADR3")).Trim
      .ADR4 = CStr(PI_dr("ADR4")).Trim
      .TELNO = CStr(PI_dr("TELNO")).Trim
      .FAXNO = CStr(PI_dr("FAXNO")).Trim
      .NOUNYU_GOTANTOU = CStr(PI_dr("NOUNYU_GOTANTOU")).Trim
      .BUSYO_CD = CStr(PI_dr("BUSYO_CD")).Trim
      .BUSYO_NM = CStr(PI_dr("BUSYO_NM")).Trim
      .SIME_YMD = CStr(PI_dr("SIME_YMD")).Trim
      .KEIJO_FL = CInt(PI_dr("KEIJO_FL"))
      .TEKI_CD = CStr(PI_dr("TEKI_CD")).Trim
      .TEKI_NM1 = CStr(PI_dr("TEKI_NM1")).Trim
      .TEKI_NM2 = CStr(PI_dr("TEKI_NM2")).Trim
      .TUKA_CD = CStr(PI_dr("TUKA_CD")).Trim
      ' RATE is kept as Decimal with no rounding, unlike the CInt flag and number fields.
      .RATE = CDec(PI_dr("RATE"))
      .SHIP_VIA = CStr(PI_dr("SHIP_VIA")).Trim
      .VESSEL_NAME_TITLE = CStr(PI_dr("VESSEL_NAME_TITLE")).Trim
      .VESSEL_NAME = CStr(PI_dr("VESSEL_NAME")).Trim
      .MEMO = CStr(PI_dr("MEMO")).Trim
      .CHECK_FL = CInt(PI_dr("CHECK_FL"))
      .DEN_FL = CInt(PI_dr("DEN_FL"))
      .OKURI_FL = CInt(PI_dr("OKURI_FL"))
      .RABEL_FL = CInt(PI_dr("RABEL_FL"))
      .PACKLIST_FL = CInt(PI_dr("PACKLIST_FL"))
      .INVOICE_FL = CInt(PI_dr("INVOICE_FL"))
      .SYU_LIST_FL = CInt(PI_dr("SYU_LIST_FL"))
      .TENSO_FL = CInt(PI_dr("TENSO_FL"))
      .SEIQ_FL = CInt(PI_dr("SEIQ_FL"))
      .IMPORT_FL = CInt(PI_dr("IMPORT_FL"))
      ' Timestamps are stored as text, not as dates. The invariant culture keeps the "/" and ":"
      ' separators fixed whatever the machine's locale is. HH gives a 24-hour clock, so 2:07:09 in
      ' the afternoon becomes "14:07:09".
      .TRK_YMD = CDate(PI_dr("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
      .MNT_YMD = CDate(PI_dr("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
      .CHG_YMD = CDate(PI_dr("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
      .INPMAN = CStr(PI_dr("INPMAN")).Trim
      .CNTER = CInt(PI_dr("CNTER"))
      .CNTER_Jyu = CInt(PI_dr("CNTER_Jyu"))
      .KNG_HSU_FL = CInt(PI_dr("KNG_HSU_FL"))
      .TAX_HSU_FL = CInt(PI_dr("TAX_HSU_FL"))
      .CNTER_Tok = CInt(PI_dr("CNTER_Tok"))

      ' These fields are read the same way as the ones above and come after the header table's own
      ' columns.
      .TIKU_NM = CStr(PI_dr("TIKU_NM")).Trim
      .TOKSK_RM = CStr(PI_dr("TOKSK_RM")).Trim
      .TAN_RM = CStr(PI_dr("TAN_RM")).Trim
      .JIGYOU_RM = CStr(PI_dr("JIGYOU_RM")).Trim
      .INPMAN_RM = CStr(PI_dr("INPMAN_RM")).Trim
      .SIME_TYPE = CInt(PI_dr("SIME_TYPE"))
      .KAISYU_CD_TUDO = CStr(PI_dr("KAISYU_CD_TUDO")).Trim
      .LINE_CNT = CInt(PI_dr("LINE_CNT"))
      .SYU_EXIST = CInt(PI_dr("SYU_EXIST"))
      .SYU_FL = CInt(PI_dr("SYU_FL"))
      .SYU_MEI_SUR = CInt(PI_dr("SYU_MEI_SUR"))
      .SYU_SUMI_MEI_SUR = CInt(PI_dr("SYU_SUMI_MEI_SUR"))
      .SYU_LOCK_FL = CInt(PI_dr("SYU_LOCK_FL"))
      .KENPIN_SUR_SITEI_FL = CInt(PI_dr("KENPIN_SUR_SITEI_FL"))

    End With

  End Sub

  ''' <summary>
  ''' データ移送(DataTable⇒Struct) 1行分(Bd)
  ''' </summary>
  ''' <param name="PI_DataSet">DataSet</param>
  ''' <param name="PI_dr">DataRow</param>
  ''' <param name="PO_Struct">gtypUriHd</param>
  Private Shadows Sub SetToStructBd(ByRef PI_DataSet As DataSet, ByRef PI_dr As DataRow, ByRef PO_Struct As gtypUriHd)

    ' A new line structure is created on each call, so each row gives one independent entry in
    ' PO_Struct.Bd.
    Dim WW_Struct As New gtypUriBd
    With WW_Struct

      .Initialize()

      ' Where a line column has the same name as a header column, the row carries it with a "Bd_"
      ' prefix (JDATA_NO, JYU_NO, CNTER_Jyu, the timestamps, INPMAN, CNTER). The struct fields
      ' drop the prefix.
      .MEI_SEQ = CInt(PI_dr("MEI_SEQ"))
      .LINE_NO = CInt(PI_dr("LINE_NO"))
      .DENKU_CD = CStr(PI_dr("DENKU_CD")).Trim
      .JDATA_NO = CInt(PI_dr("Bd_JDATA_NO"))
      .JYU_NO = CStr(PI_dr("Bd_JYU_NO")).Trim
      .CNTER_Jyu = CInt(PI_dr("Bd_CNTER_Jyu"))
      .JMEI_SEQ = CInt(PI_dr("JMEI_SEQ"))
      .JLINE_NO = CInt(PI_dr("JLINE_NO"))
      .SOUKO_CD = CStr(PI_dr("SOUKO_CD")).Trim
      .HIN_CD = CStr(PI_dr("HIN_CD")).Trim
      ' HIN_NM1, KIKAKU and BIKOU are not trimmed, unlike most text columns, so any surrounding
      ' spaces are kept.
      .HIN_NM1 = CStr(PI_dr("HIN_NM1"))
      .KIKAKU = CStr(PI_dr("KIKAKU"))
      .HIN_SYU_CD = CStr(PI_dr("HIN_SYU_CD")).Trim
      .KAZEI_CD = CStr(PI_dr("KAZEI_CD")).Trim
      .ZEIRIT = CInt(PI_dr("ZEIRIT"))
      .TANKA_FL = CInt(PI_dr("TANKA_FL"))
      .IRI_SUR = CDec(PI_dr("IRI_SUR"))
      .CASE_SUR = CDec(PI_dr("CASE_SUR"))
      .TANI_JUR = CDec(PI_dr("TANI_JUR"))
      .SUR = CDec(PI_dr("SUR"))
      .TANI_NM = CStr(PI_dr("TANI_NM")).Trim
      .JUR = CDec(PI_dr("JUR"))
      .TANKA = CDec(PI_dr("TANKA"))
      .KIN = CDec(PI_dr("KIN"))
      .ZEIOFF = CDec(PI_dr("ZEIOFF"))
      .ZEI = CDec(PI_dr("ZEI"))
      .IKKATUZEI = CDec(PI_dr("IKKATUZEI"))
      .GENTANKA = CDec(PI_dr("GENTANKA"))
      .GENKA = CDec(PI_dr("GENKA"))
      .GEN_ZEIOFF = CDec(PI_dr("GEN_ZEIOFF"))
      .GEN_ZEI = CDec(PI_dr("GEN_ZEI"))
      .GAI_TANKA = CDec(PI_dr("GAI_TANKA"))
      .GAI_KIN = CDec(PI_dr("GAI_KIN"))
      .BIKOU = CStr(PI_dr("BIKOU"))
      .CHECK_MK = CInt(PI_dr("CHECK_MK"))
      .TRK_YMD = CDate(PI_dr("Bd_TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
      .MNT_YMD = CDate(PI_dr("Bd_MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
      .CHG_YMD = CDate(PI_dr("Bd_CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
      .INPMAN = CStr(PI_dr("Bd_INPMAN")).Trim
      .CNTER = CInt(PI_dr("Bd_CNTER"))
      .JyuSur = CDec(PI_dr("JyuSur"))
      .JyuJur = CDec(PI_dr("JyuJur"))
      .JyuKin = CDec(PI_dr("JyuKin"))
      .SYUKKA_FL = CInt(PI_dr("SYUKKA_FL"))
      .TANKA_UPD_FL = CInt(PI_dr("TANKA_UPD_FL"))
      .DENKU_RM = CStr(PI_dr("DENKU_RM")).Trim
      .SOUKO_RM = CStr(PI_dr("SOUKO_RM")).Trim
      .Sou_JIGYOU_CD = CStr(PI_dr("Sou_JIGYOU_CD")).Trim
      .HIN_SYU_RM = CStr(PI_dr("HIN_SYU_RM")).Trim
      .HIN_SYU_BNR = CInt(PI_dr("HIN_SYU_BNR"))
      .KAZEI_RM = CStr(PI_dr("KAZEI_RM")).Trim

      Dim WW_Rows() As DataRow

      ' PO_Struct.DATA_NO is read here, so SetToStructHd must already have filled
      ' the header before any line is added. The filter is built by joining the numbers into text,
      ' and only the first matching row is used.
      WW_Rows = PI_DataSet.Tables("Sum_Syukka").Select("DATA_NO = " & PO_Struct.DATA_NO & " AND MEI_SEQ = " & .MEI_SEQ)

      ' The "_Other" fields hold the summary totals with this line taken out. For example,
      ' SyukkaCnt 3, SyukkaSur 10 and a line SUR of 4 give a count of 2 and a quantity of 6. When
      ' there is no matching row, or the count is zero, these fields keep their initialized
      ' values.
      If WW_Rows.Length > 0 Then
        If CDec(WW_Rows(0)("SyukkaCnt")) <> 0 Then
          .SyukkaCnt_Other = CInt(WW_Rows(0)("SyukkaCnt")) - 1
          .SyukkaSur_Other = CDec(WW_Rows(0)("SyukkaSur")) - .SUR
          .SyukkaJur_Other = CDec(WW_Rows(0)("SyukkaJur")) - .JUR
          .SyukkaKin_Other = CDec(WW_Rows(0)("SyukkaKin")) - .KIN
        End If
      End If

      ' Sum_SirBd refers to the sales record through UDATA_NO and UMEI_SEQ, so the header's
      ' DATA_NO and this line's MEI_SEQ are the keys.
      WW_Rows = PI_DataSet.Tables("Sum_SirBd").Select("UDATA_NO = " & PO_Struct.DATA_NO & " AND UMEI_SEQ = " & .MEI_SEQ)
      If WW_Rows.Length > 0 Then
        .UriRelaySirMeiCnt = CInt(WW_Rows(0)("UriRelaySirMeiCnt"))
      End If

      ' These two lookups use the line's own JDATA_NO and JMEI_SEQ, so they must stay after those
      ' fields are assigned. If a lookup finds nothing, its count keeps its initialized value.
      WW_Rows = PI_DataSet.Tables("Sum_JyuRelay_HtuBd").Select("JDATA_NO = " & .JDATA_NO & " AND JMEI_SEQ = " & .JMEI_SEQ)
      If WW_Rows.Length > 0 Then
        .JyuRelayHtuMeiCnt = CInt(WW_Rows(0)("JyuRelayHtuMeiCnt"))
      End If

      WW_Rows = PI_DataSet.Tables("Sum_JyuRelay_SirBd").Select("JDATA_NO = " & .JDATA_NO & " AND JMEI_SEQ = " & .JMEI_SEQ)
      If WW_Rows.Length > 0 Then
        .JyuRelaySirMeiCnt = CInt(WW_Rows(0)("JyuRelaySirMeiCnt"))
      End If


      ' The supplier code and name come from Sum_MinHtu, matched on the line's JDATA_NO and
      ' JMEI_SEQ. Sum_MinSir, matched on the sales keys, is tried only when that lookup finds no
      ' row. If neither table matches, SIRSK_CD and SIRSK_RM stay as initialized.
      WW_Rows = PI_DataSet.Tables("Sum_MinHtu").Select("JDATA_NO = " & .JDATA_NO & " AND JMEI_SEQ = " & .JMEI_SEQ)
      If WW_Rows.Length > 0 Then
        .SIRSK_CD = CStr(WW_Rows(0)("Htu_SIRSK_CD")).Trim
        .SIRSK_RM = CStr(WW_Rows(0)("Htu_SIRSK_RM")).Trim
      Else
        WW_Rows = PI_DataSet.Tables("Sum_MinSir").Select("UDATA_NO = " & PO_Struct.DATA_NO & " AND UMEI_SEQ = " & .MEI_SEQ)
        If WW_Rows.Length > 0 Then
          .SIRSK_CD = CStr(WW_Rows(0)("Sir_SIRSK_CD")).Trim
          .SIRSK_RM = CStr(WW_Rows(0)("Sir_SIRSK_RM")).Trim
        End If
      End If

      ' The prefixed Hin_ columns come from the same row as the line. They are copied into the
      ' Hin_ fields without any lookup.
      .Hin_TUKA_CD = CStr(PI_dr("Hin_TUKA_CD")).Trim
      .Hin_JIGYOU_CD = CStr(PI_dr("Hin_JIGYOU_CD")).Trim
      .Hin_KAZEI_URICD = CStr(PI_dr("Hin_KAZEI_URICD")).Trim
      .Hin_KAZEI_SIRCD = CStr(PI_dr("Hin_KAZEI_SIRCD")).Trim
      .Hin_HGEN_TNK_NUKI = CDec(PI_dr("Hin_HGEN_TNK_NUKI"))
      .Hin_HGEN_TNK_KOMI = CDec(PI_dr("Hin_HGEN_TNK_KOMI"))
      .Hin_TANI_JUR = CDec(PI_dr("Hin_TANI_JUR"))
      .Hin_HIRI_SUR = CDec(PI_dr("Hin_HIRI_SUR"))
      .Hin_ZAIKO_YOUHI = CInt(PI_dr("Hin_ZAIKO_YOUHI"))
      .Hin_GENKA_HOU = CInt(PI_dr("Hin_GENKA_HOU"))
      .Hin_YOTEI_SUR_YOUHI = CInt(PI_dr("Hin_YOTEI_SUR_YOUHI"))
      .Hin_YOTEI_SUR = CDec(PI_dr("Hin_YOTEI_SUR"))

      .KENPIN_SUMI_SUR = CDec(PI_dr("KENPIN_SUMI_SUR"))
      .KENPIN_SUMI_FL = CInt(PI_dr("KENPIN_SUMI_FL"))

      If PO_Struct.Max_MEI_SEQ < .MEI_SEQ Then PO_Struct.Max_MEI_SEQ = .MEI_SEQ
      ' The line is added only after every field has been filled. The header's Bd list must
      ' already exist for this call to succeed.
      PO_Struct.Bd.Add(WW_Struct)

    End With

  End Sub

#End Region


End Class
