Partial Class FRM_M42_001
    Inherits FRM_COM01_001

End Class
