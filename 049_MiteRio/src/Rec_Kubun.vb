Option Explicit On
''' <summary>
''' Rec_Kubun
''' 区分のレコードクラス
''' </summary>
Public Class Rec_Kubun
    ''' <summary>
    ''' 集計方法区分レコード
    ''' </summary>
    Public Structure Kubun_Shukei
        ''' <summary>
        ''' 集計方法区分レコードREC初期化メソッド
        ''' </summary>
        Public Sub Clear()
            ' Assigning Nothing gives each enum field the value 0, whether or not a member is
            ' defined for 0.
            KubunType = Nothing
            KubunCode = Nothing
        End Sub

        ''' <summary>区分タイプ</summary>
        Public KubunType As FK99.Enum_KubunType
        ''' <summary>区分コード</summary>
        Public KubunCode As FK99.Enum_Cd_ShukeiKbn
    End Structure
End Class
