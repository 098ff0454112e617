' Builds the field layout table for the sales input form's main spread grid, sets up keyboard
' shortcuts, and adjusts grid columns and form controls to match system settings. SetSpdInfo fills
' m_SpdInfo.Fld with each fldId's column and row position, cell style, new-row default and edit
' flags. Displayed fields are placed first by explicit positions; hidden fields are then packed
' two per column to the right of the displayed area. DispSetting_By_DenpyoKinou reads and changes
' those same Fld entries, so it needs SetSpdInfo to have filled the array first. Each function
' returns 0 on success and -255 otherwise, with the reason in PO_ErrMsg.
Option Explicit On

Imports MiteRio.CtlDef
Imports MiteRio.SpdComm2
Imports MiteRio.FK_Common.SystemMain
Imports MiteRio.FKDef
Imports MiteRio.FKDB
Imports MiteRio.FK_Common


Partial Public Class SalesInputForm
    Inherits FRM_COM01_001


#Region "スタイル名変数"

#End Region

#Region "設定（スプレッド）"
    ''' <summary>
    ''' Returns 0 only when both loops finish. It returns -255 when some fldId falls into a Case
    ''' Else, or when an exception is raised. In both failure cases PO_ErrMsg explains why.
    ''' </summary>
    Private Function SetSpdInfo(ByRef PO_ErrMsg As String) As Integer

        Const C_NN As Integer = -255

        ' C_NN stays as the function result unless Return 0 is reached.
        SetSpdInfo = C_NN

        Try

            PO_ErrMsg = ""

            With Me.m_SpdInfo

                .DanSuu = C_SPD_DANSUU_ONELINE
                ' Both column counts start at zero and grow inside the loops to the furthest
                ' column any field reaches.
                .ColCnt_Dsp = 0
                .ColCnt_All = 0
                ' FldCnt_Dsp counts fldId 0 through KAZEI_RM. FldCnt_All runs through
                ' GenTnk_SoukoAvg, so the array size assumes GenTnk_SoukoAvg is the highest index
                ' used.
                .FldCnt_Dsp = fldId.KAZEI_RM + 1
                .FldCnt_All = fldId.GenTnk_SoukoAvg + 1

                ' The upper bound FldCnt_All - 1 gives exactly FldCnt_All entries, indexed 0 to
                ' GenTnk_SoukoAvg.
                ReDim .Fld(.FldCnt_All - 1)

                .BlankCellStyleNm = C_STYLENAME_TEXT
                .BlankCellValue = ""

                Dim i As Integer

                ' Displayed fields get explicit positions. Retu is used as the column index and
                ' Dan as the row index, as ColumnHeader.Cells(.Dan, .Retu) shows further down.
                For i = 0 To fldId.KAZEI_RM

                    With Me.m_SpdInfo.Fld(i)

                        .Initialize()

                        .Nm = CType(i, fldId).ToString()
                        ' Defaults for every displayed field: visible, not skipped, and not
                        ' editable on a new row. Individual cases below override these.
                        .IsDisp = True
                        .IsSkip = False
                        .CanEditAsNewRow = False

                        Select Case i

                            Case fldId.DelChk
                                ' DelChk alone spans both rows of column 0, and focus skips it.
                                .Retu = 0 : .Dan = 0 : .RowSpan = 2 : .IsSkip = True
                                .CellStyleNm = C_STYLENAME_CHK
                                .ValueAsNewRow = False

                            Case fldId.JYU_NO
                                .Retu = 1 : .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT_RIGHT
                                .ValueAsNewRow = ""

                            Case fldId.JLINE_NO
                                .Retu = 1 : .Dan = 1
                                .CellStyleNm = C_STYLENAME_INTEGER_HIDE_ZERO
                                .ValueAsNewRow = 0

                            Case fldId.DENKU_RM
                                .Retu = 2 : .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                                ' Only DENKU_RM, HIN_CD, BIKOU and CHECK_MK turn CanEditAsNewRow
                                ' on in this loop.
                                .CanEditAsNewRow = True

                            Case fldId.SYUKKA_RM
                                .Retu = 2 : .Dan = 1
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""

                            Case fldId.HIN_CD
                                .Retu = 3 : .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                                .CanEditAsNewRow = True

                            Case fldId.HIN_NM1
                                ' ColSpan 2 stretches HIN_NM1 across columns 3 and 4 in row 1,
                                ' under HIN_CD (3,0) and KIKAKU (4,0).
                                .Retu = 3 : .Dan = 1 : .ColSpan = 2
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""

                            Case fldId.KIKAKU
                                .Retu = 4 : .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""

                            Case fldId.SOUKO_CD
                                .Retu = 5 : .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""

                            Case fldId.SOUKO_RM
                                .Retu = 5 : .Dan = 1
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""

                            Case fldId.IRI_SUR
                                .Retu = 6 : .Dan = 0
                                .CellStyleNm = C_STYLENAME_KIN
                                .ValueAsNewRow = Decimal.Zero

                            Case fldId.CASE_SUR
                                .Retu = 7 : .Dan = 0
                                .CellStyleNm = C_STYLENAME_KIN
                                .ValueAsNewRow = Decimal.Zero

                            Case fldId.HIN_SYU_RM
                                .Retu = 8 : .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""

                            Case fldId.SUR
                                ' SUR sits in row 1 across columns 6 and 7, under IRI_SUR (6,0)
                                ' and CASE_SUR (7,0).
                                .Retu = 6 : .Dan = 1 : .ColSpan = 2
                                .CellStyleNm = C_STYLENAME_SUR
                                .ValueAsNewRow = Decimal.Zero

                            Case fldId.TANI_NM
                                .Retu = 8 : .Dan = 1
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""

                            Case fldId.GENTANKA
                                .Retu = 9 : .Dan = 0
                                .CellStyleNm = C_STYLENAME_TANKA
                                .ValueAsNewRow = Decimal.Zero

                            Case fldId.GENKA
                                .Retu = 10 : .Dan = 0
                                .CellStyleNm = C_STYLENAME_KIN
                                .ValueAsNewRow = Decimal.Zero

                            Case fldId.TANKA
                                .Retu = 9 : .Dan = 1
                                .CellStyleNm = C_STYLENAME_TANKA
                                .ValueAsNewRow = Decimal.Zero

                            Case fldId.KIN
                                .Retu = 10 : .Dan = 1
                                .CellStyleNm = C_STYLENAME_KIN
                                .ValueAsNewRow = Decimal.Zero

                            Case fldId.GAI_TANKA
                                .Retu = 11 : .Dan = 0
                                .CellStyleNm = C_STYLENAME_GAI_TANKA
                                .ValueAsNewRow = Decimal.Zero

                            Case fldId.GAI_KIN
                                .Retu = 11 : .Dan = 1
                                .CellStyleNm = C_STYLENAME_GAI_KIN
                                .ValueAsNewRow = Decimal.Zero

                            Case fldId.SIRSK_CD
                                .Retu = 12 : .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""

                            Case fldId.SIRSK_RM
                                .Retu = 12 : .Dan = 1 : .IsSkip = True
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""

                            Case fldId.BIKOU
                                ' BIKOU spans columns 13 and 14 in row 0. CHECK_MK then sits at
                                ' (14,1), under BIKOU's second column.
                                .Retu = 13 : .Dan = 0 : .ColSpan = 2
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                                .CanEditAsNewRow = True

                            Case fldId.KAZEI_RM
                                .Retu = 13 : .Dan = 1
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""

                            Case fldId.CHECK_MK
                                .Retu = 14 : .Dan = 1
                                .CellStyleNm = C_STYLENAME_CHK
                                .ValueAsNewRow = False
                                .CanEditAsNewRow = True

                            Case fldId.SIR_UMU
                                .Retu = 15 : .Dan = 0 : .IsSkip = True
                                .CellStyleNm = C_STYLENAME_TEXT_MID
                                .ValueAsNewRow = ""

                            ' An index in this range with no matching case writes the message and
                            ' jumps to FuncEnd. The result stays -255, and later fields keep
                            ' whatever Initialize gave them.
                            Case Else
                                PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf _
                                        & "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                                GoTo FuncEnd
                        End Select

                        ' Tracks the rightmost edge of the displayed fields. For example, BIKOU
                        ' with Retu 13 and ColSpan 2 raises the counts to 15 if they were lower.
                        ' Both counts are equal here because hidden fields are added only later.
                        If .Retu + .ColSpan > Me.m_SpdInfo.ColCnt_Dsp Then
                            Me.m_SpdInfo.ColCnt_Dsp = .Retu + .ColSpan
                            Me.m_SpdInfo.ColCnt_All = .Retu + .ColSpan
                        End If

                    End With 'Me.m_SpdInfo.fld(i)
                Next 'i

                ' Hidden fields begin in the first column after the displayed ones. pnlColId
                ' starts at -1 so that the first increment yields row 0.
                Dim nextColId As Integer = Me.m_SpdInfo.ColCnt_Dsp
                Dim pnlColId As Integer = -1

                For i = fldId.MEI_SEQ To fldId.GenTnk_SoukoAvg

                    pnlColId += 1

                    ' pnlColId alternates between rows 0 and 1, and every third field wraps to row
                    ' 0 of the next column. If ColCnt_Dsp is 16, the loop's first three indices
                    ' land at (16,0), (16,1) and (17,0).
                    If pnlColId > 1 Then
                        pnlColId = 0
                        nextColId += 1
                    End If

                    With Me.m_SpdInfo.Fld(i)

                        .Initialize()

                        .Nm = CType(i, fldId).ToString()
                        .Retu = nextColId : .Dan = pnlColId
                        ' Hidden fields are never displayed, always skipped and never editable on
                        ' a new row. They carry row data that is not shown.
                        .IsDisp = False
                        .IsSkip = True
                        .CanEditAsNewRow = False

                        Select Case i

                            Case fldId.MEI_SEQ
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0

                            Case fldId.JDATA_NO
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0

                            Case fldId.JCNTER
                                .CellStyleNm = C_STYLENAME_INTEGER
                                ' JCNTER defaults to -1 on a new row, unlike the 0 used for the
                                ' other integer fields in this loop.
                                .ValueAsNewRow = -1

                            Case fldId.JMEI_SEQ
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0

                            Case fldId.DENKU_CD
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""

                            Case fldId.Sou_JIGYOU_CD
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""

                            Case fldId.KAZEI_CD
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""

                            Case fldId.ZEIRIT
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0

                            Case fldId.ZEIOFF
                                .CellStyleNm = C_STYLENAME_KIN
                                .ValueAsNewRow = Decimal.Zero

                            Case fldId.ZEI
                                .CellStyleNm = C_STYLENAME_KIN
                                .ValueAsNewRow = Decimal.Zero

                            Case fldId.GEN_ZEIOFF
                                .CellStyleNm = C_STYLENAME_KIN
                                .ValueAsNewRow = Decimal.Zero

                            Case fldId.GEN_ZEI
                                .CellStyleNm = C_STYLENAME_KIN
                                .ValueAsNewRow = Decimal.Zero

                            Case fldId.HIN_SYU_CD
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""

                            Case fldId.HIN_SYU_BNR
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""

                            Case fldId.SYUKKA_FL
                                .CellStyleNm = C_STYLENAME_INTEGER
                                ' Enum-typed fields store an enum member as their new-row default
                                ' rather than a plain number.
                                .ValueAsNewRow = genmSyukkaFl.Mi

                            Case fldId.SyukkaCnt_Other
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0

                            Case fldId.SyukkaSur_Other
                                .CellStyleNm = C_STYLENAME_SUR
                                .ValueAsNewRow = Decimal.Zero

                            Case fldId.SyukkaJur_Other
                                .CellStyleNm = C_STYLENAME_JUR
                                .ValueAsNewRow = Decimal.Zero

                            Case fldId.SyukkaKin_Other
                                .CellStyleNm = C_STYLENAME_KIN
                                .ValueAsNewRow = Decimal.Zero

                            Case fldId.JyuSur
                                .CellStyleNm = C_STYLENAME_SUR
                                .ValueAsNewRow = Decimal.Zero

                            Case fldId.JyuJur
                                .CellStyleNm = C_STYLENAME_JUR
                                .ValueAsNewRow = Decimal.Zero

                            Case fldId.JyuKin
                                .CellStyleNm = C_STYLENAME_KIN
                                .ValueAsNewRow = Decimal.Zero

                            Case fldId.Hin_TUKA_CD
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""

                            Case fldId.Hin_JIGYOU_CD
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""

                            Case fldId.UriRelaySirMeiCnt
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0

                            Case fldId.JyuRelayHtuMeiCnt
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0

                            Case fldId.JyuRelaySirMeiCnt
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0

                            Case fldId.Hin_TANI_JUR
                                .CellStyleNm = C_STYLENAME_JUR
                                .ValueAsNewRow = Decimal.Zero

                            Case fldId.Hin_HIRI_SUR
                                .CellStyleNm = C_STYLENAME_SUR
                                .ValueAsNewRow = Decimal.Zero

                            Case fldId.Hin_ZAIKO_YOUHI
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = StockNeedFlag.NotNeed

                            Case fldId.Hin_GENKA_HOU
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = genmGenkaHou.StandardCost

                            Case fldId.Hin_HGEN_TNK_NUKI
                                .CellStyleNm = C_STYLENAME_TANKA
                                .ValueAsNewRow = Decimal.Zero

                            Case fldId.Hin_YOTEI_SUR_YOUHI
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = genmYoteiSurYouhi.NotNeed

                            Case fldId.Hin_YOTEI_SUR
                                .CellStyleNm = C_STYLENAME_SUR
                                .ValueAsNewRow = Decimal.Zero

                            Case fldId.JUR
                                .CellStyleNm = C_STYLENAME_JUR
                                .ValueAsNewRow = Decimal.Zero

                            Case fldId.GenTnk_Standard
                                .CellStyleNm = C_STYLENAME_TANKA
                                .ValueAsNewRow = Decimal.Zero

                            Case fldId.GenTnk_LastSir
                                .CellStyleNm = C_STYLENAME_TANKA
                                .ValueAsNewRow = Decimal.Zero

                            Case fldId.GenTnk_SoukoAvg
                                .CellStyleNm = C_STYLENAME_TANKA
                                .ValueAsNewRow = Decimal.Zero

                            ' Same guard as in the displayed loop: an index with no case aborts
                            ' with -255.
                            Case Else
                                PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf _
                                        & "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                                GoTo FuncEnd
                        End Select

                        ' Each hidden field takes one column, so ColCnt_All ends one past the last
                        ' hidden column. For example, a last field at column 30 gives 31.
                        If .Retu + 1 > Me.m_SpdInfo.ColCnt_All Then
                            Me.m_SpdInfo.ColCnt_All = .Retu + 1
                        End If

                    End With 'Me.m_SpdInfo.fld(i)
                Next 'i

            End With 'm_SpdInfo

            ' Reached only when no Case Else fired in either loop.
            Return 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message adds the class and
            ' method name after the exception text.
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                           & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                           & sf.GetMethod.Name
        End Try

' Target of the GoTo in both Case Else branches. It skips Return 0, so the function returns C_NN.
FuncEnd:

    End Function
#End Region

#Region "既定値（スプレッド）"

#End Region

#Region "ショートカット設定"
    ''' <summary>
    ''' Registers shortcuts on GcShortcut1 for this form, passing an empty button-name array.
    ''' Returns 0 unless SetShortcuts throws, in which case it returns -255 with the message set.
    ''' </summary>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer

        Const C_NN As Integer = -255

        SetShortcutsAll = C_NN

        Dim sToButtons As New List(Of String)

        Try
            PO_ErrMsg = ""

            sToButtons.Clear()

            ' sToButtons has no entries at this point, so an empty array is what SetShortcuts
            ' receives.
            Call SetShortcuts(Me, GcShortcut1, sToButtons.ToArray, False)

            SetShortcutsAll = 0

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                           & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                           & sf.GetMethod.Name
        End Try

    End Function
#End Region

    ''' <summary>
    ''' Hides or relabels grid columns and form controls according to global usage settings. It
    ''' reads Dan and Retu from m_SpdInfo.Fld to reach header cells and changes IsYuko, IsDisp and
    ''' IsSkip on those entries, so SetSpdInfo must have run first.
    ''' </summary>
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer

        Const C_NN As Integer = -255

        DispSetting_By_DenpyoKinou = C_NN

        Try
            PO_ErrMsg = ""

            '稟議情報を使用するか？
            If gunyURI_APPROVAL_DENPYO = genmYesNo.No Then
                ' A height of 0 plus disabling collapses the panel when the approval setting is
                ' No, while the control stays on the form.
                With HeaderLinePanel
                    .Height = 0 : .Enabled = False
                End With
            End If

            ' The KIKAKU header text comes from the configurable title, written at the field's own
            ' header row and column.
            With m_SpdInfo.Fld(fldId.KIKAKU)
                Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = gstrKIKAKU_TITLE
            End With

            '倉庫の有無
            If gunyUSE_SOUKO <> genmKyokaKbn.Ari Then

                ' With warehouses unused, SOUKO_RM is marked invalid, hidden, skipped and given a
                ' blank header.
                With m_SpdInfo.Fld(fldId.SOUKO_RM)
                    .IsYuko = False : .IsDisp = False : .IsSkip = True
                    Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

                ' SOUKO_CD and Sou_JIGYOU_CD only lose IsYuko. SOUKO_CD keeps the IsDisp True and
                ' IsSkip False set in SetSpdInfo.
                Me.m_SpdInfo.Fld(fldId.SOUKO_CD).IsYuko = False
                Me.m_SpdInfo.Fld(fldId.Sou_JIGYOU_CD).IsYuko = False

            End If

            '入数ケース
            If gunyUSE_IRISU_CASE <> genmKyokaKbn.Ari Then
                ' IRI_SUR and CASE_SUR are hidden together. SUR, which spans their two columns in
                ' row 1, is left as SetSpdInfo set it.
                With Me.m_SpdInfo.Fld(fldId.IRI_SUR)
                    .IsYuko = False : .IsDisp = False : .IsSkip = True
                    Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

                With Me.m_SpdInfo.Fld(fldId.CASE_SUR)
                    .IsYuko = False : .IsDisp = False : .IsSkip = True
                    Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
            End If

            '棚卸数の入力形式
            Select Case gunyTANA_SUR_KBN
                ' The stock quantity format is chosen by the stocktaking quantity kind. Jur and
                ' Nagasa get their own formats, and any other value falls back to the Sur format.
                Case genmTanaSurKbn.Jur
                    m_sZaikoSurFormat = gstrFmtJurSyosuDisp
                Case genmTanaSurKbn.Nagasa
                    m_sZaikoSurFormat = gstrFmtNagasaSyosuDisp
                Case Else
                    m_sZaikoSurFormat = gstrFmtSurSyosuDisp
            End Select

            '出庫準備2 2019/06/25
            '使用する = genmMobileSyukkaOption.Ari
            '使用しない = genmMobileSyukkaOption.No
            If gunyMOBILE_SYUKKA_OPTION = genmMobileSyukkaOption.Ari Then
                ' The title label and the check control are shown only when the option equals Ari.
                ' Any other value hides both.
                Me.lblSyuKen_Title.Visible = True
                Me.MobileShipmentCheck.Visible = True
            Else
                Me.lblSyuKen_Title.Visible = False
                Me.MobileShipmentCheck.Visible = False
            End If


            ' Reached when no exception occurred. An exception leaves the result at -255 with
            ' PO_ErrMsg set.
            Return 0

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                           & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                           & sf.GetMethod.Name
        End Try

    End Function

End Class
