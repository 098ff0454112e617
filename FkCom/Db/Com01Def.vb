''' <summary>Definitions of the DB class Com01: its result codes and the kind of database server.</summary>
Public Module Com01Def

    ''' <summary>Result of a Com01 call. Success is one value under every name the files use; a result below
    ''' Ok is a failure, Inv (a query that ran and found no row) lies above it.</summary>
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
        ''' <summary>The query ran and found no row.</summary>
        Inv = 15
        ''' <summary>A row read under lock no longer matches what the caller read (its counter changed).</summary>
        ReadErr = -100
        ''' <summary>Another terminal or process holds the row or table.</summary>
        LockErr = -110
        Haita = LockErr
        ''' <summary>A row with the same primary key is there already.</summary>
        PrKeyErr = -120
        Jyu = PrKeyErr
        ''' <summary>Any other failure.</summary>
        Err = -255
    End Enum

    ''' <summary>Where the database server runs: on this network, SQL Azure, or SQL Azure of the user's own.</summary>
    Public Enum genmDBServerFl As Integer
        Lan = 0
        Cloud = 1
        Self = 2
    End Enum

    ''' <summary>The approval state (APPROVAL_FL) of a sales slip written as approved: 4, which the payment and
    ''' approval queries read as fully approved (FKDef.genmApprovalFl.EndApprove).</summary>
    Public Enum Com01_UriApproval As Integer
        Approval_Appr = 4
    End Enum

End Module
