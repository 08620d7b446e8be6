' Resets a stock record passed by reference, with the same steps in the same order as
' ClearRec_Keikan. Nested parts are cleared through their own Clear methods, and plain fields are
' set to Nothing.
Option Explicit On
''' <summary>
''' Rec_Zaicho
''' </summary>
Public Class Rec_Zaicho

    ''' <summary>
    ''' 倍率在庫レコード初期化
    ''' </summary>
    ''' <param name="REC">Rec_Zaiko格納レコード</param>
    Public Shared Sub ClearRec_ZaiCho(ByRef REC As FK020Rec.ZCOM_CMA1.Rec_Zaiko)
        'レコードの初期化
        REC.Hin.Clear()
        REC.Koza.Clear()
        REC.HinCd.Clear()
        REC.SoukoCd.Clear()
        REC.Hin_Nm = Nothing
        REC.Hin_Rm = Nothing
        REC.Souko_Nm = Nothing
        REC.Souko_Rm = Nothing
        REC.Tanaban = Nothing
        REC.Sunpou1.Clear()
        REC.Sunpou2.Clear()
        REC.Sunpou3.Clear()
        REC.Sunpou4.Clear()
        REC.Dispsort = Nothing
    End Sub
End Class
