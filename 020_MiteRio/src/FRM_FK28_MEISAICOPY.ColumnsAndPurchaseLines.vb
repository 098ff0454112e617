Imports MiteRio.MDL_FK28_MEISAICOPY

Partial Public Class FRM_FK28_MEISAICOPY
    Inherits System.Windows.Forms.Form

    ''' <summary>明細スプレッドの列 (DataField は名前)。UBound は最後の列。</summary>
    Private Enum colIdx As Integer
        colIdx_HIDE_DETAIL_ID = 0   '非表示：内部伝票明細ID
        colIdx_NO = 1               '番号
        colIdx_HINMEI_RYK = 2       '品名
        ''' <summary>
        ''' UBound marks the last index, so counting from 0 the sheet spans 11 columns, of which
        ''' only the first three are named here.
        ''' </summary>
        UBound = 10
    End Enum

    ''' <summary>コピー元の伝票。</summary>
    Private Structure typTarget
        ''' <summary>
        ''' DenpyoType decides which loader reads DATA_NO, and Empty after Initialize means no
        ''' document is chosen.
        ''' </summary>
        Dim DenpyoType As genmFK28DenpyoType
        Dim DATA_NO As Integer
        Dim TORISK_NM1 As String    '得意先名または仕入先名
        Dim TUKA_CD As String

        ''' <summary>
        ''' The number-box validating handlers call this on blank input or a failed lookup, so no
        ''' earlier document stays selected.
        ''' </summary>
        Public Sub Initialize()
            DenpyoType = genmFK28DenpyoType.Empty
            DATA_NO = 0
            TORISK_NM1 = ""
            TUKA_CD = ""
        End Sub
    End Structure

    '------------------------------------------------------------------------------
    '    Function :  画面項目 表示値設定(発注)
    '     Return  :  0 : 正常終了、-255 : エラー (読めないときは m_sBgErrMsg)
    '------------------------------------------------------------------------------
    Private Function SetHyojiData_FromHtu(ByRef PO_ErrMsg As String) As Integer
        ' The result stays -255 until the last step sets 0, so an early exit or an exception
        ' reports an error.
        SetHyojiData_FromHtu = -255
        Dim clsSet As New CLS_D21_Htu.gtypHtuHd
        Try
            PO_ErrMsg = ""
            clsSet.Initialize()
            ' This needs m_Target set first; on a nonzero return PO_ErrMsg stays empty and the
            ' reason is left in m_sBgErrMsg.
            If _htuClass.GetOneDenpyo(m_Target.DATA_NO, clsSet, m_sBgErrMsg, False) <> 0 Then
                Exit Function
            End If

            '消費税行まで取得（消費税行よりあとは対象外）。原単価・原価は売上側で単価・金額から取る
            For Each bd As CLS_D21_Htu.gtypHtuBd In clsSet.Bd
                ' Only lines numbered below the constant are kept, and a line equal to it or any
                ' higher one is skipped.
                If bd.LINE_NO < FK01.gunyTAX_LAST_LINE_NO Then
                    Dim typBd As New gtypFK28CopyBd
                    ' Initialize first, so any field not copied from bd keeps its default.
                    typBd.Initialize()
                    ' The detail type comes from DENKU_CD through ReturnDenkuType, while DENKU_RM
                    ' is copied as it stands.
                    typBd.DenkuType = ReturnDenkuType(bd.DENKU_CD)
                    typBd.HIN_CD = bd.HIN_CD : typBd.HIN_NM1 = bd.HIN_NM1 : typBd.KIKAKU = bd.KIKAKU
                    typBd.SOUKO_CD = bd.SOUKO_CD : typBd.SOUKO_RM = bd.SOUKO_RM : typBd.Sou_JIGYOU_CD = bd.Sou_JIGYOU_CD
                    typBd.HIN_SYU_CD = bd.HIN_SYU_CD : typBd.KAZEI_CD = bd.KAZEI_CD
                    typBd.SUR = bd.SUR : typBd.IRI_SUR = bd.IRI_SUR : typBd.CASE_SUR = bd.CASE_SUR
                    typBd.TANI_NM = bd.TANI_NM : typBd.JUR = bd.JUR
                    typBd.TANKA = bd.TANKA : typBd.KIN = bd.KIN
                    typBd.GAI_TANKA = bd.GAI_TANKA : typBd.GAI_KIN = bd.GAI_KIN
                    typBd.BIKOU = bd.BIKOU : typBd.LINE_NO = bd.LINE_NO : typBd.DENKU_RM = bd.DENKU_RM
                    ' Rows are appended and the list is never cleared here, so the caller must
                    ' empty m_DataToSpread before loading another document.
                    m_DataToSpread.Add(typBd)
                End If
            Next
            SetHyojiData_FromHtu = 0
        Catch ex As Exception
            ' Frame 0 is this function, so the message names the method that caught the error, not
            ' the one that threw it.
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine & .GetMethod().ReflectedType.ToString & ControlChars.NewLine & .GetMethod().Name
            End With
        End Try
    End Function

    '------------------------------------------------------------------------------
    '    Function :  画面項目 表示値設定(仕入)
    '     Return  :  0 : 正常終了、-255 : エラー (読めないときは m_sBgErrMsg)
    '------------------------------------------------------------------------------
    Private Function SetHyojiData_FromSir(ByRef PO_ErrMsg As String) As Integer
        ' Same steps as SetHyojiData_FromHtu, but it reads a purchase slip through _sirClass.
        SetHyojiData_FromSir = -255
        Dim clsSet As New CLS_D31_Sir.gtypSirHd
        Try
            PO_ErrMsg = ""
            clsSet.Initialize()
            If _sirClass.GetOneDenpyo(m_Target.DATA_NO, clsSet, m_sBgErrMsg, False) <> 0 Then
                Exit Function
            End If

            '消費税行まで取得（消費税行よりあとは対象外）。原単価・原価は売上側で単価・金額から取る
            For Each bd As CLS_D31_Sir.gtypSirBd In clsSet.Bd
                ' The same line-number cut as for purchase orders, so the tax line and every later
                ' line are left out.
                If bd.LINE_NO < FK01.gunyTAX_LAST_LINE_NO Then
                    Dim typBd As New gtypFK28CopyBd
                    typBd.Initialize()
                    typBd.DenkuType = ReturnDenkuType(bd.DENKU_CD)
                    typBd.HIN_CD = bd.HIN_CD : typBd.HIN_NM1 = bd.HIN_NM1 : typBd.KIKAKU = bd.KIKAKU
                    typBd.SOUKO_CD = bd.SOUKO_CD : typBd.SOUKO_RM = bd.SOUKO_RM : typBd.Sou_JIGYOU_CD = bd.Sou_JIGYOU_CD
                    typBd.HIN_SYU_CD = bd.HIN_SYU_CD : typBd.KAZEI_CD = bd.KAZEI_CD
                    typBd.SUR = bd.SUR : typBd.IRI_SUR = bd.IRI_SUR : typBd.CASE_SUR = bd.CASE_SUR
                    typBd.TANI_NM = bd.TANI_NM : typBd.JUR = bd.JUR
                    typBd.TANKA = bd.TANKA : typBd.KIN = bd.KIN
                    typBd.GAI_TANKA = bd.GAI_TANKA : typBd.GAI_KIN = bd.GAI_KIN
                    typBd.BIKOU = bd.BIKOU : typBd.LINE_NO = bd.LINE_NO : typBd.DENKU_RM = bd.DENKU_RM
                    ' Rows are appended to the shared m_DataToSpread in the order of clsSet.Bd.
                    m_DataToSpread.Add(typBd)
                End If
            Next
            SetHyojiData_FromSir = 0
        Catch ex As Exception
            ' Frame 0 is this function, so the message names it rather than the failing callee.
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine & .GetMethod().ReflectedType.ToString & ControlChars.NewLine & .GetMethod().Name
            End With
        End Try
    End Function

End Class
