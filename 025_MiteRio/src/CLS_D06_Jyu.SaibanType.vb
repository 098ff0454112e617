' Declares, inside the partial class, a private record for one numbering rule: its ID, method,
' current slip number and bounds.
Imports MiteRio.CLS_FkHBCommon
Imports GrapeCity.Win.Editors
Imports MiteRio.CmnDate
Imports MiteRio.FKDef

Partial Public Class CLS_D06_Jyu

    Private Structure typSaiban
        Dim DATA_NO As Integer        '採番ID
        Dim SAIBANHOU As genmSaibanHou '採番方法(年月,年,累計,設定なし)
        Dim DEN_NO As Integer        '伝票№
        Dim MIN_NO As Integer '最低伝票№
        Dim MAX_NO As Integer '最大伝票№
    End Structure

End Class
