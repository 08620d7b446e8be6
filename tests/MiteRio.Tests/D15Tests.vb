Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' D15 移動平均原価再計算: 売上明細(伝区 510 等、原価法 12 の商品)の原単価を、倉庫商品累計(R31_SOUKO_HIN)の移動平均で
''' 計算し直し、変わった明細の売上を更新する(MDL_D15_001.RecalcSoukoMovingAvg、FRM_D15_001.SubMainProc と同じ呼び方)
''' </summary>
Public Class D15Tests
    Implements IDisposable

    ''' <summary>
    ''' Log file that RecalcSoukoMovingAvg writes to. It sits in the temp folder and Cleanup deletes
    ''' it, so the File.Exists check in the first fact can only see a file written by that run.
    ''' </summary>
    Private ReadOnly m_log As String = Path.Combine(Path.GetTempPath(), "D15Tests_log.csv")

    ''' <summary>
    ''' Fails the test with the connection's own error text when a fixture statement does not return
    ''' Ok. A broken seed then stops the test in the constructor instead of surfacing as a wrong
    ''' count later.
    ''' </summary>
    Private Shared Sub Seed(ByVal PI_Sql As String)
        Assert.True(FK01.gcnnMain.RunSql(PI_Sql) = Com01Def.Com01Err.Ok, FK01.gcnnMain.ErrorMessage)
    End Sub

    ''' <summary>
    ''' xUnit creates a new instance for each fact, so this constructor and Dispose bracket every
    ''' test. Cleanup runs first to remove rows left by an aborted earlier run; otherwise the
    ''' inserts below would hit existing keys and Seed would fail.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        Seed("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, GENKA_HOU) VALUES ('0001', 'TD15HIN', N'テスト品', 12)")
        Seed("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM) VALUES ('0001', 'TD15T', N'テスト得意')")
        Seed("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM) VALUES ('0001', 'Z15', N'テスト倉庫')")
        '売上の伝区と商品種別(CLS_D11_Uri が読む)
        Seed("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_RM, SIYO_KBN) VALUES ('0001', 'Z15', N'テスト', 1)")
        '仕入の累計: 10個で 1,000円 → 移動平均 100円
        Seed("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, DEN_YMD, INOUT_YMD, DEN_BNR_CD, DATA_NO, MEI_SEQ, DENKU_CD, SUR, JUR, ZEIOFF) VALUES " &
             "('0001', 'Z15', 'TD15HIN', '20260101', '20260101', '3', 990150, 1, '110', 10, 10, 1000)")
        '原単価 80 の売上(2明細)と、原単価が既に 100 の売上
        Seed("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, HAIT_YMD, TOKSK_CD) VALUES " &
             "('0001', 990151, 990151, '20260110', '20260110', 'TD15T'), ('0001', 990152, 990152, '20260111', '20260111', 'TD15T')")
        ' Worked numbers: the R31 row gives a moving average of 1,000 / 10 = 100. The two lines of
        ' 990151 carry 80 (2×80 = 160 and 3×80 = 240) and should become 200 and 300. The line of
        ' 990152 is already 100 × 1 = 100 and should be left alone.
        Seed("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, DENKU_CD, SOUKO_CD, HIN_CD, SUR, INSU, JUR, TANKA, KIN, GENTANKA, GENKA) VALUES " &
             "('0001', 990151, 1, 1, '510', 'Z15', 'TD15HIN', 2, 2, 2, 150, 300, 80, 160), " &
             "('0001', 990151, 2, 2, '510', 'Z15', 'TD15HIN', 3, 3, 3, 150, 450, 80, 240), " &
             "('0001', 990152, 1, 1, '510', 'Z15', 'TD15HIN', 1, 1, 1, 150, 150, 100, 100)")
    End Sub

    ''' <summary>
    ''' Lines (D12) are deleted before their headers (D11) and master rows last. RunSql results are
    ''' not checked here, so rows that are already absent do not fail the constructor or Dispose.
    ''' </summary>
    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (990151, 990152)")
        FK01.gcnnMain.RunSql("DELETE FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND DATA_NO IN (990151, 990152)")
        FK01.gcnnMain.RunSql("DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TD15HIN'")
        FK01.gcnnMain.RunSql("DELETE FROM R32_YUKO_SOUKO_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TD15HIN'")
        FK01.gcnnMain.RunSql("DELETE FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'Z15'")
        FK01.gcnnMain.RunSql("DELETE FROM M62_HIN_SYU WHERE KAISYA_CD = '0001' AND HIN_SYU_CD = 'Z15'")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD15T'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TD15HIN'")
        If File.Exists(m_log) Then File.Delete(m_log)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>
    ''' Builds the selection for the seeded warehouse and item over the given date range. It stores
    ''' a fresh CLS_D11_Uri in the module-level g_clsUri before the call. It returns
    ''' RecalcSoukoMovingAvg's result, where 0 means success. PO_Bd and PO_Hd receive the counts of
    ''' lines and slips that were updated, and PO_Msg receives the message.
    ''' </summary>
    Private Function Recalc(ByVal PI_Fr As String, ByVal PI_To As String, ByRef PO_Bd As Integer, ByRef PO_Hd As Integer, ByRef PO_Msg As String) As Integer
        Dim joken As New MDL_D15_001.gtypSijiJoken
        joken.Initialize()
        joken.SOUKO_CD = "Z15"
        joken.HIN_CD = "TD15HIN"
        joken.DEN_YMD_Fr = PI_Fr
        joken.DEN_YMD_To = PI_To
        MDL_D15_001.g_clsUri = New CLS_D11_Uri(FK01.gcnnMain)
        ' RecalcSoukoMovingAvg takes an owner form, so a throwaway form is shown for it. Using
        ' disposes the form once the result has been returned.
        Using owner As New Form()
            owner.Show()
            Return MDL_D15_001.RecalcSoukoMovingAvg(owner, joken, m_log, PO_Bd, PO_Hd, PO_Msg)
        End Using
    End Function

    <Fact>
    Public Sub Lines_whose_cost_differs_from_the_moving_average_are_updated()
        Dim bd As Integer, hd As Integer, msg As String = ""
        ' The January 2026 range covers the stock row dated 0101 and both sales slips dated 0110
        ' and 0111.
        Assert.True(Recalc("20260101", "20260131", bd, hd, msg) = 0, msg)
        '原単価 80 の２明細(１伝票)だけが更新される
        Assert.Equal(2, bd)
        ' One slip, because both changed lines belong to 990151. Slip 990152 already has a unit
        ' cost of 100 and is not counted.
        Assert.Equal(1, hd)
        Dim ds As New DataSet
        Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.ExecuteAdapter("SELECT DATA_NO, MEI_SEQ, GENTANKA, GENKA FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (990151, 990152) ORDER BY DATA_NO, MEI_SEQ", ds, ""))
        Dim t As DataTable = ds.Tables(0)
        Assert.Equal(3, t.Rows.Count)
        ' The ORDER BY DATA_NO, MEI_SEQ makes rows 0 and 1 the two lines of 990151 (2×100 and
        ' 3×100) and row 2 the untouched line of 990152.
        Assert.Equal(100D, CDec(t.Rows(0)("GENTANKA")))
        Assert.Equal(200D, CDec(t.Rows(0)("GENKA")))
        Assert.Equal(100D, CDec(t.Rows(1)("GENTANKA")))
        Assert.Equal(300D, CDec(t.Rows(1)("GENKA")))
        Assert.Equal(100D, CDec(t.Rows(2)("GENKA")))
        Assert.True(File.Exists(m_log))
    End Sub

    <Fact>
    Public Sub A_period_without_sales_is_reported()
        Dim bd As Integer, hd As Integer, msg As String = ""
        ' No seeded sale falls in January 2025, so the call must return non-zero and leave the
        ' line count at 0.
        Assert.NotEqual(0, Recalc("20250101", "20250131", bd, hd, msg))
        Assert.Equal("更新対象となる売上データはありませんでした。", msg)
        Assert.Equal(0, bd)
    End Sub
End Class
