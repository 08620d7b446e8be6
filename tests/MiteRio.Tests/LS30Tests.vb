Imports Xunit

''' <summary>
''' LS30 買掛残高一覧表: 条件から買掛ワークを作り一覧を取得する(F5)、Excel出力(F10)、集計期間の必須チェック
''' (FRM_LS30_001 / MDL_LS30_001、画面と同じ呼び方)
''' </summary>
Public Class LS30Tests
    Implements IDisposable

    ''' <summary>
    ''' True only when this class inserted denku 110 and 310 itself. Dispose deletes them only then,
    ''' so codes already in the database are left alone.
    ''' </summary>
    Private m_AddDenku As Boolean

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        Dim ds As New DataSet
        FK01.gcnnMain.ExecuteAdapter("SELECT DENKU_CD FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD IN ('110', '310')", ds, "")
        ' The count covers both codes; the insert runs only when neither code is found.
        m_AddDenku = (ds.Tables(0).Rows.Count = 0)
        If m_AddDenku Then
            FK01.gcnnMain.RunSql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_NM, KAIK_FUGO, GENKAKE_FL) VALUES " &
                                 "('0001', '110', N'仕入', 1, 0), ('0001', '310', N'振込', -1, 0)")
        End If
        ' Two suppliers, each its own payee, both with SIYO_KBN 1.
        FK01.gcnnMain.RunSql("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIHSK_CD, SIRSK_RM, SIRSK_KM, SIYO_KBN) VALUES " &
                             "('0001', 'TLS30A', 'TLS30A', N'テスト仕入先Ａ', 'ﾃｽﾄA', 1), ('0001', 'TLS30B', 'TLS30B', N'テスト仕入先Ｂ', 'ﾃｽﾄB', 1)")
        ' Opening balances are 1000 for A and 500 for B, dated 1 Jan 2024, before the February
        ' period.
        FK01.gcnnMain.RunSql("INSERT INTO M64_SIHSK_ZAN (KAISYA_CD, SIHSK_CD, ST_KAZN_YMD, ST_KAZN_KIN) VALUES " &
                             "('0001', 'TLS30A', '20240101', 1000), ('0001', 'TLS30B', '20240101', 500)")
        ' 税は行単位・一括のどちらの設定でも同じになるよう両方に入れる
        ' A: 期間内に仕入2000(税200)と振込-800 / B: 期間前の仕入300(税30)と期間内の仕入100(税10)
        FK01.gcnnMain.RunSql("INSERT INTO R21_SIRSHA (KAISYA_CD, SIHSK_CD, SIRSK_CD, DEN_YMD, DENKU_CD, KAIK_ZEIOFF, KAIK_ZEI, KAIK_IKKATUZEI, KEIJO_FL, DATA_NO) VALUES " &
                             "('0001', 'TLS30A', 'TLS30A', '20240210', '110', 2000, 200, 200, 1, 99301), " &
                             "('0001', 'TLS30A', 'TLS30A', '20240220', '310', -800, 0, 0, 1, 99302), " &
                             "('0001', 'TLS30B', 'TLS30B', '20240115', '110', 300, 30, 30, 1, 99303), " &
                             "('0001', 'TLS30B', 'TLS30B', '20240215', '110', 100, 10, 10, 1, 99304)")
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM R21_SIRSHA WHERE KAISYA_CD = '0001' AND SIHSK_CD IN ('TLS30A', 'TLS30B')")
        FK01.gcnnMain.RunSql("DELETE FROM M64_SIHSK_ZAN WHERE KAISYA_CD = '0001' AND SIHSK_CD IN ('TLS30A', 'TLS30B')")
        FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD IN ('TLS30A', 'TLS30B')")
        ' Both WLS30_KAIKAKE tables are cleared only for this terminal's TANID; rows of other
        ' terminals are not touched.
        FK01.gcnnMain.RunSql("DELETE FROM WLS30_KAIKAKE_1 WHERE KAISYA_CD = '0001' AND TANID = '" & FK01.gstrTanmatu & "'")
        FK01.gcnnMain.RunSql("DELETE FROM WLS30_KAIKAKE_2 WHERE KAISYA_CD = '0001' AND TANID = '" & FK01.gstrTanmatu & "'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        If m_AddDenku Then FK01.gcnnMain.RunSql("DELETE FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD IN ('110', '310')")
    End Sub

    ''' <summary>
    ''' Order matters. Initialize resets the shared m_Joken, SubShowJoken copies it into the
    ''' controls, the test values are typed, and SubGetJoken copies the controls back before
    ''' FncErrCheck validates. Without SubGetJoken the check would see the reset values. Returns
    ''' FncErrCheck's code.
    ''' </summary>
    Private Function SetJoken(ByVal frm As FRM_LS30_001, ByVal PI_KikanFr As String) As Integer
        MDL_LS30_Main.m_Joken.Initialize()
        frm.SubShowJoken()
        frm.txtKikanFr.Text = PI_KikanFr
        ' The period end is fixed at 29 Feb 2024; only the start varies, so the empty-period test
        ' can pass an empty string.
        frm.txtKikanTo.Text = "20240229"
        ' The payee range TLS30A to TLS30B covers both seeded payees.
        frm.txtSihskCdFr.Text = "TLS30A"
        frm.txtSihskCdTo.Text = "TLS30B"
        frm.SubGetJoken()
        Dim msg As String = ""
        Return frm.FncErrCheck(msg)
    End Function

    <Fact>
    Public Sub Search_lists_balances_per_payee_and_the_company_total()
        Using frm As New FRM_LS30_001
            Assert.Equal(0, SetJoken(frm, "20240201"))
            Dim ds As DataSet = Nothing, msg As String = ""
            Assert.True(frm.FncGetData(ds, msg) = 0, msg)
            ' SORT_KEY1 = 0 selects the per-payee rows, ordered by code so that A comes first.
            Dim rows = ds.Tables(0).Select("SORT_KEY1 = 0", "SIHSK_CD")
            Assert.Equal(2, rows.Length)
            Assert.Equal("TLS30A", CStr(rows(0)("SIHSK_CD")).Trim())
            ' A has no movement before 1 Feb, so ZEN_ZAN is its 1000 opening balance. KON_ZAN =
            ' 1000 + 2000 + 200 tax - 800 = 2400.
            Assert.Equal(1000D, CDec(rows(0)("ZEN_ZAN")))
            Assert.Equal(2000D, CDec(rows(0)("SIR_NUKI")))
            Assert.Equal(-800D, CDec(rows(0)("SHA_GENYOKIN")))
            Assert.Equal(2400D, CDec(rows(0)("KON_ZAN")))
            ' For B, 500 + 300 + 30 from before the period gives ZEN_ZAN 830; adding 100 + 10 in
            ' the period gives KON_ZAN 940.
            Assert.Equal(830D, CDec(rows(1)("ZEN_ZAN")))
            Assert.Equal(940D, CDec(rows(1)("KON_ZAN")))
            ' The SORT_KEY1 = 10 row is the company total: 2400 + 940 = 3340.
            Dim kei = ds.Tables(0).Select("SORT_KEY1 = 10")
            Assert.Equal(3340D, CDec(kei(0)("KON_ZAN")))
        End Using
    End Sub

    <Fact>
    Public Sub Search_by_staff_adds_a_group_total()
        Using frm As New FRM_LS30_001
            Assert.Equal(0, SetJoken(frm, "20240201"))
            ' Switches the report kind to Tanto; SubGetJoken runs again so that m_Joken picks up
            ' the change.
            frm.cboTyohyo.SelectedIndex = MDL_LS30_001.TyohyoSyu.Tanto
            frm.SubGetJoken()
            Dim ds As DataSet = Nothing, msg As String = ""
            Assert.True(frm.FncGetData(ds, msg) = 0, msg)
            ' One group-total row (SORT_KEY2 = 1) holding 3340 shows that both payees fall into
            ' the same group.
            Dim grp = ds.Tables(0).Select("SORT_KEY1 = 0 AND SORT_KEY2 = 1")
            Assert.Equal(1, grp.Length)
            Assert.Equal(3340D, CDec(grp(0)("KON_ZAN")))
        End Using
    End Sub

    <Fact>
    Public Sub Excel_output_writes_the_list_to_a_file()
        Using frm As New FRM_LS30_001
            Assert.Equal(0, SetJoken(frm, "20240201"))
            Dim ds As DataSet = Nothing, msg As String = ""
            Assert.True(frm.FncGetData(ds, msg) = 0, msg)
            Dim fileNm As String = IO.Path.Combine(IO.Path.GetTempPath(), "LS30Test.xlsx")
            Assert.True(frm.FncOutExcel(ds, fileNm, msg) = 0, msg)
            Using pkg As New OfficeOpenXml.ExcelPackage(New IO.FileInfo(fileNm))
                Dim ws = pkg.Workbook.Worksheets(1)
                ' Row 3 holds the column headings and row 4 the first payee; column 2 holds the
                ' payee code.
                Assert.Equal("支払先コード", CStr(ws.Cells(3, 2).Value))
                Assert.Equal("TLS30A", CStr(ws.Cells(4, 2).Value).Trim())
            End Using
            IO.File.Delete(fileNm)
        End Using
    End Sub

    <Fact>
    Public Sub Search_keeps_the_work_rows_of_another_terminal()
        '使用区分OFFで動きも残高もない仕入先 TLS30AZ を、別端末 LS30T2 も集計している
        FK01.gcnnMain.RunSql("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIHSK_CD, SIRSK_RM, SIRSK_KM, SIYO_KBN) VALUES ('0001', 'TLS30AZ', 'TLS30AZ', N'テスト仕入先Ｚ', 'ﾃｽﾄZ', 0)")
        ' Supplier TLS30AZ has a zero opening balance and no slips.
        FK01.gcnnMain.RunSql("INSERT INTO M64_SIHSK_ZAN (KAISYA_CD, SIHSK_CD, ST_KAZN_YMD, ST_KAZN_KIN) VALUES ('0001', 'TLS30AZ', '20240101', 0)")
        ' This row is owned by terminal 'LS30T2', not this test's terminal, and names the same
        ' supplier.
        FK01.gcnnMain.RunSql("INSERT INTO WLS30_KAIKAKE_2 (KAISYA_CD, TANID, SIHSK_CD, SIRSK_CD, ZEN_ZAN, KON_ZAN) VALUES ('0001', 'LS30T2', 'TLS30AZ', 'TLS30AZ', 0, 0)")
        Try
            Using frm As New FRM_LS30_001
                Assert.Equal(0, SetJoken(frm, "20240201"))
                ' With both exclusion boxes off, the zero-activity supplier is not filtered out,
                ' so TLS30AZ is in scope for this terminal's search too.
                frm.chkJogaiHassei0.Checked = False
                frm.chkJogaiAll0.Checked = False
                frm.SubGetJoken()
                Dim ds As DataSet = Nothing, msg As String = ""
                Assert.True(frm.FncGetData(ds, msg) = 0, msg)
            End Using
            Dim other As New DataSet
            FK01.gcnnMain.ExecuteAdapter("SELECT SIRSK_CD FROM WLS30_KAIKAKE_2 WHERE KAISYA_CD = '0001' AND TANID = 'LS30T2'", other, "")
            ' The other terminal's single row is still there after this terminal's search.
            Assert.Equal(1, other.Tables(0).Rows.Count)
        Finally
            ' Removes what Cleanup's filters miss: the LS30T2 rows and supplier TLS30AZ.
            FK01.gcnnMain.RunSql("DELETE FROM WLS30_KAIKAKE_2 WHERE KAISYA_CD = '0001' AND TANID = 'LS30T2'")
            FK01.gcnnMain.RunSql("DELETE FROM M64_SIHSK_ZAN WHERE KAISYA_CD = '0001' AND SIHSK_CD = 'TLS30AZ'")
            FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'TLS30AZ'")
        End Try
    End Sub

    <Fact>
    Public Sub An_empty_period_is_refused()
        Using frm As New FRM_LS30_001
            ' Any nonzero code counts as a refusal.
            Assert.NotEqual(0, SetJoken(frm, ""))
        End Using
    End Sub

End Class
