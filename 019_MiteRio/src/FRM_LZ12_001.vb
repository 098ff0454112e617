Imports FarPoint.Win.Spread

''' <summary>
''' LZ12 商品台帳: 起動の条件 (m_Joken) の商品の入出庫を倉庫ごとに、前期繰越・日々の残高・期末残高とともに出す。
''' 残高は GetZandaka の起算残 (START_ZAN_SUR) から、仕入・入庫を足し売上・出庫を引いて進め、最後に期末残 (END_ZAN_SUR)。
''' </summary>
Public Class FRM_LZ12_001

    ''' <summary>
    ''' Column order of the sheet. Tanka through ZanSur must stay contiguous because Load applies
    ''' numeric cell types over that range with a For loop.
    ''' </summary>
    Private Enum enmCol As Integer
        Souko = 0
        Ymd
        Denku
        DenNo
        LineNo
        Saki
        Tanka
        SirSur
        UriSur
        NyuSur
        SyuSur
        ZanSur
        JyuNo
        Bikou
    End Enum

    Private Sub FRM_LZ12_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strErrMsg As String = ""
        Try
            ' 呼び出し元 (LZ11) は、この登録のウィンドウを見て起動を確かめる
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg) < 0 Then Exit Try
            lblKikan.Text = Com06_DayFmt(m_Joken.KikanFr) & " ～ " & Com06_DayFmt(m_Joken.KikanTo)
            ' 単価・数量は運用設定の表示桁
            For c As Integer = enmCol.Tanka To enmCol.ZanSur
                Dim ct As New FarPoint.Win.Spread.CellType.CurrencyCellType()
                ' Tanka (unit price) gets the price decimals. SirSur, UriSur, NyuSur, SyuSur and
                ' ZanSur all get the quantity decimals.
                ct.DecimalPlaces = If(c = enmCol.Tanka, gKetaTANKA_SYOSU_DISP, gKetaSUR_SYOSU_DISP)
                ct.ShowSeparator = True
                ct.ShowCurrencySymbol = False
                spdMain.Sheets(0).Columns(c).CellType = ct
            Next
            ' Any message ShowData leaves in strErrMsg is shown by Finally. This includes the
            ' no-stock notice, which comes back with a return value of 0.
            ShowData(strErrMsg)
        Catch ex As Exception
            strErrMsg = ex.Message
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub FRM_LZ12_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        FK01_WriteOpeLog("終了", "")
    End Sub

    ''' <summary>残高と入出庫を読んで一覧にする。0: 正常、負: エラー (PO_ErrMsg)。</summary>
    Public Function ShowData(ByRef PO_ErrMsg As String) As Integer
        Dim dsZan As New DataSet
        Dim dsMei As New DataSet
        ' Both reads finish before the sheet is cleared. A failed read returns -1 with the sheet
        ' untouched.
        If GetZandaka(dsZan, PO_ErrMsg) < 0 Then Return -1
        If GetData(dsMei, PO_ErrMsg) < 0 Then Return -1

        Dim sp As SheetView = spdMain.Sheets(0)
        sp.RowCount = 0
        ' With no balance rows nothing is listed. The message is set even though 0 is returned, so
        ' the caller still displays it.
        If dsZan.Tables(0).Rows.Count = 0 Then
            lblHin.Text = m_Joken.HinCdFr
            PO_ErrMsg = "商品の在庫がありません。"
            Return 0
        End If
        Dim first As DataRow = dsZan.Tables(0).Rows(0)
        lblHin.Text = CStr(first("HIN_CD")).Trim & "  " & CStr(first("HIN_NM")).Trim
        ' A blank SoukoCd means every warehouse was requested. The header shows the first row's
        ' warehouse only when a single warehouse was asked for.
        lblSouko.Text = If(m_Joken.SoukoCd = "", "全倉庫", CStr(first("SOUKO_CD")).Trim & "  " & CStr(first("SOUKO_RM")).Trim)

        ' Each balance row produces one block: a carry-forward line, that warehouse and item's
        ' movements in the order GetData returned them, and a period-end line.
        For Each zan As DataRow In dsZan.Tables(0).Rows
            Dim souko As String = CStr(zan("SOUKO_CD")).Trim
            Dim hin As String = CStr(zan("HIN_CD")).Trim
            Dim bal As Decimal = CDec(zan("START_ZAN_SUR"))
            AddLine(sp, CStr(zan("SOUKO_RM")).Trim, "", "前期繰越", Nothing, bal, True)
            ' Every movement row is scanned again for each balance row. Rows belonging to another
            ' warehouse or item are skipped.
            For Each mei As DataRow In dsMei.Tables(0).Rows
                If CStr(mei("SOUKO_CD")).Trim <> souko OrElse CStr(mei("HIN_CD")).Trim <> hin Then Continue For
                ' The running balance is carried line by line. Example: a start of 10, then a
                ' purchase of 5 and a sale of 3, shows 15 and then 12.
                bal += Nz(mei("SIR_SUR")) + Nz(mei("NYU_SUR")) - Nz(mei("URI_SUR")) - Nz(mei("SYU_SUR"))
                AddLine(sp, "", Com06_DayFmt(mei("YMD")), CStr(mei("DENKU_RM")).Trim, mei, bal, False)
            Next
            ' The closing line shows END_ZAN_SUR as read from the balance row, not the running
            ' bal. If the movements do not add up to it, the two figures differ on screen.
            AddLine(sp, "", "", "期末残高", Nothing, CDec(zan("END_ZAN_SUR")), True)
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Treats DBNull as 0 so that an empty quantity column does not break the balance arithmetic.
    ''' </summary>
    Private Shared Function Nz(ByVal PI_Val As Object) As Decimal
        Return If(IsDBNull(PI_Val), 0D, CDec(PI_Val))
    End Function

    ''' <summary>
    ''' Appends one row at the end of the sheet. PI_Mei is Nothing for carry-forward and closing
    ''' lines, which leaves their slip columns empty. PI_Kei colours the whole row as a total line.
    ''' </summary>
    Private Sub AddLine(ByVal sp As SheetView, ByVal PI_Souko As String, ByVal PI_Ymd As String, ByVal PI_Denku As String,
                        ByVal PI_Mei As DataRow, ByVal PI_Zan As Decimal, ByVal PI_Kei As Boolean)
        Dim r As Integer = sp.RowCount
        sp.AddRows(r, 1)
        sp.Cells(r, enmCol.Souko).Value = PI_Souko
        sp.Cells(r, enmCol.Ymd).Value = PI_Ymd
        sp.Cells(r, enmCol.Denku).Value = PI_Denku
        If PI_Mei IsNot Nothing Then
            sp.Cells(r, enmCol.DenNo).Value = PI_Mei("DEN_NO")
            sp.Cells(r, enmCol.LineNo).Value = PI_Mei("LINE_NO")
            sp.Cells(r, enmCol.Saki).Value = CStr(PI_Mei("SAKI_NM")).Trim
            ' NullOf turns DBNull into Nothing, so an empty column stays blank instead of showing
            ' 0.
            sp.Cells(r, enmCol.Tanka).Value = NullOf(PI_Mei("TANKA"))
            sp.Cells(r, enmCol.SirSur).Value = NullOf(PI_Mei("SIR_SUR"))
            sp.Cells(r, enmCol.UriSur).Value = NullOf(PI_Mei("URI_SUR"))
            sp.Cells(r, enmCol.NyuSur).Value = NullOf(PI_Mei("NYU_SUR"))
            sp.Cells(r, enmCol.SyuSur).Value = NullOf(PI_Mei("SYU_SUR"))
            sp.Cells(r, enmCol.JyuNo).Value = CStr(PI_Mei("JYU_NO_LINE_NO")).Trim
            sp.Cells(r, enmCol.Bikou).Value = CStr(PI_Mei("BIKOU")).Trim
        End If
        ' The balance is written on every line, including the carry-forward and closing lines.
        sp.Cells(r, enmCol.ZanSur).Value = PI_Zan
        If PI_Kei Then
            sp.Cells(r, 0, r, sp.ColumnCount - 1).BackColor = gcolorGokeiBack
        End If
    End Sub

    ''' <summary>
    ''' Unlike Nz, this keeps the value's own type and maps only DBNull to Nothing, for display.
    ''' </summary>
    Private Shared Function NullOf(ByVal PI_Val As Object) As Object
        Return If(IsDBNull(PI_Val), Nothing, PI_Val)
    End Function

End Class
