Imports Xunit

''' <summary>
''' LS31 仕入先元帳: 期間内の仕入明細と支払明細を仕入先／支払先ごとに並べて表示し、CSVに出す（FRM_LS31_001 の GetDaityoData / OutputCsv / FncErrCheck）
''' </summary>
Public Class LS31Tests
    Implements IDisposable

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        '掛仕入と支払の伝区(テスト専用コード)
        FK01.gcnnMain.RunSql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_NM, DENKU_RM, GENKAKE_FL) VALUES " &
                             "('0001', 'Z41', N'テスト仕入', N'テスト仕入', '1'), ('0001', 'Z42', N'テスト支払', N'テスト支払', '1')")
        ' TS31A is its own payee, so both the supplier and payee ranges select it.
        FK01.gcnnMain.RunSql("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_NM1, SIRSK_RM, SIHSK_CD) VALUES ('0001', 'TS31A', N'テスト仕入先', N'テスト仕入先', 'TS31A')")
        ' The balance is dated 31 Dec 2097, just before the Jan 2098 period; the 100000 becomes
        ' the carried balance that By_payee checks.
        FK01.gcnnMain.RunSql("INSERT INTO M64_SIHSK_ZAN (KAISYA_CD, SIHSK_CD, ST_KAZN_YMD, ST_KAZN_KIN) VALUES ('0001', 'TS31A', '20971231', 100000)")
        '994101 と 994102 は期間内、994103 は期間後
        FK01.gcnnMain.RunSql("INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_NO, SIRSK_CD, SIHSK_CD, DEN_YMD, KEIJO_FL, TAX_PROC_FL) VALUES " &
                             "('0001', 994101, 994101, 'TS31A', 'TS31A', '20980110', 1, 0), ('0001', 994102, 994102, 'TS31A', 'TS31A', '20980120', 1, 0), " &
                             "('0001', 994103, 994103, 'TS31A', 'TS31A', '20980210', 1, 0)")
        ' 994101 has 1000+100 and 500+50, and 994102 has 300+30. 994103's 9999 lies in February,
        ' outside the period, so it must not appear.
        FK01.gcnnMain.RunSql("INSERT INTO D32_SIR_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, DENKU_CD, HIN_CD, KIN, ZEI, ZEIOFF, KAIK_IKKATUZEI) VALUES " &
                             "('0001', 994101, 1, 1, 'Z41', 'TS31HIN', 1000, 100, 1000, 100), ('0001', 994101, 2, 2, 'Z41', 'TS31HIN', 500, 50, 500, 50), " &
                             "('0001', 994102, 1, 1, 'Z41', 'TS31HIN', 300, 30, 300, 30), ('0001', 994103, 1, 1, 'Z41', 'TS31HIN', 9999, 0, 9999, 0)")
        ' One payment of 1650 on 15 Jan, equal to slip 994101's 1000+100+500+50, and dated between
        ' the two purchase slips.
        FK01.gcnnMain.RunSql("INSERT INTO D81_SHA_HD (KAISYA_CD, DATA_NO, DEN_NO, SIRSK_CD, SIHSK_CD, DEN_YMD) VALUES ('0001', 994111, 994111, 'TS31A', 'TS31A', '20980115')")
        FK01.gcnnMain.RunSql("INSERT INTO D82_SHA_BD (KAISYA_CD, DATA_NO, LINE_NO, DENKU_CD, KIN) VALUES ('0001', 994111, 1, 'Z42', 1650)")
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D32_SIR_BD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 994101 AND 994103")
        FK01.gcnnMain.RunSql("DELETE FROM D31_SIR_HD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 994101 AND 994103")
        FK01.gcnnMain.RunSql("DELETE FROM D82_SHA_BD WHERE KAISYA_CD = '0001' AND DATA_NO = 994111")
        FK01.gcnnMain.RunSql("DELETE FROM D81_SHA_HD WHERE KAISYA_CD = '0001' AND DATA_NO = 994111")
        FK01.gcnnMain.RunSql("DELETE FROM M64_SIHSK_ZAN WHERE KAISYA_CD = '0001' AND SIHSK_CD = 'TS31A'")
        FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'TS31A'")
        ' The C06_DENKU rows go last, after every row that uses Z41 and Z42.
        FK01.gcnnMain.RunSql("DELETE FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD IN ('Z41', 'Z42')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>
    ''' Types the period, ranges and options into a new form, then runs FncErrCheck and
    ''' GetDaityoData. The caller owns the returned form and disposes it through Using. PI_SirskOut
    ''' decides whether rows are grouped by supplier or by payee.
    ''' </summary>
    Private Function Search(ByVal PI_SirskOut As Boolean) As FRM_LS31_001
        Dim f As New FRM_LS31_001
        f.txtKikanFr.Text = "20980101"
        f.txtKikanTo.Text = "20980131"
        f.txtSirskCdFr.Text = "TS31A"
        f.txtSirskCdTo.Text = "TS31A"
        f.txtSihskCdFr.Text = "TS31A"
        f.txtSihskCdTo.Text = "TS31A"
        f.chkSirsk_Out.Checked = PI_SirskOut
        f.cboJisya.SelectedIndex = MDL_LS31_001.JisyaSyuturyoku.Ari
        ' SirJigyouCd is set directly on the shared m_Joken, not through a control.
        MDL_LS31_Main.m_Joken.SirJigyouCd = ""
        Dim msg As String = ""
        ' FncErrCheck runs first, then GetDaityoData fills m_ds and m_dsZan.
        Assert.True(f.FncErrCheck(msg) = 0, msg)
        Assert.True(f.GetDaityoData(msg) = 0, msg)
        Return f
    End Function

    <Fact>
    Public Sub Purchases_and_payments_of_the_period_come_by_supplier_in_date_order()
        Using f As FRM_LS31_001 = Search(True)
            Dim rows As DataRow() = f.m_ds.Tables(0).Rows.Cast(Of DataRow).ToArray()
            ' Keys are DATA_TYPE:DATA_NO:LINE_NO. Date order puts payment 994111 (15 Jan) between
            ' 994101 (10 Jan) and 994102 (20 Jan), and 994103 is absent.
            Assert.Equal(New String() {"1:994101:1", "1:994101:2", "3:994111:1", "1:994102:1"},
                         rows.Select(Function(r) CStr(r("DATA_TYPE")) & ":" & CInt(r("DATA_NO")) & ":" & CInt(r("LINE_NO"))).ToArray())
            Assert.Equal(1100D, CDec(rows(0)("KESI_TAISYO")))
            Assert.Equal(1650D, CDec(rows(2)("SHA_KIN")))
            Assert.Equal("TS31A", CStr(f.m_dsZan.Tables(0).Rows(0)("SIRSK_CD")))
        End Using
    End Sub

    <Fact>
    Public Sub By_payee_brings_the_carried_balance()
        Using f As FRM_LS31_001 = Search(False)
            ' The same four rows come back when grouped by payee, since TS31A is both supplier and
            ' payee.
            Assert.Equal(4, f.m_ds.Tables(0).Rows.Count)
            Dim zan As DataRow = f.m_dsZan.Tables(0).Rows(0)
            ' START_ZAN is the 100000 dated 31 Dec 2097; no slip falls between that date and the
            ' period start.
            Assert.Equal(100000D, CDec(zan("START_ZAN")))
        End Using
    End Sub

    <Fact>
    Public Sub Csv_holds_a_header_and_every_row()
        Using f As FRM_LS31_001 = Search(True)
            Dim path As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "LS31Tests.csv")
            Dim msg As String = ""
            Assert.True(f.OutputCsv(path, msg) = 0, msg)
            Dim lines As String() = System.IO.File.ReadAllLines(path, System.Text.Encoding.GetEncoding("shift_jis"))
            System.IO.File.Delete(path)
            ' Five lines are the header plus the four ledger rows. lines(3) is the third data row,
            ' payment 994111, written as a quoted field.
            Assert.Equal(5, lines.Length)
            Assert.Contains("""994111""", lines(3))
        End Using
    End Sub

    <Fact>
    Public Sub An_empty_period_is_refused()
        Using f As New FRM_LS31_001
            f.txtKikanFr.Text = ""
            Dim msg As String = ""
            ' -255 and the message come from the period check alone; no data is loaded in this
            ' test.
            Assert.Equal(-255, f.FncErrCheck(msg))
            Assert.Equal("期間を指定してください", msg)
        End Using
    End Sub

    <Fact>
    Public Sub F5_heads_the_ledger_columns_and_leaves_out_the_working_ones()
        Using f As FRM_LS31_001 = Search(True)
            ' Show and PerformClick run the search through the form, so the grid columns are set
            ' up as on screen.
            f.Show()
            f.btnSearch.PerformClick()
            With f.dgvMain.Columns
                Assert.Equal("伝票日付", .Item("DEN_YMD").HeaderText)
                Assert.Equal("仕入金額", .Item("SIR_KIN").HeaderText)
                Assert.Equal("支払額", .Item("SHA_KIN").HeaderText)
                ' SORT_KEY and KESI_TAISYO are in the grid's columns but hidden.
                Assert.False(.Item("SORT_KEY").Visible)
                Assert.False(.Item("KESI_TAISYO").Visible)
            End With
        End Using
    End Sub

End Class
