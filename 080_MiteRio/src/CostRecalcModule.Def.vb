' 原価再計算の各ステップ（SetCutList/SetNskList ...）が正常終了で返す値。
Partial Module CostRecalcModule
    ''' <summary>
    ''' SetNskList and the other loaders return a literal 0, not this constant, and -255 on failure.
    ''' </summary>
    Public Const FsProcOK As Integer = 0
End Module
