' Defines the option enums and the Joken condition structure that describe a product profit and
' loss report request. It also holds an update step for the WLZ21_SONEKI work table. That step
' fills KON_ZAN_KIN_KEI from a quantity and a price chosen by each row's TANA_HOU_NM valuation
' method. Joken only carries values, while the update depends on the shared globals gstrTanmatu,
' CompanyCode and gcnnMain.
Option Explicit On

Imports FarPoint.Win.Spread
Imports System.Drawing.Printing

Partial Module ProductProfitSql

    '帳票タイプ
    Public Enum ReportKind
        ''' <summary>
        ''' Values 0 to 5 are the six banner levels and 6 is the per-product listing; Initialize
        ''' picks Product.
        ''' </summary>
        Banner1 = 0
        Banner2 = 1
        Banner3 = 2
        Banner4 = 3
        Banner5 = 4
        Banner6 = 5
        Product = 6
    End Enum

    Public Enum DisplayMode     ' 2019/03/04 ADD
        ZaikoChoku = 0
        StockOnly = 1
        Choku = 2
        TowLine = 3
    End Enum

    Public Enum ZaiChoku    ' 2019/03/04 ADD
        ''' <summary>
        ''' This enum has no member for 0, so an uninitialised Joken holds a ZaiChokuFl matching
        ''' neither name; Initialize sets StockOnlyMode.
        ''' </summary>
        StockOnlyMode = 1
        Choku = 2
    End Enum

    Public Enum Sort        ' 2019/03/04 ADD
        ByCode = 0
        SonekiKin = 1
        SonekiRitu = 2
    End Enum

    Public Enum RituSwitch  ' 2019/03/04 ADD
        Over = 0
        Under = 1
    End Enum

    Public Enum Reyout      ' 2019/03/04 ADD
        Keiri = 0
        Sales = 1
    End Enum

    '条件クラス
    Public Structure Joken
        Dim VoucherKind As ReportKind
        Dim DisplayMode As ProductProfitSql.DisplayMode        ' 2019/03/04 TYPE 変更「帳票出力タイプ」    String → ProductProfitSql.DisplayMode
        Dim ZaiChokuFl As ZaiChoku  '2019/03/04 ADD     「在庫直送フラグ」
        Dim KikanFrZen As String    ' 2018/09/26 期間前以外の出力に対応する
        Dim KikanFr As String
        Dim KikanTo As String
        Dim ProductCodeFrom As String
        Dim ProductCodeTo As String
        Dim ProductClass1 As String
        Dim ProductClass2 As String
        Dim ProductClass3 As String
        Dim ProductClass4 As String
        Dim ProductClass5 As String
        Dim Ritubasui As Boolean    ' 2019/03/04 TYPE 変更「粗利率合致」        String → Boolean
        Dim Ritu As Integer         ' 2019/03/04 TYPE 変更「粗利率」            String → Integer
        Dim RituSwitch As RituSwitch    '2019/03/04 ADD     「粗利率フラグ」
        Dim JogaiZero As Boolean
        Dim Sort As ProductProfitSql.Sort   ' 2019/03/04 TYPE 変更「ソート順」          Integer → ProductProfitSql.Sort
        Dim Reyout As Reyout        ' 2019/03/04 TYPE 変更      「帳票タイプ定数」  Integer → ProductProfitSql.Reyout
        Dim ProductBannerNo As Integer     ' 2018/12/11 印字順No0の商品分類が求める場所に印字されない

        Public Sub Initialize()
            VoucherKind = ReportKind.Product
            DisplayMode = ProductProfitSql.DisplayMode.ZaikoChoku
            ZaiChokuFl = ZaiChoku.StockOnlyMode
            KikanFrZen = ""
            KikanFr = ""
            KikanTo = ""
            ProductCodeFrom = ""
            ProductCodeTo = ""
            ProductClass1 = ""
            ProductClass2 = ""
            ProductClass3 = ""
            ProductClass4 = ""
            ProductClass5 = ""
            Ritubasui = False
            Ritu = 0
            RituSwitch = ProductProfitSql.RituSwitch.Over
            JogaiZero = False
            Sort = ProductProfitSql.Sort.ByCode
            Reyout = ProductProfitSql.Reyout.Keiri
            ProductBannerNo = 1
        End Sub
    End Structure

    Private Function FncUpdate_WLZ21_SONEKI_Zen_Zan_Kin_Kei_To(ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New System.Text.StringBuilder()
        Dim lngAnsCnt As Integer
        ' The result stays -255 unless the update succeeds, so any non-zero return means failure,
        ' with the reason in PO_ErrMsg.
        Dim lngRtn As Integer = -255

        Try
            PO_ErrMsg = ""
            strSQL.Length = 0

            strSQL.AppendLine(" UPDATE WLZ21_SONEKI")
            strSQL.AppendLine(" SET")
            ' Standard cost (標準原価) multiplies quantity by HGEN_TNK_NUKI, and last purchase (最終仕入)
            ' multiplies it by LSR_TANKA_TO. Warehouse moving average (倉庫移動平均) copies
            ' KON_ZAN_KIN_IDOU as it stands. Any other method falls back to standard cost.
            strSQL.AppendLine(" KON_ZAN_KIN_KEI =")
            strSQL.AppendLine(" CASE WHEN TANA_HOU_NM = '標準原価' THEN  ")
            strSQL.AppendLine("(WLZ21_SONEKI.KON_ZAN_SUR * WLZ21_SONEKI.HGEN_TNK_NUKI)")
            strSQL.AppendLine("")
            strSQL.AppendLine(" WHEN TANA_HOU_NM = '最終仕入' THEN")
            ' A zero last purchase price falls back to the standard price. With KON_ZAN_SUR 10 and
            ' HGEN_TNK_NUKI 150, LSR_TANKA_TO 0 gives 1500, while LSR_TANKA_TO 120 gives 1200.
            strSQL.AppendLine(" CASE WHEN WLZ21_SONEKI.LSR_TANKA_TO =  0 THEN ")
            strSQL.AppendLine(" (WLZ21_SONEKI.KON_ZAN_SUR * WLZ21_SONEKI.HGEN_TNK_NUKI)")
            strSQL.AppendLine(" ELSE (WLZ21_SONEKI.KON_ZAN_SUR * WLZ21_SONEKI.LSR_TANKA_TO)")
            strSQL.AppendLine(" END")
            strSQL.AppendLine(" WHEN TANA_HOU_NM = '倉庫移動平均' THEN  ")
            strSQL.AppendLine(" (WLZ21_SONEKI.KON_ZAN_KIN_IDOU)")
            strSQL.AppendLine(" ELSE ")
            strSQL.AppendLine(" (WLZ21_SONEKI.KON_ZAN_SUR * WLZ21_SONEKI.HGEN_TNK_NUKI)")
            strSQL.AppendLine(" END")
            strSQL.AppendLine(" FROM M52_HIN AS M52")
            strSQL.AppendLine(" WHERE")
            ' Only rows of this terminal and company change, and single quotes are doubled so the
            ' values stay inside their SQL literals.
            strSQL.AppendLine(" WLZ21_SONEKI.TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND")
            strSQL.AppendLine(" WLZ21_SONEKI.KAISYA_CD = '" & Replace(CompanyCode, "'", "''") & "'")

            lngAnsCnt = 0
            ' Only RunSql's return value decides success, so an update that matches no rows still
            ' returns 0.
            If gcnnMain.RunSql(strSQL.ToString, lngAnsCnt) <> 0 Then
                PO_ErrMsg = "商品損益ワーク計算用金額（FROM）の更新に失敗しました。"
                Exit Try
            End If

            lngRtn = 0

        Catch ex As Exception
            ' The message adds this method's declaring type and name, read from the current stack
            ' frame, so the failure can be located.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & st.GetMethod.ReflectedType.ToString & ControlChars.CrLf & st.GetMethod.Name
        End Try


        Return lngRtn
    End Function

End Module
