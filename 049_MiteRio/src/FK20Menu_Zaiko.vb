Option Explicit On
Partial Public Class FK20Menu_Zaiko

End Class
