' Adapts a FarPoint spread sheet for the stock information list. It shadows the column index table
' and overrides the methods that report the keyed and the locked columns. The constructor hands
' the spread and its sheet to the inherited adapter. The key list and the lock list name the same
' thirteen columns, from Jyun at 0 to Biko at 18, so every listed column is read-only.
Option Explicit On
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
''' <summary>
''' SprAdpOp_ZaikoInfor_ver2
'''  在庫 倍率選択クラス
''' </summary>
Public Class SprAdpOp_ZaikoInfor_ver2
    Inherits SprAdpOp_ZaikoInfor

    ''' <summary>
    ''' spdのサイズの最大化を行う場合</summary>
    Shadows Class Spr
        ''' <summary>スプレッドのカラム最大数</summary>
        Public Shadows Const ColMaxCnt As Integer = 19
        ''' <summary>
        ''' Zero, equal to Jyun; neither override in this class reads it.
        ''' </summary>
        Public Shadows Const LockCell As Integer = 0

        ''' <summary>順</summary>
        Public Shadows Const Jyun As Integer = 0
        ''' <summary>商品コード</summary>
        Public Shadows Const HinCd As Integer = 1
        ''' <summary>品名１</summary>
        Public Shadows Const Hin_Nm As Integer = 2
        ''' <summary>
        ''' Warehouse code and name sit at 3 and 4, between the item columns and Hazai at 5.
        ''' </summary>
        Public Shadows Const SoukoCd As Integer = 3
        Public Shadows Const SoukoNm As Integer = 4
        Public Shadows Const Hazai As Integer = 5
        Public Shadows Const Sunpou1 As Integer = 6
        Public Shadows Const Sunpou2 As Integer = 7
        Public Shadows Const Sunpou3 As Integer = 8
        Public Shadows Const Sunpou4 As Integer = 9
        ''' <summary>実在庫重量</summary>
        Public Shadows Const JituZaikoRyo As Integer = 10
        ''' <summary>
        ''' The lot column is at 11, and Biko jumps to 18, so no name in this table uses indexes 12
        ''' to 17.
        ''' </summary>
        Public Shadows Const RecoLot As Integer = 11
        Public Shadows Const Biko As Integer = 18

    End Class
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="spr">対象スプレッド</param>
    Public Sub New(ByVal spr As FpSpread, ByVal sheet As SheetView)
        ' Passes the spread and its sheet unchanged to the inherited adapter.
        MyBase.New(spr, sheet)
    End Sub

    ''' <summary>
    ''' スプレッドの列インデックス取得
    ''' </summary>
    ''' <param name="columnKeys">列インデックス</param>
    Protected Overrides Sub GetColumnKeys(ByRef columnKeys As ArrayList)
        ' Appends thirteen keys in column order to the caller's list, ending with RecoLot and then
        ' Biko.
        columnKeys.Add(Spr.Jyun)
        columnKeys.Add(Spr.HinCd)
        columnKeys.Add(Spr.Hin_Nm)
        columnKeys.Add(Spr.SoukoCd)
        columnKeys.Add(Spr.SoukoNm)
        columnKeys.Add(Spr.Hazai)
        columnKeys.Add(Spr.Sunpou1)
        columnKeys.Add(Spr.Sunpou2)
        columnKeys.Add(Spr.Sunpou3)
        columnKeys.Add(Spr.Sunpou4)
        columnKeys.Add(Spr.JituZaikoRyo)
        columnKeys.Add(Spr.RecoLot)
        columnKeys.Add(Spr.Biko)
    End Sub

# Region "ロック処理"
    ''' <summary>
    ''' ロックの対象列インデックス取得
    ''' </summary>
    ''' <param name="colKeys">列インデックス</param>
    Protected Overrides Sub GetLockKeys(ByRef colKeys As Integer())
        ' Replaces the caller's array with a new one listing the thirteen keyed columns. Because
        ' it is passed ByRef, the caller receives this array, and any column added to
        ' GetColumnKeys stays unlocked unless it is also added here.
        colKeys = New Integer() {Spr.Jyun, Spr.HinCd, Spr.Hin_Nm, Spr.SoukoCd, _
        Spr.SoukoNm, Spr.Hazai, Spr.Sunpou1, Spr.Sunpou2, Spr.Sunpou3, Spr.Sunpou4,
        Spr.JituZaikoRyo, Spr.RecoLot, Spr.Biko}
    End Sub
#End Region

End Class
