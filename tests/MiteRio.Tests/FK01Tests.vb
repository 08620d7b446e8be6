Imports Xunit

''' <summary>FK01: 権限のビットマスク、月度締日</summary>
Public Class FK01Tests

    <Fact>
    Public Sub Kengen_checks_each_bit_of_the_rights_mask()
        '使用+印刷のみ
        Dim intKyoka As Integer = FK01.GC_KENGEN_MASK_USE Or FK01.GC_KENGEN_MASK_PRINT
        ' Only the use and print bits are set, and each check tests its own bit, so every other
        ' right is false.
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
        ' The logged-in rights are global, so they are saved and restored in Finally for the other
        ' tests.
        Dim intSave As Integer = FK01.glngKyokaKbn
        Try
            FK01.glngKyokaKbn = FK01.GC_KENGEN_MASK_USE Or FK01.GC_KENGEN_MASK_EDIT
            ' With no argument, the checks read FK01.glngKyokaKbn.
            Assert.True(FK01.FK01_Kengen_CanEdit())
            Assert.False(FK01.FK01_Kengen_CanAdd())
        Finally
            FK01.glngKyokaKbn = intSave
        End Try
    End Sub

    <Fact>
    Public Sub Month_closing_date_keeps_month_end_as_99_and_ends_a_fixed_day_at_the_month_end()
        ' The closing date is read through the database connection and company settings, so FK01
        ' is initialised first.
        ProgramRunner.InitFK01()
        Dim strYmd As String = ""
        '月末締め(決算 0399): 販売年度の月次締切日(C02_HANB_NDO)と同じ 99 の形
        Assert.Equal(0, FK01.FK01_CalcMonSimYmd("20250415", strYmd))
        Assert.Equal("20250499", strYmd)
        '30日締め: ２月は月末の28日
        FK01.gcnnMain.RunSql("DELETE FROM C02_HANB_NDO WHERE KAISYA_CD = 'T961'")
        ' Test company T961 closes its year on 0330, so its months close on the 30th.
        FK01.gcnnMain.RunSql("INSERT INTO C02_HANB_NDO (KAISYA_CD, SETL_YMD, KISU, FROM_YMD, TO_YMD) VALUES ('T961', '20250330', 1, '20240331', '20250330')")
        Try
            FK01.gstrKaiCd = "T961"
            ' February 2025 has no 30th, so the closing date falls back to the month end, the
            ' 28th.
            Assert.Equal(0, FK01.FK01_CalcMonSimYmd("20250215", strYmd))
            Assert.Equal("20250228", strYmd)
            ' The 10th is before the 30th, so the closing date is the 30th of the same month.
            Assert.Equal(0, FK01.FK01_CalcMonSimYmd("20250110", strYmd))
            Assert.Equal("20250130", strYmd)
        Finally
            ' InitFK01 restores the company code changed above before the T961 year row is
            ' deleted.
            ProgramRunner.InitFK01()
            FK01.gcnnMain.RunSql("DELETE FROM C02_HANB_NDO WHERE KAISYA_CD = 'T961'")
        End Try
    End Sub

End Class
