Option Explicit On

Imports FarPoint.Win
Imports FarPoint.Win.Spread

Partial Public Class SprAdpOp_ZaikoHinIchiranFr_ver1_001
    Inherits SprAdpOp_ZaikoHinIchiranFr_ver1

End Class
