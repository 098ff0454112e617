' Holds the designer-managed part of a form derived from FRM_COM01_001, with a minimum column
' width constant, mode, data-object and result fields, and a Dispose override that frees designer
' components.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports MiteRio.FKDef
Imports MiteRio.FKMod
Imports MiteRio.FKCom.ModCom01001

Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.SheetView
Imports GrapeCity.Win.Editors.Fields
Imports FarPoint.Win


''' <summary>
''' 支払締切処理
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FRM_LS10_001
    Inherits FRM_COM01_001

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

#Region "定数"

    '表示する列の最小幅
    ''' <summary>表示する列の最小幅</summary>
    Const C_DISPCOL_WIDTH_MIN As Integer = 5


#End Region

#Region "メンバー定義"

    Private m_Mode As MyMode

    Private m_clsSir As CLS_D31_Sir
    Private m_clsKaisyu As CLS_M23_Kaisyu

    Private m_Result As typResult()

#End Region

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose, not from the finalizer, and only
        ' when the designer created the container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form's cleanup runs afterwards on both paths.
        MyBase.Dispose(disposing)
    End Sub

End Class
