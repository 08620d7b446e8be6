' Its constructor passes the spread and sheet unchanged to the inherited adapter.
Option Explicit On

Imports FarPoint.Win
Imports FarPoint.Win.Spread

Partial Public Class SprAdpOp_ZaikoHinIchiranFr_ver1_001
    Inherits SprAdpOp_ZaikoHinIchiranFr_ver1

    Public Sub New(ByVal spr As FpSpread, ByVal sheet As SheetView)
        MyBase.New(spr, sheet)
    End Sub
End Class
