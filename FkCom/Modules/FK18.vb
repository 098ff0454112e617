''' <summary>BtoB 受注の作成処理区分。</summary>
Public Module FK18

    ''' <summary>
    ''' 作成処理 (2:確定 3:保留 9:キャンセル 10:削除)。F90 はこの値を処理区分として持ち、
    ''' カートリストの状況 STATE (MDL_F90_Main.enmSyoriFl) と比べるので、値はそれと同じ。
    ''' </summary>
    Public Enum FK18Sakuseisyori As Integer
        Fix = 2
        Pending = 3
        Cancel = 9
        Sakujo = 10
    End Enum

End Module
