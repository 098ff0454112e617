' Sets which cells of one line record in the spd1_Main grid can be edited, and how its GENTANKA
' and GENKA cells are drawn. It reads the line's key values from its own cells, then takes one of
' four branches: DEN_NO 999999999; JMEI_SEQ zero with HIN_CD blank; JMEI_SEQ zero with HIN_CD
' filled; JMEI_SEQ nonzero. Each branch calls SpdComm.SetCellState_Editable field by field. The
' result also depends on the gunyUSE_ option flags, CurrencyCombo and display setting item 11.
' Every cell is addressed as PI_FirstRow plus the field's Dan offset, in the field's Retu column
' from m_SpdInfo, and any exception ends in a message box instead of reaching the caller.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001



    ''' <summary>
    ''' PI_FirstRow is the first grid row of the line record, and each field sits at PI_FirstRow
    ''' plus its Dan, in column Retu. For example, with PI_FirstRow 10 and a field whose Dan is 1
    ''' and Retu is 5, the cell is row 11, column 5. Later calls on the same cell replace earlier
    ''' ones, so the order of the calls decides the final state.
    ''' </summary>
    Private Sub SpdSetCellState_OneLine(ByVal PI_FirstRow As Integer)

        ' Holds the error text built in Catch. Finally shows a message only when this is
        ' non-empty, so a normal run and the early exit stay silent.
        Dim WW_ErrSW As String = ""

        Try

            'データ設定前に呼ばれた時は何もしない
            If spd1_Main.RowCount = 0 Then Exit Sub

            'データ取得
            Dim WW_JMEI_SEQ As Integer
            Dim WW_MEI_SEQ As Integer
            Dim WW_JDATA_NO As Integer
            Dim WW_HIN_CD As String
            Dim WW_SIR_UMU As String
            ' Option Strict Off lets the Integer returned by GetCellValue_Integer go straight into
            ' these enum-typed locals without a cast, and any integer is accepted, even one
            ' matching no enum member.
            Dim WW_ZaikoYouhi As FKDef.genmZaikoYouhi
            Dim WW_GenkaHou As FKDef.genmGenkaHou
            Dim WW_DENKU_CD As String
            Dim WW_ArariHyoji As Boolean

            With m_SpdInfo
                ' All values are read before any cell state is changed, so the branches below work
                ' from the line's contents as they stand when the method is called.
                WW_MEI_SEQ = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.MEI_SEQ).Dan, .Fld(fldId.MEI_SEQ).Retu)
                WW_JDATA_NO = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.JDATA_NO).Dan, .Fld(fldId.JDATA_NO).Retu)
                ' Whether JMEI_SEQ is zero selects the branch below. MEI_SEQ is used only to
                ' decide whether JYU_NO is editable.
                WW_JMEI_SEQ = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.JMEI_SEQ).Dan, .Fld(fldId.JMEI_SEQ).Retu)
                ' The Select Case blocks below compare WW_DENKU_CD as an exact string, so a code
                ' with extra spaces matches none of their Case lists.
                WW_DENKU_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.DENKU_CD).Dan, .Fld(fldId.DENKU_CD).Retu)
                WW_HIN_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu)
                WW_ZaikoYouhi = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_ZAIKO_YOUHI).Dan, .Fld(fldId.Hin_ZAIKO_YOUHI).Retu)
                WW_GenkaHou = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_GENKA_HOU).Dan, .Fld(fldId.Hin_GENKA_HOU).Retu)
                ' WW_SIR_UMU is later compared with "". In Visual Basic, Nothing = "" is True, so
                ' a cell that yields Nothing also counts as empty there.
                WW_SIR_UMU = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SIR_UMU).Dan, .Fld(fldId.SIR_UMU).Retu)
            End With

            ' When DEN_NO is 999999999, a fixed pattern applies whatever the line holds. Fields 6,
            ' 7, 18, 21 and 24 become editable, and the other fields named here are
            ' locked. Fields 9, 23 and 25 are not touched in this case.
            If m_UriNew.DEN_NO = 999999999 Then

                With m_SpdInfo
                    ' Nothing read from the line is consulted in this branch. Only gunyUSE_SOUKO
                    ' and gunyUSE_IRISU_CASE vary the result.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.JYU_NO).Dan, .Fld(fldId.JYU_NO).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.JLINE_NO).Dan, .Fld(fldId.JLINE_NO).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.DENKU_RM).Dan, .Fld(fldId.DENKU_RM).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SYUKKA_RM).Dan, .Fld(fldId.SYUKKA_RM).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_NM1).Dan, .Fld(fldId.HIN_NM1).Retu, True)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.KIKAKU).Dan, .Fld(fldId.KIKAKU).Retu, True)

                    ' SOUKO_CD is set only when gunyUSE_SOUKO equals Ari. Otherwise it keeps
                    ' whatever state it had before this call.
                    If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_CD).Dan, .Fld(fldId.SOUKO_CD).Retu, False)
                    End If

                    ' IRI_SUR and CASE_SUR follow the same rule under gunyUSE_IRISU_CASE: with any
                    ' other value they are left as they were.
                    If gunyUSE_IRISU_CASE = FKDef.genmKyokaKbn.Ari Then
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.IRI_SUR).Dan, .Fld(fldId.IRI_SUR).Retu, False)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.CASE_SUR).Dan, .Fld(fldId.CASE_SUR).Retu, False)
                    End If

                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_SYU_RM).Dan, .Fld(fldId.HIN_SYU_RM).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.TANI_NM).Dan, .Fld(fldId.TANI_NM).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.KAZEI_RM).Dan, .Fld(fldId.KAZEI_RM).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.GENKA).Dan, .Fld(fldId.GENKA).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.TANKA).Dan, .Fld(fldId.TANKA).Retu, False)
                    ' In this branch KIN is editable while TANKA, GAI_TANKA and GAI_KIN are
                    ' locked. In the filled-HIN_CD cases, TANKA opens as well.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.KIN).Dan, .Fld(fldId.KIN).Retu, True)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.GAI_TANKA).Dan, .Fld(fldId.GAI_TANKA).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.GAI_KIN).Dan, .Fld(fldId.GAI_KIN).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.BIKOU).Dan, .Fld(fldId.BIKOU).Retu, True)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SIRSK_CD).Dan, .Fld(fldId.SIRSK_CD).Retu, False)
                    'ロックを解除しておかないと、設定できないため
                    spd1_Main.Cells(PI_FirstRow + .Fld(fldId.CHECK_MK).Dan, .Fld(fldId.CHECK_MK).Retu).Locked = False
                    ' Every branch of this method ends with CHECK_MK editable, and each one clears
                    ' Locked on the cell directly before the SpdComm call.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.CHECK_MK).Dan, .Fld(fldId.CHECK_MK).Retu, True)
                End With

            Else
                ' Lines with WW_JMEI_SEQ of zero are split again by whether WW_HIN_CD is blank after
                ' trimming.
                If WW_JMEI_SEQ = 0 Then      '変換行ではない。引抜でもレコード1行目なら

                    With m_SpdInfo

                        ' These four settings hold for every line with JMEI_SEQ zero, before the
                        ' split on HIN_CD: DENKU_RM, BIKOU and CHECK_MK are editable and SYUKKA_RM
                        ' is locked.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.DENKU_RM).Dan, .Fld(fldId.DENKU_RM).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SYUKKA_RM).Dan, .Fld(fldId.SYUKKA_RM).Retu, False)

                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.BIKOU).Dan, .Fld(fldId.BIKOU).Retu, True)
                        'ロックを解除しておかないと、設定できないため
                        spd1_Main.Cells(PI_FirstRow + .Fld(fldId.CHECK_MK).Dan, .Fld(fldId.CHECK_MK).Retu).Locked = False
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.CHECK_MK).Dan, .Fld(fldId.CHECK_MK).Retu, True)

                        If Trim(WW_HIN_CD) = "" Then
                            ' Field 1 is editable only when three things hold: WW_MEI_SEQ is
                            ' zero, JDATA_NO is nonzero, and the slip type code is not "590". The
                            ' And test evaluates both of its sides.
                            If WW_MEI_SEQ = 0 Then
                                'コピー伝票でなければ、修正可能
                                If m_Target.JDATA_NO <> 0 And WW_DENKU_CD <> "590" Then
                                    ' The JDATA_NO tested here is the one on m_Target. Example:
                                    ' MEI_SEQ 0, m_Target.JDATA_NO 5 and DENKU_CD "510" open
                                    ' JYU_NO, while the same line with DENKU_CD "590" or
                                    ' m_Target.JDATA_NO 0 locks it.
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.JYU_NO).Dan, .Fld(fldId.JYU_NO).Retu, True)
                                Else
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.JYU_NO).Dan, .Fld(fldId.JYU_NO).Retu, False)
                                End If
                            Else
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.JYU_NO).Dan, .Fld(fldId.JYU_NO).Retu, False)
                            End If

                            ' While HIN_CD is blank, the twelve listed codes open HIN_CD and lock
                            ' HIN_NM1 and KIKAKU. Any other code, including "590" or an empty
                            ' code, does the reverse.
                            Select Case WW_DENKU_CD
                                Case "510", "520", "530", "511", "521", "531", "512", "522", "532", "513", "523", "533"

                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu, True)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_NM1).Dan, .Fld(fldId.HIN_NM1).Retu, False)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.KIKAKU).Dan, .Fld(fldId.KIKAKU).Retu, False)

                                Case Else

                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu, False)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_NM1).Dan, .Fld(fldId.HIN_NM1).Retu, True)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.KIKAKU).Dan, .Fld(fldId.KIKAKU).Retu, True)
                            End Select

                            If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_CD).Dan, .Fld(fldId.SOUKO_CD).Retu, False)
                            End If
                            ' SOUKO_RM is locked in both HIN_CD cases of this branch, whatever the
                            ' flags hold.
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_RM).Dan, .Fld(fldId.SOUKO_RM).Retu, False)

                            ' WW_HIN_CD is always blank inside this branch, so fields 10 and 11 are
                            ' always locked here.
                            If gunyUSE_IRISU_CASE = 0 OrElse Trim(WW_HIN_CD) = "" Then
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.IRI_SUR).Dan, .Fld(fldId.IRI_SUR).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.CASE_SUR).Dan, .Fld(fldId.CASE_SUR).Retu, False)
                            End If

                            ' A line with blank HIN_CD keeps every field from HIN_SYU_RM through
                            ' SIRSK_RM locked, whatever the slip code or the flags.
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_SYU_RM).Dan, .Fld(fldId.HIN_SYU_RM).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.TANI_NM).Dan, .Fld(fldId.TANI_NM).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.KAZEI_RM).Dan, .Fld(fldId.KAZEI_RM).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.GENKA).Dan, .Fld(fldId.GENKA).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.TANKA).Dan, .Fld(fldId.TANKA).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.KIN).Dan, .Fld(fldId.KIN).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.GAI_TANKA).Dan, .Fld(fldId.GAI_TANKA).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.GAI_KIN).Dan, .Fld(fldId.GAI_KIN).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SIRSK_CD).Dan, .Fld(fldId.SIRSK_CD).Retu, False)

                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SIR_UMU).Dan, .Fld(fldId.SIR_UMU).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SIRSK_RM).Dan, .Fld(fldId.SIRSK_RM).Retu, False)
                        Else
                            ' With WW_HIN_CD filled in, the amount fields open up. Field 1 is always
                            ' locked in this case.
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.JYU_NO).Dan, .Fld(fldId.JYU_NO).Retu, False)
                            ' Once HIN_CD holds a value it stays editable, so it can still be
                            ' changed. HIN_NM1 and KIKAKU are also editable here, whatever the
                            ' slip code.
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu, True)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_NM1).Dan, .Fld(fldId.HIN_NM1).Retu, True)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.KIKAKU).Dan, .Fld(fldId.KIKAKU).Retu, True)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_RM).Dan, .Fld(fldId.SOUKO_RM).Retu, False)

                            ' Only the value 0 locks IRI_SUR and CASE_SUR here. With any other
                            ' gunyUSE_IRISU_CASE value, both cells keep their earlier state,
                            ' because this branch never opens them.
                            If gunyUSE_IRISU_CASE = 0 Then
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.IRI_SUR).Dan, .Fld(fldId.IRI_SUR).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.CASE_SUR).Dan, .Fld(fldId.CASE_SUR).Retu, False)
                            End If

                            ' HIN_SYU_RM, SUR, TANI_NM, KAZEI_RM, TANKA and KIN open
                            ' unconditionally here, the same six that open for lines with nonzero
                            ' JMEI_SEQ.
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_SYU_RM).Dan, .Fld(fldId.HIN_SYU_RM).Retu, True)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu, True)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.TANI_NM).Dan, .Fld(fldId.TANI_NM).Retu, True)

                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.KAZEI_RM).Dan, .Fld(fldId.KAZEI_RM).Retu, True)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.TANKA).Dan, .Fld(fldId.TANKA).Retu, True)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.KIN).Dan, .Fld(fldId.KIN).Retu, True)
                            ' GAI_TANKA and GAI_KIN are editable only while CurrencyCombo is on an
                            ' index other than m_nTukaIdx_Jpy. The test compares indexes, not
                            ' currency values.
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.GAI_TANKA).Dan, .Fld(fldId.GAI_TANKA).Retu, CurrencyCombo.SelectedIndex <> m_nTukaIdx_Jpy)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.GAI_KIN).Dan, .Fld(fldId.GAI_KIN).Retu, CurrencyCombo.SelectedIndex <> m_nTukaIdx_Jpy)
                            ' This compares the untrimmed value, so a source number made of spaces
                            ' locks field 22. The WW_HIN_CD test above trims first.
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SIRSK_CD).Dan, .Fld(fldId.SIRSK_CD).Retu, WW_SIR_UMU = "")
                            ' SIR_UMU and SIRSK_RM are locked for every filled HIN_CD. This
                            ' happens before the slip-code settings below, which may override
                            ' earlier calls.
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SIR_UMU).Dan, .Fld(fldId.SIR_UMU).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SIRSK_RM).Dan, .Fld(fldId.SIRSK_RM).Retu, False)

                            ' This Select runs after the general settings, so its calls replace
                            ' them. A code not listed leaves SOUKO_CD, GENTANKA and GENKA in
                            ' whatever state they held before this method ran.
                            Select Case WW_DENKU_CD
                                Case "510", "520", "530", "511", "521", "531"
                                    ' The single-line If governs only the SOUKO_CD call, which
                                    ' opens the cell when WW_ZaikoYouhi is Need. GENTANKA and
                                    ' GENKA need WW_GenkaHou other than SoukoMovingAvg and setting
                                    ' item 11 true. AndAlso skips reading the setting when the
                                    ' first test fails, so SoukoMovingAvg locks both regardless of
                                    ' item 11.
                                    If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_CD).Dan, .Fld(fldId.SOUKO_CD).Retu, WW_ZaikoYouhi = FKDef.genmZaikoYouhi.Need)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu, WW_GenkaHou <> FKDef.genmGenkaHou.SoukoMovingAvg AndAlso g_Settei.Hyoji_ItemValue(11))
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.GENKA).Dan, .Fld(fldId.GENKA).Retu, WW_GenkaHou <> FKDef.genmGenkaHou.SoukoMovingAvg AndAlso g_Settei.Hyoji_ItemValue(11))
                                Case "512", "522", "532"
                                    If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_CD).Dan, .Fld(fldId.SOUKO_CD).Retu, WW_ZaikoYouhi = FKDef.genmZaikoYouhi.Need)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu, False)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.GENKA).Dan, .Fld(fldId.GENKA).Retu, False)
                                    ' For these codes SIRSK_CD is locked again, replacing the
                                    ' WW_SIR_UMU-based setting made above, and SIRSK_RM is locked
                                    ' a second time.
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SIRSK_CD).Dan, .Fld(fldId.SIRSK_CD).Retu, False)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SIRSK_RM).Dan, .Fld(fldId.SIRSK_RM).Retu, False)
                                Case "513", "523", "533"
                                    If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_RM).Dan, .Fld(fldId.SOUKO_RM).Retu, False)
                                    ' For these three codes, GENTANKA and GENKA are locked
                                    ' whatever WW_GenkaHou or setting item 11 hold.
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu, False)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.GENKA).Dan, .Fld(fldId.GENKA).Retu, False)

                            End Select
                        End If
                    End With
                Else
                    With m_SpdInfo

                        ' For lines with a nonzero WW_JMEI_SEQ, field 1 depends only on
                        ' WW_MEI_SEQ. The JDATA_NO and "590" checks do not apply here.
                        If WW_MEI_SEQ = 0 Then
                            'コピー伝票でなければ、修正可能
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.JYU_NO).Dan, .Fld(fldId.JYU_NO).Retu, True)
                        Else
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.JYU_NO).Dan, .Fld(fldId.JYU_NO).Retu, False)
                        End If

                        ' Field 4 is editable here, while lines with WW_JMEI_SEQ of zero lock it.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SYUKKA_RM).Dan, .Fld(fldId.SYUKKA_RM).Retu, True)
                        ' For nonzero JMEI_SEQ, HIN_CD is always locked while HIN_NM1 and KIKAKU
                        ' stay editable. DENKU_RM is left to the slip-code Select below.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu, False)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_NM1).Dan, .Fld(fldId.HIN_NM1).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.KIKAKU).Dan, .Fld(fldId.KIKAKU).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_RM).Dan, .Fld(fldId.SOUKO_RM).Retu, False)

                        ' With gunyUSE_IRISU_CASE Ari, IRI_SUR is locked and CASE_SUR opened. With
                        ' any other value, both keep their earlier state.
                        If gunyUSE_IRISU_CASE = FKDef.genmKyokaKbn.Ari Then
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.IRI_SUR).Dan, .Fld(fldId.IRI_SUR).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.CASE_SUR).Dan, .Fld(fldId.CASE_SUR).Retu, True)
                        End If

                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_SYU_RM).Dan, .Fld(fldId.HIN_SYU_RM).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.TANI_NM).Dan, .Fld(fldId.TANI_NM).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.KAZEI_RM).Dan, .Fld(fldId.KAZEI_RM).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.TANKA).Dan, .Fld(fldId.TANKA).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.KIN).Dan, .Fld(fldId.KIN).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.GAI_TANKA).Dan, .Fld(fldId.GAI_TANKA).Retu, CurrencyCombo.SelectedIndex <> m_nTukaIdx_Jpy)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.GAI_KIN).Dan, .Fld(fldId.GAI_KIN).Retu, CurrencyCombo.SelectedIndex <> m_nTukaIdx_Jpy)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.BIKOU).Dan, .Fld(fldId.BIKOU).Retu, True)
                        ' This uses the same untrimmed test as the filled-HIN_CD case. Unlike that
                        ' case, no slip code locks SIRSK_CD again afterwards.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SIRSK_CD).Dan, .Fld(fldId.SIRSK_CD).Retu, WW_SIR_UMU = "")
                        'ロックを解除しておかないと、設定できないため
                        spd1_Main.Cells(PI_FirstRow + .Fld(fldId.CHECK_MK).Dan, .Fld(fldId.CHECK_MK).Retu).Locked = False
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.CHECK_MK).Dan, .Fld(fldId.CHECK_MK).Retu, True)

                        ' Only the twelve listed codes set DENKU_RM, SOUKO_CD, GENTANKA and GENKA
                        ' here. Any other code leaves those four cells as they were.
                        Select Case WW_DENKU_CD
                            Case "510", "520", "530", "511", "521", "531"
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.DENKU_RM).Dan, .Fld(fldId.DENKU_RM).Retu, True)
                                ' Here SOUKO_CD also needs gunyUSE_RELAY_SOUKO_HENKO to be Ari,
                                ' and the And evaluates both comparisons. Example: ZaikoYouhi Need
                                ' with gunyUSE_RELAY_SOUKO_HENKO not Ari locks SOUKO_CD.
                                If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_CD).Dan, .Fld(fldId.SOUKO_CD).Retu, WW_ZaikoYouhi = FKDef.genmZaikoYouhi.Need And gunyUSE_RELAY_SOUKO_HENKO = FKDef.genmKyokaKbn.Ari)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu, WW_GenkaHou <> FKDef.genmGenkaHou.SoukoMovingAvg AndAlso g_Settei.Hyoji_ItemValue(11))
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.GENKA).Dan, .Fld(fldId.GENKA).Retu, WW_GenkaHou <> FKDef.genmGenkaHou.SoukoMovingAvg AndAlso g_Settei.Hyoji_ItemValue(11))
                            Case "512", "522", "532"
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.DENKU_RM).Dan, .Fld(fldId.DENKU_RM).Retu, False)
                                If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_CD).Dan, .Fld(fldId.SOUKO_CD).Retu, WW_ZaikoYouhi = FKDef.genmZaikoYouhi.Need And gunyUSE_RELAY_SOUKO_HENKO = FKDef.genmKyokaKbn.Ari)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.GENKA).Dan, .Fld(fldId.GENKA).Retu, False)
                            Case "513", "523", "533"
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.DENKU_RM).Dan, .Fld(fldId.DENKU_RM).Retu, False)
                                If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_CD).Dan, .Fld(fldId.SOUKO_CD).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.GENKA).Dan, .Fld(fldId.GENKA).Retu, False)
                        End Select
                    End With
                End If
            End If


            ' This display step runs after every branch, the DEN_NO case included. GENTANKA and
            ' GENKA are therefore always redrawn from setting item 11, even where their editable
            ' state was left untouched.
            With m_SpdInfo

                '粗利初期表示
                WW_ArariHyoji = g_Settei.Hyoji_ItemValue(11)
                ' DirectCast needs the cell to hold a CurrencyCellType. Any other type, or no cell
                ' type, raises an exception, and the Catch turns it into a message box, leaving
                ' the remaining lines unexecuted.
                DirectCast(spd1_Main.Cells(PI_FirstRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu).CellType, CurrencyCellType).NegativeRed = WW_ArariHyoji
                ' With item 11 False, the text colour becomes Transparent, hiding the values while
                ' they stay in the cells. NegativeRed is also turned off, so negative values show
                ' no red either.
                spd1_Main.Cells(PI_FirstRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu).ForeColor = If(WW_ArariHyoji, Color.Black, Color.Transparent)
                DirectCast(spd1_Main.Cells(PI_FirstRow + .Fld(fldId.GENKA).Dan, .Fld(fldId.GENKA).Retu).CellType, CurrencyCellType).NegativeRed = WW_ArariHyoji
                spd1_Main.Cells(PI_FirstRow + .Fld(fldId.GENKA).Dan, .Fld(fldId.GENKA).Retu).ForeColor = If(WW_ArariHyoji, Color.Black, Color.Transparent)
            End With


        Catch ex As Exception
            ' StackFrame(0) is the frame of this method, so the message lists the exception text,
            ' then this class and this method's name, separated by blank lines.
            Dim st As New System.Diagnostics.StackFrame(0)
            WW_ErrSW = ex.Message & vbCr & vbLf & vbCr & vbLf & st.GetMethod.ReflectedType.ToString & vbCr & vbLf & st.GetMethod.Name
        Finally
            If WW_ErrSW <> "" Then
                ' C_GAMEN_NAME is used as the caption. The exception is not rethrown, so the
                ' caller sees a normal return, possibly with only part of the line's cells
                ' updated.
                MessageBox.Show(WW_ErrSW, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
