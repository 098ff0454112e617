Partial Class FRM_M42_001
    Inherits MiteRio.FRM_COM01_001

End Class
