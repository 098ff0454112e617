' Sets up the copy-detail form. The constructor builds the designer controls. MyInitialize then
' configures the detail spread grid and binds each column to a field named after a colIdx member.
' It applies styles and shortcuts, creates the data-access objects and prepares the condition
' area. MyInitialize returns C_OK on success; a failing step or an exception leaves -255, with the
' reason in PO_ErrMsg.
Imports MiteRio.MDL_FK28_MEISAICOPY

Partial Public Class FRM_FK28_MEISAICOPY
    Inherits System.Windows.Forms.Form

    ''' <summary>コピー元データ</summary>
    Private m_DataToSpread As New List(Of gtypFK28CopyBd)

    ''' <summary>
    ''' A value of -1 means no grid row is currently targeted.
    ''' </summary>
    Private m_nSelectRowIdx As Integer = -1 'スプレッドで対象となった行

    Private m_sBgErrMsg As String = ""      '前処理で発生したエラーメッセージ保持用

    Public Sub New()
        InitializeComponent()
    End Sub

    '================================================================================
    '機能      :初期処理
    '返り値    :0=正常、0以外=異常
    '引数      :  O  PO_ErrMsg   エラーメッセージ(エラー時メッセージ設定、それ以外=””)      
    '機能説明  :
    '           :
    '備考       :
    '================================================================================
    Private Function MyInitialize(ByRef PO_ErrMsg As String) As Integer
        ' Preset failure code. Only reaching the end of the Try block replaces it with C_OK, so
        ' every Exit Try returns -255.
        MyInitialize = -255

        Try
            PO_ErrMsg = ""

            'グリッドの初期設定
            DetailSpread.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
            DetailSpread.Dock = DockStyle.Fill
            SpdComm.SetFocusIndicator(DetailSpread)
            SpdComm.ChangeInputmap(DetailSpread)

            With spd1_Main
                'ワークシートを見やすくする
                .Columns(-1).Resizable = True '列幅の変更をユーザーに許可する

                .RowHeader.Columns(-1).Resizable = False '行幅の変更をユーザーに禁止

                '行幅
                .Rows.Default.Height = 20
                .Rows(-1).Resizable = False '行高さの変更をユーザーに禁止
                .ColumnHeader.Rows(-1).Resizable = False '行高さの変更をユーザーに禁止

                'グリッドがフォーカスを失ってもブロック範囲を表示します(白表示)
                DetailSpread.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Rows

                .OperationMode = FarPoint.Win.Spread.OperationMode.ExtendedSelect '行選択
                .AutoGenerateColumns = False
                .DataAutoCellTypes = False
                .DataAutoSizeColumns = False
                ' The column count follows the colIdx enum, so columns run from 0 to UBound. Each
                ' DataField is the enum member's name, which means bound data must expose fields
                ' with those exact names. For example, a UBound of 9 gives 10 columns.
                .ColumnCount = colIdx.UBound + 1
                For iLoop As Integer = 0 To colIdx.UBound
                    .Columns(iLoop).DataField = CType(iLoop, colIdx).ToString
                Next iLoop
                ' The grid starts unbound and empty.
                .DataSource = Nothing
                .RowCount = 0


                'Visibleを設定する
                If g_FK28MeisaiCopy.YobidasiGaikokuFl = genmGaikokuFl.Soto Then
                    ' Columns 8 and 9 are visible only when the calling flag is
                    ' genmGaikokuFl.Soto.
                    .Columns(8).Visible = True
                    .Columns(9).Visible = True
                Else
                    .Columns(8).Visible = False
                    .Columns(9).Visible = False
                End If
            End With

            '名前付きスタイル
            If SpdMakeNamedStyle(PO_ErrMsg) <> C_OK Then Exit Try
            If SpdSetStyle(PO_ErrMsg) <> C_OK Then Exit Try

            '通常のコントロールプロパティ設定
            SetNrmCtlProperty()

            'Shortcut設定
            If SetShortcutsAll(PO_ErrMsg) <> C_OK Then Exit Try


            ' All five data objects share FK01.gcnnMain; if an earlier step fails they
            ' stay Nothing.
            _mitClass = New CLS_D01_Mit(FK01.gcnnMain)
            _jyuClass = New CLS_D06_Jyu(FK01.gcnnMain)
            m_clsUri = New CLS_D11_Uri(FK01.gcnnMain)
            _htuClass = New CLS_D21_Htu(FK01.gcnnMain)
            _sirClass = New CLS_D31_Sir(FK01.gcnnMain)

            '条件エリアの初期化・DropDown設定
            InitJoken()

            ' Select-all, select-none and copy all start disabled.
            btnAll.Enabled = False
            btnNone.Enabled = False
            btnCopy.Enabled = False

            MyInitialize = C_OK
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message appends its type and name
            ' after the exception text.
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                & sf.GetMethod().Name
            Exit Try
        End Try

    End Function

End Class
