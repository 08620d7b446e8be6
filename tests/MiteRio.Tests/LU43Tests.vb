Imports Xunit

''' <summary>
''' LU43 売上実績表: 請求先別の集計を二つの期間で比べる(SalesSummaryQuery、画面の F10 と同じ条件の渡し方)
''' </summary>
Public Class LU43Tests
    Implements IDisposable

    ''' <summary>
    ''' Slip codes this fixture inserted itself. Dispose deletes only these, so codes that were
    ''' already in C06_DENKU stay in place.
    ''' </summary>
    Private ReadOnly m_addedDenku As New List(Of String)

    Public Sub New()
        ProgramRunner.InitFK01()
        ' The fixed test keys are removed first, so after a run that ended without Dispose the
        ' inserts below don't meet rows with the same keys.
        Cleanup()
        '売上(510)と返品(511)の伝区: 無ければ足して、後で消す
        For Each cd As String In New String() {"510", "511"}
            Dim ds As DataSet = Nothing
            ' A code is inserted only when the lookup does not report Ok. 510 is written with
            ' ZAIK_FUGO -1 and 511 with 1.
            If FK01.gcnnMain.ExecuteAdapter("SELECT DENKU_CD FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD = '" & cd & "'", ds, "") <> Com01Def.Com01Err.Ok Then
                FK01.gcnnMain.RunSql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_NM, ZAIK_FUGO) VALUES ('0001', '" & cd & "', N'テスト', " & If(cd = "510", "-1", "1") & ")")
                m_addedDenku.Add(cd)
            End If
        Next
        'TL43A と TL43SEQ の請求先は TL43SEQ、TL43B は自分
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, SEQSK_CD) VALUES " &
                             "('0001', 'TL43SEQ', N'テスト請求', N'本社', 'TL43SEQ'), ('0001', 'TL43A', N'テスト支店', N'', 'TL43SEQ'), " &
                             "('0001', 'TL43B', N'テスト別件', N'', 'TL43B')")
        '1月が期間1、2月が期間2。994305 は計上されていない売上
        FK01.gcnnMain.RunSql("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, TOKSK_CD, DEN_YMD, KEIJO_FL) VALUES " &
                             "('0001', 994301, 'TL43A', '20980110', 1), ('0001', 994302, 'TL43SEQ', '20980115', 1), " &
                             "('0001', 994303, 'TL43B', '20980210', 1), ('0001', 994304, 'TL43A', '20980220', 1), " &
                             "('0001', 994305, 'TL43A', '20980112', 0)")
        ' Slip 994305 carries 9999 on every amount but is not posted, so any nonzero trace of 9999
        ' in the sums would break the expected figures below.
        FK01.gcnnMain.RunSql("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, DENKU_CD, ZEIOFF, INSU, GEN_ZEIOFF) VALUES " &
                             "('0001', 994301, 1, '510', 1000, 2, 600), ('0001', 994301, 2, '511', -200, -1, -120), " &
                             "('0001', 994302, 1, '510', 500, 1, 300), ('0001', 994303, 1, '510', 700, 1, 400), " &
                             "('0001', 994304, 1, '510', 300, 1, 100), ('0001', 994305, 1, '510', 9999, 1, 9999)")
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 994301 AND 994305")
        FK01.gcnnMain.RunSql("DELETE FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 994301 AND 994305")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD IN ('TL43SEQ', 'TL43A', 'TL43B')")
    End Sub

    ''' <summary>
    ''' Test rows are deleted first, then only the slip codes recorded in m_addedDenku, then the
    ''' processing window the test created is closed and cleared.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        For Each cd As String In m_addedDenku
            FK01.gcnnMain.RunSql("DELETE FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD = '" & cd & "'")
        Next
        If MDL_LU43_Main.m_frmSyori IsNot Nothing Then
            MDL_LU43_Main.m_frmSyori.Close()
            MDL_LU43_Main.m_frmSyori = Nothing
        End If
    End Sub

    <Fact>
    Public Sub Per_billing_party_sums_of_two_periods_come_as_one_row_each()
        '画面の F10 と同じ: 条件を m_Joken に入れ、処理中画面を出してから GetData
        MDL_LU43_Main.m_Joken.Initialize()
        ' m_Joken is shared module state, so Initialize clears what an earlier test left before
        ' the conditions are set.
        MDL_LU43_Main.m_Joken.ReportFormat = ReportState.TyohyoKind.SequentialSummary
        MDL_LU43_Main.m_Joken.chkKikanSiyo = True
        MDL_LU43_Main.m_Joken.KikanFr = "20980101"
        MDL_LU43_Main.m_Joken.KikanTo = "20980131"
        MDL_LU43_Main.m_Joken.KikanFr2 = "20980201"
        MDL_LU43_Main.m_Joken.KikanTo2 = "20980228"
        ' TL43A, TL43B and TL43SEQ all sort as strings between TL43 and TL43Z. The result is
        ' expected to hold exactly their two billing parties.
        MDL_LU43_Main.m_Joken.TitleCdFr = "TL43"
        MDL_LU43_Main.m_Joken.TitleCdTo = "TL43Z"
        MDL_LU43_Main.m_frmSyori = New FRM_COM09_001(Nothing, True, {"データ取得中", "データ出力中"})
        Dim ds As New DataSet
        Dim msg As String = ""
        Assert.True(SalesSummaryQuery.GetData(ds, msg) = 0, msg)

        ' Rows are expected sorted by billing code, TL43B before TL43SEQ. TL43A never appears as a
        ' row of its own because its slips are summed under TL43SEQ.
        Dim rows As DataRow() = ds.Tables(0).Rows.Cast(Of DataRow).ToArray()
        Assert.Equal(New String() {"TL43B", "TL43SEQ"}, rows.Select(Function(r) CStr(r("SYUKEI_CD1")).Trim).ToArray())
        ' For TL43SEQ, period 1 is sales 1000+500=1500, return -200, net 1300 and cost
        ' 600-120+300=780. Period 2 comes only from 994304: 300 sales and net, 100 cost.
        Dim seq As DataRow = rows(1)
        Assert.Equal("テスト請求 本社", CStr(seq("SYUKEI_NM1")).Trim)
        '期間1: 支店の売上1000・返品-200 と本社の500、計上されていない売上は入らない
        Assert.Equal(New Decimal() {1500, -200, 1300, 780, 300, 300, 100},
                     {"URIAGE_1", "HENHIN_1", "JUNURI_1", "GENKA_1", "URIAGE_2", "JUNURI_2", "GENKA_2"}.Select(Function(c) CDec(seq(c))).ToArray())
        ' TL43B has only slip 994303, in the second period, so its period 1 sums are 0 and period
        ' 2 gives sales 700 and cost 400.
        Assert.Equal(New Decimal() {0, 0, 700, 400},
                     {"URIAGE_1", "JUNURI_1", "URIAGE_2", "GENKA_2"}.Select(Function(c) CDec(rows(0)(c))).ToArray())
    End Sub

End Class
