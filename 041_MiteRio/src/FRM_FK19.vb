''' <summary>
''' [FRM_FK19] 商品を倉庫へ登録 (商品登録の倉庫ボタン)。
''' 在庫管理する商品 (ZAIKO_YOUHI 必要) のうち、指定の倉庫の倉庫別商品在庫 M53_SOUKO_HIN にまだ無いものをその倉庫に登録する。
''' </summary>
Public Class FRM_FK19
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMsg As Label
    Friend WithEvents lblSouko As Label
    Friend WithEvents txtSoukoCd As Ctl_GcCdBox
    Friend WithEvents lblSoukoRm As Label
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button

    ''' <summary>最後の登録で倉庫に加えた商品の数</summary>
    Public m_AddCount As Integer

    Public Sub New()
        lblMsg = New Label With {.AutoSize = True, .Location = New Point(14, 16), .Text = "在庫管理する商品を、指定した倉庫に登録します"}
        lblSouko = New Label With {.AutoSize = True, .Location = New Point(22, 52), .Text = "倉庫"}
        lblSoukoRm = New Label With {.AutoSize = False, .Location = New Point(150, 52), .Size = New Size(250, 16), .Text = ""}
        txtSoukoCd = New Ctl_GcCdBox With {.Name = "txtSoukoCd", .Location = New Point(80, 49), .Size = New Size(60, 19),
                                           .Format = "Aa9#", .MaxLength = 4, .MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte,
                                           .ImeMode = ImeMode.Disable, .TabIndex = 1,
                                           .orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Souko, .orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll,
                                           .orgLabelRm = lblSoukoRm, .orgInvalidCdClear = True}
        btnOK = New Button With {.Name = "btnOK", .Text = "登録(F5)", .Location = New Point(160, 90), .Size = New Size(117, 26), .TabIndex = 2}
        btnCancel = New Button With {.Name = "btnCancel", .Text = "閉じる(Esc)", .Location = New Point(283, 90), .Size = New Size(117, 26), .TabIndex = 3,
                                     .DialogResult = DialogResult.Cancel}
        For Each btn As Button In {btnOK, btnCancel}
            btn.BackColor = Color.FromArgb(51, 153, 153)
            btn.ForeColor = Color.White
        Next
        Controls.AddRange(New Control() {lblMsg, lblSouko, txtSoukoCd, lblSoukoRm, btnOK, btnCancel})
        Me.Name = "FRM_FK19"
        Me.Text = "商品を倉庫へ登録"
        Me.Font = New Font("ＭＳ ゴシック", 9.75!)
        Me.BackColor = Color.FromArgb(240, 245, 240)
        Me.ClientSize = New Size(420, 128)
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.KeyPreview = True
        Me.CancelButton = btnCancel
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

    Private Sub FRM_FK19_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F5
                e.Handled = True
                ' The handler is called directly with Nothing arguments, which it never uses.
                btnOK_Click(Nothing, Nothing)
            Case Keys.Enter
                ' Enter in the warehouse box moves focus to the register button, so it never
                ' registers at once.
                If Me.ActiveControl Is txtSoukoCd Then Me.ActiveControl = btnOK
        End Select
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim strMsg As String = ""
        ' A blank code and a code rejected by CdCheck get the same message.
        If txtSoukoCd.Text.Trim = "" OrElse Not txtSoukoCd.CdCheck() Then
            MessageBox.Show("登録する倉庫を指定して下さい。", "商品を倉庫へ登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.ActiveControl = txtSoukoCd
            Exit Sub
        End If
        If MessageBox.Show("在庫管理する商品を倉庫 [" & txtSoukoCd.Text & " " & lblSoukoRm.Text & "] に登録します。よろしいですか？", "商品を倉庫へ登録",
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        Try
            ' The log line is written before the insert, so it is recorded even when the insert
            ' fails.
            FK01_WriteOpeLog("倉庫へ登録", "倉庫コード: " & txtSoukoCd.Text)
            If FncSoukoHinAdd(txtSoukoCd.Text, m_AddCount, strMsg) <> 0 Then
                MessageBox.Show(strMsg, "商品を倉庫へ登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Exit Sub inside Try still runs Finally, so the cursor is restored and the count
                ' message is not shown.
                Exit Sub
            End If
        Finally
            Me.Cursor = Cursors.Default
        End Try
        ' The count can be 0, for example when every stock-managed product is already in that
        ' warehouse.
        MessageBox.Show(m_AddCount & " 件の商品を倉庫に登録しました。", "商品を倉庫へ登録", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>倉庫にまだ無い在庫管理商品を M53_SOUKO_HIN に加える。戻値 0:正常 -255:エラー</summary>
    Private Function FncSoukoHinAdd(ByVal PI_SoukoCd As String, ByRef PO_Count As Integer, ByRef PO_ErrMsg As String) As Integer
        ' Both outputs are reset first, so no value from an earlier call carries into this one.
        PO_Count = 0
        PO_ErrMsg = ""
        ' One INSERT … SELECT adds every product of the company whose ZAIKO_YOUHI is Need. New
        ' rows get zero quantities and empty dates. TRK_YMD and MNT_YMD both take the server time.
        ' NOT EXISTS skips products already in the warehouse, so repeating the run adds 0 rows.
        Dim sql As String =
            "INSERT INTO M53_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, SAITEI_ZAI, TEKISEI_ZAI, SAIDAI_ZAI, ST_KAZN_YMD, ST_KAZN_SUR, ST_KAZN_JUR," &
            " ST_KAZN_KIN_NUKI, SYR_YMD, SYR_SUR, SYR_JUR, SYR_KIN_NUKI, TRK_YMD, MNT_YMD, INPMAN, CNTER)" &
            " SELECT HN.KAISYA_CD, @P2, HN.HIN_CD, 0, 0, 0, '', 0, 0, 0, '', 0, 0, 0, @P3, @P3, @P4, 0 FROM M52_HIN AS HN" &
            " WHERE HN.KAISYA_CD = @P1 AND HN.ZAIKO_YOUHI = @P5" &
            " AND NOT EXISTS (SELECT * FROM M53_SOUKO_HIN AS SH WHERE SH.KAISYA_CD = HN.KAISYA_CD AND SH.SOUKO_CD = @P6 AND SH.HIN_CD = HN.HIN_CD)"
        ' Six values follow the SQL for @P1 to @P6 in order. The warehouse code appears twice, as
        ' @P2 and @P6. The server time is parsed with the invariant culture so the PC's culture
        ' does not change how it is read.
        Select Case gcnnMain.RunSql(sql, PO_Count, gstrKaiCd, PI_SoukoCd, Date.Parse(gcnnMain.GetSvrTime(False), Globalization.DateTimeFormatInfo.InvariantInfo), gstrInpMan, CInt(genmZaikoYouhi.Need), PI_SoukoCd)
            Case Com01Def.Com01Err.Ok
                Return 0
            Case Com01Def.Com01Err.LockErr
                ' A lock error gets its own message that says another terminal is processing.
                PO_ErrMsg = "他の端末で処理中のため、倉庫へ登録できませんでした。(倉庫コード[" & PI_SoukoCd & "])"
            Case Else
                PO_ErrMsg = "倉庫別商品在庫マスタの追加に失敗しました。(倉庫コード[" & PI_SoukoCd & "])"
        End Select
        ' Every result other than Ok reaches here with PO_ErrMsg set, and returns -255.
        Return -255
    End Function

End Class
