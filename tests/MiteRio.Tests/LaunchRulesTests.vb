Imports Xunit

''' <summary>
''' メインメニューの起動規則(FK01): 同時稼動禁止(C13_KINSI_PG)、起動中PG(C14_ACTIVE_PG)、担当者の権限(M30_KENGEN)
''' </summary>
Public Class LaunchRulesTests
    Implements IDisposable

    ''' <summary>
    ''' Cleanup runs first so that registrations or rights rows left by a stopped run cannot change
    ''' the results.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
    End Sub

    Private Sub Cleanup()
        Dim msg As String = ""
        FK01.gcnnMain.RunSql("DELETE FROM C13_KINSI_PG WHERE KAISYA_CD = '0001' AND PG_ID = 'D06' AND KINSI_PGID = 'D01'")
        FK01.gcnnMain.RunSql("DELETE FROM C14_ACTIVE_PG WHERE KAISYA_CD = '0001' AND PG_ID IN ('D01', 'D06') AND TANID IN ('TEST01', 'TEST02')")
        FK01.gcnnMain.RunSql("DELETE FROM M30_KENGEN WHERE KAISYA_CD = '0001' AND PG_ID = 'D11' AND TAN_CD = 'T001'")
    End Sub

    ''' <summary>
    ''' Also resets gstrTanmatu to the runner's terminal, because the first test switches it to
    ''' TEST02 for a while.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        FK01.gstrTanmatu = ProgramRunner.C_TANMATU
    End Sub

    ''' <summary>
    ''' Counts rows for terminal TEST01 and the given program. A failed query counts as 0.
    ''' </summary>
    Private Function ActiveCount(ByVal PI_PgId As String) As Integer
        Dim ds As DataSet = Nothing
        If FK01.gcnnMain.ExecuteAdapter("SELECT PG_ID FROM C14_ACTIVE_PG WHERE KAISYA_CD = '0001' AND TANID = 'TEST01' AND PG_ID = '" & PI_PgId & "'", ds, "") <> Com01Def.Com01Err.Ok Then Return 0
        Return ds.Tables(0).Rows.Count
    End Function

    <Fact>
    Public Sub A_program_is_blocked_while_a_program_it_may_not_run_with_is_active()
        Dim kinsiId As String = "", kinsiNm As String = "", msg As String = ""
        Dim jiTanmatu As Boolean
        ' This row means D06 may not run while D01 is active. Without a running D01, D06 registers
        ' with result 0 and clearing removes it again.
        FK01.gcnnMain.RunSql("INSERT INTO C13_KINSI_PG (KAISYA_CD, PG_ID, KINSI_PGID) VALUES ('0001', 'D06', 'D01')")
        '禁止相手が起動していなければ登録される
        Assert.Equal(0, FK01.FK01_FncEntry_PGID("D06", kinsiId, kinsiNm, msg))
        Assert.Equal(1, ActiveCount("D06"))
        Assert.Equal(0, FK01.FK01_FncClear_PGID("D06", msg))
        Assert.Equal(0, ActiveCount("D06"))
        '他の端末で禁止相手(D01)が起動中なら登録されない
        FK01.gstrTanmatu = "TEST02"
        ' Registers D01 as if from terminal TEST02.
        Assert.Equal(0, FK01.FK01_FncEntry_PGID("D01", kinsiId, kinsiNm, msg))
        FK01.gstrTanmatu = ProgramRunner.C_TANMATU
        ' Back on the runner's terminal, D06 now gets 15, kinsiId names D01, jiTanmatu is False,
        ' and no D06 row is written.
        Assert.Equal(15, FK01.FK01_FncEntry_PGID("D06", kinsiId, kinsiNm, msg, jiTanmatu))
        Assert.Equal("D01", kinsiId.Trim)
        Assert.False(jiTanmatu)
        Assert.Equal(0, ActiveCount("D06"))
    End Sub

    <Fact>
    Public Sub A_running_program_is_found_by_the_handle_its_main_form_registers()
        Dim kinsiId As String = "", kinsiNm As String = "", msg As String = ""
        Dim handle As IntPtr
        Assert.Equal(0, FK01.FK01_FncEntry_PGID("D01", kinsiId, kinsiNm, msg))
        '起動直後(ハンドル未登録)は表示中ではない
        Assert.Equal(0, FK01.FK01_FncCheckHyojiPG("D01", handle, msg))
        ' 4711 is an arbitrary handle. After it is stored, the check returns 15 and hands the same
        ' handle back.
        Assert.Equal(0, FK01.FK01_UpdateActivePG("D01", New IntPtr(4711), msg))
        Assert.Equal(15, FK01.FK01_FncCheckHyojiPG("D01", handle, msg))
        Assert.Equal(New IntPtr(4711), handle)
    End Sub

    <Fact>
    Public Sub Rights_come_from_the_staff_row_and_staff_9999_has_all()
        Dim intKyoka As Integer, msg As String = ""
        ' KYOKA_KBN 65 must read back unchanged and must allow printing but not editing. Staff
        ' 9999 then gets GC_KENGEN_MASK_ALL without any M30 row.
        FK01.gcnnMain.RunSql("INSERT INTO M30_KENGEN (KAISYA_CD, PG_ID, TAN_CD, KYOKA_KBN) VALUES ('0001', 'D11', 'T001', 65)")
        FK01.FK01_GetKengen("D11", "T001", intKyoka, msg)
        Assert.Equal(65, intKyoka)
        Assert.True(FK01.FK01_Kengen_CanPrint(intKyoka))
        Assert.False(FK01.FK01_Kengen_CanEdit(intKyoka))
        FK01.FK01_GetKengen("D11", "9999", intKyoka, msg)
        Assert.Equal(FK01.GC_KENGEN_MASK_ALL, intKyoka)
    End Sub

End Class
