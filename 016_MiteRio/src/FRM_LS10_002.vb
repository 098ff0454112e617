''' <summary>
''' 支払額参考: g_SansyoInfo の支払先について、開始残高に開始残高日の後から今回支払締切日までの
''' 掛仕入 (計上済、支払締日で) と掛の支払 (伝票日付で) を足し引きした今回の支払額を表示する。
''' 読込に失敗したときは New で DialogResult が Abort になる。
''' </summary>
Public Class FRM_LS10_002
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Used both as the window caption and as the title of any error message box this form shows.
    ''' </summary>
    Private Const C_GAMEN_NAME As String = "支払額参考"
    Private Const C_IKKATUZEI_DEN_NO As Integer = 999999999     '支払締の一括税伝票の伝票番号

    ''' <summary>
    ''' Each value label is filled by SetData; only lblSihsk is left-aligned, and the seven date and
    ''' amount labels are right-aligned.
    ''' </summary>
    Private ReadOnly lblSihsk As New Label With {.Name = "lblSihsk"}
    Private ReadOnly lblKaisiYmd As New Label With {.Name = "lblKaisiYmd"}
    Private ReadOnly lblKaisiKin As New Label With {.Name = "lblKaisiKin"}
    Private ReadOnly lblSimeYmd As New Label With {.Name = "lblSimeYmd"}
    Private ReadOnly lblSirKin As New Label With {.Name = "lblSirKin"}
    Private ReadOnly lblZei As New Label With {.Name = "lblZei"}
    Private ReadOnly lblShaKin As New Label With {.Name = "lblShaKin"}
    Private ReadOnly lblKonKin As New Label With {.Name = "lblKonKin"}
    Private WithEvents btnClose As New Button With {.Name = "btnClose"}

    ''' <summary>
    ''' The layout is built in code here, and the data is read at once. On any error a message is
    ''' shown and DialogResult is set to Abort, so a caller can check DialogResult after New and
    ''' skip showing the form.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Dim strErrMsg As String = ""
        Me.Text = C_GAMEN_NAME
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(400, 262)

        ' Each of the eight rows is 26 px high from y = 14, so y ends at 14 + 8 × 26 = 222 and the
        ' button sits at 230 to 256, inside the 262 px client height.
        Dim y As Integer = 14
        For Each p As KeyValuePair(Of String, Label) In New KeyValuePair(Of String, Label)() {
                New KeyValuePair(Of String, Label)("支払先", lblSihsk),
                New KeyValuePair(Of String, Label)("開始残高日", lblKaisiYmd),
                New KeyValuePair(Of String, Label)("開始残高", lblKaisiKin),
                New KeyValuePair(Of String, Label)("今回支払締切日", lblSimeYmd),
                New KeyValuePair(Of String, Label)("仕入額(税抜)", lblSirKin),
                New KeyValuePair(Of String, Label)("消費税額", lblZei),
                New KeyValuePair(Of String, Label)("支払額", lblShaKin),
                New KeyValuePair(Of String, Label)("今回支払額", lblKonKin)}
            Dim cap As New Label With {.Text = p.Key, .TextAlign = ContentAlignment.MiddleLeft}
            cap.SetBounds(14, y, 120, 22)
            p.Value.SetBounds(140, y, 244, 22)
            p.Value.BorderStyle = BorderStyle.FixedSingle
            p.Value.TextAlign = If(p.Value Is lblSihsk, ContentAlignment.MiddleLeft, ContentAlignment.MiddleRight)
            Me.Controls.Add(cap)
            Me.Controls.Add(p.Value)
            y += 26
        Next
        btnClose.Text = "閉じる"
        btnClose.SetBounds(294, y + 8, 90, 26)
        Me.Controls.Add(btnClose)
        ' Both Esc and Enter trigger the close button.
        Me.CancelButton = btnClose
        Me.AcceptButton = btnClose

        Try
            ' A nonzero result means SetData has already put its message in strErrMsg, which the
            ' Finally block shows.
            If SetData(strErrMsg) <> 0 Then Exit Try
        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & "FRM_LS10_002" & vbCrLf & "New"
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Because this is set inside the constructor, it is visible to the caller before
                ' the form is ever shown.
                DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    ' 支払先の金額を読んで表示する。0:正常 -255:エラー
    Private Function SetData(ByRef PO_ErrMsg As String) As Integer
        ' gtypSansyoInfo is a Structure, so this is a copy of the global value taken when the form
        ' is constructed.
        Dim info As gtypSansyoInfo = g_SansyoInfo
        ' If(…, "") turns a Nothing date into "" before Trim, and an empty start date is passed to
        ' the first query as "" for @P5.
        Dim stYmd As String = Trim(If(info.ST_SHZN_YMD, ""))
        Dim konYmd As String = Trim(If(info.KON_SIME_YMD, ""))
        Dim sirKin As Decimal = 0
        Dim zei As Decimal = 0
        Dim shaKin As Decimal = 0
        Dim ds As New DataSet

        PO_ErrMsg = ""
        '掛仕入: 開始残高日の後の支払締日から今回支払締切日まで (一括税伝票は一括税額)
        Select Case gcnnMain.ExecuteAdapter(
                "SELECT ISNULL(SUM(SB.ZEIOFF), 0) AS ZEIOFF, " &
                "ISNULL(SUM(CASE WHEN SH.DEN_NO = @P7 THEN SB.IKKATUZEI ELSE SB.ZEI END), 0) AS ZEI " &
                "FROM D31_SIR_HD AS SH INNER JOIN D32_SIR_BD AS SB ON SB.KAISYA_CD = SH.KAISYA_CD AND SB.DATA_NO = SH.DATA_NO " &
                "WHERE SH.KAISYA_CD = @P1 AND SH.SIHSK_CD = @P2 AND SH.GENKAKE_FL = @P3 AND SH.KEIJO_FL = @P4 " &
                "AND SH.SIME_YMD > @P5 AND SH.SIME_YMD <= @P6",
                ds, "", gstrKaiCd, Trim(info.SIHSK_CD), CInt(FKDef.genmGenKakeFl.Kake), CInt(FKDef.genmKeijoFl.Sumi),
                If(stYmd = "", "", Com06_DDto99(stYmd)), Com06_DDto99(konYmd), C_IKKATUZEI_DEN_NO)
            ' ISNULL(SUM(…), 0) makes the aggregate query return one row even when nothing
            ' matches, so Rows(0) holds 0 rather than NULL.
            Case Com01Def.Com01Err.Ok
                sirKin = CDec(ds.Tables(0).Rows(0)("ZEIOFF"))
                zei = CDec(ds.Tables(0).Rows(0)("ZEI"))
            ' Inv is not treated as an error here: the amounts stay 0 and processing continues.
            Case Com01Def.Com01Err.Inv
            Case Else
                PO_ErrMsg = "仕入データの読み込みに失敗しました。"
                Return -255
        End Select

        '掛の支払: 開始残高日の後から今回支払締切日まで
        ds = New DataSet
        ' Payments are signed by the slip category's KNG_FUGO, so categories with a negative sign
        ' reduce the total. Only categories whose GENKAKE_FL is kake count, and rows are filtered
        ' by slip date (DEN_YMD) rather than by closing date.
        Select Case gcnnMain.ExecuteAdapter(
                "SELECT ISNULL(SUM(SB.KIN * DK.KNG_FUGO), 0) AS KIN " &
                "FROM D81_SHA_HD AS SH INNER JOIN D82_SHA_BD AS SB ON SB.KAISYA_CD = SH.KAISYA_CD AND SB.DATA_NO = SH.DATA_NO " &
                "INNER JOIN C06_DENKU AS DK ON DK.KAISYA_CD = SB.KAISYA_CD AND DK.DENKU_CD = SB.DENKU_CD " &
                "WHERE SH.KAISYA_CD = @P1 AND SH.SIHSK_CD = @P2 AND DK.GENKAKE_FL = @P3 AND SH.DEN_YMD > @P4 AND SH.DEN_YMD <= @P5",
                ds, "", gstrKaiCd, Trim(info.SIHSK_CD), CInt(FKDef.genmGenKakeFl.Kake), Com06_DayFmt(stYmd), Com06_DayFmt(konYmd))
            Case Com01Def.Com01Err.Ok
                shaKin = CDec(ds.Tables(0).Rows(0)("KIN"))
            Case Com01Def.Com01Err.Inv
            Case Else
                PO_ErrMsg = "支払データの読み込みに失敗しました。"
                Return -255
        End Select

        ' The payee code and short name are joined with two spaces, and a Nothing name shows as
        ' blank.
        lblSihsk.Text = Trim(info.SIHSK_CD) & "  " & Trim(If(info.SIHSK_RM, ""))
        lblKaisiYmd.Text = Com06_DayFmt(stYmd)
        lblKaisiKin.Text = info.ST_SHZN_KIN.ToString("#,##0")
        lblSimeYmd.Text = Com06_DayFmt(konYmd)
        lblSirKin.Text = sirKin.ToString("#,##0")
        lblZei.Text = zei.ToString("#,##0")
        lblShaKin.Text = shaKin.ToString("#,##0")
        ' The displayed amounts are rounded only at formatting. For example, a start balance of
        ' 100,000 plus purchases of 50,000 plus tax of 5,000 minus payments of 80,000 gives
        ' 75,000.
        lblKonKin.Text = (info.ST_SHZN_KIN + sirKin + zei - shaKin).ToString("#,##0")
        Return 0
    End Function

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
