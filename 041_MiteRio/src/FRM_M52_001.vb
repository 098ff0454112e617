<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class FRM_M52_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' These strings are only keys for named cell styles. Keep each value distinct, because two
    ''' constants with one value would resolve to the same style and one group of cells would take
    ''' the other's format.
    ''' </summary>
    Private Const C_STYLENAME_DELCHK As String = "styDelChk"
    ''' <summary>
    ''' These constants are Private and are fixed when the class is compiled, so any other class
    ''' that registers or looks up the same styles must repeat the literal string rather than refer
    ''' to the constant.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styRight"
    Private Const C_STYLENAME_YMD As String = "styYmd"
    Private Const C_STYLENAME_INTEGER As String = "styNum"

    ''' <summary>
    ''' The same rule applies to these keys. A changed value must also change wherever a style under
    ''' the old name is registered, or the lookup finds no style.
    ''' </summary>
    Private Const C_STYLENAME_IRISUR As String = "styIrisur"
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    ''' <summary>
    ''' This is the last key in the second group. The nine values ("styDelChk", "styText",
    ''' "styRight", "styYmd", "styNum", "styIrisur", "stySur", "styJur", "styTnk") are all
    ''' different, as the rule above requires.
    ''' </summary>
    Private Const C_STYLENAME_TANKA As String = "styTnk"

    ''' <summary>
    ''' This is Nothing until a list is assigned, so code that reads it before the first load must
    ''' test for Nothing, not for an empty list.
    ''' </summary>
    Private m_hinData As List(Of CLS_M52_Hin.gtypHin)

    ''' <summary>詳細枠の初期Height</summary>
    Private m_grpSyosaiHeight As Integer

    ''' <summary>モードID</summary>
    Private m_mode As MyMode

#Region "メンバー変数"
    ''' <summary>一覧タグの処理対象</summary>
    Private m_curTaisyo As enmTaisyo
    ''' <summary>現在選択されている行列</summary>
    Private m_curRow, m_curCol As Integer
    ''' <summary>現在のEditor(Dropdownリスト時に使用)</summary>
    Private m_curEditor As Control

    ''' <summary>スプレッド:変更フラグ列</summary>
    Private m_chgCol As Integer
    ''' <summary>スプレッド:削除チェック列</summary>
    Private m_delCol As Integer
    ''' <summary>スプレッド:品名コード</summary>
    Private m_cdCol As Integer
    ''' <summary>スプレッド:品名</summary>
    Private m_nmCol As Integer
    ''' <summary>スプレッド:品名略</summary>
    Private m_rmCol As Integer
    ''' <summary>スプレッド:トラックNo列</summary>
    Private m_trkCol As Integer
#End Region

    ''' <summary>
    ''' This container is Nothing until an instance is assigned, so code that disposes it or adds
    ''' components to it must test for Nothing first. Every control field below also starts as
    ''' Nothing.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These fields are declared WithEvents, so a method with a Handles clause on one of them is
    ''' attached to whatever object the field holds at the time. Assigning a new control detaches
    ''' the handler from the old one and attaches it to the new one, and while the field is Nothing
    ''' the handler does not run.
    ''' </summary>
    Friend WithEvents cboItiranJigyou As Ctl_GcColorCombo
    Friend WithEvents cboTaniNm As Ctl_GcColorCombo
    ''' <summary>
    ''' This worker is separate from bgWorkerKousin. RunWorkerAsync throws InvalidOperationException
    ''' while this worker is still busy, so check IsBusy before starting it again.
    ''' </summary>
    Friend WithEvents bgWorkerHyoji As System.ComponentModel.BackgroundWorker
    Friend WithEvents cboJurTaniNm As Ctl_GcColorCombo
    Friend WithEvents cboItiranTaniNm As Ctl_GcColorCombo
    Friend WithEvents radSiyoOn As Ctl_ColorRadio
    Friend WithEvents radSiyoOff As Ctl_ColorRadio
    Friend WithEvents txtHatuLotto As Ctl_GcColorNum
    Friend WithEvents Label37 As Label
    Friend WithEvents btnSoukoTouroku As System.Windows.Forms.Button
    Friend WithEvents txtHinBnrCd3 As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm3 As Label
    Friend WithEvents txtHinBnrCd2 As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm2 As Label
    Friend WithEvents cboYoteiSurYouhi As Ctl_GcColorCombo
    Friend WithEvents Label42 As Label
    Friend WithEvents txtYoteiSur As Ctl_GcColorNum
    Friend WithEvents Label46 As Label
    ''' <summary>
    ''' The digit suffixes of these DropDownButton fields are not in declaration order (9, 7, 6 down
    ''' to 1, then 14 down to 10, then 21), so code must name each one in full and must not derive
    ''' one from a number or from its place in this list.
    ''' </summary>
    Friend WithEvents DropDownButton9 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton7 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton6 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton5 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton4 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton3 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton2 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton14 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton13 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton12 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton11 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton10 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton21 As GrapeCity.Win.Editors.DropDownButton
    ''' <summary>
    ''' The SpinButton suffixes also run 3, 1, 2, so the same caution applies to them.
    ''' </summary>
    Friend WithEvents SpinButton3 As GrapeCity.Win.Editors.SpinButton
    Friend WithEvents SpinButton1 As GrapeCity.Win.Editors.SpinButton
    Friend WithEvents SpinButton2 As GrapeCity.Win.Editors.SpinButton
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents radSearchKm As Ctl_ColorRadio
    Friend WithEvents radSearchNm As Ctl_ColorRadio
    Friend WithEvents radSearchCd As Ctl_ColorRadio
    Friend WithEvents cboHinSyuCdPrd As Ctl_GcColorCombo
    Friend WithEvents Label47 As Label
    Friend WithEvents Label49 As Label
    Friend WithEvents lblKouseiNm As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents txtHinBnrCd6 As Ctl_GcCdBox
    Friend WithEvents pnlKobetu7 As Panel
    Friend WithEvents pnlKobetu8 As Panel
    Friend WithEvents txtItiranBugyoHjo As Ctl_GcColorText
    Friend WithEvents txtItiranYayoiHjo As Ctl_GcColorText
    Friend WithEvents txtItiranBugyoKmk As Ctl_GcColorText
    Friend WithEvents txtItiranDaijinHjo As Ctl_GcColorText
    Friend WithEvents txtItiranDaijinKmk As Ctl_GcColorText
    Friend WithEvents txtDaijinKariKmk As Ctl_GcColorText
    Friend WithEvents txtDaijinKariHjo As Ctl_GcColorText
    Friend WithEvents Label51 As Label
    Friend WithEvents txtJanCd As Ctl_GcColorText
    Friend WithEvents Panel7 As Panel
    Friend WithEvents lblCaseTanka As Label
    ''' <summary>
    ''' From here each Ctl_GcColorNum price field is declared next to a DropDownButton field, but a
    ''' declaration links nothing. Which button belongs to which field, if any, is set only where
    ''' the controls are configured, so reordering these lines changes no behaviour.
    ''' </summary>
    Friend WithEvents txtHsirCaseTnkKomi As Ctl_GcColorNum
    Friend WithEvents DropDownButton20 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtHgenCaseTnkNuki As Ctl_GcColorNum
    Friend WithEvents DropDownButton15 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblEndsCaseTnkKomi As Label
    Friend WithEvents txtHuriCaseTnkNuki As Ctl_GcColorNum
    Friend WithEvents DropDownButton17 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblEndsCaseTnkNuki As Label
    Friend WithEvents txtHuriCaseTnkKomi As Ctl_GcColorNum
    Friend WithEvents DropDownButton18 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblEnduCaseDay As Label
    Friend WithEvents lblEnduCaseTnkKomi As Label
    Friend WithEvents lblCaseKomi As Label
    Friend WithEvents txtHsirCaseTnkNuki As Ctl_GcColorNum
    Friend WithEvents DropDownButton19 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblEndsCaseDay As Label
    Friend WithEvents lblEnduCaseTnkNuki As Label
    Friend WithEvents lblCaseNuki As Label
    Friend WithEvents txtHgenCaseTnkKomi As Ctl_GcColorNum
    Friend WithEvents DropDownButton16 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtGazoPath As Ctl_GcColorText
    Friend WithEvents btnGazoSansyo As Button
    ''' <summary>
    ''' A PictureBox keeps a reference to the Image assigned to it and does not dispose the old
    ''' Image when a new one is assigned. Code that replaces the picture must dispose the old Image
    ''' itself.
    ''' </summary>
    Friend WithEvents picHinGazo As PictureBox
    Friend WithEvents Label57 As Label
    Friend WithEvents txtBikou3 As Ctl_GcColorText
    Friend WithEvents txtBikou2 As Ctl_GcColorText
    Friend WithEvents Label40 As Label
    ''' <summary>
    ''' Every control field here is Friend, so any code in the same assembly can reach it directly.
    ''' Renaming one means changing those references as well as any Handles clause that names it.
    ''' </summary>
    Friend WithEvents Label39 As Label
End Class
