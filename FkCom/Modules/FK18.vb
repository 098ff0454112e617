''' <summary>BtoB 受注の作成処理区分。</summary>
Public Module FK18

    ''' <summary>作成処理 (0:確定 1:保留 2:キャンセル 3:削除)</summary>
    Public Enum FK18Sakuseisyori As Integer
        Fix = 0
        Pending = 1
        Cancel = 2
        Sakujo = 3
    End Enum

End Module
