Option Explicit On

''' <summary>
''' 売上入力 (D11) の起動と、画面・ダイアログが受け渡しに使う値。
''' </summary>
Module MDL_Main

#Region "型定義"
    ''' <summary>伝票複写 (F10) の複写元と複写先のヘッダ項目。FRM_D11_004 が New_ を決める。</summary>
    Public Structure typCopySetting
        Dim Old_DATA_NO As Integer
        Dim Old_TOKSK_CD As String
        Dim Old_TOKSK_NM1 As String
        Dim Old_TOKSK_NM2 As String
        Dim Old_TAX_PROC_FL As FKDef.genmTaxProcFl
        Dim Old_GENKAKE_FL As FKDef.genmGenKakeFl
        Dim Old_SEQSK_CD As String
        Dim Old_DEN_YMD As String
        Dim Old_TAN_CD As String
        Dim Old_TAN_RM As String
        Dim New_TOKSK_CD As String
        Dim New_TOKSK_NM1 As String
        Dim New_TOKSK_NM2 As String
        Dim New_TAX_PROC_FL As FKDef.genmTaxProcFl
        Dim New_GENKAKE_FL As FKDef.genmGenKakeFl
        Dim New_DEN_YMD As String
        Dim New_TAN_CD As String
        Dim New_TAN_RM As String
    End Structure

    ''' <summary>税率・課税区分ごとの明細の合計 (伝票単位の消費税の計算用)。</summary>
    Public Structure typTotalByZeirit
        Dim ZEIRIT As Integer
        Dim KAZEI_CD As String
        Dim KAZEI_RM As String
        Dim KIN As Decimal
        Dim ZEIOFF As Decimal
        Dim ZEI As Decimal
        Dim IKKATUZEI As Decimal    '伝票単位の消費税
        Dim HasuuZei As Decimal     '伝票単位の消費税 - 明細の消費税の合計

        Public Sub Initialize()
            ZEIRIT = 0
            KAZEI_CD = ""
            KAZEI_RM = ""
            KIN = 0
            ZEIOFF = 0
            ZEI = 0
            IKKATUZEI = 0
            HasuuZei = 0
        End Sub
    End Structure

    ''' <summary>伝票設定: 表示項目と機能項目 (名前は運用情報のキー)、フォントサイズ。</summary>
    Public Structure typSettei
        ''' <summary>
        ''' These lists are Nothing until Initialize is called, because a Structure's reference
        ''' fields start as Nothing.
        ''' </summary>
        Dim Hyoji_ItemName As List(Of String)
        Dim Hyoji_ItemValue As List(Of Boolean)
        Dim Kinou_ItemName As List(Of String)
        Dim Kinou_ItemValue As List(Of Boolean)
        Dim FromFontSize As Single

        ''' <summary>項目を既定値 (全項目表示、機能なし、9.75pt) で作る。並びは ChangeFromSettei_Hyoji の Case の番号。</summary>
        Public Sub Initialize()
            ' Hyoji_ItemName and Hyoji_ItemValue are parallel lists. The loop adds one True per
            ' name, so both hold 15 entries, and index i of one matches index i of the other.
            Hyoji_ItemName = New List(Of String) From {"ご担当者", "納入先", "TEL/FAX", "住所", "部署", "地区", "現金掛け", "件名",
                                                       "得意先注文No", "摘要", "メモ", "単価", "発注残", "納品/外貨", "原価"}
            Hyoji_ItemValue = New List(Of Boolean)
            For Each s As String In Hyoji_ItemName
                Hyoji_ItemValue.Add(True)
            Next
            Kinou_ItemName = New List(Of String) From {"単価入力時に単価計算画面を表示"}
            Kinou_ItemValue = New List(Of Boolean) From {False}
            FromFontSize = 9.75F
        End Sub
    End Structure
#End Region

#Region "定数"
    Public Const C_MSGBOX_TITLE As String = "売上入力"
    Public Const C_PG_ID As String = "D11"
#End Region

#Region "グローバル変数"
    Public g_CopySetting As typCopySetting
    ''' <summary>
    ''' Only g_TotalByZeirit is created here. g_CopySetting and g_Settei keep their default field
    ''' values until something assigns them.
    ''' </summary>
    Public g_TotalByZeirit As New List(Of typTotalByZeirit)
    Public g_Settei As typSettei

    'ダイアログとの受け渡し
    Public g_sMemo As String = ""                       'メモ (FRM_D11_002)
    Public g_sShipVia As String = ""                    '出荷経由 (ShipViaSearchForm)
    Public g_sVessel As String = ""                     '船名 (VesselSearchForm)
    Public g_nTaxProcFl As FKDef.genmTaxProcFl          '税処理区分 (FRM_D11_009)
    Public g_nSimeType As Integer                       '締め区分 (FRM_D11_009)

    '２重起動防止用
    Private m_mutex As System.Threading.Mutex
#End Region

    ''' <summary>
    ''' 出荷経由・船名のダイアログ: 入力欄 (PI_Value の値)、これまでの売上伝票のその項目 (PI_Col) の一覧、OK・キャンセル。
    ''' </summary>
    Friend Sub LayoutUsedValueForm(ByVal PI_Form As Form, ByVal PI_Text As TextBox, ByVal PI_List As ListBox, ByVal PI_Ok As Button,
                                   ByVal PI_Cancel As Button, ByVal PI_Col As String, ByVal PI_Value As String)
        With PI_Form
            .FormBorderStyle = FormBorderStyle.FixedDialog
            .StartPosition = FormStartPosition.CenterParent
            .MaximizeBox = False
            .MinimizeBox = False
            .AutoSize = True
            .AutoSizeMode = AutoSizeMode.GrowAndShrink
            .CancelButton = PI_Cancel
        End With
        ' If() turns a Nothing value into an empty string, so the text box never receives Nothing.
        PI_Text.Text = If(PI_Value, "")

        Dim ds As New DataSet
        ' Only the company code is passed as parameter @P1. PI_Col becomes part of the SQL text,
        ' so it must name a column of D11_URI_HD. Empty values are excluded and the results are
        ' sorted by that column. If the query fails, the list stays empty and no message is shown.
        If gcnnMain.ExecuteAdapter("SELECT DISTINCT " & PI_Col & " FROM D11_URI_HD WHERE KAISYA_CD = @P1 AND " & PI_Col & " <> '' ORDER BY " & PI_Col,
                                   ds, "", gstrKaiCd) = Com01Def.Com01Err.Ok Then
            For Each r As DataRow In ds.Tables(0).Rows
                ' Each CR LF pair becomes " / " so that a multi-line value fits on one list line.
                ' The list therefore does not hold the raw stored text.
                PI_List.Items.Add(CStr(r(0)).Replace(vbCrLf, " / "))
            Next
        End If

        ' The panel sizes itself to its contents, and the form's GrowAndShrink setting then fits
        ' the form to the panel.
        Dim pnl As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .Padding = New Padding(10)}
        ' Both labels use PI_Form.Text, so the caller must set the form's title before this call.
        pnl.Controls.Add(New Label With {.Text = PI_Form.Text, .AutoSize = True})
        pnl.Controls.Add(PI_Text)
        pnl.Controls.Add(New Label With {.Text = "これまでの" & PI_Form.Text & " (ダブルクリックで選択)", .AutoSize = True})
        pnl.Controls.Add(PI_List)
        Dim btns As New FlowLayoutPanel With {.AutoSize = True}
        btns.Controls.AddRange({PI_Ok, PI_Cancel})
        pnl.Controls.Add(btns)
        PI_Form.Controls.Add(pnl)
    End Sub

    ''' <summary>メインプロシージャー</summary>
    Public Sub Main()
        Dim strErrMsg As String = ""
        Dim blnMutex As Boolean = False

        Try
            ' 同じフォルダから起動したものどうしで２重起動を防ぐ
            m_mutex = New System.Threading.Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' A timeout of 0 makes WaitOne return at once. False means another process already
            ' owns the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If
            ' The flag is set only after ownership is confirmed, so Finally never releases a mutex
            ' this process does not own.
            blnMutex = True

            ' These two calls come before any window is created, because compatible text rendering
            ' cannot be changed after that.
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            gstrPgID = C_PG_ID
            ' A non-zero result skips to Finally, which shows any message FK01_Initialize placed
            ' in strErrMsg.
            If FK01_Initialize(True, strErrMsg) <> 0 Then Exit Try

            Call FK01_WriteOpeLog("起動", "")

            Dim OwnForm As New SalesInputForm()
            ' If the form already holds Abort after construction, it is disposed without ever
            ' being shown.
            If OwnForm.DialogResult <> DialogResult.Abort Then
                Application.Run(OwnForm)
            Else
                OwnForm.Dispose()
            End If

            ' FK01_Finalize runs only when the form path completes, not after an exception or an
            ' early Exit Try.
            Call FK01_Finalize()

        Catch ex As Exception
            ' The frame comes from a new StackTrace taken inside the Catch, so it names Main and
            ' not the place the exception was thrown.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If blnMutex Then m_mutex.ReleaseMutex()
        End Try
    End Sub

End Module
