<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("F09.Tests")>

''' <summary>
''' 与信額自動更新: 得意先マスタの与信限度額のうち、終了日が基準日より前の枠を終える (終了日を空、限度額を 0)。
''' 臨時の枠 (YSN_R_DAY/YSN_R_GAK) は臨時の与信管理終了日まで、常備の枠 (YSN_T_DAY/YSN_T_GAK) は通常の与信管理終了日まで。
''' 終了日の当日はまだ枠の内 (売上入力の与信判定 FK20.CalcTokskSaiken と同じ)。
''' </summary>
Module MDL_F09_001

    ''' <summary>更新の条件</summary>
    Public Structure Joken
        ''' <summary>基準日 (空ならサーバーの今日)</summary>
        Public KijunYmd As String

        Public Sub Initialize()
            KijunYmd = ""
        End Sub
    End Structure

    ''' <summary>
    ''' m_Joken の基準日で得意先の与信限度額を更新する。一つのトランザクションで、一件でも失敗すれば全て戻す。
    ''' 戻値 C_OK:更新した (PO_UpdCnt 件)  15:更新する得意先なし (PO_ErrMsg は空)  負:エラー (PO_ErrMsg)
    ''' </summary>
    Public Function JikkoYosinGendoUpdate(ByRef PO_ErrMsg As String, Optional ByRef PO_UpdCnt As Integer = 0) As Integer
        Dim clsToksk As CLS_M32_Toksk
        Dim lstToksk As New List(Of CLS_M32_Toksk.gtypToksk)
        Dim lstUpd As New List(Of CLS_M32_Toksk.gtypToksk)
        Dim bTrans As Boolean = False
        Dim ret As Integer

        ' The result starts at -255, so every Exit Try before success returns an error. The
        ' message and count are cleared for the caller.
        JikkoYosinGendoUpdate = -255
        PO_ErrMsg = ""
        PO_UpdCnt = 0
        Try
            '基準日 (yyyyMMdd)
            Dim strKijun As String = Trim(m_Joken.KijunYmd)
            ' A blank base date falls back to the server's current date.
            If strKijun = "" Then strKijun = gcnnMain.GetSvrTime(True)
            If Com06_CheckYmd(strKijun) <> 0 Then
                PO_ErrMsg = "基準日が正しい日付ではありません。"
                Exit Try
            End If
            ' Normalising to yyyyMMdd lets IsSyuryo compare dates as plain strings.
            strKijun = ToYMDFormat(strKijun, FORMAT_DATE_TYPE.YMD)

            clsToksk = New CLS_M32_Toksk(gcnnMain)
            ret = clsToksk.GetToksk(lstToksk, PO_ErrMsg)
            ' Inv from GetToksk is not an error: the loop then finds nothing to change, and the
            ' function returns Inv.
            If ret <> 0 AndAlso ret <> Com01Def.Com01Err.Inv Then Exit Try

            '終了日の過ぎた枠を終える
            For i As Integer = 0 To lstToksk.Count - 1
                Dim rec As CLS_M32_Toksk.gtypToksk = lstToksk(i)
                Dim bUpd As Boolean = False
                ' The temporary and regular limits are checked separately, but a customer is
                ' queued once even if both have ended.
                If IsSyuryo(rec.YSN_R_DAY, strKijun) Then
                    rec.YSN_R_DAY = ""
                    rec.YSN_R_GAK = 0D
                    bUpd = True
                End If
                If IsSyuryo(rec.YSN_T_DAY, strKijun) Then
                    rec.YSN_T_DAY = ""
                    rec.YSN_T_GAK = 0D
                    bUpd = True
                End If
                If bUpd Then
                    rec.MNT_YMD = ""
                    rec.INPMAN = gstrInpMan
                    lstUpd.Add(rec)
                End If
            Next
            If lstUpd.Count = 0 Then
                ' 更新なしはエラーではない: バッチ起動では PO_ErrMsg が残ると終わりにメッセージを出して止まる
                JikkoYosinGendoUpdate = Com01Def.Com01Err.Inv
                Exit Try
            End If

            ' The transaction starts only after changes are found, so a run with nothing to update
            ' never opens one.
            If gcnnMain.BeginTrans() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            bTrans = True
            For Each rec As CLS_M32_Toksk.gtypToksk In lstUpd
                ret = clsToksk.FncUpdate(rec, False, PO_ErrMsg)
                If ret <> 0 Then
                    ' A positive nonzero FncUpdate result is turned into -255 so the caller sees
                    ' an error; Finally then rolls back every row written so far.
                    JikkoYosinGendoUpdate = If(ret < 0, ret, -255)
                    Exit Try
                End If
            Next
            gcnnMain.Commit()
            ' The flag is cleared right after the commit so Finally does not roll back committed
            ' work.
            bTrans = False

            PO_UpdCnt = lstUpd.Count
            JikkoYosinGendoUpdate = C_OK
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & "MDL_F09_001" & vbCrLf & "JikkoYosinGendoUpdate"
        Finally
            If bTrans Then gcnnMain.RollBack()
        End Try
    End Function

    ''' <summary>終了日 (空は終了日なし) が基準日 (yyyyMMdd) より前か</summary>
    Private Function IsSyuryo(ByVal PI_SyuryoYmd As String, ByVal PI_KijunYmd As String) As Boolean
        ' A blank end date means the limit has no end and is never closed.
        If Trim(PI_SyuryoYmd) = "" Then Return False
        ' Ordinal comparison of two yyyyMMdd strings follows date order. Only a strictly earlier
        ' end date counts, so a limit whose end date equals the base date stays open.
        Return String.CompareOrdinal(ToYMDFormat(Trim(PI_SyuryoYmd), FORMAT_DATE_TYPE.YMD), PI_KijunYmd) < 0
    End Function

End Module
