Partial Class FRM_D53_001
    Inherits FRM_COM01_001

End Class
