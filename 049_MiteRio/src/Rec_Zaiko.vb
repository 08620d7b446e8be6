Option Explicit On
''' <summary>
''' FK99Rec_ZaiKo
''' 在庫のレコードクラス
''' </summary>
Public Class Rec_Zaiko

End Class
