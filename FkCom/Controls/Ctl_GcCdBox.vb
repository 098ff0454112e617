Imports GrapeCity.Win.Editors

''' <summary>
''' マスタのコード入力：orgTargetMaster のマスタを FK02 の検索で引き、名称（略称・名称１・名称２）を
''' m_Rm / m_Nm1 / m_Nm2 と orgLabelRm / orgLabelNm1 / orgLabelNm2 に出す。
''' F4・スペースで参照画面（orgNeedKeyDownSansyo）、項目を離れるときコードの確認（orgNeedValidCheck）。
''' </summary>
Public Class Ctl_GcCdBox
    Inherits GcTextBox

    ''' <summary>コードを引くマスタ</summary>
    Public Enum CdBoxMstType
        ''' <summary>
        ''' Search and SelectedCode match ranges TokskBnr1 To TokskBnr5, SirskBnr1 To SirskBnr5 and
        ''' HinBnr1 To HinBnr6, so each range must stay contiguous and in order. Tuka, Kaisyu, Unsou
        ''' and Soufu have no case of their own and go through SearchByName under their member
        ''' names.
        ''' </summary>
        Toksk
        Seqsk
        Nounyu
        Buka
        Tanto
        Hin
        Sirsk
        Sihsk
        Souko
        Tiku
        Koza
        Tuka
        Kaisyu
        Unsou
        Soufu
        ''' <summary>
        ''' The category number passed to FK02 is the offset from the first member plus one, e.g.
        ''' TokskBnr3 - TokskBnr1 + 1 gives "3".
        ''' </summary>
        TokskBnr1
        TokskBnr2
        TokskBnr3
        TokskBnr4
        TokskBnr5
        SirskBnr1
        SirskBnr2
        SirskBnr3
        SirskBnr4
        SirskBnr5
        HinBnr1
        HinBnr2
        HinBnr3
        HinBnr4
        HinBnr5
        HinBnr6
    End Enum

    ''' <summary>
    ''' Stays Empty until the first focus change records the box's own color.
    ''' </summary>
    Private m_NormalBackColor As Color = Color.Empty

    ''' <summary>引いたマスタの略称・名称１・名称２（見つからなければ空）</summary>
    Public m_Rm As String = ""
    Public m_Nm1 As String = ""
    Public m_Nm2 As String = ""
    ''' <summary>得意先を請求先の参照画面で引く</summary>
    Public m_SeqSansyoGamen As Boolean = False

    ''' <summary>
    ''' Selects the FK02 search in Search and the code field in SelectedCode. With Toksk, setting
    ''' m_SeqSansyoGamen switches to the Seqsk search, and both searches fill gusrFK02_Toksk.
    ''' </summary>
    Public Property orgTargetMaster As CdBoxMstType = CdBoxMstType.Toksk
    ''' <summary>検索の使用区分</summary>
    Public Property orgSiyoFlg As FK02.FK02Siyokbn = FK02.FK02Siyokbn.SiyoAll
    ''' <summary>
    ''' The labels are optional, and SetNames fills only those that are set.
    ''' </summary>
    Public Property orgLabelRm As Label
    Public Property orgLabelNm1 As Label
    Public Property orgLabelNm2 As Label
    ''' <summary>F4・スペースで参照画面を開く</summary>
    Public Property orgNeedKeyDownSansyo As Boolean = True
    ''' <summary>項目を離れるときコードを確認する</summary>
    Public Property orgNeedValidCheck As Boolean = True
    ''' <summary>商品は在庫要のものに限る（どの画面も False のまま）</summary>
    Public Property orgNeedZaikoYou As Boolean = False
    ''' <summary>マスタにないコードは消す</summary>
    Public Property orgInvalidCdClear As Boolean = False

    ''' <summary>参照画面でコードが選ばれた</summary>
    Public Event SansyoSelected(ByRef sender As Object, ByVal Cd As String)

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New(container)
    End Sub

    ''' <summary>
    ''' 入力中のコードをマスタで確認し、名称を出す。空のコードは名称を消すだけ。
    ''' 見つからないとき orgInvalidCdClear ならコードも消す。戻り値：見つかったか。
    ''' </summary>
    Public Function CdCheck() As Boolean
        ' Surrounding spaces are ignored for the lookup, but the box text itself is not trimmed.
        Dim cd As String = Me.Text.Trim()
        If cd = "" Then
            SetNames("", "", "")
            Return False
        End If
        ' On success, Search has already filled the names.
        If Search(cd, False) = 0 Then
            Return True
        End If
        SetNames("", "", "")
        ' Unless orgInvalidCdClear is set, the unknown code stays in the box with blank names.
        If orgInvalidCdClear Then Me.Text = ""
        Return False
    End Function

    ''' <summary>参照画面を開き、選ばれたコードと名称を入れて SansyoSelected を起こす（PI_e は押されたキー、Handled にする）</summary>
    Public Sub ShowSansyo(ByVal PI_e As KeyEventArgs)
        If PI_e IsNot Nothing Then
            ' The key is marked handled before the checks, so F4 or Space never types into the
            ' box, even when it is read-only or disabled.
            PI_e.Handled = True
            PI_e.SuppressKeyPress = True
        End If
        If Me.ReadOnly OrElse Not Me.Enabled Then Exit Sub
        ' The current text seeds the dialog. Any nonzero result leaves the text and names as they
        ' were, since Search sets names only on 0.
        If Search(Me.Text.Trim(), True) <> 0 Then Exit Sub
        ' This must follow the successful Search, because it reads the record that Search filled.
        Dim cd As String = SelectedCode()
        Me.Text = cd
        ' Setting Modified makes the chosen code count as a change to the box's contents.
        Me.Modified = True
        RaiseEvent SansyoSelected(Me, cd)
    End Sub

    ''' <summary>FK02 の検索（PI_Dialog で参照画面）。0 で見つかり、名称を m_Rm 等とラベルに出す。</summary>
    Private Function Search(ByVal PI_Cd As String, ByVal PI_Dialog As Boolean) As Integer
        Dim rtn As Integer
        ' Each case calls an FK02 search and, only when it returns 0, copies names from the record
        ' that search fills; rtn is returned unchanged. orgSiyoFlg is not passed to the Buka,
        ' Tiku, category or name-based searches.
        Select Case orgTargetMaster
            Case CdBoxMstType.Toksk, CdBoxMstType.Seqsk
                If orgTargetMaster = CdBoxMstType.Seqsk OrElse m_SeqSansyoGamen Then
                    rtn = FK02.FK02_Search_Seqsk(PI_Cd, PI_Dialog, orgSiyoFlg)
                Else
                    rtn = FK02.FK02_Search_Toksk(PI_Cd, PI_Dialog, orgSiyoFlg)
                End If
                If rtn = 0 Then SetNames(FK02.gusrFK02_Toksk.TOKSK_RM, FK02.gusrFK02_Toksk.TOKSK_NM1, FK02.gusrFK02_Toksk.TOKSK_NM2)
            Case CdBoxMstType.Nounyu
                ' The first argument is passed as "".
                rtn = FK02.FK02_Search_Nounyusaki("", PI_Cd, PI_Dialog, orgSiyoFlg)
                If rtn = 0 Then SetNames(FK02.gusrFK02_Nounyu.NOUNYU_RM, FK02.gusrFK02_Nounyu.NOUNYU_NM1, FK02.gusrFK02_Nounyu.NOUNYU_NM2)
            Case CdBoxMstType.Buka
                rtn = FK02.FK02_Search_Buka(PI_Cd, PI_Dialog)
                If rtn = 0 Then SetNames(FK02.gusrFK02_Buka.BUKA_RM, FK02.gusrFK02_Buka.BUKA_NM, "")
            Case CdBoxMstType.Tanto
                rtn = FK02.FK02_Search_Tanto(PI_Cd, PI_Dialog, orgSiyoFlg)
                If rtn = 0 Then SetNames(FK02.gusrFK02_Tanto.TAN_RM, FK02.gusrFK02_Tanto.TAN_NM, "")
            Case CdBoxMstType.Hin
                rtn = FK02.FK02_Search_Hin(PI_Cd, PI_Dialog, orgSiyoFlg)
                If rtn = 0 Then SetNames(FK02.gusrFK02_Hin.HIN_RM, FK02.gusrFK02_Hin.HIN_NM, FK02.gusrFK02_Hin.HIN_NM2)
            Case CdBoxMstType.Sirsk, CdBoxMstType.Sihsk
                If orgTargetMaster = CdBoxMstType.Sihsk Then
                    rtn = FK02.FK02_Search_Sihsk(PI_Cd, PI_Dialog, orgSiyoFlg)
                Else
                    rtn = FK02.FK02_Search_Sirsk(PI_Cd, PI_Dialog, orgSiyoFlg)
                End If
                If rtn = 0 Then SetNames(FK02.gusrFK02_Sirsk.SIRSK_RM, FK02.gusrFK02_Sirsk.SIRSK_NM1, FK02.gusrFK02_Sirsk.SIRSK_NM2)
            Case CdBoxMstType.Souko
                rtn = FK02.FK02_Search_Souko(PI_Cd, PI_Dialog, orgSiyoFlg)
                If rtn = 0 Then SetNames(FK02.gusrFK02_Souko.SOUKO_RM, FK02.gusrFK02_Souko.SOUKO_NM, "")
            Case CdBoxMstType.Tiku
                rtn = FK02.FK02_Search_Tiku(PI_Cd, PI_Dialog)
                ' Tiku, Koza and the category masters give one name, used for both 略称 and 名称１.
                If rtn = 0 Then SetNames(FK02.gusrFK02_Tiku.BNR_NM, FK02.gusrFK02_Tiku.BNR_NM, "")
            Case CdBoxMstType.Koza
                rtn = FK02.FK02_Search_Koza(PI_Cd, PI_Dialog, orgSiyoFlg)
                If rtn = 0 Then SetNames(FK02.gusrFK02_Koza.KOZA_NM, FK02.gusrFK02_Koza.KOZA_NM, "")
            Case CdBoxMstType.TokskBnr1 To CdBoxMstType.TokskBnr5
                rtn = FK02.FK02_Search_TokskBnr(CStr(orgTargetMaster - CdBoxMstType.TokskBnr1 + 1), PI_Cd, PI_Dialog)
                If rtn = 0 Then SetNames(FK02.gusrFK02_TokskBnr.BNR_NM, FK02.gusrFK02_TokskBnr.BNR_NM, "")
            Case CdBoxMstType.SirskBnr1 To CdBoxMstType.SirskBnr5
                rtn = FK02.FK02_Search_SirskBnr(CStr(orgTargetMaster - CdBoxMstType.SirskBnr1 + 1), PI_Cd, PI_Dialog)
                If rtn = 0 Then SetNames(FK02.gusrFK02_SirskBnr.BNR_NM, FK02.gusrFK02_SirskBnr.BNR_NM, "")
            Case CdBoxMstType.HinBnr1 To CdBoxMstType.HinBnr6
                rtn = FK02.FK02_Search_HinBnr(CStr(orgTargetMaster - CdBoxMstType.HinBnr1 + 1), PI_Cd, PI_Dialog)
                If rtn = 0 Then SetNames(FK02.gusrFK02_HinBnr.BNR_NM, FK02.gusrFK02_HinBnr.BNR_NM, "")
            Case Else
                ' Every member not listed above.
                rtn = SearchByName(orgTargetMaster.ToString(), PI_Cd, PI_Dialog)
        End Select
        Return rtn
    End Function

    ''' <summary>
    ''' 検索関数がまだ FK02 にないマスタ（回収方法・通貨・運送会社・送付先）：FK02_Search_&lt;名前&gt;(コード, 参照画面) と
    ''' 結果 gusrFK02_&lt;名前&gt; をその名前で呼ぶ。関数がなければ見つからない扱い。
    ''' </summary>
    Private Function SearchByName(ByVal PI_Name As String, ByVal PI_Cd As String, ByVal PI_Dialog As Boolean) As Integer
        ' Only a public shared FK02_Search_<name> with exactly (String, Boolean) parameters is
        ' found.
        Dim fn As Reflection.MethodInfo = GetType(FK02).GetMethod("FK02_Search_" & PI_Name, New Type() {GetType(String), GetType(Boolean)})
        ' -1 comes back without any dialog, so such a box never finds a code.
        If fn Is Nothing Then Return -1
        Dim rtn As Integer = CInt(fn.Invoke(Nothing, New Object() {PI_Cd, PI_Dialog}))
        If rtn <> 0 Then Return rtn
        ' A missing result field yields Nothing, which FieldText turns into "".
        Dim rec As Object = GetType(FK02).GetField("gusrFK02_" & PI_Name)?.GetValue(Nothing)
        ' Example: a record with only UNSOU_CD and UNSOU_NM has no _RM field, so 略称 and 名称１ both
        ' become UNSOU_NM and 名称２ is "".
        SetNames(FieldText(rec, "_RM", "_NM", "_NM1"), FieldText(rec, "_NM", "_NM1"), FieldText(rec, "_NM2"))
        Return 0
    End Function

    Private Shared Function FieldText(ByVal PI_Rec As Object, ByVal ParamArray PI_Suffixes As String()) As String
        If PI_Rec Is Nothing Then Return ""
        For Each sfx As String In PI_Suffixes
            ' Only public fields are searched. Suffixes are tried in the order given, the first
            ' field ending with a suffix wins, and a Nothing value reads as "". "_NM1" does not
            ' end with "_NM".
            For Each f As Reflection.FieldInfo In PI_Rec.GetType().GetFields()
                If f.Name.EndsWith(sfx) Then Return CStr(If(f.GetValue(PI_Rec), ""))
            Next
        Next
        Return ""
    End Function

    ''' <summary>直前の検索で見つかったコード</summary>
    Private Function SelectedCode() As String
        Select Case orgTargetMaster
            ' Reads the code field of the record that Search filled, so the result is only
            ' meaningful right after a successful Search.
            Case CdBoxMstType.Toksk, CdBoxMstType.Seqsk : Return FK02.gusrFK02_Toksk.TOKSK_CD
            Case CdBoxMstType.Nounyu : Return FK02.gusrFK02_Nounyu.NOUNYU_CD
            Case CdBoxMstType.Buka : Return FK02.gusrFK02_Buka.BUKA_CD
            Case CdBoxMstType.Tanto : Return FK02.gusrFK02_Tanto.TAN_CD
            Case CdBoxMstType.Hin : Return FK02.gusrFK02_Hin.HIN_CD
            Case CdBoxMstType.Sirsk, CdBoxMstType.Sihsk : Return FK02.gusrFK02_Sirsk.SIRSK_CD
            Case CdBoxMstType.Souko : Return FK02.gusrFK02_Souko.SOUKO_CD
            Case CdBoxMstType.Tiku : Return FK02.gusrFK02_Tiku.BNR_CD
            Case CdBoxMstType.Koza : Return FK02.gusrFK02_Koza.KOZA_CD
            Case CdBoxMstType.TokskBnr1 To CdBoxMstType.TokskBnr5 : Return FK02.gusrFK02_TokskBnr.BNR_CD
            Case CdBoxMstType.SirskBnr1 To CdBoxMstType.SirskBnr5 : Return FK02.gusrFK02_SirskBnr.BNR_CD
            Case CdBoxMstType.HinBnr1 To CdBoxMstType.HinBnr6 : Return FK02.gusrFK02_HinBnr.BNR_CD
            Case Else
                Dim rec As Object = GetType(FK02).GetField("gusrFK02_" & orgTargetMaster.ToString())?.GetValue(Nothing)
                ' Returns "" when the record or its _CD field is missing.
                Return FieldText(rec, "_CD")
        End Select
    End Function

    Private Sub SetNames(ByVal PI_Rm As String, ByVal PI_Nm1 As String, ByVal PI_Nm2 As String)
        ' Nothing becomes "", so the fields and labels never hold Nothing.
        m_Rm = If(PI_Rm, "")
        m_Nm1 = If(PI_Nm1, "")
        m_Nm2 = If(PI_Nm2, "")
        If orgLabelRm IsNot Nothing Then orgLabelRm.Text = m_Rm
        If orgLabelNm1 IsNot Nothing Then orgLabelNm1.Text = m_Nm1
        If orgLabelNm2 IsNot Nothing Then orgLabelNm2.Text = m_Nm2
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        ' The base runs first, so a KeyDown handler can set Handled and block the dialog.
        MyBase.OnKeyDown(e)
        ' Only a bare F4 or Space opens the dialog; Shift, Ctrl or Alt skips it.
        If e.Handled OrElse Not orgNeedKeyDownSansyo OrElse e.Modifiers <> Keys.None Then Exit Sub
        If e.KeyCode = Keys.F4 OrElse e.KeyCode = Keys.Space Then
            ShowSansyo(e)
        End If
    End Sub

    Protected Overrides Sub OnValidated(ByVal e As EventArgs)
        ' This runs only after validation has passed, and before the base so Validated handlers
        ' see the updated names. Read-only boxes keep their names.
        If orgNeedValidCheck AndAlso Not Me.ReadOnly Then CdCheck()
        MyBase.OnValidated(e)
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        ' ReadOnly is passed as locked, so a read-only box shows the locked color even when
        ' focused.
        CtlDef.ShowInputColor(Me, m_NormalBackColor, True, Me.ReadOnly)
        MyBase.OnGotFocus(e)
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        CtlDef.ShowInputColor(Me, m_NormalBackColor, False, Me.ReadOnly)
        MyBase.OnLostFocus(e)
    End Sub

    Protected Overrides Sub OnReadOnlyChanged(ByVal e As EventArgs)
        ' The color is refreshed as soon as ReadOnly changes, keeping the current focus state.
        CtlDef.ShowInputColor(Me, m_NormalBackColor, Me.Focused, Me.ReadOnly)
        MyBase.OnReadOnlyChanged(e)
    End Sub

End Class
