Imports Xunit

''' <summary>FK01: 権限のビットマスク</summary>
Public Class FK01Tests

    <Fact>
    Public Sub Kengen_checks_each_bit_of_the_rights_mask()
        '使用+印刷のみ
        Dim intKyoka As Integer = FK01.GC_KENGEN_MASK_USE Or FK01.GC_KENGEN_MASK_PRINT
        Assert.True(FK01.FK01_Kengen_CanUse(intKyoka))
        Assert.True(FK01.FK01_Kengen_CanPrint(intKyoka))
        Assert.False(FK01.FK01_Kengen_CanAdd(intKyoka))
        Assert.False(FK01.FK01_Kengen_CanEdit(intKyoka))
        Assert.False(FK01.FK01_Kengen_CanDelete(intKyoka))
        Assert.False(FK01.FK01_Kengen_CanExcel(intKyoka))
        '全権限(担当者9999)
        Assert.True(FK01.FK01_Kengen_CanDelete(FK01.GC_KENGEN_MASK_ALL))
        Assert.True(FK01.FK01_Kengen_CanSyokai(FK01.GC_KENGEN_MASK_ALL))
    End Sub

    <Fact>
    Public Sub Kengen_without_argument_uses_the_rights_of_the_logged_in_staff()
        Dim intSave As Integer = FK01.glngKyokaKbn
        Try
            FK01.glngKyokaKbn = FK01.GC_KENGEN_MASK_USE Or FK01.GC_KENGEN_MASK_EDIT
            Assert.True(FK01.FK01_Kengen_CanEdit())
            Assert.False(FK01.FK01_Kengen_CanAdd())
        Finally
            FK01.glngKyokaKbn = intSave
        End Try
    End Sub

End Class
