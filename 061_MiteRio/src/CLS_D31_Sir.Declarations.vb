Partial Public Class CLS_D31_Sir
#Region "指示書　　登録処理"

    ''' <summary>
    ''' 保留区分
    ''' </summary>
    Public Enum enmKouSiji

        ''' <summary>削除</summary>
        Del = -1

        ''' <summary>処理をしない</summary>
        Skip = 0

        ''' <summary>追加</summary>
        Add = 1

        ''' <summary>更新</summary>
        Upd = 2

    End Enum

    ''' <summary>
    ''' Value type visible only inside this class, so assigning it copies every field; it pairs the
    ''' fetched year number with numbering settings.
    ''' </summary>
    Private Structure typSaiban
        '採番年番
        Public DATA_NO As Integer        '年番システムよりの取得年番

        '採番設定
        Public SAIBANHOU As FKDef.genmSaibanHou         '採番方法
        Public DEN_NO As Integer                        '電票区分
        Public MIN_NO As Integer                        '採番開始番号
        Public MAX_NO As Integer                        '採番終了番号
    End Structure

#End Region

End Class
