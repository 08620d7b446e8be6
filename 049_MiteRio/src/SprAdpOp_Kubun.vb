' Spread adapter for a list of aggregation categories with a start and an end period column.
' SetKubun empties the sheet and then adds one numbered row for each entry in the list it is
' given. The overrides report the three keyed columns and lock the two period columns.
Option Explicit On
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
''' <summary>
''' SprAdpOp_Kubun
'''  区分 スプレッドアダプタークラス
''' </summary>
Public Class SprAdpOp_Kubun
    Inherits SprAdapter_Ver1

    ''' <summary>
    ''' spdのサイズの最大化を行う場合</summary>
    Class Spr
        ''' <summary>スプレッドのカラム最大数</summary>
        Public Const ColMaxCnt As Integer = 9
        ''' <summary>
        ''' Zero, the same index as ShukeiKbn; nothing in this class reads it.
        ''' </summary>
        Public Const LockCell As Integer = 0

        ''' <summary>集計区分</summary>
        Public Const ShukeiKbn As Integer = 0
        ''' <summary>
        ''' The period start and end columns come right after the category at 1 and 2, and these two
        ''' are the only locked columns.
        ''' </summary>
        Public Const KikanStart As Integer = 1
        Public Const KikanEnd As Integer = 2

    End Class

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="spr">対象スプレッド</param>
    Public Sub New(ByVal spr As FpSpread, ByVal sheet As SheetView)
        MyBase.New(spr, sheet)
    End Sub

    ''' <summary>
    ''' スプレッドの列インデックス取得
    ''' </summary>
    ''' <param name="columnKeys">列インデックス</param>
    Protected Overrides Sub GetColumnKeys(ByRef columnKeys As ArrayList)
        ' Three keys in column order, from 0 to 2.
        columnKeys.Add(Spr.ShukeiKbn)
        columnKeys.Add(Spr.KikanStart)
        columnKeys.Add(Spr.KikanEnd)
    End Sub

#Region "設定処理"
    ''' <summary>
    ''' スプレッドへの設定処理
    ''' </summary>
    ''' <param name="arr">区分配列</param>
    ''' <remarks>引き数で設定する場合</remarks>
    Public Sub SetKubun(ByVal arr As ArrayList)

        ' Runs before the loop, so an empty list leaves the sheet cleared with no rows added.
        Call Me.ClearSpread()

        ' Each element is converted to FK020Rec.ZCOM_CMA1.Rec_Kubun, so an element of another type
        ' throws at run time.
        For Each rec As FK020Rec.ZCOM_CMA1.Rec_Kubun In arr

            ' Adds one numbered row to the parent view for each element; for example, three
            ' entries give three rows.
            Call AddRowWithNumbering(Me.ParentSpreadView)

        Next

    End Sub
#End Region

#Region "ロック処理"
    ''' <summary>
    ''' ロックの対象列インデックス取得
    ''' </summary>
    ''' <param name="colKeys">列インデックス</param>
    Protected Overrides Sub GetLockKeys(ByRef colKeys As Integer())
        ' Only KikanStart and KikanEnd are locked; ShukeiKbn at index 0 is left out.
        colKeys = New Integer() {Spr.KikanStart, Spr.KikanEnd}
    End Sub
#End Region

End Class
