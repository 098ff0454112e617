''' <summary>Definitions of the DB class Com01: its result codes and the kind of database server.</summary>
Public Module Com01Def

    ''' <summary>Result of a Com01 call. Success is one value under every name the files use.</summary>
    Public Enum Com01Err As Integer
        Ok = 0
        NoErr = Ok
        Suc = Ok
        Success = Ok
        Sucsess = Ok
        Nml = Ok
        Normal = Ok
        None = Ok
        Com01_Normal = Ok
        ''' <summary>The statement ran and found no row.</summary>
        Inv = 15
        LockErr = -100
        Haita = LockErr
        PrKeyErr = -150
        Jyu = PrKeyErr
        ReadErr = -200
        Err = -255
    End Enum

    ''' <summary>Where the database server runs.</summary>
    Public Enum genmDBServerFl As Integer
        Self = 0
        Cloud = 1
    End Enum

End Module
