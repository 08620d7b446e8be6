Partial Public Class FRM_M58_001
    Inherits FRM_COM01_001

    Private Enum MyMode
        InitErr
        Init
        Kakutei
        Changed
    End Enum

    'SSの列
    Public Enum enmCol
        ''' <summary>
        ''' Values count up from 0, so member order sets each grid column's index.
        ''' </summary>
        HenkoFlg    '変更フラグ
        DelBtn      '削除ボタン
        ToSunpou
        SurDec
        JurDec
        Cnter
    End Enum

End Class
