' Declares two value structures for the form. typTarget gathers one target record's codes,
' quantity, unit, weights and weight flags, dimensions, lot flag, a result list with its line
' number and maximum, scale type, axis flag, measured value and memo. typBdTotal pairs an amount
' with its flag.
Partial Class FRM_D61_001
#Region "Structure"

    Public Structure typTarget
        Dim DATA_KBN As String
        Dim DATA_KBN_NO As String
        Dim CUR_CD As String
        Dim CUR_SU As Decimal
        Dim TANI_CD As String
        Dim TANI_JUR As Decimal
        Dim JUR As Decimal
        Dim JUR_KEI_FL As String
        Dim HIJYU As Decimal
        Dim SUNPOU_1 As Decimal
        Dim SUNPOU_2 As Decimal
        Dim SUNPOU_3 As Decimal
        Dim SUNPOU_4 As Decimal

        Dim LOT_FL As FKDef.genmLotFl
        Dim JUR_HSU_FL As String

        ''' <summary>
        ''' As a structure field of reference type, the list is Nothing until it is assigned.
        ''' </summary>
        Dim List_Res As List(Of typResult)  '###363 Add 
        Dim LINE_NO As Integer              '###363 Add
        Dim TbxType As TbxTypeEnum          '計量器区分(実行時）
        Dim Jiku_FL As Integer              '軸フラグ
        Dim dblKei As Double                '計量値
        Dim ResultMax As Integer            '###363 Add

        Dim BANGOU_CD As String     '###895

        Dim MEMO As String  'メモ必須対応
    End Structure

    Public Structure typBdTotal
        Dim KIN As Decimal
        Dim KIN_KEI_FL As String
    End Structure

#End Region

End Class
