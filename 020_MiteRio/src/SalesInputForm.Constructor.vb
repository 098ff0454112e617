' Sets up SalesInputForm's per-instance state and its constructor, which builds the screen in a
' fixed order: static combo boxes, spread named styles, then the spread layout, followed by the
' m_Kengen flags, four objects built on FK01.gcnnMain, and the title menu. Each setup step reports
' failure by returning nonzero, which stops construction. Any message collected by then is shown
' in Finally, and the form's DialogResult becomes Abort. Two public methods let outside code raise
' the form's AfterBgwKousin and AfterBgwKick events.
Imports GrapeCity.Win.Editors

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

#Region " 定数・変数定義 "

    '売上Class
    Private m_curRow As Integer = -1          'スプレッドで現在アクティブな行index
    Private m_curCol As Integer = -1          'スプレッドで現在アクティブな列
    Private m_SpdMouseDownFlg As Boolean = False
    ''' <summary>
    ''' Set True by StartCopyAdd when the copy's customer code, tax processing flag or m_Seqsk code
    ''' differs from the original; no shown code sets it back to False.
    ''' </summary>
    Private m_bCopyAddExMode As Boolean = False
    Private m_bAutoDenpyoBox As Boolean = False       '伝票番号ｷｰ自動生成処理中?
    Private m_Yobidasimoto_Handle As Integer = 0      'どのフォームを再表示すればいいのかのハンドル。

    Private m_IsSkip_GenkakeFl As Boolean = False
    Private m_IsSkip_ApprovalState As Boolean = False

    Private _currencyList As New List(Of MDL_FK25.CurrencyInfo)
    ''' <summary>
    ''' Stays -1 until set; StartCopyAdd compares CurrencyCombo.SelectedIndex with it to decide
    ''' whether the currency combo and the rate box are read-only.
    ''' </summary>
    Private m_nTukaIdx_Jpy As Integer = -1                              '通貨マスタのインデックス。

    Private m_bEventPass_cboSyukkaFl As Boolean = False

    ''' <summary>
    ''' When bIsIkkatu is set, StartCopyAdd adds each entry's IKKATUZEI into txtZeiSum and calls
    ''' Uwagaki_TotalByZeirit with that entry's index.
    ''' </summary>
    Private m_TaxLineOldData As New List(Of CLS_D11_Uri.gtypUriBd)         '消費税行修正なし。

    Private m_sZaikoSurFormat As String = ""                           '在庫数量の数字フォーマット。
    Private m_sHinSyuCd_Zei As String = ""
    Private m_sKnskInitJigyouCd As String = ""
    Private m_sKaisyuCd As String = ""
    Private m_grpHdHeight As Integer = 0                               '見出しの高さ。

#End Region

    ''' <summary>
    ''' RaiseEvent can only be used inside the class, so these public wrappers let other code fire
    ''' AfterBgwKousin and AfterBgwKick with this form as the argument.
    ''' </summary>
    Public Sub RaiseEvent_AfterBgwKousin()
        RaiseEvent AfterBgwKousin(Me)
    End Sub

    Public Sub RaiseEvent_AfterBgwKick()
        RaiseEvent AfterBgwKick(Me)
    End Sub

#Region " フォーム系処理 "

    Public Sub New()
        InitializeComponent()

        Dim strMsg As String = ""

        ' Exit Sub inside this Try still runs Finally, so a step that returns nonzero ends
        ' construction with whatever strMsg holds, and the steps after it, including the four
        ' objects, are not created here.
        Try
            Me.Text = Me.lblFrmTitle.Text

            lblSetumei.Text = ""

            'NormalCtlプロパティにK/Fの色を設定する
            SetNrmCtlProperty()


            'コンボボックス
            If SetStaticCombo(strMsg) <> 0 Then Exit Sub

            'NamedStyle作成
            If SpdMakeNamedStyle(strMsg) <> 0 Then Exit Sub

            'スプレッドシート初期化
            If SetSpdInfo(strMsg) <> 0 Then Exit Sub

            With Me.m_Kengen
                .Syokai = (FK01_Kengen_CanSyokai(-1))
                .Add = (FK01_Kengen_CanAdd(-1))
                .Edit = (FK01_Kengen_CanEdit(-1))
                .Delete = (FK01_Kengen_CanDelete(-1))
            End With

            ' All four data objects share the main connection from FK01.
            Me.m_clsUri = New CLS_D11_Uri(FK01.gcnnMain)
            Me._orderRecord = New CLS_D06_Jyu(FK01.gcnnMain)
            Me.m_clsToksk = New CLS_M32_Toksk(FK01.gcnnMain)
            Me.m_clsKaisyu = New CLS_M23_Kaisyu(FK01.gcnnMain)

            Me.titleMenu.Visible = True
            Call SetMyTitleMenu()

        Catch ex As Exception
            ' Frame 0 of a trace created here is this constructor itself, so the message ends with
            ' the form's type name and ".ctor".
            Dim frame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                frame.GetMethod.ReflectedType.ToString & vbCrLf & _
                frame.GetMethod.Name

        Finally
            If strMsg <> "" Then
                'エラー発生時の処理
                System.Windows.Forms.MessageBox.Show(strMsg, Me.C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
                ' Abort is set only when strMsg is non-empty; a step that fails but leaves strMsg
                ' empty ends construction with no message and no Abort.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub
#End Region

End Class
