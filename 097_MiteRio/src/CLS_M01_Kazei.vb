Option Strict Off
Option Explicit On

''' <summary>
''' 課税区分マスタ(M01_KAZEI_HD/BD)クラス
''' </summary>
Public Class CLS_M01_Kazei

    Public m_Com01 As Com01

    Public Sub New(ByRef PI_Com01 As Com01)
        m_Com01 = PI_Com01
    End Sub

End Class
