' FKClass: the classes whose types MDL_LS31_Main declares its fields with (m_tclsDesignHaki, m_CmnDataSelect).
' Nothing in LS31 reads their members, so they stand here as plain classes.
Namespace FKClass

    ''' <summary>FrmDesignMOD 引き渡し用クラス</summary>
    Public Class clsDesignHaki
    End Class

    ''' <summary>共通データセレクト用クラス</summary>
    Public Class clsCmnDataSelect
    End Class

End Namespace
