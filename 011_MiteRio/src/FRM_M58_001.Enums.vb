' Holds this form's fixed values: a private mode enum, the SS column order in enmCol numbered from
' 0 (HenkoFlg is 0, Cnter is 5), integer constants that alias those columns and so shift with any
' reordering, and 1 as the changed-row flag.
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
        HenkoFlg    '変更フラグ
        DelBtn      '削除ボタン
        ToSunpou
        SurDec
        JurDec
        Cnter
    End Enum

    'SSの列（enmCol の別名）
    Private Const C_COL_KOUSINFLG As Integer = enmCol.HenkoFlg
    Private Const C_COL_DELCHK As Integer = enmCol.DelBtn
    Private Const C_COL_HJ_TO_SUNPOU As Integer = enmCol.ToSunpou
    Private Const C_COL_HJ_SU_TNK_DEC As Integer = enmCol.SurDec
    Private Const C_COL_HJ_JU_TNK_DEC As Integer = enmCol.JurDec
    Private Const C_COL_CNTER As Integer = enmCol.Cnter

    '更新フラグ（変更された行）
    Private Const CONST_UPDATEROW As Integer = 1

End Class
