Partial Class frmSysMenu
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(frmSysMenu))
        menuMain = New MenuStrip()
        処理会社CToolStripMenuItem = New ToolStripMenuItem()
        menuItemKaisya = New ToolStripMenuItem()
        menuItemInsKaisya = New ToolStripMenuItem()
        menuItemDelKaisya = New ToolStripMenuItem()
        その他SToolStripMenuItem = New ToolStripMenuItem()
        menuItemTanmatu = New ToolStripMenuItem()
        menuItemAutoUpdate = New ToolStripMenuItem()
        menuItemOpelog = New ToolStripMenuItem()
        帳票ToolStripMenuItem = New ToolStripMenuItem()
        売上管理帳票ToolStripMenuItem = New ToolStripMenuItem()
        ToolStrip_LU03 = New ToolStripMenuItem()
        ToolStrip_LU06 = New ToolStripMenuItem()
        ToolStrip_LU01 = New ToolStripMenuItem()
        ToolStrip_LU02 = New ToolStripMenuItem()
        ToolStripSeparator1 = New ToolStripSeparator()
        ToolStrip_LU11 = New ToolStripMenuItem()
        ToolStrip_LU14 = New ToolStripMenuItem()
        ToolStrip_LU20 = New ToolStripMenuItem()
        ToolStrip_LU21 = New ToolStripMenuItem()
        ToolStrip_LU19 = New ToolStripMenuItem()
        ToolStripSeparator2 = New ToolStripSeparator()
        ToolStrip_LU30 = New ToolStripMenuItem()
        ToolStrip_LU31 = New ToolStripMenuItem()
        ToolStrip_LU33 = New ToolStripMenuItem()
        ToolStrip_LU32 = New ToolStripMenuItem()
        ToolStripSeparator3 = New ToolStripSeparator()
        ToolStrip_LU07 = New ToolStripMenuItem()
        ToolStrip_LU08 = New ToolStripMenuItem()
        ToolStrip_LU51 = New ToolStripMenuItem()
        ToolStrip_LU41 = New ToolStripMenuItem()
        ToolStrip_LU42 = New ToolStripMenuItem()
        ToolStrip_LU61 = New ToolStripMenuItem()
        ToolStrip_LU43 = New ToolStripMenuItem()
        ToolStrip_LU52 = New ToolStripMenuItem()
        ToolStrip_LU22 = New ToolStripMenuItem()
        仕入管理帳票ToolStripMenuItem = New ToolStripMenuItem()
        ToolStrip_LS01 = New ToolStripMenuItem()
        ToolStrip_LS03 = New ToolStripMenuItem()
        ToolStrip_LS04 = New ToolStripMenuItem()
        ToolStripSeparator4 = New ToolStripSeparator()
        ToolStrip_LS11 = New ToolStripMenuItem()
        ToolStrip_LS20 = New ToolStripMenuItem()
        ToolStrip_LS21 = New ToolStripMenuItem()
        ToolStripSeparator5 = New ToolStripSeparator()
        ToolStrip_LS30 = New ToolStripMenuItem()
        ToolStrip_LS31 = New ToolStripMenuItem()
        ToolStrip_LS32 = New ToolStripMenuItem()
        ToolStripSeparator6 = New ToolStripSeparator()
        ToolStrip_LS33 = New ToolStripMenuItem()
        ToolStrip_LS34 = New ToolStripMenuItem()
        ToolStrip_F51 = New ToolStripMenuItem()
        在庫管理帳票ToolStripMenuItem = New ToolStripMenuItem()
        ToolStrip_LZ01 = New ToolStripMenuItem()
        ToolStrip_LZ62 = New ToolStripMenuItem()
        ToolStripSeparator7 = New ToolStripSeparator()
        ToolStrip_LZ11 = New ToolStripMenuItem()
        ToolStrip_LZ12 = New ToolStripMenuItem()
        ToolStrip_LZ21 = New ToolStripMenuItem()
        マニュアルToolStripMenuItem = New ToolStripMenuItem()
        ToolStripMenuItem_GyomuManual = New ToolStripMenuItem()
        ToolStripMenuItem_SousaManual = New ToolStripMenuItem()
        ToolStripMenuItem_LornefenSupport = New ToolStripMenuItem()
        ToolStripMenuItem_FAQ = New ToolStripMenuItem()
        btnEnd0 = New Button()
        stsBottom = New StatusStrip()
        stlblTanmatu = New ToolStripStatusLabel()
        bgWorker = New ComponentModel.BackgroundWorker()
        Label2 = New Label()
        pnlHead = New Panel()
        Panel2 = New Panel()
        lblCloudMsg = New Label()
        Ani_ProgressRev1 = New Ani_ProgressRev()
        pnlUri1 = New Panel()
        btnUriDoc = New Button()
        Button11 = New Button()
        Button13 = New Button()
        btnDL02 = New Button()
        Button7 = New Button()
        Button12 = New Button()
        btnD73 = New Button()
        btnDL13 = New Button()
        btnDL11 = New Button()
        Button9 = New Button()
        Button6 = New Button()
        Button127 = New Button()
        btnD71 = New Button()
        Button132 = New Button()
        Button138 = New Button()
        Button2 = New Button()
        btnLU10 = New Button()
        btnD01 = New Button()
        Button142 = New Button()
        pnlSir = New Panel()
        btnSirDoc = New Button()
        Button26 = New Button()
        Button31 = New Button()
        Button32 = New Button()
        Button33 = New Button()
        Button47 = New Button()
        btnD21 = New Button()
        pnlZaiko1 = New Panel()
        btnZaiDoc = New Button()
        Button111 = New Button()
        Button117 = New Button()
        Button57 = New Button()
        Button63 = New Button()
        pnlKaikei = New Panel()
        Button62 = New Button()
        Button69 = New Button()
        pnlMaster = New Panel()
        Button89 = New Button()
        Button82 = New Button()
        Button81 = New Button()
        Button58 = New Button()
        Button119 = New Button()
        Button10 = New Button()
        Button59 = New Button()
        Button76 = New Button()
        Button77 = New Button()
        Button78 = New Button()
        Button24 = New Button()
        Button23 = New Button()
        Button19 = New Button()
        Button18 = New Button()
        Button16 = New Button()
        Button1 = New Button()
        Button79 = New Button()
        Button80 = New Button()
        Button84 = New Button()
        Button85 = New Button()
        Button86 = New Button()
        Button87 = New Button()
        Button128 = New Button()
        tabMenu = New TabControl()
        TabPageUri = New TabPage()
        TabPageSir = New TabPage()
        TabPageZai = New TabPage()
        TabPageKai = New TabPage()
        TabPageMst = New TabPage()
        TabPageRireki = New TabPage()
        pnlRireki = New Panel()
        Button28 = New Button()
        Button29 = New Button()
        Button30 = New Button()
        Button52 = New Button()
        Button53 = New Button()
        Button54 = New Button()
        Button55 = New Button()
        Button56 = New Button()
        Button60 = New Button()
        Button61 = New Button()
        Button64 = New Button()
        Button65 = New Button()
        TabPageSys = New TabPage()
        pnlSystem = New Panel()
        Button141 = New Button()
        Button110 = New Button()
        Button8 = New Button()
        Button49 = New Button()
        Button48 = New Button()
        Button45 = New Button()
        Button38 = New Button()
        Button95 = New Button()
        Button14 = New Button()
        Button96 = New Button()
        Button129 = New Button()
        Button35 = New Button()
        Button25 = New Button()
        Button97 = New Button()
        Button98 = New Button()
        Button107 = New Button()
        Button108 = New Button()
        TabPageBtoB = New TabPage()
        Panel3 = New Panel()
        LinkLabel9 = New LinkLabel()
        Panel1 = New Panel()
        Panel5 = New Panel()
        pnlfoot = New Panel()
        pnlMenu = New Panel()
        pnlflowMenu = New FlowLayoutPanel()
        btnMenuUri = New Button()
        btnMenuSir = New Button()
        btnMenuZai = New Button()
        btnMenuKai = New Button()
        btnMenuMst = New Button()
        btnMenuRireki = New Button()
        btnMenuSys = New Button()
        btnMenuBtoB = New Button()
        Timer1 = New Timer(components)
        lblTitleOsirase = New Label()
        pnlInfo = New Panel()
        pnlInfoMain = New Panel()
        btnInfo = New Button()
        pnlDoc = New Panel()
        TabTyouhyou = New TabControl()
        TabPageTyohyoUri = New TabPage()
        LinkLabel26 = New LinkLabel()
        LinkLabel24 = New LinkLabel()
        LinkLabel23 = New LinkLabel()
        LinkLabel22 = New LinkLabel()
        LinkLabel21 = New LinkLabel()
        LinkLabel20 = New LinkLabel()
        LinkLabel19 = New LinkLabel()
        LinkLabel18 = New LinkLabel()
        LinkLabel17 = New LinkLabel()
        LinkLabel25 = New LinkLabel()
        LinkLabel16 = New LinkLabel()
        LinkLabel41 = New LinkLabel()
        LinkLabel15 = New LinkLabel()
        LinkLabel14 = New LinkLabel()
        LinkLabel13 = New LinkLabel()
        LinkLabel8 = New LinkLabel()
        LinkLabel7 = New LinkLabel()
        LinkLabel6 = New LinkLabel()
        LinkLabel5 = New LinkLabel()
        LinkLabel4 = New LinkLabel()
        LinkLabel3 = New LinkLabel()
        LinkLabel2 = New LinkLabel()
        LinkLabel1 = New LinkLabel()
        TabPageTyohyoSir = New TabPage()
        LinkLabel10 = New LinkLabel()
        LinkLabel34 = New LinkLabel()
        LinkLabel40 = New LinkLabel()
        LinkLabel27 = New LinkLabel()
        LinkLabel33 = New LinkLabel()
        LinkLabel32 = New LinkLabel()
        LinkLabel31 = New LinkLabel()
        LinkLabel30 = New LinkLabel()
        LinkLabel29 = New LinkLabel()
        LinkLabel28 = New LinkLabel()
        LinkLabel12 = New LinkLabel()
        LinkLabel11 = New LinkLabel()
        TabPageTyohyoZai = New TabPage()
        LinkLabel39 = New LinkLabel()
        LinkLabel38 = New LinkLabel()
        LinkLabel37 = New LinkLabel()
        LinkLabel36 = New LinkLabel()
        LinkLabel35 = New LinkLabel()
        TabPageTyohyoNone = New TabPage()
        lblTitleDoc = New Label()
        menuItemLicense = New ToolStripMenuItem()
        lblSelfUserID = New Label()
        menuMain.SuspendLayout()
        stsBottom.SuspendLayout()
        pnlHead.SuspendLayout()
        pnlUri1.SuspendLayout()
        pnlSir.SuspendLayout()
        pnlZaiko1.SuspendLayout()
        pnlKaikei.SuspendLayout()
        pnlMaster.SuspendLayout()
        tabMenu.SuspendLayout()
        TabPageUri.SuspendLayout()
        TabPageSir.SuspendLayout()
        TabPageZai.SuspendLayout()
        TabPageKai.SuspendLayout()
        TabPageMst.SuspendLayout()
        TabPageRireki.SuspendLayout()
        pnlRireki.SuspendLayout()
        TabPageSys.SuspendLayout()
        pnlSystem.SuspendLayout()
        TabPageBtoB.SuspendLayout()
        Panel3.SuspendLayout()
        Panel1.SuspendLayout()
        Panel5.SuspendLayout()
        pnlfoot.SuspendLayout()
        pnlMenu.SuspendLayout()
        pnlflowMenu.SuspendLayout()
        pnlInfo.SuspendLayout()
        pnlDoc.SuspendLayout()
        TabTyouhyou.SuspendLayout()
        TabPageTyohyoUri.SuspendLayout()
        TabPageTyohyoSir.SuspendLayout()
        TabPageTyohyoZai.SuspendLayout()
        SuspendLayout()
        ' 
        ' menuMain
        ' 
        menuMain.Items.AddRange(New ToolStripItem() {処理会社CToolStripMenuItem, その他SToolStripMenuItem, 帳票ToolStripMenuItem, マニュアルToolStripMenuItem})
        menuMain.Location = New Point(0, 0)
        menuMain.Name = "menuMain"
        menuMain.Size = New Size(1188, 24)
        menuMain.TabIndex = 0
        menuMain.Text = "MenuStrip1"
        ' 
        ' 処理会社CToolStripMenuItem
        ' 
        処理会社CToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {menuItemKaisya, menuItemInsKaisya, menuItemDelKaisya})
        処理会社CToolStripMenuItem.Name = "処理会社CToolStripMenuItem"
        処理会社CToolStripMenuItem.Size = New Size(82, 20)
        処理会社CToolStripMenuItem.Text = "処理会社(&C)"
        ' 
        ' menuItemKaisya
        ' 
        menuItemKaisya.Name = "menuItemKaisya"
        menuItemKaisya.Size = New Size(148, 22)
        menuItemKaisya.Text = "会社選択"
        ' 
        ' menuItemInsKaisya
        ' 
        menuItemInsKaisya.Name = "menuItemInsKaisya"
        menuItemInsKaisya.Size = New Size(148, 22)
        menuItemInsKaisya.Text = "会社データ追加"
        ' 
        ' menuItemDelKaisya
        ' 
        menuItemDelKaisya.Name = "menuItemDelKaisya"
        menuItemDelKaisya.Size = New Size(148, 22)
        menuItemDelKaisya.Text = "会社データ削除"
        ' 
        ' その他SToolStripMenuItem
        ' 
        その他SToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {menuItemTanmatu, menuItemAutoUpdate, menuItemOpelog, menuItemLicense})
        その他SToolStripMenuItem.Name = "その他SToolStripMenuItem"
        その他SToolStripMenuItem.Size = New Size(64, 20)
        その他SToolStripMenuItem.Text = "その他(&S)"
        ' 
        ' menuItemTanmatu
        ' 
        menuItemTanmatu.Name = "menuItemTanmatu"
        menuItemTanmatu.Size = New Size(180, 22)
        menuItemTanmatu.Text = "端末稼動状況(&T)"
        ' 
        ' menuItemAutoUpdate
        ' 
        menuItemAutoUpdate.Name = "menuItemAutoUpdate"
        menuItemAutoUpdate.Size = New Size(180, 22)
        menuItemAutoUpdate.Text = "自動更新設定(&J)"
        ' 
        ' menuItemOpelog
        ' 
        menuItemOpelog.Name = "menuItemOpelog"
        menuItemOpelog.Size = New Size(180, 22)
        menuItemOpelog.Text = "操作ログ"
        ' 
        ' 帳票ToolStripMenuItem
        ' 
        帳票ToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {売上管理帳票ToolStripMenuItem, 仕入管理帳票ToolStripMenuItem, 在庫管理帳票ToolStripMenuItem})
        帳票ToolStripMenuItem.Name = "帳票ToolStripMenuItem"
        帳票ToolStripMenuItem.Size = New Size(55, 20)
        帳票ToolStripMenuItem.Text = "帳　票"
        ' 
        ' 売上管理帳票ToolStripMenuItem
        ' 
        売上管理帳票ToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {ToolStrip_LU03, ToolStrip_LU06, ToolStrip_LU01, ToolStrip_LU02, ToolStripSeparator1, ToolStrip_LU11, ToolStrip_LU14, ToolStrip_LU20, ToolStrip_LU21, ToolStrip_LU19, ToolStripSeparator2, ToolStrip_LU30, ToolStrip_LU31, ToolStrip_LU33, ToolStrip_LU32, ToolStripSeparator3, ToolStrip_LU07, ToolStrip_LU08, ToolStrip_LU51, ToolStrip_LU41, ToolStrip_LU42, ToolStrip_LU61, ToolStrip_LU43, ToolStrip_LU52, ToolStrip_LU22})
        売上管理帳票ToolStripMenuItem.Name = "売上管理帳票ToolStripMenuItem"
        売上管理帳票ToolStripMenuItem.Size = New Size(146, 22)
        売上管理帳票ToolStripMenuItem.Text = "売上管理帳票"
        ' 
        ' ToolStrip_LU03
        ' 
        ToolStrip_LU03.Name = "ToolStrip_LU03"
        ToolStrip_LU03.Size = New Size(212, 22)
        ToolStrip_LU03.Tag = "LU03"
        ToolStrip_LU03.Text = "見積明細表"
        ' 
        ' ToolStrip_LU06
        ' 
        ToolStrip_LU06.Name = "ToolStrip_LU06"
        ToolStrip_LU06.Size = New Size(212, 22)
        ToolStrip_LU06.Tag = "LU06"
        ToolStrip_LU06.Text = "受注明細表"
        ' 
        ' ToolStrip_LU01
        ' 
        ToolStrip_LU01.Name = "ToolStrip_LU01"
        ToolStrip_LU01.Size = New Size(212, 22)
        ToolStrip_LU01.Tag = "LU01"
        ToolStrip_LU01.Text = "売上明細表"
        ' 
        ' ToolStrip_LU02
        ' 
        ToolStrip_LU02.Name = "ToolStrip_LU02"
        ToolStrip_LU02.Size = New Size(212, 22)
        ToolStrip_LU02.Tag = "LU02"
        ToolStrip_LU02.Text = "入金明細表"
        ' 
        ' ToolStripSeparator1
        ' 
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(209, 6)
        ' 
        ' ToolStrip_LU11
        ' 
        ToolStrip_LU11.Name = "ToolStrip_LU11"
        ToolStrip_LU11.Size = New Size(212, 22)
        ToolStrip_LU11.Tag = "LU11"
        ToolStrip_LU11.Text = "請求一覧表"
        ' 
        ' ToolStrip_LU14
        ' 
        ToolStrip_LU14.Name = "ToolStrip_LU14"
        ToolStrip_LU14.Size = New Size(212, 22)
        ToolStrip_LU14.Tag = "LU14"
        ToolStrip_LU14.Text = "請求推移表"
        ' 
        ' ToolStrip_LU20
        ' 
        ToolStrip_LU20.Name = "ToolStrip_LU20"
        ToolStrip_LU20.Size = New Size(212, 22)
        ToolStrip_LU20.Tag = "LU20"
        ToolStrip_LU20.Text = "回収予定表"
        ' 
        ' ToolStrip_LU21
        ' 
        ToolStrip_LU21.Name = "ToolStrip_LU21"
        ToolStrip_LU21.Size = New Size(212, 22)
        ToolStrip_LU21.Tag = "LU21"
        ToolStrip_LU21.Text = "回収状況一覧表"
        ' 
        ' ToolStrip_LU19
        ' 
        ToolStrip_LU19.Name = "ToolStrip_LU19"
        ToolStrip_LU19.Size = New Size(212, 22)
        ToolStrip_LU19.Tag = "LU19"
        ToolStrip_LU19.Text = "担当者別回収予定・実績表"
        ' 
        ' ToolStripSeparator2
        ' 
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        ToolStripSeparator2.Size = New Size(209, 6)
        ' 
        ' ToolStrip_LU30
        ' 
        ToolStrip_LU30.Name = "ToolStrip_LU30"
        ToolStrip_LU30.Size = New Size(212, 22)
        ToolStrip_LU30.Tag = "LU30"
        ToolStrip_LU30.Text = "売掛残高一覧表"
        ' 
        ' ToolStrip_LU31
        ' 
        ToolStrip_LU31.Name = "ToolStrip_LU31"
        ToolStrip_LU31.Size = New Size(212, 22)
        ToolStrip_LU31.Tag = "LU31"
        ToolStrip_LU31.Text = "得意先元帳"
        ' 
        ' ToolStrip_LU33
        ' 
        ToolStrip_LU33.Name = "ToolStrip_LU33"
        ToolStrip_LU33.Size = New Size(212, 22)
        ToolStrip_LU33.Tag = "LU33"
        ToolStrip_LU33.Text = "月次元帳"
        ' 
        ' ToolStrip_LU32
        ' 
        ToolStrip_LU32.Name = "ToolStrip_LU32"
        ToolStrip_LU32.Size = New Size(212, 22)
        ToolStrip_LU32.Tag = "LU32"
        ToolStrip_LU32.Text = "前受残高一覧表"
        ' 
        ' ToolStripSeparator3
        ' 
        ToolStripSeparator3.Name = "ToolStripSeparator3"
        ToolStripSeparator3.Size = New Size(209, 6)
        ' 
        ' ToolStrip_LU07
        ' 
        ToolStrip_LU07.Name = "ToolStrip_LU07"
        ToolStrip_LU07.Size = New Size(212, 22)
        ToolStrip_LU07.Tag = "LU07"
        ToolStrip_LU07.Text = "日計表"
        ' 
        ' ToolStrip_LU08
        ' 
        ToolStrip_LU08.Name = "ToolStrip_LU08"
        ToolStrip_LU08.Size = New Size(212, 22)
        ToolStrip_LU08.Tag = "LU08"
        ToolStrip_LU08.Text = "売上入金日計表"
        ' 
        ' ToolStrip_LU51
        ' 
        ToolStrip_LU51.Name = "ToolStrip_LU51"
        ToolStrip_LU51.Size = New Size(212, 22)
        ToolStrip_LU51.Tag = "LU51"
        ToolStrip_LU51.Text = "受注No別原価表"
        ' 
        ' ToolStrip_LU41
        ' 
        ToolStrip_LU41.Name = "ToolStrip_LU41"
        ToolStrip_LU41.Size = New Size(212, 22)
        ToolStrip_LU41.Tag = "LU41"
        ToolStrip_LU41.Text = "売上分析表"
        ' 
        ' ToolStrip_LU42
        ' 
        ToolStrip_LU42.Name = "ToolStrip_LU42"
        ToolStrip_LU42.Size = New Size(212, 22)
        ToolStrip_LU42.Tag = "LU42"
        ToolStrip_LU42.Text = "合計集計表"
        ' 
        ' ToolStrip_LU61
        ' 
        ToolStrip_LU61.Name = "ToolStrip_LU61"
        ToolStrip_LU61.Size = New Size(212, 22)
        ToolStrip_LU61.Tag = "LU61"
        ToolStrip_LU61.Text = "概況書"
        ' 
        ' ToolStrip_LU43
        ' 
        ToolStrip_LU43.Name = "ToolStrip_LU43"
        ToolStrip_LU43.Size = New Size(212, 22)
        ToolStrip_LU43.Tag = "LU43"
        ToolStrip_LU43.Text = "売上実績表"
        ' 
        ' ToolStrip_LU52
        ' 
        ToolStrip_LU52.Name = "ToolStrip_LU52"
        ToolStrip_LU52.Size = New Size(212, 22)
        ToolStrip_LU52.Tag = "LU52"
        ToolStrip_LU52.Text = "与信管理表"
        ' 
        ' ToolStrip_LU22
        ' 
        ToolStrip_LU22.Name = "ToolStrip_LU22"
        ToolStrip_LU22.Size = New Size(212, 22)
        ToolStrip_LU22.Tag = "LU22"
        ToolStrip_LU22.Text = "残高確認書"
        ' 
        ' 仕入管理帳票ToolStripMenuItem
        ' 
        仕入管理帳票ToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {ToolStrip_LS01, ToolStrip_LS03, ToolStrip_LS04, ToolStripSeparator4, ToolStrip_LS11, ToolStrip_LS20, ToolStrip_LS21, ToolStripSeparator5, ToolStrip_LS30, ToolStrip_LS31, ToolStrip_LS32, ToolStripSeparator6, ToolStrip_LS33, ToolStrip_LS34, ToolStrip_F51})
        仕入管理帳票ToolStripMenuItem.Name = "仕入管理帳票ToolStripMenuItem"
        仕入管理帳票ToolStripMenuItem.Size = New Size(146, 22)
        仕入管理帳票ToolStripMenuItem.Text = "仕入管理帳票"
        ' 
        ' ToolStrip_LS01
        ' 
        ToolStrip_LS01.Name = "ToolStrip_LS01"
        ToolStrip_LS01.Size = New Size(158, 22)
        ToolStrip_LS01.Tag = "LS01"
        ToolStrip_LS01.Text = "発注明細表"
        ' 
        ' ToolStrip_LS03
        ' 
        ToolStrip_LS03.Name = "ToolStrip_LS03"
        ToolStrip_LS03.Size = New Size(158, 22)
        ToolStrip_LS03.Tag = "LS03"
        ToolStrip_LS03.Text = "仕入明細表"
        ' 
        ' ToolStrip_LS04
        ' 
        ToolStrip_LS04.Name = "ToolStrip_LS04"
        ToolStrip_LS04.Size = New Size(158, 22)
        ToolStrip_LS04.Tag = "LS04"
        ToolStrip_LS04.Text = "支払明細表"
        ' 
        ' ToolStripSeparator4
        ' 
        ToolStripSeparator4.Name = "ToolStripSeparator4"
        ToolStripSeparator4.Size = New Size(155, 6)
        ' 
        ' ToolStrip_LS11
        ' 
        ToolStrip_LS11.Name = "ToolStrip_LS11"
        ToolStrip_LS11.Size = New Size(158, 22)
        ToolStrip_LS11.Tag = "LS11"
        ToolStrip_LS11.Text = "支払一覧表"
        ' 
        ' ToolStrip_LS20
        ' 
        ToolStrip_LS20.Name = "ToolStrip_LS20"
        ToolStrip_LS20.Size = New Size(158, 22)
        ToolStrip_LS20.Tag = "LS20"
        ToolStrip_LS20.Text = "支払予定表"
        ' 
        ' ToolStrip_LS21
        ' 
        ToolStrip_LS21.Name = "ToolStrip_LS21"
        ToolStrip_LS21.Size = New Size(158, 22)
        ToolStrip_LS21.Tag = "LS21"
        ToolStrip_LS21.Text = "支払状況一覧表"
        ' 
        ' ToolStripSeparator5
        ' 
        ToolStripSeparator5.Name = "ToolStripSeparator5"
        ToolStripSeparator5.Size = New Size(155, 6)
        ' 
        ' ToolStrip_LS30
        ' 
        ToolStrip_LS30.Name = "ToolStrip_LS30"
        ToolStrip_LS30.Size = New Size(158, 22)
        ToolStrip_LS30.Tag = "LS30"
        ToolStrip_LS30.Text = "買掛残高一覧表"
        ' 
        ' ToolStrip_LS31
        ' 
        ToolStrip_LS31.Name = "ToolStrip_LS31"
        ToolStrip_LS31.Size = New Size(158, 22)
        ToolStrip_LS31.Tag = "LS31"
        ToolStrip_LS31.Text = "仕入先元帳"
        ' 
        ' ToolStrip_LS32
        ' 
        ToolStrip_LS32.Name = "ToolStrip_LS32"
        ToolStrip_LS32.Size = New Size(158, 22)
        ToolStrip_LS32.Tag = "LS32"
        ToolStrip_LS32.Text = "前払残高一覧表"
        ' 
        ' ToolStripSeparator6
        ' 
        ToolStripSeparator6.Name = "ToolStripSeparator6"
        ToolStripSeparator6.Size = New Size(155, 6)
        ' 
        ' ToolStrip_LS33
        ' 
        ToolStrip_LS33.Name = "ToolStrip_LS33"
        ToolStrip_LS33.Size = New Size(158, 22)
        ToolStrip_LS33.Tag = "LS33"
        ToolStrip_LS33.Text = "未払残高一覧表"
        ' 
        ' ToolStrip_LS34
        ' 
        ToolStrip_LS34.Name = "ToolStrip_LS34"
        ToolStrip_LS34.Size = New Size(158, 22)
        ToolStrip_LS34.Tag = "LS34"
        ToolStrip_LS34.Text = "未払金元帳"
        ' 
        ' ToolStrip_F51
        ' 
        ToolStrip_F51.Name = "ToolStrip_F51"
        ToolStrip_F51.Size = New Size(158, 22)
        ToolStrip_F51.Tag = "F51"
        ToolStrip_F51.Text = "FBデータ作成"
        ' 
        ' 在庫管理帳票ToolStripMenuItem
        ' 
        在庫管理帳票ToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {ToolStrip_LZ01, ToolStrip_LZ62, ToolStripSeparator7, ToolStrip_LZ11, ToolStrip_LZ12, ToolStrip_LZ21})
        在庫管理帳票ToolStripMenuItem.Name = "在庫管理帳票ToolStripMenuItem"
        在庫管理帳票ToolStripMenuItem.Size = New Size(146, 22)
        在庫管理帳票ToolStripMenuItem.Text = "在庫管理帳票"
        ' 
        ' ToolStrip_LZ01
        ' 
        ToolStrip_LZ01.Name = "ToolStrip_LZ01"
        ToolStrip_LZ01.Size = New Size(158, 22)
        ToolStrip_LZ01.Tag = "LZ01"
        ToolStrip_LZ01.Text = "入出庫明細表"
        ' 
        ' ToolStrip_LZ62
        ' 
        ToolStrip_LZ62.Name = "ToolStrip_LZ62"
        ToolStrip_LZ62.Size = New Size(158, 22)
        ToolStrip_LZ62.Tag = "LZ62"
        ToolStrip_LZ62.Text = "生産明細表"
        ' 
        ' ToolStripSeparator7
        ' 
        ToolStripSeparator7.Name = "ToolStripSeparator7"
        ToolStripSeparator7.Size = New Size(155, 6)
        ' 
        ' ToolStrip_LZ11
        ' 
        ToolStrip_LZ11.Name = "ToolStrip_LZ11"
        ToolStrip_LZ11.Size = New Size(158, 22)
        ToolStrip_LZ11.Tag = "LZ11"
        ToolStrip_LZ11.Text = "商品在庫一覧表"
        ' 
        ' ToolStrip_LZ12
        ' 
        ToolStrip_LZ12.Name = "ToolStrip_LZ12"
        ToolStrip_LZ12.Size = New Size(158, 22)
        ToolStrip_LZ12.Tag = "LZ12"
        ToolStrip_LZ12.Text = "商品台帳"
        ' 
        ' ToolStrip_LZ21
        ' 
        ToolStrip_LZ21.Name = "ToolStrip_LZ21"
        ToolStrip_LZ21.Size = New Size(158, 22)
        ToolStrip_LZ21.Tag = "LZ21"
        ToolStrip_LZ21.Text = "商品損益一覧表"
        ' 
        ' マニュアルToolStripMenuItem
        ' 
        マニュアルToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {ToolStripMenuItem_GyomuManual, ToolStripMenuItem_SousaManual, ToolStripMenuItem_LornefenSupport, ToolStripMenuItem_FAQ})
        マニュアルToolStripMenuItem.Name = "マニュアルToolStripMenuItem"
        マニュアルToolStripMenuItem.Size = New Size(63, 20)
        マニュアルToolStripMenuItem.Text = "マニュアル"
        ' 
        ' ToolStripMenuItem_GyomuManual
        ' 
        ToolStripMenuItem_GyomuManual.Name = "ToolStripMenuItem_GyomuManual"
        ToolStripMenuItem_GyomuManual.Size = New Size(180, 22)
        ToolStripMenuItem_GyomuManual.Text = "業務マニュアル"
        ' 
        ' ToolStripMenuItem_SousaManual
        ' 
        ToolStripMenuItem_SousaManual.Name = "ToolStripMenuItem_SousaManual"
        ToolStripMenuItem_SousaManual.Size = New Size(180, 22)
        ToolStripMenuItem_SousaManual.Text = "操作マニュアル"
        ' 
        ' ToolStripMenuItem_LornefenSupport
        ' 
        ToolStripMenuItem_LornefenSupport.Name = "ToolStripMenuItem_LornefenSupport"
        ToolStripMenuItem_LornefenSupport.Size = New Size(180, 22)
        ToolStripMenuItem_LornefenSupport.Text = "リモート保守ソフト"
        ' 
        ' ToolStripMenuItem_FAQ
        ' 
        ToolStripMenuItem_FAQ.Name = "ToolStripMenuItem_FAQ"
        ToolStripMenuItem_FAQ.Size = New Size(180, 22)
        ToolStripMenuItem_FAQ.Text = "FAQ検索"
        ' 
        ' btnEnd0
        ' 
        btnEnd0.BackColor = Color.SteelBlue
        btnEnd0.DialogResult = DialogResult.Cancel
        btnEnd0.FlatStyle = FlatStyle.Flat
        btnEnd0.Font = New Font("Meiryo UI", 18F)
        btnEnd0.ForeColor = Color.White
        btnEnd0.Location = New Point(404, 3)
        btnEnd0.Name = "btnEnd0"
        btnEnd0.Size = New Size(152, 40)
        btnEnd0.TabIndex = 2
        btnEnd0.Text = "終 了"
        btnEnd0.UseVisualStyleBackColor = False
        ' 
        ' stsBottom
        ' 
        stsBottom.BackColor = Color.LightSlateGray
        stsBottom.Items.AddRange(New ToolStripItem() {stlblTanmatu})
        stsBottom.Location = New Point(0, 498)
        stsBottom.Name = "stsBottom"
        stsBottom.Size = New Size(1188, 22)
        stsBottom.SizingGrip = False
        stsBottom.TabIndex = 29
        stsBottom.Text = "StatusStrip1"
        ' 
        ' stlblTanmatu
        ' 
        stlblTanmatu.ForeColor = Color.White
        stlblTanmatu.Name = "stlblTanmatu"
        stlblTanmatu.Size = New Size(142, 17)
        stlblTanmatu.Text = "ﾛｰｶﾙﾏｼｰﾝ名 :   /  IPｱﾄﾞﾚｽ : "
        ' 
        ' Label2
        ' 
        Label2.BackColor = Color.SteelBlue
        Label2.Font = New Font("Meiryo UI", 21.75F)
        Label2.ForeColor = Color.White
        Label2.Location = New Point(0, 0)
        Label2.Name = "Label2"
        Label2.Size = New Size(307, 40)
        Label2.TabIndex = 31
        Label2.Text = C_MSGBOX_PK_TITLE
        Label2.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' pnlHead
        ' 
        pnlHead.Controls.Add(lblSelfUserID)
        pnlHead.Controls.Add(Panel2)
        pnlHead.Controls.Add(lblCloudMsg)
        pnlHead.Controls.Add(Ani_ProgressRev1)
        pnlHead.Controls.Add(Label2)
        pnlHead.Dock = DockStyle.Top
        pnlHead.Location = New Point(0, 0)
        pnlHead.Name = "pnlHead"
        pnlHead.Size = New Size(692, 40)
        pnlHead.TabIndex = 32
        ' 
        ' Panel2
        ' 
        Panel2.AutoScroll = True
        Panel2.Location = New Point(781, 20)
        Panel2.Name = "Panel2"
        Panel2.Size = New Size(234, 480)
        Panel2.TabIndex = 37
        ' 
        ' lblCloudMsg
        ' 
        lblCloudMsg.ForeColor = Color.FromArgb(CByte(0), CByte(0), CByte(192))
        lblCloudMsg.Location = New Point(401, 3)
        lblCloudMsg.Name = "lblCloudMsg"
        lblCloudMsg.Size = New Size(282, 37)
        lblCloudMsg.TabIndex = 43
        lblCloudMsg.Text = "当システムは期間限定の評価版です。" & vbCrLf & "入力データはクラウド上に保存されおり、" & vbCrLf & "毎月第１営業日に初期化される場合があります。"
        ' 
        ' Ani_ProgressRev1
        ' 
        Ani_ProgressRev1.BackColor = Color.Transparent
        Ani_ProgressRev1.Font = New Font("ＭＳ ゴシック", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        Ani_ProgressRev1.Location = New Point(313, 19)
        Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Ani_ProgressRev1.Size = New Size(82, 15)
        Ani_ProgressRev1.StepInterval = 100
        Ani_ProgressRev1.TabIndex = 30
        Ani_ProgressRev1.TopDotColor = Color.OrangeRed
        Ani_ProgressRev1.Visible = False
        ' 
        ' pnlUri1
        ' 
        pnlUri1.BackColor = Color.FromArgb(CByte(240), CByte(245), CByte(240))
        pnlUri1.Controls.Add(btnUriDoc)
        pnlUri1.Controls.Add(Button11)
        pnlUri1.Controls.Add(Button13)
        pnlUri1.Controls.Add(btnDL02)
        pnlUri1.Controls.Add(Button7)
        pnlUri1.Controls.Add(Button12)
        pnlUri1.Controls.Add(btnD73)
        pnlUri1.Controls.Add(btnDL13)
        pnlUri1.Controls.Add(btnDL11)
        pnlUri1.Controls.Add(Button9)
        pnlUri1.Controls.Add(Button6)
        pnlUri1.Controls.Add(Button127)
        pnlUri1.Controls.Add(btnD71)
        pnlUri1.Controls.Add(Button132)
        pnlUri1.Controls.Add(Button138)
        pnlUri1.Controls.Add(Button2)
        pnlUri1.Controls.Add(btnLU10)
        pnlUri1.Controls.Add(btnD01)
        pnlUri1.Dock = DockStyle.Fill
        pnlUri1.Location = New Point(0, 0)
        pnlUri1.Name = "pnlUri1"
        pnlUri1.Size = New Size(557, 347)
        pnlUri1.TabIndex = 33
        ' 
        ' btnUriDoc
        ' 
        btnUriDoc.BackColor = Color.White
        btnUriDoc.FlatAppearance.BorderColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        btnUriDoc.FlatAppearance.BorderSize = 5
        btnUriDoc.FlatAppearance.MouseOverBackColor = Color.FromArgb(CByte(170), CByte(224), CByte(214))
        btnUriDoc.FlatStyle = FlatStyle.Flat
        btnUriDoc.Font = New Font("Meiryo UI", 18F)
        btnUriDoc.ForeColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        btnUriDoc.Location = New Point(219, 192)
        btnUriDoc.Name = "btnUriDoc"
        btnUriDoc.Size = New Size(334, 84)
        btnUriDoc.TabIndex = 14
        btnUriDoc.Text = "管理帳票　》"
        btnUriDoc.UseVisualStyleBackColor = False
        ' 
        ' Button11
        ' 
        Button11.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button11.FlatStyle = FlatStyle.Flat
        Button11.Font = New Font("Meiryo UI", 11F)
        Button11.ForeColor = Color.White
        Button11.Location = New Point(3, 284)
        Button11.Name = "Button11"
        Button11.Size = New Size(102, 48)
        Button11.TabIndex = 15
        Button11.Tag = "DL41"
        Button11.Text = "海外文書" & vbCrLf & "（見積）"
        Button11.UseVisualStyleBackColor = False
        ' 
        ' Button13
        ' 
        Button13.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button13.FlatStyle = FlatStyle.Flat
        Button13.Font = New Font("Meiryo UI", 11F)
        Button13.ForeColor = Color.White
        Button13.Location = New Point(219, 284)
        Button13.Name = "Button13"
        Button13.Size = New Size(102, 48)
        Button13.TabIndex = 17
        Button13.Tag = "DL43"
        Button13.Text = "海外文書" & vbCrLf & "（売上）"
        Button13.UseVisualStyleBackColor = False
        ' 
        ' btnDL02
        ' 
        btnDL02.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        btnDL02.FlatAppearance.BorderSize = 4
        btnDL02.FlatStyle = FlatStyle.Flat
        btnDL02.Font = New Font("Meiryo UI", 11.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        btnDL02.ForeColor = Color.White
        btnDL02.Location = New Point(107, 136)
        btnDL02.Name = "btnDL02"
        btnDL02.Size = New Size(104, 48)
        btnDL02.TabIndex = 3
        btnDL02.Tag = "DL02"
        btnDL02.Text = "出荷指示書"
        btnDL02.UseVisualStyleBackColor = False
        ' 
        ' Button7
        ' 
        Button7.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button7.FlatAppearance.BorderSize = 4
        Button7.FlatStyle = FlatStyle.Flat
        Button7.Font = New Font("Meiryo UI", 12F)
        Button7.ForeColor = Color.White
        Button7.Location = New Point(107, 42)
        Button7.Name = "Button7"
        Button7.Size = New Size(104, 48)
        Button7.TabIndex = 1
        Button7.Tag = "DL01"
        Button7.Text = "見積書"
        Button7.UseVisualStyleBackColor = False
        ' 
        ' Button12
        ' 
        Button12.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button12.FlatStyle = FlatStyle.Flat
        Button12.Font = New Font("Meiryo UI", 11F)
        Button12.ForeColor = Color.White
        Button12.Location = New Point(108, 284)
        Button12.Name = "Button12"
        Button12.Size = New Size(102, 48)
        Button12.TabIndex = 16
        Button12.Tag = "DL42"
        Button12.Text = "海外文書" & vbCrLf & "（受注）"
        Button12.UseVisualStyleBackColor = False
        ' 
        ' btnD73
        ' 
        btnD73.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        btnD73.FlatAppearance.BorderSize = 4
        btnD73.FlatStyle = FlatStyle.Flat
        btnD73.Font = New Font("Meiryo UI", 11.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        btnD73.ForeColor = Color.White
        btnD73.Location = New Point(324, 94)
        btnD73.Name = "btnD73"
        btnD73.Size = New Size(104, 61)
        btnD73.TabIndex = 10
        btnD73.Tag = "D73"
        btnD73.Text = "FB入金ｲﾝﾎﾟｰﾄ"
        btnD73.UseVisualStyleBackColor = False
        ' 
        ' btnDL13
        ' 
        btnDL13.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        btnDL13.FlatAppearance.BorderSize = 4
        btnDL13.FlatStyle = FlatStyle.Flat
        btnDL13.Font = New Font("Meiryo UI", 12F)
        btnDL13.ForeColor = Color.White
        btnDL13.Location = New Point(324, 148)
        btnDL13.Name = "btnDL13"
        btnDL13.Size = New Size(104, 36)
        btnDL13.TabIndex = 11
        btnDL13.Tag = "DL13"
        btnDL13.Text = "領収書"
        btnDL13.UseVisualStyleBackColor = False
        ' 
        ' btnDL11
        ' 
        btnDL11.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        btnDL11.FlatAppearance.BorderSize = 4
        btnDL11.FlatStyle = FlatStyle.Flat
        btnDL11.Font = New Font("Meiryo UI", 12F)
        btnDL11.ForeColor = Color.White
        btnDL11.Location = New Point(107, 231)
        btnDL11.Name = "btnDL11"
        btnDL11.Size = New Size(104, 48)
        btnDL11.TabIndex = 5
        btnDL11.Tag = "DL11"
        btnDL11.Text = "納品書"
        btnDL11.UseVisualStyleBackColor = False
        ' 
        ' Button9
        ' 
        Button9.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button9.FlatAppearance.BorderSize = 4
        Button9.FlatStyle = FlatStyle.Flat
        Button9.Font = New Font("Meiryo UI", 12F)
        Button9.ForeColor = Color.White
        Button9.Location = New Point(324, 43)
        Button9.Name = "Button9"
        Button9.Size = New Size(104, 48)
        Button9.TabIndex = 7
        Button9.Tag = "DL18"
        Button9.Text = "請求書"
        Button9.UseVisualStyleBackColor = False
        ' 
        ' Button6
        ' 
        Button6.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button6.FlatStyle = FlatStyle.Flat
        Button6.Font = New Font("Meiryo UI", 12F)
        Button6.ForeColor = Color.White
        Button6.Location = New Point(435, 97)
        Button6.Name = "Button6"
        Button6.Size = New Size(117, 39)
        Button6.TabIndex = 12
        Button6.Tag = "D72"
        Button6.Text = "入金振替"
        Button6.UseVisualStyleBackColor = False
        ' 
        ' Button127
        ' 
        Button127.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button127.FlatStyle = FlatStyle.Flat
        Button127.Font = New Font("Meiryo UI", 12F)
        Button127.ForeColor = Color.White
        Button127.Location = New Point(435, 4)
        Button127.Name = "Button127"
        Button127.Size = New Size(117, 84)
        Button127.TabIndex = 8
        Button127.Tag = "LU13"
        Button127.Text = "請求確定"
        Button127.UseVisualStyleBackColor = False
        ' 
        ' btnD71
        ' 
        btnD71.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        btnD71.FlatStyle = FlatStyle.Flat
        btnD71.Font = New Font("Meiryo UI", 18F)
        btnD71.ForeColor = Color.White
        btnD71.Location = New Point(219, 97)
        btnD71.Name = "btnD71"
        btnD71.Size = New Size(112, 84)
        btnD71.TabIndex = 9
        btnD71.Tag = "D71"
        btnD71.Text = "入金" & vbCrLf & "入力"
        btnD71.TextAlign = ContentAlignment.TopLeft
        btnD71.UseVisualStyleBackColor = False
        ' 
        ' Button132
        ' 
        Button132.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button132.FlatStyle = FlatStyle.Flat
        Button132.Font = New Font("Meiryo UI", 12F)
        Button132.ForeColor = Color.White
        Button132.Location = New Point(435, 142)
        Button132.Name = "Button132"
        Button132.Size = New Size(117, 39)
        Button132.TabIndex = 13
        Button132.Tag = "D16"
        Button132.Text = "個別消込"
        Button132.UseVisualStyleBackColor = False
        ' 
        ' Button138
        ' 
        Button138.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button138.FlatStyle = FlatStyle.Flat
        Button138.Font = New Font("Meiryo UI", 18F)
        Button138.ForeColor = Color.White
        Button138.Location = New Point(2, 97)
        Button138.Name = "Button138"
        Button138.Size = New Size(206, 84)
        Button138.TabIndex = 2
        Button138.Tag = "D06"
        Button138.Text = "受注" & vbCrLf & "入力"
        Button138.TextAlign = ContentAlignment.TopLeft
        Button138.UseVisualStyleBackColor = False
        ' 
        ' Button2
        ' 
        Button2.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button2.FlatStyle = FlatStyle.Flat
        Button2.Font = New Font("Meiryo UI", 18F)
        Button2.ForeColor = Color.White
        Button2.Location = New Point(2, 192)
        Button2.Name = "Button2"
        Button2.Size = New Size(206, 84)
        Button2.TabIndex = 4
        Button2.Tag = "D11"
        Button2.Text = "売上" & vbCrLf & "入力"
        Button2.TextAlign = ContentAlignment.TopLeft
        Button2.UseVisualStyleBackColor = False
        ' 
        ' btnLU10
        ' 
        btnLU10.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        btnLU10.FlatStyle = FlatStyle.Flat
        btnLU10.Font = New Font("Meiryo UI", 18F)
        btnLU10.ForeColor = Color.White
        btnLU10.Location = New Point(219, 4)
        btnLU10.Name = "btnLU10"
        btnLU10.Size = New Size(206, 84)
        btnLU10.TabIndex = 6
        btnLU10.Tag = "LU10"
        btnLU10.Text = "請求" & vbCrLf & "締切"
        btnLU10.TextAlign = ContentAlignment.TopLeft
        btnLU10.UseVisualStyleBackColor = False
        ' 
        ' btnD01
        ' 
        btnD01.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        btnD01.FlatStyle = FlatStyle.Flat
        btnD01.Font = New Font("Meiryo UI", 18F)
        btnD01.ForeColor = Color.White
        btnD01.Location = New Point(2, 3)
        btnD01.Name = "btnD01"
        btnD01.Size = New Size(206, 84)
        btnD01.TabIndex = 0
        btnD01.Tag = "D01"
        btnD01.Text = "見積" & vbCrLf & "入力"
        btnD01.TextAlign = ContentAlignment.TopLeft
        btnD01.UseVisualStyleBackColor = False
        ' 
        ' Button142
        ' 
        Button142.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button142.FlatStyle = FlatStyle.Flat
        Button142.Font = New Font("Meiryo UI", 18F)
        Button142.ForeColor = Color.White
        Button142.Location = New Point(2, 3)
        Button142.Name = "Button142"
        Button142.Size = New Size(206, 84)
        Button142.TabIndex = 45
        Button142.Tag = C_PGID_BtoB_JYU_INP
        Button142.Text = "BtoB受注" & vbCrLf & "インポート"
        Button142.TextAlign = ContentAlignment.TopLeft
        Button142.UseVisualStyleBackColor = False
        ' 
        ' pnlSir
        ' 
        pnlSir.BackColor = Color.FromArgb(CByte(240), CByte(245), CByte(240))
        pnlSir.Controls.Add(btnSirDoc)
        pnlSir.Controls.Add(Button26)
        pnlSir.Controls.Add(Button31)
        pnlSir.Controls.Add(Button32)
        pnlSir.Controls.Add(Button33)
        pnlSir.Controls.Add(Button47)
        pnlSir.Controls.Add(btnD21)
        pnlSir.Dock = DockStyle.Fill
        pnlSir.Location = New Point(0, 0)
        pnlSir.Name = "pnlSir"
        pnlSir.Size = New Size(557, 347)
        pnlSir.TabIndex = 33
        ' 
        ' btnSirDoc
        ' 
        btnSirDoc.BackColor = Color.White
        btnSirDoc.FlatAppearance.BorderColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        btnSirDoc.FlatAppearance.BorderSize = 5
        btnSirDoc.FlatAppearance.MouseOverBackColor = Color.FromArgb(CByte(170), CByte(224), CByte(214))
        btnSirDoc.FlatStyle = FlatStyle.Flat
        btnSirDoc.Font = New Font("Meiryo UI", 18F)
        btnSirDoc.ForeColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        btnSirDoc.Location = New Point(219, 192)
        btnSirDoc.Name = "btnSirDoc"
        btnSirDoc.Size = New Size(334, 84)
        btnSirDoc.TabIndex = 6
        btnSirDoc.Text = "管理帳票　》"
        btnSirDoc.UseVisualStyleBackColor = False
        ' 
        ' Button26
        ' 
        Button26.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button26.FlatStyle = FlatStyle.Flat
        Button26.Font = New Font("Meiryo UI", 11F)
        Button26.ForeColor = Color.White
        Button26.Location = New Point(2, 192)
        Button26.Name = "Button26"
        Button26.Size = New Size(102, 48)
        Button26.TabIndex = 3
        Button26.Tag = "DL46"
        Button26.Text = "海外文書" & vbCrLf & "（発注）"
        Button26.UseVisualStyleBackColor = False
        ' 
        ' Button31
        ' 
        Button31.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button31.FlatStyle = FlatStyle.Flat
        Button31.Font = New Font("Meiryo UI", 18F)
        Button31.ForeColor = Color.White
        Button31.Location = New Point(219, 97)
        Button31.Name = "Button31"
        Button31.Size = New Size(206, 84)
        Button31.TabIndex = 5
        Button31.Tag = "D81"
        Button31.Text = "支払" & vbCrLf & "入力"
        Button31.TextAlign = ContentAlignment.TopLeft
        Button31.UseVisualStyleBackColor = False
        ' 
        ' Button32
        ' 
        Button32.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button32.FlatStyle = FlatStyle.Flat
        Button32.Font = New Font("Meiryo UI", 18F)
        Button32.ForeColor = Color.White
        Button32.Location = New Point(219, 4)
        Button32.Name = "Button32"
        Button32.Size = New Size(206, 84)
        Button32.TabIndex = 4
        Button32.Tag = "LS10"
        Button32.Text = "支払" & vbCrLf & "締切"
        Button32.TextAlign = ContentAlignment.TopLeft
        Button32.UseVisualStyleBackColor = False
        ' 
        ' Button33
        ' 
        Button33.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button33.FlatStyle = FlatStyle.Flat
        Button33.Font = New Font("Meiryo UI", 18F)
        Button33.ForeColor = Color.White
        Button33.Location = New Point(2, 97)
        Button33.Name = "Button33"
        Button33.Size = New Size(206, 84)
        Button33.TabIndex = 2
        Button33.Tag = "D31"
        Button33.Text = "仕入" & vbCrLf & "入力"
        Button33.TextAlign = ContentAlignment.TopLeft
        Button33.UseVisualStyleBackColor = False
        ' 
        ' Button47
        ' 
        Button47.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button47.FlatAppearance.BorderSize = 4
        Button47.FlatStyle = FlatStyle.Flat
        Button47.Font = New Font("Meiryo UI", 12F)
        Button47.ForeColor = Color.White
        Button47.Location = New Point(107, 42)
        Button47.Name = "Button47"
        Button47.Size = New Size(104, 48)
        Button47.TabIndex = 1
        Button47.Tag = "DL21"
        Button47.Text = "注文書"
        Button47.UseVisualStyleBackColor = False
        ' 
        ' btnD21
        ' 
        btnD21.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        btnD21.FlatStyle = FlatStyle.Flat
        btnD21.Font = New Font("Meiryo UI", 18F)
        btnD21.ForeColor = Color.White
        btnD21.Location = New Point(2, 3)
        btnD21.Name = "btnD21"
        btnD21.Size = New Size(206, 84)
        btnD21.TabIndex = 0
        btnD21.Tag = "D21"
        btnD21.Text = "発注" & vbCrLf & "入力"
        btnD21.TextAlign = ContentAlignment.TopLeft
        btnD21.UseVisualStyleBackColor = False
        ' 
        ' pnlZaiko1
        ' 
        pnlZaiko1.BackColor = Color.FromArgb(CByte(240), CByte(245), CByte(240))
        pnlZaiko1.Controls.Add(btnZaiDoc)
        pnlZaiko1.Controls.Add(Button111)
        pnlZaiko1.Controls.Add(Button117)
        pnlZaiko1.Controls.Add(Button57)
        pnlZaiko1.Controls.Add(Button63)
        pnlZaiko1.Dock = DockStyle.Fill
        pnlZaiko1.Location = New Point(0, 0)
        pnlZaiko1.Name = "pnlZaiko1"
        pnlZaiko1.Size = New Size(557, 347)
        pnlZaiko1.TabIndex = 0
        ' 
        ' btnZaiDoc
        ' 
        btnZaiDoc.BackColor = Color.White
        btnZaiDoc.FlatAppearance.BorderColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        btnZaiDoc.FlatAppearance.BorderSize = 5
        btnZaiDoc.FlatAppearance.MouseOverBackColor = Color.FromArgb(CByte(170), CByte(224), CByte(214))
        btnZaiDoc.FlatStyle = FlatStyle.Flat
        btnZaiDoc.Font = New Font("Meiryo UI", 18F)
        btnZaiDoc.ForeColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        btnZaiDoc.Location = New Point(219, 192)
        btnZaiDoc.Name = "btnZaiDoc"
        btnZaiDoc.Size = New Size(334, 84)
        btnZaiDoc.TabIndex = 4
        btnZaiDoc.Text = "管理帳票　》"
        btnZaiDoc.UseVisualStyleBackColor = False
        ' 
        ' Button111
        ' 
        Button111.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button111.FlatAppearance.BorderSize = 4
        Button111.FlatStyle = FlatStyle.Flat
        Button111.Font = New Font("Meiryo UI", 12F)
        Button111.ForeColor = Color.White
        Button111.Location = New Point(323, 42)
        Button111.Name = "Button111"
        Button111.Size = New Size(104, 48)
        Button111.TabIndex = 3
        Button111.Tag = "LZ31"
        Button111.Text = "棚卸リスト"
        Button111.UseVisualStyleBackColor = False
        ' 
        ' Button117
        ' 
        Button117.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button117.FlatStyle = FlatStyle.Flat
        Button117.Font = New Font("Meiryo UI", 18F)
        Button117.ForeColor = Color.White
        Button117.Location = New Point(2, 97)
        Button117.Name = "Button117"
        Button117.Size = New Size(206, 83)
        Button117.TabIndex = 1
        Button117.Tag = "D61"
        Button117.Text = "生産" & vbCrLf & "入力"
        Button117.TextAlign = ContentAlignment.TopLeft
        Button117.UseVisualStyleBackColor = False
        ' 
        ' Button57
        ' 
        Button57.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button57.FlatStyle = FlatStyle.Flat
        Button57.Font = New Font("Meiryo UI", 18F)
        Button57.ForeColor = Color.White
        Button57.Location = New Point(219, 4)
        Button57.Name = "Button57"
        Button57.Size = New Size(206, 83)
        Button57.TabIndex = 2
        Button57.Tag = "D51"
        Button57.Text = "棚卸" & vbCrLf & "入力"
        Button57.TextAlign = ContentAlignment.TopLeft
        Button57.UseVisualStyleBackColor = False
        ' 
        ' Button63
        ' 
        Button63.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button63.FlatStyle = FlatStyle.Flat
        Button63.Font = New Font("Meiryo UI", 18F)
        Button63.ForeColor = Color.White
        Button63.Location = New Point(2, 3)
        Button63.Name = "Button63"
        Button63.Size = New Size(206, 83)
        Button63.TabIndex = 0
        Button63.Tag = "D41"
        Button63.Text = "入出庫" & vbCrLf & "入力"
        Button63.TextAlign = ContentAlignment.TopLeft
        Button63.UseVisualStyleBackColor = False
        ' 
        ' pnlKaikei
        ' 
        pnlKaikei.BackColor = Color.FromArgb(CByte(240), CByte(245), CByte(240))
        pnlKaikei.Controls.Add(Button62)
        pnlKaikei.Controls.Add(Button69)
        pnlKaikei.Dock = DockStyle.Fill
        pnlKaikei.Location = New Point(0, 0)
        pnlKaikei.Name = "pnlKaikei"
        pnlKaikei.Size = New Size(557, 347)
        pnlKaikei.TabIndex = 33
        ' 
        ' Button62
        ' 
        Button62.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button62.FlatStyle = FlatStyle.Flat
        Button62.Font = New Font("Meiryo UI", 18F)
        Button62.ForeColor = Color.White
        Button62.Location = New Point(2, 97)
        Button62.Name = "Button62"
        Button62.Size = New Size(206, 84)
        Button62.TabIndex = 1
        Button62.Tag = C_PGID_YAYOI_SETTEI
        Button62.Text = "仕訳" & vbCrLf & "作成"
        Button62.TextAlign = ContentAlignment.TopLeft
        Button62.UseVisualStyleBackColor = False
        ' 
        ' Button69
        ' 
        Button69.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button69.FlatStyle = FlatStyle.Flat
        Button69.Font = New Font("Meiryo UI", 18F)
        Button69.ForeColor = Color.White
        Button69.Location = New Point(2, 3)
        Button69.Name = "Button69"
        Button69.Size = New Size(206, 84)
        Button69.TabIndex = 0
        Button69.Tag = C_PGID_YAYOI_SAKUSEI
        Button69.Text = "仕訳科目" & vbCrLf & "設定"
        Button69.TextAlign = ContentAlignment.TopLeft
        Button69.UseVisualStyleBackColor = False
        ' 
        ' pnlMaster
        ' 
        pnlMaster.BackColor = Color.FromArgb(CByte(240), CByte(245), CByte(240))
        pnlMaster.Controls.Add(Button89)
        pnlMaster.Controls.Add(Button82)
        pnlMaster.Controls.Add(Button81)
        pnlMaster.Controls.Add(Button58)
        pnlMaster.Controls.Add(Button119)
        pnlMaster.Controls.Add(Button10)
        pnlMaster.Controls.Add(Button59)
        pnlMaster.Controls.Add(Button76)
        pnlMaster.Controls.Add(Button77)
        pnlMaster.Controls.Add(Button78)
        pnlMaster.Controls.Add(Button24)
        pnlMaster.Controls.Add(Button23)
        pnlMaster.Controls.Add(Button19)
        pnlMaster.Controls.Add(Button18)
        pnlMaster.Controls.Add(Button16)
        pnlMaster.Controls.Add(Button1)
        pnlMaster.Controls.Add(Button79)
        pnlMaster.Controls.Add(Button80)
        pnlMaster.Controls.Add(Button84)
        pnlMaster.Controls.Add(Button85)
        pnlMaster.Controls.Add(Button86)
        pnlMaster.Controls.Add(Button87)
        pnlMaster.Dock = DockStyle.Fill
        pnlMaster.Location = New Point(0, 0)
        pnlMaster.Name = "pnlMaster"
        pnlMaster.Size = New Size(557, 347)
        pnlMaster.TabIndex = 33
        ' 
        ' Button89
        ' 
        Button89.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button89.FlatStyle = FlatStyle.Flat
        Button89.Font = New Font("Meiryo UI", 11.25F)
        Button89.ForeColor = Color.White
        Button89.Location = New Point(426, 239)
        Button89.Name = "Button89"
        Button89.Size = New Size(99, 51)
        Button89.TabIndex = 24
        Button89.Tag = "F01"
        Button89.Text = "マスタ" & vbCrLf & "インポート"
        Button89.UseVisualStyleBackColor = False
        ' 
        ' Button82
        ' 
        Button82.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button82.FlatStyle = FlatStyle.Flat
        Button82.Font = New Font("Meiryo UI", 11.25F)
        Button82.ForeColor = Color.White
        Button82.Location = New Point(426, 62)
        Button82.Name = "Button82"
        Button82.Size = New Size(99, 51)
        Button82.TabIndex = 22
        Button82.Tag = "M80"
        Button82.Text = "期日" & vbCrLf & "変換登録"
        Button82.UseVisualStyleBackColor = False
        ' 
        ' Button81
        ' 
        Button81.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button81.FlatStyle = FlatStyle.Flat
        Button81.Font = New Font("Meiryo UI", 11.25F)
        Button81.ForeColor = Color.White
        Button81.Location = New Point(426, 121)
        Button81.Name = "Button81"
        Button81.Size = New Size(99, 51)
        Button81.TabIndex = 23
        Button81.Tag = "ML61"
        Button81.Text = "ラベル"
        Button81.UseVisualStyleBackColor = False
        ' 
        ' Button58
        ' 
        Button58.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button58.FlatStyle = FlatStyle.Flat
        Button58.Font = New Font("Meiryo UI", 11.25F)
        Button58.ForeColor = Color.White
        Button58.Location = New Point(320, 62)
        Button58.Name = "Button58"
        Button58.Size = New Size(99, 51)
        Button58.TabIndex = 16
        Button58.Tag = "M23"
        Button58.Text = "回収・支払" & vbCrLf & "方法登録"
        Button58.UseVisualStyleBackColor = False
        ' 
        ' Button119
        ' 
        Button119.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button119.FlatStyle = FlatStyle.Flat
        Button119.Font = New Font("Meiryo UI", 11.25F)
        Button119.ForeColor = Color.White
        Button119.Location = New Point(426, 180)
        Button119.Name = "Button119"
        Button119.Size = New Size(99, 51)
        Button119.TabIndex = 8
        Button119.Tag = "M66"
        Button119.Text = "月別レート" & vbCrLf & "登録"
        Button119.UseVisualStyleBackColor = False
        ' 
        ' Button10
        ' 
        Button10.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button10.FlatStyle = FlatStyle.Flat
        Button10.Font = New Font("Meiryo UI", 11.25F)
        Button10.ForeColor = Color.White
        Button10.Location = New Point(320, 180)
        Button10.Name = "Button10"
        Button10.Size = New Size(99, 51)
        Button10.TabIndex = 5
        Button10.Tag = "M65"
        Button10.Text = "通貨登録"
        Button10.UseVisualStyleBackColor = False
        ' 
        ' Button59
        ' 
        Button59.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button59.FlatStyle = FlatStyle.Flat
        Button59.Font = New Font("Meiryo UI", 11.25F)
        Button59.ForeColor = Color.White
        Button59.Location = New Point(214, 180)
        Button59.Name = "Button59"
        Button59.Size = New Size(99, 51)
        Button59.TabIndex = 18
        Button59.Tag = "M59"
        Button59.Text = "構成商品" & vbCrLf & "登録"
        Button59.UseVisualStyleBackColor = False
        ' 
        ' Button76
        ' 
        Button76.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button76.FlatStyle = FlatStyle.Flat
        Button76.Font = New Font("Meiryo UI", 18F)
        Button76.ForeColor = Color.White
        Button76.Location = New Point(2, 121)
        Button76.Name = "Button76"
        Button76.Size = New Size(205, 51)
        Button76.TabIndex = 2
        Button76.Tag = "M52"
        Button76.Text = "商品登録"
        Button76.UseVisualStyleBackColor = False
        ' 
        ' Button77
        ' 
        Button77.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button77.FlatStyle = FlatStyle.Flat
        Button77.Font = New Font("Meiryo UI", 11.25F)
        Button77.ForeColor = Color.White
        Button77.Location = New Point(2, 239)
        Button77.Name = "Button77"
        Button77.Size = New Size(99, 51)
        Button77.TabIndex = 4
        Button77.Tag = "M29"
        Button77.Text = "担当者登録"
        Button77.UseVisualStyleBackColor = False
        ' 
        ' Button78
        ' 
        Button78.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button78.FlatStyle = FlatStyle.Flat
        Button78.Font = New Font("Meiryo UI", 18F)
        Button78.ForeColor = Color.White
        Button78.Location = New Point(2, 62)
        Button78.Name = "Button78"
        Button78.Size = New Size(205, 51)
        Button78.TabIndex = 1
        Button78.Tag = "M42"
        Button78.Text = "仕入先登録"
        Button78.UseVisualStyleBackColor = False
        ' 
        ' Button24
        ' 
        Button24.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button24.FlatStyle = FlatStyle.Flat
        Button24.Font = New Font("Meiryo UI", 11.25F)
        Button24.ForeColor = Color.White
        Button24.Location = New Point(214, 121)
        Button24.Name = "Button24"
        Button24.Size = New Size(99, 51)
        Button24.TabIndex = 11
        Button24.Tag = "M56"
        Button24.Text = "数量別" & vbCrLf & "単価登録"
        Button24.UseVisualStyleBackColor = False
        ' 
        ' Button23
        ' 
        Button23.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button23.FlatStyle = FlatStyle.Flat
        Button23.Font = New Font("Meiryo UI", 11.25F)
        Button23.ForeColor = Color.White
        Button23.Location = New Point(214, 62)
        Button23.Name = "Button23"
        Button23.Size = New Size(99, 51)
        Button23.TabIndex = 10
        Button23.Tag = "M55"
        Button23.Text = "仕入先別" & vbCrLf & "単価登録"
        Button23.UseVisualStyleBackColor = False
        ' 
        ' Button19
        ' 
        Button19.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button19.FlatStyle = FlatStyle.Flat
        Button19.Font = New Font("Meiryo UI", 11.25F)
        Button19.ForeColor = Color.White
        Button19.Location = New Point(214, 3)
        Button19.Name = "Button19"
        Button19.Size = New Size(99, 51)
        Button19.TabIndex = 9
        Button19.Tag = "M54"
        Button19.Text = "得意先別" & vbCrLf & "単価登録"
        Button19.UseVisualStyleBackColor = False
        ' 
        ' Button18
        ' 
        Button18.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button18.FlatStyle = FlatStyle.Flat
        Button18.Font = New Font("Meiryo UI", 11.25F)
        Button18.ForeColor = Color.White
        Button18.Location = New Point(320, 121)
        Button18.Name = "Button18"
        Button18.Size = New Size(99, 51)
        Button18.TabIndex = 17
        Button18.Tag = "M24"
        Button18.Text = "口座登録"
        Button18.UseVisualStyleBackColor = False
        ' 
        ' Button16
        ' 
        Button16.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button16.FlatStyle = FlatStyle.Flat
        Button16.Font = New Font("Meiryo UI", 11.25F)
        Button16.ForeColor = Color.White
        Button16.Location = New Point(215, 239)
        Button16.Name = "Button16"
        Button16.Size = New Size(99, 51)
        Button16.TabIndex = 14
        Button16.Tag = "M62"
        Button16.Text = "商品種別" & vbCrLf & "登録"
        Button16.UseVisualStyleBackColor = False
        ' 
        ' Button1
        ' 
        Button1.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button1.FlatStyle = FlatStyle.Flat
        Button1.Font = New Font("Meiryo UI", 11.25F)
        Button1.ForeColor = Color.White
        Button1.Location = New Point(320, 3)
        Button1.Name = "Button1"
        Button1.Size = New Size(99, 51)
        Button1.TabIndex = 15
        Button1.Tag = "M21"
        Button1.Text = "補助分類" & vbCrLf & "登録"
        Button1.UseVisualStyleBackColor = False
        ' 
        ' Button79
        ' 
        Button79.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button79.FlatStyle = FlatStyle.Flat
        Button79.Font = New Font("Meiryo UI", 11.25F)
        Button79.ForeColor = Color.White
        Button79.Location = New Point(107, 239)
        Button79.Name = "Button79"
        Button79.Size = New Size(99, 51)
        Button79.TabIndex = 7
        Button79.Tag = "M34"
        Button79.Text = "直送先登録"
        Button79.UseVisualStyleBackColor = False
        ' 
        ' Button80
        ' 
        Button80.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button80.FlatStyle = FlatStyle.Flat
        Button80.Font = New Font("Meiryo UI", 11.25F)
        Button80.ForeColor = Color.White
        Button80.Location = New Point(108, 180)
        Button80.Name = "Button80"
        Button80.Size = New Size(99, 51)
        Button80.TabIndex = 6
        Button80.Tag = "M50"
        Button80.Text = "倉庫登録"
        Button80.UseVisualStyleBackColor = False
        ' 
        ' Button84
        ' 
        Button84.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button84.FlatStyle = FlatStyle.Flat
        Button84.Font = New Font("Meiryo UI", 11.25F)
        Button84.ForeColor = Color.White
        Button84.Location = New Point(320, 239)
        Button84.Name = "Button84"
        Button84.Size = New Size(99, 51)
        Button84.TabIndex = 19
        Button84.Tag = "M09"
        Button84.Text = "印刷用商品" & vbCrLf & "ｺｰﾄﾞ登録"
        Button84.UseVisualStyleBackColor = False
        ' 
        ' Button85
        ' 
        Button85.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button85.FlatStyle = FlatStyle.Flat
        Button85.Font = New Font("Meiryo UI", 11.25F)
        Button85.ForeColor = Color.White
        Button85.Location = New Point(426, 3)
        Button85.Name = "Button85"
        Button85.Size = New Size(99, 51)
        Button85.TabIndex = 21
        Button85.Tag = "M91"
        Button85.Text = "予算登録"
        Button85.UseVisualStyleBackColor = False
        ' 
        ' Button86
        ' 
        Button86.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button86.FlatStyle = FlatStyle.Flat
        Button86.Font = New Font("Meiryo UI", 11.25F)
        Button86.ForeColor = Color.White
        Button86.Location = New Point(2, 180)
        Button86.Name = "Button86"
        Button86.Size = New Size(99, 51)
        Button86.TabIndex = 3
        Button86.Tag = "M33"
        Button86.Text = "納入先登録"
        Button86.UseVisualStyleBackColor = False
        ' 
        ' Button87
        ' 
        Button87.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button87.FlatStyle = FlatStyle.Flat
        Button87.Font = New Font("Meiryo UI", 18F)
        Button87.ForeColor = Color.White
        Button87.Location = New Point(2, 3)
        Button87.Name = "Button87"
        Button87.Size = New Size(205, 51)
        Button87.TabIndex = 0
        Button87.Tag = "M32"
        Button87.Text = "得意先登録"
        Button87.UseVisualStyleBackColor = False
        ' 
        ' Button128
        ' 
        Button128.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button128.FlatStyle = FlatStyle.Flat
        Button128.Font = New Font("Meiryo UI", 11.25F)
        Button128.ForeColor = Color.White
        Button128.Location = New Point(400, 135)
        Button128.Name = "Button128"
        Button128.Size = New Size(99, 51)
        Button128.TabIndex = 20
        Button128.Tag = "xML71"
        Button128.Text = "現品票"
        Button128.UseVisualStyleBackColor = False
        Button128.Visible = False
        ' 
        ' tabMenu
        ' 
        tabMenu.Alignment = TabAlignment.Bottom
        tabMenu.Controls.Add(TabPageUri)
        tabMenu.Controls.Add(TabPageSir)
        tabMenu.Controls.Add(TabPageZai)
        tabMenu.Controls.Add(TabPageKai)
        tabMenu.Controls.Add(TabPageMst)
        tabMenu.Controls.Add(TabPageRireki)
        tabMenu.Controls.Add(TabPageSys)
        tabMenu.Controls.Add(TabPageBtoB)
        tabMenu.ItemSize = New Size(48, 17)
        tabMenu.Location = New Point(0, 0)
        tabMenu.Name = "tabMenu"
        tabMenu.SelectedIndex = 0
        tabMenu.Size = New Size(565, 372)
        tabMenu.TabIndex = 35
        tabMenu.TabStop = False
        ' 
        ' TabPageUri
        ' 
        TabPageUri.Controls.Add(pnlUri1)
        TabPageUri.Location = New Point(4, 4)
        TabPageUri.Name = "TabPageUri"
        TabPageUri.Size = New Size(557, 347)
        TabPageUri.TabIndex = 0
        TabPageUri.Tag = "URI"
        TabPageUri.Text = "売上"
        TabPageUri.UseVisualStyleBackColor = True
        ' 
        ' TabPageSir
        ' 
        TabPageSir.Controls.Add(pnlSir)
        TabPageSir.Location = New Point(4, 4)
        TabPageSir.Name = "TabPageSir"
        TabPageSir.Size = New Size(557, 347)
        TabPageSir.TabIndex = 1
        TabPageSir.Tag = "SIR"
        TabPageSir.Text = "仕入"
        TabPageSir.UseVisualStyleBackColor = True
        ' 
        ' TabPageZai
        ' 
        TabPageZai.Controls.Add(pnlZaiko1)
        TabPageZai.Location = New Point(4, 4)
        TabPageZai.Name = "TabPageZai"
        TabPageZai.Size = New Size(557, 347)
        TabPageZai.TabIndex = 2
        TabPageZai.Tag = "ZAI"
        TabPageZai.Text = "在庫"
        TabPageZai.UseVisualStyleBackColor = True
        ' 
        ' TabPageKai
        ' 
        TabPageKai.Controls.Add(pnlKaikei)
        TabPageKai.Location = New Point(4, 4)
        TabPageKai.Name = "TabPageKai"
        TabPageKai.Size = New Size(557, 347)
        TabPageKai.TabIndex = 3
        TabPageKai.Tag = "KAI"
        TabPageKai.Text = "会計"
        TabPageKai.UseVisualStyleBackColor = True
        ' 
        ' TabPageMst
        ' 
        TabPageMst.Controls.Add(pnlMaster)
        TabPageMst.Location = New Point(4, 4)
        TabPageMst.Name = "TabPageMst"
        TabPageMst.Size = New Size(557, 347)
        TabPageMst.TabIndex = 4
        TabPageMst.Tag = "MST"
        TabPageMst.Text = "マスタ"
        TabPageMst.UseVisualStyleBackColor = True
        ' 
        ' TabPageRireki
        ' 
        TabPageRireki.Controls.Add(pnlRireki)
        TabPageRireki.Location = New Point(4, 4)
        TabPageRireki.Name = "TabPageRireki"
        TabPageRireki.Size = New Size(557, 347)
        TabPageRireki.TabIndex = 6
        TabPageRireki.Tag = "RIREKI"
        TabPageRireki.Text = "履歴"
        TabPageRireki.UseVisualStyleBackColor = True
        ' 
        ' pnlRireki
        ' 
        pnlRireki.BackColor = Color.FromArgb(CByte(240), CByte(245), CByte(240))
        pnlRireki.Controls.Add(Button28)
        pnlRireki.Controls.Add(Button29)
        pnlRireki.Controls.Add(Button30)
        pnlRireki.Controls.Add(Button52)
        pnlRireki.Controls.Add(Button53)
        pnlRireki.Controls.Add(Button54)
        pnlRireki.Controls.Add(Button55)
        pnlRireki.Controls.Add(Button56)
        pnlRireki.Controls.Add(Button60)
        pnlRireki.Controls.Add(Button61)
        pnlRireki.Controls.Add(Button64)
        pnlRireki.Controls.Add(Button65)
        pnlRireki.Dock = DockStyle.Fill
        pnlRireki.Location = New Point(0, 0)
        pnlRireki.Name = "pnlRireki"
        pnlRireki.Size = New Size(557, 347)
        pnlRireki.TabIndex = 1
        ' 
        ' Button28
        ' 
        Button28.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button28.FlatStyle = FlatStyle.Flat
        Button28.Font = New Font("Meiryo UI", 11.25F)
        Button28.ForeColor = Color.White
        Button28.Location = New Point(214, 121)
        Button28.Name = "Button28"
        Button28.Size = New Size(99, 51)
        Button28.TabIndex = 11
        Button28.Tag = "MR52"
        Button28.Text = "商品ﾏｽﾀ" & vbCrLf & "履歴"
        Button28.UseVisualStyleBackColor = False
        ' 
        ' Button29
        ' 
        Button29.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button29.FlatStyle = FlatStyle.Flat
        Button29.Font = New Font("Meiryo UI", 11.25F)
        Button29.ForeColor = Color.White
        Button29.Location = New Point(214, 62)
        Button29.Name = "Button29"
        Button29.Size = New Size(99, 51)
        Button29.TabIndex = 10
        Button29.Tag = "MR42"
        Button29.Text = "仕入先ﾏｽﾀ" & vbCrLf & "履歴"
        Button29.UseVisualStyleBackColor = False
        ' 
        ' Button30
        ' 
        Button30.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button30.FlatStyle = FlatStyle.Flat
        Button30.Font = New Font("Meiryo UI", 11.25F)
        Button30.ForeColor = Color.White
        Button30.Location = New Point(214, 3)
        Button30.Name = "Button30"
        Button30.Size = New Size(99, 51)
        Button30.TabIndex = 9
        Button30.Tag = "MR32"
        Button30.Text = "得意先ﾏｽﾀ" & vbCrLf & "履歴"
        Button30.UseVisualStyleBackColor = False
        ' 
        ' Button52
        ' 
        Button52.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button52.FlatStyle = FlatStyle.Flat
        Button52.Font = New Font("Meiryo UI", 11.25F)
        Button52.ForeColor = Color.White
        Button52.Location = New Point(2, 180)
        Button52.Name = "Button52"
        Button52.Size = New Size(99, 51)
        Button52.TabIndex = 3
        Button52.Tag = "DR71"
        Button52.Text = "入金履歴"
        Button52.UseVisualStyleBackColor = False
        ' 
        ' Button53
        ' 
        Button53.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button53.FlatStyle = FlatStyle.Flat
        Button53.Font = New Font("Meiryo UI", 11.25F)
        Button53.ForeColor = Color.White
        Button53.Location = New Point(2, 121)
        Button53.Name = "Button53"
        Button53.Size = New Size(99, 51)
        Button53.TabIndex = 2
        Button53.Tag = "DR11"
        Button53.Text = "売上履歴"
        Button53.UseVisualStyleBackColor = False
        ' 
        ' Button54
        ' 
        Button54.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button54.FlatStyle = FlatStyle.Flat
        Button54.Font = New Font("Meiryo UI", 11.25F)
        Button54.ForeColor = Color.White
        Button54.Location = New Point(2, 239)
        Button54.Name = "Button54"
        Button54.Size = New Size(99, 51)
        Button54.TabIndex = 4
        Button54.Tag = "DR41"
        Button54.Text = "入出庫" & vbCrLf & "履歴"
        Button54.UseVisualStyleBackColor = False
        ' 
        ' Button55
        ' 
        Button55.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button55.FlatStyle = FlatStyle.Flat
        Button55.Font = New Font("Meiryo UI", 11.25F)
        Button55.ForeColor = Color.White
        Button55.Location = New Point(108, 121)
        Button55.Name = "Button55"
        Button55.Size = New Size(99, 51)
        Button55.TabIndex = 7
        Button55.Tag = "DR81"
        Button55.Text = "支払履歴"
        Button55.UseVisualStyleBackColor = False
        ' 
        ' Button56
        ' 
        Button56.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button56.FlatStyle = FlatStyle.Flat
        Button56.Font = New Font("Meiryo UI", 11.25F)
        Button56.ForeColor = Color.White
        Button56.Location = New Point(108, 62)
        Button56.Name = "Button56"
        Button56.Size = New Size(99, 51)
        Button56.TabIndex = 6
        Button56.Tag = "DR31"
        Button56.Text = "仕入履歴"
        Button56.UseVisualStyleBackColor = False
        ' 
        ' Button60
        ' 
        Button60.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button60.FlatStyle = FlatStyle.Flat
        Button60.Font = New Font("Meiryo UI", 11.25F)
        Button60.ForeColor = Color.White
        Button60.Location = New Point(108, 3)
        Button60.Name = "Button60"
        Button60.Size = New Size(99, 51)
        Button60.TabIndex = 5
        Button60.Tag = "DR21"
        Button60.Text = "発注履歴"
        Button60.UseVisualStyleBackColor = False
        ' 
        ' Button61
        ' 
        Button61.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button61.FlatStyle = FlatStyle.Flat
        Button61.Font = New Font("Meiryo UI", 11.25F)
        Button61.ForeColor = Color.White
        Button61.Location = New Point(2, 62)
        Button61.Name = "Button61"
        Button61.Size = New Size(99, 51)
        Button61.TabIndex = 1
        Button61.Tag = "DR06"
        Button61.Text = "受注履歴"
        Button61.UseVisualStyleBackColor = False
        ' 
        ' Button64
        ' 
        Button64.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button64.FlatStyle = FlatStyle.Flat
        Button64.Font = New Font("Meiryo UI", 11.25F)
        Button64.ForeColor = Color.White
        Button64.Location = New Point(107, 239)
        Button64.Name = "Button64"
        Button64.Size = New Size(99, 51)
        Button64.TabIndex = 8
        Button64.Tag = "DR61"
        Button64.Text = "生産履歴"
        Button64.UseVisualStyleBackColor = False
        ' 
        ' Button65
        ' 
        Button65.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button65.FlatStyle = FlatStyle.Flat
        Button65.Font = New Font("Meiryo UI", 11.25F)
        Button65.ForeColor = Color.White
        Button65.Location = New Point(2, 3)
        Button65.Name = "Button65"
        Button65.Size = New Size(99, 51)
        Button65.TabIndex = 0
        Button65.Tag = "DR01"
        Button65.Text = "見積履歴"
        Button65.UseVisualStyleBackColor = False
        ' 
        ' TabPageSys
        ' 
        TabPageSys.Controls.Add(pnlSystem)
        TabPageSys.Location = New Point(4, 4)
        TabPageSys.Name = "TabPageSys"
        TabPageSys.Size = New Size(557, 347)
        TabPageSys.TabIndex = 5
        TabPageSys.Tag = "SYS"
        TabPageSys.Text = "システム"
        TabPageSys.UseVisualStyleBackColor = True
        ' 
        ' pnlSystem
        ' 
        pnlSystem.BackColor = Color.FromArgb(CByte(240), CByte(245), CByte(240))
        pnlSystem.Controls.Add(Button141)
        pnlSystem.Controls.Add(Button110)
        pnlSystem.Controls.Add(Button8)
        pnlSystem.Controls.Add(Button49)
        pnlSystem.Controls.Add(Button48)
        pnlSystem.Controls.Add(Button45)
        pnlSystem.Controls.Add(Button38)
        pnlSystem.Controls.Add(Button95)
        pnlSystem.Controls.Add(Button14)
        pnlSystem.Controls.Add(Button96)
        pnlSystem.Controls.Add(Button129)
        pnlSystem.Controls.Add(Button35)
        pnlSystem.Controls.Add(Button25)
        pnlSystem.Controls.Add(Button97)
        pnlSystem.Controls.Add(Button98)
        pnlSystem.Controls.Add(Button107)
        pnlSystem.Controls.Add(Button108)
        pnlSystem.Dock = DockStyle.Fill
        pnlSystem.Location = New Point(0, 0)
        pnlSystem.Name = "pnlSystem"
        pnlSystem.Size = New Size(557, 347)
        pnlSystem.TabIndex = 0
        ' 
        ' Button141
        ' 
        Button141.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button141.FlatStyle = FlatStyle.Flat
        Button141.Font = New Font("Meiryo UI", 11.25F)
        Button141.ForeColor = Color.White
        Button141.Location = New Point(2, 239)
        Button141.Name = "Button141"
        Button141.Size = New Size(99, 51)
        Button141.TabIndex = 4
        Button141.Tag = C_PGID_APPROVE
        Button141.Text = "承認確認"
        Button141.UseVisualStyleBackColor = False
        ' 
        ' Button110
        ' 
        Button110.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button110.FlatStyle = FlatStyle.Flat
        Button110.Font = New Font("Meiryo UI", 11.25F)
        Button110.ForeColor = Color.White
        Button110.Location = New Point(108, 239)
        Button110.Name = "Button110"
        Button110.Size = New Size(99, 51)
        Button110.TabIndex = 9
        Button110.Tag = "D15"
        Button110.Text = "移動平均" & vbCrLf & "原価再計算"
        Button110.UseVisualStyleBackColor = False
        ' 
        ' Button8
        ' 
        Button8.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button8.FlatStyle = FlatStyle.Flat
        Button8.Font = New Font("Meiryo UI", 11.25F)
        Button8.ForeColor = Color.White
        Button8.Location = New Point(319, 62)
        Button8.Name = "Button8"
        Button8.Size = New Size(99, 51)
        Button8.TabIndex = 16
        Button8.Tag = "C21"
        Button8.Text = "年号登録"
        Button8.UseVisualStyleBackColor = False
        ' 
        ' Button49
        ' 
        Button49.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button49.FlatStyle = FlatStyle.Flat
        Button49.Font = New Font("Meiryo UI", 11.25F)
        Button49.ForeColor = Color.White
        Button49.Location = New Point(320, 3)
        Button49.Name = "Button49"
        Button49.Size = New Size(99, 51)
        Button49.TabIndex = 15
        Button49.Tag = "C15"
        Button49.Text = "運用設定"
        Button49.UseVisualStyleBackColor = False
        ' 
        ' Button48
        ' 
        Button48.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button48.FlatStyle = FlatStyle.Flat
        Button48.Font = New Font("Meiryo UI", 11.25F)
        Button48.ForeColor = Color.White
        Button48.Location = New Point(108, 180)
        Button48.Name = "Button48"
        Button48.Size = New Size(99, 51)
        Button48.TabIndex = 8
        Button48.Tag = "M01"
        Button48.Text = "消費税率" & vbCrLf & "登録"
        Button48.UseVisualStyleBackColor = False
        ' 
        ' Button45
        ' 
        Button45.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button45.FlatStyle = FlatStyle.Flat
        Button45.Font = New Font("Meiryo UI", 11.25F)
        Button45.ForeColor = Color.White
        Button45.Location = New Point(108, 121)
        Button45.Name = "Button45"
        Button45.Size = New Size(99, 51)
        Button45.TabIndex = 7
        Button45.Tag = "C03"
        Button45.Text = "採番管理" & vbCrLf & "登録"
        Button45.UseVisualStyleBackColor = False
        ' 
        ' Button38
        ' 
        Button38.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button38.FlatStyle = FlatStyle.Flat
        Button38.Font = New Font("Meiryo UI", 11.25F)
        Button38.ForeColor = Color.White
        Button38.Location = New Point(108, 3)
        Button38.Name = "Button38"
        Button38.Size = New Size(99, 51)
        Button38.TabIndex = 5
        Button38.Tag = "C11"
        Button38.Text = "項目ｽｷｯﾌﾟ" & vbCrLf & "設定"
        Button38.UseVisualStyleBackColor = False
        ' 
        ' Button95
        ' 
        Button95.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button95.FlatStyle = FlatStyle.Flat
        Button95.Font = New Font("Meiryo UI", 11.25F)
        Button95.ForeColor = Color.White
        Button95.Location = New Point(108, 62)
        Button95.Name = "Button95"
        Button95.Size = New Size(99, 51)
        Button95.TabIndex = 6
        Button95.Tag = "C10"
        Button95.Text = "伝票" & vbCrLf & "機能設定"
        Button95.UseVisualStyleBackColor = False
        ' 
        ' Button14
        ' 
        Button14.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button14.FlatStyle = FlatStyle.Flat
        Button14.Font = New Font("Meiryo UI", 11.25F)
        Button14.ForeColor = Color.White
        Button14.Location = New Point(214, 180)
        Button14.Name = "Button14"
        Button14.Size = New Size(99, 51)
        Button14.TabIndex = 13
        Button14.Tag = "C22"
        Button14.Text = "伝票ｲﾝﾎﾟｰﾄ"
        Button14.UseVisualStyleBackColor = False
        ' 
        ' Button96
        ' 
        Button96.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button96.FlatStyle = FlatStyle.Flat
        Button96.Font = New Font("Meiryo UI", 11.25F)
        Button96.ForeColor = Color.White
        Button96.Location = New Point(214, 121)
        Button96.Name = "Button96"
        Button96.Size = New Size(99, 51)
        Button96.TabIndex = 12
        Button96.Tag = "M02"
        Button96.Text = "会社登録"
        Button96.UseVisualStyleBackColor = False
        ' 
        ' Button129
        ' 
        Button129.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button129.FlatStyle = FlatStyle.Flat
        Button129.Font = New Font("Meiryo UI", 11.25F)
        Button129.ForeColor = Color.White
        Button129.Location = New Point(214, 3)
        Button129.Name = "Button129"
        Button129.Size = New Size(99, 51)
        Button129.TabIndex = 10
        Button129.Tag = "F71"
        Button129.Text = "ﾏｽﾀ締日" & vbCrLf & "変更"
        Button129.UseVisualStyleBackColor = False
        ' 
        ' Button35
        ' 
        Button35.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button35.FlatStyle = FlatStyle.Flat
        Button35.Font = New Font("Meiryo UI", 11.25F)
        Button35.ForeColor = Color.White
        Button35.Location = New Point(2, 180)
        Button35.Name = "Button35"
        Button35.Size = New Size(99, 51)
        Button35.TabIndex = 3
        Button35.Tag = "M53"
        Button35.Text = "倉庫別" & vbCrLf & "商品登録"
        Button35.UseVisualStyleBackColor = False
        ' 
        ' Button25
        ' 
        Button25.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button25.FlatStyle = FlatStyle.Flat
        Button25.Font = New Font("Meiryo UI", 11.25F)
        Button25.ForeColor = Color.White
        Button25.Location = New Point(2, 121)
        Button25.Name = "Button25"
        Button25.Size = New Size(99, 51)
        Button25.TabIndex = 2
        Button25.Tag = "M64"
        Button25.Text = "支払先" & vbCrLf & "残高登録"
        Button25.UseVisualStyleBackColor = False
        ' 
        ' Button97
        ' 
        Button97.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button97.FlatStyle = FlatStyle.Flat
        Button97.Font = New Font("Meiryo UI", 11.25F)
        Button97.ForeColor = Color.White
        Button97.Location = New Point(2, 62)
        Button97.Name = "Button97"
        Button97.Size = New Size(99, 51)
        Button97.TabIndex = 1
        Button97.Tag = "M63"
        Button97.Text = "請求先" & vbCrLf & "残高登録"
        Button97.UseVisualStyleBackColor = False
        ' 
        ' Button98
        ' 
        Button98.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button98.FlatStyle = FlatStyle.Flat
        Button98.Font = New Font("Meiryo UI", 11.25F)
        Button98.ForeColor = Color.White
        Button98.Location = New Point(214, 62)
        Button98.Name = "Button98"
        Button98.Size = New Size(99, 51)
        Button98.TabIndex = 11
        Button98.Tag = "F70"
        Button98.Text = "ｺｰﾄﾞ変更"
        Button98.UseVisualStyleBackColor = False
        ' 
        ' Button107
        ' 
        Button107.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button107.FlatStyle = FlatStyle.Flat
        Button107.Font = New Font("Meiryo UI", 11.25F)
        Button107.ForeColor = Color.White
        Button107.Location = New Point(2, 3)
        Button107.Name = "Button107"
        Button107.Size = New Size(99, 51)
        Button107.TabIndex = 0
        Button107.Tag = "M30"
        Button107.Text = "担当者" & vbCrLf & "機能制限"
        Button107.UseVisualStyleBackColor = False
        ' 
        ' Button108
        ' 
        Button108.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        Button108.FlatStyle = FlatStyle.Flat
        Button108.Font = New Font("Meiryo UI", 11.25F)
        Button108.ForeColor = Color.White
        Button108.Location = New Point(214, 239)
        Button108.Name = "Button108"
        Button108.Size = New Size(99, 51)
        Button108.TabIndex = 14
        Button108.Tag = C_PGID_DB_BACKUP
        Button108.Text = "ﾃﾞｰﾀﾍﾞｰｽ" & vbCrLf & "ﾊﾞｯｸｱｯﾌﾟ"
        Button108.UseVisualStyleBackColor = False
        ' 
        ' TabPageBtoB
        ' 
        TabPageBtoB.Controls.Add(Panel3)
        TabPageBtoB.Location = New Point(4, 4)
        TabPageBtoB.Name = "TabPageBtoB"
        TabPageBtoB.Size = New Size(557, 347)
        TabPageBtoB.TabIndex = 7
        TabPageBtoB.Tag = "BTOB"
        TabPageBtoB.Text = "BtoB"
        TabPageBtoB.UseVisualStyleBackColor = True
        ' 
        ' Panel3
        ' 
        Panel3.BackColor = Color.FromArgb(CByte(240), CByte(245), CByte(240))
        Panel3.Controls.Add(Button128)
        Panel3.Controls.Add(LinkLabel9)
        Panel3.Controls.Add(Button142)
        Panel3.Dock = DockStyle.Fill
        Panel3.Location = New Point(0, 0)
        Panel3.Name = "Panel3"
        Panel3.Size = New Size(557, 347)
        Panel3.TabIndex = 1
        ' 
        ' LinkLabel9
        ' 
        LinkLabel9.ActiveLinkColor = Color.MidnightBlue
        LinkLabel9.AutoSize = True
        LinkLabel9.DisabledLinkColor = Color.MidnightBlue
        LinkLabel9.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel9.ForeColor = Color.MidnightBlue
        LinkLabel9.LinkColor = Color.MidnightBlue
        LinkLabel9.Location = New Point(397, 116)
        LinkLabel9.Name = "LinkLabel9"
        LinkLabel9.Size = New Size(105, 13)
        LinkLabel9.TabIndex = 0
        LinkLabel9.TabStop = True
        LinkLabel9.Tag = "xDL15"
        LinkLabel9.Text = "出荷検品リスト"
        LinkLabel9.Visible = False
        LinkLabel9.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' Panel1
        ' 
        Panel1.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Panel1.Controls.Add(Panel5)
        Panel1.Controls.Add(pnlfoot)
        Panel1.Controls.Add(pnlMenu)
        Panel1.Controls.Add(pnlHead)
        Panel1.Dock = DockStyle.Left
        Panel1.Location = New Point(0, 24)
        Panel1.Name = "Panel1"
        Panel1.Size = New Size(692, 474)
        Panel1.TabIndex = 34
        ' 
        ' Panel5
        ' 
        Panel5.Controls.Add(tabMenu)
        Panel5.Dock = DockStyle.Fill
        Panel5.Location = New Point(127, 40)
        Panel5.Name = "Panel5"
        Panel5.Size = New Size(565, 384)
        Panel5.TabIndex = 5
        ' 
        ' pnlfoot
        ' 
        pnlfoot.Controls.Add(btnEnd0)
        pnlfoot.Dock = DockStyle.Bottom
        pnlfoot.Location = New Point(127, 424)
        pnlfoot.Name = "pnlfoot"
        pnlfoot.Size = New Size(565, 50)
        pnlfoot.TabIndex = 3
        ' 
        ' pnlMenu
        ' 
        pnlMenu.Controls.Add(pnlflowMenu)
        pnlMenu.Dock = DockStyle.Left
        pnlMenu.Location = New Point(0, 40)
        pnlMenu.Name = "pnlMenu"
        pnlMenu.Size = New Size(127, 434)
        pnlMenu.TabIndex = 4
        ' 
        ' pnlflowMenu
        ' 
        pnlflowMenu.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        pnlflowMenu.Controls.Add(btnMenuUri)
        pnlflowMenu.Controls.Add(btnMenuSir)
        pnlflowMenu.Controls.Add(btnMenuZai)
        pnlflowMenu.Controls.Add(btnMenuKai)
        pnlflowMenu.Controls.Add(btnMenuMst)
        pnlflowMenu.Controls.Add(btnMenuRireki)
        pnlflowMenu.Controls.Add(btnMenuSys)
        pnlflowMenu.Controls.Add(btnMenuBtoB)
        pnlflowMenu.Location = New Point(0, 7)
        pnlflowMenu.Name = "pnlflowMenu"
        pnlflowMenu.Size = New Size(127, 381)
        pnlflowMenu.TabIndex = 6
        ' 
        ' btnMenuUri
        ' 
        btnMenuUri.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        btnMenuUri.BackColor = Color.SteelBlue
        btnMenuUri.FlatAppearance.BorderColor = Color.FromArgb(CByte(240), CByte(245), CByte(240))
        btnMenuUri.FlatAppearance.BorderSize = 0
        btnMenuUri.FlatStyle = FlatStyle.Flat
        btnMenuUri.Font = New Font("Meiryo UI", 12F)
        btnMenuUri.ForeColor = Color.White
        btnMenuUri.Location = New Point(3, 3)
        btnMenuUri.Name = "btnMenuUri"
        btnMenuUri.Size = New Size(124, 37)
        btnMenuUri.TabIndex = 0
        btnMenuUri.Tag = "URI"
        btnMenuUri.Text = "売上管理"
        btnMenuUri.UseVisualStyleBackColor = False
        ' 
        ' btnMenuSir
        ' 
        btnMenuSir.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        btnMenuSir.BackColor = Color.SteelBlue
        btnMenuSir.FlatAppearance.BorderColor = Color.FromArgb(CByte(240), CByte(245), CByte(240))
        btnMenuSir.FlatAppearance.BorderSize = 0
        btnMenuSir.FlatStyle = FlatStyle.Flat
        btnMenuSir.Font = New Font("Meiryo UI", 12F)
        btnMenuSir.ForeColor = Color.White
        btnMenuSir.Location = New Point(3, 46)
        btnMenuSir.Name = "btnMenuSir"
        btnMenuSir.Size = New Size(124, 37)
        btnMenuSir.TabIndex = 1
        btnMenuSir.Tag = "SIR"
        btnMenuSir.Text = "仕入管理"
        btnMenuSir.UseVisualStyleBackColor = False
        ' 
        ' btnMenuZai
        ' 
        btnMenuZai.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        btnMenuZai.BackColor = Color.SteelBlue
        btnMenuZai.FlatAppearance.BorderColor = Color.FromArgb(CByte(240), CByte(245), CByte(240))
        btnMenuZai.FlatAppearance.BorderSize = 0
        btnMenuZai.FlatStyle = FlatStyle.Flat
        btnMenuZai.Font = New Font("Meiryo UI", 12F)
        btnMenuZai.ForeColor = Color.White
        btnMenuZai.Location = New Point(3, 89)
        btnMenuZai.Name = "btnMenuZai"
        btnMenuZai.Size = New Size(124, 37)
        btnMenuZai.TabIndex = 2
        btnMenuZai.Tag = "ZAI"
        btnMenuZai.Text = "在庫管理"
        btnMenuZai.UseVisualStyleBackColor = False
        ' 
        ' btnMenuKai
        ' 
        btnMenuKai.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        btnMenuKai.BackColor = Color.SteelBlue
        btnMenuKai.FlatAppearance.BorderColor = Color.FromArgb(CByte(240), CByte(245), CByte(240))
        btnMenuKai.FlatAppearance.BorderSize = 0
        btnMenuKai.FlatStyle = FlatStyle.Flat
        btnMenuKai.Font = New Font("Meiryo UI", 12F)
        btnMenuKai.ForeColor = Color.White
        btnMenuKai.Location = New Point(3, 132)
        btnMenuKai.Name = "btnMenuKai"
        btnMenuKai.Size = New Size(124, 37)
        btnMenuKai.TabIndex = 3
        btnMenuKai.Tag = "KAI"
        btnMenuKai.Text = "会計連動"
        btnMenuKai.UseVisualStyleBackColor = False
        ' 
        ' btnMenuMst
        ' 
        btnMenuMst.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        btnMenuMst.BackColor = Color.SteelBlue
        btnMenuMst.FlatAppearance.BorderColor = Color.FromArgb(CByte(240), CByte(245), CByte(240))
        btnMenuMst.FlatAppearance.BorderSize = 0
        btnMenuMst.FlatStyle = FlatStyle.Flat
        btnMenuMst.Font = New Font("Meiryo UI", 12F)
        btnMenuMst.ForeColor = Color.White
        btnMenuMst.Location = New Point(3, 175)
        btnMenuMst.Name = "btnMenuMst"
        btnMenuMst.Size = New Size(124, 37)
        btnMenuMst.TabIndex = 4
        btnMenuMst.Tag = "MST"
        btnMenuMst.Text = "ﾏｽﾀ管理"
        btnMenuMst.UseVisualStyleBackColor = False
        ' 
        ' btnMenuRireki
        ' 
        btnMenuRireki.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        btnMenuRireki.BackColor = Color.SteelBlue
        btnMenuRireki.FlatAppearance.BorderColor = Color.FromArgb(CByte(240), CByte(245), CByte(240))
        btnMenuRireki.FlatAppearance.BorderSize = 0
        btnMenuRireki.FlatStyle = FlatStyle.Flat
        btnMenuRireki.Font = New Font("Meiryo UI", 12F)
        btnMenuRireki.ForeColor = Color.White
        btnMenuRireki.Location = New Point(3, 218)
        btnMenuRireki.Name = "btnMenuRireki"
        btnMenuRireki.Size = New Size(124, 37)
        btnMenuRireki.TabIndex = 5
        btnMenuRireki.Tag = "RIREKI"
        btnMenuRireki.Text = "履歴照会"
        btnMenuRireki.UseVisualStyleBackColor = False
        ' 
        ' btnMenuSys
        ' 
        btnMenuSys.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        btnMenuSys.BackColor = Color.SteelBlue
        btnMenuSys.FlatAppearance.BorderColor = Color.FromArgb(CByte(240), CByte(245), CByte(240))
        btnMenuSys.FlatAppearance.BorderSize = 0
        btnMenuSys.FlatStyle = FlatStyle.Flat
        btnMenuSys.Font = New Font("Meiryo UI", 12F)
        btnMenuSys.ForeColor = Color.White
        btnMenuSys.Location = New Point(3, 261)
        btnMenuSys.Name = "btnMenuSys"
        btnMenuSys.Size = New Size(124, 37)
        btnMenuSys.TabIndex = 6
        btnMenuSys.Tag = "SYS"
        btnMenuSys.Text = "ｼｽﾃﾑ管理"
        btnMenuSys.UseVisualStyleBackColor = False
        ' 
        ' btnMenuBtoB
        ' 
        btnMenuBtoB.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        btnMenuBtoB.BackColor = Color.SteelBlue
        btnMenuBtoB.FlatAppearance.BorderColor = Color.FromArgb(CByte(240), CByte(245), CByte(240))
        btnMenuBtoB.FlatAppearance.BorderSize = 0
        btnMenuBtoB.FlatStyle = FlatStyle.Flat
        btnMenuBtoB.Font = New Font("Meiryo UI", 12F)
        btnMenuBtoB.ForeColor = Color.White
        btnMenuBtoB.Location = New Point(3, 304)
        btnMenuBtoB.Name = "btnMenuBtoB"
        btnMenuBtoB.Size = New Size(124, 37)
        btnMenuBtoB.TabIndex = 7
        btnMenuBtoB.Tag = "BTOB"
        btnMenuBtoB.Text = "BtoB"
        btnMenuBtoB.UseVisualStyleBackColor = False
        ' 
        ' Timer1
        ' 
        Timer1.Enabled = True
        Timer1.Interval = 3600000
        ' 
        ' lblTitleOsirase
        ' 
        lblTitleOsirase.BackColor = Color.SteelBlue
        lblTitleOsirase.Font = New Font("ＭＳ ゴシック", 11.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        lblTitleOsirase.ForeColor = Color.White
        lblTitleOsirase.Location = New Point(3, 13)
        lblTitleOsirase.Name = "lblTitleOsirase"
        lblTitleOsirase.Size = New Size(240, 24)
        lblTitleOsirase.TabIndex = 36
        lblTitleOsirase.Text = "お知らせ"
        lblTitleOsirase.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' pnlInfo
        ' 
        pnlInfo.AutoScroll = True
        pnlInfo.Controls.Add(pnlInfoMain)
        pnlInfo.Controls.Add(btnInfo)
        pnlInfo.Controls.Add(lblTitleOsirase)
        pnlInfo.Dock = DockStyle.Left
        pnlInfo.Location = New Point(941, 24)
        pnlInfo.Name = "pnlInfo"
        pnlInfo.Size = New Size(249, 474)
        pnlInfo.TabIndex = 37
        ' 
        ' pnlInfoMain
        ' 
        pnlInfoMain.AutoScroll = True
        pnlInfoMain.Location = New Point(3, 43)
        pnlInfoMain.Name = "pnlInfoMain"
        pnlInfoMain.Size = New Size(240, 321)
        pnlInfoMain.TabIndex = 74
        ' 
        ' btnInfo
        ' 
        btnInfo.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        btnInfo.FlatStyle = FlatStyle.Flat
        btnInfo.Font = New Font("Meiryo UI", 11F)
        btnInfo.ForeColor = Color.White
        btnInfo.Location = New Point(3, 370)
        btnInfo.Name = "btnInfo"
        btnInfo.Size = New Size(240, 33)
        btnInfo.TabIndex = 73
        btnInfo.Tag = ""
        btnInfo.Text = "通知を更新"
        btnInfo.UseVisualStyleBackColor = False
        ' 
        ' pnlDoc
        ' 
        pnlDoc.Controls.Add(TabTyouhyou)
        pnlDoc.Controls.Add(lblTitleDoc)
        pnlDoc.Dock = DockStyle.Left
        pnlDoc.Location = New Point(692, 24)
        pnlDoc.Name = "pnlDoc"
        pnlDoc.Size = New Size(249, 474)
        pnlDoc.TabIndex = 74
        ' 
        ' TabTyouhyou
        ' 
        TabTyouhyou.Alignment = TabAlignment.Bottom
        TabTyouhyou.Controls.Add(TabPageTyohyoUri)
        TabTyouhyou.Controls.Add(TabPageTyohyoSir)
        TabTyouhyou.Controls.Add(TabPageTyohyoZai)
        TabTyouhyou.Controls.Add(TabPageTyohyoNone)
        TabTyouhyou.Location = New Point(0, 40)
        TabTyouhyou.Multiline = True
        TabTyouhyou.Name = "TabTyouhyou"
        TabTyouhyou.SelectedIndex = 0
        TabTyouhyou.Size = New Size(249, 415)
        TabTyouhyou.TabIndex = 1
        ' 
        ' TabPageTyohyoUri
        ' 
        TabPageTyohyoUri.BackColor = Color.FromArgb(CByte(240), CByte(245), CByte(240))
        TabPageTyohyoUri.Controls.Add(LinkLabel26)
        TabPageTyohyoUri.Controls.Add(LinkLabel24)
        TabPageTyohyoUri.Controls.Add(LinkLabel23)
        TabPageTyohyoUri.Controls.Add(LinkLabel22)
        TabPageTyohyoUri.Controls.Add(LinkLabel21)
        TabPageTyohyoUri.Controls.Add(LinkLabel20)
        TabPageTyohyoUri.Controls.Add(LinkLabel19)
        TabPageTyohyoUri.Controls.Add(LinkLabel18)
        TabPageTyohyoUri.Controls.Add(LinkLabel17)
        TabPageTyohyoUri.Controls.Add(LinkLabel25)
        TabPageTyohyoUri.Controls.Add(LinkLabel16)
        TabPageTyohyoUri.Controls.Add(LinkLabel41)
        TabPageTyohyoUri.Controls.Add(LinkLabel15)
        TabPageTyohyoUri.Controls.Add(LinkLabel14)
        TabPageTyohyoUri.Controls.Add(LinkLabel13)
        TabPageTyohyoUri.Controls.Add(LinkLabel8)
        TabPageTyohyoUri.Controls.Add(LinkLabel7)
        TabPageTyohyoUri.Controls.Add(LinkLabel6)
        TabPageTyohyoUri.Controls.Add(LinkLabel5)
        TabPageTyohyoUri.Controls.Add(LinkLabel4)
        TabPageTyohyoUri.Controls.Add(LinkLabel3)
        TabPageTyohyoUri.Controls.Add(LinkLabel2)
        TabPageTyohyoUri.Controls.Add(LinkLabel1)
        TabPageTyohyoUri.Location = New Point(4, 4)
        TabPageTyohyoUri.Name = "TabPageTyohyoUri"
        TabPageTyohyoUri.Padding = New Padding(3)
        TabPageTyohyoUri.Size = New Size(241, 389)
        TabPageTyohyoUri.TabIndex = 0
        TabPageTyohyoUri.Tag = "URI"
        TabPageTyohyoUri.Text = "売上"
        ' 
        ' LinkLabel26
        ' 
        LinkLabel26.ActiveLinkColor = Color.MidnightBlue
        LinkLabel26.AutoSize = True
        LinkLabel26.DisabledLinkColor = Color.MidnightBlue
        LinkLabel26.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel26.ForeColor = Color.MidnightBlue
        LinkLabel26.LinkColor = Color.MidnightBlue
        LinkLabel26.Location = New Point(133, 133)
        LinkLabel26.Name = "LinkLabel26"
        LinkLabel26.Size = New Size(49, 13)
        LinkLabel26.TabIndex = 19
        LinkLabel26.TabStop = True
        LinkLabel26.Tag = "LU61"
        LinkLabel26.Text = "概況書"
        LinkLabel26.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel24
        ' 
        LinkLabel24.ActiveLinkColor = Color.MidnightBlue
        LinkLabel24.AutoSize = True
        LinkLabel24.DisabledLinkColor = Color.MidnightBlue
        LinkLabel24.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel24.ForeColor = Color.MidnightBlue
        LinkLabel24.LinkColor = Color.MidnightBlue
        LinkLabel24.Location = New Point(3, 183)
        LinkLabel24.Name = "LinkLabel24"
        LinkLabel24.Size = New Size(77, 13)
        LinkLabel24.TabIndex = 6
        LinkLabel24.TabStop = True
        LinkLabel24.Tag = "LU20"
        LinkLabel24.Text = "回収予定表"
        LinkLabel24.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel23
        ' 
        LinkLabel23.ActiveLinkColor = Color.MidnightBlue
        LinkLabel23.AutoSize = True
        LinkLabel23.DisabledLinkColor = Color.MidnightBlue
        LinkLabel23.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel23.ForeColor = Color.MidnightBlue
        LinkLabel23.LinkColor = Color.MidnightBlue
        LinkLabel23.Location = New Point(3, 208)
        LinkLabel23.Name = "LinkLabel23"
        LinkLabel23.Size = New Size(105, 13)
        LinkLabel23.TabIndex = 7
        LinkLabel23.TabStop = True
        LinkLabel23.Tag = "LU21"
        LinkLabel23.Text = "回収状況一覧表"
        LinkLabel23.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel22
        ' 
        LinkLabel22.ActiveLinkColor = Color.MidnightBlue
        LinkLabel22.AutoSize = True
        LinkLabel22.DisabledLinkColor = Color.MidnightBlue
        LinkLabel22.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel22.ForeColor = Color.MidnightBlue
        LinkLabel22.LinkColor = Color.MidnightBlue
        LinkLabel22.Location = New Point(133, 58)
        LinkLabel22.Name = "LinkLabel22"
        LinkLabel22.Size = New Size(105, 13)
        LinkLabel22.TabIndex = 16
        LinkLabel22.TabStop = True
        LinkLabel22.Tag = "LU51"
        LinkLabel22.Text = "受注No別原価表"
        LinkLabel22.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel21
        ' 
        LinkLabel21.ActiveLinkColor = Color.MidnightBlue
        LinkLabel21.AutoSize = True
        LinkLabel21.DisabledLinkColor = Color.MidnightBlue
        LinkLabel21.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel21.ForeColor = Color.MidnightBlue
        LinkLabel21.LinkColor = Color.MidnightBlue
        LinkLabel21.Location = New Point(133, 83)
        LinkLabel21.Name = "LinkLabel21"
        LinkLabel21.Size = New Size(77, 13)
        LinkLabel21.TabIndex = 17
        LinkLabel21.TabStop = True
        LinkLabel21.Tag = "LU41"
        LinkLabel21.Text = "売上分析表"
        LinkLabel21.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel20
        ' 
        LinkLabel20.ActiveLinkColor = Color.MidnightBlue
        LinkLabel20.AutoSize = True
        LinkLabel20.DisabledLinkColor = Color.MidnightBlue
        LinkLabel20.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel20.ForeColor = Color.MidnightBlue
        LinkLabel20.LinkColor = Color.MidnightBlue
        LinkLabel20.Location = New Point(133, 108)
        LinkLabel20.Name = "LinkLabel20"
        LinkLabel20.Size = New Size(77, 13)
        LinkLabel20.TabIndex = 18
        LinkLabel20.TabStop = True
        LinkLabel20.Tag = "LU42"
        LinkLabel20.Text = "合計集計表"
        LinkLabel20.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel19
        ' 
        LinkLabel19.ActiveLinkColor = Color.MidnightBlue
        LinkLabel19.AutoSize = True
        LinkLabel19.DisabledLinkColor = Color.MidnightBlue
        LinkLabel19.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel19.ForeColor = Color.MidnightBlue
        LinkLabel19.LinkColor = Color.MidnightBlue
        LinkLabel19.Location = New Point(3, 358)
        LinkLabel19.Name = "LinkLabel19"
        LinkLabel19.Size = New Size(105, 13)
        LinkLabel19.TabIndex = 13
        LinkLabel19.TabStop = True
        LinkLabel19.Tag = "LU32"
        LinkLabel19.Text = "前受残高一覧表"
        LinkLabel19.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel18
        ' 
        LinkLabel18.ActiveLinkColor = Color.MidnightBlue
        LinkLabel18.AutoSize = True
        LinkLabel18.DisabledLinkColor = Color.MidnightBlue
        LinkLabel18.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel18.ForeColor = Color.MidnightBlue
        LinkLabel18.LinkColor = Color.MidnightBlue
        LinkLabel18.Location = New Point(133, 158)
        LinkLabel18.Name = "LinkLabel18"
        LinkLabel18.Size = New Size(77, 13)
        LinkLabel18.TabIndex = 20
        LinkLabel18.TabStop = True
        LinkLabel18.Tag = "LU43"
        LinkLabel18.Text = "売上実績表"
        LinkLabel18.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel17
        ' 
        LinkLabel17.ActiveLinkColor = Color.MidnightBlue
        LinkLabel17.AutoSize = True
        LinkLabel17.DisabledLinkColor = Color.MidnightBlue
        LinkLabel17.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel17.ForeColor = Color.MidnightBlue
        LinkLabel17.LinkColor = Color.MidnightBlue
        LinkLabel17.Location = New Point(133, 308)
        LinkLabel17.Name = "LinkLabel17"
        LinkLabel17.Size = New Size(77, 13)
        LinkLabel17.TabIndex = 22
        LinkLabel17.TabStop = True
        LinkLabel17.Tag = "LU22"
        LinkLabel17.Text = "残高確認書"
        LinkLabel17.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel25
        ' 
        LinkLabel25.ActiveLinkColor = Color.MidnightBlue
        LinkLabel25.AutoSize = True
        LinkLabel25.DisabledLinkColor = Color.MidnightBlue
        LinkLabel25.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel25.ForeColor = Color.MidnightBlue
        LinkLabel25.LinkColor = Color.MidnightBlue
        LinkLabel25.Location = New Point(133, 283)
        LinkLabel25.Name = "LinkLabel25"
        LinkLabel25.Size = New Size(77, 13)
        LinkLabel25.TabIndex = 21
        LinkLabel25.TabStop = True
        LinkLabel25.Tag = "LU52"
        LinkLabel25.Text = "与信管理表"
        LinkLabel25.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel16
        ' 
        LinkLabel16.ActiveLinkColor = Color.MidnightBlue
        LinkLabel16.AutoSize = True
        LinkLabel16.DisabledLinkColor = Color.MidnightBlue
        LinkLabel16.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel16.ForeColor = Color.MidnightBlue
        LinkLabel16.LinkColor = Color.MidnightBlue
        LinkLabel16.Location = New Point(3, 333)
        LinkLabel16.Name = "LinkLabel16"
        LinkLabel16.Size = New Size(63, 13)
        LinkLabel16.TabIndex = 12
        LinkLabel16.TabStop = True
        LinkLabel16.Tag = "LU33"
        LinkLabel16.Text = "月次元帳"
        LinkLabel16.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel41
        ' 
        LinkLabel41.ActiveLinkColor = Color.MidnightBlue
        LinkLabel41.AutoSize = True
        LinkLabel41.DisabledLinkColor = Color.MidnightBlue
        LinkLabel41.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel41.ForeColor = Color.MidnightBlue
        LinkLabel41.LinkColor = Color.MidnightBlue
        LinkLabel41.Location = New Point(3, 258)
        LinkLabel41.Name = "LinkLabel41"
        LinkLabel41.Size = New Size(105, 13)
        LinkLabel41.TabIndex = 9
        LinkLabel41.TabStop = True
        LinkLabel41.Tag = "F52"
        LinkLabel41.Text = "FB振替依頼作成"
        LinkLabel41.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel15
        ' 
        LinkLabel15.ActiveLinkColor = Color.MidnightBlue
        LinkLabel15.AutoSize = True
        LinkLabel15.DisabledLinkColor = Color.MidnightBlue
        LinkLabel15.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel15.ForeColor = Color.MidnightBlue
        LinkLabel15.LinkColor = Color.MidnightBlue
        LinkLabel15.Location = New Point(3, 233)
        LinkLabel15.Name = "LinkLabel15"
        LinkLabel15.Size = New Size(175, 13)
        LinkLabel15.TabIndex = 8
        LinkLabel15.TabStop = True
        LinkLabel15.Tag = "LU19"
        LinkLabel15.Text = "担当者別回収予定・実績表"
        LinkLabel15.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel14
        ' 
        LinkLabel14.ActiveLinkColor = Color.MidnightBlue
        LinkLabel14.AutoSize = True
        LinkLabel14.DisabledLinkColor = Color.MidnightBlue
        LinkLabel14.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel14.ForeColor = Color.MidnightBlue
        LinkLabel14.LinkColor = Color.MidnightBlue
        LinkLabel14.Location = New Point(133, 33)
        LinkLabel14.Name = "LinkLabel14"
        LinkLabel14.Size = New Size(105, 13)
        LinkLabel14.TabIndex = 15
        LinkLabel14.TabStop = True
        LinkLabel14.Tag = "LU08"
        LinkLabel14.Text = "売上入金日計表"
        LinkLabel14.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel13
        ' 
        LinkLabel13.ActiveLinkColor = Color.MidnightBlue
        LinkLabel13.AutoSize = True
        LinkLabel13.DisabledLinkColor = Color.MidnightBlue
        LinkLabel13.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel13.ForeColor = Color.MidnightBlue
        LinkLabel13.LinkColor = Color.MidnightBlue
        LinkLabel13.Location = New Point(133, 8)
        LinkLabel13.Name = "LinkLabel13"
        LinkLabel13.Size = New Size(49, 13)
        LinkLabel13.TabIndex = 14
        LinkLabel13.TabStop = True
        LinkLabel13.Tag = "LU07"
        LinkLabel13.Text = "日計表"
        LinkLabel13.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel8
        ' 
        LinkLabel8.ActiveLinkColor = Color.MidnightBlue
        LinkLabel8.AutoSize = True
        LinkLabel8.DisabledLinkColor = Color.MidnightBlue
        LinkLabel8.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel8.ForeColor = Color.MidnightBlue
        LinkLabel8.LinkColor = Color.MidnightBlue
        LinkLabel8.Location = New Point(3, 283)
        LinkLabel8.Name = "LinkLabel8"
        LinkLabel8.Size = New Size(105, 13)
        LinkLabel8.TabIndex = 10
        LinkLabel8.TabStop = True
        LinkLabel8.Tag = "LU30"
        LinkLabel8.Text = "売掛残高一覧表"
        LinkLabel8.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel7
        ' 
        LinkLabel7.ActiveLinkColor = Color.MidnightBlue
        LinkLabel7.AutoSize = True
        LinkLabel7.DisabledLinkColor = Color.MidnightBlue
        LinkLabel7.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel7.ForeColor = Color.MidnightBlue
        LinkLabel7.LinkColor = Color.MidnightBlue
        LinkLabel7.Location = New Point(3, 308)
        LinkLabel7.Name = "LinkLabel7"
        LinkLabel7.Size = New Size(77, 13)
        LinkLabel7.TabIndex = 11
        LinkLabel7.TabStop = True
        LinkLabel7.Tag = "LU31"
        LinkLabel7.Text = "得意先元帳"
        LinkLabel7.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel6
        ' 
        LinkLabel6.ActiveLinkColor = Color.MidnightBlue
        LinkLabel6.AutoSize = True
        LinkLabel6.DisabledLinkColor = Color.MidnightBlue
        LinkLabel6.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel6.ForeColor = Color.MidnightBlue
        LinkLabel6.LinkColor = Color.MidnightBlue
        LinkLabel6.Location = New Point(3, 83)
        LinkLabel6.Name = "LinkLabel6"
        LinkLabel6.Size = New Size(77, 13)
        LinkLabel6.TabIndex = 3
        LinkLabel6.TabStop = True
        LinkLabel6.Tag = "LU02"
        LinkLabel6.Text = "入金明細表"
        LinkLabel6.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel5
        ' 
        LinkLabel5.ActiveLinkColor = Color.MidnightBlue
        LinkLabel5.AutoSize = True
        LinkLabel5.DisabledLinkColor = Color.MidnightBlue
        LinkLabel5.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel5.ForeColor = Color.MidnightBlue
        LinkLabel5.LinkColor = Color.MidnightBlue
        LinkLabel5.Location = New Point(3, 133)
        LinkLabel5.Name = "LinkLabel5"
        LinkLabel5.Size = New Size(77, 13)
        LinkLabel5.TabIndex = 4
        LinkLabel5.TabStop = True
        LinkLabel5.Tag = "LU11"
        LinkLabel5.Text = "請求一覧表"
        LinkLabel5.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel4
        ' 
        LinkLabel4.ActiveLinkColor = Color.MidnightBlue
        LinkLabel4.AutoSize = True
        LinkLabel4.DisabledLinkColor = Color.MidnightBlue
        LinkLabel4.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel4.ForeColor = Color.MidnightBlue
        LinkLabel4.LinkColor = Color.MidnightBlue
        LinkLabel4.Location = New Point(3, 158)
        LinkLabel4.Name = "LinkLabel4"
        LinkLabel4.Size = New Size(77, 13)
        LinkLabel4.TabIndex = 5
        LinkLabel4.TabStop = True
        LinkLabel4.Tag = "LU14"
        LinkLabel4.Text = "請求推移表"
        LinkLabel4.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel3
        ' 
        LinkLabel3.ActiveLinkColor = Color.MidnightBlue
        LinkLabel3.AutoSize = True
        LinkLabel3.DisabledLinkColor = Color.MidnightBlue
        LinkLabel3.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel3.ForeColor = Color.MidnightBlue
        LinkLabel3.LinkColor = Color.MidnightBlue
        LinkLabel3.Location = New Point(3, 58)
        LinkLabel3.Name = "LinkLabel3"
        LinkLabel3.Size = New Size(77, 13)
        LinkLabel3.TabIndex = 2
        LinkLabel3.TabStop = True
        LinkLabel3.Tag = "LU01"
        LinkLabel3.Text = "売上明細表"
        LinkLabel3.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel2
        ' 
        LinkLabel2.ActiveLinkColor = Color.MidnightBlue
        LinkLabel2.AutoSize = True
        LinkLabel2.DisabledLinkColor = Color.MidnightBlue
        LinkLabel2.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel2.ForeColor = Color.MidnightBlue
        LinkLabel2.LinkColor = Color.MidnightBlue
        LinkLabel2.Location = New Point(3, 33)
        LinkLabel2.Name = "LinkLabel2"
        LinkLabel2.Size = New Size(77, 13)
        LinkLabel2.TabIndex = 1
        LinkLabel2.TabStop = True
        LinkLabel2.Tag = "LU06"
        LinkLabel2.Text = "受注明細表"
        LinkLabel2.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel1
        ' 
        LinkLabel1.ActiveLinkColor = Color.MidnightBlue
        LinkLabel1.AutoSize = True
        LinkLabel1.DisabledLinkColor = Color.MidnightBlue
        LinkLabel1.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel1.ForeColor = Color.MidnightBlue
        LinkLabel1.LinkColor = Color.MidnightBlue
        LinkLabel1.Location = New Point(3, 8)
        LinkLabel1.Name = "LinkLabel1"
        LinkLabel1.Size = New Size(77, 13)
        LinkLabel1.TabIndex = 0
        LinkLabel1.TabStop = True
        LinkLabel1.Tag = "LU03"
        LinkLabel1.Text = "見積明細表"
        LinkLabel1.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' TabPageTyohyoSir
        ' 
        TabPageTyohyoSir.BackColor = Color.FromArgb(CByte(240), CByte(245), CByte(240))
        TabPageTyohyoSir.Controls.Add(LinkLabel10)
        TabPageTyohyoSir.Controls.Add(LinkLabel34)
        TabPageTyohyoSir.Controls.Add(LinkLabel40)
        TabPageTyohyoSir.Controls.Add(LinkLabel27)
        TabPageTyohyoSir.Controls.Add(LinkLabel33)
        TabPageTyohyoSir.Controls.Add(LinkLabel32)
        TabPageTyohyoSir.Controls.Add(LinkLabel31)
        TabPageTyohyoSir.Controls.Add(LinkLabel30)
        TabPageTyohyoSir.Controls.Add(LinkLabel29)
        TabPageTyohyoSir.Controls.Add(LinkLabel28)
        TabPageTyohyoSir.Controls.Add(LinkLabel12)
        TabPageTyohyoSir.Controls.Add(LinkLabel11)
        TabPageTyohyoSir.Location = New Point(4, 4)
        TabPageTyohyoSir.Name = "TabPageTyohyoSir"
        TabPageTyohyoSir.Padding = New Padding(3)
        TabPageTyohyoSir.Size = New Size(241, 389)
        TabPageTyohyoSir.TabIndex = 1
        TabPageTyohyoSir.Tag = "SIR"
        TabPageTyohyoSir.Text = "仕入"
        ' 
        ' LinkLabel10
        ' 
        LinkLabel10.ActiveLinkColor = Color.MidnightBlue
        LinkLabel10.AutoSize = True
        LinkLabel10.DisabledLinkColor = Color.MidnightBlue
        LinkLabel10.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel10.ForeColor = Color.MidnightBlue
        LinkLabel10.LinkColor = Color.MidnightBlue
        LinkLabel10.Location = New Point(3, 8)
        LinkLabel10.Name = "LinkLabel10"
        LinkLabel10.Size = New Size(77, 13)
        LinkLabel10.TabIndex = 0
        LinkLabel10.TabStop = True
        LinkLabel10.Tag = "LS01"
        LinkLabel10.Text = "発注明細表"
        LinkLabel10.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel34
        ' 
        LinkLabel34.ActiveLinkColor = Color.MidnightBlue
        LinkLabel34.AutoSize = True
        LinkLabel34.DisabledLinkColor = Color.MidnightBlue
        LinkLabel34.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel34.ForeColor = Color.MidnightBlue
        LinkLabel34.LinkColor = Color.MidnightBlue
        LinkLabel34.Location = New Point(3, 33)
        LinkLabel34.Name = "LinkLabel34"
        LinkLabel34.Size = New Size(77, 13)
        LinkLabel34.TabIndex = 1
        LinkLabel34.TabStop = True
        LinkLabel34.Tag = "LS03"
        LinkLabel34.Text = "仕入明細表"
        LinkLabel34.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel40
        ' 
        LinkLabel40.ActiveLinkColor = Color.MidnightBlue
        LinkLabel40.AutoSize = True
        LinkLabel40.DisabledLinkColor = Color.MidnightBlue
        LinkLabel40.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel40.ForeColor = Color.MidnightBlue
        LinkLabel40.LinkColor = Color.MidnightBlue
        LinkLabel40.Location = New Point(3, 158)
        LinkLabel40.Name = "LinkLabel40"
        LinkLabel40.Size = New Size(105, 13)
        LinkLabel40.TabIndex = 3
        LinkLabel40.TabStop = True
        LinkLabel40.Tag = "LS21"
        LinkLabel40.Text = "支払状況一覧表"
        LinkLabel40.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel27
        ' 
        LinkLabel27.ActiveLinkColor = Color.MidnightBlue
        LinkLabel27.AutoSize = True
        LinkLabel27.DisabledLinkColor = Color.MidnightBlue
        LinkLabel27.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel27.ForeColor = Color.MidnightBlue
        LinkLabel27.LinkColor = Color.MidnightBlue
        LinkLabel27.Location = New Point(3, 133)
        LinkLabel27.Name = "LinkLabel27"
        LinkLabel27.Size = New Size(77, 13)
        LinkLabel27.TabIndex = 3
        LinkLabel27.TabStop = True
        LinkLabel27.Tag = "LS20"
        LinkLabel27.Text = "支払予定表"
        LinkLabel27.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel33
        ' 
        LinkLabel33.ActiveLinkColor = Color.MidnightBlue
        LinkLabel33.AutoSize = True
        LinkLabel33.DisabledLinkColor = Color.MidnightBlue
        LinkLabel33.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel33.ForeColor = Color.MidnightBlue
        LinkLabel33.LinkColor = Color.MidnightBlue
        LinkLabel33.Location = New Point(3, 108)
        LinkLabel33.Name = "LinkLabel33"
        LinkLabel33.Size = New Size(77, 13)
        LinkLabel33.TabIndex = 3
        LinkLabel33.TabStop = True
        LinkLabel33.Tag = "LS11"
        LinkLabel33.Text = "支払一覧表"
        LinkLabel33.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel32
        ' 
        LinkLabel32.ActiveLinkColor = Color.MidnightBlue
        LinkLabel32.AutoSize = True
        LinkLabel32.DisabledLinkColor = Color.MidnightBlue
        LinkLabel32.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel32.ForeColor = Color.MidnightBlue
        LinkLabel32.LinkColor = Color.MidnightBlue
        LinkLabel32.Location = New Point(3, 58)
        LinkLabel32.Name = "LinkLabel32"
        LinkLabel32.Size = New Size(77, 13)
        LinkLabel32.TabIndex = 2
        LinkLabel32.TabStop = True
        LinkLabel32.Tag = "LS04"
        LinkLabel32.Text = "支払明細表"
        LinkLabel32.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel31
        ' 
        LinkLabel31.ActiveLinkColor = Color.MidnightBlue
        LinkLabel31.AutoSize = True
        LinkLabel31.DisabledLinkColor = Color.MidnightBlue
        LinkLabel31.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel31.ForeColor = Color.MidnightBlue
        LinkLabel31.LinkColor = Color.MidnightBlue
        LinkLabel31.Location = New Point(3, 208)
        LinkLabel31.Name = "LinkLabel31"
        LinkLabel31.Size = New Size(105, 13)
        LinkLabel31.TabIndex = 4
        LinkLabel31.TabStop = True
        LinkLabel31.Tag = "LS30"
        LinkLabel31.Text = "買掛残高一覧表"
        LinkLabel31.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel30
        ' 
        LinkLabel30.ActiveLinkColor = Color.MidnightBlue
        LinkLabel30.AutoSize = True
        LinkLabel30.DisabledLinkColor = Color.MidnightBlue
        LinkLabel30.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel30.ForeColor = Color.MidnightBlue
        LinkLabel30.LinkColor = Color.MidnightBlue
        LinkLabel30.Location = New Point(3, 233)
        LinkLabel30.Name = "LinkLabel30"
        LinkLabel30.Size = New Size(77, 13)
        LinkLabel30.TabIndex = 5
        LinkLabel30.TabStop = True
        LinkLabel30.Tag = "LS31"
        LinkLabel30.Text = "仕入先元帳"
        LinkLabel30.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel29
        ' 
        LinkLabel29.ActiveLinkColor = Color.MidnightBlue
        LinkLabel29.AutoSize = True
        LinkLabel29.DisabledLinkColor = Color.MidnightBlue
        LinkLabel29.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel29.ForeColor = Color.MidnightBlue
        LinkLabel29.LinkColor = Color.MidnightBlue
        LinkLabel29.Location = New Point(3, 258)
        LinkLabel29.Name = "LinkLabel29"
        LinkLabel29.Size = New Size(105, 13)
        LinkLabel29.TabIndex = 6
        LinkLabel29.TabStop = True
        LinkLabel29.Tag = "LS32"
        LinkLabel29.Text = "前払残高一覧表"
        LinkLabel29.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel28
        ' 
        LinkLabel28.ActiveLinkColor = Color.MidnightBlue
        LinkLabel28.AutoSize = True
        LinkLabel28.DisabledLinkColor = Color.MidnightBlue
        LinkLabel28.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel28.ForeColor = Color.MidnightBlue
        LinkLabel28.LinkColor = Color.MidnightBlue
        LinkLabel28.Location = New Point(3, 333)
        LinkLabel28.Name = "LinkLabel28"
        LinkLabel28.Size = New Size(77, 13)
        LinkLabel28.TabIndex = 8
        LinkLabel28.TabStop = True
        LinkLabel28.Tag = "LS34"
        LinkLabel28.Text = "未払金元帳"
        LinkLabel28.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel12
        ' 
        LinkLabel12.ActiveLinkColor = Color.MidnightBlue
        LinkLabel12.AutoSize = True
        LinkLabel12.DisabledLinkColor = Color.MidnightBlue
        LinkLabel12.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel12.ForeColor = Color.MidnightBlue
        LinkLabel12.LinkColor = Color.MidnightBlue
        LinkLabel12.Location = New Point(3, 308)
        LinkLabel12.Name = "LinkLabel12"
        LinkLabel12.Size = New Size(105, 13)
        LinkLabel12.TabIndex = 7
        LinkLabel12.TabStop = True
        LinkLabel12.Tag = "LS33"
        LinkLabel12.Text = "未払残高一覧表"
        LinkLabel12.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel11
        ' 
        LinkLabel11.ActiveLinkColor = Color.MidnightBlue
        LinkLabel11.AutoSize = True
        LinkLabel11.DisabledLinkColor = Color.MidnightBlue
        LinkLabel11.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel11.ForeColor = Color.MidnightBlue
        LinkLabel11.LinkColor = Color.MidnightBlue
        LinkLabel11.Location = New Point(3, 358)
        LinkLabel11.Name = "LinkLabel11"
        LinkLabel11.Size = New Size(91, 13)
        LinkLabel11.TabIndex = 9
        LinkLabel11.TabStop = True
        LinkLabel11.Tag = "F51"
        LinkLabel11.Text = "FBデータ作成"
        LinkLabel11.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' TabPageTyohyoZai
        ' 
        TabPageTyohyoZai.BackColor = Color.FromArgb(CByte(240), CByte(245), CByte(240))
        TabPageTyohyoZai.Controls.Add(LinkLabel39)
        TabPageTyohyoZai.Controls.Add(LinkLabel38)
        TabPageTyohyoZai.Controls.Add(LinkLabel37)
        TabPageTyohyoZai.Controls.Add(LinkLabel36)
        TabPageTyohyoZai.Controls.Add(LinkLabel35)
        TabPageTyohyoZai.Location = New Point(4, 4)
        TabPageTyohyoZai.Name = "TabPageTyohyoZai"
        TabPageTyohyoZai.Padding = New Padding(3)
        TabPageTyohyoZai.Size = New Size(241, 389)
        TabPageTyohyoZai.TabIndex = 2
        TabPageTyohyoZai.Tag = "ZAI"
        TabPageTyohyoZai.Text = "在庫"
        ' 
        ' LinkLabel39
        ' 
        LinkLabel39.ActiveLinkColor = Color.MidnightBlue
        LinkLabel39.AutoSize = True
        LinkLabel39.DisabledLinkColor = Color.MidnightBlue
        LinkLabel39.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel39.ForeColor = Color.MidnightBlue
        LinkLabel39.LinkColor = Color.MidnightBlue
        LinkLabel39.Location = New Point(3, 82)
        LinkLabel39.Name = "LinkLabel39"
        LinkLabel39.Size = New Size(105, 13)
        LinkLabel39.TabIndex = 0
        LinkLabel39.TabStop = True
        LinkLabel39.Tag = "LZ11"
        LinkLabel39.Text = "商品在庫一覧表"
        LinkLabel39.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel38
        ' 
        LinkLabel38.ActiveLinkColor = Color.MidnightBlue
        LinkLabel38.AutoSize = True
        LinkLabel38.DisabledLinkColor = Color.MidnightBlue
        LinkLabel38.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel38.ForeColor = Color.MidnightBlue
        LinkLabel38.LinkColor = Color.MidnightBlue
        LinkLabel38.Location = New Point(3, 107)
        LinkLabel38.Name = "LinkLabel38"
        LinkLabel38.Size = New Size(63, 13)
        LinkLabel38.TabIndex = 0
        LinkLabel38.TabStop = True
        LinkLabel38.Tag = "LZ12"
        LinkLabel38.Text = "商品台帳"
        LinkLabel38.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel37
        ' 
        LinkLabel37.ActiveLinkColor = Color.MidnightBlue
        LinkLabel37.AutoSize = True
        LinkLabel37.DisabledLinkColor = Color.MidnightBlue
        LinkLabel37.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel37.ForeColor = Color.MidnightBlue
        LinkLabel37.LinkColor = Color.MidnightBlue
        LinkLabel37.Location = New Point(3, 132)
        LinkLabel37.Name = "LinkLabel37"
        LinkLabel37.Size = New Size(105, 13)
        LinkLabel37.TabIndex = 0
        LinkLabel37.TabStop = True
        LinkLabel37.Tag = "LZ21"
        LinkLabel37.Text = "商品損益一覧表"
        LinkLabel37.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel36
        ' 
        LinkLabel36.ActiveLinkColor = Color.MidnightBlue
        LinkLabel36.AutoSize = True
        LinkLabel36.DisabledLinkColor = Color.MidnightBlue
        LinkLabel36.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel36.ForeColor = Color.MidnightBlue
        LinkLabel36.LinkColor = Color.MidnightBlue
        LinkLabel36.Location = New Point(3, 33)
        LinkLabel36.Name = "LinkLabel36"
        LinkLabel36.Size = New Size(77, 13)
        LinkLabel36.TabIndex = 0
        LinkLabel36.TabStop = True
        LinkLabel36.Tag = "LZ62"
        LinkLabel36.Text = "生産明細表"
        LinkLabel36.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' LinkLabel35
        ' 
        LinkLabel35.ActiveLinkColor = Color.MidnightBlue
        LinkLabel35.AutoSize = True
        LinkLabel35.DisabledLinkColor = Color.MidnightBlue
        LinkLabel35.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LinkLabel35.ForeColor = Color.MidnightBlue
        LinkLabel35.LinkColor = Color.MidnightBlue
        LinkLabel35.Location = New Point(3, 8)
        LinkLabel35.Name = "LinkLabel35"
        LinkLabel35.Size = New Size(91, 13)
        LinkLabel35.TabIndex = 0
        LinkLabel35.TabStop = True
        LinkLabel35.Tag = "LZ01"
        LinkLabel35.Text = "入出庫明細表"
        LinkLabel35.VisitedLinkColor = Color.MidnightBlue
        ' 
        ' TabPageTyohyoNone
        ' 
        TabPageTyohyoNone.BackColor = Color.FromArgb(CByte(240), CByte(245), CByte(240))
        TabPageTyohyoNone.Location = New Point(4, 4)
        TabPageTyohyoNone.Name = "TabPageTyohyoNone"
        TabPageTyohyoNone.Padding = New Padding(3)
        TabPageTyohyoNone.Size = New Size(241, 389)
        TabPageTyohyoNone.TabIndex = 3
        TabPageTyohyoNone.Tag = "None"
        TabPageTyohyoNone.Text = "空白"
        ' 
        ' lblTitleDoc
        ' 
        lblTitleDoc.BackColor = Color.SteelBlue
        lblTitleDoc.Font = New Font("メイリオ", 11.25F)
        lblTitleDoc.ForeColor = Color.White
        lblTitleDoc.Location = New Point(3, 14)
        lblTitleDoc.Name = "lblTitleDoc"
        lblTitleDoc.Size = New Size(240, 24)
        lblTitleDoc.TabIndex = 0
        lblTitleDoc.Text = "帳 票"
        lblTitleDoc.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' menuItemLicense
        ' 
        menuItemLicense.Name = "menuItemLicense"
        menuItemLicense.Size = New Size(180, 22)
        menuItemLicense.Text = "ライセンス追加・延長"
        ' 
        ' lblSelfUserID
        ' 
        lblSelfUserID.AutoSize = True
        lblSelfUserID.Font = New Font("Meiryo UI", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        lblSelfUserID.ForeColor = Color.Black
        lblSelfUserID.Location = New Point(544, 3)
        lblSelfUserID.Name = "lblSelfUserID"
        lblSelfUserID.Size = New Size(142, 17)
        lblSelfUserID.TabIndex = 44
        lblSelfUserID.Text = "ユーザID：XXXX-9999"
        ' 
        ' frmSysMenu
        ' 
        AutoScaleDimensions = New SizeF(6F, 12F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.FromArgb(CByte(240), CByte(245), CByte(240))
        ClientSize = New Size(1188, 520)
        Controls.Add(pnlInfo)
        Controls.Add(pnlDoc)
        Controls.Add(Panel1)
        Controls.Add(stsBottom)
        Controls.Add(menuMain)
        Font = New Font("ＭＳ ゴシック", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        FormBorderStyle = FormBorderStyle.FixedSingle
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        MainMenuStrip = menuMain
        MaximizeBox = False
        Name = "frmSysMenu"
        StartPosition = FormStartPosition.CenterScreen
        Text = "Form1"
        menuMain.ResumeLayout(False)
        menuMain.PerformLayout()
        stsBottom.ResumeLayout(False)
        stsBottom.PerformLayout()
        pnlHead.ResumeLayout(False)
        pnlHead.PerformLayout()
        pnlUri1.ResumeLayout(False)
        pnlSir.ResumeLayout(False)
        pnlZaiko1.ResumeLayout(False)
        pnlKaikei.ResumeLayout(False)
        pnlMaster.ResumeLayout(False)
        tabMenu.ResumeLayout(False)
        TabPageUri.ResumeLayout(False)
        TabPageSir.ResumeLayout(False)
        TabPageZai.ResumeLayout(False)
        TabPageKai.ResumeLayout(False)
        TabPageMst.ResumeLayout(False)
        TabPageRireki.ResumeLayout(False)
        pnlRireki.ResumeLayout(False)
        TabPageSys.ResumeLayout(False)
        pnlSystem.ResumeLayout(False)
        TabPageBtoB.ResumeLayout(False)
        Panel3.ResumeLayout(False)
        Panel3.PerformLayout()
        Panel1.ResumeLayout(False)
        Panel5.ResumeLayout(False)
        pnlfoot.ResumeLayout(False)
        pnlMenu.ResumeLayout(False)
        pnlflowMenu.ResumeLayout(False)
        pnlInfo.ResumeLayout(False)
        pnlDoc.ResumeLayout(False)
        TabTyouhyou.ResumeLayout(False)
        TabPageTyohyoUri.ResumeLayout(False)
        TabPageTyohyoUri.PerformLayout()
        TabPageTyohyoSir.ResumeLayout(False)
        TabPageTyohyoSir.PerformLayout()
        TabPageTyohyoZai.ResumeLayout(False)
        TabPageTyohyoZai.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

End Class
