''' <summary>MstDef (部品 015) のうち、015 の宣言にないもの: 使用区分。</summary>
Partial Public Module MstDef

    ''' <summary>使用区分 (0:使用しない 1:使用する 2:使用する(注文停止))</summary>
    Public Enum defSiyoKbn As Integer
        Off = 0
        SiyoOff = 0
        [On] = 1
        SiyoOn = 1
        SiyoOnTeisi = 2
    End Enum

End Module
