' Builds and drives the main menu form. On load it reads operating settings and uses the program
' master to show or hide the menu buttons, link labels and report menu items. It also sets up the
' side panels and fills the status line. Each launch control keeps a program ID in Tag:
' SetSyoriBtn passes every tab page and report item through SetSyoriBtn_Saiki, which rewrites or
' masks that ID by option and looks it up in m_dsPg to set Visible and Enabled. btnSyori_Click
' later reads the same Tag and row to start the matching executable, or activates a copy already
' running. Closing asks FK01_FncCheckHyojiPG about open screens and cancels when it reports one;
' Option Strict Off lets Object values such as Tag go into String variables without casts.
Option Strict Off
Option Explicit On

Imports System.Linq
Imports System.ComponentModel

Partial Public Class frmSysMenu
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------
    'フォーム変数、定数の定義
    '------------------------------------------------------------------

    '------------------------------------------------------------------
    'PG_ID 定数
    '------------------------------------------------------------------
    'タグを動的に変える場合の定数

    '------------------------------------------------------------------
    ' メインメニュー付属 変数、定数
    '------------------------------------------------------------------

    'ボタンをクリックした時のPGIDを保存

    'es2017 メニューカスタマイズ対応Start
    '見われん
    Private m_mihaPgID As New List(Of String) From {"LS33", "LS34", "F51"}
    'es2017 メニューカスタマイズ対応End

    '外国通貨対応で使用しないプログラム
    Private m_gaikokuPgID As New List(Of String) From {"DL41", "DL42", "DL43", "DL46", "M65", "M66"}

    '第５弾 振込データオプションで使用しないプログラム
    Private m_fbHikiNyuOpPgID As New List(Of String) From {"D73", "C21", "F52"}

    '販売ボタン開閉時のパネルサイズ値（ない場合は操作不能）


    '振込ボタン開閉時のパネルサイズ値（ない場合は操作不能）

    '銀行振込または口座振替ボタン選択時のパネルサイズ値（sDLに対してスクロールがある場合は操作不能）

    Public Sub New()
        InitializeComponent()
        ' The designer widths of both side panels are kept here because Load later sets both
        ' panels to width 0; btnUriDoc_Click reopens pnlDoc with this saved width and changes the
        ' form width by the same amount.
        C_npnlDocWidth = pnlDoc.Width
        C_npnlInfoWidth = pnlInfo.Width
    End Sub


    '*******************************************************************************
    '*　メインメニューフォームロード
    '*******************************************************************************

    Private Sub frmSysMenu_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load


        '------------------------------------------------------------------
        'ローカル変数の定義
        '------------------------------------------------------------------
        Dim strErrMsg As String = ""

        ' Each setup step reports failure through its return value and leaves through Exit Try, so
        ' later steps, including panel layout and the status line, do not run; Finally then shows
        ' any message the step left in strErrMsg and hides tabMenu.
        Try

            '======================================================================
            '2017/04/18 ADD 選択時に移動するようサイズを保持する Start
            m_btnSize_D71 = btnD71.Size
            ' These sizes must be saved before SetSyoriBtn runs, because SetSyoriBtn_Saiki resizes
            ' the D71 and DL13 controls when the transfer-data option is off and restores them
            ' from these fields when it is on; the DL21-named fields hold btnDL13's size and
            ' location.
            m_btnSize_DL21 = btnDL13.Size
            m_btnPoint_DL21 = btnDL13.Location
            '2017/04/18 ADD 選択時に移動するようサイズを保持する End
            '======================================================================

            'メニューに必要な情報をComParam, com
            If FK01_GetUnyoInfoComm(strErrMsg) < 0 Then
                Exit Try
            End If

            '会計ソフトがない場合はメニューに出さない
            If gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.None Then
                ' Only the menu button is hidden here; SetSyoriBtn_Saiki separately masks the
                ' accounting program IDs for the same setting.
                btnMenuKai.Visible = False
            End If

            'BTOBオプションがない場合はメニューに出さない 2018/08/09
            If gunyBTOB_OPTION = FKDef.genmBtobOption.None Then
                btnMenuBtoB.Visible = False
            End If

            '使用するプログラム一覧を取得
            '処理内容：メニュー作成用データテーブルを作成する処理を呼び出す

            'ボタン設定
            If SetSyoriBtn(strErrMsg) < 0 Then
                ' SetSyoriBtn reads option settings such as gunyKAIKEI_SOFT, which Load has
                ' already tested above, and the button sizes saved at the top of this block.
                Exit Try
            End If

            '帳票メニュー設定
            If SetSyoriToolStrip(帳票ToolStripMenuItem) < 0 Then
                Exit Try
            End If

            'その他メニュー設定
            If SetSyoriToolStrip_other(その他SToolStripMenuItem) < 0 Then
                ' The other and manual menus go through the same routine with different root
                ' items.
                Exit Try
            End If

            'マニュアルメニュー設定
            If SetSyoriToolStrip_other(マニュアルToolStripMenuItem) < 0 Then
                Exit Try
            End If

            ' Shrinks the form by the tab header height, the gap between the tab control and its
            ' first page; for example a 500-pixel tab control with 474-pixel pages makes the form
            ' 26 pixels shorter.
            Me.Height = Me.Height - (tabMenu.Size.Height - tabMenu.TabPages(0).Size.Height)
            ' Both side panels start closed (hidden, as btnUriDoc_Click tests).
            pnlDoc.Width = 0
            pnlDoc.Visible = False
            pnlInfo.Width = 0
            pnlInfo.Visible = False
            ' With both side panels closed, the form is sized to Panel1 plus a 15-pixel margin.
            Me.Width = Panel1.Width + 15


            'アイコン変更
            Dim strIcoPath As String
            strIcoPath = ""
            Call Com05_PathBuild(gstrImgDirNm, "local_MenuLogo.ico", strIcoPath)
            ' The icon is replaced only when the existence check returns 0; any other result keeps
            ' the designer icon.
            If Com05_CheckFileExist(strIcoPath, False) = 0 Then
                Me.Icon = New Icon(strIcoPath)
                Me.Refresh()
            End If


            ' The caption is a fixed title, four spaces, then gstrFormCaption.
            Me.Text = "ふくろう販売管理 メインメニュー    " & gstrFormCaption

            '初期化
            pnlInfoMain.Controls.Clear()

            '情報パネル、管理帳票パネル初期化
            btnMenuUri.BackColor = Color.FromArgb(40, 74, 102)

            '情報パネル、管理帳票パネル文字色
            Call SetTitleColor_FromIni(Label2)
            Call SetTitleColor_FromIni(lblTitleDoc)
            Call SetTitleColor_FromIni(lblTitleOsirase)

            ' The same header-height subtraction is applied a second time; with the 26-pixel
            ' example above, the form ends up 52 pixels shorter than designed.
            Me.Height = Me.Height - (tabMenu.Size.Height - tabMenu.TabPages(0).Size.Height)
            'ログインしているサーバ＋DB名を表示
            If gcnnMain.m_DBServerFl = Com01Def.genmDBServerFl.Cloud Then
                ' The status line starts with the terminal name and a connection label chosen by
                ' m_DBServerFl: one text for Cloud, one for Self, and LAN for every other value;
                ' login and patch details are appended after it.
                stlblTanmatu.Text = "ﾛｰｶﾙﾏｼｰﾝ名 : " & gstrTanmatuName & "  /Connection : SQL Azure"
            ElseIf gcnnMain.m_DBServerFl = Com01Def.genmDBServerFl.Self Then
                stlblTanmatu.Text = "ﾛｰｶﾙﾏｼｰﾝ名 : " & gstrTanmatuName & "  /Connection : SQL Azure(Self)"
            Else
                stlblTanmatu.Text = "ﾛｰｶﾙﾏｼｰﾝ名 : " & gstrTanmatuName & "  /Connection : LAN"
            End If


            '______________________________________
            '接属ユーザ、担当者、の名称を表示しておく
            stlblTanmatu.Text = stlblTanmatu.Text & "  /ﾛｸﾞｲﾝ ： " & gstrInpMan & " " & m_InpManNm


            '_______________________________________
            'パッチのバージョン表示 2014.04.04
            stlblTanmatu.Text = stlblTanmatu.Text & "  / " & m_VerChkFileNm.Replace(".txt", "")

            'デモ用ローカルマシン名表示 2014.04.18 ADD
            If gcnnMain.m_DBServerFl = Com01Def.genmDBServerFl.Cloud And (gcnnMain.DatabaseNm.IndexOf("Demo") = 0 Or gcnnMain.DatabaseNm.IndexOf("demo") = 0) Then
                ' Shown only for Cloud connections whose database name starts with Demo or demo;
                ' IndexOf = 0 tests the start, so DemoA shows the notice and ADemo does not.
                lblCloudMsg.Visible = True
            Else
                lblCloudMsg.Visible = False
            End If

            If gcnnMain.m_DBServerFl = Com01Def.genmDBServerFl.Self Then
                ' The user ID label appears only for Self connections and is hidden for the
                ' others.
                lblSelfUserID.Text = "ユーザID: " & m_selfUserId
                lblSelfUserID.Visible = True
            Else
                lblSelfUserID.Visible = False
            End If

            '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
            '会社コードの追加、削除は１利用者１つのみ利用可能とする。
            '２重メニューにて実行されるとデータが崩壊するため
            '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊

            '会社コードの追加可能区分取得
            If FK01_GetKengen("M02", gstrInpMan, m_nKyokaKbn_InsKaisya, strErrMsg) <> 0 Then
                ' FK01_GetKengen fills m_nKyokaKbn_InsKaisya with this user's permission for
                ' program M02; any nonzero result ends Load here, after the status line has
                ' already been filled.
                Exit Try
            End If

            '会社コードの追加exeファイルパス
            Call Com05_PathBuild(gstrExeDirNm, "FkHb_C01.exe", m_exePath__InsKaisya)


            '会社コード追加用　利用可能なら可能
            If FK01_Kengen_CanUse(m_nKyokaKbn_InsKaisya) = False Then
                ' One permission value governs both adding and deleting company codes, so both
                ' items are disabled together; the exe path built above is still kept.
                menuItemInsKaisya.Enabled = False
                menuItemDelKaisya.Enabled = False
            End If

            ' Runs last, and only when every step above got through without Exit Try.
            Call TsutiKousin()

        Catch ex As Exception
            Dim objStTrace As New StackTrace
            ' The message joins the exception text with the type and name of the method in frame 0
            ' of a new StackTrace, which is the method running this Catch, not necessarily the
            ' place the exception came from; the other handlers here build their messages the same
            ' way.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objStTrace.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & objStTrace.GetFrame(0).GetMethod().Name

        Finally
            'エラーであればメッセージを表示し、プログラムを終了する
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Hiding the tab control leaves the menu bar and status line in place while none
                ' of the tab buttons can be reached.
                tabMenu.Visible = False
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Applies the program master to every launch control. It loads m_dsPg, runs SetSyoriBtn_Saiki
    ''' over each page of tabMenu and TabTyouhyou and over the report menu items, and then sets the
    ''' operation-log item from the C16 row. Returns 0 on success and -255 when a step fails or
    ''' throws, with the reason in PO_ErrMsg.
    ''' </summary>
    Private Function SetSyoriBtn(ByRef PO_ErrMsg As String) As Integer

        '------------------------------------------------------------------
        'ローカル変数の定義
        '------------------------------------------------------------------
        Dim cntr As Control
        ' nRet stays -255 unless the end of the Try is reached; Load only tests for a negative
        ' result.
        Dim nRet As Integer = -255

        Try
            PO_ErrMsg = ""

            'PGマスタデータ取得
            If ReadC12_PROGRAM(PO_ErrMsg) < 0 Then Exit Try

            ' Each call begins by clearing PO_ErrMsg, so setup stops at the first page that
            ' fails, keeping its message.
            For Each cntr In tabMenu.TabPages
                If SetSyoriBtn_Saiki(cntr, PO_ErrMsg) < 0 Then Exit Try
            Next

            ' Report tab pages get the same treatment as the main tabs.
            For Each cntr In TabTyouhyou.TabPages
                If SetSyoriBtn_Saiki(cntr, PO_ErrMsg) < 0 Then Exit Try
            Next

            ' Menu items are not Controls, so each report item is copied into a throwaway Control
            ' inside a Panel; SetSyoriBtn_Saiki judges it like a button, and its Visible and
            ' Enabled are copied back. Separators are skipped, and only the second level of this
            ' menu is processed.
            For Each ToolItem As System.Windows.Forms.ToolStripMenuItem In 帳票ToolStripMenuItem.DropDownItems

                Dim pn As New Panel

                For i As Integer = (0) To (ToolItem.DropDownItems.Count - 1)
                    If TypeOf ToolItem.DropDownItems(i) Is ToolStripSeparator Then Continue For
                    ' Clearing first keeps exactly one control in the panel, so each call judges
                    ' only the current item.
                    pn.Controls.Clear()
                    Dim con As New Control With {
                     .Tag = ToolItem.DropDownItems(i).Tag,
                     .Text = ToolItem.DropDownItems(i).Text
                    }
                    pn.Controls.Add(con)
                    If SetSyoriBtn_Saiki(pn, PO_ErrMsg) < 0 Then Exit Try
                    ToolItem.DropDownItems(i).Visible = con.Visible
                    ToolItem.DropDownItems(i).Enabled = con.Enabled
                Next

            Next


            Dim mstrdr As DataRow

            ' The operation-log item is not walked by SetSyoriBtn_Saiki, so its state is set here
            ' directly from the C16 row, using the same permission rule as the buttons.
            mstrdr = m_dsPg.Tables(0).Rows.Find("C16")

            If Not mstrdr Is Nothing Then   'データ有り

                menuItemOpelog.Visible = True

                ' Login code 9999 gets the item enabled without any permission check.
                If gstrInpMan = "9999" Then
                    menuItemOpelog.Enabled = True
                Else
                    ' A KYOKA_KBN_Login of -1 falls back to the row's KYOKA_KBN; any other value,
                    ' including 0, is passed to FK01_Kengen_CanUse as it is. For example
                    ' KYOKA_KBN_Login = -1 with KYOKA_KBN = 3 checks 3.
                    If CType(mstrdr("KYOKA_KBN_Login"), Integer) = -1 Then
                        menuItemOpelog.Enabled = FK01_Kengen_CanUse(CType(mstrdr("KYOKA_KBN"), Integer))
                    Else
                        menuItemOpelog.Enabled = FK01_Kengen_CanUse(CType(mstrdr("KYOKA_KBN_Login"), Integer))
                    End If
                End If

            Else
                menuItemOpelog.Visible = False
            End If


            nRet = 0

        Catch ex As Exception
            Dim objStTrace As New StackTrace
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStTrace.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & objStTrace.GetFrame(0).GetMethod().Name

        End Try

        Return nRet

    End Function

    ''' <summary>
    ''' Walks one container's children, descending into Panel and GroupBox. For every other child it
    ''' reads the program ID from Tag, rewrites or masks it by accounting package, options and
    ''' connection kind, then looks it up in m_dsPg: a found row shows the control and sets Enabled
    ''' from permissions, no row hides it. Returns 0 or -255, and a failing nested call ends the
    ''' whole walk. It also resizes the controls tagged D71 and DL13 and makes the three report
    ''' toggle buttons visible.
    ''' </summary>
    Private Function SetSyoriBtn_Saiki(ByRef PI_conteiner As Control, ByRef PO_ErrMsg As String) As Integer
        Dim cntr As Control
        Dim strPG_ID As String
        Dim mstrdr As DataRow
        Dim nRet As Integer = -255

        Try
            PO_ErrMsg = ""

            For i As Integer = (0) To (PI_conteiner.Controls.Count - 1)
                '配下にコントロール有り

                If TypeOf PI_conteiner.Controls(i) Is Panel OrElse TypeOf PI_conteiner.Controls(i) Is GroupBox Then
                    '再帰処理
                    If SetSyoriBtn_Saiki(PI_conteiner.Controls(i), PO_ErrMsg) < 0 Then Exit Try
                    Continue For
                End If

                cntr = PI_conteiner.Controls(i)

                ' CStr of a control with no Tag gives an empty string, which goes through the same
                ' lookup as any other ID.
                strPG_ID = CStr(cntr.Tag)

                ' The three accounting setting IDs are interchangeable on a control: whichever one
                ' it carries is rewritten to the ID for the configured package, and Tag is updated
                ' so btnSyori_Click launches that program. With no package the ID becomes
                ' 99999999, the masking value this method assigns whenever a rule applies, and it
                ' still goes through the lookup below.
                If strPG_ID = C_PGID_YAYOI_SETTEI Or strPG_ID = C_PGID_DAIJIN_SETTEI Or strPG_ID = C_PGID_BUGYO_I_SETTEI Then

                    If gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Yayoi Then
                        strPG_ID = C_PGID_YAYOI_SETTEI
                        cntr.Tag = strPG_ID
                    ElseIf gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Bugyo_i Then
                        strPG_ID = C_PGID_BUGYO_I_SETTEI
                        cntr.Tag = strPG_ID
                    ElseIf gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Daijin Then
                        strPG_ID = C_PGID_DAIJIN_SETTEI
                        cntr.Tag = strPG_ID
                    Else
                        '会計ソフトがない場合は表示しない
                        strPG_ID = "99999999"
                    End If
                End If

                '会計データ作成　します
                If strPG_ID = C_PGID_YAYOI_SAKUSEI Or strPG_ID = C_PGID_DAIJIN_SAKUSEI Or strPG_ID = C_PGID_BUGYO_I_SAKUSEI Then

                    ' Same rewrite as above, for the three accounting data-creation IDs.
                    If gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Yayoi Then
                        strPG_ID = C_PGID_YAYOI_SAKUSEI
                        cntr.Tag = strPG_ID
                    ElseIf gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Bugyo_i Then
                        strPG_ID = C_PGID_BUGYO_I_SAKUSEI
                        cntr.Tag = strPG_ID
                    ElseIf gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Daijin Then
                        strPG_ID = C_PGID_DAIJIN_SAKUSEI
                        cntr.Tag = strPG_ID
                    Else
                        '会計ソフトがない場合は表示しない
                        strPG_ID = "99999999"
                    End If
                End If

                '見われん稼動オプションがない場合は表示しない
                If gunyMIHARAI_OPTION = FKDef.genmMihaOption.None Then
                    ' With gunyMIHARAI_OPTION at None, any ID in m_mihaPgID (LS33, LS34, F51) is
                    ' masked.
                    If m_mihaPgID.Contains(strPG_ID) Then
                        strPG_ID = "99999999"
                    End If
                End If

                '_____________________________________________________________________________
                'BtoBオプションがない場合は表示しない'2018.07.31 追加
                If strPG_ID = C_PGID_BtoB_JYU_INP Then
                    ' Only the single BtoB order-entry ID is masked here; Load hides the BtoB menu
                    ' button for the same setting.
                    If gunyBTOB_OPTION = FKDef.genmBtobOption.None Then
                        strPG_ID = "99999999"
                    End If
                End If


                '_____________________________________________________________________________
                '承認処理オプションがない場合は表示しない'2018.07.31 追加
                If strPG_ID = C_PGID_APPROVE Then
                    ' The approval program is masked when gunySYOUNIN_OPTION is None.
                    If gunySYOUNIN_OPTION = FKDef.genmSyouninOption.None Then
                        strPG_ID = "99999999"
                    End If
                End If

                '外国通貨対応で使用しないプログラムは表示しない
                If gunyGAIKOKU_RIYO = FKDef.genmGaikokuRiyo.None Then
                    ' When gunyGAIKOKU_RIYO is None, the six IDs in m_gaikokuPgID are masked.
                    If m_gaikokuPgID.Contains(strPG_ID) Then
                        strPG_ID = "99999999"
                    End If
                End If


                '第５弾 振込データオプションで使用しないプログラムは表示しない
                If gunyFB_HIKI_NYUKIN_OPTION = FKDef.genmFB_HikiNyuOP.None Then

                    ' Without the transfer-data option the IDs in m_fbHikiNyuOpPgID are masked,
                    ' and the D71 and DL13 controls are resized to match neighbours: D71 takes
                    ' btnLU10's width, DL13 takes btnDL02's size and top.
                    If m_fbHikiNyuOpPgID.Contains(strPG_ID) Then
                        '全銀対応銀行振込み
                        strPG_ID = "99999999"
                    End If
                    If strPG_ID = "D71" Then
                        '基幹振込ボタンのサイズを変更
                        cntr.Width = btnLU10.Width
                    End If
                    If strPG_ID = "DL13" Then
                        '基幹口座振替ボタンのサイズを変更
                        cntr.Size = btnDL02.Size
                        cntr.Top = btnDL02.Top
                    End If
                Else
                    '元のサイズにもどしておく

                    If strPG_ID = "D71" Then
                        '元に戻す
                        cntr.Width = m_btnSize_D71.Width
                    End If
                    ' With the option on, D71 and DL13 get back the size Load saved before this
                    ' method first ran, which undoes the resizing above; only the width is
                    ' restored for D71.
                    If strPG_ID = "DL13" Then
                        '元に戻す
                        cntr.Size = m_btnSize_DL21
                        cntr.Top = m_btnPoint_DL21.Y
                    End If
                End If

                'DBバックアップはオンプレ以外表示しないよう制御
                If strPG_ID = C_PGID_DB_BACKUP Then
                    ' Database backup stays available only when the connection is neither Cloud
                    ' nor Self.
                    If gcnnMain.m_DBServerFl = Com01Def.genmDBServerFl.Cloud OrElse
                       gcnnMain.m_DBServerFl = Com01Def.genmDBServerFl.Self Then
                        strPG_ID = "99999999"
                    End If
                End If


                ' Rows.Find searches by the table's primary key and throws when the table has
                ' none; the Catch below turns that exception into PO_ErrMsg.
                mstrdr = m_dsPg.Tables(0).Rows.Find(strPG_ID)


                If Not mstrdr Is Nothing Then   'データ有り
                    cntr.Visible = True

                    '区分が"1"||ログインﾕｰｻﾞｰの区分が"5"（全権ユーザー）の場合は、メニューボタン使用可能

                    If FK01.gstrInpMan = "9999" Then
                        cntr.Enabled = True
                    Else
                        ' Same permission rule as the C16 item in SetSyoriBtn, with login code
                        ' 9999 enabled directly.
                        If CType(mstrdr("KYOKA_KBN_Login"), Integer) = -1 Then
                            cntr.Enabled = FK01_Kengen_CanUse(CType(mstrdr("KYOKA_KBN"), Integer))
                        Else
                            cntr.Enabled = FK01_Kengen_CanUse(CType(mstrdr("KYOKA_KBN_Login"), Integer))
                        End If
                    End If

                Else
                    cntr.Visible = False
                End If
            Next

            ' Set on every call, whatever IDs were found above.
            btnUriDoc.Visible = True
            btnSirDoc.Visible = True
            btnZaiDoc.Visible = True

            nRet = 0

        Catch ex As Exception
            Dim objStTrace As New StackTrace
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStTrace.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & objStTrace.GetFrame(0).GetMethod().Name

        End Try

        Return nRet

    End Function

    ''' <summary>
    ''' Launches the program whose ID is in the clicked control's or menu item's Tag. After
    ''' disabling the form and showing the progress panel, it finds the program master row and
    ''' builds FkHb_ plus PG_ID plus .exe in gstrExeDirNm. It then tries, in order: bring forward a
    ''' screen FK01_FncCheckHyojiPG reports as shown, activate a running process with the same path,
    ''' register the ID with FK01_FncEntry_PGID, start the executable. Only a successful start
    ''' leaves the form disabled and starts bgWorker; every other path restores the form in Finally.
    ''' </summary>
    Private Sub btnSyori_Click(sender As Object, e As System.EventArgs) Handles btnD71.Click, btnLU10.Click, Button2.Click, btnD01.Click, Button6.Click, Button9.Click, btnDL11.Click, Button7.Click,
   Button31.Click, Button32.Click, Button33.Click, Button47.Click, btnD21.Click, Button57.Click, Button63.Click, Button62.Click, Button69.Click, Button59.Click,
   Button76.Click, Button77.Click, Button78.Click, Button79.Click, Button80.Click, Button84.Click, Button85.Click, Button86.Click, Button87.Click,
   Button95.Click, Button96.Click, Button97.Click, Button98.Click, Button107.Click, Button108.Click, Button1.Click, Button24.Click, Button23.Click, Button19.Click,
   Button18.Click, Button16.Click, Button35.Click, Button25.Click, Button49.Click, Button48.Click, Button45.Click, Button38.Click, Button10.Click, Button58.Click,
   Button89.Click, Button82.Click, Button81.Click, Button110.Click, Button111.Click, Button117.Click, Button119.Click, Button127.Click, Button132.Click,
   Button128.Click, Button129.Click, Button138.Click, Button141.Click, Button142.Click, LinkLabel1.Click, btnDL13.Click, LinkLabel9.Click, LinkLabel8.Click,
   LinkLabel7.Click, LinkLabel6.Click, LinkLabel5.Click, LinkLabel4.Click, LinkLabel3.Click, LinkLabel2.Click, LinkLabel26.Click, LinkLabel24.Click,
   LinkLabel23.Click, LinkLabel22.Click, LinkLabel21.Click, LinkLabel20.Click, LinkLabel19.Click, LinkLabel18.Click, LinkLabel17.Click, LinkLabel25.Click,
   LinkLabel16.Click, LinkLabel15.Click, LinkLabel14.Click, LinkLabel13.Click, Button12.Click, Button11.Click, Button13.Click, LinkLabel10.Click,
   LinkLabel34.Click, LinkLabel33.Click, LinkLabel32.Click, LinkLabel31.Click, LinkLabel30.Click, LinkLabel29.Click, LinkLabel28.Click, LinkLabel12.Click,
   LinkLabel11.Click, LinkLabel39.Click, LinkLabel38.Click, LinkLabel37.Click, LinkLabel36.Click, LinkLabel35.Click, Button28.Click, Button29.Click,
   Button30.Click, Button52.Click, Button53.Click, Button54.Click, Button55.Click, Button56.Click, Button60.Click, Button61.Click, Button64.Click,
   Button65.Click, Button26.Click, ToolStrip_LU03.Click, ToolStrip_LU06.Click, ToolStrip_LU01.Click, ToolStrip_LU02.Click, ToolStrip_LU11.Click,
   ToolStrip_LU14.Click, ToolStrip_LU20.Click, ToolStrip_LU21.Click, ToolStrip_LU19.Click, ToolStrip_LU30.Click, ToolStrip_LU31.Click, ToolStrip_LU33.Click,
   ToolStrip_LU32.Click, ToolStrip_LU07.Click, ToolStrip_LU08.Click, ToolStrip_LU51.Click, ToolStrip_LU41.Click, ToolStrip_LU42.Click, ToolStrip_LU61.Click,
   ToolStrip_LU43.Click, ToolStrip_LU52.Click, ToolStrip_LU22.Click, ToolStrip_LS01.Click, ToolStrip_LS03.Click, ToolStrip_LS04.Click, ToolStrip_LS11.Click,
   ToolStrip_LS30.Click, ToolStrip_LS31.Click, ToolStrip_LS32.Click, ToolStrip_LS33.Click, ToolStrip_LS34.Click, ToolStrip_F51.Click, ToolStrip_LZ01.Click,
   ToolStrip_LZ62.Click, ToolStrip_LZ11.Click, ToolStrip_LZ12.Click, ToolStrip_LZ21.Click, LinkLabel40.Click, LinkLabel27.Click, ToolStrip_LS20.Click,
   ToolStrip_LS21.Click, Button14.Click, btnDL02.Click, btnD73.Click, Button8.Click, LinkLabel41.Click
        '------------------------------------------------------------------
        'ローカル変数の定義
        '------------------------------------------------------------------
        Dim strErrMsg As String
        Dim strPGNm As String
        Dim strAppParam As String

        'グループコードの取得
        Dim strPG_ID As String

        Dim strExePath As String

        ' blDone turns True only after Process.Start succeeds; Finally uses it to decide whether
        ' to release the registered ID and restore the form.
        Dim blDone As Boolean = False

        Dim blSelfStartup As Boolean

        Dim intPnlID As IntPtr

        Try

            strErrMsg = ""
            blDone = False
            Dim pgid2 As String = ""
            Dim pgnm2 As String = ""
            ' Cleared so that Finally releases only an ID registered during this click.
            mstrPgid = ""
            '処理中カーソルに変更
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '"処理中です・・・"パネル表示      
            Ani_ProgressRev1.StartDsp()

            'グループコードの取得
            If sender.GetType().Name = "ToolStripMenuItem" Then
                ' ToolStripMenuItem is not a Control, so its Tag is read through its own type;
                ' every other sender is read as a Control.
                strPG_ID = CType(sender, ToolStripMenuItem).Tag
            Else
                strPG_ID = CType(sender, Control).Tag
            End If


            'プログラムマスタのレコード取得
            Dim row As DataRow = m_dsPg.Tables(0).Rows.Find(strPG_ID)

            ' A Tag with no row in m_dsPg ends the click with this message.
            If row Is Nothing Then
                strErrMsg = "クリックしたボタンのプログラム情報が見つかりません"
                Exit Try
            End If

            strPGNm = Trim(CStr(row("PG_NM")))
            ' The executable name comes from the row's PG_ID; for PG_ID D71 it is FkHb_D71.exe.
            strExePath = "FkHb_" & CStr(row("PG_ID")) & ".exe"

            ' 他クラウドユーザーが対象のプログラムを起動中かチェックする
            If FK01_FncCheckHyojiPG(strPG_ID, intPnlID, strErrMsg) = 15 Then
                If FK01_FncToTopGamen(intPnlID, strErrMsg) < 0 Then
                    Exit Try
                End If
                ' The form is restored here and again in Finally, since blDone is still False.
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Ani_ProgressRev1.EndDsp()       '"処理中です・・・"パネル非表示  
                Exit Try
            End If

            Dim strAppNm As String
            strAppNm = ""


            Call Com05_PathBuild(gstrExeDirNm, strExePath, strAppNm)


            'すでに起動していないかを確認
            ':__________________________________________________________________________________
            'ProcessGetProcessesメソッドを使用前に戻す 

            Try
                Dim p As System.Diagnostics.Process

                ' Looks for a process whose main module path equals the full path built above, so
                ' a second copy is not started; any exception other than the Win32Exception caught
                ' inside ends the scan silently and the launch goes ahead.
                For Each p In System.Diagnostics.Process.GetProcesses

                    Dim w As String

                    Try
                        w = p.MainModule.FileName()
                    Catch ex2 As System.ComponentModel.Win32Exception
                        '_____________________________________________________________________________________________________________________________________________________
                        'MainModuleのFileNameを取得しようとするとエラーになるプログラムが存在する（System.Runtime.InteropServices.COMException (0x80070005?Access is denied. (Exception from HRESULT: 0x80070005 (E_ACCESSDENIED)))このようなエラー)
                        'よって、上記のエラーが発生する場合は処理に影響がないものということで、処理を飛ばすようにした
                        w = ""
                    End Try


                    If w = strAppNm Then
                        'すでに起動していればそのプロセスをアクティブにする
                        '_______________________________________________________________________________
                        'プロセスからアクティブにした記録を残しておく
                        FK01_WriteJikkoLog("プロセスからアクティブにしました " & strAppNm)

                        ' AppActivate by process ID brings that process forward; Exit Sub still
                        ' runs the outer Finally, which restores the form again and releases
                        ' nothing because no ID is registered yet.
                        AppActivate(p.Id)
                        Me.Enabled = True
                        Me.Cursor = Cursors.Default

                        Ani_ProgressRev1.EndDsp()       '"処理中です・・・"パネル非表示  
                        Exit Sub


                    End If

                Next

            Catch ex As Exception
            End Try

            'プロセスで起動していない事が確認されたら処理を実行


            strAppParam = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName

            ' The program gets company code, login code, terminal code and terminal name as one
            ' space-separated argument string. Terminal AS01 skips registration, so no ID is
            ' recorded and Finally has nothing to release.
            If gstrTanmatu <> "AS01" Then
                Dim nEntry As Integer = FK01_FncEntry_PGID(strPG_ID, pgid2, pgnm2, strErrMsg, blSelfStartup)
                ' A result of 0 registers the ID, which Finally releases if the launch fails. A
                ' positive result means the program named in pgnm2 blocks this one, and
                ' blSelfStartup picks the message for this terminal or another. A negative result
                ' also stops, with whatever message the call set.
                If nEntry = 0 Then
                    mstrPgid = strPG_ID
                Else
                    If nEntry > 0 Then
                        If blSelfStartup Then
                            strErrMsg = "『" & pgnm2 & "』 が表示中のため、" & vbNewLine & "『" & strPGNm & "』 を起動することはできません。"
                        Else
                            strErrMsg = "他の端末で 『" & pgnm2 & "』 が起動されているため、" & vbNewLine & "この端末で 『" & strPGNm & "』 を起動することはできません。"
                        End If
                    End If
                    Exit Try

                End If
            End If

            '通常の呼び出し
            If System.Diagnostics.Process.Start(strAppNm, strAppParam) Is Nothing Then
                ' Process.Start returns Nothing when it starts no new process; the launch error
                ' text is placed before any message already collected.
                strErrMsg = "プログラムの起動に失敗しました。" & vbNewLine & strErrMsg
                Exit Try
            Else

                ' From here the form stays disabled and the progress panel stays shown, because
                ' Finally restores them only when blDone is False.
                blDone = True
                bgWorker.RunWorkerAsync()
            End If

        Catch ex As Exception
            Dim objStTrace As New StackTrace
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objStTrace.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & objStTrace.GetFrame(0).GetMethod().Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            ' Releases the ID registered by FK01_FncEntry_PGID when the launch did not finish, so
            ' the program is not left recorded as running.
            If blDone = False And Trim(mstrPgid) <> "" Then
                Call FK01_FncClear_PGID(mstrPgid, strErrMsg)
            End If

            If blDone = False Then

                'カーソルを元に戻す
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Ani_ProgressRev1.EndDsp()       '"処理中です・・・"パネル非表示
            End If

        End Try

    End Sub
    '業務終了処理
    '   引数　－　OBJ:オブジェクト　EVT:イベントハンドラ
    '   戻値　－　（無し）
    '______________________________________________________________________________

    Private Sub btnEnd_Click(sender As Object, e As System.EventArgs) Handles btnEnd0.Click


        '------------------------------------------------------------------
        'ローカル変数の定義
        '------------------------------------------------------------------

        Dim strErrMsg As String

        ' Me.Close raises FormClosing, which may cancel the close; exceptions from that path are
        ' reported here after the form and cursor are restored.
        strErrMsg = ""

        Try
            Me.Close()

        Catch ex As Exception
            '処理中カーソルに戻す
            Me.Enabled = True
            Me.Cursor = Cursors.Default


            Dim objStTrace As New StackTrace
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objStTrace.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & objStTrace.GetFrame(0).GetMethod().Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Blocks the close while FK01_FncCheckHyojiPG, called with an empty ID, returns 15 or 7. For
    ''' 15 it warns, brings that screen forward and cancels; for 7 it cancels after restoring the
    ''' form. A negative result is shown but does not stop the close. When closing proceeds it
    ''' writes the end entry to the operation log and calls OpeLog_Delete, leaving the form
    ''' disabled.
    ''' </summary>
    Private Sub frmSysMenu_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        '------------------------------------------------------------------
        'ローカル変数の定義
        '------------------------------------------------------------------
        Dim strErrMsg As String
        Dim nRet As Integer
        Dim intPnlID As IntPtr

        strErrMsg = ""

        Try


            '処理中カーソルに変更
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            nRet = FK01_FncCheckHyojiPG("", intPnlID, strErrMsg)
            If nRet < 0 Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            If nRet = 15 Then
                MessageBox.Show("表示中の画面があります。" & vbCr & vbLf & "メインメニュー終了の前に終了してください。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' If bringing the screen forward fails, its message is shown in Finally, and the
                ' close is still cancelled.
                Call FK01_FncToTopGamen(intPnlID, strErrMsg)
                ' Setting 7 routes the 15 case into the cancel branch below.
                nRet = 7
            End If

            If nRet = 7 Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                e.Cancel = True
                Exit Try
            End If

            'この２関数は隠ぺいのために内部で処理（シャットダウン時、他ユーザーが操作できないようにするため）
            FK01_WriteOpeLog("終了", "")

            ' Reached only when the close was not cancelled.
            OpeLog_Delete()

        Catch ex As Exception
            '処理中カーソルに戻す
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            Dim objStTrace As New StackTrace
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objStTrace.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & objStTrace.GetFrame(0).GetMethod().Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Opens or closes the report panel from any of the three toggle buttons and gives all three
    ''' the same text, so they always show the same state.
    ''' </summary>
    Private Sub btnUriDoc_Click(sender As Object, e As EventArgs) Handles btnUriDoc.Click, btnSirDoc.Click, btnZaiDoc.Click

        ' Double buffering on the form cuts flicker while its width changes; the styles are set
        ' again on every click.
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)

        ' A hidden panel is closed (under Mono a docked panel does not keep the width 0 that Load
        ' gives it). The form grows or shrinks by the width saved in the constructor; for example,
        ' a 300-pixel panel takes a 640-pixel form to 940 and back.
        If pnlDoc.Visible = False Then
            btnUriDoc.Text = "管理帳票　《"
            btnSirDoc.Text = "管理帳票　《"
            btnZaiDoc.Text = "管理帳票　《"
            pnlDoc.Width = C_npnlDocWidth
            Me.Width = Me.Width + C_npnlDocWidth
            pnlDoc.Visible = True
        Else
            btnUriDoc.Text = "管理帳票　》"
            btnSirDoc.Text = "管理帳票　》"
            btnZaiDoc.Text = "管理帳票　》"
            pnlDoc.Width = 0
            Me.Width = Me.Width - C_npnlDocWidth
            pnlDoc.Visible = False
        End If

    End Sub


    'ラベル変更時
    Private Sub LinkLabelMouseHover(sender As Object, e As EventArgs) Handles LinkLabel1.MouseHover, LinkLabel9.MouseHover, LinkLabel8.MouseHover,
    LinkLabel7.MouseHover, LinkLabel6.MouseHover, LinkLabel5.MouseHover, LinkLabel4.MouseHover, LinkLabel3.MouseHover, LinkLabel2.MouseHover, LinkLabel26.MouseHover,
    LinkLabel24.MouseHover, LinkLabel23.MouseHover, LinkLabel22.MouseHover, LinkLabel21.MouseHover, LinkLabel20.MouseHover, LinkLabel19.MouseHover, LinkLabel18.MouseHover,
    LinkLabel17.MouseHover, LinkLabel25.MouseHover, LinkLabel16.MouseHover, LinkLabel15.MouseHover, LinkLabel14.MouseHover, LinkLabel13.MouseHover, LinkLabel10.MouseHover,
    LinkLabel34.MouseHover, LinkLabel33.MouseHover, LinkLabel32.MouseHover, LinkLabel31.MouseHover, LinkLabel30.MouseHover, LinkLabel29.MouseHover, LinkLabel28.MouseHover,
    LinkLabel12.MouseHover, LinkLabel11.MouseHover, LinkLabel39.MouseHover, LinkLabel38.MouseHover, LinkLabel37.MouseHover, LinkLabel36.MouseHover, LinkLabel35.MouseHover,
    LinkLabel40.MouseHover, LinkLabel27.MouseHover, LinkLabel41.MouseHover
        'ラベル色
        CType(sender, LinkLabel).LinkColor = Color.FromArgb(209, 22, 112)
    End Sub
    ''' <summary>
    ''' Both link-colour handlers cover the same set of link labels: hover sets the highlight colour
    ''' and leaving sets MidnightBlue, so a label ends in MidnightBlue whatever colour the designer
    ''' gave it.
    ''' </summary>
    Private Sub LabelMouseLeave(sender As Object, e As EventArgs) Handles LinkLabel1.MouseLeave, LinkLabel9.MouseLeave, LinkLabel8.MouseLeave,
    LinkLabel7.MouseLeave, LinkLabel6.MouseLeave, LinkLabel5.MouseLeave, LinkLabel4.MouseLeave, LinkLabel3.MouseLeave, LinkLabel2.MouseLeave, LinkLabel26.MouseLeave,
    LinkLabel24.MouseLeave, LinkLabel23.MouseLeave, LinkLabel22.MouseLeave, LinkLabel21.MouseLeave, LinkLabel20.MouseLeave, LinkLabel19.MouseLeave, LinkLabel18.MouseLeave,
    LinkLabel17.MouseLeave, LinkLabel25.MouseLeave, LinkLabel16.MouseLeave, LinkLabel15.MouseLeave, LinkLabel14.MouseLeave, LinkLabel13.MouseLeave, LinkLabel10.MouseLeave,
    LinkLabel34.MouseLeave, LinkLabel33.MouseLeave, LinkLabel32.MouseLeave, LinkLabel31.MouseLeave, LinkLabel30.MouseLeave, LinkLabel29.MouseLeave, LinkLabel28.MouseLeave,
    LinkLabel12.MouseLeave, LinkLabel11.MouseLeave, LinkLabel39.MouseLeave, LinkLabel38.MouseLeave, LinkLabel37.MouseLeave, LinkLabel36.MouseLeave, LinkLabel35.MouseLeave,
    LinkLabel40.MouseLeave, LinkLabel27.MouseLeave, LinkLabel41.MouseLeave
        'ラベル色
        CType(sender, LinkLabel).LinkColor = Color.MidnightBlue
    End Sub

    ''' <summary>
    ''' Returns the length of s in Shift_JIS bytes, where ASCII characters take one byte and
    ''' Japanese full-width characters take two; for AB plus one hiragana character the result is 4.
    ''' A Nothing argument makes GetByteCount throw.
    ''' </summary>
    Private Function SearchByte(ByVal s As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(s)
    End Function

End Class
