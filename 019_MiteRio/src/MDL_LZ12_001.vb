' Builds and runs SQL Server queries for a per-warehouse, per-item stock ledger. GetData joins up
' to six SELECTs with UNION into one movement list: purchases, sales, finished production, parts
' consumed, and, when NskData is set, stock receipts and issues. GetZandaka returns opening and
' closing balances, using SubMakeSql_Rui to total movements before and up to the period. Every
' builder reads the shared m_Joken conditions and the global company code FK01.gstrKaiCd, so
' m_Joken must be filled before either entry point is called. User text is quoted through SqlStr,
' or Com06.Com06_ForSql in one spot.
Option Strict Off
Option Explicit On

Imports System.Text
Imports FKDef.Agcm101
Imports AdvanceSoftware.VBReport8


Module MDL_LZ12_001

  Public m_JokenSql As StringBuilder = New StringBuilder

  ''' <summary>
  ''' Holds the report's filter and layout choices. In the SQL builders, an empty string field adds
  ''' no WHERE clause at all, so "" means "no limit" rather than "match empty".
  ''' </summary>
  Public Structure Joken
    Public HinJun As HinNarabi			'品名順
    Public KikanFr As String			'期間（開始）
    Public KikanTo As String			'期間（終了）
    Public SoukoCd As String			'倉庫
    Public HinCdFr As String			'品名
    Public HinCdTo As String			'品名
    Public UriTankaKbn As Integer		'売単価区分
    Public SokJigyouCd As String		    '倉庫の事業所コード
    Public HinKbn1 As String			  '品区分
    Public HinKbn2 As String			  '品区分２
    Public HinKbn3 As String			  '品区分３
    Public HinKbn4 As String			  '品区分４
    Public HinKbn5 As String			  '品区分５
    Public NskData As Boolean                 '荷姿データ付加（True:抽出する、False:抽出しない）
    Public Jogai_Hassei0 As Boolean          '上欄（発生）０の除外
    Public Jogai_StartZan0 As Boolean        '下欄（起算残）０の除外
    Public Jogai_EndZan0 As Boolean          '下欄（終了残）０の除外
    Public Jogai_All0 As Boolean             '０の行の除外

    ''' <summary>
    ''' Resets every field to its default: code order, no period or filters, cost price, and
    ''' receipt/issue rows included. KikanFr and KikanTo stay "", so a caller that does not set them
    ''' gets a BETWEEN '' AND '' date test, which matches only empty dates.
    ''' </summary>
    Public Sub Initialize()
      Me.HinJun = MDL_LZ12_001.HinNarabi.Cd		'品名順
      Me.KikanFr = ""					'期間（開始）
      Me.KikanTo = ""					'期間（終了）
      Me.SoukoCd = ""					  '倉庫
      Me.HinCdFr = ""					  '品名
      Me.HinCdTo = ""					  '品名
      ' GetUri tests only UriTankaKbn = 0 for the selling price. This default of 1, or any other
      ' nonzero value, selects cost price.
      Me.UriTankaKbn = 1				'売単価表示区分（０：売価、１：原単価）
      Me.SokJigyouCd = ""					'倉庫の事業所コード
      Me.HinKbn1 = ""					  '品区分
      Me.HinKbn2 = ""					  '品区分２
      Me.HinKbn3 = ""					  '品区分３
      Me.HinKbn4 = ""					  '品区分４
      Me.HinKbn5 = ""					  '品区分５
      ' When True, GetData adds the two branches built by SubMakeSql_GetNsk_Nyuko and
      ' SubMakeSql_GetNsk_Syuko to the UNION.
      Me.NskData = True					'荷姿データ付加（True:抽出する、False:抽出しない）
      Me.Jogai_Hassei0 = False		 '上欄（発生）０の除外（True:除外する、False:除外しない）
      Me.Jogai_StartZan0 = False	 '下欄（起算残）０の除外（True:除外する、False:除外しない）
      Me.Jogai_EndZan0 = False		 '下欄（終了残）０の除外（True:除外する、False:除外しない）
      Me.Jogai_All0 = False				 '0の行の除外（True:除外する、False:除外しない）
    End Sub

  End Structure

  ''' <summary>
  ''' Drives two things in every builder: whether HIN_KM is filled from the item master or left as
  ''' '', and whether ORDER BY uses the item code or HIN_KM.
  ''' </summary>
  Public Enum HinNarabi As Integer
    Cd = 0		'品名コード順
    Km = 1		'品名カナ順
  End Enum

  ''' <summary>
  ''' Returns 0 with PO_ds filled on success. Otherwise it returns -255 with PO_ErrMsg set, whether
  ''' the adapter call fails or an exception is caught.
  ''' </summary>
  Public Function GetData(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
    Dim SQL As StringBuilder = New StringBuilder
    ' Stays -255 unless the code reaches the final assignment, so both the early Exit Function and
    ' the Catch path report failure.
    GetData = -255

    Try
      PO_ErrMsg = ""

      SQL.Length = 0
      ' The UNION is wrapped as derived table ZK so the ORDER BY below can name the combined
      ' columns through one alias.
      SQL.AppendLine("SELECT ZK.* FROM")
      SQL.AppendLine(" (")
      SQL.AppendLine(" (")

      '仕入データ
      SQL.AppendLine(SubMakeSql_GetSir())
      SQL.AppendLine(") ")

      '売上データ
      SQL.AppendLine("UNION  (")
      SQL.AppendLine(SubMakeSql_GetUri())
      SQL.AppendLine(") ")

      '在庫管理（完成品）
      SQL.AppendLine("UNION  (")
      SQL.AppendLine(SubMakeSql_GetPrd_Kansei())
      SQL.AppendLine(") ")

      '部品使用
      SQL.AppendLine("UNION  (")
      SQL.AppendLine(SubMakeSql_GetPrd_Buhin())
      SQL.AppendLine(") ")

      ' Receipt and issue rows come from D41/D42. They are only appended when NskData is set, so
      ' turning it off removes both branches together.
      If m_Joken.NskData Then
        '荷姿データ抽出する場合

        '入出庫処理データ（入庫）
        SQL.AppendLine("UNION  (")
        SQL.AppendLine(SubMakeSql_GetNsk_Nyuko())
        SQL.AppendLine(") ")

        '入出庫処理データ（出庫）
        SQL.AppendLine("UNION  (")
        SQL.AppendLine(SubMakeSql_GetNsk_Syuko())
        SQL.AppendLine(") ")
      End If

      SQL.AppendLine(" ) AS ZK ")

      'ソート順
      If m_Joken.HinJun = HinNarabi.Cd Then
        '品名順：コード順の場合
        SQL.AppendLine("ORDER BY ZK.SOUKO_CD, ZK.HIN_CD, ZK.YMD, ZK.SORT_KEY, ZK.DEN_NO, ZK.LINE_NO")
      Else
        '品名順：カナ順の場合
        SQL.AppendLine("ORDER BY ZK.SOUKO_CD, ZK.HIN_KM, ZK.YMD, ZK.SORT_KEY, ZK.DEN_NO, ZK.LINE_NO")
      End If

      ' A negative result from ExecuteAdapter is treated as failure; the function leaves with the
      ' default -255.
      If FK01.gcnnMain.ExecuteAdapter(SQL.ToString, PO_ds, "") < 0 Then
        PO_ErrMsg = "商品台帳データの読み込みに失敗しました"
        Exit Function
      End If

      GetData = 0
    Catch ex As Exception
      ' Frame 0 of a trace taken here is the current method, so the message gets the exception
      ' text followed by this module's type name and method name.
      Dim frame As StackFrame = (New StackTrace()).GetFrame(0) 'メソッドの呼び出し元情報
      PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & frame.GetMethod.ReflectedType.ToString & vbCrLf & frame.GetMethod.Name
    End Try
  End Function

  '仕入データSELECT文作成
  Public Function SubMakeSql_GetSir() As String
    Dim SQL As StringBuilder = New StringBuilder

    SQL.Length = 0
    SQL.AppendLine("SELECT")
    SQL.AppendLine(" 1 AS SORT_KEY,")
    SQL.AppendLine(" '1' AS DATA_TYPE,")
    SQL.AppendLine(" B.SOUKO_CD, ")
    SQL.AppendLine(" B.HIN_CD, ")

    ' In code order HIN_KM is a constant '' because sorting uses HIN_CD. The column still has to
    ' exist to match the other branches.
    If m_Joken.HinJun = HinNarabi.Cd Then
      '品名順：コード順の場合
      SQL.AppendLine(" '' AS HIN_KM, ")
    Else
      '品名順：カナ順の場合
      SQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
    End If

    ' With delivery-date stock control, the row date is HAIT_YMD, falling back to DEN_YMD when
    ' HAIT_YMD is empty. The WHERE clause below applies the same choice, so the filtered date and
    ' the reported YMD always agree.
    If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
      '在庫管理日付設定（0:伝票日付、1:配達日付）=1
      SQL.AppendLine(" (CASE H.HAIT_YMD WHEN '' THEN H.DEN_YMD ELSE H.HAIT_YMD END) AS YMD, ")
    Else
      '在庫管理日付設定（0:伝票日付、1:配達日付）=0
      SQL.AppendLine(" H.DEN_YMD AS YMD, ")
    End If

    SQL.AppendLine(" H.DATA_NO,")
    SQL.AppendLine(" H.DEN_NO,")
    SQL.AppendLine(" H.APPROVAL_FL,")
    SQL.AppendLine(" B.LINE_NO,")
    SQL.AppendLine(" DN.DENKU_RM,")
    SQL.AppendLine(" SK.SIRSK_RM AS SAKI_NM,")
    SQL.AppendLine(" B.TANKA AS TANKA,")
    SQL.AppendLine(" B.SUR AS SIR_SUR,")
    SQL.AppendLine(" Null AS URI_SUR,")
    SQL.AppendLine(" Null AS NYU_SUR,")
    SQL.AppendLine(" Null AS SYU_SUR,")
    SQL.AppendLine(" Null AS ZAN_SUR,")
    SQL.AppendLine(" B.CASE_SUR AS SIR_CASE,")
    SQL.AppendLine(" Null AS URI_CASE,")
    SQL.AppendLine(" Null AS NYU_CASE,")
    SQL.AppendLine(" Null AS SYU_CASE,")
    SQL.AppendLine(" (CASE WHEN B.JYU_NO <> '' THEN B.JYU_NO + '-' + RIGHT('000' + IsNull(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3) ELSE '' END) AS JYU_NO_LINE_NO, ")
    SQL.AppendLine(" B.BIKOU ")

    SQL.AppendLine("FROM ")

    SQL.AppendLine(" D31_SIR_HD AS H ")

    ' Body, item, supplier, warehouse and category joins all match on KAISYA_CD as well as the
    ' code. A line whose item, supplier, warehouse or category row is missing is dropped by the
    ' INNER JOIN.
    SQL.AppendLine(" INNER JOIN D32_SIR_BD AS B ON " & _
      " B.DATA_NO = H.DATA_NO AND " & _
      "B.KAISYA_CD = H.KAISYA_CD  ")

    SQL.AppendLine(" INNER JOIN M52_HIN AS HN ON " & _
      " HN.HIN_CD = B.HIN_CD AND " & _
      "HN.KAISYA_CD = B.KAISYA_CD ")

    ' 受注番号・行番号取得用調査JOINを追加
    SQL.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON JB.JDATA_NO = B.JDATA_NO AND JB.JMEI_SEQ = B.JMEI_SEQ AND JB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    SQL.AppendLine(" LEFT OUTER JOIN M51_HIN_BNR AS HNB1 ON")
    SQL.AppendLine(" HNB1.HIN_BNR_KBN = '1' AND")
    SQL.AppendLine(" HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND")
    SQL.AppendLine(" HNB1.KAISYA_CD = HN.KAISYA_CD")

    SQL.AppendLine(" INNER JOIN M42_SIRSK AS SK ON " & _
      " SK.SIRSK_CD = H.SIRSK_CD AND " & _
      "SK.KAISYA_CD = B.KAISYA_CD ")

    SQL.AppendLine(" INNER JOIN M50_SOUKO AS SO ON " & _
      " SO.SOUKO_CD = B.SOUKO_CD AND " & _
      "SO.KAISYA_CD = B.KAISYA_CD ")

    ' Only categories whose ZAIK_FUGO is nonzero pass. Lines in categories that do not move stock
    ' never reach the ledger.
    SQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON " & _
      " DN.ZAIK_FUGO <> 0 AND ")
    SQL.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND " & _
      "DN.KAISYA_CD = B.KAISYA_CD ")

    SQL.AppendLine("WHERE")
    ' Example in delivery-date mode with the period 20240401–20240430: a slip with HAIT_YMD '' and
    ' DEN_YMD 20240415 is included, and so is one with HAIT_YMD 20240402 and DEN_YMD 20240328. A
    ' slip with HAIT_YMD 20240501 is excluded even if DEN_YMD is in April. BETWEEN is inclusive
    ' and compares the values as text.
    If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
      '在庫管理日付設定（0:伝票日付、1:配達日付）=1
      SQL.AppendLine(" ((H.HAIT_YMD = '' AND " & _
        " (H.DEN_YMD  BETWEEN '" & SqlStr(m_Joken.KikanFr) & "' AND '" & SqlStr(m_Joken.KikanTo) & "')) OR " & _
        "(H.HAIT_YMD <> '' AND (H.HAIT_YMD BETWEEN '" & SqlStr(m_Joken.KikanFr) & "' AND '" & SqlStr(m_Joken.KikanTo) & "'))) AND ")
    Else
      '在庫管理日付設定（0:伝票日付、1:配達日付）=0
      SQL.AppendLine(" (H.DEN_YMD BETWEEN '" & SqlStr(m_Joken.KikanFr) & "' AND '" & SqlStr(m_Joken.KikanTo) & "') AND")
    End If

    ' Only headers with APPROVAL_FL 4 are listed. The production and receipt/issue branches emit a
    ' constant 4 to fill the same column.
    SQL.AppendLine(" H.APPROVAL_FL = 4 AND ")

    ' Each optional filter ends in AND, and the unconditional company test is appended last to
    ' close the clause. That is why the KAISYA_CD line must stay at the end of the WHERE.
    If m_Joken.SoukoCd <> "" Then
      SQL.AppendLine(" B.SOUKO_CD = '" & SqlStr(m_Joken.SoukoCd) & "' AND")
    End If

    If m_Joken.SokJigyouCd <> "" Then
      SQL.AppendLine(" SO.JIGYOU_CD = '" & SqlStr(m_Joken.SokJigyouCd) & "' AND")
    End If

    If m_Joken.HinCdFr <> "" Then
      SQL.AppendLine(" B.HIN_CD >= '" & SqlStr(m_Joken.HinCdFr) & "' AND")
    End If
    If m_Joken.HinCdTo <> "" Then
      SQL.AppendLine(" B.HIN_CD <= '" & SqlStr(m_Joken.HinCdTo) & "' AND")
    End If

    If m_Joken.HinKbn1 <> "" Then
      ' Item category values in this branch are quoted with Com06.Com06_ForSql(…, False); the
      ' other branches use SqlStr for the same fields.
      SQL.AppendLine(" HN.HIN_KBN1 = '" & Com06.Com06_ForSql(m_Joken.HinKbn1, False) & "' AND")
    End If
    If m_Joken.HinKbn2 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN2 = '" & Com06.Com06_ForSql(m_Joken.HinKbn2, False) & "' AND")
    End If
    If m_Joken.HinKbn3 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN3 = '" & Com06.Com06_ForSql(m_Joken.HinKbn3, False) & "' AND")
    End If
    If m_Joken.HinKbn4 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN4 = '" & Com06.Com06_ForSql(m_Joken.HinKbn4, False) & "' AND")
    End If
    If m_Joken.HinKbn5 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN5 = '" & Com06.Com06_ForSql(m_Joken.HinKbn5, False) & "' AND")
    End If

    ' Restricts the header to the logged-in company. Bodies and masters follow through the
    ' KAISYA_CD join conditions.
    SQL.AppendLine(" H.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    SubMakeSql_GetSir = SQL.ToString
  End Function

  '売上データ
  Public Function SubMakeSql_GetUri() As String
    Dim SQL As StringBuilder = New StringBuilder

    SQL.Length = 0
    SQL.AppendLine("SELECT")
    ' SORT_KEY 2 is shared with both production branches. Within one date, these rows are ordered
    ' among themselves only by DEN_NO and LINE_NO.
    SQL.AppendLine(" 2 AS SORT_KEY,")
    SQL.AppendLine(" '5' AS DATA_TYPE,")
    SQL.AppendLine(" B.SOUKO_CD, ")
    SQL.AppendLine(" B.HIN_CD, ")

    If m_Joken.HinJun = HinNarabi.Cd Then
      '品名順：コード順の場合
      SQL.AppendLine(" '' AS HIN_KM, ")
    Else
      '品名順：カナ順の場合
      SQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
    End If

    If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
      '在庫管理日付設定（0:伝票日付、1:配達日付）=1
      SQL.AppendLine(" (CASE H.HAIT_YMD WHEN '' THEN H.DEN_YMD ELSE H.HAIT_YMD END) AS YMD, ")
    Else
      '在庫管理日付設定（0:伝票日付、1:配達日付）=0
      SQL.AppendLine(" H.DEN_YMD AS YMD, ")
    End If

    SQL.AppendLine(" H.DATA_NO,")
    SQL.AppendLine(" H.DEN_NO,")
    SQL.AppendLine(" H.APPROVAL_FL ,")
    SQL.AppendLine(" B.LINE_NO,")
    SQL.AppendLine(" DN.DENKU_RM,")
    SQL.AppendLine(" TK.TOKSK_RM AS SAKI_NM,")
    ' For cost price, tax-inclusive slips (TAX_PROC_FL 2) have the tax removed: GENTANKA 1100 at
    ' ZEIRIT 10 gives 1100*100/110 = 1000. Other slips report GENTANKA as stored.
    If m_Joken.UriTankaKbn = 0 Then
      '売単価表示の場合
      SQL.AppendLine(" B.TANKA AS TANKA,")
    Else
      '原単価表示の場合
      SQL.AppendLine(" CASE H.TAX_PROC_FL WHEN 2 THEN  ")
      '内税
      SQL.AppendLine(" ( ( B.GENTANKA * 100) / (100 + B.ZEIRIT) ) ")
      SQL.AppendLine(" ELSE B.GENTANKA END AS TANKA,")
    End If
    SQL.AppendLine(" Null AS SIR_SUR,")
    SQL.AppendLine(" B.SUR AS URI_SUR,")
    SQL.AppendLine(" Null AS NYU_SUR,")
    SQL.AppendLine(" Null AS SYU_SUR,")
    SQL.AppendLine(" Null AS ZAN_SUR,")
    SQL.AppendLine(" Null AS SIR_CASE,")
    SQL.AppendLine(" B.CASE_SUR AS URI_CASE,")
    SQL.AppendLine(" Null AS NYU_CASE,")
    SQL.AppendLine(" Null AS SYU_CASE,")
    SQL.AppendLine(" (CASE WHEN B.JYU_NO <> '' THEN B.JYU_NO + '-' + RIGHT('000' + IsNull(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3) ELSE '' END) AS JYU_NO_LINE_NO, ")
    SQL.AppendLine(" B.BIKOU ")

    SQL.AppendLine("FROM ")

    SQL.AppendLine(" D11_URI_HD AS H ")

    SQL.AppendLine(" INNER JOIN D12_URI_BD AS B ON " & _
      " B.DATA_NO = H.DATA_NO AND " & _
      "B.KAISYA_CD = H.KAISYA_CD  ")

    SQL.AppendLine(" INNER JOIN M52_HIN AS HN ON " & _
      " HN.HIN_CD = B.HIN_CD AND " & _
      "HN.KAISYA_CD = B.KAISYA_CD ")

    ' 受注番号・行番号取得用調査JOINを追加
    SQL.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON JB.JDATA_NO = B.JDATA_NO AND JB.JMEI_SEQ = B.JMEI_SEQ AND JB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    SQL.AppendLine(" LEFT OUTER JOIN M51_HIN_BNR AS HNB1 ON")
    SQL.AppendLine(" HNB1.HIN_BNR_KBN = '1' AND")
    SQL.AppendLine(" HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND")
    SQL.AppendLine(" HNB1.KAISYA_CD = HN.KAISYA_CD")

    ' The customer join uses the header's TOKSK_CD. Sales lines without a matching customer row
    ' are dropped.
    SQL.AppendLine(" INNER JOIN M32_TOKSK AS TK ON " & _
      " TK.TOKSK_CD = H.TOKSK_CD AND " & _
      "TK.KAISYA_CD = B.KAISYA_CD ")

    SQL.AppendLine(" INNER JOIN M50_SOUKO AS SO ON " & _
      " SO.SOUKO_CD = B.SOUKO_CD AND " & _
      "SO.KAISYA_CD = B.KAISYA_CD ")

    SQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON " & _
      " DN.ZAIK_FUGO <> 0 AND ")
    SQL.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND " & _
      "DN.KAISYA_CD = B.KAISYA_CD ")

    SQL.AppendLine("WHERE")
    If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
      '在庫管理日付設定（0:伝票日付、1:配達日付）=1
      SQL.AppendLine(" ((H.HAIT_YMD = '' AND " & _
        " (H.DEN_YMD  BETWEEN '" & SqlStr(m_Joken.KikanFr) & "' AND '" & SqlStr(m_Joken.KikanTo) & "')) OR " & _
        "(H.HAIT_YMD <> '' AND (H.HAIT_YMD BETWEEN '" & SqlStr(m_Joken.KikanFr) & "' AND '" & SqlStr(m_Joken.KikanTo) & "'))) AND ")
    Else
      '在庫管理日付設定（0:伝票日付、1:配達日付）=0
      SQL.AppendLine(" (H.DEN_YMD BETWEEN '" & SqlStr(m_Joken.KikanFr) & "' AND '" & SqlStr(m_Joken.KikanTo) & "') AND")
    End If

    ' The same approval gate as purchases, so unapproved sales slips never appear.
    SQL.AppendLine(" H.APPROVAL_FL = 4 AND ")

    If m_Joken.SoukoCd <> "" Then
      SQL.AppendLine(" B.SOUKO_CD = '" & SqlStr(m_Joken.SoukoCd) & "' AND")
    End If

    If m_Joken.SokJigyouCd <> "" Then
      SQL.AppendLine(" SO.JIGYOU_CD = '" & SqlStr(m_Joken.SokJigyouCd) & "' AND")
    End If

    If m_Joken.HinCdFr <> "" Then
      SQL.AppendLine(" B.HIN_CD >= '" & SqlStr(m_Joken.HinCdFr) & "' AND")
    End If
    If m_Joken.HinCdTo <> "" Then
      SQL.AppendLine(" B.HIN_CD <= '" & SqlStr(m_Joken.HinCdTo) & "' AND")
    End If

    ' Each nonempty category field adds one equality test. Filling several fields requires an item
    ' to match all of them.
    If m_Joken.HinKbn1 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN1 = '" & SqlStr(m_Joken.HinKbn1) & "' AND")
    End If
    If m_Joken.HinKbn2 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN2 = '" & SqlStr(m_Joken.HinKbn2) & "' AND")
    End If
    If m_Joken.HinKbn3 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN3 = '" & SqlStr(m_Joken.HinKbn3) & "' AND")
    End If
    If m_Joken.HinKbn4 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN4= '" & SqlStr(m_Joken.HinKbn4) & "' AND")
    End If
    If m_Joken.HinKbn5 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN5 = '" & SqlStr(m_Joken.HinKbn5) & "' AND")
    End If

    SQL.AppendLine(" H.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    SubMakeSql_GetUri = SQL.ToString
  End Function

  '在庫管理（完成品）
  Public Function SubMakeSql_GetPrd_Kansei() As String
    Dim SQL As StringBuilder = New StringBuilder

    SQL.Length = 0
    SQL.AppendLine("SELECT")
    SQL.AppendLine(" 2 AS SORT_KEY,")
    SQL.AppendLine(" 'A10' AS DATA_TYPE,")
    SQL.AppendLine(" H.SOUKO_CD, ")
    ' The finished-item code is renamed HIN_CD so this branch sorts and groups with the others.
    SQL.AppendLine(" H.KANSEIHIN_CD AS HIN_CD, ")

    If m_Joken.HinJun = HinNarabi.Cd Then
      '品名順：コード順の場合
      SQL.AppendLine(" '' AS HIN_KM, ")
    Else
      '品名順：カナ順の場合
      SQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
    End If

    ' Uses the completion date whatever the stock-date setting is; delivery-date mode does not
    ' affect this branch.
    SQL.AppendLine(" H.END_YMD AS YMD, ")
    SQL.AppendLine(" H.DATA_NO,")
    SQL.AppendLine(" H.DEN_NO,")
    ' The header has no approval flag or line number, so constants 4 and 1 fill those columns.
    ' Each finished item then sorts as a single line of its slip.
    SQL.AppendLine(" 4 AS APPROVAL_FL ,")
    SQL.AppendLine(" 1 AS LINE_NO,")
    SQL.AppendLine(" DN.DENKU_RM,")
    ' With no supplier or customer, the warehouse abbreviation is shown as the counterpart name.
    SQL.AppendLine(" SO.SOUKO_RM AS SAKI_NM,")
    SQL.AppendLine(" H.TANKA AS TANKA,")
    SQL.AppendLine(" Null AS SIR_SUR,")
    SQL.AppendLine(" Null AS URI_SUR,")
    SQL.AppendLine(" H.SUR AS NYU_SUR,")
    SQL.AppendLine(" Null AS SYU_SUR,")
    SQL.AppendLine(" Null AS ZAN_SUR,")
    SQL.AppendLine(" Null AS SIR_CASE,")
    SQL.AppendLine(" Null AS URI_CASE,")
    SQL.AppendLine(" Null AS NYU_CASE,")
    SQL.AppendLine(" Null AS SYU_CASE,")
    SQL.AppendLine(" (CASE WHEN H.JYU_NO <> '' THEN H.JYU_NO + '-' + RIGHT('000' + IsNull(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3) ELSE '' END) AS JYU_NO_LINE_NO, ")
    SQL.AppendLine(" '' AS BIKOU ")

    SQL.AppendLine("FROM ")

    SQL.AppendLine(" D61_PRD_HD AS H ")

    ' The header is the driving table here, so the joins compare KAISYA_CD against the global
    ' company code instead of a joined column.
    SQL.AppendLine(" INNER JOIN M52_HIN AS HN ON " & _
      " HN.HIN_CD = H.KANSEIHIN_CD AND " & _
      "HN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    ' 受注番号・行番号取得用調査JOINを追加
    SQL.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON JB.JDATA_NO = H.JDATA_NO AND JB.JMEI_SEQ = H.JMEI_SEQ AND JB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    SQL.AppendLine(" LEFT OUTER JOIN M51_HIN_BNR AS HNB1 ON")
    SQL.AppendLine(" HNB1.HIN_BNR_KBN = '1' AND")
    SQL.AppendLine(" HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND")
    SQL.AppendLine(" HNB1.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    SQL.AppendLine(" INNER JOIN M50_SOUKO AS SO ON " & _
      " SO.SOUKO_CD = H.SOUKO_CD AND " & _
      "SO.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    ' The category is fixed to 'A10' only to fetch its DENKU_RM. There is no ZAIK_FUGO test, and
    ' no row appears if 'A10' is missing from C06_DENKU for this company.
    SQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
    SQL.AppendLine(" DN.DENKU_CD = 'A10' AND " & _
      "DN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    SQL.AppendLine("WHERE")
    ' Only productions in the finished state produce a receipt row. The period test uses END_YMD.
    SQL.AppendLine(" H.PRD_STATE = " & FKDef.genmPrdState.Finish & " AND ")

    SQL.AppendLine(" (H.END_YMD BETWEEN '" & SqlStr(m_Joken.KikanFr) & "' AND '" & SqlStr(m_Joken.KikanTo) & "') AND")

    If m_Joken.SoukoCd <> "" Then
      SQL.AppendLine(" H.SOUKO_CD = '" & SqlStr(m_Joken.SoukoCd) & "' AND")
    End If

    If m_Joken.SokJigyouCd <> "" Then
      SQL.AppendLine(" SO.JIGYOU_CD = '" & SqlStr(m_Joken.SokJigyouCd) & "' AND")
    End If

    If m_Joken.HinCdFr <> "" Then
      SQL.AppendLine(" H.KANSEIHIN_CD >= '" & SqlStr(m_Joken.HinCdFr) & "' AND")
    End If
    If m_Joken.HinCdTo <> "" Then
      SQL.AppendLine(" H.KANSEIHIN_CD <= '" & SqlStr(m_Joken.HinCdTo) & "' AND")
    End If

    If m_Joken.HinKbn1 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN1 = '" & SqlStr(m_Joken.HinKbn1) & "' AND")
    End If
    If m_Joken.HinKbn2 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN2 = '" & SqlStr(m_Joken.HinKbn2) & "' AND")
    End If
    If m_Joken.HinKbn3 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN3 = '" & SqlStr(m_Joken.HinKbn3) & "' AND")
    End If
    If m_Joken.HinKbn4 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN4= '" & SqlStr(m_Joken.HinKbn4) & "' AND")
    End If
    If m_Joken.HinKbn5 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN5 = '" & SqlStr(m_Joken.HinKbn5) & "' AND")
    End If

    SQL.AppendLine(" H.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    SubMakeSql_GetPrd_Kansei = SQL.ToString
  End Function

  '部品使用
  Public Function SubMakeSql_GetPrd_Buhin() As String
    Dim SQL As StringBuilder = New StringBuilder

    SQL.Length = 0
    SQL.AppendLine("SELECT")
    SQL.AppendLine(" 2 AS SORT_KEY,")
    SQL.AppendLine(" 'A11' AS DATA_TYPE,")
    SQL.AppendLine(" B.SOUKO_CD, ")
    SQL.AppendLine(" B.HIN_CD, ")

    If m_Joken.HinJun = HinNarabi.Cd Then
      '品名順：コード順の場合
      SQL.AppendLine(" '' AS HIN_KM, ")
    Else
      '品名順：カナ順の場合
      SQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
    End If

    ' Parts count as used on START_YMD, so a production started in the period contributes parts
    ' even if it finishes later.
    SQL.AppendLine(" H.START_YMD AS YMD, ")
    SQL.AppendLine(" H.DATA_NO,")
    SQL.AppendLine(" H.DEN_NO,")
    SQL.AppendLine(" 4 AS APPROVAL_FL ,")
    SQL.AppendLine(" B.LINE_NO,")
    SQL.AppendLine(" DN.DENKU_RM,")
    SQL.AppendLine(" SO.SOUKO_RM AS SAKI_NM,")
    SQL.AppendLine(" B.TANKA AS TANKA,")
    SQL.AppendLine(" Null AS SIR_SUR,")
    SQL.AppendLine(" Null AS URI_SUR,")
    SQL.AppendLine(" Null AS NYU_SUR,")
    SQL.AppendLine(" B.SUR AS SYU_SUR,")
    SQL.AppendLine(" Null AS ZAN_SUR,")
    SQL.AppendLine(" Null AS SIR_CASE,")
    SQL.AppendLine(" Null AS URI_CASE,")
    SQL.AppendLine(" Null AS NYU_CASE,")
    SQL.AppendLine(" Null AS SYU_CASE,")
    SQL.AppendLine(" (CASE WHEN B.JYU_NO <> '' THEN B.JYU_NO + '-' + RIGHT('000' + IsNull(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3) ELSE '' END) AS JYU_NO_LINE_NO, ")
    SQL.AppendLine(" B.BIKOU ")

    SQL.AppendLine("FROM ")

    SQL.AppendLine(" D61_PRD_HD AS H ")

    ' The body join has no header KAISYA_CD link; it relies on the body's company code matching
    ' the global one.
    SQL.AppendLine(" INNER JOIN D62_PRD_BD AS B ON " & _
      " B.DATA_NO = H.DATA_NO AND " & _
      "B.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    SQL.AppendLine(" INNER JOIN M52_HIN AS HN ON " & _
      " HN.HIN_CD = B.HIN_CD AND " & _
      "HN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    ' 受注番号・行番号取得用調査JOINを追加
    SQL.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON JB.JDATA_NO = B.JDATA_NO AND JB.JMEI_SEQ = B.JMEI_SEQ AND JB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    SQL.AppendLine(" LEFT OUTER JOIN M51_HIN_BNR AS HNB1 ON")
    SQL.AppendLine(" HNB1.HIN_BNR_KBN = '1' AND")
    SQL.AppendLine(" HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND")
    SQL.AppendLine(" HNB1.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    SQL.AppendLine(" INNER JOIN M50_SOUKO AS SO ON " & _
      " SO.SOUKO_CD = B.SOUKO_CD AND " & _
      "SO.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    SQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON " & _
      " DN.ZAIK_FUGO <> 0 AND ")
    SQL.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND " & _
      "DN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    SQL.AppendLine("WHERE")

    ' Any state at or beyond Start qualifies, which includes finished productions. Their parts
    ' stay listed once the finished item is also received.
    SQL.AppendLine(" H.PRD_STATE >= " & FKDef.genmPrdState.Start & " AND ")

    SQL.AppendLine(" (H.START_YMD BETWEEN '" & SqlStr(m_Joken.KikanFr) & "' AND '" & SqlStr(m_Joken.KikanTo) & "') AND")

    If m_Joken.SoukoCd <> "" Then
      SQL.AppendLine(" B.SOUKO_CD = '" & SqlStr(m_Joken.SoukoCd) & "' AND")
    End If

    If m_Joken.SokJigyouCd <> "" Then
      SQL.AppendLine(" SO.JIGYOU_CD = '" & SqlStr(m_Joken.SokJigyouCd) & "' AND")
    End If

    If m_Joken.HinCdFr <> "" Then
      SQL.AppendLine(" B.HIN_CD >= '" & SqlStr(m_Joken.HinCdFr) & "' AND")
    End If
    If m_Joken.HinCdTo <> "" Then
      SQL.AppendLine(" B.HIN_CD <= '" & SqlStr(m_Joken.HinCdTo) & "' AND")
    End If

    If m_Joken.HinKbn1 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN1 = '" & SqlStr(m_Joken.HinKbn1) & "' AND")
    End If
    If m_Joken.HinKbn2 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN2 = '" & SqlStr(m_Joken.HinKbn2) & "' AND")
    End If
    If m_Joken.HinKbn3 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN3 = '" & SqlStr(m_Joken.HinKbn3) & "' AND")
    End If
    If m_Joken.HinKbn4 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN4= '" & SqlStr(m_Joken.HinKbn4) & "' AND")
    End If
    If m_Joken.HinKbn5 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN5 = '" & SqlStr(m_Joken.HinKbn5) & "' AND")
    End If

    SQL.AppendLine(" H.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    SubMakeSql_GetPrd_Buhin = SQL.ToString
  End Function

  '入出庫処理データ（入庫）
  Public Function SubMakeSql_GetNsk_Nyuko() As String
    Dim SQL As StringBuilder = New StringBuilder

    SQL.Length = 0
    SQL.AppendLine("SELECT")
    SQL.AppendLine(" 3 AS SORT_KEY,")
    SQL.AppendLine(" '711' AS DATA_TYPE,")
    ' Named NYUSOUKO_CD here, but it appears as SOUKO_CD in the combined result because the first
    ' SELECT sets the names.
    SQL.AppendLine(" H.NYUSOUKO_CD, ")
    SQL.AppendLine(" B.HIN_CD, ")

    If m_Joken.HinJun = HinNarabi.Cd Then
      '品名順：コード順の場合
      SQL.AppendLine(" '' AS HIN_KM, ")
    Else
      '品名順：カナ順の場合
      SQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
    End If

    SQL.AppendLine(" H.DEN_YMD AS YMD, ")
    SQL.AppendLine(" H.DATA_NO,")
    SQL.AppendLine(" H.DEN_NO,")
    SQL.AppendLine(" 4 AS APPROVAL_FL ,")
    SQL.AppendLine(" B.LINE_NO,")

    SQL.AppendLine(" DN.DENKU_RM,")
    ' A transfer (710) shows the source warehouse, e.g. '（' + name + 'から入庫）'. A missing source
    ' master gives an empty name instead of Null. All other receipts show '（入庫）'.
    SQL.AppendLine(" (CASE B.DENKU_CD " & _
                         " WHEN '710' THEN '（' + IsNull(SO_SYU.SOUKO_RM, '') +'から入庫）' " & _
                         " ELSE '（入庫）' " & _
                         "END) AS SAKI_NM, ")

    SQL.AppendLine(" B.TANKA AS TANKA,")
    SQL.AppendLine(" Null AS SIR_SUR,")
    SQL.AppendLine(" Null AS URI_SUR,")
    SQL.AppendLine(" B.SUR AS NYU_SUR,")
    SQL.AppendLine(" Null AS SYU_SUR,")
    SQL.AppendLine(" Null AS ZAN_SUR,")
    SQL.AppendLine(" Null AS SIR_CASE,")
    SQL.AppendLine(" Null AS URI_CASE,")
    SQL.AppendLine(" B.CASE_SUR AS NYU_CASE,")
    SQL.AppendLine(" Null AS SYU_CASE,")
    ' No order reference is built for receipts; the column is a constant '' so the UNION still
    ' lines up.
    SQL.AppendLine(" '' AS JYU_NO_LINE_NO,")
    SQL.AppendLine(" B.BIKOU ")

    SQL.AppendLine("FROM ")

    SQL.AppendLine(" D41_NYUSYU_HD AS H ")

    SQL.AppendLine(" INNER JOIN D42_NYUSYU_BD AS B ON " & _
      " B.DATA_NO = H.DATA_NO AND " & _
      "B.KAISYA_CD = H.KAISYA_CD  ")

    SQL.AppendLine(" INNER JOIN M52_HIN AS HN ON " & _
      " HN.HIN_CD = B.HIN_CD AND " & _
      "HN.KAISYA_CD = B.KAISYA_CD ")

    SQL.AppendLine(" LEFT OUTER JOIN M51_HIN_BNR AS HNB1 ON")
    SQL.AppendLine(" HNB1.HIN_BNR_KBN = '1' AND")
    SQL.AppendLine(" HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND")
    SQL.AppendLine(" HNB1.KAISYA_CD = HN.KAISYA_CD")

    SQL.AppendLine(" INNER JOIN M50_SOUKO AS SO ON " & _
      " SO.SOUKO_CD = H.NYUSOUKO_CD AND " & _
      "SO.KAISYA_CD = H.KAISYA_CD ")

    ' LEFT JOIN so a transfer whose source warehouse has no master row is still listed.
    SQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO_SYU ON " & _
      " SO_SYU.SOUKO_CD = H.SYUSOUKO_CD AND " & _
      "SO_SYU.KAISYA_CD = H.KAISYA_CD ")

    SQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON " & _
      " DN.ZAIK_FUGO <> 0 AND ")
    SQL.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND " & _
      "DN.KAISYA_CD = B.KAISYA_CD ")

    SQL.AppendLine("WHERE")
    ' Limits the slip lines to receipt categories. Filters below apply to the receiving warehouse.
    SQL.AppendLine(" (B.DENKU_CD= '710' OR ")
    SQL.AppendLine("  B.DENKU_CD= '711') AND ")
    SQL.AppendLine(" (H.DEN_YMD BETWEEN '" & SqlStr(m_Joken.KikanFr) & "' AND '" & SqlStr(m_Joken.KikanTo) & "') AND")

    If m_Joken.SoukoCd <> "" Then
      SQL.AppendLine(" H.NYUSOUKO_CD = '" & SqlStr(m_Joken.SoukoCd) & "' AND")
    End If

    If m_Joken.SokJigyouCd <> "" Then
      SQL.AppendLine(" SO.JIGYOU_CD = '" & SqlStr(m_Joken.SokJigyouCd) & "' AND")
    End If

    If m_Joken.HinCdFr <> "" Then
      SQL.AppendLine(" B.HIN_CD >= '" & SqlStr(m_Joken.HinCdFr) & "' AND")
    End If
    If m_Joken.HinCdTo <> "" Then
      SQL.AppendLine(" B.HIN_CD <= '" & SqlStr(m_Joken.HinCdTo) & "' AND")
    End If

    If m_Joken.HinKbn1 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN1 = '" & SqlStr(m_Joken.HinKbn1) & "' AND")
    End If
    If m_Joken.HinKbn2 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN2 = '" & SqlStr(m_Joken.HinKbn2) & "' AND")
    End If
    If m_Joken.HinKbn3 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN3 = '" & SqlStr(m_Joken.HinKbn3) & "' AND")
    End If
    If m_Joken.HinKbn4 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN4= '" & SqlStr(m_Joken.HinKbn4) & "' AND")
    End If
    If m_Joken.HinKbn5 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN5 = '" & SqlStr(m_Joken.HinKbn5) & "' AND")
    End If

    SQL.AppendLine(" H.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    SubMakeSql_GetNsk_Nyuko = SQL.ToString
  End Function

  '入出庫処理データ（出庫）
  Public Function SubMakeSql_GetNsk_Syuko() As String
    Dim SQL As StringBuilder = New StringBuilder

    SQL.Length = 0
    SQL.AppendLine("SELECT")
    SQL.AppendLine(" 4 AS SORT_KEY,")
    SQL.AppendLine(" '712' AS DATA_TYPE,")
    SQL.AppendLine(" H.SYUSOUKO_CD, ")
    SQL.AppendLine(" B.HIN_CD, ")

    If m_Joken.HinJun = HinNarabi.Cd Then
      '品名順：コード順の場合
      SQL.AppendLine(" '' AS HIN_KM, ")
    Else
      '品名順：カナ順の場合
      SQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
    End If

    SQL.AppendLine(" H.DEN_YMD AS YMD, ")
    SQL.AppendLine(" H.DATA_NO,")
    SQL.AppendLine(" H.DEN_NO,")
    SQL.AppendLine(" 4 AS APPROVAL_FL ,")
    SQL.AppendLine(" B.LINE_NO,")
    SQL.AppendLine(" DN.DENKU_RM,")

    ' Because the WHERE admits only 710, 712 and 713, the ELSE label '（棚卸差異）' is reached only by
    ' 713 lines.
    SQL.AppendLine(" (CASE B.DENKU_CD " & _
                         " WHEN '710' THEN '（' + IsNull(SO_NYU.SOUKO_RM,'') +'へ出庫）' " & _
                         " WHEN '712' THEN '（出庫）' " & _
                         " ELSE '（棚卸差異）' " & _
                         "END) AS SAKI_NM, ")

    SQL.AppendLine(" B.TANKA AS TANKA,")
    SQL.AppendLine(" Null AS SIR_SUR,")
    SQL.AppendLine(" Null AS URI_SUR,")
    SQL.AppendLine(" Null AS NYU_SUR,")
    SQL.AppendLine(" B.SUR AS SYU_SUR, ")
    SQL.AppendLine(" Null AS ZAN_SUR,")
    SQL.AppendLine(" Null AS SIR_CASE,")
    SQL.AppendLine(" Null AS URI_CASE,")
    SQL.AppendLine(" Null AS NYU_CASE,")
    SQL.AppendLine(" B.CASE_SUR AS SYU_CASE, ")
    SQL.AppendLine(" (CASE WHEN B.JYU_NO <> '' THEN B.JYU_NO + '-' + RIGHT('000' + IsNull(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3) ELSE '' END) AS JYU_NO_LINE_NO, ")
    SQL.AppendLine(" B.BIKOU ")

    SQL.AppendLine("FROM ")

    SQL.AppendLine(" D41_NYUSYU_HD AS H ")

    SQL.AppendLine(" INNER JOIN D42_NYUSYU_BD AS B ON " & _
      " B.DATA_NO = H.DATA_NO AND " & _
      "B.KAISYA_CD = H.KAISYA_CD  ")

    SQL.AppendLine(" INNER JOIN M52_HIN AS HN ON " & _
      " HN.HIN_CD = B.HIN_CD AND " & _
      "HN.KAISYA_CD = B.KAISYA_CD ")

    ' 受注番号・行番号取得用調査JOINを追加
    SQL.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON JB.JDATA_NO = B.JDATA_NO AND JB.JMEI_SEQ = B.JMEI_SEQ AND JB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    SQL.AppendLine(" LEFT OUTER JOIN M51_HIN_BNR AS HNB1 ON")
    SQL.AppendLine(" HNB1.HIN_BNR_KBN = '1' AND")
    SQL.AppendLine(" HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND")
    SQL.AppendLine(" HNB1.KAISYA_CD = HN.KAISYA_CD")

    SQL.AppendLine(" INNER JOIN M50_SOUKO AS SO ON " & _
      " SO.SOUKO_CD = H.SYUSOUKO_CD AND " & _
      "SO.KAISYA_CD = B.KAISYA_CD ")

    ' LEFT JOIN to the destination warehouse, used only for the transfer label; a missing master
    ' yields an empty name.
    SQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO_NYU ON " & _
      " SO_NYU.SOUKO_CD = H.NYUSOUKO_CD AND " & _
      "SO_NYU.KAISYA_CD = H.KAISYA_CD ")

    SQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON " & _
      " DN.ZAIK_FUGO <> 0 AND ")
    SQL.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND " & _
      "DN.KAISYA_CD = B.KAISYA_CD ")

    SQL.AppendLine("WHERE")
    ' Unlike receipts, this branch also admits 713. The warehouse filter below tests the issuing
    ' warehouse.
    SQL.AppendLine(" (B.DENKU_CD= '710' OR ")
    SQL.AppendLine("  B.DENKU_CD= '712' OR ")
    SQL.AppendLine("  B.DENKU_CD= '713') AND ")
    SQL.AppendLine(" (H.DEN_YMD BETWEEN '" & SqlStr(m_Joken.KikanFr) & "' AND '" & SqlStr(m_Joken.KikanTo) & "') AND")

    If m_Joken.SoukoCd <> "" Then
      SQL.AppendLine(" H.SYUSOUKO_CD = '" & SqlStr(m_Joken.SoukoCd) & "' AND")
    End If

    If m_Joken.SokJigyouCd <> "" Then
      SQL.AppendLine(" SO.JIGYOU_CD = '" & SqlStr(m_Joken.SokJigyouCd) & "' AND")
    End If

    If m_Joken.HinCdFr <> "" Then
      SQL.AppendLine(" B.HIN_CD >= '" & SqlStr(m_Joken.HinCdFr) & "' AND")
    End If
    If m_Joken.HinCdTo <> "" Then
      SQL.AppendLine(" B.HIN_CD <= '" & SqlStr(m_Joken.HinCdTo) & "' AND")
    End If

    If m_Joken.HinKbn1 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN1 = '" & SqlStr(m_Joken.HinKbn1) & "' AND")
    End If
    If m_Joken.HinKbn2 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN2 = '" & SqlStr(m_Joken.HinKbn2) & "' AND")
    End If
    If m_Joken.HinKbn3 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN3 = '" & SqlStr(m_Joken.HinKbn3) & "' AND")
    End If
    If m_Joken.HinKbn4 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN4= '" & SqlStr(m_Joken.HinKbn4) & "' AND")
    End If
    If m_Joken.HinKbn5 <> "" Then
      SQL.AppendLine(" HN.HIN_KBN5 = '" & SqlStr(m_Joken.HinKbn5) & "' AND")
    End If

    SQL.AppendLine(" H.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    SubMakeSql_GetNsk_Syuko = SQL.ToString
  End Function

  '残高情報の取得
  Public Function GetZandaka(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
    Dim SQL As StringBuilder = New StringBuilder
    GetZandaka = -255

    Try
      PO_ErrMsg = ""

      SQL.Length = 0

      SQL.Length = 0
      SQL.AppendLine("SELECT ")
      SQL.AppendLine(" ZAN.SOUKO_CD, ZAN.HIN_CD, ")

      If m_Joken.HinJun = HinNarabi.Cd Then
        '品名順：コード順の場合
        SQL.AppendLine(" '' AS HIN_KM, ")
      Else
        '品名順：カナ順の場合
        SQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
      End If

      ' The item's second name is exposed under the alias KIKAKU.
      SQL.AppendLine(" SO.SOUKO_RM, HN.HIN_NM, HN.HIN_RM, HN.HIN_NM2 AS KIKAKU, ")

      SQL.AppendLine(" ZAN.ST_KAZN_YMD, ")
      ' The opening balance is the base quantity plus movements after ST_KAZN_YMD and before
      ' KikanFr; the closing balance adds movements through KikanTo instead. Example: base 100, 20
      ' moved before the period and 5 within it: B.SUR = 20 and C.SUR = 25, so START is 120 and
      ' END is 125.
      SQL.AppendLine(" (ZAN.ST_KAZN_SUR + IsNull(B.SUR, 0)) AS START_ZAN_SUR, ")
      SQL.AppendLine(" (ZAN.ST_KAZN_JUR + IsNull(B.JUR, 0)) AS START_ZAN_JUR, ")
      SQL.AppendLine(" (ZAN.ST_KAZN_SUR + IsNull(C.SUR, 0)) AS END_ZAN_SUR, ")
      SQL.AppendLine(" (ZAN.ST_KAZN_JUR + IsNull(C.JUR, 0)) AS END_ZAN_JUR, ")

      ' The two raw totals are returned as well. IsNull turns "no movements" into 0 so the sums
      ' above never become Null.
      SQL.AppendLine(" IsNull(B.SUR, 0) AS RUI_SUR_FR, ")
      SQL.AppendLine(" IsNull(B.JUR, 0) AS RUI_JUR_FR, ")
      SQL.AppendLine(" IsNull(C.SUR, 0) AS RUI_SUR_TO, ")
      SQL.AppendLine(" IsNull(C.JUR, 0) AS RUI_JUR_TO ")

      SQL.AppendLine("FROM")

      ' M53 drives the query, so only warehouse/item pairs with a stock record get a balance row,
      ' even when they have ledger movements.
      SQL.AppendLine(" M53_SOUKO_HIN AS ZAN ")

      SQL.AppendLine(" INNER JOIN M50_SOUKO AS SO ON " & _
        " SO.SOUKO_CD = ZAN.SOUKO_CD AND " & _
        "SO.KAISYA_CD = ZAN.KAISYA_CD ")

      SQL.AppendLine(" INNER JOIN M52_HIN AS HN ON " & _
        " HN.HIN_CD = ZAN.HIN_CD AND " & _
        "HN.KAISYA_CD = ZAN.KAISYA_CD ")

      SQL.AppendLine(" LEFT OUTER JOIN M51_HIN_BNR AS HNB1 ON")
      SQL.AppendLine(" HNB1.HIN_BNR_KBN = '1' AND")
      SQL.AppendLine(" HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND")
      SQL.AppendLine(" HNB1.KAISYA_CD = HN.KAISYA_CD")

      ' SubMakeSql_Rui(False) totals movements before the period start. The LEFT JOIN keeps items
      ' with no such movements.
      SQL.AppendLine(" LEFT JOIN (" & SubMakeSql_Rui(False) & ") AS B ON " & _
        "B.SOUKO_CD = ZAN.SOUKO_CD AND " & _
        "B.HIN_CD = ZAN.HIN_CD ")

      ' SubMakeSql_Rui(True) totals movements up to and including the period end, so C always
      ' covers B's range plus the period.
      SQL.AppendLine(" LEFT JOIN (" & SubMakeSql_Rui(True) & ") AS C ON " & _
        "C.SOUKO_CD = ZAN.SOUKO_CD AND " & _
        "C.HIN_CD = ZAN.HIN_CD ")

      SQL.AppendLine("WHERE")
      If m_Joken.SoukoCd <> "" Then
        SQL.AppendLine(" ZAN.SOUKO_CD = '" & SqlStr(m_Joken.SoukoCd) & "' AND")
      End If

      If m_Joken.SokJigyouCd <> "" Then
        SQL.AppendLine(" SO.JIGYOU_CD = '" & SqlStr(m_Joken.SokJigyouCd) & "' AND")
      End If

      If m_Joken.HinCdFr <> "" Then
        SQL.AppendLine(" ZAN.HIN_CD >= '" & SqlStr(m_Joken.HinCdFr) & "' AND")
      End If
      If m_Joken.HinCdTo <> "" Then
        SQL.AppendLine(" ZAN.HIN_CD <= '" & SqlStr(m_Joken.HinCdTo) & "' AND")
      End If

      If m_Joken.HinKbn1 <> "" Then
        SQL.AppendLine(" HN.HIN_KBN1 = '" & SqlStr(m_Joken.HinKbn1) & "' AND")
      End If
      If m_Joken.HinKbn2 <> "" Then
        SQL.AppendLine(" HN.HIN_KBN2 = '" & SqlStr(m_Joken.HinKbn2) & "' AND")
      End If
      If m_Joken.HinKbn3 <> "" Then
        SQL.AppendLine(" HN.HIN_KBN3 = '" & SqlStr(m_Joken.HinKbn3) & "' AND")
      End If
      If m_Joken.HinKbn4 <> "" Then
        SQL.AppendLine(" HN.HIN_KBN4= '" & SqlStr(m_Joken.HinKbn4) & "' AND")
      End If
      If m_Joken.HinKbn5 <> "" Then
        SQL.AppendLine(" HN.HIN_KBN5 = '" & SqlStr(m_Joken.HinKbn5) & "' AND")
      End If

      ' This condition closes the optional AND chain. The ORDER BY then sorts by warehouse and
      ' then item code or kana, matching GetData's grouping.
      SQL.AppendLine(" ZAN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")


      'ソート順
      If m_Joken.HinJun = HinNarabi.Cd Then
        '品名順：コード順の場合
        SQL.AppendLine("ORDER BY ZAN.SOUKO_CD, ZAN.HIN_CD ")
      Else
        '品名順：カナ順の場合
        SQL.AppendLine("ORDER BY ZAN.SOUKO_CD, HN.HIN_KM ")
      End If

      ' A negative adapter result is reported as a balance-read failure, and the function returns
      ' -255.
      If FK01.gcnnMain.ExecuteAdapter(SQL.ToString, PO_ds, "") < 0 Then
        PO_ErrMsg = "残高の取得に失敗しました"
        Exit Function
      End If

      GetZandaka = 0
    Catch ex As Exception
      Dim frame As StackFrame = (New StackTrace()).GetFrame(0) 'メソッドの呼び出し元情報
      PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & frame.GetMethod.ReflectedType.ToString & vbCrLf & frame.GetMethod.Name
    End Try
  End Function

  '累計のサブを作成
  Public Function SubMakeSql_Rui(ByVal PI_GetTo As Boolean) As String
    Dim SQL As StringBuilder = New StringBuilder

    SQL.Length = 0
    SQL.AppendLine(" SELECT ")
    SQL.AppendLine(" ZAN.SOUKO_CD, ")
    SQL.AppendLine(" ZAN.HIN_CD, ")
    ' Totals are summed as stored. GetZandaka adds them directly to the base quantity.
    SQL.AppendLine(" SUM(RUI.SUR) AS SUR, ")
    SQL.AppendLine(" SUM(RUI.JUR) AS JUR ")

    SQL.AppendLine("FROM")

    SQL.AppendLine(" M53_SOUKO_HIN AS ZAN ")

    ' All date, warehouse and item conditions sit in this ON clause, so each R31 row is tied to
    ' the M53 row whose base date it follows.
    SQL.AppendLine(" INNER JOIN R31_SOUKO_HIN AS RUI ON ")
    ' Example for KikanFr 20240401 and base date 20240315: movements from 20240316 to 20240331
    ' count, and a movement on 20240401 does not.
    If PI_GetTo = False Then
      ' Only the slip-date setting compares DEN_YMD; any other setting uses INOUT_YMD.
      If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.DenYmd Then
        'デフォルトの在庫管理日付は伝票日付
        SQL.AppendLine("RUI.DEN_YMD > ZAN.ST_KAZN_YMD AND ")
        SQL.AppendLine("RUI.DEN_YMD < '" & SqlStr(m_Joken.KikanFr) & "' AND ")
      Else
        SQL.AppendLine("RUI.INOUT_YMD > ZAN.ST_KAZN_YMD AND ")
        SQL.AppendLine("RUI.INOUT_YMD < '" & SqlStr(m_Joken.KikanFr) & "' AND ")
      End If
      SQL.AppendLine("RUI.SOUKO_CD = ZAN.SOUKO_CD AND ")
      SQL.AppendLine("RUI.HIN_CD = ZAN.HIN_CD AND ")
    Else
      ' Example for KikanTo 20240430 and base date 20240315: movements from 20240316 to 20240430
      ' inclusive count.
      If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.DenYmd Then
        'デフォルトの在庫管理日付は伝票日付
        SQL.AppendLine("RUI.DEN_YMD > ZAN.ST_KAZN_YMD AND ")
        SQL.AppendLine("RUI.DEN_YMD <= '" & SqlStr(m_Joken.KikanTo) & "' AND ")
      Else
        SQL.AppendLine("RUI.INOUT_YMD > ZAN.ST_KAZN_YMD AND ")
        SQL.AppendLine("RUI.INOUT_YMD <= '" & SqlStr(m_Joken.KikanTo) & "' AND ")
      End If
      SQL.AppendLine("RUI.SOUKO_CD = ZAN.SOUKO_CD AND ")
      SQL.AppendLine("RUI.HIN_CD = ZAN.HIN_CD AND ")
    End If
    ' Ends the ON clause with the company test on R31, so this line must follow whichever branch
    ' ran.
    SQL.AppendLine(" RUI.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    ' Only stock-affecting categories are totaled, the same gate the ledger branches apply, so
    ' balances and listed movements use the same category set.
    SQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON " & _
      " DN.ZAIK_FUGO <> " & 0 & " AND ")
    SQL.AppendLine(" DN.DENKU_CD = RUI.DENKU_CD AND " & _
      "DN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    SQL.AppendLine("WHERE")
    SQL.AppendLine(" ZAN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

    ' Grouping by warehouse and item gives at most one row per pair, so the LEFT JOINs in
    ' GetZandaka cannot multiply M53 rows.
    SQL.AppendLine("GROUP BY ZAN.SOUKO_CD, ZAN.HIN_CD")

    SubMakeSql_Rui = SQL.ToString
  End Function

  'SQL文字列リテラル用に引用符をエスケープ
  Private Function SqlStr(ByVal value As String) As String
    If value Is Nothing Then
      Return value
    End If
    Return value.Replace("'", "''")
  End Function

End Module
