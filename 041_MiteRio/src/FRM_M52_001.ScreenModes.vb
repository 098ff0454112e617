Imports VB = Microsoft.VisualBasic
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

Partial Friend Class FRM_M52_001

    Inherits FRM_COM01_001

#Region "Windows フォーム デザイナーで必要です。"

#End Region

#Region "メンバ変数"
    ''' <summary>
    ''' Members take implicit values 0 to 6 in declaration order, so inserting or reordering members
    ''' changes any value stored or compared as a number. InitErr is 0, which is the default for an
    ''' unassigned MyMode variable, so a mode field that is never set reads as an initialisation
    ''' error.
    ''' </summary>
    Private Enum MyMode

        ''' <summary> 画面初期化エラー </summary>
        InitErr

        ''' <summary> 一覧表示初期化完了 </summary>
        ItiranInit

        ''' <summary> 一覧表示変更 </summary>
        ItiranChanged

        ''' <summary> 個別表示初期化完了 </summary>
        KobetuInit

        ''' <summary> 個別表示新規登録</summary>
        KobetuAdd

        ''' <summary> 個別表示修正前</summary>
        KobetuEdit

        ''' <summary> 個別表示修正中</summary>
        KobetuEditChanged
    End Enum

#End Region

End Class
