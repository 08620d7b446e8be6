' Resets a stock record passed by reference so it can be refilled. Nested parts are emptied
' through their own Clear calls, and the name, short-name, shelf and display-sort fields are set
' to Nothing.
Option Explicit On
''' <summary>
''' Rec_Keikan
''' 経過別在庫照会用レコードクラス。
''' </summary>
Public Class Rec_Keikan
    ''' <summary>
    ''' 倍率在庫レコード初期化
    ''' </summary>
    ''' <param name="REC">Rec_Zaiko格納レコード</param>
    Public Shared Sub ClearRec_Keikan(ByRef REC As FK020Rec.ZCOM_CMA1.Rec_Zaiko)
        'レコードの初期化
        REC.Hin.Clear()
        REC.Koza.Clear()
        REC.HinCd.Clear()
        REC.SoukoCd.Clear()
        ' Assigning Nothing gives each field its type's default value, so no value from an earlier
        ' fill remains in these fields.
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
