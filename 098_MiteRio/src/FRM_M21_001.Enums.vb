' Declares the enumerations of FRM_M21_001: processing states, list column positions, a sheet
' identifier and selection targets. No member has an explicit value, so each enum numbers its
' members from 0 in declared order. For example, enmCol runs from HenkoFlg = 0 to Cnter = 14.
' Inserting or reordering a member therefore shifts the value of every later member, and any code
' that converts these values to or from integers would then change meaning.
Imports System.Data.SqlClient
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_M21_001
    Inherits MiteRio.FRM_COM01_001

    ''' <summary>処理区分</summary>
    Private Enum MyMode
        ''' <summary>初期</summary>
        Init
        ''' <summary>初期エラー</summary>
        InitErr
        ''' <summary>更新</summary>
        Changed
        ''' <summary>処理済</summary>
        Hyoji
    End Enum

    ''' <summary>一覧列名</summary>
    Private Enum enmCol
        ''' <summary>変更</summary>
        HenkoFlg
        ''' <summary>削除</summary>
        DelBtn
        ''' <summary>コード</summary>
        Cd
        ''' <summary>名称</summary>
        Nm
        ''' <summary>名称2</summary>
        Nm2
        ''' <summary>めっき厚み</summary>
        Metuke
        ''' <summary>輪郭比重</summary>
        Hijyu
        ''' <summary>重量計算位置</summary>
        JurKeiFl
        ''' <summary>重量計算位置名称</summary>
        JurKeiNm
        ''' <summary>デフォルトセット</summary>
        DefSet
        ''' <summary>デフォルトセット名</summary>
        DefSetNm
        ''' <summary>登録日</summary>
        TrkYmd
        ''' <summary>最終変更日</summary>
        MntYmd
        ''' <summary>Inpman連動用発注備考</summary>
        InpmanRm
        ''' <summary>コンボボックスのセルCOL</summary>
        Cnter
    End Enum

    ''' <summary>一覧シート定義</summary>
    Private Enum enmSht
        ''' <summary>
        ''' Bnr is the only member of enmSht, so its value is 0.
        ''' </summary>
        Bnr
    End Enum

#Region "選択対象"
    ''' <summary>
    ''' enmTaisyo is Public, unlike the other enums here, so it can be referenced outside this
    ''' class. Its nineteen members run from TkBnr = 0 to TokskRank = 18, with HnBnr1 through HnBnr6
    ''' at 7 through 12.
    ''' </summary>
    Public Enum enmTaisyo
        ''' <summary>客先ブロア</summary>
        TkBnr
        ''' <summary>社内ブロア</summary>
        SkBnr
        ''' <summary>送りブロア</summary>
        SoBnr
        ''' <summary>適用方法</summary>
        Tiku
        ''' <summary>対象単位</summary>
        Tani
        ''' <summary>係数値</summary>
        Keisyo
        ''' <summary>未定</summary>
        MitTeki
        ''' <summary>品番1</summary>
        HnBnr1
        ''' <summary>品番2</summary>
        HnBnr2
        ''' <summary>品番3</summary>
        HnBnr3
        ''' <summary>品番4</summary>
        HnBnr4
        ''' <summary>品番5</summary>
        HnBnr5
        ''' <summary>品番6</summary>
        HnBnr6
        ''' <summary>摘要</summary>
        Tekiyou
        ''' <summary>工周</summary>
        Kousyu
        ''' <summary>形状</summary>
        Keijou
        ''' <summary>表面処理</summary>
        Hyoumen
        ''' <summary>加工種</summary>
        KakouSyu
        ''' <summary>特殊工程ランク</summary>
        TokskRank
    End Enum

#End Region

End Class
