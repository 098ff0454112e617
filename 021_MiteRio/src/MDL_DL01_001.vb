''' <summary>
''' 見積書の印字条件（詳細設定 FRM_DL01_002 が表示・保存する）と、共有設定の運用情報（PG "DL01"）への読み書き。
''' </summary>
Module MDL_DL01_001

    ''' <summary>数量・単価　小数点0印字</summary>
    Enum enmInjiDecimalZero
        ''' <summary>
        ''' Nasi, Zero and Space are 0, 1 and 2, and these integers are what the operating info
        ''' stores, so reordering the members changes what stored values mean.
        ''' </summary>
        Nasi        '右詰
        Zero        '0印字
        Space       'スペース
    End Enum

    ''' <summary>伝票マーク</summary>
    Enum enmMark
        All         'すべて
        MarkOn      'Onのみ
        MarkOff     'Offのみ
    End Enum

    ''' <summary>条件</summary>
    Structure Joken
        Public Annai As String                          '案内文
        Public SurInjiDecZero As enmInjiDecimalZero     '数量・小数点0印字
        Public TankaInjiDecZero As enmInjiDecimalZero   '単価・小数点0印字
        Public InjiHinCd As Boolean                     '品コード
        Public InjiHinNm2 As Boolean                    '品名２
        Public injiKubunKisai As Boolean                '区分記載
        Public injiTaxInvoiceNo As Boolean              '登録番号
        ''' <summary>
        ''' The extraction fields from here on are never read from or written to the operating info.
        ''' Initialize only resets them.
        ''' </summary>
        Public MitYmdFr As String                       '見積日
        Public MitYmdTo As String                       '見積日
        Public TokskNm_Like As String                   '得意先名
        Public JigyouCd As String                       '事業所
        Public BukaCd As String                         '部課
        Public TanCd As String                          '担当者
        Public Tekiyou_Like As String                   '摘要
        Public HinCd As String                          '品コード
        Public HinNm_Like As String                     '品名
        Public Kenmei_Like As String                    '件名
        Public Bikou_Like As String                     '明細備考
        Public Mark As enmMark                          'マーク
        Public Inpman As String                         '入力者
        Public SortTokskCd As Boolean                   '得意先コード順
        Public SokudenPreviewOn As Boolean              '即伝時にプレビュー

        ''' <summary>初期化（共有設定は運用情報から）</summary>
        Public Sub Initialize()
            ' The print defaults are set before ReadUnyo_Kyoyu, so a stored value overrides its
            ' default and a missing key keeps it.
            Annai = ""
            SurInjiDecZero = enmInjiDecimalZero.Space
            TankaInjiDecZero = enmInjiDecimalZero.Space
            InjiHinCd = True
            InjiHinNm2 = True
            injiKubunKisai = True
            injiTaxInvoiceNo = True

            ' ReadUnyo_Kyoyu fills m_Joken, not this instance. The stored values reach this
            ' instance only when Initialize is called on m_Joken itself, as FRM_DL01_001 does.
            ReadUnyo_Kyoyu()                        '運用条件の共通項目
            MitYmdFr = ""
            MitYmdTo = ""
            TokskNm_Like = ""
            JigyouCd = ""
            BukaCd = ""
            TanCd = ""
            Tekiyou_Like = ""
            HinCd = ""
            HinNm_Like = ""
            Kenmei_Like = ""
            Bikou_Like = ""
            Mark = enmMark.All
            Inpman = ""
            SortTokskCd = False
            SokudenPreviewOn = True
        End Sub

    End Structure

    ''' <summary>運用情報（DL01の共通項目）を印字条件に読む。無い項目は初期値のまま</summary>
    Sub ReadUnyo_Kyoyu()
        Dim strMsg As String = ""
        Dim v As String = ""

        ' Annai takes v without any check, unlike the numeric and flag keys below. The return
        ' value and strMsg are not examined for any key.
        FK01_GetUnyoInfoOne(C_PG_ID, "", "ANNAI", v, strMsg)
        m_Joken.Annai = v
        ' v is cleared before each read so that the IsNumeric test sees only this key's result.
        v = ""
        FK01_GetUnyoInfoOne(C_PG_ID, "", "SUR_INJI_DEC_ZERO", v, strMsg)
        ' A stored "1" gives Zero. An empty or non-numeric value leaves the Space default.
        If IsNumeric(v) Then m_Joken.SurInjiDecZero = CType(CInt(v), enmInjiDecimalZero)
        v = ""
        FK01_GetUnyoInfoOne(C_PG_ID, "", "TANKA_INJI_DEC_ZERO", v, strMsg)
        If IsNumeric(v) Then m_Joken.TankaInjiDecZero = CType(CInt(v), enmInjiDecimalZero)
        ' Each flag's current value is passed in as its default.
        m_Joken.InjiHinCd = ReadFlag("INJI_HIN_CD", m_Joken.InjiHinCd)
        m_Joken.InjiHinNm2 = ReadFlag("INJI_HIN_NM2", m_Joken.InjiHinNm2)
        m_Joken.injiKubunKisai = ReadFlag("INJI_KUBUN_KISAI", m_Joken.injiKubunKisai)
        m_Joken.injiTaxInvoiceNo = ReadFlag("INJI_TAX_INVOICE_NO", m_Joken.injiTaxInvoiceNo)
    End Sub

    Private Function ReadFlag(ByVal PI_Key As String, ByVal PI_Default As Boolean) As Boolean
        Dim strMsg As String = ""
        Dim v As String = ""
        FK01_GetUnyoInfoOne(C_PG_ID, "", PI_Key, v, strMsg)
        ' An empty value keeps the default, "1" gives True, and any other value, including "0",
        ' gives False.
        If v = "" Then Return PI_Default
        Return v = "1"
    End Function

    ''' <summary>印字条件の共通項目を運用情報（DL01）へ書く</summary>
    Sub WriteUnyo_Kyoyu()
        Dim strMsg As String = ""
        ' These writes store the same forms that ReadUnyo_Kyoyu and ReadFlag parse: the enum's
        ' integer, so Space becomes "2", and "1" or "0" for each flag.
        FK01_WriteUnyoInfo(C_PG_ID, "", "ANNAI", m_Joken.Annai, strMsg, True, True, "", "", "")
        FK01_WriteUnyoInfo(C_PG_ID, "", "SUR_INJI_DEC_ZERO", CInt(m_Joken.SurInjiDecZero).ToString, strMsg, True, True, "", "", "")
        FK01_WriteUnyoInfo(C_PG_ID, "", "TANKA_INJI_DEC_ZERO", CInt(m_Joken.TankaInjiDecZero).ToString, strMsg, True, True, "", "", "")
        FK01_WriteUnyoInfo(C_PG_ID, "", "INJI_HIN_CD", If(m_Joken.InjiHinCd, "1", "0"), strMsg, True, True, "", "", "")
        FK01_WriteUnyoInfo(C_PG_ID, "", "INJI_HIN_NM2", If(m_Joken.InjiHinNm2, "1", "0"), strMsg, True, True, "", "", "")
        FK01_WriteUnyoInfo(C_PG_ID, "", "INJI_KUBUN_KISAI", If(m_Joken.injiKubunKisai, "1", "0"), strMsg, True, True, "", "", "")
        FK01_WriteUnyoInfo(C_PG_ID, "", "INJI_TAX_INVOICE_NO", If(m_Joken.injiTaxInvoiceNo, "1", "0"), strMsg, True, True, "", "", "")
    End Sub

End Module
