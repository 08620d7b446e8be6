Imports Xunit

''' <summary>
''' LU61 概況書: 事業所 Z9 の売上/仕入/目標/ベスト10 を MDL_LU61_001 と画面の F5 集計(GetGaikyo)で取り出す
''' </summary>
Public Class LU61Tests
    Implements IDisposable

    Private Const C_JIGYOU As String = "Z9"

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this seed is laid down before every test and
    ''' Dispose removes it afterwards. Cleanup runs first so rows left by an interrupted run don't
    ''' add to the asserted totals.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        Dim db As Com01 = FK01.gcnnMain
        db.RunSql("INSERT INTO M28_BUKA (KAISYA_CD, BUKA_CD, JIGYOU_CD) VALUES ('0001', 'Z061', 'Z9')")
        ' Both staff members belong to department Z061, which ties their sales budgets to that
        ' department in the department target table.
        db.RunSql("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_RM, BUKA_CD, SIYO_KBN) VALUES ('0001', 'Z061', 'LU61担1', 'Z061', 1), ('0001', 'Z062', 'LU61担2', 'Z061', 1)")
        db.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM) VALUES ('0001', 'LU61TOK1', 'LU61得意先1', 'LU61得1'), ('0001', 'LU61TOK2', 'LU61得意先2', 'LU61得2')")
        db.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_RM) VALUES ('0001', 'LU61HINA', 'LU61品A'), ('0001', 'LU61HINB', 'LU61品B')")
        ' Rows with URI_ARA_FL 0 are sales budgets, 1500 + 500 = 2000 thousand yen for Z061's
        ' staff, and the URI_ARA_FL 1 row is the 300 gross-profit budget. All of them sit under
        ' the period key 20250399, the one the tests expect to be read for base date 20240515.
        db.RunSql("INSERT INTO M93_TANTO_YOSAN (KAISYA_CD, SETL_YMD, TAN_CD, URI_ARA_FL, TUKI_YSN_2) VALUES " &
                  "('0001', '20250399', 'Z061', 0, 1500), ('0001', '20250399', 'Z062', 0, 500), ('0001', '20250399', 'Z061', 1, 300)")
        ' Four slips in unit Z9. 996101 on 2024/05/10 and 996102 on 2024/05/15 are counted, and
        ' 996103 falls in the same month a year earlier. 996104 shares 996101's date but has
        ' KEIJO_FL 0, so its 9000 must stay out of every total.
        db.RunSql("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_YMD, TOKSK_CD, TAN_CD, JIGYOU_CD, KEIJO_FL) VALUES " &
                  "('0001', 996101, '20240510', 'LU61TOK1', 'Z061', 'Z9', 1), ('0001', 996102, '20240515', 'LU61TOK2', 'Z062', 'Z9', 1), " &
                  "('0001', 996103, '20230512', 'LU61TOK1', 'Z061', 'Z9', 1), ('0001', 996104, '20240510', 'LU61TOK1', 'Z061', 'Z9', 0)")
        db.RunSql("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, HIN_CD, ZEIOFF, GENKA, GEN_ZEIOFF) VALUES " &
                  "('0001', 996101, 1, 'LU61HINA', 2000, 1500, 1500), ('0001', 996101, 2, 'LU61HINB', 1000, 600, 600), " &
                  "('0001', 996102, 1, 'LU61HINA', 5000, 3000, 3000), ('0001', 996103, 1, 'LU61HINA', 700, 500, 500), " &
                  "('0001', 996104, 1, 'LU61HINA', 9000, 1, 1)")
        ' Purchases of 800 on 2024/05/10 and 400 on 2024/05/12 make the day's purchase 800 and the
        ' month's purchase 1200.
        db.RunSql("INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_YMD, JIGYOU_CD, KEIJO_FL) VALUES ('0001', 996101, '20240510', 'Z9', 1), ('0001', 996102, '20240512', 'Z9', 1)")
        db.RunSql("INSERT INTO D32_SIR_BD (KAISYA_CD, DATA_NO, MEI_SEQ, ZEIOFF) VALUES ('0001', 996101, 1, 800), ('0001', 996102, 1, 400)")
    End Sub

    ''' <summary>
    ''' Deletes body rows before their headers and transactions before the masters they point to,
    ''' removing only the keys the constructor inserts.
    ''' </summary>
    Private Sub Cleanup()
        Dim db As Com01 = FK01.gcnnMain
        db.RunSql("DELETE FROM D32_SIR_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (996101, 996102)")
        db.RunSql("DELETE FROM D31_SIR_HD WHERE KAISYA_CD = '0001' AND DATA_NO IN (996101, 996102)")
        db.RunSql("DELETE FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (996101, 996102, 996103, 996104)")
        db.RunSql("DELETE FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND DATA_NO IN (996101, 996102, 996103, 996104)")
        db.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('LU61HINA', 'LU61HINB')")
        db.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD IN ('LU61TOK1', 'LU61TOK2')")
        db.RunSql("DELETE FROM M93_TANTO_YOSAN WHERE KAISYA_CD = '0001' AND TAN_CD IN ('Z061', 'Z062')")
        db.RunSql("DELETE FROM M29_TANTO WHERE KAISYA_CD = '0001' AND TAN_CD IN ('Z061', 'Z062')")
        db.RunSql("DELETE FROM M28_BUKA WHERE KAISYA_CD = '0001' AND BUKA_CD = 'Z061'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    <Fact>
    Public Sub TodayUri_and_TodaySir_total_the_counted_slips_of_the_day()
        ' The day 2024/05/10 takes only slip 996101: sales 2000 + 1000 = 3000, pre-tax cost 1500 +
        ' 600 = 2100, gross profit 900 and a rate of 900 / 3000 = 30 percent. The KEIJO_FL 0 slip
        ' is left out.
        Dim ds As New DataSet, msg As String = ""
        Assert.True(MDL_LU61_001.TodayUri_Jisseki("20240510", C_JIGYOU, ds, msg) = 0, msg)
        Dim r As DataRow = ds.Tables(0).Rows(0)
        Assert.Equal(3000D, CDec(r("ZEIOFF")))
        Assert.Equal(900D, CDec(r("ARARI")))
        Assert.Equal(30D, Math.Round(CDec(r("ARARIRITU")), 1))
        ds = New DataSet
        Assert.True(MDL_LU61_001.TodaySir_Jisseki("20240510", C_JIGYOU, ds, msg) = 0, msg)
        Assert.Equal(800D, CDec(ds.Tables(0).Rows(0)("ZEIOFF")))
    End Sub

    <Fact>
    Public Sub TodayUri_takes_the_pre_tax_cost_as_the_month_and_year_do()
        '当日も月度・年度と同じく税抜原価(GEN_ZEIOFF)で粗利を出す
        FK01.gcnnMain.RunSql("UPDATE D12_URI_BD SET GENKA = GEN_ZEIOFF + 100 WHERE KAISYA_CD = '0001' AND DATA_NO = 996101")
        ' With GENKA raised to 1600 and 700, the reported cost stays the GEN_ZEIOFF sum 2100, so
        ' the gross profit is still 3000 - 2100 = 900.
        Dim ds As New DataSet, msg As String = ""
        Assert.True(MDL_LU61_001.TodayUri_Jisseki("20240510", C_JIGYOU, ds, msg) = 0, msg)
        Dim r As DataRow = ds.Tables(0).Rows(0)
        Assert.Equal(2100D, CDec(r("GENKA")))
        Assert.Equal(900D, CDec(r("ARARI")))
    End Sub

    <Fact>
    Public Sub Best_lists_are_sorted_by_sales_or_by_gross_profit()
        ' The period 2024/04/01 to 2024/05/31 excludes 996103 and 996104, and amounts come back in
        ' thousand yen. By sales, Z062's 5000 (5) heads Z061's 3000. By gross profit, item A's
        ' (2000 - 1500) + (5000 - 3000) = 2500 (2.5) heads item B's 400. By sales, customer 2's
        ' 5000 heads customer 1's 3000.
        Dim ds As New DataSet, msg As String = ""
        Assert.True(MDL_LU61_001.Tan_Best("20240401", "20240531", C_JIGYOU, True, ds, msg) = 0, msg)
        Assert.Equal(2, ds.Tables(0).Rows.Count)
        Assert.Equal("Z062", CStr(ds.Tables(0).Rows(0)("TAN_CD")).Trim)
        Assert.Equal(5D, CDec(ds.Tables(0).Rows(0)("TAN_NEN_KIN")))
        ds = New DataSet
        Assert.True(MDL_LU61_001.Hin_Best("20240401", "20240531", C_JIGYOU, False, ds, msg) = 0, msg)
        Assert.Equal(2, ds.Tables(0).Rows.Count)
        Assert.Equal(2.5D, CDec(ds.Tables(0).Rows(0)("ARARI")))
        ds = New DataSet
        Assert.True(MDL_LU61_001.Toksk_Best("20240401", "20240531", C_JIGYOU, True, ds, msg) = 0, msg)
        Assert.Equal(2, ds.Tables(0).Rows.Count)
        Assert.Equal("LU61TOK2", CStr(ds.Tables(0).Rows(0)("TOKSK_CD")).Trim)
    End Sub

    <Fact>
    Public Sub GetGaikyo_fills_month_previous_year_year_and_targets()
        ' The four rows are today, month to date, the same month a year earlier and year to date.
        ' They hold 5000 from 05/15, 3000 + 5000 = 8000 for May, 700 from 2023/05/12, and 8000
        ' again because no other counted slip falls in the year. The targets are the thousand-yen
        ' budgets times 1000.
        Using f As New FRM_LU61_001
            Dim jk As New MDL_LU61_001.Joken
            jk.Kikan = "20240515"
            jk.TokJigyouCd = C_JIGYOU
            Dim msg As String = ""
            Assert.True(f.GetGaikyo(jk, True, msg) = 0, msg)
            Dim dt As DataTable = f.m_dtGaikyo
            Assert.Equal(4, dt.Rows.Count)
            Assert.Equal(5000D, CDec(dt.Rows(0)("売上高")))      '本日
            Assert.Equal(8000D, CDec(dt.Rows(1)("売上高")))      '当月度
            Assert.Equal(1200D, CDec(dt.Rows(1)("仕入高")))
            Assert.Equal(2000000D, CDec(dt.Rows(1)("売上目標")))
            Assert.Equal(300000D, CDec(dt.Rows(1)("粗利目標")))
            Assert.Equal(700D, CDec(dt.Rows(2)("売上高")))       '前年同月度
            Assert.Equal(8000D, CDec(dt.Rows(3)("売上高")))      '年度累計
            Assert.Equal(2, f.m_dtTanBest.Rows.Count)
            Assert.Equal(1, f.m_dtMoku.Rows.Count)
        End Using
    End Sub

    ''' <summary>基準日 2024/05/15 の部課別目標(F5 の集計)から部課 Z061 の行を取り出す</summary>
    Private Shared Function MokuOfZ061(ByVal PI_Jigyou As String) As DataRow()
        Using f As New FRM_LU61_001
            Dim jk As New MDL_LU61_001.Joken
            jk.Kikan = "20240515"
            jk.TokJigyouCd = PI_Jigyou
            Dim msg As String = ""
            Assert.True(f.GetGaikyo(jk, True, msg) = 0, msg)
            ' DataTable.Select with a filter gives an empty array rather than Nothing when Z061
            ' has no row, so Assert.Single and .Single() turn a missing target into a test
            ' failure.
            Return f.m_dtMoku.Select("BUKA_CD = 'Z061'")
        End Using
    End Function

    <Fact>
    Public Sub Department_target_is_in_yen_as_the_month_target_is()
        '予算 1500 + 500 (千円) は当月度の売上目標と同じく 2,000,000
        Assert.Contains(2000000D, MokuOfZ061(C_JIGYOU).Select(Function(r) CDec(r("MOKUKIN"))))
    End Sub

    <Fact>
    Public Sub Department_target_leaves_out_the_gross_profit_target()
        '粗利予算(URI_ARA_FL 1)の 300 は売上目標の行にならない
        Assert.Single(MokuOfZ061(C_JIGYOU))
    End Sub

    <Fact>
    Public Sub Department_target_reads_the_budget_of_the_day_s_fiscal_period_only()
        ' The extra 700 belongs to period key 20240399, so Z061's target must stay at 1500 + 500
        ' thousand and not rise by 700 thousand.
        FK01.gcnnMain.RunSql("INSERT INTO M93_TANTO_YOSAN (KAISYA_CD, SETL_YMD, TAN_CD, URI_ARA_FL, TUKI_YSN_2) VALUES ('0001', '20240399', 'Z061', 0, 700)")
        Assert.Equal(2000000D, CDec(MokuOfZ061(C_JIGYOU).Single()("MOKUKIN")))
    End Sub

    <Fact>
    Public Sub Department_target_covers_every_business_unit_when_none_is_given()
        ' An empty unit code must not filter everything out: Z061's target is still 2,000,000 when
        ' no unit is given.
        Assert.Equal(2000000D, CDec(MokuOfZ061("").Single()("MOKUKIN")))
    End Sub

    <Fact>
    Public Sub Empty_month_or_date_is_refused()
        Dim ds As New DataSet, msg As String = ""
        ' A missing month argument gives -255 together with a non-empty message. A Joken with
        ' nothing set makes GetGaikyo return -1.
        Assert.Equal(-255, MDL_LU61_001.ToMonth_Uri_Mokukin("20250399", "", C_JIGYOU, ds, msg))
        Assert.NotEqual("", msg)
        Using f As New FRM_LU61_001
            Assert.Equal(-1, f.GetGaikyo(New MDL_LU61_001.Joken, True, msg))
        End Using
    End Sub

    <Fact>
    Public Sub F5_heads_the_target_and_best_lists_with_their_names()
        Using f As New FRM_LU61_001
            ' The form is shown so that the button click and the tab changes run as they do on
            ' screen.
            f.Show()
            f.txtKikan.Text = "20240515"
            f.txtJigyouCd.Text = C_JIGYOU
            f.btnF5.PerformClick()
            '各タブを開いたときに表の列ができる
            For Each tab As TabPage In f.tabMain.TabPages
                ' Selecting each tab and pumping messages with DoEvents lets every grid build its
                ' columns, which the header checks below need.
                f.tabMain.SelectedTab = tab
                Application.DoEvents()
            Next
            Assert.Equal("部課", f.dgvMoku.Columns("BUKA_CD").HeaderText)
            Assert.Equal("得意先", f.dgvTokBest.Columns("TOKSK_RM").HeaderText)
            Assert.Equal("売上高(千円)", f.dgvHinBest.Columns("HIN_NEN_KIN").HeaderText)
            Assert.Equal("粗利(千円)", f.dgvTanBest.Columns("ARARI").HeaderText)
        End Using
    End Sub

End Class
