''' <summary>
''' 予定確認: 請求先の回収予定 (R13_KAISYU_YOTEI) または支払先の支払予定 (R23_KESAI_YOTEI) を
''' 回収(支払)予定日の順に表示する。得意先登録の「予定確認」(BillingTargetForm) と仕入先登録の「予定確認」が開く。
''' 読込に失敗したときは New で DialogResult が Abort になる。
''' </summary>
Public Class FRM_FK17
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True selects the collection-schedule tables and captions, False the payment ones. The value
    ''' is fixed for the life of the form.
    ''' </summary>
    Private ReadOnly m_blnToksk As Boolean
    Private ReadOnly m_strCd As String

    Friend ReadOnly lblTarget As New Label With {.Name = "lblTarget"}
    Friend ReadOnly lblGoukei As New Label With {.Name = "lblGoukei"}
    Friend ReadOnly grdYotei As New DataGridView With {.Name = "grdYotei"}
    ''' <summary>
    ''' Escape also triggers this button through CancelButton.
    ''' </summary>
    Private WithEvents btnClose As New Button With {.Name = "btnClose"}

    ''' <param name="PI_Toksk">True: 得意先(請求先)の回収予定  False: 仕入先(支払先)の支払予定</param>
    ''' <param name="PI_Cd">請求先コード / 支払先コード</param>
    ''' <param name="PI_Sansyo">呼び出し元はどれも True (参照のみの画面)</param>
    Public Sub New(ByVal PI_Toksk As Boolean, ByVal PI_Cd As String, ByVal PI_Sansyo As Boolean)
        MyBase.New()
        m_blnToksk = PI_Toksk
        m_strCd = If(PI_Cd, "").Trim
        Dim strErrMsg As String = ""
        Me.Text = If(m_blnToksk, "回収予定確認", "支払予定確認")
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(560, 380)
        Me.KeyPreview = True

        lblTarget.SetBounds(12, 10, 536, 22)
        lblTarget.TextAlign = ContentAlignment.MiddleLeft
        With grdYotei
            .SetBounds(12, 38, 536, 262)
            .ReadOnly = True
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .RowHeadersVisible = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .Columns.Add("SIME_YMD", "締日")
            .Columns.Add("YOTEI_YMD", If(m_blnToksk, "回収予定日", "支払予定日"))
            .Columns.Add("SYU_NM", If(m_blnToksk, "回収種別", "支払種別"))
            .Columns.Add("KIN", If(m_blnToksk, "回収予定額", "支払予定額"))
            .Columns(0).Width = 110
            .Columns(1).Width = 110
            .Columns(2).Width = 110
            .Columns(3).Width = 180
            .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End With
        lblGoukei.SetBounds(12, 306, 536, 22)
        lblGoukei.TextAlign = ContentAlignment.MiddleRight
        btnClose.Text = "閉じる"
        btnClose.SetBounds(458, 340, 90, 28)
        Me.Controls.AddRange(New Control() {lblTarget, grdYotei, lblGoukei, btnClose})
        Me.CancelButton = btnClose

        ' Failures arrive either as a message from SetData or as an exception. Both end in one
        ' warning and DialogResult Abort, which the caller can check after New.
        Try
            ' The return value is ignored; only strErrMsg decides the outcome.
            SetData(strErrMsg)
        Catch ex As Exception
            ' The form and method names are appended to the exception message.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & "FRM_FK17" & vbCrLf & "New"
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    ' 予定を読んで一覧にする。0:正常 -255:エラー
    Private Function SetData(ByRef PO_ErrMsg As String) As Integer
        Dim ds As New DataSet
        Dim sql As String
        If m_blnToksk Then
            ' @P1 is the company code and @P2 the target code, matching gstrKaiCd and m_strCd in
            ' the call below. Rows come by schedule date, then closing date.
            sql = "SELECT SIME_YMD, KAISYU_YMD AS YOTEI_YMD, KAISYU_SYU_FL AS SYU_FL, KAISYU_KIN AS KIN" &
                  " FROM R13_KAISYU_YOTEI WHERE KAISYA_CD = @P1 AND SEQSK_CD = @P2 ORDER BY KAISYU_YMD, SIME_YMD"
        Else
            sql = "SELECT SIME_YMD, KESAI_YMD AS YOTEI_YMD, KESAI_SYU_FL AS SYU_FL, KESAI_KIN AS KIN" &
                  " FROM R23_KESAI_YOTEI WHERE KAISYA_CD = @P1 AND SIHSK_CD = @P2 ORDER BY KESAI_YMD, SIME_YMD"
        End If

        Dim goukei As Decimal = 0
        Dim rm As String = ""
        PO_ErrMsg = ""
        ' An Ok result fills the grid. Com01Err.Inv adds no rows and is not reported as an error.
        ' Any other result stops with a message.
        Select Case gcnnMain.ExecuteAdapter(sql, ds, "", gstrKaiCd, m_strCd)
            Case Com01Def.Com01Err.Ok
                For Each dr As DataRow In ds.Tables(0).Rows
                    ' A null amount counts as 0. The grid shows whole numbers, but the total adds
                    ' the exact amounts: 1000.4 and 2000.4 are shown as 1,000 and 2,000, while the
                    ' total is 3,001.
                    Dim kin As Decimal = CDec(NzDb(dr("KIN"), 0))
                    grdYotei.Rows.Add(Com06_DayFmt(dr("SIME_YMD")), Com06_DayFmt(dr("YOTEI_YMD")),
                                      SyuName(CInt(NzDb(dr("SYU_FL"), 0))), kin.ToString("#,##0"))
                    goukei += kin
                Next
            Case Com01Def.Com01Err.Inv
            Case Else
                PO_ErrMsg = If(m_blnToksk, "回収予定データ", "支払予定データ") & "の読み込みに失敗しました。"
                Return -255
        End Select

        '略称
        ds = New DataSet
        ' When this lookup doesn't return Ok, the name stays empty and no error is raised.
        If gcnnMain.ExecuteAdapter(If(m_blnToksk, "SELECT TOKSK_RM AS RM FROM M32_TOKSK WHERE KAISYA_CD = @P1 AND TOKSK_CD = @P2",
                                      "SELECT SIRSK_RM AS RM FROM M42_SIRSK WHERE KAISYA_CD = @P1 AND SIRSK_CD = @P2"),
                                   ds, "", gstrKaiCd, m_strCd) = Com01Def.Com01Err.Ok Then
            rm = CStr(NzDb(ds.Tables(0).Rows(0)("RM"), "")).Trim
        End If
        lblTarget.Text = If(m_blnToksk, "請求先：", "支払先：") & m_strCd & "  " & rm
        ' With no rows the total is replaced by a message.
        lblGoukei.Text = If(grdYotei.Rows.Count = 0, "予定はありません", "合計 " & goukei.ToString("#,##0"))
        Return 0
    End Function

    ' 回収・支払種別の名称
    Friend Shared Function SyuName(ByVal PI_SyuFl As Integer) As String
        ' The same enum values name both collection and payment kinds. An unknown flag gives an
        ' empty string.
        Select Case PI_SyuFl
            Case FKDef.genmKaisyuSyuFl.Genkin : Return "現金"
            Case FKDef.genmKaisyuSyuFl.Furikomi : Return "振込"
            Case FKDef.genmKaisyuSyuFl.Koufuri : Return "口座振替"
            Case FKDef.genmKaisyuSyuFl.Tegata : Return "手形"
            Case Else : Return ""
        End Select
    End Function

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
