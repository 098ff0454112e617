' Works out stock figures for one warehouse and item code pair on the sales input form: a
' warehouse average unit price and a current stock set (actual and effective quantities). Both
' Calc functions start from the stock master record read by FK11.Read_M53_SOUKO_HIN and add
' cumulative sales from FK11. CalcGenZaiko also uses order remainders and incoming quantities,
' then corrects the totals with the lines now entered in spd1_Main through the two grid scanners.
' The functions share m_Mode, m_UriOld, m_SpdInfo, m_GamenKyoka and spd1_Main. Each returns 0 on
' success and -255 on failure or exception. The Calc functions also return -150 for a blank code.
Option Explicit On

Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001



    ''' <summary>
    ''' Returns the stock-master value excluding tax plus the cumulative sales amount, divided by
    ''' the master quantity plus the cumulative sales quantity. The price is rounded and, for case
    ''' pricing, scaled by the pieces per case. The result goes to PO_SoukoAvgTnk, which stays zero
    ''' on any failure.
    ''' </summary>
    Private Function CalcWarehouseAvgUnitPrice(ByVal PI_SoukoCd As String,
                                     ByVal PI_HinCd As String,
                                     ByVal PI_TankaFl As FKDef.genmTankaFl,
                                     ByVal PI_IriSur As Decimal,
                                     ByVal PI_TaxProcFl As FKDef.genmTaxProcFl,
                                     ByVal PI_Zeirit As Integer,
                                     ByVal PI_GenkaKjnYmd As String,
                                     ByRef PO_SoukoAvgTnk As Decimal,
                                     ByRef PO_ErrMsg As String) As Integer

        Dim iRtn As Integer
        ' Starts at -255 so that every GoTo ExitPath that does not set it reports failure; the
        ' message the failing callee wrote into PO_ErrMsg is kept.
        Dim rtn As Integer = -255

        Dim rec_SoukoM As New FK11.StockMaster
        Dim rec_ZaiYou As FKDef.StockNeedFlag


        Dim Ruikei_Uri As New FK11.gtypFK11RuikeiSum

        Dim DATA_NO As Integer = 0

        Dim tnk As Decimal

        Try

            PO_SoukoAvgTnk = Decimal.Zero
            PO_ErrMsg = ""

            ' Trimming comes before the blank check, so a code made only of spaces also exits with
            ' -150.
            PI_SoukoCd = Trim(PI_SoukoCd)
            PI_HinCd = Trim(PI_HinCd)

            If PI_SoukoCd = "" OrElse PI_HinCd = "" Then

                '倉庫コード／品コードにNULLが入って来た時には、関数を抜ける。
                rtn = -150
                GoTo ExitPath
            End If

            iRtn = FK11.Read_M53_SOUKO_HIN(PI_SoukoCd, PI_HinCd, rec_SoukoM, rec_ZaiYou, PO_ErrMsg)

            Select Case iRtn

                ' Only return codes 0 and 15 continue; any other code skips to ExitPath with rtn
                ' still -255.
                Case 0, 15

                    ' DATA_NO stays 0 in the two add modes; in every other mode the slip's DATA_NO
                    ' from m_UriOld is passed to GetRuikeiSum.
                    Select Case m_Mode
                        Case MyMode.AddNew
                        Case MyMode.AddCancelToCustomer
                        Case Else
                            DATA_NO = m_UriOld.DATA_NO
                    End Select

                    '売り上げ数量（累計）の取得
                    iRtn = FK11.GetRuikeiSum(PI_SoukoCd, PI_HinCd, rec_SoukoM.ST_KAZN_YMD, PI_GenkaKjnYmd, Ruikei_Uri, PO_ErrMsg, "5", DATA_NO, True)
                    If iRtn < 0 Then
                        GoTo ExitPath
                    End If

                    Dim tankaFl_w As FKDef.genmTankaFl = PI_TankaFl
                    ' A zero combined quantity yields a price of 0 instead of a
                    ' DivideByZeroException.
                    If rec_SoukoM.ST_KAZN_SUR + Ruikei_Uri.SUR = Decimal.Zero Then
                        tnk = Decimal.Zero
                    Else
                        ' Example: master amount 1000 and quantity 10 with cumulative amount 500
                        ' and quantity 5 give 1500 / 15 = 100.
                        tnk = (rec_SoukoM.ST_KAZN_KIN_NUKI + Ruikei_Uri.ZEIOFF) / (rec_SoukoM.ST_KAZN_SUR + Ruikei_Uri.SUR)
                    End If
                    ' Rounding happens before the case multiplication, so a case price is the
                    ' rounded unit price times PI_IriSur.
                    tnk = Com07.COM07_RoundDecimal(tnk, FK01.gKetaTANKA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, False)

                    ' Example: a rounded unit price of 100 with PI_IriSur 12 becomes a case price
                    ' of 1200.
                    If PI_TankaFl = FKDef.genmTankaFl.parCase Then
                        tnk = tnk * PI_IriSur
                    End If

                    PO_SoukoAvgTnk = tnk

                    rtn = 0

                Case Else
                    ''データ無し Or エラー
                    GoTo ExitPath

            End Select

ExitPath:

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this method, so the message names this class and
            ' method after the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        End Try

        Return rtn

    End Function

    ''' <summary>
    ''' Fills PO_GenZaiko with the minimum and maximum stock from the master, the actual stock and
    ''' the effective stock. The actual stock is the master quantity plus cumulative sales. The
    ''' effective stock also subtracts open order remainders and may add incoming quantities.
    ''' Quantities already entered in the grid are taken out of both cumulative totals.
    ''' </summary>
    Private Function CalcGenZaiko(ByVal PI_SoukoCd As String,
                                  ByVal PI_HinCd As String,
                                  ByVal PI_KjnYmd As String,
                                  ByRef PO_GenZaiko As typGenZaiko,
                                  ByRef PO_ErrMsg As String) As Integer

        Dim iRtn As Integer
        Dim rtn As Integer = -255

        Dim rec_SoukoM As New FK11.StockMaster
        Dim rec_ZaiYou As FKDef.StockNeedFlag


        Dim Ruikei_Uri As New FK11.gtypFK11RuikeiSum
        Dim Ruikei_Uri_Moto As New FK11.gtypFK11RuikeiSum

        Dim Uri_Sur As Decimal = Decimal.Zero
        Dim Uri_Jur As Decimal = Decimal.Zero

        Dim JyuZan_Sur As Decimal = Decimal.Zero
        Dim JyuZan_Jur As Decimal = Decimal.Zero

        Dim DATA_NO As Integer = 0

        Dim Nyuko_Sur As Decimal = Decimal.Zero
        Dim Nyuko_Jur As Decimal = Decimal.Zero


        Dim JogaiList As New List(Of FK11.gtypFK11JogaiMeisai)
        Dim JogaiJyuMeisaiSur As Decimal
        Dim JogaiJyuMeisaiJur As Decimal

        Try

            PO_ErrMsg = ""
            ' The structure is initialized first, so an early failure returns it cleared. A
            ' failure after the master read keeps only the values set before the failing step.
            PO_GenZaiko.Initialize()

            PI_SoukoCd = Trim(PI_SoukoCd)
            PI_HinCd = Trim(PI_HinCd)

            If PI_SoukoCd = "" OrElse PI_HinCd = "" Then

                '倉庫コード／品コードにNULLが入って来た時には、関数を抜ける。
                rtn = -150
                GoTo ExitPath
            End If

            iRtn = FK11.Read_M53_SOUKO_HIN(PI_SoukoCd, PI_HinCd, rec_SoukoM, rec_ZaiYou, PO_ErrMsg)

            Select Case iRtn

                Case 0, 15

                    PO_GenZaiko.SaiteiZai = rec_SoukoM.SAITEI_ZAI
                    PO_GenZaiko.SaidaiZai = rec_SoukoM.SAIDAI_ZAI


                    Select Case m_Mode

                        Case MyMode.AddNew
                        Case MyMode.AddCancelToCustomer

                        Case Else
                            DATA_NO = m_UriOld.DATA_NO   '訂正前を引くため

                    End Select

                    '累計売上（在庫変動者含む）
                    iRtn = FK11.GetRuikeiSum(PI_SoukoCd, PI_HinCd, rec_SoukoM.ST_KAZN_YMD, PI_KjnYmd, Ruikei_Uri, PO_ErrMsg, "5", DATA_NO, True)
                    If iRtn < 0 Then
                        GoTo ExitPath
                    End If

                    '累計売上（在庫変動者除く）
                    iRtn = FK11.GetRuikeiSum_Moto(PI_SoukoCd, PI_HinCd, rec_SoukoM.ST_KAZN_YMD, PI_KjnYmd, Ruikei_Uri_Moto, PO_ErrMsg, "5", DATA_NO)
                    If iRtn < 0 Then
                        GoTo ExitPath
                    End If

                    ' PI_KjnYmd is passed as both date bounds, so the incoming totals cover that
                    ' single date.
                    iRtn = FK11.GetHtuZanSur(PI_SoukoCd, PI_HinCd, PI_KjnYmd, PI_KjnYmd, Nyuko_Sur, Nyuko_Jur, PO_ErrMsg, 0, 0, 0)
                    If iRtn < 0 Then
                        GoTo ExitPath
                    End If

                    ' This must run before GetJyuZanSur because it fills JogaiList, which that
                    ' call receives. Unlike the other steps, any nonzero return here is treated as
                    ' failure.
                    iRtn = GetMeisaiJyuZanSur(PI_SoukoCd, PI_HinCd, JogaiJyuMeisaiSur, JogaiJyuMeisaiJur, JogaiList, PO_ErrMsg)
                    If iRtn <> 0 Then
                        GoTo ExitPath
                    End If

                    iRtn = FK11.GetJyuZanSur(PI_SoukoCd, PI_HinCd, JyuZan_Sur, JyuZan_Jur, PO_ErrMsg, JogaiList, 0, 0)
                    If iRtn < 0 Then
                        GoTo ExitPath
                    End If

                    'ヘッダーに計上されない受注も加算する
                    JyuZan_Sur += JogaiJyuMeisaiSur
                    JyuZan_Jur += JogaiJyuMeisaiJur

                    iRtn = GetMeisaiUriSur(PI_SoukoCd, PI_HinCd, Uri_Sur, Uri_Jur, PO_ErrMsg)
                    If iRtn < 0 Then
                        GoTo ExitPath
                    End If

                    ' The same grid quantities come off both cumulative totals. Example: a
                    ' cumulative total of 20 and grid lines of 5 leave 15.
                    Ruikei_Uri.SUR -= Uri_Sur
                    Ruikei_Uri.JUR -= Uri_Jur

                    Ruikei_Uri_Moto.SUR -= Uri_Sur
                    Ruikei_Uri_Moto.JUR -= Uri_Jur

                    ' The actual stock uses only the inclusive cumulative total and ignores orders
                    ' and incoming quantities.
                    PO_GenZaiko.JituSur = rec_SoukoM.ST_KAZN_SUR + Ruikei_Uri.SUR
                    PO_GenZaiko.JituJur = rec_SoukoM.ST_KAZN_JUR + Ruikei_Uri.JUR

                    ' Example with the incoming setting on: master 100, exclusive total 13,
                    ' incoming 10 and remainder 8 give 100 + 13 + 10 - 8 = 115. With the setting
                    ' off, the result is 105.
                    If FK01.gunyYUKOUZAIKO_KBN = FKDef.EffectiveStockKind.Yes Then
                        PO_GenZaiko.YukoSur = rec_SoukoM.ST_KAZN_SUR + Ruikei_Uri_Moto.SUR + Nyuko_Sur - JyuZan_Sur
                        PO_GenZaiko.YukoJur = rec_SoukoM.ST_KAZN_JUR + Ruikei_Uri_Moto.JUR + Nyuko_Jur - JyuZan_Jur
                    Else
                        PO_GenZaiko.YukoSur = rec_SoukoM.ST_KAZN_SUR + Ruikei_Uri_Moto.SUR - JyuZan_Sur
                        PO_GenZaiko.YukoJur = rec_SoukoM.ST_KAZN_JUR + Ruikei_Uri_Moto.JUR - JyuZan_Jur
                    End If

                    rtn = 0

                Case Else
                    ''データ無し Or エラー
                    GoTo ExitPath

            End Select

ExitPath:

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        End Try

        Return rtn

    End Function

    ''' <summary>
    ''' Sums Fld(fldId.SUR) and Fld(fldId.JUR) over the live grid entries that match the warehouse and item.
    ''' </summary>
    Private Function GetMeisaiUriSur(ByVal PI_SoukoCd As String,
                                     ByVal PI_HinCd As String,
                                     ByRef PO_UriSur As Decimal,
                                     ByRef PO_UriJur As Decimal,
                                     ByRef PO_ErrMsg As String) As Integer

        Dim rtn As Integer = -255

        Dim row As Integer
        Dim i As Integer
        Dim DenKbn As String


        Dim SoukoCd As String = ""
        Dim HinCd As String

        Dim UriSur As Decimal = Decimal.Zero
        Dim UriJur As Decimal = Decimal.Zero


        Try

            PO_ErrMsg = ""
            PO_UriSur = Decimal.Zero
            PO_UriJur = Decimal.Zero

            PI_SoukoCd = Trim(PI_SoukoCd)
            PI_HinCd = Trim(PI_HinCd)

            ' Each entry spans DanSuu grid rows. When row adding is allowed, the last block is
            ' dropped from the scan.
            row = spd1_Main.RowCount - 1
            If m_GamenKyoka.RowAdd = True Then
                row = row - m_SpdInfo.DanSuu
            End If

            With m_SpdInfo
                ' i is the first row of each entry. Example: RowCount 8, DanSuu 2 and row adding
                ' allowed give row 5 and an upper bound of 4, so entries start at rows 0, 2 and 4,
                ' and rows 6–7 are skipped.
                For i = 0 To row - .DanSuu + 1 Step .DanSuu
                    Dim DelFlg As Boolean = GetCellValue_Boolean(spd1_Main, i + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu)
                    DenKbn = GetCellValue_String(spd1_Main, i + .Fld(fldId.DENKU_CD).Dan, .Fld(fldId.DENKU_CD).Retu)

                    SoukoCd = GetCellValue_String(spd1_Main, i + .Fld(fldId.SOUKO_CD).Dan, .Fld(fldId.SOUKO_CD).Retu)
                    HinCd = GetCellValue_String(spd1_Main, i + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu)


                    ' The parameters are trimmed but the cell codes are compared as read. Lines
                    ' with DENKU_CD 512, 522, 532 or 590 never count, whatever their quantity.
                    If DelFlg = False AndAlso SoukoCd = PI_SoukoCd AndAlso HinCd = PI_HinCd AndAlso DenKbn <> "512" AndAlso DenKbn <> "522" AndAlso DenKbn <> "532" AndAlso DenKbn <> "590" Then
                        UriSur = UriSur + GetCellValue_Decimal(spd1_Main, i + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu)
                        UriJur = UriJur + GetCellValue_Decimal(spd1_Main, i + .Fld(fldId.JUR).Dan, .Fld(fldId.JUR).Retu)
                    End If

                Next
            End With

            PO_UriSur = UriSur
            PO_UriJur = UriJur

            ' Zero is returned even when no line matches, in which case both sums are 0.
            rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        End Try

        Return rtn

    End Function

    ''' <summary>
    ''' Scans the same grid entries as GetMeisaiUriSur. For each line tied to an order detail, it
    ''' adds that detail to PO_JogaiJyuMeisai and sums the part of the order still unshipped. The
    ''' caller adds this sum to the database remainder, which skips the listed details.
    ''' </summary>
    Private Function GetMeisaiJyuZanSur(ByVal PI_SoukoCd As String,
                                     ByVal PI_HinCd As String,
                                     ByRef PO_JyuZanSur As Decimal,
                                     ByRef PO_JyuZanJur As Decimal,
                                     ByRef PO_JogaiJyuMeisai As List(Of FK11.gtypFK11JogaiMeisai),
                                     ByRef PO_ErrMsg As String) As Integer

        Dim rtn As Integer = -255

        Dim row As Integer
        Dim i As Integer

        Dim JyuZanSur As Decimal = Decimal.Zero
        Dim JyuZanJur As Decimal = Decimal.Zero

        Dim DelFlg As Boolean

        Dim JyuSur As Decimal

        Dim UriSur As Decimal
        Dim SyukkaSur_Other As Decimal
        Dim SyukkaCnt_Other As Integer
        Dim UriJur As Decimal

        Dim JyuJur As Decimal
        Dim SyukkaJur_Other As Decimal

        Dim FKOrderAdd As New FK11.gtypFK11JogaiMeisai

        Dim UriMeiSeq As Integer
        Dim JDataNo As Integer
        Dim JMeiSeq As Integer
        Dim rtnSyukkaFl As FKDef.genmSyukkaFl

        Dim SoukoCd As String = ""
        Dim HinCd As String

        Try

            PO_JyuZanSur = Decimal.Zero
            PO_JyuZanJur = Decimal.Zero

            ' The caller's list is emptied first, so after the call it holds only details from
            ' this scan.
            PO_JogaiJyuMeisai.Clear()

            PO_ErrMsg = ""

            PI_SoukoCd = Trim(PI_SoukoCd)
            PI_HinCd = Trim(PI_HinCd)


            row = spd1_Main.RowCount - 1
            If m_GamenKyoka.RowAdd = True Then
                row = row - m_SpdInfo.DanSuu
            End If

            For i = 0 To row - m_SpdInfo.DanSuu + 1 Step m_SpdInfo.DanSuu
                With m_SpdInfo
                    DelFlg = GetCellValue_Boolean(spd1_Main, i + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu)
                    UriMeiSeq = GetCellValue_Integer(spd1_Main, i + .Fld(fldId.MEI_SEQ).Dan, .Fld(fldId.MEI_SEQ).Retu)
                    JDataNo = GetCellValue_Integer(spd1_Main, i + .Fld(fldId.JDATA_NO).Dan, .Fld(fldId.JDATA_NO).Retu)
                    JMeiSeq = GetCellValue_Integer(spd1_Main, i + .Fld(fldId.JMEI_SEQ).Dan, .Fld(fldId.JMEI_SEQ).Retu)
                    ' This value is the stored shipping flag from the cell. The flagged branch
                    ' below replaces it with one derived from other shipments.
                    rtnSyukkaFl = CType(GetCellValue_Integer(spd1_Main, i + .Fld(fldId.SYUKKA_FL).Dan, .Fld(fldId.SYUKKA_FL).Retu), FKDef.genmSyukkaFl)

                    SoukoCd = GetCellValue_String(spd1_Main, i + .Fld(fldId.SOUKO_CD).Dan, .Fld(fldId.SOUKO_CD).Retu)
                    HinCd = GetCellValue_String(spd1_Main, i + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu)

                    UriSur = GetCellValue_Decimal(spd1_Main, i + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu)
                    UriJur = GetCellValue_Decimal(spd1_Main, i + .Fld(fldId.JUR).Dan, .Fld(fldId.JUR).Retu)
                    JyuSur = GetCellValue_Decimal(spd1_Main, i + .Fld(fldId.JyuSur).Dan, .Fld(fldId.JyuSur).Retu)
                    JyuJur = GetCellValue_Decimal(spd1_Main, i + .Fld(fldId.JyuJur).Dan, .Fld(fldId.JyuJur).Retu)
                    SyukkaCnt_Other = GetCellValue_Integer(spd1_Main, i + .Fld(fldId.SyukkaCnt_Other).Dan, .Fld(fldId.SyukkaCnt_Other).Retu)
                    SyukkaSur_Other = GetCellValue_Decimal(spd1_Main, i + .Fld(fldId.SyukkaSur_Other).Dan, .Fld(fldId.SyukkaSur_Other).Retu)
                    SyukkaJur_Other = GetCellValue_Decimal(spd1_Main, i + .Fld(fldId.SyukkaJur_Other).Dan, .Fld(fldId.SyukkaJur_Other).Retu)


                    If SoukoCd = PI_SoukoCd AndAlso HinCd = PI_HinCd Then
                        ' Rows with JMeiSeq 0 are skipped and never reach the exclusion list.
                        If JMeiSeq <> 0 Then

                            ' Fld(fldId.DelChk) is the same cell that GetMeisaiUriSur reads as the delete
                            ' flag.
                            If DelFlg = True Then
                                '在庫変動済み明細を除く
                                If UriMeiSeq <> 0 Then

                                    ' Adding the detail to the list keeps GetJyuZanSur from
                                    ' counting it again from the database, because its remainder
                                    ' is counted here.
                                    FKOrderAdd.Initialize()

                                    FKOrderAdd.DATA_NO = JDataNo
                                    FKOrderAdd.MEI_SEQ = JMeiSeq

                                    PO_JogaiJyuMeisai.Add(FKOrderAdd)

                                    ' The flag is recomputed from other shipments only. Example:
                                    ' ordered 10 with other shipments totalling 4 gives partial
                                    ' shipment and adds 6. Other shipments of 10 or more mark it
                                    ' fully shipped and add nothing.
                                    If SyukkaCnt_Other > 0 Then
                                        If SyukkaSur_Other >= JyuSur Then
                                            rtnSyukkaFl = FKDef.genmSyukkaFl.All
                                        Else
                                            rtnSyukkaFl = FKDef.genmSyukkaFl.Itibu
                                        End If
                                    Else
                                        rtnSyukkaFl = FKDef.genmSyukkaFl.Mi
                                    End If

                                    If rtnSyukkaFl <> FKDef.genmSyukkaFl.All Then
                                        JyuZanSur = JyuZanSur + (JyuSur - SyukkaSur_Other)
                                        JyuZanJur = JyuZanJur + (JyuJur - SyukkaJur_Other)

                                    End If
                                End If

                            Else

                                ' Every unflagged matching line with an order detail goes on the
                                ' exclusion list, even if its stored flag later keeps it out of
                                ' the sum.
                                FKOrderAdd.Initialize()

                                FKOrderAdd.DATA_NO = JDataNo
                                FKOrderAdd.MEI_SEQ = JMeiSeq

                                PO_JogaiJyuMeisai.Add(FKOrderAdd)

                                ' For unflagged rows the stored shipping flag from Fld(fldId.SYUKKA_FL) decides
                                ' whether the row counts, and this line's own quantity also comes
                                ' off. Example: ordered 10, shipped 4 and entered 3 leave 3.
                                If rtnSyukkaFl <> FKDef.genmSyukkaFl.All Then
                                    JyuZanSur = JyuZanSur + (JyuSur - (UriSur + SyukkaSur_Other))
                                    JyuZanJur = JyuZanJur + (JyuJur - (UriJur + SyukkaJur_Other))
                                End If

                            End If

                        End If
                    End If
                End With
            Next

            ' The outputs are written only after the whole scan, so an exception leaves them at
            ' zero. The list may already hold the entries added before the exception.
            PO_JyuZanSur = JyuZanSur
            PO_JyuZanJur = JyuZanJur

            rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        End Try

        Return rtn

    End Function


End Class
