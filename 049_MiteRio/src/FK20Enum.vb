Option Explicit On

''' <summary>
''' ゼロ表示Enum
''' </summary>
Public Enum FK20_Enum_ZeroHyouji As SByte
    ''' <summary>
    ''' 0 is the value an unset field of this enum holds.
    ''' </summary>
    Hyouji = 0
    NonHyouji = 1
End Enum

''' <summary>
''' 合計方法Enum
''' </summary>
Public Enum FK20_Enum_GokeiHoho As SByte
    SoukoHin = 0
    HinSouko = 1
End Enum
