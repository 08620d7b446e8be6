Partial Public Class FRM_LS03_001

    ' Constants the form's files use and no file of the program declared.
    Private Const C_NORMAL As Integer = Com01Def.ERR_NORMAL         '正常終了

    'シートのインデックス（enmSht と同じ並び）
    Private Const C_INDEX_SHT_HYO As Integer = enmSht.Hyo
    Private Const C_INDEX_SHT_SUM As Integer = enmSht.Sum
    Private Const C_INDEX_SHT_SUM_NUKI As Integer = enmSht.Sum_Nuki

    'シートキー列（enmGokei.KeyKeiFl と同じ列）
    Private Const C_INDEX_COL_HYO_KEY As Integer = 0

    ''' <summary>
    ''' m_grpKei の添字: 0 to 3 are the key levels, RyoKei the total kept apart from them.
    ''' </summary>
    Private Enum iLv As Integer
        RyoKei = 4
    End Enum

End Class
