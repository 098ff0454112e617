Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class SalesInputForm
    Inherits CommonEntryForm



    ''' <summary>
    ''' Sets which cells of one slip line may be edited. The line starts at grid row PI_FirstRow and
    ''' spans several rows: each field sits at row PI_FirstRow + Fld(n).Dan, column Fld(n).Retu.
    ''' With PI_FirstRow 6 and a Dan of 1, the field is on row 7. Only the cells named in the branch
    ''' taken are changed; all others keep the state they had before the call.
    ''' </summary>
    Private Sub SpdSetCellState_OneLine(ByVal PI_FirstRow As Integer)

        ' Stays empty unless an exception is caught. The Finally block shows a message only when
        ' this holds text.
        Dim WW_ErrSW As String = ""

        ' The Exit Sub below still runs Finally, but with no error text nothing is shown.
        Try

            'データ設定前に呼ばれた時は何もしない
            If spd1_Main.RowCount = 0 Then Exit Sub

            'データ取得
            Dim WW_HIKI As Integer
            Dim WW_HENKAN_HIKI As Integer
            Dim WW_RIREKI As Integer
            Dim WW_SKNO As String
            Dim WW_SOURCE_DOCT_NO As String
            Dim WW_ZaikoYouhi As CommonDefinitions2.genmZaikoYouhi
            Dim WW_GenkaHou As CommonDefinitions2.genmGenkaHou
            Dim WW_DENSHUKBN As String
            Dim WW_ArariHyoji As Boolean

            With m_SpdInfo
                ' All line values are read once, before any cell state changes, so every branch
                ' below sees the values as they were on entry.
                WW_HENKAN_HIKI = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(27).Dan, .Fld(27).Retu)
                WW_RIREKI = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(28).Dan, .Fld(28).Retu)
                WW_HIKI = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(30).Dan, .Fld(30).Retu)
                WW_DENSHUKBN = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu)
                WW_SKNO = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu)
                ' These cells are read as integers and assigned to enum variables, which compiles
                ' only because Option Strict is Off.
                WW_ZaikoYouhi = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(56).Dan, .Fld(56).Retu)
                WW_GenkaHou = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(57).Dan, .Fld(57).Retu)
                WW_SOURCE_DOCT_NO = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(25).Dan, .Fld(25).Retu)
            End With

            ' When DEN_NO is 999999999, a fixed pattern applies whatever the line holds. Fields 6,
            ' 7, 18, C_HD_PANEL_HEIGHT and 24 become editable, and the other fields named here are
            ' locked. Fields 9, 23 and 25 are not touched in this case.
            If m_UriNew.DEN_NO = 999999999 Then

                With m_SpdInfo
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(1).Dan, .Fld(1).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(2).Dan, .Fld(2).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, True)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, True)

                    ' With the warehouse setting off, field 8 keeps its previous state instead of
                    ' being locked.
                    If gunyUSE_SOUKO = CommonDefinitions2.genmKyokaKbn.Ari Then
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, False)
                    End If

                    If gunyUSE_IRISU_CASE = CommonDefinitions2.genmKyokaKbn.Ari Then
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu, False)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, False)
                    End If

                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(26).Dan, .Fld(26).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, True)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(C_HD_PANEL_HEIGHT).Dan, .Fld(C_HD_PANEL_HEIGHT).Retu, True)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, False)
                    'ロックを解除しておかないと、設定できないため
                    spd1_Main.Cells(PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu).Locked = False
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, True)
                End With

            Else
                ' Lines with WW_HIKI of zero are split again by whether WW_SKNO is blank after
                ' trimming.
                If WW_HIKI = 0 Then      '変換行ではない。引抜でもレコード1行目なら

                    With m_SpdInfo

                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu, False)

                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(C_HD_PANEL_HEIGHT).Dan, .Fld(C_HD_PANEL_HEIGHT).Retu, True)
                        'ロックを解除しておかないと、設定できないため
                        spd1_Main.Cells(PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu).Locked = False
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, True)

                        If Trim(WW_SKNO) = "" Then
                            ' Field 1 is editable only when three things hold: WW_HENKAN_HIKI is
                            ' zero, JDATA_NO is nonzero, and the slip type code is not "590". The
                            ' And test evaluates both of its sides.
                            If WW_HENKAN_HIKI = 0 Then
                                'コピー伝票でなければ、修正可能
                                If m_Target.JDATA_NO <> 0 And WW_DENSHUKBN <> "590" Then
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(1).Dan, .Fld(1).Retu, True)
                                Else
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(1).Dan, .Fld(1).Retu, False)
                                End If
                            Else
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(1).Dan, .Fld(1).Retu, False)
                            End If

                            ' For the twelve listed codes, field 5 is editable and fields 6 and 7
                            ' are locked. Any other code, including an empty one, gets the
                            ' reverse.
                            Select Case WW_DENSHUKBN
                                Case "510", "520", "530", "511", "521", "531", "512", "522", "532", "513", "523", "533"

                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, True)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, False)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, False)

                                Case Else

                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, False)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, True)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, True)
                            End Select

                            If gunyUSE_SOUKO = CommonDefinitions2.genmKyokaKbn.Ari Then
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, False)
                            End If
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, False)

                            ' WW_SKNO is always blank inside this branch, so fields 10 and 11 are
                            ' always locked here.
                            If gunyUSE_IRISU_CASE = 0 OrElse Trim(WW_SKNO) = "" Then
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, False)
                            End If

                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(26).Dan, .Fld(26).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, False)

                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(25).Dan, .Fld(25).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(23).Dan, .Fld(23).Retu, False)
                        Else
                            ' With WW_SKNO filled in, the amount fields open up. Field 1 is always
                            ' locked in this case.
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(1).Dan, .Fld(1).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, True)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, True)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, True)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, False)

                            ' A nonzero case setting leaves fields 10 and 11 untouched here.
                            If gunyUSE_IRISU_CASE = 0 Then
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, False)
                            End If

                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu, True)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu, True)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu, True)

                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(26).Dan, .Fld(26).Retu, True)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, True)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, True)
                            ' Fields 19 and 20 are editable only when the chosen currency is not
                            ' the entry at m_nTukaIdx_Jpy.
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, CurrencyCombo.SelectedIndex <> m_nTukaIdx_Jpy)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, CurrencyCombo.SelectedIndex <> m_nTukaIdx_Jpy)
                            ' This compares the untrimmed value, so a source number made of spaces
                            ' locks field 22. The WW_SKNO test above trims first.
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, WW_SOURCE_DOCT_NO = "")
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(25).Dan, .Fld(25).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(23).Dan, .Fld(23).Retu, False)

                            ' This Select must stay after the general settings above, because it
                            ' overrides some of them. For codes 512, 522 and 532, field 22 ends up
                            ' locked even when the source number is empty. Codes not listed leave
                            ' fields 8, 15 and 16 as they were.
                            Select Case WW_DENSHUKBN
                                Case "510", "520", "530", "511", "521", "531"
                                    ' Field 8 is set only when the warehouse setting is on. It is
                                    ' editable only for a WW_ZaikoYouhi of Need.
                                    If gunyUSE_SOUKO = CommonDefinitions2.genmKyokaKbn.Ari Then SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, WW_ZaikoYouhi = CommonDefinitions2.genmZaikoYouhi.Need)
                                    ' Fields 15 and 16 are editable only when both of these hold:
                                    ' the cost method is not SoukoMovingAvg, and
                                    ' Hyoji_ItemValue(11) is on. The same setting controls how
                                    ' these fields are displayed at the end of this method.
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, WW_GenkaHou <> CommonDefinitions2.genmGenkaHou.SoukoMovingAvg AndAlso g_Settei.Hyoji_ItemValue(11))
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, WW_GenkaHou <> CommonDefinitions2.genmGenkaHou.SoukoMovingAvg AndAlso g_Settei.Hyoji_ItemValue(11))
                                Case "512", "522", "532"
                                    If gunyUSE_SOUKO = CommonDefinitions2.genmKyokaKbn.Ari Then SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, WW_ZaikoYouhi = CommonDefinitions2.genmZaikoYouhi.Need)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, False)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, False)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, False)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(23).Dan, .Fld(23).Retu, False)
                                Case "513", "523", "533"
                                    If gunyUSE_SOUKO = CommonDefinitions2.genmKyokaKbn.Ari Then SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, False)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, False)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, False)

                            End Select
                        End If
                    End With
                Else
                    With m_SpdInfo

                        ' For lines with a nonzero WW_HIKI, field 1 depends only on
                        ' WW_HENKAN_HIKI. The JDATA_NO and "590" checks do not apply here.
                        If WW_HENKAN_HIKI = 0 Then
                            'コピー伝票でなければ、修正可能
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(1).Dan, .Fld(1).Retu, True)
                        Else
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(1).Dan, .Fld(1).Retu, False)
                        End If

                        ' Field 4 is editable here, while lines with WW_HIKI of zero lock it.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, False)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, False)

                        ' With the case setting on, field 10 is locked and field 11 is editable.
                        ' Otherwise both keep their previous state.
                        If gunyUSE_IRISU_CASE = CommonDefinitions2.genmKyokaKbn.Ari Then
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, True)
                        End If

                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(26).Dan, .Fld(26).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, CurrencyCombo.SelectedIndex <> m_nTukaIdx_Jpy)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, CurrencyCombo.SelectedIndex <> m_nTukaIdx_Jpy)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(C_HD_PANEL_HEIGHT).Dan, .Fld(C_HD_PANEL_HEIGHT).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, WW_SOURCE_DOCT_NO = "")
                        'ロックを解除しておかないと、設定できないため
                        spd1_Main.Cells(PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu).Locked = False
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, True)

                        Select Case WW_DENSHUKBN
                            Case "510", "520", "530", "511", "521", "531"
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, True)
                                ' In this case field 8 also needs gunyUSE_RELAY_SOUKO_HENKO to be
                                ' on, in addition to a WW_ZaikoYouhi of Need.
                                If gunyUSE_SOUKO = CommonDefinitions2.genmKyokaKbn.Ari Then SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, WW_ZaikoYouhi = CommonDefinitions2.genmZaikoYouhi.Need And gunyUSE_RELAY_SOUKO_HENKO = CommonDefinitions2.genmKyokaKbn.Ari)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, WW_GenkaHou <> CommonDefinitions2.genmGenkaHou.SoukoMovingAvg AndAlso g_Settei.Hyoji_ItemValue(11))
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, WW_GenkaHou <> CommonDefinitions2.genmGenkaHou.SoukoMovingAvg AndAlso g_Settei.Hyoji_ItemValue(11))
                            Case "512", "522", "532"
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, False)
                                If gunyUSE_SOUKO = CommonDefinitions2.genmKyokaKbn.Ari Then SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, WW_ZaikoYouhi = CommonDefinitions2.genmZaikoYouhi.Need And gunyUSE_RELAY_SOUKO_HENKO = CommonDefinitions2.genmKyokaKbn.Ari)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, False)
                            Case "513", "523", "533"
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, False)
                                If gunyUSE_SOUKO = CommonDefinitions2.genmKyokaKbn.Ari Then SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, False)
                        End Select
                    End With
                End If
            End If


            ' This runs after every branch, including the DEN_NO case, so the gross profit display
            ' is always reapplied.
            With m_SpdInfo

                '粗利初期表示
                WW_ArariHyoji = g_Settei.Hyoji_ItemValue(11)
                ' The cast assumes fields 15 and 16 use CurrencyCellType. Any other cell type
                ' raises InvalidCastException, which the Catch below reports.
                DirectCast(spd1_Main.Cells(PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu).CellType, CurrencyCellType).NegativeRed = WW_ArariHyoji
                ' With the setting off, a transparent text color hides the value while it stays in
                ' the cell. NegativeRed is also cleared, so negative values do not show red
                ' either.
                spd1_Main.Cells(PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu).ForeColor = If(WW_ArariHyoji, Color.Black, Color.Transparent)
                DirectCast(spd1_Main.Cells(PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu).CellType, CurrencyCellType).NegativeRed = WW_ArariHyoji
                spd1_Main.Cells(PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu).ForeColor = If(WW_ArariHyoji, Color.Black, Color.Transparent)
            End With


        Catch ex As Exception
            ' Frame 0 is this method, so the message names this class and this method.
            Dim st As New System.Diagnostics.StackFrame(0)
            ' The message shows the exception text, then a blank line, then the type name, then
            ' the method name on its own line.
            WW_ErrSW = ex.Message & vbCr & vbLf & vbCr & vbLf & st.GetMethod.ReflectedType.ToString & vbCr & vbLf & st.GetMethod.Name
        Finally
            ' The error is shown here and not rethrown, so the caller carries on with whatever
            ' cells were already set.
            If WW_ErrSW <> "" Then
                MessageBox.Show(WW_ErrSW, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
